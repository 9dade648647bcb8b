<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModel3D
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdDisp = New System.Windows.Forms.Button()
        Me.rdbCoordinate = New System.Windows.Forms.RadioButton()
        Me.rdbPoint = New System.Windows.Forms.RadioButton()
        Me.cmbData = New System.Windows.Forms.ComboBox()
        Me.chkColor = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbAction = New System.Windows.Forms.ComboBox()
        Me.cmdToGrid = New System.Windows.Forms.Button()
        Me.chkMulti = New System.Windows.Forms.CheckBox()
        Me.cmdRtoT = New System.Windows.Forms.Button()
        Me.chkStandard = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtMaxLen = New System.Windows.Forms.TextBox()
        Me.chkCenter = New System.Windows.Forms.CheckBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.pctColor = New System.Windows.Forms.PictureBox()
        Me.cmdColor = New System.Windows.Forms.Button()
        Me.chkSetColor = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "３Ｄモデルビューア"
        '
        'cmdDisp
        '
        Me.cmdDisp.Location = New System.Drawing.Point(145, 117)
        Me.cmdDisp.Name = "cmdDisp"
        Me.cmdDisp.Size = New System.Drawing.Size(86, 24)
        Me.cmdDisp.TabIndex = 1
        Me.cmdDisp.Text = "描画"
        Me.cmdDisp.UseVisualStyleBackColor = True
        '
        'rdbCoordinate
        '
        Me.rdbCoordinate.AutoSize = True
        Me.rdbCoordinate.Checked = True
        Me.rdbCoordinate.Location = New System.Drawing.Point(25, 43)
        Me.rdbCoordinate.Name = "rdbCoordinate"
        Me.rdbCoordinate.Size = New System.Drawing.Size(93, 16)
        Me.rdbCoordinate.TabIndex = 9
        Me.rdbCoordinate.TabStop = True
        Me.rdbCoordinate.Text = "座標データから"
        Me.rdbCoordinate.UseVisualStyleBackColor = True
        '
        'rdbPoint
        '
        Me.rdbPoint.AutoSize = True
        Me.rdbPoint.Location = New System.Drawing.Point(25, 65)
        Me.rdbPoint.Name = "rdbPoint"
        Me.rdbPoint.Size = New System.Drawing.Size(105, 16)
        Me.rdbPoint.TabIndex = 10
        Me.rdbPoint.Text = "点情報データから"
        Me.rdbPoint.UseVisualStyleBackColor = True
        '
        'cmbData
        '
        Me.cmbData.FormattingEnabled = True
        Me.cmbData.Location = New System.Drawing.Point(28, 261)
        Me.cmbData.Name = "cmbData"
        Me.cmbData.Size = New System.Drawing.Size(207, 20)
        Me.cmbData.TabIndex = 12
        '
        'chkColor
        '
        Me.chkColor.AutoSize = True
        Me.chkColor.Location = New System.Drawing.Point(153, 43)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(60, 16)
        Me.chkColor.TabIndex = 13
        Me.chkColor.Text = "標準色"
        Me.chkColor.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 244)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "データ選択"
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(197, 238)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(38, 20)
        Me.cmdLoad.TabIndex = 15
        Me.cmdLoad.Text = "読込"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'txtData
        '
        Me.txtData.Location = New System.Drawing.Point(27, 362)
        Me.txtData.Multiline = True
        Me.txtData.Name = "txtData"
        Me.txtData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtData.Size = New System.Drawing.Size(208, 39)
        Me.txtData.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 340)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 12)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "データ名,サイズ,動作 編集"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(26, 286)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "動作番号参照"
        '
        'cmbAction
        '
        Me.cmbAction.FormattingEnabled = True
        Me.cmbAction.Location = New System.Drawing.Point(28, 301)
        Me.cmbAction.Name = "cmbAction"
        Me.cmbAction.Size = New System.Drawing.Size(207, 20)
        Me.cmbAction.TabIndex = 19
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(178, 336)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(57, 20)
        Me.cmdToGrid.TabIndex = 20
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'chkMulti
        '
        Me.chkMulti.AutoSize = True
        Me.chkMulti.Location = New System.Drawing.Point(104, 238)
        Me.chkMulti.Name = "chkMulti"
        Me.chkMulti.Size = New System.Drawing.Size(72, 16)
        Me.chkMulti.TabIndex = 21
        Me.chkMulti.Text = "複数表示"
        Me.chkMulti.UseVisualStyleBackColor = True
        '
        'cmdRtoT
        '
        Me.cmdRtoT.Location = New System.Drawing.Point(120, 24)
        Me.cmdRtoT.Name = "cmdRtoT"
        Me.cmdRtoT.Size = New System.Drawing.Size(79, 24)
        Me.cmdRtoT.TabIndex = 22
        Me.cmdRtoT.Text = "□→△変換"
        Me.cmdRtoT.UseVisualStyleBackColor = True
        '
        'chkStandard
        '
        Me.chkStandard.AutoSize = True
        Me.chkStandard.Location = New System.Drawing.Point(17, 18)
        Me.chkStandard.Name = "chkStandard"
        Me.chkStandard.Size = New System.Drawing.Size(60, 16)
        Me.chkStandard.TabIndex = 23
        Me.chkStandard.Text = "基準化"
        Me.chkStandard.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "最大幅"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtMaxLen)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmdRtoT)
        Me.GroupBox1.Controls.Add(Me.chkStandard)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 147)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 66)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        '
        'txtMaxLen
        '
        Me.txtMaxLen.Location = New System.Drawing.Point(62, 37)
        Me.txtMaxLen.Name = "txtMaxLen"
        Me.txtMaxLen.Size = New System.Drawing.Size(45, 19)
        Me.txtMaxLen.TabIndex = 25
        Me.txtMaxLen.Text = "1000"
        '
        'chkCenter
        '
        Me.chkCenter.AutoSize = True
        Me.chkCenter.Location = New System.Drawing.Point(152, 87)
        Me.chkCenter.Name = "chkCenter"
        Me.chkCenter.Size = New System.Drawing.Size(72, 16)
        Me.chkCenter.TabIndex = 26
        Me.chkCenter.Text = "原点中心"
        Me.chkCenter.UseVisualStyleBackColor = True
        '
        'pctColor
        '
        Me.pctColor.BackColor = System.Drawing.Color.White
        Me.pctColor.Location = New System.Drawing.Point(85, 125)
        Me.pctColor.Name = "pctColor"
        Me.pctColor.Size = New System.Drawing.Size(33, 16)
        Me.pctColor.TabIndex = 27
        Me.pctColor.TabStop = False
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(32, 97)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(86, 23)
        Me.cmdColor.TabIndex = 28
        Me.cmdColor.Text = "カラー設定"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'chkSetColor
        '
        Me.chkSetColor.AutoSize = True
        Me.chkSetColor.Location = New System.Drawing.Point(153, 65)
        Me.chkSetColor.Name = "chkSetColor"
        Me.chkSetColor.Size = New System.Drawing.Size(60, 16)
        Me.chkSetColor.TabIndex = 29
        Me.chkSetColor.Text = "設定色"
        Me.chkSetColor.UseVisualStyleBackColor = True
        '
        'frmModel3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(268, 229)
        Me.Controls.Add(Me.chkSetColor)
        Me.Controls.Add(Me.pctColor)
        Me.Controls.Add(Me.cmdColor)
        Me.Controls.Add(Me.chkCenter)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkMulti)
        Me.Controls.Add(Me.cmdToGrid)
        Me.Controls.Add(Me.cmbAction)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkColor)
        Me.Controls.Add(Me.cmbData)
        Me.Controls.Add(Me.rdbPoint)
        Me.Controls.Add(Me.rdbCoordinate)
        Me.Controls.Add(Me.cmdDisp)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmModel3D"
        Me.Text = "教育・科学"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents cmdDisp As Button
    Friend WithEvents rdbCoordinate As RadioButton
    Friend WithEvents rdbPoint As RadioButton
    Friend WithEvents cmbData As ComboBox
    Friend WithEvents chkColor As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmdLoad As Button
    Friend WithEvents txtData As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents cmbAction As ComboBox
    Friend WithEvents cmdToGrid As Button
    Friend WithEvents chkMulti As CheckBox
    Friend WithEvents cmdRtoT As Button
    Friend WithEvents chkStandard As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtMaxLen As TextBox
    Friend WithEvents chkCenter As CheckBox
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents pctColor As PictureBox
    Friend WithEvents cmdColor As Button
    Friend WithEvents chkSetColor As CheckBox
End Class
