<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPhoto3D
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPhoto3D))
        Me.cmdLoad1 = New System.Windows.Forms.Button()
        Me.cmdLoad2 = New System.Windows.Forms.Button()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pctFile2 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pctFile1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.cmdPaste1 = New System.Windows.Forms.Button()
        Me.cmdPaste2 = New System.Windows.Forms.Button()
        Me.txtString = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbColor = New System.Windows.Forms.ComboBox()
        Me.cmdPut = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbVDiff = New System.Windows.Forms.ComboBox()
        Me.cmdInit = New System.Windows.Forms.Button()
        Me.cmbFSize = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbYAxis = New System.Windows.Forms.ComboBox()
        Me.rdbLeft = New System.Windows.Forms.RadioButton()
        Me.rdbRight = New System.Windows.Forms.RadioButton()
        Me.rdbBoth = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        CType(Me.pctFile2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.pctFile1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdLoad1
        '
        Me.cmdLoad1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoad1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoad1.Location = New System.Drawing.Point(37, 44)
        Me.cmdLoad1.Name = "cmdLoad1"
        Me.cmdLoad1.Size = New System.Drawing.Size(108, 23)
        Me.cmdLoad1.TabIndex = 0
        Me.cmdLoad1.Text = "ファイル１（左目用）"
        Me.cmdLoad1.UseVisualStyleBackColor = True
        '
        'cmdLoad2
        '
        Me.cmdLoad2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoad2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoad2.Location = New System.Drawing.Point(254, 44)
        Me.cmdLoad2.Name = "cmdLoad2"
        Me.cmdLoad2.Size = New System.Drawing.Size(108, 23)
        Me.cmdLoad2.TabIndex = 1
        Me.cmdLoad2.Text = "ファイル２（右目用）"
        Me.cmdLoad2.UseVisualStyleBackColor = True
        '
        'cmdRun
        '
        Me.cmdRun.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRun.Location = New System.Drawing.Point(198, 236)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(61, 30)
        Me.cmdRun.TabIndex = 2
        Me.cmdRun.Text = "描画"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Cyan
        Me.Panel1.Controls.Add(Me.pctFile2)
        Me.Panel1.Location = New System.Drawing.Point(236, 73)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(207, 157)
        Me.Panel1.TabIndex = 6
        '
        'pctFile2
        '
        Me.pctFile2.Image = My.Resources.Resources.sample3D2
        Me.pctFile2.Location = New System.Drawing.Point(3, 3)
        Me.pctFile2.Name = "pctFile2"
        Me.pctFile2.Size = New System.Drawing.Size(201, 151)
        Me.pctFile2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctFile2.TabIndex = 4
        Me.pctFile2.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Red
        Me.Panel2.Controls.Add(Me.pctFile1)
        Me.Panel2.Location = New System.Drawing.Point(12, 73)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(208, 157)
        Me.Panel2.TabIndex = 7
        '
        'pctFile1
        '
        Me.pctFile1.Image = My.Resources.Resources.sample3D1
        Me.pctFile1.Location = New System.Drawing.Point(3, 3)
        Me.pctFile1.Name = "pctFile1"
        Me.pctFile1.Size = New System.Drawing.Size(202, 151)
        Me.pctFile1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctFile1.TabIndex = 3
        Me.pctFile1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "３Ｄフォトメーカー"
        '
        'cmdPaste1
        '
        Me.cmdPaste1.Location = New System.Drawing.Point(151, 44)
        Me.cmdPaste1.Name = "cmdPaste1"
        Me.cmdPaste1.Size = New System.Drawing.Size(51, 23)
        Me.cmdPaste1.TabIndex = 9
        Me.cmdPaste1.Text = "貼付"
        Me.cmdPaste1.UseVisualStyleBackColor = True
        '
        'cmdPaste2
        '
        Me.cmdPaste2.Location = New System.Drawing.Point(368, 44)
        Me.cmdPaste2.Name = "cmdPaste2"
        Me.cmdPaste2.Size = New System.Drawing.Size(51, 23)
        Me.cmdPaste2.TabIndex = 10
        Me.cmdPaste2.Text = "貼付"
        Me.cmdPaste2.UseVisualStyleBackColor = True
        '
        'txtString
        '
        Me.txtString.Location = New System.Drawing.Point(12, 282)
        Me.txtString.Name = "txtString"
        Me.txtString.Size = New System.Drawing.Size(367, 19)
        Me.txtString.TabIndex = 11
        Me.txtString.Text = "サンプル学園体験入学会"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(333, 311)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "視差(%)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 311)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "色"
        '
        'cmbColor
        '
        Me.cmbColor.FormattingEnabled = True
        Me.cmbColor.Location = New System.Drawing.Point(54, 308)
        Me.cmbColor.Name = "cmbColor"
        Me.cmbColor.Size = New System.Drawing.Size(38, 20)
        Me.cmbColor.TabIndex = 15
        '
        'cmdPut
        '
        Me.cmdPut.Location = New System.Drawing.Point(385, 282)
        Me.cmdPut.Name = "cmdPut"
        Me.cmdPut.Size = New System.Drawing.Size(58, 20)
        Me.cmdPut.TabIndex = 16
        Me.cmdPut.Text = "貼付"
        Me.cmdPut.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(117, 311)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 12)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "大きさ(%)"
        '
        'cmbVDiff
        '
        Me.cmbVDiff.FormattingEnabled = True
        Me.cmbVDiff.Location = New System.Drawing.Point(385, 308)
        Me.cmbVDiff.Name = "cmbVDiff"
        Me.cmbVDiff.Size = New System.Drawing.Size(40, 20)
        Me.cmbVDiff.TabIndex = 19
        '
        'cmdInit
        '
        Me.cmdInit.Location = New System.Drawing.Point(379, 236)
        Me.cmdInit.Name = "cmdInit"
        Me.cmdInit.Size = New System.Drawing.Size(64, 25)
        Me.cmdInit.TabIndex = 20
        Me.cmdInit.Text = "初期画面"
        Me.cmdInit.UseVisualStyleBackColor = True
        '
        'cmbFSize
        '
        Me.cmbFSize.FormattingEnabled = True
        Me.cmbFSize.Location = New System.Drawing.Point(173, 308)
        Me.cmbFSize.Name = "cmbFSize"
        Me.cmbFSize.Size = New System.Drawing.Size(44, 20)
        Me.cmbFSize.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(227, 311)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 12)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "位置(%)"
        '
        'cmbYAxis
        '
        Me.cmbYAxis.FormattingEnabled = True
        Me.cmbYAxis.Location = New System.Drawing.Point(276, 308)
        Me.cmbYAxis.Name = "cmbYAxis"
        Me.cmbYAxis.Size = New System.Drawing.Size(42, 20)
        Me.cmbYAxis.TabIndex = 22
        '
        'rdbLeft
        '
        Me.rdbLeft.AutoSize = True
        Me.rdbLeft.Location = New System.Drawing.Point(28, 236)
        Me.rdbLeft.Name = "rdbLeft"
        Me.rdbLeft.Size = New System.Drawing.Size(59, 16)
        Me.rdbLeft.TabIndex = 23
        Me.rdbLeft.Text = "左目用"
        Me.rdbLeft.UseVisualStyleBackColor = True
        '
        'rdbRight
        '
        Me.rdbRight.AutoSize = True
        Me.rdbRight.Location = New System.Drawing.Point(28, 250)
        Me.rdbRight.Name = "rdbRight"
        Me.rdbRight.Size = New System.Drawing.Size(59, 16)
        Me.rdbRight.TabIndex = 24
        Me.rdbRight.Text = "右目用"
        Me.rdbRight.UseVisualStyleBackColor = True
        '
        'rdbBoth
        '
        Me.rdbBoth.AutoSize = True
        Me.rdbBoth.Checked = True
        Me.rdbBoth.Location = New System.Drawing.Point(93, 245)
        Me.rdbBoth.Name = "rdbBoth"
        Me.rdbBoth.Size = New System.Drawing.Size(59, 16)
        Me.rdbBoth.TabIndex = 25
        Me.rdbBoth.TabStop = True
        Me.rdbBoth.Text = "両目用"
        Me.rdbBoth.UseVisualStyleBackColor = True
        '
        'frmPhoto3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(455, 347)
        Me.Controls.Add(Me.rdbBoth)
        Me.Controls.Add(Me.rdbRight)
        Me.Controls.Add(Me.rdbLeft)
        Me.Controls.Add(Me.cmbYAxis)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdInit)
        Me.Controls.Add(Me.cmbVDiff)
        Me.Controls.Add(Me.cmbFSize)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdPut)
        Me.Controls.Add(Me.cmbColor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtString)
        Me.Controls.Add(Me.cmdPaste2)
        Me.Controls.Add(Me.cmdPaste1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.cmdLoad2)
        Me.Controls.Add(Me.cmdLoad1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPhoto3D"
        Me.Text = "教育・科学"
        Me.Panel1.ResumeLayout(False)
        CType(Me.pctFile2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.pctFile1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdLoad1 As System.Windows.Forms.Button
    Friend WithEvents cmdLoad2 As System.Windows.Forms.Button
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents pctFile1 As System.Windows.Forms.PictureBox
    Friend WithEvents pctFile2 As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents cmdPaste1 As System.Windows.Forms.Button
    Friend WithEvents cmdPaste2 As System.Windows.Forms.Button
    Friend WithEvents txtString As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbColor As System.Windows.Forms.ComboBox
    Friend WithEvents cmdPut As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbVDiff As System.Windows.Forms.ComboBox
    Friend WithEvents cmdInit As System.Windows.Forms.Button
    Friend WithEvents cmbFSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbYAxis As System.Windows.Forms.ComboBox
    Friend WithEvents rdbLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRight As System.Windows.Forms.RadioButton
    Friend WithEvents rdbBoth As System.Windows.Forms.RadioButton
End Class
