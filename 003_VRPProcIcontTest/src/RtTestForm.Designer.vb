<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class RtTestForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RtTestForm))
        Me.btHelp = New System.Windows.Forms.Button
        Me.TabControlDebug = New System.Windows.Forms.TabControl
        Me.TabPageDebug3 = New System.Windows.Forms.TabPage
        Me.txtTestColName_2nd = New System.Windows.Forms.ComboBox
        Me.txtTestColName_1st = New System.Windows.Forms.ComboBox
        Me.txtMuValue = New VRPProcIconFactorAnalysis.NumericUpDownNotNull
        Me.cbxVariance = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btCancel = New System.Windows.Forms.Button
        Me.cbxHypothesis = New System.Windows.Forms.ComboBox
        Me.btOK = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkMuUsed = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPageDebug2 = New System.Windows.Forms.TabPage
        Me.btnScriptMaker = New System.Windows.Forms.Button
        Me.txtOutput = New System.Windows.Forms.RichTextBox
        Me.btnReload = New System.Windows.Forms.Button
        Me.TabPageDebug1 = New System.Windows.Forms.TabPage
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnCol_2 = New System.Windows.Forms.Button
        Me.btnCol_1 = New System.Windows.Forms.Button
        Me.lstTargetColumn = New System.Windows.Forms.ListBox
        Me.txtDebug = New System.Windows.Forms.TextBox
        Me.chkPaired = New System.Windows.Forms.CheckBox
        Me.TabControlDebug.SuspendLayout()
        Me.TabPageDebug3.SuspendLayout()
        CType(Me.txtMuValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDebug2.SuspendLayout()
        Me.TabPageDebug1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btHelp
        '
        Me.btHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btHelp.Location = New System.Drawing.Point(194, 5)
        Me.btHelp.Name = "btHelp"
        Me.btHelp.Size = New System.Drawing.Size(66, 19)
        Me.btHelp.TabIndex = 0
        Me.btHelp.Text = "Help"
        Me.btHelp.UseVisualStyleBackColor = True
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
        Me.TabControlDebug.Location = New System.Drawing.Point(0, -6)
        Me.TabControlDebug.Name = "TabControlDebug"
        Me.TabControlDebug.SelectedIndex = 0
        Me.TabControlDebug.Size = New System.Drawing.Size(266, 324)
        Me.TabControlDebug.TabIndex = 8
        '
        'TabPageDebug3
        '
        Me.TabPageDebug3.Controls.Add(Me.chkPaired)
        Me.TabPageDebug3.Controls.Add(Me.txtTestColName_2nd)
        Me.TabPageDebug3.Controls.Add(Me.txtTestColName_1st)
        Me.TabPageDebug3.Controls.Add(Me.txtMuValue)
        Me.TabPageDebug3.Controls.Add(Me.cbxVariance)
        Me.TabPageDebug3.Controls.Add(Me.Label4)
        Me.TabPageDebug3.Controls.Add(Me.btCancel)
        Me.TabPageDebug3.Controls.Add(Me.cbxHypothesis)
        Me.TabPageDebug3.Controls.Add(Me.btOK)
        Me.TabPageDebug3.Controls.Add(Me.Label3)
        Me.TabPageDebug3.Controls.Add(Me.chkMuUsed)
        Me.TabPageDebug3.Controls.Add(Me.Label2)
        Me.TabPageDebug3.Controls.Add(Me.Label1)
        Me.TabPageDebug3.Location = New System.Drawing.Point(4, 19)
        Me.TabPageDebug3.Name = "TabPageDebug3"
        Me.TabPageDebug3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDebug3.Size = New System.Drawing.Size(258, 301)
        Me.TabPageDebug3.TabIndex = 0
        Me.TabPageDebug3.Text = "Official"
        Me.TabPageDebug3.UseVisualStyleBackColor = True
        '
        'txtTestColName_2nd
        '
        Me.txtTestColName_2nd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTestColName_2nd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtTestColName_2nd.FormattingEnabled = True
        Me.txtTestColName_2nd.Items.AddRange(New Object() {"等分散性を仮定する", "等分散性を仮定しない"})
        Me.txtTestColName_2nd.Location = New System.Drawing.Point(20, 110)
        Me.txtTestColName_2nd.Name = "txtTestColName_2nd"
        Me.txtTestColName_2nd.Size = New System.Drawing.Size(228, 20)
        Me.txtTestColName_2nd.TabIndex = 145
        '
        'txtTestColName_1st
        '
        Me.txtTestColName_1st.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTestColName_1st.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtTestColName_1st.FormattingEnabled = True
        Me.txtTestColName_1st.Items.AddRange(New Object() {"等分散性を仮定する", "等分散性を仮定しない"})
        Me.txtTestColName_1st.Location = New System.Drawing.Point(20, 68)
        Me.txtTestColName_1st.Name = "txtTestColName_1st"
        Me.txtTestColName_1st.Size = New System.Drawing.Size(228, 20)
        Me.txtTestColName_1st.TabIndex = 144
        '
        'txtMuValue
        '
        Me.txtMuValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMuValue.AutoChangeIncrement = True
        Me.txtMuValue.DecimalPlaces = 1
        Me.txtMuValue.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtMuValue.Location = New System.Drawing.Point(91, 24)
        Me.txtMuValue.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.txtMuValue.Minimum = New Decimal(New Integer() {2147483647, 0, 0, -2147483648})
        Me.txtMuValue.Name = "txtMuValue"
        Me.txtMuValue.PositiveNumber = False
        Me.txtMuValue.Size = New System.Drawing.Size(158, 19)
        Me.txtMuValue.TabIndex = 143
        Me.txtMuValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbxVariance
        '
        Me.cbxVariance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxVariance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxVariance.Enabled = False
        Me.cbxVariance.FormattingEnabled = True
        Me.cbxVariance.Items.AddRange(New Object() {"等分散性を仮定する", "等分散性を仮定しない"})
        Me.cbxVariance.Location = New System.Drawing.Point(21, 163)
        Me.cbxVariance.Name = "cbxVariance"
        Me.cbxVariance.Size = New System.Drawing.Size(228, 20)
        Me.cbxVariance.TabIndex = 129
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 12)
        Me.Label4.TabIndex = 128
        Me.Label4.Text = "等分散性の仮定"
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.Location = New System.Drawing.Point(173, 269)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 2
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'cbxHypothesis
        '
        Me.cbxHypothesis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxHypothesis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxHypothesis.FormattingEnabled = True
        Me.cbxHypothesis.Items.AddRange(New Object() {"two.side", "greater", "less"})
        Me.cbxHypothesis.Location = New System.Drawing.Point(21, 209)
        Me.cbxHypothesis.Name = "cbxHypothesis"
        Me.cbxHypothesis.Size = New System.Drawing.Size(228, 20)
        Me.cbxHypothesis.TabIndex = 127
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.Location = New System.Drawing.Point(85, 269)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 1
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 12)
        Me.Label3.TabIndex = 126
        Me.Label3.Text = "対立仮説の種類"
        '
        'chkMuUsed
        '
        Me.chkMuUsed.AutoSize = True
        Me.chkMuUsed.Checked = True
        Me.chkMuUsed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMuUsed.Location = New System.Drawing.Point(21, 24)
        Me.chkMuUsed.Name = "chkMuUsed"
        Me.chkMuUsed.Size = New System.Drawing.Size(60, 16)
        Me.chkMuUsed.TabIndex = 124
        Me.chkMuUsed.Text = "μ有効"
        Me.chkMuUsed.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 12)
        Me.Label2.TabIndex = 122
        Me.Label2.Text = "第2検定用列名"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 12)
        Me.Label1.TabIndex = 119
        Me.Label1.Text = "第1検定用列名"
        '
        'TabPageDebug2
        '
        Me.TabPageDebug2.Controls.Add(Me.btnScriptMaker)
        Me.TabPageDebug2.Controls.Add(Me.txtOutput)
        Me.TabPageDebug2.Controls.Add(Me.btnReload)
        Me.TabPageDebug2.Location = New System.Drawing.Point(4, 19)
        Me.TabPageDebug2.Name = "TabPageDebug2"
        Me.TabPageDebug2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDebug2.Size = New System.Drawing.Size(226, 273)
        Me.TabPageDebug2.TabIndex = 1
        Me.TabPageDebug2.Text = "Output"
        Me.TabPageDebug2.UseVisualStyleBackColor = True
        '
        'btnScriptMaker
        '
        Me.btnScriptMaker.Location = New System.Drawing.Point(3, 6)
        Me.btnScriptMaker.Name = "btnScriptMaker"
        Me.btnScriptMaker.Size = New System.Drawing.Size(86, 23)
        Me.btnScriptMaker.TabIndex = 109
        Me.btnScriptMaker.Text = "スクリプト作成"
        Me.btnScriptMaker.UseVisualStyleBackColor = True
        '
        'txtOutput
        '
        Me.txtOutput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutput.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtOutput.Location = New System.Drawing.Point(6, 35)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(452, 227)
        Me.txtOutput.TabIndex = 111
        Me.txtOutput.Text = ""
        '
        'btnReload
        '
        Me.btnReload.Location = New System.Drawing.Point(95, 6)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(86, 23)
        Me.btnReload.TabIndex = 110
        Me.btnReload.Text = "Reload"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'TabPageDebug1
        '
        Me.TabPageDebug1.Controls.Add(Me.Label7)
        Me.TabPageDebug1.Controls.Add(Me.btnCol_2)
        Me.TabPageDebug1.Controls.Add(Me.btnCol_1)
        Me.TabPageDebug1.Controls.Add(Me.lstTargetColumn)
        Me.TabPageDebug1.Location = New System.Drawing.Point(4, 19)
        Me.TabPageDebug1.Name = "TabPageDebug1"
        Me.TabPageDebug1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDebug1.Size = New System.Drawing.Size(226, 273)
        Me.TabPageDebug1.TabIndex = 2
        Me.TabPageDebug1.Text = "Temp"
        Me.TabPageDebug1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 12)
        Me.Label7.TabIndex = 127
        Me.Label7.Text = "データ列一覧"
        '
        'btnCol_2
        '
        Me.btnCol_2.Enabled = False
        Me.btnCol_2.Location = New System.Drawing.Point(27, 163)
        Me.btnCol_2.Name = "btnCol_2"
        Me.btnCol_2.Size = New System.Drawing.Size(39, 20)
        Me.btnCol_2.TabIndex = 126
        Me.btnCol_2.Text = "⇒"
        Me.btnCol_2.UseVisualStyleBackColor = True
        '
        'btnCol_1
        '
        Me.btnCol_1.Location = New System.Drawing.Point(27, 118)
        Me.btnCol_1.Name = "btnCol_1"
        Me.btnCol_1.Size = New System.Drawing.Size(39, 20)
        Me.btnCol_1.TabIndex = 125
        Me.btnCol_1.Text = "⇒"
        Me.btnCol_1.UseVisualStyleBackColor = True
        '
        'lstTargetColumn
        '
        Me.lstTargetColumn.FormattingEnabled = True
        Me.lstTargetColumn.ItemHeight = 12
        Me.lstTargetColumn.Location = New System.Drawing.Point(10, 44)
        Me.lstTargetColumn.Name = "lstTargetColumn"
        Me.lstTargetColumn.Size = New System.Drawing.Size(206, 52)
        Me.lstTargetColumn.TabIndex = 124
        '
        'txtDebug
        '
        Me.txtDebug.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDebug.Location = New System.Drawing.Point(202, -1)
        Me.txtDebug.Multiline = True
        Me.txtDebug.Name = "txtDebug"
        Me.txtDebug.ReadOnly = True
        Me.txtDebug.Size = New System.Drawing.Size(251, 12)
        Me.txtDebug.TabIndex = 9
        Me.txtDebug.Text = "For Debug"
        '
        'chkPaired
        '
        Me.chkPaired.AutoSize = True
        Me.chkPaired.Location = New System.Drawing.Point(23, 244)
        Me.chkPaired.Name = "chkPaired"
        Me.chkPaired.Size = New System.Drawing.Size(143, 16)
        Me.chkPaired.TabIndex = 146
        Me.chkPaired.Text = "対のあるデータとして解析"
        Me.chkPaired.UseVisualStyleBackColor = True
        '
        'RtTestForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(265, 314)
        Me.Controls.Add(Me.btHelp)
        Me.Controls.Add(Me.txtDebug)
        Me.Controls.Add(Me.TabControlDebug)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RtTestForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " t 検定"
        Me.TabControlDebug.ResumeLayout(False)
        Me.TabPageDebug3.ResumeLayout(False)
        Me.TabPageDebug3.PerformLayout()
        CType(Me.txtMuValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDebug2.ResumeLayout(False)
        Me.TabPageDebug1.ResumeLayout(False)
        Me.TabPageDebug1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btHelp As System.Windows.Forms.Button
    Friend WithEvents TabControlDebug As System.Windows.Forms.TabControl
    Friend WithEvents TabPageDebug3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageDebug2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageDebug1 As System.Windows.Forms.TabPage
    Friend WithEvents txtOutput As System.Windows.Forms.RichTextBox
    Friend WithEvents btnReload As System.Windows.Forms.Button
    Friend WithEvents btnScriptMaker As System.Windows.Forms.Button
    Friend WithEvents txtDebug As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkMuUsed As System.Windows.Forms.CheckBox
    Friend WithEvents cbxHypothesis As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbxVariance As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents txtMuValue As VRPProcIconFactorAnalysis.NumericUpDownNotNull
    Friend WithEvents txtTestColName_2nd As System.Windows.Forms.ComboBox
    Friend WithEvents txtTestColName_1st As System.Windows.Forms.ComboBox
    Friend WithEvents btnCol_2 As System.Windows.Forms.Button
    Friend WithEvents btnCol_1 As System.Windows.Forms.Button
    Friend WithEvents lstTargetColumn As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkPaired As System.Windows.Forms.CheckBox
End Class
