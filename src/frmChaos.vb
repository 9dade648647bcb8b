' Iterates five chaotic systems from parameters typed into the form and turns the result into an
' attractor plot, a return map or a logistic bifurcation diagram, which it hands to shared viewer
' forms. Each button handler reads the boxes and calls a set_ routine that fills the trajectory
' array dp and, for the 2D maps, the plot-range fields. It then calls a disp_ routine that renders
' from those same fields. Each set_ and disp_ routine returns 0 or 1 and may leave text in
' g_message, which the handler shows after the first 1. Zooming converts the picture window's
' selection rectangle through the range of the previous drawing, so that range must still hold the
' last plotted values. String equality here ignores case, which affects every match on the combo
' box text.
Option Compare Text

Public Class frmChaos
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Besides building the controls, attaches the form to the analysis MDI parent and shows it, so
    ''' constructing it is enough to put it on screen.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        MdiParent = g_frmMDIAnalysis

        Me.Show()


    End Sub


#End Region


#Region "共通宣言"
    ''' <summary>
    ''' One trajectory sample. The 2D and 1D maps leave the unused coordinates at zero, and dp holds
    ''' one of these per iteration.
    ''' </summary>
    Structure DPoint
        Dim x As Double
        Dim y As Double
        Dim z As Double
    End Structure

    ''' <summary>
    ''' Tracks whether the 3D viewer's Timer2 was started from this form, so cmdProcess can toggle
    ''' it. It is reset to 0 whenever new data or a new viewer makes the old state meaningless.
    ''' </summary>
    Dim animationmode As Integer    'アニメーションモード(0:静止 1:移動中)

    ''' <summary>
    ''' Image side length and margin in pixels. The plot area is gsize - 2*edsize wide, which is 400
    ''' for the 460/30 values every drawing routine sets.
    ''' </summary>
    Dim gsize, edsize As Integer

    ''' <summary>
    ''' Current data range of the 2D plot or return map. The set_ routines write it, the disp_
    ''' routines read it for scaling and labels, and the next zoom reads it again to turn the
    ''' selection rectangle back into data units. For the edge diagram, xmin/xmax hold the vertical
    ''' range of x instead.
    ''' </summary>
    Dim xmax, xmin As Double
    Dim ymax, ymin As Double
    ''' <summary>
    ''' Horizontal range of parameter a in the last edge diagram, kept so a later zoom can be mapped
    ''' back onto it.
    ''' </summary>
    Dim amin, amax As Double
    ''' <summary>
    ''' Number of valid pairs in dr for disp_returnmap. While the demo runs, it instead carries the
    ''' iteration count that each timer tick passes to set_GM and disp_2Dgraph.
    ''' </summary>
    Dim returnmax As Integer

    ''' <summary>
    ''' Drawing surface over g_bmp. Each routine changes the pen and brush colours in place, so it
    ''' must set the colour it needs before drawing.
    ''' </summary>
    Dim gimage As Graphics
    Dim mypen As New Pen(Color.Black)
    Dim mybrush As New SolidBrush(Color.White)
    Dim myfont As New Font("ＭＳ ゴシック", 9, FontStyle.Regular)
    Dim strformat As New StringFormat()

    ''' <summary>
    ''' Parameters for the demo. The set_ routines declare locals with the same names that hide
    ''' these, so only set_GM's demo branch (via Me.cparam), Timer1_Tick and the demo title in
    ''' disp_2Dgraph use the field values.
    ''' </summary>
    Dim aparam, bparam, cparam As Double

    ''' <summary>
    ''' Trajectory filled by the set_ routines. Index 0 is the start value and indices 1..nmax are
    ''' the iterates, so it has nmax+1 elements.
    ''' </summary>
    Dim dp() As DPoint

    ''' <summary>
    ''' Return-map point: x is one value and y is the value that follows it.
    ''' </summary>
    Structure DReturn
        Dim x As Double
        Dim y As Double
    End Structure

    ''' <summary>
    ''' Return-map pairs. set_return sizes this to nmax elements, and returnmax tells how many are
    ''' filled.
    ''' </summary>
    Dim dr() As DReturn

    ''' <summary>
    ''' 0 for a single drawing, 1 while the Gumowski-Mira demo timer runs. It decides where set_GM
    ''' reads c, how that routine picks the range, and whether disp_2Dgraph reuses the picture
    ''' window.
    ''' </summary>
    Dim demomode As Integer '0:描画　1:デモ
    Dim datadiscrete As Integer '0:連続系　1:離散系

#End Region

    ''' <summary>
    ''' Clears the global reference once the form is disposed, so the global does not keep pointing
    ''' at a dead form.
    ''' </summary>
    Private Sub frmChaos_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_frmChaos = Nothing
    End Sub

    Private Sub frmChaos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Top = 0
        ' Pins the form to the top of the MDI parent, 25 pixels in from the parent's right edge.
        ' It then fills the map list and loads defaults that match the Lorenz entry selected here.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25


        cmbMap.Items.Clear()
        cmbMap.Items.Add("ローレンツ写像(3D)")
        cmbMap.Items.Add("レスラー写像(3D)")
        cmbMap.Items.Add("エノン写像(2D)")
        cmbMap.Items.Add("グモウスキー・ミラ写像(2D)")
        cmbMap.Items.Add("ロジスティック写像(1D)")
        cmbMap.Text = "ローレンツ写像(3D)"

        txtRepeat.Text = "5000"
        txtDt.Text = "0.01"
        txtAParam.Text = "10"
        txtBParam.Text = "25"
        txtCParam.Text = "8/3"

        demomode = 0

    End Sub

    'ロジスティック写像の値を設定する関数
    'In   : 　 nmax (反復回数）
    'Out  :     0 (正常終了) 1 (エラー有り）
    '---------------------------------------------------
    Private Function set_Logistic(ByVal nmax As Integer) As Integer
        ' Iterates the logistic recurrence x(n) = a*x(n-1) - b*x(n-1)^2 into dp().x. With a = b =
        ' 3.78 this is 3.78*x*(1-x): from x0 = 0.5 the first step gives 3.78*0.5 - 3.78*0.25 =
        ' 0.945. Any runtime error, or an iterate whose size passes 1e6, returns 1. This routine
        ' leaves g_message alone, so the user sees the caller's preset text.
        On Error GoTo L1

        Dim n As Integer
        Dim dt As Double
        Dim a, b As Double

        dt = Val(txtDt.Text)    'dtの設定

        ' Allocates indices 0..nmax: the start value plus nmax iterates.
        ReDim dp(nmax)

        a = valexp(0, set_exp(txtAParam.Text))  'パラメータの設定
        b = valexp(0, set_exp(txtBParam.Text))

        dp(0).x = valexp(0, set_exp(txtX.Text))

        For n = 1 To nmax
            dp(n).x = a * dp(n - 1).x - b * (dp(n - 1).x ^ 2)

            If Math.Abs(dp(n).x) > 1000000 Then GoTo L1

        Next n

        ' New data makes any previous 3D animation toggle state meaningless, so it is cleared
        ' here.
        animationmode = 0

        set_Logistic = 0
        Exit Function

L1:
        set_Logistic = 1

        Exit Function

    End Function

    'ローレンツ写像の値を設定する関数
    'In   : 　 nmax (反復回数）
    'Out  :     0 (正常終了) 1 (エラー有り）
    '---------------------------------------------------
    Private Function set_Lorentz(ByVal nmax As Integer) As Integer
        ' Integrates the Lorenz equations with a forward Euler step of size dt, one step per array
        ' element. Example with a = 10, b = 25, c = 8/3 and dt = 0.01 from (1,0,0): x1 = 1 -
        ' 10*(1-0)*0.01 = 0.9, y1 = 0 + (0 + 25*1 - 0)*0.01 = 0.25, z1 = 0. A dt that is too large
        ' makes the steps diverge, and the size check turns that into a return of 1.
        On Error GoTo L1

        Dim n As Integer
        Dim dt As Double
        Dim aparam As Double
        Dim bparam As Double
        Dim cparam As Double

        dt = Val(txtDt.Text)    'dtの設定

        ReDim dp(nmax)

        ' Parameters and start values are read through set_exp and valexp rather than Val, while
        ' dt and the iteration count use Val.
        aparam = valexp(0, set_exp(txtAParam.Text))  'パラメータの設定
        bparam = valexp(0, set_exp(txtBParam.Text))
        cparam = valexp(0, set_exp(txtCParam.Text))


        dp(0).x = valexp(0, set_exp(txtX.Text))
        dp(0).y = valexp(0, set_exp(txtY.Text))
        dp(0).z = valexp(0, set_exp(txtZ.Text))

        For n = 1 To nmax
            dp(n).x = dp(n - 1).x - aparam * (dp(n - 1).x - dp(n - 1).y) * dt
            dp(n).y = dp(n - 1).y + (-dp(n - 1).x * dp(n - 1).z + bparam * dp(n - 1).x - dp(n - 1).y) * dt
            dp(n).z = dp(n - 1).z + (dp(n - 1).x * dp(n - 1).y - cparam * dp(n - 1).z) * dt

            ' Stops the run and reports failure as soon as any coordinate passes 1e6 in size,
            ' rather than letting the values grow toward overflow.
            If Math.Abs(dp(n).x) > 1000000 Then GoTo L1
            If Math.Abs(dp(n).y) > 1000000 Then GoTo L1
            If Math.Abs(dp(n).z) > 1000000 Then GoTo L1

        Next n
        set_Lorentz = 0
        Exit Function

L1:
        set_Lorentz = 1
        g_message = "ローレンツ写像の設定に問題があります。(set_Lorentz)"
        Exit Function
    End Function

    'レスラー写像の値を設定する関数
    'In   : 　 nmax (反復回数）
    'Out  :     0 (正常終了) 1 (エラー有り）
    '---------------------------------------------------
    Private Function set_Rossler(ByVal nmax As Integer) As Integer
        ' Uses the same Euler scheme for the Rossler equations. With a = 0.15, b = 0.2, c = 10 and
        ' dt = 0.03 from (1,0,0): x1 = 1 - (0+0)*0.03 = 1, y1 = 0 + (1 + 0)*0.03 = 0.03, z1 = 0 +
        ' (0.2 - 0 + 0)*0.03 = 0.006. Divergence past 1e6 or any runtime error returns 1, with
        ' text in g_message.
        On Error GoTo L1

        Dim n As Integer
        Dim dt As Double
        Dim aparam, bparam, cparam As Double

        dt = Val(txtDt.Text)    'dtの設定

        aparam = valexp(0, set_exp(txtAParam.Text))  'パラメータの設定
        bparam = valexp(0, set_exp(txtBParam.Text))
        cparam = valexp(0, set_exp(txtCParam.Text))

        ReDim dp(nmax)

        dp(0).x = valexp(0, set_exp(txtX.Text))
        dp(0).y = valexp(0, set_exp(txtY.Text))
        dp(0).z = valexp(0, set_exp(txtZ.Text))

        For n = 1 To nmax
            dp(n).x = dp(n - 1).x - (dp(n - 1).y + dp(n - 1).z) * dt
            dp(n).y = dp(n - 1).y + (dp(n - 1).x + aparam * dp(n - 1).y) * dt
            dp(n).z = dp(n - 1).z + (bparam - cparam * dp(n - 1).z + dp(n - 1).x * dp(n - 1).z) * dt

            If Math.Abs(dp(n).x) > 1000000 Then GoTo L1
            If Math.Abs(dp(n).y) > 1000000 Then GoTo L1
            If Math.Abs(dp(n).z) > 1000000 Then GoTo L1

        Next n
        set_Rossler = 0
        Exit Function

L1:
        set_Rossler = 1
        g_message = "レスラー写像の設定に問題があります。(set_Rossler)"
        Exit Function

    End Function

    'エノン写像の値を設定する関数
    'In   : 　 nmax (反復回数）
    'Out  :     0 (正常終了) 1 (エラー有り）
    '---------------------------------------------------
    Private Function set_Henon(ByVal nmax As Integer) As Integer
        ' Iterates the Henon map x(n) = 1 - a*x(n-1)^2 + y(n-1), y(n) = b*x(n-1), tracking the
        ' orbit's extent, then picks the plot range. With a = 1.5 and b = 0.25 from (1,0), the
        ' first step gives x = -0.5, y = 0.25. The range comes from the zoom rectangle when the
        ' picture window is in scope mode 1, from the axis boxes when chk2DAxis is checked, and
        ' otherwise from the tracked extent.
        On Error GoTo L1
        Dim n As Integer
        Dim aparam As Double
        Dim bparam As Double
        Dim xup, xdown, yup, ydown As Double

        ReDim dp(nmax)

        aparam = valexp(0, set_exp(txtAParam.Text))  'パラメータの設定
        bparam = valexp(0, set_exp(txtBParam.Text))

        dp(0).x = valexp(0, set_exp(txtX.Text))
        dp(0).y = valexp(0, set_exp(txtY.Text))
        ' Seeding the extent with the start point keeps that point inside it.
        xdown = dp(0).x
        xup = dp(0).x
        ydown = dp(0).y
        yup = dp(0).y

        For n = 1 To nmax
            dp(n).x = 1 - aparam * dp(n - 1).x ^ 2 + dp(n - 1).y
            dp(n).y = bparam * dp(n - 1).x

            If xup < dp(n).x Then
                xup = dp(n).x
            End If
            If xdown > dp(n).x Then
                xdown = dp(n).x
            End If
            If yup < dp(n).y Then
                yup = dp(n).y
            End If
            If ydown > dp(n).y Then
                ydown = dp(n).y
            End If


            If Math.Abs(dp(n).x) > 1000000 Then GoTo L1
            If Math.Abs(dp(n).y) > 1000000 Then GoTo L1
        Next n

        ' A zoom needs the range of the previous drawing, so xmin..ymax are read here before they
        ' are overwritten.
        If Not IsNothing(g_frmViewPicture) Then
            'リターンマップ画像が表示されている場合
            If g_frmViewPicture.scopemode = 1 Then
                ' Converts the selection rectangle from picture pixels to data units. Example:
                ' picture width 460, edsize 30, xmin = -20, xmax = 20, selection left 130 and
                ' width 200 give xdown = -20 + 100/400*40 = -10 and xup = -20 + 300/400*40 = 10.
                ' The y axis is flipped, so the rectangle's bottom edge, measured down from ymax,
                ' gives ydown.
                xdown = xmin + (g_frmViewPicture.vdata.left - edsize) / (g_frmViewPicture.pctGraph.Width - 2 * edsize) * (xmax - xmin)
                xup = xmin + (g_frmViewPicture.vdata.left + g_frmViewPicture.vdata.width - edsize) / (g_frmViewPicture.pctGraph.Width - 2 * edsize) * (xmax - xmin)
                ydown = ymax - (g_frmViewPicture.vdata.top + g_frmViewPicture.vdata.height - edsize) / (g_frmViewPicture.pctGraph.Height - 2 * edsize) * (ymax - ymin)
                yup = ymax - (g_frmViewPicture.vdata.top - edsize) / (g_frmViewPicture.pctGraph.Height - 2 * edsize) * (ymax - ymin)

                xmin = xdown
                xmax = xup
                ymin = ydown
                ymax = yup
            Else
                If chk2DAxis.Checked = True Then
                    xmin = Val(txtXMin.Text)
                    xmax = Val(txtXMax.Text)
                    ymin = Val(txtYMin.Text)
                    ymax = Val(txtYMax.Text)
                Else
                    xmin = xdown
                    xmax = xup
                    ymin = ydown
                    ymax = yup
                End If
            End If
        Else
            'Scope表示が無い場合        
            If chk2DAxis.Checked = True Then
                xmin = Val(txtXMin.Text)
                xmax = Val(txtXMax.Text)
                ymin = Val(txtYMin.Text)
                ymax = Val(txtYMax.Text)
            Else
                xmin = xdown
                xmax = xup
                ymin = ydown
                ymax = yup
            End If
        End If

        set_Henon = 0
        Exit Function

L1:
        set_Henon = 1
        g_message = "エノン写像の設定に問題があります。(set_Henon)"
        Exit Function
    End Function
    'グモウスキー・ミラ写像の値を設定する関数
    'In   : 　 nmax (反復回数）
    'Out  :     0 (正常終了) 1 (エラー有り）
    '---------------------------------------------------
    Private Function set_GM(ByVal nmax As Integer) As Integer
        ' Iterates the Gumowski-Mira map and picks a plot range. y(n) uses the freshly computed
        ' x(n), not x(n-1). With a = 0.008, b = 0.05 and c = -0.8 from (0.1, 0): x1 = -0.08 +
        ' 3.6*0.01/1.01 ≈ -0.0444, and y1 ≈ -0.1 + 0.0355 + 0.0071 ≈ -0.0574. Divergence past 1e6
        ' or any runtime error returns 1.
        On Error GoTo L1
        Dim n As Integer
        Dim aparam As Double
        Dim bparam As Double
        Dim cparam As Double
        Dim xup, xdown, yup, ydown As Double

        ReDim dp(nmax)

        ' In demo mode, c comes from the field that Timer1_Tick advances rather than from the text
        ' box, so the box keeps its typed value during the animation.
        If demomode = 0 Then
            cparam = valexp(0, set_exp(txtCParam.Text))
        Else
            cparam = Me.cparam
        End If
        aparam = valexp(0, set_exp(txtAParam.Text))  'パラメータの設定
        bparam = valexp(0, set_exp(txtBParam.Text))

        dp(0).x = valexp(0, set_exp(txtX.Text))
        dp(0).y = valexp(0, set_exp(txtY.Text))
        xdown = dp(0).x
        xup = dp(0).x
        ydown = dp(0).y
        yup = dp(0).y

        For n = 1 To nmax
            dp(n).x = dp(n - 1).y + aparam * (1 - bparam * dp(n - 1).y ^ 2) * dp(n - 1).y + cparam * dp(n - 1).x + 2 * (1 - cparam) * dp(n - 1).x ^ 2 / (1 + dp(n - 1).x ^ 2)
            dp(n).y = -dp(n - 1).x + cparam * dp(n).x + 2 * (1 - cparam) * dp(n).x ^ 2 / (1 + dp(n).x ^ 2)

            If xup < dp(n).x Then
                xup = dp(n).x
            End If
            If xdown > dp(n).x Then
                xdown = dp(n).x
            End If
            If yup < dp(n).y Then
                yup = dp(n).y
            End If
            If ydown > dp(n).y Then
                ydown = dp(n).y
            End If

            If Math.Abs(dp(n).x) > 1000000 Then GoTo L1
            If Math.Abs(dp(n).y) > 1000000 Then GoTo L1
        Next n

        ' The demo uses a fixed -20..20 window so that successive frames share one scale.
        ' Otherwise the x and y extents are merged into one square range, so the line y = x runs
        ' corner to corner. Example: x in -3..5 and y in -4..2 both become -4..5.
        If demomode = 1 Then
            xdown = -20
            xup = 20
            ydown = -20
            yup = 20

        Else

            'Y=Xのグラフにする
            If xdown <= ydown Then
                ydown = xdown
            Else
                xdown = ydown
            End If

            If xup >= yup Then
                yup = xup
            Else
                xup = yup
            End If
        End If

        ' With the picture window open, scope mode 1 zooms and any other mode keeps the computed
        ' range. The axis boxes are read here only when no picture window exists, but disp_2Dgraph
        ' reads them again whenever chk2DAxis is checked.
        If Not IsNothing(g_frmViewPicture) Then
            'リターンマップ画像が表示されている場合
            If g_frmViewPicture.scopemode = 1 Then
                xdown = xmin + (g_frmViewPicture.vdata.left - edsize) / (g_frmViewPicture.pctGraph.Width - 2 * edsize) * (xmax - xmin)
                xup = xmin + (g_frmViewPicture.vdata.left + g_frmViewPicture.vdata.width - edsize) / (g_frmViewPicture.pctGraph.Width - 2 * edsize) * (xmax - xmin)
                ydown = ymax - (g_frmViewPicture.vdata.top + g_frmViewPicture.vdata.height - edsize) / (g_frmViewPicture.pctGraph.Height - 2 * edsize) * (ymax - ymin)
                yup = ymax - (g_frmViewPicture.vdata.top - edsize) / (g_frmViewPicture.pctGraph.Height - 2 * edsize) * (ymax - ymin)

                xmin = xdown
                xmax = xup
                ymin = ydown
                ymax = yup
            Else
                xmin = xdown
                xmax = xup
                ymin = ydown
                ymax = yup
            End If
        Else
            'Scope表示が無い場合        
            If chk2DAxis.Checked = True Then
                xmin = Val(txtXMin.Text)
                xmax = Val(txtXMax.Text)
                ymin = Val(txtYMin.Text)
                ymax = Val(txtYMax.Text)
            Else
                xmin = xdown
                xmax = xup
                ymin = ydown
                ymax = yup
            End If
        End If

        set_GM = 0
        Exit Function

L1:
        set_GM = 1
        g_message = "グモウスキー・ミラ写像の設定に問題があります。(set_GM)"
        Exit Function
    End Function


    'リターン図の値を設定する関数
    'In   : 　 nmax (反復回数)(dimension(次元)
    'Out  :     0 (正常終了) 1 (エラー有り）
    '---------------------------------------------------
    Private Function set_return(ByVal nmax As Integer, ByVal dimension As Integer) As Integer
        ' Builds return-map pairs from dp and sets the plot range to their extent. Dimension 3
        ' takes one value per event from the Lorenz or Rossler trajectory and pairs it with the
        ' next event's value. Dimension 2 pairs the origin distances of consecutive points, and
        ' dimension 1 pairs |x(n)| with |x(n+1)|. returnmax ends as the number of usable pairs,
        ' and any runtime error returns 1.
        On Error GoTo L0

        Dim n, m As Integer
        ReDim dr(nmax - 1)
        ' rdata holds one value per event. At most nmax events can occur, so nmax slots are
        ' enough.
        Dim rdata(nmax - 1) As Double

        If dimension = 3 Then
            If cmbMap.Text = "レスラー写像(3D)" Then
                m = 0
                For n = 0 To nmax - 1
                    ' A Rossler event is a step where y changes sign (the product of consecutive y
                    ' values is at most 0) while x is at most 0 at both ends, i.e. the orbit
                    ' crosses the half-plane y = 0, x < 0. The later point's distance sqrt(x^2 +
                    ' z^2) is recorded.
                    If dp(n).y * dp(n + 1).y <= 0 And dp(n).x <= 0 And dp(n + 1).x <= 0 Then
                        'straight line
                        rdata(m) = (dp(n + 1).x ^ 2 + dp(n + 1).z ^ 2) ^ 0.5
                        m = m + 1
                    End If
                Next n
                ' Consecutive events are paired, so m events give m - 1 pairs. With fewer than two
                ' events no pair is made and nothing is plotted.
                For n = 0 To m - 2
                    dr(n).x = rdata(n)
                    dr(n).y = rdata(n + 1)
                Next n
                returnmax = m - 1
            ElseIf cmbMap.Text = "ローレンツ写像(3D)" Then
                m = 0
                For n = 0 To nmax - 2
                    ' A Lorenz event is a local maximum of z: the middle of three consecutive
                    ' samples is no smaller than either neighbour. Example: z = 20, 24, 22 records
                    ' 24. A flat stretch can record the same value more than once.
                    If dp(n + 2).z <= dp(n + 1).z And dp(n + 1).z >= dp(n).z Then
                        rdata(m) = dp(n + 1).z
                        m = m + 1
                    End If
                Next n
                For n = 0 To m - 2
                    dr(n).x = rdata(n)
                    dr(n).y = rdata(n + 1)
                Next n

                returnmax = m - 1
            End If

        ElseIf dimension = 2 Then

            ' Pairs run over n = 0..nmax-1 and read dp(n+1), which exists because dp has nmax+1
            ' elements. That gives returnmax = nmax pairs.
            For n = 0 To nmax - 1
                dr(n).x = (dp(n).x ^ 2 + dp(n).y ^ 2) ^ 0.5
                dr(n).y = (dp(n + 1).x ^ 2 + dp(n + 1).y ^ 2) ^ 0.5
            Next n
            returnmax = nmax
        ElseIf dimension = 1 Then
            For n = 0 To nmax - 1
                dr(n).x = Math.Abs(dp(n).x)
                dr(n).y = Math.Abs(dp(n + 1).x)
            Next n
            returnmax = nmax
        End If
        '表示範囲
        xmin = dr(0).x
        xmax = dr(0).x
        ymin = dr(0).y
        ymax = dr(0).y
        For n = 0 To returnmax - 1
            If xmin > dr(n).x Then
                xmin = dr(n).x
            End If
            If xmax < dr(n).x Then
                xmax = dr(n).x
            End If
            If ymin > dr(n).y Then
                ymin = dr(n).y
            End If
            If ymax < dr(n).y Then
                ymax = dr(n).y
            End If
        Next n


        set_return = 0
        Exit Function

L0:
        set_return = 1
        g_message = "リターン図データの設定に問題があります。(set_return)"

        Exit Function

    End Function

    '2Dグラフを表示する関数（エノン写像・グモウスキー・ミラ写像）
    'In   : 　 nmax (反復回数）
    'Out  :     0 (正常終了) 1 (エラー有り）
    '---------------------------------------------------
    Private Function disp_2Dgraph(ByVal nmax As Integer) As Integer
        ' Renders dp as a 460x460 scatter plot using xmin..ymax and shows it in the shared picture
        ' window. Each point maps to pixel w = 30 + (x - xmin)/(xmax - xmin)*400 and h = 430 - (y
        ' - ymin)/(ymax - ymin)*400, so y grows upward. For example, x = 0 in -20..20 gives w =
        ' 230. Points that fall outside the plot area are skipped, which is how a zoomed range
        ' crops the orbit.
        On Error GoTo L0

        Dim w, h As Single
        Dim n As Integer


        gsize = 460


        edsize = 30
        ' A checked chk2DAxis overrides whatever range the set_ routine chose.
        If chk2DAxis.Checked = True Then
            xmax = Val(txtXMax.Text)
            xmin = Val(txtXMin.Text)
            ymax = Val(txtYMax.Text)
            ymin = Val(txtYMin.Text)
        End If

        g_bmp = New Bitmap(gsize, gsize)
        ' Releases the previous Graphics before making a new one, because the demo timer calls
        ' this routine on every tick.
        If Not IsNothing(gimage) Then gimage.Dispose()
        gimage = Graphics.FromImage(g_bmp)

        mybrush.Color = Color.White
        gimage.FillRectangle(mybrush, 0, 0, gsize, gsize)


        mypen.Color = Color.Black
        gimage.DrawRectangle(mypen, edsize, edsize, gsize - 2 * edsize, gsize - 2 * edsize)

        ' Optional black background inside the frame.
        If chkBack.Checked = True Then
            mybrush.Color = Color.Black
            gimage.FillRectangle(mybrush, edsize, edsize, gsize - 2 * edsize, gsize - 2 * edsize)
        End If


        mybrush.Color = Color.Black
        ' Only the y labels pass strformat, so only they are drawn vertically. The bottom y label
        ' is raised by its own text width so that it ends at the plot's lower edge.
        strformat.FormatFlags = StringFormatFlags.DirectionVertical

        'x軸目盛の表示
        Dim sx As String
        sx = Format(xmin, "")


        gimage.DrawString(sx, myfont, mybrush, edsize, gsize - edsize + 5)

        sx = Format(xmax, "")

        gimage.DrawString(sx, myfont, mybrush, gsize - edsize - gtextwidth(sx, 9), gsize - edsize + 5)

        'y軸目盛の表示
        Dim sy As String
        sy = Format(ymin, "")
        gimage.DrawString(sy, myfont, mybrush, edsize - myfont.Height - 5, gsize - edsize - gtextwidth(sy, 9), strformat)

        sy = Format(ymax, "")
        gimage.DrawString(sy, myfont, mybrush, edsize - myfont.Height - 5, edsize, strformat)

        'グラフのタイトル表示
        If demomode = 1 Then
            Dim st As String
            ' Demo frames are titled with the current c to three decimals, e.g. "c = -0.412".
            st = "c = " & Format(cparam, "0.000")

            gimage.DrawString(st, myfont, mybrush, (gsize - gtextwidth(st, 9)) / 2, edsize - 15)
        End If

        Dim r As Double
        Dim rmax As Double
        ' rmax is the distance from the image centre to a corner of the plot area: sqrt(2*200^2) ≈
        ' 282.8. Passing rmax - r makes the colour value largest at the centre and 0 at the
        ' corners.
        rmax = (2 * (gsize / 2 - edsize) ^ 2) ^ 0.5

        mypen.Color = Color.Blue
        For n = 0 To nmax - 1
            w = edsize + (dp(n).x - xmin) / (xmax - xmin) * (gsize - 2 * edsize)
            h = gsize - edsize - (dp(n).y - ymin) / (ymax - ymin) * (gsize - 2 * edsize)
            If w >= edsize And w < (gsize - edsize) And (h >= edsize And h < (gsize - edsize)) Then

                If demomode = 1 Or chkRainbow.Checked = True Then
                    r = ((w - gsize / 2) ^ 2 + (h - gsize / 2) ^ 2) ^ 0.5
                    mypen.Color = set_rainbow(rmax - r, 0, rmax)
                End If

                ' A 0.5 by 0.5 rectangle draws a single dot.
                gimage.DrawRectangle(mypen, w, h, 0.5F, 0.5F)
            End If

        Next n

        ' During the demo, the existing picture window is redrawn in place, and its scope mode is
        ' reset to 0 so that set_GM keeps the fixed demo range instead of applying a zoom. A
        ' normal drawing disposes the window and creates a new one, sized 476 by 497 for the 460
        ' image.
        If demomode = 1 Then
            If Not IsNothing(g_frmViewPicture) Then
                'リターンマップ画像が表示されている場合
                g_frmViewPicture.scopemode = 0
                g_frmViewPicture.gimage.DrawImage(g_bmp, 0, 0)
                g_frmViewPicture.Refresh()
            Else
                g_frmViewPicture = New frmViewPicture()
                g_frmViewPicture.Width = gsize + 16
                g_frmViewPicture.Height = gsize + 37
            End If
        Else
            If Not IsNothing(g_frmViewPicture) Then
                g_frmViewPicture.Dispose()
            End If
            g_frmViewPicture = New frmViewPicture()
            g_frmViewPicture.Width = gsize + 16
            g_frmViewPicture.Height = gsize + 37
        End If

        disp_2Dgraph = 0
        Exit Function

L0:

        disp_2Dgraph = 1
        g_message = "2Dグラフの描画に問題があります。(disp_2Dgraph)"

        Exit Function

    End Function

    '2Dリターンマップを表示する関数（ローレンツ・レスラー写像）
    'In   : 　 nmax (反復回数）
    'Out  :     0 (正常終了) 1 (エラー有り）
    '---------------------------------------------------
    Private Function disp_returnmap() As Integer
        ' Uses the same layout and pixel mapping as disp_2Dgraph, but plots the first returnmax
        ' pairs of dr in red and always replaces the picture window. The range always comes from
        ' set_return, and the axis boxes are not read. With chkRainbow checked, the colour scale
        ' is the 200-pixel half-width of the plot area rather than the corner distance.
        On Error GoTo L0

        Dim w, h As Single
        Dim n As Integer


        gsize = 460


        edsize = 30


        g_bmp = New Bitmap(gsize, gsize)
        gimage = Graphics.FromImage(g_bmp)
        mybrush.Color = Color.White
        gimage.FillRectangle(mybrush, 0, 0, gsize, gsize)

        mypen.Color = Color.Black
        gimage.DrawRectangle(mypen, edsize, edsize, gsize - 2 * edsize, gsize - 2 * edsize)
        If chkBack.Checked = True Then
            mybrush.Color = Color.Black
            gimage.FillRectangle(mybrush, edsize, edsize, gsize - 2 * edsize, gsize - 2 * edsize)
        End If


        mybrush.Color = Color.Black
        strformat.FormatFlags = StringFormatFlags.DirectionVertical

        'x軸目盛の表示
        Dim sx As String
        sx = Format(xmin, "")
        gimage.DrawString(sx, myfont, mybrush, edsize, gsize - edsize + 5)

        sx = Format(xmax, "")
        gimage.DrawString(sx, myfont, mybrush, gsize - edsize - gtextwidth(sx, 9), gsize - edsize + 5)

        'y軸目盛の表示
        Dim sy As String
        sy = Format(ymin, "")
        gimage.DrawString(sy, myfont, mybrush, edsize - myfont.Height - 5, gsize - edsize - gtextwidth(sy, 9), strformat)

        sy = Format(ymax, "")
        gimage.DrawString(sy, myfont, mybrush, edsize - myfont.Height - 5, edsize, strformat)


        mypen.Color = Color.Red
        Dim r As Double
        For n = 0 To returnmax - 1
            w = edsize + (dr(n).x - xmin) / (xmax - xmin) * (gsize - 2 * edsize)
            h = gsize - edsize - (dr(n).y - ymin) / (ymax - ymin) * (gsize - 2 * edsize)

            If (w >= edsize And w < (gsize - edsize)) And (h >= edsize And h < (gsize - edsize)) Then
                If chkRainbow.Checked = True Then
                    r = ((w - gsize / 2) ^ 2 + (h - gsize / 2) ^ 2) ^ 0.5
                    mypen.Color = set_rainbow(gsize / 2 - edsize - r, 0, gsize / 2 - edsize)
                End If
                gimage.DrawRectangle(mypen, w, h, 0.5F, 0.5F)
            End If
        Next n

        If Not IsNothing(g_frmViewPicture) Then
            g_frmViewPicture.Dispose()
        End If
        g_frmViewPicture = New frmViewPicture()
        g_frmViewPicture.Width = gsize + 16
        g_frmViewPicture.Height = gsize + 37


        disp_returnmap = 0
        Exit Function

L0:

        disp_returnmap = 1
        g_message = "リターンマップの描画に問題があります。(disp_returnmap)"

        Exit Function

    End Function


    ''' <summary>
    ''' Draws the attractor of the selected map. The 3D systems go to the 3D viewer through
    ''' disp_3Dgraph, the 2D maps go to the picture window through disp_2Dgraph, and the logistic
    ''' map is refused. g_message is preset to a generic data warning so that a failure that sets no
    ''' text of its own, or a runtime error here, still shows something.
    ''' </summary>
    Private Sub cmdDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDraw.Click
        On Error GoTo L1
        g_message = "データに問題があります。微分方程式の場合、dtの値が大きすぎるのかも知れません。"

        Dim nmax As Integer
        Dim irtn As Integer

        ' Val reads the leading number of the box, so non-numeric text gives 0 iterations. A value
        ' beyond Integer range raises an error that jumps to L1.
        nmax = Val(txtRepeat.Text)

        If cmbMap.Text = "ローレンツ写像(3D)" Then
            datadiscrete = 0
            irtn = set_Lorentz(nmax)
            If irtn = 1 Then GoTo L1
            irtn = disp_3Dgraph(nmax)
            If irtn = 1 Then GoTo L1

        ElseIf cmbMap.Text = "レスラー写像(3D)" Then
            datadiscrete = 0
            irtn = set_Rossler(nmax)
            If irtn = 1 Then GoTo L1
            irtn = disp_3Dgraph(nmax)
            If irtn = 1 Then GoTo L1

        ElseIf cmbMap.Text = "エノン写像(2D)" Then
            datadiscrete = 0
            irtn = set_Henon(nmax)
            If irtn = 1 Then GoTo L1
            irtn = disp_2Dgraph(nmax)
            If irtn = 1 Then GoTo L1
        ElseIf cmbMap.Text = "グモウスキー・ミラ写像(2D)" Then
            datadiscrete = 0
            irtn = set_GM(nmax)
            If irtn = 1 Then GoTo L1
            irtn = disp_2Dgraph(nmax)
            If irtn = 1 Then GoTo L1
        ElseIf cmbMap.Text = "ロジスティック写像(1D)" Then
            datadiscrete = 1
            MsgBox("1次元の写像は扱えません。", vbExclamation + vbOKOnly)
            Exit Sub
        End If
        Exit Sub

L1:
        MsgBox(g_message, vbExclamation + vbOKOnly)

    End Sub


    '３Ｄグラフを表示する関数（ローレンツ・レスラー写像）
    'In   : 　 nmax (反復回数）
    'Out  :     0 (正常終了) 1 (エラー有り）
    '---------------------------------------------------
    Private Function disp_3Dgraph(ByVal nmax As Integer) As Integer
        ' Publishes the trajectory to the shared 3D viewer as a table of line segments. Row 0
        ' holds the column headers, and row n+1 holds the segment from dp(n) to dp(n+1), with 2 in
        ' column 1 and the colour from g_color(9) in column 2. So nmax iterations give nmax
        ' segments and need dp up to index nmax. g_3Dgraphtype = 3 is the value cmdProcess checks
        ' before animating.
        On Error GoTo L0
        Dim n As Integer

        g_3Dgraphcaption = "カオス"

        g_3Dgraphtype = 3
        g_3Dgraphrow = nmax
        g_3Dgraphcol = 8

        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        g_3Dgraphdata(0, 1) = "点個数"
        g_3Dgraphdata(0, 2) = "区分"
        g_3Dgraphdata(0, 3) = "x1"
        g_3Dgraphdata(0, 4) = "y1"
        g_3Dgraphdata(0, 5) = "z1"
        g_3Dgraphdata(0, 6) = "x2"
        g_3Dgraphdata(0, 7) = "y2"
        g_3Dgraphdata(0, 8) = "z2"

        For n = 0 To nmax - 1
            g_3Dgraphdata(n + 1, 1) = 2
            g_3Dgraphdata(n + 1, 2) = color_to_int(g_color(9))
            g_3Dgraphdata(n + 1, 3) = dp(n).x
            g_3Dgraphdata(n + 1, 4) = dp(n).y
            g_3Dgraphdata(n + 1, 5) = dp(n).z

            g_3Dgraphdata(n + 1, 6) = dp(n + 1).x
            g_3Dgraphdata(n + 1, 7) = dp(n + 1).y
            g_3Dgraphdata(n + 1, 8) = dp(n + 1).z
        Next n
        '３Ｄグラフの表示
        If Not IsNothing(g_frmView3D) Then
            g_frmView3D.Dispose()
        End If
        animationmode = 0
        g_frmView3D = New frmView3D()

        ' Axis and range display are switched on, and the background and foreground modes follow
        ' chkBack and chkRainbow before the viewer is refreshed.
        g_frmView3D.graph_dispaxis3d = 1

        g_frmView3D.graph_disprange3d = 1

        If chkBack.Checked = True Then
            g_frmView3D.backcolormode = 1
        Else
            g_frmView3D.backcolormode = 0
        End If
        If chkRainbow.Checked Then
            g_frmView3D.forecolormode = 1
        Else
            g_frmView3D.forecolormode = 0
        End If

        g_frmView3D.pctGraph.Refresh()

        disp_3Dgraph = 0
        Exit Function

L0:

        disp_3Dgraph = 1
        g_message = "３Ｄグラフの描画に問題があります。(disp_3Dgraph)"

        Exit Function

    End Function


    ''' <summary>
    ''' Writes the equations and default parameters of the selected map through resprint, sets the
    ''' caption, and then opens a fresh result-text window 600 pixels wide. An unrecognised map
    ''' writes no lines but still opens the window.
    ''' </summary>
    Private Sub cmdEquation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEquation.Click

        Dim st As String

        If cmbMap.Text = "ローレンツ写像(3D)" Then

            st = "数式"
            resprint(st)
            st = "X' = -a*(X-Y)"
            resprint(st)
            st = "Y' = -X*Z+b*X-Y"
            resprint(st)
            st = "Z' = X*Y-c*Z"
            resprint(st)
            st = "a=10, b=25, c=8/3"
            resprint(st)
            st = "例）b=15:ベナール対流, b=25:対流状態（カオス）"
            resprint(st)
            st = "アトラクタは解のグラフです。"
            resprint(st)
            st = "リターンマップはzの極値の値（縦軸）とその前のzの値（横軸）です。"
            resprint(st)

            g_restextcaption = "ローレンツ写像の方程式"
        ElseIf cmbMap.Text = "レスラー写像(3D)" Then
            st = "数式"
            resprint(st)
            st = "X' = -(Y+Z)"
            resprint(st)
            st = "Y' = X+a*Y"
            resprint(st)
            st = "Z' = b-c*Z+X*Z"
            resprint(st)
            st = "a=0.15, b=0.2, c=10"
            resprint(st)
            st = "アトラクタは解のグラフです。"
            resprint(st)
            st = "リターンマップは、アトラクタが y=0, x<0 の平面を切る際の原点からの"
            resprint(st)
            st = "距離rを取り出し、そのr値を縦軸に、前回のr値を横軸にプロットしたものです。"
            resprint(st)

            g_restextcaption = "レスラー写像の方程式"

        ElseIf cmbMap.Text = "ロジスティック写像(1D)" Then
            st = "数式"
            resprint(st)
            st = "X(n)=a*X(n-1)-b*X(n-1)^2"
            resprint(st)
            st = "アトラクタは1次元の漸化式の値ですので表示できません。"
            resprint(st)
            st = "リターンマップはX(n)の値をy軸に、X(n-1)の値をx軸にプロットしたものです。"
            resprint(st)
            st = "ロジスティックエッジはa(=b)の値を変えた時のX(n)の極限の収束状況です。"
            resprint(st)

            g_restextcaption = "ロジスティック写像の漸化式"
        ElseIf cmbMap.Text = "エノン写像(2D)" Then
            st = "数式"
            resprint(st)
            st = "x(n)=1-a*x(n-1)^2+y(n-1)"
            resprint(st)
            st = "y(n)=b*x(n-1)"
            resprint(st)
            st = "アトラクタは漸化式の値のグラフです。"
            resprint(st)
            st = "リターンマップはまだ計算できません。"
            resprint(st)
            st = ""
            resprint(st)
            g_restextcaption = "エノン写像の漸化式"
        ElseIf cmbMap.Text = "グモウスキー・ミラ写像(2D)" Then
            st = "数式"
            resprint(st)
            st = "x(n)=y(n-1)+a*(1-b*y(n-1)^2)*y(n-1)+c*x(n-1)+2*(1-c)*x(n-1)^2/(1+x(n-1)^2)"
            resprint(st)
            st = "y(n)=-x(n-1)+2*(1-c)*x(n-1)^2/(1+x(n-1)^2)"
            resprint(st)
            st = "アトラクタは漸化式の値のグラフです。"
            resprint(st)
            st = "a=0.008,b=005としてcを変えた場合にアトラクタは大きく変化します。"
            resprint(st)
            st = "デモはa,bは上の値でcを-1～1まで0.01ずつ変化させたアトラクタの動画です。"
            resprint(st)
            g_restextcaption = "グモウスキー・ミラ写像の漸化式"
        End If


        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText()
        g_frmResultText.Width = 600

    End Sub

    ''' <summary>
    ''' Loads the default parameters, step and start point for the newly chosen map and blanks the
    ''' boxes that map does not use. Only the logistic entry also resets the axis boxes, to the
    ''' 2.5..4 by 0..1 window of the edge diagram.
    ''' </summary>
    Private Sub cmbMap_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMap.SelectedIndexChanged

        If cmbMap.Text = "ローレンツ写像(3D)" Then
            txtRepeat.Text = "5000"
            txtDt.Text = "0.01"
            txtAParam.Text = "10"
            txtBParam.Text = "25"
            txtCParam.Text = "8/3"

            txtX.Text = "1"
            txtY.Text = "0"
            txtZ.Text = "0"

        ElseIf cmbMap.Text = "レスラー写像(3D)" Then
            txtRepeat.Text = "5000"
            txtDt.Text = "0.03"
            txtAParam.Text = "0.15"
            txtBParam.Text = "0.2"
            txtCParam.Text = "10"

            txtX.Text = "1"
            txtY.Text = "0"
            txtZ.Text = "0"
        ElseIf cmbMap.Text = "ロジスティック写像(1D)" Then
            txtRepeat.Text = "10000"
            txtAParam.Text = "3.78"
            txtBParam.Text = "3.78"
            txtCParam.Text = ""

            txtX.Text = "0.5"
            txtY.Text = ""
            txtZ.Text = ""

            txtXMin.Text = "2.5"
            txtXMax.Text = "4"
            txtYMin.Text = "0"
            txtYMax.Text = "1"
        ElseIf cmbMap.Text = "エノン写像(2D)" Then
            txtRepeat.Text = "5000"
            txtAParam.Text = "1.5"
            txtBParam.Text = "0.25"
            txtCParam.Text = ""

            txtX.Text = "1"
            txtY.Text = "0"
            txtZ.Text = ""
        ElseIf cmbMap.Text = "グモウスキー・ミラ写像(2D)" Then
            txtRepeat.Text = "5000"
            txtAParam.Text = "0.008"
            txtBParam.Text = "0.05"
            txtCParam.Text = "-0.8"

            txtX.Text = "0.1"
            txtY.Text = "0"
            txtZ.Text = ""
        End If
    End Sub

    'エッジオブカオスを計算する関数
    '---------------------------------------------------
    Private Function set_edge() As Integer
        ' Draws a logistic bifurcation diagram over c = 2.5..4 with a fixed vertical range of
        ' 0..1. For each of 400 columns it iterates f = c*(f - f^2) from 0.5, discards 500
        ' iterations and plots the next 2000. Column ic = 200 gives c = 2.5 + 1.5/400*200 = 3.25.
        ' The local xmin, xmax and edsize hide the fields, so the shared range is untouched.
        On Error GoTo L0
        gsize = 460

        Dim ic, jc As Integer
        Dim xmin, xmax, c As Double
        Dim w, h As Single
        Dim f As Double
        Dim edsize As Integer
        Dim imax As Integer
        Dim jmax As Integer
        Dim fmax As Double
        Dim fmin As Double

        edsize = 30

        'ロジスティック写像画像の書き込み

        xmin = 2.5
        xmax = 4
        imax = (gsize - 2 * edsize)
        jmax = 2500

        fmax = -100000000
        fmin = 100000000

        For ic = 0 To imax - 1
            c = xmin + (xmax - xmin) / imax * ic
            f = 0.5
            For jc = 0 To jmax - 1
                ' f - f^2 equals f*(1-f), so each step is the logistic map with parameter c.
                f = c * (f - f ^ 2)
                If fmax < f Then
                    fmax = f
                End If
                If fmin > f Then
                    fmin = f
                End If
            Next jc
        Next ic

        fmax = 1
        fmin = 0

        g_bmp = New Bitmap(gsize, gsize)
        gimage = Graphics.FromImage(g_bmp)

        gimage.FillRectangle(mybrush, 0, 0, gsize, gsize)

        gimage.DrawRectangle(mypen, edsize, edsize, gsize - 2 * edsize, gsize - 2 * edsize)

        mybrush.Color = Color.Black
        strformat.FormatFlags = StringFormatFlags.DirectionVertical

        'x軸目盛の表示
        Dim sx As String
        sx = Format(xmin, "")
        gimage.DrawString(sx, myfont, mybrush, edsize, gsize - edsize + 5)

        sx = Format(xmax, "")
        gimage.DrawString(sx, myfont, mybrush, gsize - edsize - gtextwidth(sx, 9), gsize - edsize + 5)

        'y軸目盛の表示
        Dim sy As String
        sy = Format(fmin, "")
        gimage.DrawString(sy, myfont, mybrush, edsize - myfont.Height - 5, gsize - edsize - gtextwidth(sy, 9), strformat)

        sy = Format(fmax, "")
        gimage.DrawString(sy, myfont, mybrush, edsize - myfont.Height - 5, edsize, strformat)

        mypen.Color = Color.Blue
        For ic = 0 To imax - 1
            c = xmin + (xmax - xmin) / imax * ic
            f = 0.5
            For jc = 0 To 499 Step 1
                f = c * (f - f ^ 2)
            Next jc
            For jc = 500 To jmax - 1
                f = c * (f - f ^ 2)
                w = edsize + ic / imax * (gsize - 2 * edsize)
                h = gsize - edsize - (f - fmin) / (fmax - fmin) * (gsize - 2 * edsize)
                gimage.DrawRectangle(mypen, w, h, 0.5F, 0.5F)
            Next jc
            ' Progress updates every tenth column; for example, ic = 200 of 400 shows 50. The bar
            ' is cleared to 0 when the loop ends.
            If ic Mod 10 = 0 Then
                pgbRun.Value = ic / imax * 100
            End If
        Next ic
        pgbRun.Value = 0

        If Not IsNothing(g_frmViewPicture) Then
            g_frmViewPicture.Dispose()
        End If
        g_frmViewPicture = New frmViewPicture()
        g_frmViewPicture.Width = gsize + 16
        g_frmViewPicture.Height = gsize + 37

        set_edge = 0
        Exit Function

L0:
        set_edge = 1
        g_message = "エッジオブカオスの計算に問題があります。(set_edge)"
        Exit Function

    End Function


    ''' <summary>
    ''' Starts or stops the 3D viewer's animation timer. It requires a viewer holding this form's
    ''' data (g_3Dgraphtype 3); otherwise it shows the message. animationmode records whether Timer2
    ''' was started from here.
    ''' </summary>
    Private Sub cmdProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcess.Click
        On Error GoTo L0
        If IsNothing(g_frmView3D) Or g_3Dgraphtype <> 3 Then
            g_message = "一度アトラクタ描画後に実行して下さい。"
            GoTo L0
        End If

        If animationmode = 0 Then
            g_frmView3D.procmode = 1
            g_frmView3D.procmax = 5
            g_frmView3D.Timer2.Start()
            animationmode = 1
        Else
            g_frmView3D.Timer2.Stop()
            animationmode = 0
        End If
        Exit Sub

L0:
        MsgBox(g_message, vbExclamation + vbOKOnly)

    End Sub

    ''' <summary>
    ''' Draws the logistic bifurcation diagram from the boxes. Parameter a runs along the horizontal
    ''' axis from txtXMin to txtXMax, and the orbit value x runs vertically from txtYMin to txtYMax,
    ''' starting from txtX. For each of 400 columns, nmin = txtNStart iterations are discarded and
    ''' 2000 more are plotted. The a range goes to amin/amax and the x range to the xmin/xmax fields
    ''' so that a later zoom can be mapped back. Locals named amin, amax and edsize hide the fields,
    ''' hence the explicit Me. prefixes.
    ''' </summary>
    Private Sub cmdEdge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdge.Click
        On Error GoTo L0
        g_message = "エッジオブカオスの計算に問題があります。"

        gsize = 460 '書き込み領域のサイズ

        Dim ic, jc As Integer
        Dim w, h As Single
        Dim edsize As Integer
        Dim imax As Integer
        Dim amin, amax, xdown, xup As Double

        edsize = 30

        'エッジオブカオス画像の書き込み

        If Not IsNothing(g_frmViewPicture) Then
            If g_frmViewPicture.scopemode = 1 Then
                ' Zoom conversion as in set_Henon, but onto a and x. The rectangle's left and
                ' right edges give the new a range and its bottom and top give the new x range,
                ' both computed from the previous ranges before those are replaced.
                amin = Me.amin + (g_frmViewPicture.vdata.left - edsize) / (g_frmViewPicture.pctGraph.Width - 2 * edsize) * (Me.amax - Me.amin)
                amax = Me.amin + (g_frmViewPicture.vdata.left + g_frmViewPicture.vdata.width - edsize) / (g_frmViewPicture.pctGraph.Width - 2 * edsize) * (Me.amax - Me.amin)
                xdown = Me.xmax - (g_frmViewPicture.vdata.top + g_frmViewPicture.vdata.height - edsize) / (g_frmViewPicture.pctGraph.Height - 2 * edsize) * (Me.xmax - Me.xmin)
                xup = Me.xmax - (g_frmViewPicture.vdata.top - edsize) / (g_frmViewPicture.pctGraph.Height - 2 * edsize) * (Me.xmax - Me.xmin)

                Me.amin = amin
                Me.amax = amax
                Me.xmin = xdown
                Me.xmax = xup
            Else
                ' Without a zoom, the ranges come straight from the axis boxes.
                Me.amin = Val(txtXMin.Text)
                Me.amax = Val(txtXMax.Text)
                Me.xmin = Val(txtYMin.Text)
                Me.xmax = Val(txtYMax.Text)
            End If
        Else
            Me.amin = Val(txtXMin.Text)
            Me.amax = Val(txtXMax.Text)
            Me.xmin = Val(txtYMin.Text)
            Me.xmax = Val(txtYMax.Text)
        End If

        imax = (gsize - 2 * edsize)

        Dim nmax, nmin As Integer

        ' CInt raises an error on text that is not a number, which jumps to L0 and shows the
        ' preset message.
        nmin = CInt(txtNStart.Text)
        nmax = nmin + 2000

        g_bmp = New Bitmap(gsize, gsize)
        gimage = Graphics.FromImage(g_bmp)

        mybrush.Color = Color.White
        gimage.FillRectangle(mybrush, 0, 0, gsize, gsize)

        mypen.Color = Color.Black
        gimage.DrawRectangle(mypen, edsize, edsize, gsize - 2 * edsize, gsize - 2 * edsize)

        If chkBack.Checked = True Then
            mybrush.Color = Color.Black
            gimage.FillRectangle(mybrush, edsize, edsize, gsize - 2 * edsize, gsize - 2 * edsize)
        End If
        mybrush.Color = Color.Black
        strformat.FormatFlags = StringFormatFlags.DirectionVertical

        'x軸目盛の表示
        Dim sx As String
        sx = Format(Me.amin, "")
        gimage.DrawString(sx, myfont, mybrush, edsize, gsize - edsize + 5)

        sx = Format(Me.amax, "")
        gimage.DrawString(sx, myfont, mybrush, gsize - edsize - gtextwidth(sx, 9), gsize - edsize + 5)

        'y軸目盛の表示
        Dim sy As String
        sy = Format(Me.xmin, "")
        gimage.DrawString(sy, myfont, mybrush, edsize - myfont.Height - 5, gsize - edsize - gtextwidth(sy, 9), strformat)

        sy = Format(Me.xmax, "")
        gimage.DrawString(sy, myfont, mybrush, edsize - myfont.Height - 5, edsize, strformat)

        mypen.Color = Color.Blue

        Dim a, x, x0 As Double

        x0 = Val(txtX.Text)

        For ic = 0 To imax - 1
            ' Column ic maps to a = amin + (amax - amin)/400*ic; with 2.5..4, ic = 200 gives a =
            ' 3.25.
            a = Me.amin + (Me.amax - Me.amin) / imax * ic

            x = x0

            ' These transient iterations are not plotted, so the orbit can settle before sampling
            ' starts.
            For jc = 0 To nmin - 1
                x = a * (x - x ^ 2)
            Next jc
            For jc = nmin To nmax - 1
                x = a * (x - x ^ 2)
                ' Values outside the chosen x range are skipped, so a narrowed range crops the
                ' diagram instead of drawing onto the margin.
                If x >= Me.xmin And x <= Me.xmax Then
                    w = edsize + ic / imax * (gsize - 2 * edsize)
                    h = gsize - edsize - (x - Me.xmin) / (Me.xmax - Me.xmin) * (gsize - 2 * edsize)

                    If chkRainbow.Checked = True Then
                        Dim r As Double
                        r = ((w - gsize / 2) ^ 2 + (h - gsize / 2) ^ 2) ^ 0.5
                        mypen.Color = set_rainbow(gsize / 2 - edsize - r, 0, gsize / 2 - edsize)
                    End If
                    gimage.DrawRectangle(mypen, w, h, 0.5F, 0.5F)
                End If
            Next jc
            If ic Mod 10 = 0 Then
                pgbRun.Value = ic / imax * 100
            End If
            If ic Mod 10 = 0 Then
                pgbRun.Value = ic / imax * 100
            End If
        Next ic

        pgbRun.Value = 0

        If Not IsNothing(g_frmViewPicture) Then
            g_frmViewPicture.Dispose()
        End If
        g_frmViewPicture = New frmViewPicture()
        g_frmViewPicture.Width = gsize + 16
        g_frmViewPicture.Height = gsize + 37
        g_frmViewPicture.Text = "エッジ・オブ・カオス（ロジスティック写像）"
        ' Restores the shared brush to white, the colour the background fill in set_edge uses
        ' without setting it.
        mybrush.Color = Color.White
        Exit Sub

L0:
        MsgBox(g_message, vbExclamation + vbOKOnly)
    End Sub

    ''' <summary>
    ''' Computes and draws the return map of the selected system. Lorenz and Rossler use set_return
    ''' with dimension 3 and the logistic map uses dimension 1. The Henon entry reports that it
    ''' cannot be computed yet, and the Gumowski-Mira entry matches no branch, so nothing happens
    ''' for it.
    ''' </summary>
    Private Sub cmdReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReturn.Click
        On Error GoTo L1
        g_message = "データに問題があります。微分方程式の場合、dtの値が大きすぎるのかも知れません。"

        Dim nmax As Integer
        Dim irtn As Integer

        nmax = Val(txtRepeat.Text)

        If cmbMap.Text = "ローレンツ写像(3D)" Then
            datadiscrete = 0
            irtn = set_Lorentz(nmax)
            If irtn = 1 Then GoTo L1
            irtn = set_return(nmax, 3)
            If irtn = 1 Then GoTo L1
            irtn = disp_returnmap()
            If irtn = 1 Then GoTo L1
        ElseIf cmbMap.Text = "レスラー写像(3D)" Then
            datadiscrete = 0
            irtn = set_Rossler(nmax)
            If irtn = 1 Then GoTo L1
            irtn = set_return(nmax, 3)
            If irtn = 1 Then GoTo L1
            irtn = disp_returnmap()
            If irtn = 1 Then GoTo L1
        ElseIf cmbMap.Text = "エノン写像(2D)" Then
            g_message = "まだ計算できません。"
            GoTo L1
        ElseIf cmbMap.Text = "ロジスティック写像(1D)" Then
            datadiscrete = 1
            irtn = set_Logistic(nmax)
            If irtn = 1 Then GoTo L1
            irtn = set_return(nmax, 1)
            If irtn = 1 Then GoTo L1
            irtn = disp_returnmap()
            If irtn = 1 Then GoTo L1
        End If

        Exit Sub

L1:
        MsgBox(g_message, vbExclamation + vbOKOnly)

    End Sub

    ''' <summary>
    ''' Puts the axis boxes back to the default edge-diagram window.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        'ロジスティックエッジ
        txtXMin.Text = "2.5"
        txtXMax.Text = "4"
        txtYMin.Text = "0"
        txtYMax.Text = "1"
    End Sub

    ''' <summary>
    ''' Toggles the Gumowski-Mira animation: each click copies a, b and c into the fields, then
    ''' either starts or stops Timer1. returnmax is reused to carry the iteration count for every
    ''' frame. Val reads these boxes as plain leading numbers. Other maps are refused with a
    ''' message.
    ''' </summary>
    Private Sub cmdDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDemo.Click
        On Error GoTo L0

        g_message = "データに問題があります。微分方程式の場合、dtの値が大きすぎるのかも知れません。"
        Dim nmax As Integer
        nmax = Val(txtRepeat.Text)

        If cmbMap.Text = "エノン写像(2D)" Then
            datadiscrete = 0
            MsgBox("エノン写像(2D)のデモはまだできません。", vbExclamation + vbOKOnly)
            Exit Sub
        ElseIf cmbMap.Text = "グモウスキー・ミラ写像(2D)" Then
            aparam = Val(txtAParam.Text)
            bparam = Val(txtBParam.Text)
            cparam = Val(txtCParam.Text)

            datadiscrete = 0
            If demomode = 0 Then
                demomode = 1
                Timer1.Start()
            Else
                demomode = 0
                Timer1.Stop()
            End If
            returnmax = nmax
        ElseIf cmbMap.Text = "ロジスティック写像(1D)" Then
            datadiscrete = 1
            MsgBox("1次元の写像は扱えません。", vbExclamation + vbOKOnly)
            Exit Sub
        End If
        Exit Sub

L0:
        MsgBox(g_message, vbExclamation + vbOKOnly)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Advances c by 0.001 per tick and wraps to -0.99 once it reaches 1, so a full sweep from
        ' -0.99 takes about 1990 ticks.
        cparam = cparam + 0.001
        If cparam >= 1 Then
            cparam = -0.99
        End If
        ' Each tick recomputes the orbit in demo mode (fixed -20..20 range) and redraws into the
        ' existing picture window. A failing frame just skips drawing: the timer keeps running and
        ' no message appears.
        If set_GM(returnmax) = 1 Then Exit Sub
        If disp_2Dgraph(returnmax) = 1 Then Exit Sub
    End Sub
End Class
