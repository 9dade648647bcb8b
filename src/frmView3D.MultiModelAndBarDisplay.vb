' Builds the screen coordinates for multi-element 3D scenes: a general scene in change_multi3Ddata
' and a bar chart of stacked model copies in disp_modelbar. Both fill the shared element array mp
' and its count dispno, then call rep_model to copy axes and data for drawing. change_multi3Ddata
' gets coordinates from set_multimaxmin and set_multidata, centres and scales them to gscale and
' applies the animation chosen by actionmode and actionparam. disp_modelbar reads the step
' xdiv(2), which change_multi3Ddata sets, so a usable value must already be there. Every function
' returns 0 on success and 1 on failure.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns 1 as soon as a helper returns 1 or a runtime error is raised, leaving mp partly
    ''' transformed; otherwise it rewrites every point of the first dispno elements in place.
    ''' </summary>
    Private Function change_multi3Ddata() As Integer

        Dim i, j, k, j1 As Integer
        Dim xrange As Double
        Dim rr As Integer

        On Error GoTo ErrorHandler



        '座標情報の作成.
        rr = set_multimaxmin()
        If rr = 1 Then GoTo ErrorHandler
        rr = set_multidata()
        If rr = 1 Then GoTo ErrorHandler

        ' The bounds start at huge opposite sentinels, so the first point read replaces both the
        ' minimum and the maximum.
        For i = 0 To 2
            xmax(i) = -9.99999999 * 10 ^ 99
            xmin(i) = 9.99999999 * 10 ^ 99
        Next i

        ' Only the first setno(mp(i).no) points of each element are scanned, and the same limit is
        ' used by the transform loops below.
        For i = 0 To dispno - 1
            k = setno(mp(i).no) - 1
            For j = 0 To k
                If xmax(0) < mp(i).gp(j).x1 Then xmax(0) = mp(i).gp(j).x1
                If xmax(1) < mp(i).gp(j).x2 Then xmax(1) = mp(i).gp(j).x2
                If xmax(2) < mp(i).gp(j).x3 Then xmax(2) = mp(i).gp(j).x3
                If xmin(0) > mp(i).gp(j).x1 Then xmin(0) = mp(i).gp(j).x1
                If xmin(1) > mp(i).gp(j).x2 Then xmin(1) = mp(i).gp(j).x2
                If xmin(2) > mp(i).gp(j).x3 Then xmin(2) = mp(i).gp(j).x3
            Next j
        Next i

        ' With xnd fixed at 2, xdiv is half of each axis range; for example z from 0 to 10 gives
        ' xdiv(2) = 5, which disp_modelbar later uses as its slice height.
        For i = 0 To 2
            xnd(i) = 2
            xdiv(i) = (xmax(i) - xmin(i)) / xnd(i)
        Next i

        ' rmax ends as the widest axis range and is the shared divisor for the uniform scaling
        ' branch.
        rmax = 0          '原座標の幅の設定.
        For i = 0 To 2
            xmed(i) = (xmin(i) + xmax(i)) / 2
            If (rmax < xmax(i) - xmin(i)) Then
                rmax = xmax(i) - xmin(i)
            End If
        Next i

        '軸の追加.
        If graph_dispaxis3d = 1 Then
            ' add_axis runs after xmed and rmax are fixed, so it cannot shift the centre or scale
            ' that the loops below apply.
            rr = add_axis()
            If rr = 1 Then GoTo ErrorHandler
        End If

        Dim grr As Double
        Dim xrg(2) As Double
        ' A flat axis gets a range of 1 so the per-axis division below cannot divide by zero; the
        ' point then maps to 0.
        For i = 0 To 2
            xrg(i) = xmax(i) - xmin(i)
            If xrg(i) = 0 Then xrg(i) = 1
        Next i
        ' For these graph types each axis is stretched on its own: x from 0 to 10 has xmed 5, so x
        ' = 10 becomes 5 * gscale / 10 = gscale / 2, and every axis fills -gscale/2 to gscale/2.
        If g_3Dgraphtype = 1 Or g_3Dgraphtype = 4 Or g_3Dgraphtype = 5 Or g_3Dgraphtype = 12 Then
            For i = 0 To dispno - 1
                k = setno(mp(i).no) - 1
                For j = 0 To k
                    mp(i).gp(j).x1 = (mp(i).gp(j).x1 - xmed(0)) * gscale / xrg(0)
                    ' The second axis is negated so larger data values point the other way on
                    ' screen, and both branches do the same.
                    mp(i).gp(j).x2 = -(mp(i).gp(j).x2 - xmed(1)) * gscale / xrg(1)
                    mp(i).gp(j).x3 = (mp(i).gp(j).x3 - xmed(2)) * gscale / xrg(2)
                    ' The animation is applied after centring, so the sine phases use normalised
                    ' coordinates and the wobble amplitude gscale / 20 is the same for any data
                    ' range.
                    If (actionmode = 1) Then
                        mp(i).gp(j).x1 = mp(i).gp(j).x1 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
                    ElseIf (actionmode = 2) Then
                        mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
                    ElseIf (actionmode = 7) Then
                        mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x1 / gscale * 3.14159265358979 - actionparam * 0.5)
                    ElseIf (actionmode = 3) Then
                        ' Mode 3 pulses the shape: z shrinks by up to 20 percent while x and y
                        ' grow by up to 10 percent, in step with sin(actionparam * 0.5).
                        mp(i).gp(j).x3 = mp(i).gp(j).x3 * (1 - 0.2 * Math.Sin(actionparam * 0.5))
                        mp(i).gp(j).x1 = mp(i).gp(j).x1 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
                        mp(i).gp(j).x2 = mp(i).gp(j).x2 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
                    ElseIf (actionmode = 4) Then
                        ' Mode 4 moves the whole element by sep(i), away from the centre on the
                        ' side of its first point; the factor 1 - cos(actionparam * 0.3) swings
                        ' between 0 and 2.
                        mp(i).gp(j).x1 = mp(i).gp(j).x1 + Math.Sign(mp(i).gp(0).x1) * sep(i).x1 * (1 - Math.Cos(actionparam * 0.3))
                        mp(i).gp(j).x2 = mp(i).gp(j).x2 + Math.Sign(mp(i).gp(0).x2) * sep(i).x2 * (1 - Math.Cos(actionparam * 0.3))
                        mp(i).gp(j).x3 = mp(i).gp(j).x3 + Math.Sign(mp(i).gp(0).x3) * sep(i).x3 * (1 - Math.Cos(actionparam * 0.3))
                    End If
                Next

            Next
        Else

            ' Other graph types divide all axes by the same rmax to keep proportions: ranges 10
            ' and 2 map to widths gscale and gscale / 5.
            For i = 0 To dispno - 1
                grr = gscale / 10
                k = setno(mp(i).no) - 1
                For j = 0 To k
                    mp(i).gp(j).x1 = (mp(i).gp(j).x1 - xmed(0)) * gscale / rmax
                    mp(i).gp(j).x2 = -(mp(i).gp(j).x2 - xmed(1)) * gscale / rmax
                    mp(i).gp(j).x3 = (mp(i).gp(j).x3 - xmed(2)) * gscale / rmax

                    If (actionmode = 1) Then
                        mp(i).gp(j).x1 = mp(i).gp(j).x1 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
                    ElseIf (actionmode = 2) Then
                        mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x3 / gscale * 3.14159265358979 + actionparam * 0.5)
                    ElseIf (actionmode = 7) Then
                        mp(i).gp(j).x2 = mp(i).gp(j).x2 + gscale / 20 * Math.Sin(mp(i).gp(j).x1 / gscale * 3.14159265358979 - actionparam * 0.5)
                    ElseIf (actionmode = 3) Then
                        mp(i).gp(j).x3 = mp(i).gp(j).x3 * (1 - 0.2 * Math.Sin(actionparam * 0.5))
                        mp(i).gp(j).x1 = mp(i).gp(j).x1 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
                        mp(i).gp(j).x2 = mp(i).gp(j).x2 * (1 + 0.1 * Math.Sin(actionparam * 0.5))
                    ElseIf (actionmode = 4) Then
                        mp(i).gp(j).x1 = mp(i).gp(j).x1 + Math.Sign(mp(i).gp(0).x1) * sep(i).x1 * (1 - Math.Cos(actionparam * 0.3))
                        mp(i).gp(j).x2 = mp(i).gp(j).x2 + Math.Sign(mp(i).gp(0).x2) * sep(i).x2 * (1 - Math.Cos(actionparam * 0.3))
                        mp(i).gp(j).x3 = mp(i).gp(j).x3 + Math.Sign(mp(i).gp(0).x3) * sep(i).x3 * (1 - Math.Cos(actionparam * 0.3))
                    End If

                Next
            Next
        End If

        For i = 0 To dispno - 1
            k = setno(mp(i).no) - 1
            ' dp is taken from the final, animated z, so it must come after all the transforms.
            For j = 0 To k
                ' 軸座標用にコピー.
                mp(i).gp(j).dp = mp(i).gp(j).x3 / 10
            Next

        Next

        change_multi3Ddata = 0
        Exit Function

ErrorHandler:

        'エラー発生時の処理.
        change_multi3Ddata = 1
    End Function

    ''' <summary>
    ''' Runs change_multi3Ddata and then rep_model in that order, so rep_model only copies
    ''' coordinates that are already transformed; a 1 from either returns 1.
    ''' </summary>
    Private Function disp_multimodel() As Integer

        Dim i, j As Integer
        Dim rr As Integer

        On Error GoTo ErrorHandler

        '座標情報の作成.
        rr = change_multi3Ddata()
        If rr = 1 Then GoTo ErrorHandler

        ' 軸とデータのコピー.
        rr = rep_model()
        If rr = 1 Then GoTo ErrorHandler


        disp_multimodel = 0
        Exit Function

ErrorHandler:
        disp_multimodel = 1

    End Function


    ''' <summary>
    ''' Draws a bar chart where each grid cell (row k2, column j1) is a stack of copies of
    ''' g_model(0), one per height step xdiv(2), topped by a shorter copy for the remainder of
    ''' g_3Dgraphdata.
    ''' </summary>
    Private Function disp_modelbar() As Integer

        Dim i, j, k1, i1, j1, k2 As Integer
        Dim xx, yy, zz As Double
        Dim ydiv, zdiv As Double
        Dim xn, yn, obx, oby, obz, ox, oy, oz As Double
        Dim rr As Integer

        Dim k, maxline As Integer

        On Error GoTo ErrorHandler

        k = g_3Dgraphrow
        k1 = g_3Dgraphcol

        ' The smaller grid count shrinks the copies along its axis: 4 rows and 2 columns give xn =
        ' 1 and yn = 3 / 5.
        If (k >= k1) Then
            xn = 1
            yn = (k1 + 1) / (k + 1)
        Else
            xn = (k + 1) / (k1 + 1)
            yn = 1
        End If


        i = 0

        maxline = 100000

        ' mp is sized for the worst case and trimmed to dispno after filling.
        ReDim mp(maxline)

        ' The model is centred on its bounding box and divided by its extents; an extent of 0
        ' becomes 1 so the division is defined.
        ox = (g_model(0).max(0) + g_model(0).min(0)) / 2
        oy = (g_model(0).max(1) + g_model(0).min(1)) / 2
        oz = (g_model(0).max(2) + g_model(0).min(2)) / 2
        obx = g_model(0).max(0) - g_model(0).min(0)
        oby = g_model(0).max(1) - g_model(0).min(1)
        obz = g_model(0).max(2) - g_model(0).min(2)

        If obx = 0 Then obx = 1
        If oby = 0 Then oby = 1
        If obz = 0 Then obz = 1

        For j1 = 0 To k1 - 1

            For k2 = 0 To k - 1

                ' The -0.0001 stops the loop early when the value is an exact multiple of the
                ' step: value 2, step 1 runs only zz = 0, ends with zz = 1, and the top piece
                ' below gets the full height 1 instead of 0.
                For zz = 0 To g_3Dgraphdata(k2 + 1, j1 + 1) - xdiv(2) - 0.0001 Step xdiv(2)
                    For j = 0 To g_model(0).n - 1
                        mp(i).no = g_model(0).mp(j).no
                        mp(i).c = g_model(0).mp(j).c
                        mp(i).trans = 1.0F

                        ' Elements with no >= 1 copy no points; no = -1 is one point with radius
                        ' r; other values are skipped without using a slot.
                        If mp(i).no >= 1 Then
                            ReDim mp(i).gp(mp(i).no - 1)
                            For i1 = 0 To g_model(0).mp(j).no - 1
                                ' Each copy fills 80 percent of its cell, centred at (k2 + 0.5, j1
                                ' + 0.5), and is squeezed into the slice from zz to zz + xdiv(2).
                                mp(i).gp(i1).x1 = (g_model(0).mp(j).gp(i1).x1 - ox) / obx * 0.8 * xn + k2 + 0.5
                                mp(i).gp(i1).x2 = (g_model(0).mp(j).gp(i1).x2 - oy) / oby * 0.8 * yn + j1 + 0.5
                                mp(i).gp(i1).x3 = (g_model(0).mp(j).gp(i1).x3 - oz) / obz * xdiv(2) + zz + xdiv(2) / 2
                            Next i1
                            i = i + 1
                        ElseIf (mp(i).no = -1) Then
                            ReDim mp(i).gp(0)
                            mp(i).gp(0).x1 = (g_model(0).mp(j).gp(0).x1 - ox) / obx * 0.8 * xn + k2 + 0.5
                            mp(i).gp(0).x2 = (g_model(0).mp(j).gp(0).x2 - oy) / oby * 0.8 * yn + j1 + 0.5
                            mp(i).gp(0).x3 = (g_model(0).mp(j).gp(0).x3 - oz) / obz * xdiv(2) + zz + xdiv(2) / 2
                            mp(i).r = g_model(0).mp(j).r / obz * xdiv(2)
                            i = i + 1
                        End If

                        ' This exit returns 1 before dispno is set or mp trimmed, and keeps its
                        ' own g_message.
                        If (i >= maxline) Then
                            g_message = "描画要素が多過ぎます(disp_modelbar)"
                            disp_modelbar = 1
                            Exit Function
                        End If
                    Next j

                Next zz

                ' After the loop zz is the first unfilled height; for value 2.5 and step 1 it is
                ' 2, so the last piece is 0.5 high.
                For j = 0 To g_model(0).n - 1
                    mp(i).no = g_model(0).mp(j).no
                    mp(i).c = g_model(0).mp(j).c
                    mp(i).trans = 1.0F

                    If mp(i).no >= 1 Then
                        ReDim mp(i).gp(mp(i).no - 1)
                        For i1 = 0 To g_model(0).mp(j).no - 1
                            ' The footprint also scales by (value - zz) / xdiv(2), so a top piece
                            ' of half height is also half as wide.
                            mp(i).gp(i1).x1 = (g_model(0).mp(j).gp(i1).x1 - ox) / obx * 0.8 * xn * (g_3Dgraphdata(k2 + 1, j1 + 1) - zz) / xdiv(2) + k2 + 0.5
                            mp(i).gp(i1).x2 = (g_model(0).mp(j).gp(i1).x2 - oy) / oby * 0.8 * yn * (g_3Dgraphdata(k2 + 1, j1 + 1) - zz) / xdiv(2) + j1 + 0.5
                            mp(i).gp(i1).x3 = (g_model(0).mp(j).gp(i1).x3 - oz) / obz * (g_3Dgraphdata(k2 + 1, j1 + 1) - zz) + zz + (g_3Dgraphdata(k2 + 1, j1 + 1) - zz) / 2
                        Next i1
                        i = i + 1
                    ElseIf (mp(i).no = -1) Then
                        ReDim mp(i).gp(0)
                        mp(i).gp(0).x1 = (g_model(0).mp(j).gp(0).x1 - ox) / obx * 0.8 * xn * (g_3Dgraphdata(k2 + 1, j1 + 1) - zz) / xdiv(2) + k2 + 0.5
                        mp(i).gp(0).x2 = (g_model(0).mp(j).gp(0).x2 - oy) / oby * 0.8 * yn * (g_3Dgraphdata(k2 + 1, j1 + 1) - zz) / xdiv(2) + j1 + 0.5
                        mp(i).gp(0).x3 = (g_model(0).mp(j).gp(0).x3 - oz) / obz * (g_3Dgraphdata(k2 + 1, j1 + 1) - zz) + zz + (g_3Dgraphdata(k2 + 1, j1 + 1) - zz) / 2
                        mp(i).r = g_model(0).mp(j).r / obz * (g_3Dgraphdata(k2 + 1, j1 + 1) - zz)
                        i = i + 1
                    End If

                    If (i >= maxline) Then
                        g_message = "描画要素が多過ぎます(disp_modelbar)"
                        disp_modelbar = 1
                        Exit Function
                    End If

                Next j

            Next k2

        Next j1

        ' dispno counts only the slots filled; change_3Ddata then transforms them and rep_model
        ' copies the result.
        dispno = i

        'メモリの割当て変更.
        ReDim Preserve mp(dispno - 1)

        ' 座標情報の作成.
        rr = change_3Ddata()
        If rr = 1 Then GoTo ErrorHandler

        ' maxdispno is set after change_3Ddata returns, so it holds dispno as that call leaves it.
        maxdispno = dispno


        ' 軸とデータのコピー.
        rr = rep_model()
        If rr = 1 Then GoTo ErrorHandler

        disp_modelbar = 0

        Exit Function

' Runtime errors and failures of change_3Ddata or rep_model end here, replacing g_message and
' returning 1.
ErrorHandler:

        i = 1
        g_message = "関数グラフの描画に問題があります。(disp_modelbar)"
        disp_modelbar = i

    End Function


End Class
