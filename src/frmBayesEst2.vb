' Estimates the posterior mean and variance of normally distributed measurements by Bayesian
' methods. The input is either a selected data variable or a typed count, mean and variance. Each
' button handler fills ndata/par1/par2, reseeds the random generator, and calls set_dist to build
' likelihood and prior expression strings in fdist/gdist/hdist. It then hands them to calc_est1
' for sampling or to calc_dist1 for a numerically normalised density plot. Samples land in rdata
' and summaries in aftermean/aftervar, which the handlers publish to shared grid or graph forms
' through global variables; calc_norm1 and calc_gibbs1 are closed-form and Gibbs alternatives that
' write the same fields. Option Compare Text makes every combo-text comparison case-insensitive.
Option Compare Text

Imports System.Math

Public Class frmBayesEst2

    ''' <summary>
    ''' raband is the number of leading draws discarded as burn-in and ruse the number kept, so
    ''' rdata always has ruse rows.
    ''' </summary>
    Private raband As Integer
    Private ruse As Integer
    ''' <summary>
    ''' rdata holds one draw per row: column 0 the mean, column 1 the variance (only column 0 when
    ''' the variance is fixed).
    ''' </summary>
    Private rdata(,) As Double
    ''' <summary>
    ''' Rate returned by the sampler and shown as a percentage; -1 signals that sampling failed.
    ''' </summary>
    Private accept As Double
    ''' <summary>
    ''' Normalised joint density text built by calc_dist1 for the 3D plot, with parameters already
    ''' substituted.
    ''' </summary>
    Private gsdist As String

    ''' <summary>
    ''' Data count, mean and population variance, filled by each handler before set_dist and
    ''' substituted for N, MEAN and VAR in the expressions.
    ''' </summary>
    Private ndata As Integer
    Private spar1, spar2 As String
    Private par1, par2 As Double

    ''' <summary>
    ''' Histogram layout written by set_freq_bayes per dimension: first bin edge, bin width and bin
    ''' count; only index 0 is set in mode 1.
    ''' </summary>
    Dim s_finit(1) As Double
    Dim s_fdx(1) As Double
    Dim s_fdiv(1) As Integer
    Dim s_maxdiv As Integer
    ''' <summary>
    ''' s_fdata(bin, bin2, 0) is the count in a bin and (…, 1) its percentage of all draws.
    ''' </summary>
    Dim s_fdata(,,) As Double

    Dim nr1 As Integer
    Dim nr2 As Integer
    Dim betam1 As Double
    Dim betav1 As Double
    Dim betam2 As Double
    Dim betav2 As Double
    ''' <summary>
    ''' Posterior summaries written by whichever calc routine ran last and read by the result grid.
    ''' </summary>
    Dim aftermean As Double
    Dim aftervar As Double
    ''' <summary>
    ''' Likelihood, mean-prior and variance-prior expressions from set_dist, in x1 (mean) and x2
    ''' (variance).
    ''' </summary>
    Dim fdist, gdist, hdist As String

    ''' <summary>
    ''' The constructor also shows the form as an MDI child, so callers only need New.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' Clearing the global reference lets the next open create a fresh instance instead of touching
    ''' a disposed one.
    ''' </summary>
    Private Sub frmBayesEst2_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmBayesEst2 = Nothing
    End Sub

    ''' <summary>
    ''' Places the form 25 px from the top and right of the parent, then fills the combos with the
    ''' choices set_dist recognises.
    ''' </summary>
    Private Sub frmBayesEst2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 25
        Left = g_frmMDIAnalysis.Width - Width - 25

        cmbDist.Items.Clear()
        cmbDist.Items.Add("正規分布")
        cmbDist.Text = "正規分布"

        cmbPreDist1.Items.Clear()
        cmbPreDist1.Items.Add("正規分布")
        cmbPreDist1.Items.Add("一様分布")
        cmbPreDist1.Items.Add("確定")
        cmbPreDist1.Text = "正規分布"

        cmbPreDist2.Items.Clear()
        cmbPreDist2.Items.Add("確定")
        cmbPreDist2.Items.Add("逆ガンマ分布")
        cmbPreDist2.Items.Add("ガンマ分布")
        cmbPreDist2.Items.Add("一様分布")
        cmbPreDist2.Text = "逆ガンマ分布"
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()
    End Sub

    ''' <summary>
    ''' Disposes any open Bayes settings form first so the global only ever points at one instance.
    ''' </summary>
    Private Sub cmdBSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBSet.Click
        If Not IsNothing(g_frmBayesSet) Then g_frmBayesSet.Dispose()
        g_frmBayesSet = New frmBayesSet
    End Sub

    ''' <summary>
    ''' Conjugate normal prior on the mean with known variance. Posterior precision is n/σ² + 1/τ²,
    ''' and the posterior mean is the precision-weighted average of the data mean and the prior
    ''' mean. Example: n=10, mean 6, σ²=4, prior mean 5, τ²=16 gives precisions 2.5 and 0.0625, so
    ''' the variance is 1/2.5625≈0.390 and the mean is (15+0.3125)/2.5625≈5.976.
    ''' </summary>
    Private Function calc_norm1() As Integer
        On Error GoTo L0
        Dim rtn As Integer
        Dim str(1) As String
        Dim vl(1) As Double
        Dim i As Integer
        Dim ecm As Integer

        ' No burn-in here, so draw i goes straight into row i.
        raband = 0
        ruse = gb_param.use
        ReDim rdata(0 To ruse - 1, 0 To 1)

        ecm = stat_mean()    '平均ルーチン
        If ecm >= 1 Then GoTo L0

        ndata = gs_no(0)
        par1 = gs_mean(0)           '測定データ平均
        par2 = gs_varp(0)           '測定データ分散

        Dim prem1, prem2, prem3 As Double
        Dim postv, postd As Double

        ' An empty variance box falls back to the sample variance, with a warning.
        If txtVPar11.Text = "" Then
            MsgBox("事前分布の分散の確定値が入力されていません。測定値の分散を利用します。", MsgBoxStyle.Exclamation)
            prem2 = par2
        Else
            prem2 = Mutil.valexp(0, Mutil.set_expr(txtVPar11.Text))
        End If
        prem1 = Mutil.valexp(0, Mutil.set_expr(txtMPar11.Text))

        ' A numeric box is used as the prior variance directly. Otherwise it is evaluated with X2
        ' bound to the known variance, so the default "4*x2" with σ²=4 gives τ²=16.
        If IsNumeric(txtMPar12.Text) = True Then
            prem3 = Mutil.valexp(0, Mutil.set_expr(txtMPar12.Text))
        Else
            Dim sexpr As String

            sexpr = Mutil.set_expr(txtMPar12.Text)
            str(0) = "X2"
            vl(0) = prem2
            sexpr = Mutil.set_param(sexpr, 1, str, vl)
            prem3 = Mutil.valexp(0, sexpr)
        End If

        postd = (ndata * par1 / prem2 + prem1 / prem3) / (ndata / prem2 + 1.0# / prem3)
        postv = 1.0# / (ndata / prem2 + 1.0# / prem3)

        ' With n>0 and positive variances the posterior variance is below the prior one. With
        ' ndata=0 the two are equal, so this returns 1.
        If postv >= prem3 Then
            g_message = "事前分布の分散の方が事後分布の分散より大きくなっています。(calc_norm1)"
            Return (1)
        End If

        ' Each row gets an independent draw from N(postd, √postv); column 1 just repeats the known
        ' posterior variance.
        For i = 0 To raband + ruse - 1
            rdata(i, 0) = Mutil.rand_norm(postd, postv ^ 0.5)
            rdata(i, 1) = postv
        Next i
        aftermean = postd
        aftervar = postv
        Return (0)
' Any runtime error or a failed stat_mean arrives here and returns 1 with a message.
L0:
        rtn = 1
        g_message = "平均と分散の推定に問題があります。(calc_norm1)"
        calc_norm1 = rtn
    End Function

    ''' <summary>
    ''' Gibbs sampler for a normal mean and variance under a normal–inverse-gamma prior. It
    ''' alternates a mean draw given the current variance with a variance draw given that mean.
    ''' </summary>
    Private Function calc_gibbs1() As Integer
        On Error GoTo L0

        Dim ecm As Integer
        Dim i As Integer

        ecm = stat_mean()   '平均ルーチン
        If ecm >= 1 Then GoTo L0

        ndata = gs_no(0)
        par1 = gs_mean(0)           '測定データ平均
        par2 = gs_varp(0)           '測定データ分散

        Dim vars, h1, h2, prem1, prem2, premn, premm As Double
        Dim postv, postd, postn, roundsh, roundse As Double
        Dim wmean, wvar As Double

        vars = 1.0#
        prem1 = Val(txtVPar11.Text)
        ' h1 is 2a and h2 is 2b/h1, so h1*h2 below restores 2b.
        h1 = 2.0 * prem1
        prem2 = Val(txtVPar12.Text)
        h2 = 2.0 * prem2 / h1
        premn = Val(txtMPar11.Text)
        premm = premn

        Dim str(0) As String
        Dim vl(0) As Double
        Dim sexpr As String

        ' The prior-variance expression is evaluated at X2=1 to get its multiplier, and prem2
        ' becomes the prior sample size κ0. For example, "4*x2" gives κ0=0.25.
        sexpr = Mutil.set_expr(txtMPar12.Text)
        str(0) = "X2"
        vl(0) = vars
        prem1 = Mutil.valexp(0, Mutil.set_param(sexpr, 1, str, vl))
        prem2 = vars / prem1

        raband = gb_param.aband
        ruse = gb_param.use
        ReDim rdata(0 To ruse - 1, 0 To 1)

        ' Posterior size κ0+n, degrees 2a+n, weighted mean, and scale 2b + n·s² +
        ' κ0·n/(κ0+n)·(mean−μ0)².
        postn = prem2 + ndata
        postv = h1 + ndata
        postd = (ndata * par1 + prem2 * premm) / (prem2 + ndata)
        roundsh = par2 * ndata
        roundse = h1 * h2 + roundsh + (prem2 * ndata) / (prem2 + ndata) * ((par1 - premm) ^ 2.0#)

        Dim meanx, meanx2 As Double

        meanx = 0.0#
        meanx2 = 0.0#

        Dim muh, sigh As Double

        ' Each mean draw has spread √(vars/postn), where vars is the previous variance draw (1 on
        ' the first pass). The inverse-gamma draw that follows uses shape (postv+1)/2 and a scale
        ' that grows with the mean's distance from postd.
        For i = 0 To raband + ruse - 1
            wmean = Mutil.rand_norm(postd, (vars / postn) ^ 0.5)

            muh = (postv + 1.0#) / 2.0#
            sigh = (roundse + postn * (wmean - postd) ^ 2) / 2.0#

            wvar = Mutil.rand_igamma(muh, sigh)

            ' Draws before raband are burn-in; kept draws are shifted down so row 0 is the first
            ' kept one.
            If i >= raband Then
                rdata(i - raband, 0) = wmean
                rdata(i - raband, 1) = wvar
                meanx = meanx + wmean
                meanx2 = meanx2 + wvar
            End If
            vars = wvar
        Next
        aftermean = meanx / ruse
        ' Averages σ²/postn over the kept draws, the conditional variance of the mean, rather than
        ' the plain average of variance draws.
        aftervar = meanx2 / ruse / postn
        Return (0)

L0:
        Dim rtn As Integer
        rtn = 1
        g_message = "平均と分散の推定に問題があります。(calc_gibbs1)"
        calc_gibbs1 = rtn
    End Function

    ''' <summary>
    ''' Multiplies the three expressions into one unnormalised joint density and substitutes N, MEAN
    ''' and VAR with ndata, par1 and par2 before sampling.
    ''' </summary>
    Private Function calc_est1(ByVal fdist As String, ByVal gdist As String, ByVal hdist As String) As Integer
        On Error GoTo L1
        Dim rtn As Integer
        Dim i As Integer

        Dim dist As String
        Dim str(2) As String
        Dim vl(2) As Double

        dist = "(" & fdist & ")*(" & gdist & ")*(" & hdist & ")"
        str(0) = "N" : str(1) = "MEAN" : str(2) = "VAR"
        vl(0) = ndata : vl(1) = par1 : vl(2) = par2
        dist = Mutil.set_expr(dist)
        dist = Mutil.set_param(dist, 3, str, vl)

        raband = gb_param.aband
        ruse = gb_param.use

        Dim sig_c As Double
        Dim sig_mu As Double

        ' Both step scales passed to the two-parameter sampler are taken from gb_param.sigma1.
        sig_c = gb_param.sigma1
        sig_mu = gb_param.sigma1

        ' With a fixed variance, set_dist has already put the typed value in place of x2, so only
        ' the mean is sampled. It uses one column and starts at the data mean.
        If cmbPreDist2.Text = "確定" Then
            ReDim rdata(0 To ruse - 1, 0 To 0)
            gb_param.init = par1
            accept = bayesMHrand1(dist, rdata, 1)
            If accept = -1.0# Then GoTo L1
            Dim w_var As Double
            w_var = 0.0#
            For i = 0 To ruse - 1
                w_var = w_var + rdata(i, 0)
            Next i
            aftermean = w_var / ruse
            ' The reported variance is the fixed typed value, not an estimate.
            aftervar = Val(txtVPar11.Text)
            Return 0
        Else
            ' Joint mean/variance sampling with raband burn-in and ruse kept rows; the results are
            ' the column averages.
            ReDim rdata(0 To ruse - 1, 0 To 1)
            accept = beyesMHrand2(dist, raband, ruse, rdata, par1, par2, sig_c, sig_mu)
            If accept = -1.0# Then Return (1)
            Dim w_mean, w_var As Double
            w_mean = 0.0#
            w_var = 0.0#
            For i = 0 To ruse - 1
                w_mean = w_mean + rdata(i, 0)
                w_var = w_var + rdata(i, 1)
            Next i
            aftermean = w_mean / ruse
            aftervar = w_var / ruse
            Return 0
        End If
L1:
        rtn = 1
        g_message = "平均と分散の推定に問題があります。(calc_est1)"
        Return (rtn)
    End Function

    Private Sub cmdDistGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDistGraph.Click
        If IsNothing(g_frmDataOutput) = False Then g_frmDataOutput.Dispose()
        g_frmDataOutput = New frmDataOutput
    End Sub

    ''' <summary>
    ''' Normalises the joint density numerically for plotting. It takes a midpoint sum over a
    ''' 200×200 grid with the mean in par1±4·sd and the variance in (0, 4·par2]. Example: par1=5 and
    ''' par2=4 give both steps as 0.08, and the first cell is centred at mean −2.96, variance 0.04;
    ''' midpoints keep the variance off zero.
    ''' </summary>
    Private Function calc_dist1(ByVal fdist As String, ByVal gdist As String, ByVal hdist As String) As Integer
        On Error GoTo L0
        Dim rtn As Integer
        Dim i, j As Integer

        Dim dist As String
        Dim str(3) As String
        Dim vl(3) As Double

        Dim str2(1) As String
        Dim vl2(1) As Double

        ' ndata, par1 and par2 come from the caller, from the data or as typed (集計から).
        dist = "(" & fdist & ")*(" & gdist & ")*(" & hdist & ")"
        ' gsdist keeps the raw text with "/av" appended because the normaliser is only known after
        ' the loop; its parameters, including AV, are substituted at the end.
        gsdist = dist & "/av"

        str(0) = "N" : str(1) = "MEAN" : str(2) = "VAR" : str(3) = "AV"
        vl(0) = ndata : vl(1) = par1 : vl(2) = par2

        dist = Mutil.set_expr(dist)
        ' A count of 3 substitutes only N, MEAN and VAR here; AV is filled later.
        dist = Mutil.set_param(dist, 3, str, vl)

        Dim y_min, y_max As Double
        Dim z_min, z_max As Double
        Dim int_c, int_d As Double
        Dim pdiv As Integer

        y_min = par1 - 4.0 * par2 ^ 0.5
        y_max = par1 + 4.0 * par2 ^ 0.5
        z_min = 0.0
        z_max = 4.0 * par2
        pdiv = 200
        int_c = (y_max - y_min) / pdiv
        int_d = (z_max - z_min) / pdiv

        str2(0) = "X1" : str2(1) = "X2"

        Dim mu, sig, rval As Double
        Dim sumval As Double = 0.0#

        For i = 0 To pdiv - 1
            For j = 0 To pdiv - 1
                mu = y_min + int_c * (i + 0.5)
                sig = z_min + int_d * (j + 0.5)
                vl2(0) = mu : vl2(1) = sig
                rval = Mutil.valexp(0, Mutil.set_param(dist, 2, str2, vl2))
                ' Each cell adds density × cell area, so sumval approximates the total integral
                ' used as AV.
                sumval = sumval + rval * int_c * int_d
            Next j
        Next i

        vl(3) = sumval
        gsdist = Mutil.set_expr(gsdist)
        gsdist = Mutil.set_param(gsdist, 4, str, vl)

        ' The spaced patterns match only standalone names, so X1 and X2 become the plotter's X and
        ' Y without touching longer names.
        gsdist = Mutil.set_string(gsdist, " X1 ", " X ")
        gsdist = Mutil.set_string(gsdist, " X2 ", " Y ")

        Return (0)
L0:
        rtn = 1
        g_message = "平均と分散のグラフの推定に問題があります。(calc_dist1)"
        calc_dist1 = rtn
    End Function

    ''' <summary>
    ''' Builds the expression strings by substituting placeholders with the typed box contents, each
    ''' wrapped in parentheses so any typed expression stays grouped. Selections it does not
    ''' recognise leave the matching string empty.
    ''' </summary>
    Private Function set_dist() As Integer

        On Error GoTo L0

        Dim tstr As String

        fdist = ""
        gdist = ""
        hdist = ""

        If cmbDist.Text = "正規分布" Then
            ' The normal likelihood is written through sufficient statistics: Σ(xi−x1)² = n·var +
            ' n·(mean−x1)², with constant factors dropped.
            fdist = "1/(x2^(n/2))*exp(-(n*(mean-x1)^2+n*var)/2/x2)+def(x2)"
        End If

        ' In the mean prior's variance, s2 or S2 is renamed x2, so the prior can scale with the
        ' variance being estimated. Constant factors are omitted because calc_dist1 normalises
        ' numerically.
        If (cmbPreDist1.Text) = "正規分布" Then
            tstr = txtMPar12.Text
            tstr = change_string(tstr, "s2", "x2")
            tstr = change_string(tstr, "S2", "x2")
            gdist = "1/(p12)^0.5*exp(-(x1-p11)^2/2/p12)"
            gdist = change_string(gdist, "p11", "(" & txtMPar11.Text & ")")
            gdist = change_string(gdist, "p12", "(" & tstr & ")")
        ElseIf (cmbPreDist1.Text) = "一様分布" Then
            gdist = "1*theta(x1-p11)*theta(p12-x1)"
            gdist = change_string(gdist, "p11", "(" & txtMPar11.Text & ")")
            gdist = change_string(gdist, "p12", "(" & txtMPar12.Text & ")")
        End If

        ' A fixed variance is written into both the likelihood and the mean prior, leaving an
        ' expression in x1 alone. calc_est1 then takes its one-dimensional branch.
        If cmbPreDist2.Text = "確定" Then
            fdist = change_string(fdist, "x2", "(" & txtVPar11.Text & ")")
            gdist = change_string(gdist, "x2", "(" & txtVPar11.Text & ")")
            hdist = "1"
        ElseIf (cmbPreDist2.Text) = "逆ガンマ分布" Then
            hdist = "1/(x2^(p21+1))*exp(-p22/x2)+def(x2)"
            hdist = change_string(hdist, "p21", "(" & txtVPar11.Text & ")")
            hdist = change_string(hdist, "p22", "(" & txtVPar12.Text & ")")
        ElseIf (cmbPreDist2.Text) = "ガンマ分布" Then
            ' Gamma density with shape a and scale b, including the gamma(a) normaliser.
            hdist = "(p22^(-p21)*x2^(p21-1)*exp(-x2/p22)/gamma(p21)+def(x2))"
            hdist = change_string(hdist, "p21", "(" & txtVPar11.Text & ")")
            hdist = change_string(hdist, "p22", "(" & txtVPar12.Text & ")")
        ElseIf (cmbPreDist2.Text) = "一様分布" Then
            hdist = "1*theta(x2-p21)*theta(p22-x2)"
            hdist = change_string(hdist, "p21", "(" & txtVPar11.Text & ")")
            hdist = change_string(hdist, "p22", "(" & txtVPar12.Text & ")")
        End If

        Return (0)
L0:
        g_message = "分布の設定に問題があります。(set_dist)"
        Return (1)
    End Function

    ''' <summary>
    ''' Runs the full estimate and shows it in the result grid. g_message is preset to a generic
    ''' text that any failing callee can overwrite before the jump to L1.
    ''' </summary>
    Private Sub cmdEst1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEst1.Click

        On Error GoTo L1
        Dim ercd As Integer
        Dim pnumber As Integer

        g_message = "計算に問題があります。"
        If rdbData2.Checked = True Then '参照先がデータの場合

            ' Data mode needs exactly one selected variable; its count, mean and population
            ' variance come from stat_mean.
            If gs_pvarnumber > 1 Then
                g_message = "変数を１つ選んで下さい。"
                GoTo L1
            End If

            Dim stp As Integer = 3
            ercd = stat_makedata(stp)
            If ercd = 1 Then GoTo L1

            ercd = stat_mean()   '平均ルーチン
            If ercd >= 1 Then GoTo L1

            ndata = gs_no(0)
            par1 = gs_mean(0)           '測定データ平均
            par2 = gs_varp(0)           '測定データ分散
        Else
            ndata = Val(txtNo.Text)           'データ数
            par1 = Val(txtMean.Text)           'データ平均
            par2 = Val(txtVarp.Text)
        End If

        ' Rnd(-1) followed by Randomize with a seed restarts the generator, so a fixed gb_seed
        ' repeats the same draws; gb_auto seeds from the timer instead.
        Rnd(-1)
        If gb_auto = True Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(gb_seed)
        End If

        ercd = set_dist()
        If ercd = 1 Then GoTo L1

        ercd = calc_est1(fdist, gdist, hdist)
        If ercd = 1 Then GoTo L1

        ' pnumber is never assigned, so it stays 0 and the grid is always filled. Rows 1–8 hold
        ' label and value pairs.
        If pnumber = 0 Then
            g_resgridrow = 8
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "データ数"
            g_resgriddata(1, 1) = Format(ndata, "")
            g_resgriddata(2, 0) = "データ平均値"
            g_resgriddata(2, 1) = Format(par1, "0.0000")
            g_resgriddata(3, 0) = "データ分散"
            g_resgriddata(3, 1) = Format(par2, "0.0000")
            g_resgriddata(4, 0) = "データ標準偏差"
            g_resgriddata(4, 1) = Format(par2 ^ 0.5, "0.0000")
            g_resgriddata(5, 0) = "事後分布平均値"
            g_resgriddata(5, 1) = Format(aftermean, "0.0000")
            g_resgriddata(6, 0) = "事後分布分散"
            g_resgriddata(6, 1) = Format(aftervar, "0.0000")
            g_resgriddata(7, 0) = "事後分布標準偏差"
            g_resgriddata(7, 1) = Format(aftervar ^ 0.5, "0.0000")
            g_resgriddata(8, 0) = "平均採択率"
            g_resgriddata(8, 1) = Format(accept, "0.00%")
        End If

        g_resgridcaption = "ベイズ推定結果"
        ' Only one result grid stays open; the new instance reads the g_resgrid globals.
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Same input and sampling steps as cmdEst1_Click, then a histogram of the kept mean draws
    ''' (rdata column 0).
    ''' </summary>
    Private Sub cmdMHistgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMHistgram.Click
        On Error GoTo L1
        Dim i As Integer
        Dim xd, x12 As Double                     'X表示用
        Dim ercd As Integer                         'エラーコード
        Dim xfmt As String                         'X表示用フォーマット
        Dim wksdata(,) As Double

        g_message = "ヒストグラムの描画に問題があります。"
        If rdbData2.Checked = True Then
            If gs_pvarnumber > 1 Then
                g_message = "変数を１つ選んで下さい。"
                GoTo L1
            End If
            Dim stp As Integer = 3
            ercd = stat_makedata(stp)
            If ercd = 1 Then GoTo L1

            ercd = stat_mean()   '平均分散最大最小

            If ercd >= 1 Then GoTo L1

            ndata = gs_no(0)
            par1 = gs_mean(0)           '測定データ平均
            par2 = gs_varp(0)           '測定データ分散
        Else
            ndata = Val(txtNo.Text)           'データ数
            par1 = Val(txtMean.Text)           'データ平均
            par2 = Val(txtVarp.Text)
        End If

        Rnd(-1)
        If gb_auto = True Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(gb_seed)
        End If

        ercd = set_dist()
        If ercd = 1 Then GoTo L1

        ercd = calc_est1(fdist, gdist, hdist)
        If ercd = 1 Then GoTo L1

        ReDim wksdata(0 To ruse - 1, 0 To 0)

        For i = 0 To ruse - 1
            wksdata(i, 0) = rdata(i, 0)
        Next i

        ercd = set_freq_bayes(ruse, 1, wksdata)
        If ercd = 1 Then GoTo L1

        g_resgraphcaption = "ヒストグラム "
        g_graphtype = 4
        g_resgraphrow = s_fdiv(0)
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        x12 = s_finit(0) + s_fdx(0) * g_resgraphrow
        If x12 > 100.0# Then
            xfmt = "0"
        ElseIf x12 > 10.0# Then
            xfmt = "0.0"
        ElseIf x12 > 1.0# Then
            xfmt = "0.00"
        Else
            xfmt = "0.000"
        End If

        ' Row i+1 holds bin i's left edge and its count. For example, a first edge of 4 and width
        ' 0.5 put 5.0 in row 3.
        For i = 0 To g_resgraphrow - 1
            xd = s_finit(0) + s_fdx(0) * i
            x12 = s_finit(0) + s_fdx(0) * (i + 1)
            g_resgraphdata(i + 1, 0) = xd
            g_resgraphdata(i + 1, 1) = s_fdata(i, 0, 0)
        Next i

        g_diststr = ""
        ' gs_no is overwritten with the number of draws for the graph form, so it no longer holds
        ' the data count until stat_mean runs again.
        ReDim gs_no(0 To 0)
        gs_no(0) = ruse

        If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_seldist = 2
        g_frmResultGraph.graph_dist = 1
        g_frmResultGraph.pctGraph.Refresh()
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Identical to the mean histogram but bins the variance draws from rdata column 1.
    ''' </summary>
    Private Sub cmdVHistgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVHistgram.Click
        On Error GoTo L1
        Dim i As Integer
        Dim xd, x12 As Double                     'X表示用
        Dim ercd As Integer                         'エラーコード
        Dim xfmt As String                         'X表示用フォーマット
        Dim wksdata(,) As Double

        g_message = "ヒストグラムの描画に問題があります。"
        If rdbData2.Checked = True Then
            If gs_pvarnumber > 1 Then
                g_message = "変数を１つ選んで下さい。"
                GoTo L1
            End If
            Dim stp As Integer = 3
            ercd = stat_makedata(stp)
            If ercd = 1 Then GoTo L1

            ercd = stat_mean()   '平均分散最大最小

            If ercd >= 1 Then GoTo L1

            ndata = gs_no(0)
            par1 = gs_mean(0)           '測定データ平均
            par2 = gs_varp(0)           '測定データ分散
        Else
            ndata = Val(txtNo.Text)           'データ数
            par1 = Val(txtMean.Text)           'データ平均
            par2 = Val(txtVarp.Text)
        End If

        Rnd(-1)
        If gb_auto = True Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(gb_seed)
        End If

        ercd = set_dist()
        If ercd = 1 Then GoTo L1

        ercd = calc_est1(fdist, gdist, hdist)
        If ercd = 1 Then GoTo L1

        ReDim wksdata(0 To ruse - 1, 0 To 0)

        For i = 0 To ruse - 1
            wksdata(i, 0) = rdata(i, 1)
        Next i

        ercd = set_freq_bayes(ruse, 1, wksdata)
        If ercd = 1 Then GoTo L1

        g_resgraphcaption = "ヒストグラム "
        g_graphtype = 4
        g_resgraphrow = s_fdiv(0)
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        x12 = s_finit(0) + s_fdx(0) * g_resgraphrow
        If x12 > 100.0# Then
            xfmt = "0"
        ElseIf x12 > 10.0# Then
            xfmt = "0.0"
        ElseIf x12 > 1.0# Then
            xfmt = "0.00"
        Else
            xfmt = "0.000"
        End If

        For i = 0 To g_resgraphrow - 1
            xd = s_finit(0) + s_fdx(0) * i
            x12 = s_finit(0) + s_fdx(0) * (i + 1)
            g_resgraphdata(i + 1, 0) = xd
            g_resgraphdata(i + 1, 1) = s_fdata(i, 0, 0)
        Next i

        g_diststr = ""
        ReDim gs_no(0 To 0)
        gs_no(0) = ruse

        If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_seldist = 2
        g_frmResultGraph.graph_dist = 1
        g_frmResultGraph.pctGraph.Refresh()
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Counts draws into bins; only mode 1 (one dimension) does anything. stat_histscale2 picks the
    ''' range and bin count through the gs_init, gs_end and gs_ndiv globals. The width is then
    ''' (end−start)/count; for example, 0..10 in 5 bins gives width 2.
    ''' </summary>
    Private Function set_freq_bayes(nc As Integer, dmode As Integer, data As Double(,)) As Integer
        On Error GoTo L1
        Dim x_short, val_min, val_max As Double
        Dim init(1), endp(1) As Double
        Dim i, j As Integer
        Dim ercd As Integer
        Dim m1(1), m2(1) As Double
        Dim ndiv(1) As Integer
        Dim divp(1) As Double

        If dmode = 1 Then
            val_max = data(0, 0)
            val_min = data(0, 0)
            For i = 0 To nc - 1
                If val_max < data(i, 0) Then val_max = data(i, 0)
                If val_min > data(i, 0) Then val_min = data(i, 0)
            Next
            ercd = stat_histscale2(val_min, val_max, nc, x_short)
            If ercd = 1 Then
                GoTo L1
            End If
            m2(0) = gs_init
            m1(0) = gs_end
            ndiv(0) = gs_ndiv
            ndiv(1) = 1
            divp(0) = (m1(0) - m2(0)) / ndiv(0)
        ElseIf dmode = 2 Then

        End If

        ReDim s_fdata(0 To ndiv(0) - 1, 0 To ndiv(1) - 1, 0 To 1)

        If dmode = 1 Then

            For i = 0 To ndiv(0) - 1

                s_fdata(i, 0, 0) = 0.0#
                ' Bins are half-open [start, end). Both edges are scaled by (1−g_err0), which
                ' moves them slightly toward zero.
                init(0) = (m2(0) + divp(0) * i) * (1.0# - Mutil.g_err0)
                endp(0) = (m2(0) + divp(0) * (i + 1)) * (1.0# - Mutil.g_err0)

                For j = 0 To nc - 1
                    If data(j, 0) >= init(0) And data(j, 0) < endp(0) Then
                        s_fdata(i, 0, 0) = s_fdata(i, 0, 0) + 1.0#
                    End If
                Next
                ' The percentage is relative to all nc draws, including any that fall outside
                ' every bin.
                s_fdata(i, 0, 1) = s_fdata(i, 0, 0) / nc * 100.0#
            Next
        ElseIf dmode = 2 Then

        End If

        ' Runs dmode times, so in mode 1 only index 0 of the s_ arrays is set.
        For i = 0 To dmode - 1
            s_fdx(i) = divp(i)
            s_fdiv(i) = ndiv(i)
            s_finit(i) = m2(i)
        Next
        Return (0)

L1:
        g_message = "度数の集計に問題があります。(set_freq_bayes)"
        set_freq_bayes = 1
    End Function

    ''' <summary>
    ''' Builds and normalises the joint density and opens it in the 3D function form; this is only
    ''' done for the normal likelihood.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo L1
        Dim ercd As Integer

        g_message = "密度関数の表示に問題があります。"
        If rdbData2.Checked = True Then
            If gs_pvarnumber > 1 Then
                g_message = "変数を１つ選んで下さい。"
                GoTo L1
            End If
            Dim stp As Integer = 3
            ercd = stat_makedata(stp)
            If ercd = 1 Then GoTo L1

            ercd = stat_mean()   '平均ルーチン
            If ercd >= 1 Then GoTo L1

            ndata = gs_no(0)
            par1 = gs_mean(0)           '測定データ平均
            par2 = gs_varp(0)           '測定データ分散
        Else
            ndata = Val(txtNo.Text)           'データ数
            par1 = Val(txtMean.Text)           'データ平均
            par2 = Val(txtVarp.Text)
        End If

        Rnd(-1)
        If gb_auto = True Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(gb_seed)
        End If

        ercd = set_dist()
        If ercd = 1 Then GoTo L1

        If cmbDist.Text = "正規分布" Then

            ercd = calc_dist1(fdist, gdist, hdist)
            If ercd = 1 Then GoTo L1

            If IsNothing(g_frmFunc3D) = False Then g_frmFunc3D.Dispose()
            g_frmFunc3D = New frmFunc3D
            g_frmFunc3D.txtFunc.Text = gsdist
            g_frmFunc3D.chkPorland.Checked = True
            ' The x range is the typed prior mean ±5 and the y (variance) range is fixed at 0..10,
            ' independent of the grid calc_dist1 integrated over.
            g_frmFunc3D.txtMinx.Text = Format(Val(txtMPar11.Text) - 5.0#, "")
            g_frmFunc3D.txtMaxx.Text = Format(Val(txtMPar11.Text) + 5.0#, "")
            g_frmFunc3D.txtMiny.Text = "0"
            g_frmFunc3D.txtMaxy.Text = "10"
        End If
        Return
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmbDist_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDist.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Shows the mean-prior fields with defaults for the chosen prior. The normal default "4*x2"
    ''' ties the prior variance to the variance being estimated, and the uniform choice clears the
    ''' bounds.
    ''' </summary>
    Private Sub cmbPreDist1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPreDist1.SelectedIndexChanged
        If cmbPreDist1.Text = "正規分布" Then
            lblPrePar11.Visible = True
            lblPrePar12.Visible = True
            txtMPar11.Visible = True
            txtMPar12.Visible = True
            lblPrePar11.Text = "平均"
            lblPrePar12.Text = "分散"
            txtMPar11.Text = "5"
            txtMPar12.Text = "4*x2"
        ElseIf cmbPreDist1.Text = "一様分布" Then
            lblPrePar11.Visible = True
            lblPrePar12.Visible = True
            txtMPar11.Visible = True
            txtMPar12.Visible = True
            lblPrePar11.Text = "a"
            lblPrePar12.Text = "b"
            txtMPar11.Text = ""
            txtMPar12.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' The fixed choice hides the second field and defaults the value to 4. The other choices
    ''' re-show both fields, with defaults 0.01/0.01 for inverse gamma, 1/3 for gamma, and empty
    ''' bounds for uniform.
    ''' </summary>
    Private Sub cmbPreDist2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPreDist2.SelectedIndexChanged
        If cmbPreDist2.Text = "確定" Then
            lblPrePar21.Text = "値"
            txtVPar11.Text = "4"
            lblPrePar22.Visible = False
            txtVPar12.Visible = False
        ElseIf cmbPreDist2.Text = "逆ガンマ分布" Then
            lblPrePar21.Visible = True
            txtVPar11.Visible = True
            lblPrePar22.Visible = True
            txtVPar12.Visible = True
            lblPrePar21.Text = "a"
            txtVPar11.Text = "0.01"
            lblPrePar22.Text = "b"
            txtVPar12.Text = "0.01"
        ElseIf cmbPreDist2.Text = "ガンマ分布" Then
            lblPrePar21.Visible = True
            txtVPar11.Visible = True
            lblPrePar22.Visible = True
            txtVPar12.Visible = True
            lblPrePar21.Text = "a"
            txtVPar11.Text = "1"
            lblPrePar22.Text = "b"
            txtVPar12.Text = "3"
        ElseIf cmbPreDist2.Text = "一様分布" Then
            lblPrePar21.Visible = True
            lblPrePar22.Visible = True
            txtVPar11.Visible = True
            txtVPar12.Visible = True
            lblPrePar21.Text = "a"
            lblPrePar22.Text = "b"
            txtVPar11.Text = ""
            txtVPar12.Text = ""
        End If
    End Sub
End Class
