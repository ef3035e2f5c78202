' Runs a dialog that sets up a k-means clustering run on an R data frame. setVMSObj must be called
' first, because it creates the R utility and fixes the ifo path. After that, initIconData loads
' the saved parameters. loadObject then connects to R, accepts only a data.frame input, reads its
' column names, types and row count, and fills the controls. On OK, the inputs are checked, copied
' back by updateDataWithForm and saved to the ifo file, and run executes the generated script and
' writes the vdt file for the outputs. _nRow, _colNames and _colType are filled by loadObject and
' read by the form filling and the OK checks.
Imports VRPCore
Imports System.Windows.Forms

Public Class RKMeansForm
    ''' <summary>
    ''' Host object used late-bound: systemCmd, systemUserRoot, m_calledFromSysProc and showHelp are
    ''' resolved only at run time, so a missing member fails only when it is reached.
    ''' </summary>
    Private _vmsObj As Object
    Private _vap As RKMeans 'アイコンのインターフェース

    ''' <summary>
    ''' Holds the parameters shared by loading, form sync, saving and script generation; its vars
    ''' are used to set up the R input and output variables.
    ''' </summary>
    Private _data As New RKMeansData
    Private _ru As RUtils
    ''' <summary>ifoファイルパス. フォームを開いた時に決まり，変化しない</summary>
    Private _ifoPath As String

    Private Const NL As String = vbCrLf

    ''' <summary>入力データのヘッダー (setup で読込)</summary>
    Private _colNames() As String
    ''' <summary>入力データの列の型 (setup で読込)</summary>
    Private _colType() As Integer
    ''' <summary>入力データの行数 (setup で読込)</summary>
    Private _nRow
    ''' <summary>入力データの列数 (setup で読込)</summary>
    Private _nCol As Integer

    ''' <summary>
    ''' Stays -1 until a click without Shift records an index; Shift-clicks before that do nothing
    ''' and record nothing.
    ''' </summary>
    Private _lastSelectedIndex As Integer = -1
    ''' <summary>
    ''' While True, the selection handler returns at once; it is reset in Finally, so an exception
    ''' or early return cannot leave it set.
    ''' </summary>
    Private _selectedIndexChanging As Boolean = False

    ''' <summary>
    ''' newは使えないから，setVMSObj の後で使用すること
    ''' </summary>
    Public Sub setVMSObj(ByRef vmsObj As Object)
        _vmsObj = vmsObj

        ' The ifo path is read once here, so every later load, save and input check uses the same
        ' path.
        _ru = New RUtils(vmsObj)
        _ifoPath = _ru.getIfoPath()
    End Sub

    ''' <summary>
    ''' VAPインターフェースのセット
    ''' </summary>
    Public Sub setVAPIntf(ByVal vapIntf As RKMeans)
        _vap = vapIntf
    End Sub

    Public ReadOnly Property vars() As IconVars
        Get
            Return _data.vars
        End Get
    End Property

    Public Sub initIconData()
        ' Needs setVMSObj to have run first, because _ifoPath is set there.
        _data.loadFromIfo(_ifoPath)
    End Sub

    ''' <summary>
    ''' フォーム表示前に呼ばれる．データのセットアップで失敗したらfalseを返す
    ''' </summary>
    Public Function loadObject() As Boolean
        ' Each step needs the one before it: the channel comes before the connection, the
        ' connection before the input variables, and the input variable before its class and
        ' columns can be read. Any failure logs or shows a message and returns False.
        If Not _ru.setupRSrvCh() Then
            VRPLog.file.errLn("setupRSrvCh failed")

            Return False
        End If

        Dim result As Boolean

        Dim r As String
        Dim rUser As String
        Try
            ' An exception from reading these host members is logged and treated as failure.
            r = _vmsObj.systemCmd.ToString()
            rUser = _vmsObj.systemUserRoot.ToString()
        Catch ex As Exception
            VRPLog.file.errLn(ex.ToString())
            Return False
        End Try

        If Not _ru.connectRServerAlways(r, rUser) Then
            VRPLog.file.errLn(String.Format("Failed to connect to RServer (RSrvCh={0})", _ru.RSrvCh))
            Return False
        End If

        If Not _ru.setupInputIconVars(vars) Then
            VRPLog.file.errLn("setupInputIconVars failed")

            Return False
        End If

        Dim className As String = ""

        ' Index 0 refers to the first input variable; any class other than data.frame is rejected
        ' with a message to the host.
        If Not _ru.getClassName(vars, 0, className) Then Return False
        If className <> "data.frame" Then
            _ru.printMsgToVMS("入力データがテーブル形式(data.frame)ではありません")
            Return False
        End If

        ' When the input recorded in the ifo file does not match, the parameters loaded by
        ' initIconData are replaced by defaults before the form is filled.
        If Not _ru.checkInputInfoOfIfo(_ifoPath, vars) Then
            _data.setDefaultValues()
        End If

        If Not _ru.setupOutputIconVars(vars) Then
            VRPLog.file.errLn("setupOutputIconVars failed")

            Return False
        End If

        ' Fills _nRow, _nCol, _colNames and _colType for the first input; _colNames and _colType
        ' are indexed in parallel by updateFormWithData.
        result = _ru.getRDfInfo(_data.vars, 0, _nRow, _nCol, _colNames, _colType, False)
        If Not result Then
            _ru.printMsgToVMS("入力データの型の取得が失敗しました")
            Return False
        End If

        ' When called from a system process the controls are not filled, but _data and the column
        ' info are still loaded, so run can use them.
        If Not _vmsObj.m_calledFromSysProc Then
            updateFormWithData(_data)
        End If

        Return True
    End Function

    ''' <summary>
    ''' 実行した結果を忘れる．当アイコンで結果と考えられるファイルを削除する
    ''' </summary>
    Public Sub forgetResult(ByVal vmsObj As Object)
        ' Repeats loadObject's channel setup and connection because removing R data needs a live
        ' connection. It uses _vmsObj, not the vmsObj argument.
        If Not _ru.setupRSrvCh() Then
            VRPLog.file.errLn("setupRSrvCh failed")

            Return
        End If

        Dim r As String
        Dim rUser As String
        Try
            r = _vmsObj.systemCmd.ToString()
            rUser = _vmsObj.systemUserRoot.ToString()
        Catch ex As Exception
            ' StackFrame(True) records this method's file and line for the log; without debug
            ' symbols both can come back empty.
            Dim sf As New StackFrame(True)
            VRPLog.file.errLn(String.Format("vmsObj error [{0}:{1}]", sf.GetFileName(), sf.GetFileLineNumber()))
            Return
        End Try

        If Not _ru.connectRServerAlways(r, rUser) Then
            VRPLog.file.errLn(String.Format("Failed to connect to RServer (RSrvCh={0})", _ru.RSrvCh))
            Return
        End If

        Dim ifo As String = _ru.getIfoPath()
        ' The vdt path is the ifo path with its extension changed, e.g. icon.ifo becomes icon.vdt;
        ' data is removed only when both files exist.
        Dim vdt As String = IO.Path.ChangeExtension(ifo, ".vdt")
        If IO.File.Exists(ifo) AndAlso IO.File.Exists(vdt) Then
            _ru.removeRDataByVdt2(vdt)
        End If
    End Sub

    ''' <summary>
    ''' Lists only integer and real columns, then checks each saved column name that is still
    ''' listed; saved names no longer present are dropped without notice. Example: columns a
    ''' (integer), b (character), c (real) with saved names b and c show a and c, with only c
    ''' checked.
    ''' </summary>
    Private Function updateFormWithData(ByRef data As RKMeansData) As Boolean
        If data Is Nothing Then Return False

        clistColNames.Items.Clear()

        Try
            If Not _ru Is Nothing And Not data Is Nothing Then

                Dim i As Integer

                For i = 0 To _colNames.Length - 1
                    If _colType(i) = RServCommon.RSTYPE.integer Or _colType(i) = RServCommon.RSTYPE.real Then
                        clistColNames.Items.Add(_colNames(i))
                    End If
                Next i

                Dim colNames As List(Of String) = data.ColNames

                Dim j As Integer

                For j = 0 To colNames.Count - 1
                    If clistColNames.Items.Contains(colNames(j)) Then
                        Dim idx As Integer = clistColNames.Items.IndexOf(colNames(j))
                        clistColNames.SetItemChecked(idx, True)
                    End If
                Next j

            End If

        Catch ex As Exception
            _ru.printMsgToVMS("[ERROR] 解析対象列の読み込みに失敗しました")
            Return False
        End Try

        ' Both boxes are capped at the row count before values are set, and Math.Min keeps saved
        ' values within that cap; e.g. 10 saved clusters with 6 rows shows 6.
        numCluster.Maximum = _nRow
        numUpperRank.Maximum = _nRow

        ' For CLUSTER_NUM and UPPER_RANK, Centers holds a single count. For CENTER_ROW_INDEX it
        ' holds row numbers, which are joined into comma text, e.g. 3, 7, 12 becomes "3,7,12".
        If data.SetInitialCenters = RKMeansData.typeInitialCenters.CLUSTER_NUM Then
            rbtCluster.Checked = True

            If Not data.Centers Is Nothing AndAlso data.Centers.Count > 0 Then
                numCluster.Value = Math.Min(data.Centers(0), _nRow)
            End If
        ElseIf data.SetInitialCenters = RKMeansData.typeInitialCenters.CENTER_ROW_INDEX Then
            rbtCenter.Checked = True

            Dim ss As String = ""

            If data.Centers.Count > 0 Then
                ss = data.Centers(0)
            End If

            Dim k As Integer

            For k = 1 To data.Centers.Count - 1
                ss = ss & "," & data.Centers(k)
            Next k

            txCenterRowIndexs.Text = ss
        ElseIf data.SetInitialCenters = RKMeansData.typeInitialCenters.UPPER_RANK Then
            rbtUpperRank.Checked = True
            If (Not data.Centers Is Nothing) AndAlso (data.Centers.Count > 0) Then
                numUpperRank.Value = Math.Min(data.Centers(0), _nRow)
            End If
        End If

        cbxUseCenters.Checked = data.useCenters
        numIterMax.Value = data.IterMax
        numSeed.Value = data.Seed
        cbxSeedAuto.Checked = data.SeedAuto

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds ColNames and Centers from scratch on every call, so no earlier values carry over.
    ''' </summary>
    Private Function updateDataWithForm(ByRef data As RKMeansData) As Boolean
        data.ColNames.Clear()
        Dim items As CheckedListBox.CheckedItemCollection = clistColNames.CheckedItems

        Dim i As Integer
        For i = 0 To items.Count - 1
            data.ColNames.Add(CStr(items(i)))
        Next i

        data.Centers.Clear()

        Dim rowidxs() As String
        Dim j As Integer
        Dim idx As Integer
        If rbtCenter.Checked Then
            data.SetInitialCenters = RKMeansData.typeInitialCenters.CENTER_ROW_INDEX

            ' A part that fails integer conversion is skipped by the empty Catch, and repeated
            ' values are kept once; e.g. "2,5,2,x" stores 2 and 5. A value below 1 returns False.
            rowidxs = Split(txCenterRowIndexs.Text, ",")

            For j = 0 To rowidxs.Length - 1
                Try
                    idx = rowidxs(j)
                    If Not data.Centers.Contains(idx) Then
                        data.Centers.Add(rowidxs(j))
                    End If
                    If idx < 1 Then
                        Msg.Show("行番号に0以下の値が指定されています", 0, Nothing)
                        Return False
                    End If
                Catch
                End Try
            Next
        ElseIf rbtCluster.Checked Then
            data.SetInitialCenters = RKMeansData.typeInitialCenters.CLUSTER_NUM
            ' The count is stored as the only element of Centers, matching how updateFormWithData
            ' reads Centers(0).
            Dim v As Integer = Convert.ToInt32(numCluster.Value)
            data.Centers.Add(v)
        ElseIf rbtUpperRank.Checked Then
            data.SetInitialCenters = RKMeansData.typeInitialCenters.UPPER_RANK
            Dim v As Integer = Convert.ToInt32(numUpperRank.Value)
            data.Centers.Add(v)
        End If

        data.useCenters = cbxUseCenters.Checked
        data.IterMax = Convert.ToInt32(numIterMax.Value)
        data.Seed = Convert.ToInt32(numSeed.Value)
        data.SeedAuto = cbxSeedAuto.Checked

        Return True
    End Function

    ''' <summary>
    ''' コア処理の実行 (vap に rcall しない)
    ''' </summary>
    Public Function run() As Boolean
        ' Builds the script from the current parameters and runs it under the icon's R object
        ' name. The vdt file for the outputs is written only when the call succeeds; any failure
        ' returns False.
        Dim script As String = _data.genScript(_ru)

        _ru.writeScriptForDebug(script)

        Dim result As RServCommon.RCallResult
        result = _ru.runScript(script, _data.vars.RObjName, False)

        If Not result Is Nothing AndAlso result.Succeeded Then
            If Not _ru.writeVdtForOutVars(_data.vars) Then
                _ru.printMsgToVMS("vdtファイルの生成に失敗しました")
                Return False
            End If
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Enables only the input that belongs to the chosen method; cbxUseCenters applies only to the
    ''' row number and upper-rank methods.
    ''' </summary>
    Private Sub changeInitialCenterMethod(ByVal method As RKMeansData.typeInitialCenters)
        If method = RKMeansData.typeInitialCenters.CLUSTER_NUM Then
            numCluster.Enabled = True
            txCenterRowIndexs.Enabled = False
            numUpperRank.Enabled = False
            cbxUseCenters.Enabled = False
        ElseIf method = RKMeansData.typeInitialCenters.CENTER_ROW_INDEX Then
            numCluster.Enabled = False
            txCenterRowIndexs.Enabled = True
            numUpperRank.Enabled = False
            cbxUseCenters.Enabled = True
        ElseIf method = RKMeansData.typeInitialCenters.UPPER_RANK Then
            numCluster.Enabled = False
            txCenterRowIndexs.Enabled = False
            numUpperRank.Enabled = True
            cbxUseCenters.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' OKボタンクリック イベントハンドラ
    ''' </summary>
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        '
        ' 入力チェック
        '
        If clistColNames.CheckedItems.Count = 0 Then
            Msg.Show("[解析対象列]を選択してください", 0, Nothing)
            Return
        End If

        If rbtCenter.Checked Then
            ' The first check needs every comma-separated part to be a whole number from 0 to the
            ' row count; the second needs at least two parts. For example, "4" passes the first
            ' check but fails the second.
            If Not checkCenterRowIndices1(txCenterRowIndexs.Text, _nRow) Then
                Msg.Show("[中心データの初期値の行番号] の入力に誤りがあります", 0, Nothing)
                Return
            End If

            If Not checkCenterRowIndices2(txCenterRowIndexs.Text, _nRow) Then
                Msg.Show("[中心データの初期値の行番号] には少なくとも2つの値が必要です", 0, Nothing)
                Return
            End If
        ElseIf rbtCluster.Checked Then
            If numCluster.Value <= 0 Then
                Msg.Show("[クラスタ数] は 1 以上 を指定してください", 0, Nothing)
                Return
            End If

            If numCluster.Value > _nRow Then
                Msg.Show("[クラスタ数]は入力データの行数を超えて指定できません", 0, Nothing)
                Return
            End If
        ElseIf rbtUpperRank.Checked Then
            If numUpperRank.Value <= 0 Then
                Msg.Show("[中心データの行数] は1以上を指定してください", 0, Nothing)
                Return
            End If

            If numUpperRank.Value > _nRow Then
                Msg.Show("[中心データの行数]は入力データの行数を超えて指定できません", 0, Nothing)
                Return
            End If
        Else
            Msg.Show("[クラスタ数を指定する方式]を選択してください", 0, Nothing)
            Return
        End If

        If numIterMax.Value < 1 Then
            Msg.Show("[計算最大反復回数] は1以上を指定してください", 0, Nothing)
            Return
        End If

        '
        ' フォームからデータへセット
        '
        If Not updateDataWithForm(_data) Then
            Me.DialogResult = DialogResult.None
            Return
        End If

        '
        ' ifoファイルへセーブ
        '
        If _data.saveToIfo(_ifoPath, _ru) Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim ret As Boolean = run()
            System.Windows.Forms.Cursor.Current = Cursors.Default

            If ret Then
                Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.None
            End If
        Else
            _ru.printMsgToVMS("パラメータのセーブに失敗しました")
            Me.DialogResult = DialogResult.Abort
        End If
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub rbtCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtCenter.CheckedChanged
        changeInitialCenterMethod(RKMeansData.typeInitialCenters.CENTER_ROW_INDEX)
    End Sub

    Private Sub rbtCluster_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtCluster.CheckedChanged
        changeInitialCenterMethod(RKMeansData.typeInitialCenters.CLUSTER_NUM)
    End Sub

    Private Sub rbtUpperRank_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtUpperRank.CheckedChanged
        changeInitialCenterMethod(RKMeansData.typeInitialCenters.UPPER_RANK)
    End Sub

    ''' <summary>
    ''' CLng throws on empty or non-numeric parts, and the Catch turns that into False; e.g. "1,,3"
    ''' fails.
    ''' </summary>
    Private Function checkCenterRowIndices1(ByVal text As String, ByVal maxRow As Long) As Boolean
        Try
            Dim cy As String() = Split(text, ",")
            Dim idx As Long
            Dim i As Integer

            For i = 0 To cy.Length - 1
                idx = CLng(cy(i))
                If idx < 0 Or idx > maxRow Then Return False
            Next i

            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts parts only, so "1,x" passes here; the content is checked by checkCenterRowIndices1.
    ''' </summary>
    Private Function checkCenterRowIndices2(ByVal text As String, ByVal maxRow As Long) As Boolean
        Dim cy As String() = Split(text, ",")
        If cy.Length < 2 Then Return False
        Return True
    End Function

    Private Sub cbxSeedAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSeedAuto.CheckedChanged
        If cbxSeedAuto.Checked Then
            numSeed.Enabled = False
        Else
            numSeed.Enabled = True
        End If
    End Sub

    Private Sub btHelp_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHelp.Click
        ' Passes this window's handle to the host's help display.
        _vmsObj.showHelp(Me.Handle.ToInt32)
    End Sub

    Private Sub btSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSelectAll.Click
        Dim i As Integer

        For i = 0 To clistColNames.Items.Count - 1
            clistColNames.SetItemChecked(i, True)
        Next i
    End Sub

    Private Sub btUnselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUnselectAll.Click
        Dim i As Integer

        For i = 0 To clistColNames.Items.Count - 1
            clistColNames.SetItemChecked(i, False)
        Next i
    End Sub

    Private Sub numCluster_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles numCluster.Validating
        Dim nud As UpDownBase = CType(sender, UpDownBase)
        Dim dummy As String = nud.Text
    End Sub

    ''' <summary>
    ''' Shift-click checks or unchecks every item between the previous and the current selection,
    ''' inclusive, to match the previous item's state. Example: item 2 checked, then Shift-click on
    ''' item 5, checks items 2 to 5.
    ''' </summary>
    Private Sub clistColNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clistColNames.SelectedIndexChanged
        Try
            If _selectedIndexChanging Then Return

            '再帰的な呼び出しを禁止
            _selectedIndexChanging = True

            '
            ' 範囲選択処理
            '   Shft キーが押されていた場合
            '
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                ' 最初の1回は何もしない
                If _lastSelectedIndex < 0 Then Return

                Dim lastSelectedIndexChecked As Boolean = clistColNames.GetItemChecked(_lastSelectedIndex)
                Dim selectedIndexFrom As Integer
                Dim selectedIndexTo As Integer

                ' Orders the two indices so the loop runs upward whichever direction the user
                ' clicked.
                If _lastSelectedIndex <= clistColNames.SelectedIndex Then
                    selectedIndexFrom = _lastSelectedIndex
                    selectedIndexTo = clistColNames.SelectedIndex
                Else
                    selectedIndexFrom = clistColNames.SelectedIndex
                    selectedIndexTo = _lastSelectedIndex
                End If

                Dim i As Integer
                For i = selectedIndexFrom To selectedIndexTo
                    clistColNames.SetItemChecked(i, lastSelectedIndexChecked)
                Next
            End If

            ' 前回選択された index の更新
            _lastSelectedIndex = clistColNames.SelectedIndex

        Catch ex As Exception
            ' Errors are shown in a message box instead of leaving the event handler.
            MessageBox.Show(ex.Message)
        Finally
            ' Runs even on the early Return in the Shift branch, so the guard never stays set.
            _selectedIndexChanging = False
        End Try
    End Sub
End Class
