''' <summary>
''' Shows text in a rich text box inside the MDI analysis window and keeps that box filling the
''' form. Double-clicking inside a 【…】 pair passes the enclosed text to the project form's file
''' search through the shared g_dragstring. Edit menu items copy, cut and paste through the
''' clipboard in RTF. On dispose, the shared g_frmQDAResult reference is cleared.
''' </summary>
Public Class frmQDAResult

    Public Sub New()

        '         
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        '         
        InitializeComponent()


        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()


    End Sub

    Private Sub frmQDAResult_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Clears the shared reference so other code does not reach this disposed form.
        g_frmQDAResult = Nothing

    End Sub

    Private Sub frmQDAResult_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = 320
        Me.Left = 300
        Me.Width = 700
        Me.Height = 300

        Me.rtbData.Top = 0
        Me.rtbData.Left = 0

        ' Sizes the box to the client area at load; Resize repeats this as the form changes.
        Me.rtbData.Width = Me.ClientRectangle.Width
        Me.rtbData.Height = Me.ClientRectangle.Height

    End Sub
    Private Sub frmQDAResult_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Me.rtbData.Width = Me.ClientRectangle.Width
        Me.rtbData.Height = Me.ClientRectangle.Height


    End Sub


    Private Sub rtbData_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles rtbData.MouseDoubleClick

        ' Any runtime error ends the handler at L0, which shows the prepared message.
        On Error GoTo L0

        g_message = "ファイルの表示に問題があります。"

        Dim idx As Integer = rtbData.SelectionStart
        Dim pos1 As Integer
        Dim pos2 As Integer
        Dim retstr As String

        pos1 = InStrRev(rtbData.Text, "【", idx, CompareMethod.Text)
        pos2 = InStr(idx, rtbData.Text, "】", CompareMethod.Text)

        ' Skips unless an opening bracket exists before the cursor, a closing bracket after it,
        ' and no closing bracket lies between them, so the cursor is inside a single pair.
        If pos1 = 0 OrElse pos1 >= pos2 OrElse InStr(pos1 + 1, rtbData.Text, "】", CompareMethod.Text) <> pos2 Then
            Exit Sub
        End If

        ' Takes only the text between the brackets: with "a【xy】b", pos1 = 2 and pos2 = 5, so
        ' Mid(text, 3, 2) gives "xy".
        retstr = Mid(rtbData.Text, pos1 + 1, pos2 - pos1 - 1)

        g_dragstring = retstr
        g_frmQDAProject.file_search(1)

        Exit Sub
L0:
        MsgBox(g_message)
    End Sub

    Private Sub M_E_ACopy_Click(sender As Object, e As EventArgs) Handles M_E_ACopy.Click

        Clipboard.SetData(DataFormats.Rtf, rtbData.Rtf)

    End Sub

    Private Sub M_E_Copy_Click(sender As Object, e As EventArgs) Handles M_E_Copy.Click
        Clipboard.SetData(DataFormats.Rtf, rtbData.SelectedRtf)

    End Sub

    Private Sub M_E_cuT_Click(sender As Object, e As EventArgs) Handles M_E_cuT.Click
        Clipboard.SetData(DataFormats.Rtf, rtbData.SelectedRtf)
        ' Removes the selection only after its RTF is on the clipboard.
        rtbData.SelectedRtf = ""

    End Sub

    Private Sub M_E_Paste_Click(sender As Object, e As EventArgs) Handles M_E_Paste.Click

        ' Pastes RTF when available, which keeps formatting. Otherwise it pastes plain text, and
        ' does nothing if the clipboard holds neither.
        If Clipboard.ContainsData(DataFormats.Rtf) Then
            rtbData.SelectedRtf = CStr(Clipboard.GetData(DataFormats.Rtf))
        ElseIf Clipboard.ContainsText() Then
            rtbData.SelectedText = Clipboard.GetText()
        End If

    End Sub
End Class
