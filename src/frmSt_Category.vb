Option Strict Off
Option Explicit On
''' <summary>
''' Menu of the tests on qualitative data. Each test button opens its test form with the data
''' layout chosen here.
''' </summary>
Friend Class frmSt_Category
    Inherits System.Windows.Forms.Form

    Private Sub cmdC1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdC1.Click

        ' Any earlier instance is disposed before the global is set to a new one, so g_frmSt_C1
        ' never keeps a form that was left open from a previous click.
        If Not IsNothing(g_frmSt_C1) Then
            g_frmSt_C1.Dispose()
        End If

        g_frmSt_C1 = New frmSt_C1
        ' The data layout chosen on this menu is copied to the new form's matching option buttons
        ' before it is used.
        g_frmSt_C1.optData1.Checked = Me.optData1.Checked
        g_frmSt_C1.optData2.Checked = Me.optData2.Checked

    End Sub

    Private Sub cmdC2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdC2.Click

        If Not IsNothing(g_frmSt_C2) Then
            g_frmSt_C2.Dispose()
        End If

        g_frmSt_C2 = New frmSt_C2
        ' A table here is the two-way table of frmSt_C2 (its optData3).
        g_frmSt_C2.optData1.Checked = Me.optData1.Checked
        g_frmSt_C2.optData3.Checked = Me.optData2.Checked

    End Sub

    Private Sub cmdC3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdC3.Click

        If Not IsNothing(g_frmSt_C3) Then
            g_frmSt_C3.Dispose()
        End If

        g_frmSt_C3 = New frmSt_C3
        g_frmSt_C3.optData1.Checked = Me.optData1.Checked
        g_frmSt_C3.optData2.Checked = Me.optData2.Checked

    End Sub

    Private Sub cmdSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' frmSt_Set gets no data-layout setting from this menu.
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub frmSt_Category_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Places the menu near the bottom-right corner of the MDI parent, 70 units above its
        ' bottom edge. Example: parent height 800 and menu height 300 give Top = 430.
        Me.Top = g_frmMDIAnalysis.Height - Me.Height - 70
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

    End Sub

    Private Sub frmSt_Category_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        ' Clicking the form's background gives this form the focus.
        Me.Focus()

    End Sub

    Private Sub frmSt_Category_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global so it no longer refers to a disposed form.
        g_frmSt_Category = Nothing
    End Sub

End Class
