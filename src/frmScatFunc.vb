' Builds a scatter plot in an MDI child window from the selected variables and from optional
' function lines the user types. The graph button parses the text box into function strings, fills
' the shared table g_resgraphdata (headers in row 0, record names in column 0), then replaces
' g_frmResultGraph with a new form and gives it the functions and the colour flag. The grouped
' mode fills group, x and y columns; the paired mode fills x/y column pairs. Failures jump to
' errhandle, which shows g_message. Disposing the form clears g_frmScatFunc.
Option Compare Text

Public Class frmScatFunc

    Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        'ウィンドウを表示する
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    'フォームが閉じられたとき
    Private Sub frmFuncScat_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the shared reference so it no longer points at a disposed form.
        g_frmScatFunc = Nothing
    End Sub

    Private Sub frmFuncScat_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form near the parent's right edge with a 100 pixel gap, e.g. parent 1200 and
        ' form 400 give Left 700.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 100
    End Sub

    Private Sub cmdSet_Click(sender As System.Object, e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdGraph_Click(sender As System.Object, e As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo errhandle
        ' Default message for any runtime error caught by On Error; later steps overwrite it for
        ' specific cases.
        g_message = "描画に問題があります。"
        Dim i, j, k, CommLine, LineNmb, NumFunc, NumSalt As Integer
        Dim VarList(), Func() As String
        Dim value(,) As Object
        ReDim VarList(0)
        ReDim value(0, 0)

        Dim NumVar, NumCase As Integer
        Dim jirei(0) As Integer
        Dim myStr As String

        'x,yデータの収集
        'textboxから文字の抽出：CommLine：改行数
        LineNmb = Me.txtFunc.Lines.Length
        ' Sized for every line first, then trimmed to the kept lines at 68.
        ReDim Func(LineNmb - 1)
        'グラフ設定からのデータ
        If Len(txtFunc.Text) = 0 Or chkNofunc.Checked Then
            LineNmb = 0
        Else
            NumFunc = 0
            For CommLine = 0 To LineNmb - 1
                myStr = Me.txtFunc.Lines(CommLine)
                'スペースをカット、大文字化
                myStr = DelSpace(myStr)
                myStr = UCase(myStr)
                'スペースを取った後、""でない場合
                If myStr <> "" And SLeft(myStr, 1) <> "#" Then
                    Func(NumFunc) = Me.txtFunc.Lines(CommLine)
                    If SLeft(myStr, 2) = "Y=" Then
                        myStr = SRight(myStr, Len(myStr) - 2)
                        Func(NumFunc) = myStr
                    End If

                    NumFunc = NumFunc + 1
                End If
            Next
            ' LineNmb now counts kept functions; zero means no function is passed to the graph.
            LineNmb = NumFunc
            If LineNmb > 0 Then ReDim Preserve Func(LineNmb - 1)
        End If

        If rdbData1.Checked Then
            ' 群が分かった場合

            'データ処理　群。データ
            NumSalt = 4
            i = stat_makedata(NumSalt)
            If i = 1 Then
                GoTo errhandle
            End If

            NumCase = gs_recnumber(0)


            g_resgraphrow = NumCase
            g_resgraphcol = 3
            ' Bounds are inclusive, so this gives NumCase+1 rows (row 0 for headers) and columns 0
            ' to 3.
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            g_resgraphdata(0, 1) = "群"
            g_resgraphdata(0, 2) = gs_varname(1)
            g_resgraphdata(0, 3) = gs_varname(2)

            For j = 0 To NumCase - 1
                g_resgraphdata(j + 1, 0) = gs_recname1(j)
                g_resgraphdata(j + 1, 1) = gs_data(j, 0)
                g_resgraphdata(j + 1, 2) = gs_data(j, 1)
                g_resgraphdata(j + 1, 3) = gs_data(j, 2)
            Next

            g_resgraphcaption = "散布図"
            g_graphtype = 44
            If Not IsNothing(g_frmResultGraph) Then
                g_frmResultGraph.Dispose()
            End If
            g_frmResultGraph = New frmResultGraph()

            'ｘｙ2列分を一群につないでデータ作成
        Else
            'データ処理　x,y,x,y,・・・
            NumSalt = 100
            i = stat_makedata(NumSalt)
            If i = 1 Then
                GoTo errhandle
            End If

            If gs_varnumber < 2 Then
                g_message = "変数を2つ以上選んで下さい。"
                GoTo errhandle
            End If

            ' The message is only stored and plotting continues. Integer division drops the
            ' unpaired last variable: 5 variables give NumVar 2.
            If gs_varnumber Mod 2 = 1 Then
                g_message = "データは2組の対で入力して下さい。"
            End If
            NumVar = gs_varnumber \ 2

            ReDim jirei(NumVar - 1)
            NumCase = gs_recnumber(0)

            ReDim VarList(2 * NumVar - 1)
            ReDim value(NumCase - 1, 2 * NumVar - 1)

            For k = 0 To NumVar - 1
                ' Every pair uses the same case count taken from gs_recnumber(0).
                jirei(k) = NumCase
                VarList(2 * k) = CStr(gs_varname(2 * k))
                VarList(2 * k + 1) = CStr(gs_varname(2 * k + 1))
                For j = 0 To jirei(k) - 1
                    value(j, 2 * k) = gs_data(j, 2 * k)
                    value(j, 2 * k + 1) = gs_data(j, 2 * k + 1)
                Next
            Next

            'グラフの名前、値の初期化
            g_resgraphcaption = "散布図　"
            g_graphtype = 36

            g_resgraphrow = NumCase
            g_resgraphcol = 2 * NumVar
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)


            ' When checked, each pair's second variable goes to the first column of the pair. For
            ' k=0, column 1 gets variable 1 and column 2 gets variable 0. Unchecked keeps the
            ' selection order.
            If chkYFirst.Checked = True Then
                For k = 0 To NumVar - 1
                    g_resgraphdata(0, 2 * k + 1) = VarList(2 * k + 1)
                    g_resgraphdata(0, 2 * k + 2) = VarList(2 * k)
                    For j = 0 To jirei(k) - 1
                        g_resgraphdata(j + 1, 0) = gs_recname1(j)
                        g_resgraphdata(j + 1, 2 * k + 1) = value(j, 2 * k + 1)
                        g_resgraphdata(j + 1, 2 * k + 2) = value(j, 2 * k)
                    Next
                Next
            Else
                For k = 0 To NumVar - 1
                    g_resgraphdata(0, 2 * k + 2) = VarList(2 * k + 1)
                    g_resgraphdata(0, 2 * k + 1) = VarList(2 * k)
                    For j = 0 To jirei(k) - 1
                        g_resgraphdata(j + 1, 0) = gs_recname1(j)
                        g_resgraphdata(j + 1, 2 * k + 2) = value(j, 2 * k + 1)
                        g_resgraphdata(j + 1, 2 * k + 1) = value(j, 2 * k)
                    Next
                Next
            End If
        End If

        ' Any open graph window is disposed first so g_frmResultGraph refers only to the new one.
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph()
        ' With no functions, graph_sfunc and graph_nfunc are left as the new form sets them.
        If LineNmb > 0 Then
            ReDim g_frmResultGraph.graph_sfunc(LineNmb - 1)
            g_frmResultGraph.graph_nfunc = LineNmb
            For i = 0 To LineNmb - 1
                g_frmResultGraph.graph_sfunc(i) = Func(i)
            Next
        End If
        If chkColor.Checked Then
            g_frmResultGraph.divcolor = 1
        Else
            g_frmResultGraph.divcolor = 0
        End If

        ' Repaints the graph after the function list and colour flag are set.
        g_frmResultGraph.pctGraph.Refresh()

        ' Keeps the normal path from falling into the error handler.
        Exit Sub
errhandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdClear_Click(sender As System.Object, e As System.EventArgs) Handles cmdClear.Click
        ' Clears only the function text; the selected data and the open graph are unchanged.
        txtFunc.Text = ""
    End Sub
End Class
