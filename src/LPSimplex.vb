' Solves linear programs with the tableau simplex method: in one phase when every constraint ends
' up "<=" after sign fixing, otherwise in two phases with artificial variables. Results go out
' through shared grid and text globals. set_lpexpression parses model text into glp_table.
' read_data turns that table into pcdata and padata, and set_data builds the starting tableau.
' linear_max then drives linear, which alternates chk_pivot and do_pivot, with change_basvar and
' change_phase run between the phases. All solver state lives in module fields, so get_lpresult,
' rep_simplex1, rep_simplex2 and get_simplexans each rerun read_data and set_data before solving.
Option Compare Text

Module LPSimplex

    ''' <summary>
    ''' Result record filled only by get_simplexans: max copies the maximize flag, nvar and ncvar
    ''' are the column and row counts, name, ans and bas give each column's name, value and a 1 flag
    ''' when basic, z is the objective already sign-corrected for minimization, and cans holds one
    ''' value per current row.
    ''' </summary>
    Public Structure simplexans
        Dim max As Boolean
        Dim nvar As Integer
        Dim ncvar As Integer
        Dim bas() As Integer
        Dim name() As String
        Dim z As Double
        Dim ans() As Double
        Dim cans() As Double
    End Structure

    ''' <summary>
    ''' Counts a free variable twice, because read_data splits each name ending in "!" into _1 and
    ''' _2 columns.
    ''' </summary>
    Private pvar As Integer                      '変数の数
    ''' <summary>
    ''' Tableau columns excluding the right-hand side: pvar + slvar + artvar after set_data, cut to
    ''' pvar + slvar by change_phase; index gvar of adata, cdata and ddata is the right-hand side.
    ''' </summary>
    Private gvar As Integer                      '変数の数 スラック含む
    ''' <summary>
    ''' Rows currently in the tableau; change_basvar decrements it when it removes an all-zero row,
    ''' so every loop bounded by pcond skips removed rows.
    ''' </summary>
    Private pcond As Integer                    '条件式の数
    ''' <summary>
    ''' Rows dispdata shows below the name header: the constraints plus the Z row, plus the W row
    ''' while phase_no is 1.
    ''' </summary>
    Private gcond As Integer                    '条件式の数
    ''' <summary>
    ''' read_data fills pcdata and padata from glp_table; set_data later reallocates both to keep
    ''' the starting tableau's costs and columns for the original and slack columns, which the
    ''' result code reads after pivoting has changed adata.
    ''' </summary>
    Private pcdata() As Double                   '目的関数の係数
    Private padata(,) As Double                   '左辺の係数
    Private pvarname() As String                 '変数名
    Private pcomp() As String                    '比較演算子
    ''' <summary>
    ''' Per original row, -1 when the row ends up "&gt;=" in a maximization or "&lt;=" in a
    ''' minimization after set_data's sign fixing, else 1; the result code multiplies padata rows by
    ''' it when rebuilding basis columns.
    ''' </summary>
    Private rsign() As Integer                   '右辺符号

    ''' <summary>
    ''' The entry at index gvar is the current objective value in the tableau's maximizing sign
    ''' convention.
    ''' </summary>
    Private cdata() As Double                    'Z行の係数
    ''' <summary>
    ''' Allocated only when phase_no is 1, and read only on the two-phase path (mode 1 pivots,
    ''' change_basvar, dispdata's W row).
    ''' </summary>
    Private ddata() As Double                    '補助関数W行の係数
    Private adata(,) As Double                    'シンプレックス表の係数
    Private varname() As String                  '変数名
    ''' <summary>
    ''' basvar(i) is the column basic in tableau row i; do_pivot and change_basvar overwrite it at
    ''' each pivot, and the result code uses it to scatter the right-hand side into per-column
    ''' values.
    ''' </summary>
    Private basvar() As Integer                  '初期解の基底変数 (変数番号)
    ''' <summary>
    ''' Maps each current tableau row to its row in the starting tableau; it starts as the identity
    ''' and change_basvar shifts it up on a row deletion, so rsign and padata can still be indexed
    ''' by the starting row.
    ''' </summary>
    Private rowno() As Integer
    ''' <summary>
    ''' When 0, chk_pivot keeps the earliest of tied most-negative columns; any other value lets a
    ''' later tied column win.
    ''' </summary>
    Public g_basisin As Integer                  '初期解での非基底変数の状況 (1=正値 0=零値)
    ''' <summary>
    ''' When 0, the ratio test keeps the earliest of tied rows; any other value lets a later tied
    ''' row win.
    ''' </summary>
    Public g_basisout As Integer                 '初期解での基底変数の状況 (0=正値 1=零値)
    Private pivot_in As Integer                  'ピボットオン列
    Private pivot_out As Integer                 'ピボットオン行
    Private maximize As Boolean                  '最大化問題ならTrue
    Private phase_no As Integer                  '0=1段階 1=2段階
    Private zname As String                      'Z行の名前
    Private wname As String                      'W行の名前
    ''' <summary>
    ''' Slack columns occupy pvar to pvar + slvar - 1 and artificial columns follow them, each in
    ''' the order set_data met its rows.
    ''' </summary>
    Private slvar As Integer
    Private artvar As Integer
    ''' <summary>
    ''' Step budget set by the caller before linear_max; linear stops with result 1 once nowstep
    ''' reaches it, and linear_max sets it to nowstep when a run ends.
    ''' </summary>
    Private maxstep As Integer
    ''' <summary>
    ''' Step count across both phases, including the transition steps linear_max adds between them.
    ''' </summary>
    Private nowstep As Integer
    ''' <summary>
    ''' Copied from g_err0 by read_data; every sign, zero and tie test in the pivot code compares
    ''' against it.
    ''' </summary>
    Private er As Double                         '誤差
    Private pivot_message As String
    ''' <summary>
    ''' delmax counts rows change_basvar removed and delrow lists their zero-based positions in the
    ''' starting tableau, which disptext prints.
    ''' </summary>
    Private delmax As Integer
    Private delrow() As Integer

    Public glp_rownumber As Integer
    Public glp_colnumber As Integer
    ''' <summary>
    ''' Row 0 holds variable names in columns 1 to glp_colnumber - 2, a trailing "!" marking a free
    ''' variable; row 1 is the objective with MAX or MIN in the last column; later rows hold
    ''' coefficients, the comparison in column glp_colnumber - 1 and the right-hand side in column
    ''' glp_colnumber.
    ''' </summary>
    Public glp_table(,) As Object               'exp表のデータ
    Public glp_maximize As Boolean              'lpexp最大化問題ならTrue
    ''' <summary>
    ''' Taken from cdata(gvar) without a sign change, so for a minimization it holds the negated
    ''' minimum.
    ''' </summary>
    Public glp_result As Double                 '（最小化）結果
    Public glp_xans() As Double                 '（変数）解
    Public glp_varname() As String               '変数名
    ''' <summary>
    ''' Copies a solved tableau into glp_xans, folding each split free variable back into one value,
    ''' and into glp_result; get_lpresult calls it only after linear_max reports an optimum.
    ''' </summary>
    Private Function set_result() As Integer
        On Error GoTo L0
        Dim i, j As Integer
        Dim x() As Double

        ' glp_colnumber - 2 input variable columns give indices 0 to glp_colnumber - 3.
        ReDim glp_varname(glp_colnumber - 3)
        ReDim glp_xans(glp_colnumber - 3)
        ' x is indexed by tableau column; columns that are not basic stay 0.
        ReDim x(gvar - 1)

        glp_maximize = maximize
        glp_result = cdata(gvar)
        For i = 0 To pcond - 1
            x(basvar(i)) = adata(i, gvar)
        Next i

        j = 0
        For i = 0 To glp_colnumber - 3
            glp_varname(i) = glp_table(0, i + 1)
            ' A name ending in "!" was split into two columns by read_data, so its value is their
            ' difference and j skips both; columns holding 0 and 2.5 give -2.5.
            If SRight(glp_varname(i), 1) = "!" Then
                glp_xans(i) = x(j) - x(j + 1)
                j = j + 2
            Else
                glp_xans(i) = x(j)
                j = j + 1
            End If
        Next i
        Return (1)

L0:
        g_message = "処理に問題があります。(set_result)"
        Return (0)
    End Function
    ''' <summary>
    ''' Runs the whole pipeline from glp_table to glp_xans and returns 1 on an optimum, 0 otherwise;
    ''' every failure path ends at L1, which replaces any message set earlier with a general one.
    ''' </summary>
    Public Function get_lpresult() As Integer
        On Error GoTo L1
        Dim mode As Integer
        Dim st As String

        mode = read_data()
        If mode = 0 Then GoTo L1

        If set_data() = 0 Then GoTo L1

        ' 1000 is the budget for a full solve; linear also caps each of its calls at 1000 pivots.
        maxstep = 1000
        ' Only result 1 (optimum) is accepted; a run stopped by the budget, an unbounded or
        ' infeasible one, and an error all take the failure path.
        mode = linear_max(st)

        If mode = 1 Then
            If set_result() = 0 Then GoTo L1
        Else
            g_message = "途中段階です。(get_lpresult)"
            GoTo L1
        End If

        Return (1)

L1:
        g_message = "処理できません。(get_lpresult)"
        Return (0)
    End Function
    ''' <summary>
    ''' Rebuilds the problem from glp_table and replays the simplex for at most n steps, then shows
    ''' that tableau through dispdata; nothing carries over between calls, so showing the next step
    ''' means calling again with n + 1.
    ''' </summary>
    Public Function rep_simplex1(ByRef n As Integer, ByVal mode As Integer) As Integer
        On Error GoTo L1
        Dim st As String
        Dim no As Integer

        g_message = "処理できません。(rep_lpresult)"

        no = read_data()
        If no = 0 Then GoTo L1

        If set_data() = 0 Then GoTo L1

        maxstep = n

        no = linear_max(st)
        ' Results 1 (optimum) and 0 (stopped by the budget) show the tableau and succeed; -1
        ' (unbounded or infeasible) shows it but returns 0; -2 and -10 return 0 with no display.
        If no = 1 Then
            dispdata(st, mode)
        Else
            If no = 0 Then
                dispdata(st, mode)
            ElseIf no = -1 Then
                dispdata(st, mode)
                GoTo L1
            Else
                GoTo L1
            End If
        End If

        ' n is written only on success, with the steps taken, which is below the requested n when
        ' the run ended early.
        n = nowstep

        Return (1)

L1:
        Return (0)
    End Function
    ''' <summary>
    ''' Same replay as rep_simplex1, except that an optimum is shown as the sensitivity grid from
    ''' dispgridresult instead of the final tableau.
    ''' </summary>
    Public Function rep_simplex2(ByRef n As Integer, ByVal mode As Integer) As Integer
        On Error GoTo L1
        Dim st As String
        Dim no As Integer

        g_message = "処理できません。(rep_lpresult)"

        no = read_data()
        If no = 0 Then GoTo L1

        If set_data() = 0 Then GoTo L1

        maxstep = n

        no = linear_max(st)
        If no = 1 Then
            dispgridresult()
        Else
            If no = 0 Then
                dispdata(st, mode)
            ElseIf no = -1 Then
                dispdata(st, mode)
                GoTo L1
            Else
                GoTo L1
            End If
        End If

        n = nowstep

        Return (1)

L1:
        Return (0)

    End Function
    ''' <summary>
    ''' Solves with a 1000-step budget and, on an optimum, fills sans with per-column values, basis
    ''' flags and names, the objective, and per-row values formed from cj and the matrix mat_inv
    ''' returns; it returns 1 only in that case.
    ''' </summary>
    Public Function get_simplexans(ByRef sans As simplexans) As Integer
        On Error GoTo L1
        Dim i, j, k, jstat, jrow As Integer
        Dim xkijun As Double
        Dim st As String
        Dim x() As Double
        Dim bas() As Integer
        Dim p10(,), p20(,), p1(,) As Double
        Dim cj(), bi(), yi1(), dj1() As Double

        g_message = "処理できません。(rep_lpresult)"

        jstat = read_data()
        If jstat = 0 Then GoTo L1

        If set_data() = 0 Then GoTo L1

        maxstep = 1000
        jstat = linear_max(st)
        If jstat = 1 Then
            ' set_data negated a minimization's costs so the tableau always maximizes; the
            ' objective is therefore negated back: min 2x with optimum x = 3 leaves -6 in
            ' cdata(gvar) and reports 6.
            If maximize = True Then
                xkijun = cdata(gvar)
                st = "最大値"
            Else
                xkijun = -cdata(gvar)
                st = "最小値"
            End If

            ReDim x(gvar - 1)
            ' bas covers only original and slack columns; the loop below uses it to split those
            ' columns into basic and non-basic.
            ReDim bas(pvar + slvar - 1)
            ReDim p10(pcond - 1, pcond - 1)
            ReDim p20(pcond - 1, pcond - 1)
            ReDim cj(pcond - 1)
            ReDim bi(pcond - 1)
            ReDim yi1(pcond - 1)
            ' There are pvar + slvar - pcond non-basic columns; when that count is zero, upper
            ' bound 0 is used so p1 and dj1 still get one element.
            If pvar + slvar - pcond - 1 < 0 Then
                ReDim p1(pcond - 1, pvar + slvar - pcond)
                ReDim dj1(pvar + slvar - pcond)
            Else
                ReDim p1(pcond - 1, pvar + slvar - pcond - 1)
                ReDim dj1(pvar + slvar - pcond - 1)
            End If

            For i = 0 To pcond - 1
                x(basvar(i)) = adata(i, gvar)
                bas(basvar(i)) = 1
            Next i

            j = 0
            k = 0

            ' Columns are visited in index order, so the j-th basic column becomes column j of p10
            ' and entry j of cj and bi, and the k-th non-basic one column k of p1 and entry k of
            ' dj1; rows are read from the starting tableau through rowno, so deleted rows are
            ' skipped.
            For i = 0 To pvar + slvar - 1
                If bas(i) = 1 Then        ' 基底変数
                    If maximize = True Then
                        cj(j) = pcdata(i)
                    Else
                        cj(j) = -pcdata(i)
                    End If
                    For jrow = 0 To pcond - 1
                        p10(jrow, j) = rsign(rowno(jrow)) * padata(rowno(jrow), i)
                    Next jrow
                    bi(j) = x(i)
                    j = j + 1
                Else
                    If maximize Then
                        dj1(k) = -cdata(i)
                    Else
                        dj1(k) = cdata(i)
                    End If
                    For jrow = 0 To pcond - 1
                        p1(jrow, k) = rsign(rowno(jrow)) * padata(rowno(jrow), i)
                    Next jrow
                    k = k + 1
                End If
            Next i

            ' mat_inv is given p10 and pcond and fills p20; yi1(i) is then the sum over k of cj(k)
            ' * p20(k, i), one value per current row.
            Call mat_inv(p10, pcond, p20)

            For i = 0 To pcond - 1
                yi1(i) = 0
                For k = 0 To pcond - 1
                    yi1(i) = yi1(i) + cj(k) * p20(k, i)
                Next k
            Next i

            sans.max = maximize
            ' Here gvar equals pvar + slvar, because linear_max returns 1 only after a one-phase
            ' solve, where artvar is 0, or after change_phase.
            sans.nvar = gvar
            sans.ncvar = pcond
            ReDim sans.name(sans.nvar - 1)
            ReDim sans.bas(sans.nvar - 1)
            ReDim sans.ans(sans.nvar - 1)
            ReDim sans.cans(sans.ncvar - 1)
            sans.z = xkijun
            For i = 0 To gvar - 1
                sans.ans(i) = 0
                sans.bas(i) = 0
                sans.name(i) = varname(i)
            Next i
            ' Basic columns take their row's right-hand side; cans follows the current row order,
            ' which differs from the input order once change_basvar has deleted rows.
            For i = 0 To pcond - 1
                sans.ans(basvar(i)) = adata(i, gvar)
                sans.bas(basvar(i)) = 1
                sans.cans(i) = yi1(i)
            Next i

        ElseIf jstat = 0 Then
            g_message = "ステップが最後まで来ました。（" & Format(maxstep) & "）"
            GoTo L1
        Else
            GoTo L1
        End If
        Return (1)
L1:
        Return (0)
    End Function
    ''' <summary>
    ''' Parses glp_table into pvar, pcond, pcdata, padata, pcomp and pvarname and sets maximize;
    ''' returns 1, or 0 when a comparison is not an accepted spelling or any error occurs.
    ''' </summary>
    Public Function read_data() As Integer
        On Error GoTo L1
        Dim i, k, j As Integer
        Dim glp_colume As Integer
        Dim pslack() As Integer
        Dim pocom() As String
        Dim st As String

        er = g_err0                             '誤差

        ' Two columns of the table hold the comparison and the right-hand side rather than
        ' variables, and glp_rownumber counts the objective line too, hence -2 and -1.
        glp_colume = glp_colnumber - 2           '条件式のデータ数
        pcond = glp_rownumber - 1                '条件式の数

        ReDim pslack(glp_colume - 1)
        ReDim pocom(glp_colume - 1)

        For i = 0 To glp_colume - 1
            pocom(i) = glp_table(0, i + 1)   '目的関数項
        Next i

        '変数項のカウント
        j = 0
        ' A free variable counts as two columns, so names x, y! and z give pvar = 4.
        For i = 0 To glp_colume - 1
            If SRight(pocom(i), 1) = "!" Then
                pslack(i) = 1
                j = j + 2
            Else
                j = j + 1
            End If
        Next i
        pvar = j
        ReDim padata(pcond - 1, pvar)
        ReDim pcdata(pvar)
        ReDim pcomp(pcond - 1)
        ReDim pvarname(pvar - 1)

        ' Anything in that cell other than MIN, in any letter case and including an empty cell,
        ' means maximize.
        st = glp_table(1, glp_colume + 2)
        If StrComp(glp_table(1, glp_colume + 2), "MIN", vbTextCompare) = 0 Then
            maximize = False
        Else
            maximize = True
        End If

        '変数名の作成
        j = 0
        For i = 0 To glp_colume - 1
            If pslack(i) = 0 Then
                pvarname(j) = pocom(i)
                j = j + 1
            Else
                ' y! becomes y_1 and y_2, the positive and negative parts of y.
                pvarname(j) = SLeft(pocom(i), Len(pocom(i)) - 1) & "_1"
                j = j + 1
                pvarname(j) = SLeft(pocom(i), Len(pocom(i)) - 1) & "_2"
                j = j + 1
            End If
        Next i

        j = 0
        For i = 0 To glp_colume - 1
            If pslack(i) = 0 Then
                ' The split pair gets c and -c so that c*y equals c*y_1 - c*y_2; the constraint
                ' rows below use the same pattern.
                pcdata(j) = Val(glp_table(1, i + 1))
                j = j + 1
            Else
                pcdata(j) = Val(glp_table(1, i + 1))
                j = j + 1
                pcdata(j) = -Val(glp_table(1, i + 1))
                j = j + 1
            End If
        Next i
        ' Index pvar holds the number in the objective row's comparison column; set_data carries
        ' it into the Z row's right-hand side.
        pcdata(pvar) = Val(glp_table(1, glp_colume + 1))

        For i = 0 To pcond - 1                 '条件数  行
            j = 0
            For k = 0 To glp_colume - 1        '変数     列
                If pslack(k) = 0 Then
                    padata(i, j) = Val(glp_table(i + 2, k + 1))
                    j = j + 1
                Else
                    padata(i, j) = Val(glp_table(i + 2, k + 1))
                    j = j + 1
                    padata(i, j) = -Val(glp_table(i + 2, k + 1))
                    j = j + 1
                End If
            Next k
            ' Column pvar of padata holds the row's right-hand side.
            padata(i, pvar) = Val(glp_table(i + 2, glp_colume + 2))
        Next i
        For i = 0 To pcond - 1
            pcomp(i) = glp_table(i + 2, glp_colume + 1)
            ' Spellings are reduced to "<=", ">=" or "="; any other text sends control to L1,
            ' which returns 0.
            If pcomp(i) = "<" Or pcomp(i) = "<=" Or pcomp(i) = "=<" Then
                pcomp(i) = "<="
            ElseIf pcomp(i) = ">" Or pcomp(i) = ">=" Or pcomp(i) = "=>" Then
                pcomp(i) = ">="
            ElseIf pcomp(i) = "=" Or pcomp(i) = "==" Then
                pcomp(i) = "="
            Else
                GoTo L1
            End If
        Next i


        Return (1)
L1:
        g_message = "処理に問題があります。(read_data())"
        Return (0)

    End Function

    ''' <summary>
    ''' Builds the starting tableau: makes every right-hand side non-negative, negates a
    ''' minimization's costs, adds slack and artificial columns, picks the starting basis, and
    ''' builds the Z row and, when needed, the W row. Returns 1, or 0 on error.
    ''' </summary>
    Public Function set_data()
        On Error GoTo L0
        Dim i, k As Integer
        Dim dp As Double
        Dim bvar(), avar() As Integer
        Dim ard() As Double

        ReDim rsign(pcond - 1)
        For i = 0 To pcond - 1          'A行符号 () -1 = 逆転    符号が逆のとき等式になる条件式を入れる
            rsign(i) = 1
        Next i

        For i = 0 To pcond - 1
            ' A negative right-hand side flips the whole row and its direction, so x - y <= -2
            ' becomes -x + y >= 2 and no starting basic value is negative.
            If padata(i, pvar) < 0 Then     '右辺の係数がマイナスの場合の処理
                For k = 0 To pvar
                    padata(i, k) = -padata(i, k)    '条件式の左辺項符号逆転
                Next k
                If pcomp(i) = "<=" Then             '条件式の比較記号の逆転
                    pcomp(i) = ">="
                ElseIf pcomp(i) = ">=" Then
                    pcomp(i) = "<="
                End If
            End If

            ' rsign is decided after the flip, so it follows the row's final direction.
            If maximize = True Then
                If pcomp(i) = ">=" Then        '符号の決定（最大化のとき）
                    rsign(i) = -1
                End If

            Else
                If pcomp(i) = "<=" Then        '符号の決定（最小化のとき）
                    rsign(i) = -1
                End If

            End If

        Next i

        ' The loop runs to pvar, so the objective constant is negated too and the rest of the
        ' solver only maximizes.
        If maximize = False Then        '目的関数'の係数の符号逆転（最小化のときのみ）
            For i = 0 To pvar
                pcdata(i) = -pcdata(i)
            Next i
        End If

        slvar = 0                       'スラック変数の数
        ReDim avar(pcond - 1)
        ReDim ard(pcond - 1)
        artvar = 0                      '人工変数の数
        ReDim bvar(pcond - 1)
        phase_no = 0                    '0=一段階法 1=二段階法
        delmax = 0
        ReDim delrow(pcond - 1)
        ' A "<=" row gets a +1 slack that starts basic; an "=" row gets only an artificial; a ">="
        ' row gets a -1 surplus plus an artificial. Any artificial sets phase_no to 1, the
        ' two-phase path.
        For i = 0 To pcond - 1
            If pcomp(i) = "<=" Then
                avar(slvar) = i                 'スラック変数を表する・もし一段階法なら、基底変数と基底行
                ard(slvar) = 1
                slvar = slvar + 1
            ElseIf pcomp(i) = "=" Then
                bvar(artvar) = i
                artvar = artvar + 1
                phase_no = 1
            ElseIf pcomp(i) = ">=" Then
                avar(slvar) = i
                ard(slvar) = -1
                slvar = slvar + 1
                bvar(artvar) = i
                artvar = artvar + 1
                phase_no = 1
            Else
                MsgBox("比較記号をきちんと入れて下さい。", vbExclamation)
                Return (0)
            End If
        Next i
        gvar = pvar + slvar + artvar
        ' phase_no 1 shows the W row as well as the Z row, giving pcond + 2 rows.
        If phase_no = 1 Then        '一段階法では、行数が１つ多い
            gcond = pcond + 2
        Else
            gcond = pcond + 1
        End If

        ReDim adata(pcond - 1, gvar)      'シンプレックス表の作成
        ReDim cdata(gvar)
        If phase_no = 1 Then
            ReDim ddata(gvar)
        End If
        ReDim varname(gvar - 1)
        ReDim basvar(pcond - 1)
        ReDim rowno(pcond - 1)

        For i = 0 To pcond - 1
            rowno(i) = i
        Next i
        For k = 0 To pvar - 1
            varname(k) = pvarname(k)
        Next k

        For i = 0 To pcond - 1         '係数 b_i
            For k = 0 To pvar - 1
                adata(i, k) = padata(i, k)
            Next k
        Next i

        ' Slack k is column pvar + k in row avar(k); only +1 slacks become basic, so a ">=" row
        ' gets its basic column from the artificial loop below.
        For k = 0 To slvar - 1         'スラック変数の係数
            For i = 0 To pcond - 1
                If avar(k) = i Then
                    adata(i, pvar + k) = ard(k)    '項の値a_i
                    If ard(k) = 1 Then          '基底変数使用
                        basvar(i) = pvar + k
                    End If
                Else
                    adata(i, pvar + k) = 0
                End If
            Next i
            varname(pvar + k) = "SL" & Format(k + 1) & ""
        Next k

        ' Each artificial column is a unit column in its row and becomes that row's basic column.
        For k = 0 To artvar - 1           '人工変数の項係数
            For i = 0 To pcond - 1
                If bvar(k) = i Then
                    adata(i, pvar + slvar + k) = 1 '項の値a_i
                    basvar(i) = pvar + slvar + k           '基底変数使用
                Else
                    adata(i, pvar + slvar + k) = 0
                End If
            Next i
            varname(pvar + slvar + k) = "AR" & Format(k + 1) & ""
        Next k

        For i = 0 To pcond - 1
            adata(i, gvar) = padata(i, pvar)
        Next i

        'Z行の作成
        If maximize = True Then
            zname = "< Z>"
        Else
            zname = "<-Z>"
        End If
        ' cdata holds the negated costs, so a negative entry marks a column chk_pivot may bring
        ' in; slack and artificial columns start at 0.
        For i = 0 To pvar - 1
            cdata(i) = -pcdata(i)
        Next i

        For i = pvar To gvar - 1
            cdata(i) = 0
        Next i
        cdata(gvar) = pcdata(pvar)

        ' The W row is minus the sum of the artificial rows over the original and slack columns:
        ' artificial rows with right-hand sides 4 and 6 give ddata(gvar) = -10, and change_basvar
        ' accepts phase 1 only if that reaches 0 within er.
        If phase_no = 1 Then              '1段階法
            wname = "<-W>"
            For i = 0 To pvar + slvar - 1
                dp = 0
                For k = 0 To artvar - 1
                    dp = dp - adata(bvar(k), i)
                Next k
                ddata(i) = dp
            Next i
            For i = pvar + slvar To gvar - 1
                ddata(i) = 0
            Next i
            dp = 0
            For k = 0 To artvar - 1
                dp = dp - adata(bvar(k), gvar)
            Next k
            ddata(gvar) = dp
        End If

        ' Reallocated before any pivot to keep the starting costs and columns of the original and
        ' slack columns; index pvar + slvar is the right-hand side, which equals gvar after
        ' change_phase, so padata(row, gvar) reads a row's starting right-hand side.
        ReDim pcdata(pvar + slvar)
        ReDim padata(gcond - 1, pvar + slvar)
        For i = 0 To pvar + slvar - 1
            pcdata(i) = -cdata(i)
            For k = 0 To pcond - 1
                padata(k, i) = adata(k, i)
            Next k
        Next i
        pcdata(pvar + slvar) = cdata(gvar)
        For k = 0 To pcond - 1
            padata(k, pvar + slvar) = adata(k, gvar)
        Next k

        Return (1)

L0:
        g_message = "simplex表の作成に問題があります。(set_data)"
        Return (0)
    End Function

    ''' <summary>
    ''' Chooses the entering column, the most negative entry of ddata in mode 1 or of cdata
    ''' otherwise, and the leaving row by the minimum-ratio test, storing them in pivot_in and
    ''' pivot_out. Returns 1 for a pivot, 2 when the chosen entry is not below -er (optimal), 3 when
    ''' its column has no entry above er (unbounded), 0 on error.
    ''' </summary>
    Private Function chk_pivot(ByRef mode As Integer) As Integer
        On Error GoTo L0

        Dim i, jj As Integer
        Dim dd As Double
        Dim kk As Integer
        Dim xtheta As Double
        Dim st As String

        ' er sets tie-breaking: with g_basisin = 0 a later column must be lower by more than er,
        ' so for (-4, -4, 1) column 0 stays; otherwise a tie within er moves to the later column,
        ' here column 1.
        If g_basisin = 0 Then        '初期解の基底変数が正でないとき
            If mode = 1 Then
                dd = ddata(0)
                kk = 0
                For i = 1 To gvar - 1
                    If dd > ddata(i) + er Then
                        dd = ddata(i)
                        kk = i
                    End If
                Next i
            Else
                dd = cdata(0)
                kk = 0
                For i = 1 To gvar - 1
                    If dd > cdata(i) + er Then
                        dd = cdata(i)
                        kk = i
                    End If
                Next i
            End If
        Else
            If mode = 1 Then
                dd = ddata(0)
                kk = 0
                For i = 1 To gvar - 1
                    If dd > ddata(i) - er Then
                        dd = ddata(i)
                        kk = i
                    End If
                Next i
            Else
                dd = cdata(0)
                kk = 0
                For i = 1 To gvar - 1
                    If dd > cdata(i) - er Then
                        dd = cdata(i)
                        kk = i
                    End If
                Next i
            End If

        End If
        If dd >= -er Then Return (2)

        ' The first row with an entry above er seeds the minimum ratio; rows with entries at or
        ' below er never qualify.
        jj = 0          ' 正であるaiがあるか？
        Do While jj < pcond
            If adata(jj, kk) > er Then      '正であるaiがあれば、それを選択する
                Exit Do
            End If
            jj = jj + 1
        Loop

        If jj >= pcond Then
            g_message = "無限大の解が存在します。(chk_pivot)"
            Return (3)
        End If

        ' Ratio test over the qualifying rows: right-hand sides (6, 8) over column entries (2, 4)
        ' give ratios 3 and 2, so row 1 leaves; g_basisout decides between ties within er.
        xtheta = adata(jj, gvar) / adata(jj, kk)
        i = jj
        If g_basisout = 0 Then                  '初期解の基底変数が0以上
            For jj = i + 1 To pcond - 1
                If adata(jj, kk) > er Then          ' aj>0 のとき
                    If xtheta > adata(jj, gvar) / adata(jj, kk) + er Then   ' aj/bj < xtheta ならば
                        xtheta = adata(jj, gvar) / adata(jj, kk)
                        i = jj
                    End If
                End If
            Next jj
        Else             '初期解の基底変数が0以上でないときは、不等号逆
            For jj = i + 1 To pcond - 1
                If adata(jj, kk) > er Then          ' aj>0 のとき
                    If xtheta > adata(jj, gvar) / adata(jj, kk) - er Then   ' aj/bj < xtheta ならば
                        xtheta = adata(jj, gvar) / adata(jj, kk)
                        i = jj
                    End If
                End If
            Next jj
        End If
        pivot_in = kk
        pivot_out = i

        Return (1)

L0:
        If mode = 1 Then
            st = "第１段階"
        ElseIf mode = 2 Then
            st = "第２段階"
        Else
            st = ""
        End If
        g_message = st & "計算中に問題が発生しました。(chk_pivot)"
        Return (0)

    End Function
    ''' <summary>
    ''' One Gauss-Jordan pivot on the cell chosen by chk_pivot: records the new basic column, scales
    ''' the pivot row so the pivot becomes 1, and subtracts multiples of it from every other row and
    ''' from the Z row, plus the W row in mode 1.
    ''' </summary>
    Private Function do_pivot(ByRef mode As Integer) As Integer
        On Error GoTo L0
        Dim jj, ii As Integer
        Dim kk, ill As Integer
        Dim aa, xstar, dcom, ccom As Double
        Dim st As String

        '  ピボット計算を行う

        kk = pivot_in       ' ピボットオン列
        ill = pivot_out     ' ピポットオン行
        basvar(ill) = kk    ' 基底変数の変更

        ' ピボットオン行ｉの計算
        aa = adata(ill, kk)  '基底行をaで割る 
        ' The pivot row is scaled first because every other row is updated from its scaled values.
        For jj = 0 To gvar
            adata(ill, jj) = adata(ill, jj) / aa
        Next jj

        ' 他の行の計算
        For ii = 0 To pcond - 1                    '基底行以外の行の計算
            If ii <> ill Then
                ' xstar is read before the inner loop because that loop sets adata(ii, kk) to 0
                ' when jj reaches kk.
                xstar = adata(ii, kk)                 'aij*a_k(基底行)
                For jj = 0 To gvar
                    adata(ii, jj) = adata(ii, jj) - xstar * adata(ill, jj)
                Next jj
            End If
        Next ii
        ' Z行とW行の計算
        If mode = 1 Then    '1段階
            dcom = ddata(kk)
            ccom = cdata(kk)
            For jj = 0 To gvar
                ddata(jj) = ddata(jj) - dcom * adata(ill, jj)
                cdata(jj) = cdata(jj) - ccom * adata(ill, jj)
            Next jj
        Else                '2段階
            ccom = cdata(kk)
            For jj = 0 To gvar
                cdata(jj) = cdata(jj) - ccom * adata(ill, jj)           '2段階はW行はない
            Next jj
        End If
        Return (1)
L0:
        If mode = 1 Then
            st = "第１段階"
        ElseIf mode = 2 Then
            st = "第２段階"
        Else
            st = ""
        End If
        g_message = st & "計算中に問題が発生しました。(do_pivot)"
        Return (0)

    End Function

    ''' <summary>
    ''' Returns 1 as soon as a basic column is artificial, index pvar + slvar or more. If none is,
    ''' the loop ends and execution runs into the L0 block, which sets g_message and returns 0;
    ''' linear_max then goes straight to change_phase.
    ''' </summary>
    Private Function chk_basvar() As Integer
        On Error GoTo L0
        Dim i As Integer
        Dim advar() As Integer

        ReDim advar(gvar - 1)
        For i = 0 To gvar - 1
            advar(i) = 0
        Next i
        For i = 0 To pcond - 1
            advar(basvar(i)) = 1
        Next i

        i = 0
        Do While Not i > pcond - 1
            If Not basvar(i) < pvar + slvar Then Return (1)
            i = i + 1
        Loop

L0:
        g_message = "基底変数のチェックに問題があります。(chk_basvar)"
        Return (0)

    End Function
    ''' <summary>
    ''' After phase 1, replaces each artificial basic column with a non-basic original or slack
    ''' column that has a non-zero entry in its row, pivoting without a ratio test, and deletes rows
    ''' with no such column. Then returns 4 if more rows remain than original and slack columns, 3
    ''' if the W value differs from 0 by more than er, 2 if a right-hand side is below -er, else 1;
    ''' 0 on error.
    ''' </summary>
    Private Function change_basvar() As Integer
        On Error GoTo L0
        Dim i, k, fin, jj, kk, ill, jx As Integer
        Dim advar() As Integer
        Dim aa, dcom, ccom As Double

        ReDim advar(gvar - 1)
        For i = 0 To gvar - 1
            advar(i) = 0
        Next i
        For i = 0 To pcond - 1
            advar(basvar(i)) = 1
        Next i

        i = 0
        delmax = 0
        ' jx is the smaller of pcond and pvar + slvar and is recomputed after each deletion; rows
        ' from jx on are not examined.
        If pcond > pvar + slvar Then
            jx = pvar + slvar
        Else
            jx = pcond
        End If
        Do While Not i > jx - 1
            If Not basvar(i) < pvar + slvar Then
                fin = 0
                k = 0
                Do While k < pvar + slvar
                    ' The first column in index order that was not basic when this function
                    ' started (advar) and has an entry beyond er in this row is used.
                    If advar(k) = 0 And Math.Abs(adata(i, k)) > er Then
                        '基底変数でなく、０でない
                        fin = 1
                        kk = k
                        ill = i

                        ' ピボットオン行の計算
                        aa = adata(ill, kk)  '基底行をaで割る
                        ' Same scaling and elimination as do_pivot, done as two loops around row
                        ' ill and applied to both the Z and W rows.
                        For jj = 0 To gvar
                            adata(ill, jj) = adata(ill, jj) / aa
                        Next jj

                        ' 他の行の計算
                        For jj = 0 To ill - 1                      '基底行以外の行の計算
                            aa = adata(jj, kk)                 'aij*a_k(基底行)
                            For k = 0 To gvar
                                adata(jj, k) = adata(jj, k) - adata(ill, k) * aa
                            Next k
                        Next jj

                        For jj = ill + 1 To pcond - 1                      '基底行以外の行の計算
                            aa = adata(jj, kk)                 'aij*a_k(基底行)
                            For k = 0 To gvar
                                adata(jj, k) = adata(jj, k) - adata(ill, k) * aa
                            Next k
                        Next jj
                        ccom = cdata(kk)
                        dcom = ddata(kk)
                        For jj = 0 To gvar
                            cdata(jj) = cdata(jj) - adata(ill, jj) * ccom
                            ddata(jj) = ddata(jj) - adata(ill, jj) * dcom
                        Next jj
                        basvar(i) = kk

                        Exit Do
                    End If
                    k = k + 1
                Loop
                ' fin = 0 means no original or slack column has a usable entry in this row, so
                ' later rows, basvar and rowno shift up one place; i steps back so the shifted row
                ' is examined next.
                If fin = 0 Then                       '１行全部０のとき削除
                    For k = i To pcond - 2
                        For jj = 0 To gvar
                            adata(k, jj) = adata(k + 1, jj)
                        Next
                        basvar(k) = basvar(k + 1)   ' 基底変数
                        rowno(k) = rowno(k + 1)
                    Next
                    ' Earlier deletions were at lower positions, so i + delmax is the row's
                    ' position before any deletion: deleting position 2, then the row now at 4,
                    ' records 2 and 5.
                    delrow(delmax) = i + delmax
                    delmax = delmax + 1
                    i = i - 1
                    pcond = pcond - 1
                    If pcond > pvar + slvar Then
                        jx = pvar + slvar
                    Else
                        jx = pcond
                    End If
                End If

            End If
            i = i + 1
        Loop

        ' The checks run in this order, so too many rows is reported before infeasibility, and
        ' infeasibility before a negative right-hand side.
        If pcond > pvar + slvar Then
            g_message = "条件式の数が多すぎて解がありません。(change_basvar)"
            Return (4)
        End If

        If Math.Abs(ddata(gvar)) > er Then
            g_message = "解がありません。(change_basvar)"
            Return (3)
        End If

        For i = 0 To pcond - 1
            If adata(i, gvar) < -er Then
                g_message = "正値解がありません。(change_basvar)"
                Return (2)
            End If
        Next i

        Return (1)
L0:
        g_message = "処理に問題があります。(change_basvar)"
        Return (0)

    End Function
    ''' <summary>
    ''' Starts phase 2 by moving the right-hand side into the first artificial column's place and
    ''' setting gvar to pvar + slvar, so every later loop ignores the artificial columns while the
    ''' arrays keep their size; phase_no 2 stops dispdata showing the W row.
    ''' </summary>
    Private Function change_phase() As Integer
        On Error GoTo L0
        Dim i As Integer


        varname(pvar + slvar) = ""
        cdata(pvar + slvar) = cdata(gvar)
        For i = 0 To pcond - 1
            adata(i, pvar + slvar) = adata(i, gvar)
        Next i

        gvar = pvar + slvar
        gcond = pcond + 1
        phase_no = 2

        Return (1)
L0:
        g_message = "処理に問題があります。(change_phase)"
        Return (0)

    End Function


    ''' <summary>
    ''' Pivots in the given mode until chk_pivot reports an end or nowstep reaches maxstep. Returns
    ''' 0 on error, 1 when the budget stops it with a pivot still pending, 2 at an optimum, 3 when
    ''' unbounded, 4 after 1000 pivots in one call.
    ''' </summary>
    Private Function linear(ByRef mode As Integer) As Integer
        On Error GoTo L0
        Dim i, icount, is1 As Integer
        Dim lp_loopmax As Integer       '無限ループチェック

        lp_loopmax = 1000

        ' Modes 0 and 1 start the step count; mode 2 continues from where phase 1 and the
        ' transition steps left it.
        If mode = 0 Or mode = 1 Then nowstep = 0


        ' A budget of 0 returns 1 before any pivot, leaving the starting tableau.
        If maxstep = 0 Then Return (1)             '終わり

        i = chk_pivot(mode)

        If i = 0 Then Return (0)        '処理に問題がある
        If i = 1 Then
            ' The budget is checked before each pivot: with maxstep = 2 in mode 0, the check at
            ' nowstep 0 passes, pivots 1 and 2 run, and the next check returns 1 with nowstep = 2.
            If nowstep >= maxstep Then           '無限ループの可能性がある
                is1 = 1
                g_message = "無限ループの可能性があります。(linear)"
                Return (is1)
            End If
        ElseIf i = 2 Then
            Return (2)           '解は最適である
        ElseIf i = 3 Then
            Return (3)          '解は求まらない
        End If
        If mode = 0 Or mode = 1 Then
            nowstep = 1
        Else
            nowstep = nowstep + 1
        End If
        icount = 0
        Do While icount < lp_loopmax
            i = do_pivot(mode)          '掃き出し
            If i = 0 Then Return (0)        '処理に問題がある

            i = chk_pivot(mode)             '次のピボットを決定

            If i = 0 Then Return (0)        '処理に問題がある
            If i = 1 Then
                If nowstep >= maxstep Then           '無限ループの可能性がある
                    is1 = 1
                    g_message = "無限ループの可能性があります。(linear)"
                    Return (is1)
                End If
            ElseIf i = 2 Then
                Return (2)           '解は最適である
            ElseIf i = 3 Then
                Return (3)          '解は求まらない
            End If
            icount = icount + 1
            nowstep = nowstep + 1
        Loop
        ' The loop ends only after lp_loopmax pivots, so is1 becomes 4.
        If icount >= lp_loopmax Then
            is1 = 4
            g_message = "無限ループの可能性があります。(linear)"
        End If
        Return (is1)
L0:
        g_message = "処理に問題があります。(linear)"
        Return (0)

    End Function
    ''' <summary>
    ''' Drives a whole solve and sets st to the caption for the tableau reached. phase_no 0 runs one
    ''' linear call in mode 0; otherwise phase 1 runs in mode 1 on the W row, then change_basvar
    ''' when an artificial is still basic, change_phase, and phase 2 in mode 2. Returns 1 at an
    ''' optimum, 0 when the budget stopped it, -1 when unbounded or infeasible, -2 at a 1000-pivot
    ''' cap, -10 on error.
    ''' </summary>
    Private Function linear_max(ByRef st As String) As Integer
        On Error GoTo L1
        Dim i, icount, modex As Integer
        Dim is1 As Integer = 0

        st = "シンプレックス表"
        If phase_no = 0 Then            '1段階法終了のとき
            modex = 0
            i = linear(modex)       ' 0=1段階法　1=2段階法1 2=2段階法2
            If i = 0 Then
                is1 = -2                '計算に問題がある
                GoTo L1
            End If
            If i = 1 Then
                st = "シンプレックス表 " & "STEP " & Str(nowstep) & " (No." & Str(nowstep) & ")"
            ElseIf i = 2 Then
                maxstep = nowstep
                is1 = 1                  '最終ステップ
                st = "最終シンプレックス表 " & "STEP " & Str(nowstep) & " (No." & Str(nowstep) & ")"
            ElseIf i = 3 Then
                maxstep = nowstep
                is1 = -1                 '解が無限大
                st = "シンプレックス表 " & "STEP " & Str(nowstep) & " (No." & Str(nowstep) & ")"
                g_message = "解をいくらでも大きくできます。"
            ElseIf i = 4 Then
                is1 = -2                 '計算に問題がある
                g_message = "無限ループの可能性があります。"
            End If
            Return (is1)

        End If

        ' icount counts the transition steps added between phases so the phase 2 STEP label can
        ' subtract them.
        icount = 1
        modex = 1
        i = linear(modex)       ' 0=1段階法　1=2段階法1 2=2段階法2

        If i = 0 Then
            is1 = -2                '計算に問題がある
            GoTo L1
        ElseIf i = 1 Then
            st = "第１段階シンプレックス表 " & "STEP " & Str(nowstep) & " (No." & Str(nowstep) & ")"
            Return (is1)
        ElseIf i = 2 Then
            ' If the budget ends exactly at phase 1's optimum, that tableau is shown and 0
            ' returned; otherwise the move toward phase 2 counts as one more step.
            If nowstep = maxstep Then
                st = "第１段階最終シンプレックス表 " & "STEP " & Str(nowstep) & " (No." & Str(nowstep) & ")"
                Return (is1)
            End If
            nowstep = nowstep + 1

            ' When an artificial is still basic, change_basvar takes another step and may end the
            ' run as infeasible; after it succeeds, or when no artificial is basic, change_phase
            ' drops the artificial columns.
            i = chk_basvar()
            If i = 1 Then
                icount = 1
                i = change_basvar()
                If i = 0 Then
                    GoTo L1
                ElseIf i = 1 Then   '一度終了
                    If nowstep = maxstep Then
                        st = "第１段階最終変形シンプレックス表 " & "STEP " & Str(nowstep - 1) & " (No." & Str(nowstep) & ")"
                        Return (is1)
                    Else
                        icount = icount + 1
                        nowstep = nowstep + 1
                    End If
                ElseIf i = 2 Then
                    maxstep = nowstep
                    is1 = -1                 '正値解がない
                    st = "第１段階最終変形シンプレックス表 " & "STEP " & Str(nowstep - 1) & " (No." & Str(nowstep) & ")"
                    g_message = "正値解がありません。"
                    Return (is1)
                ElseIf i = 3 Then
                    maxstep = nowstep
                    is1 = -1                 '実行可能解がない
                    st = "第１段階最終変形シンプレックス表 " & "STEP " & Str(nowstep - 1) & " (No." & Str(nowstep) & ")"
                    g_message = "実行可能解がありません。"
                    Return (is1)
                ElseIf i = 4 Then
                    maxstep = nowstep
                    is1 = -1                 '条件式が多く実行不可能
                    st = "第１段階最終変形シンプレックス表 " & "STEP " & Str(nowstep - 1) & " (No." & Str(nowstep) & ")"
                    g_message = "条件式が多く実行可能解がありません。"
                    Return (is1)
                End If
            End If
            '一度終了

            i = change_phase()
            If i = 0 Then GoTo L1

        ElseIf i = 3 Then
            maxstep = nowstep
            is1 = -1                 '解が無限大
            st = "第１段階シンプレックス表 " & "STEP " & Str(nowstep) & " (No." & Str(nowstep) & ")"
            g_message = "第１段階の解をいくらでも大きくできます。"
            Return (is1)
        ElseIf i = 4 Then
            is1 = -2                '計算に問題がある
            g_message = "無限ループの可能性があります。"
            Return (is1)
        End If

        ' Phase 2 works on the Z row only; its result codes map as in the one-phase branch.
        modex = 2
        i = linear(modex)       ' 0=1段階法　1=2段階法1 2=2段階法2
        If i = 0 Then
            is1 = -2                '計算に問題がある
        ElseIf i = 1 Then
            st = "第２段階シンプレックス表 " & "STEP " & Str(nowstep - icount) & " (No." & Str(nowstep) & ")"
            Return (is1)
        ElseIf i = 2 Then
            maxstep = nowstep
            is1 = 1
            ' nowstep - icount leaves the transition steps out of STEP while No. shows the raw
            ' count: two phase 1 pivots, one transition and one phase 2 pivot end with nowstep 4,
            ' labelled STEP 3, No. 4.
            st = "第２段階最終シンプレックス表 " & "STEP " & Str(nowstep - icount) & " (No." & Str(nowstep) & ")"
            Return (is1)
        ElseIf i = 3 Then
            maxstep = nowstep
            is1 = -1                 '解が無限大
            st = "第２段階シンプレックス表 " & "STEP " & Str(nowstep - icount) & " (No." & Str(nowstep) & ")"
            g_message = "解をいくらでも大きくできます。"
            Return (is1)
        ElseIf i = 4 Then
            is1 = -2                '計算に問題がある
            g_message = "無限ループの可能性があります。"
            Return (is1)
        Else
            Return (is1)
        End If
L1:
        g_message = "処理に問題があります。(linear_max)"
        Return (-10)

    End Function
    ''' <summary>
    ''' Copies the current tableau into g_resgriddata (name header, W row while phase_no is 1, Z
    ''' row, then one row per constraint labelled with its basic column) and creates a new
    ''' frmResultGrid, disposing any previous one. Mode 0 stores raw numbers; modes 1 and 2 store
    ''' dec_to_frac output.
    ''' </summary>
    Public Sub dispdata(ByRef st As String, ByVal mode As Integer)
        On Error GoTo L0
        Dim i, k, j, digit As Integer

        ' gcond is recomputed because change_basvar and change_phase alter pcond and phase_no
        ' after set_data.
        If (phase_no = 1) Then              '1段階法
            gcond = pcond + 2
        Else
            gcond = pcond + 1
        End If
        g_resgridrow = gcond
        g_resgridcol = gvar + 2
        ReDim g_resgriddata(gcond, gvar + 2)   'データサイズ指定＆初期化

        For i = 0 To gvar - 1
            g_resgriddata(0, i + 1) = varname(i)
        Next i
        g_resgriddata(0, gvar + 1) = ""
        g_resgriddata(0, gvar + 2) = ""

        i = 1
        If mode = 0 Then
            If phase_no = 1 Then
                g_resgriddata(i, 0) = wname
                For k = 0 To gvar - 1
                    g_resgriddata(i, k + 1) = ddata(k)
                Next k
                g_resgriddata(i, gvar + 1) = "="
                g_resgriddata(i, gvar + 2) = ddata(gvar)
                i = i + 1
            End If
            g_resgriddata(i, 0) = zname
            For k = 0 To gvar - 1
                g_resgriddata(i, k + 1) = cdata(k)
            Next k
            g_resgriddata(i, gvar + 1) = "="
            g_resgriddata(i, gvar + 2) = cdata(gvar)

            i = i + 1
            For j = 0 To pcond - 1
                g_resgriddata(j + i, 0) = varname(basvar(j))
                For k = 0 To gvar - 1
                    g_resgriddata(j + i, k + 1) = adata(j, k)
                Next k
                g_resgriddata(j + i, gvar + 1) = "="
                g_resgriddata(j + i, gvar + 2) = adata(j, gvar)
            Next j
        Else
            ' Any mode other than 1 leaves digit at 0.
            If mode = 1 Then
                digit = 1
            ElseIf mode = 2 Then
                digit = 0
            End If
            If (phase_no = 1) Then
                g_resgriddata(i, 0) = wname
                For k = 0 To gvar - 1
                    g_resgriddata(i, k + 1) = dec_to_frac(ddata(k), 100, digit)
                Next k
                g_resgriddata(i, gvar + 1) = "="
                g_resgriddata(i, gvar + 2) = dec_to_frac(ddata(gvar), 100, digit)
                i = i + 1
            End If
            g_resgriddata(i, 0) = zname
            For k = 0 To gvar - 1
                g_resgriddata(i, k + 1) = dec_to_frac(cdata(k), 100, digit)
            Next k
            g_resgriddata(i, gvar + 1) = "="
            g_resgriddata(i, gvar + 2) = dec_to_frac(cdata(gvar), 100, digit)
            i = i + 1
            For j = 0 To pcond - 1
                g_resgriddata(j + i, 0) = varname(basvar(j))
                For k = 0 To gvar - 1
                    g_resgriddata(j + i, k + 1) = dec_to_frac(adata(j, k), 100, digit)
                Next k
                g_resgriddata(j + i, gvar + 1) = "="
                g_resgriddata(j + i, gvar + 2) = dec_to_frac(adata(j, gvar), 100, digit)
            Next j
        End If
        g_resgridcaption = st

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid               ' フォームの新たな宣言

        Exit Sub
L0:
        MsgBox("処理できません。(dispdata)", vbExclamation)
    End Sub
    ''' <summary>
    ''' Writes the text report for an optimum: objective, per-variable values and reduced costs,
    ''' per-row slack and dual values, cost ranges and right-hand-side ranges, then any deleted
    ''' rows. The figures are computed as in dispgridresult; only the output differs.
    ''' </summary>
    Private Function disptext() As Integer
        On Error GoTo L0

        Dim xkijun, dmax, x1 As Double
        Dim x(), cj(), bi(), yi1(), dj1() As Double
        Dim bas() As Integer
        Dim p10(,), p20(,), p1(,), p2(,) As Double
        Dim v(), w(), y(), z() As Double
        Dim j, k, i, jj, jrow As Integer
        Dim st As String

        '結果を出力する
        If maximize = True Then
            xkijun = cdata(gvar)
            st = "最大値"
        Else
            xkijun = -cdata(gvar)
            st = "最小値"
        End If

        ReDim x(gvar - 1)
        ReDim bas(pvar + slvar - 1)
        ReDim p10(pcond - 1, pcond - 1)
        ReDim p20(pcond - 1, pcond - 1)
        ReDim cj(pcond - 1)
        ReDim bi(pcond - 1)
        ReDim yi1(pcond - 1)
        If pvar + slvar - pcond - 1 < 0 Then
            ReDim p1(pcond - 1, pvar + slvar - pcond)
            ReDim dj1(pvar + slvar - pcond)
        Else
            ReDim p1(pcond - 1, pvar + slvar - pcond - 1)
            ReDim dj1(pvar + slvar - pcond - 1)
        End If

        For i = 0 To pcond - 1
            x(basvar(i)) = adata(i, gvar)
            bas(basvar(i)) = 1
        Next i

        j = 0
        k = 0

        For i = 0 To pvar + slvar - 1
            If bas(i) = 1 Then        ' 基底変数
                If maximize = True Then
                    cj(j) = pcdata(i)
                Else
                    cj(j) = -pcdata(i)
                End If
                For jrow = 0 To pcond - 1
                    p10(jrow, j) = rsign(rowno(jrow)) * padata(rowno(jrow), i)
                Next jrow
                bi(j) = x(i)
                j = j + 1
            Else
                If maximize Then
                    dj1(k) = -cdata(i)
                Else
                    dj1(k) = cdata(i)
                End If
                For jrow = 0 To pcond - 1
                    p1(jrow, k) = rsign(rowno(jrow)) * padata(rowno(jrow), i)
                Next jrow
                k = k + 1
            End If
        Next i

        Call mat_inv(p10, pcond, p20)

        For i = 0 To pcond - 1
            yi1(i) = 0
            For k = 0 To pcond - 1
                yi1(i) = yi1(i) + cj(k) * p20(k, i)
            Next k
        Next i

        ' dmax marks an unbounded side; a range end still equal to it is printed as infinity or
        ' -infinity.
        dmax = 9.99999E+99

        ReDim v(pvar - 1)
        ReDim w(pvar - 1)
        ReDim y(pcond - 1)
        ReDim z(pcond - 1)
        If pvar + slvar - pcond - 1 < 0 Then
            ReDim p2(pcond - 1, pvar + slvar - pcond)
        Else
            ReDim p2(pcond - 1, pvar + slvar - pcond - 1)
        End If
        ' p2 = p20 times p1, one column per non-basic column, its rows in the basic order used for
        ' p10.
        For k = 0 To pcond - 1
            For jj = 0 To pvar + slvar - pcond - 1
                p2(k, jj) = 0
                For i = 0 To pcond - 1
                    p2(k, jj) = p2(k, jj) + p20(k, i) * p1(i, jj)
                Next i
            Next jj
        Next k

        j = 0
        ' For the j-th basic original variable each non-basic column jj gives the candidate
        ' dj1(jj) / p2(j, jj); v keeps the smallest candidate and w the largest, positive p2
        ' feeding w and negative feeding v when maximizing and the reverse when minimizing. j
        ' advances only on basic columns, matching p10's order.
        For i = 0 To pvar - 1
            w(i) = -dmax
            v(i) = dmax
            If bas(i) = 1 Then
                For jj = 0 To pvar + slvar - pcond - 1
                    If p2(j, jj) > er Then
                        x1 = dj1(jj) / p2(j, jj)
                        If maximize = True Then
                            If w(i) < x1 Then
                                w(i) = x1
                            End If
                        Else
                            If v(i) > x1 Then
                                v(i) = x1
                            End If
                        End If
                    ElseIf p2(j, jj) < -er Then
                        x1 = dj1(jj) / p2(j, jj)
                        If maximize = True Then
                            If v(i) > x1 Then
                                v(i) = x1
                            End If
                        Else
                            If w(i) < x1 Then
                                w(i) = x1
                            End If
                        End If
                    End If
                Next jj
                j = j + 1
            Else

                ' A non-basic variable's range is one-sided: when maximizing v is its reduced cost
                ' cdata(i) and w stays unbounded; when minimizing w is -cdata(i) and v stays
                ' unbounded.
                If maximize = True Then
                    w(i) = -dmax
                    v(i) = cdata(i)
                Else
                    w(i) = -cdata(i)
                    v(i) = dmax
                End If
            End If
        Next i
        ' Right-hand-side ranges use column i of p20: each basic value bi(jj) gives -bi(jj) /
        ' p20(jj, i), positive entries feeding the lower end z and negative ones the upper end y.
        For i = 0 To pcond - 1
            z(i) = -dmax
            y(i) = dmax
            For jj = 0 To pcond - 1
                If p20(jj, i) > er Then
                    x1 = -bi(jj) / p20(jj, i)
                    If z(i) < x1 Then
                        z(i) = x1
                    End If
                ElseIf p20(jj, i) < -er Then
                    x1 = -bi(jj) / p20(jj, i)
                    If y(i) > x1 Then
                        y(i) = x1
                    End If
                End If
            Next jj
        Next i

        Call resprint("")
        Call resprints("    LP 最適解  TOTAL STEP " & Format(nowstep, ""))
        Call resprint("    " & st & "  " & Format(xkijun, "0.0000"))
        Call resprint("")
        Call resprints("    変数")
        Call resprints("            値")
        Call resprint("      被約費用")
        For i = 0 To pvar - 1
            Call resprints(RSet(Format(varname(i), ""), 8))
            Call resprints(RSet(Format(x(i), "0.0000"), 14))
            Call resprint(RSet(Format(cdata(i), "0.0000"), 14))
        Next i

        Call resprint("")
        Call resprints("      行")
        Call resprints("      スラック")
        Call resprint("      双対価格")
        For i = 0 To pcond - 1
            Call resprints(RSet(Format(rowno(i) + 1, ""), 8))
            ' An "=" row has no slack column, so 0 is printed.
            If slack_col(rowno(i)) >= 0 Then
                Call resprints(RSet(Format(x(slack_col(rowno(i))), "0.0000"), 14))
            Else
                Call resprints(RSet("0.0000", 14))
            End If
            Call resprint(RSet(Format(yi1(i), "0.0000"), 14))
        Next i

        Call resprint("")
        Call resprint("    係数範囲")
        Call resprints("    変数")
        Call resprints("        現在値")
        Call resprints("      増加上限")
        Call resprint("      減少下限")
        For i = 0 To pvar - 1
            If maximize = True Then
                x1 = pcdata(i)
            Else
                x1 = -pcdata(i)
            End If
            Call resprints(RSet(varname(i), 8))
            Call resprints(RSet(Format(x1, "0.0000"), 14))
            If v(i) = dmax Then
                st = "infinity"
            Else
                st = Format(v(i), "0.0000")
            End If
            Call resprints(RSet(st, 14))
            If w(i) = -dmax Then
                st = "-infinity"
            Else
                st = Format(w(i), "0.0000")
            End If
            Call resprint(RSet(st, 14))
        Next i
        Call resprint("")
        Call resprint("    右辺範囲")
        Call resprints("      行")
        Call resprints("        現在値")
        Call resprints("      増加上限")
        Call resprint("      減少下限")
        For i = 0 To pcond - 1
            Call resprints(RSet(Format(rowno(i) + 1, ""), 8))
            ' padata(rowno(i), gvar) is the row's starting right-hand side, because gvar now
            ' equals pvar + slvar.
            Call resprints(RSet(Format(padata(rowno(i), gvar), "0.0000"), 14))
            If y(i) = dmax Then
                st = "infinity"
            Else
                st = Format(y(i), "0.0000")
            End If
            Call resprints(RSet(st, 14))
            If z(i) = -dmax Then
                st = "-infinity"
            Else
                st = Format(z(i), "0.0000")
            End If
            Call resprint(RSet(st, 14))
        Next i

        ' delrow holds zero-based positions, printed one-based.
        If delmax > 0 Then
            Call resprint("")
            Call resprint("    次の行を削除しました。")
            Call resprints("      ")
            For i = 0 To delmax - 1
                Call resprints(RSet(delrow(i) + 1, 4))
            Next i
        End If
        g_restextcaption = "最終結果"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText               ' フォームの新たな宣言

        Return (1)
L0:
        MsgBox("処理に問題があります。", vbExclamation)
        Return (0)
    End Function

    ' Column index of the slack or surplus for original row r, or -1 for an "=" row.
    Private Function slack_col(ByVal r As Integer) As Integer
        Dim j, n As Integer
        If pcomp(r) = "=" Then Return (-1)
        ' Slacks are numbered in row order, skipping "=" rows: with pvar = 2 and rows "<=", "=",
        ' ">=", row 2 maps to column 3.
        n = 0
        For j = 0 To r - 1
            If pcomp(j) <> "=" Then n = n + 1
        Next j
        Return (pvar + n)
    End Function

    ''' <summary>
    ''' Computes the same sensitivity figures as disptext and lays them out in g_resgriddata: step
    ''' count and objective, variables, rows, cost ranges and right-hand-side ranges; then creates a
    ''' new frmResultGrid with number formats and coloured cells. Returns 1, or 0 after a message
    ''' box.
    ''' </summary>
    Private Function dispgridresult() As Integer
        On Error GoTo L0
        Dim xkijun, dmax, x1 As Double
        Dim x(), cj(), bi(), yi1(), dj1() As Double
        Dim bas() As Integer
        Dim p10(,), p20(,), p1(,), p2(,) As Double
        Dim v(), w(), y(), z() As Double
        Dim j, k, i, jj, jrow As Integer
        Dim st As String

        '結果を出力する
        If maximize = True Then
            xkijun = cdata(gvar)
            st = "最大値"
        Else
            xkijun = -cdata(gvar)
            st = "最小値"
        End If

        ReDim x(gvar - 1)
        ReDim bas(pvar + slvar - 1)
        ReDim p10(pcond - 1, pcond - 1)
        ReDim p20(pcond - 1, pcond - 1)
        ReDim cj(pcond - 1)
        ReDim bi(pcond - 1)
        ReDim yi1(pcond - 1)
        If pvar + slvar - pcond - 1 < 0 Then
            ReDim p1(pcond - 1, pvar + slvar - pcond)
            ReDim dj1(pvar + slvar - pcond)
        Else
            ReDim p1(pcond - 1, pvar + slvar - pcond - 1)
            ReDim dj1(pvar + slvar - pcond - 1)
        End If

        For i = 0 To pcond - 1
            x(basvar(i)) = adata(i, gvar)
            bas(basvar(i)) = 1
        Next i

        j = 0
        k = 0

        For i = 0 To pvar + slvar - 1
            If bas(i) = 1 Then        ' 基底変数
                If maximize = True Then
                    cj(j) = pcdata(i)
                Else
                    cj(j) = -pcdata(i)
                End If
                For jrow = 0 To pcond - 1
                    p10(jrow, j) = rsign(rowno(jrow)) * padata(rowno(jrow), i)
                Next jrow
                bi(j) = x(i)
                j = j + 1
            Else
                If maximize Then
                    dj1(k) = -cdata(i)
                Else
                    dj1(k) = cdata(i)
                End If
                For jrow = 0 To pcond - 1
                    p1(jrow, k) = rsign(rowno(jrow)) * padata(rowno(jrow), i)
                Next jrow
                k = k + 1
            End If
        Next i

        Call mat_inv(p10, pcond, p20)

        For i = 0 To pcond - 1
            yi1(i) = 0
            For k = 0 To pcond - 1
                yi1(i) = yi1(i) + cj(k) * p20(k, i)
            Next k
        Next i

        dmax = 9.99999E+99

        ReDim v(pvar - 1)
        ReDim w(pvar - 1)
        ReDim y(pcond - 1)
        ReDim z(pcond - 1)
        If pvar + slvar - pcond - 1 < 0 Then
            ReDim p2(pcond - 1, pvar + slvar - pcond)
        Else
            ReDim p2(pcond - 1, pvar + slvar - pcond - 1)
        End If
        For k = 0 To pcond - 1
            For jj = 0 To pvar + slvar - pcond - 1
                p2(k, jj) = 0
                For i = 0 To pcond - 1
                    p2(k, jj) = p2(k, jj) + p20(k, i) * p1(i, jj)
                Next i
            Next jj
        Next k

        j = 0
        For i = 0 To pvar - 1
            w(i) = -dmax
            v(i) = dmax
            If bas(i) = 1 Then
                For jj = 0 To pvar + slvar - pcond - 1
                    If p2(j, jj) > er Then
                        x1 = dj1(jj) / p2(j, jj)
                        If maximize = True Then
                            If w(i) < x1 Then
                                w(i) = x1
                            End If
                        Else
                            If v(i) > x1 Then
                                v(i) = x1
                            End If
                        End If
                    ElseIf p2(j, jj) < -er Then
                        x1 = dj1(jj) / p2(j, jj)
                        If maximize = True Then
                            If v(i) > x1 Then
                                v(i) = x1
                            End If
                        Else
                            If w(i) < x1 Then
                                w(i) = x1
                            End If
                        End If
                    End If
                Next jj
                j = j + 1
            Else

                If maximize = True Then
                    w(i) = -dmax
                    v(i) = cdata(i)
                Else
                    w(i) = -cdata(i)
                    v(i) = dmax
                End If
            End If
        Next i
        For i = 0 To pcond - 1
            z(i) = -dmax
            y(i) = dmax
            For jj = 0 To pcond - 1
                If p20(jj, i) > er Then
                    x1 = -bi(jj) / p20(jj, i)
                    If z(i) < x1 Then
                        z(i) = x1
                    End If
                ElseIf p20(jj, i) < -er Then
                    x1 = -bi(jj) / p20(jj, i)
                    If y(i) > x1 Then
                        y(i) = x1
                    End If
                End If
            Next jj
        Next i

        ' Rows 0 and 1 hold step count and objective, row 2 a header, then pvar variable rows, a
        ' header and pcond rows, a title, a header and pvar cost-range rows, a title, a header and
        ' pcond right-hand-side rows; with pvar = 2 and pcond = 3 the last row is 17 = 7 + 2*2 +
        ' 2*3.
        g_resgridrow = 7 + 2 * pvar + 2 * pcond
        g_resgridcol = 3              ' 列数
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "STEP数"
        g_resgriddata(1, 1) = nowstep
        g_resgriddata(0, 2) = st & "(Z)"
        g_resgriddata(1, 2) = xkijun

        '最終表の表示
        g_resgriddata(2, 0) = "変数"
        g_resgriddata(2, 1) = "値"
        g_resgriddata(2, 2) = "被約費用"
        For i = 0 To pvar - 1
            g_resgriddata(3 + i, 0) = varname(i)
            g_resgriddata(3 + i, 1) = x(i)
            g_resgriddata(3 + i, 2) = cdata(i)
        Next i

        g_resgriddata(3 + pvar, 0) = "行"
        g_resgriddata(3 + pvar, 1) = "スラック"
        g_resgriddata(3 + pvar, 2) = "双対価格"
        For i = 0 To pcond - 1
            g_resgriddata(4 + pvar + i, 0) = Format(rowno(i) + 1, "")
            If slack_col(rowno(i)) >= 0 Then
                g_resgriddata(4 + pvar + i, 1) = x(slack_col(rowno(i)))
            Else
                g_resgriddata(4 + pvar + i, 1) = 0
            End If
            g_resgriddata(4 + pvar + i, 2) = yi1(i)
        Next i
        g_resgriddata(4 + pvar + pcond, 0) = "係数範囲"                     '4 = タイトル行
        g_resgriddata(5 + pvar + pcond, 0) = "変数"
        g_resgriddata(5 + pvar + pcond, 1) = "現在値"
        g_resgriddata(5 + pvar + pcond, 2) = "減少下限"
        g_resgriddata(5 + pvar + pcond, 3) = "増加上限"
        For i = 0 To pvar - 1
            If maximize = True Then
                x1 = pcdata(i)
            Else
                x1 = -pcdata(i)
            End If
            g_resgriddata(6 + pvar + pcond + i, 0) = varname(i)
            g_resgriddata(6 + pvar + pcond + i, 1) = x1
            If w(i) = -dmax Then
                g_resgriddata(6 + pvar + pcond + i, 2) = "-infinity"
            Else
                g_resgriddata(6 + pvar + pcond + i, 2) = w(i)
            End If
            If v(i) = dmax Then
                g_resgriddata(6 + pvar + pcond + i, 3) = "infinity"
            Else
                g_resgriddata(6 + pvar + pcond + i, 3) = v(i)
            End If
        Next i

        g_resgriddata(6 + 2 * pvar + pcond, 0) = "右辺範囲"                 '6 = タイトル行
        g_resgriddata(7 + 2 * pvar + pcond, 0) = "行"
        g_resgriddata(7 + 2 * pvar + pcond, 1) = "現在値"                  '7 = タイトル行
        g_resgriddata(7 + 2 * pvar + pcond, 2) = "減少下限"
        g_resgriddata(7 + 2 * pvar + pcond, 3) = "増加上限"
        For i = 0 To pcond - 1
            g_resgriddata(8 + 2 * pvar + pcond + i, 0) = Format(rowno(i) + 1, "")
            g_resgriddata(8 + 2 * pvar + pcond + i, 1) = padata(rowno(i), gvar)
            If z(i) = -dmax Then
                g_resgriddata(8 + 2 * pvar + pcond + i, 2) = "-infinity"
            Else
                g_resgriddata(8 + 2 * pvar + pcond + i, 2) = z(i)
            End If
            If y(i) = dmax Then
                g_resgriddata(8 + 2 * pvar + pcond + i, 3) = "infinity"
            Else
                g_resgriddata(8 + 2 * pvar + pcond + i, 3) = y(i)
            End If
        Next i


        g_resgridautodecimal = False
        g_resgridcaption = "LP 最適解"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' The colour loops run once per variable and once per row, indexing grdData in the form's
        ' own coordinates.
        g_frmResultGrid.set_format(1, 2, 1, 2, "0.000")
        g_frmResultGrid.set_format(3, 1, g_resgridrow, g_resgridcol, "0.000")
        g_frmResultGrid.grdData(1, 0).Style.BackColor = Color.LightPink
        For i = 0 To pvar - 1
            g_frmResultGrid.grdData(0, 2 + i).Style.BackColor = Color.Yellow
        Next i
        For i = 0 To pcond - 1
            g_frmResultGrid.grdData(1, 3 + pvar + i).Style.BackColor = Color.Orange
        Next i

        Return (1)
L0:
        MsgBox("処理に問題があります。", vbExclamation)
        Return (0)

    End Function
    ''' <summary>
    ''' Builds the dual of the problem on the current g_grid page and shows it in a new
    ''' frmResultGrid, in the same layout as the input grid. It writes the shared maximize field
    ''' from the page, so later code sees that value until read_data runs again.
    ''' </summary>
    Public Function make_dual() As Integer
        On Error GoTo L0
        Dim i, j, ncol, nrow As Integer
        Dim sr() As Integer
        Dim vname, stone As String
        Dim orgvname(), comname(), rhsname(), dualcomname(), dualvname() As String
        Dim dualname() As String
        Dim orgrhsdata(), dualrhsdata() As Double
        Dim orgdata(,) As String
        Dim coefdata(,) As Double
        Dim nrowx, ncolx As Integer
        Dim dualdata(,) As Double

        ' The page uses glp_table's layout: two non-variable columns and an objective row before
        ' the constraints.
        ncol = g_colnumber(g_currentpage) - 2

        nrow = g_rownumber(g_currentpage) - 1  '制約条件式の数

        nrowx = ncol
        ncolx = nrow
        ReDim sr(ncol - 1)

        ReDim orgvname(ncol - 1)
        ReDim dualvname(nrow - 1)
        ReDim rhsname(nrow)
        ReDim comname(nrow - 1)
        ReDim dualcomname(nrowx - 1)
        ReDim dualname(ncol)

        ReDim orgrhsdata(ncol)
        ReDim dualrhsdata(nrow)
        ReDim orgdata(nrow - 1, ncol)
        ReDim coefdata(nrow - 1, ncol)
        ReDim dualdata(nrowx - 1, ncolx)

        vname = g_grid(g_currentpage, 1, ncol + 2)            'LP_EXPRESSION

        For i = 0 To ncol - 1
            orgvname(i) = g_grid(g_currentpage, 0, i + 1)
        Next i
        For i = 0 To nrow
            rhsname(i) = g_grid(g_currentpage, i + 1, 0)
        Next i
        For i = 0 To nrow - 1
            comname(i) = g_grid(g_currentpage, i + 2, ncol + 1)
        Next i
        ' Row 1 is the objective: columns 1 to ncol become orgrhsdata, the dual's right-hand
        ' sides, and column ncol + 1 becomes the dual's constant; empty cells count as 0.
        For i = 0 To ncol
            dualname(i) = g_grid(g_currentpage, 1, i + 1)
            If dualname(i) = "" Then
                orgrhsdata(i) = 0
            Else
                orgrhsdata(i) = Val(dualname(i))               '最終列の非基底承数の値を表す
            End If
        Next i
        For i = 0 To nrow - 1
            For j = 0 To ncol - 1
                orgdata(i, j) = g_grid(g_currentpage, i + 2, j + 1)
                coefdata(i, j) = Val(orgdata(i, j))   'データ  右辺の値は右辺列に入れる
            Next

            orgdata(i, ncol) = g_grid(g_currentpage, i + 2, ncol + 2)
            coefdata(i, ncol) = Val(orgdata(i, ncol)) '右辺の値は右辺列に入れる
        Next
        If StrComp(vname, "MIN", vbTextCompare) = 0 Then                '目的関数のmax.min
            maximize = False
            stone = "MAX"
        Else
            maximize = True
            stone = "MIN"
        End If

        For i = 0 To ncol - 1
            If SRight(orgvname(i), 1) = "!" Then sr(i) = 1
        Next i

        ' Rows are negated so every inequality points one way, <= when maximizing and >= when
        ' minimizing, with "=" rows left alone. Example: max 3x + 2y with x + y <= 4 and x >= 1
        ' turns the second row into -x <= -1, giving the dual min 4y1 - y2 with y1 - y2 >= 3 and
        ' y1 >= 2.
        If maximize = True Then
            For i = 0 To nrow - 1
                If comname(i) = ">=" Or comname(i) = "=>" Or comname(i) = ">" Then
                    For j = 0 To ncol   '符合の逆転 条件式の右辺も含める
                        coefdata(i, j) = -coefdata(i, j)   '制約条件をすべて <= 　にする
                    Next j
                End If
            Next i
        Else
            For i = 0 To nrow - 1
                If comname(i) = "<=" Or comname(i) = "=<" Or comname(i) = "<" Then
                    For j = 0 To ncol
                        coefdata(i, j) = -coefdata(i, j)   '制約条件をすべて >= にする
                    Next j
                End If
            Next i
        End If

        For i = 0 To nrow - 1
            dualrhsdata(i) = coefdata(i, ncol)  'データを入れる
        Next
        dualrhsdata(nrow) = orgrhsdata(ncol)

        ' dualdata is the transpose: row i is primal column i across all constraints, with that
        ' column's objective coefficient as its right-hand side.
        For i = 0 To ncol - 1               'データをcoeffdataからdualdataに移し、
            For j = 0 To nrow - 1       '必要であれば転置状態にする
                dualdata(i, j) = coefdata(j, i)
            Next j
            dualdata(i, nrow) = orgrhsdata(i)
        Next i


        ' A free primal variable, name ending in "!", gives an "=" dual row; the others give >=
        ' for a maximizing primal and <= for a minimizing one.
        For i = 0 To ncol - 1
            If sr(i) = 1 Then '等号
                dualcomname(i) = "="
            Else
                If maximize = True Then
                    dualcomname(i) = ">="
                Else
                    dualcomname(i) = "<="
                End If
            End If
        Next i


        ' Dual variables are named y1, y2, and so on; an equality row's dual is free and gets the
        ' "!" suffix the parser uses for free variables.
        For i = 0 To nrow - 1
            If comname(i) = "=" Or comname(i) = "==" Then
                dualvname(i) = "y" & Format(i + 1, "") & "!"  '等号制約条件の最後に! を付ける
            Else
                dualvname(i) = "y" & Format(i + 1, "")
            End If
        Next i
        ' Output rows: 0 names, 1 the objective with the opposite MAX or MIN in column nrow + 2,
        ' then one row per primal variable; row labels run 1 to ncol + 1.
        g_resgridrow = ncol + 1                    'グリッドサイズ指定
        g_resgridcol = nrow + 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)  'データサイズ指定& 初期化

        g_resgriddata(1, nrow + 2) = stone        'LP_EXPRESSION

        For i = 0 To nrow - 1
            g_resgriddata(0, i + 1) = dualvname(i)
        Next i
        For i = 0 To ncol
            g_resgriddata(i + 1, 0) = Format(i + 1, "")
        Next i
        For i = 0 To ncol - 1
            g_resgriddata(i + 2, nrow + 1) = dualcomname(i)   ' 比較演算子
        Next i

        For i = 0 To nrow - 1
            g_resgriddata(1, i + 1) = Format(dualrhsdata(i), "")   'データ
        Next i
        ' A zero constant is left blank.
        If dualrhsdata(nrow) = 0 Then
            g_resgriddata(1, nrow + 1) = ""
        Else
            g_resgriddata(1, nrow + 1) = Format(dualrhsdata(nrow), "")
        End If

        For i = 0 To ncol - 1
            For j = 0 To nrow - 1
                g_resgriddata(i + 2, j + 1) = Format(dualdata(i, j), "")   'データ  右辺の値はない
            Next j
            g_resgriddata(i + 2, nrow + 2) = Format(dualdata(i, nrow), "") '右辺の値は右辺列に入れる
        Next i

        g_resgridautodecimal = False                    '自動データ表示形式設定なし
        g_resgridcaption = "双対問題"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        Return (1)
L0:
        MsgBox("処理に問題があります。", vbExclamation)
        Return (0)

    End Function
    ''' <summary>
    ''' Rewrites one line into space-separated tokens in which each variable term has an explicit
    ''' coefficient joined by "*". Mode 3 lines stop after spacing; objectives (modes 0 and 1) have
    ''' every token checked, and constraints leave their last two tokens, the comparison and the
    ''' right-hand side, untouched.
    ''' </summary>
    Private Function change_lpexp(ByVal st As String, ByVal mode As Integer) As String
        ' 数値 パラメータ  比較記号のみからなるものにする 
        ' 比較記号の前後と、数値 パラメータ の後にはスペースを入れる
        ' 「*」の前後はスペースを入れない
        Dim i, j, k, nd As Integer
        Dim s1 As String
        Dim s(1000) As String

        ' "2*x-y<4" becomes "2*x -y < 4 " after spacing and "2*x -1*y < 4 " after the coefficient
        ' pass; the trailing space lets the split loop pick up the last token.
        st = change_string(st, "-", " -") '加減記号の前にSPACEを入れる
        st = change_string(st, "+", " ")
        st = change_string(st, ",", " ")
        st = change_string(st, "<", " < ")
        st = change_string(st, ">", " > ")
        st = change_string(st, "=", " = ")
        st = deldspace(st)
        st = deltopspace(st)
        st = st & " "                         '最後に半角のスペースを1つ入れる
        If mode = 3 Then Return (st)          ' resultの行なら、実行終了

        k = 0
        i = InStr(1, st, " ", vbTextCompare)
        Do While i > 0
            s1 = SLeft(st, i - 1)            '単語への分離
            s(k) = s1
            k = k + 1
            st = SRight(st, Len(st) - i)
            i = InStr(1, st, " ", vbTextCompare)
        Loop                                 'まだスペースがあれば 繰り返し
        If mode = 0 Or mode = 1 Then         '数値 パラメータ  比較記号とパラメータ名への分離
            nd = k                           '関数なし
        Else
            nd = k - 2                        '関数があるとき、最後の２項の比較記号と数値はないものとする
        End If

        ' A non-numeric token with no "*" is taken as a bare name: -y becomes -1*y and y becomes
        ' 1*y, while a token such as 2x becomes 1*2x.
        For j = 0 To nd - 1               '「*」の前後にスペースはない 順に見てゆく
            s1 = s(j)
            i = InStr(1, s1, "*", vbTextCompare)
            If i = 0 Then           '　＊がないとき
                If Not IsNumeric(s1) Then  '　数値のみでないとき
                    If SLeft(s1, 1) = "-" Then   '　-から始まるとき
                        s1 = "-1*" & SRight(s1, Len(s1) - 1)
                    Else
                        s1 = "1*" & s1      ' -から始まらないとき
                    End If
                End If
            End If
            s(j) = s1
        Next j

        st = ""
        For j = 0 To k - 1  'スペースで区切る
            st = st & s(j) & " "
        Next j

        Return (st)
    End Function
    ''' <summary>
    ''' Classifies one space-free line and may trim it: 0 for a MAX objective, 1 for MIN, 2 for a
    ''' constraint, 3 for a sign line (a comma, a trailing "&gt;0" alone, or nothing recognised).
    ''' Objectives lose the keyword and everything up to the first "=": "MAXZ=3*x+2*y" leaves
    ''' "3*x+2*y".
    ''' </summary>
    Private Function chk_lpexp(ByRef st As String) As Integer
        'mode & 1 = 最小化ならば 0=最大化
        'mode & 2 = 条件式なら条件式なら
        Dim i, keiyaku As Integer
        Dim mode As Integer = 3


        i = InStr(1, UCase(st), "MAX", vbTextCompare)
        If i > 0 Then
            mode = 0
            st = SLeft(st, i - 1) & SRight(st, Len(st) - i - 2)
            i = InStr(1, st, "=", vbTextCompare)                    'もし「=」があると
            If i > 0 Then st = SRight(st, Len(st) - i)           ' 「Z =」などの誤った使いかたを省く
            Return (mode)
        End If

        i = InStr(1, UCase(st), "MIN", vbTextCompare)
        If i > 0 Then
            mode = 1
            st = SLeft(st, i - 1) & SRight(st, Len(st) - i - 2)
            i = InStr(1, st, "=", vbTextCompare)                    'もし「=」があると
            If i > 0 Then st = SRight(st, Len(st) - i)           ' 「Z =」などの誤った使いかたを省く
            Return (mode)
        End If
        ' A comma marks a list of sign declarations such as "x,y>0"; every ">0" is deleted.
        i = InStr(1, st, ",", vbTextCompare)
        If i > 0 Then
            mode = 3
            st = change_string(st, ">0", "")                  'もし＞0があれば削除してOK
            Return (mode)
        End If

        i = InStr(1, st, "+", vbTextCompare)
        If i > 0 Then
            mode = 2
            Return (mode)
        End If
        i = InStr(1, st, "-", vbTextCompare)
        If i > 0 Then
            mode = 2
            Return (mode)
        End If
        i = InStr(1, st, "*", vbTextCompare)
        If i > 0 Then mode = 2 : Return (mode)           '演算子があれば、条件式でOK

        ' keiyaku is 0 only when ">0" ends the line: "x>0" has length 3 with ">0" at 2, giving
        ' mode 3 and st = "x".
        i = InStr(1, st, ">0", vbTextCompare)
        keiyaku = Len(st) - (i + 1)                        'i があってその後それのみなら
        If i > 0 And keiyaku = 0 Then
            mode = 3
            st = change_string(st, ">0", "")                  'もし＞0があれば削除してOK
            Return (mode)
        End If

        i = InStr(1, st, ">", vbTextCompare)
        If i > 0 Then mode = 2 : Return (mode)           '比較演算子が必ず有るはず
        i = InStr(1, st, "<", vbTextCompare)
        If i > 0 Then mode = 2 : Return (mode)           '比較演算子が必ず有るはず
        i = InStr(1, st, "=", vbTextCompare)
        If i > 0 Then mode = 2 : Return (mode)           '比較演算子が必ず有るはず

        ' A line with none of these markers keeps mode 3.
        Return (mode)                                      '条件を満たしていないとき

    End Function
    ''' <summary>
    ''' Splits st at each space into s1(0), s1(1) and so on and sets nd to the count; a token is
    ''' taken only when a space follows it, which is why change_lpexp ends lines with one.
    ''' </summary>
    Private Sub div_string(ByVal st As String, ByRef nd As Integer, ByRef s1() As String)
        Dim i, j, n As Integer

        j = 0
        i = InStr(1, st, " ", vbTextCompare)
        Do While i > 0
            s1(j) = SLeft(st, i - 1)            'スペースで区切る 単語への分離
            n = Len(st) - i
            st = SRight(st, Len(st) - i)
            j = j + 1
            i = InStr(1, st, " ", vbTextCompare)


        Loop
        nd = j                              'nd=数値 パラメータ  比較記号の語数
    End Sub
    ''' <summary>
    ''' Parses model text into glp_table: cleans it, splits it into lines, classifies and reformats
    ''' each, collects variable names, then writes each objective and constraint line as a row of
    ''' coefficients with its comparison and right-hand side. Returns 0 on success and 1 on error,
    ''' the reverse of the solver functions.
    ''' </summary>
    Public Function set_lpexpression(ByVal st As String) As Integer
        On Error GoTo L0
        Dim i, j, k, nd As Integer
        Dim s As String
        Dim s1, s2 As String
        Dim s0() As String
        Dim v1() As String
        Dim k2() As Integer
        Dim ML, NL2, ML2 As Integer
        Dim g_str(1000), s20() As String
        Dim mm() As Integer

        st = zentohan(st)
        st = change_string(st, "\" & vbCrLf, " ")  '行末に「\」があれば
        st = change_string(st, vbTab, " ")   'TABをスペースに直す

        ' Spaces are removed so comparison spellings and keywords match as plain substrings;
        ' change_lpexp puts spaces back where tokens split.
        st = change_string(st, " ", "")   'スペース削除
        st = change_string(st, "<=", "<")
        st = change_string(st, "=<", "<")
        st = change_string(st, ">=", ">")
        st = change_string(st, "=>", ">")

        st = st & vbCrLf            'デリミタ(CR LFを付加)

        ' Each CRLF-ended piece is a line; empty lines and lines starting with # are dropped.
        ML = 0
        i = InStr(1, st, vbCrLf, vbTextCompare)
        Do While i > 0
            s = SLeft(st, i - 1)
            st = SRight(st, Len(st) - i - 1)
            If s <> "" And SLeft(s, 1) <> "#" Then
                g_str(ML) = s
                ML = ML + 1

            End If
            i = InStr(1, st, vbCrLf, vbTextCompare)          'まだCRLFがあれば繰り返し
        Loop

        ReDim Preserve g_str(ML - 1)

        For k = 0 To ML - 1     ' 行数
            g_str(k) = change_string(g_str(k), "(", "")   ' 括弧削除
            g_str(k) = change_string(g_str(k), ")", "")
            ' Removing parentheses can leave sign pairs, which collapse to one minus.
            g_str(k) = change_string(g_str(k), "+-", "-")
            g_str(k) = change_string(g_str(k), "-+", "-")
        Next k


        ReDim k2(ML - 1)
        ReDim s20(ML - 1)
        For k = 0 To ML - 1     ' 行数
            ' chk_lpexp also trims objective lines, so the class is found before change_lpexp; s20
            ' keeps the tokenised text for the coefficient pass.
            k2(k) = chk_lpexp(g_str(k))
            g_str(k) = change_lpexp(g_str(k), k2(k))
            s20(k) = g_str(k)
        Next k

        ReDim v1(1000)                             '項目数配列の動的配列指定
        ' This copy keeps only names and numbers for get_paramlp, whose results are used as the
        ' name count NL2 and the names in v1.
        For k = 0 To ML - 1     ' 行数
            g_str(k) = change_string(g_str(k), " < ", " ")
            g_str(k) = change_string(g_str(k), " > ", " ")
            g_str(k) = change_string(g_str(k), " = ", " ")
            g_str(k) = change_string(g_str(k), "*", " ")
        Next k

        Call get_paramlp(ML, g_str, NL2, v1)                  '変数名の取り出し

        ReDim Preserve v1(NL2 - 1)

        ' ML2 counts objective and constraint lines and becomes glp_rownumber; after that it is
        ' reused by div_string as each line's token count.
        ML2 = 0
        For k = 0 To ML - 1     ' 行数
            If k2(k) <= 2 Then ML2 = ML2 + 1
        Next k

        glp_rownumber = ML2       '行数 (glpkの目的関数項なしの条件式の数を表す)
        glp_colnumber = NL2 + 2    '満たすべき列数　　glpkの制約演算子、項名、数値を入れる列を加える

        ReDim glp_table(glp_rownumber, glp_colnumber)  'データサイズ指定
        ReDim s0(NL2 + 10)                         '数値 パラメータ  項数配列の替え動的配列指定
        ReDim mm(NL2 - 1)

        For j = 0 To NL2 - 1
            mm(j) = 0
        Next
        For k = 0 To ML - 1     ' 行数
            If k2(k) <= 2 Then
                For j = 0 To NL2 + 10
                    s0(j) = ""
                Next j
                Call div_string(s20(k), ML2, s0)   'スペースを基に変数記号に分離する

                ' Each "coefficient*name" token whose name equals v1(j) writes its coefficient
                ' text into row k + 1, column j + 1; a variable absent from the line leaves its
                ' cell empty.
                For j = 0 To NL2 - 1                      '「i」 よりループを 
                    For i = 0 To NL2 - 1
                        If s0(i) <> "" Then
                            nd = InStr(1, s0(i), "*", vbTextCompare)
                            If nd > 0 Then
                                s1 = SLeft(s0(i), nd - 1)
                                s2 = SRight(s0(i), Len(s0(i)) - nd)
                                If s2 = v1(j) Then glp_table(k + 1, j + 1) = s1
                            End If
                        End If
                    Next i
                Next j
            Else
                ' Sign lines mark in mm each name they contain; only those variables stay
                ' non-negative.
                If k2(k) = 3 Then
                    For j = 0 To NL2 - 1
                        nd = InStr(1, s20(k), v1(j), vbTextCompare)
                        If nd > 0 Then mm(j) = 1
                    Next j
                End If
            End If

            ' Objective rows put MAX or MIN in the right-hand-side column, which read_data tests
            ' at row 1.
            If k2(k) = 0 Then               ' 目的関数項のみを読んでいる
                glp_table(k + 1, NL2 + 1) = s0(NL2)      ' max min の識別　　
                glp_table(k + 1, NL2 + 2) = "MAX"
            ElseIf k2(k) = 1 Then
                glp_table(k + 1, NL2 + 1) = s0(NL2)      ' max min の識別
                glp_table(k + 1, NL2 + 2) = "MIN"
            ElseIf k2(k) = 2 Then
                ' The comparison is the second-last token and the right-hand side the last; single
                ' < and > are widened back to <= and >=.
                If s0(ML2 - 2) = "<" Then
                    glp_table(k + 1, NL2 + 1) = "<="
                ElseIf s0(ML2 - 2) = ">" Then
                    glp_table(k + 1, NL2 + 1) = ">="
                ElseIf s0(ML2 - 2) = "=" Then
                    glp_table(k + 1, NL2 + 1) = "="
                Else
                    glp_table(k + 1, NL2 + 1) = s0(ML2 - 2)  '比較演算子
                End If
                glp_table(k + 1, NL2 + 2) = (s0(ML2 - 1))     '数値
            End If
        Next k
        ' Names never marked by a sign line get the "!" suffix, so read_data splits them into two
        ' non-negative columns.
        For j = 0 To NL2 - 1
            If mm(j) = 1 Then
                glp_table(0, j + 1) = v1(j)
            Else
                glp_table(0, j + 1) = v1(j) & "!"
            End If
        Next
        Call g_frmGridEdit.Focus()

        Return (0)
L0:
        g_message = "変換に問題があります。(set_lpequation)"
        Return (1)

    End Function

    ''' <summary>
    ''' Replaces the current page of g_grid with gtable sized row by col, enlarging the shared
    ''' bounds when needed while keeping every other page's cells, then refreshes the editor.
    ''' Returns 0 on success, 1 when a size is not positive or an error occurs.
    ''' </summary>
    Public Function set_currentgrid(ByVal row As Integer, ByVal col As Integer, ByVal gtable(,) As Object) As Integer
        On Error GoTo L0

        Dim k, i, j As Integer
        Dim mx, nx, mxx, nxx As Integer
        Dim rx(), nc() As Integer
        Dim gtx(,,) As Object

        If row <= 0 Or col <= 0 Then GoTo L0

        Call g_frmGridEdit.set_org()

        mxx = g_maxrownumber
        nxx = g_maxcolnumber
        ' Old row and column counts are saved before the current page's are overwritten, so the
        ' copy back covers exactly the cells that existed.
        ReDim rx(g_pagenumber - 1), nc(g_pagenumber - 1)
        For j = 0 To g_pagenumber - 1
            rx(j) = g_rownumber(j)
            nc(j) = g_colnumber(j)
        Next j

        ' The copy through gtx is needed because ReDim Preserve can resize only the last
        ' dimension, and a plain ReDim clears g_grid.
        ReDim gtx(g_pagenumber - 1, mxx, nxx)

        For k = 0 To (g_pagenumber - 1)         'ページ数 grid配列    ページ番号
            mx = rx(k)
            For i = 0 To mx
                nx = nc(k)                    'データ1つ当たりのgrid数
                For j = 0 To nx
                    gtx(k, i, j) = g_grid(k, i, j)
                Next j
            Next i
        Next k

        g_rownumber(g_currentpage) = row                '行数、列数をセットする
        g_colnumber(g_currentpage) = col
        If row > g_maxrownumber Then g_maxrownumber = row
        If col > g_maxcolnumber Then g_maxcolnumber = col

        ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)

        For k = 0 To (g_pagenumber - 1)         'ページ数 grid配列    ページ番号
            mx = rx(k)
            For i = 0 To mx
                nx = nc(k)                    'データ1つ当たりのgrid数
                For j = 0 To nx
                    g_grid(k, i, j) = gtx(k, i, j)          'セットされているデータを戻す
                Next j
            Next i
        Next k
        ' Rows 0 to row and columns 0 to col are read from gtable, so it must be at least that
        ' large.
        nx = g_rownumber(g_currentpage)
        For i = 0 To nx
            mx = g_colnumber(g_currentpage)
            For j = 0 To mx
                g_grid(g_currentpage, i, j) = gtable(i, j)    ' gtableの値をセットする
            Next j
        Next i

        g_editchange = 1

        Call g_frmGridEdit.change_page()            'ページを変更する
        Call g_frmGridEdit.set_edsize(0)              'コントロールアレーの大きさを元に戻す

        Return (0)
L0:
        g_message = "式に問題があります。(set_currentgrid)"
        Return (1)

    End Function

End Module
