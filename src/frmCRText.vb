Option Compare Text
''' <summary>
''' Text correspondence analysis: gs_data rows are words, and its gs_varnumber columns are texts.
''' </summary>
Public Class frmCRText
    Dim orgname() As String
    Dim orgdata(,) As Double
    ' 分析用語数
    Dim tcrrec As Integer
    ' 分類数
    Dim tcrname() As String
    Dim tcrdata(,) As Double
    Dim tcrtotal() As Double
    ' text 行種類
    Dim ratio0() As Double
    Dim tratio0 As Double
    Dim aratio0() As Double
    Dim tcrord() As Integer
    Dim non0() As Integer
    Dim rcat As Integer
    ' word 列種類
    Dim ccat As Integer
    ' 特異値分析結果
    Dim lcat As Integer
    Dim ival() As Double
    Dim ivec(,) As Double
    Dim uvec(,) As Double
    Dim vvec(,) As Double
    Dim uvecw(,) As Double
    Dim vvecw(,) As Double
    ' 寄与率
    Dim cratio() As Double
    Dim ctratio() As Double
    ''' <summary>
    ''' graphdisp is 1 while the animation runs and 0 when it is stopped.
    ''' </summary>
    Dim graphdisp As Integer
    Dim puvec(,) As Double
    Dim pvvec(,) As Double
    ''' <summary>
    ''' animp1 to animp3 are ±1 axis signs carried from frame to frame.
    ''' </summary>
    Dim animp1, animp2, animp3 As Double

    ' アニメーション用
    Dim astart As Integer
    Dim amax, amin, astep As Integer
    Dim stdata(,) As Double

    ''' <summary>
    ''' Clearing the global lets other code treat the form as closed.
    ''' </summary>
    Private Sub frmCRText_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_frmCRText = Nothing
    End Sub

    ''' <summary>
    ''' Places the form at the top right of the MDI parent with a 25 px margin.
    ''' </summary>
    Private Sub frmCRText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        astart = 0
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        ' The form shows itself, so callers only create it.
        MyBase.Show()
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()
    End Sub

    ''' <summary>
    ''' Builds a grid with one row per kept word: the name, the number of texts it occurs in, its
    ''' adjusted frequency in each text, its total, its zero ratio and its rank. Every array it
    ''' reads comes from the set_data call, so that call must come first.
    ''' </summary>
    Private Sub cmdData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdData.Click
        ' Runtime errors, such as an index out of range while filling the grid, also end in the
        ' message box below and show whatever g_message holds at that point.
        On Error GoTo ErrorHandler
        Dim rescode As Integer
        Dim varj, i As Integer
        g_message = "データ出力に問題があります。"
        ' 前処理
        rescode = set_data(0)
        ' set_data puts its own text in g_message before returning 1, so the message box shows
        ' that text rather than the one set above.
        If rescode = 1 Then GoTo ErrorHandler

        g_resgridcaption = "データ出力"
        g_resgridrow = tcrrec
        ' With 3 texts this gives 7, so columns 0 to 7 hold name, 出現text数, three text columns,
        ' 単語合計, 単語0比率 and 順位 in that order.
        g_resgridcol = gs_varnumber + 4
        ' ReDim bounds are inclusive, so row 0 is free for the header and rows 1 to tcrrec hold
        ' the words.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' dataに表示するコードを入れる（規定値入れてある）
        g_resgriddata(0, 1) = "出現text数"
        For varj = 0 To gs_varnumber - 1
            g_resgriddata(0, varj + 2) = gs_varname(varj)
        Next varj
        g_resgriddata(0, gs_varnumber + 2) = "単語合計"
        g_resgriddata(0, gs_varnumber + 3) = "単語0比率"
        g_resgriddata(0, gs_varnumber + 4) = "順位"
        ' Row i+1 of the grid is position i of tcrdata, which is rank order unless 配置順 is checked.
        For i = 0 To tcrrec - 1
            g_resgriddata(i + 1, 0) = tcrname(i)
            g_resgriddata(i + 1, 1) = Format(non0(i))
            For varj = 0 To gs_varnumber - 1
                g_resgriddata(i + 1, varj + 2) = tcrdata(i, varj)
            Next varj
            g_resgriddata(i + 1, gs_varnumber + 2) = tcrtotal(i)
            g_resgriddata(i + 1, gs_varnumber + 3) = ratio0(i)
            g_resgriddata(i + 1, gs_varnumber + 4) = tcrord(i)
        Next i
        ' データを渡す
        ' g_frmResultGridコード
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' 表示する小数点を入れる
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol - 1, "0.000")
        ' grdData is indexed (column, row) without the header row and the name column, so
        ' grdData(varj, i) is g_resgriddata(i+1, varj+1). The loop colours 出現text数 and every text
        ' column.
        For i = 0 To tcrrec - 1
            ' A non0 value of 1 marks a word that occurs in exactly one text, and only those rows
            ' are coloured.
            If non0(i) = 1 Then
                For varj = 0 To gs_varnumber
                    g_frmResultGrid.grdData(varj, i).Style.BackColor = System.Drawing.Color.Orange
                Next varj
            End If
        Next i
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the standard values stdata for each kept word and text, followed by the word's zero
    ''' ratio and rank. set_stdata reads tcrdata and tcrrec, so set_data has to run before it.
    ''' </summary>
    Private Sub cmdStData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStData.Click
        On Error GoTo ErrorHandler
        Dim rescode As Integer
        Dim varj, i As Integer
        g_message = "基準値出力に問題があります。"
        ' 前処理
        rescode = set_data(0)
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_stdata()
        If rescode = 1 Then GoTo ErrorHandler

        g_resgridcaption = "基準値出力"
        g_resgridrow = tcrrec
        ' Column 0 is the name, columns 1 to gs_varnumber the texts, then 単語0比率 and データ順位, so
        ' there are two columns fewer than in the data output.
        g_resgridcol = gs_varnumber + 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' dataに表示するコードを入れる（規定値入れてある）
        For varj = 0 To gs_varnumber - 1
            g_resgriddata(0, varj + 1) = gs_varname(varj)
        Next varj
        g_resgriddata(0, gs_varnumber + 1) = "単語0比率"
        g_resgriddata(0, gs_varnumber + 2) = "データ順位"
        For i = 0 To tcrrec - 1
            g_resgriddata(i + 1, 0) = tcrname(i)
            For varj = 0 To gs_varnumber - 1
                ' Grid column varj+1 holds text varj, one place to the left of the data output,
                ' which has no 出現text数 column.
                g_resgriddata(i + 1, varj + 1) = stdata(i, varj)
            Next varj
            g_resgriddata(i + 1, gs_varnumber + 1) = ratio0(i)
            g_resgriddata(i + 1, gs_varnumber + 2) = tcrord(i)
        Next i
        ' データを渡す
        ' g_frmResultGridコード
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' 表示する小数点を入れる
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol - 1, "0.000")
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Builds tcrdata from gs_data. It drops all-zero words, applies the chosen adjustment, orders
    ''' the words by total, and keeps the first tcrrec. mode 0 takes tcrrec from the 語数 box; mode 1
    ''' (animation) sets tcrrec = amax. Returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Private Function set_data(ByVal mode As Integer) As Integer
        ' A runtime error anywhere below lands at ErrorHandler, which replaces g_message with a
        ' generic text and returns 1.
        On Error GoTo ErrorHandler
        ' 分析データを設定する。
        Dim rescode As Integer
        Dim i, j, k As Integer
        Dim k0, sum As Double
        ' 空行を説明記号と判定
        rescode = stat_makedata(4)
        If rescode = 1 Then GoTo ErrorHandler
        ' Compaction happens in place. k never exceeds i, so copying row i down to k never
        ' overwrites a row not yet read. gs_recnumber(0) shrinks to match.
        k = 0
        ' A word is kept only if its counts over all texts add up to something other than 0. For
        ' example, rows with sums 0, 4, 0, 2 leave k = 2, with the old rows 1 and 3 now at rows 0
        ' and 1.
        For i = 0 To gs_recnumber(0) - 1
            sum = 0
            For j = 0 To gs_varnumber - 1
                sum = sum + gs_data(i, j)
            Next j
            If sum <> 0 Then
                For j = 0 To gs_varnumber - 1
                    gs_data(k, j) = gs_data(i, j)
                    gs_recname1(k) = gs_recname1(i)
                Next j
                k = k + 1
            End If
        Next i
        ' The shared record count is overwritten, so any later reader of gs_recnumber(0) sees only
        ' the kept words.
        gs_recnumber(0) = k
        ' ratio0 gets k slots, but only the first tcrrec are filled further down.
        ReDim ratio0(k - 1)
        ' 以上は全 0 削除に必要
        Dim codedata(,) As Double
        ' codedata holds the adjusted frequencies for all k kept words in input order. It is the
        ' source for orgdata once the rows are reordered.
        ReDim codedata(k - 1, gs_varnumber - 1)
        Dim codecat(k - 1) As Double
        Dim orgord(k - 1) As Integer
        Dim cdord(k - 1) As Integer
        ' 全体に対して重みを設定する。
        If rdbAdjust0.Checked Then
            ' 素データを使うとき
            For i = 0 To k - 1
                For j = 0 To gs_varnumber - 1
                    codedata(i, j) = gs_data(i, j)
                Next j
            Next i
        ElseIf rdbAdjust1.Checked Or rdbAdjust2.Checked Then
            ' 調整を行うとき
            k0 = Val(txtAdjust.Text)
            ' Each text column is scaled so that its sum over all k words equals k0. A column with
            ' counts 2, 3, 5 and k0 = 100 becomes 20, 30, 50.
            For j = 0 To gs_varnumber - 1
                sum = 0
                For i = 0 To k - 1
                    sum = sum + gs_data(i, j)
                Next i
                For i = 0 To k - 1
                    codedata(i, j) = gs_data(i, j) / sum * k0
                Next i
            Next j
        End If
        ' codecat holds the word totals after adjustment and is the ranking key.
        For i = 0 To k - 1
            codecat(i) = 0
            For j = 0 To gs_varnumber - 1
                codecat(i) = codecat(i) + codedata(i, j)
            Next j
        Next i
        ' 配置順 is allowed only together with すべて.
        If chkNoTotal.Checked = True And rdbSellect1.Checked = False Then
            g_message = "すべて以外で配置順は使えません。"
            Return 1
        End If

        ' To Descending
        rescode = 1
        ' Afterwards codecat is read as sorted and orgord(i) as the original row at sorted
        ' position i; the loops below rely on both.
        bubble_sort(k, codecat, orgord, rescode)

        ' cdord holds a competition rank for each original row. Totals 9, 7, 7, 5 give ranks 1, 2,
        ' 2, 4.
        For i = 0 To k - 1
            If i = 0 Then
                cdord(orgord(i)) = 1
                ' From here on sum counts positions: before position i is handled it holds i+1, so
                ' a new, lower total gets its position plus one as its rank.
                sum = 1
            Else
                If codecat(i) = codecat(i - 1) Then
                    cdord(orgord(i)) = cdord(orgord(i - 1))
                Else
                    cdord(orgord(i)) = sum
                End If
            End If
            sum = sum + 1
        Next i
        ' 順位により並べる
        ReDim orgname(k - 1)
        ReDim orgdata(k - 1, gs_varnumber - 1)
        ' orgname and orgdata are in rank order, or in input order when 配置順 is checked.
        If chkNoTotal.Checked = False Then
            For i = 0 To k - 1
                orgname(i) = CType(gs_recname1(orgord(i)), String)
                For j = 0 To gs_varnumber - 1
                    orgdata(i, j) = codedata(orgord(i), j)
                Next j
            Next i
        Else
            For i = 0 To k - 1
                orgname(i) = CType(gs_recname1(i), String)
                For j = 0 To gs_varnumber - 1
                    orgdata(i, j) = codedata(i, j)
                Next j
            Next i
        End If

        ' mode 0 serves the one-shot outputs, and mode 1 serves the animation, which needs room
        ' for its largest frame.
        If mode = 0 Then
            If rdbSellect1.Checked Then
                ' With すべて chosen, every kept word enters the analysis.
                tcrrec = k
            Else
                ' 選択した個数をtcrrecに代入する
                If txtSellect.Text = "" Then
                    rescode = 1
                    g_message = "語数の指定数が入力されていません。(set_data)"
                End If
                ' Val reads only the leading digits, so "120語" gives 120. An empty box gives 0,
                ' which fails the check below whenever there is at least one text.
                tcrrec = Val(txtSellect.Text)
                ' tcrrec must not fall below gs_varnumber because set_CR fills gs_varnumber rows
                ' of arrays sized by tcrrec.
                If tcrrec < gs_varnumber Then
                    g_message = "語数の指定数が変数数（" & Format(gs_varnumber) & "）を下回っています。(set_data)"
                    Return 1
                End If
            End If
        Else
            ' In automatic mode amax is k rounded down to a step that grows with k. For example,
            ' 87 gives 80, 345 gives 340, 777 gives 750, 1234 gives 1200, 4321 gives 4200, and
            ' 5000 or more gives 5000.
            If rdbAnim1.Checked Then
                ' 自動的に設定
                If k >= 5000 Then amax = 5000
                If k < 5000 Then
                    If k >= 2000 Then amax = (k \ 200) * 200
                    If k < 2000 Then
                        If k >= 1000 Then amax = (k \ 100) * 100
                        If k < 1000 Then
                            If k >= 500 Then amax = (k \ 50) * 50
                            If k < 500 Then
                                If k >= 100 Then amax = (k \ 20) * 20
                                If k < 100 Then amax = (k \ 10) * 10
                            End If
                        End If
                    End If
                End If
                ' amin must be at least gs_varnumber in both modes. astep is read only in manual
                ' mode.
                amin = Val(txtMinWord.Text)
                If amin < gs_varnumber Then
                    g_message = "アニメーションの指定最小数が変数数（" & Format(gs_varnumber) & "）を下回っています。(set_data)"
                    Return 1
                End If
            Else
                ' マニュアルで設定
                amax = Val(txtAMax.Text)
                If amax > k Then
                    g_message = "アニメーションの指定最大数が単語数（" & Format(k) & "）を超えています。(set_data)"
                    Return 1
                End If
                amin = Val(txtAMin.Text)
                If amin < gs_varnumber Then
                    g_message = "アニメーションの指定最小数が変数数（" & Format(gs_varnumber) & "）を下回っています。(set_data)"
                    Return 1
                End If
                ' astep is the number of words removed per frame in manual mode; Timer1_Tick reads
                ' it.
                astep = Val(txtAStep.Text)
            End If
            ' The arrays below are sized for the first and largest frame; later frames use a
            ' shrinking prefix of them.
            tcrrec = amax
        End If
        ' Each ReDim without Preserve discards the previous contents, so every call rebuilds the
        ' word table from scratch.
        ReDim tcrdata(tcrrec - 1, gs_varnumber - 1)
        ReDim tcrname(tcrrec - 1)
        ReDim tcrtotal(tcrrec - 1)
        ReDim tcrord(tcrrec - 1)
        ReDim non0(tcrrec - 1)
        ' ここまで per テキストに利用できる出現頻度を指定

        If rdbAdjust0.Checked Or rdbAdjust1.Checked Then
            For i = 0 To tcrrec - 1
                tcrname(i) = orgname(i)
                For j = 0 To gs_varnumber - 1
                    tcrdata(i, j) = orgdata(i, j)
                Next j
            Next i
        ElseIf rdbAdjust2.Checked Then
            For i = 0 To tcrrec - 1
                tcrname(i) = orgname(i)
            Next i
            For j = 0 To gs_varnumber - 1
                sum = 0
                For i = 0 To tcrrec - 1
                    sum = sum + orgdata(i, j)
                Next i
                For i = 0 To tcrrec - 1
                    tcrdata(i, j) = orgdata(i, j) / sum * k0
                Next i
            Next j
        End If
        ' tcrtotal is the row total of the data actually analysed; under rdbAdjust2 it can differ
        ' from the codecat value that set the ranking.
        For i = 0 To tcrrec - 1
            tcrtotal(i) = 0
            For j = 0 To gs_varnumber - 1
                tcrtotal(i) = tcrtotal(i) + tcrdata(i, j)
            Next j
        Next i
        ' テキストの0比率を計算

        ReDim aratio0(tcrrec - 1)
        tratio0 = 0
        ' With 4 texts, a first word with one zero and a second with three zeros give ratio0 =
        ' 0.25, 0.75 and aratio0 = 1/4 = 0.25, then 4/8 = 0.5.
        For i = 0 To tcrrec - 1
            k = 0
            For j = 0 To gs_varnumber - 1
                If tcrdata(i, j) = 0 Then k = k + 1
            Next j
            ratio0(i) = CDbl(k) / CDbl(gs_varnumber)
            ' tratio0 holds a running count of zero cells here; it becomes a ratio only after the
            ' loop.
            tratio0 = tratio0 + k
            aratio0(i) = tratio0 / ((i + 1) * gs_varnumber)
        Next i
        ' With the example above and tcrrec = 2, the 4 zero cells over 8 cells give tratio0 = 0.5,
        ' the same as aratio0(tcrrec - 1).
        tratio0 = tratio0 / (tcrrec * gs_varnumber)

        ' 語数の順位を計算

        If chkNoTotal.Checked = False Then
            k = 1
            For i = 0 To tcrrec - 1
                If i = 0 Then
                    tcrord(i) = 1
                Else
                    k = k + 1
                    If codecat(i) < codecat(i - 1) Then
                        tcrord(i) = k
                    Else
                        tcrord(i) = tcrord(i - 1)
                    End If
                End If
            Next i
        Else
            ' Rows are in input order here, so cdord(i) is already the rank of row i.
            For i = 0 To tcrrec - 1
                tcrord(i) = cdord(i)
            Next i
        End If
        ' テキストの文字数が0でないものを集計
        For i = 0 To tcrrec - 1
            non0(i) = 0
            For j = 0 To gs_varnumber - 1
                If tcrdata(i, j) <> 0 Then non0(i) = non0(i) + 1
            Next j
        Next i

        Return 0
ErrorHandler:
        rescode = 1
        g_message = "データの設定に問題があります。(set_data)"
        Return rescode
    End Function

    ''' <summary>
    ''' stdata(i,j) = n(i,j)/√(row sum)/√(column sum), taken over the tcrrec kept rows. Example: n =
    ''' 4, row sum 16 and column sum 25 give 4/4/5 = 0.2.
    ''' </summary>
    Private Function set_stdata() As Integer
        On Error GoTo ErrorHandler
        Dim i, j As Integer
        Dim cat As Integer
        Dim sumrow(), sumcol() As Double
        ReDim sumcol(gs_varnumber - 1)
        ' Only the tcrrec rows that set_data kept are used, so set_stdata must run after set_data
        ' and with the same tcrrec.
        cat = tcrrec
        ReDim sumrow(cat - 1)
        ReDim stdata(cat - 1, gs_varnumber - 1)
        ' sumrow is the word total over the texts, the same quantity set_data stored in tcrtotal.
        For i = 0 To cat - 1
            sumrow(i) = 0
            For j = 0 To gs_varnumber - 1
                sumrow(i) = sumrow(i) + tcrdata(i, j)
            Next j
        Next i
        ' sumcol is the text total over the kept words, not over every word in gs_data.
        For j = 0 To gs_varnumber - 1
            sumcol(j) = 0
            For i = 0 To cat - 1
                sumcol(j) = sumcol(j) + tcrdata(i, j)
            Next i
        Next j
        For i = 0 To cat - 1
            For j = 0 To gs_varnumber - 1
                ' A zero row or column sum gives NaN or infinity here, since Double division by
                ' zero does not raise an error.
                stdata(i, j) = tcrdata(i, j) / sumrow(i) ^ 0.5 / sumcol(j) ^ 0.5
            Next j
        Next i
        set_stdata = 0
        Exit Function
ErrorHandler:
        g_message = "基準化の計算に問題があります。(set_stdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Runs the correspondence analysis on tcrdata. It forms the text totals, word totals and grand
    ''' total, builds a symmetric text-by-text matrix, and gets its eigenvalues through
    ''' igen_vector2. From these it derives text and word coordinates, plain and weighted, and the
    ''' contribution ratios. It sets rcat, ccat, lcat, ival, ivec, uvec, uvecw, vvec, vvecw, cratio
    ''' and ctratio, which every output and graph routine reads, and returns 1 on failure.
    ''' </summary>
    Private Function set_CR() As Integer
        ' 適応相応分析系の分析を行う
        ' コレスポンデンス分析
        ' データの設定
        On Error GoTo ErrorHandler
        Dim rescode, i, j, k As Integer
        ' 行と列の大きさを入れる
        ' rcat行数（item）, ccat列数(id), lcat特異値数
        Dim sdc() As Double
        Dim sdr() As Double
        Dim sdkc() As Double
        Dim sdkr() As Double
        Dim sdfcrd As Double
        '　特異値分析の小項目
        Dim sdfcr(,) As Double
        Dim sdfcrw(,) As Double
        Dim sdb(,) As Double
        Dim sdbw(,) As Double
        Dim sdvts(,) As Double

        ' rcat counts texts (the columns of tcrdata) and ccat counts words (its rows). lcat is the
        ' eigenvalue count, of which lcat - 1 are usable components.
        rcat = gs_varnumber
        ccat = tcrrec
        lcat = rcat
        ReDim sdc(rcat - 1)
        ReDim sdr(ccat - 1)
        sdfcrd = 0
        ' sdc(i) is the total of text i over the kept words, and sdfcrd collects the grand total n
        ' in the same pass.
        For i = 0 To rcat - 1
            sdc(i) = 0
            For j = 0 To ccat - 1
                sdc(i) = sdc(i) + tcrdata(j, i)
                sdfcrd = sdfcrd + tcrdata(j, i)
            Next j
        Next i
        ' sdr(j) is the total of word j over all texts.
        For j = 0 To ccat - 1
            sdr(j) = 0
            For i = 0 To rcat - 1
                sdr(j) = sdr(j) + tcrdata(j, i)
            Next i
        Next j
        ReDim sdkc(rcat - 1)
        ReDim sdkr(ccat - 1)
        For i = 0 To rcat - 1
            ' sdkc holds 1/√c(i) and sdkr holds 1/r(j); these are the scale factors the matrix
            ' below needs.
            sdkc(i) = 1 / Math.Sqrt(sdc(i))
        Next i
        For j = 0 To ccat - 1
            sdkr(j) = 1 / sdr(j)
        Next j
        ReDim sdfcr(rcat - 1, ccat - 1)
        For i = 0 To rcat - 1
            For j = 0 To ccat - 1
                ' sdfcr is tcrdata transposed to text by word, with each text row divided by
                ' √c(i).
                sdfcr(i, j) = sdkc(i) * tcrdata(j, i)
            Next j
        Next i
        ReDim sdfcrw(rcat - 1, ccat - 1)
        For i = 0 To rcat - 1
            For j = 0 To ccat - 1
                ' Each entry is further divided by the word total, giving n(j,i) / (√c(i)·r(j)).
                sdfcrw(i, j) = sdfcr(i, j) * sdkr(j)
            Next j
        Next i
        ' sdb and then sdbw build the symmetric text-by-text matrix B(i,j) = Σk n(k,i)·n(k,j) /
        ' (r(k)·√c(i)·√c(j)), where n is tcrdata, c(i) a text total and r(k) a word total. Every
        ' output of this form comes from its eigenvectors.
        ReDim sdb(rcat - 1, rcat - 1)
        For i = 0 To rcat - 1
            For j = 0 To rcat - 1
                sdb(i, j) = 0
                For k = 0 To ccat - 1
                    sdb(i, j) = sdb(i, j) + sdfcrw(i, k) * tcrdata(k, j)
                Next k
            Next j
        Next i
        '  行と列の掛け算
        ReDim sdbw(rcat - 1, rcat - 1)
        For i = 0 To rcat - 1
            For j = 0 To rcat - 1
                ' sdb still lacks the factor for the second text; multiplying column j by 1/√c(j)
                ' completes B and makes it symmetric.
                sdbw(i, j) = sdb(i, j) * sdkc(j)
            Next j
        Next i
        ' ival and ivec share their index: column j of ivec is the eigenvector for ival(j). Both
        ' have rcat entries.
        ReDim ival(rcat - 1)
        ReDim ivec(rcat - 1, rcat - 1)
        '  (Ut*Vt)に (U')*A*Vⅰ を入れる
        rescode = igen_vector2(sdbw, rcat, ival, ivec)
        ' igen_vector2 signals failure with 0, the reverse of the 1 that this form's own functions
        ' return.
        If rescode = 0 Then
            g_message = "分析の行列計算に問題があります。(set_CR)"
            Return 1
        End If

        ' uvec(i,j) = √n·ivec(i,j)/√c(i) is the standard coordinate of text i. Column 0 is treated
        ' as the trivial solution: B always has eigenvalue 1 with eigenvector √(c(i)/n), which
        ' this formula turns into 1 for every text. That is why every output starts at component
        ' 1.
        ReDim uvec(rcat - 1, lcat - 1)
        ' In the two-word example n = 4 and the trivial eigenvector is (0.866, 0.5), so uvec(0,0)
        ' = 2·(1/√3)·0.866 = 1 and uvec(1,0) = 2·1·0.5 = 1.
        For j = 0 To lcat - 1
            For i = 0 To rcat - 1
                uvec(i, j) = Math.Sqrt(sdfcrd) * sdkc(i) * ivec(i, j)
            Next i
        Next j
        ' 列（row）の固有ベクトルに相関を掛ける
        ReDim uvecw(rcat - 1, lcat - 1)
        For i = 0 To rcat - 1
            For j = 0 To lcat - 1
                ' Scaling by √λ turns the standard coordinate into the weighted coordinate of the
                ' text. In the example component 1 has λ = 1/3, so uvecw is uvec times 0.577.
                uvecw(i, j) = uvec(i, j) * Math.Sqrt(ival(j))
                ' 特異値の平方根を掛ける
            Next j
        Next i
        ' sdvts(i,j) = n(i,j)/r(i) is the profile of word i across texts, so each row sums to 1.
        ReDim sdvts(ccat - 1, rcat - 1)
        For i = 0 To ccat - 1
            For j = 0 To rcat - 1
                ' sdvts is tcrdata in word-by-text order with each row divided by its total.
                sdvts(i, j) = sdkr(i) * tcrdata(i, j)
            Next j
        Next i

        ReDim vvec(ccat - 1, lcat - 1)
        ReDim vvecw(ccat - 1, lcat - 1)
        ' vvecw is each word's profile-weighted average of the text standard coordinates, which
        ' gives the word's weighted (principal) coordinate. Dividing by √ival then gives its
        ' standard coordinate. In column 0 the profile sums to 1 and uvec is 1, so vvecw is 1
        ' there.
        For i = 0 To ccat - 1
            For j = 0 To lcat - 1
                vvecw(i, j) = 0
                For k = 0 To rcat - 1
                    vvecw(i, j) = vvecw(i, j) + sdvts(i, k) * uvec(k, j)
                Next k
                ' 係数を掛ける前に重みを掛けて逆行列に掛ける
                vvec(i, j) = vvecw(i, j) / Math.Sqrt(ival(j))
                ' 特異値の平方根で割って、vtを求める
            Next j
        Next i


        ' Only indices 0 to lcat-2 are filled, because component 0 is the trivial solution.
        ReDim cratio(lcat - 1)
        ReDim ctratio(lcat - 1)
        ' sdfcrd is reused here for the sum of the non-trivial eigenvalues. This must stay after
        ' the uvec loop, which still needs the grand total.
        sdfcrd = 0
        ' The sum starts at index 1, so the trivial eigenvalue is left out of the denominator and
        ' the shares of the real components add up to 1.
        For i = 1 To lcat - 1
            sdfcrd = sdfcrd + ival(i)
        Next i
        ' The index is shifted: cratio(i) belongs to component i+1. Example: ival = 1, 0.3, 0.1
        ' gives a sum of 0.4, cratio = 0.75, 0.25 and ctratio = 0.75, 1.0.
        For i = 0 To lcat - 2
            cratio(i) = ival(i + 1) / sdfcrd
            If i = 0 Then
                ctratio(i) = cratio(0)
            Else
                ctratio(i) = ctratio(i - 1) + cratio(i)
            End If
        Next i
        Return 0
ErrorHandler:
        g_message = "分析の行列計算に問題があります。(set_CR)"
        Return 1
    End Function
    ''' <summary>
    ''' Any open connection window is disposed before a new one is created, so at most one is
    ''' referenced by g_frmPConnect.
    ''' </summary>
    Private Sub frmPConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frmPConnect.Click
        If Not IsNothing(g_frmPConnect) Then g_frmPConnect.Dispose()
        g_frmPConnect = New frmPConnect()
    End Sub

    ''' <summary>
    ''' Grid layout: rows 1 to 4 hold the eigenvalue, its root, the share and the cumulative share.
    ''' Then come rcat text rows (group 2) and ccat word rows (group 1). Columns 2 to lcat hold
    ''' components 1 to lcat-1, and the next lcat-1 columns hold the weighted ones.
    ''' </summary>
    Private Sub cmdCR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCR.Click
        On Error GoTo ErrorHandler
        Dim rescode As Integer
        Dim i, j As Integer
        g_message = "データ出力に問題があります。"
        ' 前処理
        rescode = set_data(0)
        ' Both the eigen results and the names come from fresh calls, so the grid always matches
        ' the current settings of this form.
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_CR()
        If rescode = 1 Then GoTo ErrorHandler

        g_resgridcaption = "コレスポンデンス分析結果"
        ' g_resgriddata行数を入れる
        g_resgridrow = rcat + ccat + 4
        ' With 4 texts lcat = 4, so columns 2 to 4 hold components 1 to 3 and columns 5 to 7 hold
        ' the weighted components 1 to 3.
        g_resgridcol = lcat + lcat - 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' dataに表示するコードを入れる（規定値入れてある）
        g_resgriddata(0, 1) = "分類"
        For i = 1 To lcat - 1
            g_resgriddata(0, i + 1) = "第" & Format(i) & "成分"
        Next i
        For i = 1 To lcat - 1
            g_resgriddata(0, i + lcat) = "重み" & Format(i) & "成分"
        Next i
        g_resgriddata(1, 0) = "固有値"
        For i = 1 To lcat - 1
            ' ival(i) in column i+1 lines up with the header 第i成分; ival(0), the trivial
            ' eigenvalue, is not shown.
            g_resgriddata(1, i + 1) = ival(i)
        Next i
        g_resgriddata(2, 0) = "相関係数"
        For i = 1 To lcat - 1
            g_resgriddata(2, i + 1) = Math.Sqrt(ival(i))
        Next i
        g_resgriddata(3, 0) = "寄与率"
        For i = 0 To lcat - 2
            ' cratio(i) belongs to component i+1, so column i+2 lines it up with the same header
            ' as ival(i+1).
            g_resgriddata(3, i + 2) = cratio(i)
        Next i
        g_resgriddata(4, 0) = "累積寄与率"
        For i = 0 To lcat - 2
            g_resgriddata(4, i + 2) = ctratio(i)
        Next i
        For i = 0 To rcat - 1
            g_resgriddata(i + 5, 0) = gs_varname(i)
            ' The 分類 column codes each row's group: 2 for a text and 1 for a word.
            g_resgriddata(i + 5, 1) = 2
            For j = 1 To lcat - 1
                g_resgriddata(i + 5, j + 1) = uvec(i, j)
            Next j
        Next i
        For i = 0 To ccat - 1
            g_resgriddata(i + rcat + 5, 0) = tcrname(i)
            g_resgriddata(i + rcat + 5, 1) = 1
            For j = 1 To lcat - 1
                ' Words are shown in standard coordinates in this block and in weighted
                ' coordinates (vvecw) in the second block.
                g_resgriddata(i + rcat + 5, j + 1) = vvec(i, j)
            Next j
        Next i
        ' These labels go in the first weighted column, which the summary rows leave empty.
        g_resgriddata(1, lcat + 1) = "単語数"
        g_resgriddata(2, lcat + 1) = Format(tcrrec)
        g_resgriddata(3, lcat + 1) = "全0比率"
        g_resgriddata(4, lcat + 1) = Format(tratio0, "0.000")
        For i = 0 To rcat - 1
            For j = 1 To lcat - 1
                g_resgriddata(i + 5, j + lcat) = uvecw(i, j)
            Next j
        Next i
        For i = 0 To ccat - 1
            For j = 1 To lcat - 1
                g_resgriddata(i + rcat + 5, j + lcat) = vvecw(i, j)
            Next j
        Next i
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' 表示する小数点を入れる
        g_frmResultGrid.set_format(1, 2, 4, lcat, "0.000")
        g_frmResultGrid.set_format(5, 2, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Statistics are computed per text column over the kept words.
    ''' </summary>
    Private Sub cmdStat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStat.Click
        On Error GoTo ErrorHandler
        Dim rescode As Integer
        Dim varj, i, j As Integer
        g_message = "CR分析統計量の計算に問題があります。"
        ' 前処理
        rescode = set_data(0)
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_stdata()
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_CR()
        If rescode = 1 Then GoTo ErrorHandler

        Dim i1 As Integer
        Dim k1, var As Double
        Dim varnum1() As Integer
        Dim sum1sd(), av1sd(), vaw1sd() As Double
        Dim sumsd(), avsd(), vawsd() As Double
        Dim zerorate() As Double
        ' All the statistics below are taken over the tcrrec words kept by set_data.
        i1 = tcrrec
        ReDim varnum1(gs_varnumber - 1)
        ReDim sum1sd(gs_varnumber - 1)
        ReDim av1sd(gs_varnumber - 1)
        ReDim vaw1sd(gs_varnumber - 1)
        ReDim sumsd(gs_varnumber - 1)
        ReDim avsd(gs_varnumber - 1)
        ReDim vawsd(gs_varnumber - 1)
        ReDim zerorate(gs_varnumber)
        For varj = 0 To gs_varnumber - 1
            k1 = 0
            var = 0
            ' k1 collects the column sum and var the sum of squares, so the mean and deviation
            ' come from a single pass.
            For i = 0 To i1 - 1
                k1 = k1 + tcrdata(i, varj)
                var = var + tcrdata(i, varj) ^ 2
            Next i
            sum1sd(varj) = k1
            av1sd(varj) = k1 / i1
            ' This is the population deviation: √(mean of squares − square of mean).
            vaw1sd(varj) = (var / i1 - av1sd(varj) ^ 2) ^ 0.5
            k1 = 0
            var = 0
            For i = 0 To i1 - 1
                k1 = k1 + stdata(i, varj)
                var = var + stdata(i, varj) ^ 2
            Next i
            ' sumsd holds Σx² rather than the sum; this is aii, the diagonal of the standard-value
            ' matrix.
            sumsd(varj) = var
            avsd(varj) = k1 / i1
            ' The same population formula as above, applied to the standard values of the text.
            vawsd(varj) = (var / i1 - avsd(varj) ^ 2) ^ 0.5
            '語数・zero比率
            varnum1(varj) = 0
            zerorate(varj) = 0
            ' A text's word count varnum1 and its zero count add up to i1, so the two columns
            ' carry the same information.
            For i = 0 To i1 - 1
                If tcrdata(i, varj) = 0 Then
                    zerorate(varj) = zerorate(varj) + 1
                Else
                    varnum1(varj) = varnum1(varj) + 1
                End If
            Next i
            ' For example, 12 zero cells among 40 kept words give a 文書0比率 of 0.3.
            zerorate(varj) = zerorate(varj) / i1
        Next varj

        ' This local lcat shadows the field, showing min(gs_varnumber − 1, 3) components. The
        ' field keeps the value set_CR gave it.
        Dim lcat As Integer

        ' 寄与率の記述変数を指定
        If gs_varnumber = 2 Then
            lcat = 1
        ElseIf gs_varnumber = 3 Then
            lcat = 2
        Else
            lcat = 3
        End If

        g_resgridcaption = "CR分析統計量（注：単語数と文書0比率には比例関係があります。他の分析に使うときにはご注意下さい。）"
        ' g_resgriddata行数を入れる
        g_resgridrow = gs_varnumber
        ' Columns 1 to 9 are fixed statistics, and columns 10 onward hold the lcat components.
        g_resgridcol = 9 + lcat
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' dataに表示するコードを入れる（規定値入れてある）
        g_resgriddata(0, 1) = "単語数"
        g_resgriddata(0, 2) = "文書0比率"
        g_resgriddata(0, 3) = "頻度合計"
        g_resgriddata(0, 4) = "頻度平均"
        g_resgriddata(0, 5) = "頻度偏差"
        g_resgriddata(0, 6) = "基準値平均"
        g_resgriddata(0, 7) = "基準値偏差"
        g_resgriddata(0, 8) = "aii"
        g_resgriddata(0, 9) = "(1-ηs)aii"
        For i = 1 To lcat
            g_resgriddata(0, 9 + i) = "第" & Format(i) & "成分"
        Next i

        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 0) = gs_varname(i)
            g_resgriddata(i + 1, 1) = varnum1(i)
            g_resgriddata(i + 1, 2) = zerorate(i)
            g_resgriddata(i + 1, 3) = sum1sd(i)
            g_resgriddata(i + 1, 4) = av1sd(i)
            g_resgriddata(i + 1, 5) = vaw1sd(i)
            g_resgriddata(i + 1, 6) = avsd(i)
            g_resgriddata(i + 1, 7) = vawsd(i)
            g_resgriddata(i + 1, 8) = sumsd(i)
            ' For example, a zero ratio of 0.25 and aii = 0.8 give a diagonal index of 0.75 × 0.8
            ' = 0.6.
            g_resgriddata(i + 1, 9) = (1 - zerorate(i)) * sumsd(i)
            For j = 1 To lcat
                ' The loop starts at component 1 and so skips the trivial column 0 of uvec.
                g_resgriddata(i + 1, 9 + j) = uvec(i, j)
            Next j
        Next i
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' 表示する小数点を入れる
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 5, "0.000")
        g_frmResultGrid.set_format(1, 6, g_resgridrow, 9, "0.0000")
        g_frmResultGrid.set_format(1, 10, g_resgridrow, g_resgridcol, "0.000")
        ' With the same offset as the grid, columns 1, 6, 7 and 9 onward are 文書0比率, 基準値偏差, aii and
        ' the components.
        For i = 0 To gs_varnumber - 1
            g_frmResultGrid.grdData(1, i).Style.BackColor = System.Drawing.Color.LightBlue
            g_frmResultGrid.grdData(6, i).Style.BackColor = System.Drawing.Color.LightBlue
            g_frmResultGrid.grdData(7, i).Style.BackColor = System.Drawing.Color.LightBlue
            For j = 0 To lcat - 1
                g_frmResultGrid.grdData(9 + j, i).Style.BackColor = System.Drawing.Color.LightBlue
            Next j
        Next i
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Outputs only the weighted text coordinates uvecw for components 1 to lcat-1, one row per
    ''' text, with no word rows and no eigenvalue rows.
    ''' </summary>
    Private Sub cmdCluster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCluster.Click
        On Error GoTo ErrorHandler
        Dim rescode As Integer
        Dim i, j As Integer
        g_message = "データ出力に問題があります。"
        ' 前処理
        rescode = set_data(0)
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_CR()
        If rescode = 1 Then GoTo ErrorHandler

        g_resgridcaption = "クラスター分析用CRデータ"
        ' g_resgriddata行数を入れる
        g_resgridrow = rcat
        ' The trivial component is dropped, so with 4 texts the grid has 3 value columns.
        g_resgridcol = lcat - 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' dataに表示するコードを入れる（規定値入れてある）
        For i = 1 To lcat - 1
            g_resgriddata(0, i) = "重み" & Format(i) & "成分"
        Next i
        For i = 0 To rcat - 1
            g_resgriddata(i + 1, 0) = gs_varname(i)
            For j = 1 To lcat - 1
                ' Grid column j holds component j directly, so this grid has no group column.
                g_resgriddata(i + 1, j) = uvecw(i, j)
            Next j
        Next i
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Draws one animation frame from the first tcrrec rows of tcrdata. set_data is not rerun per
    ''' frame, so each frame is a prefix of the amax rows prepared when the animation started.
    ''' Returns 1 and stops the timer on failure.
    ''' </summary>
    Private Function disp_result_anim() As Integer
        ' 分析結果を出力する（アニメーション版）
        On Error GoTo ErrorHandler

        Dim rescode As Integer
        Dim i, j As Integer
        Dim k0, k1, k2 As Integer
        Dim graph_integer(10) As Integer
        Dim graph_string(10) As String
        Dim varaxis() As Integer

        '結果を返す
        g_message = "処理できません。"
        ' The eigen-decomposition is redone for every frame on the current, smaller tcrrec, so
        ' each frame shows a separate analysis.
        rescode = set_CR()
        If rescode = 1 Then GoTo ErrorHandler

        ' Combo item 0 stands for component 1, hence the +1. In 2D varaxis(2) stays 0 and is not
        ' read.
        ReDim varaxis(2)
        '  軸指定をvaraxisに入れる。
        If chk3D.Checked = False Then
            ' 2次元で指定
            varaxis(0) = cmbAxis1.SelectedIndex + 1
            varaxis(1) = cmbAxis2.SelectedIndex + 1
        Else
            varaxis(0) = cmbAxis1.SelectedIndex + 1
            varaxis(1) = cmbAxis2.SelectedIndex + 1
            varaxis(2) = cmbAxis3.SelectedIndex + 1
        End If
        ' 最初にアニメーションのanimpを決める
        If chkAutoRev.Checked = True And astart = 0 Then
            ' anim1は自動指定
            ' ２次元の場合
            If chk3D.Checked = False Then
                Dim anim1, anim2 As Integer
                Dim sum, minsum As Double
                ' The large start value makes the first combination win unless its distance is
                ' even larger.
                minsum = 100000000000
                ' The four 2D sign combinations are tried from (-1,-1) to (1,1). If component 1
                ' came out flipped relative to the last frame, anim1 = -1 gives the smallest sum.
                For anim1 = -1 To 1 Step 2
                    For anim2 = -1 To 1 Step 2
                        ' uvecの場合はこんな感じに
                        sum = 0
                        For i = 0 To rcat - 1
                            ' Only the text points enter the distance; the word points follow
                            ' whatever signs the texts choose.
                            sum = sum + (uvec(i, varaxis(0)) * anim1 - puvec(i, 0)) ^ 2 + (uvec(i, varaxis(1)) * anim2 - puvec(i, 1)) ^ 2
                        Next i
                        ' 傾きの2乗を足し合わせるためのハンドル
                        If minsum > sum Then
                            minsum = sum
                            k0 = anim1
                            k1 = anim2
                        End If
                    Next anim2
                Next anim1
                ' The chosen signs persist in animp1/animp2, and puvec becomes the reference for
                ' the next frame.
                animp1 = k0
                animp2 = k1
                ' uvecの場合はこんな感じに
                For i = 0 To rcat - 1
                    puvec(i, 0) = uvec(i, varaxis(0)) * animp1
                    puvec(i, 1) = uvec(i, varaxis(1)) * animp2
                Next i

            Else

                Dim anim1, anim2, anim3 As Integer
                Dim sum, minsum As Double
                minsum = 100000000000
                ' In 3D the same search covers all eight combinations of the three axis signs.
                For anim1 = -1 To 1 Step 2
                    For anim2 = -1 To 1 Step 2
                        For anim3 = -1 To 1 Step 2
                            sum = 0
                            For i = 0 To rcat - 1
                                sum = sum + (uvec(i, varaxis(0)) * anim1 - puvec(i, 0)) ^ 2 + (uvec(i, varaxis(1)) * anim2 - puvec(i, 1)) ^ 2 + (uvec(i, varaxis(2)) * anim3 - puvec(i, 2)) ^ 2
                            Next i
                            ' 傾きの2乗を足し合わせるためのハンドル
                            If minsum > sum Then
                                minsum = sum
                                k0 = anim1
                                k1 = anim2
                                k2 = anim3
                            End If
                        Next anim3
                    Next anim2
                Next anim1
                animp1 = k0
                animp2 = k1
                animp3 = k2
                ' uvecの場合はこんな感じに
                For i = 0 To rcat - 1
                    puvec(i, 0) = uvec(i, varaxis(0)) * animp1
                    puvec(i, 1) = uvec(i, varaxis(1)) * animp2
                    puvec(i, 2) = uvec(i, varaxis(2)) * animp3
                Next i
            End If
        Else
            ' Without automatic signs, or on the first frame, the stored signs are applied
            ' unchanged and puvec is still refreshed for any later comparison.
            If chk3D.Checked = False Then
                For i = 0 To rcat - 1
                    puvec(i, 0) = uvec(i, varaxis(0)) * animp1
                    puvec(i, 1) = uvec(i, varaxis(1)) * animp2
                Next i
            Else
                For i = 0 To rcat - 1
                    puvec(i, 0) = uvec(i, varaxis(0)) * animp1
                    puvec(i, 1) = uvec(i, varaxis(1)) * animp2
                    puvec(i, 2) = uvec(i, varaxis(2)) * animp3
                Next i
            End If
        End If
        '２次元と3次元で散布図を描く。
        If chk3D.Checked = False Then
            ' 二次元の表示にする。
            ' g_resgraphcaptionにタイトルを入力
            g_resgraphcaption = "散布図　" & cmbAxis2.Text & "/" & cmbAxis1.Text
            g_graphtype = 37
            ' g_resgraphdata行数を入れる
            g_resgraphrow = 0
            ' chkRow adds the word points (vvec) and chkCol the text points (uvec).
            If chkRow.Checked = True Then g_resgraphrow = g_resgraphrow + ccat
            If chkCol.Checked = True Then g_resgraphrow = g_resgraphrow + rcat
            ' With neither group checked the frame fails; the error path also stops the timer, so
            ' the animation ends.
            If g_resgraphrow = 0 Then
                g_message = "行と列は片方か、両方チェックして下さい。"
                GoTo ErrorHandler
            End If
            g_resgraphcol = 3
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            ' dataに表示するコードを入れる（規定値入れてある）
            g_resgraphdata(0, 1) = "群"
            g_resgraphdata(0, 2) = cmbAxis1.Text
            g_resgraphdata(0, 3) = cmbAxis2.Text
            ' k1 counts the groups shown (1 or 2) and goes into graph_integer(0); k0 is the next
            ' free data row.
            k1 = 0
            k0 = 0
            If chkRow.Checked = True Then
                k1 = k1 + 1
                For i = 0 To ccat - 1
                    g_resgraphdata(k0 + 1, 0) = tcrname(i)
                    g_resgraphdata(k0 + 1, 1) = "Word"
                    If chkWeight.Checked = False Then
                        g_resgraphdata(k0 + 1, 2) = vvec(i, varaxis(0)) * animp1
                        g_resgraphdata(k0 + 1, 3) = vvec(i, varaxis(1)) * animp2
                    Else
                        g_resgraphdata(k0 + 1, 2) = vvecw(i, varaxis(0)) * animp1
                        g_resgraphdata(k0 + 1, 3) = vvecw(i, varaxis(1)) * animp2
                    End If
                    k0 = k0 + 1
                Next i
            End If
            If chkCol.Checked = True Then
                k1 = k1 + 1
                For i = 0 To rcat - 1
                    g_resgraphdata(k0 + 1, 0) = gs_varname(i)
                    g_resgraphdata(k0 + 1, 1) = "Text"
                    If chkWeight.Checked = False Then
                        g_resgraphdata(k0 + 1, 2) = uvec(i, varaxis(0)) * animp1
                        g_resgraphdata(k0 + 1, 3) = uvec(i, varaxis(1)) * animp2
                    Else
                        g_resgraphdata(k0 + 1, 2) = uvecw(i, varaxis(0)) * animp1
                        g_resgraphdata(k0 + 1, 3) = uvecw(i, varaxis(1)) * animp2
                    End If
                    k0 = k0 + 1
                Next i
            End If
            ' graph_integer(1) is 0 for plain, 1 for weighted, or 2 when txtAAxis gives an axis
            ' number, which goes into graph_integer(2).
            graph_integer(0) = k1
            If chkWeight.Checked = True Then
                If txtAAxis.Text = "" Or txtAAxis.Text = "0" Then
                    graph_integer(1) = 1
                Else
                    graph_integer(1) = 2
                    graph_integer(2) = Val(txtAAxis.Text)
                End If
            Else
                If txtAAxis.Text = "" Or txtAAxis.Text = "0" Then
                    graph_integer(1) = 0
                Else
                    graph_integer(1) = 2
                    graph_integer(2) = Val(txtAAxis.Text)
                End If
            End If
            ' 2次元と3次元で表示にするものが違う。
            If Not IsNothing(g_frmResultGraph) Then
                ' An existing window is reused and only refreshed; on the first frame the
                ' regression line, label and note settings are also reset.
                If astart = 1 Then
                    g_frmResultGraph.graph_regline = 0
                    g_frmResultGraph.graph_label = 1
                    g_frmResultGraph.graph_notes = 0
                End If
                g_frmResultGraph.graph_integer(0) = graph_integer(0)
                g_frmResultGraph.graph_integer(1) = graph_integer(1)
                g_frmResultGraph.graph_integer(2) = graph_integer(2)
                g_frmResultGraph.graph_string(0) = "データ数：" & Format(tcrrec)
                ' aratio0(tcrrec - 1) is the zero ratio of exactly the rows in this frame,
                ' precomputed in set_data so no recount is needed.
                g_frmResultGraph.graph_string(1) = "  0 比率：" & Format(aratio0(tcrrec - 1), "0.000")
                ' over write
                g_frmResultGraph.pctGraph.Refresh()
            Else
                ' A graph window is created only on the first frame. On later frames a missing
                ' window stops the animation instead of reopening it.
                If astart = 1 Then
                    g_frmResultGraph = New frmResultGraph()
                    g_frmResultGraph.graph_regline = 0
                    g_frmResultGraph.graph_label = 1
                    g_frmResultGraph.graph_notes = 0
                    g_frmResultGraph.graph_integer(0) = graph_integer(0)
                    g_frmResultGraph.graph_integer(1) = graph_integer(1)
                    g_frmResultGraph.graph_integer(2) = graph_integer(2)
                    g_frmResultGraph.graph_string(0) = "データ数：" & Format(tcrrec)
                    g_frmResultGraph.graph_string(1) = "  0 比率：" & Format(aratio0(tcrrec - 1), "0.000")
                    g_frmResultGraph.pctGraph.Refresh()
                Else
                    graphdisp = 0
                    Timer1.Stop()
                    Timer1.Enabled = False
                End If
            End If

        Else
            ' 3次元の場合
            If chk3D.Checked = True Then
                g_3Dgraphtype = 13
                ' g_3Dgraphdata列数を入れる
                g_3Dgraphcol = 4
                ' g_3Dgraphdata行数を入れる
                g_3Dgraphrow = 0
                ' The 3D table uses the same row layout as the 2D one: word rows first when chkRow
                ' is set, then text rows.
                If chkRow.Checked = True Then g_3Dgraphrow = g_3Dgraphrow + ccat
                If chkCol.Checked = True Then g_3Dgraphrow = g_3Dgraphrow + rcat
                ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
                ' dataに表示するコードを入れる（規定値入れてある）
                ' 予め名称を入れておく。
                k1 = 0
                If chkRow.Checked = True Then
                    For i = 0 To ccat - 1
                        g_3Dgraphdata(k1 + 1, 0) = tcrname(i)
                        g_3Dgraphdata(k1 + 1, 1) = "行"
                        If chkWeight.Checked = False Then
                            g_3Dgraphdata(k1 + 1, 2) = vvec(i, varaxis(0)) * animp1
                            g_3Dgraphdata(k1 + 1, 3) = vvec(i, varaxis(1)) * animp2
                            g_3Dgraphdata(k1 + 1, 4) = vvec(i, varaxis(2)) * animp3
                        Else
                            g_3Dgraphdata(k1 + 1, 2) = vvecw(i, varaxis(0)) * animp1
                            g_3Dgraphdata(k1 + 1, 3) = vvecw(i, varaxis(1)) * animp2
                            g_3Dgraphdata(k1 + 1, 4) = vvecw(i, varaxis(2)) * animp3
                        End If
                        k1 = k1 + 1
                    Next i
                End If
                ' 逆に設定
                If chkCol.Checked = True Then
                    For i = 0 To rcat - 1
                        g_3Dgraphdata(k1 + 1, 0) = gs_varname(i)
                        g_3Dgraphdata(k1 + 1, 1) = "列"
                        If chkWeight.Checked = False Then
                            g_3Dgraphdata(k1 + 1, 2) = uvec(i, varaxis(0)) * animp1
                            g_3Dgraphdata(k1 + 1, 3) = uvec(i, varaxis(1)) * animp2
                            g_3Dgraphdata(k1 + 1, 4) = uvec(i, varaxis(2)) * animp3
                        Else
                            g_3Dgraphdata(k1 + 1, 2) = uvecw(i, varaxis(0)) * animp1
                            g_3Dgraphdata(k1 + 1, 3) = uvecw(i, varaxis(1)) * animp2
                            g_3Dgraphdata(k1 + 1, 4) = uvecw(i, varaxis(2)) * animp3
                        End If
                        k1 = k1 + 1
                    Next i
                End If
                If chkWeight.Checked = True Then
                    ' The weighted-coordinate flag goes through the shared g_integer(1) here,
                    ' while 2D passes it through graph_integer(1).
                    g_integer(1) = 1
                Else
                    g_integer(1) = 0
                End If
                ' The caption for a 3D frame puts the word count and the zero ratio on one line,
                ' while 2D uses two strings.
                graph_string(0) = "データ数：" & Format(tcrrec) & ", 0 比率：" & Format(aratio0(tcrrec - 1), "0.000")
                If Not IsNothing(g_frmView3D) Then
                    ' The 3D window reloads its points through set_scat3DC_anim before the
                    ' refresh; a return of 1 goes to the error path and stops the timer.
                    rescode = g_frmView3D.set_scat3DC_anim()
                    If rescode = 1 Then GoTo ErrorHandler
                    If astart = 1 Then
                        g_frmView3D.forecolormode = 2
                        g_frmView3D.graph_stringmode = 1
                    End If
                    g_frmView3D.graph_string = graph_string(0)
                    g_frmView3D.pctGraph.Refresh()
                Else
                    If astart = 1 Then
                        g_frmView3D = New frmView3D()
                        g_frmView3D.forecolormode = 2
                        g_frmView3D.graph_stringmode = 1
                        g_frmView3D.graph_string = graph_string(0)
                        g_frmView3D.pctGraph.Refresh()
                    Else
                        graphdisp = 0
                        Timer1.Stop()
                        Timer1.Enabled = False
                    End If
                End If
            End If
        End If
        ' After the first frame, later frames take the automatic-sign branch.
        astart = 0
        Return 0

' The timer is stopped here so that Tick does not keep re-entering a failing frame.
ErrorHandler:
        graphdisp = 0
        Timer1.Stop()
        Timer1.Enabled = False
        rescode = 1
        g_message = "散布図の表示に問題があります。(disp_result_anim)"
        Return rescode
    End Function
    ''' <summary>
    ''' Shows two text-by-text matrices over the kept words: the aij matrix of standard values and a
    ''' zero-share matrix. It marks the smallest aij in each row in green and the diagonals of both
    ''' blocks in yellow.
    ''' </summary>
    Private Sub cmdMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMatrix.Click
        ' 基準値行列及び0比率行列を表示する。
        On Error GoTo ErrorHandler
        Dim rescode As Integer
        Dim i, j, k As Integer

        Dim cat As Integer
        Dim fmin As Double
        Dim zeronum() As Integer
        Dim fcrm(,) As Double
        Dim fcr01(,) As Double
        g_message = "基準値行列の出力に問題があります。"
        ' 基準値
        rescode = set_data(0)
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_stdata()
        If rescode = 1 Then GoTo ErrorHandler

        ' cat is the number of kept words, the length of each stdata column.
        cat = tcrrec
        ' fcrm(i,j) = Σk x(k,i)·x(k,j) is the aij matrix; its diagonal is aii.
        ReDim fcrm(gs_varnumber - 1, gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                fcrm(i, j) = 0
                For k = 0 To cat - 1
                    fcrm(i, j) = fcrm(i, j) + stdata(k, i) * stdata(k, j)
                Next k
            Next j
        Next i
        ' fcr01 is the share of words where text i or text j is zero; its diagonal is that text's
        ' own zero ratio.
        ReDim fcr01(gs_varnumber - 1, gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                fcr01(i, j) = 0
                For k = 0 To cat - 1
                    ' A standard value is 0 exactly where tcrdata is 0, provided the totals are
                    ' not zero. For example, over 4 words, zeros at words 1 and 2 in text i and at
                    ' words 2 and 3 in text j give 3/4 = 0.75.
                    If stdata(k, i) * stdata(k, j) = 0 Then
                        fcr01(i, j) = fcr01(i, j) + 1
                    End If
                Next k
                fcr01(i, j) = fcr01(i, j) / cat
            Next j
        Next i
        g_resgridcaption = "基準値行列出力"
        ' g_resgriddata行数を入れる
        g_resgridrow = gs_varnumber * 2 + 2
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' dataに表示するコードを入れる（規定値入れてある）
        g_resgriddata(0, 0) = "基準値行列"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 0) = gs_varname(i)
            g_resgriddata(0, i + 1) = gs_varname(i)
        Next i
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                g_resgriddata(i + 1, j + 1) = fcrm(i, j)
            Next j
        Next i
        ' zeronum(i) is the column of the smallest value in row i. The search starts at column 0
        ' and keeps the first of equal values.
        ReDim zeronum(gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            ' The search reads the grid cells already filled from fcrm, and its start value is the
            ' row's column-0 entry.
            fmin = g_resgriddata(i + 1, 1)
            zeronum(i) = 0
            For j = 0 To gs_varnumber - 1
                If fmin > g_resgriddata(i + 1, j + 1) Then
                    fmin = g_resgriddata(i + 1, j + 1)
                    zeronum(i) = j
                End If
            Next j
        Next i
        ' The zero-ratio block starts gs_varnumber + 2 rows down, after one blank row and its
        ' header row.
        g_resgriddata(gs_varnumber + 2, 0) = "0比率行列"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(gs_varnumber + 2, i + 1) = gs_varname(i)
            g_resgriddata(gs_varnumber + i + 3, 0) = gs_varname(i)
        Next i
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                g_resgriddata(gs_varnumber + i + 3, j + 1) = fcr01(i, j)
            Next j
        Next i
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' 表示する小数点を入れる
        g_frmResultGrid.set_format(1, 1, gs_varnumber, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(gs_varnumber + 3, 1, g_resgridrow, g_resgridcol, "0.000")

        ' 各行で選んだ値を緑、対角を黄色で表示するコード
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                ' grdData has no header row and no name column, so grdData(zeronum(i), i) is the
                ' smallest aij cell of row i.
                g_frmResultGrid.grdData(zeronum(i), i).Style.BackColor = System.Drawing.Color.LightGreen
            Next j
        Next i
        For i = 0 To gs_varnumber - 1
            g_frmResultGrid.grdData(i, i).Style.BackColor = System.Drawing.Color.Yellow
        Next i
        For i = 0 To gs_varnumber - 1
            ' grdData row i + gs_varnumber + 2 is grid row gs_varnumber + i + 3, the diagonal cell
            ' of the zero-ratio block.
            g_frmResultGrid.grdData(i, i + gs_varnumber + 2).Style.BackColor = System.Drawing.Color.Yellow
        Next i

        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Sorts the kept words by their standard coordinate on the component typed in txtIVec, largest
    ''' first, and lists each word's standard values per text, the sort value, its zero ratio and
    ''' its rank. In the 10 top rows and the 10 bottom rows, the texts near the row maximum are
    ''' coloured.
    ''' </summary>
    Private Sub cmdSortData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSortData.Click
        ' 分析結果をvectorでソートする。
        On Error GoTo ErrorHandler
        Dim rescode As Integer
        Dim i, j As Integer
        Dim cat, ind As Integer
        Dim indi() As Integer
        Dim vec() As Double

        g_message = "基準値ソート出力に問題があります。"
        ' 基準値
        rescode = set_data(0)
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_stdata()
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_CR()
        If rescode = 1 Then GoTo ErrorHandler

        cat = tcrrec
        ReDim indi(cat - 1)
        ReDim vec(cat - 1)
        ' Val reads the component number, so a blank box gives 0 and fails the range check.
        ind = Val(txtIVec.Text)
        ' Component 0 is the trivial solution, so valid choices run from 1 to gs_varnumber − 1.
        If ind <= 0 Or ind >= gs_varnumber Then
            g_message = "選べる範囲は1から" & Format(gs_varnumber - 1) & "までです。"
            GoTo ErrorHandler
        End If
        For i = 0 To cat - 1
            ' The sort key is the word's standard coordinate vvec, not the weighted vvecw.
            vec(i) = vvec(i, ind)
        Next i

        ' Sorted descending, vec holds the sorted values while indi maps each position back to its
        ' word.
        j = 1
        ' j = 1 asks for descending order, as in set_data, so the first row holds the largest
        ' coordinate.
        bubble_sort(cat, vec, indi, j)

        g_resgridcaption = "基準値ソート出力"
        ' g_resgriddata行数を入れる
        g_resgridrow = cat
        g_resgridcol = gs_varnumber + 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' dataに表示するコードを入れる（規定値入れてある）
        For i = 0 To gs_varnumber - 1
            g_resgriddata(0, i + 1) = gs_varname(i)
        Next i
        g_resgriddata(0, gs_varnumber + 1) = "第" & Format(ind) & "成分"
        g_resgriddata(0, gs_varnumber + 2) = "単語0比率"
        g_resgriddata(0, gs_varnumber + 3) = "データ順位"
        For i = 0 To cat - 1
            ' indi(i) is the tcrdata row of the word at sorted position i, so every per-word array
            ' is read through it.
            g_resgriddata(i + 1, 0) = tcrname(indi(i))
            For j = 0 To gs_varnumber - 1
                g_resgriddata(i + 1, j + 1) = stdata(indi(i), j)
            Next j
            g_resgriddata(i + 1, gs_varnumber + 1) = vec(i)
            g_resgriddata(i + 1, gs_varnumber + 2) = ratio0(indi(i))
            g_resgriddata(i + 1, gs_varnumber + 3) = tcrord(indi(i))
        Next i
        Dim col As Integer
        Dim sortbord As Double
        Dim n1(), n2() As Integer
        Dim sortindi(,), downindi(,) As Integer
        ' The top 10 and bottom 10 rows are marked. With fewer than 10 words the row index runs
        ' past the grid and the error path is taken.
        col = 10
        ReDim sortindi(col - 1, gs_varnumber - 1)
        ReDim downindi(col - 1, gs_varnumber - 1)
        ReDim n1(col - 1)
        ReDim n2(col - 1)

        For i = 0 To col - 1
            ' 行の最大値を取る
            sortbord = g_resgriddata(i + 1, 1)
            For j = 0 To gs_varnumber - 1
                If sortbord < g_resgriddata(i + 1, j + 1) Then
                    sortbord = g_resgriddata(i + 1, j + 1)
                End If
            Next j
            n1(i) = 0
            For j = 0 To gs_varnumber - 1
                ' Every cell at or above 90% of the row maximum is marked; for example, a maximum
                ' of 0.40 gives a threshold of 0.36.
                If g_resgriddata(i + 1, j + 1) >= 0.9 * sortbord Then
                    sortindi(i, n1(i)) = j
                    n1(i) = n1(i) + 1
                End If
            Next j
        Next i

        For i = 0 To col - 1
            ' 行の最大値を取る
            sortbord = g_resgriddata(cat - i, 1)
            For j = 0 To gs_varnumber - 1
                If sortbord < g_resgriddata(cat - i, j + 1) Then
                    sortbord = g_resgriddata(cat - i, j + 1)
                End If
            Next j
            n2(i) = 0
            For j = 0 To gs_varnumber - 1
                If g_resgriddata(cat - i, j + 1) >= 0.9 * sortbord Then
                    downindi(i, n2(i)) = j
                    n2(i) = n2(i) + 1
                End If
            Next j
        Next i

        ' データを渡す
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()

        ' 表示する小数点を入れる
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol - 1, "0.000")
        For i = 0 To col - 1
            For j = 0 To n1(i) - 1
                g_frmResultGrid.grdData(sortindi(i, j), i).Style.BackColor = System.Drawing.Color.LightBlue
            Next j
        Next i
        For i = 0 To col - 1
            For j = 0 To n2(i) - 1
                g_frmResultGrid.grdData(downindi(i, j), cat - i - 1).Style.BackColor = System.Drawing.Color.LightBlue
            Next j
        Next i
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Passes a fixed explanation of the symbols ni r, xir, aij, ηs, ηw and η to resprint one line
    ''' at a time, then opens the text window centred in the MDI parent. The lines are passed before
    ''' the window is created.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim message As String
        message = "テキストCR分析解説"
        Call resprint(message)
        message = ""
        Call resprint(message)
        message = "このプログラムでは表示に以下の名称や記号を使います。"
        Call resprint(message)
        message = "nir は基本的にテキスト i, 単語 r の調整後出現頻度を表します。"
        Call resprint(message)
        message = "　調整前のデータを使うことも可能です。"
        Call resprint(message)
        message = "　マニュアルでは r の代わりにλを使っています。"
        Call resprint(message)
        message = "xir=nir/ni.^0.5/n.r^0.5 をデータの基準値 xir と呼ぶことにします。"
        Call resprint(message)
        message = "aij=Σr(xir*xjr) を 基準値行列 aij と呼ぶことにします。"
        Call resprint(message)
        message = "　特に、基準値行列の対角成分は aii です。"
        Call resprint(message)
        message = ""
        Call resprint(message)
        message = "各テキストの単語で見た0比率を 文書0比率と呼ぶことにします（記号ではηs）。"
        Call resprint(message)
        message = "各単語のテキストで見た0比率を 単語0比率と呼ぶことにします（記号ではηw）。"
        Call resprint(message)
        message = "テキストと単語で見た全体の0比率を 全0比率と呼ぶことにします（記号ではη）。"
        Call resprint(message)
        message = "ηsとaiiを合わせた (1-ηs)aiiを対角指標と呼ぶことにします。"
        Call resprint(message)

        g_restextcaption = "解説"
        '  書き出し
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
        '表示位置とサイズを決定する
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        ' Centres the explanation window in the MDI parent.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
    End Sub
    ''' <summary>
    ''' Correlates, across texts, the zero ratio, the deviation of the standard values, aii and the
    ''' first one to three components. The statistics are computed as in cmdStat, and the result is
    ''' a symmetric grid with a yellow diagonal.
    ''' </summary>
    Private Sub cmdCorrel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCorrel.Click
        On Error GoTo ErrorHandler
        Dim rescode As Integer
        Dim i, j, k As Integer

        Dim sum, var1, var2, covar As Double
        g_message = "CR分析統計量の計算に問題があります。"
        ' 前処理
        rescode = set_data(0)
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_stdata()
        If rescode = 1 Then GoTo ErrorHandler
        rescode = set_CR()
        If rescode = 1 Then GoTo ErrorHandler

        Dim i1 As Integer
        Dim k1 As Double
        Dim varnum1() As Integer
        Dim sum1sd(), av1sd(), vaw1sd() As Double
        Dim sumsd(), avsd(), vawsd() As Double
        Dim zerorate() As Double
        ' As in cmdStat, every statistic is taken over the tcrrec kept words of each text.
        i1 = tcrrec
        ReDim varnum1(gs_varnumber - 1)
        ReDim sum1sd(gs_varnumber - 1)
        ReDim av1sd(gs_varnumber - 1)
        ReDim vaw1sd(gs_varnumber - 1)
        ReDim sumsd(gs_varnumber - 1)
        ReDim avsd(gs_varnumber - 1)
        ReDim vawsd(gs_varnumber - 1)
        ReDim zerorate(gs_varnumber)
        For j = 0 To gs_varnumber - 1
            k1 = 0
            var1 = 0
            For i = 0 To i1 - 1
                k1 = k1 + tcrdata(i, j)
                var1 = var1 + tcrdata(i, j) ^ 2
            Next i
            sum1sd(j) = k1
            av1sd(j) = k1 / i1
            vaw1sd(j) = (var1 / i1 - av1sd(j) ^ 2) ^ 0.5
            k1 = 0
            var1 = 0
            For i = 0 To i1 - 1
                k1 = k1 + stdata(i, j)
                var1 = var1 + stdata(i, j) ^ 2
            Next i
            sumsd(j) = var1
            avsd(j) = k1 / i1
            vawsd(j) = (var1 / i1 - avsd(j) ^ 2) ^ 0.5
            '語数・zero比率
            varnum1(j) = 0
            zerorate(j) = 0
            For i = 0 To i1 - 1
                If tcrdata(i, j) = 0 Then
                    zerorate(j) = zerorate(j) + 1
                Else
                    varnum1(j) = varnum1(j) + 1
                End If
            Next i
            zerorate(j) = zerorate(j) / i1
        Next j

        Dim lcat As Integer

        ' 寄与率の記述変数を指定
        If gs_varnumber = 2 Then
            lcat = 1
        ElseIf gs_varnumber = 3 Then
            lcat = 2
        Else
            lcat = 3
        End If

        Dim varnum As Integer
        ' varnum is the number of statistics correlated: three fixed ones plus lcat components, so
        ' 6 when there are four or more texts.
        varnum = 3 + lcat
        Dim varinfo() As String
        Dim zeroword(,) As Double
        Dim cormatrix() As Double
        Dim correl(,) As Double
        ReDim varinfo(varnum - 1)
        ReDim zeroword(gs_varnumber - 1, varnum - 1)
        ReDim cormatrix(varnum - 1)
        ReDim correl(varnum - 1, varnum - 1)
        varinfo(0) = "文書0比率"
        varinfo(1) = "基準値偏差"
        varinfo(2) = "aii"
        For j = 1 To lcat
            varinfo(j + 2) = "第" & Format(j) & "成分"
        Next j
        ' zeroword is laid out text by statistic, so each column is one statistic observed over
        ' gs_varnumber texts.
        For i = 0 To gs_varnumber - 1
            zeroword(i, 0) = zerorate(i)
            zeroword(i, 1) = vawsd(i)
            zeroword(i, 2) = sumsd(i)
            For j = 1 To lcat
                zeroword(i, j + 2) = uvec(i, j)
            Next j
        Next i
        For i = 0 To varnum - 1
            sum = 0
            For k = 0 To gs_varnumber - 1
                sum = sum + zeroword(k, i)
            Next k
            ' cormatrix(i) is the mean of statistic i over the texts, which the covariance below
            ' needs.
            cormatrix(i) = sum / gs_varnumber
        Next i
        ' This is a population correlation across texts. A statistic that is constant over all
        ' texts has zero variance, and Double division then yields NaN or infinity instead of
        ' raising an error.
        For i = 0 To varnum - 1
            For j = 0 To varnum - 1
                var1 = 0
                var2 = 0
                covar = 0
                For k = 0 To gs_varnumber - 1
                    var1 = var1 + zeroword(k, i) ^ 2
                    var2 = var2 + zeroword(k, j) ^ 2
                    covar = covar + zeroword(k, i) * zeroword(k, j)
                Next k
                var1 = var1 / gs_varnumber - cormatrix(i) ^ 2
                var2 = var2 / gs_varnumber - cormatrix(j) ^ 2
                covar = covar / gs_varnumber - cormatrix(i) * cormatrix(j)
                ' For example, values 1, 2, 3 and 2, 4, 6 over three texts give covariance 4/3,
                ' variances 2/3 and 8/3, and a correlation of 1.
                correl(i, j) = covar / var1 ^ 0.5 / var2 ^ 0.5
            Next j
        Next i
        g_resgridcaption = "主要統計量間相関"
        ' g_resgriddata行数を入れる
        g_resgridrow = varnum
        g_resgridcol = varnum
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' dataに表示するコードを入れる（規定値入れてある）
        For i = 0 To varnum - 1
            g_resgriddata(i + 1, 0) = varinfo(i)
            g_resgriddata(0, i + 1) = varinfo(i)
            For j = 0 To varnum - 1
                g_resgriddata(i + 1, j + 1) = correl(i, j)
            Next j
        Next i
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' 表示する小数点を入れる
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        ' 対角線を黄色で表示
        For i = 0 To varnum - 1
            ' A statistic with non-zero variance correlates 1 with itself, so the yellow diagonal
            ' shows 1.
            g_frmResultGrid.grdData(i, i).Style.BackColor = System.Drawing.Color.Yellow
        Next i
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' The third-axis controls are usable only in 3D mode; cmdAxis and the scatter routines read
    ''' cmbAxis3 only when chk3D is checked.
    ''' </summary>
    Private Sub chk3D_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk3D.CheckedChanged
        If chk3D.Checked = True Then
            lblAxis3.Enabled = True
            cmbAxis3.Enabled = True
            chkRev3.Enabled = True
        ElseIf chk3D.Checked = False Then
            lblAxis3.Enabled = False
            cmbAxis3.Enabled = False
            chkRev3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' set_data(1) fixes tcrrec = amax and fills tcrdata for those words once; each tick then works
    ''' on a shrinking prefix.
    ''' </summary>
    Private Sub cmdAnim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnim.Click
        On Error GoTo ErrorHandler

        Dim rescode As Integer

        ' Any running animation is stopped before the data it draws from is rebuilt.
        Timer1.Stop()
        ' 前処理
        rescode = set_data(1)
        If rescode = 1 Then GoTo ErrorHandler

        ' animpの方向。1が正方向。-1がマイナス
        If chkRev1.Checked Then
            animp1 = -1
        Else
            animp1 = 1
        End If
        If chkRev2.Checked Then
            animp2 = -1
        Else
            animp2 = 1
        End If
        ' animp3 is set only in 3D mode; 2D frames never read it.
        If chk3D.Checked = True Then
            If chkRev3.Checked = True Then
                animp3 = -1
            Else
                animp3 = 1
            End If
        End If
        ' puvec, pvvecはそれまで使っていたデータと同等のもの
        '２次元の場合
        If chk3D.Checked = False Then
            ' puvec has tcrrec rows but only the first rcat are used; it has 2 or 3 columns for
            ' the 2D or 3D axes.
            ReDim puvec(tcrrec - 1, 1)
        Else
            ReDim puvec(tcrrec - 1, 2)
        End If
        ' アニメーション用グラフを表示する準備
        ' astartを1にして、全体relo
        ' 最初にアニメーションのanimpを決める
        ' 自動の場合はタイマー直前に設定

        ' グラフの最初の作成時に使う
        astart = 1
        ' graphdisp = 1 records the running state that cmdStop toggles.
        graphdisp = 1
        Timer1.Enabled = True
        Timer1.Start()
        Exit Sub

ErrorHandler:
        Timer1.Enabled = False
        Timer1.Stop()
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Toggles pause and resume (graphdisp 1 = running, 0 = stopped). Resuming continues from the
    ''' current tcrrec because the data is not rebuilt.
    ''' </summary>
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' Timer用フォームを設定
        ' グラフ領域の設定（g_3Dgraphdata
        If chk3D.Checked = True Then
            ' Without the matching graph window there is nothing to pause or resume, so the click
            ' is ignored.
            If (IsNothing(g_frmView3D)) Then Exit Sub
        Else
            If (IsNothing(g_frmResultGraph)) Then Exit Sub
        End If
        If graphdisp = 0 Then
            graphdisp = 1
            Timer1.Enabled = True
            Timer1.Start()
        ElseIf graphdisp = 1 Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs every 500 ms (Timer1.Interval). It draws the current tcrrec and then shrinks it. The
    ''' check at the top stops the timer once tcrrec is below amin, so the last frame drawn is the
    ''' smallest count not below amin.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim rescode As Integer
        g_message = "タイマー処理に問題があります。"
        ' 停止状態の場合もあなる
        If tcrrec < amin Then
            Timer1.Stop()
            Timer1.Enabled = False
            Exit Sub
        End If
        ' グラフの表示
        ' なんらかの方法で画面を得なければならない
        rescode = disp_result_anim()
        If rescode = 1 Then GoTo ErrorHandler
        ' 変数を編集。
        ' 繰り返して最大値から最小値まで行かせる。
        If rdbAnim1.Checked Then
            ' 自動的に行数を減らす
            If tcrrec > 3000 Then
                tcrrec = tcrrec - 500
            ElseIf tcrrec > 2000 Then
                tcrrec = tcrrec - 200
            ElseIf tcrrec > 1000 Then
                tcrrec = tcrrec - 100
            ElseIf tcrrec > 500 Then
                tcrrec = tcrrec - 50
            ElseIf tcrrec > 100 Then
                tcrrec = tcrrec - 10
            ElseIf tcrrec > 50 Then
                tcrrec = tcrrec - 5
            Else
                tcrrec = tcrrec - 2
            End If
        Else
            ' The manual step comes from txtAStep and is read only in set_data(1).
            tcrrec = tcrrec - astep
        End If
        ' グラフがあるかを調べている。なかったら終了
        If chk3D.Checked = True Then
            If IsNothing(g_frmView3D) Then
                graphdisp = 0
                Timer1.Stop()
                Timer1.Enabled = False
            End If
        Else
            If IsNothing(g_frmResultGraph) = True Then
                graphdisp = 0
                Timer1.Stop()
                Timer1.Enabled = False
            End If
        End If
        Exit Sub

ErrorHandler:
        ' The timer is stopped again here, so no tick runs behind the message box.
        graphdisp = 0
        Timer1.Stop()
        Timer1.Enabled = False
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Combo item k stands for component k+1. SelectedIndex = 1 needs two items, so gs_varnumber
    ''' must be at least 3, otherwise the error path is taken. 3D needs three non-trivial
    ''' components, so lcat must be above 3.
    ''' </summary>
    Private Sub cmdAxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxis.Click
        Dim i, rescode As Integer
        On Error GoTo ErrorHandler
        ' コンボボックスの中身を変更する
        g_message = "処理できません。(cmdAxis)"
        ' 前処理
        rescode = set_data(0)
        If rescode = 1 Then GoTo ErrorHandler
        ' This sets the field lcat used elsewhere, and the combos offer components 1 to lcat-1.
        ' With 4 texts that gives three items.
        lcat = gs_varnumber
        cmbAxis1.Items.Clear()
        cmbAxis2.Items.Clear()
        For i = 1 To lcat - 1
            cmbAxis1.Items.Add("第" & Format(i) & "成分")
            cmbAxis2.Items.Add("第" & Format(i) & "成分")
        Next i
        cmbAxis1.SelectedIndex = 0
        cmbAxis2.SelectedIndex = 1
        ' 3D needs a third item, index 2; with three or fewer texts the form leaves 3D mode and
        ' reports the error.
        If lcat > 3 And chk3D.Checked = True Then
            cmbAxis3.Items.Clear()
            For i = 1 To lcat - 1
                cmbAxis3.Items.Add("第" & Format(i) & "成分")
            Next i
            cmbAxis3.SelectedIndex = 2
        ElseIf lcat <= 3 And chk3D.Checked = True Then
            chk3D.Checked = False
            lblAxis3.Enabled = False
            cmbAxis3.Enabled = False
            chkRev3.Enabled = False
            g_message = "次元の数が足りません。"
            GoTo ErrorHandler
        End If
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Unlike the animation, each click disposes of the graph window and builds a new one.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        Dim i, rescode As Integer
        On Error GoTo ErrorHandler

        g_message = "処理できません。(cmdScat)"
        ' 前処理
        rescode = set_data(0)
        If rescode = 1 Then GoTo ErrorHandler
        ' 分析
        rescode = set_CR()
        If rescode = 1 Then GoTo ErrorHandler
        Dim rev1, rev2, rev3 As Integer
        ' The signs come straight from the chkRev boxes on every click; the animation's automatic
        ' sign search does not apply here.
        If chkRev1.Checked = True Then
            rev1 = -1
        Else
            rev1 = 1
        End If
        If chkRev2.Checked = True Then
            rev2 = -1
        Else
            rev2 = 1
        End If
        ' rev3 is set only in 3D mode and read only there.
        If chk3D.Checked = True Then
            If chkRev3.Checked = True Then
                rev3 = -1
            Else
                rev3 = 1
            End If
        End If
        Dim varaxis() As Integer
        Dim k As Integer
        '  軸指定をvaraxisに入れる。
        If chk3D.Checked = True Then
            ' 3次元で指定
            ReDim varaxis(2)
            varaxis(0) = cmbAxis1.SelectedIndex + 1
            varaxis(1) = cmbAxis2.SelectedIndex + 1
            varaxis(2) = cmbAxis3.SelectedIndex + 1
            ' 3次元の散布図を表示する
            ' 3次元の散布図データを準備
            g_3Dgraphtype = 13
            ' g_3Dgraphdata列数を入れる
            g_3Dgraphcol = 4
            ' g_3Dgraphdata行数を入れる
            g_3Dgraphrow = 0
            ' Word rows come first, then text rows, with the same layout as the animation frames.
            If chkRow.Checked = True Then g_3Dgraphrow = g_3Dgraphrow + ccat
            If chkCol.Checked = True Then g_3Dgraphrow = g_3Dgraphrow + rcat
            ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
            ' dataに表示するコードを入れる（規定値入れてある）
            ' 予め名称を入れておく。
            k = 0
            If chkRow.Checked = True Then
                For i = 0 To ccat - 1
                    g_3Dgraphdata(k + 1, 0) = tcrname(i)
                    g_3Dgraphdata(k + 1, 1) = "行"
                    If chkWeight.Checked = False Then
                        g_3Dgraphdata(k + 1, 2) = vvec(i, varaxis(0)) * rev1
                        g_3Dgraphdata(k + 1, 3) = vvec(i, varaxis(1)) * rev2
                        g_3Dgraphdata(k + 1, 4) = vvec(i, varaxis(2)) * rev3
                    Else
                        g_3Dgraphdata(k + 1, 2) = vvecw(i, varaxis(0)) * rev1
                        g_3Dgraphdata(k + 1, 3) = vvecw(i, varaxis(1)) * rev2
                        g_3Dgraphdata(k + 1, 4) = vvecw(i, varaxis(2)) * rev3
                    End If
                    k = k + 1
                Next i
            End If
            ' 逆に設定
            If chkCol.Checked = True Then
                For i = 0 To rcat - 1
                    g_3Dgraphdata(k + 1, 0) = gs_varname(i)
                    g_3Dgraphdata(k + 1, 1) = "列"
                    If chkWeight.Checked = False Then
                        g_3Dgraphdata(k + 1, 2) = uvec(i, varaxis(0)) * rev1
                        g_3Dgraphdata(k + 1, 3) = uvec(i, varaxis(1)) * rev2
                        g_3Dgraphdata(k + 1, 4) = uvec(i, varaxis(2)) * rev3
                    Else
                        g_3Dgraphdata(k + 1, 2) = uvecw(i, varaxis(0)) * rev1
                        g_3Dgraphdata(k + 1, 3) = uvecw(i, varaxis(1)) * rev2
                        g_3Dgraphdata(k + 1, 4) = uvecw(i, varaxis(2)) * rev3
                    End If
                    k = k + 1
                Next i
            End If
            ' 新しいモードで表示するように変更する
            ' Formを閉じる。
            If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
            ' The 3D window is rebuilt on every click, so it always shows the current
            ' g_3Dgraphdata.
            g_frmView3D = New frmView3D()
            g_frmView3D.forecolormode = 2
            g_frmView3D.pctGraph.Refresh()
        Else
            '２次元の場合
            ReDim varaxis(1)
            varaxis(0) = cmbAxis1.SelectedIndex + 1
            varaxis(1) = cmbAxis2.SelectedIndex + 1
            ' 二次元の表示にする。
            ' g_resgraphcaptionにタイトルを入力
            g_resgraphcaption = "散布図　" & cmbAxis2.Text & "/" & cmbAxis1.Text
            ' The static scatter uses graph type 15, while the animated 2D frames use 37.
            g_graphtype = 15
            ' g_resgraphdata行数を入れる
            g_resgraphrow = 0
            If chkRow.Checked = True Then g_resgraphrow = g_resgraphrow + ccat
            If chkCol.Checked = True Then g_resgraphrow = g_resgraphrow + rcat
            ' With neither group checked there is nothing to plot, so the routine stops before
            ' resizing g_resgraphdata.
            If g_resgraphrow = 0 Then
                g_message = "行と列は片方か、両方チェックして下さい。"
                GoTo ErrorHandler
            End If
            g_resgraphcol = 3
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            ' dataに表示するコードを入れる（規定値入れてある）
            g_resgraphdata(0, 1) = "群"
            g_resgraphdata(0, 2) = cmbAxis1.Text
            g_resgraphdata(0, 3) = cmbAxis2.Text
            k = 0
            If chkRow.Checked = True Then
                For i = 0 To ccat - 1
                    g_resgraphdata(k + 1, 0) = tcrname(i)
                    g_resgraphdata(k + 1, 1) = "Word"
                    If chkWeight.Checked = False Then
                        g_resgraphdata(k + 1, 2) = vvec(i, varaxis(0)) * rev1
                        g_resgraphdata(k + 1, 3) = vvec(i, varaxis(1)) * rev2
                    Else
                        g_resgraphdata(k + 1, 2) = vvecw(i, varaxis(0)) * rev1
                        g_resgraphdata(k + 1, 3) = vvecw(i, varaxis(1)) * rev2
                    End If
                    k = k + 1
                Next i
            End If
            If chkCol.Checked = True Then
                For i = 0 To rcat - 1
                    g_resgraphdata(k + 1, 0) = gs_varname(i)
                    g_resgraphdata(k + 1, 1) = "Text"
                    If chkWeight.Checked = False Then
                        g_resgraphdata(k + 1, 2) = uvec(i, varaxis(0)) * rev1
                        g_resgraphdata(k + 1, 3) = uvec(i, varaxis(1)) * rev2
                    Else
                        g_resgraphdata(k + 1, 2) = uvecw(i, varaxis(0)) * rev1
                        g_resgraphdata(k + 1, 3) = uvecw(i, varaxis(1)) * rev2
                    End If
                    k = k + 1
                Next i
            End If

            ' もし、g_frmResultGraph内の軸ラベルが入っていれば、Formを閉じる。
            ' 新しいモードで表示するように変更する
            If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
            ' A new window starts with the regression line and notes off and the labels on, the
            ' same settings the first animation frame uses.
            g_frmResultGraph = New frmResultGraph()
            g_frmResultGraph.graph_regline = 0
            g_frmResultGraph.graph_label = 1
            g_frmResultGraph.graph_notes = 0
            g_frmResultGraph.pctGraph.Refresh()

        End If
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
