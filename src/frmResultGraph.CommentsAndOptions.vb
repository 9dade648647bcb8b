' Holds the menu handlers and free-annotation editing for the result graph form. Most menu clicks
' first check g_graphtype against a fixed list of codes, then flip or set a shared drawing option
' and repaint pctGraph; otherwise they show a message box. The annotation layer keeps text labels
' and points in vdata, counted by maxvar. mdown, mmove and mup drag, add or delete items according
' to gselect. mdclick, changevarstr and textkeydown edit a label through txtInput. set_line splits
' strings into the shared sfact array, which every caller reads right after the call.
Option Compare Text
Option Explicit On

Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form

#Region "Declaration"
    'core parameter

    '散布図
    '散布図下位軸
    '散布図点線
    '距離グラフ
    '相関図x軸垂直表示

    '多次元尺度グラフ
    '相関マトリックス＆多次元尺度グラフｰ信頼領域表示

    'フリーグラフ　モード(0=none 1=add text 2=add point)
    'データラベル表示用
    'フリーグラフ　選択(0=none,1=add 2=point 91=delete)
    'フリーグラフ　データ

    Structure VarData
        ''' <summary>
        ''' mode 1 is a text label and mode 2 is a point, as drawvar and mup use them. cx and cy are
        ''' in a 0–1000 space that is multiplied by xratio/yratio to get pixels. width and height
        ''' are already pixels. sname stores multi-line text joined by "&amp;". cno indexes g_color.
        ''' </summary>
        Dim mode As Integer
        Dim sname As String
        Dim width As Single
        Dim height As Single
        Dim cx As Single
        Dim cy As Single
        Dim value As String
        Dim font As System.Drawing.Font
        Dim cno As Integer
    End Structure

    Public Structure Box
        Dim lmin As Double
        Dim lmax As Double
        Dim bmin As Double
        Dim bmed As Double
        Dim bmax As Double
        Dim dmin As Double
        Dim dmax As Double
    End Structure
#End Region

#Region "Procedures"
    'Graph-Point click
    Private Sub M_S_Point_Click(sender As Object, e As EventArgs) Handles M_S_Point.Click
        ' The toggle flips 0 to 1, and any other value back to 0. The same pattern is used by
        ' graph_dist, graph_subaxis, graph_connect, xrowname and the log flags below.
        If g_graphtype = 1 Or g_graphtype = 7 Or g_graphtype = 20 _
            Or g_graphtype = 29 Or g_graphtype = 34 Or g_graphtype = 38 _
            Or g_graphtype = 42 Or g_graphtype = 45 Or g_graphtype = 47 Then
            If graph_point = 0 Then
                graph_point = 1
            Else
                graph_point = 0
            End If
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
        End If
    End Sub
    'Timer1_Tick
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        theta3 = theta3 + 5 * Math.PI / 180 '円のsin,cosθ増加分
        Refresh()

    End Sub
    '多次元尺度グラフ信頼領域なし
    Private Sub S_S_None_Click(sender As Object, e As EventArgs) Handles S_S_None.Click

        ' StopProc is an empty label, so any runtime error just ends the handler silently. The
        ' same holds for every handler below that uses it.
        On Error GoTo StopProc
        If g_graphtype = 1 Or g_graphtype = 15 Then
            graph_probradius = 0
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:

    End Sub
    '多次元尺度グラフ信頼領域（半径１）
    Private Sub S_S_1_Click(sender As Object, e As EventArgs) Handles S_S_1.Click

        On Error GoTo StopProc
        If g_graphtype = 1 Or g_graphtype = 15 Then
            graph_probradius = 1
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:

    End Sub
    '多次元尺度グラフ信頼領域（半径１．５）
    Private Sub S_S_15_Click(sender As Object, e As EventArgs) Handles S_S_15.Click

        On Error GoTo StopProc
        If g_graphtype = 1 Or g_graphtype = 15 Then
            graph_probradius = 1.5
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:

    End Sub
    '多次元尺度グラフ信頼領域（半径２）
    Private Sub S_S_2_Click(sender As Object, e As EventArgs) Handles S_S_2.Click

        On Error GoTo StopProc
        If g_graphtype = 1 Or g_graphtype = 15 Then
            graph_probradius = 2
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:

    End Sub
    '距離グラフ
    Private Sub M_S_Dist_Click(sender As Object, e As EventArgs) Handles M_S_Dist.Click

        If g_graphtype = 4 Then
            If graph_dist = 0 Then
                graph_dist = 1
            Else
                graph_dist = 0
            End If
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
        End If
    End Sub
    '多次元尺度グラフ密度面
    Private Sub S_S_Math_Click(sender As Object, e As EventArgs) Handles S_S_Math.Click

        ' The graph is repainted before the nellipse sdensity values are printed. The previous
        ' text form is then disposed so that a single frmResultText stays referenced.
        On Error GoTo StopProc
        If g_graphtype = 1 Or g_graphtype = 15 Then
            pctGraph.Refresh()
            '結果表示
            Dim i As Integer
            For i = 0 To nellipse - 1
                resprint(sdensity(i))
            Next
            g_restextcaption = "群別正規分布密度関数"
            If IsNothing(g_frmResultText) = False Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:

    End Sub
    'Graph-SubAxis
    Private Sub M_S_SubAxis_Click(sender As Object, e As EventArgs) Handles M_S_SubAxis.Click

        If graph_subaxis = 0 Then
            graph_subaxis = 1
        Else
            graph_subaxis = 0
        End If
        pctGraph.Refresh()
    End Sub
    'pctgraph-mclick
    Private Sub mclick()

        ' A click outside the text box while a label is being edited commits the edit.
        If seditmode >= 1 Then
            Call textkeydown() 'check text2
        End If

    End Sub
    'check input text
    Private Sub textkeydown()
        On Error GoTo StopProc
        ' Multi-line input is stored with "&" as the line joiner. For example, "A", newline, "BC"
        ' becomes "A&BC". Width is the widest line plus dspace. Height is the font height times
        ' the line count plus two dspace. An empty entry still gets a box 6 wide and one line
        ' high, so chkvar can still hit it and the item can be found again.
        If seditmode = 1 Then
            Dim i, nl, iwid As Integer
            Dim sw, boxwidth As Single, sarea As String
            Dim cubex, cubey As Single
            cubex = vdata(citem).cx * xratio
            cubey = vdata(citem).cy * xratio
            sw = 0
            nl = set_line(txtInput.Text, g_crlf)
            sarea = ""
            For i = 0 To nl - 1
                If i = 0 Then
                    sarea = sarea & sfact(i)
                    sw = gtextwidth(sfact(i), vdata(citem).font.Size)
                Else
                    sarea = sarea & "&" & sfact(i)
                    iwid = gtextwidth(sfact(i), vdata(citem).font.Size)
                    If sw < iwid Then sw = iwid
                End If
            Next
            boxwidth = (vdata(citem).font.Height * nl) + dspace
            vdata(citem).sname = sarea
            If vdata(citem).sname = "" Then
                vdata(citem).width = 6
                vdata(citem).height = vdata(citem).font.Height + dspace
            Else
                vdata(citem).width = sw + dspace
                vdata(citem).height = boxwidth + dspace
            End If
            ' Hiding the box and zeroing seditmode, movemode and gselect re-enables the mouse
            ' handlers, which all return early while seditmode >= 1.
            txtInput.Enabled = 0
            txtInput.Visible = 0

            gselect = 0
            seditmode = 0
            movemode = 0
            Me.Refresh()
        End If

StopProc:


    End Sub
    'reset vdata Width/Height
    Private Function reset_vdata(no As Integer) As Integer

        ' This recomputes a text item's box from its stored sname, using the same sizing rules as
        ' textkeydown. It returns 0 on success. It returns 1 and sets g_message if anything raises
        ' an error. Point items are left untouched.
        On Error GoTo LocalErr
        If vdata(no).mode = 1 Then
            Dim i, nl, iwid As Integer
            Dim sw, boxwidth As Single
            sw = 0
            nl = set_line(vdata(no).sname, "&")
            boxwidth = (nl * vdata(no).font.Height) + dspace
            For i = 0 To nl - 1
                If i = 0 Then
                    sw = gtextwidth(sfact(i), vdata(no).font.Size)
                Else
                    iwid = gtextwidth(sfact(i), vdata(no).font.Size)
                    If sw < iwid Then sw = iwid
                End If
            Next
            If vdata(no).sname = "" Then
                vdata(no).width = 6
                vdata(no).height = vdata(no).font.Height + dspace
            Else
                vdata(no).width = sw + dspace
                vdata(no).height = boxwidth + dspace
            End If

        End If
        Return 0
LocalErr:
        g_message = "追加文字列設定に問題があります。(reset_vdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Double-click on a text item opens the text box for it. Setting seditmode to 1 blocks all other
    ''' mouse handlers until textkeydown commits.
    ''' </summary>
    Private Sub mdclick(x As Integer, y As Integer)
        'check var
        Dim n As Integer

        If seditmode >= 1 Then Exit Sub
        n = chkvar(x, y)
        If n >= 0 AndAlso vdata(n).mode = 1 Then
            citem = n
            Call changevarstr(n)
            txtInput.Focus()
            seditmode = 1
        End If
    End Sub
    'mrclick process
    Private Sub mrclick(x As Integer, y As Integer)
        'check var
        Dim n As Integer

        ' citem is set before frmCSize is created. Right-click works for both text and point
        ' items, whereas double-click only opens text items.
        If seditmode >= 1 Then Exit Sub
        n = chkvar(x, y)
        If n >= 0 Then
            citem = n
            g_frmCSize = New frmCSize
        End If
    End Sub

#End Region

#Region "Pointsize"

    ''' <summary>
    ''' pointsize only changes how the graph is repainted. It is not checked against g_graphtype.
    ''' </summary>
    Private Sub MSP_1_Click(sender As Object, e As EventArgs) Handles MSP_1.Click
        pointsize = 1
        pctGraph.Refresh()

    End Sub
    Private Sub MSP_05_Click(sender As Object, e As EventArgs) Handles MSP_05.Click
        pointsize = 0.5
        pctGraph.Refresh()

    End Sub
    Private Sub MSP_02_Click(sender As Object, e As EventArgs) Handles MSP_02.Click
        pointsize = 0.2
        pctGraph.Refresh()

    End Sub
    Private Sub MSP_01_Click(sender As Object, e As EventArgs) Handles MSP_01.Click
        pointsize = 0.1
        pctGraph.Refresh()

    End Sub
    'Graph-95%
    Private Sub S_S_95_Click(sender As Object, e As EventArgs) Handles S_S_95.Click

        On Error GoTo StopProc
        If g_graphtype = 1 Or g_graphtype = 15 Then
            ' 1.95996 and 1.28155 are the two-sided standard normal quantiles for 95% and 80%.
            ' They are stored as the region radius in the same field as the fixed radii 1, 1.5 and
            ' 2.
            graph_probradius = 1.95996
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:

    End Sub
    'Graph-80%
    Private Sub S_S_80_Click(sender As Object, e As EventArgs) Handles S_S_80.Click

        On Error GoTo StopProc
        If g_graphtype = 1 Or g_graphtype = 15 Then
            graph_probradius = 1.28155
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:

    End Sub

    Private Sub M_S_R0_Click(sender As Object, e As EventArgs) Handles M_S_R0.Click

        graph_regconf = 0
        pctGraph.Refresh()
    End Sub

    Private Sub M_S_R1_Click(sender As Object, e As EventArgs) Handles M_S_R1.Click

        graph_regconf = 1
        pctGraph.Refresh()
    End Sub

    Private Sub M_S_R2_Click(sender As Object, e As EventArgs) Handles M_S_R2.Click

        graph_regconf = 2
        pctGraph.Refresh()
    End Sub

    Private Sub MSL_YAxis_Click(sender As Object, e As EventArgs)

        On Error GoTo StopProc

        If g_graphtype = 1 Or g_graphtype = 5 Or g_graphtype = 7 Then
            If gr_logy = 0 Then
                gr_logy = 1
            Else
                gr_logy = 0
            End If
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:
    End Sub

    Private Sub MSL_XAxis_Click(sender As Object, e As EventArgs)

        On Error GoTo StopProc

        If g_graphtype = 1 Or g_graphtype = 5 Or g_graphtype = 7 Then
            If gr_logx = 0 Then
                gr_logx = 1
            Else
                gr_logx = 0
            End If
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:
    End Sub

    Private Sub M_S_Log_Click(sender As Object, e As EventArgs) Handles M_S_Log.Click

        On Error GoTo StopProc

        ' This menu toggles gr_logy like MSL_YAxis_Click, but accepts a different set of graph
        ' types.
        If g_graphtype = 5 Or g_graphtype = 7 Or g_graphtype = 45 Or g_graphtype = 47 Then
            If gr_logy = 0 Then
                gr_logy = 1
            Else
                gr_logy = 0
            End If
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
        Exit Sub
StopProc:
    End Sub
    '転置して表示
    Private Sub M_E_TData_Click(sender As Object, e As EventArgs) Handles M_E_TData.Click

        On Error GoTo LocalErr

        Dim i, j As Integer
        'データテーブルへ登録
        g_resgridrow = g_resgraphcol
        g_resgridcol = g_resgraphrow

        ' ReDim bounds are inclusive, so the loops run to the upper bound itself. For example,
        ' with g_resgraphrow=3 and g_resgraphcol=2 the grid gets 2 rows and 3 columns, and
        ' grid(1,3) = graph(3,1). Row and column 0 are copied too, so header cells follow the
        ' transpose.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For j = 0 To g_resgridrow
            For i = 0 To g_resgridcol
                g_resgriddata(j, i) = g_resgraphdata(i, j)
            Next
        Next
        g_resgridcaption = "グラフデータ（転置）"
        ' Any earlier grid form is disposed before a new one is built from the freshly filled
        ' g_resgrid* values.
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Exit Sub
LocalErr:
        MsgBox("処理できません。", vbExclamation)
    End Sub
    '軸ラベル水平
    Private Sub MSV0_Click(sender As Object, e As EventArgs) Handles MSV0.Click
        graph_xvertical = 0
        pctGraph.Refresh()
    End Sub
    '軸ラベル垂直
    Private Sub MSV90v_Click(sender As Object, e As EventArgs) Handles MSV90v.Click
        If g_graphtype = 2 Or g_graphtype = 5 Or g_graphtype = 6 _
            Or g_graphtype = 7 Or g_graphtype = 17 Or g_graphtype = 21 _
            Or g_graphtype = 26 Or g_graphtype = 34 Or g_graphtype = 47 Then
            ' 91 is a separate code from the 90 that MSV90 sets, so drawing code can tell the two
            ' menu choices apart.
            graph_xvertical = 91
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
    End Sub
    '軸ラベル斜め30
    Private Sub MSV30_Click(sender As Object, e As EventArgs) Handles MSV30.Click
        If g_graphtype = 2 Or g_graphtype = 5 Or g_graphtype = 6 _
            Or g_graphtype = 7 Or g_graphtype = 17 Or g_graphtype = 21 _
            Or g_graphtype = 26 Or g_graphtype = 34 Or g_graphtype = 47 Then
            graph_xvertical = 30
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
    End Sub
    '軸ラベル斜め45
    Private Sub MSV45_Click(sender As Object, e As EventArgs) Handles MSV45.Click
        If g_graphtype = 2 Or g_graphtype = 5 Or g_graphtype = 6 _
            Or g_graphtype = 7 Or g_graphtype = 17 Or g_graphtype = 21 _
            Or g_graphtype = 26 Or g_graphtype = 34 Or g_graphtype = 47 Then
            graph_xvertical = 45
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
    End Sub
    '軸ラベル斜め90
    Private Sub MSV90_Click(sender As Object, e As EventArgs) Handles MSV90.Click
        If g_graphtype = 2 Or g_graphtype = 5 Or g_graphtype = 6 _
            Or g_graphtype = 7 Or g_graphtype = 17 Or g_graphtype = 21 _
            Or g_graphtype = 26 Or g_graphtype = 34 Or g_graphtype = 47 Then
            graph_xvertical = 90
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
            Exit Sub
        End If
    End Sub
    '文字列変更
    Private Sub changevarstr(no As Integer)
        Dim cubex, cubey, tx, ty As Single, i, nl As Integer, st As String

        ' The text box has a fixed size. Its top-left corner is placed at the item's box corner,
        ' which is the centre in pixels minus half of width and height. The stored "&" joins are
        ' turned back into CRLF for editing.
        changeno = no
        txtInput.Width = 120
        txtInput.Height = 60
        cubex = vdata(no).cx * xratio
        cubey = vdata(no).cy * yratio
        tx = vdata(no).width
        ty = vdata(no).height
        txtInput.Left = cubex - tx / 2
        txtInput.Top = cubey - ty / 2
        nl = Me.set_line(vdata(no).sname, "&")
        st = ""
        For i = 0 To nl - 1
            If i = 0 Then
                st = st & sfact(i)
            Else
                st = st & vbCrLf & sfact(i)
            End If
        Next
        txtInput.Enabled = 1
        txtInput.Visible = 1
        txtInput.Text = st
    End Sub

    ''' <summary>
    ''' This splits st on sdiv, case-insensitively, into sfact(0..n-1) and returns n. Empty pieces
    ''' are dropped. For example, "ab&amp;&amp;cd" with "&amp;" gives sfact(0)="ab" and
    ''' sfact(1)="cd" and returns 2. Each step keeps the Len(sl) - n - (ml-1) characters after the
    ''' delimiter. The loop stops at 99 pieces, and the tail may add one more, so at most 100
    ''' entries are written.
    ''' </summary>
    Private Function set_line(st As String, sdiv As String) As Integer

        Dim sl As String, ml, nl, n As Integer, l As String
        sl = st
        nl = 0
        ml = Len(sdiv)
        n = InStr(1, sl, sdiv, CompareMethod.Text)
        While n > 0 And nl < 99
            l = SLeft(sl, n - 1)
            If l <> "" Then
                sfact(nl) = l
                nl = nl + 1
            End If
            sl = SRight(sl, Len(sl) - n - (ml - 1))
            n = InStr(1, sl, sdiv, CompareMethod.Text)
        End While
        If sl <> "" And nl < 100 Then
            sfact(nl) = sl
            nl = nl + 1
        End If
        set_line = nl
        Exit Function

    End Function
    '下３つの点をそれぞれ結ぶ
    Private Sub MS_PConnect_Click(sender As Object, e As EventArgs) Handles MS_PConnect.Click
        If g_graphtype = 1 Then
            If graph_connect = 0 Then
                graph_connect = 1
            Else
                graph_connect = 0
            End If
            pctGraph.Refresh()
        Else
            MsgBox("このグラフには無効です。")
        End If
    End Sub

    ''' <summary>
    ''' This wraps each piece from the two-argument set_line so that no line measures more than
    ''' boxwidth - 10 at font size 9. Prefixes of length 3 to Len-1 are tried. The first one that is
    ''' too wide cuts the line one character earlier, and the rest is retried. For example, with
    ''' boxwidth 60 the limit is 50; if a 6-character prefix measures 52, the line keeps 5
    ''' characters and the next line starts at the 6th. Pieces of 3 or fewer characters are never
    ''' split. The result is capped at 100 lines and copied back into sfact. Any error returns -1.
    ''' </summary>
    Private Function set_line(st As String, sdiv As String, boxwidth As Double) As Integer
        'boxwidth内に文字列可能
        On Error GoTo LocalErr

        Dim i, l, maxl As Integer, s, s2 As String, sl(1000) As String
        Dim sw As Double, swok As Integer
        Dim nl As Integer
        nl = 0
        maxl = set_line(st, sdiv)
        'キャラクタースキップで幅の限界を見つける。
        For i = 0 To maxl - 1
            s = sfact(i)
            Do
                swok = 0
                For l = 3 To Len(s) - 1
                    s2 = SLeft(s, l)
                    sw = gtextwidth(s2, 9)
                    If sw > boxwidth - 10 Then
                        sl(nl) = SLeft(s, l - 1)
                        nl = nl + 1
                        swok = 1
                        s = SRight(s, Len(s) - l + 1)
                        Exit For
                    End If
                Next
                If swok = 0 Then
                    sl(nl) = s
                    nl = nl + 1
                    Exit Do
                End If
            Loop
        Next
        ' sl holds up to 1001 lines, but sfact only receives the first 100.
        If nl > 100 Then nl = 100
        For i = 0 To nl - 1
            sfact(i) = sl(i)
        Next
        Return nl

LocalErr:
        Return -1
    End Function
    'x変数名表示（少ない場合）
    Private Sub MS_Xrowname_Click(sender As Object, e As EventArgs) Handles MS_Xrowname.Click

        If g_graphtype = 47 Then
            If xrowname = 0 Then
                xrowname = 1
            Else
                xrowname = 0
            End If
            pctGraph.Refresh()
        End If

    End Sub

    Private Sub MCC_7_Click(sender As Object, e As EventArgs) Handles MCC_7.Click

        ' gr_addsize is the font size that mup gives newly added text labels. Existing labels keep
        ' their font.
        gr_addsize = 7
    End Sub

    Private Sub MCC_8_Click(sender As Object, e As EventArgs) Handles MCC_8.Click

        gr_addsize = 8
    End Sub

    Private Sub MCC_9_Click(sender As Object, e As EventArgs) Handles MCC_9.Click

        gr_addsize = 9
    End Sub

    Private Sub MCC_10_Click(sender As Object, e As EventArgs) Handles MCC_10.Click

        gr_addsize = 10
    End Sub

    Private Sub MCC_11_Click(sender As Object, e As EventArgs) Handles MCC_11.Click

        gr_addsize = 11
    End Sub

    Private Sub MCC_12_Click(sender As Object, e As EventArgs) Handles MCC_12.Click

        gr_addsize = 12
    End Sub

    Private Sub MCC_13_Click(sender As Object, e As EventArgs) Handles MCC_13.Click

        gr_addsize = 13
    End Sub

    Private Sub MCC_14_Click(sender As Object, e As EventArgs) Handles MCC_14.Click

        gr_addsize = 14
    End Sub
    '@記号の削除
    Private Sub M_E_DelAtmark_Click(sender As Object, e As EventArgs) Handles M_E_DelAtmark.Click

        On Error GoTo StopProc

        Dim i, j As Integer
        Dim st As String
        ' The message is set before the loops so that the error handler can show it. Only header
        ' cells are passed through delniko: row 0 from column 1, and column 0 from row 1. Cell
        ' (0,0) is left as is.
        g_message = "@番号の除去に問題があります。"
        '１行目または1列目
        For j = 0 To g_resgraphcol - 1
            st = g_resgraphdata(0, j + 1)
            g_resgraphdata(0, j + 1) = delniko(st)
        Next
        For i = 0 To g_resgraphrow - 1
            st = g_resgraphdata(i + 1, 0)
            g_resgraphdata(i + 1, 0) = delniko(st)
        Next
        pctGraph.Refresh()
        Exit Sub
StopProc:
        MsgBox(g_message, vbExclamation)
    End Sub
    'チェック座標変数
    Private Function chkvar(x As Integer, y As Integer) As Integer
        Dim i, no As Integer
        Dim xl, yl, tx, ty As Single
        no = -1
        ' The scan runs from the last item to the first, so when boxes overlap the most recently
        ' added item wins. The hit box is centred on cx,cy scaled to pixels, with width and height
        ' taken as pixels. It returns -1 when nothing is hit.
        For i = maxvar - 1 To 0 Step -1
            xl = vdata(i).cx * xratio
            yl = vdata(i).cy * yratio
            tx = vdata(i).width
            ty = vdata(i).height
            If x >= xl - tx / 2 And x <= xl + tx / 2 Then
                If y >= yl - ty / 2 And y <= yl + ty / 2 Then
                    no = i
                    Exit For
                End If
            End If
        Next
        chkvar = no
    End Function

    Private Sub M_C_Add_Click(sender As Object, e As EventArgs) Handles M_C_Add.Click

        ' These three menu items only set the mode that mup acts on: 1 adds text, 2 adds a point
        ' and 91 deletes. The click on the graph performs the action.
        geditmode = 1
        gselect = 1
        Me.Refresh()
    End Sub

    Private Sub MC_Point_Click(sender As Object, e As EventArgs) Handles MC_Point.Click

        geditmode = 1
        gselect = 2
        Me.Refresh()
    End Sub

    Private Sub M_C_Delete_Click(sender As Object, e As EventArgs) Handles M_C_Delete.Click

        geditmode = 1
        gselect = 91
        Me.Refresh()
    End Sub

    Private Sub mdown(x As Integer, y As Integer)

        On Error GoTo StopProc

        Dim cx, cy As Single
        Dim ssel As Integer

        'edit開始
        If seditmode >= 1 Then Exit Sub
        movemode = 0
        ssel = chkvar(x, y)
        If ssel >= 0 Then

            'vdataをドラッグ開始
            If gselect = 0 Or gselect = 1 Or gselect = 2 Then
                movemode = 1
                citem = ssel
                cx = vdata(ssel).cx * xratio
                cy = vdata(ssel).cy * yratio
                pdx = cx - x
                pdy = cy - y
            Else
                movemode = 0
            End If

        Else
            movemode = 0
        End If
        Exit Sub
StopProc:
    End Sub

    Private Sub mup(x As Integer, y As Integer)
        On Error GoTo StopProc

        Dim ssel As Integer


        'edit開始
        'check var
        If seditmode >= 1 Then Exit Sub
        If gselect = 0 Then
            If movemode >= 1 Then
                movemode = 0
            End If
        Else
            If gselect = 1 Then
                'add var
                If movemode = 0 And maxvar < 100 Then
                    vdata(maxvar).mode = gselect
                    vdata(maxvar).sname = "文字列"
                    vdata(maxvar).font = New System.Drawing.Font(font_name, gr_addsize, font_style)
                    vdata(maxvar).cno = 0
                    vdata(maxvar).width = gtextwidth(vdata(maxvar).sname, vdata(maxvar).font.Size) + dspace
                    vdata(maxvar).height = vdata(maxvar).font.Height + dspace
                    vdata(maxvar).cx = x / pctGraph.Width * 1000
                    vdata(maxvar).cy = y / pctGraph.Height * 1000
                    vdata(maxvar).value = "0"
                    maxvar = maxvar + 1
                Else
                    movemode = 0
                End If

            Else
                If gselect = 2 Then
                    ' New points are 8x8 pixels with colour index 4. Their font and sname are left
                    ' unset, because drawvar never reads them for mode 2.
                    If movemode = 0 And maxvar < 100 Then
                        vdata(maxvar).mode = gselect
                        vdata(maxvar).cno = 4
                        vdata(maxvar).width = 8
                        vdata(maxvar).height = 8
                        vdata(maxvar).cx = x / pctGraph.Width * 1000
                        vdata(maxvar).cy = y / pctGraph.Height * 1000
                        maxvar = maxvar + 1
                    Else
                        movemode = 0
                    End If
                Else
                    If gselect = 91 Then
                        'select var delete
                        ssel = chkvar(x, y)
                        If ssel >= 0 Then
                            delvar(ssel)
                        End If
                    End If
                End If
            End If
        End If
        ' movemode is cleared after every release, which ends any drag begun in mdown.
        movemode = 0
        Me.Refresh()
        Exit Sub
StopProc:
    End Sub
    '           vdataの削除
    Private Sub delvar(no As Integer)

        Dim i As Integer
        ' Later items shift down one slot. The old last slot keeps a stale copy, but it lies at or
        ' beyond the new maxvar, so it is never read.
        For i = no To maxvar - 2
            vdata(i) = vdata(i + 1)
        Next
        maxvar = maxvar - 1
    End Sub
    Private Sub delvar2(no As Integer)
        'no=0では動作しない
        On Error GoTo StopProc

        Dim i As Integer
        ' Index 0 is never removed by this variant. Any error ends the removal silently, possibly
        ' before maxvar is decremented.
        If no = 0 Then Exit Sub
        For i = no To maxvar - 2
            vdata(i) = vdata(i + 1)
        Next
        maxvar = maxvar - 1
StopProc:
    End Sub


    Private Sub M_C_Editend_Click(sender As Object, e As EventArgs) Handles M_C_Editend.Click

        geditmode = 0
        gselect = 0
        Me.Refresh()
    End Sub

    Private Sub mmove(x As Integer, y As Integer)
        Dim wkgx, wkgy As Single
        On Error GoTo StopProc


        If seditmode = 1 Then Exit Sub
        If movemode = 1 Then
            wkgx = x + pdx
            wkgy = y + pdy

            ' The pointer plus the saved offset gives the new centre in pixels. Dividing by the
            ' ratios converts it back into the 0–1000 space that vdata stores.
            vdata(citem).cx = wkgx / xratio
            vdata(citem).cy = wkgy / yratio
            Me.Refresh()
        End If
        Exit Sub
StopProc:

    End Sub
    '           vdataを描く
    Private Sub drawvar(no As Integer)
        On Error GoTo StopProc

        Dim i, nl As Integer
        Dim sarea As String, sw As Single
        Dim gx, gy, iwid, iht, boxwidth As Single
        sarea = vdata(no).sname

        If vdata(no).mode = 1 Then
            sw = gtextwidth(sarea, vdata(no).font.Size)
            mybrush.Color = System.Drawing.Color.White
            mypen.Color = g_color(vdata(no).cno)
            gx = vdata(no).cx
            gy = vdata(no).cy
            mygx = gx * xratio
            mygy = gy * yratio

            iwid = vdata(no).width
            iht = vdata(no).height
            If graph_strfill = 1 Then gimage.FillRectangle(mybrush, mygx - iwid / 2, mygy - iht / 2, iwid, iht)

            If vdata(no).sname = "" Then gimage.DrawRectangle(mypen, mygx - iwid / 2, mygy - iht / 2, iwid, iht)
            mysbrush.Color = g_color(vdata(no).cno)
            nl = set_line(vdata(no).sname, "&")
            boxwidth = nl * vdata(no).font.Height
            For i = 0 To nl - 1
                sarea = sfact(i)
                sw = gtextwidth(sarea, vdata(no).font.Size)
                gx = mygx - sw / 2
                gy = mygy - boxwidth / 2 + (i * vdata(no).font.Height)
                gimage.DrawString(sarea, vdata(no).font, mysbrush, gx, gy)
            Next

        ElseIf vdata(no).mode = 2 Then
            'vdata(no) : point
            mypen.Color = g_color(vdata(no).cno)
            iwid = vdata(no).width
            iht = vdata(no).height
            gx = vdata(no).cx
            gy = vdata(no).cy
            ' DrawEllipse takes the top-left corner, so half the size is subtracted from the
            ' scaled centre.
            mygx = gx * xratio - iwid / 2
            mygy = gy * yratio - iht / 2
            gimage.DrawEllipse(mypen, mygx, mygy, iwid, iht)
        End If
        ' The shared pen and brush are set back to black, so later drawing does not pick up this
        ' item's colour. A runtime error skips this reset.
        mypen.Color = System.Drawing.Color.Black
        mysbrush.Color = System.Drawing.Color.Black
        Exit Sub
StopProc:

    End Sub


    Private Sub M_S_Details_Click(sender As Object, e As EventArgs) Handles M_S_Details.Click
        g_frmGDetails = New frmGDetails
    End Sub
#End Region

End Class
