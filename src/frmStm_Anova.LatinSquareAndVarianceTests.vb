' Computes Latin-square sums of squares and runs variance-homogeneity checks (a two-group F test
' or Bartlett's test) and an automatic test chooser on data that stat_makedata and stat_mean load
' into the shared gs_ arrays. The click handlers check the layout chosen with the optData buttons,
' build the data, compute means and variances, then call set_ftest or set_bartlett. Those
' functions write statistics and probabilities into form-level arrays (mfval, mdf1, mdf2, prftest,
' mchi2, prbartlett, chi2), and the handlers read them back for text or grid output. When there
' are several tests, their groups are interleaved, so group g of test t sits at index ignumber * g
' + t. The calculation functions report failure by returning 1 with g_message set, and the
' handlers show g_message in a message box.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Friend Class frmStm_Anova
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Splits each cell of the square gs_data into a numeric value (the text before "/") and a
	''' treatment label (the text after "/"). It leaves the column, row, treatment, total and
	''' residual sums of squares in sp, sq, si, st and se. The square must be gs_varnumber by
	''' gs_varnumber. Returns 0 on success, or 1 with g_message set when any step raises an error.
	''' </summary>
	Private Function set_latin() As Integer
		On Error GoTo errtrap
		Dim ivarnumber, brow, bcol As Integer
		Dim browsum(), vrowsum(), vcolsum() As Double
		Dim vsum, dtotal, dvsum As Double
		Dim vcat As Double
		Dim vstr As String
		Dim ipvarcat(,) As Integer
		ivarnumber = gs_varnumber
		ReDim browsum(ivarnumber - 1)
		ReDim vrowsum(ivarnumber - 1)
		ReDim vcolsum(ivarnumber - 1)
		
		ReDim cat(ivarnumber - 1)
		ReDim adata(ivarnumber - 1, ivarnumber - 1)
		ReDim ipvarcat(ivarnumber - 1, ivarnumber - 1)
        Dim idnumber As Integer
		
        For brow = 0 To ivarnumber - 1
            ' Treatment labels come from the first row, one per column; CDbl makes a non-numeric
            ' label raise an error and jump to errtrap.
            cat(brow) = SRight(CStr(gs_data(0, brow)), Len(gs_data(0, brow)) - InStr(1, CStr(gs_data(0, brow)), "/"))
            vcat = CDbl(cat(brow))
        Next brow
		
		'
		'Make 2 dimensional data from 1 dimensional data
		'
        For brow = 0 To ivarnumber - 1
            For bcol = 0 To ivarnumber - 1
                ' Val of the text before "/" gives the cell value; a cell without "/" makes the
                ' length passed to SLeft negative.
                adata(brow, bcol) = Val(SLeft(CStr(gs_data(brow, bcol)), InStr(1, CStr(gs_data(brow, bcol)), "/") - 1))
                vstr = SRight(CStr(gs_data(brow, bcol)), Len(gs_data(brow, bcol)) - InStr(1, CStr(gs_data(brow, bcol)), "/"))
                For idnumber = 0 To ivarnumber - 1
                    ' Option Compare Text makes this match ignore case; a label with no match in
                    ' cat leaves its index at 0, so the cell is added to the first treatment.
                    If vstr = cat(idnumber) Then
                        ipvarcat(brow, bcol) = idnumber
                        Exit For
                    End If
                Next idnumber
            Next bcol
        Next brow
		
		dtotal = 0
		dvsum = 0
        For brow = 0 To ivarnumber - 1
            browsum(brow) = 0
            vrowsum(brow) = 0
            For bcol = 0 To ivarnumber - 1
                dtotal = dtotal + adata(brow, bcol)
                dvsum = dvsum + (adata(brow, bcol)) ^ 2
                ' Indices are swapped here, so browsum collects column sums while vrowsum collects
                ' row sums.
                browsum(brow) = browsum(brow) + adata(bcol, brow)
                vrowsum(brow) = vrowsum(brow) + adata(brow, bcol)
            Next bcol
        Next brow
		
        For brow = 0 To ivarnumber - 1
            vcolsum(brow) = 0
        Next brow
        For brow = 0 To ivarnumber - 1
            For bcol = 0 To ivarnumber - 1
                ' Each cell's value is added to the sum of its treatment, using the label index
                ' found above.
                vcolsum(ipvarcat(brow, bcol)) = _
                vcolsum(ipvarcat(brow, bcol)) + adata(brow, bcol)
            Next bcol
        Next brow
		
		' Correction term T²/n². With a 2x2 square holding 1,2 / 3,4: 100/4 = 25, so st = 30 - 25
		' = 5, row SS = (9 + 49)/2 - 25 = 4 and column SS = (16 + 36)/2 - 25 = 1.
		vsum = (dtotal ^ 2 / ivarnumber ^ 2)
		
		sp = 0
		sq = 0
		si = 0
        For brow = 0 To ivarnumber - 1
            sp = sp + browsum(brow) ^ 2
            sq = sq + vrowsum(brow) ^ 2
            si = si + vcolsum(brow) ^ 2
        Next brow
		
		sp = sp / ivarnumber - vsum
		sq = sq / ivarnumber - vsum
		si = si / ivarnumber - vsum
		st = dvsum - vsum
		' The residual is what the row, column and treatment effects leave of the total.
		se = st - sp - sq - si
		set_latin = 0
		Exit Function
errtrap: 
		set_latin = 1
		g_message = "ラテン方格法の計算に問題があります。(set_latin)"
	End Function
	
	
	''' <summary>
	''' Runs the variance-homogeneity test. It uses the F test when chkFTest is checked and each
	''' test compares exactly two groups, and Bartlett's test otherwise. A single test is printed as
	''' text; several tests (optData1 with more than one grouping) go into a result grid, one row
	''' per test. Every failure path jumps to L1 to show g_message.
	''' </summary>
	Private Sub cmdVartest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVartest.Click
		Dim ivarnumber, ignumber, bcol As Integer
		Dim ret As Object
		Dim baction As Integer
		
        On Error GoTo L1
		
		' This is the default message for errors that reach L1 through On Error without setting
		' their own.
		g_message = "処理できません。"
		
		'
		'Make material data
		'
		If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
            End If
            baction = 0
		ElseIf optData2.Checked = True Then 
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
            End If
            baction = 3
		ElseIf optData3.Checked = True Then 
            g_message = "対応のあるデータは使えません。"
            GoTo L1
		End If
        ' baction is 0 for optData1 and 3 for optData2; a return of 1 from stat_makedata means the
        ' data could not be built.
        ret = stat_makedata(baction)
		
		If ret = 1 Then GoTo L1
		'
		'Calcluate Average and error
		'
        If gs_category = 1 Then
            g_message = "群が１群だけです。"
            GoTo L1
        End If

		ret = stat_mean
		If ret = 1 Then GoTo L1
		
		If optData2.Checked = True Then
			ivarnumber = gs_varnumber
			ignumber = 1
		Else 
            ' Groups per test: 6 groups with gs_pvarnumber 4 give 2 groups for each of 3 tests.
            ' Assigning the Double quotient to an Integer rounds it.
            ivarnumber = gs_varnumber / (gs_pvarnumber - 1)
            ignumber = gs_pvarnumber - 1
		End If
		' This condition must match the one used for output below, since set_ftest fills prftest
		' and mfval while set_bartlett fills prbartlett, mchi2 and chi2.
		If (chkFTest.Checked = True And ivarnumber = 2) Then
			ret = set_ftest
		Else
			ret = set_bartlett
		End If
		If ret = 1 Then GoTo L1
		
        Dim vvarprob As Double
        Dim prob() As Double
		
		If optData2.Checked = True Or (optData1.Checked = True And ignumber = 1) Then
			If chkFTest.Checked = True And ivarnumber = 2 Then
				resprint("F検定の検定結果")
				vvarprob = prftest(0)
			Else
				resprint("Bartlettの検定結果")
				vvarprob = prbartlett(0)
			End If
			resprint("")
            For bcol = 0 To gs_varnumber - 1
                resprint("分類名　　　" & gs_varname(bcol))
                resprint("　データ数　" & CStr(gs_no(bcol)))
                resprint("　分散　　　" & Format(gs_var(bcol), g_dec))
            Next bcol
			resprint("")
			
            If chkFTest.Checked = True And ivarnumber = 2 Then
				resprint("F値 　　　　" & Format(mfval(0), "0.0000"))
				resprint("自由度1/2 　" & Format(mdf1(0), "") & "/" & Format(mdf2(0), ""))
			Else
				resprint("χ2値 　　　" & Format(chi2, "0.0000"))
                resprint("自由度　　　" & Format(gs_varnumber - 1, ""))
			End If
			resprint("片側確率Ｐ　" & Format(vvarprob, "0.0000"))
			resprint("有意水準α　" & Format(gs_sigvalue, ""))
			
			' The text result is judged against the user's significance level gs_sigvalue.
			If vvarprob < gs_sigvalue Then
				resprint("Ｐ＜αより、群間の分散に差があるといえる。（等分散性なし）")
			Else
				resprint("Ｐ≧αより、群間の分散に差があるといえない。（等分散性ありとみなす）")
			End If
			
            If chkFTest.Checked = True And ivarnumber = 2 Then
                g_restextcaption = "F検定"
            Else
                g_restextcaption = "Bartlettの検定"
            End If
			' Any earlier result window is disposed before the new one is created.
			If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
			g_frmResultText = New frmResultText
		ElseIf optData1.Checked = True And ignumber >= 2 Then 
			ReDim prob(ignumber - 1)
			If chkFTest.Checked = True And ivarnumber = 2 Then
				g_resgridcaption = "F 検定結果（" & g_grid(g_currentpage, 0, gs_vardata(0)) & "別）"
                For bcol = 0 To ignumber - 1
                    prob(bcol) = prftest(bcol)
                Next bcol
			Else
				g_resgridcaption = "Bartlett 検定結果（" & g_grid(g_currentpage, 0, gs_vardata(0)) & "別）"
                For bcol = 0 To ignumber - 1
                    prob(bcol) = prbartlett(bcol)
                Next bcol
			End If
			g_resgridrow = ignumber
			g_resgridcol = 4
			' Row 0 and column 0 hold headers, so the array has one row more than ignumber and
			' columns 0 to 4.
			ReDim g_resgriddata(g_resgridrow, g_resgridcol)
			If chkFTest.Checked = True And ivarnumber = 2 Then
				g_resgriddata(0, 1) = "自由度1/2"
				g_resgriddata(0, 2) = "F値"
				g_resgriddata(0, 3) = "片側確率"
				g_resgriddata(0, 4) = "等分散性"
                For bcol = 0 To ignumber - 1
                    ' The row label is the header cell (row 0 of the current page) of the variable
                    ' at gs_vardata(bcol + 1).
                    g_resgriddata(bcol + 1, 0) = g_grid(g_currentpage, 0, gs_vardata(bcol + 1))
                    g_resgriddata(bcol + 1, 1) = Format(mdf1(bcol), "") & "/" & Format(mdf2(bcol), "")
                    g_resgriddata(bcol + 1, 2) = Format(mfval(bcol), "")
                    g_resgriddata(bcol + 1, 3) = Format(prob(bcol), "")
                    ' The grid column compares against a fixed 0.05 rather than gs_sigvalue.
                    If prob(bcol) < 0.05 Then
                        g_resgriddata(bcol + 1, 4) = "なし"
                    Else
                        g_resgriddata(bcol + 1, 4) = "ありとみなす"
                    End If
                Next bcol
			Else
				g_resgriddata(0, 1) = "自由度"
				g_resgriddata(0, 2) = "χ2値"
				g_resgriddata(0, 3) = "片側確率"
				g_resgriddata(0, 4) = "等分散性"
                For bcol = 0 To ignumber - 1
                    g_resgriddata(bcol + 1, 0) = g_grid(g_currentpage, 0, gs_vardata(bcol + 1))
                    g_resgriddata(bcol + 1, 1) = Format(ivarnumber - 1, "")
                    g_resgriddata(bcol + 1, 2) = Format(mchi2(bcol), "")
                    g_resgriddata(bcol + 1, 3) = Format(prob(bcol), "")
                    If prob(bcol) < 0.05 Then
                        g_resgriddata(bcol + 1, 4) = "なし"
                    Else
                        g_resgriddata(bcol + 1, 4) = "ありとみなす"
                    End If
                Next bcol
			End If
			
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid
            ' Formats data rows 1 to g_resgridrow, starting at column 2, with four decimals.
            g_frmResultGrid.set_format(1, 2, g_resgridrow, 3, "0.0000")
		End If
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Builds one F test per test index from the two groups at bcol and ignumber + bcol. The larger
	''' variance is the numerator, so F is at least 1, and the degrees of freedom follow the counts.
	''' For example, variances 4 and 2 with 11 and 6 values give F = 2 with 10/5 df. pf_dist
	''' supplies the probability.
	''' </summary>
	Private Function set_ftest() As Integer
		On Error GoTo errtrap
		Dim bcol, ivarnumber As Integer
		Dim ignumber As Integer
		If optData2.Checked = True Then
			ivarnumber = gs_varnumber
			ignumber = 1
		Else
			ivarnumber = gs_varnumber / (gs_pvarnumber - 1)
			ignumber = gs_pvarnumber - 1
		End If
		ReDim mdf1(ignumber - 1)
		ReDim mdf2(ignumber - 1)
		ReDim mfval(ignumber - 1)
		ReDim prftest(ignumber - 1)
        For bcol = 0 To ignumber - 1
            If gs_var(bcol) >= gs_var(ignumber + bcol) Then
                mdf1(bcol) = gs_no(bcol) - 1
                mdf2(bcol) = gs_no(ignumber + bcol) - 1
                mfval(bcol) = gs_var(bcol) / gs_var(ignumber + bcol)
            Else
                mdf1(bcol) = gs_no(ignumber + bcol) - 1
                mdf2(bcol) = gs_no(bcol) - 1
                mfval(bcol) = gs_var(ignumber + bcol) / gs_var(bcol)
            End If
            prftest(bcol) = pf_dist(mdf1(bcol), mdf2(bcol), mfval(bcol))
        Next bcol
		set_ftest = 0
		Exit Function
errtrap: 
		set_ftest = 1
		g_message = "2群のF検定の計算に問題があります。(set_ftest)"
	End Function
	
	''' <summary>
	''' Bartlett's test: pooled variance gb = Σ(n−1)s²/(N−k), correction gf = 1 + (Σ1/(n−1) −
	''' 1/(N−k))/(3(k−1)), and chi2 = ((N−k)·ln gb − Σ(n−1)·ln s²)/gf. pchi2_dist turns this into a
	''' probability with k−1 degrees of freedom, where N is the total count and k the number of
	''' groups.
	''' </summary>
	Private Function set_bartlett() As Integer
		On Error GoTo errtrap
		Dim ivarnumber, grow, tvcol, vcol, anumber As Integer
		Dim ignumber As Integer
		Dim ga, gb, gf As Double
		If optData2.Checked = True Then
			ivarnumber = gs_varnumber
			ignumber = 1
		Else
			ivarnumber = gs_varnumber / (gs_pvarnumber - 1)
			ignumber = gs_pvarnumber - 1
		End If
		
		' A single test pools all gs_varnumber groups and leaves its result in chi2 and
		' prbartlett(0).
		If optData2.Checked = True Or (optData1.Checked = True And ignumber = 1) Then
			anumber = gs_varnumber
			grow = 0
			ga = 0
            For tvcol = 0 To anumber - 1
                grow = grow + gs_no(tvcol)
                ga = ga + 1 / (gs_no(tvcol) - 1)
            Next tvcol
			gf = 1 + (ga - 1 / (grow - anumber)) / 3 / (anumber - 1)
			
			ga = 0
			
            For tvcol = 0 To anumber - 1
                ga = ga + (gs_no(tvcol) - 1) * gs_var(tvcol)
            Next tvcol
            gb = ga / (grow - anumber)
			
			ga = 0
            For tvcol = 0 To anumber - 1
                ga = ga + Log(gs_var(tvcol)) * (gs_no(tvcol) - 1)
            Next tvcol
			
			chi2 = ((grow - anumber) * Log(gb) - ga) / gf
			ReDim prbartlett(0)
            prbartlett(0) = pchi2_dist(anumber - 1, chi2)
        ElseIf optData1.Checked = True And ignumber >= 2 Then
            ReDim mchi2(ignumber - 1)
            ReDim prbartlett(ignumber - 1)
            For vcol = 0 To ignumber - 1
                grow = 0
                ga = 0
                For tvcol = 0 To ivarnumber - 1
                    ' Picks out the groups of test vcol from the interleaved layout; with ignumber
                    ' 3 and vcol 1 it reads indices 1, 4, 7 and so on.
                    anumber = ignumber * tvcol + vcol
                    grow = grow + gs_no(anumber)
                    ga = ga + 1 / (gs_no(anumber) - 1)
                Next tvcol
                gf = 1 + (ga - 1 / (grow - ivarnumber)) / 3 / (ivarnumber - 1)
                ga = 0
                For tvcol = 0 To ivarnumber - 1
                    anumber = ignumber * tvcol + vcol
                    ga = ga + (gs_no(anumber) - 1) * gs_var(anumber)
                Next tvcol
                gb = ga / (grow - ivarnumber)
                ga = 0
                For tvcol = 0 To ivarnumber - 1
                    anumber = ignumber * tvcol + vcol
                    ga = ga + Log(gs_var(anumber)) * (gs_no(anumber) - 1)
                Next tvcol
                mchi2(vcol) = ((grow - ivarnumber) * Log(gb) - ga) / gf
                prbartlett(vcol) = pchi2_dist(ivarnumber - 1, mchi2(vcol))
            Next vcol
        End If

        Return 0
errtrap:
        set_bartlett = 1
        g_message = "Bartlette検定の計算に問題があります。(set_bartlett)"
	End Function
	
	
	''' <summary>
	''' Places the form at the top, with its right edge 25 units in from the width of the MDI
	''' analysis window. Friedman and Latin start disabled until a layout option is chosen, and
	''' gs_missing and automode are cleared.
	''' </summary>
	Private Sub frmStm_Anova_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.Top = 0
		Me.Left = (g_frmMDIAnalysis.Width - Me.Width) - 25
		
		'Primary statistics in Descriptive statistics
		cmdPrimary.Enabled = True
		
		cmdFriedman.Enabled = False
		cmdLatin.Enabled = False
		gs_missing = 0
		
		automode = 0
		
	End Sub
	
	
	''' <summary>
	''' Each layout handler enables the buttons suited to that layout. Only optData2 enables the
	''' Latin-square button, and only optData3 enables cmdVar2r and cmdFriedman.
	''' </summary>
	Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
		cmdVar1.Enabled = True
		cmdKW.Enabled = True
        cmdAuto1.Enabled = True
        cmdVar2r.Enabled = False
        cmdFriedman.Enabled = False
        cmdVar2.Enabled = True
        cmdLatin.Enabled = False
	End Sub
	
	Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
		cmdVar1.Enabled = True
		cmdKW.Enabled = True
        cmdAuto1.Enabled = True
        cmdVar2r.Enabled = False
        cmdFriedman.Enabled = False
        cmdVar2.Enabled = True
        cmdLatin.Enabled = True
	End Sub
	
	''' <summary>
	''' With optData3 the buttons cmdVar1, cmdKW and cmdAuto1 are disabled, matching the checks in
	''' cmdVartest_Click and cmdAuto1_Click that reject this layout.
	''' </summary>
	Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
		cmdVar1.Enabled = False
		cmdKW.Enabled = False
        cmdAuto1.Enabled = False
        cmdVar2r.Enabled = True
        cmdFriedman.Enabled = True
        cmdVar2.Enabled = True
        cmdLatin.Enabled = False
	End Sub
	
	Private Sub frmStm_Anova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
		Me.Focus()
	End Sub
	
	Private Sub cmdVar2r_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVar2r.Click
		' cmdVar2r runs the same handler as cmdVar2.
		Call cmdVar2_Click(sender, e)
	End Sub
	
	''' <summary>
	''' Chooses a test for each grouping. The grid reports the K-W probability prKW when the
	''' smallest psw_data value among its groups is below 0.05, or when the variance-test
	''' probability is below 0.05. Otherwise it reports the one-way ANOVA probability pranova.
	''' automode is 1 while the chained calculations run and is reset to 0 on both exits.
	''' </summary>
	Private Sub cmdAuto1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAuto1.Click
		Dim baction As Integer
		Dim vprob() As Double
		Dim anumber As Integer
		
        On Error GoTo L1
		
		g_message = "処理できません。"
		
		
		If optData1.Checked = True Then
			baction = 0
			If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
			End If
		ElseIf optData2.Checked = True Then
			baction = 3
			
			If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L1
			End If
		ElseIf optData3.Checked = True Then
            g_message = "対応のあるデータでは使えません。"
            GoTo L1
		End If
		Dim tret, vcol As Integer
		
		tret = stat_makedata(baction)
		' A failed stat_makedata or a single group skips the Else branch and falls through to L1,
		' which shows g_message.
		If tret = 1 Then
        ElseIf gs_category = 1 Then
            g_message = "群が１群だけです。"
        Else
            tret = stat_mean
            If tret = 1 Then GoTo L1
            automode = 1
            Dim acol, bcol, cvarnumber, ignumber As Integer
            Dim avalue(gs_varnumber - 1) As Double
            Dim cvalue() As Double
            Dim cprob() As Double
            ' psw_data receives each group's first gs_recnumber values, converted to Double, and
            ' its result is stored per group in avalue.
            For vcol = 0 To gs_varnumber - 1
                anumber = gs_recnumber(vcol)
                ReDim cvalue(anumber - 1)
                For acol = 0 To anumber - 1
                    cvalue(acol) = CDbl(gs_data(acol, vcol))
                Next acol
                avalue(vcol) = psw_data(anumber, cvalue)
            Next vcol
            If optData2.Checked = True Then
                cvarnumber = gs_varnumber
                ignumber = 1
            Else
                cvarnumber = gs_varnumber / (gs_pvarnumber - 1)
                ignumber = gs_pvarnumber - 1
            End If
            ReDim cprob(ignumber - 1)

            If chkFTest.Checked = True And cvarnumber = 2 Then
                tret = set_ftest()
                If tret = 1 Then GoTo L1
                For acol = 0 To ignumber - 1
                    cprob(acol) = prftest(acol)
                Next acol
            Else
                tret = set_bartlett()
                If tret = 1 Then GoTo L1
                For acol = 0 To ignumber - 1
                    cprob(acol) = prbartlett(acol)
                Next acol
            End If
            ' The ANOVA, descriptive and rank-based steps run in this order; any of them returning
            ' 1 aborts to L1.
            tret = set_var()
            If tret = 1 Then GoTo L1
            tret = disp_anova()
            If tret = 1 Then GoTo L1
            tret = stat_primary()
            If tret = 1 Then GoTo L1
            If optData2.Checked = True Or (optData1.Checked = True And ignumber = 1) Then
                ReDim rank(gs_varnumber - 1)
                tret = stat_totalrank(rank)
                If tret = 1 Then GoTo L1
                tret = set_KW
                If tret = 1 Then GoTo L1
            ElseIf optData1.Checked = True And ignumber >= 2 Then
                ReDim mrank(ignumber - 1, cvarnumber - 1)
                tret = stat_multitotalrank(mrank)
                If tret = 1 Then GoTo L1
                tret = set_KW
                If tret = 1 Then GoTo L1
            End If
            ReDim vprob(ignumber - 1)
            ' vprob keeps the smallest value over the groups of each test, so values 0.3 and 0.02
            ' for test 0's groups give 0.02, sending that test to K-W.
            For acol = 0 To ignumber - 1
                vprob(acol) = avalue(acol)
                For bcol = 0 To cvarnumber - 1
                    If vprob(acol) > avalue(ignumber * bcol + acol) Then
                        vprob(acol) = avalue(ignumber * bcol + acol)
                    End If
                Next bcol
            Next acol
            g_resgridcaption = "検定結果"
            g_resgridrow = ignumber
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            If optData1.Checked = True Then
                ' The header suffix depends on the layout: optData1 labels rows by grouping
                ' variable, and optData2 has a single row.
                g_resgriddata(0, 0) = gs_pvarname(0) & "別"
            Else
                g_resgriddata(0, 0) = gs_pvarname(0) & "他"
            End If

            g_resgriddata(0, 1) = "正規性"
            g_resgriddata(0, 2) = "等分散性"
            g_resgriddata(0, 3) = "検定手法"
            g_resgriddata(0, 4) = "片側確率"
            For acol = 0 To ignumber - 1
                If optData1.Checked = True Then
                    g_resgriddata(acol + 1, 0) = gs_pvarname(acol + 1)
                ElseIf optData2.Checked = True Then
                    g_resgriddata(acol + 1, 0) = "群別データ"
                End If
                If vprob(acol) < 0.05 Then
                    g_resgriddata(acol + 1, 1) = "なし"
                    g_resgriddata(acol + 1, 2) = ""
                    g_resgriddata(acol + 1, 3) = "K-W 検定"
                    g_resgriddata(acol + 1, 4) = Format(prKW(acol), "")
                Else
                    g_resgriddata(acol + 1, 1) = "ありとみなす"
                    If cprob(acol) < 0.05 Then
                        g_resgriddata(acol + 1, 2) = "なし"
                        g_resgriddata(acol + 1, 3) = "K-W 検定"
                        g_resgriddata(acol + 1, 4) = Format(prKW(acol), "")
                    Else
                        g_resgriddata(acol + 1, 2) = "ありとみなす"
                        g_resgriddata(acol + 1, 3) = "1元配置分散分析"
                        g_resgriddata(acol + 1, 4) = Format(pranova(acol), "")
                    End If
                End If
            Next acol

            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid
			' Formats data rows 1 to g_resgridrow in column 4 only, which holds the chosen test's
			' probability.
			g_frmResultGrid.set_format(1, 4, g_resgridrow, g_resgridcol, "0.0000")

            automode = 0

            Exit Sub
        End If
L1:
        automode = 0

        MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
End Class
