' Runs comparison tests on correlation and regression coefficients and writes each result as text
' lines: a measured correlation against a typed value, two groups' correlations against each
' other, slope and intercept against typed values, and several groups' regression lines against
' each other. The handlers first fill the shared gs_ arrays through stat_makedata, where group k
' keeps its y-side values in column 2k, its x-side values in column 2k+1 and its row count in
' gs_recnumber(2k). For grouped data a handler sets category and then calls st_correl to fill
' cpstat. For regression it then calls set_mreg, which reads cpstat, so that order must hold. The
' ungrouped two-variable regression goes through stat_mean and set_reg1 into class fields instead.
' Problems in the test handlers end in a message box, and three arrow buttons compute straight
' from typed numbers without any data.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Math
Imports CAnalysis.frmResultText
''' <summary>
''' Form whose button handlers run the tests; it keeps per-group results in cpstat and rstat, and
''' the two-variable regression results in scalar fields, between calls.
''' </summary>
Public Class frmSt_RCompare
    Inherits System.Windows.Forms.Form
#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Constructing the form is enough to display it: the constructor attaches it to the MDI parent
    ''' g_frmMDIAnalysis, which must already exist, and shows it at once.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' Clearing the global reference on disposal lets other code tell that the form is closed and
    ''' create a fresh one.
    ''' </summary>
    Private Sub frmSt_RCompare_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_frmSt_RCompare = Nothing
    End Sub

#End Region

#Region " Fields "
    ''' <summary>
    ''' Per-group correlation summary filled by st_correl. mx and my are means, and vx2, vy2 and vxy
    ''' are variances and covariance with divisor n, not n−1. r is the Pearson coefficient, t its
    ''' test statistic with df = n−2, and p the value from pt_dist; t and p hold −9.99999999E+99
    ''' when |r| is exactly 1.
    ''' </summary>
    Public Structure correlstat
        Dim n As Integer
        Dim mx, my As Double
        Dim vx2, vy2, vxy As Double
        Dim r, t As Double
        Dim df As Integer
        Dim p As Double
    End Structure

    ''' <summary>
    ''' Per-group regression results filled by set_mreg for the line y = a·x + b, where a is the
    ''' slope and b the intercept. ta and tb test each against zero with n−2 degrees of freedom, and
    ''' f is ta squared with df1 = 1 and df2 = n−2. psw is the psw_data result on the residuals,
    ''' atvar and btvar are the squared standard errors of a and b, and avar and bvar are the
    ''' residual-weighted variance terms.
    ''' </summary>
    Public Structure regstat
        Dim a, b As Double
        Dim f As Double
        Dim df1, df2 As Integer
        Dim pf As Double
        Dim psw As Double
        Dim ta, tb As Double
        Dim dfa, dfb As Integer
        Dim pa, pb As Double
        Dim atvar, btvar As Double
        Dim avar, bvar As Double
    End Structure

    ''' <summary>
    ''' Two-variable regression results written by set_reg1 and read by the ungrouped branch of
    ''' cmdCReg_Click; as in regstat, a is the slope and b the intercept.
    ''' </summary>
    Private a, b As Double
    Private rxy As Double
    Private fval As Double
    Private ta, tb As Double
    Private prf As Double
    Private pra, prb As Double
    ''' <summary>
    ''' Fitted values, reallocated by set_mreg for each group and by set_reg1; after set_mreg it
    ''' holds only the last group's values.
    ''' </summary>
    Private yreg() As Double
    Private prsw As Double

    ''' <summary>
    ''' Number of groups; each click handler sets it before st_correl and set_mreg, which size
    ''' cpstat and rstat from it.
    ''' </summary>
    Private category As Integer
    Private srep As String
    Private atvar, btvar As Double
    Private avar, bvar As Double

    ''' <summary>
    ''' One entry per group, where index k matches columns 2k and 2k+1 of gs_data.
    ''' </summary>
    Private cpstat() As correlstat
    Private csstat() As correlstat
    ''' <summary>
    ''' Declared Public, so code outside this form can read the per-group regression results once
    ''' set_mreg has run.
    ''' </summary>
    Public rstat() As regstat
    
#End Region

#Region " Event Handlers"
    ''' <summary>
    ''' Places the form near the top right of the MDI parent with a 25-pixel margin; for a parent
    ''' 1000 wide and a form 400 wide, Left = 1000 − 400 − 25 = 575.
    ''' </summary>
    Private Sub St_RCompare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' Creates frmSt_Set and stores it in the global g_frmSt_Set.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Fills cpstat for each group in one pass over its rows: plain sums, then means, divisor-n
    ''' variances and covariance, then r = vxy/√(vx2·vy2) and t = |r|·√(n−2)/√(1−r²). Example for x
    ''' = 1,2,3,4 and y = 2,4,5,8: the means are 2.5 and 4.75, vx2 = 1.25, vy2 = 4.6875 and vxy =
    ''' 2.375, so r ≈ 0.981 and t ≈ 7.18 with df 2. Returns 0, or 1 with g_message set when a
    ''' runtime error occurs.
    ''' </summary>
    Private Function st_correl() As Integer
        On Error GoTo Err_Renamed

        ' Sized from category, which the caller must set first; set_mreg and the handlers index
        ' this array by group.
        ReDim cpstat(category - 1)
        Dim i, k As Integer
        Dim n As Integer
        Dim sumx, sumy, sumx2, sumy2, sumxy As Double

        ' Group k's row count is at gs_recnumber(2k); column 2k+1 supplies x and column 2k
        ' supplies y.
        For k = 0 To category - 1
            n = gs_recnumber(2 * k)
            sumx = 0
            sumy = 0
            sumx2 = 0
            sumy2 = 0
            sumxy = 0
            For i = 0 To n - 1
                sumx = sumx + gs_data(i, 2 * k + 1)
                sumy = sumy + gs_data(i, 2 * k)
                sumx2 = sumx2 + gs_data(i, 2 * k + 1) ^ 2
                sumy2 = sumy2 + gs_data(i, 2 * k) ^ 2
                sumxy = sumxy + gs_data(i, 2 * k + 1) * gs_data(i, 2 * k)
            Next

            ' Turns the sums into means and then, as mean of squares minus square of mean, into
            ' divisor-n variances and covariance; set_mreg later multiplies these by n to get
            ' corrected sums.
            sumx = sumx / n
            sumy = sumy / n
            sumx2 = sumx2 / n - sumx ^ 2
            sumy2 = sumy2 / n - sumy ^ 2
            sumxy = sumxy / n - (sumx * sumy)
            cpstat(k).n = n
            cpstat(k).mx = sumx
            cpstat(k).my = sumy
            cpstat(k).vx2 = sumx2
            cpstat(k).vy2 = sumy2
            cpstat(k).vxy = sumxy
            ' The divisor n cancels in this ratio, so r equals the usual sample correlation.
            cpstat(k).r = sumxy / (sumx2 * sumy2) ^ 0.5#
            ' With |r| exactly 1 the t formula would divide by √(1−r²) = 0, so t and p get the
            ' sentinel −9.99999999E+99 instead; df is still n−2.
            If Abs(cpstat(k).r) = 1 Then
                cpstat(k).t = -9.99999999E+99
                cpstat(k).df = n - 2
                cpstat(k).p = -9.99999999E+99
            Else
                ' Uses |r|, so t is never negative and the sign of the correlation does not reach
                ' pt_dist.
                cpstat(k).t = Abs(cpstat(k).r) * (n - 2) ^ 0.5# / (1 - cpstat(k).r ^ 2) ^ 0.5#
                cpstat(k).df = n - 2
                cpstat(k).p = pt_dist(cpstat(k).df, cpstat(k).t)
            End If
        Next

        Return 0

' Any runtime error in the loop lands here; callers treat a return of 1 as failure and show
' g_message.
Err_Renamed:
        st_correl = 1
        g_message = "相関係数の設定に問題があります。(st_correl)"
    End Function

    ''' <summary>
    ''' Fits each group's line from cpstat, so st_correl must already have run with the same
    ''' category. For each group it takes the slope and intercept, then the fitted values and
    ''' residual sum of squares. From these it fills rstat with the t tests, the F test, the
    ''' psw_data value and the variance terms. Returns 0, or 1 on a runtime error or an empty group.
    ''' </summary>
    Private Function set_mreg() As Integer
        'regstat()の設定

        On Error GoTo err_Renamed

        ReDim rstat(category - 1)
        Dim n As Integer
        Dim sumres2 As Double
        Dim x1, x2 As Integer
        Dim yval() As Double

        For x2 = 0 To category - 1
            n = gs_recnumber(2 * x2)
            ' A single-row group gets a = 0, the −9.99999999E+99 sentinel in b and no tests; an
            ' empty group sets g_message and fails the whole call.
            If n = 1 Then
                rstat(x2).a = 0
                rstat(x2).b = -9.99999999E+99
            ElseIf n = 0 Then
                g_message = "データ数が少なすぎます。"
                GoTo err_Renamed
            Else
                ' r·√(vy2/vx2) equals vxy/vx2, the least-squares slope. With the st_correl
                ' example, 2.375/1.25 gives a = 1.9, and then b = 4.75 − 1.9·2.5 = 0.
                rstat(x2).a = cpstat(x2).r * (cpstat(x2).vy2 / cpstat(x2).vx2) ^ 0.5#
                rstat(x2).b = cpstat(x2).my - rstat(x2).a * cpstat(x2).mx
                ReDim yreg(n - 1)
                sumres2 = 0
                For x1 = 0 To n - 1
                    ' In the example the fitted values are 1.9, 3.8, 5.7 and 7.6, the residuals
                    ' 0.1, 0.2, −0.7 and 0.4, and the residual sum of squares 0.70.
                    yreg(x1) = rstat(x2).a * gs_data(x1, 2 * x2 + 1) + rstat(x2).b
                    sumres2 = sumres2 + (gs_data(x1, 2 * x2) - yreg(x1)) ^ 2
                Next
                ' n·vx2 is the corrected sum of squares Sxx, so ta = |a|/√(s²/Sxx) with s² =
                ' residual SS/(n−2). Example: s² = 0.35 and Sxx = 5 give a standard error of √0.07
                ' ≈ 0.265 and ta ≈ 7.18, the same value as the correlation t.
                rstat(x2).ta = Abs(rstat(x2).a) / (sumres2 / (n - 2) / n / cpstat(x2).vx2) ^ 0.5#
                ' The intercept's standard error is √(s²·(1/n + mx²/Sxx)); both t values are
                ' absolute, so pt_dist always gets a non-negative argument.
                rstat(x2).tb = Abs(rstat(x2).b) / (sumres2 / (n - 2) * (1 / n + (cpstat(x2).mx ^ 2) / n / (cpstat(x2).vx2))) ^ 0.5#
                ' The slope F with (1, n−2) degrees of freedom is ta squared, so its probability
                ' agrees with the slope t test.
                rstat(x2).f = (rstat(x2).ta) ^ 2
                rstat(x2).df1 = 1
                rstat(x2).df2 = n - 2
                rstat(x2).dfa = rstat(x2).df2
                rstat(x2).dfb = rstat(x2).df2
                rstat(x2).pf = pf_dist(1, n - 2, rstat(x2).f)
                rstat(x2).pa = pt_dist(n - 2, rstat(x2).ta)
                rstat(x2).pb = pt_dist(n - 2, rstat(x2).tb)

                'Durbin-Watson d　回帰誤差の前後相関を検定
                Dim res() As Double
                ' Residuals y − fitted are rebuilt in their own array because psw_data takes the
                ' count and the residual list.
                ReDim res(n - 1)
                For x1 = 0 To n - 1
                    res(x1) = gs_data(x1, 2 * x2) - yreg(x1)
                Next
                rstat(x2).psw = psw_data(n, res)

                'aとbの信頼区間を求める
                rstat(x2).atvar = sumres2 / (n - 2) / (cpstat(x2).vx2 * n)
                rstat(x2).btvar = sumres2 / (n - 2) * (1 / n + (cpstat(x2).mx ^ 2) / (cpstat(x2).vx2 * n))

                'ａの偏差wiを求め、それに伴う分散var(a)を求める｡"Kutnerより"

                Dim sumressq As Double
                Dim sw2u, sw2l As Double
                Dim w() As Double

                ' Each w uses vx2 + mx², which is the mean of x², so w = 1 − mx·x/mean(x²). avar
                ' scales the sum of (x − mx)²·residual² by 1/((n−2)·n·vx2²). bvar divides the
                ' w²-weighted residual sum over (n−2) by the squared mean of w² and by n.
                sumressq = 0
                sw2u = 0
                sw2l = 0
                ReDim w(n - 1)
                For x1 = 0 To n - 1
                    w(x1) = 1 - ((cpstat(x2).mx * gs_data(x1, 2 * x2 + 1)) / (cpstat(x2).vx2 + cpstat(x2).mx ^ 2))
                    sumressq = sumressq + (gs_data(x1, 2 * x2 + 1) - cpstat(x2).mx) ^ 2 * res(x1) ^ 2
                    sw2u = sw2u + w(x1) ^ 2 * res(x1) ^ 2
                    sw2l = sw2l + w(x1) ^ 2
                Next
                rstat(x2).avar = sumressq / (n - 2) / (cpstat(x2).vx2 ^ 2) / n
                rstat(x2).bvar = (sw2u / (n - 2)) / ((sw2l / n) ^ 2) / n
            End If
        Next

        Return 0

' Reached by any runtime error and by the empty-group case; only the latter sets its own
' g_message, so otherwise the caller's default message is shown.
err_Renamed:
        Return 1
    End Function

    ''' <summary>
    ''' Fits column 0 (y) on column 1 (x) for the two-variable layout and stores the results in the
    ''' class fields. It needs gs_mean and gs_var from stat_mean and more than two rows in gs_no(0).
    ''' Otherwise g_message is set and 1 returned.
    ''' </summary>
    Private Function set_reg1() As Integer
        'regstat()の設定
        On Error GoTo err_Renamed

        Dim gs_n As Integer
        ' gs_no(0) is the row count checked here, while the residual loop below counts with
        ' gs_recnumber(0).
        gs_n = gs_no(0)
        ' At least three rows are needed because n − 2 divides the residual variance.
        If gs_n <= 2 Then
            g_message = "データ数が少なすぎます。"
            GoTo err_Renamed
        Else
            Dim i As Integer
            Dim sumyx As Double
            sumyx = 0
            For i = 0 To gs_n - 1
                sumyx = sumyx + gs_data(i, 0) * gs_data(i, 1)
            Next
            ' Mean of products minus product of means is the divisor-n covariance, and the
            ' gs_n/(gs_n−1) factor rescales it to divisor n−1 before dividing by the square roots
            ' of gs_var. The code treats gs_var as a divisor n−1 variance throughout, since
            ' gs_var(1)·(gs_n−1) stands in for Sxx below.
            rxy = (sumyx / gs_n - gs_mean(0) * gs_mean(1)) * gs_n / (gs_n - 1)
            rxy = rxy / (gs_var(0) ^ 0.5#) / (gs_var(1) ^ 0.5#)
            ' Column 0 is y and column 1 is x, so a = rxy·sy/sx is the slope and b the intercept
            ' through the means.
            a = rxy * (gs_var(0) / gs_var(1)) ^ 0.5#
            b = gs_mean(0) - a * (gs_mean(1))

            ReDim yreg(gs_n - 1)
            Dim sumres2 As Double
            sumres2 = 0
            For i = 0 To gs_n - 1
                yreg(i) = a * gs_data(i, 1) + b
                sumres2 = sumres2 + (gs_data(i, 0) - yreg(i)) ^ 2
            Next

            '回帰係数の検定
            ta = Abs(a) / (sumres2 / (gs_n - 2) / (gs_n - 1) / gs_var(1)) ^ 0.5#
            ' Same tests as set_mreg with Sxx = gs_var(1)·(gs_n−1): ta uses s²/Sxx and tb uses
            ' s²·(1/n + mean(x)²/Sxx).
            tb = Abs(b) / (sumres2 / (gs_n - 2) * (1 / gs_n + (gs_mean(1) ^ 2) / (gs_n - 1) / gs_var(1))) ^ 0.5#
            ' The F statistic is the square of the slope t and is tested on (1, gs_n−2) degrees of
            ' freedom.
            fval = (ta) ^ 2
            prf = pf_dist(1, gs_n - 2, fval)
            pra = pt_dist(gs_n - 2, ta)
            prb = pt_dist(gs_n - 2, tb)
            'Durbin-Watson d　回帰誤差の前後相関を検定
            Dim res() As Double
            ' yreg has gs_n entries, so this loop stays within it only while gs_recnumber(0) is
            ' not greater than gs_n.
            ReDim res(gs_recnumber(0) - 1)
            For i = 0 To gs_recnumber(0) - 1
                res(i) = gs_data(i, 0) - yreg(i)
            Next
            prsw = psw_data(gs_recnumber(0), res)

            'aとbの信頼区間を求める
            atvar = sumres2 / (gs_n - 2) / (gs_var(1) * (gs_n - 1))
            btvar = sumres2 / (gs_n - 2) * (1 / gs_n + (gs_mean(1) ^ 2) / (gs_var(1) * (gs_n - 1)))

            'ａの偏差wiを求め、それに伴う分散var(a)を求める｡"Kutnerより"
            Dim sumressq As Double
            Dim wi As Double
            Dim sw2u, sw2l As Double
            sumressq = 0
            sw2u = 0
            sw2l = 0
            For i = 0 To gs_n - 1
                sumressq = sumressq + ((gs_data(i, 1) - gs_mean(1)) ^ 2) * (res(i) ^ 2)
                ' gs_var(1)·(gs_n−1)/gs_n is the divisor-n variance, so the denominator is the
                ' mean of x² and wi matches w in set_mreg.
                wi = 1 - ((gs_mean(1) * gs_data(i, 1)) / (gs_var(1) * (gs_n - 1) / gs_n + gs_mean(1) ^ 2))
                sw2u = sw2u + wi ^ 2 * res(i) ^ 2
                sw2l = sw2l + wi ^ 2
            Next
            ' Squares the divisor-n variance, which gives the same avar and bvar formulas as
            ' set_mreg.
            avar = sumressq / (gs_n - 2) / ((gs_var(1) * (gs_n - 1) / gs_n) ^ 2) / gs_n
            bvar = (sw2u / (gs_n - 2)) / ((sw2l / gs_n) ^ 2) / gs_n
        End If
        Return 0

' Runtime errors and the too-few-rows case both return 1.
err_Renamed:
        Return 1
    End Function

    ''' <summary>
    ''' Tests a measured correlation against the value typed in txtR0 using Fisher's z. With
    ''' optData1 checked, the three chosen variables give one correlation per group and one result
    ''' block for each group. Otherwise two chosen variables give a single correlation from
    ''' stat_correl.
    ''' </summary>
    Private Sub cmdCCorrel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCCorrel.Click
        On Error GoTo Err_Renamed
        ' Default message for any failure that does not set its own, including runtime errors
        ' routed here by On Error.
        g_message = "処理できません。"

        Dim k As Integer
        Dim ret As Integer
        Dim comname, yname As String
        Dim n As Integer
        Dim r, z, p, m0 As Double
        Dim srep As String

        If optData1.Checked Then
            '計画行列のデータから相関係数を求める

            '変数選択
            If gs_pvarnumber <> 3 Then
                g_message = "変数を３つ選んで下さい。"
                GoTo Err_Renamed
            Else
                ret = stat_makedata(1)
                If ret = 1 Then GoTo Err_Renamed
                ' Each group takes two columns, so integer division gives the group count; six
                ' columns give three groups.
                category = gs_varnumber \ 2

                ret = st_correl()
                If ret = 1 Then GoTo Err_Renamed

                ' Val returns 0 for text that does not start with a number, so an empty box tests
                ' against r0 = 0.
                m0 = Val(Me.txtR0.Text)
                comname = gs_orgname(1)
                yname = gs_orgname(2)

                srep = "指定相関係数との比較検定"
                resprint(srep)
                srep = ""
                resprint(srep)
                srep = "変数１：" & comname
                resprint(srep)
                srep = "変数２：" & yname
                resprint(srep)
                For k = 0 To category - 1
                    n = gs_recnumber(2 * k)
                    r = cpstat(k).r
                    ' z = (½ln((1+r)/(1−r)) − ½ln((1+r0)/(1−r0)))·√(n−3). Example: r = 0.5, r0 = 0
                    ' and n = 28 give 0.5493·5 ≈ 2.75. The code treats pnorm_dist(|z|) as a
                    ' one-sided tail.
                    z = (Log((1 + r) / (1 - r)) / 2 - Log((1 + m0) / (1 - m0)) / 2) * ((n - 3) ^ 0.5#)
                    p = pnorm_dist(Abs(z))
                    srep = "群" & gs_catname1(k)
                    resprint(srep)
                    srep = "　データ数　　　　" & Format(n, "")
                    resprint(srep)
                    srep = "　実測相関係数　　" & Format(r, "0.000")
                    resprint(srep)
                    srep = "　指定相関係数　　" & Format(m0, "0.000")
                    resprint(srep)
                    srep = "　z統計値 　　　　" & Format(z, "0.0000")
                    resprint(srep)
                    ' gs_signif = 1 selects a one-sided test; otherwise the tail is doubled for
                    ' two sides and capped at 1.
                    If gs_signif = 1 Then
                        If p > 1 Then p = 1
                        srep = "　片側確率Ｐ　　　" & Format(p, "0.0000")
                        resprint(srep)
                    Else
                        p = 2 * p
                        If p > 1 Then p = 1
                        srep = "　両側確率Ｐ　　　" & Format(p, "0.0000")
                        resprint(srep)
                    End If
                    srep = "　有意水準α　　　" & Format(gs_sigvalue, "")
                    resprint(srep)

                    ' The comparison is strict, so p exactly equal to α is reported as no
                    ' difference.
                    If (p < gs_sigvalue) Then
                        srep = "　Ｐ＜αより、指定相関係数と差があるといえる。"
                        resprint(srep)
                    Else
                        srep = "　Ｐ≧αより、指定相関係数と差があるといえない。"
                        resprint(srep)
                    End If
                Next
                g_restextcaption = "指定相関係数との比較検定"
                ' Any earlier result window is disposed before a new frmResultText is created,
                ' with g_restextcaption set beforehand.
                If Not IsNothing(g_frmResultText) Then
                    g_frmResultText.Dispose()
                End If
                g_frmResultText = New frmResultText
            End If
            ' Returns here so the grouped path does not go on to the two-variable checks below.
            Return
        End If

        If gs_pvarnumber <> 2 Then
            g_message = "変数を２つ選んで下さい。"
            GoTo Err_Renamed
        Else
            ret = stat_makedata(4)
            If ret = 1 Then GoTo Err_Renamed

            ' stat_correl and stat_pcorrel must both succeed; the correlation tested is
            ' gs_correl(0, 1).
            ret = stat_correl()
            If ret = 1 Then GoTo Err_Renamed
            ret = stat_pcorrel()
            If ret = 1 Then GoTo Err_Renamed
            m0 = Val(Me.txtR0.Text)
            n = gs_recnumber(0)
            r = gs_correl(0, 1)
            z = (Log((1 + r) / (1 - r)) / 2 - Log((1 + m0) / (1 - m0)) / 2) * ((n - 3) ^ 0.5#)
            p = pnorm_dist(Abs(z))

            srep = "指定相関係数との比較結果"
            resprint(srep)
            srep = ""
            resprint(srep)
            srep = "変数１　　　　　" & gs_varname(0)
            resprint(srep)
            srep = "変数２　　　　　" & gs_varname(1)
            resprint(srep)
            srep = "データ数　　　　" & Format(n, "")
            resprint(srep)
            srep = "実測相関係数　　" & Format(gs_correl(0, 1), "0.000")
            resprint(srep)
            srep = "指定相関係数　　" & Format(m0, "0.000")
            resprint(srep)
            srep = "z統計値 　　　　" & Format(z, "0.0000")
            resprint(srep)
            If gs_signif = 1 Then
                If p > 1 Then p = 1
                srep = "片側確率Ｐ　　　" & Format(p, "0.0000")
                resprint(srep)
            Else
                p = 2 * p
                If p > 1 Then p = 1
                srep = "両側確率Ｐ　　　" & Format(p, "0.0000")
                resprint(srep)
            End If
            srep = "有意水準α　　　" & Format(gs_sigvalue, "")
            resprint(srep)

            If (p < gs_sigvalue) Then
                srep = "Ｐ＜αより、指定相関係数と差があるといえる。"
                resprint(srep)
            Else
                srep = "Ｐ≧αより、指定相関係数と差があるといえない。"
                resprint(srep)
            End If
            g_restextcaption = "指定相関係数との比較"
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText
        End If
        Return
Err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Tests the slope and intercept of the fitted line against the values typed in txtA0 and
    ''' txtB0, using t statistics on n−2 degrees of freedom. Grouped data use rstat from set_mreg
    ''' and report each group. Two-variable data use the a and b fields from set_reg1.
    ''' </summary>
    Private Sub cmdCReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCReg.Click
        On Error GoTo Err_Renamed
        g_message = "処理できません。"

        Dim i, h As Integer
        Dim ret As Integer
        ' n is a Double here, so Int(n) − 2 is what gets passed as the degrees of freedom.
        Dim n As Double
        Dim p1, p2 As Double
        Dim sumx, sumy, sumx2, sumy2, sumxy As Double
        Dim s2, se1, se2, t1, t2 As Double
        Dim a0, b0 As Double
        Dim yname, xname As String
        Dim srep As String

        If optData1.Checked Then
            '変数選択
            If gs_pvarnumber <> 3 Then
                g_message = "変数を３つ選んで下さい。"
                GoTo Err_Renamed
            End If
            ret = stat_makedata(1)
            If ret = 1 Then GoTo Err_Renamed

            category = gs_varnumber \ 2

            ret = st_correl()
            If ret = 1 Then GoTo Err_Renamed

            ret = set_mreg()
            If ret <> 0 Then GoTo Err_Renamed

            a0 = Val(Me.txtA0.Text)
            b0 = Val(Me.txtB0.Text)
            ' Names come from header row 0 of the current grid page, at the chosen columns.
            yname = g_grid(g_currentpage, 0, gs_pvardata(1))
            xname = g_grid(g_currentpage, 0, gs_pvardata(2))

            srep = "回帰係数の指定値との比較結果"
            resprint(srep)
            srep = ""
            resprint(srep)
            srep = "目的変数：" & yname
            resprint(srep)
            srep = "説明変数：" & xname
            resprint(srep)
            ' Recomputes each group's sums in corrected form (Sxx, Syy and Sxy, not divided by n),
            ' apart from cpstat.
            For h = 0 To category - 1
                n = gs_recnumber(2 * h)
                sumx = 0
                sumy = 0
                sumx2 = 0
                sumy2 = 0
                sumxy = 0
                For i = 0 To n - 1
                    sumx = sumx + gs_data(i, 2 * h + 1)
                    sumy = sumy + gs_data(i, 2 * h)
                    sumx2 = sumx2 + gs_data(i, 2 * h + 1) ^ 2
                    sumy2 = sumy2 + gs_data(i, 2 * h) ^ 2
                    sumxy = sumxy + gs_data(i, 2 * h + 1) * gs_data(i, 2 * h)
                Next
                sumx = sumx / n
                sumy = sumy / n
                ' For the st_correl example this gives Sxx = 30 − 6.25·4 = 5, Syy = 109 −
                ' 22.5625·4 = 18.75 and Sxy = 57 − 11.875·4 = 9.5.
                sumx2 = sumx2 - sumx ^ 2 * n
                sumy2 = sumy2 - sumy ^ 2 * n
                sumxy = sumxy - sumx * sumy * n

                '残差分散と係数の標準誤差
                s2 = (sumy2 - sumxy ^ 2 / sumx2) / (n - 2)
                ' s² = (Syy − Sxy²/Sxx)/(n−2). In the example (18.75 − 18.05)/2 = 0.35 and se1 =
                ' √(0.35/5) ≈ 0.265, so against a0 = 1 the slope 1.9 gives t1 ≈ 3.40.
                se1 = (s2 / sumx2) ^ 0.5#
                ' t1 keeps its sign for the printout, while pt_dist receives its absolute value.
                t1 = (rstat(h).a - a0) / se1
                p1 = pt_dist(Int(n) - 2, Abs(t1))
                ' The intercept's standard error is √(s²·(1/n + mean(x)²/Sxx)), which in the
                ' example is √(0.35·1.5) ≈ 0.725.
                se2 = (s2 * (1 / n + sumx ^ 2 / sumx2)) ^ 0.5#
                t2 = (rstat(h).b - b0) / se2
                p2 = pt_dist(Int(n) - 2, Abs(t2))
                ' A one-sided test keeps each probability and a two-sided test doubles it; both
                ' are capped at 1.
                If gs_signif = 1 Then
                    If p1 > 1 Then p1 = 1
                    If p2 > 1 Then p2 = 1
                Else
                    p1 = 2 * p1
                    p2 = 2 * p2
                    If p1 > 1 Then p1 = 1
                    If p2 > 1 Then p2 = 1
                End If

                srep = "群" & gs_catname1(h)
                resprint(srep)
                srep = "　データ数　　　" & Format(n, "")
                resprint(srep)
                srep = "　実測回帰式"
                resprint(srep)
                ' A non-negative intercept gets an explicit "+"; for a negative one, the minus
                ' sign from Format serves as the operator.
                If rstat(h).b >= 0 Then
                    srep = "　　" & yname & " = " & Format(rstat(h).a, g_dec) & "*" _
                           & xname & "+" & Format(rstat(h).b, g_dec)
                    resprint(srep)
                Else
                    If rstat(h).b < 0 Then
                        srep = "　　" & yname & " = " & Format(rstat(h).a, g_dec) & "*" _
                               & xname & Format(rstat(h).b, g_dec)
                        resprint(srep)
                    End If
                End If
                srep = "　指定回帰式"
                resprint(srep)
                If b0 >= 0 Then
                    srep = "　　" & yname & " = " & Format(a0, g_dec) & "*" _
                           & xname & "+" & Format(b0, g_dec)
                    resprint(srep)
                Else
                    If b0 < 0 Then
                        srep = "　　" & yname & " = " & Format(a0, g_dec) & "*" _
                               & xname & Format(b0, g_dec)
                        resprint(srep)
                    End If
                End If
                srep = "　勾配係数aの比較検定"
                resprint(srep)
                srep = "　　ｔ統計値　　" & Format(t1, "0.0000")
                resprint(srep)
                If gs_signif = 1 Then
                    srep = "　　片側確率Ｐ　" & Format(p1, "0.0000")
                    resprint(srep)
                Else
                    srep = "　　両側確率Ｐ　" & Format(p1, "0.0000")
                    resprint(srep)
                End If
                ' Each coefficient is judged on its own probability against gs_sigvalue.
                If p1 < gs_sigvalue Then
                    srep = "　　勾配係数aは指定勾配係数と異なるといえる。"
                    resprint(srep)
                Else
                    srep = "　　勾配係数aは指定勾配係数と異なるといえない。"
                    resprint(srep)
                End If
                srep = "　定数係数bの比較検定"
                resprint(srep)
                srep = "　　ｔ統計値　　" & Format(t2, "0.0000")
                resprint(srep)
                If gs_signif = 1 Then
                    srep = "　　片側確率Ｐ　" & Format(p2, "0.0000")
                    resprint(srep)
                Else
                    srep = "　　両側確率Ｐ　" & Format(p2, "0.0000")
                    resprint(srep)
                End If
                If p2 < gs_sigvalue Then
                    srep = "　　定数係数bは指定定数係数と異なるといえる。"
                    resprint(srep)
                Else
                    srep = "　　定数係数bは指定定数係数と異なるといえない。"
                    resprint(srep)
                End If
            Next
            g_restextcaption = "回帰係数の指定値との比較検定"
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText
        Else
            If gs_pvarnumber <> 2 Then
                g_message = "変数を2つ選んで下さい。"
                GoTo Err_Renamed
            End If
            ret = stat_makedata(4)
            If ret = 1 Then GoTo Err_Renamed
            ' stat_mean must run before set_reg1, because set_reg1 reads gs_mean and gs_var.
            ret = stat_mean()
            If ret = 1 Then GoTo Err_Renamed
            ret = set_reg1()
            If ret = 1 Then GoTo Err_Renamed

            n = gs_recnumber(0)
            ' sumx2, sumy2 and sumxy are not reset here; as locals they still hold 0, because only
            ' this branch runs in a call.
            sumx = 0
            sumy = 0
            For i = 0 To n - 1
                sumx = sumx + gs_data(i, 1)
                sumy = sumy + gs_data(i, 0)
                sumx2 = sumx2 + gs_data(i, 1) ^ 2
                sumy2 = sumy2 + gs_data(i, 0) ^ 2
                sumxy = sumxy + gs_data(i, 1) * gs_data(i, 0)
            Next
            sumx = sumx / n
            sumy = sumy / n
            sumx2 = sumx2 - sumx ^ 2 * n
            sumy2 = sumy2 - sumy ^ 2 * n
            sumxy = sumxy - sumx * sumy * n

            a0 = Val(Me.txtA0.Text)
            b0 = Val(Me.txtB0.Text)
            s2 = (sumy2 - sumxy ^ 2 / sumx2) / (n - 2)
            se1 = (s2 / sumx2) ^ 0.5#
            ' a and b are the class fields written by set_reg1.
            t1 = (a - a0) / se1
            p1 = pt_dist(Int(n) - 2, Abs(t1))
            se2 = (s2 * (1 / n + sumx ^ 2 / sumx2)) ^ 0.5#
            t2 = (b - b0) / se2
            p2 = pt_dist(Int(n) - 2, Abs(t2))
            If gs_signif = 1 Then
                If p1 > 1 Then p1 = 1
                If p2 > 1 Then p2 = 1
            Else
                p1 = 2 * p1
                p2 = 2 * p2
                If p1 > 1 Then p1 = 1
                If p2 > 1 Then p2 = 1
            End If

            srep = "指定値との回帰係数比較結果"
            resprint(srep)
            srep = ""
            resprint(srep)
            srep = "目的変数　　　　" & gs_varname(0)
            resprint(srep)
            srep = "説明変数　　　　" & gs_varname(1)
            resprint(srep)
            srep = "データ数　　　　" & Format(gs_no(0), "")
            resprint(srep)
            srep = "実測回帰式"
            resprint(srep)
            If b >= 0 Then
                srep = "　" & gs_varname(0) & " = " & Format(a, g_dec) & "*" _
                       & gs_varname(1) & "+" & Format(b, g_dec)
                resprint(srep)
            Else
                If b < 0 Then
                    srep = "　" & gs_varname(0) & " = " & Format(a, g_dec) & "*" _
                           & gs_varname(1) & Format(b, g_dec)
                    resprint(srep)
                End If
            End If
            srep = "指定回帰式"
            resprint(srep)
            If b0 >= 0 Then
                srep = "　" & gs_varname(0) & " = " & Format(a0, g_dec) & "*" _
                       & gs_varname(1) & "+" & Format(b0, g_dec)
                resprint(srep)
            Else
                If b0 < 0 Then
                    srep = "　" & gs_varname(0) & " = " & Format(a0, g_dec) & "*" _
                           & gs_varname(1) & Format(b0, g_dec)
                    resprint(srep)
                End If
            End If
            srep = ""
            resprint(srep)
            srep = "勾配係数aの比較検定"
            resprint(srep)
            srep = "ｔ統計値　　" & Format(t1, "0.0000")
            resprint(srep)
            If gs_signif = 1 Then
                srep = "片側確率Ｐ　" & Format(p1, "0.0000")
                resprint(srep)
            Else
                srep = "両側確率Ｐ　" & Format(p1, "0.0000")
                resprint(srep)
            End If
            srep = ""
            resprint(srep)
            srep = "定数係数bの比較検定"
            resprint(srep)
            srep = "ｔ統計値　　" & Format(t2, "0.0000")
            resprint(srep)
            If gs_signif = 1 Then
                srep = "片側確率Ｐ　" & Format(p2, "0.0000")
                resprint(srep)
            Else
                srep = "両側確率Ｐ　" & Format(p2, "0.0000")
                resprint(srep)
            End If
            g_restextcaption = "指定値との回帰係数比較結果"
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText
        End If
        Return

Err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Compares two independent correlations through the difference of their Fisher z values.
    ''' Grouped data must form exactly two groups. Otherwise four variables are taken as two (y, x)
    ''' column pairs.
    ''' </summary>
    Private Sub cmdCCorrel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCCorrel2.Click
        On Error GoTo Err_Renamed
        g_message = "処理できません。"

        Dim i As Integer
        Dim ret As Integer
        Dim n1, n2 As Integer
        Dim xname, yname As String
        Dim z, p1, r1, r2 As Double
        Dim srep As String

        '相関係数の群間の比較
        If optData1.Checked Then
            '計画行列のデータから相関係数を求める

            '変数選択
            If gs_pvarnumber <> 3 Then
                g_message = "変数を３つ選んで下さい。（先頭列で群分けの場合、相関行列は扱えません。）"
                GoTo Err_Renamed
            Else
                ret = stat_makedata(1)
                If ret = 1 Then GoTo Err_Renamed
                category = gs_varnumber \ 2

                ret = st_correl()
                If ret = 1 Then GoTo Err_Renamed

                ' Exactly two groups are required, since only cpstat(0) and cpstat(1) enter the
                ' statistic.
                If category <> 2 Then
                    g_message = "群の数：" & category & "　2群以外は扱えません。"
                    GoTo Err_Renamed
                End If
                ' Group k's count sits at gs_recnumber(2k), hence indexes 0 and 2.
                n1 = gs_recnumber(0)
                n2 = gs_recnumber(2)
                r1 = cpstat(0).r
                r2 = cpstat(1).r

                'z1とz2をプールしたものと比較 p.245
                z = (Log((1 + r1) / (1 - r1)) / 2 - Log((1 + r2) / (1 - r2)) / 2) _
                    / ((1 / (n1 - 3) + 1 / (n2 - 3)) ^ 0.5#)
                ' z = (z1 − z2)/√(1/(n1−3) + 1/(n2−3)). Example: r1 = 0.6, r2 = 0.3 and n1 = n2 =
                ' 28 give (0.6931 − 0.3095)/√0.08 ≈ 1.356.
                p1 = pnorm_dist(Abs(z))
                xname = gs_orgname(1)
                yname = gs_orgname(2)

                srep = "2群の相関係数の比較検定"
                resprint(srep)
                srep = ""
                resprint(srep)
                srep = "変数１：" & xname
                resprint(srep)
                srep = "変数２：" & yname
                resprint(srep)
                For i = 0 To category - 1
                    srep = "群" & gs_catname1(i)
                    resprint(srep)
                    srep = "　データ数　　　" & Format(gs_recnumber(2 * i), "")
                    resprint(srep)
                    srep = "　相関係数　　　" & Format(cpstat(i).r, "0.000")
                    resprint(srep)
                Next
                srep = ""
                resprint(srep)
                srep = "z統計値　　　　 " & Format(z, "0.0000")
                resprint(srep)
                If gs_signif = 1 Then
                    If p1 > 1 Then p1 = 1
                    srep = "片側確率Ｐ　　　" & Format(p1, "0.0000")
                    resprint(srep)
                Else
                    p1 = 2 * p1
                    If p1 > 1 Then p1 = 1
                    srep = "両側確率Ｐ　　　" & Format(p1, "0.0000")
                    resprint(srep)
                End If
                srep = "有意水準α　　　" & Format(gs_sigvalue, "")
                resprint(srep)

                If (p1 < gs_sigvalue) Then
                    srep = "Ｐ＜αより、２つの相関係数に差があるといえる。"
                    resprint(srep)
                Else
                    srep = "Ｐ≧αより、２つの相関係数に差があるといえない。"
                    resprint(srep)
                End If
                g_restextcaption = "2群の相関係数の比較検定"
                If Not IsNothing(g_frmResultText) Then
                    g_frmResultText.Dispose()
                End If
                g_frmResultText = New frmResultText
            End If
            Return
        End If

        If gs_pvarnumber <> 4 Then
            g_message = "変数を４つ選んで下さい。"
            GoTo Err_Renamed
        Else
            ret = stat_makedata(5)
            If ret = 1 Then GoTo Err_Renamed

            ' The four chosen variables form two column pairs, so category is set to 2 directly.
            category = 2
            ret = st_correl()
            If ret = 1 Then GoTo Err_Renamed

            If category <> 2 Then
                g_message = "群の数：" & category & "　2群以外は扱えません。"
                GoTo Err_Renamed
            End If

            n1 = gs_recnumber(0)
            n2 = gs_recnumber(2)
            r1 = cpstat(0).r
            r2 = cpstat(1).r

            'z1とz2をプールしたものと比較 p.245
            z = (Log((1 + r1) / (1 - r1)) / 2 - Log((1 + r2) / (1 - r2)) / 2) _
                / ((1 / (n1 - 3) + 1 / (n2 - 3)) ^ 0.5#)
            p1 = pnorm_dist(Abs(z))
            srep = "2群の相関係数の比較検定"
            resprint(srep)
            srep = ""
            resprint(srep)

            For i = 0 To category - 1
                ' Labels use gs_varname(2i) and gs_varname(2i+1), the two columns of pair i.
                srep = "変数１" & gs_varname(2 * i)
                resprint(srep)
                srep = "変数２" & gs_varname(2 * i + 1)
                resprint(srep)
                srep = "　データ数　　　" & Format(gs_recnumber(2 * i), "")
                resprint(srep)
                srep = "　相関係数　　　" & Format(cpstat(i).r, "0.000")
                resprint(srep)
            Next

            srep = ""
            resprint(srep)
            srep = "z統計値　　　　 " & Format(z, "0.0000")
            resprint(srep)
            If gs_signif = 1 Then
                If p1 > 1 Then p1 = 1
                srep = "片側確率Ｐ　　　" & Format(p1, "0.0000")
                resprint(srep)
            Else
                p1 = 2 * p1
                If p1 > 1 Then p1 = 1
                srep = "両側確率Ｐ　　　" & Format(p1, "0.0000")
                resprint(srep)
            End If
            srep = "有意水準α　　　" & Format(gs_sigvalue, "")
            resprint(srep)

            If (p1 < gs_sigvalue) Then
                srep = "Ｐ＜αより、２つの相関係数に差があるといえる。"
                resprint(srep)
            Else
                srep = "Ｐ≧αより、２つの相関係数に差があるといえない。"
                resprint(srep)
            End If
            g_restextcaption = "2群の相関係数の比較検定"
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText
            Return
        End If

Err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Compares the regression lines of all groups in two F tests. The first tests separate slopes
    ''' against one common slope. The second assumes a common slope and tests separate intercepts
    ''' against a single line through all data, which is a covariance analysis. It then prints each
    ''' group's fit, the common-slope lines with their adjusted intercepts, and the single pooled
    ''' line.
    ''' </summary>
    Private Sub cmdCReg2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCReg2.Click
        On Error GoTo Err_Renamed
        g_message = "処理できません。"

        Dim h, k, i As Integer
        Dim ret As Integer
        Dim xname(), yname() As String
        Dim comname, yname1 As String
        Dim n As Double
        Dim f, f0, p1, p2 As Double
        Dim x() As Double
        Dim sumx, sumy, sumx2, sumy2, sumxy As Double
        Dim xi(), yi(), sumnx2(), sumny2(), sumnxy() As Double
        Dim sumres2, sumres2u, sumres2l As Double
        Dim sumresxx, sumresxy As Double
        Dim aa, bb As Double
        Dim ave() As Double
        Dim srep As String

        '変数選択
        If optData1.Checked Then
            '計画行列のデータから回帰係数を求める

            If gs_pvarnumber <> 3 Then
                g_message = "変数を３つ選んで下さい。"
                GoTo Err_Renamed
            Else
                ret = stat_makedata(1)
                If ret = 1 Then GoTo Err_Renamed
            End If
        Else

            ' If neither option is checked, no stat_makedata call is made, and the steps below use
            ' whatever the gs_ arrays already hold.
            If optData2.Checked Then
                'データから直接
                If gs_pvarnumber Mod 2 <> 0 Then
                    g_message = "変数を２つずつ組で選んで下さい。"
                    GoTo Err_Renamed
                Else
                    ret = stat_makedata(5)
                    If ret = 1 Then GoTo Err_Renamed
                End If
            End If
        End If

        category = gs_varnumber \ 2

        ret = st_correl()
        If ret = 1 Then GoTo Err_Renamed

        ret = set_mreg()
        If ret <> 0 Then GoTo Err_Renamed

        ' x(h) holds the group sizes and n their total; groups of 10 and 12 give n = 22.
        ReDim x(category - 1)

        '群全体での回帰式における残差
        n = 0
        For h = 0 To category - 1
            x(h) = gs_recnumber(2 * h)
            n = n + x(h)
        Next
        sumx = 0
        sumy = 0
        sumx2 = 0
        sumy2 = 0
        sumxy = 0
        For h = 0 To category - 1
            For i = 0 To x(h) - 1
                sumx = sumx + gs_data(i, 2 * h + 1)
                sumy = sumy + gs_data(i, 2 * h)
                sumx2 = sumx2 + gs_data(i, 2 * h + 1) ^ 2
                sumy2 = sumy2 + gs_data(i, 2 * h) ^ 2
                sumxy = sumxy + gs_data(i, 2 * h + 1) * gs_data(i, 2 * h)
            Next
        Next
        ' These become overall Sxx, Syy and Sxy with groups ignored; sumres2u = Syy − Sxy²/Sxx is
        ' then the residual sum of squares of one line through all the data.
        sumx = sumx / n
        sumy = sumy / n
        sumx2 = sumx2 - sumx ^ 2 * n
        sumy2 = sumy2 - sumy ^ 2 * n
        sumxy = sumxy - sumx * sumy * n
        'U以降は全体で定数係数が一致するとした時の残差平方和
        sumres2u = sumy2 - sumxy ^ 2 / sumx2

        '群別の平方和
        ReDim xi(category - 1), yi(category - 1)
        ReDim sumnx2(category - 1), sumny2(category - 1), sumnxy(category - 1)
        ' Per-group means and corrected sums, needed both for the separate lines and for the
        ' pooled within-group slope.
        For h = 0 To category - 1
            xi(h) = 0
            yi(h) = 0
            sumnx2(h) = 0
            sumny2(h) = 0
            sumnxy(h) = 0
            For i = 0 To x(h) - 1
                xi(h) = xi(h) + gs_data(i, 2 * h + 1)
                yi(h) = yi(h) + gs_data(i, 2 * h)
                sumnx2(h) = sumnx2(h) + gs_data(i, 2 * h + 1) ^ 2
                sumny2(h) = sumny2(h) + gs_data(i, 2 * h) ^ 2
                sumnxy(h) = sumnxy(h) + gs_data(i, 2 * h + 1) * gs_data(i, 2 * h)
            Next
            xi(h) = xi(h) / x(h)
            yi(h) = yi(h) / x(h)
            sumnx2(h) = sumnx2(h) - xi(h) ^ 2 * x(h)
            sumny2(h) = sumny2(h) - yi(h) ^ 2 * x(h)
            sumnxy(h) = sumnxy(h) - xi(h) * yi(h) * x(h)
        Next
        sumres2l = 0
        sumres2 = 0
        sumresxx = 0
        sumresxy = 0
        ' Within-group Sxx and Sxy summed over all groups give the common slope used in the next
        ' two sums.
        For k = 0 To category - 1
            sumresxx = sumresxx + sumnx2(k)
            sumresxy = sumresxy + sumnxy(k)
        Next

        '勾配係数が異なるとした場合の残差平方和
        For h = 0 To category - 1
            ' sumres2l adds up each group's residual SS about its own line. sumres2 becomes the
            ' total within-group Syy minus (pooled Sxy)²/(pooled Sxx). That is the residual SS
            ' when all groups share one slope but keep their own intercepts.
            sumres2l = sumres2l + sumny2(h) - sumnxy(h) ^ 2 / sumnx2(h)
            sumres2 = sumres2 + sumny2(h)
        Next
        '勾配係数が同じとした場合の残差平方和
        sumres2 = sumres2 - sumresxy ^ 2 / sumresxx

        ' Slope F = ((common-slope SS − separate SS)/(g−1)) / (separate SS/(n−2g)). Example: g =
        ' 2, n = 22 and SS values 12 and 10 give (2/10)·18/1 = 3.6 on (1, 18) degrees of freedom.
        f = (sumres2 - sumres2l) / sumres2l * (n - 2 * category) / (category - 1)
        p1 = pf_dist(category - 1, n - 2 * category, f)
        ' The intercept F compares the single line with the common-slope model: ((sumres2u −
        ' sumres2)/(g−1)) / (sumres2/(n−g−1)).
        f0 = (sumres2u - sumres2) / sumres2 * (n - (category + 1)) / (category - 1)
        p2 = pf_dist(category - 1, n - (category + 1), f0)

        ' bb = pooled Sxy/pooled Sxx. aa uses the overall means in sumy and sumx. ave(i) is group
        ' i's mean y minus bb times its mean x, which is its intercept under the common slope.
        ReDim ave(category - 1)

        '共通勾配係数
        bb = sumresxy / sumresxx
        aa = sumy - bb * sumx

        For i = 0 To category - 1
            ave(i) = yi(i) - bb * xi(i)
        Next

        srep = category & "群の回帰係数の比較検定"
        resprint(srep)
        srep = ""
        resprint(srep)

        ReDim xname(category - 1), yname(category - 1)
        ' In grouped mode every group shares the same two column names from gs_orgname.
        If optData1.Checked Then
            For h = 0 To category - 1
                xname(h) = gs_orgname(1)
                yname(h) = gs_orgname(2)
            Next
            comname = gs_orgname(1)
            yname1 = gs_orgname(2)
            srep = "目的変数　" & gs_orgname(1)
            resprint(srep)
            srep = "説明変数　" & gs_orgname(2)
            resprint(srep)

            For h = 0 To category - 1
                srep = "群 " & gs_catname1(h)
                resprint(srep)
                srep = "　データ数　" & Format(cpstat(h).n, "")
                resprint(srep)

                If rstat(h).b >= 0 Then
                    srep = "　" & xname(h) & " = " & Format(rstat(h).a, g_dec) & "*" _
                           & yname(h) & "+" & Format(rstat(h).b, g_dec)
                    resprint(srep)
                Else
                    If rstat(h).b < 0 Then
                        srep = "　" & xname(h) & " = " & Format(rstat(h).a, g_dec) & "*" _
                               & yname(h) & Format(rstat(h).b, g_dec)
                        resprint(srep)
                    End If
                End If
            Next
        Else
            For h = 0 To category - 1
                xname(h) = gs_varname(2 * h)
                yname(h) = gs_varname(2 * h + 1)
            Next
            comname = "目的変数"
            yname1 = "説明変数"
            For h = 0 To category - 1
                srep = "目的変数 " & xname(h)
                resprints(srep)
                srep = "，　説明変数 " & yname(h)
                resprint(srep)
                srep = "　データ数　" & Format(cpstat(h).n, "")
                resprint(srep)

                If rstat(h).b >= 0 Then
                    srep = "　" & xname(h) & " = " & Format(rstat(h).a, g_dec) & "*" _
                           & yname(h) & "+" & Format(rstat(h).b, g_dec)
                    resprint(srep)
                Else
                    If rstat(h).b < 0 Then
                        srep = "　" & xname(h) & " = " & Format(rstat(h).a, g_dec) & "*" _
                               & yname(h) & Format(rstat(h).b, g_dec)
                        resprint(srep)
                    End If
                End If
            Next
        End If
        srep = ""
        resprint(srep)

        srep = "勾配係数aの比較検定"
        resprint(srep)
        srep = "Ｆ統計値　　　　" & Format(f, "0.0000")
        resprint(srep)
        ' Both F tests are one-sided, so their probabilities are never doubled here, whatever
        ' gs_signif says.
        srep = "片側確率Ｐ　　　" & Format(p1, "0.0000")
        resprint(srep)
        If p1 < gs_sigvalue Then
            srep = "勾配係数aは異なるといえる。"
            resprint(srep)
        Else
            srep = "勾配係数aは異なるといえない。"
            resprint(srep)
        End If

        srep = ""
        resprint(srep)
        srep = "勾配係数aが異なるとした場合"
        resprint(srep)
        srep = "　回帰式は上の" & Format(category, "") & "式で与えられる。"
        resprint(srep)

        srep = ""
        resprint(srep)
        srep = "勾配係数aが同じとした場合"
        resprint(srep)
        srep = "　定数係数bの比較検定（共分散分析）"
        resprint(srep)
        srep = "　Ｆ統計値　　　　" & Format(f0, "0.0000")
        resprint(srep)
        srep = "　片側確率Ｐ　　　" & Format(p2, "0.0000")
        resprint(srep)
        If p2 < gs_sigvalue Then
            srep = "　定数係数bは異なるといえる。"
            resprint(srep)
        Else
            srep = "　定数係数bは異なるといえない。"
            resprint(srep)
        End If

        srep = ""
        resprint(srep)
        srep = "　定数係数bが異なるとした場合"
        resprint(srep)
        srep = "　　回帰式は下の" & Format(category, "") & "式で与えられる。"
        resprint(srep)

        ' One line per group: the common slope bb with that group's own intercept ave(h).
        For h = 0 To category - 1
            If ave(h) >= 0 Then
                srep = "　　" & xname(h) & " = " & Format(bb, g_dec) & "*" _
                       & yname(h) & "+" & Format(ave(h), g_dec)
                resprint(srep)
            Else
                If ave(h) < 0 Then
                    srep = "　　" & xname(h) & " = " & Format(bb, g_dec) & "*" _
                           & yname(h) & Format(ave(h), g_dec)
                    resprint(srep)
                End If
            End If
        Next

        srep = "　定数係数bが同じとした場合"
        resprint(srep)
        srep = "　　回帰式は下の式で与えられる。"
        resprint(srep)
        ' Single line for all the data, with slope bb and intercept aa.
        If aa >= 0 Then
            srep = "　　" & comname & " = " & Format(bb, g_dec) & "*" _
                   & yname1 & "+" & Format(aa, g_dec)
            resprint(srep)
        Else
            If aa < 0 Then
                srep = "　　" & comname & " = " & Format(bb, g_dec) & "*" _
                       & yname1 & Format(aa, g_dec)
                resprint(srep)
            End If
        End If

        g_restextcaption = "回帰係数の比較検定"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        Return

Err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Tests a typed correlation r1 on n cases against a typed reference value r2 using z = (atanh
    ''' r1 − atanh r2)·√(n−3), and writes the probability to txtPr. Example: n = 28, r1 = 0.5 and r2
    ''' = 0 give z ≈ 2.75.
    ''' </summary>
    Private Sub cmdArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdArrow.Click
        On Error GoTo Err_Renamed
        g_message = "計算に問題があります。"
        Dim gs_n As Double
        Dim gs_R1, gs_R2, gs_z, gs_p As Double

        gs_n = Val(Me.txtN.Text)
        gs_R1 = Val(Me.txtR1.Text)
        gs_R2 = Val(Me.txtR2.Text)
        gs_z = (Log((1 + gs_R1) / (1 - gs_R1)) / 2 - Log((1 + gs_R2) / (1 - gs_R2)) / 2) * _
                ((gs_n - 3) ^ 0.5#)
        gs_p = pnorm_dist(Abs(gs_z))
        ' Same one- or two-sided handling as the data-based tests.
        If gs_signif = 1 Then
            If gs_p > 1 Then gs_p = 1
        Else
            gs_p = 2 * gs_p
            If gs_p > 1 Then gs_p = 1
        End If
        Me.txtPr.Text = Format(gs_p, "0.0000")
        Return

Err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Compares two independent correlations from typed counts and values, using the same formula
    ''' as cmdCCorrel2_Click, and puts the probability in txtCPr.
    ''' </summary>
    Private Sub cmdArrow2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdArrow2.Click
        On Error GoTo Err_Renamed
        g_message = "計算に問題があります。"
        Dim gs_n1, gs_n2 As Integer
        Dim gs_R1, gs_R2, gs_z, gs_p As Double

        ' Val returns a Double, so storing it in an Integer rounds a fractional count.
        gs_n1 = Val(Me.txtCN1.Text)
        gs_n2 = Val(Me.txtCN2.Text)
        gs_R1 = Val(Me.txtCR1.Text)
        gs_R2 = Val(Me.txtCR2.Text)
        gs_z = (Log((1 + gs_R1) / (1 - gs_R1)) / 2 - Log((1 + gs_R2) / (1 - gs_R2)) / 2) _
            / ((1 / (gs_n1 - 3) + 1 / (gs_n2 - 3)) ^ 0.5#)
        gs_p = pnorm_dist(Abs(gs_z))
        If gs_signif = 1 Then
            If gs_p > 1 Then gs_p = 1
        Else
            gs_p = 2 * gs_p
            If gs_p > 1 Then gs_p = 1
        End If
        Me.txtCPr.Text = Format(gs_p, "0.0000")

        Return

Err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Confidence limits for a typed correlation: fisher(r) minus and plus
    ''' vnorm_dist(gs_sigvalue/2)/√(n−3), each mapped back through fisherinv. Here α is always
    ''' halved, whatever gs_signif says. The handler reuses txtN and txtR1 from the single-sample
    ''' test.
    ''' </summary>
    Private Sub cmdArrowE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdArrowE.Click
        Dim n As Double
        Dim r As Double
        Dim rmax, rmin, z1, z2 As Double
        n = Val(Me.txtN.Text)
        r = Val(Me.txtR1.Text)
        ' n must exceed 3 because √(n−3) is the divisor; n = 3 would divide by zero.
        If n > 3 Then
            z1 = fisher(r) - vnorm_dist(gs_sigvalue / 2) / ((n - 3) ^ 0.5#)
            z2 = fisher(r) + vnorm_dist(gs_sigvalue / 2) / ((n - 3) ^ 0.5#)
            rmin = fisherinv(z1)
            rmax = fisherinv(z2)
            txtRMin.Text = Format(rmin, "0.000")
            txtRMax.Text = Format(rmax, "0.000")
        Else
            MsgBox("データ数は4以上が必要です。", MsgBoxStyle.Exclamation)
        End If
    End Sub


#End Region

End Class
