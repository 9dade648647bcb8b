' Reads named payoff or loss matrices from the current spreadsheet page and analyses two-player
' games made of a Player1 matrix and a Player2 matrix of the same shape. One path combines a
' matrix with the optional P/Q constraints parsed by chk_add into the shared glp_table linear
' program. That program is passed to rep_simplex2 or get_simplexans, printed as text, or shown as
' a grid. Another path finds equilibria by pure best-reply checks and by solving indifference
' equations on equal-size strategy supports. Results go into shared result-grid and result-graph
' globals before a result form is created. cmdSetMat_Click must run first; setans keeps the
' candidate viewers locked until nash is filled, and Option Compare Text makes string equality
' case-insensitive.
Option Compare Text

Public Class frmNash
    ''' <summary>
    ''' Strategy counts of Player1 (rows) and Player2 (columns). Only cmdAns_Click sets them, and
    ''' difans reads them to size and scan its vectors, so difans relies on cmdAns_Click having run
    ''' first.
    ''' </summary>
    Private nrow As Integer
    Private ncol As Integer
    ''' <summary>
    ''' Working copies of the Player1 and Player2 matrices, filled element by element by
    ''' cmdAns_Click and cmdPAns_Click. difans and the expected-gain sums p·A·q and p·B·q read them.
    ''' </summary>
    Private amat(,) As Double
    Private bmat(,) As Double

    ''' <summary>
    ''' Number of matrices found by the last scanmatrix call; every solving handler refuses to run
    ''' while it is zero or less.
    ''' </summary>
    Private ndmat As Integer
    ''' <summary>
    ''' One entry per matrix on the current page, in the order their labels are met when scanning
    ''' row by row. Each holds the upper-cased name, the row and column counts and the values in
    ''' mat, indexed from 0.
    ''' </summary>
    Private dmat() As Mutil.matrix
    ''' <summary>
    ''' Counts of parsed extra constraints: index 0 holds the Q entries from txtAdd1, index 1 the P
    ''' entries from txtAdd2.
    ''' </summary>
    Private nadd(1) As Integer
    ''' <summary>
    ''' Strategy numbers of the extra constraints as typed (1-based), at most ten per player;
    ''' chk_add resets unused slots to -1.
    ''' </summary>
    Private add(1, 9) As Integer
    ''' <summary>
    ''' Right-hand values of the extra constraints, paired slot for slot with add. cmdPAns_Click
    ''' treats a value of 0 as removing that strategy from its support.
    ''' </summary>
    Private vadd(1, 9) As Double

    ''' <summary>
    ''' Equilibrium candidates found by get_pans, cmdPAns_Click and difans. Only the first nstrat
    ''' entries are meaningful, and appends grow the array by one slot with ReDim Preserve once its
    ''' first size is used up.
    ''' </summary>
    Private nash() As nashans

    ''' <summary>
    ''' One candidate: its display name, the game shape, whether each player maximises (0) or
    ''' minimises (1), the two mixed strategies and the expected value for each player.
    ''' </summary>
    Public Structure nashans
        Public name As String
        Public row As Integer
        Public col As Integer
        ''' <summary>
        ''' Copied from mode1 and mode2 when the candidate grid is built; cmdPAns1_Click and
        ''' cmdPAns2_Click use them to label the matrix as gain or loss.
        ''' </summary>
        Public mm1 As Integer
        Public mm2 As Integer
        ''' <summary>
        ''' Probabilities over Player1's rows and Player2's columns; a pure candidate holds a single
        ''' 1 and zeros elsewhere.
        ''' </summary>
        Public p() As Double
        Public q() As Double
        ''' <summary>
        ''' Expected value for each player: either the matrix entry of a pure cell or the double sum
        ''' of entry times p(m) times q(n).
        ''' </summary>
        Public gain1 As Double
        Public gain2 As Double
    End Structure
    ''' <summary>
    ''' Count of valid entries in nash. get_pans resets it to 0, and later steps only append.
    ''' </summary>
    Private nstrat As Integer

    ''' <summary>
    ''' 1 only after cmdPAns_Click or cmdAns_Click has listed candidates. It is reset to 0 on load
    ''' and on each new matrix scan, so cmdPAns1_Click and cmdPAns2_Click cannot read a stale or
    ''' empty nash.
    ''' </summary>
    Private setans As Integer

    ''' <summary>
    ''' Creating the form attaches it to the shared MDI parent and shows it at once, so callers need
    ''' no separate Show.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()


        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub

    ''' <summary>
    ''' Clears the shared reference so the global no longer points at a disposed form.
    ''' </summary>
    Private Sub frmNash_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmNash = Nothing
    End Sub

    ''' <summary>
    ''' Places the form at the top right of the MDI parent, 25 pixels in from its right edge, and
    ''' offers gain (利得行列) or loss (損失行列) for each player. The handlers turn index 0 into mode 0
    ''' (gain) and any other index into mode 1 (loss).
    ''' </summary>
    Private Sub frmNash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 0
        Left = g_frmMDIAnalysis.Width - Width - 25

        cmbGain1.Items.Clear()
        cmbGain1.Items.Add("利得行列")
        cmbGain1.Items.Add("損失行列")
        cmbGain1.Text = "利得行列"

        cmbGain2.Items.Clear()
        cmbGain2.Items.Add("利得行列")
        cmbGain2.Items.Add("損失行列")
        cmbGain2.Text = "利得行列"

        ' No candidates exist yet, so the per-player candidate views stay locked.
        setans = 0

    End Sub

    ''' <summary>
    ''' Parses the two constraint boxes into nadd, add and vadd: Q entries from txtAdd1 and P
    ''' entries from txtAdd2. Returns 0, or 1 with g_message set when a conversion or index fails.
    ''' Entries are comma-separated, each a header letter, strategy number, '=' and value. For
    ''' "Q2=0,Q3=0.5" the result is add(0,0)=2, vadd(0,0)=0, add(0,1)=3, vadd(0,1)=0.5 and
    ''' nadd(0)=2.
    ''' </summary>
    Private Function chk_add() As Integer
        On Error GoTo L0

        Dim i As Integer, j As Integer
        Dim data As String, buf As String, header As String, vbuf As String
        Dim p As Integer, p1 As Integer

        '追加制約の記録クリアー
        For i = 0 To 1
            ' Every call starts from empty lists, so constraints removed from the text boxes are
            ' no longer applied.
            nadd(i) = 0

            For j = 0 To 9
                add(i, j) = -1
            Next j
        Next i

        '追加制約の読み込み Q, P の順
        For i = 0 To 1

            ' Pass 0 keeps only entries starting with Q from txtAdd1; pass 1 keeps only P entries
            ' from txtAdd2. Entries with any other letter are skipped silently.
            If i = 0 Then
                buf = txtAdd1.Text
                header = "Q"
            Else
                buf = txtAdd2.Text
                header = "P"
            End If
            ' The text goes through DelSpace and DelSpacezen and is upper-cased before splitting,
            ' so the header letter is compared in one case.
            buf = DelSpace(buf)
            buf = DelSpacezen(buf)
            buf = UCase(buf)

            ' p1 starts above zero so the loop runs at least once. It ends after the piece with no
            ' comma. On an empty box it ends at once, because InStr on an empty string returns 0
            ' and Continue Do then re-tests p1.
            p1 = 1
            Do While p1 > 0
                ' Position of the next comma, 1-based; 0 means the rest of buf is the last entry.
                p1 = InStr(1, buf, ",")

                'データの取り出し
                If buf = "" Then Continue Do
                ' Last or only entry: everything after '=' is the value, and the text between the
                ' header letter and '=' is the strategy number.
                If p1 = 0 Then
                    data = buf
                    p = InStr(1, data, "=")
                    vbuf = SRight(data, Len(data) - p)
                    data = SLeft(data, p - 1)
                    If SLeft(data, 1) = header Then
                        data = SRight(data, Len(data) - 1)
                        ' CInt on a non-numeric strategy number throws, and the handler reports it
                        ' as a parse failure; an eleventh entry for one player overruns add and is
                        ' reported the same way.
                        add(i, nadd(i)) = CInt(data)
                        ' Val reads the leading number of the value text and gives 0 when none is
                        ' found.
                        vadd(i, nadd(i)) = Val(vbuf)
                        nadd(i) = nadd(i) + 1
                    End If
                Else
                    ' Entry before the comma, split the same way as the last entry above.
                    data = SLeft(buf, p1 - 1)
                    p = InStr(1, data, "=")
                    vbuf = SRight(data, Len(data) - p)
                    data = SLeft(data, p - 1)
                    If SLeft(data, 1) = header Then
                        data = SRight(data, Len(data) - 1)
                        add(i, nadd(i)) = CInt(data)
                        vadd(i, nadd(i)) = Val(vbuf)
                        nadd(i) = nadd(i) + 1
                    End If
                    ' Drops the parsed entry and its comma so the next InStr finds the following
                    ' one.
                    buf = SRight(buf, Len(buf) - p1)
                End If
            Loop

        Next i

        Return (0)

' Any runtime error while parsing lands here, with a message for the caller to show.
L0:
        g_message = "追加制約の読み込みに問題があります。(chk_add)"
        Return (1)
    End Function

    ''' <summary>
    ''' Fills the shared glp_table, glp_rownumber and glp_colnumber with one player's linear program
    ''' for matrix sel; returns 0, or 1 on error. Row 0 holds variable names, row 1 the objective,
    ''' then one inequality per opposing strategy and a final sum-to-1 row. The second-to-last
    ''' column holds the relation and the last the right side or MAX/MIN. player picks row (0) or
    ''' column (1) variables; mode picks gain (0, maximise, &gt;=) or loss (1, minimise, &lt;=);
    ''' dual picks which extra-constraint list is added and how.
    ''' </summary>
    Private Function set_glp_matrix(ByVal sel As Integer, ByVal player As Integer, ByVal mode As Integer, ByVal dual As Integer) As Integer
        On Error GoTo L0

        Dim i As Integer, j As Integer

        ' Player1 on gain: maximise u subject to sum over i of mat(i,j)*p_i - u >= 0 for every
        ' column j, and sum p_i = 1. For [[3,0],[5,1]] this gives 3p1+5p2-u>=0 and 0p1+1p2-u>=0.
        If player = 0 And mode = 0 Then    'Player1, 利得行列

            'table数を設定
            If dual = 0 Then
                ' Without dual, each Q constraint adds a variable column; with dual, each P
                ' constraint adds an equality row. For a 3x3 matrix with one Q entry,
                ' glp_rownumber is 5 and glp_colnumber 7.
                glp_rownumber = dmat(sel).col + 2   '縦の数
                glp_colnumber = dmat(sel).row + 3 + nadd(0)  '横の数
            Else
                glp_rownumber = dmat(sel).col + 2 + nadd(1)
                glp_colnumber = dmat(sel).row + 3
            End If

            'table作成 (print test)   
            ReDim glp_table(glp_rownumber, glp_colnumber)

            'index
            For j = 1 To dmat(sel).row
                ' Column j holds Player1's probability for row j of the matrix, named p1, p2 and
                ' so on.
                glp_table(0, j) = "p" + Format(j, "")
            Next j
            ' u is the guaranteed value; its '!' keeps it out of the >=0 line that set_simp
            ' writes.
            glp_table(0, dmat(sel).row + 1) = "u!"

            '1行目
            glp_table(1, dmat(sel).row + 1) = 1
            ' The objective row has coefficient 1 on u only; MAX sits in the right-side column,
            ' and the relation cell of this row stays empty.
            glp_table(1, dmat(sel).row + 3) = "MAX"

            '2行目以降
            For j = 1 To dmat(sel).col
                For i = 1 To dmat(sel).row
                    ' Table row j+1 is the constraint for matrix column j (1-based), so that
                    ' column's entries are laid across the p columns.
                    glp_table(j + 1, i) = dmat(sel).mat(i - 1, j - 1)
                Next i
                ' -1 on u, relation >= and right side 0 together state that column j's expected
                ' payoff is at least u.
                glp_table(j + 1, dmat(sel).row + 1) = -1
                glp_table(j + 1, dmat(sel).row + 2) = ">="
                glp_table(j + 1, dmat(sel).row + 3) = 0
            Next j

            '条件（最後の行）
            For i = 1 To dmat(sel).row
                ' Last row: every p coefficient is 1, the relation '=' and the right side 1.
                glp_table(dmat(sel).col + 2, i) = 1
            Next i
            glp_table(dmat(sel).col + 2, dmat(sel).row + 2) = "="
            glp_table(dmat(sel).col + 2, dmat(sel).row + 3) = 1

            '追加条件
            If dual = 0 And nadd(0) > 0 Then   'Player1, 利得行列  

                '追加する列を先に作る
                For j = 1 To 0 Step -1
                    ' To make room for nadd(0) new columns, the relation and right-side columns
                    ' move right by nadd(0), right side first (j=1), and their old cells are
                    ' cleared. For glp_colnumber 7 and nadd(0)=1, column 6 moves to 7 and column 5
                    ' to 6.
                    For i = 0 To glp_rownumber
                        glp_table(i, glp_colnumber - 1 + j) = glp_table(i, glp_colnumber - 1 - nadd(0) + j)
                        glp_table(i, glp_colnumber - 1 - nadd(0) + j) = ""
                    Next i
                Next j

                '追加する列を作成
                For j = 0 To nadd(0) - 1
                    ' Each inserted column is a variable named c1!, c2! and so on, left out of the
                    ' >=0 line.
                    glp_table(0, glp_colnumber - 1 - nadd(0) + j) = "c" + Format(j + 1, "") + "!"
                    ' Its objective coefficient is the negated constraint value, so Q2=0.5 gives
                    ' -0.5.
                    glp_table(1, glp_colnumber - 1 - nadd(0) + j) = -vadd(0, j)

                    ' Coefficient 1 goes into table row add+1, the inequality of matrix column
                    ' add; for Q2 that is table row 3.
                    glp_table(add(0, j) + 1, glp_colnumber - 1 - nadd(0) + j) = 1
                Next j

            Else
                ' Dual form: each P constraint becomes an extra row p_k = value in the nadd(1)
                ' rows reserved by the larger glp_rownumber. For a matrix with 3 columns and one P
                ' entry, glp_rownumber is 6 and the extra row is row 6, after the sum row 5.
                If dual = 1 And nadd(1) > 0 Then   'Player1_gain

                    '追加する行の係数を作成
                    For j = 0 To nadd(1) - 1
                        glp_table(glp_rownumber - nadd(1) + j + 1, add(1, j)) = "1"
                        glp_table(glp_rownumber - nadd(1) + j + 1, glp_colnumber - 1) = "="
                        glp_table(glp_rownumber - nadd(1) + j + 1, glp_colnumber) = vadd(1, j)
                    Next j

                End If

            End If

        Else
            ' Player1 on loss uses the same layout but minimises v, with each column's expected
            ' loss bounded by v.
            If player = 0 And mode = 1 Then       'Player1, 損失行列

                'table数を設定
                If dual = 0 Then
                    glp_rownumber = dmat(sel).col + 2   '縦の数
                    glp_colnumber = dmat(sel).row + 3 + nadd(0)  '横の数
                Else
                    glp_rownumber = dmat(sel).col + 2 + nadd(1)
                    glp_colnumber = dmat(sel).row + 3
                End If

                'table作成 (print test)   
                ReDim glp_table(glp_rownumber, glp_colnumber)

                'index
                For j = 1 To dmat(sel).row
                    glp_table(0, j) = "p" + Format(j, "")
                Next j
                glp_table(0, dmat(sel).row + 1) = "v!"

                '1行目
                glp_table(1, dmat(sel).row + 1) = 1
                glp_table(1, dmat(sel).row + 3) = "MIN"

                '2行目以降
                For j = 1 To dmat(sel).col
                    For i = 1 To dmat(sel).row
                        glp_table(j + 1, i) = dmat(sel).mat(i - 1, j - 1)
                    Next i
                    glp_table(j + 1, dmat(sel).row + 1) = -1
                    ' Each column's expected loss is bounded above by v, the mirror of the >= rows
                    ' used for gains.
                    glp_table(j + 1, dmat(sel).row + 2) = "<="
                    glp_table(j + 1, dmat(sel).row + 3) = 0
                Next j

                '条件（最後の行）
                For i = 1 To dmat(sel).row
                    glp_table(dmat(sel).col + 2, i) = 1
                Next i
                glp_table(dmat(sel).col + 2, dmat(sel).row + 2) = "="
                glp_table(dmat(sel).col + 2, dmat(sel).row + 3) = 1

                '追加条件
                If dual = 0 And nadd(0) > 0 Then   'Player1, 損失行列   

                    '追加する列を先に作る
                    For j = 1 To 0 Step -1
                        For i = 0 To glp_rownumber
                            glp_table(i, glp_colnumber - 1 + j) = glp_table(i, glp_colnumber - 1 - nadd(0) + j)
                            glp_table(i, glp_colnumber - 1 - nadd(0) + j) = ""
                        Next i
                    Next j

                    '追加する列を作成
                    For j = 0 To nadd(0) - 1
                        glp_table(0, glp_colnumber - 1 - nadd(0) + j) = "c" + Format(j + 1, "") + "!"
                        glp_table(1, glp_colnumber - 1 - nadd(0) + j) = -vadd(0, j)

                        glp_table(add(0, j) + 1, glp_colnumber - 1 - nadd(0) + j) = 1
                    Next j

                Else
                    If dual = 1 And nadd(1) > 0 Then   'Player1_gain

                        '追加する行の係数を作成
                        For j = 0 To nadd(1) - 1
                            glp_table(glp_rownumber - nadd(1) + j + 1, add(1, j)) = "1"
                            glp_table(glp_rownumber - nadd(1) + j + 1, glp_colnumber - 1) = "="
                            glp_table(glp_rownumber - nadd(1) + j + 1, glp_colnumber) = vadd(1, j)
                        Next j

                    End If

                End If

            Else

                ' Player2: variables q1..qC and one constraint per matrix row i, sum over j of
                ' mat(i,j)*q_j - u >= 0, read straight along the row. Here P entries give extra
                ' columns and Q entries give extra rows.
                If player = 1 And mode = 0 Then         'Player2, 利得行列

                    'table数を設定
                    If dual = 0 Then
                        ' Sizes swap roles: rows come from the matrix's row count, and variable
                        ' columns from its column count plus nadd(1) inserted columns when not
                        ' dual.
                        glp_rownumber = dmat(sel).row + 2   '縦の数
                        glp_colnumber = dmat(sel).col + 3 + nadd(1)  '横の数
                    Else
                        glp_rownumber = dmat(sel).row + 2 + nadd(0)
                        glp_colnumber = dmat(sel).col + 3
                    End If

                    'table作成 (print test)   
                    ReDim glp_table(glp_rownumber, glp_colnumber)

                    'index
                    For j = 1 To dmat(sel).col
                        glp_table(0, j) = "q" + Format(j, "")
                    Next j
                    glp_table(0, dmat(sel).col + 1) = "u!"

                    '1行目
                    glp_table(1, dmat(sel).col + 1) = 1
                    glp_table(1, dmat(sel).col + 3) = "MAX"

                    '2行目以降
                    For i = 1 To dmat(sel).row
                        For j = 1 To dmat(sel).col
                            ' Table row i+1 is matrix row i copied as is, without a transpose.
                            glp_table(i + 1, j) = dmat(sel).mat(i - 1, j - 1)
                        Next j
                        glp_table(i + 1, dmat(sel).col + 1) = -1
                        glp_table(i + 1, dmat(sel).col + 2) = ">="
                        glp_table(i + 1, dmat(sel).col + 3) = 0
                    Next i

                    '条件（最後の行）
                    For j = 1 To dmat(sel).col
                        glp_table(dmat(sel).row + 2, j) = 1
                    Next j
                    glp_table(dmat(sel).row + 2, dmat(sel).col + 2) = "="
                    glp_table(dmat(sel).row + 2, dmat(sel).col + 3) = 1

                    '追加条件
                    If dual = 0 And nadd(1) > 0 Then   'Player2, 利得行列  

                        '追加する列を先に作る
                        For j = 1 To 0 Step -1
                            For i = 0 To glp_rownumber
                                glp_table(i, glp_colnumber - 1 + j) = glp_table(i, glp_colnumber - 1 - nadd(1) + j)
                                glp_table(i, glp_colnumber - 1 - nadd(1) + j) = ""
                            Next i
                        Next j

                        '追加する列を作成
                        For j = 0 To nadd(1) - 1
                            ' Same insertion as for Player1, driven by the P list: the variable
                            ' for P k goes into table row k+1, the constraint for matrix row k.
                            glp_table(0, glp_colnumber - 1 - nadd(1) + j) = "c" + Format(j + 1, "") + "!"
                            glp_table(1, glp_colnumber - 1 - nadd(1) + j) = -vadd(1, j)

                            ' For P2 the coefficient 1 lands in table row 3, the constraint of
                            ' matrix row 2.
                            glp_table(add(1, j) + 1, glp_colnumber - 1 - nadd(1) + j) = 1
                        Next j

                    Else
                        If dual = 1 And nadd(0) > 0 Then   'Player2_gain

                            '追加する行の係数を作成
                            For j = 0 To nadd(0) - 1
                                ' Player2's dual form adds q_k = value rows from the Q list.
                                glp_table(glp_rownumber - nadd(0) + j + 1, add(0, j)) = "1"
                                glp_table(glp_rownumber - nadd(0) + j + 1, glp_colnumber - 1) = "="
                                glp_table(glp_rownumber - nadd(0) + j + 1, glp_colnumber) = vadd(0, j)
                            Next j

                        End If

                    End If

                Else
                    ' Player2 on loss: minimise v with each row's expected loss bounded above by
                    ' v.
                    If player = 1 And mode = 1 Then     'Player2, 損失行列

                        'table数を設定
                        If dual = 0 Then
                            glp_rownumber = dmat(sel).row + 2   '縦の数
                            glp_colnumber = dmat(sel).col + 3 + nadd(1)  '横の数
                        Else
                            glp_rownumber = dmat(sel).row + 2 + nadd(0)
                            glp_colnumber = dmat(sel).col + 3
                        End If

                        'table作成 (print test)   
                        ReDim glp_table(glp_rownumber, glp_colnumber)

                        'index
                        For j = 1 To dmat(sel).col
                            glp_table(0, j) = "q" + Format(j, "")
                        Next j
                        glp_table(0, dmat(sel).col + 1) = "v!"

                        '1行目
                        glp_table(1, dmat(sel).col + 1) = 1
                        glp_table(1, dmat(sel).col + 3) = "MIN"

                        '2行目以降
                        For i = 1 To dmat(sel).row
                            For j = 1 To dmat(sel).col
                                glp_table(i + 1, j) = dmat(sel).mat(i - 1, j - 1)
                            Next j
                            glp_table(i + 1, dmat(sel).col + 1) = -1
                            glp_table(i + 1, dmat(sel).col + 2) = "<="
                            glp_table(i + 1, dmat(sel).col + 3) = 0
                        Next i

                        '条件（最後の行）
                        For j = 1 To dmat(sel).col
                            glp_table(dmat(sel).row + 2, j) = 1
                        Next j
                        glp_table(dmat(sel).row + 2, dmat(sel).col + 2) = "="
                        glp_table(dmat(sel).row + 2, dmat(sel).col + 3) = 1

                        '追加条件
                        If dual = 0 And nadd(1) > 0 Then   'Player2, 損失行列   

                            '追加する列を先に作る
                            For j = 1 To 0 Step -1
                                For i = 0 To glp_rownumber
                                    glp_table(i, glp_colnumber - 1 + j) = glp_table(i, glp_colnumber - 1 - nadd(1) + j)
                                    glp_table(i, glp_colnumber - 1 - nadd(1) + j) = ""
                                Next i
                            Next j

                            '追加する列を作成
                            For j = 0 To nadd(1) - 1
                                glp_table(0, glp_colnumber - 1 - nadd(1) + j) = "c" + Format(j + 1, "") + "!"
                                glp_table(1, glp_colnumber - 1 - nadd(1) + j) = -vadd(1, j)

                                glp_table(add(1, j) + 1, glp_colnumber - 1 - nadd(1) + j) = 1
                            Next j

                        Else
                            If dual = 1 And nadd(0) > 0 Then   'Player2_gain

                                '追加する行の係数を作成
                                For j = 0 To nadd(0) - 1
                                    glp_table(glp_rownumber - nadd(0) + j + 1, add(0, j)) = "1"
                                    glp_table(glp_rownumber - nadd(0) + j + 1, glp_colnumber - 1) = "="
                                    glp_table(glp_rownumber - nadd(0) + j + 1, glp_colnumber) = vadd(0, j)
                                Next j

                            End If

                        End If

                    End If
                End If
            End If
        End If

        ' Any other player/mode pair leaves glp_table untouched and still returns 0.
        Return (0)

' Index errors, such as a strategy number beyond the matrix in the extra constraints, return 1.
' g_message is not changed here, so callers show whatever they set beforehand.
L0:
        Return (1)

    End Function

    ''' <summary>
    ''' Solves Player1's linear program for the matrix chosen in cmbMat1: parse constraints, build
    ''' glp_table, run rep_simplex2. With the dual box checked, it builds the Player2-shaped program
    ''' on the same matrix with the opposite mode and the P list as equality rows, so a gain matrix
    ''' becomes a minimise problem over q.
    ''' </summary>
    Private Sub cmdAns1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAns1.Click
        On Error GoTo L1

        Dim rcode As Integer
        Dim sel As Integer, mode As Integer

        g_message = "計算に問題があります。"
        ' Without a scanned matrix nothing can be built, and control falls through to the message
        ' box.
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel = cmbMat1.SelectedIndex
            rcode = chk_add()
            If rcode = 1 Then GoTo L1

            If cmbGain1.SelectedIndex = 0 Then
                mode = 0
            Else
                mode = 1
            End If

            ' 1 - mode swaps gain and loss for the dual view.
            If chkDual1.Checked = False Then
                rcode = set_glp_matrix(sel, 0, mode, 0)
            Else
                rcode = set_glp_matrix(sel, 1, 1 - mode, 1)
            End If
            If rcode = 1 Then GoTo L1

            Dim step_count As Integer = 1000
            ' rep_simplex2 gets a step limit of 1000; a return of 0 is treated as failure and
            ' shows g_message.
            rcode = rep_simplex2(step_count, 0)
            If rcode = 0 Then GoTo L1

            Exit Sub

        End If

' Reached by every failure path and by the no-matrix case; successful runs leave through Exit Sub.
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Player2 counterpart of cmdAns1_Click using cmbMat2, cmbGain2 and chkDual2. Its dual builds
    ''' the Player1-shaped program on the same matrix, with the Q list as equality rows.
    ''' </summary>
    Private Sub cmdAns2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAns2.Click
        On Error GoTo L1

        Dim rcode As Integer
        Dim sel As Integer, mode As Integer

        g_message = "計算に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel = cmbMat2.SelectedIndex
            rcode = chk_add()
            If rcode = 1 Then GoTo L1

            If cmbGain2.SelectedIndex = 0 Then
                mode = 0
            Else
                mode = 1
            End If

            If chkDual2.Checked = False Then
                rcode = set_glp_matrix(sel, 1, mode, 0)
            Else
                rcode = set_glp_matrix(sel, 0, 1 - mode, 1)
            End If

            If rcode = 1 Then GoTo L1

            Dim step_count As Integer = 1000
            rcode = rep_simplex2(step_count, 0)
            If rcode = 0 Then GoTo L1


            Exit Sub

        End If

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Finds every matrix on the current page and rebuilds dmat and ndmat; returns 0, or 1 with
    ''' g_message on error. Errors raised inside readmatrix also land here, since readmatrix has no
    ''' handler of its own. Two passes are needed because dmat must be sized before readmatrix fills
    ''' it.
    ''' </summary>
    Private Function scanmatrix() As Integer
        On Error GoTo L0

        Dim i As Integer, j As Integer
        Dim data As String
        Dim count As Integer

        '個数を数える
        count = 0
        ' A cell whose text ends in '=' is taken as a matrix label, with the values starting in
        ' the next cell to the right.
        For i = 1 To g_rownumber(g_currentpage)
            For j = 1 To g_colnumber(g_currentpage)
                data = g_grid(g_currentpage, i, j)
                If SRight(data, 1) = "=" Then count = count + 1
            Next j
        Next i

        '領域の確保
        ReDim dmat(count - 1)

        '読込
        count = 0
        For i = 1 To g_rownumber(g_currentpage)
            For j = 1 To g_colnumber(g_currentpage)
                data = g_grid(g_currentpage, i, j)
                If SRight(data, 1) = "=" Then
                    ' Labels are met in the same row-by-row order as in the count, so indices 0 to
                    ' count-1 are each filled once.
                    readmatrix(count, i, j + 1)
                    count = count + 1
                End If
            Next j
        Next i
        ' With no labels count is 0, ndmat becomes 0 and dmat is an empty array.
        ndmat = count

        Return (0)

' Reached on any error in either pass or in readmatrix.
L0:
        g_message = "matrixデータの読み込みに問題があります。(scanmatrix)"
        Return (1)

    End Function

    ''' <summary>
    ''' Reads one matrix into dmat(no) from the block whose top-left value cell is (row, col). The
    ''' height is the run of non-empty cells down the first column and the width the run across the
    ''' first row, so a gap in either ends the matrix there. Cells inside that rectangle are read
    ''' even if empty. A label "a=" at (2,2) with values in (2,3) to (3,5) gives name A and size 2
    ''' by 3.
    ''' </summary>
    Private Sub readmatrix(ByVal no As Integer, ByVal row As Integer, ByVal col As Integer)
        Dim i As Integer, j As Integer
        Dim row_no As Integer, col_no As Integer
        Dim buf As String
        Dim data As Double

        '行数と列数を数える
        row_no = 0
        ' Stops at the first empty cell or at the page's last row, whichever comes first.
        Do While row + row_no <= g_rownumber(g_currentpage)
            If CStr(g_grid(g_currentpage, row + row_no, col)) = "" Then Exit Do
            row_no += 1
        Loop

        col_no = 0
        ' Width is counted the same way along the first row, stopping at the page's last column.
        Do While col + col_no <= g_colnumber(g_currentpage)
            If CStr(g_grid(g_currentpage, row, col + col_no)) = "" Then Exit Do
            col_no += 1
        Loop

        '名前の読み込み
        buf = g_grid(g_currentpage, row, col - 1)
        ' The label without its trailing '=' becomes the name, upper-cased; the combo boxes list
        ' this name.
        dmat(no).name = UCase(DelSpace(SLeft(buf, Len(buf) - 1)))

        'データの読み込みと初期設定
        dmat(no).row = row_no
        dmat(no).col = col_no
        ' mat is 0-based: mat(i,j) holds the value at grid cell (row+i, col+j).
        ReDim dmat(no).mat(row_no - 1, col_no - 1)
        For i = 0 To row_no - 1
            For j = 0 To col_no - 1
                buf = CStr(g_grid(g_currentpage, row + i, col + j))
                ' Each cell's text is passed through set_expr and evaluated with valexp before it
                ' is stored.
                buf = set_expr(buf)
                data = valexp(0, buf)
                dmat(no).mat(i, j) = data
            Next j
        Next i

    End Sub

    ''' <summary>
    ''' Scans the page for matrices and lists their names in both player combos, selecting the first
    ''' for each.
    ''' </summary>
    Private Sub cmdSetMat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetMat.Click
        On Error GoTo L0
        Dim rcode As Integer
        Dim i As Integer

        g_message = "行列設定に問題があります。"

        ' A scan failure keeps the old combo lists and shows the message.
        rcode = scanmatrix()
        If rcode = 1 Then GoTo L0

        cmbMat1.Items.Clear()
        For i = 0 To ndmat - 1
            cmbMat1.Items.Add(dmat(i).name)
        Next i
        ' When no matrix was found, dmat has no element 0, so this line throws and the handler
        ' shows the message.
        cmbMat1.Text = dmat(0).name

        cmbMat2.Items.Clear()
        For i = 0 To ndmat - 1
            cmbMat2.Items.Add(dmat(i).name)
        Next i
        cmbMat2.Text = dmat(0).name

        ' New matrices make earlier candidates meaningless, so the candidate views are locked
        ' again.
        setans = 0

        Exit Sub


L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Solves Player1's program with get_simplexans and shows a check grid: p down the side, q
    ''' across the top, the matrix, each row's expected value against q, each column's against p,
    ''' and p·A·q in the corner. Without the dual box Ans.ans is read as p and Ans.cans as q. With
    ''' it the roles swap, because the dual program's variables are q.
    ''' </summary>
    Private Sub cmdSAns1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSAns1.Click
        On Error GoTo L1

        Dim rcode As Integer
        Dim i As Integer, j As Integer, sel As Integer, mode As Integer, Ans As simplexans

        g_message = "計算に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            '問題グリッドの作成
            sel = cmbMat1.SelectedIndex

            ' Constraint parsing and table building are the same as in cmdAns1_Click.
            rcode = chk_add()
            If rcode = 1 Then GoTo L1

            If cmbGain1.SelectedIndex = 0 Then
                mode = 0
            Else
                mode = 1
            End If

            If chkDual1.Checked = False Then
                rcode = set_glp_matrix(sel, 0, mode, 0)
            Else
                rcode = set_glp_matrix(sel, 1, 1 - mode, 1)
            End If
            If rcode = 1 Then GoTo L1

            ' Each array of Ans gets one slot before it is passed; a return of 0 from
            ' get_simplexans is treated as failure.
            ReDim Ans.name(0)
            ReDim Ans.bas(0)
            ReDim Ans.ans(0)
            ReDim Ans.cans(0)
            rcode = get_simplexans(Ans)
            If rcode = 0 Then GoTo L1

            '結果グリッドの作成
            Dim p_xvec(dmat(sel).col - 1) As Double, q_xvec(dmat(sel).row - 1) As Double, max As Double
            ' p_xvec(j) is the expected value of column j against p, the sum over rows of
            ' p_i*mat(i,j). With p = (0.5, 0.5) and column (3, 5) it is 4.
            For j = 0 To dmat(sel).col - 1
                p_xvec(j) = 0
                For i = 0 To dmat(sel).row - 1
                    If chkDual1.Checked = False Then
                        p_xvec(j) = p_xvec(j) + Ans.ans(i) * dmat(sel).mat(i, j)
                    Else
                        p_xvec(j) = p_xvec(j) + Ans.cans(i) * dmat(sel).mat(i, j)
                    End If
                Next i
            Next j

            ' q_xvec(i) is the expected value of row i against q, summed along the row.
            For i = 0 To dmat(sel).row - 1
                q_xvec(i) = 0
                For j = 0 To dmat(sel).col - 1
                    If chkDual1.Checked = False Then
                        q_xvec(i) = q_xvec(i) + Ans.cans(j) * dmat(sel).mat(i, j)
                    Else
                        q_xvec(i) = q_xvec(i) + Ans.ans(j) * dmat(sel).mat(i, j)
                    End If
                Next j
            Next i

            ' max holds p·A·q, the sum over columns of q_j times p_xvec(j).
            max = 0
            For j = 0 To dmat(sel).col - 1
                If chkDual1.Checked = False Then
                    max = max + Ans.cans(j) * p_xvec(j)
                Else
                    max = max + Ans.ans(j) * p_xvec(j)
                End If
            Next j

            ' Two header rows and columns, plus one row and one column for the expected values,
            ' give indices 0 to R+2 by 0 to C+2.
            g_resgridrow = dmat(sel).row + 2
            g_resgridcol = dmat(sel).col + 2
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = "Player1"
            If mode = 0 Then
                g_resgriddata(1, 0) = "利得行列"
            Else
                g_resgriddata(1, 0) = "損失行列"
            End If
            g_resgriddata(1, 1) = "確率"
            ' Row 0 holds q labels and row 1 the q probabilities from column 2 on; below, column 0
            ' holds p labels and column 1 the p probabilities from row 2 on.
            For j = 1 To dmat(sel).col
                g_resgriddata(0, j + 1) = "q" + Format(j, "")
                If chkDual1.Checked = False Then
                    g_resgriddata(1, j + 1) = Ans.cans(j - 1)
                Else
                    g_resgriddata(1, j + 1) = Ans.ans(j - 1)
                End If
            Next j

            For i = 1 To dmat(sel).row
                g_resgriddata(i + 1, 0) = "p" + Format(i, "")
                If chkDual1.Checked = False Then
                    g_resgriddata(i + 1, 1) = Ans.ans(i - 1)
                Else
                    g_resgriddata(i + 1, 1) = Ans.cans(i - 1)
                End If

                For j = 1 To dmat(sel).col
                    g_resgriddata(i + 1, j + 1) = dmat(sel).mat(i - 1, j - 1)
                Next j
            Next i

            ' The last column gets the row expectations against q, and the bottom row the column
            ' expectations against p.
            For i = 1 To dmat(sel).row
                g_resgriddata(i + 1, dmat(sel).col + 2) = q_xvec(i - 1)
            Next i
            For j = 1 To dmat(sel).col
                g_resgriddata(dmat(sel).row + 2, j + 1) = p_xvec(j - 1)
            Next j

            ' The bottom-right corner gets p·A·q.
            g_resgriddata(g_resgridrow, g_resgridcol) = max

            g_resgridautodecimal = False
            If mode = 0 Then
                g_resgridcaption = "簡易解（利得行列 " + dmat(sel).name + "）"
            Else
                g_resgridcaption = "簡易解（損失行列 " + dmat(sel).name + "）"
            End If

            ' Only one result grid is kept: the old one is disposed, and a new one is created
            ' after the globals above are set.
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid

            ' grdData is indexed (column, row) one step below the g_resgriddata indices, so
            ' grdData(j,0) is column j's q probability and grdData(0,i) row i's p probability.
            For j = 1 To dmat(sel).col
                If chkDual1.Checked = False Then
                    g_frmResultGrid.grdData(j, 0).Style.BackColor = Color.Orange
                Else
                    g_frmResultGrid.grdData(j, 0).Style.BackColor = Color.Yellow
                End If
            Next j
            For i = 1 To dmat(sel).row
                If chkDual1.Checked = False Then
                    g_frmResultGrid.grdData(0, i).Style.BackColor = Color.Yellow
                Else
                    g_frmResultGrid.grdData(0, i).Style.BackColor = Color.Orange
                End If
            Next i

            ' The matrix cells are coloured green.
            For i = 1 To dmat(sel).row
                For j = 1 To dmat(sel).col
                    g_frmResultGrid.grdData(j, i).Style.BackColor = Color.LightGreen
                Next j
            Next i

            ' Blue marks the expectations to compare with the yellow probabilities: row
            ' expectations when p is yellow, column expectations when q is yellow.
            If chkDual1.Checked = False Then
                For i = 1 To dmat(sel).row
                    g_frmResultGrid.grdData(dmat(sel).col + 1, i).Style.BackColor = Color.LightBlue
                Next i
            Else
                For j = 1 To dmat(sel).col
                    g_frmResultGrid.grdData(j, dmat(sel).row + 1).Style.BackColor = Color.LightBlue
                Next j
            End If

            ' The corner holding p·A·q is pink.
            g_frmResultGrid.grdData(dmat(sel).col + 1, dmat(sel).row + 1).Style.BackColor = Color.LightPink

            ' Three-decimal format from the first data cell to the last row and column.
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

            Exit Sub

        End If

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Player2 counterpart of cmdSAns1_Click for cmbMat2. Without the dual box Ans.ans is q and
    ''' Ans.cans is p, and the reverse with it. The grid keeps the same layout, with p down the side
    ''' and q across the top.
    ''' </summary>
    Private Sub cmdSAns2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSAns2.Click
        On Error GoTo L1

        Dim rcode As Integer
        Dim i As Integer, j As Integer, sel As Integer, mode As Integer, Ans As simplexans

        g_message = "計算に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel = cmbMat2.SelectedIndex

            rcode = chk_add()
            If rcode = 1 Then GoTo L1

            If cmbGain2.SelectedIndex = 0 Then
                mode = 0
            Else
                mode = 1
            End If

            ' Same table choice as cmdAns2_Click.
            If chkDual2.Checked = False Then
                rcode = set_glp_matrix(sel, 1, mode, 0)
            Else
                rcode = set_glp_matrix(sel, 0, 1 - mode, 1)
            End If
            If rcode = 1 Then GoTo L1

            ReDim Ans.name(0)
            ReDim Ans.bas(0)
            ReDim Ans.ans(0)
            ReDim Ans.cans(0)
            rcode = get_simplexans(Ans)
            If rcode = 0 Then GoTo L1

            '結果グリッドの作成
            Dim p_xvec(dmat(sel).row - 1) As Double, q_xvec(dmat(sel).col - 1) As Double, max As Double
            ' Here p_xvec(i) is row i's expected value against q and q_xvec(j) is column j's
            ' against p, the reverse of the names in cmdSAns1_Click.
            For i = 0 To dmat(sel).row - 1
                p_xvec(i) = 0
                For j = 0 To dmat(sel).col - 1
                    If chkDual2.Checked = False Then
                        p_xvec(i) = p_xvec(i) + Ans.ans(j) * dmat(sel).mat(i, j)
                    Else
                        p_xvec(i) = p_xvec(i) + Ans.cans(j) * dmat(sel).mat(i, j)
                    End If
                Next j
            Next i
            For j = 0 To dmat(sel).col - 1
                q_xvec(j) = 0
                For i = 0 To dmat(sel).row - 1
                    If chkDual2.Checked = False Then
                        q_xvec(j) = q_xvec(j) + Ans.cans(i) * dmat(sel).mat(i, j)
                    Else
                        q_xvec(j) = q_xvec(j) + Ans.ans(i) * dmat(sel).mat(i, j)
                    End If
                Next i
            Next j

            ' max is again p·B·q, now summed over rows as p_i times p_xvec(i).
            max = 0
            For i = 0 To dmat(sel).row - 1
                If chkDual2.Checked = False Then
                    max = max + Ans.cans(i) * p_xvec(i)
                Else
                    max = max + Ans.ans(i) * p_xvec(i)
                End If
            Next i

            g_resgridrow = dmat(sel).row + 2
            g_resgridcol = dmat(sel).col + 2
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 0) = "Player2"
            If mode = 0 Then
                g_resgriddata(1, 0) = "利得行列"
            Else
                g_resgriddata(1, 0) = "損失行列"
            End If
            g_resgriddata(1, 1) = "確率"
            ' q labels and probabilities go across the top, as in cmdSAns1_Click.
            For j = 1 To dmat(sel).col
                g_resgriddata(0, j + 1) = "q" + Format(j, "")
                If chkDual2.Checked = False Then
                    g_resgriddata(1, j + 1) = Ans.ans(j - 1)
                Else
                    g_resgriddata(1, j + 1) = Ans.cans(j - 1)
                End If
            Next j

            For i = 1 To dmat(sel).row
                g_resgriddata(i + 1, 0) = "p" + Format(i, "")
                If chkDual2.Checked = False Then
                    g_resgriddata(i + 1, 1) = Ans.cans(i - 1)
                Else
                    g_resgriddata(i + 1, 1) = Ans.ans(i - 1)
                End If

                For j = 1 To dmat(sel).col
                    g_resgriddata(i + 1, j + 1) = dmat(sel).mat(i - 1, j - 1)
                Next j
            Next i

            ' The bottom row gets column expectations and the last column row expectations, the
            ' same positions used for Player1.
            For j = 1 To dmat(sel).col
                g_resgriddata(dmat(sel).row + 2, j + 1) = q_xvec(j - 1)
            Next j
            For i = 1 To dmat(sel).row
                g_resgriddata(i + 1, dmat(sel).col + 2) = p_xvec(i - 1)
            Next i

            g_resgriddata(g_resgridrow, g_resgridcol) = max

            g_resgridautodecimal = False
            If mode = 0 Then
                g_resgridcaption = "簡易解（利得行列 " + dmat(sel).name + "）"
            Else
                g_resgridcaption = "簡易解（損失行列 " + dmat(sel).name + "）"
            End If

            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid

            ' Colours are mirrored: q is yellow and p orange without the dual box, and blue marks
            ' the column expectations that Player2 compares against.
            For j = 1 To dmat(sel).col
                If chkDual2.Checked = False Then
                    g_frmResultGrid.grdData(j, 0).Style.BackColor = Color.Yellow
                Else
                    g_frmResultGrid.grdData(j, 0).Style.BackColor = Color.Orange
                End If
            Next j
            For i = 1 To dmat(sel).row
                If chkDual2.Checked = False Then
                    g_frmResultGrid.grdData(0, i).Style.BackColor = Color.Orange
                Else
                    g_frmResultGrid.grdData(0, i).Style.BackColor = Color.Yellow
                End If
            Next i

            For j = 1 To dmat(sel).col
                For i = 1 To dmat(sel).row
                    g_frmResultGrid.grdData(j, i).Style.BackColor = Color.LightGreen
                Next i
            Next j

            ' The blue line follows whichever probabilities are yellow: bottom row for q, last
            ' column for p.
            If chkDual2.Checked = False Then
                For j = 1 To dmat(sel).col
                    g_frmResultGrid.grdData(j, dmat(sel).row + 1).Style.BackColor = Color.LightBlue
                Next j
            Else
                For i = 1 To dmat(sel).row
                    g_frmResultGrid.grdData(dmat(sel).col + 1, i).Style.BackColor = Color.LightBlue
                Next i
            End If

            g_frmResultGrid.grdData(dmat(sel).col + 1, dmat(sel).row + 1).Style.BackColor = Color.LightPink

            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

            Exit Sub

        End If

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Builds Player1's program as cmdAns1_Click does and shows glp_table itself as a grid,
    ''' including the name row and the relation and right-side columns.
    ''' </summary>
    Private Sub cmdSimplex1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSimplex1.Click
        On Error GoTo L1

        Dim rcode As Integer
        Dim mode As Integer, sel As Integer
        Dim i As Integer, j As Integer

        g_message = "計算に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel = cmbMat1.SelectedIndex
            rcode = chk_add()
            If rcode = 1 Then GoTo L1
            If cmbGain1.SelectedIndex = 0 Then
                mode = 0
            Else
                mode = 1
            End If

            If chkDual1.Checked = False Then
                rcode = set_glp_matrix(sel, 0, mode, 0)
            Else
                rcode = set_glp_matrix(sel, 1, 1 - mode, 1)
            End If
            If rcode = 1 Then GoTo L1

            ' The grid copies glp_table cell for cell, row and column 0 included.
            g_resgridrow = glp_rownumber
            g_resgridcol = glp_colnumber

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 0 To g_resgridrow
                For j = 0 To g_resgridcol
                    g_resgriddata(i, j) = glp_table(i, j)
                Next j
            Next i

            g_resgridautodecimal = False
            g_resgridcaption = "線形計画"

            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid

            ' The formatted range is given by gs_varnumber rather than by the table's size.
            g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
            Exit Sub

        End If
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Player2 counterpart of cmdSimplex1_Click using cmbMat2, cmbGain2 and chkDual2; it also shows
    ''' a different caption.
    ''' </summary>
    Private Sub cmdSimplex2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSimplex2.Click
        On Error GoTo L1

        Dim rcode As Integer
        Dim mode As Integer, sel As Integer
        Dim i As Integer, j As Integer

        g_message = "計算に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel = cmbMat2.SelectedIndex
            rcode = chk_add()
            If rcode = 1 Then GoTo L1
            If cmbGain2.SelectedIndex = 0 Then
                mode = 0
            Else
                mode = 1
            End If

            If chkDual2.Checked = False Then
                rcode = set_glp_matrix(sel, 1, mode, 0)
            Else
                rcode = set_glp_matrix(sel, 0, 1 - mode, 1)
            End If
            If rcode = 1 Then GoTo L1

            g_resgridrow = glp_rownumber
            g_resgridcol = glp_colnumber

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 0 To g_resgridrow
                For j = 0 To g_resgridcol
                    g_resgriddata(i, j) = glp_table(i, j)
                Next j
            Next i

            g_resgridautodecimal = False
            g_resgridcaption = "シンプレックス表（プレイヤー２）"

            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid

            g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
            Exit Sub

        End If
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Lists every pure-strategy equilibrium cell of the pair (sel1 for Player1, sel2 for Player2)
    ''' into nash, resetting nstrat first; returns 0, or 1 on error. Cell (j,k) qualifies when
    ''' sel1's entry is not beaten anywhere in column k (by a larger value for gain, a smaller one
    ''' for loss) and sel2's entry is not beaten anywhere in row j. Ties count as best. For
    ''' A=[[3,0],[5,1]] and B=[[3,5],[0,1]], both gain, only (1,1) qualifies.
    ''' </summary>
    Private Function get_pans(ByVal sel1 As Integer, ByVal mode1 As Integer, ByVal sel2 As Integer, ByVal mode2 As Integer) As Integer
        On Error GoTo L0

        Dim i As Integer, j As Integer, k As Integer
        Dim s1 As Integer, s2 As Integer
        Dim count As Integer
        Dim Ans1_p As Double, Ans1_q As Double

        s1 = dmat(sel1).row
        s2 = dmat(sel1).col
        ' Room for every cell of the R by C matrix, the most pure equilibria possible.
        count = s1 * s2
        ReDim nash(count - 1)

        ' Earlier entries in nash are discarded by restarting the count.
        nstrat = 0

        '利得行列
        For j = 0 To s1 - 1
            For k = 0 To s2 - 1
                Ans1_p = dmat(sel1).mat(j, k)
                count = 0
                ' count doubles as a flag: 0 while (j,k) is still a best reply for Player1, 1 once
                ' some row beats it.
                For i = 0 To dmat(sel1).row - 1
                    If mode1 = 0 Then
                        If Ans1_p < dmat(sel1).mat(i, k) Then
                            count = 1
                            Exit For
                        End If
                    Else
                        If Ans1_p > dmat(sel1).mat(i, k) Then
                            count = 1
                            Exit For
                        End If
                    End If
                Next i

                ' Player2's check, along row j of sel2, runs only if Player1's check passed.
                If count = 0 Then
                    Ans1_q = dmat(sel2).mat(j, k)
                    For i = 0 To s2 - 1
                        If mode2 = 0 Then
                            If Ans1_q < dmat(sel2).mat(j, i) Then
                                count = 1
                            End If
                        Else
                            If Ans1_q > dmat(sel2).mat(j, i) Then
                                count = 1
                            End If
                        End If
                    Next i
                End If

                ' The candidate is a pair of unit vectors: 1 at row j in p and at column k in q, 0
                ' elsewhere.
                If count = 0 Then
                    ReDim nash(nstrat).p(s1 - 1)
                    ReDim nash(nstrat).q(s2 - 1)
                    For i = 0 To s1 - 1
                        nash(nstrat).p(i) = 0
                    Next i
                    For i = 0 To s2 - 1
                        nash(nstrat).q(i) = 0
                    Next i

                    nash(nstrat).p(j) = 1
                    nash(nstrat).q(k) = 1

                    ' The gains are the two matrix entries at (j,k).
                    nash(nstrat).gain1 = dmat(sel1).mat(j, k)
                    nash(nstrat).gain2 = dmat(sel2).mat(j, k)

                    nstrat = nstrat + 1

                End If

            Next k
        Next j

        Return (0)

L0:
        g_message = "純粋戦略解の取得に問題があります。(get_pans)"
        Return (1)

    End Function

    ''' <summary>
    ''' Solves the indifference equations of a square n by n game (n = row): qvec makes every row of
    ''' amat1 give Player1 the same expected value, and pvec makes every column of bmat1 give
    ''' Player2 the same value. Replacing the last probability by 1 minus the others leaves n-1
    ''' linear equations per vector, solved with mat_inv. Returns 0, or 1 when an inversion reports
    ''' failure or an error occurs. Results are not range-checked here, so entries may fall outside
    ''' 0..1.
    ''' </summary>
    Private Function get_diffans(ByVal row As Integer, ByVal amat1(,) As Double, ByVal bmat1(,) As Double, ByRef pvec() As Double, ByRef qvec() As Double) As Integer
        On Error GoTo L1

        Dim i As Integer, j As Integer
        Dim Ans1_p() As Double, Ans1_q() As Double
        Dim a_p(row - 2, row - 2) As Double, a_q(row - 2, row - 2) As Double
        Dim a_pinv(row - 2, row - 2) As Double, a_qinv(row - 2, row - 2) As Double
        Dim rcode As Integer

        ' pvec and qvec are ByRef and re-created with n entries, replacing whatever the caller
        ' passed.
        ReDim pvec(row - 1)
        ReDim qvec(row - 1)
        ReDim Ans1_p(row - 2)
        ReDim Ans1_q(row - 2)
        'Q
        For i = 0 To row - 2
            ' Right side for row i is a(n,n) - a(i,n), from setting row i's expected value equal
            ' to row n's.
            Ans1_q(i) = amat1(row - 1, row - 1) - amat1(i, row - 1)
        Next i
        For j = 0 To row - 2
            ' Right side for column j is b(n,n) - b(n,j), the same step for Player2's columns.
            Ans1_p(j) = bmat1(row - 1, row - 1) - bmat1(row - 1, j)
        Next j

        For i = 0 To row - 2
            For j = 0 To row - 2
                ' The coefficient of q_j in row i's equation is a(i,j) - a(i,n) - a(n,j) + a(n,n);
                ' the bmat1 version is the coefficient of p_i in column j's equation. For matching
                ' pennies a=[[1,-1],[-1,1]] the single coefficient is 4 and the right side 2, so
                ' q1 = 0.5.
                a_p(i, j) = amat1(i, j) - amat1(i, row - 1) - amat1(row - 1, j) + amat1(row - 1, row - 1)
                a_q(i, j) = bmat1(i, j) - bmat1(i, row - 1) - bmat1(row - 1, j) + bmat1(row - 1, row - 1)
            Next j
        Next i

        ' mat_inv works on the (n-1)-square system; a return of 0 is taken as failure.
        rcode = mat_inv(a_p, row - 1, a_pinv)
        If rcode = 0 Then GoTo L1

        rcode = mat_inv(a_q, row - 1, a_qinv)
        If rcode = 0 Then GoTo L1

        ' q is the inverse applied to the row right sides.
        For j = 0 To row - 2
            qvec(j) = 0
            For i = 0 To row - 2
                qvec(j) = qvec(j) + a_pinv(j, i) * Ans1_q(i)
            Next i
        Next j

        ' The p equations read a_q down its columns, so the transposed inverse is applied:
        ' a_qinv(j,i) rather than a_qinv(i,j).
        For i = 0 To row - 2
            pvec(i) = 0
            For j = 0 To row - 2
                pvec(i) = pvec(i) + a_qinv(j, i) * Ans1_p(j)
            Next j
        Next i

        ' The last probability is 1 minus the others; for matching pennies both vectors end as
        ' (0.5, 0.5).
        pvec(row - 1) = 1
        qvec(row - 1) = 1

        For i = 0 To row - 2
            qvec(row - 1) = qvec(row - 1) - qvec(i)
            pvec(row - 1) = pvec(row - 1) - pvec(i)
        Next i

        Return (0)

L1:
        g_message = "微分均衡解に問題があります。(get_diffans)"
        Return (1)

    End Function

    ''' <summary>
    ''' Collects equilibrium candidates in three steps: pure cells from get_pans; pairings of
    ''' linear-programming solutions, skipped for 2x2 games; and one indifference solution on the
    ''' support left after removing strategies whose constraint value is 0. Candidates are named by
    ''' origin and written to a grid with p, Player1's gain, q and Player2's gain in each column.
    ''' They are also listed in cmbStrat for cmdPAns1_Click and cmdPAns2_Click. nrow and ncol are
    ''' not set here.
    ''' </summary>
    Private Sub cmdPAns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPAns.Click
        On Error GoTo L2

        Dim rcode As Integer
        Dim i As Integer, j As Integer, k As Integer, sel1 As Integer, sel2 As Integer, mode1 As Integer, mode2 As Integer
        Dim row As Integer, col As Integer
        Dim nans As Integer, nlp As Integer
        Dim pans() As Double, qans() As Double
        Dim i_pquse As Integer, j_pquse As Integer
        Dim m As Integer, n As Integer
        Dim u_Ans As simplexans, v_Ans As simplexans
        Dim Ans1_p(,) As Double, Ans1_q(,) As Double, Ans2_p(,) As Double, Ans2_q(,) As Double

        g_message = "計算に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel1 = cmbMat1.SelectedIndex
            sel2 = cmbMat2.SelectedIndex
            ' Both matrices must have the same shape, because each candidate pairs one p with one
            ' q over the same cells.
            If dmat(sel1).row <> dmat(sel2).row Or dmat(sel1).col <> dmat(sel2).col Then
                g_message = "２つの行列の形が違います。"

            Else
                ' The P/Q lists feed both the linear programs and the support reduction below.
                rcode = chk_add()
                If rcode = 1 Then GoTo L2

                If cmbGain1.SelectedIndex = 0 Then
                    mode1 = 0
                Else
                    mode1 = 1
                End If

                If cmbGain2.SelectedIndex = 0 Then
                    mode2 = 0
                Else
                    mode2 = 1
                End If


                row = dmat(sel1).row
                col = dmat(sel2).col

                '純粋戦略の求解
                rcode = get_pans(sel1, mode1, sel2, mode2)
                If rcode = 1 Then GoTo L2
                ' nans marks where pure candidates end, for the naming loop.
                nans = nstrat

                '微分を用いた均衡解探し
                '線形計画を用いる解探し
                '両方実施
                Dim ans_nums As Integer

                Dim npu As Integer, nqu As Integer

                ' Column 0 of each array holds a vector from a primal program and column 1 one
                ' from its dual, so each array can carry two candidate vectors.
                ReDim Ans1_p(row - 1, 1)
                ReDim Ans1_q(col - 1, 1)
                ReDim Ans2_p(col - 1, 1)
                ReDim Ans2_q(row - 1, 1)
                ReDim amat(row - 1, col - 1)
                ReDim bmat(row - 1, col - 1)

                ' amat and bmat are filled here for the expected-value sums below.
                For i = 0 To row - 1
                    For j = 0 To col - 1
                        amat(i, j) = dmat(sel1).mat(i, j)
                        bmat(i, j) = dmat(sel2).mat(i, j)
                    Next j
                Next i

                ' The linear-programming step runs only when the game is not 2x2.
                If row <> 2 Or col <> 2 Then
                    'Player1: P1 Player2: Q1
                    ReDim u_Ans.name(0)
                    ReDim u_Ans.bas(0)
                    ReDim u_Ans.ans(0)
                    ReDim u_Ans.cans(0)
                    ReDim v_Ans.name(0)
                    ReDim v_Ans.bas(0)
                    ReDim v_Ans.ans(0)
                    ReDim v_Ans.cans(0)

                    ' Player1's primal on sel1 goes into u_Ans; its dual, the Player2-shaped
                    ' program with the opposite mode, goes into v_Ans.
                    rcode = set_glp_matrix(sel1, 0, mode1, 0)
                    If rcode = 1 Then GoTo L2
                    rcode = get_simplexans(u_Ans)
                    If rcode = 0 Then GoTo L2

                    rcode = set_glp_matrix(sel1, 1, 1 - mode1, 1)
                    If rcode = 1 Then GoTo L2
                    rcode = get_simplexans(v_Ans)
                    If rcode = 0 Then GoTo L2

                    'P1, Q1
                    Dim eqflag As Integer
                    ' If the primal's p (u_Ans.ans) and the dual's p (v_Ans.cans) agree entry by
                    ' entry within 1e-7, npu is 1 and only column 0 is paired later; otherwise npu
                    ' is 2. Both branches store the same two columns, so only npu differs.
                    eqflag = 0
                    For j = 0 To row - 1
                        If equal(u_Ans.ans(j), v_Ans.cans(j)) = False Then
                            eqflag = 1
                            Exit For
                        End If
                    Next j

                    If eqflag = 1 Then
                        npu = 2
                        For j = 0 To row - 1
                            Ans1_p(j, 0) = u_Ans.ans(j)
                            Ans1_p(j, 1) = v_Ans.cans(j)
                        Next j
                        For k = 0 To col - 1
                            Ans2_p(k, 0) = u_Ans.cans(k)
                            Ans2_p(k, 1) = v_Ans.ans(k)
                        Next k
                    Else
                        npu = 1
                        For j = 0 To row - 1
                            Ans1_p(j, 0) = u_Ans.ans(j)
                            Ans1_p(j, 1) = v_Ans.cans(j)
                        Next j
                        For k = 0 To col - 1
                            Ans2_p(k, 0) = u_Ans.cans(k)
                            Ans2_p(k, 1) = v_Ans.ans(k)
                        Next k
                    End If

                    'Player2: P2 Player1: Q2
                    rcode = set_glp_matrix(sel2, 1, mode2, 0)
                    ' Same pair of programs for Player2 on sel2: q vectors go into Ans1_q and
                    ' row-length vectors into Ans2_q.
                    If rcode = 1 Then GoTo L2
                    rcode = get_simplexans(u_Ans)
                    If rcode = 0 Then GoTo L2

                    rcode = set_glp_matrix(sel2, 0, 1 - mode2, 1)
                    If rcode = 1 Then GoTo L2
                    rcode = get_simplexans(v_Ans)
                    If rcode = 0 Then GoTo L2

                    'P2, Q2
                    eqflag = 0
                    For k = 0 To col - 1
                        If equal(u_Ans.ans(k), v_Ans.cans(k)) = False Then
                            eqflag = 1
                            Exit For
                        End If
                    Next k

                    ' nqu is chosen the same way, comparing the two q readings.
                    If eqflag = 1 Then
                        nqu = 2
                        For k = 0 To col - 1
                            Ans1_q(k, 0) = u_Ans.ans(k)
                            Ans1_q(k, 1) = v_Ans.cans(k)
                        Next k
                        For j = 0 To row - 1
                            Ans2_q(j, 0) = u_Ans.cans(j)
                            Ans2_q(j, 1) = v_Ans.ans(j)
                        Next j
                    Else
                        nqu = 1
                        For k = 0 To col - 1
                            Ans1_q(k, 0) = u_Ans.ans(k)
                            Ans1_q(k, 1) = v_Ans.cans(k)
                        Next k
                        For j = 0 To row - 1
                            Ans2_q(j, 0) = u_Ans.cans(j)
                            Ans2_q(j, 1) = v_Ans.ans(j)
                        Next j
                    End If

                    '利得行列の比較
                    For i = 0 To npu - 1
                        ' Each pairing takes column i of Ans2_q as p and column j of Ans2_p as q:
                        ' the row-length vector from Player2's programs with the column-length
                        ' vector from Player1's programs.
                        For j = 0 To nqu - 1
                            eqflag = 0
                            ' eqflag is set when either vector has an entry equal to 1, that is,
                            ' when it is pure. Such pairs are kept only when get_pans found no
                            ' pure cell at all.
                            For k = 0 To row - 1
                                If equal(Ans2_q(k, i), 1) = True Then
                                    eqflag = 1
                                End If
                            Next k
                            For k = 0 To col - 1
                                If equal(Ans2_p(k, j), 1) = True Then
                                    eqflag = 1
                                End If
                            Next k

                            If eqflag = 0 Or nans = 0 Then
                                '純粋戦略候補を反映
                                ans_nums = 0
                                ' The pair is skipped if it matches, within 1e-7 per entry, a
                                ' candidate already stored, pure or from an earlier pairing.
                                For k = 0 To nstrat - 1
                                    eqflag = 0
                                    For j_pquse = 0 To row - 1
                                        If equal(nash(k).p(j_pquse), Ans2_q(j_pquse, i)) = False Then
                                            eqflag = 1
                                        End If
                                    Next j_pquse
                                    For j_pquse = 0 To col - 1
                                        If equal(nash(k).q(j_pquse), Ans2_p(j_pquse, j)) = False Then
                                            eqflag = 1
                                        End If
                                    Next j_pquse
                                    If eqflag = 0 Then ans_nums = 1
                                Next k


                                If ans_nums = 0 Then
                                    ' nash was sized for R*C pure cells and grows by one slot only
                                    ' once that size is used up.
                                    If nstrat > UBound(nash) Then ReDim Preserve nash(nstrat)
                                    ReDim nash(nstrat).p(row - 1)
                                    ReDim nash(nstrat).q(col - 1)
                                    For j_pquse = 0 To row - 1
                                        nash(nstrat).p(j_pquse) = Ans2_q(j_pquse, i)
                                    Next j_pquse
                                    For j_pquse = 0 To col - 1
                                        nash(nstrat).q(j_pquse) = Ans2_p(j_pquse, j)
                                    Next j_pquse
                                    Dim sum1 As Double, sum2 As Double
                                    ' Expected values p·A·q and p·B·q over every cell.
                                    sum1 = 0
                                    sum2 = 0
                                    For m = 0 To row - 1
                                        For n = 0 To col - 1
                                            sum1 = sum1 + amat(m, n) * nash(nstrat).p(m) * nash(nstrat).q(n)
                                            sum2 = sum2 + bmat(m, n) * nash(nstrat).p(m) * nash(nstrat).q(n)
                                        Next n
                                    Next m
                                    nash(nstrat).gain1 = sum1
                                    nash(nstrat).gain2 = sum2
                                    nstrat = nstrat + 1
                                End If


                            End If

                        Next j
                    Next i
                End If

                'この部分は廃止予定
                nlp = nstrat

                ' Fixed arrays with indices 0 to 10, so more than eleven rows or columns raise an
                ' error that ends in the message box; a flag of 1 keeps the strategy in the
                ' support.
                Dim puse2(10) As Integer
                Dim quse2(10) As Integer

                For j_pquse = 0 To row - 1
                    puse2(j_pquse) = 1
                Next j_pquse

                For j_pquse = 0 To col - 1
                    quse2(j_pquse) = 1
                Next j_pquse

                ReDim pans(row - 1)
                ReDim qans(col - 1)

                ' A P or Q entry with value 0 removes that strategy; strategy numbers are 1-based,
                ' hence the -1. Non-zero values do not affect this step.
                For j_pquse = 0 To nadd(1) - 1
                    If vadd(1, j_pquse) = 0 Then
                        puse2(add(1, j_pquse) - 1) = 0
                    End If
                Next

                For i_pquse = 0 To nadd(0) - 1
                    If vadd(0, i_pquse) = 0 Then
                        quse2(add(0, i_pquse) - 1) = 0
                    End If
                Next

                ' ps and qs count the remaining strategies, because the indifference system needs
                ' as many rows as columns.
                Dim ps As Integer
                ps = 0
                For j_pquse = 0 To row - 1
                    If puse2(j_pquse) = 1 Then
                        ps = ps + 1
                    End If
                Next j_pquse
                Dim qs As Integer
                For i_pquse = 0 To col - 1
                    If quse2(i_pquse) = 1 Then
                        qs = qs + 1
                    End If
                Next i_pquse

                ' For example, a 3x3 game with P3=0 and Q1=0 leaves ps = qs = 2, so the subgame of
                ' rows 1-2 and columns 2-3 is solved.
                If ps = qs And ps > 0 Then
                    Dim amat2(ps - 1, ps - 1) As Double
                    Dim bmat2(ps - 1, ps - 1) As Double
                    Dim pvec2(ps - 1) As Double
                    Dim qvec2(ps - 1) As Double

                    ' x and y pack the kept rows and columns into amat2 and bmat2 in their
                    ' original order.
                    Dim x As Integer
                    x = 0
                    For j_pquse = 0 To row - 1
                        If puse2(j_pquse) = 1 Then
                            Dim y As Integer
                            y = 0
                            For i_pquse = 0 To col - 1
                                If quse2(i_pquse) = 1 Then
                                    amat2(x, y) = amat(j_pquse, i_pquse)
                                    bmat2(x, y) = bmat(j_pquse, i_pquse)
                                    y = y + 1
                                End If
                            Next i_pquse
                            x = x + 1
                        End If
                    Next j_pquse

                    ' A failed solve jumps past the append to L0.
                    rcode = get_diffans(ps, amat2, bmat2, pvec2, qvec2)
                    If rcode = 1 Then GoTo L0

                    ' Scatters the sub-solution back; removed strategies keep the 0 left by ReDim.
                    x = 0
                    For j_pquse = 0 To row - 1
                        If puse2(j_pquse) = 1 Then
                            pans(j_pquse) = pvec2(x)
                            x = x + 1
                        End If
                    Next j_pquse
                    x = 0
                    For i_pquse = 0 To col - 1
                        If quse2(i_pquse) = 1 Then
                            qans(i_pquse) = qvec2(x)
                            x = x + 1
                        End If
                    Next i_pquse

                    ' The solution is kept only if every probability lies in 0..1.
                    Dim ng_flag As Integer
                    ng_flag = 0
                    For j_pquse = 0 To dmat(sel1).row - 1
                        If pans(j_pquse) < 0 Or pans(j_pquse) > 1 Then
                            ng_flag = 1
                        End If
                    Next j_pquse
                    For i_pquse = 0 To dmat(sel2).col - 1
                        If qans(i_pquse) < 0 Or qans(i_pquse) > 1 Then
                            ng_flag = 1
                        End If
                    Next i_pquse

                    If ng_flag = 0 Then
                        If nstrat > UBound(nash) Then ReDim Preserve nash(nstrat)
                        ReDim nash(nstrat).p(row - 1)
                        ReDim nash(nstrat).q(col - 1)
                        For j_pquse = 0 To row - 1
                            nash(nstrat).p(j_pquse) = pans(j_pquse)
                        Next j_pquse
                        For j_pquse = 0 To col - 1
                            nash(nstrat).q(j_pquse) = qans(j_pquse)
                        Next j_pquse
                        Dim sum1 As Double, sum2 As Double
                        sum1 = 0
                        sum2 = 0
                        For m = 0 To row - 1
                            For n = 0 To col - 1
                                sum1 = sum1 + amat(m, n) * nash(nstrat).p(m) * nash(nstrat).q(n)
                                sum2 = sum2 + bmat(m, n) * nash(nstrat).p(m) * nash(nstrat).q(n)
                            Next n
                        Next m
                        nash(nstrat).gain1 = sum1
                        nash(nstrat).gain2 = sum2
                        nstrat = nstrat + 1
                    End If
                End If

' Reached normally or from a failed solve; the grid is built from whatever nash holds.
L0:

                ' With no candidate at all, the message is shown and nothing is listed.
                If nstrat = 0 Then
                    g_message = "純粋戦略と混合戦略の混合以外の解が見つかりませんでした。要検討です。"
                    GoTo L2
                End If

                '結果の表示
                g_resgridrow = row + col + 4
                ' One column per candidate. Rows: names; Player1 heading; p1..pR; Player1 gain;
                ' Player2 heading; q1..qC; Player2 gain. That is indices 0 to R+C+4.
                g_resgridcol = nstrat
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                For k = 0 To nstrat - 1
                    nash(k).row = row
                    nash(k).col = col
                    ' Names follow the order of discovery: k below nans is pure, below nlp from
                    ' the linear programs, the rest from the indifference step, numbered from 1
                    ' within each group. With 1 pure and 2 LP candidates, k=2 is 線形計画2 and k=3
                    ' 微分均衡1.
                    If k < nans Then
                        g_resgriddata(0, k + 1) = "純粋戦略" + Format(k + 1, "")
                        nash(k).name = "純粋戦略" + Format(k + 1, "")
                    Else
                        If k < nlp Then
                            g_resgriddata(0, k + 1) = "線形計画" + Format(k + 1 - nans, "")
                            nash(k).name = "線形計画" + Format(k + 1 - nans, "")
                        Else
                            g_resgriddata(0, k + 1) = "微分均衡" + Format(k + 1 - nlp, "")
                            nash(k).name = "微分均衡" + Format(k + 1 - nlp, "")
                        End If
                    End If
                Next k

                g_resgriddata(1, 0) = "プレイヤー1"
                g_resgriddata(row + 3, 0) = "プレイヤー2"
                For k = 0 To nstrat - 1
                    For i = 0 To row - 1
                        g_resgriddata(i + 2, 0) = "p" + Format(i + 1, "")
                        g_resgriddata(i + 2, k + 1) = nash(k).p(i)
                    Next i
                    ' mm1 and mm2 record the modes so the per-player views can label the matrix
                    ' later.
                    If mode1 = 0 Then
                        g_resgriddata(row + 2, 0) = "最大化解"
                        nash(k).mm1 = 0
                    Else
                        g_resgriddata(row + 2, 0) = "最小化解"
                        nash(k).mm1 = 1
                    End If
                    ' The gain row sits directly below the p rows, and Player2's gain is on the
                    ' last row.
                    g_resgriddata(row + 2, k + 1) = nash(k).gain1

                    For j = 0 To col - 1
                        g_resgriddata(j + row + 4, 0) = "q" + Format(j + 1, "")
                        g_resgriddata(j + row + 4, k + 1) = nash(k).q(j)
                    Next j
                    If mode2 = 0 Then
                        g_resgriddata(row + col + 4, 0) = "最大化解"
                        nash(k).mm2 = 0
                    Else
                        g_resgriddata(row + col + 4, 0) = "最小化解"
                        nash(k).mm2 = 1
                    End If
                    g_resgriddata(row + col + 4, k + 1) = nash(k).gain2

                Next k

                g_resgridautodecimal = False
                g_resgridcaption = "解検討用（" + dmat(sel1).name + ", " + dmat(sel2).name + "）"

                If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
                g_frmResultGrid = New frmResultGrid

                g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

                ' cmbStrat index k matches nash(k), which cmdPAns1_Click and cmdPAns2_Click rely
                ' on.
                cmbStrat.Items.Clear()
                For i = 0 To nstrat - 1
                    cmbStrat.Items.Add(nash(i).name)
                Next i
                cmbStrat.Text = nash(0).name
                ' Unlocks the per-player candidate views.
                setans = 1

                Exit Sub

            End If
        End If

L2:
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    ''' <summary>
    ''' For a 2x2 game, writes each checked player's expected value as a function of x and y into
    ''' frmFunc3D, with both ranges 0..1 and 5 steps. x multiplies the first row's terms and y the
    ''' first column's, so x is Player1's probability of row 1 and y Player2's of column 1. For
    ''' [[3,0],[5,1]] the text is (3)*x*y+(0)*x*(1-y)+(5)*(1-x)*y+(1)*(1-x)*(1-y).
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo L0

        Dim i As Integer, j As Integer, sel1 As Integer, sel2 As Integer
        Dim buf As String
        Dim bas_str(1, 1) As String

        g_message = "密度関数の表示に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel1 = cmbMat1.SelectedIndex
            sel2 = cmbMat2.SelectedIndex

            ' The expression uses exactly four cells, so the matrix must be 2x2.
            If dmat(sel1).row <> 2 Or dmat(sel1).col <> 2 Then
                g_message = "利得（損失）行列が2行2例以外は利用できません。"

            Else

                '基底変数列の設定
                bas_str(0, 0) = "*x*y"
                ' bas_str(i,j) is the probability of reaching cell (i,j) when row 1 has
                ' probability x and column 1 has probability y.
                bas_str(0, 1) = "*x*(1-y)"
                bas_str(1, 0) = "*(1-x)*y"
                bas_str(1, 1) = "*(1-x)*(1-y)"

                '関数の作成
                buf = ""
                If chkPL1.Checked = True Then

                    For i = 0 To 1
                        For j = 0 To 1
                            If i = 0 And j = 0 Then
                                ' Each value is wrapped in parentheses so a negative entry still
                                ' reads correctly after the '+'.
                                buf = buf + "(" + Format(dmat(sel1).mat(i, j), "") + ")" + bas_str(i, j)
                            Else
                                buf = buf + "+(" + Format(dmat(sel1).mat(i, j), "") + ")" + bas_str(i, j)
                            End If
                        Next j
                    Next i

                    ' g_crlf is appended after each player's function, so both functions appear in
                    ' one text when both boxes are checked.
                    buf = buf + g_crlf

                End If

                If chkPL2.Checked = True Then

                    For i = 0 To 1
                        For j = 0 To 1
                            If i = 0 And j = 0 Then
                                buf = buf + "(" + Format(dmat(sel2).mat(i, j), "") + ")" + bas_str(i, j)
                            Else
                                buf = buf + "+(" + Format(dmat(sel2).mat(i, j), "") + ")" + bas_str(i, j)
                            End If
                        Next j
                    Next i

                    buf = buf + g_crlf

                End If

                ' This check runs after building, so an empty buf never reaches the graph form.
                If chkPL1.Checked = False And chkPL2.Checked = False Then
                    g_message = "グラフを表示するプレイヤーを選んで下さい。"
                    GoTo L0
                End If

                'グラフの表示
                If Not IsNothing(g_frmFunc3D) Then g_frmFunc3D.Dispose()
                ' Replaces any open 3D function window.
                g_frmFunc3D = New frmFunc3D
                g_frmFunc3D.txtFunc.Text = buf
                ' Both axes are probabilities, so each range is fixed to 0..1 with 5 divisions.
                g_frmFunc3D.txtMinx.Text = "0"
                g_frmFunc3D.txtMaxx.Text = "1"
                g_frmFunc3D.txtXnd.Text = "5"
                g_frmFunc3D.txtMiny.Text = "0"
                g_frmFunc3D.txtMaxy.Text = "1"
                g_frmFunc3D.txtYnd.Text = "5"

                Exit Sub

            End If
        End If

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Prints fixed help text through resprint, then opens the text window centred on the MDI
    ''' parent. The text covers the 'a=' matrix input format and says the listed solutions are
    ''' candidates from pure-strategy and differential methods. It also says the PL1/PL2 views need
    ''' candidates first and explains how to read their colours.
    ''' </summary>
    Private Sub cmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExp.Click
        Dim buf As String
        buf = "注意事項（重要）"
        resprint(buf)
        buf = ""
        resprint(buf)

        buf = "利得(損失)行列の入力形式"
        resprint(buf)
        buf = "「a=」の後に行列を続ける「行列計算」(数学)の形式です。"
        resprint(buf)
        buf = ""
        resprint(buf)

        buf = "解（候補）について"
        resprint(buf)
        buf = "純粋戦略と微分を用いた方法で計算しています。"
        resprint(buf)
        buf = "出力される結果は候補です。すべて尽くしていないかも知れません。"
        resprint(buf)
        buf = "PL1解,PL2解などで性質を確認して下さい。"
        resprint(buf)
        buf = ""
        resprint(buf)

        buf = "PL1解とPL2解の求め方"
        resprint(buf)
        buf = "PL1解（候補）やPL2解（候補）は解（候補）の結果を求めた後にクリックして下さい。"
        resprint(buf)
        buf = ""
        resprint(buf)

        buf = "PL1解とPL2解の結果の見方"
        resprint(buf)
        buf = "2つの行列が利得(損失)行列のとき、"
        resprint(buf)
        buf = "黄色の値と青の値を比較して、黄色の非ゼロの部分が、"
        resprint(buf)
        buf = "青の一番大きな（小さな）同じ値になっていれば均衡解です。"
        resprint(buf)

        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 550
        g_frmResultText.Height = 270
        ' The 550 by 270 window is centred using the MDI parent's size.
        g_frmResultText.Left = CInt((g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2)
        g_frmResultText.Top = CInt((g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2)
    End Sub

    ''' <summary>
    ''' Renders glp_table as text, one line per table row plus a final non-negativity line. It
    ''' returns the text in stext and shows it in the shared text editor; returns 0, or 1 with
    ''' g_message on error. For Player1 on gain with [[3,0],[5,1]] the lines are z=u MAX,
    ''' 3*p1+5*p2-u&gt;=0, p2-u&gt;=0, p1+p2=1 and p1,p2&gt;=0.
    ''' </summary>
    Private Function set_simp(ByRef stext As String) As Integer
        On Error GoTo L0

        Dim i As Integer, j As Integer
        Dim buf As String, buf2 As String, abuf As String
        Dim row As Integer, col As Integer
        Dim atype As Integer
        Dim no_use() As Integer, vname() As String

        Dim buf3 As String
        buf3 = ""

        '問題創作用
        row = glp_rownumber
        ' The last two table columns are relation and right side, so variables occupy columns 1 to
        ' col-2.
        col = glp_colnumber

        ' no_use is 1 for variables listed in the >=0 line and 0 for names ending in '!', which
        ' lose the '!'.
        ReDim no_use(col - 3)
        ReDim vname(col - 3)
        For j = 0 To col - 3
            buf3 = glp_table(0, j + 1)
            If SRight(buf3, 1) = "!" Then
                vname(j) = SLeft(buf3, Len(buf3) - 1)
                no_use(j) = 0
            Else
                vname(j) = buf3
                no_use(j) = 1
            End If
        Next j

        buf = ""

        ' Row 0 holds only names, so output starts at row 1, the objective.
        For i = 1 To row
            atype = 0
            For j = 1 To col - 2
                buf2 = glp_table(i, j)
                abuf = vname(j - 1)
                ' atype stays 0 until the first printed term, which gets no leading '+'; later
                ' terms carry their sign.
                If atype = 0 Then
                    If buf2 = "" Or buf2 = "0" Then
                        buf3 = ""
                    Else
                        ' Coefficients 1 and -1 print as the bare name or as '-name'; other values
                        ' print as coef*name.
                        If buf2 = "1" Then
                            buf3 = abuf
                            atype = 1
                        Else
                            If buf2 = "-1" Then
                                buf3 = "-" + abuf
                                atype = 1
                            Else
                                buf3 = buf2 + "*" + abuf
                                atype = 1
                            End If
                        End If
                    End If
                Else
                    ' After the first term, positive coefficients get a '+' and negative ones keep
                    ' their own '-'.
                    If atype = 1 Then
                        If buf2 = "" Or buf2 = "0" Then
                            buf3 = ""
                        Else
                            If buf2 = "1" Then
                                buf3 = "+" + abuf
                            Else
                                If buf2 = "-1" Then
                                    buf3 = "-" + abuf
                                Else
                                    If Val(buf2) > 0 Then
                                        buf3 = "+" + buf2 + "*" + abuf
                                    Else
                                        If Val(buf2) < 0 Then
                                            buf3 = buf2 + "*" + abuf
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' Empty and "0" cells leave buf3 empty, so they add nothing.
                buf = buf + buf3
            Next j

            ' Relation column: text such as >= or = is appended as is; a number gets an explicit
            ' sign, and 0 or an empty cell becomes a single space.
            buf3 = glp_table(i, col - 1)
            If buf3 = "" Then
                buf = buf + " "
            Else
                If IsNumeric(buf3) Then
                    If Val(buf3) = 0 Then
                        buf = buf + " "
                    Else
                        If Val(buf3) > 0 Then
                            If SLeft(buf3, 1) <> "+" Then
                                buf = buf + "+" + buf3 + " "
                            Else
                                buf = buf + buf3 + " "
                            End If
                        Else
                            If Val(buf3) < 0 Then
                                buf = buf + buf3 + " "
                            End If
                        End If
                    End If
                Else
                    buf = buf + buf3
                End If
            End If

            ' A MAX or MIN right side marks the objective, and z= is placed before everything
            ' built so far. That is only this row, because the objective is row 1.
            buf3 = glp_table(i, col)
            If UCase(buf3) = "MAX" Or UCase(buf3) = "MIN" Then
                buf = "z=" + buf
            End If
            buf = buf + buf3 + vbCrLf
        Next i

        ' Non-negativity line: the names without '!' joined by commas, then >=0.
        atype = 0
        For j = 0 To col - 3
            If no_use(j) = 1 Then
                If atype = 0 Then
                    buf = buf + vname(j)
                    atype = 1
                Else
                    buf = buf + "," + vname(j)
                End If
            End If
        Next j
        buf = buf + ">=0" + vbCrLf

        stext = buf

        ' The editor window is reused if open; its caret is moved to the start and g_teditchange
        ' is reset to 0.
        If IsNothing(g_frmTextEdit) Then g_frmTextEdit = New frmTextEdit
        g_frmTextEdit.txtData.Text = buf
        g_frmTextEdit.txtData.Select(0, 0)
        g_frmTextEdit.Focus()
        g_teditchange = 0

        Return (0)

L0:
        g_message = "シンプレックス問題の表示に問題があります。(set_simp)"
        Return (1)

    End Function

    ''' <summary>
    ''' Builds Player1's program as cmdAns1_Click does and shows it as text through set_simp; the
    ''' returned text is not used here.
    ''' </summary>
    Private Sub cmdSimp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSimp1.Click
        On Error GoTo L1

        Dim rcode As Integer
        Dim mode As Integer, sel As Integer
        Dim t_text As String

        g_message = "処理できません。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel = cmbMat1.SelectedIndex
            rcode = chk_add()
            If rcode = 1 Then GoTo L1
            If cmbGain1.SelectedIndex = 0 Then
                mode = 0
            Else
                mode = 1
            End If

            If chkDual1.Checked = False Then
                rcode = set_glp_matrix(sel, 0, mode, 0)
            Else
                rcode = set_glp_matrix(sel, 1, 1 - mode, 1)
            End If

            If rcode = 1 Then GoTo L1

            t_text = ""
            rcode = set_simp(t_text)
            If rcode = 1 Then GoTo L1

            Exit Sub

        End If
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Player2 counterpart of cmdSimp1_Click using cmbMat2, cmbGain2 and chkDual2.
    ''' </summary>
    Private Sub cmdSimp2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSimp2.Click
        On Error GoTo L1

        Dim rcode As Integer
        Dim mode As Integer, sel As Integer
        Dim t_text As String

        g_message = "処理できません。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel = cmbMat2.SelectedIndex
            rcode = chk_add()
            If rcode = 1 Then GoTo L1
            If cmbGain2.SelectedIndex = 0 Then
                mode = 0
            Else
                mode = 1
            End If

            If chkDual2.Checked = False Then
                rcode = set_glp_matrix(sel, 1, mode, 0)
            Else
                rcode = set_glp_matrix(sel, 0, 1 - mode, 1)
            End If

            If rcode = 1 Then GoTo L1

            t_text = ""
            rcode = set_simp(t_text)
            If rcode = 1 Then GoTo L1

            Exit Sub

        End If
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Absolute tolerance of 1e-7, used for probability and expected-value comparisons; 0.30000001
    ''' equals 0.3, but 0.3001 does not.
    ''' </summary>
    Private Function equal(ByVal a As Double, ByVal b As Double) As Boolean
        If Math.Abs(a - b) < 1 / 10 ^ 7 Then
            Return (True)
        Else
            Return (False)
        End If

    End Function

    ''' <summary>
    ''' Shows the candidate chosen in cmbStrat against the matrix now chosen in cmbMat1. q runs
    ''' across the top and p down the side; the last column holds each row's expected value against
    ''' q, the bottom row each column's against p, and the corner the stored gain1. Every non-zero
    ''' yellow probability should sit on a row whose blue value is the largest (smallest for loss).
    ''' </summary>
    Private Sub cmdPAns1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPAns1.Click
        On Error GoTo L0

        Dim i As Integer, j As Integer
        Dim sel1 As Integer, sel2 As Integer
        Dim row As Integer, col As Integer

        g_message = "解の表示に問題があります。"
        ' setans is 1 only after a candidate list was built, so nash and cmbStrat are in step.
        If setans = 0 Then
            g_message = "最初に解（候補）を求めて下さい。"
            GoTo L0
        End If


        sel1 = cmbMat1.SelectedIndex
        sel2 = cmbStrat.SelectedIndex

        ' The grid size comes from the candidate and the values from the current cmbMat1 matrix,
        ' which therefore needs at least that many rows and columns.
        row = nash(sel2).row
        col = nash(sel2).col

        g_resgridrow = row + 2
        g_resgridcol = col + 2

        ' Same layout as in cmdSAns1_Click: header rows and columns at 0 and 1, expectations in
        ' the last row and column.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "Player1"
        g_resgriddata(1, 1) = "確率"
        If nash(sel2).mm1 = 0 Then
            g_resgriddata(1, 0) = "利得行列"
        Else
            g_resgriddata(1, 0) = "損失行列"
        End If

        For j = 1 To col
            g_resgriddata(0, j + 1) = "q" + Format(j, "")
            g_resgriddata(1, j + 1) = nash(sel2).q(j - 1)
        Next j

        For i = 1 To row
            g_resgriddata(i + 1, 0) = "p" + Format(i, "")
            g_resgriddata(i + 1, 1) = nash(sel2).p(i - 1)

            For j = 1 To col
                g_resgriddata(i + 1, j + 1) = dmat(sel1).mat(i - 1, j - 1)
            Next j
        Next i

        Dim p_xvec(row - 1) As Double, q_xvec(col - 1) As Double
        ' p_xvec(j) is row j's expected value against the candidate's q; q_xvec(j) is column j's
        ' expected value against p.
        For j = 0 To row - 1
            p_xvec(j) = 0
            For i = 0 To col - 1
                p_xvec(j) = p_xvec(j) + dmat(sel1).mat(j, i) * nash(sel2).q(i)
            Next i
        Next j
        For j = 0 To col - 1
            q_xvec(j) = 0
            For i = 0 To row - 1
                q_xvec(j) = q_xvec(j) + dmat(sel1).mat(i, j) * nash(sel2).p(i)
            Next i
        Next j

        For i = 1 To row
            g_resgriddata(i + 1, col + 2) = p_xvec(i - 1)
        Next i
        For j = 1 To col
            g_resgriddata(row + 2, j + 1) = q_xvec(j - 1)
        Next j

        ' The corner shows the stored gain1, computed from the matrices in use when the candidate
        ' was found.
        g_resgriddata(row + 2, col + 2) = nash(sel2).gain1

        g_resgridautodecimal = False
        If nash(sel2).mm1 = 0 Then
            g_resgridcaption = "解候補（利得行列 " + dmat(sel1).name + "）"
        Else
            g_resgridcaption = "解候補（損失行列 " + dmat(sel1).name + "）"
        End If

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        ' Same colours as cmdSAns1_Click without the dual box: q orange, p yellow, matrix green,
        ' row expectations blue and the corner pink.
        For j = 1 To dmat(sel1).col
            g_frmResultGrid.grdData(j, 0).Style.BackColor = Color.Orange
        Next j
        For i = 1 To row
            g_frmResultGrid.grdData(0, i).Style.BackColor = Color.Yellow
        Next i

        For i = 1 To row
            For j = 1 To col
                g_frmResultGrid.grdData(j, i).Style.BackColor = Color.LightGreen
            Next j
            g_frmResultGrid.grdData(dmat(sel1).col + 1, i).Style.BackColor = Color.LightBlue
        Next i

        g_frmResultGrid.grdData(col + 1, row + 1).Style.BackColor = Color.LightPink

        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Player2 counterpart of cmdPAns1_Click using cmbMat2 and gain2. q is yellow and the column
    ''' expectations in the bottom row are blue, since Player2 chooses among columns.
    ''' </summary>
    Private Sub cmdPAns2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPAns2.Click
        On Error GoTo L0

        Dim i As Integer, j As Integer
        Dim sel1 As Integer, sel2 As Integer
        Dim row As Integer, col As Integer

        g_message = "解の表示に問題があります。"
        If setans = 0 Then
            g_message = "最初に解（候補）を求めて下さい。"
            GoTo L0
        End If


        ' The matrix comes from cmbMat2 as selected now, not from the candidate.
        sel1 = cmbMat2.SelectedIndex
        sel2 = cmbStrat.SelectedIndex

        row = nash(sel2).row
        col = nash(sel2).col

        g_resgridrow = row + 2
        g_resgridcol = col + 2

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "Player2"
        g_resgriddata(1, 1) = "確率"
        If nash(sel2).mm2 = 0 Then
            g_resgriddata(1, 0) = "利得行列"
        Else
            g_resgriddata(1, 0) = "損失行列"
        End If

        For j = 1 To col
            g_resgriddata(0, j + 1) = "q" + Format(j, "")
            g_resgriddata(1, j + 1) = nash(sel2).q(j - 1)
        Next j

        For i = 1 To row
            g_resgriddata(i + 1, 0) = "p" + Format(i, "")
            g_resgriddata(i + 1, 1) = nash(sel2).p(i - 1)

            For j = 1 To col
                g_resgriddata(i + 1, j + 1) = dmat(sel1).mat(i - 1, j - 1)
            Next j
        Next i

        Dim p_xvec(row - 1) As Double, q_xvec(col - 1) As Double
        For j = 0 To row - 1
            p_xvec(j) = 0
            For i = 0 To col - 1
                p_xvec(j) = p_xvec(j) + dmat(sel1).mat(j, i) * nash(sel2).q(i)
            Next i
        Next j
        For j = 0 To col - 1
            q_xvec(j) = 0
            For i = 0 To row - 1
                q_xvec(j) = q_xvec(j) + dmat(sel1).mat(i, j) * nash(sel2).p(i)
            Next i
        Next j

        For i = 1 To row
            g_resgriddata(i + 1, col + 2) = p_xvec(i - 1)
        Next i
        For j = 1 To col
            g_resgriddata(row + 2, j + 1) = q_xvec(j - 1)
        Next j

        ' gain2 belongs to the Player2 matrix, matching the matrix shown.
        g_resgriddata(row + 2, col + 2) = nash(sel2).gain2


        g_resgridautodecimal = False
        If nash(sel2).mm2 = 0 Then
            g_resgridcaption = "解候補（利得行列 " + dmat(sel1).name + "）"
        Else
            g_resgridcaption = "解候補（損失行列 " + dmat(sel1).name + "）"
        End If

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        For j = 1 To col
            g_frmResultGrid.grdData(j, 0).Style.BackColor = Color.Yellow
        Next j
        For i = 1 To row
            g_frmResultGrid.grdData(0, i).Style.BackColor = Color.Orange
        Next i

        For j = 1 To col
            For i = 1 To row
                g_frmResultGrid.grdData(j, i).Style.BackColor = Color.LightGreen
            Next i
            ' Blue runs along the bottom row of column expectations, where Player2's yellow q is
            ' checked.
            g_frmResultGrid.grdData(j, dmat(sel1).row + 1).Style.BackColor = Color.LightBlue
        Next j

        g_frmResultGrid.grdData(col + 1, row + 1).Style.BackColor = Color.LightPink

        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Marks pure best replies in a grid of "Player1 value , Player2 value" pairs. A Player1 value
    ''' in parentheses is best in its column of the Player1 matrix; a Player2 value in parentheses
    ''' is best in its row of the Player2 matrix; a cell with both is a pure equilibrium. It does
    ''' not read the extra constraints. For A=[[3,0],[5,1]] and B=[[3,5],[0,1]] the cells read 3 , 3
    ''' / 0 , (5) / (5) , 0 / (1) , (1).
    ''' </summary>
    Private Sub cmdDAns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDAns.Click
        On Error GoTo L0

        Dim i As Integer, j As Integer, k As Integer
        Dim sel1 As Integer, sel2 As Integer
        Dim mode1 As Integer, mode2 As Integer
        Dim row As Integer, col As Integer

        Dim dans(,) As Integer
        Dim temp1 As Integer, temp2 As Double


        g_message = "純粋戦略解の取得に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel1 = cmbMat1.SelectedIndex
            sel2 = cmbMat2.SelectedIndex
            ' Both matrices must share a shape, because every cell shows one value from each.
            If dmat(sel1).row <> dmat(sel2).row Or dmat(sel1).col <> dmat(sel2).col Then
                g_message = "２つの行列の形が違います。"

            Else
                If cmbGain1.SelectedIndex = 0 Then
                    mode1 = 0
                Else
                    mode1 = 1
                End If

                If cmbGain2.SelectedIndex = 0 Then
                    mode2 = 0
                Else
                    mode2 = 1
                End If


                row = dmat(sel1).row
                col = dmat(sel2).col

                '純粋戦略の求解
                ReDim dans(row - 1, col - 1)
                For i = 0 To row - 1
                    For j = 0 To col - 1
                        ' dans is a bit set: +1 when Player1's entry is best in its column, +2
                        ' when Player2's entry is best in its row, so 3 means both.
                        dans(i, j) = 0
                        '利得行列の値をそのまま比較
                        temp1 = 0
                        ' The cell is compared with the other entries of its column as stored.
                        ' For example, a column holding 2.6 and 2.9 marks only 2.9 as best.
                        temp2 = dmat(sel1).mat(i, j)
                        For k = 0 To dmat(sel1).row - 1
                            If mode1 = 0 Then
                                If temp2 < dmat(sel1).mat(k, j) Then
                                    temp1 = 1
                                    Exit For
                                End If
                            Else
                                If temp2 > dmat(sel1).mat(k, j) Then
                                    temp1 = 1
                                    Exit For
                                End If
                            End If
                        Next k

                        ' Ties count as best, since only strictly better entries set temp1.
                        If temp1 = 0 Then
                            dans(i, j) = dans(i, j) + 1
                        End If

                        temp1 = 0
                        ' This uses the same comparison, applied to Player2's entry compared
                        ' across its row.
                        temp2 = dmat(sel2).mat(i, j)
                        ' Player2's check scans row i of the Player2 matrix.
                        For k = 0 To dmat(sel2).col - 1
                            If mode2 = 0 Then
                                If temp2 < dmat(sel2).mat(i, k) Then
                                    temp1 = 1
                                End If
                            Else
                                If temp2 > dmat(sel2).mat(i, k) Then
                                    temp1 = 1
                                End If
                            End If
                        Next k

                        If temp1 = 0 Then
                            dans(i, j) = dans(i, j) + 2
                        End If

                    Next j
                Next i

                ' Data occupies rows 1 to R and columns 1 to C; row 0 and column 0 hold strategy
                ' labels, and the corner shows the two modes.
                g_resgridrow = row
                g_resgridcol = col
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)

                ' The corner label shows Player1's mode before the backslash and Player2's after
                ' it.
                If mode1 = 0 And mode2 = 0 Then
                    g_resgriddata(0, 0) = "利得＼利得"
                Else
                    If mode1 = 0 And mode2 = 1 Then
                        g_resgriddata(0, 0) = "利得＼損失"
                    Else
                        If mode1 = 1 And mode2 = 0 Then
                            g_resgriddata(0, 0) = "損失＼利得"
                        Else
                            g_resgriddata(0, 0) = "損失＼損失"
                        End If
                    End If
                End If

                For i = 0 To row - 1
                    g_resgriddata(i + 1, 0) = "PL1戦略" + Format(i + 1, "")
                Next i
                For j = 0 To col - 1
                    g_resgriddata(0, j + 1) = "PL2戦略" + Format(j + 1, "")
                Next j

                For i = 0 To row - 1
                    For j = 0 To col - 1
                        ' Values 0, 1, 2 and 3 put parentheses around neither value, the left
                        ' value, the right value or both.
                        If dans(i, j) = 0 Then
                            g_resgriddata(i + 1, j + 1) = Format(dmat(sel1).mat(i, j), "") + " , " + Format(dmat(sel2).mat(i, j), "")
                        Else
                            If dans(i, j) = 1 Then
                                g_resgriddata(i + 1, j + 1) = "(" + Format(dmat(sel1).mat(i, j), "") + ") , " + Format(dmat(sel2).mat(i, j), "")
                            Else
                                If dans(i, j) = 2 Then
                                    g_resgriddata(i + 1, j + 1) = Format(dmat(sel1).mat(i, j), "") + " , (" + Format(dmat(sel2).mat(i, j), "") + ")"
                                Else
                                    g_resgriddata(i + 1, j + 1) = "(" + Format(dmat(sel1).mat(i, j), "") + ") , (" + Format(dmat(sel2).mat(i, j), "") + ")"
                                End If
                            End If
                        End If
                    Next j
                Next i

                g_resgridautodecimal = False
                g_resgridcaption = "純粋戦略解（" + dmat(sel1).name + ", " + dmat(sel2).name + "）"

                If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
                g_frmResultGrid = New frmResultGrid

                ' Colour follows dans, with the grid indexed (column, row): blue for a
                ' Player1-only best reply, green for Player2-only, yellow for equilibria; cells
                ' with 0 keep the default colour.
                For i = 0 To row - 1
                    For j = 0 To col - 1
                        If dans(i, j) = 1 Then
                            g_frmResultGrid.grdData(j, i).Style.BackColor = Color.LightBlue
                        Else
                            If dans(i, j) = 2 Then
                                g_frmResultGrid.grdData(j, i).Style.BackColor = Color.LightGreen
                            Else
                                If dans(i, j) = 3 Then
                                    g_frmResultGrid.grdData(j, i).Style.BackColor = Color.Yellow
                                End If
                            End If
                        End If
                    Next j
                Next i

                Exit Sub

            End If
        End If

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' For a 2x2 game, builds both players' best-reply paths in the unit square of (p1, q1) and
    ''' passes them to the graph form as line segments, with the switch points p_val and q_val in
    ''' g_double. Each segment is stored as x start, y start, x end, y end. A player whose best
    ''' reply switches inside 0..1 gets three segments (pure, indifference line, other pure);
    ''' otherwise one. Player1's expected value expands to acoef(0,0)*p*q + acoef(0,1)*p +
    ''' acoef(1,0)*q + acoef(1,1), and bcoef does the same for Player2.
    ''' </summary>
    Private Sub cmdAns22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAns22.Click
        On Error GoTo L0

        Dim i As Integer, j As Integer
        Dim sel1 As Integer, sel2 As Integer
        Dim pvec_n As Integer, qvec_n As Integer, p_val As Double, q_val As Double
        Dim row As Integer, col As Integer
        Dim mode1 As Integer, mode2 As Integer

        Dim amat1(,) As Double, bmat1(,) As Double, apvec(,) As Double, bpvec(,) As Double
        Dim acoef(1, 1) As Double, bcoef(1, 1) As Double

        g_message = "2×2混合戦略解のグラフ表示に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel1 = cmbMat1.SelectedIndex
            sel2 = cmbMat2.SelectedIndex

            ' Only 2x2 games give the four-coefficient form used below.
            If dmat(sel1).row <> 2 Or dmat(sel1).col <> 2 Then
                g_message = "利得（損失）行列が2行2例以外は利用できません。"


            Else
                ' mode1 and mode2 are the combo indices directly, 0 for gain and 1 for loss. They
                ' serve below as the coordinate of the better side: for gain the side where the
                ' slope is negative is 0, for loss it is 1.
                mode1 = cmbGain1.SelectedIndex
                mode2 = cmbGain2.SelectedIndex

                row = dmat(sel1).row
                col = dmat(sel2).col

                '変換行列の読み込み
                ReDim amat1(row - 1, col - 1)
                ' Copies are taken so the coefficient formulas read plain 2x2 arrays.
                ReDim bmat1(row - 1, col - 1)
                For i = 0 To row - 1
                    For j = 0 To col - 1
                        amat1(i, j) = dmat(sel1).mat(i, j)
                        bmat1(i, j) = dmat(sel2).mat(i, j)
                    Next j
                Next i

                'p1経路の準備 (q)
                'acoef, bcoefの準備
                acoef(0, 0) = amat1(0, 0) - amat1(0, 1) - amat1(1, 0) + amat1(1, 1)
                ' acoef(0,1) is the coefficient of p, acoef(1,0) that of q, and acoef(1,1) the
                ' constant a22.
                acoef(0, 1) = amat1(0, 1) - amat1(1, 1)
                acoef(1, 0) = amat1(1, 0) - amat1(1, 1)
                acoef(1, 1) = amat1(1, 1)
                ' bcoef comes from the Player2 matrix with the same expansion.
                bcoef(0, 0) = bmat1(0, 0) - bmat1(0, 1) - bmat1(1, 0) + bmat1(1, 1)
                bcoef(0, 1) = bmat1(0, 1) - bmat1(1, 1)
                bcoef(1, 0) = bmat1(1, 0) - bmat1(1, 1)
                bcoef(1, 1) = bmat1(1, 1)

                ' Up to three segments of four values each per player.
                ReDim apvec(2, 3)
                ReDim bpvec(2, 3)

                ' Player1's slope in p is acoef(0,0)*q + acoef(0,1), which is zero at q_val =
                ' -acoef(0,1)/acoef(0,0). With acoef(0,0) > 0 the slope is negative below q_val,
                ' so a gain player picks p1=0 there and a loss player p1=1. Matching pennies gives
                ' acoef(0,0)=4, acoef(0,1)=-2 and q_val=0.5.
                If acoef(0, 0) > 0 Then

                    q_val = -acoef(0, 1) / acoef(0, 0)
                    If q_val >= 0 And q_val <= 1 Then
                        ' Three segments: x at mode1 for q in 0..q_val, the horizontal line
                        ' q=q_val where Player1 is indifferent, and x at 1-mode1 for q in
                        ' q_val..1.
                        pvec_n = 3
                        apvec(0, 0) = mode1
                        apvec(0, 1) = 0
                        apvec(0, 2) = mode1
                        apvec(0, 3) = q_val

                        apvec(1, 0) = 0
                        apvec(1, 1) = q_val
                        apvec(1, 2) = 1
                        apvec(1, 3) = q_val

                        apvec(2, 0) = 1 - mode1
                        apvec(2, 1) = 1
                        apvec(2, 2) = 1 - mode1
                        apvec(2, 3) = q_val

                    Else
                        ' q_val below 0 means the slope is positive over the whole square, so
                        ' there is one vertical segment at x=1-mode1.
                        If q_val < 0 Then
                            pvec_n = 1
                            apvec(0, 0) = 1 - mode1
                            apvec(0, 1) = 1
                            apvec(0, 2) = 1 - mode1
                            apvec(0, 3) = 0
                        Else
                            ' q_val above 1 means the slope is negative throughout, so x stays at
                            ' mode1.
                            If q_val > 1 Then
                                pvec_n = 1
                                apvec(0, 0) = mode1
                                apvec(0, 1) = 0
                                apvec(0, 2) = mode1
                                apvec(0, 3) = 1
                            End If
                        End If
                    End If

                Else
                    ' A negative acoef(0,0) reverses every side choice made above.
                    If acoef(0, 0) < 0 Then
                        q_val = -acoef(0, 1) / acoef(0, 0)
                        If q_val >= 0 And q_val <= 1 Then
                            pvec_n = 3
                            apvec(0, 0) = 1 - mode1
                            apvec(0, 1) = 0
                            apvec(0, 2) = 1 - mode1
                            apvec(0, 3) = q_val

                            apvec(1, 0) = 0
                            apvec(1, 1) = q_val
                            apvec(1, 2) = 1
                            apvec(1, 3) = q_val

                            apvec(2, 0) = mode1
                            apvec(2, 1) = 1
                            apvec(2, 2) = mode1
                            apvec(2, 3) = q_val
                        Else
                            ' With acoef(0,0) < 0, q_val below 0 means the slope is negative
                            ' throughout, so x stays at mode1.
                            If q_val < 0 Then
                                pvec_n = 1
                                apvec(0, 0) = mode1
                                apvec(0, 1) = 1
                                apvec(0, 2) = mode1
                                apvec(0, 3) = 0
                            Else
                                If q_val > 1 Then
                                    pvec_n = 1
                                    apvec(0, 0) = 1 - mode1
                                    apvec(0, 1) = 0
                                    apvec(0, 2) = 1 - mode1
                                    apvec(0, 3) = 1
                                End If
                            End If
                        End If
                    Else
                        ' When acoef(0,0) is 0 the slope is the constant acoef(0,1), and its sign
                        ' alone picks the side. When it is also 0, the diagonal from (0,0) to
                        ' (1,1) is stored and q_val keeps its initial 0.
                        pvec_n = 1
                        If acoef(0, 1) < 0 Then
                            apvec(0, 0) = mode1
                            apvec(0, 1) = 0
                            apvec(0, 2) = mode1
                            apvec(0, 3) = 1
                        Else
                            If acoef(0, 1) > 0 Then
                                apvec(0, 0) = 1 - mode1
                                apvec(0, 1) = 0
                                apvec(0, 2) = 1 - mode1
                                apvec(0, 3) = 1
                            Else
                                apvec(0, 0) = 0
                                apvec(0, 1) = 0
                                apvec(0, 2) = 1
                                apvec(0, 3) = 1
                            End If
                        End If

                    End If
                End If

                'q1経路の準備(p)
                If bcoef(0, 0) > 0 Then
                    ' Player2's slope in q is bcoef(0,0)*p + bcoef(1,0), which is zero at p_val;
                    ' segments run along p with q fixed, mirroring Player1's. For B = -A from
                    ' matching pennies, bcoef(0,0)=-4, bcoef(1,0)=2 and p_val=0.5.
                    p_val = -bcoef(1, 0) / bcoef(0, 0)
                    If p_val >= 0 And p_val <= 1 Then
                        qvec_n = 3
                        ' Three segments: q at mode2 for p in 0..p_val, the vertical line p=p_val,
                        ' then q at 1-mode2 for p in p_val..1.
                        bpvec(0, 0) = 0
                        bpvec(0, 1) = mode2
                        bpvec(0, 2) = p_val
                        bpvec(0, 3) = mode2

                        bpvec(1, 0) = p_val
                        bpvec(1, 1) = 0
                        bpvec(1, 2) = p_val
                        bpvec(1, 3) = 1

                        bpvec(2, 0) = 1
                        bpvec(2, 1) = 1 - mode2
                        bpvec(2, 2) = p_val
                        bpvec(2, 3) = 1 - mode2

                    Else
                        ' p_val below 0 means the slope is positive throughout, so q stays at
                        ' 1-mode2 across the square.
                        If p_val < 0 Then
                            qvec_n = 1
                            bpvec(0, 0) = 1
                            bpvec(0, 1) = 1 - mode2
                            bpvec(0, 2) = 0
                            bpvec(0, 3) = 1 - mode2
                        Else
                            If p_val > 1 Then
                                qvec_n = 1
                                bpvec(0, 0) = 0
                                bpvec(0, 1) = mode2
                                bpvec(0, 2) = 1
                                bpvec(0, 3) = mode2
                            End If
                        End If
                    End If

                Else
                    ' A negative bcoef(0,0) reverses the side choices, as for Player1.
                    If bcoef(0, 0) < 0 Then
                        p_val = -bcoef(1, 0) / bcoef(0, 0)
                        If p_val >= 0 And p_val <= 1 Then
                            qvec_n = 3
                            bpvec(0, 0) = 0
                            bpvec(0, 1) = 1 - mode2
                            bpvec(0, 2) = p_val
                            bpvec(0, 3) = 1 - mode2

                            bpvec(1, 0) = p_val
                            bpvec(1, 1) = 0
                            bpvec(1, 2) = p_val
                            bpvec(1, 3) = 1

                            bpvec(2, 0) = 1
                            bpvec(2, 1) = mode2
                            bpvec(2, 2) = p_val
                            bpvec(2, 3) = mode2
                        Else
                            If p_val < 0 Then
                                qvec_n = 1
                                bpvec(0, 0) = 1
                                bpvec(0, 1) = mode2
                                bpvec(0, 2) = 0
                                bpvec(0, 3) = mode2
                            Else
                                If p_val > 1 Then
                                    qvec_n = 1
                                    bpvec(0, 0) = 0
                                    bpvec(0, 1) = 1 - mode2
                                    bpvec(0, 2) = 1
                                    bpvec(0, 3) = 1 - mode2
                                End If
                            End If
                        End If
                    Else
                        ' When bcoef(0,0) is 0, the sign of bcoef(1,0) alone picks q; if both are
                        ' zero the diagonal is stored and p_val stays 0.
                        qvec_n = 1
                        If bcoef(1, 0) < 0 Then
                            bpvec(0, 0) = 0
                            bpvec(0, 1) = mode2
                            bpvec(0, 2) = 1
                            bpvec(0, 3) = mode2
                        Else
                            If bcoef(1, 0) > 0 Then
                                bpvec(0, 0) = 0
                                bpvec(0, 1) = 1 - mode2
                                bpvec(0, 2) = 1
                                bpvec(0, 3) = 1 - mode2
                            Else
                                bpvec(0, 0) = 0
                                bpvec(0, 1) = 0
                                bpvec(0, 2) = 1
                                bpvec(0, 3) = 1
                            End If
                        End If

                    End If
                End If

                g_resgraphcaption = "ナッシュ均衡 q1/p1"
                g_graphtype = 39
                g_resgraphrow = 2
                ' Row 1 holds Player1's segment count in column 1 and up to three 4-value segments
                ' in columns 2 to 13; row 2 holds the same for Player2, hence 13 columns.
                g_resgraphcol = 13
                ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

                g_resgraphdata(1, 1) = pvec_n
                For i = 0 To pvec_n - 1
                    For j = 0 To 3
                        g_resgraphdata(1, 4 * i + 2 + j) = apvec(i, j)
                    Next j
                Next i
                g_resgraphdata(2, 1) = qvec_n
                For i = 0 To qvec_n - 1
                    For j = 0 To 3
                        g_resgraphdata(2, 4 * i + 2 + j) = bpvec(i, j)
                    Next j
                Next i

                ' The switch points go separately through g_double, p_val first.
                g_double(0) = p_val
                g_double(1) = q_val

                If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
                g_frmResultGraph = New frmResultGraph

                Exit Sub

            End If
        End If

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Main equilibrium search: pure cells from get_pans, then difans over every pair of equal-size
    ''' supports of at least two strategies. A candidate is listed when it is new, its probabilities
    ''' are valid and every strategy it uses reaches the best expected value. nrow, ncol, amat and
    ''' bmat are set for difans before the call. The grid and cmbStrat list match cmdPAns_Click,
    ''' with non-pure candidates named 混合戦略. chk_add still runs, so malformed constraint text stops
    ''' the search with its message.
    ''' </summary>
    Private Sub cmdAns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAns.Click
        On Error GoTo L1

        Dim rcode As Integer
        Dim i As Integer, j As Integer, k As Integer, sel1 As Integer, sel2 As Integer, mode1 As Integer, mode2 As Integer
        Dim row As Integer, col As Integer
        Dim nans As Integer, nmix As Integer
        Dim pquse() As Integer, qquse() As Integer
        Dim ans1 As simplexans
        Dim ans2 As simplexans
        Dim Ans1_p(,) As Double, Ans1_q(,) As Double, Ans2_p(,) As Double, Ans2_q(,) As Double

        g_message = "計算に問題があります。"
        If ndmat <= 0 Then
            g_message = "先に行列設定を行って下さい。"

        Else
            sel1 = cmbMat1.SelectedIndex
            sel2 = cmbMat2.SelectedIndex
            ' Both matrices must share a shape, because each candidate pairs one p with one q over
            ' the same cells.
            If dmat(sel1).row <> dmat(sel2).row Or dmat(sel1).col <> dmat(sel2).col Then
                g_message = "２つの行列の形が違います。"

            Else
                rcode = chk_add()
                If rcode = 1 Then GoTo L1

                If cmbGain1.SelectedIndex = 0 Then
                    mode1 = 0
                Else
                    mode1 = 1
                End If

                If cmbGain2.SelectedIndex = 0 Then
                    mode2 = 0
                Else
                    mode2 = 1
                End If


                ' nrow and ncol must be set before difans, which reads them instead of taking
                ' sizes as arguments.
                nrow = dmat(sel1).row
                ncol = dmat(sel2).col
                row = nrow
                col = ncol

                '純粋戦略の求解
                rcode = get_pans(sel1, mode1, sel2, mode2)
                If rcode = 1 Then GoTo L1
                ' nans marks where pure candidates end.
                nans = nstrat

                '微分を用いた均衡解探し
                '線形計画を用いる解探し

                ReDim Ans1_p(row - 1, 1)
                ReDim Ans1_q(col - 1, 1)
                ReDim Ans2_p(col - 1, 1)
                ReDim Ans2_q(row - 1, 1)
                ReDim amat(row - 1, col - 1)
                ReDim bmat(row - 1, col - 1)

                ' amat and bmat are the matrices difans solves on and checks against.
                For i = 0 To row - 1
                    For j = 0 To col - 1
                        amat(i, j) = dmat(sel1).mat(i, j)
                        bmat(i, j) = dmat(sel2).mat(i, j)
                    Next j
                Next i


                ReDim ans1.name(0)
                ReDim ans1.bas(0)
                ReDim ans1.ans(0)
                ReDim ans1.cans(0)
                ReDim ans2.name(0)
                ReDim ans2.bas(0)
                ReDim ans2.ans(0)
                ReDim ans2.cans(0)

                ' Both supports start with every strategy; difans removes them one at a time.
                ReDim pquse(nrow - 1)
                ReDim qquse(ncol - 1)
                For i = 0 To nrow - 1
                    pquse(i) = 1
                Next i
                For i = 0 To ncol - 1
                    qquse(i) = 1
                Next i

                ' pquse and qquse are arrays, so difans changes them in place and restores each
                ' flag after its recursive call.
                difans(pquse, qquse, mode1, mode2)
                ' nstrat now counts pure and mixed candidates together.
                nmix = nstrat

                ' 0 means neither the pure check nor the support search found anything.
                If nstrat = 0 Then
                    g_message = "純粋戦略と混合戦略の混合以外の解が見つかりませんでした。要検討です。"
                    GoTo L1
                End If

                '結果の表示
                g_resgridrow = row + col + 4
                g_resgridcol = nstrat
                ReDim g_resgriddata(g_resgridrow, g_resgridcol)
                For k = 0 To nstrat - 1
                    nash(k).row = row
                    nash(k).col = col
                    If k < nans Then
                        g_resgriddata(0, k + 1) = "純粋戦略" + Format(k + 1, "")
                        nash(k).name = "純粋戦略" + Format(k + 1, "")
                    Else
                        ' nmix equals nstrat, so every candidate after the pure ones is named
                        ' 混合戦略, numbered from 1.
                        If k < nmix Then
                            g_resgriddata(0, k + 1) = "混合戦略" + Format(k + 1 - nans, "")
                            nash(k).name = "混合戦略" + Format(k + 1 - nans, "")
                        End If
                    End If
                Next k

                g_resgriddata(1, 0) = "プレイヤー1"
                g_resgriddata(row + 3, 0) = "プレイヤー2"
                For k = 0 To nstrat - 1
                    For i = 0 To row - 1
                        g_resgriddata(i + 2, 0) = "p" + Format(i + 1, "")
                        g_resgriddata(i + 2, k + 1) = nash(k).p(i)
                    Next i
                    If mode1 = 0 Then
                        g_resgriddata(row + 2, 0) = "最大化解"
                        nash(k).mm1 = 0
                    Else
                        g_resgriddata(row + 2, 0) = "最小化解"
                        nash(k).mm1 = 1
                    End If
                    g_resgriddata(row + 2, k + 1) = nash(k).gain1
                    For j = 0 To col - 1
                        g_resgriddata(j + row + 4, 0) = "q" + Format(j + 1, "")
                        g_resgriddata(j + row + 4, k + 1) = nash(k).q(j)
                    Next j
                    If mode2 = 0 Then
                        g_resgriddata(row + col + 4, 0) = "最大化解"
                        nash(k).mm2 = 0
                    Else
                        g_resgriddata(row + col + 4, 0) = "最小化解"
                        nash(k).mm2 = 1
                    End If
                    g_resgriddata(row + col + 4, k + 1) = nash(k).gain2
                Next k

                g_resgridautodecimal = False
                g_resgridcaption = "戦略解（" + dmat(sel1).name + ", " + dmat(sel2).name + "）"

                If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
                g_frmResultGrid = New frmResultGrid

                g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

                ' cmbStrat index k matches nash(k), as the per-player views expect.
                cmbStrat.Items.Clear()
                For i = 0 To nstrat - 1
                    cmbStrat.Items.Add(nash(i).name)
                Next i
                cmbStrat.Text = nash(0).name
                setans = 1

                Exit Sub

            End If
        End If

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub


    ''' <summary>
    ''' Recursive support search. puse and quse flag the rows and columns in the current supports.
    ''' When both supports have the same size of at least 2, the subgame's indifference system is
    ''' solved, and the result is appended to nash if it passes three tests; then each used strategy
    ''' is dropped in turn and the routine calls itself. Arrays are reference types even when passed
    ''' ByVal, so callers share them, which is why each flag is restored after its call.
    ''' </summary>
    Private Sub difans(ByVal puse As Integer(), ByVal quse As Integer(), ByVal mode1 As Integer, ByVal mode2 As Integer)
        On Error GoTo L1

        Dim i As Integer, j As Integer, k As Integer, k2 As Integer
        Dim pvec() As Double, qvec() As Double
        Dim pm1() As Double, qm1() As Double
        Dim amat2(,) As Double, bmat2(,) As Double
        Dim pp() As Double, qq() As Double
        Dim p0 As Double, q0 As Double
        Dim m As Integer, n As Integer
        Dim rcode As Integer

        Dim np As Integer, nq As Integer
        Dim rows As Integer, cols As Integer
        ' np and nq count the strategies still in each support.
        np = 0
        For i = 0 To nrow - 1
            If puse(i) = 1 Then np = np + 1
        Next i
        nq = 0
        For i = 0 To ncol - 1
            If quse(i) = 1 Then nq = nq + 1
        Next i

        ' Supports of size 0 or 1 are pure or empty, which get_pans covers; this also ends the
        ' recursion.
        If np < 2 Or nq < 2 Then Exit Sub

        ' Only square supports give a solvable system; other shapes go straight to the recursion.
        If np = nq Then
            ReDim pvec(nrow - 1)
            ReDim qvec(ncol - 1)
            ' pm1 and qm1 are replaced by get_diffans, which re-creates them with np entries.
            ReDim pm1(np - 1)
            ReDim qm1(np - 1)
            ReDim amat2(np - 1, np - 1)
            ReDim bmat2(np - 1, np - 1)

            '行列の準備
            rows = 0
            ' rows and cols pack the used rows and columns into a square subgame in their original
            ' order.
            For i = 0 To nrow - 1
                If puse(i) = 1 Then
                    cols = 0
                    For j = 0 To ncol - 1
                        If quse(j) = 1 Then
                            amat2(rows, cols) = amat(i, j)
                            bmat2(rows, cols) = bmat(i, j)
                            cols = cols + 1
                        End If
                    Next j
                    rows = rows + 1
                End If
            Next i

            'P1, Q1を求める
            rcode = get_diffans(np, amat2, bmat2, pm1, qm1)
            ' A failed solve skips the tests but still explores smaller supports.
            If rcode = 1 Then GoTo L0
            ' Scatters back the sub-solution; unused strategies keep probability 0 from ReDim.
            rows = 0
            For i = 0 To nrow - 1
                If puse(i) = 1 Then
                    pvec(i) = pm1(rows)
                    rows = rows + 1
                End If
            Next i
            rows = 0
            For j = 0 To ncol - 1
                If quse(j) = 1 Then
                    qvec(j) = qm1(rows)
                    rows = rows + 1
                End If
            Next j
            '確率の範囲外
            k = 0
            ' Test 1: every probability must lie in 0..1, with 1e-12 slack for rounding; k=1
            ' rejects the candidate.
            For i = 0 To nrow - 1
                If pvec(i) < -1 / 10 ^ 12 Or pvec(i) > 1 + 1 / 10 ^ 12 Then
                    k = 1
                End If
            Next i
            For j = 0 To ncol - 1
                If qvec(j) < -1 / 10 ^ 12 Or qvec(j) > 1 + 1 / 10 ^ 12 Then
                    k = 1
                End If
            Next j
            '期待値が同じでない場合
            ReDim pp(nrow - 1)
            ' pp(i) is row i's expected value for Player1 against q, and qq(j) column j's for
            ' Player2 against p, over all strategies, not just the support.
            ReDim qq(ncol - 1)
            For i = 0 To nrow - 1
                pp(i) = 0
                For j = 0 To ncol - 1
                    pp(i) = pp(i) + amat(i, j) * qvec(j)
                Next j
            Next i
            For j = 0 To ncol - 1
                qq(j) = 0
                For i = 0 To nrow - 1
                    qq(j) = qq(j) + bmat(i, j) * pvec(i)
                Next i
            Next j
            ' p0 is the best value over every row, the maximum for gain and the minimum for loss;
            ' q0 is found the same way over columns.
            If mode1 = 0 Then
                p0 = pp(0)
                For i = 1 To nrow - 1
                    If p0 < pp(i) Then p0 = pp(i)
                Next i
            Else
                p0 = pp(0)
                For i = 1 To nrow - 1
                    If p0 > pp(i) Then p0 = pp(i)
                Next i
            End If
            If mode2 = 0 Then
                q0 = qq(0)
                For j = 1 To ncol - 1
                    If q0 < qq(j) Then q0 = qq(j)
                Next j
            Else
                q0 = qq(0)
                For j = 1 To ncol - 1
                    If q0 > qq(j) Then q0 = qq(j)
                Next j
            End If
            ' Test 2: every used row and column must reach the best value within 1e-7, so no
            ' strategy outside the support does better. In matching pennies both rows give 0
            ' against q = (0.5, 0.5), so the test passes.
            For i = 0 To nrow - 1
                If puse(i) = 1 Then
                    If equal(pp(i), p0) = False Then
                        k = 1
                    End If
                End If
            Next i
            For j = 0 To ncol - 1
                If quse(j) = 1 Then
                    If equal(qq(j), q0) = False Then
                        k = 1
                    End If
                End If
            Next j
            '純粋戦略と同じ解の場合
            For i = 0 To nstrat - 1
                ' Test 3: the same (p, q) may already be stored, as a pure cell or from a support
                ' reached by another order of removals, and is then skipped.
                k2 = 0
                For j = 0 To nrow - 1
                    If equal(nash(i).p(j), pvec(j)) = False Then
                        k2 = 1
                    End If
                Next j
                For j = 0 To ncol - 1
                    If equal(nash(i).q(j), qvec(j)) = False Then
                        k2 = 1
                    End If
                Next j
                If k2 = 0 Then
                    k = 1
                End If
            Next i

            If k = 0 Then
                ' nash grows by one slot only once its R*C pure-cell size is used up.
                If nstrat > UBound(nash) Then ReDim Preserve nash(nstrat)
                ReDim nash(nstrat).p(nrow - 1)
                ReDim nash(nstrat).q(ncol - 1)
                For i = 0 To nrow - 1
                    nash(nstrat).p(i) = pvec(i)
                Next i
                For j = 0 To ncol - 1
                    nash(nstrat).q(j) = qvec(j)
                Next j
                ' The expected values are summed over every cell, using the zeros outside the
                ' support.
                Dim sum1 As Double, sum2 As Double
                sum1 = 0
                sum2 = 0
                For m = 0 To nrow - 1
                    For n = 0 To ncol - 1
                        sum1 = sum1 + amat(m, n) * nash(nstrat).p(m) * nash(nstrat).q(n)
                        sum2 = sum2 + bmat(m, n) * nash(nstrat).p(m) * nash(nstrat).q(n)
                    Next n
                Next m
                nash(nstrat).gain1 = sum1
                nash(nstrat).gain2 = sum2
                nstrat = nstrat + 1
            End If

        End If

L0:
        ' Drops each used row among positions 0 to np-1 in turn, recurses with the smaller
        ' support, then restores the flag; the next loop does the same for columns among positions
        ' 0 to nq-1.
        For i = 0 To np - 1
            If puse(i) = 1 Then
                puse(i) = 0
                difans(puse, quse, mode1, mode2)
                puse(i) = 1
            End If
        Next i
        For j = 0 To nq - 1
            If quse(j) = 1 Then
                quse(j) = 0
                difans(puse, quse, mode1, mode2)
                quse(j) = 1
            End If
        Next j
        Exit Sub

' Errors end only this call; the caller's loop goes on with its next removal.
L1:

    End Sub

End Class
