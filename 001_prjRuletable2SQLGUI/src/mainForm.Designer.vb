<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mainForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mainForm))
        Me.btnRun = New System.Windows.Forms.Button()
        Me.btnScriptMaker = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.TabControlDebug = New System.Windows.Forms.TabControl()
        Me.TabPageDebug3 = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSQLFileSelect = New System.Windows.Forms.TextBox()
        Me.cmbSQLStyle = New System.Windows.Forms.ComboBox()
        Me.cmbResultList = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSQLFileSelect = New System.Windows.Forms.Button()
        Me.txtResultDBTableName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTargetDBTableName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtMissingString = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudMissingInteger = New System.Windows.Forms.NumericUpDown()
        Me.nudMissingReal = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPageDebug2 = New System.Windows.Forms.TabPage()
        Me.txtScript = New System.Windows.Forms.RichTextBox()
        Me.TabPageDebug1 = New System.Windows.Forms.TabPage()
        Me.chkSQLFileOutput = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbDSNList = New System.Windows.Forms.ComboBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkSQLRun = New System.Windows.Forms.CheckBox()
        Me.lsbAid = New System.Windows.Forms.ListBox()
        Me.txtDebug = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControlDebug.SuspendLayout()
        Me.TabPageDebug3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudMissingInteger, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMissingReal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDebug2.SuspendLayout()
        Me.TabPageDebug1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnRun
        '
        Me.btnRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRun.Location = New System.Drawing.Point(353, 273)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(52, 23)
        Me.btnRun.TabIndex = 21
        Me.btnRun.Text = "OK"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'btnScriptMaker
        '
        Me.btnScriptMaker.Location = New System.Drawing.Point(6, 4)
        Me.btnScriptMaker.Name = "btnScriptMaker"
        Me.btnScriptMaker.Size = New System.Drawing.Size(86, 23)
        Me.btnScriptMaker.TabIndex = 22
        Me.btnScriptMaker.Text = "スクリプト作成"
        Me.btnScriptMaker.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(411, 273)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(52, 23)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(416, 5)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(52, 24)
        Me.btnHelp.TabIndex = 104
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnReload
        '
        Me.btnReload.Location = New System.Drawing.Point(98, 4)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(86, 23)
        Me.btnReload.TabIndex = 105
        Me.btnReload.Text = "Reload"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'TabControlDebug
        '
        Me.TabControlDebug.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlDebug.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControlDebug.Controls.Add(Me.TabPageDebug3)
        Me.TabControlDebug.Controls.Add(Me.TabPageDebug2)
        Me.TabControlDebug.Controls.Add(Me.TabPageDebug1)
        Me.TabControlDebug.ItemSize = New System.Drawing.Size(49, 15)
        Me.TabControlDebug.Location = New System.Drawing.Point(1, -6)
        Me.TabControlDebug.Name = "TabControlDebug"
        Me.TabControlDebug.SelectedIndex = 0
        Me.TabControlDebug.Size = New System.Drawing.Size(481, 326)
        Me.TabControlDebug.TabIndex = 123
        '
        'TabPageDebug3
        '
        Me.TabPageDebug3.Controls.Add(Me.Label4)
        Me.TabPageDebug3.Controls.Add(Me.txtSQLFileSelect)
        Me.TabPageDebug3.Controls.Add(Me.cmbSQLStyle)
        Me.TabPageDebug3.Controls.Add(Me.cmbResultList)
        Me.TabPageDebug3.Controls.Add(Me.Label11)
        Me.TabPageDebug3.Controls.Add(Me.Label6)
        Me.TabPageDebug3.Controls.Add(Me.btnSQLFileSelect)
        Me.TabPageDebug3.Controls.Add(Me.txtResultDBTableName)
        Me.TabPageDebug3.Controls.Add(Me.Label3)
        Me.TabPageDebug3.Controls.Add(Me.txtTargetDBTableName)
        Me.TabPageDebug3.Controls.Add(Me.Label2)
        Me.TabPageDebug3.Controls.Add(Me.GroupBox1)
        Me.TabPageDebug3.Controls.Add(Me.btnCancel)
        Me.TabPageDebug3.Controls.Add(Me.btnRun)
        Me.TabPageDebug3.Location = New System.Drawing.Point(4, 19)
        Me.TabPageDebug3.Name = "TabPageDebug3"
        Me.TabPageDebug3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDebug3.Size = New System.Drawing.Size(473, 303)
        Me.TabPageDebug3.TabIndex = 0
        Me.TabPageDebug3.Text = "Official"
        Me.TabPageDebug3.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 214)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 12)
        Me.Label4.TabIndex = 190
        Me.Label4.Text = "SQL文をファイルへ出力"
        Me.ToolTip1.SetToolTip(Me.Label4, "アソシエーション分析結果のみ有効です。")
        '
        'txtSQLFileSelect
        '
        Me.txtSQLFileSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLFileSelect.Enabled = False
        Me.txtSQLFileSelect.Location = New System.Drawing.Point(9, 233)
        Me.txtSQLFileSelect.Name = "txtSQLFileSelect"
        Me.txtSQLFileSelect.Size = New System.Drawing.Size(412, 19)
        Me.txtSQLFileSelect.TabIndex = 189
        '
        'cmbSQLStyle
        '
        Me.cmbSQLStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSQLStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSQLStyle.FormattingEnabled = True
        Me.cmbSQLStyle.Items.AddRange(New Object() {"MS SQLServer"})
        Me.cmbSQLStyle.Location = New System.Drawing.Point(101, 77)
        Me.cmbSQLStyle.Name = "cmbSQLStyle"
        Me.cmbSQLStyle.Size = New System.Drawing.Size(361, 20)
        Me.cmbSQLStyle.TabIndex = 187
        '
        'cmbResultList
        '
        Me.cmbResultList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbResultList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbResultList.FormattingEnabled = True
        Me.cmbResultList.Location = New System.Drawing.Point(101, 107)
        Me.cmbResultList.Name = "cmbResultList"
        Me.cmbResultList.Size = New System.Drawing.Size(361, 20)
        Me.cmbResultList.TabIndex = 185
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 12)
        Me.Label11.TabIndex = 178
        Me.Label11.Text = "SQL文スタイル"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 110)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 184
        Me.Label6.Text = "結論列"
        Me.ToolTip1.SetToolTip(Me.Label6, "アソシエーション分析結果のみ有効です。")
        '
        'btnSQLFileSelect
        '
        Me.btnSQLFileSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSQLFileSelect.Location = New System.Drawing.Point(427, 231)
        Me.btnSQLFileSelect.Name = "btnSQLFileSelect"
        Me.btnSQLFileSelect.Size = New System.Drawing.Size(33, 23)
        Me.btnSQLFileSelect.TabIndex = 183
        Me.btnSQLFileSelect.Text = "..."
        Me.btnSQLFileSelect.UseVisualStyleBackColor = True
        '
        'txtResultDBTableName
        '
        Me.txtResultDBTableName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtResultDBTableName.Location = New System.Drawing.Point(101, 51)
        Me.txtResultDBTableName.Name = "txtResultDBTableName"
        Me.txtResultDBTableName.Size = New System.Drawing.Size(361, 19)
        Me.txtResultDBTableName.TabIndex = 180
        Me.txtResultDBTableName.Text = "ResultTable"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 12)
        Me.Label3.TabIndex = 179
        Me.Label3.Text = "結果DBTable名"
        '
        'txtTargetDBTableName
        '
        Me.txtTargetDBTableName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTargetDBTableName.Location = New System.Drawing.Point(102, 22)
        Me.txtTargetDBTableName.Name = "txtTargetDBTableName"
        Me.txtTargetDBTableName.Size = New System.Drawing.Size(361, 19)
        Me.txtTargetDBTableName.TabIndex = 178
        Me.txtTargetDBTableName.Text = "TargetTable"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 12)
        Me.Label2.TabIndex = 177
        Me.Label2.Text = "対象DBTable名"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtMissingString)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.nudMissingInteger)
        Me.GroupBox1.Controls.Add(Me.nudMissingReal)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 142)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 57)
        Me.GroupBox1.TabIndex = 175
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "欠損補填値"
        '
        'txtMissingString
        '
        Me.txtMissingString.Location = New System.Drawing.Point(63, 23)
        Me.txtMissingString.Name = "txtMissingString"
        Me.txtMissingString.Size = New System.Drawing.Size(81, 19)
        Me.txtMissingString.TabIndex = 176
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 172
        Me.Label1.Text = "文字列"
        '
        'nudMissingInteger
        '
        Me.nudMissingInteger.InterceptArrowKeys = False
        Me.nudMissingInteger.Location = New System.Drawing.Point(355, 24)
        Me.nudMissingInteger.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.nudMissingInteger.Minimum = New Decimal(New Integer() {2147483647, 0, 0, -2147483648})
        Me.nudMissingInteger.Name = "nudMissingInteger"
        Me.nudMissingInteger.Size = New System.Drawing.Size(81, 19)
        Me.nudMissingInteger.TabIndex = 169
        Me.nudMissingInteger.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudMissingReal
        '
        Me.nudMissingReal.DecimalPlaces = 2
        Me.nudMissingReal.InterceptArrowKeys = False
        Me.nudMissingReal.Location = New System.Drawing.Point(209, 24)
        Me.nudMissingReal.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.nudMissingReal.Minimum = New Decimal(New Integer() {2147483647, 0, 0, -2147483648})
        Me.nudMissingReal.Name = "nudMissingReal"
        Me.nudMissingReal.Size = New System.Drawing.Size(81, 19)
        Me.nudMissingReal.TabIndex = 171
        Me.nudMissingReal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(320, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 168
        Me.Label5.Text = "整数"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(174, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 170
        Me.Label7.Text = "実数"
        '
        'TabPageDebug2
        '
        Me.TabPageDebug2.Controls.Add(Me.txtScript)
        Me.TabPageDebug2.Controls.Add(Me.btnReload)
        Me.TabPageDebug2.Controls.Add(Me.btnScriptMaker)
        Me.TabPageDebug2.Location = New System.Drawing.Point(4, 19)
        Me.TabPageDebug2.Name = "TabPageDebug2"
        Me.TabPageDebug2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDebug2.Size = New System.Drawing.Size(473, 303)
        Me.TabPageDebug2.TabIndex = 1
        Me.TabPageDebug2.Text = "Output"
        Me.TabPageDebug2.UseVisualStyleBackColor = True
        '
        'txtScript
        '
        Me.txtScript.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtScript.Font = New System.Drawing.Font("ＭＳ 明朝", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtScript.Location = New System.Drawing.Point(7, 33)
        Me.txtScript.Name = "txtScript"
        Me.txtScript.Size = New System.Drawing.Size(456, 357)
        Me.txtScript.TabIndex = 106
        Me.txtScript.Text = ""
        Me.txtScript.WordWrap = False
        '
        'TabPageDebug1
        '
        Me.TabPageDebug1.Controls.Add(Me.chkSQLFileOutput)
        Me.TabPageDebug1.Controls.Add(Me.GroupBox2)
        Me.TabPageDebug1.Controls.Add(Me.chkSQLRun)
        Me.TabPageDebug1.Controls.Add(Me.lsbAid)
        Me.TabPageDebug1.Location = New System.Drawing.Point(4, 19)
        Me.TabPageDebug1.Name = "TabPageDebug1"
        Me.TabPageDebug1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDebug1.Size = New System.Drawing.Size(473, 303)
        Me.TabPageDebug1.TabIndex = 2
        Me.TabPageDebug1.Text = "Temp"
        Me.TabPageDebug1.UseVisualStyleBackColor = True
        '
        'chkSQLFileOutput
        '
        Me.chkSQLFileOutput.AutoSize = True
        Me.chkSQLFileOutput.Checked = True
        Me.chkSQLFileOutput.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSQLFileOutput.Location = New System.Drawing.Point(3, 6)
        Me.chkSQLFileOutput.Name = "chkSQLFileOutput"
        Me.chkSQLFileOutput.Size = New System.Drawing.Size(134, 16)
        Me.chkSQLFileOutput.TabIndex = 190
        Me.chkSQLFileOutput.Text = "SQL文をファイルへ出力"
        Me.chkSQLFileOutput.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.cmbDSNList)
        Me.GroupBox2.Controls.Add(Me.txtPassword)
        Me.GroupBox2.Controls.Add(Me.txtUserName)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Location = New System.Drawing.Point(22, 50)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(434, 69)
        Me.GroupBox2.TabIndex = 189
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ODBC指定"
        '
        'cmbDSNList
        '
        Me.cmbDSNList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDSNList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDSNList.Enabled = False
        Me.cmbDSNList.FormattingEnabled = True
        Me.cmbDSNList.Location = New System.Drawing.Point(79, 14)
        Me.cmbDSNList.Name = "cmbDSNList"
        Me.cmbDSNList.Size = New System.Drawing.Size(337, 20)
        Me.cmbDSNList.TabIndex = 186
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Enabled = False
        Me.txtPassword.Location = New System.Drawing.Point(304, 43)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(112, 19)
        Me.txtPassword.TabIndex = 180
        '
        'txtUserName
        '
        Me.txtUserName.Enabled = False
        Me.txtUserName.Location = New System.Drawing.Point(79, 40)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(132, 19)
        Me.txtUserName.TabIndex = 176
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 12)
        Me.Label8.TabIndex = 172
        Me.Label8.Text = "DSN"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(243, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 12)
        Me.Label9.TabIndex = 168
        Me.Label9.Text = "パスワード"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 43)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 12)
        Me.Label10.TabIndex = 170
        Me.Label10.Text = "ユーザー名"
        '
        'chkSQLRun
        '
        Me.chkSQLRun.AutoSize = True
        Me.chkSQLRun.Location = New System.Drawing.Point(3, 28)
        Me.chkSQLRun.Name = "chkSQLRun"
        Me.chkSQLRun.Size = New System.Drawing.Size(69, 16)
        Me.chkSQLRun.TabIndex = 188
        Me.chkSQLRun.Text = "SQL発行"
        Me.chkSQLRun.UseVisualStyleBackColor = True
        '
        'lsbAid
        '
        Me.lsbAid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lsbAid.FormattingEnabled = True
        Me.lsbAid.ItemHeight = 12
        Me.lsbAid.Location = New System.Drawing.Point(22, 135)
        Me.lsbAid.Name = "lsbAid"
        Me.lsbAid.Size = New System.Drawing.Size(132, 136)
        Me.lsbAid.Sorted = True
        Me.lsbAid.TabIndex = 187
        '
        'txtDebug
        '
        Me.txtDebug.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDebug.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDebug.Location = New System.Drawing.Point(182, -2)
        Me.txtDebug.Multiline = True
        Me.txtDebug.Name = "txtDebug"
        Me.txtDebug.ReadOnly = True
        Me.txtDebug.Size = New System.Drawing.Size(295, 13)
        Me.txtDebug.TabIndex = 124
        Me.txtDebug.Text = "For Debug"
        '
        'mainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 321)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.txtDebug)
        Me.Controls.Add(Me.TabControlDebug)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "mainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL作成"
        Me.TabControlDebug.ResumeLayout(False)
        Me.TabPageDebug3.ResumeLayout(False)
        Me.TabPageDebug3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudMissingInteger, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMissingReal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDebug2.ResumeLayout(False)
        Me.TabPageDebug1.ResumeLayout(False)
        Me.TabPageDebug1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents btnScriptMaker As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnReload As System.Windows.Forms.Button
    Friend WithEvents TabControlDebug As System.Windows.Forms.TabControl
    Friend WithEvents TabPageDebug3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageDebug2 As System.Windows.Forms.TabPage
    Friend WithEvents txtScript As System.Windows.Forms.RichTextBox
    Friend WithEvents TabPageDebug1 As System.Windows.Forms.TabPage
    Friend WithEvents txtDebug As System.Windows.Forms.TextBox
    Friend WithEvents nudMissingInteger As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nudMissingReal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMissingString As System.Windows.Forms.TextBox
    Friend WithEvents btnSQLFileSelect As System.Windows.Forms.Button
    Friend WithEvents txtResultDBTableName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTargetDBTableName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbResultList As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lsbAid As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbSQLStyle As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtSQLFileSelect As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkSQLFileOutput As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbDSNList As System.Windows.Forms.ComboBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkSQLRun As System.Windows.Forms.CheckBox
End Class
