''' <summary>
''' Lets the user pick a color pattern and one of its 16 colors, and shows itself modally as soon as
''' it is constructed. While the form is open, the choice is kept in pattern and selcolor. The set
''' button is the only control that copies them to g_currentpattern and g_currentselcolor. The
''' default button writes the globals at once.
''' </summary>
Public Class frmColorSet

    ''' <summary>
    ''' Working copies of the chosen color row (0 to 15) and the pattern index; they differ from the
    ''' globals until cmdSet is clicked.
    ''' </summary>
    Dim selcolor, pattern As Integer

    ''' <summary>
    ''' ShowDialog runs inside the constructor, so New returns only after the form has closed.
    ''' </summary>
    Public Sub New()

        'この呼び出しは Windows フォーム デザイナーで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Clears the global reference once the form is disposed, which cmdSet_Click triggers.
    ''' </summary>
    Private Sub frmColorSet_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmColorSet = Nothing
    End Sub

    Private Sub ColorSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Top = 25
        Me.Left = 300

        cmbPattern.Items.Clear()
        Dim i As Integer
        For i = 0 To g_maxcolor - 1
            cmbPattern.Items.Add(g_colorname(i))
        Next
        cmbPattern.Text = g_colorname(g_currentpattern)

        grdData.RowCount = 16
        grdData.ColumnCount = 1
        grdData.ColumnHeadersVisible = False
        grdData.RowHeadersWidth = 50
        For i = 0 To 15
            grdData.Rows(i).HeaderCell.Value = Format(i, "")
            ' Row i is painted with color i of the pattern, since g_selcolor is indexed as (color,
            ' pattern).
            grdData.Item(0, i).Style.BackColor = g_selcolor(i, g_currentpattern)
            grdData.Item(0, i).Selected = False
        Next
        ' Every row was deselected above, so only the current color's row is highlighted;
        ' g_currentselcolor must be 0 to 15.
        grdData.Item(0, g_currentselcolor).Selected = True
        pattern = g_currentpattern
        selcolor = g_currentselcolor

    End Sub

    Private Sub cmbPattern_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPattern.SelectedIndexChanged
        Dim i As Integer

        ' Switching pattern repaints the same 16 rows and resets selcolor to 9, but leaves the
        ' globals untouched.
        pattern = cmbPattern.SelectedIndex
        cmbPattern.Text = g_colorname(pattern)
        grdData.RowCount = 16
        grdData.ColumnCount = 1
        grdData.ColumnHeadersVisible = False
        grdData.RowHeadersWidth = 50
        For i = 0 To 15
            grdData.Rows(i).HeaderCell.Value = Format(i, "")
            grdData.Item(0, i).Style.BackColor = g_selcolor(i, pattern)
            grdData.Item(0, i).Selected = False
        Next
        selcolor = 9
    End Sub

    Private Sub grdData_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdData.CellClick
        ' The row index is the color number, because row i shows color i.
        selcolor = grdData.CurrentCell.RowIndex
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_currentpattern = pattern
        g_currentselcolor = selcolor
        Me.Dispose()
    End Sub

    Private Sub cmdDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDef.Click
        Dim i As Integer

        ' Defaults go straight to the globals here, pattern 0 and color 9, without waiting for
        ' cmdSet.
        g_currentpattern = 0
        g_currentselcolor = 9
        cmbPattern.Text = g_colorname(g_currentpattern)
        pattern = g_currentpattern
        selcolor = g_currentselcolor
        For i = 0 To 15
            grdData.Rows(i).HeaderCell.Value = Format(i, "")
            grdData.Item(0, i).Style.BackColor = g_selcolor(i, g_currentpattern)
            grdData.Item(0, i).Selected = False
        Next
        grdData.Item(0, g_currentselcolor).Selected = True
    End Sub

End Class
