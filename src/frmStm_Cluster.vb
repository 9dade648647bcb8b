' Runs hierarchical cluster analysis on the data prepared by stat_makedata, grouping either
' records (d_mode below 20) or variables (d_mode 20 and above). The merge-table, dendrogram and
' classification handlers share one sequence: check that variables are selected, build the data,
' read the distance option into d_mode, compute correlations where the measure needs them, then
' call set_cluster1. The distance-matrix handler stops before clustering. set_cluster1 fills the
' form-level dist matrix through distance, then repeatedly merges the closest active pair, letting
' set_dist rewrite the survivor's distances and recording the pair in cluster and its height in
' cdist. The handlers turn that history into result tables or a graph through shared global
' arrays.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmStm_Cluster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Distance measure code set by set_dmode: 0 to 3 are object distances on numeric data, 11 to
    ''' 14 binary-data measures, 21 to 24 correlation-based and 31 to 33 chi-square-based measures.
    ''' Values below 20 cluster records and the rest cluster variables throughout this form.
    ''' </summary>
    Dim d_mode As Integer 'デーダの変換と距離測定
    'クラスター構成関連
    Dim nmax As Integer
    ''' <summary>
    ''' Ids of the active clusters, kept ascending because merges only remove entries by shifting
    ''' left; a cluster's id is the smallest element index it has absorbed.
    ''' </summary>
    Private ob() As Integer
    ''' <summary>
    ''' Square matrix of current distances indexed by cluster id; set_dist rewrites the survivor's
    ''' row and column after each merge, while rows of absorbed ids go stale but are not read again
    ''' once those ids leave ob.
    ''' </summary>
    Private dist(,) As Double
    ''' <summary>
    ''' Merge history: row n holds the two ids joined at step n, the survivor in column 0 and the
    ''' absorbed id in column 1, so column 0 is always the smaller id.
    ''' </summary>
    Private cluster(,) As Integer
    ''' <summary>
    ''' Element count of each cluster id, used by the size-weighted formulas in set_dist.
    ''' </summary>
    Private ncl() As Integer
    ''' <summary>
    ''' Height of each merge, square-rooted for modes 0 to 3 when chkSquare is on; indexed like the
    ''' rows of cluster.
    ''' </summary>
    Private cdist() As Double
    Private tward As Double

    Public Sub New()
        MyBase.New()

        'この呼び出しはWindows フォーム デザイナで必要です。
        InitializeComponent()

        ' Attaches the form to the MDI analysis window and shows it at once, so creating an
        ' instance is enough to display it.
        Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' The four option groups are tested in sequence, so a checked option in a later group
    ''' overrides an earlier one, and if none is checked d_mode keeps the value from the previous
    ''' run.
    ''' </summary>
    Private Sub set_dmode()

        If optDist0.Checked Then
            d_mode = 0

        ElseIf optDist1.Checked Then
            d_mode = 1
        ElseIf optDist2.Checked Then
            d_mode = 2
        ElseIf optDist3.Checked Then
            d_mode = 3

        End If
        If optCat1.Checked Then
            d_mode = 11
        ElseIf optCat2.Checked Then
            d_mode = 12
        ElseIf optCat3.Checked Then
            d_mode = 13
        ElseIf optCat4.Checked Then
            d_mode = 14
        End If
        If optVDist1.Checked Then
            d_mode = 21
        ElseIf optVDist2.Checked Then
            d_mode = 22
        ElseIf optVDist3.Checked Then
            d_mode = 23
        ElseIf optVDist4.Checked Then
            d_mode = 24
        End If

        If optVCat1.Checked Then
            d_mode = 31
        ElseIf optVCat2.Checked Then
            d_mode = 32
        ElseIf optVCat3.Checked Then
            d_mode = 33
        End If

    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE0051")>
    Private Sub cmdCluster_Click(ByVal eventSender As System.Object,
                                 ByVal eventArgs As System.EventArgs) Handles cmdCluster.Click

        ' Any failing step jumps to L1, which shows whatever g_message the failing routine left.
        On Error GoTo L1

        Dim r As Integer, c As Integer, d As Integer, ncol As Integer, rtn As Integer
        Dim irc As Integer
        Dim stcol1 As String, stcol2 As String
        Dim v_length As Integer

        ncol = 4
        g_message = "処理できません。"
        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ' stat_makedata fills the gs_ data arrays that distance reads; a return of 1 signals
        ' failure.
        rtn = stat_makedata(ncol) : If rtn = 1 Then GoTo L1
        set_dmode()

        '---- 相関行列の計算 ----
        If d_mode = 2 Or d_mode = 3 Or d_mode = 21 Or d_mode = 22 Then
            ' distance reads gs_covar or gs_correl for these modes, so the matrix routine must run
            ' before set_cluster1.
            rtn = stat_correl() : If rtn = 1 Then GoTo L1
        ElseIf d_mode = 23 Or d_mode = 24 Then
            rtn = stat_rcorrel() : If rtn = 1 Then GoTo L1
        End If

        '---- クラスター分析 ----
        rtn = set_cluster1() : If rtn = 1 Then GoTo L1

        ''結果をresultgridへ
        If d_mode < 20 Then irc = 0 Else irc = 1
        ' With n elements there are n - 1 merges, so the grid gets one row per merge plus header
        ' row 0.
        If irc = 0 Then
            g_resgridrow = gs_recnumber(0) - 1
            g_resgridcol = 3
            v_length = gs_recnumber(0) - 1
        Else
            g_resgridrow = gs_varnumber - 1
            g_resgridcol = 3
            v_length = gs_varnumber - 1
        End If

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "クラスター名"
        g_resgriddata(0, 2) = "クラスター名"
        g_resgriddata(0, 3) = "距離"

        For r = 1 To v_length
            g_resgriddata(r, 0) = VB.Format(r)
            stcol1 = "E:" : stcol2 = "E:"
            ' An id already seen in an earlier merge names a cluster and gets C:, otherwise it is
            ' a single element and gets E:. For merges (0,2) then (0,1), row 2 shows C: for 0 and
            ' E: for 1.
            For c = 1 To r - 1
                For d = 0 To 1
                    If cluster(r - 1, 0) = cluster(c - 1, d) Then stcol1 = "C:"
                    If cluster(r - 1, 1) = cluster(c - 1, d) Then stcol2 = "C:"
                Next d
            Next c
            If irc = 0 Then
                g_resgriddata(r, 1) = stcol1 & gs_recname1(cluster(r - 1, 0))
                g_resgriddata(r, 2) = stcol2 & gs_recname1(cluster(r - 1, 1))
            Else
                g_resgriddata(r, 1) = stcol1 & gs_varname(cluster(r - 1, 0))
                g_resgriddata(r, 2) = stcol2 & gs_varname(cluster(r - 1, 1))
            End If
            g_resgriddata(r, 3) = cdist(r - 1)


        Next r
        g_resgridautodecimal = False
        g_resgridcaption = "クラスター分析結果"
        ' Any previous result grid is disposed before a new one is created from the freshly filled
        ' global arrays.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, g_resgridcol, g_resgridrow, g_resgridcol, "0.000")
        GoTo out

L1:     '---- エラー処理  ----
        MsgBox(g_message, MsgBoxStyle.Exclamation)
out:
    End Sub
    ''' <summary>
    ''' Computes the Pearson chi-square statistic of the cross table in gs_catdata, with gs_cat(0)
    ''' rows and gs_cat(1) columns; distance calls stat_setcategory for the current pair just before
    ''' this. The result goes to chival; the return is 0 on success and 1 on error with g_message
    ''' set.
    ''' </summary>
    Private Function set_chi2(ByRef chival As Double) As Integer

        On Error GoTo L0

        Dim i As Integer, j As Integer
        Dim expval As Double, yates As Double
        Dim catabse() As Double, catbbse() As Double
        Dim catarow As Integer, catbrow As Integer
        Dim chi2 As Double, total As Double

        catarow = gs_cat(0) : catbrow = gs_cat(1)
        ReDim catabse(catarow - 1), catbbse(catbrow - 1)

        For i = 0 To catarow - 1
            catabse(i) = 0#
        Next i

        For j = 0 To catbrow - 1
            catbbse(j) = 0#
        Next j

        total = 0#
        ' One pass accumulates row totals in catabse, column totals in catbbse and the grand
        ' total.
        For i = 0 To catarow - 1
            For j = 0 To catbrow - 1
                catabse(i) = catabse(i) + gs_catdata(i, j)
                catbbse(j) = catbbse(j) + gs_catdata(i, j)
                total = total + gs_catdata(i, j)
            Next j
        Next i

        'Chi-Square値を求める。

        chi2 = 0#
        ' With yates at zero each term is (O - E)^2 / E, the uncorrected statistic. For the table
        ' 10,0 / 0,10 every expected count is 10 * 10 / 20 = 5 and every term is 25 / 5 = 5,
        ' giving 20.
        yates = 0#
        For i = 0 To catarow - 1
            For j = 0 To catbrow - 1
                ' Expected count under independence: row total times column total over the grand
                ' total.
                expval = catabse(i) * catbbse(j) / total
                chi2 = chi2 + (Math.Abs(gs_catdata(i, j) - expval) - yates) ^ 2 / expval
            Next j
        Next i

        chival = chi2
        set_chi2 = 0
        Exit Function
L0:
        set_chi2 = 1
        g_message = "χ2値の計算に問題があります。(set_chi2)"
    End Function

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE0051")>
    Private Sub cmdDendro_Click(ByVal eventSender As System.Object,
                                ByVal eventArgs As System.EventArgs) Handles cmdDendro.Click

        ' Clusters the same way as cmdCluster_Click, then passes the merge history to the result
        ' graph form as a dendrogram.
        On Error GoTo L1

        Dim r As Integer, ncol As Integer, rtn As Integer
        Dim irc As Integer

        ncol = 4
        g_message = "処理できません。"
        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        rtn = stat_makedata(ncol) : If rtn = 1 Then GoTo L1
        set_dmode()
        'データの前処理等のルーチンCALL
        If d_mode = 2 Or d_mode = 3 Or d_mode = 21 Or d_mode = 22 Then
            rtn = stat_correl() : If rtn = 1 Then GoTo L1
        ElseIf d_mode = 23 Or d_mode = 24 Then
            rtn = stat_rcorrel() : If rtn = 1 Then GoTo L1
        End If
        '---------------
        rtn = set_cluster1() : If rtn = 1 Then GoTo L1
        If d_mode < 20 Then irc = 0 Else irc = 1
        If irc = 0 Then
            ' One row per element: rows 1 to n - 1 pair an element label with merge r - 1's ids
            ' and height, and row n carries only the last element's label.
            g_resgraphrow = gs_recnumber(0)
            g_resgraphcol = 3
        Else
            g_resgraphrow = gs_varnumber
            g_resgraphcol = 3
        End If

        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "結合1"
        g_resgraphdata(0, 2) = "結合2"
        g_resgraphdata(0, 3) = "距離"
        For r = 1 To g_resgraphrow - 1
            If irc = 0 Then
                g_resgraphdata(r, 0) = gs_recname1(r - 1)
            Else
                g_resgraphdata(r, 0) = gs_varname(r - 1)
            End If
            ' Merge members go in as raw cluster ids rather than names.
            g_resgraphdata(r, 1) = cluster(r - 1, 0)
            g_resgraphdata(r, 2) = cluster(r - 1, 1)
            g_resgraphdata(r, 3) = cdist(r - 1)
        Next r

        If irc = 0 Then
            g_resgraphdata(g_resgraphrow, 0) = gs_recname1(g_resgraphrow - 1)
        Else
            g_resgraphdata(g_resgraphrow, 0) = gs_varname(g_resgraphrow - 1)
        End If
        g_graphtype = 2
        g_resgraphcaption = "デンドログラム"
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        ' Val yields 0 for empty or non-numeric text.
        g_frmResultGraph.dendroymin = Val(txtDendroymin.Text)
        g_frmResultGraph.pctGraph.Refresh()
        GoTo out
L1:     '---- エラー処理  ----
        MsgBox(g_message, MsgBoxStyle.Exclamation)
out:
    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE0051")>
    Private Sub cmdDist_Click(ByVal eventSender As System.Object,
                              ByVal eventArgs As System.EventArgs) Handles cmdDist.Click

        ' Shows the full pairwise distance matrix for the current measure without clustering.
        On Error GoTo L1

        Dim v_length As Integer, o_length As Integer
        Dim s As Integer, v As Integer
        Dim ncol As Integer, rtn As Integer, irc As Integer

        ncol = 4
        g_message = "処理できません。"
        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        rtn = stat_makedata(ncol) : If rtn = 1 Then GoTo L1
        set_dmode()
        '---- 相関行列の計算 ----
        If d_mode = 2 Or d_mode = 3 Or d_mode = 21 Or d_mode = 22 Then
            rtn = stat_correl() : If rtn = 1 Then GoTo L1
        ElseIf d_mode = 23 Or d_mode = 24 Then
            rtn = stat_rcorrel() : If rtn = 1 Then GoTo L1
        End If

        If d_mode < 20 Then irc = 0 Else irc = 1
        If irc = 0 Then
            v_length = gs_recnumber(0)
            o_length = gs_varnumber
        Else
            v_length = gs_varnumber
            o_length = gs_recnumber(0)
        End If

        ' Each ordered pair is computed separately, including the zero diagonal; the first g_err0
        ' result aborts with g_message as distance left it.
        ReDim dist(v_length - 1, v_length - 1)

        For s = 0 To v_length - 1
            For v = 0 To v_length - 1
                dist(s, v) = distance(s, v)
                If dist(s, v) = g_err0 Then GoTo L1
            Next v
        Next s

        g_resgridrow = v_length
        g_resgridcol = v_length
        g_resgridcaption = "要素間距離"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        If irc = 0 Then
            For s = 1 To v_length
                g_resgriddata(0, s) = gs_recname1(s - 1)
                g_resgriddata(s, 0) = gs_recname1(s - 1)
            Next s
        Else
            For s = 1 To v_length
                g_resgriddata(0, s) = gs_varname(s - 1)
                g_resgriddata(s, 0) = gs_varname(s - 1)
            Next s
        End If

        For s = 1 To v_length
            For v = 1 To v_length
                ' Modes 1 and 2 sum squared differences and mode 3 is a quadratic form, so
                ' chkSquare shows the root: records at (0,0) and (3,4) under mode 1 give 25 in
                ' dist and 5 here. With Ward selected, distance has already halved modes 0 to 2.
                If (d_mode >= 0) And (d_mode <= 3) And chkSquare.Checked Then
                    g_resgriddata(s, v) = dist(s - 1, v - 1) ^ 0.5
                Else
                    g_resgriddata(s, v) = dist(s - 1, v - 1)
                End If
            Next v
        Next s
        g_resgridautodecimal = False
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        GoTo out

L1:     '---- エラー処理  ----
        MsgBox(g_message, MsgBoxStyle.Exclamation)
out:
    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE0051")>
    Private Sub cmdSet_Click(ByVal eventSender As System.Object,
                             ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

        'データの系列・変数・個数を選択します。

        g_frmSt_Set = New frmSt_Set

    End Sub

    ''' <summary>
    ''' Places the form 25 pixels below the top and 25 pixels left of the MDI window's right edge.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE0051")>
    Private Sub frmStm_Cluster_Load(ByVal eventSender As System.Object,
                                    ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        'フォームを画面の適当なところに置けるようにします。

        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

    End Sub
    ''' <summary>
    ''' Returns the dissimilarity between elements ob1 and ob2 under d_mode, as record indices when
    ''' d_mode is below 20 and variable indices otherwise, and 0 for identical indices. Failures
    ''' return g_err0, a sentinel every caller compares against, instead of raising.
    ''' </summary>
    Private Function distance(ByRef ob1 As Integer, ByRef ob2 As Integer) As Double

        Dim sump As Double
        Dim distval As Double

        Dim maha_i(,) As Double
        Dim infor As Integer
        Dim c As Integer, r As Integer
        Dim ijval As Double, jjval As Double
        Dim jidval As Double, ijdval As Double, iidval As Double
        Dim rjival As Double, rjidval As Double
        Dim chi2val As Double, pval As Double

        On Error GoTo L2

        '距離の測定

        If ob1 = ob2 Then distance = 0 : Exit Function

        ' Mode 0 takes gs_data as a ready-made distance matrix indexed by the two elements.
        If d_mode = 0 Then '特殊データ
            ' Ward merges two single elements at na·nb/(na+nb)·d², half their squared distance, so
            ' starting values for modes 0 to 2 are halved to match.
            If optCluster6.Checked Then
                distval = gs_data(ob1, ob2) / 2
            Else
                distval = gs_data(ob1, ob2)
            End If
        ElseIf d_mode = 1 Then 'Euclid
            sump = 0#
            For c = 0 To gs_varnumber - 1
                sump = sump + (gs_data(ob1, c) - gs_data(ob2, c)) ^ 2
            Next c

            If optCluster6.Checked Then
                distval = sump / 2
            Else
                distval = sump
            End If

        ElseIf d_mode = 2 Then 'デフォルトデータ
            sump = 0#
            For c = 0 To gs_varnumber - 1
                ' Each squared difference is divided by that variable's diagonal entry of
                ' gs_covar, so variables on large scales do not dominate.
                sump = sump + (gs_data(ob1, c) - gs_data(ob2, c)) ^ 2 / gs_covar(c, c)
            Next c

            If optCluster6.Checked Then
                distval = sump / 2
            Else
                distval = sump
            End If
        ElseIf d_mode = 3 Then '(x/sig)(r^-1)(y/sig)
            ' The inverse of gs_covar is rebuilt on every call; mat_inv returning 0 means it could
            ' not be inverted and the L2 path reports failure.
            ReDim maha_i(gs_varnumber - 1, gs_varnumber - 1)
            infor = Mutil.mat_inv(gs_covar, gs_varnumber, maha_i)
            If infor = 0 Then GoTo L2       'エラー

            sump = 0#
            For c = 0 To gs_varnumber - 1
                For r = 0 To gs_varnumber - 1
                    sump = sump + (gs_data(ob1, c) - gs_data(ob2, c)) * maha_i(c, r) * (gs_data(ob1, r) - gs_data(ob2, r))
                Next r
            Next c

            'r = (x - y)'R(x - y)
            distval = sump

        ElseIf (d_mode >= 11) And (d_mode <= 14) Then

            ' Every value must be 0 or 1 before a binary measure is formed; this check repeats for
            ' each pair.
            For c = 0 To gs_varnumber - 1
                For r = 0 To gs_recnumber(c) - 1
                    If gs_data(r, c) <> 0 And gs_data(r, c) <> 1 Then
                        g_message = "0/1データではありません。"
                        GoTo L0
                    End If
                Next r
            Next c

            ijval = 0#
            ijdval = 0#
            jidval = 0#
            iidval = 0#

            ' Counts for the 2x2 match table: ijval both 1, ijdval only ob1 is 1, jidval only ob2
            ' is 1, iidval both 0.
            For c = 0 To gs_varnumber - 1
                ijval = ijval + gs_data(ob1, c) * gs_data(ob2, c)
                ijdval = ijdval + gs_data(ob1, c) * (1 - gs_data(ob2, c))
                jidval = jidval + (1 - gs_data(ob1, c)) * gs_data(ob2, c)
                iidval = iidval + (1 - gs_data(ob1, c)) * (1 - gs_data(ob2, c))
            Next c

            ' 11 is one minus the Jaccard coefficient, 12 one minus the simple matching
            ' coefficient, 13 one minus the phi coefficient and 14 one minus its absolute value.
            ' For 1,1,0,0 against 1,0,1,0 every count is 1, giving 0.667, 0.5, 1 and 1.
            If d_mode = 11 Then
                distval = 1 - ijval / (ijval + ijdval + jidval)
            ElseIf d_mode = 12 Then
                distval = 1 - (ijval + iidval) / (ijval + ijdval + jidval + iidval)
            ElseIf d_mode = 13 Then
                rjival = ijval * iidval - ijdval * jidval
                rjidval = (ijval + ijdval) * (jidval + iidval) * (ijval + jidval) * (ijdval + iidval)
                distval = 1 - rjival / (rjidval) ^ 0.5
            ElseIf d_mode = 14 Then 'φ係数（絶対値）
                rjival = ijval * iidval - ijdval * jidval
                rjidval = (ijval + ijdval) * (jidval + iidval) * (ijval + jidval) * (ijdval + iidval)
                distval = 1 - Math.Abs(rjival / (rjidval) ^ 0.5)
            End If
        ElseIf d_mode = 21 Or d_mode = 23 Then
            ' 1 - r ranges from 0 to 2 and puts negatively correlated variables far apart, while 1
            ' - |r| puts strongly negative correlation near.
            distval = 1 - gs_correl(ob1, ob2)
        ElseIf d_mode = 22 Or d_mode = 24 Then
            distval = 1 - Math.Abs(gs_correl(ob1, ob2))
        ElseIf (d_mode >= 31) Then '角度関連  Cramer's V

            ' Builds the cross table of the two variables and takes its chi-square; either failure
            ' returns g_err0.
            infor = stat_setcategory(ob1, ob2) : If infor = 1 Then GoTo L0
            infor = set_chi2(chi2val) : If infor = 1 Then GoTo L0

            ' 31 is exp(-sqrt(chi2/N)), 32 one minus the contingency coefficient and 33 one minus
            ' Cramér's V, with N = gs_recnumber(0). For chi2 = 20 and N = 20 on a 2x2 table these
            ' are 0.368, 0.293 and 0.
            If d_mode = 31 Then
                pval = (chi2val / gs_recnumber(0)) ^ 0.5
                distval = Math.Exp(-pval)
            ElseIf d_mode = 32 Then
                pval = (chi2val / (chi2val + gs_recnumber(0))) ^ 0.5
                distval = 1 - pval
            ElseIf d_mode = 33 Then
                ' The smaller category count minus one is the Cramér's V denominator.
                If gs_cat(0) > gs_cat(1) Then
                    jjval = gs_cat(1) - 1
                Else
                    jjval = gs_cat(0) - 1
                End If
                pval = (chi2val / gs_recnumber(0) / jjval) ^ 0.5
                distval = 1 - pval
            End If
        End If

        Return distval
' L0 returns the sentinel without touching g_message.
L0:
        Return g_err0
' L2 catches runtime errors and a failed inversion, and sets its own message.
L2:
        ' " マハラノビスの距離行列の逆行列を求められません(distance)
        distance = g_err0
        g_message = "距離の測定に失敗しました。(distance)"

    End Function

    ''' <summary>
    ''' Runs agglomerative clustering over all elements and leaves the merge history in cluster and
    ''' cdist; returns 0 on success and 1 on failure. It needs d_mode and any correlation data set
    ''' beforehand, and the checked method option decides the update rule through set_dist.
    ''' </summary>
    Private Function set_cluster1() As Integer


        On Error GoTo L1

        Dim v_length As Integer, max_length As Integer
        Dim n As Integer, i As Integer, j As Integer, k As Integer, lp As Integer
        Dim minval As Double
        Dim irc As Integer, ito As Integer

        If d_mode < 20 Then irc = 0 Else irc = 1

        If irc = 0 Then
            v_length = gs_recnumber(0)
            max_length = gs_varnumber
        Else
            v_length = gs_varnumber
            max_length = gs_recnumber(0)
        End If
        ' Sized for n elements: n - 1 merges, hence cluster and cdist run to n - 2.
        ReDim ob(v_length - 1), dist(v_length - 1, v_length - 1)
        ReDim cluster(v_length - 2, 1), cdist(v_length - 2), ncl(v_length - 1)

        '初期化  処理
        tward = 0#
        ' Every element starts as its own cluster of size 1 whose id equals its index.
        For i = 0 To v_length - 1
            ob(i) = i
            For j = 0 To v_length - 1
                dist(i, j) = distance(i, j)
                ' A g_err0 entry aborts without overwriting the message distance set.
                If dist(i, j) = g_err0 Then GoTo L0
            Next j
            ncl(i) = 1
        Next i

        nmax = v_length

        '計算
        For n = 0 To v_length - 2
            ' minval holds the smallest distance among the nmax active clusters.
            ' On ties the strict comparison keeps the first pair found in scan order. Because lp
            ' always exceeds k, i is always less than j.
            i = 0 : j = 1 : minval = dist(ob(0), ob(1))
            ' Only the upper triangle of active ids is scanned, since dist is kept symmetric.
            For k = 0 To nmax - 1
                For lp = k + 1 To nmax - 1
                    If minval > dist(ob(k), ob(lp)) Then
                        minval = dist(ob(k), ob(lp))
                        i = k : j = lp
                    End If
                Next lp
            Next k
            ' With dist(0,1) = 4, dist(0,2) = 1, dist(1,2) = 9 and single linkage, step 0 records
            ' (0,2) at 1, set_dist keeps dist(0,1) at min(4,9) = 4, and step 1 records (0,1) at 4.
            cluster(n, 0) = ob(i) : cluster(n, 1) = ob(j)
            ' Both branches store the same minimum distance; chkSquare takes the root for modes 0
            ' to 3 so heights are on the unsquared scale.
            If optCluster6.Checked = True Then
                tward = minval
                If (d_mode >= 0) And (d_mode <= 3) And chkSquare.Checked Then
                    cdist(n) = tward ^ 0.5
                Else
                    cdist(n) = tward
                End If
            Else
                If (d_mode >= 0) And (d_mode <= 3) And chkSquare.Checked Then
                    cdist(n) = minval ^ 0.5
                Else
                    cdist(n) = minval
                End If
            End If
            '行列の再設定
            ito = set_dist(ob(i), ob(j)) : If ito = 1 Then GoTo L0
            '---
            ncl(ob(i)) = ncl(ob(i)) + ncl(ob(j))

            ' Shifting left removes ob(j) and keeps ob ascending.
            For k = j To nmax - 2
                ob(k) = ob(k + 1)
            Next k

            nmax = nmax - 1
        Next n

        Return 0

L0:
        Return 1

L1:
        g_message = "クラスター構成に問題があります。(set_cluster1)"
        Return 1
    End Function

    ''' <summary>
    ''' Rewrites the distances from the merged cluster c1 + c2 to every other active cluster with
    ''' the Lance–Williams update of the checked method, storing them in c1's row and column.
    ''' Returns 0, or 1 with g_message set on a runtime error.
    ''' </summary>
    Private Function set_dist(ByRef c1 As Integer, ByRef c2 As Integer) As Integer

        On Error GoTo L0

        Dim i As Integer
        Dim dist1 As Double, dist2 As Double, dist1d As Double
        Dim na As Integer, nb As Integer, nc As Integer
        Dim ncell() As Double

        ReDim ncell(gs_varnumber)

        For i = 0 To nmax - 1
            If ob(i) <> c1 And ob(i) <> c2 Then
                dist1 = dist(c1, ob(i))
                dist2 = dist(c2, ob(i))
                dist1d = dist(c1, c2)
                na = ncl(c1)
                nb = ncl(c2)
                nc = ncl(ob(i))
                If optCluster1.Checked = True Then '最短距離法
                    ' Half the sum minus half the gap is min(dist1, dist2); the next formula,
                    ' adding the gap, gives the max.
                    dist(c1, ob(i)) = dist1 / 2 + dist2 / 2 - Math.Abs(dist1 - dist2) / 2
                ElseIf optCluster2.Checked = True Then '最長距離法
                    dist(c1, ob(i)) = dist1 / 2 + dist2 / 2 + Math.Abs(dist1 - dist2) / 2
                ElseIf optCluster3.Checked = True Then '群平均法
                    ' Size-weighted mean: sizes 2 and 1 with distances 3 and 6 give 3·2/3 + 6·1/3
                    ' = 4.
                    dist(c1, ob(i)) = dist1 * na / (na + nb) + dist2 * nb / (na + nb)
                ElseIf optCluster4.Checked = True Then 'メジアン法
                    dist(c1, ob(i)) = dist1 / 2 + dist2 / 2 - dist1d / 4
                ElseIf optCluster5.Checked = True Then '重心法
                    ' Weighted mean as in the group average, less a term for the distance between
                    ' the two merged centres.
                    dist(c1, ob(i)) = dist1 * na / (na + nb) + dist2 * nb / (na + nb) - dist1d * na * nb / (na + nb) ^ 2
                ElseIf optCluster6.Checked = True Then 'ウォード法
                    ' With all sizes 1, dist1 = 2, dist2 = 4 and dist1d = 1 this gives (4 + 8 - 1)
                    ' / 3 = 3.667.
                    dist(c1, ob(i)) = (dist1 * (na + nc) + dist2 * (nb + nc) - dist1d * nc) / (na + nb + nc)
                End If
                '再調整
                dist(ob(i), c1) = dist(c1, ob(i))
            End If
        Next i
        Return 0
L0:
        set_dist = 1
        g_message = "距離の再設定に問題があります。(set_dist)"

    End Function
    ''' <summary>
    ''' Median, centroid and Ward are offered only for the numeric object measures (mode 0); for any
    ''' other measure a selection on one of them moves to single linkage before they are disabled,
    ''' so a disabled method is not left checked.
    ''' </summary>
    Private Sub dist_changed(ByVal mode As Integer)

        If mode = 0 Then
            optCluster4.Enabled = True
            optCluster5.Enabled = True
            optCluster6.Enabled = True
        Else
            If optCluster4.Checked Then
                optCluster1.Checked = True
            ElseIf optCluster5.Checked Then
                optCluster1.Checked = True
            ElseIf optCluster6.Checked Then
                optCluster1.Checked = True
            End If
            optCluster4.Enabled = False
            optCluster5.Enabled = False
            optCluster6.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The four numeric object measures pass 0 and every other measure passes 1.
    ''' </summary>
    Private Sub optDist0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDist0.CheckedChanged
        Call dist_changed(0)
    End Sub

    Private Sub optDist1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDist1.CheckedChanged
        Call dist_changed(0)
    End Sub

    Private Sub optDist2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDist2.CheckedChanged
        Call dist_changed(0)
    End Sub

    Private Sub optDist3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDist3.CheckedChanged
        Call dist_changed(0)
    End Sub

    Private Sub optCat1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCat1.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optCat2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCat2.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optCat3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCat3.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optCat4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCat4.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optVDist1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optVDist1.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optVDist2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optVDist2.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optVDist3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optVDist3.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optVDist4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optVDist4.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optVCat1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optVCat1.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optVCat2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optVCat2.CheckedChanged
        Call dist_changed(1)
    End Sub

    Private Sub optVCat3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optVCat3.CheckedChanged
        Call dist_changed(1)
    End Sub

    ''' <summary>
    ''' Clicks on the form or its frames only move focus back to the form.
    ''' </summary>
    Private Sub frmStm_Cluster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click

        Me.Focus()

    End Sub

    Private Sub Frame1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame1.Click
        Me.Focus()
    End Sub

    Private Sub Frame2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame2.Click
        Me.Focus()
    End Sub

    Private Sub frmStm_Cluster_Closed(ByVal sender As System.Object,
                                      ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the global reference so it no longer points at the closed form.
        g_frmStm_Cluster = Nothing
    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE0051")>
    Private Sub cmdCTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCTable.Click

        ' Clusters as the other handlers do, then tabulates which cluster each element belongs to
        ' at a chosen number of groups, or at every level.
        On Error GoTo L1

        Dim i As Integer, j As Integer, rtn As Integer, irc As Integer, len1 As Integer
        Dim pr1() As Integer, pr1_length As Integer
        Dim pr3(,) As Integer
        Dim pr4() As Integer
        Dim cdiv As Integer, k1 As Integer
        Dim pr5(,) As Integer, wn As Integer

        Dim ncol As Integer
        ncol = 4
        g_message = "処理できません。"

        If gs_pvarnumber < 1 Then g_message = "変数を選んで下さい。" : GoTo L1

        rtn = stat_makedata(ncol) : If rtn = 1 Then GoTo L1
        set_dmode()

        '---- 相関行列の計算 ----
        If d_mode = 2 Or d_mode = 3 Or d_mode = 21 Or d_mode = 22 Then
            rtn = stat_correl() : If rtn = 1 Then GoTo L1
        ElseIf d_mode = 23 Or d_mode = 24 Then
            rtn = stat_rcorrel() : If rtn = 1 Then GoTo L1
        End If

        '---- クラスター分析 ----
        rtn = set_cluster1() : If rtn = 1 Then GoTo L1

        If d_mode < 20 Then irc = 0 Else irc = 1
        If irc = 0 Then
            len1 = gs_recnumber(0)
        Else
            len1 = gs_varnumber
        End If
        ' pr1 rebuilds the dendrogram's leaf order: start with the final merge's two ids, then
        ' walk merges backwards inserting each absorbed id right after its survivor, which is
        ' already present since it stays active until a later merge. Merges (0,2),(0,1) give 0,1
        ' then 0,2,1.
        ReDim pr1(len1 - 1)
        pr1(0) = cluster(len1 - 2, 0)
        pr1(1) = cluster(len1 - 2, 1)

        pr1_length = 2

        For i = len1 - 3 To 0 Step -1
            For k1 = 0 To pr1_length - 1
                If cluster(i, 0) = pr1(k1) Then
                    For j = pr1_length - 1 To k1 + 1 Step -1
                        pr1(j + 1) = pr1(j)
                    Next j
                    pr1(k1 + 1) = cluster(i, 1)
                    pr1_length = pr1_length + 1
                    Exit For
                End If
            Next k1
        Next i
        ' pr4 is the inverse of pr1: the display position of each element id.
        ReDim pr4(len1 - 1)
        For i = 0 To len1 - 1
            pr4(pr1(i)) = i
        Next i
        ' pr3(i, j) is the cluster id holding element i after j merges; at step j only elements
        ' carrying the absorbed id cluster(j - 1, 1) switch to the survivor. With merges (0,2)
        ' then (0,1), element 2 goes 2, 0, 0 and element 1 goes 1, 1, 0.
        ReDim pr3(len1 - 1, len1 - 1)
        For i = 0 To len1 - 1
            pr3(i, 0) = i
        Next i
        For j = 1 To len1 - 1
            For i = 0 To len1 - 1
                If pr3(i, j - 1) = cluster(j - 1, 1) Then
                    pr3(i, j) = cluster(j - 1, 0)
                Else
                    pr3(i, j) = pr3(i, j - 1)
                End If
            Next i
        Next j
        '分類数の設定
        If txtDiv.Text = "" Then
            cdiv = len1
        Else
            cdiv = CInt(Val(txtDiv.Text))
            If cdiv >= len1 Or cdiv <= 0 Then cdiv = len1
        End If

        'デーダ数の設定
        If irc = 0 Then
            g_resgridrow = g_rownumber(g_currentpage)
        Else
            g_resgridrow = gs_varnumber
        End If

        ' pr5(i, j) is 1 when cluster id i has at least two elements after j merges, which chooses
        ' between the C: and E: prefixes.
        ReDim pr5(len1 - 1, len1 - 1)
        For i = 0 To len1 - 1
            For j = 0 To len1 - 1
                pr5(i, j) = 0
            Next j
        Next i
        For j = 0 To len1 - 1
            For i = 0 To len1 - 1
                wn = 0
                For k1 = 0 To len1 - 1
                    If pr3(k1, j) = i Then wn = wn + 1
                    If wn >= 2 Then pr5(i, j) = 1 : Exit For
                Next k1
            Next i
        Next j

        ' Reaching cdiv groups takes len1 - cdiv merges, so that column of pr3 and pr5 is read;
        ' with 5 elements and 2 groups it is column 3.
        If cdiv < len1 Then
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = VB.Format(cdiv) & "分類"
            If irc = 0 Then
                k1 = 0
                For i = 0 To g_rownumber(g_currentpage) - 1
                    ' Only rows with g_varselect equal to 1 were clustered, and k1 walks the
                    ' clustered elements in the same order; other rows get their label and an
                    ' empty cell.
                    If g_varselect(i) = 1 Then
                        g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                        If pr5(pr3(k1, len1 - cdiv), len1 - cdiv) = 1 Then
                            g_resgriddata(i + 1, 1) = "C:" & gs_recname1(pr3(k1, len1 - cdiv))
                        Else
                            g_resgriddata(i + 1, 1) = "E:" & gs_recname1(pr3(k1, len1 - cdiv))
                        End If
                        k1 = k1 + 1
                    Else
                        g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                        For j = 0 To cdiv - 1
                            g_resgriddata(i + 1, 1) = ""
                        Next j
                    End If
                Next i
            Else
                For i = 0 To len1 - 1
                    g_resgriddata(i + 1, 0) = gs_varname(i)
                    If pr5(pr3(i, len1 - cdiv), len1 - cdiv) = 1 Then
                        g_resgriddata(i + 1, 1) = "C:" & gs_varname(pr3(i, len1 - cdiv))
                    Else
                        g_resgriddata(i + 1, 1) = "E:" & gs_varname(pr3(i, len1 - cdiv))
                    End If
                Next i
            End If
        Else
            ' All levels: column j + 1 shows the state after j merges, headed with len1 - j groups
            ' since cdiv equals len1 here.
            g_resgridcol = len1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For j = 0 To cdiv - 1
                g_resgriddata(0, j + 1) = VB.Format(cdiv - j) & "分類"
            Next j
            If irc = 0 Then
                k1 = 0
                For i = 0 To g_rownumber(g_currentpage) - 1
                    If g_varselect(i) = 1 Then
                        g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                        g_resgriddata(i + 1, 1) = pr4(k1) + 1
                        For j = 0 To cdiv - 1
                            If pr5(pr3(k1, len1 - cdiv + j), len1 - cdiv + j) = 1 Then
                                g_resgriddata(i + 1, j + 1) = "C:" & gs_recname1(pr3(k1, len1 - cdiv + j))
                            Else
                                g_resgriddata(i + 1, j + 1) = "E:" & gs_recname1(pr3(k1, len1 - cdiv + j))
                            End If
                        Next j
                        k1 = k1 + 1
                    Else
                        g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                        For j = 0 To cdiv - 1
                            g_resgriddata(i + 1, j + 1) = ""
                        Next j
                    End If

                Next i
            Else
                For i = 0 To len1 - 1
                    g_resgriddata(i + 1, 0) = gs_varname(i)
                    For j = 0 To cdiv - 1
                        If pr5(pr3(i, len1 - cdiv + j), len1 - cdiv + j) = 1 Then
                            g_resgriddata(i + 1, j + 1) = "C:" & gs_varname(pr3(i, len1 - cdiv + j))
                        Else
                            g_resgriddata(i + 1, j + 1) = "E:" & gs_varname(pr3(i, len1 - cdiv + j))
                        End If
                    Next j
                Next i
            End If
        End If

        g_resgridcaption = "クラスター分類表"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        Exit Sub

L1:     '---- エラー処理  ----
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    ''' <summary>
    ''' Replaces any open frmSt_QBase with a new one and preselects its optData2 option.
    ''' </summary>
    Private Sub cmdNorm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNorm.Click
        If Not IsNothing(g_frmSt_QBase) Then g_frmSt_QBase.Dispose()
        g_frmSt_QBase = New frmSt_QBase
        g_frmSt_QBase.optData2.Checked = True

    End Sub
End Class
