' Turns an infix formula into space-separated postfix text, then rewrites and evaluates that
' text's tokens. readstr splits off one token at a time from the front of the ByRef formula.
' factor, power, term, expression and block are a recursive-descent parser: each consumes tokens
' through readstr, appends operands and operators to the ByRef output b, and returns the next
' unconsumed token to its caller. invPorland starts this chain with an empty b. rewrite_exp,
' set_valstring and value then map grid header names to VARn, put numbers in for those names and
' convert numeric text. Option Compare Text makes every = and InStr comparison here
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Mutil
	
	''
	'' Readstr의 기능 ---> 연산기호 부분은 연산자별로 분리하고 숫자 및 변수들은
	''                     수식전체로부터 추출
	''
	''        Readstr의 사용법  ---> 수식전체를 매개변수로 사용하고
	''                               추출될 연산부분을 매개변수를 RETURN 받아 사용
	''         하나하나 연산부분을 계속적으로 추출하고 더 이상 추출자료가 없으면
	''         빈문자열을 돌려보냄
	''
	Public Function readstr(ByRef a As String) As String 'READ STRING BEFORE OPERATOR OR )
		Dim st As String
		Dim max_value As Integer
		Dim k, behind, firstplace, op_length As Integer
		' The operator table is rebuilt into the module-level op and op_number on every call. Its
		' order matters: past position 1, a match replaces the current one only at a strictly
		' smaller position, so the earlier entry wins a tie.
		op_number = 58
		ReDim op(op_number - 1)
		op(0) = "^" '연산자
		op(1) = "*" '곱
		op(2) = "/" '나눗셈
		op(3) = "+" '더함
		op(4) = "-" '뺌
		op(5) = "%" '나머지
		op(6) = "," '콤마
		op(7) = "(" '전술함수
		op(8) = ")" '후술함수
		op(9) = "SIN("
		op(10) = "COS("
		op(11) = "TAN("
		op(12) = "ATAN("
		op(13) = "EXP("
		op(14) = "LOG("
		op(15) = "INT("
		op(16) = "ABS("
		op(17) = "LOG10("
		op(18) = "ADJ("
		op(19) = "THETA("
		op(20) = "VTH("
		op(21) = "DEF("
		op(22) = "SINH("
		op(23) = "COSH("
		op(24) = "TANH("
		op(25) = "SIND("
		op(26) = "COSD("
		op(27) = "TAND("
		op(28) = "ATAND("
		op(29) = "PULSE("
		op(30) = "GAMMA("
		op(31) = "FACT("
		op(32) = "FACT2("
		op(33) = "BETA("
		op(34) = "COMBIN("
		op(35) = "CONJ("
		op(36) = "RAINBOW("
		op(37) = "MT("
		op(38) = "MTRACE("
		op(39) = "MADJ("
		op(40) = "MCONJ("
		op(41) = "MDET("
		op(42) = "MINV("
		op(43) = "MIVAL("
		op(44) = "MIVEC("
		op(45) = "MTRI("
		op(46) = "IMAT("
		op(47) = "MPCORREL("
		op(48) = "MCCON("
		op(49) = "MRCON("
		op(50) = "MCOMP("
		op(51) = "MCCOMP("
		op(52) = "MRCOMP("
		op(53) = "LEGEN("
		op(54) = "LAGUE("
		op(55) = "NORMSDIST("
		op(56) = "RANGE("
		op(57) = "@A("
		
		'FIND PLACE OF THE FRONT OF THE OPERATOR+FIND WIDTH OF THE OPERATOR
		max_value = Len(a)
		op_length = 0
		firstplace = max_value + 1
		For k = 0 To op_number - 1
			' A + or - straight after an E whose leading text is numeric belongs to a number's
			' exponent, so the search jumps to the next occurrence. For "1.5E-3+X" the "-" at 5 is
			' skipped, and "+" at 7 becomes the split point.
			behind = InStr(1, a, op(k), CompareMethod.Text)
			Do While (op(k) = "-" Or op(k) = "+") And behind > 2 And behind < firstplace
				If Mid(a, behind - 1, 1) = "E" And IsNumeric(SLeft(a, behind - 2)) Then
					behind = InStr(behind + 1, a, op(k), CompareMethod.Text)
				Else
					Exit Do
				End If
			Loop
			' A match at position 1 always overwrites, so a later table entry at the very front
			' replaces an earlier one.
			If behind = 1 Then
				firstplace = behind
				op_length = Len(op(k))
			ElseIf behind > 1 And behind < firstplace Then
				'부호인 경우를 생각하여 증보함
				If op(k) = "-" And Mid(a, behind - 1, 1) = "E" And IsNumeric(SLeft(a, behind - 2)) Then
				ElseIf op(k) = "+" And Mid(a, behind - 1, 1) = "E" And IsNumeric(SLeft(a, behind - 2)) Then
				Else
					firstplace = behind
					op_length = Len(op(k))
				End If
			End If
		Next k
		
		'0 NOT FOUND OPERATOR
		'1 FOUND OPERATOR AT FRONT
		'2 FOUND OPERATOR AT BACK
		If firstplace = max_value + 1 Then
			st = a
			a = ""
		ElseIf firstplace = 1 Then
			st = SLeft(a, op_length)
			a = SRight(a, max_value - op_length)
		Else
			st = SLeft(a, firstplace - 1)
			a = SRight(a, max_value - firstplace + 1)
		End If
		readstr = st
	End Function
	
	''인수
	Public Function factor(ByRef a As String, ByRef b As String) As String
		Dim s, st As String
		
		' The returned token is always the lookahead that this function has not yet consumed.
		s = readstr(a)
		
		' A parenthesised group is parsed as a full expression. A missing closing ")" appends a
		' "?" marker, which rewrite_exp later treats as an error.
		If s = "(" Then
			s = expression(a, b)
			If s = ")" Then
				s = readstr(a)
			Else
				b = b & "? "
			End If
			'전술함수인 경우
		ElseIf s = "SIN(" Or s = "COS(" Or s = "TAN(" Or s = "ATAN(" Then
			st = s
			s = expression(a, b)
			If s = ")" Then
				' The function name without "(" is appended after its argument, so "SIN(X)" yields
				' "X SIN ".
				b = b & SLeft(st, InStr(1, st, "(", CompareMethod.Text) - 1) & " "
				s = readstr(a)
			Else
				b = b & "? "
			End If
		ElseIf s = "EXP(" Or s = "LOG(" Or s = "INT(" Or s = "ABS(" Or s = "LOG10(" Or s = "ADJ(" Then
			st = s
			s = expression(a, b)
			If s = ")" Then
				b = b & SLeft(st, InStr(1, st, "(", CompareMethod.Text) - 1) & " "
				s = readstr(a)
			Else
				b = b & "? "
			End If
		ElseIf s = "THETA(" Or s = "VTH(" Or s = "DEF(" Or s = "PULSE(" Then
			st = s
			s = expression(a, b)
			If s = ")" Then
				b = b & SLeft(st, InStr(1, st, "(", CompareMethod.Text) - 1) & " "
				s = readstr(a)
			Else
				b = b & "? "
			End If
		ElseIf s = "SINH(" Or s = "COSH(" Or s = "TANH(" Or s = "GAMMA(" Or s = "FACT(" Or s = "FACT2(" Or s = "RAINBOW(" Then
			st = s
			s = expression(a, b)
			If s = ")" Then
				b = b & SLeft(st, InStr(1, st, "(", CompareMethod.Text) - 1) & " "
				s = readstr(a)
			Else
				b = b & "? "
			End If
		ElseIf s = "SIND(" Or s = "COSD(" Or s = "TAND(" Or s = "ATAND(" Or s = "NORMSDIST(" Then
			st = s
			s = expression(a, b)
			If s = ")" Then
				b = b & SLeft(st, InStr(1, st, "(", CompareMethod.Text) - 1) & " "
				s = readstr(a)
			Else
				b = b & "? "
			End If
		ElseIf s = "MT(" Or s = "MTRACE(" Or s = "MDET(" Or s = "MINV(" Or s = "MIVAL(" Or s = "MIVEC(" Or s = "MTRI(" Then
			st = s
			s = expression(a, b)
			If s = ")" Then
				b = b & SLeft(st, InStr(1, st, "(", CompareMethod.Text) - 1) & " "
				s = readstr(a)
			Else
				b = b & "? "
			End If
		ElseIf s = "IMAT(" Or s = "MADJ(" Or s = "MCONJ(" Or s = "MPCORREL(" Then
			st = s
			s = expression(a, b)
			If s = ")" Then
				b = b & SLeft(st, InStr(1, st, "(", CompareMethod.Text) - 1) & " "
				s = readstr(a)
			Else
				b = b & "? "
			End If
			
			'두 개입력시
		ElseIf s = "COMBIN(" Or s = "BETA(" Or s = "LEGEN(" Or s = "LAGUE(" Or s = "MCCON(" Or s = "MRCON(" Or s = "@A(" Or s = "RANGE(" Then
			st = s
			' Multi-argument functions go through block so commas are accepted. "COMBIN(5,2)"
			' yields "5 2 , COMBIN ".
			s = block(a, b)
			If s = ")" Then
				b = b & SLeft(st, InStr(1, st, "(", CompareMethod.Text) - 1) & " "
				s = readstr(a)
			Else
				b = b & "? "
			End If
			'세 개 입력시
		ElseIf s = "MCOMP(" Or s = "MCCOMP(" Or s = "MRCOMP(" Then
			st = s
			s = block(a, b)
			If s = ")" Then
				b = b & SLeft(st, InStr(1, st, "(", CompareMethod.Text) - 1) & " "
				s = readstr(a)
			Else
				b = b & "? "
			End If
		ElseIf s = ")" Or s = "^" Or s = "*" Or s = "/" Or s = "%" Then
			'안수없을 때 꼭 리턴해야 될 경우를 판명, 감각적임
		ElseIf s = "+" Or s = "-" Or s = "," Or s = "" Then
		Else
			'파라미터인 경우
			b = b & s & " "
			' Any other token is a number or a name. It is emitted as is, and the next token
			' becomes the lookahead.
			s = readstr(a)
		End If
		
		factor = s
	End Function
	
	''인수할
	Public Function power(ByRef a As String, ByRef b As String) As String
		Dim w As String
		'수평선의 기능 CALL READSTR ---> S = "" & A = "5+2-3"
		'            CALL FACTOR  ---> S = "5","6"
		'            CALL TERM    ---> S = "+", "-"
		
		w = factor(a, b)
		
		' Each "^" is emitted after its right operand, so "2^3" yields "2 3 ^ " and chains group
		' from the left.
		Do While w = "^"        'SEARCH ^
			w = factor(a, b)
			b = b & "^ "
		Loop
		
		power = w
	End Function
	
	''항
	Public Function term(ByRef a As String, ByRef b As String) As String
		Dim w As String
		w = power(a, b)
		
		' *, / and % bind tighter than + and - because each operand here comes from power.
		Do While w = "*" Or w = "/" Or w = "%"        'SEARCH *,/
			If w = "*" Then
				w = power(a, b)
				b = b & "* "
			ElseIf w = "/" Then
				w = power(a, b)
				b = b & "/ "
			ElseIf w = "%" Then
				w = power(a, b)
				b = b & "% "
			End If
		Loop
		
		term = w
	End Function
	
	''식
	Public Function expression(ByRef a As String, ByRef b As String) As String
		Dim w As String
		
		w = term(a, b)
		
		' Lowest-precedence level. "5+2-3" yields "5 2 + 3 - ".
		Do While w = "+" Or w = "-"        'SEARCH +,-
			If w = "+" Then
				w = term(a, b)
				b = b & "+ "
			ElseIf w = "-" Then
				w = term(a, b)
				b = b & "- "
			End If
		Loop
		
		expression = w
	End Function
	
	''블록
	Public Function block(ByRef a As String, ByRef b As String) As String
		Dim w As String
		w = expression(a, b)
		
		' Each "," is emitted after the expression that follows it, so n arguments produce n-1
		' comma markers.
		Do While w = ","        'SEARCH ,
			w = expression(a, b)
			b = b & ", "
		Loop
		
		block = w
	End Function
	
	Public Function invPorland(ByRef a As String) As String
		Dim w, b As String
		b = ""
		'FIND BLOCK(a --> b, c --> a,b)
		w = block(a, b)
		
		' a is consumed through the ByRef chain, and only the accumulated postfix text is
		' returned.
		invPorland = b
	End Function
	
	Public Function rewrite_exp(ByRef a As String) As String
		' Any "?" marker from factor discards the whole expression.
		If InStr(a, "?", CompareMethod.Text) > 0 Then
			rewrite_exp = "?" 'ERROR
			Exit Function
		End If
		
		Dim b, i As Integer
		Dim n_exp As String
		Dim st, ed As String
		Dim found As Boolean
		
		n_exp = ""
		ed = a
		
		'FIND VAR IN COMPONENT)
		i = InStr(1, ed, " ", CompareMethod.Text)
		' Only tokens followed by a space are handled, and the postfix text from invPorland ends
		' with one. Each output token keeps a trailing space.
		Do While i > 0
			st = SLeft(ed, i - 1)
			ed = SRight(ed, Len(ed) - i)
			found = False
			' Header cells in row 0, columns 1 to g_colnumber of the current page, are matched.
			' The first match wins, so with "Height" in column 2, "HEIGHT 2 * " becomes "VAR2 2 *
			' ".
			For b = 1 To g_colnumber(g_currentpage)
				If st = UCase(g_grid(g_currentpage, 0, b)) Then
					n_exp = n_exp & "VAR" & Format(b) & " "
					found = True
					Exit For
				End If
			Next b
			If Not found Then
				n_exp = n_exp & st & " "
			End If
			i = InStr(1, ed, " ", CompareMethod.Text)
		Loop
		rewrite_exp = n_exp
	End Function
	
	Public Function set_valstring(ByVal st As String, ByVal sv As String, ByVal x As Double) As String
		Dim w As String
		Dim m As String
		Dim k As Integer
		Dim ist As String
		w = ""
		' The extra space lets the final token be found by the same space search.
		ist = st & " "
		''AA VAR11 VAR2 VAR11 VAR111 --> AA 1  VAR2 1 VAR111
		k = InStr(1, ist, " ", CompareMethod.Text)
		Do While k > 0
			m = SLeft(ist, k - 1)
			' Whole-token match, so replacing VAR1 in "VAR1 VAR11 *" with 3 gives "3 VAR11 *".
			If m = sv Then
				w = w & Format(x) & " "
			Else
				w = w & m & " "
			End If
			'1 set
			ist = SRight(ist, Len(ist) - k)
			'다음 문자열간
			k = InStr(1, ist, " ", CompareMethod.Text)
		Loop
		' Drops the trailing space added after the last token.
		w = SLeft(w, Len(w) - 1)
		
		set_valstring = w
	End Function
	
	''' <summary>
	''' "&amp;H" text is read as hexadecimal from the DelSpace result. Any other text goes to Val,
	''' which reads only the leading numeric part and gives 0 when there is none.
	''' </summary>
	Public Function value(ByVal st As String) As Double
		Dim lst As String
		Dim le, i, y As Integer
		
		lst = DelSpace(st)
		
		'16진수 문자열인 경우
		If SLeft(st, 2) = "&H" Then
			' "&H1F" gives 1, then 1*16+(70-65)+10 = 31. A bare "&H" leaves le at 0 and returns 0.
			le = Len(lst) - 2
			lst = SRight(lst, le)
			value = 0
			For i = 0 To le - 1
				st = Mid(lst, i + 1, 1)
				y = Asc(st)
				'48~57  0~9
				If y >= 48 And y <= 57 Then
					'16진수계산 -> 10진수계산
					value = value * 16 + (y - 48)
					'65~70   A~F
				ElseIf y >= 65 And y <= 70 Then
					value = value * 16 + (y - 65) + 10
				Else
					' Any character outside 0-9 and uppercase A-F, lowercase hex letters included,
					' makes the whole result 0.
					value = 0
					Exit For
				End If
			Next i
		Else
			'숫자문자열
			value = Val(st)
		End If
	End Function

End Module
