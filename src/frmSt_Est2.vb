' Computes confidence intervals for a population variance and a population mean. The input is
' either one selected data column (optData1) or summary figures typed into the text boxes. Each
' estimate button first fills the shared gs_no, gs_mean and gs_var arrays, either through
' stat_makedata and stat_mean or from the text boxes. It then takes either the chi-square or t
' formula, or bs_mean's bootstrap percentiles. It writes lines with resprint and finally replaces
' g_frmResultText, so the report is built before the result window is created.
Option Compare Text
Option Strict Off
Option Explicit On

Friend Class frmSt_Est2
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set only by bs_mean and read afterwards by the estimate handlers: bsmin/bsmax bound the
	''' bootstrap mean, bsvmin/bsvmax bound the bootstrap variance.
	''' </summary>
	Dim bsmean As Double
	Dim bsvar As Double
	Dim bsmin As Double
	Dim bsmax As Double
	Dim bsvmax As Double
	Dim bsvmin As Double
	Public Sub New()
		MyBase.New()

		InitializeComponent()
		' The form attaches itself to the MDI parent and shows itself, so constructing it with New
		' is enough to open it.
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub
	Private Sub cmdEstVar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEstVar.Click
		Dim lsvarL, lsvarU As Double
		Dim flow, fupp, fmu, dfre As Double
		Dim flag As Integer
		Dim str1 As String
        Dim i_cnt As Integer
        Dim ire As Integer
		
		' Any runtime error jumps to L1 and shows g_message, which holds the generic text set
		' below unless a later check has replaced it.
		On Error GoTo L1
		
		g_message = "処理できません。"
		
		'データ数が１なら
		If optData1.Checked Then
			' With no variable chosen, the first variable is selected automatically. Exactly one
			' selected variable passes unchanged.
			If gs_pvarnumber = 0 Then
				ReDim gs_pvardata(0)
				gs_pvarnumber = 1
				gs_pvardata(0) = 1
			ElseIf gs_pvarnumber > 1 Then 
				g_message = "変数を１つ選んで下さい。"
				GoTo L1
			End If 
			
			i_cnt = 3
			flag = stat_makedata(i_cnt)
			If flag = 1 Then GoTo L1
			
			flag = stat_mean
			If flag >= 1 Then GoTo L1

		Else
            ' Bootstrapping resamples raw values from gs_data, so it cannot work from summary
            ' figures alone.
            If chkBStrap.Checked Then
                g_message = "集計からの場合はブートストラップは使えません。"
                GoTo L1
            End If
			ReDim gs_vardata(0)
			ReDim gs_varname(0)
			gs_varnumber = 1
			gs_vardata(0) = 1
			gs_varname(0) = g_grid(g_currentpage, 0, 1)
			ReDim gs_no(0)
			ReDim gs_mean(0)
			ReDim gs_var(0)
			' The count must be above 1 so that the degrees of freedom (n-1) are at least 1. CInt
			' rounds a fractional entry, for example 12.6 becomes 13.
			If Val(txtNo.Text) <= 1 Or Val(txtNo.Text) > 10000000 Then
				g_message = "設定データの個数に誤りがあります。"
				GoTo L1
			Else
				gs_no(0) = CInt(Val(txtNo.Text))
			End If
			If txtVar.Text = "" And txtStdev.Text = "" Then
				g_message = "分散か標準偏差に値を入れて下さい。"
				GoTo L1
			ElseIf Val(txtVar.Text) < 0 Or Val(txtStdev.Text) < 0 Then 
				g_message = "分散や標準偏差は0以上です。"
				GoTo L1
			Else
				' When both boxes are filled, the variance takes priority and the standard
				' deviation is ignored.
				If txtVar.Text <> "" Then
					gs_var(0) = Val(txtVar.Text)
				Else
					gs_var(0) = Val(txtStdev.Text) ^ 2
				End If
			End If 
		End If
		
		If chkBStrap.Checked Then
			flag = bs_mean
			If flag = 1 Then GoTo L1
			
			str1 = "母分散のブートストラップ推定結果"
			Call resprint(str1)
			str1 = ""
			Call resprint(str1)
			If optData1.Checked Then
				str1 = "変数名　　　　　　　" & gs_varname(0)
				Call resprint(str1)
			End If
			str1 = "データ数　　　　　　" & Format(gs_no(0))
			Call resprint(str1)
			str1 = "BS平均値　　　　　　" & Format(bsmean, g_dec)
			Call resprint(str1)
			str1 = "BS不偏分散　　　　　" & Format(bsvar, g_dec)
			Call resprint(str1)
			str1 = "信頼係数　　　　　　" & Format((1 - gs_sigvalue) * 100) & "%"
			Call resprint(str1)
			str1 = "分散のBS推定値　　　" & Format(bsvmin, g_dec) & " <= 母分散 <= " & Format(bsvmax, g_dec)
			Call resprint(str1)
			str1 = "標準偏差のBS推定値　" & Format(bsvmin ^ (1 / 2), g_dec) & " <= 標準偏差 <= " & Format(bsvmax ^ (1 / 2), g_dec)
			Call resprint(str1)
		Else
			'不偏分散
			ire = gs_no(0) - 1
			' The significance level is split between two tails: with gs_sigvalue 0.05, fmu is
			' 0.025 and the report shows 95%.
			fmu = gs_sigvalue / 2
            ' The chi-square interval divides (n-1)·s² by the quantile at each tail. For example,
            ' n=10 and s²=4 give a numerator of 36 with 9 degrees of freedom.
            lsvarL = (gs_no(0) - 1) * gs_var(0) / vchi2_dist(ire, fmu)
            lsvarU = (gs_no(0) - 1) * gs_var(0) / vchi2_dist(ire, (1 - fmu))
			
			' The standard deviation bounds are the square roots of the variance bounds.
			flow = lsvarL ^ (1 / 2)
			fupp = lsvarU ^ (1 / 2)
			
			str1 = "母分散の推定結果"
			Call resprint(str1)
			str1 = ""
			Call resprint(str1)
			If optData1.Checked Then
				str1 = "変数名　　　　　　" & gs_varname(0)
				Call resprint(str1)
			End If
			str1 = "データ数　　　　　" & Format(gs_no(0))
			Call resprint(str1)
			str1 = "平均値　　　　　　" & Format(gs_mean(0), g_dec)
			Call resprint(str1)
			str1 = "不偏分散　　　　　" & Format(gs_var(0), g_dec)
			Call resprint(str1)
			str1 = "自由度　　　　　　" & Format(ire)
			Call resprint(str1)
			str1 = "信頼係数　　　　　" & Format((1 - gs_sigvalue) * 100) & "%"
			Call resprint(str1)
			str1 = "分散の推定値　　　" & Format(lsvarL, g_dec) & " <= 母分散 <= " & Format(lsvarU, g_dec)
			Call resprint(str1)
			str1 = "標準偏差の推定値　" & Format(flow, g_dec) & " <= 標準偏差 <= " & Format(fupp, g_dec)
			Call resprint(str1)
		End If
		
		g_restextcaption = "母分散の推定"
		
		' The previous result window is disposed before a new one is created, so g_frmResultText
		' refers to one window at a time.
		If Not IsNothing(g_frmResultText) Then
			g_frmResultText.Dispose()
		End If
		
		g_frmResultText = New frmResultText
		
		Exit Sub
L1: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	Private Sub cmdPrimary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrimary.Click
		Dim flag As Integer
        Dim i_cnt As Integer
		
		On Error GoTo L1
		
		g_message = "処理できません。"
		
		' A page with a single column selects that column automatically. Otherwise exactly one
		' variable must already be chosen.
		If g_colnumber(g_currentpage) = 1 Then
			ReDim gs_pvardata(0)
			gs_pvarnumber = 1
			gs_pvardata(0) = 1
        ElseIf Not gs_pvarnumber = 1 Then
            g_message = "変数を１つ選んで下さい。"
            GoTo L1
		End If
		
		i_cnt = 3
		flag = stat_makedata(i_cnt)
		If flag = 1 Then GoTo L1
		
		flag = stat_primary
		If flag = 1 Then GoTo L1
		
		i_cnt = 3
		flag = stat_dispprim(i_cnt)
		If flag = 1 Then GoTo L1
		
		Exit Sub
L1: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub
	
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set
	End Sub
	
	''' <summary>
	''' Draws 1000 bootstrap resamples of the first data column and stores percentile bounds for the
	''' mean and for the unbiased variance in the form fields. Returns 0 on success and 1 with
	''' g_message set on any error.
	''' </summary>
	Private Function bs_mean() As Integer
		
		Dim i, j, flag, ires As Integer
		Dim dfre, rmu, vmu, fmean, fvar, flow, fupp, vlow, vupp As Double
        Dim dfvalue, dmean(,) As Double
        Dim i_recnum As Integer
        Dim irnd As Integer
		
		On Error GoTo L1
		
		' Rnd(-1) followed by Randomize with a fixed seed restarts the same random sequence, so
		' repeated runs on the same data give identical bootstrap results.
		Rnd(-1)
        Randomize((1.0#))

        'データ読み込み
        i_recnum = gs_recnumber(0)
        Dim rval(i_recnum - 1) As Double
        For i = 0 To i_recnum - 1
            rval(i) = CDbl(gs_data(i, 0))
        Next

        'ブートストラップ
        ires = 1000
        ' Each column j is one resample of the same size as the data, drawn with replacement.
        ReDim dmean(i_recnum - 1, ires - 1)
        For j = 0 To ires - 1
            For i = 0 To i_recnum - 1
                rmu = Rnd()
                ' Rnd returns a value in [0,1), so irnd falls in 0..n-1. The check below only
                ' guards the upper end.
                irnd = Int(i_recnum * rmu)
                If irnd >= i_recnum Then
                    GoTo L1
                Else
                    dmean(i, j) = rval(irnd)
                End If
            Next
        Next

        Dim dbmean(ires - 1) As Double
        Dim dbvar(ires - 1) As Double
        fvar = 0
        fmean = 0
        For j = 0 To ires - 1
            dbmean(j) = 0
            dbvar(j) = 0
            For i = 0 To i_recnum - 1
                dbmean(j) = dbmean(j) + dmean(i, j)
                dbvar(j) = dbvar(j) + dmean(i, j) ^ 2
            Next
            dbmean(j) = dbmean(j) / i_recnum
            ' This is the unbiased variance in the form Σx²/(n-1) − n/(n-1)·mean². For resample 2,
            ' 4, 6 it gives 56/2 − 3/2·16 = 4.
            dbvar(j) = dbvar(j) / (i_recnum - 1) - i_recnum / (i_recnum - 1) * dbmean(j) ^ 2

            fvar = fvar + dbvar(j)
            fmean = fmean + dbmean(j)
        Next
        bsmean = fmean / ires
        Dim i_ndata(ires - 1) As Integer
        For i = 0 To ires - 1
            i_ndata(i) = i
        Next
        ' Each array is sorted by quick_sort2 before the percentiles are picked by position.
        flag = quick_sort2(0, ires - 1, dbmean, i_ndata)
        If flag = 1 Then GoTo L1

        bsvar = fvar / ires
        flag = quick_sort2(0, ires - 1, dbvar, i_ndata)
        If flag = 1 Then GoTo L1

        dfvalue = gs_sigvalue / 2

        ' With gs_sigvalue 0.05, dfvalue is 0.025 and the bounds are taken at indices Int(25)=25
        ' and Int(975+1)=976. A very small gs_sigvalue pushes the upper index to 1000, which is
        ' outside the array, so the error handler returns 1.
        bsmin = dbmean(Int(dfvalue * ires))
        bsmax = dbmean(Int((ires * (1 - dfvalue)) + 1))
        bsvmin = dbvar(Int(dfvalue * ires))
        bsvmax = dbvar(Int((ires * (1 - dfvalue)) + 1))

        Return 0
L1:
        g_message = "ブートストラップの計算に問題があります。(bs_mean)"
        Return 1
	End Function
	
	Private Sub cmdEstMean_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEstMean.Click
		Dim flag, ire As Integer
		Dim vmu, rmu As Double
        Dim str1 As String
        Dim i_cnt As Integer
		
		On Error GoTo L1
		
		g_message = "処理できません。"
		
		'データ数が１なら
		If optData1.Checked Then
			' Variable selection follows the same rule as in the variance handler.
			If gs_pvarnumber = 0 Then
				ReDim gs_pvardata(0)
				gs_pvarnumber = 1
				gs_pvardata(0) = 1
			ElseIf gs_pvarnumber > 1 Then 
				g_message = "変数を１つ選んで下さい。"
				GoTo L1
			End If 
			
			i_cnt = 3
			flag = stat_makedata(i_cnt)
			If flag = 1 Then GoTo L1
			
			flag = stat_mean
			If flag >= 1 Then GoTo L1
		Else
            If chkBStrap.Checked Then
                g_message = "集計からの場合はブートストラップは使えません。"
                GoTo L1
            End If
			ReDim gs_vardata(0)
			ReDim gs_varname(0)
			gs_varnumber = 1
			gs_vardata(0) = 1
			gs_varname(0) = g_grid(g_currentpage, 0, 1)
			ReDim gs_no(0)
			ReDim gs_mean(0)
			ReDim gs_var(0)
			' The same count limits apply here as in the variance estimate.
			If Val(txtNo.Text) <= 1 Or Val(txtNo.Text) > 10000000 Then
				g_message = "設定データに誤りがあります。"
				GoTo L1
			Else
				gs_no(0) = CInt(Val(txtNo.Text))
			End If
			' A mean is required here, unlike the variance estimate, because the interval is
			' centred on it.
			If txtMean.Text = "" Then
				g_message = "平均に値を入れて下さい。"
				GoTo L1
			Else
				gs_mean(0) = Val(txtMean.Text)
			End If
			If txtVar.Text = "" And txtStdev.Text = "" Then
				g_message = "分散か標準偏差に値を入れて下さい。"
				GoTo L1
			ElseIf Val(txtVar.Text) < 0 Or Val(txtStdev.Text) < 0 Then 
				g_message = "分散や標準偏差は0以上です。"
				GoTo L1
			Else
				If txtVar.Text <> "" Then
					gs_var(0) = Val(txtVar.Text)
				Else
					gs_var(0) = (Val(txtStdev.Text)) ^ 2
				End If
			End If 
		End If
		
		If chkBStrap.Checked Then
			flag = bs_mean
			If flag = 1 Then GoTo L1
			
			str1 = "母平均のブートストラップ推定結果"
			Call resprint(str1)
			str1 = ""
			Call resprint(str1)
			If optData1.Checked Then
				str1 = "変数名　　　　　　" & gs_varname(0)
				Call resprint(str1)
			End If
			str1 = "データ数　　　　　" & Format(gs_no(0))
			Call resprint(str1)
			str1 = "BS平均値　　　　　" & Format(bsmean, g_dec)
			Call resprint(str1)
			str1 = "信頼係数  　　　　" & Format((1 - gs_sigvalue) * 100) & "%"
			Call resprint(str1)
			str1 = "平均のBS推定値　　" & Format(bsmin, g_dec) & " <= 母平均 <= " & Format(bsmax, g_dec)
			Call resprint(str1)
		Else
			ire = gs_no(0) - 1
			rmu = gs_sigvalue / 2
            ' The half-width is s·t(n-1, α/2)/√n. For example, with n=16 and s²=9 it is 3·t/4 =
            ' 0.75·t, added to and subtracted from the mean.
            vmu = gs_var(0) ^ (1 / 2) * vt_dist(ire, rmu) _
                  / gs_no(0) ^ (1 / 2)
			str1 = "母平均の推定結果"
			Call resprint(str1)
			str1 = ""
			Call resprint(str1)
			If optData1.Checked Then
				str1 = "変数名　　　　　" & gs_varname(0)
				Call resprint(str1)
			End If
			str1 = "データ数　　　　" & Format(gs_no(0))
			Call resprint(str1)
			str1 = "平均値　　　　　" & Format(gs_mean(0), g_dec)
			Call resprint(str1)
			str1 = "不偏分散　　　　" & Format(gs_var(0), g_dec)
			Call resprint(str1)
			str1 = "自由度　　　　　" & Format(ire)
			Call resprint(str1)
			str1 = "信頼係数　　　　" & Format((1 - gs_sigvalue) * 100) & "%"
			Call resprint(str1)
			str1 = "平均の推定値　　" & Format(gs_mean(0) - vmu, g_dec) & " <= 母平均 <= " & Format(gs_mean(0) + vmu, g_dec)
			Call resprint(str1)
		End If
		
		g_restextcaption = "母平均の推定"
		
		If Not IsNothing(g_frmResultText) Then
			g_frmResultText.Dispose()
		End If
		
		g_frmResultText = New frmResultText
		
		Exit Sub
L1: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
		Exit Sub
	End Sub

    Private Sub frmSt_Est2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Places the form 25 pixels from the top and 25 pixels in from the right edge of the MDI
        ' parent.
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        ' The form opens with the summary inputs disabled, matching data-column mode.
        lblNo.Enabled = False
        lblMean.Enabled = False
        lblVar.Enabled = False
        txtNo.Enabled = False
        txtMean.Enabled = False
        txtVar.Enabled = False
        txtStdev.Enabled = False
    End Sub

    Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
        lblNo.Enabled = False
        lblMean.Enabled = False
        lblVar.Enabled = False
        txtNo.Enabled = False
        txtMean.Enabled = False
        txtVar.Enabled = False
        txtStdev.Enabled = False
        ' The basic statistics button needs raw data, so it is enabled only in data-column mode.
        cmdPrimary.Enabled = True
    End Sub

    ''' <summary>
    ''' Summary mode enables the manual inputs and disables the basic statistics button, which has
    ''' no raw data to work from.
    ''' </summary>
    Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
        lblNo.Enabled = True
        lblMean.Enabled = True
        lblVar.Enabled = True
        txtNo.Enabled = True
        txtMean.Enabled = True
        txtVar.Enabled = True
        txtStdev.Enabled = True
        cmdPrimary.Enabled = False
    End Sub

    Private Sub frmSt_Est2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub frmSt_Est2_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' The global reference is cleared so that it no longer points at the closed form.
        g_frmSt_Est2 = Nothing
    End Sub
End Class
