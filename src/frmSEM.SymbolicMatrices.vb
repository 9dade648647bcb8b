' Implements symbolic matrix algebra on strings and builds the model's coefficient and two-way
' matrices from the grids. An expression is a sum of terms, each led by + or -, such as "+a*b-c".
' The empty string means zero and "+1" means one. multistr, plusstr, minusstr and changesign
' provide the arithmetic that matdetstr (cofactor expansion), matinvstr and matinvnumstr
' (adjugate) and the matrix products build on. set_bmat, set_bmatx and set_eemat fill the shared
' arrays b, bx and ee from griddata and the data pages: asymmetric cells are read as directed
' coefficients and symmetric pairs as two-way terms. Option Compare Text makes the file's string =
' and InStr comparisons case-insensitive.
Option Compare Text

Partial Public Class frmSEM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Multiplies two single signed terms. +1 and -1 act as identities, with -1 applied through
    ''' changesign; otherwise the signs combine by the usual rule and the bodies are joined with *.
    ''' For example, "-a" and "-b" give "+a*b", and "+a" and "-b" give "-a*b". Both inputs are
    ''' expected to start with a sign, and the final Else catches every pair not matched above.
    ''' </summary>
    Private Function multiststr(ByVal st1 As String, ByVal st2 As String) As String
        On Error GoTo ker
        Dim st As String

        If st1 = "+1" Then
            st = st2
        ElseIf st2 = "+1" Then
            st = st1
        ElseIf st1 = "-1" Then
            st = changesign(st2)
        ElseIf st2 = "-1" Then
            st = changesign(st1)
        ElseIf SLeft(st1, 1) = "+" And SLeft(st2, 1) = "+" Then
            st = "+" & SRight(st1, Len(st1) - 1) & "*" & SRight(st2, Len(st2) - 1)
        ElseIf SLeft(st1, 1) = "+" And SLeft(st2, 1) = "-" Then
            st = "-" & SRight(st1, Len(st1) - 1) & "*" & SRight(st2, Len(st2) - 1)
        ElseIf SLeft(st1, 1) = "-" And SLeft(st2, 1) = "+" Then
            st = "-" & SRight(st1, Len(st1) - 1) & "*" & SRight(st2, Len(st2) - 1)
        Else
            st = "+" & SRight(st1, Len(st1) - 1) & "*" & SRight(st2, Len(st2) - 1)
        End If

        Return st
        Exit Function
ker:
        Return "ERROR"
    End Function

    ''' <summary>
    ''' Multiplies two sums by distributing every term of st1 over every term of st2 and
    ''' concatenating the partial products, with no collection of like terms. An empty operand is
    ''' zero, so the product is empty.
    ''' </summary>
    Private Function multistr(ByVal st1 As String, ByVal st2 As String) As String
        On Error GoTo ker
        Dim term1 As String
        Dim term2 As String
        Dim s1 As String
        Dim s2 As String
        Dim sx1 As String
        Dim sx2 As String
        Dim open_st As String
        Dim open_st2 As String
        Dim lenst1 As Integer
        Dim lenst2 As Integer
        Dim st As String

        If st1 = "" Or st2 = "" Then
            st = ""
        ElseIf st1 = "+1" Then
            st = st2
        ElseIf st2 = "+1" Then
            st = st1
        ElseIf st1 = "-1" Then
            st = changesign(st2)
        ElseIf st2 = "-1" Then
            st = changesign(st1)
        Else
            st = ""


            ' Copies with a trailing @ and with each sign turned into @ give the marker positions;
            ' the terms themselves are sliced from the untouched st1 and st2 at the same offsets.
            sx1 = st1 & "@"
            sx2 = st2 & "@"

            sx1 = change_string(sx1, "+", "@")
            sx1 = change_string(sx1, "-", "@")
            sx2 = change_string(sx2, "+", "@")
            sx2 = change_string(sx2, "-", "@")

            open_st = sx1
            s1 = st1
            ' Searching from position 2 skips the term's own leading sign. Trace for "+a-b": the
            ' marker copy is "@a@b@" and the next marker is at 3, so term1 is "+a". Both strings
            ' then drop two characters, leaving "@b@" and "-b", which yields "-b", and the lone
            ' "@" left over ends the loop. Every + or - splits a term.
            lenst1 = InStr(2, open_st, "@")
            Do Until lenst1 <= 0
                term1 = SLeft(s1, lenst1 - 1)
                open_st2 = sx2
                s2 = st2
                lenst2 = InStr(2, open_st2, "@")
                Do Until lenst2 <= 0
                    term2 = SLeft(s2, lenst2 - 1)

                    st += multiststr(term1, term2)

                    open_st2 = SRight(open_st2, Len(open_st2) - lenst2 + 1)
                    s2 = SRight(s2, Len(s2) - lenst2 + 1)
                    lenst2 = InStr(2, open_st2, "@")
                Loop
                open_st = SRight(open_st, Len(open_st) - lenst1 + 1)
                s1 = SRight(s1, Len(s1) - lenst1 + 1)
                lenst1 = InStr(2, open_st, "@")
            Loop
        End If


        Return st
        Exit Function
ker:
        Return "ERROR"
    End Function

    ''' <summary>
    ''' Addition is plain concatenation because each term carries its own sign; adding "" to x gives
    ''' x.
    ''' </summary>
    Private Function plusstr(ByVal st1 As String, ByVal st2 As String) As String
        On Error GoTo ker

        Dim st As String

        st = st1 & st2
        Return st
        Exit Function
ker:
        Return "ERROR"
    End Function

    ''' <summary>
    ''' Negates an expression by flipping every + to - and every - to +.
    ''' </summary>
    Private Function changesign(ByVal st As String) As String
        On Error GoTo ker
        Dim i As Integer
        Dim s As String

        If st = "" Then
            Return ""
        End If

        s = st

        ' Three passes with @ as a temporary marker are needed, because swapping directly would
        ' turn the new signs back. "+a-b" becomes "@a-b", then "@a+b", then "-a+b".
        i = InStr(1, s, "+")
        Do Until i <= 0
            s = SLeft(s, i - 1) & "@" & SRight(s, Len(s) - i)
            i = InStr(i + 1, s, "+")
        Loop

        i = InStr(1, s, "-")
        Do Until i <= 0
            s = SLeft(s, i - 1) & "+" & SRight(s, Len(s) - i)
            i = InStr(i + 1, s, "-")
        Loop

        i = InStr(1, s, "@")
        Do Until i <= 0
            s = SLeft(s, i - 1) & "-" & SRight(s, Len(s) - i)
            i = InStr(i + 1, s, "@")
        Loop
        Return s
        Exit Function
ker:
        ' Under Option Compare Text this still compares equal to "ERROR" in callers.
        Return "Error"

    End Function


    ''' <summary>
    ''' Subtraction appends the negated second operand, so "+a" minus "+b-c" gives "+a-b+c".
    ''' </summary>
    Private Function minusstr(ByVal st1 As String, ByVal st2 As String) As String
        On Error GoTo ker

        Dim st As String

        st = st1 & changesign(st2)
        Return st
        Exit Function
ker:
        Return "ERROR"

    End Function

    ''' <summary>
    ''' Computes the determinant of the n-by-n string matrix by cofactor expansion along row 0,
    ''' recursing on each minor, so the work grows as n factorial. Empty cells are zeros and drop
    ''' out through multistr.
    ''' </summary>
    Private Function matdetstr(ByVal n As Integer, ByVal mat(,) As String) As String
        On Error GoTo ker

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim d As String
        Dim dd(,) As String


        d = ""

        If n = 1 Then
            d = mat(0, 0)
            Return d
            Exit Function
        End If

        ' dd is the minor without row 0 and column j. Columns left of j keep their index, and
        ' those at or right of j shift left by one.
        ReDim dd(n - 2, n - 2)

        For j = 0 To n - 1
            For i = 0 To n - 2
                For k = 0 To n - 2
                    If k < j Then
                        dd(i, k) = mat(i + 1, k)
                    Else
                        dd(i, k) = mat(i + 1, k + 1)
                    End If
                Next
            Next


            ' Cofactor signs alternate along the first row. For [[+a,+b],[+c,+d]], j=0 gives
            ' "+a*d" and j=1 subtracts "+b*c", so the result is "+a*d-b*c".
            If (j) Mod 2 = 0 Then
                d = plusstr(d, multistr(mat(0, j), matdetstr(n - 1, dd)))
            Else
                d = minusstr(d, multistr(mat(0, j), matdetstr(n - 1, dd)))
            End If
        Next
        Return d
        Exit Function
ker:
        Return "ERROR"

    End Function

    ''' <summary>
    ''' Writes the symbolic inverse into imat as the adjugate divided by the determinant; the caller
    ''' must size imat n by n beforehand. Returns 0 on success, and 1 when the determinant is empty
    ''' (zero) or an error is raised.
    ''' </summary>
    Private Function matinvstr(ByVal n As Integer, ByVal mat(,) As String, ByRef imat(,) As String) As Integer
        On Error GoTo ker
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim d As String
        Dim dd(,) As String
        Dim dt As String


        ReDim dd(n - 2, n - 2)

        dt = matdetstr(n, mat)
        If dt = "" Or dt = "ERROR" Then
            Return 1
            Exit Function
        End If


        ' For each (j,k), dd is the minor without row j and column k; the four branches shift the
        ' row and column indices past the removed ones.
        For j = 0 To n - 1
            For k = 0 To n - 1
                For i = 0 To n - 2
                    For l = 0 To n - 2
                        If i < j And l < k Then
                            dd(i, l) = mat(i, l)
                        ElseIf i < j And l >= k Then
                            dd(i, l) = mat(i, l + 1)
                        ElseIf i >= j And l < k Then
                            dd(i, l) = mat(i + 1, l)
                        Else
                            dd(i, l) = mat(i + 1, l + 1)
                        End If
                    Next
                Next
                d = matdetstr(n - 1, dd)

                ' The cofactor of (j,k) is stored at (k,j), which transposes the cofactor matrix
                ' into the adjugate.
                If (j + k) Mod 2 = 0 Then
                    imat(k, j) = d
                Else
                    imat(k, j) = changesign(d)
                End If
            Next

        Next
        ' Non-empty entries get the division appended unless the determinant is exactly "+1". A
        ' "+1" entry becomes "+1/(dt)"; anything else is wrapped, so "-b" with dt "+a*d-b*c"
        ' becomes "+(-b)/(+a*d-b*c)", a single + term.
        For j = 0 To n - 1
            For k = 0 To n - 1
                If imat(j, k) <> "" And dt <> "+1" Then
                    If imat(j, k) = "+1" Then
                        imat(j, k) = imat(j, k) & "/(" & dt & ")"
                    Else
                        imat(j, k) = "+(" & imat(j, k) & ")/(" & dt & ")"
                    End If
                End If
            Next
        Next
        Return 0
        Exit Function
ker:
        Return 1
    End Function

    ''' <summary>
    ''' Builds the same adjugate as matinvstr but leaves out the division, so imat holds only the
    ''' adjugate. The determinant is computed solely to reject a zero or failing matrix with 1, and
    ''' dividing by it is left to the caller.
    ''' </summary>
    Private Function matinvnumstr(ByVal n As Integer, ByVal mat(,) As String, ByRef imat(,) As String) As Integer
        On Error GoTo ker
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim d As String
        Dim dd(,) As String
        Dim dt As String


        ReDim dd(n - 2, n - 2)

        dt = matdetstr(n, mat)
        If dt = "" Or dt = "ERROR" Then
            Return 1
            Exit Function
        End If


        For j = 0 To n - 1
            For k = 0 To n - 1
                For i = 0 To n - 2
                    For l = 0 To n - 2
                        If i < j And l < k Then
                            dd(i, l) = mat(i, l)
                        ElseIf i < j And l >= k Then
                            dd(i, l) = mat(i, l + 1)
                        ElseIf i >= j And l < k Then
                            dd(i, l) = mat(i + 1, l)
                        Else
                            dd(i, l) = mat(i + 1, l + 1)
                        End If
                    Next
                Next
                d = matdetstr(n - 1, dd)

                If (j + k) Mod 2 = 0 Then
                    imat(k, j) = d
                Else
                    imat(k, j) = changesign(d)
                End If
            Next

        Next

        Return 0
        Exit Function
ker:
        Return 1
    End Function


    ''' <summary>
    ''' Computes the symbolic n-by-n product mc = ma*mb, with each entry the sum over k of
    ''' ma(j,k)*mb(k,i). The k=0 step assigns rather than appends, so earlier contents of mc are
    ''' discarded; mc must be preallocated.
    ''' </summary>
    Private Function multimatstr(ByVal n As Integer, ByVal ma(,) As String, ByVal mb(,) As String, ByRef mc(,) As String) As Integer
        On Error GoTo ker
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        For j = 0 To n - 1
            For i = 0 To n - 1
                For k = 0 To n - 1
                    If k = 0 Then
                        mc(j, i) = multistr(ma(j, k), mb(k, i))
                    Else
                        mc(j, i) = plusstr(mc(j, i), multistr(ma(j, k), mb(k, i)))
                    End If
                Next
            Next
        Next
        Return 0
        Exit Function
ker:
        Return 1
    End Function

    ''' <summary>
    ''' Rectangular form of the product: ma is m by p, mb is p by n, and mc receives the m-by-n
    ''' result, again preallocated by the caller.
    ''' </summary>
    Private Function multimatstr2(ByVal m As Integer, ByVal p As Integer, ByVal n As Integer, ByVal ma(,) As String, ByVal mb(,) As String, ByRef mc(,) As String) As Integer
        On Error GoTo ker
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        For j = 0 To m - 1
            For i = 0 To n - 1
                For k = 0 To p - 1
                    If k = 0 Then
                        mc(j, i) = multistr(ma(j, k), mb(k, i))
                    Else
                        mc(j, i) = plusstr(mc(j, i), multistr(ma(j, k), mb(k, i)))
                    End If
                Next
            Next
        Next
        Return 0
        Exit Function
ker:
        Return 1
    End Function

    ''' <summary>
    ''' Rebuilds b, the square matrix over the outvarno output variables, from griddata, whose row
    ''' and column outvar(j)+1 belong to variable j. A cell counts as a directed coefficient only
    ''' when it is non-empty and differs from its mirror cell; symmetric pairs are left to
    ''' set_eemat.
    ''' </summary>
    Private Function set_bmat() As Integer
        On Error GoTo ker
        Dim j1 As Integer
        Dim j2 As Integer
        Dim k As Integer
        Dim st1 As String
        Dim st2 As String
        Dim greadrow As Integer

        greadrow = gr_rownumber

        ReDim b(outvarno - 1, outvarno - 1)
        For j1 = 0 To outvarno - 1
            For j2 = 0 To outvarno - 1
                If j1 = j2 Then
                    ' Variables with outvarcheck of 1 or more get +1 on the diagonal. Others take
                    ' the first asymmetric non-empty cell found down their column, and if none
                    ' exists the entry keeps the value ReDim gave it.
                    If outvarcheck(j1) >= 1 Then
                        b(j1, j2) = "+1"
                    Else
                        For k = 0 To greadrow - 1
                            st1 = griddata(k + 1, outvar(j1) + 1)
                            st2 = griddata(outvar(j1) + 1, k + 1)
                            If st1 <> "" And st1 <> st2 Then
                                b(j1, j2) = setsign(st1)
                                Exit For
                            End If
                        Next
                    End If
                Else
                    ' Off the diagonal, b(j1,j2) comes from row outvar(j1), column outvar(j2); an
                    ' empty or symmetric pair gives "" (zero).
                    st1 = griddata(outvar(j1) + 1, outvar(j2) + 1)
                    st2 = griddata(outvar(j2) + 1, outvar(j1) + 1)
                    If st1 <> "" And st1 <> st2 Then
                        b(j1, j2) = setsign(st1)
                    Else
                        b(j1, j2) = ""
                    End If
                End If
            Next
        Next

        Return 0
        Exit Function
ker:
        Return 1
    End Function


    ''' <summary>
    ''' Numeric counterpart of set_bmat that fills the Double matrix bx using the same cell
    ''' selection rules. A numeric cell is used through Val. A non-numeric cell is taken as a
    ''' parameter name, matched case-insensitively against paramname, and replaced by the value at
    ''' the same index in vp.
    ''' </summary>
    Private Function set_bmatx(ByRef vp() As Double) As Integer
        On Error GoTo ker
        Dim j1 As Integer
        Dim j2 As Integer
        Dim j3 As Integer
        Dim k As Integer
        Dim st1 As String
        Dim st2 As String
        Dim greadrow As Integer


        greadrow = gr_rownumber

        ReDim bx(outvarno - 1, outvarno - 1)
        For j1 = 0 To outvarno - 1
            For j2 = 0 To outvarno - 1
                If j1 = j2 Then
                    If outvarcheck(j1) >= 1 Then
                        bx(j1, j2) = 1
                    Else
                        For k = 0 To greadrow - 1
                            st1 = griddata(k + 1, outvar(j1) + 1)
                            st2 = griddata(outvar(j1) + 1, k + 1)
                            If st1 <> "" And st1 <> st2 And IsNumeric(st1) = True Then
                                bx(j1, j2) = Val(st1)
                                Exit For
                            ElseIf st1 <> "" And st1 <> st2 And IsNumeric(st1) <> True Then
                                ' If no parameter name matches, the diagonal entry stays at 0 from
                                ' the ReDim, and the search down the column still stops at this
                                ' cell.
                                For j3 = 0 To paramno - 1
                                    If UCase(paramname(j3)) = UCase(st1) Then
                                        bx(j1, j2) = vp(j3)
                                        Exit For
                                    End If
                                Next
                                Exit For
                            End If
                        Next
                    End If
                Else
                    st1 = griddata(outvar(j1) + 1, outvar(j2) + 1)
                    st2 = griddata(outvar(j2) + 1, outvar(j1) + 1)
                    If st1 <> "" And st1 <> st2 And IsNumeric(st1) = True Then
                        bx(j1, j2) = Val(st1)
                    ElseIf st1 <> "" And st1 <> st2 And IsNumeric(st1) <> True Then
                        bx(j1, j2) = setsign(st1)

                        For j3 = 0 To paramno - 1
                            If UCase(paramname(j3)) = UCase(st1) Then
                                bx(j1, j2) = vp(j3)
                                Exit For
                            End If
                        Next
                    Else
                        ' An empty or symmetric pair contributes no directed coefficient, so the
                        ' entry is 0.
                        bx(j1, j2) = 0
                    End If
                End If
            Next
        Next

        Return 0
        Exit Function
ker:
        Return 1
    End Function


    ''' <summary>
    ''' Rebuilds ee, the symmetric matrix of two-way terms among output variables, in one of three
    ''' modes chosen by the data radio buttons. The modes are covariances computed from raw data,
    ''' values read from a matrix on the data page, and symbolic placeholders when there is no data.
    ''' In every mode, symmetric off-diagonal values fixed in griddata take precedence. Variables
    ''' whose outvarcheck is not 1 get +1 on the diagonal and only fixed values off it.
    ''' </summary>
    Private Function set_eemat() As Integer
        On Error GoTo ker
        Dim kk() As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim dx As Double
        Dim dy As Double
        Dim dsx As Double
        Dim dsy As Double
        Dim dsxy As Double
        Dim num As Integer
        Dim st1 As String
        Dim st2 As String
        Dim dd1 As Double
        Dim dd2 As Double
        Dim da1 As Double
        Dim da2 As Double
        Dim da3 As Double
        Dim dr As Double
        Dim s1 As String
        Dim s2 As String
        Dim page As Integer

        ReDim kk(outvarno - 1)
        ' page is zero-based, while the text box holds a one-based page number.
        page = Val(txtDataPage.Text) - 1
        ReDim ee(outvarno - 1, outvarno - 1)

        If rdbData2.Checked = True Then

            ' kk(i) is the data column whose header in row 0 of the page equals outvarname(i). If
            ' several columns match, the last one wins; if none matches, kk(i) stays 0.
            For i = 0 To outvarno - 1
                For j = 0 To g_colnumber(Val(txtDataPage.Text) - 1) - 1
                    If g_grid(page, 0, j + 1) = outvarname(i) Then
                        kk(i) = j
                    End If
                Next
            Next

            For i = 0 To outvarno - 1
                For j = 0 To outvarno - 1
                    If outvarcheck(i) = 1 And outvarcheck(j) = 1 Then
                        s1 = griddata(outvar(i) + 1, outvar(j) + 1)
                        s2 = griddata(outvar(j) + 1, outvar(i) + 1)

                        ' A symmetric fixed pair is used as is. A pair of empty cells means the
                        ' two variables have no two-way term, giving "".
                        If i <> j And s1 <> "" And s1 = s2 Then
                            ee(i, j) = setsign(s1)
                        ElseIf i <> j And s1 = "" And s2 = "" Then
                            ee(i, j) = ""
                        Else
                            dx = 0
                            dy = 0
                            dsx = 0
                            dsy = 0
                            dsxy = 0
                            num = 0
                            ' Only rows where both variables have a value are used, and the sums
                            ' feed population moments divided by num rather than num-1. Example: x
                            ' = 1,2,3 and y = 2,4,6 give means 2 and 4, variances 2/3 and 8/3 and
                            ' covariance 4/3, so the correlation is (4/3)/sqrt(16/9) = 1.
                            For k = 0 To g_rownumber(page) - 1
                                st1 = g_grid(page, k + 1, kk(i) + 1)
                                st2 = g_grid(page, k + 1, kk(j) + 1)
                                If st1 <> "" And st2 <> "" Then
                                    dd1 = Val(st1)
                                    dd2 = Val(st2)
                                    dx += dd1
                                    dy += dd2
                                    dsx += dd1 ^ 2
                                    dsy += dd2 ^ 2
                                    dsxy += dd1 * dd2
                                    num = num + 1
                                End If
                            Next

                            ' If no row qualifies, num is 0 and these Double divisions yield NaN
                            ' rather than raising an error.
                            dx = dx / num
                            dy = dy / num
                            da1 = dsx / num - dx ^ 2
                            da2 = dsy / num - dy ^ 2
                            da3 = dsxy / num - dx * dy

                            dr = da3 / (da1 * da2) ^ 0.5

                            ' With chkStandard checked the entry is the correlation, otherwise the
                            ' covariance; on the diagonal this gives 1 or the variance.
                            If chkStandard.Checked = True Then
                                dr = da3 / (da1 * da2) ^ 0.5
                            Else
                                dr = da3
                            End If

                            ee(i, j) = setsign(Format(dr, ""))
                        End If
                    Else
                        If i = j Then
                            ee(i, j) = "+1"
                        Else
                            s1 = griddata(outvar(i) + 1, outvar(j) + 1)
                            s2 = griddata(outvar(j) + 1, outvar(i) + 1)
                            If s1 <> "" And s1 = s2 Then
                                ee(i, j) = setsign(s1)
                            Else
                                ee(i, j) = ""
                            End If
                        End If
                    End If
                Next
            Next

        ElseIf rdbData3.Checked = True Then

            ' For matrix input, the header row gives each variable's column and the same offset is
            ' used as its row, so the page's rows must follow the column order.
            For i = 0 To obsvarno - 1
                For j = 0 To g_colnumber(Val(txtDataPage.Text) - 1) - 1
                    If g_grid(page, 0, j + 1) = outvarname(i) Then
                        kk(i) = j
                    End If
                Next
            Next

            For i = 0 To outvarno - 1
                For j = 0 To outvarno - 1
                    If outvarcheck(i) = 1 And outvarcheck(j) = 1 Then
                        s1 = griddata(outvar(i) + 1, outvar(j) + 1)
                        s2 = griddata(outvar(j) + 1, outvar(i) + 1)
                        ' Off the diagonal, a symmetric fixed value wins. Otherwise, and for every
                        ' diagonal cell, the entry is read from the page's matrix at row kk(i)+1,
                        ' column kk(j)+1.
                        If i <> j And s1 <> "" And s1 = s2 Then
                            ee(i, j) = setsign(s1)
                        Else
                            ee(i, j) = setsign(g_grid(page, kk(i) + 1, kk(j) + 1))
                        End If
                    Else
                        If i = j Then
                            ee(i, j) = "+1"
                        Else
                            s1 = griddata(outvar(i) + 1, outvar(j) + 1)
                            s2 = griddata(outvar(j) + 1, outvar(i) + 1)
                            If s1 <> "" And s1 = s2 Then
                                ee(i, j) = setsign(s1)
                            Else
                                ee(i, j) = ""
                            End If
                        End If
                    End If
                Next
            Next

        ElseIf rdbData1.Checked Then

            For i = 0 To outvarno - 1
                For j = 0 To outvarno - 1
                    ' Without data, free entries become placeholder symbols "$r,c" built from
                    ' one-based variable indices.
                    If outvarcheck(i) = 1 And outvarcheck(j) = 1 Then
                        If i = j Then
                            ' A standardized variance is fixed at 1; otherwise the variance is its
                            ' own symbol, such as "+$3,3" when outvar(i) is 2.
                            If chkStandard.Checked = True Then
                                ee(i, j) = "+1"
                            Else
                                ee(i, j) = "+$" & Format(outvar(i) + 1, "") & "," & Format(outvar(j) + 1, "")
                            End If
                        Else
                            s1 = griddata(outvar(i) + 1, outvar(j) + 1)
                            s2 = griddata(outvar(j) + 1, outvar(i) + 1)
                            If i <> j And s1 <> "" And s1 = s2 Then
                                ee(i, j) = setsign(s1)
                            Else
                                ' Min and max order the indices so that (i,j) and (j,i) get the
                                ' same symbol, keeping ee symmetric. For example, outvar values 4
                                ' and 2 give "+$3,5" both ways.
                                ee(i, j) = "+$" & Format(Math.Min(outvar(i), outvar(j)) + 1, "") & "," & Format(Math.Max(outvar(i), outvar(j)) + 1, "")
                            End If
                        End If
                    Else
                        If i = j Then
                            ee(i, j) = "+1"
                        Else
                            s1 = griddata(outvar(i) + 1, outvar(j) + 1)
                            s2 = griddata(outvar(j) + 1, outvar(i) + 1)
                            If s1 <> "" And s1 = s2 Then
                                ee(i, j) = setsign(s1)
                            Else
                                ee(i, j) = ""
                            End If
                        End If
                    End If
                Next
            Next
        End If


        ' A final setsign pass runs over every entry, whichever branch filled it, including
        ' entries that no branch set when no radio button is checked.
        For i = 0 To outvarno - 1
            For j = 0 To outvarno - 1
                ee(i, j) = setsign(ee(i, j))
            Next
        Next

        Return 0
        Exit Function
ker:
        Return 1
    End Function


End Class
