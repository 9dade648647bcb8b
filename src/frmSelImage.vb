' Lets the user build an ordered list of named images for the global image set, working on private
' copies until OK is pressed. Load copies g_image and g_lstname into sbmp and lstname. The buttons
' then add, delete, reorder or clear entries, keeping those arrays and the lstVar items at
' matching indexes, and cmdOK disposes the old globals and stores fresh copies. The preview in
' pctFile always gets its own bitmap copy, so it can be disposed before each replacement without
' touching a working bitmap.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmSelImage
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Count of entries in use in sbmp and lstname. It stays -1 during Load until the globals are
	''' copied, so the selection handler draws nothing while Load clears the selection.
	''' </summary>
	Dim maxvar As Integer
	Dim varset As Integer
	Dim lstname(20) As String
	Dim sbmp(19) As System.Drawing.Bitmap
	Dim keyshift As Integer
    ''' <summary>
    ''' ShowDialog runs inside the constructor, so New returns only after the dialog has closed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ShowDialog()
    End Sub
    Private Sub frmSelImage_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        Dim i As Integer
        For i = 0 To maxvar - 1
            sbmp(i).Dispose()
        Next

    End Sub

	Private Sub frmSelImage_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Integer
		Me.Top = 80
		Me.Left = 80
		maxvar = -1
		
		If g_maximage > 0 Then
			For i = 0 To g_maximage - 1
				' Each entry is a copy of the bitmap held in g_image; cmdOK disposes the g_image
				' bitmaps before it puts new copies there.
				sbmp(i) = New Bitmap(g_image(i))
				lstname(i) = g_lstname(i)
			Next 
		End If
		
		lstVar.SelectedIndex = -1
		For i = 0 To g_maximage - 1
			lstVar.Items.Add((lstname(i)))
		Next 
		maxvar = g_maximage
		' Selecting the last entry fires lstVar_SelectedIndexChanged, which draws only when there
		' are at least two entries. The next step also sets the preview, which covers a single
		' entry.
		lstVar.SelectedIndex = maxvar - 1
		If maxvar >= 1 Then
			pctFile.Image = New Bitmap(sbmp(maxvar - 1))
		End If
	End Sub
	
	Private Sub cmdSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelect.Click
		Dim dir As String
		Dim s As String
		Dim point As Integer
        On Error GoTo L0
        ' The filter offers JPEG files first, then all files.
        OpenFileDialog1.Filter = "JPEGファイル(*.jpg)|*.jpg|すべてのファイル(*.*)|*.*"
        Dim resut As DialogResult = OpenFileDialog1.ShowDialog()
        If resut = Windows.Forms.DialogResult.OK Then
            dir = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        If dir <> "" And maxvar < 10 Then
            ' For "C:\img\a.jpg", point is 7 and 12 - 7 = 5 characters follow the last backslash,
            ' giving the list name.
            point = InStrRev(dir, "\")
            s = SRight(dir, Len(dir) - point)


            ' The new image takes the first free slot, maxvar. A file that cannot be loaded jumps
            ' to L0.
            sbmp(maxvar) = Image.FromFile(dir)
            lstVar.Items.Add((s))
            If Not IsNothing(pctFile.Image) Then
                pctFile.Image.Dispose()
            End If
            pctFile.Image = New Bitmap(sbmp(maxvar))
            lstVar.SelectedIndex = maxvar
            lstname(maxvar) = s
            maxvar = maxvar + 1
        End If

        Exit Sub
L0:
        ' The message shows the path that failed to load.
        MsgBox(dir + "から読み込めません", MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		Dim pnt As Integer
		Dim i As Integer
		On Error GoTo L0
		If maxvar = 0 Then
			Exit Sub
		End If
		
		pnt = lstVar.SelectedIndex
		' This branch handles a selection that is not the last item. For example, with three
		' entries and index 0 deleted, slots 1 and 2 move down to 0 and 1.
		If pnt >= 0 And pnt < lstVar.Items.Count - 1 Then
			sbmp(pnt).Dispose()
			lstname(pnt) = ""
			For i = pnt To lstVar.Items.Count - 2
				sbmp(i) = sbmp(i + 1)
				lstname(i) = lstname(i + 1)
			Next 
			' The selection is cleared before RemoveAt so the handler does not redraw from an
			' index that is being removed. Reselecting pnt then shows the entry that moved into
			' that slot.
			lstVar.SelectedIndex = -1
			lstVar.Items.RemoveAt(pnt)
			lstVar.SelectedIndex = pnt
            pctFile.Image.Dispose()
            pctFile.Image = New Bitmap(sbmp(pnt))
		Else
			' When the last of several items is deleted, the previous item is selected first, and
			' the preview moves to it.
			If pnt > 0 And pnt = lstVar.Items.Count - 1 Then
				sbmp(pnt).Dispose()
				lstname(pnt) = ""
				lstVar.SelectedIndex = pnt - 1
				lstVar.Items.RemoveAt(pnt)
                pctFile.Image.Dispose()
                pctFile.Image = New Bitmap(sbmp(pnt - 1))
            Else
				' Deleting the only entry leaves no image to show, so the preview is cleared.
				If pnt = 0 And pnt = lstVar.Items.Count - 1 Then
					sbmp(pnt).Dispose()
					lstname(pnt) = ""
					lstVar.Items.RemoveAt(pnt)
					pctFile.Image.Dispose()
					pctFile.Image = Nothing
				End If
			End If
		End If
		If maxvar >= 1 Then
			maxvar = maxvar - 1
		End If
		Exit Sub
L0:
	End Sub
	
	Private Sub lstVar_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstVar.SelectedIndexChanged
		' With one entry or none, the preview is set directly by the callers instead.
		If maxvar > 1 And lstVar.SelectedIndex >= 0 Then
			If Not IsNothing(pctFile.Image) Then
				pctFile.Image.Dispose()
			End If
            pctFile.Image = New Bitmap(sbmp(lstVar.SelectedIndex))
		End If
	End Sub
	
	Private Sub cmdTop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTop.Click
		Dim pol As System.Drawing.Bitmap
		Dim st As String
		Dim pnt As Integer
		Dim i As Integer
		On Error GoTo L0
		If maxvar = 0 Then
			Exit Sub
		End If
		
		pnt = lstVar.SelectedIndex
		' The entry moves to the top, and those above it shift down. For example, with pnt = 2,
		' slot 1 goes to 2, slot 0 goes to 1, and the old slot 2 goes to 0.
		If pnt > 0 Then
			pol = sbmp(pnt)
			st = lstname(pnt)
			For i = pnt - 1 To 0 Step -1
				sbmp(i + 1) = sbmp(i)
				lstname(i + 1) = lstname(i)
			Next 
			sbmp(0) = pol
			lstname(0) = st
			' lstVar.Text still holds the selected item's text here, before the selection is
			' cleared.
			st = lstVar.Text
			lstVar.SelectedIndex = -1
			lstVar.Items.RemoveAt(pnt)
			lstVar.Items.Insert(0, (st))
			lstVar.SelectedIndex = 0
		End If
		Exit Sub
L0:
	End Sub
	
	Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
		Dim i As Integer
		On Error GoTo L0
		If maxvar = 0 Then
			Exit Sub
		End If
		lstVar.SelectedIndex = -1
		pctFile.Image.Dispose()
		pctFile.Image = Nothing
		lstVar.Items.Clear()
		For i = 0 To maxvar - 1
			sbmp(i).Dispose()
			lstname(i) = ""
		Next 
		maxvar = 0
		Exit Sub
L0:
	End Sub
	
	
    Private Sub cmdUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUp.Click


        Dim pol As System.Drawing.Bitmap
        Dim st As String
        Dim pnt As Integer
		On Error GoTo L0
		If maxvar = 0 Then
			Exit Sub
		End If

		pnt = lstVar.SelectedIndex
		If pnt > 0 Then


            ' The entry swaps with the one above it, in both arrays and in the list.
            pol = sbmp(pnt - 1)
            st = lstname(pnt - 1)
			'Swap with upper one
            sbmp(pnt - 1) = sbmp(pnt)
            lstname(pnt - 1) = lstname(pnt)
			'Update lower one
            sbmp(pnt) = pol
            lstname(pnt) = st

            st = lstVar.Text
			lstVar.SelectedIndex = -1
			lstVar.Items.RemoveAt(pnt)
            lstVar.Items.Insert(pnt - 1, (st))
            lstVar.SelectedIndex = pnt - 1
        End If
		Exit Sub
L0:
	End Sub
	
	Private Sub cmdDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDown.Click
		Dim pol As System.Drawing.Bitmap
		Dim st As String
		Dim pnt As Integer
		On Error GoTo L0
		If maxvar = 0 Then
			Exit Sub
		End If
		
		pnt = lstVar.SelectedIndex
		' Only an entry above the last one can move down.
		If pnt >= 0 And pnt < lstVar.Items.Count - 1 Then
			pol = sbmp(pnt + 1)
			st = lstname(pnt + 1)
			'Updating Lower
			sbmp(pnt + 1) = sbmp(pnt)
			lstname(pnt + 1) = lstname(pnt)
			'Updating Uppoer
			sbmp(pnt) = pol
			lstname(pnt) = st
			st = lstVar.Text
			lstVar.SelectedIndex = -1
			lstVar.Items.RemoveAt(pnt)
			lstVar.Items.Insert(pnt + 1, (st))
			lstVar.SelectedIndex = pnt + 1
		End If
		Exit Sub
L0:
	End Sub
	
	
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim i As Integer
		' The old global bitmaps are disposed before the count is overwritten, while g_maximage
		' still tells how many there are.
		For i = 0 To g_maximage - 1
			g_image(i).Dispose()
		Next
		g_maximage = maxvar
		For i = 0 To maxvar - 1
			g_image(i) = New Bitmap(sbmp(i))
			g_lstname(i) = lstname(i)
			' The globals now hold their own copies, so the working bitmap is no longer needed.
			sbmp(i).Dispose()
		Next 
		Me.Close()
	End Sub
End Class
