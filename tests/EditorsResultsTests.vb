Imports System.IO
Imports System.Drawing

''' <summary>
''' エディタ表示, 質的研究, テキスト小数桁数, 実行中０値設定, 見学会, ヘルプ and the commands of the result
''' windows (save read back, copy, print to the PDF printer, axis, details), each opened from its menu
''' item; the expected figures were worked by hand.
''' </summary>
Public Class EditorsResultsTests
    ''' <summary>
    ''' A folder unique to each run, so saved files from earlier runs cannot satisfy the read-back
    ''' checks.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "editors-results-tests-" & Guid.NewGuid().ToString("N"))
    Private Shared ReadOnly Sample As String(,) = {{"", "x"}, {"1", "4"}, {"2", "6"}, {"3", "5"}, {"4", "7"}, {"5", "8"}}

    Shared Sub New()
        ' Created once, before any test saves into it.
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>
    ''' The folder where the PDF printer is expected to write its output; NewPdf and Pdfs both read
    ''' it.
    ''' </summary>
    Private Shared ReadOnly PdfDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")

    ''' <summary>Waits until the PDF printer has written a new file after the given count.</summary>
    Private Shared Function NewPdf(before As String()) As String
        Dim limit = DateTime.Now.AddSeconds(60)
        Do
            ' A missing folder counts as no files, so waiting starts correctly before the printer
            ' has created it.
            Dim now = If(Directory.Exists(PdfDir), Directory.GetFiles(PdfDir, "*.pdf"), New String() {})
            Dim added = now.Except(before).ToArray()
            ' Only a file with a non-zero size counts, so a file still being created does not pass
            ' yet.
            If added.Length > 0 AndAlso New FileInfo(added(0)).Length > 0 Then Return added(0)
            ' After 60 seconds the result is Nothing, which makes the caller's NotNull assertion
            ' fail instead of the test hanging.
            If DateTime.Now > limit Then Return Nothing
            Threading.Thread.Sleep(500)
        Loop
    End Function

    ''' <summary>
    ''' Snapshot taken before printing; NewPdf compares against it to find only the file that
    ''' printing added.
    ''' </summary>
    Private Shared Function Pdfs() As String()
        Return If(Directory.Exists(PdfDir), Directory.GetFiles(PdfDir, "*.pdf"), New String() {})
    End Function


    <Fact>
    Public Sub EachTextDecimalSettingShowsInTheNextResultText()
        ' t = (6 - 5) / sqrt(2.5 / 5) = 1.41421356237..., shown with the chosen format
        Dim expected As New Dictionary(Of String, String) From {
            {"M_A_D0", "1"}, {"M_A_D1", "1.4"}, {"M_A_D2", "1.41"}, {"M_A_D3", "1.414"}, {"M_A_D5", "1.41421"},
            {"M_A_D6", "1.414214"}, {"M_A_D7", "1.4142136"}, {"M_A_D8", "1.41421356"}, {"M_A_DNone", "1.41421356237309"},
            {"M_A_De", "1.414214E0"}, {"M_A_D4", "1.4142"}}
        ' Each setting gets its own run, and the result is checked after the run ends.
        For Each pair In expected
            App.Run(Sub()
                        App.TypeSheet(Sample)
                        ' The menu item is looked up by name on the main window, taking public and
                        ' non-public instance properties alike; M_A_D4 comes last, so four digits
                        ' is the setting left at the end.
                        DirectCast(g_frmMDIAnalysis.GetType().GetProperty(pair.Key, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(g_frmMDIAnalysis), ToolStripItem).PerformClick()
                        g_frmMDIAnalysis.M_A_S_Q_Q1.PerformClick()
                        g_frmSt_Q1.txtPop.Text = "5"
                        g_frmSt_Q1.cmdTest.PerformClick()
                    End Sub)
            ' The trailing vbCrLf stops a shorter value such as 1.41 from matching as the prefix
            ' of a longer one.
            Assert.Contains("ｔ統計値　　　　" & pair.Value & vbCrLf, App.ResultText())
        Next
    End Sub

    <Fact>
    Public Sub HelpTextsOpenInTheResultText()
        Dim texts As New List(Of String)
        App.Run(Sub()
                    g_frmMDIAnalysis.M_H_Ackn.PerformClick()
                    ' The window title and the text are joined with "|", so one StartsWith checks
                    ' both.
                    texts.Add(g_frmResultText.Text & "|" & App.ResultText())
                    g_frmMDIAnalysis.M_H_Function.PerformClick()
                    texts.Add(g_frmResultText.Text & "|" & App.ResultText())
                    g_frmMDIAnalysis.M_H_Decimal.PerformClick()
                    texts.Add(g_frmResultText.Text & "|" & App.ResultText())
                End Sub)
        Assert.StartsWith("謝辞|このプログラムを作るに当たり", texts(0))
        Assert.Contains("64) 中井悦司", texts(0))
        Assert.StartsWith("利用可能関数・定数|", texts(1))
        Assert.Contains("   fact(n)=n!, fact2(n)=n!!, combin(n,r), gamma(x), beta(a,b)" & vbCrLf, texts(1))
        Assert.StartsWith("小数点以下桁数|実行結果での小数点以下桁数の基準", texts(2))
        Assert.Contains("変更はメニュー［分析－テキスト小数点桁数］で桁数を選択し、", texts(2))
    End Sub

    <Fact>
    Public Sub ResultTextIsSavedCopiedAndPrinted()
        Dim file = Path.Combine(Dir, "t.txt")
        ' Snapshot taken before printing, so NewPdf can find the file this print adds.
        Dim before = Pdfs()
        Dim shown = ""
        App.Run(Sub()
                    App.TypeSheet(Sample)
                    g_frmMDIAnalysis.M_A_D4.PerformClick()
                    g_frmMDIAnalysis.M_A_S_Q_Q1.PerformClick()
                    g_frmSt_Q1.txtPop.Text = "5"
                    g_frmSt_Q1.cmdTest.PerformClick()
                    shown = App.ResultText()
                    ' Sets the file the save dialog will return, so the save needs no input.
                    App.PickFile(g_frmResultText.SaveFileDialog1, file)
                    g_frmResultText.M_F_Save.PerformClick()
                    g_frmResultText.M_E_Acopy.PerformClick()
                    g_frmResultText.M_F_Print.PerformClick()
                End Sub)
        ' mean 6, unbiased variance 2.5, two-sided p of t = 1.4142 with 4 df = 0.2302
        Assert.Contains("不偏分散　　　　2.5000" & vbCrLf, shown)
        Assert.Contains("両側確率Ｐ　　　0.2302" & vbCrLf, shown)
        ' The saved file is read in the system default encoding and must equal the shown text
        ' exactly.
        Assert.Equal(shown, IO.File.ReadAllText(file, System.Text.Encoding.Default))
        ' Copy-all must put exactly the shown text on the clipboard.
        Assert.Equal(shown, My.Computer.Clipboard.GetText())
        Assert.NotNull(NewPdf(before))
    End Sub

    <Fact>
    Public Sub ColourPatternGridIsSavedCopiedAndPrinted()
        Dim file = Path.Combine(Dir, "g.txt")
        ' Snapshot taken before printing, so NewPdf can find the file this print adds.
        Dim before = Pdfs()
        Dim first As Color, cols = 0
        App.Run(Sub()
                    g_frmMDIAnalysis.M_H_Color.PerformClick()
                    cols = g_frmResultGrid.grdData.ColumnCount
                    ' The grid indexer takes the column first: column 1, row 9.
                    first = g_frmResultGrid.grdData(1, 9).Style.BackColor
                    App.PickFile(g_frmResultGrid.SaveFileDialog1, file)
                    g_frmResultGrid.M_F_Save.PerformClick()
                    g_frmResultGrid.M_E_Acopy.PerformClick()
                    g_frmResultGrid.M_F_Print.PerformClick()
                    ' The Delete key with no cell selected asks for a range.
                    g_frmResultGrid.grdData.ClearSelection()
                    ' The protected OnKeyDown is invoked by reflection to send Delete to the grid
                    ' without giving it focus.
                    GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g_frmResultGrid.grdData, {New KeyEventArgs(Keys.Delete)})
                End Sub)
        Assert.Contains("範囲を指定して下さい。", App.Messages)
        ' one column per colour pattern, shade 9 of pattern 1 painted with its own colour
        Assert.Equal(g_maxcolor, cols)
        Assert.Equal(g_selcolor(9, 1), first)
        Dim lines = IO.File.ReadAllLines(file, System.Text.Encoding.Default)
        ' The first saved line holds 1, 16 and the number of colour patterns.
        Assert.Equal("1,16," & g_maxcolor, lines(0))
        Assert.StartsWith(",Basic16sp,Spring,Aqua,", lines(2))
        Assert.Equal("15" & New String(","c, g_maxcolor), lines(18))
        ' The copy is tab-separated and begins with a tab for the empty corner cell.
        Assert.StartsWith(vbTab & "Basic16sp" & vbTab & "Spring", My.Computer.Clipboard.GetText())
        Assert.NotNull(NewPdf(before))
    End Sub

    <Fact>
    Public Sub GraphIsSavedPrintedAndItsAxisDetailsAndColoursChanged()
        Dim file = Path.Combine(Dir, "g.png")
        ' Snapshot taken before printing, so NewPdf can find the file this print adds.
        Dim before = Pdfs()
        Dim axis = "", size = 0, sizeShown = "", pattern = "", patternAfterInit = "", imageSize As Size
        App.Run(Sub()
                    App.TypeSheet(Sample)
                    g_frmMDIAnalysis.M_A_S_QBase.PerformClick()
                    g_frmSt_QBase.cmdHist.PerformClick()
                    ' printed first, before anything else has drawn the picture
                    g_frmResultGraph.M_F_Print.PerformClick()
                    App.PickFile(g_frmResultGraph.SaveFileDialog1, file)
                    g_frmResultGraph.M_F_Save.PerformClick()
                    ' The size of the picture shown; the PNG read back at the end must match it.
                    imageSize = g_frmResultGraph.pctGraph.Image.Size
                    ' The queued action handles the next dialog shown, the axis dialog, setting
                    ' axis 2's maximum to 10 and its step to 2 before applying.
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim a = DirectCast(f, frmAxis)
                                            a.txtMax2.Text = "10" : a.txtMes2.Text = "2"
                                            a.cmdRep.PerformClick()
                                            a.Close()
                                        End Sub)
                    g_frmResultGraph.M_S_Axis.PerformClick()
                    ' Index 1 of the axis arrays is the y axis; the last field is the axis mode,
                    ' expected to be 1.
                    axis = gs_first(1) & "," & gs_last(1) & "," & gs_width(1) & "," & gs_axismode
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim d = DirectCast(f, frmGDetails)
                                            sizeShown = d.cmbSize.Text
                                            d.cmbSize.SelectedIndex = 5
                                            ' Pattern index 2 is Aqua, the third name in the order
                                            ' the colour grid saves: Basic16sp, Spring, Aqua.
                                            d.cmbPattern.SelectedIndex = 2
                                            d.cmdRep.PerformClick()
                                            d.Close()
                                        End Sub)
                    g_frmResultGraph.M_S_Details.PerformClick()
                    size = g_frmResultGraph.gr_size
                    pattern = g_colorname(g_currentpattern)
                    g_frmResultGraph.M_E_Copy.PerformClick()
                    ' Resetting the colours is expected to bring the details dialog back to
                    ' Basic16sp, the first pattern.
                    g_frmMDIAnalysis.M_H_InitColor.PerformClick()
                    App.Dialogs.Enqueue(Sub(f)
                                            ' This dialog is only read and closed, without
                                            ' applying anything.
                                            patternAfterInit = DirectCast(f, frmGDetails).cmbPattern.Text
                                            f.Close()
                                        End Sub)
                    g_frmResultGraph.M_S_Details.PerformClick()
                    g_frmResultGraph.M_F_eXit.PerformClick()
                End Sub)
        ' the print dialog and no error (the grid's save prompt comes first after an earlier test)
        Assert.Equal(New String() {"Print"}, App.Messages.Where(Function(m) m <> "編集中のグリッドデータを保存しますか？").ToArray())
        ' the y axis of the histogram set to 0..10 in steps of 2
        Assert.Equal("0,10,2,1", axis)
        ' the font list starts at 7: the shown 9 and the chosen index 5 = 12
        Assert.Equal("9", sizeShown)
        Assert.Equal(12, size)
        Assert.Equal("Aqua", pattern)
        Assert.Equal("Basic16sp", patternAfterInit)
        ' The Using block releases the PNG file once its size has been read.
        Using saved As New Bitmap(file)
            Assert.Equal(imageSize, saved.Size)
        End Using
        ' The graph print must have added a new, non-empty PDF.
        Assert.NotNull(NewPdf(before))
    End Sub

    <Fact>
    Public Sub TextEditorSearchesSavesOpensAndSendsCsvToTheResultGrid()
        Dim file = Path.Combine(Dir, "e.txt")
        Dim found = 0, reopened = ""
        App.Run(Sub()
                    g_frmMDIAnalysis.M_O_Text.PerformClick()
                    g_frmTextEdit.txtData.Text = "name,score" & vbCrLf & "ann,3" & vbCrLf & "bob,5"
                    ' The caret is put at the start, so the search covers the whole text.
                    g_frmTextEdit.txtData.Select(0, 0)
                    g_frmTextEdit.MT_Search.PerformClick()
                    ' Searched in upper case, so finding bob shows the search ignores case.
                    g_frmTextSearch.txtSearch.Text = "BOB"
                    g_frmTextSearch.cmdNext.PerformClick()
                    found = g_frmTextEdit.txtData.SelectionStart
                    App.PickFile(g_frmTextEdit.SaveFileDialog1, file)
                    g_frmTextEdit.M_F_Save.PerformClick()
                    g_frmTextEdit.M_F_New.PerformClick()
                    App.PickFile(g_frmTextEdit.OpenFileDialog1, file)
                    g_frmTextEdit.M_F_Open.PerformClick()
                    reopened = g_frmTextEdit.txtData.Text
                    ' The CSV goes to the result grid; the first field of each line becomes the
                    ' row label, so score is column 0 and bob's 5 sits in row 1.
                    g_frmTextEdit.MT_ToGrid1.PerformClick()
                End Sub)
        Assert.DoesNotContain(App.Messages, Function(m) m.Contains("text_to_grid"))
        ' "name,score" CR LF "ann,3" CR LF: bob starts at 10 + 2 + 5 + 2 = 19, whatever the case
        Assert.Equal(19, found)
        ' Text read back ends with a vbCrLf that the saved file itself lacks (see the file check
        ' below).
        Assert.Equal("name,score" & vbCrLf & "ann,3" & vbCrLf & "bob,5" & vbCrLf, reopened)
        Assert.Equal("CSVからグリッド出力", g_frmResultGrid.Text)
        Assert.Equal("score", CStr(g_frmResultGrid.grdData.Columns(0).HeaderCell.Value))
        Assert.Equal("5", App.ResultCell(1, 0))
        ' Saved as a new name, the overwrite save writes there, not to the file opened before; and
        ' closing unnamed edits with Yes to saving keeps the editor open with them.
        Dim file2 = Path.Combine(Dir, "e2.txt")
        Dim kept = ""
        App.Run(Sub()
                    App.PickFile(g_frmTextEdit.SaveFileDialog1, file2)
                    ' The save dialog gives file2 as a new name, and the overwrite save that
                    ' follows must write there.
                    g_frmTextEdit.M_F_Save.PerformClick()
                    g_frmTextEdit.txtData.Text = "changed"
                    g_frmTextEdit.M_F_ASave.PerformClick()
                    g_frmTextEdit.M_F_New.PerformClick()
                    g_frmTextEdit.txtData.Text = "draft"
                    ' Yes to the save prompt while the text has no name is expected to leave the
                    ' editor open with the draft.
                    App.Answers.Enqueue(DialogResult.Yes)
                    g_frmTextEdit.Close()
                    ' A closed editor leaves the global Nothing, in which case kept stays Nothing
                    ' and the assertion fails.
                    kept = If(g_frmTextEdit Is Nothing, Nothing, g_frmTextEdit.txtData.Text)
                    ' No to the second prompt discards the draft so the editor closes and does not
                    ' stay for later tests.
                    App.Answers.Enqueue(DialogResult.No)
                    If g_frmTextEdit IsNot Nothing Then g_frmTextEdit.Close()
                End Sub)
        Assert.Equal("changed", IO.File.ReadAllText(file2))
        Assert.Equal("name,score" & vbCrLf & "ann,3" & vbCrLf & "bob,5", IO.File.ReadAllText(file))
        Assert.Equal("draft", kept)
    End Sub

    <Fact>
    Public Sub ReplaceChangesThePartsOfTheSelectedCells()
        Dim cells = ""
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "x", "y"}, {"1", "ab", "aa"}, {"2", "cab", "b"}})
                    g_frmGridEdit.grdData.ClearSelection()
                    ' The grid indexer takes the column first: both selected cells are in column
                    ' 0, x.
                    g_frmGridEdit.grdData.Item(0, 0).Selected = True
                    g_frmGridEdit.grdData.Item(0, 1).Selected = True
                    g_frmGridEdit.MTS_Replace.PerformClick()
                    ' Mode 2 replaces the matching part of each cell rather than the whole cell.
                    g_frmReplace.optMode2.Checked = True
                    g_frmReplace.txtRep1.Text = "a"
                    g_frmReplace.txtRep2.Text = "zz"
                    g_frmReplace.cmdOK.PerformClick()
                    ' Checks the stored data at page, row, column for both x cells and for y's aa,
                    ' plus the shown cell of row 1, so the edit must reach both the data and the
                    ' display.
                    cells = String.Join(",", {g_grid(g_currentpage, 1, 1), g_grid(g_currentpage, 2, 1), g_grid(g_currentpage, 1, 2), CStr(g_frmGridEdit.grdData.Item(0, 1).Value)})
                End Sub)
        ' only column x is selected: ab -> zzb, cab -> czzb; aa in y is left alone
        Assert.Equal("zzb,czzb,aa,czzb", cells)
    End Sub

    <Fact>
    Public Sub KengakuTestsTheHitsAgainstChance()
        App.Run(Sub()
                    g_frmMDIAnalysis.M_A_Kengaku.PerformClick()
                    g_frmKengaku.txtData1.Text = "8"
                    g_frmKengaku.txtData2.Text = "2"
                    ' Probabilities are typed as fractions.
                    g_frmKengaku.txtProb1.Text = "1/2"
                    g_frmKengaku.txtProb2.Text = "1/2"
                    g_frmKengaku.cmdTest.PerformClick()
                End Sub)
        ' 8 of 10 at 1/2, both tails: (C(10,8)+C(10,9)+C(10,10)) * 2 / 2^10 = 112/1024 = 0.109375
        Assert.Contains("片側確率Ｐ　0.10938", App.ResultText())
        ' A p of 0.109 is expected to give the "no special power" verdict line.
        Assert.Contains("超能力はないかな。", App.ResultText())
        App.Run(Sub()
                    ' With 1/2 and 1/3, which do not add to 1, the only message expected is the
                    ' one about the probability values.
                    g_frmKengaku.txtProb2.Text = "1/3"
                    g_frmKengaku.cmdTest.PerformClick()
                End Sub)
        Assert.Equal(New String() {"確率の値が違います。"}, App.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub ZeroValueSettingIsKeptAndShownAgain()
        Dim shown = "", again = ""
        ' The setting is read first, so the test can show it ends where it began.
        Dim old = g_err0
        App.Run(Sub()
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim c = DirectCast(f, frmCorrect)
                                            shown = c.txtValue.Text
                                            c.txtValue.Text = "5"
                                            c.cmdSet.PerformClick()
                                        End Sub)
                    g_frmMDIAnalysis.M_A_Correct.PerformClick()
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim c = DirectCast(f, frmCorrect)
                                            again = c.txtValue.Text
                                            ' The second dialog writes back the value shown the
                                            ' first time, restoring the setting.
                                            c.txtValue.Text = shown
                                            c.cmdSet.PerformClick()
                                        End Sub)
                    g_frmMDIAnalysis.M_A_Correct.PerformClick()
                End Sub)
        ' the value is typed in units of 10^-12
        Assert.Equal("5", again)
        ' Restoring the shown text must give back exactly the value held before the test.
        Assert.Equal(old, g_err0)
    End Sub

    <Fact>
    Public Sub EditorsOpenFromTheirMenus()
        Dim grid As frmGridEdit = Nothing, same = False, view = False, graphic = False
        App.Run(Sub()
                    grid = g_frmGridEdit
                    g_frmMDIAnalysis.M_O_Grid.PerformClick()
                    ' Opening the grid editor again must reuse the window already open, not make a
                    ' new one.
                    same = g_frmGridEdit Is grid
                    ' a 3D graph left by an earlier job (a bar graph of 3 records) is not drawn again: the
                    ' viewer opens on no rows and graph type 0, a blank picture
                    g_3Dgraphtype = 4 : g_3Dgraphrow = 3
                    g_frmMDIAnalysis.MO_3DView.PerformClick()
                    view = g_3Dgraphtype = 0 AndAlso g_3Dgraphrow = 0 AndAlso g_3Dgraphdata Is Nothing
                    g_frmMDIAnalysis.M_O_Graphic.PerformClick()
                    ' the graphic editor opens on an empty drawing: no figures and no arrows
                    graphic = CInt(App.Member(g_frmGraphEdit, "maxvar")) = 0 AndAlso CInt(App.Member(g_frmGraphEdit, "maxarrow")) = 0 AndAlso g_frmMDIAnalysis.M_O_Graphic.Checked
                End Sub)
        Assert.True(same)
        Assert.True(view)
        Assert.True(graphic)
    End Sub

    <Fact>
    Public Sub QdaProjectAddsACodeAndFreeAnswersAreSearched()
        Dim codes = ""
        App.Run(Sub()
                    g_frmMDIAnalysis.M_Q_QDA.PerformClick()
                    g_frmQDAProject.M_P_New.PerformClick()
                    ' The project window is activated and the code tree focused, with its root
                    ' node selected, before adding; the new code must appear under that root.
                    g_frmQDAProject.Activate()
                    g_frmQDAProject.trvCode.Focus()
                    g_frmQDAProject.trvCode.SelectedNode = g_frmQDAProject.trvCode.Nodes(0)
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim c = DirectCast(f, frmQDACode)
                                            c.txtCode.Text = "不満"
                                            c.cmdOK.PerformClick()
                                        End Sub)
                    g_frmQDAProject.M_C_CAdd.PerformClick()
                    codes = String.Join(",", g_frmQDAProject.trvCode.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                End Sub)
        ' Adding the code must raise no message at all.
        Assert.Equal(New String() {}, App.Messages.ToArray())
        Assert.Equal("不満", codes)
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "感想"}, {"1", "楽しかった"}, {"2", "難しかった"}, {"3", "楽しくて難しい"}})
                    g_frmMDIAnalysis.M_Q_FreeData.PerformClick()
                    App.ChooseVariables(1)
                    g_frmFreeAns.cmdSet.PerformClick()
                    g_frmFreeAns.rdbData2.Checked = True
                    g_frmFreeAns.txtSearch.Text = "楽し"
                    g_frmFreeAns.cmdSearch.PerformClick()
                End Sub)
        ' Read after the run, from the window the search fills.
        Dim text = g_frmQDAResult.rtbData.Text
        ' rows 1 and 3 hold 楽し, row 2 does not
        Assert.Contains("<1>", text)
        Assert.Contains("<3>", text)
        Assert.DoesNotContain("難しかった", text)
        Assert.Contains("楽しかった", text)
    End Sub

    <Fact>
    Public Sub PageSetupClosedWithOKKeepsTheMarginsOfTheResultWindows()
        Dim margins As New List(Of String)
        App.Run(Sub()
                    App.TypeSheet(Sample)
                    g_frmMDIAnalysis.M_A_S_Q_Q1.PerformClick()
                    g_frmSt_Q1.txtPop.Text = "5"
                    g_frmSt_Q1.cmdTest.PerformClick()
                    g_frmMDIAnalysis.M_H_Color.PerformClick()
                    g_frmMDIAnalysis.M_A_S_QBase.PerformClick()
                    g_frmSt_QBase.cmdHist.PerformClick()
                    g_frmMDIAnalysis.M_O_Graphic.PerformClick()
                    For Each item In {g_frmResultText.M_F_PSetup, g_frmResultGrid.M_F_PSetup, g_frmResultGraph.M_F_PSetup, g_frmGraphEdit.M_F_PSetup}
                        ' The margins are set to 100 before each dialog, so every window starts
                        ' from the same value.
                        PageSetting.Margins = New Printing.Margins(100, 100, 100, 100)
                        ' Pressing the dialog's accept button closes it as OK.
                        App.Dialogs.Enqueue(Sub(f) f.AcceptButton.PerformClick())
                        item.PerformClick()
                        ' 100 hundredths of an inch are 25.4 mm, shown as 25; 25 mm back in
                        ' hundredths is 25 / 25.4 × 100 = 98.4, kept as 98.
                        margins.Add(PageSetting.Margins.Left & "," & PageSetting.Margins.Top)
                    Next
                End Sub)
        ' 100 hundredths of an inch are shown as 25 mm, and 25 mm come back as 98.
        Assert.Equal({"98,98", "98,98", "98,98", "98,98"}, margins)
    End Sub

    <Fact>
    Public Sub AWordAsAHistogramClassNameGivesOneMessageAndANumberDrawsAgain()
        Dim file = Path.Combine(Dir, "h.png")
        ' Names the first class of the histogram through the field dialog, then applies it.
        Dim rename = Sub(name As String)
                         App.Dialogs.Enqueue(Sub(f)
                                                 Dim d = DirectCast(f, frmField)
                                                 d.grdData.Item(0, 0).Value = name
                                                 d.cmdOK.PerformClick()
                                             End Sub)
                         g_frmResultGraph.M_E_Field.PerformClick()
                     End Sub
        App.Run(Sub()
                    App.TypeSheet(Sample)
                    g_frmMDIAnalysis.M_A_S_QBase.PerformClick()
                    g_frmSt_QBase.cmdHist.PerformClick()
                End Sub)
        ' A word where a number is expected must give exactly one message, from the histogram
        ' drawing.
        App.Run(Sub() rename("low"))
        Assert.Equal({"ヒストグラムの描画に問題があります。(disp_histogram)"}, App.Messages)
        App.Run(Sub()
                    ' A numeric name must redraw with no message, and the picture is saved for the
                    ' pixel check.
                    rename("0")
                    App.PickFile(g_frmResultGraph.SaveFileDialog1, file)
                    g_frmResultGraph.M_F_Save.PerformClick()
                End Sub)
        Assert.Empty(App.Messages)
        ' the axes and bars cross the middle row of the saved picture
        Using saved As New Bitmap(file)
            ' At least one pixel in the middle row must be something other than white.
            Assert.Contains(Enumerable.Range(0, saved.Width), Function(x) saved.GetPixel(x, saved.Height \ 2).ToArgb() <> Color.White.ToArgb())
        End Using
    End Sub
End Class
