' Saves the graph picture to a user-chosen file and declares the structures for a selection
' rectangle, for named records with position, size, value and emphasis, for arrows linking two
' integers, and for a record grouping both arrays. Before asking for a file name, the save handler
' puts a blank bitmap the size of the picture box in place of the old image and refreshes the
' form. Any runtime error jumps to the handler label and shows a warning.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Public Class frmGraphEdit
    Inherits System.Windows.Forms.Form

    Private Sub M_F_GSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_F_GSave.Click
        On Error GoTo L0
        ' This is set before the dialog opens, so it stays 1 even when the user cancels.
        copymode = 1

        Dim s As String
        Dim p1 As Bitmap
        p1 = CType(pctGraph.Image, Bitmap)
        pctGraph.Image = New Bitmap(pctGraph.Width, pctGraph.Height)
        ' The old bitmap is disposed only after the picture box holds the new one. CType yields
        ' Nothing when there was no image, which is why the check is needed.
        If p1 IsNot Nothing Then p1.Dispose()
        Me.Refresh()
        SaveFileDialog1.Filter = "ビットマップファイル(*.bmp)|*.bmp|JPEGファイル(*.jpg)|*.jpg|GIFファイル(*.gif)|*.gif|PNGファイル(*.png)|*.png|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            s = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        If s <> "" Then
            ' The format is chosen from the last three characters of the name, not from the
            ' selected filter. "graph.jpeg" ends in "PEG", so nothing is written and a warning
            ' appears.
            If UCase(SRight(s, 3)) = "JPG" Then
                pctGraph.Image.Save(s, System.Drawing.Imaging.ImageFormat.Jpeg)
            ElseIf UCase(SRight(s, 3)) = "GIF" Then
                pctGraph.Image.Save(s, System.Drawing.Imaging.ImageFormat.Gif)
            ElseIf UCase(SRight(s, 3)) = "BMP" Then
                pctGraph.Image.Save(s, System.Drawing.Imaging.ImageFormat.Bmp)
            ElseIf UCase(SRight(s, 3)) = "PNG" Then
                pctGraph.Image.Save(s, System.Drawing.Imaging.ImageFormat.Png)
            Else
                MsgBox(s & "に書き込めません", MsgBoxStyle.Exclamation)
            End If
        End If
        pctGraph.Refresh()

        Exit Sub

L0:
        ' If the error happens before a name is chosen, s is still Nothing and the message shows
        ' only the suffix text.
        MsgBox(s & "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub
#Region "構造体のサイズに注意してください"
    Structure selrange
        Dim left As Integer
        Dim top As Integer
        Dim width As Integer
        Dim height As Integer
    End Structure
    Structure VarData
        Dim mode As Integer
        Dim sname As String
        Dim left As Single
        Dim top As Single
        Dim width As Single
        Dim height As Single
        Dim value As String
        Dim emph As Integer
    End Structure
    Structure ArrowData
        Dim mode As Integer
        Dim sname As String
        Dim start As Integer
        Dim dest As Integer
        Dim value As String
        Dim emph As Integer
    End Structure
    Structure savedata
        Dim maxvar As Integer
        Dim maxarrow As Integer
        Dim vdata() As VarData
        Dim adata() As ArrowData
    End Structure
#End Region

End Class
