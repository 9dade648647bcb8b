' Fits least-squares regressions of the first column of ts_data on the other columns, then turns
' the results into result grids and a graph formula. set_tscovar supplies means and sample
' covariances. The set_tsreg routines solve for coefficients into breg, with breg(0) as the
' constant, and two of them also write predictions into yreg. The disp_ routines copy breg, yreg,
' mcorrel, cdet or tv, rv, ev into the shared g_resgrid and g_resgraph fields before creating a
' new result form, so a fit must run first. Functions return 0 on success and 1 with g_message set
' on a trapped error. Option Compare Text makes the combo-box text comparisons case-insensitive.
Option Compare Text
Imports System.Math

Partial Public Class frmStm_TSeries
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Computes each column's mean and unbiased sample variance in one pass from the sum and the
    ''' sum of squares: var = (sum of x^2 - n*mean^2)/(n - 1). For 1, 2, 3: s1 = 6, s2 = 14, mean =
    ''' 2, var = 14/2 - 4*3/2 = 1. ts_mean and ts_var are not resized here, so they must already
    ''' hold ts_varnumber entries, and ts_recnumber must be at least 2 for the divisor n - 1.
    ''' </summary>
    Private Function set_tsmean() As Integer
        On Error GoTo err_
        '********************************************
        '*      平均と分散の設定                    *
        '*      function set_tsmean                 *
        '*      in      ts_data()                   *
        '*      out     ts_mean()                   *
        '*              ts_var()                    *
        '******************************************** 
        Dim l1 As Integer
        Dim s1 As Double
        Dim s2 As Double
        Dim i, j As Integer
        j = ts_recnumber
        For l1 = 0 To ts_varnumber - 1
            s1 = 0
            s2 = 0
            For i = 0 To j - 1
                s1 = s1 + ts_data(i, l1)
                s2 = s2 + ts_data(i, l1) ^ 2
            Next
            ts_mean(l1) = s1 / j
            ts_var(l1) = s2 / (j - 1) - ts_mean(l1) ^ 2 * j / (j - 1)
        Next
        ' Returning here keeps a successful run from falling through into the error handler below.
        Return 0
err_:
        g_message = "平均と分散の計算に問題があります。"
        Return 1
    End Function
    ''' <summary>
    ''' Fills ts_covar with the unbiased covariance of every column pair, using the same sum-based
    ''' form as set_tsmean, so the diagonal holds each column's variance and the matrix is
    ''' symmetric. For x = 1, 2, 3 and y = 2, 4, 6: s3 = 28, the means are 2 and 4, and cv = 28/2 -
    ''' 2*4*3/2 = 2. Both arrays are re-created here, so earlier contents are lost, and the column
    ''' sums are recomputed for every pair.
    ''' </summary>
    Private Function set_tscovar() As Integer
        On Error GoTo err_
        '********************************************
        '*      平均と共分散の設定                  *
        '*      function set_tscovar                *
        '*      in      ts_data()                   *
        '*      out     ts_covar()                  *
        '*              ts_mean()                   *
        '******************************************** 
        ReDim ts_mean(ts_varnumber - 1)
        ReDim ts_covar(ts_varnumber - 1, ts_varnumber - 1)
        Dim l1, l2 As Integer
        Dim s1, s2, s3 As Double
        Dim ms1, ms2, cv As Double
        Dim i As Integer
        Dim j As Integer
        j = ts_recnumber
        For l1 = 0 To ts_varnumber - 1
            For l2 = 0 To ts_varnumber - 1
                s1 = 0
                s2 = 0
                s3 = 0
                For i = 0 To j - 1
                    s1 = s1 + ts_data(i, l1)
                    s2 = s2 + ts_data(i, l2)
                    s3 = s3 + ts_data(i, l1) * ts_data(i, l2)
                Next
                ms1 = s1 / j
                ms2 = s2 / j
                cv = s3 / (j - 1) - ms1 * ms2 * j / (j - 1)
                ts_covar(l1, l2) = cv
            Next
            ' s1 depends only on l1, so after the inner loop it still holds column l1's sum and
            ' gives that column's mean.
            ts_mean(l1) = s1 / j
        Next
        Return 0
err_:
        g_message = "共分散の設定に問題があります。(set_covar)"
        Return 1
    End Function
    ''' <summary>
    ''' Fits by the normal equations on a design matrix with a constant 1 in column 0 and the
    ''' explanatory columns of ts_data after it, taking column 0 of ts_data as the response. It then
    ''' forces the constant term to zero and writes in-sample predictions into yreg from index 0.
    ''' set_tscovar is called only for its side effects and its failure check, because the
    ''' covariances are not read here.
    ''' </summary>
    Private Function set_tsreg() As Integer
        On Error GoTo err_
        '****************************************************
        '*      重回帰分析                                  *
        '*      out    breg(0):定数項                       *
        '****************************************************
        '*     1.共分散の設定 set_tscovar()                 *
        '*     2.回帰係数の計算                             *
        '*      mat_inv() in Mutil is used                  *
        '****************************************************
        Dim l As Integer
        l = ts_recnumber

        Dim int1 As Integer
        int1 = set_tscovar()

        If int1 = 1 Then
            GoTo err_
        End If

        '*     2.行列式の演算                               *
        Dim i, j As Integer
        Dim xmat(ts_varnumber - 1, ts_varnumber - 1) As Double
        Dim invxmat(ts_varnumber - 1, ts_varnumber - 1) As Double
        Dim yvec(ts_varnumber - 1) As Double
        Dim bvec(ts_varnumber - 1) As Double
        Dim xmat1(ts_recnumber - 1, ts_varnumber - 1) As Double
        Dim d1() As Double
        Dim d2() As Double
        ' Column 0 of ts_data is the response, so its slot in the design matrix is replaced by 1
        ' to carry the constant term.
        For j = 0 To ts_recnumber - 1
            For i = 0 To ts_varnumber - 1
                If i = 0 Then
                    xmat1(j, i) = 1
                Else
                    xmat1(j, i) = ts_data(j, i)
                End If
            Next
        Next
        ' xmat = X'X: for each pair of design columns i and j, the sum over records of their
        ' products.
        For i = 0 To ts_varnumber - 1
            For j = 0 To ts_varnumber - 1
                xmat(i, j) = 0
                For int1 = 0 To ts_recnumber - 1
                    xmat(i, j) = xmat(i, j) + xmat1(int1, i) * xmat1(int1, j)
                Next
            Next
        Next
        '*      逆行列作成                              *
        int1 = mat_inv(xmat, ts_varnumber, invxmat)
        ' mat_inv signals failure with 0, the opposite of this file's convention, so a 0 result
        ' takes the error path.
        If int1 = 0 Then
            GoTo err_
        End If
        '        beta = (X'X)^^ * X'Y
        '*      terms of yvec                           *
        For i = 0 To ts_varnumber - 1
            ' yvec = X'y: each design column dotted with the response column 0.
            yvec(i) = 0
            For int1 = 0 To ts_recnumber - 1
                yvec(i) = yvec(i) + xmat1(int1, i) * ts_data(int1, 0)
            Next
        Next
        '*      beta  = (X'X)^^ * X'Y                                     *
        For i = 0 To ts_varnumber - 1
            ' bvec = (X'X)^-1 X'y gives the unconstrained least-squares coefficients, with bvec(0)
            ' as the constant.
            bvec(i) = 0
            For j = 0 To ts_varnumber - 1
                bvec(i) = bvec(i) + invxmat(i, j) * yvec(j)
            Next
        Next


        ReDim d1(ts_varnumber - 1)
        ReDim d2(ts_varnumber - 1)

        ' d1 = (bvec(0)/inv(0,0), 0, ...) and d2 = (X'X)^-1 d1 give the constrained least-squares
        ' correction for the restriction b0 = 0. Since d2(0) = inv(0,0)*bvec(0)/inv(0,0) =
        ' bvec(0), breg(0) comes out zero up to rounding, and the slopes are adjusted to match.
        ' invxmat(0,0) must be non-zero.
        For i = 0 To ts_varnumber - 1
            If i = 0 Then
                d1(i) = bvec(0) / invxmat(0, 0)
            Else
                d1(i) = 0
            End If
        Next
        For i = 0 To ts_varnumber - 1
            d2(i) = 0
            For j = 0 To ts_varnumber - 1
                d2(i) = d2(i) + invxmat(i, j) * d1(j)
            Next
        Next

        ReDim breg(ts_varnumber - 1)

        For i = 0 To ts_varnumber - 1

            '*     原点を通る回帰直線を設定                         *
            breg(i) = bvec(i) - d2(i)
        Next

        ' ReDim yreg(nmax) gives nmax + 1 elements, and only the first ts_recnumber are filled, so
        ' nmax must be at least ts_recnumber - 1.
        ReDim yreg(nmax)

        For i = 0 To ts_recnumber - 1
            '*     予測値の設定                                     *
            yreg(i) = breg(0)
            For j = 1 To ts_varnumber - 1
                yreg(i) = yreg(i) + breg(j) * ts_data(i, j)
            Next
        Next

        Return 0

err_:
        g_message = "重回帰分析の計算に問題があります。(set_tsreg)"
        Return 1
    End Function
    ''' <summary>
    ''' Solves for the slopes from centred moments instead of the raw design matrix. The explanatory
    ''' block of ts_covar is inverted and applied to each column's covariance with column 0, and
    ''' then the constant is mean(y) - sum of b_i*mean(x_i). For x = 1, 2, 3 and y = 2, 4, 6: var(x)
    ''' = 1, cov(x, y) = 2, the slope is 2 and the constant is 4 - 2*2 = 0. No predictions are
    ''' produced, and ts_varnumber must be at least 2.
    ''' </summary>
    Private Function set_tsreg2() As Integer
        On Error GoTo err_
        '****************************************************
        '*      重回帰分析                                  *
        '*      out    breg(0):定数項                       *
        '****************************************************
        '*     1.共分散の設定 set_tscovar()                 *
        '*     2.回帰係数の計算                             *
        '*      mat_inv() in Mutil is used                  *
        '****************************************************
        Dim l As Integer
        l = ts_recnumber

        Dim int1 As Integer
        int1 = set_tscovar()

        If int1 = 1 Then
            GoTo err_
        End If

        '*     2.行列式の演算                               *
        Dim i, j As Integer
        Dim d1 As Double
        Dim xmat(ts_varnumber - 2, ts_varnumber - 2) As Double
        Dim invxmat(ts_varnumber - 2, ts_varnumber - 2) As Double
        Dim yvec(ts_varnumber - 2) As Double
        Dim bvec(ts_varnumber - 1) As Double
        ' Shifting both indices by one drops the response, so xmat is the square block for the
        ' explanatory columns only.
        For i = 0 To ts_varnumber - 2
            For j = 0 To ts_varnumber - 2
                xmat(i, j) = ts_covar(i + 1, j + 1)
            Next
            yvec(i) = ts_covar(i + 1, 0)
        Next
        int1 = mat_inv(xmat, ts_varnumber - 1, invxmat)
        If int1 = 0 Then
            GoTo err_
        End If
        '        beta = (X'X)^^ * X'Y
        For i = 1 To ts_varnumber - 1
            ' Slope i goes into bvec(i) but uses row i - 1 of the inverse, because invxmat has no
            ' row for the response.
            bvec(i) = 0
            For j = 0 To ts_varnumber - 2
                bvec(i) = bvec(i) + invxmat(i - 1, j) * yvec(j)
            Next
        Next
        ' The constant must come after the slopes, because it combines them with the ts_mean
        ' values set by set_tscovar.
        d1 = ts_mean(0)
        For i = 1 To ts_varnumber - 1
            d1 = d1 - bvec(i) * ts_mean(i)
        Next
        bvec(0) = d1

        ReDim breg(ts_varnumber - 1)

        For i = 0 To ts_varnumber - 1
            '*     回帰係数を設定                                   *
            breg(i) = bvec(i)
        Next


        Return 0

err_:
        g_message = "重回帰分析の計算に問題があります。(set_tsreg2)"
        Return 1
    End Function
    ''' <summary>
    ''' Fits like set_tsreg2, then fills yreg with fitted values for the ts_recnumber records
    ''' starting at dstart and emax extrapolated values starting at rmax. It back-transforms with
    ''' Exp for the exponentiated model forms and finishes with the correlation mcorrel between
    ''' fitted and observed values and cdet = mcorrel^2. Mode 0 checks cmbAModel against amodel, and
    ''' mode 1 checks cmbAmpModel against ampmodel.
    ''' </summary>
    Private Function set_tsregvar(ByVal mode As Integer) As Integer
        On Error GoTo err_
        '****************************************************
        '*      重回帰分析                                  *
        '*      in     mode : 0  /  1                       *
        '*      out    breg(0):定数項                       *
        '****************************************************
        '*     1.共分散の設定 set_tscovar()                 *
        '*     2.回帰係数の計算                             *
        '*      mat_inv() in Mutil is used                  *
        '****************************************************
        Dim l As Integer
        l = ts_recnumber

        Dim int1 As Integer
        int1 = set_tscovar()

        If int1 = 1 Then
            GoTo err_
        End If

        '*     2.行列式の演算                               *
        Dim i, j As Integer
        Dim d1 As Double
        Dim xmat(ts_varnumber - 2, ts_varnumber - 2) As Double
        Dim invxmat(ts_varnumber - 2, ts_varnumber - 2) As Double
        Dim yvec(ts_varnumber - 2) As Double
        Dim bvec(ts_varnumber - 1) As Double

        Dim xd As Double
        Dim sumx As Double
        Dim sumy As Double
        Dim sumx2 As Double
        Dim sumy2 As Double
        Dim sumxy As Double
        Dim sxx As Double
        Dim syy As Double
        Dim sxy As Double

        For i = 0 To ts_varnumber - 2
            For j = 0 To ts_varnumber - 2
                xmat(i, j) = ts_covar(i + 1, j + 1)
            Next
            yvec(i) = ts_covar(i + 1, 0)
        Next
        int1 = mat_inv(xmat, ts_varnumber - 1, invxmat)
        If int1 = 0 Then
            GoTo err_
        End If
        '        beta = (X'X)^^ * X'Y
        For i = 1 To ts_varnumber - 1
            bvec(i) = 0
            For j = 0 To ts_varnumber - 2
                bvec(i) = bvec(i) + invxmat(i - 1, j) * yvec(j)
            Next
        Next
        d1 = ts_mean(0)
        For i = 1 To ts_varnumber - 1
            d1 = d1 - bvec(i) * ts_mean(i)
        Next
        bvec(0) = d1

        ' In mode 0, the amodel(6) form with a txtAModel value of 0 sets the first slope to zero.
        ' bvec(0) was already computed with the fitted slope and is not recomputed.
        If mode = 0 And (cmbAModel.Text = amodel(6) And Val(txtAModel.Text) = 0) Then
            bvec(1) = 0
        End If

        ReDim breg(ts_varnumber - 1)

        For i = 0 To ts_varnumber - 1
            '*     回帰係数を設定                                   *
            breg(i) = bvec(i)
        Next

        ' yreg runs from 0 to nmax - 1 and is indexed by position in the whole series, so dstart +
        ' ts_recnumber and rmax + emax must not exceed nmax.
        ReDim yreg(nmax - 1)

        For i = 0 To ts_recnumber - 1
            '*     予測値の設定                                     *
            yreg(dstart + i) = breg(0)
            For j = 1 To ts_varnumber - 1
                yreg(dstart + i) = yreg(dstart + i) + breg(j) * ts_data(i, j)
            Next
        Next

        ' Each extrapolated point extends column 1 in a straight line from its last two records,
        ' with step xd = last - previous, and term j raises that value to the power j, matching
        ' the polynomial columns x, x^2, and so on. For last 10 and previous 9, step i = 0 gives x
        ' = 11, so term 2 adds breg(2)*121. At least two records are required.
        For i = 0 To emax - 1
            '*     予測値の設定                                     *
            yreg(rmax + i) = breg(0)
            For j = 1 To ts_varnumber - 1
                ' For these forms column 1 holds log x, so the step is taken between the exp of
                ' the last two values, and the extrapolated x is logged again before use, with
                ' Log(x^j) = j*log x.
                If (mode = 0 And (cmbAModel.Text = amodel(3) Or cmbAModel.Text = amodel(4))) Or (mode = 1 And (cmbAmpModel.Text = ampmodel(1) Or cmbAmpModel.Text = ampmodel(2))) Then
                    xd = Exp(ts_data(ts_recnumber - 1, 1)) - Exp(ts_data(ts_recnumber - 2, 1))
                    yreg(rmax + i) = yreg(rmax + i) + breg(j) * Log((Exp(ts_data(ts_recnumber - 1, 1)) + xd * (i + 1)) ^ j)
                Else
                    xd = ts_data(ts_recnumber - 1, 1) - ts_data(ts_recnumber - 2, 1)
                    yreg(rmax + i) = yreg(rmax + i) + breg(j) * (ts_data(ts_recnumber - 1, 1) + xd * (i + 1)) ^ j
                End If
            Next
        Next

        ' The forms whose set_tsstring formulas begin with param2* are treated as fitted on a log
        ' scale. Exp therefore returns the predictions from dstart to the end of yreg, and the
        ' constant, to the original scale, so breg(0) becomes the multiplier param2.
        If (mode = 0) Then
            If cmbAModel.Text = amodel(4) Then
                For i = dstart To nmax - 1
                    yreg(i) = Exp(yreg(i))
                Next
                breg(0) = Exp(breg(0))
            ElseIf cmbAModel.Text = amodel(5) Then
                For i = dstart To nmax - 1
                    yreg(i) = Exp(yreg(i))
                Next
                breg(0) = Exp(breg(0))
            End If
        ElseIf (mode = 1) Then
            If cmbAmpModel.Text = ampmodel(2) Then
                For i = dstart To nmax - 1
                    yreg(i) = Exp(yreg(i))
                Next
                breg(0) = Exp(breg(0))
            ElseIf cmbAmpModel.Text = ampmodel(3) Then
                For i = dstart To nmax - 1
                    yreg(i) = Exp(yreg(i))
                Next
                breg(0) = Exp(breg(0))
            End If
        End If

        ' Pearson correlation between the fitted values and column 0 of ts_data over the l
        ' records, computed from raw sums. For fitted 1, 2, 3 against observed 2, 4, 6: Sxy = 28 -
        ' 24 = 4, Sxx = 2, Syy = 8, r = 4/sqrt(2)/sqrt(8) = 1.
        sumx = 0
        sumy = 0
        sumx2 = 0
        sumy2 = 0
        sumxy = 0
        For i = 0 To l - 1
            sumx = sumx + yreg(dstart + i)
            sumy = sumy + ts_data(i, 0)
            sumx2 = sumx2 + yreg(dstart + i) ^ 2
            sumy2 = sumy2 + ts_data(i, 0) ^ 2
            sumxy = sumxy + yreg(dstart + i) * ts_data(i, 0)
        Next

        sxx = sumx2 - sumx ^ 2 / l
        syy = sumy2 - sumy ^ 2 / l
        sxy = sumxy - sumx * sumy / l

        mcorrel = (sumxy - sumx * sumy / l) / (sumx2 - sumx ^ 2 / l) ^ 0.5 / (sumy2 - sumy ^ 2 / l) ^ 0.5
        cdet = mcorrel ^ 2
        Return 0

err_:
        g_message = "重回帰分析の計算に問題があります。(set_tsregval)"
        Return 1
    End Function
    ''' <summary>
    ''' Lays out the coefficients and fit statistics in g_resgriddata and creates a new result grid
    ''' form. Rows 1 to ts_varnumber - 1 hold the slopes breg(1) onward, row ts_varnumber holds the
    ''' constant breg(0), and the last two rows hold R and R^2. With one explanatory variable the
    ''' rows are labelled a and b, so a is the slope and b the constant, matching
    ''' param1*xdata+param2 in set_tsstring.
    ''' </summary>
    Private Function disp_tsreg() As Integer
        On Error GoTo err_

        g_message = "処理できません。"

        Dim recnumbers As Integer
        recnumbers = gs_recnumber(0)

        g_resgridrow = ts_varnumber + 2
        g_resgridcol = 1
        ' ReDim with these bounds gives rows 0 to ts_varnumber + 2 and columns 0 to 1, with row 0
        ' and column 0 used as headers.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        Dim int1 As Integer
        If ts_varnumber = 2 Then
            g_resgriddata(1, 0) = "a"
            g_resgriddata(2, 0) = "b"
            g_resgriddata(0, 1) = "推定値"
        Else
            For int1 = 1 To ts_varnumber - 1
                g_resgriddata(int1, 0) = ts_varname(int1)
            Next
            g_resgriddata(ts_varnumber, 0) = "切片"
            g_resgriddata(0, 1) = "偏回帰係数"
        End If
        For int1 = 1 To ts_varnumber - 1
            g_resgriddata(int1, 1) = breg(int1)
        Next
        g_resgriddata(ts_varnumber, 1) = breg(0)

        g_resgriddata(ts_varnumber + 1, 0) = "実測・予測 R"
        g_resgriddata(ts_varnumber + 1, 1) = mcorrel
        g_resgriddata(ts_varnumber + 2, 0) = "R^2"
        g_resgriddata(ts_varnumber + 2, 1) = cdet

        g_resgridautodecimal = False
        g_resgridcaption = "予測モデル"
        ' All g_resgrid fields are assigned before the previous grid form is disposed and the
        ' global points at a new one.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' The coefficient rows 1 to ts_varnumber get four decimals, and the R and R^2 rows get
        ' three.
        Call g_frmResultGrid.set_format(1, 1, ts_varnumber, g_resgridcol, "0.0000")
        Call g_frmResultGrid.set_format(ts_varnumber + 1, 1, g_resgridrow, g_resgridcol, "0.000")

        Return 0
err_:
        g_message = "結果のグリッド表示に問題があります。(disp_reg)"
        Return 1
    End Function
    ''' <summary>
    ''' Builds the selected model's formula with param placeholders, passes it through set_exp, then
    ''' substitutes coefficients: PARAMk for k below ts_varnumber becomes breg(k), and PARAM
    ''' followed by ts_varnumber becomes the constant breg(0). For the polynomial form with
    ''' ts_varnumber = 4 the template is param1*xdata+param2*xdata^2+param3*xdata^3+param4. An
    ''' unmatched model leaves the template empty, and a trapped error returns an empty string.
    ''' </summary>
    Private Function set_tsstring(ByVal mode As Integer) As String
        On Error GoTo err_

        Dim int1 As Integer
        Dim s As String

        s = ""

        If mode = 0 Then
            If cmbAModel.Text = amodel(2) Then
                s = "param1*xdata+param2"
            ElseIf cmbAModel.Text = amodel(3) Then
                s = "param1*log(xdata)+param2"
            ElseIf cmbAModel.Text = amodel(4) Then
                s = "param2*xdata^param1"
            ElseIf cmbAModel.Text = amodel(5) Then
                s = "param2*exp(param1*xdata)"
            ElseIf cmbAModel.Text = amodel(6) Then
                s = "param1*xdata"
                ' Powers run up to ts_varnumber - 1, one per explanatory column, and the last
                ' parameter number is kept for the constant.
                For int1 = 2 To ts_varnumber - 1
                    s = s & "+param" & Format(int1) & "*" & "xdata^" & Format(int1)
                Next
                s = s & "+param" & Format(ts_varnumber)
            End If
        Else
            If cmbAmpModel.Text = ampmodel(0) Then
                s = "param1*xdata+param2"
            ElseIf cmbAmpModel.Text = ampmodel(1) Then
                s = "param1*log(xdata)+param2"
            ElseIf cmbAmpModel.Text = ampmodel(2) Then
                s = "param2*xdata^param1"
            ElseIf cmbAmpModel.Text = ampmodel(3) Then
                s = "param2*exp(param1*xdata)"
            ElseIf cmbAmpModel.Text = ampmodel(4) Then
                s = "param1*xdata"
                For int1 = 2 To ts_varnumber - 1
                    s = s & "+param" & Format(int1) & "*" & "xdata^" & Format(int1)
                Next
                s = s & "+param" & Format(ts_varnumber)
            End If
        End If
        s = set_exp(s)
        For int1 = 1 To ts_varnumber - 1
            s = change_string(s, "PARAM" & Format(int1), Format(breg(int1)))
        Next

        s = change_string(s, "PARAM" & Format(ts_varnumber), Format(breg(0)))
        Return s
err_:
        Return ""
    End Function
    ''' <summary>
    ''' Fills g_resgraphdata with one row per record from dstart to dend (name, x value, prdata
    ''' value) and creates a new result graph form. The fitted formula, with XDATA renamed to the
    ''' variable label, goes into g_string(0), and the label itself into g_string(1). With a single
    ''' series variable, the x value is the 1-based position rather than column 1 of gs_data. On a
    ''' trapped error the preset g_message is shown in a message box instead of being returned.
    ''' </summary>
    Private Sub disp_graph1(ByVal mode As Integer)
        On Error GoTo err_

        Dim i As Integer
        Dim s As String

        g_message = "計算に問題があります。(disp_graph1)"
        g_resgraphcaption = "散布図（目的変数／説明変数）"
        g_graphtype = 1
        g_resgraphrow = dend - dstart + 1
        g_resgraphcol = 2

        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For i = 0 To g_resgraphrow - 1
            g_resgraphdata(i + 1, 0) = gs_recname1(i + dstart)
            If gs_varnumber = 1 Then
                g_resgraphdata(i + 1, 1) = Format(i + 1)
            Else
                g_resgraphdata(i + 1, 1) = gs_data(i + dstart, 1)
            End If
            g_resgraphdata(i + 1, 2) = prdata(i + dstart)
        Next

        s = set_tsstring(mode)
        s = change_string(s, "XDATA", "VAR" & Format(gs_vardata(0), ""))

        g_integer(1) = 3

        g_string(0) = s

        g_string(1) = "VAR" & Format(gs_vardata(0), "")

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Builds an analysis-of-variance table from tv, rv and ev, with n = gs_recnumber(0) and p =
    ''' gs_varnumber. The degrees of freedom are n - 1, p - 1 and n - p, the mean squares are rv/df1
    ''' and ev/df2, F is their ratio, and the probability comes from pf_dist. For n = 10 and p = 3:
    ''' df0 = 9, df1 = 2, df2 = 7.
    ''' </summary>
    Private Function disp_var() As Integer
        On Error GoTo err_
        '****************************************************
        '*     分散分析表の表示                             *
        '****************************************************
        ' tv, rv, ev must be set before this function is called
        Dim int1 As Integer
        int1 = gs_recnumber(0)

        Dim df0 As Integer
        Dim df1 As Integer
        Dim df2 As Integer
        Dim ds1 As Double
        Dim ds2 As Double
        Dim fvalue As Double
        Dim pvalue As Double
        '*     計算                                             *
        df0 = int1 - 1
        df1 = gs_varnumber - 1
        df2 = int1 - (gs_varnumber - 1) - 1
        ds1 = rv / df1
        ds2 = ev / df2
        fvalue = ds1 / ds2
        pvalue = pf_dist(df1, df2, fvalue)

        g_resgridrow = 3
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(1, 0) = "全変動"
        g_resgriddata(2, 0) = "回帰変動"
        g_resgriddata(3, 0) = "残差変動"

        g_resgriddata(0, 1) = "平方和"
        g_resgriddata(1, 1) = Format(tv, "0.000E+00")
        g_resgriddata(2, 1) = Format(rv, "0.000E+00")
        g_resgriddata(3, 1) = Format(ev, "0.000E+00")
        g_resgriddata(0, 2) = "自由度"
        g_resgriddata(1, 2) = Format(df0, "")
        g_resgriddata(2, 2) = Format(df1, "")
        g_resgriddata(3, 2) = Format(df2, "")
        g_resgriddata(0, 3) = "不偏分散"
        g_resgriddata(1, 3) = ""
        g_resgriddata(2, 3) = Format(ds1, "0.000E+00")
        g_resgriddata(3, 3) = Format(ds2, "0.000E+00")
        ' Column 4 holds F in the total row, a label in the regression row and the probability in
        ' the residual row.
        g_resgriddata(0, 4) = "Ｆ検定値"
        g_resgriddata(1, 4) = Format(fvalue, "0.000")
        g_resgriddata(2, 4) = "確率値"
        g_resgriddata(3, 4) = Format(pvalue, "0.000")

        g_resgridautodecimal = False

        g_resgridcaption = "分散分析表"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Return 0
err_:
        g_message = "変動の表示に問題があります。(disp_var)"
        Return 1
    End Function
    ''' <summary>
    ''' Lists each record's observed value from gs_data column 0, its prediction and the residual
    ''' (observed - predicted). yreg is read from index 0 onward, which is how set_tsreg writes it,
    ''' and it must hold at least gs_recnumber(0) elements.
    ''' </summary>
    Private Function disp_zan() As Integer
        On Error GoTo err_
        '****************************************************
        '*      予測値と残差の表示                          *
        '****************************************************
        ' yreg must be set previously
        Dim i As Integer

        g_resgridrow = gs_recnumber(0)
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"

        For i = 1 To gs_recnumber(0)
            g_resgriddata(i, 0) = gs_recname1(i - 1)
            g_resgriddata(i, 1) = Format(gs_data(i - 1, 0), "")
            g_resgriddata(i, 2) = Format(yreg(i - 1), "")
            g_resgriddata(i, 3) = Format(gs_data(i - 1, 0) - yreg(i - 1), "")
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "予測値と残差"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        Call g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")
        Return 0
err_:
        g_message = "残差の表示に問題があります。(disp_zan)"
        Return 1
    End Function

End Class
