' Implements a stratified contingency-table analysis form with three tests: a Mantel-Haenszel test
' of a common odds ratio, a Mantel-extension trend test over ordered exposure categories, and
' per-table odds-ratio tests. Each button handler first rebuilds the form-level catdata array and
' the layer count, then computes from those tables. The tables come either from set_catdata or
' from loops inside cmdOdds_Click and cmdM_Ex_Click that tabulate variable 0 against each later
' variable. Input comes from the Stat module's globals after Stat.stat_makedata. Results go
' through shared globals (resprint text, or the g_resgrid* caption, size and cells) before a fresh
' frmResultText or frmResultGrid is created.
Imports Microsoft.VisualBasic
Public Class frmSt_Mantel
    ''' <summary>
    ''' One two-column contingency table per stratum: row and col are category counts, data holds
    ''' cell counts, rdata and cdata hold row and column totals, tdata holds the grand total, rname
    ''' and cname are display labels, and name is the stratum label.
    ''' </summary>
    Structure mcatdata
        Dim row As Integer
        Dim col As Integer
        Dim data(,) As Integer
        Dim rdata() As Integer
        Dim cdata() As Integer
        Dim tdata As Integer
        Dim rname() As String
        Dim cname() As String
        Dim name As String
    End Structure
    ''' <summary>
    ''' Per-table odds-ratio result: odds is the ratio, pr the one-sided probability (doubled for
    ''' display when two-sided), and omin and omax the test-based 95% limits.
    ''' </summary>
    Structure oddsdata
        Dim odds As Double
        Dim pr As Double
        Dim omin As Double
        Dim omax As Double
    End Structure
    ''' <summary>
    ''' Shared by every handler: each handler refills catdata and layer itself before reading them,
    ''' so no result depends on an earlier button press.
    ''' </summary>
    Dim catdata() As mcatdata
    Dim layer As Integer   '交絡変数
    ''' <summary>
    ''' Creating the form also attaches it to the MDI parent and shows it, so callers only need New.
    ''' </summary>
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmSt_Mantel_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference so other code can tell that this form no longer exists.
        g_frmSt_Mantel = Nothing
    End Sub

    Private Sub frmSt_Mantel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the form at the top-right of the MDI parent, with a 25-pixel margin.
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()
    End Sub
    ''' <summary>
    ''' Returns 0 on success or 1 on failure, with g_message set; on success catdata holds layer
    ''' two-column tables. With raw data selected, each stratum comes from tabulating variables 2i
    ''' and 2i+1. With a typed-in table selected, each stratum is column pair 2i and 2i+1 of
    ''' gs_data.
    ''' </summary>
    Private Function set_catdata() As Integer  '交絡因子を含む分割表データ
        On Error GoTo errorhandler
        Dim i, audata As Integer
        Dim audata1, audata2 As Integer
        dim rc = 0
        If optData1.Checked = True Then
            audata1 = 1
            rc = Stat.stat_makedata(audata1)
            If rc = 1 Then GoTo errorhandler
            Dim varname(Stat.gs_pvarnumber - 1) As String
            For i = 0 To Stat.gs_pvarnumber - 1
                ' Header text in row 0 of the current grid page, for each picked variable column,
                ' used for the row and column labels below.
                varname(i) = g_grid(g_currentpage, 0, Stat.gs_pvardata(i))
            Next
            ' The division yields a Double, and assigning it to Integer rounds half to even, so 4
            ' gives 2, 3 gives 2 and 5 gives 2.
            layer = Stat.gs_varnumber / 2
            ReDim catdata(layer - 1)
            For i = 0 To layer - 1
                audata1 = 2 * i
                audata2 = 2 * i + 1
                ' stat_setcategory leaves the category counts in gs_cat, the cell counts in
                ' gs_catdata and the category names in gs_catname; these are read before the next
                ' call overwrites them.
                rc = stat_setcategory(audata1, audata2)
                If rc = 1 Then GoTo errorhandler
                catdata(i).row = Stat.gs_cat(0)
                catdata(i).col = Stat.gs_cat(1)
                ' Returns directly rather than through errorhandler, so this column-count message
                ' is kept instead of the generic one.
                If catdata(i).col <> 2 Then
                    g_message = "列数は2だけしか扱えません。(set_catdata)"
                    Return 1
                End If
                ReDim catdata(i).data(Stat.gs_cat(0) - 1, Stat.gs_cat(1) - 1)
                ReDim catdata(i).rdata(Stat.gs_cat(0) - 1)
                ReDim catdata(i).cdata(Stat.gs_cat(1) - 1)
                ReDim catdata(i).rname(Stat.gs_cat(0) - 1)
                ReDim catdata(i).cname(Stat.gs_cat(1) - 1)
                catdata(i).name = Stat.gs_catname1(i)
                catdata(i).tdata = 0
                For j As Integer = 0 To Stat.gs_cat(0) - 1
                    catdata(i).rdata(j) = 0
                    catdata(i).rname(j) = varname(1) & "-" & Stat.gs_catname(0, j)
                    For k As Integer = 0 To Stat.gs_cat(1) - 1
                        ' Row totals and the grand total are accumulated in the same pass over the
                        ' cells; the column totals need the second loop below.
                        catdata(i).data(j, k) = CInt(Stat.gs_catdata(j, k))
                        catdata(i).rdata(j) += Stat.gs_catdata(j, k)
                        catdata(i).tdata += Stat.gs_catdata(j, k)
                    Next
                Next
                For k As Integer = 0 To Stat.gs_cat(1) - 1
                    catdata(i).cdata(k) = 0
                    catdata(i).cname(k) = Stat.gs_catname1(i) & ":" & varname(2) & "-" & Stat.gs_catname(1, k)
                    For j As Integer = 0 To Stat.gs_cat(0) - 1
                        catdata(i).cdata(k) += Stat.gs_catdata(j, k)
                    Next
                Next
            Next
        Else
            ' Typed-in table path: gs_data rows are the categories, and each stratum uses two
            ' adjacent columns.
            audata = 100
            rc = Stat.stat_makedata(audata)
            If rc = 1 Then GoTo errorhandler
            Dim varname(Stat.gs_pvarnumber - 1) As String
            layer = Stat.gs_varnumber / 2
            ReDim catdata(layer - 1)
            ' Forces the table shape to recnumber(0) rows by 2 columns so that the loops below can
            ' reuse gs_cat exactly as in the data path.
            ReDim Stat.gs_cat(1)
            Stat.gs_cat(0) = Stat.gs_recnumber(0)
            Stat.gs_cat(1) = 2
            For i = 0 To layer - 1
                catdata(i).row = Stat.gs_cat(0)
                catdata(i).col = Stat.gs_cat(1)
                ReDim catdata(i).data(Stat.gs_cat(0) - 1, Stat.gs_cat(1) - 1)
                ReDim catdata(i).rdata(Stat.gs_cat(0) - 1)
                ReDim catdata(i).cdata(Stat.gs_cat(1) - 1)
                ReDim catdata(i).rname(Stat.gs_cat(0) - 1)
                ReDim catdata(i).cname(Stat.gs_cat(1) - 1)
                catdata(i).name = Stat.gs_varname(2 * i) & "/" & Stat.gs_varname(2 * i + 1)
                catdata(i).tdata = 0
                For j As Integer = 0 To Stat.gs_cat(0) - 1
                    catdata(i).rdata(j) = 0
                    catdata(i).rname(j) = Stat.gs_recname1(j)
                    For k As Integer = 0 To Stat.gs_cat(1) - 1
                        ' Stratum i reads columns 2i and 2i+1, so layer 1 uses gs_data columns 2
                        ' and 3.
                        catdata(i).data(j, k) = Stat.gs_data(j, 2 * i + k)
                        catdata(i).rdata(j) += Stat.gs_data(j, 2 * i + k)
                        catdata(i).tdata += Stat.gs_data(j, 2 * i + k)
                    Next
                Next
                For k As Integer = 0 To Stat.gs_cat(1) - 1
                    catdata(i).cdata(k) = 0
                    catdata(i).cname(k) = Stat.gs_varname(2 * i + k)
                    For j As Integer = 0 To Stat.gs_cat(0) - 1
                        catdata(i).cdata(k) += Stat.gs_data(j, 2 * i + k)
                    Next
                Next
            Next
        End If
        Return 0
errorhandler:
        ' Reached only through On Error or an explicit GoTo; a message already set by
        ' stat_makedata or stat_setcategory is overwritten here.
        g_message = "分割表データの設定に問題があります。(set_catdata)"
        Return 1
    End Function
    ''' <summary>
    ''' Lays the strata side by side in one grid, with the shared row labels in column 0 and a
    ''' header row of column labels.
    ''' </summary>
    Private Sub btnTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTable.Click
        On Error GoTo errorhandler
        g_message = "処理できません。"
        Dim mrow, mcol As Integer
        Dim data(,) As Object
        Dim i, j, k As Integer
        dim rc = 0
        rc = set_catdata()
        If rc = 1 Then GoTo errorhandler
        If chkTotal.Checked = True Then
            ' With totals, each stratum takes col+1 grid columns and one extra row holds the
            ' column totals; 2 rows, 2 columns and 3 layers give a 3×9 data area, plus the header
            ' row and column.
            mrow = catdata(0).row + 1
            mcol = (catdata(0).col + 1) * layer
            g_resgridcaption = "層別２次元分割表"
            g_resgridrow = mrow
            g_resgridcol = mcol
            ReDim g_resgriddata(mrow, mcol)
            ' Row labels and row count are taken from the first stratum for all strata.
            For j = 0 To catdata(0).row - 1
                g_resgriddata(j + 1, 0) = catdata(0).rname(j)
            Next
            g_resgriddata(catdata(0).row + 1, 0) = "合計"
            k = 0
            ' k is a running grid-column cursor across strata; grid column k+1 is filled because
            ' column 0 holds the labels.
            For i = 0 To layer - 1
                For j = 0 To catdata(i).col - 1
                    g_resgriddata(0, k + 1) = catdata(i).cname(j)
                    For l As Integer = 0 To catdata(0).row - 1
                        g_resgriddata(l + 1, k + 1) = catdata(i).data(l, j)
                    Next
                    g_resgriddata(catdata(0).row + 1, k + 1) = catdata(i).cdata(j)
                    k += 1
                Next
                ' After a stratum's columns comes its total column, holding the row totals, with
                ' the grand total at the bottom.
                g_resgriddata(0, k + 1) = "合計"
                For j = 0 To catdata(0).row - 1
                    g_resgriddata(j + 1, k + 1) = catdata(i).rdata(j)
                Next
                g_resgriddata(catdata(0).row + 1, k + 1) = catdata(i).tdata
                k += 1
            Next
        Else
            ' Without totals, each stratum uses exactly col grid columns and there is no total
            ' row.
            mrow = catdata(0).row
            mcol = catdata(0).col * layer
            g_resgridcaption = "層別２次元分割表"
            g_resgridrow = mrow
            g_resgridcol = mcol
            ReDim g_resgriddata(mrow, mcol)
            For j = 0 To catdata(0).row - 1
                g_resgriddata(j + 1, 0) = catdata(0).rname(j)
            Next
            k = 0
            For i = 0 To layer - 1
                For j = 0 To catdata(i).col - 1
                    g_resgriddata(0, k + 1) = catdata(i).cname(j)
                    For l As Integer = 0 To catdata(0).row - 1
                        g_resgriddata(l + 1, k + 1) = catdata(i).data(l, j)
                    Next
                    k += 1
                Next
            Next
        End If
        ' The grid form is replaced only after the caption, size and cell globals are set.
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        Exit Sub
errorhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Mantel-Haenszel analysis of stratified 2×2 tables: per-stratum odds ratios and z values, the
    ''' pooled odds ratio, its z test and a Miettinen test-based confidence interval, printed as
    ''' text.
    ''' </summary>
    Private Sub btnM_H_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnM_H.Click
        On Error GoTo errorhandler
        g_message = "処理できません。"
        Dim i As Integer
        dim rc = 0
        rc = set_catdata()
        If rc = 1 Then GoTo errorhandler
        ' Only the first stratum's row count is checked; set_catdata has already required two
        ' columns.
        If catdata(0).row <> 2 Then
            g_message = "2×2分割表以外は計算できません。"
            GoTo errorhandler
        End If
        Dim orr, oru, orl As Double
        Dim sut, sul As Double
        Dim a, b, A1, B1, c, v, s As Double
        Dim tau(layer - 1) As Double
        Dim pl(layer - 1) As Double
        Dim pr(layer - 1) As Double
        Dim zv As Double
        a = 0
        B1 = 0
        For i = 0 To layer - 1
            ' Per-stratum odds ratio d·a/(b·c), written with data(1,1) as d and data(0,0) as a. zv
            ' = √(N−1)(ad−bc)/√(r0·r1·c0·c1). For [[10,20],[5,15]]: tau is 1.5 and zv is
            ' 7·50/√315000 ≈ 0.624.
            tau(i) = catdata(i).data(1, 1) * catdata(i).data(0, 0) / catdata(i).data(0, 1) / catdata(i).data(1, 0)
            zv = (catdata(i).tdata - 1) ^ 0.5 * (CDbl(catdata(i).data(0, 0)) * catdata(i).data(1, 1) - CDbl(catdata(i).data(0, 1)) * catdata(i).data(1, 0)) / (CDbl(catdata(i).rdata(0)) * catdata(i).rdata(1) * catdata(i).cdata(0) * catdata(i).cdata(1)) ^ 0.5
            pr(i) = Mutil.pnorm_dist(System.Math.Abs(zv))
            ' Mantel-Haenszel numerator Σad/N and denominator Σbc/N; their ratio is the adjusted
            ' odds ratio.
            a = a + catdata(i).data(1, 1) * catdata(i).data(0, 0) / catdata(i).tdata
            B1 = B1 + catdata(i).data(1, 0) * catdata(i).data(0, 1) / catdata(i).tdata
        Next
        ' For the single table above, orr = (150/50)/(100/50) = 1.5.
        orr = a / B1
        'mantel-haenszel法によるオッズ比の検定
        Dim n As Double = 0
        ' Test statistic: the observed total of the bottom-right cells against its sum of
        ' hypergeometric means r1·c1/N, with variance Σ r0·r1·c0·c1/(N²(N−1)).
        Dim meann11 As Double = 0
        Dim varn11 As Double = 0
        For i = 0 To layer - 1
            n = n + catdata(i).data(1, 1)
            meann11 = meann11 + catdata(i).rdata(1) * catdata(i).cdata(1) / catdata(i).tdata
            varn11 = varn11 + CDbl(catdata(i).rdata(1)) * catdata(i).rdata(0) _
                 * catdata(i).cdata(1) * catdata(i).cdata(0) / (catdata(i).tdata ^ 2) / (catdata(i).tdata - 1)
        Next
        ' For the single table above: observed 15, mean 20·35/50 = 14, variance 315000/122500 ≈
        ' 2.571, so v ≈ 0.624, equal to that stratum's zv.
        v = (n - meann11) / varn11 ^ 0.5
        pl(0) = Mutil.pnorm_dist(System.Math.Abs(v))
        ' With α = 0.05, c is about 1.96.
        c = Mutil.vnorm_dist(Stat.gs_sigvalue / 2)   '標準正規分布の上側100N％点
        ' Miettinen interval orr^(1±c/v): with orr 1.5, v 0.624 and c 1.96, the exponents are
        ' about 4.14 and −2.14, giving roughly 0.42 to 5.37.
        sul = orr ^ (1 + c / v)
        sut = orr ^ (1 - c / v)
        Dim st As String
        st = "層別2×2分割表に対するMantel-Haenszel法"
        resprint(st)
        ' The raw-data path labels the confounder, row and column variables from the grid header,
        ' and each stratum by its category name; the table path numbers the strata instead.
        If optData1.Checked = True Then
            st = ""
            resprint(st)
            st = ("交絡変数　　　" & g_grid(g_currentpage, 0, Stat.gs_pvardata(0)))
            resprint(st)
            st = ("行変数　　　　" & g_grid(g_currentpage, 0, Stat.gs_pvardata(1)))
            resprint(st)
            st = ("列変数　　　　" & g_grid(g_currentpage, 0, Stat.gs_pvardata(2)))
            resprint(st)
            For i = 0 To layer - 1
                st = "層 " + catdata(i).name
                resprint(st)
                st = "　オッズ比　　" + Format(tau(i), g_dec)
                resprint(st)
                If Stat.gs_signif = 1 Then
                    st = "　片側確率Ｐ　" + Format(pr(i), g_dec)
                    resprint(st)
                Else
                    st = "　両側確率Ｐ　" + Format(2 * pr(i), g_dec)
                    resprint(st)
                End If
            Next
        Else
            st = ""
            resprint(st)
            For i = 0 To layer - 1
                st = "層 " + Format(i + 1, "")
                resprint(st)
                st = "　オッズ比　　" + Format(tau(i), g_dec)
                resprint(st)
                If Stat.gs_signif = 1 Then
                    st = "　片側確率Ｐ　" + Format(pr(i), g_dec)
                    resprint(st)
                Else
                    st = "　両側確率Ｐ　" + Format(2 * pr(i), g_dec)
                    resprint(st)
                End If
            Next
        End If
        st = ""
        resprint(st)
        st = "調整オッズ比　" + Format(orr, g_dec)
        resprint(st)
        If Stat.gs_signif = 1 Then
            st = "片側確率Ｐ　　" + Format(pl(0), g_dec)
            resprint(st)
        Else
            ' pl(0) is doubled in place, so the comparison with α below uses the two-sided value.
            pl(0) = 2 * pl(0)
            st = "両側確率Ｐ　　" + Format(pl(0), g_dec)
            resprint(st)
        End If
        st = "有意水準α　　" + Format(Stat.gs_sigvalue, "")
        resprint(st)
        If pl(0) < Stat.gs_sigvalue Then
            st = "Ｐ＜αより、調整オッズ比が1と異なるといえる。"
            resprint(st)
        Else
            st = "Ｐ≧αより、調整オッズ比が1と異なるといえない。"
            resprint(st)
        End If
        st = ""
        resprint(st)
        st = Format((1 - Stat.gs_sigvalue) * 100, "") + "% Miettinen 信頼区間"
        resprint(st)
        st = "　" + Format(sut, g_dec) + " <= 調整オッズ比 <= " + Format(sul, g_dec)
        resprint(st)

        g_restextcaption = "層別2×2分割表に対するMantel-Haenszel法"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
        Exit Sub
errorhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Mantel-extension trend test over stratified k×2 tables: exposure rows are scored by pooled
    ''' mid-ranks, and the score sum of the second column is tested in each stratum and pooled
    ''' across strata.
    ''' </summary>
    Private Sub btnM_Extension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnM_Extension.Click
        On Error GoTo errorhandler
        g_message = "処理できません。"
        Dim i, j As Integer
        dim rc = 0
        rc = set_catdata()
        If rc = 1 Then GoTo errorhandler
        'm_extensionの検定
        Dim re(catdata(0).row - 1), n, re1, re2, re3 As Double
        Dim n1 As Integer = 0
        ' n1 is the grand total over all strata, the denominator of the rank scores.
        For i = 0 To layer - 1
            n1 = n1 + catdata(i).tdata
        Next
        re2 = 0
        ' The score of row j is its mid-rank in the pooled data divided by n1. With pooled row
        ' totals 10 and 20 (n1 = 30): re(0) = 5.5/30 ≈ 0.183 and re(1) = (10+10.5)/30 ≈ 0.683.
        For j = 0 To catdata(0).row - 1
            re1 = 0
            For i = 0 To layer - 1
                re1 = re1 + catdata(i).rdata(j)
            Next
            re(j) = (re2 + (re1 + 1) / 2) / n1
            re2 = re2 + re1
        Next
        Dim u1(layer - 1), ex(layer - 1), var(layer - 1) As Double
        Dim z(layer - 1), ul(layer - 1) As Double
        ' u1 is the observed score sum for column 1. ex1 and ex2 are the row-total-weighted sums
        ' of the scores and of their squares, used for the conditional mean and variance.
        For i = 0 To layer - 1
            u1(i) = 0
            Dim ex1 As Double = 0
            Dim ex2 As Double = 0
            For j = 0 To catdata(0).row - 1
                u1(i) = u1(i) + catdata(i).data(j, 1) * re(j)
                ex(i) = ex(i) + catdata(i).rdata(j) * re(j)
                ex1 = ex1 + catdata(i).rdata(j) * re(j)
                ex2 = ex2 + catdata(i).rdata(j) * re(j) ^ 2
            Next
            Dim st As Double
            Dim nt As Double
            st = catdata(i).cdata(1)
            nt = catdata(i).tdata
            ' Expected score sum = (column-1 total / N) × Σ rdata·re.
            ex(i) = ex(i) * st / nt
            ' Hypergeometric variance: st(N−st)/(N²(N−1)) × (N·Σr·s² − (Σr·s)²).
            var(i) = st * (nt - st) / nt ^ 2 / (nt - 1) * (nt * ex2 - ex1 ^ 2)
            z(i) = (u1(i) - ex(i)) / var(i) ^ 0.5
            ul(i) = Mutil.pnorm_dist(System.Math.Abs(z(i)))
        Next
        Dim mnr1, varr1 As Double
        mnr1 = 0
        varr1 = 0
        ' Pooled z = Σ(u−E)/√ΣVar, so strata with more data carry more weight.
        For i = 0 To layer - 1
            mnr1 = mnr1 + (u1(i) - ex(i))
            varr1 = varr1 + var(i)
        Next
        n = mnr1 / varr1 ^ 0.5
        Dim ul1 As Double = Mutil.pnorm_dist(Math.Abs(n))
        Dim st1 As String
        st1 = "層別k×2分割表に対するMantel-extension法"
        resprint(st1)
        st1 = ""
        resprint(st1)
        If optData1.Checked = True Then
            st1 = ("交絡変数　　　" & g_grid(g_currentpage, 0, Stat.gs_pvardata(0)))
            resprint(st1)
            st1 = ("行変数　　　　" & g_grid(g_currentpage, 0, Stat.gs_pvardata(1)))
            resprint(st1)
            st1 = ("列変数　　　　" & g_grid(g_currentpage, 0, Stat.gs_pvardata(2)))
            resprint(st1)
            For i = 0 To layer - 1
                st1 = "層 " + catdata(i).name
                resprint(st1)
                st1 = "　z 統計量　　" + Format(z(i), g_dec)
                resprint(st1)
                If Stat.gs_signif = 1 Then
                    st1 = "　片側確率Ｐ　" + Format(ul(i), g_dec)
                    resprint(st1)
                Else
                    st1 = "　両側確率Ｐ　" + Format(2 * ul(i), g_dec)
                    resprint(st1)
                End If
            Next
        Else
            For i = 0 To layer - 1
                st1 = "層 " + Format(i + 1, "")
                resprint(st1)
                st1 = "　z 統計量　　" + Format(z(i), g_dec)
                resprint(st1)
                If Stat.gs_signif = 1 Then
                    st1 = "　片側確率Ｐ　" + Format(ul(i), g_dec)
                    resprint(st1)
                Else
                    st1 = "　両側確率Ｐ　" + Format(2 * ul(i), g_dec)
                    resprint(st1)
                End If
            Next
        End If
        st1 = ""
        resprint(st1)
        st1 = "調整ｚ統計値　" + Format(n, g_dec)
        resprint(st1)
        If Stat.gs_signif = 1 Then
            st1 = "片側確率Ｐ　　" + Format(ul1, g_dec)
            resprint(st1)
        Else
            ul1 = 2 * ul1
            st1 = "両側確率Ｐ　　" + Format(ul1, g_dec)
            resprint(st1)
        End If
        st1 = "有意水準α　　" + Format(Stat.gs_sigvalue, "")
        resprint(st1)
        If ul1 < Stat.gs_sigvalue Then
            st1 = "Ｐ＜αより、交絡因子調整後、トレンドがあるといえる。"
            resprint(st1)
        Else
            st1 = "Ｐ≧αより、交絡因子調整後、トレンドがあるといえない。"
            resprint(st1)
        End If
        ' This note line matches the rank-based scores computed above.
        st1 = "注）得点の計算には順位を用いています。"
        resprint(st1)

        g_restextcaption = "層別k×2分割表に対するMantel-extension法"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
        Exit Sub
errorhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub rdbData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
        ' The table display and the contingency-analysis button are enabled only when raw data is
        ' the input.
        btnTable.Enabled = False
        cmdCont.Enabled = False
    End Sub
    Private Sub rdbData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
        btnTable.Enabled = True
        cmdCont.Enabled = True
    End Sub
    ''' <summary>
    ''' Hands off to a hidden frmSt_CBase: its input option is set to match this form, its
    ''' cmdCont_Click is run, and it is then disposed.
    ''' </summary>
    Private Sub cmdCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCont.Click
        On Error GoTo errorhandler
        g_message = "処理できません。"
        Dim f As New frmSt_CBase()
        f.Visible = False
        If optData1.Checked = True Then
            f.optData1.Checked = True
        Else
            f.optData2.Checked = True
        End If
        f.cmdCont_Click(sender, e)
        f.Dispose()
        Exit Sub
errorhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Per-table odds ratios, with one-sided or two-sided probabilities and 95% test-based limits,
    ''' shown in a grid with one row per stratum.
    ''' </summary>
    Private Sub cmdOdds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOdds.Click
        On Error GoTo errorhandler
        g_message = "オッズ比検定の計算に問題があります。"
        Dim i, j, audata As Integer
        Dim arow(0), acol(0) As Integer
        Dim audata1, audata2 As Integer
        Dim odds() As oddsdata
        dim rc = 0

        ' Resets catdata so that no tables from an earlier handler remain.
        ReDim catdata(0)
        ' Raw data with at least two variables: variable 0 is the exposure, and each later
        ' variable forms its own table against it. Otherwise set_catdata builds the strata from
        ' pairs.
        If optData1.Checked = True And Stat.gs_varnumber >= 2 Then
            If Stat.gs_pvarnumber <= 2 Then '行と列の変数
                audata = 4
                rc = Stat.stat_makedata(audata)
                If rc = 1 Then GoTo errorhandler
                audata1 = 0
                audata2 = 1
                rc = stat_setcategory(audata1, audata2)
                If rc = 1 Then GoTo errorhandler
                ReDim arow(Stat.gs_cat(0) - 1)
                ReDim acol(Stat.gs_cat(1) - 1)
            Else                              '交絡因子がある場合
                audata = 100
                rc = Stat.stat_makedata(audata)
                If rc = 1 Then GoTo errorhandler
            End If
            'カテゴリデータの読み込み
            Dim re, col, hyo, tou, subtotal As Integer
            ' With one exposure variable and m outcome variables, gs_varnumber is m+1, giving m
            ' tables.
            layer = Stat.gs_varnumber - 1
            subtotal = 0
            ReDim catdata(layer - 1)
            ReDim odds(layer - 1)
            For i = 0 To layer - 1
                '層の決定
                audata1 = 0
                ' Always tabulates variable 0 as rows against variable i+1 as columns.
                audata2 = i + 1
                rc = stat_setcategory(audata1, audata2)
                If rc = 1 Then GoTo errorhandler
                If i = 0 Then re = Stat.gs_cat(0) + 1
                If i = 0 Then
                    subtotal = subtotal + Stat.gs_cat(1) + 1
                Else
                    subtotal = subtotal + Stat.gs_cat(1) + 2
                End If
                catdata(i).row = Stat.gs_cat(0)
                catdata(i).col = Stat.gs_cat(1)
                ReDim catdata(i).data(Stat.gs_cat(0) - 1, Stat.gs_cat(1) - 1)
                ReDim catdata(i).rdata(Stat.gs_cat(0) - 1)
                ReDim catdata(i).cdata(Stat.gs_cat(1) - 1)
                ReDim catdata(i).rname(Stat.gs_cat(0) - 1)
                ReDim catdata(i).cname(Stat.gs_cat(1) - 1)
                catdata(i).tdata = 0
                For j = 0 To Stat.gs_cat(0) - 1
                    catdata(i).rdata(j) = 0
                    catdata(i).rname(j) = Stat.gs_varname(0) & ":" & Stat.gs_catname(0, j)
                    For hyo = 0 To Stat.gs_cat(1) - 1
                        catdata(i).data(j, hyo) = CInt(Stat.gs_catdata(j, hyo))
                        catdata(i).rdata(j) += Stat.gs_catdata(j, hyo)
                        catdata(i).tdata += Stat.gs_catdata(j, hyo)
                    Next
                Next
                For k As Integer = 0 To Stat.gs_cat(1) - 1
                    catdata(i).cdata(k) = 0
                    catdata(i).cname(k) = Stat.gs_varname(i + 1) & ":" & Stat.gs_catname(1, k)
                    For j = 0 To Stat.gs_cat(0) - 1
                        catdata(i).cdata(k) += Stat.gs_catdata(j, k)
                    Next
                Next
                ' The 2×2 check follows the table build, so any table shape is tabulated first and
                ' then rejected here.
                If catdata(i).row <> 2 Or catdata(i).col <> 2 Then
                    g_message = "分割数が 2×2 以外は使えません。"
                    GoTo errorhandler
                End If
                ' Odds ratio ad/(bc), with a = data(0,0) and d = data(1,1).
                odds(i).odds = (catdata(i).data(0, 0) * catdata(i).data(1, 1)) / (catdata(i).data(0, 1) * catdata(i).data(1, 0))
                ' Same per-table z as in btnM_H_Click: √(N−1)(ad−bc)/√(r0·r1·c0·c1).
                Dim chi As Double = (catdata(i).tdata - 1) ^ 0.5 * (CDbl(catdata(i).data(0, 0)) * catdata(i).data(1, 1) _
                        - CDbl(catdata(i).data(0, 1)) * catdata(i).data(1, 0)) / _
                        (CDbl(catdata(i).rdata(0)) * catdata(i).rdata(1) * catdata(i).cdata(0) * catdata(i).cdata(1)) ^ 0.5
                Dim m As Double = Mutil.pnorm_dist(Math.Abs(chi))
                ' In this branch, a probability at or above 0.5 is stored as 0.5.
                If m < 0.5 Then
                    odds(i).pr = m
                Else
                    odds(i).pr = 0.5#
                End If
                ' Test-based limits use the fixed 2.5% point, matching the "95%" headers. The
                ' exponents are swapped when odds < 1 so that omin ≤ omax; for odds 1.5 and |chi|
                ' 0.624 the limits are about 0.42 and 5.37.
                If odds(i).odds >= 1.0# Then
                    odds(i).omin = odds(i).odds ^ (1.0# - Mutil.vnorm_dist(0.025) / Math.Abs(chi))
                    odds(i).omax = odds(i).odds ^ (1.0# + Mutil.vnorm_dist(0.025) / Math.Abs(chi))
                Else
                    odds(i).omin = odds(i).odds ^ (1.0# + Mutil.vnorm_dist(0.025) / Math.Abs(chi))
                    odds(i).omax = odds(i).odds ^ (1.0# - Mutil.vnorm_dist(0.025) / Math.Abs(chi))
                End If
            Next
        Else
            rc = set_catdata()
            If rc = 1 Then GoTo errorhandler
            ReDim odds(layer - 1)
            '2x2分割表限定
            For i = 0 To layer - 1
                If catdata(i).row <> 2 Or catdata(i).col <> 2 Then
                    g_message = "分割数が 2×2 以外は使えません。"
                    GoTo errorhandler
                End If
                odds(i).odds = (catdata(i).data(0, 0) * catdata(i).data(1, 1)) / (catdata(i).data(0, 1) * catdata(i).data(1, 0))
                Dim chi As Double = (catdata(i).tdata - 1) ^ 0.5 * (CDbl(catdata(i).data(0, 0)) * catdata(i).data(1, 1) _
                        - CDbl(catdata(i).data(0, 1)) * catdata(i).data(1, 0)) / _
                        (CDbl(catdata(i).rdata(0)) * catdata(i).rdata(1) * catdata(i).cdata(0) * catdata(i).cdata(1)) ^ 0.5
                Dim m As Double = Mutil.pnorm_dist(Math.Abs(chi))
                ' Here the probability is stored without the 0.5 cap used in the raw-data branch.
                odds(i).pr = m
                If odds(i).odds >= 1.0# Then
                    odds(i).omin = odds(i).odds ^ (1.0# - Mutil.vnorm_dist(0.025) / Math.Abs(chi))
                    odds(i).omax = odds(i).odds ^ (1.0# + Mutil.vnorm_dist(0.025) / Math.Abs(chi))
                Else
                    odds(i).omin = odds(i).odds ^ (1.0# + Mutil.vnorm_dist(0.025) / Math.Abs(chi))
                    odds(i).omax = odds(i).odds ^ (1.0# - Mutil.vnorm_dist(0.025) / Math.Abs(chi))
                End If
            Next
        End If
        ' The grid has layer data rows and 4 value columns, with a header row and a label column
        ' at index 0.
        g_resgridcaption = "オッズ比検定"
        g_resgridrow = layer
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "オッズ比"
        If Stat.gs_signif = 1 Then
            g_resgriddata(0, 2) = "片側確率"
        Else
            g_resgriddata(0, 2) = "両側確率"
        End If
        g_resgriddata(0, 3) = "95%下限"
        g_resgriddata(0, 4) = "95%上限"
        ' Raw-data rows are labelled by outcome variable name under the exposure name; table rows
        ' are labelled by their stratum name.
        If optData1.Checked = True Then
            g_resgriddata(0, 0) = Stat.gs_varname(0)
        Else
            g_resgriddata(0, 0) = ""
        End If
        For i = 0 To layer - 1
            If optData1.Checked = True Then
                g_resgriddata(i + 1, 0) = Stat.gs_varname(i + 1)
            Else
                g_resgriddata(i + 1, 0) = catdata(i).name
            End If
            g_resgriddata(i + 1, 1) = odds(i).odds
            If Stat.gs_signif = 1 Then
                g_resgriddata(i + 1, 2) = odds(i).pr
            Else
                g_resgriddata(i + 1, 2) = 2 * odds(i).pr
            End If

            g_resgriddata(i + 1, 3) = odds(i).omin
            g_resgriddata(i + 1, 4) = odds(i).omax
        Next
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' Called after the form exists: applies four decimal places to the value cells from (1,1)
        ' to (row,col).
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")
        Exit Sub
errorhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Prints fixed usage notes covering variable order, table layout, the 0 = control / 1 = case
    ''' coding, and the ascending exposure categories used by Mantel-extension.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim st As String
        st = "解説"
        resprint(st)
        st = ""
        resprint(st)
        st = "単独の場合"
        resprint(st)
        st = "データから：曝露、対照・患者（複数）の順に"
        st += "変数選択して下さい。"
        resprint(st)
        st = "分轄表から：縦が曝露、横が対照・患者（複数）です。"
        resprint(st)
        st = "層別の場合"
        resprint(st)
        st = "データから：層、曝露、対照・患者の順に"
        st += "１つずつ変数選択して下さい。"
        resprint(st)
        st = "分轄表から：縦が曝露、横が層別の対照・患者です。"
        resprint(st)
        st = ""
        resprint(st)
        st = "オッズ比検定では、0：対照＜1：患者のように"
        st += "患者の方を大きくして入力して下さい。"
        resprint(st)
        st = "そうすると対照に対する患者のオッズ比が出ます。"
        resprint(st)
        st = "Mantel-extension法では、曝露量の昇順にカテゴリ化します。"
        resprint(st)
        g_restextcaption = "解説"

        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
        ' The size is set after construction, overriding whatever size the form opens with.
        g_frmResultText.Width = 520
        g_frmResultText.Height = 200
    End Sub

    ''' <summary>
    ''' Per-table Mantel-extension z statistics in a grid. Tables are loaded as in cmdOdds_Click,
    ''' but without the 2×2 restriction, so the exposure rows may have k categories.
    ''' </summary>
    Private Sub cmdM_Ex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdM_Ex.Click
        On Error GoTo errorhandler
        g_message = "処理できません。"
        Dim i, j, audata As Integer
        Dim audata1, audata2 As Integer
        dim rc = 0

        If optData1.Checked = True And Stat.gs_varnumber >= 2 Then
            If Stat.gs_pvarnumber <= 2 Then '行と列の変数
                audata = 4
                rc = Stat.stat_makedata(audata)
                If rc = 1 Then GoTo errorhandler
                audata1 = 0
                audata2 = 1
                rc = stat_setcategory(audata1, audata2)
                If rc = 1 Then GoTo errorhandler
            Else                              '交絡因子がある場合
                audata = 100
                rc = Stat.stat_makedata(audata)
                If rc = 1 Then GoTo errorhandler
            End If
            'カテゴリデータの読み込み
            Dim rnum, col, hyo, tou, subtotal As Integer
            layer = Stat.gs_varnumber - 1
            subtotal = 0
            ReDim catdata(layer - 1)
            For i = 0 To layer - 1
                '層の決定
                audata1 = 0
                audata2 = i + 1
                rc = stat_setcategory(audata1, audata2)
                If rc = 1 Then GoTo errorhandler
                If i = 0 Then rnum = Stat.gs_cat(0) + 1
                If i = 0 Then
                    subtotal = subtotal + Stat.gs_cat(1) + 1
                Else
                    subtotal = subtotal + Stat.gs_cat(1) + 2
                End If
                catdata(i).row = Stat.gs_cat(0)
                catdata(i).col = Stat.gs_cat(1)
                ReDim catdata(i).data(Stat.gs_cat(0) - 1, Stat.gs_cat(1) - 1)
                ReDim catdata(i).rdata(Stat.gs_cat(0) - 1)
                ReDim catdata(i).cdata(Stat.gs_cat(1) - 1)
                ReDim catdata(i).rname(Stat.gs_cat(0) - 1)
                ReDim catdata(i).cname(Stat.gs_cat(1) - 1)
                catdata(i).tdata = 0
                For j = 0 To Stat.gs_cat(0) - 1
                    catdata(i).rdata(j) = 0
                    catdata(i).rname(j) = Stat.gs_varname(0) & ":" & Stat.gs_catname(0, j)
                    For hyo = 0 To Stat.gs_cat(1) - 1
                        catdata(i).data(j, hyo) = CInt(Stat.gs_catdata(j, hyo))
                        catdata(i).rdata(j) += Stat.gs_catdata(j, hyo)
                        catdata(i).tdata += Stat.gs_catdata(j, hyo)
                    Next
                Next
                For k As Integer = 0 To Stat.gs_cat(1) - 1
                    catdata(i).cdata(k) = 0
                    catdata(i).cname(k) = Stat.gs_varname(i + 1) & ":" & Stat.gs_catname(1, k)
                    For j = 0 To Stat.gs_cat(0) - 1
                        catdata(i).cdata(k) += Stat.gs_catdata(j, k)
                    Next
                Next
            Next
        Else
            rc = set_catdata()
            If rc = 1 Then GoTo errorhandler
        End If
        'm_extensionの検定
        Dim re(catdata(0).row - 1), re1, re2, re3 As Double
        ' The pooled mid-rank scores and per-table mean and variance follow the same formulas as
        ' btnM_Extension_Click.
        Dim n1 As Integer = 0
        For i = 0 To layer - 1
            n1 = n1 + catdata(i).tdata
        Next
        re2 = 0
        For j = 0 To catdata(0).row - 1
            re1 = 0
            For i = 0 To layer - 1
                re1 = re1 + catdata(i).rdata(j)
            Next
            re(j) = (re2 + (re1 + 1) / 2) / n1
            re2 = re2 + re1
        Next
        Dim u1(layer - 1), ex(layer - 1), var(layer - 1) As Double
        Dim z(layer - 1), pz(layer - 1), ll(layer - 1), ul(layer - 1) As Double
        For i = 0 To layer - 1
            u1(i) = 0
            Dim ex1 As Double = 0
            Dim ex2 As Double = 0
            For j = 0 To catdata(0).row - 1
                u1(i) = u1(i) + catdata(i).data(j, 1) * re(j)
                ex(i) = ex(i) + catdata(i).rdata(j) * re(j)
                ex1 = ex1 + catdata(i).rdata(j) * re(j)
                ex2 = ex2 + catdata(i).rdata(j) * re(j) ^ 2
            Next
            Dim st As Double
            Dim n As Double
            st = catdata(i).cdata(1)
            n = catdata(i).tdata
            ex(i) = ex(i) * st / n
            var(i) = st * (n - st) / n ^ 2 / (n - 1) * (n * ex2 - ex1 ^ 2)
            z(i) = (u1(i) - ex(i)) / var(i) ^ 0.5
            pz(i) = Mutil.pnorm_dist(System.Math.Abs(z(i)))
            ' The interval is z ± 1.96 around the z statistic itself, not around a ratio.
            ll(i) = z(i) - Mutil.vnorm_dist(0.025)
            ul(i) = z(i) + Mutil.vnorm_dist(0.025)
        Next
        ' Same grid layout as the odds-ratio results, with z statistics in place of odds ratios.
        g_resgridcaption = "Mantel-extension 検定結果"
        g_resgridrow = layer
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "z 統計値"
        If Stat.gs_signif = 1 Then
            g_resgriddata(0, 2) = "片側確率"
        Else
            g_resgriddata(0, 2) = "両側確率"
        End If
        g_resgriddata(0, 3) = "95%下限"
        g_resgriddata(0, 4) = "95%上限"
        If optData1.Checked = True Then
            g_resgriddata(0, 0) = Stat.gs_varname(0)
        Else
            g_resgriddata(0, 0) = ""
        End If
        For i = 0 To layer - 1
            If optData1.Checked = True Then
                g_resgriddata(i + 1, 0) = Stat.gs_varname(i + 1)
            Else
                g_resgriddata(i + 1, 0) = catdata(i).name
            End If
            g_resgriddata(i + 1, 1) = z(i)
            If Stat.gs_signif = 1 Then
                g_resgriddata(i + 1, 2) = pz(i)
            Else
                g_resgriddata(i + 1, 2) = 2 * pz(i)
            End If

            g_resgriddata(i + 1, 3) = ll(i)
            g_resgriddata(i + 1, 4) = ul(i)
        Next
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")
        Exit Sub
errorhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
