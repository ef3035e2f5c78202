' A dialog fills its lists with the non-string columns of an R data frame, lets the user choose
' one or two columns, a μ value and test options, and runs a generated R script. The host calls
' setVMSObj first, because it creates _ru and _ifoPath, which every later call uses. initIconData
' then loads saved settings into _data. loadObject connects to the R server, lists the columns and
' reapplies those saved settings. On OK, the form is copied back into _data, saved to the ifo
' file, turned into a script by genScript and run, and output variables are written to a vdt file.
Imports VRPCore
Imports RServCommon

Public Class RtTestForm
    ''' <summary>
    ''' Held as a plain Object, so systemCmd, systemUserRoot, printMsgToVMS and showHelp are
    ''' resolved by late binding at run time.
    ''' </summary>
    Private _vmsObj As Object
    Private _vap As RtTest
    ''' <summary>
    ''' Shared settings store: initIconData fills it from the ifo file, updateDataWithForm fills it
    ''' from the controls, and genScript and saveToIfo read it.
    ''' </summary>
    Private _data As New RtTestData
    Private _ru As RUtils
    ''' <summary>
    ''' Set only in setVMSObj; initIconData and the OK path read this cached value.
    ''' </summary>
    Private _ifoPath As String
    Private Const NL As String = ControlChars.NewLine
    Private DebugMessageFlag As Boolean   '=trueでデバグメッセージ有効

#Region " フォーム関連 "
    Private Sub RtTestForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'メッセージログの初期設定
            txtDebug.Text = ""
            txtDebug.Width = Me.Width
            txtDebug.Location = New Point(0, 0)
            DebugMessageFlag = False
            ' Debug messages are switched on only when a file named devuser_test.txt exists in the
            ' user's Personal folder. The blank box across the top covers the debug tabs' buttons, so
            ' it is shown to ordinary users and hidden in debug mode.
            If (IO.File.Exists(String.Concat(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "\devuser_test.txt"))) Then
                DebugMessageFlag = True
            End If
            txtDebug.Visible = Not DebugMessageFlag
        Catch ex As Exception
            VRPLog.file.errLn(ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Must run before any other method, since _ru stays Nothing until here.
    ''' </summary>
    Public Sub setVMSObj(ByRef vmsObj As Object)
        _vmsObj = vmsObj
        _ru = New RUtils(vmsObj)
        _ifoPath = _ru.getIfoPath()
    End Sub

    Public Sub setVAPIntf(ByVal vapIntf As RtTest)
        _vap = vapIntf
    End Sub

    Public ReadOnly Property vars() As IconVars
        Get
            Return _data.vars
        End Get
    End Property

    Public Sub initIconData()
        _data.loadFromIfo(_ifoPath)
    End Sub

    ''' <summary>
    ''' Returns False at the first failing stage: channel setup, connection, variable setup or frame
    ''' query. The column lists are cleared only after all of these succeed, so a failed reload
    ''' leaves the previous lists in place.
    ''' </summary>
    Public Function loadObject() As Boolean
        If Not _ru.setupRSrvCh() Then
            VRPLog.file.errLn("setupRSrvCh failed")
            Return False
        End If

        If Not _ru.connectRServerAlways(_vmsObj.systemCmd.ToString(), _vmsObj.systemUserRoot.ToString()) Then
            VRPLog.file.errLn(String.Format("Failed to connect to RServer (RSrvCh={0})", _ru.RSrvCh))
            Return False
        End If

        If Not _ru.setupIconVars(_data.vars) Then
            VRPLog.file.errLn("setupIconVars failed")
            Return False
        End If

        Dim records, fields As Integer
        Dim names() As String = Nothing
        Dim types() As Integer = Nothing
        Dim str As String
        ' The code below relies on records, names and types as filled by this call, with names and
        ' types read as parallel arrays.
        If Not _ru.getRDfInfo(_data.vars, 0, fields, records, names, types, False) Then
            MessageBox.Show("Rの実行は失敗しました。")
            Return False
        End If

        If Not (records > 0) Then
            '列情報を含むデータフレーム/行列がRで生成できなかった場合
            _vmsObj.printMsgToVMS("入力には列情報はありません。入力のデータ型を確認してください。")
            Return False
        End If

        '関連するフィールドの初期化
        lstTargetColumn.Items.Clear()
        txtTestColName_1st.Items.Clear()
        txtTestColName_2nd.Items.Clear()

        Dim i As Integer
        ' String-typed columns are skipped. For example, names {"id","score","grp"} with grp typed
        ' as a string gives the lists id and score.
        For i = 0 To names.Length - 1
            If _ru.DataTypeI2S(types(i)) = "文字列" Then
                Continue For
            End If
            str = names(i)
            lstTargetColumn.Items.Add(str)
            txtTestColName_1st.Items.Add(str)
            txtTestColName_2nd.Items.Add(str)
        Next

        ' Defaults are the first column for the first box and the second column for the second
        ' box. If there is only one column, both boxes get it. If there are none, the texts stay
        ' unchanged.
        If lstTargetColumn.Items.Count >= 1 Then
            txtTestColName_1st.Text = lstTargetColumn.Items.Item(0).ToString()
            If lstTargetColumn.Items.Count >= 2 Then
                txtTestColName_2nd.Text = lstTargetColumn.Items.Item(1).ToString()
            Else
                txtTestColName_2nd.Text = lstTargetColumn.Items.Item(0).ToString()
            End If
        End If
        ' This needs at least one item in each combo, or setting the index throws. It resets the
        ' options before any saved values are applied.
        cbxHypothesis.SelectedIndex = 0
        cbxVariance.SelectedIndex = 0

        ' Saved settings override the defaults chosen above.
        If _ru.checkInputInfoOfIfo(_ifoPath, vars()) Then
            '入力形式の情報が'data.ifo'に記録されていれば
            updateFormWithData(_data)
        End If

        Return True
    End Function

    ''' <summary>
    ''' A saved column name replaces the default only when it is non-empty. Every other field is
    ''' always overwritten, even with an empty string.
    ''' </summary>
    Private Function updateFormWithData(ByRef data As RtTestData) As Boolean
        Try
            'フォームの設定
            If data.txtTestColName_1st <> "" Then
                txtTestColName_1st.Text = data.txtTestColName_1st
            End If
            If data.txtTestColName_2nd <> "" Then
                txtTestColName_2nd.Text = data.txtTestColName_2nd
            End If
            chkMuUsed.Checked = data.chkMuUsed
            txtMuValue.Text = data.txtMuValue
            cbxVariance.Text = data.cbxVariance
            cbxHypothesis.Text = data.cbxHypothesis
            chkPaired.Checked = data.chkPaired

            Return True
        Catch ex As Exception
            VRPLog.file.errLn(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The reverse of updateFormWithData. Text values are trimmed before they are stored.
    ''' </summary>
    Private Function updateDataWithForm(ByRef data As RtTestData) As Boolean
        If data Is Nothing Then
            Return False
        End If

        Try
            'フォームの設定
            data.txtTestColName_1st = txtTestColName_1st.Text.Trim
            data.txtTestColName_2nd = txtTestColName_2nd.Text.Trim
            data.chkMuUsed = chkMuUsed.Checked
            data.txtMuValue = txtMuValue.Text.Trim
            data.cbxVariance = cbxVariance.Text.Trim
            data.cbxHypothesis = cbxHypothesis.Text.Trim
            data.chkPaired = chkPaired.Checked

            Return True
        Catch ex As Exception
            VRPLog.file.errLn(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' genScript reads _data as it stands, so the form must already have been copied into it. A
    ''' Nothing result counts as failure, and the vdt is written only after the script succeeds.
    ''' </summary>
    Public Function run() As Boolean
        Dim sExeRScript As String = _data.genScript(_ru)
        _ru.writeScriptForDebug(sExeRScript)

        'タスクの実行
        Dim result As RCallResult = _ru.runScript(sExeRScript, _data.vars.RObjName, False)
        If result IsNot Nothing AndAlso result.Succeeded Then
            'タスクが成功していれば
            If Not _ru.writeVdtForOutVars(_data.vars) Then
                _ru.printMsgToVMS("vdtファイルの生成に失敗しました")
                Return False
            End If
        Else
            Return False
        End If

        Return True
    End Function

#Region " ボタンイベント関連 "
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Dim dTemp As Double
        ' The μ box is parsed even when μ is unused, so it must always hold a number. The parsed
        ' value is discarded; only validity matters.
        If Double.TryParse(txtMuValue.Text, dTemp) = False Then
            MessageBox.Show("μの値は実数を指定してください。")
            Return
        End If

        If Not updateDataWithForm(_data) Then
            'フォームからデータへの転記に失敗した場合
            MsgBox("パラメータ設定に異常があります")
            ' None keeps a modally shown dialog open so the user can correct the input.
            Me.DialogResult = DialogResult.None
            Return
        End If

        '結果に影響するパラメータをdata.ifoに保存
        If _data.saveToIfo(_ifoPath, _ru) Then
            'data.ifoに上書き
            '処理実行の場合
            If True Then
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Dim resultRtn As Boolean = run()
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                If resultRtn Then
                    Me.DialogResult = DialogResult.OK
                Else
                    Me.DialogResult = DialogResult.None
                End If
            End If
        Else
            'data.ifoへの書き込みに失敗した場合
            _ru.printMsgToVMS("パラメータのセーブに失敗しました")
            ' Abort closes the dialog without running anything.
            Me.DialogResult = DialogResult.Abort
        End If
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHelp.Click
        _vmsObj.showHelp(Me.Handle.ToInt32())
    End Sub

    Private Sub btnScriptMaker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScriptMaker.Click
        '現在のフォームの設定してある内容でスクリプトを作成し表示
        updateDataWithForm(_data)
        ' Preview only: the result of updateDataWithForm is ignored, and nothing is saved or run.
        txtOutput.Text = _data.genScript(_ru)
    End Sub

    ''' <summary>
    ''' Re-reads the ifo file and then re-queries R, so saved settings are applied again over the
    ''' fresh column defaults.
    ''' </summary>
    Private Sub btnReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReload.Click
        initIconData()
        loadObject()
    End Sub
#End Region

    ''' <summary>
    ''' With μ checked, only the first column and the μ value stay editable. Unchecking it restores
    ''' the second column, variance and paired options, and disables the μ value.
    ''' </summary>
    Private Sub chkMuUsed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMuUsed.CheckedChanged
        If chkMuUsed.Checked = True Then
            cbxVariance.Enabled = False
            txtTestColName_2nd.Enabled = False
            btnCol_2.Enabled = False
            txtMuValue.Enabled = True
            chkPaired.Enabled = False
        Else
            cbxVariance.Enabled = True
            txtTestColName_2nd.Enabled = True
            btnCol_2.Enabled = True
            txtMuValue.Enabled = False
            chkPaired.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the highlighted list entry into the first column box, and does nothing when no entry
    ''' is selected.
    ''' </summary>
    Private Sub btnCol_1_Click(sender As System.Object, e As System.EventArgs) Handles btnCol_1.Click
        If lstTargetColumn.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        Dim colName As String = lstTargetColumn.SelectedItem.ToString
        txtTestColName_1st.Text = colName
    End Sub

    Private Sub btnCol_2_Click(sender As System.Object, e As System.EventArgs) Handles btnCol_2.Click
        If lstTargetColumn.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        Dim colName As String = lstTargetColumn.SelectedItem.ToString
        txtTestColName_2nd.Text = colName
    End Sub

    ''' <summary>
    ''' Reads the command and user root from the _vmsObj field, not from the parameter, so setVMSObj
    ''' must have run. Old R data is removed only when both the ifo file and its matching vdt exist.
    ''' </summary>
    Public Sub forgetResult(ByVal vmsObj As Object)
        '古い結果のオブジェクトを削除
        If Not _ru.setupRSrvCh Then
            VRPLog.file.errLn("setupRSrvCh failed")
            Return
        End If

        Dim cmd As String
        Dim usrDir As String
        Try
            cmd = _vmsObj.systemCmd.ToString
            usrDir = _vmsObj.systemUserRoot.ToString
        Catch ex As Exception
            Return
        End Try

        If Not _ru.connectRServerAlways(cmd, usrDir) Then
            VRPLog.file.errLn(String.Format("Failed to connect to RServer (RSrvCh={0})", _ru.RSrvCh))
            Return
        End If

        Dim ifoPath As String = _ru.getIfoPath()
        ' Swaps only the extension, for example "C:\w\data.ifo" becomes "C:\w\data.vdt".
        Dim vdtPath As String = IO.Path.ChangeExtension(ifoPath, ".vdt")

        If IO.File.Exists(ifoPath) AndAlso IO.File.Exists(vdtPath) Then
            _ru.removeRDataByVdt2(vdtPath)
        End If
    End Sub
End Class
