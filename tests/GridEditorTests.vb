Imports System.IO
Imports System.Text

''' <summary>
''' The grid editor's own commands (frmGridEdit menus and toolbar) and the forms they open, each
''' run from its menu item on a sheet typed into the grid; the expected cells were worked by hand.
''' </summary>
Public Class GridEditorTests
    ''' <summary>
    ''' Temporary folder made unique by a GUID and created once by the shared constructor; every
    ''' file the tests write or read lives in it.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "grid-editor-tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Small has row names a and b and columns x and y; many tests type it only to put a plain
    ''' sheet back before the next step.
    ''' </summary>
    Private Shared ReadOnly Small As String(,) = {{"", "x", "y"}, {"a", "1", "2"}, {"b", "3", "4"}}

    Shared Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>Answers the next frmQInput (e.g. the separator of a CSV file) with this text.</summary>
    Private Shared Sub Reply(text As String)
        ' The handler has to be queued before the click that opens frmQInput; it types the text
        ' into txtInfo and presses OK.
        App.Dialogs.Enqueue(Sub(f)
                                Dim q = DirectCast(f, frmQInput)
                                q.txtInfo.Text = text
                                q.cmdOK.PerformClick()
                            End Sub)
    End Sub

    ''' <summary>The shown sheet as text: rows split by " / ", cells by ",", headers included.</summary>
    Private Shared Function Shown() As String
        ' In these tests the lower-case g in g.M_... calls is the G property below, since Visual
        ' Basic names are case-insensitive, but this local Dim g hides it inside the helper.
        Dim g = g_frmGridEdit.grdData
        ' First line: the corner header, then the column headers, so an empty corner starts the
        ' line with a comma. Small gives ",x,y / a,1,2 / b,3,4".
        Dim rows As New List(Of String) From {CStr(g.TopLeftHeaderCell.Value) & "," & String.Join(",", Enumerable.Range(0, g.ColumnCount).Select(Function(c) CStr(g.Columns(c).HeaderCell.Value)))}
        For r = 0 To g.RowCount - 1
            Dim rr = r
            ' Each row is its header then its cells, read from the grid as shown, not from g_grid.
            rows.Add(CStr(g.Rows(r).HeaderCell.Value) & "," & String.Join(",", Enumerable.Range(0, g.ColumnCount).Select(Function(c) CStr(g.Item(c, rr).Value))))
        Next
        Return String.Join(" / ", rows)
    End Function

    ''' <summary>The same text for an array as App.TypeSheet takes.</summary>
    Private Shared Function AsText(cells As String(,)) As String
        ' Same format as Shown, with row 0 as the header line, so an unchanged sheet can be
        ' checked as Shown() = AsText(cells).
        Return String.Join(" / ", Enumerable.Range(0, cells.GetLength(0)).Select(Function(r) String.Join(",", Enumerable.Range(0, cells.GetLength(1)).Select(Function(c) cells(r, c)))))
    End Function

    <Fact>
    Public Sub OpenReadsTheOwnFormatAndCsvFilesMadeByHand()
        Dim own = Path.Combine(Dir, "own.txt")
        ' Two sheets: each starts with a line giving its rows and columns (2,2 and 1,3), then a
        ' line whose first cell s1 / s2 is shown in the corner. Per the assertion below, <\c>
        ' comes back as a comma inside the cell, so y of row b reads ",4"; the line after the last
        ' sheet goes into txtAnalysis.
        File.WriteAllText(own, "2,2,3" & vbCrLf & "2,2" & vbCrLf & "s1,x,y" & vbCrLf & "a,1,2" & vbCrLf & "b,3,<\c>4" & vbCrLf &
                          "1,3" & vbCrLf & "s2,p,q,r" & vbCrLf & "c,5,6,7" & vbCrLf & "analysis" & vbCrLf & "note" & vbCrLf & vbCrLf & vbCrLf)
        Dim csv = Path.Combine(Dir, "hand.csv")
        ' The quoted "2,5" must stay one cell; the assertion expects it with its quote marks kept.
        File.WriteAllText(csv, "id,x,y" & vbCrLf & "a,1,""2,5""" & vbCrLf & "b,3,4" & vbCrLf)
        Dim tabs = Path.Combine(Dir, "tabs.csv")
        ' With a tab as separator the comma in "1,5" is not split, so row a has the single cell
        ' "1,5".
        File.WriteAllText(tabs, "id" & vbTab & "x" & vbCrLf & "a" & vbTab & "1,5" & vbCrLf & "b" & vbTab & "3" & vbCrLf)
        App.Run(Sub()
                    App.TypeSheet(Small)
                    ' Set to 0 before each open in these tests; no answer is queued for any other
                    ' question before the own-format file is opened.
                    g_editchange = 0
                    App.PickFile(g_frmGridEdit.OpenFileDialog1, own)
                    g_frmGridEdit.M_F_Open.PerformClick()
                    Assert.Equal("s1,x,y / a,1,2 / b,3,,4", Shown())
                    Assert.Equal("analysis", g_frmGridEdit.txtAnalysis.Text)
                    ' M_V_Next moves to the second sheet read from the same file.
                    g_frmGridEdit.M_V_Next.PerformClick()
                    Assert.Equal("s2,p,q,r / c,5,6,7", Shown())
                    App.PickFile(g_frmGridEdit.OpenFileDialog1, csv)
                    ' A CSV open asks a Yes/No question, taken from App.Answers, and then the
                    ' separator, taken by Reply from App.Dialogs; both are queued before the
                    ' click.
                    App.Answers.Enqueue(DialogResult.Yes)
                    Reply(",")
                    g_frmGridEdit.M_F_Open.PerformClick()
                    Assert.Equal("id,x,y / a,1,""2,5"" / b,3,4", Shown())
                    ' A tab-separated text read through the separator question.
                    App.PickFile(g_frmGridEdit.OpenFileDialog1, tabs)
                    App.Answers.Enqueue(DialogResult.Yes)
                    ' The tab sent as the separator answer.
                    Reply(vbTab)
                    g_frmGridEdit.M_F_Open.PerformClick()
                    Assert.Equal("id,x / a,1,5 / b,3", Shown())
                End Sub)
    End Sub

    <Fact>
    Public Sub SaveAsWritesOwnAndCsvFilesThatOpenAgainWithTheSameCells()
        ' "2,5" holds a comma so that both the own format and the CSV must keep it inside one cell
        ' on the way back.
        Dim cells = {{"", "x", "y", "z"}, {"a", "1", "2,5", "p"}, {"b", "3", "4", "q"}}
        Dim own = Path.Combine(Dir, "saved.txt")
        Dim csv = Path.Combine(Dir, "saved.csv")
        App.Run(Sub()
                    App.TypeSheet(cells)
                    App.PickFile(g_frmGridEdit.SaveFileDialog1, own)
                    g_frmGridEdit.M_F_Save.PerformClick()
                    App.TypeSheet(Small)
                    g_editchange = 0
                    App.PickFile(g_frmGridEdit.OpenFileDialog1, own)
                    g_frmGridEdit.M_F_Open.PerformClick()
                    Assert.Equal(AsText(cells), Shown())
                    App.PickFile(g_frmGridEdit.SaveFileDialog1, csv)
                    ' Saving as CSV asks two questions, answered OK and then Yes in the order they
                    ' are queued.
                    App.Answers.Enqueue(DialogResult.OK)
                    App.Answers.Enqueue(DialogResult.Yes)
                    g_frmGridEdit.M_F_Save.PerformClick()
                    App.TypeSheet(Small)
                    g_editchange = 0
                    App.PickFile(g_frmGridEdit.OpenFileDialog1, csv)
                    App.Answers.Enqueue(DialogResult.Yes)
                    Reply(",")
                    g_frmGridEdit.M_F_Open.PerformClick()
                    Assert.Equal(AsText(cells), Shown())
                End Sub)
        ' One sheet of 2 rows by 3 columns gives "1,2,3" as the first line; the file is read with
        ' Encoding.Default.
        Assert.Equal("1,2,3", File.ReadAllLines(own, Encoding.Default)(0))
    End Sub

    ''' <summary>Answers the next modal form of type T with this action.</summary>
    Private Shared Sub OnDialog(Of T As Form)(act As Action(Of T))
        ' The cast fails with InvalidCastException if the next modal form is not of type T.
        App.Dialogs.Enqueue(Sub(f) act(DirectCast(f, T)))
    End Sub

    ''' <summary>Selects the cells from (row0, col0) to (row1, col1) of the editor as a mouse drag does.</summary>
    Private Shared Sub SelectCells(row0 As Integer, col0 As Integer, row1 As Integer, col1 As Integer)
        Dim g = g_frmGridEdit.grdData
        ' Row and column are taken row first here, but Item takes (column, row).
        g.CurrentCell = g.Item(col0, row0)
        ' Min and Max let the two corners be given in either order.
        For r = Math.Min(row0, row1) To Math.Max(row0, row1)
            For c = Math.Min(col0, col1) To Math.Max(col0, col1)
                g.Item(c, r).Selected = True
            Next
        Next
    End Sub

    ''' <summary>Answers the next frmInsert (row/column count) with n.</summary>
    Private Shared Sub Count(n As String)
        ' Types the count into txtInsert and presses cmdRun.
        OnDialog(Of frmInsert)(Sub(d)
                                   d.txtInsert.Text = n
                                   d.cmdRun.PerformClick()
                               End Sub)
    End Sub

    ''' <summary>Answers the next frmInsSheet with the size of the new sheet.</summary>
    Private Shared Sub SheetSize(rows As String, cols As String)
        OnDialog(Of frmInsSheet)(Sub(d)
                                     d.txtRow.Text = rows
                                     d.txtCol.Text = cols
                                     d.cmdRun.PerformClick()
                                 End Sub)
    End Sub

    ''' <summary>The result grid window as text: header line, then "row name:cells".</summary>
    Private Shared Function ResultGrid() As String
        ' The header line has no corner cell, so a result with one unnamed column starts with " /
        ' ", as in " / a:7.000 / b: / c:22.000".
        Dim g = g_frmResultGrid.grdData
        Dim rows As New List(Of String) From {String.Join(",", Enumerable.Range(0, g.ColumnCount).Select(Function(c) CStr(g.Columns(c).HeaderCell.Value)))}
        For r = 0 To g.RowCount - 1
            Dim rr = r
            rows.Add(CStr(g.Rows(r).HeaderCell.Value) & ":" & String.Join(",", Enumerable.Range(0, g.ColumnCount).Select(Function(c) CStr(g.Item(c, rr).Value))))
        Next
        Return String.Join(" / ", rows)
    End Function

    ''' <summary>Clicks a button of the editor's toolbar (found by its image, as ToolBar1_ButtonClick reads it).</summary>
    Private Shared Sub Toolbar(image As Integer)
        ' First throws if no button has this image index.
        Dim b = g_frmGridEdit.ToolBar1.Buttons.Cast(Of ToolBarButton)().First(Function(x) x.ImageIndex = image)
        ' ToolBar has no public way to click a button, so its protected OnButtonClick is invoked
        ' by reflection; this raises the ButtonClick event that ToolBar1_ButtonClick handles.
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g_frmGridEdit.ToolBar1, {New ToolBarButtonClickEventArgs(b)})
    End Sub

    ''' <summary>The grid editor (its menu items and grid).</summary>
    Private Shared ReadOnly Property G As frmGridEdit
        Get
            ' Read each time it is used, so after the editor is closed and reopened G gives the
            ' new form.
            Return g_frmGridEdit
        End Get
    End Property

    ''' <summary>A 3 x 3 sheet with row and column names.</summary>
    Private Shared ReadOnly Three As String(,) = {{"", "x", "y", "z"}, {"a", "1", "2", "3"}, {"b", "4", "5", "6"}, {"c", "7", "8", "9"}}

    <Fact>
    Public Sub OverwriteSaveAndFirstLinesPreviewReadTheNamedFile()
        Dim saved = Path.Combine(Dir, "overwrite.txt")
        Dim lines = Path.Combine(Dir, "lines.txt")
        File.WriteAllLines(lines, Enumerable.Range(1, 30).Select(Function(i) "line" & i))
        App.Run(Sub()
                    App.TypeSheet(Small)
                    ' No file name yet: this save gives the first message checked at the end
                    ' instead of writing.
                    g_frmGridEdit.M_F_ASave.PerformClick()
                    App.PickFile(g_frmGridEdit.SaveFileDialog1, saved)
                    g_frmGridEdit.M_F_Save.PerformClick()
                    ' Item(0, 0) is the first data cell, x of row a, so the overwritten file holds
                    ' "a,100,2".
                    g_frmGridEdit.grdData.Item(0, 0).Value = "100"
                    ' Now named: this save asks the "編集中のグリッドデータを上書き保存" question, and the file
                    ' checked at the end shows it was written.
                    g_frmGridEdit.M_F_ASave.PerformClick()
                    App.PickFile(g_frmGridEdit.OpenFileDialog1, lines)
                    ' MF_Confirm reads the beginning of the file picked in OpenFileDialog1 into
                    ' the result text.
                    g_frmGridEdit.MF_Confirm.PerformClick()
                    ' The loop stops once more than 20 lines were read: line1 to line21.
                    Assert.Equal(String.Join(vbCrLf, Enumerable.Range(1, 21).Select(Function(i) "line" & i)) & vbCrLf, App.ResultText())
                End Sub)
        Assert.Equal({"名前を付けてグリッドデータを保存して下さい。", "編集中のグリッドデータを上書き保存してよろしいですか？"}, App.Messages.Where(Function(m) m.StartsWith("名前") OrElse m.StartsWith("編集中のグリッドデータを上")).ToArray())
        ' The own format: the file line, the sheet's rows and columns, the header line with an
        ' empty corner, the data rows and two empty lines.
        Assert.Equal({"1,2,2", "2,2", ",x,y", "a,100,2", "b,3,4", "", ""}, File.ReadAllLines(saved))
    End Sub

    <Fact>
    Public Sub SheetsAreAddedInsertedNamedVisitedAndDeleted()
        App.Run(Sub()
                    App.TypeSheet(Small)
                    ' The size answer is queued before PAdd: 3 rows by 1 column, added after the
                    ' current sheet, which becomes page 1 of 2 (pages count from 0).
                    SheetSize("3", "1")
                    g.M_I_PAdd.PerformClick()
                    Assert.Equal({1, 2}, {g_currentpage, g_pagenumber})
                    ' The new name appears in the corner of the shown sheet: "S2, / , / , / ," is
                    ' 3 empty rows of 1 empty column.
                    OnDialog(Of frmSheet)(Sub(d)
                                              d.txtSheet.Text = "S2"
                                              d.cmdOK.PerformClick()
                                          End Sub)
                    g.M_E_Sheet.PerformClick()
                    Assert.Equal("S2, / , / , / ,", Shown())
                    g.M_V_First.PerformClick()
                    Assert.Equal(AsText(Small), Shown())
                    g.M_V_Next.PerformClick()
                    Assert.Equal("S2, / , / , / ,", Shown())
                    g.M_V_Previous.PerformClick()
                    Assert.Equal(AsText(Small), Shown())
                    SheetSize("1", "2")
                    ' PInsert puts the new 1 x 2 sheet before the current page 0, which stays
                    ' current, so pages are [new, Small, S2].
                    g.M_I_PInsert.PerformClick()
                    Assert.Equal({0, 3}, {g_currentpage, g_pagenumber})
                    Assert.Equal(",, / ,,", Shown())
                    ' Last goes to S2 at page 2; deleting it leaves page 1, which is Small, out of
                    ' 2 pages.
                    g.M_V_Last.PerformClick()
                    g.M_I_PDelete.PerformClick()
                    Assert.Equal({1, 2}, {g_currentpage, g_pagenumber})
                    Assert.Equal(AsText(Small), Shown())
                End Sub)
        Assert.Contains("このシートを削除してもよろしいですか？", App.Messages)
    End Sub

    <Fact>
    Public Sub RowsAndColumnsAreAddedInsertedAndDeletedAtTheSelection()
        App.Run(Sub()
                    App.TypeSheet(Three)
                    ' With no cell selected RAdd appends the 2 empty rows at the end.
                    Count("2") : g.M_I_RAdd.PerformClick()
                    Assert.Equal(",x,y,z / a,1,2,3 / b,4,5,6 / c,7,8,9 / ,,, / ,,,", Shown())
                    ' Row b selected: RInsert puts the 2 rows before it.
                    App.TypeSheet(Three) : SelectCells(1, 0, 1, 0)
                    Count("2") : g.M_I_RInsert.PerformClick()
                    Assert.Equal(",x,y,z / a,1,2,3 / ,,, / ,,, / b,4,5,6 / c,7,8,9", Shown())
                    ' Rows a and b selected: both are deleted and only c stays.
                    App.TypeSheet(Three) : SelectCells(0, 0, 1, 0)
                    g.M_I_RDelete.PerformClick()
                    Assert.Equal(",x,y,z / c,7,8,9", Shown())
                    App.TypeSheet(Three)
                    Count("1") : g.M_I_CAdd.PerformClick()
                    Assert.Equal(",x,y,z, / a,1,2,3, / b,4,5,6, / c,7,8,9,", Shown())
                    ' The new columns are empty (under Mono they once took the value of the cell at the insert point).
                    App.TypeSheet(Three) : SelectCells(0, 1, 0, 1)
                    Count("2") : g.M_I_CInsert.PerformClick()
                    Assert.Equal(",x,,,y,z / a,1,,,2,3 / b,4,,,5,6 / c,7,,,8,9", Shown())
                    ' Columns x and y selected: both are deleted and z stays.
                    App.TypeSheet(Three) : SelectCells(0, 0, 0, 1)
                    g.M_I_CDelete.PerformClick()
                    Assert.Equal(",z / a,3 / b,6 / c,9", Shown())
                    ' g_grid is (page, row, column); row 0 holds the names, so after the delete
                    ' column 1 of g_grid is named z and the corner stays empty.
                    Assert.Equal({"", "z"}, {CStr(g_grid(0, 0, 0)), CStr(g_grid(0, 0, 1))})
                End Sub)
    End Sub

    <Fact>
    Public Sub CopyCutPasteAndUndoGoThroughTheClipboard()
        App.Run(Sub()
                    ' Rows a and b of columns y and z: the copy is tab-separated with a CRLF after
                    ' each row and no names.
                    App.TypeSheet(Three) : SelectCells(0, 1, 1, 2)
                    g.M_E_Copy.PerformClick()
                    Assert.Equal("2" & vbTab & "3" & vbCrLf & "5" & vbTab & "6" & vbCrLf, My.Computer.Clipboard.GetText())
                    ' Pasting the 2 x 2 block at cell 9 runs one row and one column past the
                    ' sheet; Yes to the range question grows it to 4 x 4 with unnamed new rows and
                    ' columns.
                    SelectCells(2, 2, 2, 2)
                    App.Answers.Enqueue(DialogResult.Yes)
                    g.M_E_Paste.PerformClick()
                    Assert.Equal(",x,y,z, / a,1,2,3, / b,4,5,6, / c,7,8,2,3 / ,,,5,6", Shown())
                    ' ME_TrPaste pastes the clipboard turned over from cell (b, y): 2 and 3 go
                    ' down column y, 5 and 6 down column z.
                    App.TypeSheet(Three) : SelectCells(1, 1, 1, 1)
                    My.Computer.Clipboard.SetText("2" & vbTab & "3" & vbCrLf & "5" & vbTab & "6" & vbCrLf)
                    g.ME_TrPaste.PerformClick()
                    Assert.Equal(",x,y,z / a,1,2,3 / b,4,2,5 / c,7,3,6", Shown())
                    App.TypeSheet(Three) : SelectCells(0, 0, 1, 0)
                    ' Cut empties x of rows a and b and puts 1 and 4 on the clipboard, one per
                    ' line; Undo puts them back.
                    g.M_E_Cut.PerformClick()
                    Assert.Equal(",x,y,z / a,,2,3 / b,,5,6 / c,7,8,9", Shown())
                    Assert.Equal("1" & vbCrLf & "4" & vbCrLf, My.Computer.Clipboard.GetText())
                    g.M_E_Undo.PerformClick()
                    Assert.Equal(AsText(Three), Shown())
                    ' AllCopy takes the names too, so AllPaste over Small gives back the whole of
                    ' Three.
                    g.M_E_AllCopy.PerformClick()
                    App.TypeSheet(Small)
                    g.M_E_AllPaste.PerformClick()
                    Assert.Equal(AsText(Three), Shown())
                    App.TypeSheet(Small)
                    My.Computer.Clipboard.SetText("p" & vbTab & "q" & vbCrLf & "7" & vbTab & "8" & vbCrLf)
                    SelectCells(0, 0, 0, 0)
                    App.Answers.Enqueue(DialogResult.Yes)
                    ' MEA_CAdd adds the clipboard's columns at the right; Yes takes its first line
                    ' as the names p and q, so 7 and 8 land in row a and row b stays blank.
                    g.MEA_CAdd.PerformClick()
                    Assert.Equal(",x,y,p,q / a,1,2,7,8 / b,3,4,,", Shown())
                    App.TypeSheet(Small)
                    My.Computer.Clipboard.SetText("c" & vbTab & "7" & vbTab & "8" & vbCrLf)
                    SelectCells(0, 0, 0, 0)
                    App.Answers.Enqueue(DialogResult.Yes)
                    ' MEA_RAdd adds the clipboard's row below; Yes takes its first cell c as the
                    ' row name.
                    g.MEA_RAdd.PerformClick()
                    Assert.Equal(AsText(Small) & " / c,7,8", Shown())
                    ' A last cell ending in a quote mark is taken as it is.
                    App.TypeSheet(Small) : SelectCells(0, 0, 0, 0)
                    ' The text has no line end after the last cell; it fits at cell (a, x), so no
                    ' question is asked.
                    My.Computer.Clipboard.SetText("p" & vbTab & "5""")
                    g.M_E_Paste.PerformClick()
                    Assert.Equal(",x,y / a,p,5"" / b,3,4", Shown())
                End Sub)
        ' The three questions in the order they were asked; the last paste fitted and added none.
        Assert.Equal({"範囲を拡張して貼り付けますか？", "最初の行を列名として貼り付けますか？", "最初の列を行名として貼り付けますか？"}, App.Messages.Where(Function(m) m.StartsWith("範囲") OrElse m.StartsWith("最初")).ToArray())
    End Sub

    <Fact>
    Public Sub ExchangeNameMatchingAndSymmetricFillWorkOnSquareSheets()
        App.Run(Sub()
                    App.TypeSheet(Three)
                    ' Exchange turns the sheet over, names included.
                    g.M_E_eXchange.PerformClick()
                    Assert.Equal(",a,b,c / x,1,4,7 / y,2,5,8 / z,3,6,9", Shown())
                    App.TypeSheet({{"", "u", ""}, {"", "1", "2"}, {"v", "3", "4"}})
                    ' Missing row or column names are taken from the other side, so both become u
                    ' and v.
                    g.M_E_RCName.PerformClick()
                    Assert.Equal(",u,v / u,1,2 / v,3,4", Shown())
                    App.TypeSheet({{"", "u", "v"}, {"u", "1", ""}, {"v", "5", "1"}})
                    ' The blank (u, v) cell is filled from (v, u) = 5.
                    g.M_E_Symmetric.PerformClick()
                    Assert.Equal(",u,v / u,1,5 / v,5,1", Shown())
                    App.TypeSheet(Small)
                    ' Row names become q and b against columns x and y, so RCName refuses with the
                    ' message checked after the run.
                    g.grdData.Rows(0).HeaderCell.Value = "q"
                    g.M_E_RCName.PerformClick()
                End Sub)
        Assert.Contains("行名と列名が違っています。片方を消して下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub ColumnAndRowNamesAreTypedInTheNameForm()
        App.Run(Sub()
                    App.TypeSheet(Three)
                    OnDialog(Of frmField)(Sub(d)
                                              ' frmField lists one row per column of the sheet;
                                              ' its first column holds the names typed here.
                                              Assert.Equal(3, d.grdData.RowCount)
                                              For i = 0 To d.grdData.RowCount - 1
                                                  d.grdData.Item(0, i).Value = "v" & (i + 1)
                                              Next
                                              d.cmdOK.PerformClick()
                                          End Sub)
                    g_frmGridEdit.M_E_Field.PerformClick()
                    OnDialog(Of frmField)(Sub(d)
                                              For i = 0 To d.grdData.RowCount - 1
                                                  d.grdData.Item(0, i).Value = "r" & (i + 1)
                                              Next
                                              d.cmdOK.PerformClick()
                                          End Sub)
                    g_frmGridEdit.M_E_Record.PerformClick()
                    Assert.Equal(",v1,v2,v3 / r1,1,2,3 / r2,4,5,6 / r3,7,8,9", Shown())
                    ' The names are written through to g_grid: row 0 for column names, column 0
                    ' for row names.
                    Assert.Equal({"v1", "v2", "v3", "r1"}, {g_grid(0, 0, 1), g_grid(0, 0, 2), g_grid(0, 0, 3), g_grid(0, 1, 0)})
                End Sub)
    End Sub

    <Fact>
    Public Sub MarksAndSpacesAreRemovedFromNamesAndCells()
        App.Run(Sub()
                    App.TypeSheet({{"", "#x", "y"}, {"#a", "A^^12B", "c d　e"}, {"b", "3", "4"}})
                    ' These two remove the leading "#" from the column and row names; the cells
                    ' are left as they are.
                    g.MTE_CDel.PerformClick()
                    g.MTE_RDel.PerformClick()
                    Assert.Equal(",x,y / a,A^^12B,c d　e / b,3,4", Shown())
                    SelectCells(0, 0, 0, 1)
                    g.M_E_Delniko.PerformClick()
                    SelectCells(0, 0, 0, 1)
                    g.MTE_SpDel.PerformClick()
                    Assert.Equal(",x,y / a,AB,cde / b,3,4", Shown())
                End Sub)
    End Sub

    <Fact>
    Public Sub FrameMovesAndEditsWorkInANarrowEditor()
        Dim six(6, 6) As String
        ' Names are empty and the data cell at row r, column c is r * 10 + c, so the first data
        ' cell is 11.
        For r = 0 To 6 : For c = 0 To 6 : six(r, c) = If(r = 0 OrElse c = 0, "", CStr(r * 10 + c)) : Next : Next
        App.Run(Sub()
                    ' The width is put back in Finally, so a failed assertion does not leave the
                    ' editor narrow for later tests.
                    Dim width = g.Width
                    g.Width = 200
                    Try
                        ' Narrower than the two fixed status panels: the third panel's width would go below zero.
                        Assert.True(g.ClientRectangle.Width < g.StatusBarPanel1.Width + g.StatusBarPanel2.Width)
                        App.TypeSheet(six)
                        ' Moving right adds an empty column at the left: 7 columns, the first one
                        ' empty and 11 moved to column 1; Left brings the sheet back.
                        g.MEM_Right.PerformClick()
                        Assert.Equal({6, 7}, {g.grdData.RowCount, g.grdData.ColumnCount})
                        Assert.Equal({"", "11"}, {CStr(g.grdData.Item(0, 0).Value), CStr(g.grdData.Item(1, 0).Value)})
                        g.MEM_Left.PerformClick()
                        Assert.Equal(AsText(six), Shown())
                        g.MEM_Down.PerformClick()
                        Assert.Equal({7, 6}, {g.grdData.RowCount, g.grdData.ColumnCount})
                        g.MEM_Up.PerformClick()
                        ' Down adds a row (7 x 6); after Up, RD adds a row and a column at once,
                        ' so 11 moves to (1, 1).
                        g.MEM_RD.PerformClick()
                        Assert.Equal({7, 7}, {g.grdData.RowCount, g.grdData.ColumnCount})
                        Assert.Equal("11", CStr(g.grdData.Item(1, 1).Value))
                        g.MEM_LU.PerformClick()
                        Assert.Equal(AsText(six), Shown())
                        ' A 2-row sheet of 1 and then 3 columns, with empty names, run through the
                        ' same paste, undo, exchange and name steps.
                        For Each cols In {1, 3}
                            Dim sheet(2, cols) As String
                            For r = 1 To 2 : For c = 1 To cols : sheet(r, c) = CStr(r * 10 + c) : Next : Next
                            App.TypeSheet(sheet)
                            g.M_E_AllCopy.PerformClick()
                            SelectCells(1, 0, 1, 0)
                            App.Answers.Enqueue(DialogResult.Yes)
                            ' The whole sheet pasted from row 1 with the range growth accepted
                            ' leaves 4 rows of cols + 1 columns.
                            g.M_E_Paste.PerformClick()
                            Assert.Equal({4, cols + 1}, {g.grdData.RowCount, g.grdData.ColumnCount})
                            SelectCells(0, 0, 0, 0)
                            App.Answers.Enqueue(DialogResult.Yes)
                            ' A turned-over paste followed by Undo must leave the size unchanged.
                            g.ME_TrPaste.PerformClick()
                            g.M_E_Undo.PerformClick()
                            Assert.Equal({4, cols + 1}, {g.grdData.RowCount, g.grdData.ColumnCount})
                            g.M_E_eXchange.PerformClick()
                            Assert.Equal({cols + 1, 4}, {g.grdData.RowCount, g.grdData.ColumnCount})
                            ' For 1 column the exchanged sheet is 2 x 4, not square, which gives
                            ' the message checked after the run; for 3 columns it is 4 x 4.
                            g.M_E_RCName.PerformClick()
                            g.M_V_Last.PerformClick()
                            g.M_V_First.PerformClick()
                        Next
                    Finally
                        g.Width = width
                    End Try
                End Sub)
        Assert.Contains("行数と列数が等しくなければ使えません。", App.Messages)
    End Sub

    <Fact>
    Public Sub ToolbarButtonsRunTheirMenuCommands()
        Dim own = Path.Combine(Dir, "toolbar.txt")
        ' An own-format file of one 1 x 1 sheet, opened by the 開く button at the end.
        File.WriteAllText(own, "1,1,1" & vbCrLf & "1,1" & vbCrLf & ",p" & vbCrLf & "r,5" & vbCrLf & vbCrLf & vbCrLf)
        App.Run(Sub()
                    App.TypeSheet(Three)
                    ' A second sheet is added so that the page buttons have somewhere to go.
                    SheetSize("1", "1")
                    g.M_I_PAdd.PerformClick()
                    Toolbar(3) ' 先頭へ
                    Assert.Equal(0, g_currentpage)
                    Toolbar(5) ' 後へ
                    Assert.Equal(1, g_currentpage)
                    Toolbar(4) ' 前へ
                    Toolbar(6) ' 最後へ
                    Assert.Equal(1, g_currentpage)
                    Toolbar(3)
                    ' Cells x and y of row a selected, so the cut empties just those two.
                    SelectCells(0, 0, 0, 1)
                    Toolbar(7) ' 切り取り
                    Assert.Equal(",x,y,z / a,,,3 / b,4,5,6 / c,7,8,9", Shown())
                    Toolbar(10) ' 戻す
                    Assert.Equal(AsText(Three), Shown())
                    ' Copies cell 9 at (c, z) and pastes it into (a, x).
                    SelectCells(2, 2, 2, 2)
                    Toolbar(8) ' コピー
                    SelectCells(0, 0, 0, 0)
                    Toolbar(9) ' 貼り付け
                    Assert.Equal("9", CStr(g.grdData.Item(0, 0).Value))
                    Toolbar(2) ' 上書き保存 (no name yet)
                    g_editchange = 0
                    OnDialog(Of frmNewData)(Sub(d)
                                                ' frmNewData's first column takes 2 rows and then 4
                                                ' columns, the size checked after 新規.
                                                d.grdData.Item(0, 0).Value = "2"
                                                d.grdData.Item(1, 0).Value = "4"
                                                d.cmdOK.PerformClick()
                                            End Sub)
                    Toolbar(0) ' 新規
                    Assert.Equal({2, 4}, {g.grdData.RowCount, g.grdData.ColumnCount})
                    App.PickFile(g.OpenFileDialog1, own)
                    Toolbar(1) ' 開く
                    Assert.Equal(",p / r,5", Shown())
                End Sub)
        Assert.Contains("名前を付けてグリッドデータを保存して下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub CalculationWritesATableOrIntoTheSelectedColumn()
        App.Run(Sub()
                    App.TypeSheet({{"", "x", "y"}, {"a", "1", "5"}, {"b", "4", ""}, {"c", "7", "8"}})
                    g_frmGridEdit.M_T_Calc.PerformClick()
                    ' 'var1' and 'var2' are the first and second columns; results go to the result
                    ' grid with 3 decimals.
                    g_frmCalc.txtCalc.Text = "'var1'*2+'var2'"
                    g_frmCalc.cmdOutput.PerformClick()
                    ' 2*1+5 = 7, a blank y gives a blank, 2*7+8 = 22.
                    Assert.Equal(" / a:7.000 / b: / c:22.000", ResultGrid())
                    SelectCells(0, 1, 2, 1)
                    ' chkRange writes the results into the selected cells of column y instead of
                    ' the result grid: 1, 4, 7 times 10.
                    g_frmCalc.chkRange.Checked = True
                    g_frmCalc.txtCalc.Text = "'var1'*10"
                    g_frmCalc.cmdOutput.PerformClick()
                    Assert.Equal(",x,y / a,1,10.000 / b,4,40.000 / c,7,70.000", Shown())
                    g_frmCalc.Close()
                    ' Complex numbers: i is the imaginary unit.
                    App.TypeSheet({{"", "x"}, {"a", "1"}, {"b", "4"}})
                    g_frmGridEdit.M_T_Calc.PerformClick()
                    ' rdbComplex makes i the imaginary unit, so 1 + i is shown as 1.000+1.000i.
                    g_frmCalc.rdbComplex.Checked = True
                    g_frmCalc.txtCalc.Text = "'var1'+i"
                    g_frmCalc.cmdOutput.PerformClick()
                    g_frmCalc.Close()
                    Assert.Equal(" / a:1.000+1.000i / b:4.000+1.000i", ResultGrid())
                End Sub)
    End Sub

    <Fact>
    Public Sub RowsColumnsAndSheetsAreSorted()
        App.Run(Sub()
                    App.TypeSheet({{"", "x", "y", "name"}, {"a", "4", "5", "p"}, {"b", "1", "", "q"}, {"c", "7", "8", "r"}, {"d", "2", "9", "s"}})
                    g.MTS_RData.PerformClick()
                    ' Index 1 sorts on x: 1, 2, 4, 7 gives rows b, d, a, c, and the blank y of b
                    ' moves with its row.
                    g_frmSort.cmbVar.SelectedIndex = 1
                    g_frmSort.cmdOK.PerformClick()
                    g_frmSort.Close()
                    Assert.Equal(",x,y,name / b,1,,q / d,2,9,s / a,4,5,p / c,7,8,r", Shown())
                    g.MTS_CData.PerformClick()
                    ' Item 2, name, moved to the top puts the columns in the order name, x, y.
                    g_frmVSort.lstVar.SelectedIndex = 2
                    g_frmVSort.cmdTop.PerformClick()
                    g_frmVSort.cmdOK.PerformClick()
                    g_frmVSort.Close()
                    Assert.Equal(",name,x,y / b,q,1, / d,s,2,9 / a,p,4,5 / c,r,7,8", Shown())
                    SheetSize("1", "1")
                    g.M_I_PAdd.PerformClick()
                    ' The sheet list shows both sheets; moving item 1 to the top puts the new
                    ' sheet first, so the sorted sheet is now the last one.
                    g.MTS_Sheet.PerformClick()
                    g_frmVSort.lstVar.SelectedIndex = 1
                    g_frmVSort.cmdTop.PerformClick()
                    g_frmVSort.cmdOK.PerformClick()
                    g_frmVSort.Close()
                    g.M_V_Last.PerformClick()
                    Assert.Equal(",name,x,y / b,q,1, / d,s,2,9 / a,p,4,5 / c,r,7,8", Shown())
                    ' A sheet inserted in front while the sheet list is open: OK is refused and the
                    ' last sheet keeps its data.
                    g.MTS_Sheet.PerformClick()
                    g.M_V_First.PerformClick()
                    SheetSize("1", "1")
                    g.M_I_PInsert.PerformClick()
                    g_frmVSort.cmdOK.PerformClick()
                    g_frmVSort.Close()
                    g.M_V_Last.PerformClick()
                    Assert.Equal(",name,x,y / b,q,1, / d,s,2,9 / a,p,4,5 / c,r,7,8", Shown())
                End Sub)
        Assert.Contains("リスト要素の数がデータと異なります。再設定して下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub SearchFindsTheCellAndReplaceAndBulkReplaceChangeIt()
        Dim found = "", afterNext = ""
        ' Replaces, in the selected cells, whole cells or (part) every place of what in a cell by by.
        Dim replace = Sub(row0 As Integer, col0 As Integer, row1 As Integer, col1 As Integer, part As Boolean, what As String, by As String)
                          g.MTS_Replace.PerformClick()
                          SelectCells(row0, col0, row1, col1)
                          If part Then g_frmReplace.optMode2.Checked = True
                          g_frmReplace.txtRep1.Text = what
                          g_frmReplace.txtRep2.Text = by
                          g_frmReplace.cmdOK.PerformClick()
                          g_frmReplace.Close()
                      End Sub
        App.Run(Sub()
                    App.TypeSheet({{"", "fruit", "n"}, {"a", "apple", "4"}, {"b", "pear", "8"}, {"c", "apple", "4"}})
                    g.MTS_Search.PerformClick()
                    ' Only the current cell is selected, which gives the "複数セルの検索範囲" message
                    ' checked at the end.
                    g_frmSearch.cmdOK.PerformClick()
                    SelectCells(0, 0, 2, 1)
                    g_frmSearch.txtSearch.Text = "8"
                    g_frmSearch.cmdOK.PerformClick()
                    ' "8" is found at row b, column n: row 1, column 1.
                    found = g.grdData.CurrentCell.RowIndex & "," & g.grdData.CurrentCell.ColumnIndex
                    ' After a search that finds nothing in row c, Next stays in row c and does not
                    ' go on from the match of the search before.
                    SelectCells(0, 0, 2, 1)
                    g_frmSearch.txtSearch.Text = "apple"
                    g_frmSearch.cmdOK.PerformClick()
                    SelectCells(2, 0, 2, 1)
                    g_frmSearch.txtSearch.Text = "8"
                    g_frmSearch.cmdOK.PerformClick()
                    g_frmSearch.cmdNext.PerformClick()
                    afterNext = g.grdData.CurrentCell.RowIndex & "," & g.grdData.CurrentCell.ColumnIndex
                    g_frmSearch.Close()
                    ' Whole-cell mode in column n replaces both "4"s and leaves the 8.
                    replace(0, 1, 2, 1, False, "4", "40")
                    Assert.Equal(",fruit,n / a,apple,40 / b,pear,8 / c,apple,40", Shown())
                    g.MTS_AReplace.PerformClick()
                    App.ChooseVariables(1)
                    g_frmAReplace.cmdSet.PerformClick()
                    ' cmdCatLoad lists the distinct values of the chosen column in column 0 of its
                    ' grid; column 1 takes the replacements.
                    g_frmAReplace.cmdCatLoad.PerformClick()
                    Assert.Equal({"apple", "pear"}, {CStr(g_frmAReplace.grdData(0, 0).Value), CStr(g_frmAReplace.grdData(0, 1).Value)})
                    g_frmAReplace.grdData(1, 0).Value = "A"
                    g_frmAReplace.grdData(1, 1).Value = "P"
                    ' With chkDirect off the replaced column goes to the result grid; with it on
                    ' the sheet itself changes.
                    g_frmAReplace.chkDirect.Checked = False
                    g_frmAReplace.cmdReplace.PerformClick()
                    Assert.Equal("fruit / a:A / b:P / c:A", ResultGrid())
                    g_frmAReplace.chkDirect.Checked = True
                    g_frmAReplace.cmdReplace.PerformClick()
                    g_frmAReplace.Close()
                    Assert.Equal(",fruit,n / a,A,40 / b,P,8 / c,A,40", Shown())
                    ' A part replaced by a longer text that holds it changes each place once.
                    App.TypeSheet({{"", "w"}, {"a", "aba"}, {"b", "c"}})
                    replace(0, 0, 1, 0, True, "a", "aa")
                    Assert.Equal(",w / a,aabaa / b,c", Shown())
                End Sub)
        Assert.Equal("1,1", found)
        Assert.Equal("2,0", afterNext)
        ' Searching with only one cell selected is the harmless mistake this part's code checks.
        Assert.Contains("複数セルの検索範囲を指定して下さい。", App.Messages)
    End Sub

    <Fact>
    Public Sub KeyJoinMatchesRowsOfTwoColumnGroupsByKey()
        ' Joins the groups k1,v1 and k2,v2 of the sheet by their keys; the result table as text.
        Dim join = Function(sheet As String(,)) As String
                       App.TypeSheet(sheet)
                       g_frmGridEdit.MT_Join.PerformClick()
                       ' The four chosen columns are split by txtNVar "2,2" into two groups of
                       ' two, each group a key column and a value column.
                       App.ChooseVariables(1, 2, 3, 4)
                       g_frmJoinData.cmdSet.PerformClick()
                       g_frmJoinData.txtNVar.Text = "2,2"
                       g_frmJoinData.cmdOutput.PerformClick()
                       g_frmJoinData.Close()
                       Return ResultGrid()
                   End Function
        App.Run(Sub()
                    ' Keys 1 to 4 from both groups each get one row, blank where a group has no
                    ' such key.
                    Assert.Equal("キー,v1,v2 / 1:1,p, / 2:2,q,x / 3:3,r,y / 4:4,,z", join({{"", "k1", "v1", "k2", "v2"}, {"a", "1", "p", "2", "x"}, {"b", "2", "q", "3", "y"}, {"c", "3", "r", "4", "z"}}))
                    ' Numeric keys written differently (1.0 and 1) are the same key.
                    Assert.Equal("キー,v1,v2 / 1:1,p,y / 2:2,q,x", join({{"", "k1", "v1", "k2", "v2"}, {"a", "1.0", "p", "2", "x"}, {"b", "2", "q", "1", "y"}}))
                End Sub)
    End Sub

    <Fact>
    Public Sub DataCheckCountsClassesNumbersAndMissingCells()
        App.Run(Sub()
                    ' y has 5, blank, 8, 5: 2 classes, 3 half-width numbers, 1 missing. "p q"
                    ' holds a space but adds nothing to the fifth column.
                    App.TypeSheet({{"", "x", "y", "name"}, {"a", "1", "5", "p q"}, {"b", "4", "", "r"}, {"c", "7", "8", "s"}, {"d", "2", "5", "t"}})
                    g_frmGridEdit.MT_DataCheck.PerformClick()
                    App.ChooseVariables(1, 2, 3)
                    g_frmDataCheck.cmdSet.PerformClick()
                    g_frmDataCheck.cmdOutput.PerformClick()
                    g_frmDataCheck.Close()
                    ' y: classes 5 and 8, three half-width numbers, one missing.
                    Assert.Equal("分類数,半角数字数,全角数字数,非数字数,空白数,欠損値数 / x:4,4,0,0,0,0 / y:2,3,0,0,0,1 / name:4,0,0,4,0,0", ResultGrid())
                End Sub)
    End Sub

    <Fact>
    Public Sub DataOutputAndExtractionWriteTheChosenColumnsAndRows()
        Dim cells = {{"", "x", "y", "name"}, {"a", "1", "5", "p"}, {"b", "4", "", "r"}, {"c", "7", "8", "s"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmGridEdit.MTO_VSelect.PerformClick()
                    ' Columns are output in the order chosen: name, then x.
                    App.ChooseVariables(3, 1)
                    g_frmVSelect.cmdSet.PerformClick()
                    g_frmVSelect.cmdOutput.PerformClick()
                    g_frmVSelect.Close()
                    Assert.Equal("name,x / a:p,1 / b:r,4 / c:s,7", ResultGrid())
                    g_frmGridEdit.MTO_DExtract.PerformClick()
                    App.ChooseVariables(1, 3)
                    g_frmDExtract.cmdSet.PerformClick()
                    ' The condition names the column by its number and name; x >= 4 keeps rows b
                    ' and c.
                    g_frmDExtract.txtCondition.Text = "'001 x'>=4"
                    g_frmDExtract.cmdOutput.PerformClick()
                    g_frmDExtract.Close()
                    Assert.Equal("x,name / b:4,r / c:7,s", ResultGrid())
                End Sub)
    End Sub

    <Fact>
    Public Sub ZeroOneConversionSplitsCommaSeparatedAnswers()
        App.Run(Sub()
                    ' "1,3" sets ans_1 and ans_3; the largest answer, 3, gives three columns.
                    App.TypeSheet({{"", "ans"}, {"a", "1,3"}, {"b", "2"}, {"c", "3"}})
                    g_frmGridEdit.MTT_Trans01.PerformClick()
                    App.ChooseVariables(1)
                    g_frmTrans01.cmdSet.PerformClick()
                    g_frmTrans01.cmdOutput.PerformClick()
                    g_frmTrans01.Close()
                    Assert.Equal("ans_1,ans_2,ans_3 / a:1,0,1 / b:0,1,0 / c:0,0,1", ResultGrid())
                    ' With the classes listed on sheet 2 the answers are still split at the comma,
                    ' so "10" does not count as "1".
                    App.TypeSheet({{"", "ans"}, {"a", "1,10"}, {"b", "10"}, {"c", "2"}})
                    SheetSize("2", "1")
                    g.M_I_PAdd.PerformClick()
                    ' TypeCells fills the new current sheet with the classes 1 and 2 before going
                    ' back to the first sheet.
                    App.TypeCells({{"", "cls"}, {"1", "1"}, {"2", "2"}})
                    g.M_V_First.PerformClick()
                    g_frmGridEdit.MTT_Trans01.PerformClick()
                    App.ChooseVariables(1)
                    g_frmTrans01.cmdSet.PerformClick()
                    g_frmTrans01.chkClass.Checked = True
                    ' txtClass gives the sheet of classes, so the output has ans_1 and ans_2:
                    ' "1,10" gives 1, 0; "10" gives 0, 0; "2" gives 0, 1.
                    g_frmTrans01.txtClass.Text = "2"
                    g_frmTrans01.cmdOutput.PerformClick()
                    g_frmTrans01.Close()
                    Assert.Equal("ans_1,ans_2 / a:1,0 / b:0,0 / c:0,1", ResultGrid())
                End Sub)
    End Sub

    <Fact>
    Public Sub MissingCellsAreInterpolatedOrGivenAValue()
        Dim cells = {{"", "x", "y"}, {"a", "1", "5"}, {"b", "4", ""}, {"c", "7", "8"}, {"d", "", "9"}}
        App.Run(Sub()
                    App.TypeSheet(cells)
                    g_frmGridEdit.MT_Missing.PerformClick()
                    ' Only column y of rows a to c is selected, so d's blank x is left for the
                    ' second run.
                    SelectCells(0, 1, 2, 1)
                    g_frmMissing.cmdRun.PerformClick()
                    ' Between 5 and 8: 6.5.
                    Assert.Equal(",x,y / a,1,5 / b,4,6.5 / c,7,8 / d,,9", Shown())
                    SelectCells(0, 0, 3, 0)
                    ' The default value 0 fills the blank x of row d, the only blank in the
                    ' selection.
                    g_frmMissing.rdbDefVal.Checked = True
                    g_frmMissing.txtDefVal.Text = "0"
                    g_frmMissing.cmdRun.PerformClick()
                    g_frmMissing.Close()
                    Assert.Equal(",x,y / a,1,5 / b,4,6.5 / c,7,8 / d,0,9", Shown())
                End Sub)
    End Sub

    <Fact>
    Public Sub StringJoinConcatenatesColumnsWithTheTextBetween()
        App.Run(Sub()
                    App.TypeSheet({{"", "x", "name"}, {"a", "1", "p q"}, {"b", "4", "r"}})
                    g_frmGridEdit.M_T_StrCat.PerformClick()
                    ' 'VAR1' and 'VAR2' are the first two columns, joined with the "-" between
                    ' them.
                    g_frmStrCat.txtCalc.Text = "'VAR1'-'VAR2'"
                    g_frmStrCat.cmdOutput.PerformClick()
                    g_frmStrCat.Close()
                    Assert.Equal(" / a:1-p q / b:4-r", ResultGrid())
                End Sub)
    End Sub

    <Fact>
    Public Sub FormatShowsTheSelectedCellsWithTheGivenDecimals()
        App.Run(Sub()
                    App.TypeSheet({{"", "x"}, {"a", "1.23456"}, {"b", "2"}})
                    g_frmGridEdit.M_V_Form.PerformClick()
                    SelectCells(0, 0, 1, 0)
                    g_frmEdGridFormat.optFormat2.Checked = True
                    g_frmEdGridFormat.txtPointCol.Text = "2"
                    g_frmEdGridFormat.cmdRefresh.PerformClick()
                    g_frmEdGridFormat.Close()
                    Assert.Equal(",x / a,1.23 / b,2.00", Shown())
                    ' g_grid also keeps the rounded text, not only the shown one.
                    Assert.Equal("1.23", CStr(g_grid(0, 1, 1)))
                End Sub)
    End Sub

    <Fact>
    Public Sub DataGenerationWritesTheSeriesFromTheEditorTools()
        App.Run(Sub()
                    App.TypeSheet({{"", "x"}, {"a", "4"}, {"b", "6"}, {"c", "5"}, {"d", "7"}, {"e", "8"}})
                    g_frmGridEdit.M_T_Data.PerformClick()
                    ' optData2 writes an arithmetic series, start 1 and step 2, one value per row
                    ' of the sheet: 1, 3, 5, 7, 9.
                    g_frmDataOutput.optData2.Checked = True
                    g_frmDataOutput.txtDStart.Text = "1"
                    g_frmDataOutput.txtDx.Text = "2"
                    g_frmDataOutput.cmdOutput.PerformClick()
                    Assert.Equal(" / a:1 / b:3 / c:5 / d:7 / e:9", ResultGrid())
                    ' F(10, 10): mean 10/8 = 1.25, variance 2*100*18/(10*8^2*6) = 0.9375.
                    g_frmDataOutput.rdbDist1.Checked = True
                    g_frmDataOutput.cmbSample.Text = "Ｆ分布"
                    g_frmDataOutput.txtParam1.Text = "10"
                    g_frmDataOutput.txtParam2.Text = "10"
                    g_frmDataOutput.cmdStat.PerformClick()
                    Assert.Equal("理論値 / 平均:1.250 / 分散:0.938 / 標準偏差:0.968", ResultGrid())
                    ' F(10, 20): the mean and variance rest on n2, 20/18 = 1.111 and
                    ' 2*400*28/(10*18^2*16) = 0.432.
                    g_frmDataOutput.txtParam2.Text = "20"
                    g_frmDataOutput.cmdStat.PerformClick()
                    g_frmDataOutput.Close()
                    ' The standard deviations are the roots of the variances: sqrt(0.9375) = 0.968
                    ' and sqrt(0.432) = 0.657.
                    Assert.Equal("理論値 / 平均:1.111 / 分散:0.432 / 標準偏差:0.657", ResultGrid())
                End Sub)
    End Sub

    ''' <summary>Presses the OK (or Print) button of a modal dialog of Mono's.</summary>
    Private Shared Sub PressOK(f As Control)
        ' Searches the child controls depth first for a button whose text, without "&" and
        ' upper-cased, is OK or PRINT; if none is found, PerformClick is called on Nothing.
        Dim find As Func(Of Control, Button) = Function(c)
                                                   For Each x As Control In c.Controls
                                                       If TypeOf x Is Button AndAlso {"OK", "PRINT"}.Contains(x.Text.Replace("&", "").ToUpperInvariant()) Then Return DirectCast(x, Button)
                                                       Dim b = find(x)
                                                       If b IsNot Nothing Then Return b
                                                   Next
                                                   Return Nothing
                                               End Function
        find(f).PerformClick()
    End Sub

    <Fact>
    Public Sub PrintingTheSheetLandsAsAPdfAndPageSetupOpens()
        Dim pdfDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' PDFs already there are listed first, so only files made by this print are read.
        Dim before = If(Directory.Exists(pdfDir), Directory.GetFiles(pdfDir, "*.pdf"), New String() {})
        Dim margins = ""
        App.Run(Sub()
                    App.TypeSheet({{"", "x", "y"}, {"alpha", "111", "222"}, {"beta", "333", "444"}})
                    App.Dialogs.Enqueue(AddressOf PressOK)
                    G.M_F_Print.PerformClick()
                End Sub)
        ' Other programs may print to the same queue, so each new PDF is read until the sheet's shows up.
        Dim text = ""
        Dim limit = DateTime.Now.AddSeconds(60)
        Do Until text <> "" OrElse DateTime.Now > limit
            Threading.Thread.Sleep(1000)
            For Each pdf In If(Directory.Exists(pdfDir), Directory.GetFiles(pdfDir, "*.pdf"), New String() {}).Except(before)
                ' Ghostscript's txtwrite device writes the PDF's text to standard output, which is
                ' read in full before WaitForExit, so the process cannot block on a full pipe.
                Dim gs = Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=txtwrite -sOutputFile=- """ & pdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim t = gs.StandardOutput.ReadToEnd()
                gs.WaitForExit()
                If t.Contains("alpha") Then text = t
            Next
        Loop
        ' \s+ allows any spacing between the cells in the extracted text.
        Assert.Matches("alpha\s+111\s+222", text)
        Assert.Matches("beta\s+333\s+444", text)
        ' The Cancel answer for the page setup dialog is queued before the run that opens it.
        App.Answers.Enqueue(DialogResult.Cancel)
        App.Run(Sub()
                    Dim m = PageSetting.Margins
                    ' The margins are captured before the dialog and joined with those after it,
                    ' so the last assertion compares the two sides of "=".
                    Dim was = {m.Left, m.Right, m.Top, m.Bottom}
                    G.M_F_PSetup.PerformClick()
                    ' A cancelled dialog puts back the margins.
                    margins = String.Join(",", was.Select(Function(v) CStr(v))) & "=" & String.Join(",", {m.Left, m.Right, m.Top, m.Bottom}.Select(Function(v) CStr(v)))
                End Sub)
        Assert.Equal(1, App.Messages.Count)
        Assert.Equal(margins.Split("="c)(0), margins.Split("="c)(1))
    End Sub

    <Fact>
    Public Sub ShiftJisFilesConvertToUtf8BesideThem()
        Dim sjis = Encoding.GetEncoding("shift_jis")
        Dim sample = Path.Combine(Dir, "sample.txt")
        Dim text = "日本語のテキスト" & vbCrLf & "二行目：ａｂｃ" & vbCrLf
        ' Written as shift_jis bytes; the conversion should write sample_utf8.txt beside it.
        File.WriteAllBytes(sample, sjis.GetBytes(text))
        Dim longExt = Path.Combine(Dir, "long.textx")
        File.WriteAllBytes(longExt, sjis.GetBytes(text))
        App.Run(Sub()
                    App.PickFile(G.OpenFileDialog1, sample)
                    G.MTE_Code.PerformClick()
                End Sub)
        Assert.Equal({"選択されたファイルを utf-8 のコードに変換します。"}, App.Messages)
        Dim bytes = File.ReadAllBytes(Path.Combine(Dir, "sample_utf8.txt"))
        ' The utf-8 file starts with the three-byte byte order mark.
        Assert.Equal(New Byte() {&HEF, &HBB, &HBF}, bytes.Take(3).ToArray())
        ' The decoder throws on invalid bytes, so the rest must be valid utf-8 and equal to the
        ' original text.
        Assert.Equal(text, New UTF8Encoding(False, True).GetString(bytes, 3, bytes.Length - 3))
        ' The output name is already taken, so the second conversion must stop and leave "kept".
        File.WriteAllText(Path.Combine(Dir, "sample_utf8.txt"), "kept")
        App.Run(Sub()
                    App.PickFile(G.OpenFileDialog1, sample)
                    G.MTE_Code.PerformClick()
                End Sub)
        Assert.Contains("同名のファイルがある可能性があります。書き換えの実行を中止します。", App.Messages)
        Assert.Equal("kept", File.ReadAllText(Path.Combine(Dir, "sample_utf8.txt")))
        App.Run(Sub()
                    ' "textx" has 5 characters, one more than the 4 allowed, so nothing is
                    ' written.
                    App.PickFile(G.OpenFileDialog1, longExt)
                    G.MTE_Code.PerformClick()
                End Sub)
        Assert.Contains("4文字以内の拡張子のあるファイルに利用して下さい。", App.Messages)
        Assert.False(File.Exists(Path.Combine(Dir, "long_utf8.textx")))
    End Sub

    <Fact>
    Public Sub AnalysisFormsOpenOverTheGridEditor()
        Dim opened As New List(Of String)
        App.Run(Sub()
                    App.TypeSheet({{"", "y", "x1", "x2"}, {"A", "3", "1", "2"}, {"B", "5", "2", "2"}, {"C", "6", "3", "1"}, {"D", "9", "4", "3"}, {"E", "10", "5", "3"}})
                    Dim m = g_frmMDIAnalysis
                    For Each item In {m.MAMR_Reg, m.MAD_Reg, m.MAMT_TSeries, m.MAM_Survival, m.M_A_O_DEA, m.M_A_S_QBase, m.M_A_E_AHP}
                        item.PerformClick()
                        ' The form is read right after each click and closed before the next; both
                        ' regression items open frmStm_Reg.
                        Dim f = m.ActiveMdiChild
                        opened.Add(f.GetType().Name)
                        f.Close()
                    Next
                End Sub)
        Assert.Equal({"frmStm_Reg", "frmStm_Reg", "frmStm_TSeries", "frmSurvival", "frmDEA", "frmSt_QBase", "frmAHP"}, opened)
    End Sub

    <Fact>
    Public Sub ExitClosesTheEditorAndTheMainMenuOpensANewOne()
        ' The editor is taken before exit so that, once M_O_Grid opens a new one, G can be shown
        ' to be a different form.
        Dim old = G
        App.Run(Sub()
                    App.TypeSheet(Small)
                    G.M_F_eXit.PerformClick()
                    Assert.True(old.IsDisposed)
                    Assert.False(g_frmMDIAnalysis.M_O_Grid.Checked)
                    g_frmMDIAnalysis.M_O_Grid.PerformClick()
                    App.TypeSheet(Small)
                    Assert.Equal(AsText(Small), Shown())
                End Sub)
        Assert.NotSame(old, G)
        Assert.True(G.Visible AndAlso G.MdiParent Is g_frmMDIAnalysis)
    End Sub

    <Fact>
    Public Sub PageSetupClosedWithOKKeepsTheMarginsShown()
        Dim margins = ""
        App.Run(Sub()
                    App.TypeSheet(Small)
                    PageSetting.Margins = New Drawing.Printing.Margins(100, 100, 100, 100)
                    ' AcceptButton presses OK, so the margins pass through the dialog's millimetre
                    ' fields: 100 hundredths of an inch is 25.4 mm, shown as 25, and 25 / 25.4 =
                    ' 0.984 inch comes back as 98.
                    App.Dialogs.Enqueue(Sub(f) f.AcceptButton.PerformClick())
                    G.M_F_PSetup.PerformClick()
                    Dim m = PageSetting.Margins
                    margins = m.Left & "," & m.Right & "," & m.Top & "," & m.Bottom
                End Sub)
        ' 100 hundredths of an inch are shown as 25 mm, and 25 mm come back as 98.
        Assert.Equal("98,98,98,98", margins)
    End Sub

    <Fact>
    Public Sub DataCheckCountsTheCellsThatMissingValuesFilled()
        App.Run(Sub()
                    App.TypeSheet({{"", "x"}, {"a", "1"}, {"b", ""}, {"c", "3"}})
                    g_frmGridEdit.MT_Missing.PerformClick()
                    ' Rows a to c of x: the blank between 1 and 3 becomes 2.
                    SelectCells(0, 0, 2, 0)
                    g_frmMissing.cmdRun.PerformClick()
                    g_frmMissing.Close()
                    ' one variable: its record count is the first of gs_recnumber
                    g_frmGridEdit.MT_DataCheck.PerformClick()
                    App.ChooseVariables(1)
                    g_frmDataCheck.cmdSet.PerformClick()
                    g_frmDataCheck.cmdOutput.PerformClick()
                    g_frmDataCheck.Close()
                    ' x: 1, the filled 2 and 3 are three classes and three half-width numbers, none missing.
                    Assert.Equal("分類数,半角数字数,全角数字数,非数字数,空白数,欠損値数 / x:3,3,0,0,0,0", ResultGrid())
                End Sub)
    End Sub

    <Fact>
    Public Sub ReplaceNarrowsFullWidthNumbersOnly()
        Dim cells = ""
        App.Run(Sub()
                    App.TypeSheet({{"", "x"}, {"a", "１２"}, {"b", "ａｂ"}})
                    SelectCells(0, 0, 1, 0)
                    g_frmGridEdit.MTS_Replace.PerformClick()
                    ' Part mode with only chkZentoHan set: the full-width digits "１２" become "12",
                    ' and the full-width letters "ａｂ" are kept.
                    g_frmReplace.optMode2.Checked = True
                    g_frmReplace.chkZentoHan.Checked = True
                    g_frmReplace.cmdOK.PerformClick()
                    g_frmReplace.Close()
                    ' g_grid is (page, row, column): rows 1 and 2 of column x on the current
                    ' sheet.
                    cells = CStr(g_grid(g_currentpage, 1, 1)) & "," & CStr(g_grid(g_currentpage, 2, 1))
                End Sub)
        Assert.Equal("12,ａｂ", cells)
    End Sub
End Class
