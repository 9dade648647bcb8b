' Scores every record (DMU) by data envelopment analysis. cmdRun_Click validates the form and
' rescales each variable column by a power of ten. For each record it then builds an envelopment
' problem, turns it into a simplex tableau and solves it, keeping the score and dual multipliers.
' A second pass maximises the slacks with that score fixed. All stages share the class-level
' tableau fields, so for each problem read_data/read_data2, set_data, linear_max and set_ans must
' run in that order before the next problem overwrites them. dispgrid then fills the result grid,
' and the optional text proposals run after it.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Math

Friend Class frmDEA
	
	''' <summary>
	''' Number of selected variables, inputs first and then outputs, copied from gs_varnumber by
	''' cmdRun_Click.
	''' </summary>
	Private varnumber As Integer
	''' <summary>
	''' Number of records to score; after cmdRun_Click it equals gs_recnumber(0), and the code uses
	''' both forms.
	''' </summary>
	Private recnumber As Integer
	''' <summary>
	''' Count of leading variables that are inputs; variables vinput to varnumber-1 are outputs.
	''' </summary>
	Private vinput As Integer
	Private voutput As Object
	''' <summary>
	''' Score from the first pass for each record: theta for even models and eta for odd ones.
	''' read_data2 multiplies the scaled targets by it.
	''' </summary>
	Private dvalue() As Double

    ''' <summary>
    ''' advdmu(r, k) holds the k-th record with positive lambda in record r's slack solution,
    ''' formatted as "name(lambda)". nadv(r) counts these records, and maxadv, the largest count,
    ''' sets how many grid columns the reference set gets.
    ''' </summary>
    Private advdmu(,) As String
    Private nadv() As Integer
    Private maxadv As Integer

    ''' <summary>
    ''' Per record and variable: uvvalue holds the dual multiplier scaled back by multi, uyvxvalue
    ''' the multiplier times the rescaled data value, and sxyvalue the second-pass slack.
    ''' </summary>
    Private uvvalue(,) As Double
    Private uyvxvalue(,) As Double
    Private sxyvalue(,) As Double
    Private sxytext(,) As Double
    ''' <summary>
    ''' Power of ten each variable column was divided by in set_multi; results and column headings
    ''' use it to undo that scaling.
    ''' </summary>
    Private multi() As Integer

	'
	Private deamodel As Integer '0:CCR, 1:CCRO, 2:BCC 3:BCCO 4:IRS, 5:IRSO, 6:DRS, 7:DRSO, 8:GRS, 9:GRSO
	''' <summary>
	''' Lower and upper bounds on the sum of lambdas, read from txtL/txtU and used only by models 8
	''' and 9.
	''' </summary>
	Private lvalue, uvalue As Double
	''' <summary>
	''' Display names indexed by deamodel, filled in the same order as the cmbModel items.
	''' </summary>
	Private modelname() As String

	Private gpage As Integer
	'linonlinear変数
	Private pvar As Integer
	Private gvar As Integer
	Private pcond As Integer
	Private gcond As Integer
	''' <summary>
	''' Problem form: pcdata holds the objective coefficients, padata the constraint matrix with the
	''' RHS last, pvarname the column names, and vname the variable names, where a trailing "*"
	''' makes that variable an equality. pcomp holds each row's "&lt;=", "=" or "&gt;=". set_data
	''' rewrites pcdata and padata into standard form, which set_uv later reads.
	''' </summary>
	Private pcdata() As Double 
	Private padata(,) As Double 
	Private pvarname() As String 
	Private vname() As String 
	Private pcomp() As String 

	'linear変数
	Private rsign() As Integer 
	''' <summary>
	''' cdata is the tableau objective row, stored negated so a negative entry marks an improving
	''' column; ddata is the phase-one row. adata holds the pcond constraint rows with the RHS in
	''' column gvar. rsign, set in set_data, is -1 for rows whose comparison opposes the
	''' optimisation direction.
	''' </summary>
	Private cdata() As Double 
	Private ddata() As Double 
	Private adata(,) As Double 
	Private varname() As String 
	''' <summary>
	''' basvar(i) is the column basic in tableau row i. rowno(i) is the padata row that tableau row
	''' i came from; it stays the identity unless change_basvar deletes rows.
	''' </summary>
	Private basvar() As Integer 
	Private rowno() As Integer 
	''' <summary>
	''' Value of every tableau column at the optimum, filled by set_ans.
	''' </summary>
	Private xans() As Double 
	''' <summary>
	''' Entering column and leaving row chosen by chk_pivot and consumed by do_pivot.
	''' </summary>
	Private pivot_in, pivot_out As Integer
	''' <summary>
	''' True for a maximisation; set_data negates a minimisation's objective so the simplex always
	''' maximises.
	''' </summary>
	Private maximize As Boolean
	''' <summary>
	''' 0 when no artificial column was needed (single phase), 1 during phase one, 2 after
	''' change_phase.
	''' </summary>
	Private phase_no As Integer
	
	''' <summary>
	''' Labels of the objective rows in dispdata; zname becomes "&lt;-Z&gt;" when the objective was
	''' negated.
	''' </summary>
	Private zname, wname As String 
	''' <summary>
	''' Counts of slack/surplus and artificial columns added by set_data; the artificials occupy
	''' columns pvar+slvar to gvar-1.
	''' </summary>
	Private slvar As Integer 
	Private artvar As Integer 
	''' <summary>
	''' Pivot cap and counter shared by both phases; linear_max resets maxstep to 100000 before each
	''' solve.
	''' </summary>
	Private maxstep As Integer 
	Private nowstep As Integer 
	''' <summary>
	''' Zero tolerance, 10 raised to the number typed in txt0value, so -8 gives 1e-8. It settles
	''' pivot ties and decides which values count as nonzero.
	''' </summary>
	Private er As Double
	Private pivot_message As String 
	''' <summary>
	''' Number of dependent rows change_basvar removed, and their recorded indices.
	''' </summary>
	Private delmax As Integer 
	Private delrow() As Integer 

	''' <summary>
	''' Counts of inputs and outputs whose name ends in "*". read_data2 adds one equality row per
	''' such variable, and disptext mentions them.
	''' </summary>
	Private nc1, nc2 As Integer 

	''' <summary>
	''' Record index shown in each result-grid row; set by dispgrid and read by disptext.
	''' </summary>
	Private ord() As Integer

	''' <summary>
	''' Builds the envelopment problem for record obs. Column 0 is theta, columns 1 to recnumber are
	''' the lambda weights of all records, and column recnumber+1 is the RHS. There is one row per
	''' variable, plus rows bounding the lambda sum for models 2 to 9. Returns 1, or 0 with
	''' g_message set on a runtime error.
	''' </summary>
	Private Function read_data(ByRef obs As Integer) As Integer
		Dim i, j As Integer

		On Error GoTo Error_Renamed
		' One theta column plus one lambda per record; e.g. 5 records give pvar 6, with the RHS in
		' column 6.
		pvar = gs_recnumber(0) + 1
		' One row per variable, plus one lambda-sum row for models 2-7 and two (lower and upper
		' bound) for models 8-9.
		If deamodel = 0 Or deamodel = 1 Then
			pcond = varnumber
		ElseIf deamodel >= 2 And deamodel <= 7 Then
			pcond = varnumber + 1
		ElseIf deamodel = 8 Or deamodel = 9 Then
			pcond = varnumber + 2
		End If
		ReDim padata(pcond - 1, pvar)
		ReDim pcdata(pvar)
		ReDim pcomp(pcond - 1)
		ReDim pvarname(pvar - 1)
		ReDim vname(pcond - 1)
		' Even models minimise theta, contracting inputs; odd models maximise it, expanding
		' outputs.
		If deamodel Mod 2 = 0 Then
			maximize = False
		Else
			maximize = True
		End If
		pvarname(0) = "theta"
		For i = 1 To recnumber
			pvarname(i) = gs_recname1(i - 1)
		Next
		For i = 0 To varnumber - 1
			vname(i) = gs_varname(i)
		Next
		pcdata(0) = 1
		For i = 1 To recnumber
			pcdata(i) = 0
		Next
		pcdata(recnumber + 1) = 0

		' Theta column: even models put -x(obs) in each input row, odd models -y(obs) in each
		' output row. Variables ending in "*" get 0, so theta never scales them.
		If deamodel Mod 2 = 0 Then
			For i = 0 To vinput - 1
				If SRight(vname(i), 1) = "*" Then
					padata(i, 0) = 0
				Else
					padata(i, 0) = -gs_data(obs, i)
				End If
			Next
			For i = vinput To varnumber - 1
				padata(i, 0) = 0
			Next
		Else
			For i = 0 To vinput - 1
				padata(i, 0) = 0
			Next
			For i = vinput To varnumber - 1
				If SRight(vname(i), 1) = "*" Then
					padata(i, 0) = 0
				Else
					padata(i, 0) = -gs_data(obs, i)
				End If
			Next
		End If
		If deamodel >= 2 And deamodel <= 7 Then
			padata(varnumber, 0) = 0
		ElseIf deamodel = 8 Or deamodel = 9 Then
			padata(varnumber, 0) = 0
			padata(varnumber + 1, 0) = 0
		End If

		' Lambda columns: record i-1's data in each variable row, and 1 in every lambda-sum row.
		For i = 1 To recnumber
			For j = 0 To varnumber - 1
				padata(j, i) = gs_data(i - 1, j)
			Next
			If deamodel >= 2 And deamodel <= 7 Then
				padata(varnumber, i) = 1
			ElseIf deamodel = 8 Or deamodel = 9 Then
				padata(varnumber, i) = 1
				padata(varnumber + 1, i) = 1
			End If
		Next

		' RHS: a quantity that theta scales stays 0 because theta carries it on the left; the
		' others take record obs's value. E.g. an input row of model 0 reads sum(lambda_j x_j) -
		' theta x_obs <= 0.
		If deamodel Mod 2 = 0 Then
			For i = 0 To vinput - 1
				If SRight(vname(i), 1) = "*" Then
					padata(i, recnumber + 1) = gs_data(obs, i)
				Else
					padata(i, recnumber + 1) = 0
				End If
			Next
			For i = vinput To varnumber - 1
				padata(i, recnumber + 1) = gs_data(obs, i)
			Next
		Else
			For i = 0 To vinput - 1
				padata(i, recnumber + 1) = gs_data(obs, i)
			Next
			For i = vinput To varnumber - 1
				If SRight(vname(i), 1) = "*" Then
					padata(i, recnumber + 1) = gs_data(obs, i)
				Else
					padata(i, recnumber + 1) = 0
				End If
			Next
		End If
		' Models 2-7 compare the lambda sum with 1; models 8-9 compare it with lvalue and uvalue.
		If deamodel >= 2 And deamodel <= 7 Then
			padata(varnumber, recnumber + 1) = 1
		ElseIf deamodel = 8 Or deamodel = 9 Then
			padata(varnumber, recnumber + 1) = lvalue
			padata(varnumber + 1, recnumber + 1) = uvalue
		End If

		' Inputs use "<=" and outputs ">="; a "*" variable becomes an equality, so the reference
		' combination must match record obs exactly there.
		For i = 0 To vinput - 1
			If SRight(vname(i), 1) = "*" Then
				pcomp(i) = "="
			Else
				pcomp(i) = "<="
			End If
		Next
		For i = vinput To varnumber - 1
			If SRight(vname(i), 1) = "*" Then
				pcomp(i) = "="
			Else
				pcomp(i) = ">="
			End If
		Next
		' The lambda-sum row is "=" for models 2/3, ">=" for 4/5 and "<=" for 6/7. Models 8/9 get
		' a ">=" row for lvalue and a "<=" row for uvalue.
		If deamodel = 2 Or deamodel = 3 Then
			pcomp(varnumber) = "="
		ElseIf deamodel = 4 Or deamodel = 5 Then
			pcomp(varnumber) = ">="
		ElseIf deamodel = 6 Or deamodel = 7 Then
			pcomp(varnumber) = "<="
		ElseIf deamodel = 8 Or deamodel = 9 Then
			pcomp(varnumber) = ">="
			pcomp(varnumber + 1) = "<="
		End If

		read_data = 1
		Exit Function
Error_Renamed:
		g_message = "データの読込みに問題があります。(read_data)"
		read_data = 0
	End Function

	''' <summary>
	''' Builds the second-pass problem for record obs with its score dvalue(obs) fixed. Columns are
	''' the recnumber lambdas, one slack per input (Sx, +1) and per output (Sy, -1), then the RHS.
	''' The objective maximises the sum of slacks of variables not marked "*". Relies on vname from
	''' the preceding read_data call.
	''' </summary>
	Private Function read_data2(ByRef obs As Integer) As Integer
		Dim i, j, k As Integer

		On Error GoTo Error_Renamed
		' Each "*" input or output adds an extra row that forces that variable's slack to zero.
		nc1 = 0
		For i = 0 To vinput - 1
			If SRight(vname(i), 1) = "*" Then
				nc1 = nc1 + 1
			End If
		Next
		nc2 = 0
		For i = vinput To varnumber - 1
			If SRight(vname(i), 1) = "*" Then
				nc2 = nc2 + 1
			End If
		Next
		' E.g. 5 records and 3 variables give pvar 8: lambdas in columns 0-4, slacks in 5-7, RHS
		' in column 8.
		pvar = recnumber + gs_varnumber
		If deamodel = 0 Or deamodel = 1 Then
			pcond = varnumber + nc1 + nc2
		ElseIf deamodel >= 2 And deamodel <= 7 Then
			pcond = varnumber + 1 + nc1 + nc2
		ElseIf deamodel = 8 Or deamodel = 9 Then
			pcond = varnumber + 2 + nc1 + nc2
		End If
		ReDim padata(pcond - 1, pvar)
		ReDim pcdata(pvar)
		ReDim pcomp(pcond - 1)
		ReDim pvarname(pvar - 1)
		maximize = True
		For i = 0 To recnumber - 1
			pvarname(i) = gs_recname1(i)
		Next
		For i = recnumber To recnumber + vinput - 1
			pvarname(i) = "Sx" & Format(i - recnumber + 1)
		Next
		For i = recnumber + vinput To recnumber + varnumber - 1
			pvarname(i) = "Sy" & Format(i - recnumber - vinput + 1)
		Next
		For i = 0 To recnumber - 1
			pcdata(i) = 0
		Next
		' Each slack has objective weight 1, except slacks of "*" variables, which weigh 0.
		For i = recnumber To recnumber + varnumber - 1
			If SRight(vname(i - recnumber), 1) = "*" Then
				pcdata(i) = 0
			Else
				pcdata(i) = 1
			End If
		Next
		pcdata(recnumber + varnumber) = 0

		' Lambda columns: record i's data in the variable rows, 0 in every "*" row and 1 in the
		' lambda-sum rows. k counts the "*" variables, so the sum rows land at varnumber+k.
		For i = 0 To recnumber - 1
			For j = 0 To varnumber - 1
				padata(j, i) = gs_data(i, j)
			Next
			k = 0
			For j = 0 To varnumber - 1
				If SRight(vname(j), 1) = "*" Then
					padata(varnumber + k, i) = 0
					k = k + 1
				End If
			Next
			If deamodel >= 2 And deamodel <= 7 Then
				padata(varnumber + k, i) = 1
			ElseIf deamodel = 8 Or deamodel = 9 Then
				padata(varnumber + k, i) = 1
				padata(varnumber + 1 + k, i) = 1
			End If
		Next

		' Input slack column: +1 in its variable's row, plus +1 in that variable's extra row if it
		' is marked "*"; 0 everywhere else.
		For i = recnumber To recnumber + vinput - 1
			For j = 0 To varnumber - 1
				If j = i - recnumber Then
					padata(j, i) = 1
				Else
					padata(j, i) = 0
				End If
			Next
			k = 0
			For j = 0 To varnumber - 1
				If SRight(vname(j), 1) = "*" Then
					If j = i - recnumber Then
						padata(varnumber + k, i) = 1
					Else
						padata(varnumber + k, i) = 0
					End If
					k = k + 1
				End If
			Next
			If deamodel >= 2 And deamodel <= 7 Then
				padata(varnumber + k, i) = 0
			ElseIf deamodel = 8 Or deamodel = 9 Then
				padata(varnumber + k, i) = 0
				padata(varnumber + 1 + k, i) = 0
			End If
		Next

		' Output slack columns mirror the input ones with -1, so an output row reads sum(lambda y)
		' - s = target.
		For i = recnumber + vinput To recnumber + varnumber - 1
			For j = 0 To varnumber - 1
				If j = i - recnumber Then
					padata(j, i) = -1
				Else
					padata(j, i) = 0
				End If
			Next
			k = 0
			For j = 0 To varnumber - 1
				If SRight(vname(j), 1) = "*" Then
					If j = i - recnumber Then
						padata(varnumber + k, i) = -1
					Else
						padata(varnumber + k, i) = 0
					End If
					k = k + 1
				End If
			Next
			If deamodel >= 2 And deamodel <= 7 Then
				padata(varnumber + k, i) = 0
			ElseIf deamodel = 8 Or deamodel = 9 Then
				padata(varnumber + k, i) = 0
				padata(varnumber + 1 + k, i) = 0
			End If
		Next

		' Targets: variables the score scales take dvalue(obs) times record obs's value; these are
		' non-"*" inputs for even models and non-"*" outputs for odd ones. All other variables
		' keep the plain value, read back from lambda column obs. E.g. theta 0.8 and x 10 give a
		' target of 8.
		If deamodel Mod 2 = 0 Then
			For i = 0 To vinput - 1
				If SRight(vname(i), 1) = "*" Then
					padata(i, recnumber + varnumber) = padata(i, obs)
				Else
					padata(i, recnumber + varnumber) = dvalue(obs) * padata(i, obs)
				End If
			Next
			For i = vinput To varnumber - 1
				padata(i, recnumber + varnumber) = padata(i, obs)
			Next
		Else
			For i = 0 To vinput - 1
				padata(i, recnumber + varnumber) = padata(i, obs)
			Next
			For i = vinput To varnumber - 1
				If SRight(vname(i), 1) = "*" Then
					padata(i, recnumber + varnumber) = padata(i, obs)
				Else
					padata(i, recnumber + varnumber) = dvalue(obs) * padata(i, obs)
				End If
			Next
		End If

		' Each extra "*" row has RHS 0 and a single slack coefficient, which pins that slack to 0.
		k = 0
		For i = 0 To varnumber - 1
			If SRight(vname(i), 1) = "*" Then
				padata(varnumber + k, recnumber + varnumber) = 0
				k = k + 1
			End If
		Next
		If deamodel >= 2 And deamodel <= 7 Then
			padata(varnumber + k, recnumber + varnumber) = 1
		ElseIf deamodel = 8 Or deamodel = 9 Then
			padata(varnumber + k, recnumber + varnumber) = lvalue
			padata(varnumber + 1 + k, recnumber + varnumber) = uvalue
		End If

		' Every variable row is an equality, because the slacks absorb the gap.
		For i = 0 To vinput - 1
			pcomp(i) = "="
		Next
		For i = vinput To varnumber - 1
			pcomp(i) = "="
		Next
		k = 0
		For i = 0 To varnumber - 1
			If SRight(vname(i), 1) = "*" Then
				pcomp(varnumber + k) = "="
				k = k + 1
			End If
		Next
		If deamodel = 2 Or deamodel = 3 Then
			pcomp(varnumber + k) = "="
		ElseIf deamodel = 4 Or deamodel = 5 Then
			pcomp(varnumber + k) = ">="
		ElseIf deamodel = 6 Or deamodel = 7 Then
			pcomp(varnumber + k) = "<="
		ElseIf deamodel = 8 Or deamodel = 9 Then
			pcomp(varnumber + k) = ">="
			pcomp(varnumber + 1 + k) = "<="
		End If

		read_data2 = 1
		Exit Function
Error_Renamed:
		g_message = "データの読込みに問題があります。(read_data2)"
		read_data2 = 0
	End Function

    '-------- linear関数の宣言 -------
	Private Function set_data() As Object
		' Converts padata/pcdata/pcomp into the simplex tableau adata/cdata/ddata. It adds slack,
		' surplus and artificial columns, sets up the starting basis, and rewrites padata/pcdata
		' as the standard-form problem that set_uv needs. Returns 1, or 0 on error or an unknown
		' comparison sign. The local ord here hides the class field.
		Dim i, j As Integer
		Dim ord() As Integer
		Dim vorder() As Integer
		Dim dorder() As Double
		Dim dd As Double
		
        On Error GoTo Error_Renamed
		
		' rsign starts at 1 for every row and is flipped below; set_uv multiplies rows by it.
		ReDim rsign(pcond - 1)
		For i = 0 To pcond - 1
			rsign(i) = 1
		Next 
		
		'制約条件の変形
		For i = 0 To pcond - 1
			' A row with a negative RHS is negated and its inequality reversed, so every RHS is
			' nonnegative for the starting basis. E.g. -x <= -3 becomes x >= 3. rsign is assigned
			' afterwards, so it sees the reversed comparison.
			If padata(i, pvar) < 0 Then
				For j = 0 To pvar
					padata(i, j) = - padata(i, j)
				Next 
				If pcomp(i) = "<=" Then
					pcomp(i) = ">="
				ElseIf pcomp(i) = ">=" Then 
					pcomp(i) = "<="
				End If
			End If
			
			If maximize = True Then
				If pcomp(i) = ">=" Then
					rsign(i) = - 1
				End If
			Else
				If pcomp(i) = "<=" Then
					rsign(i) = - 1
				End If
			End If
		Next 
		' A minimisation becomes maximising the negated objective.
		If maximize = False Then
			For i = 0 To pvar - 1
				pcdata(i) = - pcdata(i)
			Next 
		End If
		
		slvar = 0
		ReDim vorder(pcond - 1)
		ReDim dorder(pcond - 1)
		
		artvar = 0
		ReDim ord(pcond - 1)
		
		phase_no = 0
		delmax = 0
		ReDim delrow(pcond - 1)
		
		' A "<=" row gets a +1 slack that starts basic. An "=" row gets only an artificial, and a
		' ">=" row gets a -1 surplus plus an artificial. Any artificial switches phase one on.
		For i = 0 To pcond - 1
			If pcomp(i) = "<=" Then
				vorder(slvar) = i
				dorder(slvar) = 1
				slvar = slvar + 1
			Else
                If pcomp(i) = "=" Then
                    ord(artvar) = i
                    artvar = artvar + 1
                    phase_no = 1
                Else
                    If pcomp(i) = ">=" Then
                        vorder(slvar) = i
                        dorder(slvar) = -1
                        slvar = slvar + 1
                        ord(artvar) = i
                        artvar = artvar + 1
                        phase_no = 1
                    Else
                        MsgBox("比較記号をきちんと入れて下さい。", MsgBoxStyle.Exclamation)
                        set_data = 0
                        Exit Function
                    End If
                End If
			End If
		Next 

		' Column layout: structural columns 0 to pvar-1, slacks next, artificials after them, RHS
		' at gvar. gcond counts the displayed rows: the constraints plus Z, plus W in phase one.
		gvar = pvar + slvar + artvar
		If phase_no = 1 Then
			gcond = pcond + 2
		Else
			gcond = pcond + 1
		End If
		ReDim adata(pcond - 1, gvar)
		ReDim cdata(gvar)
		If phase_no = 1 Then
			ReDim ddata(gvar)
		End If
		ReDim varname(gvar - 1)
		ReDim basvar(pcond - 1)
		ReDim rowno(pcond - 1)
		For i = 0 To pcond - 1
			rowno(i) = i
		Next 
		For j = 0 To pvar - 1
			varname(j) = pvarname(j)
		Next 
		For i = 0 To pcond - 1
			For j = 0 To pvar - 1
				adata(i, j) = padata(i, j)
			Next 
		Next 
		' Only "<=" slacks (coefficient 1) become basic; surplus columns stay nonbasic because
		' their rows start with an artificial.
		For j = 0 To slvar - 1
			For i = 0 To pcond - 1
				If vorder(j) = i Then
					adata(i, pvar + j) = dorder(j)
					If dorder(j) = 1 Then
						basvar(i) = pvar + j
					End If
				Else
					adata(i, pvar + j) = 0
				End If
			Next 
			varname(pvar + j) = "SL" & Format(j + 1)
		Next 
		For j = 0 To artvar - 1
			For i = 0 To pcond - 1
				If ord(j) = i Then
					adata(i, pvar + slvar + j) = 1
					basvar(i) = pvar + slvar + j
				Else
					adata(i, pvar + slvar + j) = 0
				End If
			Next 
			varname(pvar + slvar + j) = "AR" & Format(j + 1)
		Next 
		For i = 0 To pcond - 1
			adata(i, gvar) = padata(i, pvar)
		Next 
		If maximize = True Then
			zname = "< Z>"
		Else
			zname = "<-Z>"
		End If
		
		' cdata holds -c, so a negative entry marks a column that would raise the objective.
		For j = 0 To pvar - 1
			cdata(j) = - pcdata(j)
		Next 
		For j = pvar To gvar
			cdata(j) = 0
		Next 

		' Phase-one row: minus the sum of the artificial rows, i.e. the artificial total written
		' in nonbasic terms. Its RHS is minus the total starting artificial value. E.g. entries 1
		' and 2 in two artificial rows give ddata = -3 for that column.
		If phase_no = 1 Then
			wname = "<-W>"
			For i = 0 To pvar + slvar - 1
				dd = 0
				For j = 0 To artvar - 1
					dd = dd - adata(ord(j), i)
				Next 
				ddata(i) = dd
			Next 
			For i = pvar + slvar To gvar - 1
				ddata(i) = 0
			Next 
			dd = 0
			For j = 0 To artvar - 1
				dd = dd - adata(ord(j), gvar)
			Next 
			ddata(gvar) = dd
		End If
      
		' Keeps the standard-form problem without artificials for set_uv: the RHS moves to column
		' pvar+slvar, and the objective keeps the signs of the maximised form.
		ReDim pcdata(pvar + slvar)
		ReDim padata(gcond - 1, pvar + slvar)
		For j = 0 To pvar + slvar - 1
			pcdata(j) = - cdata(j)
			For i = 0 To pcond - 1
				padata(i, j) = adata(i, j)
			Next 
		Next 
		pcdata(pvar + slvar) = cdata(gvar)
		For i = 0 To pcond - 1
			padata(i, pvar + slvar) = adata(i, gvar)
		Next 
		
		set_data = 1

		Exit Function
Error_Renamed: 
		g_message = "simplex表の作成に問題があります。(set_data)"
		set_data = 0
	End Function
	
	''' <summary>
	''' Picks the entering column as the most negative entry of ddata (mode 1) or cdata (other
	''' modes), then the leaving row by the minimum ratio test. Returns 1 with pivot_in/pivot_out
	''' set, 2 when nothing is below -er (optimal), 3 when the entering column has no entry above er
	''' (unbounded), and 0 on error.
	''' </summary>
	Private Function chk_pivot(ByRef mode As Integer) As Integer
		Dim i, j As Integer
		Dim row As Integer
		Dim col As Integer
		Dim vmin As Double
		Dim message As String 
		
        On Error GoTo Error_Renamed
		' g_basisin selects the tie rule. With 0, a later column must be lower by more than er, so
		' the first of near-equal minima wins; with 1 the last wins. E.g. for -3, -5, -5, rule 0
		' picks column 1 and rule 1 picks column 2.
		If g_basisin = 0 Then
			If mode = 1 Then
				vmin = ddata(0)
				col = 0
				For j = 1 To gvar - 1
					If vmin > ddata(j) + er Then
						vmin = ddata(j)
						col = j
					End If
				Next 
			Else
				vmin = cdata(0)
				col = 0
				For j = 1 To gvar - 1
					If vmin > cdata(j) + er Then
						vmin = cdata(j)
						col = j
					End If
				Next 
			End If
		Else
			If mode = 1 Then
				vmin = ddata(0)
				col = 0
				For j = 1 To gvar - 1
					If vmin > ddata(j) - er Then
						vmin = ddata(j)
						col = j
					End If
				Next 
			Else
				vmin = cdata(0)
				col = 0
				For j = 1 To gvar - 1
					If vmin > cdata(j) - er Then
						vmin = cdata(j)
						col = j
					End If
				Next 
			End If
		End If
		
		If vmin >= - er Then
			chk_pivot = 2
			Exit Function
		End If
		
		' The first row with a positive entry seeds the ratio; if no row has one, the objective
		' can grow without limit.
		For i = 0 To pcond - 1
			If adata(i, col) > er Then
				Exit For
			End If
		Next 
		If i >= pcond Then
			g_message = "無限大の解が存在します。(chk_pivot)"
			chk_pivot = 3
			Exit Function
		End If
		
		vmin = adata(i, gvar) / adata(i, col)
		row = i
		' g_basisout applies the same tie rule to rows. E.g. RHS 4 and 6 over entries 2 and 3 tie
		' at ratio 2: rule 0 keeps the first row and rule 1 takes the second.
		If g_basisout = 0 Then
			For i = i + 1 To pcond - 1
				If adata(i, col) > er Then
					If vmin > adata(i, gvar) / adata(i, col) + er Then
						vmin = adata(i, gvar) / adata(i, col)
						row = i
					End If
				End If
			Next i
		Else
			For i = i + 1 To pcond - 1
				If adata(i, col) > er Then
					If vmin > adata(i, gvar) / adata(i, col) - er Then
						vmin = adata(i, gvar) / adata(i, col)
						row = i
					End If
				End If
			Next i
		End If
		pivot_in = col
		pivot_out = row
		chk_pivot = 1
		Exit Function
Error_Renamed: 
		' Modes 1 and 2 prefix the message with phase one or phase two.
		If mode = 1 Then
			message = "第１段階"
		ElseIf mode = 2 Then
			message = "第２段階"
		Else
			message = ""
		End If
		
		g_message = message & "計算中に問題が発生しました。(chk_pivot)"
		chk_pivot = 0
	End Function
	
	''' <summary>
	''' Performs one Gauss-Jordan pivot at (pivot_out, pivot_in). It makes that column basic in the
	''' row, scales the row to a pivot of 1, and subtracts multiples of it from every other row and
	''' from the objective row(s). Returns 1, or 0 on error.
	''' </summary>
	Private Function do_pivot(ByRef mode As Integer) As Integer
		Dim i, j As Integer
		Dim col As Integer
		Dim row As Integer 
		Dim w As Double
		Dim wc As Double
		Dim wd As Double
		Dim message As String 
		
        On Error GoTo Error_Renamed
		col = pivot_in
		row = pivot_out
		basvar(row) = col
		' The pivot value is saved first because the loop overwrites adata(row, col) too.
		w = adata(row, col)
		For j = 0 To gvar
			adata(row, j) = adata(row, j) / w
		Next 

		For i = 0 To pcond - 1
			If i <> row Then
				' Each row's multiplier is saved before that row changes; the pivot row itself is
				' skipped.
				wc = adata(i, col)
				For j = 0 To gvar
					adata(i, j) = adata(i, j) - wc * adata(row, j)
				Next 
			End If
		Next 
		' In phase one both ddata and cdata are reduced, so cdata is already correct when phase
		' two starts.
		If mode = 1 Then
			wd = ddata(col)
			wc = cdata(col)
			For j = 0 To gvar
				ddata(j) = ddata(j) - wd * adata(row, j)
				cdata(j) = cdata(j) - wc * adata(row, j)
			Next 
		Else
			wc = cdata(col)
			For j = 0 To gvar
				cdata(j) = cdata(j) - wc * adata(row, j)
			Next 
		End If
		
		do_pivot = 1
		Exit Function
Error_Renamed: 
		If mode = 1 Then
			message = "第１段階"
		ElseIf mode = 2 Then
			message = "第２段階"
		Else
			message = ""
		End If
		
		g_message = message & "計算中に問題が発生しました。(do_pivot)"
		do_pivot = 0
	End Function
	
	''' <summary>
	''' Returns 1 when some row still has an artificial basic after phase one. Otherwise it exits
	''' with the Integer default of 0, which linear_max treats as nothing to repair; on error it
	''' also returns 0 and sets g_message.
	''' </summary>
	Private Function chk_basvar() As Integer
		Dim i, j As Integer
		Dim sts() As Integer
		
		On Error GoTo Error_Renamed

		ReDim sts(gvar - 1)
		For j = 0 To gvar - 1
			sts(j) = 0
		Next 
		For i = 0 To pcond - 1
			sts(basvar(i)) = 1
		Next 
		
		For i = 0 To pcond - 1
			If basvar(i) >= pvar + slvar Then
				chk_basvar = 1
				Exit Function
			End If
		Next 
		
		Exit Function
Error_Renamed: 
		g_message = "基底変数のチェックに問題があります。(chk_basvar)"
		chk_basvar = 0
	End Function
	
	''' <summary>
	''' Drives basic artificials out after phase one. For each such row it pivots in the first
	''' nonbasic structural or slack column with a nonzero entry; if there is none, the row is
	''' dependent and gets deleted. Returns 1 on success, 4 if more rows remain than non-artificial
	''' columns, 3 if the phase-one value is nonzero, and 0 on error.
	''' </summary>
	Private Function change_basvar() As Integer
		Dim i, j, ii, jj, delcond As Integer
		Dim vnchk() As Integer 
		Dim ch As Integer 
		Dim w, wd As Double
		
		On Error GoTo Error_Renamed

		' vnchk marks the columns basic on entry to this function.
		ReDim vnchk(gvar - 1)
		For j = 0 To gvar - 1
			vnchk(j) = 0
		Next 
		For i = 0 To pcond - 1
			vnchk(basvar(i)) = 1
		Next 
		i = 0
		delmax = 0
		' Only the first min(pcond, pvar+slvar) rows are scanned; the bound is recomputed after
		' each deletion.
		If pcond > pvar + slvar Then
			delcond = pvar + slvar
		Else
			delcond = pcond
		End If
		
		Do While i <= delcond - 1
			If basvar(i) >= pvar + slvar Then
				ch = 0
				j = 0
				Do While j < pvar + slvar
					' The pivot entry may be negative here, since no ratio test is applied.
					If vnchk(j) = 0 And Abs(adata(i, j)) > er Then
						ch = 1
						w = adata(i, j)
						For jj = 0 To gvar
							adata(i, jj) = adata(i, jj) / w
						Next 
						For ii = 0 To i - 1
							w = adata(ii, j)
							For jj = 0 To gvar
								adata(ii, jj) = adata(ii, jj) - adata(i, jj) * w
							Next 
						Next 
						For ii = i + 1 To pcond - 1
							w = adata(ii, j)
							For jj = 0 To gvar
								adata(ii, jj) = adata(ii, jj) - adata(i, jj) * w
							Next 
						Next 
						w = cdata(j)
						wd = ddata(j)
						For jj = 0 To gvar
							cdata(jj) = cdata(jj) - adata(i, jj) * w
							ddata(jj) = ddata(jj) - adata(i, jj) * wd
						Next 
						basvar(i) = j
						Exit Do
					End If
					j = j + 1
				Loop 
				' With no candidate, the rows below shift up in adata, basvar and rowno, and pcond
				' drops. i steps back so the shifted row is checked next, and delrow records
				' i+delmax.
				If ch = 0 Then
					For j = i To pcond - 2
						For ch = 0 To gvar
							adata(j, ch) = adata(j + 1, ch)
						Next 
						basvar(j) = basvar(j + 1)
						rowno(j) = rowno(j + 1)
					Next 
					delrow(delmax) = i + delmax
					delmax = delmax + 1
					i = i - 1
					pcond = pcond - 1
					If pcond > pvar + slvar Then
						delcond = pvar + slvar
					Else
						delcond = pcond
					End If
				End If
			End If
			i = i + 1
		Loop 
		If pcond > pvar + slvar Then
			g_message = "条件式の数が多すぎて解がありません。(change_basvar)"
			change_basvar = 4
			Exit Function
		End If
		' ddata(gvar) is minus the remaining artificial total; any value beyond er means the
		' constraints cannot all hold.
		If Abs(ddata(gvar)) > er Then
			g_message = "解がありません。(change_basvar)"
			change_basvar = 3
			Exit Function
		End If
		
		change_basvar = 1
		Exit Function
Error_Renamed: 
		g_message = "処理に問題があります。(change_basvar)"
		change_basvar = 0
	End Function
	
	''' <summary>
	''' Drops the artificial columns before phase two. It copies the RHS into column pvar+slvar, the
	''' first artificial, and shrinks gvar to pvar+slvar; this works because set_data placed all
	''' artificials last. Returns 1, or 0 on error.
	''' </summary>
	Private Function change_phase() As Integer
		Dim i As Integer
		
		On Error GoTo Error_Renamed

		varname(pvar + slvar) = ""
		cdata(pvar + slvar) = cdata(gvar)
		For i = 0 To pcond - 1
			adata(i, pvar + slvar) = adata(i, gvar)
		Next 
		
		gvar = pvar + slvar
		gcond = pcond + 1
		
		phase_no = 2

		change_phase = 1
		Exit Function
Error_Renamed: 
		g_message = "処理に問題があります。(change_phase)"
		change_phase = 0
	End Function
	
	''' <summary>
	''' Pivots in mode 0 (single phase), 1 (phase one) or 2 (phase two) until chk_pivot reports
	''' optimal or unbounded. Returns 2 for optimal, 3 for unbounded, 1 when nowstep reaches
	''' maxstep, 4 after loopend iterations, and 0 on a failed check or pivot.
	''' </summary>
	Private Function linear(ByRef mode As Integer) As Integer
        On Error GoTo errd
		Dim i As Integer
		Dim ch As Integer
        Dim loopend As Integer = 100000
		
		' Modes 0 and 1 restart the count; mode 2 keeps counting from phase one, so maxstep limits
		' both phases together.
		If mode = 0 Or mode = 1 Then
			nowstep = 0
		End If
		
		ch = chk_pivot(mode)
		If ch = 0 Then
			linear = 0
			Exit Function
		ElseIf ch = 1 Then
			If nowstep >= maxstep Then
				linear = 1
                g_message = "無限ループの可能性があります。(linear_DEA)"
				Exit Function
			End If
		ElseIf ch = 2 Then
			linear = 2
			Exit Function
		ElseIf ch = 3 Then
			linear = 3
			Exit Function
		End If
		
		
		If mode = 0 Or mode = 1 Then
			nowstep = 1
		Else
			nowstep = nowstep + 1
		End If
		
		i = 0
        While i < loopend
			
			ch = do_pivot(mode)
			If ch = 0 Then
				linear = 0
				Exit Function
			End If
			
			ch = chk_pivot(mode)
			If ch = 0 Then
				linear = 0
				Exit Function
			ElseIf ch = 1 Then
				If nowstep >= maxstep Then
					linear = 1
                    g_message = "無限ループの可能性があります。(linear_DEA2)"
					Exit Function
				End If
			ElseIf ch = 2 Then
				linear = 2
				Exit Function
			ElseIf ch = 3 Then
				linear = 3
				Exit Function
			End If
			i = i + 1
			nowstep = nowstep + 1
		End While
		If i >= loopend Then
			linear = 4
            g_message = "無限ループの可能性があります。(linear_DEA3)"
			Exit Function
		End If
		
		Exit Function
' After a runtime error the message is set and the function returns the default 0.
errd:
		g_message = "処理に問題があります。(linear)"
	End Function
	
	''' <summary>
	''' Solves the current tableau. With no artificial it runs a single phase; otherwise phase one,
	''' then repair of basic artificials, change_phase and phase two. Returns 1 on an optimum and 0
	''' on any failure, such as the step limit, unboundedness, infeasibility or an error.
	''' </summary>
	Private Function linear_max() As Integer
		Dim mode As Integer
		Dim ch As Integer
		
		Dim ans As Integer 
		Dim chg As Integer 
		
        On Error GoTo Error_handler
		ans = 0
		maxstep = 100000
		
		chg = 0
		If phase_no = 0 Then
			mode = 0
			ch = linear(mode)
            If ch = 0 Then GoTo errf
			If ch = 1 Then GoTo errf
			If ch = 2 Then
				maxstep = nowstep
				ans = 1
			ElseIf ch = 3 Then
				maxstep = nowstep
                GoTo errf
			ElseIf ch = 4 Then
                GoTo errf
            Else
                GoTo errf
			End If
		Else
			chg = 1
			mode = 1
			ch = linear(mode)
			If ch = 0 Then GoTo errf
			If ch = 1 Then GoTo errf
			
			' After phase one ends, artificials still basic are pivoted out or their rows deleted
			' before the switch.
			If ch = 2 Then
				If nowstep >= maxstep Then GoTo errf
				nowstep = nowstep + 1
				ch = chk_basvar
				If ch = 1 Then
					chg = 1
					ch = change_basvar
					If ch = 0 Then GoTo errf
					If ch = 1 Then
						If nowstep >= maxstep Then GoTo errf
						chg = chg + 1
						nowstep = nowstep + 1
					ElseIf ch = 2 Then
						maxstep = nowstep
                        GoTo errf
					ElseIf ch = 3 Then
						maxstep = nowstep
                        GoTo errf
					ElseIf ch = 4 Then
						maxstep = nowstep
                        GoTo errf
					End If
				End If
				
				ch = change_phase
				If ch = 0 Then GoTo errf
			ElseIf ch = 3 Then
				maxstep = nowstep
                GoTo errf
			ElseIf ch = 4 Then
                GoTo errf
			End If
			
			mode = 2
			ch = linear(mode)
			If ch = 0 Then GoTo errf
			If ch = 1 Then GoTo errf
			
			If ch = 2 Then
				maxstep = nowstep
				linear_max = 1
				Exit Function
			ElseIf ch = 3 Then
				maxstep = nowstep
                GoTo errf
			ElseIf ch = 4 Then
                GoTo errf
			End If
		End If
		
		linear_max = 1
      
		Exit Function
errf: 
        linear_max = 0
		Exit Function
' Unexpected runtime errors also raise a message box here, unlike the errf path.
Error_handler: 
		g_message = "線形計画法の計算に問題があります。(linear_max)"
		ans = 0
		MsgBox("処理に問題があります。(linear_max)", MsgBoxStyle.Exclamation, "関数: linear_max")
		linear_max = ans
	End Function
	
	''' <summary>
	''' Copies the current tableau into g_resgriddata and opens a fresh frmResultGrid captioned st.
	''' The grid has a header of column names, the W row in phase one, the Z row, and one row per
	''' constraint labelled by its basic column, each ending in "=" and the RHS.
	''' </summary>
	Private Sub dispdata(ByRef st As String)
		Dim i, j As Integer
		' This local gpage, not the class field, counts the objective rows already written.
		Dim gpage As Integer
		
        On Error GoTo Error_Renamed

		If phase_no = 1 Then
			gcond = pcond + 2
		Else
			gcond = pcond + 1
		End If
		
		g_resgridrow = gcond
		g_resgridcol = gvar + 2
		ReDim g_resgriddata(gcond, gvar + 2)
		For j = 0 To gvar - 1
			g_resgriddata(0, j + 1) = varname(j)
		Next 
		g_resgriddata(0, gvar + 1) = ""
		g_resgriddata(0, gvar + 2) = ""
		
		
		gpage = 1
		If phase_no = 1 Then
			g_resgriddata(gpage, 0) = wname
			For j = 0 To gvar - 1
				g_resgriddata(gpage, j + 1) = ddata(j)
			Next 
			g_resgriddata(gpage, gvar + 1) = "="
			g_resgriddata(gpage, gvar + 2) = ddata(gvar)
			gpage = gpage + 1
		End If
		g_resgriddata(gpage, 0) = zname
		For j = 0 To gvar - 1
			g_resgriddata(gpage, j + 1) = cdata(j)
		Next 
		g_resgriddata(gpage, gvar + 1) = "="
		g_resgriddata(gpage, gvar + 2) = cdata(gvar)
		gpage = gpage + 1
		For i = 0 To pcond - 1
			g_resgriddata(i + gpage, 0) = varname(basvar(i))
			For j = 0 To gvar - 1
				g_resgriddata(i + gpage, j + 1) = adata(i, j)
			Next 
			g_resgriddata(i + gpage, gvar + 1) = "="
			g_resgriddata(i + gpage, gvar + 2) = adata(i, gvar)
		Next 
		g_resgridcaption = st
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
		Exit Sub
Error_Renamed: 
		MsgBox("処理できません。(dispdata)", MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Writes one improvement proposal per record, in grid order ord. Each gives the score, then
	''' either "efficient" or the factor for the inputs (even models) or outputs (odd models),
	''' followed by input slacks to remove and output slacks to add. Needs ord from dispgrid.
	''' Returns 1, or 0 on error.
	''' </summary>
	Private Function disptext() As Integer
		Dim i, j As Integer
		Dim dval, sidvalue As Double
		Dim col0 As Integer
		Dim st, ch As String
		Dim chb As Integer
		On Error GoTo Error_Renamed

		' dmu に対する改善案
		For j = 0 To recnumber - 1
			' Odd models store eta, so its reciprocal is shown; e.g. eta 1.25 shows a score of 0.8
			' and an output factor of 1.25.
			If deamodel Mod 2 = 0 Then
				sidvalue = dvalue(ord(j))
			Else
				sidvalue = 1 / dvalue(ord(j))
			End If
			Call resprint("DMU:" & gs_recname1(ord(j)) & "(" & Format(sidvalue, g_dec) & ")")
			
			col0 = 0
			For i = 0 To varnumber - 1
				' A slack counts only above er*100, a looser zero than the solver's.
				If sxyvalue(ord(j), i) > er * 100 Then
					col0 = 1
				End If
			Next 
			' A record is efficient when its score is at least 1-er and no slack counts; efficient
			' records get no proposal.
			If sidvalue >= 1 - er And col0 = 0 Then '１または１以上なのに不足は零
				Call resprint(" 効率的です。")
				GoTo Label_Not
			End If
			
			If deamodel Mod 2 = 0 Then ' 入力を変える。
				If nc1 > 0 Then
					ch = "制御不能変数を除く"
				Else
					ch = ""
				End If
				Call resprint("　" & ch & "入力を " & Format(sidvalue, g_dec) & " 倍します。")
			Else ' 出力を変える。
				If nc2 > 0 Then
					ch = "制御不能変数を除く"
				Else
					ch = ""
				End If
				Call resprint("　" & ch & "出力を " & Format(1 / sidvalue, g_dec) & " 倍します。")
			End If
			
			chb = 0
			For i = 0 To vinput - 1
				If sxyvalue(ord(j), i) > er * 100 Then
					' set_sxy stores large columns in units of 10^6 or 10^3, so values are
					' multiplied back here; e.g. multi 7 and a stored 2.5 print as 2500000.
					If multi(i) >= 6 Then
						dval = sxyvalue(ord(j), i) * 1000000.0#
					ElseIf multi(i) >= 3 Then
						dval = sxyvalue(ord(j), i) * 1000#
					Else
						dval = sxyvalue(ord(j), i)
					End If
                    Call resprints("　" & gs_varname(i) & "(" & Format(dval, g_dec) & ")")
					
					chb = chb + 1
				End If
			Next 
			If chb > 0 Then
				Call resprint(" を除去します。")
			End If
			
			chb = 0
			For i = vinput To varnumber - 1
				If sxyvalue(ord(j), i) > er * 100 Then
					If multi(i) >= 6 Then
						dval = sxyvalue(ord(j), i) * 1000000.0#
					ElseIf multi(i) >= 3 Then
						dval = sxyvalue(ord(j), i) * 1000#
					Else
						dval = sxyvalue(ord(j), i)
					End If
                    Call resprints("　" & gs_varname(i) & "(" & Format(dval, g_dec) & ")")
					chb = chb + 1
				End If
			Next 
			If chb > 0 Then
				Call resprint(" を追加します。")
			End If
Label_Not: 
			Call resprint("")
		Next 
		
		g_restextcaption = modelname(deamodel) & " モデル １つの改善案"
		If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
		g_frmResultText = New frmResultText
		disptext = 1
		Exit Function
Error_Renamed: 
		g_message = "結果のテキスト表示に問題があります。(disptext)"
		disptext = 0
	End Function
	
	''' <summary>
	''' Builds the main result table: record names, the score, then optional blocks chosen by check
	''' boxes. The blocks are the reference set, slacks, multipliers, and multipliers times data.
	''' With chkOrder the rows are sorted and a rank column is inserted. Returns 1, or 0 on error.
	''' </summary>
	Private Function dispgrid() As Integer
		Dim j, k, r As Integer
		Dim i As Integer
		Dim dval As Double
		
		On Error GoTo Error_Renamed

		g_resgridrow = recnumber
		' k starts at 1 for the score column; the blocks are later laid out in the same order as
		' they are counted here.
		k = 1
		If chkAdv.CheckState = System.Windows.Forms.CheckState.Checked Then
			k = k + maxadv
		End If
		If chkSxy.CheckState = System.Windows.Forms.CheckState.Checked Then
			k = k + varnumber
		End If
		If chkUV.CheckState = System.Windows.Forms.CheckState.Checked Then
			k = k + varnumber
		End If
		If chkUYVX.CheckState = System.Windows.Forms.CheckState.Checked Then
			k = k + varnumber
		End If
		
		g_resgridcol = k
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 1 To recnumber
			g_resgriddata(i, 0) = gs_recname1(i - 1)
		Next 

		'効率値
		r = 1
		g_resgriddata(0, r) = "D効率値"
		For i = 1 To recnumber
			' Same score convention as disptext: theta, or 1/eta for odd models.
			If deamodel Mod 2 = 0 Then
				dval = dvalue(i - 1)
			Else
				dval = 1 / dvalue(i - 1)
			End If
			g_resgriddata(i, r) = dval
		Next 
		r = r + 1
		
		If chkAdv.CheckState = System.Windows.Forms.CheckState.Checked Then '優位集合
			For k = 0 To maxadv - 1
				g_resgriddata(0, r + k) = "優位集合" & Format(k + 1) & "(λ)"
			Next 
			' Rows with fewer reference records than maxadv leave their remaining cells empty.
			For i = 1 To recnumber
				For k = 0 To nadv(i - 1) - 1
					g_resgriddata(i, r + k) = advdmu(i - 1, k)
				Next 
			Next 
			r = r + maxadv
		End If
		
		If chkSxy.CheckState = System.Windows.Forms.CheckState.Checked Then 'sxy
			For k = 0 To varnumber - 1
				If k < vinput Then
					' Headings carry the power-of-ten factor that set_sxy used when storing the
					' column.
					If multi(k) >= 6 Then
                        g_resgriddata(0, r + k) = "Sx" & Format(k + 1) & "×10^-6"
					ElseIf multi(k) >= 3 Then
                        g_resgriddata(0, r + k) = "Sx" & Format(k + 1) & "×10^-3"
					Else
                        g_resgriddata(0, r + k) = "Sx" & Format(k + 1)
					End If
				Else
					If multi(k) >= 6 Then
                        g_resgriddata(0, r + k) = "Sy" & Format(k - vinput + 1) & "×10^-6"
					ElseIf multi(k) >= 3 Then
                        g_resgriddata(0, r + k) = "Sy" & Format(k - vinput + 1) & "×10^-3"
					Else
                        g_resgriddata(0, r + k) = "Sy" & Format(k - vinput + 1)
					End If
				End If
				
				For i = 1 To recnumber
					g_resgriddata(i, r + k) = sxyvalue(i - 1, k)
				Next 
            Next
			r = r + varnumber
		End If
		If chkUV.CheckState = System.Windows.Forms.CheckState.Checked Then ' uv
			For k = 0 To varnumber - 1
				If k < vinput Then
					If multi(k) >= 6 Then
                        ' Headings carry the factor that set_uv divided out.
                        g_resgriddata(0, r + k) = "v" & Format(k + 1) & "×10^6"
					ElseIf multi(k) >= 3 Then
                        g_resgriddata(0, r + k) = "v" & Format(k + 1) & "×10^3"
					Else
                        g_resgriddata(0, r + k) = "v" & Format(k + 1)
					End If
				Else
					If multi(k) >= 6 Then
                        g_resgriddata(0, r + k) = "u" & Format(k - vinput + 1) & "×10^6"
					ElseIf multi(k) >= 3 Then
                        g_resgriddata(0, r + k) = "u" & Format(k - vinput + 1) & "×10^3"
					Else
                        g_resgriddata(0, r + k) = "u" & Format(k - vinput + 1)
					End If
				End If
				For i = 1 To recnumber
					g_resgriddata(i, r + k) = uvvalue(i - 1, k)
				Next 
            Next
			r = r + varnumber
		End If
		If chkUYVX.CheckState = System.Windows.Forms.CheckState.Checked Then 'uvxy
			For k = 0 To varnumber - 1
				If k < vinput Then
                    g_resgriddata(0, r + k) = "v" & Format(k + 1) & "×" & gs_varname(k)
				Else
                    g_resgriddata(0, r + k) = "u" & Format(k - vinput + 1) & "×" & gs_varname(k)
				End If
				For i = 1 To recnumber
					g_resgriddata(i, r + k) = uyvxvalue(i - 1, k)
				Next 
            Next

            r = r + varnumber

        End If
        ' ord starts as the identity, so without sorting, disptext follows data order.
        ReDim ord(g_resgridrow - 1)
        For i = 0 To g_resgridrow - 1
            ord(i) = i
        Next

        ' Sorts by score via bubble_sort, which reorders ord. The table is then rebuilt one column
        ' wider, with rows in ord order and old columns shifted right to free column 1 for the
        ' rank.
        If chkOrder.Checked Then
            Dim xlist(g_resgridrow - 1) As Double
            Dim g_resgriddatat(g_resgridrow, g_resgridcol) As Object
            For i = 0 To g_resgridrow - 1
                xlist(i) = g_resgriddata(i + 1, 1)
            Next
            Call bubble_sort(g_resgridrow, xlist, ord, 1)
            For j = 0 To g_resgridcol
                For i = 0 To g_resgridrow
                    g_resgriddatat(i, j) = g_resgriddata(i, j)
                Next
            Next
            g_resgridcol = g_resgridcol + 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For j = 1 To g_resgridcol - 1
                g_resgriddata(0, j + 1) = g_resgriddatat(0, j)
            Next
            For i = 0 To g_resgridrow - 1
                g_resgriddata(i + 1, 0) = g_resgriddatat(ord(i) + 1, 0)
            Next
            For j = 1 To g_resgridcol - 1
                For i = 0 To g_resgridrow - 1
                    g_resgriddata(i + 1, j + 1) = g_resgriddatat(ord(i) + 1, j)
                Next
            Next
            g_resgriddata(0, 1) = "順位"
            Dim k0, i0 As Integer
            k0 = 1
            i0 = 1
            g_resgriddata(1, 1) = i0
            ' Scores within 1e-7 of the previous row share its rank; otherwise the rank jumps to
            ' the row position. E.g. 1.0, 1.0, 0.8 give ranks 1, 1, 3.
            For i = 2 To g_resgridrow
                If (g_resgriddata(i, 2) > g_resgriddata(i - 1, 2) - 0.0000001 And _
                g_resgriddata(i, 2) < g_resgriddata(i - 1, 2) + 0.0000001) Then
                    k0 = k0 + 1
                    g_resgriddata(i, 1) = i0
                Else
                    k0 = k0 + 1
                    i0 = k0
                    g_resgriddata(i, 1) = i0
                End If
            Next
        End If
        g_resgridcaption = modelname(deamodel) & " モデル 計算結果"
        g_resgridautodecimal = False
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Number formats skip the name, rank and reference-set columns, which hold text.
        If chkOrder.Checked Then
            g_frmResultGrid.set_format(1, 2, g_resgridrow, 2, "0.000")
            If chkAdv.CheckState = System.Windows.Forms.CheckState.Checked Then
                g_frmResultGrid.set_format(1, 3 + maxadv, g_resgridrow, g_resgridcol, "0.000")
            Else
                g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol, "0.000")
            End If
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
            If chkAdv.CheckState = System.Windows.Forms.CheckState.Checked Then
                g_frmResultGrid.set_format(1, 2 + maxadv, g_resgridrow, g_resgridcol, "0.000")
            Else
                g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
            End If
        End If
        dispgrid = 1

        Exit Function
Error_Renamed:
        g_message = "結果のグリッド表示に問題があります。(dispgrid)"
        dispgrid = 0

    End Function
	
	''' <summary>
	''' Fills in the lambda-sum bounds each model implies, e.g. BCC 1 to 1 and DRS 0 to 1. GRS/GRSO
	''' leave them blank, and cmdRun_Click reads them only for those two models.
	''' </summary>
	Private Sub cmbModel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbModel.SelectedIndexChanged
        If cmbModel.Text = "CCR" Or cmbModel.Text = "CCRO" Then
            txtL.Text = "0"
            txtU.Text = "infinity"
        ElseIf cmbModel.Text = "BCC" Or cmbModel.Text = "BCCO" Then
            txtL.Text = "1"
            txtU.Text = "1"
        ElseIf cmbModel.Text = "IRS" Or cmbModel.Text = "IRSO" Then
            txtL.Text = "1"
            txtU.Text = "infinity"
        ElseIf cmbModel.Text = "DRS" Or cmbModel.Text = "DRSO" Then
            txtL.Text = "0"
            txtU.Text = "1"
        ElseIf cmbModel.Text = "GRS" Or cmbModel.Text = "GRSO" Then
            txtL.Text = ""
            txtU.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole analysis: reads options, checks the selection, maps the model name to
    ''' deamodel, then loads and rescales the data. It solves the score problem for every record,
    ''' then the slack problem for every record, and finally builds the displays. Any failing step
    ''' jumps to error1, which shows g_message.
    ''' </summary>
    Private Sub cmdRun_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRun.Click
        On Error GoTo Error_Renamed
        Dim i, j As Integer
        Dim rtn As Integer

        g_message = "処理できません。"

        ' er must be set before chkminus and set_multi use it.
        er = 10 ^ (Val(txt0value.Text))
        If chkBaseIn.Checked Then g_basisin = 1 Else g_basisin = 0
        If chkBaseOut.Checked Then g_basisout = 1 Else g_basisout = 0

        If gs_pvarnumber < 2 Then
            MsgBox("変数を選択して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If Val(txtInput.Text) < 1 Then
            MsgBox("入力変数は1個以上です。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If gs_varnumber <= Val(txtInput.Text) Then
            MsgBox("入力変数の数が選択変数の数以上になっています。出力変数が設定されません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' A name matching none of these leaves deamodel at its previous value.
        If cmbModel.Text = "CCR" Then
            deamodel = 0
        ElseIf cmbModel.Text = "CCRO" Then
            deamodel = 1
        ElseIf cmbModel.Text = "BCC" Then
            deamodel = 2
        ElseIf cmbModel.Text = "BCCO" Then
            deamodel = 3
        ElseIf cmbModel.Text = "IRS" Then
            deamodel = 4
        ElseIf cmbModel.Text = "IRSO" Then
            deamodel = 5
        ElseIf cmbModel.Text = "DRS" Then
            deamodel = 6
        ElseIf cmbModel.Text = "DRSO" Then
            deamodel = 7
        ElseIf cmbModel.Text = "GRS" Then
            deamodel = 8
        ElseIf cmbModel.Text = "GRSO" Then
            deamodel = 9
        End If

        If txtInput.Text = "" Then
            MsgBox("投入変数の個数を入力して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Models 8-9 need L >= 0 and U >= L, e.g. L 0.8 and U 1.2.
        If deamodel = 8 Or deamodel = 9 Then
            If txtL.Text = "" Or txtU.Text = "" Then
                MsgBox("eλの範囲を入力して下さい。", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            lvalue = Val(txtL.Text)
            uvalue = Val(txtU.Text)
            If lvalue < 0 Or uvalue < lvalue Then
                MsgBox("eλの範囲の値が間違っています。(L>=0,U>=L)", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        ' A return of 1 from stat_setdata counts as failure.
        rtn = stat_setdata(1)
        If rtn = 1 Then
            GoTo error1
        End If

        rtn = chkminus()
        If rtn = 1 Then
            MsgBox("データに負の値があると計算できません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        varnumber = gs_varnumber
        recnumber = gs_recnumber(0)

        vinput = Val(txtInput.Text)

        If vinput <= 0 Then
            MsgBox("投入変数の数は1以上です。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        voutput = varnumber - vinput

        ' Rescales gs_data in place, one power of ten per column, before any problem is built.
        ReDim multi(varnumber - 1)
        rtn = set_multi()
        If rtn = 0 Then GoTo error1

        ReDim dvalue(recnumber - 1)

        ReDim uvvalue(recnumber - 1, varnumber - 1)
        ReDim uyvxvalue(recnumber - 1, varnumber - 1)

        ReDim sxyvalue(recnumber - 1, varnumber - 1)
        ReDim sxytext(recnumber - 1, varnumber - 1)

        ReDim advdmu(recnumber - 1, recnumber - 1)
        ReDim nadv(recnumber - 1)
        maxadv = 0
        For i = 0 To recnumber - 1
            For j = 0 To recnumber - 1
                advdmu(i, j) = ""
            Next
        Next
        ' The first pass runs for every record before the second starts; read_data2 reads dvalue
        ' and the vname left by read_data.
        For i = 0 To recnumber - 1
            rtn = read_data(i)
            If rtn = 0 Then GoTo error1
            rtn = set_data()
            If rtn = 0 Then GoTo error1

            rtn = linear_max()
            If rtn = 0 Then GoTo error1

            ' The objective row's RHS is the maximised value: -theta for even models, whose
            ' objective was negated, and eta for odd ones.
            If deamodel Mod 2 = 0 Then
                dvalue(i) = -cdata(gvar)
            Else
                dvalue(i) = +cdata(gvar)
            End If

            If rtn = 1 Then
                rtn = set_ans()
                If rtn = 0 Then GoTo error1
                rtn = set_uv(i)
                If rtn = 0 Then GoTo error1

            Else
                GoTo error1
            End If
        Next
        '-------------------- 改善案　--------------
        For i = 0 To recnumber - 1
            ' Second pass: with the score fixed, maximise the slacks to obtain the reference set
            ' (lambdas) and the slack values.
            rtn = read_data2(i)
            If rtn = 0 Then GoTo error1
            rtn = set_data()
            If rtn = 0 Then GoTo error1

            rtn = linear_max()
            If rtn = 1 Then
                rtn = set_ans()
                If rtn = 0 Then GoTo error1
                rtn = set_adv(i)
                If rtn = 0 Then GoTo error1
                rtn = set_sxy(i)
                If rtn = 0 Then GoTo error1

            Else
                GoTo error1
            End If
        Next
        rtn = dispgrid()
        If rtn = 0 Then GoTo error1

        If chkSuj.CheckState = System.Windows.Forms.CheckState.Checked Then
            rtn = disptext()
            If rtn = 0 Then GoTo error1
        End If

        Exit Sub
Error_Renamed:
error1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
	
	''' <summary>
	''' Returns 1 if any value is below -er or an error occurs, else 0; small negatives within er
	''' pass.
	''' </summary>
	Private Function chkminus() As Integer
		Dim i, j As Integer
		Dim chkflag As Integer
		On Error GoTo error1
		chkflag = 0
		For i = 0 To gs_recnumber(0) - 1
			For j = 0 To gs_varnumber - 1
				If gs_data(i, j) < - er Then
					chkflag = 1
					GoTo error1
				End If
			Next 
		Next 
		chkminus = chkflag
		Exit Function
error1: 
		chkminus = 1
	End Function
	
	''' <summary>
	''' Reads the solution off the tableau: each basic column takes its row's RHS and all other
	''' columns are 0.
	''' </summary>
	Private Function set_ans() As Integer
		Dim i As Integer
		
		On Error GoTo Error_Renamed

		ReDim xans(gvar)
		For i = 0 To gvar - 1
			xans(i) = 0
		Next 
		For i = 0 To pcond - 1
			xans(basvar(i)) = adata(i, gvar)
		Next 
		
		set_ans = 1
		Exit Function
Error_Renamed: 
		g_message = "解の設定に問題があります。(set_ans)"
		set_ans = 0
	End Function
	
	''' <summary>
	''' Stores each variable's slack from the second-pass solution (column recnumber+i), rescaled
	''' from set_multi's units. Small columns are multiplied by 10^multi; larger ones stay in units
	''' of 10^6 or 10^3. E.g. multi 4 and a slack of 0.5 store 5, in thousands.
	''' </summary>
	Private Function set_sxy(ByRef obs As Integer) As Integer
		Dim i As Integer
		
		On Error GoTo Error_Renamed
		
		For i = 0 To varnumber - 1
			If multi(i) >= 6 Then
				' gs_recnumber(0) equals recnumber here, so all three branches read the same
				' column.
				sxyvalue(obs, i) = xans(gs_recnumber(0) + i) * 10 ^ (multi(i) - 6)
			ElseIf multi(i) >= 3 Then
				sxyvalue(obs, i) = xans(recnumber + i) * 10 ^ (multi(i) - 3)
			Else
				sxyvalue(obs, i) = xans(recnumber + i) * 10 ^ (multi(i))
			End If
		Next 
		
		set_sxy = 1
		Exit Function
Error_Renamed: 
		g_message = "スラック変数の値の設定に問題があります。(set_sxy)"
		set_sxy = 0
	End Function
	
	''' <summary>
	''' Computes the first-pass multipliers as a1 times m3. a1 holds the basic columns' objective
	''' coefficients, with the sign restored for minimisation. m3 is filled by mat_inv from m1, the
	''' basic columns of the standard-form rows taken through rowno and multiplied by rsign. The
	''' variable-row results go to uvvalue (scaled back) and uyvxvalue.
	''' </summary>
	Private Function set_uv(ByRef obs As Integer) As Integer
		Dim irow As Integer
		Dim i, j, k As Integer
		Dim ic As Integer
		Dim v() As Integer
        Dim m1(,), m2(,), m3(,), a1(), a2() As Double
		Dim kvalue() As Double
		On Error GoTo Error_Renamed

        ReDim v(pvar + slvar - 1)
        ReDim m1(pcond - 1, pcond - 1)
        ReDim m3(pcond - 1, pcond - 1)
        ReDim kvalue(pcond - 1)
        ReDim a1(pcond - 1)
        If pvar + slvar - pcond - 1 < 0 Then
            ReDim m2(pcond - 1, pvar + slvar - pcond)
            ReDim a2(pvar + slvar - pcond)
        Else
            ReDim m2(pcond - 1, pvar + slvar - pcond - 1)
            ReDim a2(pvar + slvar - pcond - 1)
        End If
        ' v marks the basic columns, so the loop splits all columns, in order, into basic (m1, a1)
        ' and nonbasic (m2, a2).
        For i = 0 To pcond - 1
            v(basvar(i)) = 1
        Next
        j = 0
        k = 0
        For i = 0 To pvar + slvar - 1
            If v(i) = 1 Then
                If maximize = True Then
                    a1(j) = pcdata(i)
                Else
                    a1(j) = -pcdata(i)
                End If
                For irow = 0 To pcond - 1
                    m1(irow, j) = rsign(rowno(irow)) * padata(rowno(irow), i)
                Next
                j = j + 1
            Else
                If maximize = True Then
                    a2(k) = -cdata(i)
                Else
                    a2(k) = cdata(i)
                End If
                For irow = 0 To pcond - 1
                    m2(irow, k) = rsign(rowno(irow)) * padata(rowno(irow), i)
                Next
                k = k + 1
            End If
        Next
        Call mat_inv(m1, pcond, m3)
        For i = 0 To pcond - 1
            kvalue(i) = 0
            For j = 0 To pcond - 1
                kvalue(i) = kvalue(i) + a1(j) * m3(j, i)
            Next
            ic = kvalue(i)
        Next
        ' Only the first varnumber multipliers belong to variables; the lambda-sum rows'
        ' multipliers are not kept. E.g. multi 2 and a kvalue of 3 store 0.03.
        For i = 0 To varnumber - 1
            If multi(i) >= 6 Then
                uvvalue(obs, i) = kvalue(i) / 10 ^ (multi(i) - 6)
            ElseIf multi(i) >= 3 Then
                uvvalue(obs, i) = kvalue(i) / 10 ^ (multi(i) - 3)
            Else
                uvvalue(obs, i) = kvalue(i) / 10 ^ (multi(i))
            End If
            uyvxvalue(obs, i) = kvalue(i) * gs_data(obs, i)
        Next
        set_uv = 1
        Exit Function
Error_Renamed:
        g_message = "主問題の解の設定に問題があります。(set_uv)"
        set_uv = 0
    End Function
	
	''' <summary>
	''' For each variable it takes the largest value (at least 0), sets multi to Int(log10 of it +
	''' er), and divides the column by 10^multi. This puts each column's maximum near [1, 10): max
	''' 2500 gives multi 3 and max 0.05 gives -2.
	''' </summary>
	Private Function set_multi() As Integer
		Dim maxx, wvalue As Double
        Dim i, irow As Integer
		
        On Error GoTo Error_Renamed
        For i = 0 To gs_varnumber - 1
            maxx = 0
            For irow = 0 To recnumber - 1
                wvalue = gs_data(irow, i)
                If wvalue > maxx Then
                    maxx = wvalue
                End If
            Next
            multi(i) = Int(Log(Abs(maxx)) / Log(10) + er)
            For irow = 0 To recnumber - 1
                gs_data(irow, i) = gs_data(irow, i) / 10 ^ multi(i)
            Next
        Next
        set_multi = 1
        Exit Function
Error_Renamed:
        g_message = "処理できません。(set_multi)"
        set_multi = 0
    End Function
	
	''' <summary>
	''' Lists the records whose lambda (columns 0 to recnumber-1) exceeds er in the second-pass
	''' solution as "name(value)". It stores the count in nadv and grows maxadv.
	''' </summary>
	Private Function set_adv(ByRef obs As Integer) As Integer
		Dim i As Integer
        Dim j As Integer = 0
		On Error GoTo Error_Renamed
		
		For i = 0 To recnumber - 1
			If xans(i) > er Then
				advdmu(obs, j) = gs_recname1(i) & "(" & Format(xans(i), "0.000") & ")"
				j = j + 1
			End If
		Next 
		nadv(obs) = j
		If maxadv < nadv(obs) Then
			maxadv = nadv(obs)
		End If
		
		set_adv = 1
		Exit Function
Error_Renamed: 
		g_message = "優位集合の設定に問題があります。(set_adv)"
		set_adv = 0
	End Function
	
    Private Sub cmdVar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVar.Click
        gs_sethidden = 1
        g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Places the form near the right edge of the main window. It fills the model list and
    ''' modelname in the same order, so a deamodel index matches both, clears gs_varnumber and reads
    ''' the pivot tie rules.
    ''' </summary>
    Private Sub frmDEA_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        cmbModel.Items.Clear()
        cmbModel.Items.Add("CCR")
        cmbModel.Items.Add("CCRO")
        cmbModel.Items.Add("BCC")
        cmbModel.Items.Add("BCCO")
        cmbModel.Items.Add("IRS")
        cmbModel.Items.Add("IRSO")
        cmbModel.Items.Add("DRS")
        cmbModel.Items.Add("DRSO")
        cmbModel.Items.Add("GRS")
        cmbModel.Items.Add("GRSO")
        cmbModel.Text = "CCR"
        ReDim modelname(9)
        modelname(0) = "CCR"
        modelname(1) = "CCRO"
        modelname(2) = "BCC"
        modelname(3) = "BCCO"
        modelname(4) = "IRS"
        modelname(5) = "IRSO"
        modelname(6) = "DRS"
        modelname(7) = "DRSO"
        modelname(8) = "GRS"
        modelname(9) = "GRSO"
        gs_varnumber = 0
        If chkBaseIn.Checked Then g_basisin = 1 Else g_basisin = 0
        If chkBaseOut.Checked Then g_basisout = 1 Else g_basisout = 0
    End Sub

    Private Sub frmDEA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub fraOption_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles fraOption.Enter
        Me.Focus()
    End Sub

    Private Sub frmDEA_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
        g_frmDEA = Nothing
    End Sub

End Class
