' Evaluates space-separated postfix expressions against grid rows, converts scalars, names and
' matrices into real or complex matrices, and adds or subtracts matrices element by element.
' valexp turns the column headers of the current grid page into VARn tokens and then walks the
' tokens from left to right. Operands are pushed, and each operator or function pops its arguments
' and pushes its result; push and pop report success with 0. The matrix helpers build 1x1 matrices
' from scalars or find matrices by name in g_mat and g_cmat, and mplus and mminus treat a 1x1 zero
' as an empty operand. Failures surface as G_DATAERROR: valexp returns it as a scalar, and the
' matrix routines return it in a 1x1 matrix and set g_message, while Option Compare Text makes
' token and name comparisons case-insensitive.
Option Compare Text

Imports System.Math

Partial Module Mutil

    ''' <summary>
    ''' Returns the value of postfix expression a, where i is the grid row that supplies VARn values
    ''' and IVAL, and i &lt;= 0 turns off header substitution. Example: "2 3 + 4 * " pushes 2 and 3,
    ''' + leaves 5, 4 is pushed, and * leaves 20. A failed push or pop, a runtime error, or a NaN or
    ''' infinite result yields G_DATAERROR.
    ''' </summary>
    Function valexp(ByVal i As Integer, ByVal a As String) As Double
        Dim j As Integer
        Dim b As String, c As Double, d As Double, e As Double, f As Integer, unary As Boolean
        ' Runtime errors below, such as a failed conversion or an out-of-range grid index, jump to
        ' the label that returns G_DATAERROR.
        On Error GoTo ERROR_VALEXP
        b = a
        ' The leading space lets the first token match the space-delimited pattern used in the
        ' header substitution.
        If SLeft(b, 1) <> " " Then b = " " & b

        If i > 0 Then
            Dim value As String
            ' Each non-empty header in row 0 of the current page is uppercased, and the header
            ' with a space on each side is replaced through change_string by VAR plus its column
            ' number. For example, TEMP in column 3 turns " TEMP " into " VAR3 ". This runs before
            ' tokenizing, so a header spelled like a function name replaces that function.
            For count = 1 To g_colnumber(g_currentpage)
                value = UCase(g_grid(g_currentpage, 0, count))

                If value <> "" Then
                    b = change_string(b, " " & value & " ", " VAR" & Format(count) & " ")
                End If

            Next

        End If

        ' Drops the one leading space so that the first token starts at position 1.
        b = SRight(b, Len(b) - 1)
        ' sp is reset before any push, so each evaluation starts from zero.
        sp = 0

        ' A token is consumed only when a space follows it, so the expression must end with a
        ' space; text after the last space is not evaluated.
        j = InStr(1, b, " ")

        Do While (j > 0)
            a = SLeft(b, j - 1)
            b = SRight(b, Len(b) - j)
            ' Binary operators pop the right operand into c first and then the left operand into
            ' d, so "2 3 ^ " computes 2^3 = 8. f stays 0 only while every pop and push succeeds.
            If a = "^" Then
                f = pop(c) : If f = 0 Then f = pop(d)
                If f = 0 Then e = d ^ c : f = push(e)
            ElseIf a = "+" Then
                f = pop(c) : If f = 0 Then f = pop(d)
                If f = 0 Then e = d + c : f = push(e)
            ElseIf a = "-" Then
                a = SLeft(b, j - 1)
                If unary Then
                    f = pop(c) : If f = 0 Then e = -1.0# * c : f = push(e)
                Else
                    ' Binary subtraction: "5 2 - " gives d = 5 and c = 2, so the result is 3.
                    f = pop(c) : If f = 0 Then f = pop(d)
                    If f = 0 Then e = d - c : f = push(e)
                End If
            ElseIf a = "*" Then
                f = pop(c) : If f = 0 Then f = pop(d)
                If f = 0 Then e = d * c : f = push(e)
            ElseIf a = "/" Then
                f = pop(c) : If f = 0 Then f = pop(d)
                ' Division by zero on Doubles raises no error; the Infinity or NaN it produces is
                ' pushed like any other value.
                If f = 0 Then e = d / c : f = push(e)
            ElseIf a = "%" Then
                f = pop(c) : If f = 0 Then f = pop(d)
                If f = 0 Then e = d Mod c : f = push(e)
            ElseIf a = "," Then
            ElseIf a = "SIN" Then
                f = pop(c) : If f = 0 Then e = Sin(c) : f = push(e)
            ElseIf a = "COS" Then
                f = pop(c) : If f = 0 Then e = Cos(c) : f = push(e)
            ElseIf a = "TAN" Then
                f = pop(c) : If f = 0 Then e = Tan(c) : f = push(e)
            ElseIf a = "ATAN" Then
                f = pop(c) : If f = 0 Then e = Atan(c) : f = push(e)
            ElseIf a = "EXP" Then
                f = pop(c) : If f = 0 Then e = Exp(c) : f = push(e)
            ElseIf a = "LOG" Then
                ' LOG is the natural logarithm; LOG10 below divides by Log(10), so "100 LOG10 "
                ' gives 2.
                f = pop(c) : If f = 0 Then e = Log(c) : f = push(e)
            ElseIf a = "INT" Then
                f = pop(c) : If f = 0 Then e = Int(c) : f = push(e)
            ElseIf a = "ABS" Then
                f = pop(c) : If f = 0 Then e = Abs(c) : f = push(e)
            ElseIf a = "LOG10" Then
                f = pop(c) : If f = 0 Then e = Log(c) / Log(10.0#) : f = push(e)
            ElseIf a = "SINH" Then
                f = pop(c) : If f = 0 Then e = (Exp(c) - Exp(-c)) / 2.0# : f = push(e)
            ElseIf a = "COSH" Then
                f = pop(c) : If f = 0 Then e = (Exp(c) + Exp(-c)) / 2.0# : f = push(e)
            ElseIf a = "TANH" Then
                f = pop(c) : If f = 0 Then e = (Exp(c) - Exp(-c)) / (Exp(c) + Exp(-c)) : f = push(e)
            ElseIf a = "SIND" Then
                ' The degree variants scale the argument by pi/180, so "90 SIND " evaluates
                ' Sin(pi/2) = 1. ATAND scales the result instead, so "1 ATAND " gives 45.
                f = pop(c) : If f = 0 Then e = Sin(c * G_PINUMBER / 180.0#) : f = push(e)
            ElseIf a = "COSD" Then
                f = pop(c) : If f = 0 Then e = Cos(c * G_PINUMBER / 180.0#) : f = push(e)
            ElseIf a = "TAND" Then
                f = pop(c) : If f = 0 Then e = Tan(c * G_PINUMBER / 180.0#) : f = push(e)
            ElseIf a = "ATAND" Then
                f = pop(c) : If f = 0 Then e = Atan(c) * 180.0# / G_PINUMBER : f = push(e)
            ElseIf a = "NORMSDIST" Then
                ' Pushes one minus the value that pnorm_dist returns for c.
                f = pop(c) : If f = 0 Then e = 1.0# - pnorm_dist(c) : f = push(e)
            ElseIf a = "ADJ" Then   'x=adj(y)  x=y
                f = pop(c) : If f = 0 Then f = push(c)
            ElseIf a = "THETA" Then
                f = pop(c) : If f = 0 Then e = theta(c) : f = push(e)
            ElseIf a = "VTH" Then
                f = pop(c) : If f = 0 Then e = c * theta(c) : f = push(e)
            ElseIf a = "DEF" Then
                ' defregion is called on the popped value before f is checked, and a G_DATAERROR
                ' from it aborts the whole evaluation.
                f = pop(c)
                If defregion(c) = G_DATAERROR Then GoTo ERROR_VALEXP
                If f = 0 Then e = defregion(c) : f = push(e)
            ElseIf a = "RANGE" Then
                ' Three-argument functions pop in reverse order, so "x y z RANGE " passes x, y and
                ' z to drange in the order they are written.
                f = pop(e)
                If f = 0 Then f = pop(d)
                If f = 0 Then f = pop(c)
                If f = 0 Then e = drange(c, d, e) : f = push(e)
            ElseIf a = "PULSE" Then
                f = pop(c) : If f = 0 Then e = pulse(c) : f = push(e)
            ElseIf a = "GAMMA" Then
                f = pop(c) : If f = 0 Then e = gamma2(c) : f = push(e)
            ElseIf a = "COMBIN" Then
                ' COMBIN pops its second argument first, so "5 2 COMBIN " calls combin(5, 2). CInt
                ' rounds non-integers to the nearest integer, with halves going to even.
                f = pop(d) : If f = 0 Then f = pop(c)
                If f = 0 Then e = combin(CInt(c), CInt(d)) : f = push(e)
            ElseIf a = "BETA" Then
                f = pop(d) : If f = 0 Then f = pop(c)
                If f = 0 Then e = beta(c, d) : f = push(e)
            ElseIf a = "LEGEN" Then
                f = pop(e)
                If f = 0 Then f = pop(d)
                If f = 0 Then f = pop(c)
                ' CInt rounds the second and third arguments to integers before the call, while
                ' the first stays a Double.
                If f = 0 Then e = PALegendre(c, CInt(d), CInt(e)) : f = push(e)
            ElseIf a = "LAGUE" Then
                f = pop(e)
                If f = 0 Then
                    f = pop(d)
                End If
                If f = 0 Then f = pop(c)
                If f = 0 Then e = PALaguerre(c, CInt(d), CInt(e)) : f = push(e)
            ElseIf a = "FACT" Then
                ' fac is declared separately in each branch, and a G_DATAERROR from fact aborts
                ' the evaluation instead of being pushed.
                f = pop(c)
                Dim fac As Double
                If f = 0 Then fac = fact(CInt(c))
                If fac = G_DATAERROR Then GoTo ERROR_VALEXP
                If f = 0 Then f = push(fac)
            ElseIf a = "FACT2" Then
                f = pop(c)
                Dim fac As Double
                If f = 0 Then fac = fact2(CInt(c))
                If fac = G_DATAERROR Then GoTo ERROR_VALEXP
                If f = 0 Then f = push(fac)
            ElseIf a = "RAINBOW" Then
                f = pop(c)
                Dim fac As Double
                If f = 0 Then fac = rainbow(c)
                If fac = G_DATAERROR Then GoTo ERROR_VALEXP
                If f = 0 Then f = push(fac)

            ElseIf a = "IVAL" Then
                ' IVAL pushes the row number i itself.
                c = i
                f = push(c)
            ElseIf a = "PI" Then
                c = G_PINUMBER
                f = push(c)
            ElseIf a = "EP" Then
                c = G_ENUMBER
                f = push(c)
            ElseIf a = "RND" Then
                ' RND and NRND push a new random value on every evaluation, so repeated calls give
                ' different results.
                c = Rnd()
                f = push(c)
            ElseIf a = "NRND" Then
                c = rand_norm(0.0#, 1.0#)
                f = push(c)
            ElseIf a = "@A" Then
                ' Pops an argument and pushes what getadata returns for it.
                f = pop(c)
                If f = 0 Then e = getadata(c) : f = push(e)
            Else
                ' VARn tokens from the header substitution read column n of row i on the current
                ' page, and an empty cell aborts with G_DATAERROR. Any other token, including VARn
                ' when i <= 0, is parsed by value.
                If i > 0 And SLeft(a, 3) = "VAR" Then
                    ' j is reused here as the column index; it is reassigned from the remaining
                    ' text before the loop test.
                    j = Val(SRight(a, Len(a) - 3))
                    If CStr(g_grid(g_currentpage, i, j)) = "" Then GoTo ERROR_VALEXP
                    c = g_grid(g_currentpage, i, j) : f = push(c)
                Else
                    c = value(a)
                    f = push(c)
                End If
            End If
            ' For operand tokens c is the value just pushed; for operators it is the last argument
            ' popped.
            If Double.IsNaN(c) Then GoTo ERROR_VALEXP
            j = InStr(1, b, " ")
        Loop
        ' The result is the top of the stack, and values left beneath it are not checked, so "1 2
        ' " returns 2.
        f = pop(c)
        If f <> 0 Then GoTo ERROR_VALEXP
        ' A NaN or infinite result falls through to the error label.
        If (Double.IsNaN(c)) Or (Double.IsInfinity(c)) Then
        Else
            Return (c)
        End If
ERROR_VALEXP:
        Return (G_DATAERROR)
    End Function
    ''' <summary>
    ''' Wraps a scalar as an unnamed 1x1 matrix, the shape the routines below use to spot a zero
    ''' operand and to return G_DATAERROR.
    ''' </summary>
    Function tomatrix(ByVal data As Double) As matrix
        tomatrix.name = ""
        tomatrix.row = 1
        tomatrix.col = 1
        ReDim tomatrix.mat(0 To 0, 0 To 0)
        tomatrix.mat(0, 0) = data
    End Function
    ''' <summary>
    ''' Lets callers pass either a scalar or a matrix under the same name.
    ''' </summary>
    Function tomatrix(ByVal data As matrix) As matrix
        tomatrix = data
    End Function
    ''' <summary>
    ''' Builds a 1x1 complex matrix with the value as the real part and 0 as the imaginary part.
    ''' </summary>
    Function tocmatrix(ByVal data As Double) As cmatrix
        tocmatrix.name = ""
        tocmatrix.row = 1
        tocmatrix.col = 1
        ReDim tocmatrix.mat(0 To 0, 0 To 0)
        tocmatrix.mat(0, 0).x = data
        tocmatrix.mat(0, 0).y = 0.0#
    End Function
    Function tocmatrix(ByVal data As complex) As cmatrix
        tocmatrix.name = ""
        tocmatrix.row = 1
        tocmatrix.col = 1
        ReDim tocmatrix.mat(0 To 0, 0 To 0)
        tocmatrix.mat(0, 0).x = data.x
        tocmatrix.mat(0, 0).y = data.y
    End Function
    ''' <summary>
    ''' Keeps the name and shape, copies each element into the real part, and sets every imaginary
    ''' part to 0.
    ''' </summary>
    Function tocmatrix(ByVal data As matrix) As cmatrix

        Dim i As Integer, j As Integer
        tocmatrix.name = data.name
        tocmatrix.row = data.row
        tocmatrix.col = data.col
        ReDim tocmatrix.mat(0 To tocmatrix.row - 1, 0 To tocmatrix.col - 1)
        For i = 0 To tocmatrix.row - 1
            For j = 0 To tocmatrix.col - 1
                tocmatrix.mat(i, j).x = data.mat(i, j)
                tocmatrix.mat(i, j).y = 0.0#
            Next j
        Next i
    End Function
    ''' <summary>
    ''' A numeric string becomes a 1x1 matrix holding Val(data). Otherwise the function returns the
    ''' first of the first g_nmat entries of g_mat whose name matches, compared case-insensitively.
    ''' </summary>
    Function tomatrix(ByVal data As String) As matrix
        Dim i As Integer
        tomatrix.name = ""
        If IsNumeric(data) Then
            tomatrix.row = 1
            tomatrix.col = 1
            ReDim tomatrix.mat(0 To 0, 0 To 0)
            tomatrix.mat(0, 0) = Val(data)
        Else
            For i = 0 To g_nmat - 1
                If g_mat(i).name = data Then
                    tomatrix = g_mat(i)
                    Exit Function
                End If
            Next i

            ' An unknown name yields a 1x1 zero plus a warning box saying the name was not found
            ' and the value becomes 0. The returned matrix is the same as one built from a literal
            ' 0.
            tomatrix.row = 1
            tomatrix.col = 1
            ReDim tomatrix.mat(0 To 0, 0 To 0)
            tomatrix.mat(0, 0) = 0.0#
            MsgBox(data & " が見つかりません。値は 0 になります。", MsgBoxStyle.Exclamation)
        End If
    End Function
    ''' <summary>
    ''' Uses the same lookup as the real version, over the first g_ncmat entries of g_cmat, and
    ''' converts numbers through ccomplex.
    ''' </summary>
    Function tocmatrix(ByVal data As String) As cmatrix
        Dim i As Integer
        tocmatrix.name = ""
        If IsNumeric(data) Then
            tocmatrix.row = 1
            tocmatrix.col = 1
            ReDim tocmatrix.mat(0 To 0, 0 To 0)
            tocmatrix.mat(0, 0) = ccomplex(Val(data))
        Else
            For i = 0 To g_ncmat - 1
                If g_cmat(i).name = data Then
                    tocmatrix = g_cmat(i)
                    Exit Function
                End If
            Next i

            tocmatrix.row = 1
            tocmatrix.col = 1
            ReDim tocmatrix.mat(0 To 0, 0 To 0)
            tocmatrix.mat(0, 0).x = 0.0#
            tocmatrix.mat(0, 0).y = 0.0#
            MsgBox(data & " が見つかりません。値は 0 になります。", MsgBoxStyle.Exclamation)
        End If
    End Function
    ''' <summary>
    ''' Adds element by element, and a 1x1 zero on either side acts as an empty operand, so the
    ''' other matrix is copied; m1 is checked first. Example: [0] plus a 2x3 matrix returns a copy
    ''' of the 2x3 matrix, but [5] plus a 2x3 matrix is a shape mismatch.
    ''' </summary>
    Function mplus(ByVal m1 As matrix, ByVal m2 As matrix) As matrix

        Dim i As Integer, j As Integer
        On Error GoTo ERROR_MPLUS
        mplus.name = ""

        If m1.row = 1 And m1.col = 1 And m1.mat(0, 0) = 0.0# Then
            mplus.row = m2.row
            mplus.col = m2.col
            ReDim mplus.mat(0 To mplus.row - 1, 0 To mplus.col - 1)
            For i = 0 To mplus.row - 1
                For j = 0 To mplus.col - 1
                    mplus.mat(i, j) = m2.mat(i, j)
                Next j
            Next i
        ElseIf m2.row = 1 And m2.col = 1 And m2.mat(0, 0) = 0.0# Then
            mplus.row = m1.row
            mplus.col = m1.col
            ReDim mplus.mat(0 To mplus.row - 1, 0 To mplus.col - 1)
            For i = 0 To mplus.row - 1
                For j = 0 To mplus.col - 1
                    mplus.mat(i, j) = m1.mat(i, j)
                Next j
            Next i
        ElseIf m1.row = m2.row And m1.col = m2.col Then
            mplus.row = m1.row
            mplus.col = m1.col
            ReDim mplus.mat(0 To mplus.row - 1, 0 To mplus.col - 1)
            For i = 0 To mplus.row - 1
                For j = 0 To mplus.col - 1
                    mplus.mat(i, j) = m1.mat(i, j) + m2.mat(i, j)
                Next j
            Next i
        Else
            ' Mismatched shapes take the same path as runtime errors.
            GoTo ERROR_MPLUS
        End If
        Exit Function
' On failure the result is a 1x1 matrix holding G_DATAERROR, and g_message is set to a
' matrix-addition error text that names mplus.
ERROR_MPLUS:
        mplus = tomatrix(G_DATAERROR)
        g_message = "行列の足し算に問題があります。(mplus)"
    End Function
    ''' <summary>
    ''' In the complex version an operand counts as zero only when both its real and imaginary parts
    ''' are 0.
    ''' </summary>
    Function mplus(ByVal m1 As cmatrix, ByVal m2 As cmatrix) As cmatrix

        Dim i As Integer, j As Integer
        On Error GoTo ERROR_MPLUSc
        mplus.name = ""

        If m1.row = 1 And m1.col = 1 And m1.mat(0, 0).x = 0.0# And m1.mat(0, 0).y = 0.0# Then
            mplus.row = m2.row
            mplus.col = m2.col
            ReDim mplus.mat(0 To mplus.row - 1, 0 To mplus.col - 1)
            For i = 0 To mplus.row - 1
                For j = 0 To mplus.col - 1
                    mplus.mat(i, j).x = m2.mat(i, j).x
                    mplus.mat(i, j).y = m2.mat(i, j).y
                Next j
            Next i
        ElseIf m2.row = 1 And m2.col = 1 And m2.mat(0, 0).x = 0.0# And m2.mat(0, 0).y = 0.0# Then
            mplus.row = m1.row
            mplus.col = m1.col
            ReDim mplus.mat(0 To mplus.row - 1, 0 To mplus.col - 1)
            For i = 0 To mplus.row - 1
                For j = 0 To mplus.col - 1
                    mplus.mat(i, j).x = m1.mat(i, j).x
                    mplus.mat(i, j).y = m1.mat(i, j).y
                Next j
            Next i
        ElseIf m1.row = m2.row And m1.col = m2.col Then
            mplus.row = m1.row
            mplus.col = m1.col
            ReDim mplus.mat(0 To mplus.row - 1, 0 To mplus.col - 1)
            For i = 0 To mplus.row - 1
                For j = 0 To mplus.col - 1
                    mplus.mat(i, j).x = m1.mat(i, j).x + m2.mat(i, j).x
                    mplus.mat(i, j).y = m1.mat(i, j).y + m2.mat(i, j).y
                Next j
            Next i
        Else
            GoTo ERROR_MPLUSc
        End If
        Exit Function
ERROR_MPLUSc:
        mplus = tocmatrix(G_DATAERROR)
        g_message = "複素行列の足し算に問題があります。(mplus)"
    End Function
    ''' <summary>
    ''' Subtracts element by element: a 1x1 zero as m1 gives -m2 (0 - M), and a 1x1 zero as m2 gives
    ''' a copy of m1. Any other shape mismatch returns a 1x1 G_DATAERROR matrix and sets g_message.
    ''' </summary>
    Function mminus(ByVal m1 As matrix, ByVal m2 As matrix) As matrix
        Dim i As Integer, j As Integer
        On Error GoTo ERROR_MMINUS
        mminus.name = ""

        If m1.row = 1 And m1.col = 1 And m1.mat(0, 0) = 0.0# Then
            mminus.row = m2.row
            mminus.col = m2.col
            ReDim mminus.mat(0 To mminus.row - 1, 0 To mminus.col - 1)
            For i = 0 To mminus.row - 1
                For j = 0 To mminus.col - 1
                    mminus.mat(i, j) = -m2.mat(i, j)
                Next j
            Next i
        ElseIf m2.row = 1 And m2.col = 1 And m2.mat(0, 0) = 0.0# Then
            mminus.row = m1.row
            mminus.col = m1.col
            ReDim mminus.mat(0 To mminus.row - 1, 0 To mminus.col - 1)
            For i = 0 To mminus.row - 1
                For j = 0 To mminus.col - 1
                    mminus.mat(i, j) = m1.mat(i, j)
                Next j
            Next i
        ElseIf m1.row = m2.row And m1.col = m2.col Then
            mminus.row = m1.row
            mminus.col = m1.col
            ReDim mminus.mat(0 To mminus.row - 1, 0 To mminus.col - 1)
            For i = 0 To mminus.row - 1
                For j = 0 To mminus.col - 1
                    mminus.mat(i, j) = m1.mat(i, j) - m2.mat(i, j)
                Next j
            Next i
        Else
            GoTo ERROR_MMINUS
        End If
        Exit Function
ERROR_MMINUS:
        mminus = tomatrix(G_DATAERROR)
        g_message = "行列の引き算に問題があります。(mminus)"
    End Function
End Module
