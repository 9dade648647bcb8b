' Evaluates an expression written as space-separated postfix tokens and returns the result as a
' matrix. Each token is either an operator or function name, which pops its operands, computes,
' and pushes one result, or an operand, which is pushed as it stands. The pushing and popping go
' through mpush and mpop on module-level state that sp is reset for. Any failure, including a
' runtime error caught by On Error, returns a 1×1 matrix holding G_DATAERROR. With Option Compare
' Text, the token tests below ignore case, so "sin" is handled like "SIN".
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module Mutil
    ''' <summary>
    ''' The text a must end each token with a space, including the last one. The loop only acts on
    ''' text that comes before a space, so "2 3 +" without a trailing space never applies "+" and
    ''' returns 3. Callers tell success from failure by comparing mat(0, 0) of the result with
    ''' G_DATAERROR.
    ''' </summary>
    Function mvalexp(ByVal i As Integer, ByVal a As String) As matrix
        'UPGRADE_NOTE: On Error GoTo に変更されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
        On Error GoTo gensyo  '18.06.05

        ' p is the position of the next space, st is the current token, and od is what remains of
        ' the input. seki, div and s are declared here but not read below.
        Dim p As Integer
        Dim st As String
        Dim od As String
        Dim seki As String
        Dim div As String
        Dim s As String
        ' ff carries each scalar result before tomatrix wraps it as a matrix to push. sa, sb, sc
        ' and sd are scratch matrices that each operator reuses for its popped operands and its
        ' result.
        Dim ff As Double
        Dim sa As matrix
        Dim sb As matrix
        Dim sc As matrix
        Dim sd As matrix

        ' od is a working copy of a that the loop shortens token by token. sp is not declared in
        ' this method, so it is module state, and zeroing it lets each call start fresh instead of
        ' from what an earlier call left behind.
        od = a : sp = 0  ' ° 18.06.05
        'UPGRADE_ISSUE: ユーザー定義型が確実に消去されるように、修正する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
        'UPGRADE_WARNING: 配列 sa の下限が 1 から 0 へ変更されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
        sa = New matrix
        ' sa, sb and sc each start as a 1×1 zero matrix with an empty name, so they hold a
        ' complete matrix before the first mpop or operator assigns them. sd gets no such start
        ' and is only assigned by MCOMP.
        sa.name = ""
        sa.row = 1 : sa.col = 1
        ReDim sa.mat(0, 0)
        sa.mat(0, 0) = 0

        sb = New matrix
        sb.name = ""
        sb.row = 1 : sb.col = 1
        ReDim sb.mat(0, 0)
        sb.mat(0, 0) = 0

        sc = New matrix
        sc.name = ""
        sc.row = 1 : sc.col = 1
        ReDim sc.mat(0, 0)
        sc.mat(0, 0) = 0

        ' There is one pass per token, left to right. The loop ends at the first iteration that
        ' finds no space, and any text left in od after that point is ignored.
        Do
            ' With a start position of 1, InStr returns the position of the first space, or 0 when
            ' none is left, which ends the loop on the next line.
            p = InStr(1, od, " ") 'gensyo 18.06.05
            If p <= 0 Then Exit Do
            ' The token is everything before the space. For od = "12 3 + ", p is 3, so st becomes
            ' "12".
            st = SLeft(od, p - 1)
            ' This drops the token and its space, so in the example od becomes "3 + ". Two spaces
            ' in a row produce an empty token, which reaches the operand branch at the end.
            od = SRight(od, Len(od) - p)
            ' The top of the stack is the right-hand operand. Binary operators pop it into sa
            ' first, then pop the left-hand operand into sb, and use them as (sb, sa). For "2 3 ^
            ' ", sa is 3, sb is 2, and 2 ^ 3 = 8 is pushed. The "," token matches its own empty
            ' branch, so it is consumed with no effect on the stack, and "10 , 3 COMBIN " acts
            ' like "10 3 COMBIN ".
            If st = "^" Then
                ' mpop reports failure by returning True, for example when too few operands were
                ' pushed for the operator. Every such case jumps straight to the error return.
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 And sb.row = 1 And sb.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = sb.mat(0, 0) ^ sa.mat(0, 0)
                    ' The scalar result is wrapped back into a 1×1 matrix before it is pushed.
                    ' mpush also returns True when it fails, and that too leads to the error
                    ' return.
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    ' Scalar-only operators such as "^" reject an operand whose row or col is not
                    ' 1, and the whole expression then evaluates to G_DATAERROR.
                    GoTo gensyo
                End If
            ElseIf st = "+" Then
                ' For "+", matrix operands are allowed. Whether their sizes are compatible is left
                ' to mplus, which signals a mismatch by putting G_DATAERROR in element (0, 0).
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                ' mplus receives (sa, sb), the reverse of the (sb, sa) order that "-", "*" and "/"
                ' pass to their helpers.
                sc = mplus(sa, sb)
                'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sc.mat(0, 0) <> G_DATAERROR Then
                    ' The sum is pushed only when mplus did not mark it with G_DATAERROR.
                    ' Otherwise the expression fails at once.
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "-" Then
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                ' The order matters here: for "5 2 - ", sb is 5 and sa is 2, so mminus(5, 2) gives
                ' 3. Swapping the arguments would flip the sign.
                sc = mminus(sb, sa)
                'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sc.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sc) Then GoTo gensyo
                End If
            ElseIf st = "*" Then
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                ' mmulti gets the left operand first, so "A B * " passes (A, B) in the order they
                ' were written.
                sc = mmulti(sb, sa)
                'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sc.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sc) Then GoTo gensyo
                End If
            ElseIf st = "/" Then
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                ' mdivide gets (sb, sa), so for "6 3 / " it receives 6 as the dividend and 3 as
                ' the divisor.
                sc = mdivide(sb, sa)
                'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sc.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sc) Then GoTo gensyo
                End If
            ElseIf st = "%" Then
                If mpop(sa) Then GoTo gensyo
                ' "%" takes two 1×1 operands and pushes the remainder of the left divided by the
                ' right. For "7 3 % ", ff is 7 Mod 3 = 1.
                If mpop(sb) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 And sb.row = 1 And sb.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = sb.mat(0, 0) Mod sa.mat(0, 0)
                    ' Like every scalar branch, the remainder is wrapped as a 1×1 matrix and
                    ' pushed, and a failed push leads to the error return.
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "," Then
                ' UPGRADE_WARNING: ステートメント ラベル は、If .. Then .. Else に変更してください。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
            ElseIf st = "SIN" Then
                ' Unary functions pop a single operand and accept it only when it is 1×1. SIN, COS
                ' and TAN treat the value as radians. The degree versions further down convert it
                ' first.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Sin(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "COS" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Cos(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "TAN" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Tan(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "ATAN" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Atan(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "EXP" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Exp(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "LOG" Then
                ' Math.Log does not raise on bad input: it returns negative infinity for 0 and NaN
                ' for negative numbers. Those values are pushed like any other result.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Log(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "INT" Then
                ' Int rounds toward negative infinity, so -2.5 gives -3, not the -2 that Fix would
                ' give.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Int(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "ABS" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Abs(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "LOG10" Then
                ' The base-10 logarithm is found by changing base from the natural log. For 100,
                ' Log(100) / Log(10) = 2.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Log(sa.mat(0, 0)) / Math.Log(10)
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "SINH" Then
                ' SINH, COSH and TANH are built from Math.Exp of x and of -x. For x = 0, SINH
                ' gives (1 - 1) / 2 = 0 and COSH gives (1 + 1) / 2 = 1.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = (Math.Exp(sa.mat(0, 0)) - Math.Exp(-sa.mat(0, 0))) / 2
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "COSH" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = (Math.Exp(sa.mat(0, 0)) + Math.Exp(-sa.mat(0, 0))) / 2
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "TANH" Then
                ' TANH divides the SINH numerator by the COSH numerator, and the two factors of
                ' 1/2 cancel. For x = 0, this is 0 / 2 = 0.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = (Math.Exp(sa.mat(0, 0)) - Math.Exp(-sa.mat(0, 0))) / (Math.Exp(sa.mat(0, 0)) + Math.Exp(-sa.mat(0, 0)))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "SIND" Then
                ' SIND, COSD and TAND multiply the operand by G_PINUMBER / 180 before calling the
                ' radian function, so an input of 90 becomes G_PINUMBER / 2.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Sin(sa.mat(0, 0) * G_PINUMBER / 180)
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "COSD" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Cos(sa.mat(0, 0) * G_PINUMBER / 180)
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "TAND" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Tan(sa.mat(0, 0) * G_PINUMBER / 180)
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "ATAND" Then
                ' ATAND works the other way round: it takes the arctangent in radians, then scales
                ' the result by 180 / G_PINUMBER to give degrees.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = Math.Atan(sa.mat(0, 0)) * 180 / G_PINUMBER
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "ADJ" Then '' added later on 05.11.21
                ' ADJ on a 1×1 operand pushes its value unchanged. Its only effect is to reject
                ' non-scalar operands.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = sa.mat(0, 0)
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "THETA" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = theta(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "VTH" Then
                ' VTH multiplies the operand by theta of that same operand, so for x it pushes x *
                ' theta(x).
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = sa.mat(0, 0) * theta(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "DEF" Then
                ' VB's And does not short-circuit, so defregion runs on element (0, 0) even when
                ' the size test fails. It is then called a second time for the value. When it
                ' returns G_DATAERROR, the expression fails.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 And defregion(sa.mat(0, 0)) <> G_DATAERROR Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = defregion(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "PULSE" Then
                ' PULSE, GAMMA, FACT, FACT2 and RAINBOW follow the same scalar pattern: pop one
                ' 1×1 value, pass it to the named function, and push the result.
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = pulse(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "GAMMA" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = gamma2(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "COMBIN" Then
                ' The deeper operand goes first. For "10 3 COMBIN ", sb is 10 and sa is 3, so
                ' combin(10, 3) is called.
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 And sb.row = 1 And sb.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = combin(sb.mat(0, 0), sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "BETA" Then
                ' BETA uses the same operand order as COMBIN, calling beta(sb, sa) with the
                ' earlier-written value first.
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 And sb.row = 1 And sb.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = beta(sb.mat(0, 0), sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "FACT" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = fact(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "FACT2" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = fact2(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "RAINBOW" Then
                If mpop(sa) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sa.row = 1 And sa.col = 1 Then
                    'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                    ff = rainbow(sa.mat(0, 0))
                    sc = tomatrix(ff)
                    If mpush(sc) Then GoTo gensyo
                Else
                    GoTo gensyo
                End If
            ElseIf st = "PI" Then
                ' PI, EP, RND and NRND take no operands. They push a value without popping
                ' anything, so they can appear anywhere an operand could.
                ff = G_PINUMBER
                sc = tomatrix(ff)
                If mpush(sc) Then GoTo gensyo
            ElseIf st = "EP" Then
                ff = G_ENUMBER
                sc = tomatrix(ff)
                If mpush(sc) Then GoTo gensyo
            ElseIf st = "RND" Then '乱数
                ' Rnd returns the next value in [0, 1) from the Visual Basic generator. The
                ' sequence depends on any Randomize call made elsewhere, since none happens here.
                ff = Rnd()
                sc = tomatrix(ff)
                If mpush(sc) Then GoTo gensyo
            ElseIf st = "NRND" Then  '標準正規分布
                ff = rand_norm(0, 1)
                sc = tomatrix(ff)
                If mpush(sc) Then GoTo gensyo
            ElseIf st = "MT" Then
                ' From here on the operators accept whole matrices. Each helper signals failure by
                ' putting G_DATAERROR in element (0, 0), and in that case nothing is pushed.
                If mpop(sa) Then GoTo gensyo
                sb = mtrans(sa)
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MADJ" Then '' added later on 05.11.21
                If mpop(sa) Then GoTo gensyo
                ' MADJ calls the same mtrans as MT, so the two tokens push the same result.
                sb = mtrans(sa)
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MCONJ" Then '' added later on 05.11.21
                If mpop(sa) Then GoTo gensyo
                ' MCONJ pushes the popped matrix back unchanged. The G_DATAERROR test only rejects
                ' an operand that already carries the error mark.
                sb = sa
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MTRACE" Then
                If mpop(sa) Then GoTo gensyo
                sb = mtrace(sa)
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MDET" Then
                If mpop(sa) Then GoTo gensyo
                sb = mdet(sa)
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MINV" Then
                If mpop(sa) Then GoTo gensyo
                sb = minv(sa)
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MIVAL" Then '02.03.16
                If mpop(sa) Then GoTo gensyo
                ' MIVAL and MIVEC both call mivec on the popped matrix. They differ only in the
                ' second argument: 0 here and 1 for MIVEC.
                sb = mivec(sa, 0)
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MTRI" Then '02.03.28
                If mpop(sa) Then GoTo gensyo
                sb = mtri(sa)
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "IMAT" Then '‘02.08.19
                If mpop(sa) Then GoTo gensyo
                ' IMAT reads only element (0, 0) of the popped operand, so a larger matrix is
                ' accepted and its other elements are ignored.
                sb = imat(sa.mat(0, 0))
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MIVEC" Then '‘02.08.19
                If mpop(sa) Then GoTo gensyo
                sb = mivec(sa, 1)
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MPCORREL" Then '‘02.08.22
                If mpop(sa) Then GoTo gensyo
                sb = mpcorrel(sa)
                'UPGRADE_WARNING: オブジェクト sb.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sb.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sb) Then GoTo gensyo
                End If
            ElseIf st = "MCCON" Then '02.08.27
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                ' MCCON and MRCON pass the two matrices in written order, (sb, sa). For "A B MCCON
                ' ", A is the first argument.
                sc = mccon(sb, sa)
                'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sc.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sc) Then GoTo gensyo
                End If
            ElseIf st = "MRCON" Then
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                sc = mrcon(sb, sa)
                'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sc.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sc) Then GoTo gensyo
                End If
            ElseIf st = "MCOMP" Then
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                If mpop(sc) Then GoTo gensyo
                ' MCOMP pops three entries. The top two are read only at element (0, 0), and the
                ' third from the top is the matrix. For "M 2 3 MCOMP ", the call is mcomp(M, 2,
                ' 3).
                sd = mcomp(sc, sb.mat(0, 0), sa.mat(0, 0))
                'UPGRADE_WARNING: オブジェクト sd.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sd.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sd) Then GoTo gensyo
                End If
            ElseIf st = "MCCOMP" Then
                ' MCCOMP and MRCOMP pop a scalar from the top, using only its element (0, 0), and
                ' a matrix beneath it. They call their helper as (matrix, scalar).
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                sc = mccomp(sb, sa.mat(0, 0))
                'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sc.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sc) Then GoTo gensyo
                End If
            ElseIf st = "MRCOMP" Then
                If mpop(sa) Then GoTo gensyo
                If mpop(sb) Then GoTo gensyo
                'UPGRADE_WARNING: オブジェクト sa.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                sc = mrcomp(sb, sa.mat(0, 0))
                'UPGRADE_WARNING: オブジェクト sc.mat の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
                If sc.mat(0, 0) <> G_DATAERROR Then
                    If mpush(sc) Then GoTo gensyo
                End If
            Else
                ' Any token that matches no operator is treated as an operand. tomatrix builds a
                ' matrix from its text, and that matrix is pushed for later operators to consume.
                sa = tomatrix(st)
                If mpush(sa) Then GoTo gensyo
            End If
        Loop
        ' After the last token, the top of the stack is the result. Entries left beneath it are
        ' not checked. An empty stack makes mpop fail and leads to the error return.
        If mpop(sa) Then GoTo gensyo
        Return sa
' This label is reached both by explicit jumps and by On Error when any statement above raises a
' runtime exception. In either case the caller receives the same error matrix.
gensyo:
        ' The error result is a 1×1 matrix holding G_DATAERROR. This is the same mark the operator
        ' branches test for in element (0, 0).
        Return tomatrix(G_DATAERROR)

    End Function
End Module
