' Computes partial correlation matrices and eigen-decompositions of symmetric real or Hermitian
' complex matrices. Every public routine first requires a square matrix that passes an exact
' symmetry or Hermitian test. It then hands the array to mat_inv or igen_vector2 and builds a
' fresh result matrix from what comes back. On any failure, including a runtime error caught by On
' Error, it returns a G_DATAERROR matrix and writes a message to the shared g_message.
Option Strict Off
Option Explicit On

Partial Module Mutil
	
	'Ver.2.1.9 G_DATAERROR の定義復活
	
    Public Function mpcorrel(ByVal m1 As matrix) As matrix '偏相関係数行列
        Dim i, j, flag As Integer
        Dim msub, minv As matrix

        On Error GoTo G_ERROR

        msub.name = ""
        minv.name = ""

        If m1.row <> m1.col Then GoTo G_ERROR
        flag = chk_symmat(m1.mat, m1.row)
        If flag <> 1 Then GoTo G_ERROR
        'check symmetric
        msub.row = m1.row
        msub.col = m1.col
        minv.row = m1.row
        minv.col = m1.col

        ReDim msub.mat(msub.row - 1, msub.col - 1)
        ReDim minv.mat(minv.row - 1, minv.col - 1)

        ' mat_inv reports failure with 0, for example when the matrix is singular.
        flag = mat_inv(m1.mat, m1.row, minv.mat)
        If flag = 0 Then GoTo G_ERROR

        For i = 0 To msub.row - 1
            For j = 0 To msub.col - 1
                ' Each entry is the inverse entry divided by the square roots of its two diagonal
                ' entries, with the sign flipped. For an inverse of [[2,-1],[-1,2]], the
                ' off-diagonal entries become 1/√2/√2 = 0.5. The diagonal always comes out as -1
                ' rather than 1.
                msub.mat(i, j) = -minv.mat(i, j) / Math.Pow(minv.mat(i, i), 0.5) / Math.Pow(minv.mat(j, j), 0.5)
            Next j
        Next i

        mpcorrel = msub
        Exit Function

G_ERROR:
        ' The error matrix comes from tomatrix, so callers still receive a matrix value on
        ' failure.
        mpcorrel = tomatrix(G_DATAERROR)
        g_message = "偏相関行列の計算に問題があります。(mpcorrel)"
        Exit Function

    End Function

    Public Function mivec(ByVal m1 As matrix, ByVal mode As Integer) As matrix '対称実行列の固有ベクトル
        Dim i, j, flag As Integer
        Dim eval() As Double
        Dim evec(,) As Double
        Dim mrtn As matrix

        On Error GoTo G_ERROR

        mrtn.name = ""

        If m1.row <> m1.col Then GoTo G_ERROR
        flag = chk_symmat(m1.mat, m1.row)
        If flag <> 1 Then GoTo G_ERROR
        'check symmetric

        ReDim eval(m1.row - 1)
        ReDim evec(m1.row - 1, m1.col - 1)
        flag = igen_vector2(m1.mat, m1.row, eval, evec)
        If flag = 0 Then GoTo G_ERROR

        mrtn.row = m1.row
        mrtn.col = m1.col
        ReDim mrtn.mat(mrtn.row - 1, mrtn.col - 1)
        ' With mode 0 the result is a diagonal matrix holding the eigenvalues. Any other mode
        ' value returns the eigenvector array.
        If mode = 0 Then '固有値行列 
            For i = 0 To mrtn.row - 1
                For j = 0 To mrtn.col - 1
                    If i = j Then
                        mrtn.mat(i, j) = eval(i)
                    Else
                        mrtn.mat(i, j) = 0
                    End If
                Next j
            Next i
        Else '固有ベクトル行列、横一行
            For i = 0 To mrtn.row - 1
                For j = 0 To mrtn.col - 1
                    ' Eigenvectors are copied in the same index layout that igen_vector2 filled
                    ' them.
                    mrtn.mat(i, j) = evec(i, j)
                Next j
            Next i
        End If
        mivec = mrtn
        Exit Function


G_ERROR:
        mivec = tomatrix(G_DATAERROR)
        g_message = "固有値・固有ベクトルの計算に問題があります。対称行列でない場合もあります。(mivec)"
        Exit Function

    End Function

    Public Function mivec(ByVal m1 As cmatrix, ByVal mode As Integer) As cmatrix '対称実行列の固有ベクトル
        Dim i, j, flag As Integer
        Dim eval() As complex
        Dim evec(,) As complex
        Dim mrtn As cmatrix

        On Error GoTo G_ERROR

        mrtn.name = ""

        If m1.row <> m1.col Then GoTo G_ERROR
        ' The complex overload needs a Hermitian matrix rather than a symmetric one.
        flag = chk_hermat(m1.mat, m1.row)
        If flag <> 1 Then GoTo G_ERROR
        'check symmetric

        ReDim eval(m1.row - 1)
        ReDim evec(m1.row - 1, m1.col - 1)
        flag = igen_vector2(m1.mat, m1.row, eval, evec)
        If flag = 0 Then GoTo G_ERROR

        mrtn.row = m1.row
        mrtn.col = m1.col
        ReDim mrtn.mat(mrtn.row - 1, mrtn.col - 1)
        If mode = 0 Then '固有値行列 
            For i = 0 To mrtn.row - 1
                For j = 0 To mrtn.col - 1
                    If i = j Then
                        mrtn.mat(i, j) = eval(i)
                    Else
                        ' Off-diagonal zeros must be complex values, so ccomplex(0) is used
                        ' instead of a plain 0.
                        mrtn.mat(i, j) = ccomplex(0)
                    End If
                Next j
            Next i
        Else '固有ベクトル行列、横一行
            For i = 0 To mrtn.row - 1
                For j = 0 To mrtn.col - 1
                    mrtn.mat(i, j) = evec(i, j)
                Next j
            Next i
        End If
        mivec = mrtn

        Exit Function


G_ERROR:
        mivec = tocmatrix(G_DATAERROR)
        g_message = "固有値・固有ベクトルの計算に問題があります。エルミート行列でない場合もあります。(mivec)"
        Exit Function

    End Function

    Public Function chk_symmat(ByVal mat(,) As Double, ByVal n As Integer) As Integer
        '対称行列かチエック
        Dim i, j As Integer
        Dim flag As Integer = 1
        For i = 0 To n - 1
            ' Only the lower triangle and the diagonal are scanned, because each pair is compared
            ' against its mirror. The comparison is exact, so a rounding difference in the last
            ' bit makes the test fail. With n = 0 the loops are skipped and the result is 1.
            For j = 0 To i
                If mat(i, j) <> mat(j, i) Then
                    flag = 0
                    GoTo fnt_end
                End If
            Next j
        Next i

fnt_end:
        chk_symmat = flag
    End Function

    Public Function chk_hermat(ByVal mat(,) As complex, ByVal n As Integer) As Integer
        'Ver.2.2.0 byRef -> ByVal
        'エルミート行列かどうかチェック
        Dim i, j As Integer
        Dim flag As Integer = 1
        For i = 0 To n - 1
            For j = 0 To i
                ' On the diagonal, where i = j, the imaginary part must equal its own negation, so
                ' it has to be zero.
                If mat(i, j).x <> mat(j, i).x Or mat(i, j).y <> -mat(j, i).y Then
                    flag = 0
                    GoTo fnt_end
                End If
            Next j
        Next i

fnt_end:
        chk_hermat = flag
    End Function

End Module
