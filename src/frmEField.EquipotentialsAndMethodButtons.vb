' Turns a grid of potentials into coloured equipotential line segments, and handles the buttons
' that compute that grid by direct summation, multipole expansion or a cell hierarchy. Each
' compute handler calls set_init, fills the shared grid vdata through a helper, and times that
' step into lblTime. It then either shows the values with dispvdata or builds segments with
' set_dispdata and draws them with dispvgraph. set_dispdata fills the shared arrays xans (segment
' end points) and cans (colours), with mans rows in use, and calls grow_dispdata so that writes
' stay in range. Helpers report failure by returning 1, after which the handler shows g_message.
Option Compare Text

Partial Public Class frmEField
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cuts every requested potential level out of the grid with marching triangles. Each cell of
    ''' every x plane (y–z cells) and every y plane (x–z cells) is split along its diagonal into two
    ''' triangles. Each triangle the level crosses adds one segment, or three when all its corners
    ''' lie exactly on the level. No z planes are swept. Returns 0 on success and 1 after any
    ''' runtime error, with g_message set.
    ''' </summary>
    Private Function set_dispdata() As Integer
        On Error GoTo errhandler

        ' k walks the levels; i, j, l and k1 are grid indices; m selects which of a cell's two
        ' triangles is tested.
        Dim i, j, k, l, m, k1 As Integer
        Dim v(,,) As Double
        Dim r1, r2 As Double
        Dim jx As Double

        ' Initial room for div^3+1 segments. The lists grow before a triangle could write past
        ' their end.
        ReDim xans(div * div * div, 5)
        ReDim cans(div * div * div)

        ' ans, ans1 and ans2 hold the triangle corners' x, y and z coordinates as each sweep needs
        ' them, and ans3 holds the corners' potentials relative to the current level.
        Dim ans(2) As Double
        Dim ans1(2) As Double
        Dim ans2(2) As Double
        Dim ans3(2) As Double

        Dim dsp As Integer
        ' dsp thins the drawn planes: only planes whose index is a multiple of dsp produce
        ' segments, so dsp=2 keeps planes 0, 2, 4 and so on. VB's And evaluates every operand, so
        ' the Mod runs for each triangle, and a dsp of zero raises a division error that ends in
        ' the 1 return.
        dsp = CInt(Val(txtRDiv.Text))

        Dim vmin, vmes, vl As Double
        ' The levels are vmin, vmin+vmes, and so on, nv of them; for example vmin=-1, vmes=0.5 and
        ' nv=5 give -1, -0.5, 0, 0.5 and 1.
        vmin = Val(txtVMin.Text)
        vmes = Val(txtVMes.Text)
        Dim nv As Integer
        nv = Val(txtNV.Text)

        ' A zero or blank count falls back to one level. A negative count leaves the level loop
        ' empty, and the function returns with mans = 0.
        If nv = 0 Or txtNV.Text = "" Then
            nv = 1
        Else
            nv = CInt(Val(txtNV.Text))
        End If

        ' v is allocated once and rewritten for each level. It holds vdata shifted so that the
        ' current level sits at zero, which turns finding the equipotential into finding sign
        ' changes.
        ReDim v(div, div, div)

        ' mans counts the rows of xans and cans in use and is not reset between levels, so all
        ' levels accumulate in one list.
        mans = 0

        For k = 0 To nv - 1
            vl = vmin + vmes * k

            For i = 0 To div
                For j = 0 To div
                    For l = 0 To div
                        ' The value -9.99999999E+99 marks points the crossing tests below exclude
                        ' whenever a corner holds it.
                        If v(i, j, l) <> -9.99999999E+99 Then
                            v(i, j, l) = vdata(i, j, l) - vl
                        End If
                    Next
                Next
            Next

            ' First sweep, over planes of constant x: jx is the plane's x, and within it each
            ' (j,l) cell spans y from r1 to r1+dy and z from r2 to r2+dz.
            For i = 0 To div
                jx = minx + dx * i
                For j = 0 To div - 1
                    For l = 0 To div - 1
                        r1 = miny + j * dy
                        r2 = minz + l * dz
                        ' Corners 0 and 1 are the ends of the cell diagonal (j,l)–(j+1,l+1), which
                        ' both triangles share.
                        ans1(0) = r1
                        ans2(0) = r2
                        ans3(0) = v(i, j, l)
                        ans1(1) = r1 + dy
                        ans2(1) = r2 + dz
                        ans3(1) = v(i, j + 1, l + 1)

                        ' m=0 takes (j+1,l) as the third corner and m=1 takes (j,l+1), so the two
                        ' triangles tile the square without overlap.
                        For m = 0 To 1
                            ' A triangle adds at most three rows, at indices mans to mans+2, so
                            ' those rows must exist before any write.
                            grow_dispdata(mans + 2)
                            If m = 0 Then
                                ans1(2) = r1 + dy
                                ans2(2) = r2
                                ans3(2) = v(i, j + 1, l)
                            Else
                                ans1(2) = r1
                                ans2(2) = r2 + dz
                                ans3(2) = v(i, j, l + 1)
                            End If
                            ' All three corners lie on the level, so the whole triangle lies on
                            ' the surface and its three edges 0→1, 1→2 and 2→0 are emitted as
                            ' segments.
                            If ans3(0) = 0# And ans3(1) = 0# And ans3(2) = 0# And i Mod dsp = 0 Then
                                xans(mans, 0) = jx : xans(mans, 1) = ans1(0) : xans(mans, 2) = ans2(0)
                                xans(mans, 3) = jx : xans(mans, 4) = ans1(1) : xans(mans, 5) = ans2(1)
                                ' The colour depends only on the level: the index (k+8) Mod 15 + 1
                                ' gives 9 for k=0, 15 for k=6 and 1 for k=7, cycling through 15
                                ' palette entries.
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                                xans(mans, 0) = jx : xans(mans, 1) = ans1(1) : xans(mans, 2) = ans2(1)
                                xans(mans, 3) = jx : xans(mans, 4) = ans1(2) : xans(mans, 5) = ans2(2)
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                                xans(mans, 0) = jx : xans(mans, 1) = ans1(2) : xans(mans, 2) = ans2(2)
                                xans(mans, 3) = jx : xans(mans, 4) = ans1(0) : xans(mans, 5) = ans2(0)
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(0) = 0# And ans3(1) * ans3(2) < 0# And ans3(1) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And i Mod dsp = 0 Then
                                xans(mans, 0) = jx : xans(mans, 1) = ans1(0) : xans(mans, 2) = ans2(0)
                                xans(mans, 3) = jx : xans(mans, 4) = (ans1(1) * Math.Abs(ans3(2)) + ans1(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2)))
                                xans(mans, 5) = (ans2(1) * Math.Abs(ans3(2)) + ans2(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(1) = 0# And ans3(0) * ans3(2) < 0# And ans3(0) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And i Mod dsp = 0 Then
                                xans(mans, 0) = jx : xans(mans, 1) = ans1(1) : xans(mans, 2) = ans2(1)
                                xans(mans, 3) = jx : xans(mans, 4) = (ans1(2) * Math.Abs(ans3(0)) + ans1(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0)))
                                xans(mans, 5) = (ans2(2) * Math.Abs(ans3(0)) + ans2(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(2) = 0# And ans3(0) * ans3(1) < 0# And ans3(0) <> -9.99999999E+99 And ans3(1) <> -9.99999999E+99 And i Mod dsp = 0 Then
                                xans(mans, 0) = jx : xans(mans, 1) = ans1(2) : xans(mans, 2) = ans2(2)
                                xans(mans, 3) = jx : xans(mans, 4) = (ans1(0) * Math.Abs(ans3(1)) + ans1(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1)))
                                xans(mans, 5) = (ans2(0) * Math.Abs(ans3(1)) + ans2(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(0) * ans3(1) < 0# And ans3(1) * ans3(2) < 0# And ans3(0) <> -9.99999999E+99 And ans3(1) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And i Mod dsp = 0 Then
                                xans(mans, 0) = jx : xans(mans, 1) = (ans1(0) * Math.Abs(ans3(1)) + ans1(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1)))
                                xans(mans, 2) = (ans2(0) * Math.Abs(ans3(1)) + ans2(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1)))
                                xans(mans, 3) = jx : xans(mans, 4) = (ans1(1) * Math.Abs(ans3(2)) + ans1(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2)))
                                xans(mans, 5) = (ans2(1) * Math.Abs(ans3(2)) + ans2(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(1) * ans3(2) < 0# And ans3(2) * ans3(0) < 0# And ans3(0) <> -9.99999999E+99 And ans3(1) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And i Mod dsp = 0 Then
                                xans(mans, 0) = jx : xans(mans, 1) = (ans1(1) * Math.Abs(ans3(2)) + ans1(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2)))
                                xans(mans, 2) = (ans2(1) * Math.Abs(ans3(2)) + ans2(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2)))
                                xans(mans, 3) = jx : xans(mans, 4) = (ans1(2) * Math.Abs(ans3(0)) + ans1(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0)))
                                xans(mans, 5) = (ans2(2) * Math.Abs(ans3(0)) + ans2(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(2) * ans3(0) < 0# And ans3(0) * ans3(1) < 0# And ans3(0) <> -9.99999999E+99 And ans3(1) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And i Mod dsp = 0 Then
                                xans(mans, 0) = jx : xans(mans, 1) = (ans1(2) * Math.Abs(ans3(0)) + ans1(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0)))
                                xans(mans, 2) = (ans2(2) * Math.Abs(ans3(0)) + ans2(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0)))
                                xans(mans, 3) = jx : xans(mans, 4) = (ans1(0) * Math.Abs(ans3(1)) + ans1(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1)))
                                xans(mans, 5) = (ans2(0) * Math.Abs(ans3(1)) + ans2(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            End If
                        Next
                    Next
                Next
            Next

            ' Second sweep, with the same tests on planes of constant y: r1 is the plane's y, k1
            ' indexes x and l indexes z, and every output row keeps r1 in both y columns.
            For j = 0 To div
                r1 = miny + dy * j
                For l = 0 To div - 1
                    For k1 = 0 To div - 1
                        r2 = minz + l * dz
                        jx = minx + k1 * dx
                        ans2(0) = r2
                        ans(0) = jx
                        ' The diagonal runs (k1,l)–(k1+1,l+1); m=0 adds corner (k1,l+1) and m=1
                        ' adds (k1+1,l).
                        ans3(0) = v(k1, j, l)
                        ans2(1) = r2 + dz
                        ans(1) = jx + dx
                        ans3(1) = v(k1 + 1, j, l + 1)

                        For m = 0 To 1
                            grow_dispdata(mans + 2)
                            If m = 0 Then
                                ans2(2) = r2 + dz
                                ans(2) = jx
                                ans3(2) = v(k1, j, l + 1)
                            Else
                                ans2(2) = r2
                                ans(2) = jx + dx
                                ans3(2) = v(k1 + 1, j, l)
                            End If
                            ' The edge and colour rules match the first sweep, except that x comes
                            ' from ans instead of a fixed plane value.
                            If ans3(0) = 0# And ans3(1) = 0# And ans3(2) = 0# And j Mod dsp = 0 Then
                                xans(mans, 0) = ans(0) : xans(mans, 1) = r1 : xans(mans, 2) = ans2(0)
                                xans(mans, 3) = ans(1) : xans(mans, 4) = r1 : xans(mans, 5) = ans2(1)
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                                xans(mans, 0) = ans(1) : xans(mans, 1) = r1 : xans(mans, 2) = ans2(1)
                                xans(mans, 3) = ans(2) : xans(mans, 4) = r1 : xans(mans, 5) = ans2(2)
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                                xans(mans, 0) = ans(2) : xans(mans, 1) = r1 : xans(mans, 2) = ans2(2)
                                xans(mans, 3) = ans(0) : xans(mans, 4) = r1 : xans(mans, 5) = ans2(0)
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(0) = 0# And ans3(1) * ans3(2) < 0# And ans3(1) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And j Mod dsp = 0 Then
                                xans(mans, 0) = ans(0) : xans(mans, 1) = r1 : xans(mans, 2) = ans2(0)
                                xans(mans, 3) = (ans(1) * Math.Abs(ans3(2)) + ans(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2))) : xans(mans, 4) = r1
                                xans(mans, 5) = (ans2(1) * Math.Abs(ans3(2)) + ans2(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(1) = 0# And ans3(0) * ans3(2) < 0# And ans3(0) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And j Mod dsp = 0 Then
                                xans(mans, 0) = ans(1) : xans(mans, 1) = r1 : xans(mans, 2) = ans2(1)
                                xans(mans, 3) = (ans(2) * Math.Abs(ans3(0)) + ans(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0))) : xans(mans, 4) = r1
                                xans(mans, 5) = (ans2(2) * Math.Abs(ans3(0)) + ans2(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(2) = 0# And ans3(0) * ans3(1) < 0# And ans3(0) <> -9.99999999E+99 And ans3(1) <> -9.99999999E+99 And j Mod dsp = 0 Then
                                xans(mans, 0) = ans(2) : xans(mans, 1) = r1 : xans(mans, 2) = ans2(2)
                                xans(mans, 3) = (ans(0) * Math.Abs(ans3(1)) + ans(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1))) : xans(mans, 4) = r1
                                xans(mans, 5) = (ans2(0) * Math.Abs(ans3(1)) + ans2(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(0) * ans3(1) < 0# And ans3(1) * ans3(2) < 0# And ans3(0) <> -9.99999999E+99 And ans3(1) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And j Mod dsp = 0 Then
                                xans(mans, 0) = (ans(0) * Math.Abs(ans3(1)) + ans(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1))) : xans(mans, 1) = r1
                                xans(mans, 2) = (ans2(0) * Math.Abs(ans3(1)) + ans2(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1)))
                                xans(mans, 3) = (ans(1) * Math.Abs(ans3(2)) + ans(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2))) : xans(mans, 4) = r1
                                xans(mans, 5) = (ans2(1) * Math.Abs(ans3(2)) + ans2(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(1) * ans3(2) < 0# And ans3(2) * ans3(0) < 0# And ans3(0) <> -9.99999999E+99 And ans3(1) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And j Mod dsp = 0 Then
                                xans(mans, 0) = (ans(1) * Math.Abs(ans3(2)) + ans(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2))) : xans(mans, 1) = r1
                                xans(mans, 2) = (ans2(1) * Math.Abs(ans3(2)) + ans2(2) * Math.Abs(ans3(1))) / (Math.Abs(ans3(1)) + Math.Abs(ans3(2)))
                                xans(mans, 3) = (ans(2) * Math.Abs(ans3(0)) + ans(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0))) : xans(mans, 4) = r1
                                xans(mans, 5) = (ans2(2) * Math.Abs(ans3(0)) + ans2(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            ElseIf ans3(2) * ans3(0) < 0# And ans3(0) * ans3(1) < 0# And ans3(0) <> -9.99999999E+99 And ans3(1) <> -9.99999999E+99 And ans3(2) <> -9.99999999E+99 And j Mod dsp = 0 Then
                                xans(mans, 0) = (ans(2) * Math.Abs(ans3(0)) + ans(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0))) : xans(mans, 1) = r1
                                xans(mans, 2) = (ans2(2) * Math.Abs(ans3(0)) + ans2(0) * Math.Abs(ans3(2))) / (Math.Abs(ans3(2)) + Math.Abs(ans3(0)))
                                xans(mans, 3) = (ans(0) * Math.Abs(ans3(1)) + ans(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1))) : xans(mans, 4) = r1
                                xans(mans, 5) = (ans2(0) * Math.Abs(ans3(1)) + ans2(1) * Math.Abs(ans3(0))) / (Math.Abs(ans3(0)) + Math.Abs(ans3(1)))
                                cans(mans) = color_to_int(g_color((k + 8) Mod 15 + 1))
                                mans = mans + 1
                            End If
                        Next
                    Next
                Next
            Next
        Next

        set_dispdata = 0
        Exit Function
errhandler:
        ' Any runtime error in the loops lands here, including a zero dsp; rows already written
        ' stay in xans, with mans at its last value.
        set_dispdata = 1
        g_message = "描画データの設定に問題があります。(set_dispdata)"
    End Function

    ''' <summary>
    ''' Enlarges xans and cans so that row index need exists, keeping the rows already stored.
    ''' </summary>
    Private Sub grow_dispdata(ByVal need As Integer)
        ' UBound(cans) is the highest usable row, so rows 0 to n exist, and the check passes when
        ' need is already one of them.
        Dim n As Integer = UBound(cans)
        If need <= n Then Exit Sub
        ' Doubling keeps the number of copies low as the list grows; for example n=8 and need=9
        ' give 17.
        Dim newn As Integer = Math.Max(n * 2 + 1, need)
        ' ReDim Preserve can only change the last dimension of a multidimensional array, so xans
        ' is rebuilt and its rows are copied instead.
        Dim oldx As Array = xans
        ReDim xans(newn, 5)
        ' Array.Copy walks both arrays in row-major order. Both have six columns, so element (r,c)
        ' sits at position 6r+c in each, and every stored row keeps its index.
        Array.Copy(oldx, xans, oldx.Length)
        ' cans is one-dimensional, so Preserve keeps its values; afterwards both arrays have upper
        ' bound newn.
        ReDim Preserve cans(newn)
    End Sub

    ''' <summary>
    ''' Direct computation: set_init prepares the inputs, and the potential grid is then built from
    ''' all charges.
    ''' </summary>
    Private Sub cmdPotential_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPotential.Click
        On Error GoTo errhandler

        Dim dt1, dt2 As Double
        Dim r1 As Integer

        ' Preset so that a failure shows this text unless a helper replaces g_message first.
        g_message = "処理できません。"

        r1 = set_init()
        If r1 = 1 Then GoTo errhandler

        ' More than 10000 charges are refused here, and the message points the user to the
        ' multipole or tree methods.
        If qno > 10000 Then
            g_message = "電荷数が多すぎるため、多重極展開等の方法で実行して下さい。"
            GoTo errhandler
        End If

        ' Only the grid computation is timed; drawing happens after dt2 and is excluded from
        ' lblTime.
        dt1 = DateAndTime.Timer
        ' chkCPotential picks between the two grid builders, and below it also picks between
        ' showing the values with dispvdata and drawing contours, the only path that calls
        ' set_dispdata.
        If chkCPotential.Checked = False Then
            r1 = set_vdata1()
            If r1 = 1 Then GoTo errhandler
        Else
            r1 = set_vqdata1()
            If r1 = 1 Then GoTo errhandler
        End If
        dt2 = DateAndTime.Timer

        If chkCPotential.Checked Then
            r1 = dispvdata()
            If r1 = 1 Then GoTo errhandler
        Else
            r1 = set_dispdata()
            If r1 = 1 Then GoTo errhandler
            r1 = dispvgraph()
            If r1 = 1 Then GoTo errhandler
        End If
        ' Shows the elapsed seconds to one decimal, from the two DateAndTime.Timer readings.
        lblTime.Text = Format(dt2 - dt1, "0.0")
        Exit Sub
errhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Multipole-expansion path: set_moment runs before the grid builder and falls inside the timed
    ''' span, and no charge-count limit applies here.
    ''' </summary>
    Private Sub cmdMPExp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMPExp.Click
        On Error GoTo errhandler

        Dim dt1, dt2 As Double
        Dim r1 As Integer

        g_message = "処理できません。"

        r1 = set_init()
        If r1 = 1 Then GoTo errhandler

        dt1 = DateAndTime.Timer
        r1 = set_moment()
        If r1 = 1 Then GoTo errhandler

        If chkCPotential.Checked = False Then
            r1 = set_vdata2()
            If r1 = 1 Then GoTo errhandler
        Else
            r1 = set_vqdata2()
            If r1 = 1 Then GoTo errhandler
        End If

        dt2 = DateAndTime.Timer

        If chkCPotential.Checked Then
            r1 = dispvdata()
            If r1 = 1 Then GoTo errhandler
        Else
            r1 = set_dispdata()
            If r1 = 1 Then GoTo errhandler
            r1 = dispvgraph()
            If r1 = 1 Then GoTo errhandler
        End If

        lblTime.Text = Format(dt2 - dt1, "0.0")
        Exit Sub
errhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Evaluates the grid only at the eight corners of the bounding box and lists them in a result
    ''' grid, without drawing.
    ''' </summary>
    Private Sub cmdCheck_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCheck.Click
        On Error GoTo errhandler

        Dim r1 As Integer
        Dim i, j, k As Integer

        Dim xp(1), yp(1), zp(1) As Double

        g_message = "処理できません。"

        r1 = set_init()
        If r1 = 1 Then GoTo errhandler

        ' With the spacing set to the full extent, grid indices 0 and 1 fall on the min and max
        ' faces. These are shared fields, so dx, dy, dz and div keep these values after the click.
        dx = maxx - minx
        dy = maxy - miny
        dz = maxz - minz
        div = 2

        r1 = set_vdata1()
        If r1 = 1 Then GoTo errhandler

        xp(0) = minx : xp(1) = maxx
        yp(0) = miny : yp(1) = maxy
        zp(0) = minz : zp(1) = maxz

        ' Row 0 holds the headers and rows 1 to 8 hold the corners; column 0 holds each row's
        ' label.
        g_resgridrow = 8
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "電位"
        g_resgriddata(0, 2) = "X"
        g_resgriddata(0, 3) = "Y"
        g_resgriddata(0, 4) = "Z"

        For i = 0 To 1
            For j = 0 To 1
                For k = 0 To 1
                    Dim p As Integer
                    ' p numbers the corners in binary x, y, z order; for example i=1, j=0, k=1
                    ' gives p=5, which is row 6, at (maxx, miny, maxz).
                    p = 4 * i + 2 * j + k
                    g_resgriddata(p + 1, 0) = "端点" & Format(p + 1, "")
                    ' The potential is stored unformatted, unlike the coordinates, which are
                    ' formatted to four decimals.
                    g_resgriddata(p + 1, 1) = vdata(i, j, k)
                    g_resgriddata(p + 1, 2) = Format(xp(i), "0.0000")
                    g_resgriddata(p + 1, 3) = Format(yp(j), "0.0000")
                    g_resgriddata(p + 1, 4) = Format(zp(k), "0.0000")
                Next
            Next
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "端点電位"

        ' Any earlier result window is disposed, so g_frmResultGrid refers to only one form at a
        ' time.
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.00")
        Exit Sub
errhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Tree path: txtHier picks 2, 3 or 4 levels. set_cellbaseN builds the base, then set_cellN, or
    ''' the set_cellNb variant when chkM2M is unchecked, runs in order from N−1 down to 1.
    ''' </summary>
    Private Sub cmdTree_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTree.Click
        On Error GoTo errhandler

        Dim r1 As Integer
        Dim dt1, dt2 As Double

        g_message = "処理できません。"

        ' ncell is read before set_init and before the timer starts. Any value other than 2, 3 or
        ' 4 skips all cell setup and goes straight to the grid builder.
        ncell = CInt(Val(txtHier.Text))
        r1 = set_init()
        If r1 = 1 Then GoTo errhandler

        dt1 = DateAndTime.Timer

        If ncell = 3 Then   '3階層
            r1 = set_cellbase3()
            If r1 = 1 Then GoTo errhandler

            If chkM2M.Checked = True Then
                r1 = set_cell2()
                If r1 = 1 Then GoTo errhandler
                r1 = set_cell1()
                If r1 = 1 Then GoTo errhandler
            Else
                r1 = set_cell2b()
                If r1 = 1 Then GoTo errhandler
                r1 = set_cell1b()
                If r1 = 1 Then GoTo errhandler
            End If

        ElseIf ncell = 2 Then   '2階層
            r1 = set_cellbase2()
            If r1 = 1 Then GoTo errhandler
            If chkM2M.Checked = True Then
                r1 = set_cell1()
                If r1 = 1 Then GoTo errhandler
            Else
                r1 = set_cell1b()
                If r1 = 1 Then GoTo errhandler
            End If

        ElseIf ncell = 4 Then   '4階層
            r1 = set_cellbase4()
            If r1 = 1 Then GoTo errhandler

            If chkM2M.Checked = True Then
                r1 = set_cell3()
                If r1 = 1 Then GoTo errhandler
                r1 = set_cell2()
                If r1 = 1 Then GoTo errhandler
                r1 = set_cell1()
                If r1 = 1 Then GoTo errhandler
            Else
                r1 = set_cell3b()
                If r1 = 1 Then GoTo errhandler
                r1 = set_cell2b()
                If r1 = 1 Then GoTo errhandler
                r1 = set_cell1b()
                If r1 = 1 Then GoTo errhandler
            End If

        End If

        ' The grid builder runs after the cell setup and inside the timed span, so lblTime covers
        ' the cell setup as well.
        If chkCPotential.Checked = False Then
            r1 = set_vdata3()
            If r1 = 1 Then GoTo errhandler
        Else
            r1 = set_vqdata3()
            If r1 = 1 Then GoTo errhandler
        End If

        dt2 = DateAndTime.Timer

        If chkCPotential.Checked Then
            r1 = dispvdata()
            If r1 = 1 Then GoTo errhandler
        Else
            r1 = set_dispdata()
            If r1 = 1 Then GoTo errhandler
            r1 = dispvgraph()
            If r1 = 1 Then GoTo errhandler
        End If

        lblTime.Text = Format(dt2 - dt1, "0.0")
        Exit Sub
errhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
