<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RKMeansForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RKMeansForm))
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btHelp = New System.Windows.Forms.Button()
        Me.clistColNames = New System.Windows.Forms.CheckedListBox()
        Me.grMethod = New System.Windows.Forms.GroupBox()
        Me.cbxUseCenters = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numUpperRank = New System.Windows.Forms.NumericUpDown()
        Me.rbtUpperRank = New System.Windows.Forms.RadioButton()
        Me.rbtCluster = New System.Windows.Forms.RadioButton()
        Me.rbtCenter = New System.Windows.Forms.RadioButton()
        Me.numCluster = New System.Windows.Forms.NumericUpDown()
        Me.txCenterRowIndexs = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numIterMax = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numSeed = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbxSeedAuto = New System.Windows.Forms.CheckBox()
        Me.btSelectAll = New System.Windows.Forms.Button()
        Me.btUnselectAll = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grMethod.SuspendLayout()
        CType(Me.numUpperRank, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCluster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIterMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.Location = New System.Drawing.Point(313, 470)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 1
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.Location = New System.Drawing.Point(400, 470)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 2
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btHelp
        '
        Me.btHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btHelp.Location = New System.Drawing.Point(400, 12)
        Me.btHelp.Name = "btHelp"
        Me.btHelp.Size = New System.Drawing.Size(75, 23)
        Me.btHelp.TabIndex = 4
        Me.btHelp.Text = "HELP"
        Me.btHelp.UseVisualStyleBackColor = True
        '
        'clistColNames
        '
        Me.clistColNames.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clistColNames.CheckOnClick = True
        Me.clistColNames.FormattingEnabled = True
        Me.clistColNames.Location = New System.Drawing.Point(251, 83)
        Me.clistColNames.Name = "clistColNames"
        Me.clistColNames.Size = New System.Drawing.Size(224, 368)
        Me.clistColNames.TabIndex = 5
        '
        'grMethod
        '
        Me.grMethod.Controls.Add(Me.cbxUseCenters)
        Me.grMethod.Controls.Add(Me.Label1)
        Me.grMethod.Controls.Add(Me.Label6)
        Me.grMethod.Controls.Add(Me.numUpperRank)
        Me.grMethod.Controls.Add(Me.rbtUpperRank)
        Me.grMethod.Controls.Add(Me.rbtCluster)
        Me.grMethod.Controls.Add(Me.rbtCenter)
        Me.grMethod.Controls.Add(Me.numCluster)
        Me.grMethod.Controls.Add(Me.txCenterRowIndexs)
        Me.grMethod.Location = New System.Drawing.Point(12, 36)
        Me.grMethod.Name = "grMethod"
        Me.grMethod.Size = New System.Drawing.Size(231, 259)
        Me.grMethod.TabIndex = 6
        Me.grMethod.TabStop = False
        Me.grMethod.Text = "クラスタ数を指定する方式"
        '
        'cbxUseCenters
        '
        Me.cbxUseCenters.AutoSize = True
        Me.cbxUseCenters.Location = New System.Drawing.Point(24, 228)
        Me.cbxUseCenters.Name = "cbxUseCenters"
        Me.cbxUseCenters.Size = New System.Drawing.Size(162, 16)
        Me.cbxUseCenters.TabIndex = 20
        Me.cbxUseCenters.Text = "初期値も解析対象として扱う"
        Me.cbxUseCenters.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 165)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 12)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "(行数を指定)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 177)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(0, 12)
        Me.Label6.TabIndex = 17
        '
        'numUpperRank
        '
        Me.numUpperRank.Location = New System.Drawing.Point(25, 183)
        Me.numUpperRank.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numUpperRank.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numUpperRank.Name = "numUpperRank"
        Me.numUpperRank.Size = New System.Drawing.Size(120, 19)
        Me.numUpperRank.TabIndex = 18
        Me.numUpperRank.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'rbtUpperRank
        '
        Me.rbtUpperRank.AutoSize = True
        Me.rbtUpperRank.Location = New System.Drawing.Point(11, 146)
        Me.rbtUpperRank.Name = "rbtUpperRank"
        Me.rbtUpperRank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbtUpperRank.Size = New System.Drawing.Size(210, 16)
        Me.rbtUpperRank.TabIndex = 2
        Me.rbtUpperRank.TabStop = True
        Me.rbtUpperRank.Text = "中心データの初期値を上位の行で指定"
        Me.rbtUpperRank.UseVisualStyleBackColor = True
        '
        'rbtCluster
        '
        Me.rbtCluster.AutoSize = True
        Me.rbtCluster.Location = New System.Drawing.Point(11, 18)
        Me.rbtCluster.Name = "rbtCluster"
        Me.rbtCluster.Size = New System.Drawing.Size(101, 16)
        Me.rbtCluster.TabIndex = 1
        Me.rbtCluster.TabStop = True
        Me.rbtCluster.Text = "クラスタ数を指定"
        Me.rbtCluster.UseVisualStyleBackColor = True
        '
        'rbtCenter
        '
        Me.rbtCenter.AutoSize = True
        Me.rbtCenter.Location = New System.Drawing.Point(10, 83)
        Me.rbtCenter.Name = "rbtCenter"
        Me.rbtCenter.Size = New System.Drawing.Size(200, 16)
        Me.rbtCenter.TabIndex = 0
        Me.rbtCenter.TabStop = True
        Me.rbtCenter.Text = "中心データの初期値を行番号で指定"
        Me.rbtCenter.UseVisualStyleBackColor = True
        '
        'numCluster
        '
        Me.numCluster.Location = New System.Drawing.Point(25, 40)
        Me.numCluster.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numCluster.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCluster.Name = "numCluster"
        Me.numCluster.Size = New System.Drawing.Size(120, 19)
        Me.numCluster.TabIndex = 8
        Me.numCluster.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txCenterRowIndexs
        '
        Me.txCenterRowIndexs.Location = New System.Drawing.Point(24, 105)
        Me.txCenterRowIndexs.Name = "txCenterRowIndexs"
        Me.txCenterRowIndexs.Size = New System.Drawing.Size(174, 19)
        Me.txCenterRowIndexs.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 306)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "計算最大反復回数"
        '
        'numIterMax
        '
        Me.numIterMax.Location = New System.Drawing.Point(12, 321)
        Me.numIterMax.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numIterMax.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numIterMax.Name = "numIterMax"
        Me.numIterMax.Size = New System.Drawing.Size(120, 19)
        Me.numIterMax.TabIndex = 10
        Me.numIterMax.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(249, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "解析対象列"
        '
        'numSeed
        '
        Me.numSeed.Location = New System.Drawing.Point(25, 28)
        Me.numSeed.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numSeed.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.numSeed.Name = "numSeed"
        Me.numSeed.Size = New System.Drawing.Size(120, 19)
        Me.numSeed.TabIndex = 15
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbxSeedAuto)
        Me.GroupBox1.Controls.Add(Me.numSeed)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 357)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(211, 94)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "乱数のシード"
        '
        'cbxSeedAuto
        '
        Me.cbxSeedAuto.AutoSize = True
        Me.cbxSeedAuto.Location = New System.Drawing.Point(10, 62)
        Me.cbxSeedAuto.Name = "cbxSeedAuto"
        Me.cbxSeedAuto.Size = New System.Drawing.Size(184, 16)
        Me.cbxSeedAuto.TabIndex = 0
        Me.cbxSeedAuto.Text = "乱数のシードを自動的に生成する"
        Me.cbxSeedAuto.UseVisualStyleBackColor = True
        '
        'btSelectAll
        '
        Me.btSelectAll.Location = New System.Drawing.Point(249, 54)
        Me.btSelectAll.Name = "btSelectAll"
        Me.btSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.btSelectAll.TabIndex = 17
        Me.btSelectAll.Text = "すべて選択"
        Me.btSelectAll.UseVisualStyleBackColor = True
        '
        'btUnselectAll
        '
        Me.btUnselectAll.Location = New System.Drawing.Point(330, 54)
        Me.btUnselectAll.Name = "btUnselectAll"
        Me.btUnselectAll.Size = New System.Drawing.Size(75, 23)
        Me.btUnselectAll.TabIndex = 18
        Me.btUnselectAll.Text = "すべて解除"
        Me.btUnselectAll.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'RKMeansForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 499)
        Me.Controls.Add(Me.btUnselectAll)
        Me.Controls.Add(Me.btSelectAll)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numIterMax)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grMethod)
        Me.Controls.Add(Me.clistColNames)
        Me.Controls.Add(Me.btHelp)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RKMeansForm"
        Me.Text = "クラスタリング (kmeans)"
        Me.grMethod.ResumeLayout(False)
        Me.grMethod.PerformLayout()
        CType(Me.numUpperRank, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCluster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIterMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btHelp As System.Windows.Forms.Button
    Friend WithEvents clistColNames As System.Windows.Forms.CheckedListBox
    Friend WithEvents grMethod As System.Windows.Forms.GroupBox
    Friend WithEvents rbtCluster As System.Windows.Forms.RadioButton
    Friend WithEvents rbtCenter As System.Windows.Forms.RadioButton
    Friend WithEvents numCluster As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numIterMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txCenterRowIndexs As System.Windows.Forms.TextBox
    Friend WithEvents numSeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbtUpperRank As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numUpperRank As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbxSeedAuto As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btSelectAll As System.Windows.Forms.Button
    Friend WithEvents btUnselectAll As System.Windows.Forms.Button
    Friend WithEvents cbxUseCenters As System.Windows.Forms.CheckBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
