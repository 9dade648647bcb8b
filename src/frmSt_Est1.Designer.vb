Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSt_Est1
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdCont As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdEstRatio As System.Windows.Forms.Button
    Public WithEvents txtRatio As System.Windows.Forms.TextBox
    Public WithEvents txtNo As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents lblLabel2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCat As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents lblLabel1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Est1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.cmdCont = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdEstRatio = New System.Windows.Forms.Button()
        Me.txtRatio = New System.Windows.Forms.TextBox()
        Me.txtNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblLabel2 = New System.Windows.Forms.Label()
        Me.lblLabel1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCat = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Checked = True
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(24, 72)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(89, 16)
        Me.optData2.TabIndex = 9
        Me.optData2.TabStop = True
        Me.optData2.Text = "集計から"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(24, 48)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(153, 16)
        Me.optData1.TabIndex = 8
        Me.optData1.TabStop = True
        Me.optData1.Text = "データから （推定カテゴリ名"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'cmdCont
        '
        Me.cmdCont.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCont.Location = New System.Drawing.Point(24, 148)
        Me.cmdCont.Name = "cmdCont"
        Me.cmdCont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCont.Size = New System.Drawing.Size(97, 23)
        Me.cmdCont.TabIndex = 7
        Me.cmdCont.Text = "分割表の作成"
        Me.cmdCont.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(168, 15)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 6
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdEstRatio
        '
        Me.cmdEstRatio.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEstRatio.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEstRatio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEstRatio.Location = New System.Drawing.Point(136, 148)
        Me.cmdEstRatio.Name = "cmdEstRatio"
        Me.cmdEstRatio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEstRatio.Size = New System.Drawing.Size(97, 23)
        Me.cmdEstRatio.TabIndex = 5
        Me.cmdEstRatio.Text = "母比率の推定"
        Me.cmdEstRatio.UseVisualStyleBackColor = False
        '
        'txtRatio
        '
        Me.txtRatio.AcceptsReturn = True
        Me.txtRatio.BackColor = System.Drawing.SystemColors.Window
        Me.txtRatio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRatio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRatio.Location = New System.Drawing.Point(112, 111)
        Me.txtRatio.MaxLength = 0
        Me.txtRatio.Name = "txtRatio"
        Me.txtRatio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRatio.Size = New System.Drawing.Size(65, 19)
        Me.txtRatio.TabIndex = 4
        '
        'txtNo
        '
        Me.txtNo.AcceptsReturn = True
        Me.txtNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNo.Location = New System.Drawing.Point(32, 111)
        Me.txtNo.MaxLength = 0
        Me.txtNo.Name = "txtNo"
        Me.txtNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNo.Size = New System.Drawing.Size(65, 19)
        Me.txtNo.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(184, 114)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(57, 17)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "（割算可）"
        '
        'lblLabel2
        '
        Me.lblLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel2.Location = New System.Drawing.Point(120, 96)
        Me.lblLabel2.Name = "lblLabel2"
        Me.lblLabel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel2.Size = New System.Drawing.Size(73, 16)
        Me.lblLabel2.TabIndex = 2
        Me.lblLabel2.Text = "標本比率"
        '
        'lblLabel1
        '
        Me.lblLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel1.Location = New System.Drawing.Point(40, 96)
        Me.lblLabel1.Name = "lblLabel1"
        Me.lblLabel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel1.Size = New System.Drawing.Size(49, 16)
        Me.lblLabel1.TabIndex = 1
        Me.lblLabel1.Text = "データ数"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(121, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "比率の区間推定"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(222, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "）"
        '
        'txtCat
        '
        Me.txtCat.Location = New System.Drawing.Point(174, 47)
        Me.txtCat.Name = "txtCat"
        Me.txtCat.Size = New System.Drawing.Size(42, 19)
        Me.txtCat.TabIndex = 12
        Me.txtCat.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 192)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(213, 12)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "注）信頼係数の設定は変数選択の中です。"
        '
        'frmSt_Est1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(259, 222)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtCat)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.cmdCont)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdEstRatio)
        Me.Controls.Add(Me.txtRatio)
        Me.Controls.Add(Me.txtNo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblLabel2)
        Me.Controls.Add(Me.lblLabel1)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Est1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
