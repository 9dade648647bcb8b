<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKMeans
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNCluster = New System.Windows.Forms.TextBox()
        Me.cmdKMeans = New System.Windows.Forms.Button()
        Me.chkSeed = New System.Windows.Forms.CheckBox()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkStandard = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdCRep = New System.Windows.Forms.Button()
        Me.chkFix = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRepeat = New System.Windows.Forms.TextBox()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.cmdAnim = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtInterval = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "K 平均法"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(174, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(81, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(186, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "分類数"
        '
        'txtNCluster
        '
        Me.txtNCluster.Location = New System.Drawing.Point(233, 74)
        Me.txtNCluster.Name = "txtNCluster"
        Me.txtNCluster.Size = New System.Drawing.Size(23, 19)
        Me.txtNCluster.TabIndex = 3
        Me.txtNCluster.Text = "3"
        '
        'cmdKMeans
        '
        Me.cmdKMeans.Location = New System.Drawing.Point(23, 126)
        Me.cmdKMeans.Name = "cmdKMeans"
        Me.cmdKMeans.Size = New System.Drawing.Size(109, 23)
        Me.cmdKMeans.TabIndex = 4
        Me.cmdKMeans.Text = "K-平均法"
        Me.cmdKMeans.UseVisualStyleBackColor = True
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(94, 71)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 35
        Me.chkSeed.Text = "自動"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(56, 69)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 34
        Me.txtSeed.Text = "1"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(21, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Seed"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "乱数設定"
        '
        'chkStandard
        '
        Me.chkStandard.AutoSize = True
        Me.chkStandard.Location = New System.Drawing.Point(167, 54)
        Me.chkStandard.Name = "chkStandard"
        Me.chkStandard.Size = New System.Drawing.Size(88, 16)
        Me.chkStandard.TabIndex = 40
        Me.chkStandard.Text = "標準化データ"
        Me.chkStandard.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(41, 220)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(194, 12)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "最初に「K-平均法」をクリックして下さい。"
        '
        'cmdCRep
        '
        Me.cmdCRep.Location = New System.Drawing.Point(147, 126)
        Me.cmdCRep.Name = "cmdCRep"
        Me.cmdCRep.Size = New System.Drawing.Size(108, 23)
        Me.cmdCRep.TabIndex = 45
        Me.cmdCRep.Text = "分類データ"
        Me.cmdCRep.UseVisualStyleBackColor = True
        '
        'chkFix
        '
        Me.chkFix.AutoSize = True
        Me.chkFix.Location = New System.Drawing.Point(23, 98)
        Me.chkFix.Name = "chkFix"
        Me.chkFix.Size = New System.Drawing.Size(108, 16)
        Me.chkFix.TabIndex = 48
        Me.chkFix.Text = "初期代表点固定"
        Me.chkFix.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(156, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 12)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "繰返し数"
        '
        'txtRepeat
        '
        Me.txtRepeat.Location = New System.Drawing.Point(217, 97)
        Me.txtRepeat.Name = "txtRepeat"
        Me.txtRepeat.Size = New System.Drawing.Size(38, 19)
        Me.txtRepeat.TabIndex = 50
        Me.txtRepeat.Text = "10"
        '
        'cmdScat
        '
        Me.cmdScat.Location = New System.Drawing.Point(23, 155)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.Size = New System.Drawing.Size(108, 23)
        Me.cmdScat.TabIndex = 54
        Me.cmdScat.Text = "2次元散布図"
        Me.cmdScat.UseVisualStyleBackColor = True
        '
        'cmdAnim
        '
        Me.cmdAnim.Location = New System.Drawing.Point(147, 155)
        Me.cmdAnim.Name = "cmdAnim"
        Me.cmdAnim.Size = New System.Drawing.Size(108, 23)
        Me.cmdAnim.TabIndex = 55
        Me.cmdAnim.Text = "2次元動画"
        Me.cmdAnim.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(207, 181)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(48, 23)
        Me.cmdStop.TabIndex = 56
        Me.cmdStop.Text = "停止"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(89, 186)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "表示間隔"
        '
        'txtInterval
        '
        Me.txtInterval.Location = New System.Drawing.Point(147, 183)
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(38, 19)
        Me.txtInterval.TabIndex = 58
        Me.txtInterval.Text = "2000"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(185, 188)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 12)
        Me.Label7.TabIndex = 59
        Me.Label7.Text = "ms"
        '
        'frmKMeans
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(276, 251)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtInterval)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdAnim)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.txtRepeat)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkFix)
        Me.Controls.Add(Me.cmdCRep)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkStandard)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdKMeans)
        Me.Controls.Add(Me.txtNCluster)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmKMeans"
        Me.Text = "多変量解析"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNCluster As System.Windows.Forms.TextBox
    Friend WithEvents cmdKMeans As System.Windows.Forms.Button
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkStandard As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdCRep As System.Windows.Forms.Button
    Friend WithEvents chkFix As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRepeat As System.Windows.Forms.TextBox
    Friend WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents cmdAnim As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
