' Holds the state of a simulation form: its buttons, text boxes, labels, two timers, a colour
' dialog, a background worker and a large set of private fields. Most scene data comes in
' same-named groups, such as maxball, nball and ball(), or maxtri, ntri and tri(). The other
' fields hold display settings, timing values, equation and parameter strings, and calculation
' buffers. Dispose releases the designer's component container before the base form disposes
' itself.
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Dispose still runs if disposing the components
        ' throws.
        Try
            ' components stays Nothing when no designer component was added. When disposing is
            ' False, this is the finalizer path, so managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same disposing flag is passed on so the base form releases its own handle and
            ' child controls the same way.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses. A control
    ''' declared without it cannot be wired that way.
    ''' </summary>
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents cmdDemo As System.Windows.Forms.Button
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents cmdFromGrid As System.Windows.Forms.Button
    Friend WithEvents cmdToGrid As System.Windows.Forms.Button
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents txtProg As System.Windows.Forms.TextBox
    Friend WithEvents txtDTime As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSDiv As System.Windows.Forms.TextBox
    Friend WithEvents txtImpact As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtStartDemo As System.Windows.Forms.TextBox
    Friend WithEvents cmdQuit As System.Windows.Forms.Button
    ''' <summary>
    ''' A BackgroundWorker runs its DoWork handler on a thread-pool thread, so form controls must
    ''' not be touched directly from that handler.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkPlot As System.Windows.Forms.CheckBox
    Friend WithEvents txtPlot As System.Windows.Forms.TextBox
    Friend WithEvents txtSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents cmdReturn As System.Windows.Forms.Button
    Friend WithEvents chkReadOnly As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' These integer mode flags carry no enum type, so any value is accepted and each reader
    ''' decides what it means.
    ''' </summary>
    Private quitmode, errormode, repmode As Integer
    Private maxvar As Integer
    ''' <summary>
    ''' Each max field sits beside an n count and an array of the same stem further down, for
    ''' example maxbox with nbox and box().
    ''' </summary>
    Private maxspher, maxbox, maxtri, maxconn, maxball, maxpoly As Integer
    Private maxfuncz, maxparam1, maxparam2 As Integer
    Private maxstr As Integer
    Private maxbfunc As Integer
    Private maxpst As Integer
    Private maxparticle As Integer
    Private maxconductor As Integer
    Private maxeline, maxecurrent As Integer
    Private maxmline As Integer
    Private maxmcmc As Integer
    ''' <summary>
    ''' dstart, dend and tim are Doubles declared on one line, and all start at zero.
    ''' </summary>
    Private dstart, dend, tim As Double
    Private graphdisp As Integer
    Private minx, maxx, miny, maxy, minz, maxz, maxr, speed As Double
    Private nline As Integer
    Private sline() As String

    Private nplot, maxplot As Integer
    ''' <summary>
    ''' plotdata is declared As Object, so reading its elements is late-bound and the values need
    ''' conversion before arithmetic.
    ''' </summary>
    Private plotdata(,) As Object
    Private blackmode As Integer
    Private axismode As Integer
    Private cutmode As Integer
    Private noframe As Integer
    Private setmode As Integer
    Private angle, rotation As Double
    Private pangle, protation As Double
    Private paintmode As Integer
    Private dispmode As String
    Private gravitymode As Integer
    Private elinemode As Integer
    Private mlinemode As Integer
    Private currentmove As Integer
    Private mcmcmode As Integer
    Private datapage As Integer
    Private tim2 As Integer
    Private cpage As Integer
    Private start2 As Integer
    Private demotime As Integer
    Private loopmode As Integer
    Private playback, start As Double
    Private screentext As String
    Private ndisp, pndisp, ndiv As Integer

    Private nvar As Integer
    ''' <summary>
    ''' An array field declared with empty parentheses is Nothing until ReDim sizes it. The matching
    ''' count field is kept separately and is not tied to the array's length.
    ''' </summary>
    Private var() As a3_vardata

    Private nball As Integer
    Private ball() As a3_balldata
    Private ntri As Integer
    Private tri() As a3_tridata
    Private npoly As Integer
    Private poly() As a3_polydata
    Private nspher As Integer
    Private spher() As a3_spherdata
    Private nbox As Integer
    Private box() As a3_boxdata
    Private nconn As Integer
    Private conn() As a3_connectdata
    Private nfuncz As Integer
    Private funcz() As a3_funczdata
    Private nparam1 As Integer
    Private param1() As a3_paramdata1
    Private nparam2 As Integer
    Private param2() As a3_paramdata2
    Private nstrdata As Integer
    Private strdata() As a3_stringdata
    Private nmcmc As Integer
    Private mcmc() As a3_mcmc
    Private nparticle As Integer
    Private particle() As a3_particledata
    Private nconductor As Integer
    Private conductor() As a3_conductor
    Private ncondstl As Integer
    Private condstl() As a3_condstl
    Private neline As Integer
    Private eline() As a3_eline
    Private necurrent As Integer
    Private ecurrent() As a3_ecurrent
    Private nmline As Integer
    Private mline() As a3_mline

    Private potmode As Integer
    Private potential As String
    Private bindmode As Integer
    Private bfunc() As String
    Private nbfunc As Integer
    Private lmass() As String
    Private mass() As Double
    Private nmass As Integer
    Private pmass() As Double
    Private pcharge() As Double
    Private charge() As Double
    Private pst() As String
    Private npst As Integer
    ''' <summary>
    ''' Writing the parentheses on each name makes all four fields String arrays. Without them on a
    ''' name, that field would be a single String.
    ''' </summary>
    Private leqx(), reqx(), leqv(), reqv() As String
    Private neq As Integer
    Private lqx(), rqx(), lqv(), rqv() As String
    Private nq As Integer
    ''' <summary>
    ''' The same rule applies here, so xtox, xtov, dtox and dtov are all Integer arrays.
    ''' </summary>
    Private xtox(), xtov(), dtox(), dtov() As Integer
    Private ncrd, ndef As Integer
    Private def(), ldef(), rdef() As String
    Private fnpar As Integer
    Private fspar() As String
    Private fvpar() As Double

    Private starttime, stoptime As Double
    ''' <summary>
    ''' calcdata is a two-dimensional Double array and must be sized with ReDim before any element
    ''' is used.
    ''' </summary>
    Private calcdata(,) As Double
    Private simdiv As Integer
    Private gmax As Double
    Private cplanet As Integer
    Private dcalcdata() As Double
    Private FMMmode As Integer

    Private vsprel As Double
    Private ssprel As String
    Private angle0, rotation0 As Double
    Private sangle, srotation As String

    ''' <summary>
    ''' The connection data, the STL data and the line arrays for electric and magnetic fields all
    ''' use record types declared elsewhere. The two line arrays share the eleclinedata type.
    ''' </summary>
    Private condata() As struccondata
    Private pcondata() As strucpcondata
    Private stl As a3_stldata

    Private elecline() As eleclinedata
    Private magnetline() As eleclinedata

    ''' <summary>
    ''' bfuncvar is a two-dimensional Integer array, while nbvar and bpotvar are one-dimensional.
    ''' npotvar is a single count.
    ''' </summary>
    Private bfuncvar(,) As Integer
    Private nbvar() As Integer
    Private bpotvar() As Integer
    Private npotvar As Integer

    ''' <summary>
    ''' Both xx1 and xv1 are Doubles that start at zero.
    ''' </summary>
    Private xx1, xv1 As Double

End Class
