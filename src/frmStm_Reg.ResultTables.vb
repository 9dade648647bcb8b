' Builds the result tables and text for a regression run on this form. These cover the
' variable-selection trace and summary, the analysis-of-variance table for all data or per group,
' the observed/predicted/residual listing and predictions for new data, and the form can also
' narrow the working variable list to the selected variables. Each display function fills the
' shared g_resgriddata array (row 0 holds column headers, column 0 row labels) and
' g_resgridcaption, disposes any earlier frmResultGrid, creates a new one and then sets number
' formats on it. Coefficients in regdata, sums of squares and selection steps are read here, not
' computed. On a runtime error each function returns 1 and leaves a message in g_message.
Option Compare Text

Partial Friend Class frmStm_Reg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the stepwise selection history as a grid with one row per step in selproc, and writes
    ''' a text summary of the target, initial and final explanatory variables. The columns depend on
    ''' selmode: 0 shows additions and removals, 1 removals only, 2 additions only.
    ''' </summary>
    Private Function disp_proc2() As Integer
        '変数選択手順の表示
        Dim i As Integer
        Dim s As String

        On Error GoTo ErrorHandler

        ' selstep is the number of recorded steps, and the grid gets that many data rows below
        ' header row 0. For example, 4 steps in mode 0 give an array of 5 rows by 7 columns.
        If selstep > 0 Then
            g_resgridrow = selstep
            If selmode = 0 Then
                g_resgridcol = 6
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "追加変数"
                g_resgriddata(0, 2) = "追加F値"
                g_resgriddata(0, 3) = "追加F確率"
                g_resgriddata(0, 4) = "除去変数"
                g_resgriddata(0, 5) = "除去F値"
                g_resgriddata(0, 6) = "除去F確率"
            ElseIf selmode = 1 Then
                g_resgridcol = 3
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "除去変数"
                g_resgriddata(0, 2) = "除去F値"
                g_resgriddata(0, 3) = "除去F確率"
            ElseIf selmode = 2 Then
                g_resgridcol = 3
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                g_resgriddata(0, 1) = "追加変数"
                g_resgriddata(0, 2) = "追加F値"
                g_resgriddata(0, 3) = "追加F確率"
            End If

            ' Row i+1 describes step i. An avar or dvar of 0 means nothing was added or removed in
            ' that step, because index 0 of gs_varname is the target variable, and those cells are
            ' left blank.
            For i = 0 To selstep - 1
                g_resgriddata(i + 1, 0) = Format(i + 1, "")
                If selmode = 0 Then
                    If selproc(i).avar > 0 Then
                        g_resgriddata(i + 1, 1) = gs_varname(selproc(i).avar)
                        g_resgriddata(i + 1, 2) = selproc(i).afval
                        g_resgriddata(i + 1, 3) = selproc(i).apval
                    Else
                        g_resgriddata(i + 1, 1) = ""
                        g_resgriddata(i + 1, 2) = ""
                        g_resgriddata(i + 1, 3) = ""
                    End If
                    If selproc(i).dvar > 0 Then
                        g_resgriddata(i + 1, 4) = gs_varname(selproc(i).dvar)
                        g_resgriddata(i + 1, 5) = selproc(i).dfval
                        g_resgriddata(i + 1, 6) = selproc(i).dpval
                    Else
                        g_resgriddata(i + 1, 4) = ""
                        g_resgriddata(i + 1, 5) = ""
                        g_resgriddata(i + 1, 6) = ""
                    End If
                ElseIf selmode = 1 Then
                    If selproc(i).dvar > 0 Then
                        g_resgriddata(i + 1, 1) = gs_varname(selproc(i).dvar)
                        g_resgriddata(i + 1, 2) = selproc(i).dfval
                        g_resgriddata(i + 1, 3) = selproc(i).dpval
                    Else
                        g_resgriddata(i + 1, 1) = ""
                        g_resgriddata(i + 1, 2) = ""
                        g_resgriddata(i + 1, 3) = ""
                    End If
                ElseIf selmode = 2 Then
                    If selproc(i).avar > 0 Then
                        g_resgriddata(i + 1, 1) = gs_varname(selproc(i).avar)
                        g_resgriddata(i + 1, 2) = selproc(i).afval
                        g_resgriddata(i + 1, 3) = selproc(i).apval
                    Else
                        g_resgriddata(i + 1, 1) = ""
                        g_resgriddata(i + 1, 2) = ""
                        g_resgriddata(i + 1, 3) = ""
                    End If
                End If
            Next

            g_resgridcaption = "変数選択過程"
            ' Any earlier grid form is disposed, and a new one is created only after g_resgriddata
            ' and the caption are filled.
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            g_frmResultGrid = New frmResultGrid
            ' Only the F value and probability columns get three decimals: columns 2–3 in every
            ' mode, plus removal columns 5–6 in mode 0.
            If selmode = 0 Then
                g_frmResultGrid.set_format((1), (2), g_resgridrow, 3, "0.000")
                g_frmResultGrid.set_format((1), (5), g_resgridrow, 6, "0.000")
            ElseIf selmode >= 1 Then
                g_frmResultGrid.set_format((1), (2), g_resgridrow, 3, "0.000")
            End If
        End If


        '変数選択結果
        If selno > 0 Then
            ' selno is the count of finally chosen variables, and svar holds their indices into
            ' gs_varname.
            s = "変数自動選択結果"
            resprints(s)
            If selmode = 0 Then
                s = "（変数増減法）"
                resprint(s)
            ElseIf selmode = 1 Then
                s = "（変数減少法）"
                resprint(s)
            ElseIf selmode = 2 Then
                s = "（変数増加法）"
                resprint(s)
            End If
            s = ""
            resprint(s)
            s = "目的変数"
            resprint(s)
            s = "  " & gs_varname(0)
            resprint(s)
            s = "初期説明変数"
            resprint(s)
            s = "  "
            resprints(s)
            ' Backward elimination (mode 1) starts from every explanatory variable, indices 1 to
            ' gs_varnumber-1, while the other modes start with none. Names are joined with ", "
            ' through resprints, and the line is closed by resprint with an empty string.
            If selmode = 1 Then
                For i = 1 To gs_varnumber - 1
                    resprints(gs_varname(i))
                    If i < gs_varnumber - 1 Then
                        s = ", "
                        resprints(s)
                    End If
                Next
                s = ""
                resprint(s)
            Else
                s = "なし"
                resprint(s)
            End If
            s = "最終説明変数"
            resprint(s)
            s = "  "
            resprints(s)
            For i = 0 To selno - 1
                resprints(gs_varname(svar(i)))
                If i < selno - 1 Then
                    s = ", "
                    resprints(s)
                End If
            Next
            s = ""
            resprint(s)

            ' The text lines are all written before the text form is created.
            g_restextcaption = "変数自動選択"
            If Not IsNothing(g_frmResultText) Then
                g_frmResultText.Dispose()
            End If
            g_frmResultText = New frmResultText
        End If

        ' With no steps, the grid form is disposed and the warning depends on the mode. Modes 0
        ' and 2 report that nothing could be added, and mode 1 that nothing was removed.
        If selstep = 0 Then
            If Not IsNothing(g_frmResultGrid) Then
                g_frmResultGrid.Dispose()
            End If
            If selmode = 0 Or selmode = 2 Then
                MsgBox("追加できる変数がないため、回帰式が作れません。", MsgBoxStyle.Exclamation)
            ElseIf selmode = 1 Then
                MsgBox("除去する変数がありませんでした。", MsgBoxStyle.Exclamation)
            End If
        End If

        ' In backward elimination an empty final set means every variable was removed, so the text
        ' form is disposed as well.
        If selno = 0 Then
            If selmode = 1 Then
                If Not IsNothing(g_frmResultText) Then
                    g_frmResultText.Dispose()
                End If
                MsgBox("すべての変数が除去されたため、回帰式が作れません。", MsgBoxStyle.Exclamation)
            End If
        End If

        ' Zero steps or zero selected variables are not errors here; the function still returns 0
        ' after warning.
        disp_proc2 = 0
        Exit Function

ErrorHandler:
        'エラー
        disp_proc2 = 1
        g_message = "変数選択の表示に問題があります。" & "(disp_proc2)"
    End Function

    ''' <summary>
    ''' After an OK/Cancel prompt, narrows the working variable list to the selected variables.
    ''' Cancel changes nothing, and neither path sets a nonzero result unless an error occurs.
    ''' </summary>
    Private Function set_selvar() As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ivar() As Integer
        Dim svarname() As String
        Dim s As MsgBoxResult

        On Error GoTo ErrorHandler
        '選択された変数を詳細計算用に
        s = MsgBox("選択された変数（選択ボタン）を詳細計算用に設定していいですか？", MsgBoxStyle.OkCancel)
        If s = MsgBoxResult.Ok Then
            ' ReDim without Preserve clears gs_vardata and gs_varname, and svar indexes the old
            ' order, so both lists are copied first.
            j = gs_varnumber
            ReDim ivar(j - 1)
            ReDim svarname(j - 1)
            For i = 0 To j - 1
                ivar(i) = gs_vardata(i)
                svarname(i) = gs_varname(i)
            Next
            gs_varnumber = selno
            gs_pvarnumber = selno
            ReDim gs_vardata(selno - 1)
            ReDim gs_pvardata(selno - 1)
            ReDim gs_varname(selno - 1)
            ' For example, with five variables and svar = {1, 3}, the new lists hold old entries 1
            ' and 3 and gs_varnumber becomes 2. gs_pvardata receives the same values as
            ' gs_vardata.
            For i = 0 To selno - 1
                gs_vardata(i) = ivar(svar(i))
                gs_pvardata(i) = ivar(svar(i))
                gs_varname(i) = svarname(svar(i))
            Next
        End If
        Exit Function

ErrorHandler:
        'エラー
        set_selvar = 1
        g_message = "変数選択の設定に問題があります。" & "(set_selvar)"
    End Function

    ''' <summary>
    ''' Builds the analysis-of-variance table of the fitted regression from the total, regression
    ''' and residual sums of squares tv, rv and ev.
    ''' </summary>
    Private Function disp_var() As Integer
        '変動の表示
        Dim f0, f1, f2 As Integer
        Dim m0, m1 As Double
        Dim F, ps As Double

        On Error GoTo ErrorHandler
        ' gs_varnumber counts the target plus the explanatory variables, so the regression degrees
        ' of freedom are gs_varnumber-1. For example, 20 records and 4 variables give 19 total, 3
        ' regression and 16 residual degrees of freedom. F is then (rv/3)/(ev/16), and pf_dist
        ' turns it into the probability shown.
        f0 = gs_recnumber(0) - 1
        f1 = gs_varnumber - 1
        f2 = gs_recnumber(0) - (gs_varnumber - 1) - 1
        m0 = rv / f1
        m1 = ev / f2
        F = m0 / m1
        ps = pf_dist(f1, f2, F)

        'グリッドヘッダー
        g_resgridrow = 3
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(1, 0) = "全変動"
        g_resgriddata(2, 0) = "回帰変動"
        g_resgriddata(3, 0) = "残差変動"
        g_resgriddata(0, 1) = "平方和"
        g_resgriddata(1, 1) = Format(tv, "")
        g_resgriddata(2, 1) = Format(rv, "")
        g_resgriddata(3, 1) = Format(ev, "")
        g_resgriddata(0, 2) = "自由度"
        g_resgriddata(1, 2) = Format(f0, "")
        g_resgriddata(2, 2) = Format(f1, "")
        g_resgriddata(3, 2) = Format(f2, "")
        g_resgriddata(0, 3) = "不偏分散"
        ' The total row has no mean square, and F and its probability are placed on that row in
        ' columns 4 and 5.
        g_resgriddata(1, 3) = ""
        g_resgriddata(2, 3) = Format(m0, "")
        g_resgriddata(3, 3) = Format(m1, "")
        g_resgriddata(0, 4) = "Ｆ検定値"
        g_resgriddata(1, 4) = Format(F, "")
        g_resgriddata(0, 5) = "Ｆ確率値"
        g_resgriddata(1, 5) = Format(ps, "")

        'グリッドオプション
        g_resgridautodecimal = False 'PICK:0029

        g_resgridcaption = "分散分析表"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        ' Sums of squares and mean squares get three decimals, and F with its probability (row 1,
        ' columns 4–5) get four.
        g_frmResultGrid.set_format((1), (1), g_resgridrow, 1, "0.000")
        g_frmResultGrid.set_format((1), (3), g_resgridrow, 3, "0.000")
        g_frmResultGrid.set_format((1), (4), 1, (5), "0.0000") 'MOD 2021/11/14    CASE:2020092201

        disp_var = 0
        Exit Function

ErrorHandler:
        'エラー
        disp_var = 1
        g_message = "変動の表示に問題があります。" & "(disp_var)"
    End Function

    ''' <summary>
    ''' Builds the same table per group: the variables are split into category blocks of ng, and
    ''' each block has its own sums of squares in ctv, crv and cev.
    ''' </summary>
    Private Function disp_mvar() As Integer
        '変動の表示（分散分析）
        Dim i, ng, f0, f1, f2 As Integer
        Dim m0, m1, mr, ps As Double
        Dim irec() As Integer

        On Error GoTo ErrorHandler
        '群数を設定
        ng = gs_varnumber \ category
        ' ng uses integer division. For example, 6 variables in 2 groups give ng = 3, so record
        ' counts come from gs_recnumber(0) and gs_recnumber(3) and each block has f1 = 2
        ' regression degrees of freedom.
        ReDim irec(category - 1)
        For i = 0 To category - 1
            irec(i) = gs_recnumber(i * ng)
        Next

        'グリッドヘッダー
        g_resgridrow = 4 * category
        ' Each group takes four rows: a label with its group name, then total, regression and
        ' residual rows, with F and probability on the total row. Values are formatted per cell
        ' through strcovar instead of through set_format.
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "平方和"
        g_resgriddata(0, 2) = "自由度"
        g_resgriddata(0, 3) = "不偏分散"
        g_resgriddata(0, 4) = "Ｆ検定値"
        g_resgriddata(0, 5) = "Ｆ確率値"
        For i = 0 To category - 1
            f0 = irec(i) - 1
            f1 = ng - 1
            f2 = irec(i) - (ng - 1) - 1
            m0 = crv(i) / f1
            m1 = cev(i) / f2
            mr = m0 / m1
            ps = pf_dist(f1, f2, mr)
            g_resgriddata(4 * i + 1, 0) = "群 " & gs_catname1(i)
            g_resgriddata(4 * i + 2, 0) = "全変動"
            g_resgriddata(4 * i + 3, 0) = "回帰変動"
            g_resgriddata(4 * i + 4, 0) = "残差変動"
            g_resgriddata(4 * i + 2, 1) = Format(ctv(i), strcovar((ctv(i))))
            g_resgriddata(4 * i + 3, 1) = Format(crv(i), strcovar((crv(i))))
            g_resgriddata(4 * i + 4, 1) = Format(cev(i), strcovar((cev(i))))
            g_resgriddata(4 * i + 2, 2) = Format(f0, "")
            g_resgriddata(4 * i + 3, 2) = Format(f1, "")
            g_resgriddata(4 * i + 4, 2) = Format(f2, "")
            g_resgriddata(4 * i + 2, 3) = ""
            g_resgriddata(4 * i + 3, 3) = Format(m0, strcovar((m0)))
            g_resgriddata(4 * i + 4, 3) = Format(m1, strcovar((m1)))
            g_resgriddata(4 * i + 2, 4) = Format(mr, "0.000")
            g_resgriddata(4 * i + 2, 5) = Format(ps, "0.000")
        Next

        'グリッドオプション
        g_resgridautodecimal = False 'PICK:0029

        g_resgridcaption = "分散分析表"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        disp_mvar = 0
        Exit Function

ErrorHandler:
        'エラー
        disp_mvar = 1
        g_message = "変動の表示に問題があります。" & "(disp_mvar)"
    End Function

    ''' <summary>
    ''' Lists observed, predicted, residual, standardized residual and leverage for each row of the
    ''' current page. The gs_estnumber estimation rows at the end of the page get predictions only.
    ''' </summary>
    Private Function disp_zan() As Integer
        Dim i, ii, j As Integer
        Dim nrec As Integer

        Dim jj As Integer

        On Error GoTo ErrorHandler
        ' Arrays are sized for the whole page. The value -9.99999999E+99 marks a missing number
        ' throughout and is shown as a blank cell.
        nrec = g_rownumber(g_currentpage)
        Dim recname(nrec - 1) As String
        Dim zyreg(nrec - 1) As Double
        Dim zdat(nrec - 1) As Object
        Dim zstzan(nrec - 1) As Double
        Dim zlev(nrec - 1) As Double

        ii = 0

        ' Only rows with g_varselect = 1 entered the fit, and ii walks the compact arrays yreg,
        ' stzan, lev and gs_data in step with them. If page row 1 is excluded, page row 2 reads
        ' entry 1. Excluded rows show the raw grid name and target value with no prediction.
        For i = 0 To g_rownumber(g_currentpage) - gs_estnumber - 1
            If g_varselect(i) = 1 Then
                recname(i) = gs_recname1(ii)
                zyreg(i) = yreg(ii)
                zdat(i) = gs_data(ii, 0)
                zstzan(i) = stzan(ii)
                zlev(i) = lev(ii)
                ii = ii + 1
            Else 'ADD START 2016/08/23    CASE:計量一般
                '変数未選択データ
                recname(i) = g_grid(g_currentpage, i + 1, 0)
                zyreg(i) = -9.99999999E+99
                ' Grid row i+1 holds page row i, and gs_vardata(0) is used as the grid column of
                ' the target.
                zdat(i) = g_grid(g_currentpage, i + 1, gs_vardata(0))
                zstzan(i) = -9.99999999E+99
                zlev(i) = -9.99999999E+99
            End If 'ADD  E N D  2016/08/23    CASE:計量一般
        Next i


        ' Estimation rows start at index jj. Each prediction is regdata(0).b plus each coefficient
        ' times its value, and a blank explanatory value stops the sum and marks the prediction
        ' missing.
        jj = g_rownumber(g_currentpage) - gs_estnumber
        For i = 0 To gs_estnumber - 1
            recname(jj + i) = gs_estrecname(i)
            zyreg(jj + i) = regdata(0).b
            For j = 1 To gs_varnumber - 1
                If gs_estdata(i, j) = "" Then
                    zyreg(jj + i) = -9.99999999E+99
                    Exit For
                End If
                zyreg(jj + i) = zyreg(jj + i) + regdata(j).b * gs_estdata(i, j)
            Next j
            ' zdat is an Object, so it keeps the target exactly as entered, including an empty
            ' string.
            zdat(jj + i) = gs_estdata(i, 0)
            zstzan(jj + i) = -9.99999999E+99
            zlev(jj + i) = -9.99999999E+99
        Next i

        'グリッドヘッダー
        g_resgridrow = nrec
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"
        g_resgriddata(0, 4) = "標準化残差"
        ' The leverage header shows 2.5·p/n; for example, 4 variables and 20 records give
        ' "てこ比<0.500".
        g_resgriddata(0, 5) = "てこ比<" & Format(2.5 * gs_varnumber / gs_recnumber(0), "0.000")

        For i = 0 To nrec - 1
            g_resgriddata((i + 1), 0) = recname(i)
            g_resgriddata((i + 1), 1) = zdat(i)
            g_resgriddata((i + 1), 2) = zyreg(i)
            ' The residual is computed only when both the observed text and the prediction exist,
            ' and Val converts the stored text to a number.
            If zdat(i) = "" Or zyreg(i) = -9.99999999E+99 Then
                g_resgriddata((i + 1), 3) = ""
            Else
                g_resgriddata((i + 1), 3) = Val(zdat(i)) - zyreg(i)
            End If
            If zstzan(i) = -9.99999999E+99 Then
                g_resgriddata((i + 1), 4) = ""
            Else
                g_resgriddata((i + 1), 4) = zstzan(i)
            End If
            If zlev(i) = -9.99999999E+99 Then
                g_resgriddata((i + 1), 5) = ""
            Else
                g_resgriddata((i + 1), 5) = zlev(i)
            End If
        Next i

        'グリッドオプション
        g_resgridautodecimal = False 'PICK:0029

        g_resgridcaption = "予測値と残差"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Columns 2 to 5 are formatted, and the observed column keeps its raw form.
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

        disp_zan = 0
        Exit Function

ErrorHandler:
        'エラー
        disp_zan = 1
        g_message = "予測値と残差の表示に問題があります。" & "(disp_zan)"
    End Function

    ''' <summary>
    ''' 新データ分析結果の表示
    ''' </summary>
    Private Function disp_zan_new() As Integer
        ' Predicts the target for the new data in gs_data using regdata. With chkTarget unchecked,
        ' gs_data holds only explanatory values in columns 0 to gs_varnumber-1, each paired with
        ' coefficient j+1. When it is checked, column 0 is the observed target and the explanatory
        ' values start at column 1, and residuals and R² are added.
        Dim i, ii, j As Integer
        Dim nrec As Integer
        Dim zyreg() As Double
        Dim Flg As Integer
        Dim sum_y, sum_yd, sum_y2, sum_yd2, sum_ydy, R As Double

        On Error GoTo ErrorHandler

        nrec = g_rownumber(g_currentpage)
        ReDim zyreg(nrec - 1)

        If chkTarget.Checked = False Then
            '予測値だけを計算
            g_resgridrow = nrec
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "予測値"
            For i = 0 To nrec - 1
                g_resgriddata((i + 1), 0) = gs_recname1(i)
                ' Any blank input leaves the prediction cell for that row blank.
                Flg = 0
                For j = 0 To gs_varnumber - 1
                    If gs_data(i, j) = "" Then
                        Flg = 1
                        Exit For
                    End If
                Next
                If Flg = 1 Then
                    g_resgriddata((i + 1), 1) = ""
                Else
                    zyreg(i) = regdata(0).b
                    For j = 0 To gs_varnumber - 1
                        zyreg(i) = zyreg(i) + regdata((j + 1)).b * gs_data(i, j)
                    Next
                    g_resgriddata((i + 1), 1) = zyreg(i)
                End If
            Next
        Else
            '実測値がある新データ、R2を計算
            g_resgridrow = nrec
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "実測値"
            g_resgriddata(0, 2) = "予測値"
            g_resgriddata(0, 3) = "残差"
            sum_y = 0
            sum_yd = 0
            sum_y2 = 0
            sum_yd2 = 0
            sum_ydy = 0
            ii = 0
            For i = 0 To nrec - 1
                Flg = 0
                ' Only explanatory columns are checked, so a row with no observed value still gets
                ' a prediction.
                For j = 1 To gs_varnumber - 1
                    If gs_data(i, j) = "" Then
                        Flg = 1
                        Exit For
                    End If
                Next
                If Flg = 1 Then
                    zyreg(i) = -9.99999999E+99
                Else
                    zyreg(i) = regdata(0).b
                    For j = 1 To gs_varnumber - 1
                        zyreg(i) = zyreg(i) + regdata((j)).b * gs_data(i, j)
                    Next
                End If
                ' Only rows that have both an observed and a predicted value feed the correlation
                ' sums, and ii counts them.
                If zyreg(i) <> -9.99999999E+99 And gs_data(i, 0) <> "" Then
                    sum_y = sum_y + gs_data(i, 0)
                    sum_y2 = sum_y2 + gs_data(i, 0) ^ 2
                    sum_yd = sum_yd + zyreg(i)
                    sum_yd2 = sum_yd2 + zyreg(i) ^ 2
                    sum_ydy = sum_ydy + gs_data(i, 0) * zyreg(i)

                    ii = ii + 1
                End If
            Next
            ' The sums are turned in place into means, then variances and the covariance, and R is
            ' their correlation. For example, observed 1, 2, 3 with predictions 1, 2, 4 give
            ' covariance 1 and variances 2/3 and 14/9, so R² = 27/28 ≈ 0.964.
            If ii > 0 Then
                sum_yd = sum_yd / ii
                sum_yd2 = sum_yd2 / ii - sum_yd ^ 2
                sum_y = sum_y / ii
                sum_y2 = sum_y2 / ii - sum_y ^ 2
                sum_ydy = sum_ydy / ii - sum_yd * sum_y
                R = sum_ydy / (sum_yd2 * sum_y2) ^ 0.5
            End If
            For i = 0 To nrec - 1
                g_resgriddata((i + 1), 0) = gs_recname1(i)
                ' Each row shows whichever of observed and predicted is present, and the residual
                ' appears only when both are.
                If (gs_data(i, 0) <> "") And (zyreg(i) <> -9.99999999E+99) Then
                    g_resgriddata((i + 1), 1) = gs_data(i, 0)
                    g_resgriddata((i + 1), 2) = zyreg(i)
                    g_resgriddata((i + 1), 3) = gs_data(i, 0) - zyreg(i)
                Else
                    If gs_data(i, 0) <> "" Then
                        g_resgriddata((i + 1), 1) = gs_data(i, 0)
                        g_resgriddata((i + 1), 2) = ""
                        g_resgriddata((i + 1), 3) = ""
                    Else
                        If zyreg(i) <> -9.99999999E+99 Then
                            g_resgriddata((i + 1), 1) = ""
                            g_resgriddata((i + 1), 2) = zyreg(i)
                            g_resgriddata((i + 1), 3) = ""
                        Else
                            g_resgriddata((i + 1), 1) = ""
                            g_resgriddata((i + 1), 2) = ""
                            g_resgriddata((i + 1), 3) = ""
                        End If
                    End If
                End If
            Next
            ' R² appears once, in row 1 of column 4, and stays blank when no row had both values.
            g_resgriddata(0, 4) = "R^2"
            If ii > 0 Then
                g_resgriddata(1, 4) = Format(R ^ 2, "0.000")
            Else
                g_resgriddata(1, 4) = ""
            End If
        End If

        'グリッドオプション
        g_resgridautodecimal = False 'PICK:0029

        g_resgridcaption = "新データの予測"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' With a target, the columns from predicted onward are formatted and the observed column
        ' is left as entered. Without one, only the prediction column is formatted.
        If chkTarget.Checked = True Then
            g_frmResultGrid.set_format((1), (2), g_resgridrow, g_resgridcol, "0.000")
        Else
            g_frmResultGrid.set_format((1), (1), g_resgridrow, g_resgridcol, "0.000")
        End If

        disp_zan_new = 0
        Exit Function

ErrorHandler:
        'エラー
        disp_zan_new = 1
        g_message = "新データの予測に問題があります。" & "(disp_zan_new)"
    End Function
End Class
