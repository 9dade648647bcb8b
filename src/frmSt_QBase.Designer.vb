<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSt_QBase
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナ で生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
		Me.Show
	End Sub
	'フォームは、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
    Public WithEvents cmdPrimary As System.Windows.Forms.Button
    Public WithEvents txtFin As System.Windows.Forms.TextBox
    Public WithEvents cmdKS As System.Windows.Forms.Button
    Public WithEvents cmdNormDist As System.Windows.Forms.Button
    Public WithEvents cmdRead As System.Windows.Forms.Button
    Public WithEvents cmbVar As System.Windows.Forms.ComboBox
    Public WithEvents txtInit As System.Windows.Forms.TextBox
    Public WithEvents cmdFreq As System.Windows.Forms.Button
    Public WithEvents txtDx As System.Windows.Forms.TextBox
    Public WithEvents cmdHist As System.Windows.Forms.Button
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents optEq2 As System.Windows.Forms.RadioButton
    Public WithEvents optEq1 As System.Windows.Forms.RadioButton
    Friend WithEvents optData3 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSW As System.Windows.Forms.Button
    Public WithEvents cmdBox As System.Windows.Forms.Button
    Public WithEvents cmdGSTest As System.Windows.Forms.Button
    Friend WithEvents ChkStack As System.Windows.Forms.CheckBox
    Friend WithEvents chkVarOrder As System.Windows.Forms.CheckBox
    Public WithEvents cmdGroup As System.Windows.Forms.Button
    Friend WithEvents cmdNote As System.Windows.Forms.Button
    Public WithEvents cmdMean As System.Windows.Forms.Button
    Friend WithEvents cmdCSum As System.Windows.Forms.Button
    Friend WithEvents chkQuantile As System.Windows.Forms.CheckBox
    Friend WithEvents chkSide As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないで下さい。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_QBase))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdPrimary = New System.Windows.Forms.Button()
		Me.optData2 = New System.Windows.Forms.RadioButton()
		Me.optData1 = New System.Windows.Forms.RadioButton()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.ChkStack = New System.Windows.Forms.CheckBox()
		Me.cmdGSTest = New System.Windows.Forms.Button()
		Me.cmdBox = New System.Windows.Forms.Button()
		Me.cmdSW = New System.Windows.Forms.Button()
		Me.txtFin = New System.Windows.Forms.TextBox()
		Me.optEq2 = New System.Windows.Forms.RadioButton()
		Me.optEq1 = New System.Windows.Forms.RadioButton()
		Me.cmdKS = New System.Windows.Forms.Button()
		Me.cmdNormDist = New System.Windows.Forms.Button()
		Me.cmdRead = New System.Windows.Forms.Button()
		Me.cmbVar = New System.Windows.Forms.ComboBox()
		Me.txtInit = New System.Windows.Forms.TextBox()
		Me.cmdFreq = New System.Windows.Forms.Button()
		Me.txtDx = New System.Windows.Forms.TextBox()
		Me.cmdHist = New System.Windows.Forms.Button()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.cmdSet = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.optData3 = New System.Windows.Forms.RadioButton()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.chkVarOrder = New System.Windows.Forms.CheckBox()
		Me.cmdGroup = New System.Windows.Forms.Button()
		Me.cmdNote = New System.Windows.Forms.Button()
		Me.cmdMean = New System.Windows.Forms.Button()
		Me.cmdCSum = New System.Windows.Forms.Button()
		Me.chkQuantile = New System.Windows.Forms.CheckBox()
		Me.chkSide = New System.Windows.Forms.CheckBox()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdPrimary
		'
		Me.cmdPrimary.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPrimary.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrimary.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrimary.Location = New System.Drawing.Point(168, 69)
		Me.cmdPrimary.Name = "cmdPrimary"
		Me.cmdPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrimary.Size = New System.Drawing.Size(105, 22)
		Me.cmdPrimary.TabIndex = 3
		Me.cmdPrimary.Text = "基本統計量"
		Me.cmdPrimary.UseVisualStyleBackColor = True
		'
		'optData2
		'
		Me.optData2.BackColor = System.Drawing.SystemColors.Control
		Me.optData2.Checked = True
		Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData2.Location = New System.Drawing.Point(24, 69)
		Me.optData2.Name = "optData2"
		Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData2.Size = New System.Drawing.Size(113, 16)
		Me.optData2.TabIndex = 2
		Me.optData2.TabStop = True
		Me.optData2.Text = "群別データから"
		Me.optData2.UseVisualStyleBackColor = False
		'
		'optData1
		'
		Me.optData1.BackColor = System.Drawing.SystemColors.Control
		Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optData1.Location = New System.Drawing.Point(24, 44)
		Me.optData1.Name = "optData1"
		Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optData1.Size = New System.Drawing.Size(113, 16)
		Me.optData1.TabIndex = 1
		Me.optData1.TabStop = True
		Me.optData1.Text = "先頭列で群分け"
		Me.optData1.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.ChkStack)
		Me.Frame1.Controls.Add(Me.cmdGSTest)
		Me.Frame1.Controls.Add(Me.cmdBox)
		Me.Frame1.Controls.Add(Me.cmdSW)
		Me.Frame1.Controls.Add(Me.txtFin)
		Me.Frame1.Controls.Add(Me.optEq2)
		Me.Frame1.Controls.Add(Me.optEq1)
		Me.Frame1.Controls.Add(Me.cmdKS)
		Me.Frame1.Controls.Add(Me.cmdNormDist)
		Me.Frame1.Controls.Add(Me.cmdRead)
		Me.Frame1.Controls.Add(Me.cmbVar)
		Me.Frame1.Controls.Add(Me.txtInit)
		Me.Frame1.Controls.Add(Me.cmdFreq)
		Me.Frame1.Controls.Add(Me.txtDx)
		Me.Frame1.Controls.Add(Me.cmdHist)
		Me.Frame1.Controls.Add(Me.Label6)
		Me.Frame1.Controls.Add(Me.Label5)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(16, 123)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(337, 170)
		Me.Frame1.TabIndex = 12
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "度数分布"
		'
		'ChkStack
		'
		Me.ChkStack.AutoSize = True
		Me.ChkStack.Location = New System.Drawing.Point(238, 24)
		Me.ChkStack.Name = "ChkStack"
		Me.ChkStack.Size = New System.Drawing.Size(70, 16)
		Me.ChkStack.TabIndex = 25
		Me.ChkStack.Text = "積み重ね"
		Me.ChkStack.UseVisualStyleBackColor = True
		'
		'cmdGSTest
		'
		Me.cmdGSTest.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGSTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGSTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGSTest.Location = New System.Drawing.Point(32, 138)
		Me.cmdGSTest.Name = "cmdGSTest"
		Me.cmdGSTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGSTest.Size = New System.Drawing.Size(73, 23)
		Me.cmdGSTest.TabIndex = 24
		Me.cmdGSTest.Text = "棄却検定"
		Me.cmdGSTest.UseVisualStyleBackColor = True
		'
		'cmdBox
		'
		Me.cmdBox.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBox.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBox.Location = New System.Drawing.Point(122, 138)
		Me.cmdBox.Name = "cmdBox"
		Me.cmdBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBox.Size = New System.Drawing.Size(89, 23)
		Me.cmdBox.TabIndex = 24
		Me.cmdBox.Text = "箱ひげ図"
		Me.cmdBox.UseVisualStyleBackColor = True
		'
		'cmdSW
		'
		Me.cmdSW.Location = New System.Drawing.Point(238, 137)
		Me.cmdSW.Name = "cmdSW"
		Me.cmdSW.Size = New System.Drawing.Size(80, 24)
		Me.cmdSW.TabIndex = 23
		Me.cmdSW.Text = "S-W 検定*"
		'
		'txtFin
		'
		Me.txtFin.AcceptsReturn = True
		Me.txtFin.BackColor = System.Drawing.SystemColors.Window
		Me.txtFin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFin.Location = New System.Drawing.Point(162, 53)
		Me.txtFin.MaxLength = 0
		Me.txtFin.Name = "txtFin"
		Me.txtFin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFin.Size = New System.Drawing.Size(54, 19)
		Me.txtFin.TabIndex = 8
		'
		'optEq2
		'
		Me.optEq2.BackColor = System.Drawing.SystemColors.Control
		Me.optEq2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optEq2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optEq2.Location = New System.Drawing.Point(40, 117)
		Me.optEq2.Name = "optEq2"
		Me.optEq2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optEq2.Size = New System.Drawing.Size(64, 15)
		Me.optEq2.TabIndex = 19
		Me.optEq2.TabStop = True
		Me.optEq2.Text = "a<x<=b"
		Me.optEq2.UseVisualStyleBackColor = False
		'
		'optEq1
		'
		Me.optEq1.BackColor = System.Drawing.SystemColors.Control
		Me.optEq1.Checked = True
		Me.optEq1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optEq1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optEq1.Location = New System.Drawing.Point(40, 102)
		Me.optEq1.Name = "optEq1"
		Me.optEq1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optEq1.Size = New System.Drawing.Size(64, 16)
		Me.optEq1.TabIndex = 18
		Me.optEq1.TabStop = True
		Me.optEq1.Text = "a<=x<b"
		Me.optEq1.UseVisualStyleBackColor = False
		'
		'cmdKS
		'
		Me.cmdKS.BackColor = System.Drawing.SystemColors.Control
		Me.cmdKS.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdKS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdKS.Location = New System.Drawing.Point(238, 109)
		Me.cmdKS.Name = "cmdKS"
		Me.cmdKS.Size = New System.Drawing.Size(81, 23)
		Me.cmdKS.TabIndex = 16
		Me.cmdKS.Text = "K-S 検定"
		Me.cmdKS.UseVisualStyleBackColor = True
		'
		'cmdNormDist
		'
		Me.cmdNormDist.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNormDist.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNormDist.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNormDist.Location = New System.Drawing.Point(238, 79)
		Me.cmdNormDist.Name = "cmdNormDist"
		Me.cmdNormDist.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNormDist.Size = New System.Drawing.Size(81, 24)
		Me.cmdNormDist.TabIndex = 15
		Me.cmdNormDist.Text = "正規確率紙"
		Me.cmdNormDist.UseVisualStyleBackColor = True
		'
		'cmdRead
		'
		Me.cmdRead.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRead.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRead.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRead.Location = New System.Drawing.Point(152, 19)
		Me.cmdRead.Name = "cmdRead"
		Me.cmdRead.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRead.Size = New System.Drawing.Size(41, 24)
		Me.cmdRead.TabIndex = 5
		Me.cmdRead.Text = "読込"
		Me.cmdRead.UseVisualStyleBackColor = True
		'
		'cmbVar
		'
		Me.cmbVar.BackColor = System.Drawing.SystemColors.Window
		Me.cmbVar.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbVar.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbVar.Location = New System.Drawing.Point(16, 22)
		Me.cmbVar.Name = "cmbVar"
		Me.cmbVar.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbVar.Size = New System.Drawing.Size(129, 20)
		Me.cmbVar.TabIndex = 4
		'
		'txtInit
		'
		Me.txtInit.AcceptsReturn = True
		Me.txtInit.BackColor = System.Drawing.SystemColors.Window
		Me.txtInit.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtInit.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtInit.Location = New System.Drawing.Point(56, 55)
		Me.txtInit.MaxLength = 0
		Me.txtInit.Name = "txtInit"
		Me.txtInit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtInit.Size = New System.Drawing.Size(49, 19)
		Me.txtInit.TabIndex = 6
		'
		'cmdFreq
		'
		Me.cmdFreq.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFreq.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFreq.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFreq.Location = New System.Drawing.Point(122, 80)
		Me.cmdFreq.Name = "cmdFreq"
		Me.cmdFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFreq.Size = New System.Drawing.Size(89, 23)
		Me.cmdFreq.TabIndex = 9
		Me.cmdFreq.Text = "度数分布表"
		Me.cmdFreq.UseVisualStyleBackColor = True
		'
		'txtDx
		'
		Me.txtDx.AcceptsReturn = True
		Me.txtDx.BackColor = System.Drawing.SystemColors.Window
		Me.txtDx.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDx.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDx.Location = New System.Drawing.Point(56, 77)
		Me.txtDx.MaxLength = 0
		Me.txtDx.Name = "txtDx"
		Me.txtDx.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDx.Size = New System.Drawing.Size(49, 19)
		Me.txtDx.TabIndex = 7
		'
		'cmdHist
		'
		Me.cmdHist.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHist.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHist.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHist.Location = New System.Drawing.Point(122, 109)
		Me.cmdHist.Name = "cmdHist"
		Me.cmdHist.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHist.Size = New System.Drawing.Size(89, 23)
		Me.cmdHist.TabIndex = 10
		Me.cmdHist.Text = "ヒストグラム"
		Me.cmdHist.UseVisualStyleBackColor = True
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(217, 56)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(16, 16)
		Me.Label6.TabIndex = 22
		Me.Label6.Text = "）"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(117, 56)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(48, 15)
		Me.Label5.TabIndex = 21
		Me.Label5.Text = "終了値（"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(239, 56)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(81, 16)
		Me.Label4.TabIndex = 17
		Me.Label4.Text = "正規性の検定"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 56)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(48, 15)
		Me.Label3.TabIndex = 14
		Me.Label3.Text = "初期値"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(16, 80)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(48, 16)
		Me.Label2.TabIndex = 13
		Me.Label2.Text = "階級幅"
		'
		'cmdSet
		'
		Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSet.Location = New System.Drawing.Point(280, 18)
		Me.cmdSet.Name = "cmdSet"
		Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSet.Size = New System.Drawing.Size(73, 23)
		Me.cmdSet.TabIndex = 0
		Me.cmdSet.Text = "変数選択"
		Me.cmdSet.UseVisualStyleBackColor = True
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(16, 15)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(145, 16)
		Me.Label1.TabIndex = 11
		Me.Label1.Text = "量的データの集計"
		'
		'optData3
		'
		Me.optData3.Location = New System.Drawing.Point(24, 92)
		Me.optData3.Name = "optData3"
		Me.optData3.Size = New System.Drawing.Size(128, 16)
		Me.optData3.TabIndex = 21
		Me.optData3.Text = "対応のあるデータから"
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(145, 300)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(208, 16)
		Me.Label8.TabIndex = 23
		Me.Label8.Text = "* Shapiro-Franciaをもとにした近似です。"
		'
		'chkVarOrder
		'
		Me.chkVarOrder.AutoSize = True
		Me.chkVarOrder.Location = New System.Drawing.Point(169, 52)
		Me.chkVarOrder.Name = "chkVarOrder"
		Me.chkVarOrder.Size = New System.Drawing.Size(94, 16)
		Me.chkVarOrder.TabIndex = 24
		Me.chkVarOrder.Text = "変数並び優先"
		Me.chkVarOrder.UseVisualStyleBackColor = True
		'
		'cmdGroup
		'
		Me.cmdGroup.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGroup.Location = New System.Drawing.Point(279, 97)
		Me.cmdGroup.Name = "cmdGroup"
		Me.cmdGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGroup.Size = New System.Drawing.Size(73, 23)
		Me.cmdGroup.TabIndex = 25
		Me.cmdGroup.Text = "段階集計"
		Me.cmdGroup.UseVisualStyleBackColor = True
		'
		'cmdNote
		'
		Me.cmdNote.Location = New System.Drawing.Point(226, 18)
		Me.cmdNote.Name = "cmdNote"
		Me.cmdNote.Size = New System.Drawing.Size(47, 23)
		Me.cmdNote.TabIndex = 247
		Me.cmdNote.Text = "注意"
		Me.cmdNote.UseVisualStyleBackColor = True
		'
		'cmdMean
		'
		Me.cmdMean.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMean.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMean.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMean.Location = New System.Drawing.Point(280, 69)
		Me.cmdMean.Name = "cmdMean"
		Me.cmdMean.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMean.Size = New System.Drawing.Size(73, 23)
		Me.cmdMean.TabIndex = 20
		Me.cmdMean.Text = "簡易統計量"
		Me.cmdMean.UseVisualStyleBackColor = True
		'
		'cmdCSum
		'
		Me.cmdCSum.Location = New System.Drawing.Point(168, 97)
		Me.cmdCSum.Name = "cmdCSum"
		Me.cmdCSum.Size = New System.Drawing.Size(95, 23)
		Me.cmdCSum.TabIndex = 248
		Me.cmdCSum.Text = "選択列横集計"
		Me.cmdCSum.UseVisualStyleBackColor = True
		'
		'chkQuantile
		'
		Me.chkQuantile.AutoSize = True
		Me.chkQuantile.Checked = True
		Me.chkQuantile.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkQuantile.Location = New System.Drawing.Point(32, 299)
		Me.chkQuantile.Name = "chkQuantile"
		Me.chkQuantile.Size = New System.Drawing.Size(84, 16)
		Me.chkQuantile.TabIndex = 249
		Me.chkQuantile.Text = "簡易四分位"
		Me.chkQuantile.UseVisualStyleBackColor = True
		'
		'chkSide
		'
		Me.chkSide.AutoSize = True
		Me.chkSide.Checked = True
		Me.chkSide.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSide.Location = New System.Drawing.Point(280, 52)
		Me.chkSide.Name = "chkSide"
		Me.chkSide.Size = New System.Drawing.Size(58, 16)
		Me.chkSide.TabIndex = 250
		Me.chkSide.Text = "横並び"
		Me.chkSide.UseVisualStyleBackColor = True
		'
		'frmSt_QBase
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(369, 327)
		Me.Controls.Add(Me.chkSide)
		Me.Controls.Add(Me.chkQuantile)
		Me.Controls.Add(Me.cmdCSum)
		Me.Controls.Add(Me.cmdNote)
		Me.Controls.Add(Me.cmdGroup)
		Me.Controls.Add(Me.chkVarOrder)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.optData3)
		Me.Controls.Add(Me.cmdMean)
		Me.Controls.Add(Me.cmdPrimary)
		Me.Controls.Add(Me.optData2)
		Me.Controls.Add(Me.optData1)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdSet)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(2, 21)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSt_QBase"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "基本統計"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
