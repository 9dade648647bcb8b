<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStm_Correspond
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStm_Correspond))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.chkRev3 = New System.Windows.Forms.CheckBox()
        Me.cmbAxis3 = New System.Windows.Forms.ComboBox()
        Me.lblAxis3 = New System.Windows.Forms.Label()
        Me.chk3D = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkCol = New System.Windows.Forms.CheckBox()
        Me.chkRow = New System.Windows.Forms.CheckBox()
        Me.chkWeight = New System.Windows.Forms.CheckBox()
        Me.chkRev2 = New System.Windows.Forms.CheckBox()
        Me.chkRev1 = New System.Windows.Forms.CheckBox()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.cmbAxis1 = New System.Windows.Forms.ComboBox()
        Me.cmbAxis2 = New System.Windows.Forms.ComboBox()
        Me.cmdAxis = New System.Windows.Forms.Button()
        Me.lblAxis1 = New System.Windows.Forms.Label()
        Me.lblAxis2 = New System.Windows.Forms.Label()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.cmdCorresp = New System.Windows.Forms.Button()
        Me.cmdCont = New System.Windows.Forms.Button()
        Me.chkColor = New System.Windows.Forms.CheckBox()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "コレスポンデンス分析"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(207, 23)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkColor)
        Me.Frame1.Controls.Add(Me.chkRev3)
        Me.Frame1.Controls.Add(Me.cmbAxis3)
        Me.Frame1.Controls.Add(Me.lblAxis3)
        Me.Frame1.Controls.Add(Me.chk3D)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.chkCol)
        Me.Frame1.Controls.Add(Me.chkRow)
        Me.Frame1.Controls.Add(Me.chkWeight)
        Me.Frame1.Controls.Add(Me.chkRev2)
        Me.Frame1.Controls.Add(Me.chkRev1)
        Me.Frame1.Controls.Add(Me.cmdScat)
        Me.Frame1.Controls.Add(Me.cmbAxis1)
        Me.Frame1.Controls.Add(Me.cmbAxis2)
        Me.Frame1.Controls.Add(Me.cmdAxis)
        Me.Frame1.Controls.Add(Me.lblAxis1)
        Me.Frame1.Controls.Add(Me.lblAxis2)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(22, 140)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(258, 178)
        Me.Frame1.TabIndex = 12
        Me.Frame1.TabStop = False
        '
        'chkRev3
        '
        Me.chkRev3.AutoSize = True
        Me.chkRev3.Enabled = False
        Me.chkRev3.Location = New System.Drawing.Point(161, 70)
        Me.chkRev3.Name = "chkRev3"
        Me.chkRev3.Size = New System.Drawing.Size(48, 16)
        Me.chkRev3.TabIndex = 22
        Me.chkRev3.Text = "反転"
        Me.chkRev3.UseVisualStyleBackColor = True
        '
        'cmbAxis3
        '
        Me.cmbAxis3.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis3.Enabled = False
        Me.cmbAxis3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis3.Location = New System.Drawing.Point(42, 66)
        Me.cmbAxis3.Name = "cmbAxis3"
        Me.cmbAxis3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis3.Size = New System.Drawing.Size(98, 20)
        Me.cmbAxis3.TabIndex = 20
        '
        'lblAxis3
        '
        Me.lblAxis3.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis3.Enabled = False
        Me.lblAxis3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis3.Location = New System.Drawing.Point(18, 68)
        Me.lblAxis3.Name = "lblAxis3"
        Me.lblAxis3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis3.Size = New System.Drawing.Size(25, 16)
        Me.lblAxis3.TabIndex = 21
        Me.lblAxis3.Text = "z軸"
        '
        'chk3D
        '
        Me.chk3D.AutoSize = True
        Me.chk3D.Location = New System.Drawing.Point(104, 98)
        Me.chk3D.Name = "chk3D"
        Me.chk3D.Size = New System.Drawing.Size(38, 16)
        Me.chk3D.TabIndex = 19
        Me.chk3D.Text = "3D"
        Me.chk3D.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(39, 155)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(191, 12)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "注）先頭が#のデータは表示されません。"
        '
        'chkCol
        '
        Me.chkCol.AutoSize = True
        Me.chkCol.Checked = True
        Me.chkCol.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCol.Location = New System.Drawing.Point(60, 122)
        Me.chkCol.Name = "chkCol"
        Me.chkCol.Size = New System.Drawing.Size(36, 16)
        Me.chkCol.TabIndex = 18
        Me.chkCol.Text = "列"
        Me.chkCol.UseVisualStyleBackColor = True
        '
        'chkRow
        '
        Me.chkRow.AutoSize = True
        Me.chkRow.Checked = True
        Me.chkRow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRow.Location = New System.Drawing.Point(20, 122)
        Me.chkRow.Name = "chkRow"
        Me.chkRow.Size = New System.Drawing.Size(36, 16)
        Me.chkRow.TabIndex = 17
        Me.chkRow.Text = "行"
        Me.chkRow.UseVisualStyleBackColor = True
        '
        'chkWeight
        '
        Me.chkWeight.AutoSize = True
        Me.chkWeight.Checked = True
        Me.chkWeight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeight.Location = New System.Drawing.Point(161, 98)
        Me.chkWeight.Name = "chkWeight"
        Me.chkWeight.Size = New System.Drawing.Size(71, 16)
        Me.chkWeight.TabIndex = 16
        Me.chkWeight.Text = "相関重み"
        Me.chkWeight.UseVisualStyleBackColor = True
        '
        'chkRev2
        '
        Me.chkRev2.AutoSize = True
        Me.chkRev2.Location = New System.Drawing.Point(161, 48)
        Me.chkRev2.Name = "chkRev2"
        Me.chkRev2.Size = New System.Drawing.Size(48, 16)
        Me.chkRev2.TabIndex = 15
        Me.chkRev2.Text = "反転"
        Me.chkRev2.UseVisualStyleBackColor = True
        '
        'chkRev1
        '
        Me.chkRev1.AutoSize = True
        Me.chkRev1.Location = New System.Drawing.Point(161, 26)
        Me.chkRev1.Name = "chkRev1"
        Me.chkRev1.Size = New System.Drawing.Size(48, 16)
        Me.chkRev1.TabIndex = 14
        Me.chkRev1.Text = "反転"
        Me.chkRev1.UseVisualStyleBackColor = True
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(140, 118)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(103, 23)
        Me.cmdScat.TabIndex = 10
        Me.cmdScat.Text = "散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'cmbAxis1
        '
        Me.cmbAxis1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis1.Location = New System.Drawing.Point(42, 22)
        Me.cmbAxis1.Name = "cmbAxis1"
        Me.cmbAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis1.Size = New System.Drawing.Size(98, 20)
        Me.cmbAxis1.TabIndex = 8
        '
        'cmbAxis2
        '
        Me.cmbAxis2.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAxis2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAxis2.Location = New System.Drawing.Point(42, 44)
        Me.cmbAxis2.Name = "cmbAxis2"
        Me.cmbAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAxis2.Size = New System.Drawing.Size(98, 20)
        Me.cmbAxis2.TabIndex = 9
        '
        'cmdAxis
        '
        Me.cmdAxis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAxis.Location = New System.Drawing.Point(42, 94)
        Me.cmdAxis.Name = "cmdAxis"
        Me.cmdAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAxis.Size = New System.Drawing.Size(56, 22)
        Me.cmdAxis.TabIndex = 7
        Me.cmdAxis.Text = "軸設定"
        Me.cmdAxis.UseVisualStyleBackColor = False
        '
        'lblAxis1
        '
        Me.lblAxis1.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis1.Location = New System.Drawing.Point(18, 24)
        Me.lblAxis1.Name = "lblAxis1"
        Me.lblAxis1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis1.Size = New System.Drawing.Size(25, 16)
        Me.lblAxis1.TabIndex = 13
        Me.lblAxis1.Text = "x軸"
        '
        'lblAxis2
        '
        Me.lblAxis2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAxis2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAxis2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxis2.Location = New System.Drawing.Point(18, 46)
        Me.lblAxis2.Name = "lblAxis2"
        Me.lblAxis2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAxis2.Size = New System.Drawing.Size(25, 16)
        Me.lblAxis2.TabIndex = 12
        Me.lblAxis2.Text = "y軸"
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(22, 47)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(154, 16)
        Me.optData1.TabIndex = 13
        Me.optData1.Text = "データから （2変数選択）"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Checked = True
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(22, 69)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(273, 16)
        Me.optData2.TabIndex = 14
        Me.optData2.TabStop = True
        Me.optData2.Text = "２次元分割表から （分割表に合計は不要です。）"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'cmdCorresp
        '
        Me.cmdCorresp.Location = New System.Drawing.Point(159, 106)
        Me.cmdCorresp.Name = "cmdCorresp"
        Me.cmdCorresp.Size = New System.Drawing.Size(121, 22)
        Me.cmdCorresp.TabIndex = 15
        Me.cmdCorresp.Text = "コレスポンデンス分析"
        Me.cmdCorresp.UseVisualStyleBackColor = True
        '
        'cmdCont
        '
        Me.cmdCont.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCont.Location = New System.Drawing.Point(22, 106)
        Me.cmdCont.Name = "cmdCont"
        Me.cmdCont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCont.Size = New System.Drawing.Size(121, 23)
        Me.cmdCont.TabIndex = 16
        Me.cmdCont.Text = "分割表の作成"
        Me.cmdCont.UseVisualStyleBackColor = False
        '
        'chkColor
        '
        Me.chkColor.AutoSize = True
        Me.chkColor.Location = New System.Drawing.Point(100, 122)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(36, 16)
        Me.chkColor.TabIndex = 23
        Me.chkColor.Text = "色"
        Me.chkColor.UseVisualStyleBackColor = True
        '
        'frmStm_Correspond
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(298, 329)
        Me.Controls.Add(Me.cmdCont)
        Me.Controls.Add(Me.cmdCorresp)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStm_Correspond"
        Me.Text = "多変量解析"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
    Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
    Public WithEvents cmdAxis As System.Windows.Forms.Button
    Public WithEvents lblAxis1 As System.Windows.Forms.Label
    Public WithEvents lblAxis2 As System.Windows.Forms.Label
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCorresp As System.Windows.Forms.Button
    Public WithEvents cmdCont As System.Windows.Forms.Button
    Friend WithEvents chkRev2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRev1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeight As System.Windows.Forms.CheckBox
    Friend WithEvents chkCol As System.Windows.Forms.CheckBox
    Friend WithEvents chkRow As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chk3D As System.Windows.Forms.CheckBox
    Friend WithEvents chkRev3 As System.Windows.Forms.CheckBox
    Public WithEvents cmbAxis3 As System.Windows.Forms.ComboBox
    Public WithEvents lblAxis3 As System.Windows.Forms.Label
    Friend WithEvents chkColor As System.Windows.Forms.CheckBox
End Class
