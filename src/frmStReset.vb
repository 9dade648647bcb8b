' Modal dialog where the user builds an ordered list of variables and writes it back to shared
' fields: variable-lag pairs for g_frmETSeries, or variable indices for g_frmIRT. Load picks the
' mode from g_stResetMode and fills cmbVar with names that encode the variable index, plus the lag
' in lag mode. Picking a cmbVar item appends it to lstVar, the buttons edit and reorder that list,
' and OK parses each name back into numbers. varset holds the index of the last item picked and
' anchors range additions; most list edits set it to -1.
Option Compare Text
Partial Public Class frmStReset
    Private varset As Integer
    Private keyshift As Integer
    Private varname() As String
    Private vardata() As Integer
    Private varnumber As Integer
    Private resetmode As Integer
    Public Sub New()
        MyBase.new()
        'このコードはWindows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を行ってください。
        Me.ShowDialog()
        Exit Sub
    End Sub
    Private Sub frmStReset_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_frmStReset = Nothing
    End Sub
    Private Sub frmStReset_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ir, icon, nresult As Integer
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 300
        If g_stResetMode = 0 Then
            resetmode = 0
            nresult = g_frmETSeries.ts_maxlag
            lblReset.Text = "ラグ選択"
        ElseIf g_stResetMode = 1 Then
            resetmode = 1
            nresult = 0
            lblReset.Text = "表示選択"
        End If
        ' Lag mode makes one item per variable per lag, from 0 to ts_maxlag; for example, 3
        ' variables with ts_maxlag 2 give 9 items. Display mode makes one item per variable.
        varnumber = (nresult + 1) * gs_varnumber
        If varnumber < 1 Then
            MsgBox("選択された説明変数がなければ使えません。", MsgBoxStyle.Exclamation)
            Me.Close()
            Exit Sub
        End If
        ReDim varname(varnumber - 1)
        If resetmode = 0 Then
            icon = 0
            For ia As Integer = 0 To gs_varnumber - 1
                For ir = 0 To nresult
                    If gs_varname(ia) = "" Then
                        ' A variable with no name gets a generated one; for example, ia 2 at lag 1
                        ' becomes "02-var3_1". Its prefix stays zero-based while the generated
                        ' name counts from 1.
                        varname(icon) = Format(ia, "00") & "-var" & Format(ia + 1, "") & "_" & Format(ir, "")
                    Else
                        varname(icon) = Format(ia, "00") & "-" & gs_varname(ia) & "_" & Format(ir, "")
                    End If
                    icon = icon + 1
                Next
            Next
        ElseIf resetmode = 1 Then
            For ia As Integer = 0 To gs_varnumber - 1
                ' cmdOK reads the first three characters back as the index, so this prefix must
                ' stay three digits.
                varname(ia) = Format(ia, "000") & "-" & gs_varname(ia)
            Next
        End If

        Dim Ans As String
        cmbVar.Items.Clear()
        For ia As Integer = 0 To varnumber - 1
            cmbVar.Items.Add(varname(ia))
        Next
        cmbVar.Text = cmbVar.Items(0)

        ' lstVar is cleared after cmbVar.Text is set, so any entry the selection handler adds from
        ' that assignment is dropped.
        lstVar.Items.Clear()
        If resetmode = 1 Then
            ' When a display selection already exists, it is restored into lstVar using the same
            ' "000-name" form that cmdOK parses.
            If g_frmIRT.selOK = 1 Then
                For ia As Integer = 0 To g_frmIRT.irt_nvar - 1
                    Ans = Format(g_frmIRT.irt_var(ia), "000") & "-" & gs_varname(g_frmIRT.irt_var(ia))
                    lstVar.Items.Add(Ans)
                Next
            End If
        End If
        gs_nrest = 0
    End Sub
    Private Sub cmdAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAll.Click
        On Error GoTo L0
        Dim ir As Integer
        lstVar.Items.Clear()
        For ir = 0 To cmbVar.Items.Count - 1
            lstVar.Items.Add(cmbVar.Items(ir))
        Next
L0:
    End Sub
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo L0
        Dim ir As Integer
        ir = lstVar.SelectedIndex
        ' If a middle item is removed, the selection stays at the same position. If the last item
        ' is removed, the selection moves to the new last item. If the only item is removed,
        ' nothing stays selected.
        If ir >= 0 And ir < lstVar.Items.Count - 1 Then
            lstVar.Items.RemoveAt(ir)
            lstVar.SelectedIndex = ir
        ElseIf ir > 0 And ir = lstVar.Items.Count - 1 Then
            lstVar.Items.RemoveAt(ir)
            lstVar.SelectedIndex = ir - 1
        ElseIf ir = 0 And ir = lstVar.Items.Count - 1 Then
            lstVar.Items.RemoveAt(ir)
        End If
        ' After the list is edited, the range anchor is cleared, so the next range pick starts
        ' fresh.
        varset = -1
L0:
    End Sub
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        On Error GoTo L0
        lstVar.Items.Clear()
        varset = -1
L0:
    End Sub
    Private Sub cmdTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTop.Click
        On Error GoTo L0
        Dim ir As Integer
        Dim idbl As String
        ir = lstVar.SelectedIndex
        If ir > 0 Then
            ' lstVar.Text is the selected item's text, which is reinserted at the top.
            idbl = lstVar.Text
            lstVar.Items.RemoveAt(ir)
            lstVar.Items.Insert(0, idbl)
            lstVar.SelectedIndex = 0
        End If
        varset = -1
L0:
    End Sub
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        On Error GoTo L0
        Dim ir As Integer
        Dim idbl As String
        ir = lstVar.SelectedIndex
        If ir > 0 Then
            idbl = lstVar.Text
            lstVar.Items.RemoveAt(ir)
            lstVar.Items.Insert(ir - 1, idbl)
            lstVar.SelectedIndex = ir - 1
        End If
        varset = -1
L0:
    End Sub
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        On Error GoTo L0
        Dim ir As Integer
        Dim idbl As String
        ir = lstVar.SelectedIndex
        ' The last item cannot move down. Unlike the other edit buttons, this handler leaves
        ' varset unchanged.
        If ir >= 0 And ir < lstVar.Items.Count - 1 Then
            idbl = lstVar.Text
            lstVar.Items.RemoveAt(ir)
            lstVar.Items.Insert(ir + 1, idbl)
            lstVar.SelectedIndex = ir + 1
        End If
L0:
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error GoTo L0
        Dim ia, ic As Integer
        Dim iname As String
        Dim irn As Integer
        g_message = "処理できません。"
        If resetmode = 0 Then
            ' An empty list still stores a count of zero before the dialog closes, so the series
            ' form ends with no variables.
            g_frmETSeries.ts_nvar = lstVar.Items.Count
            ic = g_frmETSeries.ts_nvar
            If ic = 0 Then
                Me.Close()
                Exit Sub
            End If
            ReDim g_frmETSeries.ts_var(ic - 1)
            ReDim g_frmETSeries.ts_lag(ic - 1)
            For ia = 0 To ic - 1
                iname = lstVar.Items(ia)
                ' The variable index is read from the digits before the first "-", so it depends on
                ' the numeric prefix written in Load.
                g_frmETSeries.ts_var(ia) = CInt(Val(SLeft(iname, InStr(iname, "-") - 1)))
                ' The lag is taken after the last "_", so a variable name that itself contains "_"
                ' still parses; for example, "02-var3_1" gives variable 2 and lag 1.
                irn = InStrRev(iname, "_", , vbTextCompare)
                g_frmETSeries.ts_lag(ia) = CInt(Val(SRight(iname, Len(iname) - irn)))
            Next
        ElseIf resetmode = 1 Then
            g_frmIRT.irt_nvar = lstVar.Items.Count
            ic = g_frmIRT.irt_nvar
            If ic = 0 Then
                ' An empty display list marks the IRT selection as absent, so Load will not
                ' restore anything next time.
                g_frmIRT.selOK = 0
                Me.Close()
                Exit Sub
            End If
            ReDim g_frmIRT.irt_var(ic - 1)
            For ia = 0 To ic - 1
                iname = lstVar.Items(ia)
                ' For example, "005-abc" yields index 5.
                g_frmIRT.irt_var(ia) = CInt(Val(SLeft(iname, 3)))
            Next
            g_frmIRT.selOK = 1
        End If
        Me.Close()
        Exit Sub
L0:
        ' Any runtime error during the write-back, such as an item that fails to parse, ends up
        ' here. The message is shown and the form stays open.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub cmbVar_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVar.SelectedIndexChanged
        On Error GoTo L0
        Dim ir As Integer
        ' With keyshift 0, each pick appends one item and becomes the anchor for a later range
        ' pick.
        If keyshift = 0 Then
            lstVar.Items.Add(cmbVar.Text)
            varset = cmbVar.SelectedIndex
        ElseIf keyshift = 1 Then
            If varset = -1 Then
                lstVar.Items.Add(cmbVar.Text)
                varset = cmbVar.SelectedIndex
            ElseIf varset >= 0 And cmbVar.SelectedIndex > varset Then
                For ir = varset + 1 To cmbVar.SelectedIndex
                    lstVar.Items.Add(cmbVar.Items(ir))
                Next
                varset = cmbVar.SelectedIndex
            Else
                ' A pick at or before the anchor adds nothing and clears the anchor.
                varset = -1
            End If
        End If
L0:
    End Sub
End Class
