<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKMeansColor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdPicture = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdDisp3 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdDispSep = New System.Windows.Forms.Button()
        Me.cmdKMeans = New System.Windows.Forms.Button()
        Me.txtGroup = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdReduce = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkSeed = New System.Windows.Forms.CheckBox()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtTrans = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtRatio = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtRepeat = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "K 平均法（減色）"
        '
        'cmdPicture
        '
        Me.cmdPicture.Location = New System.Drawing.Point(168, 56)
        Me.cmdPicture.Name = "cmdPicture"
        Me.cmdPicture.Size = New System.Drawing.Size(124, 23)
        Me.cmdPicture.TabIndex = 1
        Me.cmdPicture.Text = "画像取得表示"
        Me.cmdPicture.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(65, 202)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(175, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "画像は画面コピーして使って下さい。"
        '
        'cmdDisp3
        '
        Me.cmdDisp3.Location = New System.Drawing.Point(168, 135)
        Me.cmdDisp3.Name = "cmdDisp3"
        Me.cmdDisp3.Size = New System.Drawing.Size(124, 23)
        Me.cmdDisp3.TabIndex = 3
        Me.cmdDisp3.Text = "三色分割表示"
        Me.cmdDisp3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(176, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "表示割合"
        '
        'cmdDispSep
        '
        Me.cmdDispSep.Location = New System.Drawing.Point(24, 164)
        Me.cmdDispSep.Name = "cmdDispSep"
        Me.cmdDispSep.Size = New System.Drawing.Size(124, 23)
        Me.cmdDispSep.TabIndex = 6
        Me.cmdDispSep.Text = "分類表示"
        Me.cmdDispSep.UseVisualStyleBackColor = True
        '
        'cmdKMeans
        '
        Me.cmdKMeans.Location = New System.Drawing.Point(24, 109)
        Me.cmdKMeans.Name = "cmdKMeans"
        Me.cmdKMeans.Size = New System.Drawing.Size(75, 23)
        Me.cmdKMeans.TabIndex = 7
        Me.cmdKMeans.Text = "K 平均法"
        Me.cmdKMeans.UseVisualStyleBackColor = True
        '
        'txtGroup
        '
        Me.txtGroup.Location = New System.Drawing.Point(105, 111)
        Me.txtGroup.Name = "txtGroup"
        Me.txtGroup.Size = New System.Drawing.Size(24, 19)
        Me.txtGroup.TabIndex = 8
        Me.txtGroup.Text = "10"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(131, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "群"
        '
        'cmdReduce
        '
        Me.cmdReduce.Location = New System.Drawing.Point(168, 164)
        Me.cmdReduce.Name = "cmdReduce"
        Me.cmdReduce.Size = New System.Drawing.Size(124, 23)
        Me.cmdReduce.TabIndex = 10
        Me.cmdReduce.Text = "減色表示"
        Me.cmdReduce.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "乱数設定"
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(95, 69)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 51
        Me.chkSeed.Text = "自動"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(57, 67)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 50
        Me.txtSeed.Text = "1"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(22, 70)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Seed"
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(235, 18)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(57, 23)
        Me.cmdExplain.TabIndex = 54
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(176, 114)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 12)
        Me.Label6.TabIndex = 55
        Me.Label6.Text = "透明度(1-0)"
        '
        'txtTrans
        '
        Me.txtTrans.Location = New System.Drawing.Point(248, 111)
        Me.txtTrans.Name = "txtTrans"
        Me.txtTrans.Size = New System.Drawing.Size(44, 19)
        Me.txtTrans.TabIndex = 56
        Me.txtTrans.Text = "1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 140)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(122, 12)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "画像取得後最初に実行"
        '
        'txtRatio
        '
        Me.txtRatio.Location = New System.Drawing.Point(248, 90)
        Me.txtRatio.Name = "txtRatio"
        Me.txtRatio.Size = New System.Drawing.Size(44, 19)
        Me.txtRatio.TabIndex = 58
        Me.txtRatio.Text = "0.1"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 12)
        Me.Label8.TabIndex = 59
        Me.Label8.Text = "繰返し"
        '
        'txtRepeat
        '
        Me.txtRepeat.Location = New System.Drawing.Point(67, 90)
        Me.txtRepeat.Name = "txtRepeat"
        Me.txtRepeat.Size = New System.Drawing.Size(44, 19)
        Me.txtRepeat.TabIndex = 60
        Me.txtRepeat.Text = "10"
        '
        'frmKMeansColor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(316, 232)
        Me.Controls.Add(Me.txtRepeat)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtRatio)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtTrans)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdReduce)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtGroup)
        Me.Controls.Add(Me.cmdKMeans)
        Me.Controls.Add(Me.cmdDispSep)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdDisp3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdPicture)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmKMeansColor"
        Me.Text = "データサイエンス"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdPicture As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdDisp3 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdDispSep As System.Windows.Forms.Button
    Friend WithEvents cmdKMeans As System.Windows.Forms.Button
    Friend WithEvents txtGroup As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdReduce As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtTrans As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtRatio As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtRepeat As System.Windows.Forms.TextBox
End Class
