' Sets up and lays out a 3D graph window that opens as a child of the main MDI window. The
' constructor attaches the form and shows it, which runs Load. Load resets the shared view
' settings, sizes the trackbars and picture box, and picks a model builder from g_3Dgraphtype.
' Resize repeats the same layout. set_yaxis works out the y-axis start, step and tick count from a
' data range and the saved axis overrides. Most state lives in shared variables (gr_*, gs_*,
' graph_*), not in the form itself.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form

    Dim mypen As Pen = New Pen(Color.Black, 1)
    Dim mybrush As SolidBrush = New SolidBrush(g_color(0))
    Dim mysbrush As SolidBrush = New SolidBrush(g_color(0))
    Dim myrect As RectangleF = New RectangleF()
    Dim myalignment As StringFormat = New StringFormat()
    Dim dash1_3() As Single = {1, 3}
    Dim dash2_2() As Single = {2, 2}
    Dim dash4_4() As Single = {4, 4}
    ''' <summary>
    ''' Three entries each; Load sets axisname to "x", "y" and "z" by default.
    ''' </summary>
    Public contour(2) As Integer
    Public axisname(2) As String

#Enable Warning BC42105 ' 関数はすべての制御パスに値を返しません
#Enable Warning BC42105 ' 関数はすべての制御パスに値を返しません

    ''' <summary>
    ''' MdiParent is set before Show so the form opens inside g_frmMDIAnalysis, and Show raises
    ''' Load.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Closes the relativity window tied to this view and clears g_frmView3D so other code can see
    ''' that no 3D view is open.
    ''' </summary>
    Private Sub frmView3D_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not IsNothing(g_frmRelativity) Then
            g_frmRelativity.Close()
        End If
        g_frmView3D = Nothing
    End Sub

    Private Sub frmView3D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Enabled = False
        ReDim gr_fdiv(2)
        gr_fnd = 1
        ' With gr_fnd at 1, gr_fnmax equals div and each gr_fdiv entry is one axis step; for
        ' example, xmin 0, xmax 10 and div 5 give gr_fdiv(0) = 2.
        gr_fnmax = g_axisdata.div / gr_fnd
        gr_fdiv(0) = (g_axisdata.xmax - g_axisdata.xmin) / g_axisdata.div * gr_fnd
        gr_fdiv(1) = (g_axisdata.ymax - g_axisdata.ymin) / g_axisdata.div * gr_fnd
        gr_fdiv(2) = (g_axisdata.zmax - g_axisdata.zmin) / g_axisdata.div * gr_fnd

        integral = 0
        forwardparam = 0
        copymode = 0
        forecolormode = 0
        backcolormode = 0
        procmode = 0
        forebackmode = 0
        centermode = 0
        transp = 1.0
        trackratio1 = 0.5
        ' Keeps the two track ratios summing to 1 (0.5 and 0.5 here).
        trackratio2 = 1.0 - trackratio1
        mwheel = 0.2
        rotratio = 1.0

        ' The gs_ arrays have two slots, chosen by graph type in set_yaxis; the x arrays have one
        ' slot per axis.
        ReDim gs_first(1)
        ReDim gs_last(1)
        ReDim gs_width(1)
        ReDim xmin(2)
        ReDim xmax(2)
        ReDim xmed(2)
        ReDim xdiv(2)
        ReDim xnd(2)
        gs_axismode = 0

        font_name = "ＭＳ ゴシック"
        font_size = 9.0
        font_style = FontStyle.Regular
        ' Resize disposes and rebuilds this font from the same name, size and style.
        myfont = New Font(font_name, font_size, font_style)
        mylength = 200
        ' The text rectangle is 200 wide and one font line high.
        myrect.Width = mylength
        myrect.Height = myfont.Height
        myrect.X = 0
        myrect.Y = 0

        Me.Left = 160
        If g_frmMDIAnalysis.Height < 800 Then
            Me.Top = 70
        Else
            Me.Top = 150
        End If
        ' The trackbar thickness is added to the form size, so the picture box keeps its size
        ' after the trackbars take their strips.
        Me.Height = 539 + Me.TrackBar1.Height
        Me.Width = 516 + Me.TrackBar2.Width

        'trackbar設定
        TrackBar1.Left = 0
        ' TrackBar1 runs along the bottom and TrackBar2 down the right side; the picture box fills
        ' the remaining top-left area.
        TrackBar1.Top = Me.ClientRectangle.Height - TrackBar1.Height
        TrackBar1.Width = Me.ClientRectangle.Width - TrackBar2.Width

        TrackBar2.Left = Me.ClientRectangle.Width - TrackBar2.Width
        TrackBar2.Top = 0
        TrackBar2.Height = Me.ClientRectangle.Height - TrackBar1.Height

        '描画領域設定
        pctGraph.Left = 0
        pctGraph.Top = 0
        pctGraph.Width = Me.ClientRectangle.Width - TrackBar2.Width
        pctGraph.Height = Me.ClientRectangle.Height - TrackBar1.Height
        ' The caption shows the graph area size in pixels, for example "(500,450)".
        Me.Text = g_3Dgraphcaption + " (" + Format(pctGraph.Width, "") + "," + Format(pctGraph.Height, "") + ")"
        ' Scales a 0–1000 logical span to pixels; a width of 500 gives xratio 0.5, and xyratio is
        ' height over width, here 0.9.
        xratio = pctGraph.Width / 1000#
        yratio = pctGraph.Height / 1000#
        xyratio = pctGraph.Height / pctGraph.Width

        'グラフスケール設定
        gscale = 700
        rotationmode = 0
        mousedx = 0
        mousedy = 0
        ' Types 3, 23, -2 and 15 start with a viewing angle of pi/2; all other types start at
        ' pi/3.
        If g_3Dgraphtype = 3 Or g_3Dgraphtype = 23 Or g_3Dgraphtype = -2 Or g_3Dgraphtype = 15 Then
            theta1 = Math.PI / 2 '測定角
        Else
            theta1 = Math.PI / 3 '測定角
        End If
        theta3 = 0 'theta回転
        graph_angle = 0
        graph_rotation = 0
        vplen = 0
        lreye = 0
        graph_cutmode = 0
        graph_3Dmode = 0
        graph_wframe3d = 0
        graph_dashmode = 0
        graph_sorh = 0
        radius_ratio = 1
        graph_stringmode = 0
        graph_string = ""
        relmode = 0
        relcolor = 0
        relspeed = 0
        reltheta = 0
        axisname(0) = "x"
        axisname(1) = "y"
        axisname(2) = "z"

        Dim i, ival As Integer

        ' Each branch sets the axis and range display flags, then calls a builder. A return of 1
        ' ends Load at once, so the colour lists are not filled and the form gets no focus. Types
        ' 11 and 12 leave graph_dispaxis3d and graph_disprange3d at whatever values they already
        ' had.
        If g_3Dgraphtype = 1 Then '2軸極座標
            graph_dispaxis3d = 1
            graph_disprange3d = 0

        ElseIf g_3Dgraphtype = 2 Then '2軸極座標 グラフGr(3筆)
            graph_dispaxis3d = 0
            graph_disprange3d = 0
            ival = set_model3D()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 3 Or g_3Dgraphtype = -2 Then '3軸極座標
            graph_dispaxis3d = 0
            graph_disprange3d = 0
            ival = set_model3D()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 15 Then '3軸その他 (極座標)
            graph_dispaxis3d = 0
            graph_disprange3d = 0
            ' Type 15 takes its axis labels from g_string and then empties those entries, so the
            ' labels are used only once.
            For i = 0 To 2
                axisname(i) = g_string(i)
                g_string(i) = ""
            Next i
            ival = set_model3D()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 4 Then 'Barグラフ 3軸(複数の軸の内容はここでは扱わない)
            graph_dispaxis3d = 1
            graph_disprange3d = 0
            ' A value of 1 in g_integer(3) turns on wireframe. The flag is then reset, and for bar
            ' graphs g_integer(5) is reset too, before the builder runs.
            If g_integer(3) = 1 Then
                graph_wframe3d = 1
            Else
                graph_wframe3d = 0
            End If
            g_integer(3) = 0:g_integer(5) = 0

            ival = set_bar3D()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 5 Then 'Scatterグラフ 3軸(複数の軸の内容はここでは扱わない)
            graph_dispaxis3d = 1
            graph_disprange3d = 0
            If g_integer(3) = 1 Then
                graph_wframe3d = 1
            Else
                graph_wframe3d = 0
            End If
            g_integer(3) = 0
            ival = set_scat3D()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 6 Then   '2軸極座標(Gr(3筆))複数の軸の内容はここでは扱わない
            graph_dispaxis3d = 0
            graph_disprange3d = 0
            ival = set_multimodel3D()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 7 Then 'Barグラフ 2軸極座標r-theta(複数の軸の内容はここでは扱わない)
            graph_dispaxis3d = 1
            graph_disprange3d = 0
            ival = set_modelbar()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 8 Then 'Barグラフ 2軸極座標r-phi(複数の軸の内容はここでは扱わない)
            graph_dispaxis3d = 1
            graph_disprange3d = 0
            ival = set_modelbar()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 9 Then
            graph_dispaxis3d = 0
            graph_disprange3d = 0
            ival = set_model()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 10 Then 'Scatterグラフ 2軸極座標r-phi(複数の軸の内容はここでは扱わない)
            graph_dispaxis3d = 0
            graph_disprange3d = 0
            ival = set_model3D()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 11 Then 'Beforeangle
            ival = set_model3D()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 12 Then
            ival = set_regscat3D()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 13 Then
            graph_dispaxis3d = 1
            graph_disprange3d = 0
            ival = set_scat3DC()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 14 Then
            graph_dispaxis3d = 1
            graph_disprange3d = 0
            ival = set_scat3DC_anim()
            If ival = 1 Then
                Exit Sub
            End If
        ElseIf g_3Dgraphtype = 23 Then '3軸その他 (極座標)
            graph_dispaxis3d = 1
            graph_disprange3d = 0
            ival = set_model3D()
            If ival = 1 Then
                Exit Sub
            End If
        End If
        ' Both colour lists get the g_maxcolor colour names with the first one selected.
        ' select_color is set twice, so it ends up with cmbColorx's index.
        cmbColorz.Items.Clear()
        For i = 0 To g_maxcolor - 1
            cmbColorz.Items.Add(g_colorname(i))
        Next i
        cmbColorz.Text = cmbColorz.Items(0)
        select_color = cmbColorz.SelectedIndex
        cmbColorx.Items.Clear()
        For i = 0 To g_maxcolor - 1
            cmbColorx.Items.Add(g_colorname(i))
        Next i
        cmbColorx.Text = cmbColorx.Items(0)
        select_color = cmbColorx.SelectedIndex
        Me.Focus()
    End Sub

    Private Sub frmView3D_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Any error jumps to the label at the end, skipping the rest of the layout and the
        ' Refresh.
        On Error GoTo ErrorHandler
        ' The old font is released only if one exists, before it is rebuilt.
        If Not IsNothing(myfont) Then myfont.Dispose()
        myfont = New Font(font_name, font_size, font_style)

        'trackbar設定
        TrackBar1.Left = 0
        TrackBar1.Top = Me.ClientRectangle.Height - TrackBar1.Height
        TrackBar1.Width = Me.ClientRectangle.Width - TrackBar2.Width

        TrackBar2.Left = Me.ClientRectangle.Width - TrackBar2.Width
        TrackBar2.Top = 0
        TrackBar2.Height = Me.ClientRectangle.Height - TrackBar1.Height

        '描画領域設定
        pctGraph.Left = 0
        pctGraph.Top = 0
        pctGraph.Width = Me.ClientRectangle.Width - TrackBar2.Width
        pctGraph.Height = Me.ClientRectangle.Height - TrackBar1.Height
        Me.Text = g_3Dgraphcaption + " (" + Format(pctGraph.Width, "") + "," + Format(pctGraph.Height, "") + ")"
        xratio = pctGraph.Width / 1000#
        yratio = pctGraph.Height / 1000#
        xyratio = pctGraph.Height / pctGraph.Width

        ' Repaints so drawing uses the new xratio, yratio and xyratio.
        Me.Refresh()
ErrorHandler:
    End Sub

    ''' <summary>
    ''' Returns 0 on success. Returns 1 and sets g_message if either bound is -9.99999999E+99 (the
    ''' code's marker for no value), if stat_scale returns 1, or if an error occurs.
    ''' </summary>
    Private Function set_yaxis(ByRef dmin As Double, ByRef dmax As Double) As Integer
        On Error GoTo Err_trap
        If dmin = -9.99999999E+99 Or dmax = -9.99999999E+99 Then
            GoTo Err_trap
        Else
            Dim j As Double
            ' stat_scale is given the range; gs_div and gs_init are read afterwards as the default
            ' step and start.
            Dim ival As Integer = stat_scale(dmin, dmax)
            If ival = 1 Then
                GoTo Err_trap
            End If
            ydiv = gs_div
            Dim i As Double
            i = dmax
            yfirst = gs_init
            ' When gs_axismode is 1, any saved first, last or width value that is set replaces the
            ' computed one. Otherwise the computed values are saved. Slot 0 is used for graph
            ' types 9, 10 and 16, and slot 1 for all others.
            If gs_axismode = 1 Then
                If g_graphtype = 9 Or g_graphtype = 10 Or g_graphtype = 16 Then
                    If gs_first(0) <> -9.99999999E+99 Then yfirst = gs_first(0)
                    ' The stored last value had 2*g_err0 taken off when it was saved, so this line
                    ' applies the same offset again when reading.
                    If gs_last(0) <> -9.99999999E+99 Then i = gs_last(0) - 2 * g_err0
                    If gs_width(0) <> -9.99999999E+99 Then ydiv = gs_width(0)
                Else
                    If gs_first(1) <> -9.99999999E+99 Then yfirst = gs_first(1)
                    If gs_last(1) <> -9.99999999E+99 Then i = gs_last(1) - 2 * g_err0
                    If gs_width(1) <> -9.99999999E+99 Then ydiv = gs_width(1)
                End If
            Else
                If g_graphtype = 9 Or g_graphtype = 10 Or g_graphtype = 16 Then
                    gs_first(0) = yfirst
                    gs_last(0) = i - 2 * g_err0
                    gs_width(0) = ydiv
                Else
                    gs_first(1) = yfirst
                    gs_last(1) = i - 2 * g_err0
                    gs_width(1) = ydiv
                End If
            End If
            ' Counts steps from yfirst until j passes i within the tolerance g_err0. For yfirst 0,
            ' ydiv 2 and i 10, j goes 0, 2, 4, 6, 8, 10, 12, giving ynd 6 and ylast 12, because
            ' the test 10 > 10 - g_err0 still passes at j = 10.
            ynd = 0
            j = yfirst
            Do While i > (j - g_err0)
                j = j + ydiv
                ynd = ynd + 1
            Loop
            ylast = j
            Return 0
        End If
' Both explicit failures and runtime errors reach this label.
Err_trap:
        g_message = "y軸の設定に問題があります。(set_yaxis)"
        Return 1
    End Function

End Class
