' Provides the settings dialog for a hierarchical clustering run on a data frame held by an R
' server, and runs that analysis. setVMSObj must come first, because it builds the _ru utility
' object and the settings-file path that every later call uses. loadObject connects to the server,
' rejects input that is not a data.frame, reads the column names and types, and fills the form
' from the stored parameters. Pressing OK validates the form, copies it into _data, saves it and
' then calls run, which generates and executes the script and writes the output file. Checking any
' factor column locks the metric to gower, and enableGraphShowTimer defers plotting and closing
' the view to a timer tick.
Imports VRPCore.VRPLog.file

Public Partial Class RHClustForm
    ''' <summary>
    ''' Late-bound host object, so members such as systemCmd or showHelp are resolved at run time
    ''' and throw if they are absent.
    ''' </summary>
    Private _vmsObj As Object
    Private _vap As RHClust
    ''' <summary>
    ''' Created eagerly so the vars property and initIconData work before loadObject has run.
    ''' </summary>
    Private _data As RHClustData = New RHClustData()
    Private _ru As VRPCore.RUtils
    Private _ifoPath As String
    Private Const NL = vbNewLine
    ''' <summary>
    ''' _colNames, _colType and _nRow are filled ByRef by getRDfInfo in loadObject; _nRow also caps
    ''' the cluster count.
    ''' </summary>
    Private _colNames() As String
    Private _colType() As Integer
    Private _nRow
    Private _nCol As Integer
    ''' <summary>
    ''' Indexes into _colNames, which match list item indexes because updateFormWithData adds the
    ''' names in the same order.
    ''' </summary>
    Private _factorIndxs As List(Of Integer) = New List(Of Integer)
    ' ビュー再利用
    Public _nodeKey As Short

    ''' <summary>
    ''' Anchor for Shift+click range checking; -1 means no anchor yet.
    ''' </summary>
    Private _lastSelectedIndex As Integer = -1
    ''' <summary>
    ''' Re-entrancy guard so the handler ignores events raised while it is still changing the list.
    ''' </summary>
    Private _selectedIndexChanging As Boolean = False

    '--------------------------------------------------------------------------------
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.cmbMetric.Items.Add("euclidean")
        ' These strings must equal the stored Metric values exactly, since updateFormWithData
        ' selects by item equality; an unknown value leaves nothing selected.
        Me.cmbMetric.Items.Add("manhattan")
        Me.cmbMetric.Items.Add("gower")
        ' Same rule as the metric list: stored Method strings are matched against these items.
        Me.cmbMethod.Items.Add("ward")
        Me.cmbMethod.Items.Add("single")
        Me.cmbMethod.Items.Add("complete")
        Me.cmbMethod.Items.Add("average")
        Me.cmbMethod.Items.Add("mcquitty")
        Me.cmbMethod.Items.Add("median")
        Me.cmbMethod.Items.Add("centroid")
    End Sub

    '--------------------------------------------------------------------------------
    Public Sub setVMSObj(ByRef vmsObj As Object)
        _vmsObj = vmsObj
        ' Every later call goes through _ru, so it must exist before loadObject, forgetResult or
        ' run.
        _ru = New VRPCore.RUtils(vmsObj)
        _ifoPath = _ru.getIfoPath
    End Sub

    '--------------------------------------------------------------------------------
    Public Sub setVAPIntf(ByVal vapIntf As RHClust)
        _vap = vapIntf
    End Sub

    '--------------------------------------------------------------------------------
    Public ReadOnly Property vars() As VRPCore.IconVars
        Get
            Return _data.vars
        End Get
    End Property

    '--------------------------------------------------------------------------------
    Public Sub initIconData()
        ' Reads saved parameters from the settings file located in setVMSObj.
        _data.loadFromIfo(_ifoPath)
    End Sub

    ''' <summary>
    ''' RServerとのコネクションを確立してVMSから情報をロードする
    ''' </summary>
    Public Function loadObject() As Boolean
        ' The steps are ordered: channel, connection, input vars, input type check, output vars,
        ' then column info; any failure returns False.
        If Not _ru.setupRSrvCh() Then
            errLn("setupRSrvCh failed")
            Return False
        End If

        ' Figure out the machine name of RServer that VMS is connecting with
        Dim rServMachine As String
        Dim rUserRoot As String
        Try
            rServMachine = _vmsObj.systemCmd.ToString
            rUserRoot = _vmsObj.systemUserRoot.ToString
        Catch ex As Exception
            errLn(ex.ToString)
            Return False
        End Try

        If Not _ru.connectRServerAlways(rServMachine, rUserRoot) Then
            errLn(String.Format("Failed to connect to RServer (RSrvCh={0})", _ru.RSrvCh))
            Return False
        End If

        If Not _ru.setupInputIconVars(vars) Then
            errLn("setupInputIconVars failed")
            Return False
        End If
        ' 前段のDataFrame情報入手
        Dim resultUp As String = ""
        ' Index 0 is the first (upstream) input.
        If Not _ru.getClassName(vars, 0, resultUp) Then
            Return False
        End If
        If resultUp <> "data.frame" Then
            _ru.printMsgToVMS("入力データがテーブル形式(data.frame)ではありません")
            Return False
        End If

        ' When the stored input info no longer matches the current input, parameters are reset so
        ' stale column choices are not reused.
        If Not _ru.checkInputInfoOfIfo(_ifoPath, vars) Then
            _data.setDefaultValues()
        End If
        If Not _ru.setupOutputIconVars(vars) Then
            errLn("setupOutputIconVars failed")
            Return False
        End If

        ' Fills _nRow, _nCol, _colNames and _colType through ByRef arguments.
        If Not _ru.getRDfInfo(vars, 0, _nRow, _nCol, _colNames, _colType, False) Then
            _ru.printMsgToVMS("入力データの型の取得が失敗しました")
            Return False
        End If

        ' Rebuilt on every load so indexes follow the current input.
        _factorIndxs.Clear()
        For i As Integer = 0 To _colType.Count - 1
            If _colType(i) = RServCommon.RSTYPE.factor Then
                _factorIndxs.Add(i)
            End If
        Next

        ' Form controls are filled only for interactive use, not for system-driven processing.
        If Not _vmsObj.m_calledFromSysProc Then
            updateFormWithData(_data)
        End If
        Return True
    End Function

    '--------------------------------------------------------------------------------
    Public Sub forgetResult(ByVal vmsObj As Object)
        ' Uses the same connection steps as loadObject, but only to delete stored R data.
        If Not _ru.setupRSrvCh() Then
            errLn("setupRSrvCh failed")
            Return
        End If

        ' Figure out the machine name of RServer that VMS is connecting with
        Dim rServMachine As String
        Dim rUserRoot As String
        Try
            rServMachine = _vmsObj.systemCmd.ToString
            rUserRoot = _vmsObj.systemUserRoot.ToString
        Catch ex As Exception
            Dim st As StackFrame = New StackFrame(True)
            errLn(String.Format("vmsObj error [{0}:{1}]", st.GetFileName, st.GetFileLineNumber))
            Return
        End Try

        ' RServerとのコネクション確立
        If Not _ru.connectRServerAlways(rServMachine, rUserRoot) Then
            errLn(String.Format("Failed to connect to RServer (RSrvCh={0})", _ru.RSrvCh))
            Return
        End If

        Dim ifoPath As String = _ru.getIfoPath()
        ' The data file shares the settings file's name, e.g. "dir\a.ifo" gives "dir\a.vdt";
        ' removal happens only when both files exist.
        Dim vdtPath As String = System.IO.Path.ChangeExtension(ifoPath, ".vdt")
        If System.IO.File.Exists(ifoPath) AndAlso
           System.IO.File.Exists(vdtPath) Then
            _ru.removeRDataByVdt2(vdtPath)
        End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Function updateFormWithData(ByRef data As RHClustData) As Boolean
        If data Is Nothing Then
            Return False
        End If
        Try
            ' COLNAMES==============================
            clistColNames.Items.Clear()
            ' Restores check marks by name; saved names missing from the current input are
            ' skipped.
            If Not _ru Is Nothing And Not data Is Nothing Then
                For i As Integer = 0 To _colNames.Length - 1
                    clistColNames.Items.Add(_colNames(i))
                Next
                ' 保持していたcolNamesの選択状態を復元する
                Dim arr As List(Of String) = data.ColNames()
                For i As Integer = 0 To arr.Count - 1
                    If clistColNames.Items.Contains(arr(i)) Then
                        Dim indx As Integer = clistColNames.Items.IndexOf(arr(i))
                        clistColNames.SetItemChecked(indx, True)
                    End If
                Next
            End If
        Catch ex As Exception
            _ru.printMsgToVMS("[ERROR] 解析対象列の読み込みに失敗しました")
            Return False
        End Try

        ' METRIC================================
        ' 初期化
        cmbMetric.SelectedIndex = -1
        ' Selection is cleared first, so an empty stored value leaves the combo blank, which btOK
        ' then rejects.
        If data.Metric <> "" Then
            cmbMetric.SelectedItem = data.Metric
        End If

        ' METHOD================================
        ' 初期化
        cmbMethod.SelectedIndex = -1
        If data.Method <> "" Then
            cmbMethod.SelectedItem = data.Method
        End If

        ' CLUSTER_NUM============================
        numClusterNum.Maximum = _nRow
        ' Maximum is set first, and the value is clamped to the row count, e.g. a stored 10 with 6
        ' rows gives 6.
        numClusterNum.Value = Math.Min(data.ClusterNum, _nRow)

        Return True
    End Function

    '--------------------------------------------------------------------------------
    Private Function updateDataWithForm(ByRef data As RHClustData) As Boolean
        ' Replaces the stored list with the checked items in list order.
        data.ColNames.Clear()
        Dim chks As CheckedListBox.CheckedItemCollection = clistColNames.CheckedItems
        For i As Integer = 0 To chks.Count - 1
            data.ColNames.Add(chks(i))
        Next
        ' Expects a selection; btOK checks both combos before calling this.
        data.Metric = cmbMetric.SelectedItem.ToString
        data.Method = cmbMethod.SelectedItem.ToString
        data.ClusterNum = Convert.ToInt32(numClusterNum.Value)
        Return True
    End Function

    '--------------------------------------------------------------------------------
    Public Function run() As Boolean
        ' Builds the script from the current _data and keeps a copy for debugging.
        Dim script As String = _data.genScript(_ru)
        _ru.writeScriptForDebug(script)

        Dim rc As RServCommon.RCallResult = _ru.runScript(script, _data.vars.RObjName, False)
        ' The output file is written only after the script succeeds.
        If Not rc Is Nothing AndAlso
            rc.Succeeded Then
            If Not _ru.writeVdtForOutVars(_data.vars) Then
                _ru.printMsgToVMS("vdtファイルの生成に失敗しました")
                Return False
            End If
        Else
            Return False
        End If
        Return True
    End Function

    '--------------------------------------------------------------------------------
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Checks run in order and the first failure shows a message and returns, leaving the
        ' dialog open.
        If clistColNames.CheckedItems.Count = 0 Then
            VRPCore.Msg.Show("[解析対象列]を選択してください", 0, Nothing)
            Return
        End If
        If cmbMetric.Text = "" Then
            VRPCore.Msg.Show("[距離計算方式]を選択してください", 0, Nothing)
            Return
        End If
        If cmbMethod.Text = "" Then
            VRPCore.Msg.Show("[階層型クラスタリングの方式]を選択してください", 0, Nothing)
            Return
        End If
        ' The cluster count must lie between 1 and the input row count.
        If numClusterNum.Value < 1 Or
           numClusterNum.Value > _nRow Then
            VRPCore.Msg.Show("[クラスタ数] は 1 以上 かつ入力データの行数以下 を指定して下さい", 0, Nothing)
            Return
        End If

        If Not updateDataWithForm(_data) Then
            Me.DialogResult = Windows.Forms.DialogResult.None
            Return
        End If
        ' Parameters are saved before running, so they persist even when the run fails; a failed
        ' run sets None to keep the dialog open, while a failed save sets Abort.
        If _data.saveToIfo(_ifoPath, _ru) Then
            Cursor.Current = Cursors.WaitCursor
            Dim rc As Boolean = run()
            Cursor.Current = Cursors.Default
            If rc Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        Else
            _ru.printMsgToVMS("パラメータのセーブに失敗しました")
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub btHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHelp.Click
        _vmsObj.showHelp(Me.Handle.ToInt32())
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub clistColNames_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clistColNames.ItemCheck
        ' Factorに変換される列が選択された段階でdistanceメソッドをgowerに固定
        ' Factorに変換される列が選択解除された段階でdistanceメソッドを固定を解除
        If isSelectFactorColumn(e.Index) Then
            ' ItemCheck fires before the state changes, so CheckedIndices still show the old
            ' state; the checks exclude e.Index and use NewValue instead.
            useFactor(True)
        ElseIf _factorIndxs.Contains(e.Index) And e.NewValue = CheckState.Checked Then
            ' The toggled item itself is a factor column being checked, e.g. factor index 2 being
            ' checked.
            useFactor(True)
        Else
            ' No factor column stays checked, e.g. unchecking the only checked factor column, so
            ' the metric is unlocked.
            useFactor(False)
        End If
    End Sub

    ''' <summary>
    ''' Returns True if any checked item other than exIndex is a factor column; otherwise it falls
    ''' through to the default False.
    ''' </summary>
    Private Function isSelectFactorColumn(ByVal exIndex) As Boolean
        Dim indxs As CheckedListBox.CheckedIndexCollection = clistColNames.CheckedIndices
        For i As Integer = 0 To indxs.Count - 1
            If indxs(i) <> exIndex And
               _factorIndxs.Contains(indxs(i)) Then
                Return True
            End If
        Next

    End Function

    ''' <summary>
    ''' Locking sets gower, but unlocking does not restore the earlier metric.
    ''' </summary>
    Private Sub useFactor(ByVal b)
        If b Then
            ' Setting the text keeps cmbMetric.Text non-empty, so the OK check passes while the
            ' control is disabled.
            cmbMetric.Text = "gower"
            cmbMetric.Enabled = False
        Else
            cmbMetric.Enabled = True
        End If
    End Sub

    Private Sub btSelectAll_Click(sender As Object, e As EventArgs) Handles btSelectAll.Click
        ' Each SetItemChecked raises ItemCheck, so the metric lock follows bulk selection too.
        For i As Integer = 0 To clistColNames.Items.Count - 1
            clistColNames.SetItemChecked(i, True)
        Next i
    End Sub

    Private Sub btUnselectAll_Click(sender As Object, e As EventArgs) Handles btUnselectAll.Click
        For i As Integer = 0 To clistColNames.Items.Count - 1
            clistColNames.SetItemChecked(i, False)
        Next i
    End Sub

    '--------------------------------------------------------------------------------
    Public Sub enableGraphShowTimer(ByVal nodeKey As Short)
        ' ビュー再利用
        ' 表示時に最新の解析終了済結果が得られるようにウィジェット消去と再表示を行う
        _nodeKey = nodeKey

        ' Only arms the timer; plotting and closing the view happen in Timer1_Tick.
        Timer1.Enabled = True
    End Sub

    ' 本処理はいったんWidget閉じる処理のため
    Private Sub Timer1_Tick(sender As Object,
                           e As EventArgs) Handles Timer1.Tick
        ' Disabled first so each enable causes a single tick.
        Timer1.Enabled = False

        ' Plots only when the output vars are ready, but the view is closed either way.
        If _ru.setupOutputIconVarsGUI(vars, True) Then
            Dim strRObjName As String,
                script As String

            ' E.g. RObjName "obj1" gives the script vrp.plotModel(obj1$resultHclust, "hclust").
            strRObjName = String.Format("{0}$resultHclust", vars.RObjName)
            script = String.Format("vrp.plotModel({0}, ""hclust"")",
                                   strRObjName)
            printLn(script)
            _ru.runScript(script, "", True)
        End If

        sendCloseObjectViewMessage()
    End Sub

    ''' <summary>
    ''' Relies on _nodeKey set by enableGraphShowTimer.
    ''' </summary>
    Public Sub sendCloseObjectViewMessage()
        ' prjFlowへViewを削除するためのメッセージを送る
        _vmsObj.getVmsPrjFlow(_nodeKey).close_view_object(CInt(_nodeKey))
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub clistColNames_SelectedIndexChanged(sender As Object,
                                                   e As EventArgs) Handles clistColNames.SelectedIndexChanged
        ' 再帰呼び出し無限ループ対策
        Try
            If _selectedIndexChanging Then
                Return
            End If
            _selectedIndexChanging = True

            '修飾キー判定
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then

                '範囲選択
                If _lastSelectedIndex < 0 Then
                    ' Without an anchor nothing is ranged; Finally still clears the guard.
                    Return
                End If

                '始点にすでに選択色がついているかを同じ色で塗る
                '(連続シフト+クリックは追加選択)
                Dim b As Boolean =
                    clistColNames.GetItemChecked(_lastSelectedIndex)

                ' The range is normalized to ascending order, e.g. anchor 5 and click 2 give items
                ' 2 to 5.
                Dim si As Integer
                Dim ei As Integer
                If _lastSelectedIndex <= clistColNames.SelectedIndex Then
                    si = _lastSelectedIndex
                    ei = clistColNames.SelectedIndex
                Else
                    si = clistColNames.SelectedIndex
                    ei = _lastSelectedIndex
                End If
                ' Every item in the range copies the anchor's check state, so repeated
                ' Shift+clicks extend the selection.
                For i As Integer = si To ei
                    clistColNames.SetItemChecked(i, b)
                Next
            End If

            ' The current item becomes the next anchor.
            _lastSelectedIndex = clistColNames.SelectedIndex
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' Cleared in Finally so early returns and exceptions cannot leave the handler locked.
            _selectedIndexChanging = False
        End Try
    End Sub

End Class
