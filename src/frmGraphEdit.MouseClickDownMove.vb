' Loads the grid gr_data into the variable table vdata and the arrow table adata, and handles
' mouse work on pctGraph. That work covers opening the inline txtInput editor on a variable, arrow
' or arc label, toggling emphasis, dragging, resizing, rubber-band selection and adding arrows
' from one variable to a selection. A press (mdown) chooses the drag kind by setting movemode,
' citem and the grab offset pdx/pdy, and each following move (mmove) applies that choice. The
' shared state seditmode (0 idle, 1 to 3 while a variable, arrow or arc label is edited),
' vselect/selrect/selmode and the tool number gselect gate the handlers. While an edit is open,
' mdown, mmove and mdclick do nothing, and clicks only finish the edit through textkeydown.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math

Partial Public Class frmGraphEdit
    Inherits System.Windows.Forms.Form

    'ｰ=1:選択中
    'ｰ=1:選択状態の移動

    'データの出力
    Public Function set_pgdata() As Integer
        Dim vd As ArrowData
        Dim i As Integer, j As Integer, p As Integer
        Dim wst, st As String
        Dim work As Integer

        On Error GoTo ErrorHandler

        ' maxvar is set first because the per-row columns are addressed from it: column 0 is the
        ' name, maxvar+1 the mode, maxvar+2 the target vdata index, maxvar+3 to +6 left, top,
        ' width and height, and maxvar+7 the value.
        maxvar = gr_rownumber

        For i = 0 To gr_rownumber - 1
            ' Rows are placed by their stored index, not by row order, so a first row whose index
            ' column holds 4 fills vdata(4).
            With vdata(Val(gr_data(i + 1, maxvar + 2)))
                .sname = gr_data(i + 1, 0)
                .mode = Val(gr_data(i + 1, maxvar + 1))
                .left = Val(gr_data(i + 1, maxvar + 3))
                .top = Val(gr_data(i + 1, maxvar + 4))
                .width = Val(gr_data(i + 1, maxvar + 5))
                .height = Val(gr_data(i + 1, maxvar + 6))
                .value = gr_data(i + 1, maxvar + 7)
            End With
        Next i

        ' Columns 1 to gr_rownumber form a square matrix where each non-empty cell is one arrow
        ' coded as name;mode;index;start;dest;value. For example, 'a1;22;0;3;5;x' fills adata(0)
        ' with an arrow named a1, mode 22, from vdata(3) to vdata(5), value x.
        maxarrow = -1
        For i = 1 To gr_rownumber
            For j = 1 To gr_rownumber
                If gr_data(i, j) <> "" Then
                    st = gr_data(i, j)
                    ' Each step finds the next semicolon, takes the text before it as a field and
                    ' keeps the rest. After the fifth field, whatever remains, further semicolons
                    ' included, becomes the value.
                    p = InStr(1, st, ";", CompareMethod.Text)
                    vd.sname = SLeft(st, p - 1)
                    st = SRight(st, Len(st) - p)
                    p = InStr(1, st, ";", CompareMethod.Text)
                    vd.mode = Val(SLeft(st, p - 1))
                    st = SRight(st, Len(st) - p)
                    p = InStr(1, st, ";", CompareMethod.Text)
                    work = Val(SLeft(st, p - 1))
                    st = SRight(st, Len(st) - p)
                    p = InStr(1, st, ";", CompareMethod.Text)
                    vd.start = Val(SLeft(st, p - 1))
                    st = SRight(st, Len(st) - p)
                    p = InStr(1, st, ";", CompareMethod.Text)
                    vd.dest = Val(SLeft(st, p - 1))
                    st = SRight(st, Len(st) - p)
                    vd.value = st
                    ' The slot comes from the third field, so the cell's place in the matrix does
                    ' not decide which adata entry is filled.
                    With adata(work)
                        .sname = vd.sname
                        .mode = vd.mode
                        .start = vd.start
                        .dest = vd.dest
                        .value = vd.value
                    End With
                    If maxarrow < work Then
                        maxarrow = work
                    End If
                End If
            Next j
        Next i

        ' maxarrow becomes the highest arrow index plus one; with no arrow cells it is 0.
        maxarrow = maxarrow + 1

        ' A load resets the edit flag and the step counters fstep, cstep and lstep before
        ' set_sdata and the repaint.
        edited = 0
        fstep = 0
        cstep = 0
        lstep = 0
        edited = 0

        set_sdata()

        Me.Refresh()
        Return (0)
' Any runtime error while parsing or indexing lands here, sets g_message and returns 1 instead of
' 0. Entries copied before the error stay in vdata and adata.
ErrorHandler:
        g_message = "データの出力処理に問題があります。(set_pgdata)"
        Return (1)
    End Function

    '強調処理
    Private Sub memph(ByVal x As Integer, ByVal y As Integer)
        Dim ans As Integer

        ' While a label is being edited, a click only finishes that edit through textkeydown and
        ' toggles nothing.
        If seditmode >= 1 Then
            textkeydown()
            g_graphchange = 1
            Exit Sub
        End If
        g_graphchange = 1
        '選択の解除
        selmode = 0
        ' The selection is cleared and repainted before the hit test, so an emphasis click never
        ' leaves items selected.
        resetselect()
        Me.Refresh()

        '変数のクリックチェック
        ans = chkvar(x, y)
        ' Hit tests run in the order variable, arrow, arc, and the first hit ends the sub. (emph +
        ' 1) Mod 2 flips 0 to 1 and 1 to 0.
        If ans >= 0 Then
            citem = ans
            vdata(citem).emph = (vdata(citem).emph + 1) Mod 2
            Exit Sub
        End If
        'Arrowのクリックチェック
        ans = chkarrow(x, y)
        If ans >= 0 Then
            ' Arrows and arcs toggle only when arrowmode is positive. With arrowmode 0 a hit still
            ' ends the sub, so nothing beneath it is tried.
            If arrowmode > 0 Then
                citem = ans
                adata(citem).emph = (adata(citem).emph + 1) Mod 2
            End If
            Exit Sub
        End If
        'Arcのクリックのチェック
        ans = chkarc(x, y)
        If ans >= 0 Then
            If arrowmode > 0 Then
                citem = ans
                adata(citem).emph = (adata(citem).emph + 1) Mod 2
            End If
            Exit Sub
        End If
    End Sub
    '左クリック処理
    Private Sub mclick()
        ' A left click outside the emphasis tool commits any pending inline edit and marks the
        ' graph as changed.
        If seditmode >= 1 Then
            textkeydown()
        End If
        g_graphchange = 1
    End Sub
    Private Sub pctGraph_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseClick
        ' A right click opens the value editor (vedit = 1) only when no edit is open. Left clicks
        ' toggle emphasis when the tool gselect is 93.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            '　右クリック処理
            If seditmode = 0 Then
                vedit = 1
                mdclick(e.X, e.Y)
            End If
        Else
            '　左クリック処理
            If gselect = 93 Then
                memph(e.X, e.Y)
            Else
                mclick()
            End If
        End If
    End Sub

    'マウスダウン処理（パートメニューの各項目ごと）
    Private Sub mdclick(ByVal x As Integer, ByVal y As Integer)
        Dim i As Integer
        Dim maxv As Integer
        Dim ans As Integer

        ' Returns at once during an edit, so a second click cannot replace the open text box.
        If seditmode >= 1 Then
            Exit Sub
        End If
        '選択解除
        selmode = 0
        resetselect()
        Me.Refresh()

        ' maxv is the index of the first vdata entry whose mode is not 8, which assumes mode-8
        ' entries come first. For modes 8, 8, 3 it is 2. If entry 0 is not mode 8, or every entry
        ' is mode 8, maxv stays 0.
        maxv = 0
        For i = 0 To maxvar - 1
            If vdata(i).mode <> 8 Then
                maxv = i
                Exit For
            End If
        Next i


        '変数のクリックチェック
        ans = chkvar(x, y)

        ' A hit at or above maxv is an ordinary item. Hits below maxv and misses (-1) fall
        ' through, so an arrow or arc lying over a mode-8 box wins over the box.
        If ans >= maxv Then '変数

            ' Items of mode 7, 13 to 16, 110 and 111 are never opened for text editing.
            If vdata(ans).mode = 7 Or (vdata(ans).mode >= 13 And vdata(ans).mode <= 16) Or (vdata(ans).mode >= 110 And vdata(ans).mode <= 111) Then
                Exit Sub
            End If

            ' seditmode records what is being edited (1 variable, 2 arrow, 3 arc). mdown and mmove
            ' check it to block dragging while it is nonzero.
            citem = ans
            changevarstr(ans)
            txtInput.Focus()
            seditmode = 1

        Else 'Arrowのクリックチェック
            ans = chkarrow(x, y)
            If ans >= 0 Then
                If arrowmode > 0 Then
                    citem = ans
                    changearrowstr(ans)
                    txtInput.Focus()
                    seditmode = 2
                End If
            Else 'Arcのクリックチェック
                ans = chkarc(x, y)
                If ans >= 0 Then
                    If arrowmode > 0 Then
                        citem = ans
                        changearcstr(ans)
                        txtInput.Focus()
                        seditmode = 3
                    End If
                Else 'グループなどのクリックチェック
                    ' The second chkvar call catches the mode-8 entries below maxv. Unlike the
                    ' other branches, it does not move focus to txtInput.
                    ans = chkvar(x, y)
                    If ans >= 0 And ans < maxv Then
                        citem = ans
                        changevarstr(ans)
                        seditmode = 1
                    End If
                End If
            End If
        End If
    End Sub

    'ダブルクリック
    Private Sub pctGraph_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseDoubleClick
        Dim x, y As Integer

        x = e.X
        y = e.Y

        ' A left double-click edits the name (vedit = 0). A right double-click edits the value
        ' (vedit = 1), like the single right click.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            vedit = 0
            mdclick(x, y)
        ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then
            '　右クリック処理
            If seditmode = 0 Then
                vedit = 1
                mdclick(x, y)
            End If
        End If

    End Sub

    '入力文字列の行分割処理
    Private Function set_line(ByVal st As String, ByVal sdiv As String) As Integer
        Dim i, j, k, sn As Integer
        Dim ss As String

        ' Pieces go into the shared sfact array and the count is returned. Empty pieces from
        ' doubled or leading delimiters are dropped, so 'ab&&c' split on '&' gives 'ab' and 'c'
        ' and returns 2.
        ss = st
        k = 0
        sn = Len(sdiv)
        ' CompareMethod.Text makes the delimiter match case-insensitive.
        i = InStr(1, ss, sdiv, CompareMethod.Text)
        ' The loop stops after 99 stored pieces. The unsplit remainder, delimiters included, then
        ' becomes sfact(99), so at most 100 entries are written.
        Do While i > 0 And k < 99
            j = i - 1
            st = SLeft(ss, j)
            If st <> "" Then
                sfact(k) = st
                k = k + 1
            End If
            ' Drops the text up to the end of the found delimiter, all sn characters of it, and
            ' keeps what follows.
            ss = SRight(ss, Len(ss) - i - (sn - 1))
            i = InStr(1, ss, sdiv, CompareMethod.Text)
        Loop
        If ss <> "" And k < 100 Then
            sfact(k) = ss
            k = k + 1
        End If
        Return (k)
    End Function

    '入力文字列の行分割処理（ボックス内での折り返し追加）
    Private Function set_line(ByVal st As String, ByVal sdiv As String, ByVal boxwidth As Double) As Integer
        Dim i, j, k, sn As Integer
        Dim ss, wst As String
        Dim wrline(1000) As String
        Dim worknum As Integer

        On Error GoTo ErrorHandler

        ' Each delimiter piece is wrapped to fit boxwidth minus a 10-unit margin, measured with
        ' gtextwidth(…, 9). Wrapped lines gather in wrline and are then copied over sfact, which
        ' the first split also filled.
        worknum = 0
        sn = set_line(st, sdiv)
        For i = 0 To sn - 1
            ss = sfact(i)
            Do
                k = 0
                ' The cut is always made before the character that overflows, at j - 1 with j from
                ' 2, so every wrapped line keeps at least 1 character and the loop always
                ' advances. The full piece (j = Len) is measured too.
                For j = 2 To Len(ss)
                    wst = SLeft(ss, j)
                    ' With boxwidth 50 the limit is 40. If the first 6 characters measure 43 and
                    ' the first 5 measure 38, the line takes 5 characters and the rest is measured
                    ' again from its start.
                    If gtextwidth(wst, 9) > boxwidth - 10 Then
                        wrline(worknum) = SLeft(ss, j - 1)
                        worknum = worknum + 1
                        k = 1
                        ss = SRight(ss, Len(ss) - j + 1)
                        Exit For
                    End If
                Next j
                ' k = 0 means the whole remaining piece fits, so it becomes that piece's last
                ' line.
                If k = 0 Then
                    wrline(worknum) = ss
                    worknum = worknum + 1
                    Exit Do
                End If
            Loop
        Next i
        ' Only the first 100 wrapped lines are copied back and counted; a runtime error returns -1
        ' instead.
        If worknum > 100 Then worknum = 100

        For i = 0 To worknum - 1
            sfact(i) = wrline(i)
        Next i

        Return (worknum)
ErrorHandler:
        Return (-1)
    End Function

    '変数名の文字列を取り出す
    Private Sub changevarstr(ByVal no As Integer)
        Dim i, j, k As Integer
        Dim st As String

        schange = 0
        changeno = no
        If vdata(no).mode = 9 Then
            txtInput.Width = 90
            txtInput.Height = 20
        Else
            txtInput.Width = 120
            txtInput.Height = 60
        End If
        txtInput.Left = vdata(no).left
        txtInput.Top = vdata(no).top
        ' vedit picks the field: 0 the name, 1 the value. Each '&' becomes a line break in the
        ' box, so 'x&y' shows as two lines. Any other vedit leaves j at 0 and the box empty.
        If vedit = 0 Then
            j = set_line(vdata(no).sname, "&")
        ElseIf vedit = 1 Then
            j = set_line(vdata(no).value, "&")
        End If
        st = ""
        For i = 0 To j - 1
            If i = 0 Then
                st = st & sfact(i)
            Else
                st = st & (ControlChars.CrLf & sfact(i))
            End If
        Next i
        txtInput.Enabled = True
        txtInput.Visible = True
        txtInput.Text = st
    End Sub
    '矢線名を取り出す
    Private Sub changearrowstr(ByVal no As Integer)
        Dim sx, sy, x, y, xs, ys As Single
        Dim alpha As Double
        Dim pi As Double = 3.14159265358979
        Dim k As Integer
        Dim min As Single


        On Error GoTo ErrorHandler


        ' schange 1 marks an arrow or arc edit. The box is placed near the middle of the line
        ' between the centres of the start and dest boxes.
        schange = 1
        changeno = no
        txtInput.Width = 60
        txtInput.Height = 20
        '　始点と終点の座標
        sx = vdata(adata(no).start).left + vdata(adata(no).start).width / 2
        sy = vdata(adata(no).start).top + vdata(adata(no).start).height / 2
        x = vdata(adata(no).dest).left + vdata(adata(no).dest).width / 2
        y = vdata(adata(no).dest).top + vdata(adata(no).dest).height / 2
        '　傾き角の計算
        min = (y - sy) / (x - sx)
        If sx = x Then
            If sy < y Then
                k = 0
            Else
                k = 1
            End If
            alpha = pi / 2 + pi * k
        Else
            If sx < x Then
                k = 0
            Else
                k = 1
            End If
            alpha = Atan(min) + pi * k
        End If
        '　中心点の座標の計算
        xs = (sx + x) / 2
        ys = (sy + y) / 2
        '　文字列の座標の計算
        If min <= 0 Then
            x = xs + 2.0!
            y = ys + 2.0!
        Else
            x = xs + 2.0!
            y = ys - 14.0!
        End If

        txtInput.Left = x
        txtInput.Top = y
        ' arrowmode 1 shows the name for vedit 0 and the value for vedit 1, and arrowmode 2 swaps
        ' them. Any other arrowmode leaves the box's previous text.
        If arrowmode = 1 Then
            If vedit = 0 Then
                txtInput.Text = adata(no).sname
            Else
                txtInput.Text = adata(no).value
            End If
        ElseIf arrowmode = 2 Then
            If vedit = 0 Then
                txtInput.Text = adata(no).value
            Else
                txtInput.Text = adata(no).sname
            End If
        End If
        txtInput.Enabled = True
        txtInput.Visible = True
        Exit Sub
' Any runtime error, for example from an out-of-range start or dest, ends the sub without the box
' being shown.
ErrorHandler:
    End Sub
    'ARCの名称を小さなウィンドウに設定する
    Private Sub changearcstr(ByVal no As Integer)
        Dim x1, y1, x2, y2 As Single   '　始点、終点の座標
        Dim xm, ym As Single
        Dim r, theta As Single
        Dim pi As Single = 3.1415927!
        Dim dx, dy As Single

        On Error GoTo ErrorHandler

        schange = 1
        changeno = no
        txtInput.Width = 60
        txtInput.Height = 20
        x1 = vdata(adata(no).start).left + vdata(adata(no).start).width / 2
        y1 = vdata(adata(no).start).top + vdata(adata(no).start).height / 2
        x2 = vdata(adata(no).dest).left + vdata(adata(no).dest).width / 2
        y2 = vdata(adata(no).dest).top + vdata(adata(no).dest).height / 2
        ' The arc lies on a circle through both centres with a 120-degree chord. For chord length
        ' c the circle centre sits c/(2√3) off the chord midpoint, so the radius is c/√3; centres
        ' (0,0) and (100,0) give r of about 57.7.
        r = Pow((x1 - x2) ^ 2 + (y1 - y2) ^ 2, 0.5) / (3 ^ 0.5) '　円の半径 ((xの差の2乗+yの差の2乗)の平方根/√3)

        ' Modes 31 and 32 put the circle centre on one side of the chord and 33 and 34 on the
        ' mirror side. For (0,0) to (100,0), mode 31 gives about (50, 28.9) and mode 33 about (50,
        ' -28.9). Any other mode leaves xm, ym and theta at 0.
        If adata(no).mode = 31 Or adata(no).mode = 32 Then   '　開始点が中心の場合
            xm = (x1 + x2) / 2 - (y2 - y1) / 2 / (3 ^ 0.5)     '　円の中心点
            ym = (y1 + y2) / 2 + (x2 - x1) / 2 / (3 ^ 0.5)
            theta = get_theta(x1 - xm, y1 - ym)        '　開始点と中心点のなす角
            ' Adding π/3, half the 120-degree span, turns from the end point's angle around the
            ' centre to the arc's midpoint, where the label goes.
            theta = theta + pi / 3      '　弧の中心点の設定
        ElseIf adata(no).mode = 33 Or adata(no).mode = 34 Then   '　最終点が中心の場合
            xm = (x1 + x2) / 2 + (y2 - y1) / 2 / (3 ^ 0.5)     '　円の中心点
            ym = (y1 + y2) / 2 - (x2 - x1) / 2 / (3 ^ 0.5)
            theta = get_theta(x2 - xm, y2 - ym)        '　最終点と中心点のなす角
            theta = theta + pi / 3      '　弧の中心点の設定
        End If

        ' The box is pushed off the circle. It goes 2 right of the point on the right half, or
        ' left by the label's measured width plus 2. It goes 2 below on the lower half (Sin ≥ 0
        ' with y downward), otherwise 14 above.
        If Cos(theta) >= 0 Then
            dx = xm + r * Cos(theta) + 2
        Else
            dim wsize as single = gtextwidth(adata(no).sname, 9)
            dx = xm + r * Cos(theta) - wsize - 2
        End If
        If Sin(theta) >= 0 Then
            dy = ym + r * Sin(theta) + 2
        Else
            dy = ym + r * Sin(theta) - 14
        End If
        txtInput.Left = dx
        txtInput.Top = dy
        If arrowmode = 1 Then
            If vedit = 0 Then
                txtInput.Text = adata(no).sname
            Else
                txtInput.Text = adata(no).value
            End If
        ElseIf arrowmode = 2 Then
            If vedit = 0 Then
                txtInput.Text = adata(no).value
            Else
                txtInput.Text = adata(no).sname
            End If
        End If
        txtInput.Enabled = True
        txtInput.Visible = True
        Exit Sub
ErrorHandler:
    End Sub


    '********　マウス処理　****************
    '
    'マウスダウン
    Private Sub mdown(ByVal x As Integer, ByVal y As Integer)
        Dim i, j, k As Integer

        On Error GoTo ErrorHandler

        If seditmode >= 1 Then
            Exit Sub
        End If

        '変数移動
        dpointx = x
        dpointy = y
        ' Every press resets movemode, and 0 means following moves drag nothing. The press point
        ' anchors the rubber band, and pdx/pdy keep the grab offset from the item's top-left.
        movemode = 0

        'クリックされたものが変数だったら
        k = chkvar(x, y)
        ' A nonzero edge makes the press movemode 10 + edge, which mmove treats as resizing for 11
        ' to 14.
        If k >= 0 And edge = 0 Then
            'グループ化のための選択処理
            If gselect = 0 And vdata(k).mode = 8 And selmode <> 2 Then  'クリックされたものがグループだったら
                resetselect()
                For i = 0 To maxvar - 1
                    If vdata(i).left >= vdata(k).left - 5 And vdata(i).left + vdata(i).width <= vdata(k).left + vdata(k).width + 5 Then
                        If vdata(i).top >= vdata(k).top - 5 And vdata(i).top + vdata(i).height <= vdata(k).top + vdata(k).height + 5 Then
                            vselect(i) = 1
                        End If
                    End If
                Next i
                movemode = 2
                citem = k
                pdx = x - vdata(k).left
                pdy = y - vdata(k).top
            ElseIf gselect = 0 And (vdata(k).mode = 3 Or vdata(k).mode = 4) And selmode <> 2 Then   'クリックされたのが機能、機器の場合
                resetselect()
                j = 0
                For i = 0 To maxvar - 1
                    If vdata(i).left >= vdata(k).left - 5 And vdata(i).left + vdata(i).width <= vdata(k).left + vdata(k).width + 5 Then
                        If vdata(i).top >= vdata(k).top - 5 And vdata(i).top + vdata(i).height <= vdata(k).top + vdata(k).height + 5 Then
                            If vdata(i).mode = 7 Then
                                vselect(i) = 1
                                j = 1
                            End If
                        End If
                    End If
                Next i
                If j = 1 Then
                    vselect(k) = 1
                    movemode = 2
                Else
                    movemode = 1
                End If
                j = 0
                citem = k
                pdx = x - vdata(k).left
                pdy = y - vdata(k).top
            ElseIf gselect >= 0 And gselect <= 19 Or gselect = 41 Or gselect = 42 Or gselect = 89 Or gselect = 90 Then 'クリックされたのが変数だったら固定した選択か確認
                If vselect(k) = 0 Then
                    If mselmode = 0 Then
                        resetselect()
                        movemode = 1
                    Else
                        j = 0
                        For i = 0 To maxvar - 1
                            If vselect(i) = 1 Then
                                j = 1
                                Exit For
                            End If
                        Next i
                        If j = 0 Then
                            movemode = 1
                        Else
                            movemode = 0
                        End If
                    End If
                Else
                    movemode = 2
                End If
                citem = k
                pdx = x - vdata(k).left
                pdy = y - vdata(k).top
            ElseIf gselect = 45 Then  'Group化の選択処理
                resetselect()
                citem = k
            ElseIf gselect >= 21 And gselect <= 29 Then  '矢線のmode
                resetselect()
                adata(maxarrow).mode = gselect
                adata(maxarrow).start = k
            ElseIf gselect >= 31 And gselect <= 39 Then
                resetselect()
                adata(maxarrow).mode = gselect
                adata(maxarrow).start = k
            End If
        ElseIf k >= 0 And edge >= 1 Then
            movemode = 10 + edge
            resetselect()   'グループ化を解除
            citem = k
            pdx = x - vdata(k).left
            pdy = y - vdata(k).top
        Else
            ' A press on empty space with tool 0 starts a rubber-band selection (selmode 1)
            ' anchored at dpointx, dpointy.
            If gselect = 0 Then
                resetselect()
                Me.Refresh()
                selmode = 1
            End If
        End If
        Exit Sub
ErrorHandler:
    End Sub
    Private Sub pctGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseDown
        mdown(e.X, e.Y)
    End Sub
    '
    '
    'マウス移動処理
    Private Sub mmove(ByVal x As Integer, ByVal y As Integer)
        Dim ld, rd As Integer
        Dim i As Integer
        Dim mx, my As Integer
        Dim minx, miny, maxx, maxy As Integer
        Dim cl, ct As Integer
        Dim cx, cy As Integer
        Dim a, b As Integer
        Dim ax, ay, fx, fy As Single

        On Error GoTo ErrorHandler

        If seditmode >= 1 Then    '文字入力モード
            Exit Sub
        End If
        ' The item's top-left follows the pointer minus the grab offset, clamped inside pctGraph.
        ' With width 500, item width 100 and pdx 20, a pointer at 600 passes 419 and pins left at
        ' 399.
        If movemode = 1 Then    '単独の変数移動
            If x <= pdx Then
                vdata(citem).left = 0
            Else
                If x >= pctGraph.Width - vdata(citem).width + pdx - 1 Then
                    vdata(citem).left = pctGraph.Width - vdata(citem).width - 1
                Else
                    vdata(citem).left = x - pdx
                End If
            End If
            If y <= pdy Then
                vdata(citem).top = 0
            Else
                If y >= pctGraph.Height - vdata(citem).height + pdy - 1 Then
                    vdata(citem).top = pctGraph.Height - vdata(citem).height - 1
                Else
                    vdata(citem).top = y - pdy
                End If
            End If
            Me.Refresh()
        ElseIf movemode = 2 Then    '機能及び機器内の変数と機能及び機器の一括移動
            ' Group drag first finds the bounding box of the selected items. i, ld, rd and b hold
            ' the anchor citem's distances to its left, top, right and bottom edges.
            minx = 1000000
            miny = 1000000
            maxx = 0
            maxy = 0
            For a = 0 To maxvar - 1
                If vselect(a) = 1 Then
                    If vdata(a).left < minx Then
                        minx = vdata(a).left
                    End If
                    If vdata(a).top < miny Then
                        miny = vdata(a).top
                    End If
                    If vdata(a).left + vdata(a).width > maxx Then
                        maxx = vdata(a).left + vdata(a).width
                    End If
                    If vdata(a).top + vdata(a).height > maxy Then
                        maxy = vdata(a).top + vdata(a).height
                    End If
                End If
            Next a
            ' The anchor position is read once, before the loop moves the anchor too, and every
            ' item is placed by its offset cl, ct from that old position.
            cx = CInt(vdata(citem).left)
            cy = CInt(vdata(citem).top)
            i = cx - minx
            ld = cy - miny
            rd = maxx - cx
            b = maxy - cy
            For a = 0 To maxvar - 1
                If vselect(a) = 1 Then
                    cl = vdata(a).left - cx
                    ct = vdata(a).top - cy
                    ' Clamping uses the bounding box: at the left limit the anchor gets left = i,
                    ' putting the box's left edge at 0, and each item keeps its offset, so the
                    ' group never changes shape.
                    If x <= i + pdx Then
                        vdata(a).left = i + cl
                    Else
                        If x >= pctGraph.Width - rd + pdx - 1 Then
                            vdata(a).left = pctGraph.Width - rd + cl - 1
                        Else
                            vdata(a).left = x + cl - pdx
                        End If
                    End If
                    If y <= ld + pdy Then
                        vdata(a).top = ld + ct
                    Else
                        If y >= pctGraph.Height - b + pdy - 1 Then
                            vdata(a).top = pctGraph.Height - b + ct - 1
                        Else
                            vdata(a).top = y + ct - pdy
                        End If
                    End If
                End If
            Next a
            Me.Refresh()
        ElseIf movemode = 14 Then   '機能・機器のサイズ変更用
            ' Width and height follow the pointer but never drop below rectwidth and rectheight,
            ' and the far edge stops one unit inside pctGraph.
            If x - vdata(citem).left < rectwidth Then
                vdata(citem).width = rectwidth
            Else
                If x < pctGraph.Width Then
                    vdata(citem).width = x - vdata(citem).left
                Else
                    vdata(citem).width = pctGraph.Width - vdata(citem).left - 1
                End If
            End If
            If y - vdata(citem).top < rectheight Then
                vdata(citem).height = rectheight
            Else
                If y < pctGraph.Height Then
                    vdata(citem).height = y - vdata(citem).top
                Else
                    vdata(citem).height = pctGraph.Height - vdata(citem).top - 1
                End If
            End If
            Me.Refresh()
        ElseIf movemode = 11 Then   '変数のサイズ変更 左・上
            ' The right edge ax and bottom edge ay stay fixed while left and top move. Near the
            ' fixed edge, left or top is set to ax - rectwidth or ay - rectheight to hold the
            ' minimum size.
            ax = vdata(citem).left + vdata(citem).width
            If ax - x < rectwidth Then
                vdata(citem).left = ax - rectwidth
                vdata(citem).width = rectwidth
            Else
                If x >= 0 Then
                    vdata(citem).left = x
                    vdata(citem).width = ax - x
                Else
                    vdata(citem).left = 0
                    vdata(citem).width = ax
                End If
            End If
            ay = vdata(citem).top + vdata(citem).height
            If ay - y < rectheight Then
                vdata(citem).top = ay - rectheight
                vdata(citem).height = rectheight
            Else
                If y >= 0 Then
                    vdata(citem).top = y
                    vdata(citem).height = ay - y
                Else
                    vdata(citem).top = 0
                    vdata(citem).height = ay
                End If
            End If
            Me.Refresh()
        ElseIf movemode = 12 Then   '変数のサイズ変更  右・上
            ' Mode 12 joins the right-edge rule of 14 with the top-edge rule of 11. Mode 13 joins
            ' the left-edge rule of 11 with the bottom-edge rule of 14.
            If x - vdata(citem).left < rectwidth Then
                vdata(citem).width = rectwidth
            Else
                If x < pctGraph.Width Then
                    vdata(citem).width = x - vdata(citem).left
                Else
                    vdata(citem).width = pctGraph.Width - vdata(citem).left - 1
                End If
            End If
            ay = vdata(citem).top + vdata(citem).height
            If ay - y < rectheight Then
                vdata(citem).top = ay - rectheight
                vdata(citem).height = rectheight
            Else
                If y >= 0 Then
                    vdata(citem).top = y
                    vdata(citem).height = ay - y
                Else
                    vdata(citem).top = 0
                    vdata(citem).height = ay
                End If
            End If
            Me.Refresh()
        ElseIf movemode = 13 Then   '変数のサイズ変更  左・下
            ax = vdata(citem).left + vdata(citem).width
            If ax - x < rectwidth Then
                vdata(citem).left = ax - rectwidth
                vdata(citem).width = rectwidth
            Else
                If x >= 0 Then
                    vdata(citem).left = x
                    vdata(citem).width = ax - x
                Else
                    vdata(citem).left = 0
                    vdata(citem).width = ax
                End If
            End If
            If y - vdata(citem).top < rectheight Then
                vdata(citem).height = rectheight
            Else
                If y < pctGraph.Height Then
                    vdata(citem).height = y - vdata(citem).top
                Else
                    vdata(citem).height = pctGraph.Height - vdata(citem).top - 1
                End If
            End If
            Me.Refresh()
        ElseIf selmode = 1 Then
            If x >= dpointx Then
                selrect.left = dpointx
                selrect.width = x - dpointx
            Else
                selrect.left = x
                selrect.width = dpointx - x
            End If
            If y >= dpointy Then
                selrect.top = dpointy
                selrect.height = y - dpointy
            Else
                selrect.top = y
                selrect.height = dpointy - y
            End If
            Me.Refresh()
        End If
        Exit Sub
ErrorHandler:
    End Sub
    Private Sub pctGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseMove
        mmove(e.X, e.Y)
    End Sub

    '選択解除
    Private Sub resetselect()
        Dim i As Integer

        ' Clears every selection flag, empties the rubber-band rectangle and ends rubber-band
        ' mode.
        For i = 0 To maxvar - 1
            vselect(i) = 0
        Next i
        selrect.left = 0
        selrect.width = 0
        selrect.top = 0
        selrect.height = 0
        selmode = 0
    End Sub

    '選択処理
    Private Function chkselect() As Integer
        Dim i, sl, sw, sr, st, sh, sb As Integer
        Dim vl, vw, vr, vt, vh, vb As Integer
        Dim ans As Integer

        ' sw and sh are the rectangle's right and bottom edges and sr its top. Only items wholly
        ' inside are marked and flags already set stay set; the result counts items found inside,
        ' not the whole selection.
        sl = selrect.left
        sw = selrect.left + selrect.width
        sr = selrect.top
        sh = selrect.top + selrect.height
        ans = 0
        For i = 0 To maxvar - 1
            vl = vdata(i).left
            vw = vdata(i).left + vdata(i).width
            vt = vdata(i).top
            vh = vdata(i).top + vdata(i).height
            If sl <= vl And sw >= vw And sr <= vt And sh >= vh Then
                vselect(i) = 1
                ans = ans + 1
            End If
        Next i
        Return (ans)
    End Function

    '同一のStart、Destの矢線の番号を求める
    Private Function prevarrow(ByVal start As Integer, ByVal dest As Integer, ByVal ano As Integer) As Integer
        Dim i As Integer
        Dim ans As Integer

        ' Returns the first arrow with the same start and dest whatever its mode, or -1. A reverse
        ' arrow also matches depending on ano: for 21 to 29 when its mode is 21 to 29 or 31, for
        ' 31 always, and for 32 when its mode is 21, 23, 26 or 31.
        ans = -1
        For i = 0 To maxarrow - 1
            If adata(i).start = start And adata(i).dest = dest Then
                ans = i
                Exit For
            ElseIf adata(i).start = dest And adata(i).dest = start Then
                If ano >= 21 And ano <= 29 Then
                    If adata(i).mode >= 21 And adata(i).mode <= 29 Then
                        ans = i
                        Exit For
                    End If
                    If adata(i).mode = 31 Then
                        ans = i
                        Exit For
                    End If
                Else
                    If ano = 31 Then
                        ans = i
                        Exit For
                    End If
                    If ano = 32 Then
                        If adata(i).mode = 21 Or adata(i).mode = 23 Or adata(i).mode = 26 Or adata(i).mode = 31 Then
                            ans = i
                            Exit For
                        End If
                    End If
                End If
            End If
        Next i
        Return (ans)
    End Function

    '全ての矢線を設定（弧でつながっている場合は２個）
    Private Sub setallarrow(ByVal no As Integer)
        Dim i, j, k, s As Integer
        Dim sel As Integer
        Dim num As Integer
        ' warray has one flag per existing arrow. With maxarrow 0 it is empty and the deletion
        ' phase is skipped.
        Dim warray(maxarrow - 1) As Integer

        On Error GoTo ErrorHandler

        ' Nothing changes when the item under the cursor is itself selected.
        If vselect(no) = 1 Then
            Exit Sub
        End If

        num = 0
        sel = 0
        If maxarrow > 0 Then
            num = 0
            For i = 0 To maxvar - 1
                If vselect(i) = 1 Then
                    num = num + 1
                End If
            Next i
            ' Each arrow between no and any selected item, in either direction, is marked once in
            ' warray for deletion.
            For i = 0 To maxarrow - 1
                For s = 0 To maxvar - 1
                    If vselect(s) = 1 Then
                        'NO→sへの矢線の変更フェーズ
                        If adata(i).start = no And adata(i).dest = s Then
                            warray(i) = 1
                            sel = sel + 1
                            Exit For
                            's→NOの矢線の変更フェーズ
                        ElseIf adata(i).start = s And adata(i).dest = no Then
                            warray(i) = 1   '削除矢線の設定
                            sel = sel + 1
                            Exit For
                        End If
                    End If
                Next s
            Next i
            'カーソルのある変数に設定された同じ選択変数の矢線を削除する。
            For i = maxarrow - 1 To 0 Step -1
                ' Deletion runs from the highest index down. If delarrow moves later entries down
                ' to close the gap, the lower marked indices are still right when reached.
                If warray(i) = 1 Then
                    delarrow(i)
                End If
            Next i
        End If

        'カーソルのある変数から選択されたすべての変数への矢線を設定する。
        For i = 0 To maxvar - 1
            ' A new mode-22 arrow from no to each selected item is appended at maxarrow, with a
            ' name from newname and value "0". Existing links between them were removed above, so
            ' none is duplicated.
            If vselect(i) = 1 And no <> i Then
                adata(maxarrow).mode = 22
                adata(maxarrow).sname = newname("a")
                adata(maxarrow).start = no
                adata(maxarrow).dest = i
                adata(maxarrow).value = "0"
                maxarrow = maxarrow + 1
            End If
        Next i
        Exit Sub
ErrorHandler:
    End Sub

End Class
