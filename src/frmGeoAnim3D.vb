<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmGeoAnim3D
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Form release its window and resources even if disposing
        ' the components throws.
        Try
            ' Managed components are released only on an explicit Dispose, because with disposing
            ' False other managed objects may already have been finalized and must not be touched.
            If disposing Then
                ' components stays Nothing unless something assigns it, so it is checked before
                ' Dispose is called on it.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so tick handlers can update controls
    ''' directly, and a slow tick delays the next one instead of overlapping it.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents pctColor As System.Windows.Forms.PictureBox
    Friend WithEvents cmdColor As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdImage As System.Windows.Forms.Button
    Friend WithEvents txtStartDemo As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents cmdReturn As System.Windows.Forms.Button

    'frmGeoAnim3D defines a form that displays 3D graphics objects.

    ' Variables used by this form

    ' Maximum number of entries for each geometry type
    Private maxvar, maxspher, maxbox As Integer
    Private maxtri, maxconn, maxball As Integer
    Private maxpoly, maxfuncz, maxparam1, maxparam2 As Integer
    Private maxstr As Integer

    ' Control parameters for animation

    Private dstart, dend As Double ' Starting and ending time
    Private tim As Double ' Animation time
    Private graphdisp As Integer ' flag to indicate whether or not graphics screen is displayed

    '
    ' Variables defining data to be displayed
    ' 
    Private minx, maxx As Double ' minimum and maximum values of x coordinate in units seen on screen
    Private miny, maxy As Double ' minimum and maximum values of y coordinate in units seen on screen
    Private minz, maxz As Double ' minimum and maximum values of z coordinate in units seen on screen
    Private maxr As Double ' Maximum distance from origin in units in which points are specified
    Private speed As Double ' speed (used for animating particle motion)
    Private nline As Integer ' Number of lines in animation file
    Private sline() As String ' t = contents of current line in animation file
    Private blackmode As Integer ' If 1 draw everything in black
    Private axismode As Integer ' If 1, show axes
    Private cutmode As Integer ' If 1, cut data down to specified region
    Private noframe As Integer ' If 1, do not write a frame
    Private setmode As Integer ' Mode for get/set grid commands
    Private angle, rotation As Double ' viewing angle (as seen while program is running)
    ''' <summary>
    ''' Kept apart from angle and rotation so that a click is mapped back through the projection the
    ''' points were actually drawn with, even after the view has since turned.
    ''' </summary>
    Private pangle, protation As Double ' viewing angle used when plot was made (used for picking points)
    Private paintmode As Integer ' extra flag used to avoid infinite redraw cycle
    Private dispmode As String ' string used for off-screen display (Screen or Visible)
    Private tim2 As Integer
    Private cpage As Integer
    Private start2 As Integer ' Index of first saved image to display
    Private demotime As Integer ' Flag indicating whether or not program is operating in demo mode
    Private loopmode As Integer ' If 1, loops through saved data
    Private playback As Double ' The current time in the playback
    Private start As Double ' Starting time
    Private screentext As String ' Text that can be copied to screen
    Private ndisp As Integer ' Number of spacings in display direction, horizontal
    Private pndisp As Integer ' Value of ndisp at time when data was plotted (used for picking data points)
    Private ndiv As Integer ' Number of spacings in display direction, vertical
    Private nvar, nball, ntri As Integer ' Number of points, balls, triangles
    ''' <summary>
    ''' These arrays are Nothing until they are sized with ReDim, so indexing one before that throws
    ''' NullReferenceException.
    ''' </summary>
    Private var() As animutil.a3_vardata ' Coordinates of points
    Private ball() As animutil.a3_balldata ' Information needed for plotting balls
    Private tri() As animutil.a3_tridata ' Information about full triangles
    Private npoly As Integer ' Number of polygonal regions
    Private poly() As animutil.a3_polydata ' Information needed for displaying polygons
    Private nspher As Integer ' Number of spheres
    Private spher() As animutil.a3_spherdata ' Information needed for displaying spheres
    Private nbox As Integer ' Number of boxes
    Private box() As animutil.a3_boxdata ' Information defining boxes
    Private nconn As Integer
    Private conn() As animutil.a3_connectdata
    Private nfuncz As Integer ' number of function to be plotted
    Private funcz() As animutil.a3_funczdata ' Information defining functions to be plotted
    Private nparam1, nparam2 As Integer ' Number of single and paired parameter sets
    Private param1() As animutil.a3_paramdata1 ' Information about points changing with time
    Private param2() As animutil.a3_paramdata2 ' Information about lines joining two moving points
    Private nstrdata As Integer ' Number of string data entries
    Private strdata() As animutil.a3_stringdata ' Information about text to be displayed on screen
    Private datapage As Integer ' If 1, write animation data to page file

    Private fnpar As Integer ' Variables for parameterized data
    Private fspar() As String
    Private fvpar() As Double

    Private starttime As Double
    Private stoptime As Double
    Private timeindep As Integer

    Private angle0, rotation0 As Double ' Viewing angle used when data is re-drawn

#End Region

End Class
