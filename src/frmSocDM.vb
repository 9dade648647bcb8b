' Turns each record's scores on several variables into per-record rank data, then evaluates the
' variables from those ranks, shown as a rank table, a pairwise comparison probability table,
' normal-score weights, or weighted-mean and paired-comparison evaluations. Every button handler
' first calls Stat.stat_makedata(2) and set_rdata, then runs only the helpers it needs: set_sc
' followed by normalweight for the category-based results, or set_padv for the pairwise results.
' The helpers pass their results to each other through the class fields rdata, sc, nc, pweight,
' nweight and padv, so within one click they must run in that order. Helpers return 0 on success
' or 1 after putting a message in g_message, which the handler then shows in a message box.
' Results are never drawn here: each handler fills the global g_resgridcaption, g_resgridrow,
' g_resgridcol and g_resgriddata, disposes any earlier g_frmResultGrid and creates a new one.
Option Strict Off
Option Explicit On

Public Class frmSocDM
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Rank of every variable within each record, indexed (record, variable); rebuilt by set_rdata
    ''' on every click and read by set_sc, set_padv and the evaluation handlers.
    ''' </summary>
    Dim rdata(,) As Double
    ''' <summary>
    ''' Distinct rank values found in rdata, sorted into slots 0 to nc-1 by set_sc; with 51 fixed
    ''' slots, more distinct values than that raise an index error inside set_sc, which then returns
    ''' 1.
    ''' </summary>
    Dim sc(50) As Double
    Dim nc As Integer 'データのカテゴリ数
    ''' <summary>
    ''' pweight and nweight run parallel to sc: entry k belongs to the rank value sc(k), and
    ''' normalweight sizes both to nc.
    ''' </summary>
    Dim pweight() As Double
    Dim nweight() As Double
    ''' <summary>
    ''' padv(i, j) is the smoothed share of records in which variable i has the smaller rank value
    ''' than variable j; built by set_padv.
    ''' </summary>
    Dim padv(,) As Double
    ''' <summary>
    ''' Handed to Stat.stat_rank on every call in set_rdata; nothing in this file assigns it.
    ''' </summary>
    Dim dtie As Integer

    ''' <summary>
    ''' Creating the form attaches it to the MDI parent and displays it, so a caller only needs New.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '    '　この呼び出しは、Windows フォーム デザイナーで必要です。


        InitializeComponent()

        MyBase.MdiParent = g_frmMDIAnalysis
        MyBase.Show()

    End Sub

    ''' <summary>
    ''' Copies one record at a time into vdata, ranks it with Stat.stat_rank and stores the ranks in
    ''' rdata, reversed when optData2 is checked.
    ''' </summary>
    Private Function set_rdata() As Integer
        ' 個人データの順位データを作成する
        On Error GoTo set_rdata_err
        Dim cnt1, vcnt, rcnt, rc1 As Integer
        Dim vdata(Stat.gs_varnumber - 1) As Double
        Dim vrank(Stat.gs_varnumber - 1) As Double
        Dim rc2 As Integer
        ReDim rdata(Stat.gs_recnumber(0) - 1, Stat.gs_varnumber - 1)

        For cnt1 = 0 To Stat.gs_recnumber(0) - 1
            For vcnt = 0 To Stat.gs_varnumber - 1
                vdata(vcnt) = Stat.gs_data(cnt1, vcnt)
            Next vcnt
            rc2 = Stat.stat_rank(Stat.gs_varnumber, vdata, vrank, dtie)
            For vcnt = 0 To Stat.gs_varnumber - 1
                If optData2.Checked = True Then
                    ' Reversal maps rank r to n - r + 1; with 5 variables rank 1 becomes 5 and
                    ' rank 2 becomes 4, so the direction of every later result flips with this
                    ' option.
                    rdata(cnt1, vcnt) = Stat.gs_varnumber - vrank(vcnt) + 1
                Else
                    rdata(cnt1, vcnt) = vrank(vcnt)
                End If
            Next vcnt
        Next cnt1
        set_rdata = 0
        Exit Function
set_rdata_err:
        set_rdata = 1
        g_message = "順位データの作成に問題があります。(set_rdata)"

    End Function
    ''' <summary>
    ''' Counts, for each pair of variables, how many records rank one before the other, then turns
    ''' the counts into smoothed probabilities in padv; needs rdata from set_rdata.
    ''' </summary>
    Private Function set_padv() As Integer
        ' 比較確率の作成
        On Error GoTo set_padv_err
        Dim cnt1, cnt2, cnt3, icnt As Integer
        Dim Gdata(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1) As Double
        For cnt1 = 0 To Stat.gs_varnumber - 1
            For cnt2 = 0 To Stat.gs_varnumber - 1
                Gdata(cnt1, cnt2) = 0
            Next cnt2
        Next cnt1
        For cnt1 = 0 To Stat.gs_varnumber - 1
            ' Only the upper triangle is walked, but each record adds to both (cnt1, cnt2) and
            ' (cnt2, cnt1), so for every pair the two counts add up to the record count N.
            For cnt2 = cnt1 To Stat.gs_varnumber - 1
                If cnt1 = cnt2 Then
                    ' A variable compared with itself counts as a tie in every record, giving N/2.
                    Gdata(cnt1, cnt1) = 0.5 * Stat.gs_recnumber(0)
                Else
                    For icnt = 0 To Stat.gs_recnumber(0) - 1
                        ' A tie splits the record evenly, half a point to each side.
                        If (rdata(icnt, cnt1) = rdata(icnt, cnt2)) Then
                            Gdata(cnt1, cnt2) = Gdata(cnt1, cnt2) + 0.5
                            Gdata(cnt2, cnt1) = Gdata(cnt2, cnt1) + 0.5
                        Else
                            ' The smaller rank value wins the record for the row variable.
                            If (rdata(icnt, cnt1) < rdata(icnt, cnt2)) Then
                                Gdata(cnt1, cnt2) = Gdata(cnt1, cnt2) + 1
                            Else
                                Gdata(cnt2, cnt1) = Gdata(cnt2, cnt1) + 1
                            End If
                        End If
                    Next icnt
                End If
            Next cnt2
        Next cnt1
        ReDim padv(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1)
        For cnt1 = 0 To Stat.gs_varnumber - 1
            For cnt2 = 0 To Stat.gs_varnumber - 1
                ' Adding 1 to the count and 2 to N keeps every value strictly between 0 and 1 and
                ' keeps padv(i, j) + padv(j, i) = 1; with N = 10, a 10-0 pair gives 11/12 = 0.9167
                ' and 1/12 = 0.0833, and the diagonal gives 6/12 = 0.5.
                padv(cnt1, cnt2) = (Gdata(cnt1, cnt2) + 1) / (Stat.gs_recnumber(0) + 2)
            Next cnt2
        Next cnt1
        set_padv = 0
        Exit Function
set_padv_err:
        set_padv = 1
        g_message = "比較確率の作成に問題があります。(set_padv)"
    End Function
    ''' <summary>
    ''' Collects the distinct values of rdata into sc with a linear search over the values already
    ''' kept, counts them in nc, then sorts sc with Mutil.quick_sort.
    ''' </summary>
    Private Function set_sc() As Integer
        ' 順位データのカテゴリ情報（大きさ）の作成
        On Error GoTo set_sc_err
        Dim ic1, ic2, i1, i2 As Integer
        Dim flag As Integer
        For ic1 = 0 To 49
            sc(ic1) = 0
        Next ic1
        nc = 0
        For ic1 = 0 To Stat.gs_recnumber(0) - 1
            For i2 = 0 To Stat.gs_varnumber - 1
                flag = 0
                For i1 = 0 To nc - 1
                    If (rdata(ic1, i2) = sc(i1)) Then flag = 1
                Next i1
                If flag = 0 Then
                    sc(nc) = rdata(ic1, i2)
                    nc = nc + 1
                End If
            Next i2
        Next ic1
        ' A return of 1 from the sort skips Exit Function and falls into the error label, so
        ' set_sc returns 1.
        flag = Mutil.quick_sort(0, nc - 1, sc)

        If (flag = 1) Then
        Else
            set_sc = 0
            Exit Function
        End If

set_sc_err:
        set_sc = 1
        g_message = "順位カテゴリの作成に問題があります。(set_sc)"

    End Function
    ''' <summary>
    ''' For each rank value s in sc, takes the midpoint of the s-th of n equal slices of 0 to 1,
    ''' where n is gs_varnumber; uses sc and nc, so set_sc must run first.
    ''' </summary>
    Private Function normalweight() As Integer
        ' 正規性ウェイトの算出
        On Error GoTo normalweight_err
        Dim ic1 As Integer
        Dim dx As Double
        Dim dc As Double
        dx = 1 / Stat.gs_varnumber
        dc = dx / 2
        ReDim pweight(nc - 1)
        ReDim nweight(nc - 1)
        For ic1 = 0 To nc - 1
            ' Example with n = 4: dx = 0.25 and dc = 0.125, so rank 1 uses 0.125 (pweight 0.875)
            ' and rank 4 uses 0.875 (pweight 0.125); nweight is Mutil.vnorm_dist of that same
            ' midpoint.
            pweight(ic1) = 1 - (dc + (sc(ic1) - 1) * dx)
            nweight(ic1) = Mutil.vnorm_dist(dc + (sc(ic1) - 1) * dx)
        Next ic1

        normalweight = 0
        Exit Function

normalweight_err:
        normalweight = 1
        g_message = "正規ウェイトの作成に問題があります。(normalweight)"
    End Function

    ''' <summary>
    ''' Builds ranks, categories and weights in that order, then lists each rank value with its
    ''' pweight, nweight and 50 + 10 × nweight.
    ''' </summary>
    Private Sub cmdWeight_Click(sender As System.Object, e As System.EventArgs) Handles cmdWeight.Click
        ' 正規性ウェイトの表示
        On Error GoTo cmdWeight_err
        Dim ic1, rc As Integer

        ' Generic message for failures the helpers do not describe; a failing helper overwrites it
        ' with its own text before the jump.
        g_message = "処理できません。(cmdWeight)"

        ' 順位データファイルの作成
        rc = Stat.stat_makedata(2)
        ' When stat_makedata returns 1 the empty branch drops past End If into the error label,
        ' showing whatever g_message then holds.
        If (rc = 1) Then
        Else
            rc = set_rdata()
            If (rc = 1) Then GoTo cmdWeight_err
            rc = set_sc()
            If (rc = 1) Then GoTo cmdWeight_err
            rc = normalweight()
            If (rc = 1) Then GoTo cmdWeight_err
            g_resgridcaption = "正規性ウェイト"
            g_resgridrow = nc
            g_resgridcol = 3
            ' Row 0 holds the column headers and column 0 the rank values, so the data starts at
            ' row and column 1 and the array is sized (nc, 3).
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "累積確率値"
            g_resgriddata(0, 2) = "横座標値"
            g_resgriddata(0, 3) = "ウェイト"
            For ic1 = 0 To nc - 1
                g_resgriddata(ic1 + 1, 0) = Format(sc(ic1), "")
                g_resgriddata(ic1 + 1, 1) = Format(pweight(ic1), "0.0000")
                g_resgriddata(ic1 + 1, 2) = Format(nweight(ic1), "0.0000")
                g_resgriddata(ic1 + 1, 3) = Format(50 + 10 * nweight(ic1), "0.00")
            Next ic1
            ' All the global grid fields are filled before the new frmResultGrid is created, and
            ' any earlier result form is disposed first.
            If (Not IsNothing(g_frmResultGrid)) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0.0000")
            g_frmResultGrid.set_format(1, 3, g_resgridrow, 3, "0.00")
            Exit Sub
        End If

cmdWeight_err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows padv as an n × n table with variable names along both edges; needs only set_rdata and
    ''' set_padv.
    ''' </summary>
    Private Sub cmdProb_Click(sender As System.Object, e As System.EventArgs) Handles cmdProb.Click
        ' 比較確率行列の表示
        On Error GoTo cmdProb_err
        Dim ic1, ic2, rc As Integer

        g_message = "処理できません。(cmdProb)"

        ' 順位データファイルの作成
        rc = Stat.stat_makedata(2)
        If (rc = 1) Then
        Else
            rc = set_rdata()
            If (rc = 1) Then GoTo cmdProb_err
            rc = set_padv()
            If (rc = 1) Then GoTo cmdProb_err
            g_resgridcaption = "比較確率表（行要素が優位である確率）"
            g_resgridrow = Stat.gs_varnumber
            g_resgridcol = Stat.gs_varnumber
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For ic1 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(0, ic1 + 1) = Stat.gs_varname(ic1)
            Next ic1
            For ic1 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(ic1 + 1, 0) = Stat.gs_varname(ic1)
                For ic2 = 0 To Stat.gs_varnumber - 1
                    ' Stored as raw Double values rather than formatted strings; the set_format
                    ' call below passes "0.0000" for the whole block.
                    g_resgriddata(ic1 + 1, ic2 + 1) = padv(ic1, ic2)
                Next ic2
            Next ic1
            If (Not IsNothing(g_frmResultGrid)) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, Stat.gs_varnumber, Stat.gs_varnumber, "0.0000")
            Exit Sub
        End If

cmdProb_err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows rdata as it stands, one row per record labelled by gs_recname1 and one column per
    ''' variable.
    ''' </summary>
    Private Sub cmdRankData_Click(sender As System.Object, e As System.EventArgs) Handles cmdRankData.Click
        ' 個人順位データの表示
        On Error GoTo cmdRankData_err
        Dim ic1, ic2, rc As Integer

        g_message = "処理できません。(cmdRankData)"

        ' 順位データファイルの作成
        rc = Stat.stat_makedata(2)
        If (rc = 1) Then
        Else
            rc = set_rdata()
            If (rc = 1) Then GoTo cmdRankData_err
            g_resgridcaption = "個別順位データ"
            g_resgridrow = Stat.gs_recnumber(0)
            g_resgridcol = Stat.gs_varnumber
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For ic1 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(0, ic1 + 1) = Stat.gs_varname(ic1)
            Next ic1
            For ic1 = 0 To Stat.gs_recnumber(0) - 1
                g_resgriddata(ic1 + 1, 0) = Stat.gs_recname1(ic1)
                For ic2 = 0 To Stat.gs_varnumber - 1
                    g_resgriddata(ic1 + 1, ic2 + 1) = rdata(ic1, ic2)
                Next ic2
            Next ic1
            If (Not IsNothing(g_frmResultGrid)) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            Exit Sub
        End If

cmdRankData_err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Scores each variable by the mean normal-score weight of the ranks it received, then scales
    ''' the means so the lowest becomes 0 and the highest 1.
    ''' </summary>
    Private Sub cmdResNorm_Click(sender As System.Object, e As System.EventArgs) Handles cmdResNorm.Click
        ' 評価（正規性ウェイト）
        On Error GoTo cmdResNorm_err
        Dim ic1, ic2, ic3, rc As Integer
        ' All four names on this line are declared Integer, so the count arrays hold whole
        ' numbers.
        Dim psub(,), pcsum(), ptsum(), sum1 As Integer

        g_message = "処理できません。(cmdResNorm)"

        ' 順位データファイルの作成
        rc = Stat.stat_makedata(2)
        If (rc = 1) Then
        Else
            rc = set_rdata()
            If (rc = 1) Then GoTo cmdResNorm_err
            rc = set_sc()
            If (rc = 1) Then GoTo cmdResNorm_err
            rc = normalweight()
            If (rc = 1) Then GoTo cmdResNorm_err
            ' 順位回数データの作成  psub(nc, gs_varnumber)
            ReDim psub(nc - 1, Stat.gs_varnumber - 1)
            ReDim pcsum(nc - 1)
            ReDim ptsum(Stat.gs_varnumber - 1)
            ' psub(k, v) counts the records that gave variable v the rank value sc(k); every rdata
            ' value is present in sc, so each record adds exactly one count per variable.
            For ic1 = 0 To Stat.gs_recnumber(0) - 1
                For ic2 = 0 To Stat.gs_varnumber - 1
                    For ic3 = 0 To nc - 1
                        If (rdata(ic1, ic2) = sc(ic3)) Then psub(ic3, ic2) = psub(ic3, ic2) + 1
                    Next ic3
                Next ic2
            Next ic1
            For ic1 = 0 To nc - 1
                pcsum(ic1) = 0
                For ic2 = 0 To Stat.gs_varnumber - 1
                    ptsum(ic2) = 0
                Next ic2
            Next ic1
            ' pcsum totals each rank value across variables and ptsum totals each variable across
            ' rank values; ptsum(v) therefore equals the record count for every variable.
            For ic1 = 0 To nc - 1
                For ic2 = 0 To Stat.gs_varnumber - 1
                    pcsum(ic1) = pcsum(ic1) + psub(ic1, ic2)
                    ptsum(ic2) = ptsum(ic2) + psub(ic1, ic2)
                Next ic2
            Next ic1
            ' 加重平均と評価
            Dim wsum(), wsum1(), resw(), avew(), evam, evim, reva() As Double
            ReDim wsum(nc - 1)
            For ic1 = 0 To nc - 1
                ' Same weight as the last column of the cmdWeight table.
                wsum(ic1) = 50 + 10 * nweight(ic1)
            Next ic1
            ReDim wsum1(Stat.gs_varnumber - 1)
            ReDim resw(Stat.gs_varnumber - 1)
            For ic1 = 0 To Stat.gs_varnumber - 1
                wsum1(ic1) = 0
                For ic2 = 0 To nc - 1
                    wsum1(ic1) = wsum1(ic1) + wsum(ic2) * psub(ic2, ic1)
                Next ic2
                ' Weighted sum divided by the number of records, giving the mean weight per record
                ' for that variable.
                resw(ic1) = wsum1(ic1) / ptsum(ic1)
            Next ic1

            ReDim avew(Stat.gs_varnumber - 1)
            evam = resw(0)
            evim = resw(0)
            For ic1 = 1 To Stat.gs_varnumber - 1
                If resw(ic1) < evim Then evim = resw(ic1)
                If resw(ic1) > evam Then evam = resw(ic1)
            Next ic1
            For ic1 = 0 To Stat.gs_varnumber - 1
                ' Min-max scaling: means of 40, 50 and 60 give 0, 0.5 and 1; when all means are
                ' equal the divisor is 0, and Double division then yields NaN rather than raising
                ' an error, so the handler is not reached.
                avew(ic1) = (resw(ic1) - evim) / (evam - evim)
            Next ic1
            ' 結果の表示
            g_resgridcaption = "評価（正規性）"
            ' Layout: row 0 rank values, row 1 weights, rows 2 to n+1 variables, row n+2 totals;
            ' columns 1 to nc are the rank values, followed by total, weighted sum, weighted mean
            ' and evaluation.
            g_resgridrow = Stat.gs_varnumber + 2
            g_resgridcol = nc + 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = "順位"
            g_resgriddata(1, 0) = "ウェイト"
            For ic1 = 2 To Stat.gs_varnumber + 1
                g_resgriddata(ic1, 0) = Stat.gs_varname(ic1 - 2)
            Next ic1
            g_resgriddata(Stat.gs_varnumber + 2, 0) = "合計"
            For ic1 = 0 To nc - 1
                g_resgriddata(0, ic1 + 1) = Format(sc(ic1), "0.00")
                g_resgriddata(1, ic1 + 1) = Format(wsum(ic1), "0.0000")
                For ic2 = 0 To Stat.gs_varnumber - 1
                    g_resgriddata(ic2 + 2, ic1 + 1) = psub(ic1, ic2)
                Next ic2
                g_resgriddata(Stat.gs_varnumber + 2, ic1 + 1) = pcsum(ic1)
            Next ic1
            g_resgriddata(0, nc + 1) = "合計"
            For ic2 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(ic2 + 2, nc + 1) = ptsum(ic2)
            Next ic2
            g_resgriddata(0, nc + 2) = "加重合計"
            For ic2 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(ic2 + 2, nc + 2) = Format(wsum1(ic2), "0.00000")
            Next ic2
            g_resgriddata(0, nc + 3) = "加重平均"
            For ic2 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(ic2 + 2, nc + 3) = Format(resw(ic2), "0.000000")
            Next ic2
            g_resgriddata(0, nc + 4) = "評価"
            For ic2 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(ic2 + 2, nc + 4) = Format(avew(ic2), "0.000000")
            Next ic2
            ' The weight row and the totals row have nothing to show in the four summary columns,
            ' so those cells are set to empty strings.
            For ic2 = 0 To 3
                g_resgriddata(1, nc + 1 + ic2) = ""
            Next ic2
            For ic2 = 0 To 3
                g_resgriddata(Stat.gs_varnumber + 2, nc + 1 + ic2) = ""
            Next ic2
            If (Not IsNothing(g_frmResultGrid)) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, 1, nc, "0.00")
            g_frmResultGrid.set_format(2, nc + 2, Stat.gs_varnumber + 1, nc + 3, "0.00")
            g_frmResultGrid.set_format(2, nc + 4, Stat.gs_varnumber + 1, nc + 4, "0.000")
            Exit Sub
        End If

cmdResNorm_err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub


    ''' <summary>
    ''' Paired-comparison evaluation: applies Mutil.vnorm_dist to 1 - padv for every pair, averages
    ''' each row, and scales the averages to run from 0 to 1.
    ''' </summary>
    Private Sub cmdResPair_Click(sender As System.Object, e As System.EventArgs) Handles cmdResPair.Click
        '　一対比較法の評価
        On Error GoTo cmdResPair_err
        Dim cnt1, cnt2, rc As Integer

        g_message = "処理できません。(cmdResPair)"

        ' 順位データファイルの作成
        rc = Stat.stat_makedata(2)
        If (rc = 1) Then
        Else
            rc = set_rdata()
            If (rc = 1) Then GoTo cmdResPair_err
            rc = set_padv()
            If (rc = 1) Then GoTo cmdResPair_err
            ' Local matrix, separate from the one inside set_padv; it holds the transformed values
            ' for display.
            Dim Gdata(Stat.gs_varnumber - 1, Stat.gs_varnumber - 1) As Double
            Dim wmu() As Double = New Double(Stat.gs_varnumber - 1) {}
            Dim sume() As Double = New Double(Stat.gs_varnumber - 1) {}
            Dim resr() As Double = New Double(Stat.gs_varnumber - 1) {}
            For cnt1 = 0 To Stat.gs_varnumber - 1
                For cnt2 = 0 To Stat.gs_varnumber - 1
                    Gdata(cnt1, cnt2) = Mutil.vnorm_dist(1 - padv(cnt1, cnt2))
                Next cnt2
            Next cnt1
            For cnt1 = 0 To Stat.gs_varnumber - 1
                wmu(cnt1) = 0
                For cnt2 = 0 To Stat.gs_varnumber - 1
                    wmu(cnt1) = wmu(cnt1) + Gdata(cnt1, cnt2)
                Next cnt2
                ' The mean is taken over all n columns, including the diagonal, where padv is
                ' always 0.5.
                sume(cnt1) = wmu(cnt1) / Stat.gs_varnumber
            Next cnt1
            Dim eavm, evim As Double
            eavm = sume(0)
            evim = sume(0)
            For cnt1 = 1 To Stat.gs_varnumber - 1
                If sume(cnt1) < evim Then evim = sume(cnt1)
                If sume(cnt1) > eavm Then eavm = sume(cnt1)
            Next cnt1
            For cnt1 = 0 To Stat.gs_varnumber - 1
                ' As in cmdResNorm, the lowest row mean becomes 0 and the highest 1; equal means
                ' leave a zero divisor.
                resr(cnt1) = (sume(cnt1) - evim) / (eavm - evim)
            Next cnt1

            ' 比較評価値表の作成
            g_resgridcaption = "比較評価表（行要素が優位である得点）"
            g_resgridrow = Stat.gs_varnumber
            ' n rows by n + 3 columns: the pair scores followed by row total, row mean and scaled
            ' evaluation.
            g_resgridcol = Stat.gs_varnumber + 3
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For cnt1 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(0, cnt1 + 1) = Stat.gs_varname(cnt1)
            Next cnt1
            g_resgriddata(0, Stat.gs_varnumber + 1) = "合計"
            g_resgriddata(0, Stat.gs_varnumber + 2) = "平均"
            g_resgriddata(0, Stat.gs_varnumber + 3) = "評価"
            For cnt1 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(cnt1 + 1, 0) = Stat.gs_varname(cnt1)
                For cnt2 = 0 To Stat.gs_varnumber - 1
                    g_resgriddata(cnt1 + 1, cnt2 + 1) = Format(Gdata(cnt1, cnt2), "0.000000")
                Next cnt2
                g_resgriddata(cnt1 + 1, Stat.gs_varnumber + 1) = Format(wmu(cnt1), "0.000000")
                g_resgriddata(cnt1 + 1, Stat.gs_varnumber + 2) = Format(sume(cnt1), "0.000000")
                g_resgriddata(cnt1 + 1, Stat.gs_varnumber + 3) = Format(resr(cnt1), "0.000000")
            Next cnt1
            If (Not IsNothing(g_frmResultGrid)) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, Stat.gs_varnumber, Stat.gs_varnumber + 1, "0.0000")
            g_frmResultGrid.set_format(1, Stat.gs_varnumber + 2, Stat.gs_varnumber, Stat.gs_varnumber + 3, "0.000")
            Exit Sub
        End If

cmdResPair_err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Same pipeline and table as cmdResNorm, except that each rank value gets a linear weight in
    ''' place of the normal-score weight, so normalweight is not needed.
    ''' </summary>
    Private Sub cmdResRank_Click(sender As System.Object, e As System.EventArgs) Handles cmdResRank.Click
        ' 単純な順位によるウェイトを用いた評価
        On Error GoTo cmdResRank_err
        Dim ic1, ic2, ic3, rc As Integer
        Dim psub(,), pcsum(), ptsum(), sum1 As Integer

        g_message = "処理できません。(cmdResRank)"

        ' 順位データファイルの作成
        rc = Stat.stat_makedata(2)
        If (rc = 1) Then
        Else
            rc = set_rdata()
            If (rc = 1) Then GoTo cmdResRank_err
            rc = set_sc()
            If (rc = 1) Then GoTo cmdResRank_err
            ' 順位回数データの作成  psub(nc, gs_varnumber)
            ReDim psub(nc - 1, Stat.gs_varnumber - 1)
            ReDim pcsum(nc - 1)
            ReDim ptsum(Stat.gs_varnumber - 1)
            For ic1 = 0 To Stat.gs_recnumber(0) - 1
                For ic2 = 0 To Stat.gs_varnumber - 1
                    For ic3 = 0 To nc - 1
                        If (rdata(ic1, ic2) = sc(ic3)) Then psub(ic3, ic2) = psub(ic3, ic2) + 1
                    Next ic3
                Next ic2
            Next ic1
            For ic1 = 0 To nc - 1
                pcsum(ic1) = 0
                For ic2 = 0 To Stat.gs_varnumber - 1
                    ptsum(ic2) = 0
                Next ic2
            Next ic1
            For ic1 = 0 To nc - 1
                For ic2 = 0 To Stat.gs_varnumber - 1
                    pcsum(ic1) = pcsum(ic1) + psub(ic1, ic2)
                    ptsum(ic2) = ptsum(ic2) + psub(ic1, ic2)
                Next ic2
            Next ic1
            ' 加重平均と評価
            Dim wsum(), wsum1(), resw(), avew(), evam, evim, reva() As Double
            ReDim wsum(nc - 1)
            For ic1 = 0 To nc - 1
                ' Weight n + 1 - s: with 5 variables rank 1 weighs 5, rank 3 weighs 3 and rank 5
                ' weighs 1.
                wsum(ic1) = Stat.gs_varnumber + 1 - sc(ic1)
            Next ic1
            ReDim wsum1(Stat.gs_varnumber - 1)
            ReDim resw(Stat.gs_varnumber - 1)
            For ic1 = 0 To Stat.gs_varnumber - 1
                wsum1(ic1) = 0
                For ic2 = 0 To nc - 1
                    wsum1(ic1) = wsum1(ic1) + wsum(ic2) * psub(ic2, ic1)
                Next ic2
                resw(ic1) = wsum1(ic1) / ptsum(ic1)
            Next ic1

            ReDim avew(Stat.gs_varnumber - 1)
            evam = resw(0)
            evim = resw(0)
            For ic1 = 1 To Stat.gs_varnumber - 1
                If resw(ic1) < evim Then evim = resw(ic1)
                If resw(ic1) > evam Then evam = resw(ic1)
            Next ic1
            For ic1 = 0 To Stat.gs_varnumber - 1
                avew(ic1) = (resw(ic1) - evim) / (evam - evim)
            Next ic1
            ' 結果の表示
            g_resgridcaption = "評価（等間隔）"
            g_resgridrow = Stat.gs_varnumber + 2
            g_resgridcol = nc + 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = "順位"
            g_resgriddata(1, 0) = "ウェイト"
            For ic1 = 2 To Stat.gs_varnumber + 1
                g_resgriddata(ic1, 0) = Stat.gs_varname(ic1 - 2)
            Next ic1
            g_resgriddata(Stat.gs_varnumber + 2, 0) = "合計"
            For ic1 = 0 To nc - 1
                g_resgriddata(0, ic1 + 1) = Format(sc(ic1), "0.00")
                g_resgriddata(1, ic1 + 1) = Format(wsum(ic1), "0.0000")
                For ic2 = 0 To Stat.gs_varnumber - 1
                    g_resgriddata(ic2 + 2, ic1 + 1) = psub(ic1, ic2)
                Next ic2
                g_resgriddata(Stat.gs_varnumber + 2, ic1 + 1) = pcsum(ic1)
            Next ic1
            g_resgriddata(0, nc + 1) = "合計"
            For ic2 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(ic2 + 2, nc + 1) = ptsum(ic2)
            Next ic2
            g_resgriddata(0, nc + 2) = "加重合計"
            For ic2 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(ic2 + 2, nc + 2) = Format(wsum1(ic2), "0.00000")
            Next ic2
            g_resgriddata(0, nc + 3) = "加重平均"
            For ic2 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(ic2 + 2, nc + 3) = Format(resw(ic2), "0.000000")
            Next ic2
            g_resgriddata(0, nc + 4) = "評価"
            For ic2 = 0 To Stat.gs_varnumber - 1
                g_resgriddata(ic2 + 2, nc + 4) = Format(avew(ic2), "0.000000")
            Next ic2
            For ic2 = 0 To 3
                g_resgriddata(1, nc + 1 + ic2) = ""
            Next ic2
            For ic2 = 0 To 3
                g_resgriddata(Stat.gs_varnumber + 2, nc + 1 + ic2) = ""
            Next ic2
            If (Not IsNothing(g_frmResultGrid)) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(2, nc + 2, Stat.gs_varnumber + 1, nc + 2, "0.00")
            g_frmResultGrid.set_format(2, nc + 3, Stat.gs_varnumber + 1, nc + 4, "0.000")
            Exit Sub
        End If

cmdResRank_err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the data settings form and keeps it in the global g_frmSt_Set.
    ''' </summary>
    Private Sub cmdSet_Click(sender As System.Object, e As System.EventArgs) Handles cmdSet.Click
        ' データの設定
        g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Places the form 25 pixels from the top and 25 pixels from the right edge of the MDI parent.
    ''' </summary>
    Private Sub frmSocDM_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '位置調整
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        Me.Focus()
    End Sub

    Private Sub frmSocDM_Closed(sender As System.Object, e As System.EventArgs) Handles MyBase.Closed
        ' Clears the global reference once this form closes.
        g_frmSocDM = Nothing
    End Sub

    ''' <summary>
    ''' Clicking the form, or entering either group box, returns focus to the form itself.
    ''' </summary>
    Private Sub frmSocDM_Click(sender As System.Object, e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub GroupBox1_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox1.Enter
        Me.Focus()
    End Sub

    Private Sub GroupBox2_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox2.Enter
        Me.Focus()
    End Sub

End Class
