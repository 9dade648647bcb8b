' Draws two kinds of pictures on the shared bitmap g_bmp: escape-time images of complex dynamical
' systems, and recursive line-and-polygon fractals described by a command table. For complex
' systems, cmdComplex_Click maps each pixel to a complex number and asks mandel, julia, bship,
' muser or juser for a signed code. set_color(mode, c) turns that code into a colour, and each
' finished image and its region are kept in a 20-slot history ring that cmdBack and cmdForward
' walk. For recursive fractals, cmdRecursive_Click loads commands from the grid or the text
' editor, koch2D expands them level by level into the element list mp, set_maxmin measures the
' result and rep_picture scales it onto the bitmap. The attractor caches zd1/zd2 and their counts
' nz1/nz2 persist across pixels and drawings, and are cleared whenever the system or its
' parameters change.
Option Compare Text
Imports System.Math
Imports System.Drawing
Public Class frmFractal2D
    ''' <summary>
    ''' Element list filled by koch2D and painted by rep_picture; only the first nc entries are
    ''' valid. The no field selects the shape: 2 is a line, 3 to 6 a filled regular polygon with
    ''' that many vertices, 99 a filled circle whose diameter is r.
    ''' </summary>
    Private mp() As MPoint2D
    Private nfunc As Integer
    Private nf As Integer
    Private ps() As Double
    Private nrepeat As Integer
    ''' <summary>
    ''' Deepest recursion level, read from txtOrder. koch2D stops at level nfractal+1, and FRAC,
    ''' FRACC and GOF emit lines only at level nfractal.
    ''' </summary>
    Private nfractal As Integer

    ''' <summary>
    ''' Plot bounds shared by both drawing modes. For complex systems they are the current view
    ''' region in the complex plane; after cmdRecursive_Click they are the bounding box of mp
    ''' computed by set_maxmin.
    ''' </summary>
    Private xmax As Double
    Private xmin As Double
    Private ymax As Double
    Private ymin As Double
    ''' <summary>
    ''' Centre, extents and the larger extent of a recursive drawing. rep_picture divides both axes
    ''' by maxrange, so the figure keeps its aspect ratio.
    ''' </summary>
    Private xmed As Double
    Private ymed As Double
    Private xrange As Double
    Private yrange As Double
    Private maxrange As Double

    ''' <summary>
    ''' Graphics on g_bmp, disposed and recreated each time cmdComplex_Click or cmdRecursive_Click
    ''' allocates a new g_bmp.
    ''' </summary>
    Private gimage As Graphics
    ''' <summary>
    ''' Shared by the complex-plot frame and the recursive line drawing; rep_picture changes its
    ''' width and restores it to 1 afterwards.
    ''' </summary>
    Private mypen As Pen = New Pen(Color.Black)
    Private mybrush As SolidBrush = New SolidBrush(Color.White)
    Private myfont As Font = New Font("ＭＳ ゴシック", 9, FontStyle.Regular)
    Private strformat As StringFormat = New StringFormat

    ''' <summary>
    ''' Index of the chosen system in cmbSelect: 0-3 Mandelbrot-type sets, 4-7 the matching
    ''' Julia-type sets in the same order, 8 the burning-ship variant, 9-10 inverse-iteration
    ''' drawings by julia2, 11-12 formulas typed by the user.
    ''' </summary>
    Private selmode As Integer

    ''' <summary>
    ''' Point or direction vector in the plane; x1 is the horizontal and x2 the vertical coordinate.
    ''' </summary>
    Structure GPoint2D
        Dim x1 As Double
        Dim x2 As Double
    End Structure

    ''' <summary>
    ''' One drawable element. no is the vertex count (2 line, 3-6 polygon, 99 circle), c the colour
    ''' number reduced Mod 16 when painted, r the circle diameter, and gp the vertices or the single
    ''' circle centre.
    ''' </summary>
    Structure MPoint2D
        Dim no As Integer
        Dim c As Integer
        Dim r As Double
        Dim gp() As GPoint2D
    End Structure

    ''' <summary>
    ''' Complex-plane bounds of one history image, so stepping back or forward restores the region
    ''' and a later zoom maps its rectangle correctly.
    ''' </summary>
    Structure RegionData
        Dim xmin As Double
        Dim xmax As Double
        Dim ymin As Double
        Dim ymax As Double
    End Structure
    Private rdata() As RegionData

    ''' <summary>
    ''' Zoom rectangle in viewer pixels that was selected on a history image, stored so the viewer
    ''' can show it again when the user steps back to that image.
    ''' </summary>
    Structure VarData
        Dim left As Single
        Dim top As Single
        Dim width As Single
        Dim height As Single
    End Structure
    Private vdata() As VarData
    ''' <summary>
    ''' History counters grow without bound and are mapped to slots with Mod maxhier. Valid entries
    ''' run from starthier to endhier, currenthier is the image on display, and -1 means no image
    ''' yet.
    ''' </summary>
    Private currenthier As Integer
    Private starthier As Integer
    Private endhier As Integer
    Private maxhier As Integer
    Private scmode() As Integer

    Private bmpsize As Integer
    ''' <summary>
    ''' One bitmap copy per history slot, owned by this form; it is disposed when its slot is
    ''' overwritten and when the form is disposed.
    ''' </summary>
    Private pbmp() As Bitmap

    ''' <summary>
    ''' gsize is the bitmap edge. For complex plots it includes an edsize margin on every side for
    ''' the frame and axis labels, leaving dsize = gsize - 2*edsize pixels of plot.
    ''' </summary>
    Private gsize As Integer
    Private edsize As Integer
    Private dsize As Integer

    ''' <summary>
    ''' Iteration cap taken from txtMaxlimit. It is also the offset that separates periodic-orbit
    ''' codes (above maxlimit) from convergence codes (1..maxlimit) in set_color.
    ''' </summary>
    Private maxlimit As Integer
    ''' <summary>
    ''' Parallel arrays per draw command: faction holds the command word and paramv its evaluated
    ''' parameter. params keeps the raw text when paramrnd is 1, meaning the text contains RND and
    ''' is re-evaluated at every use.
    ''' </summary>
    Private params() As String
    Private paramv() As Double
    ''' <summary>
    ''' Heading, pen position and orientation saved per recursion level by SEPARATE and restored by
    ''' RETURN; sized nfractal+1 so a level number indexes them directly.
    ''' </summary>
    Private gdp() As GPoint2D
    Private gps() As GPoint2D
    Private gndeg() As Integer
    Private tdeg() As Double
    Private pdeg() As Double
    Private dratio() As Double
    Private faction() As String

    Private paramrnd() As Integer
    Private ndraw As Integer
    Private maxelement As Integer
    ''' <summary>
    ''' Unit direction of the initial segment; RESET and START restore the heading to it.
    ''' </summary>
    Private startdp As GPoint2D
    Private startdn As GPoint2D
    Private gtablerow As Integer
    Private gtablecol As Integer
    ''' <summary>
    ''' Command table with header row 0 and 1-based data rows; column 1 is the command, column 2 the
    ''' parameter, column 0 is not read.
    ''' </summary>
    Private gtable(,) As String
    ''' <summary>
    ''' Count of filled entries in mp; koch2D and the CONNECT pass append at this index.
    ''' </summary>
    Private nc As Integer
    Private theta As Double
    Private phi As Double
    ''' <summary>
    ''' Set by the CFIX, DREP and CONNECT declarations. CFIX centres polygons and circles on the pen
    ''' position, DREP reads polygon ratios as circumscribed-circle diameters, and CONNECT joins
    ''' gaps between elements with lines of colour connectcno.
    ''' </summary>
    Private cfixmode As Integer
    Private drepmode As Integer
    Private connectcno As Integer

    ''' <summary>
    ''' Sixteen-colour palettes: mycolor for recursive drawings, mycolor1 for points converging to a
    ''' fixed point, mycolor2 for bounded orbits that do not converge, mycolor3 for escaping points.
    ''' </summary>
    Private mycolor() As Color
    Private mycolor1() As Color
    Private mycolor2() As Color
    Private mycolor3() As Color
    Private currentcolor As Color

    ''' <summary>
    ''' limit1 is the squared step length below which an orbit counts as converged, and the base of
    ''' the looser 100*limit1 match tolerance. limit2 is the squared modulus at or above which an
    ''' orbit counts as escaped.
    ''' </summary>
    Private limit1 As Double
    Private limit2 As Double
    ''' <summary>
    ''' Up to 16 attracting fixed points (zd1) and cycle points (zd2) found so far by julia and
    ''' juser; nz1 and nz2 count them. The order of discovery decides each attractor's colour, so
    ''' the caches must be emptied when the system or its parameters change.
    ''' </summary>
    Private zd1(15) As complex
    Private zd2(15) As complex
    Private nz1 As Integer
    Private nz2 As Integer

    ''' <summary>
    ''' Complex value from txtRInit/txtIInit. It is the orbit's starting point for the M-type sets
    ''' and bship, and the constant c for the J-type sets and julia2.
    ''' </summary>
    Private zparam As complex

    ''' <summary>
    ''' Attaches the form to the MDI analysis window and shows it as soon as it is constructed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Disposes every history bitmap still held and clears the global reference to this form.
    ''' </summary>
    Private Sub frmFractal2D_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Dim i As Integer
        For i = 0 To maxhier - 1
            If Not IsNothing(pbmp(i)) Then pbmp(i).Dispose()
        Next i
        g_frmFractal2D = Nothing

    End Sub

    ''' <summary>
    ''' Places the form at the top right of the MDI parent, fills the size, palette and system
    ''' lists, and sets up an empty 20-slot history.
    ''' </summary>
    Private Sub frmFractal2D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        g_repscope = 0

        cmbSize.Items.Clear()
        cmbSize.Items.Add("400X400")
        cmbSize.Items.Add("500X500")
        cmbSize.Items.Add("600X600")
        cmbSize.Items.Add("700X700")
        cmbSize.Items.Add("800X800")
        cmbSize.Items.Add("900X900")
        cmbSize.Text = "400X400"
        ' Thirty-pixel margin around complex plots, holding the frame and the axis labels.
        edsize = 30

        currentcolor = Color.Black
        ColorDialog1.Color = currentcolor

        maxhier = 20
        ' An empty history: endhier of -1 makes the first drawing land in slot 0.
        currenthier = -1
        starthier = 0
        endhier = -1
        ReDim rdata(maxhier - 1)
        ReDim vdata(maxhier - 1)
        ReDim pbmp(maxhier - 1)
        ReDim scmode(maxhier - 1)

        ReDim mycolor(15)
        ReDim mycolor1(15)
        ReDim mycolor2(15)
        ReDim mycolor3(15)
        Dim i As Integer

        cmbColor.Items.Clear()
        For i = 0 To g_maxcolor - 1
            cmbColor.Items.Add(g_colorname(i))
        Next i
        ' Setting Text to an item in the list selects that item, which raises SelectedIndexChanged
        ' and loads the matching palette through set_color.
        cmbColor.Text = cmbColor.Items(0)

        cmbColor1.Items.Clear()
        For i = 0 To g_maxcolor - 1
            cmbColor1.Items.Add(g_colorname(i))
        Next i
        cmbColor1.Text = cmbColor1.Items(g_maxcolor - 2)

        cmbColor2.Items.Clear()
        For i = 0 To g_maxcolor - 1
            cmbColor2.Items.Add(g_colorname(i))
        Next i
        cmbColor2.Text = cmbColor2.Items(g_maxcolor - 2)

        cmbColor3.Items.Clear()
        For i = 0 To g_maxcolor - 1
            cmbColor3.Items.Add(g_colorname(i))
        Next i
        cmbColor3.Text = cmbColor3.Items(2)

        cmbSelect.Items.Clear()
        cmbSelect.Items.Add("マンデルブロ集合 [z^n+c]")
        cmbSelect.Items.Add("M集合 [c*z*(1-z^n)]")
        cmbSelect.Items.Add("M集合 [c*z*(1-1/z^n)]")
        cmbSelect.Items.Add("M集合 [z^n*(z-c)/(1-adj(c)*z)]")

        cmbSelect.Items.Add("充填ジュリア集合 [z^n+c]")
        cmbSelect.Items.Add("J集合 [c*z*(1-z^n)]")
        cmbSelect.Items.Add("J集合 [c*z*(1-1/z^n)]")
        cmbSelect.Items.Add("J集合 [z^n*(z-c)/(1-adj(c)*z)]")

        cmbSelect.Items.Add("バーニングシップ(-IM Part)")
        cmbSelect.Items.Add("∞遠引力圏 [c*(z-1/z)]")
        cmbSelect.Items.Add("∞遠引力圏 [z*(z-c)/(1-adj(c)*z)]")

        cmbSelect.Items.Add("ユーザー定義M集合（遅い）")
        cmbSelect.Items.Add("ユーザー定義J集合（遅い）")

        ' Selecting this item raises cmbSelect_SelectedIndexChanged, which fills in the defaults
        ' for system 0.
        cmbSelect.Text = "マンデルブロ集合 [z^n+c]"
        selmode = 0

    End Sub

    ''' <summary>
    ''' Maps an iteration code to a colour, each group cycling through 16 entries. For example, with
    ''' maxlimit 1000: c = -3 (escaped at step 3) gives mycolor3(2), c = 1005 gives mycolor2(4), and
    ''' c = 20 gives mycolor1(3). An error while indexing a palette gives black.
    ''' </summary>
    Private Function set_color(ByVal mode As Integer, ByVal c As Integer) As Color
        On Error GoTo ErrorHandler
        If mode = 0 Then
            If c < 0 Then
                Return mycolor3(Int(-c - 1) Mod 16)
            ElseIf c > maxlimit Then
                Return mycolor2(Int(Int(c - maxlimit - 1) Mod 16))
            ElseIf c > 0 Then
                Return mycolor1(Int(Int(c - 1) Mod 16))
            End If
        End If
        ' Code 0, or any mode other than 0, returns the default Color value.
        Return Nothing
ErrorHandler:
        Return Color.Black
    End Function

    ''' <summary>
    ''' Renders the selected complex system pixel by pixel into a new bitmap with a labelled frame.
    ''' It then appends the image and its region to the history ring and opens a fresh viewer on it.
    ''' </summary>
    Private Sub cmdComplex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdComplex.Click
        Dim i, j, k As Integer
        Dim xx, yy As Double
        Dim xmin0, xmax0, ymin0, ymax0 As Double
        Dim mcolor As Color
        Dim srcbmp As Bitmap
        Dim destbmp As Bitmap
        Dim ipic As Integer
        Dim ichange As Integer

        ' These fields are read before the loops because the iteration functions take maxlimit,
        ' limit1 and limit2 from them rather than from the text boxes.
        maxlimit = Val(txtMaxlimit.Text)
        limit1 = Val(txtLimit1.Text)
        limit2 = Val(txtLimit2.Text)
        ' Each size adds 60 pixels for the two edsize margins; 400X400 gives gsize 460 and dsize
        ' 400.
        If cmbSize.Text = "400X400" Then
            gsize = 460
        ElseIf cmbSize.Text = "500X500" Then
            gsize = 560
        ElseIf cmbSize.Text = "600X600" Then
            gsize = 660
        ElseIf cmbSize.Text = "700X700" Then
            gsize = 760
        ElseIf cmbSize.Text = "800X800" Then
            gsize = 860
        ElseIf cmbSize.Text = "900X900" Then
            gsize = 960
        End If
        dsize = gsize - 2 * edsize
        g_bmp = New Bitmap(gsize, gsize)
        If Not IsNothing(gimage) Then gimage.Dispose()
        gimage = Graphics.FromImage(g_bmp)

        Dim xamax As Double = 2
        Dim xamin As Double = -2
        Dim yamax As Double = 2
        Dim yamin As Double = -2
        mybrush.Color = Color.White
        gimage.FillRectangle(mybrush, 0, 0, gsize, gsize)

        ' When the previous viewer has a zoom rectangle (scopemode 1), the new region is that
        ' rectangle converted from viewer pixels to plane coordinates of the previous region.
        ' Viewer rows grow downward, so y is measured down from ymax.
        If Not IsNothing(g_frmViewPicture) Then
            If g_frmViewPicture.scopemode = 1 Then
                ' Example: viewer width 460, previous x range -2..2, rectangle left 130 and width
                ' 100 give xamin = -2 + 100/400*4 = -1 and xamax = -2 + 200/400*4 = 0.
                xamin = xmin + (g_frmViewPicture.vdata.left - edsize) / (g_frmViewPicture.pctGraph.Width - 2 * edsize) * (xmax - xmin)
                xamax = xmin + (g_frmViewPicture.vdata.left + g_frmViewPicture.vdata.width - edsize) / (g_frmViewPicture.pctGraph.Width - 2 * edsize) * (xmax - xmin)
                yamin = ymax - (g_frmViewPicture.vdata.top + g_frmViewPicture.vdata.height - edsize) / (g_frmViewPicture.pctGraph.Height - 2 * edsize) * (ymax - ymin)
                yamax = ymax - (g_frmViewPicture.vdata.top - edsize) / (g_frmViewPicture.pctGraph.Height - 2 * edsize) * (ymax - ymin)
                xmin = xamin
                xmax = xamax
                ymin = yamin
                ymax = yamax
                txtXMin.Text = Format(xmin, "")
                txtXMax.Text = Format(xmax, "")
                txtYMin.Text = Format(ymin, "")
                txtYMax.Text = Format(ymax, "")
            Else
                ' Without a zoom rectangle, the region comes from the text boxes when the axis box
                ' is checked; otherwise it is the default square -2..2.
                If chk2DAxis.Checked Then
                    xmin = Val(txtXMin.Text)
                    xmax = Val(txtXMax.Text)
                    ymin = Val(txtYMin.Text)
                    ymax = Val(txtYMax.Text)
                Else
                    xmin = xamin
                    xmax = xamax
                    ymin = yamin
                    ymax = yamax
                End If
            End If
        Else
            If chk2DAxis.Checked Then
                xmin = Val(txtXMin.Text)
                xmax = Val(txtXMax.Text)
                ymin = Val(txtYMin.Text)
                ymax = Val(txtYMax.Text)
            Else
                xmin = xamin
                xmax = xamax
                ymin = yamin
                ymax = yamax
            End If
        End If

        mybrush.Color = Color.White
        gimage.FillRectangle(mybrush, 0, 0, gsize, gsize)
        ' Draws the frame around the plot area, then the four bounds as labels; the two y labels
        ' are drawn as vertical text.
        gimage.DrawRectangle(mypen, edsize, edsize, gsize - 2 * edsize, gsize - 2 * edsize)

        mybrush.Color = Color.Black

        strformat.FormatFlags = StringFormatFlags.DirectionVertical
        Dim stext As String = Format(xmin, "")
        gimage.DrawString(stext, myfont, mybrush, edsize, gsize - edsize + 5)
        stext = Format(xmax, "")
        gimage.DrawString(stext, myfont, mybrush, gsize - edsize - gtextwidth(stext, 9), gsize - edsize + 5)
        stext = Format(ymin, "")
        gimage.DrawString(stext, myfont, mybrush, edsize - myfont.Height - 5, gsize - edsize - gtextwidth(stext, 9), strformat)
        stext = Format(ymax, "")
        gimage.DrawString(stext, myfont, mybrush, edsize - myfont.Height - 5, edsize, strformat)

        Dim xx0, yy0, k0, k1, k2 As Double
        ' The start value is read through set_exp and valexp here, while selmode 10 reads the same
        ' boxes with Val.
        zparam.x = valexp(0, set_exp(txtRInit.Text))
        zparam.y = valexp(0, set_exp(txtIInit.Text))

        ' Columns i and rows j both run 0..dsize inclusive, so each axis gets dsize+1 samples and
        ' the last sample lands exactly on xmax/ymax. Row j is drawn upward from the bottom
        ' margin, so the imaginary axis points up.
        If (selmode >= 0) And (selmode <= 8) Then
            For i = 0 To dsize
                For j = 0 To dsize
                    xx = xmin + i / dsize * (xmax - xmin)
                    yy = ymin + j / dsize * (ymax - ymin)
                    If (selmode >= 0) And (selmode <= 3) Then
                        ichange = mandel(selmode, xx, yy)
                        ' Code 0 is the iteration functions' error signal; their handlers have
                        ' already put the reason in g_message.
                        If ichange = 0 Then GoTo ErrorHandler
                        mcolor = set_color(0, ichange)
                        mybrush.Color = mcolor
                        gimage.FillRectangle(mybrush, edsize + i, gsize - edsize - j, 1, 1)
                    ElseIf (selmode >= 4) And (selmode <= 7) Then
                        ' selmode 4..7 map to julia modes 0..3, the same maps as the M-type
                        ' entries in the same order.
                        ichange = julia(selmode - 4, xx, yy)
                        If ichange = 0 Then GoTo ErrorHandler
                        mcolor = set_color(0, ichange)
                        mybrush.Color = mcolor
                        gimage.FillRectangle(mybrush, edsize + i, gsize - edsize - j, 1, 1)
                    ElseIf selmode = 8 Then
                        ichange = bship(0, xx, yy)
                        If ichange = 0 Then GoTo ErrorHandler
                        mcolor = set_color(0, ichange)
                        mybrush.Color = mcolor
                        gimage.FillRectangle(mybrush, edsize + i, gsize - edsize - j, 1, 1)
                    End If
                Next j
                ' The progress bar is updated only every 10 columns.
                If i Mod 10 = 0 Then
                    pgbRun.Value = i / dsize * 100
                End If
            Next i
            pgbRun.Value = 0
        ElseIf selmode = 9 Then
            ' julia2 plots its own points, so there is no per-pixel pass for this system.
            julia2(0, 0, 0, 0)
        ElseIf selmode = 10 Then
            ' System 10 starts julia2 in mode 1 from cinv(cbar(c)), where c is read from the text
            ' boxes with Val.
            Dim c0 As complex
            c0.x = Val(txtRInit.Text)
            c0.y = Val(txtIInit.Text)
            c0 = cinv(cbar(c0))
            julia2(0, 1, c0.x, c0.y)
        ElseIf selmode = 11 Then
            For i = 0 To dsize
                For j = 0 To dsize
                    xx = xmin + i / dsize * (xmax - xmin)
                    yy = ymin + j / dsize * (ymax - ymin)
                    ichange = muser(xx, yy)
                    If ichange = 0 Then GoTo ErrorHandler
                    mcolor = set_color(0, ichange)
                    mybrush.Color = mcolor
                    gimage.FillRectangle(mybrush, edsize + i, gsize - edsize - j, 1, 1)
                Next j
                If i Mod 10 = 0 Then
                    pgbRun.Value = i / dsize * 100
                End If
            Next i
            pgbRun.Value = 0
        ElseIf selmode = 12 Then
            For i = 0 To dsize
                For j = 0 To dsize
                    xx = xmin + i / dsize * (xmax - xmin)
                    yy = ymin + j / dsize * (ymax - ymin)
                    ichange = juser(xx, yy)
                    If ichange = 0 Then GoTo ErrorHandler
                    mcolor = set_color(0, ichange)
                    mybrush.Color = mcolor
                    gimage.FillRectangle(mybrush, edsize + i, gsize - edsize - j, 1, 1)
                Next j
                If i Mod 10 = 0 Then
                    pgbRun.Value = i / dsize * 100
                End If
            Next i
            pgbRun.Value = 0
        End If

        '   再描画
        ipic = currenthier Mod maxhier
        ' ipic is the slot of the image shown before this one, the image the zoom rectangle was
        ' drawn on. With an empty history currenthier is -1, and VB's Mod keeps the sign, so ipic
        ' is -1 and the ipic >= 0 test below skips it. The new image is appended after endhier
        ' even if the user had stepped back.
        endhier = endhier + 1
        currenthier = endhier
        ' Once more than maxhier images exist, the oldest is dropped. With maxhier 20, endhier 20
        ' reuses slot 0 and starthier becomes 1.
        If endhier >= starthier + maxhier Then
            starthier = starthier + 1
        End If
        j = endhier Mod maxhier
        If Not IsNothing(pbmp(j)) Then pbmp(j).Dispose()
        ' A separate bitmap is stored so that later drawing into g_bmp does not change the history
        ' entry.
        pbmp(j) = New Bitmap(g_bmp)
        rdata(j).xmin = xmin
        rdata(j).xmax = xmax
        rdata(j).ymin = ymin
        rdata(j).ymax = ymax
        ' The new image has no zoom rectangle yet; the rectangle that led to it is recorded on the
        ' parent slot ipic below.
        scmode(j) = 0
        If Not IsNothing(g_frmViewPicture) Then
            If g_frmViewPicture.scopemode = 1 And ipic >= 0 Then
                scmode(ipic) = 1
                vdata(ipic).left = g_frmViewPicture.vdata.left
                vdata(ipic).top = g_frmViewPicture.vdata.top
                vdata(ipic).width = g_frmViewPicture.vdata.width
                vdata(ipic).height = g_frmViewPicture.vdata.height
            End If
        End If

        ' A new viewer is created for every image, sized to the bitmap plus fixed 16 and 37 pixel
        ' allowances.
        If Not IsNothing(g_frmViewPicture) Then g_frmViewPicture.Dispose()
        g_frmViewPicture = New frmViewPicture
        g_frmViewPicture.pctGraph.SizeMode = PictureBoxSizeMode.Normal
        g_frmViewPicture.Width = gsize + 16
        g_frmViewPicture.Height = gsize + 37
        If chkRect.Checked Then
            g_frmViewPicture.rectmode = 1
        Else
            g_frmViewPicture.rectmode = 0
        End If

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Classifies one parameter c = rpart + i*ipart by iterating from zparam with the map chosen by
    ''' mode: 0 z^p+c, 1 c*z*(1-z^p), 2 c*(z-(1/z)^(p-1)), 3 z^p*(z-c)/(1-cbar(c)*z). It returns
    ''' -(n+1) when |z|^2 reaches limit2 at step n, and n+1 when a step is shorter than the square
    ''' root of limit1. Orbits that do neither get a code above maxlimit; errors return 0.
    ''' </summary>
    Private Function mandel(ByVal mode As Integer, ByVal rpart As Double, ByVal ipart As Double) As Integer
        On Error GoTo ErrorHandler
        Dim n, i, j As Integer
        Dim x0, y0, x1, y1, dx, dy As Double
        Dim z0, z1, z2, zc, zone As complex
        Dim mlimit As Integer
        Dim dm As Double
        Dim p As Integer

        mlimit = maxlimit
        p = Val(txtPow.Text)

        z0.x = rpart
        z0.y = ipart
        z1 = zparam
        zone.x = 1
        zone.y = 0
        ' Orbit history, read only by the looser period search used when chkLim2 is clear.
        Dim zdata(mlimit - 1) As complex
        Dim climit As Double
        ' Matching against the stored history uses a tolerance 100 times looser than limit1.
        climit = 100 * limit1

        For n = 0 To mlimit - 1

            zdata(n) = z1
            If mode = 0 Then
                z2 = cplus(cnpow(z1, p), z0)
            ElseIf mode = 1 Then
                z2 = cmul(z0, cmul(z1, cminus(zone, cnpow(z1, p))))
            ElseIf mode = 2 Then
                z2 = cmul(z0, cminus(z1, cnpow(cinv(z1), p - 1)))
            ElseIf mode = 3 Then
                z2 = cmul(cnpow(z1, p), cdiv(cminus(z1, z0), cminus(zone, cmul(cbar(z0), z1))))
            End If
            dm = z2.x ^ 2 + z2.y ^ 2
            ' Escape check. Example: with limit2 100, an orbit reaching |z| = 10 on its fifth step
            ' (n = 4) returns -5, which set_color paints with mycolor3(4).
            If dm >= limit2 Then
                Return -(n + 1)
            End If
            dm = (z2.x - z1.x) ^ 2 + (z2.y - z1.y) ^ 2
            ' Convergence by step length. With chkLim1 checked every converging point returns code
            ' 1 and shares one colour; otherwise the step count picks the colour.
            If dm < limit1 Then
                If chkLim1.Checked = False Then
                    Return n + 1
                Else
                    Return 1
                End If
            End If
            z1 = z2
        Next n

        '周期を探す
        zc = z1

        ' After maxlimit steps with no verdict, zc is the final orbit point. With chkLim2 checked,
        ' up to 15 further steps look for the first return to zc, so the code is maxlimit plus the
        ' period. A 2-cycle with maxlimit 1000 returns 1002 and is painted mycolor2(1); no return
        ' within 15 steps gives maxlimit+16.
        If chkLim2.Checked Then
            i = 0
            Do
                If mode = 0 Then
                    z2 = cplus(cnpow(z1, p), z0)
                ElseIf mode = 1 Then
                    z2 = cmul(z0, cmul(z1, cminus(zone, cnpow(z1, p))))
                ElseIf mode = 2 Then
                    z2 = cmul(z0, cminus(z1, cnpow(cinv(z1), p - 1)))
                ElseIf mode = 3 Then
                    z2 = cmul(cnpow(z1, p), cdiv(cminus(z1, z0), cminus(zone, cmul(cbar(z0), z1))))
                End If
                dm = (z2.x - zc.x) ^ 2 + (z2.y - zc.y) ^ 2
                If dm < limit1 Then
                    Return mlimit + i + 1
                End If
                z1 = z2
                i = i + 1
            Loop While i <= 14
            Return mlimit + 16
        Else
            ' Without chkLim2, the first stored orbit point near zc sets the code maxlimit+i+1, so
            ' the colour shows how early the orbit reached its final neighbourhood rather than its
            ' period.
            For i = 0 To mlimit - 1
                dm = (zdata(i).x - zc.x) ^ 2 + (zdata(i).y - zc.y) ^ 2
                If dm < climit Then
                    Return mlimit + i + 1
                End If
            Next i
            Return mlimit + 1
        End If
ErrorHandler:
        g_message = "マンデルブロ集合の計算に問題があります。(mandel)"
        Return 0
    End Function

    ''' <summary>
    ''' Classifies a starting point z = rpart + i*ipart for the fixed constant zparam, using the
    ''' same four maps as mandel. Unlike mandel, it identifies attractors: converged points and
    ''' long-term orbits are matched against the shared caches zd1 and zd2, so each distinct
    ''' attractor keeps one colour across the whole image.
    ''' </summary>
    Private Function julia(ByVal mode As Integer, ByVal rpart As Double, ByVal ipart As Double) As Integer
        On Error GoTo ErrorHandler
        Dim n, i, j As Integer
        Dim z0, z1, z2, zc, zone As complex
        Dim mlimit As Integer
        Dim dm As Double
        Dim p As Integer

        mlimit = maxlimit
        p = Val(txtPow.Text)

        z1.x = rpart
        z1.y = ipart
        z0 = zparam
        zone.x = 1
        zone.y = 0

        For n = 0 To mlimit - 1

            If mode = 0 Then
                z2 = cplus(cnpow(z1, p), z0)
            ElseIf mode = 1 Then
                z2 = cmul(z0, cmul(z1, cminus(zone, cnpow(z1, p))))
            ElseIf mode = 2 Then
                z2 = cmul(z0, cminus(z1, cinv(cnpow(z1, p - 1))))
            ElseIf mode = 3 Then
                z2 = cmul(cnpow(z1, p), cdiv(cminus(z1, z0), cminus(zone, cmul(cbar(z0), z1))))
            End If
            dm = z2.x ^ 2 + z2.y ^ 2
            If dm >= limit2 Then
                Return -(n + 1)
            End If
            dm = (z2.x - z1.x) ^ 2 + (z2.y - z1.y) ^ 2
            If dm < limit1 Then
                If chkLim1.Checked = False Then
                    Return n + 1
                End If
                ' With chkLim1 checked, a converged point is matched against the known fixed
                ' points (tolerance 100*limit1) and coloured by which one it reaches; a new fixed
                ' point is appended and gets the next number. Example: the first fixed point found
                ' returns 1, a different one returns 2, and a later pixel reaching the first again
                ' returns 1. Once 16 are stored, further new ones return 17.
                For i = 0 To nz1 - 1
                    dm = (zd1(i).x - z2.x) ^ 2 + (zd1(i).y - z2.y) ^ 2
                    If dm < 100 * limit1 Then
                        Return i + 1
                    End If
                Next i
                If nz1 > 15 Then Return 17
                zd1(nz1) = z2
                Dim a2 As Integer = nz1 + 1
                nz1 = nz1 + 1
                Return a2
            End If
            ' Every step is also compared with the known cycle points, and the pixel is assigned
            ' to a cycle as soon as its orbit lands on one. Mod binds tighter than +, so without
            ' chkLim2 the code is maxlimit + (n Mod 16) + 1, a colour by step count.
            For i = 0 To nz2 - 1
                dm = (zd2(i).x - z2.x) ^ 2 + (zd2(i).y - z2.y) ^ 2
                If dm < limit1 Then
                    If chkLim2.Checked = False Then
                        Return maxlimit + n Mod 16 + 1
                    End If
                    Return maxlimit + i + 1
                End If
            Next i

            z1 = z2
        Next n
        ' An orbit that neither escaped, converged nor met a known cycle stores its last point as
        ' a new cycle representative and returns maxlimit plus the new count. Later orbits
        ' reaching the same cycle are then caught by the per-step check above.
        If nz2 <= 15 Then
            zd2(nz2) = z2

            Dim a1 As Integer = maxlimit + nz2 + 1
            nz2 = nz2 + 1
            Return a1
        Else
            Return maxlimit + 17
        End If
ErrorHandler:
        g_message = "充填ジュリア集合の計算に問題があります。(julia)"
        Return 0
    End Function

    ''' <summary>
    ''' Same classification as mandel, but the map comes from the text of txtUFunc. C is replaced
    ''' once by the parameter and Z, at every step, by the current value, both written as real,
    ''' imaginary, "I +". cvalexp then evaluates the string. The string is rebuilt and parsed at
    ''' every iteration; the preset limit for this system is 100 rather than 1000.
    ''' </summary>
    Private Function muser(ByVal rpart As Double, ByVal ipart As Double) As Integer
        On Error GoTo ErrorHandler
        Dim n, i, j As Integer
        Dim z0, z1, z2, zc, zone As complex
        Dim mlimit As Integer
        Dim dm As Double
        Dim climit As Double

        Dim ans As Integer = 0
        mlimit = maxlimit

        z0.x = rpart
        z0.y = ipart
        z1 = zparam
        Dim zdata(mlimit - 1) As complex
        climit = 100 * limit1

        Dim iexp, iexp0 As String
        iexp0 = UCase(txtUFunc.Text)
        iexp0 = set_exp(iexp0)
        iexp = Format(z0.x, "") & " " & Format(z0.y, "") & "I +"

        ' C is substituted before the loop because the parameter is fixed. The inserted text holds
        ' only digits, signs, spaces and "I +", so the later Z replacement touches only the
        ' formula's own Z.
        iexp0 = change_string(iexp0, "C", iexp)

        For n = 0 To mlimit - 1
            zdata(n) = z1
            iexp = Format(z1.x, "") & " " & Format(z1.y, "") & "I +"
            Dim iexp1 As String = change_string(iexp0, "Z", iexp)

            z2 = cvalexp(0, iexp1)
            dm = z2.x ^ 2 + z2.y ^ 2
            If dm >= limit2 Then
                Return -(n + 1)
            End If
            dm = (z2.x - z1.x) ^ 2 + (z2.y - z1.y) ^ 2
            If dm < limit1 Then
                If chkLim1.Checked = False Then
                    Return n + 1
                Else
                    Return 1
                End If
            End If
            z1 = z2
        Next n

        zc = z1

        ' Same period searches as mandel, except that each extra step also rebuilds and evaluates
        ' the expression text.
        If chkLim2.Checked Then
            For j = 0 To 14
                iexp = Format(z1.x, "") & " " & Format(z1.y, "") & "I +"
                Dim iexp1 As String = change_string(iexp0, "Z", iexp)
                z2 = cvalexp(0, iexp1)
                dm = (z2.x - zc.x) ^ 2 + (z2.y - zc.y) ^ 2
                If dm < limit1 Then
                    Return mlimit + j + 1
                End If
                z1 = z2
            Next j
            Return mlimit + 16
        Else
            For i = 0 To mlimit - 1
                dm = (zdata(i).x - zc.x) ^ 2 + (zdata(i).y - zc.y) ^ 2
                If dm < climit Then
                    Return mlimit + i + 1
                End If
            Next i
            Return mlimit + 1
        End If
ErrorHandler:
        g_message = "ユーザー定義Ｍ集合の計算に問題があります。(muser)"
        Return 0
    End Function

    ''' <summary>
    ''' Julia-type counterpart of muser. The formula text supplies the map, zparam is substituted
    ''' for C once, and the pixel is the starting Z. Classification and use of the zd1/zd2 caches
    ''' are the same as in julia.
    ''' </summary>
    Private Function juser(ByVal rpart As Double, ByVal ipart As Double) As Integer
        'ユーザー定義Ｊ集合を求める。
        'この時、定数の入力は直接でなく関数として行われる。
        On Error GoTo ErrorHandler
        Dim n, i, j As Integer
        Dim z0, z1, z2 As complex
        Dim dm As Double
        Dim mlimit As Integer

        mlimit = maxlimit
        z1.x = rpart
        z1.y = ipart
        z0 = zparam

        Dim iexp, iexp0 As String
        iexp0 = UCase(txtUFunc.Text)
        iexp0 = set_exp(iexp0)
        iexp = Format(z0.x, "") & " " & Format(z0.y, "") & "I +"

        iexp0 = change_string(iexp0, "C", iexp)

        For n = 0 To mlimit - 1

            iexp = Format(z1.x, "") & " " & Format(z1.y, "") & "I +"
            Dim iexp1 As String = change_string(iexp0, "Z", iexp)

            z2 = cvalexp(0, iexp1)

            dm = z2.x ^ 2 + z2.y ^ 2
            If dm >= limit2 Then
                Return -(n + 1)
            End If

            dm = (z2.x - z1.x) ^ 2 + (z2.y - z1.y) ^ 2
            If dm < limit1 Then
                If chkLim1.Checked = False Then
                    Return n + 1
                End If
                For i = 0 To nz1 - 1
                    dm = (zd1(i).x - z2.x) ^ 2 + (zd1(i).y - z2.y) ^ 2
                    If dm < 100 * limit1 Then
                        Return i + 1
                    End If
                Next i
                If nz1 > 15 Then Return 17
                zd1(nz1) = z2
                Dim a2 As Integer = nz1 + 1

                nz1 = nz1 + 1
                Return a2
            End If

            For i = 0 To nz2 - 1
                dm = (zd2(i).x - z2.x) ^ 2 + (zd2(i).y - z2.y) ^ 2
                If dm < limit1 Then
                    If chkLim2.Checked = False Then
                        Return maxlimit + n Mod 16 + 1
                    End If
                    Return maxlimit + i + 1
                End If
            Next i

            z1 = z2
        Next n
        If nz2 <= 15 Then
            zd2(nz2) = z2
            Dim a1 As Integer = maxlimit + nz2 + 1

            nz2 = nz2 + 1
            Return a1
        Else
            Return maxlimit + 17
        End If
ErrorHandler:
        g_message = "ユーザー定義Ｊ集合の計算に問題があります。(juser)"
        Return 0
    End Function

    ''' <summary>
    ''' Burning-ship variant with the imaginary part negated. Each step squares |x| + i*|y|, flips
    ''' the sign of the imaginary part and adds the pixel value, starting from zparam. Escape and
    ''' convergence codes are as in mandel; every other point returns maxlimit+1 with no period
    ''' search, so all of them share mycolor2(0).
    ''' </summary>
    Private Function bship(ByVal mode As Integer, ByVal rpart As Double, ByVal ipart As Double) As Integer
        On Error GoTo ErrorHandler
        Dim n, i, j As Integer
        Dim x0, y0, x1, y1, x2, y2, dx, dy, dm As Double

        Dim mlimit As Integer
        mlimit = maxlimit

        x0 = rpart
        y0 = ipart
        x1 = zparam.x
        y1 = zparam.y

        For n = 0 To mlimit - 1

            ' Example: x1 = 0.5, y1 = -0.5 and pixel (0, 0) give x2 = 0.25 - 0.25 + 0 = 0 and y2 =
            ' -2*0.5*0.5 = -0.5.
            x2 = Abs(x1) ^ 2 - Abs(y1) ^ 2 + x0
            y2 = -2 * Abs(x1) * Abs(y1) + y0
            dm = x2 ^ 2 + y2 ^ 2
            If dm >= limit2 Then
                Return -(n + 1)
            End If

            dm = (x2 - x1) ^ 2 + (y2 - y1) ^ 2
            If dm < limit1 Then
                Return n + 1
            End If

            x1 = x2
            y1 = y2
        Next n
        Return maxlimit + 1
ErrorHandler:
        g_message = "バーニングシップ集合の計算に問題があります。(bship)"
        Return 0
    End Function

    ''' <summary>
    ''' Draws the set by inverse iteration. From point cmid it computes the two preimages zs under
    ''' the system's map, plots each in the first escape colour, and recurses from each until depth
    ''' maxlimit. Level n makes 2^n calls, so maxlimit 18 plots 2*(2^18-1) = 524286 points, hence
    ''' the preset of 18 for systems 9 and 10.
    ''' </summary>
    Private Sub julia2(ByVal n As Integer, ByVal mode As Integer, ByVal rpart As Double, ByVal ipart As Double)
        On Error GoTo ErrorHandler
        Dim mlimit As Integer
        Dim c0, cmid As complex
        Dim curcolor As Color
        Dim zone, z1sq, z2sq, qz2, qz1, z1c, z2c, zc, zc2, zs As complex
        Dim xx, yy As Single
        mlimit = maxlimit
        If n >= mlimit Then Exit Sub
        cmid.x = rpart
        cmid.y = ipart
        c0 = zparam
        If mode = 0 Then
            ' Mode 0 solves c*(z - 1/z) = w with w = cmid, which is the quadratic c*z^2 - w*z - c
            ' = 0. This first half takes the root with the plus sign; the second half below
            ' repeats the computation with the minus sign.
            zs = cdiv(cplus(cmid, csqr(cplus(cmul(cmid, cmid), cmulr(4, cmul(c0, c0))))), cmulr(2, c0))
        ElseIf mode = 1 Then
            zone.x = 2
            zone.y = 0
            z1sq = cmul(c0, c0)
            qz2 = cmul(zone, cmul(cminus(zone, csq(c0)), cmid))
            qz1 = cmul(cmul(cbar(c0), cbar(c0)), cmul(cmid, cmid))
            zc = csqr(cplus(z1sq, cplus(qz2, qz1)))
            zc2 = cplus(cminus(c0, cmul(cbar(c0), cmid)), zc)
            zs = cdiv(zc2, zone)
        End If

        curcolor = set_color(0, -1)
        mybrush.Color = curcolor
        ' Uses the same plane-to-pixel mapping as the pixel loop in cmdComplex_Click. Points
        ' outside the region are not plotted, but their branches are still followed.
        xx = (zs.x - xmin) / (xmax - xmin) * dsize
        yy = (zs.y - ymin) / (ymax - ymin) * dsize
        If xx >= 0 And xx < dsize And yy >= 0 And yy < dsize Then
            gimage.FillRectangle(mybrush, edsize + xx, gsize - edsize - yy, 1, 1)
        End If
        ' Recursion depth grows by one per call; the n >= maxlimit test at the top ends each
        ' branch.
        julia2(n + 1, mode, zs.x, zs.y)
        If mode = 0 Then
            zs = cdiv(cminus(cmid, csqr(cplus(cmul(cmid, cmid), cmulr(4, cmul(c0, c0))))), cmulr(2, c0))
        ElseIf mode = 1 Then
            zone.x = 2
            zone.y = 0
            z1sq = cmul(c0, c0)
            qz2 = cmul(zone, cmul(cminus(zone, csq(c0)), cmid))
            qz1 = cmul(cmul(cbar(c0), cbar(c0)), cmul(cmid, cmid))
            zc = csqr(cplus(z1sq, cplus(qz2, qz1)))
            zc2 = cminus(cminus(c0, cmul(cbar(c0), cmid)), zc)
            zs = cdiv(zc2, zone)
        End If
        curcolor = set_color(0, -1)
        mybrush.Color = curcolor
        xx = (zs.x - xmin) / (xmax - xmin) * dsize
        yy = (zs.y - ymin) / (ymax - ymin) * dsize
        If xx >= 0 And xx < dsize And yy >= 0 And yy < dsize Then
            gimage.FillRectangle(mybrush, edsize + xx, gsize - edsize - yy, 1, 1)
        End If
        julia2(n + 1, mode, zs.x, zs.y)

        Exit Sub
ErrorHandler:
        g_message = "複素力学系の計算に問題があります。(julia2)"
    End Sub


    ''' <summary>
    ''' Steps one image back while the older slot is still held (currenthier &gt; starthier). It
    ''' restores that image's bitmap, its zoom rectangle in a new viewer, and its region in the
    ''' fields and text boxes, so a following zoom is computed in that image's coordinates.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        If currenthier > starthier Then
            currenthier = currenthier - 1
            Dim i As Integer = currenthier Mod maxhier
            g_bmp = New Bitmap(pbmp(i))
            If Not IsNothing(g_frmViewPicture) Then g_frmViewPicture.Dispose()
            g_frmViewPicture = New frmViewPicture
            g_frmViewPicture.Width = gsize + 16
            g_frmViewPicture.Height = gsize + 37
            g_frmViewPicture.scopemode = scmode(i)
            If scmode(i) = 1 Then
                g_frmViewPicture.vdata.left = vdata(i).left
                g_frmViewPicture.vdata.top = vdata(i).top
                g_frmViewPicture.vdata.width = vdata(i).width
                g_frmViewPicture.vdata.height = vdata(i).height
            End If
            txtXMin.Text = Format(rdata(i).xmin, "")
            txtXMax.Text = Format(rdata(i).xmax, "")
            txtYMin.Text = Format(rdata(i).ymin, "")
            txtYMax.Text = Format(rdata(i).ymax, "")
            xmin = rdata(i).xmin
            xmax = rdata(i).xmax
            ymin = rdata(i).ymin
            ymax = rdata(i).ymax
            g_frmViewPicture.Refresh()
            g_frmViewPicture.Refresh()
        Else
            MsgBox("これ以上前へは戻れません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Mirror of cmdBack_Click: moves to the next newer history image, up to endhier, restoring its
    ''' bitmap, zoom rectangle and region.
    ''' </summary>
    Private Sub cmdForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdForward.Click
        If currenthier < endhier Then
            currenthier = currenthier + 1
            Dim i As Integer = currenthier Mod maxhier
            g_bmp = New Bitmap(pbmp(i))
            If Not IsNothing(g_frmViewPicture) Then g_frmViewPicture.Dispose()
            g_frmViewPicture = New frmViewPicture
            g_frmViewPicture.Width = gsize + 16
            g_frmViewPicture.Height = gsize + 37
            g_frmViewPicture.scopemode = scmode(i)
            If scmode(i) = 1 Then
                g_frmViewPicture.vdata.left = vdata(i).left
                g_frmViewPicture.vdata.top = vdata(i).top
                g_frmViewPicture.vdata.width = vdata(i).width
                g_frmViewPicture.vdata.height = vdata(i).height
            End If
            txtXMin.Text = Format(rdata(i).xmin, "")
            txtXMax.Text = Format(rdata(i).xmax, "")
            txtYMin.Text = Format(rdata(i).ymin, "")
            txtYMax.Text = Format(rdata(i).ymax, "")
            xmin = rdata(i).xmin
            xmax = rdata(i).xmax
            ymin = rdata(i).ymin
            ymax = rdata(i).ymax
            g_frmViewPicture.Refresh()
            g_frmViewPicture.Refresh()
        Else
            MsgBox("これ以上後ろへは進めません。", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Re-applies the presets of the current system, which also empties the history and closes the
    ''' viewer.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        cmbSelect_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Restores both checkboxes and the three iteration palettes to their defaults, and empties the
    ''' attractor caches.
    ''' </summary>
    Private Sub default_color()
        chkLim1.Checked = False
        chkLim2.Checked = False
        cmbColor1.Text = cmbColor1.Items(g_maxcolor - 2)
        cmbColor2.Text = cmbColor2.Items(g_maxcolor - 2)
        cmbColor3.Text = cmbColor3.Items(2)
        nz1 = 0
        nz2 = 0

    End Sub

    Private Sub cmbSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelect.SelectedIndexChanged
        '問題切り替え時に表示を初期化
        selmode = cmbSelect.SelectedIndex
        ' Changing the system makes every cached attractor invalid.
        nz1 = 0
        nz2 = 0
        If selmode = 0 Then
            txtRInit.Text = "0"
            txtIInit.Text = "0"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "2"
            txtMaxlimit.Text = "1000"
            default_color()
        ElseIf selmode = 1 Then
            txtRInit.Text = "0.63"
            txtIInit.Text = "0"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "3"
            txtMaxlimit.Text = "1000"
            default_color()
        ElseIf selmode = 2 Then
            txtRInit.Text = "0"
            txtIInit.Text = "1"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "2"
            txtMaxlimit.Text = "1000"
            default_color()
            ' Turns on the period search by cycle length for this system, with the first palette
            ' entry for cycles.
            chkLim2.Checked = True
            cmbColor2.Text = cmbColor2.Items(0)
        ElseIf selmode = 3 Then
            txtRInit.Text = "0"
            txtIInit.Text = "0.1"
            txtXMin.Text = "-1"
            txtXMax.Text = "3"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "1"
            txtMaxlimit.Text = "1000"
            default_color()
            cmbColor2.Text = cmbColor2.Items(0)
        ElseIf selmode = 4 Then '充填ジュリア集合[z^n+c]
            txtRInit.Text = "0.3"
            txtIInit.Text = "0.3"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "2"
            txtMaxlimit.Text = "1000"
            default_color()
        ElseIf selmode = 5 Then
            txtRInit.Text = "1.2"
            txtIInit.Text = "0.1"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "3"
            txtMaxlimit.Text = "1000"
            default_color()
        ElseIf selmode = 6 Then
            txtRInit.Text = "0.2"
            txtIInit.Text = "0.5"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "2"
            txtMaxlimit.Text = "1000"
            default_color()
            chkLim2.Checked = True
            cmbColor2.Text = cmbColor2.Items(0)
        ElseIf selmode = 7 Then
            txtRInit.Text = "1.1"
            txtIInit.Text = "2.1"
            txtXMin.Text = "-3.5"
            txtXMax.Text = "4.5"
            txtYMin.Text = "-3"
            txtYMax.Text = "5"
            txtPow.Text = "2"
            txtMaxlimit.Text = "1000"
            default_color()
            cmbColor1.Text = cmbColor1.Items(3)
            cmbColor2.Text = cmbColor2.Items(1)
        ElseIf selmode = 8 Then
            txtRInit.Text = "0"
            txtIInit.Text = "0"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "2"
            txtMaxlimit.Text = "1000"
            default_color()
            cmbColor3.Text = cmbColor3.Items(3)
        ElseIf selmode = 9 Then
            txtRInit.Text = "0.2"
            txtIInit.Text = "0.5"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtMaxlimit.Text = "18"
            default_color()
            cmbColor3.Text = cmbColor3.Items(0)
        ElseIf selmode = 10 Then
            txtRInit.Text = "-0.7"
            txtIInit.Text = "1"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtMaxlimit.Text = "18"
            cmbColor3.Text = cmbColor3.Items(0)
        ElseIf selmode = 11 Then
            txtRInit.Text = "0"
            txtIInit.Text = "0"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "2"
            txtMaxlimit.Text = "100"
            default_color()
        ElseIf selmode = 12 Then
            txtRInit.Text = "0.3"
            txtIInit.Text = "0.3"
            txtXMin.Text = "-2"
            txtXMax.Text = "2"
            txtYMin.Text = "-2"
            txtYMax.Text = "2"
            txtPow.Text = "2"
            txtMaxlimit.Text = "100"
            default_color()
        End If
        ' Images of another system must not be reachable through cmdBack, so the history is
        ' emptied and the viewer closed; the next drawing lands in slot 0.
        currenthier = -1
        starthier = 0
        endhier = -1
        If Not IsNothing(g_frmViewPicture) Then
            g_frmViewPicture.Dispose()
            g_frmViewPicture = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Opens an empty text editor. If g_teditchange says the open editor holds unsaved edits, it
    ''' first asks before discarding them, and cancelling leaves that editor untouched.
    ''' </summary>
    Private Sub cmdTEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTEdit.Click
        If Not IsNothing(g_frmTextEdit) And g_teditchange = 1 Then
            Dim ans As Integer = MsgBox("編集中のデータを消去してもよろしいですか？", MsgBoxStyle.OkCancel)
            If ans = MsgBoxResult.Ok Then
                g_frmTextEdit.Dispose()
                g_frmTextEdit = New frmTextEdit
            Else
                Exit Sub
            End If
        Else
            If Not IsNothing(g_frmTextEdit) Then g_frmTextEdit.Dispose()
            g_frmTextEdit = New frmTextEdit
        End If
    End Sub

    ''' <summary>
    ''' Parses the editor text into gtable with set_gdata, then copies the table into the current
    ''' grid page; a return of 1 from either step ends in the shared error message.
    ''' </summary>
    Private Sub cmdTextIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTextIn.Click
        On Error GoTo ErrorHandler
        Dim ans As Integer
        ans = set_gdata()
        If ans = 1 Then
            GoTo ErrorHandler
        End If
        ans = set_currentgrid(gtablerow, gtablecol, gtable)
        If ans = 1 Then
            GoTo ErrorHandler
        End If
        g_frmGridEdit.Focus()
        Exit Sub
ErrorHandler:
        MsgBox("データのグリッドへの読み込みに問題があります。", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Writes the current grid page into the text editor, one line per row with cells separated by
    ''' spaces. The grid is read 1-based, and empty cells add nothing.
    ''' </summary>
    Private Sub cmdTextOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTextOut.Click
        On Error GoTo ErrorHandler
        Dim i, j, ans As Integer
        Dim row As Integer = g_rownumber(g_currentpage)
        Dim col As Integer = g_colnumber(g_currentpage)
        Dim sgrid As String = ""
        Dim stext As String
        For i = 0 To row - 1
            For j = 0 To col - 1
                stext = g_grid(g_currentpage, i + 1, j + 1)
                If stext <> "" Then
                    If j < col - 1 Then
                        sgrid = sgrid & stext & " "
                    Else
                        sgrid = sgrid & stext
                    End If
                End If
                If j = col - 1 Then
                    sgrid = sgrid & vbCrLf
                End If
            Next j
        Next i

        ' Overwriting unsaved editor text needs confirmation; declining leaves through the error
        ' message path.
        If Not IsNothing(g_frmTextEdit) Then
            If g_teditchange = 1 Then
                ans = MsgBox("編集中のテキストデータに上書きしてもよろしいですか？", MsgBoxStyle.YesNo)
                If ans = MsgBoxResult.Yes Then
                    g_frmTextEdit.txtData.Text = sgrid
                Else
                    GoTo ErrorHandler
                End If
            Else
                g_frmTextEdit.txtData.Text = sgrid
            End If
        Else
            g_frmTextEdit = New frmTextEdit
            g_frmTextEdit.txtData.Text = sgrid
        End If
        g_frmTextEdit.txtData.Select(0, 0)
        g_frmTextEdit.Focus()
        Exit Sub
ErrorHandler:
        MsgBox("データのテキストエディタへの読み込みに問題があります。", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Builds gtable from the editor text: one row per line, the first word in column 1 and the
    ''' next in column 2. Returns 0, or 1 with g_message set; a missing grid editor is created
    ''' first.
    ''' </summary>
    Private Function set_gdata() As Integer
        On Error GoTo ErrorHandler
        If IsNothing(g_frmGridEdit) Then
            g_frmGridEdit = New frmGridEdit
        End If
        Dim msize As Integer = 1000
        Dim smessage(msize) As String
        Dim stext, scur As String
        Dim scol, spre As Integer

        stext = g_frmTextEdit.txtData.Text
        stext = zentohan(stext)
        stext = change_string(stext, vbTab, " ")
        stext = deldspace(stext)
        stext = deltopspace(stext)
        ' The appended CRLF makes sure the last line is also terminated and collected by the loop.
        stext = stext & vbCrLf

        Dim k, i, j As Integer

        k = 0
        ' Each pass cuts one line and its two-character CRLF. Example: for "GO 1" CRLF "TURN 60"
        ' CRLF (length 15), spre is 5, the line is "GO 1", and 15-5-1 = 9 characters remain.
        spre = InStr(1, stext, vbCrLf, CompareMethod.Text)
        Do While spre > 0
            scur = SLeft(stext, spre - 1)
            smessage(k) = deltopspace(scur)
            k = k + 1
            stext = SRight(stext, Len(stext) - spre - 1)
            spre = InStr(1, stext, vbCrLf, CompareMethod.Text)
            ' smessage has 1001 slots (0..msize); reaching a count above msize returns 1.
            If k > msize Then
                g_message = "エディタの最大行数" & msize & "を超えました。"
                Return 1
            End If
        Loop

        ReDim Preserve smessage(k - 1)
        ' Row 0 is the header and rows 1..k hold the lines; columns 1 and 2 are command and
        ' parameter.
        ReDim gtable(k, 2)
        gtable(0, 1) = "コマンド"
        gtable(0, 2) = "パラメータ"

        For j = 0 To k - 1
            stext = smessage(j)
            scol = 0
            ' Each space moves to the next column, so a line may hold at most a command and one
            ' parameter. A third word indexes past column 2 and ends in the error handler,
            ' returning 1.
            spre = InStr(1, stext, " ", CompareMethod.Text)
            Do While spre > 0
                scur = SLeft(stext, spre - 1)
                gtable(j + 1, scol + 1) = scur
                scol = scol + 1
                stext = SRight(stext, Len(stext) - spre)
                spre = InStr(1, stext, " ", CompareMethod.Text)
            Loop
            gtable(j + 1, scol + 1) = stext
        Next j

        gtablerow = k
        gtablecol = 2

        Return 0
ErrorHandler:
        g_message = "テキストデータの設定に問題があります。(set_gdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Builds and draws a recursive fractal. It reads commands from the grid page or the editor and
    ''' parses them into faction, paramv and params. koch2D expands them from a unit segment,
    ''' CONNECT can join the gaps, and the elements are then scaled and painted onto a fresh gsize
    ''' bitmap with no margins.
    ''' </summary>
    Private Sub cmdRecursive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecursive.Click
        On Error GoTo ErrorHandler
        g_message = "再帰処理に問題があります。"
        If cmbSize.Text = "400X400" Then
            gsize = 400
        ElseIf cmbSize.Text = "500X500" Then
            gsize = 500
        ElseIf cmbSize.Text = "600X600" Then
            gsize = 600
        ElseIf cmbSize.Text = "700X700" Then
            gsize = 700
        ElseIf cmbSize.Text = "800X800" Then
            gsize = 800
        ElseIf cmbSize.Text = "900X900" Then
            gsize = 900
        End If
        g_bmp = New Bitmap(gsize, gsize)

        If Not IsNothing(gimage) Then gimage.Dispose()
        gimage = Graphics.FromImage(g_bmp)
        If chkBack.Checked Then
            mybrush.Color = Color.Black
        Else
            mybrush.Color = Color.White
        End If
        gimage.FillRectangle(mybrush, 0, 0, gsize, gsize)

        nfractal = Val(txtOrder.Text)

        ReDim gdp(nfractal)
        ReDim gps(nfractal)
        ReDim gndeg(nfractal)
        ' Rnd(-1) followed by Randomize(seed) is the VB idiom for a repeatable sequence: the same
        ' seed reproduces the same RND parameters, and a blank seed uses the timer.
        Rnd(-1)
        If txtSeed.Text = "" Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(Val(txtSeed.Text))
        End If

        Dim ans, i, j, n, k As Integer
        Dim k0 As Integer
        If rdbGrid.Checked Then '現在のセル内容からを書き
            ' Copies rows 0..gtablerow and columns 0..2 of the current grid page, so the grid
            ' supplies the same header-row layout that set_gdata builds.
            gtablerow = g_rownumber(g_currentpage)
            gtablecol = 2
            ReDim gtable(gtablerow, gtablecol)
            For i = 0 To gtablerow
                For j = 0 To gtablecol
                    gtable(i, j) = g_grid(g_currentpage, i, j)
                Next j
            Next i
        ElseIf rdbText.Checked Then 'テキストからを書き込み
            ans = set_gdata()
            If ans = 1 Then
                GoTo ErrorHandler
            End If
        End If

        n = gtablerow

        ' Arrays are sized for every table row, although only the first ndraw entries are filled
        ' with draw commands.
        ReDim paramrnd(n - 1)
        ReDim params(n - 1)
        ReDim paramv(n - 1)
        ReDim dratio(n - 1)
        ReDim tdeg(n - 1)
        ReDim pdeg(n - 1)
        ReDim faction(n - 1)
        Dim sv As String
        Dim pre As Integer

        cfixmode = 0
        drepmode = 0
        k0 = 0
        ndraw = 0
        For i = 0 To n - 1
            ' Commands are matched case-insensitively with spaces removed. Blank rows, rows
            ' starting with # and the three declarations are not draw commands.
            sv = DelSpace(UCase(gtable(i + 1, 1)))
            If (sv <> "") And (SLeft(sv, 1) <> "#") And (sv <> " ") And (sv <> "CFIX") And (sv <> "CONNECT") And (sv <> "DREP") Then
                faction(ndraw) = sv
                sv = gtable(i + 1, 2)
                ' A parameter containing RND is kept as text and evaluated again each time koch2D
                ' uses it, so every use gets a fresh value. Other parameters are evaluated once
                ' here.
                pre = InStr(1, UCase(sv), "RND", CompareMethod.Text)
                If pre > 0 Then
                    paramrnd(ndraw) = 1
                    params(ndraw) = sv
                Else
                    paramrnd(ndraw) = 0
                    sv = set_exp(sv)
                    paramv(ndraw) = valexp(0, sv)
                End If
                ndraw = ndraw + 1
            ElseIf sv = "CONNECT" Then
                k0 = 1
                sv = gtable(i + 1, 2)
                ' CONNECT without a colour number uses the order nfractal as its colour.
                If sv = "" Then
                    connectcno = nfractal
                Else
                    connectcno = Int(valexp(0, set_exp(sv)))
                End If
            ElseIf sv = "CFIX" Then
                cfixmode = 1
            ElseIf sv = "DREP" Then
                drepmode = 1
            End If
        Next i

        Dim gx As Double
        Dim sdn, sdp, sd0 As GPoint2D
        maxelement = 1000000
        ReDim mp(maxelement)

        ' The initial segment runs from the origin to the unit point (1, 0) turned by txtDeg
        ' degrees; for example, 90 gives the end point (0, 1) and startdp (0, 1).
        gx = Val(txtDeg.Text)
        sdn.x1 = 0
        sdn.x2 = 0
        sd0.x1 = 1
        sd0.x2 = 0
        sdp = change_dp2D(sd0, gx, 1)

        nc = 0
        startdp = set_dp2D(sdn, sdp)

        k = 1
        ' Level 1 starts with orientation 1; koch2D fills mp and advances nc.
        ans = koch2D(k, sdn, sdp, 1)
        If ans = 1 Then
            GoTo ErrorHandler
        End If

        '新IPコネクション
        If k0 = 1 Then ' コネクトモード
            ' Appends a joining line wherever one element's second point differs from the next
            ' element's first point. The new lines go after the existing nc entries, and the loop
            ' compares only the original ones.
            j = nc

            For i = 0 To nc - 2
                If mp(i).gp(1).x1 <> mp(i + 1).gp(0).x1 Or mp(i).gp(1).x2 <> mp(i + 1).gp(0).x2 Then
                    ReDim mp(j).gp(1)
                    mp(j).no = 2
                    mp(j).c = connectcno
                    mp(j).gp(0) = mp(i).gp(1)
                    mp(j).gp(1) = mp(i + 1).gp(0)
                    j = j + 1
                End If
                ' A full element list stops the drawing entirely with a message.
                If j >= maxelement Then
                    MsgBox("フラクタルの次数が多過ぎます。", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Next i

            nc = j
        End If
        ans = set_maxmin()
        If ans = 1 Then
            GoTo ErrorHandler
        End If

        ' This is the parameterless set_color, which loads the 16 drawing colours from cmbColor;
        ' it is not the code-to-colour function.
        set_color()

        ans = rep_picture()
        If ans = 1 Then
            GoTo ErrorHandler
        End If

        reset_gcolor()

        If Not IsNothing(g_frmViewPicture) Then g_frmViewPicture.Dispose()
        g_frmViewPicture = New frmViewPicture
        g_frmViewPicture.Width = gsize + 16
        g_frmViewPicture.Height = gsize + 37


        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Unit vector pointing from p1 to p2; for example, (0, 0) to (3, 4) gives (0.6, 0.8).
    ''' </summary>
    Private Function set_dp2D(ByVal p1 As GPoint2D, ByVal p2 As GPoint2D) As GPoint2D
        Dim dm As Double
        dm = (p2.x1 - p1.x1) ^ 2 + (p2.x2 - p1.x2) ^ 2
        dm = dm ^ 0.5
        set_dp2D.x1 = (p2.x1 - p1.x1) / dm
        set_dp2D.x2 = (p2.x2 - p1.x2) / dm
    End Function

    Private Function change_dp2D(ByVal dp1 As GPoint2D, ByVal tdeg As Double, ByVal ndeg As Integer) As GPoint2D
        '２Ｄベクトルの方向転換で、第３引数の敬意は方向転換の時の順逆状態を表す。
        Dim tr As Double
        ' Rotates dp1 by tdeg degrees, counter-clockwise for ndeg 1 and clockwise for ndeg -1. For
        ' example, (1, 0) turned by 90 gives (0, 1), or (0, -1) after a REVERSE.
        tr = tdeg * PI / 180
        change_dp2D.x1 = Cos(tr) * dp1.x1 - Sin(tr) * dp1.x2 * ndeg
        change_dp2D.x2 = Cos(tr) * dp1.x2 + Sin(tr) * dp1.x1 * ndeg
    End Function

    ''' <summary>
    ''' Smaller of two values, x1 on ties.
    ''' </summary>
    Private Function dmin(ByVal x1 As Double, ByVal x2 As Double) As Double
        If x1 <= x2 Then
            Return x1
        Else
            Return x2
        End If
    End Function

    ''' <summary>
    ''' Colour number for command n: if the command before it is COLOR, that command's parameter is
    ''' used, otherwise the level no. Example: with "COLOR 3" followed by "GO 1", the GO gets colour
    ''' 3; without the COLOR, a GO at level 2 gets colour 2.
    ''' </summary>
    Private Function setcno(ByVal n As Integer, ByVal no As Integer) As Integer
        If n > 0 Then
            If faction(n - 1) = "COLOR" Then
                If paramrnd(n - 1) = 0 Then
                    Return Int(paramv(n - 1))
                Else
                    Return Int(valexp(0, set_exp(params(n - 1))))
                End If
            Else
                Return no
            End If
        Else
            Return no
        End If
    End Function
    ''' <summary>
    ''' Expands segment p1 to p2 at recursion level no. The command list is replayed with step
    ''' lengths scaled by the segment length, drawn elements are appended to mp, and the FRAC-family
    ''' and FRACT-n commands recurse into sub-segments. Returns 0, or 1 with g_message set; a 1 from
    ''' a deeper level is passed straight up.
    ''' </summary>
    Private Function koch2D(ByVal no As Integer, ByVal p1 As GPoint2D, ByVal p2 As GPoint2D, ByVal ndeg As Integer) As Integer
        'コッホ曲線を設定して画面に表示する関数
        'gdp : 方向点のデータ、gps : 始点のデータ（no : 次数) gndeg : 方向転換の順逆状態を表す
        'p1 : 始点、p2 : 方向点
        On Error GoTo ErrorHandler3
        Dim i, j, a As Integer
        Dim theta0 As Double
        ' ds(i) is the pen position before command i and ds(i+1) the position after it; dr(i) is
        ' that command's step length.
        Dim ds(ndraw) As GPoint2D
        Dim dr(ndraw - 1) As Double
        Dim a1, a2 As GPoint2D
        Dim dmd As Double
        Dim gx1, gx2 As Double
        Dim th, rc As Double
        Dim tr As Double


        '次数が最後の時
        If no = nfractal + 1 Then
            Return 0
        End If

        ds(0).x1 = p1.x1
        ds(0).x2 = p1.x2
        dmd = (p2.x1 - p1.x1) ^ 2 + (p2.x2 - p1.x2) ^ 2
        dmd = dmd ^ 0.5
        ' Step lengths are ratios of the current segment: with segment length 3 and ratio 1/3, the
        ' step is 1. COLOR and TURN take a colour number and an angle, so those commands and the
        ' other non-moving ones get length 0.
        For i = 0 To ndraw - 1
            If faction(i) = "TURN" Or faction(i) = "SEPARATE" Or _
                faction(i) = "RETURN" Or faction(i) = "RESET" Or _
                faction(i) = "START" Or faction(i) = "COLOR" Then
                dr(i) = 0
            ElseIf paramrnd(i) = 0 Then
                dr(i) = dmd * paramv(i)
            Else
                dr(i) = dmd * valexp(0, set_exp(params(i)))
            End If
        Next i

        ' a2 is the heading. It starts along the segment and is changed by TURN, RETURN, RESET and
        ' START.
        a1 = set_dp2D(p1, p2) '変換前方向点初期設定
        a2 = a1
        For i = 0 To ndraw - 1
            ' FRAC/FRACF: the deepest level draws the step as a line, while shallower levels only
            ' recurse into it, so only the finest lines appear.
            If faction(i) = "FRAC" Or faction(i) = "FRACF" Then
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2
                If no = nfractal Then
                    mp(nc).no = 2
                    mp(nc).c = setcno(i, no)
                    ReDim mp(nc).gp(mp(nc).no - 1)

                    mp(nc).gp(0).x1 = ds(i).x1
                    mp(nc).gp(0).x2 = ds(i).x2
                    mp(nc).gp(1).x1 = ds(i + 1).x1
                    mp(nc).gp(1).x2 = ds(i + 1).x2
                    nc = nc + 1
                    ' A full element list aborts the whole expansion with the order-too-high
                    ' message.
                    If nc >= maxelement Then
                        GoTo ErrorHandler2
                    End If
                Else
                    a = koch2D(no + 1, ds(i), ds(i + 1), ndeg)
                    If a = 1 Then
                        GoTo ErrorHandler
                    End If
                End If
            ElseIf faction(i) = "FRACT" Then '新コマンド
                ' FRACT draws the step at every level and also recurses into it, so coarse and
                ' fine lines overlap.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2
                mp(nc).no = 2
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)
                mp(nc).gp(0).x1 = ds(i).x1
                mp(nc).gp(0).x2 = ds(i).x2
                mp(nc).gp(1).x1 = ds(i + 1).x1
                mp(nc).gp(1).x2 = ds(i + 1).x2

                nc = nc + 1
                If nc >= maxelement Then
                    GoTo ErrorHandler2
                End If

                a = koch2D(no + 1, ds(i), ds(i + 1), ndeg)
                If a = 1 Then
                    GoTo ErrorHandler
                End If
            ElseIf faction(i) = "FRACC" Then '新コマンド
                ' FRACC ends the step at the segment end p2 wherever the pen is, closing the
                ' figure onto the parent segment's end.
                ds(i + 1) = p2
                If no = nfractal Then
                    mp(nc).no = 2
                    mp(nc).c = setcno(i, no)
                    ReDim mp(nc).gp(mp(nc).no - 1)

                    mp(nc).gp(0).x1 = ds(i).x1
                    mp(nc).gp(0).x2 = ds(i).x2
                    mp(nc).gp(1).x1 = ds(i + 1).x1
                    mp(nc).gp(1).x2 = ds(i + 1).x2
                    nc = nc + 1
                    If nc >= maxelement Then
                        GoTo ErrorHandler2
                    End If
                Else
                    a = koch2D(no + 1, ds(i), ds(i + 1), ndeg)
                    If a = 1 Then
                        GoTo ErrorHandler
                    End If
                End If
            ElseIf faction(i) = "FRACP" Then '新コマンド
                ' FRACP recurses into the step without ever drawing the step itself.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2
                a = koch2D(no + 1, ds(i), ds(i + 1), ndeg)
                If a = 1 Then
                    GoTo ErrorHandler
                End If
            ElseIf faction(i) = "COPY" Then
                ' COPY acts only at level 1. It rewrites itself to NOTHING in the shared faction
                ' array before recursing, so the copied pattern does not copy itself again; the
                ' change lasts until the commands are parsed again.
                If no = 1 Then
                    faction(i) = "NOTHING"
                    ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                    ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2
                    a = koch2D(1, ds(i), ds(i + 1), ndeg)
                    If a = 1 Then
                        GoTo ErrorHandler
                    End If
                End If
            ElseIf faction(i) = "NOTHING" Then
                a = 0 'DoNothing
                ' NOTHING leaves the pen where it is.
                ds(i + 1) = ds(i)
            ElseIf (faction(i) = "GO") Or (faction(i) = "GOT") Then
                ' GO/GOT draw the step at every level and never recurse.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                mp(nc).no = 2
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)

                mp(nc).gp(0).x1 = ds(i).x1
                mp(nc).gp(0).x2 = ds(i).x2
                mp(nc).gp(1).x1 = ds(i + 1).x1
                mp(nc).gp(1).x2 = ds(i + 1).x2
                nc = nc + 1
                If nc >= maxelement Then
                    GoTo ErrorHandler2
                End If
            ElseIf faction(i) = "GOF" Then
                ' GOF moves the pen at every level but draws only at the deepest.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2
                If no = nfractal Then
                    mp(nc).no = 2
                    mp(nc).c = setcno(i, no)
                    ReDim mp(nc).gp(mp(nc).no - 1)

                    mp(nc).gp(0).x1 = ds(i).x1
                    mp(nc).gp(0).x2 = ds(i).x2
                    mp(nc).gp(1).x1 = ds(i + 1).x1
                    mp(nc).gp(1).x2 = ds(i + 1).x2
                    nc = nc + 1
                    If nc >= maxelement Then
                        GoTo ErrorHandler2
                    End If
                End If
            ElseIf faction(i) = "GOC" Then
                ' GOC draws from the pen to the segment end p2 at every level.
                ds(i + 1) = p2
                mp(nc).no = 2
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)

                mp(nc).gp(0).x1 = ds(i).x1
                mp(nc).gp(0).x2 = ds(i).x2
                mp(nc).gp(1).x1 = ds(i + 1).x1
                mp(nc).gp(1).x2 = ds(i + 1).x2
                nc = nc + 1
                If nc >= maxelement Then
                    GoTo ErrorHandler2
                End If

            ElseIf faction(i) = "FRACT3" Then
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                mp(nc).no = 3
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)


                ' Vertices lie on a circle of radius rc. dr is the side length, so rc =
                ' (dr/2)/sin(pi/n); with DREP, dr is the diameter and rc = dr/2.
                theta0 = set_theta(a2, mp(nc).no)
                If drepmode = 1 Then
                    rc = dr(i) / 2
                Else
                    rc = (dr(i) / 2) / Sin(PI / mp(nc).no)
                End If

                ' With CFIX the polygon is centred on the pen; otherwise the added offset moves
                ' the centre so an edge lies on the step. Example: side 1 with heading +x (theta0
                ' 0) gives rc of about 0.577, an offset of (0.5, 0.289), and vertices (0.5,
                ' 0.866), (1, 0), (0, 0).
                If cfixmode = 1 Then
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j - theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j - theta0)
                    Next j
                Else
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j - theta0) + rc * Cos(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j - theta0) + rc * Sin(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                    Next j
                End If

                nc = nc + 1
                a = koch2D(no + 1, ds(i), ds(i + 1), ndeg)
                If a = 1 Then
                    GoTo ErrorHandler
                End If
            ElseIf faction(i) = "POLYGON3" Or faction(i) = "TRIANGLE" Then
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                mp(nc).no = 3
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)

                theta0 = set_theta(a2, mp(nc).no)
                If drepmode = 1 Then
                    rc = dr(i) / 2
                Else
                    rc = (dr(i) / 2) / Sin(PI / mp(nc).no)
                End If
                If cfixmode = 1 Then
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j - theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j - theta0)
                    Next j
                Else
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j - theta0) + rc * Cos(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j - theta0) + rc * Sin(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                    Next j
                End If

                nc = nc + 1

            ElseIf faction(i) = "FRACT4" Then
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                ' Squares add pi/n to every vertex angle so they sit on the step. Example: side 1
                ' with heading +x gives rc of about 0.707, an offset of (0.5, 0.5), and vertices
                ' (1, 1), (1, 0), (0, 0), (0, 1).
                mp(nc).no = 4
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)

                theta0 = set_theta(a2, mp(nc).no)
                If drepmode = 1 Then
                    rc = dr(i) / 2
                Else
                    rc = (dr(i) / 2) / Sin(PI / mp(nc).no)
                End If
                If cfixmode = 1 Then
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0)
                    Next j
                Else
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0) + rc * Cos(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0) + rc * Sin(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                    Next j
                End If

                nc = nc + 1
                a = koch2D(no + 1, ds(i), ds(i + 1), ndeg)
                If a = 1 Then
                    GoTo ErrorHandler
                End If


            ElseIf faction(i) = "POLYGON4" Or faction(i) = "SQUARE" Then
                ' POLYGON4/SQUARE draw FRACT4's square without recursion.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                mp(nc).no = 4
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)

                theta0 = set_theta(a2, mp(nc).no)
                If drepmode = 1 Then
                    rc = dr(i) / 2
                Else
                    rc = (dr(i) / 2) / Sin(PI / mp(nc).no)
                End If
                If cfixmode = 1 Then
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0)
                    Next j
                Else
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0) + rc * Cos(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0) + rc * Sin(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                    Next j
                End If

                nc = nc + 1

            ElseIf faction(i) = "FRACT5" Then
                ' Pentagons use the triangle's vertex formula with no pi/n shift.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                mp(nc).no = 5
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)

                theta0 = set_theta(a2, mp(nc).no)

                If drepmode = 1 Then
                    rc = dr(i) / 2
                Else
                    rc = (dr(i) / 2) / Sin(PI / mp(nc).no)
                End If
                If cfixmode = 1 Then
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j - theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j - theta0)
                    Next j
                Else
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j - theta0) + rc * Cos(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j - theta0) + rc * Sin(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                    Next j
                End If

                nc = nc + 1
                a = koch2D(no + 1, ds(i), ds(i + 1), ndeg)
                If a = 1 Then
                    GoTo ErrorHandler
                End If

            ElseIf faction(i) = "POLYGON5" Or faction(i) = "PENTAGON" Then
                ' POLYGON5/PENTAGON draw FRACT5's pentagon without recursion.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                mp(nc).no = 5
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)

                theta0 = set_theta(a2, mp(nc).no)
                If drepmode = 1 Then
                    rc = dr(i) / 2
                Else
                    rc = (dr(i) / 2) / Sin(PI / mp(nc).no)
                End If
                If cfixmode = 1 Then
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j - theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j - theta0)
                    Next j
                Else
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j - theta0) + rc * Cos(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j - theta0) + rc * Sin(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                    Next j
                End If
                nc = nc + 1

            ElseIf faction(i) = "FRACT6" Then
                ' Hexagons use the square's formula with the pi/n shift.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                mp(nc).no = 6
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)

                theta0 = set_theta(a2, mp(nc).no)
                If drepmode = 1 Then
                    rc = dr(i) / 2
                Else
                    rc = (dr(i) / 2) / Sin(PI / mp(nc).no)
                End If
                If cfixmode = 1 Then
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0)
                    Next j
                Else
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0) + rc * Cos(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0) + rc * Sin(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                    Next j
                End If
                nc = nc + 1
                a = koch2D(no + 1, ds(i), ds(i + 1), ndeg)
                If a = 1 Then
                    GoTo ErrorHandler
                End If
            ElseIf faction(i) = "POLYGON6" Or faction(i) = "HEXAGON" Then
                ' POLYGON6/HEXAGON draw FRACT6's hexagon without recursion.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                mp(nc).no = 6
                mp(nc).c = setcno(i, no)
                ReDim mp(nc).gp(mp(nc).no - 1)

                theta0 = set_theta(a2, mp(nc).no)
                If drepmode = 1 Then
                    rc = dr(i) / 2
                Else
                    rc = (dr(i) / 2) / Sin(PI / mp(nc).no)
                End If
                If cfixmode = 1 Then
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0)
                    Next j
                Else
                    For j = 0 To mp(nc).no - 1
                        mp(nc).gp(j).x1 = ds(i).x1 + rc * Sin(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0) + rc * Cos(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                        mp(nc).gp(j).x2 = ds(i).x2 + rc * Cos(2 * PI / mp(nc).no * j + PI / mp(nc).no - theta0) + rc * Sin(PI * (mp(nc).no - 2) / (2 * mp(nc).no) + theta0)
                    Next j
                End If

                nc = nc + 1

            ElseIf faction(i) = "CFRACT" Then
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                ' CFRACT stores a circle element (no 99) of diameter dr, then recurses. With CFIX
                ' it is centred on the pen; otherwise it is centred on the step's midpoint, so
                ' both step ends lie on the circle.
                mp(nc).no = 99
                mp(nc).c = setcno(i, no)
                mp(nc).r = dr(i)
                ReDim mp(nc).gp(0)
                If cfixmode = 1 Then
                    mp(nc).gp(0).x1 = ds(i).x1
                    mp(nc).gp(0).x2 = ds(i).x2
                Else
                    mp(nc).gp(0).x1 = ds(i).x1 + dr(i) * a2.x1 / 2
                    mp(nc).gp(0).x2 = ds(i).x2 + dr(i) * a2.x2 / 2
                End If
                nc = nc + 1
                a = koch2D(no + 1, ds(i), ds(i + 1), ndeg)
                If a = 1 Then
                    GoTo ErrorHandler
                End If

            ElseIf faction(i) = "CIRCLE" Then
                ' CIRCLE stores the same circle as CFRACT but does not recurse.
                ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2

                mp(nc).no = 99
                mp(nc).c = setcno(i, no)
                mp(nc).r = dr(i)
                ReDim mp(nc).gp(0)
                If cfixmode = 1 Then
                    mp(nc).gp(0).x1 = ds(i).x1
                    mp(nc).gp(0).x2 = ds(i).x2
                Else
                    mp(nc).gp(0).x1 = ds(i).x1 + dr(i) * a2.x1 / 2
                    mp(nc).gp(0).x2 = ds(i).x2 + dr(i) * a2.x2 / 2
                End If
                nc = nc + 1

            Else
                ' COLOR only supplies setcno's colour for the next command; the pen stays where it
                ' is.
                If faction(i) = "COLOR" Then
                    ds(i + 1).x1 = ds(i).x1
                    ds(i + 1).x2 = ds(i).x2
                Else
                    ' JUMP moves the pen by the step without drawing.
                    If faction(i) = "JUMP" Then
                        ds(i + 1).x1 = ds(i).x1 + dr(i) * a2.x1
                        ds(i + 1).x2 = ds(i).x2 + dr(i) * a2.x2
                    Else
                        ' TURN rotates the heading by its parameter in degrees, mirrored while
                        ' ndeg is -1.
                        If faction(i) = "TURN" Then
                            If paramrnd(i) = 0 Then
                                tr = paramv(i)
                            Else
                                tr = valexp(0, set_exp(params(i)))
                            End If
                            a2 = change_dp2D(a2, tr, ndeg)
                            ds(i + 1).x1 = ds(i).x1
                            ds(i + 1).x2 = ds(i).x2
                        Else
                            ' REVERSE flips ndeg, mirroring later turns. The flip is local to this
                            ' call because ndeg is ByVal, but it is passed down to deeper levels.
                            If faction(i) = "REVERSE" Then
                                '逆順
                                If ndeg = 1 Then
                                    ndeg = -1
                                ElseIf ndeg = -1 Then
                                    ndeg = 1
                                End If
                                ds(i + 1).x1 = ds(i).x1
                                ds(i + 1).x2 = ds(i).x2
                            Else
                                ' SEPARATE stores heading, position and orientation under this
                                ' level's index, and a later RETURN at the same level restores
                                ' them. There is one slot per level, so a second SEPARATE before a
                                ' RETURN overwrites the first.
                                If faction(i) = "SEPARATE" Then
                                    gdp(no) = a2
                                    gps(no) = ds(i)
                                    gndeg(no) = ndeg

                                    ds(i + 1).x1 = ds(i).x1     '（分岐を始点にする）
                                    ds(i + 1).x2 = ds(i).x2
                                Else
                                    If faction(i) = "RETURN" Then
                                        a2 = gdp(no)
                                        ds(i) = gps(no)
                                        ndeg = gndeg(no)
                                        ds(i + 1).x1 = ds(i).x1
                                        ds(i + 1).x2 = ds(i).x2
                                    Else
                                        ' RESET restores the initial heading and orientation but
                                        ' keeps the position; START also moves the pen back to the
                                        ' origin.
                                        If faction(i) = "RESET" Then
                                            a2 = startdp
                                            ndeg = 1
                                            ds(i + 1).x1 = ds(i).x1
                                            ds(i + 1).x2 = ds(i).x2
                                        Else
                                            If faction(i) = "START" Then
                                                a2 = startdp
                                                ndeg = 1
                                                ds(i).x1 = 0
                                                ds(i).x2 = 0
                                                ds(i + 1).x1 = ds(i).x1
                                                ds(i + 1).x2 = ds(i).x2
                                            Else
                                                ' Any other word is reported as an unknown command.
                                                g_message = faction(i) & " はコマンドではありません。書式を参照して下さい。"
                                                GoTo error2
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next i
        Return 0
' Every error exit returns 1. A 1 from a deeper call keeps the message that call set.
error2:
        Return 1
ErrorHandler:
        Return 1
ErrorHandler2:
        g_message = "フラクタルの次数が多過ぎます。"
        Return 1
ErrorHandler3:
        g_message = "再帰処理に問題があります。"
        Return 1

    End Function

    ''' <summary>
    ''' Bounding box of all nc elements. Circles add plus or minus r/2 around their centre, and
    ''' lines and polygons use their vertices. The extreme starting values are replaced by the first
    ''' element; the function also derives the centre and the larger extent used for scaling.
    ''' </summary>
    Private Function set_maxmin() As Integer
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        xmax = -100000000.0
        xmin = 100000000.0
        ymax = -100000000.0
        ymin = 100000000.0
        For i = 0 To nc - 1
            If mp(i).no = 99 Then
                If xmax < mp(i).gp(0).x1 + mp(i).r / 2 Then
                    xmax = mp(i).gp(0).x1 + mp(i).r / 2
                End If
                If xmin > mp(i).gp(0).x1 - mp(i).r / 2 Then
                    xmin = mp(i).gp(0).x1 - mp(i).r / 2
                End If
                If ymax < mp(i).gp(0).x2 + mp(i).r / 2 Then
                    ymax = mp(i).gp(0).x2 + mp(i).r / 2
                End If
                If ymin > mp(i).gp(0).x2 - mp(i).r / 2 Then
                    ymin = mp(i).gp(0).x2 - mp(i).r / 2
                End If
            ElseIf mp(i).no = 2 Then
                For j = 0 To 1
                    If xmax < mp(i).gp(j).x1 Then
                        xmax = mp(i).gp(j).x1
                    End If
                    If xmin > mp(i).gp(j).x1 Then
                        xmin = mp(i).gp(j).x1
                    End If
                    If ymax < mp(i).gp(j).x2 Then
                        ymax = mp(i).gp(j).x2
                    End If
                    If ymin > mp(i).gp(j).x2 Then
                        ymin = mp(i).gp(j).x2
                    End If
                Next j
            ElseIf mp(i).no >= 3 And mp(i).no <= 9 Then
                For j = 0 To mp(i).no - 1
                    If xmax < mp(i).gp(j).x1 Then
                        xmax = mp(i).gp(j).x1
                    End If
                    If xmin > mp(i).gp(j).x1 Then
                        xmin = mp(i).gp(j).x1
                    End If
                    If ymax < mp(i).gp(j).x2 Then
                        ymax = mp(i).gp(j).x2
                    End If
                    If ymin > mp(i).gp(j).x2 Then
                        ymin = mp(i).gp(j).x2
                    End If
                Next j
            End If
        Next i
        xmed = (xmin + xmax) / 2
        ymed = (ymin + ymax) / 2
        xrange = xmax - xmin
        yrange = ymax - ymin
        ' Using the larger extent for both axes keeps the figure undistorted.
        If xrange >= yrange Then
            maxrange = xrange
        Else
            maxrange = yrange
        End If

        Return 0
ErrorHandler:
        g_message = "最大・最小の設定に問題があります。(set_maxmin)"
        Return 1
    End Function

    ''' <summary>
    ''' Paints every element onto gimage. A world point (x, y) maps to (gsize/2 +
    ''' (x-xmed)/maxrange*rsize, gsize/2 - (y-ymed)/maxrange*rsize), so the larger extent fills 90%
    ''' of the bitmap and y points up. Example: gsize 400, xmed 0, maxrange 2 and x = 1 give 200 +
    ''' 0.5*360 = 380.
    ''' </summary>
    Private Function rep_picture() As Integer
        On Error GoTo ErrorHandler
        Dim i, j As Integer

        If txtWidth.Text = "" Then
            mypen.Width = 1.0!
        Else
            mypen.Width = Val(txtWidth.Text)
        End If

        Dim pbuf() As Point

        Dim rsize As Double = 0.9 * gsize
        Dim pcx, pcy, rcx, rcy, pc1x, pc1y, pc2x, pc2y As Single
        For i = 0 To nc - 1
            If mp(i).no = 99 Then
                mybrush.Color = mycolor(mp(i).c Mod 16)

                ' FillEllipse takes the top-left corner and a size. The corner is therefore the
                ' centre minus r/2 in x and plus r/2 in y before the flip, and r, a diameter, is
                ' the size.
                pcx = gsize / 2 + (mp(i).gp(0).x1 - mp(i).r / 2 - xmed) / maxrange * rsize
                pcy = gsize / 2 - (mp(i).gp(0).x2 + mp(i).r / 2 - ymed) / maxrange * rsize
                rcx = mp(i).r / maxrange * rsize
                rcy = rcx
                gimage.FillEllipse(mybrush, pcx, pcy, rcx, rcy)

            ElseIf mp(i).no = 2 Then
                mypen.Color = mycolor(mp(i).c Mod 16)

                pc1x = gsize / 2 + (mp(i).gp(0).x1 - xmed) / maxrange * rsize
                pc1y = gsize / 2 - (mp(i).gp(0).x2 - ymed) / maxrange * rsize
                pc2x = gsize / 2 + (mp(i).gp(1).x1 - xmed) / maxrange * rsize
                pc2y = gsize / 2 - (mp(i).gp(1).x2 - ymed) / maxrange * rsize
                gimage.DrawLine(mypen, pc1x, pc1y, pc2x, pc2y)

            ElseIf mp(i).no >= 3 And mp(i).no <= 9 Then

                ' Point holds integers, so polygon vertices are rounded to whole pixels.
                ReDim pbuf(mp(i).no - 1)
                For j = 0 To mp(i).no - 1
                    pbuf(j).X = gsize / 2 + (mp(i).gp(j).x1 - xmed) / maxrange * rsize
                    pbuf(j).Y = gsize / 2 - (mp(i).gp(j).x2 - ymed) / maxrange * rsize
                Next j

                mybrush.Color = mycolor(mp(i).c Mod 16)
                gimage.FillPolygon(mybrush, pbuf)
            End If
        Next i
        ' The pen is shared with the frame drawn in cmdComplex_Click, so its width is restored
        ' here.
        mypen.Width = 1.0!

        Return 0
ErrorHandler:
        g_message = "画像の表示に問題があります。(rep_picture)"
        Return 1
    End Function

    ''' <summary>
    ''' Passes the rectangle mode to the open viewer; cmdComplex_Click also applies it to every new
    ''' viewer.
    ''' </summary>
    Private Sub chkRect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRect.CheckedChanged
        If Not IsNothing(g_frmViewPicture) Then
            If chkRect.Checked Then
                g_frmViewPicture.rectmode = 1
            Else
                g_frmViewPicture.rectmode = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Angle of p from the +x axis in the range (-pi, pi], computed case by case like a
    ''' two-argument arctangent; (0, 0) gives 0. Example: (-1, 1) gives pi - atan(1) = 3pi/4. The
    ''' result is also stored in the field theta.
    ''' </summary>
    Private Function set_theta(ByVal p As GPoint2D, ByVal n As Integer) As Double
        If p.x1 = 0 And p.x2 = 0 Then
            theta = 0
        ElseIf p.x1 = 0 And p.x2 > 0 Then
            theta = PI / 2
        ElseIf p.x1 = 0 And p.x2 < 0 Then
            theta = -PI / 2
        ElseIf p.x1 > 0 And p.x2 = 0 Then
            theta = 0
        ElseIf p.x1 < 0 And p.x2 = 0 Then
            theta = PI
        ElseIf p.x1 > 0 And p.x2 > 0 Then
            theta = Atan(p.x2 / p.x1)
        ElseIf p.x1 < 0 And p.x2 > 0 Then
            theta = PI - Atan(-p.x2 / p.x1)
        ElseIf p.x1 < 0 And p.x2 < 0 Then
            theta = -PI + Atan(p.x2 / p.x1)
        ElseIf p.x1 > 0 And p.x2 < 0 Then
            theta = -Atan(-p.x2 / p.x1)
        End If

        Return theta
    End Function

    ''' <summary>
    ''' Prints the command reference for recursive fractals into the shared result text, sets its
    ''' caption, and opens a new result window.
    ''' </summary>
    Private Sub cmdFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormat.Click
        Dim s As String
        s = "フラクタル２Ｄ再帰処理書式"
        resprint(s)
        s = ""
        resprint(s)
        s = "CFIX              正多角形の起点を中心に設定（お勧め）【宣言】"
        resprint(s)
        s = "DREP              多角形の比率を外接円の直径表示に設定【宣言】"
        resprint(s)
        s = "CONNECT  [色番号] フラクタル同士を色番号の線でつなぐ　【宣言】"
        resprint(s)
        s = ""
        resprint(s)
        s = "FRACP     比率    描画をしない再帰処理"
        resprint(s)
        s = "FRACT3    比率    常に正三角形を描画する再帰処理"
        resprint(s)
        s = "POLYGON3  比率    正三角形の描画"
        resprint(s)
        s = "TRIANGLE  比率　　正三角形の描画"
        resprint(s)
        s = "FRACT4    比率    常に正方形を描画する再帰処理"
        resprint(s)
        s = "POLYGON4  比率    正方形のを描画"
        resprint(s)
        s = "SQUARE    比率    正方形のを描画"
        resprint(s)
        s = "FRACT5    比率    常に正五角形を描画する再帰処理"
        resprint(s)
        s = "POLYGON5  比率    正五角形の描画"
        resprint(s)
        s = "PENTAGON  比率    正五角形の描画"
        resprint(s)
        s = "FRACT6    比率    常に正六角形を描画する再帰処理"
        resprint(s)
        s = "POLYGON6  比率    正六角形の描画"
        resprint(s)
        s = "HEXAGON   比率    正六角形の描画"
        resprint(s)
        s = "CFRACT    比率    常に円を描画する再帰処理"
        resprint(s)
        s = "CIRCLE    比率    円の描画"
        resprint(s)
        s = "FRAC      比率    最後の次数だけ直線描画の再帰処理"
        resprint(s)
        s = "FRACT     比率    常に直線を描画描画する再帰処理"
        resprint(s)
        s = "FRACC             強制的な終点へ連結する再帰処理"
        resprint(s)
        s = "GO 　　　 比率    常に直線描画（標準/GOT）"
        resprint(s)
        s = "GOF 　　  比率    最後の次数だけの直線描画"
        resprint(s)
        s = "GOC               強制的な終点へ連結する直線描画"
        resprint(s)
        s = "JUMP      比率    描画なしのジャンプ"
        resprint(s)
        s = "TURN      角度    進行方向の角度変化[度]）"
        resprint(s)
        s = "REVERSE           裏返し"
        resprint(s)
        s = "SEPARATE          分岐の開始点・状態の保存（ネスト構造はまだ未対応）"
        resprint(s)
        s = "RETURN            分岐への状態の戻り"
        resprint(s)
        s = "RESET             進行方向・回転角の初期値再設定"
        resprint(s)
        s = "START             進行方向・回転角・位置の初期値再設定"
        resprint(s)
        s = "COPY      比率    同じフラクタルの描画（2つ目以降）"
        resprint(s)
        s = ""
        resprint(s)
        s = "注）多角形の場合、比率は１辺の長さで表します。"
        resprint(s)
        s = "   （DREPがあるときは外接円の直径）"
        resprint(s)
        s = "注）円の場合、比率は直径で表します。"
        resprint(s)
        g_restextcaption = "書式"

        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

    End Sub

    ''' <summary>
    ''' Loads the 16 drawing colours for recursive fractals from column cmbColor.SelectedIndex of
    ''' g_selcolor. set_color1, set_color2 and set_color3 do the same for the convergence, periodic
    ''' and escape palettes.
    ''' </summary>
    Private Sub set_color()
        Dim i0 As Integer = cmbColor.SelectedIndex
        Dim i As Integer
        For i = 0 To 15
            mycolor(i) = g_selcolor(i, i0)
        Next i
    End Sub

    Private Sub set_color1()
        Dim i0 As Integer = cmbColor1.SelectedIndex
        Dim i As Integer
        For i = 0 To 15
            mycolor1(i) = g_selcolor(i, i0)
        Next i
    End Sub

    Private Sub set_color2()
        Dim i0 As Integer = cmbColor2.SelectedIndex
        Dim i As Integer
        For i = 0 To 15
            mycolor2(i) = g_selcolor(i, i0)
        Next i
    End Sub

    Private Sub set_color3()
        Dim i0 As Integer = cmbColor3.SelectedIndex
        Dim i As Integer
        For i = 0 To 15
            mycolor3(i) = g_selcolor(i, i0)
        Next i
    End Sub


    ''' <summary>
    ''' Palettes are reloaded as soon as a scheme is picked, so the next drawing uses the new
    ''' colours.
    ''' </summary>
    Private Sub cmbColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColor.SelectedIndexChanged
        set_color()
    End Sub

    Private Sub cmbColor1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColor1.SelectedIndexChanged
        set_color1()
    End Sub

    Private Sub cmbColor2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColor2.SelectedIndexChanged
        set_color2()
    End Sub

    Private Sub cmbColor3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColor3.SelectedIndexChanged
        set_color3()
    End Sub

    ''' <summary>
    ''' The cached attractors belong to the old constant, so they are emptied whenever a parameter
    ''' changes; txtIInit, txtPow and txtMaxlimit do the same.
    ''' </summary>
    Private Sub txtRInit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRInit.TextChanged
        nz1 = 0
        nz2 = 0
    End Sub

    Private Sub txtIInit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIInit.TextChanged
        nz1 = 0
        nz2 = 0
    End Sub

    ''' <summary>
    ''' Prints suggested regions and palette choices for each system into the result text, then
    ''' opens a result window at a fixed size and position.
    ''' </summary>
    Private Sub cmdSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSample.Click
        Dim s As String
        s = "複素数とフラクタル, 芹沢浩, 東京図書, 1995"
        resprint(s)
        s = "に示された面白い例を紹介します。"
        resprint(s)
        s = "c の領域表示をM集合、z0の領域表示をJ集合と総称して呼びます。"
        resprint(s)
        s = "M集合の場合、Autumn, Basic16, Aqua で収束・周期解の様子が分ります。"
        resprint(s)
        s = "J集合の場合、Autumn, Spring, Aqua で固定点か周期点か分ります。"
        resprint(s)
        s = ""
        resprint(s)
        s = "力学系 f(z)=z^n+c"
        resprint(s)
        s = "  マンデルブロ集合 c n=2"
        resprint(s)
        s = "    z0=0, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Aqua"
        resprint(s)
        s = "  M集合 c n=3,4,5"
        resprint(s)
        s = "    z0=0, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Aqua"
        resprint(s)
        s = "  充填ジュリア集合 z0 n=2"
        resprint(s)
        s = "    c=0.3+0.3i, -2.0<Re<2.0, -2.0<Im<2.0, Autumn, Black, Aqua"
        resprint(s)
        s = "    c=-0.9+0.2i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Spring, Aqua"
        resprint(s)
        s = "    c=-0.1+0.8i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Spring, Aqua"
        resprint(s)
        s = "    c=0.3+0.5i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Spring, Aqua"
        resprint(s)
        s = "    c=0.5+0.5i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Aqua"
        resprint(s)
        s = "  J集合 z0 n=3"
        resprint(s)
        s = "    c=0.55+0.55i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Spring, Aqua"
        resprint(s)
        s = ""
        resprint(s)
        s = "力学系 f(z)=c*z*(1-z^n)"
        resprint(s)
        s = "  M集合 c n=1"
        resprint(s)
        s = "    z0=0.5, -2.0<Re<4.0, -3.0<Im<3.0, Black, Black, Aqua"
        resprint(s)
        s = "  M集合 c n=2"
        resprint(s)
        s = "    z0=0.57735, -3.0<Re<3.0, -3.0<Im<3.0, Black, Black, Aqua"
        resprint(s)
        s = "  M集合 c n=3"
        resprint(s)
        s = "    z0=0.62996, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Aqua"
        resprint(s)
        s = "  M集合 c n=5"
        resprint(s)
        s = "    z0=0.6988, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Aqua"
        resprint(s)
        s = "  J集合 z0 n=1"
        resprint(s)
        s = "    c=0.3+0.98i, -1.0<Re<2.0, -1.5<Im<1.5, Black, Black, Aqua"
        resprint(s)
        s = "  J集合 z0 n=2"
        resprint(s)
        s = "    c=0.73+0.73i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Aqua"
        resprint(s)
        s = "  J集合 z0 n=3"
        resprint(s)
        s = "    c=1.2+0.1i, -2.0<Re<2.0, -2.0<Im<2.0, Autumn, Black, Aqua"
        resprint(s)
        s = "    c=0.9+0.1i, -2.0<Re<2.0, -2.0<Im<2.0, Autumn, Black, Aqua"
        resprint(s)
        s = "    c=-1.07+0.05i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Spring, Aqua"
        resprint(s)
        s = "    c=1.02i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Spring, Aqua"
        resprint(s)
        s = "    c=0.78+0.67i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Spring, Aqua"
        resprint(s)
        s = "    c=1.72+0.05i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Spring, Aqua"
        resprint(s)
        s = "  J集合 z0 n=5"
        resprint(s)
        s = "    c=0.85+0.6i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Aqua"
        resprint(s)
        s = ""
        resprint(s)
        s = "力学系 f(z)=c*z*(1-1/z^n)"
        resprint(s)
        s = "  M集合 c n=2"
        resprint(s)
        s = "    z0=i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Basic16, Aqua"
        resprint(s)
        s = "  J集合 z0 n=2 固定種類"
        resprint(s)
        s = "    c=0.5+0.45i, -2.0<Re<2.0, -2.0<Im<2.0, Basic16, Black, Aqua"
        resprint(s)
        s = "  J集合 z0 n=2 周期種類"
        resprint(s)
        s = "    c=0.2+0.5i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Basic16, Aqua"
        resprint(s)
        s = "    c=-0.5+0.8i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Basic16, Aqua"
        resprint(s)
        s = "    c=-0.5+0.52i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Basic16, Aqua"
        resprint(s)
        s = "    c=0.7i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Basic16, Aqua"
        resprint(s)
        s = "  J集合 z0 n=2"
        resprint(s)
        s = "    c=-0.5+0.3i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Basic16, Aqua"
        resprint(s)
        s = "    c=0.8i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Basic16, Aqua"
        resprint(s)
        s = "  J集合 z0 n=2 無限遠引力圏"
        resprint(s)
        s = "    c=0.5+0.45i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Basic16, 1000回"
        resprint(s)
        s = "    c=0.2+0.5i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Basic16, 1000回"
        resprint(s)
        s = "    c=0.8i, -2.0<Re<2.0, -2.0<Im<2.0, Black, Black, Basic16, 1000回"
        resprint(s)
        s = "力学系 f(z)=z^n*(z-c)/(1-c~z)"
        resprint(s)
        s = "  M集合 c n=1 周期種類"
        resprint(s)
        s = "    z0=0.1i, -1.0<Re<3.0, -2.0<Im<2.0, Black, Basic16, Aqua"
        resprint(s)
        s = "  J集合 z0 n=1"
        resprint(s)
        s = "    c=0.5+0.5i, -2.0<Re<2.0, -2.0<Im<2.0, Autumn, Black, Aqua"
        resprint(s)
        s = "    c=-1.0+0.5i, -3.0<Re<1.0, -3.0<Im<1.0, Autumn, Black, Aqua"
        resprint(s)
        s = "    c=1.3+0.5i, -2.0<Re<2.0, -2.0<Im<2.0, Autumn, Spring, Aqua"
        resprint(s)
        s = "    c=-0.7+i, -2.0<Re<2.0, -2.0<Im<2.0, Autumn, Spring, Aqua"
        resprint(s)
        s = "    c=0.5+i, -2.0<Re<2.0, -2.0<Im<2.0, Autumn, Spring, Aqua"
        resprint(s)
        s = "    c=1.0+1.4i, -2.0<Re<2.0, -2.0<Im<2.0, Autumn, Spring, Aqua"
        resprint(s)
        s = "  J集合 z0 n=2"
        resprint(s)
        s = "    c=1.5+0.6i, -1.5<Re<2.5, -2.0<Im<2.0, Autumn, Spring, Aqua"
        resprint(s)
        s = "    c=1.1+2.1i, -3.5<Re<4.5, -3.0<Im<5.0, Autumn, Spring, Aqua"
        resprint(s)
        s = "  J集合 z0 n=2 固定種類"
        resprint(s)
        s = "    c=1.5+0.98i, -2.0<Re<3.0, -2.0<Im<3.0, Basic16, Black, Aqua"
        resprint(s)
        s = "  J集合 z0 n=2 固定・周期種類"
        resprint(s)
        s = "    c=1.6, -1.5<Re<2.5, -2.0<Im<2.0, Autumn, Spring, Aqua"
        resprint(s)
        s = "  J集合 z0 n=3"
        resprint(s)
        s = "    c=1.1+1.905i, -2.0<Re<2.0, -1.5<Im<2.5, Autumn, Black, Aqua"
        resprint(s)
        g_restextcaption = "お勧め設定"

        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 500
        g_frmResultText.Height = 300
        g_frmResultText.Left = 20
        g_frmResultText.Top = 300
    End Sub

    ''' <summary>
    ''' The cached attractors were found with the old exponent, so they are emptied.
    ''' </summary>
    Private Sub txtPow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPow.TextChanged
        nz1 = 0
        nz2 = 0
    End Sub

    ''' <summary>
    ''' The caches are emptied because cached points were found under the old iteration limit.
    ''' </summary>
    Private Sub txtMaxlimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxlimit.TextChanged
        nz1 = 0
        nz2 = 0
    End Sub
End Class
