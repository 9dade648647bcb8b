' Runs a modal dialog where the user picks a sheet count from 1 to 100 and gives each sheet a row
' count and a column count, then builds the global arrays for a new, empty document. set_page
' sizes the grid to one row per sheet. The Next button copies the first sheet's counts to every
' sheet. OK checks the values and fills g_rownumber and g_colnumber. It then sizes g_grid and
' g_pagecomment, resets the editing state and refreshes g_frmGridEdit.
Option Compare Text
Option Strict Off
Option Explicit On

Friend Class frmNewData
	Inherits System.Windows.Forms.Form

Public Sub New()
	MyBase.New()
	InitializeComponent()
	' The constructor does not return until the dialog is closed.
	Me.ShowDialog()
End Sub

Sub set_page()
	Dim i As Integer
	Dim pagenumber As Integer
	' Val reads the leading number, so "5abc" gives 5 and text with no number gives 0.
	pagenumber = CInt(Val(txtPage.Text))
	
	grdData.RowCount = pagenumber
	grdData.ColumnCount = 2
	For i = 0 To 1
		grdData.Columns(i).Width = 54
	Next 
	grdData.CurrentCell = grdData.Item(0, 0)
	
	grdData.Columns(0).HeaderText = "行数"
	grdData.Columns(1).HeaderText = "列数"
	
	For i = 0 To pagenumber - 1
        ' Row headers number the sheets from 1, so row index 2 shows 3.
        grdData.Rows(i).HeaderCell.Value = Format(i + 1, "")
	Next 
End Sub

Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	Close()
End Sub

Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
	Dim i As Integer
    Dim rownumber, colnumber As String
	On Error GoTo err_frmNewData
	
	g_message = "設定に問題があります。"
	
	' The grid is rebuilt only when the typed sheet count differs from the current row count.
	If Val(txtPage.Text) <> grdData.RowCount Then
		If Val(txtPage.Text) >= 1 And Val(txtPage.Text) <= 100 Then
			set_page()
		Else
			g_message = "シート数は1から100までです。"
			GoTo err_frmNewData
		End If
	End If
    ' Copies the first sheet's counts down to every sheet, so 3 sheets with 10 and 20 in the first
    ' row all get 10 and 20.
    rownumber = CStr(grdData.Item(0, 0).Value)
    colnumber = CStr(grdData.Item(1, 0).Value)
	For i = 0 To CInt(Val(txtPage.Text) - 1)
        grdData.Item(0, i).Value = rownumber
        grdData.Item(1, i).Value = colnumber
	Next 
	
	Exit Sub
err_frmNewData: 
	MsgBox(g_message, MsgBoxStyle.Exclamation)
End Sub

Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
	Dim i, j As Integer
    Dim maxpage As Integer
    Dim rownumber, colnumber As Object
	Dim k As Integer
	On Error GoTo exit_frmNewData
	
	g_message = "ページ設定に問題があります。"
	
	k = 0
	maxpage = CInt(Val(txtPage.Text))
	
	If maxpage < 1 Or maxpage > 100 Then
		g_message = "シート数は1から100までです。"
		GoTo err_frmNewData
	End If
	If maxpage <> grdData.RowCount Then set_page()
	
	For i = 1 To maxpage
		rownumber = grdData.Item(0, i - 1).Value
		' A blank cell passes, but a filled cell must parse to 1 through 1,000,000, and text such
		' as "abc" parses to 0 and fails.
		If CStr(rownumber) <> "" And (Val(rownumber) < 1 Or Val(rownumber) > 1000000) Then GoTo err_frmNewData
		colnumber = grdData.Item(1, i - 1).Value
		If CStr(colnumber) <> "" And (Val(colnumber) < 1 Or Val(colnumber) > 1000000) Then GoTo err_frmNewData
	Next 
	
	g_pagenumber = CInt(Val(txtPage.Text))
	ReDim g_rownumber(g_pagenumber - 1)
	ReDim g_colnumber(g_pagenumber - 1)
	
	For i = 1 To g_pagenumber
		' A blank count becomes 1.
		If CStr(grdData.Item(0, i - 1).Value) = "" Then
			g_rownumber(i - 1) = 1
		Else
			g_rownumber(i - 1) = CInt(Val(grdData.Item(0, i - 1).Value))
		End If
		If CStr(grdData.Item(1, i - 1).Value) = "" Then
			g_colnumber(i - 1) = 1
		Else
			g_colnumber(i - 1) = CInt(Val(grdData.Item(1, i - 1).Value))
		End If
	Next 
	
	g_maxrownumber = 0
	g_maxcolnumber = 0
	' The largest counts size g_grid for every sheet, so sheets of 10×3 and 4×8 give ReDim
	' g_grid(1, 10, 8).
	For i = 0 To g_pagenumber - 1
		If g_maxrownumber < g_rownumber(i) Then g_maxrownumber = g_rownumber(i)
		If g_maxcolnumber < g_colnumber(i) Then g_maxcolnumber = g_colnumber(i)
	Next 
	
	g_currentpage = 0
	g_frmGridEdit.InitData()
	ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
	
	For k = 0 To g_pagenumber - 1
        ' The inclusive upper bounds clear indexes 0 through the count, matching the inclusive
        ' ReDim bounds.
        For i = 0 To g_rownumber(k)
            For j = 0 To g_colnumber(k)
                g_grid(k, i, j) = ""
            Next
        Next
	Next 
	
	g_frmGridEdit.change_page()
	g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, 0)
	
	ReDim g_pagecomment(g_pagenumber - 1, 1)
	For i = 0 To g_pagenumber - 1
		g_pagecomment(i, 0) = ""
		g_pagecomment(i, 1) = ""
	Next 
	g_frmGridEdit.txtAnalysis.Text = ""
	g_frmGridEdit.txtNote.Text = ""
	' Marks the document as new, unnamed and unchanged.
	g_selfilename = ""
	g_newfile = 1
	g_editchange = 0
	
	gs_pvarnumber = 0
	g_frmGridEdit.set_edsize(0)
	
exit_frmNewData: 
	' A successful run and any runtime error both end here and close the dialog, while a
	' validation failure shows its message and leaves the dialog open.
	g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, 0)
	Close()
	Exit Sub
err_frmNewData: 
	MsgBox(g_message, MsgBoxStyle.Exclamation)
End Sub

Private Sub frmNewData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    set_page()
    grdData.Item(0, 0).Selected = True
    Me.Top = 50
    Me.Left = 600
End Sub


    Private Sub cmdFix_Click(sender As System.Object, e As System.EventArgs) Handles cmdFix.Click
        ' Counts outside 1 to 100 are ignored, and the grid is left unchanged.
        If Val(txtPage.Text) >= 1 And Val(txtPage.Text) <= 100 Then
            set_page()
        End If
    End Sub

Private Sub frmNewData_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
	' Drops the global reference once the form has closed.
	g_frmNewData = Nothing
End Sub

End Class
