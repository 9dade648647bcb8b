' Runs a principal component analysis in a child window of the analysis MDI parent. Each analysis
' button first rebuilds its input. Raw data goes through stat_makedata, stat_mean and stat_correl;
' a supplied matrix goes through set_correl. The covariance and correlation buttons only display
' the resulting matrix, while the other analysis buttons call set_principal, which fills this
' form's eigen, loading, score and coefficient arrays from the shared gs_ arrays. Each button then
' writes one table into g_resgriddata, or plot data into g_resgraphdata, and replaces the previous
' result form; any failing step sets g_message and ends in one message box.
Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Results of the most recent set_principal run live in the private arrays below, and every button
''' press recomputes them before reading them.
''' </summary>
Friend Class frmStm_PComp
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Eigenvalues from igen_vector2, indexed 0 to gs_varnumber-1; component i+1 in every table is
	''' simply position i of this array.
	''' </summary>
	Private ival() As Double ' 固有値
	''' <summary>
	''' Eigenvectors stored by column: ivector(k, j) is the weight of variable k in component j,
	''' which is how the score and coefficient loops read it.
	''' </summary>
	Private ivector(,) As Double ' 固有ベクトル
	''' <summary>
	''' Each eigenvalue divided by the sum of all eigenvalues, so the entries add up to 1.
	''' </summary>
	Private icont() As Double ' 寄与率
	''' <summary>
	''' Running total of icont, so the last entry is the total share of all components.
	''' </summary>
	Private itcont() As Double ' 累積寄与率
	''' <summary>
	''' Scores with one row per extracted record and one column per component; built only when raw
	''' data is the source.
	''' </summary>
	Private fdata(,) As Double ' 成分データ
	''' <summary>
	''' Indexed as factor(variable, component), the same orientation as ivector.
	''' </summary>
	Private factor(,) As Double ' 因子負荷量
	''' <summary>
	''' One statistic per component except the last (length gs_varnumber-1), filled by set_spher.
	''' </summary>
	Private chi2() As Double ' sphericity
	''' <summary>
	''' Indexed as pcoef(variable, component); applied to the data, they reproduce fdata.
	''' </summary>
	Private pcoef(,) As Double ' 主成分得点係数
	''' <summary>
	''' One constant per component; left at zero for the correlation model.
	''' </summary>
	Private pcoefcon() As Double ' 主成分得点係数の定数項
	
	''' <summary>
	''' Attaching to g_frmMDIAnalysis and calling Show here means creating the form is enough to
	''' display it; cmdNorm_Click and cmdSet_Click use the same New-only pattern for their forms.
	''' </summary>
	Sub New()
		MyBase.New()
		
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub
	
    ''' <summary>
    ''' Runs the full analysis so that gs_varnumber is current, then lists one entry per component
    ''' in both axis combos; cmdScat_Click later finds the chosen component by matching these exact
    ''' labels.
    ''' </summary>
    Private Sub cmdAxis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAxis.Click
        Dim error_flag As Integer
        Dim i, ichk As Integer

        ' A runtime error anywhere below also jumps to ErrorHandler and shows whatever g_message
        ' holds at that moment.
        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        ' The raw-data steps must run in this order, and any return of 1 skips everything after
        ' it.
        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            ' データ抽出
            ichk = 4
            error_flag = stat_makedata(ichk)
            If error_flag = 1 Then GoTo ErrorHandler

            ' 平均計算
            error_flag = stat_mean()
            If error_flag = 1 Then GoTo ErrorHandler

            ' 偏差平方和の計算
            error_flag = stat_correl()
            If error_flag = 1 Then GoTo ErrorHandler

        ElseIf optData2.Checked = True Then
            ' Matrix sources skip extraction; set_correl loads the matrix itself, and ichk tells
            ' it which of the two input kinds to expect.
            ichk = 0
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        ElseIf optData3.Checked = True Then
            ichk = 1
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        End If

        ' 主成分分析
        error_flag = set_principal()
        If error_flag = 1 Then GoTo ErrorHandler

        ' 軸描画
        cmbAxis1.Items.Clear()
        cmbAxis2.Items.Clear()
        For i = 0 To gs_varnumber - 1
            cmbAxis1.Items.Add("主成分" & Format(i + 1, ""))
            cmbAxis2.Items.Add("主成分" & Format(i + 1, ""))
        Next i
        ' The first two components are preselected, so a scatter plot can be drawn without
        ' touching the combos.
        cmbAxis1.Text = "主成分1"
        cmbAxis2.Text = "主成分2"

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Shows gs_correl as a square table, with variable names along row 0 and column 0; no eigen
    ''' decomposition is done.
    ''' </summary>
    Private Sub cmdCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCorrel.Click
        Dim error_flag As Integer
        Dim i, j, ichk As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            ' データ抽出
            ichk = 4
            error_flag = stat_makedata(ichk)
            If error_flag = 1 Then GoTo ErrorHandler

            ' 偏差平方和の計算
            error_flag = stat_correl()
            If error_flag = 1 Then GoTo ErrorHandler

        ElseIf optData2.Checked = True Then
            ichk = 0
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        ElseIf optData3.Checked = True Then
            ichk = 1
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        End If

        ' ReDim with upper bounds of gs_varnumber leaves one extra row and column for headers, and
        ' cell (0, 0) stays empty.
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
                ' Cell (i, j) holds gs_correl(i-1, j-1) because the matrix is zero-based while row
                ' and column 0 of the grid hold names.
                g_resgriddata(i, j) = Format(gs_correl(i - 1, j - 1), "")
            Next j
        Next i
        ' Grid出力
        g_resgridautodecimal = False
        g_resgridcaption = "相関行列"
        ' The old grid window is disposed before the new one is created, so g_frmResultGrid always
        ' refers to the one current table.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Replaces any existing frmSt_QBase with a fresh instance held in g_frmSt_QBase.
    ''' </summary>
    Private Sub cmdNorm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNorm.Click

        If Not IsNothing(g_frmSt_QBase) Then g_frmSt_QBase.Dispose()
        g_frmSt_QBase = New frmSt_QBase

    End Sub

    ''' <summary>
    ''' Builds the main result table: the eigenvalue, share and cumulative rows, then the
    ''' eigenvector block and the loading block, one column per component.
    ''' </summary>
    Private Sub cmdPComp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPComp.Click
        Dim error_flag As Integer
        Dim i, stotal As Integer
        Dim ichk As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            ' データ抽出
            ichk = 4
            error_flag = stat_makedata(ichk)
            If error_flag = 1 Then GoTo ErrorHandler

            ' 平均計算
            error_flag = stat_mean()
            If error_flag = 1 Then GoTo ErrorHandler

            ' 偏差平方和の計算
            error_flag = stat_correl()
            If error_flag = 1 Then GoTo ErrorHandler

        ElseIf optData2.Checked = True Then
            ichk = 0
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        ElseIf optData3.Checked = True Then
            ichk = 1
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        End If

        ' 主成分分析
        error_flag = set_principal()
        If error_flag = 1 Then GoTo ErrorHandler

        ' Layout: row 0 holds headers, rows 1-3 eigenvalue, share and cumulative share, row 4 a
        ' heading, rows 5 to p+4 the eigenvectors, row p+5 a heading and rows p+6 to 2p+5 the
        ' loadings. With p = 3 the loadings sit in rows 9 to 11.
        g_resgridrow = 2 * gs_varnumber + 5
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' 結果表示
        For i = 1 To gs_varnumber
            g_resgriddata(0, i) = "主成分" & Format(i, "")
        Next i
        g_resgriddata(1, 0) = "固有値"
        g_resgriddata(2, 0) = "寄与率"
        g_resgriddata(3, 0) = "累積寄与率"
        g_resgriddata(4, 0) = "固有ベクトル"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 5, 0) = "  " & gs_varname(i)
        Next i
        For i = 0 To gs_varnumber - 1
            g_resgriddata(1, i + 1) = ival(i)
            g_resgriddata(2, i + 1) = icont(i)
            g_resgriddata(3, i + 1) = itcont(i)
            ' Row 4 is only a heading, so its data cells are blanked.
            g_resgriddata(4, i + 1) = ""
            For stotal = 0 To gs_varnumber - 1
                g_resgriddata(stotal + 5, i + 1) = ivector(stotal, i)
            Next stotal
        Next i
        ' The loading heading row gets no values in its data columns.
        g_resgriddata(gs_varnumber + 5, 0) = "因子負荷量"
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + gs_varnumber + 6, 0) = "  " & gs_varname(i)
        Next i
        For i = 0 To gs_varnumber - 1
            For stotal = 0 To gs_varnumber - 1
                g_resgriddata(stotal + gs_varnumber + 6, i + 1) = factor(stotal, i)
            Next stotal
        Next i
        ' Grid出力
        g_resgridautodecimal = False
        g_resgridcaption = "主成分分析"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Returns 0 on success, or 1 with g_message set. It has no On Error of its own, so a runtime
    ''' error inside it is handled by the calling button's ErrorHandler using that caller's message.
    ''' </summary>
    Private Function set_principal() As Integer
        Dim i, j, k, m As Integer
        Dim sum, tmp, data1 As Double
        ' imode stays 0 when neither model option is checked, which is then treated as a failure
        ' just like a 0 from igen_vector2.
        Dim imode As Object = 0

        ' Resizing here discards the previous run's results before the new decomposition fills
        ' them.
        ReDim ival(gs_varnumber - 1)
        ReDim icont(gs_varnumber - 1)
        ReDim itcont(gs_varnumber - 1)
        ReDim ivector(gs_varnumber - 1, gs_varnumber - 1)
        ' The covariance model decomposes gs_covar and the correlation model decomposes gs_correl;
        ' every later model branch must match this choice.
        If optModel1.Checked = True Then
            imode = igen_vector2(gs_covar, gs_varnumber, ival, ivector)
        ElseIf optModel2.Checked = True Then
            imode = igen_vector2(gs_correl, gs_varnumber, ival, ivector)
        End If

        If imode = 0 Then GoTo ErrorHandler

        ' 寄与率の計算
        sum = 0
        For i = 0 To gs_varnumber - 1
            sum = sum + ival(i)
        Next i
        For i = 0 To gs_varnumber - 1
            icont(i) = ival(i) / sum
            If i = 0 Then
                itcont(i) = icont(i)
            Else
                itcont(i) = itcont(i - 1) + icont(i)
            End If
        Next i

        '因子負荷量の計算
        ReDim factor(gs_varnumber - 1, gs_varnumber - 1)
        ' 標準化することで計算できる
        If optModel1.Checked = True Then
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_varnumber - 1
                    ' Example: eigenvalue 4, weight 0.5 and variance 4 give 2 * 0.5 / 2 = 0.5.
                    factor(i, j) = System.Math.Pow(ival(j), 0.5) * ivector(i, j) / System.Math.Pow(gs_covar(i, i), 0.5)
                Next j
            Next i
        ElseIf optModel2.Checked = True Then
            For i = 0 To gs_varnumber - 1
                For j = 0 To gs_varnumber - 1
                    ' Correlation matrices have 1 on the diagonal, so no division by a standard
                    ' deviation is needed.
                    factor(i, j) = System.Math.Pow(ival(j), 0.5) * ivector(i, j)
                Next j
            Next i
        End If

        ' 成分データ設定
        ' データ選択の場合は抽出データ数のデータ
        If optData1.Checked = True Then
            tmp = gs_recnumber(0)
            ReDim fdata(tmp - 1, gs_varnumber - 1)
            If optModel1.Checked = True Then
                For j = 0 To gs_varnumber - 1
                    For i = 0 To tmp - 1
                        sum = 0
                        For k = 0 To gs_varnumber - 1
                            data1 = gs_mean(k)
                            ' Covariance model: the score is the centred record projected onto
                            ' eigenvector j.
                            sum = sum + ivector(k, j) * (gs_data(i, k) - data1)
                        Next k
                        fdata(i, j) = sum
                    Next i
                Next j
            ElseIf optModel2.Checked = True Then
                For j = 0 To gs_varnumber - 1
                    For i = 0 To tmp - 1
                        sum = 0
                        For k = 0 To gs_varnumber - 1
                            ' Correlation model: each variable is standardised with its mean and
                            ' sqrt(gs_var) before projection, matching the decomposition of
                            ' gs_correl.
                            sum = sum + ivector(k, j) * (gs_data(i, k) - gs_mean(k)) / (gs_var(k) ^ 0.5)
                        Next k
                        fdata(i, j) = sum
                    Next i
                Next j

            End If
            ' 主成分得点の標準化
            If chkStd.Checked = True Then
                ' 主成分の標準偏差は固有値の平方根
                For j = 0 To gs_varnumber - 1
                    For i = 0 To tmp - 1
                        fdata(i, j) = fdata(i, j) / (ival(j) ^ 0.5)
                    Next i
                Next j
            End If

            ' 主成分得点係数を求める
            ReDim pcoef(gs_varnumber - 1, gs_varnumber - 1)
            ReDim pcoefcon(gs_varnumber - 1)
            If chkStd.Checked = True Then
                ' 主成分得点標準化した場合
                ' (A_mi/(r_i^1/2)) / (sd_m)    ただし、Aは固有値　標準化の場合 sd_m = 1
                ' (A_mi/(r_i^1/2)) / (v_m^0.5)　の場合, r = (A_mi/(r_i^1/2)) / (v_i)になる
                For m = 0 To gs_varnumber - 1
                    For i = 0 To gs_varnumber - 1
                        ' Dividing each weight by sqrt(eigenvalue) folds the score standardisation
                        ' into the coefficients.
                        pcoef(m, i) = ivector(m, i) / (ival(i) ^ 0.5)
                    Next i
                Next m
                If optModel1.Checked = True Then
                    ' 主成分得点標準化で共分散行列の場合、定数項への影響が出る
                    ' con_i = -sum(mu_m / v_m^0.5 * A_mi / r_i^0.5)
                    ' a_mi / v_i^0.5 が前で求めたra_miに当たる
                    For i = 0 To gs_varnumber - 1
                        pcoefcon(i) = 0
                        For m = 0 To gs_varnumber - 1
                            ' Expanding sum of v_mi * (x_m - mean_m) leaves a constant of
                            ' -sum(v_mi * mean_m). Example: weights (0.6, 0.8) and means (10, 5)
                            ' give -10, which becomes -5 after the division by sqrt(4).
                            pcoefcon(i) = pcoefcon(i) - ivector(m, i) * gs_mean(m)
                        Next m
                        pcoefcon(i) = pcoefcon(i) / (ival(i) ^ 0.5)
                    Next i
                Else
                    ' In the correlation model the coefficients apply to standardised variables,
                    ' whose means are zero, so no constant is needed.
                    For i = 0 To gs_varnumber - 1
                        pcoefcon(i) = 0
                    Next i
                End If
            Else
                For m = 0 To gs_varnumber - 1
                    For i = 0 To gs_varnumber - 1
                        pcoef(m, i) = ivector(m, i)
                    Next i
                Next m
                If optModel1.Checked = True Then
                    ' Same constant as the standardised case, but without the division by
                    ' sqrt(eigenvalue).
                    For i = 0 To gs_varnumber - 1
                        pcoefcon(i) = 0
                        For m = 0 To gs_varnumber - 1
                            pcoefcon(i) = pcoefcon(i) - ivector(m, i) * gs_mean(m)
                        Next m
                    Next i
                Else
                    For i = 0 To gs_varnumber - 1
                        pcoefcon(i) = 0
                    Next i
                End If
            End If
        End If

        ' Reaching here means every step completed; the result arrays are ready for the caller's
        ' table or plot.
        set_principal = 0
        Exit Function

ErrorHandler:
        set_principal = 1
        g_message = "主成分分析の計算に問題があります。(set_principal)"

    End Function

    ''' <summary>
    ''' Shows scores against the rows of the current page, so unselected records keep their place
    ''' with blank cells.
    ''' </summary>
    Private Sub cmdPValue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPValue.Click
        Dim error_flag As Integer
        Dim i, j, n, ichk As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            ' データ抽出
            ichk = 4
            error_flag = stat_makedata(ichk)
            If error_flag = 1 Then GoTo ErrorHandler

            ' 平均計算
            error_flag = stat_mean()
            If error_flag = 1 Then GoTo ErrorHandler

            ' 偏差平方和の計算
            error_flag = stat_correl()
            If error_flag = 1 Then GoTo ErrorHandler

        ElseIf optData2.Checked = True Then
            ichk = 0
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        ElseIf optData3.Checked = True Then
            ichk = 1
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        End If

        error_flag = set_principal()
        If error_flag = 1 Then GoTo ErrorHandler

        ' One table row per row of the current page and one column per component.
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' 結果表示
        For i = 1 To gs_varnumber
            g_resgriddata(0, i) = "主成分" & Format(i, "")
        Next i
        ' n advances only on selected rows, so the nth selected row receives fdata row n, in page
        ' order.
        n = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            If g_varselect(i) = 1 Then
                g_resgriddata(i + 1, 0) = gs_recname1(n)
                For j = 0 To gs_varnumber - 1
                    g_resgriddata(i + 1, j + 1) = fdata(n, j)
                Next j
                n = n + 1
            Else
                ' Unselected rows copy their label from column 0 of the page grid and leave the
                ' score cells blank.
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                For j = 0 To gs_varnumber - 1
                    g_resgriddata(i + 1, j + 1) = ""
                Next j
            End If
        Next i
        ' Grid出力
        g_resgridautodecimal = False
        g_resgridcaption = "主成分得点"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Creates a new frmSt_Set and stores it in g_frmSt_Set.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

        g_frmSt_Set = New frmSt_Set

    End Sub

    ''' <summary>
    ''' Shows gs_covar in the same name-bordered square layout as cmdCorrel_Click.
    ''' </summary>
    Private Sub cmdCovar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCovar.Click
        Dim error_flag As Integer
        Dim i, j, ichk As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            ' データ抽出
            ichk = 4
            error_flag = stat_makedata(ichk)
            If error_flag = 1 Then GoTo ErrorHandler

            ' 偏差平方和の計算
            error_flag = stat_correl()
            If error_flag = 1 Then GoTo ErrorHandler

        ElseIf optData2.Checked = True Then
            ichk = 0
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        End If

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
                g_resgriddata(i, j) = Format(gs_covar(i - 1, j - 1), "")
            Next j
        Next i

        ' Grid出力
        g_resgridautodecimal = False
        g_resgridcaption = "共分散行列"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Tests whether the eigenvalues from each component onward are equal, and marks each component
    ''' as usable or not from the resulting probability.
    ''' </summary>
    Private Sub cmdSpher_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSpher.Click
        Dim error_flag As Integer
        Dim i, ichk As Integer
        Dim num() As Integer
        Dim p() As Double
        Dim result_comment() As String

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            ' データ抽出
            ichk = 4
            error_flag = stat_makedata(ichk)
            If error_flag = 1 Then GoTo ErrorHandler

            ' 平均計算
            error_flag = stat_mean()
            If error_flag = 1 Then GoTo ErrorHandler

            ' 偏差平方和の計算
            error_flag = stat_correl()
            If error_flag = 1 Then GoTo ErrorHandler

        ElseIf optData2.Checked = True Then
            ' set_spher takes the sample size from gs_recnumber(0), so matrix sources must supply
            ' it here. Val reads the leading number, so "30 cases" gives 30 and non-numeric text
            ' gives 0.
            If txtNo.Text = "" Then g_message = "データ数が必要です。" : GoTo ErrorHandler
            ReDim gs_recnumber(0)
            gs_recnumber(0) = Val(txtNo.Text)
            ichk = 0
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler

        ElseIf optData3.Checked = True Then
            If txtNo.Text = "" Then g_message = "データ数が必要です。" : GoTo ErrorHandler
            ReDim gs_recnumber(0)
            gs_recnumber(0) = Val(txtNo.Text)
            ichk = 1
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        End If

        ' 主成分分析
        error_flag = set_principal()
        If error_flag = 1 Then GoTo ErrorHandler

        ' sphericity
        error_flag = set_spher()
        If error_flag = 1 Then GoTo ErrorHandler

        ' One test per component except the last, hence the upper bound of gs_varnumber-2.
        ReDim num(gs_varnumber - 2)
        ReDim p(gs_varnumber - 2)
        ReDim result_comment(gs_varnumber - 2)
        For i = 0 To gs_varnumber - 2
            ' Degrees of freedom (p-i-1)(p-i+2)/2; the product is always even, so the division is
            ' exact. With p = 4 this gives 9, 5 and 2.
            num(i) = (gs_varnumber - i - 1) * (gs_varnumber - i + 2) / 2
            p(i) = pchi2_dist(num(i), chi2(i))
            If i = 0 Then
                ' A probability below gs_sigvalue marks the component as usable ("可"), otherwise
                ' "不可".
                If p(i) < gs_sigvalue Then
                    result_comment(i) = "可"
                Else
                    result_comment(i) = "不可"
                End If
            Else
                If p(i) < gs_sigvalue Then
                    result_comment(i) = "可"
                Else
                    result_comment(i) = "不可"
                End If
            End If
        Next i

        ' Five rows: label, statistic, degrees of freedom, probability and verdict.
        g_resgridrow = 4
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' 結果描画
        g_resgriddata(0, 0) = "利用主成分"
        g_resgriddata(1, 0) = "χ2値"
        g_resgriddata(2, 0) = "自由度"
        g_resgriddata(3, 0) = "等固有値確率"
        g_resgriddata(4, 0) = "利用可能性"
        For i = 0 To gs_varnumber - 2
            g_resgriddata(0, i + 1) = "第" & Format(i + 1, "") & "主成分"
            g_resgriddata(1, i + 1) = chi2(i)
            g_resgriddata(2, i + 1) = Format(num(i), "")
            g_resgriddata(3, i + 1) = p(i)
            g_resgriddata(4, i + 1) = result_comment(i)
        Next i
        ' After the loop i equals gs_varnumber-1, so this extra column labels the last component
        ' and copies the verdict of the one before it. Its statistic, degrees of freedom and
        ' probability cells stay empty; with p = 4 it becomes column 4 with result_comment(2).
        g_resgriddata(0, i + 1) = "第" & Format(i + 1, "") & "主成分"
        g_resgriddata(4, i + 1) = result_comment(i - 1)

        ' Grid出力
        g_resgridautodecimal = False
        g_resgridcaption = "等固有値の検定 (by Anderson)"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Only the statistic row and the probability row get four decimals; the degrees-of-freedom
        ' row is already text.
        g_frmResultGrid.set_format(1, 1, 1, g_resgridcol, "0.0000")
        g_frmResultGrid.set_format(3, 1, 3, g_resgridcol, "0.0000")

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fills chi2(j) for each starting component j from the eigenvalues j onward and the sample
    ''' size in gs_recnumber(0). Returns 0, or 1 with g_message set on a runtime error.
    ''' </summary>
    Private Function set_spher() As Integer
        Dim i, j As Integer
        Dim tmp1, tmp2 As Double

        On Error GoTo ErrorHandler

        ReDim chi2(gs_varnumber - 2)

        Dim n As Integer = gs_recnumber(0)
        For j = 0 To gs_varnumber - 2
            tmp1 = 0
            tmp2 = 0

            ' tmp1 sums log10 of the remaining eigenvalues, and tmp2 sums each one divided by
            ' their count p-j, so tmp2 ends as their mean.
            For i = j + 1 To gs_varnumber
                ' Math.Log gives -Infinity for 0 and NaN for a negative value without raising an
                ' error, so such eigenvalues produce a non-finite statistic instead of reaching
                ' ErrorHandler.
                tmp1 = tmp1 + System.Math.Log(ival(i - 1)) / System.Math.Log(10.0#)
                tmp2 = tmp2 + (ival(i - 1) / (gs_varnumber - j))
                ' Recomputed on every pass, so the value kept is the one from the final pass: -n *
                ' sum(log10 eigenvalue) + n * (p-j) * log10(mean eigenvalue).
                chi2(j) = -n * tmp1 + n * (gs_varnumber - j) * System.Math.Log(tmp2) / System.Math.Log(10.0#)
            Next i
        Next j

        set_spher = 0
        Exit Function

ErrorHandler:
        set_spher = 1
        g_message = "sphericityの検定に問題があります。(set_spher)"

    End Function

    ''' <summary>
    ''' Plots either the loadings of every variable (optScat1) or the scores of every record
    ''' (optScat2) on the two components chosen in the axis combos.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScat.Click
        Dim error_flag As Integer
        Dim i, ichk, recnum, revx, revy As Integer
        Dim ichk1() As Integer
        Dim scat_name As String

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            ' データ抽出
            ichk = 4
            error_flag = stat_makedata(ichk)
            If error_flag = 1 Then GoTo ErrorHandler

            ' 平均計算
            error_flag = stat_mean()
            If error_flag = 1 Then GoTo ErrorHandler

            ' 偏差平方和の計算
            error_flag = stat_correl()
            If error_flag = 1 Then GoTo ErrorHandler

        ElseIf optData2.Checked = True Then
            ichk = 0
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        ElseIf optData3.Checked = True Then
            ichk = 1
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        End If

        ' 主成分分析
        error_flag = set_principal()
        If error_flag = 1 Then GoTo ErrorHandler

        ' 図の描画Data
        ReDim ichk1(1)
        recnum = gs_recnumber(0)
        ' Components are found by matching the combo text to the cmdAxis_Click labels; if nothing
        ' matches, the index stays 0 and the first component is used.
        For i = 0 To gs_varnumber - 1
            If cmbAxis1.Text = "主成分" & Format(i + 1, "") Then
                ichk1(0) = i
                Exit For
            End If
        Next i
        For i = 0 To gs_varnumber - 1
            If cmbAxis2.Text = "主成分" & Format(i + 1, "") Then
                ichk1(1) = i
                Exit For
            End If
        Next i

        ' Multiplying by -1 mirrors an axis, since a component's sign is arbitrary.
        If chkRev1.Checked = True Then
            revx = -1
        Else
            revx = 1
        End If
        If chkRev2.Checked = True Then
            revy = -1
        Else
            revy = 1
        End If

        scat_name = ""
        If optScat1.Checked = True Then
            scat_name = gs_varname(ichk1(1)) & " / " & gs_varname(ichk1(0))
        ElseIf optScat2.Checked = True Then
            scat_name = "主成分" & Format(ichk1(1) + 1, "") & "/ 主成分" & Format(ichk1(0) + 1, "")
        End If
        g_resgraphcaption = "散布図　" & scat_name
        g_graphtype = 1
        ' Loading plots need one row per variable, and score plots need one row per extracted
        ' record.
        If optScat1.Checked = True Then
            g_resgraphrow = gs_varnumber
        Else
            g_resgraphrow = recnum
        End If
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        If optScat1.Checked = True Then
            g_resgraphdata(0, 1) = "主成分" & Format(ichk1(0) + 1, "")
            g_resgraphdata(0, 2) = "主成分" & Format(ichk1(1) + 1, "")
            For i = 0 To gs_varnumber - 1
                g_resgraphdata(i + 1, 0) = gs_varname(i)
                g_resgraphdata(i + 1, 1) = factor(i, ichk1(0)) * revx
                g_resgraphdata(i + 1, 2) = factor(i, ichk1(1)) * revy
            Next i
        ElseIf optScat2.Checked = True Then
            g_resgraphdata(0, 1) = "主成分" & Format(ichk1(0) + 1, "")
            g_resgraphdata(0, 2) = "主成分" & Format(ichk1(1) + 1, "")
            For i = 0 To g_resgraphrow - 1
                g_resgraphdata(i + 1, 0) = gs_recname1(i)
                ' Rows follow fdata order, which matches the record names in gs_recname1.
                g_resgraphdata(i + 1, 1) = fdata(i, ichk1(0)) * revx
                g_resgraphdata(i + 1, 2) = fdata(i, ichk1(1)) * revy
            Next i
        End If

        ' The graph form is recreated, its options are set, and then pctGraph is refreshed so it
        ' redraws from g_resgraphdata.
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_regline = 0
        g_frmResultGraph.graph_label = 1
        g_frmResultGraph.pctGraph.Refresh()

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub frmStm_PComp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Places the form near the top-right of the MDI parent; for example, a parent 1000 wide
        ' and a form 300 wide give Left = 675.
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

    End Sub

    ''' <summary>
    ''' Raw data supports every output, so all buttons and both models are enabled.
    ''' </summary>
    Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
        cmdCovar.Enabled = True
        cmdCorrel.Enabled = True
        cmdPValue.Enabled = True
        optModel1.Enabled = True
        cmdAxis.Enabled = True
        cmdScat.Enabled = True
    End Sub

    ''' <summary>
    ''' With a matrix source there are no records, so the covariance, score, axis and scatter
    ''' buttons are disabled.
    ''' </summary>
    Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
        cmdCovar.Enabled = False
        cmdCorrel.Enabled = True
        cmdPValue.Enabled = False
        optModel1.Enabled = True
        cmdAxis.Enabled = False
        cmdScat.Enabled = False
    End Sub

    Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
        cmdCovar.Enabled = False
        cmdCorrel.Enabled = False
        cmdPValue.Enabled = False
        ' Switching to the correlation model before disabling optModel1 makes set_principal always
        ' take the correlation branches for this source.
        optModel2.Checked = True
        optModel1.Enabled = False
        cmdAxis.Enabled = False
        cmdScat.Enabled = False
    End Sub

    ''' <summary>
    ''' Clicking the form or one of its frames gives the form focus.
    ''' </summary>
    Private Sub frmStm_PComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub Frame1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame1.Click
        Me.Focus()
    End Sub

    Private Sub Frame2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame2.Click
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Clearing the global keeps it from referring to a closed form.
    ''' </summary>
    Private Sub frmStm_PComp_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmStm_PComp = Nothing
    End Sub

    ''' <summary>
    ''' Lists the score coefficients per variable and component, plus a constant row for the
    ''' covariance model, which is the only model that needs one.
    ''' </summary>
    Private Sub cmdPCoef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCoef.Click
        Dim error_flag As Integer
        Dim i, j, ichk As Integer

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If optData1.Checked = True Then
            If gs_pvarnumber < 2 Then
                g_message = "変数を２つ以上選んで下さい。"
                GoTo ErrorHandler
            End If

            ' データ抽出
            ichk = 4
            error_flag = stat_makedata(ichk)
            If error_flag = 1 Then GoTo ErrorHandler

            ' 平均計算
            error_flag = stat_mean()
            If error_flag = 1 Then GoTo ErrorHandler

            ' 偏差平方和の計算
            error_flag = stat_correl()
            If error_flag = 1 Then GoTo ErrorHandler

        ElseIf optData2.Checked = True Then
            ichk = 0
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        ElseIf optData3.Checked = True Then
            ichk = 1
            error_flag = set_correl(ichk)
            If error_flag = 1 Then GoTo ErrorHandler
        End If

        ' 主成分分析
        error_flag = set_principal()
        If error_flag = 1 Then GoTo ErrorHandler

        ' The extra row holds pcoefcon; in the correlation model all constants are zero, so the
        ' row is omitted.
        If optModel1.Checked = True Then
            g_resgridrow = gs_varnumber + 1
        Else
            g_resgridrow = gs_varnumber
        End If
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' 結果表示
        For i = 0 To gs_varnumber - 1
            g_resgriddata(0, i + 1) = "主成分" & Format(i + 1, "")
        Next i
        For i = 0 To gs_varnumber - 1
            g_resgriddata(i + 1, 0) = gs_varname(i)
        Next i
        For i = 0 To gs_varnumber - 1
            For j = 0 To gs_varnumber - 1
                ' Cell (i+1, j+1) holds pcoef(i, j), so each column is one component's coefficient
                ' set.
                g_resgriddata(i + 1, j + 1) = pcoef(i, j)
            Next j
        Next i
        If optModel1.Checked = True Then
            g_resgriddata(gs_varnumber + 1, 0) = "定数項"
            For j = 0 To gs_varnumber - 1
                g_resgriddata(gs_varnumber + 1, j + 1) = pcoefcon(j)
            Next j
        End If
        ' Grid出力
        g_resgridautodecimal = False
        g_resgridcaption = "主成分得点係数"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

ErrorHandler:
        'エラー処理
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
End Class
