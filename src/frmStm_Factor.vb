Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Factor analysis dialog (principal factor method). Every command button reruns the whole
''' pipeline from the chosen input (extract, mean, correlation matrix, set_factor) before showing
''' its result, as the principal component dialog does.
''' </summary>
Friend Class frmStm_Factor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set on each run of set_factor, from txtFactor or from the eigenvalue count. The display
    ''' handlers read it only after set_factor has returned 0, so it always matches the current
    ''' factor, fcont, icont and itcont arrays.
    ''' </summary>
    Private nfactor As Integer ' 因子数
    ''' <summary>
    ''' Rows are variables and columns are factors, after varimax rotation.
    ''' </summary>
    Private factor(,) As Double ' 因子負荷量
    ''' <summary>
    ''' Final communalities from the iteration in set_factor. Each equals the row sum of squared
    ''' loadings in factor, before and after rotation.
    ''' </summary>
    Private comm() As Double ' 共通性
    ''' <summary>
    ''' Sum of squared rotated loadings for each factor, after the sign flip.
    ''' </summary>
    Private fcont() As Double ' 因子寄与
    ''' <summary>
    ''' fcont divided by the number of variables. For example, with p = 5 and fcont 2.0 the rate is
    ''' 0.4.
    ''' </summary>
    Private icont() As Double ' 寄与率
    ''' <summary>
    ''' Running total of icont. For example, rates 0.4 and 0.25 give 0.4 and then 0.65.
    ''' </summary>
    Private itcont() As Double ' 累積寄与率
    ''' <summary>
    ''' gs_correl minus the reproduced matrix from the rotated loadings. Its diagonal is
    ''' gs_correl(i, i) minus comm(i).
    ''' </summary>
    Private resid(,) As Double ' 残差行列

    Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Creating this form makes it an MDI child and shows it, so callers only need New.
        MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmStm_Factor_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Places the dialog 25 pixels below the top and 25 pixels in from the right edge of the
        ' MDI parent.
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub frmStm_Factor_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference once this form is disposed, so the global does not keep
        ' pointing at a disposed dialog.
        g_frmStm_Factor = Nothing
    End Sub

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

        ' Each click creates a new settings dialog. The global is overwritten without disposing
        ' any earlier instance.
        g_frmSt_Set = New frmSt_Set

    End Sub

    ''' <summary>
    ''' Reads the chosen input into gs_correl: the selected variables, or a covariance or
    ''' correlation matrix typed on the sheet. Returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Private Function set_matrix() As Integer
        Dim error_flag As Integer
        Dim ichk As Integer

        ' If none of the three options is checked, the function returns 0 without touching
        ' gs_correl, and the previous contents stay.
        If optData1.Checked = True Then
            ' gs_pvarnumber is checked here, while set_factor later sizes its arrays from
            ' gs_varnumber.
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                Return 1
            End If

            ' データ抽出
            ichk = 4
            ' The three steps run in order, because each uses the result of the one before. The
            ' first that returns 1 stops the chain, leaving its own g_message.
            error_flag = stat_makedata(ichk)
            If error_flag = 1 Then Return 1

            ' 平均計算
            error_flag = stat_mean()
            If error_flag = 1 Then Return 1

            ' 相関行列の計算
            error_flag = stat_correl()
            If error_flag = 1 Then Return 1

        ElseIf optData2.Checked = True Then
            ' The two typed-matrix options differ only in the value passed to set_correl, 0 here
            ' and 1 below.
            ichk = 0
            error_flag = set_correl(ichk)
            If error_flag = 1 Then Return 1
        ElseIf optData3.Checked = True Then
            ichk = 1
            error_flag = set_correl(ichk)
            If error_flag = 1 Then Return 1
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Principal factor method on gs_correl: squared multiple correlations as the first
    ''' communalities, repeated eigen decomposition of the reduced correlation matrix until the
    ''' communalities settle, then varimax rotation (with Kaiser normalisation) of the loadings.
    ''' The number of factors is txtFactor, or when it is empty the number of eigenvalues of the
    ''' correlation matrix that are 1 or more. Returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Private Function set_factor() As Integer
        Dim i, j, k, iter, p, imode As Integer
        Dim sum, diff, maxphi As Double
        Dim a, b, c, d, u, v, phi, x1, x2 As Double
        Dim rr(,), rinv(,), ivector(,) As Double
        Dim ival(), h(), hnew(), hs() As Double

        ' Runtime errors, and the GoTo taken when igen_vector2 fails, return 1 with the general
        ' message set next. The specific checks below overwrite g_message before returning.
        On Error GoTo ErrorHandler
        g_message = "因子分析の計算に問題があります。(set_factor)"

        ' gs_correl must be at least p by p. Every work array is sized from p.
        p = gs_varnumber
        ReDim rr(p - 1, p - 1)
        ReDim rinv(p - 1, p - 1)
        ReDim ival(p - 1)
        ReDim ivector(p - 1, p - 1)
        ReDim h(p - 1)
        ReDim hnew(p - 1)

        ' 因子数
        If txtFactor.Text = "" Then
            For i = 0 To p - 1
                For j = 0 To p - 1
                    rr(i, j) = gs_correl(i, j)
                Next j
            Next i
            ' Here and in the iteration, the first nfactor entries of ival and columns of ivector
            ' are taken as the retained factors.
            imode = igen_vector2(rr, p, ival, ivector)
            If imode = 0 Then GoTo ErrorHandler
            nfactor = 0
            For i = 0 To p - 1
                If ival(i) >= 1 Then nfactor = nfactor + 1
            Next i
        Else
            ' Val gives 0 for non-numeric text, which the check below rejects. Assigning to an
            ' Integer rounds, so "2.7" gives 3.
            nfactor = Val(txtFactor.Text)
        End If
        ' Both the typed and the counted value must fall in 1 to p - 1. For example, with p = 3
        ' only 1 or 2 pass.
        If nfactor < 1 Or nfactor >= p Then
            g_message = "因子数は1以上、変数の数より小さくして下さい。"
            Return 1
        End If

        ' 共通性の初期値 (SMC): 1 - 1 / (R^-1)ii
        For i = 0 To p - 1
            For j = 0 To p - 1
                rr(i, j) = gs_correl(i, j)
            Next j
        Next i
        imode = mat_inv(rr, p, rinv)
        If imode = 0 Then
            g_message = "相関行列の逆行列が求められません。"
            Return 1
        End If
        For i = 0 To p - 1
            ' Squared multiple correlation as the starting communality. For example, rinv(i, i) =
            ' 2.5 gives h = 1 - 0.4 = 0.6.
            h(i) = 1 - 1 / rinv(i, i)
        Next i

        ' 主因子法 (共通性の反復推定)
        For iter = 1 To 1000
            For i = 0 To p - 1
                For j = 0 To p - 1
                    rr(i, j) = gs_correl(i, j)
                Next j
                ' The diagonal is replaced by the current communalities, forming the reduced
                ' correlation matrix that is decomposed.
                rr(i, i) = h(i)
            Next i
            imode = igen_vector2(rr, p, ival, ivector)
            If imode = 0 Then GoTo ErrorHandler
            diff = 0
            For i = 0 To p - 1
                sum = 0
                For k = 0 To nfactor - 1
                    ' Non-positive eigenvalues add nothing. For example, eigenvalue 2.0 with
                    ' vector entry 0.6 adds 2.0 × 0.36 = 0.72.
                    If ival(k) > 0 Then sum = sum + ival(k) * ivector(i, k) ^ 2
                Next k
                hnew(i) = sum
                If System.Math.Abs(hnew(i) - h(i)) > diff Then diff = System.Math.Abs(hnew(i) - h(i))
                h(i) = hnew(i)
            Next i
            If diff < 0.000001 Then Exit For
        Next iter

        ' 因子負荷量 (回転前)
        ReDim factor(p - 1, nfactor - 1)
        ReDim comm(p - 1)
        For i = 0 To p - 1
            For k = 0 To nfactor - 1
                If ival(k) > 0 Then factor(i, k) = System.Math.Sqrt(ival(k)) * ivector(i, k)
            Next k
            comm(i) = h(i)
        Next i

        ' バリマックス回転 (Kaiserの正規化)
        If nfactor >= 2 Then
            ReDim hs(p - 1)
            ' Kaiser normalisation divides each row by the square root of its communality, giving
            ' the row unit length. Rows with zero communality are left as they are.
            For i = 0 To p - 1
                hs(i) = System.Math.Sqrt(comm(i))
                For k = 0 To nfactor - 1
                    If hs(i) > 0 Then factor(i, k) = factor(i, k) / hs(i)
                Next k
            Next i
            ' Each sweep rotates every pair of factor columns once. The loop ends when the largest
            ' angle in a sweep is below 1e-8, or after 1000 sweeps.
            For iter = 1 To 1000
                maxphi = 0
                For j = 0 To nfactor - 2
                    For k = j + 1 To nfactor - 1
                        a = 0 : b = 0 : c = 0 : d = 0
                        For i = 0 To p - 1
                            ' u and v are the cosine and sine parts of the varimax criterion for
                            ' this pair. a and b sum them, and c and d sum their second-order
                            ' terms.
                            u = factor(i, j) ^ 2 - factor(i, k) ^ 2
                            v = 2 * factor(i, j) * factor(i, k)
                            a = a + u
                            b = b + v
                            c = c + u * u - v * v
                            d = d + 2 * u * v
                        Next i
                        ' The angle that maximises the varimax criterion for the pair (j, k).
                        phi = System.Math.Atan2(d - 2 * a * b / p, c - (a * a - b * b) / p) / 4
                        If System.Math.Abs(phi) > maxphi Then maxphi = System.Math.Abs(phi)
                        For i = 0 To p - 1
                            ' Both old values are kept because factor(i, j) is overwritten before
                            ' factor(i, k) is computed from it.
                            x1 = factor(i, j)
                            x2 = factor(i, k)
                            factor(i, j) = x1 * System.Math.Cos(phi) + x2 * System.Math.Sin(phi)
                            factor(i, k) = -x1 * System.Math.Sin(phi) + x2 * System.Math.Cos(phi)
                        Next i
                    Next k
                Next j
                If maxphi < 0.00000001 Then Exit For
            Next iter
            ' Multiplying back by hs restores the scale. The rotation is orthogonal, so each row's
            ' sum of squares still equals comm(i).
            For i = 0 To p - 1
                For k = 0 To nfactor - 1
                    If hs(i) > 0 Then factor(i, k) = factor(i, k) * hs(i)
                Next k
            Next i
        End If

        ' 符号は負荷量の和が正になる向きにそろえる
        For k = 0 To nfactor - 1
            sum = 0
            For i = 0 To p - 1
                sum = sum + factor(i, k)
            Next i
            If sum < 0 Then
                For i = 0 To p - 1
                    factor(i, k) = -factor(i, k)
                Next i
            End If
        Next k

        ' 因子寄与、寄与率、累積寄与率
        ReDim fcont(nfactor - 1)
        ReDim icont(nfactor - 1)
        ReDim itcont(nfactor - 1)
        ' Contributions are computed from the rotated loadings, so they differ from the
        ' eigenvalues of the final iteration.
        For k = 0 To nfactor - 1
            sum = 0
            For i = 0 To p - 1
                sum = sum + factor(i, k) ^ 2
            Next i
            fcont(k) = sum
            icont(k) = sum / p
            If k = 0 Then
                itcont(k) = icont(k)
            Else
                itcont(k) = itcont(k - 1) + icont(k)
            End If
        Next k

        ' 残差行列 R - LL' (対角は独自性)
        ReDim resid(p - 1, p - 1)
        For i = 0 To p - 1
            For j = 0 To p - 1
                sum = 0
                For k = 0 To nfactor - 1
                    sum = sum + factor(i, k) * factor(j, k)
                Next k
                resid(i, j) = gs_correl(i, j) - sum
            Next j
        Next i

        Return 0

ErrorHandler:
        Return 1
    End Function

    Private Sub cmdCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCorrel.Click
        Dim error_flag As Integer
        Dim i, j As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        ' This button needs only the matrix, not the factor solution, so set_factor is not called.
        error_flag = set_matrix()
        If error_flag = 1 Then GoTo ErrorHandler

        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ' The grid bounds equal the variable count. Row 0 and column 0 hold the variable names,
        ' and values start at index 1.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' 結果表示
        For i = 1 To gs_varnumber
            g_resgriddata(0, i) = gs_varname(i - 1)
            g_resgriddata(i, 0) = gs_varname(i - 1)
        Next i
        For i = 1 To gs_varnumber
            For j = 1 To gs_varnumber
                g_resgriddata(i, j) = Format(gs_correl(i - 1, j - 1), "")
            Next j
        Next i
        ' Grid出力
        g_resgridautodecimal = False
        g_resgridcaption = "相関行列"
        ' Only one result grid exists at a time. The previous one is disposed before it is
        ' replaced.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Rows and columns 1 to gs_varnumber are shown with three decimals.
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdFactor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFactor.Click
        Dim error_flag As Integer
        Dim i, k As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        ' The input matrix and the factor solution are rebuilt on every click, so a changed option
        ' or factor count takes effect here.
        error_flag = set_matrix()
        If error_flag = 1 Then GoTo ErrorHandler

        ' 因子分析
        error_flag = set_factor()
        If error_flag = 1 Then GoTo ErrorHandler

        ' Rows 1..p hold the loadings and communality of each variable, and rows p+1 to p+3 the
        ' contribution, its rate and the cumulative rate of each factor. Column m+1 is the
        ' communality.
        g_resgridrow = gs_varnumber + 3
        g_resgridcol = nfactor + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' 結果表示
        For k = 0 To nfactor - 1
            g_resgriddata(0, k + 1) = "因子" & Format(k + 1, "")
        Next k
        g_resgriddata(0, nfactor + 1) = "共通性"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 0) = gs_varname(i)
            For k = 0 To nfactor - 1
                g_resgriddata(i + 1, k + 1) = factor(i, k)
            Next k
            g_resgriddata(i + 1, nfactor + 1) = comm(i)
        Next i
        g_resgriddata(gs_varnumber + 1, 0) = "因子寄与"
        g_resgriddata(gs_varnumber + 2, 0) = "寄与率"
        g_resgriddata(gs_varnumber + 3, 0) = "累積寄与率"
        For k = 0 To nfactor - 1
            g_resgriddata(gs_varnumber + 1, k + 1) = fcont(k)
            g_resgriddata(gs_varnumber + 2, k + 1) = icont(k)
            g_resgriddata(gs_varnumber + 3, k + 1) = itcont(k)
        Next k
        ' The communality column has no value in the three summary rows, so those cells are blank.
        g_resgriddata(gs_varnumber + 1, nfactor + 1) = ""
        g_resgriddata(gs_varnumber + 2, nfactor + 1) = ""
        g_resgriddata(gs_varnumber + 3, nfactor + 1) = ""
        ' Grid出力
        g_resgridautodecimal = False
        g_resgridcaption = "因子分析 (主因子法・バリマックス回転)"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' The format range covers every data row, including the three summary rows, and the
        ' communality column.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdResid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResid.Click
        Dim error_flag As Integer
        Dim i, j As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        error_flag = set_matrix()
        If error_flag = 1 Then GoTo ErrorHandler

        error_flag = set_factor()
        If error_flag = 1 Then GoTo ErrorHandler

        ' The residual grid has the same labelled p by p layout as the correlation grid.
        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' 結果表示
        For i = 1 To gs_varnumber
            g_resgriddata(0, i) = gs_varname(i - 1)
            g_resgriddata(i, 0) = gs_varname(i - 1)
        Next i
        For i = 1 To gs_varnumber
            For j = 1 To gs_varnumber
                g_resgriddata(i, j) = resid(i - 1, j - 1)
            Next j
        Next i
        ' Grid出力
        g_resgridautodecimal = False
        g_resgridcaption = "残差行列 (相関行列 - 因子負荷量による再現値、対角は独自性)"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdAxis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAxis.Click
        Dim error_flag As Integer
        Dim i As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        error_flag = set_matrix()
        If error_flag = 1 Then GoTo ErrorHandler

        error_flag = set_factor()
        If error_flag = 1 Then GoTo ErrorHandler

        ' 軸描画
        cmbAxis1.Items.Clear()
        cmbAxis2.Items.Clear()
        For i = 0 To nfactor - 1
            cmbAxis1.Items.Add("因子" & Format(i + 1, ""))
            cmbAxis2.Items.Add("因子" & Format(i + 1, ""))
        Next i
        ' With one factor, both axes default to factor 1.
        cmbAxis1.Text = "因子1"
        If nfactor >= 2 Then
            cmbAxis2.Text = "因子2"
        Else
            cmbAxis2.Text = "因子1"
        End If

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdScat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScat.Click
        Dim error_flag As Integer
        Dim i As Integer
        Dim ichk1() As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        error_flag = set_matrix()
        If error_flag = 1 Then GoTo ErrorHandler

        error_flag = set_factor()
        If error_flag = 1 Then GoTo ErrorHandler

        ' 図の描画Data
        ' The axes are matched by their text. Without a match the plot takes factors 1 and 2.
        ReDim ichk1(1)
        ' The defaults are factors 1 and 2. With a single factor, the second index stays 0.
        ichk1(0) = 0
        If nfactor >= 2 Then ichk1(1) = 1
        ' An axis is matched by its text. The first factor whose label equals the combo text wins,
        ' and unmatched text keeps the default.
        For i = 0 To nfactor - 1
            If cmbAxis1.Text = "因子" & Format(i + 1, "") Then
                ichk1(0) = i
                Exit For
            End If
        Next i
        For i = 0 To nfactor - 1
            If cmbAxis2.Text = "因子" & Format(i + 1, "") Then
                ichk1(1) = i
                Exit For
            End If
        Next i

        ' The caption names the second-axis factor first, then the first-axis factor.
        g_resgraphcaption = "散布図　因子負荷量 因子" & Format(ichk1(1) + 1, "") & " / 因子" & Format(ichk1(0) + 1, "")
        g_graphtype = 1
        ' One point per variable. Its x and y are the variable's loadings on the two chosen
        ' factors.
        g_resgraphrow = gs_varnumber
        g_resgraphcol = 2
        ' Row 0 holds axis titles. Column 0 holds point labels, and columns 1 and 2 hold the x and
        ' y values.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "因子" & Format(ichk1(0) + 1, "")
        g_resgraphdata(0, 2) = "因子" & Format(ichk1(1) + 1, "")
        For i = 0 To gs_varnumber - 1
            g_resgraphdata(i + 1, 0) = gs_varname(i)
            g_resgraphdata(i + 1, 1) = factor(i, ichk1(0))
            g_resgraphdata(i + 1, 2) = factor(i, ichk1(1))
        Next i

        ' As with the grid, any earlier graph form is disposed before a new one is created.
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_regline = 0
        g_frmResultGraph.graph_label = 1
        ' The two settings are assigned after the graph form is created, and then the picture box
        ' is refreshed so the drawing uses them.
        g_frmResultGraph.pctGraph.Refresh()

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
End Class
