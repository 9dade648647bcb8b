' Compares current and optimal on-line quality-control settings for one or more items: the
' measurement interval N, the adjustment limit D and the adjustment interval U, with the per-unit
' costs, quality loss, Cp, RMS and totals over a given number of hours. cmdRun_Click reads its
' inputs either from the text boxes (one item) or, when chkFile is checked, from gs_data, which
' stat_makedata fills. It keeps one pcont entry per item, writes current and optimal columns into
' the global g_resgriddata and then opens a fresh frmResultGrid. cmdHelp_Click builds an empty
' input template whose row order matches the gs_data rows that cmdRun_Click reads. A small
' calculator (cmdCalc_Click, txtCalc_KeyDown) evaluates free expressions.
Option Compare Text

Public Class frmQCOnLine
    ''' <summary>
    ''' Holds one item's inputs and results. Names ending in 0 are for the current settings, names
    ''' ending in opt are for the computed optimum, and names with t (ncostt, qt, lt and so on) are
    ''' totals over thour hours of production.
    ''' </summary>
    Structure structure_pcont   '共通
        Dim acost As Double
        Dim bcost As Double
        Dim ccost As Double
        Dim n0 As Double
        Dim u0 As Double
        Dim d0 As Double
        Dim tlag As Double
        Dim delta As Double
        Dim bstd As Double
        Dim product As Double
        Dim nopt As Double
        Dim uopt As Double
        Dim dopt As Double
        Dim ncost0 As Double
        Dim ncostopt As Double
        Dim ucost0 As Double
        Dim ucostopt As Double
        Dim q0 As Double
        Dim qopt As Double
        Dim l0 As Double
        Dim lopt As Double
        Dim cp0 As Double
        Dim cpopt As Double
        Dim rms0 As Double
        Dim rmsopt As Double
        Dim bratio0 As Double
        Dim bratioopt As Double
        Dim nnum0 As Double
        Dim nnumopt As Double
        Dim unum0 As Double
        Dim unumopt As Double
        Dim ncostt0 As Double
        Dim ncosttopt As Double
        Dim ucostt0 As Double
        Dim ucosttopt As Double
        Dim qt0 As Double
        Dim qtopt As Double
        Dim lt0 As Double
        Dim ltopt As Double
        Dim rambda As Double
    End Structure

    ''' <summary>
    ''' One entry per item column. It is re-dimensioned on each run, which discards the previous
    ''' results.
    ''' </summary>
    Dim pcont() As structure_pcont
    ''' <summary>
    ''' Hours used for the cumulative figures, evaluated from txtHour as an expression; alpha below
    ''' is read with Val, so it accepts only a plain number.
    ''' </summary>
    Dim thour As Double
    Dim alpha As Double
    Public Sub New()

        ' この呼び出しは，Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        ' Constructing the form is enough to display it as an MDI child; callers do not need to
        ' call Show.
        Me.Show()
    End Sub

    Private Sub frmQCOnLine_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference so a later open creates a new instance instead of using the
        ' disposed form.
        g_frmQCOnLine = Nothing
    End Sub

    Private Sub frmQCOnLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Pins the form to the top-right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' 設定画面
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        '============
        '   ヘルプ
        '============
        Dim i As Integer
        Dim ncol As Integer
        '
        On Error GoTo ErrorHandler
        ' Val turns non-numeric text into 0, which gives a template with only the label column.
        ' Grid rows 1 to 10 follow the same order that cmdRun_Click reads from gs_data rows 0 to 9
        ' (Δ, A, B, C, N0, D0, U0, L, Sm, production).
        ncol = Val(txtCol.Text)
        g_resgridrow = 10
        g_resgridcol = ncol
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(1, 0) = "規格値Δ"
        g_resgriddata(2, 0) = "不良品損失Ａ（円）"
        g_resgriddata(3, 0) = "計測コストＢ（円）"
        g_resgriddata(4, 0) = "調整コストＣ（円）"
        g_resgriddata(5, 0) = "現行計測間隔N0（個）"
        g_resgriddata(6, 0) = "現行調整限界D0（個）"
        g_resgriddata(7, 0) = "現行調整間隔U0（個）"
        g_resgriddata(8, 0) = "タイムラグＬ（個）"
        g_resgriddata(9, 0) = "バッチ内標準偏差Sm"
        g_resgriddata(10, 0) = "時間当たり生産数"
        ' Without batch mode the Sm row is prefilled with "0"; cmdRun_Click sets bstd to 0 in that
        ' mode whatever the cell holds.
        If chkBatch.Checked = False Then
            For i = 0 To ncol - 1
                g_resgriddata(9, i + 1) = "0"
            Next
        End If
        g_resgridcaption = "オンライン品質工学書式"
        ' The template is placed in the g_resgrid globals before this point; any previous result
        ' window is disposed and a new one is created.
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()
        Exit Sub
ErrorHandler:
        ' Shows whatever text g_message holds at this moment; this handler does not set it.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        '============
        '   実行
        '============
        Dim i As Integer
        Dim j As Integer
        Dim nfile As Integer
        Dim nvar As Integer
        Dim nsamp As Integer
        Dim itype() As Integer
        Dim thourexp As String
        '
        On Error GoTo ErrorHandler
        ' The generic failure message is set before any step that can fail, so the handler below
        ' always has text to show.
        g_message = "計算に問題があります。"
        If chkFile.Checked = False Then
            nvar = 1
        Else
            nsamp = 100
            ' Builds the item table from the loaded data, using 100 as the sample count; a return
            ' value of 1 is treated as failure and sent to the error handler.
            nfile = stat_makedata(nsamp)
            If nfile = 1 Then
                GoTo ErrorHandler
            End If
            nvar = gs_varnumber
        End If
        ' itype marks the columns that have usable input. Columns that stay 0 are skipped in both
        ' the calculation and the output, so their result cells stay blank.
        ReDim itype(nvar - 1)
        For i = 0 To nvar - 1
            itype(i) = 0
        Next
        thourexp = txtHour.Text
        thourexp = set_expr(thourexp)
        thour = valexp(0, thourexp)
        alpha = Val(txtAlpha.Text)
        ReDim pcont(nvar - 1)
        If chkFile.Checked = False Then
            itype(0) = 1
            pcont(0).delta = valexp(0, set_expr(txtDelta.Text))
            pcont(0).acost = valexp(0, set_expr(txtACost.Text))
            pcont(0).bcost = valexp(0, set_expr(txtBCost.Text))
            pcont(0).ccost = valexp(0, set_expr(txtCCost.Text))
            pcont(0).n0 = valexp(0, set_expr(txtN0.Text))
            pcont(0).d0 = valexp(0, set_expr(txtD0.Text))
            pcont(0).u0 = valexp(0, set_expr(txtU0.Text))
            pcont(0).tlag = valexp(0, set_expr(txtTLag.Text))
            ' When batch mode is off, bstd is forced to 0, so every bstd term below drops out.
            If chkBatch.Checked = True Then
                pcont(0).bstd = valexp(0, set_expr(txtBStd.Text))
            Else
                pcont(0).bstd = 0
            End If
            pcont(0).product = valexp(0, set_expr(txtProduct.Text))
        Else
            For i = 0 To nvar - 1
                ' A column counts as an item only when its first row (Δ) is non-empty; the other
                ' cells are not checked.
                If gs_data(0, i) <> "" Then
                    itype(i) = 1
                    pcont(i).delta = valexp(0, set_expr(gs_data(0, i)))
                    pcont(i).acost = valexp(0, set_expr(gs_data(1, i)))
                    pcont(i).bcost = valexp(0, set_expr(gs_data(2, i)))
                    pcont(i).ccost = valexp(0, set_expr(gs_data(3, i)))
                    pcont(i).n0 = valexp(0, set_expr(gs_data(4, i)))
                    pcont(i).d0 = valexp(0, set_expr(gs_data(5, i)))
                    pcont(i).u0 = valexp(0, set_expr(gs_data(6, i)))
                    pcont(i).tlag = valexp(0, set_expr(gs_data(7, i)))
                    If chkBatch.Checked = True Then
                        pcont(i).bstd = valexp(0, set_expr(gs_data(8, i)))
                    Else
                        pcont(i).bstd = 0
                    End If
                    pcont(i).product = valexp(0, set_expr(gs_data(9, i)))
                End If
            Next

        End If
        For i = 0 To nvar - 1
            If itype(i) = 1 Then
                ' rdbMPDelta selects the formulas without alpha. The other branch divides by
                ' (1+alpha²) for N and by (1+3alpha²) for D, and with alpha = 0 both branches give
                ' the same result.
                If rdbMPDelta.Checked = True Then
                    ' Nopt = sqrt(2·U0·B/A)·Δ/D0. For example, with A=100, B=10, U0=1000, D0=5 and
                    ' Δ=10: sqrt(200)=14.14, times 10/5, gives Nopt ≈ 28.28.
                    pcont(i).nopt = (2 * pcont(i).u0 * pcont(i).bcost / pcont(i).acost) ^ 0.5 * pcont(i).delta / pcont(i).d0
                    ' VB's ^ binds tighter than * and /, so only D0 and Δ are squared before the
                    ' fourth root of the whole product. With C=50 and the numbers above:
                    ' 1.5·25/1000·100 = 3.75, so Dopt = 3.75^0.25 ≈ 1.392.
                    pcont(i).dopt = (3 * pcont(i).ccost / pcont(i).acost * pcont(i).d0 ^ 2 / pcont(i).u0 * pcont(i).delta ^ 2) ^ 0.25
                Else
                    pcont(i).nopt = (2 * pcont(i).u0 * pcont(i).bcost / pcont(i).acost / (1 + alpha ^ 2)) ^ 0.5 * pcont(i).delta / pcont(i).d0
                    pcont(i).dopt = (3 * pcont(i).ccost / pcont(i).acost / (1 + 3 * alpha ^ 2) * pcont(i).d0 ^ 2 / pcont(i).u0 * pcont(i).delta ^ 2) ^ 0.25
                End If
                ' U scales with the square of D: Uopt = 1000·(1.392/5)² ≈ 77.5 in the example.
                pcont(i).uopt = pcont(i).u0 * (pcont(i).dopt / pcont(i).d0) ^ 2
                ' λ = U0/D0² (1000/25 = 40 in the example) depends only on the current settings
                ' and is shown in both the current and the optimal column.
                pcont(i).rambda = pcont(i).u0 / pcont(i).d0 ^ 2
                ' Per-unit measurement cost is B/N and per-unit adjustment cost is C/U. Double
                ' division by zero gives Infinity or NaN rather than raising an error, so zero
                ' inputs appear in the grid instead of reaching the error handler.
                pcont(i).ncost0 = pcont(i).bcost / pcont(i).n0
                pcont(i).ncostopt = pcont(i).bcost / pcont(i).nopt
                pcont(i).ucost0 = pcont(i).ccost / pcont(i).u0
                pcont(i).ucostopt = pcont(i).ccost / pcont(i).uopt
                If chkBatch.Checked = False Then
                    If rdbMPDelta.Checked = True Then
                        ' Quality loss per unit is A/Δ² · (D²/3 + ((N+1)/2 + L)·D²/U). In the
                        ' example with L=2: 0.6455 + 16.64·0.025 ≈ 1.062, and A/Δ² = 1, so qopt ≈
                        ' 1.06.
                        pcont(i).q0 = pcont(i).acost / pcont(i).delta ^ 2 * (pcont(i).d0 ^ 2 / 3 + ((pcont(i).n0 + 1) / 2 + pcont(i).tlag) * pcont(i).d0 ^ 2 / pcont(i).u0)
                        pcont(i).qopt = pcont(i).acost / pcont(i).delta ^ 2 * (pcont(i).dopt ^ 2 / 3 + ((pcont(i).nopt + 1) / 2 + pcont(i).tlag) * pcont(i).dopt ^ 2 / pcont(i).uopt)
                    Else
                        pcont(i).q0 = pcont(i).acost / pcont(i).delta ^ 2 * (pcont(i).d0 ^ 2 * (1 + 3 * alpha ^ 2) / 3 + ((pcont(i).n0 + 1) / 2 + pcont(i).tlag) * (1 + alpha ^ 2) * pcont(i).d0 ^ 2 / pcont(i).u0)
                        pcont(i).qopt = pcont(i).acost / pcont(i).delta ^ 2 * (pcont(i).dopt ^ 2 * (1 + 3 * alpha ^ 2) / 3 + ((pcont(i).nopt + 1) / 2 + pcont(i).tlag) * (1 + alpha ^ 2) * pcont(i).dopt ^ 2 / pcont(i).uopt)
                    End If
                Else
                    ' Batch mode adds the within-batch variance bstd² inside the same bracket.
                    If rdbMPDelta.Checked = True Then
                        pcont(i).q0 = pcont(i).acost / pcont(i).delta ^ 2 * (pcont(i).d0 ^ 2 / 3 + ((pcont(i).n0 + 1) / 2 + pcont(i).tlag) * pcont(i).d0 ^ 2 / pcont(i).u0 + pcont(i).bstd ^ 2)
                        pcont(i).qopt = pcont(i).acost / pcont(i).delta ^ 2 * (pcont(i).dopt ^ 2 / 3 + ((pcont(i).nopt + 1) / 2 + pcont(i).tlag) * pcont(i).dopt ^ 2 / pcont(i).uopt + pcont(i).bstd ^ 2)
                    Else
                        pcont(i).q0 = pcont(i).acost / pcont(i).delta ^ 2 * (pcont(i).d0 ^ 2 * (1 + 3 * alpha ^ 2) / 3 + ((pcont(i).n0 + 1) / 2 + pcont(i).tlag) * (1 + alpha ^ 2) * pcont(i).d0 ^ 2 / pcont(i).u0 + pcont(i).bstd ^ 2)
                        pcont(i).qopt = pcont(i).acost / pcont(i).delta ^ 2 * (pcont(i).dopt ^ 2 * (1 + 3 * alpha ^ 2) / 3 + ((pcont(i).nopt + 1) / 2 + pcont(i).tlag) * (1 + alpha ^ 2) * pcont(i).dopt ^ 2 / pcont(i).uopt + pcont(i).bstd ^ 2)
                    End If
                End If
                ' Total loss per unit is the sum of measurement cost, adjustment cost and quality
                ' loss; the example gives 0.354 + 0.645 + 1.062 ≈ 2.06.
                pcont(i).l0 = pcont(i).ncost0 + pcont(i).ucost0 + pcont(i).q0
                pcont(i).lopt = pcont(i).ncostopt + pcont(i).ucostopt + pcont(i).qopt
                ' RMS is the square root of the same bracket used for Q. The branch without alpha
                ' computes Cp as 2Δ/6/RMS, and the alpha branch as Δ/6/RMS. In the example, RMSopt
                ' ≈ 1.030 and Cpopt ≈ 3.24.
                If chkBatch.Checked = False Then
                    If rdbMPDelta.Checked = True Then
                        pcont(i).rms0 = (pcont(i).d0 ^ 2 / 3 + ((pcont(i).n0 + 1) / 2 + pcont(i).tlag) * pcont(i).d0 ^ 2 / pcont(i).u0) ^ 0.5
                        pcont(i).cp0 = 2 * pcont(i).delta / 6 / pcont(i).rms0
                        pcont(i).rmsopt = (pcont(i).dopt ^ 2 / 3 + ((pcont(i).nopt + 1) / 2 + pcont(i).tlag) * pcont(i).dopt ^ 2 / pcont(i).uopt) ^ 0.5
                        pcont(i).cpopt = 2 * pcont(i).delta / 6 / pcont(i).rmsopt
                    Else
                        pcont(i).rms0 = (pcont(i).d0 ^ 2 * (1 + 3 * alpha ^ 2) / 3 + ((pcont(i).n0 + 1) / 2 + pcont(i).tlag) * (1 + alpha ^ 2) * pcont(i).d0 ^ 2 / pcont(i).u0) ^ 0.5
                        pcont(i).cp0 = pcont(i).delta / 6 / pcont(i).rms0
                        pcont(i).rmsopt = (pcont(i).dopt ^ 2 * (1 + 3 * alpha ^ 2) / 3 + ((pcont(i).nopt + 1) / 2 + pcont(i).tlag) * (1 + alpha ^ 2) * pcont(i).dopt ^ 2 / pcont(i).uopt) ^ 0.5
                        pcont(i).cpopt = pcont(i).delta / 6 / pcont(i).rmsopt
                    End If
                Else
                    If rdbMPDelta.Checked = True Then
                        pcont(i).rms0 = (pcont(i).d0 ^ 2 / 3 + ((pcont(i).n0 + 1) / 2 + pcont(i).tlag) * pcont(i).d0 ^ 2 / pcont(i).u0 + pcont(i).bstd ^ 2) ^ 0.5
                        pcont(i).cp0 = 2 * pcont(i).delta / 6 / pcont(i).rms0
                        ' The share of the mean square that comes from within-batch variation. It
                        ' is only set in batch mode; otherwise it keeps the 0 that ReDim gave it.
                        pcont(i).bratio0 = (pcont(i).bstd / pcont(i).rms0) ^ 2
                        pcont(i).rmsopt = (pcont(i).dopt ^ 2 / 3 + ((pcont(i).nopt + 1) / 2 + pcont(i).tlag) * pcont(i).dopt ^ 2 / pcont(i).uopt + pcont(i).bstd ^ 2) ^ 0.5
                        pcont(i).cpopt = 2 * pcont(i).delta / 6 / pcont(i).rmsopt
                        pcont(i).bratioopt = (pcont(i).bstd / pcont(i).rmsopt) ^ 2
                    Else
                        pcont(i).rms0 = (pcont(i).d0 ^ 2 * (1 + 3 * alpha ^ 2) / 3 + ((pcont(i).n0 + 1) / 2 + pcont(i).tlag) * (1 + alpha ^ 2) * pcont(i).d0 ^ 2 / pcont(i).u0 + pcont(i).bstd ^ 2) ^ 0.5
                        pcont(i).cp0 = pcont(i).delta / 6 / pcont(i).rms0
                        pcont(i).bratio0 = (pcont(i).bstd / pcont(i).rms0) ^ 2
                        pcont(i).rmsopt = (pcont(i).dopt ^ 2 * (1 + 3 * alpha ^ 2) / 3 + ((pcont(i).nopt + 1) / 2 + pcont(i).tlag) * (1 + alpha ^ 2) * pcont(i).dopt ^ 2 / pcont(i).uopt + pcont(i).bstd ^ 2) ^ 0.5
                        pcont(i).cpopt = pcont(i).delta / 6 / pcont(i).rmsopt
                        pcont(i).bratioopt = (pcont(i).bstd / pcont(i).rmsopt) ^ 2
                    End If
                End If
                ' Counts over the period: units made (product·thour) divided by the interval. With
                ' product=600 and thour=8, that is 4800/28.28 ≈ 170 measurements.
                pcont(i).nnum0 = pcont(i).product * thour / pcont(i).n0
                pcont(i).nnumopt = pcont(i).product * thour / pcont(i).nopt
                pcont(i).unum0 = pcont(i).product * thour / pcont(i).u0
                pcont(i).unumopt = pcont(i).product * thour / pcont(i).uopt
                pcont(i).ncostt0 = pcont(i).nnum0 * pcont(i).bcost
                pcont(i).ncosttopt = pcont(i).nnumopt * pcont(i).bcost
                pcont(i).ucostt0 = pcont(i).unum0 * pcont(i).ccost
                pcont(i).ucosttopt = pcont(i).unumopt * pcont(i).ccost
                ' Cumulative losses are the per-unit figures multiplied by the units made in the
                ' period.
                pcont(i).qt0 = pcont(i).product * thour * pcont(i).q0
                pcont(i).qtopt = pcont(i).product * thour * pcont(i).qopt
                pcont(i).lt0 = pcont(i).product * thour * pcont(i).l0
                pcont(i).ltopt = pcont(i).product * thour * pcont(i).lopt
            End If
        Next
        ' Row 0 holds the headers and rows 1 to 17 the results. Column 0 holds the labels, and
        ' each item i takes column 2i+1 for its current values and 2i+2 for its optimal values.
        g_resgridrow = 17
        g_resgridcol = 2 * nvar
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        If chkFile.Checked = True Then
            For i = 0 To nvar - 1
                g_resgriddata(0, 2 * i + 1) = "現行" & gs_varname(i)
                g_resgriddata(0, 2 * i + 2) = "最適" & gs_varname(i)
            Next
        Else
            g_resgriddata(0, 1) = "現行"
            g_resgriddata(0, 2) = "最適"
        End If
        g_resgriddata(1, 0) = "計測間隔N"
        g_resgriddata(2, 0) = "調整限界D"
        g_resgriddata(3, 0) = "調整間隔U"
        g_resgriddata(4, 0) = "パラメータλ"
        ' Only the row captions switch between per-unit and per-batch wording; the values are
        ' computed the same way in both modes.
        If chkBatch.Checked = False Then
            g_resgriddata(5, 0) = "計測費/個"
            g_resgriddata(6, 0) = "調整費/個"
            g_resgriddata(7, 0) = "品質損失/個"
            g_resgriddata(8, 0) = "総損失/個"
        Else
            g_resgriddata(5, 0) = "計測費/バッチ"
            g_resgriddata(6, 0) = "調整費/バッチ"
            g_resgriddata(7, 0) = "品質損失/バッチ"
            g_resgriddata(8, 0) = "総損失/バッチ"
        End If
        g_resgriddata(9, 0) = "工程能力指数Cp"
        g_resgriddata(10, 0) = "RMS"
        g_resgriddata(11, 0) = "バッチ内分散比率"
        g_resgriddata(12, 0) = "累積計測回数"
        g_resgriddata(13, 0) = "累積調整回数"
        g_resgriddata(14, 0) = "累積計測費"
        g_resgriddata(15, 0) = "累積調整費"
        g_resgriddata(16, 0) = "累積品質損失"
        g_resgriddata(17, 0) = "累積総損失"
        ' Columns flagged with itype 0 are left empty.
        For i = 0 To nvar - 1
            If itype(i) = 1 Then
                g_resgriddata(1, 2 * i + 1) = pcont(i).n0
                g_resgriddata(2, 2 * i + 1) = pcont(i).d0
                g_resgriddata(3, 2 * i + 1) = pcont(i).u0
                g_resgriddata(4, 2 * i + 1) = pcont(i).rambda
                g_resgriddata(5, 2 * i + 1) = pcont(i).ncost0
                g_resgriddata(6, 2 * i + 1) = pcont(i).ucost0
                g_resgriddata(7, 2 * i + 1) = pcont(i).q0
                g_resgriddata(8, 2 * i + 1) = pcont(i).l0
                g_resgriddata(9, 2 * i + 1) = pcont(i).cp0
                g_resgriddata(10, 2 * i + 1) = pcont(i).rms0
                g_resgriddata(11, 2 * i + 1) = pcont(i).bratio0
                g_resgriddata(12, 2 * i + 1) = pcont(i).nnum0
                g_resgriddata(13, 2 * i + 1) = pcont(i).unum0
                g_resgriddata(14, 2 * i + 1) = pcont(i).ncostt0
                g_resgriddata(15, 2 * i + 1) = pcont(i).ucostt0
                g_resgriddata(16, 2 * i + 1) = pcont(i).qt0
                g_resgriddata(17, 2 * i + 1) = pcont(i).lt0

                g_resgriddata(1, 2 * i + 2) = pcont(i).nopt
                g_resgriddata(2, 2 * i + 2) = pcont(i).dopt
                g_resgriddata(3, 2 * i + 2) = pcont(i).uopt
                g_resgriddata(4, 2 * i + 2) = pcont(i).rambda
                g_resgriddata(5, 2 * i + 2) = pcont(i).ncostopt
                g_resgriddata(6, 2 * i + 2) = pcont(i).ucostopt
                g_resgriddata(7, 2 * i + 2) = pcont(i).qopt
                g_resgriddata(8, 2 * i + 2) = pcont(i).lopt
                g_resgriddata(9, 2 * i + 2) = pcont(i).cpopt
                g_resgriddata(10, 2 * i + 2) = pcont(i).rmsopt
                g_resgriddata(11, 2 * i + 2) = pcont(i).bratioopt
                g_resgriddata(12, 2 * i + 2) = pcont(i).nnumopt
                g_resgriddata(13, 2 * i + 2) = pcont(i).unumopt
                g_resgriddata(14, 2 * i + 2) = pcont(i).ncosttopt
                g_resgriddata(15, 2 * i + 2) = pcont(i).ucosttopt
                g_resgriddata(16, 2 * i + 2) = pcont(i).qtopt
                g_resgriddata(17, 2 * i + 2) = pcont(i).ltopt
            End If

        Next
        g_resgridcaption = "計算結果"
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()
        ' Rows 1 to 13 are shown with three decimals and rows from 14 on as whole numbers.
        g_frmResultGrid.set_format(1, 1, 13, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(14, 1, g_resgridrow, g_resgridcol, "0")
        ' Shades each item's current-value column light blue to set it apart from the optimal
        ' column next to it.
        For i = 0 To g_resgridrow - 1
            For j = 0 To nvar - 1
                g_frmResultGrid.grdData(2 * j + 1, i).Style.BackColor = System.Drawing.Color.LightBlue
            Next
        Next
        Exit Sub
ErrorHandler:
        ' Any runtime error, and a failed stat_makedata, ends here with the message set at the
        ' start of the run.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        '============
        ' クリア
        '============
        txtDelta.Text = ""
        txtACost.Text = ""
        txtBCost.Text = ""
        txtCCost.Text = ""
        txtN0.Text = ""
        txtU0.Text = ""
        txtD0.Text = ""
        txtTLag.Text = ""
        ' txtBStd is reset to "0" rather than left empty; txtHour and txtAlpha keep their values.
        txtBStd.Text = "0"
        txtProduct.Text = ""
    End Sub

    Private Sub chkBatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBatch.CheckedChanged
        ' With batch mode off, the within-batch deviation is fixed at 0 and cannot be edited.
        ' Turning it on clears the box so a value must be entered.
        If chkBatch.Checked = False Then
            txtBStd.Text = "0"
            txtBStd.Enabled = False
        Else
            txtBStd.Enabled = True
            txtBStd.Text = ""
        End If
    End Sub

    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        '============
        ' 簡易計算
        '============
        Dim ansval As Double
        '
        On Error GoTo ErrorHandler
        '
        If txtCalc.Text = "" Then
            txtCResult.Text = ""
        Else
            ' The input goes through the same set_expr/valexp path as the form fields, so anything
            ' accepted here is also accepted there.
            ansval = valexp(0, set_expr(txtCalc.Text))
            ' A result equal to this exact constant is shown as Error instead of being formatted.
            If ansval = -9.99999999E+99 Then
                txtCResult.Text = "Error"
            Else
                txtCResult.Text = Format(ansval, cformat(ansval))
            End If
        End If
        Exit Sub
ErrorHandler:
        txtCResult.Text = "Error"
    End Sub

    Private Sub txtCalc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCalc.KeyDown
        '============
        ' 簡易計算
        '============
        Dim ansval As Double
        '
        On Error GoTo ErrorHandler
        '
        If e.KeyCode = Keys.Enter Then
            If txtCalc.Text = "" Then
                txtCResult.Text = ""
            Else
                ansval = valexp(0, set_expr(txtCalc.Text))
                If ansval = -9.99999999E+99 Then
                    txtCResult.Text = "Error"
                Else
                    txtCResult.Text = Format(ansval, cformat(ansval))
                End If
            End If
        End If
        Exit Sub
ErrorHandler:
        txtCResult.Text = "Error"
    End Sub

End Class
