' Runs quantification type II, a discriminant analysis over categorical items, on grouped data and
' writes the results into the shared result grid. Each button handler follows the same path. It
' builds grouped data through stat_makegdata, or through stat_makedata and set_01 for per-row
' output. It then recodes the items into 0/1 category columns with set_g01, or takes the category
' layout typed into txtCat with from_g01, and finally calls set_quant2. The form fields carry
' state between these calls: nitem and titem describe the category layout, and set_quant2 fills
' the weights, scores, group means and correlations that the handlers format. Option Compare Text
' makes string equality ignore case, so categories that differ only in case become one category.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmStm_Quant2
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Number of categorical items, not counting the group variable.
    ''' </summary>
    Private maxitem As Integer
    ''' <summary>
    ''' Category count of each item, indexed from 0 by item.
    ''' </summary>
    Private nitem() As Integer
    ''' <summary>
    ''' First 0/1 column of each item. set_g01 and from_g01 start it at 0, while set_01 starts it at
    ''' 1 because column 0 of its output keeps the group variable.
    ''' </summary>
    Private titem() As Integer
    ''' <summary>
    ''' Size of the largest group, used by set_g01 to size the three-dimensional data arrays.
    ''' </summary>
    Private maxrec As Integer
    ''' <summary>
    ''' Total number of records over all groups, summed at the start of set_quant2.
    ''' </summary>
    Private rownumber As Integer
    ''' <summary>
    ''' Variable names saved before gs_varname is replaced by "name:category" labels; from_g01 fills
    ''' it with "1", "2", … instead.
    ''' </summary>
    Private varname() As String
    ''' <summary>
    ''' Category weights from set_quant2, one per 0/1 column; the first category of every item keeps
    ''' weight 0.
    ''' </summary>
    Private aval1() As Double
    ''' <summary>
    ''' Weights shifted so that each item's mean weight, weighted by category proportions, is zero.
    ''' </summary>
    Private aval2() As Double
    ''' <summary>
    ''' Max minus min of aval2 within each item, indexed by item (only the first maxitem entries are
    ''' filled).
    ''' </summary>
    Private range() As Double
    ''' <summary>
    ''' Discriminant score of each record, indexed by group and by position within the group.
    ''' </summary>
    Private yval(,) As Double
    ''' <summary>
    ''' Mean score per group, indexed by group.
    ''' </summary>
    Private ygmean() As Double
    ''' <summary>
    ''' Mean score over all records; shown as the constant term of the standardized weights.
    ''' </summary>
    Private ytmean As Double
    ''' <summary>
    ''' Correlation matrix of size maxitem+1: index 0 is each record's group mean score, indices
    ''' 1..maxitem are the per-item partial scores.
    ''' </summary>
    Private correl(,) As Double
    ''' <summary>
    ''' Partial correlation of each index with index 0; entry 0 is always -1 and is never displayed.
    ''' </summary>
    Private pcorrel() As Double
    ''' <summary>
    ''' Category names per item, sorted alphabetically; the second bound 20 allows at most 21
    ''' categories per item.
    ''' </summary>
    Private catname(,) As String
    ''' <summary>
    ''' Per-row 0/1 matrix built by set_01, with the group value in column 0; read by cmdScore and
    ''' cmdTo01 for ungrouped data.
    ''' </summary>
    Private data01(,) As Object
    ''' <summary>
    ''' Cut point between the two groups; the midpoint of the group means unless txtDivide holds a
    ''' value.
    ''' </summary>
    Private divcat As Double
    ''' <summary>
    ''' Misclassification rate of each group, computed only when there are two groups.
    ''' </summary>
    Private esterr() As Double
    ''' <summary>
    ''' +1 when group 0's mean score is not above group 1's, else -1. Multiplying both sides of a
    ''' comparison by it lets one test assign groups whichever way the scores are oriented.
    ''' </summary>
    Private sgn As Integer
    '----------------------------------


    Public Sub New()
        MyBase.New()
        '
        ' この呼び出しは Windows フォーム デザイナで必要です。
        '
        InitializeComponent()
        ' Attaches the form to the MDI window and shows it at once, so constructing the form is
        ' enough to open it.
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' Recodes the ungrouped table gs_data (column 0 = group, columns 1.. = items) into the per-row
    ''' 0/1 matrix data01 and rewrites gs_varnumber, gs_recnumber and gs_varname to match. Returns 0
    ''' on success; returns 1 with g_message set on any failure, including runtime errors.
    ''' </summary>
    Public Function set_01() As Integer
        On Error GoTo L1
        '2==>maxitem----アイテム数
        maxitem = gs_varnumber - 1
        ReDim nitem(maxitem - 1)
        ReDim catname(maxitem - 1, 20)
        Dim i, j, k, flag As Integer
        Dim catname2() As String
        Dim indx() As Integer
        Dim allrec As Integer
        Dim data(,) As Object

        '4==>各データファイルのアイテムごとのカテゴリー数を求める
        For i = 1 To maxitem
            nitem(i - 1) = 0
            ' Row 0 seeds the category list, so nitem starts at 1; each later row adds its value
            ' only if no equal entry is already listed.
            catname(i - 1, 0) = gs_data(0, i)
            nitem(i - 1) = 1
            For j = 1 To gs_recnumber(i) - 1
                flag = 0
                For k = 0 To nitem(i - 1) - 1
                    If gs_data(j, i) = catname(i - 1, k) Then
                        flag = 1
                        Exit For
                    End If
                Next
                If flag = 0 Then
                    catname(i - 1, nitem(i - 1)) = gs_data(j, i)
                    nitem(i - 1) = nitem(i - 1) + 1
                End If
            Next
        Next
        '5==>全てのファイルに対し、アイテムごとのカテゴリーの数を足す
        ReDim titem(maxitem - 1)
        ' Output column 0 keeps the group variable, so the first item's columns start at 1.
        ' Example: items with 2 and 3 categories give titem = 1, 3 and, below, gs_varnumber = 3 +
        ' 3 = 6, with column 0 the group, columns 1–2 the first item and 3–5 the second.
        titem(0) = 1
        For i = 1 To maxitem - 1
            titem(i) = titem(i - 1) + nitem(i - 1)
        Next
        '6==>カテゴリー名をアルファベット順にセット
        For i = 1 To maxitem
            ReDim catname2(nitem(i - 1))
            ReDim indx(nitem(i - 1))
            For j = 0 To nitem(i - 1) - 1
                catname2(j) = catname(i - 1, j)
            Next
            ' Sorting puts each item's 0/1 columns in alphabetical order of category; a return of
            ' 1 is treated as failure.
            flag = str_bubble_sort(nitem(i - 1), catname2, indx, 0)
            If flag = 1 Then GoTo L1
            For j = 0 To nitem(i - 1) - 1
                catname(i - 1, j) = catname2(j)
            Next
        Next
        ' Every column must have as many records as column 0, because each output row combines one
        ' record from every column.
        allrec = gs_recnumber(0)
        For j = 0 To gs_varnumber - 1
            If gs_recnumber(j) <> allrec Then GoTo L1
        Next
        ReDim varname(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            varname(j) = gs_varname(j)
        Next
        ' From here on, the shared column count, record counts and names describe the 0/1 layout,
        ' not the original variables; varname keeps the old names.
        gs_varnumber = titem(maxitem - 1) + nitem(maxitem - 1)
        ReDim gs_recnumber(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            gs_recnumber(j) = allrec
        Next
        ReDim gs_varname(gs_varnumber - 1)
        gs_varname(0) = varname(0)
        For i = 1 To maxitem
            For j = 0 To nitem(i - 1) - 1
                ' Each 0/1 column is labelled "item name:category", for example "size:large".
                gs_varname(titem(i - 1) + j) = varname(i) & ":" & catname(i - 1, j)
            Next
        Next
        ReDim data(allrec - 1, gs_varnumber - 1)
        For j = 0 To allrec - 1
            data(j, 0) = gs_data(j, 0)
        Next
        '----アイテムごとに数量化を行う
        For i = 1 To maxitem
            For j = 0 To allrec - 1
                For k = 0 To nitem(i - 1) - 1
                    If catname(i - 1, k) = gs_data(j, i) Then
                        ' Within one item, each row gets 1 in the column of its category and 0 in
                        ' the others.
                        data(j, titem(i - 1) + k) = 1
                    Else
                        data(j, titem(i - 1) + k) = 0
                    End If
                Next
            Next
        Next
        ' Copied into the form field so cmdScore and cmdTo01 can read the matrix after this
        ' function returns.
        ReDim data01(allrec - 1, gs_varnumber - 1)
        For j = 0 To allrec - 1
            For k = 0 To gs_varnumber - 1
                data01(j, k) = data(j, k)
            Next k
        Next j
        set_01 = 0
        Exit Function
L1:
        g_message = "0/1型データへの変換に問題があります。(set_01)"
        set_01 = 1
    End Function
    ''' <summary>
    ''' Fits the category weights from gs_data3 (group, record, 0/1 column), using the nitem and
    ''' titem layout from set_g01 or from_g01 with titem starting at 0. It then derives scores,
    ''' group means, the two-group cut point and error rates, per-item ranges and the correlations.
    ''' Returns 0 on success, 1 with g_message set on failure.
    ''' </summary>
    Private Function set_quant2() As Integer
        On Error GoTo L1
        Dim i, j, i2, k, j2 As Integer
        Dim count, sumval As Double
        Dim gmean(,) As Double
        Dim tsum2() As Double
        Dim rvar As Integer
        Dim cdata(,) As Double
        Dim basedata1(,) As Double
        Dim basedata2(,) As Double
        Dim bdata0(,), bdata1(,), bdata2(,) As Double
        Dim base(,), base2(,) As Double
        Dim xgen(,), pvariance(,), work(,) As Double
        Dim eigval() As Double
        Dim eigvec(,) As Double
        Dim pvector() As Double
        Dim maxval, minval As Double
        Dim tot, tot1 As Double
        Dim yval2(,,) As Double
        Dim yval2m() As Double
        Dim correlx(,) As Double
        Dim P_Inv(,) As Double
        Dim j1, k2 As Integer

        rownumber = 0
        For i2 = 0 To gs_category - 1
            rownumber = rownumber + gs_recnumber(i2)
        Next
        ReDim gmean(gs_category - 1, gs_varnumber - 1)
        ReDim tsum2(gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            sumval = 0
            For i2 = 0 To gs_category - 1
                count = 0
                For i = 0 To gs_recnumber(i2) - 1
                    count = count + gs_data3(i2, i, j)
                    sumval = sumval + gs_data3(i2, i, j)
                Next
                ' gmean is the mean of each column within a group and tsum2 its mean over all
                ' records; for 0/1 columns these are category proportions.
                gmean(i2, j) = count / (gs_recnumber(i2))
            Next
            tsum2(j) = sumval / rownumber
        Next
        ' Three parallel matrices: raw values, each row replaced by its group mean, and each row
        ' replaced by the overall mean. Differences from the last one give total and between-group
        ' deviations.
        ReDim cdata(rownumber - 1, gs_varnumber - 1)
        ReDim basedata1(rownumber - 1, gs_varnumber - 1)
        ReDim basedata2(rownumber - 1, gs_varnumber - 1)
        For j = 0 To gs_varnumber - 1
            k = 0
            For i2 = 0 To gs_category - 1
                For i = 0 To gs_recnumber(i2) - 1
                    cdata(k, j) = gs_data3(i2, i, j)
                    '群別の平均値で埋める
                    basedata1(k, j) = gmean(i2, j)
                    '変数全体の平均値で埋める
                    basedata2(k, j) = tsum2(j)
                    k = k + 1
                Next i
            Next i2
        Next j
        ' One column per item is dropped. When each item's 0/1 columns sum to 1 in every row, as
        ' set_g01 produces, keeping them all would make base singular. Example: items with 2 and 3
        ' categories give gs_varnumber 5 and rvar 3.
        rvar = gs_varnumber - maxitem
        ReDim bdata0(rownumber - 1, rvar - 1)
        ReDim bdata1(rownumber - 1, rvar - 1)
        ReDim bdata2(rownumber - 1, rvar - 1)
        '各アイテムの先頭カテゴリーを除く
        For i = 0 To rownumber - 1
            i2 = 0
            k = 0
            For j = 0 To maxitem - 1
                For j2 = 0 To nitem(j) - 1
                    If j2 <> 0 Then
                        bdata0(i, i2) = cdata(i, k)
                        bdata1(i, i2) = basedata1(i, k)
                        bdata2(i, i2) = basedata2(i, k)
                    End If
                    If j2 <> 0 Then
                        i2 = i2 + 1
                    End If
                    k = k + 1
                Next j2
            Next j
        Next i

        ' base is the total scatter matrix of the kept columns and base2 the between-group
        ' scatter, both summed over all records.
        ReDim base(rvar - 1, rvar - 1)
        ReDim base2(rvar - 1, rvar - 1)
        For i = 0 To rvar - 1
            For j = 0 To rvar - 1
                base(i, j) = 0
                base2(i, j) = 0
                For k = 0 To rownumber - 1
                    base(i, j) = base(i, j) + (bdata0(k, i) - bdata2(k, i)) * (bdata0(k, j) - bdata2(k, j))
                    base2(i, j) = base2(i, j) + (bdata1(k, i) - bdata2(k, i)) * (bdata1(k, j) - bdata2(k, j))
                Next k
            Next j
        Next i

        ReDim xgen(rvar - 1, rvar - 1)
        ReDim pvariance(rvar - 1, rvar - 1)
        ReDim work(rvar - 1, rvar - 1)
        ' A return of 0 from mat_tri skips the Else block and falls through to L1, so it is
        ' treated as failure just as a 0 from mat_inv or igen_vector2 is.
        i = mat_tri(base, rvar, xgen)
        If i = 0 Then
        Else
            i = mat_inv(xgen, rvar, pvariance)
            If i = 0 Then GoTo L1
            ' work = pvariance · base2 · pvarianceᵀ, built entry by entry from the triple product.
            For i = 0 To rvar - 1
                For j = 0 To rvar - 1
                    work(i, j) = 0
                    For k = 0 To rvar - 1
                        For j2 = 0 To rvar - 1
                            work(i, j) = work(i, j) + pvariance(i, k) * base2(k, j2) * pvariance(j, j2)
                        Next j2
                    Next k
                Next j
            Next i
            ReDim eigval(rvar - 1)
            ReDim eigvec(rvar - 1, rvar - 1)

            ' Only column 0 of eigvec is used afterwards.
            i = igen_vector2(work, rvar, eigval, eigvec)
            If i = 0 Then GoTo L1

            ReDim pvector(rvar - 1)
            ' pvector = pvarianceᵀ times that eigenvector, giving one weight per kept column.
            For i = 0 To rvar - 1
                pvector(i) = 0
                For j = 0 To rvar - 1
                    pvector(i) = pvector(i) + pvariance(j, i) * eigvec(j, 0)
                Next
            Next
            ReDim aval1(gs_varnumber - 1)
            For i = 0 To gs_varnumber - 1
                aval1(i) = 0
            Next
            ' Spreads pvector back over the full layout: j visits every column, k only non-first
            ' categories, so first categories keep weight 0. Example with nitem 2 and 3:
            ' pvector(0), (1), (2) land in columns 1, 3 and 4.
            j = 0
            k = 0
            For i = 0 To maxitem - 1 'アイテム数にまわす
                For j2 = 0 To nitem(i) - 1 'カテゴリー数にまわす
                    If j2 <> 0 Then
                        aval1(j) = pvector(k)
                        k = k + 1
                    End If
                    j = j + 1
                Next
            Next
            ' Subtracts the item's proportion-weighted mean weight. Example: weights 0 and 0.8
            ' with proportions 0.25 and 0.75 have mean 0.6, giving -0.6 and 0.2.
            ReDim aval2(gs_varnumber - 1)
            j = 0
            For i = 0 To maxitem - 1 'アイテム数にまわす
                For j2 = 0 To nitem(i) - 1 'カテゴリー数にまわす
                    aval2(j) = aval1(j)
                    For k = 0 To nitem(i) - 1
                        aval2(j) = aval2(j) - aval1(titem(i) + k) * tsum2(titem(i) + k)
                    Next
                    j = j + 1
                Next
            Next

            'カテゴリー範囲計算
            ReDim range(gs_varnumber - 1)
            ' Example: aval2 values -0.6 and 0.2 give a range of 0.8 for that item.
            For i = 0 To maxitem - 1
                maxval = aval2(titem(i))
                minval = aval2(titem(i))
                For j = 0 To nitem(i) - 1
                    If maxval < aval2(titem(i) + j) Then
                        maxval = aval2(titem(i) + j)
                    End If
                    If minval > aval2(titem(i) + j) Then
                        minval = aval2(titem(i) + j)
                    End If
                Next
                range(i) = maxval - minval
            Next i

            ' Each group row is sized for all records, but only its first gs_recnumber entries are
            ' used.
            ReDim yval(gs_category - 1, rownumber - 1)
            ReDim ygmean(gs_category - 1) '各群の平均
            tot = 0
            For i2 = 0 To gs_category - 1
                tot1 = 0
                For i = 0 To gs_recnumber(i2) - 1
                    yval(i2, i) = 0
                    For k = 0 To gs_varnumber - 1
                        ' Scores use the unshifted weights aval1.
                        yval(i2, i) = yval(i2, i) + aval1(k) * gs_data3(i2, i, k)
                    Next
                    tot1 = tot1 + yval(i2, i)
                Next
                ygmean(i2) = tot1 / gs_recnumber(i2)
                tot = tot + tot1
            Next

            ' Needs at least two groups; with one, reading ygmean(1) raises an error and the
            ' function returns 1.
            If ygmean(0) <= ygmean(1) Then
                sgn = 1
            Else
                sgn = -1
            End If
            ytmean = tot / rownumber 'サンプル全体の平均

            '誤判別の計算
            ReDim esterr(gs_category - 1)
            '２群用判別
            If gs_category = 2 Then
                If txtDivide.Text = "" Then
                    ' With txtDivide empty the cut point is the midpoint of the two group means;
                    ' otherwise Val reads the typed number, and text that is not a number gives 0.
                    divcat = (ygmean(0) + ygmean(1)) / 2
                Else
                    divcat = Val(txtDivide.Text)
                End If
                ' Example: means 1.0 and 3.0 give sgn 1 and cut point 2.0. A group 0 record
                ' scoring 2.5 counts as an error, and so does a group 1 record scoring exactly
                ' 2.0. Dividing by the group size turns counts into rates.
                For i2 = 0 To gs_category - 1
                    esterr(i2) = 0
                    For i = 0 To gs_recnumber(i2) - 1
                        If i2 = 0 Then
                            If yval(i2, i) * sgn > divcat * sgn Then
                                esterr(i2) = esterr(i2) + 1
                            End If
                        Else
                            If yval(i2, i) * sgn <= divcat * sgn Then
                                esterr(i2) = esterr(i2) + 1
                            End If
                        End If
                    Next
                    esterr(i2) = esterr(i2) / gs_recnumber(i2)
                Next
            End If

            'アイテム毎の得点
            ReDim yval2(gs_category - 1, rownumber - 1, maxitem - 1)
            ReDim yval2m(maxitem - 1)
            ReDim correlx(maxitem, maxitem)
            ReDim correl(maxitem, maxitem)
            ReDim pcorrel(maxitem)
            ' yval2 holds each item's share of the score: that item's weights times its 0/1
            ' values. Summed over items this equals yval.
            For i2 = 0 To gs_category - 1
                For i = 0 To gs_recnumber(i2) - 1
                    For k = 0 To maxitem - 1
                        tot = 0
                        For k2 = 0 To nitem(k) - 1
                            tot = tot + aval1(titem(k) + k2) * gs_data3(i2, i, titem(k) + k2)
                        Next k2
                        yval2(i2, i, k) = tot
                    Next k
                Next i
            Next i2

            'アイテム毎の得点の平均....yval2m(), 共分散....correlx(, )
            For k = 0 To maxitem - 1
                tot = 0
                For i2 = 0 To gs_category - 1
                    For i = 0 To gs_recnumber(i2) - 1
                        tot = tot + yval2(i2, i, k)
                    Next
                Next
                yval2m(k) = tot / rownumber
            Next
            For j1 = 0 To maxitem - 1
                For j2 = 0 To maxitem - 1
                    tot = 0
                    For i2 = 0 To gs_category - 1
                        For i = 0 To gs_recnumber(i2) - 1
                            tot = tot + (yval2(i2, i, j1) - yval2m(j1)) * (yval2(i2, i, j2) - yval2m(j2))
                        Next i
                    Next i2
                    ' Item covariances are stored one index up, leaving row and column 0 for the
                    ' criterion.
                    correlx(j1 + 1, j2 + 1) = tot / rownumber
                Next j2
            Next j1
            ' The criterion is each record's group mean score, so its covariance with an item
            ' score uses ygmean of the record's group.
            For j1 = 0 To maxitem - 1
                tot = 0
                For i2 = 0 To gs_category - 1
                    For i = 0 To gs_recnumber(i2) - 1
                        tot = tot + (yval2(i2, i, j1) - yval2m(j1)) * (ygmean(i2) - ytmean)
                    Next i
                Next i2
                correlx(j1 + 1, 0) = tot / rownumber
                correlx(0, j1 + 1) = tot / rownumber
            Next j1
            ' Variance of the group mean score, weighted by group size.
            tot = 0
            For i2 = 0 To gs_category - 1
                tot = tot + gs_recnumber(i2) * (ygmean(i2) - ytmean) ^ 2
            Next
            correlx(0, 0) = tot / rownumber
            '相関行列
            For j = 0 To maxitem
                For k = 0 To maxitem
                    ' Covariance divided by the square root of both variances; a zero variance
                    ' gives NaN or infinity in Double arithmetic rather than an error.
                    correl(j, k) = correlx(j, k) / ((correlx(j, j) * correlx(k, k)) ^ 0.5)
                Next k
            Next j

            ReDim P_Inv(maxitem, maxitem)
            ' Inverts the (maxitem+1)-square correlation matrix; a return of 0 is failure.
            i = mat_inv(correl, maxitem + 1, P_Inv)

            If i = 0 Then GoTo L1
            ' Partial correlation of index j with index 0, holding the others fixed, from the
            ' inverse: -P(j,0) / √(P(j,j)·P(0,0)). For j = 0 this is always -1.
            For j = 0 To maxitem
                '偏相関係数
                pcorrel(j) = (-1 * P_Inv(j, 0)) / (((P_Inv(j, j) * P_Inv(0, 0)) ^ 0.5))
            Next
            set_quant2 = 0
            Exit Function
        End If
L1:
        g_message = "数量化Ⅱ類の計算過程に問題があります。(set_quant2)"
        set_quant2 = 1
    End Function
    ''' <summary>
    ''' Takes the category layout from txtCat when gs_data3 already holds 0/1 columns. Example
    ''' "2,3,4": maxitem 3, nitem 2, 3, 4, titem 0, 2, 5, gs_varnumber 9. It leaves gs_data3 and
    ''' gs_varname untouched and names the items "1", "2", "3". More than 21 counts overflow cat and
    ''' return 1.
    ''' </summary>
    Private Function from_g01() As Integer
        On Error GoTo L0
        Dim i As Integer
        Dim temp As String
        Dim p1, cnt1 As Integer
        Dim cat(20) As Integer

        If txtCat.Text = "" Then
            g_message = "アイテム毎のカテゴリ数を入力して下さい。(from_g01)"
            from_g01 = 1
            Exit Function
        End If
        '分離
        temp = DelSpace(txtCat.Text)
        cnt1 = 0
        ' Splits at each comma; Val turns a piece that is not a number into 0.
        p1 = InStr(1, temp, ",", vbTextCompare)
        Do While p1 > 0
            cat(cnt1) = Val(SLeft(temp, p1 - 1))
            temp = SRight(temp, Len(temp) - p1)
            cnt1 = cnt1 + 1
            p1 = InStr(1, temp, ",", vbTextCompare)
        Loop
        cat(cnt1) = Val(temp)
        cnt1 = cnt1 + 1
        maxitem = cnt1 'アイテム数は maxitem

        ReDim nitem(maxitem - 1)
        ReDim titem(maxitem - 1)
        nitem(0) = cat(0)
        titem(0) = 0
        For i = 1 To maxitem - 1
            nitem(i) = cat(i)
            titem(i) = titem(i - 1) + nitem(i - 1)
        Next i
        gs_varnumber = titem(maxitem - 1) + nitem(maxitem - 1)
        ReDim varname(maxitem - 1)
        For i = 0 To maxitem - 1
            varname(i) = CStr(i + 1)
        Next i
        from_g01 = 0
        Exit Function
L0:
        g_message = "0/1型データの形式にエラーです。(from_g01)"
        from_g01 = 1
    End Function

    ''' <summary>
    ''' Runs the full analysis and shows the correlation table. Row and column 1 are the criterion
    ''' (index 0), items occupy 2..maxitem+1, row maxitem+3 holds the weight ranges and row
    ''' maxitem+4 the partial correlations from index 1 up.
    ''' </summary>
    Private Sub cmdCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCorrel.Click
        Dim i, flag As Integer
        Dim j As Object
        On Error GoTo L1

        g_message = "処理できません。"
        ' At least two selected variables are needed.
        If gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If
        ' Ungrouped data is split by stat_makegdata(0). For grouped data the group count is read
        ' from txtGroup first; Val gives 0 for an empty box.
        If optData1.Checked = True Then
            flag = stat_makegdata(0)
        ElseIf optData2.Checked = True Then
            gs_category = Val(txtGroup.Text) '群数の決定
            flag = stat_makegdata(1)
        End If
        If flag = 1 Then GoTo L1
        '0/1型データへ変換 ....set_g01() from_g01()
        If optDType1.Checked = True Then
            flag = set_g01()
        ElseIf optDType2.Checked = True Then
            flag = from_g01()
        End If
        If flag = 1 Then GoTo L1
        '数量化を行う
        flag = set_quant2()
        If flag = 1 Then GoTo L1
        ' These values are used as upper bounds in ReDim, so the grid has rows 0..maxitem+4 and
        ' columns 0..maxitem+1.
        g_resgridrow = maxitem + 4 : g_resgridcol = maxitem + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "相関行列"
        g_resgriddata(0, 1) = "サンプル"
        g_resgriddata(1, 0) = "サンプル"
        For i = 0 To maxitem - 1
            g_resgriddata(0, i + 2) = varname(i)
            g_resgriddata(i + 2, 0) = varname(i)
        Next
        For i = 0 To maxitem
            For j = 0 To maxitem
                g_resgriddata(i + 1, j + 1) = Format(correl(i, j), "0.0000")
            Next
        Next
        g_resgriddata(maxitem + 3, 0) = "ウェイト範囲"
        For i = 0 To maxitem - 1
            g_resgriddata(maxitem + 3, i + 2) = Format(range(i), "0.0000")
        Next
        g_resgriddata(maxitem + 4, 0) = "偏相関係数"
        g_resgriddata(maxitem + 4, 1) = ""
        For i = 1 To maxitem
            g_resgriddata(maxitem + 4, i + 1) = Format(pcorrel(i), "0.0000")
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "相関・偏相関"
        ' Any previous result window is disposed, and the new one is created only after
        ' g_resgriddata and the caption are filled.
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Runs the analysis and shows the weights. Row 0 holds column names, row 1 the weights aval1
    ''' and row 2 the shifted weights aval2. The last column is the constant term: 0 for raw weights
    ''' and ytmean for shifted ones. With two groups, rows 3–5 add the cut point and the
    ''' misclassification rates.
    ''' </summary>
    Private Sub cmdQuant2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuant2.Click
        Dim flag As Integer

        On Error GoTo L1

        g_message = "処理できません。"

        If optData1.Checked = True Then
            flag = stat_makegdata(0)
        ElseIf optData2.Checked = True Then
            gs_category = Val(txtGroup.Text) '群数の決定
            flag = stat_makegdata(1)
        End If
        If flag = 1 Then GoTo L1
        '0/1型データへ変換 ....set_g01() from_g01()
        If optDType1.Checked = True Then
            flag = set_g01()
        ElseIf optDType2.Checked = True Then
            flag = from_g01()
        End If
        If flag = 1 Then GoTo L1

        flag = set_quant2()
        If flag = 1 Then GoTo L1
        '-------------------------------------------
        '結果の設定
        If gs_category = 2 Then
            ' Two groups need rows 3–5 for the cut point and error rates; otherwise rows 0–2
            ' suffice.
            g_resgridrow = 5
        Else
            g_resgridrow = 2
        End If
        g_resgridcol = gs_varnumber + 1

        Dim i, j As Integer
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(1, 0) = "カテゴリウェイト" : g_resgriddata(2, 0) = "基準化ウェイト"
        For j = 0 To gs_varnumber - 1
            g_resgriddata(0, j + 1) = gs_varname(j)
            g_resgriddata(1, j + 1) = Format(aval1(j), "0.0000")
            g_resgriddata(2, j + 1) = Format(aval2(j), "0.0000")
        Next j

        g_resgriddata(0, gs_varnumber + 1) = "定数項"
        g_resgriddata(1, gs_varnumber + 1) = "0.0000"
        g_resgriddata(2, gs_varnumber + 1) = Format(ytmean, "0.0000")

        If gs_category = 2 Then
            g_resgriddata(3, 0) = "判別の分点"
            g_resgriddata(5, 0) = "誤判別確率"
            g_resgriddata(3, 1) = Format(divcat, "0.0000")
            For i = 0 To gs_category - 1
                g_resgriddata(4, i + 1) = gs_catname1(i) & "群を他群と"
                g_resgriddata(5, i + 1) = Format(esterr(i), "0.0000")
            Next
        End If
        g_resgridautodecimal = False
        g_resgridcaption = "カテゴリウェイト"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Shows each record's discriminant score, its group and, for two groups, the predicted group.
    ''' Ungrouped data scores every row of the current page from data01; grouped data uses yval.
    ''' </summary>
    Private Sub cmdScore_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdScore.Click
        Dim i, j, k, flag As Integer
        Dim duty As Integer
        Dim prout() As Double
        Dim j0 As Integer

        '別ウィンドウに得点を出す
        On Error GoTo L1

        g_message = "処理できません。"
        If gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ' For ungrouped data, set_01 runs before stat_makegdata so data01 holds the per-row 0/1
        ' matrix. The later set_g01 or from_g01 call then rebuilds nitem and titem for set_quant2.
        If optData1.Checked = True Then
            'グラフデータの数に応じて変数選択をチェック
            flag = stat_makedata(4)
            If flag = 1 Then GoTo L1
            flag = set_01()
            If flag = 1 Then GoTo L1
            flag = stat_makegdata(0)
            If flag = 1 Then GoTo L1
        ElseIf optData2.Checked = True Then
            gs_category = Val(txtGroup.Text) '群数の決定
            flag = stat_makegdata(1)
            If flag = 1 Then GoTo L1
        End If
        '0/1型データへ変換 ....set_g01() from_g01()
        If optDType1.Checked = True Then
            flag = set_g01()
            If flag = 1 Then GoTo L1
        ElseIf optDType2.Checked = True Then
            flag = from_g01()
            If flag = 1 Then GoTo L1
        End If
        If flag = 1 Then GoTo L1
        '数量化を行う
        flag = set_quant2()
        If flag = 1 Then GoTo L1
        '----------------------------------
        '別Windowsでデータを表示
        If optData1.Checked = True Then
            ' data01 holds only the selected rows, so j0 advances only on those. Column j+1 skips
            ' the group column, matching data01's columns to aval1(j).
            duty = g_rownumber(g_currentpage)
            ReDim prout(duty - 1)
            j0 = 0
            For i = 0 To duty - 1
                If g_varselect(i) = 1 Then
                    prout(i) = 0
                    For j = 0 To gs_varnumber - 1
                        prout(i) = prout(i) + aval1(j) * Val(data01(j0, j + 1))
                    Next
                    j0 = j0 + 1
                Else
                    ' This sentinel marks unselected rows so they get no score or prediction
                    ' below.
                    prout(i) = -9.99999999E+99
                End If
            Next
        Else
            ' The grouped path sizes prout but fills no scores; its scores come from yval.
            MsgBox("欠損値を除去したデータで表示します。")
            '欠測値を除去した場合
            duty = 0
            For k = 0 To gs_category - 1
                duty = duty + gs_recnumber(k)
            Next
            ReDim prout(duty - 1)
        End If
        ' Rows are: duty records, one heading row, one row per group mean and, for two groups, the
        ' cut point. Example: duty 10 with 2 groups gives means in rows 12–13 and the cut point in
        ' row 14.
        If gs_category = 2 Then
            g_resgridrow = duty + gs_category + 2
        Else
            g_resgridrow = duty + gs_category + 1
        End If

        If gs_category = 2 Then
            g_resgridcol = 3
        Else
            g_resgridcol = 2
        End If
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To g_resgridrow
            For j = 0 To g_resgridcol
                g_resgriddata(i, j) = ""
            Next
        Next
        g_resgriddata(0, 1) = "所属群"
        g_resgriddata(0, 2) = "判別得点"
        If gs_category = 2 Then g_resgriddata(0, 3) = "予測群"

        If optData1.Checked = True Then
            For i = 0 To duty - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                If g_varselect(i) = 1 Then
                    g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
                    If prout(i) <> -9.99999999E+99 Then
                        g_resgriddata(i + 1, 2) = Format(prout(i), "0.0000")
                        If gs_category = 2 Then
                            ' A score at or below the cut point, after orientation by sgn,
                            ' predicts group 0; anything above predicts group 1.
                            If prout(i) * sgn <= divcat * sgn Then
                                g_resgriddata(i + 1, 3) = gs_catname1(0)
                            Else
                                g_resgriddata(i + 1, 3) = gs_catname1(1)
                            End If
                        End If
                    End If
                End If
            Next
        Else
            k = 0
            For i = 0 To gs_category - 1
                '-----------------
                For j = 0 To gs_recnumber(i) - 1
                    g_resgriddata(k + 1, 0) = gs_recname2(i, j)
                    g_resgriddata(k + 1, 1) = gs_catname1(i)
                    g_resgriddata(k + 1, 2) = Format(yval(i, j), "0.0000")
                    ' On the grouped path the predicted group is shown only when a cut point was
                    ' typed into txtDivide.
                    If gs_category = 2 And txtDivide.Text <> "" Then
                        If yval(i, j) * sgn <= divcat * sgn Then
                            g_resgriddata(k + 1, 3) = gs_catname1(0)
                        Else
                            g_resgriddata(k + 1, 3) = gs_catname1(1)
                        End If
                    End If
                    k = k + 1
                Next
            Next
        End If
        g_resgriddata(duty + 1, 0) = "群別得点平均"
        For i = 0 To gs_category - 1

            g_resgriddata(duty + i + 2, 1) = gs_catname1(i)
            g_resgriddata(duty + i + 2, 2) = Format(ygmean(i), "0.0000")
        Next
        If gs_category = 2 Then
            g_resgriddata(duty + 4, 0) = "判別の分点"
            g_resgriddata(duty + 4, 2) = Format(divcat, "0.0000")
        End If
        g_resgridautodecimal = False
        g_resgridcaption = "判別得点"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        ' Opens the settings form.
        g_frmSt_Set = New frmSt_Set
    End Sub
    ''' <summary>
    ''' Shows the 0/1-coded data: per-row data01 for ungrouped data, or gs_data3 after set_g01 for
    ''' grouped data, with record names in column 0.
    ''' </summary>
    Private Sub cmdTo01_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTo01.Click
        Dim i, j, flag, rec, eunum, j0 As Integer
        On Error GoTo L1
        g_message = "処理できません。"
        If gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        If optData1.Checked = True Then
            If optDType1.Checked = True Then
                'グラフデータの数に応じて変数選択をチェック
                flag = stat_makedata(4)
                If flag = 1 Then GoTo L1
                flag = set_01()
                If flag = 1 Then GoTo L1
            End If
        Else
            '群別の場合は、まず変数選択の後分割しないと機能しない
            If optDType1.Checked = True Then
                gs_category = Val(txtGroup.Text) '群数の決定
                flag = stat_makegdata(1)
                If flag = 1 Then GoTo L1
                flag = set_g01()
                If flag = 1 Then GoTo L1
                ' Adds one column for the group name, so dummy columns are written at grid columns
                ' 2..gs_varnumber.
                gs_varnumber = gs_varnumber + 1
            End If
        End If
        If optData1.Checked = True Then
            rec = g_rownumber(g_currentpage)
        Else
            rec = 0
            For i = 0 To gs_category - 1
                rec = rec + gs_recnumber(i)
            Next
        End If
        g_resgridrow = rec : g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        '一列目の設定
        If optData1.Checked = True Then
            g_resgriddata(0, 1) = g_grid(g_currentpage, 0, gs_vardata(0))
            For j = 0 To gs_varnumber - 1
                g_resgriddata(0, j + 1) = gs_varname(j)
            Next
        Else
            '２列目の設定
            If optData2.Checked = True Then
                g_resgriddata(0, 1) = "群"
                For i = 0 To gs_varnumber - 2
                    g_resgriddata(0, i + 2) = gs_varname(i)
                Next
            End If
        End If
        If optData1.Checked = True Then
            eunum = 0
            For i = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                ' Unselected rows get blank cells; eunum counts only selected rows because data01
                ' holds only those.
                If g_varselect(i) = 1 Then
                    For j = 0 To gs_varnumber - 1
                        g_resgriddata(i + 1, j + 1) = data01(eunum, j)
                    Next
                    eunum = eunum + 1
                Else
                    For j = 0 To gs_varnumber - 1
                        g_resgriddata(i + 1, j + 1) = ""
                    Next
                End If
            Next
        Else
            eunum = 0
            For i = 0 To gs_category - 1
                '-----------------
                For j = 0 To gs_recnumber(i) - 1
                    g_resgriddata(eunum + 1, 0) = gs_recname2(i, j)
                    g_resgriddata(eunum + 1, 1) = gs_catname1(i)
                    For j0 = 0 To gs_varnumber - 2
                        g_resgriddata(eunum + 1, j0 + 2) = gs_data3(i, j, j0)
                    Next
                    eunum = eunum + 1
                Next
            Next
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "データ基本型"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Recodes gs_data3 in place into 0/1 columns per group and record, and rewrites gs_varnumber
    ''' and gs_varname. Groups are the first index of gs_data3, so every column is an item and
    ''' maxitem = gs_varnumber. Returns 0 on success, 1 with g_message set on failure.
    ''' </summary>
    Private Function set_g01() As Integer
        On Error GoTo L1
        Dim i, j, k, l, flag As Integer
        Dim catname(,) As Object
        Dim data3(,,) As Object
        Dim catname2() As String
        Dim indx() As Integer

        maxitem = gs_varnumber
        ReDim nitem(maxitem - 1)
        ReDim catname(maxitem - 1, 20)
        ' Categories are gathered across all groups, so every group shares one column layout; an
        ' item with more than 21 distinct values overflows catname and returns 1.
        For i = 0 To maxitem - 1
            nitem(i) = 0
            For j = 0 To gs_category - 1
                For k = 0 To gs_recnumber(j) - 1
                    flag = 0
                    For l = 0 To nitem(i) - 1
                        If gs_data3(j, k, i) = catname(i, l) Then
                            flag = 1 : Exit For
                        End If
                    Next
                    If flag = 0 Then
                        catname(i, nitem(i)) = gs_data3(j, k, i)
                        nitem(i) = nitem(i) + 1
                    End If
                Next
            Next
        Next

        ReDim titem(maxitem - 1)
        ' No group column here, so the first item's columns start at 0.
        titem(0) = 0
        For i = 1 To maxitem - 1
            titem(i) = titem(i - 1) + nitem(i - 1)
        Next
        For i = 0 To maxitem - 1
            ReDim catname2(nitem(i) - 1)
            ReDim indx(nitem(i) - 1)
            For j = 0 To nitem(i) - 1
                catname2(j) = catname(i, j)
            Next
            flag = str_bubble_sort(nitem(i), catname2, indx, 0)
            If flag = 1 Then GoTo L1
            For j = 0 To nitem(i) - 1
                catname(i, j) = catname2(j)
            Next
        Next
        ReDim varname(gs_varnumber - 1)
        For i = 0 To gs_varnumber - 1
            varname(i) = gs_varname(i)
        Next

        ' Total 0/1 columns: the last item's start plus its category count. Example: items with 2
        ' and 3 categories give 5.
        gs_varnumber = titem(maxitem - 1) + nitem(maxitem - 1)
        ReDim gs_varname(gs_varnumber - 1)
        For i = 0 To maxitem - 1
            For j = 0 To nitem(i) - 1
                gs_varname(titem(i) + j) = varname(i) & ":" & catname(i, j)
            Next
        Next

        ' Groups can differ in size; the largest sets the middle bound of the recoded arrays.
        maxrec = 0
        For i = 0 To gs_category - 1
            If maxrec < gs_recnumber(i) Then maxrec = gs_recnumber(i)
        Next

        ' The result is built in data3 first because gs_data3 is still being read; ReDim without
        ' Preserve then clears gs_data3, and the values are copied back.
        ReDim data3(gs_category - 1, maxrec - 1, gs_varnumber - 1)
        For j = 0 To gs_category - 1
            For i = 0 To maxitem - 1
                For k = 0 To gs_recnumber(j) - 1
                    For l = 0 To nitem(i) - 1
                        If catname(i, l) = gs_data3(j, k, i) Then
                            data3(j, k, titem(i) + l) = 1
                        Else
                            data3(j, k, titem(i) + l) = 0
                        End If
                    Next
                Next
            Next
        Next
        ReDim gs_data3(gs_category - 1, maxrec - 1, gs_varnumber - 1)
        For i = 0 To gs_category - 1
            For j = 0 To gs_recnumber(i) - 1
                For k = 0 To gs_varnumber - 1
                    gs_data3(i, j, k) = data3(i, j, k)
                Next k
            Next j
        Next i
        set_g01 = 0
        Exit Function
L1:
        g_message = "0/1型データへの変換ができません。(set_g01)"
        set_g01 = 1
    End Function
    Private Sub frmStm_Quant2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Places the form 25 pixels below the top and 25 pixels left of the right edge of the MDI
        ' window.
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

    End Sub
    ''' <summary>
    ''' Recoding mode enables the 0/1 view and disables the category-count entry; the other mode
    ''' does the reverse, since from_g01 reads txtCat.
    ''' </summary>
    Private Sub optDType1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDType1.CheckedChanged
        cmdTo01.Enabled = True
        lblCat1.Enabled = False
        lblCat2.Enabled = False
        txtCat.Enabled = False
    End Sub
    Private Sub optDType2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDType2.CheckedChanged
        cmdTo01.Enabled = False
        lblCat1.Enabled = True
        lblCat2.Enabled = True
        txtCat.Enabled = True
    End Sub
    Private Sub frmStm_Quant2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' Clicks on the form or its frame only move focus to the form.
        Me.Focus()
    End Sub
    Private Sub Frame1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame1.Click
        Me.Focus()
    End Sub
    Private Sub frmStm_Quant2_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the global reference to this form once it closes.
        g_frmStm_Quant2 = Nothing
    End Sub
End Class
