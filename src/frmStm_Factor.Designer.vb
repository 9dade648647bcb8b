Partial Class frmStm_Factor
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
    Public WithEvents txtFactor As System.Windows.Forms.TextBox
    Public WithEvents cmdCorrel As System.Windows.Forms.Button
    Public WithEvents cmdResid As System.Windows.Forms.Button
    Public WithEvents cmdAxis As System.Windows.Forms.Button
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdFactor As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData3 As System.Windows.Forms.RadioButton
    Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
    Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtFactor = New System.Windows.Forms.TextBox
        Me.optData1 = New System.Windows.Forms.RadioButton
        Me.optData2 = New System.Windows.Forms.RadioButton
        Me.optData3 = New System.Windows.Forms.RadioButton
        Me.cmdCorrel = New System.Windows.Forms.Button
        Me.cmdResid = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.cmdAxis = New System.Windows.Forms.Button
        Me.cmbAxis2 = New System.Windows.Forms.ComboBox
        Me.cmbAxis1 = New System.Windows.Forms.ComboBox
        Me.cmdScat = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdFactor = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFactor
        '
        Me.txtFactor.AcceptsReturn = True
        Me.txtFactor.BackColor = System.Drawing.SystemColors.Window
        Me.txtFactor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFactor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFactor.Location = New System.Drawing.Point(220, 82)
        Me.txtFactor.MaxLength = 0
        Me.txtFactor.Name = "txtFactor"
        Me.txtFactor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFactor.Size = New System.Drawing.Size(48, 19)
        Me.txtFactor.TabIndex = 5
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
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(23, 63)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(110, 16)
        Me.optData2.TabIndex = 2
        Me.optData2.TabStop = True
        Me.optData2.Text = "共分散行列から"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData3
        '
        Me.optData3.BackColor = System.Drawing.SystemColors.Control
        Me.optData3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData3.Location = New System.Drawing.Point(23, 84)
        Me.optData3.Name = "optData3"
        Me.optData3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData3.Size = New System.Drawing.Size(110, 16)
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
        Me.cmdCorrel.Location = New System.Drawing.Point(32, 120)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCorrel.Size = New System.Drawing.Size(120, 23)
        Me.cmdCorrel.TabIndex = 6
        Me.cmdCorrel.Text = "相関行列"
        Me.cmdCorrel.UseVisualStyleBackColor = False
        '
        'cmdFactor
        '
        Me.cmdFactor.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFactor.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFactor.Location = New System.Drawing.Point(172, 120)
        Me.cmdFactor.Name = "cmdFactor"
        Me.cmdFactor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFactor.Size = New System.Drawing.Size(120, 23)
        Me.cmdFactor.TabIndex = 7
        Me.cmdFactor.Text = "因子分析"
        Me.cmdFactor.UseVisualStyleBackColor = False
        '
        'cmdResid
        '
        Me.cmdResid.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResid.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdResid.Location = New System.Drawing.Point(172, 149)
        Me.cmdResid.Name = "cmdResid"
        Me.cmdResid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResid.Size = New System.Drawing.Size(120, 23)
        Me.cmdResid.TabIndex = 8
        Me.cmdResid.Text = "残差行列"
        Me.cmdResid.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdAxis)
        Me.Frame1.Controls.Add(Me.cmbAxis2)
        Me.Frame1.Controls.Add(Me.cmbAxis1)
        Me.Frame1.Controls.Add(Me.cmdScat)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(19, 180)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(273, 96)
        Me.Frame1.TabIndex = 9
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "因子負荷量"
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
        Me.cmdAxis.TabIndex = 12
        Me.cmdAxis.Text = "軸設定"
        Me.cmdAxis.UseVisualStyleBackColor = False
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
        Me.cmbAxis2.TabIndex = 11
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
        Me.cmbAxis1.TabIndex = 10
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
        Me.cmdScat.TabIndex = 13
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
        Me.Label3.TabIndex = 15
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
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "x軸"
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
        Me.Label4.Location = New System.Drawing.Point(170, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(49, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "因子数"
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
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "因子分析"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 285)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(270, 12)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "注）因子数が空欄の時は、固有値1以上の数です。"
        '
        'frmStm_Factor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(312, 308)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtFactor)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData3)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.cmdFactor)
        Me.Controls.Add(Me.cmdResid)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStm_Factor"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "多変量解析"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
