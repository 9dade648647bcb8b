Partial Class frmStm_PComp
#Region "Windows フォーム デザイナで生成されたコード "
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdNorm As System.Windows.Forms.Button
    Public WithEvents txtNo As System.Windows.Forms.TextBox
    Public WithEvents cmdCorrel As System.Windows.Forms.Button
    Public WithEvents cmdCovar As System.Windows.Forms.Button
    Public WithEvents cmdSpher As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents cmdAxis As System.Windows.Forms.Button
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdPValue As System.Windows.Forms.Button
    Public WithEvents cmdPComp As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents optData3 As System.Windows.Forms.RadioButton
    Public WithEvents optModel2 As System.Windows.Forms.RadioButton
    Public WithEvents optModel1 As System.Windows.Forms.RadioButton
    Public WithEvents optScat1 As System.Windows.Forms.RadioButton
    Public WithEvents optScat2 As System.Windows.Forms.RadioButton
    Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
    Friend WithEvents chkRev2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRev1 As System.Windows.Forms.CheckBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents optData2 As System.Windows.Forms.RadioButton
    Friend WithEvents chkStd As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPCoef As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_PComp))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdNorm = New System.Windows.Forms.Button
        Me.txtNo = New System.Windows.Forms.TextBox
        Me.optData3 = New System.Windows.Forms.RadioButton
        Me.cmdCorrel = New System.Windows.Forms.Button
        Me.cmdCovar = New System.Windows.Forms.Button
        Me.cmdSpher = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.optModel2 = New System.Windows.Forms.RadioButton
        Me.optModel1 = New System.Windows.Forms.RadioButton
        Me.optData1 = New System.Windows.Forms.RadioButton
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.chkRev2 = New System.Windows.Forms.CheckBox
        Me.chkRev1 = New System.Windows.Forms.CheckBox
        Me.cmdAxis = New System.Windows.Forms.Button
        Me.optScat2 = New System.Windows.Forms.RadioButton
        Me.optScat1 = New System.Windows.Forms.RadioButton
        Me.cmbAxis2 = New System.Windows.Forms.ComboBox
        Me.cmbAxis1 = New System.Windows.Forms.ComboBox
        Me.cmdScat = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdPValue = New System.Windows.Forms.Button
        Me.cmdPComp = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.optData2 = New System.Windows.Forms.RadioButton
        Me.chkStd = New System.Windows.Forms.CheckBox
        Me.cmdPCoef = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdNorm
        '
        Me.cmdNorm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNorm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNorm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNorm.Location = New System.Drawing.Point(32, 136)
        Me.cmdNorm.Name = "cmdNorm"
        Me.cmdNorm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNorm.Size = New System.Drawing.Size(120, 23)
        Me.cmdNorm.TabIndex = 6
        Me.cmdNorm.Text = "正規性の検定"
        Me.cmdNorm.UseVisualStyleBackColor = False
        '
        'txtNo
        '
        Me.txtNo.AcceptsReturn = True
        Me.txtNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNo.Location = New System.Drawing.Point(80, 103)
        Me.txtNo.MaxLength = 0
        Me.txtNo.Name = "txtNo"
        Me.txtNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNo.Size = New System.Drawing.Size(48, 19)
        Me.txtNo.TabIndex = 23
        '
        'optData3
        '
        Me.optData3.BackColor = System.Drawing.SystemColors.Control
        Me.optData3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData3.Location = New System.Drawing.Point(23, 84)
        Me.optData3.Name = "optData3"
        Me.optData3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData3.Size = New System.Drawing.Size(97, 16)
        Me.optData3.TabIndex = 3
        Me.optData3.TabStop = True
        Me.optData3.Text = "相関行列から"
        Me.optData3.UseVisualStyleBackColor = False
        '
        'cmdCorrel
        '
        Me.cmdCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCorrel.Location = New System.Drawing.Point(32, 194)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCorrel.Size = New System.Drawing.Size(120, 23)
        Me.cmdCorrel.TabIndex = 8
        Me.cmdCorrel.Text = "相関行列"
        Me.cmdCorrel.UseVisualStyleBackColor = False
        '
        'cmdCovar
        '
        Me.cmdCovar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCovar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCovar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCovar.Location = New System.Drawing.Point(32, 165)
        Me.cmdCovar.Name = "cmdCovar"
        Me.cmdCovar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCovar.Size = New System.Drawing.Size(120, 23)
        Me.cmdCovar.TabIndex = 7
        Me.cmdCovar.Text = "共分散行列"
        Me.cmdCovar.UseVisualStyleBackColor = False
        '
        'cmdSpher
        '
        Me.cmdSpher.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSpher.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSpher.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSpher.Location = New System.Drawing.Point(32, 224)
        Me.cmdSpher.Name = "cmdSpher"
        Me.cmdSpher.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSpher.Size = New System.Drawing.Size(120, 23)
        Me.cmdSpher.TabIndex = 10
        Me.cmdSpher.Text = "等固有値の検定"
        Me.cmdSpher.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optModel2)
        Me.Frame2.Controls.Add(Me.optModel1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(156, 54)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(136, 64)
        Me.Frame2.TabIndex = 20
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "モデル"
        '
        'optModel2
        '
        Me.optModel2.BackColor = System.Drawing.SystemColors.Control
        Me.optModel2.Checked = True
        Me.optModel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optModel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optModel2.Location = New System.Drawing.Point(12, 37)
        Me.optModel2.Name = "optModel2"
        Me.optModel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optModel2.Size = New System.Drawing.Size(119, 16)
        Me.optModel2.TabIndex = 5
        Me.optModel2.TabStop = True
        Me.optModel2.Text = "相関行列 (標準化)"
        Me.optModel2.UseVisualStyleBackColor = False
        '
        'optModel1
        '
        Me.optModel1.BackColor = System.Drawing.SystemColors.Control
        Me.optModel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optModel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optModel1.Location = New System.Drawing.Point(12, 16)
        Me.optModel1.Name = "optModel1"
        Me.optModel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optModel1.Size = New System.Drawing.Size(89, 16)
        Me.optModel1.TabIndex = 4
        Me.optModel1.Text = "共分散行列"
        Me.optModel1.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(23, 42)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(81, 16)
        Me.optData1.TabIndex = 1
        Me.optData1.TabStop = True
        Me.optData1.Text = "データから"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkRev2)
        Me.Frame1.Controls.Add(Me.chkRev1)
        Me.Frame1.Controls.Add(Me.cmdAxis)
        Me.Frame1.Controls.Add(Me.optScat2)
        Me.Frame1.Controls.Add(Me.optScat1)
        Me.Frame1.Controls.Add(Me.cmbAxis2)
        Me.Frame1.Controls.Add(Me.cmbAxis1)
        Me.Frame1.Controls.Add(Me.cmdScat)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(19, 253)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(273, 96)
        Me.Frame1.TabIndex = 19
        Me.Frame1.TabStop = False
        '
        'chkRev2
        '
        Me.chkRev2.AutoSize = True
        Me.chkRev2.Location = New System.Drawing.Point(131, 43)
        Me.chkRev2.Name = "chkRev2"
        Me.chkRev2.Size = New System.Drawing.Size(48, 16)
        Me.chkRev2.TabIndex = 24
        Me.chkRev2.Text = "反転"
        Me.chkRev2.UseVisualStyleBackColor = True
        '
        'chkRev1
        '
        Me.chkRev1.AutoSize = True
        Me.chkRev1.Location = New System.Drawing.Point(131, 20)
        Me.chkRev1.Name = "chkRev1"
        Me.chkRev1.Size = New System.Drawing.Size(48, 16)
        Me.chkRev1.TabIndex = 23
        Me.chkRev1.Text = "反転"
        Me.chkRev1.UseVisualStyleBackColor = True
        '
        'cmdAxis
        '
        Me.cmdAxis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAxis.Location = New System.Drawing.Point(61, 66)
        Me.cmdAxis.Name = "cmdAxis"
        Me.cmdAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAxis.Size = New System.Drawing.Size(56, 23)
        Me.cmdAxis.TabIndex = 14
        Me.cmdAxis.Text = "軸設定"
        Me.cmdAxis.UseVisualStyleBackColor = False
        '
        'optScat2
        '
        Me.optScat2.BackColor = System.Drawing.SystemColors.Control
        Me.optScat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optScat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optScat2.Location = New System.Drawing.Point(183, 42)
        Me.optScat2.Name = "optScat2"
        Me.optScat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optScat2.Size = New System.Drawing.Size(84, 16)
        Me.optScat2.TabIndex = 13
        Me.optScat2.TabStop = True
        Me.optScat2.Text = "主成分得点"
        Me.optScat2.UseVisualStyleBackColor = False
        '
        'optScat1
        '
        Me.optScat1.BackColor = System.Drawing.SystemColors.Control
        Me.optScat1.Checked = True
        Me.optScat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optScat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optScat1.Location = New System.Drawing.Point(183, 19)
        Me.optScat1.Name = "optScat1"
        Me.optScat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optScat1.Size = New System.Drawing.Size(84, 17)
        Me.optScat1.TabIndex = 12
        Me.optScat1.TabStop = True
        Me.optScat1.Text = "因子負荷量"
        Me.optScat1.UseVisualStyleBackColor = False
        '
        'cmbAxis2
        '
        Me.cmbAxis2.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis2.Location = New System.Drawing.Point(36, 40)
        Me.cmbAxis2.Name = "cmbAxis2"
        Me.cmbAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis2.Size = New System.Drawing.Size(83, 20)
        Me.cmbAxis2.TabIndex = 16
        '
        'cmbAxis1
        '
        Me.cmbAxis1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis1.Location = New System.Drawing.Point(36, 16)
        Me.cmbAxis1.Name = "cmbAxis1"
        Me.cmbAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis1.Size = New System.Drawing.Size(83, 20)
        Me.cmbAxis1.TabIndex = 15
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(153, 65)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(102, 23)
        Me.cmdScat.TabIndex = 17
        Me.cmdScat.Text = "散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(25, 16)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "y軸"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(25, 15)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "x軸"
        '
        'cmdPValue
        '
        Me.cmdPValue.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPValue.Location = New System.Drawing.Point(172, 165)
        Me.cmdPValue.Name = "cmdPValue"
        Me.cmdPValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPValue.Size = New System.Drawing.Size(120, 23)
        Me.cmdPValue.TabIndex = 11
        Me.cmdPValue.Text = "主成分得点"
        Me.cmdPValue.UseVisualStyleBackColor = False
        '
        'cmdPComp
        '
        Me.cmdPComp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPComp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPComp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPComp.Location = New System.Drawing.Point(172, 136)
        Me.cmdPComp.Name = "cmdPComp"
        Me.cmdPComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPComp.Size = New System.Drawing.Size(120, 23)
        Me.cmdPComp.TabIndex = 9
        Me.cmdPComp.Text = "主成分分析"
        Me.cmdPComp.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(220, 24)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(72, 24)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(31, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(49, 16)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "データ数"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(89, 23)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "主成分分析"
        '
        'optData2
        '
        Me.optData2.AutoSize = True
        Me.optData2.Location = New System.Drawing.Point(23, 63)
        Me.optData2.Name = "optData2"
        Me.optData2.Size = New System.Drawing.Size(101, 16)
        Me.optData2.TabIndex = 26
        Me.optData2.TabStop = True
        Me.optData2.Text = "共分散行列から"
        Me.optData2.UseVisualStyleBackColor = True
        '
        'chkStd
        '
        Me.chkStd.AutoSize = True
        Me.chkStd.Location = New System.Drawing.Point(172, 228)
        Me.chkStd.Name = "chkStd"
        Me.chkStd.Size = New System.Drawing.Size(120, 16)
        Me.chkStd.TabIndex = 27
        Me.chkStd.Text = "主成分得点標準化"
        Me.chkStd.UseVisualStyleBackColor = True
        '
        'cmdPCoef
        '
        Me.cmdPCoef.Location = New System.Drawing.Point(172, 194)
        Me.cmdPCoef.Name = "cmdPCoef"
        Me.cmdPCoef.Size = New System.Drawing.Size(120, 23)
        Me.cmdPCoef.TabIndex = 28
        Me.cmdPCoef.Text = "主成分得点係数"
        Me.cmdPCoef.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(78, 359)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(161, 12)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "注）主成分得点の平均は0です。"
        '
        'frmStm_PComp
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(312, 380)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdPCoef)
        Me.Controls.Add(Me.chkStd)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.cmdNorm)
        Me.Controls.Add(Me.txtNo)
        Me.Controls.Add(Me.optData3)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.cmdCovar)
        Me.Controls.Add(Me.cmdSpher)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdPValue)
        Me.Controls.Add(Me.cmdPComp)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStm_PComp"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "多変量解析"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
