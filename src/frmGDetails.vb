''' <summary>
''' Modal dialog for setting how the result graph looks: font size, axis colour and width, colour
''' pattern, and the starting colour within that pattern. Load reads the current values from
''' g_frmResultGraph and the global pattern state. A grid click stages a start row in selcolor, and
''' cmdRep writes everything back, rebuilds gr_color and repaints pctGraph. Changing the pattern and
''' cmdDef update the shared globals at once instead of waiting for cmdRep. The lstColor list can be
''' reordered or refilled, but no routine here reads it back.
''' </summary>
Public Class frmGDetails
    ''' <summary>
    ''' Row index of the start colour picked in grdData. It stays local until cmdRep copies it into
    ''' g_currentselcolor.
    ''' </summary>
    Dim selcolor As Integer
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' The dialog shows itself modally from the constructor, so New returns only after the form
        ' has closed.
        Me.ShowDialog()

    End Sub
    Private Sub frmGDetails_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference to this dialog once the form is disposed.
        g_frmGDetails = Nothing
    End Sub

    Private Sub frmGDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        '表示位置の設定
        Me.Top = 25
        Me.Left = 300

        '文字の大きさの設定
        cmbSize.Items.Clear()
        For i = 0 To 7
            cmbSize.Items.Add(Format(i + 7))
        Next
        ' The entries are sizes 7 through 14, so index = size - 7; a gr_size of 10 selects index
        ' 3.
        cmbSize.SelectedIndex = CInt(g_frmResultGraph.gr_size - 7)

        '座標軸の色設定
        cmbAColor.Items.Clear()
        For i = 0 To 15
            cmbAColor.Items.Add(g_bclname(i))
        Next
        cmbAColor.SelectedIndex = g_frmResultGraph.gr_acolno

        '座標軸の太さ設定
        cmbAWidth.Items.Clear()
        For i = 0 To 1
            cmbAWidth.Items.Add(Format(i + 1))
        Next
        ' Widths 1 and 2 map to indexes 0 and 1.
        cmbAWidth.SelectedIndex = g_frmResultGraph.gr_awidth - 1


        '色パターンの設定
        cmbPattern.Items.Clear()
        For i = 0 To g_maxcolor - 1
            cmbPattern.Items.Add(g_colorname(i))
        Next
        cmbPattern.Text = g_colorname(g_currentpattern)

        '色番号の表示
        grdData.RowCount = 16
        grdData.ColumnCount = 1
        grdData.ColumnHeadersVisible = False
        grdData.RowHeadersWidth = 50
        '色パターン設定
        For i = 0 To 15
            grdData.Rows(i).HeaderCell.Value = Format(i, "")
            grdData.Item(0, i).Style.BackColor = g_selcolor(i, g_currentpattern)
            grdData.Item(0, i).Selected = False
        Next
        grdData.Item(0, g_currentselcolor).Selected = True
        ' This is taken after cmbPattern.Text is set. If that assignment raises
        ' SelectedIndexChanged, the saved selection still replaces the 9 the handler assigns.
        selcolor = g_currentselcolor
    End Sub

    Private Sub cmdUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Dim n As Integer
        Dim tmp As String

        ' Any error jumps to L0, which only leaves the sub, so a failed move is silently ignored.
        On Error GoTo L0

        n = lstColor.SelectedIndex
        If n > 0 Then
            tmp = lstColor.Text
            lstColor.Items.RemoveAt(n)
            lstColor.Items.Insert(n - 1, tmp)
            lstColor.SelectedIndex = n - 1
        End If
L0:
        Exit Sub
    End Sub

    Private Sub cmdDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Click

        Dim n As Integer
        Dim tmp As String

        On Error GoTo L0

        n = lstColor.SelectedIndex
        ' Excluding the last item and the no-selection value -1 ensures the item has a successor
        ' to swap with.
        If n >= 0 And n < lstColor.Items.Count - 1 Then
            tmp = lstColor.Text
            lstColor.Items.RemoveAt(n)
            lstColor.Items.Insert(n + 1, tmp)
            lstColor.SelectedIndex = n + 1
        End If
L0:
        Exit Sub
    End Sub

    Private Sub cmdRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRep.Click
        Dim i As Integer

        On Error GoTo L0

        g_currentselcolor = selcolor

        g_frmResultGraph.gr_size = cmbSize.SelectedIndex + 7
        g_frmResultGraph.gr_acolno = cmbAColor.SelectedIndex
        g_frmResultGraph.gr_awidth = cmbAWidth.SelectedIndex + 1

        For i = 0 To 15
            ' Rotates the pattern so the chosen colour comes first. With selcolor 9, gr_color(0)
            ' is palette entry 9, gr_color(6) is entry 15 and gr_color(7) wraps to entry 0.
            gr_color(i) = g_selcolor((g_currentselcolor + i) Mod 16, g_currentpattern)
        Next
        g_frmResultGraph.pctGraph.Refresh()
        ' Leaving here keeps the normal path from falling into the error handler.
        Exit Sub

L0:
        ' Separates a closed graph form (message: the display target has been deleted) from any
        ' other failure (message: there is a problem with processing).
        If IsNothing(g_frmResultGraph) Then
            MsgBox("表示対象が消されています。", MsgBoxStyle.Exclamation)
        Else
            MsgBox("処理に問題があります。", MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim i As Integer
        lstColor.Items.Clear()
        For i = 0 To 15
            lstColor.Items.Add(g_bclname(i))
        Next
    End Sub

    Private Sub cmbPattern_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPattern.SelectedIndexChanged
        Dim i As Integer

        'パターン番号の設定
        g_currentpattern = cmbPattern.SelectedIndex
        cmbPattern.Text = g_colorname(g_currentpattern)

        '色番号の表示
        grdData.RowCount = 16
        grdData.ColumnCount = 1
        grdData.ColumnHeadersVisible = False
        grdData.RowHeadersWidth = 50
        '色パターン設定
        For i = 0 To 15
            grdData.Rows(i).HeaderCell.Value = Format(i, "")
            grdData.Item(0, i).Style.BackColor = g_selcolor(i, g_currentpattern)
            grdData.Item(0, i).Selected = False
        Next
        ' The start colour falls back to row 9, matching cmdDef's default, though no grid row is
        ' marked selected here.
        selcolor = 9

    End Sub

    Private Sub grdData_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdData.CellClick
        ' Only stages the row; the graph does not change until cmdRep.
        selcolor = grdData.CurrentCell.RowIndex
    End Sub

    Private Sub cmdDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDef.Click
        Dim i As Integer

        ' Defaults are pattern 0 with start colour 9, written straight to the globals.
        g_currentpattern = 0
        g_currentselcolor = 9
        cmbPattern.Text = g_colorname(g_currentpattern)

        '色パターン設定
        For i = 0 To 15
            grdData.Rows(i).HeaderCell.Value = Format(i, "")
            grdData.Item(0, i).Style.BackColor = g_selcolor(i, g_currentpattern)
            grdData.Item(0, i).Selected = False
        Next
        grdData.Item(0, g_currentselcolor).Selected = True

        ' Same rotation as cmdRep, so the graph uses pattern 0 starting at entry 9; size and axis
        ' settings are left as they are.
        For i = 0 To 15
            gr_color(i) = g_selcolor((g_currentselcolor + i) Mod 16, g_currentpattern)
        Next
        g_frmResultGraph.pctGraph.Refresh()
    End Sub
End Class
