' Builds survival-time distribution tables for the survival form, fits exponential and Weibull
' curves to them, and drives both from the table-creation button. cmdSDist_Click loads the
' selected columns through stat_makedata, then fills the shared sdata2 grid with one of three
' builders: set_lifetable, set_KMtable, or set_lifetable2 for pre-grouped interval counts. It then
' always calls set_est1, which reads the cumulative survival column of that grid, and finally
' disp_sgrid. sdata2, ndiv, ngroup, smedian and smean are form-level state, so set_est1 must run
' after a builder. Each step returns 0 on success or 1 after setting g_message.
Option Compare Text
Imports System.Math

Partial Public Class frmSurvival
    Inherits System.Windows.Forms.Form

    'Declaration of variables

    Private Function set_lifetable2() As Integer
        '生存時間分布表の作成（死亡時間の異なる確認）
        On Error GoTo LL
        ' Expects column 0 to hold interval boundary times, followed by one pair of columns per
        ' group: the count alive at each boundary, then the deaths in that interval.
        Dim i, j, k As Integer
        Dim rdev As Double

        ' Only the time column and the first group's two columns are checked for blanks, so an
        ' all-blank row in a later group passes.
        For i = 0 To gs_recnumber(0) - 1
            If CStr(gs_data(i, 0)) = "" And CStr(gs_data(i, 1)) = "" And CStr(gs_data(i, 2)) = "" Then
                g_message = "すべて空欄の行は削除して下さい。(set_lifetable2)"
                set_lifetable2 = 1
                Exit Function
            End If
        Next

        ' The last record only closes the final interval. For example, 5 records give intervals
        ' 0..3, and row 4 is a zero-width closing row.
        ndiv = gs_recnumber(0) - 1  '変数n+1の列を入力

        ' The column count is one time column plus two per group, so 5 columns give 2 groups. The
        ' caller requires (gs_varnumber - 1) Mod 2 = 0, so the division is exact.
        ngroup = (gs_varnumber - 1) / 2
        ReDim sdata2(ndiv, ngroup - 1)
        ReDim smedian(ngroup - 1)
        ReDim smean(ngroup - 1)
        For j = 0 To ngroup - 1

            '階級値の定義
            For i = 0 To ndiv - 1
                ' Interval i runs from boundary i to boundary i+1. For example, times 0, 10, 25
                ' give widths 10 and 15.
                sdata2(i, j).stime = gs_data(i, 0)
                sdata2(i, j).etime = gs_data(i + 1, 0)
                sdata2(i, j).tdev = gs_data(i + 1, 0) - gs_data(i, 0)
            Next i
            sdata2(ndiv, j).stime = gs_data(ndiv, 0)
            sdata2(ndiv, j).etime = gs_data(ndiv, 0)

            '階級ごとの死亡総数・生存総数の計算
            For i = 0 To ndiv
                ' Group j uses column 2j+1 for alive counts and 2j+2 for deaths. A blank death
                ' cell is stored as -1 so the closing row can detect it below.
                sdata2(i, j).alive = Val(gs_data(i, 2 * j + 1))
                If CStr(gs_data(i, 2 * j + 2)) <> "" Then
                    sdata2(i, j).death = Val(gs_data(i, 2 * j + 2))
                Else
                    sdata2(i, j).death = -1
                End If
            Next i

            '階級ごとの調査打ち切り数（打ち切られた個体数）の計算
            For i = 0 To ndiv - 1
                ' Censored count = alive at start - alive at next boundary - deaths. For example,
                ' 100 - 80 - 15 gives 5. Rows with no one alive get 0.
                If (sdata2(i, j).alive > 0) Then
                    sdata2(i, j).dstop = sdata2(i, j).alive - sdata2(i + 1, j).alive - sdata2(i, j).death
                Else
                    sdata2(i, j).dstop = 0
                End If
            Next i

            '階級ごとの解析対象個体数の計算
            If sdata2(ndiv, j).death = -1 Then
                sdata2(ndiv, j).dstop = sdata2(ndiv, j).alive
            End If

            ' This is the actuarial adjustment: censored subjects count as at risk for half the
            ' interval. For example, 100 alive with 5 censored gives 97.5.
            For i = 0 To ndiv - 1
                'Since problems were found in the intermediate version, the program method of calculating the number of analysis targets was modified.
                sdata2(i, j).risk = sdata2(i, j).alive - sdata2(i, j).dstop / 2
            Next i
            sdata2(ndiv, j).risk = sdata2(ndiv, j).alive - sdata2(ndiv, j).dstop / 2

            '階級ごとの死亡率の計算
            For i = 0 To ndiv - 1
                ' For example, 15 deaths / 97.5 at risk gives 0.1538, so the interval survival
                ' ratio below is 0.8462.
                sdata2(i, j).rdeath = sdata2(i, j).death / sdata2(i, j).risk
            Next i

            '階級ごとの生存率の計算
            For i = 0 To ndiv - 1
                sdata2(i, j).ralive = 1 - sdata2(i, j).rdeath
            Next i

            '累積生存率の計算
            sdata2(0, j).talive = 1
            ' Survival at the start of interval i is the product of all earlier interval ratios.
            ' When the previous ratio is not positive, talive keeps the zero that ReDim gave it.
            For i = 1 To ndiv - 1
                If sdata2(i - 1, j).ralive > 0 Then
                    sdata2(i, j).talive = sdata2(i - 1, j).talive * sdata2(i - 1, j).ralive
                End If
            Next i
            ' The closing row holds survival at the end of the last interval.
            sdata2(ndiv, j).talive = sdata2(ndiv - 1, j).talive * sdata2(ndiv - 1, j).ralive

            '標準誤差の計算
            For i = 1 To ndiv - 1
                ' This is a Greenwood-form sum of d/(n(n-d)) over earlier intervals, using the
                ' alive count rather than the adjusted risk. Row 0 gets no standard error.
                rdev = 0
                For k = 0 To i - 1
                    rdev = rdev + sdata2(k, j).death / sdata2(k, j).alive / (sdata2(k, j).alive - sdata2(k, j).death)
                Next k
                sdata2(i, j).sdalive = sdata2(i, j).talive * rdev ^ 0.5
            Next i

            '平均余命の計算
            For i = 0 To ndiv - 1
                ' Each row's value is the rectangle area talive × width under the survival step
                ' curve.
                sdata2(i, j).meanlife = sdata2(i, j).talive * sdata2(i, j).tdev
            Next i

            '死亡密度の計算
            For i = 0 To ndiv - 1
                ' Density is rdeath × talive / width, and hazard is rdeath / width. For example,
                ' 0.1538 over a width of 10 gives a hazard of 0.01538.
                sdata2(i, j).pdeath = sdata2(i, j).rdeath * sdata2(i, j).talive / sdata2(i, j).tdev
            Next i

            '瞬間ハザードの計算
            For i = 0 To ndiv - 1
                sdata2(i, j).hazard = sdata2(i, j).rdeath / sdata2(i, j).tdev
            Next i

            '累積ハザードの計算
            For i = 0 To ndiv - 1
                ' Cumulative hazard is -ln S. Rows with zero survival are skipped, so they keep 0
                ' instead of taking the log of zero.
                If sdata2(i, j).talive > 0 Then
                    sdata2(i, j).thazard = -Log(sdata2(i, j).talive)
                End If
            Next i

            '生存者が初めて50%になる時刻の計算（中央値）
            For i = 0 To ndiv - 1
                ' The median is the start time of the first interval whose starting survival is
                ' below 0.5, with no interpolation. If survival never drops below 0.5, smedian
                ' stays 0.
                If sdata2(i, j).talive < 0.5 Then
                    smedian(j) = sdata2(i, j).stime
                    Exit For
                End If
            Next i

            '平均寿命の計算
            smean(j) = 0
            ' The mean is the left-endpoint area under the survival curve, counting only intervals
            ' that still have subjects alive.
            For i = 0 To ndiv - 1
                If sdata2(i, j).alive > 0 Then
                    smean(j) = smean(j) + sdata2(i, j).tdev * sdata2(i, j).talive
                End If
            Next i
        Next

        Return 0

LL:
        ' Any runtime error in the loops lands here, and the function returns 1 with the message.
        set_lifetable2 = 1
        g_message = "生存時間分布表の作成に問題があります。(set_lifetable2)"
    End Function

    Private Function set_est1() As Integer
        'add-in version 6 March 13,2009
        '指数分布とワイブル分布のパラメータの最小二乗推定をする
        'add-in version 16 2017/Dec/1
        'この関数は「Private Function set_lifetable2() As Integer」、「Private Function set_KMtable() As Integer」の後に実行しないとエラーが生じます。
        '（追記ここまで）
        On Error GoTo LL

        ' Results are per group: estlambda for the exponential rate, estwa and estwb for the
        ' Weibull shape and scale, and rexp and rweibull for the fit correlations.
        ReDim estlambda(ngroup - 1)
        ReDim estwa(ngroup - 1)
        ReDim estwb(ngroup - 1)
        Dim i, j, k As Integer
        Dim s1, s2, s3 As Double
        Dim ss1, ss2, ss3 As Double
        Dim rdev As Double
        Dim start(ngroup - 1) As Integer
        Dim last(ngroup - 1) As Integer
        Dim ncount As Integer

        ' start is the first row with survival below 1, and last is the row before the first zero
        ' survival, or ndiv-1. For example, talive 1, 0.9, 0.7, 0 gives rows 1..2, so both logs
        ' stay finite at those rows.
        For j = 0 To ngroup - 1
            For i = 0 To ndiv
                If sdata2(i, j).talive < 1 Then
                    start(j) = i
                    Exit For
                End If
            Next
            For i = 0 To ndiv
                If sdata2(i, j).talive = 0 Or i = ndiv Then
                    last(j) = i - 1
                    Exit For
                End If
            Next
        Next

        '指数分布
        For j = 0 To ngroup - 1
            ss1 = 0
            ss2 = 0

            'パラメータの推定
            For i = start(j) To last(j)
                ' S(t) = exp(-λt) gives ln S = -λt, a regression through the origin with λ = -Σ
                ' t·lnS / Σ t². For example, a single point t = 10, S = 0.9 gives λ ≈ 0.0105.
                ss1 = ss1 + sdata2(i, j).stime ^ 2
                ss2 = ss2 + sdata2(i, j).stime * Log(sdata2(i, j).talive)
            Next
            estlambda(j) = -ss2 / ss1
        Next

        'ワイブル分布
        For j = 0 To ngroup - 1
            ncount = last(j) - start(j) + 1
            ss1 = 0
            ss2 = 0
            For i = start(j) To last(j)
                ' ln(-ln S) = a·ln t - a·ln b is fitted by centred least squares: the slope is
                ' estwa, and the intercept s2 - a·s3 equals -a·ln b, which gives estwb.
                ss1 = ss1 + Log(sdata2(i, j).stime)
                ss2 = ss2 + Log(-Log(sdata2(i, j).talive))
            Next
            s3 = ss1 / ncount
            s2 = ss2 / ncount
            ss1 = 0
            ss2 = 0
            For i = start(j) To last(j)
                ss1 = ss1 + (Log(sdata2(i, j).stime) - s3) ^ 2
                ss2 = ss2 + (Log(sdata2(i, j).stime) - s3) * (Log(-Log(sdata2(i, j).talive)) - s2)
            Next
            estwa(j) = ss2 / ss1
            estwb(j) = Exp(-(s2 - estwa(j) * s3) / estwa(j))
        Next

        Dim r(,) As Double
        ReDim r(ngroup - 1, ndiv - 1)
        ReDim rexp(ngroup - 1)
        ReDim rweibull(ngroup - 1)
        ' Each fit is scored by the Pearson correlation of its linearised points, built from
        ' population means, variances and covariance.
        For j = 0 To ngroup - 1
            ncount = last(j) - start(j) + 1

            '指数分布
            ss1 = 0
            ss2 = 0
            For i = start(j) To last(j)
                ss1 = ss1 + sdata2(i, j).stime
                ' The correlation is between t and -ln S, so it is positive when survival falls
                ' with time.
                ss2 = ss2 - Log(sdata2(i, j).talive)
            Next
            s1 = ss1 / ncount
            s2 = ss2 / ncount
            ss1 = 0
            ss2 = 0
            ss3 = 0
            For i = start(j) To last(j)
                ss1 = ss1 + sdata2(i, j).stime ^ 2
                ss2 = ss2 + Log(sdata2(i, j).talive) ^ 2
                ss3 = ss3 - sdata2(i, j).stime * Log(sdata2(i, j).talive)
            Next
            ss1 = ss1 / ncount - s1 ^ 2
            ss2 = ss2 / ncount - s2 ^ 2
            ss3 = ss3 / ncount - s1 * s2
            rexp(j) = ss3 / (ss1 * ss2) ^ 0.5

            'ワイブル分布
            ss1 = 0
            ss2 = 0
            For i = start(j) To last(j)
                ss1 = ss1 + Log(sdata2(i, j).stime)
                ss2 = ss2 + Log(-Log(sdata2(i, j).talive))
            Next
            s1 = ss1 / ncount
            s2 = ss2 / ncount
            ss1 = 0
            ss2 = 0
            ss3 = 0
            For i = start(j) To last(j)
                ss1 = ss1 + Log(sdata2(i, j).stime) ^ 2
                ss2 = ss2 + Log(-Log(sdata2(i, j).talive)) ^ 2
                ss3 = ss3 + Log(sdata2(i, j).stime) * Log(-Log(sdata2(i, j).talive))
            Next
            ss1 = ss1 / ncount - s1 ^ 2
            ss2 = ss2 / ncount - s2 ^ 2
            ss3 = ss3 / ncount - s1 * s2
            rweibull(j) = ss3 / (ss1 * ss2) ^ 0.5
        Next
        Return 0
LL:
        ' This path returns 1 explicitly with its own message.
        g_message = "指数分布とワイブル分布のパラメータ推定に問題があります。"
        Return 1
    End Function


    ''' <summary>
    ''' Each cell holds one subject's time. A trailing "+" marks a censored time, and the number
    ''' before it is parsed with Val.
    ''' </summary>
    Private Function set_KMtable() As Integer
        'Kaplan-Meier推定法による生存時間分布表の作成
        'add-in version 5 May 29,2008
        'add-in version 6 March 13,2009
        '生存数曲線を書く, データの大小関係を変えた
        'set_est1を呼び出すように変更
        On Error GoTo LL

        Dim i, j, k, m, n As Integer
        Dim rdev As Double
        Dim st As String     '(8)追加
        Dim ltime(), data_a As Double  '(8)追加
        Dim iplus As Integer  '(8)追加
        Dim data_count As Integer   '(8)追加
        Dim sort_array() As Integer    '並び替える元の配列
        Dim ls As Integer

        ' With rdbData4 every record is read from column 0 as a single group. Otherwise each
        ' selected variable column is its own group, and ialive holds its record count.
        If rdbData4.Checked Then
            ngroup = 1
        Else
            ngroup = gs_varnumber  '変数番号=級番号
        End If

        ReDim ialive(ngroup - 1)

        For j = 0 To ngroup - 1
            ialive(j) = gs_recnumber(j)
        Next

        'dataの数をカウント
        data_count = 0
        For j = 0 To ngroup - 1
            ' ltime is sized for the worst case where every time is distinct.
            data_count = data_count + gs_recnumber(j)
        Next

        '(8)-------------------------------------------------------------ここから下の規模を小さくした
        'すべての時間をltimeに入れる（重複あり)
        ls = 0
        ReDim ltime(data_count - 1)
        For j = 0 To ngroup - 1
            For i = 0 To gs_recnumber(j) - 1
                st = gs_data(i, j)
                If SRight(st, 1) = "+" Then
                    data_a = Val(SLeft(st, Len(st) - 1))
                Else
                    data_a = Val(st)
                End If
                n = 0
                For k = 0 To ls - 1
                    If ltime(k) = data_a Then
                        n = 1
                        Exit For
                    End If
                Next
                If n = 0 Then
                    ltime(ls) = data_a
                    ls = ls + 1
                End If
            Next i
        Next

        '重複は消去する
        ReDim Preserve ltime(ls - 1)

        '配列整理番号を配置する
        ReDim sort_array(ls - 1)
        For i = 0 To ls - 1
            sort_array(i) = i
        Next
        'sort_arrayが並び方を指定するもので本来のプログラムでは使わない。
        'ソートする
        k = 0
        ' The interval construction below assumes ltime is ascending after this call. sort_array
        ' carries the permutation only.
        bubble_sort(ls, ltime, sort_array, k) 'ltimeを用いて整理する
        '(8)--------------------------------------------------------------ここから上の規模を小さくした

        ndiv = ls                          '変数ｎ+1の列を入力

        '階級値の定義
        ReDim sdata2(ndiv, ngroup - 1)
        ReDim smean(ngroup - 1)
        ReDim smedian(ngroup - 1)

        ' All groups share the intervals (0,t1], (t1,t2], and so on. For example, times 3, 5, 5+,
        ' 8 give (0,3], (3,5], (5,8] and a closing row at 8.
        For j = 0 To ngroup - 1
            For i = 0 To ndiv - 1
                If i = 0 Then
                    sdata2(i, j).stime = 0
                    sdata2(i, j).etime = ltime(i) '(8)以上のコードを変更,後ろも同様)
                    sdata2(i, j).tdev = sdata2(i, j).etime - sdata2(i, j).stime
                Else
                    sdata2(i, j).stime = sdata2(i - 1, j).etime
                    sdata2(i, j).etime = ltime(i)
                    sdata2(i, j).tdev = sdata2(i, j).etime - sdata2(i, j).stime
                End If
            Next i
            sdata2(ndiv, j).stime = sdata2(ndiv - 1, j).etime
            sdata2(ndiv, j).etime = sdata2(ndiv - 1, j).etime
        Next

        '階級ごとに死亡数と打ち切り数をカウント
        '（死亡が打ち切りに対応するときは、死亡が打ち切り時間より小さいだろうという前提を取り除き、
        'データの括弧記号を使ってカウント方法を変更した。）
        ReDim stopratio(ngroup - 1)
        ' Each record is counted in the interval where stime < t <= etime. The closing row has
        ' stime = etime, so it never receives one. stopratio becomes the censored fraction of each
        ' group.
        For j = 0 To ngroup - 1
            For i = 0 To gs_recnumber(j) - 1
                st = gs_data(i, j)
                If SRight(st, 1) = "+" Then
                    iplus = 1
                    data_a = Val(SLeft(st, Len(st) - 1))
                    stopratio(j) = stopratio(j) + 1

                Else
                    iplus = 0
                    data_a = Val(st)
                End If
                'iplusは+の有無を示す
                For k = 0 To ndiv
                    If data_a > sdata2(k, j).stime And data_a <= sdata2(k, j).etime Then
                        If iplus = 1 Then
                            sdata2(k, j).dstop = sdata2(k, j).dstop + 1
                        Else
                            sdata2(k, j).death = sdata2(k, j).death + 1
                        End If
                    End If
                Next
            Next i
            stopratio(j) = stopratio(j) / gs_recnumber(j)
        Next

        '階級ごとの生存数
        For j = 0 To ngroup - 1
            ' Alive counts step down by deaths plus censored. In the example: 4, 3, 1, 0.
            sdata2(0, j).alive = ialive(j)
            For i = 1 To ndiv
                sdata2(i, j).alive = sdata2(i - 1, j).alive - sdata2(i - 1, j).death - sdata2(i - 1, j).dstop
            Next i
        Next

        '階級ごとの解析対象個体数の計算
        For j = 0 To ngroup - 1
            ' The half-censor adjustment is kept, so (3,5] in the example has risk 3 - 0.5 = 2.5
            ' and rdeath 0.4.
            For i = 0 To ndiv - 1
                'Since problems were found in the intermediate version, the program method of calculating the number of analysis targets was modified.
                sdata2(i, j).risk = sdata2(i, j).alive - sdata2(i, j).dstop / 2
            Next i
        Next

        '階級ごとの死亡率の計算
        For j = 0 To ngroup - 1
            For i = 0 To ndiv - 1
                sdata2(i, j).rdeath = sdata2(i, j).death / sdata2(i, j).risk
            Next i
        Next

        '階級ごとの生存率の計算
        For j = 0 To ngroup - 1
            For i = 0 To ndiv - 1
                sdata2(i, j).ralive = 1 - sdata2(i, j).rdeath
            Next i
        Next

        '累積生存率の計算
        For j = 0 To ngroup - 1
            ' Unlike set_lifetable2 there is no positive-ratio guard. In the example talive is 1,
            ' 0.75, 0.45, then 0 at the closing row.
            sdata2(0, j).talive = 1
            For i = 1 To ndiv - 1
                sdata2(i, j).talive = sdata2(i - 1, j).talive * sdata2(i - 1, j).ralive
            Next i
            sdata2(ndiv, j).talive = sdata2(ndiv - 1, j).talive * sdata2(ndiv - 1, j).ralive
        Next

        '標準誤差の計算
        For j = 0 To ngroup - 1
            For i = 1 To ndiv - 1
                rdev = 0
                For k = 0 To i - 1
                    rdev = rdev + sdata2(k, j).death / sdata2(k, j).alive / (sdata2(k, j).alive - sdata2(k, j).death)
                Next k
                sdata2(i, j).sdalive = sdata2(i, j).talive * rdev ^ 0.5
            Next i
        Next

        '平均余命の計算
        For j = 0 To ngroup - 1
            For i = 0 To ndiv - 1
                sdata2(i, j).meanlife = sdata2(i, j).talive * sdata2(i, j).tdev
            Next i
        Next

        '死亡密度の計算
        For j = 0 To ngroup - 1
            For i = 0 To ndiv - 1
                sdata2(i, j).pdeath = sdata2(i, j).rdeath * sdata2(i, j).talive / sdata2(i, j).tdev
            Next i
        Next

        '瞬間ハザードの計算
        For j = 0 To ngroup - 1
            For i = 0 To ndiv - 1
                sdata2(i, j).hazard = sdata2(i, j).rdeath / sdata2(i, j).tdev
            Next i
        Next

        '累積ハザードの計算
        For j = 0 To ngroup - 1
            For i = 0 To ndiv - 1
                If sdata2(i, j).talive > 0 Then
                    sdata2(i, j).thazard = -Log(sdata2(i, j).talive)
                End If
            Next i
        Next

        '生存者が初めて50%になる時刻の計算（中央値）
        For j = 0 To ngroup - 1
            For i = 0 To ndiv - 1
                ' In the example the first starting survival below 0.5 is 0.45, at stime 5, so the
                ' median is 5.
                If sdata2(i, j).talive < 0.5 Then
                    smedian(j) = sdata2(i, j).stime
                    Exit For
                End If
            Next i
        Next

        '平均寿命の計算
        For j = 0 To ngroup - 1
            smean(j) = 0
            ' In the example the mean is 3×1 + 2×0.75 + 3×0.45 = 5.85.
            For i = 0 To ndiv - 1
                If sdata2(i, j).alive > 0 Then
                    smean(j) = smean(j) + sdata2(i, j).tdev * sdata2(i, j).talive
                End If
            Next i
        Next
        Return 0

LL:
        set_KMtable = 1
        g_message = "Kaplan-Meier推定法の計算に問題があります。(set_KMtable)"
    End Function
    ''' <summary>
    ''' Clears the global form reference once this instance is disposed.
    ''' </summary>
    Private Sub frmSurvival_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmSurvival = Nothing
    End Sub

    ''' <summary>
    ''' Docks the form at the top-right of the MDI parent with a 25-pixel margin and fills the
    ''' graph, distribution and prediction choices with their defaults.
    ''' </summary>
    Private Sub frmSurvival_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        cmbGraph1.Items.Clear()
        cmbGraph1.Items.Add("生存数")
        cmbGraph1.Items.Add("生存関数")
        cmbGraph1.Items.Add("ハザード関数")
        cmbGraph1.Items.Add("累積ハザード関数")
        cmbGraph1.Items.Add("指数分布確認")
        cmbGraph1.Items.Add("ワイブル分布確認")
        cmbGraph1.Text = "生存数"

        cmbDist.Items.Clear()                                         '分布のタイプをセット
        cmbDist.Items.Add("（混合）指数分布")
        cmbDist.Items.Add("（混合）ワイブル分布")
        cmbDist.Text = "（混合）ワイブル分布"
        cmbKMGraph.Items.Clear()
        cmbKMGraph.Items.Add("予測曲線なし")
        cmbKMGraph.Items.Add("最小2乗予測")
        cmbKMGraph.Items.Add("最尤予測")
        cmbKMGraph.Text = "最尤予測"

    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' Only creates the settings form and stores it in the global. Nothing here shows it.
        g_frmSt_Set = New frmSt_Set
    End Sub
    Private Sub cmdSDist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSDist.Click
        '生存時間分布表の作成
        '生存時間分布表の作成（死亡数と打ち切り数を含む）
        '生存時間分布表の作成（死亡時間の異なる確認）
        'Kaplan-Meier推定法による生存時間分布表の作成

        'add-in version 7  March 6,2020
        '       分布表の作成時の編集されたグリッドの反映処理を変更した
        'add-in version 7  Febuary 4,2016
        '       カレントレコードナンバーなどを反映する機能を追加した。
        Dim i As Integer
        ' The ivnum value passed to stat_makedata differs per data layout, and a return of 1 goes
        ' to the shared message box.
        Dim ivnum As Integer
        On Error GoTo LL
        ' This generic message is shown if a runtime error occurs before a called function sets
        ' its own.
        g_message = "分布表の作成に問題があります。"


        'データのセットと変数の指定
        If rdbData1.Checked = True Then
            ivnum = 0
            i = stat_makedata(ivnum)
            If i = 1 Then GoTo LL

            If gs_varnumber <= 1 Then
                g_message = "先頭列データの場合、変数は2つ以上選択して下さい。"
                GoTo LL
            End If
            '分布表の作成
            If rdbTDev1.Checked = True Then
                i = set_lifetable()
                If i = 1 Then GoTo LL
            ElseIf rdbTDev2.Checked = True Then
                i = set_KMtable()
                If i = 1 Then GoTo LL
            End If
        ElseIf rdbData2.Checked = True Then
            ivnum = 3
            i = stat_makedata(ivnum)
            If i = 1 Then GoTo LL

            If rdbTDev1.Checked = True Then
                i = set_lifetable()
                If i = 1 Then GoTo LL
            ElseIf rdbTDev2.Checked = True Then
                i = set_KMtable()
                If i = 1 Then GoTo LL
            End If
        ElseIf rdbData3.Checked = True Then
            ivnum = 100
            i = stat_makedata(ivnum)
            If i = 1 Then GoTo LL

            'データの列数が不適切ならば終了する
            If (gs_varnumber < 3) Or ((gs_varnumber - 1) Mod 2 <> 0) Then
                g_message = "変数選択に問題があります。3列以上で、最初の列は時間です。"
                GoTo LL
            End If
            'データのチェックと分布表の作成
            i = set_lifetable2()
            If i = 1 Then GoTo LL
        End If

        '推定パラメータの決定
        i = set_est1()
        If i = 1 Then GoTo LL

        '分布表の表示
        i = disp_sgrid()
        If i = 1 Then GoTo LL
        Exit Sub

LL:
        MsgBox(g_message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Sub
End Class
