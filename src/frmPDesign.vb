' Supports parameter-design analysis: it loads experiment data into a factor-level table and a
' response matrix, computes an SN ratio and a sensitivity for each experiment row, averages them
' by factor level, and predicts optimum and comparison conditions. All state sits in form fields,
' so every button handler reruns the whole chain before its own step: set_ddata or set_sdata, then
' set_pdreg or set_psreg, then set_aptable, then set_condition, set_snbest or set_conf. Each
' helper returns 0 on success or 1 after putting text in g_message. Results go to the shared
' result windows through the g_resgrid, g_resgraph and g_restext globals. cmdRect separately
' prints a standard orthogonal table.
Option Compare Text

Public Class frmPDesign
    ''' <summary>
    ''' Level code of each factor in each experiment row, copied from the first ncontrol data
    ''' columns. Codes are 1-based, and set_aptable uses code minus 1 as an index.
    ''' </summary>
    Dim recttable(,) As Integer
    Dim npdata As Integer
    ''' <summary>
    ''' Responses, one row per experiment. Column jj*nerror+kk holds signal jj under error kk, so
    ''' with 3 signals and 2 errors, columns 0 and 1 belong to signal 1 and columns 4 and 5 belong
    ''' to signal 3.
    ''' </summary>
    Dim pdata(,) As Double
    ''' <summary>
    ''' Signal value of each response column, parsed from the column names. Only the dynamic path
    ''' fills it.
    ''' </summary>
    Dim qdata() As Double
    Dim ncontrol As Integer
    Dim nsignal As Integer
    Dim nerror As Integer
    Dim nexp As Integer
    ''' <summary>
    ''' Counts of two-level and three-level columns asked for in txtC2 and txtC3; mexp is the row
    ''' count of the table chosen for them.
    ''' </summary>
    Dim mcontrol2 As Integer
    Dim mcontrol3 As Integer
    Dim mexp As Integer
    ''' <summary>
    ''' Orthogonal table generated by make_rtable for display; recttable, by contrast, comes from
    ''' the loaded data.
    ''' </summary>
    Dim rtable(,) As Integer
    ''' <summary>
    ''' SN ratio and sensitivity of each experiment row, in decibels, except that the zero-point aim
    ''' stores the plain mean in svalue.
    ''' </summary>
    Dim snratio() As Double
    Dim msnratio As Double
    ''' <summary>
    ''' Level means, indexed by factor and zero-based level; cells beyond a factor's own level count
    ''' are left at 0.
    ''' </summary>
    Dim snpratio(,) As Double
    Dim svalue() As Double
    Dim msvalue As Double
    Dim spvalue(,) As Double
    ''' <summary>
    ''' Level count of each factor, taken as the largest code in its column.
    ''' </summary>
    Dim ncon() As Integer
    Dim maxcon As Integer
    ''' <summary>
    ''' Zero-based level index per factor: cond is the comparison condition, msncond the highest-SN
    ''' choice from set_snbest, and esncond the entered optimum.
    ''' </summary>
    Dim cond() As Integer
    Dim msncond() As Integer
    ''' <summary>
    ''' Additive predictions for the optimum and comparison conditions, filled by set_condition.
    ''' </summary>
    Dim maxsnratio As Double
    Dim compsnratio As Double
    Dim esncond() As Integer
    Dim maxsvalue As Double
    Dim compsvalue As Double
    ''' <summary>
    ''' Confirmation runs found below the experiment rows, plus their SN ratios and sensitivities;
    ''' after set_conf succeeds, index 0 is the optimum run and index 1 the comparison run.
    ''' </summary>
    Dim ncdata As Integer
    Dim cdata(,) As Double
    Dim csnratio() As Double
    Dim csvalue() As Double
#Region "フォームロード"
    Sub New()
        InitializeComponent()
        ' Setting MdiParent before Show makes the form open inside the analysis MDI window.
        MdiParent = Main.g_frmMDIAnalysis
        Show()
    End Sub
    Private Sub frmPDesign_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The global is cleared on dispose so it does not keep referring to a disposed form.
        Main.g_frmPDesign = Nothing
    End Sub
#End Region
#Region "メインメニュー"
    Private Sub PDesign_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '位置を右上に設定
        Me.Top = 0
        ' Places the form so its right edge sits 25 units inside the parent's width.
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub
    Private Sub cmdSet_Click(sender As System.Object, e As System.EventArgs) Handles cmdSet.Click
        Main.g_frmSt_Set = New frmSt_Set
    End Sub
#End Region

#Region "プライベート関数"
    ''' <summary>
    ''' Picks a table by the ranges of mcontrol2 and mcontrol3, and the first matching branch wins.
    ''' For example, 1 two-level column with up to 7 three-level columns gets L18, while 1 with 8 to
    ''' 12 three-level columns falls through to L36. Each rs string is one table row with one
    ''' character per column. Returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function make_rtable() As Integer
        On Error GoTo Label1
        Dim ii, jj As Integer
        Dim rs(0) As String
        Dim nst As Integer

        mcontrol2 = Val(txtC2.Text)
        mcontrol3 = Val(txtC3.Text)
        ' Two-level-only requests get the smallest table with enough columns; for example, 5
        ' columns fall in the 4 to 7 range and get the 8-row table.
        If mcontrol3 = 0 And mcontrol2 >= 1 And mcontrol2 <= 3 Then
            mexp = 4
            ReDim rs(mexp - 1)
            rs(0) = "111"
            rs(1) = "122"
            rs(2) = "212"
            rs(3) = "221"
        ElseIf mcontrol3 = 0 And mcontrol2 >= 4 And mcontrol2 <= 7 Then
            mexp = 8
            ReDim rs(mexp - 1)
            rs(0) = "1111111"
            rs(1) = "1112222"
            rs(2) = "1221122"
            rs(3) = "1222211"
            rs(4) = "2121212"
            rs(5) = "2122121"
            rs(6) = "2211221"
            rs(7) = "2212112"
        ElseIf mcontrol3 = 0 And mcontrol2 >= 8 And mcontrol2 <= 11 Then
            mexp = 12
            ReDim rs(mexp - 1)
            rs(0) = "11111111111"
            rs(1) = "11111222222"
            rs(2) = "11222111222"
            rs(3) = "12122122112"
            rs(4) = "12212212121"
            rs(5) = "12221221211"
            rs(6) = "21221122121"
            rs(7) = "21212221112"
            rs(8) = "21122212211"
            rs(9) = "22211112212"
            rs(10) = "22121211122"
            rs(11) = "22112121221"
        ElseIf mcontrol3 = 0 And mcontrol2 >= 12 And mcontrol2 <= 15 Then
            mexp = 16
            ReDim rs(mexp - 1)
            rs(0) = "111111111111111"
            rs(1) = "111111122222222"
            rs(2) = "111222211112222"
            rs(3) = "111222222221111"
            rs(4) = "122112211221122"
            rs(5) = "122112222112211"
            rs(6) = "122221111222211"
            rs(7) = "122221122111122"
            rs(8) = "212121212121212"
            rs(9) = "212121221212121"
            rs(10) = "212212112122121"
            rs(11) = "212212121211212"
            rs(12) = "221122112211221"
            rs(13) = "221122121122112"
            rs(14) = "221211212212112"
            rs(15) = "221211221121221"
        ElseIf mcontrol3 = 0 And mcontrol2 >= 16 And mcontrol2 <= 31 Then
            mexp = 32
            ReDim rs(mexp - 1)
            rs(0) = "1111111111111111111111111111111"
            rs(1) = "1111111111111112222222222222222"
            rs(2) = "1111111222222221111111122222222"
            rs(3) = "1111111222222222222222211111111"
            rs(4) = "1112222111122221111222211112222"
            rs(5) = "1112222111122222222111122221111"
            rs(6) = "1112222222211111111222222221111"
            rs(7) = "1112222222211112222111111112222"
            rs(8) = "1221122112211221122112211221122"
            rs(9) = "1221122112211222211221122112211"
            rs(10) = "1221122221122111122112222112211"
            rs(11) = "1221122221122112211221111221122"
            rs(12) = "1222211112222111122221111222211"
            rs(13) = "1222211112222112211112222111122"
            rs(14) = "1222211221111221122221122111122"
            rs(15) = "1222211221111222211112211222211"
            rs(16) = "2121212121212121212121212121212"
            rs(17) = "2121212121212122121212121212121"
            rs(18) = "2121212212121211212121221212121"
            rs(19) = "2121212212121212121212112121212"
            rs(20) = "2122121121221211212212112122121"
            rs(21) = "2122121121221212121121221211212"
            rs(22) = "2122121212112121212212121211212"
            rs(23) = "2122121212112122121121212122121"
            rs(24) = "2211221122112211221122112211221"
            rs(25) = "2211221122112212112211221122112"
            rs(26) = "2211221211221121221122121122112"
            rs(27) = "2211221211221122112211212211221"
            rs(28) = "2212112122121121221211212212112"
            rs(29) = "2212112122121122112122121121221"
            rs(30) = "2212112211212211221211221121221"
            rs(31) = "2212112211212212112122112212112"
        ElseIf mcontrol2 = 0 And mcontrol3 >= 1 And mcontrol3 <= 4 Then
            mexp = 9
            ReDim rs(mexp - 1)
            rs(0) = "1111"
            rs(1) = "1222"
            rs(2) = "1333"
            rs(3) = "2123"
            rs(4) = "2231"
            rs(5) = "2312"
            rs(6) = "3132"
            rs(7) = "3213"
            rs(8) = "3321"
            nst = 0
        ElseIf mcontrol2 = 0 And mcontrol3 >= 5 And mcontrol3 <= 13 Then
            mexp = 27
            ReDim rs(mexp - 1)
            rs(0) = "1111111111111"
            rs(1) = "1111222222222"
            rs(2) = "1111333333333"
            rs(3) = "1222111222333"
            rs(4) = "1222222333111"
            rs(5) = "1222333111222"
            rs(6) = "1333111333222"
            rs(7) = "1333222111333"
            rs(8) = "1333333222111"
            rs(9) = "2123123123123"
            rs(10) = "2123231231231"
            rs(11) = "2123312312312"
            rs(12) = "2231123231312"
            rs(13) = "2231231312123"
            rs(14) = "2231312123231"
            rs(15) = "2312123312231"
            rs(16) = "2312231123312"
            rs(17) = "2312312231123"
            rs(18) = "3132132132132"
            rs(19) = "3132213213213"
            rs(20) = "3132321321321"
            rs(21) = "3213132213321"
            rs(22) = "3213213321132"
            rs(23) = "3213321132213"
            rs(24) = "3321132321213"
            rs(25) = "3321213132321"
            rs(26) = "3321321213132"
            nst = 0
        ElseIf mcontrol2 = 1 And mcontrol3 >= 1 And mcontrol3 <= 7 Then
            mexp = 18
            ReDim rs(mexp - 1)
            rs(0) = "11111111"
            rs(1) = "11222222"
            rs(2) = "11333333"
            rs(3) = "12112233"
            rs(4) = "12223311"
            rs(5) = "12331122"
            rs(6) = "13121323"
            rs(7) = "13232131"
            rs(8) = "13313212"
            rs(9) = "21133221"
            rs(10) = "21211332"
            rs(11) = "21322113"
            rs(12) = "22123132"
            rs(13) = "22231213"
            rs(14) = "22312321"
            rs(15) = "23132312"
            rs(16) = "23213123"
            rs(17) = "23321231"
            nst = 1
        ElseIf mcontrol2 >= 1 And mcontrol2 <= 11 And mcontrol3 >= 1 And mcontrol3 <= 12 Then
            mexp = 36
            ReDim rs(mexp - 1)
            rs(0) = "11111111111111111111111"
            rs(1) = "11111111111222222222222"
            rs(2) = "11111111111333333333333"
            rs(3) = "11111222222111122223333"
            rs(4) = "11111222222222233331111"
            rs(5) = "11111222222333311112222"
            rs(6) = "11222111222112312331223"
            rs(7) = "11222111222223123112331"
            rs(8) = "11222111222331231223112"
            rs(9) = "12122122112113213232132"
            rs(10) = "12122122112221321313213"
            rs(11) = "12122122112332132121321"
            rs(12) = "12212212121123132133212"
            rs(13) = "12212212121231213211323"
            rs(14) = "12212212121312321322131"
            rs(15) = "12221221211123211323321"
            rs(16) = "12221221211231322131132"
            rs(17) = "12221221211312133212213"
            rs(18) = "21221122121121333122123"
            rs(19) = "21221122121232111233231"
            rs(20) = "21221122121313222311312"
            rs(21) = "21212221112122331211332"
            rs(22) = "21212221112233112322113"
            rs(23) = "21212221112311223133221"
            rs(24) = "21122212211132123313122"
            rs(25) = "21122212211213231121233"
            rs(26) = "21122212211321312232311"
            rs(27) = "22211112212132221132313"
            rs(28) = "22211112212213332213121"
            rs(29) = "22211112212321113321232"
            rs(30) = "22121211122133323221211"
            rs(31) = "22121211122211131332322"
            rs(32) = "22121211122322212113133"
            rs(33) = "22112121221131232312231"
            rs(34) = "22112121221212313123312"
            rs(35) = "22112121221323121231123"
            nst = 11
        End If

        ' Output columns hold the requested two-level columns first, followed by the three-level
        ' columns.
        ReDim rtable(mexp - 1, mcontrol2 + mcontrol3 - 1)
        For ii = 0 To mexp - 1
            For jj = 0 To mcontrol2 - 1
                rtable(ii, jj) = Val(Mid(rs(ii), jj + 1, 1))
            Next

            For jj = 0 To mcontrol3 - 1
                ' Example: with the L18 row "12112233", mcontrol2 = 1 and mcontrol3 = 3, column 0
                ' gets 1 and columns 1 to 3 get characters 2 to 4, giving 2, 1, 1.
                rtable(ii, mcontrol2 + jj) = Val(Mid(rs(ii), nst + jj + 1, 1))
            Next

        Next ii
        Return 0

Label1:
        g_message = "直交表の作成に問題があります。(make_rtable)"
        Return 1
    End Function
    ''' <summary>
    ''' Loads data for a dynamic characteristic. stat_makedata(4) must not return 1. The columns
    ''' must be the ncontrol level columns followed by nsignal×nerror responses in signal-major
    ''' order. Any runtime error, such as a non-numeric cell, goes to Label1 and returns 1.
    ''' </summary>
    Private Function set_ddata() As Integer
        On Error GoTo Label1
        Dim ii, jj As Integer
        Dim grt As Integer
        grt = 4
        grt = stat_makedata(grt)
        If grt = 1 Then Return 1

        '制御因子数、信号水準数、誤差水準数、実験回数を設定する。
        '紙を採用

        If chkNoRect.Checked = False Then
            ' Val of an empty box gives 0, so a blank count usually ends in the column-count check
            ' below.
            ncontrol = Val(txtC2.Text) + Val(txtC3.Text)
            nsignal = Val(txtSignal.Text)
            nerror = Val(txtError.Text)
            npdata = nsignal * nerror
            nexp = gs_recnumber(0)
            ' Example: 2 two-level factors plus 2 three-level factors, 3 signals and 2 errors
            ' require exactly 4 + 6 = 10 columns.
            If ncontrol + nsignal * nerror <> gs_varnumber Then
                g_message = "列数が 制御因子数＋信号水準数×誤差水準数 になっていません。(set_ddata)"
                Return 1
            End If

            ReDim recttable(nexp - 1, ncontrol - 1)
            ReDim pdata(nexp - 1, npdata - 1)
            ReDim qdata(npdata - 1)
            'pdataに係数として代入。信号の値（項目名）はqdataに入る。
            For ii = 0 To nexp - 1
                For jj = 0 To ncontrol - 1
                    recttable(ii, jj) = CInt(gs_data(ii, jj))
                Next
            Next

            For ii = 0 To nexp - 1
                For jj = 0 To npdata - 1
                    pdata(ii, jj) = CDbl(gs_data(ii, ncontrol + jj))
                Next
            Next
            For jj = 0 To npdata - 1
                ' Signal values come from the response column names, so each of those names must
                ' convert with CDbl, or the error branch is taken.
                qdata(jj) = CDbl(gs_varname(ncontrol + jj))
            Next
        Else
            ' Without an orthogonal table, ncontrol is 0 and the responses start at column 0. The
            ' recttable loops then run zero times, and no level table is built.
            ncontrol = 0
            nsignal = Val(txtSignal.Text)
            nerror = Val(txtError.Text)
            npdata = nsignal * nerror
            nexp = gs_recnumber(0)
            If ncontrol + nsignal * nerror <> gs_varnumber Then
                g_message = "列数が 制御因子数＋信号水準数×誤差水準数 になっていません。(set_ddata)"
                Return 1
            End If
            ReDim pdata(nexp - 1, npdata - 1)
            ReDim qdata(npdata - 1)
            'pdataに係数として代入。信号の値（項目名）はqdataに入る。
            For ii = 0 To nexp - 1
                For jj = 0 To ncontrol - 1
                    recttable(ii, jj) = CInt(gs_data(ii, jj))
                Next
            Next

            For ii = 0 To nexp - 1
                For jj = 0 To npdata - 1
                    pdata(ii, jj) = CDbl(gs_data(ii, ncontrol + jj))
                Next
            Next
            For jj = 0 To npdata - 1
                qdata(jj) = CDbl(gs_varname(ncontrol + jj))
            Next
        End If
        Return 0
Label1:
        g_message = "データ設定に問題があります。(set_ddata)"
        Return 1
    End Function
    ''' <summary>
    ''' Static counterpart of set_ddata: each row has nerror responses and one notional signal.
    ''' qdata is not filled, and the column check is ncontrol + nerror.
    ''' </summary>
    Private Function set_sdata() As Integer
        On Error GoTo Label1
        Dim ii, jj As Integer
        Dim grt As Integer
        grt = 4
        grt = stat_makedata(grt)
        If grt = 1 Then Return 1

        '制御因子数、信号水準数、誤差水準数、実験回数を設定する。
        '紙を採用
        If chkNoRect.Checked = False Then
            ncontrol = Val(txtC2.Text) + Val(txtC3.Text)
            nsignal = 1
            nerror = Val(txtError.Text)
            npdata = nerror
            nexp = gs_recnumber(0)
            If ncontrol + nerror <> gs_varnumber Then
                g_message = "列数が 制御因子数＋誤差水準数 になっていません。(set_sdata)"
                Return 1
            End If
            ReDim recttable(nexp - 1, ncontrol - 1)
            ReDim pdata(nexp - 1, npdata - 1)
            For ii = 0 To nexp - 1
                For jj = 0 To ncontrol - 1
                    recttable(ii, jj) = CInt(gs_data(ii, jj))
                Next
            Next

            For ii = 0 To nexp - 1
                For jj = 0 To npdata - 1
                    pdata(ii, jj) = CDbl(gs_data(ii, ncontrol + jj))
                Next
            Next
        Else
            ncontrol = 0
            nsignal = 1
            nerror = Val(txtError.Text)
            npdata = nerror
            nexp = gs_recnumber(0)
            If ncontrol + nerror <> gs_varnumber Then
                g_message = "列数が 制御因子数＋誤差水準数 になっていません。(set_sdata)"
                Return 1
            End If
            ReDim pdata(nexp - 1, npdata - 1)
            For ii = 0 To nexp - 1
                For jj = 0 To ncontrol - 1
                    recttable(ii, jj) = CInt(gs_data(ii, jj))
                Next
            Next

            For ii = 0 To nexp - 1
                For jj = 0 To npdata - 1
                    pdata(ii, jj) = CDbl(gs_data(ii, ncontrol + jj))
                Next
            Next
        End If
        Return 0

Label1:
        g_message = "データ設定に問題があります。(set_sdata)"
        Return 1
    End Function
    ''' <summary>
    ''' Computes the dynamic SN ratio and sensitivity of each experiment row from pdata and qdata,
    ''' using the decomposition of the total sum of squares into beta, beta×error and residual
    ''' parts. Results go to snratio and svalue for set_aptable.
    ''' </summary>
    Private Function set_pdreg() As Integer
        On Error GoTo Label1
        Dim ii, jj, kk, ll As Integer
        Dim sp, stt, ste As Double
        Dim sb() As Double
        Dim st, sa, se, seb As Double
        Dim seA() As Double
        ReDim seA(nexp - 1)
        ReDim sb(nerror - 1)
        ReDim snratio(nexp - 1)
        ReDim svalue(nexp - 1)

        For ii = 0 To nexp - 1
            '平方和を計算する。
            sp = 0
            For jj = 0 To nsignal - 1
                ' sp sums the squared signal values, taking each signal's value from the first
                ' column of its error block.
                sp = sp + qdata(jj * nerror) ^ 2
            Next jj

            For kk = 0 To nerror - 1
                sb(kk) = 0
                For jj = 0 To nsignal - 1
                    ' sb(kk) is the linear form for error kk: the signal-weighted sum of that
                    ' error's responses.
                    sb(kk) = sb(kk) + qdata(jj * nerror + kk) * pdata(ii, jj * nerror + kk)
                Next
            Next

            stt = 0
            For jj = 0 To npdata - 1
                stt = stt + pdata(ii, jj) ^ 2
            Next

            st = 0
            For kk = 0 To nerror - 1
                st = st + sb(kk)
            Next
            ' st is the beta sum of squares: (sum of linear forms)^2 / (nerror × sp).
            st = st ^ 2 / nerror / sp

            sa = 0
            sa = 0
            For kk = 0 To nerror - 1
                sa = sa + sb(kk) ^ 2
            Next
            ' sa is the part of the linear forms' spread between error levels: sum of squared
            ' linear forms / sp − st.
            sa = sa / sp - st

            se = stt - st - sa

            ' seb divides the residual sum of squares by nsignal×nerror − nerror degrees of
            ' freedom. With nsignal = 1 that divisor is 0.
            seb = se / (nsignal * nerror - nerror)

            ste = stt - st
            ' seA is the noise variance: everything but beta, over nsignal×nerror − 1 degrees of
            ' freedom.
            seA(ii) = ste / (nsignal * nerror - 1)

            ' Example: signals 1 and 2 with responses 1, 1.2 (signal 1) and 2, 2.2 (signal 2) give
            ' sp = 5, stt = 11.28, st = 11.236, sa = 0.036, seb = 0.004, seA ≈ 0.01467. That makes
            ' SN = 10·log10(1.1232 / 0.01467) ≈ 18.84 and sensitivity ≈ 0.504. Double division by
            ' zero and Log10 of a non-positive value yield infinity or NaN rather than raising, so
            ' they do not reach Label1.
            snratio(ii) = 10 * System.Math.Log10((st - seb) / nerror / sp / seA(ii))
            svalue(ii) = 10 * System.Math.Log10((st - seb) / nerror / sp)
        Next ii

        Return 0

Label1:
        ii = 1
        g_message = "回帰式の計算に問題があります。(set_pdreg)"
        Return ii
    End Function
    ''' <summary>
    ''' Computes the static SN ratio and sensitivity of each row in pdata; the aim radio button
    ''' chosen in grpAim selects the formula. If no aim button is checked, both arrays stay at the
    ''' zeros left by ReDim.
    ''' </summary>
    Private Function set_psreg() As Integer
        On Error GoTo Label1
        ReDim snratio(nexp - 1)
        ReDim svalue(nexp - 1)
        Dim jj, ii As Integer
        Dim q1, q2, sm, sa, sb, se, sV As Double
        Dim ef As Double
        For ii = 0 To nexp - 1
            q1 = 0
            q2 = 0
            For jj = 0 To npdata - 1
                q1 = q1 + pdata(ii, jj) ^ 2
                q2 = q2 + pdata(ii, jj)
            Next
            ' q1 is the sum of squares and q2 the sum of a row. Dividing by nerror assumes npdata
            ' equals nerror, which holds for the static loaders.
            sm = q2 / nerror
            q2 = q2 ^ 2 / nerror
            sa = q1 - q2
            sV = sa / (nerror - 1)
            If rdbConst.Checked = True Then
                ' Nominal-is-best aim. Example: responses 8, 10, 12 give Sm = 300 and Ve = 4. SN
                ' is 10·log10((300 − 4) / 3 / 4) ≈ 13.92 and sensitivity is 10·log10(98.667) ≈
                ' 19.94.
                snratio(ii) = 10 * System.Math.Log10((q2 - sV) / nerror / sV)
                svalue(ii) = 10 * System.Math.Log10((q2 - sV) / nerror)
            ElseIf rdbZero.Checked = True Then
                ' Zero-point aim: SN is −10·log10 of the variance and sensitivity is the plain
                ' mean, not a decibel value.
                snratio(ii) = 10 * System.Math.Log10(1 / sV)
                svalue(ii) = sm
            ElseIf rdbMin.Checked = True Then
                ' Smaller-is-better aim: SN is −10·log10 of the mean square. Sensitivity is fixed
                ' at 10·log10(1) = 0.
                sb = q1 / nerror
                snratio(ii) = 10 * System.Math.Log10(1 / sb)
                svalue(ii) = 10 * System.Math.Log10(1)
            ElseIf rdbMax.Checked = True Then
                ' Larger-is-better aim uses the mean of 1/y². A zero response makes ef infinite
                ' and SN negative infinity instead of raising.
                ef = 0
                For jj = 0 To npdata - 1
                    ef = ef + 1 / pdata(ii, jj) ^ 2
                Next
                ef = ef / nerror
                snratio(ii) = 10 * System.Math.Log10(1 / ef)
                svalue(ii) = 10 * System.Math.Log10(1)
            End If
        Next
        Return 0
Label1:
        ii = 1
        g_message = "回帰式の計算に問題があります。(set_psreg)"
        Return ii
    End Function
    ''' <summary>
    ''' Reads the confirmation runs stored below the experiment rows on the current grid page. It
    ''' requires exactly two complete rows and computes their SN ratio and sensitivity into csnratio
    ''' and csvalue, using the same formulas as the experiment rows.
    ''' </summary>
    Private Function set_conf() As Integer
        On Error GoTo Label1
        Dim ii, jj, kk, ll As Integer
        Dim sp, stt, ste As Double
        Dim sb() As Double
        Dim st, sa, se, seb As Double
        Dim seA() As Double
        Dim icnt, kflag As Integer

        ReDim seA(ncdata - 1)
        ReDim sb(nerror - 1)
        ReDim csnratio(ncdata - 1)
        ReDim csvalue(ncdata - 1)
        ' The confirmation row count is the page's row count minus the experiment count.
        ncdata = g_rownumber(g_currentpage) - gs_recnumber(0)
        ReDim cdata(ncdata - 1, npdata - 1)
        icnt = 0
        For ii = 0 To ncdata - 1
            ' A row with any blank response cell is skipped. Complete rows are packed into cdata
            ' from index 0 through icnt.
            kflag = 0
            For jj = 0 To npdata - 1
                If CStr(g_grid(g_currentpage, nexp + ii + 1, ncontrol + jj + 1)) = "" Then
                    kflag = 1
                    Exit For
                End If
            Next
            If kflag = 0 Then
                For jj = 0 To nsignal * nerror - 1
                    cdata(icnt, jj) = g_grid(g_currentpage, nexp + ii + 1, ncontrol + jj + 1)
                Next
                icnt = icnt + 1
            End If
        Next ii

        ncdata = icnt
        ' The first complete row is taken as the optimum run and the second as the comparison run,
        ' which is how cmdConfirm reads csnratio and csvalue.
        If ncdata <> 2 Then
            g_message = "実験結果は最適条件と比較条件の2つです。(set_conf)"
            Return 1
        End If
        ReDim seA(ncdata - 1)
        ReDim csnratio(ncdata - 1)
        ReDim csvalue(ncdata - 1)

        ' A static characteristic evaluates the confirmation rows with the set_psreg formulas.
        If rdbStatic.Checked = True Then
            ' Saves the experiment arrays and nexp, then runs set_psreg on the confirmation data
            ' and restores them. Because ReDim in set_psreg allocates new arrays, the saved
            ' references still hold the experiment results afterwards.
            Dim wpdata(,) As Double = pdata
            Dim wsnratio() As Double = snratio
            Dim wsvalue() As Double = svalue
            Dim wnexp As Integer = nexp
            pdata = cdata
            nexp = ncdata
            kflag = set_psreg()
            csnratio = snratio
            csvalue = svalue
            pdata = wpdata
            snratio = wsnratio
            svalue = wsvalue
            nexp = wnexp
            Return kflag
        End If

        ' Dynamic branch: the formulas of set_pdreg run on cdata with the experiments' qdata, so
        ' confirmation columns must use the same signal and error order as the experiment columns.
        For ii = 0 To ncdata - 1
            '平方和を計算する。
            sp = 0
            For jj = 0 To nsignal - 1
                sp = sp + qdata(jj * nerror) ^ 2
            Next jj

            For kk = 0 To nerror - 1
                sb(kk) = 0
                For jj = 0 To nsignal - 1
                    sb(kk) = sb(kk) + qdata(jj * nerror + kk) * cdata(ii, jj * nerror + kk)
                Next
            Next

            stt = 0
            For jj = 0 To npdata - 1
                stt = stt + cdata(ii, jj) ^ 2
            Next

            st = 0
            For kk = 0 To nerror - 1
                st = st + sb(kk)
            Next
            st = st ^ 2 / nerror / sp

            sa = 0
            sa = 0
            For kk = 0 To nerror - 1
                sa = sa + sb(kk) ^ 2
            Next
            sa = sa / sp - st

            se = stt - st - sa

            seb = se / (nsignal * nerror - nerror)

            ste = stt - st
            seA(ii) = ste / (nsignal * nerror - 1)

            csnratio(ii) = 10 * System.Math.Log10((st - seb) / nerror / sp / seA(ii))
            csvalue(ii) = 10 * System.Math.Log10((st - seb) / nerror / sp)
        Next ii
        Return 0
Label1:
        ii = 1
        g_message = "確認データの計算に問題があります。(set_conf)"
        Return ii
    End Function
    ''' <summary>
    ''' Builds the response tables: it finds each factor's level count, checks that every level
    ''' appears equally often, averages snratio and svalue per level, and sets the grand means
    ''' msnratio and msvalue used by set_condition.
    ''' </summary>
    Private Function set_aptable() As Integer
        On Error GoTo Label1
        Dim ii, jj, kk, ll As Integer
        Dim kokosum() As Integer
        Dim boonsan As Integer
        ReDim ncon(ncontrol - 1)
        For ii = 0 To ncontrol - 1
            ncon(ii) = 0
            For jj = 0 To nexp - 1
                If ncon(ii) < recttable(jj, ii) Then ncon(ii) = recttable(jj, ii)
            Next
        Next
        For ii = 0 To ncontrol - 1
            ReDim kokosum(ncon(ii) - 1)
            For jj = 0 To ncon(ii) - 1
                kokosum(jj) = 0
            Next
            For jj = 0 To nexp - 1
                ' A level code of 0 or below gives a negative index, which raises and returns 1
                ' through Label1.
                kokosum(recttable(jj, ii) - 1) = kokosum(recttable(jj, ii) - 1) + 1
            Next
            ' Assigning the quotient to an Integer rounds it. Every level must then occur exactly
            ' that many times; for example, each of 3 levels must appear 3 times in 9 rows. A
            ' skipped code leaves a count of 0 and fails.
            boonsan = nexp / ncon(ii)
            '実験回数は（制御因子の水準数）の整数倍の数になる。
            For jj = 0 To ncon(ii) - 1
                If kokosum(jj) <> boonsan Then
                    g_message = "制御因子の水準数に問題があります。(set_aptable)"
                    Return 1
                End If
            Next
        Next
        '制御因子の水準数が不ぞろいな場合、残りの空間を0とする。

        maxcon = 0
        For ii = 0 To ncontrol - 1
            If maxcon < ncon(ii) Then maxcon = ncon(ii)
        Next
        ReDim snpratio(ncontrol - 1, maxcon - 1)
        ReDim spvalue(ncontrol - 1, maxcon - 1)
        For ii = 0 To ncontrol - 1
            boonsan = nexp / ncon(ii)
            For jj = 0 To ncon(ii) - 1
                snpratio(ii, jj) = 0
                spvalue(ii, jj) = 0
                For kk = 0 To nexp - 1
                    If recttable(kk, ii) = jj + 1 Then
                        snpratio(ii, jj) = snpratio(ii, jj) + snratio(kk)
                        spvalue(ii, jj) = spvalue(ii, jj) + svalue(kk)
                    End If
                Next
                ' Example: levels 1, 1, 2, 2 with SN 10, 12, 14, 16 give level means 11 and 15.
                snpratio(ii, jj) = snpratio(ii, jj) / boonsan
                spvalue(ii, jj) = spvalue(ii, jj) / boonsan
            Next
        Next
        msnratio = 0
        msvalue = 0
        For ii = 0 To nexp - 1
            msnratio = msnratio + snratio(ii)
            msvalue = msvalue + svalue(ii)
        Next
        msnratio = msnratio / nexp
        msvalue = msvalue / nexp
        Return 0
Label1:
        g_message = "補助表の作成に問題があります。(set_aptable)"
        Return 1
    End Function
    ''' <summary>
    ''' Parses the entered optimum and comparison conditions and predicts their SN ratio and
    ''' sensitivity additively from the level means. It requires set_aptable to have run first.
    ''' </summary>
    Private Function set_condition() As Integer
        On Error GoTo Label1
        ReDim cond(ncontrol - 1)
        ReDim esncond(ncontrol - 1)
        ' The optimum text is required; cmdSNBest fills it, and the user may also edit it.
        If txtBestCond.Text = "" Then
            g_message = "設定ボタンで最適条件を設定して下さい。手動で変更も可能です。"
            Return 1
        End If
        Dim ii As Integer
        Dim mystr As String

        mystr = txtCond.Text
        mystr = DelSpace(mystr)
        ' An empty comparison is replaced by ncontrol ones and written back to the box so the user
        ' can correct it.
        If mystr = "" Then
            MsgBox("比較条件が空欄です。仮にすべて1に設定しますので、後で訂正して下さい。", MsgBoxStyle.Exclamation)
            mystr = ""
            For ii = 0 To ncontrol - 1
                mystr = mystr & "1"
            Next
            txtCond.Text = mystr
        End If

        mystr = txtBestCond.Text
        mystr = DelSpace(mystr)
        ' One character per factor, stored as its level minus 1, so only levels 1 to 9 can be
        ' written. Example: "212" gives indexes 1, 0, 1.
        For ii = 0 To ncontrol - 1
            esncond(ii) = Val(SLeft(mystr, 1)) - 1
            mystr = SRight(mystr, Len(mystr) - 1)
        Next
        mystr = txtCond.Text
        mystr = DelSpace(mystr)
        For ii = 0 To ncontrol - 1
            cond(ii) = Val(SLeft(mystr, 1)) - 1
            mystr = SRight(mystr, Len(mystr) - 1)
        Next

        maxsnratio = 0
        compsnratio = 0
        For ii = 0 To ncontrol - 1
            ' Example: with 3 factors, chosen level means 15, 14 and 16 and a grand mean of 13,
            ' the estimate is 45 − 2 × 13 = 19. A level index outside the array raises and ends in
            ' Label1.
            maxsnratio = maxsnratio + snpratio(ii, esncond(ii))
            compsnratio = compsnratio + snpratio(ii, cond(ii))
        Next
        maxsnratio = maxsnratio - (ncontrol - 1) * msnratio
        compsnratio = compsnratio - (ncontrol - 1) * msnratio

        maxsvalue = 0
        compsvalue = 0
        For ii = 0 To ncontrol - 1
            maxsvalue = maxsvalue + spvalue(ii, esncond(ii))
            compsvalue = compsvalue + spvalue(ii, cond(ii))
        Next
        maxsvalue = maxsvalue - (ncontrol - 1) * msvalue
        compsvalue = compsvalue - (ncontrol - 1) * msvalue
        Return 0
Label1:
        g_message = "比較条件の設定に問題があります。(set_condition)"
        Return 1
    End Function
    ''' <summary>
    ''' For each factor, picks the level with the highest mean SN ratio. The strict comparison keeps
    ''' the earliest level on ties. The choice is stored in msncond and shown in txtBestCond as one
    ''' digit per factor, e.g. level means 11 and 15 give "2".
    ''' </summary>
    Private Function set_snbest() As Integer
        On Error GoTo Label1
        Dim ii As Integer, jj As Integer
        Dim SNstr As String
        Dim sncond As Integer
        Dim maxsn As Double
        ReDim msncond(ncontrol - 1)
        For ii = 0 To ncontrol - 1
            sncond = 0
            maxsn = snpratio(ii, 0)
            For jj = 0 To ncon(ii) - 1
                If maxsn < snpratio(ii, jj) Then
                    sncond = jj
                    maxsn = snpratio(ii, jj)
                End If
            Next
            msncond(ii) = sncond
        Next
        SNstr = ""
        For ii = 0 To ncontrol - 1
            SNstr = SNstr & Format(msncond(ii) + 1, "")
        Next
        txtBestCond.Text = SNstr
        Return 0
Label1:
        g_message = "最適条件の設定に問題があります。(set_snbest)"
        Return 1
    End Function
#End Region

#Region "クリックイベント"
    ''' <summary>
    ''' Computes per-row SN ratios and sensitivities and shows them with the level codes. The
    ''' default message covers runtime errors here. When a helper returns 1, the handler exits
    ''' without a box, and the helper's text stays in g_message.
    ''' </summary>
    Private Sub cmdPDesign_Click(sender As System.Object, e As System.EventArgs) Handles cmdPDesign.Click
        Dim ii, jj, kk As Integer
        On Error GoTo Label1
        g_message = "処理できません。"
        If rdbDynamic.Checked = True Then
            kk = set_ddata()
            If kk = 1 Then Exit Sub
            kk = set_pdreg()
            If kk = 1 Then Exit Sub
        ElseIf rdbStatic.Checked = True Then
            kk = set_sdata()
            If kk = 1 Then Exit Sub
            kk = set_psreg()
            If kk = 1 Then Exit Sub
        End If

        ' The level balance check runs only when an orthogonal table is used, because without one
        ' ncontrol is 0 and there are no levels.
        If chkNoRect.Checked = False Then
            kk = set_aptable()
            If kk = 1 Then Exit Sub
        End If

        g_resgridrow = nexp
        g_resgridcol = ncontrol + 2
        ' Row 0 and column 0 hold headers and row names, so the upper bounds equal the data
        ' counts: ncontrol level columns, then SN and sensitivity.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For ii = 0 To ncontrol - 1
            g_resgriddata(0, ii + 1) = gs_varname(ii)
        Next
        'データの大きさだけ、行列を増やす。
        g_resgriddata(0, ncontrol + 1) = "SN比"
        g_resgriddata(0, ncontrol + 2) = "感度"
        For ii = 0 To nexp - 1
            For jj = 0 To ncontrol - 1
                g_resgriddata(ii + 1, jj + 1) = recttable(ii, jj)
            Next
            g_resgriddata(ii + 1, 0) = gs_recname1(ii)
            g_resgriddata(ii + 1, ncontrol + 1) = snratio(ii)
            g_resgriddata(ii + 1, ncontrol + 2) = svalue(ii)
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "SN比・感度"
        ' Only one result grid is kept; an earlier one is disposed before the new one is created.
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, ncontrol + 1, g_resgridrow, ncontrol + 2, "0.000")
        Exit Sub
Label1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Writes an explanation of terms, the data layout and the available tables through resprint.
    ''' It then opens a 520×300 text window centred in the MDI window.
    ''' </summary>
    Private Sub cmdExplain_Click(sender As System.Object, e As System.EventArgs) Handles cmdExplain.Click
        Dim res As String
        res = "パラメータ設定用語説明"
        resprint(res)
        res = "　参考：入門パラメータ設定，井上清和他著，日科技連出版社，2008"
        resprint(res)
        res = ""
        resprint(res)
        res = "制御因子：技術者が自由に水準を選ぶことのできる因子"
        resprint(res)
        res = "信号因子：顧客の使用条件で出力に影響があってほしいもの"
        resprint(res)
        res = "誤差因子：顧客の使用条件で出力に影響がない方がよいもの"
        resprint(res)
        res = "データ形式について"
        resprint(res)
        res = "  (実験番号,)制御因子,…  , 信号1(誤差1)，信号1(誤差2), ・・・, 信号m(誤差n)"
        resprint(res)
        res = "  (実験1, )  直交表, …　 , データ111, ・・・"
        resprint(res)
        res = "  (実験2, )  直交表, …   , データ211, ・・・"
        resprint(res)
        res = "  注）項目は列名、実験番号は行名"
        resprint(res)
        res = "直交表について"
        resprint(res)
        res = "  含まれている直交表"
        resprint(res)
        res = "  L4(2^3), L8(2^7), L9(3^4), L12(2^11), L16(2^15)"
        resprint(res)
        res = "  L18(2^1×3^7), L27(3^13), L32(2^31),L36(2^11×3^12)"
        resprint(res)
        g_restextcaption = "解説"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2

    End Sub
    ''' <summary>
    ''' Reruns the chain and shows the SN response table: one row per factor, one column per level,
    ''' and the range. For factors with fewer levels than maxcon, the extra cells are left unset.
    ''' </summary>
    Private Sub cmdAuxSN_Click(sender As System.Object, e As System.EventArgs) Handles cmdAuxSN.Click
        '補助表を　最大－最小　で計算する。
        '結果を書き出し。
        Dim ii, jj, kk As Integer
        Dim maxsn, minsn As Double
        On Error GoTo Label1
        g_message = "処理できません。"
        If rdbDynamic.Checked = True Then
            kk = set_ddata()
            If kk = 1 Then Exit Sub
            kk = set_pdreg()
            If kk = 1 Then Exit Sub
        ElseIf rdbStatic.Checked = True Then
            kk = set_sdata()
            If kk = 1 Then Exit Sub
            kk = set_psreg()
            If kk = 1 Then Exit Sub
        End If

        kk = set_aptable()
        If kk = 1 Then Exit Sub

        g_resgridrow = ncontrol
        g_resgridcol = maxcon + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        '計算結果をresgriddataに書き込む
        For ii = 0 To ncontrol - 1
            g_resgriddata(ii + 1, 0) = gs_varname(ii)
        Next
        For ii = 0 To maxcon - 1
            g_resgriddata(0, ii + 1) = "水準" & Format(ii + 1, "")
        Next
        g_resgriddata(0, maxcon + 1) = "MAX-MIN"

        For ii = 0 To ncontrol - 1
            ' Starting from the first level's value rather than 0 keeps the range correct when all
            ' means are negative. Example: means 11 and 15 give a range of 4.
            maxsn = snpratio(ii, 0)
            minsn = snpratio(ii, 0)
            For jj = 0 To ncon(ii) - 1
                g_resgriddata(ii + 1, jj + 1) = snpratio(ii, jj)
                If maxsn < snpratio(ii, jj) Then maxsn = snpratio(ii, jj)
                If minsn > snpratio(ii, jj) Then minsn = snpratio(ii, jj)
            Next
            g_resgriddata(ii + 1, maxcon + 1) = maxsn - minsn
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "補助表（SN比）"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
Label1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Same as cmdAuxSN but on the sensitivity level means in spvalue.
    ''' </summary>
    Private Sub cmdAuxSen_Click(sender As System.Object, e As System.EventArgs) Handles cmdAuxSen.Click
        '補助表を　最大－最小　で計算する。
        Dim ii, jj, kk As Integer
        Dim maxsn, minsn As Double
        On Error GoTo Label1
        g_message = "処理できません。"
        If rdbDynamic.Checked = True Then
            kk = set_ddata()
            If kk = 1 Then Exit Sub
            kk = set_pdreg()
            If kk = 1 Then Exit Sub
        ElseIf rdbStatic.Checked = True Then
            kk = set_sdata()
            If kk = 1 Then Exit Sub
            kk = set_psreg()
            If kk = 1 Then Exit Sub
        End If

        kk = set_aptable()
        If kk = 1 Then Exit Sub
        '結果を書き出し

        g_resgridrow = ncontrol
        g_resgridcol = maxcon + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        '計算結果をresgriddataに書き込む
        For ii = 0 To ncontrol - 1
            g_resgriddata(ii + 1, 0) = gs_varname(ii)
        Next
        For ii = 0 To maxcon - 1
            g_resgriddata(0, ii + 1) = "水準" & Format(ii + 1, "")
        Next
        g_resgriddata(0, maxcon + 1) = "MAX-MIN"

        For ii = 0 To ncontrol - 1
            maxsn = spvalue(ii, 0)
            minsn = spvalue(ii, 0)
            For jj = 0 To ncon(ii) - 1
                g_resgriddata(ii + 1, jj + 1) = spvalue(ii, jj)
                If maxsn < spvalue(ii, jj) Then maxsn = spvalue(ii, jj)
                If minsn > spvalue(ii, jj) Then minsn = spvalue(ii, jj)
            Next
            g_resgriddata(ii + 1, maxcon + 1) = maxsn - minsn
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "補助表（感度）"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
Label1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub cmdGraphSN_Click(sender As System.Object, e As System.EventArgs) Handles cmdGraphSN.Click
        Dim ii, jj, kk, ll As Integer
        On Error GoTo Label1
        g_message = "処理できません。"
        If rdbDynamic.Checked = True Then
            kk = set_ddata()
            If kk = 1 Then Exit Sub
            kk = set_pdreg()
            If kk = 1 Then Exit Sub
        ElseIf rdbStatic.Checked = True Then
            kk = set_sdata()
            If kk = 1 Then Exit Sub
            kk = set_psreg()
            If kk = 1 Then Exit Sub
        End If
        kk = set_aptable()
        If kk = 1 Then Exit Sub
        '以下に、GraphFormを呼び出す
        Dim icnt As Integer
        icnt = 0
        For ii = 0 To ncontrol - 1
            ' Each factor takes one spacer row plus one row per level; for example, factors with 2
            ' and 3 levels need 3 + 4 = 7 rows.
            icnt = icnt + ncon(ii) + 1
        Next

        g_graphtype = 7
        g_resgraphrow = icnt
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "SN比"
        '散布図の場合1 x1,y がはいり、 0 x,y1,y2,y3…が入る。
        ll = 0
        For ii = 0 To ncontrol - 1
            ' The empty row before each factor's levels separates the factor groups in the graph.
            g_resgraphdata(ll + 1, 0) = ""
            g_resgraphdata(ll + 1, 1) = ""
            ll = ll + 1
            For jj = 0 To ncon(ii) - 1
                g_resgraphdata(ll + 1, 0) = gs_varname(ii) & Format(jj + 1, "")
                g_resgraphdata(ll + 1, 1) = snpratio(ii, jj)
                ll = ll + 1
            Next
        Next
        g_resgraphcaption = "グラフ（SN比）"
        If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_notes = 0
        g_frmResultGraph.graph_subaxis = 1
        g_frmResultGraph.pctGraph.Refresh()
        Exit Sub
Label1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Same as cmdGraphSN but plots the sensitivity level means in spvalue.
    ''' </summary>
    Private Sub cmdGraphSen_Click(sender As System.Object, e As System.EventArgs) Handles cmdGraphSen.Click
        Dim ii, jj, kk, ll As Integer
        On Error GoTo Label1
        g_message = "処理できません。"
        If rdbDynamic.Checked = True Then
            kk = set_ddata()
            If kk = 1 Then Exit Sub
            kk = set_pdreg()
            If kk = 1 Then Exit Sub
        ElseIf rdbStatic.Checked = True Then
            kk = set_sdata()
            If kk = 1 Then Exit Sub
            kk = set_psreg()
            If kk = 1 Then Exit Sub
        End If
        kk = set_aptable()
        If kk = 1 Then Exit Sub
        '以下に、GraphFormを呼び出す
        Dim icnt As Integer
        icnt = 0
        For ii = 0 To ncontrol - 1
            icnt = icnt + ncon(ii) + 1
        Next

        g_graphtype = 7
        g_resgraphrow = icnt
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "感度"
        '散布図の場合1 x1,y がはいり、 0 x,y1,y2,y3…が入る。
        ll = 0
        For ii = 0 To ncontrol - 1
            g_resgraphdata(ll + 1, 0) = ""
            g_resgraphdata(ll + 1, 1) = ""
            ll = ll + 1
            For jj = 0 To ncon(ii) - 1
                g_resgraphdata(ll + 1, 0) = gs_varname(ii) & Format(jj + 1, "")
                g_resgraphdata(ll + 1, 1) = spvalue(ii, jj)
                ll = ll + 1
            Next
        Next
        g_resgraphcaption = "グラフ（感度）"
        If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_notes = 0
        g_frmResultGraph.graph_subaxis = 1
        g_frmResultGraph.pctGraph.Refresh()
        Exit Sub
Label1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Reruns the chain plus set_condition and prints the grand means, the estimates for the
    ''' optimum and comparison conditions, and the gain between them.
    ''' </summary>
    Private Sub cmdCalc_Click(sender As System.Object, e As System.EventArgs) Handles cmdCalc.Click
        Dim kk, ll As Integer
        Dim WorkStr As String
        Dim sar As String
        On Error GoTo Label1
        g_message = "処理できません。"
        If rdbDynamic.Checked = True Then
            kk = set_ddata()
            If kk = 1 Then Exit Sub
            kk = set_pdreg()
            If kk = 1 Then Exit Sub
        ElseIf rdbStatic.Checked = True Then
            kk = set_sdata()
            If kk = 1 Then Exit Sub
            kk = set_psreg()
            If kk = 1 Then Exit Sub
        End If

        kk = set_aptable()
        If kk = 1 Then Exit Sub

        kk = set_condition()
        If kk = 1 Then Exit Sub

        sar = "SN比平均 = " & Format(msnratio, "0.000")
        resprint(sar)
        sar = "感度平均 = " & Format(msvalue, "0.000")
        resprint(sar)
        sar = ""
        resprint(sar)

        sar = "最適条件"
        resprint(sar)
        WorkStr = ""
        ' Builds the estimate formula, e.g. "A2+B1+C2-2T" for three factors: the chosen level
        ' terms minus (ncontrol − 1) times the grand mean.
        For ll = 0 To ncontrol - 1
            If ll < ncontrol - 1 Then
                WorkStr = WorkStr & gs_varname(ll) & _
                    Format(esncond(ll) + 1, "") & "+"
            Else
                WorkStr = WorkStr & gs_varname(ll) & _
                    Format(esncond(ll) + 1, "") & "-" & Format(ncontrol - 1, "") & "T"
            End If
        Next
        resprint(WorkStr)
        sar = "SN比 = " & Format(maxsnratio, "0.000")
        resprint(sar)
        sar = "感度 = " & Format(maxsvalue, "0.000")
        resprint(sar)
        sar = ""
        resprint(sar)

        sar = "比較（現状）条件"
        resprint(sar)
        WorkStr = ""
        For ll = 0 To ncontrol - 1
            If ll < ncontrol - 1 Then
                WorkStr = WorkStr & gs_varname(ll) & _
                    Format(cond(ll) + 1, "") & "+"
            Else
                WorkStr = WorkStr & gs_varname(ll) & _
                    Format(cond(ll) + 1, "") & "-" & Format(ncontrol - 1, "") & "T"
            End If
        Next
        resprint(WorkStr)
        sar = "SN比 = " & Format(compsnratio, "0.000")
        resprint(sar)
        sar = "感度 = " & Format(compsvalue, "0.000")
        resprint(sar)
        sar = ""
        resprint(sar)

        sar = "利得（最適-比較）"
        resprint(sar)
        sar = "SN比 = " & Format(maxsnratio - compsnratio, "0.000")
        resprint(sar)
        sar = "感度 = " & Format(maxsvalue - compsvalue, "0.000")
        resprint(sar)

        g_restextcaption = "最適条件・比較（現状）条件"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub
Label1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Compares estimates with confirmation runs. set_conf must run after set_aptable, and
    ''' set_condition must then parse both conditions. msncond comes from the last cmdSNBest run; if
    ''' that never ran, msncond is Nothing and indexing it leads to Label1.
    ''' </summary>
    Private Sub cmdConfirm_Click(sender As System.Object, e As System.EventArgs) Handles cmdConfirm.Click
        Dim kk, ll As Integer
        Dim w1, w2 As Double

        On Error GoTo Label1
        g_message = "処理できません。"
        If rdbDynamic.Checked = True Then
            kk = set_ddata()
            If kk = 1 Then Exit Sub
            kk = set_pdreg()
            If kk = 1 Then Exit Sub
        ElseIf rdbStatic.Checked = True Then
            kk = set_sdata()
            If kk = 1 Then Exit Sub
            kk = set_psreg()
            If kk = 1 Then Exit Sub
        End If

        kk = set_aptable()
        If kk = 1 Then Exit Sub

        kk = set_conf()
        If kk = 1 Then Exit Sub

        kk = set_condition()
        If kk = 1 Then Exit Sub

        w1 = 0
        w2 = 0
        For ll = 0 To ncontrol - 1
            If msncond(ll) <> esncond(ll) Then
                ' w1 and w2 sum the level-mean gaps between the entered optimum level and the
                ' highest-SN level of each factor.
                w1 = w1 + snpratio(ll, esncond(ll)) - snpratio(ll, msncond(ll))
                w2 = w2 + spvalue(ll, esncond(ll)) - spvalue(ll, msncond(ll))
            End If
        Next

        ' The grid has three rows (optimum, comparison, gain) and four value columns: estimated
        ' SN, estimated sensitivity, measured SN and measured sensitivity.
        g_resgridrow = 3
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(1, 0) = "最適条件"
        g_resgriddata(2, 0) = "比較条件"
        g_resgriddata(3, 0) = "利得"
        g_resgriddata(0, 1) = "SN比推定値"
        g_resgriddata(0, 2) = "感度推定値"
        g_resgriddata(0, 3) = "SN比実験値"
        g_resgriddata(0, 4) = "感度実験値"
        g_resgriddata(1, 1) = maxsnratio
        g_resgriddata(2, 1) = compsnratio
        g_resgriddata(3, 1) = maxsnratio - compsnratio
        g_resgriddata(1, 2) = maxsvalue
        g_resgriddata(2, 2) = compsvalue
        g_resgriddata(3, 2) = maxsvalue - compsvalue

        ' The measured optimum is shifted by w1 or w2. Example: an entered level with mean SN 14
        ' where the best level has 15 gives w1 = −1, so a measured 20 is shown as 19.
        g_resgriddata(1, 3) = csnratio(0) + w1
        g_resgriddata(2, 3) = csnratio(1)
        g_resgriddata(3, 3) = csnratio(0) - csnratio(1) + w1
        g_resgriddata(1, 4) = csvalue(0) + w2
        g_resgriddata(2, 4) = csvalue(1)
        g_resgriddata(3, 4) = csvalue(0) - csvalue(1) + w2

        g_resgridautodecimal = False
        g_resgridcaption = "再現性確認表"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
Label1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Reruns the chain and writes the highest-SN level of each factor into txtBestCond for later
    ''' use by cmdCalc and cmdConfirm.
    ''' </summary>
    Private Sub cmdSNBest_Click(sender As System.Object, e As System.EventArgs) Handles cmdSNBest.Click
        '設定ボタンを押すと、最適条件が設定される。
        Dim kk As Integer
        On Error GoTo Label1
        g_message = "処理できません。"
        If rdbDynamic.Checked = True Then
            kk = set_ddata()
            If kk = 1 Then Exit Sub
            kk = set_pdreg()
            If kk = 1 Then Exit Sub
        ElseIf rdbStatic.Checked = True Then
            kk = set_sdata()
            If kk = 1 Then Exit Sub
            kk = set_psreg()
            If kk = 1 Then Exit Sub
        End If

        kk = set_aptable()
        If kk = 1 Then Exit Sub

        kk = set_snbest()
        If kk = 1 Then Exit Sub
        Exit Sub
Label1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub chkNoRect_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkNoRect.CheckedChanged
        '直交表を使わないときを指定するためのチェックボックス。
        If chkNoRect.Checked = True Then
            cmdAuxSN.Enabled = False
            cmdGraphSN.Enabled = False
            cmdAuxSen.Enabled = False
            cmdGraphSen.Enabled = False
            cmdSNBest.Enabled = False
            cmdCalc.Enabled = False
            cmdConfirm.Enabled = False
        Else
            cmdAuxSN.Enabled = True
            cmdGraphSN.Enabled = True
            cmdAuxSen.Enabled = True
            cmdGraphSen.Enabled = True
            cmdSNBest.Enabled = True
            cmdCalc.Enabled = True
            cmdConfirm.Enabled = True
        End If

    End Sub
    Private Sub rdbDynamic_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdbDynamic.CheckedChanged
        ' The aim choices only affect set_psreg, so the group is enabled just for the static
        ' characteristic.
        grpAim.Enabled = False
    End Sub
    Private Sub rdbStatic_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdbStatic.CheckedChanged
        grpAim.Enabled = True
    End Sub
    Private Sub RadioButton5_CheckedChanged(sender As Object, e As System.EventArgs)
        grpAim.Enabled = False
    End Sub
    ''' <summary>
    ''' Generates the table for the counts in txtC2 and txtC3 and shows it with column letters A, B,
    ''' … and row numbers 1 to mexp. The caption is chosen from mexp; a row count not in the list
    ''' shows a message and opens no window.
    ''' </summary>
    Private Sub cmdRect_Click(sender As System.Object, e As System.EventArgs) Handles cmdRect.Click
        Dim ip, jj As Integer
        Dim sar As String
        On Error GoTo Label1
        g_message = "直交表の作成に問題があります。"
        ip = make_rtable()
        If ip = 1 Then Exit Sub

        g_resgridrow = mexp
        g_resgridcol = mcontrol2 + mcontrol3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For ii As Integer = 0 To mcontrol2 + mcontrol3 - 1
            ' Column headers are consecutive letters from Chr(65).
            sar = Chr(65 + ii)
            g_resgriddata(0, ii + 1) = sar
        Next
        For ii As Integer = 0 To mexp - 1
            g_resgriddata(ii + 1, 0) = Format(ii + 1, "")
        Next
        For ii As Integer = 0 To mexp - 1
            For jj = 0 To mcontrol2 + mcontrol3 - 1
                g_resgriddata(ii + 1, jj + 1) = rtable(ii, jj)
            Next
        Next

        If mexp = 4 Then
            sar = "L4(2^3) 直交表"
        ElseIf mexp = 8 Then
            sar = "L8(2^7) 直交表"
        ElseIf mexp = 9 Then
            sar = "L9(3^4) 直交表"
        ElseIf mexp = 12 Then
            sar = "L12(2^11) 直交表"
        ElseIf mexp = 16 Then
            sar = "L16(2^15) 直交表"
        ElseIf mexp = 18 Then
            sar = "L18(2^1×3^7) 直交表"
        ElseIf mexp = 27 Then
            sar = "L27(3^13) 直交表"
        ElseIf mexp = 32 Then
            sar = "L32(2^31) 直交表"
        ElseIf mexp = 36 Then
            sar = "L36(2^11×3^12) 直交表"
        Else
            MsgBox("直交表の作成に対応していません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        g_resgridautodecimal = False
        g_resgridcaption = sar
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
Label1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
#End Region

End Class
