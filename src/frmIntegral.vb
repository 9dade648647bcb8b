' Computes definite integrals from the dialog's inputs and passes graph settings to other plotting
' windows. cmdCalc_Click reads the integrand lines and range boxes, then picks a routine by the
' number of variables and by fixed-division versus adaptive mode. Each routine samples the
' integrand on a grid through set_expr, set_param and valexp. A routine returns 0 on success or 1
' on failure with text in g_message, and leaves its answer in the shared field result; the
' adaptive ones also leave gdiv and gdiff for display. Text comparison is case-insensitive, so
' checks such as s1 = "-INF" ignore letter case.
Option Compare Text

Public Class frmIntegral
    '定積分ダイアログ

    Dim maxans As Integer

    '直交座標での積分結果（グローバル）
    Dim gerr As Double
    ''' <summary>
    ''' gdiff holds the last difference between successive refinements and gdiv the final division
    ''' count. Only the adaptive routines set them, together with gerr (the tolerance read from
    ''' txtError). cmdCalc_Click shows gdiv and gdiff only when adaptive mode (rdbDiv1) is checked,
    ''' so the fixed-division routines can leave them stale.
    ''' </summary>
    Dim gdiff As Double
    Dim gdiv As Integer
    Dim mline As Integer
    ''' <summary>
    ''' Shared output of every set_integral routine; cmdCalc_Click reads it after a routine returns
    ''' 0 and formats it into txtValue.
    ''' </summary>
    Dim result As Double

    ''' <summary>
    ''' Attaches the dialog to the analysis MDI window and shows it at once, so constructing the
    ''' form is enough to open it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Clears the global reference so code that tests Main.g_frmIntegral for Nothing creates a new
    ''' dialog instead of touching a disposed one.
    ''' </summary>
    Private Sub frmIntegral_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Main.g_frmIntegral = Nothing
    End Sub
    ''' <summary>
    ''' Places the dialog at the top right of the MDI parent and sets the range labels for the
    ''' three-axis layout. The rdbFunc handlers later overwrite these labels to match the chosen
    ''' variable count.
    ''' </summary>
    Private Sub frmIntegral_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' The 25-pixel margin keeps the dialog's right edge inside the parent's frame; with a
        ' parent width of 1000 and a dialog width of 300, Left becomes 675.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        lblFunc1.Text = "y ="
        lblRange1.Text = "x"
        lblRange2.Text = "y"
        lblRange3.Text = "z"

    End Sub
    ''' <summary>
    ''' Single-variable integral that also accepts "INF" and "-INF" as limits. Infinite limits are
    ''' mapped into the interval 0 to 1, with the flag ires choosing between integral1_inf and
    ''' integral1_new. Any runtime error returns -9.99999999E+99, the same value the rest of the
    ''' file treats as a failed evaluation.
    ''' </summary>
    Private Function get_integral1(ByVal st As String, _
                                    ByVal s1 As String, _
                                    ByVal s2 As String) As Double

        '定積分の計算
        'st  :被積分関数
        's1 　:下限
        's2 　:上限
        'err :収束誤差

        Dim tmin As Double
        Dim tmax As Double
        Dim ires As Integer
        Dim err As Double


        ' Errors from parsing, evaluating or either integration call jump to terr, which returns
        ' the failure value instead of raising.
        On Error GoTo terr
        s1 = DelSpace(s1)
        s1 = UCase(s1)
        s2 = DelSpace(s2)
        s2 = UCase(s2)

        ' Limits are mapped with t = e^x/(e^x+1), which sends minus infinity to 0 and plus
        ' infinity to 1, so an infinite side becomes the fixed end 0 or 1. With both sides
        ' infinite the range is 0 to 1 outright.
        If s1 = "-INF" And s2 = "INF" Then
            '-∞から∞の積分
            tmin = 0
            tmax = 1
            ires = 1
        ElseIf s1 = "-INF" Then
            tmin = 0
            s2 = set_expr(s2)
            tmax = valexp(0, s2)
            ' Worked value: an upper limit of 0 gives e^0/(e^0+1) = 0.5, so the range becomes 0 to
            ' 0.5. A limit of 2 gives about 0.881.
            tmax = Math.Exp(tmax) / (Math.Exp(tmax) + 1)
            ires = 1
        ElseIf s2 = "INF" Then
            s1 = set_expr(s1)
            tmin = valexp(0, s1)
            tmin = Math.Exp(tmin) / (Math.Exp(tmin) + 1)
            tmax = 1
            ires = 1
        Else
            s1 = set_expr(s1)
            tmin = valexp(0, s1)
            s2 = set_expr(s2)
            tmax = valexp(0, s2)
            ires = 0
        End If

        ' Val returns 0 for non-numeric text, so an empty tolerance box passes 0 as the
        ' convergence error.
        err = Val(txtError.Text)
        '定積分
        If ires = 0 Then
            ' Finite limits skip the mapping; the limits stay in x and go to integral1_new
            ' unchanged.
            Return integral1_new(st, tmin, tmax, err)
        Else
            Return integral1_inf(st, tmin, tmax, err)
        End If


        Exit Function
terr:
        Return -9.99999999E+99

    End Function
    ''' <summary>
    ''' Fixed-division one-variable integral: samples f at div+1 equally spaced points and applies
    ''' Simpson's rule for area or revolution volume, or sums chord lengths for curve length. It
    ''' does no convergence loop and leaves gdiv and gdiff untouched.
    ''' </summary>
    Private Function set_integral1div(ByVal st As String, _
                                    ByVal sx1 As String, _
                                    ByVal sx2 As String, _
                                    ByVal div As Integer) As Integer

        'シンプソン法による積分　(収束誤差無し)
        'st  :被積分関数
        'sx1 　:下限
        'sx2 　:上限
        'div 　:分割数(偶数)

        Dim num As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim fx() As Double

        Dim sp(2) As String
        Dim tp(2) As Double
        Dim str As String

        Dim del As Double
        Dim sw As Integer
        Dim res() As Double
        ReDim res(0)

        On Error GoTo terr
        ' Simpson's rule pairs intervals, so an odd count would leave one interval outside the
        ' last pair. The call is refused with a message instead.
        If div Mod 2 = 1 Then
            g_message = "分割数は偶数で指定して下さい。"
            Return 1
        End If

        sw = 0
        sp(0) = "X"
        st = set_expr(st)
        sx1 = set_expr(sx1)
        sx2 = set_expr(sx2)
        x1 = valexp(0, sx1)
        x2 = valexp(0, sx2)

        sw = 0

        ' Example: limits 0 and 2 with div = 2 give del = 1 and sample points x = 0, 1, 2.
        del = (x2 - x1) / div
        ReDim fx(div)
        For num = 0 To div
            tp(0) = x1 + del * num
            str = set_param(st, 1, sp, tp)
            fx(num) = valexp(0, str)
            ' valexp's result is compared against -9.99999999E+99, the value the code treats as a
            ' point that could not be evaluated; the whole integral stops there rather than
            ' summing it.
            If fx(num) = -9.99999999E+99 Then
                g_message = "領域内に計算できない点があります。気を付けて下さい。(set_integral1div)"
                Return 1
            End If
        Next num

        ' Simpson's rule over each pair of intervals. For f = x^2 on 0 to 2 with div = 2, fx = 0,
        ' 1, 4 and the sum is (0 + 4*1 + 4)*1/3 = 8/3, the exact area.
        If rdbds.Checked = True Then
            '面積
            res(sw) = 0
            For num = 0 To div - 2 Step 2
                res(sw) = res(sw) + (fx(num) + 4 * fx(num + 1) + fx(num + 2)) * del / 3
            Next num
        ElseIf rdbdl.Checked = True Then
            '曲線の長さ
            res(sw) = 0
            ' Length is the sum of straight chords between neighbouring samples. With del = 1 and
            ' fx = 0, 1, 4 it is sqrt(1+1) + sqrt(1+9), about 4.576.
            For num = 0 To div - 1
                res(sw) = res(sw) + (((del ^ 2) + (fx(num + 1) - fx(num)) ^ 2) ^ 0.5)
            Next num
        ElseIf rdbdxr.Checked = True Then
            'x軸回転体体積
            res(sw) = 0
            ' Disc volume pi times the integral of f^2, using the same Simpson weights 1, 4, 1 on
            ' the squared values.
            For num = 0 To div - 2 Step 2
                res(sw) = res(sw) + 3.14159265358979 * (fx(num) ^ 2 + 4 * fx(num + 1) ^ 2 + fx(num + 2) ^ 2) * del / 3
            Next num
        End If

        ' If none of the three measure buttons is checked, res(0) keeps its default 0 and that
        ' becomes the result.
        result = res(sw)
        Return 0

        Exit Function
terr:
        g_message = "積分の値に問題があります。(set_integral1div)"
        Return 1

    End Function
    ''' <summary>
    ''' Adaptive one-variable integral. It starts from one interval and doubles the division count
    ''' each round, reusing earlier samples. Rounds stop when two successive estimates differ by
    ''' less than gerr or after maxans rounds, and the final division count and difference go to
    ''' gdiv and gdiff.
    ''' </summary>
    Private Function set_integral11(ByVal st As String, _
                                    ByVal sx1 As String, _
                                    ByVal sx2 As String) As Integer

        '直交座標での積分　1変数関数 f(x)
        'st  :被積分関数
        'sx1 　:下限
        'sx2 　:上限

        Dim num As Integer
        Dim ia As Double
        Dim ib As Double
        Dim sp(2) As String
        Dim tp(2) As Double
        Dim str As String

        Dim del As Double
        Dim tret() As Double
        Dim tret2() As Double
        Dim sw As Integer
        Dim ml As Integer

        Dim dif As Double
        Dim res(20) As Double

        On Error GoTo terr

        ' Caps refinement at 19 rounds, so the division count can reach 2^19 = 524288. The round
        ' index also stays inside res(20).
        maxans = 19

        sw = 0
        ml = 1
        ReDim tret(0)
        ReDim tret2(0)

        sp(0) = "X"
        st = set_expr(st)
        gerr = Val(txtError.Text)

        sx1 = set_expr(sx1)
        sx2 = set_expr(sx2)

        ia = valexp(0, sx1)
        ib = valexp(0, sx2)

        sw = 0
        ml = 1

        ' With ml = 1 the first grid is just the two end points; del is halved every round.
        del = (ib - ia) / ml

        ReDim tret2(ml)
        ' Evaluates both ends once; they become even-indexed points in every later round and are
        ' never recomputed.
        For num = 0 To ml
            tp(0) = ia + del * num
            str = set_param(st, 1, sp, tp)
            tret2(num) = valexp(0, str)
            If tret2(num) = -9.99999999E+99 Then
                g_message = "領域内に計算できない点があります。気を付けて下さい。(set_integral11)"
                Return 1
            End If
        Next num

        '収束誤差がでるまで計算
        res(sw) = 1 * 10 ^ 10

        ' res(0) is seeded with 1e10 before this loop, so for ordinary results the first
        ' difference is large and a second round follows.
        Do
            sw = sw + 1
            ' Doubling before any sum keeps ml even, which Simpson's rule needs. The first
            ' estimate therefore uses 2 intervals, then 4, 8 and so on.
            ml = 2 * ml
            del = del / 2
            ReDim tret(ml)

            '既計算の点
            For num = 0 To ml Step 2
                ' Old point k sits at new index 2k because the spacing halved. For example, with
                ' ml = 4, tret(2) takes tret2(1), the old midpoint.
                tret(num) = tret2(num \ 2)
            Next num

            '新規の点
            For num = 1 To ml - 1 Step 2
                ' Only odd indices are new positions: with ml = 4 and del a quarter of the range,
                ' these are the quarter and three-quarter points.
                tp(0) = ia + del * num
                str = set_param(st, 1, sp, tp)

                tret(num) = valexp(0, str)
                If tret(num) = -9.99999999E+99 Then
                    g_message = "領域内に計算できない点があります。気を付けて下さい。(set_integral11)"
                    Return 1
                End If
            Next num

            If rdbds.Checked = True Then
                '面積
                res(sw) = 0
                ' Same Simpson, chord and disc formulas as set_integral1div, applied to the
                ' refined grid.
                For num = 0 To ml - 2 Step 2
                    res(sw) = res(sw) + (tret(num) + 4 * tret(num + 1) + tret(num + 2)) * del / 3
                Next num
            ElseIf rdbdl.Checked = True Then
                '曲線の長さ
                res(sw) = 0
                For num = 0 To ml - 1
                    res(sw) = res(sw) + (((del ^ 2) + (tret(num + 1) - tret(num)) ^ 2) ^ 0.5)
                Next num
            ElseIf rdbdxr.Checked = True Then
                'x軸回転体体積
                res(sw) = 0
                For num = 0 To ml - 2 Step 2
                    res(sw) = res(sw) + 3.14159265358979 * (tret(num) ^ 2 + 4 * tret(num + 1) ^ 2 + tret(num + 2) ^ 2) * del / 3
                Next num
            End If

            dif = Math.Abs(res(sw) - res(sw - 1))
            ' The second test guarantees an end even if the estimates never settle, for example
            ' when the tolerance is 0 or negative.
            If dif < gerr Or sw >= maxans Then Exit Do

            ' The current grid is saved as the old grid so the next round can pick its even
            ' indices from it.
            ReDim tret2(ml)

            '既計算の点を旧配列に移す
            For num = 0 To ml
                tret2(num) = tret(num)
            Next num
        Loop

        'グラフ用変数に移す。
        gdiv = ml
        ' These are the values from the round that stopped, not the best of all rounds.
        gdiff = dif
        result = res(sw)

        Return 0
        Exit Function
terr:
        g_message = "積分の値に問題があります。(set_integral11)"
        Return 1
    End Function
    ''' <summary>
    ''' Adaptive integral between two curves, with f1 on row 0 and f2 on row 1 of each grid.
    ''' Refinement, reuse and stopping work as in set_integral11, with a cap of 18 rounds. Area and
    ''' volume take the difference of the two curves; length adds both curves' lengths.
    ''' </summary>
    Private Function set_integral12(ByVal st1 As String, _
                                    ByVal st2 As String, _
                                    ByVal sx1 As String, _
                                    ByVal sx2 As String) As Integer

        '直交座標での積分　2変数関数 f1(x) - f2(x)
        'st  :被積分関数
        'sx1 　:下限
        'sx2 　:上限

        Dim num As Integer
        Dim ia As Double
        Dim ib As Double
        Dim sp(2) As String
        Dim tp(2) As Double
        Dim str1 As String
        Dim str2 As String

        Dim del As Double
        Dim tret(,) As Double
        Dim tret2(,) As Double
        Dim sw As Integer
        Dim ml As Integer

        Dim dif As Double
        Dim res(20) As Double

        On Error GoTo terr

        ' Caps refinement at 18 rounds, one fewer than the single-curve case; each round evaluates
        ' both curves.
        maxans = 18

        sw = 0
        ml = 1
        ReDim tret(1, 0)
        ReDim tret2(1, 0)

        sp(0) = "X"
        st1 = set_expr(st1)
        st2 = set_expr(st2)

        gerr = Val(txtError.Text)

        sx1 = set_expr(sx1)
        sx2 = set_expr(sx2)

        ia = valexp(0, sx1)
        ib = valexp(0, sx2)

        sw = 0
        ml = 1

        del = (ib - ia) / ml

        ReDim tret2(1, ml)

        For num = 0 To ml
            tp(0) = ia + del * num
            str1 = set_param(st1, 1, sp, tp)
            str2 = set_param(st2, 1, sp, tp)
            ' Unlike the single-curve routines, these evaluations are not compared with the
            ' failure value here.
            tret2(0, num) = valexp(0, str1)
            tret2(1, num) = valexp(0, str2)
        Next num

        '収束誤差がでるまで計算
        res(sw) = 1 * 10 ^ 10

        Do
            sw = sw + 1
            ml = 2 * ml
            del = del / 2
            ReDim tret(1, ml)

            '既計算の点
            For num = 0 To ml Step 2
                tret(0, num) = tret2(0, num \ 2)
                tret(1, num) = tret2(1, num \ 2)
            Next num

            '新規の点
            For num = 1 To ml - 1 Step 2
                tp(0) = ia + del * num
                str1 = set_param(st1, 1, sp, tp)
                str2 = set_param(st2, 1, sp, tp)
                tret(0, num) = valexp(0, str1)
                tret(1, num) = valexp(0, str2)
            Next num

            If rdbds.Checked = True Then
                '面積
                res(sw) = 0
                For num = 0 To ml - 2 Step 2
                    ' Simpson's rule on f1 - f2 at each point, so parts where f2 lies above f1
                    ' subtract from the area.
                    res(sw) = res(sw) + (tret(0, num) - tret(1, num) + 4 * (tret(0, num + 1) - tret(1, num + 1)) + (tret(0, num + 2) - tret(1, num + 2))) * del / 3
                Next num
            ElseIf rdbdl.Checked = True Then
                '曲線の長さ
                res(sw) = 0
                For num = 0 To ml - 1
                    ' Both curves' chord lengths go into the same total, so the result is the
                    ' combined length of the two curves over the range.
                    res(sw) = res(sw) + (((del ^ 2) + (tret(0, num + 1) - tret(0, num)) ^ 2) ^ 0.5)
                    res(sw) = res(sw) + (((del ^ 2) + (tret(1, num + 1) - tret(1, num)) ^ 2) ^ 0.5)
                Next num
            ElseIf rdbdxr.Checked = True Then
                'x軸回転体体積
                res(sw) = 0
                For num = 0 To ml - 2 Step 2
                    ' Washer form: pi times the integral of f1^2 minus pi times the integral of
                    ' f2^2, each with Simpson weights.
                    res(sw) = res(sw) + 3.14159265358979 * (tret(0, num) ^ 2 + 4 * tret(0, num + 1) ^ 2 + tret(0, num + 2) ^ 2) * del / 3
                    res(sw) = res(sw) - 3.14159265358979 * (tret(1, num) ^ 2 + 4 * tret(1, num + 1) ^ 2 + tret(1, num + 2) ^ 2) * del / 3
                Next num
            End If

            ' Same stopping rule as set_integral11: tolerance gerr or the round cap.
            dif = Math.Abs(res(sw) - res(sw - 1))
            If dif < gerr Or sw >= maxans Then Exit Do

            ReDim tret2(1, ml)

            '既計算の点を旧配列に移す
            For num = 0 To ml
                tret2(0, num) = tret(0, num)
                tret2(1, num) = tret(1, num)
            Next num
        Loop

        'グラフ用変数に移す。
        gdiv = ml
        gdiff = dif
        result = res(sw)

        Return 0
        Exit Function
terr:
        g_message = "積分の値に問題があります。(set_integral12)"
        Return 1
    End Function
    ''' <summary>
    ''' Fixed-division two-variable integral on a div-by-div grid. Either the y limits may depend on
    ''' x, or the x limits on y, but not both. It sums cell volumes by averaging corner heights, or
    ''' surface area by splitting each cell into two triangles handled by triangles3.
    ''' </summary>
    Private Function set_integral2div(ByVal st As String, _
                                    ByVal sx1 As String, _
                                    ByVal sx2 As String, _
                                    ByVal sy1 As String, _
                                    ByVal sy2 As String, _
                                    ByVal div As Integer) As Integer

        'xy平面での面積 (収束誤差無し) 2変数関数 z=f(x,y)
        'st  :被積分関数
        'sx1　 :x下限
        'sx2　 :x上限
        'sy1　 :y下限
        'sy2　 :y上限
        'div　:x,y分割数

        Dim numx As Integer
        Dim numy As Integer
        Dim ix1 As Integer
        Dim ifg As Integer

        Dim ia As Double
        Dim ib As Double
        Dim ic As Double
        Dim id As Double
        Dim gx() As Double
        Dim gy() As Double
        Dim sp(2) As String
        Dim tp(2) As Double
        Dim str As String

        Dim del As Double
        Dim dey As Double
        Dim gf(,) As Double
        Dim dc As Double
        Dim dd As Double
        Dim dt1 As Double
        Dim dt2 As Double
        Dim sw As Integer
        Dim res() As Double

        ReDim res(0)

        On Error GoTo terr

        sw = 0
        ReDim gf(0, 0)
        '変数設定
        sp(0) = "X"
        sp(1) = "Y"
        st = set_expr(st)
        gerr = Val(txtError.Text)
        sx1 = set_expr(sx1)
        sx2 = set_expr(sx2)
        sy1 = set_expr(sy1)
        sy2 = set_expr(sy2)

        '両辺に関数のだめ
        ifg = 0
        ' Padding with a leading space and searching for " X " finds X as a separate token in the
        ' set_expr form, including at the very start. The y limits are tested for x here and the x
        ' limits for y just below.
        If InStr(1, " " & sy1, " X ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sy2, " X ", CompareMethod.Text) > 0 Then
            ifg = ifg + 1
        End If

        If InStr(1, " " & sx1, " Y ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sx2, " Y ", CompareMethod.Text) > 0 Then
            ifg = ifg + 2
        End If

        ' Value 3 means both limit pairs depend on the other variable, which the code refuses.
        If ifg = 3 Then
            g_message = "積分領域を両方関数にすることはできません。"
            Return 1
        End If

        ' ix1 copies the case: 0 for constant limits, 1 for y limits in x, 2 for x limits in y.
        If ifg = 0 Then
            '標準 X Y
            ix1 = 0
        ElseIf ifg = 1 Then
            'X関数
            ix1 = 1
        ElseIf ifg = 2 Then
            'Y 関数
            ix1 = 2
        End If

        If ix1 = 0 Then
            '標準 X Y
            ia = valexp(0, sx1)
            ib = valexp(0, sx2)
            ic = valexp(0, sy1)
            id = valexp(0, sy2)

            ' Constant limits give uniform steps. For x from 0 to 2 and y from 0 to 1 with div =
            ' 2, del = 1 and dey = 0.5.
            del = (ib - ia) / div
            dey = (id - ic) / div

            ReDim gf(div, div)

            '標準座標の場合
            For numx = 0 To div
                For numy = 0 To div

                    tp(0) = ia + del * numx
                    tp(1) = ic + dey * numy
                    str = set_param(st, 2, sp, tp)
                    gf(numx, numy) = valexp(0, str)
                    If gf(numx, numy) = -9.99999999E+99 Then
                        g_message = "領域内に計算できない点があります。気を付けて下さい。(set_integral2div)"
                        Return 1
                    End If
                Next numy
            Next numx

            If rdbdv.Checked = True Then
                '体積
                res(sw) = 0

                For numx = 0 To div - 1
                    For numy = 0 To div - 1
                        ' Each cell adds the mean of its four corner heights times its area. With
                        ' f = 2 everywhere and a single 1-by-1 cell, (2+2+2+2)*1*1/4 = 2.
                        res(sw) = res(sw) + (gf(numx, numy) + gf(numx + 1, numy) + gf(numx, numy + 1) + gf(numx + 1, numy + 1)) * del * dey / 4
                    Next numy
                Next numx
            ElseIf rdbds.Checked = True Then
                '面積

                res(sw) = 0

                For numx = 0 To div - 1
                    For numy = 0 To div - 1

                        ' Each cell is split into two triangles, one at corner (numx, numy) and
                        ' one at corner (numx+1, numy+1). triangles3 receives the x, y and z
                        ' offsets from that corner to its two neighbours; dc and dd are the height
                        ' changes along x and along y.
                        dc = gf(numx + 1, numy) - gf(numx, numy)
                        dd = gf(numx, numy + 1) - gf(numx, numy)
                        dt1 = triangles3(del, 0, dc, 0, dey, dd)

                        dc = gf(numx, numy + 1) - gf(numx + 1, numy + 1)
                        dd = gf(numx + 1, numy) - gf(numx + 1, numy + 1)
                        dt2 = triangles3(del, 0, dc, 0, dey, dd)

                        res(sw) = res(sw) + dt1 + dt2
                    Next numy
                Next numx
            End If

        ElseIf ix1 = 1 Then
            'Y = f(x)
            ia = valexp(0, sx1)
            ib = valexp(0, sx2)

            ' Only x is uniform here. Each column gets its own y limits by evaluating sy1 and sy2
            ' at that x.
            del = (ib - ia) / div

            ReDim gf(div, div)
            ReDim gy(div)

            For numx = 0 To div

                'y軸と平行に分割
                tp(0) = ia + del * numx
                tp(1) = 0
                str = set_param(sy1, 2, sp, tp)

                ic = valexp(0, str)
                str = set_param(sy2, 2, sp, tp)
                id = valexp(0, str)
                ' gy is the y step of one column. If the y limits at some x are 0 and 3 with div =
                ' 3, gy is 1 there.
                gy(numx) = (id - ic) / div

                For numy = 0 To div
                    tp(1) = ic + gy(numx) * numy
                    str = set_param(st, 2, sp, tp)
                    gf(numx, numy) = valexp(0, str)
                    If gf(numx, numy) = -9.99999999E+99 Then
                        g_message = "領域内に計算できない点があります。気を付けて下さい。(set_integral2div)"
                        Return 1
                    End If

                Next numy
            Next numx

            If rdbdv.Checked = True Then
                '体積
                res(sw) = 0

                For numx = 0 To div - 1
                    For numy = 0 To div - 1
                        ' The column steps differ, so the cell's y width is the mean of its two
                        ' columns' steps. Corners summed times del times (gy(a)+gy(b)), divided by
                        ' 8, equals average height times del times average width.
                        res(sw) = res(sw) + ((gf(numx, numy) + gf(numx + 1, numy) + gf(numx, numy + 1) + gf(numx + 1, numy + 1)) * del * (gy(numx) + gy(numx + 1))) / 8
                    Next numy
                Next numx
            ElseIf rdbds.Checked = True Then
                '面積

                res(sw) = 0

                For numx = 0 To div - 1
                    For numy = 0 To div - 1

                        dc = gf(numx + 1, numy) - gf(numx, numy)
                        dd = gf(numx, numy + 1) - gf(numx, numy)
                        ' Each triangle uses the y step of the column its corner lies on: gy(numx)
                        ' for the lower-left and gy(numx+1) for the upper-right.
                        dt1 = triangles3(del, 0, dc, 0, gy(numx), dd)

                        dc = gf(numx, numy + 1) - gf(numx + 1, numy + 1)
                        dd = gf(numx + 1, numy) - gf(numx + 1, numy + 1)
                        dt2 = triangles3(del, 0, dc, 0, gy(numx + 1), dd)

                        res(sw) = res(sw) + dt1 + dt2
                    Next numy
                Next numx
            End If

        ElseIf ix1 = 2 Then
            '----X軸を分割可能----
            ic = valexp(0, sy1)
            id = valexp(0, sy2)

            dey = (id - ic) / div

            ReDim gf(div, div)
            ReDim gx(div)

            For numy = 0 To div

                'x軸と平行に分割
                tp(0) = 0
                tp(1) = ic + dey * numy
                str = set_param(sx1, 2, sp, tp)

                ia = valexp(0, str)
                str = set_param(sx2, 2, sp, tp)
                ib = valexp(0, str)
                ' Mirror of the column case: each row y has its own x limits and x step gx(numy).
                gx(numy) = (ib - ia) / div

                For numx = 0 To div
                    tp(0) = ia + gx(numy) * numx
                    str = set_param(st, 2, sp, tp)
                    gf(numx, numy) = valexp(0, str)
                    If gf(numx, numy) = -9.99999999E+99 Then
                        g_message = "領域内に計算できない点があります。気を付けて下さい。(set_integral2div)"
                        Return 1
                    End If

                Next numx
            Next numy

            If rdbdv.Checked = True Then
                '体積
                res(sw) = 0

                For numx = 0 To div - 1
                    For numy = 0 To div - 1
                        ' Same trapezoid average as the column case, with the x widths of the
                        ' cell's two rows averaged.
                        res(sw) = res(sw) + ((gf(numx, numy) + gf(numx + 1, numy) + gf(numx, numy + 1) + gf(numx + 1, numy + 1)) * (gx(numy) + gx(numy + 1))) * dey / 8
                    Next numy
                Next numx
            ElseIf rdbds.Checked = True Then
                '面積

                res(sw) = 0

                For numx = 0 To div - 1
                    For numy = 0 To div - 1

                        dc = gf(numx + 1, numy) - gf(numx, numy)
                        dd = gf(numx, numy + 1) - gf(numx, numy)
                        dt1 = triangles3(gx(numy), 0, dc, 0, dey, dd)

                        dc = gf(numx, numy + 1) - gf(numx + 1, numy + 1)
                        dd = gf(numx + 1, numy) - gf(numx + 1, numy + 1)
                        dt2 = triangles3(gx(numy + 1), 0, dc, 0, dey, dd)

                        res(sw) = res(sw) + dt1 + dt2
                    Next numy
                Next numx
            End If
        End If


        ' As in the other fixed-division routines, an unchecked measure leaves res(0) at 0.
        result = res(sw)
        Return 0
        Exit Function
terr:
        g_message = "積分の値に問題があります。(set_integral2div)"
        Return 1

    End Function
    ''' <summary>
    ''' Adaptive form of set_integral2div. Each round doubles the divisions along both axes, reuses
    ''' the points at even indices, and stops on tolerance gerr or after maxans rounds. Only the
    ''' shape of the grid differs between the three limit cases.
    ''' </summary>
    Private Function set_integral21(ByVal st As String, _
                                    ByVal sx1 As String, _
                                    ByVal sx2 As String, _
                                    ByVal sy1 As String, _
                                    ByVal sy2 As String) As Integer

        'xy平面での面積 2変数関数 z=f(x,y)
        'st  :被積分関数
        'sx1　 :x下限
        'sx2　 :x上限
        'sy1　 :y下限
        'sy2　 :y上限

        Dim numx As Integer
        Dim numy As Integer
        Dim itype As Integer
        Dim ix1 As Integer
        Dim ix2 As Integer
        Dim ifg As Integer

        Dim ia As Double
        Dim ib As Double
        Dim ic As Double
        Dim id As Double
        Dim gx() As Double
        Dim gy() As Double
        Dim sp(2) As String
        Dim tp(2) As Double
        Dim str As String

        Dim del As Double
        Dim dey As Double
        Dim gf(,) As Double
        Dim gf2(,) As Double
        Dim dc As Double
        Dim dd As Double
        Dim dt1 As Double
        Dim dt2 As Double

        Dim dif As Double
        Dim res(20) As Double

        On Error GoTo terr

        ' Caps refinement at 9 rounds, so the grid can reach 512 by 512 cells, that is 513^2
        ' points.
        maxans = 9

        ix1 = 0
        ix2 = 1
        ReDim gf(0, 0)
        ReDim gf2(0, 0)

        '変数設定
        sp(0) = "X"
        sp(1) = "Y"
        st = set_expr(st)
        gerr = Val(txtError.Text)
        sx1 = set_expr(sx1)
        sx2 = set_expr(sx2)
        sy1 = set_expr(sy1)
        sy2 = set_expr(sy2)

        '両辺に関数のだめ
        ifg = 0
        If InStr(1, " " & sy1, " X ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sy2, " X ", CompareMethod.Text) > 0 Then
            ifg = ifg + 1
        End If

        If InStr(1, " " & sx1, " Y ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sx2, " Y ", CompareMethod.Text) > 0 Then
            ifg = ifg + 2
        End If

        If ifg = 3 Then
            g_message = "積分領域を両方関数にすることはできません。"
            Return 1
        End If

        If ifg = 0 Then
            '標準 X Y
            itype = 0
        ElseIf ifg = 1 Then
            'X関数
            itype = 1
        ElseIf ifg = 2 Then
            'Y 関数
            itype = 2
        End If

        If itype = 0 Then
            '標準 X Y
            ia = valexp(0, sx1)
            ib = valexp(0, sx2)
            ic = valexp(0, sy1)
            id = valexp(0, sy2)

            ix1 = 0
            ix2 = 1

            ' The starting grid is one cell with its four corners.
            del = (ib - ia) / ix2
            dey = (id - ic) / ix2

            ReDim gf2(ix2, ix2)

            '標準座標の場合
            For numx = 0 To ix2
                For numy = 0 To ix2

                    tp(0) = ia + del * numx
                    tp(1) = ic + dey * numy
                    str = set_param(st, 2, sp, tp)
                    gf2(numx, numy) = valexp(0, str)
                    If gf2(numx, numy) = -9.99999999E+99 Then
                        g_message = "領域内に計算できない点があります。気を付けて下さ" & _
                                    "い。(set_integral21)"
                        Return 1
                    End If
                Next numy
            Next numx

            '収束誤差がでるまで計算
            res(ix1) = 1 * 10 ^ 10

            Do
                ' ix1 counts rounds and indexes res; ix2 is the current division count along each
                ' axis.
                ix1 = ix1 + 1
                ix2 = 2 * ix2
                del = del / 2
                dey = dey / 2

                ReDim gf(ix2, ix2)

                '既計算の点
                For numx = 0 To ix2 Step 2
                    For numy = 0 To ix2 Step 2
                        ' Points with both indices even are copied from the old grid at half their
                        ' indices, where the coordinates are the same.
                        gf(numx, numy) = gf2(numx \ 2, numy \ 2)
                    Next numy
                Next numx

                '新規の点
                For numx = 0 To ix2
                    For numy = 0 To ix2
                        ' A point is new if either index is odd; with ix2 = 2 these are the five
                        ' points other than the four corners.
                        If numx Mod 2 = 1 Or _
                           numy Mod 2 = 1 Then

                            tp(0) = ia + del * numx
                            tp(1) = ic + dey * numy
                            str = set_param(st, 2, sp, tp)
                            gf(numx, numy) = valexp(0, str)

                            If gf(numx, numy) = -9.99999999E+99 Then
                                g_message = "領域内に計算できない点があります。気を付けて下さ" & _
                                            "い。(set_integral21)"
                                Return 1
                            End If
                        End If
                    Next numy
                Next numx

                If rdbdv.Checked = True Then
                    '体積
                    res(ix1) = 0

                    For numx = 0 To ix2 - 1
                        For numy = 0 To ix2 - 1
                            ' Same four-corner average as the fixed-division routine, with cells a
                            ' quarter the size of the last round's.
                            res(ix1) = res(ix1) + (gf(numx, numy) + gf(numx + 1, numy) + gf(numx, numy + 1) + gf(numx + 1, numy + 1)) * del * dey / 4
                        Next numy
                    Next numx
                ElseIf rdbds.Checked = True Then
                    '面積

                    res(ix1) = 0

                    For numx = 0 To ix2 - 1
                        For numy = 0 To ix2 - 1

                            dc = gf(numx + 1, numy) - gf(numx, numy)
                            dd = gf(numx, numy + 1) - gf(numx, numy)
                            dt1 = triangles3(del, 0, dc, 0, dey, dd)

                            dc = gf(numx, numy + 1) - gf(numx + 1, numy + 1)
                            dd = gf(numx + 1, numy) - gf(numx + 1, numy + 1)
                            dt2 = triangles3(del, 0, dc, 0, dey, dd)

                            res(ix1) = res(ix1) + dt1 + dt2
                        Next numy
                    Next numx
                End If

                ' Stops when successive rounds agree within gerr or the cap is reached; the last
                ' grid is then kept for gdiv.
                dif = Math.Abs(res(ix1) - res(ix1 - 1))
                If dif < gerr Or ix1 >= maxans Then Exit Do

                ReDim gf2(ix2, ix2)

                '既計算の点を旧配列に移す
                For numx = 0 To ix2
                    For numy = 0 To ix2

                        gf2(numx, numy) = gf(numx, numy)

                    Next numy
                Next numx
            Loop



        ElseIf itype = 1 Then
            'Y = f(x)
            ia = valexp(0, sx1)
            ib = valexp(0, sx2)

            ix1 = 0
            ix2 = 1

            del = (ib - ia) / ix2

            ReDim gf2(ix2, ix2)
            ReDim gy(ix2)

            For numx = 0 To ix2

                'y軸と平行に分割
                tp(0) = ia + del * numx
                tp(1) = 0
                str = set_param(sy1, 2, sp, tp)

                ic = valexp(0, str)
                str = set_param(sy2, 2, sp, tp)
                id = valexp(0, str)
                ' Step for each of the two starting columns, from the y limits evaluated at that
                ' column's x.
                gy(numx) = (id - ic) / ix2

                For numy = 0 To ix2
                    tp(1) = ic + gy(numx) * numy
                    str = set_param(st, 2, sp, tp)
                    gf2(numx, numy) = valexp(0, str)
                    If gf2(numx, numy) = -9.99999999E+99 Then
                        g_message = "領域内に計算できない点があります。気を付けて下さ" & _
                                    "い。(set_integral21)"
                        Return 1
                    End If

                Next numy
            Next numx

            '収束誤差がでるまで計算
            res(ix1) = 1 * 10 ^ 10

            Do
                ix1 = ix1 + 1
                ix2 = 2 * ix2
                del = del / 2

                ReDim gf(ix2, ix2)
                ReDim gy(ix2)

                '既計算の点
                For numx = 0 To ix2 Step 2
                    For numy = 0 To ix2 Step 2
                        gf(numx, numy) = gf2(numx \ 2, numy \ 2)
                    Next numy
                Next numx

                '新規の点
                For numx = 0 To ix2
                    tp(0) = ia + del * numx
                    tp(1) = 0
                    str = set_param(sy1, 2, sp, tp)

                    ic = valexp(0, str)
                    str = set_param(sy2, 2, sp, tp)
                    id = valexp(0, str)
                    ' Column steps are recomputed for every column, not only new ones, because gy
                    ' is reallocated each round. An old column keeps the same y positions: with
                    ' twice the divisions and half the step, index 2k lands where old index k was.
                    gy(numx) = (id - ic) / ix2

                    For numy = 0 To ix2
                        If numx Mod 2 = 1 Or _
                           numy Mod 2 = 1 Then

                            ' Only odd positions are evaluated; the y coordinate follows this
                            ' column's own limits.
                            tp(1) = ic + gy(numx) * numy
                            str = set_param(st, 2, sp, tp)
                            gf(numx, numy) = valexp(0, str)

                            If gf(numx, numy) = -9.99999999E+99 Then
                                g_message = "領域内に計算できない点があります。気を付けて下さ" & _
                                            "い。(set_integral21)"
                                Return 1
                            End If
                        End If
                    Next numy
                Next numx

                If rdbdv.Checked = True Then
                    '体積
                    res(ix1) = 0

                    For numx = 0 To ix2 - 1
                        For numy = 0 To ix2 - 1
                            ' Same width-averaged trapezoid as the column case of
                            ' set_integral2div.
                            res(ix1) = res(ix1) + ((gf(numx, numy) + gf(numx + 1, numy) + gf(numx, numy + 1) + gf(numx + 1, numy + 1)) * del * (gy(numx) + gy(numx + 1))) / 8
                        Next numy
                    Next numx
                ElseIf rdbds.Checked = True Then
                    '面積

                    res(ix1) = 0

                    For numx = 0 To ix2 - 1
                        For numy = 0 To ix2 - 1

                            dc = gf(numx + 1, numy) - gf(numx, numy)
                            dd = gf(numx, numy + 1) - gf(numx, numy)
                            dt1 = triangles3(del, 0, dc, 0, gy(numx), dd)

                            dc = gf(numx, numy + 1) - gf(numx + 1, numy + 1)
                            dd = gf(numx + 1, numy) - gf(numx + 1, numy + 1)
                            dt2 = triangles3(del, 0, dc, 0, gy(numx + 1), dd)

                            res(ix1) = res(ix1) + dt1 + dt2
                        Next numy
                    Next numx
                End If

                dif = Math.Abs(res(ix1) - res(ix1 - 1))
                If dif < gerr Or ix1 >= maxans Then Exit Do

                ReDim gf2(ix2, ix2)

                '既計算の点を旧配列に移す
                For numx = 0 To ix2
                    For numy = 0 To ix2

                        gf2(numx, numy) = gf(numx, numy)

                    Next numy
                Next numx
            Loop

        ElseIf itype = 2 Then
            '----X軸を分割可能----
            ic = valexp(0, sy1)
            id = valexp(0, sy2)

            ix1 = 0
            ix2 = 1

            dey = (id - ic) / ix2

            ReDim gf2(ix2, ix2)
            ReDim gx(ix2)

            For numy = 0 To ix2

                'x軸と平行に分割
                tp(0) = 0
                tp(1) = ic + dey * numy
                str = set_param(sx1, 2, sp, tp)

                ia = valexp(0, str)
                str = set_param(sx2, 2, sp, tp)
                ib = valexp(0, str)
                ' Step for each of the two starting rows, from the x limits evaluated at that
                ' row's y.
                gx(numy) = (ib - ia) / ix2

                For numx = 0 To ix2
                    tp(0) = ia + gx(numy) * numx
                    str = set_param(st, 2, sp, tp)
                    gf2(numx, numy) = valexp(0, str)
                    If gf2(numx, numy) = -9.99999999E+99 Then
                        g_message = "領域内に計算できない点があります。気を付けて下さ" & _
                                    "い。(set_integral21)"
                        Return 1
                    End If

                Next numx
            Next numy

            '収束誤差がでるまで計算
            res(ix1) = 1 * 10 ^ 10

            Do
                ix1 = ix1 + 1
                ix2 = 2 * ix2
                dey = dey / 2

                ReDim gf(ix2, ix2)
                ReDim gx(ix2)

                '既計算の点
                For numx = 0 To ix2 Step 2
                    For numy = 0 To ix2 Step 2
                        gf(numx, numy) = gf2(numx \ 2, numy \ 2)
                    Next numy
                Next numx

                '新規の点
                For numy = 0 To ix2

                    tp(0) = 0
                    tp(1) = ic + dey * numy
                    str = set_param(sx1, 2, sp, tp)

                    ia = valexp(0, str)
                    str = set_param(sx2, 2, sp, tp)
                    ib = valexp(0, str)
                    ' Every row's x step is refreshed each round, mirroring the column case above.
                    gx(numy) = (ib - ia) / ix2
                    For numx = 0 To ix2
                        If numx Mod 2 = 1 Or _
                           numy Mod 2 = 1 Then

                            tp(0) = ia + gx(numy) * numx
                            str = set_param(st, 2, sp, tp)
                            gf(numx, numy) = valexp(0, str)

                            If gf(numx, numy) = -9.99999999E+99 Then
                                g_message = "領域内に計算できない点があります。気を付けて下さ" & _
                                            "い。(set_integral21)"
                                Return 1
                            End If
                        End If
                    Next numx
                Next numy

                If rdbdv.Checked = True Then
                    '体積
                    res(ix1) = 0

                    For numx = 0 To ix2 - 1
                        For numy = 0 To ix2 - 1
                            ' Trapezoid average using the mean x width of the cell's two rows.
                            res(ix1) = res(ix1) + ((gf(numx, numy) + gf(numx + 1, numy) + gf(numx, numy + 1) + gf(numx + 1, numy + 1)) * (gx(numy) + gx(numy + 1))) * dey / 8
                        Next numy
                    Next numx
                ElseIf rdbds.Checked = True Then
                    '面積

                    res(ix1) = 0

                    For numx = 0 To ix2 - 1
                        For numy = 0 To ix2 - 1

                            dc = gf(numx + 1, numy) - gf(numx, numy)
                            dd = gf(numx, numy + 1) - gf(numx, numy)
                            dt1 = triangles3(gx(numy), 0, dc, 0, dey, dd)

                            dc = gf(numx, numy + 1) - gf(numx + 1, numy + 1)
                            dd = gf(numx + 1, numy) - gf(numx + 1, numy + 1)
                            dt2 = triangles3(gx(numy + 1), 0, dc, 0, dey, dd)

                            res(ix1) = res(ix1) + dt1 + dt2
                        Next numy
                    Next numx
                End If

                dif = Math.Abs(res(ix1) - res(ix1 - 1))
                If dif < gerr Or ix1 >= maxans Then Exit Do

                ReDim gf2(ix2, ix2)
                '既計算の点を旧配列に移す
                For numx = 0 To ix2
                    For numy = 0 To ix2

                        gf2(numx, numy) = gf(numx, numy)

                    Next numy
                Next numx
            Loop
        End If

        'グラフ用変数に移す。
        gdiv = ix2
        ' gdiv reports divisions per axis, not the total cell count; a value of 8 means 8-by-8
        ' cells.
        gdiff = dif
        result = res(ix1)

        Return 0
        Exit Function
terr:
        g_message = "積分の値に問題があります。(set_integral21)"
        Return 1

    End Function
    ''' <summary>
    ''' Fixed-division integral of f(x,y,z) over a box with constant limits, using a
    ''' div-by-div-by-div grid. Each cell adds the mean of its eight corner values times the cell
    ''' volume.
    ''' </summary>
    Private Function set_integral3div(ByVal st As String, _
                                        ByVal sx1 As String, _
                                        ByVal sx2 As String, _
                                        ByVal sy1 As String, _
                                        ByVal sy2 As String, _
                                        ByVal sz1 As String, _
                                        ByVal sz2 As String, _
                                        ByVal div As Integer) As Integer

        '3変数関数の体積 f(x,y,z)= const
        'st  :被積分関数
        'sx1 　:x下限
        'sx2 　:x上限
        'sy1 　:y下限
        'sy2 　:y上限
        'sz1 　:z下限
        'sz2 　:z上限

        Dim num1 As Integer
        Dim num2 As Integer
        Dim num3 As Integer
        Dim ifg As Integer
        Dim xa As Double
        Dim xb As Double
        Dim ya As Double
        Dim yb As Double
        Dim za As Double
        Dim zb As Double
        Dim sp(2) As String
        Dim tp(2) As Double
        Dim str As String

        Dim dex As Double
        Dim dey As Double
        Dim dez As Double
        Dim gf(,,) As Double
        Dim sw As Integer

        Dim res() As Double

        ReDim res(0)

        On Error GoTo terr


        sw = 0

        ReDim gf(0, 0, 0)

        '変数設定
        sp(0) = "X"
        sp(1) = "Y"
        sp(2) = "Z"
        st = set_expr(st)
        sx1 = set_expr(sx1)
        sx2 = set_expr(sx2)
        sy1 = set_expr(sy1)
        sy2 = set_expr(sy2)
        sz1 = set_expr(sz1)
        sz2 = set_expr(sz2)

        '両辺に関数のだめ
        ifg = 0
        ' The ElseIf chain stops at the first axis found in another axis's limits. The check that
        ' follows refuses any such dependence, so which axis was found does not change the
        ' outcome.
        If InStr(1, " " & sy1, " X ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sy2, " X ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sz1, " X ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sz2, " X ", CompareMethod.Text) > 0 Then
            ifg = ifg + 1
        ElseIf InStr(1, " " & sx1, " Y ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sx2, " Y ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sz1, " Y ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sz2, " Y ", CompareMethod.Text) > 0 Then
            ifg = ifg + 2
        ElseIf InStr(1, " " & sx1, " Z ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sx2, " Z ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sy1, " Z ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sy2, " Z ", CompareMethod.Text) > 0 Then
            ifg = ifg + 4
        End If

        ' Only constant limits are accepted for three variables, so every axis can use a uniform
        ' step.
        If ifg > 0 Then
            g_message = "積分関数が f(x,y,z) の場合領域は、現在のバージョンでは定数" & _
                        "のみです。"
            Return 1
        End If

        xa = valexp(0, sx1)
        xb = valexp(0, sx2)
        ya = valexp(0, sy1)
        yb = valexp(0, sy2)
        za = valexp(0, sz1)
        zb = valexp(0, sz2)

        dex = (xb - xa) / div
        dey = (yb - ya) / div
        dez = (zb - za) / div

        ' Memory and evaluation count grow as (div+1)^3; div = 100 already means 1,030,301
        ' evaluations.
        ReDim gf(div, div, div)

        For num1 = 0 To div
            For num2 = 0 To div
                For num3 = 0 To div

                    tp(0) = xa + dex * num1
                    tp(1) = ya + dey * num2
                    tp(2) = za + dez * num3
                    str = set_param(st, 3, sp, tp)
                    gf(num1, num2, num3) = valexp(0, str)
                    If gf(num1, num2, num3) = -9.99999999E+99 Then
                        g_message = "領域内に計算できない点があります。気を付けて下さ" & _
                                    "い。(set_integral3div)"
                        Return 1
                    End If
                Next num3
            Next num2
        Next num1
        If rdbdv3.Checked = True Then
            '体積
            res(sw) = 0
            For num1 = 0 To div - 1
                For num2 = 0 To div - 1
                    For num3 = 0 To div - 1
                        ' The two statements add the four corners at num1 and the four at num1+1,
                        ' each over 8. With f = 1 everywhere, each cell adds exactly its volume
                        ' dex*dey*dez.
                        res(sw) = res(sw) + _
        (gf(num1, num2, num3) + gf(num1, num2, num3 + 1) + _
        gf(num1, num2 + 1, num3) + gf(num1, num2 + 1, num3 + 1)) _
        * dex * dey * dez / 8
                        res(sw) = res(sw) + _
        (gf(num1 + 1, num2, num3) + gf(num1 + 1, num2, num3 + 1) + _
        gf(num1 + 1, num2 + 1, num3) + gf(num1 + 1, num2 + 1, num3 + 1)) _
        * dex * dey * dez / 8
                    Next num3
                Next num2
            Next num1
        End If

        ' This routine does not read the tolerance box or set gdiv and gdiff; only the refinement
        ' version does.
        result = res(sw)

        Return 0
        Exit Function
terr:
        g_message = "積分の値に問題があります。(set_integral3div)"

        Return 1
    End Function
    ''' <summary>
    ''' Adaptive three-variable integral over a box with constant limits. Each round doubles the
    ''' divisions along all three axes, reuses points whose indices are all even, and stops on
    ''' tolerance gerr or after maxans rounds.
    ''' </summary>
    Private Function set_integral3(ByVal st As String, _
                                       ByVal sx1 As String, _
                                       ByVal sx2 As String, _
                                       ByVal sy1 As String, _
                                       ByVal sy2 As String, _
                                       ByVal sz1 As String, _
                                       ByVal sz2 As String) As Integer

        '3変数関数の体積 f(x,y,z) = const
        'st  :被積分関数
        'sx1 　:x下限
        'sx2 　:x上限
        'sy1 　:y下限
        'sy2 　:y上限
        'sz1 　:z下限
        'sz2 　:z上限

        Dim num1 As Integer
        Dim num2 As Integer
        Dim num3 As Integer
        Dim ix1 As Integer
        Dim ix2 As Integer
        Dim ifg As Integer
        Dim xa As Double
        Dim xb As Double
        Dim ya As Double
        Dim yb As Double
        Dim za As Double
        Dim zb As Double
        Dim sp(2) As String
        Dim tp(2) As Double
        Dim str As String

        Dim dex As Double
        Dim dey As Double
        Dim dez As Double
        Dim gf(,,) As Double
        Dim gf2(,,) As Double
        Dim dif As Double

        Dim res(20) As Double

        On Error GoTo terr

        ' Caps refinement at 7 rounds, so the grid can reach 128 divisions per axis, which is
        ' 129^3 = 2,146,689 points in the last round.
        maxans = 7
        ReDim gf(0, 0, 0)
        ReDim gf2(0, 0, 0)

        '変数設定
        sp(0) = "X"
        sp(1) = "Y"
        sp(2) = "Z"
        st = set_expr(st)
        gerr = Val(txtError.Text)
        sx1 = set_expr(sx1)
        sx2 = set_expr(sx2)
        sy1 = set_expr(sy1)
        sy2 = set_expr(sy2)
        sz1 = set_expr(sz1)
        sz2 = set_expr(sz2)

        '両辺に関数のだめ
        ifg = 0
        If InStr(1, " " & sy1, " X ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sy2, " X ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sz1, " X ", CompareMethod.Text) > 0 Or _
            InStr(1, " " & sz2, " X ", CompareMethod.Text) > 0 Then
            ifg = ifg + 1
        ElseIf InStr(1, " " & sx1, " Y ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sx2, " Y ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sz1, " Y ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sz2, " Y ", CompareMethod.Text) > 0 Then
            ifg = ifg + 2
        ElseIf InStr(1, " " & sx1, " Z ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sx2, " Z ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sy1, " Z ", CompareMethod.Text) > 0 Or _
                        InStr(1, " " & sy2, " Z ", CompareMethod.Text) > 0 Then
            ifg = ifg + 4
        End If

        If ifg > 0 Then
            g_message = "積分関数が f(x,y,z) の場合領域は、現在のバージョンでは定数" & _
                        "のみです。"
            Return 1
        End If

        xa = valexp(0, sx1)
        xb = valexp(0, sx2)
        ya = valexp(0, sy1)
        yb = valexp(0, sy2)
        za = valexp(0, sz1)
        zb = valexp(0, sz2)

        ix1 = 0
        ix2 = 1

        dex = (xb - xa) / ix2
        dey = (yb - ya) / ix2
        dez = (zb - za) / ix2

        ReDim gf2(ix2, ix2, ix2)

        For num1 = 0 To ix2
            For num2 = 0 To ix2
                For num3 = 0 To ix2

                    tp(0) = xa + dex * num1
                    tp(1) = ya + dey * num2
                    tp(2) = za + dez * num3
                    str = set_param(st, 3, sp, tp)
                    gf2(num1, num2, num3) = valexp(0, str)
                    If gf2(num1, num2, num3) = -9.99999999E+99 Then
                        g_message = "領域内に計算できない点があります。気を付けて下さ" & _
                                    "い。(set_integral3)"
                        Return 1
                    End If
                Next num3
            Next num2
        Next num1

        '収束誤差がでるまで計算

        res(ix1) = 1 * 10 ^ 10

        Do
            ix1 = ix1 + 1
            ix2 = 2 * ix2

            dex = dex / 2
            dey = dey / 2
            dez = dez / 2

            ReDim gf(ix2, ix2, ix2)

            '既計算の点
            For num1 = 0 To ix2 Step 2
                For num2 = 0 To ix2 Step 2
                    For num3 = 0 To ix2 Step 2
                        ' A point with all three indices even keeps the coordinates it had in the
                        ' previous round, at half the indices.
                        gf(num1, num2, num3) = gf2(num1 \ 2, num2 \ 2, num3 \ 2)
                    Next num3
                Next num2
            Next num1

            '新規の点
            For num1 = 0 To ix2
                For num2 = 0 To ix2
                    For num3 = 0 To ix2
                        ' A point is new if any index is odd; going from 1 to 2 divisions this
                        ' gives 27 - 8 = 19 new points.
                        If num1 Mod 2 = 1 Or _
                           num2 Mod 2 = 1 Or _
                           num3 Mod 2 = 1 Then

                            tp(0) = xa + dex * num1
                            tp(1) = ya + dey * num2
                            tp(2) = za + dez * num3
                            str = set_param(st, 3, sp, tp)
                            gf(num1, num2, num3) = valexp(0, str)
                            If gf(num1, num2, num3) = -9.99999999E+99 Then
                                g_message = "領域内に計算できない点があります。気を付けて下さ" & _
                                        "い。(set_integral3)"
                                Return 1
                            End If
                        End If
                    Next num3
                Next num2
            Next num1

            If rdbdv3.Checked = True Then
                '体積
                res(ix1) = 0
                For num1 = 0 To ix2 - 1
                    For num2 = 0 To ix2 - 1
                        For num3 = 0 To ix2 - 1
                            ' Same eight-corner average as set_integral3div, on cells one eighth
                            ' the volume of the last round's.
                            res(ix1) = res(ix1) + _
            (gf(num1, num2, num3) + gf(num1, num2, num3 + 1) + _
            gf(num1, num2 + 1, num3) + gf(num1, num2 + 1, num3 + 1)) _
            * dex * dey * dez / 8
                            res(ix1) = res(ix1) + _
        (gf(num1 + 1, num2, num3) + gf(num1 + 1, num2, num3 + 1) + _
        gf(num1 + 1, num2 + 1, num3) + gf(num1 + 1, num2 + 1, num3 + 1)) _
        * dex * dey * dez / 8
                        Next num3
                    Next num2
                Next num1
            End If

            ' The result only changes when rdbdv3 is checked; otherwise every round stays 0 and
            ' the loop stops at once on the tolerance test.
            dif = Math.Abs(res(ix1) - res(ix1 - 1))

            If dif < gerr Or ix1 >= maxans Then Exit Do

            ReDim gf2(ix2, ix2, ix2)

            '既計算の点を旧配列に移す
            For num1 = 0 To ix2
                For num2 = 0 To ix2
                    For num3 = 0 To ix2
                        gf2(num1, num2, num3) = gf(num1, num2, num3)
                    Next num3
                Next num2
            Next num1
        Loop

        'グラフ用変数に移す。
        gdiv = ix2
        gdiff = dif
        result = res(ix1)

        Return 0
        Exit Function
terr:
        g_message = "積分の値に問題があります。(set_integral3)"
        Return 1
    End Function

    ''' <summary>
    ''' Main calculate button. It collects the integrand lines (skipping blank lines and lines
    ''' starting with "#"), checks which ranges are filled, and calls the routine for the chosen
    ''' variable count and mode. It then shows result as a decimal or a fraction. Every failure path
    ''' jumps to terr and shows g_message.
    ''' </summary>
    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        '定積分値
        Dim num As Integer

        Dim tret As Integer
        Dim st As String

        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        Dim s4 As String
        Dim s5 As String
        Dim s6 As String
        Dim s7 As String
        Dim s8 As String

        Dim iwx As Integer
        Dim div As Integer
        Dim err As Double
        Dim il As Integer
        Dim sline() As String

        On Error GoTo terr
        ' Default text, shown if a runtime error reaches terr before any specific message is set.
        g_message = "定積分の計算に問題があります。"
        txtValue.Text = ""

        '一次変数を取り出す
        err = Val(txtError.Text)

        '被積分関数を一次配列に取り出す
        il = txtIntegrand.Lines.Length
        ' Sized for all lines; only the first il entries are filled once blank and comment lines
        ' are dropped.
        ReDim sline(il - 1)


        iwx = 0
        For num = 0 To il - 1
            st = txtIntegrand.Lines(num)
            st = UCase(DelSpace(st))
            If st <> "" Then
                ' The check runs on the upper-cased, space-removed copy, but the stored line is
                ' the original text.
                If SLeft(st, 1) = "#" Then
                    '#から始まる行はコメント行
                Else
                    sline(iwx) = txtIntegrand.Lines(num)
                    iwx = iwx + 1
                End If
            End If
        Next num
        ' il now counts the usable integrand lines, and sline(0) is the one integrated in the
        ' one-variable, two-variable and three-variable branches.
        il = iwx

        '積分関数
        s1 = ""
        '軸命
        'X,Y,Z
        s2 = ""
        s3 = ""
        s4 = ""
        s5 = ""
        s6 = ""
        s7 = ""
        s8 = ""

        '有効な積分領域数
        iwx = 0
        ' Bits 1, 2 and 4 mark the first, second and third range as filled; for example x and y
        ' filled gives 3.
        If txtMin1.Text <> "" And txtMax1.Text <> "" Then
            iwx = iwx + 1
        End If
        If txtMin2.Text <> "" And txtMax2.Text <> "" Then
            iwx = iwx + 2
        End If
        If txtMin3.Text <> "" And txtMax3.Text <> "" Then
            iwx = iwx + 4
        End If

        If iwx = 0 Then
            'いづれも設定されていない
            g_message = "積分領域を入力して下さい。"
            GoTo terr
        End If

        st = ""

        '直交座標の場合

        If rdbFunc1.Checked = True Then
            'FUNC1
            '-----一変数関数-----

            s3 = txtMin1.Text
            s4 = txtMax1.Text

            ' rdbDiv1 chooses the adaptive routine; otherwise a fixed division count is read from
            ' txtDiv.
            If rdbDiv1.Checked = True Then
                tret = set_integral11(sline(0), s3, s4)
                If tret = 1 Then
                    GoTo terr
                End If
            Else
                ' Val gives 0 for non-numeric text and CInt rounds, so "10.6" becomes 11.
                div = CInt(Val(txtDiv.Text))
                tret = set_integral1div(sline(0), s3, s4, div)
                If tret = 1 Then
                    GoTo terr
                End If
            End If


            If rdbds.Checked = True Then
                lblExp.Text = "関数の面積"
            ElseIf rdbdl.Checked = True Then
                lblExp.Text = "曲線の長さ"
            ElseIf rdbdxr.Checked = True Then
                lblExp.Text = "回転体の体積"
            End If

        ElseIf rdbFunc2.Checked = True Then
            'Func2　----二変数関数-----
            If iwx <> 3 And iwx <> 7 Then
                ' Value 3 or 7 means the first two ranges are filled; a filled third range is
                ' allowed but not read here.
                g_message = "上から2つの積分領域を設定して下さい。"
                GoTo terr
            End If

            s3 = txtMin1.Text
            s4 = txtMax1.Text
            s5 = txtMin2.Text
            s6 = txtMax2.Text

            ' Two-variable integration takes exactly one surface; more than one usable line gives
            ' the message below.
            If il = 1 Then
                '定数型の２変数
                If rdbDiv1.Checked = True Then
                    tret = set_integral21(sline(0), s3, s4, s5, s6)
                    If tret = 1 Then
                        GoTo terr
                    End If
                Else
                    div = CInt(Val(txtDiv.Text))
                    tret = set_integral2div(sline(0), s3, s4, s5, s6, div)
                    If tret = 1 Then
                        GoTo terr
                    End If
                End If

                If rdbdv.Checked = True Then
                    lblExp.Text = "関数の体積"
                ElseIf rdbds.Checked = True Then
                    lblExp.Text = "曲面の面積"
                End If
            Else
                g_message = "2変数関数の被積分関数は1つだけ入力して下さい。"
                GoTo terr
            End If

        ElseIf rdbFunc3.Checked = True Then
            '　----三変数関数-----
            If iwx <> 7 Then
                ' Three-variable integration needs all three ranges filled, so only 7 passes.
                g_message = "上から2つの積分領域を設定して下さい。"
                GoTo terr
            End If


            s3 = txtMin1.Text
            s4 = txtMax1.Text
            s5 = txtMin2.Text
            s6 = txtMax2.Text
            s7 = txtMin3.Text
            s8 = txtMax3.Text

            If rdbDiv1.Checked = True Then
                tret = set_integral3(sline(0), s3, s4, s5, s6, s7, s8)
                If tret = 1 Then
                    GoTo terr
                End If
            Else
                div = CInt(Val(txtDiv.Text))
                tret = set_integral3div(sline(0), s3, s4, s5, s6, s7, s8, div)
                If tret = 1 Then
                    GoTo terr
                End If
            End If


            lblExp.Text = "3変数関数積分値"
        End If

        '---表示---
        If chkFrac.Checked = True Then
            ' The 10000 and 0 arguments to dec_to_frac are passed unchanged; the decimal path uses
            ' the shared format g_dec.
            txtValue.Text = dec_to_frac(result, 10000, 0)
        Else
            txtValue.Text = Format(result, g_dec)
        End If

        ' Division count and final difference exist only after an adaptive routine; in fixed mode
        ' the difference box is cleared and txtDiv keeps what was typed.
        If rdbDiv1.Checked = True Then
            txtDiv.Text = Format(gdiv, "")
            txtCutOff.Text = Format(gdiff, g_dec)
        Else
            txtCutOff.Text = ""
        End If

        Exit Sub
terr:
        ' Every failure path ends here with the result label reset and g_message shown in a
        ' warning box.
        lblResult.Text = "積分結果"
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Graph button. It fills another plotting window with the ranges and functions of the current
    ''' integral: frmFunc for one-variable area or length, frmFuncR3D for a surface of revolution,
    ''' frmFunc3D for two-variable problems. Existing plot windows are reused; one is created only
    ''' when its global reference is Nothing.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        '定積分のグラフ描画
        Dim num As Integer
        Dim wst As String

        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        Dim s4 As String
        Dim s5 As String
        Dim s6 As String

        Dim ia As Double
        Dim ib As Double
        Dim ic As Double
        Dim id As Double
        Dim ie As Double

        Dim sp(1) As String
        Dim tp(1) As Double
        Dim sline() As String

        Dim iwx As Integer
        Dim il As Integer
        Dim tval As Double
        Dim dval As Double
        Dim tst As String
        Dim itmp As Integer


        On Error GoTo terr
        g_message = "定積分の計算に問題があります。"

        '有効な積分領域数(iwx)
        iwx = 0
        If txtMin1.Text <> "" And txtMax1.Text <> "" Then
            iwx = iwx + 1
        End If
        If txtMin2.Text <> "" And txtMax2.Text <> "" Then
            iwx = iwx + 2
        End If
        If txtMin3.Text <> "" And txtMax3.Text <> "" Then
            iwx = iwx + 4
        End If

        If iwx = 0 Then
            'いづれも設定されていない
            g_message = "積分領域を入力して下さい。"
            GoTo terr
        End If

        '一次変数を取り出す
        '積分関数数
        il = txtIntegrand.Lines.Length
        ReDim sline(il - 1)

        ' Unlike cmdCalc_Click, every nonblank line counts here, including lines that start with
        ' "#".
        iwx = 0
        For num = 0 To il - 1
            wst = txtIntegrand.Lines(num)
            wst = UCase(DelSpace(wst))
            If wst <> "" Then
                sline(iwx) = txtIntegrand.Lines(num)
                iwx = iwx + 1
            End If
        Next num
        il = iwx
        ' At most two functions can be drawn: for example the two curves of an area between
        ' curves.
        If il >= 3 Then
            g_message = "積分の関数数は2つまでです。"
            GoTo terr
        End If

        s1 = ""
        s2 = ""
        s3 = ""
        s4 = ""
        s5 = ""
        s6 = ""

        If rdbFunc1.Checked = True Then
            '-----一変数関数-----
            If rdbds.Checked = True Or _
                rdbdl.Checked = True Then
                s1 = set_expr(txtMin1.Text)
                s2 = set_expr(txtMax1.Text)
                ia = valexp(0, s1)
                ib = valexp(0, s2)
                ' If either limit names PI, the tick spacing is passed as text from rep_piexp2;
                ' otherwise it is a plain number. Both use a fifth of the range, so 0 to 10 gives
                ' a spacing of 2.
                If InStr(1, " " & s1, " PI ", CompareMethod.Text) > 0 Or _
                    InStr(1, " " & s2, " PI ", CompareMethod.Text) > 0 Then
                    tval = (ib - ia) / 5
                    tst = rep_piexp2(tval)
                Else
                    tst = Format((ib - ia) / 5)
                End If

                ' The plot window is created on first use and then refilled on later clicks.
                If IsNothing(g_frmFunc) = True Then
                    g_frmFunc = New frmFunc
                End If

                g_frmFunc.Focus()

                g_frmFunc.txtMinx.Text = txtMin1.Text
                g_frmFunc.txtMaxx.Text = txtMax1.Text
                g_frmFunc.txtMesx.Text = tst
                g_frmFunc.txtFunc.Text = txtIntegrand.Text

                ' Area mode turns on the plot window's integral option with the same limits;
                ' length mode turns it off.
                If rdbds.Checked = True Then
                    g_frmFunc.chkIntegral.Checked = True
                    g_frmFunc.txtIMin1.Text = txtMin1.Text
                    g_frmFunc.txtIMax1.Text = txtMax1.Text
                Else
                    g_frmFunc.chkIntegral.Checked = False
                End If


            ElseIf rdbdxr.Checked = True Then
                ' Revolution about the x axis becomes a parametric surface (u, f(u)sin v, f(u)cos
                ' v), with v running over 0 to 2*pi.
                If il = 1 Then
                    If IsNothing(g_frmFuncR3D) = True Then
                        g_frmFuncR3D = New frmFuncR3D
                    End If

                    g_frmFuncR3D.Focus()
                    g_frmFuncR3D.txtMin1.Text = txtMin1.Text
                    g_frmFuncR3D.txtMax1.Text = txtMax1.Text
                    g_frmFuncR3D.txtMin2.Text = "0"
                    g_frmFuncR3D.txtMax2.Text = "2*pi"

                    wst = sline(0)
                    wst = UCase(wst)
                    ' EXP( is renamed before replacing X with U so its letter X survives, then
                    ' restored. "X^2+EXP(X)" becomes "U^2+EXP(U)".
                    wst = change_string(wst, "EXP(", "E@P(")
                    wst = change_string(wst, "X", "U")
                    wst = change_string(wst, "E@P(", "EXP(")

                    ' The three lines give the x, y and z parts of the surface in u and v; u takes
                    ' the x range copied above.
                    s1 = "u" & vbCrLf
                    s1 = s1 & "(" & wst & ")*SIN(V)" & vbCrLf
                    s1 = s1 & "(" & wst & ")*COS(V)"
                    g_frmFuncR3D.txtFunc.Text = s1
                    g_frmFuncR3D.chkStColor.Checked = False

                ElseIf il >= 2 Then
                    If IsNothing(g_frmFuncR3D) = True Then
                        g_frmFuncR3D = New frmFuncR3D
                    End If

                    g_frmFuncR3D.Focus()

                    g_frmFuncR3D.txtMin1.Text = txtMin1.Text
                    g_frmFuncR3D.txtMax1.Text = txtMax1.Text

                    g_frmFuncR3D.txtMin2.Text = "0"
                    g_frmFuncR3D.txtMax2.Text = "2*pi"

                    s1 = sline(0)
                    s1 = UCase(s1)
                    s1 = change_string(s1, "EXP(", "E@P(")
                    s1 = change_string(s1, "X", "U")
                    s1 = change_string(s1, "E@P(", "EXP(")

                    s2 = sline(1)
                    s2 = UCase(s2)
                    s2 = change_string(s2, "EXP(", "E@P(")
                    s2 = change_string(s2, "X", "U")
                    s2 = change_string(s2, "E@P(", "EXP(")

                    ' Two functions give two stacked surfaces of three lines each, one for each
                    ' curve.
                    s3 = "u" & g_crlf
                    s3 = s3 & "(" & s1 & ")*SIN(V)" & g_crlf
                    s3 = s3 & "(" & s1 & ")*COS(V)" & g_crlf


                    s3 = s3 & "u" & g_crlf
                    s3 = s3 & "(" & s2 & ")*SIN(V)" & g_crlf
                    s3 = s3 & "(" & s2 & ")*COS(V)"
                    g_frmFuncR3D.txtFunc.Text = s3
                    g_frmFuncR3D.chkStColor.Checked = False
                End If
            End If

        ElseIf rdbFunc2.Checked = True Then
            '-----二変数関数
            If rdbds.Checked = True Or _
               rdbdv.Checked = True Then
                '面積　体積
                s1 = set_expr(txtMin1.Text)
                s2 = set_expr(txtMax1.Text)
                s3 = set_expr(txtMin2.Text)
                s4 = set_expr(txtMax2.Text)

                ' Same dependence bits as set_integral2div: 1 when the y limits mention X, 2 when
                ' the x limits mention Y.
                iwx = 0


                '下記の条件の場合（下限　上限）
                If InStr(1, " " & s3, " X ", CompareMethod.Text) > 0 Or _
                    InStr(1, " " & s4, " X ", CompareMethod.Text) > 0 Then
                    iwx = iwx + 1
                End If
                If InStr(1, " " & s1, " Y ", CompareMethod.Text) > 0 Or _
                    InStr(1, " " & s2, " Y ", CompareMethod.Text) > 0 Then
                    iwx = iwx + 2
                End If

                If iwx = 3 Then
                    g_message = "積分領域を両方関数にすることはできません。"
                    GoTo terr
                ElseIf iwx = 0 Then
                    '標準 X Y
                    ia = valexp(0, s1)
                    ib = valexp(0, s2)
                    ic = valexp(0, s3)
                    id = valexp(0, s4)

                    ' Constant limits are copied as typed; a single function is drawn against the
                    ' plane z = 0.
                    If IsNothing(g_frmFunc3D) = True Then
                        g_frmFunc3D = New frmFunc3D
                    End If

                    g_frmFunc3D.txtMinx.Text = txtMin1.Text
                    g_frmFunc3D.txtMaxx.Text = txtMax1.Text
                    g_frmFunc3D.txtMiny.Text = txtMin2.Text
                    g_frmFunc3D.txtMaxy.Text = txtMax2.Text

                    If il = 1 Then
                        g_frmFunc3D.txtFunc.Text = sline(0) & g_crlf & "0"
                    ElseIf il >= 2 Then
                        g_frmFunc3D.txtFunc.Text = sline(0) & g_crlf & sline(1)
                    End If

                    If rdbdv.Checked = True Then
                        g_frmFunc3D.chkIntegral.Checked = True
                    End If
                    g_frmFunc3D.chkStColor.Checked = False
                    Exit Sub

                ElseIf iwx = 1 Then
                    'Y = f(x) y軸と平行にx刻み（線）

                    itmp = 1000

                    ia = valexp(0, s1)
                    ib = valexp(0, s2)

                    ' The variable limits are scanned at 1000 steps (1001 points) to find the y
                    ' extent of the plot.
                    ie = (ib - ia) / itmp

                    'dmin dmaxをサーチ
                    ic = 9.99999999E+99
                    ' Start values for the search for the smallest and largest y limit; they are
                    ' replaced by the first valid samples.
                    id = -9.99999999E+99
                    sp(0) = "X"
                    For num = 0 To itmp

                        tp(0) = ia + ie * num
                        wst = set_param(s3, 1, sp, tp)
                        dval = valexp(0, wst)

                        ' Samples equal to the failure value are skipped, so points where a limit
                        ' cannot be evaluated do not affect the extent.
                        If dval < ic And dval <> -9.99999999E+99 Then
                            ic = dval
                        End If

                        wst = set_param(s4, 1, sp, tp)
                        dval = valexp(0, wst)

                        If dval > id And dval <> -9.99999999E+99 Then
                            id = dval
                        End If

                    Next num


                    If IsNothing(g_frmFunc3D) = True Then
                        g_frmFunc3D = New frmFunc3D
                    End If

                    g_frmFunc3D.Focus()

                    g_frmFunc3D.txtMinx.Text = txtMin1.Text
                    g_frmFunc3D.txtMaxx.Text = txtMax1.Text
                    g_frmFunc3D.txtMiny.Text = Format(ic, "0.0000")
                    g_frmFunc3D.txtMaxy.Text = Format(id, "0.0000")

                    If il = 1 Then
                        ' Each plotted function gets def terms built from the typed y limits, and
                        ' the plane z = 0 gets the same terms when only one function is given.
                        g_frmFunc3D.txtFunc.Text = sline(0) & "+def(y-(" & txtMin2.Text & "))+def((" & txtMax2.Text & ")-y)" & g_crlf & "0" & "+def(y-(" & txtMin2.Text & "))+def((" & txtMax2.Text & ")-y)"
                    ElseIf il >= 2 Then
                        g_frmFunc3D.txtFunc.Text = sline(0) & "+def(y-(" & txtMin2.Text & "))+def((" & txtMax2.Text & ")-y)" & g_crlf & sline(1) & "+def(y-(" & txtMin2.Text & "))+def((" & txtMax2.Text & ")-y)"
                    End If

                    If rdbdv.Checked = True Then
                        g_frmFunc3D.chkIntegral.Checked = True
                    End If
                    g_frmFunc3D.chkStColor.Checked = False

                    Exit Sub

                ElseIf iwx = 2 Then
                    'X = f(y)
                    'X軸と 平行 にY軸を刻む

                    itmp = 1000

                    ' Mirror of the previous case: the y range is fixed and the x extent comes
                    ' from scanning the x limits over y.
                    ic = valexp(0, s3)
                    id = valexp(0, s4)

                    ie = (id - ic) / itmp

                    'dmin dmaxをサーチ
                    ia = 9.99999999E+99
                    ib = -9.99999999E+99
                    sp(0) = "Y"
                    For num = 0 To itmp

                        tp(0) = ic + ie * num
                        wst = set_param(s1, 1, sp, tp)
                        dval = valexp(0, wst)

                        If dval < ia And dval <> -9.99999999E+99 Then
                            ia = dval
                        End If

                        wst = set_param(s2, 1, sp, tp)
                        dval = valexp(0, wst)

                        If dval > ib And dval <> -9.99999999E+99 Then
                            ib = dval
                        End If

                    Next num

                    If IsNothing(g_frmFunc3D) = True Then
                        g_frmFunc3D = New frmFunc3D
                    End If

                    g_frmFunc3D.Focus()

                    ' The scanned x extent is written with four decimals; for example 1.5 becomes
                    ' "1.5000".
                    g_frmFunc3D.txtMinx.Text = Format(ia, "0.0000")
                    g_frmFunc3D.txtMaxx.Text = Format(ib, "0.0000")
                    g_frmFunc3D.txtMiny.Text = txtMin2.Text
                    g_frmFunc3D.txtMaxy.Text = txtMax2.Text

                    If il = 1 Then
                        g_frmFunc3D.txtFunc.Text = sline(0) & "+def(x-(" & txtMin1.Text & "))+def((" & txtMax1.Text & ")-x)" & g_crlf & "0" & "+def(x-(" & txtMin1.Text & "))+def((" & txtMax1.Text & ")-x)"
                    ElseIf il >= 2 Then
                        g_frmFunc3D.txtFunc.Text = sline(0) & "+def(x-(" & txtMin1.Text & "))+def((" & txtMax1.Text & ")-x)" & g_crlf & sline(1) & "+def(x-(" & txtMin1.Text & "))+def((" & txtMax1.Text & ")-x)"
                    End If

                    If rdbdv.Checked = True Then
                        g_frmFunc3D.chkIntegral.Checked = True
                    End If
                    g_frmFunc3D.chkStColor.Checked = False


                    Exit Sub
                End If
            End If

        ElseIf rdbFunc3.Checked = True Then
            '-----三変数関数
            MsgBox("この場合のグラフは表せません。", MsgBoxStyle.Exclamation)
            ' No plot is offered for three variables; the button only warns.
            Exit Sub
        End If
        Exit Sub
terr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Empties the six range boxes and the result box; the integrand, tolerance and division boxes
    ''' are left as they are.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        'textbox clear
        txtMin1.Text = ""
        txtMax1.Text = ""
        txtMin2.Text = ""
        txtMax2.Text = ""
        txtMin3.Text = ""
        txtMax3.Text = ""
        txtValue.Text = ""

    End Sub
    ''' <summary>
    ''' Runs on every change of rdbFunc1, both when it is checked and when it is unchecked. It
    ''' selects area and enables the measures that the one-variable routines handle: area, length
    ''' and revolution volume.
    ''' </summary>
    Private Sub rdbCoord1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbFunc1.CheckedChanged
        rdbds.Checked = True
        lblFunc1.Text = "y ="
        lblRange1.Text = "x"
        lblRange2.Text = "  "
        lblRange3.Text = "  "

        rdbds.Enabled = True
        rdbdv.Enabled = False
        rdbdl.Enabled = True
        rdbdxr.Enabled = True
        rdbdv3.Enabled = False


    End Sub

    ''' <summary>
    ''' Two-variable layout: volume is selected, only volume and surface area are enabled, and the
    ''' third range label is blanked.
    ''' </summary>
    Private Sub rdbCoord2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbFunc2.CheckedChanged
        rdbdv.Checked = True
        lblFunc1.Text = "z ="
        lblRange1.Text = "x"
        lblRange2.Text = "y"
        lblRange3.Text = "  "

        rdbds.Enabled = True
        rdbdv.Enabled = True
        rdbdl.Enabled = False
        rdbdxr.Enabled = False
        rdbdv3.Enabled = False

    End Sub

    ''' <summary>
    ''' Three-variable layout: rdbdv3 is the only measure enabled, matching the single case the
    ''' three-variable routines sum.
    ''' </summary>
    Private Sub rdbCoord3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbFunc3.CheckedChanged
        rdbdv3.Checked = True
        lblFunc1.Text = "f ="
        lblRange1.Text = "x"
        lblRange2.Text = "y"
        lblRange3.Text = "z"

        rdbds.Enabled = False
        rdbdv.Enabled = False
        rdbdl.Enabled = False
        rdbdxr.Enabled = False
        rdbdv3.Enabled = True

    End Sub

End Class
