' Shows an MDI child window with a private copy of the shared bitmap g_bmp and lets the user drag
' a red selection rectangle over it. MouseDown fixes an anchor in px, py and sets selectmode;
' MouseMove and MouseUp rebuild vdata from that anchor and the pointer, and Paint repaints g_bmp
' into the copy before drawing the rectangle. The rectangle is drawn into the displayed image
' itself, so Save and Copy include it. Option Compare Text makes the string comparisons here
' case-insensitive.
Option Compare Text

Public Class frmViewPicture
    Structure VarData
        Dim left As Single
        Dim top As Single
        Dim width As Single
        Dim height As Single
    End Structure
    ''' <summary>
    ''' Current selection in picture-box pixels; after MouseMove or MouseUp, width and height are
    ''' non-negative and left, top is the upper-left corner.
    ''' </summary>
    Public vdata As VarData
    ''' <summary>
    ''' 1 makes Paint draw the selection rectangle; 0 shows the plain image.
    ''' </summary>
    Public scopemode As Integer
    Dim sbmp As Bitmap
    ''' <summary>
    ''' Graphics on sbmp, created in Load; every Paint draws through it.
    ''' </summary>
    Public gimage As Graphics
    ''' <summary>
    ''' Set to 0 in Load and not read anywhere else in this form.
    ''' </summary>
    Dim movemode As Integer
    Dim selectmode As Integer
    Dim px As Integer
    Dim py As Integer
    Dim xsize As Integer
    Dim ysize As Integer
    ''' <summary>
    ''' Margin kept between the selection and each picture edge; Load sets it to 30.
    ''' </summary>
    Dim edsize As Integer
    ''' <summary>
    ''' 1 forces the selection to be square.
    ''' </summary>
    Public rectmode As Integer

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        ' Show raises Load before New returns, so sbmp and gimage exist once the constructor
        ' finishes.
        Me.Show()

    End Sub
    Private Sub frmResultPicture_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        gimage.Dispose()
        sbmp.Dispose()
        ' Clears the shared reference so other code can tell that the window is gone.
        g_frmViewPicture = Nothing
    End Sub
    Private Sub frmViewPicture_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = 30
        Me.Top = 30
        pctGraph.Left = 0
        pctGraph.Top = 0
        pctGraph.Width = g_bmp.Width
        pctGraph.Height = g_bmp.Height

        selectmode = 0
        movemode = 0
        xsize = pctGraph.Width
        ysize = pctGraph.Height
        edsize = 30
        rectmode = 0

        ' Drawing targets this copy, so g_bmp stays unmarked and Paint can restore the image from
        ' it.
        sbmp = New Bitmap(g_bmp)
        pctGraph.Image = sbmp
        gimage = System.Drawing.Graphics.FromImage(pctGraph.Image)

        Me.Text = "ピクチャビューア (" & Format(xsize) & "," & Format(ysize) & ")"
    End Sub
    ''' <summary>
    ''' The picture box always returns to the bitmap's size, so xsize and ysize do not follow the
    ''' form's size.
    ''' </summary>
    Private Sub frmViewPicture_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        pctGraph.Left = 0
        pctGraph.Top = 0
        pctGraph.Width = g_bmp.Width
        pctGraph.Height = g_bmp.Height
        xsize = pctGraph.Width
        ysize = pctGraph.Height

        Me.Text = "ピクチャビューア (" & Format(xsize) & "," & Format(ysize) & ")"
    End Sub
    Private Sub pctGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseDown
        Dim x, y As Integer

        x = e.X
        y = e.Y


        ' Clamps the anchor into the margin band: with xsize 400 and edsize 30, x 10 gives 30 and
        ' x 390 gives 370.
        If x < edsize Then
            vdata.left = edsize
        ElseIf x >= xsize - edsize Then
            vdata.left = xsize - edsize
        Else
            vdata.left = x
        End If

        If y <= edsize Then
            vdata.top = edsize
        ElseIf y >= ysize - edsize Then
            vdata.top = ysize - edsize
        Else
            vdata.top = y
        End If
        vdata.width = 0
        vdata.height = 0
        ' Keeps the anchor apart from vdata, which MouseMove rewrites with normalized values.
        px = CInt(vdata.left)
        py = CInt(vdata.top)

        selectmode = 1
    End Sub
    Private Sub pctGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseMove
        Dim x, y As Integer

        If selectmode = 1 Then
            ' Starts again from the anchor each time so that normalization on an earlier move does
            ' not build up.
            vdata.left = px
            vdata.top = py
            x = e.X
            y = e.Y

            ' The pointer is clamped to the same band; width may be negative when dragging left,
            ' for example anchor 100 and pointer 50 give -50.
            If x <= edsize Then
                vdata.width = edsize - vdata.left
            ElseIf x >= xsize - edsize Then
                vdata.width = xsize - edsize - vdata.left
            Else
                vdata.width = x - vdata.left
            End If

            If y <= edsize Then
                vdata.height = edsize - vdata.top
            ElseIf y >= ysize - edsize Then
                vdata.height = ysize - edsize - vdata.top
            Else
                vdata.height = y - vdata.top
            End If

            ' Flips a negative extent: width -50 at left 100 becomes width 50 at left 50.
            If vdata.width < 0 Then
                vdata.width = -vdata.width
                vdata.left = vdata.left - vdata.width
            End If

            If vdata.height < 0 Then
                vdata.height = -vdata.height
                vdata.top = vdata.top - vdata.height
            End If

            ' Square mode keeps the shorter side: 80 by 50 becomes 50 by 50.
            If rectmode = 1 Then
                If vdata.width <= vdata.height Then
                    vdata.height = vdata.width
                Else
                    vdata.width = vdata.height
                End If
            End If
            ' Shows the rectangle while dragging even at zero size; MouseUp decides the final
            ' state.
            scopemode = 1
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Repeats the MouseMove calculation for the release point, then ends selection.
    ''' </summary>
    Private Sub pctGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseUp
        Dim x, y As Integer
        If selectmode = 1 Then
            vdata.left = px
            vdata.top = py
            x = e.X
            y = e.Y

            If x <= edsize Then
                vdata.width = edsize - vdata.left
            ElseIf x >= xsize - edsize Then
                vdata.width = xsize - edsize - vdata.left
            Else
                vdata.width = x - vdata.left
            End If

            If y <= edsize Then
                vdata.height = edsize - vdata.top
            ElseIf y >= ysize - edsize Then
                vdata.height = ysize - edsize - vdata.top
            Else
                vdata.height = y - vdata.top
            End If

            If vdata.width < 0 Then
                vdata.width = -vdata.width
                vdata.left = vdata.left - vdata.width
            End If

            If vdata.height < 0 Then
                vdata.height = -vdata.height
                vdata.top = vdata.top - vdata.height
            End If
            If rectmode = 1 Then
                If vdata.width <= vdata.height Then
                    vdata.height = vdata.width
                Else
                    vdata.width = vdata.height
                End If
            End If
            selectmode = 0
            ' A click without dragging gives zero width or height and hides the rectangle.
            If vdata.width = 0 Or vdata.height = 0 Then
                scopemode = 0
            Else
                scopemode = 1
            End If
            Me.Refresh()
            Me.Refresh()
        End If
    End Sub
    Private Sub pctGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctGraph.Paint
        If scopemode = 1 Then
            Dim mPen As New Pen(System.Drawing.Color.Red)
            ' Repainting the original first erases the previous rectangle, so only the current one
            ' remains.
            gimage.DrawImage(g_bmp, 0, 0)
            gimage.DrawRectangle(mPen, vdata.left, vdata.top, vdata.width, vdata.height)
            mPen.Dispose()
        Else
            gimage.DrawImage(g_bmp, 0, 0)
        End If
    End Sub

    Private Sub M_F_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Save.Click
        Dim fn As String

        ' Any error from the dialog or Save jumps to L0 and reports that fn cannot be written.
        On Error GoTo L0
        SaveFileDialog1.Filter = "JPEGファイル(*.jpg)|*.jpg|GIFファイル(*.gif)|*.gif|ビットマップファイル(*.bmp)|*.bmp|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            fn = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If

        If fn <> "" Then
            ' The format is chosen from Main.SRight(fn, 3); a name that matches none of the three
            ' is not saved and no message appears.
            If UCase(Main.SRight(fn, 3)) = "JPG" Then
                pctGraph.Image.Save(fn, System.Drawing.Imaging.ImageFormat.Jpeg)
            ElseIf UCase(Main.SRight(fn, 3)) = "GIF" Then
                pctGraph.Image.Save(fn, System.Drawing.Imaging.ImageFormat.Gif)
            ElseIf UCase(Main.SRight(fn, 3)) = "BMP" Then
                pctGraph.Image.Save(fn, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
        End If
        Exit Sub
L0:
        MsgBox(fn & "に書き込めません", MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    Private Sub M_F_eXit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_eXit.Click
        ' Disposing raises Disposed, which releases the drawing resources.
        Me.Dispose()
    End Sub

    Private Sub M_E_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Copy.Click
        ' Copies the displayed bitmap, including any red rectangle drawn into it.
        Clipboard.SetDataObject(pctGraph.Image)
    End Sub
    ''' <summary>
    ''' Returns 1 when (x, y) lies inside the selection or on its border, otherwise 0.
    ''' </summary>
    Private Function chk_var(ByVal x As Integer, ByVal y As Integer) As Integer

        If x >= vdata.left And x <= (vdata.left + vdata.width) Then
            If y >= vdata.top And y <= (vdata.top + vdata.height) Then
                Return 1
            End If
        End If
        Return 0
    End Function

End Class
