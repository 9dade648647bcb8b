' Evaluates a space-separated postfix expression whose operands are string matrices, keeping
' intermediate values on the stack used by mspush and mspop. Tokens are cut one at a time from the
' front of the input. Operands are pushed as they appear. Operators pop their arguments and either
' pass them to the matrix routines (msplus, msminus, msmulti, msdivide, mstrans, mstrace, msdet,
' mccon, mrcon, mcomp, mccomp, mrcomp) or wrap 1x1 values into an expression string for tosmatrix,
' then push the result. The value on top of the stack at the end is returned, and failures yield
' tosmatrix("error"). Option Compare Text makes each token test case-insensitive, so "sin" matches
' "SIN".
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Mutil

	''' <summary>
	''' a holds the postfix tokens, each ended by a space. For example, "2 3 ^ " pushes 2 and 3,
	''' then "^" pops 3 into w and 2 into w1 and pushes tosmatrix("(2)^(3)").
	''' </summary>
	Public Function msvalexp(ByVal i As Integer, ByVal a As String) As smatrix
		Dim w As smatrix
		Dim w1 As smatrix
		Dim msk As smatrix
		Dim j As Integer
		Dim k As String
		Dim j2 As Integer
		Dim w2 As smatrix
		' A runtime error below, such as CInt or CDbl applied to non-numeric text, jumps to ERR1
		' and returns the error matrix.
		On Error GoTo ERR1
		
		Dim msqq As String
		
		' Resetting sp makes each evaluation start from an empty stack rather than from values
		' left by an earlier call.
		sp = 0
		
		' Each work matrix starts as a 1x1 "0", so its smat array exists before its first use.
		w.name = ""
		w.row = 1
		w.col = 1
		ReDim w.smat(0, 0)
		w.smat(0, 0) = CStr(0)
		
		w1.name = ""
		w1.row = 1
		w1.col = 1
		ReDim w1.smat(0, 0)
		w1.smat(0, 0) = CStr(0)
		
		w2.name = ""
		w2.row = 1
		w2.col = 1
		ReDim w2.smat(0, 0)
		w2.smat(0, 0) = CStr(0)
		
		' Text after the last space is never read, so the final token needs a trailing space. Two
		' adjacent spaces produce an empty token, which reaches the final Else branch.
		j = InStr(1, a, " ")
		Do While j > 0
			k = Main.SLeft(a, j - 1)
			a = Main.SRight(a, Len(a) - j)
			If k = "^" Then
				' Binary operators pop the right operand into w first and then the left operand
				' into w1, so "(w1)^(w)" keeps the written order. A failed pop means there are too
				' few operands.
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				' Only 1x1 operands are accepted here. The operator is not applied element by
				' element but is written into an expression string for tosmatrix.
				If w.row = 1 And w.col = 1 And w1.row = 1 And w1.col = 1 Then
					msqq = "(" & w1.smat(0, 0) & ")^(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "+" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				msk = msplus(w, w1)
				' When the matrix routine returns "error", nothing is pushed. Both operands have
				' already been popped, and evaluation ends with the error result.
				If msk.smat(0, 0) <> "error" Then
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "-" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				' For "-", "*" and "/", an "error" result is simply not pushed. Both operands are
				' already gone, and evaluation continues with the shorter stack.
				msk = msminus(w1, w)
				If msk.smat(0, 0) <> "error" Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "*" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				msk = msmulti(w1, w)
				If msk.smat(0, 0) <> "error" Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "/" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				msk = msdivide(w1, w)
				If msk.smat(0, 0) <> "error" Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "%" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 And w1.row = 1 And w1.col = 1 Then
					msqq = "(" & w1.smat(0, 0) & ")%(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "," Then
				' A comma separates arguments and is skipped without touching the stack.
				GoTo NEXT1
			ElseIf k = "SIN" Then
				' Each one-argument function pops a single 1x1 value and pushes the function name
				' wrapped around it; for example, 0.5 gives "SIN(0.5)". A larger matrix ends
				' evaluation with the error result.
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "SIN(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "COS" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "COS(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "TAN" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "TAN(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "ATAN" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "ATAN(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "EXP" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "EXP(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "LOG" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "LOG(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "INT" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "INT(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "ABS" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "ABS(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "LOG10" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "LOG10(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "SINH" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "SINH(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "COSH" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "COSH(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "TANH" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "TANH(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "SIND" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "SIND(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "COSD" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "COSD(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "TAND" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "TAND(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "ATAND" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "ATAND(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "ADJ" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "ADJ(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "THETA" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "THETA(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "VTH" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "VTH(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "DEF" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "DEF(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "PULSE" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "PULSE(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "GAMMA" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "GAMMA(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "FACT" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "FACT(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "FACT2" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "FACT2(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "COMBIN" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 And w1.row = 1 And w1.col = 1 Then
					' Two-argument functions keep the pushed order: "5 2 COMBIN " gives
					' "COMBIN(5,2)".
					msqq = "COMBIN(" & w1.smat(0, 0) & "," & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "BETA" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 And w1.row = 1 And w1.col = 1 Then
					msqq = "BETA(" & w1.smat(0, 0) & "," & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "RAINBOW" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					msqq = "RAINBOW(" & w.smat(0, 0) & ")"
					msk = tosmatrix(msqq)
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "PI" Then
				' Constants and random sources take no operand. The name alone is passed to
				' tosmatrix and pushed.
				msqq = "PI"
				msk = tosmatrix(msqq)
				If mspush(msk) <> 0 Then GoTo ERR1
			ElseIf k = "EP" Then
				msqq = "EP"
				msk = tosmatrix(msqq)
				If mspush(msk) <> 0 Then GoTo ERR1
			ElseIf k = "RND" Then
				msqq = "RND"
				msk = tosmatrix(msqq)
				If mspush(msk) <> 0 Then GoTo ERR1
			ElseIf k = "NRND" Then
				msqq = "NRND"
				msk = tosmatrix(msqq)
				If mspush(msk) <> 0 Then GoTo ERR1
			ElseIf k = "MT" Then
				' MT, MTRACE and MDET pop one matrix. An "error" result is dropped, which leaves
				' the stack one entry shorter.
				If mspop(w) <> 0 Then GoTo ERR1
				msk = mstrans(w)
				If msk.smat(0, 0) <> "error" Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "MTRACE" Then
				If mspop(w) <> 0 Then GoTo ERR1
				msk = mstrace(w)
				If msk.smat(0, 0) <> "error" Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "MDET" Then
				If mspop(w) <> 0 Then GoTo ERR1
				msk = msdet(w)
				If msk.smat(0, 0) <> "error" Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "IMAT" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If w.row = 1 And w.col = 1 Then
					' Val reads the leading number of the 1x1 value, and CInt rounds it to the
					' integer passed to imat; for example, "3" gives 3.
					j2 = CInt(Val(w.smat(0, 0)))
					msk = tosmatrix(imat(j2))
					If mspush(msk) <> 0 Then GoTo ERR1
				Else
					GoTo ERR1
				End If
			ElseIf k = "MCCON" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				' The lower operand w1 is passed first, matching the order in which the operands
				' were pushed.
				msk = mccon(w1, w)
				If msk.smat(0, 0) <> "error" Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "MRCON" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				msk = mrcon(w1, w)
				If msk.smat(0, 0) <> "error" Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "MCOMP" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				If mspop(w2) <> 0 Then GoTo ERR1
				' Three values are popped: w2 is the matrix, and w1 and w are its two integer
				' arguments in pushed order. For example, "M 2 1 MCOMP " calls mcomp(M, 2, 1).
				' Only the first cell of each index operand is read.
				msk = mcomp(w2, CInt(w1.smat(0, 0)), CInt(w.smat(0, 0)))
				' The result is tested numerically against G_DATAERROR. If its first cell is not
				' numeric, CDbl raises an error and control reaches ERR1.
				If CDbl(msk.smat(0, 0)) <> G_DATAERROR Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "MCCOMP" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				' w1 is the matrix and w the index; only w's first cell is converted with CInt.
				msk = mccomp(w1, CInt(w.smat(0, 0)))
				If CDbl(msk.smat(0, 0)) <> G_DATAERROR Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			ElseIf k = "MRCOMP" Then
				If mspop(w) <> 0 Then GoTo ERR1
				If mspop(w1) <> 0 Then GoTo ERR1
				msk = mrcomp(w1, CInt(w.smat(0, 0)))
				If CDbl(msk.smat(0, 0)) <> G_DATAERROR Then
					If mspush(msk) <> 0 Then GoTo ERR1
				End If
			Else
				' Any other token, such as a number or a name, becomes an operand. The scratch
				' matrix w is reused to hold it.
				w = tosmatrix(k)
				If mspush(w) <> 0 Then GoTo ERR1
			End If
NEXT1:
			j = InStr(1, a, " ")
		Loop
		' Only the top of the stack is returned, and any values left beneath it are ignored. An
		' empty stack falls through to ERR1.
		If mspop(w) = 0 Then
			msvalexp = w
			Exit Function
		End If
		
ERR1:
		' This point is reached by GoTo, by On Error, and by falling through when the final pop
		' fails.
		msvalexp = tosmatrix("error")
	End Function

End Module
