' Modal dialog for choosing which columns of the current grid page go into an analysis, in what
' order, plus missing-value, significance, Yates and tie options. Load builds the column choices
' from the header row of g_grid and restores the previous selection and options from the gs_
' globals. Picking in the combo box appends to the ordered list, and the move and delete buttons
' rearrange it. OK parses each list entry back into a column number and name and writes them, with
' the option settings, to the gs_ globals before closing. varset and keyshift are shared between
' the combo handlers to support Shift range picking.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmSt_Set
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Index in cmbVar of the last item appended by a pick, or -1 when there is no range anchor; a
	''' Shift pick extends from here.
	''' </summary>
	Private varset As Integer
	''' <summary>
	''' 1 while Shift is held down in cmbVar, 0 otherwise.
	''' </summary>
	Private keyshift As Integer
	
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' The form shows itself modally during construction, so New returns only after the dialog
        ' closes.
        ShowDialog()

    End Sub
	''' <summary>
	''' Compact layout: hides the missing-value and significance frames, moves OK left and narrows
	''' the form.
	''' </summary>
	Public Sub hidden()
		
		cmdOK.Left = 126
		fraMiss.Visible = False
		fraSig.Visible = False
		Me.Width = 215
		
	End Sub
	
	Private Sub cmbVar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbVar.KeyDown
		If e.Shift Then
			keyshift = 1
		End If
	End Sub
	
	Private Sub cmbVar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbVar.KeyUp
		keyshift = 0
	End Sub
	
	Private Sub cmbVar_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbVar.SelectedIndexChanged
		If keyshift = 0 Then
			lstVar.Items.Add((cmbVar.Text))
			varset = cmbVar.SelectedIndex
		ElseIf keyshift = 1 Then 
			If varset = -1 Then
				lstVar.Items.Add((cmbVar.Text))
				varset = cmbVar.SelectedIndex
			ElseIf varset >= 0 And cmbVar.SelectedIndex > varset Then 
				Dim i As Integer
				For i = varset + 1 To cmbVar.SelectedIndex
					lstVar.Items.Add(cmbVar.Items.Item(i))
				Next i
				varset = cmbVar.SelectedIndex
			Else
				varset = -1
			End If
		End If
	End Sub
	
	Private Sub cmdAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAll.Click
        On Error GoTo ReadError
		Dim VarNo As Integer
		lstVar.Items.Clear()
		' Replaces the list with every column in combo order; the error label only ends the
		' handler.
		For VarNo = 1 To cmbVar.Items.Count
			lstVar.Items.Add(cmbVar.Items.Item(VarNo - 1))
		Next VarNo
ReadError: 
	End Sub
	
	Private Sub cmdDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDown.Click
        On Error GoTo ReadError
		Dim i As Integer
		Dim tempstr As String
		i = lstVar.SelectedIndex
		' The last entry cannot move down, and -1 (no selection) is rejected too.
		If i >= 0 And i < lstVar.Items.Count - 1 Then
			tempstr = lstVar.Text
			lstVar.Items.RemoveAt((i))
			lstVar.Items.Insert(i + 1, (tempstr))
			lstVar.SelectedIndex = i + 1
		End If
		Exit Sub

ReadError: 
	End Sub
	
	Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
		
		Dim VarNo As Integer
		lstVar.Items.Clear()
		cmbVar.Items.Clear()
		' Each entry is a three-digit column number, a dash, then the header text, or varN when
		' the header is empty. For example, column 7 headed Height gives 007-Height; cmdOK relies
		' on this layout.
		For VarNo = 1 To g_colnumber(g_currentpage)
			If g_grid(g_currentpage, 0, VarNo) = "" Then
				cmbVar.Items.Add(Format(VarNo, "000") & "-var" & Format(VarNo, ""))
			Else
				cmbVar.Items.Add(Format(VarNo, "000") & "-" & g_grid(g_currentpage, 0, VarNo))
			End If
		Next VarNo
		varset = -1
	End Sub
	
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo ReadError
		Dim i As Integer
		i = lstVar.SelectedIndex
		If i >= 0 And i < lstVar.Items.Count - 1 Then
			
			lstVar.Items.RemoveAt((i))
			lstVar.SelectedIndex = i
		ElseIf i > 0 And i = lstVar.Items.Count - 1 Then 
			lstVar.Items.RemoveAt((i))
			lstVar.SelectedIndex = i - 1
		ElseIf i = 0 And i = lstVar.Items.Count - 1 Then 
			lstVar.Items.RemoveAt((i))
		End If
		varset = -1
		Exit Sub
ReadError: 
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ReadError
		
		Dim tmpVarNumber As Integer
		Dim tmpVarData() As Integer
		Dim tmpVarName() As String
		Dim VarNo As Integer
		
		g_message = "処理できません。"
		tmpVarNumber = lstVar.Items.Count
		' With nothing chosen, clear both counts and shrink the arrays to one element each, then
		' close.
		If tmpVarNumber = 0 Then ' 線択数=0
			gs_varnumber = 0
			gs_pvarnumber = 0
			ReDim gs_vardata(0)
			ReDim gs_pvardata(0)
			ReDim gs_pvarname(0)
			
			Me.Close()
			Exit Sub
		End If
		ReDim tmpVarData(tmpVarNumber - 1)
		ReDim tmpVarName(tmpVarNumber - 1)
		
		For VarNo = 1 To tmpVarNumber
			' The column number comes from the first three characters and the name from after the
			' dash, so 007-Height gives 7 and Height.
			tmpVarData(VarNo - 1) = Val(SLeft(lstVar.Items.Item(VarNo - 1), 3))
			tmpVarName(VarNo - 1) = SRight(lstVar.Items.Item(VarNo - 1), Len(lstVar.Items.Item(VarNo - 1)) - 4)
		Next VarNo
		
		gs_varnumber = tmpVarNumber
		gs_pvarnumber = tmpVarNumber
		ReDim gs_vardata(tmpVarNumber - 1)
		ReDim gs_pvardata(tmpVarNumber - 1)
		ReDim gs_pvarname(tmpVarNumber - 1)
		For VarNo = 0 To tmpVarNumber - 1
			gs_vardata(VarNo) = tmpVarData(VarNo)
			gs_pvardata(VarNo) = tmpVarData(VarNo)
			gs_pvarname(VarNo) = tmpVarName(VarNo)
		Next VarNo
		
		' The option buttons map to 0, 1 or 2; Load reverses this mapping when the dialog opens.
		If optMiss1.Checked Then
			gs_missing = 0
		ElseIf optMiss2.Checked Then 
			gs_missing = 1
		Else
			gs_missing = 2
		End If
		
		If optSig1.Checked Then
			gs_signif = 0
		ElseIf optSig2.Checked Then 
			gs_signif = 1
		Else
			gs_signif = 2
		End If
		' The text box holds a percentage that is stored as a fraction, so 5 gives 0.05.
		gs_sigvalue = Val(txtSig.Text) / 100
		
		gs_Yates = chkYates.CheckState
		gs_Tie = chkTie.CheckState
	
		Me.Close()
		Exit Sub
ReadError: 
		' Any error here shows the message and skips Me.Close, so the dialog stays open.
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdTop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTop.Click
        On Error GoTo ReadError
		Dim i As Integer
		Dim tempstr As String
		i = lstVar.SelectedIndex
		If i > 0 Then
			tempstr = lstVar.Text
			lstVar.Items.RemoveAt((i))
			lstVar.Items.Insert(0, (tempstr))
			lstVar.SelectedIndex = 0
		End If
		varset = -1
		Exit Sub
ReadError: 
	End Sub
	
	Private Sub cmdUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUp.Click
        On Error GoTo ReadError
		
		Dim i As Integer
		Dim tempstr As String
		i = lstVar.SelectedIndex
		If i > 0 Then
			tempstr = lstVar.Text
			lstVar.Items.RemoveAt((i))
			lstVar.Items.Insert(i - 1, (tempstr))
			lstVar.SelectedIndex = i - 1
		End If
		varset = -1
		Exit Sub
ReadError: 
	End Sub
	
	Private Sub frmSt_Set_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ReadError
		
		Dim VarNo As Integer
		Dim varitem As String
		
		Me.Top = 80
		' Centres the dialog horizontally over the analysis MDI window.
		Me.Left = CInt((g_frmMDIAnalysis.Width - Me.Width) / 2)
		
		keyshift = 0
		
		chkYates.CheckState = gs_Yates
		chkTie.CheckState = gs_Tie
		
		cmbVar.Items.Clear()
		
		For VarNo = 1 To g_colnumber(g_currentpage)
			If g_grid(g_currentpage, 0, VarNo) = "" Then
				cmbVar.Items.Add(Format(VarNo, "000") & "-var" & Format(VarNo, ""))
			Else
				cmbVar.Items.Add(Format(VarNo, "000") & "-" & g_grid(g_currentpage, 0, VarNo))
			End If
		Next VarNo
		cmbVar.Text = cmbVar.Items.Item(0)
		varset = -1
		lstVar.Items.Clear()
		' If the saved selection counts more columns than the page has, the list stays empty. The
		' jump to the label still restores the option buttons below, and so does any earlier
		' error.
		If gs_pvarnumber > g_colnumber(g_currentpage) Then GoTo ReadError
		For VarNo = 1 To gs_pvarnumber
			If g_grid(g_currentpage, 0, gs_pvardata(VarNo - 1)) <> "" Then
				varitem = Format(gs_pvardata(VarNo - 1), "000") & "-" & g_grid(g_currentpage, 0, gs_pvardata(VarNo - 1))
			Else
				varitem = Format(gs_pvardata(VarNo - 1), "000") & "-var" & Format(gs_pvardata(VarNo - 1), "")
			End If
			lstVar.Items.Add(varitem)
		Next VarNo
ReadError:
		If gs_missing = 0 Then
			optMiss1.Checked = True
		ElseIf gs_missing = 1 Then 
			optMiss2.Checked = True
		Else
			optMiss3.Checked = True
		End If
		
		If gs_signif = 0 Then
			optSig1.Checked = True
		ElseIf gs_signif = 1 Then 
			optSig2.Checked = True
		Else
			optSig3.Checked = True
		End If
		txtSig.Text = Format(gs_sigvalue * 100, "")
		
		' One-shot flag: the compact layout applies to this showing only.
		If gs_sethidden = 1 Then
			hidden()
			gs_sethidden = 0
		End If
	End Sub
	
	Private Sub lstVar_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lstVar.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		
		' Key code 46 is Delete, which removes the selected entry.
		If KeyCode = 46 Then
			lstVar.Items.RemoveAt((lstVar.SelectedIndex))
		End If
		
	End Sub

    Private Sub frmSt_Set_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Clears the global reference to this form once it has closed.
        g_frmSt_Set = Nothing
    End Sub
End Class
