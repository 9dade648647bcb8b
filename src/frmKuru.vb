' Runs an editor window where the user places small square points on a picture box, joins pairs of
' them with coloured lines, and turns those lines into a 3D figure by sweeping each one around the
' red vertical axis at x = 5. Points live in vdata, counted by maxvar, and lines live in adata,
' counted by maxarrow; a line refers to its two points by index. The toolbar buttons set gselect,
' and the MouseDown, MouseMove and MouseUp handlers act on it in that order: MouseDown picks a
' point to drag or records a line's start, and MouseUp adds, joins, deletes or recolours.
' make_gdata converts the lines into rows of four-corner patches in the shared g_3Dgraph* globals
' for frmView3D. set_gdatakuru and set_pgdatakuru copy the drawing to and from the shared grid as
' a point-by-point matrix plus position columns.
Option Compare Text
Option Strict Off
Option Explicit On

Public Class frmKuru
    ''' <summary>
    ''' Set to e.Graphics at the start of each Paint, so drawarrow and drawvar only work when called
    ''' from pctGraph_Paint.
    ''' </summary>
    Dim gimage As Graphics
    Dim mygx1, mygy1, mygx2, mygy2, mygx, mygy, mygw, mygh, mygas, mygaw, mygsw, mygsh As Single

    Dim mypen As Pen = New Pen(Color.Black, 1)
    Dim mypen2 As Pen = New Pen(Color.Gray, 1)
    Dim mybrush As SolidBrush = New SolidBrush(g_color(0))
    Dim mysbrush As SolidBrush = New SolidBrush(g_color(0))

    ''' <summary>
    ''' Modes for gselect: 0 moves points, 1 places or moves points, 2 draws lines, 9 deletes and 10
    ''' recolours lines. movemode is 1 only while a point is being dragged.
    ''' </summary>
    Dim gselect, movemode As Integer
    Dim currentcolor As Color

    ''' <summary>
    ''' One point's on-screen square; mode 1 is the only mode drawvar fills.
    ''' </summary>
    Structure VarData
        Dim mode As Integer
        Dim sname As String
        Dim left As Single
        Dim top As Single
        Dim width As Single
        Dim height As Single
    End Structure
    ''' <summary>
    ''' Only entries 0 to maxvar - 1 of vdata are in use.
    ''' </summary>
    Dim maxvar As Integer
    Dim vdata() As VarData

    ''' <summary>
    ''' A line between two points; start and dest are vdata indices, color holds the color_to_int
    ''' value, and mode 2 marks a line that is drawn and can be hit.
    ''' </summary>
    Structure ArrowData
        Dim mode As Integer
        Dim sname As String
        Dim start As Integer
        Dim dest As Integer
        Dim color As Integer
    End Structure
    ''' <summary>
    ''' adata(maxarrow), the first unused slot, holds a line while it is being drawn, and becomes a
    ''' real entry only when MouseUp increments maxarrow.
    ''' </summary>
    Dim maxarrow As Integer
    Dim adata() As ArrowData

    ''' <summary>
    ''' Half-size of a point square, so a new square is 2 * 4 + 1 = 9 pixels wide and its centre is
    ''' left + rw.
    ''' </summary>
    Dim rw As Integer
    ''' <summary>
    ''' Offset from a dragged square's top-left corner to the grab position, which keeps the square
    ''' from jumping under the cursor.
    ''' </summary>
    Dim pdx, pdy As Single

    Structure gpoint
        Dim x1 As Double
        Dim x2 As Double
        Dim x3 As Double
    End Structure
    Structure pointset
        Dim no As Integer
        Dim gp() As gpoint
        Dim col As Integer
    End Structure
    ''' <summary>
    ''' Index of the point being dragged.
    ''' </summary>
    Dim citem As Integer
    Dim mp() As pointset
    ''' <summary>
    ''' Number of patch rows that make_gdata writes.
    ''' </summary>
    Dim dispno As Integer
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub
    Private Sub frmKuru_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        g_frmKuru = Nothing
    End Sub
    Private Sub frmKuru_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Docks the window at the top right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        maxvar = 0
        maxarrow = 0

        ' Both arrays hold 101 entries (0 to 100). MouseUp checks UBound before it adds a point,
        ' and cmdADelete repeats this reset.
        ReDim vdata(100)
        ReDim adata(100)

        rw = 4

        gselect = 1
        currentcolor = Color.Black

        mypen.Color = Color.Black
        mybrush.Color = Color.Black
    End Sub
    ''' <summary>
    ''' Returns the index of the point whose square contains (x, y), edges included, or -1. It scans
    ''' backwards because later points are painted on top, so the visible square wins when squares
    ''' overlap.
    ''' </summary>
    Private Function chkvar(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim i, p As Integer

        p = -1
        For i = maxvar - 1 To 0 Step -1
            If (x >= vdata(i).left And x <= vdata(i).left + vdata(i).width And y >= vdata(i).top And y <= vdata(i).top + vdata(i).height) Then
                p = i
                Exit For
            End If
        Next
        Return (p)
    End Function
    ''' <summary>
    ''' Finds the first drawn line within 5 pixels of (x, y), measured between point centres, or
    ''' returns -1. dx is the squared distance to the infinite line through the centres. For a line
    ''' from (0,0) to (10,0) it becomes 100y² / 100 = y², so a click at y = 3 gives distance 3 and
    ''' counts as a hit. The box test with a 5-pixel margin then rejects clicks beyond the line's
    ''' ends.
    ''' </summary>
    Private Function chkarrow(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim i As Integer
        Dim x1, y1 As Single
        Dim xa, ya, xb, yb As Single
        Dim p As Integer
        Dim dx As Single

        p = -1
        x1 = x
        y1 = y
        For i = 0 To maxarrow - 1
            If (adata(i).mode = 2) Then
                xa = vdata(adata(i).start).left + vdata(adata(i).start).width / 2
                ya = vdata(adata(i).start).top + vdata(adata(i).start).height / 2
                xb = vdata(adata(i).dest).left + vdata(adata(i).dest).width / 2
                yb = vdata(adata(i).dest).top + vdata(adata(i).dest).height / 2

                dx = (Math.Pow((((ya - yb) * x1 - (xa - xb) * y1) + (xa * yb - xb * ya)), 2) / (Math.Pow(xa - xb, 2) + Math.Pow(ya - yb, 2)))
                If (Math.Pow(dx, 0.5) <= 5 And x1 >= dmin(xa, xb) - 5 And x1 <= dmax(xa, xb) + 5 And y1 >= dmin(ya, yb) - 5 And y1 <= dmax(ya, yb) + 5) Then
                    p = i
                    Exit For
                End If
            End If
        Next

        Return (p)
    End Function
    Private Function dmax(ByVal x As Single, ByVal y As Single) As Single
        If (x >= y) Then
            Return (x)
        Else
            Return (y)
        End If
    End Function
    Private Function dmin(ByVal x As Single, ByVal y As Single) As Single
        If (x >= y) Then
            Return (y)
        Else
            Return (x)
        End If
    End Function
    ''' <summary>
    ''' Looks for a line that already joins the two points, in either direction. A same-direction
    ''' match ends the search at once. A reversed match is only remembered, so a later
    ''' same-direction match still takes precedence.
    ''' </summary>
    Private Function prevarrow(ByVal start As Integer, ByVal dest As Integer) As Integer
        Dim i As Integer
        Dim p As Integer

        p = -1
        For i = 0 To maxarrow - 1
            If (adata(i).start = start And adata(i).dest = dest) Then
                p = i
                Exit For
            Else
                If (adata(i).start = dest And adata(i).dest = start) Then
                    p = i
                End If
            End If
        Next
        prevarrow = p
    End Function
    Private Sub delvar(ByVal no As Integer)
        Dim i, n As Integer

        n = 0
        Do While (n <= maxarrow - 1)
            If (adata(n).start = no Or adata(n).dest = no) Then
                For i = n To maxarrow - 2
                    adata(i) = adata(i + 1)
                Next
                maxarrow = maxarrow - 1
            Else
                n = n + 1
            End If
        Loop
        For i = 0 To maxarrow - 1
            If (adata(i).start > no) Then adata(i).start = adata(i).start - 1
            If (adata(i).dest > no) Then adata(i).dest = adata(i).dest - 1
        Next

        For i = no To maxvar - 2
            vdata(i) = vdata(i + 1)
        Next
        maxvar = maxvar - 1
    End Sub
    ''' <summary>
    ''' Closes the gap left by removing line no, keeping adata packed in 0 to maxarrow - 1.
    ''' </summary>
    Private Sub delarrow(ByVal no As Integer)
        Dim i As Integer

        For i = no To maxarrow - 2
            adata(i) = adata(i + 1)
        Next
        maxarrow = maxarrow - 1
    End Sub
    ''' <summary>
    ''' Draws the line from centre to centre in its stored colour. The pen width is whatever
    ''' pctGraph_Paint last set, and any error skips the drawing.
    ''' </summary>
    Private Sub drawarrow(ByVal no As Integer)
        On Error GoTo L0

        Dim x1, y1 As Single
        Dim x2, y2 As Single

        mypen.Color = int_to_color(adata(no).color, 1)
        x1 = vdata(adata(no).start).left + vdata(adata(no).start).width / 2
        y1 = vdata(adata(no).start).top + vdata(adata(no).start).height / 2
        x2 = vdata(adata(no).dest).left + vdata(adata(no).dest).width / 2
        y2 = vdata(adata(no).dest).top + vdata(adata(no).dest).height / 2
        gimage.DrawLine(mypen, x1, y1, x2, y2)
L0:
    End Sub
    Private Sub drawvar(ByVal no As Integer)
        On Error GoTo L0

        mybrush.Color = Color.Black
        If (vdata(no).mode = 1) Then
            gimage.FillRectangle(mybrush, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
        End If
L0:
    End Sub
    ''' <summary>
    ''' In modes 0 and 1, pressing on a point starts a drag. In mode 2 it records that point as the
    ''' start of the pending line in adata(maxarrow). Pressing on empty space in mode 2 stores -1 as
    ''' the start, so MouseUp will not create a line.
    ''' </summary>
    Private Sub pctGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseDown
        On Error GoTo L0

        Dim SengenX As Int32 = e.X
        Dim SengenY As Int32 = e.Y
        Dim p As Integer

        ' A press on empty space leaves movemode at 0, so MouseUp in mode 1 places a new point
        ' there.
        movemode = 0

        p = chkvar(SengenX, SengenY)
        If (p >= 0) Then
            If (gselect = 1 Or gselect = 0) Then
                'ポイント移動
                movemode = 1
                citem = p
                pdx = SengenX - vdata(p).left
                pdy = SengenY - vdata(p).top
            Else
                'ライン始点設定
                If (gselect = 2) Then
                    adata(maxarrow).mode = gselect
                    adata(maxarrow).start = p
                End If
            End If
        ElseIf (gselect = 2) Then
            adata(maxarrow).start = -1
        End If
L0:
    End Sub
    ''' <summary>
    ''' Moves the dragged square with the cursor and clamps it to the picture box.
    ''' </summary>
    Private Sub pctGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseMove
        On Error GoTo L0

        Dim x, y As Int32

        x = e.X
        y = e.Y

        If (movemode = 1) Then
            ' At the left limit, left = 5 - rw = 1, so the centre (1 + 4 = 5) sits on the red axis
            ' and can never cross it.
            If (x <= pdx + 5) Then
                vdata(citem).left = 5 - rw
            Else
                ' At the right and bottom, the square is held one pixel inside the picture box's
                ' edge.
                If (x >= pctGraph.Width - vdata(citem).width + pdx - 1) Then
                    vdata(citem).left = pctGraph.Width - vdata(citem).width - 1
                Else
                    vdata(citem).left = x - pdx
                End If
            End If
            If (y <= pdy) Then
                vdata(citem).top = 0
            Else
                If (y >= pctGraph.Height - vdata(citem).height + pdy - 1) Then
                    vdata(citem).top = pctGraph.Height - vdata(citem).height - 1
                Else
                    vdata(citem).top = y - pdy
                End If
            End If
            Me.Refresh()
        End If
L0:
    End Sub
    ''' <summary>
    ''' Completes the action for the current mode when the button is released.
    ''' </summary>
    Private Sub pctGraph_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseUp
        Dim SengenX As Int32 = e.X
        Dim SengenY As Int32 = e.Y

        Dim p, q As Integer

        If (gselect = 1) Then
            'ポイント設定
            If (movemode = 0 And maxvar <= UBound(vdata)) Then
                ' The click is clamped to x = 5, so a new point never starts left of the axis. A
                ' click at (50, 30) gives left 46, top 26 and a 9×9 square.
                If (SengenX < 5) Then
                    SengenX = 5
                End If
                vdata(maxvar).mode = gselect
                vdata(maxvar).left = SengenX - rw
                vdata(maxvar).width = 2 * rw + 1

                vdata(maxvar).top = SengenY - rw
                vdata(maxvar).height = 2 * rw + 1

                maxvar = maxvar + 1
            End If
        Else
            If (gselect = 2) Then  'Line
                'ライン設定
                q = chkvar(SengenX, SengenY)
                ' Needs a release on a point, a valid start from MouseDown, and two different
                ' points. If the pair is already joined, the old line is redirected and recoloured
                ' instead of duplicated; otherwise the pending slot is committed by incrementing
                ' maxarrow.
                If (q >= 0 And adata(maxarrow).start >= 0 And adata(maxarrow).start <> q) Then
                    p = prevarrow(adata(maxarrow).start, q)
                    If (p = -1) Then
                        adata(maxarrow).mode = gselect
                        adata(maxarrow).dest = q
                        adata(maxarrow).color = color_to_int(Me.currentcolor)
                        maxarrow = maxarrow + 1
                    Else
                        adata(p).mode = gselect
                        adata(p).start = adata(maxarrow).start
                        adata(p).color = color_to_int(Me.currentcolor)
                        adata(p).dest = q
                    End If
                End If
            ElseIf (gselect = 9) Then  'delete
                '消去
                q = chkvar(SengenX, SengenY)
                ' A point under the cursor takes priority over a line, and deleting a point also
                ' removes its lines.
                If (q >= 0) Then
                    delvar(q)
                Else
                    q = chkarrow(SengenX, SengenY)
                    If (q >= 0) Then
                        delarrow(q)
                    End If
                End If
            ElseIf (gselect = 10) Then
                q = chkarrow(SengenX, SengenY)
                If (q >= 0) Then
                    adata(q).color = color_to_int(Me.currentcolor)
                End If
            End If
        End If

        ' Ends any drag, whichever mode was active.
        movemode = 0
        Me.Refresh()
    End Sub
    Private Sub pctGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctGraph.Paint
        Dim n As Integer

        gimage = e.Graphics
        mybrush.Color = Color.White
        ' Clears the picture box to white before drawing the dotted guides, which are spaced 10
        ' pixels apart with vertical ones starting at x = 15.
        gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)

        '補助線の描画
        mypen2.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
        For n = 15 To pctGraph.Width Step 10
            gimage.DrawLine(mypen2, n, 0, n, pctGraph.Height)
        Next
        For n = 10 To pctGraph.Height Step 10
            gimage.DrawLine(mypen2, 5, n, pctGraph.Width, n)
        Next
        mypen.Color = Color.Red
        mypen.Width = 2
        gimage.DrawLine(mypen, 5, 0, 5, pctGraph.Height)

        ' Lines are drawn before points so the squares cover the line ends.
        For n = 0 To maxarrow - 1
            If (adata(n).mode = 2) Then
                drawarrow(n)
            End If
        Next
        For n = 0 To maxvar - 1
            drawvar(n)
        Next
    End Sub
    Private Sub cmdPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPoint.Click
        gselect = 1
    End Sub
    Private Sub cmdLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLine.Click
        gselect = 2
    End Sub
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        gselect = 9
    End Sub

    ''' <summary>
    ''' Moves any point whose centre lies within 3 pixels of x = 0 to a centre at x = 250. It
    ''' returns 1 and sets g_message if an error occurs.
    ''' </summary>
    Private Function set_axpoint() As Integer
        On Error GoTo L0
        Dim no As Integer
        For no = 0 To maxvar - 1
            If (Math.Abs(vdata(no).left + vdata(no).width / 2) < 3) Then
                vdata(no).left = 250 - vdata(no).width / 2
            End If
        Next
        Return (0)
L0:
        set_axpoint = 1
        g_message = "点構成に問題があります。(set_point)"
    End Function
    ''' <summary>
    ''' Sweeps each line once around the axis in steps of txtDiv degrees. With div = 30, adiv = 12,
    ''' so each line gives 12 rows and dispno = maxarrow × 12.
    ''' </summary>
    Private Function make_gdata() As Integer
        On Error GoTo L0

        Dim n, no As Integer
        Dim div As Integer
        Dim adiv As Integer
        Dim e As Integer
        Dim ae, be As Double

        ' Val gives 0 for non-numeric text. The division then yields infinity, and converting it
        ' to Integer raises an error that sends control to L0.
        div = Val(Me.txtDiv.Text)

        adiv = (360 / div)

        ' Rows and columns are 1-based; row 0 and column 0 of g_3Dgraphdata stay empty.
        dispno = maxarrow * adiv

        g_3Dgraphrow = dispno
        g_3Dgraphcol = 14
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)

        e = 0
        For no = 0 To maxarrow - 1
            For n = 0 To adiv - 1
                g_3Dgraphdata(e + 1, 1) = 4
                g_3Dgraphdata(e + 1, 2) = adata(no).color
                ' ae and be are the two edge angles of step n, in radians.
                ae = (Math.PI * n * div / 180)
                be = (Math.PI * (n + 1) * div / 180)
                ' The radius is the point centre's distance from the axis, (left + rw) - 5. The
                ' height is the negated centre y, so up on screen is positive. Columns 3–14 hold
                ' four corners: start at ae, dest at ae, dest at be, start at be.
                g_3Dgraphdata(e + 1, 3) = (vdata(adata(no).start).left + rw - 5) * System.Math.Cos(ae)
                g_3Dgraphdata(e + 1, 4) = (vdata(adata(no).start).left + rw - 5) * System.Math.Sin(ae)
                g_3Dgraphdata(e + 1, 5) = -(vdata(adata(no).start).top + rw)
                g_3Dgraphdata(e + 1, 6) = (vdata(adata(no).dest).left + rw - 5) * System.Math.Cos(ae)
                g_3Dgraphdata(e + 1, 7) = (vdata(adata(no).dest).left + rw - 5) * System.Math.Sin(ae)
                g_3Dgraphdata(e + 1, 8) = -(vdata(adata(no).dest).top + rw)
                g_3Dgraphdata(e + 1, 9) = (vdata(adata(no).dest).left + rw - 5) * System.Math.Cos(be)
                g_3Dgraphdata(e + 1, 10) = (vdata(adata(no).dest).left + rw - 5) * System.Math.Sin(be)
                g_3Dgraphdata(e + 1, 11) = -(vdata(adata(no).dest).top + rw)
                g_3Dgraphdata(e + 1, 12) = (vdata(adata(no).start).left + rw - 5) * System.Math.Cos(be)
                g_3Dgraphdata(e + 1, 13) = (vdata(adata(no).start).left + rw - 5) * System.Math.Sin(be)
                g_3Dgraphdata(e + 1, 14) = -(vdata(adata(no).start).top + rw)

                e = e + 1
            Next
        Next

        Return (0)
L0:
        make_gdata = 1
        g_message = "回転座標点の設定に問題があります。"
    End Function

    ''' <summary>
    ''' Builds the patch data and switches to move mode, then replaces any open 3D viewer with a new
    ''' one. The globals are filled before the viewer is created and refreshed.
    ''' </summary>
    Private Sub cmdGraphic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraphic.Click
        On Error GoTo L0
        Dim ret As Integer

        ret = make_gdata()      '座標の設定
        If (ret = 1) Then
            GoTo L0
        End If
        gselect = 0
        Me.cmdMove.Focus()

        g_3Dgraphtype = 3           'kuruクル図形
        g_3Dgraphcaption = "くるくるエディット"
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D()

        g_frmView3D.forecolormode = 2
        g_frmView3D.pctGraph.Refresh()
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub frmKuru_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Stretches the picture box to fill the client area, leaving a 10-pixel margin on the
        ' right and bottom.
        pctGraph.Width = Me.ClientRectangle.Width - pctGraph.Left - 10
        pctGraph.Height = Me.ClientRectangle.Height - pctGraph.Top - 10
    End Sub

    Private Sub cmdColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColor.Click
        ' A cancelled dialog keeps the previous colour, but either way the editor switches to line
        ' mode.
        If (ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            currentcolor = Me.ColorDialog1.Color
            pctColor.BackColor = currentcolor
        End If

        gselect = 2
        Me.cmdLine.Focus()
    End Sub

    Private Sub cmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMove.Click
        gselect = 0
    End Sub
    Public Sub set_gdatakuru()
        On Error GoTo L0

        Dim i, n As Integer
        Dim m As Integer
        Dim kk() As Integer

        gr_rownumber = maxvar
        gr_colnumber = maxvar + 6

        ' kk maps each grid row to its vdata index; here it is the identity.
        ReDim kk(maxvar - 1)
        For i = 0 To maxvar - 1
            kk(i) = i
        Next
        ReDim gr_data(gr_rownumber, gr_colnumber) 'グリッドデータバッファ
        For i = 0 To maxvar - 1
            gr_data(i + 1, 0) = "var" & Format(kk(i) + 1, "")
            gr_data(0, i + 1) = "var" & Format(kk(i) + 1, "")
        Next
        gr_data(0, maxvar + 1) = "種類"
        gr_data(0, maxvar + 2) = "順番"
        gr_data(0, maxvar + 3) = "Left"
        gr_data(0, maxvar + 4) = "Top"
        gr_data(0, maxvar + 5) = "Width"
        gr_data(0, maxvar + 6) = "Height"

        For i = 0 To maxvar - 1
            For n = 0 To maxvar - 1
                For m = 0 To maxarrow - 1
                    If (adata(m).start = kk(i) And adata(m).dest = kk(n)) Then
                        If (adata(m).mode = 2) Then
                            gr_data(i + 1, n + 1) = "arrow;" & adata(m).mode & ";" & m & ";" & adata(m).start & ";" & adata(m).dest & ";" & adata(m).color
                        End If
                    End If
                Next
            Next
            ' The "0." format writes positions as whole numbers.
            gr_data(i + 1, maxvar + 1) = Format(vdata(kk(i)).mode, "0.")
            gr_data(i + 1, maxvar + 2) = Format(kk(i), "")
            gr_data(i + 1, maxvar + 3) = Format(vdata(kk(i)).left, "0.")
            gr_data(i + 1, maxvar + 4) = Format(vdata(kk(i)).top, "0.")
            gr_data(i + 1, maxvar + 5) = Format(vdata(kk(i)).width, "0.")
            gr_data(i + 1, maxvar + 6) = Format(vdata(kk(i)).height, "0.")
        Next
L0:
    End Sub
    ''' <summary>
    ''' Reverses set_gdatakuru. The column offsets assume exactly gr_rownumber + 6 columns, and each
    ''' row's index column picks the vdata slot it fills. It returns 0, or 1 with g_message set on
    ''' error.
    ''' </summary>
    Public Function set_pgdatakuru() As Integer
        On Error GoTo L0

        maxvar = gr_rownumber

        Dim i, j, p, q As Integer
        Dim sal As String
        Dim arrow As ArrowData

        For i = 0 To gr_rownumber - 1
            vdata(Val(gr_data(i + 1, maxvar + 2))).mode = Val(gr_data(i + 1, maxvar + 1))
            vdata(Val(gr_data(i + 1, maxvar + 2))).left = Val(gr_data(i + 1, maxvar + 3))
            vdata(Val(gr_data(i + 1, maxvar + 2))).top = Val(gr_data(i + 1, maxvar + 4))
            vdata(Val(gr_data(i + 1, maxvar + 2))).width = Val(gr_data(i + 1, maxvar + 5))
            vdata(Val(gr_data(i + 1, maxvar + 2))).height = Val(gr_data(i + 1, maxvar + 6))
        Next

        maxarrow = 0
        ' Each non-empty matrix cell is split at five semicolons into name, mode, index, start,
        ' dest, and colour (the remainder).
        For i = 1 To gr_rownumber
            For j = 1 To gr_rownumber
                If (gr_data(i, j) <> "") Then
                    sal = gr_data(i, j)
                    p = InStr(1, sal, ";", vbTextCompare)
                    arrow.sname = SLeft(sal, p - 1)
                    sal = SRight(sal, Len(sal) - p)
                    p = InStr(1, sal, ";", vbTextCompare)
                    arrow.mode = Val(SLeft(sal, p - 1))
                    sal = SRight(sal, Len(sal) - p)

                    p = InStr(1, sal, ";", vbTextCompare)
                    q = Val(SLeft(sal, p - 1))
                    sal = SRight(sal, Len(sal) - p)

                    p = InStr(1, sal, ";", vbTextCompare)
                    arrow.start = Val(SLeft(sal, p - 1))
                    sal = SRight(sal, Len(sal) - p)
                    p = InStr(1, sal, ";", vbTextCompare)
                    arrow.dest = Val(SLeft(sal, p - 1))
                    sal = SRight(sal, Len(sal) - p)

                    arrow.color = Val(sal)

                    ' The line is stored at its saved index, and maxarrow becomes the highest
                    ' index plus one. Slots below that index that no cell names keep whatever
                    ' adata held before.
                    adata(q).mode = arrow.mode
                    adata(q).start = arrow.start
                    adata(q).dest = arrow.dest
                    adata(q).color = arrow.color
                    If (maxarrow < q + 1) Then
                        maxarrow = q + 1
                    End If
                End If
            Next
        Next

        Me.Refresh()
        Return (0)
L0:
        g_message = "データの出力処理に問題があります。(set_pgdata)"
        Return (1)
    End Function
    Private Sub cmdToGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToGrid.Click
        Dim ret As Integer

        ' Asks for confirmation only when the current grid holds more than one row or column.
        If (g_rownumber(g_currentpage) > 1 Or g_colnumber(g_currentpage) > 1) Then
            ret = MsgBox("グラフィックデータを現在のグリッドにコピーします。よろしいですか？", MsgBoxStyle.OkCancel)
            If (ret = MsgBoxResult.Cancel) Then
                Exit Sub
            End If
        End If
        set_gdatakuru()
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
    End Sub
    Private Sub cmdFromGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFromGrid.Click
        On Error GoTo L1
        Dim ret As Integer
        Dim i, j As Integer

        ' Set first so that every jump to L1 shows this message, unless set_pgdatakuru replaces
        ' it.
        g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"

        ret = MsgBox("グリッドからくるくるエディットにデータを読み込みます。よろしいですか。", MsgBoxStyle.OkCancel)
        If (ret = MsgBoxResult.Cancel) Then
            Exit Sub
        End If
        ' A square grid is rejected, because the expected layout always has six more columns than
        ' rows.
        If (g_rownumber(g_currentpage) = g_colnumber(g_currentpage)) Then
            GoTo L1
        End If
        gr_rownumber = g_rownumber(g_currentpage)
        gr_colnumber = g_colnumber(g_currentpage)
        ReDim gr_data(gr_rownumber, gr_colnumber)

        ' The copy includes row 0 and column 0, so the header labels come across too.
        For i = 0 To gr_rownumber
            For j = 0 To gr_colnumber
                gr_data(i, j) = g_grid(g_currentpage, i, j)
            Next
        Next

        ret = set_pgdatakuru()
        If (ret = 1) Then
            GoTo L1
        End If
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Clears every point and line, restores the 101-entry arrays and returns to move mode.
    ''' </summary>
    Private Sub cmdADelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdADelete.Click
        maxvar = 0
        maxarrow = 0

        movemode = 0
        ReDim vdata(100)
        ReDim adata(100)
        gselect = 0
        pctGraph.Refresh()
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Dim no As Integer

        ' Shifts every point down 10 pixels. Lines follow because they are drawn between point
        ' centres.
        For no = 0 To maxvar - 1
            vdata(no).top = vdata(no).top + 10
        Next
        pctGraph.Refresh()
    End Sub
    Private Sub cmdUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUP.Click
        Dim no As Integer

        For no = 0 To maxvar - 1
            vdata(no).top = vdata(no).top - 10
        Next
        pctGraph.Refresh()
    End Sub

    Private Sub cmdCSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCSet.Click
        gselect = 10
    End Sub

    Private Sub pctColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctColor.Click

    End Sub
End Class
