' Runs a discriminant analysis on categorical items. Each item's categories become 0/1 dummy
' columns, and the form fits one of three models: a two-group linear score (with item ranges,
' partial correlations and F tests), one linear function per group, or canonical axes from an
' eigen-decomposition. Every button repeats one pipeline: Stat.stat_makegdata prepares grouped
' rows in Stat.gs_data3, set_g01 or from_g01 fills maxitem, nitem, titem and catname, an analysis
' function fills the weight and score fields, and the handler copies them into g_resgriddata or
' g_resgraphdata before creating a result form. dmethod and org_varnumber keep the last run for
' cmdNewPredict.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmStm_Quant2_New

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Number of items, meaning the original categorical variables. set_01, set_g01 or from_g01
    ''' sets it, and chk_01 compares it with the column count of new data.
    ''' </summary>
    Dim maxitem As Integer
    ''' <summary>
    ''' Distinct category count of each item, indexed from 0 by item.
    ''' </summary>
    Dim nitem() As Integer
    ''' <summary>
    ''' Column of each item's first dummy, as a running sum of nitem. It starts at 1 in set_01,
    ''' where column 0 holds the group, and at 0 in set_g01 and from_g01. For example, nitem {3,2}
    ''' gives titem {0,3} and 5 dummy columns.
    ''' </summary>
    Dim titem() As Integer
    ''' <summary>
    ''' Size of the largest group, used by set_g01 as the record bound of the rebuilt Stat.gs_data3.
    ''' </summary>
    Dim maxrec As Integer
    ''' <summary>
    ''' Total records over all groups, recomputed at the start of each analysis function.
    ''' </summary>
    Dim rownumber As Integer
    ''' <summary>
    ''' Item names saved before Stat.gs_varname is overwritten with one "item:category" name per
    ''' dummy column.
    ''' </summary>
    Dim varname() As String
    ''' <summary>
    ''' Canonical weights from set_quant2, indexed (dummy column, function). The first category of
    ''' every item keeps weight 0.
    ''' </summary>
    Dim aval3(,) As Double
    ''' <summary>
    ''' aval3 shifted within each item by the cvec-weighted item mean, filled in set_quant2.
    ''' </summary>
    Dim aval4(,) As Double
    ''' <summary>
    ''' Constant of each canonical function. Adding it makes the unweighted average of the group
    ''' mean scores 0.
    ''' </summary>
    Dim aconst3() As Double
    ''' <summary>
    ''' Same constant as aconst3, taken from the item-centred aval4 scores.
    ''' </summary>
    Dim aconst4() As Double
    ''' <summary>
    ''' Two-group weights: group 0's function coefficients minus group 1's, with 0 for each item's
    ''' first category.
    ''' </summary>
    Dim bval1() As Double
    ''' <summary>
    ''' bval1 centred within each item, filled only when there are two groups.
    ''' </summary>
    Dim bval2() As Double
    ''' <summary>
    ''' Coefficients of each group's linear function, indexed (group, dummy column).
    ''' </summary>
    Dim bval3(,) As Double
    ''' <summary>
    ''' bval3 centred within each item, with bconst4 as the matching constant.
    ''' </summary>
    Dim bval4(,) As Double
    ''' <summary>
    ''' Shift added to bval1 scores so that the cut point between the two groups is 0.
    ''' </summary>
    Dim bconst1 As Double
    ''' <summary>
    ''' Same shift computed from the bval2 scores.
    ''' </summary>
    Dim bconst2 As Double
    ''' <summary>
    ''' Constant of each group's function, equal to -0.5 times mᵀ·p2·m for that group's reduced mean
    ''' vector m.
    ''' </summary>
    Dim bconst3() As Double
    ''' <summary>
    ''' bconst3 plus the within-item centring terms removed from bval4, so both forms give equal
    ''' scores on one-hot rows.
    ''' </summary>
    Dim bconst4() As Double
    ''' <summary>
    ''' Weight span (max minus min of bval2) of each item, shown as item importance.
    ''' </summary>
    Dim range() As Double
    ''' <summary>
    ''' In set_quant2_Maha2, the shifted two-group score per (group, record). In set_quant2_Maha3,
    ''' each record's value under its own group's function.
    ''' </summary>
    Dim yval(,) As Double
    ''' <summary>
    ''' Every group's function value for every record, indexed (function, running record number).
    ''' Records are numbered group by group.
    ''' </summary>
    Dim yval2(,) As Double
    Dim ygmean() As Double
    Dim ytmean As Double
    Dim yvalc(,,) As Double
    ''' <summary>
    ''' Group mean canonical scores, after the constant and any sign flip.
    ''' </summary>
    Dim ygmeanc(,) As Double
    Dim ytmeanc() As Double
    ''' <summary>
    ''' Correlation matrix whose index 0 is the total score and indices 1..maxitem are the item
    ''' sub-scores.
    ''' </summary>
    Dim correl(,) As Double
    ''' <summary>
    ''' Partial correlation of each item with the total score. Index 0 is not displayed.
    ''' </summary>
    Dim pcorrel() As Double
    ''' <summary>
    ''' Sorted distinct values of each item. The second bound of 20 allows at most 21 categories,
    ''' and one more raises an index error that the filling function turns into failure.
    ''' </summary>
    Dim catname(,) As String
    ''' <summary>
    ''' One row per selected sheet record: column 0 is the group value, followed by the dummy
    ''' columns, or the raw values when optDType2 is chosen.
    ''' </summary>
    Dim data01(,) As Object
    ''' <summary>
    ''' Misclassification rate of each group.
    ''' </summary>
    Dim esterr() As Double
    Dim fval() As Double
    ''' <summary>
    ''' Degrees of freedom of each item's F value: (item, 0) is the numerator and (item, 1) the
    ''' denominator.
    ''' </summary>
    Dim fdeg(,) As Integer
    ''' <summary>
    ''' Eigenvalues and eigenvectors from igen_vector2, which drive the canonical weights and the
    ''' contribution ratios.
    ''' </summary>
    Dim ival() As Double
    Dim ivec(,) As Double
    ''' <summary>
    ''' Number of canonical functions reported: gs_varnumber when that is below the group count,
    ''' otherwise groups minus 1.
    ''' </summary>
    Dim ndisc As Integer
    ''' <summary>
    ''' 0 after loading, 1 for the two-group score, 2 for per-group functions, 3 for canonical axes.
    ''' Handlers set it before the analysis runs, so it records the last attempt even when that
    ''' attempt fails.
    ''' </summary>
    Dim dmethod As Integer
    ''' <summary>
    ''' Share of records placed on the correct side of 0 in the two-group analysis.
    ''' </summary>
    Dim arate As Double
    ''' <summary>
    ''' Dummy column count of the last fitted model, used as the width of newdata when scoring new
    ''' rows.
    ''' </summary>
    Dim org_varnumber As Integer

    ''' <summary>
    ''' Status of each new record from chk_01: 1 to score, 0 for a blank value (shown empty), -1 for
    ''' a value outside the trained categories.
    ''' </summary>
    Dim use() As Integer
    Dim newnvar As Integer
    ''' <summary>
    ''' New records coded as 0/1 in the trained column layout.
    ''' </summary>
    Dim newdata(,) As Integer

    ''' <summary>
    ''' Sets the MDI parent and shows itself, so creating the form with New is enough to display it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Builds data01 from Stat.gs_data, whose column 0 is the group and columns 1..maxitem are
    ''' items. It collects and sorts each item's categories, requires every column to have the same
    ''' record count, and with optDType1 replaces the Stat variable list with one dummy column per
    ''' category. It returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Public Function set_01() As Integer

        On Error GoTo L1

        Dim k, j, i, stat1, nrec As Integer
        Dim s1() As String
        Dim e() As Integer

        ' Column 0 is the group, so it is not counted as an item.
        maxitem = Stat.gs_varnumber - 1
        ReDim nitem(maxitem - 1)
        ReDim catname(maxitem - 1, 20)

        For j = 1 To maxitem
            nitem(j - 1) = 0
            ' The first record's value seeds category 0, which is why the scan below starts at
            ' record 1.
            catname(j - 1, 0) = Stat.gs_data(0, j)
            nitem(j - 1) = 1
            For i = 1 To Stat.gs_recnumber(j) - 1
                stat1 = 0
                For k = 0 To nitem(j - 1) - 1
                    ' Linear search over the categories found so far. Under Option Compare Text,
                    ' string equality ignores case, so values that differ only in case fall into
                    ' one category when both sides are strings.
                    If Stat.gs_data(i, j) = catname(j - 1, k) Then
                        stat1 = 1
                        Exit For
                    End If
                Next k

                If stat1 = 0 Then
                    ' A 22nd distinct value exceeds catname's second bound and jumps to L1 through
                    ' the error handler.
                    catname(j - 1, nitem(j - 1)) = Stat.gs_data(i, j)
                    nitem(j - 1) = nitem(j - 1) + 1
                End If

            Next i
        Next j

        ReDim titem(maxitem - 1)
        ' Offsets start at 1 to leave column 0 for the group, e.g. nitem {3,2} gives titem {1,4}.
        titem(0) = 1
        For j = 1 To maxitem - 1
            titem(j) = titem(j - 1) + nitem(j - 1)
        Next j

        For j = 1 To maxitem
            ' ReDim s1(n) creates n+1 slots. The sort is told the count n, so the spare slot is
            ' ignored.
            ReDim s1(nitem(j - 1))
            ReDim e(nitem(j - 1))
            For k = 0 To nitem(j - 1) - 1
                s1(k) = catname(j - 1, k)
            Next k

            ' Sorting after titem is safe because offsets depend only on counts. Sorted categories
            ' give the same dummy column order that set_g01 produces, so data01 lines up with
            ' weights fitted from gs_data3 when both see the same categories. A return of 1 means
            ' the sort failed.
            stat1 = Mutil.str_bubble_sort(nitem(j - 1), s1, e, 0)
            If stat1 = 1 Then
                GoTo L1
            End If

            For k = 0 To nitem(j - 1) - 1
                catname(j - 1, k) = s1(k)
            Next k

        Next j

        ' Every column must share record 0's count, or the rows could not be combined.
        nrec = Stat.gs_recnumber(0)
        For i = 0 To Stat.gs_varnumber - 1
            If Stat.gs_recnumber(i) <> nrec Then
                GoTo L1
            End If
        Next i
        ' Names are copied before Stat.gs_varname is rebuilt below, because the dummy names are
        ' built from them.
        ReDim varname(Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            varname(i) = Stat.gs_varname(i)
        Next i

        If optDType1.Checked = True Then

            ' Total width is the last offset plus the last count: titem {1,4} with nitem {3,2}
            ' gives 6 columns, the group plus 5 dummies.
            Stat.gs_varnumber = titem(maxitem - 1) + nitem(maxitem - 1)
            ReDim Stat.gs_recnumber(Stat.gs_varnumber - 1)
            For i = 0 To Stat.gs_varnumber - 1
                Stat.gs_recnumber(i) = nrec
            Next i
            ReDim Stat.gs_varname(Stat.gs_varnumber - 1)
            Stat.gs_varname(0) = varname(0)
            For j = 1 To maxitem
                For k = 0 To nitem(j - 1) - 1
                    ' Column 0 keeps the group's name, and each dummy column is named
                    ' "item:category".
                    Stat.gs_varname(titem(j - 1) + k) = varname(j) & ":" & catname(j - 1, k)
                Next k
            Next j

            ' Each record is built in varbuf first: the group copied to column 0, and for every
            ' item the column of the matching category set to 1 and its siblings to 0.
            Dim varbuf(,) As Object
            ReDim varbuf(nrec - 1, Stat.gs_varnumber - 1)
            For i = 0 To nrec - 1
                varbuf(i, 0) = Stat.gs_data(i, 0)
            Next i

            For j = 1 To maxitem
                For i = 0 To nrec - 1
                    For k = 0 To nitem(j - 1) - 1
                        If catname(j - 1, k) = Stat.gs_data(i, j) Then
                            varbuf(i, titem(j - 1) + k) = 1
                        Else
                            varbuf(i, titem(j - 1) + k) = 0
                        End If
                    Next k
                Next i
            Next j

            ReDim data01(nrec - 1, Stat.gs_varnumber - 1)
            For i = 0 To nrec - 1
                For j = 0 To Stat.gs_varnumber - 1
                    data01(i, j) = varbuf(i, j)
                Next j
            Next i
        Else
            ' With optDType2 the data are already 0/1, so values are copied without recoding.
            ReDim data01(nrec - 1, Stat.gs_varnumber - 1)
            For i = 0 To nrec - 1
                For j = 0 To Stat.gs_varnumber - 1
                    data01(i, j) = Stat.gs_data(i, j)
                Next j
            Next i
        End If

        set_01 = 0
        Exit Function
L1:
        g_message = "0/1型データへの変換に問題があります。(set_01)"
        set_01 = 1
    End Function
    ''' <summary>
    ''' Canonical discriminant analysis. It forms between-group and pooled within-group covariance
    ''' matrices on reduced dummy columns, reduces them to one symmetric matrix, takes its
    ''' eigenvectors as weights, and maps them back to full columns. It then computes scores,
    ''' centres them and fixes their signs. It needs maxitem, nitem and titem from set_g01 or
    ''' from_g01 and the grouped data in Stat.gs_data3. It returns 0 on success and 1 on any
    ''' failure.
    ''' </summary>
    Private Function set_quant2() As Integer

        On Error GoTo L1

        Dim i, k, j, kk, m, stat1, nvar As Integer
        Dim c, ybar, bvec(), cvec() As Double
        Dim data1(,), data2(,), data3(,), cdata(,), bdata(,), bdataz(,) As Double
        Dim data1c(,,), data2c(,,), cdatac(,) As Double
        Dim p(,), p1(,), p2(,), p3(,), p4(,), p5(,), p6(,), p7(,) As Double
        Dim bzmean() As Double, awmean As Double, bwmean As Double
        Dim gzmeanc(,) As Double
        Dim tawmean As Double
        Dim nvar2 As Integer

        rownumber = 0

        For j = 0 To Stat.gs_category - 1
            rownumber = rownumber + Stat.gs_recnumber(j)
        Next j

        ' p(j,i) is the mean of column i within group j, and bvec(i) is the mean over all records.
        ReDim p(Stat.gs_category - 1, Stat.gs_varnumber - 1)
        ReDim bvec(Stat.gs_varnumber - 1)
        ReDim cvec(Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            c = 0
            For j = 0 To Stat.gs_category - 1
                ybar = 0
                For k = 0 To Stat.gs_recnumber(j) - 1
                    ybar = ybar + Stat.gs_data3(j, k, i)
                    c = c + Stat.gs_data3(j, k, i)
                Next k
                p(j, i) = ybar / Stat.gs_recnumber(j)
            Next j
            bvec(i) = c / rownumber
        Next i

        ' cvec is the unweighted average of the group means, so it differs from bvec when group
        ' sizes differ. Group means 0.2 (n=10) and 0.6 (n=30) give cvec 0.4 but bvec 0.5.
        For i = 0 To Stat.gs_varnumber - 1
            cvec(i) = 0
            For j = 0 To Stat.gs_category - 1
                cvec(i) = cvec(i) + p(j, i)
            Next j
            cvec(i) = cvec(i) / Stat.gs_category
        Next i

        ' Records are stacked group by group. Each stacked row also carries its group mean (data2)
        ' and the overall mean (data3).
        ReDim data1(rownumber - 1, Stat.gs_varnumber - 1)
        ReDim data2(rownumber - 1, Stat.gs_varnumber - 1)
        ReDim data3(rownumber - 1, Stat.gs_varnumber - 1)
        For j = 0 To Stat.gs_varnumber - 1
            kk = 0
            For i = 0 To Stat.gs_category - 1
                For k = 0 To Stat.gs_recnumber(i) - 1
                    data1(kk, j) = Stat.gs_data3(i, k, j)
                    data2(kk, j) = p(i, j)
                    data3(kk, j) = bvec(j)
                    kk = kk + 1
                Next k
            Next i
        Next j

        ' One column per item (its first category) is dropped. Every row has exactly one 1 among
        ' an item's dummies, so keeping them all would make p1 singular. For example, nitem {3,2}
        ' gives 5 columns and nvar 3.
        nvar = Stat.gs_varnumber - maxitem
        ReDim cdata(rownumber - 1, nvar - 1)
        ReDim bdata(rownumber - 1, nvar - 1)
        ReDim bdataz(rownumber - 1, nvar - 1)
        ReDim cdatac(Stat.gs_category - 1, nvar - 1)

        ' Group means restricted to the kept columns. kk = 0 marks each item's dropped first
        ' category.
        For i = 0 To Stat.gs_category - 1
            k = 0
            nvar2 = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    If kk <> 0 Then
                        cdatac(i, k) = p(i, nvar2)
                        k = k + 1
                    End If
                    nvar2 = nvar2 + 1
                Next kk
            Next j
        Next i

        For i = 0 To rownumber - 1
            k = 0
            nvar2 = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    If kk <> 0 Then
                        cdata(i, k) = data1(i, nvar2)
                        bdata(i, k) = data2(i, nvar2)
                        bdataz(i, k) = data3(i, nvar2)
                        k = k + 1
                    End If
                    nvar2 = nvar2 + 1
                Next kk
            Next j
        Next i

        ReDim p1(nvar - 1, nvar - 1)
        ReDim p2(nvar - 1, nvar - 1)
        ReDim p3(nvar - 1, nvar - 1)
        ' Between-group matrix: products of (group mean minus overall mean), summed over records
        ' and divided by N minus the number of groups.
        For j = 0 To nvar - 1
            For k = 0 To nvar - 1
                p3(j, k) = 0
                For i = 0 To rownumber - 1
                    p3(j, k) = p3(j, k) + (bdata(i, j) - bdataz(i, j)) * (bdata(i, k) - bdataz(i, k))
                Next i
                p3(j, k) = p3(j, k) / (rownumber - Stat.gs_category)
            Next k
        Next j
        ' Pooled within-group covariance: products of (value minus own group mean) over N minus
        ' the number of groups.
        For j = 0 To nvar - 1
            For k = 0 To nvar - 1
                p1(j, k) = 0
                For i = 0 To rownumber - 1
                    p1(j, k) = p1(j, k) + (cdata(i, j) - bdata(i, j)) * (cdata(i, k) - bdata(i, k))
                Next i
                p1(j, k) = p1(j, k) / (rownumber - Stat.gs_category)
            Next k
        Next j

        ' mat_inv returns 0 when it cannot invert, which usually means collinear columns, and the
        ' analysis then fails. p2 is not read again in this function.
        stat1 = mat_inv(p1, nvar, p2)
        If stat1 = 0 Then
            GoTo L1
        End If

        ReDim p4(nvar - 1, nvar - 1)
        ReDim p5(nvar - 1, nvar - 1)
        ReDim p6(nvar - 1, nvar - 1)
        ' p4 is the mat_tri result for p1 and p5 its inverse. They transform p3 below.
        stat1 = mat_tri(p1, nvar, p4)
        If stat1 = 0 Then
            GoTo L1
        End If
        stat1 = mat_inv(p4, nvar, p5)
        If stat1 = 0 Then
            GoTo L1
        End If

        ' p6 = p5 · p3 · p5ᵀ, a symmetric matrix whose eigenvectors give the discriminant
        ' directions.
        For j = 0 To nvar - 1
            For k = 0 To nvar - 1
                p6(j, k) = 0
                For i = 0 To nvar - 1
                    For kk = 0 To nvar - 1
                        p6(j, k) = p6(j, k) + p5(j, i) * p3(i, kk) * p5(k, kk)
                    Next kk
                Next i
            Next k
        Next j

        ReDim ival(nvar - 1)
        ReDim ivec(nvar - 1, nvar - 1)
        ' igen_vector2 fills ival and ivec. A return of 0 fails the analysis.
        stat1 = igen_vector2(p6, nvar, ival, ivec)
        If stat1 = 0 Then
            GoTo L1
        End If

        ReDim p7(nvar - 1, nvar - 1)
        ' p7 = -(p5ᵀ · ivec) maps each eigenvector back to the reduced dummy columns. The sign is
        ' set later by the sign alignment.
        For k = 0 To nvar - 1
            For j = 0 To nvar - 1
                p7(j, k) = 0
                For i = 0 To nvar - 1
                    p7(j, k) = p7(j, k) - p5(i, j) * ivec(i, k)
                Next i
            Next j
        Next k

        ' ReDim leaves every column at 0, so each item's first category keeps weight 0 and only
        ' the kept columns receive p7 values.
        ReDim aval3(Stat.gs_varnumber - 1, nvar - 1)

        For k = 0 To nvar - 1
            j = 0
            nvar2 = 0
            For i = 0 To maxitem - 1
                For kk = 0 To nitem(i) - 1
                    If kk <> 0 Then
                        aval3(j, k) = p7(nvar2, k)
                        nvar2 = nvar2 + 1
                    End If
                    j = j + 1
                Next kk
            Next i
        Next k


        ' Within each item, the cvec-weighted sum of that item's weights is subtracted. Weights
        ' {0, 2} with cvec {0.4, 0.6} lose 1.2 and become {-1.2, 0.8}.
        ReDim aval4(Stat.gs_varnumber - 1, nvar - 1)
        For k = 0 To nvar - 1
            j = 0
            For i = 0 To maxitem - 1
                For kk = 0 To nitem(i) - 1
                    aval4(j, k) = aval3(j, k)
                    For m = 0 To nitem(i) - 1
                        aval4(j, k) = aval4(j, k) - aval3(titem(i) + m, k) * cvec(titem(i) + m)
                    Next m
                    j = j + 1
                Next kk
            Next i
        Next k

        ' data1c and data2c hold each record's score under aval3 and aval4. cdatac is reallocated
        ' here to hold group mean scores instead of group mean dummies.
        ReDim data1c(Stat.gs_category - 1, rownumber - 1, nvar - 1)
        ReDim data2c(Stat.gs_category - 1, rownumber - 1, nvar - 1)
        ReDim cdatac(Stat.gs_category - 1, nvar - 1)
        ReDim gzmeanc(Stat.gs_category - 1, nvar - 1)
        ReDim bzmean(nvar - 1)
        For j = 0 To nvar - 1
            tawmean = 0
            For i = 0 To Stat.gs_category - 1
                awmean = 0
                bwmean = 0
                For kk = 0 To Stat.gs_recnumber(i) - 1
                    data1c(i, kk, j) = 0
                    data2c(i, kk, j) = 0
                    For m = 0 To Stat.gs_varnumber - 1
                        data1c(i, kk, j) = data1c(i, kk, j) + aval3(m, j) * Stat.gs_data3(i, kk, m)
                        data2c(i, kk, j) = data2c(i, kk, j) + aval4(m, j) * Stat.gs_data3(i, kk, m)
                    Next m
                    awmean = awmean + data1c(i, kk, j)
                    bwmean = bwmean + data2c(i, kk, j)
                Next kk

                cdatac(i, j) = awmean / Stat.gs_recnumber(i)
                gzmeanc(i, j) = bwmean / Stat.gs_recnumber(i)

                tawmean = tawmean + awmean
            Next i
            bzmean(j) = tawmean / rownumber
        Next j

        ' Each constant is minus the unweighted average of the group mean scores, so group means 5
        ' and 1 give -3 and shifted means 2 and -2.
        ReDim aconst3(nvar - 1)
        ReDim aconst4(nvar - 1)
        For j = 0 To nvar - 1
            aconst3(j) = 0
            aconst4(j) = 0
            For i = 0 To Stat.gs_category - 1
                aconst3(j) = aconst3(j) - cdatac(i, j)
                aconst4(j) = aconst4(j) - gzmeanc(i, j)
            Next i
            aconst3(j) = aconst3(j) / Stat.gs_category
            aconst4(j) = aconst4(j) / Stat.gs_category
        Next j

        ReDim yvalc(Stat.gs_category - 1, rownumber - 1, nvar - 1)
        ReDim ygmeanc(Stat.gs_category - 1, nvar - 1)
        ReDim ytmeanc(nvar - 1)

        ' Only the aval3 scores are shifted and stored. aconst4 is kept for display.
        For j = 0 To nvar - 1
            For i = 0 To Stat.gs_category - 1
                For kk = 0 To Stat.gs_recnumber(i) - 1
                    yvalc(i, kk, j) = data1c(i, kk, j) + aconst3(j)
                Next kk
                ygmeanc(i, j) = cdatac(i, j) + aconst3(j)
            Next i
            ytmeanc(j) = bzmean(j) + aconst3(j)
        Next j

        '符号揃え


        If Stat.gs_varnumber < Stat.gs_category Then
            ' There are at most as many functions as dummy columns, and otherwise groups minus 1.
            ndisc = Stat.gs_varnumber
        Else
            ndisc = Stat.gs_category - 1
        End If

        ' For each reported function, if group 0's mean score is negative, the constants, weights,
        ' scores and means are negated. Group 0 then always sits at or above 0, which the "score ≥
        ' 0 means group 0" rule in cmdCQuant2_Click and cmdCScore_Click relies on.
        For i = 0 To ndisc - 1
            If ygmeanc(0, i) < 0 Then
                aconst3(i) = -aconst3(i)
                aconst4(i) = -aconst4(i)
                k = 0
                ' k walks every dummy column, including the zero-weight ones, which stay zero
                ' after negation.
                For m = 0 To maxitem - 1
                    For j = 0 To nitem(m) - 1
                        aval3(k, i) = -aval3(k, i)
                        aval4(k, i) = -aval4(k, i)
                        k = k + 1
                    Next j
                Next m
                ytmeanc(i) = -ytmeanc(i)
                For j = 0 To Stat.gs_category - 1
                    ygmeanc(j, i) = -ygmeanc(j, i)
                    For k = 0 To Stat.gs_recnumber(j) - 1
                        yvalc(j, k, i) = -yvalc(j, k, i)
                    Next k
                Next j
            End If
        Next i

        set_quant2 = 0

        Exit Function
L1:
        g_message = "数量化Ⅱ類の計算過程に問題があります。(set_quant2)"
        set_quant2 = 1

    End Function
    ''' <summary>
    ''' Fits one linear function per group from the pooled covariance. For two groups it derives the
    ''' difference weights bval1 and bval2, a zero cut point, error rates, item ranges, partial
    ''' correlations of item sub-scores with the total score, and an F test for dropping each item.
    ''' Several steps read only groups 0 and 1, so callers reject more than two groups first. It
    ''' returns 0 on success and 1 on failure.
    ''' </summary>
    Private Function set_quant2_Maha2() As Integer

        On Error GoTo L1

        Dim i, k, j, kk, kk2, m, stat1, nvar As Integer
        Dim c, ybar, bvec(), cvec() As Double
        Dim imax, imin As Double
        Dim data1(,), data2(,), data3(,), cdata(,), bdata(,), bdataz(,), cdatac(,) As Double
        Dim data1i(,,) As Double
        Dim p(,), p1(,), p2(,), p3(,), p4(,) As Double
        Dim awmean() As Double, bwmean() As Double
        Dim tawmean As Double, tbwmean As Double
        Dim nvar2 As Integer
        Dim p2a(,) As Double
        Dim indexk1 As Integer
        Dim indexi As Integer
        Dim indexi1 As Integer
        Dim indexj1 As Integer, indexk0 As Integer, indexj0 As Integer
        Dim indexi0 As Integer, indexj3 As Integer, indexjc As Integer
        Dim bd() As Double, bd1() As Double, cd As Double
        Dim bdstar(,) As Double, p3a(,) As Double
        Dim bfstar As Double
        Dim i1 As Integer, k1 As Integer
        Dim indexk2 As Integer, indexj2 As Integer
        Dim bftilde() As Double
        Dim a As Double, b As Double, freedom1 As Integer, freedom2 As Integer

        ' The steps up to p1 repeat set_quant2: group means, cvec, stacked rows, reduced columns
        ' and pooled covariance over N minus the number of groups.
        rownumber = 0
        For j = 0 To Stat.gs_category - 1
            rownumber = rownumber + Stat.gs_recnumber(j)
        Next j

        ReDim p(Stat.gs_category - 1, Stat.gs_varnumber - 1)
        ReDim bvec(Stat.gs_varnumber - 1)
        ReDim cvec(Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            c = 0
            For j = 0 To Stat.gs_category - 1
                ybar = 0
                For k = 0 To Stat.gs_recnumber(j) - 1
                    ybar = ybar + Stat.gs_data3(j, k, i)
                    c = c + Stat.gs_data3(j, k, i)
                Next k
                p(j, i) = ybar / Stat.gs_recnumber(j)
            Next j
            bvec(i) = c / rownumber
        Next i

        For i = 0 To Stat.gs_varnumber - 1
            cvec(i) = 0
            For j = 0 To Stat.gs_category - 1
                cvec(i) = cvec(i) + p(j, i)
            Next j
            cvec(i) = cvec(i) / Stat.gs_category
        Next i

        ReDim data1(rownumber - 1, Stat.gs_varnumber - 1)
        ReDim data2(rownumber - 1, Stat.gs_varnumber - 1)
        ReDim data3(rownumber - 1, Stat.gs_varnumber - 1)
        For j = 0 To Stat.gs_varnumber - 1
            kk = 0
            For i = 0 To Stat.gs_category - 1
                For k = 0 To Stat.gs_recnumber(i) - 1
                    data1(kk, j) = Stat.gs_data3(i, k, j)
                    data2(kk, j) = p(i, j)
                    data3(kk, j) = bvec(j)
                    kk = kk + 1
                Next k
            Next i
        Next j

        nvar = Stat.gs_varnumber - maxitem
        ReDim cdata(rownumber - 1, nvar - 1)
        ReDim bdata(rownumber - 1, nvar - 1)
        ReDim bdataz(rownumber - 1, nvar - 1)
        ReDim cdatac(Stat.gs_category - 1, nvar - 1)

        For i = 0 To Stat.gs_category - 1
            k = 0
            nvar2 = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    If kk <> 0 Then
                        cdatac(i, k) = p(i, nvar2)
                        k = k + 1
                    End If
                    nvar2 = nvar2 + 1
                Next kk
            Next j
        Next i

        For i = 0 To rownumber - 1
            k = 0
            nvar2 = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    If kk <> 0 Then
                        cdata(i, k) = data1(i, nvar2)
                        bdata(i, k) = data2(i, nvar2)
                        bdataz(i, k) = data3(i, nvar2)
                        k = k + 1
                    End If
                    nvar2 = nvar2 + 1
                Next kk
            Next j
        Next i

        ReDim p1(nvar - 1, nvar - 1)
        ReDim p2(nvar - 1, nvar - 1)
        ReDim p3(nvar - 1, nvar - 1)
        For j = 0 To nvar - 1
            For k = 0 To nvar - 1
                p3(j, k) = 0
                For i = 0 To rownumber - 1
                    p3(j, k) = p3(j, k) + (bdata(i, j) - bdataz(i, j)) * (bdata(i, k) - bdataz(i, k))
                Next i
                p3(j, k) = p3(j, k) / (rownumber - Stat.gs_category)
            Next k
        Next j
        For j = 0 To nvar - 1
            For k = 0 To nvar - 1
                p1(j, k) = 0
                For i = 0 To rownumber - 1
                    p1(j, k) = p1(j, k) + (cdata(i, j) - bdata(i, j)) * (cdata(i, k) - bdata(i, k))
                Next i
                p1(j, k) = p1(j, k) / (rownumber - Stat.gs_category)
            Next k
        Next j

        ' p2, the inverse pooled covariance, feeds every group function. A singular p1 fails here.
        stat1 = mat_inv(p1, nvar, p2)
        If stat1 = 0 Then
            GoTo L1
        End If

        ' Row i of p4 is p2 · m_i for group i's reduced mean m_i. With bconst3(i) = -0.5 · m_iᵀ ·
        ' p2 · m_i, group i's function is p4_i · x + bconst3(i). p4's extra last column stays 0.
        ReDim p4(Stat.gs_category - 1, nvar)
        ReDim bconst3(Stat.gs_category - 1)

        For i = 0 To Stat.gs_category - 1
            For j = 0 To nvar - 1
                p4(i, j) = 0
                For k = 0 To nvar - 1
                    p4(i, j) = p4(i, j) + p2(j, k) * cdatac(i, k)
                Next k
            Next j
            bconst3(i) = 0
            For j = 0 To nvar - 1
                For k = 0 To nvar - 1
                    bconst3(i) = bconst3(i) - 0.5 * cdatac(i, j) * p2(j, k) * cdatac(i, k)
                Next k
            Next j
        Next i

        ' The functions are expanded to all dummy columns, with weight 0 for each item's first
        ' category.
        ReDim bval3(Stat.gs_category - 1, Stat.gs_varnumber - 1)

        For i = 0 To Stat.gs_category - 1
            k = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    If kk = 0 Then
                        bval3(i, titem(j)) = 0
                    Else
                        bval3(i, titem(j) + kk) = p4(i, k)
                        k = k + 1
                    End If
                Next kk
            Next j
        Next i

        ' The difference of the two functions is positive where group 0's function wins.
        If Stat.gs_category = 2 Then
            ReDim bval1(Stat.gs_varnumber - 1)
            ReDim bval2(Stat.gs_varnumber - 1)
            k = 0
            nvar2 = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    If kk <> 0 Then
                        bval1(nvar2) = p4(0, k) - p4(1, k)
                        k = k + 1
                    Else
                        bval1(nvar2) = 0
                    End If
                    nvar2 = nvar2 + 1
                Next kk
            Next j
        End If

        ' This is the same within-item centring with cvec that set_quant2 applies to aval4.
        If Stat.gs_category = 2 Then
            k = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    bval2(k) = bval1(k)
                    For m = 0 To nitem(j) - 1
                        bval2(k) = bval2(k) - bval1(titem(j) + m) * cvec(titem(j) + m)
                    Next m
                    k = k + 1
                Next kk
            Next j
        End If

        '幅計算
        ReDim range(Stat.gs_varnumber - 1)
        ' Each item's range is taken over its centred weights bval2, which exist only for two
        ' groups. Weights {-0.3, 0, 0.5} give 0.8.
        For j = 0 To maxitem - 1
            imax = bval2(titem(j))
            imin = bval2(titem(j))
            For i = 0 To nitem(j) - 1
                If imax < bval2(titem(j) + i) Then
                    imax = bval2(titem(j) + i)
                End If
                If imin > bval2(titem(j) + i) Then
                    imin = bval2(titem(j) + i)
                End If
            Next i
            range(j) = imax - imin
        Next j

        '判別得点計算
        ReDim yval(Stat.gs_category - 1, rownumber - 1)
        ReDim ygmean(Stat.gs_category - 1)
        ReDim data1(Stat.gs_category - 1, rownumber - 1)
        ReDim data2(Stat.gs_category - 1, rownumber - 1)
        ReDim awmean(Stat.gs_category - 1)
        ReDim bwmean(Stat.gs_category - 1)

        tawmean = 0

        ' data1 holds each record's bval1 score and data2 its bval2 score. awmean and bwmean are
        ' the group means of those scores.
        For i = 0 To Stat.gs_category - 1
            ybar = 0
            c = 0
            For kk = 0 To Stat.gs_recnumber(i) - 1
                data1(i, kk) = 0
                data2(i, kk) = 0
                For kk2 = 0 To Stat.gs_varnumber - 1
                    data1(i, kk) = data1(i, kk) + bval1(kk2) * Stat.gs_data3(i, kk, kk2)
                    data2(i, kk) = data2(i, kk) + bval2(kk2) * Stat.gs_data3(i, kk, kk2)
                Next kk2
                ybar = ybar + data1(i, kk)
                c = c + data2(i, kk)
            Next kk
            awmean(i) = ybar / Stat.gs_recnumber(i)
            bwmean(i) = c / Stat.gs_recnumber(i)

            tawmean = tawmean + ybar
        Next i
        tbwmean = c / rownumber

        ' The cut is the midpoint of the two group means: awmean {3, -1} gives bconst1 = -1 and
        ' shifted means 2 and -2. The gap awmean(0) - awmean(1) equals dᵀ·p2·d for the reduced
        ' mean difference d, so group 0 is the upper group when p2 is positive definite.
        bconst1 = -(awmean(0) + awmean(1)) / 2
        bconst2 = -(bwmean(0) + bwmean(1)) / 2

        ReDim yval(Stat.gs_category - 1, rownumber - 1)
        ReDim ygmean(Stat.gs_category - 1)
        For i = 0 To Stat.gs_category - 1
            For kk = 0 To Stat.gs_recnumber(i) - 1
                yval(i, kk) = data1(i, kk) + bconst1
            Next kk
            ygmean(i) = awmean(i) + bconst1
        Next i
        ytmean = tbwmean + bconst1

        '誤判別確率

        ReDim esterr(Stat.gs_category - 1)

        ' Error rates are computed only for two groups. Otherwise esterr stays 0 and arate keeps
        ' its previous value.
        If Stat.gs_category <> 2 Then GoTo L2

        indexi = 0
        indexi1 = 0

        ' Group 0 is wrong below 0 and group 1 is wrong at or above 0, so a score of exactly 0
        ' counts for group 0. indexi counts all records and indexi1 the correct ones.
        For i = 0 To Stat.gs_category - 1
            esterr(i) = 0
            For kk = 0 To Stat.gs_recnumber(i) - 1
                indexi = indexi + 1
                If i = 0 Then
                    If yval(i, kk) < 0 Then
                        esterr(i) = esterr(i) + 1
                    Else
                        indexi1 = indexi1 + 1
                    End If
                Else
                    If yval(i, kk) >= 0 Then
                        esterr(i) = esterr(i) + 1
                    Else
                        indexi1 = indexi1 + 1
                    End If
                End If
            Next kk
            esterr(i) = esterr(i) / Stat.gs_recnumber(i)
        Next i

        ' Correct over total: 10 records with 8 correct give 0.8.
        arate = CDbl(indexi1) / CDbl(indexi)

L2:
        '偏相関係数の計算
        ReDim data1i(Stat.gs_category - 1, rownumber - 1, maxitem - 1)
        ReDim bd(maxitem - 1)
        ReDim bdstar(maxitem, maxitem)
        ReDim correl(maxitem, maxitem)
        ReDim pcorrel(maxitem)

        ' Each item's sub-score is its share of the bval1 score. The sub-scores of one record add
        ' up to data1 for that record.
        For i = 0 To Stat.gs_category - 1
            For kk = 0 To Stat.gs_recnumber(i) - 1
                For j = 0 To maxitem - 1
                    cd = 0
                    For indexi1 = 0 To nitem(j) - 1
                        cd = cd + bval1(titem(j) + indexi1) * Stat.gs_data3(i, kk, titem(j) + indexi1)
                    Next indexi1
                    data1i(i, kk, j) = cd
                Next j
            Next kk
        Next i

        For j = 0 To maxitem - 1
            cd = 0
            For i = 0 To Stat.gs_category - 1
                For kk = 0 To Stat.gs_recnumber(i) - 1
                    cd = cd + data1i(i, kk, j)
                Next kk : Next i
            bd(j) = cd / rownumber
        Next j

        ' bdstar is a covariance matrix divided by N. Index 0 is the shifted total score yval, and
        ' indices 1..maxitem are the item sub-scores.
        For indexjc = 0 To maxitem - 1
            For j = 0 To maxitem - 1
                cd = 0
                For i = 0 To Stat.gs_category - 1
                    For kk = 0 To Stat.gs_recnumber(i) - 1
                        cd = cd + (data1i(i, kk, indexjc) - bd(indexjc)) * (data1i(i, kk, j) - bd(j))
                    Next kk
                Next i
                bdstar(indexjc + 1, j + 1) = cd / rownumber
            Next j
        Next indexjc

        ' The covariance with the total score is taken around ytmean.
        For j = 0 To maxitem - 1
            cd = 0
            For i = 0 To Stat.gs_category - 1
                For kk = 0 To Stat.gs_recnumber(i) - 1
                    cd = cd + (data1i(i, kk, j) - bd(j)) * (yval(i, kk) - ytmean)
                Next kk
            Next i
            bdstar(j + 1, 0) = cd / rownumber
            bdstar(0, j + 1) = cd / rownumber
        Next j

        cd = 0
        For i = 0 To Stat.gs_category - 1
            For kk = 0 To Stat.gs_recnumber(i) - 1
                cd = cd + (yval(i, kk) - ytmean) ^ 2
            Next kk
        Next i
        bdstar(0, 0) = cd / rownumber

        ' Covariances are scaled by both standard deviations to give correlations.
        For j = 0 To maxitem
            For k = 0 To maxitem
                correl(j, k) = bdstar(j, k) / (bdstar(j, j) * bdstar(k, k)) ^ 0.5
            Next k
        Next j
        ReDim p4(maxitem, maxitem)
        ' The inverse of the (maxitem+1)-square correlation matrix gives the partial correlations.
        ' A zero status fails the analysis.
        stat1 = mat_inv(correl, (maxitem + 1), p4)
        If stat1 = 0 Then
            GoTo L1
        End If

        ' The partial correlation between the total score and item j, holding the other items
        ' fixed, is -inv(j,0) / sqrt(inv(j,j) · inv(0,0)). For j = 0 the formula gives -1.
        For j = 0 To maxitem
            pcorrel(j) = -p4(j, 0) / (p4(j, j) * p4(0, 0)) ^ 0.5
        Next j

        'f値の計算(アイテム1つ追加)
        ReDim bftilde(maxitem - 1)
        ' bfstar is the squared distance dᵀ·p2·d, where d is the difference of the two groups'
        ' reduced means. indexk1 and indexj1 walk the reduced columns in item order.
        bfstar = 0
        indexk1 = -1
        For indexi = 0 To maxitem - 1
            For indexi1 = 1 To nitem(indexi) - 1
                indexk1 = indexk1 + 1
                indexj1 = -1
                For k = 0 To maxitem - 1
                    For m = 1 To nitem(k) - 1
                        indexj1 = indexj1 + 1
                        bfstar = bfstar + (cdatac(0, indexk1) - cdatac(1, indexk1)) * p2(indexk1, indexj1) * (cdatac(0, indexj1) - cdatac(1, indexj1))
                    Next m
                Next k
            Next indexi1
        Next indexi

        ' For each item, its nitem-1 reduced columns are removed from p1. The rest is inverted
        ' into p3a, and bftilde holds the squared distance without that item.
        For indexi = 0 To maxitem - 1

            indexk2 = nitem(indexi) - 1
            nvar2 = nvar - indexk2

            ReDim p2a(nvar2 - 1, nvar2 - 1)
            ReDim p3a(nvar2 - 1, nvar2 - 1)
            ReDim bd1(nvar2 - 1)
            indexk1 = -1
            indexk0 = -1
            For indexi0 = 0 To maxitem - 1
                For indexi1 = 1 To nitem(indexi0) - 1
                    indexk1 = indexk1 + 1
                    If indexi0 <> indexi Then
                        indexk0 = indexk0 + 1
                        bd1(indexk0) = cdatac(0, indexk1) - cdatac(1, indexk1)
                        indexj1 = -1
                        indexj0 = -1
                        For indexj2 = 0 To maxitem - 1
                            For indexj3 = 1 To nitem(indexj2) - 1
                                indexj1 = indexj1 + 1
                                If indexj2 <> indexi Then
                                    indexj0 = indexj0 + 1
                                    p2a(indexk0, indexj0) = p1(indexk1, indexj1)
                                End If
                            Next indexj3
                        Next indexj2
                    End If
                Next indexi1
            Next indexi0

            mat_inv(p2a, nvar2, p3a)

            For i1 = 0 To nvar2 - 1
                For k1 = 0 To nvar2 - 1
                    bftilde(indexi) = bftilde(indexi) + bd1(i1) * p3a(i1, k1) * bd1(k1)
                Next
            Next
        Next
        ReDim fval(maxitem - 1)
        ReDim fdeg(maxitem - 1, 1)


        freedom1 = Stat.gs_recnumber(0)
        freedom2 = Stat.gs_recnumber(1)
        ' Each item's F compares the full distance with the reduced one. For n1=20, n2=15, nvar=5
        ' and an item with 3 categories, q=2 and nvar2=3, giving df (2, 35-3-2-1=29).
        For indexi = 0 To maxitem - 1
            indexk2 = nitem(indexi) - 1
            nvar2 = nvar - indexk2
            ' The factor n1+n2-nvar2-q-1 is N - nvar - 1, because nvar2 + q = nvar.
            a = CDbl(freedom1 + freedom2 - nvar2 - indexk2 - 1) * CDbl(freedom1) * freedom2 * (bfstar - bftilde(indexi))
            b = (indexk2) * ((freedom1 + freedom2 - 2) * (freedom1 + freedom2) + freedom1 * freedom2 * bftilde(indexi))
            fval(indexi) = a / b
            fdeg(indexi, 0) = indexk2
            fdeg(indexi, 1) = freedom1 + freedom2 - nvar2 - indexk2 - 1
        Next indexi

        set_quant2_Maha2 = 0

        Exit Function
L1:
        g_message = "数量化Ⅱ類の計算過程に問題があります。(set_quant2_Maha2)"
        set_quant2_Maha2 = 1

    End Function
    ''' <summary>
    ''' Fits one linear function per group, for any number of groups, with the same pooled
    ''' covariance as set_quant2_Maha2. It also builds item-centred versions, scores each record
    ''' under its own function and all functions, and counts a record as misclassified when another
    ''' group's function exceeds its own. It returns 0 on success and 1 on failure.
    ''' </summary>
    Private Function set_quant2_Maha3() As Integer

        On Error GoTo L0

        Dim i, k, j, kk, kk2, m, stat1, nvar As Integer
        Dim c, ybar, bvec(), cvec() As Double
        Dim data1(,), data2(,), data3(,), cdata(,), bdata(,), bdataz(,), cdatac(,) As Double
        Dim p(,), p1(,), p2(,), p3(,), p4(,) As Double
        Dim mrecord As Integer
        Dim awmean As Double
        Dim tawmean As Double
        Dim nvar2 As Integer
        Dim tyval2() As Double


        ' The steps up to bconst3 repeat set_quant2_Maha2: reduced group means, pooled covariance
        ' p1, its inverse p2, then p4 = p2 · m and bconst3 = -0.5 · mᵀ·p2·m per group.
        rownumber = 0

        For j = 0 To Stat.gs_category - 1
            rownumber = rownumber + Stat.gs_recnumber(j)
        Next j

        ReDim p(Stat.gs_category - 1, Stat.gs_varnumber - 1)
        ReDim bvec(Stat.gs_varnumber - 1)
        ReDim cvec(Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            c = 0
            For j = 0 To Stat.gs_category - 1
                ybar = 0
                For k = 0 To Stat.gs_recnumber(j) - 1
                    ybar = ybar + Stat.gs_data3(j, k, i)
                    c = c + Stat.gs_data3(j, k, i)
                Next k
                p(j, i) = ybar / Stat.gs_recnumber(j)
            Next j
            bvec(i) = c / rownumber
        Next i

        For i = 0 To Stat.gs_varnumber - 1
            cvec(i) = 0
            For j = 0 To Stat.gs_category - 1
                cvec(i) = cvec(i) + p(j, i)
            Next j
            cvec(i) = cvec(i) / Stat.gs_category
        Next i

        ReDim data1(rownumber - 1, Stat.gs_varnumber - 1)
        ReDim data2(rownumber - 1, Stat.gs_varnumber - 1)
        ReDim data3(rownumber - 1, Stat.gs_varnumber - 1)
        For j = 0 To Stat.gs_varnumber - 1
            kk = 0
            For i = 0 To Stat.gs_category - 1
                For k = 0 To Stat.gs_recnumber(i) - 1
                    data1(kk, j) = Stat.gs_data3(i, k, j)
                    data2(kk, j) = p(i, j)
                    data3(kk, j) = bvec(j)
                    kk = kk + 1
                Next k
            Next i
        Next j

        nvar = Stat.gs_varnumber - maxitem
        ReDim cdata(rownumber - 1, nvar - 1)
        ReDim bdata(rownumber - 1, nvar - 1)
        ReDim bdataz(rownumber - 1, nvar - 1)
        ReDim cdatac(Stat.gs_category - 1, nvar - 1)

        For i = 0 To Stat.gs_category - 1
            k = 0
            nvar2 = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    If kk <> 0 Then
                        cdatac(i, k) = p(i, nvar2)
                        k = k + 1
                    End If
                    nvar2 = nvar2 + 1
                Next kk
            Next j
        Next i

        For i = 0 To rownumber - 1
            k = 0
            nvar2 = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    If kk <> 0 Then
                        cdata(i, k) = data1(i, nvar2)
                        bdata(i, k) = data2(i, nvar2)
                        bdataz(i, k) = data3(i, nvar2)
                        k = k + 1
                    End If
                    nvar2 = nvar2 + 1
                Next kk
            Next j
        Next i

        ReDim p1(nvar - 1, nvar - 1)
        ReDim p2(nvar - 1, nvar - 1)
        ReDim p3(nvar - 1, nvar - 1)
        For j = 0 To nvar - 1
            For k = 0 To nvar - 1
                p3(j, k) = 0
                For i = 0 To rownumber - 1
                    p3(j, k) = p3(j, k) + (bdata(i, j) - bdataz(i, j)) * (bdata(i, k) - bdataz(i, k))
                Next i
                p3(j, k) = p3(j, k) / (rownumber - Stat.gs_category)
            Next k
        Next j
        For j = 0 To nvar - 1
            For k = 0 To nvar - 1
                p1(j, k) = 0
                For i = 0 To rownumber - 1
                    p1(j, k) = p1(j, k) + (cdata(i, j) - bdata(i, j)) * (cdata(i, k) - bdata(i, k))
                Next i
                p1(j, k) = p1(j, k) / (rownumber - Stat.gs_category)
            Next k
        Next j

        stat1 = mat_inv(p1, nvar, p2)
        If stat1 = 0 Then
            GoTo L0
        End If

        ReDim p4(Stat.gs_category - 1, nvar)
        ReDim bval3(Stat.gs_category - 1, Stat.gs_varnumber - 1)
        ReDim bconst3(Stat.gs_category - 1)
        ReDim bval4(Stat.gs_category - 1, Stat.gs_varnumber - 1)
        ReDim bconst4(Stat.gs_category - 1)
        For i = 0 To Stat.gs_category - 1
            For j = 0 To nvar - 1
                p4(i, j) = 0
                For k = 0 To nvar - 1
                    p4(i, j) = p4(i, j) + p2(j, k) * cdatac(i, k)
                Next k
            Next j
            bconst3(i) = 0
            For j = 0 To nvar - 1
                For k = 0 To nvar - 1
                    bconst3(i) = bconst3(i) - 0.5 * cdatac(i, j) * p2(j, k) * cdatac(i, k)
                Next k
            Next j
        Next i

        ' Each function is expanded to all dummy columns, and each item's first category gets 0.
        For i = 0 To Stat.gs_category - 1
            k = 0
            nvar2 = 0
            For j = 0 To maxitem - 1
                For kk = 0 To nitem(j) - 1
                    If kk <> 0 Then
                        bval3(i, nvar2) = p4(i, k)
                        k = k + 1
                    Else
                        bval3(i, nvar2) = 0
                    End If
                    nvar2 = nvar2 + 1
                Next kk
            Next j
        Next i

        ' Each item's weights are centred by their cvec-weighted sum, which is added to the
        ' constant. On a row with exactly one 1 per item, bval4 · x + bconst4 therefore equals
        ' bval3 · x + bconst3.
        For i = 0 To Stat.gs_category - 1
            bconst4(i) = bconst3(i)
            For j = 0 To maxitem - 1
                For k = 0 To nitem(j) - 1
                    bval4(i, titem(j) + k) = bval3(i, titem(j) + k)
                    For m = 0 To nitem(j) - 1
                        bval4(i, titem(j) + k) = bval4(i, titem(j) + k) - bval3(i, titem(j) + m) * cvec(titem(j) + m)
                    Next m
                    bconst4(i) = bconst4(i) + bval3(i, titem(j) + k) * cvec(titem(j) + k)
                Next k
            Next j
        Next i

        ReDim yval(Stat.gs_category - 1, rownumber - 1)
        ReDim ygmean(Stat.gs_category - 1)
        tawmean = 0

        ' yval is each record's value under its own group's function, and ygmean is the group mean
        ' of those values.
        For i = 0 To Stat.gs_category - 1
            awmean = 0
            For kk = 0 To Stat.gs_recnumber(i) - 1
                yval(i, kk) = bconst3(i)
                For kk2 = 0 To Stat.gs_varnumber - 1
                    yval(i, kk) = yval(i, kk) + bval3(i, kk2) * Stat.gs_data3(i, kk, kk2)
                Next kk2
                awmean = awmean + yval(i, kk)
            Next kk
            ygmean(i) = awmean / Stat.gs_recnumber(i)
            tawmean = tawmean + awmean
        Next i

        ytmean = tawmean / rownumber

        '誤判別確率

        ReDim esterr(Stat.gs_category - 1)
        ReDim tyval2(Stat.gs_category - 1)
        ReDim yval2(Stat.gs_category - 1, rownumber - 1)

        mrecord = 0

        ' Every record is scored under every group's function, stored in yval2 column mrecord. A
        ' record counts as wrong if any other group's value is strictly higher, so own values
        ' {1.2, 1.5, 0.3} for a group 0 record count as an error, while ties favour the own group.
        For i = 0 To Stat.gs_category - 1
            esterr(i) = 0
            For kk = 0 To Stat.gs_recnumber(i) - 1
                stat1 = 0
                For j = 0 To Stat.gs_category - 1
                    tyval2(j) = bconst3(j)
                    For k = 0 To Stat.gs_varnumber - 1
                        tyval2(j) = tyval2(j) + bval3(j, k) * Stat.gs_data3(i, kk, k)
                    Next k
                    yval2(j, mrecord) = tyval2(j)
                    If j <> i And yval(i, kk) < tyval2(j) Then
                        stat1 = 1
                    End If
                Next j
                If stat1 = 1 Then esterr(i) = esterr(i) + 1
                mrecord = mrecord + 1
            Next kk
            esterr(i) = esterr(i) / Stat.gs_recnumber(i)
        Next i

        set_quant2_Maha3 = 0

        Exit Function
L0:
        g_message = "数量化Ⅱ類の計算過程に問題があります。(set_quant2_Maha3)"
        set_quant2_Maha3 = 1

    End Function

    ''' <summary>
    ''' Reads the category count of each item from txtCat as comma-separated numbers, for data
    ''' already coded 0/1. It sets maxitem, nitem, titem, the total column count and numeric item
    ''' names. It returns 1 with g_message set when the box is empty or parsing fails.
    ''' </summary>
    Private Function from_g01() As Integer

        On Error GoTo L0

        Dim i, j, icount As Integer
        Dim s As String
        ' c holds at most 21 counts. A 22nd value raises an index error that ends at L0.
        Dim c(20) As Integer

        If txtCat.Text = "" Then
            g_message = "アイテム毎のカテゴリ数を入力して下さい。(from_g01)"
            from_g01 = 1
            Exit Function
        End If

        s = DelSpace(txtCat.Text)

        icount = 0
        j = InStr(1, s, ",", CompareMethod.Text)

        ' Each pass takes the text before the first comma and keeps the rest. Val turns
        ' non-numeric text into 0.
        Do While j > 0
            c(icount) = Val(SLeft(s, j - 1))
            s = SRight(s, Len(s) - j)
            icount = icount + 1
            j = InStr(1, s, ",", CompareMethod.Text)
        Loop
        c(icount) = Val(s)
        icount = icount + 1

        maxitem = icount
        ReDim nitem(maxitem - 1)
        ReDim titem(maxitem - 1)

        nitem(0) = c(0)
        ' Offsets start at 0 because gs_data3 has no group column.
        titem(0) = 0
        For i = 1 To maxitem - 1
            nitem(i) = c(i)
            titem(i) = titem(i - 1) + nitem(i - 1)
        Next i

        ' Input "3,2" gives nitem {3,2}, titem {0,3} and 5 columns.
        Stat.gs_varnumber = titem(maxitem - 1) + nitem(maxitem - 1)
        ReDim varname(maxitem - 1)
        For i = 0 To maxitem - 1
            ' Items get the names "1", "2" and so on, since the text supplies only counts.
            varname(i) = CStr(i + 1)
        Next i

        from_g01 = 0
        Exit Function

L0:
        g_message = "0/1型データの形式にエラーです。(from_g01)"
        from_g01 = 1

    End Function

    ''' <summary>
    ''' Runs the two-group analysis and shows item importance: the correlation matrix of score and
    ''' item sub-scores, weight ranges, partial correlations, and F values with their degrees of
    ''' freedom and p values.
    ''' </summary>
    Private Sub cmdCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCorrel.Click

        On Error GoTo L1

        Dim j, i, istat, kcase As Integer

        ' Generic message shown if a later step fails without setting its own.
        g_message = "処理できません。"
        dmethod = 1
        If Stat.gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ' Sheet-style data use kcase 0. Grouped data use kcase 1 and take the group count from
        ' txtGroup.
        If optData1.Checked = True Then
            kcase = 0
            istat = Stat.stat_makegdata(kcase)
        ElseIf optData2.Checked = True Then
            Stat.gs_category = Val(txtGroup.Text)
            kcase = 1
            istat = Stat.stat_makegdata(kcase)
        End If
        If istat = 1 Then
            GoTo L1
        End If

        ' The 0/1 coding comes from the data (optDType1) or from typed counts (optDType2).
        If optDType1.Checked = True Then
            istat = set_g01()
        ElseIf optDType2.Checked = True Then
            istat = from_g01()
        End If
        If istat = 1 Then
            GoTo L1
        End If
        ' set_quant2_Maha2 reads only groups 0 and 1, so more than two groups are refused here.
        If Stat.gs_category > 2 Then
            g_message = "群の数が多すぎます。"
            GoTo L1
        End If

        istat = set_quant2_Maha2()
        If istat = 1 Then
            GoTo L1
        End If

        org_varnumber = Stat.gs_varnumber

        ' Grid rows: header, score and item correlations, a blank row, ranges, partial
        ' correlations, F values, degrees of freedom and p values. Columns: label, score, then one
        ' per item.
        g_resgridrow = maxitem + 7
        g_resgridcol = maxitem + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 0) = "相関行列"
        g_resgriddata(0, 1) = "サンプル"
        g_resgriddata(1, 0) = "サンプル"

        For j = 0 To maxitem - 1
            g_resgriddata(0, j + 2) = varname(j)
            g_resgriddata(j + 2, 0) = varname(j)
        Next j
        ' correl index 0 is the score, placed in row and column 1 under the "サンプル" label.
        For i = 0 To maxitem
            For j = 0 To maxitem
                g_resgriddata(i + 1, j + 1) = correl(i, j)
            Next j
        Next i
        g_resgriddata(maxitem + 3, 0) = "ウェイト範囲"
        For j = 0 To maxitem - 1
            g_resgriddata(maxitem + 3, j + 2) = range(j)
        Next j
        g_resgriddata(maxitem + 4, 0) = "偏相関係数"
        g_resgriddata(maxitem + 4, 1) = ""
        For j = 1 To maxitem
            g_resgriddata(maxitem + 4, j + 1) = pcorrel(j)
        Next j

        g_resgriddata(maxitem + 5, 0) = "F値"
        g_resgriddata(maxitem + 6, 0) = "自由度"
        g_resgriddata(maxitem + 7, 0) = "p値"

        For j = 0 To maxitem - 1
            g_resgriddata(maxitem + 5, j + 2) = fval(j)
            g_resgriddata(maxitem + 6, j + 2) = Format(fdeg(j, 0), "") & "," & Format(fdeg(j, 1), "")
            ' The p value comes from pf_dist with the two degrees of freedom and the F value.
            g_resgriddata(maxitem + 7, j + 2) = pf_dist(fdeg(j, 0), fdeg(j, 1), fval(j))
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "アイテム重要性"

        ' The previous result form is disposed, and the grid globals are filled before the new one
        ' is created.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, maxitem + 5, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(maxitem + 7, 1, maxitem + 7, g_resgridcol, "0.0000")
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Runs the two-group analysis and lists, for each dummy column, the category weight and its
    ''' item-centred version. It also shows the constants, group names, group means, the cut point,
    ''' the correct rate and each group's misclassification rate.
    ''' </summary>
    Private Sub cmdQuant2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuant2.Click

        On Error GoTo L1

        Dim j, istat, kcase As Integer

        g_message = "処理できません。"
        dmethod = 1
        If optData1.Checked = True Then
            kcase = 0
            istat = Stat.stat_makegdata(kcase)
        ElseIf optData2.Checked = True Then
            Stat.gs_category = Val(txtGroup.Text)
            kcase = 1
            istat = Stat.stat_makegdata(kcase)
        End If
        If istat = 1 Then
            GoTo L1
        End If

        If optDType1.Checked = True Then
            istat = set_g01()
        ElseIf optDType2.Checked = True Then
            istat = from_g01()
        End If
        If istat = 1 Then
            GoTo L1
        End If
        If Stat.gs_category > 2 Then
            g_message = "群の数が多すぎます。"
            GoTo L1
        End If

        istat = set_quant2_Maha2()
        If istat = 1 Then
            GoTo L1
        End If
        org_varnumber = Stat.gs_varnumber

        ' Rows 1..gs_varnumber hold the weights, followed by six summary rows.
        g_resgridrow = Stat.gs_varnumber + 7
        g_resgridcol = 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "カテゴリウェイト"
        g_resgriddata(0, 2) = "基準化ウェイト"

        For j = 0 To Stat.gs_varnumber - 1
            g_resgriddata(j + 1, 0) = Stat.gs_varname(j)
            g_resgriddata(j + 1, 1) = bval1(j)
            g_resgriddata(j + 1, 2) = bval2(j)
        Next j
        g_resgriddata(Stat.gs_varnumber + 1, 0) = "定数項"
        g_resgriddata(Stat.gs_varnumber + 1, 1) = bconst1
        g_resgriddata(Stat.gs_varnumber + 1, 2) = bconst2

        g_resgriddata(Stat.gs_varnumber + 2, 0) = "群"
        g_resgriddata(Stat.gs_varnumber + 2, 1) = Stat.gs_catname1(0)
        g_resgriddata(Stat.gs_varnumber + 2, 2) = Stat.gs_catname1(1)

        g_resgriddata(Stat.gs_varnumber + 3, 0) = "群別平均"
        g_resgriddata(Stat.gs_varnumber + 3, 1) = ygmean(0)
        g_resgriddata(Stat.gs_varnumber + 3, 2) = ygmean(1)

        g_resgriddata(Stat.gs_varnumber + 4, 0) = "判別の分点"
        ' The cut point is always 0, because bconst1 has already shifted the scores there.
        g_resgriddata(Stat.gs_varnumber + 4, 1) = "0"

        g_resgriddata(Stat.gs_varnumber + 5, 0) = "正解率"
        g_resgriddata(Stat.gs_varnumber + 5, 1) = Format(arate, "0.000")

        g_resgriddata(Stat.gs_varnumber + 6, 0) = "誤判別確率"
        g_resgriddata(Stat.gs_varnumber + 7, 0) = "実測から"
        For j = 0 To Stat.gs_category - 1
            g_resgriddata(Stat.gs_varnumber + 6, j + 1) = Stat.gs_catname1(j) & "群を他群と"
            g_resgriddata(Stat.gs_varnumber + 7, j + 1) = Format(esterr(j), "0.000")
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "カテゴリウェイト"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, Stat.gs_varnumber + 1, 2, "0.0000")
        g_frmResultGrid.set_format(Stat.gs_varnumber + 3, 1, Stat.gs_varnumber + 3, 2, "0.0000")
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Shows each record's two-group score and predicted group. For sheet data, set_01 keeps a
    ''' per-row 0/1 copy so that unselected rows keep their place. For grouped data, the scores from
    ''' the fit are listed in group order.
    ''' </summary>
    Private Sub cmdScore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScore.Click

        On Error GoTo L1

        Dim i, j, k, istat, kcase, nrec As Integer
        Dim val1() As Double
        Dim ikk As Integer

        g_message = "処理できません。"
        dmethod = 1
        If Stat.gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ' data01 is built before the grouped data, and its dummy columns follow the same sorted
        ' category order that set_g01 later uses.
        If optData1.Checked = True Then
            kcase = 4
            istat = Stat.stat_makedata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
            istat = set_01()
            If istat = 1 Then
                GoTo L1
            End If
            kcase = 0
            istat = Stat.stat_makegdata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
        ElseIf optData2.Checked = True Then
            Stat.gs_category = Val(txtGroup.Text)
            kcase = 1
            istat = Stat.stat_makegdata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
        End If

        If optDType1.Checked = True Then
            istat = set_g01()
        ElseIf optDType2.Checked = True Then
            istat = from_g01()
        End If
        If istat = 1 Then
            GoTo L1
        End If
        If Stat.gs_category > 2 Then
            g_message = "群の数が多すぎます。"
            GoTo L1
        End If

        istat = set_quant2_Maha2()
        If istat = 1 Then
            GoTo L1
        End If
        org_varnumber = Stat.gs_varnumber

        ' data01 column j+1 is used because column 0 holds the group. ikk advances only on
        ' selected rows, since data01 has one row per selected record.
        If optData1.Checked = True Then
            nrec = g_rownumber(g_currentpage)
            ReDim val1(nrec - 1)
            ikk = 0
            For i = 0 To nrec - 1
                If Stat.g_varselect(i) = 1 Then
                    val1(i) = bconst1
                    For j = 0 To Stat.gs_varnumber - 1
                        val1(i) = val1(i) + bval1(j) * Val(data01(ikk, j + 1))
                    Next j
                    ikk = ikk + 1
                Else
                    ' Unselected rows get this marker and are left blank below.
                    val1(i) = -9.99999999E+99
                End If
            Next i
        Else
            ' For grouped data, val1 is only sized, and the scores shown are yval from the fit.
            MsgBox("欠損値を除去したデータで表示します。")
            nrec = 0
            For i = 0 To Stat.gs_category - 1
                nrec = nrec + Stat.gs_recnumber(i)
            Next i
            ReDim val1(nrec - 1)
        End If

        g_resgridrow = nrec
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' The grid is cleared so that unselected rows and the prediction column for non-two-group
        ' runs show empty text.
        For i = 0 To g_resgridrow
            For j = 0 To g_resgridcol
                g_resgriddata(i, j) = ""
            Next j
        Next i
        g_resgriddata(0, 1) = "所属群"
        g_resgriddata(0, 2) = "判別得点"
        g_resgriddata(0, 3) = "予測群"

        If optData1.Checked = True Then
            For i = 0 To nrec - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                If Stat.g_varselect(i) = 1 Then
                    g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, Stat.gs_vardata(0))

                    If val1(i) <> -9.99999999E+99 Then
                        g_resgriddata(i + 1, 2) = val1(i)
                        ' A score at or above 0 predicts group 0, matching the cut used for the
                        ' error rates.
                        If Stat.gs_category = 2 Then
                            If val1(i) >= 0 Then
                                g_resgriddata(i + 1, 3) = Stat.gs_catname1(0)
                            Else
                                g_resgriddata(i + 1, 3) = Stat.gs_catname1(1)
                            End If
                        End If
                    End If
                End If
            Next i
        Else
            ' Records are walked group by group, the same order in which yval was filled.
            ikk = 0
            For i = 0 To Stat.gs_category - 1
                For k = 0 To Stat.gs_recnumber(i) - 1
                    g_resgriddata(ikk + 1, 0) = Stat.gs_recname2(i, k)
                    g_resgriddata(ikk + 1, 1) = Stat.gs_catname1(i)
                    g_resgriddata(ikk + 1, 2) = yval(i, k)
                    If Stat.gs_category = 2 Then
                        If yval(i, k) >= 0 Then
                            g_resgriddata(ikk + 1, 3) = Stat.gs_catname1(0)
                        Else
                            g_resgriddata(ikk + 1, 3) = Stat.gs_catname1(1)
                        End If
                    End If
                    ikk = ikk + 1
                Next k
            Next i
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "判別得点"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 2, "0.000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New CAnalysis.frmSt_Set
    End Sub
    ''' <summary>
    ''' Shows the data as recoded 0/1 columns. Sheet data come from data01 row by row with blanks
    ''' for unselected rows. Grouped data with optDType1 come from the rewritten Stat.gs_data3,
    ''' preceded by a group column.
    ''' </summary>
    Private Sub cmdTo01_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTo01.Click

        On Error GoTo L1

        Dim i, j, k, m, istat, kcase, nrec As Integer

        g_message = "処理できません。"
        If Stat.gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ' set_01 runs first for every mode. The sheet path with optDType1 then repeats the same
        ' two calls.
        kcase = 4
        istat = Stat.stat_makedata(kcase)
        If istat = 1 Then
            GoTo L1
        End If
        istat = set_01()
        If istat = 1 Then
            GoTo L1
        End If

        If optData1.Checked = True Then
            If optDType1.Checked = True Then
                kcase = 4
                istat = Stat.stat_makedata(kcase)
                If istat = 1 Then
                    GoTo L1
                End If
                istat = set_01()
                If istat = 1 Then
                    GoTo L1
                End If
            End If
        Else
            If optDType1.Checked = True Then
                Stat.gs_category = Val(txtGroup.Text)
                kcase = 1
                istat = Stat.stat_makegdata(kcase)
                If istat = 1 Then
                    GoTo L1
                End If
                istat = set_g01()
                If istat = 1 Then
                    GoTo L1
                End If
                ' The extra column makes room for the group column in front of the dummy columns,
                ' which is why the header loop below stops at gs_varnumber - 2.
                Stat.gs_varnumber = Stat.gs_varnumber + 1
            End If
        End If

        If optData1.Checked = True Then
            nrec = g_rownumber(g_currentpage)
        Else
            nrec = 0
            For i = 0 To Stat.gs_category - 1
                nrec = nrec + Stat.gs_recnumber(i)
            Next i
        End If

        g_resgridrow = nrec
        g_resgridcol = Stat.gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        If optData1.Checked = True Then
            g_resgriddata(0, 1) = g_grid(g_currentpage, 0, Stat.gs_vardata(0))
            ' set_01 named column 0 after the group variable and the rest "item:category", so the
            ' names fill the header directly.
            For j = 0 To Stat.gs_varnumber - 1
                g_resgriddata(0, j + 1) = Stat.gs_varname(j)
            Next j
        Else
            If optData2.Checked = True Then
                g_resgriddata(0, 1) = "群"
                For j = 0 To Stat.gs_varnumber - 2
                    g_resgriddata(0, j + 2) = Stat.gs_varname(j)
                Next j
            End If
        End If

        ' k advances only on selected rows, matching data01's one row per selected record.
        If optData1.Checked = True Then
            k = 0
            For i = 0 To g_rownumber(g_currentpage) - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                If Stat.g_varselect(i) = 1 Then
                    For j = 0 To Stat.gs_varnumber - 1
                        g_resgriddata(i + 1, j + 1) = data01(k, j)
                    Next j
                    k = k + 1
                Else
                    For j = 0 To Stat.gs_varnumber - 1
                        g_resgriddata(i + 1, j + 1) = ""
                    Next j
                End If
            Next i
        Else
            k = 0
            For i = 0 To Stat.gs_category - 1
                For j = 0 To Stat.gs_recnumber(i) - 1
                    g_resgriddata(k + 1, 0) = Stat.gs_recname2(i, j)
                    g_resgriddata(k + 1, 1) = Stat.gs_catname1(i)
                    For m = 0 To Stat.gs_varnumber - 2
                        g_resgriddata(k + 1, m + 2) = Stat.gs_data3(i, j, m)
                    Next m
                    k = k + 1
                Next j
            Next i
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "データ基本型"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid

        Exit Sub

L1:

        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Recodes the grouped data in Stat.gs_data3 as 0/1 columns. It collects each item's distinct
    ''' values across all groups, sorts them, names the columns "item:category", and writes one
    ''' column per category back into gs_data3. It returns 0 on success and 1 with g_message set on
    ''' failure.
    ''' </summary>
    Private Function set_g01() As Integer

        On Error GoTo L1

        Dim k, j, i, m, stat1 As Integer
        Dim s1() As String
        Dim e() As Integer

        'varnameの取扱いに注意!
        maxitem = Stat.gs_varnumber
        ' Every column of gs_data3 is an item here, since groups are held in the first index, so
        ' maxitem is the full column count.
        ReDim nitem(maxitem - 1)
        ReDim catname(maxitem - 1, 20)

        ' Categories are gathered across all groups, so a value seen in only one group still gets
        ' a column. The 21-category limit of catname applies.
        For j = 0 To maxitem - 1
            nitem(j) = 0
            For i = 0 To Stat.gs_category - 1
                For k = 0 To Stat.gs_recnumber(i) - 1
                    stat1 = 0
                    For m = 0 To nitem(j) - 1
                        If Stat.gs_data3(i, k, j) = catname(j, m) Then
                            stat1 = 1
                            Exit For
                        End If
                    Next m
                    If stat1 = 0 Then
                        catname(j, nitem(j)) = Stat.gs_data3(i, k, j)
                        nitem(j) = nitem(j) + 1
                    End If
                Next k
            Next i
        Next j

        ReDim titem(maxitem - 1)
        ' Offsets start at 0 because there is no group column.
        titem(0) = 0
        For j = 1 To maxitem - 1
            titem(j) = titem(j - 1) + nitem(j - 1)
        Next j

        For j = 0 To maxitem - 1
            ' s1 gets exactly nitem slots, unlike set_01's spare slot.
            ReDim s1(nitem(j) - 1)
            ReDim e(nitem(j) - 1)
            For k = 0 To nitem(j) - 1
                s1(k) = catname(j, k)
            Next k

            stat1 = Mutil.str_bubble_sort(nitem(j), s1, e, 0)
            If stat1 = 1 Then
                GoTo L1
            End If

            For k = 0 To nitem(j) - 1
                catname(j, k) = s1(k)
            Next k

        Next j

        ' After this block, varname holds item names indexed by item, and gs_varname holds dummy
        ' names indexed by column.
        ReDim varname(Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            varname(i) = Stat.gs_varname(i)
        Next i

        Stat.gs_varnumber = titem(maxitem - 1) + nitem(maxitem - 1)

        ReDim Stat.gs_varname(Stat.gs_varnumber - 1)

        For j = 0 To maxitem - 1
            For k = 0 To nitem(j) - 1
                Stat.gs_varname(titem(j) + k) = varname(j) & ":" & catname(j, k)
            Next k
        Next j

        maxrec = 0
        For i = 0 To Stat.gs_category - 1
            If maxrec < Stat.gs_recnumber(i) Then
                maxrec = Stat.gs_recnumber(i)
            End If
        Next i

        Dim data1(,,) As Object
        ' The recoding goes into a separate buffer because it reads the old item values from
        ' gs_data3. Writing into gs_data3 directly would overwrite values still to be read.
        ReDim data1(Stat.gs_category - 1, maxrec - 1, Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_category - 1
            For j = 0 To maxitem - 1
                For k = 0 To Stat.gs_recnumber(i) - 1
                    For m = 0 To nitem(j) - 1
                        If catname(j, m) = Stat.gs_data3(i, k, j) Then
                            data1(i, k, titem(j) + m) = 1
                        Else
                            data1(i, k, titem(j) + m) = 0
                        End If
                    Next m
                Next k
            Next j
        Next i

        ' The reallocation clears gs_data3, so slots past a group's record count stay 0.
        ReDim Stat.gs_data3(Stat.gs_category - 1, maxrec - 1, Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_category - 1
            For j = 0 To Stat.gs_recnumber(i) - 1
                For k = 0 To Stat.gs_varnumber - 1
                    Stat.gs_data3(i, j, k) = data1(i, j, k)
                Next k
            Next j
        Next i
        set_g01 = 0
        Exit Function
L1:
        g_message = "0/1型データへの変換ができません。(set_g01)"
        set_g01 = 1
    End Function

    Private Sub frmStm_Quant2_New_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference to this form once it is disposed.
        g_frmStm_Quant2_New = Nothing
    End Sub
    Private Sub frmStm_Quant2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Places the form near the top-right corner of the MDI parent.
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        ' dmethod 0 makes cmdNewPredict refuse until an analysis has run.
        dmethod = 0

    End Sub
    Private Sub optDType1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDType1.CheckedChanged
        ' With categories read from the data, the 0/1 view is available and the typed category
        ' counts are not used.
        cmdTo01.Enabled = True
        lblCat1.Enabled = False
        lblCat2.Enabled = False
        txtCat.Enabled = False
    End Sub
    Private Sub optDType2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDType2.CheckedChanged
        ' With data already coded 0/1, txtCat supplies the counts that from_g01 reads.
        cmdTo01.Enabled = False
        lblCat1.Enabled = True
        lblCat2.Enabled = True
        txtCat.Enabled = True
    End Sub

    Private Sub frmStm_Quant2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub Frame1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Frame1.Click
        Me.Focus()
    End Sub

    Private Sub frmStm_Quant2_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the g_frmStm_Quant2 global when the form closes.
        g_frmStm_Quant2 = Nothing
    End Sub

    ''' <summary>
    ''' Runs the per-group analysis and shows each group's function and its item-centred version
    ''' side by side, with constants and misclassification rates. It works for any number of groups.
    ''' </summary>
    Private Sub cmdQuant2b_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuant2b.Click
        On Error GoTo L1

        Dim j, k, istat, kcase As Integer

        g_message = "処理できません。"
        dmethod = 2
        If optData1.Checked = True Then
            kcase = 0
            istat = Stat.stat_makegdata(kcase)
        ElseIf optData2.Checked = True Then
            Stat.gs_category = Val(txtGroup.Text)
            kcase = 1
            istat = Stat.stat_makegdata(kcase)
        End If
        If istat = 1 Then
            GoTo L1
        End If

        If optDType1.Checked = True Then
            istat = set_g01()
        ElseIf optDType2.Checked = True Then
            istat = from_g01()
        End If

        If istat = 1 Then
            GoTo L1
        End If


        istat = set_quant2_Maha3()

        If istat = 1 Then
            GoTo L1
        End If

        org_varnumber = Stat.gs_varnumber
        ' There is one column per group function, then one per centred function. Row
        ' gs_varnumber+2 stays empty, and error labels and rates fill the last two rows.
        g_resgridrow = Stat.gs_varnumber + 4
        g_resgridcol = 2 * Stat.gs_category
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For j = 0 To Stat.gs_varnumber - 1
            g_resgriddata(j + 1, 0) = Stat.gs_varname(j)

        Next j
        g_resgriddata(Stat.gs_varnumber + 1, 0) = "定数項"

        ' The first gs_category columns hold bval3 with bconst3 in the constant row.
        For j = 0 To Stat.gs_category - 1
            g_resgriddata(0, j + 1) = Stat.gs_catname1(j) & "群判別関数"
            For k = 0 To Stat.gs_varnumber - 1
                g_resgriddata(k + 1, j + 1) = bval3(j, k)

            Next k
            g_resgriddata(Stat.gs_varnumber + 1, j + 1) = bconst3(j)
        Next j
        ' The next gs_category columns hold bval4 with bconst4.
        For j = 0 To Stat.gs_category - 1
            g_resgriddata(0, Stat.gs_category + j + 1) = Stat.gs_catname1(j) & "群基準化関数"
            For k = 0 To Stat.gs_varnumber - 1
                g_resgriddata(k + 1, Stat.gs_category + j + 1) = bval4(j, k)
            Next k
            g_resgriddata(Stat.gs_varnumber + 1, Stat.gs_category + j + 1) = bconst4(j)
        Next j


        g_resgriddata(Stat.gs_varnumber + 4, 0) = "誤判別確率"

        For j = 0 To Stat.gs_category - 1
            g_resgriddata(Stat.gs_varnumber + 3, j + 1) = Stat.gs_catname1(j) & "群を他群と"
            g_resgriddata(Stat.gs_varnumber + 4, j + 1) = Format(esterr(j), "0.000")
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "カテゴリウェイト"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 1, Stat.gs_varnumber + 1, g_resgridcol, "0.0000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows every group function's value for each record and the group whose function is highest.
    ''' For sheet data it scores the data01 rows with bval3 and bconst3. For grouped data it lists
    ''' yval2 from the fit.
    ''' </summary>
    Private Sub cmdScoreb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScoreb.Click

        On Error GoTo L1

        Dim i, j, jj, k, istat, jmax, kcase, nrec As Integer
        Dim val1() As Double, data1(,) As Double
        Dim ikk As Integer

        g_message = "処理できません。"
        dmethod = 2
        If Stat.gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        If optData1.Checked = True Then
            kcase = 4
            istat = Stat.stat_makedata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
            istat = set_01()
            If istat = 1 Then
                GoTo L1
            End If
            kcase = 0
            istat = Stat.stat_makegdata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
        ElseIf optData2.Checked = True Then
            Stat.gs_category = Val(txtGroup.Text)
            kcase = 1
            istat = Stat.stat_makegdata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
        End If

        If optDType1.Checked = True Then
            istat = set_g01()
        ElseIf optDType2.Checked = True Then
            istat = from_g01()
        End If

        If istat = 1 Then
            GoTo L1
        End If

        istat = set_quant2_Maha3()
        If istat = 1 Then
            GoTo L1
        End If

        org_varnumber = Stat.gs_varnumber

        If optData1.Checked = True Then
            ' For sheet data, the row count is the current sheet's row count minus
            ' Stat.gs_estnumber. For grouped data it is the total record count with gs_estnumber
            ' reset to 0.
            nrec = g_rownumber(g_currentpage) - Stat.gs_estnumber
        Else
            nrec = 0
            For i = 0 To Stat.gs_category - 1
                nrec = nrec + Stat.gs_recnumber(i)
            Next i
            Stat.gs_estnumber = 0
        End If
        ReDim val1(nrec - 1)
        ReDim data1(Stat.gs_category - 1, nrec - 1)

        ' data01 column jj+1 matches bval3 column jj, because column 0 holds the group. Unselected
        ' rows get the marker value for every group.
        If optData1.Checked = True Then
            ikk = 0
            For i = 0 To nrec - 1
                If Stat.g_varselect(i) = 1 Then
                    For j = 0 To Stat.gs_category - 1
                        data1(j, i) = bconst3(j)
                        For jj = 0 To Stat.gs_varnumber - 1
                            data1(j, i) = data1(j, i) + bval3(j, jj) * Val(data01(ikk, jj + 1))

                        Next jj
                    Next j
                    ikk = ikk + 1
                Else
                    For j = 0 To Stat.gs_category - 1
                        data1(j, i) = -9.99999999E+99
                    Next j
                End If
            Next i
        Else
            MsgBox("欠損値を除去したデータで表示します。")
        End If

        g_resgridrow = nrec
        g_resgridcol = Stat.gs_category + 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "所属群"
        For j = 0 To Stat.gs_category - 1
            g_resgriddata(0, j + 2) = Stat.gs_catname1(j) & "群判別得点"
        Next j
        g_resgriddata(0, Stat.gs_category + 2) = "判別群"

        If optData1.Checked = True Then
            For i = 0 To nrec - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                If Stat.g_varselect(i) = 1 Or i >= nrec Then
                    g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, Stat.gs_vardata(0))
                    For j = 0 To Stat.gs_category - 1
                        g_resgriddata(i + 1, j + 2) = data1(j, i)
                    Next j

                    ' The first group with the strictly highest value wins, so ties go to the
                    ' lower group index.
                    jmax = 0
                    For j = 0 To Stat.gs_category - 1
                        If data1(j, i) > data1(jmax, i) Then
                            jmax = j
                        End If
                    Next j
                    g_resgriddata(i + 1, Stat.gs_category + 2) = Stat.gs_catname1(jmax)
                    ikk = ikk + 1
                Else
                    g_resgriddata(i + 1, 1) = ""
                    For j = 0 To Stat.gs_category - 1
                        g_resgriddata(i + 1, j + 2) = ""
                    Next j
                    g_resgriddata(i + 1, Stat.gs_category + 2) = ""
                End If
            Next i
        Else
            ' ikk runs group by group, the same order in which set_quant2_Maha3 numbered yval2
            ' columns with mrecord.
            ikk = 0
            For i = 0 To Stat.gs_category - 1
                For j = 0 To Stat.gs_recnumber(i) - 1
                    g_resgriddata(ikk + 1, 0) = Stat.gs_recname2(i, j)
                    g_resgriddata(ikk + 1, 1) = Stat.gs_catname1(i)
                    For k = 0 To Stat.gs_category - 1
                        g_resgriddata(ikk + 1, k + 2) = yval2(k, ikk)
                    Next k
                    jmax = 0
                    For k = 0 To Stat.gs_category - 1
                        If yval2(k, ikk) > yval2(jmax, ikk) Then
                            jmax = k
                        End If
                    Next k
                    g_resgriddata(ikk + 1, Stat.gs_category + 2) = Stat.gs_catname1(jmax)
                    ikk = ikk + 1
                Next j
            Next i
        End If
        g_resgridautodecimal = False
        g_resgridcaption = "判別得点"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 2, g_resgridrow, Stat.gs_category + 1, "0.000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Runs the canonical analysis and shows the raw and centred weights per function, constants,
    ''' eigenvalues, contribution ratios and cumulative ratios. For two groups it also shows
    ''' misclassification rates from the first function.
    ''' </summary>
    Private Sub cmdCQuant2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCQuant2.Click
        On Error GoTo L1

        Dim i, j, k, istat, kcase As Integer

        Dim g As Double
        Dim v1(), v2() As Double
        Dim guni(1) As Integer
        Dim p(1) As Double

        g_message = "処理できません。"
        dmethod = 3
        If optData1.Checked = True Then
            kcase = 0
            istat = Stat.stat_makegdata(kcase)
        ElseIf optData2.Checked = True Then
            Stat.gs_category = Val(txtGroup.Text)
            kcase = 1
            istat = Stat.stat_makegdata(kcase)
        End If

        If istat = 1 Then
            GoTo L1
        End If

        If optDType1.Checked = True Then
            istat = set_g01()
        ElseIf optDType2.Checked = True Then
            istat = from_g01()
        End If

        If istat = 1 Then
            GoTo L1
        End If

        istat = set_quant2()

        If istat = 1 Then
            GoTo L1
        End If

        org_varnumber = Stat.gs_varnumber

        ' Same rule for the number of functions as in set_quant2.
        If Stat.gs_varnumber < Stat.gs_category Then
            ndisc = Stat.gs_varnumber
        Else
            ndisc = Stat.gs_category - 1
            g_resgridcol = Stat.gs_varnumber + 1
        End If

        ' Each function's ratio is its eigenvalue over the sum of the first ndisc eigenvalues.
        ' Eigenvalues {3, 1} give ratios {0.75, 0.25} and cumulative {0.75, 1.0}.
        g = 0
        For i = 0 To ndisc - 1
            g = g + ival(i)
        Next i

        ReDim v1(ndisc - 1)

        ReDim v2(ndisc - 1)
        For i = 0 To ndisc - 1
            v1(i) = ival(i) / g
            If i = 0 Then
                v2(i) = v1(i)
            Else
                v2(i) = v2(i - 1) + v1(i)
            End If
        Next i

        ' With the sign alignment done, group 0 is wrong below 0 and group 1 at or above 0 on the
        ' first function.
        If Stat.gs_category = 2 Then
            guni(0) = 0
            For i = 0 To Stat.gs_recnumber(0) - 1
                If yvalc(0, i, 0) < 0 Then
                    guni(0) = guni(0) + 1
                End If
            Next i
            guni(1) = 0
            For i = 0 To Stat.gs_recnumber(1) - 1
                If yvalc(1, i, 0) >= 0 Then
                    guni(1) = guni(1) + 1
                End If
            Next i

            p(0) = guni(0) / Stat.gs_recnumber(0)
            p(1) = guni(1) / Stat.gs_recnumber(1)
        End If

        ' Two extra rows hold the cut point and the error rates for two groups.
        If Stat.gs_category = 2 Then
            g_resgridrow = Stat.gs_varnumber + 7
        Else
            g_resgridrow = Stat.gs_varnumber + 4
        End If
        ' The first ndisc columns hold aval3 and the next ndisc columns hold aval4.
        g_resgridcol = 2 * ndisc
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For j = 0 To Stat.gs_varnumber - 1
            g_resgriddata(j + 1, 0) = Stat.gs_varname(j)
        Next j
        g_resgriddata(Stat.gs_varnumber + 1, 0) = "定数項"
        For j = 0 To ndisc - 1
            g_resgriddata(0, j + 1) = "判別" & Format((j + 1), "")
            g_resgriddata(0, ndisc + j + 1) = "基準化" & Format((j + 1), "")
        Next j


        For k = 0 To ndisc - 1
            For j = 0 To Stat.gs_varnumber - 1
                g_resgriddata(j + 1, k + 1) = aval3(j, k)
                g_resgriddata(j + 1, ndisc + k + 1) = aval4(j, k)
            Next j
            g_resgriddata(Stat.gs_varnumber + 1, k + 1) = aconst3(k)
            g_resgriddata(Stat.gs_varnumber + 1, ndisc + k + 1) = aconst4(k)
        Next k
        g_resgriddata(Stat.gs_varnumber + 2, 0) = "固有値"
        g_resgriddata(Stat.gs_varnumber + 3, 0) = "寄与率"
        g_resgriddata(Stat.gs_varnumber + 4, 0) = "累積寄与率"
        For j = 0 To ndisc - 1
            g_resgriddata(Stat.gs_varnumber + 2, j + 1) = ival(j)
            g_resgriddata(Stat.gs_varnumber + 3, j + 1) = v1(j)
            g_resgriddata(Stat.gs_varnumber + 4, j + 1) = v2(j)
        Next j

        If Stat.gs_category = 2 Then
            g_resgriddata(Stat.gs_varnumber + 5, 0) = "判別の分点"
            g_resgriddata(Stat.gs_varnumber + 5, 1) = "0"

            g_resgriddata(Stat.gs_varnumber + 7, 0) = "誤判別確率"
            For j = 0 To Stat.gs_category - 1
                g_resgriddata(Stat.gs_varnumber + 6, j + 1) = Stat.gs_catname1(j) & "群を他群と"
                g_resgriddata(Stat.gs_varnumber + 7, j + 1) = Format(p(j), "0.000")
            Next j

        End If

        g_resgridautodecimal = False
        g_resgridcaption = "カテゴリウェイト"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, Stat.gs_varnumber + 1, g_resgridcol, "0.0000")
        ' The eigenvalue and ratio rows get three decimals, and the weight rows four.
        g_frmResultGrid.set_format(Stat.gs_varnumber + 2, 1, Stat.gs_varnumber + 4, ndisc + 1, "0.000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows each record's canonical scores, plus a predicted group for two groups and the group
    ''' mean scores at the bottom. For sheet data it scores the data01 rows with aval3 and aconst3.
    ''' For grouped data it lists yvalc.
    ''' </summary>
    Private Sub cmdCScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCScore.Click

        On Error GoTo L1

        Dim i, j, jj, k, istat, kcase, nrowcs As Integer
        Dim data2(,) As Double
        Dim ikk As Integer


        g_message = "処理できません。"
        dmethod = 3
        If Stat.gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If


        If optData1.Checked = True Then
            kcase = 4
            istat = Stat.stat_makedata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
            istat = set_01()
            If istat = 1 Then
                GoTo L1
            End If
            kcase = 0
            istat = Stat.stat_makegdata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
        ElseIf optData2.Checked = True Then
            Stat.gs_category = Val(txtGroup.Text)
            kcase = 1
            istat = Stat.stat_makegdata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
        End If

        If optDType1.Checked = True Then
            istat = set_g01()
        ElseIf optDType2.Checked = True Then
            istat = from_g01()
        End If
        If istat = 1 Then
            GoTo L1
        End If

        istat = set_quant2()

        If istat = 1 Then
            GoTo L1
        End If

        org_varnumber = Stat.gs_varnumber

        If Stat.gs_varnumber < Stat.gs_category Then
            ndisc = Stat.gs_varnumber
        Else
            ndisc = Stat.gs_category - 1
            g_resgridcol = Stat.gs_varnumber + 1
        End If

        nrowcs = g_rownumber(g_currentpage)

        ReDim data2(nrowcs - 1, ndisc - 1)
        If optData1.Checked = True Then
            ' ikk restarts for every function, because data01 rows are walked again for each score
            ' column.
            For i = 0 To ndisc - 1
                ikk = 0
                For j = 0 To nrowcs - 1
                    If Stat.g_varselect(j) = 1 Then
                        data2(j, i) = aconst3(i)
                        For jj = 0 To Stat.gs_varnumber - 1
                            data2(j, i) = data2(j, i) + aval3(jj, i) * Val(data01(ikk, jj + 1))
                        Next jj
                        ikk = ikk + 1
                    Else
                        data2(j, i) = -9.99999999E+99
                    End If
                Next j
            Next i
        Else
            MsgBox("欠損値を除去したデータで表示します。")
        End If

        ' A blank row and one row per group are added below the records for the group mean block.
        If optData1.Checked = True Then
            g_resgridrow = nrowcs + Stat.gs_category + 1
        Else
            ikk = 0
            For i = 0 To Stat.gs_category - 1
                ikk = ikk + Stat.gs_recnumber(i)
            Next i
            nrowcs = ikk
            g_resgridrow = nrowcs + Stat.gs_category + 1
        End If

        ' With two groups and at least two dummy columns, ndisc is 1, so column 3 holds the
        ' predicted group next to the single score.
        If Stat.gs_category = 2 Then
            g_resgridcol = ndisc + 2
        Else
            g_resgridcol = ndisc + 1
        End If
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "所属群"
        For j = 0 To ndisc - 1
            g_resgriddata(0, j + 2) = "判別得点" & Format((j + 1), "")
        Next j
        If Stat.gs_category = 2 Then
            g_resgriddata(0, 3) = "予測群"
        End If
        If optData1.Checked = True Then
            For i = 0 To nrowcs - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                If Stat.g_varselect(i) = 1 Then
                    g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, Stat.gs_vardata(0))
                    For j = 0 To ndisc - 1
                        If data2(i, j) <> -9.99999999E+99 Then
                            g_resgriddata(i + 1, j + 2) = data2(i, j)
                            If Stat.gs_category = 2 Then
                                ' A score at or above 0 predicts group 0, relying on the sign
                                ' alignment in set_quant2.
                                If data2(i, j) >= 0 Then
                                    g_resgriddata(i + 1, 3) = Stat.gs_catname1(0)
                                Else
                                    g_resgriddata(i + 1, 3) = Stat.gs_catname1(1)
                                End If

                            End If
                        End If
                    Next j
                End If
            Next i
        Else
            ikk = 0
            For i = 0 To Stat.gs_category - 1
                For k = 0 To Stat.gs_recnumber(i) - 1
                    g_resgriddata(ikk + 1, 0) = Stat.gs_recname2(i, k)
                    g_resgriddata(ikk + 1, 1) = Stat.gs_catname1(i)
                    For j = 0 To ndisc - 1
                        g_resgriddata(ikk + 1, j + 2) = yvalc(i, k, j)
                    Next j
                    If Stat.gs_category = 2 Then
                        If yvalc(i, k, 0) >= 0 Then
                            g_resgriddata(ikk + 1, 3) = Stat.gs_catname1(0)
                        Else
                            g_resgriddata(ikk + 1, 3) = Stat.gs_catname1(1)
                        End If

                    End If
                    ikk = ikk + 1
                Next k
            Next i
        End If
        ' Group mean scores start two rows below the last record, with the block label sharing the
        ' first group's row.
        g_resgriddata(nrowcs + 2, 0) = "群別得点平均"
        For j = 0 To Stat.gs_category - 1

            g_resgriddata(nrowcs + j + 2, 1) = Stat.gs_catname1(j)
            For k = 0 To ndisc - 1
                g_resgriddata(nrowcs + j + 2, k + 2) = ygmeanc(j, k)

            Next k

        Next

        g_resgridautodecimal = False
        g_resgridcaption = "判別得点"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, ndisc + 1, "0.000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fills both axis lists with the names of the available canonical scores so cmdScat_Click can
    ''' plot two of them. At least two functions are required.
    ''' </summary>
    Private Sub cmdAxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxis.Click

        Dim i, istat, kcase As Integer

        If optData1.Checked = True Then
            If Stat.gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L0
            End If
            kcase = 0
        ElseIf optData2.Checked = True Then
            If Stat.gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo L0
            End If
            Stat.gs_category = Val(txtGroup.Text)
            ' Grouped input must spread the selected columns evenly over the groups.
            If Stat.gs_pvarnumber Mod Stat.gs_category <> 0 Then
                g_message = "変数の数のエラーです。"
                GoTo L0
            End If
            kcase = 1
        End If

        istat = Stat.stat_makegdata(kcase)
        If istat = 1 Then
            GoTo L0
        End If

        If Stat.gs_category < 2 Then
            g_message = "群の数が違います。"
            GoTo L0
        End If

        ' Here gs_varnumber is the count left by stat_makegdata, before any dummy expansion.
        If Stat.gs_varnumber < Stat.gs_category Then
            ndisc = Stat.gs_varnumber
        Else
            ndisc = Stat.gs_category - 1
        End If

        ' Both axis boxes are cleared when fewer than two functions exist.
        If ndisc <= 1 Then
            g_message = "判別関数が２つ以上ないと設定できません。"
            Me.cmbAxis1.Text = ""
            Me.cmbAxis2.Text = ""
            GoTo L0
        End If

        cmbAxis1.Items.Clear()
        cmbAxis2.Items.Clear()


        ' List position i stands for function i, which cmdScat_Click reads back through
        ' SelectedIndex.
        For i = 0 To ndisc - 1
            cmbAxis1.Items.Add("判別得点" & Format((i + 1), ""))
            cmbAxis2.Items.Add("判別得点" & Format((i + 1), ""))
        Next i
        cmbAxis1.Text = "判別得点1"
        cmbAxis2.Text = "判別得点2"

        Exit Sub

L0:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Reruns the canonical analysis and fills g_resgraphdata with two chosen scores per record,
    ''' labelled by group, for a scatter plot. Either axis can be reversed.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        On Error GoTo L1

        Dim i, j, k, k1, k2, istat, kcase, nrec As Integer


        g_message = "処理できません。"
        dmethod = 3
        If Stat.gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        If optData1.Checked = True Then
            kcase = 4
            istat = Stat.stat_makedata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
            istat = set_01()
            If istat = 1 Then
                GoTo L1
            End If
            kcase = 0
            istat = Stat.stat_makegdata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
        ElseIf optData2.Checked = True Then
            Stat.gs_category = Val(txtGroup.Text)
            kcase = 1
            istat = Stat.stat_makegdata(kcase)
            If istat = 1 Then
                GoTo L1
            End If
        End If

        If optDType1.Checked = True Then
            istat = set_g01()
        ElseIf optDType2.Checked = True Then
            istat = from_g01()
        End If
        If istat = 1 Then
            GoTo L1
        End If

        istat = set_quant2()

        If istat = 1 Then
            GoTo L1
        End If

        If Stat.gs_varnumber < Stat.gs_category Then
            ndisc = Stat.gs_varnumber
        Else
            ndisc = Stat.gs_category - 1
            g_resgridcol = Stat.gs_varnumber + 1
        End If

        org_varnumber = Stat.gs_varnumber

        nrec = 0
        For i = 0 To Stat.gs_category - 1
            nrec = nrec + Stat.gs_recnumber(i)
        Next i

        g_resgraphrow = nrec
        g_resgraphcol = 3
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        g_resgraphdata(0, 1) = "所属群"
        g_resgraphdata(0, 2) = cmbAxis1.Text
        g_resgraphdata(0, 3) = cmbAxis2.Text

        ' This check comes after the graph array is sized, so a failure leaves it allocated but
        ' unused.
        If ndisc <= 1 Then
            g_message = "判別関数が２つ以上ないと表示できません。"
            GoTo L1
        End If

        ' SelectedIndex is -1 when nothing is chosen. Otherwise it is the function index into
        ' yvalc's third dimension.
        k1 = cmbAxis1.SelectedIndex
        k2 = cmbAxis2.SelectedIndex
        If k1 < 0 Or k2 < 0 Then
            g_message = "軸を選択して下さい。"
            GoTo L1
        End If

        k = 0
        For i = 0 To Stat.gs_category - 1
            For j = 0 To Stat.gs_recnumber(i) - 1
                g_resgraphdata(k + 1, 0) = Stat.gs_recname2(i, j)
                g_resgraphdata(k + 1, 1) = Stat.gs_catname1(i)
                g_resgraphdata(k + 1, 2) = Format(yvalc(i, j, k1), "0.000")
                g_resgraphdata(k + 1, 3) = Format(yvalc(i, j, k2), "0.000")
                k = k + 1
            Next j
        Next i

        g_resgraphcaption = "多重散布図　判別得点" & Format((k2 + 1), "") & "/判別得点" & Format((k1 + 1), "")
        ' Negating the formatted text converts it to a number, so reversed values lose the "0.000"
        ' formatting.
        If chkRevx.Checked = True Then
            For j = 0 To g_resgraphrow - 1
                g_resgraphdata(j + 1, 2) = -g_resgraphdata(j + 1, 2)
            Next j
        End If
        If chkRevy.Checked = True Then
            For j = 0 To g_resgraphrow - 1
                g_resgraphdata(j + 1, 3) = -g_resgraphdata(j + 1, 3)
            Next j
        End If

        ' Graph settings go through globals that are set before the graph form is created.
        g_graphtype = 15
        g_integer(1) = 1
        g_integer(2) = 1

        g_double(0) = Val(txtStd.Text)
        g_string(0) = txtStd.Text

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Recodes new sheet rows into the 0/1 layout of the last fitted model using the stored
    ''' catname, nitem and titem. It flags rows with blanks or unseen values and returns 1 with
    ''' g_message set on any mismatch.
    ''' </summary>
    Private Function chk_01() As Integer

        On Error GoTo L0

        Dim i, j, k, nrec, l, ncat, ivnum As Integer

        ' nrec and gs_data refer to the new data loaded by stat_makedata(100) in the caller.
        nrec = Stat.gs_recnumber(0)
        ivnum = org_varnumber

        ' Width follows the fitted model's column count, so newdata columns line up with bval3.
        ReDim newdata(nrec - 1, ivnum - 1)
        For j = 0 To nrec - 1
            For k = 0 To ivnum - 1
                newdata(j, k) = 0
            Next k
        Next j

        ReDim use(nrec - 1)

        If chkTarget.Checked = False Then
            ' Without a target column every column is an item, so the count must equal the trained
            ' item count.
            If maxitem <> Stat.gs_varnumber Then
                g_message = "元のアイテムの数と違います。"
                chk_01 = 1
                Exit Function
            End If
            For i = 0 To nrec - 1
                use(i) = 1
                For j = 0 To Stat.gs_varnumber - 1
                    ' A blank value sets use to 0 and skips the rest of the row. A blank found
                    ' after an unseen value also resets use to 0, so that row is skipped rather
                    ' than reported.
                    If Stat.gs_data(i, j) = "" Then
                        use(i) = 0
                        Exit For
                    End If
                    ncat = 0
                    For l = 0 To nitem(j) - 1
                        ' A value matching a trained category sets that category's column.
                        If catname(j, l) = Stat.gs_data(i, j) Then
                            newdata(i, titem(j) + l) = 1
                            ncat = 1
                        End If
                    Next l
                    If ncat = 0 Then
                        use(i) = -1
                    End If
                Next j
            Next i
        Else
            ' With a target column, column 0 is the actual group and items start at column 1,
            ' hence the j-1 indexing.
            If maxitem <> Stat.gs_varnumber - 1 Then
                g_message = "元のアイテムの数と違います。"
                chk_01 = 1
                Exit Function
            End If
            For i = 0 To nrec - 1
                use(i) = 1
                For j = 1 To Stat.gs_varnumber - 1
                    If Stat.gs_data(i, j) = "" Then
                        use(i) = 0
                        Exit For
                    End If
                    ncat = 0
                    For l = 0 To nitem(j - 1) - 1
                        If catname(j - 1, l) = Stat.gs_data(i, j) Then
                            newdata(i, titem(j - 1) + l) = 1
                            ncat = 1
                        End If
                    Next l
                    If ncat = 0 Then
                        use(i) = -1
                    End If
                Next j
            Next i
        End If
        ' The first row with an unseen value is reported with its 1-based number.
        For i = 0 To nrec - 1
            If use(i) = -1 Then
                g_message = "分類に含まれないデータがあります。（" + Format(i + 1, "") & "行目）"
                chk_01 = 1
                Exit Function
            End If
        Next i


        chk_01 = 0
        Exit Function

L0:
        g_message = "新しいデータに問題があります。(chk_01)"
        chk_01 = 1
    End Function
    ''' <summary>
    ''' Scores each usable new row under every stored group function and picks the highest. It fills
    ''' the grid with scores and predicted groups, plus actual groups and a correct rate when a
    ''' target column is present. The layout follows dmethod: one score for method 1 and one per
    ''' group for method 2.
    ''' </summary>
    Private Function disp_zan_new() As Integer

        On Error GoTo L0

        Dim i, j, k, ksum, kcount, nrec, nvar As Integer
        Dim estg(,) As Object, maxestg As Double, maxestgp() As Integer


        nrec = Stat.gs_recnumber(0)
        nvar = org_varnumber
        ReDim estg(nrec - 1, Stat.gs_category - 1)
        ReDim maxestgp(nrec - 1)

        ' Rows with use 0 stay blank. Rows with use 1 are scored. The running maximum starts at
        ' the marker value and updates only on a strictly higher score, so ties go to the lower
        ' group.
        For i = 0 To nrec - 1
            If use(i) = 0 Then
                For j = 0 To Stat.gs_category - 1
                    estg(i, j) = ""
                Next j
            ElseIf use(i) = 1 Then
                maxestg = -9.99999999E+99
                For j = 0 To Stat.gs_category - 1
                    estg(i, j) = bconst3(j)
                    For k = 0 To nvar - 1
                        estg(i, j) = estg(i, j) + bval3(j, k) * newdata(i, k)
                    Next k
                    If maxestg < estg(i, j) Then
                        maxestg = estg(i, j)
                        maxestgp(i) = j
                    End If
                Next j
            End If
        Next i

        If chkTarget.Checked = False Then

            g_resgridrow = nrec

            If dmethod = 1 Then
                g_resgridcol = 2
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "判別得点"
                g_resgriddata(0, 2) = "判別群"
            ElseIf dmethod = 2 Then
                g_resgridcol = Stat.gs_category + 1
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                For j = 0 To Stat.gs_category - 1
                    g_resgriddata(0, j + 1) = "判別得点" & Format((j + 1), "")
                Next j
                g_resgriddata(0, Stat.gs_category + 1) = "判別群"
            End If

            For i = 0 To nrec - 1
                g_resgriddata(i + 1, 0) = Stat.gs_recname1(i)

                If dmethod = 1 Then

                    If use(i) = 0 Then
                        g_resgriddata(i + 1, 1) = ""
                        g_resgriddata(i + 1, 2) = ""
                    Else
                        ' The difference of the two group functions equals bval1 · x + bconst3(0)
                        ' - bconst3(1). For a symmetric p2 that constant equals bconst1, so the
                        ' cut at 0 matches cmdScore_Click.
                        g_resgriddata(i + 1, 1) = estg(i, 0) - estg(i, 1)
                        g_resgriddata(i + 1, 2) = Stat.gs_catname1(maxestgp(i))
                    End If

                ElseIf dmethod = 2 Then

                    If use(i) = 0 Then
                        For j = 0 To Stat.gs_category - 1
                            g_resgriddata(i + 1, j + 1) = ""
                        Next j
                        g_resgriddata(i + 1, Stat.gs_category + 1) = ""
                    Else

                        For j = 0 To Stat.gs_category - 1
                            g_resgriddata(i + 1, j + 1) = estg(i, j)
                        Next j
                        g_resgriddata(i + 1, Stat.gs_category + 1) = Stat.gs_catname1(maxestgp(i))
                    End If

                End If

            Next i

        Else

            g_resgridrow = nrec
            If dmethod = 1 Then
                g_resgridcol = 4
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "所属群"
                g_resgriddata(0, 2) = "判別得点"
                g_resgriddata(0, 3) = "判別群"
            ElseIf dmethod = 2 Then
                g_resgridcol = Stat.gs_category + 3
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "所属群"
                For j = 0 To Stat.gs_category - 1
                    g_resgriddata(0, j + 2) = "判別得点" & Format((j + 1), "")
                Next j
                g_resgriddata(0, Stat.gs_category + 2) = "判別群"
            End If

            kcount = 0
            ksum = 0
            For i = 0 To nrec - 1
                g_resgriddata(i + 1, 0) = Stat.gs_recname1(i)
                g_resgriddata(i + 1, 1) = Stat.gs_data(i, 0)

                If dmethod = 1 Then

                    If use(i) = 0 Then
                        g_resgriddata(i + 1, 2) = ""
                        g_resgriddata(i + 1, 3) = ""
                    Else
                        g_resgriddata(i + 1, 2) = estg(i, 0) - estg(i, 1)
                        g_resgriddata(i + 1, 3) = Stat.gs_catname1(maxestgp(i))
                    End If

                ElseIf dmethod = 2 Then

                    If use(i) = 0 Then
                        For j = 0 To Stat.gs_category - 1
                            g_resgriddata(i + 1, j + 2) = ""
                        Next j
                        g_resgriddata(i + 1, Stat.gs_category + 2) = ""
                    Else
                        For j = 0 To Stat.gs_category - 1
                            g_resgriddata(i + 1, j + 2) = estg(i, j)
                        Next j
                        g_resgriddata(i + 1, Stat.gs_category + 2) = Stat.gs_catname1(maxestgp(i))
                    End If
                End If

                ' Only rows with both an actual and a predicted group count. A row counts as
                ' correct when the two names are equal, so 12 matches in 15 rows give 0.8.
                If CStr(g_resgriddata(i + 1, 1)) <> "" And CStr(g_resgriddata(i + 1, g_resgridcol - 1)) <> "" Then
                    kcount = kcount + 1
                    If g_resgriddata(i + 1, 1) = g_resgriddata(i + 1, g_resgridcol - 1) Then
                        ksum = ksum + 1
                    End If
                End If

            Next i

            g_resgriddata(0, g_resgridcol) = "正解率"
            ' The correct rate goes in the last column of row 1, with its label in the header row.
            g_resgriddata(1, g_resgridcol) = CDbl(ksum) / CDbl(kcount)
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "新データの予測"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        If chkTarget.Checked = True Then
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol - 2, "0.000")
            g_frmResultGrid.set_format(1, g_resgridcol, 1, g_resgridcol, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol - 1, "0.000")
        End If

        disp_zan_new = 0

        Exit Function
L0:
        disp_zan_new = 1
        g_message = "結果表示に問題があります。(disp_zan_new)"

    End Function
    ''' <summary>
    ''' Scores new sheet rows with the group functions of the last two-group or per-group run. It
    ''' loads the rows, recodes them with chk_01, then shows the predictions with disp_zan_new.
    ''' </summary>
    Private Sub cmdNewPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewPredict.Click
        On Error GoTo L1

        Dim istat As Integer

        g_message = "処理できません。"
        ' Canonical runs and grouped input are refused, because chk_01 and disp_zan_new use bval3,
        ' bconst3 and sheet-row data.
        If dmethod = 0 Then
            g_message = "一度数量化Ⅱ類を実行して下さい。"
            GoTo L1
        ElseIf dmethod = 3 Then
            g_message = "正準形式では利用できません。"
            GoTo L1
        ElseIf optData2.Checked = True Then
            g_message = "群別データは利用できません。"
            GoTo L1
        End If

        ' Kind 100 loads the new rows whose values chk_01 reads from Stat.gs_data.
        istat = Stat.stat_makedata(100)
        If istat = 1 Then
            GoTo L1
        End If
        istat = chk_01()
        If istat = 1 Then
            GoTo L1
        End If
        istat = disp_zan_new()
        If istat = 1 Then
            GoTo L1
        End If

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)

    End Sub

End Class
