' Computes electric potentials from a hierarchy of nested cells, cell1 to cell4, where each cell
' at one level holds ndiv by ndiv by ndiv cells of the next level; it combines per-cell series
' expansions with direct charge-by-charge sums. mpexpc1 starts from the coarsest cells and uses a
' cell's multipole series when its centre is far enough from the point; otherwise it opens the
' cell's children, and it ends in direct sums at level ncell. mpexpc2 instead finds the
' finest-level cell that holds the point, evaluates that cell's local series, and adds direct sums
' from cells whose centres lie near it. The set_vdata routines fill the vdata grid, and the
' set_vqdata routines fill vqdata at each charge position, through mpexp, mpexpc1 or mpexpc2. The
' thresholds and the series order are read from the form's text boxes on every call, and failures
' travel as the value -9.99999999E+99 until a set routine returns 1 with g_message set.
Option Compare Text
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Partial Public Class frmEField
    Inherits System.Windows.Forms.Form

    ''**************************************************
    ''*** ４−４：並列計算 メンバフィールド
    ''**************************************************
    ''電荷構造体
    ''誘電率
    ''箱の分割数
    ''ターボ計算フラグ 0=OFF 1=ON
    ''グリッドの最小値
    ''グリッドの最大値
    ''グリッドの幅
    ''グリッドの分割数
    ''電荷の数
    ''格子電圧
    ''セル配列
    ''セル数
#Region "課題６−４ セル内部への発展"
    ''**************************************************
    ''*** ２−５
    ''**************************************************
    ''*** Return
    ''***         -9.9999999e+99 戻り値:エラー
    ''***
    Private Function mpexpc1(ByVal x As Double, ByVal y As Double, _
                           ByVal z As Double) As Double
        ''*** エラー時
        On Error GoTo L1

        ' Returns the potential at (x, y, z) as a sum over every level-1 cell, where each cell
        ' adds either its multipole series or, recursively, the contributions of its children. The
        ' suffixes 2, 3 and 4 mark the indices for the deeper cell levels. A runtime error or a
        ' sentinel from any helper makes the whole result -9.99999999E+99.
        Dim ic As Integer
        Dim jc As Integer
        Dim kc As Integer
        Dim ic2 As Integer
        Dim jc2 As Integer
        Dim kc2 As Integer
        Dim ic3 As Integer
        Dim jc3 As Integer
        Dim kc3 As Integer
        Dim ic4 As Integer
        Dim jc4 As Integer
        Dim kc4 As Integer
        Dim nd As Integer
        Dim r As Double
        Dim rmax As Double
        Dim sum As Double

        ''*** 無限級数法と近接点計算とのあいだの境界
        Dim a1 As Double
        Dim a2 As Double
        Dim a3 As Double
        Dim a4 As Double
        ' The four thresholds are reread on every call, which happens once per grid point or
        ' charge. Val returns 0 for non-numeric text, and a threshold of 0 makes every cell at
        ' that level count as far, because a distance is never negative.
        a1 = Val(txtParam1.Text)
        a2 = Val(txtParam2.Text)
        a3 = Val(txtParam3.Text)
        a4 = Val(txtParam4.Text)

        ''*** 計算方法の次数データを取得する
        nd = Val(txtDim.Text)

        ''*** 総和を計算する
        sum = 0.0

        Dim dx1, dy1, dz1 As Double
        ' dx1, dy1 and dz1 are the widths of a level-3 cell, because level k has ndiv^k cells per
        ' axis. rmax is that cell's diagonal and is the one length that all four thresholds
        ' multiply. Example: ndiv = 2 and a span of 8 on each axis give widths of 8 / 8 = 1 and
        ' rmax = sqrt(3), about 1.732. With a1 = 3, a level-1 cell counts as far once its centre
        ' is at least about 5.196 away.
        dx1 = (maxx - minx) / (ndiv ^ 3)
        dy1 = (maxy - miny) / (ndiv ^ 3)
        dz1 = (maxz - minz) / (ndiv ^ 3)
        rmax = (dx1 ^ 2 + dy1 ^ 2 + dz1 ^ 2) ^ 0.5

        ''*** 合計数を求める（LV.1）
        For ic = 0 To ndiv - 1
            For jc = 0 To ndiv - 1
                For kc = 0 To ndiv - 1
                    ' r is the distance from the point to the centre cx of this level-1 cell; cx
                    ' holds x, y and z in elements 0, 1 and 2.
                    r = ((x - cell1(ic, jc, kc).cx(0)) ^ 2 + _
                         (y - cell1(ic, jc, kc).cx(1)) ^ 2 + _
                         (z - cell1(ic, jc, kc).cx(2)) ^ 2) ^ 0.5
                    ''*** 無限級数法
                    If r >= a1 * rmax Then
                        Dim mpx As Double
                        ' Far case: the cell's series stands in for all of its charges, so none of
                        ' its children are visited and no charge is counted twice.
                        mpx = get_v1(x, y, z, ic, jc, kc)
                        ''*** エラーチェック
                        If mpx <> -9.99999999E+99 Then
                            sum = sum + mpx
                        Else
                            GoTo L1
                        End If

                    Else
                        ''*** LV.2

                        For ic2 = ndiv * ic To ndiv * ic + ndiv - 1
                            ' The children of level-1 cell (ic, jc, kc) occupy cell2 indices
                            ' ndiv*ic to ndiv*ic + ndiv - 1 on each axis, so a near cell opens
                            ' ndiv^3 children. With ndiv = 2, cell (1, 0, 1) opens indices 2-3,
                            ' 0-1 and 2-3.
                            For jc2 = ndiv * jc To ndiv * jc + ndiv - 1
                                For kc2 = ndiv * kc To ndiv * kc + ndiv - 1

                                    r = ((x - cell2(ic2, jc2, kc2).cx(0)) ^ 2 + _
                                         (y - cell2(ic2, jc2, kc2).cx(1)) ^ 2 + _
                                         (z - cell2(ic2, jc2, kc2).cx(2)) ^ 2) ^ 0.5
                                    ''*** 無限級数法
                                    If r >= a2 * rmax Then
                                        Dim mpx As Double
                                        mpx = get_v2(x, y, z, ic2, jc2, kc2)
                                        ''*** エラーチェック
                                        If mpx <> -9.99999999E+99 Then
                                            sum = sum + mpx
                                        Else
                                            GoTo L1
                                        End If
                                    Else
                                        ' ncell is the deepest level in use. At ncell = 2, a near
                                        ' level-2 cell is summed charge by charge; with ncell of 3
                                        ' or more, the search descends one more level instead.
                                        If ncell = 2 Then
                                            ''*** 完全直接法
                                            Dim mpx As Double
                                            mpx = get_vex2(x, y, z, ic2, jc2, kc2)
                                            ''*** エラーチェック
                                            If mpx <> -9.99999999E+99 Then
                                                sum = sum + mpx
                                            Else
                                                GoTo L1
                                            End If
                                        Else

                                            ''*** LV.3

                                            If ncell >= 3 Then
                                                ' The children of level-2 cell (ic2, jc2, kc2)
                                                ' follow the same rule one level down: cell3 indices
                                                ' ndiv*ic2 to ndiv*ic2 + ndiv - 1 on each axis.
                                                For ic3 = ndiv * ic2 To ndiv * ic2 + ndiv - 1
                                                    For jc3 = ndiv * jc2 To ndiv * jc2 + ndiv - 1
                                                        For kc3 = ndiv * kc2 To ndiv * kc2 + ndiv - 1

                                                            r = ((x - cell3(ic3, jc3, kc3).cx(0)) ^ 2 + _
                                                                 (y - cell3(ic3, jc3, kc3).cx(1)) ^ 2 + _
                                                                 (z - cell3(ic3, jc3, kc3).cx(2)) ^ 2) ^ 0.5
                                                            ''*** 無限級数法
                                                            If r >= a3 * rmax Then
                                                                Dim mpx As Double
                                                                mpx = get_v3(x, y, z, ic3, jc3, kc3)
                                                                ''*** エラーチェック
                                                                If mpx <> -9.99999999E+99 Then
                                                                    sum = sum + mpx
                                                                Else
                                                                    GoTo L1
                                                                End If
                                                            Else
                                                                ' When ncell is 3, level 3 is the bottom, so a near
                                                                ' level-3 cell falls back to the direct sum over its
                                                                ' own charges.
                                                                If ncell = 3 Then
                                                                    ''*** 完全直接法
                                                                    Dim mpx As Double
                                                                    mpx = get_vex3(x, y, z, ic3, jc3, kc3)
                                                                    ''*** エラーチェック
                                                                    If mpx <> -9.99999999E+99 Then
                                                                        sum = sum + mpx
                                                                    Else
                                                                        GoTo L1
                                                                    End If
                                                                Else


                                                                    ''*** LV.4

                                                                    If ncell >= 4 Then
                                                                        ' Level 4 is the deepest level this routine opens. A
                                                                        ' near level-4 cell always uses get_vex4, whatever
                                                                        ' the value of ncell above 4.
                                                                        For ic4 = ndiv * ic3 To ndiv * ic3 + ndiv - 1
                                                                            For jc4 = ndiv * jc3 To ndiv * jc3 + ndiv - 1
                                                                                For kc4 = ndiv * kc3 To ndiv * kc3 + ndiv - 1

                                                                                    r = ((x - cell4(ic4, jc4, kc4).cx(0)) ^ 2 + _
                                                                                         (y - cell4(ic4, jc4, kc4).cx(1)) ^ 2 + _
                                                                                         (z - cell4(ic4, jc4, kc4).cx(2)) ^ 2) ^ 0.5
                                                                                    ''*** 無限級数法
                                                                                    If r >= a4 * rmax Then
                                                                                        Dim mpx As Double
                                                                                        mpx = get_v4(x, y, z, ic4, jc4, kc4)
                                                                                        ''*** エラーチェック
                                                                                        If mpx <> -9.99999999E+99 Then
                                                                                            sum = sum + mpx
                                                                                        Else
                                                                                            GoTo L1
                                                                                        End If
                                                                                    Else
                                                                                        ''*** 完全直接法
                                                                                        Dim mpx As Double
                                                                                        mpx = get_vex4(x, y, z, ic4, jc4, kc4)
                                                                                        ''*** エラーチェック
                                                                                        If mpx <> -9.99999999E+99 Then
                                                                                            sum = sum + mpx
                                                                                        Else
                                                                                            GoTo L1
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                            Next
                                                                        Next
                                                                    End If
                                                                End If
                                                            End If
                                                        Next
                                                    Next
                                                Next
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        Next
                    End If
                Next
            Next
        Next

        ' This point is reached only when every contribution was valid. Each helper's result
        ' already includes the eps factor, so the sum needs no further scaling.
        mpexpc1 = sum
        Exit Function

        ''*** エラー時
L1:
        ' Runtime errors and a sentinel passed up from any helper both arrive here, so callers
        ' need to test only this one value.
        mpexpc1 = -9.99999999E+99
    End Function

    ''**************************************************
    ''*** Return
    ''***         -9.9999999e+99 戻り値:エラー
    ''***
    Private Function mpexpc2(ByVal x As Double, _
                            ByVal y As Double, _
                            ByVal z As Double) As Double

        ''*** エラー時
        On Error GoTo L1

        ' Returns the potential at (x, y, z) using only the finest level chosen by ncell (2, 3 or
        ' 4). It adds the local series of the cell that holds the point to direct sums over every
        ' cell whose centre lies near that cell's centre. ncell also selects the cell array, the
        ' threshold and the helper functions, and any error gives -9.99999999E+99.
        Dim ia3 As Integer
        Dim ja3 As Integer
        Dim ka3 As Integer
        Dim ix3 As Integer
        Dim jy3 As Integer
        Dim kz3 As Integer
        Dim nd As Integer
        Dim dx4 As Double
        Dim dy4 As Double
        Dim dz4 As Double
        Dim ncmax As Integer

        ''*** 完全直接法と無限級数法の境界
        Dim a2 As Double
        Dim a3 As Double
        Dim a4 As Double
        a2 = Val(txtParam2.Text)
        a3 = Val(txtParam3.Text)
        a4 = Val(txtParam4.Text)

        ''*** 調査点が含まれるボックスを求める
        If ncell = 3 Then
            ' ncmax is the number of cells per axis at the chosen level; for example, ncell = 3
            ' with ndiv = 2 gives 8.
            ncmax = ndiv ^ 3
        ElseIf ncell = 2 Then
            ncmax = ndiv ^ 2
        ElseIf ncell = 4 Then
            ncmax = ndiv ^ 4
        End If

        ''*** 計算方法の次数データを取得する
        nd = Val(txtDim.Text)

        ' These are the widths of one cell of that level along each axis, used to locate the
        ' point's cell.
        dx4 = (maxx - minx) / ncmax
        dy4 = (maxy - miny) / ncmax
        dz4 = (maxz - minz) / ncmax

        ' The default is the last cell, so a coordinate that matches no half-open interval, such
        ' as one equal to maxx, lands in index ncmax - 1.
        ix3 = ncmax - 1
        jy3 = ncmax - 1
        kz3 = ncmax - 1

        ''*** セルのボックスを逆算する
        For ia3 = 0 To ncmax - 1
            ' Each cell covers the half-open interval [min + i*width, min + (i+1)*width), and the
            ' first match ends the search. Example: minx = 0, maxx = 8 and ncmax = 4 give a width
            ' of 2, and x = 5 selects index 2 because 4 <= 5 < 6.
            If (x >= minx + ia3 * dx4) And (x < minx + (ia3 + 1) * dx4) Then
                ix3 = ia3
                Exit For
            End If
        Next

        For ja3 = 0 To ncmax - 1
            If (y >= miny + ja3 * dy4) And (y < miny + (ja3 + 1) * dy4) Then
                jy3 = ja3
                Exit For
            End If
        Next

        For ka3 = 0 To ncmax - 1
            If (z >= minz + ka3 * dz4) And (z < minz + (ka3 + 1) * dz4) Then
                kz3 = ka3
                Exit For
            End If
        Next

        ''*** セルジャンプに使用する距離
        Dim rcell As Double
        Dim rr As Double
        ' rr is the diagonal of one cell at the chosen level; a2, a3 or a4 multiplies it to set
        ' the cut-off for direct summation.
        rr = ((maxx - minx) / ncmax) ^ 2 _
           + ((maxy - miny) / ncmax) ^ 2 _
           + ((maxz - minz) / ncmax) ^ 2
        rr = rr ^ 0.5
        Dim sum As Double
        sum = 0.0


        ''*** ないぶの近接点
        Dim nvex As Double
        ' The home cell's local series is evaluated about that cell's own centre, so its terms
        ' grow with rp^n instead of shrinking with distance.
        If ncell = 3 Then
            nvex = get_v3l(x, y, z, ix3, jy3, kz3)
        ElseIf ncell = 2 Then
            nvex = get_v2l(x, y, z, ix3, jy3, kz3)
        ElseIf ncell = 4 Then
            nvex = get_v4l(x, y, z, ix3, jy3, kz3)
        End If

        If nvex <> -9.99999999E+99 Then
            sum = sum + nvex
        Else
            GoTo L1
        End If

        ''*** ボックスから調査点が含まれるボックスを除いた近接点
        For ia3 = 0 To ncmax - 1
            ' Every cell of the level is visited, but only cells whose centre lies within the
            ' threshold of the home cell's centre add anything in this loop.
            For ja3 = 0 To ncmax - 1
                For ka3 = 0 To ncmax - 1

                    ''*** 距離を求める
                    If ncell = 3 Then
                        ' rcell is measured from centre to centre between the home cell and cell
                        ' (ia3, ja3, ka3), not from the point, so every point inside one cell gets
                        ' the same set of neighbours. The home cell gives rcell = 0 and joins the
                        ' direct sum whenever its threshold is positive.
                        rcell = ((cell3(ix3, jy3, kz3).cx(0) - cell3(ia3, ja3, ka3).cx(0)) ^ 2 _
                               + (cell3(ix3, jy3, kz3).cx(1) - cell3(ia3, ja3, ka3).cx(1)) ^ 2 _
                               + (cell3(ix3, jy3, kz3).cx(2) - cell3(ia3, ja3, ka3).cx(2)) ^ 2) ^ 0.5
                    ElseIf ncell = 2 Then
                        rcell = ((cell2(ix3, jy3, kz3).cx(0) - cell2(ia3, ja3, ka3).cx(0)) ^ 2 _
                               + (cell2(ix3, jy3, kz3).cx(1) - cell2(ia3, ja3, ka3).cx(1)) ^ 2 _
                               + (cell2(ix3, jy3, kz3).cx(2) - cell2(ia3, ja3, ka3).cx(2)) ^ 2) ^ 0.5
                    ElseIf ncell = 4 Then
                        rcell = ((cell4(ix3, jy3, kz3).cx(0) - cell4(ia3, ja3, ka3).cx(0)) ^ 2 _
                               + (cell4(ix3, jy3, kz3).cx(1) - cell4(ia3, ja3, ka3).cx(1)) ^ 2 _
                               + (cell4(ix3, jy3, kz3).cx(2) - cell4(ia3, ja3, ka3).cx(2)) ^ 2) ^ 0.5
                    End If

                    ''*** 完全直接法
                    If ncell = 3 Then
                        ' Example: with unit-width cells, rr = sqrt(3), and a3 = 1.1 gives a
                        ' cut-off near 1.905. Face neighbours (1), edge neighbours (about 1.414)
                        ' and corner neighbours (about 1.732) pass, but a cell two steps away
                        ' along one axis (2) does not, so an interior cell sums 27 cells directly.
                        If rcell < a3 * rr Then
                            nvex = get_vex3(x, y, z, ia3, ja3, ka3)
                            ''*** エラーチェック
                            If nvex <> -9.99999999E+99 Then
                                sum = sum + nvex
                            Else
                                GoTo L1
                            End If
                        End If
                    ElseIf ncell = 2 Then
                        If rcell < a2 * rr Then
                            nvex = get_vex2(x, y, z, ia3, ja3, ka3)
                            ''*** エラーチェック
                            If nvex <> -9.99999999E+99 Then
                                sum = sum + nvex
                            Else
                                GoTo L1
                            End If
                        End If
                    ElseIf ncell = 4 Then
                        If rcell < a4 * rr Then
                            nvex = get_vex4(x, y, z, ia3, ja3, ka3)
                            ''*** エラーチェック
                            If nvex <> -9.99999999E+99 Then
                                sum = sum + nvex
                            Else
                                GoTo L1
                            End If
                        End If
                    End If

                Next
            Next
        Next

        ' The total is the home cell's local series plus the direct neighbour sums; every part
        ' already carries eps.
        mpexpc2 = sum
        Exit Function

        ''*** エラー時
L1:
        ' This is the shared sentinel, which set_vdata4 and set_vqdata4 test for.
        mpexpc2 = -9.99999999E+99
        Exit Function

    End Function




    ''**************************************************
    ''*** 無限級数法　セル１　ポテンシャル
    ''**************************************************
    Private Function get_v1(ByVal x As Double, ByVal y As Double, _
                        ByVal z As Double, ByVal c0 As Integer, _
                        ByVal c1 As Integer, ByVal c2 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Evaluates the multipole series of level-1 cell (c0, c1, c2) at (x, y, z) and multiplies
        ' it by eps. The offset from the cell centre is handed to recttospher, which fills rp, the
        ' and phi; rp then serves as the distance in the powers.
        Dim rx As Double
        Dim ry As Double
        Dim rz As Double
        rx = x - cell1(c0, c1, c2).cx(0)
        ry = y - cell1(c0, c1, c2).cx(1)
        rz = z - cell1(c0, c1, c2).cx(2)

        Dim nd As Integer
        ' The series order is reread on each call. The double loop visits (nd + 1)^2 terms, which
        ' is 9 for nd = 2.
        nd = Val(txtDim.Text)

        Dim rp, the, phi As Double
        ' rp, the and phi are filled by the call from the offset rx, ry, rz; in this Dim, only phi
        ' is declared As Double.
        Call recttospher(rx, ry, rz, rp, the, phi)
        Dim n, m As Integer
        Dim sum As Double
        sum = 0.0

        Dim mre, mim As Double
        For n = 0 To nd
            For m = -n To n
                ' Coefficients are stored with m shifted by n, so column m + n runs from 0 to 2n.
                ' For n = 1, m = -1 reads column 0 and m = 1 reads column 2.
                mre = cell1(c0, c1, c2).mre(n, m + n)
                mim = cell1(c0, c1, c2).mim(n, m + n)
                Dim cc As complex
                ' turbo = 1 selects sphharm3 and any other value selects sphharm2. The result's x
                ' and y fields are used as the real and imaginary parts.
                If turbo = 1 Then
                    cc = sphharm3(the, phi, n, m)
                Else
                    cc = sphharm2(the, phi, n, m)
                End If
                ' Adds the real part of (mre + i*mim) times the harmonic, divided by rp^(n+1), so
                ' higher orders fall off faster with distance. mpexpc1 calls this only when the
                ' distance meets its threshold.
                sum = sum + (mre * cc.x - mim * cc.y) / rp ^ (n + 1)
            Next
        Next
        ' eps is applied once to the whole series, so this result can be added directly to the
        ' direct sums.
        get_v1 = eps * sum
        Exit Function
        ''*** エラー時
L0:
        ' Any runtime error, such as an index outside the cell array, returns the shared sentinel
        ' to mpexpc1.
        get_v1 = -9.99999999E+99
        Exit Function
    End Function

    ''**************************************************
    ''*** 無限級数法　セル２　ポテンシャル
    ''**************************************************
    Private Function get_v2(ByVal x As Double, ByVal y As Double, _
                        ByVal z As Double, ByVal c0 As Integer, _
                        ByVal c1 As Integer, ByVal c2 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Same series as get_v1, taken from the cell2 array and used by mpexpc1 for far level-2
        ' cells.
        Dim rx As Double
        Dim ry As Double
        Dim rz As Double
        rx = x - cell2(c0, c1, c2).cx(0)
        ry = y - cell2(c0, c1, c2).cx(1)
        rz = z - cell2(c0, c1, c2).cx(2)

        Dim nd As Integer
        nd = Val(txtDim.Text)

        Dim rp, the, phi As Double
        Call recttospher(rx, ry, rz, rp, the, phi)
        Dim n, m As Integer
        Dim sum As Double
        sum = 0.0

        Dim mre, mim As Double
        For n = 0 To nd
            For m = -n To n
                mre = cell2(c0, c1, c2).mre(n, m + n)
                mim = cell2(c0, c1, c2).mim(n, m + n)
                Dim cc As complex
                If turbo = 1 Then
                    cc = sphharm3(the, phi, n, m)
                Else
                    cc = sphharm2(the, phi, n, m)
                End If
                sum = sum + (mre * cc.x - mim * cc.y) / rp ^ (n + 1)
            Next
        Next
        get_v2 = eps * sum
        Exit Function
        ''*** エラー時
L0:
        get_v2 = -9.99999999E+99
        Exit Function
    End Function

    ''**************************************************
    ''*** 無限級数法　セル３　ポテンシャル
    ''**************************************************
    Private Function get_v3(ByVal x As Double, ByVal y As Double, _
                        ByVal z As Double, ByVal c0 As Integer, _
                        ByVal c1 As Integer, ByVal c2 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Same series as get_v1, taken from the cell3 array for far level-3 cells.
        Dim rx As Double
        Dim ry As Double
        Dim rz As Double
        rx = x - cell3(c0, c1, c2).cx(0)
        ry = y - cell3(c0, c1, c2).cx(1)
        rz = z - cell3(c0, c1, c2).cx(2)

        Dim nd As Integer
        nd = Val(txtDim.Text)

        Dim rp, the, phi As Double
        Call recttospher(rx, ry, rz, rp, the, phi)
        Dim n, m As Integer
        Dim sum As Double
        sum = 0.0

        Dim mre, mim As Double
        For n = 0 To nd
            For m = -n To n
                mre = cell3(c0, c1, c2).mre(n, m + n)
                mim = cell3(c0, c1, c2).mim(n, m + n)
                Dim cc As complex
                If turbo = 1 Then
                    cc = sphharm3(the, phi, n, m)
                Else
                    cc = sphharm2(the, phi, n, m)
                End If
                sum = sum + (mre * cc.x - mim * cc.y) / rp ^ (n + 1)
            Next
        Next
        get_v3 = eps * sum
        Exit Function
        ''*** エラー時
L0:
        get_v3 = -9.99999999E+99
        Exit Function
    End Function

    ''**************************************************
    ''*** 無限級数法　セル４　ポテンシャル
    ''**************************************************
    Private Function get_v4(ByVal x As Double, ByVal y As Double, _
                        ByVal z As Double, ByVal c0 As Integer, _
                        ByVal c1 As Integer, ByVal c2 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Same series as get_v1, taken from the cell4 array for far level-4 cells.
        Dim rx As Double
        Dim ry As Double
        Dim rz As Double
        rx = x - cell4(c0, c1, c2).cx(0)
        ry = y - cell4(c0, c1, c2).cx(1)
        rz = z - cell4(c0, c1, c2).cx(2)

        Dim nd As Integer
        nd = Val(txtDim.Text)

        Dim rp, the, phi As Double
        Call recttospher(rx, ry, rz, rp, the, phi)
        Dim n, m As Integer
        Dim sum As Double
        sum = 0.0

        Dim mre, mim As Double
        For n = 0 To nd
            For m = -n To n
                mre = cell4(c0, c1, c2).mre(n, m + n)
                mim = cell4(c0, c1, c2).mim(n, m + n)
                Dim cc As complex
                If turbo = 1 Then
                    cc = sphharm3(the, phi, n, m)
                Else
                    cc = sphharm2(the, phi, n, m)
                End If
                sum = sum + (mre * cc.x - mim * cc.y) / rp ^ (n + 1)
            Next
        Next
        get_v4 = eps * sum
        Exit Function
        ''*** エラー時
L0:
        get_v4 = -9.99999999E+99
        Exit Function
    End Function


    ''**************************************************
    ''*** 無限級数法（局所展開）　セル２　ポテンシャル
    ''**************************************************
    Private Function get_v2l(ByVal x As Double, ByVal y As Double, _
                        ByVal z As Double, ByVal c0 As Integer, _
                        ByVal c1 As Integer, ByVal c2 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Evaluates the local series stored on level-2 cell (c0, c1, c2) about its centre, scaled
        ' by eps. mpexpc2 calls it for the cell that holds the point.
        Dim rx As Double
        Dim ry As Double
        Dim rz As Double
        rx = x - cell2(c0, c1, c2).cx(0)
        ry = y - cell2(c0, c1, c2).cx(1)
        rz = z - cell2(c0, c1, c2).cx(2)

        Dim nd As Integer
        nd = Val(txtDim.Text)

        Dim rp, the, phi As Double
        ' Here rp grows toward the cell's edge, unlike in the multipole routines, where it is kept
        ' large.
        Call recttospher(rx, ry, rz, rp, the, phi)
        Dim n, m As Integer
        Dim sum As Double
        sum = 0.0

        Dim zre, zim As Double
        For n = 0 To nd
            For m = -n To n
                ' zre and zim use the same (n, m + n) layout as the multipole arrays, so column 0
                ' holds m = -n.
                zre = cell2(c0, c1, c2).zre(n, m + n)
                zim = cell2(c0, c1, c2).zim(n, m + n)
                Dim cc As complex
                If turbo = 1 Then
                    cc = sphharm3(the, phi, n, m)
                Else
                    cc = sphharm2(the, phi, n, m)
                End If
                ' Real part of (zre + i*zim) times the harmonic, multiplied by rp^n. At the cell
                ' centre rp is 0, and because 0^0 evaluates to 1, only the n = 0 term remains.
                sum = sum + (zre * cc.x - zim * cc.y) * rp ^ n
            Next
        Next
        ' The eps factor matches the one used by get_vex2, whose results mpexpc2 adds to this
        ' value.
        get_v2l = eps * sum
        Exit Function
        ''*** エラー時
L0:
        get_v2l = -9.99999999E+99
        Exit Function
    End Function

    ''**************************************************
    ''*** 無限級数法（局所展開）　セル３　ポテンシャル
    ''**************************************************
    Private Function get_v3l(ByVal x As Double, ByVal y As Double, _
                        ByVal z As Double, ByVal c0 As Integer, _
                        ByVal c1 As Integer, ByVal c2 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Same local series as get_v2l, taken from the cell3 array for ncell = 3.
        Dim rx As Double
        Dim ry As Double
        Dim rz As Double
        rx = x - cell3(c0, c1, c2).cx(0)
        ry = y - cell3(c0, c1, c2).cx(1)
        rz = z - cell3(c0, c1, c2).cx(2)

        Dim nd As Integer
        nd = Val(txtDim.Text)

        Dim rp, the, phi As Double
        Call recttospher(rx, ry, rz, rp, the, phi)
        Dim n, m As Integer
        Dim sum As Double
        sum = 0.0

        Dim zre, zim As Double
        For n = 0 To nd
            For m = -n To n
                zre = cell3(c0, c1, c2).zre(n, m + n)
                zim = cell3(c0, c1, c2).zim(n, m + n)
                Dim cc As complex
                If turbo = 1 Then
                    cc = sphharm3(the, phi, n, m)
                Else
                    cc = sphharm2(the, phi, n, m)
                End If
                sum = sum + (zre * cc.x - zim * cc.y) * rp ^ n
            Next
        Next
        get_v3l = eps * sum
        Exit Function
        ''*** エラー時
L0:
        get_v3l = -9.99999999E+99
        Exit Function
    End Function

    ''**************************************************
    ''*** 無限級数法（局所展開）　セル４　ポテンシャル
    ''**************************************************
    Private Function get_v4l(ByVal x As Double, ByVal y As Double, _
                        ByVal z As Double, ByVal c0 As Integer, _
                        ByVal c1 As Integer, ByVal c2 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Same local series as get_v2l, taken from the cell4 array for ncell = 4.
        Dim rx As Double
        Dim ry As Double
        Dim rz As Double
        rx = x - cell4(c0, c1, c2).cx(0)
        ry = y - cell4(c0, c1, c2).cx(1)
        rz = z - cell4(c0, c1, c2).cx(2)

        Dim nd As Integer
        nd = Val(txtDim.Text)

        Dim rp, the, phi As Double
        Call recttospher(rx, ry, rz, rp, the, phi)
        Dim n, m As Integer
        Dim sum As Double
        sum = 0.0

        Dim zre, zim As Double
        For n = 0 To nd
            For m = -n To n
                zre = cell4(c0, c1, c2).zre(n, m + n)
                zim = cell4(c0, c1, c2).zim(n, m + n)
                Dim cc As complex
                If turbo = 1 Then
                    cc = sphharm3(the, phi, n, m)
                Else
                    cc = sphharm2(the, phi, n, m)
                End If
                sum = sum + (zre * cc.x - zim * cc.y) * rp ^ n
            Next
        Next
        get_v4l = eps * sum
        Exit Function
        ''*** エラー時
L0:
        get_v4l = -9.99999999E+99
        Exit Function
    End Function

    ''**************************************************
    ''*** 完全直接法　セル２　ポテンシャル
    ''**************************************************
    Private Function get_vex2(ByVal x As Double, ByVal y As Double, _
                             ByVal z As Double, _
                             ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Direct sum over the np charges held by level-2 cell (c1, c2, c3): each charge c at (x,
        ' y, z) adds c / r, and eps scales the total. A cell with np = 0 returns 0.
        Dim nq As Integer
        Dim i As Integer
        Dim qq, xx, yy, zz As Double
        Dim r, sum As Double
        nq = cell2(c1, c2, c3).np

        sum = 0
        For i = 0 To nq - 1

            qq = cell2(c1, c2, c3).cs(i).c
            xx = cell2(c1, c2, c3).cs(i).x
            yy = cell2(c1, c2, c3).cs(i).y
            zz = cell2(c1, c2, c3).cs(i).z

            r = ((x - xx) ^ 2 + (y - yy) ^ 2 + (z - zz) ^ 2) ^ 0.5
            ' A point that coincides with a charge, such as that charge's own position, skips it
            ' instead of dividing by zero.
            If r > 0 Then
                sum = sum + qq / r
            End If
        Next

        ' Scaling by eps here keeps direct and series contributions in the same units when mpexpc1
        ' or mpexpc2 adds them.
        get_vex2 = eps * sum
        Exit Function
        ''*** エラー時
L0:
        get_vex2 = -9.99999999E+99
        Exit Function
    End Function

    ''**************************************************
    ''*** 完全直接法　セル３　ポテンシャル
    ''**************************************************
    Private Function get_vex3(ByVal x As Double, ByVal y As Double, _
                             ByVal z As Double, _
                             ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Same direct sum as get_vex2, over the charges of level-3 cell (c1, c2, c3).
        Dim nq As Integer
        Dim i As Integer
        Dim qq, xx, yy, zz As Double
        Dim r, sum As Double
        nq = cell3(c1, c2, c3).np

        sum = 0
        For i = 0 To nq - 1

            qq = cell3(c1, c2, c3).cs(i).c
            xx = cell3(c1, c2, c3).cs(i).x
            yy = cell3(c1, c2, c3).cs(i).y
            zz = cell3(c1, c2, c3).cs(i).z

            r = ((x - xx) ^ 2 + (y - yy) ^ 2 + (z - zz) ^ 2) ^ 0.5
            If r > 0 Then
                sum = sum + qq / r
            End If
        Next

        get_vex3 = eps * sum
        Exit Function
        ''*** エラー時
L0:
        get_vex3 = -9.99999999E+99
        Exit Function
    End Function

    ''**************************************************
    ''*** 完全直接法　セル４　ポテンシャル
    ''**************************************************
    Private Function get_vex4(ByVal x As Double, ByVal y As Double, _
                             ByVal z As Double, _
                             ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer) As Double
        ''*** エラー時
        On Error GoTo L0

        ' Same direct sum as get_vex2, over the charges of level-4 cell (c1, c2, c3).
        Dim nq As Integer
        Dim i As Integer
        Dim qq, xx, yy, zz As Double
        Dim r, sum As Double
        nq = cell4(c1, c2, c3).np

        sum = 0
        For i = 0 To nq - 1

            qq = cell4(c1, c2, c3).cs(i).c
            xx = cell4(c1, c2, c3).cs(i).x
            yy = cell4(c1, c2, c3).cs(i).y
            zz = cell4(c1, c2, c3).cs(i).z

            r = ((x - xx) ^ 2 + (y - yy) ^ 2 + (z - zz) ^ 2) ^ 0.5
            If r > 0 Then
                sum = sum + qq / r
            End If
        Next

        get_vex4 = eps * sum
        Exit Function
        ''*** エラー時
L0:
        get_vex4 = -9.99999999E+99
        Exit Function
    End Function

    ''**************************************************
    ''*** ３−５：応用電磁界計算
    ''**************************************************
    ''*** 戻り値
    ''***      0:正常終了   1:エラー発生
    ''**************************************************
    ''*** 格子電圧　vdata の設定
    Private Function set_vdata2() As Integer
        ''*** エラー時
        On Error GoTo L1

        ''*** プログレスバーを用意する
        pgbRun.Focus()
        ' The bar is cleared before the grid pass so that progress starts from 0.
        pgbRun.ForeColor = Color.Blue
        pgbRun.Value = 0

        ''電位データのエリアを用意する
        ReDim vdata(div, div, div)
        ' After the ReDim, vdata holds div + 1 points per axis, indexed 0 to div, so div = 10
        ' gives 1331 grid points. The ReDim also discards any earlier values.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        For i = 0 To div
            For j = 0 To div
                For k = 0 To div
                    ''*** データを設定する
                    Dim x, y, z As Double
                    ' Grid point (i, j, k) sits at min plus the spacing times the index on each
                    ' axis, so index 0 is the minimum corner.
                    x = minx + dx * i
                    y = miny + dy * j
                    z = minz + dz * k
                    ' mpexp returns a potential or the shared sentinel. A sentinel stops the fill
                    ' at once and leaves the later entries at 0.
                    vdata(i, j, k) = mpexp(x, y, z)
                    ''*** エラー時
                    If vdata(i, j, k) = -9.99999999E+99 Then
                        GoTo L1
                    End If
                Next
            Next
            pgbRun.Focus()
            ' The bar advances once per x slice, after its (div + 1)^2 points are done; with div =
            ' 10, finishing i = 5 shows 50.
            pgbRun.Value = 100 * i / div
        Next

        ''*** 正常終了
        pgbRun.Value = 0

        ' A return of 0 means every grid point was filled; the bar is then reset to 0.
        set_vdata2 = 0
        Exit Function

        ''*** エラー時
L1:
        ' On failure, the bar is cleared, 1 is returned and g_message names this routine.
        pgbRun.Value = 0
        set_vdata2 = 1
        g_message = "格子電圧の設定に問題があります。(set_vdata2)"
    End Function

    ''*** 格子電圧　vqdata の設定
    Private Function set_vqdata2() As Integer
        ''*** エラー時
        On Error GoTo L0

        ''*** プログレスバーを用意する
        pgbRun.Focus()
        ' The bar is cleared before evaluating at the charge positions.
        pgbRun.ForeColor = Color.Blue
        pgbRun.Value = 0

        ''電位データのエリアを用意する
        ReDim vqdata(qno - 1)

        ' vqdata gets one entry per charge, indexed 0 to qno - 1. With qno = 0 the array is empty
        ' and the loop does not run.
        Dim i As Integer
        For i = 0 To qno - 1
            Dim x, y, z As Double
            x = q(i).x
            y = q(i).y
            z = q(i).z
            ' Here mpexp's result is multiplied by eps. A sentinel is stored unscaled and the loop
            ' moves on to the next charge.
            vqdata(i) = mpexp(x, y, z)
            If vqdata(i) <> -9.99999999E+99 Then
                vqdata(i) = vqdata(i) * eps
            End If

            ''*** プログレスバーの更新
            If (i Mod larger(qno \ 20, 1)) = 0 Then
                pgbRun.Focus()
                ' Percent of charges started, which reaches 100*(qno - 1)/qno at most before the
                ' bar is reset.
                pgbRun.Value = 100 * i / qno
            End If
        Next

        ''*** 正常終了
        pgbRun.Value = 0

        ' 0 reports success to the caller.
        set_vqdata2 = 0
        Exit Function

        ''*** エラー時
L0:
        pgbRun.Value = 0
        set_vqdata2 = 1
        g_message = "格子電圧の設定に問題があります。(set_vqdata2)"
    End Function

    ''*** 格子電圧　vdata の設定
    Private Function set_vdata3() As Integer
        ''*** エラー時
        On Error GoTo L1

        ''*** プログレスバーを用意する
        pgbRun.Focus()
        ' Uses the same grid fill and progress steps as set_vdata2, but each point goes through
        ' the nested-cell descent of mpexpc1.
        pgbRun.ForeColor = Color.Blue
        pgbRun.Value = 0

        ''電位データのエリアを用意する
        ReDim vdata(div, div, div)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        For i = 0 To div
            For j = 0 To div
                For k = 0 To div
                    ''*** データを設定する
                    Dim x, y, z As Double
                    x = minx + dx * i
                    y = miny + dy * j
                    z = minz + dz * k
                    ' A sentinel from mpexpc1 ends the pass through L1.
                    vdata(i, j, k) = mpexpc1(x, y, z)
                    ''*** エラー時
                    If vdata(i, j, k) = -9.99999999E+99 Then
                        GoTo L1
                    End If
                Next
            Next
            pgbRun.Focus()
            pgbRun.Value = 100 * i / div
        Next

        ''*** 正常終了
        pgbRun.Value = 0

        set_vdata3 = 0
        Exit Function

        ''*** エラー時
L1:
        pgbRun.Value = 0
        set_vdata3 = 1
        g_message = "格子電圧の設定に問題があります。(set_vdata3)"
    End Function

    ''*** 格子電圧　vqdata の設定
    Private Function set_vqdata3() As Integer
        ''*** エラー時
        On Error GoTo L0

        ''*** プログレスバーを用意する
        pgbRun.Focus()
        ' Uses the same per-charge pass as set_vqdata2, but through mpexpc1.
        pgbRun.ForeColor = Color.Blue
        pgbRun.Value = 0

        ''電位データのエリアを用意する
        ReDim vqdata(qno - 1)

        Dim i As Integer
        For i = 0 To qno - 1
            Dim x, y, z As Double
            x = q(i).x
            y = q(i).y
            z = q(i).z
            Dim v As Double
            ' Potential at the charge's own position, where get_vex2, get_vex3 and get_vex4 skip
            ' any charge at distance 0.
            v = mpexpc1(x, y, z)
            ' A failed charge ends the pass, and the function returns 1. No eps factor is applied
            ' here, because get_v*, get_v*l and get_vex* already multiply by eps.
            If v <> -9.99999999E+99 Then
                vqdata(i) = v
            Else
                GoTo L0
            End If

            ''*** プログレスバーの更新
            If (i Mod larger(qno \ 20, 1)) = 0 Then
                pgbRun.Focus()
                pgbRun.Value = 100 * i / qno
            End If
        Next

        ''*** 正常終了
        pgbRun.Value = 0

        set_vqdata3 = 0
        Exit Function

        ''*** エラー時
L0:
        pgbRun.Value = 0
        set_vqdata3 = 1
        g_message = "格子電圧の設定に問題があります。(set_vqdata3)"
    End Function

    ''*** 格子電圧　vdata の設定
    Private Function set_vdata4() As Integer
        ''*** エラー時
        On Error GoTo L1

        ''*** プログレスバーを用意する
        pgbRun.Focus()
        ' Uses the same grid fill as set_vdata2, but each point goes through mpexpc2, which uses
        ' the local series and the near-cell direct sums.
        pgbRun.ForeColor = Color.Blue
        pgbRun.Value = 0

        ''電位データのエリアを用意する
        ReDim vdata(div, div, div)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        For i = 0 To div
            For j = 0 To div
                For k = 0 To div
                    ''*** データを設定する
                    Dim x, y, z As Double
                    x = minx + dx * i
                    y = miny + dy * j
                    z = minz + dz * k
                    ' A sentinel from mpexpc2 ends the pass through L1.
                    vdata(i, j, k) = mpexpc2(x, y, z)
                    ''*** エラー時
                    If vdata(i, j, k) = -9.99999999E+99 Then
                        GoTo L1
                    End If
                Next
            Next
            pgbRun.Focus()
            pgbRun.Value = 100 * i / div
        Next

        ''*** 正常終了
        pgbRun.Value = 0

        set_vdata4 = 0
        Exit Function

        ''*** エラー時
L1:
        pgbRun.Value = 0
        set_vdata4 = 1
        g_message = "格子電圧の設定に問題があります。(set_vdata4)"
    End Function

    ''*** 格子電圧　vqdata の設定
    Private Function set_vqdata4() As Integer
        ''*** エラー時
        On Error GoTo L0

        ''*** プログレスバーを用意する
        pgbRun.Focus()
        ' Uses the same per-charge pass as set_vqdata3, but through mpexpc2.
        pgbRun.ForeColor = Color.Blue
        pgbRun.Value = 0

        ''電位データのエリアを用意する
        ReDim vqdata(qno - 1)

        Dim i As Integer
        For i = 0 To qno - 1
            Dim x, y, z As Double
            x = q(i).x
            y = q(i).y
            z = q(i).z
            Dim v As Double
            ' mpexpc2 finds the cell that holds this charge's position and combines that cell's
            ' local series with the nearby direct sums.
            v = mpexpc2(x, y, z)
            ' As in set_vqdata3, a failed charge ends the pass, and the function returns 1.
            If v <> -9.99999999E+99 Then
                vqdata(i) = v
            Else
                GoTo L0
            End If

            ''*** プログレスバーの更新
            If (i Mod larger(qno \ 20, 1)) = 0 Then
                pgbRun.Focus()
                ' The bar is updated every larger(qno \ 20, 1) charges, as in the other vqdata
                ' routines.
                pgbRun.Value = 100 * i / qno
            End If
        Next

        ''*** 正常終了
        pgbRun.Value = 0

        set_vqdata4 = 0
        Exit Function

        ''*** エラー時
L0:
        pgbRun.Value = 0
        set_vqdata4 = 1
        g_message = "格子電圧の設定に問題があります。(set_vqdata4)"
    End Function

#End Region

End Class
