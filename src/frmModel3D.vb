' Builds three-dimensional model data from pages of the shared grid g_grid and hands it to the
' viewer form g_frmView3D or to the result grid form through global variables. The display button
' fills g_3Dgraphdata in one of three layouts: faces built from a point table and vertex-index
' lists, one page copied as ready coordinates, or several named pages stacked as type 6. The load
' button lists named pages, each pick appends a line to the text box, and the multi-page display
' parses those lines, so loading and picking come before a multi-page display. Another button
' splits quadrilaterals into triangles, drops those with repeated vertices, can centre and rescale
' them, and writes them to g_resgriddata. Option Compare Text makes the page-name comparisons
' ignore case.
Option Compare Text
Public Class frmModel3D
    ''' <summary>
    ''' One face in point mode: np is its vertex count and gp holds np one-based row numbers into
    ''' the point table read by cmdDisp_Click.
    ''' </summary>
    Public Structure pointnumber
        Public np As Integer
        Public gp() As Integer
    End Structure
    ''' <summary>
    ''' Rows parsed from txtData in multi mode: column 0 is the page name, columns 1 and 2 are the
    ''' two values after it, copied into each model's header row.
    ''' </summary>
    Dim seldata(,) As String
    Dim modelno As Integer
    ''' <summary>
    ''' Page index matched to each parsed line; a line whose name matches no page keeps the default
    ''' 0 from ReDim.
    ''' </summary>
    Dim pageno() As Integer
    ''' <summary>
    ''' Starts as white in Load and is changed only through the colour dialog; cmdDisp_Click writes
    ''' it into the data only when chkSetColor is ticked.
    ''' </summary>
    Public currentcolor As Color
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        ' The form shows itself as an MDI child as soon as it is constructed, so creating it is
        ' enough to open it.
        Show()
    End Sub
    Private Sub frmModel3D_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Clearing the global lets other code test it with IsNothing and create a fresh form.
        g_frmModel3D = Nothing
    End Sub

    Private Sub frmModel3D_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form in the top-right corner of the MDI parent with a 25-pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        currentcolor = Color.White
        cmbAction.Items.Clear()
        cmbAction.Items.Add("1:乱数ウォーク")
        cmbAction.Text = cmbAction.Items(0)
    End Sub

    Private Sub cmdDisp_Click(sender As Object, e As EventArgs) Handles cmdDisp.Click
        On Error GoTo ErrorHandler
        g_message = "モデル描画に問題があります。"
        Dim rowp As Integer
        Dim colp As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim col As Integer
        Dim stnum As Integer
        Dim pointnumbers() As pointnumber
        Dim pointvalue(,) As Double
        Dim ctnum As Integer
        Dim cntstpt As Integer
        Dim setcolorflg As Integer
        Dim colorval As Integer

        If chkSetColor.Checked Then
            setcolorflg = 1
            colorval = color_to_int(currentcolor)
        Else
            setcolorflg = 0
        End If
        ' Single-page modes read g_currentpage; multi mode reads the pages named in txtData.
        If Not chkMulti.Checked Then
            If rdbPoint.Checked Then
                ' Point-mode layout: cell (1,1) holds the point count and (1,2) the face count;
                ' points sit in rows 2 to rowp+1 (x, y, z in columns 1 to 3) and faces follow,
                ' each with its vertex count in column 1 and vertex numbers from column 2.
                rowp = g_grid(g_currentpage, 1, 1)
                colp = g_grid(g_currentpage, 1, 2)
                ReDim pointvalue(rowp - 1, 2)
                ReDim pointnumbers(colp - 1)
                For j = 0 To colp - 1
                    pointnumbers(j).np = g_grid(g_currentpage, j + 2 + rowp, 1)
                    ReDim pointnumbers(j).gp(pointnumbers(j).np - 1)
                Next
                For j = 0 To rowp - 1 ' setting point value
                    For k = 0 To 2
                        pointvalue(j, k) = g_grid(g_currentpage, j + 2, k + 1)
                    Next
                Next
                For j = 0 To colp - 1 ' setting gp
                    For k = 0 To pointnumbers(j).np - 1
                        pointnumbers(j).gp(k) = g_grid(g_currentpage, j + 2 + rowp, k + 2)
                    Next
                Next
                stnum = 0
                ' stnum is the largest vertex count, which fixes the output width; with a largest
                ' face of 4 vertices the table has columns 0 to 14.
                For j = 0 To colp - 1 ' set stnum
                    If pointnumbers(j).np > stnum Then
                        stnum = pointnumbers(j).np
                    End If
                Next
                g_3Dgraphcaption = "３次元モデル"
                g_3Dgraphtype = 3
                g_3Dgraphrow = colp
                g_3Dgraphcol = 2 + 3 * stnum
                ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
                g_3Dgraphdata(0, 1) = "頂点数"
                g_3Dgraphdata(0, 2) = "区分"
                For k = 0 To stnum - 1
                    g_3Dgraphdata(0, 3 * k + 3) = "x" & Format(k + 1, "")
                    g_3Dgraphdata(0, 3 * k + 4) = "y" & Format(k + 1, "")
                    g_3Dgraphdata(0, 3 * k + 5) = "z" & Format(k + 1, "")
                Next
                ' Each output row holds the face number, vertex count, a category of 1 and then x,
                ' y, z per vertex; a face listing vertices 2, 5, 1 puts point 2 in columns 3 to 5,
                ' point 5 in 6 to 8 and point 1 in 9 to 11.
                For j = 0 To colp - 1
                    g_3Dgraphdata(j + 1, 0) = j + 1
                    g_3Dgraphdata(j + 1, 1) = pointnumbers(j).np
                    g_3Dgraphdata(j + 1, 2) = 1
                    For k = 0 To pointnumbers(j).np - 1
                        For l = 0 To 2
                            g_3Dgraphdata(j + 1, 3 * k + l + 3) = pointvalue(pointnumbers(j).gp(k) - 1, l)
                        Next
                    Next
                Next
            ElseIf rdbCoordinate.Checked Then
                g_3Dgraphcaption = "３次元モデル"
                g_3Dgraphtype = 3
                g_3Dgraphrow = g_rownumber(g_currentpage)
                g_3Dgraphcol = g_colnumber(g_currentpage)
                ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
                ' Coordinate mode copies the page as it is, including row 0 and column 0, so the
                ' page must already be in viewer layout.
                For j = 0 To g_3Dgraphrow
                    For k = 0 To g_3Dgraphcol
                        g_3Dgraphdata(j, k) = g_grid(g_currentpage, j, k)
                    Next
                Next
                If setcolorflg = 1 Then
                    ' Column 2 of each data row is overwritten with the colour as an integer; row
                    ' 0 keeps its header.
                    For j = 1 To g_3Dgraphrow
                        g_3Dgraphdata(j, 2) = colorval
                    Next
                End If
            End If
        Else
            ReDim seldata(100, 2)
            Dim ch As Integer
            Dim lseldata As String
            Dim used As String
            Dim cdst As String
            Dim spos As Integer
            Dim pn As Integer
            Dim mrow As Integer
            Dim n As Integer
            Dim p As Integer
            Dim cln As Integer

            ' Each line must have the form name,value,value and end in CR LF; a last line without
            ' CR LF is not parsed.
            lseldata = txtData.Text
            lseldata = DelSpace(lseldata)
            ch = 0
            spos = InStr(1, lseldata, vbCrLf, CompareMethod.Text)
            Do While spos > 0
                ' Tracing "A,100,1" followed by CR LF: spos is 8, the first comma gives "A", the
                ' second gives "100", the rest "1", and lseldata then skips the 7 characters plus
                ' the 2-character line break.
                cdst = SLeft(lseldata, spos - 1)
                pn = InStr(1, cdst, ",")
                used = SLeft(cdst, pn - 1)
                seldata(ch, 0) = used
                cdst = SRight(cdst, Len(cdst) - pn)
                pn = InStr(1, cdst, ",")
                used = SLeft(cdst, pn - 1)
                seldata(ch, 1) = used
                cdst = SRight(cdst, Len(cdst) - pn)
                seldata(ch, 2) = cdst
                ch = ch + 1
                lseldata = SRight(lseldata, Len(lseldata) - spos - 1)
                spos = InStr(1, lseldata, vbCrLf, CompareMethod.Text)
                ' The check runs after the line is stored, so the hundredth line raises the error
                ' and seldata(100, 2) is never overflowed.
                If ch >= 100 Then
                    g_message = "選択データが多過ぎます。"
                    GoTo ErrorHandler
                End If
            Loop
            modelno = ch
            ReDim pageno(modelno - 1)
            ' ch counts output rows: it starts at 1 and adds one header row plus the page's row
            ' count for every page match, while mrow keeps the widest column count.
            ch = 1
            mrow = 0
            For p = 0 To modelno - 1
                For n = 0 To g_pagenumber - 1
                    ' If two pages share a name, both add rows to ch but pageno keeps the last
                    ' one.
                    If seldata(p, 0) = CStr(g_grid(n, 0, 0)) Then
                        pageno(p) = n
                        ch = ch + 1
                        ch = ch + g_rownumber(n)
                        If (mrow < g_colnumber(n)) Then
                            mrow = g_colnumber(n)
                        End If
                    End If
                Next
            Next
            g_3Dgraphcaption = "３次元モデル"
            g_3Dgraphtype = 6
            g_3Dgraphrow = ch
            g_3Dgraphcol = mrow
            ' Layout traced for two models of 3 and 2 rows: ch ends at 8, row 1 holds the model
            ' count, rows 2 and 6 are model headers and rows 3–5 and 7–8 are data copied from each
            ' page's rows and columns starting at 1.
            ReDim g_3Dgraphdata(g_3Dgraphrow + 1, g_3Dgraphcol + 1)
            g_3Dgraphdata(1, 1) = modelno
            ch = 1
            For p = 0 To modelno - 1
                g_3Dgraphdata(ch + 1, 1) = g_rownumber(pageno(p))
                g_3Dgraphdata(ch + 1, 2) = seldata(p, 1)
                g_3Dgraphdata(ch + 1, 3) = seldata(p, 2)
                ch = ch + 1
                For n = 0 To g_rownumber(pageno(p)) - 1
                    For mrow = 0 To g_colnumber(pageno(p)) - 1
                        g_3Dgraphdata(ch + 1, mrow + 1) = g_grid(pageno(p), n + 1, mrow + 1)
                    Next
                    ch = ch + 1
                Next
            Next
            ' Walks the same row positions as the copy loop, skipping each header row, so only
            ' data rows get the colour in column 2.
            If setcolorflg = 1 Then
                ch = 1
                For p = 0 To modelno - 1
                    ch = ch + 1
                    For n = 0 To g_rownumber(pageno(p)) - 1
                        g_3Dgraphdata(ch + 1, 2) = colorval
                        ch = ch + 1
                    Next
                Next
            End If
        End If
        ' Any open viewer is disposed and replaced so the new form reads the freshly built
        ' globals.
        If Not IsNothing(g_frmView3D) Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        If Not chkColor.Checked Then
            ' forecolormode is 2 when chkColor is unticked and 0 when it is ticked; centermode
            ' follows chkCenter as 1 or 0.
            g_frmView3D.forecolormode = 2
        Else
            g_frmView3D.forecolormode = 0
        End If
        If chkCenter.Checked Then
            g_frmView3D.centermode = 1
        Else
            g_frmView3D.centermode = 0
        End If
        g_frmView3D.pctGraph.Refresh()
        Exit Sub
' g_message holds the generic text set at the start unless a specific check replaced it before
' jumping here.
ErrorHandler:
        MsgBox(g_message, vbExclamation)
    End Sub
    Private Sub cmdForward_Click(sender As Object, e As EventArgs)
        If Not IsNothing(g_frmView3D) Then
            If Not g_frmView3D.Timer2.Enabled Then
                g_frmView3D.Timer2.Enabled = True
            Else
                g_frmView3D.Timer1.Enabled = False
            End If
        End If
    End Sub
    Private Sub cmdLoad_Click(sender As Object, e As EventArgs) Handles cmdLoad.Click
        On Error GoTo ErrorHandler
        g_message = "データの読み込みに問題があります。"
        ' Resets pageno; cmdDisp_Click sizes it again for the lines it parses.
        ReDim pageno(100)
        Dim j As Integer
        Dim ch As Integer
        Dim label As String
        cmbData.Items.Clear()
        ch = 0
        For j = 0 To g_pagenumber - 1
            ' Only pages with a non-empty name in cell (0,0) are offered, because multi mode finds
            ' pages by that name.
            label = g_grid(j, 0, 0)
            If label <> "" Then
                cmbData.Items.Add(label)
                ch = ch + 1
            End If
        Next
        If ch = 0 Then
            g_message = "グラフィックデータにはシート名に名前を付けて下さい。"
            GoTo ErrorHandler
        ElseIf ch > 0 Then
            cmbData.Text = cmbData.Items(0)
            ' txtData is cleared after the combo box text is set, so the list starts empty whether
            ' or not that change appended a line.
            txtData.Text = ""
        End If
        Exit Sub
ErrorHandler:
        MsgBox(g_message, vbExclamation)
    End Sub
    Private Sub cmbData_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbData.SelectedIndexChanged
        ' Adds a line in the form the multi-mode parser expects, with 100 and 1 as defaults for
        ' the two values and the CR LF that ends each parsed line.
        txtData.Text = txtData.Text + cmbData.Text + ",100,1" & vbCrLf
    End Sub
    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub
    ''' <summary>
    ''' x holds three vertices as x, y, z triples; the result is 0 when any adjacent pair (1–2, 2–3,
    ''' 3–1) matches in all three coordinates and 1 otherwise, so (0,0,0),(0,0,0),(1,0,0) gives 0.
    ''' </summary>
    Private Function chk_triangle(ByVal x() As Double) As Integer
        Dim i, j, chk, res As Integer
        res = 1
        i = 0
        Do
            chk = 0
            j = 0
            Do
                If Not x(3 * i + j) = x(3 * ((i + 1) Mod 3) + j) Then
                    chk = 1
                    Exit Do
                End If
                j = j + 1
            Loop While j <= 2
            If chk = 0 Then
                res = 0
                Exit Do
            End If
            i = i + 1
        Loop While i <= 2
        chk_triangle = res
    End Function
    Private Sub cmdRtoT_Click(sender As Object, e As EventArgs) Handles cmdRtoT.Click
        On Error GoTo ErrorHandler
        g_message = "変換に問題があります。"
        Dim i, j, k, lr, lc, ch As Integer
        Dim pointvalue(,) As Double
        Dim only1() As Double
        Dim unit As Integer
        Dim size(2, 1) As Double
        Dim center(2) As Double
        Dim max, rat As Double
        lr = g_rownumber(g_currentpage)
        lc = g_colnumber(g_currentpage)
        ' Room for two triangles per source row, since each quadrilateral can yield two.
        ReDim pointvalue(2 * lr - 1, 10)
        ReDim only1(8)
        ' Eleven columns are needed for a triangle row: count, category and nine coordinates.
        If lc < 11 Then
            g_message = "三角形・四角形データ以外は変換できません。"
            GoTo ErrorHandler
        End If
        ch = 0
        For i = 0 To lr - 1
            ' Column 1 is the vertex count, column 2 the category kept on each triangle, and
            ' columns 3 onward the coordinates.
            If g_grid(g_currentpage, i + 1, 1) = 4 Then
                For k = 0 To 8
                    only1(k) = g_grid(g_currentpage, i + 1, k + 3)
                Next
                unit = chk_triangle(only1)
                If unit = 1 Then
                    pointvalue(ch, 0) = 3
                    pointvalue(ch, 1) = g_grid(g_currentpage, i + 1, 2)
                    For k = 0 To 8
                        pointvalue(ch, k + 2) = only1(k)
                    Next
                    ch = ch + 1
                End If
                For k = 0 To 8
                    ' (k + 6) Mod 12 + 3 reads columns 9–14 and then 3–5, so the second triangle
                    ' is vertices 3, 4 and 1 of the quadrilateral.
                    only1(k) = g_grid(g_currentpage, i + 1, (k + 6) Mod 12 + 3)
                Next
                unit = chk_triangle(only1)
                If unit = 1 Then
                    pointvalue(ch, 0) = 3
                    pointvalue(ch, 1) = g_grid(g_currentpage, i + 1, 2)
                    For k = 0 To 8
                        pointvalue(ch, k + 2) = only1(k)
                    Next
                    ch = ch + 1
                End If
            ElseIf g_grid(g_currentpage, i + 1, 1) = 3 Then
                For k = 0 To 8
                    only1(k) = g_grid(g_currentpage, i + 1, k + 3)
                Next
                unit = chk_triangle(only1)
                If unit = 1 Then
                    pointvalue(ch, 0) = 3
                    pointvalue(ch, 1) = g_grid(g_currentpage, i + 1, 2)
                    For k = 0 To 8
                        pointvalue(ch, k + 2) = only1(k)
                    Next
                    ch = ch + 1
                End If
            End If
        Next
        If chkStandard.Checked Then
            ' Start values are far outside any expected coordinate, so the first vertex sets each
            ' minimum and maximum.
            For i = 0 To 2
                size(i, 0) = 9.99999999E+99
                size(i, 1) = -9.99999999E+99
            Next

            For i = 0 To ch - 1
                For j = 0 To 2
                    If pointvalue(i, 3 * j + 2) < size(0, 0) Then
                        size(0, 0) = pointvalue(i, 3 * j + 2)
                    End If
                    If pointvalue(i, 3 * j + 2) > size(0, 1) Then
                        size(0, 1) = pointvalue(i, 3 * j + 2)
                    End If
                    If pointvalue(i, 3 * j + 3) < size(1, 0) Then
                        size(1, 0) = pointvalue(i, 3 * j + 3)
                    End If
                    If pointvalue(i, 3 * j + 3) > size(1, 1) Then
                        size(1, 1) = pointvalue(i, 3 * j + 3)
                    End If
                    If pointvalue(i, 3 * j + 4) < size(2, 0) Then
                        size(2, 0) = pointvalue(i, 3 * j + 4)
                    End If
                    If pointvalue(i, 3 * j + 4) > size(2, 1) Then
                        size(2, 1) = pointvalue(i, 3 * j + 4)
                    End If
                Next
            Next

            ' The centre is the midpoint of the bounding box and max its longest side.
            For i = 0 To 2
                center(i) = (size(i, 1) + size(i, 0)) / 2.0#
            Next

            max = 0.0#
            For i = 0 To 2
                If max < (size(i, 1) - size(i, 0)) Then
                    max = size(i, 1) - size(i, 0)
                End If
            Next

            ' An empty txtMaxLen gives a factor of rat/max = 1, which only centres the model.
            If txtMaxLen.Text = "" Then
                rat = max
            Else
                rat = Val(txtMaxLen.Text)
            End If

            ' Example: x from 0 to 10, y 0 to 4, z 0 to 2 gives centre (5,2,1) and max 10; with
            ' txtMaxLen of 2 the factor is 0.2 and (10,4,2) becomes (1,0.4,0.2).
            For i = 0 To ch - 1
                For j = 0 To 2
                    pointvalue(i, 3 * j + 2) = (rat / max) * (pointvalue(i, 3 * j + 2) - center(0))
                    pointvalue(i, 3 * j + 3) = (rat / max) * (pointvalue(i, 3 * j + 3) - center(1))
                    pointvalue(i, 3 * j + 4) = (rat / max) * (pointvalue(i, 3 * j + 4) - center(2))
                Next
            Next
        End If

        g_resgridrow = ch
        g_resgridcol = 11
        ' Results go into rows and columns starting at 1, leaving row 0 and column 0 unset; each
        ' row holds 3, the category and nine coordinates.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To ch - 1
            For j = 0 To 10
                g_resgriddata(i + 1, j + 1) = pointvalue(i, j)
            Next
        Next
        g_resgridcaption = "変換データ"
        ' The old result form is disposed and a new one created so it shows the new data.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Exit Sub
ErrorHandler:
        MsgBox(g_message, vbExclamation)
    End Sub
    Private Sub cmdColor_Click(sender As Object, e As EventArgs) Handles cmdColor.Click
        If (ColorDialog1.ShowDialog() = DialogResult.OK) Then
            ' The chosen colour is also shown as the swatch background and is used by the next
            ' display when chkSetColor is ticked.
            currentcolor = ColorDialog1.Color
            pctColor.BackColor = currentcolor
        End If
    End Sub
End Class
