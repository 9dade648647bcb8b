' Turns regression results already held in shared fields into report output: a grid of actual
' values, predictions and residuals, and text summaries for a single regression, a
' heteroscedasticity-adjusted variant and per-group regressions. Each report fills shared buffers
' through resprint/resprints or g_resgriddata and a caption, then disposes any open result form
' and creates a new one. The coefficient, variance and test fields must therefore be filled before
' a report is built. Every function returns 0 on success; on a runtime error it sets g_message and
' returns 1.
Option Compare Text
Partial Friend Class frmStm_Reg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the residual grid from per-group coefficients in cregdata: each row's group picks its
    ''' coefficient set, and the prediction is the intercept plus coefficient-weighted explanatory
    ''' values.
    ''' </summary>
    Private Function disp_mzan() As Integer
        On Error GoTo err_mzan
        Dim i, j, k As Integer
        Dim s(), t(), u() As String, y() As Single
        Dim v() As Double
        Dim w() As Object
        Dim rn As Integer, varno As Integer, estno As Integer
        Dim ss() As Integer

        ' ss(i) holds the index of the row's group name in gs_catname1, matched on the category
        ' column gs_vardata(0); it stays -1 when no name matches, which later blocks a prediction.
        rn = g_rownumber(g_currentpage)
        ' Columns per group, integer-divided: gs_varnumber 6 with 2 groups gives varno 3, meaning
        ' one objective plus two explanatory terms, cregdata(g,1) and cregdata(g,2), besides the
        ' intercept cregdata(g,0).
        varno = gs_varnumber \ category
        ReDim ss(rn - 1)
        For i = 0 To rn - 1
            ss(i) = -1
            For j = 0 To gs_category - 1
                If CStr(g_grid(g_currentpage, i + 1, gs_vardata(0))) = gs_catname1(j) Then
                    ss(i) = j
                    Exit For
                End If
            Next j
        Next i

        ReDim s(rn - 1), v(rn - 1), w(rn - 1)
        ' The page's last gs_estnumber rows are estimation records; this loop covers only the
        ' earlier data rows, and estimation rows are filled below from gs_estdata.
        For i = 0 To g_rownumber(g_currentpage) - gs_estnumber - 1
            If g_varselect(i) = 1 And ss(i) >= 0 Then
                ' Explanatory value j sits in grid column gs_vardata(j+1), because gs_vardata(1)
                ' is the actual objective column.
                v(i) = cregdata(ss(i), 0).b
                For j = 1 To varno - 1
                    v(i) = v(i) + cregdata(ss(i), j).b * g_grid(g_currentpage, i + 1, gs_vardata(j + 1))
                Next j
            Else
                ' -9.99999999E+99 marks "no prediction" for rows not selected in g_varselect or
                ' with no group match; the residual step checks for this exact value.
                v(i) = -9.99999999E+99

            End If
            ' s keeps the row label from column 0 and w the actual value, which may be blank text.
            s(i) = g_grid(g_currentpage, i + 1, 0)
            w(i) = g_grid(g_currentpage, i + 1, gs_vardata(1))
        Next i
        ' estno is the index of the first estimation row, so estimation record i fills row estno +
        ' i.
        estno = g_rownumber(g_currentpage) - gs_estnumber

        For i = 0 To gs_estnumber - 1
            If Not ss(estno + i) < 0 Then
                v(estno + i) = cregdata(ss(estno + i), 0).b
                For j = 1 To varno - 1
                    ' A single blank explanatory value in an estimation record gives the whole
                    ' prediction the sentinel and stops the sum.
                    If CStr(gs_estdata(i, j + 1)) = "" Then
                        v(estno + i) = -9.99999999E+99
                        Exit For
                    Else
                        v(estno + i) = v(estno + i) + cregdata(ss(estno + i), j).b * gs_estdata(i, j + 1)
                    End If
                Next j
            Else
                v(estno + i) = -9.99999999E+99
            End If
            s(estno + i) = gs_estrecname(i)
            w(estno + i) = gs_estdata(i, 1)
        Next i
        ' The grid has rn data rows plus header row 0, and columns 0–4: row label, category,
        ' actual, predicted, residual.
        g_resgridrow = rn
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' The category header is taken from row 0 of the source grid.
        g_resgriddata(0, 1) = g_grid(g_currentpage, 0, gs_vardata(0))
        g_resgriddata(0, 2) = "実測値"
        g_resgriddata(0, 3) = "予測値"
        g_resgriddata(0, 4) = "残差"

        For i = 0 To rn - 1
            g_resgriddata(i + 1, 0) = s(i)
            g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))

            g_resgriddata(i + 1, 2) = w(i)
            g_resgriddata(i + 1, 3) = v(i)
            ' The residual stays blank when the actual value is blank or the prediction is the
            ' sentinel; otherwise it is Val(actual) minus predicted, e.g. 12.5 − 11.2 = 1.3.
            If CStr(w(i)) = "" Or v(i) = -9.99999999E+99 Then
                g_resgriddata(i + 1, 4) = ""
            Else
                g_resgriddata(i + 1, 4) = Val(w(i)) - v(i)
            End If
        Next i

        g_resgridautodecimal = False
        g_resgridcaption = "予測値と残差"
        ' Any earlier grid window is disposed so only one result grid exists; the new form reads
        ' the g_resgrid* fields just set.
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()

        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol, "0.000")
        ' Leaving here keeps the function's default return value 0, so callers can tell success
        ' from the error path's 1.
        Exit Function

err_mzan:
        g_message = "残差の表示に問題があります。(disp_mzan)"
        disp_mzan = 1
    End Function
    ''' <summary>
    ''' Writes the single-regression text report from regdata, rv, ev, tv, prsw, aic and dbratio,
    ''' then opens a fresh result text window.
    ''' </summary>
    Private Function disp_regtext() As Integer
        On Error GoTo err_regtext
        g_message = "処理できません。"
        Dim i, j, k, sisu, free As Integer
        Dim pm As String
        Dim corr, reg_r, dreg_r, ftest, ft As Double
        Dim ks1, ks2 As Integer
        Dim rt As String
        Dim l1, l2 As Integer

        rt = "重回帰分析結果"
        resprint(rt)
        rt = ""
        resprint(rt)
        rt = "目的変数　　　　" & gs_varname(0)
        resprint(rt)
        ' Explanatory names are printed five to a row, and l1 is the last row index: 7 variables
        ' give Int(1.4)=1 and remainder 2, so rows 0–1; 5 variables give 1 with remainder 0,
        ' reduced to row 0; 0 variables give -1, so no rows.
        l1 = Int((gs_varnumber - 1) / 5)
        l2 = (gs_varnumber - 1) Mod 5
        If l2 = 0 Then
            l1 = l1 - 1
        End If
        ' Each row writes a label or indent with resprints, then the names, and resprint of an
        ' empty string finishes the row.
        For j = 0 To l1
            If j = 0 Then
                rt = "説明変数　　　　"
                resprints(rt)
            Else
                rt = "　　　　　　　　"
                resprints(rt)
            End If
            ks1 = j * 5 + 1
            ks2 = j * 5 + 5
            ' Row j covers variables j*5+1 to j*5+5, and index 0 is the objective variable; the
            ' last name gets no trailing comma.
            For i = ks1 To ks2
                If i > gs_varnumber - 1 Then
                    Exit For
                End If
                If i = gs_varnumber - 1 Then
                    rt = gs_varname(i)
                    resprints(rt)
                Else
                    rt = gs_varname(i) & ", "
                    resprints(rt)
                End If
            Next i
            rt = ""
            resprint(rt)
        Next j
        rt = "データ数　　　　" & Format(gs_recnumber(0))
        resprint(rt)
        For j = 0 To l1
            If j = 0 Then
                rt = "重回帰式　　　　" & gs_varname(0) & " = "
                resprints(rt)
            Else
                rt = "　　　　　　　　　"
                resprints(rt)
            End If
            ks1 = j * 5 + 1
            ks2 = j * 5 + 5
            For i = ks1 To ks2
                If i > gs_varnumber - 1 Then
                    Exit For
                End If
                ' The first term has no sign prefix; later terms get "+" when non-negative, while
                ' negative values carry their own minus from Format.
                If i = 1 Then
                    rt = Format(regdata(i).b, g_dec) & "*" & gs_varname(i)
                    resprints(rt)
                Else
                    If regdata(i).b >= 0 Then
                        pm = "+"
                    Else
                        pm = ""
                    End If
                    rt = pm & Format(regdata(i).b, g_dec) & "*" & gs_varname(i)
                    resprints(rt)
                End If
            Next i
            If j < l1 Then
                rt = ""
                resprint(rt)
            End If
        Next j
        ' The intercept regdata(0).b is printed last, signed the same way, and ends the equation
        ' line.
        If regdata(0).b >= 0 Then
            pm = "+"
        Else
            pm = ""
        End If
        rt = pm & Format(regdata(0).b, g_dec)
        resprint(rt)

        ' rv/tv is the coefficient of determination, and its square root is the multiple
        ' correlation coefficient.
        reg_r = rv / tv
        corr = reg_r ^ 0.5
        sisu = gs_varnumber - 1
        ' free is the residual degrees of freedom n − p − 1, so sisu + free equals n − 1 in the
        ' adjusted ratio below.
        free = gs_recnumber(0) - (gs_varnumber - 1) - 1
        ' Adjusted R² is 1 − (ev/free)/(tv/(n−1)). Example: n=20, p=3, ev=20, tv=100 gives 1 −
        ' 1.25/5.263 = 0.7625, so adjusted R is about 0.873. A negative value is clamped to 0 and
        ' is not square-rooted.
        dreg_r = 1 - (ev / free) / (tv / CDbl(sisu + free))
        If dreg_r < 0 Then
            dreg_r = 0
        Else
            dreg_r = (1 - (ev / free) / (tv / CDbl(sisu + free))) ^ 0.5
        End If
        ' With rv=80 in that example, F = (80/3)/(20/16) ≈ 21.33 on (3, 16) degrees of freedom;
        ' pf_dist turns it into the probability compared with gs_sigvalue.
        ftest = (rv / sisu) / (ev / free)
        ft = pf_dist(sisu, free, ftest)

        rt = "重相関係数　　　" & Format(corr, "0.000")
        resprint(rt)
        rt = "寄与率　　　　　" & Format(reg_r, "0.000")
        resprint(rt)
        rt = "調整済みR 　　　" & Format(dreg_r, "0.000")
        resprint(rt)
        ' dreg_r already holds the adjusted R, so squaring it prints the adjusted R².
        rt = "調整済みR^2 　　" & Format(dreg_r ^ 2, "0.000")
        resprint(rt)
        rt = ""
        resprint(rt)
        rt = "残差正規性のSW検定確率 " & Format(prsw, "0.0000")
        resprint(rt)
        ' A Shapiro-Wilk probability below the significance level means residual normality is
        ' rejected, and the report says the equation's test is not usable; the F test is still
        ' printed.
        If prsw < gs_sigvalue Then
            rt = "残差の正規性なし。"
            resprint(rt)
            rt = "重回帰式の検定利用不可能。"
            resprint(rt)
        Else
            rt = "残差の正規性ありとみなす。"
            resprint(rt)
            rt = "重回帰式の検定利用可能とみなす。"
            resprint(rt)
        End If
        rt = ""
        resprint(rt)
        rt = "重回帰式の有効性の検定"
        resprint(rt)
        rt = "Ｆ検定値　　　　" & Format(ftest, "0.0000")
        resprint(rt)
        rt = "自由度　　　　　" & Format(sisu, "") & " , " & Format(free, "")
        resprint(rt)
        rt = "確率値　　　　　" & Format(ft, "0.0000")
        resprint(rt)
        ' A probability below gs_sigvalue reports the equation as effective.
        If ft < gs_sigvalue Then
            rt = "重回帰式は有効であるといえる。"
            resprint(rt)
        Else
            rt = "重回帰式は有効であるといえない。"
            resprint(rt)
        End If
        rt = ""
        resprint(rt)
        rt = "AIC 　" & Format(aic, "0.000")
        resprint(rt)
        rt = "DW比　" & Format(dbratio, "0.000")
        resprint(rt)

        g_restextcaption = "重回帰分析"
        ' Disposing the previous text window first means the new frmResultText shows only this
        ' report, under g_restextcaption.
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()

        g_frmResultText = New frmResultText()

        Exit Function

err_regtext:
        g_message = "結果のテキスト表示に問題があります。(disp_regtext)"
        disp_regtext = 1
    End Function

    ''' <summary>
    ''' Same layout as disp_regtext but without the Shapiro-Wilk section; the effectiveness test
    ''' uses the heteroscedasticity results in fval_hetero and df_hetero instead of rv/ev.
    ''' </summary>
    Private Function disp_regtext_hetero() As Integer
        On Error GoTo err_regtext
        g_message = "処理できません。"
        Dim i, j, k, sisu, free As Integer
        Dim pm As String
        Dim corr, reg_r, dreg_r, ftest, ft As Double


        Dim ks1, ks2 As Integer
        Dim rt As String
        Dim l1, l2 As Integer


        rt = "重回帰分析結果"
        resprint(rt)
        rt = ""
        resprint(rt)
        rt = "目的変数　　　　" & gs_varname(0)
        resprint(rt)
        l1 = Int((gs_varnumber - 1) / 5)
        l2 = (gs_varnumber - 1) Mod 5
        If l2 = 0 Then
            l1 = l1 - 1
        End If
        For j = 0 To l1
            If j = 0 Then
                rt = "説明変数　　　　"
                resprints(rt)
            Else
                rt = "　　　　　　　　"
                resprints(rt)
            End If
            ks1 = j * 5 + 1
            ks2 = j * 5 + 5
            For i = ks1 To ks2
                If i > gs_varnumber - 1 Then
                    Exit For
                End If
                If i = gs_varnumber - 1 Then
                    rt = gs_varname(i)
                    resprints(rt)
                Else
                    rt = gs_varname(i) & ", "
                    resprints(rt)
                End If
            Next i
            rt = ""
            resprint(rt)
        Next j
        rt = "データ数　　　　" & Format(gs_recnumber(0))
        resprint(rt)
        For j = 0 To l1
            If j = 0 Then
                rt = "重回帰式　　　　" & gs_varname(0) & " = "
                resprints(rt)
            Else
                rt = "　　　　　　　　　"
                resprints(rt)
            End If
            ks1 = j * 5 + 1
            ks2 = j * 5 + 5
            For i = ks1 To ks2
                If i > gs_varnumber - 1 Then
                    Exit For
                End If
                If i = 1 Then
                    rt = Format(regdata(i).b, g_dec) & "*" & gs_varname(i)
                    resprints(rt)
                Else
                    If regdata(i).b >= 0 Then
                        pm = "+"
                    Else
                        pm = ""
                    End If
                    rt = pm & Format(regdata(i).b, g_dec) & "*" & gs_varname(i)
                    resprints(rt)
                End If
            Next i
            If j < l1 Then
                rt = ""
                resprint(rt)
            End If
        Next j
        If regdata(0).b >= 0 Then
            pm = "+"
        Else
            pm = ""
        End If
        rt = pm & Format(regdata(0).b, g_dec)
        resprint(rt)

        reg_r = rv / tv
        corr = reg_r ^ 0.5
        sisu = gs_varnumber - 1
        free = gs_recnumber(0) - (gs_varnumber - 1) - 1
        dreg_r = 1 - (ev / free) / (tv / CDbl(sisu + free))
        If dreg_r < 0 Then
            dreg_r = 0
        Else
            dreg_r = (1 - (ev / free) / (tv / CDbl(sisu + free))) ^ 0.5
        End If
        ' F times its numerator degrees of freedom is treated as chi-square with df_hetero(0)
        ' degrees of freedom, the limit of the F distribution as the denominator degrees of
        ' freedom grow without bound. This is why the degrees-of-freedom line prints ∞.
        ft = pchi2_dist(df_hetero(0), (fval_hetero(0) * df_hetero(0)))

        rt = "重相関係数　　　" & Format(corr, "0.000")
        resprint(rt)
        rt = "寄与率　　　　　" & Format(reg_r, "0.000")
        resprint(rt)
        rt = "調整済みR 　　　" & Format(dreg_r, "0.000")
        resprint(rt)
        rt = "調整済みR^2 　　" & Format(dreg_r ^ 2, "0.000")
        resprint(rt)
        rt = ""
        resprint(rt)
        rt = "重回帰式の有効性の検定"
        resprint(rt)
        rt = "Ｆ検定値　　　　" & Format(fval_hetero(0), "0.0000")
        resprint(rt)
        rt = "自由度　　　　　" & Format(df_hetero(0), "") & " , ∞"
        resprint(rt)
        rt = "確率値　　　　　" & Format(ft, "0.0000")
        resprint(rt)
        If ft < gs_sigvalue Then
            rt = "重回帰式は有効であるといえる。"
            resprint(rt)
        Else
            rt = "重回帰式は有効であるといえない。"
            resprint(rt)
        End If
        rt = ""
        resprint(rt)
        rt = "AIC 　" & Format(aic, "0.000")
        resprint(rt)
        rt = "DW比　" & Format(dbratio, "0.000")
        resprint(rt)

        g_restextcaption = "重回帰分析"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()

        g_frmResultText = New frmResultText()

        Exit Function

err_regtext:
        g_message = "結果のテキスト表示に問題があります。(disp_regtext_hetero)"
        disp_regtext_hetero = 1
    End Function

    ''' <summary>
    ''' Returns the text after the first "-". InStr gives the dash position, so "ab-cd" passes 5 − 3
    ''' = 2 to SRight. With no dash InStr returns 0 and the full length is passed.
    ''' </summary>
    Private Function sdcat(ByVal st As String) As String
        Dim s1 As String
        Dim s2 As Integer
        s1 = st
        s2 = InStr(1, s1, "-")
        sdcat = SRight(s1, Len(s1) - s2)

    End Function
    ''' <summary>
    ''' Repeats the regression report once for each group, using the group-indexed arrays cregdata,
    ''' crv, cev, ctv, cprsw, caic and cdbratio, then adds whole-data summary lines.
    ''' </summary>
    Private Function disp_mregtext() As Integer
        On Error GoTo err_regtext
        g_message = "処理できません。"
        Dim i, j, k, sisu, free, rn As Integer
        Dim pm As String
        Dim corr, reg_r, dreg_r, ftest, ft As Double
        Dim ks1, ks2 As Integer
        Dim rt As String
        Dim items, a, b As Integer
        Dim l1, l2 As Integer
        Dim rnm() As Integer
        Dim mrn As Integer

        ' The columns are split into equal blocks of items per group: index 1 of a block is the
        ' objective and indexes 2 to items are explanatory, so names are read from
        ' gs_orgname(k+1).
        items = gs_varnumber \ category
        ReDim rnm(category - 1)
        mrn = 0
        For i = 0 To category - 1
            ' A group's record count is taken from the first column of its block in gs_recnumber.
            rnm(i) = gs_recnumber(i * items)
            If rnm(i) > mrn Then
                mrn = rnm(i)
            End If

        Next i

        rt = "重回帰分析結果"
        resprint(rt)
        ' Groups are separated by one blank line before the first group and two blank lines before
        ' each later one.
        For j = 0 To category - 1
            a = rnm(j)
            rt = ""
            resprint(rt)
            If j >= 1 Then
                rt = ""
                resprint(rt)
            End If
            rt = "群 " & gs_catname1(j)
            resprint(rt)
            rt = "目的変数　　　　" & gs_orgname(1)
            resprint(rt)
            l1 = Int((items - 1) / 5)
            l2 = (items - 1) Mod 5
            If l2 = 0 Then
                l1 = l1 - 1
            End If
            For i = 0 To l1
                If i = 0 Then
                    rt = "説明変数　　　　"
                    resprints(rt)
                Else
                    rt = "　　　　　　　　"
                    resprints(rt)
                End If
                ks1 = i * 5 + 1
                ks2 = i * 5 + 5
                For k = ks1 To ks2
                    If k > items - 1 Then
                        Exit For
                    End If
                    If k = items - 1 Then
                        resprints(gs_orgname(k + 1))
                    Else
                        rt = gs_orgname(k + 1) & ", "
                        resprints(rt)

                    End If
                Next k
                rt = ""
                resprint(rt)
            Next i

            rt = "データ数　　　　" & Format(rnm(j))
            resprint(rt)

            For i = 0 To l1
                If i = 0 Then
                    rt = "重回帰式　　　　" & gs_orgname(1) & " = "
                    resprints(rt)
                Else
                    rt = "　　　　　　　　　"
                    resprints(rt)
                End If
                ks1 = i * 5 + 1
                ks2 = i * 5 + 5
                For k = ks1 To ks2
                    If k > items - 1 Then
                        Exit For
                    End If
                    If k = 1 Then
                        rt = Format(cregdata(j, k).b, g_dec) & "*" & gs_orgname(k + 1)
                        resprints(rt)
                    Else
                        If cregdata(j, k).b >= 0 Then
                            pm = "+"
                        Else
                            pm = ""
                        End If
                        rt = pm & Format(cregdata(j, k).b, g_dec) & "*" & gs_orgname(k + 1)
                        resprints(rt)
                    End If
                Next k
                If i < l1 Then
                    rt = ""
                    resprint(rt)
                End If
            Next i
            If cregdata(j, 0).b >= 0 Then
                pm = "+"
            Else
                pm = ""
            End If
            rt = pm & Format(cregdata(j, 0).b, g_dec)
            resprint(rt)

            ' Per-group statistics follow the same formulas as the single report, with free based
            ' on this group's own record count rnm(j).
            reg_r = crv(j) / ctv(j)
            corr = reg_r ^ 0.5
            sisu = items - 1
            ' A group with only items records gives free 0, which makes the divisions below fail
            ' and sends control to the error label.
            free = rnm(j) - (items - 1) - 1
            dreg_r = 1 - (cev(j) / free) / (ctv(j) / CDbl(sisu + free))
            If dreg_r < 0 Then
                dreg_r = 0
            Else
                dreg_r = (1 - (cev(j) / free) / (ctv(j) / CDbl(sisu + free))) ^ 0.5
            End If
            ftest = (crv(j) / sisu) / (cev(j) / free)
            ft = pf_dist(sisu, free, ftest)

            rt = "重相関係数　　　" & Format(corr, "0.000")
            resprint(rt)
            rt = "寄与率　　　　　" & Format(reg_r, "0.000")
            resprint(rt)
            rt = "調整済みR 　　　" & Format(dreg_r, "0.000")
            resprint(rt)
            rt = "調整済みR^2 　　" & Format(dreg_r ^ 2, "0.000")
            resprint(rt)
            rt = ""
            resprint(rt)
            ' Here the probabilities and F value are printed to three decimals instead of four.
            rt = "残差正規性のSW検定確率 " & Format(cprsw(j), "0.000")
            resprint(rt)
            If cprsw(j) < gs_sigvalue Then
                rt = "残差の正規性なし。"
                resprint(rt)
                rt = "重回帰式の検定利用不可能。"
                resprint(rt)
            Else
                rt = "残差の正規性ありとみなす。"
                resprint(rt)
                rt = "重回帰式の検定利用可能とみなす。"
                resprint(rt)
            End If
            rt = ""
            resprint(rt)
            rt = "重回帰式の有効性の検定"
            resprint(rt)
            rt = "Ｆ検定値　　　　" & Format(ftest, "0.000")
            resprint(rt)
            rt = "自由度　　　　　" & Format(sisu, "") & " , " & Format(free, "")
            resprint(rt)
            rt = "確率値　　　　　" & Format(ft, "0.000")
            resprint(rt)
            If ft < gs_sigvalue Then
                rt = "重回帰式は有効であるといえる。"
                resprint(rt)
            Else
                rt = "重回帰式は有効であるといえない。"
                resprint(rt)
            End If
            rt = ""
            resprint(rt)
            rt = "AIC 　" & Format(caic(j), "0.000")
            resprint(rt)
            rt = "DW比　" & Format(cdbratio(j), "0.000")
            resprint(rt)
        Next j
        rt = ""
        resprint(rt)
        rt = ""
        resprint(rt)
        ' tcorrel, its square and tregratio are summaries across all groups and are printed once
        ' after the group loop.
        rt = "全実測・予測相関係数　　　　　" & Format(tcorrel, "0.000")
        resprint(rt)
        rt = "全実測・予測相関係数２乗　　　" & Format(tcorrel ^ 2, "0.000")
        resprint(rt)
        rt = "Σ群内回帰変動／Σ群内全変動　" & Format(tregratio, "0.000")
        resprint(rt)

        g_restextcaption = "重回帰分析"
        ' Replaces any open text window so it shows this group report.
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()

        g_frmResultText = New frmResultText()
        Exit Function

err_regtext:
        g_message = "結果のテキスト表示に問題があります。(disp_mregtext)"
        disp_mregtext = 1
    End Function
End Class
