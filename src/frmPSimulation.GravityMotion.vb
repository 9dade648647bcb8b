' Advances an N-body gravity simulation by one display step using fourth-order Runge-Kutta, then
' converts the result to display coordinates. calc_gprob reads the starting state either from the
' entered initial values (at tim = 0) or from calcdata. It integrates simdiv substeps and merges
' two bodies that come too close. It then stores the new positions and velocities back in
' calcdata. dcalcdata receives positions relative to the origin, the centre of mass or one chosen
' body, depending on cplanet.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmPSimulation
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Returns 0 on success and 1 on any runtime error, such as an array index out of range; on
    ''' failure it also sets g_message. Positions and velocities live in calcdata rows 0 and 1,
    ''' flattened as index 3*i+j for body i and axis j.
    ''' </summary>
    Private Function calc_gprob() As Integer
        'シミュレーションデータの計算
        On Error GoTo ErrorProc
        Dim i, j As Integer
        Dim n, m As Integer
        Dim rx0(,), v0(,) As Double
        Dim gm As Double
        Dim r0(), rq() As Double
        Dim w0 As Double
        Dim k, rtrap As Integer
        Dim tstep As Double
        Dim dami As Double
        Dim ii, jj As Integer
        Dim dami3(2) As Double

        ' Working copies rx0 (positions) and v0 (velocities) are indexed (body, axis) and are only
        ' written back to calcdata at the end.
        ReDim rx0(nparticle - 1, 2)
        ReDim v0(nparticle - 1, 2)
        ' At the first step the state is taken from the entered values, and masses are copied from
        ' every third entry of mass; later calls continue from calcdata and keep pmass as already
        ' modified by merges.
        If tim = 0 Then 'シミュレーションの最初

            For i = 0 To nparticle - 1
                For j = 0 To 2
                    rx0(i, j) = valexp(0, rqx(3 * i + j))
                    v0(i, j) = valexp(0, rqv(3 * i + j))
                Next j
                pmass(i) = mass(3 * i)
            Next i
        Else
            For i = 0 To nparticle - 1
                For j = 0 To 2
                    rx0(i, j) = calcdata(0, 3 * i + j)
                    v0(i, j) = calcdata(1, 3 * i + j)
                Next j
            Next i

        End If
        ' First index is the Runge-Kutta stage 0 to 3; kvx holds stage velocities and kvy stage
        ' accelerations. Both are freshly zeroed on each call, so a massless body keeps zero
        ' slopes and never moves.
        Dim kvx(3, nparticle - 1, 2) As Double
        Dim kvy(3, nparticle - 1, 2) As Double

        ReDim r0(2)
        ReDim rq(2)
        gm = 332946 'GM*M0*GMO*GMO
        ' Each substep is dx, so a full call advances simdiv*dx = 0.1*speed time units; with
        ' simdiv = 10 and speed = 1, dx = 0.01.
        dx = 0.1 / simdiv * speed
        '計算時の時間刻みを元に戻す
        rtrap = 0 'RUNGE-KUTTA法で距離間が小さすぎる時に1にセットされる

        For tstep = 0 To simdiv - 1
            For i = 0 To nparticle - 1

                ' Bodies with zero mass have been absorbed and are skipped as movers; as
                ' attractors they still enter the sum but contribute nothing.
                If pmass(i) > 0 Then
                    For j = 0 To 2
                        r0(j) = rx0(i, j)
                    Next j
                    'Runge-Kutta法を使って計算する
                    For j = 0 To 2
                        kvx(0, i, j) = v0(i, j)

                        kvy(0, i, j) = 0.0#
                    Next j
                    ' Acceleration on body i is the sum over other bodies n of -pmass(n)/gm *
                    ' rq/|rq|^3, where rq points from n to i. Example: pmass(n) = gm at distance 2
                    ' on x gives w0 = 1/4 and an x acceleration of -0.25.
                    For n = 0 To nparticle - 1
                        If i <> n Then
                            For m = 0 To 2 'x,y,z
                                rq(m) = rx0(i, m) - rx0(n, m)

                            Next m
                            For m = 0 To 2
                                dami = rq(0) ^ 2 + rq(1) ^ 2 + rq(2) ^ 2
                                w0 = pmass(n) / gm / dami
                                kvy(0, i, m) = kvy(0, i, m) - w0 * rq(m) / (dami ^ 0.5)
                                ' A pull stronger than gmax marks a near collision between i and
                                ' n. It abandons the rest of this substep and every remaining
                                ' substep, so the state stays at the start of the current substep.
                                If Math.Abs(w0) > gmax Then

                                    ii = i: jj = n
                                    rtrap = 1
                                    GoTo CollisionProc
                                End If
                            Next m
                        End If

                    Next n
                End If
            Next i

            ' Stages 1 and 2 evaluate at the half step, using the previous stage's velocities for
            ' every body's position and its accelerations for velocity.
            For k = 1 To 2
                For i = 0 To nparticle - 1
                    If pmass(i) > 0 Then
                        For j = 0 To 2
                            r0(j) = rx0(i, j) + kvx(k - 1, i, j) * dx / 2.0#
                        Next j
                        For j = 0 To 2
                            kvx(k, i, j) = v0(i, j) + kvy(k - 1, i, j) * dx / 2.0#
                            kvy(k, i, j) = 0.0#
                        Next j
                        'Runge-Kutta法を使って計算する
                        For n = 0 To nparticle - 1
                            If i <> n Then
                                For m = 0 To 2 'x,y,z
                                    ' Both bodies are shifted by their own stage-(k-1) velocities,
                                    ' so the separation is taken at the same trial time.
                                    rq(m) = rx0(i, m) + kvx(k - 1, i, m) * dx / 2.0# - (rx0(n, m) + kvx(k - 1, n, m) * dx / 2.0#)
                                Next m
                                For m = 0 To 2
                                    dami = rq(0) ^ 2 + rq(1) ^ 2 + rq(2) ^ 2
                                    w0 = pmass(n) / gm / dami
                                    kvy(k, i, m) = kvy(k, i, m) - w0 * rq(m) / (dami ^ 0.5)
                                    If Math.Abs(w0) > gmax Then

                                        ii = i: jj = n
                                        rtrap = 1
                                        GoTo CollisionProc
                                    End If
                                Next m
                            End If

                        Next n

                    End If
                Next i
            Next k

            ' Stage 3 evaluates at the full step dx from stage 2's slopes.
            For i = 0 To nparticle - 1

                If pmass(i) > 0 Then
                    For j = 0 To 2
                        r0(j) = rx0(i, j) + kvx(2, i, j) * dx
                    Next j
                    'Runge-Kutta法を使って計算する
                    For j = 0 To 2
                        kvx(3, i, j) = v0(i, j) + kvy(2, i, j) * dx
                        kvy(3, i, j) = 0.0#
                    Next j
                    'Runge-Kutta法を使って計算する
                    For n = 0 To nparticle - 1
                        If i <> n Then
                            For m = 0 To 2 'x,y,z
                                rq(m) = rx0(i, m) + kvx(2, i, m) * dx - (rx0(n, m) + kvx(2, n, m) * dx)
                            Next m
                            For m = 0 To 2 'x,y,z
                                dami = rq(0) ^ 2 + rq(1) ^ 2 + rq(2) ^ 2
                                w0 = pmass(n) / gm / dami
                                kvy(3, i, m) = kvy(3, i, m) - w0 * rq(m) / (dami ^ 0.5)
                                If Math.Abs(w0) > gmax Then

                                    ii = i: jj = n
                                    rtrap = 1
                                    GoTo CollisionProc
                                End If
                            Next m
                        End If

                    Next n

                End If
            Next i
            '各粒子の位置を決定
            For i = 0 To nparticle - 1
                For j = 0 To 2
                    ' Standard weights 1, 2, 2, 1 over 6 combine the four stage slopes into the
                    ' step update for position and velocity.
                    rx0(i, j) = (kvx(0, i, j) + 2.0# * kvx(1, i, j) + 2.0# * kvx(2, i, j) + kvx(3, i, j)) * dx / 6.0# + rx0(i, j)
                    v0(i, j) = (kvy(0, i, j) + 2.0# * kvy(1, i, j) + 2.0# * kvy(2, i, j) + kvy(3, i, j)) * dx / 6.0# + v0(i, j)
                Next j
            Next i

        Next tstep
' Reached both after all substeps finish and on an early jump; only the one recorded pair is
' merged per call.
CollisionProc:

        '衝突の可能性がある場合の処理
        If rtrap = 1 Then
            ' The heavier body absorbs the lighter one, and on equal masses body ii absorbs. The
            ' merged position is mass-weighted and the velocity conserves momentum. Example:
            ' masses 3 and 1 at x = 0 and 4 merge at x = 1.
            If pmass(ii) >= pmass(jj) Then
                For j = 0 To 2
                    rx0(ii, j) = (pmass(ii) * rx0(ii, j) + pmass(jj) * rx0(jj, j)) / (pmass(ii) + pmass(jj))
                    ' The absorbed body is parked far away with zero velocity; the random offset
                    ' keeps parked bodies from sharing one exact point.
                    rx0(jj, j) = 1000000 + 100 * VB.Rnd()
                    v0(ii, j) = (pmass(ii) * v0(ii, j) + pmass(jj) * v0(jj, j)) / (pmass(ii) + pmass(jj))
                    v0(jj, j) = 0.0#
                    If jj = cplanet Then
                        cplanet = ii
                    End If
                Next j

                ' Masses change only after the axis loop, so all three components are weighted
                ' with the old masses.
                pmass(ii) = pmass(ii) + pmass(jj)
                pmass(jj) = 0.0#
            Else
                For j = 0 To 2
                    rx0(jj, j) = (pmass(ii) * rx0(ii, j) + pmass(jj) * rx0(jj, j)) / (pmass(ii) + pmass(jj))
                    rx0(ii, j) = 1000000 + 100 * VB.Rnd()
                    v0(jj, j) = (pmass(ii) * v0(ii, j) + pmass(jj) * v0(jj, j)) / (pmass(ii) + pmass(jj))
                    v0(ii, j) = 0.0#
                    If ii = cplanet Then
                        cplanet = jj
                    End If
                Next j

                pmass(jj) = pmass(ii) + pmass(jj)
                pmass(ii) = 0.0#
            End If
            rtrap = 0
        End If
        '計算した値をcalcdataに保存
        For i = 0 To nparticle - 1
            For j = 0 To 2
                calcdata(0, 3 * i + j) = rx0(i, j)
                calcdata(1, 3 * i + j) = v0(i, j)
            Next j
        Next i
        For j = 0 To 2
            dami3(j) = 0
        Next j
        ' cplanet = -2 shows raw positions, while -1 subtracts the centre of mass. A value of 0 or
        ' more subtracts that body's position, and any other value leaves dcalcdata unchanged.
        If cplanet = -2 Then '原点を中心とした場合
            For i = 0 To nparticle - 1
                For j = 0 To 2
                    dcalcdata(3 * i + j) = calcdata(0, 3 * i + j)
                Next j
            Next i
        ElseIf cplanet = -1 And nparticle > 0 Then '重心を中心とした場合
            w0 = 0.0#
            For i = 0 To nparticle - 1
                ' The centre of mass uses the current masses in pmass.
                w0 = w0 + pmass(i) '総質量
            Next i
            For j = 0 To 2
                'x,y,zについてループを回す
                For i = 0 To nparticle - 1
                    dami3(j) = dami3(j) + pmass(i) * calcdata(0, 3 * i + j)
                Next i
                dami3(j) = dami3(j) / w0
                '重心位置を得る
            Next j
            For i = 0 To nparticle - 1
                For j = 0 To 2
                    dcalcdata(3 * i + j) = calcdata(0, 3 * i + j) - dami3(j)
                Next j
            Next i
        ElseIf cplanet >= 0 Then
            For i = 0 To nparticle - 1
                For j = 0 To 2
                    ' The followed body itself always shows at the origin; cplanet was redirected
                    ' to the surviving body during a merge.
                    dcalcdata(3 * i + j) = calcdata(0, 3 * i + j) - calcdata(0, 3 * cplanet + j)
                Next j
            Next i

        End If
        Return 0

' On error, the return value is set to 1 and the function exits without writing calcdata.
ErrorProc:
        calc_gprob = 1
        g_message = "初期値問題の解法に問題があります。(calc_gprob)"
        Exit Function
    End Function
End Class
