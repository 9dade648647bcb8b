' Evaluates matrix expressions against named matrices on the current worksheet page and shows the
' result in a result grid window. cmdRep_Click drives everything: scanmatrix finds every cell
' ending in "=" and has readmatrix, readcmatrix or readsmatrix load the block to its right into
' g_mat, g_cmat or g_smat. Then the expression text is cleaned, DEFINE names are expanded, and the
' last plain line is evaluated in real, complex or string mode. All data passes through
' module-level globals, and the same radio button choice picks both the storage that scanmatrix
' fills and the evaluator used afterwards. Option Compare Text makes the literal comparisons
' below, such as "DEFINE" and "error", ignore case.
Option Compare Text
Imports CAnalysis.Mutil
Public Class frmMatrix
    Inherits System.Windows.Forms.Form
#Region " Windows フォーム デザイナで生成されたコード"

    ''' <summary>
    ''' Creates and shows the form as an MDI child, so g_frmMDIAnalysis must already exist when this
    ''' runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '＊＊＊導入フォーム処理＊＊＊

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '呼出し元を MDI 親に設定＊＊＊＊＊＊＊＊

        Me.MdiParent = g_frmMDIAnalysis
        '必要に応じてコードの初期化などを追加：

        Me.Show()

    End Sub
    Private Sub frmMatrix_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference to this form once it is disposed.
        g_frmMatrix = Nothing
    End Sub

    Private Sub frmMatrix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

#End Region

    Private Sub cmdRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRep.Click
        ' Any runtime error or failed check ends at L1, which shows g_message. The general message
        ' set below is replaced by a more specific one where a check knows the cause.
        On Error GoTo L1

        Dim expression As String, lines As Integer, val1 As matrix
        Dim vale As Integer, i As Integer, j As Integer, expr3() As String
        Dim cval1 As cmatrix, cexpr As String
        Dim sval1 As smatrix
        Dim loopcount As Integer
        g_message = "計算に問題があります。"
        'Format の最後に追加された桁のゼロの表示を消すための文字列

        Dim precision As Integer = Val(txtPrec.Text)
        ' cutzero is "0." followed by one zero per digit of precision, so a precision of 3 gives
        ' "0.000". An empty or non-numeric precision box gives Val 0 and just "0.". It is later
        ' passed to repcomplex and set_format.
        Dim cutzero As String = "0."
        For i = 0 To precision - 1
            cutzero = cutzero & "0"
        Next

        ' The result holders start as 1x1 placeholders so they are valid before evaluation assigns
        ' them.
        val1.name = ""
        val1.row = 1
        val1.col = 1
        ReDim val1.mat(0, 0)

        sval1.name = ""
        sval1.row = 1
        sval1.col = 1
        ReDim sval1.smat(0, 0)

        ' scanmatrix must run first so the named matrices exist before the expression refers to
        ' them. It returns 1 with its own g_message on failure.
        vale = scanmatrix()
        If vale = 1 Then GoTo L1

        '行数を計算
        lines = txtExpression.Lines.Length

        '要素数を決める(2004.3.10 option explicitを入れた際に追加)
        ReDim expr3(lines - 1)

        Dim totallines As Integer = 0

        ' Blank lines are packed to the front of expr3, and the array is then cut down to the
        ' count kept. Zero remaining lines is reported as an error.
        For i = 0 To lines - 1
            If txtExpression.Lines(i) <> "" Then
                expr3(totallines) = txtExpression.Lines(i)
                totallines += 1
            End If
        Next

        '要素数を上書きして変更する
        lines = totallines
        ReDim Preserve expr3(lines - 1)

        '行数が０の時はエラー
        If lines = 0 Then GoTo L1

        Dim exparr(lines - 1) As String
        Dim defarr(lines - 1) As String

        ' Upper-casing the lines matches the upper-cased names stored by the read routines, so
        ' matrix and define names ignore case.
        For i = 0 To lines - 1
            '定義された変数のマッチングに大文字小文字 を無関係にする
            expr3(i) = UCase(expr3(i))
        Next

        'defineがある場合はここで文字列処理で置換する
        Dim defdic As Integer = 0
        Dim tmpexp As String = ""
        Dim workstr As String
        tmpexp = ""

        ' Lines starting with # are skipped. A DEFINE line is split at its first "=". For example,
        ' "DEFINE<S1>=A*B" gives workstr "<S1>=A*B" and vale 5, so the name is "<S1>" and the body
        ' is "A*B". Every other line overwrites tmpexp, so only the last such line is evaluated.
        For i = 0 To lines - 1
            expr3(i) = DelSpace(expr3(i))
            If SLeft(expr3(i), 1) <> "#" Then
                If SLeft(expr3(i), 6) = "DEFINE" Then
                    '定義式の文字列の切り出し
                    workstr = SRight(expr3(i), Len(expr3(i)) - 6)
                    vale = InStr(1, workstr, "=", CompareMethod.Text)
                    If vale > 0 Then
                        exparr(defdic) = SLeft(workstr, vale - 1)
                        defarr(defdic) = SRight(workstr, Len(workstr) - vale)
                        defdic = defdic + 1
                    Else
                        g_message = "define 定義名 = 定義式 のように書いて下さい。"
                        GoTo L1
                    End If
                Else
                    '式が複数行の時は式を最初にプラスし、定義式は後で置換する
                    tmpexp = expr3(i)

                End If
            End If
        Next

        '定義の要素数は defdic
        'まず定義名に < > が付いているかをチェックする
        For i = 0 To defdic - 1
            ' Each define name must begin with < and end with >.
            If SLeft(exparr(i), 1) <> "<" Or SRight(exparr(i), 1) <> ">" Then
                g_message = "定義名の両端は <> でくくって下さい。"
                GoTo L1
            End If
        Next

        '繰り返し回数は 0,1,2の３回が限度とする(それ以上になると自分自身を参照に
        'なった場合無限となるので)
        'つまり、定義を繰り返して取り込む回数が２回ということになる

        For loopcount = 0 To 2
            ' Three passes replace other definitions' names inside each body with their
            ' parenthesised bodies, which expands references nested up to three deep. For example,
            ' <A>=X and <B>=<A>+1 turn <B>'s body into "(X)+1". A body never substitutes itself,
            ' because of i <> j.
            For i = 0 To defdic - 1
                For j = 0 To defdic - 1
                    If i <> j Then
                        defarr(i) = change_string(defarr(i), exparr(j), "(" & defarr(j) & ")")
                    End If
                Next
            Next
        Next

        'エラーチェック(定義の一部から定義名を参照している場合)

        For i = 0 To defdic - 1
            ' Any define name still found in any body, including its own, means the references
            ' were too deep or circular, and this is rejected.
            For j = 0 To defdic - 1
                vale = InStr(1, defarr(i), exparr(j), CompareMethod.Text)
                If vale > 0 Then
                    g_message = "定義される順番にもよりますが、基本的に定義名の参照の参照より多くはできません。"
                    GoTo L1
                End If
            Next
        Next
        ' Names in the main expression become parenthesised bodies to keep operator precedence.
        ' For example, "<S1>*2" with <S1>=A+B becomes "(A+B)*2".
        For i = 0 To defdic - 1
            tmpexp = change_string(tmpexp, exparr(i), "(" & defarr(i) & ")")
        Next

        ' The expression goes through set_expr, just as each cell does in the read routines.
        expression = set_expr(tmpexp)

        If rdbProc1.Checked Then    '実数モード
            '渡す量はコピー、参照　ByVal ByRef

            val1 = mvalexp(0, expression)
            ' A first element of -9.99999999E+99 from mvalexp is treated as failure. The complex
            ' and string branches test the real part x and the text "error" in the same way.
            If val1.mat(0, 0) = -9.99999999E+99 Then GoTo L1

            g_resgridrow = val1.row
            g_resgridcol = val1.col

            '結果を結果のワークシートに保存する

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 1 To g_resgridrow
                g_resgriddata(i, 0) = Format(i, "") & " 行"
            Next
            For i = 1 To g_resgridcol
                g_resgriddata(0, i) = Format(i, "") & " 列"
            Next
            For i = 0 To g_resgridrow - 1
                For j = 0 To g_resgridcol - 1
                    g_resgriddata(i + 1, j + 1) = val1.mat(i, j)
                Next
            Next

        ElseIf rdbProc2.Checked Then    '複素数モード
            '渡す量はコピー、参照　ByVal ByRef
            cval1 = mcvalexp(0, expression)
            If cval1.mat(0, 0).x = -9.99999999E+99 Then GoTo L1
            g_resgridrow = cval1.row
            g_resgridcol = cval1.col
            '結果を結果のワークシートに○○シートを作成し保存する

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 1 To g_resgridrow
                g_resgriddata(i, 0) = Format(i, "") & " 行"
            Next
            For i = 1 To g_resgridcol
                g_resgriddata(0, i) = Format(i, "") & " 列"
            Next
            For i = 0 To g_resgridrow - 1
                For j = 0 To g_resgridcol - 1
                    ' Each complex element is turned into text by repcomplex using cutzero.
                    cexpr = repcomplex(cval1.mat(i, j), cutzero)
                    g_resgriddata(i + 1, j + 1) = cexpr
                Next
            Next
        ElseIf rdbProc3.Checked Then    '文字列結果モード
            '渡す量はコピー、参照　ByVal ByRef
            sval1 = msvalexp(0, expression)
            If sval1.smat(0, 0) = "error" Then GoTo L1
            g_resgridrow = sval1.row
            g_resgridcol = sval1.col


            '結果を結果のワークシートに○○シートを作成し保存する
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            For i = 1 To g_resgridrow
                g_resgriddata(i, 0) = Format(i, "") & " 行"
            Next
            For i = 1 To g_resgridcol
                g_resgriddata(0, i) = Format(i, "") & " 列"
            Next
            For i = 0 To g_resgridrow - 1
                For j = 0 To g_resgridcol - 1
                    g_resgriddata(i + 1, j + 1) = sval1.smat(i, j)
                Next
            Next
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "行列計算結果"

        ' Any earlier result window is disposed and replaced, so only this form's latest result is
        ' shown.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        If rdbProc1.Checked Then
            If chkFrac.Checked = False Then
                ' In real mode, plain numbers are formatted with cutzero. With chkFrac checked,
                ' each cell is instead written directly as dec_to_frac of the stored value. Here
                ' grdData is indexed column first, then row, both zero-based.
                g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, cutzero)
            Else
                For i = 1 To g_resgridrow
                    For j = 1 To g_resgridcol
                        g_frmResultGrid.grdData(j - 1, i - 1).Value =
                            dec_to_frac(g_resgriddata(i, j), 10000, 0)
                    Next
                Next
            End If

        End If
        ' Complex text is wider, so every result column is set to 120 before set_grsize(0).
        If rdbProc2.Checked Then  'Complexの表示(g_resgridcolは常に4のためここではset_grsizeしておく)

            For i = 0 To g_resgridcol - 1
                g_frmResultGrid.grdData.Columns(i).Width = 120
            Next
            g_frmResultGrid.set_grsize(0)
        End If

        ' Leaves before L1 so a successful run shows no message.
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Loads one real matrix whose top-left cell is (row, col). Its height is counted down column
    ''' col, and its width along row row, each stopping at the first empty cell or the page edge.
    ''' Its name is the cell to the left without its trailing "=". For example, "a=" beside values
    ''' in a 2x2 block gives name "A" and size 2x2. Each cell goes through set_expr and valexp.
    ''' </summary>
    Private Sub readmatrix(ByVal no As Integer, ByVal row As Integer, ByVal col As Integer)
        Dim i As Integer, j As Integer, value As String
        Dim r As Integer, c As Integer

        i = 0
        Do While row + i <= g_rownumber(g_currentpage)
            If CStr(g_grid(g_currentpage, row + i, col)) = "" Then Exit Do
            i = i + 1
        Loop

        j = 0
        Do While col + j <= g_colnumber(g_currentpage)
            If CStr(g_grid(g_currentpage, row, col + j)) = "" Then Exit Do
            j = j + 1
        Loop

        '計算用ならば名前を取得

        value = g_grid(g_currentpage, row, col - 1)
        g_mat(no).name = UCase(DelSpace(SLeft(value, Len(value) - 1)))

        g_mat(no).row = i
        g_mat(no).col = j
        ReDim g_mat(no).mat(i - 1, j - 1)

        Dim expr3 As String
        For r = 0 To i - 1
            For c = 0 To j - 1
                expr3 = CStr(g_grid(g_currentpage, row + r, col + c))
                'ｎ進数の処理を通す
                expr3 = set_expr(expr3)
                g_mat(no).mat(r, c) = valexp(0, expr3)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Same block and name rules as readmatrix, but each cell is evaluated with cvalexp into
    ''' g_cmat.
    ''' </summary>
    Private Sub readcmatrix(ByVal no As Integer, ByVal row As Integer, ByVal col As Integer)
        Dim i As Integer, j As Integer, value As String
        Dim r As Integer, c As Integer

        i = 0
        Do While row + i <= g_rownumber(g_currentpage)
            If CStr(g_grid(g_currentpage, row + i, col)) = "" Then Exit Do
            i = i + 1
        Loop

        j = 0
        Do While col + j <= g_colnumber(g_currentpage)
            If CStr(g_grid(g_currentpage, row, col + j)) = "" Then Exit Do
            j = j + 1
        Loop

        '計算用ならば名前を取得

        value = g_grid(g_currentpage, row, col - 1)
        g_cmat(no).name = UCase(DelSpace(SLeft(value, Len(value) - 1)))

        g_cmat(no).row = i
        g_cmat(no).col = j
        ReDim g_cmat(no).mat(i - 1, j - 1)

        Dim expr3 As String
        For r = 0 To i - 1
            For c = 0 To j - 1
                expr3 = CStr(g_grid(g_currentpage, row + r, col + c))
                'ｎ進数の処理を通す
                expr3 = set_expr(expr3)
                g_cmat(no).mat(r, c) = cvalexp(0, expr3)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Same block and name rules, but cells are not evaluated. They are upper-cased after DelSpace
    ''' so they match the upper-cased expression text.
    ''' </summary>
    Private Sub readsmatrix(ByVal no As Integer, ByVal row As Integer, ByVal col As Integer)
        Dim i As Integer, j As Integer, value As String
        Dim r As Integer, c As Integer

        i = 0
        Do While row + i <= g_rownumber(g_currentpage)
            If CStr(g_grid(g_currentpage, row + i, col)) = "" Then Exit Do
            i = i + 1
        Loop

        j = 0
        Do While col + j <= g_colnumber(g_currentpage)
            If CStr(g_grid(g_currentpage, row, col + j)) = "" Then Exit Do
            j = j + 1
        Loop

        '計算用ならば名前を取得

        value = g_grid(g_currentpage, row, col - 1)
        g_smat(no).name = UCase(DelSpace(SLeft(value, Len(value) - 1)))


        g_smat(no).row = i
        g_smat(no).col = j

        ReDim g_smat(no).smat(i - 1, j - 1)

        Dim expr3 As String
        For r = 0 To i - 1
            For c = 0 To j - 1
                expr3 = CStr(g_grid(g_currentpage, row + r, col + c))
                g_smat(no).smat(r, c) = UCase(DelSpace(expr3))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Makes two passes over the current page. The first counts cells ending in "=" to size the
    ''' array for the chosen mode. The second reads each block in row-major order, so index order
    ''' follows sheet position. rdbProc1 selects real mode, rdbProc2 complex mode, and anything else
    ''' string mode. It returns 0 on success, and any runtime error returns 1 with a message.
    ''' </summary>
    Private Function scanmatrix() As Integer
        On Error GoTo L0

        Dim i As Integer, j As Integer, value As String
        Dim countmat As Integer = 0

        For i = 1 To g_rownumber(g_currentpage)
            For j = 1 To g_colnumber(g_currentpage)
                value = CStr(g_grid(g_currentpage, i, j))
                If SRight(value, 1) = "=" Then
                    countmat = countmat + 1
                End If
            Next
        Next
        If rdbProc1.Checked Then
            ReDim g_mat(countmat - 1)
            countmat = 0
            For i = 1 To g_rownumber(g_currentpage)
                For j = 1 To g_colnumber(g_currentpage)
                    value = CStr(g_grid(g_currentpage, i, j))
                    If SRight(value, 1) = "=" Then
                        readmatrix(countmat, i, j + 1)
                        countmat = countmat + 1
                    End If
                Next
            Next
            ' g_nmat, g_ncmat or g_nsmat records how many matrices were read for that mode.
            g_nmat = countmat
        ElseIf rdbProc2.Checked Then
            ReDim g_cmat(countmat - 1)
            countmat = 0
            For i = 1 To g_rownumber(g_currentpage)
                For j = 1 To g_colnumber(g_currentpage)
                    value = CStr(g_grid(g_currentpage, i, j))
                    If SRight(value, 1) = "=" Then
                        readcmatrix(countmat, i, j + 1)
                        countmat = countmat + 1
                    End If
                Next
            Next
            g_ncmat = countmat
        Else
            ReDim g_smat(countmat - 1)
            countmat = 0
            For i = 1 To g_rownumber(g_currentpage)
                For j = 1 To g_colnumber(g_currentpage)
                    value = CStr(g_grid(g_currentpage, i, j))
                    If SRight(value, 1) = "=" Then
                        readsmatrix(countmat, i, j + 1)
                        countmat = countmat + 1
                    End If
                Next
            Next
            g_nsmat = countmat
        End If

        Return 0

L0:
        g_message = "matrixデータの読み込みに問題があります。(scanmatrix)"
        Return 1
    End Function

    ''' <summary>
    ''' Runs whenever rdbProc3 changes, whether checked or unchecked, and disables the fraction
    ''' option.
    ''' </summary>
    Private Sub rdbProc2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbProc3.CheckedChanged
        chkFrac.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs whenever rdbProc1 changes, in either direction, and enables the fraction option.
    ''' </summary>
    Private Sub rdbProc1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbProc1.CheckedChanged

        chkFrac.Enabled = True

    End Sub

    ''' <summary>
    ''' Sends the help text one line per resprint call, then replaces any existing text window.
    ''' g_restextcaption is set before the window is created. The new window is 520x300, centred in
    ''' the MDI parent: (parent width − 520) / 2 from the left.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim msg As String

        msg = "行列計算解説"
        resprint(msg)
        msg = ""
        resprint(msg)
        msg = "行列の名前は a= のように後ろに必ず = を入れて下さい。"
        resprint(msg)
        msg = "define <定義名>=定義式 として、仮の名前 <s1> 等を付けることができます。"
        resprint(msg)
        msg = "定義式の中に<定義名>を含めることができますが、"
        resprint(msg)
        msg = "定義の順番やネストの状態によっては参照できないこともあります。"
        resprint(msg)
        msg = "先頭に#記号が付いた行はコメント行です。"
        resprint(msg)
        msg = ""
        resprint(msg)

        msg = "転置行列：mt( )，トレース：mtrace( )，行列式：mdet( )"
        resprint(msg)
        msg = "n×n単位行列：imat(n)，随伴行列：madj( )，複素共役行列：mconj( )"
        resprint(msg)
        msg = "% 逆行列：minv( )，% 固有値：mival( )，% 固有ベクトル：mivec( )"
        resprint(msg)
        msg = "% 三角行列：mtri( )，% 偏相関行列：mpcorrel( )"
        resprint(msg)
        msg = "行列の列の連結：mccon()，行列の行の連結：mrcon()"
        resprint(msg)
        msg = "行列 a の i,j 成分の取り出し：mcomp(a,i,j) i,j=1～"
        resprint(msg)
        msg = "行列 a の j 列の取り出し：mccomp(a,j)，i 行の取り出し：mrcomp(a,i)"
        resprint(msg)

        msg = ""
        resprint(msg)
        msg = "通常の演算や関数も使えます。% 印の機能は文字列処理で使えません。"
        resprint(msg)
        msg = ""
        resprint(msg)
        msg = "注） 固有値・固有ベクトルは対称行列（エルミート行列）のみです。"
        resprint(msg)
        msg = "　　 三角行列は実非負対称行列のみです。A=FF', F=mtri(A)"
        resprint(msg)
        msg = "　　 偏相関行列は相関行列を使います。"
        resprint(msg)

        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2

    End Sub

End Class
