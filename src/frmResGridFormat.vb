' Reformats the cells selected in the result grid's DataGridView by rewriting their displayed
' values from the 1-based g_resgriddata table, using whichever format option button is checked. On
' load the form restores its previous settings through setstatic(0), and cmdRefresh stores them
' through setstatic(1) only after a refresh completes without error. The three private fields
' connect the two calls: refresh writes them and load reads them back into the controls.
Option Compare Text

Public Class frmResGridFormat

    ''' <summary>
    ''' Option group to restore on load: 0 selects optFormat1, 1 selects optFormat2, and any other
    ''' value selects optFormat4. Refresh writes 1 for options 2, 3, 5 and 6.
    ''' </summary>
    Private optionformat As Integer
    Private pointcol As Integer
    ''' <summary>
    ''' Holds a CheckState value (0, 1 or 2) so load can assign it straight back to chkPercent.
    ''' </summary>
    Private checkpercent As Integer

    ''' <summary>
    ''' The form shows itself as an MDI child of g_frmMDIAnalysis during construction, so creating
    ''' it is enough to display it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' Mode 0 copies the Static copies into the fields, and any other mode copies the fields into
    ''' them. Until something is stored, the defaults are option 1, 3 decimals and no percent.
    ''' </summary>
    Private Sub setstatic(ByRef mode As Integer)
        Static staoptionformat As Integer = 1
        Static stapointcol As Integer = 3
        Static stacheckpercent As Integer = 0

        If mode = 0 Then
            optionformat = staoptionformat
            pointcol = stapointcol
            checkpercent = stacheckpercent
        Else
            staoptionformat = optionformat
            stapointcol = pointcol
            stacheckpercent = checkpercent
        End If

    End Sub

    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
        'ResultGridの再描画
        Dim maxd As Integer
        Dim ad As Double
        Dim col, row As Integer
        Dim fracmax As Integer
        Dim formatstring As String
        Dim minrow, maxrow, mincol, maxcol As Integer
        Dim selectedrowmin, selectedrowmax, selectedcolmin, selectedcolmax As Integer

        On Error GoTo catcherror

        ' A count of zero gives -1 here, which means nothing is selected. The variable is then
        ' reused as an index for the last selected cell.
        selectedrowmin = g_frmResultGrid.grdData.SelectedCells.Count - 1

        If selectedrowmin < 0 Then
            g_message = "出力範囲を指定して下さい。"
            GoTo exiterror
        End If

        ' The first and last selected cells may be opposite corners in either order. Grid indices
        ' are 0-based, so adding 1 turns them into g_resgriddata indices.
        selectedrowmax = g_frmResultGrid.grdData.SelectedCells(selectedrowmin).RowIndex + 1
        selectedrowmin = g_frmResultGrid.grdData.SelectedCells(0).RowIndex + 1
        selectedcolmax = g_frmResultGrid.grdData.SelectedCells(g_frmResultGrid.grdData.SelectedCells.Count - 1).ColumnIndex + 1
        selectedcolmin = g_frmResultGrid.grdData.SelectedCells(0).ColumnIndex + 1

        '選択されている範囲の最小・最大行、最小・最大列
        minrow = smaller(selectedrowmax, selectedrowmin)
        maxrow = larger(selectedrowmax, selectedrowmin)
        mincol = smaller(selectedcolmax, selectedcolmin)
        maxcol = larger(selectedcolmax, selectedcolmin)

        If optFormat1.Checked Then
            optionformat = 0   '標準
            For row = minrow To maxrow
                For col = mincol To maxcol
                    ' The column's pixel width is turned into a character limit for SLeft. For
                    ' example, a width of 100 gives Int(95/9) = 10.
                    maxd = Int((g_frmResultGrid.grdData.Columns(col - 1).Width - 5) / 9)
                    If IsNumeric(g_resgriddata(row, col)) Then
                        ad = CDbl(g_resgriddata(row, col))
                        ' Values smaller in magnitude than g_err0 are forced to 0 before
                        ' formatting.
                        If System.Math.Abs(ad) < g_err0 Then ad = 0     '少数の表示を改善 2005.2.13
                        If g_resgridautodecimal Then          '16.4
                            ' The DataGridView indexer takes (column, row), the reverse of the
                            ' g_resgriddata order.
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = SLeft(Format(ad, repdecimal(ad)), maxd)
                        Else
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = SLeft(g_resgriddata(row, col), maxd)
                        End If
                    Else
                        If IsDate(g_resgriddata(row, col)) Then
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = CStr(g_resgriddata(row, col))
                        Else
                            ' Values that are neither numbers nor dates are copied unchanged.
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = g_resgriddata(row, col)
                        End If
                    End If
                Next
            Next
            checkpercent = 0
        ElseIf optFormat2.Checked Then
            optionformat = 1  '小数点以下
            ' Val reads the leading number in the text, so an empty box gives 0, which formats as
            ' "0".
            pointcol = CInt(Val(txtPointCol.Text))
            If pointcol < 0 Then GoTo initerror

            ' For example, pointcol 2 gives "0.00". With percent checked it becomes "0.00%", which
            ' multiplies by 100, so 0.1234 shows as "12.34%".
            If pointcol > 0 Then
                formatstring = "0."
                For col = 1 To pointcol
                    formatstring = formatstring & "0"
                Next
            Else
                formatstring = "0"
            End If
            checkpercent = chkPercent.CheckState
            If chkPercent.CheckState = CheckState.Checked Then
                formatstring = formatstring & "%"
            End If

            For row = minrow To maxrow
                For col = mincol To maxcol
                    ' Cells that are not numeric keep their current display.
                    If IsNumeric(g_resgriddata(row, col)) Then
                        g_frmResultGrid.grdData(col - 1, row - 1).Value = Format(CDbl(g_resgriddata(row, col)), formatstring)
                    End If
                Next
            Next

        ElseIf optFormat3.Checked Then
            optionformat = 1  '浮動小数点
            pointcol = CInt(Val(txtPointCol2.Text))
            If pointcol < 0 Then GoTo initerror

            ' For example, pointcol 2 gives "0.00E+00", so 12345 shows as "1.23E+04". A count of 0
            ' uses three decimals.
            If pointcol > 0 Then
                formatstring = "0."
                For col = 1 To pointcol
                    formatstring = formatstring & "0"
                Next
                formatstring = formatstring & "E+00"
            Else
                formatstring = "0.000E+00"
            End If

            For row = minrow To maxrow
                For col = mincol To maxcol
                    If IsNumeric(g_resgriddata(row, col)) Then
                        g_frmResultGrid.grdData(col - 1, row - 1).Value = Format(CDbl(g_resgriddata(row, col)), formatstring)
                    End If
                Next
            Next
        ElseIf optFormat4.Checked Then
            optionformat = 2  '分数
            ' The last argument to dec_to_frac is 1 when chkFrac is checked, which the existing
            ' comment marks as mixed-fraction output. Every cell is passed, whether numeric or
            ' not.
            fracmax = CInt(Val(txtFrac.Text))
            For row = minrow To maxrow
                For col = mincol To maxcol
                    If chkFrac.Checked Then '帯分数   2006.7.7
                        g_frmResultGrid.grdData(col - 1, row - 1).Value = dec_to_frac(g_resgriddata(row, col), fracmax, 1)
                    Else
                        g_frmResultGrid.grdData(col - 1, row - 1).Value = dec_to_frac(g_resgriddata(row, col), fracmax, 0)
                    End If

                Next
            Next
        ElseIf optFormat5.Checked Then  '確率
            optionformat = 1
            For row = minrow To maxrow
                For col = mincol To maxcol
                    If IsNumeric(g_resgriddata(row, col)) Then
                        ' Negative values fall through with no change. Values above 1 jump to the
                        ' loop end, so neither is rewritten. 0.001 exactly counts as "p<0.001",
                        ' and 0.05 gives "n.s.".
                        If g_resgriddata(row, col) < 0 Then
                        ElseIf g_resgriddata(row, col) > 1 Then
                            GoTo nexta
                        ElseIf g_resgriddata(row, col) <= 0.001 Then
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = "p<0.001"
                        ElseIf g_resgriddata(row, col) < 0.01 Then
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = "p<0.01"
                        ElseIf g_resgriddata(row, col) < 0.05 Then
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = "p<0.05"
                        Else
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = "n.s."
                        End If
                    End If
nexta:
                Next
            Next
        ElseIf optFormat6.Checked Then '星
            optionformat = 1
            For row = minrow To maxrow
                For col = mincol To maxcol
                    If IsNumeric(g_resgriddata(row, col)) Then
                        ' This uses the same thresholds as the probability option, shown as stars.
                        ' For example, 0.004 gives "**".
                        If g_resgriddata(row, col) < 0 Then
                        ElseIf g_resgriddata(row, col) > 1 Then
                            GoTo nextb
                        ElseIf g_resgriddata(row, col) <= 0.001 Then
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = "***"
                        ElseIf g_resgriddata(row, col) < 0.01 Then
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = "**"
                        ElseIf g_resgriddata(row, col) < 0.05 Then
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = "*"
                        Else
                            g_frmResultGrid.grdData(col - 1, row - 1).Value = "n.s."
                        End If
                    End If
nextb:
                Next
            Next
        End If


        ' This is reached only on success, because each error label jumps past it. A failed or
        ' rejected refresh therefore keeps the previously stored settings.
        Call setstatic(1)

    GoTo exitsub

initerror:
    MsgBox("設定データに誤りがあります。", MsgBoxStyle.Exclamation)
    GoTo exitsub
' Any run-time error in the loops lands here and leaves the sub straight away. Cells already
' rewritten stay as they are.
catcherror:
    MsgBox("計算できません。", MsgBoxStyle.Exclamation)
    Exit Sub
exiterror:
    MsgBox(g_message, MsgBoxStyle.Exclamation)

exitsub:

    End Sub

    Private Sub frmResGridFormat_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 50
        Me.Left = 200

        Call setstatic(0)

        ' A negative saved count is shown as 3.
        If pointcol < 0 Then pointcol = 3

        ' An empty format string writes the plain integer.
        txtPointCol.Text = Format(pointcol, "")
        chkPercent.CheckState = checkpercent

        ' These enable states mirror the CheckedChanged handlers below, so the controls match the
        ' restored option from the start.
        If optionformat = 0 Then
            optFormat1.Checked = True
            lblPoint.Enabled = False
            lblPoint2.Enabled = False
            txtPointCol.Enabled = False
            chkPercent.Enabled = False
            lblFrac.Enabled = False
            txtFrac.Enabled = False
        ElseIf optionformat = 1 Then
            optFormat2.Checked = True
            lblPoint.Enabled = True
            lblPoint2.Enabled = True
            txtPointCol.Enabled = True
            chkPercent.Enabled = True
            lblFrac.Enabled = False
            txtFrac.Enabled = False
        Else
            optFormat4.Checked = True
            lblPoint.Enabled = False
            lblPoint2.Enabled = False
            txtPointCol.Enabled = False
            chkPercent.Enabled = False
            lblFrac.Enabled = True
            txtFrac.Enabled = True
        End If
        ' The fraction limit is not stored, so it resets to 10000 on every load.
        txtFrac.Text = "10000"
        cmdRefresh.NotifyDefault(True)
        ' Pressing Enter in the form runs cmdRefresh.
        Me.AcceptButton = cmdRefresh '2006.7.27
    End Sub

    ''' <summary>
    ''' Handles both optFormat1 and optFormat3, which disables the decimal and fraction inputs.
    ''' </summary>
    Private Sub optFormat1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFormat1.CheckedChanged, optFormat3.CheckedChanged
        lblPoint.Enabled = False
        lblPoint2.Enabled = False
        txtPointCol.Enabled = False
        chkPercent.Enabled = False
        lblFrac.Enabled = False
        txtFrac.Enabled = False
    End Sub

    Private Sub optFormat2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFormat2.CheckedChanged
        lblPoint.Enabled = True
        lblPoint2.Enabled = True
        txtPointCol.Enabled = True
        chkPercent.Enabled = True
        lblFrac.Enabled = False
        txtFrac.Enabled = False
    End Sub

    ''' <summary>
    ''' Despite its name, this handler responds to optFormat4 and enables only the fraction inputs.
    ''' </summary>
    Private Sub optFormat3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFormat4.CheckedChanged
        lblPoint.Enabled = False
        lblPoint2.Enabled = False
        txtPointCol.Enabled = False
        chkPercent.Enabled = False
        lblFrac.Enabled = True
        txtFrac.Enabled = True
    End Sub

    Private Sub frmResGridFormat_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clearing the global reference lets other code tell that the form is closed.
        g_frmResGridFormat = Nothing
    End Sub

    Private Sub frmResGridFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub
End Class
