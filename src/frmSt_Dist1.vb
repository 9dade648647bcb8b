' Converts between a variate and its probability for the normal, chi-square, F and t distributions
' on one form. Each distribution has a clear button and a pair of buttons, one for value to
' probability and one for probability to value. Each calculating handler reads its text boxes with
' Val, checks ranges, calls a matching Mutil routine and writes the value and the probability back
' formatted to five decimals. Rejected input, a Mutil result equal to -9.99999999E+99, or a
' runtime error jumps to the handler's label and shows an exclamation message box; the normal
' handlers first put their message text in the shared g_message. Loading places the form near the
' top right of g_frmMDIAnalysis, and closing clears g_frmSt_Dist1.
Option Compare Text

Friend Class frmSt_Dist1
#Region "正規分布と確率"
	' 正規分布	変量：x			⇒	正規分布の確率を求める。[正規分布と確率枠]の確率(p)より値(x)を求める。
	
	' χ2分布		変量：χ2　χ2 correspond=X2
	
	' F 分布		変量：F		F variate
	
	' t 分布		変量：T		t variate
	'--------------------------------------------------------------------------
	Private Sub cmdCL1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCL1.Click
		
		' 正規分布
		txtNorm.Text = ""
		txtPNorm1.Text = ""
		txtPNorm2.Text = ""
		' Resetting to mean 0 and variance 1 leaves the standard normal ready, so the mean and
		' spread fields that the normal handlers require are already filled.
		txtMean.Text = "0"
		txtVar.Text = "1"
		txtDev.Text = ""
	End Sub
	'==========================================================================
	Private Sub cmdCL2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCL2.Click
		
		' χ2分布
		txtChi.Text = ""
		txtPChi.Text = ""
		txtDChi.Text = ""
	End Sub
	'==========================================================================
	Private Sub cmdCL3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCL3.Click
		
		' F 分布
		txtF.Text = ""
		txtPF.Text = ""
		txtDF1.Text = ""
		txtDF2.Text = ""
	End Sub
	'==========================================================================
	Private Sub cmdCL4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCL4.Click
		
		' t 分布
		txtT.Text = ""
		txtPT1.Text = ""
		txtPT2.Text = ""
		txtDT.Text = ""
	End Sub
	'==========================================================================
	Private Sub cmdCptov_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCptov.Click
		
		' Runtime errors below, such as CShort overflowing on a degrees-of-freedom entry above
		' 32767, land on the same message as the explicit range checks.
		On Error GoTo ERR_cmdCptov_Click
		
		' χ2分布
		If txtPChi.Text = "" Or txtDChi.Text = "" Then
			
		Else
			' Val reads only the leading number, so text such as "abc" becomes 0; a probability
			' must lie in the closed range 0 to 1.
			Dim pchi As Double = Val(txtPChi.Text)
			If pchi > 1# Or pchi < 0# Then
                GoTo ERR_cmdCptov_Click
			End If
			
			' Val followed by CShort gives whole degrees of freedom; non-numeric text becomes 0
			' and is rejected here.
			Dim df As Short = CShort(Val(txtDChi.Text))
			If df <= 0 Then
                GoTo ERR_cmdCptov_Click
			End If
			
            ' This handler treats -9.99999999E+99 from Mutil as failure, comparing it exactly.
            Dim chi As Double = Mutil.vchi2_dist(df, pchi)
			If chi = -9.99999999E+99 Then
                GoTo ERR_cmdCptov_Click
			End If
			txtChi.Text = Format(chi, "0.00000")
			' Writing the probability back normalises what was typed, e.g. ".05" becomes 0.05000.
			txtPChi.Text = Format(pchi, "0.00000")
			Exit Sub
		End If
		
' Reached by every GoTo above and also by falling out of the If when a required field is empty, so
' empty input gets the same message.
ERR_cmdCptov_Click: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
	End Sub
	'==========================================================================
	Private Sub cmdCvtop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCvtop.Click
		
		On Error GoTo ERR_cmdCvtop_Click
		
		' χ2分布
		If txtChi.Text = "" Or txtDChi.Text = "" Then
			
		Else
			Dim chi As Double = Val(txtChi.Text)
			' A chi-square value of exactly 0 is accepted; only negatives are refused.
			If chi < 0# Then
                GoTo ERR_cmdCvtop_Click
			End If
			
			Dim df As Short = CShort(Val(txtDChi.Text))
			If df <= 0 Then
                GoTo ERR_cmdCvtop_Click
			End If
			
            Dim pchi As Double = Mutil.pchi2_dist(df, chi)
			If pchi = -9.99999999E+99 Then
                GoTo ERR_cmdCvtop_Click
			End If
			txtChi.Text = Format(chi, "0.00000")
			txtPChi.Text = Format(pchi, "0.00000")
			Exit Sub
		End If
		
ERR_cmdCvtop_Click: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
	End Sub
	'==========================================================================
	Private Sub cmdFptov_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFptov.Click
		
		On Error GoTo ERR_cmdFptov_Click
		
		' F 分布
		If txtPF.Text = "" Or txtDF1.Text = "" Or txtDF2.Text = "" Then
			
		Else
			Dim pf As Double = Val(txtPF.Text)
			' The probability gets the same 0 to 1 check as in the chi-square handler, and both
			' degrees of freedom must be positive.
			If pf > 1# Or pf < 0# Then
                GoTo ERR_cmdFptov_Click
			End If
			
			Dim df1 As Short = CShort(Val(txtDF1.Text))
			If df1 <= 0 Then
                GoTo ERR_cmdFptov_Click
			End If
			
			Dim df2 As Short = CShort(Val(txtDF2.Text))
			If df2 <= 0 Then
                GoTo ERR_cmdFptov_Click
			End If
			
            Dim F As Double = Mutil.vf_dist(df1, df2, pf)
			If F = -9.99999999E+99 Then
                GoTo ERR_cmdFptov_Click
			End If
			txtF.Text = Format(F, "0.00000")
			txtPF.Text = Format(pf, "0.00000")
			Exit Sub
		End If
		
ERR_cmdFptov_Click: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
	End Sub
	'==========================================================================
	Private Sub cmdFvtop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFvtop.Click
		
		On Error GoTo ERR_cmdFvtop_Click
		
		' F 分布
		If txtF.Text = "" Or txtDF1.Text = "" Or txtDF2.Text = "" Then
			
		Else
			Dim F As Double = Val(txtF.Text)
			' An F value of exactly 0 passes; only negatives are refused.
			If F < 0# Then
                GoTo ERR_cmdFvtop_Click
			End If
			
			Dim df1 As Short = CShort(Val(txtDF1.Text))
			If df1 <= 0 Then
                GoTo ERR_cmdFvtop_Click
			End If
			
			Dim df2 As Short = CShort(Val(txtDF2.Text))
			If df2 <= 0 Then
                GoTo ERR_cmdFvtop_Click
			End If
			
            Dim pf As Double = Mutil.pf_dist(df1, df2, F)
			If pf = -9.99999999E+99 Then
                GoTo ERR_cmdFvtop_Click
			End If
			txtF.Text = Format(F, "0.00000")
			txtPF.Text = Format(pf, "0.00000")
			Exit Sub
		End If
		
ERR_cmdFvtop_Click: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
	End Sub
	'==========================================================================
	Private Sub cmdNptov_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNptov.Click
        On Error GoTo ERR_cmdNptov_Click

        ' The default text stays in g_message only if the input checks pass; an empty mean or
        ' empty spread fields replace it with a specific prompt and fall through to the label.
        g_message = "処理できません。"

        ' 正規分布
        If txtMean.Text = "" Then
            g_message = "平均を入力して下さい。"
        ElseIf txtVar.Text = "" And txtDev.Text = "" Then
            g_message = "分散か標準偏差を入力して下さい。"
        Else

            Dim pnorm, mean As Double
            Dim norm As Double, dev As Double

            Dim var As Double
            mean = Val(txtMean.Text)
            ' Variance takes priority over standard deviation when both are filled: a variance of
            ' 4 gives dev 2, and txtDev is then ignored.
            If txtVar.Text <> "" Then
                var = Val(txtVar.Text)
                dev = var ^ 0.5
            Else
                dev = Val(txtDev.Text)
            End If

            If txtPNorm1.Text <> "" Then
                pnorm = Val(txtPNorm1.Text)
                If (pnorm > 1# Or pnorm < 0#) Then
                    GoTo ERR_cmdNptov_Click
                End If
                ' vnorm_dist works on the standard scale and its result is rescaled next, e.g.
                ' mean 10, dev 2 and a standard value of 1.5 give 13.
                norm = Mutil.vnorm_dist(pnorm)
                If norm = -9.99999999E+99 Then
                    GoTo ERR_cmdNptov_Click
                End If
                norm = mean + norm * dev
                txtNorm.Text = Format(norm, "0.00000")
                ' The doubled probability is shown only while it stays at most 1: a first
                ' probability of 0.03 gives 0.06000, while 0.7 clears the box.
                If pnorm <= 0.5 Then
                    txtPNorm2.Text = Format(2 * pnorm, "0.00000")
                Else
                    txtPNorm2.Text = ""
                End If

            ElseIf txtPNorm2.Text <> "" Then
                pnorm = Val(txtPNorm2.Text)
                If (pnorm > 1# Or pnorm < 0#) Then
                    GoTo ERR_cmdNptov_Click
                End If
                ' The second box holds twice the first probability, so it is halved before the
                ' lookup and the half is written back: 0.10 looks up 0.05 and sets txtPNorm1 to
                ' 0.05000.
                norm = Mutil.vnorm_dist(pnorm / 2)
                If norm = -9.99999999E+99 Then
                    GoTo ERR_cmdNptov_Click
                End If
                norm = mean + norm * dev
                txtNorm.Text = Format(norm, "0.00000")
                txtPNorm1.Text = Format(pnorm / 2, "0.00000")
            Else
                ' Neither probability box is filled, so there is nothing to convert.
                GoTo ERR_cmdNptov_Click
            End If
            Exit Sub
        End If
ERR_cmdNptov_Click:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	'==========================================================================
	Private Sub cmdNvtop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNvtop.Click
        On Error GoTo ERR_cmdNvtop_Click

        g_message = "処理できません。"

		' 正規分布
		If txtNorm.Text = "" Then
			g_message = "値を入力して下さい。"
		ElseIf txtMean.Text = "" Then 
			g_message = "平均を入力して下さい。"
		ElseIf txtVar.Text = "" And txtDev.Text = "" Then 
			g_message = "分散か標準偏差を入力して下さい。"
		Else
			
			Dim norm As Double = Val(txtNorm.Text)
			Dim dev As Double, mean As Double = Val(txtMean.Text)
			
			Dim var As Double
			If txtVar.Text <> "" Then
				var = Val(txtVar.Text)
				dev = var ^ 0.5
			Else
				dev = Val(txtDev.Text)
			End If
			
			' The spread is checked before dividing; a zero or negative deviation is refused.
			If dev <= 0# Then
				GoTo ERR_cmdNvtop_Click
			End If
			
			' Standardises the value: norm 13, mean 10 and dev 2 give u = 1.5, which pnorm_dist
			' takes in place of the raw value.
			Dim u As Double = (norm - mean) / dev
            Dim pnorm As Double = Mutil.pnorm_dist(u)
			If pnorm = -9.99999999E+99 Then
				GoTo ERR_cmdNvtop_Click
			End If
			' Output mirrors cmdNptov_Click: the probability goes in the first box, and its double
			' goes in the second box only when it is at most 1.
			txtPNorm1.Text = Format(pnorm, "0.00000")
			If pnorm <= 0.5 Then
				txtPNorm2.Text = Format(2 * pnorm, "0.00000")
			Else
				txtPNorm2.Text = ""
			End If
			Exit Sub
		End If
		
ERR_cmdNvtop_Click: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	'==========================================================================
	Private Sub cmdTptov_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTptov.Click
		
		On Error GoTo ERR_cmdTptov_Click
		
		' t 分布
		If txtDT.Text = "" Then
			
		Else
			' Only the degrees of freedom are required up front; the code below picks a
			' probability box, and the first box takes priority when both are filled.
			Dim df As Short = CShort(Val(txtDT.Text))
			If df <= 0 Then
                GoTo ERR_cmdTptov_Click
			End If
			
			Dim T As Double
			Dim pt As Double
			If txtPT1.Text <> "" Then
				pt = Val(txtPT1.Text)
				If pt > 1# Or pt < 0# Then
                    GoTo ERR_cmdTptov_Click
				End If
                T = Mutil.vt_dist(df, pt)
				If T = -9.99999999E+99 Then
                    GoTo ERR_cmdTptov_Click
				End If
				txtT.Text = Format(T, "0.00000")
				txtPT1.Text = Format(pt, "0.00000")
				' A first probability of 0.025 gives 0.05000 in the second box; above 0.5 the
				' second box is cleared.
				If pt <= 0.5 Then
					txtPT2.Text = Format(2 * pt, "0.00000")
				Else
					txtPT2.Text = ""
				End If
				
			ElseIf txtPT2.Text <> "" Then 
				pt = Val(txtPT2.Text)
                If pt > 1# Or pt < 0# Then
                    GoTo ERR_cmdTptov_Click
                End If
                ' As in the normal case, the second box is halved before the lookup: 0.05 looks up
                ' 0.025 and sets txtPT1 to 0.02500.
                T = Mutil.vt_dist(df, pt / 2)
                If T = -9.99999999E+99 Then
                    GoTo ERR_cmdTptov_Click
                End If
                txtT.Text = Format(T, "0.00000")
                txtPT1.Text = Format(pt / 2, "0.00000")
                ' Rewriting the second box normalises its text to five decimals alongside the
                ' derived half.
                txtPT2.Text = Format(pt, "0.00000")
            Else
                GoTo ERR_cmdTptov_Click
			End If
			Exit Sub
		End If
		
ERR_cmdTptov_Click: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
	End Sub
	'==========================================================================
	Private Sub cmdTvtop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTvtop.Click
		
        On Error GoTo ERR_cmdTvtop_Click

		' t 分布
		If txtT.Text = "" Or txtDT.Text = "" Then
			
		Else
			' T may be negative; unlike the chi-square and F handlers, no sign check is made here.
			Dim T As Double = Val(txtT.Text)
			Dim df As Short = CShort(Val(txtDT.Text))
			If df <= 0 Then
				GoTo ERR_cmdTvtop_Click
			End If
			
            Dim pt As Double = Mutil.pt_dist(df, T)
			If pt = -9.99999999E+99 Then
				GoTo ERR_cmdTvtop_Click
			End If
			txtT.Text = Format(T, "0.00000")
			txtPT1.Text = Format(pt, "0.00000")
			If pt <= 0.5 Then
				txtPT2.Text = Format(2 * pt, "0.00000")
			Else
				txtPT2.Text = ""
			End If
			Exit Sub
		End If
		
ERR_cmdTvtop_Click: 
		MsgBox("処理できません。", MsgBoxStyle.Exclamation)
	End Sub
	'==========================================================================
	Private Sub frmSt_Dist1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.Top = 25
		' Right-aligns the form with a 25-unit margin: a parent 1000 wide and a form 300 wide give
		' Left 675.
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
	End Sub
	
	Private Sub frmSt_Dist1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		' Clicking the form body gives it focus.
		Me.Focus()
	End Sub
	
	Private Sub frmSt_Dist1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		' Clears the shared reference so that g_frmSt_Dist1 is Nothing once this instance has
		' closed.
		g_frmSt_Dist1 = Nothing
	End Sub
#End Region
End Class
