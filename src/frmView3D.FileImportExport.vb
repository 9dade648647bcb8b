' Moves 3D surface tables to and from files. A comma-delimited text format is written from
' graphdata3D and read into g_3Dgraphdata; STL files in ASCII or binary form are read into
' g_3Dgraphdata as triangle rows; and graphdata3D can be turned into ASCII STL text through
' resprint and resprints. In these tables, rows whose column 1 is 3 carry three corners in columns
' 3 to 11, and rows whose column 1 is 4 carry four corners in columns 3 to 14. Each loader fills
' the table, resets the view angles and display settings, calls set_model3D, treats a return of 1
' as failure and then redraws pctGraph. The file handlers share file number 1 and close it on
' their error paths.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the surface as ASCII STL text. Each type 3 row becomes one triangle and each type 4
    ''' row becomes two. Two flat triangles at z = 0, spanning the x–y bounding box of all stored
    ''' corners, close the solid underneath. A new frmResultText is then created.
    ''' </summary>
    Private Sub ME_3DPrinter2_Click(sender As Object, e As EventArgs)
        On Error GoTo Err_Renamed
        Dim i, j, k, imax, istart As Integer '作業用変数
        Dim real_imax, datatype, iversion As Integer
        Dim B(,) As Double '3D座標のデータを格納する行列
        Dim B_imax As Double
        Dim n(2) As Double, dst1, dst2, a1, b1, c1, a2, b2, c2, e1, e2 As Double
        Dim xmin, xmax, ymin, ymax, zmin, zmax As Double
        Dim ch As String
        ' Each type 4 row yields two triangles, so graphrow3D*2 rows are enough. Each B row holds
        ' x, y, z of three corners. Row 0 of graphdata3D is never read, because the loop starts at
        ' 1.
        ReDim B(graphrow3D * 2, 8)
        B_imax = 0
        ' The bounds start at ±1e90 so that the first corner replaces them. If no row is type 3 or
        ' 4, they keep these values and the base triangles are written with them.
        xmin = 1.0E+90
        ymin = 1.0E+90
        xmax = -1.0E+90
        ymax = -1.0E+90
        For i = 1 To graphrow3D
            If graphdata3D(i, 1) = 3 Then
                For j = 3 To 11
                    B(B_imax, j - 3) = graphdata3D(i, j)
                Next
                If B(B_imax, 0) < xmin Then xmin = B(B_imax, 0)
                If B(B_imax, 1) < ymin Then ymin = B(B_imax, 1)
                If B(B_imax, 3) < xmin Then xmin = B(B_imax, 3)
                If B(B_imax, 4) < ymin Then ymin = B(B_imax, 4)
                If B(B_imax, 6) < xmin Then xmin = B(B_imax, 6)
                If B(B_imax, 7) < ymin Then ymin = B(B_imax, 7)
                If B(B_imax, 0) > xmax Then xmax = B(B_imax, 0)
                If B(B_imax, 1) > ymax Then ymax = B(B_imax, 1)
                If B(B_imax, 3) > xmax Then xmax = B(B_imax, 3)
                If B(B_imax, 4) > ymax Then ymax = B(B_imax, 4)
                If B(B_imax, 6) > xmax Then xmax = B(B_imax, 6)
                If B(B_imax, 7) > ymax Then ymax = B(B_imax, 7)
                B_imax += 1
            ElseIf graphdata3D(i, 1) = 4 Then
                B(B_imax, 0) = graphdata3D(i, 3)
                B(B_imax, 1) = graphdata3D(i, 4)
                B(B_imax, 2) = graphdata3D(i, 5)
                If B(B_imax, 0) < xmin Then xmin = B(B_imax, 0)
                If B(B_imax, 1) < ymin Then ymin = B(B_imax, 1)
                If B(B_imax, 0) > xmax Then xmax = B(B_imax, 0)
                If B(B_imax, 1) > ymax Then ymax = B(B_imax, 1)
                B(B_imax, 3) = graphdata3D(i, 6)
                B(B_imax, 4) = graphdata3D(i, 7)
                B(B_imax, 5) = graphdata3D(i, 8)
                If B(B_imax, 3) < xmin Then xmin = B(B_imax, 3)
                If B(B_imax, 4) < ymin Then ymin = B(B_imax, 4)
                If B(B_imax, 3) > xmax Then xmax = B(B_imax, 3)
                If B(B_imax, 4) > ymax Then ymax = B(B_imax, 4)
                B(B_imax, 6) = graphdata3D(i, 12)
                B(B_imax, 7) = graphdata3D(i, 13)
                B(B_imax, 8) = graphdata3D(i, 14)
                If B(B_imax, 6) < xmin Then xmin = B(B_imax, 6)
                If B(B_imax, 7) < ymin Then ymin = B(B_imax, 7)
                If B(B_imax, 6) > xmax Then xmax = B(B_imax, 6)
                If B(B_imax, 7) > ymax Then ymax = B(B_imax, 7)
                B_imax += 1

                B(B_imax, 0) = graphdata3D(i, 9)
                B(B_imax, 1) = graphdata3D(i, 10)
                B(B_imax, 2) = graphdata3D(i, 11)
                If B(B_imax, 0) < xmin Then xmin = B(B_imax, 0)
                If B(B_imax, 1) < ymin Then ymin = B(B_imax, 1)
                If B(B_imax, 0) > xmax Then xmax = B(B_imax, 0)
                If B(B_imax, 1) > ymax Then ymax = B(B_imax, 1)
                B(B_imax, 3) = graphdata3D(i, 12)
                B(B_imax, 4) = graphdata3D(i, 13)
                B(B_imax, 5) = graphdata3D(i, 14)
                If B(B_imax, 3) < xmin Then xmin = B(B_imax, 3)
                If B(B_imax, 4) < ymin Then ymin = B(B_imax, 4)
                If B(B_imax, 3) > xmax Then xmax = B(B_imax, 3)
                If B(B_imax, 4) > ymax Then ymax = B(B_imax, 4)
                B(B_imax, 6) = graphdata3D(i, 6)
                B(B_imax, 7) = graphdata3D(i, 7)
                B(B_imax, 8) = graphdata3D(i, 8)
                If B(B_imax, 6) < xmin Then xmin = B(B_imax, 6)
                If B(B_imax, 7) < ymin Then ymin = B(B_imax, 7)
                If B(B_imax, 6) > xmax Then xmax = B(B_imax, 6)
                If B(B_imax, 7) > ymax Then ymax = B(B_imax, 7)
                B_imax += 1
            End If
        Next

        resprint("solid tanoshimi")
        For i = 0 To B_imax - 1
            For j = 0 To 8
                ' A triangle holding this exact marker value in any of its nine numbers is not
                ' written, although its corners have already widened the bounds.
                If B(i, j) = -9.99999999 * 10 ^ 99 Then GoTo Err_found
            Next
            a1 = B(i, 3) - B(i, 0)
            b1 = B(i, 4) - B(i, 1)
            c1 = B(i, 5) - B(i, 2)
            a2 = B(i, 6) - B(i, 0)
            b2 = B(i, 7) - B(i, 1)
            c2 = B(i, 8) - B(i, 2)
            dst1 = a1 ^ 2 + b1 ^ 2 + c1 ^ 2
            dst2 = a2 ^ 2 + b2 ^ 2 + c2 ^ 2
            ' A zero-length edge from the first corner leaves no normal.
            If dst1 = 0 Or dst2 = 0 Then
                GoTo Err_found ' 三点が一直線上にあり,法線ベクトルが定まりません。
            End If
            ' For corners (0,0,0), (1,0,0) and (0,1,0): a1=1, b2=1 and all other terms are 0, so n
            ' = (0,0,1) and its length is 1.
            n(0) = b1 * c2 - b2 * c1 '←外積計算
            n(1) = c1 * a2 - c2 * a1
            n(2) = a1 * b2 - a2 * b1
            dst1 = (n(0) ^ 2 + n(1) ^ 2 + n(2) ^ 2) ^ 0.5
            ' A zero cross product also catches three distinct corners lying on one line.
            If dst1 = 0 Then GoTo Err_found ' 逆向きの面の評価をしないタイプのデータだと,たたんだ面が表示されない.
            For j = 0 To 2
                n(j) = n(j) / dst1
            Next
            ' The normal's x and y go out through resprints with a trailing space, and z through
            ' resprint.
            ch = "facet normal "
            resprints(ch)
            For j = 0 To 1
                ch = Format(n(j), "0.000") + " "
                resprints(ch)
            Next
            ch = Format(n(2), "0.000")
            resprint(ch)
            ch = "outer loop"
            resprint(ch)
            For j = 0 To 2
                ch = "vertex "
                resprints(ch)
                For k = 0 To 1
                    ' j*3+k picks the x and y of corner j, and j*3+2 picks its z.
                    ch = Format(B(i, j * 3 + k), "0.000") + " "
                    resprints(ch)
                Next
                ch = Format(B(i, j * 3 + 2), "0.000")
                resprint(ch)
            Next
            ch = "endloop"
            resprint(ch)
            ch = "endfacet"
            resprint(ch)
' The label sits at the end of the loop body, so the GoTo jumps here and moves on to the next
' triangle without writing anything.
Err_found:  'たたまれた面などは保存されない.
        Next
        ' The normal points along −z. For xmin=0, xmax=2, ymin=0, ymax=1 the base triangles are
        ' (0,0,0),(0,1,0),(2,0,0) and (2,1,0),(2,0,0),(0,1,0).
        ch = "facet normal 0 0 -1"
        resprint(ch)
        ch = "outer loop"
        resprint(ch)
        ch = "vertex " & Format(xmin, "0.000") & " " & Format(ymin, "0.000") & " 0"
        resprint(ch)
        ch = "vertex " & Format(xmin, "0.000") & " " & Format(ymax, "0.000") & " 0"
        resprint(ch)
        ch = "vertex " & Format(xmax, "0.000") & " " & Format(ymin, "0.000") & " 0"
        resprint(ch)
        ch = "endloop"
        resprint(ch)
        ch = "endfacet"
        resprint(ch)
        ch = "facet normal 0 0 -1"
        resprint(ch)
        ch = "outer loop"
        resprint(ch)
        ch = "vertex " & Format(xmax, "0.000") & " " & Format(ymax, "0.000") & " 0"
        resprint(ch)
        ch = "vertex " & Format(xmax, "0.000") & " " & Format(ymin, "0.000") & " 0"
        resprint(ch)
        ch = "vertex " & Format(xmin, "0.000") & " " & Format(ymax, "0.000") & " 0"
        resprint(ch)
        ch = "endloop"
        resprint(ch)
        ch = "endfacet"
        resprint(ch)
        ch = "endsolid"
        resprint(ch)
        g_restextcaption = "3Dプリンタデータ *.stl"
        ' A previous result window is disposed before a fresh one is made, after the caption has
        ' been set.
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub
' Any runtime error ends the export here and shows a message.
Err_Renamed:
        MsgBox(Err.Description, vbExclamation)
    End Sub

    ''' <summary>
    ''' Reads the layout that MF_CSave_Click writes: a header with the value 1, two counts, then the
    ''' row and column bounds, then every table field.
    ''' </summary>
    Private Sub MF_COpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MF_COpen.Click
        Dim j, k, istatus As Integer
        On Error GoTo err_open_and_print
        g_message = "描画に問題があります。"
        OpenFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            g_selfilename = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        Dim i, imax, jmax, graphtype As Integer
        Dim graphrow, graphcol, str As String
        str = ""
        If g_selfilename <> "" Then
            ' Keeps the text after the last backslash. For "C:\a\b.txt" (10 characters, last "\"
            ' at 5), the last 5 characters give "b.txt".
            g_fname = SRight(g_selfilename, Len(g_selfilename) - InStrRev(g_selfilename, "\"))
            FileOpen(1, g_selfilename, OpenMode.Input)
            ' Input takes comma-delimited fields in order. A first value other than 1 is rejected
            ' with its own message.
            Input(1, graphtype) 'グラフタイプ
            If graphtype <> 1 Then
                g_message = "複数ページのデータは読めません。"
                GoTo err_open_and_print
            End If
            ' These two counts are only checked to be at least 1.
            Input(1, imax) '最初のページの行数,列数
            Input(1, jmax)
            If graphtype <> 1 Or imax < 1 Or jmax < 1 Then
                GoTo err_open_and_print
            End If
            Input(1, g_3Dgraphrow)
            Input(1, g_3Dgraphcol)
            ' Bounds are inclusive, so (rows+1)*(cols+1) fields are read, row 0 and column 0
            ' included.
            ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
            For i = 0 To g_3Dgraphrow
                For j = 0 To g_3Dgraphcol
                    Input(1, str)
                    ' The marker "<\c>" is turned back into a comma, so a field can carry commas
                    ' inside it.
                    str = change_string(str, "<\c>", ",")
                    g_3Dgraphdata(i, j) = str
                Next
            Next
            FileClose(1)
            g_3Dgraphtype = 3
            ' Resets the view angle theta1 to π/2 and theta3 to 0 before the model is rebuilt.
            theta1 = 1.570796326794895
            theta3 = 0
            graph_dispaxis3d = 0
            graph_disprange3d = 0
            ' A return of 1 is failure. g_message still holds the generic drawing message at this
            ' point.
            istatus = set_model3D()
            If istatus = 1 Then GoTo err_open_and_print
            forecolormode = 2
            centermode = 0
            pctGraph.Refresh()
        Else
            GoTo err_open_and_print
        End If
        Exit Sub
        '********************エラーなど.
err_open_and_print:
        ' This is the shared exit for every failure in this handler, including runtime errors.
        FileClose(1)
        MsgBox(g_message, vbExclamation)
    End Sub

    ''' <summary>
    ''' For 2 rows and 11 columns, writes "1,2,11", then "2,11", then three lines (rows 0 to 2) of
    ''' 12 fields each, and ends with two blank lines.
    ''' </summary>
    Private Sub MF_CSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MF_CSave.Click
        On Error GoTo err_print
        'プリントファイルを開く
        SaveFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        Dim i, j As Integer
        Dim graph_outputfname As String
        Dim out_print_s As String
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            graph_outputfname = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        If graph_outputfname <> "" Then
            FileOpen(1, graph_outputfname, OpenMode.Output) 'プリントファイルを開く
            PrintLine(1, "1," + Format(graphrow3D, "") + "," + Format(graphcol3D, ""))
            PrintLine(1, Format(graphrow3D, "") + "," + Format(graphcol3D, ""))
            For i = 0 To graphrow3D
                out_print_s = ""
                For j = 0 To graphcol3D
                    If j = 0 Then
                        out_print_s = graphdata3D(i, j)
                    Else
                        out_print_s = out_print_s + "," + graphdata3D(i, j)
                    End If
                Next j
                PrintLine(1, out_print_s)
            Next i
            PrintLine(1, "")
            PrintLine(1, "")
            FileClose(1) 'ファイルクローズ
        End If
        Exit Sub
        'エラー処理
err_print:
        FileClose(1)
        MsgBox(graph_outputfname & "に書き込めません", vbExclamation)
    End Sub

    Private Sub MF_SOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MF_SOpen.Click
        Dim ch1, ch2 As String
        Dim bt As Byte
        Dim bt5() As Byte
        Dim imax, istatus As Integer
        Dim i, j, k As Integer
        On Error GoTo Err_found
        ReDim bt5(80)
        g_message = "3Dデータへの変換に問題があります。"
        Dim asciitext As String
        Dim readdelimit, maxfloat, coordinatestartlocation As Integer
        Dim rnormal(2) As Single
        Dim rvertex(2, 2) As Single
        Dim D(,) As Double
        Dim asciidata As String
        Dim icolor As Integer
        ' Imported facets take the model form's current colour, or white when that form does not
        ' exist.
        If IsNothing(g_frmModel3D) Then
            icolor = RGB(255, 255, 255)
        Else
            icolor = color_to_int(g_frmModel3D.currentcolor)
        End If
        OpenFileDialog1.Filter = "STLファイル(*.stl)|*.stl|すべてのファイル(*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            g_selfilename = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        If g_selfilename = "" Then GoTo Err_found
        FileOpen(1, g_selfilename, OpenMode.Binary)
        asciidata = ""
        ' Reads bytes 1 to 41 one by one to test for a text header.
        For i = 0 To 40
            FileGet(1, bt, i + 1)
            asciidata = asciidata + Chr(bt)
        Next
        ' Any "SOLID" within those bytes selects the ASCII reader; otherwise the file is parsed as
        ' binary STL.
        If InStr(1, UCase(asciidata), "SOLID", CompareMethod.Text) > 0 Then
            readdelimit = 1
        Else
            readdelimit = 0
        End If
        FileClose(1)
        If readdelimit = 1 Then
            ' Each column holds the nine corner values of one facet, with room for 100001 facets.
            ReDim D(8, 100000)
            FileOpen(1, g_selfilename, OpenMode.Input)
            imax = 0
            While EOF(1) = False
                asciitext = LineInput(1)
                asciitext = UCase(asciitext)
                asciitext = deldspace(asciitext)
                ' The appended space means the last token on a line also ends in a space, so the
                ' InStr searches always find an end.
                asciitext = deltopspace(asciitext) + " "
                If asciitext <> "" Then
                    k = InStr(1, asciitext, " ", CompareMethod.Text)
                    ch2 = SLeft(asciitext, k - 1)
                    ' Only the first word matters. FACET NORMAL lines fall through, so normals are
                    ' not taken from the file.
                    If ch2 = "ENDSOLID" Then
                        Exit While
                    ElseIf ch2 = "ENDFACET" Then
                        imax = imax + 1
                    ElseIf ch2 = "OUTER" Then
                        ' OUTER resets the slot to 0, so the three VERTEX lines of a facet fill
                        ' slots 0 to 8.
                        coordinatestartlocation = 0
                    ElseIf ch2 = "VERTEX" Then
                        asciitext = SRight(asciitext, Len(asciitext) - k)
                        For j = 0 To 2
                            k = InStr(1, asciitext, " ", CompareMethod.Text)
                            ch2 = SLeft(asciitext, k - 1)
                            ' Val reads the leading number of the token, for example "1.5E+2"
                            ' gives 150.
                            D(coordinatestartlocation, imax) = Val(ch2)
                            coordinatestartlocation += 1
                            asciitext = SRight(asciitext, Len(asciitext) - k)
                        Next j
                    End If
                End If
            End While
            FileClose(1)
            ' Trims D to the facets that reached ENDFACET.
            ReDim Preserve D(8, imax - 1)
            g_3Dgraphrow = imax
            g_3Dgraphcol = 11
            ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
            ' Facets go into rows 1 to imax with code 3 and the chosen colour; row 0 stays empty.
            For i = 0 To imax - 1
                g_3Dgraphdata(i + 1, 1) = 3
                g_3Dgraphdata(i + 1, 2) = icolor
                For j = 0 To 8
                    g_3Dgraphdata(i + 1, j + 3) = D(j, i)
                Next
            Next i
        Else
            FileOpen(1, g_selfilename, OpenMode.Binary)
            Dim netasumofsurface As Integer
            ' The facet count is a 4-byte Integer at byte 81, right after the 80-byte header.
            ' Counts above 200000 or below zero stop the load.
            FileGet(1, netasumofsurface, 81)
            If netasumofsurface > 200000 Or netasumofsurface < 0 Then
                g_message = "残念ながらこのファイルはこのプログラムでは大きすぎます。"
                GoTo Err_found
            End If
            g_3Dgraphrow = netasumofsurface
            g_3Dgraphcol = 11
            ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
            For i = 0 To netasumofsurface - 1
                g_3Dgraphdata(i + 1, 1) = 3
                g_3Dgraphdata(i + 1, 2) = icolor
                For j = 0 To 2 '法線ベクトル読み
                    ' Each facet takes 50 bytes: a 12-byte normal, 36 bytes of corners and 2
                    ' trailing bytes. For i=1, the normal starts at 135 and the first corner at
                    ' 147.
                    FileGet(1, rnormal(j), 85 + i * 50 + j * 4)
                Next
                '座標読み
                For k = 0 To 2
                    For j = 0 To 2
                        FileGet(1, rvertex(k, j), 97 + i * 50 + (k * 3 + j) * 4)
                    Next j
                Next k
                For k = 0 To 2
                    For j = 0 To 2
                        ' Only the nine corner values go into the table, in the same column layout
                        ' the ASCII reader uses.
                        g_3Dgraphdata(i + 1, 3 + k * 3 + j) = rvertex(k, j)
                    Next j
                Next k
            Next i
            FileClose(1)
        End If
        g_3Dgraphtype = 3
        ' graph_wframe3d is set to 2 only on the STL load path.
        graph_wframe3d = 2
        theta1 = 1.570796326794895
        theta3 = 0
        graph_dispaxis3d = 0
        graph_disprange3d = 0
        istatus = set_model3D()
        If istatus = 1 Then GoTo Err_found
        forecolormode = 2
        centermode = 0
        pctGraph.Refresh()
        Exit Sub
Err_found:              'エラートラップ
        FileClose(1)
        MsgBox(g_message, vbExclamation)
    End Sub

    Private Sub MVS_Soft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MVS_Soft.Click
        ' The three handlers set graph_sorh to 0, 0.5 or 1; "/" gives 0.5 for 1/2. The picture is
        ' then redrawn.
        graph_sorh = 0
        pctGraph.Refresh()
    End Sub

    Private Sub MVS_Medium_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MVS_Medium.Click
        graph_sorh = 1 / 2
        pctGraph.Refresh()
    End Sub

    Private Sub MVS_Hard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MVS_Hard.Click
        graph_sorh = 1
        pctGraph.Refresh()
    End Sub
End Class
