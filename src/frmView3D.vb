' Declares a Windows Forms window's controls and the fields that hold its drawing and display
' state. The controls are a menu strip with its items, a picture box, three timers, two track bars
' and a save dialog. The remaining fields are Graphics, Font, Color and coordinate values, numeric
' arrays and integer mode fields. The controls are declared WithEvents so methods of the class can
' attach to their events through Handles clauses. The class is Partial and marked
' designer-generated, so every declaration of frmView3D shares these fields. Option Strict Off
' permits implicit narrowing conversions and late binding in this file.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Methods can name each WithEvents field in a Handles clause to handle that control's events.
    ''' Assigning a new control to the field moves those handlers from the old control to the new
    ''' one.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents M_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_eXit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pctGraph As System.Windows.Forms.PictureBox
    Friend WithEvents M_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents M_Color As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_Default As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_Zaxis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_Back As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_E_Data As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_V_Size As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_S_500 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_S_600 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_S_700 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_S_800 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents M_Action As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_YWave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_XWave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_Bound As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_Stop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_Crash As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_RRotation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_V_Axis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_Range As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_IColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents M_V_MWheel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_H_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_H_05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_H_02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_ForeBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_Mono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_Zoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_A_LRotation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MVS_Surface As ToolStripMenuItem
    Friend WithEvents MV_Fnd As ToolStripMenuItem
    Friend WithEvents MVF_1 As ToolStripMenuItem
    Friend WithEvents MVF_2 As ToolStripMenuItem
    Friend WithEvents MVF_3 As ToolStripMenuItem
    Friend WithEvents MVF_5 As ToolStripMenuItem
    Friend WithEvents MV_RRatio As ToolStripMenuItem
    Friend WithEvents MVR_Ratio100 As ToolStripMenuItem
    Friend WithEvents MVR_Ratio075 As ToolStripMenuItem
    Friend WithEvents MVR_Ratio050 As ToolStripMenuItem
    Friend WithEvents M_V_T_1 As ToolStripMenuItem

    ''' <summary>
    ''' At class level, Dim declares a Private field, so every Dim field below is reachable only
    ''' inside frmView3D. Fields declared Public can be read and set by any code holding a reference
    ''' to the form.
    ''' </summary>
    Dim trackratio1 As Double
    Dim trackratio2 As Double
    ''' <summary>
    ''' This two-dimensional String array has no bounds, so it is Nothing until a ReDim or
    ''' assignment sizes it. Indexing it before then throws a NullReferenceException.
    ''' </summary>
    Dim graphdata3D(,) As String
    ''' <summary>
    ''' When one As clause follows several names, every name takes that type, so both fields here
    ''' are Integer.
    ''' </summary>
    Dim graphrow3D, graphcol3D As Integer
    Dim gimage As Graphics
    Dim copymode As Integer
    ''' <summary>
    ''' By the same rule, all four fields here are Single, as are all names on the next two lines.
    ''' Like every numeric field in the class, they start at 0 until assigned.
    ''' </summary>
    Dim mygx1, mygy1, mygx2, mygy2 As Single
    Dim mygx, mygy, mygw, mygh, mygas, mygaw As Single
    Dim mygsw, mygsh As Single
    ''' <summary>
    ''' Font fields start as Nothing, so code must assign them before drawing text with them.
    ''' </summary>
    Dim myfont As Font
    Dim font_size As Single
    Dim font_name As String
    ''' <summary>
    ''' A FontStyle field defaults to the enum's zero value, which is FontStyle.Regular.
    ''' </summary>
    Dim font_style As FontStyle
    Dim dispfont As Font
    Dim mylength As Integer
    Dim xratio, yratio, xyratio As Single
    Dim mwheel As Double
    Dim yfirst, ylast, ydiv As Double
    Dim ynd As Integer
    Dim graph_notes As Integer
    Dim model() As DModel
    Dim modelno As Integer
    Dim multimax(,) As Double
    Dim multimin(,) As Double
    Dim multimed(,) As Double
    Dim multirmax() As Double
    ''' <summary>
    ''' transp is Public, so other classes can set it directly without going through a method of the
    ''' form.
    ''' </summary>
    Public transp As Double
    Dim cdata() As GData
    Dim sep() As DPoint
    Dim rotratio As Double
    Dim rotationmode As Integer
    Dim mousex, mousey As Integer
    Dim mousedx, mousedy As Integer
    Dim mouserx, mousery As Integer
    Dim mousedrx, mousedry As Integer
    ''' <summary>
    ''' One As Double clause covers all three Public angles.
    ''' </summary>
    Public theta1, theta2, theta3 As Double
    Dim vplen As Double
    Public graph_wframe3d As Integer
    Dim graph_3Dmode As Integer
    Dim graph_color As Integer
    Dim lreye As Integer
    Public forebackmode As Integer
    Public reversemode As Integer
    Public graph_sorh As Double
    Public graph_cutmode As Integer
    Public graph_angle As Double
    Public graph_rotation As Double
    Dim dispno As Integer
    Dim disporgno As Integer
    Dim mp() As pointset
    Public forecolormode As Integer
    Public backcolormode As Integer
    Dim actrmode As Integer
    Dim maxz, minz As Double
    Dim maxx, minx As Double
    Public forwardparam As Double
    Public graph_dispaxis3d As Integer
    Public graph_disprange3d As Integer
    Public graph_stringmode As Integer
    Public graph_string As String
    ''' <summary>
    ''' xmax, xmin, xmed and xdiv are one-dimensional Double arrays, and xnd is an Integer array.
    ''' None of them has a size until ReDim allocates it.
    ''' </summary>
    Dim xmax() As Double
    Dim xmin() As Double
    Dim xmed() As Double
    Dim rmax As Double
    Dim rmin As Double
    Public gscale As Double
    Dim xdiv() As Double
    Dim xnd() As Integer
    Dim gr_fnd As Integer
    Dim gr_fnmax As Integer
    Dim gr_fdiv() As Double
    Public procmode As Integer
    Public procno As Integer
    Public procmax As Integer
    ''' <summary>
    ''' These Public arrays start as Nothing. Because they are Public fields, outside code can
    ''' replace a whole array, not only change its elements.
    ''' </summary>
    Public procscale() As Double
    Public procscolor() As Color
    Public proclcolor() As Color

    Dim maxdispno As Integer
    Public actionmode As Integer
    Public actionparam As Double

    ''' <summary>
    ''' deg1 and deg2 are both Double, because one As clause covers both names.
    ''' </summary>
    Dim deg1, deg2 As Double
    Dim select_color As Integer
    Public centermode As Integer
    Dim graph_dashmode As Integer
    Public relmode As Integer
    Public relcolor As Integer
    Public relspeed As Double
    Public reltheta As Double
    Public integral As Integer
    ''' <summary>
    ''' radius_ratio is a Public Double that reads 0 until some code assigns it.
    ''' </summary>
    Public radius_ratio As Double
End Class
