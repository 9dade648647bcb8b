' Draws rows of 2D shape data (points, line segments, polygons, circles, ellipses, text and
' bitmaps) from a global string table into the pctGraph picture box, with optional axes, ticks and
' grid lines, and offers saving, copying, raw-data display and colour/axis toggles. Load copies
' the global table into graphdata2D once; every paint of pctGraph rebuilds mp from that copy in
' disp_model2d_new, which calls change_2Ddata to map data coordinates onto a 1000-unit square
' centred on zero, then rep_model to choose colours, shift to 0..1000, order rows by ord and draw
' through the shared gimage field. xratio and yratio turn those 1000 units into pixels and are
' recomputed on Resize. Setting copymode to 1 makes the next paint draw into a new Bitmap kept in
' pctGraph.Image, which Save and Copy then read. Menu handlers only change mode fields and request
' a repaint.
Option Compare Text
Public Class frmView2D
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' One point of a shape; after change_2Ddata and rep_model, x1 and x2 hold logical units in
    ''' 0..1000 with x2 increasing downward, not data values.
    ''' </summary>
    Structure gpoint2
        Public x1 As Double
        Public x2 As Double
    End Structure
    ''' <summary>
    ''' One drawable row. no is the point count for points, lines and polygons, or a negative type
    ''' code: -1 circle, -2 ellipse, -99 text, -100 g_bitmap, -101..-150 an entry of g_image; 0
    ''' means the row is skipped.
    ''' </summary>
    Structure pointset2
        Public no As Integer
        Public ord As Double
        Public gp() As gpoint2
        ''' <summary>
        ''' c is the colour index read from column 2, and ct is 1 only when that column was
        ''' non-blank.
        ''' </summary>
        Public c As Integer
        Public ct As Integer
        Public r As Single
        ''' <summary>
        ''' trans is an opacity fraction; fills use Int(255 * trans) as alpha, so the default 1
        ''' gives 255.
        ''' </summary>
        Public trans As Single
        Public st As String
        Public cfl As Color
        Public cfs As Color
        Public ratio As Single
        Public theta As Single
        Public bimage As Bitmap
        Public fsize As Single
        Public width As Integer
        Public w As Double
        Public paint As Integer
    End Structure
    ''' <summary>
    ''' Number of data rows; it equals graphrow2D because row 0 of graphdata2D is never read as a
    ''' shape.
    ''' </summary>
    Dim dispno As Integer
    Dim mp() As pointset2
    Public forecolormode As Integer
    Public backcolormode As Integer
    ''' <summary>
    ''' Bounds are inclusive, so the array is (graphrow2D + 1) by (graphcol2D + 1) cells.
    ''' </summary>
    Dim graphdata2D(,) As String
    Dim graphrow2D As Integer
    Dim graphcol2D As Integer
    ''' <summary>
    ''' Graphics used by rep_model; it is set only inside the paint handler, so rep_model must run
    ''' during a paint.
    ''' </summary>
    Dim gimage As System.Drawing.Graphics
    ''' <summary>
    ''' When 1, the next paint draws into a new bitmap assigned to pctGraph.Image and then resets
    ''' this to 0.
    ''' </summary>
    Dim copymode As Integer
    Dim mygx1 As Single
    Dim mygy1 As Single
    Dim mygx2 As Single
    Dim mygy2 As Single
    Dim mygx As Single
    Dim mygy As Single
    Dim mygw As Single
    Dim mygh As Single
    Dim mygas As Single
    Dim mygaw As Single
    Dim mygsw As Single
    Dim mygsh As Single
    Dim mypen As New System.Drawing.Pen(Color.Black, 1)
    Dim mybrush As New System.Drawing.SolidBrush(g_color(0))
    Dim mysbrush As New System.Drawing.SolidBrush(g_color(0))
    Dim myfont As System.Drawing.Font
    Dim font_size As Single
    Dim font_name As String
    Dim font_style As Drawing.FontStyle
    Dim dispfont As Font
    Dim myrect As New System.Drawing.RectangleF
    Dim mylength As Integer
    Dim myalignment As New StringFormat
    ''' <summary>
    ''' Pixels per logical unit on each axis; a client area 500 pixels wide gives xratio 0.5.
    ''' </summary>
    Dim xratio As Single
    Dim yratio As Single
    Dim xyratio As Single
    ''' <summary>
    ''' Index 0 holds the x axis and index 1 the y axis, filled from g_axisdata on every paint.
    ''' </summary>
    Dim xmax() As Double
    Dim xmin() As Double
    Dim xmed() As Double
    Dim xdiv() As Double
    ''' <summary>
    ''' Largest and smallest axis span; rmin sets the scale of radii and image widths.
    ''' </summary>
    Dim rmax As Double
    Dim rmin As Double
    ''' <summary>
    ''' Logical units spanning each axis; the data range maps onto -500..500 and is later shifted to
    ''' 0..1000.
    ''' </summary>
    Dim gscale As Double
    Dim select_color As Integer
    Public axismode As Integer
    ''' <summary>
    ''' Dash patterns for negative line widths in rep_model; GDI+ multiplies the values by the pen
    ''' width.
    ''' </summary>
    Dim dash1_3() As Single = {1.0F, 3.0F}
    Dim dash2_2() As Single = {2.0F, 2.0F}
    Dim dash4_4() As Single = {4.0F, 4.0F}
    ''' <summary>
    ''' The axes are drawn when exactly one of axis and axismode equals 1.
    ''' </summary>
    Public axis As Integer
    ''' <summary>
    ''' When 1, light grey grid lines are drawn at every tick.
    ''' </summary>
    Public keisen As Integer
    ''' <summary>
    ''' When 1, tick labels on that axis come from rep_piexp instead of Format.
    ''' </summary>
    Public xpimode As Integer
    Public ypimode As Integer
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しを追加した後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub


    Private Sub frmView2D_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmView2D = Nothing
    End Sub

    Private Sub frmView2D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo Err_

        ' Preset so that a failure during loading shows this text.
        g_message = "frmView2Dの表示に問題があります。"

        ' Fixed font for axis labels; text items use the same name and style at their own size.
        font_name = "ＭＳ ゴシック"
        font_size = 9
        font_style = Drawing.FontStyle.Regular
        myfont = New System.Drawing.Font(font_name, font_size, font_style)
        mylength = 200
        myrect.Width() = mylength
        myrect.Height() = myfont.Height
        myrect.X = 0
        myrect.Y = 0
        Me.Left = 160
        ' The window sits higher inside a short MDI parent.
        If g_frmMDIAnalysis.Height < 800 Then
            Me.Top = 70
        Else
            Me.Top = 150
        End If
        Me.Height = 539
        Me.Width = 516
        gscale = 1000

        pctGraph.Left = 0
        pctGraph.Top = 0
        pctGraph.Width = Me.ClientRectangle.Width
        pctGraph.Height = Me.ClientRectangle.Height
        ' The caption shows the current picture-box size in pixels.
        Me.Text = g_2Dgraphcaption + " (" + Format(pctGraph.Width, "") + "," + Format(pctGraph.Height, "") + ")"
        xratio = pctGraph.Width / 1000
        yratio = pctGraph.Height / 1000
        xyratio = pctGraph.Height / pctGraph.Width
        axismode = 0
        Dim gout As Integer

        ' set_model2D returns 1 on any error, which jumps to the message box.
        gout = set_model2D()
        If gout = 1 Then GoTo Err_

        Exit Sub
Err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Public Function set_model2D() As Integer
        Dim i, j As Integer
        On Error GoTo Err_

        ' Takes a snapshot of the global table, so later changes to g_2Ddata are not seen until
        ' set_model2D runs again.
        graphrow2D = g_2Dgraphrow
        graphcol2D = g_2Dgraphcol
        ReDim graphdata2D(graphrow2D, graphcol2D)
        For i = 0 To graphrow2D
            For j = 0 To graphcol2D
                graphdata2D(i, j) = g_2Dgraphdata(i, j)
            Next j
        Next i
        Return 0
        Exit Function
Err_:
        Return 1
    End Function
    ''' <summary>
    ''' Clears to white and draws the model, sending output to a new bitmap when copymode is 1.
    ''' </summary>
    Private Sub pctGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim returncd As Integer
        On Error GoTo Err_

        gimage = e.Graphics
        If copymode = 1 Then
            Dim mybit As Bitmap = New Bitmap(pctGraph.Width, pctGraph.Height)
            pctGraph.Image = mybit
            gimage = Graphics.FromImage(pctGraph.Image)
            copymode = 0
        End If

        mybrush.Color = Color.White
        gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
        gimage.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        returncd = disp_model2d_new()
        If returncd = 1 Then GoTo Err_

        Exit Sub
Err_:
    End Sub
    ''' <summary>
    ''' Rebuilds mp from graphdata2D on every paint, so changes made to mp while drawing, such as
    ''' scaled radii, never build up. Strings convert implicitly; a cell that cannot convert jumps
    ''' to Err_, and the whole paint stops with 1.
    ''' </summary>
    Private Function disp_model2d_new() As Integer
        Dim ret As Integer
        Dim i As Integer
        Dim j As Integer
        Dim retcd As Integer
        On Error GoTo Err_

        dispno = graphrow2D
        ReDim mp(dispno - 1)
        For i = 0 To dispno - 1
            ' Opaque unless a transparency column below sets a value.
            mp(i).trans = 1
            ' A row with a blank column 1 keeps no = 0 and is neither scaled nor drawn.
            If graphdata2D(i + 1, 1) <> "" Then
                ' Column layout: 0 is the sort key, 1 is the count or type, 2 is the colour index,
                ' and point pairs start at column 3.
                mp(i).ord = graphdata2D(i + 1, 0)
                mp(i).no = graphdata2D(i + 1, 1)
                If graphdata2D(i + 1, 2) = "" Then
                    mp(i).ct = 0
                    mp(i).c = 0
                Else
                    mp(i).ct = 1
                    mp(i).c = graphdata2D(i + 1, 2)
                End If
                If mp(i).no >= 1 Then
                    ReDim mp(i).gp(mp(i).no - 1)
                    For j = 0 To mp(i).no - 1
                        ' Point j uses columns 2j+3 and 2j+4; with three points this means columns
                        ' 3..8, so trans is in column 9 and paint in column 10.
                        mp(i).gp(j).x1 = graphdata2D(i + 1, j * 2 + 3)
                        mp(i).gp(j).x2 = graphdata2D(i + 1, j * 2 + 4)
                        ' If either coordinate of any point equals this value, no is set to 0 and
                        ' the whole row is dropped from drawing.
                        If mp(i).gp(j).x2 = -9.99999999E+99 Or mp(i).gp(j).x1 = -9.99999999E+99 Then
                            mp(i).no = 0
                            Exit For
                        End If
                    Next j
                    If mp(i).no = 2 Then
                        If graphcol2D >= 7 Then
                            ' For a segment, column 7 follows the two points (columns 3..6) and
                            ' holds the pen width; widths of -1 or below select dashed lines in
                            ' rep_model.
                            mp(i).width = CType(graphdata2D(i + 1, 7), Integer)
                        Else
                            mp(i).width = 1
                        End If
                    ElseIf mp(i).no > 2 Then
                        If graphcol2D >= mp(i).no * 2 + 3 Then
                            If graphdata2D(i + 1, mp(i).no * 2 + 3) <> "" Then mp(i).trans = CType(graphdata2D(i + 1, mp(i).no * 2 + 3), Single)
                        End If
                        If graphcol2D >= mp(i).no * 2 + 4 Then
                            If graphdata2D(i + 1, mp(i).no * 2 + 4) <> "" Then
                                mp(i).paint = CType(graphdata2D(i + 1, mp(i).no * 2 + 4), Integer)
                            Else
                                ' A missing or blank paint column means fill then outline.
                                mp(i).paint = 1
                            End If
                        Else
                            mp(i).paint = 1
                        End If
                    End If
                ElseIf mp(i).no = -1 Then '円データ
                    ReDim mp(i).gp(0)
                    mp(i).gp(0).x1 = graphdata2D(i + 1, 3)
                    mp(i).gp(0).x2 = graphdata2D(i + 1, 4)
                    ' Circle: centre in columns 3 and 4, radius in data units in column 5.
                    mp(i).r = graphdata2D(i + 1, 5)
                ElseIf mp(i).no = -2 Then '楕円データ
                    ReDim mp(i).gp(0)
                    mp(i).gp(0).x1 = graphdata2D(i + 1, 3)
                    mp(i).gp(0).x2 = graphdata2D(i + 1, 4)
                    mp(i).r = graphdata2D(i + 1, 5)
                    ' Ellipse: ratio scales the second semi-axis, theta is the rotation in
                    ' degrees, and trans and paint are read at fixed columns 8 and 9.
                    mp(i).ratio = graphdata2D(i + 1, 6)
                    mp(i).theta = graphdata2D(i + 1, 7)
                    mp(i).trans = graphdata2D(i + 1, 8)
                    mp(i).paint = graphdata2D(i + 1, 9)
                ElseIf mp(i).no = -99 Then 'テキストデータ
                    ReDim mp(i).gp(0)
                    mp(i).gp(0).x1 = graphdata2D(i + 1, 3)
                    mp(i).gp(0).x2 = graphdata2D(i + 1, 4)
                    mp(i).st = graphdata2D(i + 1, 5)
                    If graphdata2D(i + 1, 6) = "" Then
                        ' Text with a blank size column is drawn at 12 points.
                        mp(i).fsize = 12
                    Else
                        mp(i).fsize = graphdata2D(i + 1, 6)
                    End If
                ElseIf mp(i).no = -100 Then 'イメージデータ
                    ReDim mp(i).gp(0)
                    mp(i).gp(0).x1 = graphdata2D(i + 1, 3)
                    mp(i).gp(0).x2 = graphdata2D(i + 1, 4)
                    ' Image width w is in data units, and theta is a rotation in radians used with
                    ' Math.Cos and Math.Sin.
                    mp(i).w = graphdata2D(i + 1, 5)
                    mp(i).theta = graphdata2D(i + 1, 6)
                ElseIf mp(i).no <= -101 And mp(i).no >= -150 Then '画面に、画像ファイルを描画
                    ReDim mp(i).gp(0)
                    mp(i).gp(0).x1 = graphdata2D(i + 1, 3)
                    mp(i).gp(0).x2 = graphdata2D(i + 1, 4)
                    mp(i).w = graphdata2D(i + 1, 5)
                    mp(i).theta = graphdata2D(i + 1, 6)
                End If
            End If
        Next i
        retcd = change_2Ddata()
        If retcd = 1 Then GoTo Err_
        retcd = rep_model()
        If retcd = 1 Then GoTo Err_

        Return 0
        Exit Function
Err_:
        ret = 1
        g_message = "関数グラフの描画に問題があります。(disp_model2d_new)"
        Return ret
    End Function
    ''' <summary>
    ''' Maps data coordinates to logical units: x' = (x - centre) * 1000 / span, and y is also
    ''' negated so that larger values appear higher. With x from 0 to 10, x = 7.5 gives (7.5 - 5) *
    ''' 1000 / 10 = 250.
    ''' </summary>
    Private Function change_2Ddata() As Integer
        Dim i, j, k As Integer
        On Error GoTo Err_

        ReDim xmin(1)
        ReDim xmax(1)
        ReDim xmed(1)
        ReDim xdiv(1)
        xmin(0) = g_axisdata.xmin
        xmax(0) = g_axisdata.xmax
        xmin(1) = g_axisdata.ymin
        xmax(1) = g_axisdata.ymax
        xdiv(0) = g_axisdata.xdiv
        xdiv(1) = g_axisdata.ydiv
        rmax = 0
        ' Starts rmin high so the first span replaces it.
        rmin = 1.0 * 10 ^ 20
        For i = 0 To 1
            xmed(i) = (xmin(i) + xmax(i)) / 2
            If rmax < xmax(i) - xmin(i) Then rmax = xmax(i) - xmin(i)
            If rmin > xmax(i) - xmin(i) Then rmin = xmax(i) - xmin(i)
        Next i
        For k = 0 To dispno - 1
            ' setno gives 1 for negative types, so the single anchor point is mapped once and the
            ' radius or width is scaled exactly once per row.
            For j = 0 To setno(mp(k).no) - 1
                mp(k).gp(j).x1 = (mp(k).gp(j).x1 - xmed(0)) * gscale / (xmax(0) - xmin(0))
                mp(k).gp(j).x2 = -(mp(k).gp(j).x2 - xmed(1)) * gscale / (xmax(1) - xmin(1))
                If mp(k).no = -1 Or mp(k).no = -2 Then
                    ' Radii use the smaller span, so they keep the same size relative to the
                    ' shorter axis; with spans of 10 and 4, r = 1 becomes 250 units.
                    mp(k).r = mp(k).r * gscale / (rmin)
                ElseIf mp(k).no = -100 Then
                    mp(k).w = mp(k).w * gscale / (rmin)
                ElseIf mp(k).no <= -101 And mp(k).no >= -150 Then
                    mp(k).w = mp(k).w * gscale / (rmin)
                End If
            Next j
        Next k
        Return 0
        Exit Function
Err_:
        Return 1
    End Function
    ''' <summary>
    ''' Number of points stored in gp: the count for ordinary shapes, 0 for skipped rows, and 1 for
    ''' negative types, which keep only an anchor.
    ''' </summary>
    Private Function setno(ByVal n As Integer) As Integer
        If n >= 0 Then
            Return n
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Sets colours for each row, shifts points to 0..1000, sorts rows by ord, paints the
    ''' background and optional axes, then draws each row. Returns 1 on any error after setting
    ''' g_message.
    ''' </summary>
    Private Function rep_model() As Integer
        Dim n1 As Double
        Dim j As Integer
        Dim i As Integer
        Dim i1 As Integer
        Dim x11 As Double
        Dim y11 As Double
        Dim x21 As Double
        Dim y21 As Double
        Dim x31 As Double
        Dim y31 As Double
        Dim count As Integer
        Dim avr As Integer
        Dim r1 As Color
        Dim dtmp() As Double
        Dim itmp() As Integer
        Dim retcd As Integer
        On Error GoTo Err_

        For i = 0 To dispno - 1
            If setno(mp(i).no) > 0 Then
                count = 0
                avr = 0
                For j = 0 To setno(mp(i).no) - 1
                    ' count and avr end up holding the centroid x and y in centred logical units;
                    ' they are Integers, so each addition rounds.
                    count = count + mp(i).gp(j).x1
                    avr = avr + mp(i).gp(j).x2
                Next j
                count = CType(count / setno(mp(i).no), Integer)
                avr = CType(avr / setno(mp(i).no), Integer)
                ' forecolormode 0 takes colours from the row's index; 1 and 2 use the centroid y
                ' or x against the y or x axis range; 4 and 6 do the same through set_colpattern;
                ' any other value uses fixed colours.
                If forecolormode = 0 Then
                    If mp(i).no >= 1 And mp(i).no <= 2 Then 'line
                        mp(i).cfl = int_to_color(mp(i).c, 1.0)
                        mp(i).cfs = int_to_color(mp(i).c, 1.0)
                    ElseIf mp(i).no > 2 Then
                        r1 = int_to_color(mp(i).c, 1.0)
                        ' paint 1 uses a translucent fill with an outline from int_to_color at
                        ' 0.5; paint 2 uses the translucent colour for both; any other value gives
                        ' a fully transparent fill with an outline only.
                        If mp(i).paint = 1 Then '塗後線
                            ' A trans outside 0..1 gives an alpha outside 0..255, which FromArgb
                            ' rejects, sending control to Err_.
                            mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                            mp(i).cfl = int_to_color(mp(i).c, 0.5)
                        ElseIf mp(i).paint = 2 Then '塗後線=0
                            mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                            mp(i).cfl = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                        Else
                            mp(i).cfs = Color.FromArgb(0, r1.R, r1.G, r1.B)
                            mp(i).cfl = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                        End If
                    ElseIf mp(i).no = -1 Then
                        mp(i).cfs = int_to_color(mp(i).c, 1.0)
                        If mp(i).paint = 1 Then
                            mp(i).cfl = int_to_color(mp(i).c, 0.5)
                        Else
                            mp(i).cfl = int_to_color(mp(i).c, 1.0)
                        End If
                    ElseIf mp(i).no = -2 Then
                        r1 = int_to_color(mp(i).c, 1.0)
                        If mp(i).paint = 1 Then '塗後線
                            mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                            mp(i).cfl = int_to_color(mp(i).c, 0.5)
                        ElseIf mp(i).paint = 2 Then '塗後線=0
                            mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                            mp(i).cfl = int_to_color(mp(i).c, 1.0)
                        Else
                            mp(i).cfs = Color.FromArgb(0, r1.R, r1.G, r1.B)
                            mp(i).cfl = int_to_color(mp(i).c, 1.0)
                        End If
                    ElseIf mp(i).no = -99 Then
                        mp(i).cfl = int_to_color(mp(i).c, 1.0)
                    ElseIf mp(i).no <= -101 And mp(i).no >= -150 Then
                        ' For images, cfs holds the colour that is made transparent when ct is 1.
                        mp(i).cfs = int_to_color(mp(i).c, 1.0)
                    End If
                ElseIf forecolormode = 1 Then
                    If mp(i).no >= 1 And mp(i).no <= 2 Then
                        mp(i).cfl = set_rainbow(avr, xmin(1), xmax(1))
                        mp(i).cfs = set_rainbow(avr, xmin(1), xmax(1))
                    Else
                        mp(i).cfl = set_halfrainbow(avr, xmin(1), xmax(1))
                        r1 = set_rainbow(avr, xmin(1), xmax(1))
                        mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                    End If
                ElseIf forecolormode = 2 Then
                    If mp(i).no >= 1 And mp(i).no <= 2 Then
                        mp(i).cfl = set_rainbow(count, xmin(0), xmax(0))
                        mp(i).cfs = set_rainbow(count, xmin(0), xmax(0))
                    Else
                        mp(i).cfl = set_halfrainbow(count, xmin(0), xmax(0))
                        r1 = set_rainbow(count, xmin(0), xmax(0))
                        mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                    End If
                ElseIf forecolormode = 4 Then
                    If mp(i).no >= 1 And mp(i).no <= 2 Then
                        mp(i).cfl = set_colpattern(avr, xmin(1), xmax(1), select_color)
                        mp(i).cfs = set_colpattern(avr, xmin(1), xmax(1), select_color)
                    Else
                        mp(i).cfl = set_halfcolpattern(avr, xmin(1), xmax(1), select_color)
                        r1 = set_colpattern(avr, xmin(1), xmax(1), select_color)
                        mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                    End If
                ElseIf forecolormode = 6 Then
                    If mp(i).no >= 1 And mp(i).no <= 2 Then
                        mp(i).cfl = set_colpattern(count, xmin(0), xmax(0), select_color)
                        mp(i).cfs = set_colpattern(count, xmin(0), xmax(0), select_color)
                    Else
                        mp(i).cfl = set_halfcolpattern(count, xmin(0), xmax(0), select_color)
                        r1 = set_colpattern(count, xmin(0), xmax(0), select_color)
                        mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                    End If
                Else
                    If mp(i).no >= 1 And mp(i).no <= 2 Then 'line
                        mp(i).cfl = Color.Green
                        mp(i).cfs = Color.LightCyan
                    ElseIf mp(i).no > 2 Then
                        mp(i).cfl = Color.Green
                        r1 = Color.LightCyan
                        mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans), r1.R, r1.G, r1.B)
                    ElseIf mp(i).no = -1 Or mp(i).no = -2 Then
                        mp(i).cfl = Color.Green
                        mp(i).cfs = Color.Blue
                    ElseIf mp(i).no = -99 Then
                        mp(i).cfl = Color.Green
                    End If
                End If
            End If
        Next i

        For i = 0 To dispno - 1
            For j = 0 To setno(mp(i).no) - 1
                ' Moves from -500..500 to 0..1000 to match the axis code and the pixel ratios.
                mp(i).gp(j).x1 = mp(i).gp(j).x1 + 500
                mp(i).gp(j).x2 = mp(i).gp(j).x2 + 500
            Next j
        Next i
        ReDim dtmp(0)
        ReDim itmp(0)
        If dispno > 0 Then
            ReDim dtmp(dispno - 1)
            ReDim itmp(dispno - 1)
            For i = 0 To dispno - 1
                If setno(mp(i).no) > 0 Then
                    dtmp(i) = mp(i).ord
                Else
                    ' Rows without points get a very large key so they sort after every drawable
                    ' row.
                    dtmp(i) = 10000000
                End If
                itmp(i) = i
            Next i
            ' The drawing loop below visits mp in the order itmp holds after quick_sort2, so ord
            ' decides which shapes are painted over others.
            retcd = quick_sort2(0, dispno - 1, dtmp, itmp)
            If retcd = 1 Then GoTo Err_
        End If

        mypen.Width = 1
        If backcolormode = 0 Then
            mybrush.Color = System.Drawing.Color.White
        Else
            mybrush.Color = System.Drawing.Color.Black
        End If
        ' Overfills by one pixel on each side to cover the edges.
        gimage.FillRectangle(mybrush, -1, -1, pctGraph.Width + 1, pctGraph.Height + 1)
        ' Xor lets the View menu invert the default given by axis: with axis = 1 and axismode = 0
        ' the axes show, and toggling hides them.
        If (axis = 1) Xor (axismode = 1) Then
            Dim m1 As Double
            Dim m2 As Double
            Dim m3 As Double
            Dim n As Integer

            m1 = xmin(0)
            m2 = xmin(1)
            m3 = xmax(0)
            Dim m4 As Double
            m4 = xmax(1)
            Dim m5 As Double
            Dim m6 As Double
            m5 = xdiv(0)
            m6 = xdiv(1)
            n = Int((m4 - m2) / (m6 - 0.0000001))
            Dim orgxw As Double, orgyw As Double, w1 As Double
            Dim xw As Double, yw As Double
            w1 = 1000
            mypen.Width = 1
            ' When 0 is not strictly inside the x range, the y axis is placed at the left edge;
            ' otherwise, for example with x from -5 to 5, orgxw = 5 / 10 * 1000 = 500.
            If m1 >= -g_err0 Or m3 <= g_err0 Then
                orgxw = 0
            Else
                orgxw = -m1 / (m3 - m1) * gscale
            End If
            If m2 >= -g_err0 Or m4 <= g_err0 Then
                ' When 0 is not inside the y range, the x axis sits at the bottom, at logical
                ' 1000.
                orgyw = 1000
            Else
                orgyw = 1000 - (0 - m2) / (m4 - m2) * gscale
            End If
            mypen.Color = g_color(0)
            ' Ticks start one division above the minimum and stop before the maximum; with 0..10
            ' and a division of 2 they fall at 2, 4, 6 and 8.
            n1 = m1 + m5
            Do While n1 < m3 - g_err0
                xw = (n1 - m1) * gscale / (m3 - m1)
                If keisen = 1 Then
                    mypen.Color = Drawing.Color.LightGray
                    mygx1 = xw * xratio
                    mygy1 = 0 * yratio
                    mygx2 = xw * xratio
                    mygy2 = 1000 * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
                mypen.Color = g_color(0)
                mygx1 = xw * xratio
                mygy1 = orgyw * yratio
                mygx2 = xw * xratio
                ' Tick marks hang 10 logical units below the x axis, with labels starting 15 units
                ' below it.
                mygy2 = (orgyw + 10.0) * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                mysbrush.Color = g_color(0)
                If n1 >= -g_err0 And n1 <= g_err0 Then
                    mygx = (xw + 10) * xratio
                Else
                    ' At zero, or where a tick meets the y axis, the label moves 10 units right so
                    ' it clears the axis; otherwise it is centred under the tick.
                    If orgxw <= xw + g_err0 And orgxw >= xw - g_err0 Then
                        mygx = (xw + 10) * xratio
                    Else
                        If xpimode = 1 Then
                            mygx = xw * xratio - gtextwidth(rep_piexp(n1), myfont.Size) / 2
                        Else
                            mygx = xw * xratio - gtextwidth(Format(n1, repdecimal(n1)), myfont.Size) / 2
                        End If
                    End If
                End If
                mygy = (orgyw + 15) * yratio
                If xpimode = 1 Then
                    gimage.DrawString(rep_piexp(n1), myfont, mysbrush, mygx, mygy)
                Else
                    gimage.DrawString(Format(n1, repdecimal(n1)), myfont, mysbrush, mygx, mygy)
                End If
                n1 = n1 + m5
            Loop

            'orgxwがX軸上の点＝cxm
            Dim cxm As Double
            cxm = orgxw
            Dim y1 As Double
            y1 = m2 + m6
            Do While y1 < m4 - g_err0
                ' y is measured downward from the top, so the minimum is at 1000.
                yw = 1000 - (y1 - m2) * gscale / (m4 - m2)
                If keisen = 1 Then
                    mypen.Color = Drawing.Color.LightGray
                    mygx1 = 0 * xratio
                    mygy1 = yw * yratio
                    mygx2 = w1 * xratio
                    mygy2 = yw * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
                mypen.Color = g_color(0)
                mygx1 = cxm * xratio
                mygy1 = yw * yratio
                mygx2 = (cxm - 10.0) * xratio
                mygy2 = yw * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                mysbrush.Color = g_color(0)
                ' The label's right edge sits 22 units left of the y axis, clearing the 10-unit
                ' tick.
                mygx = (cxm - 22.0) * xratio - gtextwidth(Format(y1, repdecimal(y1)), myfont.Size)
                mygy = yw * yratio - myfont.Height / 2
                If y1 >= -g_err0 And y1 <= g_err0 Then 'X座標の文字"0"に、Y座標の値が重なる場合は、表示しない
                ElseIf orgyw <= yw + g_err0 And orgyw >= yw - g_err0 Then
                ElseIf ypimode = 1 Then
                    gimage.DrawString(rep_piexp(y1), myfont, mysbrush, mygx, mygy)
                Else
                    gimage.DrawString(Format(y1, repdecimal(y1)), myfont, mysbrush, mygx, mygy)
                End If
                y1 = y1 + m6
            Loop
            mypen.Color = g_color(0)
            ' The axis lines are drawn after the grid, so they lie on top of it.
            mygx1 = 0 * xratio
            mygy1 = orgyw * yratio
            mygx2 = 1000 * xratio
            mygy2 = orgyw * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx1 = orgxw * xratio
            mygy1 = 0 * yratio
            mygx2 = orgxw * xratio
            mygy2 = 1000 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        End If

        For i = 0 To dispno - 1
            i1 = itmp(i)
            If mp(i1).no <> 0 Then
                Dim myp() As Point
                ReDim myp(setno(mp(i1).no) - 1)
                For j = 0 To setno(mp(i1).no) - 1
                    ' Converts logical units to pixels, rounding to Integer.
                    myp(j).X = CType(mp(i1).gp(j).x1 * xratio, Integer)
                    myp(j).Y = CType(mp(i1).gp(j).x2 * yratio, Integer)
                Next j
                If mp(i1).no = 1 Then
                    mypen.Color = mp(i1).cfl
                    gimage.DrawRectangle(mypen, myp(0).X, myp(0).Y, 1, 1)
                ElseIf mp(i1).no = 2 Then
                    mypen.Color = mp(i1).cfl
                    ' Widths 0 and 1 give a solid 1-pixel line; -1 gives a 1-pixel 4-4 dash, and
                    ' -2 or below a dash of that absolute width with a 2-2 pattern.
                    If mp(i1).width >= 2 Then
                        mypen.Width = mp(i1).width
                    ElseIf mp(i1).width <= -1 Then
                        mypen.Width = Math.Abs(mp(i1).width)
                        If mypen.Width = 1 Then
                            mypen.DashPattern = dash4_4
                        Else
                            mypen.DashPattern = dash2_2
                        End If
                    End If
                    gimage.DrawLine(mypen, myp(0).X, myp(0).Y, myp(1).X, myp(1).Y)
                    ' mypen is shared by all shapes, so its width and dash are reset after each
                    ' segment.
                    mypen.Width = 1
                    mypen.DashStyle = Drawing2D.DashStyle.Solid
                ElseIf mp(i1).no >= 3 Then
                    mybrush.Color = mp(i1).cfs
                    gimage.FillPolygon(mybrush, myp)
                    mypen.Color = mp(i1).cfl
                    gimage.DrawPolygon(mypen, myp)
                ElseIf mp(i1).no = -99 Then
                    mysbrush.Color = mp(i1).cfl
                    ' Each text item gets its own font at its size, disposed right after use, and
                    ' is centred on its anchor both ways.
                    dispfont = New Font(font_name, mp(i1).fsize, font_style)
                    gimage.DrawString(mp(i1).st, dispfont, mysbrush, myp(0).X - gtextwidth(mp(i1).st, mp(i1).fsize) / 2, myp(0).Y - dispfont.Height / 2)
                    dispfont.Dispose()
                ElseIf mp(i1).no = -1 Then '円データ
                    If mp(i1).r > 0 Then
                        ' Radius is converted with yratio, so circles follow the window height;
                        ' this changes mp only until the next paint rebuilds it.
                        mp(i1).r = mp(i1).r * yratio
                        mybrush.Color = Color.Green
                        Dim path As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
                        path.AddEllipse(myp(0).X - mp(i1).r, myp(0).Y - mp(i1).r, 2 * mp(i1).r, 2 * mp(i1).r)
                        ' Fills with a radial gradient from white at the centre to cfs at the rim.
                        Dim myEllipse As System.Drawing.Drawing2D.PathGradientBrush = New System.Drawing.Drawing2D.PathGradientBrush(path)
                        myEllipse.CenterColor = Color.White
                        Dim myco As Color = mp(i1).cfs
                        Dim mycolor() As Color = {myco}
                        myEllipse.SurroundColors = mycolor
                        gimage.FillPath(myEllipse, path)
                        myEllipse.Dispose()
                        path.Dispose()
                    End If
                ElseIf mp(i1).no = -2 Then '楕円データ
                    If mp(i1).r > 0 Then
                        mp(i1).r = mp(i1).r * yratio
                        mybrush.Color = mp(i1).cfs
                        mypen.Color = mp(i1).cfl
                        Dim rate As Single
                        Dim theta As Single
                        Dim xg As Single
                        Dim yg As Single
                        rate = mp(i1).ratio
                        theta = mp(i1).theta
                        xg = myp(0).X
                        yg = myp(0).Y
                        ' Moves the origin to the centre and rotates by -theta degrees, so
                        ' positive theta turns counterclockwise on a y-down screen; the two calls
                        ' after drawing undo this in reverse order so later shapes draw
                        ' untransformed.
                        gimage.TranslateTransform(xg, yg)
                        gimage.RotateTransform(-theta)
                        gimage.FillEllipse(mybrush, -mp(i1).r, -mp(i1).r * rate, 2 * mp(i1).r, 2 * mp(i1).r * rate)
                        gimage.DrawEllipse(mypen, -mp(i1).r, -mp(i1).r * rate, 2 * mp(i1).r, 2 * mp(i1).r * rate)
                        gimage.RotateTransform(theta)
                        gimage.TranslateTransform(-xg, -yg)
                    End If
                ElseIf mp(i1).no = -100 Then 'イメージの描画
                    Dim xw As Double
                    Dim yw As Double
                    Dim wr As Double
                    Dim hr As Double
                    Dim theta As Double
                    xw = g_bitmap.Width
                    yw = g_bitmap.Height
                    wr = mp(i1).w * xratio
                    ' Height keeps the bitmap's aspect ratio for the requested pixel width.
                    hr = yw * wr / xw
                    theta = mp(i1).theta
                    Dim x0, y0, x1, y1, x2, y2 As Double
                    x0 = -wr / 2
                    y0 = -hr / 2
                    x1 = wr / 2
                    y1 = -hr / 2
                    x2 = -wr / 2
                    y2 = hr / 2
                    '回転変換による表示座標の計算
                    x11 = x0 * Math.Cos(theta) + y0 * Math.Sin(theta) + myp(0).X
                    y11 = -x0 * Math.Sin(theta) + y0 * Math.Cos(theta) + myp(0).Y
                    x21 = x1 * Math.Cos(theta) + y1 * Math.Sin(theta) + myp(0).X
                    y21 = -x1 * Math.Sin(theta) + y1 * Math.Cos(theta) + myp(0).Y
                    x31 = x2 * Math.Cos(theta) + y2 * Math.Sin(theta) + myp(0).X
                    y31 = -x2 * Math.Sin(theta) + y2 * Math.Cos(theta) + myp(0).Y
                    ' DrawImage takes the upper-left, upper-right and lower-left corners and fits
                    ' the image into that parallelogram.
                    Dim myp1() As Point = {New Point(x11, y11), New Point(x21, y21), New Point(x31, y31)}
                    gimage.DrawImage(g_bitmap, myp1)
                ElseIf mp(i1).no <= -101 And mp(i1).no >= -150 Then '画面に、画像ファイルを描画
                    Dim xw As Double
                    Dim yw As Double
                    Dim wr As Double
                    Dim hr As Double
                    Dim theta As Double
                    Dim xm As Integer
                    ' Codes -101..-150 select g_image indices 0..49; for example, -103 selects
                    ' g_image(2).
                    xm = Math.Abs(mp(i1).no) - 100
                    xw = g_image(xm - 1).Width
                    yw = g_image(xm - 1).Height
                    wr = mp(i1).w * xratio
                    hr = yw * wr / xw
                    theta = mp(i1).theta
                    Dim x0, y0, x1, y1, x2, y2, a1, b1 As Double
                    x0 = -wr / 2
                    y0 = -hr / 2
                    x1 = wr / 2
                    y1 = -hr / 2
                    x2 = -wr / 2
                    y2 = hr / 2
                    Dim col1 As Color
                    '回転変換による表示座標の計算
                    a1 = x0 * Math.Cos(theta) + y0 * Math.Sin(theta) + myp(0).X
                    b1 = -x0 * Math.Sin(theta) + y0 * Math.Cos(theta) + myp(0).Y
                    x11 = a1
                    y11 = b1
                    x21 = x1 * Math.Cos(theta) + y1 * Math.Sin(theta) + myp(0).X
                    y21 = -x1 * Math.Sin(theta) + y1 * Math.Cos(theta) + myp(0).Y
                    x31 = x2 * Math.Cos(theta) + y2 * Math.Sin(theta) + myp(0).X
                    y31 = -x2 * Math.Sin(theta) + y2 * Math.Cos(theta) + myp(0).Y
                    Dim myp1() As Point = {New Point(x11, y11), New Point(x21, y21), New Point(x31, y31)}
                    If mp(i1).ct = 1 Then
                        col1 = mp(i1).cfs
                        Dim bmpw As System.Drawing.Bitmap
                        ' Makes cfs transparent on a copy, so the shared g_image entry is left
                        ' unchanged; the copy is disposed after drawing.
                        bmpw = New Bitmap(g_image(xm - 1))
                        bmpw.MakeTransparent(col1)
                        gimage.DrawImage(bmpw, myp1)
                        bmpw.Dispose()
                    Else
                        gimage.DrawImage(g_image(xm - 1), myp1)
                    End If
                End If
            End If
        Next i

        Return 0
        Exit Function
Err_:
        g_message = "関数グラフの描画に問題があります。(rep_model)"
        Return 1
    End Function

    Private Sub M_F_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Save.Click
        Dim s As String

        On Error GoTo Err_

        ' Forces one paint into a new bitmap so pctGraph.Image holds the current drawing before
        ' saving.
        copymode = 1
        Me.Refresh()
        SaveFileDialog1.Filter = "ビットマップファイル(*.bmp)|*.bmp|JPEGファイル(*.jpg)|*.jpg|GIFファイル(*.gif)|*.gif|PNGファイル(*.png)|*.png|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            s = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If

        If s <> "" Then
            ' The format comes only from the last three characters, compared without regard to
            ' case; a name ending in "jpeg" ends in "PEG" and is refused.
            If UCase(SRight(s, 3)) = "JPG" Then
                pctGraph.Image.Save(s, System.Drawing.Imaging.ImageFormat.Jpeg)
            ElseIf UCase(SRight(s, 3)) = "GIF" Then
                pctGraph.Image.Save(s, System.Drawing.Imaging.ImageFormat.Gif)
            ElseIf UCase(SRight(s, 3)) = "BMP" Then
                pctGraph.Image.Save(s, System.Drawing.Imaging.ImageFormat.Bmp)
            ElseIf UCase(SRight(s, 3)) = "PNG" Then
                pctGraph.Image.Save(s, System.Drawing.Imaging.ImageFormat.Png)
            Else
                MsgBox("このファイル形式での保存はできません。", MsgBoxStyle.Exclamation)
            End If
        End If
        Exit Sub

Err_:
        ' Any exception while saving, including a failure to write, lands here and shows the
        ' chosen path.
        MsgBox(s + "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub M_F_eXit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_eXit.Click
        ' Disposing raises Disposed, which clears g_frmView2D.
        Me.Dispose()
    End Sub

    Private Sub M_E_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Copy.Click
        copymode = 1
        pctGraph.Refresh()
        ' Relies on pctGraph's own forced repaint; without copymode = 1, pctGraph.Image may be
        ' Nothing or an older drawing.
        System.Windows.Forms.Clipboard.SetDataObject(pctGraph.Image)
    End Sub
    ''' <summary>
    ''' Copies the local table to the result-grid globals with the same inclusive bounds, then
    ''' replaces any open result grid with a new one created after the copy.
    ''' </summary>
    Private Sub M_E_Data_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Data.Click
        Dim i, j As Integer

        On Error GoTo Err_

        g_resgridrow = graphrow2D
        g_resgridcol = graphcol2D
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To g_resgridrow
            For j = 0 To g_resgridcol
                g_resgriddata(i, j) = graphdata2D(i, j)
            Next j
        Next i
        g_resgridcaption = "描画データ"

        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        Exit Sub

Err_:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Only axismode changes; whether the axes show also depends on axis.
    ''' </summary>
    Private Sub M_V_Axis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_V_Axis.Click
        If axismode = 0 Then
            axismode = 1
        Else
            axismode = 0
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub M_C_IColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_C_IColor.Click
        forecolormode = 0
        pctGraph.Refresh()
    End Sub

    Private Sub M_C_Xaxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_C_Xaxis.Click
        ' Mode 2 colours shapes by the centroid x, mode 1 by the centroid y.
        forecolormode = 2
        pctGraph.Refresh()
    End Sub

    Private Sub M_C_Yaxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_C_Yaxis.Click
        forecolormode = 1
        pctGraph.Refresh()
    End Sub

    Private Sub M_C_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_C_Back.Click
        If backcolormode = 0 Then
            backcolormode = 1
        Else
            backcolormode = 0
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_Edge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_V_Edge.Click
    End Sub
    ''' <summary>
    ''' Recreates the label font and disposes the old one; Resize can run before Load has set
    ''' myfont, hence the Nothing check. The ratios are recomputed so the 1000-unit square always
    ''' fills the client area.
    ''' </summary>
    Private Sub frmView2D_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error GoTo Err_

        Dim oldfont As System.Drawing.Font = myfont
        myfont = New System.Drawing.Font(font_name, font_size, font_style)
        If oldfont IsNot Nothing Then oldfont.Dispose()
        pctGraph.Left = 0
        pctGraph.Top = 0
        pctGraph.Width = Me.ClientRectangle.Width
        pctGraph.Height = Me.ClientRectangle.Height
        Me.Text = g_2Dgraphcaption + " (" + Format(pctGraph.Width, "") + "," + Format(pctGraph.Height, "") + ")"
        gscale = 1000
        xratio = pctGraph.Width / 1000
        yratio = pctGraph.Height / 1000
        xyratio = pctGraph.Height / pctGraph.Width
        Me.Refresh()

        Exit Sub
Err_:
    End Sub


    ''' <summary>
    ''' Same drawing as pctGraph_Paint, but the Graphics made for the copy bitmap is disposed
    ''' afterwards; e.Graphics belongs to the event and is never disposed.
    ''' </summary>
    Private Sub pctGraph_Paint1(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctGraph.Paint
        Dim returncd As Integer
        On Error GoTo Err_

        gimage = e.Graphics
        If copymode = 1 Then
            Dim mybit As New Bitmap(pctGraph.Width, pctGraph.Height)
            pctGraph.Image = mybit
            gimage = Graphics.FromImage(pctGraph.Image)
            copymode = 0
        End If

        mybrush.Color = Color.White
        gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
        gimage.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        returncd = disp_model2d_new()
        If returncd = 1 Then GoTo Err_

        ' Disposes only the bitmap Graphics made when copymode was 1.
        If gimage IsNot e.Graphics Then gimage.Dispose()
        Exit Sub
Err_:
        If gimage IsNot e.Graphics Then gimage.Dispose()
    End Sub


End Class
