' Shows the shared result table g_resgriddata in a DataGridView. It lets the user copy, print,
' save, transpose, shift or trim that table, or move it into the grid editor's pages.
' g_resgriddata is indexed (row, column) and keeps the header texts in row 0 and column 0, so its
' bounds are (g_resgridrow, g_resgridcol). The control has g_resgridrow rows and g_resgridcol
' columns and takes (column, row) indices. Load fills the control from the array. Each reshaping
' command first calls get_resgrid to snapshot both into dgrid, bcolor, fcolor and pgrid, then
' rebuilds both from those snapshots and ends with set_grsize.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing

Friend Class frmResultGrid
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Default column width in pixels. Load sets it to 76, and every reshaping command applies it
	''' to each column again.
	''' </summary>
	Dim gridwidth As Integer
	''' <summary>
	''' Snapshot of the displayed texts, indexed (row, column) with the headers at index 0.
	''' get_resgrid fills it, and the transpose, shift and delete commands read from it.
	''' </summary>
	Dim dgrid(,) As String
	''' <summary>
	''' Copy of g_resgriddata taken by get_resgrid. It is the only source of the old values once
	''' g_resgriddata has been re-dimensioned.
	''' </summary>
	Dim pgrid(,) As Object
	''' <summary>
	''' Back colour of each header and cell, captured alongside dgrid with the same indexing so
	''' rebuilt grids keep their colouring.
	''' </summary>
	Dim bcolor(,) As System.Drawing.Color
	''' <summary>
	''' Fore colour of each header and cell, indexed like bcolor.
	''' </summary>
	Dim fcolor(,) As System.Drawing.Color
    ''' <summary>
    ''' Text still waiting to be printed. The print command fills it from gridtotext, PrintPage cuts
    ''' one page off it per call, and it is rebuilt after the last page.
    ''' </summary>
    Dim StrPrint As String

    ''' <summary>
    ''' Sizes the form to fit its grid. The width is the row-header width plus all column widths
    ''' plus 40, capped at three quarters of the main window's width. Example: a 50-pixel header and
    ''' three 76-pixel columns sum to 278, so Width becomes 318 when the main window is wider than
    ''' 424. Mode 0 also fits the height to the column header plus all row heights; any other mode
    ''' keeps the current height.
    ''' </summary>
    Public Sub set_grsize(ByVal mode As Integer)
        On Error GoTo gerror
        Dim i As Integer
        Dim hwidth As Integer, hheight As Integer, wksum As Integer, hksum As Integer
        ' Auto-sizing to all headers measures every row header, so tables over 10000 rows get a
        ' fixed width of 80 instead.
        If g_resgridrow <= 10000 Then
            grdData.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
        Else
            grdData.RowHeadersWidth = 80
        End If
        hwidth = grdData.RowHeadersWidth
        wksum = hwidth
        For i = 0 To g_resgridcol - 1
            wksum = wksum + grdData.Columns(i).Width
        Next
        If wksum + 40 < g_frmMDIAnalysis.Width * 3 / 4 Then
            Width = wksum + 40
        Else
            Width = g_frmMDIAnalysis.Width * 3 / 4
        End If
        If mode = 0 Then
            hheight = grdData.ColumnHeadersHeight
            hksum = hheight
            For i = 0 To g_resgridrow - 1
                hksum = hksum + grdData.Rows(i).Height
            Next
            ' Top is part of the test because the form's bottom edge, not only its height, has to
            ' stay above the main window's lower edge.
            If Top + hksum + 50 < g_frmMDIAnalysis.Height - 80 Then
                Height = hksum + 60
            Else
                Height = g_frmMDIAnalysis.Height - Top - 80
            End If
        End If
        ' With Programmatic sort mode a header click never re-sorts the rows, which keeps the
        ' control in step with g_resgriddata. grdData_CellClick switches to ColumnHeaderSelect,
        ' which DataGridView does not accept while any column's sort mode is Automatic.
        For i = 0 To grdData.ColumnCount - 1
            grdData.Columns(i).SortMode = DataGridViewColumnSortMode.Programmatic
        Next
        Exit Sub
' On any error the sizing stops part-way and the current cell moves to the top-left cell.
gerror:
        grdData.CurrentCell = grdData.Item(0, 0)
    End Sub

	''' <summary>
	''' Places the form at the main window's left edge, lower down when the main window is 800
	''' pixels or taller. It then copies the shared table into the control: delniko is applied to
	''' the header texts, numeric column headers are formatted, and row headers and cells are set
	''' before the form is sized.
	''' </summary>
	Private Sub frmResultGrid_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		On Error GoTo gerror
		Dim yy As Integer, xx As Integer, dwork As Double
		Dim st As String
        MenuStrip1.Visible = False
		Left = 0
		If g_frmMDIAnalysis.Height < 800 Then
			Top = 300
		Else
			Top = 380
		End If
		
		gridwidth = 76
		Text = g_resgridcaption
		
		' Counts come from the globals and exclude the header row and column held in
		' g_resgriddata.
		grdData.RowCount = g_resgridrow
		grdData.ColumnCount = g_resgridcol
		'clear step col width
		For xx = 0 To g_resgridcol - 1
			grdData.Columns.Item(xx).Width = gridwidth
		Next 
		grdData.ColumnHeadersHeight = 20
		
		'to delnico
		st = g_resgriddata(0, 0)
		' delniko's result is written back into the shared array itself, so later saves and editor
		' transfers also see the processed header texts.
		g_resgriddata(0, 0) = delniko(st)
		For xx = 0 To g_resgridcol - 1
			st = g_resgriddata(0, xx + 1)
			g_resgriddata(0, xx + 1) = delniko(st)
		Next 
		For yy = 0 To g_resgridrow - 1
			st = g_resgriddata(yy + 1, 0)
			g_resgriddata(yy + 1, 0) = delniko(st)
		Next 
		'data set
		grdData.TopLeftHeaderCell.Value = g_resgriddata(0, 0)
		For xx = 1 To g_resgridcol
			' Numeric column headers smaller in magnitude than g_err0 are shown as 0. When
			' g_resgridautodecimal is set, repdecimal supplies the display format for the value;
			' otherwise the raw text is kept.
			If IsNumeric(g_resgriddata(0, xx)) Then
				dwork = g_resgriddata(0, xx)
				If System.Math.Abs(dwork) < g_err0 Then
					dwork = 0
				End If
				If g_resgridautodecimal Then
					grdData.Columns.Item(xx - 1).HeaderCell.Value = VB.Format(dwork, repdecimal(dwork))
				Else
					grdData.Columns.Item(xx - 1).HeaderCell.Value = g_resgriddata(0, xx)
				End If
			Else
				' Date-like headers pass through CStr; any other text is placed in the header
				' unchanged.
				If IsDate(g_resgriddata(0, xx)) Then
					grdData.Columns.Item(xx - 1).HeaderCell.Value = CStr(g_resgriddata(0, xx))
				Else
					grdData.Columns.Item(xx - 1).HeaderCell.Value = g_resgriddata(0, xx)
				End If
			End If
		Next 
		For yy = 1 To g_resgridrow
			grdData.Rows.Item(yy - 1).HeaderCell.Value = g_resgriddata(yy, 0)
		Next 
		
		' Array cell (yy, xx) goes to control column xx - 1, row yy - 1. The array carries the
		' headers at index 0, and the control takes the column first.
		For yy = 1 To g_resgridrow
			For xx = 1 To g_resgridcol
				grdData.Item(xx - 1, yy - 1).Value = g_resgriddata(yy, xx)
			Next 
		Next 
		
		set_grsize(0)
		
		Me.Focus()
		' Auto-decimal is switched back on after each load. A caller that clears it before opening
		' this form therefore affects only that one load.
		g_resgridautodecimal = True
		Exit Sub
' An error leaves the grid partly filled and shows no message.
gerror: 
	End Sub
	
	''' <summary>
	''' Keeps the grid covering the whole client area after every resize.
	''' </summary>
	Private Sub frmResultGrid_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		grdData.Top = 0
		grdData.Left = 0
		grdData.Width = ClientRectangle.Width
		grdData.Height = ClientRectangle.Height
    End Sub

    ''' <summary>
    ''' Puts the whole grid, headers included, on the clipboard as tab-separated text. The top-left
    ''' header comes first and every line ends in CR LF. The control is hidden while the text is
    ''' built. M_E_SEditor_Click also calls this to hand the table to the editor through the
    ''' clipboard.
    ''' </summary>
    Sub M_E_Acopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Acopy.Click
        'copy
        grdData.Hide()
        g_rowcoldisp = 0
        Dim i As Integer, j As Integer
        Dim linedata As String = "", lines As String = ""
        ' The first line holds the top-left header followed by each column header; every later
        ' line starts with its row header.
        lines = grdData.TopLeftHeaderCell.Value
        For i = 0 To grdData.ColumnCount - 1
            lines = lines & vbTab & grdData.Columns(i).HeaderCell.Value
        Next
        linedata = linedata + lines + vbCrLf
        For i = 0 To grdData.RowCount - 1
            lines = grdData.Rows(i).HeaderCell.Value
            For j = 0 To grdData.ColumnCount - 1
                lines = lines & vbTab & grdData(j, i).Value
            Next
            linedata = linedata + lines + vbCrLf
        Next
        Clipboard.SetDataObject(linedata)
        grdData.Show()
    End Sub

    ''' <summary>
    ''' Copies the bounding rectangle of the selected cells, without headers, to the clipboard as
    ''' tab-separated rows. Example: a selection holding (row 2, column 1) and (row 4, column 3)
    ''' copies rows 2 to 4 across columns 1 to 3, including unselected cells inside that box.
    ''' grdData_KeyDown calls this for Ctrl+C.
    ''' </summary>
    Sub M_E_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Copy.Click
        On Error GoTo gerror
        g_rowcoldisp = 0
        Dim xs As Integer, ys As Integer, x As Integer, y As Integer, xx As Integer, yy As Integer
        Dim wstring As String
        Dim cc As Integer
        cc = grdData.SelectedCells.Count
        ' With nothing selected the warning is shown through the gmessage label, and g_rowcoldisp
        ' is left at 1.
        If cc < 1 Then
            g_message = "出力範囲を指定して下さい。"
            g_rowcoldisp = 1
            GoTo gmessage
        End If
        y = grdData.SelectedCells(0).RowIndex
        yy = grdData.SelectedCells(0).RowIndex
        x = grdData.SelectedCells(0).ColumnIndex
        xx = grdData.SelectedCells(0).ColumnIndex
        ' The order of SelectedCells is not positional, so every selected cell is checked for the
        ' smallest and largest row and column.
        For i As Integer = 0 To cc - 1
            If grdData.SelectedCells(i).RowIndex < y Then y = grdData.SelectedCells(i).RowIndex
            If grdData.SelectedCells(i).ColumnIndex < x Then x = grdData.SelectedCells(i).ColumnIndex
            If grdData.SelectedCells(i).RowIndex > yy Then yy = grdData.SelectedCells(i).RowIndex
            If grdData.SelectedCells(i).ColumnIndex > xx Then xx = grdData.SelectedCells(i).ColumnIndex
        Next
        wstring = ""
        For i As Integer = y To yy
            Dim wline As String
            wline = ""
            For j As Integer = x To xx
                Dim ws As String
                ws = grdData.Item(j, i).Value
                ' The first column of each line gets no leading tab, so each line has one field
                ' per column in the box.
                If j = x Then
                    wline = ws
                Else
                    wline = wline + vbTab + ws
                End If
            Next
            wstring = wstring + wline + vbCrLf
        Next
        Clipboard.SetDataObject(wstring)
' Normal completion also falls through this label, so g_rowcoldisp ends at 1 whether or not an
' error occurred.
gerror:    'change row-col disp.
        g_rowcoldisp = 1
        Exit Sub
gmessage:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Transposes the table, so rows become columns and row headers become column headers.
    ''' get_resgrid snapshots the table first. g_resgriddata is then rebuilt as the transpose of
    ''' pgrid, and the control is rebuilt from dgrid and the colour arrays. Example: a 3-row,
    ''' 5-column table becomes 5 rows by 3 columns, and the value at row 1, column 4 moves to row 4,
    ''' column 1.
    ''' </summary>
    Sub M_E_eXchange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_eXchange.Click
        On Error GoTo gerror
        Dim x As Integer, y As Integer
        Dim ret As Integer
        ' A return of 1 means the snapshot failed, so nothing has been changed yet and the command
        ' stops.
        ret = get_resgrid()
        If ret = 1 Then
            Exit Sub
        End If
        Dim wgridcol As Integer, wgridrow As Integer
        wgridcol = g_resgridrow
        wgridrow = g_resgridcol
        g_resgridrow = wgridrow
        g_resgridcol = wgridcol
        grdData.RowCount = wgridrow
        grdData.ColumnCount = wgridcol
        ' ReDim discards the old contents, so from here on pgrid holds the only copy of the
        ' previous values.
        ReDim g_resgriddata(wgridrow, wgridcol)
        For y = 0 To wgridcol
            For x = 0 To wgridrow
                ' x runs over the new rows and y over the new columns, so new cell (x, y) takes
                ' old cell (y, x), headers included.
                g_resgriddata(x, y) = pgrid(y, x)
            Next
        Next
        grdData.TopLeftHeaderCell.Value = dgrid(0, 0)
        For x = 1 To wgridcol
            ' dgrid keeps the old (row, column) layout, so old row header x, dgrid(x, 0), becomes
            ' new column header x.
            grdData.Columns.Item(x - 1).HeaderCell.Value = dgrid(x, 0)
        Next
        For y = 1 To wgridrow
            grdData.Rows.Item(y - 1).HeaderCell.Value = dgrid(0, y)
            For x = 1 To wgridcol
                grdData.Item(x - 1, y - 1).Value = dgrid(x, y)
                ' The colours are carried over with the texts, so highlighted cells stay
                ' highlighted in their transposed places.
                grdData.Item(x - 1, y - 1).Style.BackColor() = bcolor(x, y)
                grdData.Item(x - 1, y - 1).Style.ForeColor() = fcolor(x, y)
            Next
        Next
        For i As Integer = 0 To g_resgridcol - 1
            grdData.Columns.Item(i).Width = gridwidth
        Next i
        grdData.ColumnHeadersHeight = 20
        set_grsize(0)
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
gerror:

    End Sub

    ''' <summary>
    ''' Closing also triggers the Closed and Disposed handlers, which clear g_frmResultGrid.
    ''' </summary>
    Sub M_F_eXit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_eXit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Converts the grid to text with gridtotext, applies the shared PageSetting and prints after
    ''' the print dialog returns OK. PrintPage then consumes StrPrint one page per call. Any
    ''' exception is reported with its message.
    ''' </summary>
    Private Sub M_F_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Print.Click
        Try
            ' PageSetting is also what the page setup command edits, so the margins chosen there
            ' apply to this print.
            PrintDocument1.DefaultPageSettings = PageSetting
            StrPrint = gridtotext(grdData)
            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                PrintDocument1.Print()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prints as much of StrPrint as fits inside the margins and keeps the rest for the next page.
    ''' MeasureString returns in cChar how many leading characters fit. That prefix is drawn and cut
    ''' from StrPrint, and HasMorePages makes the print system call this handler again.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim myFont As New Font("ＭＳ ゴシック", 10.5!)
        Dim cLine As Integer
        Dim [cChar] As Integer
        '印刷する文字列
        Dim myStrngFormat As New StringFormat()
        '印刷する第1引数の領域を取得する
        Dim myLayout As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, _
        e.MarginBounds.Width, e.MarginBounds.Height)
        'マージン領域にぴったりと納めた場合、1つでも超える文字があると次ページにあふれるので、邪魔にならないフォント高だけ引いておく
        Dim mySizF As New SizeF(e.MarginBounds.Width, e.MarginBounds.Height - _
        myFont.GetHeight(e.Graphics))
        '印刷する領域に入り切る文字列数（cChar）を取得する
        e.Graphics.MeasureString(StrPrint, myFont, mySizF, myStrngFormat, _
        [cChar], cLine)
        'ページ内に入る行までの文字列を取得する
        Dim myPrintString As String
        ' cChar counts from the start of StrPrint, so this prefix is exactly the text that was
        ' measured as fitting.
        myPrintString = StrPrint.Substring(0, [cChar])
        'ページ内に入る行までの文字列を印刷する
        e.Graphics.DrawString(myPrintString, myFont, Brushes.Black, myLayout, _
        myStrngFormat)
        '次ページへ印刷するデータがあるかどうか
        If StrPrint.Length > [cChar] Then
            'このプロシージャを繰り返す
            StrPrint = StrPrint.Substring([cChar])
            ' The remaining text stays in StrPrint, so the next call starts where this page
            ' stopped.
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' After the last page StrPrint is rebuilt from the grid, so a later print run starts
            ' again with the full text.
            StrPrint = gridtotext(grdData)
        End If
        ' The font and format are created on every page, so both are disposed on every page.
        myStrngFormat.Dispose()
        myFont.Dispose()
    End Sub

    ''' <summary>
    ''' Only the four margins are saved and restored; any other page setting changed in the dialog
    ''' is not copied back.
    ''' </summary>
    Private Sub M_F_PSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_PSetup.Click
        Dim margins(3) As Double
        margins(0) = PageSetting.Margins.Left
        margins(1) = PageSetting.Margins.Right
        margins(2) = PageSetting.Margins.Top
        margins(3) = PageSetting.Margins.Bottom
        ' Margins are hundredths of an inch; the dialog shows them in millimetres and turns them back.
        ' The dialog edits PageSetting in place, so Cancel restores the saved values.
        PageSetupDialog1.EnableMetric = True
        PageSetupDialog1.PageSettings = PageSetting
        If PageSetupDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Exit Sub
        Else
            PageSetting.Margins.Left = margins(0)
            PageSetting.Margins.Right = margins(1)
            PageSetting.Margins.Top = margins(2)
            PageSetting.Margins.Bottom = margins(3)
        End If
    End Sub

    ''' <summary>
    ''' Writes the shared table, headers included, as comma-separated text. The first line is
    ''' "1,rows,cols", the next "rows,cols", then rows + 1 lines of cols + 1 fields, then two empty
    ''' lines. Example: 2 rows by 3 columns write "1,2,3", "2,3", three lines of four fields and two
    ''' blank lines. The values come from g_resgriddata, not from the control.
    ''' </summary>
    Private Sub M_F_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Save.Click
        On Error GoTo gerror
        SaveFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        Dim i As Integer, j As Integer, st As String, wfile As String
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            wfile = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        ' The save proceeds only when the dialog returned OK with a non-empty file name.
        If wfile <> "" Then
            FileOpen(1, wfile, OpenMode.Output)
            PrintLine(1, "1," & Format(g_resgridrow, "") & "," & Format(g_resgridcol, ""))
            PrintLine(1, Format(g_resgridrow, "") & "," & Format(g_resgridcol, ""))
            ' Row 0 holds the top-left and column headers, and field 0 of every later line is that
            ' row's header.
            For i = 0 To g_resgridrow
                st = ""
                For j = 0 To g_resgridcol
                    If j = 0 Then
                        st = g_resgriddata(i, j)
                    Else
                        st = st & "," & g_resgriddata(i, j)
                    End If
                Next
                PrintLine(1, st)
            Next
            PrintLine(1, "")
            PrintLine(1, "")
            FileClose(1)
        End If
        'set cell
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
' Any error closes file number 1 and reports that the chosen file could not be written.
gerror:
        FileClose(1)
        MsgBox(wfile & "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Clicking the form gives the focus back to the form.
    ''' </summary>
    Private Sub frmResultGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub grdData_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Focus()
    End Sub
    ''' <summary>
    ''' Both Disposed and Closed clear g_frmResultGrid, so the shared reference is released however
    ''' the form ends.
    ''' </summary>
    Private Sub frmResultGrid_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmResultGrid = Nothing
    End Sub

    ''' <summary>
    ''' Formats the numeric cells of a block of the shared array with the format string st and shows
    ''' them in the grid. The corners may be passed in either order. grx values are array row
    ''' indices and gry values are column indices, both counting the header at 0, so array cell (x,
    ''' y) appears in control column y - 1, row x - 1. A value equal to -9.99999999E+99 is shown
    ''' blank. Non-numeric cells and the array itself are left unchanged.
    ''' </summary>
    Public Sub set_format(ByVal grx1 As Integer, ByVal gry1 As Integer, ByVal grx2 As Integer, ByVal gry2 As Integer, ByRef st As String)
        On Error GoTo gerror
        Dim x As Integer, y As Integer
        Dim grx11 As Integer, gry11 As Integer, grx21 As Integer, gry21 As Integer
        Dim px As Integer, py As Integer
        grx11 = smaller(grx1, grx2)
        grx21 = larger(grx1, grx2)
        gry11 = smaller(gry1, gry2)
        gry21 = larger(gry1, gry2)
        ' The current position is kept one-based so the error label, which normal completion also
        ' reaches, can restore it.
        py = grdData.CurrentCell.RowIndex + 1
        px = grdData.CurrentCell.ColumnIndex + 1
        For x = grx11 To grx21
            For y = gry11 To gry21
                If IsNumeric(g_resgriddata(x, y)) Then
                    If CDbl(g_resgriddata(x, y)) = -9.99999999E+99 Then
                        grdData.Item(y - 1, x - 1).Value = ""
                    Else
                        grdData.Item(y - 1, x - 1).Value = Format(CDbl(g_resgriddata(x, y)), st)
                    End If
                End If
            Next
        Next
' Reached after the loops finish and on any error, so the user's current cell is restored in both
' cases.
gerror:
        grdData.CurrentCell = grdData.Item(px - 1, py - 1)
    End Sub

    ''' <summary>
    ''' Disposes any open column-width form and creates a new one. g_integer(0) is set to 2 before
    ''' construction, so the value is already in place when the new form initialises.
    ''' </summary>
    Private Sub M_V_Grid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_V_Grid.Click
        If IsNothing(g_frmGridWidth) = False Then
            g_frmGridWidth.Dispose()
        End If
        g_integer(0) = 2
        g_frmGridWidth = New frmGridWidth
    End Sub

    ''' <summary>
    ''' Same pattern for the format form: the old instance is disposed before the new one is
    ''' created.
    ''' </summary>
    Private Sub M_V_Format_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_V_Format.Click
        If IsNothing(g_frmResGridFormat) = False Then
            g_frmResGridFormat.Dispose()
        End If
        g_frmResGridFormat = New frmResGridFormat
    End Sub

    ''' <summary>
    ''' Appends the displayed table to the grid editor's shared page data as a new last page. ReDim
    ''' without Preserve clears arrays, so each page's row and column counts, cell texts and
    ''' comments are first copied to local arrays. The code then calls set_org, enlarges the globals
    ''' by one page and restores the saved pages. Finally it fills the new page from the control's
    ''' headers and cells and switches the editor to that page.
    ''' </summary>
    Private Sub M_E_Editor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Editor.Click
        Dim x As Integer, y As Integer, page As Integer
        Dim ret As Integer
        Dim maxrow As Integer, maxcol As Integer
        Dim gcrownumber() As Integer, gccolnumber() As Integer
        Dim gcgrid(,,) As Object, pcg(,) As String
        On Error GoTo gerror
        ret = CInt(MsgBox("エディターの最終ページに表示データを追加します。", MsgBoxStyle.OkCancel))
        If ret = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' EndEdit commits a cell still being typed into, so its text is part of the new page.
        grdData.EndEdit()
        page = g_pagenumber
        maxrow = g_maxrownumber
        maxcol = g_maxcolnumber
        ReDim gcrownumber(page - 1)
        ReDim gccolnumber(page - 1)
        For x = 0 To page - 1
            gcrownumber(x) = g_rownumber(x)
            gccolnumber(x) = g_colnumber(x)
        Next
        ReDim gcgrid(page - 1, maxrow, maxcol)
        For x = 0 To page - 1
            ' Each page is copied only up to its own row and column counts; anything beyond them
            ' is not kept.
            For y = 0 To gcrownumber(x)
                For i As Integer = 0 To gccolnumber(x)
                    gcgrid(x, y, i) = g_grid(x, y, i)
                Next
            Next
        Next
        ReDim pcg(g_pagenumber - 1, 1)
        For x = 0 To g_pagenumber - 1
            pcg(x, 0) = g_pagecomment(x, 0)
            pcg(x, 1) = g_pagecomment(x, 1)
        Next
        ' set_org runs after the pages are saved and before the shared arrays are re-dimensioned.
        g_frmGridEdit.set_org()
        g_pagenumber = page + 1
        ReDim g_rownumber(g_pagenumber - 1)
        ReDim g_colnumber(g_pagenumber - 1)
        ReDim g_pagecomment(g_pagenumber - 1, 1)
        For x = 0 To page - 1
            g_rownumber(x) = gcrownumber(x)
            g_colnumber(x) = gccolnumber(x)
        Next
        g_rownumber(g_pagenumber - 1) = g_resgridrow
        g_colnumber(g_pagenumber - 1) = g_resgridcol
        ' The shared bounds grow to fit the new page. Example: old maxima of 10 rows and 4 columns
        ' with a 12-row, 3-column result give 12 and 4.
        If g_resgridrow > maxrow Then
            g_maxrownumber = g_resgridrow
        Else
            g_maxrownumber = maxrow
        End If
        If g_resgridcol > maxcol Then
            g_maxcolnumber = g_resgridcol
        Else
            g_maxcolnumber = maxcol
        End If
        ' Every page shares the same row and column bounds, so g_grid is sized by the new maxima.
        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
        For x = 0 To page - 1
            For y = 0 To gcrownumber(x)
                For i As Integer = 0 To gccolnumber(x)
                    g_grid(x, y, i) = gcgrid(x, y, i)
                Next
            Next
        Next
        For x = 0 To page - 1
            g_pagecomment(x, 0) = pcg(x, 0)
            g_pagecomment(x, 1) = pcg(x, 1)
        Next
        ' Texts come from the control rather than g_resgriddata, so the editor receives exactly
        ' what is displayed, including formatted or deleted values.
        g_grid(g_pagenumber - 1, 0, 0) = grdData.TopLeftHeaderCell.Value
        For i As Integer = 0 To g_colnumber(g_pagenumber - 1) - 1
            g_grid(g_pagenumber - 1, 0, i + 1) = grdData.Columns(i).HeaderCell.Value
        Next
        For x = 0 To g_rownumber(g_pagenumber - 1) - 1
            g_grid(g_pagenumber - 1, x + 1, 0) = grdData.Rows(x).HeaderCell.Value
            For i As Integer = 0 To g_colnumber(g_pagenumber - 1) - 1
                g_grid(g_pagenumber - 1, x + 1, i + 1) = grdData.Item(i, x).Value
            Next
        Next
        g_pagecomment(g_pagenumber - 1, 0) = ""
        g_pagecomment(g_pagenumber - 1, 1) = ""
        ' The new page is made current before change_page, so the editor displays it.
        g_currentpage = g_pagenumber - 1
        g_frmGridEdit.change_page()
        g_frmGridEdit.set_edsize(0)
        g_frmGridEdit.Focus()
        Exit Sub
' Any error in the copy or the re-dimensioning shows one generic message.
gerror:
        MsgBox("処理に問題があります。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub frmResultGrid_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        g_frmResultGrid = Nothing
    End Sub

    ''' <summary>
    ''' A click on a row header (column index -1) switches to row selection, and a click on a column
    ''' header (row index -1) to column selection. A click on an ordinary cell leaves the mode
    ''' unchanged.
    ''' </summary>
    Private Sub grdData_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdData.CellClick
        If e.ColumnIndex = -1 Then
            grdData.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        ElseIf e.RowIndex = -1 Then
            grdData.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
        End If
    End Sub

    ''' <summary>
    ''' Replaces the editor's current page with the whole table. M_E_Acopy_Click puts the full grid
    ''' on the clipboard, and the editor's own paste-all handler reads it back. The page's two
    ''' comments are then cleared both in the shared array and in the editor's text boxes. The grid
    ''' editor must already be open.
    ''' </summary>
    Private Sub M_E_SEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_SEditor.Click
        '全貼付と同じ
        Dim ret As Integer
        If IsNothing(g_frmGridEdit) Then
            MsgBox("グリッドエディタが開かれていません。")
            Exit Sub
        End If
        ' The pending cell edit is committed before the copy, so the clipboard text includes it.
        grdData.EndEdit()
        ret = CInt(MsgBox("エディターの現在ページに表示データを貼り付けます。", MsgBoxStyle.OkCancel))
        If ret = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        M_E_Acopy_Click(sender, e)
        g_frmGridEdit.M_E_AllPaste_Click(sender, e)
        g_pagecomment(g_currentpage, 0) = ""
        g_pagecomment(g_currentpage, 1) = ""
        g_frmGridEdit.txtAnalysis.Text = g_pagecomment(g_currentpage, 0)
        g_frmGridEdit.txtNote.Text = g_pagecomment(g_currentpage, 1)
    End Sub

    ''' <summary>
    ''' Appends every result column to the right of the editor's current page. If the page has fewer
    ''' rows than the result, the user is asked, and the missing rows are added as well. Column
    ''' headers come from g_resgriddata row 0 and values from the control, written after the page's
    ''' existing columns; to_gridcontrol then redisplays the page. Example: a 4-column page
    ''' receiving 3 result columns gets them in g_grid columns 5 to 7.
    ''' </summary>
    Private Sub M_E_TEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_TEditor.Click
        '列方向へ貼り付け added col
        Dim x As Integer, y As Integer, ret As Integer, coladd As Integer, rowadd As Integer
        On Error GoTo gerror
        If IsNothing(g_frmGridEdit) Then
            MsgBox("グリッドエディタが開かれていません。")
            Exit Sub
        End If
        g_frmGridEdit.grdData.EndEdit()
        ' The prompt appears only when the row counts differ; OK continues with the larger count.
        If g_resgridrow <> g_rownumber(g_currentpage) Then
            ret = CInt(MsgBox("行の数が異なります。多い方にグリッドエディタを合わせてコピーします。", MsgBoxStyle.OkCancel))
            If ret = MsgBoxResult.Cancel Or ret = MsgBoxResult.Abort Then
                Exit Sub
            End If
        End If
        g_rowcoldisp = 0
        g_togmode = 0
        Dim nrow As Integer, ncol As Integer, ocol As Integer
        ' The page's column count is read before set_org and c_add run, so the new columns are
        ' written after the old ones.
        ocol = g_colnumber(g_currentpage)
        g_frmGridEdit.set_org()
        ' When the page has at least as many rows, only the result's rows are written; page rows
        ' beyond g_resgridrow in the new columns are not set here.
        If g_resgridrow <= g_rownumber(g_currentpage) Then
            nrow = g_resgridrow
            If g_resgridcol > 0 Then
                'add
                g_frmGridEdit.c_add(g_resgridcol)
                g_frmGridEdit.set_edsize(0)
            End If
            For x = 0 To g_resgridcol - 1
                g_grid(g_currentpage, 0, ocol + x + 1) = g_resgriddata(0, x + 1)
                For y = 0 To nrow - 1
                    g_grid(g_currentpage, y + 1, ocol + x + 1) = grdData.Item(x, y).Value
                Next
            Next
            g_frmGridEdit.to_gridcontrol()
        ElseIf g_resgridrow > g_rownumber(g_currentpage) Then
            nrow = g_resgridrow
            ' rowadd is the shortfall. Example: 12 result rows against a 9-row page adds 3 rows.
            rowadd = g_resgridrow - g_rownumber(g_currentpage)
            If g_resgridcol > 0 Then
                'add
                g_frmGridEdit.c_add(g_resgridcol)
                g_frmGridEdit.r_add(rowadd)
                g_frmGridEdit.set_edsize(0)
            End If
            For x = 0 To g_resgridcol - 1
                g_grid(g_currentpage, 0, ocol + x + 1) = g_resgriddata(0, x + 1)
                For y = 0 To nrow - 1
                    g_grid(g_currentpage, y + 1, ocol + x + 1) = grdData.Item(x, y).Value
                Next
            Next
            g_frmGridEdit.to_gridcontrol()
        End If
        'change row-col disp.
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        ' The editor's cursor moves to the first appended column, whose zero-based index is the
        ' old column count.
        g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(ocol, 0)
        Exit Sub
' On error the flags are still restored, the edit flag is set and the editor's cursor returns to
' the top-left cell.
gerror:
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, 0)
    End Sub

    ''' <summary>
    ''' Snapshots the table before a reshaping command. dgrid, bcolor and fcolor take each header's
    ''' and cell's text and colours from the control, indexed (row, column) with the headers at 0,
    ''' and pgrid copies g_resgriddata. Returns 0 on success, or 1 with g_message set when any step
    ''' fails, so callers can stop before changing anything.
    ''' </summary>
    Private Function get_resgrid() As Integer
        On Error GoTo gerrcheck
        get_resgrid = 0
        ReDim dgrid(g_resgridrow, g_resgridcol)
        ReDim bcolor(g_resgridrow, g_resgridcol), fcolor(g_resgridrow, g_resgridcol)
        dgrid(0, 0) = grdData.TopLeftHeaderCell.Value
        bcolor(0, 0) = grdData.TopLeftHeaderCell.Style.BackColor
        fcolor(0, 0) = grdData.TopLeftHeaderCell.Style.ForeColor
        Dim x As Integer, y As Integer
        For x = 0 To g_resgridcol - 1
            dgrid(0, x + 1) = grdData.Columns.Item(x).HeaderCell.Value
            bcolor(0, x + 1) = grdData.Columns.Item(x).HeaderCell.Style.BackColor
            fcolor(0, x + 1) = grdData.Columns.Item(x).HeaderCell.Style.ForeColor
        Next
        For y = 0 To g_resgridrow - 1
            dgrid(y + 1, 0) = grdData.Rows.Item(y).HeaderCell.Value
            bcolor(y + 1, 0) = grdData.Rows(y).HeaderCell.Style.BackColor
            fcolor(y + 1, 0) = grdData.Rows(y).HeaderCell.Style.ForeColor
        Next
        ' Here x runs over rows and y over columns, so dgrid(x + 1, y + 1) reads control column y,
        ' row x.
        For x = 0 To g_resgridrow - 1
            For y = 0 To g_resgridcol - 1
                dgrid(x + 1, y + 1) = grdData.Item(y, x).Value
                bcolor(x + 1, y + 1) = grdData.Item(y, x).Style.BackColor
                fcolor(x + 1, y + 1) = grdData.Item(y, x).Style.ForeColor
            Next
        Next
        ' pgrid has the same bounds as g_resgriddata because both include the header row and
        ' column.
        ReDim pgrid(g_resgridrow, g_resgridcol)
        For x = 0 To g_resgridrow
            For y = 0 To g_resgridcol
                pgrid(x, y) = g_resgriddata(x, y)
            Next
        Next

        Exit Function
gerrcheck:
        get_resgrid = 1
        g_message = "枠移動に問題があります。(get_resgrid)"
    End Function
    ''' <summary>
    ''' Ctrl+C goes to the selection copy. Delete blanks every selected cell, marks the data as
    ''' edited and not analysed, and moves the current cell to the selection's top-left corner.
    ''' </summary>
    Private Sub grdData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdData.KeyDown
        If (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.C Then
            M_E_Copy_Click(sender, e)
            Exit Sub
        End If
        If e.KeyCode = Keys.Delete Then
            g_editchange = 1
            g_analyzed = 0
            g_rowcoldisp = 0
            g_togmode = 0
            Dim cc As Integer
            cc = grdData.SelectedCells.Count
            ' An empty selection shows a warning and restores both display flags.
            If cc < 1 Then
                g_message = "範囲を指定して下さい。"
                g_rowcoldisp = 1
                g_togmode = 1
                GoTo gerror
            End If
            Dim y As Integer, x As Integer, yy As Integer, xx As Integer
            y = grdData.SelectedCells(0).RowIndex
            x = grdData.SelectedCells(0).ColumnIndex
            yy = grdData.SelectedCells(0).RowIndex
            xx = grdData.SelectedCells(0).ColumnIndex
            ' The smallest and largest rows and columns only place the cursor; deletion clears the
            ' selected cells themselves, not their bounding box.
            For i As Integer = 0 To cc - 1
                If grdData.SelectedCells(i).RowIndex < y Then y = grdData.SelectedCells(i).RowIndex
                If grdData.SelectedCells(i).ColumnIndex < x Then x = grdData.SelectedCells(i).ColumnIndex
                If grdData.SelectedCells(i).RowIndex > yy Then yy = grdData.SelectedCells(i).RowIndex
                If grdData.SelectedCells(i).ColumnIndex > xx Then xx = grdData.SelectedCells(i).ColumnIndex
            Next
            'delete
            For i As Integer = 0 To cc - 1
                ' Only the control's values change here; g_resgriddata keeps its entries.
                grdData.SelectedCells(i).Value = ""
            Next
            g_rowcoldisp = 1
            g_togmode = 1
            grdData.CurrentCell = grdData.Item(x, y)
        End If
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Works like M_E_TEditor_Click, but appends only the result columns spanned by the selection.
    ''' The span runs between the first and the last selected cell, in column order. Example: a
    ''' first cell in column 5 and a last cell in column 2 give sx 2 and ex 5, so coladd is 4.
    ''' </summary>
    Private Sub M_E_DEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_DEditor.Click
        '指定列から貼り付け added col
        Dim pcol As Integer, scol As Integer, ocol As Integer
        Dim x As Integer, y As Integer, ret As Integer, coladd As Integer, rowadd As Integer, nrow As Integer
        On Error GoTo gerror
        If IsNothing(g_frmGridEdit) Then
            MsgBox("グリッドエディタが開かれていません。")
            Exit Sub
        End If
        g_frmGridEdit.grdData.EndEdit()
        If g_resgridrow <> g_rownumber(g_currentpage) Then
            ret = CInt(MsgBox("行の数が異なります。多い方にグリッドエディタを合わせてコピーします。", MsgBoxStyle.OkCancel))
            If ret = MsgBoxResult.Cancel Or ret = MsgBoxResult.Abort Then
                Exit Sub
            End If
        End If
        g_rowcoldisp = 0
        g_togmode = 0
        pcol = grdData.SelectedCells.Count - 1
        ' With no selection the warning is shown, and the error label restores the flags and the
        ' editor's cursor.
        If pcol < 0 Then
            g_message = "出力範囲を指定して下さい。"
            MsgBox(g_message, MsgBoxStyle.Exclamation)
            GoTo gerror
        End If
        Dim sy As Integer, ey As Integer, sx As Integer, ex As Integer
        sy = grdData.SelectedCells(0).RowIndex
        ey = grdData.SelectedCells(pcol).RowIndex
        sx = grdData.SelectedCells(0).ColumnIndex
        ex = grdData.SelectedCells(pcol).ColumnIndex
        ' Only the first and the last selected cells define the range; these swaps put their ends
        ' in ascending order.
        If sy > ey Then
            x = sy
            sy = ey
            ey = x
        End If
        If sx > ex Then
            x = sx
            sx = ex
            ex = x
        End If
        coladd = ex - sx + 1
        ocol = g_colnumber(g_currentpage)
        g_frmGridEdit.set_org()
        ' Because the ends are ordered, coladd is at least 1 here.
        If coladd > 0 Then
            If g_resgridrow <= g_rownumber(g_currentpage) Then
                nrow = g_resgridrow
                'add
                g_frmGridEdit.c_add(coladd)
                g_frmGridEdit.set_edsize(0)
            ElseIf g_resgridrow > g_rownumber(g_currentpage) Then
                nrow = g_resgridrow
                'add
                rowadd = g_resgridrow - g_rownumber(g_currentpage)
                g_frmGridEdit.c_add(coladd)
                g_frmGridEdit.r_add(rowadd)
                g_frmGridEdit.set_edsize(0)
            End If
        End If
        For x = 0 To coladd - 1
            ' Control column sx + x is column sx + x + 1 in g_resgriddata, which carries the
            ' header column at index 0.
            g_grid(g_currentpage, 0, ocol + x + 1) = g_resgriddata(0, sx + x + 1)
            For y = 0 To nrow - 1
                g_grid(g_currentpage, y + 1, ocol + x + 1) = grdData.Item(sx + x, y).Value
            Next
        Next
        g_frmGridEdit.to_gridcontrol()

        'change row-col disp. 
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(ocol, 0)
        Exit Sub
gerror:
        g_rowcoldisp = 1
        g_togmode = 1
        g_editchange = 1
        g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(0, 0)
    End Sub

    ''' <summary>
    ''' Shifts the whole table one row down and one column right. Both counts grow by one, every old
    ''' text including the headers moves diagonally into the data area, and the new top-left, column
    ''' and row headers are blank. Example: the old top-left header text ends up in control cell (0,
    ''' 0).
    ''' </summary>
    Private Sub MEM_RD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEM_RD.Click
        Dim x As Integer, y As Integer
        Dim ret As Integer
        On Error GoTo gerror
        g_message = "全体の右下への移動に問題があります。"
        grdData.EndEdit()
        ret = get_resgrid()
        If ret = 1 Then
            GoTo gerror
        End If
        g_resgridcol += 1
        g_resgridrow += 1
        ' Array row 0 and column 0 are not assigned after this ReDim, so they hold no text.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For y = 1 To g_resgridrow
            For x = 1 To g_resgridcol
                g_resgriddata(y, x) = pgrid(y - 1, x - 1)
            Next
        Next
        grdData.RowCount = g_resgridrow
        grdData.ColumnCount = g_resgridcol
        grdData.TopLeftHeaderCell.Value = ""
        For y = 0 To g_resgridcol - 1
            grdData.Columns.Item(y).HeaderCell.Value = ""
        Next
        For y = 0 To g_resgridrow - 1
            grdData.Rows.Item(y).HeaderCell.Value = ""
        Next
        For y = 0 To g_resgridrow - 1
            For x = 0 To g_resgridcol - 1
                ' Control cell (x, y) shows dgrid(y, x), so old texts, headers included, land one
                ' row and one column further in.
                grdData.Item(x, y).Value = dgrid(y, x)
                grdData.Item(x, y).Style.BackColor() = bcolor(y, x)
                grdData.Item(x, y).Style.ForeColor() = fcolor(y, x)
            Next
        Next
        For i As Integer = 0 To g_resgridcol - 1
            grdData.Columns.Item(i).Width = gridwidth
        Next i
        grdData.ColumnHeadersHeight = 20
        set_grsize(0)
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Reverses MEM_RD_Click: both counts drop by one and every text moves one row up and one
    ''' column left. The first data row and column therefore become the headers, and the old headers
    ''' are dropped. Example: old data cell at row 0, column 0, dgrid(1, 1), becomes the top-left
    ''' header.
    ''' </summary>
    Private Sub MEM_LU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEM_LU.Click
        Dim x As Integer, y As Integer
        Dim ret As Integer
        On Error GoTo gerror
        g_message = "全体の左上への移動に問題があります。"
        grdData.EndEdit()
        ret = get_resgrid()
        If ret = 1 Then
            GoTo gerror
        End If
        g_resgridcol -= 1
        g_resgridrow -= 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For y = 0 To g_resgridrow
            For x = 0 To g_resgridcol
                ' New array cell (y, x) takes old cell (y + 1, x + 1), so the old row 0 and column
                ' 0 are left out.
                g_resgriddata(y, x) = pgrid(y + 1, x + 1)
            Next
        Next
        grdData.RowCount = g_resgridrow
        grdData.ColumnCount = g_resgridcol
        grdData.TopLeftHeaderCell.Value = dgrid(1, 1)
        For y = 0 To g_resgridcol - 1
            grdData.Columns.Item(y).HeaderCell.Value = dgrid(1, y + 2)
        Next
        For y = 0 To g_resgridrow - 1
            grdData.Rows.Item(y).HeaderCell.Value = dgrid(y + 2, 1)
        Next
        For y = 0 To g_resgridrow - 1
            For x = 0 To g_resgridcol - 1
                ' The offset of 2 skips the old header at index 0 and the old first data row or
                ' column, which now serve as headers.
                grdData.Item(x, y).Value = dgrid(y + 2, x + 2)
                grdData.Item(x, y).Style.BackColor() = bcolor(y + 2, x + 2)
                grdData.Item(x, y).Style.ForeColor() = fcolor(y + 2, x + 2)
            Next
        Next
        For i As Integer = 0 To g_resgridcol - 1
            grdData.Columns.Item(i).Width = gridwidth
        Next i
        grdData.ColumnHeadersHeight = 20
        set_grsize(0)
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shifts one column right. The column count grows by one and the old row headers become the
    ''' first data column. Old column headers move one place right, the old top-left header becoming
    ''' the first column header, and the new row headers and top-left header are blank.
    ''' </summary>
    Private Sub MEM_Right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEM_Right.Click
        Dim x As Integer, y As Integer
        Dim ret As Integer
        On Error GoTo gerror
        g_message = "全体の右への移動に問題があります。"
        grdData.EndEdit()
        ret = get_resgrid()
        If ret = 1 Then
            GoTo gerror
        End If
        g_resgridcol += 1
        g_resgridrow = g_resgridrow
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For y = 0 To g_resgridrow
            For x = 1 To g_resgridcol
                ' Array column 0 is not assigned, so the new row headers in the array are empty.
                g_resgriddata(y, x) = pgrid(y, x - 1)
            Next
        Next
        grdData.RowCount = g_resgridrow
        grdData.ColumnCount = g_resgridcol
        grdData.TopLeftHeaderCell.Value = ""
        For y = 0 To g_resgridcol - 1
            ' Column header y shows dgrid(0, y), so new column 0 receives the old top-left header
            ' text.
            grdData.Columns.Item(y).HeaderCell.Value = dgrid(0, y)
        Next
        For y = 0 To g_resgridrow - 1
            grdData.Rows.Item(y).HeaderCell.Value = ""
        Next
        For y = 0 To g_resgridrow - 1
            For x = 0 To g_resgridcol - 1
                ' Control column x shows old array column x, so column 0 shows the old row
                ' headers.
                grdData.Item(x, y).Value = dgrid(y + 1, x)
                grdData.Item(x, y).Style.BackColor() = bcolor(y + 1, x)
                grdData.Item(x, y).Style.ForeColor() = fcolor(y + 1, x)
            Next
        Next
        For i As Integer = 0 To g_resgridcol - 1
            grdData.Columns.Item(i).Width = gridwidth
        Next i
        grdData.ColumnHeadersHeight = 20
        set_grsize(0)
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shifts one row down. The row count grows by one and the old column headers become the first
    ''' data row. The old top-left header becomes the first row header, and the new column headers
    ''' and top-left header are blank.
    ''' </summary>
    Private Sub MEM_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEM_Down.Click
        Dim x As Integer, y As Integer
        Dim ret As Integer
        On Error GoTo gerror
        g_message = "全体の下への移動に問題があります。"
        grdData.EndEdit()
        ret = get_resgrid()
        If ret = 1 Then
            GoTo gerror
        End If
        g_resgridcol = g_resgridcol
        g_resgridrow += 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For y = 1 To g_resgridrow
            For x = 0 To g_resgridcol
                ' Array row 0 is not assigned, so the new column headers in the array are empty.
                g_resgriddata(y, x) = pgrid(y - 1, x)
            Next
        Next
        grdData.RowCount = g_resgridrow
        grdData.ColumnCount = g_resgridcol
        grdData.TopLeftHeaderCell.Value = ""
        For y = 0 To g_resgridcol - 1
            grdData.Columns.Item(y).HeaderCell.Value = ""
        Next
        For y = 0 To g_resgridrow - 1
            ' Row header y shows dgrid(y, 0), so new row 0 receives the old top-left header text.
            grdData.Rows.Item(y).HeaderCell.Value = dgrid(y, 0)
        Next
        For y = 0 To g_resgridrow - 1
            For x = 0 To g_resgridcol - 1
                grdData.Item(x, y).Value = dgrid(y, x + 1)
                grdData.Item(x, y).Style.BackColor() = bcolor(y, x + 1)
                grdData.Item(x, y).Style.ForeColor() = fcolor(y, x + 1)
            Next
        Next
        For i As Integer = 0 To g_resgridcol - 1
            grdData.Columns.Item(i).Width = gridwidth
        Next i
        grdData.ColumnHeadersHeight = 20
        set_grsize(0)
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shifts one column left. The column count drops by one, the first data column becomes the row
    ''' headers, and its header becomes the top-left header. The old row headers and old top-left
    ''' header are dropped.
    ''' </summary>
    Private Sub MEM_Left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEM_Left.Click
        Dim x As Integer, y As Integer
        Dim ret As Integer
        On Error GoTo gerror
        g_message = "全体の左への移動に問題があります。"
        grdData.EndEdit()
        ret = get_resgrid()
        If ret = 1 Then
            GoTo gerror
        End If
        g_resgridcol -= 1
        g_resgridrow = g_resgridrow
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For y = 0 To g_resgridrow
            For x = 0 To g_resgridcol
                ' New array column x takes old column x + 1, so the old header column is dropped
                ' and the old first data column becomes the header column.
                g_resgriddata(y, x) = pgrid(y, x + 1)
            Next
        Next
        grdData.RowCount = g_resgridrow
        grdData.ColumnCount = g_resgridcol
        grdData.TopLeftHeaderCell.Value = dgrid(0, 1)
        For y = 0 To g_resgridcol - 1
            grdData.Columns.Item(y).HeaderCell.Value = dgrid(0, y + 2)
        Next
        For y = 0 To g_resgridrow - 1
            grdData.Rows.Item(y).HeaderCell.Value = dgrid(y + 1, 1)
        Next
        For y = 0 To g_resgridrow - 1
            For x = 0 To g_resgridcol - 1
                grdData.Item(x, y).Value = dgrid(y + 1, x + 2)
                grdData.Item(x, y).Style.BackColor() = bcolor(y + 1, x + 2)
                grdData.Item(x, y).Style.ForeColor() = fcolor(y + 1, x + 2)
            Next
        Next
        For i As Integer = 0 To g_resgridcol - 1
            grdData.Columns.Item(i).Width = gridwidth
        Next i
        grdData.ColumnHeadersHeight = 20
        set_grsize(0)
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shifts one row up. The row count drops by one, the first data row becomes the column
    ''' headers, and its row header becomes the top-left header. The old column headers and old
    ''' top-left header are dropped.
    ''' </summary>
    Private Sub MEM_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEM_Up.Click
        Dim x As Integer, y As Integer
        Dim ret As Integer
        On Error GoTo gerror
        g_message = "全体の上への移動に問題があります。"
        grdData.EndEdit()
        ret = get_resgrid()
        If ret = 1 Then
            GoTo gerror
        End If
        g_resgridcol = g_resgridcol
        g_resgridrow -= 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For y = 0 To g_resgridrow
            For x = 0 To g_resgridcol
                ' New array row y takes old row y + 1, so the old header row is dropped and the
                ' old first data row becomes the header row.
                g_resgriddata(y, x) = pgrid(y + 1, x)
            Next
        Next
        grdData.RowCount = g_resgridrow
        grdData.ColumnCount = g_resgridcol
        grdData.TopLeftHeaderCell.Value = dgrid(1, 0)
        For y = 0 To g_resgridcol - 1
            grdData.Columns.Item(y).HeaderCell.Value = dgrid(1, y + 1)
        Next
        For y = 0 To g_resgridrow - 1
            grdData.Rows.Item(y).HeaderCell.Value = dgrid(y + 2, 0)
        Next
        For y = 0 To g_resgridrow - 1
            For x = 0 To g_resgridcol - 1
                grdData.Item(x, y).Value = dgrid(y + 2, x + 1)
                grdData.Item(x, y).Style.BackColor() = bcolor(y + 2, x + 1)
                grdData.Item(x, y).Style.ForeColor() = fcolor(y + 2, x + 1)
            Next
        Next
        For i As Integer = 0 To g_resgridcol - 1
            grdData.Columns.Item(i).Width = gridwidth
        Next i
        grdData.ColumnHeadersHeight = 20
        set_grsize(0)
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Deletes every row from the smallest to the largest selected row, keeping at least one row.
    ''' Example: rows 2 to 4 selected in a 10-row table leave 7 rows. Control rows 0 and 1 stay, and
    ''' old rows 5 to 9 move up to 2 to 6.
    ''' </summary>
    Private Sub MI_RDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_RDelete.Click
        '行削除
        Dim x As Integer, y As Integer
        Dim start As Integer, ends As Integer, cou As Integer, poc As Integer, newc As Integer
        On Error GoTo gerror
        g_message = "行削除に問題があります。"
        cou = grdData.SelectedCells.Count()
        ' At least two selected cells are required, so a single selected cell deletes nothing.
        If cou < 2 Then
            g_message = "範囲を2つ以上指定して下さい。"
            GoTo gerror
        End If
        start = grdData.SelectedCells(0).RowIndex
        ends = grdData.SelectedCells(0).RowIndex
        For i As Integer = 0 To cou - 1
            If grdData.SelectedCells(i).RowIndex < start Then start = grdData.SelectedCells(i).RowIndex
            If grdData.SelectedCells(i).RowIndex > ends Then ends = grdData.SelectedCells(i).RowIndex
        Next
        poc = ends - start + 1
        '２ go edit,check,get data,next row-col
        y = get_resgrid()
        If y = 1 Then
            GoTo gerror
        End If
        newc = g_resgridrow - poc
        ' A range covering every row is refused.
        If newc = 0 Then
            g_message = "すべての行は削除できません。"
            GoTo gerror
        End If
        If poc <= 0 Then
            Exit Sub
        End If
        g_resgridrow = newc
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' Array rows 0 to start are the header row plus the control rows above the range, so they
        ' keep their places.
        For y = 0 To start
            For x = 0 To g_resgridcol
                g_resgriddata(y, x) = pgrid(y, x)
            Next
        Next
        ' Later array rows take pgrid(y + poc), skipping the deleted block.
        For y = start + 1 To g_resgridrow
            For x = 0 To g_resgridcol
                g_resgriddata(y, x) = pgrid(y + poc, x)
            Next
        Next
        grdData.RowCount = g_resgridrow
        grdData.ColumnCount = g_resgridcol
        grdData.TopLeftHeaderCell.Value = dgrid(0, 0)
        For y = 0 To g_resgridcol - 1
            grdData.Columns.Item(y).HeaderCell.Value = dgrid(0, y + 1)
        Next
        For y = 0 To start - 1
            grdData.Rows.Item(y).HeaderCell.Value = dgrid(y + 1, 0)
        Next
        For y = start To g_resgridrow - 1
            grdData.Rows.Item(y).HeaderCell.Value = dgrid(y + poc + 1, 0)
        Next
        ' Rows above the range keep the colours already on the control; only the rows that move
        ' receive their snapshot colours.
        For y = 0 To start - 1
            For x = 0 To g_resgridcol - 1
                grdData.Item(x, y).Value = dgrid(y + 1, x + 1)
            Next
        Next
        For y = start To g_resgridrow - 1
            For x = 0 To g_resgridcol - 1
                grdData.Item(x, y).Value = dgrid(y + poc + 1, x + 1)
                grdData.Item(x, y).Style.BackColor() = bcolor(y + poc + 1, x + 1)
                grdData.Item(x, y).Style.ForeColor() = fcolor(y + poc + 1, x + 1)
            Next
        Next
        For i As Integer = 0 To g_resgridcol - 1
            grdData.Columns.Item(i).Width = gridwidth
        Next i
        grdData.ColumnHeadersHeight = 20
        set_grsize(0)
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Deletes every column from the smallest to the largest selected column, keeping at least one
    ''' column. Example: columns 1 to 2 selected in a 5-column table leave 3. Control column 0
    ''' stays, and old columns 3 and 4 move to 1 and 2. At least two selected cells are needed.
    ''' </summary>
    Private Sub MI_CDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_CDelete.Click
        '列削除
        Dim x As Integer, y As Integer
        Dim start As Integer, ends As Integer, cou As Integer, poc As Integer, newc As Integer
        On Error GoTo gerror
        g_message = "列削除に問題があります。"
        cou = grdData.SelectedCells.Count()
        If cou < 2 Then
            g_message = "範囲を2つ以上指定して下さい。"
            GoTo gerror
        End If
        start = grdData.SelectedCells(0).ColumnIndex
        ends = grdData.SelectedCells(0).ColumnIndex
        For i As Integer = 0 To cou - 1
            If grdData.SelectedCells(i).ColumnIndex < start Then start = grdData.SelectedCells(i).ColumnIndex
            If grdData.SelectedCells(i).ColumnIndex > ends Then ends = grdData.SelectedCells(i).ColumnIndex
        Next
        poc = ends - start + 1
        '２ go edit,check,get data,next 
        y = get_resgrid()
        If y = 1 Then
            GoTo gerror
        End If
        newc = g_resgridcol - poc
        ' A range covering every column is refused.
        If newc = 0 Then
            g_message = "すべての列は削除できません。"
            GoTo gerror
        End If
        If poc <= 0 Then
            Exit Sub
        End If
        g_resgridcol = newc
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For y = 0 To g_resgridrow
            ' Array columns 0 to start are the header column plus the columns left of the range;
            ' from start + 1 on, the values come from poc columns further right.
            For x = 0 To start
                g_resgriddata(y, x) = pgrid(y, x)
            Next
            For x = start + 1 To g_resgridcol
                g_resgriddata(y, x) = pgrid(y, x + poc)
            Next
        Next
        grdData.RowCount = g_resgridrow
        grdData.ColumnCount = g_resgridcol
        grdData.TopLeftHeaderCell.Value = dgrid(0, 0)
        For y = 0 To start - 1
            grdData.Columns.Item(y).HeaderCell.Value = dgrid(0, y + 1)
        Next
        For y = start To g_resgridcol - 1
            grdData.Columns.Item(y).HeaderCell.Value = dgrid(0, y + poc + 1)
        Next
        For y = 0 To g_resgridrow - 1
            grdData.Rows.Item(y).HeaderCell.Value = dgrid(y + 1, 0)
        Next
        For y = 0 To g_resgridrow - 1
            For x = 0 To start - 1
                grdData.Item(x, y).Value = dgrid(y + 1, x + 1)
            Next
            ' Columns right of the range take shifted texts and colours; columns to its left keep
            ' the colours already on the control.
            For x = start To g_resgridcol - 1
                grdData.Item(x, y).Value = dgrid(y + 1, x + poc + 1)
                grdData.Item(x, y).Style.BackColor() = bcolor(y + 1, x + poc + 1)
                grdData.Item(x, y).Style.ForeColor() = fcolor(y + 1, x + poc + 1)
            Next
        Next
        For i As Integer = 0 To g_resgridcol - 1
            grdData.Columns.Item(i).Width = gridwidth
        Next i
        grdData.ColumnHeadersHeight = 20
        set_grsize(0)
        grdData.CurrentCell = grdData.Item(0, 0)
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Applies delniko to a block of the shared array and shows the results in the control. The
    ''' block runs between the first and the last selected cell, each end ordered ascending. ocs2
    ''' and erow hold control rows, while sy and ey hold control columns. Array cell (row + 1,
    ''' column + 1) matches control cell (column, row).
    ''' </summary>
    Private Sub M_E_Delniko_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Delniko.Click
        Dim x As Integer, y As Integer, ocs As Integer, ocs2 As Integer, erow As Integer
        Dim mjs As String
        On Error GoTo gerror
        g_message = "@番号の除去に問題があります。"
        ocs = grdData.SelectedCells.Count - 1
        If ocs < 0 Then
            g_message = "範囲を指定して下さい。"
            GoTo gerror
        End If
        ocs2 = grdData.SelectedCells(0).RowIndex
        erow = grdData.SelectedCells(ocs).RowIndex
        ' Only the first and the last selected cells set the block; each pair is swapped into
        ' ascending order.
        If ocs2 > erow Then
            y = ocs2
            ocs2 = erow
            erow = y
        End If
        Dim sy As Integer, ey As Integer
        sy = grdData.SelectedCells(0).ColumnIndex
        ey = grdData.SelectedCells(ocs).ColumnIndex
        If sy > ey Then
            x = sy
            sy = ey
            ey = x
        End If
        For y = sy To ey
            For x = ocs2 To erow
                ' The processed text replaces the array entry itself, so Save and later transfers
                ' get the new text as well.
                mjs = g_resgriddata(x + 1, y + 1)
                g_resgriddata(x + 1, y + 1) = delniko(mjs)
            Next
        Next
        ' The control is refreshed in a second pass, after the whole block of the array has been
        ' updated.
        For y = sy To ey
            For x = ocs2 To erow
                grdData.Item(y, x).Value = g_resgriddata(x + 1, y + 1)
            Next
        Next
        Exit Sub
gerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
