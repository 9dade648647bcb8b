''' <summary>
''' Summary description for frmStm_Disc.
''' </summary>
Partial Friend Class frmStm_Disc
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public Sub New()
        ' The base Form constructor must finish before InitializeComponent, so the designer code
        ' builds its controls on a fully constructed form.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' MdiParent is set before Show, so the form opens inside g_frmMDIAnalysis instead of as a
        ' separate top-level window; that form must already be an MDI container here, or the
        ' assignment throws.
        Me.MdiParent = g_frmMDIAnalysis
        ' Creating an instance is enough to display it, so callers never need their own Show call.
        Me.Show()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, not when the form is
        ' finalized.
        If Disposing Then
            ' components stays Nothing when the designer created nothing that needs it, so this
            ' check avoids a null reference.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Base disposal runs whether or not Disposing is true, so the form's own resources are
        ' released on both paths.
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Controls are public fields declared WithEvents, so handlers in this class can bind with
    ''' Handles clauses and other code can reach the controls directly.
    ''' </summary>
    Public WithEvents cmdNorm As System.Windows.Forms.Button
    Public WithEvents txtGroup As System.Windows.Forms.TextBox
    Public WithEvents txtLoss As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents txtProb As System.Windows.Forms.TextBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdScore1 As System.Windows.Forms.Button
    Public WithEvents cmdDisc1 As System.Windows.Forms.Button
    Public WithEvents cmdCovartest As System.Windows.Forms.Button
    Public WithEvents cmdScore3 As System.Windows.Forms.Button
    Public WithEvents cmdDisc3 As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optLoss2 As System.Windows.Forms.RadioButton
    Public WithEvents optLoss1 As System.Windows.Forms.RadioButton
    Public WithEvents optProb1 As System.Windows.Forms.RadioButton
    Public WithEvents optProb3 As System.Windows.Forms.RadioButton
    Public WithEvents optProb2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' GroupBox1 alone is Friend, so it is visible only inside the assembly, unlike its Public
    ''' neighbours.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdCDisc As System.Windows.Forms.Button
    Public WithEvents cmdCScore As System.Windows.Forms.Button
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents cmdAxis As System.Windows.Forms.Button
    Public WithEvents optScat2 As System.Windows.Forms.RadioButton
    Public WithEvents optScat1 As System.Windows.Forms.RadioButton
    Public WithEvents cmbAxis2 As System.Windows.Forms.ComboBox
    Public WithEvents cmbAxis1 As System.Windows.Forms.ComboBox
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtStd As System.Windows.Forms.TextBox
    Public WithEvents chkRevy As System.Windows.Forms.CheckBox
    Public WithEvents chkRevx As System.Windows.Forms.CheckBox
    Public WithEvents chkTarget As System.Windows.Forms.CheckBox
    Public WithEvents cmdNewPredict As System.Windows.Forms.Button
    Public WithEvents chkStandard As System.Windows.Forms.CheckBox
#End Region

    ''' <summary>
    ''' These private fields hold state shared by the form's methods. Arrays start as Nothing and
    ''' numbers as zero until some method sizes or assigns them. Any code that reads them must run
    ''' after that setup.
    ''' </summary>
    Private maxrec As Integer
    Private bval(,) As Double
    Private prob() As Double
    Private loss() As Double
    Private discval() As Double
    Private covar(,) As Double
    ''' <summary>
    ''' mcovar is the only four-dimensional array, so every access must give all four indices in the
    ''' order used when it was allocated.
    ''' </summary>
    Private mcovar(,,,) As Double
    Private dist(,) As Double
    Private errprob1() As Double
    Private errprob2() As Double
    Private discnumb(,) As Double
    Private discprob(,) As Double
    Private stval() As Double
    Private stval2(,) As Double
    Private zval(,,) As Double
    ''' <summary>
    ''' judge and use are the only Integer arrays here; every other array holds Double values.
    ''' </summary>
    Private judge(,) As Integer
    Private bsval(,) As Double
    Private ndata As Integer
    Private ndisc As Integer
    Private totalmean() As Double
    Private totalvar() As Double
    Private bcov(,) As Double
    Private wcov(,) As Double
    Private ival() As Double
    Private pval() As Double
    Private avec(,) As Double
    Private avecs(,) As Double
    Private avec0() As Double
    Private avecs0() As Double
    Private zdata(,) As Double
    Private ygmeanc(,) As Double
    Private yvalc(,,) As Double
    Private eval(,) As Double
    Private discmethod As Integer
    ''' <summary>
    ''' wlambda, lfval, lprob and arate are single Doubles, while plambda, pfval and pprob are
    ''' arrays of Double.
    ''' </summary>
    Private wlambda As Double
    Private ldf1 As Integer
    Private ldf2 As Integer
    Private lfval As Double
    Private lprob As Double
    Private plambda() As Double
    Private pdf1 As Integer
    Private pdf2 As Integer
    Private pfval() As Double
    Private pprob() As Double
    Private arate As Double
    Private org_varnumber As Integer
    Private use() As Integer

End Class
