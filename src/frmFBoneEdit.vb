' Edits a fishbone-style cause diagram on a picture box: one head box kept at index 0 with a
' horizontal spine drawn to it, factor boxes, and a bone from each linked box to the line of the
' box it hangs from. Mouse events on pctGraph are routed to mdown, mmove, mup, mclick and mdclick.
' What these do depends on gselect, the mode picked by the side buttons, and on the drag and
' selection state they share. Boxes live in vdata and bones in adata, indexed alike and counted by
' maxvar. Every Refresh repaints them in pctGraph_Paint. set_gdata and set_pgdata flatten this
' model into the shared gr_data grid and rebuild it, and the file, clipboard and grid menus go
' through that grid.
Option Compare Text
Public Class frmFBoneEdit
    ''' <summary>
    ''' Graphics used by drawarrow2, drawvar and drawselect; pctGraph_Paint sets it at the start of
    ''' each paint, so those methods are only valid during a paint.
    ''' </summary>
    Private gimage As Graphics
    ''' <summary>
    ''' When 1, the next paint draws into a new bitmap assigned to pctGraph.Image instead of the
    ''' screen, then resets itself to 0.
    ''' </summary>
    Private copymode As Integer
    Private xratio, yratio, xyratio As Single
    Private mypen, mypen2 As New Pen(Color.Black, 1)
    Private mybrush, mysbrush As New SolidBrush(g_color(0))
    Private myfont As New Font("ＭＳ ゴシック", 9, FontStyle.Regular)
    Private myrect As New RectangleF
    Private mylength As Integer
    Private myalignment As New StringFormat()

    ''' <summary>
    ''' 1 while txtInput is open over a box; mdown, mmove and mup then do nothing until mclick or
    ''' Escape commits the text.
    ''' </summary>
    Private seditmode As Integer

    Private rectwidth, rectheight, ellwidth, ellheight As Single

    ''' <summary>
    ''' Current tool code taken from selvalue: 0 select/move, 41 head box, 42 factor box, 43
    ''' highlight toggle, 45 link, 91 delete, 51 multi-select toggle.
    ''' </summary>
    Private gselect As Integer
    ''' <summary>
    ''' Tool code for each side button, indexed like cmdSel0..cmdSel8; selstring holds the matching
    ''' captions.
    ''' </summary>
    Private selvalue(20) As Integer
    Private selstring(20) As String
    Private schange As Integer


    ''' <summary>
    ''' Number of boxes in use; vdata, adata and vselect entries at or past this index are ignored
    ''' by hit tests, painting and saving.
    ''' </summary>
    Private maxvar As Integer
    ''' <summary>
    ''' One box: mode 41 head, 42 factor, 43 highlighted factor; sname holds its text lines joined
    ''' by ";"; value holds its depth level as text.
    ''' </summary>
    Public Structure VarData
        Dim mode As Integer
        Dim sname As String
        Dim left As Single
        Dim top As Single
        Dim width As Single
        Dim height As Single
        Dim value As String
    End Structure

    ''' <summary>
    ''' Sized to 100 entries in Load; index 0 is always the head box once placed.
    ''' </summary>
    Private vdata() As VarData

    Private maxarrow As Integer
    ''' <summary>
    ''' One bone, stored at the same index as its start box: dest is the box it hangs from, and
    ''' value is the start box's level as text, with -1 meaning no bone.
    ''' </summary>
    Public Structure ArrowData
        Dim mode As Integer
        Dim sname As String
        Dim start As Integer
        Dim dest As Integer
        Dim value As String
    End Structure

    ''' <summary>
    ''' adata(0) is the head box's own entry, linked to itself with level 0, so it acts as the root
    ''' of every chain of dest links.
    ''' </summary>
    Private adata() As ArrowData

    ''' <summary>
    ''' Steepness of odd-level bones in chkposition; Load sets it to 2, so those bones rise or fall
    ''' two pixels per pixel across.
    ''' </summary>
    Private slope As Single

    ''' <summary>
    ''' Shared output buffer of set_line; each call overwrites it, so callers read the pieces before
    ''' calling set_line again.
    ''' </summary>
    Private sfact(99) As String

    ''' <summary>
    ''' Box the current gesture acts on: set at mouse-down for drags and links and at double-click
    ''' for text editing; -1 in link mode means the press missed every box.
    ''' </summary>
    Private citem As Integer

    ''' <summary>
    ''' Box whose text txtInput is editing; the Escape handler in txtInput_KeyDown writes the edited
    ''' text back to this index.
    ''' </summary>
    Private changeno As Integer
    ''' <summary>
    ''' Offset from the grabbed box's top-left corner to the mouse at mouse-down, kept so dragging
    ''' does not make the box jump.
    ''' </summary>
    Private pdx, pdy As Single
    ''' <summary>
    ''' Mouse-down point, the fixed corner of the rubber-band rectangle.
    ''' </summary>
    Private dpointx, dpointy As Integer
    'グラフィック関係
    Private selmode, movemode, mselmode As Integer
    ''' <summary>
    ''' Display flags set by the report menu items.
    ''' </summary>
    Public arrowmode, varmode As Integer
    Public Structure selrange
        Dim left As Integer
        Dim top As Integer
        Dim width As Integer
        Dim height As Integer
    End Structure
    ''' <summary>
    ''' Rubber-band rectangle, kept with non-negative width and height by mmove.
    ''' </summary>
    Private selrect As selrange
    ''' <summary>
    ''' 1 for each selected box, indexed like vdata.
    ''' </summary>
    Private vselect() As Integer

    ''' <summary>
    ''' Attaches the form to the main MDI window and shows it as soon as it is built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        '初期化の後で追加します。

        MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' Clears the global form reference and unticks the menu item that opened the editor, so the
    ''' parent knows the editor is gone.
    ''' </summary>
    Private Sub frmGraphEdit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_frmGraphEdit = Nothing
        g_frmMDIAnalysis.M_O_Graphic.Checked = False
    End Sub

    Private Sub frmGraphEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Puts the button panel at the left and lets the picture fill the rest of the client area.
        MenuStrip1.Visible = False
        g_frmMDIAnalysis.M_O_Graphic.Checked = True

        pnlGraph.Left = 0
        pnlGraph.Top = 0

        pctGraph.Left = pnlGraph.Width
        pctGraph.Top = 0
        pctGraph.Width = Me.ClientRectangle.Width - pnlGraph.Width
        pctGraph.Height = Me.ClientRectangle.Height

        Me.Left = 0
        Me.Top = 60

        ' Scale factors for a 1000-by-1000 logical space; Resize recomputes them whenever the
        ' picture changes size.
        xratio = pctGraph.Width / 1000
        yratio = pctGraph.Height / 1000
        xyratio = pctGraph.Height / pctGraph.Width
        mypen2.DashStyle = Drawing2D.DashStyle.Dash
        ' A g_integer(0) of 1 marks that a box count was left in gr_maxvar for this form to take
        ' over; the flag is cleared after it is used.
        If g_integer(0) = 0 Then
            maxvar = 0
        ElseIf g_integer(0) = 1 Then
            maxvar = gr_maxvar
            g_integer(0) = 0
        End If
        arrowmode = 1
        varmode = 1
        seditmode = 0
        mselmode = 0
        movemode = 0
        gselect = 0

        ' Fixed capacity of 100 boxes and 100 bones; nothing in the add paths checks this bound.
        ReDim vdata(99)
        ReDim adata(99)
        ' A bone value of -1 means no bone, so every slot starts out empty.
        For i = 0 To 99
            adata(i).value = Format(-1)
        Next
        ReDim vselect(99)
        cmdSel2.Enabled = False
        set_button()
        ' Bone steepness used by chkposition for odd-level bones.
        slope = 2
        ' With the picture as its parent, txtInput takes the same coordinates as vdata, so it can
        ' be placed straight over a box.
        txtInput.Parent = pctGraph
        txtInput.Visible = False
        txtInput.Enabled = False
    End Sub

    ''' <summary>
    ''' Redoes the same layout and scale factors as Load whenever the form changes size.
    ''' </summary>
    Private Sub frmGraphEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        MenuStrip1.Visible = False

        pnlGraph.Left = 0
        pnlGraph.Top = 0

        pctGraph.Left = pnlGraph.Width
        pctGraph.Top = 0
        pctGraph.Width = Me.ClientRectangle.Width - pnlGraph.Width
        pctGraph.Height = Me.ClientRectangle.Height

        xratio = pctGraph.Width / 1000
        yratio = pctGraph.Height / 1000
        xyratio = pctGraph.Height / pctGraph.Width
    End Sub

    ''' <summary>
    ''' Enables and shows every tool button, then, for button mode 6, sets the captions and tool
    ''' codes and hides buttons 6 to 8. Other modes leave the existing captions and selvalue codes
    ''' unchanged. Any error jumps to the end and leaves the buttons half set.
    ''' </summary>
    Private Sub set_button()
        On Error GoTo L0
        cmdSel1.Enabled = True
        cmdSel1.Visible = True
        cmdSel2.Enabled = True
        cmdSel2.Visible = True
        cmdSel3.Enabled = True
        cmdSel3.Visible = True
        cmdSel4.Enabled = True
        cmdSel4.Visible = True
        cmdSel5.Enabled = True
        cmdSel5.Visible = True
        cmdSel6.Enabled = True
        cmdSel6.Visible = True
        cmdSel7.Enabled = True
        cmdSel7.Visible = True
        cmdSel8.Enabled = True
        cmdSel8.Visible = True
        rectwidth = 60
        rectheight = 30
        If gr_buttonmode = 6 Then
            ' The codes here must match the gselect branches in mdown and mup; for example,
            ' selvalue(4) = 45 makes the fifth button the link tool.
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 41
            selstring(1) = "目的"
            selvalue(2) = 42
            selstring(2) = "要因"
            selvalue(3) = 43
            selstring(3) = "強調"
            selvalue(4) = 45
            selstring(4) = "矢印"
            selvalue(5) = 91
            selstring(5) = "削除"
            cmdSel0.Text = selstring(0)
            cmdSel1.Text = selstring(1)
            cmdSel2.Text = selstring(2)
            cmdSel3.Text = selstring(3)
            cmdSel4.Text = selstring(4)
            cmdSel5.Text = selstring(5)
            cmdSel6.Enabled = False
            cmdSel6.Visible = False
            cmdSel7.Enabled = False
            cmdSel7.Visible = False
            cmdSel8.Enabled = False
            cmdSel8.Visible = False
            Me.Text = "グラフィック編集：特性要因図"
        End If
L0:
    End Sub

    ''' <summary>
    ''' Estimates text width as half a font height per unit of length plus one. For example, a LenGB
    ''' length of 4 gives 5 times Height / 2. The temporary font is disposed after its height is
    ''' read.
    ''' </summary>
    Private Function gtextwidth(ByVal st As String, ByVal fs As Double) As Double
        Dim myfont As New Font("ＭＳ ゴシック", fs)
        Dim width As Double
        Dim len As Integer
        len = LenGB(st)
        width = (len + 1) * myfont.Height / 2
        myfont.Dispose()
        Return width
    End Function


    ''' <summary>
    ''' Returns st followed by the smallest number from 1 up that no existing box name uses. For
    ''' example, with st &amp; "1" and st &amp; "2" already taken, it returns st &amp; "3". Under
    ''' Option Compare Text, names differing only in case count as taken.
    ''' </summary>
    Private Function newname(ByVal st As String) As String
        Dim i As Integer
        Dim index As Integer
        index = 1
        Dim flag As Integer
        flag = 0

        Do While flag = 0
            Dim check As Integer
            check = 0
            For i = 0 To maxvar - 1
                If (st & Format(index)) = vdata(i).sname Then
                    check = 1
                    Exit For
                End If
            Next
            If check = 0 Then
                flag = 1
            Else
                index = index + 1
            End If
        Loop
        Return st & Format(index)
    End Function


    ''' <summary>
    ''' Flattens the diagram into gr_data, sized (maxvar + 1) by (maxvar + 8). Row 0 and column 0
    ''' hold box names. Cell (i+1, j+1) holds the bone from box i to box j. Columns maxvar+1 to
    ''' maxvar+7 hold each box's mode, order, position, size and value.
    ''' </summary>
    Public Sub set_gdata()
        On Error GoTo L0
        Dim i, j, k As Integer
        gr_rownumber = maxvar
        gr_colnumber = maxvar + 7
        ReDim gr_data(gr_rownumber, gr_colnumber)

        For i = 0 To maxvar - 1
            gr_data(i + 1, 0) = vdata(i).sname
            gr_data(0, i + 1) = vdata(i).sname
        Next i
        gr_data(0, maxvar + 1) = "種類"
        gr_data(0, maxvar + 2) = "順番"
        gr_data(0, maxvar + 3) = "Left"
        gr_data(0, maxvar + 4) = "Top"
        gr_data(0, maxvar + 5) = "Width"
        gr_data(0, maxvar + 6) = "Height"
        gr_data(0, maxvar + 7) = "Value"

        ' The triple loop looks, for every box pair, for a live bone from i to j; the work grows
        ' with the cube of the box count.
        For i = 0 To maxvar - 1
            For j = 0 To maxvar - 1
                For k = 0 To maxvar - 1
                    If adata(k).start = i And adata(k).dest = j And Val(adata(k).value) >= 0 Then
                        If adata(k).mode >= 21 Or adata(k).mode <= 39 Then
                            ' Bone record as "name;mode;index;start;dest;value"; set_pgdata splits
                            ' it on the first five semicolons, so the value part may itself
                            ' contain semicolons.
                            gr_data(i + 1, j + 1) = adata(k).sname & ";" & adata(k).mode & ";" & k & ";" & adata(k).start & ";" & adata(k).dest & ";" & adata(k).value
                            ' Modes 21, 23 and 31 are also written to the mirrored cell, so the
                            ' record appears at both (i, j) and (j, i).
                            If adata(k).mode = 21 Or adata(k).mode = 23 Or adata(k).mode = 31 Then
                                gr_data(j + 1, i + 1) = adata(k).sname & ";" & adata(k).mode & ";" & k & ";" & adata(k).start & ";" & adata(k).dest & ";" & adata(k).value
                            End If
                        End If
                    End If
                Next
            Next
            gr_data(i + 1, maxvar + 1) = Format(vdata(i).mode, "0.")
            ' The order column carries the box's index, so set_pgdata puts each row back into the
            ' same vdata slot.
            gr_data(i + 1, maxvar + 2) = Format(i, "")
            gr_data(i + 1, maxvar + 3) = Format(vdata(i).left, "0.")
            gr_data(i + 1, maxvar + 4) = Format(vdata(i).top, "0.")
            gr_data(i + 1, maxvar + 5) = Format(vdata(i).width, "0.")
            gr_data(i + 1, maxvar + 6) = Format(vdata(i).height, "0.")
            gr_data(i + 1, maxvar + 7) = vdata(i).value
        Next i
L0:
    End Sub

    ''' <summary>
    ''' Rebuilds vdata and adata from gr_data, the inverse of set_gdata. Returns 0 on success, or 1
    ''' with g_message set if anything fails while parsing. The grid must already have the layout
    ''' set_gdata writes, with rows = gr_rownumber.
    ''' </summary>
    Public Function set_pgdata() As Integer
        On Error GoTo L0
        Dim i, j, index As Integer
        Dim wstr As String
        Dim warrow As ArrowData
        Dim wno As Integer
        ' Clears all bones first; only bones found in the grid cells come back to life.
        For i = 0 To 99
            adata(i).value = Format(-1)
        Next
        maxarrow = 0
        ' maxvar is taken from the row count before the loop because the column offsets below are
        ' computed from it.
        maxvar = gr_rownumber
        For i = 0 To gr_rownumber - 1
            vdata(Val(gr_data(i + 1, maxvar + 2))).sname = gr_data(i + 1, 0)
            vdata(Val(gr_data(i + 1, maxvar + 2))).mode = Val(gr_data(i + 1, maxvar + 1))
            vdata(Val(gr_data(i + 1, maxvar + 2))).left = Val(gr_data(i + 1, maxvar + 3))
            vdata(Val(gr_data(i + 1, maxvar + 2))).top = Val(gr_data(i + 1, maxvar + 4))
            vdata(Val(gr_data(i + 1, maxvar + 2))).width = Val(gr_data(i + 1, maxvar + 5))
            vdata(Val(gr_data(i + 1, maxvar + 2))).height = Val(gr_data(i + 1, maxvar + 6))
            vdata(Val(gr_data(i + 1, maxvar + 2))).value = gr_data(i + 1, maxvar + 7)
        Next
        For i = 1 To gr_rownumber
            For j = 1 To gr_rownumber
                If gr_data(i, j) <> "" Then
                    wstr = gr_data(i, j)
                    ' Each step cuts off one field at the next ";". For example, "A;45;3;3;1;2"
                    ' gives sname A, mode 45, index 3, start 3, dest 1 and value "2".
                    index = InStr(1, wstr, ";")
                    warrow.sname = SLeft(wstr, index - 1)
                    wstr = SRight(wstr, Len(wstr) - index)
                    index = InStr(1, wstr, ";")
                    warrow.mode = Val(SLeft(wstr, index - 1))
                    wstr = SRight(wstr, Len(wstr) - index)
                    index = InStr(1, wstr, ";")
                    wno = Val(SLeft(wstr, index - 1))
                    wstr = SRight(wstr, Len(wstr) - index)
                    index = InStr(1, wstr, ";")
                    warrow.start = Val(SLeft(wstr, index - 1))
                    wstr = SRight(wstr, Len(wstr) - index)
                    index = InStr(1, wstr, ";")
                    warrow.dest = Val(SLeft(wstr, index - 1))
                    wstr = SRight(wstr, Len(wstr) - index)
                    warrow.value = wstr

                    ' The bone goes back to its own index, so mirrored cells that repeat a record
                    ' only rewrite the same slot.
                    adata(wno).sname = warrow.sname
                    adata(wno).mode = warrow.mode
                    adata(wno).start = warrow.start
                    adata(wno).dest = warrow.dest
                    adata(wno).value = warrow.value
                    If maxarrow < wno Then
                        maxarrow = wno
                    End If
                End If
            Next
        Next
        ' maxarrow becomes the highest bone index plus one, the bound pctGraph_Paint loops to;
        ' with no bone cells it ends at 1.
        maxarrow = maxarrow + 1
        Me.Refresh()
        Return 0
L0:
        g_message = "データの出力処理に問題があります。(set_pgdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Commits the open text editor on any click on the picture. The text is split on line breaks
    ''' and the lines are joined with ";". The box is resized to the widest line plus 6 and to one
    ''' font height per line plus 6, and stays centred on its old centre. Clicks while no editor is
    ''' open are ignored here.
    ''' </summary>
    Private Sub mclick()
        If seditmode = 1 Then
            Dim i As Integer
            Dim cx, cy As Integer
            ' The centre is taken before the size changes so the resized box can be placed back
            ' around it.
            cx = vdata(citem).left + vdata(citem).width / 2
            cy = vdata(citem).top + vdata(citem).height / 2
            Dim width, wwidth As Integer
            width = 0
            Dim index As Integer
            ' set_line fills sfact; the loop below must read the pieces before anything else calls
            ' set_line.
            index = set_line(txtInput.Text, g_crlf)
            Dim str As String
            str = ""
            For i = 0 To index - 1
                If i = 0 Then
                    str = str & sfact(i)
                    width = gtextwidth(sfact(i), 9)
                Else
                    str = str & ";" & sfact(i)
                    wwidth = gtextwidth(sfact(i), 9)
                    If width < wwidth Then
                        width = wwidth
                    End If
                End If
            Next
            vdata(citem).sname = str
            vdata(citem).width = width + 6
            vdata(citem).height = myfont.Height * index + 6
            vdata(citem).left = cx - vdata(citem).width / 2
            vdata(citem).top = cy - vdata(citem).height / 2
            txtInput.Enabled = False
            txtInput.Visible = False
            seditmode = 0
            ' Returns to the select tool after an edit.
            gselect = 0
            Me.Refresh()
        Else
        End If
    End Sub

    Private Sub pctGraph_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseClick
        mclick()
    End Sub

    ''' <summary>
    ''' Double-click on a box opens txtInput over it with the box's text, one line per ";" piece.
    ''' seditmode = 1 is set after the double-click's own clicks, so the next single click commits
    ''' through mclick.
    ''' </summary>
    Private Sub mdclick(ByVal x As Integer, ByVal y As Integer)
        selmode = 0
        resetselect()
        Dim id As Integer
        id = chkvar(x, y)
        If id >= 0 Then
            citem = id
            changevarstr(id)
            txtInput.Focus()
            seditmode = 1
        End If

    End Sub

    Private Sub pctGraph_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseDoubleClick
        Dim x, y As Integer
        x = e.X
        y = e.Y
        mdclick(x, y)
    End Sub

    ''' <summary>
    ''' Centres txtInput on the box and loads its ";"-separated lines as text lines. schange = 0
    ''' marks a box edit, as opposed to a bone edit.
    ''' </summary>
    Private Sub changevarstr(ByVal no As Integer)
        Dim index As Integer
        Dim i As Integer
        Dim wstr As String
        schange = 0 'arrow or variable
        changeno = no
        txtInput.Left = vdata(no).left + vdata(no).width / 2 - txtInput.Width / 2
        txtInput.Top = vdata(no).top + vdata(no).height / 2 - txtInput.Height / 2
        ' set_line fills sfact with the box's lines, which the loop rejoins with CRLF for the
        ' multi-line text box.
        index = set_line(vdata(no).sname, ";")
        wstr = ""
        For i = 0 To index - 1
            If i = 0 Then
                wstr = wstr & sfact(i)
            Else
                wstr = wstr & vbCrLf & sfact(i)
            End If
        Next
        txtInput.Enabled = True
        txtInput.Visible = True
        txtInput.Text = wstr
    End Sub

    ''' <summary>
    ''' Shows txtInput near the midpoint between the two box centres of bone no. It goes 2 pixels
    ''' right and below when the centre-to-centre slope is zero or negative, and 14 pixels above
    ''' when positive, which keeps it off the line.
    ''' </summary>
    Private Sub changearrowstr(ByVal no As Integer)
        On Error GoTo L0
        schange = 1 'arrow or variable
        changeno = no
        Dim sx1, sy1, sx2, sy2, slope, ox, oy, wl, wt As Single
        Dim angle As Double
        Dim direction As Integer
        Dim pi As Double = 3.14159265358979
        sx1 = vdata(adata(no).start).left + vdata(adata(no).start).width / 2
        sy1 = vdata(adata(no).start).top + vdata(adata(no).start).height / 2
        sx2 = vdata(adata(no).dest).left + vdata(adata(no).dest).width / 2
        sy2 = vdata(adata(no).dest).top + vdata(adata(no).dest).height / 2
        slope = (sy2 - sy1) / (sx2 - sx1)
        If sx1 = sx2 Then
            If sy1 < sy2 Then
                direction = 0
            Else
                direction = 1
            End If
            angle = pi / 2 + pi * direction
        Else
            If sx1 < sx2 Then
                direction = 0
            Else
                direction = 1
            End If
            angle = Math.Atan(slope) + pi * direction
        End If
        ox = (sx1 + sx2) / 2
        oy = (sy1 + sy2) / 2
        If slope <= 0 Then
            wl = ox + 2
            wt = oy + 2
        Else
            wl = ox + 2
            wt = oy - 14
        End If
        txtInput.Left = wl
        txtInput.Top = wt
        txtInput.Enabled = True
        txtInput.Visible = True
L0:
    End Sub

    ''' <summary>
    ''' Starts a gesture on mouse-down. On a box, with the select or add tools, it chooses a single
    ''' drag (movemode 1) or a group drag (movemode 2) and records the grab offset. With the link
    ''' tool it records the start box. On empty space it starts a rubber band (select tool) or
    ''' cancels the link start (link tool).
    ''' </summary>
    Private Sub mdown(ByVal x As Integer, ByVal y As Integer)
        On Error GoTo L0
        If seditmode = 1 Then
            Exit Sub
        End If
        dpointx = x
        dpointy = y
        movemode = 0
        Dim id As Integer
        id = chkvar(x, y)
        If id >= 0 Then
            ' Tools 41 and 42 also allow dragging, so pressing on a box while adding moves it
            ' instead; mup adds a box only when movemode stays 0.
            If gselect = 0 Or gselect = 41 Or gselect = 42 Then
                ' Pressing an unselected box drags only that box; pressing a box already in the
                ' selection moves the whole selection.
                If vselect(id) = 0 Then
                    ' Outside multi-select mode the old selection is dropped first. In
                    ' multi-select mode a single drag starts only when nothing is selected yet;
                    ' otherwise the press does nothing.
                    If mselmode = 0 Then
                        resetselect()
                        movemode = 1
                    Else
                        Dim i, flag As Integer
                        flag = 0
                        For i = 0 To maxvar - 1
                            If vselect(i) = 1 Then
                                flag = 1
                                Exit For
                            End If
                        Next
                        If flag = 0 Then
                            movemode = 1
                        Else
                            movemode = 0
                        End If
                    End If
                Else
                    movemode = 2
                End If
                citem = id
                pdx = x - vdata(id).left
                pdy = y - vdata(id).top
            ElseIf gselect = 45 Then
                resetselect()
                citem = id
            End If
        Else
            If gselect = 0 Then
                resetselect()
                ' Repaints at once so the old red selection disappears before the rubber band is
                ' drawn.
                Me.Refresh()
                selmode = 1
            ElseIf gselect = 45 Then
                ' -1 tells mup there is no start box, so releasing over a box creates no bone.
                citem = -1
            End If

        End If
L0:
    End Sub

    Private Sub pctGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseDown
        Dim x, y As Integer
        x = e.X
        y = e.Y
        mdown(x, y)
    End Sub

    ''' <summary>
    ''' Tracks the mouse for the gesture mdown started: drags one box, drags the selection, or
    ''' stretches the rubber band, and repaints after each step.
    ''' </summary>
    Private Sub mmove(ByVal x As Integer, ByVal y As Integer)
        On Error GoTo L0
        If seditmode = 1 Then
            Exit Sub
        End If

        If movemode = 1 Then
            ' Clamps the box inside the picture, with its left edge between 0 and Width - width -
            ' 1. For example, with Width 800, box width 60 and pdx 10: x 5 gives left 0, x 760
            ' gives left 739, and x 300 gives left 290.
            If x <= pdx Then
                vdata(citem).left = 0
            ElseIf x >= pctGraph.Width - vdata(citem).width + pdx - 1 Then
                vdata(citem).left = pctGraph.Width - vdata(citem).width - 1
            Else
                vdata(citem).left = x - pdx
            End If
            If y <= pdy Then
                vdata(citem).top = 0
            ElseIf y >= pctGraph.Height - vdata(citem).height + pdy - 1 Then
                vdata(citem).top = pctGraph.Height - vdata(citem).height - 1
            Else
                vdata(citem).top = y - pdy
            End If
            Me.Refresh()
        ElseIf movemode = 2 Then
            ' For a group drag, the bounding box of all selected boxes is found first so the whole
            ' group can be clamped as one block.
            Dim i, lt, tp, rt, bt, v1x, v1y, wx1, wy1, wx2, wy2, wx3, wy3 As Integer
            lt = 1000000
            tp = 1000000
            rt = 0
            bt = 0
            For i = 0 To maxvar - 1
                If vselect(i) = 1 Then
                    If vdata(i).left < lt Then
                        lt = vdata(i).left
                    End If
                    If vdata(i).top < tp Then
                        tp = vdata(i).top
                    End If
                    If vdata(i).left + vdata(i).width > rt Then
                        rt = vdata(i).left + vdata(i).width
                    End If
                    If vdata(i).top + vdata(i).height > bt Then
                        bt = vdata(i).top + vdata(i).height
                    End If
                End If
            Next
            v1x = vdata(citem).left
            v1y = vdata(citem).top
            ' wx1/wy1 are the gaps from the grabbed box back to the group's left and top edges;
            ' wx2/wy2 reach from it to the group's right and bottom edges.
            wx1 = v1x - lt
            wy1 = v1y - tp
            wx2 = rt - v1x
            wy2 = bt - v1y
            For i = 0 To maxvar - 1
                If vselect(i) = 1 Then
                    ' wx3/wy3 keep each box's offset from the grabbed box, so the group keeps its
                    ' shape while its bounding box is held inside the picture.
                    wx3 = vdata(i).left - v1x
                    wy3 = vdata(i).top - v1y
                    If x <= wx1 + pdx Then
                        vdata(i).left = wx1 + wx3
                    ElseIf x >= pctGraph.Width - wx2 + pdx - 1 Then
                        vdata(i).left = pctGraph.Width - wx2 + wx3 - 1
                    Else
                        vdata(i).left = x + wx3 - pdx
                    End If
                    If y <= wy1 + pdy Then
                        vdata(i).top = wy1 + wy3
                    ElseIf y >= pctGraph.Height - wy2 + pdy - 1 Then
                        vdata(i).top = pctGraph.Height - wy2 + wy3 - 1
                    Else
                        vdata(i).top = y + wy3 - pdy
                    End If
                End If
            Next
            Me.Refresh()
        ElseIf selmode = 1 Then
            ' Normalises the rectangle so width and height stay non-negative whichever way the
            ' mouse is dragged from the down point.
            If x >= dpointx Then
                selrect.left = dpointx
                selrect.width = x - dpointx
            Else
                selrect.left = x
                selrect.width = dpointx - x
            End If
            If y >= dpointy Then
                selrect.top = dpointy
                selrect.height = y - dpointy
            Else
                selrect.top = y
                selrect.height = dpointy - y
            End If
            Me.Refresh()
        End If

L0:
    End Sub


    Private Sub pctGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseMove
        Dim x, y As Integer
        x = e.X
        y = e.Y
        mmove(x, y)

    End Sub

    ''' <summary>
    ''' Clears every selection flag and the rubber band and leaves selection mode; called before
    ''' most gestures and tool changes.
    ''' </summary>
    Private Sub resetselect()
        Dim i As Integer
        For i = 0 To maxvar - 1
            vselect(i) = 0
        Next
        selrect.left = 0
        selrect.width = 0
        selrect.top = 0
        selrect.height = 0
        selmode = 0
    End Sub


    ''' <summary>
    ''' Selects exactly the boxes lying wholly inside the rubber band, clearing all others, and
    ''' returns how many were selected.
    ''' </summary>
    Private Function chkselect() As Integer
        Dim count, i, wl, wr, wt, wb, l, r, t, b As Integer
        wl = selrect.left
        wr = selrect.left + selrect.width
        wt = selrect.top
        wb = selrect.top + selrect.height
        count = 0
        For i = 0 To maxvar - 1
            vselect(i) = 0
            l = vdata(i).left
            r = vdata(i).left + vdata(i).width
            t = vdata(i).top
            b = vdata(i).top + vdata(i).height
            If wl <= l And wr >= r And wt <= t And wb >= b Then
                vselect(i) = 1
                count = count + 1
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Returns -1 regardless of its arguments.
    ''' </summary>
    Private Function prevarrow(ByVal start As Integer, ByVal dest As Integer) As Integer
        Dim val As Integer
        val = -1
        Return val
    End Function

    ''' <summary>
    ''' True when bone no is bone top or hangs, directly or further down, from bone top.
    ''' </summary>
    Private Function hangsbelow(ByVal no As Integer, ByVal top As Integer) As Boolean
        Dim i As Integer
        ' The walk is capped at maxvar + 1 steps, so a loop of dest links cannot run forever. Box
        ' 0 is tested before top, so box 0 never counts as hanging below anything, even when top
        ' is 0.
        For i = 0 To maxvar
            If no = 0 Then
                Return False
            End If
            If no = top Then
                Return True
            End If
            no = adata(no).dest
        Next
        Return False
    End Function

    ''' <summary>
    ''' Finishes a gesture on mouse-up according to gselect. It ends a rubber band, places a head or
    ''' factor box at the pointer, toggles highlighting, links two boxes, or deletes what is under
    ''' the pointer. It then clears movemode and repaints.
    ''' </summary>
    Private Sub mup(ByVal x As Integer, ByVal y As Integer)
        On Error GoTo L0
        If seditmode = 1 Then
            Exit Sub
        End If
        If gselect = 0 Then
            If selmode = 1 Then
                Dim count As Integer
                count = chkselect()
                ' An empty rubber band drops back to no selection; otherwise selmode 2 keeps the
                ' selection for the delete tool.
                If count = 0 Then
                    selmode = 0
                    resetselect()
                Else
                    selmode = 2
                End If
            End If

        ElseIf gselect = 41 Then
            ' The head box always takes slot 0 and expects maxvar to be 0 here; disabling its
            ' button keeps a second head from overwriting it.
            If movemode = 0 Then
                vdata(0).mode = 41
                vdata(0).sname = "目的"
                Dim index As Integer
                index = gtextwidth(vdata(0).sname, myfont.Size)
                vdata(0).width = index + 6
                vdata(0).height = myfont.Height + 6
                vdata(0).left = x - vdata(0).width / 2
                vdata(0).top = y - vdata(0).height / 2
                vdata(0).value = Format(0)

                maxvar = maxvar + 1
                resetselect()
                ' The head's own entry links box 0 to itself with level 0, giving chkposition the
                ' spine and the root of every level count.
                adata(0).mode = 45
                adata(0).start = 0
                adata(0).dest = 0
                adata(0).value = Format(0)
                cmdSel1.Enabled = False
                cmdSel2.Enabled = True
                maxarrow = maxvar
                ' After the head is placed the tool switches to adding factors.
                gselect = 42
            End If
        ElseIf gselect = 42 Then
            If movemode = 0 Then
                ' A new factor starts unlinked: its bone slot keeps value -1 until the link tool
                ' gives it a level.
                vdata(maxvar).mode = 42
                vdata(maxvar).sname = newname("要因")
                Dim index As Integer
                index = gtextwidth(vdata(maxvar).sname, myfont.Size)
                vdata(maxvar).width = index + 6
                vdata(maxvar).height = myfont.Height + 6
                vdata(maxvar).left = x - vdata(maxvar).width / 2
                vdata(maxvar).top = y - vdata(maxvar).height / 2
                vdata(maxvar).value = Format(0)
                maxvar = maxvar + 1
                ' maxarrow follows maxvar so pctGraph_Paint visits every slot that could hold a
                ' bone.
                maxarrow = maxvar
            End If
        ElseIf gselect = 43 Then
            Dim index As Integer
            index = chkvar(x, y)
            If index >= 0 Then
                ' Toggles a factor between plain (42) and highlighted (43); the head box is left
                ' alone.
                If vdata(index).mode = 42 Then
                    vdata(index).mode = 43
                ElseIf vdata(index).mode = 43 Then
                    vdata(index).mode = 42
                End If
            End If
        ElseIf gselect = 45 Then
            Dim index As Integer
            index = chkarrow2(x, y)
            ' The start box is citem, taken at mouse-down. A box cannot link to its own bone or
            ' to a bone hanging below it.
            If index >= 0 AndAlso citem >= 0 AndAlso index <> citem AndAlso Not hangsbelow(index, citem) Then
                adata(citem).mode = 45
                adata(citem).start = citem
                adata(citem).dest = index
                ' The new bone's level is the target's level plus one, and the box keeps a copy of
                ' it. For example, a target at level 1 gives level 2, which chkposition draws
                ' horizontally.
                adata(citem).value = Format(Val(adata(index).value) + 1)
                vdata(citem).value = Format(Val(adata(index).value) + 1)
            End If
        ElseIf gselect = 91 Then
            Dim index As Integer
            index = chkvar(x, y)
            ' A box under the pointer is deleted first; only if none is there is a bone near the
            ' pointer removed.
            If index >= 0 Then
                delvar2(index)
            Else
                index = chkarrow2(x, y)
                If index >= 0 Then
                    delarrow2(index)
                End If
            End If
        End If
        movemode = 0
        Me.Refresh()
L0:
    End Sub

    Private Sub pctGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseUp
        Dim x, y As Integer
        x = e.X
        y = e.Y
        mup(x, y)
    End Sub

    ''' <summary>
    ''' Returns the index of the box containing (x, y), edges included, or -1. The search runs from
    ''' the last box down, so where boxes overlap the one painted last, on top, wins.
    ''' </summary>
    Private Function chkvar(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim i As Integer
        chkvar = -1
        For i = maxvar - 1 To 0 Step -1
            If x >= vdata(i).left And x <= vdata(i).left + vdata(i).width And y >= vdata(i).top And y <= vdata(i).top + vdata(i).height Then
                chkvar = i
                Exit For
            End If
        Next
    End Function


    ''' <summary>
    ''' Larger of the two values; on a tie x is returned.
    ''' </summary>
    Private Function dmax(ByVal x As Single, ByVal y As Single) As Single
        If x >= y Then
            Return x
        Else
            Return y
        End If
    End Function
    ''' <summary>
    ''' Smaller of the two values.
    ''' </summary>
    Private Function dmin(ByVal x As Single, ByVal y As Single) As Single
        If x >= y Then
            Return y
        Else
            Return x
        End If

    End Function

    ''' <summary>
    ''' Returns the first live bone within 5 pixels of (x, y), or -1. dist is the squared
    ''' perpendicular distance to the infinite line through the bone's ends. The bounding-box test,
    ''' widened by 5, keeps hits from landing beyond the ends.
    ''' </summary>
    Private Function chkarrow2(ByVal x As Integer, ByVal y As Integer) As Integer
        On Error GoTo L0
        Dim i As Integer
        Dim varx, vary, varx1, vary1, varx2, vary2 As Single
        Dim dist As Single
        varx = x
        vary = y
        chkarrow2 = -1
        For i = 0 To maxvar - 1
            If Val(adata(i).value) < 0 Then
                Continue For
            End If
            chkposition(i, varx1, vary1, varx2, vary2)
            dist = ((vary1 - vary2) * varx - (varx1 - varx2) * vary + (varx1 * vary2 - varx2 * vary1)) ^ 2 / ((varx1 - varx2) ^ 2 + (vary1 - vary2) ^ 2)
            If dist ^ 0.5 <= 5 And varx >= dmin(varx1, varx2) - 5 And varx <= dmax(varx1, varx2) + 5 And vary >= dmin(vary1, vary2) - 5 And vary <= dmax(vary1, vary2) + 5 Then
                chkarrow2 = i
                Exit For
            End If
        Next
L0:
    End Function

    ''' <summary>
    ''' Computes the ends of bone vno. Box 0 gets the spine from x = 20 to the head's left edge at
    ''' its vertical centre. Odd levels slant from the box centre to the parent's line. Even levels
    ''' run horizontally from the box centre to the parent's slanted line. The parent's ends come
    ''' from a recursive call, so the recursion follows the dest chain up to box 0.
    ''' </summary>
    Private Sub chkposition(ByVal vno As Integer, ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, _
                    ByRef y2 As Single)
        On Error GoTo L0
        'x1,y1=startposition ,x2,y2=destposition 
        Dim lslope As Double
        Dim sx, sy, dx, dy As Single
        If vno = 0 Then ' デフォルトの出力
            x1 = 20
            y1 = vdata(0).top + vdata(0).height / 2
            x2 = vdata(0).left
            y2 = y1
        ElseIf Val(vdata(vno).value) Mod 2 = 1 Then
            x1 = vdata(vno).left + vdata(vno).width / 2
            y1 = vdata(vno).top + vdata(vno).height / 2
            chkposition(adata(vno).dest, sx, sy, dx, dy)
            'y1, x1はstartの中心
            If y1 <= sy Then
                If sx <= dx Then
                    lslope = slope
                Else
                    lslope = -slope
                End If
            Else
                If sx <= dx Then
                    lslope = -slope
                Else
                    lslope = slope
                End If
            End If
            ' Moves along the slanted bone until it meets the parent's y. For example, with slope
            ' 2, centre (100, 50) and parent y 200 going right: x2 = (200 - 50) / 2 + 100 = 175.
            x2 = 1 / lslope * (sy - y1) + x1
            y2 = sy
        ElseIf Val(vdata(vno).value) Mod 2 = 0 Then
            x1 = vdata(vno).left + vdata(vno).width / 2
            y1 = vdata(vno).top + vdata(vno).height / 2
            chkposition(adata(vno).dest, sx, sy, dx, dy)
            ' Interpolates the parent's line at the box's y. For example, with the parent from
            ' (100, 50) to (175, 200) and a box centre y of 120: x2 = 75 / 150 * 70 + 100 = 135.
            x2 = (dx - sx) / (dy - sy) * (y1 - sy) + sx
            y2 = y1
        End If
L0:
    End Sub

    ''' <summary>
    ''' Deletes box no and everything hanging from it, then closes the gap in vdata, vselect and
    ''' adata. Every start and dest above no is lowered by one. For example, deleting box 3 of 6
    ''' moves boxes 4 and 5 to 3 and 4, and a dest of 5 becomes 4. Box 0 cannot be deleted.
    ''' </summary>
    Private Sub delvar2(ByVal no As Integer)
        On Error GoTo L0
        If no = 0 Then
            Exit Sub
        End If
        ' Clearing the bones first also clears bones hanging below this box, so no live bone is
        ' left pointing at the removed slot.
        delarrow2(no)
        Dim i As Integer
        ' Bones at indices below no are not shifted but may point past no, so their dest is
        ' lowered here.
        For i = 1 To no - 1
            If Val(adata(i).value) >= 1 And adata(i).dest > no Then
                adata(i).dest = adata(i).dest - 1
            End If
        Next
        For i = no To maxvar - 2
            vdata(i) = vdata(i + 1)
            vselect(i) = vselect(i + 1)
            adata(i) = adata(i + 1)
            If Val(adata(i).value) >= 1 And adata(i).start > no Then
                adata(i).start = adata(i).start - 1
            End If
            If Val(adata(i).value) >= 1 And adata(i).dest > no Then
                adata(i).dest = adata(i).dest - 1
            End If

        Next

        ' The last slot is now a duplicate; it is cleared before the count shrinks.
        vselect(maxvar - 1) = 0
        adata(maxvar - 1).value = Format(-1)
        maxvar = maxvar - 1
        maxarrow = maxvar
L0:
    End Sub

    ''' <summary>
    ''' Marks bone no as gone and, recursively, every bone whose dest is box no, so whole sub-bones
    ''' disappear together. Bone 0, the spine, is never removed.
    ''' </summary>
    Private Sub delarrow2(ByVal no As Integer)
        Dim i As Integer
        On Error GoTo L0
        If no = 0 Then
            Exit Sub
        End If

        adata(no).value = Format(-1)
        For i = 1 To maxvar - 1
            If adata(i).dest = no Then
                delarrow2(i)
            End If
        Next
L0:
    End Sub

    ''' <summary>
    ''' Draws bone no from the ends chkposition gives, with an arrowhead at the dest end made of two
    ''' 5-pixel strokes at 150 degrees either side of the line's direction.
    ''' </summary>
    Private Sub drawarrow2(ByVal no As Integer)
        On Error GoTo L0
        Dim mye As Integer
        mye = adata(no).mode
        Dim slope As Single
        Dim theta As Double
        Dim x1, y1, x2a, y2a, x2b, y2b As Single
        Dim sx, sy, dx, dy As Single
        Dim direction As Integer
        Dim pi As Double = 3.14159265358979
        If Val(adata(no).value) >= 0 Then
            chkposition(no, sx, sy, dx, dy)
            gimage.DrawLine(mypen, sx, sy, dx, dy)
            slope = (dy - sy) / (dx - sx)


            ' theta is the direction of travel from start to dest. Atan covers only -90 to 90
            ' degrees, so pi is added when the line runs leftward. Vertical lines get 90 degrees
            ' going down and 270 going up, since screen y grows downward.
            If sx = dx Then

                If sy < dy Then
                    direction = 0
                Else
                    direction = 1
                End If
                theta = pi / 2 + pi * direction
            Else
                If sx < dx Then
                    direction = 0
                Else
                    direction = 1
                End If
                theta = Math.Atan(slope) + pi * direction
            End If

            x1 = dx
            y1 = dy
            x2a = 5 * Math.Cos(theta - pi * 5 / 6) + x1
            y2a = 5 * Math.Sin(theta - pi * 5 / 6) + y1

            x2b = 5 * Math.Cos(theta + pi * 5 / 6) + x1
            y2b = 5 * Math.Sin(theta + pi * 5 / 6) + y1
            gimage.DrawLine(mypen, x1, y1, x2a, y2a)
            gimage.DrawLine(mypen, x1, y1, x2b, y2b)
        End If
L0:
    End Sub

    ''' <summary>
    ''' Draws one box: a yellow fill for mode 43 and white for the others, a red outline and text
    ''' when selected, and one text line per ";" piece. Lines are spaced a font height apart and
    ''' inset 3 pixels, matching the +6 added to box sizes.
    ''' </summary>
    Private Sub drawvar(ByVal no As Integer)
        On Error GoTo L0
        If vdata(no).mode >= 41 And vdata(no).mode <= 43 Then
            mypen.Color = Color.Black
            If vdata(no).mode = 43 Then
                mybrush.Color = Color.Yellow
            Else
                mybrush.Color = Color.White
            End If
            gimage.FillRectangle(mybrush, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
            If vselect(no) = 1 Then
                mypen.Color = Color.Red
                mysbrush.Color = Color.Red
            Else
                mypen.Color = Color.Black
                mysbrush.Color = Color.Black
            End If
            gimage.DrawRectangle(mypen, vdata(no).left, vdata(no).top, vdata(no).width, vdata(no).height)
            Dim i, length As Integer
            Dim xposition, yposition As Single
            Dim printstring As String
            length = set_line(vdata(no).sname, ";")
            For i = 0 To length - 1
                xposition = vdata(no).left + 3
                yposition = vdata(no).top + i * myfont.Height + 3
                printstring = sfact(i)
                gimage.DrawString(printstring, myfont, mysbrush, xposition, yposition)
            Next
        End If
        ' Puts the shared pen and brush back to black so later drawing starts from a known colour.
        mypen.Color = Color.Black
        mysbrush.Color = Color.Black
L0:
    End Sub

    ''' <summary>
    ''' The rubber band is drawn only while it is being dragged; after mouse-up the selected boxes
    ''' show in red instead.
    ''' </summary>
    Private Sub drawselect()
        If selmode = 1 Then
            mypen.Color = Color.Red
            gimage.DrawRectangle(mypen, selrect.left, selrect.top, selrect.width, selrect.height)
            mypen.Color = Color.Black
        End If
    End Sub



    ''' <summary>
    ''' Repaints the whole diagram. Bones are drawn before boxes so boxes cover the line ends, and
    ''' the rubber band goes on top. When copymode is 1 the drawing goes into a new bitmap kept as
    ''' pctGraph.Image, and its Graphics is disposed at the end, including after an error.
    ''' </summary>
    Private Sub pctGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctGraph.Paint
        On Error GoTo L0
        Dim i As Integer
        Dim bgraph As Graphics = Nothing
        gimage = e.Graphics

        gimage.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        If copymode = 1 Then
            ' The previous image is disposed only after the new one is assigned, so the picture
            ' box never holds a disposed image.
            Dim bbmp As New Bitmap(pctGraph.Width, pctGraph.Height)
            Dim oldimage As Image = pctGraph.Image
            pctGraph.Image = bbmp
            If oldimage IsNot Nothing Then
                oldimage.Dispose()
            End If

            gimage = Graphics.FromImage(pctGraph.Image)
            bgraph = gimage
            gimage.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            copymode = 0
        End If

        Dim myb As Brush
        myb = New SolidBrush(Color.White)
        gimage.FillRectangle(myb, 0, 0, pctGraph.Width, pctGraph.Height)
        myb.Dispose()
        For i = 0 To maxarrow - 1
            drawarrow2(i)
        Next
        For i = 0 To maxvar - 1
            drawvar(i)
        Next
        drawselect()
L0:
        If bgraph IsNot Nothing Then
            bgraph.Dispose()
        End If
    End Sub

#Region "Touroku"


    ''' <summary>
    ''' Deletes every selected box, but only while a finished rubber-band selection exists. The loop
    ''' runs from the highest index down so that the shifting in delvar2 does not move boxes not yet
    ''' visited.
    ''' </summary>
    Private Sub delselectvar()
        Dim myno As Integer
        If selmode = 2 Then
            For myno = maxvar - 1 To 0 Step -1
                If vselect(myno) = 1 Then
                    delvar2(myno)
                End If
            Next
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Each tool button loads its code from selvalue and clears the selection through pressbutton,
    ''' so set_button decides what each button does.
    ''' </summary>
    Private Sub cmdGSelect0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel0.Click
        gselect = selvalue(0)
        pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdGSelect1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel1.Click
        gselect = selvalue(1)
        pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdGSelect2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel2.Click
        gselect = selvalue(2)
        pressbutton()
        Me.Refresh()
    End Sub


    Private Sub cmdGSelect3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel3.Click
        gselect = selvalue(3)
        pressbutton()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Only when selvalue(4) is 51 does this button toggle multi-select. Turning it on disables
    ''' buttons 0 to 3 and stays in select mode; turning it off re-enables them and acts as a press
    ''' on button 0.
    ''' </summary>
    Private Sub cmdGSelect4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel4.Click
        gselect = selvalue(4)
        pressbutton()

        If gselect = 51 Then
            If mselmode = 0 Then
                cmdSel4.Text = "MSel/ON"
                mselmode = 1
                cmdSel0.Enabled = False
                cmdSel1.Enabled = False
                cmdSel2.Enabled = False
                cmdSel3.Enabled = False
                gselect = 0
            Else
                cmdSel4.Text = "MSel/OFF"
                mselmode = 0
                cmdSel0.Enabled = True
                cmdSel1.Enabled = True
                cmdSel2.Enabled = True
                cmdSel3.Enabled = True
                cmdGSelect0_Click(sender, e)
            End If
        End If
        Me.Refresh()
    End Sub

    Private Sub cmdGSelect5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel5.Click
        gselect = selvalue(5)
        pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdSel6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel6.Click
        gselect = selvalue(6)
        pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdSel7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel7.Click
        gselect = selvalue(7)
        pressbutton()
        Me.Refresh()
    End Sub

    Private Sub cmdSel8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel8.Click
        gselect = selvalue(8)
        pressbutton()
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Choosing the delete tool removes the current selection at once. Every tool change then
    ''' clears the selection.
    ''' </summary>
    Private Sub pressbutton()
        If gselect = 91 Then
            delselectvar()
        End If
        resetselect()
    End Sub
#Region "file"
    ''' <summary>
    ''' Shows the page setup dialog with margins rescaled: each margin m becomes Int(m * 0.254 +
    ''' 0.2) * 10. For example, 100 becomes Int(25.6) * 10 = 250. On cancel the saved original
    ''' margins are put back.
    ''' </summary>
    Private Sub M_F_PSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_PSetup.Click
        Dim fback(3) As Double
        fback(0) = PageSetting.Margins.Left
        fback(1) = PageSetting.Margins.Right
        fback(2) = PageSetting.Margins.Top
        fback(3) = PageSetting.Margins.Bottom

        PageSetting.Margins.Left = Int(PageSetting.Margins.Left * 0.254 + 0.2) * 10
        PageSetting.Margins.Right = Int(PageSetting.Margins.Right * 0.254 + 0.2) * 10
        PageSetting.Margins.Top = Int(PageSetting.Margins.Top * 0.254 + 0.2) * 10
        PageSetting.Margins.Bottom = Int(PageSetting.Margins.Bottom * 0.254 + 0.2) * 10

        PageSetupDialog1.PageSettings = PageSetting
        If (PageSetupDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK) Then
            PageSetting.Margins.Left = CInt(fback(0))
            PageSetting.Margins.Right = CInt(fback(1))
            PageSetting.Margins.Top = CInt(fback(2))
            PageSetting.Margins.Bottom = CInt(fback(3))
        End If

    End Sub

    ''' <summary>
    ''' Prints PrintDocument1 with the stored page settings after the print dialog is confirmed; any
    ''' exception is shown in a message box.
    ''' </summary>
    Private Sub M_F_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Print.Click
        Try
            PrintDocument1.DefaultPageSettings = PageSetting
            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocument1.Print()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub M_F_eXit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_eXit.Click
        Me.Close()
    End Sub
#End Region

#Region "edit"
    ''' <summary>
    ''' Sets copymode and refreshes. The refresh repaints at once, so pctGraph.Image already holds
    ''' the freshly drawn bitmap when it goes to the clipboard.
    ''' </summary>
    Private Sub M_E_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Copy.Click
        copymode = 1
        Me.Refresh()
        Clipboard.SetDataObject(pctGraph.Image)
    End Sub

    ''' <summary>
    ''' Builds gr_data and shows a copy of it in a new result grid window, replacing any grid window
    ''' already open.
    ''' </summary>
    Private Sub M_E_Data_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Data.Click
        On Error GoTo L0
        Dim i, j As Integer

        Call set_gdata()

        g_resgridrow = maxvar
        g_resgridcol = maxvar + 7
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For i = 0 To g_resgridrow
            For j = 0 To g_resgridcol
                g_resgriddata(i, j) = gr_data(i, j)
            Next
        Next
        g_resgridcaption = "データ表示"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Exit Sub
L0:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub
#End Region

#Region "report"

    ''' <summary>
    ''' These report items only store a display flag and repaint.
    ''' </summary>
    Private Sub M_R_NParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_R_NParam.Click
        arrowmode = 1
        Me.Refresh()
    End Sub

#Region "analysis"

    ''' <summary>
    ''' These analysis items switch gr_buttonmode and rebuild the tool buttons through set_button.
    ''' </summary>
    Private Sub M_A_SEM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_A_SEM.Click
        gr_buttonmode = 1
        Call set_button()
        Call resetselect()
        Me.Refresh()
    End Sub

    Private Sub ＩＳＭIToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ＩＳＭIToolStripMenuItem.Click
        gr_buttonmode = 2
        Call set_button()
        Call resetselect()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads a file in the layout M_F_ASave writes. That is a "1,rows,cols" header, whose first
    ''' number must be 1, then rows and cols, then every cell with "&lt;\c&gt;" turned back into a
    ''' comma. It then rebuilds the diagram with set_pgdata. Any read error closes the file and
    ''' reports it.
    ''' </summary>
    Private Sub M_F_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Open.Click
        On Error GoTo L1
        Dim nrow As Integer, ncol As Integer, mode As Integer
        Dim i, j As Integer
        Dim bstr As String
        Dim resbstr As String
        Dim resnstr As String

        OpenFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            gr_selfilename = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        resbstr = ""
        resnstr = ""
        bstr = ""

        If gr_selfilename <> "" Then
            ' Keeps only the part after the last backslash as the display name.
            gr_fname = SRight(gr_selfilename, Len(gr_selfilename) - InStrRev(gr_selfilename, "\"))

            FileOpen(1, gr_selfilename, OpenMode.Input)

            Input(1, nrow)
            Input(1, ncol)
            Input(1, mode)
            If nrow <> 1 Then
                GoTo L1
            End If
            Input(1, gr_rownumber)
            Input(1, gr_colnumber)
            ReDim gr_data(gr_rownumber, gr_colnumber)
            For i = 0 To gr_rownumber
                For j = 0 To gr_colnumber
                    Input(1, bstr)

                    bstr = change_string(bstr, "<\c>", ",")
                    gr_data(i, j) = bstr
                Next
            Next

            ' Up to two trailing lines are read when present.
            If Not EOF(1) Then
                resbstr = LineInput(1)
            End If

            If Not EOF(1) Then
                resnstr = LineInput(1)
            End If

            FileClose(1)
            If set_pgdata() = 1 Then
                MsgBox(g_message, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If gr_selfilename = "" Then
                Me.Text = "グラフィック編集 New Data"
            Else
                Me.Text = "グラフィック編集 " & gr_fname
            End If

        End If
        Exit Sub
L1:
        FileClose(1)
        MsgBox(gr_selfilename & "を読めません", MsgBoxStyle.Exclamation)

    End Sub


    ''' <summary>
    ''' Overwrites the current file after confirmation; without a file name it asks the user to use
    ''' save-as instead. A name ending in a backslash is skipped, since it names a folder.
    ''' </summary>
    Private Sub M_F_ASave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_ASave.Click
        On Error GoTo L0
        Dim i, j As Integer
        Dim wstr As String
        Call set_gdata()
        If gr_selfilename = "" Then
            MsgBox("名前を付けて保存して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim MsgBoxRetValue As Integer
        MsgBoxRetValue = MsgBox("編集中のデータを上書き保存してよろしいですか？", MsgBoxStyle.OkCancel)
        If MsgBoxRetValue = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        If gr_selfilename <> "" And Mid(gr_selfilename, Len(gr_selfilename), 1) <> "\" Then


            FileOpen(1, gr_selfilename, OpenMode.Output)
            ' File layout: "1,rows,cols", then "rows,cols", then rows + 1 lines of cols + 1
            ' comma-separated cells with commas in them written as "<\c>", then gr_buttonmode and
            ' an empty line. M_F_Open reads it back in this order.
            PrintLine(1, Format(1, "") & "," & Format(gr_rownumber, "") & "," & Format(gr_colnumber, ""))
            PrintLine(1, Format(gr_rownumber, "") & "," & Format(gr_colnumber, ""))
            For i = 0 To gr_rownumber
                For j = 0 To gr_colnumber
                    wstr = gr_data(i, j)
                    ' Commas inside cells are escaped as "<\c>" because the cells themselves are
                    ' comma-separated.
                    wstr = change_string(wstr, ",", "<\c>")
                    If j = gr_colnumber Then
                        PrintLine(1, wstr)
                    Else
                        Print(1, wstr & ",")
                    End If
                Next
            Next
            PrintLine(1, Format(gr_buttonmode, ""))
            PrintLine(1, "")
            FileClose(1)
        End If
        Exit Sub
L0:
        FileClose(1)
        MsgBox(gr_selfilename & "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Asks for a file name and writes the same layout as M_F_ASave, then shows the file name in
    ''' the title.
    ''' </summary>
    Private Sub M_F_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Save.Click
        On Error GoTo L0
        Dim i, j As Integer
        Dim wstr As String
        Call set_gdata()
        SaveFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            gr_selfilename = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If

        If gr_selfilename <> "" Then
            gr_fname = SRight(gr_selfilename, Len(gr_selfilename) - InStrRev(gr_selfilename, "\"))

            FileOpen(1, gr_selfilename, OpenMode.Output)
            PrintLine(1, Format(1, "") & "," & Format(gr_rownumber, "") & "," & Format(gr_colnumber, ""))
            PrintLine(1, Format(gr_rownumber, "") & "," & Format(gr_colnumber, ""))
            For i = 0 To gr_rownumber
                For j = 0 To gr_colnumber
                    wstr = gr_data(i, j)
                    wstr = change_string(wstr, ",", "<\c>")
                    If j = gr_colnumber Then
                        PrintLine(1, wstr)
                    Else
                        Print(1, wstr & ",")
                    End If
                Next
            Next
            PrintLine(1, Format(gr_buttonmode, ""))
            PrintLine(1, "")
            FileClose(1)
            Me.Text = "グラフィック編集 " & gr_fname
        End If
        Exit Sub
L0:
        FileClose(1)
        MsgBox(gr_fname & "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Empties the diagram by zeroing the counts and clearing every bone. The vdata contents stay
    ''' but are ignored while maxvar is 0. The head-box button is enabled again.
    ''' </summary>
    Private Sub M_F_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_New.Click
        Dim i As Integer
        maxvar = 0
        maxarrow = 0
        For i = 0 To 99
            adata(i).value = Format(-1)
        Next
        cmdSel1.Enabled = True
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Sends the flattened diagram to the shared grid.
    ''' </summary>
    Private Sub M_E_toGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_toGrid.Click
        Call set_gdata()
        Call set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
    End Sub

    ''' <summary>
    ''' Loads the diagram from the current grid page. A square page is rejected because a diagram
    ''' grid always has 7 more columns than rows; for example, 5 boxes give 5 rows and 12 columns.
    ''' </summary>
    Private Sub M_E_fromGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_fromGrid.Click
        On Error GoTo L1
        Dim i, j As Integer
        Dim ifv As Integer

        g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"
        If g_rownumber(g_currentpage) = g_colnumber(g_currentpage) Then
            GoTo L1
        End If
        gr_rownumber = g_rownumber(g_currentpage)
        gr_colnumber = g_colnumber(g_currentpage)
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To gr_rownumber
            For j = 0 To gr_colnumber
                gr_data(i, j) = g_grid(g_currentpage, i, j)
            Next
        Next
        ifv = set_pgdata()
        If ifv = 1 Then
            GoTo L1
        End If
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' These items only store a display flag and repaint.
    ''' </summary>
    Private Sub M_R_VVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_R_VVar.Click
        varmode = 2
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Switches to button mode 0 and rebuilds the tool buttons.
    ''' </summary>
    Private Sub M_A_Default_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_A_Default.Click
        gr_buttonmode = 0
        Call set_button()
        Call resetselect()
        Me.Refresh()
    End Sub

    Private Sub M_R_RParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_R_RParam.Click
        arrowmode = 0
        Me.Refresh()
    End Sub

    Private Sub M_R_NVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_R_NVar.Click
        varmode = 1
        Me.Refresh()
    End Sub



    Private Sub M_R_VParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_R_VParam.Click
        arrowmode = 2
        Me.Refresh()
    End Sub

    Private Sub M_R_RVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_R_RVar.Click
        varmode = 0
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Switches to button mode 3 and rebuilds the tool buttons.
    ''' </summary>
    Private Sub M_A_AHP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_A_AHP.Click
        gr_buttonmode = 3
        Call set_button()
        Call resetselect()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Switches to button mode 4 and rebuilds the tool buttons.
    ''' </summary>
    Private Sub M_A_DTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_A_DTree.Click
        gr_buttonmode = 4
        Call set_button()
        Call resetselect()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Switches to button mode 5 and rebuilds the tool buttons.
    ''' </summary>
    Private Sub M_A_PART_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_A_PART.Click
        gr_buttonmode = 5
        Call set_button()
        Call resetselect()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Splits st on sdiv into sfact, skipping empty pieces, and returns the piece count. For
    ''' example, "a;;b" split on ";" gives "a" and "b" and returns 2. The divider may be longer than
    ''' one character, as with a line break; the loop stores at most 99 pieces and the remainder
    ''' adds one more.
    ''' </summary>
    Private Function set_line(ByVal st As String, ByVal sdiv As String) As Integer
        Dim no As Integer
        Dim index As Integer
        Dim wst As String
        Dim bstr As String
        Dim divlen As Integer
        wst = st
        no = 0
        divlen = Len(sdiv)
        index = InStr(1, wst, sdiv)
        Do While index > 0 And no < 99
            bstr = SLeft(wst, index - 1)
            If bstr <> "" Then
                sfact(no) = bstr
                no = no + 1
            End If
            ' Drops the piece and the whole divider; divlen - 1 accounts for dividers longer than
            ' one character.
            wst = SRight(wst, Len(wst) - index - (divlen - 1))
            index = InStr(1, wst, sdiv)
        Loop
        If wst <> "" And no < 100 Then
            sfact(no) = wst
            no = no + 1
        End If
        Return no
    End Function

    ''' <summary>
    ''' Escape commits the edited text to box changeno in the same way mclick does. Unlike mclick,
    ''' it does not reset the tool to select. Other keys pass through to the text box.
    ''' </summary>
    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        On Error GoTo L0
        Dim i As Integer
        Dim cx, cy As Integer
        Dim width As Single
        Dim len As Integer
        Dim str As String
        cx = vdata(changeno).left + vdata(changeno).width / 2
        cy = vdata(changeno).top + vdata(changeno).height / 2

        If e.KeyCode = Keys.Escape Then

            width = 0
            len = set_line(txtInput.Text, g_crlf)
            str = ""
            For i = 0 To len - 1
                If i = 0 Then
                    str = str & sfact(i)
                    width = gtextwidth(sfact(i), 9)
                Else
                    str = str & ";" & sfact(i)
                    Dim cwidth As Integer
                    cwidth = gtextwidth(sfact(i), 9)
                    If width < cwidth Then
                        width = cwidth
                    End If
                End If
            Next
            vdata(changeno).sname = str
            vdata(changeno).width = width + 6
            vdata(changeno).height = myfont.Height * len + 6
            vdata(changeno).left = cx - vdata(changeno).width / 2
            vdata(changeno).top = cy - vdata(changeno).height / 2
            txtInput.Enabled = False
            txtInput.Visible = False
            seditmode = 0
            Me.Refresh()
        End If
L0:
    End Sub

    Private Sub pctGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctGraph.Click
    End Sub

End Class
