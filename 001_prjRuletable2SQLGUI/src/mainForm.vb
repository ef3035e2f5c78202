' Implements a settings form that builds and runs a script: the script dumps a rule table, passes
' it to an external converter that writes SQL, and can run that SQL over ODBC. loadObject binds
' the late-bound host object, then loadInfo reads the first input sheet, fills the association and
' data source lists, and restores saved settings. run validates the form and calls makeInfo, which
' calls ScriptMaker to compose the script in txtScript and writes settings back to the host. run
' then writes the script to a temp file, has the host execute it, and moves the dumped vdt files
' to the host's output paths. State is shared through fields such as dumpResultName and
' tempSQLFilePath and through Rultable2SQLUtility globals, so ScriptMaker must run before run uses
' them.
Imports System.Runtime.InteropServices
Imports System.IO
Imports prjRuletable2SQLGUI.Rultable2SQLUtility

Public Class mainForm
    Private Const SYNCHRONIZE = &H100000
    Private Const INFINITE As Short = -1
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, _
                               ByVal bInheritHandle As Integer, _
                               ByVal dwProcessId As Integer) As Integer
    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, _
                                    ByVal dwMilliseconds As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    ' ODBCドライバーマネージャー (unixODBC)
    Private Declare Function SQLAllocHandle Lib "libodbc.so.2" (ByVal handleType As Short, ByVal inputHandle As IntPtr, ByRef outputHandle As IntPtr) As Short
    Private Declare Function SQLSetEnvAttr Lib "libodbc.so.2" (ByVal environmentHandle As IntPtr, ByVal attribute As Integer, ByVal value As IntPtr, ByVal stringLength As Integer) As Short
    ''' <summary>
    ''' Declared Ansi so both StringBuilder buffers are marshalled as narrow-character buffers; the
    ''' buffer lengths passed in loadInfo (256) match the StringBuilder capacities, and each call
    ''' overwrites the same buffers.
    ''' </summary>
    Private Declare Ansi Function SQLDataSources Lib "libodbc.so.2" (ByVal environmentHandle As IntPtr, ByVal direction As Short, _
                               ByVal serverName As System.Text.StringBuilder, ByVal bufferLength1 As Short, ByRef nameLength1 As Short, _
                               ByVal description As System.Text.StringBuilder, ByVal bufferLength2 As Short, ByRef nameLength2 As Short) As Short
    Private Declare Function SQLFreeHandle Lib "libodbc.so.2" (ByVal handleType As Short, ByVal handle As IntPtr) As Short

    ''' <summary>
    ''' Column types, counts and names of the sheet at idx, filled by loadInfo; arrays are sized
    ''' nCol + 1 by ReDim.
    ''' </summary>
    Private colTypes() As Short
    Private nRow As Integer
    Private nCol As Integer
    Private colNames() As String
    Private maxRow As Integer

    ''' <summary>
    ''' Scratch copies reused by makeInfo for each input sheet in turn, so they only hold the last
    ''' sheet read.
    ''' </summary>
    Private colTypes2() As Short
    Private nRow2 As Integer
    Private nCol2 As Integer
    Private colNames2() As String

    ''' <summary>
    ''' Sheet index read by loadInfo; loadObject resets it to 0 before each load.
    ''' </summary>
    Private idx As Integer = 0

    ''' <summary>
    ''' Late-bound host object; every member call on it is resolved at run time, so a missing member
    ''' surfaces as an exception caught by the calling method.
    ''' </summary>
    Private m_vmsObj As Object
    ''' <summary>
    ''' Script variable names to dump after the run, one vdt file each; ScriptMaker clears and
    ''' refills it, and run uses its count to size and name the vdt paths.
    ''' </summary>
    Private dumpResultName As System.Collections.ArrayList
    ''' <summary>
    ''' Temp path for the generated SQL, set by ScriptMaker and later copied by run when file output
    ''' is checked.
    ''' </summary>
    Private tempSQLFilePath As String

#Region "formInit"
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        Try
            ' Arrays and the host start as Nothing, so loadObject must be called before any method
            ' that uses them.
            colNames = Nothing
            colTypes = Nothing
            colNames2 = Nothing
            colTypes2 = Nothing
            m_vmsObj = Nothing

            maxRow = 500000
            ' Created before InitializeComponent, so handlers raised during designer setup can use
            ' the list.
            dumpResultName = New System.Collections.ArrayList

            InitializeComponent()
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            txtDebug.Text = ""
            txtDebug.Width = Me.Width
            txtDebug.Location = New System.Drawing.Point(0, 0)

            debugMessageFlag = False
            ' Debug mode is switched on only by the existence of this marker file in the user's
            ' Personal folder.
            If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\talretec_test.txt") Then
                debugMessageFlag = True
            End If

            ' txtDebug is shown only when debug mode is off, while the script and reload buttons
            ' appear only when it is on.
            txtDebug.Visible = Not debugMessageFlag
            If debugMessageFlag Then
                btnScriptMaker.Visible = True
                btnReload.Visible = True
            End If

            ' The conclusion-column list is used only for input type 4, which is the only type
            ' where ScriptMaker reads cmbResultList to build its target list.
            If inputTypeNo = 4 Then
                cmbResultList.Enabled = True
            Else
                cmbResultList.Enabled = False
                cmbResultList.Items.Clear()
                cmbResultList.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

#Region "ReLoad"
    ''' <summary>
    ''' Binds the host to both this form and the utility module, then reloads the screen; the output
    ''' table and IO setup run only when loadInfo succeeds. It returns True even when loadInfo
    ''' fails, and False only if an exception escapes.
    ''' </summary>
    Public Function loadObject(vmsObj As Object) As Boolean
        Try
            m_vmsObj = vmsObj
            idx = 0
            Rultable2SQLUtility.m_vmsObj = m_vmsObj

            If loadInfo() Then
                SetupOutputTableInfo()
                IOInfoSetup(m_vmsObj)
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
#End Region

#Region "makeScriptFile"
    ''' <summary>
    ''' With runAction False the script is built, written and deleted without being executed, and
    ''' runIsOk is still set to True. The caller must clear txtScript first, because ScriptMaker
    ''' replaces its text and this method only appends.
    ''' </summary>
    Public Function run(Optional runAction As Boolean = True) As Boolean
        Try
            Dim str2 As String
            ' At least one of the two actions must be chosen; the file path is required only for
            ' file output, and user name and password only for SQL execution.
            If chkSQLFileOutput.Checked Then
                str2 = Me.txtSQLFileSelect.Text.Trim
                If str2 = "" Then
                    MsgBox("「SQL出力ファイル」を入力してください。")
                    Return False
                End If
            End If

            If chkSQLRun.Checked Then
                str2 = Me.txtUserName.Text.Trim
                If str2 = "" Then
                    MsgBox("「ユーザー名」を入力してください。")
                    Return False
                End If

                str2 = Me.txtPassword.Text.Trim
                If str2 = "" Then
                    MsgBox("「パスワード」を入力してください。")
                    Return False
                End If
            End If

            If Not chkSQLRun.Checked And Not chkSQLFileOutput.Checked Then
                MsgBox("機能「SQL文ファイルへ出力」や「SQL発行」を選択してください。")
                Return False
            End If

            ' makeInfo composes the script and saves the settings, so settings are stored even if
            ' the debug check below then skips execution.
            If Not makeInfo() Then
                Return False
            End If

            Dim s() As String = Environment.GetCommandLineArgs()
            If s.Length >= 2 Then
                ' When the second command-line argument contains this path fragment, the script is
                ' neither written nor run and the method reports success.
                If InStr(s(1), "共通インターフェース\prjCommonActiveX.vbp") > 0 Then
                    m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": デバッグの状態ですので、Scriptは実行しません。")
                    Return True
                End If
            End If

            SetupOutputTableInfo()
            IOInfoSetup(m_vmsObj)
            txtScript.Text &= vbCrLf

            Dim vdt() As String
            ' ReDim gives Count + 1 slots; only the first Count are used.
            ReDim vdt(dumpResultName.Count)

            Dim path, fName As String
            path = m_vmsObj.getATempFileName()
            For i As Integer = 0 To dumpResultName.Count - 1 Step 1
                ' The format pads the index to four digits, so with a single dump name and a temp
                ' name T the file is T.0000.vdt. Stale files are deleted first so the existence
                ' check after the run only sees fresh output.
                vdt(i) = path & "." & i.ToString("0###") & ".vdt"
                If IO.File.Exists(vdt(i)) Then
                    File.Delete(vdt(i))
                End If
            Next
            For i As Integer = 0 To dumpResultName.Count - 1 Step 1
                ' One dump_to_file line per name is appended after the script ScriptMaker wrote,
                ' so the dumps run last.
                txtScript.Text &= "dump_to_file (" & dumpResultName(i).ToString & ", """ & vdt(i) & """);" & vbCrLf
            Next

            fName = txtScript.Text.Trim
            fName = MakeScriptFile(fName)

            If runAction Then
                Dim msg As String
                ' A run that returns True can still fail to produce output, so every expected vdt
                ' file is checked afterwards and one missing file fails the whole run.
                If m_vmsObj.runMyScript(fName, "エラー") = False Then
                    m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 実行に失敗しました")
                    Return False
                End If
                Dim isOk As Boolean = True
                For i As Integer = 0 To dumpResultName.Count - 1 Step 1
                    If Not IO.File.Exists(vdt(i)) Then
                        isOk = False
                        Exit For
                    End If
                Next
                If Not isOk Then
                    m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 実行に失敗しました")
                    Return False
                End If
                ' Each dumped file i is moved to the host's output path i, replacing any existing
                ' file there, because File.Move does not overwrite.
                For i As Integer = 0 To dumpResultName.Count - 1 Step 1
                    msg = m_vmsObj.getOutputVdtFile(i)

                    If IO.File.Exists(msg) Then
                        File.Delete(msg)
                    End If
                    File.Move(vdt(i), msg)
                Next

                If chkSQLFileOutput.Checked Then
                    ' Overwrites the user's chosen file with the SQL the script produced at
                    ' tempSQLFilePath.
                    File.Copy(tempSQLFilePath, Me.txtSQLFileSelect.Text.Trim, True)
                End If
                m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 正常に終了しました。")
            End If

            ' The script file and its .ans companion are removed on every path that reaches here,
            ' including runAction False.
            If IO.File.Exists(fName) Then
                File.Delete(fName)
            End If
            If IO.File.Exists(fName & ".ans") Then
                File.Delete(fName & ".ans")
            End If
            m_vmsObj.runIsOk = True
            Return True
        Catch ex As Exception
            ' Any exception in the steps above ends here, so a failure partway through can leave
            ' vdt or script files behind.
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 異常終了")
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Restores the screen from the host: reads the sheet at idx, fills the association lists,
    ''' lists ODBC data sources, and reads saved settings in a fixed order. Returns False only on a
    ''' sheet or data-file failure or an exception.
    ''' </summary>
    Public Function loadInfo() As Boolean
        Try
            ' 「Outputテーブル」オブジェクトの「入力」ポート・「入力DB」にレコードがある

            If debugMessageFlag Then
                m_vmsObj.printMsgToVMS("画面の復元:" + m_vmsObj.m_ifoFile)
            End If
            ' 各枠の場所・大きさ等使用したSystem定数の復元
            If m_vmsObj.getDataSheetSize(idx, nCol, nRow) = False Then
                MessageBox.Show("loadObject getDataSheetSize error", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' ReDim sizes each array to nCol + 1 slots before the host fills them.
            ReDim colNames(nCol)
            ReDim colTypes(nCol)
            If m_vmsObj.getDataSheetInfo(idx, nRow, nCol, colNames, colTypes) = False Then
                Return False
            End If
            inputTypeNo = InputVdtProperty(idx)

            Dim info As String
            info = m_vmsObj.getInputVdtFile(0)
            If info = "" Then
                MessageBox.Show("データファイルは見つかりませんでした。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Dim retval() As String
            ' Buffer with 100001 slots for the column strings returned by getColStrInfo.
            ReDim retval(100000)
            Dim startNo As Integer = 1
            Dim colNo As Integer
            m_vmsObj.getColStrInfo(info, startNo, colNo, retval)

            ' The deduplicated list feeds lsbAid and is kept in AssociationIconResultList for
            ' ScriptMaker's target filter.
            AssociationIconResultList = Rultable2SQLUtility.ArrayUnique(retval, "+")

            lsbAid.Items.Clear()
            For Each s As String In AssociationIconResultList
                lsbAid.Items.Add(s)
            Next

            ' アソシエーションアイコンの対象列ヘッド
            Dim arrTmp As HashSet(Of String)
            ' A second pass over the same list yields the column heads offered as conclusion
            ' columns.
            arrTmp = Rultable2SQLUtility.ArrayUnique(AssociationIconResultList, "-", True)

            cmbResultList.Items.Clear()
            For Each s As String In arrTmp
                cmbResultList.Items.Add(s)
            Next
            If cmbResultList.Items.Count > 0 Then
                cmbResultList.SelectedIndex = 0
            End If

            If cmbSQLStyle.Items.Count > 0 Then
                cmbSQLStyle.SelectedIndex = 0
            End If

            ' ODBCデータソース名の一覧 (SQL_HANDLE_ENV = 1, SQL_ATTR_ODBC_VERSION = 200, SQL_OV_ODBC3 = 3, SQL_FETCH_NEXT = 1)
            Dim env As IntPtr, dsn As New System.Text.StringBuilder(256), description As New System.Text.StringBuilder(256), dsnLength, descriptionLength As Short
            cmbDSNList.Items.Clear()
            SQLAllocHandle(1, IntPtr.Zero, env)
            SQLSetEnvAttr(env, 200, New IntPtr(3), 0)
            ' SQLDataSources returns 0 for each data source it delivers; the loop stops at any
            ' other code, including the no-more-data code after the last one.
            While SQLDataSources(env, 1, dsn, 256, dsnLength, description, 256, descriptionLength) = 0
                cmbDSNList.Items.Add(dsn.ToString)
            End While
            SQLFreeHandle(1, env)

            If cmbDSNList.Items.Count > 0 Then
                cmbDSNList.SelectedIndex = 0
            End If

            Dim value, str As String
            value = ""
            str = "欠損整数"
            ' Keys are read in the same order makeInfo writes them; the first missing key ends the
            ' restore with True and leaves every later control at its default.
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            ' Decimal.Parse throws on malformed text, and assigning a value outside the control's
            ' Minimum/Maximum throws too; either sends the method to the Catch and returns False.
            Me.nudMissingInteger.Value = Decimal.Parse(value)

            str = "欠損実数"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.nudMissingReal.Value = Decimal.Parse(value)

            str = "欠損文字列"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.txtMissingString.Text = value

            str = "対象DBTable名"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.txtTargetDBTableName.Text = value

            str = "結果DBTable名"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.txtResultDBTableName.Text = value

            str = "SQL出力ファイル"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.txtSQLFileSelect.Text = value

            str = "結論列"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.cmbResultList.Text = value

            str = "SQL文スタイル"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.cmbSQLStyle.Text = value

            str = "DSN"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.cmbDSNList.Text = value

            str = "SQL文ファイルへ出力"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            ' Boolean.Parse accepts the "True"/"False" text that makeInfo writes from
            ' Checked.ToString.
            Me.chkSQLFileOutput.Checked = Boolean.Parse(value)

            str = "SQL発行"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.chkSQLRun.Checked = Boolean.Parse(value)

            str = "ユーザー名"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.txtUserName.Text = value

            str = "パスワード"
            If Not m_vmsObj.readInfoMsg(str, value) Then
                Return True
            End If
            Me.txtPassword.Text = value

            Return True
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Composes the script, then saves every setting under the keys loadInfo reads and closes the
    ''' info with one column description line per existing input file. Returns False as soon as any
    ''' step fails.
    ''' </summary>
    Public Function makeInfo() As Boolean
        Try
            If ScriptMaker() = False Then
                Return False
            End If

            SetupOutputTableInfo()
            IOInfoSetup(m_vmsObj)

            Dim key, value As String

            key = "欠損整数"
            value = nudMissingInteger.Value.ToString.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "欠損実数"
            value = nudMissingReal.Value.ToString.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "欠損文字列"
            value = txtMissingString.Text.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "対象DBTable名"
            value = txtTargetDBTableName.Text.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "結果DBTable名"
            value = txtResultDBTableName.Text.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "SQL出力ファイル"
            value = txtSQLFileSelect.Text.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "結論列"
            value = cmbResultList.Text.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "SQL文スタイル"
            value = cmbSQLStyle.Text.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "DSN"
            value = cmbDSNList.Text.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "SQL文ファイルへ出力"
            value = chkSQLFileOutput.Checked.ToString.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "SQL発行"
            value = chkSQLRun.Checked.ToString.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "ユーザー名"
            value = txtUserName.Text.Trim
            m_vmsObj.writeInfoMsg(key, value)

            key = "パスワード"
            value = txtPassword.Text.Trim
            m_vmsObj.writeInfoMsg(key, value)

            Dim info As String
            Dim inputCount As Integer

            ' The input count is the number of consecutive input files that exist, starting from
            ' index 0.
            inputCount = GetInputFile()
            ' A VB array declared with bound inputCount has inputCount + 1 slots. Only the first
            ' inputCount are filled.
            Dim Inputs(inputCount) As String

            For index As Integer = 0 To inputCount - 1 Step 1
                If m_vmsObj.getDataSheetSize(index, nCol2, nRow2) = False Then
                    MessageBox.Show("loadObject getDataSheetSize error", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If

                ReDim colNames2(nCol2)
                ReDim colTypes2(nCol2)
                If m_vmsObj.getDataSheetInfo(index, nRow2, nCol2, colNames2, colTypes2) = False Then
                    Return False
                End If

                ' For two columns a and b with types 1 and 3 this builds "input1=a,1,b,3,", and
                ' Substring drops the trailing comma. With zero columns it drops the "=" instead,
                ' leaving "input1".
                info = String.Format("input{0}=", index + 1)
                For i As Integer = 0 To nCol2 - 1 Step 1
                    info &= colNames2(i) & "," & colTypes2(i).ToString & ","
                Next
                Inputs(index) = info.Substring(0, info.Length - 1)
            Next
            m_vmsObj.writeInfoMsgClose(inputCount, Inputs)

            Return True
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
#Region "Script File Make Function"
    ''' <summary>
    ''' Rebuilds the whole script in txtScript: read statements for every input, the input type, a
    ''' Ruletable block that depends on the type, the converter batch command, and optionally an SQL
    ''' execution block. It also records the dump name and the temp SQL path that run uses.
    ''' </summary>
    Private Function ScriptMaker() As Boolean
        Try
            dumpResultName.Clear()

            ' スクリプトコードの付与
            Dim comb As String

            txtScript.Text = "// 入力ファイルの読み込み" & vbCrLf
            ' 「input」オブジェクトにつながる「Inputテーブル」オブジェクトが格納する「Dataテーブル」の読み込み

            For i As Integer = 0 To m_nInput - 1 Step 1
                txtScript.Text &= String.Format("{0} = read_file (""{1}"");{2}", m_inputName(i), m_vmsObj.getInputVdtFile(i), vbCrLf)
            Next

            ' Swaps the last three characters of the first input file name for "rtb"; for
            ' "C:\t\in.vdt" this yields read_file ("C:\t\in.rtb", attr);, which assumes a
            ' three-character extension.
            comb = String.Format("read_file (""{0}", m_vmsObj.getInputVdtFile(0))
            comb = comb.Substring(0, comb.Length - 3) & "rtb"", attr);"

            ' 絞る対象
            Dim str, result As String
            ' This literal target list is used unless the input type is 4 and a conclusion column
            ' is chosen.
            str = """性別-男"", ""性別-女"""
            result = cmbResultList.Text.Trim
            If result <> "" And inputTypeNo = 4 Then
                str = ""
                result &= "-"
                ' For conclusion "A" and list items "A-x", "B-y", "A-z", only items containing
                ' "A-" are kept, giving "A-x", "A-z". If nothing matches, str is empty and
                ' Substring throws, so the Catch returns False.
                For Each s As String In AssociationIconResultList
                    If s.IndexOf(result) >= 0 Then
                        str &= String.Format("""{0}"", ", s)
                    End If
                Next
                str = str.Substring(0, str.Length - 2).Trim
            End If

            txtScript.Text &= vbCrLf & "// 入力タイプ" & vbCrLf
            txtScript.Text &= "// 1, 2 - TreeRandomForest or DecisionTree" & vbCrLf
            txtScript.Text &= "// 3 - typeOfクラスアソシエーション" & vbCrLf
            txtScript.Text &= "// 4 - typeOfアソシエーション分析" & vbCrLf
            txtScript.Text &= "// 5 - Ruletable" & vbCrLf
            txtScript.Text &= String.Format("inputTypeNo = {0};{1}", inputTypeNo, vbCrLf)

            Dim outStr, removeStr, fileName As String
            fileName = m_vmsObj.getOneTempFile + ".vdt"
            tempSQLFilePath = m_vmsObj.getATempFileName + ".sql"

            ' Doubled braces survive String.Format as single braces for the script's own syntax;
            ' {0} takes the rtb read, {1} the target list and {2} the temp vdt path that the
            ' converter receives.
            Dim xml = <Script>// Ruletableのvdtファイル
Ruletable = {{}};
if (inputTypeNo == 1 or inputTypeNo == 2) {{
	attr = {{"int", "str", "str", "dbl", "dbl", "str", "dbl", "dbl", "str", "int"}};
	Ruletable = {0}
}} else if (inputTypeNo == 3) {{
	Ruletable = table;
}} else if (inputTypeNo == 4) {{
	target = {{{1}}};
	Ruletable = transform_assoc_rule (table, target);	
}} else if (inputTypeNo == 5) {{
	Ruletable = table;
}}

dump_to_file (Ruletable, "{2}");
</Script>
            ' XML literal text carries bare line feeds, so they are widened to CR LF to match the
            ' rest of txtScript.
            outStr = xml.Value.Replace(vbLf, vbCrLf)

            txtScript.Text &= vbCrLf & String.Format(outStr, comb, str, fileName)

            xml = <Script>// sys_command_batch
cmd =
#begin
   "{0}\RuleTable2SQL.exe" {1} "{2}" {3} "{4}" "{5}" "{6}" {7} {8} {9}
#end;

sys_command_batch (cmd, "single");
</Script>
            outStr = xml.Value.Replace(vbLf, vbCrLf)
            Dim sqlType As String
            ' The three known style names map to their converter codes; any other text, including
            ' empty, falls back to "MS".
            If cmbSQLStyle.Text = "MS SQLServer" Then
                sqlType = "MS"
            ElseIf cmbSQLStyle.Text = "Oracle" Then
                sqlType = "ORACLE"
            ElseIf cmbSQLStyle.Text = "MySQL" Then
                sqlType = "MYSQL"
            Else
                sqlType = "MS"
            End If

            ' Argument order is positional for the converter: tool folder, target table, Ruletable
            ' vdt, result table, SQL output path, user root, missing string, missing real, missing
            ' integer, SQL style.
            txtScript.Text &= vbCrLf & String.Format(outStr,
                                            m_vmsObj.systemCmd,
                                            Me.txtTargetDBTableName.Text.Trim,
                                            fileName,
                                            Me.txtResultDBTableName.Text.Trim,
                                            tempSQLFilePath,
                                            m_vmsObj.systemUserRoot,
                                            txtMissingString.Text.Trim,
                                            nudMissingReal.Value.ToString.Trim,
                                            nudMissingInteger.Value.ToString.Trim,
                                            sqlType)

            If chkSQLRun.Checked Then
                ' The SQL block reads back the file the converter was given as its output path, so
                ' it only works after the batch command above has run.
                xml = <Script>// SQL発行
odbc_def={{"odbc", "DSN={0}", "User ID={1}", "Password={2}"}};
sql=read_from_text_file("{3}");{4}
run_sql_on_db(odbc_def, sql);
</Script>
                outStr = xml.Value.Replace(vbLf, vbCrLf)

                Dim forDebug As String
                If debugMessageFlag Then
                    forDebug = vbCrLf & "// For debug" & vbCrLf & "print(odbc_def);" & vbCrLf & "println(sql);" & vbCrLf
                Else
                    forDebug = ""
                End If

                txtScript.Text &= vbCrLf & String.Format(outStr,
                                                cmbDSNList.Text,
                                                txtUserName.Text.Trim,
                                                txtPassword.Text.Trim,
                                                tempSQLFilePath,
                                                forDebug)
            End If
            ' The dumped variable name comes from m_outputName(0), which SetupOutputTableInfo sets
            ' to "result" to match this assignment.
            txtScript.Text &= vbCrLf & "result = Ruletable;"
            dumpResultName.Add(m_outputName(0))

            Return True
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Probes input file indexes from 0 upward and returns the first index whose file does not
    ''' exist, which is the count of consecutive inputs; it stops after 10001 probes and returns 0
    ''' on an exception.
    ''' </summary>
    Private Function GetInputFile() As Integer
        Try
            Dim index As Integer
            Dim info As String

            index = 0
            Do
                info = m_vmsObj.getInputVdtFile(index)

                If Not File.Exists(info) Then
                    Exit Do
                End If
                index += 1
            Loop While index <= 10000
            Return index
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes the script to a fresh temp file in Shift-JIS and returns its path; an all-blank
    ''' script or any exception returns "". Any old script and .ans file with that name are deleted
    ''' first so the host cannot read stale output.
    ''' </summary>
    Private Function MakeScriptFile(strScript As String) As String
        Dim fsWrite As FileStream

        Try
            If Trim(strScript) = "" Then
                Return ""
            End If

            Dim TempPath As String = m_vmsObj.systemTemp
            TempPath = seperatorFullPath(TempPath, "/")
            If TempPath.Substring(TempPath.Length - 1, 1) <> "/" Then
                TempPath = TempPath & "/"
            End If

            Dim scriptFile As String = m_vmsObj.getATempFileName

            If File.Exists(scriptFile) Then
                File.Delete(scriptFile)
            End If

            Dim ansFile As String = scriptFile & ".ans"
            If File.Exists(ansFile) Then
                File.Delete(ansFile)
            End If

            fsWrite = New FileStream(scriptFile, IO.FileMode.Create)
            Dim sw = New StreamWriter(fsWrite, System.Text.Encoding.GetEncoding("shift-jis"))
            sw.WriteLine(strScript)

            sw.Close()
            fsWrite.Close()

            SetupOutputTableInfo()
            IOInfoSetup(m_vmsObj)

            Return scriptFile
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return ""
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Copies the path character by character, replacing every backslash (character code 92) with
    ''' sep; for "C:\a\b" and "/" it returns "C:/a/b". The ByRef argument is not changed.
    ''' </summary>
    Public Function seperatorFullPath(ByRef fPath As String, sep As String) As String
        Try
            Dim ret As String = ""
            Dim charIndex As Int16

            For charIndex = 1 To Len(fPath)
                If Asc(Mid(fPath, charIndex, 1)) = 92 Then
                    ret = ret & sep
                Else
                    ret = ret & Mid(fPath, charIndex, 1)
                End If
            Next
            Return ret
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fixes the output list to one name, "result"; ReDim gives two slots but only index 0 is set.
    ''' </summary>
    Sub SetupOutputTableInfo()
        Try
            m_nOutput = 1
            ReDim m_outputName(m_nOutput)
            m_outputName(0) = "result"
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#Region "CancelOKButton"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' The flag tells the caller that the form was closed without running.
            m_paramFormCancelIsPushed = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Builds the script without executing it and leaves the text visible; this button is shown
    ''' only in debug mode.
    ''' </summary>
    Private Sub btnScriptMaker_Click(sender As Object, e As EventArgs) Handles btnScriptMaker.Click
        txtScript.Text = ""
        run(False)
        txtScript.Show()
    End Sub

    Private Sub btnReload_Click(sender As Object, e As EventArgs) Handles btnReload.Click
        loadObject(m_vmsObj)
    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Try
            txtScript.Text = ""
            ' The form stays open when run fails, so the user can correct the inputs.
            If run() = False Then
                Exit Sub
            End If
            If debugMessageFlag Then
                ' In debug mode the copied SQL file is opened for inspection.
                If File.Exists(Me.txtSQLFileSelect.Text.Trim) Then
                    System.Diagnostics.Process.Start("EXPLORER.EXE", txtSQLFileSelect.Text.Trim)
                End If
            End If
            m_vmsObj.runIsOk = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' The host receives the form's window handle as a 32-bit integer.
            m_vmsObj.showHelp(Me.Handle.ToInt32())
        Catch ex As Exception
            MessageBox.Show(Me.GetType().FullName & "/" & System.Reflection.MethodBase.GetCurrentMethod.ToString & vbCr & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
#End Region

    Private Sub btnSQLFileSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSQLFileSelect.Click

        Dim fd As New OpenFileDialog()

        '．FileName プロパティ (初期表示するファイル名)
        fd.FileName = "default.sql"

        '．InitialDirectory プロパティ (初期表示するディレクトリ)
        fd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

        '．Filter プロパティ (表示するファイルフィルタの設定)
        fd.Filter = "sqlファイル(*.sql;*.txt)|*.sql;*.txt|すべてのファイル(*.*)|*.*"

        '．FilterIndex プロパティ (初期表示するファイルフィルタのインデックス)
        fd.FilterIndex = 2

        '．Title プロパティ (ダイアログボックスのタイトル)
        fd.Title = "開くファイルを選択してください"

        '．RestoreDirectory プロパティ (ディレクトリを以前のものに自動的に復元する)
        fd.RestoreDirectory = True

        '．CheckFileExists プロパティ (存在するファイル名が指定されていないとき警告を表示する)
        fd.CheckFileExists = False

        '．CheckPathExists プロパティ (存在するパスが指定されていないとき警告を表示する)
        fd.CheckPathExists = True

        If (fd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Me.txtSQLFileSelect.Text = fd.FileName

        End If
    End Sub

    Private Sub chkSQLFileOutput_CheckedChanged(sender As Object, e As EventArgs) Handles chkSQLFileOutput.CheckedChanged
        ' Each input stays enabled only while its action is checked, matching the checks run
        ' performs.
        Me.txtSQLFileSelect.Enabled = chkSQLFileOutput.Checked
    End Sub

    Private Sub chkSQLRun_CheckedChanged(sender As Object, e As EventArgs) Handles chkSQLRun.CheckedChanged
        Me.cmbDSNList.Enabled = chkSQLRun.Checked
        Me.txtUserName.Enabled = chkSQLRun.Checked
        Me.txtPassword.Enabled = chkSQLRun.Checked
    End Sub
End Class
