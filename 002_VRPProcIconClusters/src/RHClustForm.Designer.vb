<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RHClustForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RHClustForm))
        Me.btHelp = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.clistColNames = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbMetric = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbMethod = New System.Windows.Forms.ComboBox()
        Me.numClusterNum = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btUnselectAll = New System.Windows.Forms.Button()
        Me.btSelectAll = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.numClusterNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btHelp
        '
        Me.btHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btHelp.Location = New System.Drawing.Point(361, 3)
        Me.btHelp.Name = "btHelp"
        Me.btHelp.Size = New System.Drawing.Size(75, 23)
        Me.btHelp.TabIndex = 0
        Me.btHelp.Text = "HELP"
        Me.btHelp.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.Location = New System.Drawing.Point(280, 412)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 1
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.Location = New System.Drawing.Point(361, 412)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 2
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(198, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "解析対象列"
        '
        'clistColNames
        '
        Me.clistColNames.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clistColNames.CheckOnClick = True
        Me.clistColNames.FormattingEnabled = True
        Me.clistColNames.Location = New System.Drawing.Point(199, 104)
        Me.clistColNames.Name = "clistColNames"
        Me.clistColNames.Size = New System.Drawing.Size(237, 284)
        Me.clistColNames.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 12)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "距離計算方式"
        '
        'cmbMetric
        '
        Me.cmbMetric.FormattingEnabled = True
        Me.cmbMetric.Location = New System.Drawing.Point(15, 74)
        Me.cmbMetric.Name = "cmbMetric"
        Me.cmbMetric.Size = New System.Drawing.Size(155, 20)
        Me.cmbMetric.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "階層型クラスタリングの方式"
        '
        'cmbMethod
        '
        Me.cmbMethod.FormattingEnabled = True
        Me.cmbMethod.Location = New System.Drawing.Point(15, 165)
        Me.cmbMethod.Name = "cmbMethod"
        Me.cmbMethod.Size = New System.Drawing.Size(155, 20)
        Me.cmbMethod.TabIndex = 17
        '
        'numClusterNum
        '
        Me.numClusterNum.Location = New System.Drawing.Point(15, 254)
        Me.numClusterNum.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numClusterNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numClusterNum.Name = "numClusterNum"
        Me.numClusterNum.Size = New System.Drawing.Size(155, 19)
        Me.numClusterNum.TabIndex = 18
        Me.numClusterNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 233)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 12)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "クラスタ数"
        '
        'btUnselectAll
        '
        Me.btUnselectAll.Location = New System.Drawing.Point(280, 73)
        Me.btUnselectAll.Name = "btUnselectAll"
        Me.btUnselectAll.Size = New System.Drawing.Size(75, 23)
        Me.btUnselectAll.TabIndex = 21
        Me.btUnselectAll.Text = "すべて解除"
        Me.btUnselectAll.UseVisualStyleBackColor = True
        '
        'btSelectAll
        '
        Me.btSelectAll.Location = New System.Drawing.Point(199, 73)
        Me.btSelectAll.Name = "btSelectAll"
        Me.btSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.btSelectAll.TabIndex = 20
        Me.btSelectAll.Text = "すべて選択"
        Me.btSelectAll.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'RHClustForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 441)
        Me.Controls.Add(Me.btUnselectAll)
        Me.Controls.Add(Me.btSelectAll)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.numClusterNum)
        Me.Controls.Add(Me.cmbMethod)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbMetric)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.clistColNames)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btHelp)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RHClustForm"
        Me.Text = "クラスタリング (hclust)"
        CType(Me.numClusterNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btHelp As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents clistColNames As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbMetric As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbMethod As System.Windows.Forms.ComboBox
    Friend WithEvents numClusterNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btUnselectAll As System.Windows.Forms.Button
    Friend WithEvents btSelectAll As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
