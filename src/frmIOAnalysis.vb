' Partial class of a Windows Forms child window. Its constructor builds the designer controls,
' attaches the form to the MDI parent held in g_frmMDIAnalysis and displays it at once, so
' creating an instance is enough to show the window. Dispose frees the designer component
' container before handing off to the base form. The integer and array fields declared after the
' designer region are shared state for the rest of the class.
Option Strict Off
Option Explicit On
Partial Friend Class frmIOAnalysis
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' MdiParent is assigned before Show so the window opens inside the parent frame; if
		' g_frmMDIAnalysis is not an MDI container, this assignment throws.
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
		
	End Sub
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Components are released only on an explicit dispose, not when Dispose is reached from
		' finalization.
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
    Public WithEvents txtPage As System.Windows.Forms.TextBox
    Public WithEvents cmdDChange As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents cmdForecast As System.Windows.Forms.Button
    Public WithEvents cmdFactor As System.Windows.Forms.Button
    Public WithEvents txtPage2 As System.Windows.Forms.TextBox
    Public WithEvents cmdFMGraph As System.Windows.Forms.Button
    Public WithEvents cmdFMatrix As System.Windows.Forms.Button
    Public WithEvents txtFuture As System.Windows.Forms.TextBox
    Public WithEvents cmdRSVector As System.Windows.Forms.Button
    Public WithEvents txtRange As System.Windows.Forms.TextBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents chkTrans As System.Windows.Forms.CheckBox
    Public WithEvents txtVImport As System.Windows.Forms.TextBox
#End Region 
	''' <summary>
	''' These integer fields start at zero until something in the class assigns them.
	''' </summary>
	Dim expand As Integer
	Dim gindustry, gdomdemand, gexport As Integer
	Dim gimport, gvimport As Integer
	Dim gvalue, gerror As Integer
	Dim tindustry As Integer
	Dim gdemand As Integer
	Dim tdemand As Integer
	Dim gpage, gpage2 As Integer
	''' <summary>
	''' The arrays below are declared without bounds, so each stays Nothing until it is ReDim'd;
	''' indexing one before that raises a NullReferenceException.
	''' </summary>
	Dim xdata(,) As Double
	Dim xdata1(,) As Double
	Dim xdata2(,) As Double
	Dim xvalue(,) As Double
	Dim xdemand(,) As Double
	Dim xdemand11() As Double
	Dim xdemand12(,) As Double
	Dim xdemand21() As Double
	Dim xdemand22(,) As Double
	Dim xtotal() As Double
	Dim xtotal1() As Double
	Dim xtotal2() As Double
	Dim adata(,) As Double
	Dim adata1(,) As Double
	Dim adata2(,) As Double
	Dim avalue(,) As Double
	Dim impindex() As Double
	Dim leon(,) As Double
	Dim leon1(,) As Double
	Dim leon2(,) As Double
	Dim induction(,) As Double
	Dim impinduction(,) As Double
	Dim valinduction(,) As Double
	Dim sumr() As Double
	Dim sumc() As Double
	Dim rvec() As Double
	Dim svec() As Double
	Dim varname() As String
	Dim valuename() As String
	Dim demandname() As String
	Dim f() As Double
	Dim res1() As Double
	Dim res2(,) As Double
	Dim result(,) As Double
End Class
