' Estimates a binomial proportion by Bayesian methods in an MDI child form. Each action button
' first fills the shared category tables gs_cat, gs_catdata and gs_catname from one of three
' sources: a raw column, a frequency table, or two typed counts. It then reseeds the random
' generator and fills rdata with posterior draws, either straight from the conjugate Beta
' posterior (gb_method 3) or from the MH sampler, which is fed a likelihood-times-prior expression
' string (gb_method 1). The draws are summarised into a statistics grid, listed, or binned into a
' histogram, and results reach other forms through globals such as g_resgriddata and
' g_resgraphdata. Option Compare Text also makes the combo-box text checks ignore case.
Option Compare Text

Public Class frmBayesEst1
    ''' <summary>
    ''' Posterior draws, one per row for rows 0 to gb_param.use - 1, with the sampled proportion in
    ''' column 0. Each calc_ratio method re-dimensions it before filling, and the buttons read only
    ''' column 0.
    ''' </summary>
    Private rdata(,) As Double
    ''' <summary>
    ''' Value returned by the MH sampler, shown as a percentage in the estimate grid when gb_method
    ''' is not 3.
    ''' </summary>
    Private accept As Double
    ''' <summary>
    ''' Normalised posterior density text built by calc_ratioDist. It has n, r and the normalising
    ''' constant written in as numbers, and x as the variable.
    ''' </summary>
    Private gsdist As String
    ''' <summary>
    ''' Total count from the last calc_ratio run: successes plus all other categories. It is the
    ''' divisor for the observed proportion.
    ''' </summary>
    Private ndata As Integer
    Private spar1 As String
    Private spar2 As String
    Private par1 As Double
    Private par2 As Double
    ''' <summary>
    ''' Histogram scale saved by set_freq_bayes: start value, bin width and bin count, of which only
    ''' index 0 is used. s_fdata holds the count and percentage for each bin.
    ''' </summary>
    Private s_finit(1) As Double
    Private s_fdx(1) As Double
    Private s_fdiv(1) As Integer
    Private s_maxdiv As Integer
    Private s_fdata(,,) As Double

    ''' <summary>
    ''' Success count from the last calc_ratio run.
    ''' </summary>
    Private nr1 As Integer
    Private nr2 As Integer

    ''' <summary>
    ''' Posterior mean (r + a) / (a + b + n) from the conjugate path, shown as the theoretical
    ''' proportion when gb_method is 3.
    ''' </summary>
    Private betam1 As Double
    Private betav1 As Double
    Private betam2 As Double
    Private betav2 As Double


    ''' <summary>
    ''' Likelihood and prior expression strings set by get_fgdist, then multiplied together by the
    ''' MH and density paths.
    ''' </summary>
    Private fdist As String
    Private gdist As String




    ''' <summary>
    ''' Clears the global reference so other code can tell this form is gone and can create a new
    ''' one.
    ''' </summary>
    Private Sub frmBayesEst1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmBayesEst1 = Nothing
    End Sub
    Public Sub New()

        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()


        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Me.MdiParent = g_frmMDIAnalysis
        ' Because the constructor calls Show, New alone opens this form as a child of the analysis
        ' window.
        Me.Show()

    End Sub
    Private Sub frmBayesEst1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Pins the form to the top right of the parent window, 25 pixels in from the right edge.
        Me.Top = 0

        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        Dim i As Integer

        ' Resets the shared sampler settings each time the form loads. use sets how many draws are
        ' kept, and a fixed seed of 1 with gb_auto off makes runs repeatable.
        gb_param.aband = 1000
        gb_param.use = 1000

        gb_param.sigma1 = 0.05
        gb_param.eps = 0.05
        gb_param.lmax = 10
        gb_seed = 1
        gb_auto = False

        ' Method 1 selects the MH sampler and 3 the conjugate Beta draw; 2 is refused for this
        ' discrete model.
        gb_method = 1

        cmbDist.Items.Clear()
        cmbDist.Items.Add("2項分布")
       
        cmbDist.Text = "2項分布"

        cmbPreDist1.Items.Clear()
        cmbPreDist1.Items.Add("ベータ分布")
        cmbPreDist1.Items.Add("一様分布")


        cmbPreDist1.Text = "ベータ分布"


        ' The tiny tolerance stops a value stored as exactly 0.05 from tripping the check through
        ' floating-point rounding. Only a warning is shown, and loading continues.
        If gb_method = 1 And gb_param.sigma1 > 0.05 + 0.000000000001 Then
            MsgBox("基礎ベイズ統計のメニューの酔歩偏差の値に問題があります。0.05以下に戻して下さい。", MsgBoxStyle.Exclamation)
        ElseIf gb_method = 2 And (gb_param.eps > 0.2 + 0.000000000001 Or gb_param.lmax < 10 Or gb_param.sigma1 > 0.05 + 0.000000000001) Then
            MsgBox("基礎ベイズ統計のメニューの手法のパラメータの値に問題があります。初期設定に戻して下さい。", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click


        ' Opens the settings form and keeps it in the global so it can be reached elsewhere.
        g_frmSt_Set = New frmSt_Set()
    End Sub
    ''' <summary>
    ''' Conjugate path. With a Beta(a, b) prior and r successes in n trials, the posterior shapes
    ''' are r + a and b + n - r, and these are passed to rand_beta for each draw with no chain. Mode
    ''' 0 reads a and b from the text boxes, and mode 1 uses a = b = 1, the uniform prior. Example:
    ''' n = 10, r = 3, a = b = 2 gives shapes 5 and 9, and betam1 = 5 / 14 ≈ 0.357. Returns 0 on
    ''' success, or 1 with g_message set on any runtime error.
    ''' </summary>
    Private Function calc_ratioGibbs(ByVal mode As Integer) As Integer
        On Error GoTo ErrorHandler


        Dim ii As Integer, i As Integer, jj As Integer
        Dim nr As Integer
        Dim nother As Integer
        Dim ndata1 As Integer

        Dim prepar11 As Double
        Dim prepar12 As Double
        Dim postpar11 As Double
        Dim postpar12 As Double


        nother = 0
        ' Categories whose name matches the selected name give the success count; all others are
        ' pooled as failures. Option Compare Text makes the match ignore case. If nothing matches,
        ' nr stays 0. If several match, their counts are added together.
        For ii = 0 To gs_cat(0) - 1
            If gs_catname(0, ii) = DelSpace(txtSelCat.Text) Then
                nr = nr + gs_catdata(ii, 0)
            Else
                nother = nother + gs_catdata(ii, 0)
            End If
        Next

        ' Every category is counted, so n is the grand total and r is the matched part of it; both
        ' are kept in fields for the estimate grid.
        ndata1 = nr + nother
        nr1 = nr
        ndata = ndata1

        ' Any mode other than 0 or 1 leaves both prior parameters at their default of 0.
        If mode = 0 Then
            prepar11 = Val(txtPrePar11.Text)
            prepar12 = Val(txtPrePar12.Text)

        ElseIf mode = 1 Then
            prepar11 = 1
            prepar12 = 1

        End If

        postpar11 = nr + prepar11
        postpar12 = prepar11 + prepar12 + ndata1

        betam1 = postpar11 / postpar12
        betav1 = postpar11 * postpar12 / (postpar11 + postpar12) ^ 2 / (postpar11 + postpar12 + 1)

        ' Rnd(-1) resets the generator so the Randomize call that follows gives the same sequence
        ' for the same seed. With gb_auto on, the clock time seeds it instead.
        Rnd(-1)
        If gb_auto Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(Val(gb_seed))
        End If

        ' Only column 0 is allocated here, unlike the two columns of the MH path. The loop runs
        ' use times and writes rows 0 to use - 1, with aband only offsetting the counter.
        ReDim rdata(gb_param.use - 1, 0)
        For ii = gb_param.aband To gb_param.aband + gb_param.use - 1
            rdata(ii - gb_param.aband, 0) = rand_beta(nr + prepar11, prepar12 + ndata1 - nr)
        Next


        calc_ratioGibbs = 0
        Exit Function
' Any runtime error above jumps here. Callers test for 1 and show g_message.
ErrorHandler:
        ' Main.vb内で定義
        calc_ratioGibbs = 1
        g_message = "比率の推定（ギブズサンプラー）に問題があります。(calc_ratioGibbs)"

        Exit Function

    End Function

    ''' <summary>
    ''' MH path. It counts r and n the same way as calc_ratioGibbs and joins likelihood and prior
    ''' into one product string. set_expr and set_param then write N and R into it as numbers, and
    ''' the string goes to bayesMHrand1 with rdata sized use by 2 and a start value of 0.5 in
    ''' gb_param.init. The sampler's return value is kept in accept for the estimate grid.
    ''' </summary>
    Private Function calc_ratioMH(ByVal fdist As String, ByVal gdist As String) As Integer

        On Error GoTo ErrorHandler


        Dim ii As Integer, i As Integer, jj As Integer
        Dim nr As Integer
        Dim nother As Integer
        Dim ndata1 As Integer
        Dim expr As String
        Dim dname() As String
        Dim dparam() As Double
        Dim s_var(0) As String
        Dim s_val(0) As Double


        nother = 0
        For ii = 0 To gs_cat(0) - 1
            If gs_catname(0, ii) = DelSpace(txtSelCat.Text) Then
                nr = nr + gs_catdata(ii, 0)
            Else
                nother = nother + gs_catdata(ii, 0)
            End If
        Next

        ndata1 = nr + nother
        nr1 = nr
        ndata = ndata1

        ' Example: fdist x1^r*(1-x1)^(n-r) with a uniform prior gives (x1^r*(1-x1)^(n-r))*(1).
        ' With n = 10 and r = 3, those two names are then filled with 10 and 3.
        expr = "(" & fdist & ")*(" & gdist & ")"

        ReDim dname(1)
        ReDim dparam(1)

        dname(0) = "N"
        dname(1) = "R"

        dparam(0) = ndata1
        dparam(1) = nr

        expr = set_expr(expr)
        expr = set_param(expr, 2, dname, dparam)

        Rnd(-1)
        If gb_auto Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(CDbl(gb_seed))
        End If


        ReDim rdata(gb_param.use - 1, 1)
        ' Start value in the middle of the 0 to 1 range, written into the shared settings before
        ' sampling.
        gb_param.init = 0.5
        accept = bayesMHrand1(expr, rdata, 1)

        calc_ratioMH = 0
        Exit Function
ErrorHandler:
        ' Main.vb内で定義
        calc_ratioMH = 1
        g_message = "比率の推定に問題があります。(calc_ratioMH)"

        Exit Function

    End Function
    ''' <summary>
    ''' Mirrors calc_ratioMH step for step, except that the expression is passed to bayesHMCrand1.
    ''' It returns 0 or 1 in the same way.
    ''' </summary>
    Private Function calc_ratioHMC(ByVal fdist As String, ByVal gdist As String) As Integer

        On Error GoTo ErrorHandler


        Dim ii As Integer, i As Integer, jj As Integer
        Dim nr As Integer
        Dim nother As Integer
        Dim ndata1 As Integer
        Dim expr As String
        Dim dname() As String
        Dim dparam() As Double
        Dim s_var(0) As String
        Dim s_val(0) As Double


        nother = 0
        For ii = 0 To gs_cat(0) - 1
            If gs_catname(0, ii) = DelSpace(txtSelCat.Text) Then
                nr = nr + gs_catdata(ii, 0)
            Else
                nother = nother + gs_catdata(ii, 0)
            End If
        Next

        ndata1 = nr + nother
        nr1 = nr
        ndata = ndata1

        expr = "(" & fdist & ")*(" & gdist & ")"

        ReDim dname(1)
        ReDim dparam(1)

        dname(0) = "N"
        dname(1) = "R"

        dparam(0) = ndata1
        dparam(1) = nr

        expr = set_expr(expr)
        expr = set_param(expr, 2, dname, dparam)

        Rnd(-1)
        If gb_auto Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(CDbl(gb_seed))
        End If


        ReDim rdata(gb_param.use - 1, 1)
        gb_param.init = 0.5
        accept = bayesHMCrand1(expr, rdata, 1)

        calc_ratioHMC = 0
        Exit Function
ErrorHandler:
        ' Main.vb内で定義
        calc_ratioHMC = 1
        g_message = "比率の推定に問題があります。(calc_ratioHMC)"

        Exit Function

    End Function


    ''' <summary>
    ''' Lists each posterior draw. The data-source block and method dispatch match cmdEst1_Click.
    ''' The grid then gets a header in row 0 and one row per draw, numbered from 1.
    ''' </summary>
    Private Sub cmdOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutput.Click

        On Error GoTo ErrorHandler
        Dim i As Integer, ii As Integer, jj As Integer, k As Integer
        Dim rc As Integer
        Dim cmode As Integer
        Dim dmode As Integer

        g_message = "ベイズ推定に問題があります。"


        ' Raw-column source. A one-column sheet selects that column automatically; otherwise
        ' exactly one variable must already be chosen. stat_makedata and stat_setcategory then
        ' build the category counts.
        If rdbData1.Checked Then
            '変数の選択チェック
            If g_colnumber(g_currentpage) = 1 Then
                ReDim gs_pvardata(0)
                gs_pvarnumber = 1
                gs_pvardata(0) = 1
            Else
                If gs_pvarnumber <> 1 Then
                    g_message = "変数を１つ選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If

            cmode = 4
            rc = stat_makedata(cmode)

            If rc = 1 Then
                GoTo ErrorHandler
            End If


            cmode = 0
            dmode = 1
            rc = stat_setcategory(cmode, dmode)

            If rc = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf rdbData2.Checked Then

            rc = make_sumdata()

            If rc = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf rdbData3.Checked Then

            ' Typed-count source: two categories named "1" and "2" hold the counts from txtG1 and
            ' txtG2. The selected-category box must therefore hold 1 or 2 to get a nonzero success
            ' count.
            ReDim gs_cat(0)
            ReDim gs_catdata(1, 0)
            ReDim gs_catname(0, 1)

            gs_cat(0) = 2

            gs_catdata(0, 0) = Val(txtG1.Text)
            gs_catdata(1, 0) = Val(txtG2.Text)

            gs_catname(0, 0) = "1"
            gs_catname(0, 1) = "2"

        End If

        ' Reseeded here and again inside the chosen calc_ratio method, so with gb_auto off the
        ' draws depend only on the seed, not on earlier button presses.
        Rnd(-1)
        If gb_auto Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(CDbl(gb_seed))
        End If

        ' Method 2 is rejected before any sampling takes place.
        If gb_method = 1 Then

            '分布の設定
            rc = get_fgdist()
            If rc = 1 Then
                GoTo ErrorHandler
            End If

            If cmbDist.Text = "2項分布" Then
                'MH法による計算
                rc = calc_ratioMH(fdist, gdist)
                If rc = 1 Then
                    GoTo ErrorHandler
                End If
            End If

        ElseIf gb_method = 2 Then

            g_message = "離散の場合、HM法は使えません。"
            GoTo ErrorHandler

        ElseIf gb_method = 3 Then

            ' Mode 0 uses the Beta parameters typed in; mode 1 uses the uniform prior.
            If cmbDist.Text = "2項分布" And cmbPreDist1.Text = "ベータ分布" Then

                rc = calc_ratioGibbs(0)
                If rc = 1 Then
                    GoTo ErrorHandler
                End If


            ElseIf cmbDist.Text = "2項分布" And cmbPreDist1.Text = "一様分布" Then

                rc = calc_ratioGibbs(1)
                If rc = 1 Then
                    GoTo ErrorHandler
                End If

            End If
        End If

        '出力
        g_resgridrow = gb_param.use
        g_resgridcol = 1
        ' Rows run from 0 to use and columns from 0 to 1. Row 0 is the header and column 0 holds
        ' the draw number.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "事後データ"

        For ii = 0 To gb_param.use - 1
            g_resgriddata(ii + 1, 0) = Format(ii + 1, "")
            g_resgriddata(ii + 1, 1) = rdata(ii, 0)
        Next


        If gb_method = 3 Then
            g_resgridcaption = "ベイズ推定結果（自然共役分布法）"
        ElseIf gb_method = 1 Then
            g_resgridcaption = "ベイズ推定結果（MH法）"
        End If


        'フォームが表示されていない場合、表示
        If Not IsNothing(g_frmResultGrid) Then
            ' Any open result grid is disposed first so only one exists; the new grid is created
            ' after the globals are filled.
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")


        Exit Sub
ErrorHandler:

        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    ''' <summary>
    ''' Replaces any open sampler settings form with a fresh one.
    ''' </summary>
    Private Sub cmdBSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBSet.Click

        'フォームが表示されていない場合、表示
        If Not IsNothing(g_frmBayesSet) Then
            g_frmBayesSet.Dispose()
        End If

        g_frmBayesSet = New frmBayesSet

    End Sub

    ''' <summary>
    ''' Builds the exact posterior density for plotting. The unnormalised product is integrated over
    ''' 0 to 1 by the midpoint rule with 1000 slices, each evaluated at its centre (0.0005, 0.0015,
    ''' and so on), and the result av divides the product in gsdist. Example: n = 10, r = 3 with a
    ''' uniform prior integrates x^3(1-x)^7, whose value is 1/1320 ≈ 0.000758, so the density is
    ''' that product times about 1320. Returns 0 or 1 like the other calc_ratio methods.
    ''' </summary>
    Private Function calc_ratioDist(ByVal fdist As String, ByVal gdist As String) As Integer

        On Error GoTo ErrorHandler


        Dim ii As Integer, i As Integer, jj As Integer
        Dim nr As Integer
        Dim nother As Integer
        Dim ndata1 As Integer
        Dim expr As String
        Dim dname() As String
        Dim dparam() As Double
        Dim s_var(0) As String
        Dim s_val(0) As Double


        nother = 0
        For ii = 0 To gs_cat(0) - 1
            If gs_catname(0, ii) = DelSpace(txtSelCat.Text) Then
                nr = nr + gs_catdata(ii, 0)
            Else
                nother = nother + gs_catdata(ii, 0)

            End If
        Next

        ndata1 = nr + nother

        expr = "(" & fdist & ")*(" & gdist & ")"
        ' gsdist keeps the lower-case names because it is copied before set_expr changes expr. Its
        ' names are filled in later with change_string.
        gsdist = expr & "/av"

        ReDim dname(2)
        ReDim dparam(2)

        dname(0) = "N"
        dname(1) = "R"
        dname(2) = "AV"

        ' AV is listed, but set_param is given a count of 2, so only N and R go into expr. av is
        ' written only into gsdist.
        dparam(0) = ndata1
        dparam(1) = nr


        expr = set_expr(expr)
        expr = set_param(expr, 2, dname, dparam)

        Dim x1 As Double, x2 As Double
        Dim d As Double
        Dim mes As Integer
        Dim xdx As Double                   '刻み幅
        Dim fx As Double
        Dim av As Double

        x1 = 0#                         '積分範囲の下限
        x2 = 1#                         '積分範囲の上限
        mes = 1000                      '分割数
        xdx = (x2 - x1) / mes           '刻み幅
        s_var(0) = "X1"

        av = 0

        For ii = 0 To mes - 1
            d = x1 + xdx * (ii + 0.5)
            s_val(0) = d
            ' The substituted text goes straight to valexp and is not assigned back to expr, so
            ' each step starts again from the expression with X1 unset.
            fx = valexp(0, set_param(expr, 1, s_var, s_val))
            av = av + fx * xdx

        Next

        dparam(2) = av
        gsdist = change_string(gsdist, "n", Format(dparam(0), ""))
        gsdist = change_string(gsdist, "r", Format(dparam(1), ""))
        gsdist = change_string(gsdist, "av", Format(dparam(2), ""))

        ' Renames the variable to x, the name left in the text handed to frmFunc.
        gsdist = change_string(gsdist, "x1", "x")

        calc_ratioDist = 0
        Exit Function
ErrorHandler:
        ' Main.vb内で定義
        calc_ratioDist = 1
        g_message = "比率のグラフの描画に問題があります。(calc_ratioDist)"

        Exit Function

    End Function


    ''' <summary>
    ''' Draws a histogram of the posterior draws. The data and sampling steps match cmdEst1_Click;
    ''' then set_freq_bayes bins a copy of column 0. The bins go to g_resgraphdata rows 1 to the bin
    ''' count, with the lower edge in column 0 and the count in column 1.
    ''' </summary>
    Private Sub cmdMHistgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHistgram.Click
        On Error GoTo ErrorHandler
        Dim i As Integer, ii As Integer, jj As Integer, k As Integer
        Dim rc As Integer
        Dim dmin As Double, dmax As Double
        Dim dstr As String
        Dim data(,) As Double
        Dim dmode As Integer

        g_message = "ヒストグラムの描画に問題があります。"


        If rdbData1.Checked Then
            '変数の選択チェック
            If g_colnumber(g_currentpage) = 1 Then
                ReDim gs_pvardata(0)
                gs_pvarnumber = 1
                gs_pvardata(0) = 1
            Else
                If gs_pvarnumber <> 1 Then
                    g_message = "変数を１つ選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If

            dmode = 4
            rc = stat_makedata(dmode)

            If rc = 1 Then
                GoTo ErrorHandler
            End If

            'カテゴリーの選択（すべて）
            dmode = 0
            k = 1
            rc = stat_setcategory(dmode, k)

            If rc = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf rdbData2.Checked Then

            rc = make_sumdata()

            If rc = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf rdbData3.Checked Then

            ReDim gs_cat(0)
            ReDim gs_catdata(1, 0)
            ReDim gs_catname(0, 1)

            gs_cat(0) = 2

            gs_catdata(0, 0) = Val(txtG1.Text)
            gs_catdata(1, 0) = Val(txtG2.Text)

            gs_catname(0, 0) = "1"
            gs_catname(0, 1) = "2"

        End If

        Rnd(-1)
        If gb_auto Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(CDbl(gb_seed))
        End If


        If gb_method = 1 Then

            '分布の設定
            rc = get_fgdist()
            If rc = 1 Then
                GoTo ErrorHandler
            End If

            If cmbDist.Text = "2項分布" Then
                'MH法による計算
                rc = calc_ratioMH(fdist, gdist)
                If rc = 1 Then
                    GoTo ErrorHandler
                End If
            End If

        ElseIf gb_method = 2 Then

            g_message = "離散の場合、HM法は使えません。"
            GoTo ErrorHandler

        ElseIf gb_method = 3 Then

            If cmbDist.Text = "2項分布" And cmbPreDist1.Text = "ベータ分布" Then

                rc = calc_ratioGibbs(0)
                If rc = 1 Then
                    GoTo ErrorHandler
                End If


            ElseIf cmbDist.Text = "2項分布" And cmbPreDist1.Text = "一様分布" Then

                rc = calc_ratioGibbs(1)
                If rc = 1 Then
                    GoTo ErrorHandler
                End If

            End If
        End If

        ' Copies column 0 into an array shaped use by 1, the layout set_freq_bayes reads.
        ReDim data(gb_param.use - 1, 0)

        For ii = 0 To gb_param.use - 1
            data(ii, 0) = rdata(ii, 0)
        Next
        rc = set_freq_bayes(gb_param.use, 1, data)


        If rc = 1 Then
            GoTo ErrorHandler
        End If
        g_resgraphcaption = "ヒストグラム "
        g_graphtype = 4


        g_resgraphrow = s_fdiv(0)
        g_resgraphcol = 1

        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        dmax = s_finit(0) + s_fdx(0) * g_resgraphrow
        If dmax > 100 Then
            dstr = "0"
        ElseIf dmax > 10 Then
            dstr = "0.0"
        ElseIf dmax > 1 Then
            dstr = "0.00"
        Else
            dstr = "0.000"
        End If
        For ii = 0 To g_resgraphrow - 1

            ' Bin ii runs from s_finit + ii * s_fdx up to the next edge; only its lower edge and
            ' count go into the graph data.
            dmin = s_finit(0) + s_fdx(0) * ii
            dmax = s_finit(0) + s_fdx(0) * (ii + 1)

            g_resgraphdata(ii + 1, 0) = dmin
            g_resgraphdata(ii + 1, 1) = s_fdata(ii, 0, 0)


        Next

        g_diststr = ""
        ReDim gs_no(0)

        ' The number of draws is handed over in gs_no(0), with g_diststr emptied beforehand.
        gs_no(0) = gb_param.use
        '描画ルーチンを呼ぶ       

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If

        ' The graph settings are assigned before Refresh so the repaint that follows uses them.
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_seldist = 2
        g_frmResultGraph.graph_dist = 1
        g_frmResultGraph.pctGraph.Refresh()

        Exit Sub
ErrorHandler:

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Bins the first nc values of column 0 of data into equal-width bins. The automatic scale
    ''' comes from stat_histscale through gs_init, gs_end and gs_ndiv, and a user-entered start and
    ''' width override it. A value is counted when lower &lt;= x &lt; upper, with both edges scaled
    ''' by 1 - g_err0; the count goes to s_fdata(ii, 0, 0) and its percentage of nc to s_fdata(ii,
    ''' 0, 1). Only dmode 1 does any binning. The local ndata hides the field of the same name.
    ''' </summary>
    Private Function set_freq_bayes(ByVal nc As Integer, ByVal dmode As Integer, ByVal data(,) As Double) As Integer

        On Error GoTo ErrorHandler


        'カテゴリー分析用        
        Dim eps As Double
        Dim max1 As Double
        Dim min1 As Double
        Dim dif1 As Double
        Dim cut1 As Double              '隣接点

        Dim curg As Integer
        Dim ivar As Integer
        Dim ii As Integer, i As Integer
        Dim k As Integer
        Dim ndata As Integer

        Dim rc As Integer

        Dim x1(1) As Double
        Dim x2(1) As Double
        Dim x3(1) As Double
        Dim x4(1) As Double
        Dim fdx(1) As Double
        Dim fdiv(1) As Integer
        Dim nrecode As Integer

        If dmode = 1 Then
            nrecode = nc

            max1 = data(0, 0)
            min1 = data(0, 0)

            For i = 0 To nrecode - 1

                If max1 < data(i, 0) Then
                    max1 = data(i, 0)
                End If

                If min1 > data(i, 0) Then
                    min1 = data(i, 0)
                End If

            Next

            rc = stat_histscale(min1, max1, nrecode)
            If rc = 1 Then

                GoTo ErrorHandler
            End If

            x4(0) = gs_init
            x3(0) = gs_end
            fdiv(0) = gs_ndiv

            fdiv(1) = 1
            fdx(0) = (x3(0) - x4(0)) / fdiv(0)

            ' An entered start and positive width replace the automatic scale. With no end entered,
            ' the data maximum sets the last bin.
            If txtXInit.Text <> "" And txtXDiv.Text <> "" And Val(txtXDiv.Text) > 0 Then
                x4(0) = Val(txtXInit.Text)
                fdx(0) = Val(txtXDiv.Text)

                If txtXEnd.Text <> "" Then
                    max1 = Val(txtXEnd.Text)
                End If
                fdiv(0) = 0
                x3(0) = x4(0)

                ' Example: start 0, width 0.05 and a largest value of 0.62 step the end to 0.65,
                ' giving 13 bins. The 0.000001 margin absorbs rounding from the repeated addition.
                Do While x3(0) < max1 - 0.000001
                    x3(0) = x3(0) + fdx(0)
                    fdiv(0) = fdiv(0) + 1
                Loop

            End If


        End If

        ' In the third index, 0 holds the count and 1 the percentage.
        ReDim s_fdata(fdiv(0) - 1, fdiv(1) - 1, 1)
        '度数分布

        'ヒストグラム計算部        
        If dmode = 1 Then

            For ii = 0 To fdiv(0) - 1

                s_fdata(ii, 0, 0) = 0#

                x2(0) = (x4(0) + fdx(0) * ii) * (1 - g_err0)
                x1(0) = (x4(0) + fdx(0) * (ii + 1)) * (1 - g_err0)


                For ivar = 0 To nrecode - 1

                    If data(ivar, 0) >= x2(0) And data(ivar, 0) < x1(0) Then
                        s_fdata(ii, 0, 0) = s_fdata(ii, 0, 0) + 1
                    End If


                Next

                ' Values outside every bin are not counted but still stay in the divisor.
                s_fdata(ii, 0, 1) = s_fdata(ii, 0, 0) / nrecode * 100

            Next

        End If

        ' Saves the scale for the caller; dmode 1 copies only index 0.
        For ii = 0 To dmode - 1
            s_fdx(ii) = fdx(ii)
            s_fdiv(ii) = fdiv(ii)
            s_finit(ii) = x4(ii)

        Next


        set_freq_bayes = 0
        Exit Function
ErrorHandler:
        ' Main.vb内で定義
        set_freq_bayes = 1
        g_message = "度数の集計に問題があります。(set_freq_bayes)"

        Exit Function

    End Function


    ''' <summary>
    ''' Shows the exact posterior density. It builds the category counts as the other buttons do,
    ''' gets the expression strings, has calc_ratioDist normalise the product, and opens frmFunc
    ''' with that text over x from 0 to 1 with 0.1 in txtMesx. No draws are used, so gb_method has
    ''' no effect here.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo ErrorHandler
        Dim i As Integer, ii As Integer, jj As Integer, k As Integer
        Dim rc As Integer

        g_message = "密度関数の表示に問題があります。"


        If rdbData1.Checked Then
            '変数の選択チェック
            If g_colnumber(g_currentpage) = 1 Then
                ReDim gs_pvardata(0)
                gs_pvarnumber = 1
                gs_pvardata(0) = 1
            Else
                If gs_pvarnumber <> 1 Then
                    g_message = "変数を１つ選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If

            k = 4
            rc = stat_makedata(k)

            If rc = 1 Then
                GoTo ErrorHandler
            End If

            'カテゴリーの選択（すべて）
            k = 0
            ii = 1
            rc = stat_setcategory(k, ii)

            If rc = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf rdbData2.Checked Then

            rc = make_sumdata()

            If rc = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf rdbData3.Checked Then

            ReDim gs_cat(0)
            ReDim gs_catdata(1, 0)
            ReDim gs_catname(0, 1)

            gs_cat(0) = 2

            gs_catdata(0, 0) = Val(txtG1.Text)
            gs_catdata(1, 0) = Val(txtG2.Text)

            gs_catname(0, 0) = "1"
            gs_catname(0, 1) = "2"

        End If

        Rnd(-1)
        If gb_auto Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(CDbl(gb_seed))
        End If


        '分布の設定
        rc = get_fgdist()
        If rc = 1 Then
            GoTo ErrorHandler
        End If

        If cmbDist.Text = "2項分布" Then
            rc = calc_ratioDist(fdist, gdist)
            If rc = 1 Then
                GoTo ErrorHandler
            End If
            If Not IsNothing(g_frmFunc) Then
                g_frmFunc.Dispose()
            End If


            g_frmFunc = New frmFunc

            g_frmFunc.txtFunc.Text = gsdist
            g_frmFunc.txtMinx.Text = "0"
            g_frmFunc.txtMaxx.Text = "1"
            g_frmFunc.txtMesx.Text = "0.1"

        End If


        Exit Sub
ErrorHandler:

        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Choosing the Beta prior shows its parameter boxes and resets both to 2, discarding typed
    ''' values. The uniform prior hides them, since calc_ratioGibbs mode 1 and get_fgdist do not
    ''' read them.
    ''' </summary>
    Private Sub cmbPreDist1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPreDist1.SelectedIndexChanged
        'dist1選択時の動作
        If cmbPreDist1.Text = "ベータ分布" Then
            lblPrePar11.Visible = True
            lblPrePar12.Visible = True
            txtPrePar11.Visible = True
            txtPrePar12.Visible = True
            lblPrePar11.Text = "a>0"
            lblPrePar12.Text = "b>0"
            txtPrePar11.Text = "2"
            txtPrePar12.Text = "2"
        ElseIf cmbPreDist1.Text = "一様分布" Then
            lblPrePar11.Visible = False
            lblPrePar12.Visible = False
            txtPrePar11.Visible = False
            txtPrePar12.Visible = False

        End If

    End Sub
    ''' <summary>
    ''' Reads a one-row or one-column frequency table from the current sheet into the category
    ''' tables. Data cells start at grid index 1, and index 0 holds labels. When rows &gt;= columns
    ''' the counts are read down column 1; otherwise they are read across row 1. Example: a 3 by 1
    ''' table reads rows 1 to 3 of column 1 as three categories. Returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function make_sumdata() As Integer
        'データの作成(分割表からのデータ)

        On Error GoTo ErrorHandler

        ReDim gs_cat(0)
        Dim rc As Integer, jj As Integer, ii As Integer

        Dim gnumber As Integer
        Dim vnumber As Integer

        gnumber = g_rownumber(g_currentpage)
        vnumber = g_colnumber(g_currentpage)

        'カテゴリのある変数だけのデータを取り出す（データは行データで格納）
        If gnumber >= vnumber Then

            gs_cat(0) = gnumber
            ReDim gs_catdata(gs_cat(0) - 1, 0)

            For ii = 1 To gs_cat(0)

                gs_catdata(ii - 1, 0) = g_grid(g_currentpage, ii, 1)

            Next

        Else
            gs_cat(0) = vnumber
            ReDim gs_catdata(gs_cat(0) - 1, 0)
            For ii = 1 To gs_cat(0)
                gs_catdata(ii - 1, 0) = g_grid(g_currentpage, 1, ii)
            Next

        End If


        'カテゴリー名を入れる

        ReDim gs_catname(0, gs_cat(0) - 1)

        'データ数だけ繰り返し
        For ii = 0 To gs_cat(0) - 1
            ' Row labels from column 0 become category names, or column labels from row 0 when
            ' the table is read across row 1. An empty label falls back to the 1-based number.
            If gnumber < vnumber Then
                If CStr(g_grid(g_currentpage, 0, ii + 1)) <> "" Then
                    gs_catname(0, ii) = g_grid(g_currentpage, 0, ii + 1)
                Else
                    gs_catname(0, ii) = Format(ii + 1, "")
                End If
            ElseIf CStr(g_grid(g_currentpage, ii + 1, 0)) <> "" Then
                gs_catname(0, ii) = g_grid(g_currentpage, ii + 1, 0)
            Else
                gs_catname(0, ii) = Format(ii + 1, "")
            End If
        Next

        make_sumdata = 0
        Exit Function
ErrorHandler:
        ' Main.vb内で定義
        make_sumdata = 1
        g_message = "分割表からのデータ読み込みに問題があります。(make_sumdata)"
    End Function

    ''' <summary>
    ''' Writes the likelihood and prior as text for the expression code, with x1 as the proportion
    ''' and r and n as placeholders. The Beta prior text gets the typed a and b in parentheses, so
    ''' an entry such as 1/2 stays one term; the uniform prior is the constant 1. Any other combo
    ''' text leaves the string empty.
    ''' </summary>
    Private Function get_fgdist() As Integer

        On Error GoTo ErrorHandler

        fdist = ""
        gdist = ""

        If cmbDist.Text = "2項分布" Then
            fdist = "x1^r*(1-x1)^(n-r)"

        End If

        If cmbPreDist1.Text = "ベータ分布" Then
            gdist = "x1^(p11-1)*(1-x1)^(p12-1)*theta(x1)*theta(1-x1)"
            gdist = change_string(gdist, "p11", "(" & txtPrePar11.Text & ")")
            gdist = change_string(gdist, "p12", "(" & txtPrePar12.Text & ")")

        ElseIf cmbPreDist1.Text = "一様分布" Then
            gdist = "1"
        End If

        get_fgdist = 0
        Exit Function
ErrorHandler:
        ' Main.vb内で定義
        get_fgdist = 1
        g_message = "密度関数の設定に問題があります。(get_fgdist)"

    End Function

    ''' <summary>
    ''' Main estimate. It fills the category tables from the chosen source and samples by the
    ''' selected method. It then summarises rdata column 0 into the grid: count, observed
    ''' proportion, posterior mean, median, standard deviation, two tail bounds, and either the
    ''' conjugate mean or the acceptance rate.
    ''' </summary>
    Private Sub cmdEst1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEst1.Click


        On Error GoTo ErrorHandler
        Dim i As Integer, ii As Integer, jj As Integer, k As Integer
        Dim ipostvar11 As Double
        Dim ipostvar12 As Double
        Dim ipostvar21 As Double
        Dim ipostvar22 As Double
        Dim iprevar11 As Double
        Dim iprevar12 As Double
        Dim iprevar21 As Double
        Dim iprevar22 As Double
        Dim rc As Integer
        Dim isevar1 As Double
        Dim isevar2 As Double

        Dim mean As Double
        Dim devh1mh1 As Double
        Dim devh1mh2 As Double
        Dim median1 As Double

        Dim par As Double

        Dim pdata1() As Integer
        Dim pdata2() As Double

        g_message = "ベイズ推定に問題があります。"

        If rdbData1.Checked Then
            '変数の選択チェック
            If g_colnumber(g_currentpage) = 1 Then
                ReDim gs_pvardata(0)
                gs_pvarnumber = 1
                gs_pvardata(0) = 1
            Else
                If gs_pvarnumber <> 1 Then
                    g_message = "変数を１つ選んで下さい。"
                    GoTo ErrorHandler
                End If
            End If

            k = 4
            rc = stat_makedata(k)

            If rc = 1 Then
                GoTo ErrorHandler
            End If

            'カテゴリーの選択（すべて）
            k = 0
            ii = 1
            rc = stat_setcategory(k, ii)

            If rc = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf rdbData2.Checked Then

            rc = make_sumdata()

            If rc = 1 Then
                GoTo ErrorHandler
            End If
        ElseIf rdbData3.Checked Then

            ReDim gs_cat(0)
            ReDim gs_catdata(1, 0)
            ReDim gs_catname(0, 1)

            gs_cat(0) = 2

            gs_catdata(0, 0) = Val(txtG1.Text)
            gs_catdata(1, 0) = Val(txtG2.Text)

            gs_catname(0, 0) = "1"
            gs_catname(0, 1) = "2"

        End If

        Rnd(-1)
        If gb_auto Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(CDbl(gb_seed))
        End If


        If gb_method = 1 Then
            '分布の設定
            rc = get_fgdist()
            If rc = 1 Then
                GoTo ErrorHandler
            End If

            If cmbDist.Text = "2項分布" Then
                'MH法による計算
                rc = calc_ratioMH(fdist, gdist)
                If rc = 1 Then
                    GoTo ErrorHandler
                End If
            End If

        ElseIf gb_method = 2 Then

            g_message = "離散の場合、HM法は使えません。"
            GoTo ErrorHandler

        ElseIf gb_method = 3 Then

            If cmbDist.Text = "2項分布" And cmbPreDist1.Text = "ベータ分布" Then

                rc = calc_ratioGibbs(0)
                If rc = 1 Then
                    GoTo ErrorHandler
                End If


            ElseIf cmbDist.Text = "2項分布" And cmbPreDist1.Text = "一様分布" Then

                rc = calc_ratioGibbs(1)
                If rc = 1 Then
                    GoTo ErrorHandler
                End If

            End If

        End If

        Dim meansum As Double
        Dim vsum As Double

        meansum = 0
        vsum = 0
        '平均値、分散の計算
        'mean
        For ii = 0 To gb_param.use - 1

            meansum = meansum + rdata(ii, 0)
            vsum = vsum + rdata(ii, 0) ^ 2

        Next

        mean = meansum / gb_param.use
        ' Population variance computed as the mean of squares minus the squared mean; its square
        ' root is shown as the posterior standard deviation.
        devh1mh1 = vsum / gb_param.use - mean ^ 2

        '中央値の計算

        ReDim pdata1(gb_param.use - 1)
        ReDim pdata2(gb_param.use - 1)


        For ii = 0 To gb_param.use - 1

            pdata1(ii) = ii
            pdata2(ii) = rdata(ii, 0)

        Next

        ' Sorts pdata2, with pdata1 carrying the original positions along. The median and tail
        ' picks below treat the result as ascending.
        rc = quick_sort2(0, gb_param.use - 1, pdata2, pdata1)
        If rc = 1 Then

            GoTo ErrorHandler
        End If
        ' Example: use = 1000 is even, so the median is the mean of sorted draws 499 and 500; use
        ' = 999 would take draw 499.
        If gb_param.use Mod 2 = 1 Then
            median1 = pdata2(CInt((gb_param.use - 1) / 2))
        Else
            median1 = (pdata2(CInt(gb_param.use / 2)) + pdata2(CInt(gb_param.use / 2 - 1))) / 2
        End If

        ' The entered value is a two-sided percentage: 5 gives 0.025 in each tail. With use = 1000
        ' the bounds are the sorted draws at index 25 and 974. An entry of 0 gives the smallest
        ' and largest draws.
        par = Val(txtProb.Text) / 200
        devh1mh2 = pdata2(Int(gb_param.use * par))
        isevar1 = pdata2(gb_param.use - 1 - Int(gb_param.use * par))

        '出力


        g_resgridrow = 8
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(1, 0) = "データ数"
        g_resgriddata(1, 1) = Format(ndata, "")


        g_resgriddata(2, 0) = "データ比率"
        ' nr1 and ndata are integers, but / yields a Double, so the proportion is not truncated.
        g_resgriddata(2, 1) = nr1 / ndata


        g_resgriddata(3, 0) = "事後平均比率"
        g_resgriddata(3, 1) = mean

        g_resgriddata(4, 0) = "事後中央値"
        g_resgriddata(4, 1) = median1


        g_resgriddata(5, 0) = "事後標準偏差"
        g_resgriddata(5, 1) = devh1mh1 ^ 0.5

        g_resgriddata(6, 0) = "下側" & Format(par * 100, "") & "%"
        g_resgriddata(6, 1) = devh1mh2

        g_resgriddata(7, 0) = "上側" & Format(par * 100, "") & "%"
        g_resgriddata(7, 1) = isevar1


        ' Conjugate runs show the exact posterior mean; MH runs show the acceptance rate instead.
        If gb_method = 3 Then
            g_resgriddata(8, 0) = "理論比率"
            g_resgriddata(8, 1) = Format(betam1, "0.0000")
        Else
            g_resgriddata(8, 0) = "平均採択率"
            g_resgriddata(8, 1) = Format(accept, "0.0%")
        End If

        If gb_method = 3 Then
            g_resgridcaption = "ベイズ推定結果（自然共役分布法）"
        Else
            g_resgridcaption = "ベイズ推定結果（MH法）"
        End If

        'フォームが表示されていない場合、表示
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(2, 1, 7, 1, "0.000")


        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub


    ''' <summary>
    ''' Replaces any open frmDataOutput with a new one.
    ''' </summary>
    Private Sub cmdDistGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDistGraph.Click

        'フォームが表示されていない場合、表示
        If Not IsNothing(g_frmDataOutput) Then
            g_frmDataOutput.Dispose()
        End If

        g_frmDataOutput = New frmDataOutput
    End Sub

End Class
