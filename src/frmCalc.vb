' Implements an MDI child calculator that evaluates a typed expression once for each row of the
' current grid page. Column references are typed as quoted tokens, picked from a list built from
' the page's header row, and rewritten to VARn names before set_expr prepares the expression for
' valexp (real) or cvalexp (complex). Where the results go depends on the selection: a single row
' shows in txtResult, a one-column selection is written back into that column, and a run over the
' whole page opens a new result grid. Shared globals such as g_grid, g_currentpage, g_togmode and
' g_rowcoldisp tie it to the grid editor.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmCalc

    Public Sub New()
        MyBase.New()

        'この呼び出しは以降で必要です。
        InitializeComponent()

        ' Creating an instance is enough to display it, because the constructor attaches it to the
        ' MDI parent and shows it.
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub cmdOutput_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOutput.Click
        Dim k, l, m, n, resrow, v As Integer
        Dim z As complex
        ' Runtime errors jump to L1. Setting g_message first makes them show the generic message,
        ' and L1 also restores the grid display flags.
        On Error GoTo L1

        g_message = "処理できません。"

        If Val(txtPrec.Text) < 0 Then
            MsgBox("桁数の指定に問題があります。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If chkRange.Checked Then
            ' The first and last entries of SelectedCells are treated as opposite corners of the
            ' selection. Adding 1 converts the grid's 0-based indices to the 1-based indices of
            ' g_grid.
            m = g_frmGridEdit.grdData.SelectedCells.Count - 1
            If m < 0 Then
                g_message = "出力範囲を指定して下さい。"
                GoTo L2
            End If
            Dim org_r1, org_r2, org_c1, org_c2 As Integer
            org_r1 = g_frmGridEdit.grdData.SelectedCells(m).RowIndex + 1
            org_r2 = g_frmGridEdit.grdData.SelectedCells(0).RowIndex + 1
            org_c1 = g_frmGridEdit.grdData.SelectedCells(m).ColumnIndex + 1
            org_c2 = g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1
            k = smaller(org_r1, org_r2) '     開始行
            l = larger(org_r1, org_r2) '       終了行
            Dim c1, c2 As Integer
            c1 = smaller(org_c1, org_c2)
            c2 = larger(org_c1, org_c2)
            ' Only a single column may be the target, so a wider selection is rejected through L1.
            If c1 <> c2 Then
                g_message = "２列以上の選択はできません。"
                GoTo L1
            End If
            v = c1
        ElseIf chkRange.Checked = False Then
            ' With no range selected every row of the page is evaluated, and v = -1 marks that
            ' there is no target column.
            k = 1
            l = g_rownumber(g_currentpage)
            v = -1
        End If
        ' resrow 0 writes into column v, 1 sends a single row's result to txtResult, and 2 sends
        ' the whole page to a result grid. For example, selecting only row 3 of column 2 gives k =
        ' l = 3, so resrow = 1 and nothing is written to the grid.
        resrow = 0
        If k = l Then
            resrow = 1
        ElseIf v = -1 Then
            resrow = 2
        End If
        Dim s As String = txtCalc.Text
        If s = "" Then
            g_message = "数式を記入して下さい。"
            GoTo L2
        End If
        Dim apos As Integer
        ' A result of -1 from chk_apostodd aborts the run with the message at L2.
        apos = chk_apostodd(s)
        If apos = -1 Then
            GoTo L2
        End If
        Dim i, j As Integer
        Dim chka, sp, chkb, envn As String
        ' Each quoted token is replaced with a VAR name. For example, '001x1' becomes VAR1 because
        ' Val("001") = 1, and 'var2' is only uppercased to VAR2. Only the first three characters
        ' of a numbered token count, so any name after them is ignored. The search restarts from
        ' the start each pass because the replaced quotes are gone.
        If apos > 0 Then
            i = InStr(1, s, "'", CompareMethod.Text)
            Do While i > 0
                j = InStr(i + 1, s, "'", CompareMethod.Text)
                chka = SLeft(s, i - 1)
                sp = Mid(s, i + 1, j - i - 1)
                chkb = Mid(s, j + 1)
                If UCase(SLeft(sp, 3)) = "VAR" Then
                    s = chka + UCase(sp) + chkb
                Else
                    envn = Format(Val(SLeft(sp, 3)), "")
                    s = chka + "VAR" + envn + chkb
                End If
                i = InStr(1, s, "'", CompareMethod.Text)
            Loop
        End If
        s = set_expr(s)
        Dim cal_value As Double
        ' Shows the rewritten expression so the user can see what was evaluated.
        txtAns.Text = s
        Call g_frmGridEdit.set_org()
        ' Rnd(-1) followed by Randomize with the same seed makes the random sequence repeatable
        ' for a given seed; the timer is used instead when chkSeed is checked.
        Rnd(-1)
        If chkSeed.Checked Then
            Randomize(DateAndTime.Timer)
        Else
            Randomize(Val(txtSeed.Text))
        End If
        Dim fms, com As String
        ' Holds one slot per page row, indexed j-1, and is only filled when resrow = 2.
        Dim cal_value_arr(g_rownumber(g_currentpage) - 1) As Object
        fms = ""
        com = ""
        If rdbReal.Checked Then
            If txtPrec.Text = "" Then
                fms = ""
            Else
                ' Builds the number format: a precision of 3 gives "0.000", or "0.000E0" with
                ' exponent display, and 0 gives "0". An empty precision leaves fms empty, which
                ' means general formatting.
                If Val(txtPrec.Text) >= 0 Then
                    fms = "0"
                    For i = 1 To Val(txtPrec.Text)
                        If i = 1 Then
                            fms = fms & "."
                        End If
                        fms = fms & "0"
                    Next
                    If chkDispExp.Checked Then
                        fms = fms & "E0"
                    End If
                End If
            End If
            For j = k To l
                cal_value = valexp(j, s)
                If resrow = 0 Then
                    ' valexp returns the sentinel -9.99999999E+99 when a row has no value, and
                    ' that row is shown blank.
                    If cal_value = -9.99999999E+99 Then
                        com = ""
                    Else
                        If chkDispFrac.Checked Then
                            m = 10000
                            n = 0
                            com = dec_to_frac(cal_value, m, n)
                        Else
                            com = Format(cal_value, fms)
                        End If
                    End If
                    g_grid(g_currentpage, j, v) = com
                Else
                    If resrow = 2 Then
                        ' Raw doubles are kept here and only formatted in the result-grid loop
                        ' further down.
                        cal_value_arr(j - 1) = cal_value
                    ElseIf resrow = 1 Then
                        If cal_value = -9.99999999E+99 Then
                            com = ""
                        Else
                            If chkDispFrac.Checked Then
                                n = 10000
                                m = 0
                                com = dec_to_frac(cal_value, n, m)
                            Else
                                com = Format(cal_value, fms)
                            End If
                        End If
                        txtResult.Text = com
                    End If

                End If
            Next j
        ElseIf rdbComplex.Checked Then
            ' The complex format has no exponent option, which matches chkDispExp being disabled
            ' when complex is chosen.
            fms = ""
            If txtPrec.Text = "" Then
                fms = ""
            Else
                If Val(txtPrec.Text) >= 0 Then
                    fms = "0"
                    For i = 1 To Val(txtPrec.Text)
                        If i = 1 Then
                            fms = fms & "."
                        End If
                        fms = fms & "0"
                    Next
                End If
            End If

            If z.x = -9.99999999E+99 Then
                com = ""
            Else
                com = repcomplex(z, fms)
            End If
            For j = k To l
                z = cvalexp(j, s)
                ' For complex results the sentinel is checked on the real part x.
                If z.x = -9.99999999E+99 Then
                    com = ""
                Else
                    com = repcomplex(z, fms)
                End If
                If resrow = 0 Then
                    g_grid(g_currentpage, j, v) = com
                ElseIf resrow = 1 Then
                    txtResult.Text = com
                ElseIf resrow = 2 Then
                    ' Complex results are stored as already formatted strings.
                    cal_value_arr(j - 1) = com
                End If

            Next
        End If
        If resrow = 0 Then
            ' Both flags are zeroed while cells are written and set back to 1 afterwards, and L1
            ' restores them if a write fails. grdData indices are 0-based, hence v-1 and j-1.
            g_togmode = 0
            g_rowcoldisp = 0
            For j = k To l
                g_frmGridEdit.grdData.Item(v - 1, j - 1).Value = g_grid(g_currentpage, j, v)
            Next j
            g_frmGridEdit.grdData.Item(v - 1, l - 1).Value = g_grid(g_currentpage, l, v)
            ' Flags the page as edited.
            g_editchange = 1
            g_rowcoldisp = 1
            g_togmode = 1
        ElseIf resrow = 2 Then
            g_resgridrow = g_rownumber(g_currentpage)
            g_resgridcol = 1
            ' The ReDim gives rows 0 to g_resgridrow and columns 0 to 1. Row 0 is the header, and
            ' column 0 is copied from column 0 of g_grid.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For j = 0 To g_resgridrow - 1
                g_resgriddata(j + 1, 0) = g_grid(g_currentpage, j + 1, 0)
            Next j
            g_resgriddata(0, 1) = ""
            For j = 0 To g_resgridrow - 1
                If rdbComplex.Checked Then
                    g_resgriddata(j + 1, 1) = cal_value_arr(j)
                ElseIf cal_value_arr(j) = -9.99999999E+99 Then
                    g_resgriddata(j + 1, 1) = ""
                Else
                    If chkDispFrac.Checked Then
                        g_resgriddata(j + 1, 1) = dec_to_frac(cal_value_arr(j), 10000, 0)
                    Else
                        g_resgriddata(j + 1, 1) = cal_value_arr(j)
                    End If
                End If
            Next j
            g_resgridcaption = "計算"
            ' Any previous result grid is disposed before a new one is created, so only the latest
            ' is shown.
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            ' fms is applied only to plain real numbers, since fraction and complex results are
            ' already strings.
            If chkDispFrac.Checked = False And rdbComplex.Checked = False Then
                g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, fms)
            End If
        End If
        ' The expression goes to the top of the history only when it differs from the combo's
        ' current text; no other duplicate check is made.
        If cmbHistory.Text <> txtCalc.Text Then
            cmbHistory.Items.Insert(0, txtCalc.Text)
            cmbHistory.Text = txtCalc.Text
        End If

        Exit Sub
' L1 restores the grid flags before showing the message, while L2 only shows the message, for
' failures that happen before any grid write.
L1:
        g_rowcoldisp = 1
        g_togmode = 1
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
L2:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
        Dim i As Integer
        On Error GoTo L0
        cmbVarName.Items.Clear()
        ' Entries take the form NNN-name, where NNN is the three-digit column number. A blank
        ' header gives var plus the column number, e.g. column 2 gives "002-var2".
        ' cmbVarName_SelectedIndexChanged depends on this layout.
        For i = 1 To g_colnumber(g_currentpage) ' 変数名をリストにする
            If g_grid(g_currentpage, 0, i) = "" Then
                cmbVarName.Items.Add(Format(i, "000") & "-var" & Format(i, ""))
            Else
                cmbVarName.Items.Add(Format(i, "000") & "-" & g_grid(g_currentpage, 0, i))
            End If
        Next
        cmbVarName.Text = ""
        Exit Sub
L0:
        MsgBox("処理できません。", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub frmCalc_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Sets a fixed start position inside the MDI parent.
        Me.Top = 50
        Me.Left = 500

        cmbHistory.Items.Clear()

        cmbVarName.Items.Clear() ' 変数名をリストにする
        Dim i As Object
        For i = 1 To g_colnumber(g_currentpage)
            If g_grid(g_currentpage, 0, i) = "" Then
                cmbVarName.Items.Add(Format(i, "000") & "-var" & Format(i, ""))
            Else
                cmbVarName.Items.Add(Format(i, "000") & "-" & g_grid(g_currentpage, 0, i))
            End If
        Next
        cmbVarName.Text = ""
        txtCalc.Text = ""
        ' Makes Enter run cmdOutput_Click.
        cmdOutput.NotifyDefault(True)
        AcceptButton = cmdOutput

    End Sub

    Private Sub frmCalc_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the shared reference so code that checks g_frmCalc sees that no calculator is
        ' open.
        g_frmCalc = Nothing
    End Sub

    Private Sub frmCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub cmbVarName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVarName.SelectedIndexChanged
        ' Appends a quoted token made of the three-digit column number plus the text after the
        ' hyphen, since Len-4 skips "NNN-". For example, "002-var2" gives "'002var2'", which
        ' cmdOutput_Click later rewrites to VAR2.
        txtCalc.Text = txtCalc.Text _
            & "'" & SLeft(cmbVarName.Text, 3) _
            & SRight(cmbVarName.Text, Len(cmbVarName.Text) - 4) _
            & "'"

    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        txtCalc.Text = ""
    End Sub

    Private Sub cmbHistory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHistory.SelectedIndexChanged
        txtCalc.Text = cmbHistory.SelectedItem

    End Sub

    Private Sub rdbComplex_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbComplex.CheckedChanged
        ' Exponent display is offered only for real results.
        chkDispExp.Enabled = False
    End Sub

    Private Sub rdbReal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbReal.CheckedChanged
        chkDispExp.Enabled = True

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ' Help is delegated to the MDI parent's function-help handler.
        g_frmMDIAnalysis.M_H_Function_Click(sender, e)

    End Sub

    Private Sub chkDispFrac_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDispFrac.Click
        ' Fraction display and exponent display are kept mutually exclusive.
        chkDispExp.Checked = False
    End Sub

    Private Sub chkDispExp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDispExp.Click
        chkDispFrac.Checked = False
    End Sub

    Private Sub cmdSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSample.Click
        Dim str As String
        str = "例"
        ' Each example line is passed to resprint, and the result text window is then recreated
        ' under the caption "例" to show them.
        Call resprint(str)
        str = "　(exp('001x1')+'002var2')^0.5/2    複素数 (2+3i)*2i"
        Call resprint(str)
        str = "  '00x変数名' または '0xxvar列番号' で変数を指定"
        Call resprint(str)
        str = "　先頭の3桁の数字は列番号です。"
        Call resprint(str)
        str = "  特殊な関数 ival [グリッドに対して, 先頭行から1,2,3,...]となります。"
        Call resprint(str)
        g_restextcaption = "例"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText


    End Sub

End Class
