' Sorts the data rows of the current grid page by one or more key columns and either writes them
' back into the shared grid or copies chosen columns into a result grid window. Picking an entry
' in the combo box appends it to the key list, and OK reads each entry's three-digit prefix as a
' column index. Keys are applied from the last listed to the first, and each pass re-sorts the
' whole row block, so the first key has the final say. Option Compare Text makes the string
' comparisons in this file ignore case.
Option Compare Text
Friend Class frmSort
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Creating the form is enough to display it as an MDI child, because the constructor calls
        ' Show itself.
        MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim nodata, nokey, keynumber As Integer
        Dim i, irow, io_rank, io_val, io, h As Integer
        Dim nokey_i As Integer()
        Dim data_d As Double()
        Dim data_s As String()
        Dim changenumb As Integer()
        Dim Data As Object(,), TempData As Object(,)
        ' Row 0 holds the column headers and rows 1 to nodata hold data, so the key arrays use
        ' nodata elements while the grid copies use nodata+1 rows.
        nodata = g_rownumber(g_currentpage)
        nokey = g_colnumber(g_currentpage)
        On Error GoTo ErrorHandler

        g_message = "並べ替えに問題があります。"

        keynumber = lstVar.Items.Count

        If keynumber = 0 Then
            MsgBox("置換を行う変数を選んで下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ReDim nokey_i(keynumber - 1)
        For i = 0 To keynumber - 1
            ' The first three characters of each list entry are the column number, e.g. "012-..."
            ' gives column 12.
            nokey_i(i) = Val(SLeft(lstVar.Items.Item(i), 3))
        Next


        If optRank1.Checked = True Then
            io_rank = 0
        Else
            io_rank = 1
        End If

        ' Only the array for the chosen key type is resized to nodata, and the other keeps a
        ' single placeholder element.
        ReDim data_d(0)
        data_d(0) = 0
        ReDim data_s(0)
        data_s(0) = ""
        If optType1.Checked = True Then
            io_val = 0
            ReDim data_d(nodata - 1)
        Else
            io_val = 1
            ReDim data_s(nodata - 1)
        End If
        ReDim changenumb(nodata - 1)

        ' Data is a working copy that includes the header row, so a failed pass leaves g_grid
        ' unchanged.
        ReDim Data(nodata, nokey), TempData(nodata, nokey)
        For irow = 0 To nodata
            For i = 0 To nokey
                Data(irow, i) = g_grid(g_currentpage, irow, i)
            Next i
        Next irow

        ' keynumber is reused here as the column index of the current key.
        For io = keynumber - 1 To 0 Step -1
            keynumber = nokey_i(io)
            If io_val = 0 Then
                For irow = 0 To nodata - 1
                    ' Blank or "*" cells become -9.99999999E+99, so missing values sort to the low
                    ' end. Any other non-numeric cell stops the whole sort with a message, and
                    ' nothing is written back.
                    If Data(irow + 1, keynumber) = "" Or Data(irow + 1, keynumber) = "*" Then
                        data_d(irow) = -9.99999999E+99
                    Else
                        If IsNumeric(Data(irow + 1, keynumber)) Then
                            data_d(irow) = Data(irow + 1, keynumber)
                        Else
                            GoTo data_type
                        End If
                    End If
                Next irow
                ' The sort fills changenumb with the zero-based original position of each row in
                ' its new order, and the next loop reads it that way.
                h = Mutil.bubble_sort(nodata, data_d, changenumb, io_rank)
            Else
                For irow = 0 To nodata - 1
                    data_s(irow) = Data(irow + 1, keynumber)
                Next irow
                h = Mutil.str_bubble_sort(nodata, data_s, changenumb, io_rank)
            End If

            ' Rows are rebuilt through TempData so that source rows are not overwritten mid-copy.
            ' For example, changenumb = {2,0,1} moves the third data row to the top, while the
            ' header row is copied unchanged.
            For irow = 0 To nodata - 1
                For i = 0 To nokey
                    TempData(irow + 1, i) = Data(changenumb(irow) + 1, i)
                Next i
            Next irow
            For i = 0 To nokey
                TempData(0, i) = Data(0, i)
            Next i
            For irow = 0 To nodata
                For i = 0 To nokey
                    Data(irow, i) = TempData(irow, i)
                Next i
            Next irow
        Next io
        ' Writing back to g_grid is followed by a refresh of the editor grid and by setting the
        ' edit flag.
        If rdbEditor.Checked Then
            For irow = 0 To nodata
                For i = 0 To nokey
                    g_grid(g_currentpage, irow, i) = Data(irow, i)
                Next i
            Next irow
            g_frmGridEdit.to_gridcontrol()
            g_editchange = 1
        Else
            ' Load resets gs_pvarnumber to 0, so this output path needs it to be set after the
            ' form opens.
            If gs_pvarnumber = 0 Then
                g_message = "出力する変数を選んで下さい。"
                GoTo ErrorHandler
            End If
            ' The result keeps column 0 of each row, followed by gs_varnumber columns whose source
            ' indexes come from gs_vardata.
            g_resgridrow = nodata
            g_resgridcol = gs_varnumber
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For irow = 0 To nodata
                g_resgriddata(irow, 0) = Data(irow, 0)
                For i = 0 To gs_varnumber - 1
                    g_resgriddata(irow, i + 1) = Data(irow, gs_vardata(i))
                Next
            Next
            g_resgridautodecimal = False
            g_resgridcaption = "並べ替え結果"
            ' All g_resgrid values are set before the new result window is created, and any
            ' previous window is disposed first.
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid

        End If
        Exit Sub

data_type:
        MsgBox("文字列を数値で評価しています。", MsgBoxStyle.Exclamation)
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Rebuilds the combo from the current headers in the same way as Load, so header edits become
    ''' visible. A blank header is shown as, e.g., "007-var7".
    ''' </summary>
    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
        Dim icol, nocol As Integer
        On Error GoTo ErrorHandler

        g_message = "処理できません。"

        cmbVar.Items.Clear()
        cmbVar.Items.Add("000-行名")
        nocol = g_colnumber(g_currentpage)
        For icol = 1 To nocol
            If g_grid(g_currentpage, 0, icol) = "" Then
                cmbVar.Items.Add(Format(icol, "000") & "-var" & Format(icol, ""))
            Else
                cmbVar.Items.Add(Format(icol, "000") & "-" & g_grid(g_currentpage, 0, icol))
            End If
        Next
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub frmSort_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim icol, nocol As Integer

        On Error GoTo ErrorHandler
        Me.Top = 50
        Me.Left = 600

        cmbVar.Items.Clear()
        cmbVar.Items.Add("000-行名")
        nocol = g_colnumber(g_currentpage)
        For icol = 1 To nocol
            If g_grid(g_currentpage, 0, icol) = "" Then
                cmbVar.Items.Add(Format(icol, "000") & "-var" & Format(icol, ""))
            Else
                cmbVar.Items.Add(Format(icol, "000") & "-" & g_grid(g_currentpage, 0, icol))
            End If
        Next

        gs_pvarnumber = 0
        ' Enter triggers OK.
        cmdOK.NotifyDefault(True)
        AcceptButton = cmdOK

        Exit Sub
ErrorHandler:
    End Sub
    Private Sub frmSort_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clearing the global reference lets other code see that the form is closed.
        g_frmSort = Nothing
    End Sub

    Private Sub frmSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub cmbVar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVar.SelectedIndexChanged
        ' Each selection is appended, so the same column can be added more than once.
        lstVar.Items.Add(cmbVar.Text)
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        lstVar.Items.Clear()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim index As Integer
        On Error GoTo ErrorHandler
        index = lstVar.SelectedIndex
        ' After a deletion, the item now at the same position is selected, or the new last item if
        ' the last was removed. With no selection (-1), nothing happens.
        If index >= 0 And index < (lstVar.Items.Count - 1) Then
            lstVar.Items.RemoveAt(index)
            lstVar.SelectedIndex = index
        ElseIf index > 0 And index = (lstVar.Items.Count - 1) Then
            lstVar.Items.RemoveAt(index)
            lstVar.SelectedIndex = index - 1
        ElseIf index = 0 And index = (lstVar.Items.Count - 1) Then
            lstVar.Items.RemoveAt(index)
        End If
        Exit Sub
ErrorHandler:
    End Sub
    Private Sub cmdVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVar.Click
        ' Opens the variable-selection form, which appears to be where the output columns for the
        ' result grid are chosen.
        gs_sethidden = 1
        g_frmSt_Set = New frmSt_Set
    End Sub
End Class
