' Builds symbolic matrix results on smatrix values whose cells hold expression text: division by a
' scalar, transpose, trace and determinant. None of them evaluates anything; each makes a new
' smatrix by joining parenthesized cell strings. Every function sends rejected input and runtime
' errors to its own handler, which returns tosmatrix("error") and sets g_message. msdet calls
' itself on smaller minors until it reaches a 1x1 or 2x2 case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module Mutil

    'smatrix 型の割り算
    Function msdivide(ByVal m1 As smatrix,
                      ByVal m2 As smatrix) As smatrix
        Dim i, j As Integer

        On Error GoTo err_msdivide

        msdivide.name = ""

        ' The divisor must be 1x1, and its cell text must be neither "0" nor empty; anything else
        ' goes to the error handler. For example, m1 cell "a" and m2 cell "2" give "(a)/(2)".
        If m2.row = 1 And m2.col = 1 And _
            m2.smat(0, 0) <> "0" And m2.smat(0, 0) <> "" Then
            msdivide.row = m1.row
            msdivide.col = m1.col
            ' The result takes m1's shape, so each cell of m1 gets wrapped around the same divisor
            ' text.
            ReDim msdivide.smat(msdivide.row - 1, msdivide.col - 1)

            For i = 0 To msdivide.row - 1
                For j = 0 To msdivide.col - 1
                    msdivide.smat(i, j) = "(" & m1.smat(i, j) & ")/(" & _
                        m2.smat(0, 0) & ")"
                Next j
            Next i
        Else
            GoTo err_msdivide
        End If

        Exit Function

err_msdivide:
        msdivide = tosmatrix("error")
        g_message = "行列の割り算に問題があります。(msdivide)"
    End Function

    'smatrix型の行列の転置
    Function mstrans(ByVal m1 As smatrix) As smatrix
        Dim i, j As Integer

        On Error GoTo err_mstrans

        mstrans.name = ""
        ' Rows and columns swap, so a 2x3 m1 gives a 3x2 result whose cell (i,j) is read from
        ' m1(j,i).
        mstrans.row = m1.col
        mstrans.col = m1.row

        ReDim mstrans.smat(mstrans.row - 1, mstrans.col - 1)

        For i = 0 To mstrans.row - 1
            For j = 0 To mstrans.col - 1
                mstrans.smat(i, j) = m1.smat(j, i)
            Next j
        Next i

        Exit Function
err_mstrans:
        mstrans = tosmatrix("error")
        g_message = "転置行列の計算に問題があります。(mstrans)"
    End Function

    'smatrix型の行列のトレース
    Function mstrace(ByVal m1 As smatrix) As smatrix
        Dim buf As Double
        Dim i As Integer

        On Error GoTo err_mstrace

        mstrace.name = ""

        ' Only square matrices have a trace; other shapes go to the error handler.
        If m1.row = m1.col Then
            mstrace.row = 1
            mstrace.col = 1
            ReDim mstrace.smat(0, 0)

            buf = 0
            ' Joins the diagonal cells with "+", so a 2x2 with diagonal a, d gives "(a)+(d)".
            For i = 0 To m1.row - 1
                If i = 0 Then
                    mstrace.smat(0, 0) = "(" & m1.smat(0, 0) & ")"
                Else
                    mstrace.smat(0, 0) = mstrace.smat(0, 0) & "+(" & _
                                         m1.smat(i, i) & ")"
                End If
            Next i
        Else
            GoTo err_mstrace
        End If

        Exit Function

err_mstrace:
        mstrace = tosmatrix("error")

        g_message = "トレースの計算に問題があります。(mstrace)"
    End Function

    'smatrix型の行列の行列式
    'ただし正方行列に対してのみ
    Function msdet(ByVal m1 As smatrix) As smatrix
        Dim i, j, k, l As Integer
        Dim m2 As smatrix

        On Error GoTo err_msdet

        If m1.row = m1.col Then
            msdet.name = ""
            msdet.row = 1
            msdet.col = 1
            ReDim msdet.smat(0, 0)

            ' The 1x1 and 2x2 cases are written out directly and end the recursion.
            If m1.row = 1 Then
                msdet.smat(0, 0) = m1.smat(0, 0)
                Exit Function
            ElseIf m1.row = 2 Then
                msdet.smat(0, 0) = "(" & m1.smat(0, 0) & ")*(" & m1.smat(1, 1) & _
                    ")-(" & m1.smat(0, 1) & ")*(" & m1.smat(1, 0) & ")"
                Exit Function
            End If

            ' Expands along row 0: for each column i, builds the minor m2 by dropping row 0 and
            ' column i, with l as the next free column in the minor.
            For i = 0 To m1.row - 1
                m2.name = ""
                m2.row = m1.row - 1
                m2.col = m1.row - 1
                ReDim m2.smat(m1.row - 2, m1.row - 2)

                For j = 1 To m1.row - 1
                    l = 0
                    For k = 0 To m1.row - 1
                        If k <> i Then
                            m2.smat(j - 1, l) = m1.smat(j, k)
                            l = l + 1
                        End If
                    Next k
                Next j

                ' Signs alternate by column parity, so a 3x3 with top row a, b, c gives
                ' "(a)*(M0)-(b)*(M1)+(c)*(M2)", where each M is the recursive determinant text of
                ' the matching minor.
                If i = 0 Then
                    msdet.smat(0, 0) = "(" & m1.smat(0, i) & ")*(" & _
                        msdet(m2).smat(0, 0) & ")"
                Else
                    If i Mod 2 = 0 Then
                        msdet.smat(0, 0) = msdet.smat(0, 0) & "+(" & _
                            m1.smat(0, i) & ")*(" & msdet(m2).smat(0, 0) & ")"
                    ElseIf i Mod 2 = 1 Then
                        msdet.smat(0, 0) = msdet.smat(0, 0) & "-(" & _
                            m1.smat(0, i) & ")*(" & msdet(m2).smat(0, 0) & ")"
                    End If
                End If

            Next i
        Else
            GoTo err_msdet
        End If

        Exit Function

err_msdet:
        msdet = tosmatrix("error")
        g_message = "行列式の計算に問題があります。(msdet)"
    End Function

End Module
