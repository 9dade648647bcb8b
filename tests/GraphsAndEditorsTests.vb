Imports System.IO
Imports System.Drawing

''' <summary>
''' MCMC 描画, 分布の検定 (K-S), and the own commands of the graphic editor, the 3D viewer
''' and the QDA windows, each opened from its menu item; saved files are read back and the figures
''' were worked by hand.
''' </summary>
Public Class GraphsAndEditorsTests
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "graphs-editors-tests-" & Guid.NewGuid().ToString("N"))

    Shared Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    <Fact>
    Public Sub McmcDensityIsDrawnOverTheRange()
        Dim mes = "", atZero = 0.0, atThree = 0.0
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "x"}, {"1", "1"}})
                    g_frmMDIAnalysis.MASU_MCMC.PerformClick()
                    g_frmMCMC.txtMinx.Text = "-10"
                    g_frmMCMC.txtMaxx.Text = "10"
                    g_frmMCMC.cmdDisp.PerformClick()
                    mes = g_frmFunc.txtMesx.Text
                    g_frmFunc.txtDiv.Text = "100"
                    g_frmFunc.cmdGraph.PerformClick()
                    atZero = CDbl(g_resgraphdata(51, 1))
                    atThree = CDbl(g_resgraphdata(66, 1))
                End Sub)
        ' ticks a tenth of -10..10; 100 steps of 0.2: row 51 is x = 0, row 66 is x = 3
        ' 1/6*exp(0) = 0.166667, 1/6*exp(-1) = 0.061313
        Assert.Equal("2", mes)
        Assert.Equal(0.166667, atZero, 5)
        Assert.Equal(0.061313, atThree, 5)
    End Sub

    <Fact>
    Public Sub KolmogorovSmirnovTestAgainstTheUniformDistribution()
        App.Run(Sub()
                    App.TypeSheet(New String(,) {{"", "x"}, {"1", "0.1"}, {"2", "0.8"}, {"3", "0.4"}, {"4", "0.5"}})
                    g_frmMDIAnalysis.MASU_DistFit.PerformClick()
                    App.ChooseVariables(1)
                    g_frmDistFit.cmdSet.PerformClick()
                    g_frmDistFit.cmbSample.Text = "一様分布"
                    g_frmDistFit.cmdKS.PerformClick()
                End Sub)
        ' sorted 0.1 0.4 0.5 0.8 against i/(n+1) = 0.2 0.4 0.6 0.8: largest gap 0.1, K = sqrt(4)*0.1 = 0.2
        ' (the fitted distribution is integrated numerically from just below 0, hence the tolerance)
        Dim k = App.ResultText().Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("K 統計値"))
        Assert.Equal(0.2, CDbl(k.Substring(6).Trim("　"c)), 2)
    End Sub

    <Fact>
    Public Sub GraphicEditorTakesTheGridSavesOpensAndGivesItBack()
        Dim file = Path.Combine(Dir, "g.txt"), image = Path.Combine(Dir, "g.png")
        Dim back = "", shown As Size, differs = 0
        ' types the sheet, has the editor take it from the grid and saves the diagram as this file
        Dim drawAndSave = Sub(cells As String(,), saveAs As String)
                              App.TypeSheet(cells)
                              g_frmMDIAnalysis.M_O_Graphic.PerformClick()
                              g_frmGraphEdit.M_E_fromGrid.PerformClick()
                              App.PickFile(g_frmGraphEdit.SaveFileDialog1, saveAs)
                              g_frmGraphEdit.M_F_Save.PerformClick()
                          End Sub
        App.Run(Sub()
                    drawAndSave(New String(,) {
                        {"", "A", "B", "種類", "順番", "Left", "Top", "Width", "Height", "Value"},
                        {"A", "", "p;22;0;0;1;0.5", "1", "0", "10", "20", "60", "30", ""},
                        {"B", "", "", "2", "1", "200", "20", "60", "30", ""}}, file)
                    App.PickFile(g_frmGraphEdit.SaveFileDialog1, image)
                    g_frmGraphEdit.M_F_GSave.PerformClick()
                    shown = g_frmGraphEdit.pctGraph.Image.Size
                    g_frmGraphEdit.M_E_Copy.PerformClick()
                    differs = PastedDiffersFrom(image)
                    g_frmGraphEdit.M_F_New.PerformClick()
                    App.PickFile(g_frmGraphEdit.OpenFileDialog1, file)
                    g_frmGraphEdit.M_F_Open.PerformClick()
                    App.TypeSheet(New String(,) {{"", "x"}, {"1", ""}})
                    g_frmGraphEdit.M_E_toGrid.PerformClick()
                    back = String.Join("|", {g_grid(g_currentpage, 1, 2), g_grid(g_currentpage, 2, 5), g_grid(g_currentpage, 0, 3), CStr(g_colnumber(g_currentpage))})
                End Sub)
        ' two vertices: the table is 2 rows by 2 + 7 columns; the arrow A->B (mode 22) stays in (A, B)
        Assert.Equal({"1,2,9", "2,9", ",A,B,種類,順番,Left,Top,Width,Height,Value",
                      "A,,p;22;0;0;1;0.5,1,0,10,20,60,30,", "B,,,2,1,200,20,60,30,", "", ""},
                     IO.File.ReadAllLines(file, System.Text.Encoding.Default))
        Assert.Equal("p;22;0;0;1;0.5|200|種類|9", back)
        Using saved As New Bitmap(image)
            Assert.Equal(shown, saved.Size)
        End Using
        ' コピー gives the drawing that was saved
        Assert.Equal(0, differs)
        ' after a file it cannot read, 上書き保存 writes the diagram back to its own file
        Dim own = Path.Combine(Dir, "own.txt"), other = Path.Combine(Dir, "other.txt")
        IO.File.WriteAllLines(other, {"2,1,1", "notes"})
        App.Run(Sub()
                    drawAndSave(New String(,) {
                        {"", "A", "種類", "順番", "Left", "Top", "Width", "Height", "Value"},
                        {"A", "", "1", "0", "10", "20", "60", "30", ""}}, own)
                    App.PickFile(g_frmGraphEdit.OpenFileDialog1, other)
                    g_frmGraphEdit.M_F_Open.PerformClick()
                    g_frmGraphEdit.M_F_ASave.PerformClick()
                End Sub)
        Assert.Contains(other & "を読めません", App.Messages)
        ' 上書き保存 writes the diagram back to its own file and leaves the unreadable one as it was
        Assert.Equal({"2,1,1", "notes"}, IO.File.ReadAllLines(other))
        Assert.Equal("1,1,8", IO.File.ReadAllLines(own, System.Text.Encoding.Default)(0))
    End Sub

    <Fact>
    Public Sub ThreeDimensionalViewerOpensSavesAndShowsItsData()
        Dim input = Path.Combine(Dir, "m.txt"), output = Path.Combine(Dir, "m2.txt"), image = Path.Combine(Dir, "m.png")
        Dim lines = {"1,3,6", "3,6", ",kind,color,x,y,z,r", "p1,-1,255,0,0,0,5", "p2,-1,255,100,0,0,5", "p3,-1,255,0,100,0,5", "", ""}
        IO.File.WriteAllLines(input, lines)
        Dim shown As Size, differs = 0
        App.Run(Sub()
                    g_frmMDIAnalysis.MO_3DView.PerformClick()
                    App.PickFile(g_frmView3D.OpenFileDialog1, input)
                    g_frmView3D.MF_COpen.PerformClick()
                    ' copied before anything else has drawn the picture
                    g_frmView3D.M_E_Copy.PerformClick()
                    App.PickFile(g_frmView3D.SaveFileDialog1, output)
                    g_frmView3D.MF_CSave.PerformClick()
                    App.PickFile(g_frmView3D.SaveFileDialog1, image)
                    g_frmView3D.M_F_Save.PerformClick()
                    shown = g_frmView3D.pctGraph.Image.Size
                    differs = PastedDiffersFrom(image)
                    g_frmView3D.M_E_Data.PerformClick()
                End Sub)
        Assert.Equal(New String() {}, App.Messages.ToArray())
        Assert.Equal(lines, IO.File.ReadAllLines(output))
        ' the second point p2 lies at x = 100
        Assert.Equal("描画データ", g_frmResultGrid.Text)
        Assert.Equal("100", App.ResultCell(1, 2))
        Using saved As New Bitmap(image)
            Assert.Equal(shown, saved.Size)
        End Using
        ' コピー gives the drawing that was saved
        Assert.Equal(0, differs)
    End Sub

    <Fact>
    Public Sub ThreeDimensionalViewerRefusesToSaveThePictureAsText()
        Dim file = Path.Combine(Dir, "v.txt")
        App.Run(Sub()
                    g_frmMDIAnalysis.MO_3DView.PerformClick()
                    App.PickFile(g_frmView3D.SaveFileDialog1, file)
                    g_frmView3D.M_F_Save.PerformClick()
                End Sub)
        Assert.Equal({"このファイル形式での保存はできません。"}, App.Messages.ToArray())
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub QdaTextIsTaggedSavedInAProjectSearchedAndOpenedAgain()
        Dim doc = Path.Combine(Dir, "a.rtf"), prj = Path.Combine(Dir, "p.prj")
        Dim tagged = "", codes = "", found = "", reopened = ""
        App.Run(Sub()
                    g_frmMDIAnalysis.M_Q_QDA.PerformClick()
                    g_frmQDAProject.M_P_New.PerformClick()
                    g_frmQDAText.rtbData.Text = "the class was fun" & vbLf & "too much homework, bad"
                    App.PickFile(g_frmQDAText.SaveFileDialog1, doc)
                    g_frmQDAText.M_F_Save.PerformClick()
                    g_frmQDAText.rtbData.Select(g_frmQDAText.rtbData.Text.IndexOf("homework"), 8)
                    App.Dialogs.Enqueue(Sub(f)
                                            Dim c = DirectCast(f, frmQDACode)
                                            c.txtCode.Text = "bad"
                                            c.cmdOK.PerformClick()
                                        End Sub)
                    g_frmQDAText.M_C_SetCode.PerformClick()
                    tagged = g_frmQDAText.rtbData.Text
                    codes = g_frmQDAText.rtbCode.Text
                    g_frmQDAProject.Activate()
                    g_frmQDAProject.trvData.Focus()
                    g_frmQDAProject.trvData.SelectedNode = g_frmQDAProject.trvData.Nodes(0)
                    g_frmQDAProject.M_F_DAdd.PerformClick()
                    App.PickFile(g_frmQDAProject.SaveFileDialog1, prj)
                    g_frmQDAProject.M_P_Save.PerformClick()
                    g_frmQDAProject.M_Search.PerformClick()
                    g_frmQDASearch.rdbSearch2.Checked = True
                    g_frmQDASearch.txtSearch.Text = "much"
                    g_frmQDAProject.trvData.SelectedNode = g_frmQDAProject.trvData.Nodes(0)
                    g_frmQDASearch.cmdSearch.PerformClick()
                    found = g_frmQDAResult.rtbData.Text
                    g_frmQDAProject.M_P_New.PerformClick()
                    App.PickFile(g_frmQDAProject.OpenFileDialog1, prj)
                    g_frmQDAProject.M_P_Open.PerformClick()
                    reopened = g_frmQDAProject.trvData.Nodes(0).Text & ">" & g_frmQDAProject.trvData.Nodes(0).Nodes(0).Text & ">" & g_rtfdata(0).data.Text
                End Sub)
        Assert.Equal(New String() {}, App.Messages.ToArray())
        Assert.StartsWith("the class was fun" & vbLf & "too much <@bad>homework<bad@>, bad", tagged)
        Assert.Equal("bad" & vbLf, codes)
        ' two nodes in the file tree, the root folder (#) holding the document; one node in the code tree
        ' (the document keeps its whole path: the code splits names at "\" and Mono gives "/")
        Assert.Equal({"2", "#ファイルツリー," & doc, "0,1", "0,0", "1", "#コードツリー", "0"}, IO.File.ReadAllLines(prj))
        Assert.StartsWith("文字列検索 <much> 結果（一致ファイルのみ表示）", found)
        ' "much" is on line 2 of the document
        Assert.Contains(doc, found)
        Assert.Contains(vbLf & "2 ", found)
        Assert.Contains("too much <@bad>homework<bad@>, bad", found)
        Assert.StartsWith("ファイルツリー>" & doc & ">the class was fun" & vbLf & "too much <@bad>homework<bad@>, bad", reopened)
    End Sub

    <Fact>
    Public Sub ColourReductionTakesTheCopiedHistogramAndGroupsItsWhiteAndBlue()
        App.Run(Sub()
                    CopyHistogram()
                    App.Menu("MAD_KMeansColor").PerformClick()
                    g_frmKMeansColor.cmdPicture.PerformClick()
                    g_frmKMeansColor.txtGroup.Text = "2"
                    g_frmKMeansColor.cmdKMeans.PerformClick()
                End Sub)
        ' the 508 x 362 = 183896 pixels of the picture fall into the white ground (Blue, Green, Red
        ' 255, 255, 255) and the blue bars, whose mean the black lines and text darken a little
        Assert.Equal(183896, CInt(App.ResultCell(0, 0)) + CInt(App.ResultCell(1, 0)))
        Assert.Equal({"255", "255", "255"}, {App.ResultCell(0, 1), App.ResultCell(0, 2), App.ResultCell(0, 3)})
        Assert.InRange(CInt(App.ResultCell(1, 1)), 230, 255)
        Assert.InRange(CInt(App.ResultCell(1, 2)) + CInt(App.ResultCell(1, 3)), 0, 10)
    End Sub

    <Fact>
    Public Sub BannerMakerBuildsItsPictureAndModelFromTheCopiedHistogram()
        Dim ground = 0, size As Size
        App.Run(Sub()
                    CopyHistogram()
                    Dim img = DirectCast(g_frmResultGraph.pctGraph.Image, Bitmap)
                    For x = 0 To img.Width - 1
                        For y = 0 To img.Height - 1
                            If img.GetPixel(x, y).ToArgb() = Color.White.ToArgb() Then ground += 1
                        Next
                    Next
                    g_frmMDIAnalysis.M_A_E_D_Banner3D.PerformClick()
                    g_frmBanner3D.cmbVDiff.Text = "10"
                    g_frmBanner3D.cmdMake.PerformClick()
                    size = g_bmp.Size
                    g_frmBanner3D.cmd3D.PerformClick()
                End Sub)
        ' the red layer moved 10 pixels right widens the 508 x 362 picture to 518 x 362, and the flat
        ' model has one square for each of its 183896 pixels that is not the white ground
        Assert.Equal(New Size(518, 362), size)
        Assert.Equal(183896 - ground, g_3Dgraphrow)
    End Sub

    ''' <summary>A histogram of x = 4, 6, 5, 7, 8 (量的データの集計), copied with its 編集 > コピー.</summary>
    Private Sub CopyHistogram()
        App.TypeSheet(New String(,) {{"", "x"}, {"1", "4"}, {"2", "6"}, {"3", "5"}, {"4", "7"}, {"5", "8"}})
        g_frmMDIAnalysis.M_A_S_QBase.PerformClick()
        g_frmSt_QBase.cmdHist.PerformClick()
        g_frmResultGraph.M_E_Copy.PerformClick()
    End Sub

    ''' <summary>How many pixels of the picture that ３Ｄフォトメーカー's 貼付 takes differ from a saved picture (-1: other size).</summary>
    Private Function PastedDiffersFrom(file As String) As Integer
        g_frmMDIAnalysis.M_A_E_D_Photo3D.PerformClick()
        g_frmPhoto3D.cmdPaste1.PerformClick()
        Dim pasted = DirectCast(g_frmPhoto3D.pctFile1.Image, Bitmap), n = 0
        Using saved As New Bitmap(file)
            If pasted.Size <> saved.Size Then Return -1
            For x = 0 To saved.Width - 1
                For y = 0 To saved.Height - 1
                    If pasted.GetPixel(x, y).ToArgb() <> saved.GetPixel(x, y).ToArgb() Then n += 1
                Next
            Next
        End Using
        Return n
    End Function
End Class
