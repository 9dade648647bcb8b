' Lets the user type ordinary differential equations as text, solves them numerically and passes
' the results to shared graph forms. get_equation normalises each input line to 'expr=0'. For
' initial-value problems, change_equation turns second derivatives into first-order pairs,
' set_porlandeq registers the variable names and converts each equation with set_expr, and
' calc_iprob integrates with fourth-order Runge-Kutta. For boundary-value problems, set_pqrfunc
' splits one linear equation into coefficients and calc_bprob solves a finite-difference system.
' Both solvers fill sdata, which disp_result or disp_3Dresult copy out. Option Compare Text makes
' '=' and InStr name matching case-insensitive.
Option Compare Text

Public Class frmDiffEq

    '境界値問題で使用する構造体
    Structure DPoint
        Dim x As Double
        Dim y As Double
        Dim z As Double
    End Structure

    ''' <summary>
    ''' Written only by cmdISolve_Click, so cmdIDisp_Click redraws according to the last solve
    ''' attempt, not the current radio button.
    ''' </summary>
    Private bmode As Integer  '計算モード０：初期値問題、１：境界値問題
    Private anserror As Double  '誤差
    Private nxvar As Integer    '独立変数の数
    ''' <summary>
    ''' Filled in order of first appearance by change_dif, or reset to a single entry by
    ''' set_pqrfunc; that order fixes the sdata column of each independent variable.
    ''' </summary>
    Private xvar() As String    '独立変数
    Private nyvar As Integer    '依存変数の数
    Private yvar() As String    '依存変数
    Private nxyvar As Integer   '独立＋従属変数の数
    ''' <summary>
    ''' Independent names first, then dependent names. This is the same column order calc_iprob
    ''' writes into sdata, so an index found here selects the matching sdata column.
    ''' </summary>
    Private xyvar() As String   '独立＋従属変数
    Private ndvar As Integer    '微分値の数
    ''' <summary>
    ''' Entries have the form D1&lt;dependent&gt;;&lt;independent&gt; as built by change_dif; they
    ''' are the unknowns handed to eqsolver in calc_iprob.
    ''' </summary>
    Private dvar() As String    '微分値
    Private neq As Integer      '方程式数
    Private nq As Integer       '境界条件数
    ''' <summary>
    ''' Left-hand sides after change_dif and set_expr; calc_iprob never edits these but substitutes
    ''' numbers into fresh copies at every stage.
    ''' </summary>
    Private seq() As String     '計算用方程式
    ''' <summary>
    ''' Holds the condition lines without their '@' until the initial values are read; calc_iprob
    ''' then reuses it as scratch space for the substituted equations, so it no longer holds
    ''' conditions after a solve.
    ''' </summary>
    Private sq() As String      '境界条件
    ''' <summary>
    ''' Index 0 is the first-derivative coefficient, 1 the coefficient of the dependent variable, 2
    ''' the remaining term, each divided by the leading coefficient; calc_bprob converts them in
    ''' place, so cmdISolve_Click rebuilds them before every boundary solve.
    ''' </summary>
    Private spqr() As String    '境界値問題の作成用関数
    Private stime As Integer    '微分回数
    ''' <summary>
    ''' Index of the last sdata row filled; the display loops run from row 0 through this row.
    ''' </summary>
    Private dispno As Integer   '分割data数
    ''' <summary>
    ''' One row per recorded point and one column per variable; row 0 is the starting state.
    ''' </summary>
    Private sdata(,) As Double  '分割data
    '-------------------------------------------------------------------
    '               入力関連変数
    '-------------------------------------------------------------------
    Dim tstart As Double  '積分開始
    Dim tend As Double    '積分終了
    Dim tdiv As Integer   '積分分割数
    ''' <summary>
    ''' Only every dmes-th integration step is recorded into sdata.
    ''' </summary>
    Dim dmes As Integer   '出力数
    Dim dp() As DPoint    '境界値問題の計算用変数
    '-------------------------------------------------------------------
    '-------------------------------------------------------------------
    '微分方程式の入力
    '-------------------------------------------------------------------

    Public Sub New()
        ' MdiParent is set before Show so the form opens inside the main window; constructing the
        ' form is enough to display it.
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub

    Private Sub frmDiffEq_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference on disposal so it no longer points at a disposed form.
        g_frmDiffEq = Nothing
    End Sub


    Private Sub frmDiffEq_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        pgbRun.Value = 0

        lblZAxis.Enabled = False  'z軸
        cmbZAxis.Enabled = False  'z軸

        ' The default text is the first example from the help text: a first-order equation with
        ' one initial value.
        txtEquation.Text = "dif1(y,x)+y-sin(x)=0" + g_crlf + "@y=5"
        txtEquation.Select(0, 0)

    End Sub

    'dif1(y,x)の表現をD1y;xに変換
    Private Function change_dif(ByVal st As String) As String

        ' Rewrites every DIF1(A,B) as D1A;B and records A in yvar, B in xvar and D1A;B in dvar,
        ' each only once. Each argument list is cut at its first ')' and then its first ',', so
        ' both arguments must be plain names. Example: 'DIF1(Y,X)+Y-SIN(X)' becomes
        ' 'D1Y;X+Y-SIN(X)', with yvar={Y}, xvar={X} and dvar={D1Y;X}. set_porlandeq must size the
        ' arrays first; they hold at most 21 names each.
        Dim i As Integer
        Dim m As Integer
        Dim lp1 As Integer
        Dim lp2 As Integer
        Dim lp3 As Integer
        Dim tmpst As String
        Dim st_t As String
        Dim stdif1 As String
        Dim st1 As String
        Dim st2 As String
        Dim st3 As String
        Dim ln As Integer

        Dim sttemp As String
        sttemp = ""

        stdif1 = "DIF1("  '
        ln = Len(stdif1)
        lp3 = InStr(1, st, stdif1)
        Do While lp3 > 0
            ' st_t is the text before the match and tmpst everything after 'DIF1('; the next
            ' search continues after the closing parenthesis, so nested calls are not rewritten.
            st_t = SLeft(st, lp3 - 1)
            tmpst = SRight(st, Len(st) - lp3 - ln + 1)
            lp1 = InStr(1, tmpst, ")")
            st1 = SLeft(tmpst, lp1 - 1)
            lp2 = InStr(1, st1, ",")
            st2 = SLeft(st1, lp2 - 1)
            st3 = SRight(st1, Len(st1) - lp2)
            ' Pieces are appended to sttemp as they are found, and the unmatched tail is added
            ' after the loop.
            sttemp = sttemp + st_t + "D1" + st2 + ";" + st3

            '従属変数の登録
            m = 0
            ' Because of Option Compare Text, 'y' and 'Y' count as the same name here.
            For i = 0 To nyvar - 1
                If yvar(i) = st2 Then
                    m = 1
                    Exit For
                End If
            Next
            If m = 0 Then  '新しい従属変数のとき
                yvar(nyvar) = st2
                nyvar = nyvar + 1
            End If

            '独立変数の登録
            m = 0
            For i = 0 To nxvar - 1
                If xvar(i) = st3 Then
                    m = 1
                    Exit For
                End If
            Next
            If m = 0 Then  '新しい独立変数のとき
                xvar(nxvar) = st3
                nxvar = nxvar + 1
            End If

            '微分値の登録
            m = 0
            For i = 0 To ndvar - 1
                If dvar(i) = "D1" + st2 + ";" + st3 Then
                    m = 1
                    Exit For
                End If
            Next
            If m = 0 Then  '新しい微分値のとき
                dvar(ndvar) = "D1" + st2 + ";" + st3
                ndvar = ndvar + 1
            End If

            ' The remainder after ')' becomes the new search text, so each pass moves strictly
            ' forward and the loop ends.
            st = SRight(tmpst, Len(tmpst) - lp1)
            lp3 = InStr(1, st, stdif1)
        Loop

        sttemp = sttemp + st
        change_dif = sttemp
    End Function


    '2階微分と自由落下運動を表す1階連立微分に変換
    Private Function change_equation(ByVal no1 As Integer, ByVal st1() As String, ByRef no2 As Integer, ByRef st2() As String) As Integer

        ' Turns each second derivative into a new variable plus a defining first-order equation.
        ' Example: 'DIF2(Y,X)-(-Y)=0' with '@Y=1' and '@DIF1(Y,X)=0' gives 'DIF1(Y,X)-DY_DX=0',
        ' 'DIF1(DY_DX,X)-(-Y)=0', '@Y=1' and '@DY_DX=0'. The defining equations come first in st2
        ' and no2 = no1 + n. st1 is changed in place.
        On Error GoTo L0

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim n As Integer
        Dim lp1 As Integer
        Dim lp2 As Integer
        Dim lp3 As Integer
        Dim st_t As String
        Dim st1_t As String
        Dim st2_t As String
        Dim st3_t As String
        Dim str1 As String
        Dim str2 As String
        Dim search_dif2 As String
        Dim lmd2 As Integer

        search_dif2 = "DIF2("   '
        lmd2 = Len(search_dif2)
        ' The new names and their first-derivative forms are kept per second derivative found, so
        ' they can be substituted after the loop.
        Dim stitem(2 * no1 - 1) As String
        Dim stitem_new(2 * no1 - 1) As String
        n = 0    '自由落下運動の個数
        str1 = ""
        str2 = ""
        k = 1
        ' Each pass handles only the first DIF2( it finds, then substitutes it in every line, so
        ' that text cannot be found again. The loop ends after a pass that finds none.
        Do While k = 1  '手計算の過程に倣って､ループを複数回まわす。
            k = 0
            For i = 0 To no1 - 1
                lp1 = InStr(1, st1(i), search_dif2)
                If lp1 > 0 Then  '2階微分が見つかった時
                    st1_t = SLeft(st1(i), lp1 - 1)
                    st2_t = SRight(st1(i), Len(st1(i)) - lp1 - lmd2 + 1)
                    lp2 = InStr(1, st2_t, ")")
                    st3_t = SLeft(st2_t, lp2 - 1)
                    lp3 = InStr(1, st3_t, ",")
                    st1_t = SLeft(st3_t, lp3 - 1)
                    st2_t = SRight(st3_t, Len(st3_t) - lp3)
                    ' The new variable name joins both arguments with '_'; disp_result later shows
                    ' '_' as '/', so DY_DX is labelled DY/DX.
                    stitem_new(n) = "D" + st1_t + "_D" + st2_t
                    stitem(n) = "DIF1(" + st1_t + "," + st2_t + ")"
                    str1 = "DIF2(" + st1_t + "," + st2_t + ")"    ' d^2 /dx^2
                    str2 = "DIF1(" + stitem_new(n) + "," + st2_t + ")"    ' d^2 /dx^2
                    ' The defining equation keeps DIF1(Y,X); it is written before the original
                    ' lines are appended, so the substitution below never touches it.
                    st2(n) = stitem(n) + "-" + stitem_new(n) + "=0"
                    n = n + 1
                    k = 1
                    Exit For
                End If
            Next
            If k = 1 Then
                For i = 0 To no1 - 1
                    ' All lines are processed, including '@' conditions, so the rewritten form of
                    ' the second derivative is used consistently.
                    st1(i) = change_string(st1(i), str1, str2)
                Next
            End If
        Loop

        '２階導関数を１階の連立にする
        For j = 0 To n - 1
            For i = 0 To no1 - 1
                ' DIF1(Y,X) in the original lines becomes the new variable. This is how
                ' '@DIF1(Y,X)=1' becomes an initial value for a dependent variable that calc_iprob
                ' can match.
                st1(i) = change_string(st1(i), stitem(j), stitem_new(j))
            Next
        Next

        '２階導関数のない式を続ける
        For i = 0 To no1 - 1
            ' The original lines follow the n defining equations, so st2 must hold at least no1 +
            ' n entries.
            st2(i + n) = st1(i)
        Next
        no2 = no1 + n
        change_equation = 0
        Exit Function

        'エラー処理
L0:
        g_message = "式の変換に問題があります。(change_equation)"
        change_equation = 1
    End Function


    '初期値問題用(dif)の取得
    Private Function get_equation(ByRef pno As Integer, ByRef pst() As String) As Integer

        ' Removes spaces, upper-cases the text and splits it on CR/LF. Blank lines and lines
        ' starting with '#' are dropped. Lines starting with '@' and lines ending in '=0' are kept
        ' unchanged. Any other 'a=b' becomes 'a-(b)=0'; for example 'DIF2(Y,X)=-Y' becomes
        ' 'DIF2(Y,X)-(-Y)=0'. The trailing delimiter added below ensures the last line is also
        ' found by the loop.
        On Error GoTo L0

        Dim i As Integer
        Dim tmptext As String
        Dim loop_text As String
        Dim deli As String

        '空白文字の除去
        tmptext = txtEquation.Text
        tmptext = DelSpace(tmptext)
        tmptext = UCase(tmptext)

        deli = vbCrLf

        '文字列の最後にデリミタを追加
        tmptext = tmptext + deli

        '配列の開始番号の初期化
        pno = 0
        i = InStr(1, tmptext, deli)
        '入力文字列の要素を順番に配列に
        Do While i > 0
            loop_text = SLeft(tmptext, i - 1)

            '空はないか#はないか
            If loop_text <> "" And SLeft(loop_text, 1) <> "#" Then
                If SLeft(loop_text, 1) = "@" Then
                    pst(pno) = loop_text
                    pno = pno + 1
                Else
                    If SRight(loop_text, 2) = "=0" Then
                        pst(pno) = loop_text
                        pno = pno + 1
                    Else
                        Dim lp1 As Integer
                        Dim left_text As String
                        Dim right_text As String
                        ' Only the first '=' splits the line, so everything after it is wrapped as
                        ' the right side.
                        lp1 = InStr(1, loop_text, "=")
                        left_text = SLeft(loop_text, lp1 - 1)
                        right_text = SRight(loop_text, Len(loop_text) - lp1)
                        pst(pno) = left_text + "-(" + right_text + ")=0"
                        pno = pno + 1
                    End If
                End If
            End If
            ' i is the position of the CR, so dropping i+1 characters removes the line together
            ' with its two-character CR/LF.
            tmptext = SRight(tmptext, Len(tmptext) - i - 1)
            i = InStr(1, tmptext, deli)
        Loop

        ' pst is ByRef, so the caller's array is trimmed to exactly the pno lines kept.
        ReDim Preserve pst(pno - 1)

        get_equation = 0
        Exit Function

        'エラー処理
L0:
        g_message = "方程式の入力に問題があります。(get_equation)"
        get_equation = 1

    End Function


    '逆ポーランドを求める
    Private Function set_porlandeq(ByVal no As Integer, ByVal st() As String) As Integer

        ' Resets the name tables, then separates equations from '@' conditions. Each equation must
        ' have 0 as its right side; its left side is passed through change_dif, which registers
        ' the names, and then through set_expr. Finally xyvar is built from the independent and
        ' dependent names. Lines without '=' are skipped.
        Dim i As Integer
        Dim lp1 As Integer
        Dim left_text As String
        Dim right_text As String
        On Error GoTo L1
       
        '配列の定義
        nxvar = 0 '独立変数の数
        nyvar = 0 '初期値問題従属変数の数
        ndvar = 0 '微分項数
        ReDim yvar(20)
        ReDim xvar(20)
        ReDim dvar(20)

        ' seq and sq are sized for the worst case of all lines in one group, then trimmed to neq
        ' and nq after the loop.
        ReDim seq(no - 1)
        ReDim sq(no - 1)
        neq = 0 '計算する方程式数
        nq = 0 '境界条件数

        For i = 0 To no - 1 '入力文字列の要素を順番に
            lp1 = InStr(1, st(i), "=") '+または-
            If lp1 > 0 And SLeft(st(i), 1) <> "@" Then  '方程式のとき
                left_text = SLeft(st(i), lp1 - 1)
                right_text = SRight(st(i), Len(st(i)) - lp1)
                ' After get_equation every equation already ends in '=0'; this check rejects
                ' anything else with its own message before jumping to the handler.
                If deltopspace(right_text) <> "0" Then  '念のため
                    g_message = "方程式の右辺は0にして下さい。"
                    GoTo L1
                End If
                seq(neq) = left_text

                seq(neq) = change_dif(seq(neq))  'd/dx→dif1(,)

                '逆ポーランド化
                seq(neq) = set_expr(seq(neq))

                neq = neq + 1
            ElseIf lp1 > 0 And SLeft(st(i), 1) = "@" Then  '境界条件のとき
                ' The '@' is stripped, so a condition is stored as 'Y=5'.
                sq(nq) = UCase(SRight(st(i), Len(st(i)) - 1))
                nq = nq + 1
            End If
        Next i

        ReDim Preserve seq(neq - 1)
        ReDim Preserve sq(nq - 1)
        '独立変数、従属変数の退避
        nxyvar = nxvar + nyvar '独立＋従属変数の数
        ReDim xyvar(nxyvar - 1) '独立＋従属変数配列の定義
        For i = 0 To nxvar - 1 '独立＋従属変数の組込み
            xyvar(i) = xvar(i)
        Next i
        For i = 0 To nyvar - 1
            xyvar(nxvar + i) = yvar(i)
        Next i

        set_porlandeq = 0
        Exit Function

        'エラー処理
L1:
        g_message = "変数名の設定と逆ポーランド書式の設定に問題があります。(set_porlandeq)"
        set_porlandeq = 1
    End Function


    '連立方程式を解く
    Private Sub cmdISolve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdISolve.Click

        ' Reads the settings, then chooses a path. The initial-value path runs get_equation,
        ' change_equation, set_porlandeq and calc_iprob, then displays in 2D or 3D. The
        ' boundary-value path runs get_equation, set_pqrfunc and calc_bprob, then displays in 2D.
        ' Each step returns 1 with g_message set on failure, and every failure ends at L1. st and
        ' st2 allow up to 101 lines.
        Dim i As Integer '
        Dim loopno As Integer
        Dim no As Integer
        Dim no2 As Integer
        Dim st(100) As String
        Dim st2(100) As String

        On Error GoTo L1
        g_message = "計算に問題があります。cmdEquation"

        ' Adding columns to an existing graph is supported only for the 2D display, so this
        ' combination is refused before any calculation.
        If chk3D.Checked = True And chkTAdd.Checked = True Then
            g_message = "3D表示のときの追加はできません。"
            GoTo L1
        End If


        '計算条件の読込
        If rdbInitial.Checked = True Then  '初期値問題のとき
            bmode = 0
        ElseIf rdbBoundary.Checked = True Then  '境界値問題のとき
            bmode = 1
        End If
        maxloop = Val(txtLoop.Text)
        looperror = Val(txtError.Text)
        tstart = Val(txtStart.Text) '積分開始時間
        tend = Val(txtEnd.Text) '積分終了時間
        tdiv = Val(txtDiv.Text) '積分分割数
        dmes = Val(txtMes.Text) '出力数
        ' Step width, for example (10 - 0) / 1000 = 0.01.
        dx = (tend - tstart) / tdiv

        '計算（方程式数だけループ)
        Dim stinit(20) As String  '初期値用
        Dim xinit(20) As Double   '初期値用

        '計算式の取得
        loopno = get_equation(no, st)
        If loopno = 1 Then GoTo L1

        If bmode = 0 Then  '初期値問題のとき
            '1階連立にする
            loopno = change_equation(no, st, no2, st2)
            If loopno = 1 Then GoTo L1

            '逆ポーランド化
            loopno = set_porlandeq(no2, st2)
            If loopno = 1 Then GoTo L1

            loopno = calc_iprob()
            If loopno = 1 Then GoTo L1

            '結果の読込
            If chk3D.Checked = False Then
                loopno = disp_result(0)
                If loopno = 1 Then GoTo L1
            Else
                loopno = disp_3Dresult()
                If loopno = 1 Then GoTo L1
            End If
        Else '境界値問題のとき
            '２階微分方程式の係数p,q,rの決定
            ReDim spqr(2)
            ' set_porlandeq is not run on this path; set_pqrfunc sets xvar, yvar and nq itself.
            loopno = set_pqrfunc(no, st, spqr)
            If loopno = 1 Then GoTo L1
            ' Exactly two conditions are needed: the first is the value at tstart, the second the
            ' value at tend.
            If nq <> 2 Then
                g_message = "境界条件の数に問題があります。"
                GoTo L1
            End If

            '境界値問題の解
            loopno = calc_bprob()
            If loopno = 1 Then GoTo L1

            '結果の読込
            loopno = disp_result(1)
            If loopno = 1 Then GoTo L1

        End If

        Exit Sub

L1:
        ' Resets the progress bar, which calc_iprob may have left part-way.
        pgbRun.Value = 0
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub


    '２階微分方程式の境界値問題
    Private Function calc_bprob() As Integer

        ' Solves p*y''+q*y'+r*y+s=0 with central differences at the tdiv-1 interior points; the
        ' two boundary values fix the end points. For each point i: -(1-P*dx/2)*y(i-1) +
        ' (2-Q*dx^2)*y(i) - (1+P*dx/2)*y(i+1) = R*dx^2. Here P, Q and R are spqr(0..2) evaluated
        ' at x(i). Example: 'DIF2(Y,X)-DIF1(Y,X)-2*Y+2=0' with dx=0.01 gives P=-1, Q=-2 and R=2.
        ' The diagonal is 2.0002, the lower band -1.005, the upper band -0.995, and the right side
        ' 0.0002.
        On Error GoTo L0

        Dim error_code As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim lp1 As Integer
        Dim st As String
        Dim st1(2) As String
        Dim tbc(1) As Double
        Dim stx(0) As String
        Dim tbcx(0) As Double
        Dim t(2) As Double

        '境界条件を求める
        For i = 0 To nq - 1
            ' Only the text after '=' is used; the left-hand name is ignored, so order alone
            ' decides which end each value belongs to.
            lp1 = InStr(1, sq(i), "=")
            st = SRight(sq(i), Len(sq(i)) - lp1)
            st = " " + set_expr(st)
            tbc(i) = valexp(0, st)
        Next

        Dim gmat(,) As Double
        Dim amat() As Double
        Dim rhs() As Double
        Dim y() As Double
        Dim r() As Double
        ' gmat row 0 is the diagonal, row 1 the coefficient of the previous point and row 2 that
        ' of the next point, one column per interior point.
        ReDim gmat(2, tdiv - 2)
        ReDim amat(tdiv - 2)
        ReDim rhs(tdiv - 2)
        ReDim r(tdiv)
        ReDim y(tdiv - 2)

        '連立方程式の係数と定数項の値を決める
        For j = 0 To 2
            spqr(j) = set_expr(spqr(j))
        Next
        stx(0) = xvar(0)
        For i = 0 To tdiv - 2
            tbcx(0) = tstart + dx * (i + 1)
            For j = 0 To 2
                st1(j) = spqr(j)
                ' Only the independent variable is substituted, so the coefficients may depend on
                ' x but not on y.
                st1(j) = set_param(st1(j), 1, xvar, tbcx)
                t(j) = valexp(0, st1(j))
            Next
            gmat(0, i) = 2 - t(1) * dx ^ 2
            gmat(1, i) = -(1 - (t(0) * dx) / 2)
            gmat(2, i) = -(1 + (t(0) * dx) / 2)
            rhs(i) = t(2) * dx ^ 2
            ' At the first and last interior points the known boundary value times its coefficient
            ' is moved to the right side, because that neighbour is not an unknown.
            If i = 0 Then
                amat(i) = rhs(0) - gmat(1, 0) * tbc(0)
            ElseIf i = tdiv - 2 Then
                amat(i) = rhs(tdiv - 2) - gmat(2, tdiv - 2) * tbc(1)
            Else
                amat(i) = rhs(i)
            End If
        Next
        ' ludecomp returns 1 on failure; otherwise y holds the interior values in order.
        error_code = ludecomp(tdiv - 1, gmat, amat, y)
        If error_code = 1 Then
            GoTo L0
        Else
            ' tdiv+1 rows: the start boundary, the tdiv-1 interior values, then the end boundary.
            ' disp_result(1) relies on this by setting dispno = tdiv.
            ReDim sdata(tdiv, 1)
            sdata(0, 0) = tstart
            sdata(0, 1) = tbc(0)
            For i = 0 To tdiv - 2
                sdata(i + 1, 0) = tstart + dx * (i + 1)
                sdata(i + 1, 1) = y(i)
            Next
            sdata(tdiv, 0) = tend
            sdata(tdiv, 1) = tbc(1)
        End If
        calc_bprob = 0
        Exit Function


L0:
        calc_bprob = 1
        g_message = "境界値問題の解法に問題があります。(calc_bprob)"
    End Function

    '2階微分方程式の初期値問題
    Private Function calc_iprob() As Integer

        ' Integrates with fourth-order Runge-Kutta over tdiv steps of width dx. The equations are
        ' implicit in the derivatives, so at each stage the current x and y values are substituted
        ' and eqsolver solves the neq equations for the ndvar derivatives. The previous stage's
        ' result is the starting guess. The first nyvar results are taken as the slopes of yvar in
        ' the same order, which relies on change_dif registering yvar and dvar together.
        On Error GoTo L1

        Dim error_code As Integer
        Dim i As Integer  'カウンタ
        Dim j As Integer  'カウンタ
        Dim m As Integer  'カウンタ
        Dim lp1 As Integer
        Dim left_text As String
        Dim right_text As String

        Dim xinit(nyvar - 1) As Double   '初期値用

        ' A condition gives an initial value only when its left side equals a dependent name;
        ' others are ignored, and unmatched dependents start at 0.
        For m = 0 To nq - 1
            lp1 = InStr(1, sq(m), "=") '+または-
            left_text = SLeft(sq(m), lp1 - 1)
            right_text = SRight(sq(m), Len(sq(m)) - lp1)
            For j = 0 To nyvar - 1
                If yvar(j) = left_text Then  '従属変数と合致したとき
                    right_text = " " + set_expr(right_text)
                    xinit(j) = valexp(0, right_text)
                    Exit For
                End If
            Next
        Next

        Dim st(nxvar + nyvar - 1) As String '独立＋従属変数
        Dim vx(nxvar + nyvar - 1) As Double '独立＋従属変数の数値

        '変数の設定  x,y,z 順番に注意
        For i = 0 To nxvar - 1
            st(i) = xvar(i)
        Next
        For i = 0 To nyvar - 1
            st(nxvar + i) = yvar(i)
        Next


        Dim nv As Integer
        Dim nst As Integer
        nst = nxvar + nyvar
        Dim st2(ndvar - 1) As String
        Dim x(ndvar - 1) As Double
        '変数の設定  x,y,z 順番に注意
        For i = 0 To ndvar - 1
            st2(i) = dvar(i)
        Next
        nv = ndvar

        ' Row 0 holds the start state and each later row one recorded step; for example tdiv=1000
        ' and dmes=1 give 1000 recorded rows after row 0.
        ReDim sdata(tdiv \ dmes + 1 + 1, nyvar)
        Dim xk1(nyvar - 1) As Double   '初期値用
        Dim xk2(nyvar - 1) As Double   '初期値用
        Dim xk3(nyvar - 1) As Double   '初期値用
        Dim xk4(nyvar - 1) As Double   '初期値用

        '初期値設定 x yの初期値
        For i = 0 To nxvar - 1
            sdata(0, i) = tstart '初期状態のxの値
        Next
        For i = 0 To nyvar - 1
            sdata(0, nxvar + i) = xinit(i) 'yの初期値
        Next

        ' The starting guess for the derivatives in the first stage comes from txtInit.
        For i = 0 To ndvar - 1
            xk4(i) = valexp(0, set_expr(txtInit.Text))
        Next

        ReDim sq(neq - 1)
        dispno = 1
        For j = 0 To tdiv - 1
            'D1(y,x) d1(y,x) が独立変数の時
            '計算のため常微分方程式へのプラメータの設定
            For i = 0 To nxvar - 1
                vx(i) = tstart + dx * j '計算時点でのxの値
            Next
            For i = 0 To nyvar - 1
                vx(nxvar + i) = xinit(i) 'yの初期値
            Next
            '常微分方程式
            For i = 0 To neq - 1
                sq(i) = set_param(seq(i), nst, st, vx)
            Next

            For i = 0 To ndvar - 1
                x(i) = xk4(i)
            Next
            error_code = eqsolver(neq, sq, nv, st2, x)
            If error_code = 1 Then
                GoTo L1
            End If

            For i = 0 To nyvar - 1
                xk1(i) = x(i) 'yの初期値
            Next

            ' Stage 2 at the midpoint, using y + k1*dx/2.
            For i = 0 To nxvar - 1
                vx(i) = tstart + dx * j + dx / 2
            Next
            For i = 0 To nyvar - 1
                vx(nxvar + i) = xinit(i) + xk1(i) * dx / 2
            Next
            '常微分方程式
            For i = 0 To neq - 1
                sq(i) = set_param(seq(i), nst, st, vx)
            Next

            '連立方程式を解く
            For i = 0 To ndvar - 1
                x(i) = xk1(i)
            Next

            error_code = eqsolver(neq, sq, nv, st2, x)
            If error_code = 1 Then
                GoTo L1
            End If

            For i = 0 To nyvar - 1
                xk2(i) = x(i) 'yの初期値
            Next

            ' Stage 3 at the midpoint again, now using y + k2*dx/2.
            For i = 0 To nxvar - 1
                vx(i) = tstart + dx * j + dx / 2
            Next
            For i = 0 To nyvar - 1
                vx(nxvar + i) = xinit(i) + xk2(i) * dx / 2
            Next
            '常微分方程式
            For i = 0 To neq - 1
                sq(i) = set_param(seq(i), nst, st, vx)
            Next

            For i = 0 To ndvar - 1
                x(i) = xk2(i)
            Next
            error_code = eqsolver(neq, sq, nv, st2, x)
            If error_code = 1 Then
                GoTo L1
            End If

            For i = 0 To nyvar - 1
                xk3(i) = x(i) 'yの初期値
            Next

            ' Stage 4 at the end of the step, using y + k3*dx.
            For i = 0 To nxvar - 1
                vx(i) = tstart + dx * j + dx
            Next
            For i = 0 To nyvar - 1
                vx(nxvar + i) = xinit(i) + xk3(i) * dx
            Next
            '常微分方程式
            For i = 0 To neq - 1
                sq(i) = set_param(seq(i), nst, st, vx)
            Next

            '連立方程式を解く
            For i = 0 To ndvar - 1
                x(i) = xk3(i)
            Next
            error_code = eqsolver(neq, sq, nv, st2, x)
            If error_code = 1 Then
                GoTo L1
            End If

            For i = 0 To nyvar - 1
                xk4(i) = x(i) 'yの初期値
            Next

            For i = 0 To nyvar - 1
                ' Weighted 1,2,2,1 over 6. For y'=-y+sin(x), y=5 and dx=0.01, the slopes are about
                ' -5, -4.97, -4.97015 and -4.94030, giving y≈4.95030.
                xinit(i) = (xk1(i) + 2 * xk2(i) + 2 * xk3(i) + xk4(i)) * dx / 6 + xinit(i)
            Next

            ' Only every dmes-th step is stored, and x is written as tstart+dx*(j+1), not
            ' accumulated, so rounding does not build up.
            If (j + 1) Mod dmes = 0 Then
                For i = 0 To nxvar - 1
                    sdata(dispno, i) = tstart + dx * (j + 1)
                Next
                For i = 0 To nyvar - 1
                    sdata(dispno, nxvar + i) = xinit(i)
                Next
                dispno = dispno + 1
            End If

            ' The progress bar is updated about 20 times per run and reset to 0 when the loop
            ' ends.
            If j Mod Int(tdiv / 20) = 0 Then
                pgbRun.Value = j / tdiv * 100
            End If
        Next
        pgbRun.Value = 0

        ' dispno was incremented after each stored row, so it is reduced to point at the last row
        ' actually written.
        dispno = dispno - 1
        calc_iprob = 0

        Exit Function

L1:
        calc_iprob = 1
        g_message = "初期値問題の解法に問題があります。(calc_iprob)"

    End Function


    '結果の表示
    Private Function disp_result(ByVal mode As Integer) As Integer

        ' Copies two sdata columns into the shared 2D graph data. Row 0 holds the labels and rows
        ' 1..dispno+1 the points. Without chkTAdd the columns are replaced; with it a new pair of
        ' columns is appended. If a combo box text matches no name, the index stays 0.
        Dim i As Integer '
        Dim ix As Integer
        Dim iy As Integer
        Dim xmin As Double  '
        Dim xmax As Double
        Dim ymin As Double
        Dim ymax As Double

        On Error GoTo L1

        '決められたx軸の変数とy軸の変数の組込み
        If mode = 0 Then '初期値問題のとき
            For i = 0 To nxyvar - 1
                If cmbXAxis.Text = xyvar(i) Then
                    ix = i
                    Exit For
                End If
            Next
            For i = 0 To nxyvar - 1
                If cmbYAxis.Text = xyvar(i) Then
                    iy = i
                    Exit For
                End If
            Next
        Else  '境界値問題のとき
            ' A boundary solve always has exactly x in column 0 and y in column 1, so xyvar is
            ' rebuilt to match and dispno is taken from tdiv.
            ix = 0
            iy = 1
            ReDim xyvar(1)
            xyvar(0) = xvar(0)
            xyvar(1) = yvar(0)
            dispno = tdiv
        End If

        ' The axis limits are set to very large magnitudes for every redraw.
        g_axisdata.xmin = -9.99999999E+99  '最大値
        g_axisdata.xmax = 9.99999999E+99
        g_axisdata.ymin = -9.99999999E+99  '最大値
        g_axisdata.ymax = 9.99999999E+99

        'グラフデータの設定
        If chkTAdd.Checked = False Then
            g_resgraphrow = dispno + 1
            g_resgraphcol = 2
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

            g_resgraphdata(0, 1) = change_string(xyvar(ix), "_", "/")
            g_resgraphdata(0, 2) = change_string(xyvar(iy), "_", "/")
            For i = 0 To dispno
                g_resgraphdata(i + 1, 1) = sdata(i, ix)
                g_resgraphdata(i + 1, 2) = sdata(i, iy)
            Next
        Else  '追加のとき

            ' Columns can be appended only when the row count matches and the existing data has an
            ' even, non-zero number of columns, that is complete x/y pairs.
            If dispno + 1 <> g_resgraphrow Or g_resgraphcol < 2 _
                                              Or g_resgraphcol Mod 2 = 1 Then
                g_message = "再度計算を実行して下さい。"
                GoTo L1
            End If

            g_resgraphrow = dispno + 1
            g_resgraphcol = g_resgraphcol + 2
            ReDim Preserve g_resgraphdata(g_resgraphrow, g_resgraphcol)

            g_resgraphdata(0, g_resgraphcol - 1) = change_string(xyvar(ix), "_", "/")
            g_resgraphdata(0, g_resgraphcol) = change_string(xyvar(iy), "_", "/")
            For i = 0 To dispno
                g_resgraphdata(i + 1, g_resgraphcol - 1) = sdata(i, ix)
                g_resgraphdata(i + 1, g_resgraphcol) = sdata(i, iy)
            Next
        End If


        '２次元計算結果の初期化
        g_integer(0) = 0

        'グラフの設定
        g_resgraphcaption = "グラフ"
        g_graphtype = 23

        ' Any open result graph form is disposed and replaced.
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        disp_result = 0
        Exit Function

        'エラー処理
L1:
        disp_result = 1
        g_message = "計算結果の表示に問題があります。(disp_result)"
    End Function


    '連続的な３次元図の表示
    Private Function disp_3Dresult() As Integer

        'エラー処理
        On Error GoTo L0

        ' Turns consecutive recorded points into line segments. Each of the dispno data rows holds
        ' a point count of 2, a colour code and the coordinates of sdata rows i and i+1, so
        ' dispno+1 points give dispno segments. Axis indices are looked up by combo box text as in
        ' disp_result.
        Dim i As Integer
        Dim ix As Integer
        Dim iy As Integer
        Dim iz As Integer

        'xyzデータの取り込み
        For i = 0 To nxyvar - 1
            If cmbXAxis.Text = xyvar(i) Then
                ix = i
                Exit For
            End If
        Next
        For i = 0 To nxyvar - 1
            If cmbYAxis.Text = xyvar(i) Then
                iy = i
                Exit For
            End If
        Next
        For i = 0 To nxyvar - 1
            If cmbZAxis.Text = xyvar(i) Then
                iz = i
                Exit For
            End If
        Next

        '結果を3次元計算結果へ
        g_3Dgraphcaption = "常微分方程式"
        g_3Dgraphtype = 15

        g_3Dgraphrow = dispno + 1
        g_3Dgraphcol = 8

        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        Dim point_no As Integer
        g_3Dgraphdata(0, 1) = "点個数"
        g_3Dgraphdata(0, 2) = "区分"
        g_3Dgraphdata(0, 3) = "x1"
        g_3Dgraphdata(0, 4) = "y1"
        g_3Dgraphdata(0, 5) = "z1"
        g_3Dgraphdata(0, 6) = "x2"
        g_3Dgraphdata(0, 7) = "y2"
        g_3Dgraphdata(0, 8) = "z2"

        For i = 0 To dispno - 1
            g_3Dgraphdata(i + 1, 1) = 2  '点個数
            g_3Dgraphdata(i + 1, 2) = color_to_int(g_color(9))  '区分
            g_3Dgraphdata(i + 1, 3) = sdata(i, ix) '座標値
            g_3Dgraphdata(i + 1, 4) = sdata(i, iy) '座標値
            g_3Dgraphdata(i + 1, 5) = sdata(i, iz) '座標値
            g_3Dgraphdata(i + 1, 6) = sdata(i + 1, ix) '座標値
            g_3Dgraphdata(i + 1, 7) = sdata(i + 1, iy) '座標値
            g_3Dgraphdata(i + 1, 8) = sdata(i + 1, iz) '座標値
        Next

        If Not IsNothing(g_frmView3D) Then
            g_frmView3D.Dispose()
        End If
        ' The axis labels come from the combo box text, not from xyvar.
        g_frmView3D = New frmView3D
        g_frmView3D.graph_dispaxis3d = 1  '座標軸の表示
        g_frmView3D.graph_disprange3d = 1  '座標軸の範囲の表示
        g_frmView3D.forecolormode = 0

        g_frmView3D.axisname(0) = cmbXAxis.Text
        g_frmView3D.axisname(1) = cmbYAxis.Text
        g_frmView3D.axisname(2) = cmbZAxis.Text

        g_frmView3D.pctGraph.Refresh()

        disp_3Dresult = 0
        Exit Function

        'エラー処理
L0:
        disp_3Dresult = 1
        g_message = "計算結果の表示に問題があります。(disp_3Dresult)"

    End Function


    '２階微分方程式から境界値問題用のp,q,r関数を作る
    Private Function set_pqrfunc(ByVal no As Integer, ByVal st() As String,
                                        ByRef pqr() As String) As Integer
        ' Splits one equation written as p*DIF2(Y,X)+q*DIF1(Y,X)+r*Y+s=0, in that order, into q/p,
        ' r/p and s/p. For 'DIF2(Y,X)-DIF1(Y,X)-2*Y+2' the results are '-1/1', '(-2)/(1)' and
        ' '(+2)/1'. A missing DIF1 or Y term gives "0". The last non-'@' line is used, and nq
        ' counts the '@' lines.
        Dim i As Integer
        Dim c As Integer
        Dim lp1 As Integer
        Dim lp2 As Integer
        Dim lp3 As Integer
        Dim st1 As String
        Dim st2 As String
        Dim st3 As String
        Dim st4 As String
        Dim stdummy As String
        Dim stplus As String
        Dim sttemp As String

        On Error GoTo L1
        sttemp = ""
        nq = 0
        ReDim sq(100)
        '境界条件を集める
        For i = 0 To no - 1  '入力文字列の要素を順番に
            If SLeft(st(i), 1) <> "@" Then
                c = i
                sttemp = st(c)
            Else  '境界条件のとき
                sq(nq) = SRight(st(i), Len(st(i)) - 1)
                nq = nq + 1
            End If
        Next i
        ReDim Preserve sq(nq - 1)

        If SRight(sttemp, 2) = "=0" Then  '右辺は0にして下さい
            sttemp = SLeft(sttemp, Len(sttemp) - 2)
        Else
            g_message = "右辺は0にして下さい。"
            Return 1
        End If


        'p,q,rの係数に対応する式の作成
        lp3 = Len("DIF2(")

        lp1 = InStr(1, sttemp, "DIF2(")
        If lp1 = 0 Then
            GoTo L1
        End If

        ' The text before DIF2( must be empty, a lone sign, or a factor ending in '*'; anything
        ' else is rejected.
        st1 = SLeft(sttemp, lp1 - 1)
        If st1 = "" Then
            st1 = "1"
        ElseIf st1 = "-" Then
            st1 = "(-1)"
        ElseIf st1 = "+" Then
            st1 = "1"
        ElseIf SRight(st1, 1) = "*" Then
            st1 = SLeft(st1, Len(st1) - 1)
            st1 = "(" + st1 + ")"
        Else
            GoTo L1
        End If

        st2 = SRight(sttemp, Len(sttemp) - (lp1 + lp3 - 1))

        lp1 = InStr(1, st2, ")")
        st3 = SLeft(st2, lp1 - 1)
        st4 = SRight(st2, Len(st2) - lp1)

        ' The names come from the DIF2 arguments and replace any earlier tables, so calc_bprob and
        ' disp_result(1) see exactly one x and one y.
        nxvar = 1
        nyvar = 1
        ReDim xvar(0)
        ReDim yvar(0)
        lp1 = InStr(1, st3, ",")
        yvar(0) = UCase(SLeft(st3, lp1 - 1))
        xvar(0) = UCase(SRight(st3, Len(st3) - lp1))

        lp1 = InStr(1, st4, "DIF1(", CompareMethod.Text)
        If lp1 > 0 Then
            stplus = SLeft(st4, lp1 - 1)
            stdummy = SRight(stplus, 1)
            If stdummy = "*" Then
                pqr(0) = "(" + SLeft(stplus, Len(stplus) - 1) + ")/(" + st1 + ")"
            ElseIf stdummy = "+" Then
                pqr(0) = "1/" + st1
            ElseIf stdummy = "-" Then
                pqr(0) = "-1/" + st1
            Else
                GoTo L1
            End If
            ' lp3 still holds the length of 'DIF2(', which equals that of 'DIF1(', so this drops
            ' the DIF1( call through its sign and opening parenthesis; the next lines drop its
            ' arguments.
            st4 = SRight(st4, Len(st4) - (lp1 + lp3 - 1))  '１階微分を解析
            lp1 = InStr(1, st4, ")")
            st4 = SRight(st4, Len(st4) - lp1)
        Else
            pqr(0) = "0"
        End If

        ' The first place where the dependent name appears as text in the remainder is taken as
        ' the r*Y term.
        lp1 = InStr(1, st4, yvar(0), CompareMethod.Text)
        lp3 = Len(yvar(0))

        If lp1 > 0 Then
            stplus = SLeft(st4, lp1 - 1)
            stdummy = SRight(stplus, 1)
            If stdummy = "*" Then
                pqr(1) = "(" + SLeft(stplus, Len(stplus) - 1) + ")/(" + st1 + ")"
            ElseIf stdummy = "+" Then
                pqr(1) = "1/" + st1
            ElseIf stdummy = "-" Then
                pqr(1) = "-1/" + st1
            Else
                GoTo L1
            End If
            ' Whatever follows the Y term is kept as s.
            st4 = SRight(st4, Len(st4) - (lp1 + lp3 - 1))  'YVARを解析
        Else
            pqr(1) = "0"
        End If

        If st4 <> "" Then
            pqr(2) = "(" + st4 + ")" + "/" + st1
        Else
            pqr(2) = "0"
        End If

        Return 0

L1:
        set_pqrfunc = 1
        g_message = "p,q,r,s関数の入力に問題があります。(set_pqrfunc)"
    End Function


    Private Sub cmdCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        'テキスト文字列のコピー
        Clipboard.SetDataObject(txtEquation.SelectedText)

    End Sub


    Private Sub cmdPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPaste.Click

        'テキスト文字列の貼付け
        Dim orgtext As String
        Dim get_text As System.Windows.Forms.IDataObject
        orgtext = ""
        get_text = System.Windows.Forms.Clipboard.GetDataObject()
        ' Only text is pasted; with no text on the clipboard, the selection is replaced by an
        ' empty string.
        If get_text.GetDataPresent(DataFormats.Text) = True Then
            orgtext = get_text.GetData(DataFormats.Text).ToString()
        End If
        txtEquation.SelectedText = orgtext
    End Sub

    Private Sub cmdToGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdToGrid.Click

        On Error GoTo L0
        '計算結果をグリッドに
        Dim i As Integer
        Dim no As Integer
        Dim st() As String

        g_message = "グリッドへの書き出しに問題があります。"

        '上書きの確認
        If MsgBox("グリッドへ上書きします。よろしいですか。",
        MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' Each line goes to column 1, rows 1..no.
        no = txtEquation.Lines.Length
        ReDim st(no - 1)
        For i = 0 To no - 1
            st(i) = txtEquation.Lines(i)
        Next
        gr_rownumber = no
        gr_colnumber = 1
        ' Row 0 and column 0 of gr_data are left unused, matching the 1-based layout that
        ' set_currentgrid receives.
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To no - 1

            gr_data(i + 1, 1) = st(i)
        Next
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


    Private Sub cmdFromGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFromGrid.Click

        'エラー処理
        On Error GoTo L0

        Dim i As Integer
        Dim st As String

        g_message = "グリッドからの読み込みに問題があります。"

        '上書きの確認
        If MsgBox("グリッドからデータを読み込みます。よろしいですか。",
        MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Column 1 of the current page's rows is joined with g_crlf between lines, with no
        ' trailing separator after the last row.
        st = ""
        For i = 1 To g_rownumber(g_currentpage)
            If i < g_rownumber(g_currentpage) Then
                st &= g_grid(g_currentpage, i, 1) & g_crlf
            Else
                st &= g_grid(g_currentpage, i, 1)
            End If
        Next

        txtEquation.Text = st

        Exit Sub
        'エラー処理
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


    Private Sub cmdLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        ' Runs the same preparation as an initial-value solve, without integrating, only to fill
        ' the axis combo boxes. Y defaults to the second name; Z is filled only when there are at
        ' least three names. With a single name, Items(1) fails and the handler reports failure.
        On Error GoTo L1
        '計算に必要な方程式やグラフデータの初期化を行う
        Dim ind As Integer
        Dim no As Integer
        Dim no2 As Integer
        Dim st(100) As String
        Dim st2(100) As String

        '計算式の取得
        ind = get_equation(no, st)
        If ind = 1 Then
            GoTo L1
        End If

        '1階連立にする
        ind = change_equation(no, st, no2, st2)
        If ind = 1 Then GoTo L1

        '逆ポーランド化
        ind = set_porlandeq(no2, st2)
        If ind = 1 Then GoTo L1

        cmbXAxis.Items.Clear()
        cmbYAxis.Items.Clear()
        cmbZAxis.Items.Clear()

        For ind = 0 To nxyvar - 1
            cmbXAxis.Items.Add(xyvar(ind))
        Next
        cmbXAxis.Text = cmbXAxis.Items(0)

        For ind = 0 To nxyvar - 1
            cmbYAxis.Items.Add(xyvar(ind))
        Next
        cmbYAxis.Text = cmbYAxis.Items(1)

        If nxyvar >= 3 Then
            For ind = 0 To nxyvar - 1
                cmbZAxis.Items.Add(xyvar(ind))
            Next
            cmbZAxis.Text = cmbZAxis.Items(2)
        End If

        Exit Sub

L1:
        MsgBox("設定に失敗しました。")
    End Sub


    Private Sub txtDiv_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiv.TextChanged
        If Val(txtDiv.Text) <> 0 Then
            ' Shows the step width to four decimals, for example 0 to 10 over 1000 divisions gives
            ' "0.0100". The same formula is repeated in the start and end handlers so any edit
            ' refreshes it.
            lblDiff.Text = Format((Val(txtEnd.Text) - Val(txtStart.Text)) / Val(txtDiv.Text), "0.0000")
        Else
            lblDiff.Text = ""
        End If
    End Sub

    Private Sub txtStart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStart.TextChanged
        If Val(txtDiv.Text) <> 0 Then
            lblDiff.Text = Format((Val(txtEnd.Text) - Val(txtStart.Text)) / Val(txtDiv.Text), "0.0000")
        Else
            lblDiff.Text = ""
        End If
    End Sub

    Private Sub txtEnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEnd.TextChanged
        If Val(txtDiv.Text) <> 0 Then
            lblDiff.Text = Format((Val(txtEnd.Text) - Val(txtStart.Text)) / Val(txtDiv.Text), "0.0000")
        Else
            lblDiff.Text = ""
        End If
    End Sub

    Private Sub cmdIDisp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIDisp.Click
        '計算をしなおさずに、グラフの軸だけ入れ替えてその結果を表示する
        Dim ind As Integer

        ' Redraws from the stored sdata without recalculating, so it needs an earlier successful
        ' solve.
        On Error GoTo L1
        g_message = "計算が実行されていない可能性があります。"

        If chk3D.Checked = True And chkTAdd.Checked = True Then
            g_message = "3D表示のときの追加はできません。"
            GoTo L1
        End If

        If bmode = 0 Then  '初期値問題のとき
            '結果の読込
            If chk3D.Checked = False Then
                ind = disp_result(0)
                If ind = 1 Then GoTo L1
            Else
                ind = disp_3Dresult()
                If ind = 1 Then GoTo L1
            End If
        Else  '境界値問題のとき
            ind = disp_result(1)
            If ind = 1 Then GoTo L1
        End If
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub chk3D_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk3D.CheckedChanged
        ' The Z axis selector is used only by the 3D display.
        If chk3D.Checked = True Then
            lblZAxis.Enabled = True  'z軸
            cmbZAxis.Enabled = True  'z軸
        Else
            lblZAxis.Enabled = False  'z軸
            cmbZAxis.Enabled = False  'z軸
        End If
    End Sub


    Private Sub cmdRep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRep.Click
        '解説
        Dim tmptext As String

        ' Each line goes through resprint before a text window is opened. The window is then
        ' centred in the main window at 470 by 300.
        tmptext = ""
        resprint(tmptext)

        tmptext = "微分の表記法"
        resprint(tmptext)
        tmptext = "　変数名は基本的に自由です。"
        resprint(tmptext)
        tmptext = "　d^2y/dx^2→dif2(y,x)，dy/dx→dif1(y,x)"
        resprint(tmptext)

        tmptext = ""
        resprint(tmptext)
        tmptext = "２階常微分方程式の初期値問題"
        resprint(tmptext)
        tmptext = "　連立方程式が可能です。改行しながら入力して下さい。"
        resprint(tmptext)
        tmptext = "　例: f(dif2(y,x), dif1(y,x), y, x)=0"
        resprint(tmptext)
        tmptext = "　自由な入力が可能です。右辺は必ずしも0にする必要はありません。"
        resprint(tmptext)
        tmptext = "　初期条件は @y=0 や @dif1(y,x)=1 のように @ を付けて指定します。"
        resprint(tmptext)
        tmptext = "　この場合の右辺は定数です。"
        resprint(tmptext)
        tmptext = "　例１"
        resprint(tmptext)
        tmptext = "  dif1(y,x)+y-sin(x)=0"
        resprint(tmptext)
        tmptext = "  @y=5"
        resprint(tmptext)
        tmptext = "　例２"
        resprint(tmptext)
        tmptext = "  dif2(y,x)=-y"
        resprint(tmptext)
        tmptext = "  @y=1"
        resprint(tmptext)
        tmptext = "  @dif1(y,x)=0"
        resprint(tmptext)

        tmptext = ""
        resprint(tmptext)
        tmptext = "２階常微分方程式の境界値問題"
        resprint(tmptext)
        tmptext = "　線形微分方程式だけしか扱えません。"
        resprint(tmptext)
        tmptext = "　p(x)*dif2(y,x)+q(x)*dif1(y,x)+r(x)*y+s(x)=0"
        resprint(tmptext)
        tmptext = "　の形で入力して下さい（順番も）。右辺は 0 にして下さい。"
        resprint(tmptext)
        tmptext = "　境界条件は @y=0 のように改行を挟んで２つの @ の式で指定します。"
        resprint(tmptext)
        tmptext = "　最初の条件が実行区間の始まりでの条件、"
        resprint(tmptext)
        tmptext = "　改行した次の条件が実行区間の終りでの条件です。"
        resprint(tmptext)
        tmptext = "　例"
        resprint(tmptext)
        tmptext = "  dif2(y,x)-dif1(y,x)-2*y+2=0"
        resprint(tmptext)
        tmptext = "  @y=0"
        resprint(tmptext)
        tmptext = "  @y=0"
        resprint(tmptext)

        g_restextcaption = "入力解説"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText

        g_frmResultText.Width = 470
        g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2

    End Sub

    Private Sub rdbBoundary_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbBoundary.CheckedChanged
        ' A boundary solve defaults to 100 divisions and records every point; this runs whenever
        ' the button's checked state changes.
        txtDiv.Text = "100"
        txtMes.Text = "1"
    End Sub

    Private Sub rdbInitial_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbInitial.CheckedChanged
        ' An initial-value solve defaults to 1000 steps, each recorded.
        txtDiv.Text = "1000"
        txtMes.Text = "1"
    End Sub
End Class
