' Runs a one-sample Wilcoxon signed-rank analysis against a user-entered value inside the analysis
' MDI window. Each button handler validates the variable selection for the chosen data layout, has
' stat_makedata load the data, and reads results that the shared stat_ routines leave in global
' arrays (gs_no, gs_mean, gs_dtie, gs_prim). Output lines go through resprint, then a fresh
' frmResultText is created to show them. Every failure jumps to label L1, which shows g_message;
' it is reset to a generic text first, so later steps only need to overwrite it when they have
' something more specific.
Option Compare Text

Friend Class frmSt_Q2
	Inherits System.Windows.Forms.Form
	'Wilcoxon の符号付順位和検定

	Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		' The parent must be set before Show so the form opens inside the MDI window; because Show
		' runs in the constructor, creating the form is enough to display it.
		MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub
	
	Private Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click
		Dim i, ret2 As Integer
		'UPGRADE_WARNING: オブジェクト err.GoTo の優先順位を解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
		On Error GoTo L1
		
		g_message = "処理できません。"
		
		' In the first layout at least two selected variables are required, and the first selected
		' one is later used to build the printed label (see partname). In the second layout one is
		' enough.
		If optData1.Checked Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			i = 0
		ElseIf optData2.Checked Then 
			' A page with a single column needs no selection: the selection is overwritten to that
			' column (index 1), so whatever the user picked is replaced.
			If g_colnumber(g_currentpage) = 1 Then
				ReDim gs_pvardata(0)
				gs_pvarnumber = 1
				gs_pvardata(0) = 1
			Else
				If gs_pvarnumber < 1 Then
					g_message = "変数を選んで下さい。"
					GoTo L1
				End If
			End If
			i = 3
		End If
		
		' The layout code (0 or 3) must match for stat_makedata and stat_dispprim, since both
		' receive the same i.
		ret2 = stat_makedata(i)
		If ret2 = 1 Then
			GoTo L1
		End If
		
		ret2 = stat_primary
		If ret2 = 1 Then
			GoTo L1
		End If
		
		ret2 = stat_dispprim(i)
		If ret2 = 1 Then
			GoTo L1
		End If
		
		Exit Sub
		
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
		
	End Sub
	
	Private Sub cmdRank_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRank.Click
        ' Each array holds one entry per variable that stat_makedata produced.
        Dim pop, minrank(), n_positive(), r_positive(), r_negative() As Double
        Dim z_positive(), z_negative() As Integer
        Dim code, cj, ret2 As Integer
        Dim partcaption, partname As String

		'UPGRADE_WARNING: オブジェクト err.GoTo の優先順位を解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
		On Error GoTo L1
		
		g_message = "処理できません。"
		
		If txtPop.Text = "" Then
			MsgBox("指定値を入力して下さい。", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
			Exit Sub
		End If
		' Val reads only the leading number, so "3.5x" gives 3.5 and non-numeric text gives 0
		' instead of raising an error.
		pop = Val(txtPop.Text)
		
		If optData1.Checked Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			code = 0
		ElseIf optData2.Checked Then 
			If g_colnumber(g_currentpage) = 1 Then
				ReDim gs_pvardata(0)
				gs_pvarnumber = 1
				gs_pvardata(0) = 1
			Else
				If gs_pvarnumber < 1 Then
					g_message = "変数を選んで下さい。"
					GoTo L1
				End If
			End If
			code = 3
		End If
		
		ret2 = stat_makedata(code)
		If ret2 = 1 Then
			GoTo L1
		End If
		
		' The arrays are sized only after stat_makedata has run, so they follow the variable count
		' it leaves in gs_varnumber.
		ReDim z_positive(gs_varnumber - 1)
		ReDim z_negative(gs_varnumber - 1)
		ReDim n_positive(gs_varnumber - 1)
		ReDim r_positive(gs_varnumber - 1)
		ReDim r_negative(gs_varnumber - 1)
        ReDim minrank(gs_varnumber - 1)

		For cj = 0 To gs_varnumber - 1
			
			'z = x - m, 正の順位和Ｒ
			ret2 = stat_setsigrank(pop, cj)
			If ret2 = 1 Then
				GoTo L1
			End If
			
			' stat_setsigrank overwrites the shared gs_no and gs_mean on every call, so the values
			' are copied out before the next variable is processed.
			z_positive(cj) = gs_no(0)
			z_negative(cj) = gs_no(1)
			r_positive(cj) = gs_mean(0)
			r_negative(cj) = gs_mean(1)
			
			n_positive(cj) = gs_no(0) + gs_no(1)
			' The smaller of the two rank sums is kept; on a tie the positive sum wins. For
			' example, sums of 12 and 9 give 9.
			If gs_mean(0) <= gs_mean(1) Then
				minrank(cj) = gs_mean(0)
			Else
				minrank(cj) = gs_mean(1)
			End If
		Next cj
		
		partcaption = "符号付き順位和結果"
		resprint(partcaption)
		partcaption = "z = x - median"
		resprint(partcaption)
		
		For cj = 0 To gs_varnumber - 1
			partcaption = ""
			resprint(partcaption)
			
			If code = 0 Then
                ' The label joins the cell in row 0 of the first selected column with the current
                ' variable name.
                partname = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(cj)
                partcaption = "変数名　" & partname : resprint(partcaption)
            ElseIf code = 3 Then
                partcaption = "変数名　" & gs_varname(cj) : resprint(partcaption)
            End If

            partcaption = "z>0 数　　　　" & Format(z_positive(cj), "") : resprint(partcaption)
            partcaption = "z<0 数　　　　" & Format(z_negative(cj), "") : resprint(partcaption)
            partcaption = "合計数    　　" & Format(n_positive(cj), "") : resprint(partcaption)
            partcaption = "z>0 順位和　　" & Format(r_positive(cj), "") : resprint(partcaption)
            partcaption = "z<0 順位和　　" & Format(r_negative(cj), "") : resprint(partcaption)
            partcaption = "最小順位和    " & Format(minrank(cj), "") : resprint(partcaption)

			partcaption = ""
			resprint(partcaption)

        Next cj

        g_restextcaption = "符号付き順位和"

        ' Any earlier result window is disposed so that g_frmResultText refers to a single window
        ' showing the newly printed text.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub

L1: MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	End Sub
	
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set
	End Sub
	
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        Dim n_positive(), r_positive(), r_negative(), pvalue(), pop, mintie(), minrank() As Double
        Dim z_positive(), z_negative() As Integer
        Dim code, cj, ret2 As Integer
        Dim partcaption, partname As String
		
		'UPGRADE_WARNING: オブジェクト err.GoTo の優先順位を解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
		On Error GoTo L1
		
		g_message = "処理できません。"
		
		If txtPop.Text = "" Then
			MsgBox("指定値を入力して下さい。", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
			Exit Sub
		End If
		pop = Val(txtPop.Text)
		
		If optData1.Checked Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo L1
			End If
			code = 0
		ElseIf optData2.Checked Then 
			If g_colnumber(g_currentpage) = 1 Then
				ReDim gs_pvardata(0)
				gs_pvarnumber = 1
				gs_pvardata(0) = 1
			Else
				If gs_pvarnumber < 1 Then
					g_message = "変数を選んで下さい。"
					GoTo L1
				End If
			End If
			code = 3
		End If
		
		ret2 = stat_makedata(code)
		If ret2 = 1 Then
			GoTo L1
		End If
		
		ReDim z_positive(gs_varnumber - 1)
		ReDim z_negative(gs_varnumber - 1)
		ReDim n_positive(gs_varnumber - 1)
		ReDim r_positive(gs_varnumber - 1)
		ReDim r_negative(gs_varnumber - 1)
		ReDim pvalue(gs_varnumber - 1)
		' ReDim without Preserve clears the shared tie array before the loop. After each
		' stat_setsigrank call, its first element is taken as that variable's tie value.
		ReDim gs_dtie(gs_varnumber - 1)
		ReDim mintie(gs_varnumber - 1)
        ReDim minrank(gs_varnumber - 1)
		
		For cj = 0 To gs_varnumber - 1
			
            'z = x - m, 正の順位和Ｒ
            ret2 = stat_setsigrank(pop, cj)
			If ret2 = 1 Then
				GoTo L1
			End If
			
			z_positive(cj) = gs_no(0)
			z_negative(cj) = gs_no(1)
			r_positive(cj) = gs_mean(0)
			r_negative(cj) = gs_mean(1)
			
			n_positive(cj) = gs_no(0) + gs_no(1)
			mintie(cj) = gs_dtie(0)
            If gs_mean(0) <= gs_mean(1) Then
                minrank(cj) = gs_mean(0)
            Else
                minrank(cj) = gs_mean(1)
            End If

        Next cj

		' stat_primary must run before the printing loop because it fills gs_prim, whose count and
		' median are printed below.
		ret2 = stat_primary
		If ret2 = 1 Then
			GoTo L1
		End If
		
		For cj = 0 To gs_varnumber - 1
            ' The parentheses pass minrank as a temporary value, so pswil_dist cannot change the
            ' stored array entry. CInt rounds the tie value to a whole number.
            pvalue(cj) = pswil_dist(n_positive(cj), (minrank(cj)), CInt(mintie(cj)))
        Next cj

		partcaption = "Wilcoxon の符号付き順位和検定結果"
		resprint(partcaption)
		
		For cj = 0 To gs_varnumber - 1
			partcaption = ""
			resprint(partcaption)
			
			If code = 0 Then
                partname = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(cj)
                partcaption = "変数名　" & partname : resprint(partcaption)
            ElseIf code = 3 Then
                partcaption = "変数名　" & gs_varname(cj) : resprint(partcaption)
            End If
			
			If optData1.Checked Or optData2.Checked Then
                partcaption = "データ数　　　　" & Format(gs_prim(cj).no, "") : resprint(partcaption)
                partcaption = "指定値　　　　　" & Format(pop, "") : resprint(partcaption)
                partcaption = "中央値　　　　　" & Format(gs_prim(cj).median, g_dec) : resprint(partcaption)
                partcaption = "中央値－指定値　" & Format(gs_prim(cj).median - pop, g_dec) : resprint(partcaption)
            End If

            partcaption = "利用数　　　　　" & Format(n_positive(cj), "") : resprint(partcaption)
            partcaption = "順位和＋　　　　" & Format(r_positive(cj), "") : resprint(partcaption)
            partcaption = "順位和－　　　　" & Format(r_negative(cj), "") : resprint(partcaption)

            If gs_signif = 1 Then
                partcaption = "片側確率Ｐ　　　" & Format(pvalue(cj), g_dec) : resprint(partcaption)
            Else
                ' The one-sided probability is doubled in place, so the comparison with α below
                ' uses the two-sided value. For example, 0.03 becomes 0.06, which is not below an
                ' α of 0.05.
                pvalue(cj) = 2 * pvalue(cj)
                partcaption = "両側確率Ｐ　　　" & Format(pvalue(cj), g_dec) : resprint(partcaption)
            End If

            partcaption = "有意水準α　　　" & Format(gs_sigvalue, "") : resprint(partcaption)
            ' A strict comparison: a P exactly equal to α counts as no difference.
            If pvalue(cj) < gs_sigvalue Then
                partcaption = "Ｐ＜αより、中央値と指定値間に差があるといえる。" : resprint(partcaption)
            Else
                partcaption = "Ｐ≧αより、中央値と指定値間に差があるといえない。" : resprint(partcaption)
            End If

        Next cj
		
		g_restextcaption = "Wilcoxon の符号付き順位和検定"

        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()

        g_frmResultText = New frmResultText
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
    End Sub
	
	Private Sub frmSt_Q2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Top = 25
		' Places the form 25 pixels below the top and 25 pixels in from the right edge of the MDI
		' window.
		Left = g_frmMDIAnalysis.Width - Width - 25
	End Sub
	
	Private Sub frmSt_Q2_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Closed
		' Clearing the global reference lets other code see that this form is no longer open.
		g_frmSt_Q2 = Nothing
	End Sub
	
	Private Sub frmSt_Q2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
		
		Me.Focus()
		
	End Sub
End Class
