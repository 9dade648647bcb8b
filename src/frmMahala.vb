' Computes distances from each analysed record to reference groups, read from a chosen page of the
' shared grid, using either the Mahalanobis distance or the standardized Euclidean distance. Each
' of the three buttons calls stat_makedata(4) to fill gs_data and then get_bdata. get_bdata
' rebuilds every reference field from scratch: group names, group means, the pooled covariance and
' the per-record distances. Each button then fills the shared g_resgriddata arrays and opens a
' fresh frmResultGrid in place of the previous one. Option Compare Text makes the variable-name
' and group-label comparisons below case-insensitive.
Option Compare Text
Public Class frmMahala

    '------ 2010/02/06追加-----------
    Private cat() As String             ' 群
    Private ncat As Integer             ' 群数
    ''' <summary>
    ''' Indexed (group, row within group, variable), holding only the rows that have a value for
    ''' every variable.
    ''' </summary>
    Private bdata(,,) As Object         ' 基準データ
    Private bpage As Integer            ' 基準データ頁
    ''' <summary>
    ''' Maps each analysed variable index to its column on the reference page.
    ''' </summary>
    Private bvar() As Integer           ' 基準データ変数
    ''' <summary>
    ''' Count of complete rows stored per group in bdata.
    ''' </summary>
    Private bnum() As Integer           ' 基準データ数
    Private tbnum As Double             ' 基準データ数の総数
    Private bmean(,) As Double          ' 基準データ平均値
    ''' <summary>
    ''' Pooled within-group covariance, so every group shares one matrix.
    ''' </summary>
    Private bcovar(,) As Double         ' 基準データ共分散行列
    Private bcovinv(,) As Double        ' 基準データ逆共分散行列
    ''' <summary>
    ''' Indexed (group, analysed record, variable): record value minus group mean.
    ''' </summary>
    Private bvec(,,) As Double          ' 各群とデータ全体と各データの差ベクトル
    ''' <summary>
    ''' Squared distances, indexed (group, analysed record).
    ''' </summary>
    Private mahala(,) As Double         ' マハラノビス距離
    Private sdist(,) As Double          ' 標準化距離
    '------ ここまで追加-------------


    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        '========== 2010/04/22追加====================================
        Me.MdiParent = g_frmMDIAnalysis
        ' The form displays itself as soon as it is constructed, so creating it with New is enough
        ' to open it.
        Me.Show()
        '=============================================================
    End Sub

    '========== 2009/09/24追加=========================================================
    Private Sub frmMahala_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        '----- 2010/1/12修正 ------------------------
        g_frmMahala = Nothing
        '----- ここまで修正 -------------------------
    End Sub
    '=================================================================================

    '------ 2010/06/19追加-------------------------------------
    Private Sub frmMahala_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form at the top-right of the MDI parent with a 25-pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub
    '------ ここまで追加-------------------------------------

    '------ 2010/02/17修正-------------------------------------
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        '----- 2010/1/12修正 ------------------------
        g_frmSt_Set = New frmSt_Set
    End Sub
    '------ ここまで修正-------------------------------------

    '------ 2010/02/06追加-------------------------------------------------------
    Private Function get_bdata() As Integer
        ' Any runtime error jumps to err_Renamed, which sets a generic message and returns 1, the
        ' failure value the callers test.
        On Error GoTo err_Renamed


        Dim ci, vi As Integer
        Dim cc As String
        Dim cat_exist As Integer
        Dim selci As Integer
        Dim vw As Integer

        Dim vnum As Double
        Dim cova As Double

        ' The page number is typed 1-based, so entering 3 selects page index 2.
        bpage = Val(txtBase.Text) - 1
        ReDim bvar(gs_varnumber - 1)

        ' vnum starts at the variable count and drops once per header match in row 0, so any
        ' unmatched name leaves it nonzero. When one name matches two columns, bvar keeps the
        ' later column.
        vnum = gs_varnumber
        For vi = 0 To gs_varnumber - 1
            For ci = 1 To g_colnumber(bpage)
                If gs_varname(vi) = g_grid(bpage, 0, ci) Then
                    bvar(vi) = ci
                    vnum = vnum - 1
                End If
            Next ci
        Next vi
        If vnum <> 0 Then
            g_message = "変数名が一致しません。(get_bdata)"
            get_bdata = 1
            Exit Function
        End If

        ' In this mode the page is one reference group named "1", and every complete row belongs
        ' to it.
        If chkGood.Checked Then
            ReDim cat(0)
            ncat = 1
            cat(0) = "1"
        Else
            ReDim cat(10)
            ncat = 0
            ' Column 1 of the reference page holds the group label. Rows with a blank label are
            ' ignored, and each new label is appended in order of first appearance.
            For ci = 0 To g_rownumber(bpage) - 1
                cc = g_grid(bpage, ci + 1, 1)
                If cc <> "" Then
                    cat_exist = 0
                    For selci = 0 To ncat - 1
                        If cc = cat(selci) Then
                            cat_exist = 1
                            Exit For
                        End If
                    Next
                    If cat_exist = 0 Then
                        cat(ncat) = cc
                        ncat = ncat + 1
                    End If
                End If
            Next ci
            ' Trims cat to the groups actually found.
            ReDim Preserve cat(ncat - 1)
        End If

        ' Sized for the worst case, in which every row falls into one group.
        ReDim bdata(ncat - 1, g_rownumber(bpage) - 1, gs_varnumber - 1)
        ReDim bnum(ncat - 1)
        For selci = 0 To ncat - 1
            bnum(selci) = 0
        Next

        If chkGood.Checked Then
            For ci = 0 To g_rownumber(bpage) - 1
                cat_exist = 0
                For vi = 0 To gs_varnumber - 1
                    ' Values are written before the blank check. An incomplete row's partial
                    ' values are then overwritten by the next row, because bnum only advances for
                    ' complete rows.
                    If CStr(g_grid(bpage, ci + 1, bvar(vi))) = "" Then
                        cat_exist = 1
                        Exit For
                    End If
                    bdata(0, bnum(0), vi) = g_grid(bpage, ci + 1, bvar(vi))
                Next
                If cat_exist = 0 Then
                    bnum(0) = bnum(0) + 1
                End If
            Next ci

        Else
            For ci = 0 To g_rownumber(bpage) - 1
                cc = g_grid(bpage, ci + 1, 1)
                If cc <> "" Then
                    ' Finds the index of this row's label. It always exists, because cat was built
                    ' from the same column.
                    For selci = 0 To ncat - 1
                        If cc = cat(selci) Then
                            vw = selci
                            Exit For
                        End If
                    Next
                    cat_exist = 0
                    For vi = 0 To gs_varnumber - 1
                        If CStr(g_grid(bpage, ci + 1, bvar(vi))) = "" Then
                            cat_exist = 1
                            Exit For
                        End If
                        bdata(vw, bnum(vw), vi) = g_grid(bpage, ci + 1, bvar(vi))
                    Next
                    If cat_exist = 0 Then
                        bnum(vw) = bnum(vw) + 1
                    End If
                End If
            Next ci

        End If

        tbnum = 0
        ' Total count of complete reference rows, used in the covariance divisor.
        For selci = 0 To ncat - 1
            tbnum = tbnum + bnum(selci)
        Next


        ReDim bmean(ncat - 1, gs_varnumber - 1)
        ReDim bcovar(gs_varnumber - 1, gs_varnumber - 1)
        ReDim bcovinv(gs_varnumber - 1, gs_varnumber - 1)

        For selci = 0 To ncat - 1
            For vi = 0 To gs_varnumber - 1
                vnum = 0
                For ci = 0 To bnum(selci) - 1
                    vnum = vnum + bdata(selci, ci, vi)
                Next ci
                ' Group mean per variable. A group whose rows are all incomplete has bnum 0 here.
                bmean(selci, vi) = vnum / bnum(selci)
            Next vi
        Next selci

        ' Deviations are taken from each row's own group mean and summed over all groups, then
        ' divided by N minus the group count. For groups of 10 and 12 rows the divisor is 20. With
        ' the single group of the other mode it is N-1.
        For vi = 0 To gs_varnumber - 1
            For vw = 0 To gs_varnumber - 1
                cova = 0
                For selci = 0 To ncat - 1
                    For ci = 0 To bnum(selci) - 1
                        cova = cova + (bdata(selci, ci, vi) - bmean(selci, vi)) * (bdata(selci, ci, vw) - bmean(selci, vw))
                    Next ci
                Next selci
                bcovar(vi, vw) = cova / (tbnum - ncat)
            Next vw
        Next vi

        '----- ここからマハラノビス用 -------------
        If rdbDist1.Checked Then
            ' The inverse is needed only for the Mahalanobis option. A return of 0 from mat_inv is
            ' treated as failure.
            vnum = mat_inv(bcovar, gs_varnumber, bcovinv)
            If vnum = 0 Then
                g_message = "共分散行列の逆行列の計算に問題があります。(get_bdata)"
                get_bdata = 1
                Exit Function
            End If
        End If

        ' gs_recnumber(0) and gs_data are the analysed records prepared by stat_makedata, which
        ' therefore must run before this function.
        ReDim bvec(ncat - 1, gs_recnumber(0) - 1, gs_varnumber - 1)
        For ci = 0 To gs_recnumber(0) - 1
            For vi = 0 To gs_varnumber - 1
                For selci = 0 To ncat - 1
                    bvec(selci, ci, vi) = gs_data(ci, vi) - bmean(selci, vi)
                Next selci
            Next vi
        Next ci
        ' The squared Mahalanobis distance is the quadratic form d'S⁻¹d. With one variable of
        ' variance 4 and a deviation of 2, it is 2 × 0.25 × 2 = 1.
        If rdbDist1.Checked Then
            '----- マハラノビス距離の計算 ------------
            ReDim mahala(ncat - 1, gs_recnumber(0) - 1)
            For selci = 0 To ncat - 1
                For ci = 0 To gs_recnumber(0) - 1
                    mahala(selci, ci) = 0
                    For vi = 0 To gs_varnumber - 1
                        For vw = 0 To gs_varnumber - 1
                            mahala(selci, ci) = mahala(selci, ci) + bvec(selci, ci, vi) * bcovinv(vi, vw) * bvec(selci, ci, vw)
                        Next vw
                    Next vi
                Next ci
            Next selci
        Else
            '----- 標準化ユークリッド（平方）距離の計算 ------------
            ReDim sdist(ncat - 1, gs_recnumber(0) - 1)
            ' Uses only the diagonal of the covariance, so correlations between variables are
            ' ignored. With a deviation of 2 and a variance of 4, the term is 4/4 = 1.
            For selci = 0 To ncat - 1
                For ci = 0 To gs_recnumber(0) - 1
                    sdist(selci, ci) = 0
                    For vi = 0 To gs_varnumber - 1
                        sdist(selci, ci) = sdist(selci, ci) + bvec(selci, ci, vi) ^ 2 / bcovar(vi, vi)
                    Next vi
                Next ci
            Next selci

        End If
        '----- ここまでマハラノビス用 -------------------

        Return 0
' Reached only through On Error, because the normal path returns before this label.
err_Renamed:
        g_message = "基準データの計算に問題があります。(get_bdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Shows the mean of each reference group per variable. Row 0 of the result holds the variable
    ''' names and column 0 holds the group labels.
    ''' </summary>
    Private Sub cmdMean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMean.Click
        On Error GoTo err_Renamed

        Dim ci, varci, qn, vari As Integer

        g_message = "計算に問題があります。"

        ' 4 is the request code passed to stat_makedata. A return of 1 exits quietly, leaving any
        ' message to stat_makedata.
        qn = 4
        vari = stat_makedata(qn)
        If vari = 1 Then Exit Sub

        '----- ここからマハラノビス用 -------------
        vari = get_bdata()
        ' get_bdata has already set a specific g_message, which the handler shows.
        If vari = 1 Then GoTo err_Renamed

        g_resgridrow = ncat
        g_resgridcol = gs_varnumber
        ' Index 0 of each dimension is the header, so the array is sized one larger than the data.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For vari = 0 To gs_varnumber - 1
            g_resgriddata(0, vari + 1) = gs_varname(vari)
        Next
        For ci = 0 To ncat - 1
            If chkGood.Checked Then
                g_resgriddata(ci + 1, 0) = "平均値"
            Else
                g_resgriddata(ci + 1, 0) = "群：" & cat(ci)
            End If

            For varci = 0 To gs_varnumber - 1
                g_resgriddata(ci + 1, varci + 1) = bmean(ci, varci)
            Next varci
        Next ci

        g_resgridautodecimal = False
        g_resgridcaption = "基準平均値"
        ' Only one result window is kept: the old one is disposed before a new one is built from
        ' the g_resgrid globals.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        '----- 2010/4/22修正 ------------------------
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")
        '----- 2010/4/22修正 ------------------------

        Exit Sub

err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows the pooled covariance matrix, with the variable names as both row and column headers.
    ''' </summary>
    Private Sub cmdCov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCov.Click
        On Error GoTo err_Renamed

        Dim ci, varci, qn, vari As Integer

        g_message = "計算に問題があります。"

        qn = 4
        vari = stat_makedata(qn)
        If vari = 1 Then Exit Sub

        '----- ここからマハラノビス用 -------------
        vari = get_bdata()
        If vari = 1 Then GoTo err_Renamed

        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For vari = 0 To gs_varnumber - 1
            g_resgriddata(0, vari + 1) = gs_varname(vari)
            g_resgriddata(vari + 1, 0) = gs_varname(vari)
        Next
        For ci = 0 To gs_varnumber - 1
            For varci = 0 To gs_varnumber - 1
                g_resgriddata(ci + 1, varci + 1) = bcovar(ci, varci)
            Next varci
        Next ci

        g_resgridautodecimal = False
        g_resgridcaption = "基準共分散行列"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        '----- 2010/4/22修正 ------------------------
        g_frmResultGrid.set_format(1, 1, g_resgridcol, g_resgridcol, "0.0000")
        '----- 2010/4/22修正 ------------------------

        Exit Sub

err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Lists, for each row of the current page, its distance to every group. Unless in single-group
    ''' mode, it also names the nearest group in an extra last column.
    ''' </summary>
    Private Sub cmdDistance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDistance.Click
        On Error GoTo err_Renamed

        Dim ci, selci, minci, qn, vari, gsvndidx As Integer
        Dim mind As Double


        g_message = "計算に問題があります。"

        qn = 4
        vari = stat_makedata(qn)
        If vari = 1 Then Exit Sub

        '----- ここからマハラノビス用 -------------
        vari = get_bdata()
        If vari = 1 Then GoTo err_Renamed


        ' The output has one row per row of the current page, including rows that were not
        ' analysed.
        g_resgridrow = g_rownumber(g_currentpage)
        If chkGood.Checked Then
            g_resgridcol = ncat
        Else
            g_resgridcol = ncat + 1
        End If

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        If chkGood.Checked Then
            g_resgriddata(0, 1) = "判別値"
        Else
            For selci = 0 To ncat - 1
                g_resgriddata(0, selci + 1) = "群：" & cat(selci)
            Next

            g_resgriddata(0, ncat + 1) = "判別群"
        End If

        ' gsvndidx advances only on rows with g_varselect = 1, mapping grid rows to the
        ' consecutive records of gs_data and the distance arrays.
        gsvndidx = 0
        For ci = 0 To g_rownumber(g_currentpage) - 1
            ' Column 0 of the page supplies the row names.
            g_resgriddata(ci + 1, 0) = g_grid(g_currentpage, ci + 1, 0)
            If g_varselect(ci) = 1 Then
                If rdbDist1.Checked Then
                    If chkSquare.Checked Then
                        For selci = 0 To ncat - 1
                            g_resgriddata(ci + 1, selci + 1) = mahala(selci, gsvndidx)
                        Next selci
                    Else
                        For selci = 0 To ncat - 1
                            g_resgriddata(ci + 1, selci + 1) = mahala(selci, gsvndidx) ^ 0.5
                        Next selci
                    End If
                    ' The nearest group is chosen on squared values, which gives the same group as
                    ' the square roots. On ties the first group wins, because the test is strict.
                    minci = 0
                    mind = mahala(0, gsvndidx)
                    For selci = 0 To ncat - 1
                        If mind > mahala(selci, gsvndidx) Then
                            mind = mahala(selci, gsvndidx)
                            minci = selci
                        End If
                    Next selci
                Else
                    If chkSquare.Checked Then
                        For selci = 0 To ncat - 1
                            g_resgriddata(ci + 1, selci + 1) = sdist(selci, gsvndidx)
                        Next selci
                    Else
                        For selci = 0 To ncat - 1
                            g_resgriddata(ci + 1, selci + 1) = sdist(selci, gsvndidx) ^ 0.5
                        Next selci
                    End If
                    minci = 0
                    mind = sdist(0, gsvndidx)
                    For selci = 0 To ncat - 1
                        If mind > sdist(selci, gsvndidx) Then
                            mind = sdist(selci, gsvndidx)
                            minci = selci
                        End If
                    Next selci

                End If
                gsvndidx = gsvndidx + 1
                ' In single-group mode, no group column is allocated, so none is written.
                If Not (chkGood.Checked) Then
                    g_resgriddata(ci + 1, ncat + 1) = cat(minci)
                End If
            Else
                ' Rows without analysed data get blank cells, keeping the output aligned with the
                ' page.
                For selci = 0 To ncat - 1
                    g_resgriddata(ci + 1, selci + 1) = ""
                Next selci
                If Not (chkGood.Checked) Then
                    g_resgriddata(ci + 1, ncat + 1) = ""
                End If
            End If
        Next ci

        g_resgridautodecimal = False

        If rdbDist1.Checked Then
            If chkSquare.Checked Then
                g_resgridcaption = "マハラノビス平方距離"
            Else
                g_resgridcaption = "マハラノビス距離"
            End If
        Else
            If chkSquare.Checked Then
                g_resgridcaption = "標準化ユークリッド平方距離"
            Else
                g_resgridcaption = "標準化ユークリッド距離"
            End If
        End If

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        '----- 2010/4/22修正 ------------------------
        g_frmResultGrid.set_format(1, 1, g_resgridrow, ncat, "0.0000")
        '----- 2010/4/22修正 ------------------------

        Exit Sub

err_Renamed:
        ' Reports g_message. That is either the generic text set at the start or the more specific
        ' text from get_bdata.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
