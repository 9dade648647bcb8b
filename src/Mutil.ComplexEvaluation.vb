' Converts complex numbers to and from text, evaluates expressions over them, and supplies related
' formatting, math and keyword helpers. Input text is normalized by set_exp or set_expr into a
' token string in which each token is followed by a space and operators come after their operands.
' stocomp reads such a string with at most three operands, while cvalexp runs any length of it
' against the module-level complex stack (sp, cpush, cpop). Failure is signalled by a complex
' whose real part is G_DATAERROR. Under Option Compare Text every string equality test here
' ignores case.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Mutil

    ''' <summary>
    ''' Whenever x is negative but the formatted text does not begin with '-', a minus is prepended,
    ''' so the sign survives whatever the format string sf does to it.
    ''' </summary>
    Public Function repreal(ByVal x As Double, ByVal sf As String) As String
        Dim st As String
        st = VB.Format(x, sf)
        If x < 0 Then
            If SLeft(st, 1) <> "-" Then
                st = "-" & st
            End If
        End If
        repreal = st
    End Function

    ''' <summary>
    ''' Formats each part with sf and joins them as real then imaginary plus "i". For example, z =
    ''' (1.5, -2) with "0.0" gives "1.5-2.0i". A positive imaginary part gets an explicit '+' only
    ''' through sy2, so a pure imaginary value such as (0, 3) prints as "3.0i" with no leading sign.
    ''' </summary>
    Public Function repcomplex(ByVal z As complex, ByVal sf As String) As String
        Dim sx As String
        Dim sy As String, sy2 As String
        sx = VB.Format(z.x, sf)
        sy = VB.Format(z.y, sf)
        sy2 = sy
        If z.x < 0 Then
            If SLeft(sx, 1) <> "-" Then
                sx = "-" & sx
            End If
        End If
        If z.y < 0 Then
            If SLeft(sy, 1) <> "-" Then
                sy = "-" & sy
            End If
            sy2 = sy
        ElseIf z.y > 0 Then
            sy2 = "+" & sy
        End If
        ' Zero and purely real values both print the real text alone, so the result never ends in
        ' "0i".
        If z.x = 0# And z.y = 0# Then
            repcomplex = sx
        ElseIf z.y = 0# Then
            repcomplex = sx
        ElseIf z.x = 0# Then
            repcomplex = sy & "i"
        Else
            repcomplex = sx & sy2 & "i"
        End If
    End Function

    ''' <summary>
    ''' Normalizes st with set_exp, then splits the result into tokens. One token is a single value.
    ''' Three tokens are read as "A B op" and five as "A B op C op", evaluated left to right, so "1
    ''' 2I + 3 -" gives (1+2i)-3 = (-2, 2). Only '+' and '-' are combined, and any other token count
    ''' or operator returns the default (0, 0).
    ''' </summary>
    Public Function stocomp(ByVal st As String) As complex
        Dim s As String, c As String
        Dim i As Integer, k As Integer
        Dim sv(5) As String  'max 3 operands
        s = set_exp(st)
        i = 0
        k = InStr(1, s, " ", CompareMethod.Text)
        ' A token is taken only when a space follows it, so text after the last space is never
        ' read.
        Do While k > 0
            c = SLeft(s, k - 1)
            sv(i) = c
            i = i + 1
            s = SRight(s, Len(s) - k)
            k = InStr(1, s, " ", CompareMethod.Text)
        Loop
        If i = 1 Then
            stocomp = ccomplex(sv(0))
        ElseIf i = 3 Then
            If sv(2) = "+" Then
                stocomp = cplus(ccomplex(sv(0)), ccomplex(sv(1)))
            ElseIf sv(2) = "-" Then
                stocomp = cminus(ccomplex(sv(0)), ccomplex(sv(1)))
            End If
        ElseIf i = 5 Then
            If sv(2) = "+" Then
                stocomp = cplus(ccomplex(sv(0)), ccomplex(sv(1)))
            ElseIf sv(2) = "-" Then
                stocomp = cminus(ccomplex(sv(0)), ccomplex(sv(1)))
            End If
            If sv(4) = "+" Then
                stocomp = cplus(stocomp, ccomplex(sv(3)))
            ElseIf sv(4) = "-" Then
                stocomp = cminus(stocomp, ccomplex(sv(3)))
            End If
        End If
    End Function

    ''' <summary>
    ''' Parses one token. "I" gives (0, 1), "2.5I" gives (0, 2.5), "(-2)I" gives (0, -2) and "7"
    ''' gives (7, 0). Anything else gives real part G_DATAERROR, which callers test for.
    ''' </summary>
    Public Function ccomplex(ByVal st As String) As complex
        Dim v As String
        If UCase(SRight(st, 1)) = "I" Then
            If UCase(st) = "I" Then
                ccomplex.x = 0
                ccomplex.y = 1
            Else
                v = SLeft(st, Len(st) - 1)
                If IsNumeric(v) Then
                    ccomplex.x = 0
                    ccomplex.y = VB.Val(v)
                Else
                    ' Mid drops the first and last characters, so only the text inside the
                    ' parentheses reaches Val.
                    If SLeft(v, 1) = "(" And SRight(v, 1) = ")" Then
                        ccomplex.x = 0
                        ccomplex.y = VB.Val(Mid(v, 2, Len(v) - 2))
                    Else
                        ccomplex.x = G_DATAERROR
                        ccomplex.y = 0
                    End If
                End If
            End If
        Else
            If IsNumeric(st) Then
                ccomplex.x = VB.Val(st)
                ccomplex.y = 0
            Else
                ccomplex.x = G_DATAERROR
                ccomplex.y = 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns its argument unchanged, so ccomplex can be called on a complex as well as on text
    ''' and numbers.
    ''' </summary>
    Public Function ccomplex(ByVal z As complex) As complex
        ccomplex = z
    End Function

    ''' <summary>
    ''' A real value becomes (x, 0), and a G_DATAERROR input stays as the real part, so the error
    ''' marker passes through.
    ''' </summary>
    Public Function ccomplex(ByVal x As Double) As complex
        If x = G_DATAERROR Then
            ccomplex.x = G_DATAERROR
            ccomplex.y = 0
        End If

        ccomplex.x = x
        ccomplex.y = 0
    End Function

    Public Function ccomplex(ByVal x As Integer) As complex
        ccomplex.x = x
        ccomplex.y = 0
    End Function

    ''' <summary>
    ''' Modulus, e.g. (3, 4) gives 5.
    ''' </summary>
    Public Function compr(ByVal z As complex) As Double
        compr = (z.x ^ 2 + z.y ^ 2) ^ 0.5
    End Function

    ''' <summary>
    ''' Argument in radians from Math.Atan2, in the range -π to π. For (0, 0) Atan2 returns 0.
    ''' </summary>
    Public Function compt(ByVal z As complex) As Double
        compt = System.Math.Atan2(z.y, z.x)
    End Function

    ''' <summary>
    ''' Polar to rectangular form, the inverse of compr and compt: comprt(compr(z), compt(z))
    ''' rebuilds z up to rounding.
    ''' </summary>
    Public Function comprt(ByVal r As Double, ByVal t As Double) As complex
        comprt.x = r * System.Math.Cos(t)
        comprt.y = r * System.Math.Sin(t)
    End Function

    ''' <summary>
    ''' The Object arguments are converted to Double on assignment, late-bound under Option Strict
    ''' Off.
    ''' </summary>
    Public Function compri(ByVal x As Object, ByVal y As Object) As complex
        compri.x = x
        compri.y = y
    End Function

    Public Function conj(ByVal z As complex) As complex
        conj.x = z.x
        conj.y = -z.y
    End Function

    ''' <summary>
    ''' Uses z1^z2 = exp(z2·log z1) on the principal branch from clog. For example, i^2: log i = (0,
    ''' π/2), times 2 gives (0, π), and exp of that gives (-1, about 1e-16). A zero base skips the
    ''' log, which would be infinite, and returns 0, so 0^0 is also 0.
    ''' </summary>
    Public Function cpow(ByVal z1 As complex, ByVal z2 As complex) As complex
        '--------------------------------------------------
        '   calculate z1**z2
        '   complex 1st, 2nd, rtn_value --- (in)
        '--------------------------------------------------
        Dim z As complex

        If z1.x = 0 And z1.y = 0 Then
            cpow.x = 0
            cpow.y = 0
        Else
            z = cmul(clog(z1), z2)
            z = cexp(z)
            cpow.x = z.x
            cpow.y = z.y
        End If
    End Function

    ''' <summary>
    ''' e^x·(cos y + i·sin y), e.g. (0, π) gives (-1, about 0).
    ''' </summary>
    Public Function cexp(ByVal z As complex) As complex
        cexp.x = System.Math.Exp(z.x) * System.Math.Cos(z.y)
        cexp.y = System.Math.Exp(z.x) * System.Math.Sin(z.y)
    End Function

    ''' <summary>
    ''' ln|z| + i·arg z. For z = 0 the real part is Math.Log(0), negative infinity.
    ''' </summary>
    Public Function clog(ByVal z As complex) As complex
        clog.x = System.Math.Log(compr(z))
        clog.y = compt(z)
    End Function

    ''' <summary>
    ''' sin(x)·cosh(y) + i·cos(x)·sinh(y), with cosh and sinh written out through Exp.
    ''' </summary>
    Public Function csin(ByVal z As complex) As complex
        csin.x = (System.Math.Exp(z.y) + System.Math.Exp(-z.y)) / 2 * System.Math.Sin(z.x)
        csin.y = (System.Math.Exp(z.y) - System.Math.Exp(-z.y)) / 2 * System.Math.Cos(z.x)
    End Function

    ''' <summary>
    ''' cos(x)·cosh(y) - i·sin(x)·sinh(y).
    ''' </summary>
    Public Function ccos(ByVal z As complex) As complex
        ccos.x = (System.Math.Exp(z.y) + System.Math.Exp(-z.y)) / 2 * System.Math.Cos(z.x)
        ccos.y = -(System.Math.Exp(z.y) - System.Math.Exp(-z.y)) / 2 * System.Math.Sin(z.x)
    End Function

    Public Function ctan(ByVal z As complex) As complex
        ctan = cdiv(csin(z), ccos(z))
    End Function

    ''' <summary>
    ''' zn is 1 + iz and zd is 1 - iz, and atan z = -(i/2)·log(zn/zd); multiplying by -i/2 swaps and
    ''' scales the log's parts. Example: z = 1 gives (1+i)/(1-i) = i, log i = (0, π/2), result (π/4,
    ''' 0).
    ''' </summary>
    Public Function catan(ByVal z As complex) As complex
        Dim zn As complex, zd As complex, zl As complex
        zn.x = 1 - z.y
        zn.y = z.x
        zd.x = 1 + z.y
        zd.y = -z.x
        zl = clog(cdiv(zn, zd))
        catan.x = zl.y / 2
        catan.y = -zl.x / 2
    End Function

    ''' <summary>
    ''' Arithmetically the same as conj: the imaginary part is negated.
    ''' </summary>
    Public Function cadj(ByVal z As complex) As complex
        cadj.x = z.x
        cadj.y = -z.y
    End Function

    ''' <summary>
    ''' Evaluates the postfix token string a, in which each token is followed by a space, on the
    ''' module-level complex stack. The value i is the grid row used by IVAL and VAR tokens. A
    ''' binary operator pops the right operand into cval2 first, then the left into cval1, so "5 2
    ''' -" gives 3. Status flows through j: a nonzero result from cpop or cpush skips the remaining
    ''' steps of that token. Any run-time error, failed final pop, NaN or infinite result returns
    ''' ccomplex(G_DATAERROR).
    ''' </summary>
    Public Function cvalexp(ByVal i As Integer, ByVal a As String) As complex
        Dim st As String
        Dim l As Integer
        Dim opr As String
        Dim sign As Boolean
        Dim cval1 As complex, cval2 As complex
        Dim res, cres As complex
        Dim j As Integer

        On Error GoTo L1

        st = a
        sp = 0 'reset for complex stack pointer
        l = InStr(1, st, " ", CompareMethod.Text)
        Do While l > 0
            'get operator
            opr = SLeft(st, l - 1)
            st = SRight(st, Len(st) - l)
            'execute
            If opr = "^" Then
                j = cpop(cval2)
                If j = 0 Then
                    j = cpop(cval1)
                End If
                If j = 0 Then
                    cres = cpow(cval1, cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "+" Then
                j = cpop(cval2)
                If j = 0 Then
                    j = cpop(cval1)
                End If
                If j = 0 Then
                    cres = cplus(cval1, cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "-" Then
                opr = SLeft(st, l - 1)
                If sign = True Then
                    j = cpop(cval2)
                    If j = 0 Then
                        cres = csign(cval2)
                        j = cpush(cres)
                    End If
                Else
                    j = cpop(cval2)
                    If j = 0 Then
                        j = cpop(cval1)
                    End If
                    If j = 0 Then
                        cres = cminus(cval1, cval2)
                        j = cpush(cres)
                    End If
                End If
            ElseIf opr = "*" Then
                j = cpop(cval2)
                If j = 0 Then
                    j = cpop(cval1)
                End If
                If j = 0 Then
                    cres = cmul(cval1, cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "/" Then
                j = cpop(cval2)
                If j = 0 Then
                    j = cpop(cval1)
                End If
                If j = 0 Then
                    cres = cdiv(cval1, cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "CONJ" Then
                j = cpop(cval2)
                If j = 0 Then
                    cres = conj(cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "SIN" Then
                j = cpop(cval2)
                If j = 0 Then
                    cres = csin(cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "COS" Then
                j = cpop(cval2)
                If j = 0 Then
                    cres = ccos(cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "TAN" Then
                j = cpop(cval2)
                If j = 0 Then
                    cres = ctan(cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "ATAN" Then
                j = cpop(cval2)
                If j = 0 Then
                    cres = catan(cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "EXP" Then
                j = cpop(cval2)
                If j = 0 Then
                    cres = cexp(cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "LOG" Then
                j = cpop(cval2)
                If j = 0 Then
                    cres = clog(cval2)
                    j = cpush(cres)
                End If
            ElseIf opr = "INT" Then
                j = cpop(cval2)
                res.x = VB.Int(cval2.x)
                res.y = 0
                If j = 0 Then
                    j = cpush(res)
                End If
            ElseIf opr = "ABS" Then
                j = cpop(cval2)
                res = ccomplex((cval2.x ^ 2 + cval2.y ^ 2) ^ 0.5)
                If j = 0 Then
                    j = cpush(res)
                End If
            ElseIf opr = "LOG10" Then
                j = cpop(cval2)
                res.x = clog(cval2).x / System.Math.Log(10)
                res.y = clog(cval2).y / System.Math.Log(10)
                If j = 0 Then
                    j = cpush(res)
                End If
            ElseIf opr = "ADJ" Then
                j = cpop(cval2)
                res = cadj(cval2)
                If j = 0 Then
                    j = cpush(res)
                End If
            ElseIf opr = "IVAL" Then
                cval2 = ccomplex(i)
                j = cpush(cval2)
            ElseIf opr = "PI" Then
                cval2 = ccomplex(G_PINUMBER)
                j = cpush(cval2)
            ElseIf opr = "EP" Then
                cval2 = ccomplex(G_ENUMBER)
                j = cpush(cval2)
            ElseIf opr = "RND" Then
                ' VB Rnd gives a value in [0, 1).
                cval2 = ccomplex(Rnd())
                j = cpush(cval2)
            ElseIf i > 0 And SLeft(opr, 3) = "VAR" Then
                l = VB.Val(SRight(opr, Len(opr) - 3))
                If CStr(g_grid(g_currentpage, i, l)) = "" Then
                    GoTo L1
                Else
                    cval2 = stocomp(g_grid(g_currentpage, i, l))
                    j = cpush(cval2)
                    cres = cstack(0)
                End If
            Else
                ' Any other token is parsed by ccomplex(String), so an unknown name is pushed with
                ' real part G_DATAERROR and evaluation goes on.
                cval2 = ccomplex(opr)
                j = cpush(cval2)
            End If
            ' l is recomputed here because the VAR branch reuses it for the column number.
            If Double.IsNaN(cval2.x) Then GoTo L1
            l = InStr(1, st, " ", CompareMethod.Text)
        Loop
        ' The result is whatever is left on top of the stack; an empty stack gives the error value.
        j = cpop(cval2)
        If j <> 0 Then GoTo L1
        If Double.IsNaN(cval2.x) Or Double.IsInfinity(cval2.x) Then GoTo L1
        cvalexp = cval2
        Exit Function
L1:
        cvalexp = ccomplex(G_DATAERROR)
    End Function

    ''' <summary>
    ''' Makes leading unary signs binary by inserting "0" before a '-' or '+' at the start of the
    ''' string or right after a "(". For example, "-3+(-2)" becomes "0-3+(0-2)". Only the return
    ''' value changes; st is left as passed. Any run-time error returns "".
    ''' </summary>
    Public Function add0(ByRef st As String) As String
        Dim i As Integer

        On Error GoTo L0
        add0 = st
        i = InStr(1, add0, "-", CompareMethod.Text)
        If i = 1 Then
            add0 = "0" & add0
        End If
        i = InStr(1, add0, "(", CompareMethod.Text)
        Do While i > 0
            If Mid(add0, i + 1, 1) = "-" Then
                add0 = SLeft(add0, i) & "0" & SRight(add0, Len(add0) - i)
            End If
            ' The search resumes one past the found "(", so an inserted zero is not rescanned as a
            ' new position.
            i = InStr(i + 1, add0, "(", CompareMethod.Text)
        Loop

        i = InStr(1, add0, "+", CompareMethod.Text)
        If i = 1 Then
            add0 = "0" & add0
        End If

        i = InStr(1, add0, "(", CompareMethod.Text)
        Do While i > 0
            If Mid(add0, i + 1, 1) = "+" Then
                add0 = SLeft(add0, i) & "0" & SRight(add0, Len(add0) - i)
            End If
            i = InStr(i + 1, add0, "(", CompareMethod.Text)
        Loop

        Exit Function

L0:
        add0 = ""
    End Function

    ''' <summary>
    ''' Drops one leading '+', e.g. "+5" gives "5"; empty input gives "".
    ''' </summary>
    Public Function delsign(ByVal st As String) As String
        On Error GoTo L0
        If st = "" Then
            delsign = ""
            Exit Function
        End If
        delsign = st
        If SLeft(st, 1) = "+" Then
            delsign = SRight(st, Len(st) - 1)
        End If
        Exit Function

L0:
        delsign = "Error"
    End Function

    ''' <summary>
    ''' Ensures a leading sign, e.g. "5" gives "+5" while "-5" and "+5" stay as they are.
    ''' </summary>
    Public Function setsign(ByVal st As String) As String
        On Error GoTo L0
        If st = "" Then
            setsign = ""
            Exit Function
        End If
        If SLeft(st, 1) = "-" Or SLeft(st, 1) = "+" Then
            setsign = st
        Else
            setsign = "+" & st
        End If

        Exit Function
L0:
        setsign = "Error"
    End Function

    ''' <summary>
    ''' The order matters. Spaces are removed first, so the sign checks see the first real
    ''' character. ")I" becomes ")*I", so "(2+3)I" is an explicit product. ",-" becomes ",0-", so a
    ''' negative argument after a comma becomes a subtraction, as add0 does after "(". Only then are
    ''' invPorland and rewrite_exp applied. Any error returns "" and sets g_message.
    ''' </summary>
    Public Function set_exp(ByVal st As String) As String
        Dim s As String
        On Error GoTo L0
        s = st
        s = DelSpace(s)
        s = delsign(s)
        s = VB.UCase(s)
        s = change_string(s, ")I", ")*I")
        s = change_string(s, ",-", ",0-")
        s = add0(s)
        s = invPorland(s)
        s = rewrite_exp(s)
        set_exp = s
        Exit Function
L0:
        set_exp = ""
        g_message = "数式評価に問題があります。(set_exp)"
    End Function

    ''' <summary>
    ''' Runs the same steps as set_exp but stops after invPorland, without rewrite_exp.
    ''' </summary>
    Public Function set_expr(ByVal st As String) As String
        Dim s As String
        On Error GoTo L0
        s = st
        s = DelSpace(s)
        s = delsign(s)
        s = VB.UCase(s)
        s = change_string(s, ")I", ")*I")
        s = change_string(s, ",-", ",0-")
        s = add0(s)
        s = invPorland(s)
        set_expr = s
        Exit Function
L0:
        set_expr = ""
        g_message = "数式評価に問題があります。(set_expr)"
    End Function

    ''' <summary>
    ''' Writes dat as a multiple of π from the fraction text dec_to_frac gives for dat/π. A whole
    ''' multiple k gives "π", "-π", "0" or "kπ". A fraction "n/d" gives "π/d" or "-π/d" for n = ±1,
    ''' and otherwise "nπ/d", e.g. "3/4" gives "3π/4". The SRight call keeps everything from the "/"
    ''' onward. Errors return "".
    ''' </summary>
    Public Function rep_piexp(ByRef dat As Double) As String
        Dim i As Integer, s1 As String, d As Double, s2 As String, s3 As String
        On Error GoTo L0
        d = dat / G_PINUMBER
        s1 = dec_to_frac(d, G_MAXPAGE, 0)
        i = InStr(s1, "/", CompareMethod.Text)
        If i = 0 Then
            If VB.Val(s1) = 1 Then
                s2 = "π"
            ElseIf VB.Val(s1) = -1 Then
                s2 = "-π"
            ElseIf VB.Val(s1) = 0 Then
                s2 = "0"
            Else
                s2 = s1 & "π"
            End If
        Else
            s3 = SLeft(s1, i - 1)
            If VB.Val(s3) = 1 Then
                s2 = "π" & SRight(s1, Len(s1) - i + 1)
            ElseIf VB.Val(s3) = -1 Then
                s2 = "-π" & SRight(s1, Len(s1) - i + 1)
            Else
                s2 = SLeft(s1, i - 1) & "π" & SRight(s1, Len(s1) - i + 1)
            End If
        End If
        rep_piexp = s2
        Exit Function
L0:
        rep_piexp = ""
    End Function

    ''' <summary>
    ''' Same steps as rep_piexp, but with ASCII "pi" and an explicit "*", so the text parses as an
    ''' expression, e.g. "3*pi/4".
    ''' </summary>
    Public Function rep_piexp2(ByRef dat As Double) As String
        Dim i As Integer, s1 As String, d As Double, s2 As String, s3 As String
        On Error GoTo L0
        d = dat / G_PINUMBER
        s1 = dec_to_frac(d, G_MAXPAGE, 0)
        i = InStr(s1, "/", CompareMethod.Text)
        If i = 0 Then
            If VB.Val(s1) = 1 Then
                s2 = "pi"
            ElseIf VB.Val(s1) = -1 Then
                s2 = "-pi"
            ElseIf VB.Val(s1) = 0 Then
                s2 = "0"
            Else
                s2 = s1 & "*pi"
            End If
        Else
            s3 = SLeft(s1, i - 1)
            If VB.Val(s3) = 1 Then
                s2 = "pi" & SRight(s1, Len(s1) - i + 1)
            ElseIf VB.Val(s3) = -1 Then
                s2 = "-pi" & SRight(s1, Len(s1) - i + 1)
            Else
                s2 = SLeft(s1, i - 1) & "*pi" & SRight(s1, Len(s1) - i + 1)
            End If
        End If
        rep_piexp2 = s2
        Exit Function
L0:
        rep_piexp2 = ""
    End Function

    ''' <summary>
    ''' Counts down from the smaller truncated argument until both divide evenly, e.g. 12 and 18
    ''' test 12, 11, …, 6 and return 6.
    ''' </summary>
    Public Function gcd(ByVal n1 As Double, ByVal n2 As Double) As Integer
        Dim i As Integer
        If n1 <= n2 Then
            i = VB.Int(n1)
        Else
            i = VB.Int(n2)
        End If
        Do While Not n1 Mod i = 0 Or Not n2 Mod i = 0
            i = i - 1
        Loop
        gcd = i
    End Function

    ''' <summary>
    ''' Counts up from the larger truncated argument until both divide it, e.g. 4 and 6 test 6, 7,
    ''' …, 12 and return 12.
    ''' </summary>
    Public Function lcm(ByVal n1 As Double, ByVal n2 As Double) As Integer
        Dim i As Integer
        If n1 <= n2 Then
            i = VB.Int(n2)
        Else
            i = VB.Int(n1)
        End If
        Do While Not i Mod n1 = 0 Or Not i Mod n2 = 0
            i = i + 1
        Loop
        lcm = i
    End Function

    ''' <summary>
    ''' Pearson correlation of columns 0 and 1 over the first n rows, using population moments: cov
    ''' = E[xy] - E[x]E[y] and var = E[x²] - E[x]². For example, rows (1,2), (2,4), (3,6) give cov
    ''' 4/3 and variances 2/3 and 8/3, so r = 1. Run-time errors return G_DATAERROR.
    ''' </summary>
    Public Function correlvalue(ByVal n As Integer, ByRef data(,) As Double) As Double
        Dim i As Integer, j As Integer, sum(1) As Double, sum2(1) As Double
        Dim ave(1) As Double, var(1) As Double, covar As Double

        On Error GoTo L0

        For i = 0 To n - 1
            For j = 0 To 1
                sum(j) = sum(j) + data(i, j)
                sum2(j) = sum2(j) + data(i, j) ^ 2
            Next
            covar = covar + data(i, 0) * data(i, 1)
        Next

        For j = 0 To 1
            ave(j) = sum(j) / n
            var(j) = sum2(j) / n - ave(j) ^ 2
        Next

        covar = covar / n - ave(0) * ave(1)
        correlvalue = covar / (var(0) * var(1)) ^ 0.5
        Exit Function
L0:
        correlvalue = G_DATAERROR
    End Function

    ''' <summary>
    ''' ndword must equal the number of entries filled below, because chk_defword scans indices 0 to
    ''' ndword-1. This must run before chk_defword or isparam is used.
    ''' </summary>
    Public Sub set_defword()
        'set command names except for variables
        ndword = 61
        ReDim defword(ndword - 1)
        defword(0) = "^"
        defword(1) = "+"
        defword(2) = "-"
        defword(3) = "*"
        defword(4) = "/"
        defword(5) = "%"
        defword(6) = ","
        defword(7) = "SIN"
        defword(8) = "COS"
        defword(9) = "TAN"
        defword(10) = "ATAN"
        defword(11) = "EXP"
        defword(12) = "LOG"
        defword(13) = "INT"
        defword(14) = "ABS"
        defword(15) = "LOG10"
        defword(16) = "IVAL"
        defword(17) = "PI"
        defword(18) = "EP"
        defword(19) = "RND"
        defword(20) = "NRND"
        defword(21) = "ADJ"
        defword(22) = "THETA"
        defword(23) = "VTH"
        defword(24) = "DEF"
        defword(25) = "PULSE"
        defword(26) = "SINH"
        defword(27) = "COSH"
        defword(28) = "TANH"
        defword(29) = "GAMMA"
        defword(30) = "FACT"
        defword(31) = "FACT2"
        defword(32) = "COMBIN"
        defword(33) = "BETA"
        defword(34) = "RAINBOW"
        defword(35) = "SIND"
        defword(36) = "COSD"
        defword(37) = "TAND"
        defword(38) = "ATAND"
        defword(39) = "CONJ"
        defword(40) = "MT"
        defword(41) = "MADJ"
        defword(42) = "MCONJ"
        defword(43) = "MTRACE"
        defword(44) = "MDET"
        defword(45) = "MINV"
        defword(46) = "MIVAL"
        defword(47) = "MIVEC"
        defword(48) = "MTRI"
        defword(49) = "IMAT"
        defword(50) = "MPCORREL"
        defword(51) = "MCCON"
        defword(52) = "MRCON"
        defword(53) = "MCOMP"
        defword(54) = "MCCOMP"
        defword(55) = "MRCOMP"
        defword(56) = "LEGEN"
        defword(57) = "LAGUE"
        defword(58) = "NORMSDIST"
        defword(59) = "RANGE"
        defword(60) = "@A"
    End Sub

    ''' <summary>
    ''' Returns 1 if s equals any reserved word, ignoring case under Option Compare Text, and 0
    ''' otherwise.
    ''' </summary>
    Public Function chk_defword(ByVal s As String) As Integer
        Dim i As Integer
        For i = 0 To ndword - 1
            If s = defword(i) Then
                chk_defword = 1
                Exit Function
            End If
        Next
        chk_defword = 0
    End Function

    ''' <summary>
    ''' Returns 1 if s matches a column header in row 0 of the current page's grid, or "VARn" for n
    ''' from 1 to that page's column count. With 3 columns "VAR3" matches but "VAR4" does not.
    ''' </summary>
    Public Function chk_varword(ByVal s As String) As Integer
        Dim i As Integer

        For i = 1 To g_colnumber(g_currentpage)
            If s = UCase(g_grid(g_currentpage, 0, i)) Or s = "VAR" & VB.Format(i) Then
                chk_varword = 1
                Exit Function
            End If
        Next
        chk_varword = 0
    End Function

    ''' <summary>
    ''' Walks the space-separated tokens, keeps the first occurrence of each token that isparam
    ''' accepts, then sorts them. If str_bubble_sort returns 1 the sub exits, leaving npar and spar
    ''' unchanged. a() has G_MAXPAGE + 1 slots for distinct parameters.
    ''' </summary>
    Public Sub get_param1(ByVal seq As String, ByRef npar As Integer, ByRef spar() As String)
        'purpose: get parameters in seq and sort them.
        'input: seq --- sequence to be analysed, ex. "COS(PAI+X4)*EXP(X6-3V1)"
        'output: npar --- number of parameters, ex. X4, PAI, X6, V1 --->npar=4
        '        spar() --- array name to accept parameters *** already dimensiond ***
        Dim i As Integer, j As Integer, k As Integer, p As Integer
        Dim st As String, s As String
        Dim a(G_MAXPAGE) As String
        Dim idu() As Integer

        st = seq
        i = 0
        k = VB.InStr(1, st, " ", CompareMethod.Text)
        Do While k > 0
            s = SLeft(st, k - 1)
            If isparam(s) Then
                If i = 0 Then
                    'store parameters
                    a(i) = s
                    i = i + 1
                Else
                    'ignore identical parameters
                    p = 0
                    For j = 0 To i - 1
                        If s = a(j) Then
                            p = 1
                            Exit For
                        End If
                    Next
                    If p = 0 Then
                        a(i) = s
                        i = i + 1
                    End If
                End If
            End If
            st = SRight(st, Len(st) - k)
            k = VB.InStr(1, st, " ", CompareMethod.Text)
        Loop
        'sort a()
        ReDim idu(i - 1) 'for sort
        p = str_bubble_sort(i, a, idu, 0)
        If p = 1 Then
            Exit Sub
        End If
        npar = i
        For j = 0 To i - 1
            spar(j) = a(j)
        Next
    End Sub

    ''' <summary>
    ''' A token is a parameter unless it is numeric, a reserved word, a grid variable, "I", or an
    ''' imaginary literal such as "3I". So "X4" is a parameter, and "VAR2" is not when column 2
    ''' exists.
    ''' </summary>
    Private Function isparam(ByVal s As String) As Boolean
        If IsNumeric(s) Then
            isparam = False
        ElseIf chk_defword(s) = 1 Then
            isparam = False
        ElseIf chk_varword(s) = 1 Then
            isparam = False
        ElseIf s = "I" Then
            isparam = False
        ElseIf Len(s) >= 2 And SRight(s, 1) = "I" And IsNumeric(SLeft(s, Len(s) - 1)) Then
            isparam = False
        Else
            isparam = True
        End If
    End Function

End Module
