' Sets up a graph child window inside the MDI analysis form. The constructor attaches it to the
' parent and shows it, which raises Load. Load lays out the panels, picks 16 rotated colours and
' resets the shared drawing state and the vdata table. Resize repeats the layout and scaling, then
' repaints. Disposed clears the global reference.
Option Explicit On

Imports System
Imports System.Math
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmMGraph
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both arrays run 0 to 15, which gives the 16 slots filled by the Mod 16 colour loop in Load.
    ''' </summary>
    Public gr_colno(15) As Integer
    Public gr_color(15) As Color
    Public mypen As New Pen(Color.Black, 1)
    Public mybrush As New SolidBrush(g_color(0))
    Public mysbrush As New SolidBrush(g_color(0))
    Public myrect As New RectangleF
    Public myalignment As New StringFormat
    Public mystring As String
    Public myradius As Single
    Public dispcode As Integer, pindex2 As Integer, pindex3 As Integer
    Public code As Integer
    Public graph_integer(10) As Integer, graph_string(10) As String, graph_double(10) As Double
    Public wxratio As Single
    Public xselect As Integer, yselect As Integer, increase As Integer
    Public first_mX As Integer
    Public first_mY As Integer
    Public swapvar As Integer
    Public temp As Integer

    Public Sub New()
        InitializeComponent()
        ' The parent must be set before Show so the window opens inside the MDI form and not as a
        ' separate top-level window.
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    Private Sub frmMGraph_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the shared reference lets other code see that the window is gone, so it can
        ' create a new one.
        g_frmMGraph = Nothing
    End Sub

#Region " Setting Menu Click  "

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
        dispgraph = 0
    End Sub
#End Region

    Private Sub frmMGraph_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On any error the code jumps to the empty handler, so the steps after the failing line
        ' are skipped without notice.
        On Error GoTo errproc
        g_message = "MGraphの描画に問題があります。"

        hsbRegion.Value = 0
        hsbRegion.LargeChange = 500
        MenuStrip1.Visible = False
        dispgraph = 0

        gr_size = 9
        For i As Integer = 0 To 15
            ' The palette is rotated from the current selection. For example, with
            ' g_currentselcolor = 14, i = 3 takes colour (14+3) Mod 16 = 1.
            gr_color(i) = g_selcolor(((g_currentselcolor + i) Mod 16), g_currentpattern)
        Next

        pointsize = 1
        font_name = "ＭＳ ゴシック"
        font_size = gr_size
        font_style = FontStyle.Regular
        Me.Top = 0
        Me.Height = 439
        Me.Width = 936
        ' Keeps the window 25 pixels in from the parent's right edge. For example, a parent width
        ' of 1200 gives Left = 1200-936-25 = 239.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        mylength = 200   'テキスト長初期値
        myrect.Width = mylength
        myrect.Height = gr_size
        myrect.X = 0
        myrect.Y = 0

        pnlGraph.Left = 0                   'pnlGraph
        pnlGraph.Top = 0
        pnlSet.Left = Me.ClientRectangle.Width - 170    'pnlSet
        pnlSet.Top = 0
        pctGraph.Left = 180                 'pctGraph
        pctGraph.Top = 0
        ' With a client width of 920, pctGraph spans 180 to 750 and pnlSet starts at 920-170 =
        ' 750, so the two controls meet exactly.
        pctGraph.Width = Me.ClientRectangle.Width - 350
        pctGraph.Height = Me.ClientRectangle.Height

        Me.Text = g_resgraphcaption & " (" & Format$(pctGraph.Width) & "," & Format$(pctGraph.Height) & ")"
        ' Drawing uses logical units from 0 to 1000 on each axis. A width of 570 gives xratio =
        ' 0.57.
        xratio = pctGraph.Width / 1000  'pctGraph Width:　Height:
        yratio = pctGraph.Height / 1000 'pctGraph Width:　Height:
        xyratio = pctGraph.Height / pctGraph.Width

        maxvar = 0
        movemode = 0
        ' Creates 101 entries, numbered 0 to 100, and gives each one its own Font object.
        ReDim vdata(100)
        For i As Integer = 0 To 100
            vdata(i).font = New Font(font_name, font_size, font_style)
            vdata(i).cno = 0        '識別コード
        Next

        ReDim gs_first(1)       '変数への
        ReDim gs_last(1)
        ReDim gs_width(1)

        hselect = 0
        vselect = 0
        hdisp = 0
        vdisp = 0
        mdown = 0                   'マウス
        getgraph = -1
        dispgraph = 0
        changeonly = 0
        scrollonly = 0
        disphandle = 1
        vnote = 0
        Exit Sub
errproc:
    End Sub

    '###重要###　フォームサイズ変更
    Private Sub frmMGraph_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error GoTo errproc
        ' The font is rebuilt on every resize from the current name, size and style.
        myfont = New Font(font_name, font_size, font_style)

        pnlGraph.Left = 0                                       'pnlGraph
        pnlGraph.Top = 0
        pnlSet.Left = Me.ClientRectangle.Width - 170                     'pnlSet
        pnlSet.Top = 0
        pctGraph.Left = 180                                      'pctGraph
        pctGraph.Top = 0
        pctGraph.Width = Me.ClientRectangle.Width - 350
        pctGraph.Height = Me.ClientRectangle.Height

        Me.Text = g_resgraphcaption & " (" & Format$(pctGraph.Width) & "," & Format$(pctGraph.Height) & ")"
        xratio = pctGraph.Width / 1000         'pctGraph Width:　Height:
        yratio = pctGraph.Height / 1000        'pctGraph Width:　Height:
        xyratio = pctGraph.Height / pctGraph.Width

        ' Forces a repaint so the graph is drawn again with the new ratios.
        pctGraph.Refresh()

        Exit Sub
errproc:
    End Sub

End Class
