' Holds the designer-generated half of a graph window form: the declarations of its controls plus
' the fields that keep drawing and data state. No methods are declared here, so all of this state
' lives for as long as the form instance and is shared by whatever members of the class read or
' write it. Scalar fields start at zero and object or array fields at Nothing until some code
' assigns them.
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMGraph
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method of this class that has a Handles clause naming one of these
    ''' fields receive that control's events. Assigning a new object to the field moves those
    ''' handlers to the new object, and the field stays Nothing until an instance is assigned.
    ''' </summary>
    Friend WithEvents cmdVAlign As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtPStep As System.Windows.Forms.TextBox
    Friend WithEvents cmdTAlign As System.Windows.Forms.Button
    Friend WithEvents cmdScDown As System.Windows.Forms.Button
    Friend WithEvents cmdScMid As System.Windows.Forms.Button
    Friend WithEvents cmdScUp As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdMissing As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ME_GDCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ME_GDPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdVBack As System.Windows.Forms.Button
    Friend WithEvents cmdVExpand As System.Windows.Forms.Button
    Friend WithEvents cmdGSet As System.Windows.Forms.Button
    Friend WithEvents txtGHeight As System.Windows.Forms.TextBox
    Friend WithEvents txtGUpper As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdCenter As System.Windows.Forms.Button
    Friend WithEvents lblTH As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdVForwad As System.Windows.Forms.Button
    Friend WithEvents MS_Point08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_Point09 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_Point10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_Point11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdFFT As System.Windows.Forms.Button
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents MS_RAxis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_RAxis900 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_RAxis875 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_RAxis850 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdExplain As Button
    Friend WithEvents cmdGPaste As Button
    Friend WithEvents cmdGCopy As Button
    Friend WithEvents MS_VNotes As ToolStripMenuItem

    ''' <summary>
    ''' The ! suffix makes this a Single. Being Public, code outside the form can set it before or
    ''' after the form is shown, and it reads as 0 until something assigns it.
    ''' </summary>
    Public gr_size!

    ' グラフの大きさ（dotで指定）
    Public Const InitGWidth! = 500
    ''' <summary>
    ''' With the ! suffix these constants are Single, so arithmetic with them stays in floating
    ''' point. The pair 500 by 350 gives a width-to-height ratio of about 1.43.
    ''' </summary>
    Public Const InitGHeight! = 350

    '   routine name    : frmMGraph
    '   function        : フォームロード
    '   creation        : 93/11/18
    '   last update     : 00/05/17
    '   argument        :
    '   return          : none
    '   common          : none
    '   note            : << changed >>
    '                       最大配列数 Max Valueの変更
    '                       Param.Maxkunit --> Maxkdata
    '                       Param.Maxnunit --> Maxndata


    ' Declarations of variables (created from TOOLS version 3.0.1.1)
    ' program based on DSPACE(version 1.7), neat windows, Balderdash

    '   name                type    range           note
    '   Graph_disp          Integer 0,1             display window or not

    Dim graph_disp%
    '   gimage              Graphics
    '
    '   myPen               System.Drawing.Pen
    '   myBrush             System.Drawing.SolidBrush
    '   myFont              System.Drawing.Font
    '   myrect              System.Drawing.RectangleF
    '   myAlignment         System.Drawing.StringFormat
    '   copyMode            Integer

    Dim gimage As System.Drawing.Graphics
    ''' <summary>
    ''' Integer fields default to 0, so any mode test sees 0 until a value is stored.
    ''' </summary>
    Dim copymode As Integer
    '   mygx1, mygx2        Single
    '   mygy1, mygy2        Single
    '   mygx, mygy          Single
    '   mygw, mygh          Single
    '   mygas               Single
    '   mygsw               Single
    '   mygsh               Single
    Dim mygx1!, mygx2!, mygy1!, mygy2!

    ''' <summary>
    ''' These Singles all start at 0. A Single division by a field that is still 0 does not raise an
    ''' exception; it yields Infinity or NaN, which then passes silently into later coordinates.
    ''' </summary>
    Dim mygx!, mygy!, mygw!, mygh!, mygas!, mygaw!, mygsw!, mygsh!
    ''' <summary>
    ''' The same zero start applies to these ratios, so they hold 0 until computed; multiplying by
    ''' them before that collapses every scaled value to 0.
    ''' </summary>
    Dim xratio!, yratio!, xyratio!

    ''' <summary>
    ''' The font stays Nothing until a Font object is assigned; reading its properties before then
    ''' throws a NullReferenceException.
    ''' </summary>
    Dim myfont As System.Drawing.Font
    ''' <summary>
    ''' The $ suffix makes font_name a String, and it is Nothing until assigned.
    ''' </summary>
    Dim font_size!, font_name$
    Dim font_style As System.Drawing.FontStyle

    Dim mylength As Integer

    Dim graph_xvertical As Integer

    'from m_gfile
    Public graph_notes%, graph_label%, graph_point%, graph_subaxis%
    Dim graph_phase As Integer

    Dim startrec As Integer

    ''' <summary>
    ''' Arrays declared with empty parentheses have no storage. They must be given bounds with ReDim
    ''' or by assignment before any element is read or written.
    ''' </summary>
    Dim unitname() As String      'unit name
    Dim missing As Integer

    Dim rectorow() As Integer
    Dim repvcinfo As Integer
    Dim rephcinfo As Integer
    Dim gr_mean() As Double
    Dim gr_var() As Double
    Dim gr_reg() As Double
    Dim yfirst As Double
    Dim ylast As Double
    Dim ydiv As Double
    Dim ynd As Integer
    Dim tdata() As Double
    Dim xdata() As Double
    ''' <summary>
    ''' With a two-dimensional array, ReDim Preserve may change only the last dimension. Growing the
    ''' first dimension therefore needs a fresh ReDim, which discards the current values.
    ''' </summary>
    Dim ydata(,) As Double
    Dim tmax As Double
    Dim tmin As Double
    Dim aymax As Double
    Dim aymin As Double
    Dim zymax() As Double
    Dim zymin() As Double
    Dim orgymin() As Double
    Dim orgymax() As Double
    Dim mean() As Double
    Dim stdev() As Double
    Dim gxmin As Double
    Dim gxmax As Double
    Dim gymin As Double
    Dim gymax As Double
    Dim gyminp() As Double
    Dim gymaxp() As Double
    Dim gywidth() As Double
    Dim gxminp() As Double
    Dim gxmaxp() As Double
    Dim maxvar As Integer
    ''' <summary>
    ''' Because vdata is Public, code outside the form can replace the whole array as well as change
    ''' its elements.
    ''' </summary>
    Public vdata() As VarData
    Dim movemode As Integer

    ' mgrData.vb
    Public pointsize As Single

    Dim gxdata() As Double
    ''' <summary>
    ''' Like ydata, this two-dimensional array can keep its contents on ReDim Preserve only when the
    ''' last bound changes.
    ''' </summary>
    Dim gydata(,) As Double
    Dim mousex As Integer
    Dim mousey As Integer
    Dim startno As Integer
    Dim stopno As Integer
    Dim gmousex As Double
    Dim gmousey As Double
    Dim hselect As Integer
    Dim vselect As Integer
    Dim qselect As Integer
    Dim tselect As Integer
    Dim uselect As Integer
    Dim dselect As Integer
    Dim gselect As Integer
    Dim lselect As Integer
    Dim rselect As Integer
    Dim mdown As Integer
    Dim vdisp As Integer
    Dim hdisp As Integer
    Dim qdisp As Integer
    Dim vpointA As Integer
    Dim vpointB As Integer
    Dim ghcurA As Double
    Dim ghcurB As Double
    Dim qpoint As Integer
    Dim dispgraph As Integer
    Dim getgraph As Integer
    ''' <summary>
    ''' The GraphData array starts as Nothing, just like the other unbounded arrays.
    ''' </summary>
    Dim gdata() As GraphData
    Dim ngdata As Integer
    Dim cgdata As Integer
    Dim maxngdata As Integer
    Dim dispno As Integer
    Dim regionleft As Integer
    Dim regionsize As Integer
    Dim vlist() As Integer
    Dim phase() As Integer
    Dim disphandle As Integer
    Dim hhandle() As Double
    Dim vhandle() As Double
    Dim thandle() As Double
    Dim position() As Integer
    Dim maxpre As Integer
    Dim expadd As Integer
    Dim npre As Integer
    Dim cpre As Integer
    ''' <summary>
    ''' Each of these four arrays is sized independently of the others, so nothing in these
    ''' declarations keeps their lengths equal.
    ''' </summary>
    Dim prestartno() As Integer
    Dim prestopno() As Integer
    Dim prevpA() As Integer
    Dim prevpB() As Integer
    Dim changeonly As Integer
    Dim scrollonly As Integer
    Dim logmode As Integer
    Dim vnote As Integer
    Dim vcdata() As vcurdata
    Dim vcnvar As Integer
    Dim nhdata As Integer
    Dim hname() As String
    ''' <summary>
    ''' Here too ReDim Preserve can grow only the second dimension without losing the stored values.
    ''' </summary>
    Dim hdata(,) As Double

End Class
