' Implements arithmetic and reshaping operations for the program's real (matrix), complex
' (cmatrix) and string (smatrix) matrix structures, with one overload per type where it applies.
' Each function builds a fresh result with an empty name, sets row and col, sizes the zero-based
' mat or smat array with ReDim to (row-1, col-1), and fills it element by element. A 1*1 matrix
' stands in for a scalar in multiplication and division, and for a zero operand in subtraction;
' single-value results such as trace and determinant come back as 1*1 matrices. Shape mismatches
' and runtime errors both reach a local error label. That label returns the matrix made from
' G_DATAERROR, or from "error" for string matrices, and writes a Japanese message to the shared
' Main.g_message.
Option Strict Off
Option Explicit On

Partial Module Mutil
    ' データエラーを表す値

    Public Function mminus(ByVal m1 As cmatrix, ByVal m2 As cmatrix) As cmatrix
    ' mminus(Mutil) 行列の引き算 ; m1 から m2 を引いた結果を返す。m1 が 1*1 のゼロ行列なら m2 の符号を反転して返す。サイズが等しくない場合は G_DATAERROR を返す。 usage : mtx3 = mminus(mtx1, mtx2)

        Dim mret As cmatrix, i As Integer, j As Integer

        ' Any runtime error in the body, such as reading past the end of an operand's mat array,
        ' jumps to Error1, so callers get the data-error matrix instead of an exception.
        On Error GoTo Error1

            ' The name is cleared, so a result never carries either operand's name.
            mret.name = ""

            ' A 1*1 zero in m1 is treated as a zero matrix of any size, so no size check is made.
            ' For example, [0] minus the 2*2 matrix [[1,2],[3,4]] gives [[-1,-2],[-3,-4]]. Because
            ' this test comes first, a 1*1 zero m2 alongside a 1*1 zero m1 also takes this branch.
            If (m1.row = 1 And m1.col = 1 And m1.mat(0, 0).x = 0# And m1.mat(0, 0).y = 0#) Then
                '/ m1 is zero matrix, no calculation needed.
                mret.row = m2.row
                mret.col = m2.col
                ' ReDim takes upper bounds, so row-1 and col-1 give exactly row*col elements;
                ' every other allocation in this module follows the same rule.
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        mret.mat(i, j).x = -(m2.mat(i, j).x)
                        mret.mat(i, j).y = -(m2.mat(i, j).y)
                    Next j
                Next i
            ElseIf (m2.row = 1 And m2.col = 1 And m2.mat(0, 0).x = 0# And m2.mat(0, 0).y = 0#) Then
                '/ m2 is zero matrix, no calculation needed.
                mret.row = m1.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        ' The whole complex element is copied, so both the x and y parts keep m1's
                        ' values when m2 is the 1*1 zero.
                        mret.mat(i, j) = m1.mat(i, j)
                    Next j
                Next i
            ElseIf (m1.row = m2.row And m1.col = m2.col) Then
                ' Element-wise subtraction needs identical shapes. A 1*1 nonzero operand against a
                ' 2*2 one skips both zero shortcuts and fails the size test.
                mret.row = m1.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)

                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        mret.mat(i, j).x = m1.mat(i, j).x - m2.mat(i, j).x
                        mret.mat(i, j).y = m1.mat(i, j).y - m2.mat(i, j).y
                    Next j
                Next i
            Else
                ' A shape mismatch shares the runtime-error exit, so both cases give the same
                ' result and message.
                GoTo Error1
            End If
            ' Returning here keeps the success path from falling into the error block below.
            Return mret

Error1:
            ' Assigning to the function name and then using Exit Function returns the data-error
            ' matrix built by tocmatrix.
            mminus = tocmatrix(G_DATAERROR)
             ' Main.g_message is set only on failure and is never cleared on success, so callers
             ' must check the returned matrix rather than the message.
             Main.g_message = "行列の引き算に問題があります。(mminus)"
            Exit Function
    End Function



    ''' <summary>
    ''' Three cases are checked in order: a 1*1 m1 scales every element of m2, otherwise a 1*1 m2
    ''' scales m1, otherwise an ordinary product that needs m1.col = m2.row. When both operands are
    ''' 1*1 the first branch applies, giving their 1*1 product. For example, [3] times [[1,2]] gives
    ''' [[3,6]].
    ''' </summary>
    Public Function mmulti(ByVal m1 As matrix, ByVal m2 As matrix) As matrix
    ' mmulti(Mutil) 行列の掛け算 ; m1 と m2 を掛ける。どちらかが 1*1 行列ならスカラー倍とする。掛けられない場合は G_DATAERROR を返す。 usage : mtx3 = mmulti(mtx1, mtx2)

        Dim mret As matrix, i As Integer, j As Integer, kk As Integer
        On Error GoTo Error1

            mret.name = ""

            If (m1.row = 1 And m1.col = 1) Then
                mret.row = m2.row
                mret.col = m2.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        mret.mat(i, j) = m1.mat(0, 0) * m2.mat(i, j)
                    Next j
                Next i
            ElseIf (m2.row = 1 And m2.col = 1) Then
                mret.row = m1.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        mret.mat(i, j) = m2.mat(0, 0) * m1.mat(i, j)
                    Next j
                Next i
            ElseIf (m1.col = m2.row) Then
                ' The product's shape is m1.row by m2.col, so a 2*3 matrix times a 3*4 matrix
                ' gives a 2*4 matrix.
                mret.row = m1.row
                mret.col = m2.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        ' The running sum restarts at zero for each output element before the
                        ' inner loop adds into it.
                        mret.mat(i, j) = 0#
                        ' Each output element is the dot product of row i of m1 and column j of
                        ' m2. For the 2*3 by 3*4 case, mret(0,0) = m1(0,0)*m2(0,0) +
                        ' m1(0,1)*m2(1,0) + m1(0,2)*m2(2,0).
                        For kk = 0 To m1.col - 1
                            mret.mat(i, j) = mret.mat(i, j) + m1.mat(i, kk) * m2.mat(kk, j)
                        Next kk
                    Next j
                Next i
            Else
                ' This branch is reached when neither operand is 1*1 and the inner sizes differ,
                ' for example 2*3 times 2*3.
                GoTo Error1
            End If
            Return mret

Error1:
            mmulti = tomatrix(G_DATAERROR)
             Main.g_message = "行列の掛け算に問題があります。(mmulti)"
            Exit Function
    End Function

    ''' <summary>
    ''' Uses the same case order and shapes as the real overload, but every multiplication and
    ''' addition goes through cmul and cplus on complex elements.
    ''' </summary>
    Public Function mmulti(ByVal m1 As cmatrix, ByVal m2 As cmatrix) As cmatrix
    ' mmulti(Mutil) 複素行列の掛け算 ; m1 と m2 を掛ける。どちらかが 1*1 行列ならスカラー倍とする。掛けられない場合は G_DATAERROR を返す。 usage : mtx3 = mmulti(mtx1, mtx2)

        Dim mret As cmatrix, i As Integer, j As Integer, kk As Integer
        On Error GoTo Error1

            mret.name = ""

            If (m1.row = 1 And m1.col = 1) Then
                mret.row = m2.row
                mret.col = m2.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        mret.mat(i, j) = cmul(m1.mat(0, 0), m2.mat(i, j))
                    Next j
                Next i
            ElseIf (m2.row = 1 And m2.col = 1) Then
                mret.row = m1.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        mret.mat(i, j) = cmul(m2.mat(0, 0), m1.mat(i, j))
                    Next j
                Next i
            ElseIf (m1.col = m2.row) Then
                mret.row = m1.row
                mret.col = m2.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        ' The sum starts from ccomplex(0) because complex elements cannot be
                        ' accumulated with the ordinary + operator here.
                        mret.mat(i, j) = ccomplex(0)
                        For kk = 0 To m1.col - 1
                            ' Adds each cmul product into the running sum with cplus, one term per
                            ' shared index kk.
                            mret.mat(i, j) = cplus(mret.mat(i, j), cmul(m1.mat(i, kk), m2.mat(kk, j)))
                        Next kk
                    Next j
                Next i
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mmulti = tocmatrix(G_DATAERROR)
             Main.g_message = "行列の掛け算に問題があります。(mmulti)"
            Exit Function
    End Function

    ''' <summary>
    ''' Only scalar division is supported: every element of m1 is divided by the single value in a
    ''' 1*1 m2. For example, [[2,4]] divided by [2] gives [[1,2]].
    ''' </summary>
    Public Function mdivide(ByVal m1 As matrix, ByVal m2 As matrix) As matrix
    ' mdivide(Mutil) 行列の割り算 ; m1 の各要素を 1*1 行列 m2 の値で割る。m2 はゼロであってはならない。 usage : mtx3 = mdivide(mtx1, mtx2)

        Dim mret As matrix, i As Integer, j As Integer
        On Error GoTo Error1
            mret.name = ""

            ' A non-1*1 divisor and a zero divisor fail the same test, so both return the
            ' data-error matrix.
            If (m2.row = 1 And m2.col = 1 And m2.mat(0, 0) <> 0#) Then
                mret.row = m1.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        mret.mat(i, j) = m1.mat(i, j) / m2.mat(0, 0)
                    Next j
                Next i
            Else
                ' A 2*2 divisor reaches this line, because division by a matrix is not supported.
                GoTo Error1
            End If
            Return mret

Error1:
            mdivide = tomatrix(G_DATAERROR)
             Main.g_message = "行列の割り算に問題があります。(mdivide)"
            Exit Function
    End Function

    Public Function mdivide(ByVal m1 As cmatrix, ByVal m2 As cmatrix) As cmatrix
    ' mdivide(Mutil) 複素行列の割り算 ; m1 の各要素を 1*1 行列 m2 の値で割る。m2 はゼロであってはならない。 usage : mtx3 = mdivide(mtx1, mtx2)

        Dim mret As cmatrix, i As Integer, j As Integer
        On Error GoTo Error1
            mret.name = ""

            ' The divisor counts as zero when the x part of cabs for its single element is 0.
            If (m2.row = 1 And m2.col = 1 And cabs(m2.mat(0, 0)).x <> 0#) Then
                mret.row = m1.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To mret.col - 1
                        ' cdiv divides each complex element by the single divisor value.
                        mret.mat(i, j) = cdiv(m1.mat(i, j), m2.mat(0, 0))
                    Next j
                Next i
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mdivide = tocmatrix(G_DATAERROR)
             Main.g_message = "行列の割り算に問題があります。(mdivide)"
            Exit Function
    End Function

    ''' <summary>
    ''' Returns the transpose of a real matrix. Row and column counts are swapped, and element (i,j)
    ''' of the result is element (j,i) of m1, so a 2*3 input gives a 3*2 result.
    ''' </summary>
    Public Function mtrans(ByVal m1 As matrix) As matrix
    ' mtrans(Mutil) 転置行列 ; m1 の転置行列を返す。 usage : mtx2 = mtrans(mtx1)

        Dim mret As matrix, i As Integer, j As Integer
        On Error GoTo Error0
            mret.name = ""
            ' The swapped counts must be set before the ReDim, because the allocation uses them
            ' for the new shape.
            mret.row = m1.col
            mret.col = m1.row
            ReDim mret.mat(mret.row - 1, mret.col - 1)
            For i = 0 To mret.row - 1
                For j = 0 To mret.col - 1
                    mret.mat(i, j) = m1.mat(j, i)
                Next j
            Next i
            Return mret

Error0:
            mtrans = tomatrix(G_DATAERROR)
             Main.g_message = "転置行列の計算に問題があります。(mtrans)"
            Exit Function
    End Function

    ''' <summary>
    ''' Transposes a complex matrix without conjugating it; madj is the conjugating version.
    ''' </summary>
    Public Function mtrans(ByVal m1 As cmatrix) As cmatrix
    ' mtrans(Mutil) 転置行列 ; 複素行列 m1 の転置行列を返す。 usage : mtx2 = mtrans(mtx1)

        Dim mret As cmatrix, i As Integer, j As Integer
        On Error GoTo Error0
            mret.name = ""
            mret.row = m1.col
            mret.col = m1.row
            ReDim mret.mat(mret.row - 1, mret.col - 1)
            For i = 0 To mret.row - 1
                For j = 0 To mret.col - 1
                    mret.mat(i, j) = m1.mat(j, i)
                Next j
            Next i
            Return mret

Error0:
            mtrans = tocmatrix(G_DATAERROR)
             Main.g_message = "転置行列の計算に問題があります。(mtrans)"
            Exit Function
    End Function

    ''' <summary>
    ''' Returns the conjugate transpose. Each element moves from (j,i) to (i,j) and its y part is
    ''' negated, so 1+2i at (0,1) becomes 1-2i at (1,0).
    ''' </summary>
    Public Function madj(ByVal m1 As cmatrix) As cmatrix
    ' madj(Mutil) 随伴行列 ; m1 の共役転置行列を返す。 usage : mtx2 = madj(mtx1)

        Dim mret As cmatrix, i As Integer, j As Integer
        On Error GoTo Error0
            mret.name = ""
            mret.row = m1.col
            mret.col = m1.row
            ReDim mret.mat(mret.row - 1, mret.col - 1)
            For i = 0 To mret.row - 1
                For j = 0 To mret.col - 1
                    mret.mat(i, j).x = m1.mat(j, i).x
                    mret.mat(i, j).y = -m1.mat(j, i).y
                Next j
            Next i
            Return mret

Error0:
            madj = tocmatrix(G_DATAERROR)
             Main.g_message = "複素共役行列の計算に問題があります。(madj)"
            Exit Function
    End Function

    ''' <summary>
    ''' Keeps m1's shape and position of every element, and only negates the y part of each one.
    ''' </summary>
    Public Function mconj(ByVal m1 As cmatrix) As cmatrix
    ' mconj(Mutil) 共役行列 ; m1 の複素共役行列を返す。 usage : mtx2 = mconj(mtx1)

        Dim mret As cmatrix, i As Integer, j As Integer
        On Error GoTo Error0
            mret.name = ""
            mret.row = m1.row
            mret.col = m1.col
            ReDim mret.mat(mret.row - 1, mret.col - 1)
            For i = 0 To mret.row - 1
                For j = 0 To mret.col - 1
                    mret.mat(i, j).x = m1.mat(i, j).x
                    mret.mat(i, j).y = -m1.mat(i, j).y
                Next j
            Next i
            Return mret

Error0:
            mconj = tocmatrix(G_DATAERROR)
             Main.g_message = "複素行列の計算に問題があります。(mconj)"
            Exit Function
    End Function

    ''' <summary>
    ''' Sums the main diagonal of a square real matrix and returns the sum as a 1*1 matrix.
    ''' </summary>
    Public Function mtrace(ByVal m1 As matrix) As matrix
    ' mtrace(Mutil) トレース ; 正方行列 m1 のトレースを計算し、1*1行列として返す。 usage : mtx2 = mtrace(mtx1)

        Dim mret As matrix, i As Integer, sss As Double
        On Error GoTo Error1
            mret.name = ""
            ' Only square inputs are accepted, so a 2*3 matrix goes to the error path.
            If (m1.row = m1.col) Then
                mret.row = 1
                mret.col = 1
                ReDim mret.mat(0, 0)
                sss = 0#
                For i = 0 To m1.row - 1
                    ' Adds the diagonal elements in order; for [[1,2],[3,4]] this gives 1 + 4 = 5.
                    sss = sss + m1.mat(i, i)
                Next i
                mret.mat(0, 0) = sss
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mtrace = tomatrix(G_DATAERROR)
             Main.g_message = "トレースの計算に問題があります。(mtrace)"
            Exit Function
    End Function

    ''' <summary>
    ''' Complex trace: the diagonal is summed with cplus, starting from ccomplex(0).
    ''' </summary>
    Public Function mtrace(ByVal m1 As cmatrix) As cmatrix
    ' mtrace(Mutil) トレース ; 複素正方行列 m1 のトレースを計算し、1*1行列として返す。 usage : mtx2 = mtrace(mtx1)

        Dim mret As cmatrix, i As Integer, sss As complex
        On Error GoTo Error1
            mret.name = ""
            If (m1.row = m1.col) Then
                mret.row = 1
                mret.col = 1
                ReDim mret.mat(0, 0)
                sss = ccomplex(0)
                For i = 0 To m1.row - 1
                    sss = cplus(sss, m1.mat(i, i))
                Next i
                mret.mat(0, 0) = sss
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mtrace = tocmatrix(G_DATAERROR)
             Main.g_message = "トレースの計算に問題があります。(cmtrace)"
            Exit Function
    End Function

    ''' <summary>
    ''' After checking that m1 is square, passes its array and order to mat_det and stores the
    ''' returned value as the single element of a 1*1 result.
    ''' </summary>
    Public Function mdet(ByVal m1 As matrix) As matrix
    ' mdet(Mutil) 行列式 ; 正方行列 m1 の行列式を計算し、1*1行列として返す。 usage : mtx2 = mdet(mtx1)

        Dim mret As matrix

        On Error GoTo Error1
            mret.name = ""
            If (m1.row = m1.col) Then
                mret.row = 1
                mret.col = 1
                ReDim mret.mat(0, 0)
                ' m1.row serves as the order because the branch has already checked that row
                ' equals col.
                mret.mat(0, 0) = mat_det(m1.mat, m1.row)
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mdet = tomatrix(G_DATAERROR)
             Main.g_message = "行列式の計算に問題があります。(mdet)"
            Exit Function
    End Function

    ''' <summary>
    ''' Complex determinant, with the same square check and 1*1 wrapping as the real overload.
    ''' </summary>
    Public Function mdet(ByVal m1 As cmatrix) As cmatrix
    ' mdet(Mutil) 行列式 ; 複素正方行列 m1 の行列式を計算し、1*1行列として返す。 usage : mtx2 = mdet(mtx1)

        Dim mret As cmatrix

        On Error GoTo Error1
            mret.name = ""
            If (m1.row = m1.col) Then
                mret.row = 1
                mret.col = 1
                ReDim mret.mat(0, 0)
                mret.mat(0, 0) = mat_det(m1.mat, m1.row)
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mdet = tocmatrix(G_DATAERROR)
             Main.g_message = "複素行列式の計算に問題があります。(mdet)"
            Exit Function
    End Function

    ''' <summary>
    ''' Inverts a square real matrix. The result array is sized n*n first and handed to mat_inv,
    ''' whose integer return decides success.
    ''' </summary>
    Public Function minv(ByVal m1 As matrix) As matrix
    ' minv(Mutil) 逆行列 ; 正方行列 m1 の逆行列を返す。計算できない場合は G_DATAERROR を返す。 usage : mtx2 = minv(mtx1)

        Dim mret As matrix, i As Integer
        On Error GoTo Error1
            mret.name = ""
            If (m1.row = m1.col) Then
                mret.row = m1.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                ' A return of 0 from mat_inv is treated as failure, so the partly filled result is
                ' discarded in favor of the data-error matrix.
                i = mat_inv(m1.mat, m1.row, mret.mat)
                If (i = 0) Then
                    GoTo Error1
                End If
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            minv = tomatrix(G_DATAERROR)
             Main.g_message = "逆行列の計算に問題があります。(minv)"
            Exit Function
    End Function

    ''' <summary>
    ''' Complex inverse, using the same pre-sized result array and the same 0-means-failure test on
    ''' mat_inv.
    ''' </summary>
    Public Function minv(ByVal m1 As cmatrix) As cmatrix
    ' minv(Mutil) 逆行列 ; 複素正方行列 m1 の逆行列を返す。計算できない場合は G_DATAERROR を返す。 usage : mtx2 = minv(mtx1)

        Dim mret As cmatrix, i As Integer
        On Error GoTo Error1
            mret.name = ""
            If (m1.row = m1.col) Then
                mret.row = m1.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                i = mat_inv(m1.mat, m1.row, mret.mat)
                If (i = 0) Then
                    GoTo Error1
                End If
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            minv = tocmatrix(G_DATAERROR)
             Main.g_message = "複素逆行列の計算に問題があります。(minv)"
            Exit Function
    End Function

    ''' <summary>
    ''' Builds the n*n identity matrix, with 1 on the diagonal (i = j) and 0 elsewhere.
    ''' </summary>
    Public Function imat(ByVal n As Integer) As matrix
    ' imat(Mutil) 単位行列 ; n*n の単位行列を作り、それを返す。 usage : mtx = imat(n)

        Dim mret As matrix, i As Integer, j As Integer
        On Error GoTo Error0
        ' Zero or negative orders are rejected before any allocation.
        If (n <= 0) Then
            GoTo Error0
        End If
        mret.row = n
        mret.col = n
        mret.name = ""
        ReDim mret.mat(n - 1, n - 1)
        For i = 0 To n - 1
            For j = 0 To n - 1
                If (i = j) Then
                    mret.mat(i, j) = 1#
                Else
                    mret.mat(i, j) = 0#
                End If
            Next j
        Next i
        Return mret
' This error path builds the 1*1 G_DATAERROR matrix directly instead of calling tomatrix, and
' leaves Main.g_message unchanged.
Error0:
        mret.row = 1
        mret.col = 1
        mret.name = ""
        ReDim mret.mat(0, 0)
        mret.mat(0, 0) = G_DATAERROR
        Return mret
    End Function

    ''' <summary>
    ''' Has three gates in order: the matrix must be square, chk_symmat must return 1, and mat_tri,
    ''' which fills the pre-sized result, must return a nonzero value. Failing any gate gives the
    ''' data-error matrix.
    ''' </summary>
    Public Function mtri(ByVal m1 As matrix) As matrix
    ' mtri(Mutil) 三角化 ; 正方行列 m1 を三角化した行列を返す。 usage : mtx2 = mtri(mtx1)

        Dim mret As matrix, ret As Integer
        On Error GoTo Error1
            mret.name = ""
            If (m1.row = m1.col) Then
                ret = chk_symmat(m1.mat, m1.row)
                If (ret = 1) Then
                    mret.row = m1.row
                    mret.col = m1.col
                    ReDim mret.mat(mret.row - 1, mret.col - 1)
                    ret = mat_tri(m1.mat, m1.row, mret.mat)
                    If (ret = 0) Then
                        GoTo Error1
                    End If
                Else
                    GoTo Error1
                End If
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mtri = tomatrix(G_DATAERROR)
            Main.g_message = "三角行列の計算に問題があります。(mtri)"
            Exit Function
    End Function

    ''' <summary>
    ''' Joins two real matrices side by side. Row counts must match and the column counts add, so a
    ''' 2*3 matrix joined with a 2*2 matrix gives a 2*5 matrix.
    ''' </summary>
    Public Function mccon(ByVal m1 As matrix, ByVal m2 As matrix) As matrix
    ' mccon(Mutil) 列の結合 ; 行数が等しい m1 と m2 を左右に連結して返す。 usage : mtx3 = mccon(mtx1, mtx2)

        Dim mret As matrix, i As Integer, j As Integer

        On Error GoTo Error1
            mret.name = ""

            If (m1.row = m2.row) Then
                mret.row = m1.row
                mret.col = m1.col + m2.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To m1.col - 1
                        mret.mat(i, j) = m1.mat(i, j)
                    Next j
                    For j = 0 To m2.col - 1
                        ' m2's columns are placed after m1's, so m2 column j lands in result
                        ' column m1.col + j; in the 2*3 plus 2*2 case that is columns 3 and 4.
                        mret.mat(i, m1.col + j) = m2.mat(i, j)
                    Next j
                Next i
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mccon = tomatrix(G_DATAERROR)
            Main.g_message = "行列の列の結合に問題があります。行数の違いが考えられます。(mccon)"
            Exit Function
    End Function

    ''' <summary>
    ''' Complex version of the side-by-side join, with the same row-count rule and column offset.
    ''' </summary>
    Public Function mccon(ByVal m1 As cmatrix, ByVal m2 As cmatrix) As cmatrix
    ' mccon(Mutil) 列の結合 ; 行数が等しい複素行列 m1 と m2 を左右に連結して返す。 usage : mtx3 = mccon(mtx1, mtx2)

        Dim mret As cmatrix, i As Integer, j As Integer

        On Error GoTo Error1
            mret.name = ""

            If (m1.row = m2.row) Then
                mret.row = m1.row
                mret.col = m1.col + m2.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To m1.col - 1
                        mret.mat(i, j) = m1.mat(i, j)
                    Next j
                    For j = 0 To m2.col - 1
                        mret.mat(i, m1.col + j) = m2.mat(i, j)
                    Next j
                Next i
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mccon = tocmatrix(G_DATAERROR)
            Main.g_message = "複素行列の列の結合に問題があります。行数の違いが考えられます。(mccon)"
            Exit Function
    End Function

    ''' <summary>
    ''' String version: it fills smat instead of mat, and its error result comes from
    ''' tosmatrix("error").
    ''' </summary>
    Public Function mccon(ByVal m1 As smatrix, ByVal m2 As smatrix) As smatrix
    ' mccon(Mutil) 列の結合 ; 行数が等しい文字列行列 m1 と m2 を左右に連結して返す。 usage : mtx3 = mccon(mtx1, mtx2)

        Dim mret As smatrix, i As Integer, j As Integer

        On Error GoTo Error1
            mret.name = ""

            If (m1.row = m2.row) Then
                mret.row = m1.row
                mret.col = m1.col + m2.col
                ReDim mret.smat(mret.row - 1, mret.col - 1)
                For i = 0 To mret.row - 1
                    For j = 0 To m1.col - 1
                        mret.smat(i, j) = m1.smat(i, j)
                    Next j
                    For j = 0 To m2.col - 1
                        mret.smat(i, m1.col + j) = m2.smat(i, j)
                    Next j
                Next i
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mccon = tosmatrix("error")
            Main.g_message = "文字列行列の列の結合に問題があります。行数の違いが考えられます。(mccon)"
            Exit Function
    End Function

    ''' <summary>
    ''' Stacks m1 above m2. Column counts must match and the row counts add, so a 2*3 matrix stacked
    ''' with a 4*3 matrix gives a 6*3 matrix.
    ''' </summary>
    Public Function mrcon(ByVal m1 As matrix, ByVal m2 As matrix) As matrix
    ' mrcon(Mutil) 行の結合 ; 列数が等しい m1 と m2 を上下に連結して返す。 usage : mtx3 = mrcon(mtx1, mtx2)

        Dim mret As matrix, i As Integer, j As Integer

        On Error GoTo Error1
            mret.name = ""

            If (m1.col = m2.col) Then
                mret.row = m1.row + m2.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                ' Columns are the outer loop here, the reverse of mccon; because each element is
                ' written once, the loop order does not change the result.
                For j = 0 To mret.col - 1
                    For i = 0 To m1.row - 1
                        mret.mat(i, j) = m1.mat(i, j)
                    Next i
                    For i = 0 To m2.row - 1
                        ' m2's rows start after m1's, so m2 row i becomes result row m1.row + i.
                        mret.mat(m1.row + i, j) = m2.mat(i, j)
                    Next i
                Next j
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mrcon = tomatrix(G_DATAERROR)
            Main.g_message = "行列の行の結合に問題があります。列数の違いが考えられます。(mrcon)"
            Exit Function
    End Function

    ''' <summary>
    ''' Complex version of the vertical stack, with the same column-count rule and row offset.
    ''' </summary>
    Public Function mrcon(ByVal m1 As cmatrix, ByVal m2 As cmatrix) As cmatrix
    ' mrcon(Mutil) 行の結合 ; 列数が等しい複素行列 m1 と m2 を上下に連結して返す。 usage : mtx3 = mrcon(mtx1, mtx2)

        Dim mret As cmatrix, i As Integer, j As Integer

        On Error GoTo Error1
            mret.name = ""

            If (m1.col = m2.col) Then
                mret.row = m1.row + m2.row
                mret.col = m1.col
                ReDim mret.mat(mret.row - 1, mret.col - 1)
                For j = 0 To mret.col - 1
                    For i = 0 To m1.row - 1
                        mret.mat(i, j) = m1.mat(i, j)
                    Next i
                    For i = 0 To m2.row - 1
                        mret.mat(m1.row + i, j) = m2.mat(i, j)
                    Next i
                Next j
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mrcon = tocmatrix(G_DATAERROR)
            Main.g_message = "複素行列の行の結合に問題があります。列数の違いが考えられます。(mrcon)"
            Exit Function
    End Function

    ''' <summary>
    ''' String version of the vertical stack; its error result is tosmatrix("error").
    ''' </summary>
    Public Function mrcon(ByVal m1 As smatrix, ByVal m2 As smatrix) As smatrix
    ' mrcon(Mutil) 行の結合 ; 列数が等しい文字列行列 m1 と m2 を上下に連結して返す。 usage : mtx3 = mrcon(mtx1, mtx2)

        Dim mret As smatrix, i As Integer, j As Integer

        On Error GoTo Error1
            mret.name = ""

            If (m1.col = m2.col) Then
                mret.row = m1.row + m2.row
                mret.col = m1.col
                ReDim mret.smat(mret.row - 1, mret.col - 1)
                For j = 0 To mret.col - 1
                    For i = 0 To m1.row - 1
                        mret.smat(i, j) = m1.smat(i, j)
                    Next i
                    For i = 0 To m2.row - 1
                        mret.smat(m1.row + i, j) = m2.smat(i, j)
                    Next i
                Next j
            Else
                GoTo Error1
            End If
            Return mret

Error1:
            mrcon = tosmatrix("error")
            Main.g_message = "文字列行列の行の結合に問題があります。列数の違いが考えられます。(mrcon)"
            Exit Function
    End Function

    ''' <summary>
    ''' r and c are one-based and converted to zero-based indices. For example, r = 2 and c = 3 read
    ''' mat(1, 2). There is no explicit bounds check: an out-of-range index raises a runtime error,
    ''' which On Error sends to Error0.
    ''' </summary>
    Public Function mcomp(ByVal m1 As matrix, ByVal r As Integer, ByVal c As Integer) As matrix
    ' mcomp(Mutil) 要素の取り出し ; m1 の第r行第c列の要素を取り出し、1*1行列にして返す。 usage : mtx2 = mcomp(mtx1, r, c)

        Dim mret As matrix

        On Error GoTo Error0
            ' The 1*1 result array is allocated before the element is read, so the copy has a
            ' place to go.
            ReDim mret.mat(0, 0)
            mret.name = ""
            mret.row = 1
            mret.col = 1
            mret.mat(0, 0) = m1.mat(r - 1, c - 1)

            Return mret

Error0:
            mcomp = tomatrix(G_DATAERROR)
            Main.g_message = "行列の" & Format(r + 1) & "行" & Format(c + 1) & "列の取得に問題があります。(mcomp)"
            Exit Function
    End Function

    ''' <summary>
    ''' Complex version of the single-element read, using the same one-based r and c.
    ''' </summary>
    Public Function mcomp(ByVal m1 As cmatrix, ByVal r As Integer, ByVal c As Integer) As cmatrix
    ' mcomp(Mutil) 要素の取り出し ; 複素行列 m1 の第r行第c列の要素を取り出し、1*1行列にして返す。 usage : mtx2 = mcomp(mtx1, r, c)

        Dim mret As cmatrix

        On Error GoTo Error0
            ReDim mret.mat(0, 0)
            mret.name = ""
            mret.row = 1
            mret.col = 1
            mret.mat(0, 0) = m1.mat(r - 1, c - 1)

            Return mret

Error0:
            mcomp = tocmatrix(G_DATAERROR)
            Main.g_message = "行列の" & Format(r + 1) & "行" & Format(c + 1) & "列の取得に問題があります。(mcomp)"
            Exit Function
    End Function

    ''' <summary>
    ''' String version of the single-element read; its error result is tosmatrix("error").
    ''' </summary>
    Public Function mcomp(ByVal m1 As smatrix, ByVal r As Integer, ByVal c As Integer) As smatrix
    ' mcomp(Mutil) 要素の取り出し ; 文字列行列 m1 の第r行第c列の要素を取り出し、1*1行列にして返す。 usage : mtx2 = mcomp(mtx1, r, c)

        Dim mret As smatrix

        On Error GoTo Error0
            ReDim mret.smat(0, 0)
            mret.name = ""
            mret.row = 1
            mret.col = 1
            mret.smat(0, 0) = m1.smat(r - 1, c - 1)

            Return mret

Error0:
            mcomp = tosmatrix("error")
            Main.g_message = "行列の" & Format(r + 1) & "行" & Format(c + 1) & "列の取得に問題があります。(mcomp)"
            Exit Function
    End Function

    ''' <summary>
    ''' Copies column c (one-based) into a column vector with m1.row rows. For example, a 3*4 matrix
    ''' with c = 2 gives a 3*1 matrix holding array column 1.
    ''' </summary>
    Public Function mccomp(ByVal m1 As matrix, ByVal c As Integer) As matrix
    ' mccomp(Mutil) 列の取り出し ; m1 の第c列を取り出し、m1.row * 1 行列として返す。 usage : mtx2 = mccomp(mtx1, c)

        Dim mret As matrix, i As Integer

        On Error GoTo Error0
            ReDim mret.mat(m1.row - 1, 0)
            mret.name = ""
            mret.row = m1.row
            mret.col = 1
            For i = 0 To m1.row - 1
                ' A c outside 1..m1.col fails on the first read and ends in the data-error result.
                mret.mat(i, 0) = m1.mat(i, c - 1)
            Next i
            Return mret

Error0:
            mccomp = tomatrix(G_DATAERROR)
            Main.g_message = "行列の" & Format(c + 1) & "列の取得に問題があります。(mccomp)"
            Exit Function
    End Function

    ''' <summary>
    ''' Complex version of the column read.
    ''' </summary>
    Public Function mccomp(ByVal m1 As cmatrix, ByVal c As Integer) As cmatrix
    ' mccomp(Mutil) 列の取り出し ; 複素行列 m1 の第c列を取り出し、m1.row * 1 行列として返す。 usage : mtx2 = mccomp(mtx1, c)

        Dim mret As cmatrix, i As Integer

        On Error GoTo Error0
            ReDim mret.mat(m1.row - 1, 0)
            mret.name = ""
            mret.row = m1.row
            mret.col = 1
            For i = 0 To m1.row - 1
                mret.mat(i, 0) = m1.mat(i, c - 1)
            Next i
            Return mret

Error0:
            mccomp = tocmatrix(G_DATAERROR)
            Main.g_message = "行列の" & Format(c + 1) & "列の取得に問題があります。(mccomp)"
            Exit Function
    End Function

    ''' <summary>
    ''' String version of the column read; its error result is tosmatrix("error").
    ''' </summary>
    Public Function mccomp(ByVal m1 As smatrix, ByVal c As Integer) As smatrix
    ' mccomp(Mutil) 列の取り出し ; 文字列行列 m1 の第c列を取り出し、m1.row * 1 行列として返す。 usage : mtx2 = mccomp(mtx1, c)

        Dim mret As smatrix, i As Integer

        On Error GoTo Error0
            ReDim mret.smat(m1.row - 1, 0)
            mret.name = ""
            mret.row = m1.row
            mret.col = 1
            For i = 0 To m1.row - 1
                mret.smat(i, 0) = m1.smat(i, c - 1)
            Next i
            Return mret

Error0:
            mccomp = tosmatrix("error")
            Main.g_message = "行列の" & Format(c + 1) & "列の取得に問題があります。(mccomp)"
            Exit Function
    End Function

    ''' <summary>
    ''' Copies row r (one-based) into a row vector of width m1.col. For example, r = 1 on a 2*3
    ''' matrix gives the 1*3 matrix holding array row 0.
    ''' </summary>
    Public Function mrcomp(ByVal m1 As matrix, ByVal r As Integer) As matrix
    ' mrcomp(Mutil) 行の取り出し ; m1 の第r行を取り出し、1 * m1.col 行列として返す。 usage : mtx2 = mrcomp(mtx1, r)

        Dim mret As matrix, i As Integer

        On Error GoTo Error0
            ReDim mret.mat(0, m1.col - 1)
            mret.name = ""
            mret.row = 1
            mret.col = m1.col
            For i = 0 To m1.col - 1
                ' A row r outside 1..m1.row raises a runtime error on the first read, which leads
                ' to Error0.
                mret.mat(0, i) = m1.mat(r - 1, i)
            Next i
            Return mret

Error0:
            mrcomp = tomatrix(G_DATAERROR)
            Main.g_message = "行列の" & Format(r + 1) & "行の取得に問題があります。(mrcomp)"
            Exit Function
    End Function

    ''' <summary>
    ''' Complex version of the row read.
    ''' </summary>
    Public Function mrcomp(ByVal m1 As cmatrix, ByVal r As Integer) As cmatrix
    ' mrcomp(Mutil) 行の取り出し ; 複素行列 m1 の第r行を取り出し、1 * m1.col 行列として返す。 usage : mtx2 = mrcomp(mtx1, r)

        Dim mret As cmatrix, i As Integer

        On Error GoTo Error0
            ReDim mret.mat(0, m1.col - 1)
            mret.name = ""
            mret.row = 1
            mret.col = m1.col
            For i = 0 To m1.col - 1
                mret.mat(0, i) = m1.mat(r - 1, i)
            Next i
            Return mret

Error0:
            mrcomp = tocmatrix(G_DATAERROR)
            Main.g_message = "行列の" & Format(r + 1) & "行の取得に問題があります。(mrcomp)"
            Exit Function
    End Function

    ''' <summary>
    ''' String version of the row read; its error result is tosmatrix("error").
    ''' </summary>
    Public Function mrcomp(ByVal m1 As smatrix, ByVal r As Integer) As smatrix
    ' mrcomp(Mutil) 行の取り出し ; 文字列行列 m1 の第r行を取り出し、1 * m1.col 行列として返す。 usage : mtx2 = mrcomp(mtx1, r)

        Dim mret As smatrix, i As Integer

        On Error GoTo Error0
            ReDim mret.smat(0, m1.col - 1)
            mret.name = ""
            mret.row = 1
            mret.col = m1.col
            For i = 0 To m1.col - 1
                mret.smat(0, i) = m1.smat(r - 1, i)
            Next i
            Return mret

Error0:
            mrcomp = tosmatrix("error")
            Main.g_message = "行列の" & Format(r + 1) & "行の取得に問題があります。(mrcomp)"
            Exit Function
    End Function

End Module
