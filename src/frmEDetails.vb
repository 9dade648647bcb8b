''' <summary>
''' Dialog for editing line colours and widths held as fields on g_frmGraphEdit. Load fills each
''' colour combo with the sixteen names in g_bclname and each width combo with 1 and 2, then selects
''' the current values. cmdRep copies the selections back and repaints g_frmGraphEdit. The
''' constructor shows the form modally, so it returns only after the dialog closes.
''' </summary>
Public Class frmEDetails
    Public Sub New()
        InitializeComponent()
        Me.ShowDialog()
    End Sub

    Private Sub frmEDetails_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Clears the global reference after disposal so it does not keep pointing at a disposed
        ' form.
        g_frmEDetails = Nothing
    End Sub
    Private Sub frmEDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        Me.Top = 25
        Me.Left = 300
        cmbSColor.Items.Clear()
        For i = 0 To 15
            Me.cmbSColor.Items.Add(g_bclname(i))
        Next
        ' The stored colour is used directly as the list index, so it must lie in 0 to 15 or
        ' setting SelectedIndex throws.
        cmbSColor.SelectedIndex = g_frmGraphEdit.ge_scol
        cmbBWidth.Items.Clear()
        For i = 0 To 1
            Me.cmbBWidth.Items.Add(Format(i + 1, ""))
        Next
        ' Widths are stored as 1 or 2 and shifted down to index 0 or 1, so a width of 2 selects
        ' item "2" at index 1.
        cmbBWidth.SelectedIndex = CInt(g_frmGraphEdit.ge_bwidth - 1)
        cmbBColor.Items.Clear()
        For i = 0 To 15
            Me.cmbBColor.Items.Add(g_bclname(i))
        Next
        cmbBColor.SelectedIndex = g_frmGraphEdit.ge_bcol
        cmbCWidth.Items.Clear()
        For i = 0 To 1
            Me.cmbCWidth.Items.Add(Format(i + 1, ""))
        Next
        cmbCWidth.SelectedIndex = CInt(g_frmGraphEdit.ge_cwidth - 1)
        cmbCColor.Items.Clear()
        For i = 0 To 15
            Me.cmbCColor.Items.Add(g_bclname(i))
        Next
        cmbCColor.SelectedIndex = g_frmGraphEdit.ge_ccol
        cmbLWidth.Items.Clear()
        For i = 0 To 1
            Me.cmbLWidth.Items.Add(Format(i + 1, ""))
        Next
        cmbLWidth.SelectedIndex = CInt(g_frmGraphEdit.ge_lwidth - 1)
        cmbLColor.Items.Clear()
        For i = 0 To 15
            Me.cmbLColor.Items.Add(g_bclname(i))
        Next
        cmbLColor.SelectedIndex = g_frmGraphEdit.ge_lcol
    End Sub

    Private Sub cmdRep_Click(sender As Object, e As EventArgs) Handles cmdRep.Click
        g_frmGraphEdit.ge_scol = cmbSColor.SelectedIndex
        ' Adding 1 undoes the shift made on load, turning index 1 back into width 2.
        g_frmGraphEdit.ge_bwidth = cmbBWidth.SelectedIndex + 1
        g_frmGraphEdit.ge_bcol = cmbBColor.SelectedIndex
        g_frmGraphEdit.ge_cwidth = cmbCWidth.SelectedIndex + 1
        g_frmGraphEdit.ge_ccol = cmbCColor.SelectedIndex
        g_frmGraphEdit.ge_lwidth = cmbLWidth.SelectedIndex + 1
        g_frmGraphEdit.ge_lcol = cmbLColor.SelectedIndex
        ' Repainting makes the edited colours and widths show at once.
        g_frmGraphEdit.Refresh()
    End Sub

End Class
