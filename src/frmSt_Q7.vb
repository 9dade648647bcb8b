' Runs the Wilcoxon signed-rank test on paired variables inside an MDI analysis window, with extra
' buttons for basic statistics and a rank-sum summary. Each handler sets the generic failure text
' in g_message first, then calls the shared stat_ helpers in order; any helper returning 1 jumps
' to the message box. Results pass through global gs_ arrays and variables, so a handler can reuse
' values left by an earlier computation. With two variables the outcome is printed to a text
' result window; with more pairs, one row per pair goes to a result grid.
Option Strict Off
Option Explicit On
Friend Class frmSt_Q7
	Inherits System.Windows.Forms.Form

	'基本統計（量的データの検定）のＷilcoxon の符号付順位和検定
	Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub

	''' <summary>
	''' Computes and displays basic statistics, which needs exactly two selected variables.
	''' </summary>
	Private Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click
		On Error GoTo L1

		g_message = "処理できません。"
		If gs_pvarnumber <> 2 Then
			g_message = "変数を２つ選んで下さい。"
			GoTo L1
		End If

		' Missing-value mode 2 is announced and then overwritten with 1, so record-wise removal is
		' used here and stays set in the global afterwards.
		If gs_missing = 2 Then
			MsgBox("欠損値はレコード単位の除去をします。", MsgBoxStyle.Exclamation)
		End If
		gs_missing = 1
		Dim ret As Integer
        Dim datalist As Integer = 10
        ret = stat_makedata(datalist)
		' The stat_ helpers signal failure by returning 1; g_message stays at the generic text
		' unless the helper replaced it.
		If ret = 1 Then GoTo L1

		ret = stat_primary()
		If ret = 1 Then GoTo L1

        datalist = 10
		ret = stat_dispprim(datalist)
		If ret = 1 Then GoTo L1

		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub cmdRank_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRank.Click
		On Error GoTo L1

		g_message = "処理できません。"
		Dim stemp As Double
		Dim ret As Integer
        Dim datalist As Integer
		Dim n As Integer
		Dim avemin As Double
		' Only the data option rebuilds the ranks; otherwise the gs_no and gs_mean values left by
		' an earlier computation are printed as they are.
		If optData1.Checked = True Then
			'データから
			If gs_pvarnumber <> 2 Then
				g_message = "２群ではありません。"
				GoTo L1
			End If
            datalist = 10
			ret = stat_makedata(datalist)
			If ret = 1 Then GoTo L1

			stemp = 0
			ret = stat_setsigrank(stemp, 0)
			If ret = 1 Then GoTo L1
		End If
		n = gs_no(0) + gs_no(1)
		' The smaller of the two rank sums is the test statistic, e.g. sums 12 and 24 give 12; a
		' tie keeps gs_mean(0).
		If gs_mean(0) <= gs_mean(1) Then
			avemin = gs_mean(0)
		Else
			avemin = gs_mean(1)
		End If


		resprint("符号付き順位和結果")
        resprint("　変数名　　　　" & gs_varname(0))
        resprint("　z = (X1-X2)/2")
        resprint("　z>0 数　　　　" & Format(gs_no(0), ""))
        resprint("　z<0 数　　　　" & Format(gs_no(1), ""))
		resprint("　合計数    　　" & Format(n, ""))

		resprint("　z>0 順位和　　" & Format(gs_mean(0), ""))
		resprint("　z<0 順位和　　" & Format(gs_mean(1), ""))
		resprint("　最小順位和    " & Format(avemin, ""))

        g_restextcaption = "符号付き順位和"
		' Any previous text result window is disposed before a new one is created for the lines
		' just printed.
		If IsNothing(g_frmResultText) = False Then
			g_frmResultText.Dispose()
		End If
		g_frmResultText = New frmResultText

		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)

	End Sub

	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

		g_frmSt_Set = New frmSt_Set
	End Sub

	''' <summary>
	''' Two variables give a single test reported as text; an even count above two is treated as
	''' pairs and reported one row each in a grid.
	''' </summary>
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click


		On Error GoTo L2

		g_message = "処理できません。"
		Dim stemp, prob, anum As Double
		Dim ret, sign, n As Integer
		Dim row As Integer
		Dim ave_t(), avemin As Double
		Dim t(), ave1(), ave2(), surplus() As Double
		Dim ntotal(), p1(), p2() As Integer
		If optData1.Checked = True Then
			' Variables must come in pairs, so an odd count is rejected before any data is built.
			If (gs_pvarnumber Mod 2) <> 0 Then
				g_message = "変数は偶数個選んで下さい。"
				GoTo L2
			End If
			If gs_pvarnumber = 2 Then
                Dim datalist As Integer = 10
				ret = stat_makedata(datalist)
				If ret = 1 Then GoTo L2
				ret = stat_mean()
				If ret = 1 Then GoTo L2
				sign = 0
			Else
				If chkNext.Checked = True Then
					ret = stat_setcorrdata(0)
				Else
					ret = stat_setcorrdata(1)
				End If
				If ret = 1 Then GoTo L2
				ret = stat_mean()
                If ret = 1 Then
                    GoTo L0
                End If
				sign = 1
			End If
		End If

		' sign keeps its default of 0 when the data option is off, so that case takes the
		' single-test path.
		If sign = 0 Then
			stemp = 0
			ret = stat_setsigrank(stemp, 0)
			If ret = 1 Then GoTo L2
			n = gs_no(0) + gs_no(1)
			If gs_mean(0) <= gs_mean(1) Then
				avemin = gs_mean(0)
			Else
				avemin = gs_mean(1)
			End If

			ret = stat_primary()
			If ret = 1 Then GoTo L2
			anum = avemin
			' The one-sided probability comes from the pair count n, the smaller rank sum and the
			' tie value, which CInt rounds to an integer.
			prob = pswil_dist(n, anum, CInt(gs_dtie(0)))

			resprint("Wilcoxon の符号付き順位和検定結果")
            resprint("")
			If optData1.Checked = True Then
				resprint("変数名　　　　" & gs_varname(0))
                resprint("データ数　　　" & gs_prim(0).no)
                resprint("差/2の中央値　" & Format(gs_prim(0).median, g_dec))
			End If
            resprint("利用数    　　" & Format(n, ""))
            resprint("順位和＋　　　" & Format(gs_mean(0), ""))
            resprint("順位和－    　" & Format(gs_mean(1), ""))

			If gs_signif = 1 Then
                resprint("片側確率Ｐ　　" & Format(prob, g_dec))
			Else
				' Two-sided P doubles the one-sided value and caps it at 1, e.g. 0.03 becomes 0.06
				' and 0.7 becomes 1.
				prob = 2 * prob
				If prob > 1 Then prob = 1
                resprint("両側確率Ｐ　　" & Format(prob, g_dec))
			End If
            resprint("有意水準α　　" & Format(gs_sigvalue, ""))
            ' The comparison is strict, so P equal to α is reported as no difference.
            If prob < gs_sigvalue Then
                resprint("Ｐ＜αより、２群間に差があるといえる。")
            Else
                resprint("Ｐ≧αより、２群間に差があるといえない。")
            End If
            g_restextcaption = "Wilcoxon の符号付き順位和検定"
			If IsNothing(g_frmResultText) = False Then
				g_frmResultText.Dispose()
			End If
			g_frmResultText = New frmResultText

		Else
			' Each array holds one entry per pair row; ReDim without Preserve also clears gs_dtie
			' before the loop refills it.
			ReDim t(gs_varnumber - 1)
			ReDim ave_t(gs_varnumber - 1)
			ReDim ntotal(gs_varnumber - 1)
			ReDim p1(gs_varnumber - 1)
			ReDim p2(gs_varnumber - 1)
			ReDim ave1(gs_varnumber - 1)
			ReDim ave2(gs_varnumber - 1)
			ReDim gs_dtie(gs_varnumber - 1)
			ReDim surplus(gs_varnumber - 1)
            ' Statistics for every row are gathered first, so a failing row jumps to L0 before any
            ' output is made.
            For row = 0 To gs_varnumber - 1

                ret = stat_setsigrank(anum, row)
                If ret = 1 Then
                    GoTo L0
                End If

                p1(row) = gs_no(0)
                p2(row) = gs_no(1)
                ave1(row) = gs_mean(0)
                ave2(row) = gs_mean(1)
                ntotal(row) = gs_no(0) + gs_no(1)
                surplus(row) = gs_dtie(0)
                If gs_mean(0) <= gs_mean(1) Then
                    ave_t(row) = gs_mean(0)
                Else
                    ave_t(row) = gs_mean(1)
                End If
            Next row

            For row = 0 To gs_varnumber - 1
                t(row) = pswil_dist(ntotal(row), ave_t(row), CInt(surplus(row)))
            Next row


            g_resgridcaption = "対応のあるｔ検定結果"
            g_resgridrow = gs_varnumber
            g_resgridcol = 3

            ' Row 0 holds the headers and rows 1 to gs_varnumber hold the pairs; columns 1 and 2
            ' are the rank sums and column 3 the probability.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = g_grid(g_currentpage, 0, gs_vardata(0))

            g_resgriddata(0, 1) = "順位和＋"
            g_resgriddata(0, 2) = "順位和－"
            If gs_signif = 1 Then
                g_resgriddata(0, 3) = "片側確率"
            Else
                g_resgriddata(0, 3) = "両側確率"
            End If

            For row = 0 To gs_varnumber - 1
                g_resgriddata(row + 1, 1) = ave1(row)
                g_resgriddata(row + 1, 2) = ave2(row)
                If gs_signif = 1 Then
                    g_resgriddata(row + 1, 3) = t(row)
                Else
                    ' Applies the same doubling and cap at 1 as the two-variable case.
                    If 2 * t(row) > 1 Then
                        g_resgriddata(row + 1, 3) = 1.0
                    Else
                        g_resgriddata(row + 1, 3) = 2 * t(row)
                    End If
                End If
            Next row


            If IsNothing(g_frmResultGrid) = False Then
                g_frmResultGrid.Dispose()
            End If

            g_frmResultGrid = New frmResultGrid


			' Rank-sum columns use two decimals and the probability column uses four.
			g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0.00")
			g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol, "0.0000")

		End If

        Exit Sub
' L0 shows a fixed settings-error message; runtime errors and the other failures reach L2, which
' shows g_message.
L0:
        MsgBox("設定データに誤りがあります。", MsgBoxStyle.Exclamation)
        Exit Sub
L2:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub frmSt_Q7_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Places the form 25 pixels from the top and right edges of the MDI parent.
		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
	End Sub

	Private Sub frmSt_Q7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
		Me.Focus()
	End Sub

	Private Sub frmSt_Q7_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
		g_frmSt_Q7 = Nothing
	End Sub
End Class
