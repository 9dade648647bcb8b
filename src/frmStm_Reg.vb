' A partial class for a Windows Forms window that opens as an MDI child of Main.g_frmMDIAnalysis.
' Its constructor builds the designer controls, attaches the form to that MDI parent and shows it,
' so creating an instance is enough to display it. Dispose releases the designer component
' container before the base form cleans up. Below the designer region sit private arrays and
' scalars that hold analysis results and settings between event handlers in the class's other
' partial parts, plus one public string.
Partial Friend Class frmStm_Reg
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
        'ウィンドウハンドル作成前にMdiParentを設定
        Me.MdiParent = Main.g_frmMDIAnalysis            'MDI子ウィンドウであることを明示します。
        ' Show runs inside the constructor, so a caller gets an already visible child window and
        ' never needs to call Show itself.
        Me.Show()
    End Sub

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call, so the managed container is released
		' only then and never during finalization.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base Dispose runs on both paths so the form's own resources are always released.
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' ToolTip1 is declared without WithEvents, so no Handles clause can attach to its events.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdNorm As System.Windows.Forms.Button
	Public WithEvents cmdScat As System.Windows.Forms.Button
	Public WithEvents cmdVar As System.Windows.Forms.Button
	Public WithEvents cmdZan As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents cmdCorrel As System.Windows.Forms.Button
	Public WithEvents cmdReg As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents cmdSelect As System.Windows.Forms.Button
	Friend WithEvents cmbSelect As System.Windows.Forms.ComboBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents txtPin As System.Windows.Forms.TextBox
	Friend WithEvents txtPout As System.Windows.Forms.TextBox
	Friend WithEvents cmdVarSet As System.Windows.Forms.Button
	Friend WithEvents txtFin As System.Windows.Forms.TextBox
	Friend WithEvents txtFout As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents rdbFval As System.Windows.Forms.RadioButton
	Friend WithEvents rdbPin As System.Windows.Forms.RadioButton
	Friend WithEvents chkDW As System.Windows.Forms.CheckBox
	Friend WithEvents chkAIC As System.Windows.Forms.CheckBox
	Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
	Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents BtnMDep As System.Windows.Forms.Button
	Friend WithEvents chkNeqVar As System.Windows.Forms.CheckBox
	Public WithEvents cmdScatFunc As System.Windows.Forms.Button
	Friend WithEvents cmdREdit As System.Windows.Forms.Button
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
	Friend WithEvents cmdPredict As System.Windows.Forms.Button
	Friend WithEvents cmdRTest As System.Windows.Forms.Button

#End Region

	''' <summary>
	''' These arrays are declared without bounds, so each stays Nothing until some handler allocates
	''' or assigns it, and any read before that must check for Nothing.
	''' </summary>
	Private covar(,) As Double
	Private rcorrel(,) As Double
	Private pcorrel(,) As Double
	Private org_varnumber As Integer
	Private regdata() As StatReg
	Private cregdata(,) As StatReg
	Private tcorrel As Double
	Private tregratio As Double
	Private stepregdata() As StepStatReg
	Private yreg() As Double
	Private cyreg(,) As Double
	Private stzan() As Double
	Private cstzan(,) As Double
	Private lev() As Double
	''' <summary>
	''' Unlike the Double array lev, clev is typed Object, so its elements can hold values of any
	''' type and start as Nothing.
	''' </summary>
	Private clev(,) As Object
	Private tv As Double
	Private ev As Double
	Private rv As Double
	Private ctv() As Double
	Private cev() As Double
	Private crv() As Double
	Private parcor() As Double
	Private cparcor(,) As Double
	Private prsw As Double
	Private cprsw() As Double
	''' <summary>
	''' The Integer and Double fields in this block start at 0 until the form sets them.
	''' </summary>
	Private selmode As Integer
	Private selstep As Integer
	Private selproc() As SelProcess
	Private selno As Integer
	Private selvar() As Integer
	Private pselvar() As Integer
	Private svar() As Integer
	Private pin As Double
	Private pout As Double
	Private fin As Double
	Private fout As Double
	Private dbratio As Double
	Private cdbratio() As Double
	Private aic As Double
	Private caic() As Double
	Private category As Integer
	Private hsterr(,) As Double
	Private fval_hetero() As Double
	Private df_hetero() As Integer
	Private nurest As Integer
	Private urestvar() As Integer
	Private dfrest1 As Integer
	Private dfrest2 As Integer
	Private frest As Double
	''' <summary>
	''' reststr is the only Public field in this block, so code outside the class can read or
	''' replace it, and it is Nothing until assigned.
	''' </summary>
	Public reststr As String
	Private restrict As Integer

End Class
