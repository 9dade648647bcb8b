' Runs multivariate analysis of variance for three data layouts: one-way with each group's
' variables in its own block of columns, two-way without replication where rows are blocks, and
' two-way with replication where the first two columns hold factor names. Each button handler
' checks the data-type radio button, calls Stat.stat_makedata, then a set_data routine that fills
' the class fields, then the matching set_SSP routine that reads those fields, so that order is
' required. Test statistics come from mat_det ratios of the SSP matrices. They are written to the
' shared g_resgrid* globals, and then a new result grid form is opened.
Option Compare Text
Imports System.Math

''' <summary>
''' Each analysis click overwrites these fields through one set_data and one set_SSP routine, and
''' the handlers read them only after both return 0.
''' </summary>
Public Class frmStm_MAnova

    '群数（if category=0, 変数の数）
    Dim category As Integer
    '変数の数
    Dim nvar As Integer
    '各群のレコード数
    Dim ncrec() As Integer
    'レコード数
    Dim nrec As Integer
    '最大レコード数
    Dim maxrec As Integer
    'データ(変数,群別, maxrec分)
    Dim data(,,) As Double
    'データの全SSP行列
    Dim stmat(,) As Double
    'データの群別SSP行列
    Dim samat(,) As Double
    ''' <summary>
    ''' Between-levels SSP matrix for the second factor, filled only by set_SSP3.
    ''' </summary>
    Dim sbmat(,) As Double
    ''' <summary>
    ''' Interaction SSP matrix for the two factors, filled only by set_SSP3 from cell means minus
    ''' row and column means plus the grand mean, weighted by each cell's record count.
    ''' </summary>
    Dim sabmat(,) As Double
    'データの群内SSP行列
    Dim semat(,) As Double
    ''' <summary>
    ''' Between-blocks SSP matrix of the layout without replication, filled only by set_SSP2 from
    ''' the per-row means across groups.
    ''' </summary>
    Dim srmat(,) As Double
    '自由度
    Dim dft, dfa, dfb, dfab, dfr, dfe As Integer
    'データの群別群内分散共分散
    Dim psamat(,,) As Double
    'データのプールド群内分散共分散
    Dim pstmat(,) As Double
    '対応のあるデータの要因1
    '　データの種類数と名称
    Dim cat2(,) As String
    '  データの種類数
    Dim maxcat() As Integer
    '各要因2群のレコード数
    Dim ncrec2(,) As Integer
    ''' <summary>
    ''' narec holds the record counts per first-factor level (row totals of ncrec2) and nbrec those
    ''' per second-factor level (column totals). set_SSP3 divides by them for the marginal means and
    ''' uses them as weights in samat and sbmat.
    ''' </summary>
    Dim narec(), nbrec() As Integer
    'データ(変数,要因1群別,要因2群別, レコード)
    Dim data2(,,,) As Double

    Private Sub frmStm_MAnova_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        ' Clearing the global reference lets the rest of the program create a fresh form after
        ' this one is closed.
        g_frmStm_MAnova = Nothing
    End Sub

    ''' <summary>
    ''' The form attaches itself to the MDI parent and shows itself, so creating an instance is all
    ''' a caller needs to do.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmStm_MAnova_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels in from its right edge;
        ' e.g. a parent width of 1200 and a form width of 400 give Left = 775.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' Builds the one-way MANOVA table: between-groups, error and total SSP matrices, each preceded
    ''' by a header row carrying the variable names and its degrees of freedom.
    ''' </summary>
    Private Sub cmdVTable1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVTable1.Click
        On Error GoTo L1

        Dim i, j, ret As Integer
        Dim varstr(), vartmp As String

        ' Any runtime error jumps to L1, which shows whatever g_message holds at that moment; the
        ' generic text set here is replaced by a failing step's own message.
        g_message = "多変量分散分析に問題があります。"

        ' The one-way routines need the grouped-column layout selected by rdbData1; other
        ' selections stop here with a data-type message.
        If rdbData1.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(1)
        If ret = 1 Then GoTo L1
        ' set_data1 and set_SSP1 return 1 after writing their own text into g_message. set_data1
        ' must run first because set_SSP1 reads data, ncrec, nrec and category from it.
        ret = set_data1()
        If ret = 1 Then GoTo L1
        ret = set_SSP1()
        If ret = 1 Then GoTo L1

        '変数名設定
        ReDim varstr(nvar - 1)
        ' Keeps only the part of each variable name after the first '>'. InStr gives the position
        ' of '>', or 0 if there is none, in which case the full length is passed and the whole
        ' name is kept.
        For i = 0 To nvar - 1
            vartmp = CStr(gs_varname(i))
            vartmp = SRight(vartmp, Len(vartmp) - InStr(vartmp, ">", CompareMethod.Text))
            varstr(i) = "  " & vartmp
        Next

        ' Three blocks of nvar+1 rows follow header row 0. With nvar = 2 the between block uses
        ' rows 1-3, error rows 4-6 and total rows 7-9, so the last index is 3*2+3 = 9. The extra
        ' column nvar+1 holds the degrees of freedom.
        g_resgridrow = 3 * nvar + 3
        g_resgridcol = nvar + 1
        g_resgridcaption = "多変量1元配置分散分析表"
        ' ReDim with these last indices gives g_resgridrow+1 rows and g_resgridcol+1 columns,
        ' leaving row 0 and column 0 for headers and labels.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "積和行列"
        g_resgriddata(0, nvar + 1) = "自由度"

        g_resgriddata(1, 0) = "水準間"
        g_resgriddata(1, nvar + 1) = dfa
        For i = 0 To nvar - 1
            g_resgriddata(1, i + 1) = varstr(i)
            g_resgriddata(i + 2, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(i + 2, j + 1) = samat(i, j)
            Next
        Next
        g_resgriddata(nvar + 2, 0) = "誤差"
        g_resgriddata(nvar + 2, nvar + 1) = dfe
        For i = 0 To nvar - 1
            g_resgriddata(nvar + 2, i + 1) = varstr(i)
            g_resgriddata(nvar + i + 3, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(nvar + i + 3, j + 1) = semat(i, j)
            Next
        Next
        g_resgriddata(2 * nvar + 3, 0) = "計"
        g_resgriddata(2 * nvar + 3, nvar + 1) = dft
        For i = 0 To nvar - 1
            g_resgriddata(2 * nvar + 3, i + 1) = varstr(i)
            g_resgriddata(2 * nvar + i + 4, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(2 * nvar + i + 4, j + 1) = stmat(i, j)
            Next
        Next

        ' The previous result grid, if any, is disposed before a new one is created after the
        ' g_resgrid* globals are filled.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Number formatting is requested for rows 1 to g_resgridrow and columns 1 to
        ' g_resgridcol-1, the SSP columns, so the degrees-of-freedom column lies outside that
        ' range.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol - 1, "0.0000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Tests whether the groups share one covariance matrix, using a Bartlett-type chi-square
    ''' statistic. It is built from the per-group covariance matrices psamat and the pooled matrix
    ''' pstmat that set_SSP1 prepares.
    ''' </summary>
    Private Sub cmdECovTest1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdECovTest1.Click
        On Error GoTo L1

        Dim i, j, k, ret As Integer
        Dim psemat(,) As Double
        Dim detse() As Double
        Dim detst, a, c1, c2 As Double
        Dim prob As Double

        g_message = "等共分散の検定の計算に問題があります。"

        If rdbData1.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(1)
        If ret = 1 Then GoTo L1
        ret = set_data1()
        If ret = 1 Then GoTo L1
        ret = set_SSP1()
        If ret = 1 Then GoTo L1

        ' Each group's slice psamat(,,k) is copied into a 2-D matrix because mat_det is called
        ' with a 2-D array and the matrix order.
        ReDim psemat(nvar - 1, nvar - 1)
        ReDim detse(category - 1)
        For k = 0 To category - 1
            For i = 0 To nvar - 1
                For j = 0 To nvar - 1
                    psemat(i, j) = psamat(i, j, k)
                Next
            Next
            detse(k) = mat_det(psemat, nvar)
        Next
        detst = mat_det(pstmat, nvar)

        ' a becomes the correction sum Σ 1/(n_k-1) - 1/(N-g). For three groups of 10 records (N =
        ' 30) it is 3/9 - 1/27 ≈ 0.2963; a one-record group makes n_k-1 zero and, with Double
        ' division, the sum infinite.
        a = 0
        For k = 0 To category - 1
            a = a + 1 / (ncrec(k) - 1)
        Next
        a = a - 1 / (nrec - category)
        ' c1 scales that sum by (2p²+3p-1)/(6(p+1)(g-1)). With p = 2 variables and g = 3 groups
        ' the factor is 13/36, so c1 ≈ 0.1070 for the sums above.
        c1 = ((2 * (nvar) ^ 2 + 3 * nvar - 1) / (6 * (nvar + 1) * (category - 1))) * a
        a = 0
        For k = 0 To category - 1
            a = a + (ncrec(k) - 1) * Log(detse(k))
        Next
        ' Compares (N-g) times the Log of the pooled mat_det with the record-weighted sum of the
        ' per-group Logs, shrunk by (1-c1). Log is the natural logarithm from System.Math and
        ' returns NaN or -Infinity for non-positive input instead of raising.
        c2 = (1 - c1) * ((nrec - category) * Log(detst) - a)
        ' Degrees of freedom p(p+1)(g-1)/2; with p = 2 and g = 3 that is 2·3·2/2 = 6. The integer
        ' variable i is reused to hold it.
        i = CInt(nvar * (nvar + 1) * (category - 1) / 2)
        prob = pchi2_dist(i, c2)

        g_resgridrow = 1
        g_resgridcol = 3
        g_resgridcaption = "Bartlett等共分散検定"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "χ2値"
        g_resgriddata(0, 2) = "自由度"
        g_resgriddata(0, 3) = "確率"

        g_resgriddata(1, 1) = c2
        g_resgriddata(1, 2) = i
        g_resgriddata(1, 3) = prob

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' The statistic and probability columns 1 and 3 are formatted in two calls, skipping the
        ' degrees-of-freedom column 2.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.0000")
        g_frmResultGrid.set_format(1, 3, g_resgridrow, 3, "0.0000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Two-way MANOVA without replication: separate Wilks Λ values for the level effect (samat) and
    ''' the block effect (srmat) against the residual semat. Each is tested by Bartlett's chi-square
    ''' and Rao's F approximations.
    ''' </summary>
    Private Sub cmdMAnova2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMAnova2.Click
        On Error GoTo L1

        Dim i, j, ret As Integer
        Dim seta(,) As Double
        Dim pi1, pi2, k1, k2 As Double
        Dim m1, m2 As Integer
        Dim p11, p12, a1, a2, f11, f12, f22 As Double
        Dim n1, n2, n3, n4 As Integer
        Dim p21, p22 As Double

        g_message = "繰返しのない2元配置分散分析の計算に問題があります。"

        ' This layout needs rdbData2 and the variable count typed in txtVarNo, which set_data2
        ' reads.
        If rdbData2.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo L1
        ret = set_data2()
        If ret = 1 Then GoTo L1
        ret = set_SSP2()
        If ret = 1 Then GoTo L1

        ' seta is reused, first for error plus levels and then for error plus blocks. Each Λ is
        ' mat_det(semat)/mat_det(semat + effect), so a value near 1 means the effect adds little
        ' to the error matrix.
        ReDim seta(nvar - 1, nvar - 1)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = samat(i, j) + semat(i, j)
            Next
        Next
        pi1 = mat_det(semat, nvar) / mat_det(seta, nvar)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = srmat(i, j) + semat(i, j)
            Next
        Next
        pi2 = mat_det(semat, nvar) / mat_det(seta, nvar)

        ' Bartlett's approximation -(dfe - (p - q + 1)/2)·ln Λ, with p variables and q effect
        ' degrees of freedom, is referred to chi-square with p·q degrees of freedom (m1, m2).
        k1 = -(dfe - (nvar - dfa + 1) / 2) * Log(pi1)
        k2 = -(dfe - (nvar - dfr + 1) / 2) * Log(pi2)
        m1 = nvar * dfa
        m2 = nvar * dfr
        p11 = pchi2_dist(m1, k1)
        p12 = pchi2_dist(m2, k2)

        ' Rao's F uses a1 = dfe - (p - q + 1)/2, a2 = pq/2 - 1 and s = sqrt((p²q² - 4)/(p² + q² -
        ' 5)). Then F = ((a1·s - a2)/(pq))·(1 - Λ^(1/s))/Λ^(1/s) on pq and Int(a1·s - a2) degrees
        ' of freedom. When p² + q² = 5 (p = 1, q = 2 or p = 2, q = 1) s is set to 1, because the
        ' formula would be 0/0.
        a1 = dfe - (nvar - dfa + 1) / 2
        a2 = (nvar * dfa / 2 - 1)
        If nvar ^ 2 + dfa ^ 2 = 5 Then
            f11 = 1
        Else
            ' Example: p = 2 and q = 2 give s = sqrt(12/3) = 2. With dfe = 27, a1 = 26.5 and a2 =
            ' 1, so the second degrees of freedom are Int(26.5·2 - 1) = 52.
            f11 = ((nvar ^ 2 * dfa ^ 2 - 4) / (nvar ^ 2 + dfa ^ 2 - 5)) ^ 0.5
        End If
        n1 = nvar * dfa
        ' Int rounds down, so a fractional a1·s - a2 is floored for the degrees of freedom, while
        ' the F value itself keeps the unrounded factor.
        n2 = Int(a1 * f11 - a2)
        f12 = ((a1 * f11 - a2) / (nvar * dfa)) * (1 - pi1 ^ (1 / f11)) / (pi1 ^ (1 / f11))
        p21 = pf_dist(n1, n2, f12)

        a1 = dfe - (nvar - dfr + 1) / 2
        ' Same conversion with the block degrees of freedom dfr in place of dfa.
        a2 = (nvar * dfr / 2 - 1)
        If nvar ^ 2 + dfr ^ 2 = 5 Then
            f11 = 1
        Else
            f11 = ((nvar ^ 2 * dfr ^ 2 - 4) / (nvar ^ 2 + dfr ^ 2 - 5)) ^ 0.5
        End If
        n3 = nvar * dfr
        n4 = Int(a1 * f11 - a2)
        f22 = ((a1 * f11 - a2) / (nvar * dfr)) * (1 - pi2 ^ (1 / f11)) / (pi2 ^ (1 / f11))
        p22 = pf_dist(n3, n4, f22)

        ' Rows are header, Bartlett label, levels, blocks, Rao label, levels, blocks, so the last
        ' index is 6. Wilks Λ appears only on the Bartlett result rows, in column 4.
        g_resgridrow = 6
        g_resgridcol = 4
        g_resgridcaption = "多変量分散分析結果（列:水準，行:ブロック）"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "自由度"
        g_resgriddata(0, 2) = "検定値"
        g_resgriddata(0, 3) = "確率"
        g_resgriddata(0, 4) = "WilksΛ"
        g_resgriddata(2, 4) = pi1
        g_resgriddata(3, 4) = pi2
        g_resgriddata(1, 0) = "Bartlett近似"
        g_resgriddata(1, 1) = "χ2検定"
        g_resgriddata(2, 0) = "水準間"
        g_resgriddata(2, 1) = m1
        g_resgriddata(2, 2) = k1
        g_resgriddata(2, 3) = p11
        g_resgriddata(3, 0) = "ブロック間"
        g_resgriddata(3, 1) = m2
        g_resgriddata(3, 2) = k2
        g_resgriddata(3, 3) = p12
        g_resgriddata(4, 0) = "Rao近似"
        g_resgriddata(4, 1) = "F検定"
        g_resgriddata(5, 0) = "水準間"
        ' Rao's degrees of freedom are shown as a text pair in column 1, which is why numeric
        ' formatting starts at column 2.
        g_resgriddata(5, 1) = "[" & Format(n1, "") & "," & Format(n2, "") & "]"
        g_resgriddata(5, 2) = f12
        g_resgriddata(5, 3) = p21
        g_resgriddata(6, 0) = "ブロック間"
        g_resgriddata(6, 1) = "[" & Format(n3, "") & "," & Format(n4, "") & "]"
        g_resgriddata(6, 2) = f22
        g_resgriddata(6, 3) = p22

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.0000")

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Measures each variable's contribution in the one-way MANOVA. For every variable j it
    ''' recomputes Wilks Λ with j removed and tests how much Λ grows over the full value with an F
    ''' statistic.
    ''' </summary>
    Private Sub cmdCont1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCont1.Click
        On Error GoTo L1

        Dim i, j, m, ret, m1, n1, m2, n2 As Integer
        Dim wilks1() As Double
        Dim ff(), pf() As Double
        Dim varstr() As String
        Dim vartmp As String

        g_message = "多変量分散分析に問題があります。"

        If rdbData1.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(1)
        If ret = 1 Then GoTo L1
        ret = set_data1()
        If ret = 1 Then GoTo L1
        ret = set_SSP1()
        If ret = 1 Then GoTo L1

        ' With one variable there is nothing left after removing it, and the (nvar-2)-sized work
        ' matrices below could not be declared, so this case is rejected.
        If nvar = 1 Then
            g_message = "変数が1つの場合、計算できません。"
            GoTo L1
        End If

        ' Full-model Λ from the error matrix over the total matrix; in the one-way case the total
        ' equals error plus between-groups.
        Dim pi1 As Double
        ' pii and pis hold the error and total matrices without one variable; bounds of nvar-2
        ' give matrices of order nvar-1.
        Dim pii(nvar - 2, nvar - 2), pis(nvar - 2, nvar - 2) As Double
        'Wilksの計算
        pi1 = mat_det(semat, nvar) / mat_det(stmat, nvar)
        ReDim wilks1(nvar - 1)
        ReDim ff(nvar - 1), pf(nvar - 1)
        ReDim varstr(nvar - 1)
        ' m1 and n1 walk the source rows and columns and step over index j once reached, copying
        ' the remaining nvar-1 rows and columns in order. With nvar = 3 and j = 1 the copied rows
        ' and columns are 0 and 2.
        For j = 0 To nvar - 1
            m1 = 0
            For i = 0 To nvar - 2
                If i = j Then m1 = m1 + 1
                n1 = 0
                For m = 0 To nvar - 2
                    If m = j Then n1 = n1 + 1
                    pii(i, m) = semat(m1, n1)
                    pis(i, m) = stmat(m1, n1)
                    n1 = n1 + 1
                Next
                m1 = m1 + 1
            Next
            'Wilksの値
            wilks1(j) = mat_det(pii, nvar - 1) / mat_det(pis, nvar - 1)
        Next

        ' Partial F = ((N - p - g + 1)/(g - 1))·(Λ without j - Λ)/Λ on g-1 and N-p-g+1 degrees of
        ' freedom. With 30 records, p = 2 and g = 3 that is 26/2 = 13 times the relative change; /
        ' on the integer counts is a Double division, so e.g. 25/2 stays 12.5.
        m2 = category - 1
        n2 = nrec - nvar - category + 1
        For j = 0 To nvar - 1
            ff(j) = n2 / m2 * (wilks1(j) - pi1) / pi1
            pf(j) = pf_dist(m2, n2, ff(j))
            vartmp = CStr(gs_varname(j))
            varstr(j) = SRight(vartmp, Len(vartmp) - InStr(vartmp, ">", CompareMethod.Text))
        Next

        'Wilksの結果
        g_resgridrow = nvar
        g_resgridcol = 3
        g_resgridcaption = "変量の寄与"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "自由度"
        g_resgriddata(0, 2) = "F検定値"
        g_resgriddata(0, 3) = "確率"
        For i = 0 To nvar - 1
            g_resgriddata(i + 1, 0) = varstr(i)
            g_resgriddata(i + 1, 1) = "[" & Format(m2, "") & "," & Format(n2, "") & "]"
            g_resgriddata(i + 1, 2) = ff(i)
            g_resgriddata(i + 1, 3) = pf(i)
        Next

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 3, "0.0000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Per-variable contribution for the layout without replication, done separately for the level
    ''' effect and the block effect, each against the residual semat.
    ''' </summary>
    Private Sub cmdCont2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCont2.Click
        On Error GoTo L1

        Dim i, j, ret, m, n, m1, n1, m2, n2 As Integer
        Dim seta(,) As Double
        Dim pi1, pi2 As Double
        Dim pii1(), pii2() As Double
        Dim pii(,), pis(,), pir(,), pss(,) As Double
        Dim f11(), f21(), p11(), p21() As Double
        Dim varstr() As String

        g_message = "繰返しのない2元配置分散分析の計算に問題があります。"

        If rdbData2.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo L1
        ret = set_data2()
        If ret = 1 Then GoTo L1
        ret = set_SSP2()
        If ret = 1 Then GoTo L1

        If nvar = 1 Then
            g_message = "変数が1つの場合、計算できません。"
            GoTo L1
        End If

        ReDim seta(nvar - 1, nvar - 1)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = samat(i, j) + semat(i, j)
            Next
        Next
        pi1 = mat_det(semat, nvar) / mat_det(seta, nvar)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = srmat(i, j) + semat(i, j)
            Next
        Next
        pi2 = mat_det(semat, nvar) / mat_det(seta, nvar)

        ReDim pii1(nvar - 1), pii2(nvar - 1)
        ReDim pii(nvar - 2, nvar - 2), pis(nvar - 2, nvar - 2), pir(nvar - 2, nvar - 2), pss(nvar - 2, nvar - 2)
        ReDim varstr(nvar - 1)
        ' For each removed variable j the reduced error, level and block matrices are copied with
        ' the same skip pattern, and pss is rebuilt as error plus levels and then as error plus
        ' blocks.
        For j = 0 To nvar - 1
            m1 = 0
            For i = 0 To nvar - 2
                If i = j Then m1 = m1 + 1
                n1 = 0
                For n = 0 To nvar - 2
                    If n = j Then n1 = n1 + 1
                    pii(i, n) = semat(m1, n1)
                    pis(i, n) = samat(m1, n1)
                    pir(i, n) = srmat(m1, n1)
                    n1 = n1 + 1
                Next
                m1 = m1 + 1
            Next
            For m = 0 To nvar - 2
                For n = 0 To nvar - 2
                    pss(m, n) = pis(m, n) + pii(m, n)
                Next
            Next
            'Wilksの値
            pii1(j) = mat_det(pii, nvar - 1) / mat_det(pss, nvar - 1)

            For m = 0 To nvar - 2
                For n = 0 To nvar - 2
                    pss(m, n) = pir(m, n) + pii(m, n)
                Next
            Next
            'Wilksの値
            pii2(j) = mat_det(pii, nvar - 1) / mat_det(pss, nvar - 1)
        Next

        '２つのF検定と結果出力
        n1 = dfa : n2 = dfe - (nvar - 1)
        ' Both F tests use dfe - (p - 1) as denominator degrees of freedom, with dfa or dfr as
        ' numerator. With 3 levels, 8 blocks and p = 3, dfe = 7·2 = 14 and the denominator is 12.
        m1 = dfr : m2 = dfe - (nvar - 1)
        ReDim f11(nvar - 1), p11(nvar - 1), f21(nvar - 1), p21(nvar - 1)
        For j = 0 To nvar - 1
            f11(j) = n2 / n1 * (pii1(j) - pi1) / pi1
            p11(j) = pf_dist(n1, n2, f11(j))
            f21(j) = m2 / m1 * (pii2(j) - pi2) / pi2
            p21(j) = pf_dist(m1, m2, f21(j))
        Next
        For i = 0 To nvar - 1
            ' Names are taken whole here, without the '>' stripping used by the one-way handlers.
            varstr(i) = CStr(gs_varname(i))
        Next


        'Wilksの結果
        g_resgridrow = 2 * nvar + 2
        ' A levels label row with nvar variable rows and a blocks label row with nvar rows follow
        ' the header, giving the last index 2·nvar + 2.
        g_resgridcol = 3
        g_resgridcaption = "変量の寄与"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "自由度"
        g_resgriddata(0, 2) = "F検定値"
        g_resgriddata(0, 3) = "確率"
        g_resgriddata(1, 0) = "水準間"
        For i = 0 To nvar - 1
            g_resgriddata(i + 2, 0) = varstr(i)
            g_resgriddata(i + 2, 1) = "[" & Format(n1, "") & "," & Format(n2, "") & "]"
            g_resgriddata(i + 2, 2) = f11(i)
            g_resgriddata(i + 2, 3) = p11(i)
        Next
        g_resgriddata(nvar + 2, 0) = "ブロック間"
        For i = 0 To nvar - 1
            g_resgriddata(nvar + i + 3, 0) = varstr(i)
            g_resgriddata(nvar + i + 3, 1) = "[" & Format(m1, "") & ":" & Format(m2, "") & "]"
            g_resgriddata(nvar + i + 3, 2) = f21(i)
            g_resgriddata(nvar + i + 3, 3) = p21(i)
        Next

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 3, "0.0000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Per-variable contribution for the layout with replication, for factor 1, factor 2 and their
    ''' interaction, each tested against the within-cell matrix semat from set_SSP3.
    ''' </summary>
    Private Sub cmdCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCont.Click
        On Error GoTo L1

        Dim i, j, ret, m, n, m1, n1, m2, n2, k1, k2 As Integer
        Dim seta(,) As Double
        Dim pi1, pi2, pi3 As Double
        Dim pii1(), pii2(), pii3() As Double
        Dim pii(,), pis(,), pib(,), pisb(,), pss(,) As Double
        Dim f11(), f21(), f31(), p11(), p21(), p31() As Double
        Dim varstr() As String

        g_message = "繰返しのある2元配置分散分析の計算に問題があります。"

        If rdbData1.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo L1
        ret = set_data3()
        If ret = 1 Then GoTo L1
        ret = set_SSP3()
        If ret = 1 Then GoTo L1

        If nvar = 1 Then
            g_message = "変数が1つの場合、計算できません。"
            GoTo L1
        End If

        ReDim seta(nvar - 1, nvar - 1)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = samat(i, j) + semat(i, j)
            Next
        Next
        pi1 = mat_det(semat, nvar) / mat_det(seta, nvar)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = sbmat(i, j) + semat(i, j)
            Next
        Next
        pi2 = mat_det(semat, nvar) / mat_det(seta, nvar)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = sabmat(i, j) + semat(i, j)
            Next
        Next
        pi3 = mat_det(semat, nvar) / mat_det(seta, nvar)

        ReDim pii1(nvar - 1), pii2(nvar - 1), pii3(nvar - 1)
        ReDim pii(nvar - 2, nvar - 2), pis(nvar - 2, nvar - 2), pib(nvar - 2, nvar - 2), pisb(nvar - 2, nvar - 2), pss(nvar - 2, nvar - 2)
        ReDim varstr(nvar - 1)
        ' Reduced matrices for each removed variable j are copied from semat, samat, sbmat and
        ' sabmat with the same row and column skip. pss is rebuilt for each effect before its
        ' mat_det ratio.
        For j = 0 To nvar - 1
            m1 = 0
            For i = 0 To nvar - 2
                If i = j Then m1 = m1 + 1
                n1 = 0
                For n = 0 To nvar - 2
                    If n = j Then n1 = n1 + 1
                    pii(i, n) = semat(m1, n1)
                    pis(i, n) = samat(m1, n1)
                    pib(i, n) = sbmat(m1, n1)
                    pisb(i, n) = sabmat(m1, n1)
                    n1 = n1 + 1
                Next
                m1 = m1 + 1
            Next
            For m = 0 To nvar - 2
                For n = 0 To nvar - 2
                    pss(m, n) = pis(m, n) + pii(m, n)
                Next
            Next
            'Wilksの値
            pii1(j) = mat_det(pii, nvar - 1) / mat_det(pss, nvar - 1)

            For m = 0 To nvar - 2
                For n = 0 To nvar - 2
                    pss(m, n) = pib(m, n) + pii(m, n)
                Next
            Next
            'Wilksの値
            pii2(j) = mat_det(pii, nvar - 1) / mat_det(pss, nvar - 1)

            For m = 0 To nvar - 2
                For n = 0 To nvar - 2
                    pss(m, n) = pib(m, n) + pii(m, n)
                Next
            Next
            'Wilksの値
            pii2(j) = mat_det(pii, nvar - 1) / mat_det(pss, nvar - 1)

            For m = 0 To nvar - 2
                For n = 0 To nvar - 2
                    pss(m, n) = pisb(m, n) + pii(m, n)
                Next
            Next
            'Wilksの値
            pii3(j) = mat_det(pii, nvar - 1) / mat_det(pss, nvar - 1)
        Next

        '３つのF検定と結果出力
        n1 = dfa : n2 = dfe - (nvar - 1)
        ' All three F tests share the denominator dfe - (p - 1). With a 2×3 design, 30 records and
        ' p = 2, dfe = 30 - 6 = 24 and the denominator is 23, against numerators 1, 2 and 2.
        m1 = dfb : m2 = dfe - (nvar - 1)
        k1 = dfab : k2 = dfe - (nvar - 1)
        ReDim f11(nvar - 1), p11(nvar - 1), f21(nvar - 1), p21(nvar - 1), f31(nvar - 1), p31(nvar - 1)
        For j = 0 To nvar - 1
            f11(j) = n2 / n1 * (pii1(j) - pi1) / pi1
            p11(j) = pf_dist(n1, n2, f11(j))
            f21(j) = m2 / m1 * (pii2(j) - pi2) / pi2
            p21(j) = pf_dist(m1, m2, f21(j))
            f31(j) = k2 / k1 * (pii3(j) - pi3) / pi3
            p31(j) = pf_dist(k1, k2, f31(j))
        Next
        For j = 0 To nvar - 1
            ' Variable names start at index 2 because the first two columns of this layout hold
            ' the factor names; gs_varname(0) and gs_varname(1) label the factor sections below.
            varstr(j) = CStr(gs_varname(j + 2))
        Next

        'Wilksの結果
        g_resgridrow = 3 * nvar + 3
        ' Three sections, each a label row plus nvar rows, follow the header, so the last index is
        ' 3·nvar + 3.
        g_resgridcol = 3
        g_resgridcaption = "変量の寄与"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "自由度"
        g_resgriddata(0, 2) = "F検定値"
        g_resgriddata(0, 3) = "確率"
        g_resgriddata(1, 0) = gs_varname(0) & "水準"
        For i = 0 To nvar - 1
            g_resgriddata(i + 2, 0) = varstr(i)
            g_resgriddata(i + 2, 1) = "[" & Format(n1, "") & ":" & Format(n2, "") & "]"
            g_resgriddata(i + 2, 2) = f11(i)
            g_resgriddata(i + 2, 3) = p11(i)
        Next
        g_resgriddata(nvar + 2, 0) = gs_varname(1) & "水準"
        For i = 0 To nvar - 1
            g_resgriddata(nvar + i + 3, 0) = varstr(i)
            g_resgriddata(nvar + i + 3, 1) = "[" & Format(m1, "") & ":" & Format(m2, "") & "]"
            g_resgriddata(nvar + i + 3, 2) = f21(i)
            g_resgriddata(nvar + i + 3, 3) = p21(i)
        Next
        g_resgriddata(2 * nvar + 3, 0) = "交互作用"
        For i = 0 To nvar - 1
            g_resgriddata(2 * nvar + i + 4, 0) = varstr(i)
            g_resgriddata(2 * nvar + i + 4, 1) = "[" & Format(k1, "") & ":" & Format(k2, "") & "]"
            g_resgriddata(2 * nvar + i + 4, 2) = f31(i)
            g_resgriddata(2 * nvar + i + 4, 3) = p31(i)
        Next

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 3, "0.0000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Builds the table for the layout with replication: factor 1, factor 2, interaction, error and
    ''' total SSP matrices with their degrees of freedom, each headed by a row of variable names.
    ''' </summary>
    Private Sub cmdVTable3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVTable3.Click
        On Error GoTo L1

        Dim i, j, ret As Integer
        Dim varstr() As String

        g_message = "多変量分散分析に問題があります。"

        If rdbData1.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo L1
        ret = set_data3()
        If ret = 1 Then GoTo L1
        ret = set_SSP3()
        If ret = 1 Then GoTo L1

        ReDim varstr(nvar - 1)
        For i = 0 To nvar - 1
            varstr(i) = "  " & gs_varname(i + 2)
        Next
        '結果の表示
        g_resgridrow = 5 * nvar + 5
        ' Five blocks of nvar+1 rows follow the header; with nvar = 2 the total block ends at row
        ' 5·2+5 = 15.
        g_resgridcol = nvar + 1
        g_resgridcaption = "繰返しのある2元配置分散分析表"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "積和行列"
        g_resgriddata(0, nvar + 1) = "自由度"

        g_resgriddata(1, 0) = gs_varname(0) & "水準"
        g_resgriddata(1, nvar + 1) = dfa
        For i = 0 To nvar - 1
            g_resgriddata(1, i + 1) = varstr(i)
            g_resgriddata(i + 2, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(i + 2, j + 1) = samat(i, j)
            Next
        Next

        g_resgriddata(nvar + 2, 0) = gs_varname(1) & "水準"
        g_resgriddata(nvar + 2, nvar + 1) = dfb
        For i = 0 To nvar - 1
            g_resgriddata(nvar + 2, i + 1) = varstr(i)
            g_resgriddata(nvar + i + 3, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(nvar + i + 3, j + 1) = sbmat(i, j)
            Next
        Next

        g_resgriddata(2 * nvar + 3, 0) = "交互作用"
        g_resgriddata(2 * nvar + 3, nvar + 1) = dfab
        For i = 0 To nvar - 1
            g_resgriddata(2 * nvar + 3, i + 1) = varstr(i)
            g_resgriddata(2 * nvar + i + 4, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(2 * nvar + i + 4, j + 1) = sabmat(i, j)
            Next
        Next

        g_resgriddata(3 * nvar + 4, 0) = "誤差"
        g_resgriddata(3 * nvar + 4, nvar + 1) = dfe
        For i = 0 To nvar - 1
            g_resgriddata(3 * nvar + 4, i + 1) = varstr(i)
            g_resgriddata(3 * nvar + i + 5, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(3 * nvar + i + 5, j + 1) = semat(i, j)
            Next
        Next
        g_resgriddata(4 * nvar + 5, 0) = "計"
        g_resgriddata(4 * nvar + 5, nvar + 1) = dft
        For i = 0 To nvar - 1
            g_resgriddata(4 * nvar + 5, i + 1) = varstr(i)
            g_resgriddata(4 * nvar + i + 6, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(4 * nvar + i + 6, j + 1) = stmat(i, j)
            Next
        Next

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol - 1, "0.0000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Opens the settings form by assigning a new frmSt_Set to its global reference; nothing is
    ''' computed here.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

        g_frmSt_Set = New frmSt_Set

    End Sub

    ''' <summary>
    ''' Builds the table for the layout without replication: levels, blocks, error and total SSP
    ''' matrices with their degrees of freedom.
    ''' </summary>
    Private Sub cmdVTable2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVTable2.Click
        On Error GoTo L1

        Dim i, j, ret As Integer
        Dim varstr() As String

        g_message = "多変量分散分析に問題があります。"

        If rdbData2.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo L1
        ret = set_data2()
        If ret = 1 Then GoTo L1
        ret = set_SSP2()
        If ret = 1 Then GoTo L1

        ReDim varstr(nvar - 1)
        For i = 0 To nvar - 1
            varstr(i) = "  " & gs_varname(i)
        Next
        '結果の表示
        g_resgridrow = 4 * nvar + 4
        ' Four blocks of nvar+1 rows follow the header, giving the last index 4·nvar + 4, e.g. 12
        ' for nvar = 2.
        g_resgridcol = nvar + 1
        g_resgridcaption = "繰返しのない2元配置分散分析表"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "積和行列"
        g_resgriddata(0, nvar + 1) = "自由度"

        g_resgriddata(1, 0) = "水準間"
        g_resgriddata(1, nvar + 1) = dfa
        For i = 0 To nvar - 1
            g_resgriddata(1, i + 1) = varstr(i)
            g_resgriddata(i + 2, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(i + 2, j + 1) = samat(i, j)
            Next
        Next
        g_resgriddata(nvar + 2, 0) = "ブロック間"
        g_resgriddata(nvar + 2, nvar + 1) = dfr
        For i = 0 To nvar - 1
            g_resgriddata(nvar + 2, i + 1) = varstr(i)
            g_resgriddata(nvar + i + 3, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(nvar + i + 3, j + 1) = srmat(i, j)
            Next
        Next
        g_resgriddata(2 * nvar + 3, 0) = "誤差"
        g_resgriddata(2 * nvar + 3, nvar + 1) = dfe
        For i = 0 To nvar - 1
            g_resgriddata(2 * nvar + 3, i + 1) = varstr(i)
            g_resgriddata(2 * nvar + i + 4, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(2 * nvar + i + 4, j + 1) = semat(i, j)
            Next
        Next
        g_resgriddata(3 * nvar + 4, 0) = "計"
        g_resgriddata(3 * nvar + 4, nvar + 1) = dft
        For i = 0 To nvar - 1
            g_resgriddata(3 * nvar + 4, i + 1) = varstr(i)
            g_resgriddata(3 * nvar + i + 5, 0) = varstr(i)
        Next
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                g_resgriddata(3 * nvar + i + 5, j + 1) = stmat(i, j)
            Next
        Next

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol - 1, "0.0000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Turns the raw columns into a cell-indexed array for the replicated two-way design, where
    ''' columns 0 and 1 give each record's factor levels and columns 2 onward its variables. It
    ''' finds and sorts the distinct level names and counts records per cell, per row and per
    ''' column. It then fills data2 so that set_SSP3 can loop by cell, and returns 0 on success or 1
    ''' with g_message set on any error.
    ''' </summary>
    Private Function set_data3() As Integer
        On Error GoTo L1

        Dim i, j, k, m, n, ret As Integer
        Dim strcat2() As String, intcat2() As Integer

        ' 変数の数
        nvar = gs_varnumber - 2

        ' １列目と２列目の群の名称
        ReDim cat2(1, 30)
        ' cat2 has room for 31 names per factor (indices 0-30), and a 32nd distinct name raises an
        ' index error that leads to L1. The first record's value seeds the list, and each later
        ' record adds its value only when no earlier name matches.
        ReDim maxcat(1)
        For i = 0 To 1
            cat2(i, 0) = CStr(gs_data(0, i))
            maxcat(i) = 1
            For j = 1 To gs_recnumber(0) - 1
                ret = 0
                For k = 0 To maxcat(i) - 1
                    ' Option Compare Text at the top of the file makes string comparisons here
                    ' case-insensitive, so names differing only in case fall into one level.
                    If gs_data(j, i) = cat2(i, k) Then
                        ret = 1
                        Exit For
                    End If
                Next
                If ret = 0 Then
                    cat2(i, maxcat(i)) = CStr(gs_data(j, i))
                    maxcat(i) = maxcat(i) + 1
                End If
            Next
        Next

        ' 群名称のソート
        For i = 0 To 1
            ' Each factor's names are copied to a 1-D array, sorted by str_bubble_sort and written
            ' back. Level index j therefore refers to the j-th name in that sorted order.
            ReDim strcat2(maxcat(i) - 1), intcat2(maxcat(i) - 1)
            For j = 0 To maxcat(i) - 1
                strcat2(j) = cat2(i, j)
            Next
            ret = str_bubble_sort(maxcat(i), strcat2, intcat2, 0)
            If ret = 1 Then GoTo L1
            For j = 0 To maxcat(i) - 1
                cat2(i, j) = strcat2(j)
            Next
        Next

        'データの数
        ReDim ncrec2(maxcat(0) - 1, maxcat(1) - 1)
        ' ncrec2(j, k) counts records whose first factor equals name j and whose second equals
        ' name k; the scan over all records repeats for every cell.
        For j = 0 To maxcat(0) - 1
            For k = 0 To maxcat(1) - 1
                ncrec2(j, k) = 0
                For i = 0 To gs_recnumber(0) - 1
                    If gs_data(i, 0) = cat2(0, j) And _
                       gs_data(i, 1) = cat2(1, k) Then
                        ncrec2(j, k) = ncrec2(j, k) + 1
                    End If
                Next
            Next
        Next

        ReDim narec(maxcat(0) - 1)
        ReDim nbrec(maxcat(1) - 1)
        For j = 0 To maxcat(0) - 1
            narec(j) = 0
            For k = 0 To maxcat(1) - 1
                narec(j) = narec(j) + ncrec2(j, k)
            Next
        Next
        For k = 0 To maxcat(1) - 1
            nbrec(k) = 0
            For j = 0 To maxcat(0) - 1
                nbrec(k) = nbrec(k) + ncrec2(j, k)
            Next
        Next

        '総レコード数
        nrec = 0
        For j = 0 To maxcat(0) - 1
            For k = 0 To maxcat(1) - 1
                nrec = nrec + ncrec2(j, k)
            Next
        Next

        '最大レコード数
        maxrec = 0
        ' maxrec, the largest cell count, sizes the last dimension of data2; slots past a smaller
        ' cell's count stay zero.
        For j = 0 To maxcat(0) - 1
            For k = 0 To maxcat(1) - 1
                If maxrec < ncrec2(j, k) Then
                    maxrec = ncrec2(j, k)
                End If
            Next
        Next

        'データの作成
        ReDim data2(nvar - 1, maxcat(0) - 1, maxcat(1) - 1, maxrec - 1)
        ' Records are placed into their cell in input order, with i counting the slot within the
        ' cell; variable n of a record comes from column n+2.
        For j = 0 To maxcat(0) - 1
            For k = 0 To maxcat(1) - 1
                i = 0
                For m = 0 To gs_recnumber(0) - 1
                    If gs_data(m, 0) = cat2(0, j) And _
                       gs_data(m, 1) = cat2(1, k) Then
                        For n = 0 To nvar - 1
                            data2(n, j, k, i) = gs_data(m, n + 2)
                        Next
                        i = i + 1
                    End If
                Next
            Next
        Next

        set_data3 = 0
        Exit Function
L1:
        set_data3 = 1
        g_message = "群別データの設定に問題があります。(set_data3)"
    End Function

    ''' <summary>
    ''' Two-way MANOVA with replication: Wilks Λ for factor 1 (samat), factor 2 (sbmat) and the
    ''' interaction (sabmat), each against semat. Results are reported with Bartlett's chi-square
    ''' and Rao's F in the same way as the handler without replication.
    ''' </summary>
    Private Sub cmdMAnova3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMAnova3.Click
        On Error GoTo L1

        Dim i, j, ret As Integer
        Dim seta(,) As Double
        Dim pi1, pi2, pi3 As Double
        Dim m1, n1, m2 As Integer
        Dim p11, p21, p31 As Double
        Dim varstr() As String

        g_message = "繰返しのある2元配置分散分析の計算に問題があります。"

        If rdbData1.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(4)
        If ret = 1 Then GoTo L1
        ret = set_data3()
        If ret = 1 Then GoTo L1
        ret = set_SSP3()
        If ret = 1 Then GoTo L1

        ReDim seta(nvar - 1, nvar - 1)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = samat(i, j) + semat(i, j)
            Next
        Next
        pi1 = mat_det(semat, nvar) / mat_det(seta, nvar)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = sbmat(i, j) + semat(i, j)
            Next
        Next
        pi2 = mat_det(semat, nvar) / mat_det(seta, nvar)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                seta(i, j) = sabmat(i, j) + semat(i, j)
            Next
        Next
        pi3 = mat_det(semat, nvar) / mat_det(seta, nvar)

        ' The Bartlett statistics use each effect's own degrees of freedom q (dfa, dfb, dfab) in
        ' -(dfe - (p - q + 1)/2)·ln Λ, with p·q chi-square degrees of freedom.
        Dim k1, k2, k3 As Double
        k1 = -(dfe - (nvar - dfa + 1) / 2) * Log(pi1)
        k2 = -(dfe - (nvar - dfb + 1) / 2) * Log(pi2)
        k3 = -(dfe - (nvar - dfab + 1) / 2) * Log(pi3)
        m1 = nvar * dfa
        n1 = nvar * dfb
        m2 = nvar * dfab
        p11 = pchi2_dist(m1, k1)
        p21 = pchi2_dist(n1, k2)
        p31 = pchi2_dist(m2, k3)

        Dim l1, f1, l2, c1, c2, c3 As Double
        Dim m1c, m2c, n1c, n2c, k1c, k2c As Integer
        Dim f12, f22, f32 As Double

        'WilksΛ(要因1)のF変換
        l1 = dfe - (nvar - dfa + 1) / 2
        ' With p = 2 and a two-level factor 1 (q = 1), p² + q² = 5, so l2 = 1 and f1 = 0, and the
        ' F reduces to ((dfe - 1)/2)·(1 - Λ)/Λ.
        f1 = (nvar * dfa / 2 - 1)
        If nvar ^ 2 + dfa ^ 2 = 5 Then
            l2 = 1
        Else
            l2 = ((nvar ^ 2 * dfa ^ 2 - 4) / (nvar ^ 2 + dfa ^ 2 - 5)) ^ 0.5
        End If
        m1c = nvar * dfa
        m2c = Int(l1 * l2 - f1)
        c1 = ((l1 * l2 - f1) / (nvar * dfa)) * (1 - pi1 ^ (1 / l2)) / (pi1 ^ (1 / l2))
        f12 = pf_dist(m1c, m2c, c1)

        'WilksΛ(要因2)のF変換
        l1 = dfe - (nvar - dfb + 1) / 2
        f1 = (nvar * dfb / 2 - 1)
        If nvar ^ 2 + dfb ^ 2 = 5 Then
            l2 = 1
        Else
            l2 = ((nvar ^ 2 * dfb ^ 2 - 4) / (nvar ^ 2 + dfb ^ 2 - 5)) ^ 0.5
        End If
        n1c = nvar * dfb
        n2c = Int(l1 * l2 - f1)
        c2 = ((l1 * l2 - f1) / (nvar * dfb)) * (1 - pi2 ^ (1 / l2)) / (pi2 ^ (1 / l2))
        f22 = pf_dist(n1c, n2c, c2)

        'WilksΛ(交互作用)のF変換
        l1 = dfe - (nvar - dfab + 1) / 2
        f1 = (nvar * dfab / 2 - 1)
        If nvar ^ 2 + dfab ^ 2 = 5 Then
            l2 = 1
        Else
            l2 = ((nvar ^ 2 * dfab ^ 2 - 4) / (nvar ^ 2 + dfab ^ 2 - 5)) ^ 0.5
        End If
        k1c = nvar * dfab
        k2c = Int(l1 * l2 - f1)
        c3 = ((l1 * l2 - f1) / (nvar * dfab)) * (1 - pi3 ^ (1 / l2)) / (pi3 ^ (1 / l2))
        f32 = pf_dist(k1c, k2c, c3)

        ReDim varstr(nvar - 1)
        For j = 0 To nvar - 1
            varstr(j) = CStr(gs_varname(j + 2))
        Next


        'Wilksの結果
        g_resgridrow = 8
        ' Rows are header, Bartlett label, three effects, Rao label and three effects, so the last
        ' index is 8. Effect rows are labelled with the factor column names.
        g_resgridcol = 4
        g_resgridcaption = "多変量分散分析結果（水準1，水準2，交互）"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "自由度"
        g_resgriddata(0, 2) = "検定値"
        g_resgriddata(0, 3) = "確率"
        g_resgriddata(0, 4) = "WilksΛ"
        g_resgriddata(2, 4) = pi1
        g_resgriddata(3, 4) = pi2
        g_resgriddata(4, 4) = pi3
        g_resgriddata(1, 0) = "Bartlett近似"
        g_resgriddata(1, 1) = "χ2検定"
        g_resgriddata(2, 0) = gs_varname(0) & "水準"
        g_resgriddata(2, 1) = m1
        g_resgriddata(2, 2) = k1
        g_resgriddata(2, 3) = p11
        g_resgriddata(3, 0) = gs_varname(1) & "水準"
        g_resgriddata(3, 1) = n1
        g_resgriddata(3, 2) = k2
        g_resgriddata(3, 3) = p21
        g_resgriddata(4, 0) = "交互作用"
        g_resgriddata(4, 1) = m2
        g_resgriddata(4, 2) = k3
        g_resgriddata(4, 3) = p31
        g_resgriddata(5, 0) = "Rao近似"
        g_resgriddata(5, 1) = "F検定"
        g_resgriddata(6, 0) = gs_varname(0) & "水準"
        g_resgriddata(6, 1) = "[" & Format(m1c, "") & "," & Format(m2c, "") & "]"
        g_resgriddata(6, 2) = c1
        g_resgriddata(6, 3) = f12
        g_resgriddata(7, 0) = gs_varname(1) & "水準"
        g_resgriddata(7, 1) = "[" & Format(n1c, "") & "," & Format(n2c, "") & "]"
        g_resgriddata(7, 2) = c2
        g_resgriddata(7, 3) = f22
        g_resgriddata(8, 0) = "交互作用"
        g_resgriddata(8, 1) = "[" & Format(k1c, "") & "," & Format(k2c, "") & "]"
        g_resgriddata(8, 2) = c3
        g_resgriddata(8, 3) = f32

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 4, "0.0000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' One-way MANOVA test: Wilks Λ from the within-groups and total SSP matrices, reported with
    ''' Bartlett's chi-square and Rao's F approximations.
    ''' </summary>
    Private Sub cmdMAnova1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMAnova1.Click
        On Error GoTo L1

        Dim i, j, k, ret, m1, n1, m2, n2 As Integer
        Dim wilks1() As Double
        Dim bartlett_df2 As Integer
        Dim bartlett_df1 As Double
        Dim f_df2 As Double
        Dim p_df2 As Double
        Dim nu1, nu2 As Double
        Dim ff(), pf() As Double
        Dim varstr() As String
        Dim vartmp As String

        g_message = "多変量分散分析に問題があります。"

        If rdbData1.Checked = False Then
            g_message = "データ種類の設定に問題があります。"
            GoTo L1
        End If
        'データの設定
        ret = Stat.stat_makedata(1)
        If ret = 1 Then GoTo L1
        ret = set_data1()
        If ret = 1 Then GoTo L1
        ret = set_SSP1()
        If ret = 1 Then GoTo L1

        ' In the one-way case stmat equals semat + samat, so mat_det(semat)/mat_det(stmat) is the
        ' same error-over-error-plus-effect ratio used by the two-way handlers.
        Dim pi1 As Double
        Dim pii(nvar - 2, nvar - 2), pis(nvar - 2, nvar - 2) As Double
        'Wilksの計算
        pi1 = mat_det(semat, nvar) / mat_det(stmat, nvar)

        'Bartlett近似
        bartlett_df1 = -(dfe - (nvar - dfa + 1) / 2) * Log(pi1)
        ' With 30 records in 3 groups and p = 2, dfe = 27 and dfa = 2, so the statistic is -(27 -
        ' 0.5)·ln Λ = -26.5·ln Λ on 4 degrees of freedom.
        bartlett_df2 = nvar * dfa
        p_df2 = pchi2_dist(bartlett_df2, bartlett_df1)

        'F変換
        nu1 = dfe - (nvar - dfa + 1) / 2
        nu2 = nvar * dfa / 2 - 1
        Dim bari As Double
        If nvar ^ 2 + dfa ^ 2 = 5 Then
            bari = 1
        Else
            bari = ((nvar ^ 2 * dfa ^ 2 - 4) / (nvar ^ 2 + dfa ^ 2 - 5)) ^ 0.5
        End If
        Dim f1 As Double
        Dim df1, df2 As Integer
        'Wilksλの計算
        df1 = nvar * dfa
        ' Same example: bari = 2, nu1 = 26.5 and nu2 = 1. The F then has 4 and 52 degrees of
        ' freedom and equals (52/4)·(1 - √Λ)/√Λ.
        df2 = Int(nu1 * bari - nu2)
        f1 = ((nu1 * bari - nu2) / (nvar * dfa)) * (1 - pi1 ^ (1 / bari)) / (pi1 ^ (1 / bari))
        f_df2 = pf_dist(df1, df2, f1)

        '検定
        ReDim wilks1(nvar - 1)
        ReDim ff(nvar - 1), pf(nvar - 1)
        ReDim varstr(nvar - 1)
        For j = 0 To nvar - 1
            m1 = 0
            For i = 0 To nvar - 2
                If i = j Then m1 = m1 + 1
                n1 = 0
                For k = 0 To nvar - 2
                    If k = j Then n1 = n1 + 1
                    pii(i, k) = semat(m1, n1)
                    pis(i, k) = stmat(m1, n1)
                    n1 = n1 + 1
                Next
                m1 = m1 + 1
            Next
            'Wilksの値
            wilks1(j) = mat_det(pii, nvar - 1) / mat_det(pis, nvar - 1)
        Next

        m2 = category - 1
        n2 = nrec - nvar - category + 1
        For j = 0 To nvar - 1
            ff(j) = n2 / m2 * (wilks1(j) - pi1) / pi1
            pf(j) = pf_dist(m2, n2, ff(j))
            vartmp = CStr(gs_varname(j))
            varstr(j) = SRight(vartmp, Len(vartmp) - InStr(vartmp, ">", CompareMethod.Text))
        Next
        'Wilksの結果
        g_resgridrow = 4
        ' Rows 0-4 are header, Bartlett label, Bartlett result, Rao label and Rao result; Λ is
        ' shown once, on the Bartlett result row.
        g_resgridcol = 4
        g_resgridcaption = "多変量分散分析結果"
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "自由度"
        g_resgriddata(0, 2) = "検定値"
        g_resgriddata(0, 3) = "確率"
        g_resgriddata(0, 4) = "WilksΛ"
        g_resgriddata(2, 4) = pi1
        g_resgriddata(1, 0) = "Bartlett近似"
        g_resgriddata(1, 1) = " χ2検定"
        g_resgriddata(2, 1) = bartlett_df2
        g_resgriddata(2, 2) = bartlett_df1
        g_resgriddata(2, 3) = p_df2
        g_resgriddata(3, 0) = "Rao近似"
        g_resgriddata(3, 1) = " F検定"
        g_resgriddata(4, 1) = "[" & Format(df1, "") & "," & Format(df2, "") & "]"
        g_resgriddata(4, 2) = f1
        g_resgriddata(4, 3) = f_df2

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridrow, "0.0000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Reads the one-way layout of gs_category groups, each taking nvar consecutive columns, so
    ''' variable j of group k is column k·nvar + j. With 6 columns and 3 groups, nvar = 2 and group
    ''' 1 uses columns 2 and 3. Integer division drops leftover columns, and a zero group count
    ''' raises an error that returns 1.
    ''' </summary>
    Private Function set_data1() As Integer
        On Error GoTo L0

        Dim i, j, k As Integer

        ' 群の数
        category = gs_category
        ' 変数の数
        nvar = gs_varnumber \ category

        'データの数
        ReDim ncrec(category - 1)
        ' Each group's record count comes from its first column, gs_recnumber(k·nvar), and the
        ' group's other columns are read with that same count.
        nrec = 0
        maxrec = 0
        For i = 0 To category - 1
            ncrec(i) = gs_recnumber(i * nvar)
            nrec = nrec + ncrec(i)
            If ncrec(i) > maxrec Then maxrec = ncrec(i)
        Next

        'データの読み込み
        ReDim data(nvar - 1, category - 1, maxrec - 1)
        ' data is sized by the largest group; slots past a smaller group's count stay zero, and
        ' the loops in set_SSP1 stop at ncrec(k).
        For j = 0 To nvar - 1
            For k = 0 To category - 1
                For i = 0 To ncrec(k) - 1
                    data(j, k, i) = gs_data(i, k * nvar + j)
                Next
            Next
        Next

        set_data1 = 0
        Exit Function
L0:
        set_data1 = 1
        g_message = "データの設定に問題があります。(set_data1)"
    End Function

    ''' <summary>
    ''' Reads the paired layout for the analysis without replication. The typed variable count p
    ''' splits the columns into gs_varnumber / p groups of p columns, and every group reads the row
    ''' count of column 0, each row being one block. Returns 1 with g_message set when the column
    ''' count is not a multiple of p or on any error.
    ''' </summary>
    Private Function set_data2() As Integer
        On Error GoTo L0

        Dim i, j, k As Integer

        ' 変数の数
        nvar = Val(txtVarNo.Text)
        'データの数
        nrec = gs_recnumber(0)
        ' 群の数
        category = gs_varnumber \ nvar
        ' For example, 6 columns with p = 2 give 3 groups, while p = 4 leaves a remainder of 2 and
        ' is rejected. A zero or non-numeric txtVarNo gives nvar = 0, so the \ above divides by
        ' zero and control goes to L0.
        If gs_varnumber Mod nvar <> 0 Then
            g_message = "対応のある1元配置のデータではありません。"
            set_data2 = 1
            Exit Function
        End If

        'データの読み込み
        ReDim data(nvar - 1, category - 1, nrec - 1)
        For j = 0 To nvar - 1
            For k = 0 To category - 1
                For i = 0 To nrec - 1
                    data(j, k, i) = gs_data(i, k * nvar + j)
                Next
            Next
        Next

        set_data2 = 0
        Exit Function
L0:
        set_data2 = 1
        g_message = "データの設定に問題があります。(set_data2)"
    End Function

    ''' <summary>
    ''' Computes group means and the grand mean, then the total, between-groups and within-groups
    ''' SSP matrices and the one-way degrees of freedom. It also builds each group's covariance
    ''' matrix and the pooled within-groups covariance, reading data, ncrec, nrec, category and nvar
    ''' from set_data1.
    ''' </summary>
    Private Function set_SSP1() As Integer
        On Error GoTo L0

        Dim i, j, k, m As Integer
        Dim datam(,), tataku() As Double

        '計算の準備
        ReDim datam(nvar - 1, category - 1), tataku(nvar - 1)
        ' datam(j,k) is the mean of variable j in group k and tataku(j) the grand mean over all
        ' nrec records, so larger groups weigh more in the grand mean.
        For j = 0 To nvar - 1
            tataku(j) = 0
            For k = 0 To category - 1
                datam(j, k) = 0
                For i = 0 To ncrec(k) - 1
                    datam(j, k) = datam(j, k) + data(j, k, i)
                    tataku(j) = tataku(j) + data(j, k, i)
                Next
                datam(j, k) = datam(j, k) / ncrec(k)
            Next
            tataku(j) = tataku(j) / nrec
        Next
        'データの全SSP行列
        ReDim stmat(nvar - 1, nvar - 1)
        'データの群別SSP行列
        ReDim samat(nvar - 1, nvar - 1)
        'データの群内SSP行列
        ReDim semat(nvar - 1, nvar - 1)
        ' Each entry is a sum of cross-products of deviations: total from the grand mean, between
        ' from group mean minus grand mean weighted by group count, within from the group mean.
        ' For groups {1,3} and {5,7}, the grand mean is 4, between is 2·4 + 2·4 = 16, within is
        ' 1+1+1+1 = 4, and total is 9+1+1+9 = 20.
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                stmat(i, j) = 0 : samat(i, j) = 0 : semat(i, j) = 0
                For k = 0 To category - 1
                    samat(i, j) = samat(i, j) + ncrec(k) * (datam(i, k) - tataku(i)) * (datam(j, k) - tataku(j))
                    For m = 0 To ncrec(k) - 1
                        stmat(i, j) = stmat(i, j) + (data(i, k, m) - tataku(i)) * (data(j, k, m) - tataku(j))
                        semat(i, j) = semat(i, j) + (data(i, k, m) - datam(i, k)) * (data(j, k, m) - datam(j, k))
                    Next
                Next
            Next
        Next
        '自由度
        dft = nrec - 1 : dfa = category - 1 : dfe = nrec - category

        'データの群別群内分散共分散
        ReDim psamat(nvar - 1, nvar - 1, category - 1)
        For k = 0 To category - 1
            For i = 0 To nvar - 1
                For j = 0 To nvar - 1
                    psamat(i, j, k) = 0
                    For m = 0 To ncrec(k) - 1
                        psamat(i, j, k) = psamat(i, j, k) + (data(i, k, m) - datam(i, k)) * (data(j, k, m) - datam(j, k))
                    Next
                    psamat(i, j, k) = psamat(i, j, k) / (ncrec(k) - 1)
                Next
            Next
        Next
        'データのプールド群内分散共分散
        ReDim pstmat(nvar - 1, nvar - 1)
        ' pstmat weights each group covariance by n_k - 1 and divides by N - g, which equals
        ' semat/(N - g); cmdECovTest1 uses it as the pooled matrix.
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                pstmat(i, j) = 0
                For k = 0 To category - 1
                    pstmat(i, j) = pstmat(i, j) + (ncrec(k) - 1) * psamat(i, j, k)
                Next
                pstmat(i, j) = pstmat(i, j) / (nrec - category)
            Next
        Next

        set_SSP1 = 0
        Exit Function
L0:
        set_SSP1 = 1
        g_message = "SSP行列の設定に問題があります。(set_SSP1)"
    End Function

    ''' <summary>
    ''' Builds the decomposition without replication from the array filled by set_data2, where
    ''' data(i, k, j) is variable i at level k in block j. It computes level, block and grand means,
    ''' then the total, level, block and residual SSP matrices and their degrees of freedom.
    ''' </summary>
    Private Function set_SSP2() As Integer
        On Error GoTo L0

        Dim i, j, k, m As Integer
        Dim datai(,), datak(,), tataku() As Double

        '計算の準備
        ReDim datai(nvar - 1, category - 1), datak(nvar - 1, nrec - 1)
        ' datai(i,k) averages level k over the nrec blocks, datak(i,j) averages block j over the
        ' category levels, and tataku(i) averages all nrec·category cells.
        ReDim tataku(nvar - 1)
        For i = 0 To nvar - 1
            '準備
            For k = 0 To category - 1
                datai(i, k) = 0
                For j = 0 To nrec - 1
                    datai(i, k) = datai(i, k) + data(i, k, j)
                Next
                datai(i, k) = datai(i, k) / nrec
            Next
            For j = 0 To nrec - 1
                datak(i, j) = 0
                For k = 0 To category - 1
                    datak(i, j) = datak(i, j) + data(i, k, j)
                Next
                datak(i, j) = datak(i, j) / category
            Next
            tataku(i) = 0
            For k = 0 To category - 1
                For j = 0 To nrec - 1
                    tataku(i) = tataku(i) + data(i, k, j)
                Next
            Next
            tataku(i) = tataku(i) / nrec / category
        Next
        'データの全SSP行列
        ReDim stmat(nvar - 1, nvar - 1)
        'データの群別SSP行列
        ReDim samat(nvar - 1, nvar - 1)
        'データのブロック別SSP行列
        ReDim srmat(nvar - 1, nvar - 1)
        'データの群内SSP行列
        ReDim semat(nvar - 1, nvar - 1)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                stmat(i, j) = 0
                samat(i, j) = 0
                srmat(i, j) = 0
                semat(i, j) = 0

                '全SSP行列の計算
                For k = 0 To category - 1
                    For m = 0 To nrec - 1
                        stmat(i, j) = stmat(i, j) + (data(i, k, m) - tataku(i)) * (data(j, k, m) - tataku(j))
                    Next
                Next

                '（群別SSP行列）の計算
                For k = 0 To category - 1
                    ' The level matrix sums level-mean deviation products times nrec, the number
                    ' of blocks per level; the block matrix below uses block-mean deviations times
                    ' category.
                    samat(i, j) = samat(i, j) + (datai(i, k) - tataku(i)) * (datai(j, k) - tataku(j))
                Next
                samat(i, j) = samat(i, j) * nrec

                '（ブロック別SSP行列）の計算
                For m = 0 To nrec - 1
                    srmat(i, j) = srmat(i, j) + (datak(i, m) - tataku(i)) * (datak(j, m) - tataku(j))
                Next
                srmat(i, j) = srmat(i, j) * category

                '（群内SSP行列）計算
                For k = 0 To category - 1
                    ' A cell's residual is its value minus its level mean and block mean plus the
                    ' grand mean. With block 1 holding 1 and 3 and block 2 holding 5 and 7, level
                    ' means are 3 and 5, block means 2 and 6, and the grand mean 4, so every
                    ' residual is 0.
                    For m = 0 To nrec - 1
                        semat(i, j) = semat(i, j) + (data(i, k, m) - datai(i, k) - datak(i, m) + tataku(i)) * (data(j, k, m) - datai(j, k) - datak(j, m) + tataku(j))
                    Next
                Next
            Next
        Next
        '自由度
        dft = nrec * category - 1 : dfa = category - 1 : dfr = nrec - 1
        ' Degrees of freedom are N·g - 1 for the total, g - 1 for levels, N - 1 for blocks and (N
        ' - 1)(g - 1) for the residual. With 8 blocks and 3 levels that is 23, 2, 7 and 14, and 2
        ' + 7 + 14 = 23.
        dfe = (nrec - 1) * (category - 1)

        set_SSP2 = 0
        Exit Function
L0:
        set_SSP2 = 1
        g_message = "SSP行列の設定に問題があります。(set_SSP2)"
    End Function

    ''' <summary>
    ''' Builds the replicated two-way decomposition from data2, ncrec2, narec and nbrec prepared by
    ''' set_data3. It computes cell, row, column and grand means weighted by actual record counts,
    ''' then the total, factor 1, factor 2, interaction and within-cell SSP matrices and their
    ''' degrees of freedom.
    ''' </summary>
    Private Function set_SSP3() As Integer
        On Error GoTo L0

        Dim i, j, k, m, n As Integer
        Dim datai(,), dataj(,), datak(,,), tataku() As Double

        '計算の準備
        ReDim datai(nvar - 1, maxcat(0) - 1), dataj(nvar - 1, maxcat(1) - 1), datak(nvar - 1, maxcat(0) - 1, maxcat(1) - 1)
        ReDim tataku(nvar - 1)
        For i = 0 To nvar - 1
            '準備
            For j = 0 To maxcat(0) - 1
                ' A cell with no records gives 0/0 here; as Double division that yields NaN
                ' instead of an error, and the NaN reaches sabmat through that cell's
                ' zero-weighted term.
                For k = 0 To maxcat(1) - 1
                    datak(i, j, k) = 0
                    For m = 0 To ncrec2(j, k) - 1
                        datak(i, j, k) = datak(i, j, k) + data2(i, j, k, m)
                    Next
                    datak(i, j, k) = datak(i, j, k) / ncrec2(j, k)
                Next
            Next
            For j = 0 To maxcat(0) - 1
                datai(i, j) = 0
                For k = 0 To maxcat(1) - 1
                    For m = 0 To ncrec2(j, k) - 1
                        datai(i, j) = datai(i, j) + data2(i, j, k, m)
                    Next
                Next
                datai(i, j) = datai(i, j) / narec(j)
            Next
            For k = 0 To maxcat(1) - 1
                dataj(i, k) = 0
                For j = 0 To maxcat(0) - 1
                    For m = 0 To ncrec2(j, k) - 1
                        dataj(i, k) = dataj(i, k) + data2(i, j, k, m)
                    Next
                Next
                dataj(i, k) = dataj(i, k) / nbrec(k)
            Next
            tataku(i) = 0
            For j = 0 To maxcat(0) - 1
                For k = 0 To maxcat(1) - 1
                    For m = 0 To ncrec2(j, k) - 1
                        tataku(i) = tataku(i) + data2(i, j, k, m)
                    Next
                Next
            Next
            tataku(i) = tataku(i) / nrec
        Next
        'データの全SSP行列
        ReDim stmat(nvar - 1, nvar - 1)
        'データの要因1群別SSP行列
        ReDim samat(nvar - 1, nvar - 1)
        'データの要因2群別SSP行列
        ReDim sbmat(nvar - 1, nvar - 1)
        'データの要因1×2群別SSP行列
        ReDim sabmat(nvar - 1, nvar - 1)
        'データの群内SSP行列
        ReDim semat(nvar - 1, nvar - 1)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                stmat(i, j) = 0
                samat(i, j) = 0
                sbmat(i, j) = 0
                sabmat(i, j) = 0
                semat(i, j) = 0

                '全SSP行列の計算
                For k = 0 To maxcat(0) - 1
                    For m = 0 To maxcat(1) - 1
                        For n = 0 To ncrec2(k, m) - 1
                            stmat(i, j) = stmat(i, j) + (data2(i, k, m, n) - tataku(i)) * (data2(j, k, m, n) - tataku(j))
                        Next
                    Next
                Next

                '要因1群別SSP行列の計算
                For k = 0 To maxcat(0) - 1
                    samat(i, j) = samat(i, j) + narec(k) * (datai(i, k) - tataku(i)) * (datai(j, k) - tataku(j))
                Next

                '要因2群別SSP行列の計算
                For m = 0 To maxcat(1) - 1
                    sbmat(i, j) = sbmat(i, j) + nbrec(m) * (dataj(i, m) - tataku(i)) * (dataj(j, m) - tataku(j))
                Next

                '交互作用 SSP行列の計算
                For k = 0 To maxcat(0) - 1
                    ' The interaction term per cell is the cell mean minus the row mean minus the
                    ' column mean plus the grand mean, weighted by the cell count.
                    For m = 0 To maxcat(1) - 1
                        sabmat(i, j) = sabmat(i, j) + ncrec2(k, m) * (datak(i, k, m) - datai(i, k) - dataj(i, m) + tataku(i)) * (datak(j, k, m) - datai(j, k) - dataj(j, m) + tataku(j))
                    Next
                Next

                '群内SSP行列の計算
                For k = 0 To maxcat(0) - 1
                    For m = 0 To maxcat(1) - 1
                        For n = 0 To ncrec2(k, m) - 1
                            semat(i, j) = semat(i, j) + (data2(i, k, m, n) - datak(i, k, m)) * (data2(j, k, m, n) - datak(j, k, m))
                        Next
                    Next
                Next
            Next
        Next
        '自由度
        dft = nrec - 1
        ' For a 2×3 design with 30 records this gives dft 29, dfa 1, dfb 2, dfab 2 and dfe = 30 -
        ' 6 = 24.
        dfa = maxcat(0) - 1
        dfb = maxcat(1) - 1
        dfab = (maxcat(0) - 1) * (maxcat(1) - 1)
        dfe = nrec - maxcat(0) * maxcat(1)

        set_SSP3 = 0
        Exit Function
L0:
        set_SSP3 = 1
        g_message = "SSP行列の設定に問題があります。(set_SSP3)"
    End Function

End Class
