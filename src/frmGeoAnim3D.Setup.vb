' Keeps an animation program's text in txtProg and moves it to and from column 1 of the shared
' grid, the clipboard, and a demo that Timer2 drives. The form opens as a child of
' g_frmMDIAnalysis and clears g_frmGeoAnim3D when disposed. set_init and reset_init turn
' axis-range text into minx..maxz, copy those values into g_axisdata and derive maxr. They return
' 0 on success, or 1 with g_message set on failure.
Partial Public Class frmGeoAnim3D
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで必要です。"
    Public WithEvents txtMaxz As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' MdiParent must be set before Show() so that the form opens inside the parent window.
        Me.MdiParent = g_frmMDIAnalysis
        Show()
    End Sub

    Private Sub frmGeoAnim3D_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Clearing the global reference lets other code see that this form is gone.
        g_frmGeoAnim3D = Nothing
    End Sub

    Private Sub frmGeoAnim3D_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        graphdisp = 0
        start2 = 0
        Me.Top = 0
        ' Places the form at the top-right of the parent window, 25 pixels in from the right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdToGrid_Click(sender As Object, e As EventArgs) Handles cmdToGrid.Click
        Dim ik As Integer, str As Integer
        Dim st() As String
        On Error GoTo sub_err_ret
        g_message = "グリッドへの書き出しに問題があります。"
        str = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
        ' MsgBox returns 2 when Cancel is chosen.
        If str = 2 Then
            Exit Sub
        End If
        ' "a" CrLf "b" gives 2 rows.
        str = txtProg.Lines.Length
        ReDim st(str - 1)
        For ik = 0 To str - 1
            st(ik) = txtProg.Lines(ik)
        Next ik
        gr_rownumber = str
        gr_colnumber = 1
        ' gr_data is used from index 1, so row 0 and column 0 stay empty. For example, "a" CrLf
        ' "b" fills gr_data(1,1) = "a" and gr_data(2,1) = "b".
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For ik = 0 To str - 1
            gr_data(ik + 1, 1) = st(ik)
        Next ik
        LPSimplex.set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
        Exit Sub
sub_err_ret:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdFromGrid_Click(sender As Object, e As EventArgs) Handles cmdFromGrid.Click
        Dim s10 As String
        Dim ik As Integer, str As Integer
        On Error GoTo sub_err_ret
        g_message = "グリッドからの読み込みに問題があります。"
        str = MsgBox("グリッドからデータを読み込みます。よろしいですか。", MsgBoxStyle.OkCancel)
        If str = 2 Then
            Exit Sub
        End If
        s10 = ""
        ' g_crlf goes between rows but not after the last one. Text written out by cmdToGrid
        ' therefore reads back with the same number of lines. If the page has 0 rows, the text
        ' becomes empty.
        For ik = 1 To g_rownumber(g_currentpage)
            If ik < g_rownumber(g_currentpage) Then
                s10 = s10 & g_grid(g_currentpage, ik, 1) & g_crlf
            Else
                s10 = s10 & g_grid(g_currentpage, ik, 1)
            End If
        Next ik
        txtProg.Text = s10
        Exit Sub
sub_err_ret:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        Dim str As String
        str = txtProg.SelectedText
        Clipboard.SetDataObject(str)
    End Sub

    Private Sub cmdPaste_Click(sender As Object, e As EventArgs) Handles cmdPaste.Click
        Dim d1 As IDataObject
        Dim d2 As String = ""
        d1 = Clipboard.GetDataObject
        If d1.GetDataPresent(DataFormats.Text) Then
            d2 = d1.GetData(DataFormats.Text).ToString
        End If
        ' If the clipboard holds no text, d2 stays "" and the current selection is deleted.
        txtProg.SelectedText = d2
    End Sub

    Private Sub cmdDemo_Click(sender As Object, e As EventArgs) Handles cmdDemo.Click
        'デモ
        On Error GoTo sub_err_ret
        g_message = "処理できません。"
        screentext = txtProg.Text
        ' The page the user types is 1-based. For example, with g_pagenumber = 3, an input of "4"
        ' gives cpage = 3, which is more than 2, so it is rejected.
        cpage = Val(txtStartDemo.Text) - 1
        If cpage > g_pagenumber - 1 Or cpage < 0 Then
            g_message = "開始頁が不適当です。"
            GoTo sub_err_ret
        End If
        tim2 = 0
        ' start2 makes one button start and stop the demo. Load sets it to 0, so the first click
        ' starts Timer2 and the next click stops it and disposes g_frmView3D.
        If start2 = 0 Then
            start2 = 1
            Timer2.Enabled = True
            Timer2.Start()
        Else
            start2 = 0
            Timer2.Stop()
            Timer2.Enabled = False
            If Not IsNothing(g_frmView3D) Then
                g_frmView3D.Dispose()
            End If
        End If
        Exit Sub
sub_err_ret:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Function set_init() As Integer
        On Error GoTo sub_err_ret
        ' Each bound goes through set_expr and then valexp. If any step raises an error, control
        ' jumps to sub_err_ret, and bounds already assigned keep their new values.
        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        minz = valexp(0, set_expr(txtMinz.Text))
        maxz = valexp(0, set_expr(txtMaxz.Text))
        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.zmin = minz
        g_axisdata.zmax = maxz
        ' maxr is the largest axis span, starting from 0, so an inverted range adds nothing. For
        ' example, x 0..10, y -5..5 and z 0..2 give maxr = 10.
        maxr = 0.0
        If maxr < maxx - minx Then maxr = maxx - minx
        If maxr < maxy - miny Then maxr = maxy - miny
        If maxr < maxz - minz Then maxr = maxz - minz
        set_init = 0
        Exit Function
sub_err_ret:
        set_init = 1
        g_message = "初期データの設定に問題があります。(set_init)"
    End Function

    Private Function reset_init(mode As Integer, s1 As String, s2 As String) As Integer
        On Error GoTo sub_err_ret
        ' Mode 0 applies s1..s2 to all three axes, and modes 1, 2 and 3 change only x, y or z. Any
        ' other mode changes no bound but still recopies g_axisdata and recomputes maxr.
        If mode = 0 Then
            minx = valexp(0, set_expr(s1))
            maxx = valexp(0, set_expr(s2))
            miny = valexp(0, set_expr(s1))
            maxy = valexp(0, set_expr(s2))
            minz = valexp(0, set_expr(s1))
            maxz = valexp(0, set_expr(s2))
        ElseIf mode = 1 Then
            minx = valexp(0, set_expr(s1))
            maxx = valexp(0, set_expr(s2))
        ElseIf mode = 2 Then
            miny = valexp(0, set_expr(s1))
            maxy = valexp(0, set_expr(s2))
        ElseIf mode = 3 Then
            minz = valexp(0, set_expr(s1))
            maxz = valexp(0, set_expr(s2))
        End If
        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.zmin = minz
        g_axisdata.zmax = maxz
        maxr = 0.0
        If maxr < maxx - minx Then maxr = maxx - minx
        If maxr < maxy - miny Then maxr = maxy - miny
        If maxr < maxz - minz Then maxr = maxz - minz
        reset_init = 0
        Exit Function
sub_err_ret:
        reset_init = 1
        g_message = "初期データの設定に問題があります。(reset_init)"
    End Function

End Class
