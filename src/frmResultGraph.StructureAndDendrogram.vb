' Draws two result graphs onto the shared drawing surface gimage, scaled by xratio and yratio from
' a layout measured in logical units of roughly 0 to 900: a structure diagram of variables linked
' by a parent-child matrix, and a dendrogram built from a table of cluster merges. disp_structure
' copies g_resgraphdata into the form-level matrix hmat. It then calls hierarchy to give each
' variable a column level in hvar and set_hnumber to give it a row number in repno, and only then
' lays out and draws names and connecting lines. hierarchy and set_hnumber recurse over hmat and
' rely on varnumber, hvar, repno and repmax being prepared by disp_structure first. disp_dendro
' works on its own, ordering leaves from the merge table and asking Stat.stat_scale for the height
' axis, and every function returns 0 on success and 1 on failure with a message in g_message.
Option Compare Text

Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form

    '
    '
    '
    ' デンドログラムの表示に必要

    Private Function disp_structure() As Integer
        '
        ' 目的　：構造図の描画
        ' 返値　：=0 (正常終了), =1 (エラー)
        '
        Dim cc, ii, jj, loop1 As Integer
        Dim x0 As Double
        Dim xname() As String
        Dim nindex As Integer
        Dim rep(,) As Integer
        Dim hwidth() As Double
        Dim www_max As Integer
        Dim wdiv As Double
        Dim xof() As Double
        Dim yof() As Double
        Dim y_about As Double
        On Error GoTo ErrorHandler
        '
        g_message = "構造表示に問題があります。(disp_structure)"
        '
        ReDim hmat(g_resgraphcol, g_resgraphcol)
        '
        ' 変数名称をxname()に入れる
        ReDim xname(g_resgraphcol)
        ' Row 1, column 0 holds the name of variable 0, while row 0, columns 1 to g_resgraphcol,
        ' hold the other names, so xname uses the same indices as hmat's rows and columns.
        xname(0) = CType(g_resgraphdata(1, 0), String)
        For ii = 1 To g_resgraphcol
            xname(ii) = CType(g_resgraphdata(0, ii), String)
        Next ii
        '
        'matの定義
        For ii = 0 To g_resgraphcol
            For jj = 0 To g_resgraphcol
                ' Clearing the whole matrix matters because column 0 and any rows past
                ' g_resgraphrow are never filled below and must read as no link.
                hmat(ii, jj) = 0
            Next jj
        Next ii
        '
        'データをmatに移す
        For ii = 0 To g_resgraphrow - 1
            For jj = 1 To g_resgraphcol
                ' Data row ii + 1 fills matrix row ii and blank cells stay 0; hmat(i, j) = 1 makes
                ' j a child of i for the walks and lines below.
                If CType(g_resgraphdata(ii + 1, jj), String) <> "" Then
                    hmat(ii, jj) = CType(g_resgraphdata(ii + 1, jj), Integer)
                End If
            Next jj
        Next ii
        '
        ' 変数の総数設定
        varnumber = g_resgraphcol + 1
        '
        '最上位にある変数の検索
        For ii = 0 To varnumber - 1
            ' The root is the first variable whose column has no nonzero entry, that is no parent;
            ' because column 0 is never filled, variable 0 always passes this test and becomes
            ' nindex.
            jj = 0
            For loop1 = 0 To varnumber - 1
                If hmat(loop1, ii) <> 0 Then
                    jj = 1
                    Exit For
                End If
            Next loop1
            If jj = 0 Then
                nindex = ii
                Exit For
            End If
        Next ii
        ' 段数の検索,変数の階層の設定
        ReDim hvar(varnumber - 1)
        ' hvar must start at 0 because hierarchy only ever raises a level, keeping the larger of
        ' two.
        For ii = 0 To varnumber - 1
            hvar(ii) = 0
        Next ii
        ' 変数の階層を探し設定
        jj = hierarchy(nindex, 0)
        ' hierarchy returns 1 once nesting passes 20 levels, which is also where a cycle in hmat
        ' ends up.
        If jj = 1 Then GoTo ErrorHandler 'エラーがあった場合
        '
        'hmatをもとに階層変数番号をつける
        '
        '一番下の階層にある変数の数を求める
        Dim kaisou As Integer
        Dim varnumber_hier As Integer
        Dim varnumber_1() As Integer
        ' kaisou becomes the deepest level and varnumber_1(level) the number of variables on it;
        ' e.g. root 0 with children 1 and 2, and 3 under 2, gives hvar 0,1,1,2, kaisou 2 and
        ' counts 1,2,1.
        kaisou = 0
        For ii = 0 To varnumber - 1
            If kaisou < hvar(ii) Then
                kaisou = hvar(ii)
            End If
        Next ii
        ReDim varnumber_1(kaisou)
        For ii = 0 To kaisou
            varnumber_1(ii) = 0
        Next ii
        '各階層の変数の総数を求める
        For ii = 0 To varnumber - 1
            varnumber_1(hvar(ii)) = varnumber_1(hvar(ii)) + 1
        Next ii
        varnumber_hier = varnumber_1(kaisou)
        '
        ReDim rep(kaisou, 20)
        ' rep(level, k) lists each level's variables in index order; its second dimension has room
        ' for 21, and a level with more raises an error that lands in ErrorHandler.
        For ii = 0 To kaisou
            jj = 0
            For loop1 = 0 To varnumber - 1
                If hvar(loop1) = ii Then
                    rep(ii, jj) = loop1
                    jj = jj + 1
                End If
            Next loop1
        Next ii
        '
        '順番番号を初期化
        ReDim repno(varnumber - 1)
        ' -1 marks a variable with no row yet; set_hnumber only places variables still at -1.
        For ii = 0 To varnumber - 1
            repno(ii) = -1
        Next ii
        '
        '
        For ii = 0 To varnumber_1(kaisou) - 1
            ' Deepest-level variables get rows 0, 1, 2... in index order before set_hnumber runs,
            ' so the recursion leaves them where they are.
            repno(rep(kaisou, ii)) = ii
        Next ii
        '
        repmax = 0
        ' repmax restarts at 0 because set_hnumber raises it as it hands out rows down from the
        ' root.
        jj = set_hnumber(nindex, 0)
        If jj = 1 Then GoTo ErrorHandler 'エラーがあった場合
        ' 文字列幅を求める
        ReDim hwidth(kaisou)
        ' hwidth(level) is the widest name on that level in pixels; it sets where connecting lines
        ' start to the right of the names.
        For ii = 0 To kaisou
            hwidth(ii) = 0
            For jj = 0 To varnumber_1(ii) - 1
                wdiv = gtextwidth(CType(xname(rep(ii, jj)), String), myfont.Size)
                If wdiv > hwidth(ii) Then
                    hwidth(ii) = wdiv
                End If
            Next jj
        Next ii
        '
        ' 表示面の大きさに対する変数文字の幅の割合
        x0 = 900 - (hwidth(kaisou) / xratio)
        ' 変数名を表示する x,y 座標を得る
        ReDim xof(varnumber - 1)
        ReDim yof(varnumber - 1)
        ' 1. 最大の番号をみつける
        www_max = 0
        ' Rows are spread so row 0 sits at y 50 and the largest row www_max at y 900, i.e. 50 +
        ' 850 * repno / www_max; e.g. www_max 4 and repmax 2 give y_about 637.5, so row 2 lands at
        ' 50 + 212.5 * 2 = 475.
        For cc = 0 To varnumber - 1
            If www_max < repno(cc) Then
                www_max = CInt(repno(cc))
            End If
        Next cc
        'y座標範囲850内に全ての変数文字数が含まれる
        y_about = (850 * (repmax + 1)) / www_max
        For cc = 0 To varnumber - 1
            yof(cc) = 50 + (y_about / (repmax + 1) * repno(cc))
        Next cc
        'x座標範囲850内に全ての変数文字数が含まれる
        For ii = 0 To kaisou
            For jj = 0 To varnumber_1(ii) - 1
                ' Each level is a column at x = 50 + level * x0 / kaisou, where x0 is 900 minus
                ' the widest deepest-level name in logical units, so the last column's names end
                ' near the right edge; e.g. x0 800 and kaisou 2 give 50, 450 and 850.
                xof(rep(ii, jj)) = 50 + (((x0) / kaisou) * CDbl(ii))
            Next jj
        Next ii
        '
        Dim ymargin, gmargin As Double
        '
        ymargin = myfont.Height / 2
        '
        mypen.Color = g_color(SLATECOLOR.cLine) 'ペン色を罫線用に設定
        ' 直線の描画
        For ii = 0 To kaisou 'マトリックス内にある全ての値をもとに直線[か 折れ線]を描く
            ' Each parent-child line runs from 20 units right of the parent plus the widest name
            ' of the parent's level (pixels added after scaling) to 20 units left of the child;
            ' half the font height lowers both ends to mid-text.
            gmargin = hwidth(ii)
            For jj = 0 To varnumber_1(ii) - 1
                For loop1 = 0 To varnumber - 1
                    If hmat(rep(ii, jj), loop1) = 1 Then
                        mygx1 = (xof(rep(ii, jj)) + 20) * xratio + gmargin
                        mygy1 = yof(rep(ii, jj)) * yratio + ymargin
                        mygx2 = (xof(loop1) - 20) * xratio
                        mygy2 = yof(loop1) * yratio + ymargin
                        '
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    End If
                Next loop1
            Next jj
        Next ii
        ' 文字の出力
        For cc = 0 To varnumber - 1
            ' Each name first gets a shadow box starting 5 units up and left of its position and
            ' 10 units larger than the text, then the name is drawn on top in the letter colour.
            gmargin = gtextwidth(xname(cc), myfont.Size)
            ymargin = myfont.Height
            mybrush.Color = g_color(SLATECOLOR.cShadow) '塗りつぶす色を影用に設定
            mygx = (xof(cc) - 5) * xratio
            mygy = (yof(cc) - 5) * yratio
            mygw = 10 * xratio + gmargin
            mygh = 10 * yratio + ymargin
            gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
            mybrush.Color = g_color(SLATECOLOR.cLetter) '塗りつぶす色を文字用に設定
            mygx = xof(cc) * xratio
            mygy = yof(cc) * yratio
            gimage.DrawString(xname(cc), myfont, mybrush, mygx, mygy)
        Next cc
        '
        Exit Function
        '
        '
ErrorHandler:
        g_message = "構造図の描画に問題があります。(disp_structure)"
        disp_structure = 1
    End Function

    ''' <summary>
    ''' Depth-first walk from ob along links equal to 1, giving each child hier + 1; a child reached
    ''' by several paths keeps the larger level, so hvar ends as the longest path length from the
    ''' start.
    ''' </summary>
    Private Function hierarchy(ByRef ob As Integer, ByRef hier As Integer) As Integer
        '
        ' 目的　：ある直線で結ばれているobの下位の変数群に階層を設定する
        ' 返値　：=0 (正常終了),=1 (エラー)
        '
        Dim loop1, ii As Integer
        On Error GoTo ErrorHandler
        '
        If hier <= 20 Then
            ' 直線でつながっているものを探し枝分かれを調べる
            For ii = 0 To varnumber - 1
                ' The child's subtree is walked before the child's own level is checked, and an
                ' existing larger level from another path is kept by jumping past the assignment.
                If hmat(ob, ii) = 1 Then
                    loop1 = hierarchy(ii, hier + 1)
                    If loop1 = 1 Then GoTo ErrorHandler 'エラーがあった場合
                    If hvar(ii) > hier + 1 Then GoTo label1
                    hvar(ii) = hier + 1
label1:
                End If
            Next ii
        Else
            ' More than 20 nested levels count as an error, so a cycle in hmat stops here instead
            ' of recursing without end.
            GoTo ErrorHandler
        End If
        '
        hierarchy = 0
        Exit Function
        '
ErrorHandler:
        g_message = "階層の設定に問題があります。(hierarchy)"
        hierarchy = 1
    End Function

    ''' <summary>
    ''' Gives ob a row in repno, then places its children depth first; an already placed variable
    ''' returns 0 at once. rep = 0 means the current row repmax, keeping a first child level with
    ''' its parent, while a positive rep is used as given and raises repmax if larger.
    ''' </summary>
    Private Function set_hnumber(ByRef ob As Integer, ByRef rep As Integer) As Integer
        '
        ' 目的　：同一階層の要素の配置
        ' 返値　：=0 (正常終了),=1 (エラー)
        '
        Dim ii, jj, loop1 As Integer
        Dim nu() As Integer
        Dim num As Integer
        Dim obst() As String
        Dim l1, l2A As Integer
        Dim jj1 As Integer
        Dim nrep As Integer
        On Error GoTo ErrorHandler
        '
        If repno(ob) < 0 Then
            If rep = 0 Then
                repno(ob) = repmax
            Else
                repno(ob) = rep
                If rep > repmax Then
                    repmax = rep
                End If
            End If
        Else
            Exit Function
        End If
        'obの下位数の検索
        num = 0
        ' num counts ob's children; with none there is nothing more to place.
        For ii = 0 To varnumber - 1
            If hmat(ob, ii) = 1 Then num = num + 1
        Next ii
        '下位がない場合は終了
        If num = 0 Then
            set_hnumber = 0
            Exit Function
        End If
        '下位の変数番号を求める
        ReDim nu(num - 1)
        jj = 0
        For ii = 0 To varnumber - 1
            If hmat(ob, ii) = 1 Then
                nu(jj) = ii
                jj = jj + 1
            End If
        Next ii

        ' 同一階層の変数をアルファベット順にする
        ' step 1. それぞれの階層の変数番号に下位の変数を繋げる
        ReDim obst(varnumber - 1)
        ' obst(v) joins v's children as two-digit indices, e.g. children 3 and 12 give 0312, so
        ' equal strings mean equal child sets and a childless variable gets an empty string; it is
        ' rebuilt for all variables on every call.
        For l1 = 0 To varnumber - 1
            obst(l1) = ""
            For l2A = 0 To varnumber - 1
                If hmat(l1, l2A) = 1 Then
                    obst(l1) = obst(l1) & Format(l2A, "00")
                End If
            Next l2A
        Next l1
        ' step 2. 比較
        For l1 = 0 To num - 1
            For l2A = l1 + 1 To num - 1
                ' Children are ordered so their obst strings descend and childless ones come last;
                ' e.g. 05, empty and 0307 end as 05, 0307, empty.
                If obst(nu(l1)) < obst(nu(l2A)) Then
                    jj1 = nu(l1)
                    nu(l1) = nu(l2A)
                    nu(l2A) = jj1
                End If
            Next l2A
        Next l1
        ' step 3. 各変数にrep値を新たに設定していく
        nrep = repmax
        ' The first child shares the parent's row. A later child with the same children as the
        ' previous sibling takes one past that sibling's number, otherwise it goes just below
        ' repmax, which already counts rows used by earlier siblings' subtrees; e.g. two childless
        ' children of a row-0 parent get rows 0 and 1.
        loop1 = set_hnumber(nu(0), 0)
        If loop1 = 1 Then GoTo ErrorHandler 'エラーがあった場合
        For ii = 1 To num - 1
            If obst(nu(ii)) = obst(nu(ii - 1)) Then
                nrep = nrep + 1
                loop1 = set_hnumber(nu(ii), nrep)
            Else
                nrep = repmax + 1
                loop1 = set_hnumber(nu(ii), nrep)
            End If
            If loop1 = 1 Then GoTo ErrorHandler 'エラーがあった場合
        Next ii
        '
        set_hnumber = 0
        Exit Function
        '
ErrorHandler:
        g_message = "階層要素の配置に問題があります。(set_hnumber)"
        set_hnumber = 1
    End Function

    ''' <summary>
    ''' Merge rows 1 to num2 - 1 of g_resgraphdata hold two cluster indices in columns 1 and 2 and a
    ''' height in column 3, and rows 1 to num2 hold leaf labels in column 0; a merged cluster keeps
    ''' the column 1 index.
    ''' </summary>
    Private Function disp_dendro() As Integer
        '
        ' 目的　：デンドログラムの表示
        ' 返値　：=0 (正常終了), =1 (エラー)
        '
        Dim loop1, loop2, ii, ic, ix, jj As Integer
        Dim x, ypos, y0max As Double
        Dim xstep, y As Double
        Dim xof() As Double
        Dim yof() As Double
        Dim vmedian, vmedianmin As Double
        Dim dgymax, dgymin As Double
        Dim num2 As Double
        Dim sf_local As New System.Drawing.StringFormat
        On Error GoTo ErrorHandler
        '
        num2 = g_resgraphrow  'デンドログラムのデータ行数
        '
        Dim dxmin As Single = 80 '報告時の位置に合わせている
        Dim dxmax As Single = 900
        Dim ymin As Single = 110
        Dim ymax As Single = 860
        Dim x0w, x0l, y0, y0l As Single
        '
        x0w = 5000 / Me.pctGraph.Width
        x0l = 10000 / Me.pctGraph.Width
        y0 = 3500 / Me.pctGraph.Height
        y0l = 7000 / Me.pctGraph.Height
        '
        ' 表示順位の決定
        Dim sun(0 To num2 - 1) As Integer
        ' Leaf order starts from the last merge's two clusters, then walks merges backwards,
        ' inserting each column 2 cluster right after its column 1 cluster; e.g. merges (0,2),
        ' (1,3), (0,1) give [0,1], then [0,1,3], then [0,2,1,3].
        sun(0) = g_resgraphdata(num2 - 1, 1)
        sun(1) = g_resgraphdata(num2 - 1, 2)
        jj = 2
        '
        For loop2 = num2 - 3 To 0 Step -1
            For ii = 0 To jj - 1 '現在の表示順位の数だけ
                If g_resgraphdata(loop2 + 1, 1) = sun(ii) Then 'すでにある最も古い数があれば
                    For ic = jj - 1 To ii + 1 Step -1  'いままでにあるものの順位を下げる
                        sun(ic + 1) = sun(ic)
                    Next
                    sun(ii + 1) = CType(g_resgraphdata(loop2 + 1, 2), Integer) '新しい数を加える
                    jj = jj + 1
                    Exit For
                End If
            Next
        Next loop2
        ' Xの配置
        ReDim xof(num2 - 1), yof(num2 - 1)
        ' Leaves are spaced evenly from 110 to 860 in that order, xstep = 750 / (num2 - 1), e.g.
        ' 250 for four leaves; each starts on the baseline, 900 for flat labels and 800 when
        ' labels are turned, leaving room below.
        xstep = (ymax - ymin) / (num2 - 1)
        For loop1 = 0 To num2 - 1
            If graph_xvertical = 0 Then
                yof(loop1) = 900
            Else
                yof(loop1) = 800
            End If
            xof(sun(loop1)) = ymin + (xstep * loop1)
        Next
        '
        Dim dgmax As Double = g_resgraphdata(1, 3)
        ' dgmax collects the largest merge height. dgymin starts at 0 and only
        ' drops below 0 for a negative height.
        For loop1 = 2 To num2 - 1
            If dgmax < g_resgraphdata(loop1, 3) Then
                dgmax = g_resgraphdata(loop1, 3)
            End If
            If dgymin > g_resgraphdata(loop1, 3) Then
                dgymin = g_resgraphdata(loop1, 3)
            End If
        Next
        '
        If dendroymin <> 0 Then
            ' A nonzero dendroymin replaces the scale's lower end and acts as a cutoff below; 0
            ' means no cutoff anywhere in this function.
            dgymin = dendroymin
        End If
        '
        ic = Stat.stat_scale(dgymin, dgmax)
        ' stat_scale returns 1 on failure; its results are read from gs_div as the tick step and
        ' gs_init as the first tick value.
        If ic = 1 Then GoTo ErrorHandler
        '
        vmedian = Stat.gs_div
        vmedianmin = Stat.gs_init
        '
        ix = 0
        y = vmedianmin
        ' Steps from gs_init by gs_div until a tick reaches dgmax + g_err0; ix is the tick count
        ' and y the axis top. Example: gs_init 0, gs_div 0.5, dgmax 1.2 and g_err0 below 0.3 give
        ' ticks 0.5, 1.0 and 1.5, so ix is 3 and dgymax is 1.5.
        Do While (dgmax - y + Mutil.g_err0) > 0
            y = y + vmedian
            ix = ix + 1
        Loop
        dgymax = y
        '
        ' y軸の移動量
        Dim y_idou As Double
        '
        If Math.Abs(dendroymin - vmedianmin) > 0.0001 Then
            ' y_idou shifts plotted heights so dendroymin, not gs_init, lands on the baseline;
            ' gaps under 0.0001 count as none.
            y_idou = dendroymin - vmedianmin
        Else
            y_idou = 0
        End If
        '
        mybrush.Color = g_color(SLATECOLOR.cLetter) '塗りつぶし色の指定

        mypen.Width = 1
        mypen.Color = g_color(SLATECOLOR.cLetter)
        If graph_xvertical = 0 Then
            y0max = 900
        Else
            y0max = 800
        End If
        ' Baseline from x 80 to 900 at the leaves' height, then a short tick below each leaf slot
        ' with its label.
        mygx1 = dxmin * xratio
        mygy1 = y0max * yratio
        mygx2 = dxmax * xratio
        mygy2 = y0max * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        For loop1 = 0 To num2 - 1
            x = ymin + (xstep * loop1)
            mygx1 = x * xratio
            mygy1 = y0max * yratio
            mygx2 = x * xratio
            mygy2 = (y0max + y0) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            '
            If graph_xvertical = 0 Then
                ' Labels by graph_xvertical: 0 centres flat text under the tick, below 90 turns it
                ' by that angle about the label point, 90 to below 91 turns it 90 degrees and
                ' shifts half a font height, higher uses vertical text; ResetTransform keeps later
                ' drawing unturned.
                mygx = (x * xratio) - (gtextwidth(CType(g_resgraphdata(sun(loop1) + 1, 0), String), Me.myfont.Size) / 2)
                mygy = (y0max + y0l) * yratio
                gimage.DrawString(CType(g_resgraphdata(sun(loop1) + 1, 0), String), Me.myfont, mybrush, mygx, mygy)
            ElseIf graph_xvertical < 90 Then
                mygx = x * xratio
                mygy = (y0max + y0l) * yratio
                gimage.TranslateTransform(mygx, mygy)
                gimage.RotateTransform(CType(graph_xvertical, Single))
                gimage.DrawString(CType(g_resgraphdata(sun(loop1) + 1, 0), String), Me.myfont, Me.mysbrush, 0, 0)
                gimage.ResetTransform()
            ElseIf graph_xvertical < 91 Then
                mygx = (x * xratio) + (Me.myfont.Height / 2)
                mygy = (y0max + y0l) * yratio
                gimage.TranslateTransform(mygx, mygy)
                gimage.RotateTransform(90)
                gimage.DrawString(CType(g_resgraphdata(sun(loop1) + 1, 0), String), Me.myfont, Me.mysbrush, 0, 0)
                gimage.ResetTransform()
            Else
                sf_local.FormatFlags = Drawing.StringFormatFlags.DirectionVertical
                mygx = (x * xratio) - (Me.myfont.Height / 2)
                mygy = (y0max + y0l) * yratio
                gimage.DrawString(CType(g_resgraphdata(sun(loop1) + 1, 0), String), Me.myfont, Me.mybrush, mygx, mygy, sf_local)
            End If
            '
        Next
        ' 左端の軸の表示
        mygx1 = dxmin * xratio
        mygy1 = y0max * yratio
        mygx2 = dxmin * xratio
        mygy2 = 100 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ' Y軸目盛の値の位置設定
        Dim w_str1 As String
        ' repdecimal's result, taken from the tick step, is used as the Format pattern for tick
        ' labels.
        w_str1 = Mutil.repdecimal(vmedian)
        '
        For loop1 = 1 To ix
            ' Each tick maps through ypos = y0max - (y - vmedianmin - y_idou) / (dgymax -
            ' vmedianmin) * (y0max - 100); e.g. first tick 0, top 1.5 and baseline 900 put y 0.75
            ' at 900 - 0.5 * 800 = 500.
            y = vmedianmin + (vmedian * loop1)
            '
            ypos = y0max - ((y - vmedianmin - y_idou) / (dgymax - vmedianmin)) * (y0max - 100)
            x = dxmin
            mygx1 = (x - x0w) * xratio
            mygy1 = ypos * yratio
            mygx2 = x * xratio
            mygy2 = ypos * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            ' Tick labels are right-aligned x0l units left of the axis and centred vertically on
            ' their tick.
            mygx = ((dxmin - x0l) * xratio) - gtextwidth(Format(y, w_str1), Me.myfont.Size)
            mygy = (ypos * yratio) - (Me.myfont.Height / 2)
            gimage.DrawString(Format(y, w_str1), Me.myfont, Me.mybrush, mygx, mygy)
        Next 'loop1

        ' With graph_subaxis = 1 a grid line spans the full width at each labelled tick, then the
        ' pen goes back to the letter colour.
        If graph_subaxis = 1 Then
            '補助目盛線を描く
            mypen.Width = 1
            mypen.Color = g_color(SLATECOLOR.cGsub)
            '
            w_str1 = Mutil.repdecimal(ydiv)
            '
            For loop1 = 1 To ix
                y = vmedianmin + (vmedian * loop1)
                '
                ypos = y0max - ((y - vmedianmin - y_idou) / (dgymax - vmedianmin)) * (y0max - 100)
                x = dxmin
                mygx1 = dxmin * xratio
                mygy1 = ypos * yratio
                mygx2 = dxmax * xratio
                mygy2 = ypos * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            Next 'loop1
            mypen.Width = 1
            mypen.Color = g_color(SLATECOLOR.cLetter)
        End If
        '
        ' 折れ線
        mypen.Color = g_color(SLATECOLOR.cLine)
        '
        For loop2 = 0 To num2 - 2
            ' Each merge draws a bracket: a vertical line up from each cluster's current top to
            ' the merge height and a bar joining them at that height.
            y = CType(g_resgraphdata(loop2 + 1, 3), Double)
            ypos = y0max - ((y - vmedianmin - y_idou) / (dgymax - vmedianmin)) * (y0max - 100)
            '
            ii = CType(g_resgraphdata(loop2 + 1, 1), Integer) '左下
            jj = CType(g_resgraphdata(loop2 + 1, 2), Integer) '右下
            ' With a cutoff, a merge below dendroymin shows only as a 5-pixel-wide bar along the
            ' baseline, and the width returns to 1 for the next line.
            If dendroymin <> 0 Then
                If y >= dendroymin Then
                    mygx1 = xof(ii) * xratio
                    mygy1 = yof(ii) * yratio
                    mygx2 = xof(ii) * xratio
                    mygy2 = ypos * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                    mygx1 = xof(jj) * xratio
                    mygy1 = yof(jj) * yratio
                    mygx2 = xof(jj) * xratio
                    mygy2 = ypos * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                    mygx1 = xof(ii) * xratio
                    mygy1 = ypos * yratio
                    mygx2 = xof(jj) * xratio
                    mygy2 = ypos * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                Else
                    mygx1 = xof(ii) * xratio
                    mygy1 = y0max * yratio
                    mygx2 = xof(jj) * xratio
                    mygy2 = y0max * yratio
                    mypen.Width = 5
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    mypen.Width = 1
                End If
            Else
                mygx1 = xof(ii) * xratio
                mygy1 = yof(ii) * yratio
                mygx2 = xof(ii) * xratio
                mygy2 = ypos * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                mygx1 = xof(jj) * xratio
                mygy1 = yof(jj) * yratio
                mygx2 = xof(jj) * xratio
                mygy2 = ypos * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                mygx1 = xof(ii) * xratio
                mygy1 = ypos * yratio
                mygx2 = xof(jj) * xratio
                mygy2 = ypos * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            End If
            ' The merged cluster takes over index ii, centred between its parts and topped at the
            ' merge height, or at the baseline under the cutoff, so a later merge naming ii starts
            ' there; e.g. parts at 110 and 360 give 235.
            xof(ii) = (xof(ii) + xof(jj)) / 2

            If dendroymin <> 0 Then
                If y < dendroymin Then
                    yof(ii) = y0max

                Else
                    yof(ii) = ypos
                End If
            Else
                yof(ii) = ypos
            End If
        Next loop2
        mypen.Color = g_color(SLATECOLOR.cLetter)
        ' sf_local is disposed on both the success and the error path.
        sf_local.Dispose()
        disp_dendro = 0
        Exit Function
        '
ErrorHandler:
        disp_dendro = 1
        sf_local.Dispose()
        g_message = "デンドログラムの表示に問題があります。(disp_dendro)"
    End Function

End Class
