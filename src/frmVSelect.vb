' Provides an MDI child window that reshapes the chosen variables of the current grid page into a
' new table and opens it in a result window. The output click has stat_makedata prepare the
' selection in the gs_ globals. It then fills g_resgriddata, where row 0 holds headers and column
' 0 row labels, and sets g_resgridrow and g_resgridcol to its bounds before a fresh frmResultGrid
' is created. One of three modes runs: splitting value columns by the categories of a grouping
' column, copying columns as they are, or splitting rows at random into two groups. Option Compare
' Text makes every string equality below, including category matching, use text comparison instead
' of binary.
Option Compare Text

Public Class frmVSelect

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub

    Private Sub frmVSelect_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the global reference keeps it from pointing at a disposed form once the window
        ' closes.
        g_frmVSelect = Nothing
    End Sub

    Private Sub frmVSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form at the parent's top-right with a 25-pixel margin, e.g. parent width 1000
        ' and form width 300 give Left 675.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

        ' Constructs a new frmSt_Set and stores it in g_frmSt_Set, overwriting any earlier
        ' reference.
        g_frmSt_Set = New frmSt_Set

    End Sub

    Private Sub cmdOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutput.Click

        Dim i, j, k As Integer
        Dim lv_rowa As Integer
        Dim lv_category As Integer
        Dim lv_countvar As Integer
        Dim lv_rowmax As Integer
        Dim lv_countrow() As Integer
        Dim ReturnValue As Integer
        Dim r, p As Double
        Dim TiDelete As Integer
        Dim lngArray() As Integer
        Dim lngArray2() As Integer
        Dim lngArray3() As Integer
        Dim lngRowmax As Integer
        Dim ix, iy As Integer

        ' Any runtime error from here on shows g_message as it stands at that moment, so the
        ' generic text set next covers unexpected failures.
        On Error GoTo ErrorHandler

        g_message = "変数の選択出力に問題があります。"

        ' Validation failures replace g_message and jump to the same handler, so the sub ends
        ' without building a result.
        If gs_pvarnumber = 0 Then
            g_message = "出力する変数を選んで下さい。"
            GoTo ErrorHandler
        End If

        ' Source data rows sit at indices 1 to lv_rowmax of the current page, with row 0 holding
        ' column headers.
        lv_rowmax = g_rownumber(g_currentpage)

        If rdbData1.Checked Then

            ' This mode needs gs_pvardata(0) as the grouping column plus at least one value column
            ' from gs_pvardata(1) onward.
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            TiDelete = 0
            ' A return of 1 from stat_makedata aborts with whatever message is current.
            ReturnValue = stat_makedata(TiDelete)

            If ReturnValue = 1 Then
                GoTo ErrorHandler
            End If

            lv_category = gs_category
            ' Integer division gives the value columns per category, e.g. 6 variables over 2
            ' categories give 3.
            lv_countvar = gs_varnumber \ lv_category

            ReDim lv_countrow(lv_category - 1)

            For i = 0 To lv_category - 1

                lv_countrow(i) = 0

            Next i

            ' Counts rows per category; Exit For stops at the first matching name, and rows whose
            ' grouping value matches no name are counted nowhere.
            For j = 0 To lv_rowmax - 1

                For i = 0 To lv_category - 1

                    If g_grid(g_currentpage, j + 1, gs_pvardata(0)) = gs_catname1(i) Then
                        lv_countrow(i) = lv_countrow(i) + 1
                        Exit For
                    End If

                Next i

            Next j

            ' Unchecked keeps every source row at its original position and label, so the output
            ' has as many rows as the page.
            If chkClass.Checked = False Then

                g_resgridrow = lv_rowmax
                g_resgridcol = gs_varnumber
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                For j = 0 To lv_rowmax - 1

                    g_resgriddata(j + 1, 0) = g_grid(g_currentpage, j + 1, 0)

                Next j

                ' Checked interleaves by variable and unchecked groups by category. With 2
                ' categories and 3 variables, category 0 variable 1 lands in column 1*2+0+1=3
                ' here, but 0*3+1+1=2 in the grouped layout.
                If chkVarOrder.Checked = True Then

                    For i = 0 To lv_category - 1
                        For k = 0 To lv_countvar - 1
                            g_resgriddata(0, k * lv_category + i + 1) = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(i * lv_countvar + k)
                        Next k
                    Next i

                    For j = 0 To lv_rowmax - 1
                        For i = 0 To lv_category - 1
                            For k = 0 To lv_countvar - 1
                                ' A cell is filled only when the row's category is i, so each row
                                ' carries values solely in its own category's columns.
                                If g_grid(g_currentpage, j + 1, gs_pvardata(0)) = gs_catname1(i) Then
                                    g_resgriddata(j + 1, k * lv_category + i + 1) = g_grid(g_currentpage, j + 1, gs_pvardata(k + 1))
                                Else
                                    g_resgriddata(j + 1, k * lv_category + i + 1) = ""
                                End If
                            Next k
                        Next i
                    Next j

                Else

                    For k = 0 To gs_varnumber - 1
                        g_resgriddata(0, k + 1) = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(k)
                    Next k

                    For j = 0 To lv_rowmax - 1
                        For i = 0 To lv_category - 1
                            For k = 0 To lv_countvar - 1
                                If g_grid(g_currentpage, j + 1, gs_pvardata(0)) = gs_catname1(i) Then
                                    g_resgriddata(j + 1, i * lv_countvar + k + 1) = g_grid(g_currentpage, j + 1, gs_pvardata(k + 1))
                                Else
                                    g_resgriddata(j + 1, i * lv_countvar + k + 1) = ""
                                End If
                            Next k
                        Next i
                    Next j

                End If


            Else

                lv_category = gs_category
                lv_countvar = gs_varnumber \ lv_category

                ' The compacted table needs as many rows as the largest category, e.g. counts 4
                ' and 7 give 7 rows.
                lv_rowa = 0

                For i = 0 To lv_category - 1

                    If lv_rowa < lv_countrow(i) Then
                        lv_rowa = lv_countrow(i)
                    End If

                Next i

                g_resgridrow = lv_rowa
                g_resgridcol = gs_varnumber
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                For j = 0 To lv_rowa - 1

                    ' Row labels become sequence numbers because compacted rows no longer line up
                    ' with source rows.
                    g_resgriddata(j + 1, 0) = Format(j + 1, "")

                Next j

                ' lngArray(i) is the next free output row for category i, advancing by one each
                ' time a source row of that category is written.
                ReDim lngArray(lv_category - 1)

                For i = 0 To lv_category - 1

                    lngArray(i) = 0

                Next i

                If chkVarOrder.Checked = True Then

                    For i = 0 To lv_category - 1

                        For k = 0 To lv_countvar - 1
                            g_resgriddata(0, k * lv_category + i + 1) = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(i * lv_countvar + k)
                        Next k

                    Next i

                    For j = 0 To lv_rowmax - 1

                        For i = 0 To lv_category - 1

                            ' Rows whose grouping value matches no category name are dropped from
                            ' the compacted output.
                            If g_grid(g_currentpage, j + 1, gs_pvardata(0)) = gs_catname1(i) Then
                                For k = 0 To lv_countvar - 1
                                    g_resgriddata(lngArray(i) + 1, k * lv_category + i + 1) = g_grid(g_currentpage, j + 1, gs_pvardata(k + 1))
                                Next k
                                lngArray(i) = lngArray(i) + 1
                            End If

                        Next i

                    Next j

                Else

                    For k = 0 To gs_varnumber - 1
                        g_resgriddata(0, k + 1) = g_grid(g_currentpage, 0, gs_pvardata(0)) & ":" & gs_varname(k)
                    Next k

                    For j = 0 To lv_rowmax - 1

                        For i = 0 To lv_category - 1

                            If g_grid(g_currentpage, j + 1, gs_pvardata(0)) = gs_catname1(i) Then
                                For k = 0 To lv_countvar - 1
                                    g_resgriddata(lngArray(i) + 1, i * lv_countvar + k + 1) = g_grid(g_currentpage, j + 1, gs_pvardata(k + 1))
                                Next k
                                lngArray(i) = lngArray(i) + 1
                            End If

                        Next i

                    Next j

                End If

            End If

        ElseIf rdbData2.Checked Then

            ' A TiDelete of 100 is passed here instead of the 0 used in the category mode.
            TiDelete = 100
            ReturnValue = stat_makedata(TiDelete)

            If ReturnValue = 1 Then
                GoTo ErrorHandler
            End If

            g_resgridrow = lv_rowmax

            '空列除去
            If chkDelEmp.Checked = False Then

                ' Copies each selected column whole, using the page's header row and row labels.
                g_resgridcol = gs_varnumber
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                For k = 0 To gs_varnumber - 1
                    g_resgriddata(0, k + 1) = g_grid(g_currentpage, 0, gs_vardata(k))
                Next k

                For j = 0 To lv_rowmax - 1
                    g_resgriddata(j + 1, 0) = g_grid(g_currentpage, j + 1, 0)
                    For k = 0 To gs_varnumber - 1
                        g_resgriddata(j + 1, k + 1) = g_grid(g_currentpage, j + 1, gs_vardata(k))
                    Next k
                Next j

            Else

                g_resgridcol = gs_varnumber
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                For j = 0 To lv_rowmax - 1
                    g_resgriddata(j + 1, 0) = g_grid(g_currentpage, j + 1, 0)
                Next j

                ' ix counts the columns kept so far and is also the next output column to fill.
                ix = 0
                For k = 0 To gs_varnumber - 1

                    iy = 0
                    For j = 0 To lv_rowmax - 1
                        ' A column is kept as soon as one row converts to non-empty text; only
                        ' all-empty columns are skipped.
                        If CStr(g_grid(g_currentpage, j + 1, gs_vardata(k))) <> "" Then
                            iy = 1
                            Exit For
                        End If
                    Next j

                    If iy = 1 Then

                        g_resgriddata(0, ix + 1) = g_grid(g_currentpage, 0, gs_vardata(k))

                        For j = 0 To lv_rowmax - 1
                            g_resgriddata(j + 1, ix + 1) = g_grid(g_currentpage, j + 1, gs_vardata(k))
                        Next j

                        ix = ix + 1

                    End If

                Next k

                g_resgridcol = ix
                ' Preserve can resize only the last dimension, which here is the column count, so
                ' the table shrinks to the ix kept columns. If every column is empty, ix is 0 and
                ' only the label column remains.
                ReDim Preserve g_resgriddata(g_resgridrow, g_resgridcol)

            End If

        Else

            TiDelete = 100
            ReturnValue = stat_makedata(TiDelete)

            If ReturnValue = 1 Then
                GoTo ErrorHandler
            End If

            ' Calling Rnd with a negative argument before Randomize makes the same seed reproduce
            ' the same random sequence.
            Rnd(-1)

            If chkSeed.Checked = True Then
                Randomize(DateAndTime.Timer)
            Else
                ' Val returns 0 for non-numeric text, so an unreadable seed behaves like seed 0.
                Randomize(Val(txtSeed.Text))
            End If

            ' r is the share of rows sent to the first group, e.g. 0.7 sends about 70% of rows to
            ' the "_1" columns. Since Rnd is below 1, an r of 1 or more puts every row there.
            r = Val(txtRatio.Text)

            ' This mode always builds exactly two groups over all prepared variables, read from
            ' gs_data by row and variable index.
            lv_category = 2
            lv_countvar = gs_varnumber

            ReDim lngArray2(lv_rowmax - 1)

            For j = 0 To lv_rowmax - 1
                ' Group 0 holds rows with p at or below r; group 1 holds the rest.
                p = Rnd()
                If p <= r Then
                    lngArray2(j) = 0
                Else
                    lngArray2(j) = 1
                End If
            Next j

            ReDim lv_countrow(lv_category - 1)

            For i = 0 To lv_category - 1

                lv_countrow(i) = 0

            Next i

            ' lv_countrow sizes the compacted table below; every row falls into exactly one of the
            ' two groups.
            For j = 0 To lv_rowmax - 1
                For i = 0 To lv_category - 1
                    If lngArray2(j) = i Then
                        lv_countrow(i) = lv_countrow(i) + 1
                        Exit For
                    End If
                Next i
            Next j

            ' As in the category mode, unchecked keeps all rows in place and blanks the columns of
            ' the other group.
            If chkClass.Checked = False Then

                g_resgridrow = lv_rowmax
                g_resgridcol = lv_countvar * lv_category
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                For j = 0 To lv_rowmax - 1

                    g_resgriddata(j + 1, 0) = g_grid(g_currentpage, j + 1, 0)

                Next j

                If chkVarOrder.Checked = True Then

                    For i = 0 To lv_category - 1
                        For k = 0 To lv_countvar - 1
                            ' Headers append the group number to the variable name, e.g. variable
                            ' Height yields Height_1 and Height_2.
                            g_resgriddata(0, k * lv_category + i + 1) = gs_varname(k) & "_" & Format(i + 1, "")
                        Next k
                    Next i

                    For j = 0 To lv_rowmax - 1
                        For i = 0 To lv_category - 1
                            For k = 0 To lv_countvar - 1
                                If lngArray2(j) = i Then
                                    g_resgriddata(j + 1, k * lv_category + i + 1) = gs_data(j, k)
                                Else
                                    g_resgriddata(j + 1, k * lv_category + i + 1) = ""
                                End If
                            Next k
                        Next i
                    Next j

                Else

                    For i = 0 To lv_category - 1
                        For k = 0 To lv_countvar - 1
                            g_resgriddata(0, i * lv_countvar + k + 1) = gs_varname(k) & "_" & Format(i + 1, "")
                        Next k
                    Next i

                    For j = 0 To lv_rowmax - 1
                        For i = 0 To lv_category - 1
                            For k = 0 To lv_countvar - 1
                                If lngArray2(j) = i Then
                                    g_resgriddata(j + 1, i * lv_countvar + k + 1) = gs_data(j, k)
                                Else
                                    g_resgriddata(j + 1, i * lv_countvar + k + 1) = ""
                                End If
                            Next k
                        Next i
                    Next j

                End If

            Else

                ' Compacted output is as tall as the larger group.
                lv_rowa = 0

                For i = 0 To lv_category - 1

                    If lv_rowa < lv_countrow(i) Then
                        lv_rowa = lv_countrow(i)
                    End If

                Next i

                g_resgridrow = lv_rowa
                g_resgridcol = lv_countvar * lv_category
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                For j = 0 To lv_rowa - 1

                    g_resgriddata(j + 1, 0) = Format(j + 1, "")

                Next j

                ReDim lngArray3(lv_category - 1)

                For i = 0 To lv_category - 1

                    lngArray3(i) = 0

                Next i

                If chkVarOrder.Checked = True Then

                    For i = 0 To lv_category - 1

                        For k = 0 To lv_countvar - 1
                            g_resgriddata(0, k * lv_category + i + 1) = gs_varname(k) & "_" & Format(i + 1, "")
                        Next k

                    Next i

                    For j = 0 To lv_rowmax - 1

                        For i = 0 To lv_category - 1

                            ' In this layout, a row whose variables are all empty is skipped and
                            ' does not advance lngArray3, so the rows left unfilled stay at the
                            ' bottom of that group's columns.
                            If lngArray2(j) = i Then
                                lngRowmax = 0
                                For k = 0 To lv_countvar - 1
                                    If CStr(gs_data(j, k)) <> "" Then
                                        lngRowmax = 1
                                        Exit For
                                    End If
                                Next k

                                If lngRowmax = 1 Then
                                    For k = 0 To lv_countvar - 1
                                        g_resgriddata(lngArray3(i) + 1, k * lv_category + i + 1) = gs_data(j, k)
                                    Next k

                                    lngArray3(i) = lngArray3(i) + 1
                                End If

                            End If
                        Next i

                    Next j

                Else

                    For i = 0 To lv_category - 1

                        For k = 0 To lv_countvar - 1
                            g_resgriddata(0, i * lv_countvar + k + 1) = gs_varname(k) & "_" & Format(i + 1, "")
                        Next k

                    Next i

                    For j = 0 To lv_rowmax - 1

                        For i = 0 To lv_category - 1

                            ' Here every row of the group is written, including rows whose values
                            ' are all empty.
                            If lngArray2(j) = i Then
                                For k = 0 To lv_countvar - 1
                                    g_resgriddata(lngArray3(i) + 1, i * lv_countvar + k + 1) = gs_data(j, k)
                                Next k

                                lngArray3(i) = lngArray3(i) + 1
                            End If
                        Next i

                    Next j

                End If

            End If

        End If

        ' The display settings are set before the result form is created so it is built from this
        ' result.
        g_resgridautodecimal = False
        g_resgridcaption = "選択出力結果"

        If IsNothing(g_frmResultGrid) = False Then
            ' Any open result window is disposed so only one frmResultGrid shows the latest
            ' output.
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid

        Exit Sub

ErrorHandler:
        ' Shows either the validation message set above or the generic failure text as an
        ' exclamation box.
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

End Class
