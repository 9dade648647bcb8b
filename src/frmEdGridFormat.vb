' Reformats a rectangular block of cells in the shared grid-edit form, either showing numbers in
' general format or with a fixed number of decimal places. Cell text is always rebuilt from the
' global g_grid array for the current page, not from what the grid currently shows. The chosen
' mode and decimal count are saved through setstatic after a successful apply and restored on load
' to preset the controls.
Option Strict Off
Option Explicit On

Public Class frmEdGridFormat
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' 0 means general number format and 1 means fixed decimals; setstatic loads and saves it.
    ''' </summary>
    Dim optionformat As Integer
    ''' <summary>
    ''' Decimal places used when optionformat is 1.
    ''' </summary>
    Dim pointcol As Integer
    Dim alignment As Integer

    ''' <summary>
    ''' Creating the form also makes it an MDI child of the analysis window and shows it at once.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()


    End Sub

    ''' <summary>
    ''' Mode 0 copies the saved values into the fields and any other mode saves the fields. Static
    ''' locals here belong to each form instance and start at general format with 4 decimals.
    ''' </summary>
    Private Sub setstatic(ByRef mode As Integer)
        Static oldoptionformat As Integer = 1
        Static oldpointcol As Integer = 4

        If mode = 0 Then
            optionformat = oldoptionformat
            pointcol = oldpointcol
        Else
            oldoptionformat = optionformat
            oldpointcol = pointcol
        End If
    End Sub

    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
        Dim lenpoint As Integer
        Dim i As Integer
        Dim j As Integer
        Dim fmtstr As String

        On Error GoTo L1
        g_message = "処理できません。"

        ' With nothing selected, control goes to L2, which skips restoring g_rowcoldisp and
        ' g_togmode because they have not been changed yet.
        Dim selcount As Integer = g_frmGridEdit.grdData.SelectedCells.Count()
        If selcount <= 0 Then
            g_message = "書式設定の範囲を指定して下さい。"
            GoTo L2
        End If

        Dim startrow As Integer = g_frmGridEdit.grdData.SelectedCells(0).RowIndex
        Dim startcol As Integer = g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex
        Dim endrow As Integer = g_frmGridEdit.grdData.SelectedCells(0).RowIndex
        Dim endcol As Integer = g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex

        ' Takes the minimum and maximum row and column over all selected cells, so every cell in
        ' that bounding rectangle is reformatted. Selecting row 1 col 3 and row 4 col 0 covers
        ' rows 1–4 and cols 0–3.
        For lenpoint = 0 To selcount - 1
            If g_frmGridEdit.grdData.SelectedCells(lenpoint).RowIndex < startrow Then startrow = g_frmGridEdit.grdData.SelectedCells(lenpoint).RowIndex
            If g_frmGridEdit.grdData.SelectedCells(lenpoint).ColumnIndex < startcol Then startcol = g_frmGridEdit.grdData.SelectedCells(lenpoint).ColumnIndex
            If g_frmGridEdit.grdData.SelectedCells(lenpoint).RowIndex > endrow Then endrow = g_frmGridEdit.grdData.SelectedCells(lenpoint).RowIndex
            If g_frmGridEdit.grdData.SelectedCells(lenpoint).ColumnIndex > endcol Then endcol = g_frmGridEdit.grdData.SelectedCells(lenpoint).ColumnIndex
        Next lenpoint

        g_frmGridEdit.set_org()
        g_rowcoldisp = 0
        g_togmode = 0
        '------save before data-----------
        If Me.optFormat1.Checked = True Then
            optionformat = 0
            For i = startrow To endrow
                For j = startcol To endcol
                    ' g_grid is indexed from 1 while the grid control is indexed from 0, and Item
                    ' takes column before row.
                    g_frmGridEdit.grdData.Item(j, i).Value = g_grid(g_currentpage, i + 1, j + 1)
                    If IsNumeric(g_grid(g_currentpage, i + 1, j + 1)) Then
                        g_frmGridEdit.grdData.Item(j, i).Value = Format(CDbl(g_grid(g_currentpage, i + 1, j + 1)), "")
                    Else
                        g_frmGridEdit.grdData.Item(j, i).Value = g_grid(g_currentpage, i + 1, j + 1)
                    End If
                Next j
            Next i
        Else
            optionformat = 1
            ' Val reads any leading number, so empty or non-numeric text gives 0 and the "0"
            ' format. A value of 2 builds "0.00", turning 3.14159 into "3.14".
            pointcol = CInt(Val(Me.txtPointCol.Text))
            If pointcol = 0 Then
                fmtstr = "0"
            ElseIf pointcol > 0 Then
                fmtstr = "0."
                For lenpoint = 1 To pointcol
                    fmtstr = fmtstr & "0"
                Next lenpoint
            Else
                ' A negative count shows the generic message through L1.
                GoTo L1
            End If

            For i = startrow To endrow
                For j = startcol To endcol
                    If IsNumeric(g_grid(g_currentpage, i + 1, j + 1)) Then
                        g_frmGridEdit.grdData.Item(j, i).Value = Format(CDbl(g_grid(g_currentpage, i + 1, j + 1)), fmtstr)
                    Else
                        g_frmGridEdit.grdData.Item(j, i).Value = g_grid(g_currentpage, i + 1, j + 1)
                    End If
                Next j
            Next i
        End If

        ' The mode is saved only after a successful apply, so a failed apply leaves the previous
        ' choice.
        setstatic(1)
        g_editchange = 1

        g_frmGridEdit.from_gridcontrol()

        g_rowcoldisp = 1
        g_togmode = 1
        Exit Sub
' Runtime errors also arrive here, so both flags cleared above are set back to 1 before the
' message.
L1:
        g_rowcoldisp = 1
        g_togmode = 1
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
L2:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub frmEdGridSetup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = 50 : Me.Left = 600

        ' Reloads the mode and count last saved by this instance.
        setstatic(0)

        ' A negative stored count is shown as 4.
        If pointcol < 0 Then
            pointcol = 4
        End If
        Me.txtPointCol.Text = Format((pointcol), "")

        If optionformat = 0 Then
            Me.optFormat1.Checked = True
            Me.lblPoint.Enabled = False
            Me.lblPoint2.Enabled = False
            Me.txtPointCol.Enabled = False
        Else
            Me.optFormat2.Checked = True
        End If
        Me.cmdRefresh.NotifyDefault(True)
        ' Pressing Enter runs cmdRefresh.
        MyBase.AcceptButton = Me.cmdRefresh
    End Sub

    Private Sub frmEdGridSetup_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the global reference, so it does not keep pointing at a closed form.
        g_frmEdGridFormat = Nothing
    End Sub

    ''' <summary>
    ''' The decimal count applies only to the fixed mode, so its controls are disabled for general
    ''' format.
    ''' </summary>
    Private Sub optFormat1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFormat1.Click
        Me.lblPoint.Enabled = False
        Me.lblPoint2.Enabled = False
        Me.txtPointCol.Enabled = False
    End Sub

    Private Sub optFormat2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFormat2.Click
        Me.lblPoint.Enabled = True
        Me.lblPoint2.Enabled = True
        Me.txtPointCol.Enabled = True
    End Sub
End Class
