' Advances a set of charged particles through one display step of a simulation in which they feel
' each other's inverse-square pull, the charges held on sampled conductor points, and the magnetic
' field of parameterised current paths. calc_emprob reads the previous state from calcdata, or
' from the start expressions when tim is 0. It integrates with four-stage Runge–Kutta over simdiv
' substeps, handles a merger or a capture, then writes positions and velocities back into calcdata
' and fills dcalcdata with display positions chosen by cplanet. set_calcdata and set_massdata put
' those results into expression strings through Mutil.set_param. dbfunc1, dbfunc2 and dpotential
' take numerical first and second derivatives of expressions by perturbing one or two named
' variables and evaluating with Mutil.valexp.
Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Returns 0 on success and 1 on any runtime error. The shared arrays pmass, pcharge, calcdata,
    ''' dcalcdata and cplanet are read and rewritten in place, so each call continues from the state
    ''' left by the last one.
    ''' </summary>
    Private Function calc_emprob() As Integer

        ' Any runtime error, such as a bad expression inside Mutil.valexp, jumps to L1. Whatever
        ' had already been written to the shared arrays at that point stays as it is.
        On Error GoTo L1

        Dim i, j, k, ik, jk, kc, elec, erot, em_collision As Integer
        Dim x(,) As Double
        Dim v(,) As Double
        Dim k1(,,) As Double
        Dim k2(,,) As Double
        Dim xp() As Double
        Dim vp() As Double
        Dim stp As Double
        Dim r As Double
        Dim er As Double
        Dim force As Double
        Dim [cint] As Integer
        Dim E0(2) As Double
        Dim el2 As Double
        Dim st(0), stym(0) As String
        Dim mtim(0) As Double
        Dim tpar(0) As Double
        Dim bv(2) As Double
        Dim bst As String
        Dim bu(,) As Double
        Dim btr As Double
        Dim wd(2) As Double

        ' The current-path expressions are evaluated with the name TIME bound to the tim value at
        ' the start of the call, and it is not advanced between substeps.
        stym(0) = "TIME"
        mtim(0) = tim

        ReDim x(nparticle - 1, 2)
        ReDim v(nparticle - 1, 2)

        ' At time zero the state is rebuilt from the start expressions, so masses and charges also
        ' return to their input values and earlier mergers are undone.
        If tim = 0 Then
            For i = 0 To nparticle - 1
                For k = 0 To 2
                    x(i, k) = Mutil.valexp(0, rqx(3 * i + k))
                    v(i, k) = Mutil.valexp(0, rqv(3 * i + k))
                Next
                ' Masses are taken from every third mass entry (index 3*i), while charges are
                ' taken one per particle.
                pmass(i) = mass(3 * i)
                pcharge(i) = charge(i)
            Next
        Else
            ' Otherwise the run resumes from calcdata, where row 0 holds positions and row 1 holds
            ' velocities at flat index 3*i+k.
            For i = 0 To nparticle - 1
                For k = 0 To 2
                    x(i, k) = calcdata(0, 3 * i + k)
                    v(i, k) = calcdata(1, 3 * i + k)
                Next
            Next

        End If

        ' Index 0 to 3 of the first dimension is the Runge–Kutta stage. k1 holds position
        ' derivatives (velocities) and k2 holds accelerations. ReDim zeroes them, so a particle
        ' skipped for pmass <= 0 gets zero derivatives and does not move.
        ReDim k1(3, nparticle - 1, 2)
        ReDim k2(3, nparticle - 1, 2)
        ReDim xp(2)
        ReDim vp(2)

        ' The call covers 0.1*speed in time, split into simdiv substeps. With simdiv = 10 and
        ' speed = 1, dx = 0.01 and ten substeps are taken.
        Mutil.dx = 0.1 / simdiv * speed
        elec = 0
        ' Any GoTo L0 below leaves this loop at once. x and v then keep the values from the last
        ' completed substep, and the remaining substeps of this call are skipped.
        For stp = 0 To (simdiv - 1)
            For i = 0 To nparticle - 1
                If pmass(i) > 0 Then
                    For k = 0 To 2
                        xp(k) = x(i, k)
                    Next
                    ' Stage 0 takes its derivatives at the substep's starting state.
                    For k = 0 To 2
                        k1(0, i, k) = v(i, k)
                        k2(0, i, k) = 0
                    Next
                    ' The pair term is G_PEPS*qi*qj/(r*mi) along the unit separation vector, with
                    ' r the squared distance, which gives an inverse-square acceleration. A
                    ' massless partner still contributes through its charge.
                    For j = 0 To nparticle - 1
                        If i <> j Then
                            For k = 0 To 2
                                vp(k) = x(i, k) - x(j, k)
                            Next
                            For k = 0 To 2
                                r = vp(0) ^ 2 + vp(1) ^ 2 + vp(2) ^ 2
                                force = G_PEPS * pcharge(i) * pcharge(j) / r / pmass(i)
                                k2(0, i, k) = k2(0, i, k) + force * vp(k) / r ^ 0.5
                                ' When the pair term per unit mass is negative and larger than
                                ' gmax, the integration stops and the pair is merged at L0.
                                If -force > gmax Then
                                    elec = 1
                                    erot = i
                                    em_collision = j
                                    GoTo L0
                                End If
                            Next
                        End If
                    Next
                    ' Each conductor is a div1 by div2 grid of points with charges in condata.
                    ' Every point acts on the particle like a fixed point charge.
                    For j = 0 To nconductor - 1
                        For k = 0 To conductor(j).div1 - 1
                            For jk = 0 To conductor(j).div2 - 1
                                For kc = 0 To 2
                                    vp(kc) = x(i, kc) - condata(j).x(k, jk, kc)
                                Next
                                r = vp(0) ^ 2 + vp(1) ^ 2 + vp(2) ^ 2
                                ' A squared distance below maxr*0.03 to any conductor point ends
                                ' the integration, and the particle is removed at L0.
                                If r < (maxr * 0.03) Then
                                    elec = 2
                                    erot = i
                                    GoTo L0
                                End If
                                For kc = 0 To 2
                                    force = G_PEPS * pcharge(i) * condata(j).ch(k, jk) / r / pmass(i)
                                    k2(0, i, kc) = k2(0, i, kc) + force * vp(kc) / r ^ 0.5
                                Next
                            Next
                        Next
                    Next

                    ' The parameter name U, bound through tpar, is the position along a current
                    ' path, and E0 collects that path's field sum before scaling.
                    st(0) = "U"
                    For jk = 0 To 2
                        E0(jk) = 0
                    Next
                    ' Every current path is re-sampled at every stage and particle, even though
                    ' its points depend only on U and the fixed TIME.
                    For [cint] = 0 To necurrent - 1
                        er = 1 / ecurrent([cint]).div
                        ReDim bu(ecurrent([cint]).div, 2)
                        ' The path is sampled at div+1 points, U = jk/div. For div = 4 that is U =
                        ' 0, 0.25, 0.5, 0.75 and 1, which gives 4 straight segments.
                        For jk = 0 To ecurrent([cint]).div
                            btr = er * jk
                            tpar(0) = btr
                            For j = 0 To 2
                                bst = Mutil.set_param(ecurrent([cint]).sx(j), 1, st, tpar)
                                bst = Mutil.set_param(bst, 1, stym, mtim)
                                bu(jk, j) = Mutil.valexp(0, bst)
                            Next
                        Next
                        For jk = 0 To ecurrent([cint]).div - 1
                            el2 = ((x(i, 0) - bu(jk, 0)) ^ 2 + (x(i, 1) - bu(jk, 1)) ^ 2 + (x(i, 2) - bu(jk, 2)) ^ 2) ^ 0.5
                            For j = 0 To 2
                                wd(j) = bu(jk + 1, j) - bu(jk, j)
                            Next
                            ' Each segment adds current*(wd × (x − start))/|x − start|^3, the
                            ' Biot–Savart form. The distance is measured from the segment's start
                            ' point rather than its midpoint.
                            E0(0) = E0(0) + ecurrent([cint]).current * (wd(1) * (x(i, 2) - bu(jk, 2)) - wd(2) * (x(i, 1) - bu(jk, 1))) / el2 ^ 3
                            E0(1) = E0(1) + ecurrent([cint]).current * (wd(2) * (x(i, 0) - bu(jk, 0)) - wd(0) * (x(i, 2) - bu(jk, 2))) / el2 ^ 3
                            E0(2) = E0(2) + ecurrent([cint]).current * (wd(0) * (x(i, 1) - bu(jk, 1)) - wd(1) * (x(i, 0) - bu(jk, 0))) / el2 ^ 3
                        Next
                    Next

                    ' The summed field is scaled by 10^-7 before it is used.
                    For jk = 0 To 2
                        bv(jk) = 10 ^ (-7) * E0(jk)
                    Next
                    ' Magnetic acceleration q(v × B)/m is added to the pair and conductor terms,
                    ' using the stage-0 velocity.
                    k2(0, i, 0) = k2(0, i, 0) + pcharge(i) * (v(i, 1) * bv(2) - v(i, 2) * bv(1)) / pmass(i)
                    k2(0, i, 1) = k2(0, i, 1) + pcharge(i) * (v(i, 2) * bv(0) - v(i, 0) * bv(2)) / pmass(i)
                    k2(0, i, 2) = k2(0, i, 2) + pcharge(i) * (v(i, 0) * bv(1) - v(i, 1) * bv(0)) / pmass(i)

                End If
            Next

            ' Stages 1 and 2 both evaluate at a half step, each one advanced from the previous
            ' stage's derivatives. This follows the classical Runge–Kutta scheme.
            For ik = 1 To 2
                For i = 0 To nparticle - 1
                    If pmass(i) > 0 Then
                        For k = 0 To 2
                            xp(k) = x(i, k) + k1(ik - 1, i, k) * Mutil.dx / 2
                        Next
                        For k = 0 To 2
                            k1(ik, i, k) = v(i, k) + k2(ik - 1, i, k) * Mutil.dx / 2
                            k2(ik, i, k) = 0
                        Next
                        For j = 0 To nparticle - 1
                            If i <> j Then
                                For k = 0 To 2
                                    ' Both particles are moved by half a step along their own
                                    ' previous-stage velocities, so the separation is taken at a
                                    ' consistent trial state.
                                    vp(k) = (x(i, k) + k1(ik - 1, i, k) * Mutil.dx / 2) - (x(j, k) + k1(ik - 1, j, k) * Mutil.dx / 2)
                                Next
                                For k = 0 To 2
                                    r = vp(0) ^ 2 + vp(1) ^ 2 + vp(2) ^ 2
                                    force = G_PEPS * pcharge(i) * pcharge(j) / r / pmass(i)
                                    k2(ik, i, k) = k2(ik, i, k) + force * vp(k) / r ^ 0.5
                                    If -force > gmax Then
                                        elec = 1
                                        erot = i
                                        em_collision = j
                                        GoTo L0
                                    End If
                                Next
                            End If
                        Next
                        For j = 0 To nconductor - 1
                            For k = 0 To conductor(j).div1 - 1
                                For jk = 0 To conductor(j).div2 - 1
                                    For kc = 0 To 2
                                        ' Conductor and current terms use the trial position xp,
                                        ' and the conductor points themselves stay fixed.
                                        vp(kc) = xp(kc) - condata(j).x(k, jk, kc)
                                    Next
                                    r = vp(0) ^ 2 + vp(1) ^ 2 + vp(2) ^ 2
                                    If r < (maxr * 0.03) Then
                                        elec = 2
                                        erot = i
                                        GoTo L0
                                    End If
                                    For kc = 0 To 2
                                        force = G_PEPS * pcharge(i) * condata(j).ch(k, jk) / r / pmass(i)
                                        k2(ik, i, kc) = k2(ik, i, kc) + force * vp(kc) / r ^ 0.5
                                    Next
                                Next
                            Next
                        Next

                        st(0) = "U"
                        For jk = 0 To 2
                            E0(jk) = 0
                        Next
                        For [cint] = 0 To necurrent - 1
                            er = 1 / ecurrent([cint]).div
                            ReDim bu(ecurrent([cint]).div, 2)
                            For jk = 0 To ecurrent([cint]).div
                                btr = er * jk
                                tpar(0) = btr
                                For j = 0 To 2
                                    bst = Mutil.set_param(ecurrent([cint]).sx(j), 1, st, tpar)
                                    bst = Mutil.set_param(bst, 1, stym, mtim)
                                    bu(jk, j) = Mutil.valexp(0, bst)
                                Next
                            Next
                            For jk = 0 To ecurrent([cint]).div - 1
                                el2 = ((xp(0) - bu(jk, 0)) ^ 2 + (xp(1) - bu(jk, 1)) ^ 2 + (xp(2) - bu(jk, 2)) ^ 2) ^ 0.5
                                For j = 0 To 2
                                    wd(j) = bu(jk + 1, j) - bu(jk, j)
                                Next
                                E0(0) = E0(0) + ecurrent([cint]).current * (wd(1) * (xp(2) - bu(jk, 2)) - wd(2) * (xp(1) - bu(jk, 1))) / el2 ^ 3
                                E0(1) = E0(1) + ecurrent([cint]).current * (wd(2) * (xp(0) - bu(jk, 0)) - wd(0) * (xp(2) - bu(jk, 2))) / el2 ^ 3
                                E0(2) = E0(2) + ecurrent([cint]).current * (wd(0) * (xp(1) - bu(jk, 1)) - wd(1) * (xp(0) - bu(jk, 0))) / el2 ^ 3
                            Next
                        Next
                        For jk = 0 To 2
                            bv(jk) = 10 ^ (-7) * E0(jk)
                        Next
                        ' The Lorentz term uses this stage's trial velocity k1(ik) rather than the
                        ' substep's starting velocity.
                        k2(ik, i, 0) = k2(ik, i, 0) + pcharge(i) * (k1(ik, i, 1) * bv(2) - k1(ik, i, 2) * bv(1)) / pmass(i)
                        k2(ik, i, 1) = k2(ik, i, 1) + pcharge(i) * (k1(ik, i, 2) * bv(0) - k1(ik, i, 0) * bv(2)) / pmass(i)
                        k2(ik, i, 2) = k2(ik, i, 2) + pcharge(i) * (k1(ik, i, 0) * bv(1) - k1(ik, i, 1) * bv(0)) / pmass(i)

                    End If
                Next
            Next

            ' Stage 3 evaluates at a full step, using the stage-2 derivatives.
            For i = 0 To nparticle - 1
                If pmass(i) > 0 Then
                    For k = 0 To 2
                        xp(k) = x(i, k) + k1(2, i, k) * Mutil.dx
                    Next
                    For k = 0 To 2
                        k1(3, i, k) = v(i, k) + k2(2, i, k) * Mutil.dx
                        k2(3, i, k) = 0
                    Next
                    For j = 0 To nparticle - 1
                        If i <> j Then
                            For k = 0 To 2
                                vp(k) = (x(i, k) + k1(2, i, k) * Mutil.dx) - (x(j, k) + k1(2, j, k) * Mutil.dx)
                            Next
                            For k = 0 To 2
                                r = vp(0) ^ 2 + vp(1) ^ 2 + vp(2) ^ 2
                                force = G_PEPS * pcharge(i) * pcharge(j) / r / pmass(i)
                                k2(3, i, k) = k2(3, i, k) + force * vp(k) / r ^ 0.5
                                If -force > gmax Then
                                    elec = 1
                                    erot = i
                                    em_collision = j
                                    GoTo L0
                                End If
                            Next
                        End If
                    Next
                    For j = 0 To nconductor - 1
                        For k = 0 To conductor(j).div1 - 1
                            For jk = 0 To conductor(j).div2 - 1
                                For kc = 0 To 2
                                    vp(kc) = xp(kc) - condata(j).x(k, jk, kc)
                                Next
                                r = vp(0) ^ 2 + vp(1) ^ 2 + vp(2) ^ 2
                                If r < (maxr * 0.03) Then
                                    elec = 2
                                    erot = i
                                    GoTo L0
                                End If
                                For kc = 0 To 2
                                    force = G_PEPS * pcharge(i) * condata(j).ch(k, jk) / r / pmass(i)
                                    k2(3, i, kc) = k2(3, i, kc) + force * vp(kc) / r ^ 0.5
                                Next
                            Next
                        Next
                    Next

                    st(0) = "U"
                    For jk = 0 To 2
                        E0(jk) = 0
                    Next
                    For [cint] = 0 To necurrent - 1
                        er = 1 / ecurrent([cint]).div
                        ReDim bu(ecurrent([cint]).div, 2)
                        For jk = 0 To ecurrent([cint]).div
                            btr = er * jk
                            tpar(0) = btr
                            For j = 0 To 2
                                bst = Mutil.set_param(ecurrent([cint]).sx(j), 1, st, tpar)
                                bst = Mutil.set_param(bst, 1, stym, mtim)
                                bu(jk, j) = Mutil.valexp(0, bst)
                            Next
                        Next
                        For jk = 0 To ecurrent([cint]).div - 1
                            el2 = ((xp(0) - bu(jk, 0)) ^ 2 + (xp(1) - bu(jk, 1)) ^ 2 + (xp(2) - bu(jk, 2)) ^ 2) ^ 0.5
                            For j = 0 To 2
                                wd(j) = bu(jk + 1, j) - bu(jk, j)
                            Next
                            E0(0) = E0(0) + ecurrent([cint]).current * (wd(1) * (xp(2) - bu(jk, 2)) - wd(2) * (xp(1) - bu(jk, 1))) / el2 ^ 3
                            E0(1) = E0(1) + ecurrent([cint]).current * (wd(2) * (xp(0) - bu(jk, 0)) - wd(0) * (xp(2) - bu(jk, 2))) / el2 ^ 3
                            E0(2) = E0(2) + ecurrent([cint]).current * (wd(0) * (xp(1) - bu(jk, 1)) - wd(1) * (xp(0) - bu(jk, 0))) / el2 ^ 3
                        Next
                    Next
                    For jk = 0 To 2
                        bv(jk) = 10 ^ (-7) * E0(jk)
                    Next
                    k2(3, i, 0) = k2(3, i, 0) + pcharge(i) * (k1(3, i, 1) * bv(2) - k1(3, i, 2) * bv(1)) / pmass(i)
                    k2(3, i, 1) = k2(3, i, 1) + pcharge(i) * (k1(3, i, 2) * bv(0) - k1(3, i, 0) * bv(2)) / pmass(i)
                    k2(3, i, 2) = k2(3, i, 2) + pcharge(i) * (k1(3, i, 0) * bv(1) - k1(3, i, 1) * bv(0)) / pmass(i)

                End If
            Next
            ' Stages are combined with weights 1, 2, 2, 1 over 6. Particles with pmass <= 0 have
            ' all-zero k1 and k2, so they are unchanged.
            For i = 0 To nparticle - 1
                For k = 0 To 2
                    x(i, k) = (k1(0, i, k) + 2 * k1(1, i, k) + 2 * k1(2, i, k) + k1(3, i, k)) * Mutil.dx / 6 + x(i, k)
                    v(i, k) = (k2(0, i, k) + 2 * k2(1, i, k) + 2 * k2(2, i, k) + k2(3, i, k)) * Mutil.dx / 6 + v(i, k)
                Next
            Next
        Next

' elec is 1 for a pair merger and 2 for a conductor capture. Only the first event found in the
' step is handled.
L0:
        If elec = 1 Then
            elec = 0
            ' The heavier particle survives, and erot survives on a tie. Its position becomes the
            ' mass-weighted centre and its velocity conserves momentum.
            If pmass(erot) >= pmass(em_collision) Then
                For k = 0 To 2
                    x(erot, k) = (pmass(erot) * x(erot, k) + pmass(em_collision) * x(em_collision, k)) / (pmass(erot) + pmass(em_collision))
                    ' The absorbed particle is moved to a far coordinate with a small random
                    ' spread and is left with zero mass, charge and velocity, so it takes no
                    ' further part in the integration.
                    x(em_collision, k) = 1000000 + 100 * Rnd()
                    v(erot, k) = (pmass(erot) * v(erot, k) + pmass(em_collision) * v(em_collision, k)) / (pmass(erot) + pmass(em_collision))
                    v(em_collision, k) = 0
                    ' If the tracked particle was absorbed, tracking moves to the survivor.
                    If em_collision = cplanet Then cplanet = erot
                Next
                ' Mass and charge are summed into the survivor only after the coordinate loop,
                ' because that loop still needs both original masses.
                pmass(erot) = pmass(erot) + pmass(em_collision)
                pmass(em_collision) = 0
                pcharge(erot) = pcharge(erot) + pcharge(em_collision)
                pcharge(em_collision) = 0
            Else
                For k = 0 To 2
                    x(em_collision, k) = (pmass(erot) * x(erot, k) + pmass(em_collision) * x(em_collision, k)) / (pmass(erot) + pmass(em_collision))
                    x(erot, k) = 1000000 + 100 * Rnd()
                    v(em_collision, k) = (pmass(erot) * v(erot, k) + pmass(em_collision) * v(em_collision, k)) / (pmass(erot) + pmass(em_collision))
                    v(erot, k) = 0
                    If erot = cplanet Then cplanet = em_collision
                Next
                pmass(em_collision) = pmass(erot) + pmass(em_collision)
                pmass(erot) = 0
                pcharge(em_collision) = pcharge(erot) + pcharge(em_collision)
                pcharge(erot) = 0
            End If
        ElseIf elec = 2 Then
            ' A captured particle is moved far away with zero velocity and zero charge. Its mass
            ' is kept, so it is still integrated and still counts in the centre-of-mass average.
            elec = 0
            For k = 0 To 2
                x(erot, k) = 1000000 + 100 * Rnd()
                v(erot, k) = 0
            Next
            pcharge(erot) = 0
        End If

        ' The state is saved for the next call, including any merger or capture just applied.
        For i = 0 To nparticle - 1
            For k = 0 To 2
                calcdata(0, 3 * i + k) = x(i, k)
                calcdata(1, 3 * i + k) = v(i, k)
            Next
        Next

        For k = 0 To 2
            wd(k) = 0
        Next

        ' A cplanet of -2 shows absolute positions.
        If cplanet = -2 Then
            For i = 0 To nparticle - 1
                For k = 0 To 2
                    dcalcdata(3 * i + k) = calcdata(0, 3 * i + k)
                Next
            Next

        ElseIf cplanet = -1 And nparticle > 0 Then
            ' The mass-weighted centre of all particles is found and subtracted, so positions are
            ' shown relative to the centre of mass. Parked particles with mass still count.
            er = 0
            For i = 0 To nparticle - 1
                er = er + pmass(i)
            Next
            For k = 0 To 2
                For i = 0 To nparticle - 1
                    wd(k) = wd(k) + pmass(i) * calcdata(0, 3 * i + k)
                Next
                wd(k) = wd(k) / er
            Next

            For i = 0 To nparticle - 1
                For k = 0 To 2
                    dcalcdata(3 * i + k) = calcdata(0, 3 * i + k) - wd(k)
                Next
            Next

        Else
            ' A cplanet of 0 or more shows every position relative to that particle. Other
            ' negative values leave dcalcdata unchanged.
            If cplanet >= 0 Then
                For i = 0 To nparticle - 1
                    For k = 0 To 2
                        dcalcdata(3 * i + k) = calcdata(0, 3 * i + k) - calcdata(0, (3 * cplanet + k))
                    Next
                Next
            End If
        End If
        ' The explicit return keeps the normal path from falling into the L1 error handler.
        Return (0)


' The error path returns 1 and sets g_message for the caller to show.
L1:
        calc_emprob = 1
        g_message = "電磁場中の運動の解法に問題があります。(calc_emprob)"

    End Function

    ''' <summary>
    ''' Binds the display positions in dcalcdata to the names in lqx, nq values in all, and
    ''' substitutes them into st. For particle 2 and component y, the value comes from index 7.
    ''' </summary>
    Private Function set_calcdata(ByVal st As String) As String

        Dim i As Integer
        Dim pvalue(nq - 1) As Double

        For i = 0 To nq - 1
            pvalue(i) = dcalcdata(i)
        Next

        Return (Mutil.set_param(st, nq, lqx, pvalue))
    End Function

    ''' <summary>
    ''' Substitutes the current particle masses, including merged totals and zeros, for the names in
    ''' lmass.
    ''' </summary>
    Private Function set_massdata(ByVal st As String) As String
        Return (Mutil.set_param(st, nparticle, lmass, pmass))
    End Function

    ''' <summary>
    ''' First derivative of expression bfunc(nf) with respect to variable no at the point vp, by
    ''' central difference with step d. Only the variables flagged in bfuncvar(nf, ·) are passed to
    ''' the expression.
    ''' </summary>
    Private Function dbfunc1(ByVal nf As Integer, ByVal no As Integer, ByVal vp() As Double) As Double

        On Error GoTo L0

        ' If the expression does not use the variable, the derivative is 0 without any evaluation.
        If bfuncvar(nf, no) = 0 Then Return (0)

        Dim i, nobj, nl As Integer
        Dim qx() As String 'dataの名称
        Dim pvalue() As Double
        Dim d As Double = 0.000001
        Dim r1, r2 As Double
        Dim st As String

        ' nbvar(nf) must equal the number of 1 flags in bfuncvar(nf, ·). A smaller value overruns
        ' qx and leads to the error sentinel.
        Dim vnum As Integer = nbvar(nf)

        ReDim qx(vnum - 1)
        ReDim pvalue(vnum - 1)

        nl = 0
        ' Builds a compact name and value list in nq order, and records in nobj where variable no
        ' landed.
        For i = 0 To nq - 1
            If bfuncvar(nf, i) = 1 Then
                qx(nl) = lqx(i)
                pvalue(nl) = vp(i)
                If no = i Then nobj = nl
                nl = nl + 1
            End If
        Next

        ' Evaluates at no ± d/2, so the two points are d apart and the difference is centred on
        ' vp(no).
        pvalue(nobj) = vp(no) + d / 2
        st = Mutil.set_param(bfunc(nf), vnum, qx, pvalue)
        r1 = Mutil.valexp(0, st)

        pvalue(nobj) = vp(no) - d / 2
        st = Mutil.set_param(bfunc(nf), vnum, qx, pvalue)
        r2 = Mutil.valexp(0, st)


        ' For f = x^2 at x = 3: (9.000003 − 8.999997)/1e-6 = 6.
        Return ((r1 - r2) / d)


' Any error returns a large negative sentinel, which callers must treat as a failure rather than a
' slope.
L0:
        dbfunc1 = -999999999999999999999999999999.0
    End Function

    ''' <summary>
    ''' Second partial derivative of bfunc(nf) with respect to variables no1 and no2, using the same
    ''' compact variable list as dbfunc1 and a larger step d = 1e-4.
    ''' </summary>
    Private Function dbfunc2(ByVal nf As Integer, ByVal no1 As Integer, ByVal no2 As Integer, _
                                      ByVal vp() As Double) As Double

        On Error GoTo L0

        ' If the expression lacks either variable, the result is 0.
        If bfuncvar(nf, no1) = 0 Or bfuncvar(nf, no2) = 0 Then Return (0)

        Dim i, nobj1, nobj2, nl As Integer
        Dim qx() As String 'dataの名称
        Dim pvalue() As Double
        Dim d As Double = 0.0001
        Dim r1, r2, r3, r4 As Double
        Dim st As String

        Dim vnum As Integer
        vnum = nbvar(nf)

        ReDim qx(vnum - 1)
        ReDim pvalue(vnum - 1)


        nl = 0
        For i = 0 To nq - 1
            If bfuncvar(nf, i) = 1 Then
                qx(nl) = lqx(i)
                pvalue(nl) = vp(i)
                If no1 = i Then nobj1 = nl
                If no2 = i Then nobj2 = nl
                nl = nl + 1
            End If
        Next

        ' For the same variable twice, this is the three-point formula (f(x+d) − 2f(x) +
        ' f(x−d))/d^2.
        If no1 = no2 Then
            pvalue(nobj1) = vp(no1) + d
            st = Mutil.set_param(bfunc(nf), vnum, qx, pvalue)
            r1 = Mutil.valexp(0, st)

            pvalue(nobj1) = vp(no1)
            st = Mutil.set_param(bfunc(nf), vnum, qx, pvalue)
            r2 = Mutil.valexp(0, st)


            pvalue(nobj1) = vp(no1) - d
            st = Mutil.set_param(bfunc(nf), vnum, qx, pvalue)
            r3 = Mutil.valexp(0, st)


            Return ((r1 - 2 * r2 + r3) / d ^ 2)
        Else

            ' For two different variables, the four corners at ±d/2 in each give the mixed
            ' derivative.
            pvalue(nobj1) = vp(no1) + d / 2
            pvalue(nobj2) = vp(no2) + d / 2
            st = Mutil.set_param(bfunc(nf), vnum, qx, pvalue)
            r1 = Mutil.valexp(0, st)

            pvalue(nobj1) = vp(no1) + d / 2
            pvalue(nobj2) = vp(no2) - d / 2
            st = Mutil.set_param(bfunc(nf), vnum, qx, pvalue)
            r2 = Mutil.valexp(0, st)


            pvalue(nobj1) = vp(no1) - d / 2
            pvalue(nobj2) = vp(no2) + d / 2
            st = Mutil.set_param(bfunc(nf), vnum, qx, pvalue)
            r3 = Mutil.valexp(0, st)

            pvalue(nobj1) = vp(no1) - d / 2
            pvalue(nobj2) = vp(no2) - d / 2
            st = Mutil.set_param(bfunc(nf), vnum, qx, pvalue)
            r4 = Mutil.valexp(0, st)

            ' For f = x*y at (2, 5): r1 − r2 = 2.00005e-4 and r3 − r4 = 1.99995e-4, so the
            ' difference is 1e-8 and the result is 1e-8/1e-8 = 1.
            Return ((r1 - r2 - r3 + r4) / d ^ 2)
        End If

' Errors return the same negative sentinel as dbfunc1.
L0:
        dbfunc2 = -999999999999999999999999999999.0

    End Function

    ''' <summary>
    ''' Derivative of potential by variable no; slot 0 of the list is reserved for T, taken from
    ''' pt, so it holds npotvar + 1 names.
    ''' </summary>
    Private Function dpotential(ByVal no As Integer, ByVal vp1() As Double, ByVal pt As Double) As Double

        On Error GoTo L0

        ' If the potential does not use variable no, the result is 0.
        If bpotvar(no) = 0 Then Return (0)

        Dim i, nobj, nl As Integer
        Dim qx() As String 'dataの名称
        Dim pvalue() As Double
        Dim d As Double = 0.000001
        Dim r1, r2 As Double
        Dim st As String
        Dim vnum As Integer
        ' npotvar must equal the number of 1 flags in bpotvar, since the list holds that many
        ' variables after T.
        vnum = npotvar

        ReDim qx(vnum)
        ReDim pvalue(vnum)


        qx(0) = "T"
        pvalue(0) = pt

        ' Filling starts at slot 1, so nobj is never 0 and T is never the perturbed variable.
        nl = 1
        For i = 0 To nq - 1
            If bpotvar(i) = 1 Then
                qx(nl) = lqx(i)
                pvalue(nl) = vp1(i)
                If no = i Then nobj = nl
                nl = nl + 1
            End If
        Next

        ' This is the same central difference as dbfunc1, with T held at pt for both evaluations.
        pvalue(nobj) = vp1(no) + d / 2
        st = Mutil.set_param(potential, vnum + 1, qx, pvalue)
        r1 = Mutil.valexp(0, st)


        pvalue(nobj) = vp1(no) - d / 2
        st = Mutil.set_param(potential, vnum + 1, qx, pvalue)
        r2 = Mutil.valexp(0, st)

        Return ((r1 - r2) / d)

' Errors return the same large negative sentinel as dbfunc1.
L0:
        dpotential = -999999999999999999999999999999.0

    End Function
End Class
