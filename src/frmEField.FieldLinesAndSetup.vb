' Computes electrostatic results for point charges read from the current data page. set_init loads
' the box bounds, grid spacing and the charge list q into shared fields, which every other routine
' here reads, so it must run first. cmdELine_Click traces field lines by stepping along the summed
' field and passes the segments to a 3D view. set_vdata1 and set_vqdata1 sum potentials directly,
' while get_moment, set_moment and mpexp build and evaluate an expansion about the origin.
' set_cell3direct bins the charges into cubic cells and sums per-cell coefficients from distant
' cells; failures set g_message and return 1.
Option Compare Text

Partial Public Class frmEField
    Inherits System.Windows.Forms.Form

    ' 電荷

    ' 電荷分布モーメント

    '""""""""""""""""""""""""""""""""""""""""""""""""""""""
    '関数名　：set_cell3direct
    '機能　　：単極子展開法によるセル分割
    '引数　　：なし
    '戻り値　：0 = 正常, 1 = エラー
    '備考　　：６．０（２００４．４）
    '""""""""""""""""""""""""""""""""""""""""""""""""""""""
    Private Function set_cell3direct() As Integer

        Dim i As Integer
        Dim ix As Integer
        Dim iy As Integer
        Dim iz As Integer
        Dim jx As Integer
        Dim jy As Integer
        Dim jz As Integer
        Dim k As Integer
        Dim m As Integer

        Dim dcx As Double
        Dim dcy As Double
        Dim dcz As Double
        Dim dce As Double
        Dim dist As Double
        Dim qc As Double

        Dim rx As Double
        Dim ry As Double
        Dim rz As Double

        Dim irs As Integer

        Dim rho As Double
        Dim theta As Double
        Dim phi As Double

        Dim c3 As Complex
        Dim cm As Integer
        Dim n3 As Integer

        On Error GoTo badend

        ' With ndiv = 2 from form load, n3 = 8 cells per axis and 512 cells in all.
        n3 = CInt(ndiv ^ 3)  'セルの数（１次元分）

        ReDim cellno(qno - 1)       '各電荷が属するセルの番号

        ReDim cell3(n3 - 1, n3 - 1, n3 - 1)

        '幅
        dcx = (maxx - minx) / n3     '電荷があるセル
        dcy = (maxy - miny) / n3
        dcz = (maxz - minz) / n3

        ReDim cell3(n3 - 1, n3 - 1, n3 - 1)      'セル境界
        ReDim cell1(ndiv - 1, ndiv - 1, ndiv - 2) '各セルの中央点

        ' Each cell centre sits half a width in from its lower edge: with minx = -10, maxx = 10
        ' and n3 = 8, dcx = 2.5 and cell 0 is centred at -8.75.
        For ix = 0 To n3 - 1                'すべてのセルに対して
            For iy = 0 To n3 - 1
                For iz = 0 To n3 - 1

                    '中央点の座標を設定
                    cell3(ix, iy, iz).np = 0              'セル３内の点電荷数
                    ReDim cell3(ix, iy, iz).cx(2)         '座標の次元数
                    cell3(ix, iy, iz).cx(0) = minx + ix * dcx + dcx / 2
                    cell3(ix, iy, iz).cx(1) = miny + iy * dcy + dcy / 2
                    cell3(ix, iy, iz).cx(2) = minz + iz * dcz + dcz / 2

                Next
            Next
        Next

        ' The first pass only counts charges per cell and records each charge's linear cell
        ' number, so the cs arrays can be sized exactly before the second pass fills them.
        For i = 0 To qno - 1                '点電荷について      ；分１変更

            'セル(１，２，３)を決定
            For ix = 0 To n3 - 1
                ' Each axis search matches the half-open interval from min + ix*d up to min +
                ' (ix+1)*d. A coordinate below the minimum, or at or above the maximum, fails the
                ' first test on the first iteration and is flagged with n3.
                If q(i).x >= minx + ix * dcx And q(i).x < minx + (ix + 1) * dcx Then
                    jx = ix
                    Exit For
                ElseIf q(i).x < minx Or q(i).x >= maxx Then
                    jx = n3
                    Exit For

                End If
            Next

            For ix = 0 To n3 - 1
                If q(i).y >= miny + ix * dcy And q(i).y < miny + (ix + 1) * dcy Then
                    jy = ix
                    Exit For
                ElseIf q(i).y < miny Or q(i).y >= maxy Then
                    jy = n3
                    Exit For

                End If
            Next

            For ix = 0 To n3 - 1
                If q(i).z >= minz + ix * dcz And q(i).z < minz + (ix + 1) * dcz Then
                    jz = ix
                    Exit For
                ElseIf q(i).z < minz Or q(i).z >= maxz Then
                    jz = n3
                    Exit For

                End If
            Next

            'セルに所属する点電荷の数を１つ増やす（内部セル）
            If jx <> n3 And jy <> n3 And jz <> n3 Then
                ' The linear number packs the three indices in base n3: with n3 = 8, cell (1, 2,
                ' 3) becomes 64 + 16 + 3 = 83.
                cellno(i) = jx * n3 ^ 2 + jy * n3 + jz
                cell3(jx, jy, jz).np = cell3(jx, jy, jz).np + 1
            Else
                ' A charge outside the box gets n3^3, one past the last interior number, and is
                ' counted in the single overflow cell cell0.
                cellno(i) = n3 ^ 3
                cell0.np = cell0.np + 1
            End If


        Next

        '全点が属するセルが決定したので、点電荷を実際にセット

        For ix = 0 To n3 - 1                'すべてのセルに対して
            For iy = 0 To n3 - 1
                For iz = 0 To n3 - 1
                    ' np is reset to zero after sizing so it can serve as the fill cursor in the
                    ' next pass; empty cells get no cs array.
                    If cell3(ix, iy, iz).np > 0 Then
                        ReDim cell3(ix, iy, iz).cs(cell3(ix, iy, iz).np - 1)
                        cell3(ix, iy, iz).np = 0
                    End If
                Next
            Next
        Next

        If cell0.np > 0 Then
            ReDim cell0.cs(cell0.np - 1)
            cell0.np = 0
        End If

        For i = 0 To qno - 1                '点電荷について

            '点電荷１，２，３の所属するセル番号(jx,jy,jz)
            jx = CInt(cellno(i) \ n3 ^ 2)
            ' Decoding reverses the packing: 83 \ 64 = 1, remainder 19, then 19 \ 8 = 2 and 19 Mod
            ' 8 = 3. The overflow number n3^3 decodes to jx = n3, which routes the charge to
            ' cell0.
            irs = CInt(cellno(i) - jx * n3 ^ 2)
            jy = irs \ n3
            jz = irs Mod n3

            If jx < n3 Then
                cell3(jx, jy, jz).cs(cell3(jx, jy, jz).np).c = q(i).c
                cell3(jx, jy, jz).cs(cell3(jx, jy, jz).np).x = q(i).x
                cell3(jx, jy, jz).cs(cell3(jx, jy, jz).np).y = q(i).y
                cell3(jx, jy, jz).cs(cell3(jx, jy, jz).np).z = q(i).z
                cell3(jx, jy, jz).np = cell3(jx, jy, jz).np + 1
            Else
                cell0.cs(cell0.np).c = q(i).c
                cell0.cs(cell0.np).x = q(i).x
                cell0.cs(cell0.np).y = q(i).y
                cell0.cs(cell0.np).z = q(i).z
                cell0.np = cell0.np + 1
            End If
        Next

        ' dce is the length of a cell's diagonal; ndiv times dce sets the centre distance beyond
        ' which a source cell counts as far.
        dce = (dcx ^ 2 + dcy ^ 2 + dcz ^ 2) ^ 0.5 '恐らく一個のセルの大きさ"cube"をあらわしてる

        cm = CInt(Val(txtDim.Text))      '展開次数をテキスト入力より取得してる

        '各セルの単極モーメントを求める！
        For ix = 0 To n3 - 1                 '先ほど定義したセルの数ごとに
            For iy = 0 To n3 - 1
                For iz = 0 To n3 - 1

                    ' The coefficient arrays store m from -i to i at column m + i, so order cm
                    ' needs 2cm + 1 columns; cm = 2 gives a 3 by 5 array.
                    ReDim cell3(ix, iy, iz).zre(cm, 2 * cm)
                    ReDim cell3(ix, iy, iz).zim(cm, 2 * cm)

                    For jx = 0 To n3 - 1        '点電荷のある（すべての）セルに対して
                        For jy = 0 To n3 - 1
                            For jz = 0 To n3 - 1

                                dist = ((cell3(ix, iy, iz).cx(0) - cell3(jx, jy, jz).cx(0)) ^ 2 + (cell3(ix, iy, iz).cx(1) - cell3(jx, jy, jz).cx(1)) ^ 2 + (cell3(ix, iy, iz).cx(2) - cell3(jx, jy, jz).cx(2)) ^ 2) ^ 0.5

                                ' Only cells whose centres are at least ndiv diagonals apart
                                ' contribute, so the cell itself and its near neighbours are left
                                ' out. Charges held in cell0 are never visited by this loop.
                                If dist >= ndiv * dce Then   ' not adjacency
                                    For k = 0 To cell3(jx, jy, jz).np - 1

                                        ' The charge offset is measured from the target cell's
                                        ' centre, and recttospher turns it into rho, theta and phi
                                        ' for the harmonic call and the 1/rho^(i+1) factor.
                                        rx = cell3(jx, jy, jz).cs(k).x - cell3(ix, iy, iz).cx(0)
                                        ry = cell3(jx, jy, jz).cs(k).y - cell3(ix, iy, iz).cx(1)
                                        rz = cell3(jx, jy, jz).cs(k).z - cell3(ix, iy, iz).cx(2)
                                        qc = cell3(jx, jy, jz).cs(k).c

                                        recttospher(rx, ry, rz, rho, theta, phi)

                                        For i = 0 To cm
                                            For m = -i To i
                                                ' turbo selects sphharm3 or sphharm2; form load sets
                                                ' it to 0.
                                                If turbo = 1 Then
                                                    c3 = sphharm3(theta, phi, i, m)
                                                Else
                                                    c3 = sphharm2(theta, phi, i, m)
                                                End If

                                                ' The real part is added and the imaginary part
                                                ' subtracted, so each term accumulates q times the
                                                ' conjugate of the returned harmonic, divided by
                                                ' rho^(i+1).
                                                cell3(ix, iy, iz).zre(i, m + i) = cell3(ix, iy, iz).zre(i, m + i) + qc * c3.x / (rho ^ (i + 1))
                                                cell3(ix, iy, iz).zim(i, m + i) = cell3(ix, iy, iz).zim(i, m + i) - qc * c3.y / (rho ^ (i + 1))
                                            Next
                                        Next
                                    Next
                                End If
                            Next
                        Next
                    Next
                Next
            Next
        Next

        Return 0
badend:
        ' Any runtime error in the routine lands here and returns 1, with the message left for the
        ' caller to show.
        g_message = "セル３lの設定に問題があります。(set_cell3direct)"
        Return 1

    End Function


    Private Sub frmEField_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed

        ' Clearing the global reference lets other code test with IsNothing whether this form
        ' still exists, as this file does for its own view and grid forms.
        g_frmEField = Nothing
    End Sub


    Private Sub frmEField_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Me.Top = 25
        ' Places the form 25 units from the top and 25 units inside the right edge of
        ' g_frmMDIAnalysis.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        ' eps multiplies the q/r sums in set_vdata1, set_vqdata1 and mpexp. ndiv = 2 gives
        ' set_cell3direct 8 cells per axis, and turbo = 0 selects sphharm2.
        eps = 8987.55194068
        ndiv = 2
        turbo = 0
    End Sub

    Private Sub cmdELine_Click(sender As Object, e As System.EventArgs) Handles cmdELine.Click
        Dim ips(,) As Double
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ic As Integer
        Dim is1 As Integer
        Dim ix As Integer
        Dim nx1 As Double
        Dim ny As Double
        Dim sx As Double
        Dim sy As Double
        Dim sz As Double
        Dim ex As Double
        Dim ey As Double
        Dim ez As Double
        Dim EX0 As Double
        Dim EY0 As Double
        Dim EZ0 As Double
        Dim ri As Double
        Dim rs As Double
        Dim nline As Integer
        Dim ell As Double
        Dim ics As Integer
        Dim flag As Integer
        Dim rmin As Double
        Dim rmed As Double
        Dim L As Integer
        Dim ncell As Integer
        Dim ncell1 As Integer
        Dim ncell2 As Integer

        On Error GoTo badend

        'システムの（データ構造の）エラー
        g_message = "電気力線の描画に問題があります。"

        Dim pi1 As Double = 3.14159265358979

        ' Val returns 0 for non-numeric text, so a blank line-count box yields no lines rather
        ' than an error.
        nline = Val(txtNFib.Text)  '電気力線の数
        ell = Val(txtQRadius.Text)   '画像表示に使用する各電荷の半径
        rs = Val(txtDs.Text)       '各点の間隔
        ics = Val(txtNChain.Text)  '一本の電気力線を構成する点の数

        ' set_init refreshes the bounds and q before anything below reads them; on failure its
        ' message is already in g_message.
        flag = set_init()
        If flag = 1 Then GoTo badend

        If qno > 10 Then
            g_message = "電荷数が10より多いため、描画できません。"
            GoTo badend
        End If

        ' Capacity bound: a charge launches at most 4*ncell1 lines, which is no more than
        ' nline*|c| <= nline*qmax = L. Each line stores at most ics segments, so qno*L*ics columns
        ' always hold every segment counted by k.
        L = nline * qmax  '一本の電気力線を構成する最大数

        ReDim ips(5, qno * L * ics)

        k = 0

        For i = 0 To qno - 1  '各電荷について
            ' The line count scales with charge size: nline = 8 and a charge of -2 give ncell = 16
            ' and ncell1 = 4.
            ncell = nline * Math.Abs(q(i).c)

            ncell1 = ncell \ 4

            ' When ncell1 is 0 the warning is shown but the loop continues, and every ring then
            ' gets zero lines for this charge.
            If ncell1 = 0 Then
                MsgBox("電気力線の数を" & Format(Int(4 / Math.Abs(q(i).c) + 1), "") & "本以上にして下さい。", MsgBoxStyle.Exclamation)
            End If

            For is1 = 0 To 2

                ' Three polar rings at pi/6, pi/2 and 5pi/6; the outer two rings get ncell1 lines,
                ' the equator twice that. With nline = 8 and charge 1, ncell1 =
                ' 2 and the rings hold 2, 4 and 2 lines.
                nx1 = pi1 / 6.0 + pi1 * is1 / 3.0
                If is1 = 0 Or is1 = 2 Then
                    ncell2 = ncell1
                Else
                    ncell2 = ncell1 * 2
                End If

                For ix = 0 To ncell2 - 1

                    ' Azimuths are evenly spaced around the ring, with odd-numbered charges
                    ' rotated by half a spacing. With ncell2 = 4, charge 0 uses 0, pi/2, pi and
                    ' 3pi/2, while charge 1 starts at pi/4.
                    ny = 2.0# * pi1 * ix / ncell2 + pi1 / ncell2 * (i Mod 2)

                    '初期座標
                    If q(i).c > 0 Then
                        '電荷位置から垂直に出発
                        sx = q(i).x + ell * Math.Sin(nx1) * Math.Cos(ny)
                        sy = q(i).y + ell * Math.Sin(nx1) * Math.Sin(ny)
                        sz = q(i).z + ell * Math.Cos(nx1)
                    Else
                        sx = q(i).x + ell * Math.Sin(nx1) * Math.Cos(ny)
                        sy = q(i).y + ell * Math.Sin(nx1) * Math.Sin(ny)
                        sz = q(i).z + ell * Math.Cos(nx1)

                    End If

                    ' Each line starts on a sphere of radius ell around its charge, the same
                    ' radius later drawn for the charge, and then takes up to ics steps.
                    j = 0

                    Do While j < ics

                        '求めた接点の移動（分５変更)
                        EX0 = 0
                        EY0 = 0
                        EZ0 = 0

                        '範囲外に出た場合
                        If sx < minx Or sx > maxx Or sy < miny Or sy > maxy Or sz < minz Or sz > maxz Then
                            ' Leaving the box ends the line without storing the step.
                            Exit Do
                        End If

                        ' rmed tracks the distance to the nearest opposite-sign charge; starting
                        ' from a huge value lets the first such charge replace it.
                        rmed = 9.99999999E+99

                        ' From a positive charge the step follows the summed field q*r/|r|^3. From
                        ' a negative charge the sign is flipped, so the line moves against the
                        ' field and away from its own charge. Either way, the line stops once an
                        ' opposite charge is closer than one step rs.
                        If q(i).c > 0 Then

                            For ic = 0 To qno - 1
                                rmin = ((sx - q(ic).x) ^ 2 + (sy - q(ic).y) ^ 2 + (sz - q(ic).z) ^ 2) ^ 0.5

                                If q(ic).c < 0 And rmin < rmed Then
                                    rmed = rmin
                                End If

                                EX0 = EX0 + q(ic).c * (sx - q(ic).x) / rmin ^ 3
                                EY0 = EY0 + q(ic).c * (sy - q(ic).y) / rmin ^ 3
                                EZ0 = EZ0 + q(ic).c * (sz - q(ic).z) / rmin ^ 3

                            Next

                            '終端部を作らない場合、負の電荷に近づくと終端
                            If rmed < rs Then Exit Do

                        Else

                            For ic = 0 To qno - 1
                                rmin = ((sx - q(ic).x) ^ 2 + (sy - q(ic).y) ^ 2 + (sz - q(ic).z) ^ 2) ^ 0.5

                                If q(ic).c > 0 And rmin < rmed Then
                                    rmed = rmin
                                End If

                                EX0 = EX0 - q(ic).c * (sx - q(ic).x) / rmin ^ 3
                                EY0 = EY0 - q(ic).c * (sy - q(ic).y) / rmin ^ 3
                                EZ0 = EZ0 - q(ic).c * (sz - q(ic).z) / rmin ^ 3

                            Next

                            '終端部を作らない場合、正の電荷に近づくと終端
                            If rmed < rs Then Exit Do

                        End If

                        ' Dividing by the field magnitude ri makes every step exactly rs long, so
                        ' only the field's direction sets the path.
                        ri = (EX0 ^ 2 + EY0 ^ 2 + EZ0 ^ 2) ^ 0.5

                        ex = sx + rs * EX0 / ri
                        ey = sy + rs * EY0 / ri
                        ez = sz + rs * EZ0 / ri

                        ' Each column of ips is one segment: rows 0 to 2 hold its start and rows 3
                        ' to 5 its end, which also becomes the next start.
                        ips(0, k) = sx
                        ips(1, k) = sy
                        ips(2, k) = sz

                        ips(3, k) = ex
                        ips(4, k) = ey
                        ips(5, k) = ez

                        sx = ex
                        sy = ey
                        sz = ez

                        j = j + 1
                        k = k + 1

                    Loop
                Next
            Next
        Next

        g_3Dgraphcaption = "電気力線"
        g_3Dgraphtype = 10
        ' Row 0 holds the headers, rows 1 to qno hold the charges and the next k rows hold the
        ' segments.
        g_3Dgraphrow = k + qno
        g_3Dgraphcol = 8

        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        g_3Dgraphdata(0, 1) = "点個数"
        g_3Dgraphdata(0, 2) = "色整数"
        g_3Dgraphdata(0, 3) = "x1"
        g_3Dgraphdata(0, 4) = "y1"
        g_3Dgraphdata(0, 5) = "z1"
        g_3Dgraphdata(0, 6) = "x2"
        g_3Dgraphdata(0, 7) = "y2"
        g_3Dgraphdata(0, 8) = "z2"

        For i = 0 To qno - 1
            ' Charge rows give the centre in columns 3 to 5 and the radius ell in column 6; the
            ' colour code depends only on the charge's sign.
            g_3Dgraphdata(i + 1, 1) = -1    '順次
            If q(i).c > 0 Then
                g_3Dgraphdata(i + 1, 2) = 8388736  '紫:+
            Else
                g_3Dgraphdata(i + 1, 2) = 32768  '緑:-
            End If
            g_3Dgraphdata(i + 1, 3) = q(i).x
            g_3Dgraphdata(i + 1, 4) = q(i).y
            g_3Dgraphdata(i + 1, 5) = q(i).z
            g_3Dgraphdata(i + 1, 6) = ell
        Next

        '電気力線のデータ
        For i = 0 To k - 1
            ' Segment rows use point count 2, and both endpoints are copied from ips rows 0 to 5
            ' into columns 3 to 8.
            g_3Dgraphdata(i + qno + 1, 1) = 2 '始終点
            g_3Dgraphdata(i + qno + 1, 2) = 255 '赤
            For ic = 0 To 5
                g_3Dgraphdata(i + qno + 1, 3 + ic) = ips(ic, i)
            Next
        Next

        ' Any previous view is disposed before a fresh one is created, so g_frmView3D holds at
        ' most one view form.
        If IsNothing(g_frmView3D) = False Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D

        '軸の表示無し
        g_frmView3D.graph_dispaxis3d = 0
        g_frmView3D.graph_disprange3d = 1
        g_frmView3D.backcolormode = 0
        g_frmView3D.forecolormode = 2

        '中心設定
        g_frmView3D.centermode = 1

        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.graph_disprange3d = 1

        g_frmView3D.pctGraph.Refresh()


        Exit Sub
badend:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    '"""""""""""""""""""""""""""""""""""""
    '      データ入力
    '"""""""""""""""""""""""""""""""""""""
    Private Sub cmdInput_Click(sender As System.Object, e As System.EventArgs) Handles cmdInput.Click
        On Error GoTo badend
        ' Builds a two-charge sample table, +1 at (5, 0, 0) and -1 at (-5, 0, 0), in the column
        ' order charge, X, Y, Z that set_init reads back.
        g_resgridrow = 2 '入力データの数（行）
        g_resgridcol = 4 '入力変数の数（列）
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "電荷"
        g_resgriddata(0, 2) = "X"
        g_resgriddata(0, 3) = "Y"
        g_resgriddata(0, 4) = "Z"

        g_resgriddata(1, 0) = "電荷1"
        g_resgriddata(1, 1) = 1
        g_resgriddata(1, 2) = 5
        g_resgriddata(1, 3) = 0
        g_resgriddata(1, 4) = 0

        g_resgriddata(2, 0) = "電荷2"
        g_resgriddata(2, 1) = -1
        g_resgriddata(2, 2) = -5
        g_resgriddata(2, 3) = 0
        g_resgriddata(2, 4) = 0

        g_resgridcaption = "データ入力形式"

        ' The earlier grid form, if any, is disposed so only one is kept in g_frmResultGrid.
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid

        Exit Sub
badend:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub


    '"""""""""""""""""""""""""""""""""""""
    '     初期データ設定
    '"""""""""""""""""""""""""""""""""""""
    Private Function set_init() As Integer
        Dim i As Integer

        On Error GoTo badend

        minx = valexp(0, set_expr(Me.txtMinx.Text))
        maxx = valexp(0, set_expr(Me.txtMaxx.Text))
        miny = valexp(0, set_expr(Me.txtMiny.Text))
        maxy = valexp(0, set_expr(Me.txtMaxy.Text))
        minz = valexp(0, set_expr(Me.txtMinz.Text))
        maxz = valexp(0, set_expr(Me.txtMaxz.Text))

        ' div is the number of grid intervals per axis: with minx = -10, maxx = 10 and div = 20,
        ' dx = 1.
        div = CInt(Val(Me.txtDiv.Text))

        dx = (maxx - minx) / div
        dy = (maxy - miny) / div
        dz = (maxz - minz) / div

        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.zmin = minz
        g_axisdata.zmax = maxz

        '最初入力のみが有効

        gs_pvarnumber = g_colnumber(g_currentpage)      '元のデータ変数の数
        gs_varnumber = gs_pvarnumber    '計算に使う変数の数

        ' The current page must have at least four columns, read as charge, X, Y and Z.
        If gs_varnumber < 4 Then
            GoTo badend
        End If

        ReDim gs_pvardata(gs_varnumber - 1)
        ReDim gs_vardata(gs_varnumber - 1)

        ' Column numbers are 1-based, and every column of the page is selected in order before
        ' stat_makedata(4) builds gs_data.
        For i = 0 To gs_varnumber - 1
            gs_pvardata(i) = i + 1
            gs_vardata(i) = i + 1
        Next

        Dim ics As Integer
        ics = stat_makedata(4)
        If ics = 1 Then GoTo badend

        ' gs_data columns 0 to 3 become the charge and its coordinates. qmax keeps the largest
        ' absolute charge, which cmdELine_Click uses to size its segment buffer.
        qno = gs_recnumber(0)  '電荷数

        ReDim q(qno - 1)
        qmax = 0
        For i = 0 To qno - 1
            q(i).c = gs_data(i, 0)
            q(i).x = gs_data(i, 1)
            q(i).y = gs_data(i, 2)
            q(i).z = gs_data(i, 3)
            If Math.Abs(q(i).c) > qmax Then qmax = Math.Abs(q(i).c)
        Next

        Return 0

badend:
        ' Any error above returns 1 with a message naming this routine.
        set_init = 1
        g_message = "初期データの設定に問題があります。(set_init)"

    End Function


    '"""""""""""""""""""""""""""""""""""""
    '    格子点の電位を求める（電荷項）
    '"""""""""""""""""""""""""""""""""""""
    Private Function set_vdata1() As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim rs As Double

        On Error GoTo badend

        pgbRun.Focus()
        pgbRun.ForeColor = Color.Blue
        pgbRun.Value = 0

        ' The grid includes both bounds, so div intervals give div + 1 nodes per axis.
        ReDim vdata(div, div, div)

        For i = 0 To div
            x = minx + dx * i
            For j = 0 To div
                y = miny + dy * j
                For k = 0 To div
                    z = minz + dz * k
                    vdata(i, j, k) = 0
                    '各電荷による電位
                    For l = 0 To qno - 1
                        rs = ((x - q(l).x) ^ 2 + (y - q(l).y) ^ 2 + (z - q(l).z) ^ 2) ^ 0.5
                        ' A node that coincides with a charge has no finite potential, so it gets
                        ' the -9.99999999E+99 marker and the remaining charges are skipped.
                        If rs = 0 Then
                            vdata(i, j, k) = -9.99999999E+99 '値が無い場合
                            Exit For
                        Else
                            vdata(i, j, k) = vdata(i, j, k) + eps * q(l).c / rs
                        End If
                    Next
                Next
            Next
            pgbRun.Focus()
            ' Progress advances once per x slice: with div = 20, slice 10 shows 50.
            pgbRun.Value = CInt(100 * i / div)
        Next

        pgbRun.Value = 0
        Return 0

badend:
        pgbRun.Value = 0
        set_vdata1 = 1
        g_message = "格子電圧の設定に問題があります。(set_vdata1)"

    End Function

    '"""""""""""""""""""""""""""""""""""""
    '        各電荷の位置の電位を求める
    '"""""""""""""""""""""""""""""""""""""
    Private Function set_vqdata1() As Integer
        Dim i As Integer
        Dim j As Integer
        Dim x1 As Double
        Dim y1 As Double
        Dim z1 As Double
        Dim rs As Double

        On Error GoTo badend

        pgbRun.Focus()
        pgbRun.ForeColor = Color.Blue
        pgbRun.Value = 0

        ReDim vqdata(qno - 1)

        For i = 0 To qno - 1
            x1 = q(i).x
            y1 = q(i).y
            z1 = q(i).z

            vqdata(i) = 0        '各電荷による電位
            ' The self-term is skipped by the rs > 0 test, which also drops any other charge
            ' sitting at the same point.
            For j = 0 To qno - 1
                rs = ((x1 - q(j).x) ^ 2 + (y1 - q(j).y) ^ 2 + (z1 - q(j).z) ^ 2) ^ 0.5
                If rs > 0 Then
                    vqdata(i) = vqdata(i) + q(j).c / rs
                End If
            Next

            '値（電位）が無い場合を除く
            If vqdata(i) <> -9.99999999E+99 Then vqdata(i) = vqdata(i) * eps

            '1/20
            If (i Mod Larger(qno \ 20, 1)) = 0 Then
                ' Progress is refreshed on every (qno \ 20)-th charge: with qno = 100 the step is
                ' 5. qno \ 20 is 0 below 20 charges, which is why 1 is passed alongside it to
                ' Larger.
                pgbRun.Focus()
                pgbRun.Value = CInt(100 * i / qno)
            End If
        Next

        pgbRun.Value = 0
        Return 0

badend:
        pgbRun.Value = 0
        set_vqdata1 = 1
        g_message = "格子電圧の設定に問題があります。(set_vqdata1)"

    End Function

    '""""""""""""""""""""""""""""""""""""""""""""""""""""""
    '関数名　：get_moment
    '機能　　：単極子モーメントを取得
    '引数　　：l     = モーメントの次数 l
    '          m     - モーメントの次数 m
    '戻り値　：l, m での単極子モーメント
    '""""""""""""""""""""""""""""""""""""""""""""""""""""""
    Private Function get_moment(l As Integer, m As Integer) As Complex
        Dim i As Integer
        Dim rho As Double
        Dim theta As Double
        Dim phi As Double
        Dim mcd As Double
        Dim msd As Double
        Dim c1 As Complex

        On Error GoTo badend

        ' This is a moment about the origin: each charge adds q*rho^l times the conjugate of its
        ' harmonic at its own angles, with the imaginary part entering with a minus sign as in
        ' set_cell3direct.
        mcd = 0
        msd = 0
        For i = 0 To qno - 1
            recttospher(q(i).x, q(i).y, q(i).z, rho, theta, phi)
            If turbo = 1 Then
                c1 = sphharm3(theta, phi, l, m)
            Else
                c1 = sphharm2(theta, phi, l, m)
            End If

            mcd = mcd + q(i).c * (rho ^ l) * c1.x
            msd = msd - q(i).c * (rho ^ l) * c1.y
        Next i

        get_moment.x = mcd
        get_moment.y = msd
        Exit Function

badend:
        ' On error the real part carries the sentinel value used elsewhere for missing results.
        get_moment.x = -9.99999999E+99
        get_moment.y = 0

    End Function

    Private Function set_moment() As Integer
        Dim mmax As Integer
        Dim l As Integer
        Dim m As Integer

        On Error GoTo badend

        ' mpexp later reads txtDim again and indexes moment with that order, so the box must not
        ' grow between the two calls.
        mmax = CInt(Val(txtDim.Text))

        ' Column m + l shifts m = -l..l to 0..2l; mmax = 3 gives a 4 by 7 table.
        ReDim moment(mmax, (2 * mmax))

        For l = 0 To mmax
            For m = -l To l
                moment(l, m + l) = get_moment(l, m)
            Next
        Next

        Return 0

badend:
        set_moment = 1
        g_message = "モーメントの設定に問題があります。(set_moment)"

    End Function

    Private Function mpexp(x As Double, y As Double, z As Double) As Double
        Dim rho As Double
        Dim theta As Double
        Dim phi As Double
        Dim l As Integer
        Dim m As Integer
        Dim c As Double
        Dim c1 As Complex
        Dim c2 As Complex
        Dim mmax As Integer

        On Error GoTo badend


        mmax = CInt(Val(txtDim.Text))
        ' The field point is taken relative to the origin, the same centre get_moment uses.
        recttospher(x, y, z, rho, theta, phi)
        c = 0

        For l = 0 To mmax
            For m = -l To l
                c1 = moment(l, m + l)

                If turbo = 1 Then
                    c2 = sphharm3(theta, phi, l, m)
                Else
                    c2 = sphharm2(theta, phi, l, m)
                End If

                ' Only the real part of moment times harmonic is summed, divided by rho^(l+1).
                ' moment must already hold orders up to mmax from set_moment; otherwise the index
                ' fails and the sentinel is returned.
                c = c + (c1.x * c2.x - c1.y * c2.y) / rho ^ (l + 1)
            Next
        Next
        mpexp = eps * c

        Exit Function

badend:
        ' Any failure returns the sentinel as the potential and leaves a message naming this
        ' routine.
        mpexp = -9.99999999E+99
        g_message = "格子点のモーメントの設定に問題があります。(mpexp)"

    End Function

End Class
