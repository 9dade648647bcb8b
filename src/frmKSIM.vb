' Runs a step-by-step simulation over a square weight matrix read from the current grid page, then
' publishes the trajectories to the shared result grid and graph forms. The Run handler checks the
' four settings, sizes the module arrays, and calls set_data to load start values, weights and
' names. It then calls calc to step the values forward. The chosen variables are copied out,
' capped below 1, and written as text to g_resgriddata and as thinned rows to g_resgraphdata. The
' text boxes are mirrored in g_string, so settings are kept when the form is reopened.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmKSIM
	Inherits System.Windows.Forms.Form
	
    Dim period As Double
    Dim dt As Double
    Dim dscale As Double
    Dim graphdt As Double
    Dim field As Integer
    Dim record As Integer
    Dim fn() As String
    Dim rn() As String
    Dim graphrn() As String
    Dim x0() As Double
    ''' <summary>
    ''' x(i, j) is variable j after i steps; row 0 holds the start values.
    ''' </summary>
    Dim x(,) As Double
    ''' <summary>
    ''' a(k, j) is the weight with which variable k acts on variable j.
    ''' </summary>
    Dim a(,) As Double
    Dim resmax As Integer
    Dim glabel As Integer
    
    ''' <summary>
    ''' Each new value depends only on the previous row, so rows must be filled in order from 1 to
    ''' resmax.
    ''' </summary>
    Sub calc()
        On Error GoTo L0
        Dim i, j, k As Integer
        Dim temp, temp2, b As Double
        For i = 1 To resmax
            For j = 0 To field - 1
                temp = 0
                temp2 = 0
                For k = 0 To field - 1
                    ' |a|-a is 2|a| for negative weights and 0 otherwise, so temp sums only
                    ' negative influences and temp2 only positive ones, each scaled by the
                    ' source's previous value.
                    temp = temp + (System.Math.Abs(a(k, j)) - a(k, j)) * x(i - 1, k)
                    temp2 = temp2 + (System.Math.Abs(a(k, j)) + a(k, j)) * x(i - 1, k)
                Next k
                ' Example: one variable, self weight 0.5, x=0.5, dt=0.5, scale 1 gives temp=0,
                ' temp2=0.5, b=1/1.125≈0.889, so x becomes 0.5^0.889≈0.540; positive weights push
                ' b below 1 and raise values in (0,1), negative ones lower them.
                b = (1 + dt / 2 * dscale * temp) / (1 + dt / 2 * dscale * temp2)
                x(i, j) = (x(i - 1, j)) ^ b
            Next j
        Next i
        Exit Sub
L0:
    End Sub
    
    ''' <summary>
    ''' Grid row 0 holds the names, row 1 the start values, and rows 2 to field+1 the weight matrix,
    ''' with column i mapped to index i-1.
    ''' </summary>
    Sub set_data()
        On Error GoTo L0
        Dim i, j As Integer
        Dim st As String
        For i = 1 To field
            x(0, i - 1) = CDbl(g_grid(g_currentpage, 1, i))
        Next 
        For i = 2 To field + 1
            For j = 1 To field
                a(i - 2, j - 1) = CDbl(g_grid(g_currentpage, i, j))
            Next 
        Next 
        For i = 1 To field
            fn(i - 1) = CStr(g_grid(g_currentpage, 0, i))
        Next 
        ' Picks the fewest decimals that show dt exactly within g_err0; dt=0.5 gives "0.0", so the
        ' labels read 0.0, 0.5, 1.0 and so on.
        If dt - Int(dt) < g_err0 Then
            st = "0"
        ElseIf 10 * dt - Int(10 * dt) < g_err0 Then 
            st = "0.0"
        Else
            st = "0.00"
        End If
        For i = 0 To resmax
            rn(i) = Format(dt * i, st)
        Next 
        Exit Sub
L0:
        ' Re-raising sends any conversion failure to cmdRun_Click, which shows the cannot-process
        ' message.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub
	
    Private Sub cmdRun_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRun.Click
        On Error GoTo L2
		Dim st_rn As String
        Dim x1 As Integer
        Dim y1, x2, y2 As Integer
		Dim tempdata(,) As Double
		Dim ret As Integer
		Dim idiv As Integer
		Dim graphnum As Integer
		
		If gs_pvarnumber < 1 Then
			g_message = "変数を選んで下さい。"
            Exit Sub
        End If
		
		' A return of 1 from stat_makedata aborts with the cannot-process message.
		ret = stat_makedata(4)
		If ret = 1 Then GoTo L2
		
        field = g_colnumber(g_currentpage)
		
		' An empty box gets its default, which is written back; that also updates g_string through
		' TextChanged.
		If txtPeriod.Text = "" Then
			period = 10
			txtPeriod.Text = "10"
        Else
            period = Val(txtPeriod.Text)
            If period > 1000 Then GoTo L0
        End If

        If txtDt.Text = "" Then
            dt = 0.5
            txtDt.Text = "0.5"
        Else
            dt = Val(txtDt.Text)
            If dt <= 0 Then GoTo L0
        End If
        ' The small addend keeps rounding from losing the last step; period 10 with dt 0.5 gives
        ' 20 steps.
        resmax = Int((period + 0.000001) / dt)
		
        If txtScale.Text = "" Then
            dscale = 1
            txtScale.Text = "1"
        Else
            dscale = Val(txtScale.Text)
            If dscale <= 0 Then GoTo L0
        End If

        If txtIval.Text = "" Then
            graphdt = 1
            txtIval.Text = "1"
        Else
            graphdt = Val(txtIval.Text)
            If graphdt <= 0 Then GoTo L0
        End If

        ' Must run before set_data and calc, which write into these arrays.
        ReDim x(resmax, field - 1)
        ReDim a(field - 1, field - 1)
        ReDim fn(field - 1)
        ReDim rn(resmax)
		
        set_data()
        calc()
		
		ReDim tempdata(resmax, gs_varnumber - 1)
		
		For x1 = 0 To resmax
			For y1 = 0 To gs_varnumber - 1
				' gs_vardata holds 1-based column numbers of the chosen variables.
				tempdata(x1, y1) = x(x1, gs_vardata(y1) - 1)
			Next y1
		Next x1
		
		g_resgridrow = resmax + 1
		g_resgridcol = gs_varnumber
		ReDim g_resgriddata(resmax + 1, gs_varnumber)
		
		For x1 = 0 To resmax
			For y1 = 0 To gs_varnumber - 1
				' Values of 1 or more are shown as 0.999999 in both grid and graph.
				If tempdata(x1, y1) >= 1 Then
					tempdata(x1, y1) = 0.999999
				End If
				g_resgriddata(x1 + 1, y1 + 1) = Format(tempdata(x1, y1), "0.0000")
			Next y1
		Next x1
		
		For x1 = 0 To resmax
			g_resgriddata(x1 + 1, 0) = rn(x1)
		Next x1
		For y1 = 0 To gs_varnumber - 1
            g_resgriddata(0, y1 + 1) = gs_varname(y1)
        Next y1
        g_resgridautodecimal = False
		
        g_resgridcaption = "計算結果"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		
		'グラフデータは適度に間引く
        graphnum = Int(period / graphdt)
        idiv = CInt(resmax / graphnum)
        If idiv < 1 Then idiv = 1
        graphnum = Int(resmax / idiv)
		
        g_resgraphcaption = "計算結果グラフ"
        g_graphtype = 7 'ks
		
        g_resgraphrow = graphnum + 1
		g_resgraphcol = gs_varnumber
		
		If graphdt - Int(graphdt) < g_err0 Then
			st_rn = "0"
		ElseIf 10 * graphdt - Int(10 * graphdt) < g_err0 Then 
			st_rn = "0.0"
		Else
			st_rn = "0.00"
		End If
		
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		
        For x2 = 0 To g_resgraphrow - 1
            ' The step label is reparsed and reformatted to the graph interval's precision.
            g_resgraphdata(x2 + 1, 0) = Format(Val(rn(idiv * x2)), st_rn)
            For y2 = 0 To g_resgraphcol - 1
                If x2 = 0 Then
                    g_resgraphdata(0, y2 + 1) = gs_varname(y2)
                End If
                g_resgraphdata(x2 + 1, y2 + 1) = tempdata(idiv * x2, y2)
            Next y2
        Next x2
		
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
		
        Exit Sub
L0: 
        MsgBox("設定データに誤りがあります。", 48)
        Exit Sub
L2: 
        MsgBox("処理できません。", 48)
    End Sub
	
    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        gs_sethidden = 1
        g_frmSt_Set = New frmSt_Set
    End Sub
	
    ''' <summary>
    ''' Restores settings from g_string and clears the variable selection.
    ''' </summary>
    Private Sub frmKSIM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        gs_varnumber = 0
        txtPeriod.Text = g_string(0)
        txtDt.Text = g_string(1)
        txtScale.Text = g_string(2)
        txtIval.Text = g_string(4)
    End Sub
	
    Private Sub txtDt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDt.TextChanged
        g_string(1) = txtDt.Text
    End Sub
	
    Private Sub txtIval_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIval.TextChanged
        g_string(4) = txtIval.Text
    End Sub

	Private Sub txtPeriod_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPeriod.TextChanged
        g_string(0) = txtPeriod.Text
    End Sub
	
    Private Sub txtScale_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtScale.TextChanged
        g_string(2) = txtScale.Text
    End Sub
	
	Private Sub frmKSIM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub

	Private Sub frameGraph_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frameGraph.Enter
		Me.Focus()
	End Sub
	
	''' <summary>
	''' Clearing the global reference lets a fresh instance be created next time.
	''' </summary>
	Private Sub frmKSIM_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		g_frmKSIM = Nothing
	End Sub
End Class
