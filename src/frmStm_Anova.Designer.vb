Partial Class frmStm_Anova
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents cmdPWilcoxon As System.Windows.Forms.Button
    Public WithEvents cmdPoolt As System.Windows.Forms.Button
    Public WithEvents cmdNorm As System.Windows.Forms.Button
    Public WithEvents cmdLatin As System.Windows.Forms.Button
    Public WithEvents cmdFriedman As System.Windows.Forms.Button
    Public WithEvents cmdVartest As System.Windows.Forms.Button
    Public WithEvents cmdVar2 As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdAuto1 As System.Windows.Forms.Button
    Friend WithEvents optData3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmdTurkey As System.Windows.Forms.Button
    Friend WithEvents cmdScheffe As System.Windows.Forms.Button
    Friend WithEvents cmdBonf As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnGraph1 As System.Windows.Forms.Button
    Friend WithEvents BtnGraph2 As System.Windows.Forms.Button
    Friend WithEvents ChkSDev As System.Windows.Forms.CheckBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdVarp As System.Windows.Forms.Button
    Friend WithEvents cmdTForm As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkFTest As System.Windows.Forms.CheckBox
    Friend WithEvents cmdMultiCo As System.Windows.Forms.Button

    Private automode As Integer
    Private tn As Integer
    Private mtn() As Integer
    Private st As Double
    Private mst() As Double
    Private se As Double
    Private mse() As Double
    Private sp As Double
    Private msp() As Double
    Private chi2 As Double
    Private mchi2() As Double
    Public prbartlett() As Double
    Private mdf1() As Integer
    Private mdf2() As Integer
    Private mfval() As Double
    Private prftest() As Double
    Private pranova() As Double
    Private prKW() As Double
    Private rank() As Double
    Private mrank(,) As Double
    Private kwvalue As Double
    Private mkwvalue() As Double
    Private friedman As Double
    Private poolu As Double
    Private pool(,) As Double
    Private cat() As String
    Private cat2(,) As String
    Private maxcat() As Integer
    Private adata(,) As Double
    Private adata3(,,) As Double
    Private sq As Double
    Private si As Double
    Private maxrec As Integer
    Private gdata(,) As Double
    Private ngrec As Integer
    Private ngvar As Integer
    Private iccmode As Integer
    Private mval As Integer
    Private adiv As Integer
    Private df As Integer
    Private gsdata(,) As Object
    Private gsrecnumber() As Integer
    Private cuse() As Integer
    Private vuse(,) As Integer
    Private gs_no3(,,) As Integer
    Private adata4(,,,) As Double
    Private gprp() As Double
    Private gprq() As Double
    Private gpri() As Double
End Class
