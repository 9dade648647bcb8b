' Simulates the motion of bodies under their mutual gravity and shows the paths in a 3D view
' window. Bodies are entered as text lines of the form name,mass,scale,x,y,z,vx,vy,vz[,colour].
' get_data splits the text into lines and set_init turns them into planet and dplanet, so get_data
' must run first. cmdAnim_Click integrates with fourth-order Runge-Kutta, stores sampled positions
' in xdata, and sets the axis range. It then either draws once through disp_result or starts
' Timer1, whose ticks call disp_result2 to build each animation frame. pno, planet, xdata, dispno,
' cplanet and tim are shared by all these steps.
Option Compare Text

Public Class frmPlanet
    ''' <summary>
    ''' One body. x and v each hold three coordinates and are sized in set_init. scolor colours the
    ''' body's marker in animation frames; lcolor colours its path segments.
    ''' </summary>
    Public Structure planetdata
        Dim pname As String
        Dim mass As Double
        Dim scale As Double
        Dim lcolor As System.Drawing.Color
        Dim scolor As System.Drawing.Color

        Dim x() As Double
        Dim v() As Double
    End Structure

    ''' <summary>
    ''' Indexed 0..pno-1 and rebuilt on every set_init call, so edits to the text take effect
    ''' without re-integrating.
    ''' </summary>
    Private planet() As planetdata

    ''' <summary>
    ''' 1 while the animation timer is running and 0 otherwise; cmdStop_Click toggles it.
    ''' </summary>
    Private graphdisp As Integer
    ''' <summary>
    ''' Number of body lines accepted by get_data; every per-body array is sized pno-1.
    ''' </summary>
    Private pno As Integer
    ''' <summary>
    ''' Raw accepted text lines, one per body, in input order.
    ''' </summary>
    Private pst() As String
    ''' <summary>
    ''' View centre: -2 means origin, -1 means centre of mass, and 0 or more is the index of the
    ''' body that stays fixed on screen.
    ''' </summary>
    Private cplanet As Integer

    ''' <summary>
    ''' Sampled positions indexed (sample, body, axis). Sample 0 is the initial state, and dispno
    ''' counts the filled samples.
    ''' </summary>
    Private xdata(,,) As Double
    Private tdata() As Double
    Private dispno As Integer
    ''' <summary>
    ''' A sample is stored every dmes integration steps.
    ''' </summary>
    Private dmes As Integer
    ''' <summary>
    ''' 0 for bodies whose name started with "@", 1 otherwise. It selects the point-count column
    ''' written to the graph rows.
    ''' </summary>
    Private dplanet() As Integer
    ''' <summary>
    ''' Multiplier applied to every body's marker size in animation frames.
    ''' </summary>
    Private pscale As Double
    ''' <summary>
    ''' Current animation frame, which is a sample index into xdata.
    ''' </summary>
    Private tim As Integer
    ''' <summary>
    ''' Total integration time in internal units, where one year equals 2π.
    ''' </summary>
    Private tmax As Double
    Private tdiv As Integer

    Private minx As Double
    Private miny As Double
    Private minz As Double
    Private maxx As Double
    Private maxy As Double
    Private maxz As Double

    ''' <summary>
    ''' 1 when the open view is driven as an animation. disp_result2 uses 0 to detect an animation
    ''' started over a static view.
    ''' </summary>
    Private animationmode As Integer

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        ' The form is attached to the MDI parent and shown as soon as it is constructed.
        Show()
    End Sub

    Private Sub frmPlanet_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the global reference lets other code see that the form is gone and create a new
        ' one.
        g_frmPlanet = Nothing
    End Sub

    '**********************************************************************************
    'データの入力
    '**********************************************************************************
    Private Sub frmPlanet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels in from the edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        pgbRun.Value = 0
        cmbCenter.Text = "原点"
        ' -2 matches the initial "原点" text in the centre combo.
        cplanet = -2
        graphdisp = 0
        animationmode = 0

        ' Default input is a heavy body fixed at the origin with a hex colour, and a unit-mass
        ' body at distance 1 moving at speed 1 perpendicular to its radius. This matches the unit
        ' system explained in cmdUnit_Click.
        txtInitval.Text = "太陽,332946,5, 0,0,0, 0,0,0, &Hff0000" + g_crlf + "地球,1,1, 1,0,0, 0,1,0"
        txtInitval.Select(0, 0)
    End Sub

    '**********************************************************************************
    'データの取り込み
    '**********************************************************************************
    Private Function get_data() As Integer
        ' Any runtime error, including more than 101 lines overflowing pst, goes to L0 and returns
        ' 1 with g_message set.
        On Error GoTo L0

        '惑星の取り込み
        ReDim pst(100)
        Dim sa, srcdata, sep As String
        Dim stp As Integer
        srcdata = txtInitval.Text
        srcdata = DelSpace(srcdata)
        sep = Chr(13) + Chr(10)
        ' A trailing separator ensures the last line is found by the same loop as the others.
        srcdata = srcdata + sep
        pno = 0
        stp = InStr(1, srcdata, sep, CompareMethod.Text)
        While stp > 0
            sa = SLeft(srcdata, stp - 1)
            ' Blank lines and lines beginning with "#" are skipped, so they do not count toward
            ' pno.
            If sa <> "" And SLeft(sa, 1) <> "#" Then
                pst(pno) = sa
                pno = pno + 1
            End If
            ' Drops the line and its two-character separator. For "ab"+CRLF+"cd"+CRLF (length 8),
            ' stp is 3, and the remaining length is 8-3-1=4, leaving "cd"+CRLF.
            srcdata = SRight(srcdata, Len(srcdata) - stp - 1)
            stp = InStr(1, srcdata, sep, CompareMethod.Text)
        End While
        ' Trims pst to the number of accepted lines.
        ReDim Preserve pst(pno - 1)

        Return 0

L0:     '（エラー処理）
        g_message = "惑星データの入力に問題があります。(get_data)"
        Return 1

    End Function
    '**********************************************************************************
    '初期値設定
    '**********************************************************************************
    Private Function set_init() As Integer
        Dim err, j, k As Integer
        Dim i As Integer
        Dim sa As String
        Dim st(9) As String
        Dim stp As Integer

        On Error GoTo L0
        ' Both arrays are resized to the current pno, discarding any earlier bodies.
        ReDim planet(pno - 1)
        ReDim dplanet(pno - 1)

        '惑星の初期値
        For k = 0 To pno - 1
            ReDim planet(k).x(2)
            ReDim planet(k).v(2)
            ' Clearing the colour field means a line without a tenth field gets default colours
            ' instead of the previous line's colour.
            st(9) = ""
            ' A trailing comma lets the loop capture the last field. A line with more than ten
            ' fields overflows st and reaches L0.
            sa = pst(k) + ","
            stp = InStr(1, sa, ",", CompareMethod.Text)
            i = 0
            While stp > 0
                st(i) = SLeft(sa, stp - 1)
                sa = SRight(sa, Len(sa) - stp)
                stp = InStr(1, sa, ",", CompareMethod.Text)
                i = i + 1
            End While
            ' A leading "@" is stripped from the displayed name and marks the body with dplanet 0.
            If SLeft(st(0), 1) = "@" Then
                dplanet(k) = 0
                planet(k).pname = SRight(st(0), Len(st(0)) - 1)
            Else

                dplanet(k) = 1
                planet(k).pname = st(0)
            End If
            ' Mass, scale and each coordinate are passed through set_expr and valexp rather than
            ' plain number conversion.
            planet(k).mass = valexp(0, set_expr(st(1)))
            planet(k).scale = valexp(0, set_expr(st(2)))

            For j = 0 To 2
                planet(k).x(j) = valexp(0, set_expr(st(3 + j)))
                planet(k).v(j) = valexp(0, set_expr(st(6 + j)))
            Next j
            ' Without a colour field, colours come from the 16-entry g_color table, offset so the
            ' marker and path differ. For example, body 0 uses entry 9 for its marker and entry 1
            ' for its path.
            If st(9) = "" Then
                planet(k).scolor = g_color((k + 9) Mod 16)
                planet(k).lcolor = g_color((k + 1) Mod 16)
            Else
                ' CInt accepts VB hex strings such as "&Hff0000". The marker and path are derived
                ' from the same integer with factors 1 and 0.5.
                planet(k).scolor = int_to_color(CInt(st(9)), 1)
                planet(k).lcolor = int_to_color(CInt(st(9)), 0.5)
            End If
        Next k

        Return 0

        '（エラー処理）
L0:
        err = 1
        g_message = "惑星初期値の設定に問題があります。(set_init)"
        Return err
    End Function
    '**********************************************************************************
    'グラフ表示
    '**********************************************************************************
    Private Function disp_result() As Integer
        On Error GoTo L0
        Dim i, j, k As Integer
        Dim xcen(1, 2) As Double
        Dim mass As Double

        ' A static draw always stops any running animation first.
        graphdisp = 0
        Timer1.Stop()
        Timer1.Enabled = False

        g_3Dgraphcaption = "惑星軌道"
        g_3Dgraphtype = 10      '折れ線グラフ
        ' Row 0 holds column headers. The segment from sample i to i+1 of body k is written to row
        ' i*pno+k+1. For example, with pno=2 and dispno=3, rows 1..4 are used.
        g_3Dgraphrow = pno * dispno - 1
        g_3Dgraphcol = 9
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        g_3Dgraphdata(0, 1) = "点個数"
        g_3Dgraphdata(0, 2) = "色整数"
        g_3Dgraphdata(0, 3) = "x1"
        g_3Dgraphdata(0, 4) = "y1"
        g_3Dgraphdata(0, 5) = "z1"
        g_3Dgraphdata(0, 6) = "x2"
        g_3Dgraphdata(0, 7) = "y2"
        g_3Dgraphdata(0, 8) = "z2"
        g_3Dgraphdata(0, 9) = "太さ"
        For i = 0 To dispno - 2
            ' The centre is computed separately for both ends of each segment, so a moving centre
            ' is subtracted consistently from both.
            If cplanet = -2 Then
                For j = 0 To 2
                    xcen(0, j) = 0
                    xcen(1, j) = 0
                Next
            ElseIf cplanet = -1 Then
                ' The centre of mass is the mass-weighted mean of all positions at samples i and
                ' i+1.
                For j = 0 To 2
                    mass = 0
                    xcen(0, j) = 0
                    xcen(1, j) = 0
                    For k = 0 To pno - 1
                        mass = mass + planet(k).mass
                        xcen(0, j) = xcen(0, j) + planet(k).mass * xdata(i, k, j)
                        xcen(1, j) = xcen(1, j) + planet(k).mass * xdata(i + 1, k, j)
                    Next k
                    xcen(0, j) = xcen(0, j) / mass
                    xcen(1, j) = xcen(1, j) / mass
                Next
            Else
                ' Following a body subtracts its own position, so that body stays at zero.
                For j = 0 To 2
                    xcen(0, j) = xdata(i, cplanet, j)
                    xcen(1, j) = xdata(i + 1, cplanet, j)
                Next
            End If
            For k = 0 To pno - 1
                g_3Dgraphdata(i * pno + k + 1, 0) = planet(k).pname
                ' Column 1 is 0 for "@" bodies and 2 for all others.
                If dplanet(k) = 0 Then
                    g_3Dgraphdata(i * pno + k + 1, 1) = 0
                Else
                    g_3Dgraphdata(i * pno + k + 1, 1) = 2
                End If
                g_3Dgraphdata(i * pno + k + 1, 2) = color_to_int(planet(k).lcolor)
                g_3Dgraphdata(i * pno + k + 1, 3) = xdata(i, k, 0) - xcen(0, 0)
                g_3Dgraphdata(i * pno + k + 1, 4) = xdata(i, k, 1) - xcen(0, 1)
                g_3Dgraphdata(i * pno + k + 1, 5) = xdata(i, k, 2) - xcen(0, 2)
                g_3Dgraphdata(i * pno + k + 1, 6) = xdata(i + 1, k, 0) - xcen(1, 0)
                g_3Dgraphdata(i * pno + k + 1, 7) = xdata(i + 1, k, 1) - xcen(1, 1)
                g_3Dgraphdata(i * pno + k + 1, 8) = xdata(i + 1, k, 2) - xcen(1, 2)
                g_3Dgraphdata(i * pno + k + 1, 9) = 2
            Next k
        Next i

        ' Any open view is disposed and a new one is created, then its display settings are
        ' assigned and its picture box refreshed.
        If Not IsNothing(g_frmView3D) Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        g_frmView3D.graph_dispaxis3d = 0
        g_frmView3D.graph_disprange3d = 1
        g_frmView3D.backcolormode = 1
        g_frmView3D.forecolormode = 2
        g_frmView3D.procno = pno
        g_frmView3D.centermode = 1
        g_frmView3D.pctGraph.Refresh()

        Return 0

        '（エラー処理）
L0:
        g_message = "3D表示に問題があります。(disp_result)"

        Return 1

    End Function
    '***************************************************************************************
    '単位系等記述
    '***************************************************************************************
    Private Sub cmdUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnit.Click
        ' Writes a fixed explanation of the unit system, star sizes, collision setting and
        ' reference body data through resprint, then opens it in a result text window.
        Dim sa As String

        sa = ""
        resprint(sa)

        sa = "単位系"
        resprint(sa)
        sa = "　太陽と地球の距離=1，地球の速さ=1，地球の質量=1 の単位系です。"
        resprint(sa)
        sa = "　この単位系だと、 v^2/r = GM/r^2 のため"
        resprint(sa)
        sa = "　GM（重力定数×太陽質量）=1 となります。"
        resprint(sa)
        sa = "　また、地球の公転周期は 2π となります。"
        resprint(sa)
        sa = "　但し、これでは分かりにくいので、2π を 1 年とします。"
        resprint(sa)
        sa = ""
        resprint(sa)

        sa = "星の大きさ（星の見易いモード：デフォルト）"
        resprint(sa)
        sa = "　太陽の大きさは、スケール（地球軌道の倍数）で指定します。"
        resprint(sa)
        sa = "　他の星の大きさは、標準サイズ（地球軌道の0.02倍）の倍数で指定します。"
        resprint(sa)
        sa = "　星倍率はすべての星の大きさを変更します。"
        resprint(sa)

        sa = "星の大きさ（実サイズモード）"
        resprint(sa)
        sa = "　太陽の大きさは、スケール（地球サイズの倍数）で指定します。"
        resprint(sa)
        sa = "　他の星の大きさも、地球サイズの倍数で指定します。"
        resprint(sa)
        sa = "　星倍率はすべての星の大きさを変更します。"
        resprint(sa)
        sa = ""
        resprint(sa)

        sa = "星の衝突"
        resprint(sa)
        sa = "　衝突重力は、衝突とみなす重力加速度の大きさです。"
        resprint(sa)
        sa = "　地球にかかる太陽の重力加速度の倍数で表します。"
        resprint(sa)
        sa = "　分割数が少ないと、認識されない場合もあります。"
        resprint(sa)

        sa = ""
        resprint(sa)

        sa = "惑星データ（括弧内は我々の単位系、実測値から計算しています）"
        resprint(sa)
        sa = "参考 Wikipedia"
        resprint(sa)
        sa = ""
        resprint(sa)

        sa = "有効な式"
        resprint(sa)
        sa = "　v=(m/M/r)^0.5  GM=1 の単位系"
        resprint(sa)
        sa = "　T=2π(M*r^3/m)^0.5"
        resprint(sa)
        sa = "　r1v1=rv より、v1=(r/r1)v ケプラーの法則"
        resprint(sa)

        sa = "太陽"
        resprint(sa)
        sa = "　質量 1.9891×10^30kg (332982)"
        resprint(sa)
        sa = "　半径 6.96×10^8m (109)"
        resprint(sa)

        sa = "地球"
        resprint(sa)
        sa = "　質量 5.9736×10^24kg（1)"
        resprint(sa)
        sa = "　半径 6356.752km (1)"
        resprint(sa)
        sa = "　平均公転半径 1.49598×10^8km (1)"
        resprint(sa)
        sa = "　平均軌道速度 29.78 km/s (1) "
        resprint(sa)
        sa = "　公転周期 1年 (6.2832)"
        resprint(sa)
        sa = "　離心率 0.0167"
        resprint(sa)
        sa = "　軌道傾斜角 0.00005°"
        resprint(sa)
        sa = "　赤道傾斜角 23.439°"
        resprint(sa)

        sa = "月"
        resprint(sa)
        sa = "　質量 7.347673×10^22kg (0.0123)"
        resprint(sa)
        sa = "　半径 1737.1km (0.2733)"
        resprint(sa)
        sa = "　平均公転半径 3.844×10^5km (0.002570)"
        resprint(sa)
        sa = "　平均軌道速度 1.022km/s (0.03432)"
        resprint(sa)
        sa = "　公転周期 0.07473年 (0.4695)"
        resprint(sa)
        sa = "　離心率 0.059"
        resprint(sa)
        sa = "　軌道傾斜角 5.1454°"
        resprint(sa)

        sa = "水星"
        resprint(sa)
        sa = "　質量 3.301×10^23kg（0.0553）"
        resprint(sa)
        sa = "　半径 2439.7km（0.3838）"
        resprint(sa)
        sa = "　平均公転半径 5.791×10^7km (0.3871)"
        resprint(sa)
        sa = "　平均軌道速度 47.8725km/s (1.6075)"
        resprint(sa)
        sa = "　公転周期 0.2408年 (1.5130)"
        resprint(sa)
        sa = "　離心率 0.2056"
        resprint(sa)
        sa = "　軌道傾斜角 7.0051°"
        resprint(sa)
        sa = "　近日点距離 0.3075AU"
        resprint(sa)
        sa = "　遠日点距離 0.4667AU"
        resprint(sa)
        sa = "金星"
        resprint(sa)
        sa = "　質量 4.869×10^24kg (0.8151)"
        resprint(sa)
        sa = "　半径 6051.8km (0.9520)"
        resprint(sa)
        sa = "　平均公転半径 1.0821×10^8km (0.7233)"
        resprint(sa)
        sa = "　平均軌道速度 35.0214km/s (1.1760)"
        resprint(sa)
        sa = "　公転周期 0.6152年 (3.8654)"
        resprint(sa)
        sa = "　離心率 0.00677"
        resprint(sa)
        sa = "　軌道傾斜角 3.39471°"
        resprint(sa)

        sa = "火星"
        resprint(sa)
        sa = "　質量 6.4191×10^23kg (0.1075)"
        resprint(sa)
        sa = "　半径 3397.2km (0.5344)"
        resprint(sa)
        sa = "　平均公転半径 2.27936×10^8km (1.5237)"
        resprint(sa)
        sa = "　平均軌道速度 24.1309km/s (0.8103)"
        resprint(sa)
        sa = "　公転周期 1.8809年 (11.8180)"
        resprint(sa)
        sa = "　離心率 0.0934"
        resprint(sa)
        sa = "　軌道傾斜角 1.8497°"
        resprint(sa)
        sa = "　近日点距離 1.381AU"
        resprint(sa)
        sa = "　遠日点距離 1.666AU"
        resprint(sa)

        sa = "木星"
        resprint(sa)
        sa = "　質量 1.8986×10^27kg (317.8)"
        resprint(sa)
        sa = "　半径 69911km (10.9979)"
        resprint(sa)
        sa = "　平均公転半径 7.78412×10^8km (5.2034)"
        resprint(sa)
        sa = "　平均軌道速度 13.0697km/s (0.4389)"
        resprint(sa)
        sa = "　公転周期 11.8615年 (74.528)"
        resprint(sa)
        sa = "　離心率 0.04851"
        resprint(sa)
        sa = "　軌道傾斜角 1.3028°"
        resprint(sa)

        sa = "土星"
        resprint(sa)
        sa = "　質量 5.688×10^26kg (95.22)"
        resprint(sa)
        sa = "　半径 60268km (9.4809)"
        resprint(sa)
        sa = "　平均公転半径 1.4267×10^9km (9.5369)"
        resprint(sa)
        sa = "　平均軌道速度 9.6724km/s (0.3247)"
        resprint(sa)
        sa = "　公転周期 29.532年 (185.56)"
        resprint(sa)
        sa = "　離心率 0.05552"
        resprint(sa)
        sa = "　軌道傾斜角 2.4886°"
        resprint(sa)
        sa = "　赤道傾斜角 25.33°"
        resprint(sa)

        sa = "天王星"
        resprint(sa)
        sa = "　質量 8.686×10^25kg (14.536)"
        resprint(sa)
        sa = "　半径 25559km (4.0208)"
        resprint(sa)
        sa = "　平均公転半径 2.87099×10^9km (19.1914)"
        resprint(sa)
        sa = "　平均軌道速度 6.7979km/s (0.2283)"
        resprint(sa)
        sa = "　公転周期 84.253年 (529.38)"
        resprint(sa)
        sa = "　離心率 0.04638"
        resprint(sa)
        sa = "　軌道傾斜角 0.7733°"
        resprint(sa)

        sa = "海王星"
        resprint(sa)
        sa = "　質量 1.024×10^26kg (17.1421)"
        resprint(sa)
        sa = "　半径 24764km (3.8957)"
        resprint(sa)
        sa = "　平均公転半径 4.4982529×10^9km (30.0689)"
        resprint(sa)
        sa = "　平均軌道速度 5.4778km/s (0.1839)"
        resprint(sa)
        sa = "　公転周期 165.23年 (1038.2)"
        resprint(sa)
        sa = "　離心率 0.00946"
        resprint(sa)
        sa = "　軌道傾斜角 1.76917°"
        resprint(sa)

        ' The caption is set before the window is created.
        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 470
        g_frmResultText.Height = 300
        ' Centres the 470x300 window on the MDI parent. For example, a parent 1000 wide gives Left
        ' = (1000-470)/2 = 265.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
    End Sub
    '**********************************************************************************
    'グラフ表示
    '**********************************************************************************
    Private Function disp_result2() As Integer
        On Error GoTo L0
        Dim i, j, k As Integer
        Dim xcen(1, 2) As Double
        Dim mass As Double

        g_3Dgraphcaption = "惑星軌道"
        g_3Dgraphtype = 10      '折れ線グラフ
        ' The layout has a header row, then trail segments for frames 0..tim-1 at rows i*pno+k+1,
        ' then one marker row per body at tim*pno+k+1. The last marker row index is exactly
        ' pno*(tim+1).
        g_3Dgraphrow = pno * (tim + 1)
        g_3Dgraphcol = 9
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        g_3Dgraphdata(0, 1) = "点個数"
        g_3Dgraphdata(0, 2) = "色整数"
        g_3Dgraphdata(0, 3) = "x1"
        g_3Dgraphdata(0, 4) = "y1"
        g_3Dgraphdata(0, 5) = "z1"
        g_3Dgraphdata(0, 6) = "x2"
        g_3Dgraphdata(0, 7) = "y2"
        g_3Dgraphdata(0, 8) = "z2"
        g_3Dgraphdata(0, 9) = "太さ"
        For i = 0 To tim - 1
            If cplanet = -2 Then
                For j = 0 To 2
                    xcen(0, j) = 0
                    xcen(1, j) = 0
                Next
            ElseIf cplanet = -1 Then
                For j = 0 To 2
                    mass = 0
                    xcen(0, j) = 0
                    xcen(1, j) = 0
                    For k = 0 To pno - 1
                        mass = mass + planet(k).mass
                        xcen(0, j) = xcen(0, j) + planet(k).mass * xdata(i, k, j)
                        xcen(1, j) = xcen(1, j) + planet(k).mass * xdata(i + 1, k, j)
                    Next k
                    xcen(0, j) = xcen(0, j) / mass
                    xcen(1, j) = xcen(1, j) / mass
                Next
            Else
                For j = 0 To 2
                    xcen(0, j) = xdata(i, cplanet, j)
                    xcen(1, j) = xdata(i + 1, cplanet, j)
                Next
            End If
            For k = 0 To pno - 1
                g_3Dgraphdata(i * pno + k + 1, 0) = planet(k).pname
                ' Unchecking chkRoot gives every trail segment a point count of 0, as for "@"
                ' bodies.
                If dplanet(k) = 0 Or chkRoot.Checked = False Then
                    g_3Dgraphdata(i * pno + k + 1, 1) = 0
                Else
                    g_3Dgraphdata(i * pno + k + 1, 1) = 2
                End If
                g_3Dgraphdata(i * pno + k + 1, 2) = color_to_int(planet(k).lcolor)
                g_3Dgraphdata(i * pno + k + 1, 3) = xdata(i, k, 0) - xcen(0, 0)
                g_3Dgraphdata(i * pno + k + 1, 4) = xdata(i, k, 1) - xcen(0, 1)
                g_3Dgraphdata(i * pno + k + 1, 5) = xdata(i, k, 2) - xcen(0, 2)
                g_3Dgraphdata(i * pno + k + 1, 6) = xdata(i + 1, k, 0) - xcen(1, 0)
                g_3Dgraphdata(i * pno + k + 1, 7) = xdata(i + 1, k, 1) - xcen(1, 1)
                g_3Dgraphdata(i * pno + k + 1, 8) = xdata(i + 1, k, 2) - xcen(1, 2)
                g_3Dgraphdata(i * pno + k + 1, 9) = 2
            Next
        Next
        ' Marker rows exist only after the first frame. After the loop, xcen(1, ...) holds the
        ' centre at sample tim, the end point of the last segment, so markers share the trail's
        ' frame.
        If tim > 0 Then
            For k = 0 To pno - 1
                g_3Dgraphdata(tim * pno + k + 1, 0) = planet(k).pname
                If dplanet(k) = 0 Then
                    g_3Dgraphdata(tim * pno + k + 1, 1) = 0
                Else
                    ' Visible bodies get -1 in the point-count column of their marker row.
                    g_3Dgraphdata(tim * pno + k + 1, 1) = -1
                End If
                g_3Dgraphdata(tim * pno + k + 1, 2) = color_to_int(planet(k).scolor)
                g_3Dgraphdata(tim * pno + k + 1, 3) = xdata(tim, k, 0) - xcen(1, 0)
                g_3Dgraphdata(tim * pno + k + 1, 4) = xdata(tim, k, 1) - xcen(1, 1)
                g_3Dgraphdata(tim * pno + k + 1, 5) = xdata(tim, k, 2) - xcen(1, 2)
                ' Column 6 holds marker size. In easy mode it is 0.02 x scale x pscale; for
                ' example, scale 5 with pscale 1 gives 0.1. The other mode uses the much smaller
                ' factor from the inline comment.
                If chkEasy.Checked = True Then
                    g_3Dgraphdata(tim * pno + k + 1, 6) = 0.02 * planet(k).scale * pscale
                Else
                    g_3Dgraphdata(tim * pno + k + 1, 6) = 0.0000426352 * planet(k).scale * pscale '実際は1AU=1.49598x10^11[m]、半径=6370km
                End If
            Next
        End If
        ' An animation started from cmdStop_Click over a static view is still at mode 0. Frame 1
        ' is then used and the open view is updated, not recreated.
        If animationmode = 0 Then
            If Not IsNothing(g_frmView3D) Then
                'アニメーション　マニュアルストップ
                tim = 1
                animationmode = 1
            End If
        End If
        ' Frame 0 creates a fresh view. Later frames only call set_model3D and refresh. If the
        ' view has been closed, the resulting error returns 1, which Timer1_Tick handles.
        If tim = 0 Then
            If Not IsNothing(g_frmView3D) Then
                g_frmView3D.Dispose()
            End If
            g_frmView3D = New frmView3D
            g_frmView3D.graph_dispaxis3d = 0
            g_frmView3D.graph_disprange3d = 1
            g_frmView3D.backcolormode = 1
            g_frmView3D.forecolormode = 2
            g_frmView3D.procno = pno
            g_frmView3D.centermode = 1
            g_frmView3D.pctGraph.Refresh()
        Else
            g_frmView3D.set_model3D()
            g_frmView3D.pctGraph.Refresh()
        End If

        Return 0

        '（エラー処理）
L0:
        g_message = "アニメーションの設定に問題があります。(disp_result2)"

        Return 1

    End Function
    '**********************************************************************************
    'グリッドから読込み
    '**********************************************************************************
    Private Sub cmdFromGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFromGrid.Click
        Dim i, j As Integer
        Dim str As String

        On Error GoTo L0

        g_message = "グリッドからの読み込みに問題があります。"
        j = MsgBox("グリッドからデータを読み込みます。よろしいですか。", MsgBoxStyle.OkCancel)
        ' MsgBox returns 2 when Cancel is chosen.
        If j = 2 Then Exit Sub

        str = ""
        ' Joins column 1 of every row of the current grid page with CRLF, with no separator after
        ' the last row.
        For i = 1 To g_rownumber(g_currentpage)
            If i < g_rownumber(g_currentpage) Then
                str = str & g_grid(g_currentpage, i, 1) & g_crlf
            Else
                str = str & g_grid(g_currentpage, i, 1)
            End If
        Next i
        txtInitval.Text = str

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '**********************************************************************************
    'グリッドへ書出し
    '**********************************************************************************
    Private Sub cmdToGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToGrid.Click
        Dim i As Integer
        Dim st() As String
        Dim row As Integer

        On Error GoTo L0

        g_message = "グリッドへの書き出しに問題があります。"
        i = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
        If i = 2 Then Exit Sub
        ' A final empty line is also written.
        row = txtInitval.Lines.Length
        ' Row 0 and column 0 of gr_data stay empty. Text line i goes to row i+1, column 1.
        ReDim st(row - 1)
        For i = 0 To row - 1
            st(i) = txtInitval.Lines(i)
        Next i
        gr_rownumber = row
        gr_colnumber = 1
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To row - 1
            gr_data(i + 1, 1) = st(i)
        Next
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '**********************************************************************************
    '初期値　貼付け
    '**********************************************************************************
    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        Dim st As String
        Dim data As IDataObject
        st = ""
        data = Clipboard.GetDataObject()
        ' If the clipboard holds no text, the selection is replaced by an empty string, which
        ' deletes it.
        If data.GetDataPresent(DataFormats.Text) Then
            st = data.GetData(DataFormats.Text).ToString()
        End If
        txtInitval.SelectedText = st

    End Sub
    '**********************************************************************************
    '初期値　コピー
    '**********************************************************************************
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        ' Only the selected part of the input is copied.
        Clipboard.SetDataObject(txtInitval.SelectedText)
    End Sub
    '**********************************************************************************
    '最大時間チェック
    '**********************************************************************************
    Private Sub txtTMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTMax.TextChanged
        ' Shows the step size in years, tmax divided by the step count. For example, 1 and 1000
        ' display "0.001000". A division count that Val reads as 0 blanks the label instead.
        If Val(txtDiv.Text) <> 0 Then
            lblDiff.Text = Format$(valexp(0, set_expr(txtTMax.Text)) / valexp(0, set_expr(txtDiv.Text)), "0.000000")
        Else
            lblDiff.Text = ""
        End If
    End Sub
    '**********************************************************************************
    '分割数チェック
    '**********************************************************************************
    Private Sub txtDiv_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiv.TextChanged
        ' Same computation as in txtTMax_TextChanged, so the label stays current when either box
        ' changes.
        If Val(txtDiv.Text) <> 0 Then
            lblDiff.Text = Format$(valexp(0, set_expr(txtTMax.Text)) / valexp(0, set_expr(txtDiv.Text)), "0.000000")
        Else
            lblDiff.Text = ""
        End If
    End Sub
    '**********************************************************************************
    '星データの設定
    '**********************************************************************************
    Private Sub cmbLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLoad.Click
        Dim err As Integer
        Dim k As Integer

        On Error GoTo L1

        g_message = "星データの設定に問題があります。"
        err = get_data()
        ' A parse failure returns here without a message box.
        If err = 1 Then Exit Sub
        err = set_init()
        If err = 1 Then GoTo L1

        ' Item order makes SelectedIndex-2 equal cplanet: 0 is origin (-2), 1 is centre of mass
        ' (-1), and the bodies follow.
        cmbCenter.Items.Clear()
        cmbCenter.Items.Add("原点")
        cmbCenter.Items.Add("重心")
        For k = 0 To pno - 1
            cmbCenter.Items.Add(planet(k).pname)
        Next k
        cmbCenter.Text = cmbCenter.Items(0)
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '**********************************************************************************
    '映像中心
    '**********************************************************************************
    Private Sub cmbCenter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCenter.SelectedIndexChanged
        ' For example, selecting the third item (index 2) centres on body 0.
        cplanet = cmbCenter.SelectedIndex - 2

    End Sub
    '**********************************************************************************
    '停止/再描画ボタンが押された時の処理
    '**********************************************************************************
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        Dim err As Integer

        On Error GoTo L1

        g_message = "描画に問題があります。"
        ' Input is re-parsed so edits to names, colours, masses, "@" marks and pscale apply to the
        ' stored xdata without re-integrating.
        pscale = valexp(0, set_expr(txtPScale.Text))

        err = get_data()
        If err = 1 Then Exit Sub
        err = set_init()
        If err = 1 Then GoTo L1
        If chkAnim.Checked = True Then  'アニメーション
            ' Animation needs an already open view; otherwise nothing happens.
            If IsNothing(g_frmView3D) Then
                Exit Sub
            End If
            dmes = Val(txtMes.Text)

            ' Each click toggles the timer, pausing or resuming at the current tim.
            If graphdisp = 0 Then
                graphdisp = 1
                Timer1.Enabled = True
                Timer1.Start()
            Else
                If graphdisp = 1 Then
                    graphdisp = 0
                    Timer1.Stop()
                    Timer1.Enabled = False
                End If
            End If
        Else                            '表示
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False

            ' dispno stays 0 until cmdAnim_Click has run once, so a static draw before that only
            ' shows the message.
            If dispno > 0 Then

                'エラー処理
                err = disp_result()
                If err = 1 Then GoTo L1
            Else
                g_message = "一度描画を実行して下さい。"
                GoTo L1
            End If
        End If
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '**********************************************************************************
    'タイムインターバル処理
    '**********************************************************************************
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim sinterval As Integer

        ' sinterval is the index of the last filled sample.
        sinterval = dispno - 1
        ' A view closed by the user is not an error; the check below stops the timer then.
        If disp_result2() = 1 And Not IsNothing(g_frmView3D) Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
            MsgBox(g_message, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Frames cycle over 1..sinterval-3. For example, dispno 103 gives modulus 100, so tim runs
        ' 1..99 and then wraps to 1. Frame 0 is used only for the first tick after cmdAnim_Click.
        tim = (tim + 1) Mod Math.Max(sinterval - 2, 1)
        If tim = 0 Then tim = 1

        ' The timer also stops when the view has been closed.
        If g_frmView3D Is Nothing Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub
    '**********************************************************************************
    '描画開始ボタンが押された時の処理
    '**********************************************************************************
    Private Sub cmdAnim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnim.Click
        Dim j, k, r, l As Integer
        Dim rxdata(,,) As Double
        Dim vxdata(,,) As Double
        Dim xn() As Double
        Dim xm() As Double
        Dim factor1 As Double
        'ルンゲクッタ用
        Dim i As Integer
        Dim t As Double
        Dim th As Double
        Dim err As Integer
        Dim impact As Double
        Dim impflag As Integer
        Dim syuku As Integer

        On Error GoTo L2
        g_message = "描画に問題があります。"
        impact = valexp(0, set_expr(txtImpact.Text))
        impflag = 0
        ' Years are converted to internal time, where one orbit at radius 1 takes 2π.
        tmax = valexp(0, set_expr(txtTMax.Text)) * 2 * 3.14159265358979
        tdiv = valexp(0, set_expr(txtDiv.Text))
        dmes = valexp(0, set_expr(txtMes.Text))
        ' For example, 1 year in 1000 steps gives th ≈ 0.006283.
        th = tmax / tdiv
        err = get_data()
        If err = 1 Then Exit Sub
        err = set_init()
        If err = 1 Then GoTo L2

        cmbCenter.Items.Clear()
        cmbCenter.Items.Add("原点")
        cmbCenter.Items.Add("重心")
        For j = 0 To pno - 1
            cmbCenter.Items.Add(planet(j).pname)
        Next j
        cmbCenter.Text = cmbCenter.Items(0)

        ' Capacity is tdiv\dmes+1 samples. For example, tdiv 1000 and dmes 10 give slots 0..100,
        ' filled by the initial state plus steps 10, 20, ..., 1000.
        ReDim xdata(tdiv \ dmes, pno - 1, 2)
        ReDim tdata(tdiv \ dmes)
        ReDim rxdata(3, pno - 1, 2)
        ReDim vxdata(3, pno - 1, 2)
        ReDim xn(2)
        ' xne and vne hold the current positions and velocities. They are overwritten only after
        ' all four stages have been computed for every body.
        Dim xne(pno - 1, 2), vne(pno - 1, 2) As Double
        ReDim xm(2)
        tdata(0) = 0
        For k = 0 To pno - 1
            For j = 0 To 2
                xne(k, j) = planet(k).x(j)
                vne(k, j) = planet(k).v(j)
                xdata(0, k, j) = xne(k, j)
            Next j
        Next k
        ' Masses are divided by this constant, so the default central mass of 332946 contributes
        ' GM=1, matching the described unit system.
        syuku = 332946
        ' Sample 0 already holds the initial positions, so counting starts at 1.
        dispno = 1
        For i = 1 To tdiv
            t = th * i
            '各惑星の２次微分
            For k = 0 To pno - 1
                For j = 0 To 2
                    xn(j) = xne(k, j)
                Next j
                For j = 0 To 2
                    ' Stage 0 derivatives: the position derivative is the current velocity, and
                    ' the velocity derivative is the summed acceleration -m/syuku * d/|d|^3 from
                    ' every other body.
                    rxdata(0, k, j) = vne(k, j)
                    vxdata(0, k, j) = 0
                Next j
                For r = 0 To pno - 1
                    If k <> r Then
                        For j = 0 To 2
                            xm(j) = xne(k, j) - xne(r, j)
                        Next j
                        For j = 0 To 2
                            factor1 = xm(0) ^ 2 + xm(1) ^ 2 + xm(2) ^ 2
                            vxdata(0, k, j) = vxdata(0, k, j) - planet(r).mass / syuku * xm(j) / factor1 ^ 1.5
                            ' A collision is any acceleration component whose running sum exceeds
                            ' impact. dispno is reduced by pno+1 and integration stops.
                            If Math.Abs(vxdata(0, k, j)) > impact Then
                                dispno = dispno - pno - 1
                                impflag = 1
                                GoTo L0
                            End If
                        Next j
                    End If
                Next r
            Next k
            'ｔにおけるΔｔ/2後のx。
            For r = 1 To 2
                For k = 0 To pno - 1
                    For j = 0 To 2
                        xn(j) = xne(k, j) + rxdata(r - 1, k, j) * th / 2
                    Next j
                    For j = 0 To 2
                        rxdata(r, k, j) = vne(k, j) + vxdata(r - 1, k, j) * th / 2
                        vxdata(r, k, j) = 0
                    Next j
                    For l = 0 To pno - 1
                        If k <> l Then
                            For j = 0 To 2
                                xm(j) = xne(k, j) + rxdata(r - 1, k, j) * th / 2 - (xne(l, j) + rxdata(r - 1, l, j) * th / 2)
                            Next j
                            For j = 0 To 2
                                factor1 = xm(0) ^ 2 + xm(1) ^ 2 + xm(2) ^ 2
                                vxdata(r, k, j) = vxdata(r, k, j) - planet(l).mass / syuku * xm(j) / factor1 ^ 1.5
                                If Math.Abs(vxdata(r, k, j)) > impact Then
                                    dispno = dispno - pno - 1
                                    impflag = 1
                                    GoTo L0
                                End If
                            Next j
                        End If
                    Next l
                Next k
            Next r
            ' Stage 3 uses a full step along stage 2's velocity for all bodies.
            For k = 0 To pno - 1
                For j = 0 To 2
                    xn(j) = xne(k, j) + rxdata(2, k, j) * th
                Next j
                For j = 0 To 2
                    rxdata(3, k, j) = vne(k, j) + vxdata(2, k, j) * th
                    vxdata(3, k, j) = 0
                Next j
                For l = 0 To pno - 1
                    If k <> l Then
                        For j = 0 To 2
                            xm(j) = xne(k, j) + rxdata(2, k, j) * th - (xne(l, j) + rxdata(2, l, j) * th)
                        Next j
                        For j = 0 To 2
                            factor1 = xm(0) ^ 2 + xm(1) ^ 2 + xm(2) ^ 2
                            vxdata(3, k, j) = vxdata(3, k, j) - planet(l).mass / syuku * xm(j) / factor1 ^ 1.5
                            If Math.Abs(vxdata(3, k, j)) > impact Then
                                dispno = dispno - pno - 1
                                impflag = 1
                                GoTo L0
                            End If
                        Next j
                    End If
                Next l
            Next k

            'Δｔ後のx,ｖ
            For k = 0 To pno - 1
                For j = 0 To 2
                    ' This is the RK4 update with weights 1, 2, 2, 1 over 6, applied to positions
                    ' and velocities.
                    xne(k, j) = (rxdata(0, k, j) + 2 * rxdata(1, k, j) + 2 * rxdata(2, k, j) + rxdata(3, k, j)) * th / 6 + xne(k, j)
                    vne(k, j) = (vxdata(0, k, j) + 2 * vxdata(1, k, j) + 2 * vxdata(2, k, j) + vxdata(3, k, j)) * th / 6 + vne(k, j)
                Next j
            Next k
            ' Every dmes-th step stores positions and the time in years (t/2π).
            If i Mod dmes = 0 Then
                tdata(dispno) = t / 2 / 3.14159265358979
                For k = 0 To pno - 1
                    For j = 0 To 2
                        xdata(dispno, k, j) = xne(k, j)
                    Next
                Next
                dispno = dispno + 1
            End If
            If i Mod Int(tdiv / 20) = 0 Then
                ' The progress bar advances about every 5%; for example, step 500 of 1000 sets 50.
                pgbRun.Value = i / tdiv * 100
            End If
        Next i

L0:
        ' Both normal completion and a collision arrive here.
        pgbRun.Value = 0
        If impflag = 1 Then
            ' After a collision, a reduced dispno of pno or less leaves nothing to draw.
            If dispno <= pno Then
                MsgBox("星の衝突が起こりました。終了します。")
                Exit Sub
            End If
            If MsgBox("星の衝突が起こりました。ここまで表示しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            Else
                Exit Sub
            End If
        End If
        pscale = valexp(0, set_expr(txtPScale.Text))
        Dim gx, gy, gz As Double
        ' Starting from huge opposite values makes the first sampled point set every bound.
        minx = 9.99999999E+99
        miny = 9.99999999E+99
        minz = 9.99999999E+99
        maxx = -9.99999999E+99
        maxy = -9.99999999E+99
        maxz = -9.99999999E+99
        ' The bounding box covers all bodies over samples 0..dispno-1, in uncentred coordinates,
        ' and is passed to the view through g_axisdata.
        For j = 0 To dispno - 1
            For k = 0 To pno - 1
                gx = xdata(j, k, 0)
                gy = xdata(j, k, 1)
                gz = xdata(j, k, 2)
                If gx < minx Then
                    minx = gx
                End If
                If gx > maxx Then
                    maxx = gx
                End If
                If gy < miny Then
                    miny = gy
                End If
                If gy > maxy Then
                    maxy = gy
                End If
                If gz < minz Then
                    minz = gz
                End If
                If gz > maxz Then
                    maxz = gz
                End If
            Next k
        Next j
        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.zmin = minz
        g_axisdata.zmax = maxz
        If chkAnim.Checked = True Then '動画ON

            animationmode = 1
            graphdisp = 1
            Timer1.Enabled = True
            ' tim 0 makes the first tick create a fresh view in disp_result2.
            tim = 0

            Timer1.Start()
        Else
            ' Mode 0 lets a later animation started from cmdStop_Click reuse the view opened here.
            animationmode = 0

            'エラー処理
            err = disp_result()
            If err = 1 Then GoTo L2

        End If
        Exit Sub
L2:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
