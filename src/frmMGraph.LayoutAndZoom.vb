' Handles the graph window's commands: cursor reports, y-range reset, painting, saving and
' restoring the view state as tab-separated text, zooming between the vertical cursors with a
' back/forward history, panel placement, font size and right-edge scaling, and handing data to
' frequency analysis. Every handler works on shared module-level state (dispgraph, the
' vdisp/hdisp/qdisp cursor flags, startno/stopno, and per-column arrays such as zymin, gyminp and
' gxminp). Most handlers change that state, call reset_basedata when the displayed range moves,
' then call pctGraph.Refresh so pctGraph_Paint redraws through disp_line. Handlers with On Error
' set a generic g_message first, overwrite it on a failed check, and show whichever is current at
' their error label. gdata_copy and gdata_paste share one row layout (R1 to R16), so a change to
' either must be made in both.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmMGraph
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Checks run in order: a graph must be drawn, the tracking cursor must be off, and at least
	''' one of the vertical or horizontal cursors must be on. When both cursors are on, only the
	''' horizontal cursor is reported.
	''' </summary>
	Private Sub cmdInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdInfo.Click
		
		' Runtime errors also land at L1, and the message shown is whichever g_message was
		' assigned last.
		On Error GoTo L1
		
		g_message = "結果の表示に問題があります。"
		
		Dim i As Integer
		Dim j As Integer
		Dim end_col As Integer
		Dim ret As Integer
		Dim vxposd As String
		
		If rdbData1.Checked = True Then
			end_col = gs_varnumber - 1
		Else
			end_col = gf_ncol - 1
		End If
		
		If dispgraph = 0 Then
			g_message = "「グラフ表示」してから実行して下さい。"
			GoTo L1
		End If
		
		If qdisp = 1 Then
			g_message = "追跡カーソルが表示されている場合は利用できません。"
			GoTo L1
		End If
		
		If vdisp = 0 And hdisp = 0 Then
			g_message = "縦カーソルも横カーソルもが表示されていない場合は利用できません。"
			GoTo L1
		End If
		
		If hdisp = 1 Then
			' Shrink the shared horizontal-cursor arrays before set_hcdata is called.
			ReDim hname(0)
			ReDim hdata(1, 0)
			
			ret = set_hcdata
			If ret = 1 Then
				GoTo L1
			End If
			
			rephcinfo = 1
			g_resgridcaption = "横カーソル情報表示"
			
			' The old grid is disposed before a new one replaces it, so g_frmResultGrid holds one
			' instance. This branch does not set g_resgridrow or g_resgridcol itself; it formats
			' with whatever values they hold after set_hcdata.
			If Not IsNothing(g_frmResultGrid) Then
				g_frmResultGrid.Dispose()
			End If
			g_frmResultGrid = New frmResultGrid
			g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")
		Else
			If vdisp = 1 Then
				ret = get_vcdata()
				If ret = 1 Then
					GoTo L1
				End If
				
				repvcinfo = 1
				
				' Rows 1 to 8 are labels in column 0: time at A, time at B, B−A time, count,
				' minimum, maximum, mean and population standard deviation. There is one data
				' column per vertical-cursor variable (vcnvar).
				g_resgridrow = 8
				g_resgridcol = vcnvar
				ReDim g_resgriddata(g_resgridrow, g_resgridcol)
				g_resgriddata(1, 0) = "縦A" & " " & "時間"
				g_resgriddata(2, 0) = "縦B" & " " & "時間"
				g_resgriddata(3, 0) = "B-A" & " " & "時間"
				g_resgriddata(4, 0) = "データ数"
				g_resgriddata(5, 0) = "最小値"
				g_resgriddata(6, 0) = "最大値"
				g_resgriddata(7, 0) = "平均値"
				g_resgriddata(8, 0) = "標準偏差p"
				
				ret = set_vcdata()
				If ret = 1 Then
					GoTo L1
				End If
				
				g_resgridcaption = "縦カーソル情報表示"
				
				If Not IsNothing(g_frmResultGrid) Then
					g_frmResultGrid.Dispose()
				End If
				g_frmResultGrid = New frmResultGrid
				' Four decimals are applied only to row 3 (B−A time) and rows 7 to 8 (mean and
				' standard deviation). Rows 1, 2 and 4 to 6 keep the grid's default format.
				g_frmResultGrid.set_format(3, 1, 3, g_resgridcol, "0.0000")
				g_frmResultGrid.set_format(7, 1, g_resgridrow, g_resgridcol, "0.0000")
			End If
		End If
		
		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' gselect is 1-based and 0 means no panel is selected. The selected panel's zoomed y-range is
	''' restored from orgymin/orgymax.
	''' </summary>
	Private Sub cmdAReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAReset.Click
		Dim gnumber As Integer
		
		If gselect > 0 Then
			gnumber = gselect - 1
			
			zymin(gnumber) = orgymin(gnumber)
			zymax(gnumber) = orgymax(gnumber)
			
			txtAMin.Text = Format(zymin(gnumber), "")
			txtAMax.Text = Format(zymax(gnumber), "")
			pctGraph.Refresh()
		End If
	End Sub
	
	''' <summary>
	''' The font is rebuilt on every paint, so a font_size set by the MS_Point handlers takes effect
	''' on the next Refresh. When copymode is 1, this paint draws into a fresh bitmap held in
	''' pctGraph.Image instead of the screen, and copymode is cleared, so that happens for one paint
	''' only.
	''' </summary>
	Private Sub pctGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctGraph.Paint
		On Error GoTo L1
		
		Dim disp_result As Integer
		Dim my_bitmap As Bitmap
		Dim old_image As Image
		Dim copy_graphics As Graphics = Nothing
		
		font_name = "ＭＳ ゴシック"
		font_style = FontStyle.Regular
		' The previous font is disposed before it is replaced, so repeated paints do not
		' accumulate Font objects.
		If Not IsNothing(myfont) Then
			myfont.Dispose()
		End If
		myfont = New Font(font_name, font_size, font_style)
		
		gimage = e.Graphics
		
		' The old image is disposed only after the new bitmap is assigned, so the PictureBox never
		' holds a disposed image.
		If copymode = 1 Then
			my_bitmap = New Bitmap(pctGraph.Width, pctGraph.Height)
			old_image = pctGraph.Image
			pctGraph.Image = CType(my_bitmap, Image)
			If Not IsNothing(old_image) Then
				old_image.Dispose()
			End If
			gimage = Graphics.FromImage(pctGraph.Image)
			copy_graphics = gimage
			copymode = 0
		End If
		
		' The whole area is filled white first so disp_line draws on a clean background.
		mybrush.Color = Color.White
		gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
		gimage.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
		
		If dispgraph = 1 Then
			disp_result = disp_line()
			If disp_result = 1 Then
				GoTo L1
			End If
		End If
' L1 is reached on error and on normal completion. Only the Graphics made from the bitmap is
' disposed, because e.Graphics belongs to the paint event.
L1: 
		If Not IsNothing(copy_graphics) Then
			copy_graphics.Dispose()
		End If
		
	End Sub
	
	''' <summary>
	''' Builds tab-separated rows: a header of C labels, then rows R1 to R16. Each of these rows is
	''' either name/value pairs or a name followed by end_col per-column values. The header has at
	''' least 6 columns or end_col + 2; for example, end_col 3 gives 6 and end_col 7 gives 9. Any
	''' error returns "", which the caller treats as failure.
	''' </summary>
	Private Function gdata_copy() As String
		On Error GoTo L0
		
		Dim j As Integer
		Dim end_row As Integer
		Dim end_col As Integer
		Dim ncol As Integer
		Dim buff As String
		Dim buff1 As String
		
        If rdbData1.Checked = True Then
            end_row = gs_recnumber(0)
            end_col = gs_varnumber - 1
        Else
            end_row = gf_nrow
            end_col = gf_ncol - 1
        End If

        ncol = 6
        If end_col + 2 > ncol Then
            ncol = end_col + 2
        End If

        buff = ""
        buff1 = ""
        For j = 0 To ncol - 1
            buff1 = buff1 & VB.Chr(9) & "C" & Format(j + 1, "")
        Next
        buff = buff & buff1 & vbCrLf

        ' R1 carries the record count and end_col, which gdata_paste checks to reject state taken
        ' from different data.
        buff1 = "R1" & VB.Chr(9) & "nrec" & VB.Chr(9) & Format(end_row, "") & VB.Chr(9) & "ncol" & VB.Chr(9) & Format(end_col, "")
        buff = buff & buff1 & vbCrLf

        buff1 = "R2" & VB.Chr(9) & "startno" & VB.Chr(9) & Format(startno, "") & VB.Chr(9) & "stopno" & VB.Chr(9) & Format(stopno, "")
        buff = buff & buff1 & vbCrLf

        buff1 = "R3" & VB.Chr(9) & "vdisp" & VB.Chr(9) & Format(vdisp, "") & VB.Chr(9) & "hdisp" & VB.Chr(9) & Format(hdisp, "") & VB.Chr(9) & "qdisp" & VB.Chr(9) & Format(qdisp, "")
        buff = buff & buff1 & vbCrLf

        buff1 = "R4" & VB.Chr(9) & "vpointA" & VB.Chr(9) & Format(vpointA, "") & VB.Chr(9) & "vpointB" & VB.Chr(9) & Format(vpointB, "")
        buff = buff & buff1 & vbCrLf

        buff1 = "R5" & VB.Chr(9) & "ghcurA" & VB.Chr(9) & Format(ghcurA, "") & VB.Chr(9) & "ghcurB" & VB.Chr(9) & Format(ghcurB, "")
        buff = buff & buff1 & vbCrLf

        buff1 = "R6" & VB.Chr(9) & "qpoint" & VB.Chr(9) & Format(qpoint, "")
        buff = buff & buff1 & vbCrLf

        ' gs_vardata is read from index 1 (j + 1) while the other per-column arrays start at 0.
        ' gdata_paste compares these R7 names to confirm the variable order.
        buff1 = "R7" & VB.Chr(9) & "vardata"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(gs_vardata(j + 1), "")
        Next
        buff = buff & buff1 & vbCrLf

        buff1 = "R8" & VB.Chr(9) & "vlist"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(vlist(j), "")
        Next
        buff = buff & buff1 & vbCrLf

        buff1 = "R9" & VB.Chr(9) & "gyminp"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(gyminp(j), "")
        Next
        buff = buff & buff1 & vbCrLf

        buff1 = "R10" & VB.Chr(9) & "gymaxp"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(gymaxp(j), "")
        Next
        buff = buff & buff1 & vbCrLf

        buff1 = "R11" & VB.Chr(9) & "gxminp"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(gxminp(j), "")
        Next
        buff = buff & buff1 & vbCrLf

        buff1 = "R12" & VB.Chr(9) & "gxmaxp"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(gxmaxp(j), "")
        Next
        buff = buff & buff1 & vbCrLf

        buff1 = "R13" & VB.Chr(9) & "zymin"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(zymin(j), "")
        Next
        buff = buff & buff1 & vbCrLf

        buff1 = "R14" & VB.Chr(9) & "zymax"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(zymax(j), "")
        Next
        buff = buff & buff1 & vbCrLf

        buff1 = "R15" & VB.Chr(9) & "phase"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(phase(j), "")
        Next
        buff = buff & buff1 & vbCrLf

        buff1 = "R16" & VB.Chr(9) & "position"
        For j = 0 To end_col - 1
            buff1 = buff1 & VB.Chr(9) & Format(position(j), "")
        Next
        buff = buff & buff1 & vbCrLf

        gdata_copy = buff
		Exit Function
		
L0: 
        gdata_copy = ""
	End Function
	
	Private Sub ME_GDCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ME_GDCopy.Click
		On Error GoTo L0
		
		Dim buff As String
		
		g_message = "グラフデータのコピーに問題があります。"
		
		buff = gdata_copy()
		
		If buff = "" Then
		Else
			Clipboard.SetDataObject(buff)
			Exit Sub
		End If
L0: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Returns 0 on success and 1 on failure. Validation failures set a specific g_message; runtime
	''' errors leave the caller's message in place.
	''' </summary>
	Private Function gdata_paste(ByVal buff As String) As Integer
		On Error GoTo L1
		
		Dim j As Integer
		Dim k As Integer
		Dim f As Integer
		Dim d As Integer
		Dim end_row As Integer
		Dim end_col As Integer
		Dim nrow As Integer
		Dim ncol As Integer
		Dim delmes As String
		Dim delsize As Integer
		
        If rdbData1.Checked = True Then
            end_row = gs_recnumber(0)
            end_col = gs_varnumber - 1
        Else
            end_row = gf_nrow
            end_col = gf_ncol - 1
        End If

        ' CRLF text is used as is. Otherwise the text is treated as CR-delimited, and a trailing
        ' CR is added so the last row ends with a delimiter.
        f = InStr(1, buff, vbCrLf, CompareMethod.Text)

        If f > 0 Then
            delmes = vbCrLf
            delsize = 2
        Else
            delmes = vbCr
            delsize = 1
            If SRight(buff, delsize) <> vbCr Then
                buff = buff & vbCr
            End If

        End If

        ' The indices below match gdata_copy's layout when g_copydata(r, c) holds tab field c of
        ' the row labelled Rr, with the header as row 0. For example, g_copydata(1, 2) is the nrec
        ' value.
        d = get_row_col2(buff, nrow, ncol)
        If d = 1 Then
            GoTo L1
        End If
        set_copydata(buff, nrow, ncol)

        If end_row <> g_copydata(1, 2) Or end_col <> g_copydata(1, 4) Then
            g_message = "データの行数か列数が違います。ファイルが違うかも知れません。"
            GoTo L1
        End If

        k = 0
        For j = 0 To end_col - 1
            ' The R7 names are compared to the current names in order, and any difference aborts
            ' the paste.
            If gs_vardata(j + 1) <> g_copydata(7, j + 2) Then
                k = 1
                Exit For
            End If
        Next

        If k = 1 Then
            g_message = "変数の並びが異なります。"
            GoTo L1
        End If

        ' For example, with end_row 1000, startno must be at least 0 and stopno at most 999.
        If g_copydata(2, 2) < 0 Or g_copydata(2, 4) > end_row - 1 Then
            g_message = "データの先頭が負か最後がデータ数より多くなっています。"
            GoTo L1
        End If

        ' All checks come before these assignments, so a paste rejected by validation changes no
        ' state.
        startno = g_copydata(2, 2)
        stopno = g_copydata(2, 4)
        vdisp = g_copydata(3, 2)
        hdisp = g_copydata(3, 4)
        qdisp = g_copydata(3, 6)
        vpointA = g_copydata(4, 2)
        vpointB = g_copydata(4, 4)
        ghcurA = g_copydata(5, 2)
        ghcurB = g_copydata(5, 4)
        qpoint = g_copydata(6, 2)

        For j = 0 To end_col - 1
            vlist(j) = g_copydata(8, j + 2)
            gyminp(j) = g_copydata(9, j + 2)
            gymaxp(j) = g_copydata(10, j + 2)
            gxminp(j) = g_copydata(11, j + 2)
            gxmaxp(j) = g_copydata(12, j + 2)
            zymin(j) = g_copydata(13, j + 2)
            zymax(j) = g_copydata(14, j + 2)
            phase(j) = g_copydata(15, j + 2)
            position(j) = g_copydata(16, j + 2)
        Next

        ' The base data is rebuilt for the new startno/stopno before the text boxes and the graph
        ' are refreshed.
        d = reset_basedata()
        If d = 1 Then
            GoTo L1
        End If

        txtDispStart.Text = Format(startno, "")
        txtDispNo.Text = Format(stopno - startno + 1, "")

        ' A red button means that cursor is shown. The pasted flags drive the colours.
        If vdisp = 1 Then
            cmdVCursor.ForeColor = Color.Red
        Else
            cmdVCursor.ForeColor = Color.Black
        End If

        If hdisp = 1 Then
            cmdHCursor.ForeColor = Color.Red
        Else
            cmdHCursor.ForeColor = Color.Black
        End If

        If qdisp = 1 Then
            cmdQCursor.ForeColor = Color.Red
        Else
            cmdQCursor.ForeColor = Color.Black
        End If

        ' The missing setting is not part of the saved text, so it is reset to 0 and its button is
        ' shown black.
        missing = 0
        cmdMissing.ForeColor = Color.Black
        pctGraph.Refresh()

        gdata_paste = 0
        Exit Function
L1: 
		gdata_paste = 1
	End Function
	
	Private Sub ME_GDPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ME_GDPaste.Click
		On Error GoTo L0
		
		Dim buff As String
		Dim ret As Integer
		
		g_message = "グラフデータの貼付けに問題があります。"
		
		buff = Clipboard.GetText()
		
		ret = gdata_paste(buff)
		
		If ret = 1 Then
		Else
			Exit Sub
		End If
L0: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' The zoom history works as a stack: cpre is advanced, and the slot it then points to stores
	''' the view before zooming (range and cursor positions). npre = cpre drops any forward entries.
	''' The maxpre check keeps cpre at most maxpre − 1.
	''' </summary>
	Private Sub cmdVExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVExpand.Click
		On Error GoTo L1
		
		Dim nrec As Integer
		Dim ret As Integer
		
		g_message = "垂直カーソル間の拡大に問題があります。"
		nrec = gs_recnumber(0)
		
		If vdisp = 1 Then
			If cpre + 1 > maxpre - 1 Then
				g_message = "これ以上拡大はできません。"
				GoTo L1
			End If
			
			cpre = cpre + 1
			npre = cpre
			
			prestartno(cpre) = startno
			prestopno(cpre) = stopno
			prevpA(cpre) = vpointA
			prevpB(cpre) = vpointB
			
			startno = vpointA
			stopno = vpointB
			
			changeonly = 1
			txtDispStart.Text = Format(startno, "")
			txtDispNo.Text = Format(stopno - startno + 1, "")
			changeonly = 0
			' expadd = 1 tells cmdVBack that the newest slot was just pushed. For example, cpre 0
			' → expand → cpre 1 holding the pre-zoom view. Back then restores slot 1 without
			' decrementing, and the next Back moves to slot 0.
			expadd = 1
			
			ret = reset_basedata()
			If ret = 1 Then
				GoTo L1
			End If
			
			pctGraph.Refresh()
		End If
		
		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdVBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVBack.Click
		On Error GoTo L1
		Dim nrec As Integer
		Dim ret As Integer
		
		g_message = "データの記憶に問題があります。"
		nrec = gs_recnumber(0)
		
		If vdisp = 1 Then
            ' A cpre below 0 means there is no history to restore.
            If cpre < 0 Then
                Exit Sub
            End If

            If expadd = 0 Then
                ' At cpre 0 the index stays put, so repeated Back presses keep restoring slot 0.
                If cpre > 0 Then
                    cpre = cpre - 1
                End If
            Else
                expadd = 0
            End If

            startno = prestartno(cpre)
            stopno = prestopno(cpre)

            vpointA = prevpA(cpre)
            vpointB = prevpB(cpre)

            changeonly = 1
            txtDispStart.Text = Format(startno, "")
            txtDispNo.Text = Format(stopno - startno + 1, "")
            changeonly = 0

			ret = reset_basedata
			If ret = 1 Then
				GoTo L1
			End If
			
			pctGraph.Refresh()
		End If
		
		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub cmdVForwad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVForwad.Click
		On Error GoTo L1
		
		Dim nrec As Integer
		Dim ret As Integer
		
		g_message = "データの記憶に問題があります。"
		nrec = gs_recnumber(0)
		
		If vdisp = 1 Then
			' Forward stops at npre, the last slot pushed by cmdVExpand.
			If cpre + 1 > npre Then
				Exit Sub
			End If
			
			cpre = cpre + 1
			
			startno = prestartno(cpre)
			stopno = prestopno(cpre)
			vpointA = prevpA(cpre)
			vpointB = prevpB(cpre)
			
			changeonly = 1
			txtDispStart.Text = Format(startno, "")
			txtDispNo.Text = Format(stopno - startno + 1, "")
			changeonly = 0
			
			ret = reset_basedata()
			If ret = 1 Then
				GoTo L1
			End If
			
			pctGraph.Refresh()
		End If
		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' The panel top is the txtGUpper value plus a 50-pixel margin, and the panel must fit between
	''' 50 and 920. For example, upper 100 and height 900 give 150 + 900 = 1050 &gt; 920, so the
	''' panel resets to full size: top 50, height 870. Val of non-numeric text is 0. set_TH runs
	''' even when no panel is selected.
	''' </summary>
	Private Sub cmdGSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGSet.Click
		Dim gnumber As Integer
		Dim gyupper As Double
		Dim gheight As Double

        If gselect > 0 Then
            gnumber = gselect - 1
            gyupper = Val(txtGUpper.Text) + 50
            gheight = Val(txtGHeight.Text)

            If gyupper < 50 Then
                gyupper = 50
                txtGUpper.Text = "0"
            End If

            If gyupper + gheight > 920 Then
                gyupper = 50
                txtGUpper.Text = "0"
                gheight = 870
                txtGHeight.Text = "870"
            End If

            gyminp(gnumber) = gyupper
            gymaxp(gnumber) = gyupper + gheight

            pctGraph.Refresh()
        End If
        set_TH()
    End Sub
	
	''' <summary>
	''' The vertical pair moves to the start of the displayed range and keeps its spacing, with B
	''' clipped to stopno. For example, A 300, B 350, startno 100, stopno 120 gives A 100, B 150,
	''' then B 120. The tracking cursor is centred only when vdisp is not 1.
	''' </summary>
	Private Sub cmdCenter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCenter.Click
		On Error GoTo L1
		
		Dim nrec As Integer
		Dim dpoint As Integer
		Dim ret As Integer
		
		g_message = "カーソルのリセットに問題があります。"
		nrec = gs_recnumber(0)
		
		If vdisp = 1 Then
			dpoint = vpointB - vpointA
			
			vpointA = startno
			vpointB = vpointA + dpoint
			
			If vpointB > stopno Then
				vpointB = stopno
			End If
			If repvcinfo = 1 Then
				' The vertical statistics are recomputed only when the open grid is the
				' vertical-cursor report.
				If Not IsNothing(g_frmResultGrid) AndAlso g_frmResultGrid.Text = "縦カーソル情報表示" Then
					ret = get_vcdata()
					If ret = 1 Then
						GoTo L1
					End If
					
					ret = set_vcdata
					If ret = 1 Then
						GoTo L1
					End If
					
					ret = set_vcresult()
					If ret = 1 Then
						GoTo L1
					End If
				End If
			End If
		Else
			If qdisp = 1 Then
				qpoint = get_dpoint(500)
			End If
		End If
		
		pctGraph.Refresh()
		
		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' stat_scale supplies the first tick (gs_init) and the step (gs_div). Steps are counted until
	''' fvalue ≥ dmax + g_err0, so ylast lies above dmax. For example, first 0, step 10, dmax 25
	''' gives ynd 3 and ylast 30, while dmax 30 gives ynd 4 and ylast 40.
	''' </summary>
	Private Function set_yaxis(ByRef dmin As Double, ByRef dmax As Double) As Integer
		On Error GoTo L1
		
		Dim pre_no As Integer
		Dim ret As Integer
		Dim fvalue As Double
		Dim ymax As Double
		
        If dmin = -9.99999999E+99 Or dmax = -9.99999999E+99 Then
            GoTo L1
        End If

        ret = stat_scale(dmin, dmax)
        If ret = 1 Then
            GoTo L1
        End If

        ydiv = gs_div
        ymax = dmax
        yfirst = gs_init
        gs_first(1) = yfirst
        gs_last(1) = ymax - 2 * g_err0
        gs_width(1) = ydiv

        ynd = 0
        fvalue = yfirst

        While ymax > fvalue - g_err0
            fvalue = fvalue + ydiv
            ynd = ynd + 1
        End While

        ylast = fvalue

        ' When dmax is at or below the first tick, one division is forced so the axis is never
        ' zero-height.
        If ynd = 0 Then
            ynd = 1
            ylast = yfirst + ydiv
        End If

        set_yaxis = 0
        Exit Function
L1: 
		g_message = "y軸の設定に問題があります。(set_yaxis)"
		set_yaxis = 1
	End Function
	
	''' <summary>
	''' Each size item only sets font_size; the paint handler builds the font from it.
	''' </summary>
	Private Sub MS_Point08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MS_Point08.Click
		font_size = 8
		pctGraph.Refresh()
	End Sub
	
	Private Sub MS_Point09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MS_Point09.Click
		font_size = 9
		pctGraph.Refresh()
	End Sub
	
	Private Sub MS_Point10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MS_Point10.Click
		font_size = 10
		pctGraph.Refresh()
	End Sub
	
	Private Sub MS_Point11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MS_Point11.Click
		font_size = 11
		pctGraph.Refresh()
	End Sub
	
	''' <summary>
	''' Empty cells in ge_data are replaced in place by linear interpolation between the nearest
	''' filled cells above and below in the same column. For example, 10, "", "", 40 gives no = 2
	''' and fills 10 + 30/3 = 20 and 10 + 60/3 = 30. The first and last rows must be filled. The
	''' window is then opened or reused, and rdbResult is checked.
	''' </summary>
	Private Sub cmdFFT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFFT.Click
		On Error GoTo L1
		
		Dim i As Double
		Dim j As Double
		Dim tvalue As Double
		Dim svalue As Double
		Dim lvalue As Double
		Dim no As Integer
		
		g_message = "周波数解析が呼び出せません。"
		
		If gs_varnumber < 2 Then
			g_message = "時間と変数を1つ以上選んでグラフを描いて実行して下さい。"
			GoTo L1
		End If
		
		If ge_ncol < 2 Then
			g_message = "選択範囲のデータを表示して実行して下さい。"
			GoTo L1
		End If
		
		For i = 0 To ge_nrow - 1
			For j = 0 To ge_ncol - 1
				
				If CStr(ge_data(i, j)) = "" Then
					If i = 0 Or i = ge_nrow - 1 Then
						g_message = "選択範囲の先頭と最後は欠損値以外のデータが必要です。"
						GoTo L1
					End If
					
					' Row i − 1 is always filled here: it is either original data or was
					' interpolated earlier in this scan.
					tvalue = ge_data(i - 1, j)
					no = 1
					
					While CStr(ge_data(i + no, j)) = ""
						no = no + 1
						If i + no > ge_nrow - 1 Then
							g_message = "選択範囲の先頭と最後は欠損値以外のデータが必要です。"
							GoTo L1
						End If
					End While
					
					lvalue = ge_data(i + no, j)
					
					For svalue = 0 To no - 1
						ge_data(i + svalue, j) = tvalue + (svalue + 1) * (lvalue - tvalue) / (no + 1)
					Next 
				End If
			Next 
		Next 
		
		gf_unitname = unitname(0)
		
		If IsNothing(g_frmFFT) Then
			g_frmFFT = New frmFFT
		End If
		g_frmFFT.BringToFront()
		g_frmFFT.rdbResult.Checked = True
		Exit Sub
L1: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' The right edge of the plot area moves to gx, and each panel's x-extents are scaled
	''' proportionally about gxmin. For example, gxmin 50, old gxmax 900 and new 850 move a panel
	''' edge at 900 to 50 + 850 × 800 / 850 = 850. Any error shows the initial-graph message.
	''' </summary>
	Private Sub set_gxmax(ByVal gx As Double)
		On Error GoTo L0
		
		Dim j As Integer
		Dim end_col As Integer
		Dim postemp As Double
		
        If rdbData1.Checked = True Then
            end_col = gs_varnumber - 1
        Else
            end_col = gf_ncol - 1
        End If

        If end_col < 0 Then
            GoTo L0
        End If
	
		postemp = gxmax
		gxmax = gx
		
		For j = 0 To end_col - 1
			gxminp(j) = gxmin + (gxminp(j) - gxmin) * (gxmax - gxmin) / (postemp - gxmin)
			gxmaxp(j) = gxmin + (gxmaxp(j) - gxmin) * (gxmax - gxmin) / (postemp - gxmin)
		Next 
		pctGraph.Refresh()
		
		Exit Sub
L0: 
		MsgBox("初期グラフを描いて利用して下さい。", MsgBoxStyle.Exclamation)
	End Sub
	
	Private Sub MS_RAxis900_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MS_RAxis900.Click
		set_gxmax(900)
	End Sub
	
	Private Sub MS_RAxis875_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MS_RAxis875.Click
		set_gxmax(875)
	End Sub
	
	Private Sub MS_RAxis850_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MS_RAxis850.Click
		set_gxmax(850)
	End Sub
	
	''' <summary>
	''' disphandle toggles between 0 and 1; any other value is left unchanged.
	''' </summary>
	Private Sub ToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
		If disphandle = 0 Then
			disphandle = 1
		Else
			If disphandle = 1 Then
				disphandle = 0
			End If
		End If
		
		pctGraph.Refresh()
	End Sub
	
	''' <summary>
	''' Each help line is passed to resprint in order, then a new frmResultText captioned by
	''' g_restextcaption is sized to 520 × 300 and centred in the MDI parent.
	''' </summary>
	Private Sub cmdExplain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
		Dim buff As String
		
		buff = ""
        resprint(buff)
        buff = "データの形式について"
        resprint(buff)
        buff = "　1行目にデータの単位を加えることもできます。"
        resprint(buff)

        buff = "欠損値について"
        resprint(buff)
        buff = "　グリッドエディタのデータで時間だけは欠損値を含むことが出来ません。"
        resprint(buff)
        buff = "　時間以外の欠損値はそのまま表示されます。"
        resprint(buff)
        buff = "　周波数解析にデータを渡す場合、欠損値は前後の値で補正されます。"
        resprint(buff)
        buff = "　その際先頭と最後のデータは欠損値にできません。"
        resprint(buff)

        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2

    End Sub
	
	Private Sub M_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_Edit.Click
	End Sub
	
	''' <summary>
	''' Data source 1 is selected and the graph is redrawn first, because gdata_paste validates the
	''' saved text in g_string(10) against the counts of the source rdbData1 selects.
	''' </summary>
	Private Sub cmdGPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGPaste.Click
		On Error GoTo L0
		
		Dim buff As String
		Dim ret As Integer
		
		g_message = "データの復帰が出来ません。"
		rdbData1.Checked = True
		cmdGraph_Click(sender, e)
		buff = g_string(10)
		ret = gdata_paste(buff)
		
		If ret = 1 Then
		Else
			Exit Sub
		End If
L0: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
End Class
