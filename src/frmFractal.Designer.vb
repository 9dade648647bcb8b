<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFractal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFractal))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbGrid = New System.Windows.Forms.RadioButton()
        Me.rdbText = New System.Windows.Forms.RadioButton()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtRotation = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdTextOut = New System.Windows.Forms.Button()
        Me.cmdTextIn = New System.Windows.Forms.Button()
        Me.cmdTEdit = New System.Windows.Forms.Button()
        Me.cmdFormat = New System.Windows.Forms.Button()
        Me.txtDeg = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtOrder = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdRecursive = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRepeat = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdRepeat = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbColor = New System.Windows.Forms.ComboBox()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "フラクタルビューア３Ｄ"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtWidth)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.rdbGrid)
        Me.GroupBox1.Controls.Add(Me.rdbText)
        Me.GroupBox1.Controls.Add(Me.txtSeed)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtRotation)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cmdTextOut)
        Me.GroupBox1.Controls.Add(Me.cmdTextIn)
        Me.GroupBox1.Controls.Add(Me.cmdTEdit)
        Me.GroupBox1.Controls.Add(Me.cmdFormat)
        Me.GroupBox1.Controls.Add(Me.txtDeg)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtOrder)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmdRecursive)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 140)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(261, 181)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "再帰的手法"
        '
        'rdbGrid
        '
        Me.rdbGrid.AutoSize = True
        Me.rdbGrid.Checked = True
        Me.rdbGrid.Location = New System.Drawing.Point(16, 23)
        Me.rdbGrid.Name = "rdbGrid"
        Me.rdbGrid.Size = New System.Drawing.Size(73, 16)
        Me.rdbGrid.TabIndex = 33
        Me.rdbGrid.TabStop = True
        Me.rdbGrid.Text = "グリッドから"
        Me.rdbGrid.UseVisualStyleBackColor = True
        '
        'rdbText
        '
        Me.rdbText.AutoSize = True
        Me.rdbText.Location = New System.Drawing.Point(16, 45)
        Me.rdbText.Name = "rdbText"
        Me.rdbText.Size = New System.Drawing.Size(77, 16)
        Me.rdbText.TabIndex = 32
        Me.rdbText.Text = "テキストから"
        Me.rdbText.UseVisualStyleBackColor = True
        '
        'txtSeed
        '
        Me.txtSeed.AcceptsReturn = True
        Me.txtSeed.Location = New System.Drawing.Point(215, 86)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(30, 19)
        Me.txtSeed.TabIndex = 31
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(151, 89)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 12)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "乱数シード"
        '
        'txtRotation
        '
        Me.txtRotation.Location = New System.Drawing.Point(215, 42)
        Me.txtRotation.Name = "txtRotation"
        Me.txtRotation.Size = New System.Drawing.Size(30, 19)
        Me.txtRotation.TabIndex = 29
        Me.txtRotation.Text = "0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(158, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "開始回転"
        '
        'cmdTextOut
        '
        Me.cmdTextOut.Location = New System.Drawing.Point(12, 141)
        Me.cmdTextOut.Name = "cmdTextOut"
        Me.cmdTextOut.Size = New System.Drawing.Size(89, 24)
        Me.cmdTextOut.TabIndex = 27
        Me.cmdTextOut.Text = "テキスト出力"
        '
        'cmdTextIn
        '
        Me.cmdTextIn.Location = New System.Drawing.Point(12, 111)
        Me.cmdTextIn.Name = "cmdTextIn"
        Me.cmdTextIn.Size = New System.Drawing.Size(89, 24)
        Me.cmdTextIn.TabIndex = 26
        Me.cmdTextIn.Text = "グリッドへ"
        '
        'cmdTEdit
        '
        Me.cmdTEdit.Location = New System.Drawing.Point(12, 81)
        Me.cmdTEdit.Name = "cmdTEdit"
        Me.cmdTEdit.Size = New System.Drawing.Size(89, 24)
        Me.cmdTEdit.TabIndex = 25
        Me.cmdTEdit.Text = "テキストエディタ"
        '
        'cmdFormat
        '
        Me.cmdFormat.Location = New System.Drawing.Point(113, 141)
        Me.cmdFormat.Name = "cmdFormat"
        Me.cmdFormat.Size = New System.Drawing.Size(46, 24)
        Me.cmdFormat.TabIndex = 12
        Me.cmdFormat.Text = "書式"
        Me.cmdFormat.UseVisualStyleBackColor = True
        '
        'txtDeg
        '
        Me.txtDeg.Location = New System.Drawing.Point(215, 65)
        Me.txtDeg.Name = "txtDeg"
        Me.txtDeg.Size = New System.Drawing.Size(30, 19)
        Me.txtDeg.TabIndex = 11
        Me.txtDeg.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(158, 68)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "開始角度"
        '
        'txtOrder
        '
        Me.txtOrder.Location = New System.Drawing.Point(215, 20)
        Me.txtOrder.Name = "txtOrder"
        Me.txtOrder.Size = New System.Drawing.Size(30, 19)
        Me.txtOrder.TabIndex = 9
        Me.txtOrder.Text = "1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(180, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "次数"
        '
        'cmdRecursive
        '
        Me.cmdRecursive.Location = New System.Drawing.Point(170, 141)
        Me.cmdRecursive.Name = "cmdRecursive"
        Me.cmdRecursive.Size = New System.Drawing.Size(75, 24)
        Me.cmdRecursive.TabIndex = 0
        Me.cmdRecursive.Text = "描画"
        Me.cmdRecursive.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtRepeat)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmdRepeat)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 58)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(261, 76)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "反復関数"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(89, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(148, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "反復関数内で数式も使えます"
        '
        'txtRepeat
        '
        Me.txtRepeat.Location = New System.Drawing.Point(79, 21)
        Me.txtRepeat.Name = "txtRepeat"
        Me.txtRepeat.Size = New System.Drawing.Size(56, 19)
        Me.txtRepeat.TabIndex = 2
        Me.txtRepeat.Text = "5000"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "反復回数"
        '
        'cmdRepeat
        '
        Me.cmdRepeat.Location = New System.Drawing.Point(162, 18)
        Me.cmdRepeat.Name = "cmdRepeat"
        Me.cmdRepeat.Size = New System.Drawing.Size(75, 23)
        Me.cmdRepeat.TabIndex = 0
        Me.cmdRepeat.Text = "描画"
        Me.cmdRepeat.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(197, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 12)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "色パターン"
        '
        'cmbColor
        '
        Me.cmbColor.FormattingEnabled = True
        Me.cmbColor.Location = New System.Drawing.Point(198, 30)
        Me.cmbColor.Name = "cmbColor"
        Me.cmbColor.Size = New System.Drawing.Size(88, 20)
        Me.cmbColor.TabIndex = 54
        '
        'txtWidth
        '
        Me.txtWidth.AcceptsReturn = True
        Me.txtWidth.Location = New System.Drawing.Point(215, 108)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(30, 19)
        Me.txtWidth.TabIndex = 35
        Me.txtWidth.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(161, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 12)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "線の太さ"
        '
        'frmFractal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(311, 343)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmbColor)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFractal"
        Me.Text = "教育・科学"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRepeat As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRepeat As System.Windows.Forms.TextBox
    Friend WithEvents cmdRecursive As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtOrder As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDeg As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdFormat As System.Windows.Forms.Button
    Friend WithEvents cmdTextOut As System.Windows.Forms.Button
    Friend WithEvents cmdTextIn As System.Windows.Forms.Button
    Friend WithEvents cmdTEdit As System.Windows.Forms.Button
    Friend WithEvents txtRotation As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents rdbGrid As System.Windows.Forms.RadioButton
    Friend WithEvents rdbText As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbColor As System.Windows.Forms.ComboBox
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
