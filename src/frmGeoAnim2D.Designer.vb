Imports System.Threading.Thread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is always disposed, even if disposing the
        ' component container throws.
        Try
            ' disposing is False when this runs from the finalizer, so managed components are left
            ' alone then; components stays Nothing if the designer never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    Friend WithEvents txtProg As System.Windows.Forms.TextBox
    Friend WithEvents txtDTime As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Timer2 As Timer
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents pctColor As System.Windows.Forms.PictureBox
    Friend WithEvents cmdColor As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtStartDemo As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmdImage As System.Windows.Forms.Button
    Friend WithEvents chkAxis As System.Windows.Forms.CheckBox
    Friend WithEvents chkReadOnly As CheckBox
    Friend WithEvents cmdReturn As System.Windows.Forms.Button

    Private maxvar As Integer
    Private maxgrd As Integer
    Private maxcircle As Integer
    Private maxbox As Integer
    Private maxconn As Integer
    Private maxball As Integer
    Private maxpoly As Integer
    Private maxclip As Integer
    Private maximage As Integer
    Private maxtri As Integer
    Private maxsqu As Integer
    Private maxfunc As Integer
    Private maxcolorz As Integer
    Private maxparam1 As Integer
    Private maxparam2 As Integer
    Private maxstr As Integer
    Private maximpfun As Integer
    ''' <summary>
    ''' In VB.NET every name in this list is a Double, not only maxr.
    ''' </summary>
    Private minx, maxx, miny, maxy, medx, medy, divx, divy, maxr As Double
    Private tdmode As Integer
    Private speed As Double
    ''' <summary>
    ''' These Public fields can be read and changed by any code that holds a reference to the form,
    ''' not only by this class.
    ''' </summary>
    Public dispmode As String
    Public nline As Integer
    ''' <summary>
    ''' Declared without a size, so it is Nothing until it is allocated, and reading an element
    ''' before then throws.
    ''' </summary>
    Public sline() As String
    Public dispord As Integer
    Public tim As Double
    Public graphdisp As Integer
    Public starttime As Double
    Public stoptime As Double
    Private setmode As Integer
    Private blackmode As Integer
    Public axismode As Integer
    Private cutmode As Integer
    Private paintmode As Integer
    Private tim2 As Integer
    Private cpage As Integer
    Private start2 As Integer
    Private demotime As Integer
    Private loopmode As Integer
    Private playback As Double
    Private start As Double
    Private screentext As String
    Private ndisp As Integer
    Private pndisp As Integer
    Private ndiv As Integer
    Private nvar As Integer 'Number of variables in grid chart
    ''' <summary>
    ''' Every data array here starts as Nothing; each is paired with the count field declared just
    ''' before it.
    ''' </summary>
    Private var() As a2_vardata 'variable data
    Private ngrd As Integer 'Number of grids
    Private grd() As a2_grddata 'Data for grid charts
    Private nball As Integer
    Private ball() As a2_balldata 'Data for ball charts
    Private ntri As Integer
    Private tri() As a2_tridata 'data for triangle charts
    Private nsqu As Integer
    Private squ() As a2_squdata 'data for squares
    Private npoly As Integer
    Private poly() As a2_polydata 'data for polygros
    Private ncircle As Integer
    Private circle() As a2_circledata 'data for circles
    Private nbox As Integer
    Private box() As a2_boxdata 'data for boxes
    Private nconn As Integer
    Private conn() As a2_connectdata ' data for connecting line
    Private nclip As Integer
    Private clip() As a2_clipdata  'data for clipping
    Private nimage As Integer
    Private image() As a2_imagedata  'data for images
    Private nfunc As Integer
    Private func() As a2_funcdata 'data for functions
    Private nimpfun As Integer
    Private impfun() As a2_impfundata 'Data for implicit functions
    Private ncolorz As Integer
    Private colorz() As a2_colorzdata 'Color information
    Private nparam1 As Integer
    Private param1() As a2_paramdata1 'Parameter data type 1
    Private nparam2 As Integer
    Private param2() As a2_paramdata2 'Parameter date type 2
    Private nstrdata As Integer
    Private strdata() As a2_stringdata 'string data
    Private datapage As Integer
    ''' <summary>
    ''' A three-dimensional array that is Nothing until it is given bounds.
    ''' </summary>
    Private zdata(,,) As Double
    Private zdiv As Double 'height of columns
    Private timeindep As Integer
    Private fnpar As Integer
    ''' <summary>
    ''' Declared with no size, like the other arrays in this group, so it needs allocating before
    ''' any element is used.
    ''' </summary>
    Private fspar() As String
    Private fvpar() As Double
    Private fnpar2 As Integer
    Private fspar2() As String
    Private fvpar2() As Double
End Class
