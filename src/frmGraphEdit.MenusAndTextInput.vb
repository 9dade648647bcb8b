' Handles the graph editor form's menu commands and the inline text box used to edit node and
' arrow labels. A text edit is committed by textkeydown, which writes the text into vdata or adata
' at citem, resizes nodes around their old centre, hides the box and records an undo step through
' set_sdata. Undo and redo use the ring sdata of maxback+1 slots, indexed by cstep Mod
' (maxback+1). In that ring, fstep is the newest step that can be redone and lstep the oldest that
' can still be reached; Back and Forward move cstep and copy that slot back with reset_sdata. File
' menus read and write gr_data as comma-separated text, with commas inside cells written as
' "<\c>"; saving calls set_gdata first, and opening passes the loaded grid to set_pgdata. Printing
' and copying redraw pctGraph into a fresh bitmap while copymode is 1.
Option Compare Text

Imports System.Drawing.Printing

Partial Public Class frmGraphEdit
    Inherits System.Windows.Forms.Form

    'back forward command

    Private Sub textkeydown()
        ' The errpro label has no handler code, so a runtime error here ends the commit silently:
        ' the text box stays open and no undo step is recorded.
        On Error GoTo errpro

        Dim ci As Integer
        Dim tw As Single
        Dim th As Single
        Dim txt As String
        Dim maxrow As Integer
        Dim rwidth As Integer
        Dim vcenter As Integer
        Dim hcenter As Integer

        ' seditmode 1 writes into a node (vdata); 2 or more writes into an arrow (adata), both at
        ' index citem.
        If seditmode = 1 Then
            ' The centre is taken before any resize so recentred shapes grow evenly on both sides;
            ' e.g. left 100 and width 40 give hcenter 120, and a new width of 60 then puts left at
            ' 90.
            hcenter = vdata(citem).left + vdata(citem).width / 2
            vcenter = vdata(citem).top + vdata(citem).height / 2

            tw = 0
            ' The loop reads maxrow lines from sfact and joins them with "&", so a multi-line
            ' label is stored as one string; tw ends as the widest line as measured by gtextwidth.
            maxrow = set_line(txtInput.Text, g_crlf)
            txt = ""
            For ci = 0 To maxrow - 1
                If ci = 0 Then
                    txt = txt & sfact(ci)
                    tw = gtextwidth(sfact(ci), 9)
                Else
                    txt = txt & "&" & sfact(ci)
                    rwidth = gtextwidth(sfact(ci), 9)
                    If tw < rwidth Then
                        tw = rwidth
                    End If
                End If
            Next ci
            ' Text block height is the font height per row plus 6; e.g. a font height of 12 with 3
            ' rows gives 42.
            th = myfont.Height * maxrow + 6

            ' vedit 0 edits the name and resizes the node; any other vedit stores the text as the
            ' value and leaves the geometry alone.
            If vedit = 0 Then
                vdata(citem).sname = txt
                ' Sizing per mode: 41 pads by 10, 42 and 43 by 6, 9 is fixed at 60x15, 12 and 17
                ' become squares no smaller than rectheight, 18 takes ellwidth/2 by ellheight, 8
                ' keeps its size, and all others are at least rectwidth by rectheight. Only 12, 17
                ' and the last case are recentred.
                If vdata(citem).mode = 41 Then
                    vdata(citem).width = tw + 10
                    vdata(citem).height = myfont.Height * maxrow + 10
                ElseIf vdata(citem).mode = 42 Or vdata(citem).mode = 43 Then
                    vdata(citem).width = tw + 6
                    vdata(citem).height = myfont.Height * maxrow + 6
                ElseIf vdata(citem).mode = 9 Then
                    vdata(citem).width = 60
                    vdata(citem).height = 15
                ElseIf vdata(citem).mode = 12 Or vdata(citem).mode = 17 Then
                    ' Example: tw 80 and rectheight 30 give 86 > 30, so the side is 86 and left
                    ' becomes hcenter - 43.
                    If tw + 6 > rectheight Then
                        vdata(citem).width = tw + 6
                        vdata(citem).height = vdata(citem).width
                    Else
                        vdata(citem).width = rectheight
                        vdata(citem).height = vdata(citem).width
                    End If
                    vdata(citem).left = hcenter - vdata(citem).width / 2
                    vdata(citem).top = vcenter - vdata(citem).height / 2
                ElseIf vdata(citem).mode = 18 Then
                    vdata(citem).width = ellwidth / 2
                    vdata(citem).height = ellheight
                ElseIf vdata(citem).mode <> 8 Then
                    ' Width and height are floored at the default rectangle; e.g. rectwidth 60 and
                    ' tw 40 give 46, so the width stays 60. The height adds 6 on top of th, which
                    ' already holds 6 of padding.
                    If tw + 6 > rectwidth Then
                        vdata(citem).width = tw + 6
                    Else
                        vdata(citem).width = rectwidth
                    End If
                    If th + 6 > rectheight Then
                        vdata(citem).height = th + 6
                    Else
                        vdata(citem).height = rectheight
                    End If
                    vdata(citem).left = hcenter - vdata(citem).width / 2
                    vdata(citem).top = vcenter - vdata(citem).height / 2
                End If
            Else
                vdata(citem).value = txt
            End If
            ' Ends the edit: the box is hidden and focus moves to cmdSel0, so further keys no
            ' longer reach txtInput; seditmode 0 stops txtInput_KeyDown from committing again.
            vedit = 0
            txtInput.Enabled = False
            txtInput.Visible = False
            gselect = 0
            cmdSel0.Focus()
            seditmode = 0
            movemode = 0
            Refresh()
        ElseIf seditmode >= 2 Then
            ' For arrows, the field depends on arrowmode. With arrowmode 1, vedit 0 writes sname;
            ' with any other arrowmode the two fields swap. Arrow text is stored as typed, without
            ' the "&" joining used for nodes.
            If arrowmode = 1 Then
                If vedit = 0 Then
                    adata(citem).sname = txtInput.Text
                Else
                    adata(citem).value = txtInput.Text
                End If
            Else
                If vedit = 0 Then
                    adata(citem).value = txtInput.Text
                Else
                    adata(citem).sname = txtInput.Text
                End If
            End If
            txtInput.Enabled = False
            txtInput.Visible = False
            Refresh()
            gselect = 0
            cmdSel0.Focus()
            seditmode = 0
            movemode = 0
        End If
        ' Runs after both branches and also when seditmode is 0, so every call that gets this far
        ' records an undo step.
        set_sdata()
        Exit Sub
errpro:
    End Sub

    ''' <summary>
    ''' Escape always commits rather than cancels. Names of non-mode-9 nodes commit only on Escape,
    ''' which leaves Enter to the text box; those names are split into lines on g_crlf. Mode-9
    ''' names, node values and arrow texts commit on Enter or Escape.
    ''' </summary>
    Private Sub txtInput_KeyDown(sender As Object, e As KeyEventArgs) Handles txtInput.KeyDown
        On Error GoTo errpro

        If seditmode = 1 Then
            If vedit = 0 Then
                If vdata(citem).mode = 9 Then
                    If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.Enter Then
                        textkeydown()
                    End If
                Else
                    If e.KeyCode = Keys.Escape Then
                        textkeydown()
                    End If
                End If
            ElseIf vedit = 1 Then
                If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then
                    textkeydown()
                End If
            End If
        ElseIf seditmode >= 2 Then
            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then
                textkeydown()
            End If
        End If
        Exit Sub
errpro:
    End Sub

    Private Sub M_F_PSetup_Click(sender As Object, e As EventArgs) Handles M_F_PSetup.Click
        ' PageSetting is passed to the dialog by reference and edited in place, so the margins are
        ' saved here to be put back on cancel.
        Dim o_mg(3) As Double

        o_mg(0) = PageSetting.Margins.Left
        o_mg(1) = PageSetting.Margins.Right
        o_mg(2) = PageSetting.Margins.Top
        o_mg(3) = PageSetting.Margins.Bottom

        ' PageSettings margins are in hundredths of an inch; the dialog shows them in millimetres
        ' and turns them back.
        PageSetupDialog1.EnableMetric = True

        PageSetupDialog1.PageSettings = PageSetting
        ' OK keeps every change. Cancel restores only the four margins; other settings changed in
        ' the dialog stay.
        If PageSetupDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
        Else
            PageSetting.Margins.Left = o_mg(0)
            PageSetting.Margins.Right = o_mg(1)
            PageSetting.Margins.Top = o_mg(2)
            PageSetting.Margins.Bottom = o_mg(3)
        End If
    End Sub

    Private Sub M_F_Print_Click(sender As Object, e As EventArgs) Handles M_F_Print.Click
        Try
            ' Print raises PrintPage once. Because HasMorePages is never set, only one page is
            ' printed; any exception is shown as a message.
            PrintDocument1.DefaultPageSettings = PageSetting
            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                PrintDocument1.Print()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim pimg As Bitmap

        ' copymode is 1 only while pctGraph redraws into a blank bitmap of its current size. That
        ' image is then drawn at the left and top margins, which are in hundredths of an inch like
        ' the printer Graphics' default unit.
        copymode = 1
        pimg = pctGraph.Image
        pctGraph.Image = New Bitmap(pctGraph.Width, pctGraph.Height)
        pctGraph.Refresh()
        e.Graphics.DrawImage(pctGraph.Image, PageSetting.Margins.Left, PageSetting.Margins.Top)
        ' The old image is disposed only after the new one is assigned, and the new bitmap stays
        ' as the control's image.
        If Not IsNothing(pimg) Then
            pimg.Dispose()
        End If
        copymode = 0
        Refresh()

    End Sub

    Private Sub M_F_eXit_Click(sender As Object, e As EventArgs) Handles M_F_eXit.Click
        Me.Close()
    End Sub

    Private Sub M_E_Copy_Click(sender As Object, e As EventArgs) Handles M_E_Copy.Click
        Dim pimg As Bitmap
        ' Same redraw as printing, but the fresh bitmap is placed on the clipboard instead of a
        ' page.
        copymode = 1
        pimg = pctGraph.Image
        pctGraph.Image = New Bitmap(pctGraph.Width, pctGraph.Height)
        pctGraph.Refresh()
        Clipboard.SetDataObject(pctGraph.Image)
        If Not IsNothing(pimg) Then
            pimg.Dispose()
        End If
        copymode = 0
        Refresh()

    End Sub

    Private Sub M_E_Data_Click(sender As Object, e As EventArgs) Handles M_E_Data.Click
        '結果フォーム表示用データの設定
        On Error GoTo errpro

        ' set_gdata runs first so gr_data matches the diagram; then a block of (maxvar+1) by
        ' (maxvar+7) cells is copied, e.g. maxvar 5 gives indices 0..5 by 0..11. If gr_data is
        ' smaller, the error goes to the message at errpro.
        set_gdata()

        g_resgridrow = maxvar
        g_resgridcol = maxvar + 6
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        Dim ri As Integer
        Dim ci As Integer

        For ri = 0 To g_resgridrow
            For ci = 0 To g_resgridcol
                g_resgriddata(ri, ci) = gr_data(ri, ci)
            Next ci
        Next ri
        g_resgridcaption = "データ表示"

        ' Any earlier result form is disposed before a new one is built from the g_resgrid values
        ' set above.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        Exit Sub
errpro:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub M_R_NParam_Click(sender As Object, e As EventArgs) Handles M_R_NParam.Click
        ' arrowmode 1 is the case in which textkeydown writes an arrow's name when vedit is 0.
        arrowmode = 1
        Refresh()
    End Sub

    Private Sub M_A_SEM_Click(sender As Object, e As EventArgs) Handles M_A_SEM.Click
        ' Each analysis menu sets a distinct gr_buttonmode (0 to 10) and calls set_button, then
        ' clears the selection so no item chosen under the old palette stays selected.
        gr_buttonmode = 1
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Sub M_A_ISM_Click(sender As Object, e As EventArgs) Handles M_A_ISM.Click
        gr_buttonmode = 2
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Sub M_F_Open_Click(sender As Object, e As EventArgs) Handles M_F_Open.Click
        Dim ci As Integer
        Dim ri As Integer
        Dim ivalue As Integer
        Dim ivalue2 As Integer
        Dim ivalue3 As Integer
        Dim str As String
        Dim str2 As String
        Dim str4 As String
        Dim prevname As String

        On Error GoTo errpro

        prevname = gr_selfilename
        OpenFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            gr_selfilename = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        str = ""
        str2 = ""
        str4 = ""

        If gr_selfilename <> "" Then
            ' gr_fname keeps the part after the last backslash; e.g. "C:\d\g.txt" (length 10, last
            ' "\" at 5) gives the rightmost 5 characters, "g.txt". With no backslash InStrRev
            ' gives 0 and the whole name is kept.
            gr_fname = SRight(gr_selfilename, Len(gr_selfilename) - InStrRev(gr_selfilename, "\"))

            FileOpen(1, gr_selfilename, OpenMode.Input)

            ' Of the first three numbers only the first is checked, and it must be 1; the row and
            ' column counts are then read again from the next two values. This matches the two
            ' header lines that both save menus write.
            Input(1, ivalue)
            Input(1, ivalue2)
            Input(1, ivalue3)

            If ivalue = 1 Then
                Input(1, gr_rownumber)
                Input(1, gr_colnumber)
                ' Bounds are inclusive, so the grid has (rows+1) by (cols+1) cells, read in row
                ' order.
                ReDim gr_data(gr_rownumber, gr_colnumber)

                For ri = 0 To gr_rownumber
                    For ci = 0 To gr_colnumber
                        Input(1, str4)
                        ' Input splits on commas, so commas inside cells were saved as "<\c>" and
                        ' are restored here.
                        str4 = change_string(str4, "<\c>", ",")
                        gr_data(ri, ci) = str4
                    Next ci
                Next ri
                ' The two lines that follow the grid, which both save menus write as empty lines,
                ' are read if present.
                If Not EOF(1) Then
                    str = LineInput(1)
                End If
                If Not EOF(1) Then
                    str2 = LineInput(1)
                End If

                FileClose(1)

                set_pgdata()

                If gr_selfilename = "" Then
                    Text = "グラフィック編集 New Data"
                Else
                    Text = "グラフィック編集 " & gr_fname
                End If
            Else
                GoTo errpro
            End If
        End If
        Exit Sub
errpro:
        ' Closes file 1 whether or not it was opened, and restores the previous file name.
        FileClose(1)
        MsgBox(gr_selfilename & "を読めません", MsgBoxStyle.Exclamation)
        gr_selfilename = prevname
    End Sub

    Private Sub M_F_ASave_Click(sender As Object, e As EventArgs) Handles M_F_ASave.Click
        Dim ri As Integer
        Dim ci As Integer
        Dim ms As String
        Dim str3 As String
        Dim k As Integer

        On Error GoTo errpro

        set_gdata()

        ' Overwriting needs a name from an earlier open or save-as, plus an OK in the
        ' confirmation.
        If gr_selfilename = "" Then
            MsgBox("名前を付けて保存して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        k = MsgBox("編集中のデータを上書き保存してよろしいですか？", MsgBoxStyle.OkCancel)
        If k = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' A name ending in a backslash is skipped without writing or any message.
        If gr_selfilename <> "" And Mid(gr_selfilename, Len(gr_selfilename), 1) <> "\" Then
            FileOpen(1, gr_selfilename, OpenMode.Output)
            ' Header: "1,rows,cols", then "rows,cols" on its own line, which is the layout
            ' M_F_Open_Click expects.
            PrintLine(1, Format(1) & "," & Format(gr_rownumber) & "," & Format(gr_colnumber))
            str3 = Format(gr_rownumber) & "," & Format(gr_colnumber)
            PrintLine(1, str3)
            For ri = 0 To gr_rownumber
                For ci = 0 To gr_colnumber
                    ms = gr_data(ri, ci)
                    ms = change_string(ms, ",", "<\c>")
                    ' The last column ends with PrintLine, so each grid row is one text line; the
                    ' other cells end with a comma.
                    If ci = gr_colnumber Then
                        PrintLine(1, ms)
                    Else
                        Print(1, ms & ",")
                    End If
                Next ci
            Next ri
            PrintLine(1, "")
            PrintLine(1, "")
            FileClose(1)
        End If

        Exit Sub
errpro:
        FileClose(1)
        MsgBox(gr_selfilename & "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub M_F_Save_Click(sender As Object, e As EventArgs) Handles M_F_Save.Click
        Dim ms As String
        Dim str3 As String
        Dim ri As Integer
        Dim ci As Integer

        On Error GoTo errpro

        ' The grid is rebuilt from the diagram before the dialog opens, so cancelling still runs
        ' set_gdata.
        set_gdata()

        SaveFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            gr_selfilename = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If

        If gr_selfilename <> "" Then
            gr_fname = SRight(gr_selfilename, Len(gr_selfilename) - InStrRev(gr_selfilename, "\"))

            FileOpen(1, gr_selfilename, OpenMode.Output)

            PrintLine(1, Format(1) & "," & Format(gr_rownumber) & "," & Format(gr_colnumber))
            str3 = Format(gr_rownumber) & "," & Format(gr_colnumber)
            PrintLine(1, str3)

            For ri = 0 To gr_rownumber
                For ci = 0 To gr_colnumber
                    ms = gr_data(ri, ci)
                    ms = change_string(ms, ",", "<\c>")
                    If ci = gr_colnumber Then
                        PrintLine(1, ms)
                    Else
                        Print(1, ms & ",")
                    End If
                Next ci
            Next ri

            PrintLine(1, "")
            PrintLine(1, "")
            FileClose(1)
            ' The title shows the new name only after the file has been written and closed.
            Text = "グラフィック編集 " & gr_fname
        End If
        Exit Sub
errpro:
        FileClose(1)
        MsgBox(gr_fname & "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub M_F_New_Click(sender As Object, e As EventArgs) Handles M_F_New.Click
        Dim i As Integer
        set_button()

        ' New resets the counts and modes and sizes the item arrays to indices 0..200.
        maxvar = 0
        maxarrow = 0
        arrowmode = 1
        varmode = 1
        slope = 2
        mselmode = 0
        movemode = 0
        gselect = 0
        ReDim vdata(200)
        ReDim adata(200)
        ReDim vselect(200)

        ' 11 undo slots (0..10), each with its own item arrays. edited 0 makes the next set_sdata
        ' fill slot 0 without moving the step counters.
        maxback = 10
        ReDim sdata(maxback)

        For i = 0 To maxback
            ReDim sdata(i).vdata(200)
            ReDim sdata(i).adata(200)
        Next i
        fstep = 0
        cstep = 0
        lstep = 0
        edited = 0

        set_sdata()
        Refresh()

    End Sub

    Private Sub M_E_toGrid_Click(sender As Object, e As EventArgs) Handles M_E_toGrid.Click
        Dim ms As Integer

        ' The prompt appears only if the current grid page has more than one row or column; a
        ' result of 2 is Cancel.
        If g_rownumber(g_currentpage) > 1 Or g_colnumber(g_currentpage) > 1 Then
            ms = MsgBox("グラフィックデータを現在のグリッドにコピーします。よろしいですか？", MsgBoxStyle.OkCancel)
            If ms = 2 Then
                Exit Sub
            End If
        End If
        set_gdata()
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
    End Sub

    Private Sub M_E_fromGrid_Click(sender As Object, e As EventArgs) Handles M_E_fromGrid.Click
        Dim ri As Integer
        Dim ci As Integer

        On Error GoTo errpro

        g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"

        ' A page with equal row and column counts is rejected with g_message, as is a return of 1
        ' from set_pgdata after the copy.
        If g_rownumber(g_currentpage) = g_colnumber(g_currentpage) Then
            GoTo errpro
        End If

        gr_rownumber = g_rownumber(g_currentpage)
        gr_colnumber = g_colnumber(g_currentpage)
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For ri = 0 To gr_rownumber
            For ci = 0 To gr_colnumber
                gr_data(ri, ci) = g_grid(g_currentpage, ri, ci)
            Next ci
        Next ri

        Dim rc As Integer

        rc = set_pgdata()

        If rc = 1 Then
            GoTo errpro
        End If
        Exit Sub
errpro:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub M_R_VVar_Click(sender As Object, e As EventArgs) Handles M_R_VVar.Click
        varmode = 2
        Refresh()
    End Sub

    Private Sub M_A_Default_Click(sender As Object, e As EventArgs) Handles M_A_Default.Click
        gr_buttonmode = 0
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Sub M_R_RParam_Click(sender As Object, e As EventArgs) Handles M_R_RParam.Click
        arrowmode = 0
        Refresh()
    End Sub

    Private Sub M_R_NVar_Click(sender As Object, e As EventArgs) Handles M_R_NVar.Click
        varmode = 1
        Refresh()
    End Sub

    Private Sub M_R_VParam_Click(sender As Object, e As EventArgs) Handles M_R_VParam.Click
        arrowmode = 2
        Refresh()
    End Sub

    Private Sub M_R_RVar_Click(sender As Object, e As EventArgs) Handles M_R_RVar.Click
        ' Toggles between 0 and 1 only; if varmode is 2 it stays 2.
        If varmode = 0 Then
            varmode = 1
        ElseIf varmode = 1 Then
            varmode = 0
        End If
        Refresh()
    End Sub

    Private Sub M_A_AHP_Click(sender As Object, e As EventArgs) Handles M_A_AHP.Click
        gr_buttonmode = 3
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Sub M_A_DTree_Click(sender As Object, e As EventArgs) Handles M_A_DTree.Click
        gr_buttonmode = 4
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Sub M_A_PERT_Click(sender As Object, e As EventArgs) Handles M_A_PERT.Click
        gr_buttonmode = 5
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Sub M_A_FBone_Click(sender As Object, e As EventArgs) Handles M_A_FBone.Click
        gr_buttonmode = 6
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Sub set_sdata()
        On Error GoTo errpro

        Dim ctr As Integer

        Dim i As Integer

        ' After the first call, each snapshot moves cstep forward and sets fstep to it, which
        ' drops any redo steps. Once the span fills all maxback+1 slots, lstep moves up and the
        ' oldest step is overwritten. Example with maxback 10: at cstep 11, 11 - 0 >= 11 gives
        ' lstep 1, and slot 11 Mod 11 = 0 replaces step 0.
        If edited = 0 Then
            edited = 1
        Else
            cstep = cstep + 1
            fstep = cstep
            If fstep - lstep >= maxback + 1 Then
                lstep = lstep + 1
            End If
        End If

        ctr = cstep Mod (maxback + 1)

        sdata(ctr).maxvar = maxvar
        sdata(ctr).maxarrow = maxarrow

        ' Only the first maxvar nodes and maxarrow arrows are copied; later entries keep old data,
        ' but reset_sdata restores the counts from the same slot and reads no further.
        For i = 0 To maxvar - 1
            sdata(ctr).vdata(i).sname = vdata(i).sname
            sdata(ctr).vdata(i).mode = vdata(i).mode
            sdata(ctr).vdata(i).left = vdata(i).left
            sdata(ctr).vdata(i).width = vdata(i).width
            sdata(ctr).vdata(i).top = vdata(i).top
            sdata(ctr).vdata(i).height = vdata(i).height
            sdata(ctr).vdata(i).value = vdata(i).value
        Next i

        For i = 0 To maxarrow - 1
            sdata(ctr).adata(i).sname = adata(i).sname
            sdata(ctr).adata(i).mode = adata(i).mode
            sdata(ctr).adata(i).start = adata(i).start
            sdata(ctr).adata(i).dest = adata(i).dest
            sdata(ctr).adata(i).value = adata(i).value
        Next i
        Exit Sub
errpro:
    End Sub

    Private Sub reset_sdata()
        On Error GoTo errpro

        Dim ctr As Integer

        Dim i As Integer

        ' Reads the slot for the current cstep, so callers must set cstep first, as Back and
        ' Forward do.
        ctr = cstep Mod (maxback + 1)
        maxvar = sdata(ctr).maxvar
        maxarrow = sdata(ctr).maxarrow

        For i = 0 To maxvar - 1
            vdata(i).sname = sdata(ctr).vdata(i).sname
            vdata(i).mode = sdata(ctr).vdata(i).mode
            vdata(i).left = sdata(ctr).vdata(i).left
            vdata(i).width = sdata(ctr).vdata(i).width
            vdata(i).top = sdata(ctr).vdata(i).top
            vdata(i).height = sdata(ctr).vdata(i).height
            vdata(i).value = sdata(ctr).vdata(i).value
        Next i

        For i = 0 To maxarrow - 1
            adata(i).sname = sdata(ctr).adata(i).sname
            adata(i).mode = sdata(ctr).adata(i).mode
            adata(i).start = sdata(ctr).adata(i).start
            adata(i).dest = sdata(ctr).adata(i).dest
            adata(i).value = sdata(ctr).adata(i).value
        Next i
        pctGraph.Refresh()
        Exit Sub
errpro:
    End Sub

    Private Sub M_E_Back_Click(sender As Object, e As EventArgs) Handles M_E_Back.Click
        ' Back stops at lstep, the oldest step still in the ring, and clears the selection so it
        ' cannot point at restored items.
        If cstep > lstep Then
            resetselect()
            cstep = cstep - 1
            reset_sdata()
        End If
    End Sub

    Private Sub M_E_Forward_Click(sender As Object, e As EventArgs) Handles M_E_Forward.Click
        ' Forward stops at fstep; any new snapshot sets fstep to cstep, so redo ends as soon as
        ' another edit is made.
        If cstep < fstep Then
            cstep = cstep + 1
            reset_sdata()
        End If
    End Sub

    Private Sub M_E_AddGrid_Click(sender As Object, e As EventArgs) Handles M_E_AddGrid.Click
        On Error GoTo errpro

        ' The grid editor's add handler runs first, so set_currentgrid writes to whatever page is
        ' current after it.
        g_editaddmode = 1
        g_frmGridEdit.M_I_PAdd_Click(sender, e)
        set_gdata()
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
        g_rowcoldisp = 1
        g_frmGridEdit.Focus()
        Exit Sub
errpro:
    End Sub

    Private Sub M_A_KJ_Click(sender As Object, e As EventArgs) Handles M_A_KJ.Click
        gr_buttonmode = 7
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Sub M_A_Risk_Click(sender As Object, e As EventArgs) Handles M_A_Risk.Click
        gr_buttonmode = 8
        set_button()
        resetselect()
        Refresh()
    End Sub

    Public Sub del_varvalue()
        Dim i As Integer
        ' A snapshot is taken before clearing, so it holds the values as they were, and another
        ' after clearing, so the cleared state is a step of its own.
        set_sdata()
        For i = 0 To maxvar - 1
            vdata(i).value = ""
        Next i
        set_sdata()
        pctGraph.Refresh()
    End Sub

    Public Sub del_allvalue()
        Dim i As Integer
        ' Brackets the change with snapshots like del_varvalue. It clears every node value, the
        ' names of mode-9 nodes and every arrow value.
        set_sdata()
        For i = 0 To maxvar - 1
            vdata(i).value = ""
            If vdata(i).mode = 9 Then
                vdata(i).sname = ""
            End If
        Next i

        For i = 0 To maxarrow - 1
            adata(i).value = ""
        Next i
        set_sdata()
        pctGraph.Refresh()
    End Sub

    Private Sub M_A_SDynamics_Click(sender As Object, e As EventArgs) Handles M_A_SDynamics.Click
        gr_buttonmode = 9
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Function get_theta(x As Single, y As Single) As Single
        Dim len As Single
        Dim theta As Single

        ' Returns the angle of (x, y) in radians in the range [0, 2π); e.g. (0, -1) gives Acos(0)
        ' = π/2, and y < 0 turns it into 3π/2. A zero vector returns 0.
        len = (x ^ 2 + y ^ 2) ^ 0.5
        If len = 0 Then
            get_theta = 0
            Exit Function
        End If

        theta = Math.Acos(x / len)
        If y < 0 Then
            theta = 6.28318530717958 - theta
        End If
        get_theta = theta
    End Function

    Private Sub VScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrollBar1.Scroll
        ' Each scroll unit is 10 pixels. The picture moves up by gtop and grows by the same
        ' amount, so its bottom stays just above the horizontal scroll bar; e.g. Value 3 gives Top
        ' -30 and 30 extra pixels of height.
        gtop = 10 * VScrollBar1.Value
        pctGraph.Top = -gtop
        pctGraph.Height = Me.ClientRectangle.Height - HScrollBar1.Height + gtop
        Me.Text = "グラフィック編集 " & Format(pctGraph.Width, "") & "×" & Format(pctGraph.Height, "")
    End Sub

    Private Sub MR_Emph_Click(sender As Object, e As EventArgs) Handles MR_Emph.Click
        ' Sets a selection code and goes through the same pressbutton path as a palette button.
        gselect = 93
        pressbutton()
    End Sub

    Private Sub MR_Comment_Click(sender As Object, e As EventArgs) Handles MR_Comment.Click
        gselect = 4
        pressbutton()
    End Sub

    Private Sub HScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles HScrollBar1.Scroll
        gleft = 10 * HScrollBar1.Value
        ' Horizontal scrolling mirrors the vertical case: the picture shifts left of pnlGraph's
        ' right edge by gleft and widens by gleft, and the title shows the new size.
        pctGraph.Left = pnlGraph.Width - gleft
        pctGraph.Width = Me.ClientRectangle.Width - pnlGraph.Width - VScrollBar1.Width + gleft
        Me.Text = "グラフィック編集 " & Format(pctGraph.Width, "") & "×" & Format(pctGraph.Height, "")
    End Sub

    Private Sub M_A_Path_Click(sender As Object, e As EventArgs) Handles M_A_Path.Click
        gr_buttonmode = 10
        set_button()
        resetselect()
        Refresh()
    End Sub

    Private Sub M_R_Details_Click(sender As Object, e As EventArgs) Handles M_R_Details.Click
        g_frmEDetails = New frmEDetails
    End Sub
End Class
