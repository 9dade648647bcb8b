' Evaluates a space-separated postfix expression over complex matrices, and builds formula text
' for matrices of strings. The evaluator reads one token at a time and keeps operands on a shared
' stack through mcpush and mcpop, which use the module-level pointer sp. Each operator pops its
' operands, computes a result with a helper, and pushes it back. The tosmatrix overloads turn
' numbers, numeric matrices or names into string matrices. msplus, msminus and msmulti combine
' those element by element into parenthesised expression text, and on failure they return an
' "error" matrix and set g_message. Option Compare Text makes every string comparison here
' case-insensitive, so "sin" matches the SIN branch and name lookups ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Module Mutil
    '///////////////////////////////////////////////////////////////////////////////////////////////////////
    '//                                     計算結果が全く信頼できないときに返す値
    '///////////////////////////////////////////////////////////////////////////////////////////////////////

    '///////////////////////////////////////////////////////////////////////////////////////////////////////
    '//                                     円周率
    '///////////////////////////////////////////////////////////////////////////////////////////////////////

    '///////////////////////////////////////////////////////////////////////////////////////////////////////
    '//                                     自然対数eのべき乗
    '///////////////////////////////////////////////////////////////////////////////////////////////////////

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////
    '//関数名：mcvalexp
    '//戻り値：計算結果cmatrix
    '//機能　：複素数行列による式の計算
    '//      ：計算結果はmatrixとする
    '//引数　：i   式の数
    '//      ：a   入力する式
    '//備考　：精度はdouble
    '///////////////////////////////////////////////////////////////////////////////////////////////////////
    Function mcvalexp(ByVal i As Integer, ByVal a As String) As cmatrix

        '///////////////////////////////////////////////////////////////////////////////////////////////////////
        '//　変数
        '///////////////////////////////////////////////////////////////////////////////////////////////////////
        Dim aa As String
        ' C_pos is the position of the next space in the unread text, and C_TMP is the token in
        ' front of it.
        Dim C_pos As Integer
        Dim C_TMP As String
        Dim m1 As cmatrix
        Dim m2 As cmatrix
        Dim m3 As cmatrix
        Dim m As cmatrix

        Dim c1 As complex

        ' Any runtime error in the evaluator, such as an array bound, an overflow in CInt or a
        ' failed helper, jumps to ERROR_ and returns the single-element error matrix.
        On Error GoTo ERROR_

        '///////////////////////////////////////////////////////////////////////////////////////////////////////
        '//　構造超作成
        '///////////////////////////////////////////////////////////////////////////////////////////////////////
        aa = a

        'スタックポインター設定
        sp = 0

        '///////////////////////////////////////////////////////////////////////////////////////////////////////
        '//　数式検索
        '///////////////////////////////////////////////////////////////////////////////////////////////////

        m1.name = ""
        ' Gives the three work matrices a 1x1 zero value before any pop overwrites them, so each
        ' one has an allocated element.
        m1.row = 1
        m1.col = 1
        ReDim m1.mat(0, 0)
        m1.mat(0, 0).x = 0
        m1.mat(0, 0).y = 0

        m2.name = ""
        m2.row = 1
        m2.col = 1
        ReDim m2.mat(0, 0)
        m2.mat(0, 0).x = 0
        m2.mat(0, 0).y = 0

        m3.name = ""
        m3.row = 1
        m3.col = 1
        ReDim m3.mat(0, 0)
        m3.mat(0, 0).x = 0
        m3.mat(0, 0).y = 0

        ' A token is read only when a space follows it. Text after the last space is never
        ' evaluated, so the expression must end with a space. For example, "2 3 + " pushes 2 and
        ' 3, then adds them.
        C_pos = InStr(1, aa, " ")
        Do Until C_pos <= 0
            ' Splits off the token and keeps only the text after the space. Two spaces in a row
            ' produce an empty token, which goes to the final Else branch.
            C_TMP = SLeft(aa, C_pos - 1)
            aa = SRight(aa, Len(aa) - C_pos)
            '----------------------------------------------------------------------------------------
            '　べき乗
            '----------------------------------------------------------------------------------------
            If C_TMP = "^" Then
                ' The first pop returns the top of the stack, which is the right operand. For "2 3
                ' ^ " m1 is 3 and m2 is 2, so cpow(2, 3) is computed.
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                ' Powers are defined only for 1x1 operands. Any larger matrix ends the evaluation
                ' with the error result.
                If m1.row = 1 And m1.col = 1 And m2.row = 1 And m2.col = 1 Then
                    c1 = cpow(m2.mat(0, 0), m1.mat(0, 0))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　加算
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "+" Then
                ' Unlike the other binary operators, mplus receives the top-of-stack operand
                ' first.
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                m = mplus(m1, m2)
                ' A result whose first element has real part G_DATAERROR ends the evaluation with
                ' the error result. A genuine result equal to G_DATAERROR is treated the same way.
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　減算
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "-" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                ' The order is (second popped) minus (top), so "5 2 - " gives 5 - 2. When the
                ' result carries the G_DATAERROR marker, nothing is pushed and the loop goes on to
                ' the next token.
                m = mminus(m2, m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　掛算
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "*" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                ' Multiplies in stack order, deeper operand times top operand. This order matters
                ' for matrix products.
                m = mmulti(m2, m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　除算
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "/" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                ' Divides the deeper operand by the top operand, so "6 3 / " gives mdivide of 6 by
                ' 3.
                m = mdivide(m2, m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　剰余算（あまり）
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "%" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                ' Remainder is allowed only for real scalars. For "7 3 % " the result is 7 Mod 3 =
                ' 1. VB Mod on Doubles keeps the sign of the dividend, so -7 Mod 3 gives -1.
                If m1.row = 1 And m1.col = 1 And m2.row = 1 And m2.col = 1 And m1.mat(0, 0).y = 0 And m2.mat(0, 0).y = 0 Then
                    c1 = ccomplex(m2.mat(0, 0).x Mod m1.mat(0, 0).x)
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　複数関数間の区切り
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "," Then
                '----------------------------------------------------------------------------------------
                '　三角関数
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "SIN" Then
                ' Each one-argument function pops one scalar and pushes one scalar. A matrix
                ' argument is rejected with the error result.
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    c1 = csin(m1.mat(0, 0))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
            ElseIf C_TMP = "COS" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    c1 = ccos(m1.mat(0, 0))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
            ElseIf C_TMP = "TAN" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    c1 = ctan(m1.mat(0, 0))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
            ElseIf C_TMP = "ATAN" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    c1 = catan(m1.mat(0, 0))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If


                '----------------------------------------------------------------------------------------
                '　指数演算
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "EXP" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    c1 = cexp(m1.mat(0, 0))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
            ElseIf C_TMP = "LOG" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    c1 = clog(m1.mat(0, 0))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　四則演算小数部分を切り捨てる関数
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "INT" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    ' Int rounds toward negative infinity, for example -2.5 becomes -3. The
                    ' imaginary part is dropped.
                    c1 = ccomplex(Int(m1.mat(0, 0).x))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　絶対値
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "ABS" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    ' Pushes the modulus as a real number. For 3+4i this is sqrt(9 + 16) = 5.
                    c1 = ccomplex(((m1.mat(0, 0).x ^ 2 + m1.mat(0, 0).y ^ 2) ^ 0.5))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
            ElseIf C_TMP = "LOG10" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    ' Converts the complex natural log to base 10 by dividing both parts by ln 10.
                    ' For 100 the real part is ln100/ln10 = 2.
                    c1.x = (clog(m1.mat(0, 0)).x / Log(10))
                    c1.y = (clog(m1.mat(0, 0)).y / Log(10))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　位相
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "THETA" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    ' Only the real part of the argument is passed to theta. Any imaginary part is
                    ' ignored.
                    c1 = ccomplex(theta(m1.mat(0, 0).x))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　ベクトルの大きさと位相 θ
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "VTH" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If m1.row = 1 And m1.col = 1 Then
                    ' Multiplies the real part by theta of that same real part, and pushes the
                    ' product as a real scalar.
                    c1 = ccomplex(m1.mat(0, 0).x * theta(m1.mat(0, 0).x))
                    m = tocmatrix(c1)
                    If mcpush(m) <> 0 Then Goto ERROR_
                Else
                    Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　円周率
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "PI" Then
                ' Constants pop nothing. They only push a 1x1 matrix, so "PI 2 * " yields twice
                ' the constant.
                c1 = ccomplex(G_PINUMBER)
                m = tocmatrix(c1)
                If mcpush(m) <> 0 Then Goto ERROR_
                '----------------------------------------------------------------------------------------
                '　自然対数e
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "EP" Then
                c1 = ccomplex(G_ENUMBER)
                m = tocmatrix(c1)
                If mcpush(m) <> 0 Then Goto ERROR_
                '----------------------------------------------------------------------------------------
                '　一様乱数(0～1)
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "RND" Then
                ' Rnd draws from the VB random generator. Its values lie in [0, 1) and continue
                ' the generator's current sequence.
                c1 = ccomplex(Rnd())
                m = tocmatrix(c1)
                If mcpush(m) <> 0 Then Goto ERROR_
                '----------------------------------------------------------------------------------------
                '　ガウシアン分布N(0,1)の乱数
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "NRND" Then
                ' rand_norm is called with mean 0 and standard deviation 1. The draw becomes the
                ' real part of a scalar.
                c1 = ccomplex(rand_norm(0, 1))
                m = tocmatrix(c1)
                If mcpush(m) <> 0 Then Goto ERROR_
                '----------------------------------------------------------------------------------------
                '　M行列の転置行列
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MT" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                ' The matrix functions pass the whole popped matrix to their helper. A result
                ' carrying the error marker is not pushed.
                m = mtrans(m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　M行列の随伴行列
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MADJ" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                m = madj(m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　M行列の相対複素共役行列
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MCONJ" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                m = mconj(m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　M行列の対角成分の和（トレース）行列
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MTRACE" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                m = mtrace(m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If

                '----------------------------------------------------------------------------------------
                '　M行列の行列式
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MDET" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                m = mdet(m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　M行列の逆行列
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MINV" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                m = minv(m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If

                '----------------------------------------------------------------------------------------
                '　単位行列を求める関数
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "IMAT" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                ' The size comes from the real part of the top element, rounded by CInt. CInt uses
                ' banker's rounding, so 2.5 gives 2 and 3.5 gives 4.
                m = tocmatrix(imat(CInt(m1.mat(0, 0).x)))
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If

                '----------------------------------------------------------------------------------------
                '　行列の固有値(MIVAL)・固有値行列(MIVEC)を求める関数
                '　mu-muI=0　の解
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MIVAL" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                ' MIVAL and MIVEC share mivec and differ only in the second argument, 0 for MIVAL
                ' and 1 for MIVEC.
                m = mivec(m1, 0)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
            ElseIf C_TMP = "MIVEC" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                m = mivec(m1, 1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If

                '----------------------------------------------------------------------------------------
                '　連続カウンター関数
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MCCON" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                ' The deeper operand is passed first and the top operand second, the same order as
                ' subtraction.
                m = mccon(m2, m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
                '----------------------------------------------------------------------------------------
                '　連続カウンター関数
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MRCON" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                m = mrcon(m2, m1)
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If

                '----------------------------------------------------------------------------------------
                '　連続複素比較（行列の値を複素数と比較して結果を求める関数）
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MCOMP" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                If mcpop(m3) <> 0 Then Goto ERROR_
                ' Pops three operands. The deepest one, m3, is the matrix, and the two above it
                ' are reduced to integers by CInt of their real parts, deeper value first.
                m = mcomp(m3, CInt(m2.mat(0, 0).x), CInt(m1.mat(0, 0).x))
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If
            ElseIf C_TMP = "MCCOMP" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                ' The matrix is the deeper operand, and the integer comes from the top of the
                ' stack.
                m = mccomp(m2, CInt(m1.mat(0, 0).x))
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If

                '----------------------------------------------------------------------------------------
                '　連続複素比較（行列の値を複素数と比較して結果を求める関数）
                '----------------------------------------------------------------------------------------
            ElseIf C_TMP = "MRCOMP" Then
                If mcpop(m1) <> 0 Then Goto ERROR_
                If mcpop(m2) <> 0 Then Goto ERROR_
                m = mrcomp(m2, CInt(m1.mat(0, 0).x))
                If m.mat(0, 0).x <> G_DATAERROR Then
                    If mcpush(m) <> 0 Then Goto ERROR_
                End If

                '----------------------------------------------------------------------------------------
                '　n桁の数値のみ
                '----------------------------------------------------------------------------------------
            Else
                ' Any token that is not a keyword is handed to tocmatrix and pushed as an operand.
                ' This includes numbers, names and empty tokens.
                m1 = tocmatrix(C_TMP)
                If mcpush(m1) <> 0 Then Goto ERROR_
            End If
            ' Searches again from the start, because aa now begins just after the token that was
            ' consumed.
            C_pos = InStr(1, aa, " ")
        Loop

        '----------------------------------------------------------------------------------------
        '　最後の処理
        '----------------------------------------------------------------------------------------
        If mcpop(m1) <> 0 Then Goto ERROR_
        ' The result is the top of the stack after the last token. Values left below it are
        ' ignored, and an empty stack gives the error result.
        mcvalexp = m1

        Exit Function
ERROR_:
        ' The error value is a matrix built from G_DATAERROR, so callers check it the same way
        ' this loop checks helper results.
        mcvalexp = tocmatrix(G_DATAERROR)
        Exit Function
    End Function

    'mcvalexpの構造体設定・・・すべてに使われる
    '   sp,g_smat,g_nsmatは戻り値であるので、mcvalexpから戻ってきたときそろっているものと信じ設定不要でOK
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '//                          文字列型行列構造体へ数値型行列を変換
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    Public Function tosmatrix(ByVal data As Double) As smatrix

        ' Wraps one number as a nameless 1x1 string matrix. Format with an empty pattern gives the
        ' general text form, so 2.5 becomes "2.5".
        Dim smat As smatrix

        smat.name = ""
        smat.row = 1
        smat.col = 1
        ReDim smat.smat(0, 0)
        smat.smat(0, 0) = VB.Format(data, "")
        tosmatrix = smat

    End Function

    Public Function tosmatrix(ByVal data As smatrix) As smatrix

        ' A string matrix is returned unchanged, including its name.
        tosmatrix = data

    End Function

    Public Function tosmatrix(ByVal data As matrix) As smatrix

        Dim r As Integer
        Dim c As Integer
        Dim smat As smatrix

        ' Keeps the dimensions of the numeric matrix and formats each element with the same
        ' general pattern as the scalar overload.
        smat.row = data.row
        smat.col = data.col
        smat.name = ""
        ReDim smat.smat(smat.row - 1, smat.col - 1)
        For r = 0 To smat.row - 1
            For c = 0 To smat.col - 1
                smat.smat(r, c) = VB.Format(data.mat(r, c), "")
            Next c
        Next r
        tosmatrix = smat

    End Function

    Public Function tosmatrix(ByVal data As String) As smatrix

        Dim n As Integer
        Dim smat As smatrix

        smat.name = ""
        ' A name that matches a stored entry in g_smat returns that entry, and the first match
        ' wins. Only the first g_nsmat entries are searched. Because of Option Compare Text, "ab"
        ' also finds "AB".
        For n = 0 To g_nsmat - 1
            If g_smat(n).name = data Then
                tosmatrix = g_smat(n)
                Exit Function
            End If
        Next n
        ' Text that matches no stored name becomes a 1x1 matrix holding the text itself.
        smat.row = 1
        smat.col = 1
        ReDim smat.smat(0, 0)
        smat.smat(0, 0) = data
        tosmatrix = smat

    End Function

    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '//                          行列の足し算
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    Public Function msplus(ByVal m1 As smatrix, ByVal m2 As smatrix) As smatrix

        Dim r As Integer
        Dim c As Integer
        Dim mm As smatrix
        On Error GoTo ERROR_

        mm.name = ""
        ' Equal shapes give element-wise formula text. For example, "x" and "2" give "(x)+(2)".
        ' Two 1x1 matrices always take this branch, so "0" plus "y" gives "(0)+(y)" and is not
        ' simplified.
        If m1.row = m2.row And m1.col = m2.col Then
            mm.row = m1.row
            mm.col = m1.col
            ReDim mm.smat(mm.row - 1, mm.col - 1)
            For r = 0 To mm.row - 1
                For c = 0 To mm.col - 1
                    mm.smat(r, c) = "(" & m1.smat(r, c) & ")+(" & m2.smat(r, c) & ")"
                Next c
            Next r
        ElseIf m1.row = 1 And m1.col = 1 And m1.smat(0, 0) = "0" Then
            ' When one operand is exactly the 1x1 string "0", adding it leaves the other matrix,
            ' with each element wrapped in parentheses. "0.0" or " 0" does not count as zero here.
            mm.row = m2.row
            mm.col = m2.col
            ReDim mm.smat(mm.row - 1, mm.col - 1)
            For r = 0 To mm.row - 1
                For c = 0 To mm.col - 1
                    mm.smat(r, c) = "(" & m2.smat(r, c) & ")"
                Next c
            Next r
        ElseIf m2.row = 1 And m2.col = 1 And m2.smat(0, 0) = "0" Then
            mm.row = m1.row
            mm.col = m1.col
            ReDim mm.smat(mm.row - 1, mm.col - 1)
            For r = 0 To mm.row - 1
                For c = 0 To mm.col - 1
                    mm.smat(r, c) = "(" & m1.smat(r, c) & ")"
                Next c
            Next r
        Else
            ' Shapes that differ, with neither operand a 1x1 "0", cannot be added.
            GoTo ERROR_
        End If
        msplus = mm
        Exit Function
ERROR_:
        ' The error result comes from the name lookup in tosmatrix, and g_message records which
        ' routine failed.
        msplus = tosmatrix("error")
        g_message = "行列の足し算に問題があります。(msplus)"
        Exit Function
    End Function


    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '//                          行列の引き算
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    Public Function msminus(ByVal m1 As smatrix, ByVal m2 As smatrix) As smatrix

        Dim r As Integer
        Dim c As Integer
        Dim mm As smatrix
        On Error GoTo ERROR_

        mm.name = ""
        ' Each element becomes "(a)-(b)". The parentheses keep the sign of b's whole expression,
        ' so "y+1" subtracts as "(x)-(y+1)".
        If m1.row = m2.row And m1.col = m2.col Then
            mm.row = m1.row : mm.col = m1.col
            ReDim mm.smat(mm.row - 1, mm.col - 1)
            For r = 0 To mm.row - 1
                For c = 0 To mm.col - 1
                    mm.smat(r, c) = "(" & m1.smat(r, c) & ")-(" & m2.smat(r, c) & ")"
                Next c
            Next r
            '　m1が0なら単項演算子
        ElseIf m1.row = 1 And m1.col = 1 And m1.smat(0, 0) = "0" Then
            ' A 1x1 "0" on the left turns subtraction into negation. For example, 0 minus a 2x2
            ' matrix gives "(-(b))" in each element.
            mm.row = m2.row : mm.col = m2.col
            ReDim mm.smat(mm.row - 1, mm.col - 1)
            For r = 0 To mm.row - 1
                For c = 0 To mm.col - 1
                    mm.smat(r, c) = "(-(" & m2.smat(r, c) & "))"
                Next c
            Next r
            'm2が0なら
        ElseIf m2.row = 1 And m2.col = 1 And m2.smat(0, 0) = "0" Then
            ' A 1x1 "0" on the right leaves the left matrix, with each element in parentheses.
            mm.row = m1.row : mm.col = m1.col
            ReDim mm.smat(mm.row - 1, mm.col - 1)
            For r = 0 To mm.row - 1
                For c = 0 To mm.col - 1
                    mm.smat(r, c) = "(" & m1.smat(r, c) & ")"
                Next c
            Next r
        Else
            GoTo ERROR_
        End If
        msminus = mm
        Exit Function
ERROR_:
        msminus = tosmatrix("error")
        g_message = "行列の引き算に問題があります。(msminus)"
        Exit Function
    End Function

    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '//                          行列の掛け算
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    Public Function msmulti(ByVal m1 As smatrix, ByVal m2 As smatrix) As smatrix

        Dim r As Integer
        Dim c As Integer
        Dim i As Integer
        Dim mm As smatrix
        On Error GoTo ERROR_

        mm.name = ""
        ' A 1x1 left operand scales every element of the right operand. When both are 1x1 this
        ' branch is taken, which gives "(m1)*(m2)".
        If m1.row = 1 And m1.col = 1 Then
            mm.row = m2.row
            mm.col = m2.col
            ReDim mm.smat(mm.row - 1, mm.col - 1)
            For r = 0 To mm.row - 1
                For c = 0 To mm.col - 1
                    mm.smat(r, c) = "(" & m1.smat(0, 0) & ")*(" & m2.smat(r, c) & ")"
                Next c
            Next r
        ElseIf m2.row = 1 And m2.col = 1 Then
            ' A 1x1 right operand also scales. The scalar is still written first, so "k" and "x"
            ' give "(k)*(x)".
            mm.row = m1.row
            mm.col = m1.col
            ReDim mm.smat(mm.row - 1, mm.col - 1)
            For r = 0 To mm.row - 1
                For c = 0 To mm.col - 1
                    mm.smat(r, c) = "(" & m2.smat(0, 0) & ")*(" & m1.smat(r, c) & ")"
                Next c
            Next r
        ElseIf m1.col = m2.row Then
            ' The general case is the matrix product, which needs the left column count to equal
            ' the right row count. The result has the left row count and the right column count.
            mm.row = m1.row
            mm.col = m2.col
            ReDim mm.smat(mm.row - 1, mm.col - 1)
            For r = 0 To mm.row - 1
                For c = 0 To mm.col - 1
                    mm.smat(r, c) = ""
                    ' Joins the products over the shared index with "+". For a 1x2 times 2x1
                    ' product this gives "(a00)*(b00)+(a01)*(b10)". The sum has no outer
                    ' parentheses, and a later msmulti or msminus wraps it again.
                    For i = 0 To m1.col - 1
                        If i = 0 Then
                            mm.smat(r, c) = "(" & m1.smat(r, i) & ")*(" & m2.smat(i, c) & ")"
                        Else
                            mm.smat(r, c) = mm.smat(r, c) & "+" & "(" & m1.smat(r, i) & ")*(" & m2.smat(i, c) & ")"
                        End If
                    Next i
                Next c
            Next r
        Else
            GoTo ERROR_
        End If
        msmulti = mm
        Exit Function
ERROR_:
        ' Shapes that cannot be multiplied, and any runtime error, give the error matrix and set
        ' the message naming msmulti.
        msmulti = tosmatrix("error")
        g_message = "行列の掛け算に問題があります。(msmulti)"
        Exit Function
    End Function


End Module
