Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmTextSearch

	'-----------------------------------------------------
	'
	' form load
	'
	'-----------------------------------------------------

	Private Sub frmSearch_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = 30

		'set location
		Me.Left = g_frmMDIAnalysis.ClientSize.Width / 2

	End Sub

	'-----------------------------------------------------
	'
	' click [next]
	'
	'-----------------------------------------------------

	Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click

		Dim sSearch As String 'search string
		Dim nLenSearch As Integer 'length of search string
		Dim sData As String 'search data
		Dim nStart As Integer 'start pos of 'sData' for searching
		Dim nLenSel As Integer 'length of current selection
		Dim nPos As Integer 'found pos of 'sData'

		'length of search string
		sSearch = LCase(txtSearch.Text)
		nLenSearch = Len(sSearch)

		'search data
		sData = LCase(g_frmTextEdit.txtData.Text)


		'start location of searching
		nStart = g_frmTextEdit.txtData.SelectionStart
		nLenSel = g_frmTextEdit.txtData.SelectionLength


		'search
		If rdSearch1.Checked Then
			' InStr is 1-based, so nStart + nLenSel + 1 begins just past the selection: start 10,
			' length 3 resumes at 0-based 13.
			nPos = InStr(nStart + nLenSel + 1, sData, sSearch)
		ElseIf rdSearch2.Checked Then
			' InStrRev rejects a start of 0. Read 1-based, nStart is the character before the
			' selection, so the match ends before it; at the top nPos stays 0.
			If nStart > 0 Then

				'look for the last position of the string occurrence
				nPos = InStrRev(sData, sSearch, nStart)
			Else
				'do nothing
			End If


		End If

		'display result
		If nPos > 0 Then

			'found
			g_frmTextEdit.txtData.Select(nPos - 1, nLenSearch)
			g_frmTextEdit.txtData.ScrollToCaret()
			g_frmTextEdit.txtData.Select(nPos - 1, nLenSearch) 'hilite
		Else

			'not found
			MsgBox("I can't fined the string.", MsgBoxStyle.Exclamation)

        End If


		' Focus goes back to the editor so its selection stays visible.
		g_frmTextEdit.txtData.Focus()

	End Sub

End Class
