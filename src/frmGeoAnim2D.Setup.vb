' This form edits a program text in txtProg, copies it to or from the shared grid, and starts or
' stops a demo driven by Timer2. Its methods share module-level state such as g_message, gr_data,
' g_grid, cpage, start2, minx..maxy and g_axisdata. Handlers that can fail set g_message first, so
' their On Error handler shows a message fitting the failed step. set_init and reset_init parse
' axis bounds through set_expr and valexp into the globals and g_axisdata. Each returns 0 on
' success or 1 after storing its own error text.
Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    '　＊＊＊ログ
    'V6.13.0.00k Sat,29/09/2012		cmdDemo.Click対応 (1)
    'V6.08 Thu,09/02/2012      カーブフィッティング
    'V6.07 Thu,01/12/2011		圧密減衰曲線フィッティング
    'V6.01 Thu,01/09/2011     メールアドレス
    'V5.8a Sun,01/11/2009  環境・地下水共有
    'V5.63 Sat,08/10/2005   グラフ表出変数m_syntaxC
    'V5.63 Sat,08/10/2005   メインドメニューコマンドグループ
    'V5.11 Sun,11/05/2003  圧密アニメーション  V4.98 2D変換 4月のV5.11とブランチ

    Public WithEvents txtDx As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtDy As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label

#Region "初期値設定"
    Private Sub frmGeoAnim2D_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the shared reference so it no longer points at a disposed form.
        g_frmGeoAnim2D = Nothing
    End Sub
    Private Sub frmGeoAnim2D_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        graphdisp = 0
        start2 = 0
        Me.Top = 0
        ' Docks the form at the top right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub
    Public Sub New()
        MyBase.New()
        ' フォームへの割り当て
        InitializeComponent()
        ' The parent is set before Show, so the form opens as an MDI child.
        MdiParent = CType(g_frmMDIAnalysis, Form)
        ' InitializeComponent()を呼び出した後で、初期化を追加します。
        Me.Show()
    End Sub
#End Region
#Region "グリッドへの書き込み"
    Private Sub cmdToGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToGrid.Click
        On Error GoTo cmdToGrid_err
        Dim ianswer, i As Integer
        Dim work() As String
        g_message = "グリッドへの書き出しに問題があります。"
        ianswer = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
        If ianswer = vbCancel Then Exit Sub
        ' A text of "a", CRLF, "b" gives 2 rows.
        Dim vntLineNum As Integer = txtProg.Lines.Length
        ' For an empty text box Lines.Length is 0, so work becomes an empty array and neither loop
        ' runs.
        ReDim work(vntLineNum - 1)
        For i = 0 To vntLineNum - 1
            work(i) = txtProg.Lines(i)
        Next
        gr_rownumber = vntLineNum
        gr_colnumber = 1
        ' The upper bounds are (rows, cols), so index 0 stays unused and rows are stored 1-based.
        ' Two lines fill gr_data(1,1) and gr_data(2,1).
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To vntLineNum - 1
            gr_data(i + 1, 1) = work(i)
        Next
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
        Exit Sub
cmdToGrid_err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
#End Region

#Region "グリッドからの読み込み"
    Private Sub cmdFromGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromGrid.Click
        Dim ian, i As Integer
        Dim r_data As String
        On Error GoTo cmdFromGrid_err
        g_message = "グリッドからの読み込みに問題があります。"
        ian = MsgBox("グリッドからデータを読み込みます。よろしいですか。", MsgBoxStyle.OkCancel)
        If ian = vbCancel Then Exit Sub
        r_data = ""
        ' Joins column 1 of rows 1..n of the current page, with g_crlf only between rows. Rows "a"
        ' and "b" give "a", CRLF, "b", with no trailing break. A page with zero rows leaves the
        ' text empty.
        For i = 1 To g_rownumber(g_currentpage)
            If (i < g_rownumber(g_currentpage)) Then
                r_data = r_data & g_grid(g_currentpage, i, 1) & g_crlf
            Else
                r_data = r_data & g_grid(g_currentpage, i, 1)
            End If
        Next i
        txtProg.Text = r_data
        Exit Sub
cmdFromGrid_err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
#End Region


#Region "テキストボックスの編集用"
    Private Sub cmdCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopy.Click
        Clipboard.SetDataObject(txtProg.SelectedText)
    End Sub

    Private Sub cmdPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPaste.Click
        Dim stat_str As String = ""
        Dim ClipBoardData As IDataObject
        ClipBoardData = Clipboard.GetDataObject()
        ' Only the text format is taken. Otherwise stat_str stays empty, and the selection is
        ' replaced by nothing.
        If ClipBoardData.GetDataPresent(DataFormats.Text) Then
            stat_str = ClipBoardData.GetData(DataFormats.Text).ToString()
        End If
        txtProg.SelectedText = stat_str
    End Sub

#End Region

#Region "シミュレーション実行"
    Private Sub cmdDemo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemo.Click
        On Error GoTo cmdDemo_Click_Error

        g_message = "処理できません。"
        screentext = txtProg.Text '読み取り

        ' The user enters a 1-based page number. Text "3" gives cpage 2, and the check below
        ' accepts 0 through g_pagenumber-1.
        cpage = CInt(Val(Me.txtStartDemo.Text) - 1)  ' 開始ページを0からに変更
        If cpage > g_pagenumber - 1 Or cpage < 0 Then
            g_message = "開始頁が不適当です。"
            GoTo cmdDemo_Click_Error
        End If

        tim2 = 0                                ' 表示経過時間計算を０に初期化
        ' start2 makes the button a toggle. One click starts Timer2, and the next stops it and
        ' disposes any open g_frmView2D. tim2 is reset on both clicks.
        If start2 = 0 Then                      ' スタートを入れるときは
            start2 = 1
            Timer2.Enabled = True
            Timer2.Start()
        Else
            start2 = 0
            Timer2.Stop()
            Timer2.Enabled = False
            If Not IsNothing(g_frmView2D) Then g_frmView2D.Dispose()
        End If
        Exit Sub
cmdDemo_Click_Error:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


    ' シュミレーション用 2003.5.10
    Private Function set_init() As Integer
        On Error GoTo er_init
        ' Each box goes through set_expr and then valexp. Any error jumps to er_init, which
        ' returns 1.
        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        divx = valexp(0, set_expr(txtDx.Text))
        divy = valexp(0, set_expr(txtDy.Text))
        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.xdiv = divx
        g_axisdata.ydiv = divy
        ' マックスの設定
        maxr = 0.0#
        If maxr < maxx - minx Then maxr = maxx - minx
        If maxr < maxy - miny Then maxr = maxy - miny

        set_init = 0
        Exit Function
er_init:
        set_init = 1
        g_message = "初期データの設定に問題があります。(set_init)"
        Exit Function

    End Function

    Private Function reset_init(ByVal mode As Integer, ByVal s1 As String, ByVal s2 As String) As Integer
        On Error GoTo er_reinit
        ' Mode 0 applies s1 and s2 to both axes, mode 1 only to x, and mode 2 only to y. Any other
        ' mode just rewrites g_axisdata and maxr from the current values. The division counts are
        ' left unchanged in every mode.
        If mode = 0 Then
            minx = valexp(0, set_expr(s1))
            maxx = valexp(0, set_expr(s2))
            miny = valexp(0, set_expr(s1))
            maxy = valexp(0, set_expr(s2))
        ElseIf mode = 1 Then
            minx = valexp(0, set_expr(s1))
            maxx = valexp(0, set_expr(s2))
        ElseIf mode = 2 Then
            miny = valexp(0, set_expr(s1))
            maxy = valexp(0, set_expr(s2))
        End If
        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        ' マックスの設定
        maxr = 0
        If maxr < maxx - minx Then maxr = maxx - minx
        If maxr < maxy - miny Then maxr = maxy - miny

        reset_init = 0
        Exit Function
er_reinit:
        reset_init = 1
        g_message = "初期データの設定に問題があります。(reset_init)"
        Exit Function

    End Function

#End Region

End Class
