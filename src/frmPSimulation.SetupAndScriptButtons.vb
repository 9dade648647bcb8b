' Backs a simulation window whose text box holds a program script, and keeps that script in step
' with shared state. The script can be copied row by row into the current grid, read back from the
' current grid page, or moved through the clipboard. A demo button starts and stops Timer2 from a
' chosen page. set_init and reset_init parse axis bounds into the shared min/max fields and
' g_axisdata and derive maxr. Each returns 0 on success, or 1 with g_message set so the caller can
' report it. Load resets start2 to 0 so the first demo click always starts the timer.
Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form

    Public WithEvents txtMinz As System.Windows.Forms.TextBox
    Public WithEvents txtMaxz As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()


    End Sub

    Private Sub frmPSimulation_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Clearing the shared reference lets other code see that this form is closed.
        g_frmPSimulation = Nothing
    End Sub
    Private Sub frmPSimulation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the parent, 25 pixels in from the parent's right
        ' edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        screentext = ""
        graphdisp = 0
        start2 = 0
    End Sub


    Private Sub cmdToGrid_Click(sender As Object, e As EventArgs) Handles cmdToGrid.Click
        Dim ans As Integer
        ' Any runtime error in this handler jumps to L0, which shows whatever g_message holds at
        ' that moment.
        On Error GoTo L0
        g_message = "グリッドへの書き出しに問題があります。"
        Dim i As Integer
        ans = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
        ' MsgBox returns 2 when the user presses Cancel.
        If ans = 2 Then Exit Sub
        Dim linenumber As Integer
        linenumber = Me.txtProg.Lines.Length
        Dim s(linenumber - 1) As String
        For i = 0 To linenumber - 1
            s(i) = txtProg.Lines(i)   '次の行の取得            
        Next i
        gr_rownumber = linenumber
        gr_colnumber = 1
        ' The grid is 1-based: text line i goes to row i+1, column 1, and row 0 and column 0 stay
        ' unused. For example, 3 lines fill rows 1 to 3.
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To linenumber - 1
            gr_data(i + 1, 1) = s(i)
        Next i
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdFromGrid_Click(sender As Object, e As EventArgs) Handles cmdFromGrid.Click
        Dim ans As Integer
        On Error GoTo L0
        g_message = "グリッドからの読み込みに問題があります。"
        Dim i As Integer
        Dim s As String
        ans = MsgBox("グリッドからデータを読み込みます。よろしいですか。", MsgBoxStyle.OkCancel)
        If ans = 2 Then Exit Sub
        s = ""
        Dim rowtilltop = g_rownumber(g_currentpage)
        For i = 1 To rowtilltop
            ' A line break is added after every row except the last, so rows a, b, c give "a",
            ' crlf, "b", crlf, "c". A page with no rows leaves the text box empty.
            If i < g_rownumber(g_currentpage) Then
                s = s & g_grid(g_currentpage, i, 1) & g_crlf
            Else
                s = s & g_grid(g_currentpage, i, 1)
            End If
        Next i
        Me.txtProg.Text = s
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        Clipboard.SetDataObject(txtProg.SelectedText)
    End Sub

    Private Sub cmdPaste_Click(sender As Object, e As EventArgs) Handles cmdPaste.Click
        Dim ss As String, iData As IDataObject
        ss = ""
        iData = Clipboard.GetDataObject()
        If iData.GetDataPresent(DataFormats.Text) Then
            ss = iData.GetData(DataFormats.Text).ToString()
        End If
        txtProg.SelectedText = ss
    End Sub

    Private Sub cmdDemo_Click(sender As Object, e As EventArgs) Handles cmdDemo.Click
        On Error GoTo L0
        g_message = "処理できません。"
        screentext = txtProg.Text
        ' The page number typed by the user is 1-based. An entry of "3" becomes cpage 2, and valid
        ' values run from 0 to g_pagenumber-1.
        cpage = Val(Me.txtStartDemo.Text) - 1
        If cpage > g_pagenumber - 1 Or cpage < 0 Then
            g_message = "開始頁が不適当です。"
        Else
            tim2 = 0
            ' start2 works as a toggle. When it is 0, the timer starts. When it is 1, the timer
            ' stops, the flags are reset and any open 3D view is disposed.
            If start2 = 0 Then
                quitmode = 0
                start2 = 1
                Timer2.Enabled = True
                Timer2.Start()
            Else
                quitmode = 1
                repmode = 0
                start2 = 0
                Timer2.Stop()
                Timer2.Enabled = False
                If Not IsNothing(g_frmView3D) Then
                    g_frmView3D.Dispose()
                End If
            End If
            ' Only a valid page exits here. A bad page falls through to L0 and shows the page
            ' message.
            Exit Sub
        End If
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    Private Function set_init() As Integer
        On Error GoTo L0
        ' Each bound goes through set_expr and then valexp. An error in either jumps to L0, and
        ' any fields already assigned keep their new values.
        minx = valexp(0, set_expr(Me.txtMinx.Text))
        maxx = valexp(0, set_expr(Me.txtMaxx.Text))
        miny = valexp(0, set_expr(Me.txtMiny.Text))
        maxy = valexp(0, set_expr(Me.txtMaxy.Text))
        minz = valexp(0, set_expr(Me.txtMinz.Text))
        maxz = valexp(0, set_expr(Me.txtMaxz.Text))
        g_axisdata.xmin = minx : g_axisdata.xmax = maxx
        g_axisdata.ymin = miny : g_axisdata.ymax = maxy
        g_axisdata.zmin = minz : g_axisdata.zmax = maxz
        ' maxr is the largest axis span. With x 0..10, y -5..5 and z 0..4, the spans are 10, 10
        ' and 4, so maxr is 10. If every min exceeds its max, maxr stays 0.
        maxr = 0
        If maxr < maxx - minx Then maxr = maxx - minx
        If maxr < maxy - miny Then maxr = maxy - miny
        If maxr < maxz - minz Then maxr = maxz - minz
        Return 0
L0:
        set_init = 1
        g_message = "初期データの設定に問題があります。(set_init)"
    End Function
    Private Function reset_init(ByVal mode As Integer, s1 As String, s2 As String) As Integer
        On Error GoTo L0
        ' Mode 0 applies s1 and s2 to all three axes, and modes 1 to 3 set only x, y or z. Any
        ' other mode changes no bounds but still copies the bounds to g_axisdata and recomputes
        ' maxr.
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
        g_axisdata.xmin = minx : g_axisdata.xmax = maxx
        g_axisdata.ymin = miny : g_axisdata.ymax = maxy
        g_axisdata.zmin = minz : g_axisdata.zmax = maxz

        maxr = 0
        If maxr < maxx - minx Then maxr = maxx - minx
        If maxr < maxy - miny Then maxr = maxy - miny
        If maxr < maxz - minz Then maxr = maxz - minz
        Return 0
L0:
        reset_init = 1
        g_message = "初期データの設定に問題があります。(reset_init)"
    End Function
End Class
