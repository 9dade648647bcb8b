' Runs ROC analyses on the loaded data sheet inside an MDI child window. It produces per-variable
' positive and false-positive rates, a sorted ROC curve for the graph window, and a table of AUC,
' distance-to-(0,1) and Youden cutoffs. rdbData1 selects between two layouts: a group column
' followed by value columns, or two count columns followed by value columns. Each button reloads
' data through stat_makedata, then set_prate fills the shared per-variable fields; the curve and
' comparison buttons also call set_prorder to build resdata, so those fields are only valid after
' that sequence. The positive group is whatever text cmbYData holds, and Option Compare Text makes
' the string equality checks against it ignore case.
Option Compare Text
Public Class frmM_ROC
    ''' <summary>
    ''' Constructing the form is enough to display it, since it attaches itself to g_frmMDIAnalysis
    ''' and shows itself here.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    Private Sub frmM_ROC_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference when the window is destroyed, so g_frmM_ROC never points at
        ' a disposed form.
        g_frmM_ROC = Nothing
    End Sub
    Private Sub frmM_ROC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the window in the top-right corner of the MDI parent with a 25-pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        '変数選択窓を開く
        g_frmSt_Set = New frmSt_Set
    End Sub
    ''' <summary>
    ''' Collects the distinct labels of column 0 into catname and ncat in first-seen order, and
    ''' returns 0 only when there are at most two of them.
    ''' </summary>
    Private Function get_catname() As Integer
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim k As Integer

        ' Room for eleven labels; a twelfth distinct label raises an index error, which the
        ' handler turns into a return of 1.
        ReDim catname(10)
        '変数個数のチェック
        If gs_varnumber < 2 Then
            ' With fewer than two columns there cannot be a group column plus a value column.
            GoTo ErrorHandler
        End If
        ncat = 0
        For i = 0 To gs_recnumber(0) - 1
            If i = 0 Then
                catname(0) = gs_data(i, 0)
                ncat = ncat + 1
            Else
                k = 0
                ' Linear search of the labels found so far; under Option Compare Text, "Yes" and
                ' "yes" count as one group.
                For j = 0 To ncat - 1
                    If catname(j) = gs_data(i, 0) Then
                        k = 1
                        Exit For
                    End If
                Next j
                If k = 0 Then
                    catname(ncat) = gs_data(i, 0)
                    ncat = ncat + 1
                End If
            End If
        Next i

        If ncat < 3 Then
            Dim subcatpos(1) As Integer
            ' The first two labels go through str_bubble_sort, so their order in the combo box
            ' comes from that sort rather than from the row order.
            str_bubble_sort(2, catname, subcatpos, 0)
            Return (0)
        End If
' No exit precedes this label, so three or more groups fall through here and return 1 with the
' message.
ErrorHandler:
        'エラー
        get_catname = 1
        g_message = "カテゴリ名の取得に問題があります。(get_catname)"
    End Function

    ''' <summary>
    ''' Offers the two candidates for the positive side in cmbYData: the two group labels in group
    ''' mode, or the names of the two count columns in count mode.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        On Error GoTo ErrorHandler
        Dim i, j As Integer

        '//////////////////////////////////////////////////////ROC用データ数値化
        'データの読みだし
        i = stat_makedata(4)
        ' A result of 1 ends the handler without a message box from this code.
        If i = 1 Then
            Exit Sub
        End If
        If rdbData1.Checked = True Then
            i = get_catname()
            ' On failure, get_catname's own g_message is shown.
            If i = 1 Then
                GoTo ErrorHandler
            End If
            cmbYData.Items.Clear()
            cmbYData.Items.Add(catname(0))
            cmbYData.Items.Add(catname(1))
            ' Preselects the second label after sorting; set_prate later reads this text as the
            ' positive group.
            cmbYData.Text = catname(1)
        Else
            cmbYData.Items.Clear()
            cmbYData.Items.Add(gs_varname(0))
            cmbYData.Items.Add(gs_varname(1))
            ' In count mode, the first count column is preselected as the positive side.
            cmbYData.Text = gs_varname(0)
        End If
        Exit Sub
ErrorHandler:
        'エラー
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '----------------------------------------------------------------------
    'set_prate
    '機能  : 陽性率の設定
    '戻り値: 0  : 正常終了
    '        1  : 異常終了
    '----------------------------------------------------------------------
    Private datamode As Integer 'データの種類
    ''' <summary>
    ''' Number of sheet rows; every per-variable array is sized by it, whatever its count of usable
    ''' rows.
    ''' </summary>
    Private maxrec As Integer   'レコード数
    Private nvar As Integer     '変数数
    ''' <summary>
    ''' nrec(j) counts the rows usable for variable j; only the first nrec(j) entries of gdata(j,
    ''' ...) and pprate(..., j) are filled.
    ''' </summary>
    Private nrec() As Integer
    ''' <summary>
    ''' gdata(j, r, field): in mode 1, field 0 is the group label and field 1 the value; in mode 2,
    ''' fields 0 and 1 are the two counts and field 2 the value. r counts usable rows only.
    ''' </summary>
    Private gdata(,,) As Object 'データ（生データ）
    ''' <summary>
    ''' guse(j, i) is 1 when sheet row i went into gdata for variable j; cmdPRate uses it to map
    ''' compacted rows back to sheet rows.
    ''' </summary>
    Private guse(,) As Integer  '資料で使用しているデータ
    Private ncat As Integer     '元の分析で使用しているカテゴリ数
    Private catname() As String  'カテゴリ名
    ''' <summary>
    ''' Taken from cmbYData in set_prate: the positive group's label in mode 1, or the name of the
    ''' count column treated as positive in mode 2.
    ''' </summary>
    Private pname As String 'カテゴリ名
    ''' <summary>
    ''' +1 when the positive side has the larger (weighted) mean, -1 otherwise; multiplying values
    ''' by it lets one threshold test serve both directions.
    ''' </summary>
    Private psign() As Integer
    ''' <summary>
    ''' pprate(r, j) is the fraction of positives whose signed value is at least that of compacted
    ''' row r; pnrate is the same fraction for negatives.
    ''' </summary>
    Private pprate(,) As Double
    Private pnrate(,) As Double
    Private Function set_prate() As Integer
        On Error GoTo ErrorHandler
        Dim i, j, k As Integer
        Dim psum, nsum, ssum As Double
        Dim pnum, nnum As Integer
        If rdbData1.Checked = True Then
            datamode = 1
            ' Column 0 holds the group, so variable j reads column j + 1.
            nvar = gs_varnumber - 1
            maxrec = gs_recnumber(0)
            pname = cmbYData.Text
            ReDim guse(nvar - 1, maxrec - 1)
            ReDim gdata(nvar - 1, maxrec - 1, 1)
            ReDim nrec(nvar - 1)
            ReDim psign(nvar - 1)
            ReDim pprate(maxrec - 1, nvar - 1)
            ReDim pnrate(maxrec - 1, nvar - 1)
            For j = 0 To nvar - 1
                nrec(j) = 0
                For i = 0 To maxrec - 1
                    ' A row is skipped for this variable only, when its label or value is blank;
                    ' other variables may still use it.
                    If gs_data(i, 0) <> "" And gs_data(i, j + 1) <> "" Then
                        gdata(j, nrec(j), 0) = gs_data(i, 0)
                        gdata(j, nrec(j), 1) = gs_data(i, j + 1)
                        nrec(j) = nrec(j) + 1
                        guse(j, i) = 1
                    Else
                        guse(j, i) = 0
                    End If
                Next i
                pnum = 0
                nnum = 0
                psum = 0
                nsum = 0
                For i = 0 To nrec(j) - 1
                    If gdata(j, i, 0) = pname Then
                        pnum = pnum + 1
                        psum = psum + gdata(j, i, 1)
                    Else
                        nnum = nnum + 1
                        nsum = nsum + gdata(j, i, 1)
                    End If
                Next i
                ' Group means decide the direction. With positives 5, 7 and negatives 3, 5, the
                ' means 6 and 4 give psign 1.
                psum = psum / pnum
                nsum = nsum / nnum
                If psum >= nsum Then
                    psign(j) = 1
                Else
                    psign(j) = -1
                End If
                ' ssum and nsum are reused as the positive and negative case totals.
                ssum = 0
                nsum = 0
                For i = 0 To nrec(j) - 1
                    If gdata(j, i, 0) = pname Then
                        ssum = ssum + 1
                    Else
                        nsum = nsum + 1
                    End If
                Next i
                ' Each observed value serves as a threshold, with O(n²) work. In the example,
                ' threshold 5 gives 2/2 = 1.0 positive and 1/2 = 0.5 false positive; threshold 7
                ' gives 0.5 and 0.
                For i = 0 To nrec(j) - 1
                    pnum = 0
                    nnum = 0
                    For k = 0 To nrec(j) - 1
                        If gdata(j, k, 0) = pname Then
                            ' When psign is -1 both sides are negated, so smaller values count as
                            ' at or beyond the threshold.
                            If psign(j) * gdata(j, i, 1) <= psign(j) * gdata(j, k, 1) Then
                                pnum = pnum + 1
                            End If
                        Else
                            If psign(j) * gdata(j, i, 1) <= psign(j) * gdata(j, k, 1) Then
                                nnum = nnum + 1
                            End If
                        End If
                    Next k
                    pprate(i, j) = pnum / ssum
                    pnrate(i, j) = nnum / nsum
                Next i
            Next j
        Else
            datamode = 2
            ' Two count columns precede the values, so variable j reads column j + 2.
            nvar = gs_varnumber - 2
            maxrec = gs_recnumber(0)
            pname = cmbYData.Text
            ReDim guse(nvar - 1, maxrec - 1)
            ReDim gdata(nvar - 1, maxrec - 1, 2)
            ReDim nrec(nvar - 1)
            ReDim psign(nvar - 1)
            ReDim pprate(maxrec - 1, nvar - 1)
            ReDim pnrate(maxrec - 1, nvar - 1)
            For j = 0 To nvar - 1
                nrec(j) = 0
                For i = 0 To maxrec - 1
                    If gs_data(i, 0) <> "" And gs_data(i, 1) <> "" And gs_data(i, j + 2) <> "" Then
                        gdata(j, nrec(j), 0) = gs_data(i, 0)
                        gdata(j, nrec(j), 1) = gs_data(i, 1)
                        gdata(j, nrec(j), 2) = gs_data(i, j + 2)
                        nrec(j) = nrec(j) + 1
                        guse(j, i) = 1
                    Else
                        guse(j, i) = 0
                    End If
                Next i
                pnum = 0
                nnum = 0
                psum = 0
                nsum = 0
                ' Count-weighted means: column 0 counts weight one mean and column 1 counts weight
                ' the other.
                For i = 0 To nrec(j) - 1
                    pnum = pnum + gdata(j, i, 0)
                    nnum = nnum + gdata(j, i, 1)
                    psum = psum + gdata(j, i, 0) * gdata(j, i, 2)
                    nsum = nsum + gdata(j, i, 1) * gdata(j, i, 2)
                Next i
                psum = psum / pnum
                nsum = nsum / nnum
                ' The column named in pname supplies the positives, so the direction test swaps
                ' when column 1 is chosen.
                If pname = gs_varname(0) Then
                    If psum >= nsum Then
                        psign(j) = 1
                    Else
                        psign(j) = -1
                    End If
                Else
                    If nsum >= psum Then
                        psign(j) = 1
                    Else
                        psign(j) = -1
                    End If
                End If
                ssum = 0
                nsum = 0
                ' Rows (value, c0, c1) = (1,0,3), (2,1,1), (3,2,0) with column 0 positive give
                ' totals 3 and 4; threshold 2 sums to 3/3 = 1.0 and 1/4 = 0.25.
                If gs_varname(0) = pname Then
                    For i = 0 To nrec(j) - 1
                        ssum = ssum + gdata(j, i, 0)
                        nsum = nsum + gdata(j, i, 1)
                    Next i
                    For i = 0 To nrec(j) - 1
                        pnum = 0
                        nnum = 0
                        For k = 0 To nrec(j) - 1
                            ' Counts are summed instead of rows counted, because each row stands
                            ' for several cases.
                            If psign(j) * gdata(j, i, 2) <= psign(j) * gdata(j, k, 2) Then
                                pnum = pnum + gdata(j, k, 0)
                                nnum = nnum + gdata(j, k, 1)
                            End If
                        Next k
                        pprate(i, j) = pnum / ssum
                        pnrate(i, j) = nnum / nsum
                    Next i
                Else
                    ' Same computation with the count columns swapped, column 1 now being
                    ' positive.
                    For i = 0 To nrec(j) - 1
                        ssum = ssum + gdata(j, i, 1)
                        nsum = nsum + gdata(j, i, 0)
                    Next i
                    For i = 0 To nrec(j) - 1
                        pnum = 0
                        nnum = 0
                        For k = 0 To nrec(j) - 1
                            If psign(j) * gdata(j, i, 2) <= psign(j) * gdata(j, k, 2) Then
                                pnum = pnum + gdata(j, k, 1)
                                nnum = nnum + gdata(j, k, 0)
                            End If
                        Next k
                        pprate(i, j) = pnum / ssum
                        pnrate(i, j) = nnum / nsum
                    Next i
                End If
            Next j
        End If
        Return (0)
ErrorHandler:
        'エラー
        g_message = "陽性率の設定に問題があります。(set_prate)"
        Return (1)
    End Function
    '----------------------------------------------------------------------
    'set_prorder
    '機能  : 陽性率の並べ替え
    '戻り値: 0  : 正常終了
    '        1  : 異常終了
    '----------------------------------------------------------------------
    Private resdata(,) As Double
    ''' <summary>
    ''' For each variable, writes (value, positive rate, false-positive rate) triples, sorted, into
    ''' resdata columns 3j to 3j+2; rows past nrec(j) stay 0.
    ''' </summary>
    Private Function set_prorder() As Integer
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim no() As Integer
        Dim nop() As Integer
        Dim xdata() As Double
        Dim xdata1() As Double = New Double(0) {}
        Dim pardata() As Double
        Dim pardata1() As Double = New Double(0) {}
        Dim npararate() As Double
        Dim npararate1() As Double = New Double(0) {}
        '//////////////////////////////////////////////////////資料作成
        ReDim resdata(maxrec - 1, nvar * 3 - 1)
        For j = 0 To nvar - 1
            ReDim no(nrec(j) - 1)
            ReDim nop(nrec(j) - 1)
            ReDim xdata(nrec(j) - 1)
            ReDim xdata1(nrec(j) - 1)
            ReDim pardata(nrec(j) - 1)
            ReDim pardata1(nrec(j) - 1)
            ReDim npararate(nrec(j) - 1)
            ReDim npararate1(nrec(j) - 1)
            For i = 0 To nrec(j) - 1
                pardata(i) = pprate(i, j)
            Next i
            For i = 0 To nrec(j) - 1
                no(i) = i
            Next i
            ' no starts as 0..n-1 and travels with pardata; afterwards it is read as the map from
            ' sorted position to original row.
            bubble_sort(nrec(j), pardata, no, 0)
            For i = 0 To nrec(j) - 1
                If datamode = 1 Then
                    xdata(i) = gdata(j, no(i), 1)
                Else
                    xdata(i) = gdata(j, no(i), 2)
                End If
                npararate(i) = pnrate(no(i), j)
            Next i
            For i = 0 To nrec(j) - 1
                nop(i) = i
            Next i
            ' The second sort by false-positive rate sets the final order; the earlier sort only
            ' matters among equal false-positive rates.
            bubble_sort(nrec(j), npararate, nop, 0)
            For i = 0 To nrec(j) - 1
                xdata1(i) = xdata(nop(i))
                pardata1(i) = pardata(nop(i))
                ' npararate was sorted in place by the second call, so it needs no reindexing,
                ' unlike xdata and pardata.
                npararate1(i) = npararate(i)
            Next i
            For i = 0 To nrec(j) - 1
                resdata(i, 3 * j) = xdata1(i)
                resdata(i, 3 * j + 1) = pardata1(i)
                resdata(i, 3 * j + 2) = npararate1(i)
            Next i
        Next j
        Return (0)
ErrorHandler:
        'エラー
        g_message = "陽性率の並べ替えに問題があります。(set_prorder)"
        Return (1)
    End Function
    Private Sub cmdROC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdROC.Click
        On Error GoTo ErrorHandler
        ' A default message; set_prate and set_prorder replace it on failure, so the box shows the
        ' more specific one.
        g_message = "ROC曲線の描画に問題があります。"
        Dim i, j, errcode As Integer
        '//////////////////////////////////////////////////////資料作成
        'データの読みだし
        errcode = stat_makedata(100)
        If errcode = 1 Then
            Exit Sub
        End If
        errcode = set_prate()
        If errcode = 1 Then
            GoTo ErrorHandler
        End If
        errcode = set_prorder()
        If errcode = 1 Then
            GoTo ErrorHandler
        End If
        g_resgraphcaption = "ROC曲線　陽性率/擬陽性率"
        ' The graph table uses row 0 for names and rows 1 to nrec(j) for points, with column 0
        ' unused; shorter variables leave trailing cells empty.
        g_resgraphrow = maxrec
        g_resgraphcol = nvar * 3
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For j = 0 To nvar - 1
            If datamode = 1 Then
                g_resgraphdata(0, 3 * j + 1) = gs_varname(j + 1)
            Else
                g_resgraphdata(0, 3 * j + 1) = gs_varname(j + 2)
            End If
            g_resgraphdata(0, 3 * j + 2) = "陽性率"
            g_resgraphdata(0, 3 * j + 3) = "擬陽性率"
            For i = 0 To nrec(j) - 1
                g_resgraphdata(i + 1, 3 * j + 1) = resdata(i, 3 * j)
                g_resgraphdata(i + 1, 3 * j + 2) = resdata(i, 3 * j + 1)
                g_resgraphdata(i + 1, 3 * j + 3) = resdata(i, 3 * j + 2)
            Next i
        Next j
        g_graphtype = 38
        ' Any open graph window is disposed first, so only the new window shows this table.
        If IsNothing(g_frmResultGraph) = False Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_notes = 1
        g_frmResultGraph.graph_point = 1
        ' The flags are set after construction, and Refresh redraws the picture with them.
        g_frmResultGraph.pctGraph.Refresh()
        Exit Sub
ErrorHandler:
        '//////////////////////////////////////////////////////エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Shows the rates in sheet row order; set_prorder is not called here.
    ''' </summary>
    Private Sub cmdPRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPRate.Click
        On Error GoTo ErrorHandler
        g_message = "陽性率・非陽性率の表示に問題があります。"
        Dim i, j, k, rec, errcode As Integer
        Dim pname As String
        '//////////////////////////////////////////////////////資料作成
        'データの読みだし
        errcode = stat_makedata(100)
        If errcode = 1 Then
            Exit Sub
        End If
        errcode = set_prate()
        If errcode = 1 Then
            GoTo ErrorHandler
        End If
        ' Sized by the current page's row count, with column 0 taking the row labels from g_grid.
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = nvar * 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To maxrec - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
        Next i
        For j = 0 To nvar - 1
            ' This local pname hides the field and holds only the sign marker for the headers.
            If psign(j) = 1 Then
                pname = "(+)"
            Else
                pname = "(-)"
            End If
            If datamode = 1 Then
                g_resgriddata(0, 3 * j + 1) = gs_varname(j + 1)
            Else
                g_resgriddata(0, 3 * j + 1) = gs_varname(j + 2)
            End If
            g_resgriddata(0, 3 * j + 2) = "陽性率" & pname
            g_resgriddata(0, 3 * j + 3) = "擬陽性率" & pname
            ' rec follows the compacted index: gdata was filled in ascending row order, so the
            ' k-th used row is compacted row k. Rows with guse 0 show their raw value with empty
            ' rate cells.
            rec = 0
            For i = 0 To maxrec - 1
                If datamode = 1 Then
                    g_resgriddata(i + 1, 3 * j + 1) = gs_data(i, j + 1)
                Else
                    g_resgriddata(i + 1, 3 * j + 1) = gs_data(i, j + 2)
                End If
                If guse(j, i) = 1 Then
                    g_resgriddata(i + 1, 3 * j + 2) = pprate(rec, j)
                    g_resgriddata(i + 1, 3 * j + 3) = pnrate(rec, j)
                    rec = rec + 1
                End If
            Next i
        Next j
        g_resgridautodecimal = False
        g_resgridcaption = "陽性率と擬陽性率"
        '結果出力
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Applies three decimals from row 1, column 1 to the last cell.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
ErrorHandler:
        '//////////////////////////////////////////////////////エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Scores 1 when x exceeds y and 0 otherwise; ties score 0 as well.
    ''' </summary>
    Private Function psi(ByVal x As Double, ByVal y As Double) As Double
        If x > y Then
            Return (1)
        ElseIf x = y Then
            Return (0)
        Else
            Return (0)
        End If
    End Function
    ''' <summary>
    ''' Computes AUC, minimum distance and Youden with cutoffs for each variable, plus a covariance
    ''' matrix of AUCs when group sizes match, and a z test for two variables.
    ''' </summary>
    Private Sub cmdCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompare.Click
        On Error GoTo ErrorHandler
        g_message = "ROC曲線の描画に問題があります。"
        Dim i, j, k, m, errcode As Integer
        '//////////////////////////////////////////////////////資料作成
        'データの読みだし
        errcode = stat_makedata(100)
        If errcode = 1 Then
            Exit Sub
        End If
        errcode = set_prate()
        If errcode = 1 Then
            GoTo ErrorHandler
        End If
        errcode = set_prorder()
        If errcode = 1 Then
            GoTo ErrorHandler
        End If
        'AUC, 最小値
        Dim auc(nvar - 1), ypoint(nvar - 1), cypoint(nvar - 1), youden(nvar - 1), cyoueden(nvar - 1) As Double
        Dim xdata(), ydata() As Double
        Dim pnum(nvar - 1), nnum(nvar - 1) As Double
        ' Sized by maxrec for every variable, so any group of any variable fits.
        Dim x(nvar - 1, maxrec - 1) As Double
        Dim y(nvar - 1, maxrec - 1) As Double
        Dim values(nvar - 1, nvar - 1) As Double
        Dim length, d1, d2 As Double
        Dim youden1, z1, z2 As Double
        Dim z As Double
        Dim scnt, num As Integer
        For i = 0 To nvar - 1
            ' Two extra points, (0,0) and (1,1), bracket the sorted rates; x is the false-positive
            ' rate and y the positive rate.
            ReDim xdata(nrec(i) + 1), ydata(nrec(i) + 1)

            For j = 0 To nrec(i) + 1
                If j = 0 Then
                    xdata(j) = 0
                    ydata(j) = 0
                ElseIf j = nrec(i) + 1 Then
                    xdata(j) = 1
                    ydata(j) = 1
                Else
                    xdata(j) = resdata(j - 1, 3 * i + 2)
                    ydata(j) = resdata(j - 1, 3 * i + 1)
                End If
            Next j
            auc(i) = 0
            ' Rectangles use the left point's height and skip zero-width steps. In the 5, 7 vs 3,
            ' 5 example, the points (0,0), (0,0.5), (0.5,1), (0.5,1), (1,1), (1,1) give 0.5×0.5 +
            ' 0.5×1 = 0.75.
            For j = 0 To nrec(i)
                If xdata(j) < xdata(j + 1) Then
                    auc(i) += ydata(j) * (xdata(j + 1) - xdata(j))
                End If
            Next j
            pnum(i) = 0
            nnum(i) = 0
            ' Reads the mode-1 layout, where field 1 is the value; by psign, x always receives the
            ' group with the higher mean, so psi(x, y) scores correctly ordered pairs.
            For j = 0 To nrec(i) - 1
                If gdata(i, j, 0) = pname Then
                    If psign(i) > 0 Then
                        x(i, pnum(i)) = gdata(i, j, 1)
                        pnum(i) += 1
                    Else
                        y(i, nnum(i)) = gdata(i, j, 1)
                        nnum(i) += 1
                    End If
                Else
                    If psign(i) > 0 Then
                        y(i, nnum(i)) = gdata(i, j, 1)
                        nnum(i) += 1
                    Else
                        x(i, pnum(i)) = gdata(i, j, 1)
                        pnum(i) += 1
                    End If
                End If
            Next j
            '距離最小値
            ypoint(i) = 10
            ' ypoint starts at 10, above any possible distance (at most √2), so the first row
            ' always sets a cutoff; youden starts at 0, so its cutoff stays 0 unless some row has
            ' a positive rate above its false-positive rate.
            youden(i) = 0
            For j = 0 To nrec(i) - 1
                '距離
                length = (resdata(j, 3 * i + 2) ^ 2 + (resdata(j, 3 * i + 1) - 1) ^ 2) ^ 0.5
                ' Distance from (false-positive, positive) to (0,1); for example, (0.5, 1) gives
                ' 0.5. A strict test keeps the first row on ties.
                If length < ypoint(i) Then
                    ypoint(i) = length
                    cypoint(i) = resdata(j, 3 * i)
                End If
                ' Youden index is the positive rate minus the false-positive rate; the earliest
                ' maximum wins.
                youden1 = resdata(j, 3 * i + 1) - resdata(j, 3 * i + 2)
                If youden1 > youden(i) Then
                    youden(i) = youden1
                    cyoueden(i) = resdata(j, 3 * i)
                End If
            Next j
        Next i
        '分散比較
        scnt = 0
        ' scnt becomes 1 if any variable's group sizes differ from the first variable's. The
        ' matrix pairs the i-th x of one variable with the i-th x of another, so it needs equal
        ' sizes.
        num = pnum(0)
        z = nnum(0)
        For i = 0 To nvar - 1
            If num <> pnum(i) Then
                scnt = 1
            End If
            If z <> nnum(i) Then
                scnt = 1
            End If
        Next i
        If scnt = 0 Then
            'X行列
            For j = 0 To nvar - 1
                For k = 0 To nvar - 1
                    length = 0
                    ' For each x, the fraction of y values it exceeds, minus AUC, is multiplied
                    ' across the two variables and averaged over num(num-1).
                    For i = 0 To num - 1
                        z1 = 0
                        For m = 0 To z - 1
                            z1 += psi(x(j, i), y(j, m))
                        Next m
                        z1 = z1 / z
                        z2 = 0
                        For m = 0 To z - 1
                            z2 += psi(x(k, i), y(k, m))
                        Next m
                        z2 = z2 / z
                        length = length + (z1 - auc(j)) * (z2 - auc(k))
                    Next i
                    length = length / num / (num - 1)
                    'Y行列
                    d1 = 0
                    ' The same component from the y side: for each y, the fraction of x values
                    ' above it.
                    For m = 0 To z - 1
                        z1 = 0
                        For i = 0 To num - 1
                            z1 += psi(x(j, i), y(j, m))
                        Next i
                        z1 = z1 / num
                        z2 = 0
                        For i = 0 To num - 1
                            z2 += psi(x(k, i), y(k, m))
                        Next i
                        z2 = z2 / num

                        d1 = d1 + (z1 - auc(j)) * (z2 - auc(k))
                    Next m
                    d1 = d1 / z / (z - 1)

                    ' Diagonal entries are AUC variances and off-diagonal entries are covariances.
                    values(j, k) = length + d1
                Next k
            Next j
        End If
        ' The z test is offered only for exactly two variables of equal group sizes in group mode.
        If nvar = 2 And scnt = 0 And rdbData1.Checked = True Then
            'Zが使える
            num = 1
            ' z equals the absolute AUC difference divided by the square root of var0 + var1 -
            ' 2·cov.
            d1 = Math.Abs(auc(0) - auc(1)) / (values(0, 0) + values(1, 1) - 2 * values(0, 1)) ^ 0.5
            ' The pnorm_dist result is doubled and shown as the two-sided probability.
            d2 = 2 * Mutil.pnorm_dist(d1)
        Else
            num = 0
        End If

        If num = 1 Then
            ' One row per variable, plus one when the test row is present; row 0 holds the
            ' headers.
            g_resgridrow = nvar + 1
        Else
            g_resgridrow = nvar
        End If
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "AUC"
        g_resgriddata(0, 2) = "最小距離"
        g_resgriddata(0, 3) = "カットオフ値"
        g_resgriddata(0, 4) = "Youden Index"
        g_resgriddata(0, 5) = "カットオフ値"

        For i = 0 To nvar - 1
            If rdbData1.Checked = True Then
                g_resgriddata(i + 1, 0) = gs_varname(i + 1)
            Else
                g_resgriddata(i + 1, 0) = gs_varname(i + 2)
            End If
            g_resgriddata(i + 1, 1) = auc(i)
            g_resgriddata(i + 1, 2) = ypoint(i)
            g_resgriddata(i + 1, 3) = cypoint(i)
            g_resgriddata(i + 1, 4) = youden(i)
            g_resgriddata(i + 1, 5) = cyoueden(i)
        Next i
        If num = 1 Then
            g_resgriddata(nvar + 1, 0) = "AUC比較検定"
            g_resgriddata(nvar + 1, 1) = "z値"
            g_resgriddata(nvar + 1, 2) = d1
            g_resgriddata(nvar + 1, 3) = "両側確率"
            g_resgriddata(nvar + 1, 4) = d2

        End If
        g_resgridautodecimal = False
        g_resgridcaption = "比較分析"
        '結果出力
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' AUC, distance and Youden get three decimals; the cutoff columns 3 and 5 keep the data
        ' values as they are.
        g_frmResultGrid.set_format(1, 1, nvar, 2, "0.000")
        g_frmResultGrid.set_format(1, 4, nvar, 4, "0.000")
        If num = 1 Then
            ' Formats the test row's columns 1 to 4, label cells included.
            g_frmResultGrid.set_format(nvar + 1, 1, nvar + 1, 4, "0.000")
        End If
        Exit Sub
ErrorHandler:
        '//////////////////////////////////////////////////////エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Writes the explanation lines through resprint, then opens a 520×300 text window centred in
    ''' the MDI parent, replacing any open one.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim s As String
        s = "ROC曲線"
        resprint(s)
        s = "データ"
        resprint(s)
        s = "  先頭列で群分け：事象が起きた、起きないの1列＋データの形で表します。"
        resprint(s)
        s = "  2列集計データ ：事象1の回数、事象2の回数＋データの形で表します。"
        resprint(s)
        s = "指標"
        resprint(s)
        s = "  AUC（Area Under the Curve）：折れ線グラフとx軸の間の面積（大きいほど良い）"
        resprint(s)
        s = "                               2つの比較の場合は検定値付き"
        resprint(s)
        s = "  最小距離：(0,1)からの距離（小さいほど良い、カットオフ値付き）"
        resprint(s)
        s = "  Youden Index：斜めの線からのy軸方向の距離（小さいほど良い、カットオフ値付き）"
        resprint(s)

        g_restextcaption = "解説"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
    End Sub
End Class
