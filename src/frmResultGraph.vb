' Holds the state of a graph window shown inside the analysis MDI window: layout sizes, drawing
' tools, display options, data arrays and the menu, dialog and input controls. The constructor
' builds the controls, makes the form a child of Main.g_frmMDIAnalysis and shows it, so creating
' an instance is enough to display it. Dispose releases the component container before the base
' form is cleaned up.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Text

Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form


    Public gr_size As Single
    Public gr_addsize As Single
    Public gr_acolno As Integer
    Public gr_awidth As Integer
    Public gr_logx As Integer
    Public gr_logy As Integer
    ''' <summary>
    ''' Const members are implicitly Shared, so InitGWidth and InitGHeight (500 by 350) can be read
    ''' as frmResultGraph.InitGWidth without an instance and cannot be changed at run time.
    ''' </summary>
    Public Const InitGWidth As Single = 500
    Public Const InitGHeight As Single = 350

    Private gimage As Graphics

    Private copymode As Integer

    Private xratio As Single
    Private yratio As Single
    Private xyratio As Single



    Private mygw As Single
    Private mygh As Single

    Private mygas As Single
    Private mygaw As Single

    Private mygsw As Single
    Private mygsh As Single

    Private gexpx As Double
    Private gexpy As Double

    ''' <summary>
    ''' Field initializers run before the constructor body, so the pen and both brushes exist before
    ''' InitializeComponent and Show are called.
    ''' </summary>
    Private mypen As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Main.g_color(0) is read once, when the form is created; because Color is a structure the
    ''' brush keeps that value, and later changes to Main.g_color(0) do not reach either brush.
    ''' </summary>
    Private mybrush As New SolidBrush(Main.g_color(0))
    Private mysbrush As New SolidBrush(Main.g_color(0))

    Private myfont As Font
    Private font_size As Single
    Private font_name As String
    Private font_style As FontStyle

    ''' <summary>
    ''' Starts as an all-zero rectangle, and myalignment starts with StringFormat's default
    ''' alignment, until drawing code assigns them.
    ''' </summary>
    Private myrect As New RectangleF
    Private mylength As Integer
    Private myalignment As New StringFormat

    Public graph_percent As Integer
    Public graph_notes As Integer
    Public graph_tnotes As Integer
    Public graph_label As Integer
    Public graph_point As Integer
    Private graph_pwidth As Integer
    Public graph_regline As Integer
    Private pgraph_regline As Integer
    Public graph_connect As Integer
    Public graph_dist As Integer
    Public graph_seldist As Integer
    ''' <summary>
    ''' Without an As clause this field is typed Object, unlike the Integer option fields around it.
    ''' </summary>
    Private graph_dxy
    Private graph_ucldisc As Integer
    Private graph_qcmanage As Integer

    ''' <summary>
    ''' These arrays are declared without bounds and stay Nothing until sized with ReDim or
    ''' assigned, so any read before that throws.
    ''' </summary>
    Private gr_mean() As Double
    Private gr_var() As Double
    Private gr_reg() As Double

    Private hvar() As Integer
    Private varnumber As Integer

    Private hmat(,) As Integer
    Private dispmax As Integer

    Private dmat(,) As Integer
    Private repmax As Integer
    Private repno() As Integer

    Private ynd As Integer

    Private graph_xvertical As Integer

    Private theta1 As Double
    Private theta2 As Double
    Private theta3 As Double

    Private graph_dispaxis3d As Integer
    Private graph_disprange3d As Integer
    Private graph_wframe3d As Integer
    Private graph_3Dmode As Integer
    Private graph_radermode As Integer

    Private nellipse As Integer
    Private graph_probradius As Double
    Private sdensity() As String
    Public graph_regconf As Integer
    Private nregcof As Integer       '数式の行数
    Private pregconf As Double	'信頼区間

    Public shepard As Integer
    Public dendroymin As Double
    Public integmin1 As Double
    Public integmax1 As Double
    Public integmin2 As Double
    Public integmax2 As Double

    Private graph_xmin As Double
    Private graph_xmax As Double
    Private graph_xnd As Integer

    ''' <summary>
    ''' VB array bounds are upper indexes, so reqpoint has two elements, 0 and 1.
    ''' </summary>
    Private reqpoint(1) As Double

    Private pband As Double
    Private localdev As Double
    Public dispweight As Integer
    Public survivalcurve As Integer
    Public survivalparam(,) As Double
    Public survivalndisp As Integer
    Public graph_ndiv As Integer
    Public graph_xlabel As Integer
    Public graph_ylabel As Integer
    Private geditmode As Integer
    ''' <summary>
    ''' Holds 100 strings, indexes 0 to 99, each Nothing until set.
    ''' </summary>
    Private sfact(99) As String
    Private seditmode As Integer

    Private gselect As Integer
    ''' <summary>
    ''' At class level Dim is the same as Private, so pgwidth and pgheight are visible only inside
    ''' this class.
    ''' </summary>
    Dim pgwidth As Single
    Dim pgheight As Single

    Private maxvar As Integer

    ''' <summary>
    ''' Stays Nothing until a caller assigns an array.
    ''' </summary>
    Public vdata() As VarData

    Public citem As Integer

    Dim changeno As Integer
    Dim pdx As Single
    Dim pdy As Single
    Dim movemode As Integer
    Private dspace As Single
    Public hist_stack As Integer
    Public pointsize As Single

    Public graph_nfunc As Integer
    Public graph_sfunc() As String


    Public graph_comment As String

    ''' <summary>
    ''' Each of these arrays has 11 elements, indexes 0 to 10, starting at 0, Nothing and 0.0
    ''' respectively.
    ''' </summary>
    Public graph_integer(10) As Integer
    Public graph_string(10) As String
    Public graph_double(10) As Double


    Public graph_invPorland As Integer

    Public graph_first As Integer
    Public graph_strfill As Integer
    Public graph_title As Integer
    ''' <summary>
    ''' Two strings, indexes 0 and 1.
    ''' </summary>
    Public graph_item(1) As String
    Public graph_strcolor As Integer
    Public graph_npredict As Integer
    Public graph_image As Integer
    Private leftno As Integer
    Private xrowname As Integer
    ''' <summary>
    ''' InitializeComponent must run first so the controls exist. MdiParent is set before Show so
    ''' the form first appears inside the parent window. Because Show runs here, the caller gets a
    ''' form that is already visible, and any fields it sets after New are assigned after the form
    ''' is on screen.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()

    End Sub

    ''' <summary>
    ''' Container for designer-created components; it may be Nothing, which is why Dispose checks it
    ''' before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets this class handle the controls' events with Handles clauses. Friend access
    ''' lets other code in the same assembly reach the controls.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents M_File As ToolStripMenuItem
    Friend WithEvents M_F_Save As ToolStripMenuItem
    Friend WithEvents M_F_PSetup As ToolStripMenuItem
    Friend WithEvents M_F_Print As ToolStripMenuItem
    Friend WithEvents M_F_eXit As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents M_Edit As ToolStripMenuItem
    Friend WithEvents M_E_Copy As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents M_E_Field As ToolStripMenuItem
    Friend WithEvents M_E_Note As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents M_E_Data As ToolStripMenuItem
    Friend WithEvents M_Set As ToolStripMenuItem
    Friend WithEvents M_S_Percent As ToolStripMenuItem
    Friend WithEvents M_S_Label As ToolStripMenuItem
    Friend WithEvents M_S_Point As ToolStripMenuItem
    Friend WithEvents M_S_Reg As ToolStripMenuItem
    Friend WithEvents M_S_Notes As ToolStripMenuItem
    Friend WithEvents M_S_Axis As ToolStripMenuItem
    Friend WithEvents M_S_Vertical As ToolStripMenuItem
    Friend WithEvents M_S_S As ToolStripMenuItem
    Friend WithEvents S_S_None As ToolStripMenuItem
    Friend WithEvents S_S_1 As ToolStripMenuItem
    Friend WithEvents S_S_15 As ToolStripMenuItem
    Friend WithEvents S_S_2 As ToolStripMenuItem
    Friend WithEvents M_S_Dist As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents S_S_Math As ToolStripMenuItem
    Friend WithEvents M_S_SubAxis As ToolStripMenuItem
    Friend WithEvents M_Comment As ToolStripMenuItem
    Friend WithEvents M_C_Add As ToolStripMenuItem
    Friend WithEvents M_C_Delete As ToolStripMenuItem
    Friend WithEvents txtInput As TextBox
    Friend WithEvents M_C_Editend As ToolStripMenuItem
    Friend WithEvents M_S_Details As ToolStripMenuItem
    Friend WithEvents M_S_PSize As ToolStripMenuItem
    Friend WithEvents MSP_1 As ToolStripMenuItem
    Friend WithEvents MSP_05 As ToolStripMenuItem
    Friend WithEvents MSP_01 As ToolStripMenuItem
    Friend WithEvents MSP_02 As ToolStripMenuItem
    Friend WithEvents S_S_80 As ToolStripMenuItem
    Friend WithEvents S_S_95 As ToolStripMenuItem
    Friend WithEvents M_S_Regconf As ToolStripMenuItem
    Friend WithEvents M_S_R0 As ToolStripMenuItem

    ''' <summary>
    ''' Disposing is True only on an explicit Dispose call. Managed components are released only in
    ''' that case, while MyBase.Dispose always runs so the base form can free its window.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub


End Class
