' Computes the charge on conductor surfaces and expands a connect definition into repeated
' connection records. calc_eprobstl meshes each conductor from its parametric U,V coordinate
' expressions and builds a boundary-element matrix of potential coefficients, which it inverts. It
' then solves for one potential per linked group of conductors, so that each group carries its set
' total charge while cancelling the field of external particles. From that it fills condata with
' each element's charge, density and potential and with normalised distribution arrays.
' get_conndata parses one text definition and appends no entries to conn, substituting a loop
' index and optional grid row values. Both return 0 on success and 1 with g_message set on
' failure.
Option Compare Text

Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form

#Region "変数定義"
#End Region

#Region "電荷分布"
    ''' <summary>
    ''' Returns 0 after filling condata and pcondata. It returns 1 if a runtime error occurs, if
    ''' quitmode is 1 at a checkpoint, or if an external particle lies exactly on an element centre.
    ''' The coarse mesh has nd elements, the sum of div1*div2 over all conductors; for example,
    ''' conductors of 4x3 and 2x2 elements give nd = 16 and a 16x16 coefficient matrix.
    ''' </summary>
    Private Function calc_eprobstl() As Integer
        On Error GoTo err11
        Dim i, m, k, mk, ti, tm, tk, mnu, l, mi, mj As Integer
        Dim div1() As Integer 'x方向分割数
        Dim div2() As Integer 'y方向分割数
        Dim np() As Integer 'x方向詳細分割数
        Dim nq() As Integer 'y方向詳細分割数
        Dim pu(2), pv(2) As Double
        Dim v(1) As String
        Dim pval(1) As Double
        Dim tsx As String
        Dim dbvar(1, 1, 2) As Double
        Dim dbarea As Double
        Dim dba() As Double
        Dim dbe As Double
        Dim dbt(), dbu(), dbr(), dbs(), dvt() As Double
        Dim Vx(,) As Double
        Dim Vy(,) As Double
        Dim dbv(), Vbk(), dba1() As Double
        Dim Rxz(,) As Double
        Dim dba3(2), dba2(2), dbb2(2), dbb3(2), dbb4(2) As Double
        Dim nd As Integer
        Dim dbb() As Double
        ' Each coarse element is split f_ndiv ways along each parameter direction, so np and nq
        ' are ten times div1 and div2, and fine cells 10*i to 10*i+9 belong to coarse element i.
        Dim f_ndiv As Integer = 10 '分割数
        ReDim div1(nconductor - 1)
        ReDim div2(nconductor - 1)
        ReDim np(nconductor - 1)
        ReDim nq(nconductor - 1)
        nd = 0
        Dim ig, jg As Integer
        Dim dbsum, dbp, dblim As Double
        Dim ip As Integer
        Dim dow(,), Rxyz(,) As Double
        Dim dowt() As Double
        Dim rel(,) As Integer
        Dim relt() As Integer
        Dim dbh() As Double
        Dim dbpz, dbrz As Double
        Dim nsz As Integer
        Dim dbx2, dby2, dbsz, dtrl, dtru, dtrd As Double
        For k = 0 To nconductor - 1
            div1(k) = conductor(k).div1
            div2(k) = conductor(k).div2
            nd = nd + div1(k) * div2(k)
            np(k) = f_ndiv * div1(k)
            nq(k) = f_ndiv * div2(k)
        Next k
        '
        ReDim condata(nconductor - 1)
        ' ReDim without Preserve clears these arrays, so results from an earlier call are
        ' discarded before the new mesh is built.
        For k = 0 To nconductor - 1
            ReDim condata(k).ch(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).cd(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).cs(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).v(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).x(div1(k) - 1, div2(k) - 1, 2)
            ReDim condata(k).dst1(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).dst2(div1(k) - 1, div2(k) - 1)
            ReDim condata(k).dst3(div1(k) - 1, div2(k) - 1)
        Next k
        ReDim pcondata(nconductor - 1)
        For k = 0 To nconductor - 1
            ReDim pcondata(k).x(np(k) - 1, nq(k) - 1, 2)
            ReDim pcondata(k).x1(np(k) - 1, nq(k) - 1, 2)
            ReDim pcondata(k).x2(np(k) - 1, nq(k) - 1, 2)
            ReDim pcondata(k).x3(np(k) - 1, nq(k) - 1, 2)
            ReDim pcondata(k).x4(np(k) - 1, nq(k) - 1, 2)
            ReDim pcondata(k).cs(np(k) - 1, nq(k) - 1)
        Next k
        ReDim dba(nconductor - 1)
        v(0) = "U"
        v(1) = "V"
        ' Coarse element centres come from evaluating each coordinate expression sx(0..2) with U
        ' and V set to the element's mid-parameter values; for div1 = 4, element i = 1 uses U =
        ' 0.375.
        For k = 0 To nconductor - 1
            For i = 0 To div1(k) - 1
                For m = 0 To div2(k) - 1
                    pu(0) = (i + 0.5) / div1(k)
                    pv(0) = (m + 0.5) / div2(k)
                    pval(0) = pu(0)
                    pval(1) = pv(0)
                    For mk = 0 To 2
                        tsx = conductor(k).sx(mk)
                        tsx = set_param(tsx, 2, v, pval)
                        condata(k).x(i, m, mk) = valexp(0, tsx)
                    Next mk
                Next m
            Next i
        Next k
        '
        For k = 0 To nconductor - 1
            ' For each fine cell, the four corners and the centre are evaluated. The corners are
            ' stored in the order x1 (low U, low V), x2 (high U, low V), x3 (high U, high V) and
            ' x4 (low U, high V), and area4 turns them into the cell's area.
            For i = 0 To np(k) - 1
                For m = 0 To nq(k) - 1
                    pu(0) = i / np(k)
                    pu(1) = (i + 1) / np(k)
                    pv(0) = m / nq(k)
                    pv(1) = (m + 1) / nq(k)
                    pu(2) = (i + 0.5) / np(k)
                    pv(2) = (m + 0.5) / nq(k)
                    For mk = 0 To 2
                        For mi = 0 To 1
                            For mj = 0 To 1
                                pval(0) = pu(mi)
                                pval(1) = pv(mj)
                                tsx = conductor(k).sx(mk)
                                tsx = set_param(tsx, 2, v, pval)
                                dbvar(mi, mj, mk) = valexp(0, tsx)
                            Next mj
                        Next mi
                        pcondata(k).x1(i, m, mk) = dbvar(0, 0, mk)
                        pcondata(k).x2(i, m, mk) = dbvar(1, 0, mk)
                        pcondata(k).x3(i, m, mk) = dbvar(1, 1, mk)
                        pcondata(k).x4(i, m, mk) = dbvar(0, 1, mk)
                        dba2(mk) = pcondata(k).x1(i, m, mk)
                        dbb2(mk) = pcondata(k).x2(i, m, mk)
                        dbb3(mk) = pcondata(k).x3(i, m, mk)
                        dbb4(mk) = pcondata(k).x4(i, m, mk)
                        pval(0) = pu(2)
                        pval(1) = pv(2)
                        tsx = conductor(k).sx(mk)
                        tsx = set_param(tsx, 2, v, pval)
                        pcondata(k).x(i, m, mk) = valexp(0, tsx)
                    Next mk
                    pcondata(k).cs(i, m) = area4(dba2, dbb2, dbb3, dbb4, dba3)
                Next m
            Next i
        Next k
        ' When quitmode is 1 at any of these checkpoints, the calculation stops and returns 1, the
        ' same as an error.
        If quitmode = 1 Then GoTo err11
        '単位要素の面積
        dbp = 0
        ' A coarse element's area is the sum of its 100 fine-cell areas. dba accumulates each
        ' conductor's total area, and dbp keeps the largest element area over all conductors.
        For k = 0 To nconductor - 1
            dba(k) = 0
            For i = 0 To div1(k) - 1
                For m = 0 To div2(k) - 1
                    condata(k).cs(i, m) = 0
                    For ig = f_ndiv * i To f_ndiv * (i + 1) - 1
                        For jg = f_ndiv * m To f_ndiv * (m + 1) - 1
                            condata(k).cs(i, m) = condata(k).cs(i, m) + pcondata(k).cs(ig, jg)
                        Next jg
                    Next ig
                    dba(k) = dba(k) + condata(k).cs(i, m) '導体の面積
                    If dbp < condata(k).cs(i, m) Then dbp = condata(k).cs(i, m)
                Next m
            Next i
        Next k
        ' dblim is 2.5 times the side of a square with the largest element area; for dbp = 4 it is
        ' 5. Element pairs at least this far apart use a point-charge coefficient, and closer
        ' pairs are integrated over fine cells.
        dblim = 2.5 * dbp ^ 0.5
        ReDim dbt(nconductor - 1)
        ReDim dbu(nconductor - 1)
        ReDim dbr(nconductor - 1)
        ReDim dbs(nconductor - 1)
        ReDim dvt(nconductor - 1)
        ReDim Vx(nd - 1, nd - 1)
        ReDim Vy(nd - 1, nd - 1)
        ReDim dbv(nd - 1)
        ReDim Vbk(nd - 1)
        If quitmode = 1 Then GoTo err11
        '電位決定係数
        For tk = 0 To nconductor - 1
            For ti = 0 To div1(tk) - 1
                For tm = 0 To div2(tk) - 1
                    If quitmode = 1 Then GoTo err11
                    '外部粒子
                    condata(tk).v(ti, tm) = 0
                    For k = 0 To nparticle - 1
                        dbe = ((condata(tk).x(ti, tm, 0) - valexp(0, particle(k).x(0))) ^ 2 + (condata(tk).x(ti, tm, 1) - valexp(0, particle(k).x(1))) ^ 2 + (condata(tk).x(ti, tm, 2) - valexp(0, particle(k).x(2))) ^ 2) ^ 0.5
                        ' A particle exactly on an element centre would divide by zero, so it ends
                        ' the calculation with return value 1.
                        If dbe = 0 Then GoTo err11
                        ' G_PEPS is the Coulomb constant 1/(4*pi*eps0) in SI units, so
                        ' this adds each particle's potential at the element centre.
                        condata(tk).v(ti, tm) = condata(tk).v(ti, tm) + G_PEPS * valexp(0, particle(k).charge) / dbe
                    Next k

                    ' setm gives the index used in all nd-sized arrays, so dbv, Vx, Vy and Vbk
                    ' share one element ordering.
                    mnu = setm(tk, ti, tm)
                    dbv(mnu) = condata(tk).v(ti, tm)

                    ' Vx(mnu, l) is the potential at element mnu's centre per unit charge spread
                    ' evenly over element l.
                    For k = 0 To nconductor - 1
                        For i = 0 To div1(k) - 1
                            For m = 0 To div2(k) - 1
                                dbe = ((condata(tk).x(ti, tm, 0) - condata(k).x(i, m, 0)) ^ 2 + (condata(tk).x(ti, tm, 1) - condata(k).x(i, m, 1)) ^ 2 + (condata(tk).x(ti, tm, 2) - condata(k).x(i, m, 2)) ^ 2) ^ 0.5
                                If dbe >= dblim Then
                                    l = setm(k, i, m)
                                    Vx(mnu, l) = G_PEPS / dbe
                                Else
                                    ' For the near field, each fine cell's area divided by its
                                    ' distance to the target centre is summed, then divided by the
                                    ' coarse area, which averages 1/r over the element. Because
                                    ' f_ndiv is even, the target's own centre never coincides in
                                    ' parameter space with a fine-cell centre in the self term.
                                    dbsum = 0
                                    For ig = f_ndiv * i To f_ndiv * (i + 1) - 1
                                        For jg = f_ndiv * m To f_ndiv * (m + 1) - 1
                                            For mk = 0 To 2
                                                dba2(mk) = pcondata(k).x1(ig, jg, mk)
                                                dbb2(mk) = pcondata(k).x2(ig, jg, mk)
                                                dbb3(mk) = pcondata(k).x3(ig, jg, mk)
                                                dbb4(mk) = pcondata(k).x4(ig, jg, mk)
                                            Next mk
                                            dbarea = area4(dba2, dbb2, dbb3, dbb4, dba3)
                                            dbe = ((condata(tk).x(ti, tm, 0) - pcondata(k).x(ig, jg, 0)) ^ 2 + (condata(tk).x(ti, tm, 1) - pcondata(k).x(ig, jg, 1)) ^ 2 + (condata(tk).x(ti, tm, 2) - pcondata(k).x(ig, jg, 2)) ^ 2) ^ 0.5
                                            dbsum = dbsum + dbarea / dbe
                                        Next jg
                                    Next ig
                                    l = setm(k, i, m)
                                    Vx(mnu, l) = G_PEPS * dbsum / condata(k).cs(i, m)
                                End If
                            Next m
                        Next i
                    Next k
                Next tm
            Next ti
        Next tk
        '逆行列
        Call mat_inv(Vx, nd, Vy)
        ' Vy is the inverse of Vx, so Vbk = Vy * dbv gives the element charges whose potential
        ' equals the external potential at every centre; this is subtracted later to cancel that
        ' field.
        For mnu = 0 To nd - 1
            Vbk(mnu) = 0
            For i = 0 To nd - 1
                Vbk(mnu) = Vbk(mnu) + Vy(mnu, i) * dbv(i)
            Next i
        Next mnu
        '導体に蓄積した電荷
        If quitmode = 1 Then GoTo err11
        ReDim dba1(nconductor - 1)
        ReDim Rxz(nconductor - 1, nconductor - 1)
        '逆行列直接積
        For k = 0 To nconductor - 1
            ' dba1(k) is conductor k's set charge plus the sum of its Vbk charges, which is the
            ' total the group solve must reproduce.
            dba1(k) = 0
            For i = 0 To div1(k) - 1
                For m = 0 To div2(k) - 1
                    mnu = setm(k, i, m)
                    dba1(k) = dba1(k) + Vbk(mnu)
                Next m
            Next i
            dba1(k) = conductor(k).charge + dba1(k)

            ' Rxz(k, mk) sums the block of Vy whose rows lie on conductor k and whose columns lie
            ' on conductor mk, i.e. the charge on k per unit potential raised on mk.
            For mk = 0 To nconductor - 1
                Rxz(k, mk) = 0
                For ti = 0 To div1(k) - 1
                    For tm = 0 To div2(k) - 1
                        For i = 0 To div1(mk) - 1
                            For m = 0 To div2(mk) - 1
                                mnu = setm(k, ti, tm)
                                l = setm(mk, i, m)
                                Rxz(k, mk) = Rxz(k, mk) + Vy(mnu, l)
                            Next m
                        Next i
                    Next tm
                Next ti
            Next mk
        Next k
        '縮退導体
        ReDim dowt(nconductor - 1)
        ReDim Rxyz(nconductor - 1, nconductor - 1)
        ReDim dow(nconductor - 1, nconductor - 1)
        ReDim rel(nconductor - 1, nconductor - 1)
        ReDim relt(nconductor - 1)
        ' rel starts as the identity, so each conductor is at least in a group with itself.
        For i = 0 To nconductor - 1
            For m = 0 To nconductor - 1
                If i = m Then
                    rel(i, m) = 1
                Else
                    rel(i, m) = 0
                End If
            Next m
        Next i
        ' Each of up to five comb names links this conductor both ways to the first conductor with
        ' that name. Option Compare Text makes the match ignore letter case, and an unmatched name
        ' adds no link.
        For i = 0 To nconductor - 1
            For m = 0 To 4
                If conductor(i).comb(m) <> "" Then
                    For k = 0 To nconductor - 1
                        If conductor(i).comb(m) = conductor(k).name Then
                            rel(i, k) = 1
                            rel(k, i) = 1
                            Exit For
                        End If
                    Next k
                End If
            Next m
        Next i
        ' With k as the outer loop this is Warshall's closure: afterwards rel(i, m) is 1 whenever
        ' i and m are joined through any chain of links, so links 0-1 and 1-2 also set 0-2.
        For k = 0 To nconductor - 1
            For i = 0 To nconductor - 1
                If rel(i, k) = 1 Then
                    For m = 0 To nconductor - 1
                        If rel(k, m) = 1 Then rel(i, m) = 1
                    Next m
                End If
            Next i
        Next k
        ' A row whose first link points to a lower index is skipped as already placed. Otherwise
        ' the row starts a new group made of itself plus its linked higher-index
        ' conductors. For example, three conductors with 0 linked to 2 give ip = 2 and relt = {0,
        ' 1, 0}. Each group's charge is the sum of its members' dba1.
        ip = 0
        ig = -1
        For i = 0 To nconductor - 1
            For ti = 0 To nconductor - 1
                If rel(i, ti) = 1 Then
                    If ti < i Then
                        Exit For
                    ElseIf i = ti Then
                        ig = ig + 1
                        dowt(ig) = dba1(ti)
                        relt(ti) = ig
                    Else
                        dowt(ig) = dowt(ig) + dba1(ti)
                        relt(ti) = ig
                    End If
                End If
            Next ti
        Next i
        ip = ig + 1
        ' This repeats the grouping pass, summing the Rxz rows of a group's members into Rxyz(ig,
        ' ·) in the same group order as dowt.
        ig = -1
        For i = 0 To nconductor - 1
            For ti = 0 To nconductor - 1
                If rel(i, ti) = 1 Then
                    If ti < i Then
                        Exit For
                    ElseIf i = ti Then
                        ig = ig + 1
                        For m = 0 To nconductor - 1
                            Rxyz(ig, m) = Rxz(ti, m)
                        Next m
                    Else
                        For m = 0 To nconductor - 1
                            Rxyz(ig, m) = Rxyz(ig, m) + Rxz(ti, m)
                        Next m
                    End If
                End If
            Next ti
        Next i
        ' The columns of Rxyz are then summed by group, giving the ip-by-ip matrix dow; its entry
        ' (g, h) is the charge on group g per unit potential on group h.
        jg = -1
        For m = 0 To nconductor - 1
            For tm = 0 To nconductor - 1
                If rel(m, tm) = 1 Then
                    If tm < m Then
                        Exit For
                    ElseIf m = tm Then
                        jg = jg + 1
                        For i = 0 To ip - 1
                            dow(i, jg) = Rxyz(i, tm)
                        Next i
                    Else
                        For i = 0 To ip - 1
                            dow(i, jg) = dow(i, jg) + Rxyz(i, tm)
                        Next i
                    End If
                End If
            Next tm
        Next m
        ReDim dbh(ip - 1)
        ' mat_linear solves dow * dbh = dowt, so dbh(g) is the single potential of group g that
        ' gives it the total charge dowt(g).
        Call mat_linear(dow, dowt, ip, dbh)
        If quitmode = 1 Then GoTo err11

        ' Each element's charge is Vy applied to the group potentials, minus Vbk. Summed over a
        ' group this equals dowt minus the group's Vbk, which is exactly the sum of its members'
        ' conductor.charge.
        For tk = 0 To nconductor - 1
            For ti = 0 To div1(tk) - 1
                For tm = 0 To div2(tk) - 1
                    mnu = setm(tk, ti, tm)
                    condata(tk).ch(ti, tm) = 0
                    For k = 0 To nconductor - 1
                        For i = 0 To div1(k) - 1
                            For m = 0 To div2(k) - 1
                                l = setm(k, i, m)
                                condata(tk).ch(ti, tm) = condata(tk).ch(ti, tm) + Vy(mnu, l) * dbh(relt(k))
                            Next m
                        Next i
                    Next k
                    condata(tk).ch(ti, tm) = condata(tk).ch(ti, tm) - Vbk(mnu)
                    condata(tk).cd(ti, tm) = condata(tk).ch(ti, tm) / condata(tk).cs(ti, tm) '単位面積当たりの電荷
                Next tm
            Next ti
        Next tk
        '単位要素の電位
        For tk = 0 To nconductor - 1
            ' Potential is recomputed from the external particles plus Vx times the solved
            ' charges. dbr and dbs keep each conductor's maximum and minimum, and dvt is their
            ' spread, which is zero up to rounding when Vy is the exact inverse of Vx.
            dbr(tk) = -9.99999999E+99
            dbs(tk) = 9.99999999E+99
            For ti = 0 To div1(tk) - 1
                For tm = 0 To div2(tk) - 1
                    condata(tk).v(ti, tm) = 0
                    For k = 0 To nparticle - 1
                        dbe = ((condata(tk).x(ti, tm, 0) - valexp(0, particle(k).x(0))) ^ 2 + (condata(tk).x(ti, tm, 1) - valexp(0, particle(k).x(1))) ^ 2 + (condata(tk).x(ti, tm, 2) - valexp(0, particle(k).x(2))) ^ 2) ^ 0.5
                        If dbe = 0 Then GoTo err11
                        condata(tk).v(ti, tm) = condata(tk).v(ti, tm) + G_PEPS * valexp(0, particle(k).charge) / dbe
                    Next k

                    For k = 0 To nconductor - 1
                        For i = 0 To div1(k) - 1
                            For m = 0 To div2(k) - 1
                                mnu = setm(tk, ti, tm)
                                l = setm(k, i, m)
                                condata(tk).v(ti, tm) = condata(tk).v(ti, tm) + Vx(mnu, l) * condata(k).ch(i, m)
                            Next m
                        Next i
                    Next k

                    If condata(tk).v(ti, tm) > dbr(tk) Then dbr(tk) = condata(tk).v(ti, tm)
                    If condata(tk).v(ti, tm) < dbs(tk) Then dbs(tk) = condata(tk).v(ti, tm)
                Next tm
            Next ti
            dvt(tk) = dbr(tk) - dbs(tk)
        Next tk
        '規格化ヒストグラム用
        dbpz = 0
        dbrz = 0
        nsz = 0
        dbx2 = -9.99999999E+99
        dby2 = 9.99999999E+99
        For k = 0 To nconductor - 1
            dbt(k) = 0 : dbu(k) = 0
            For i = 0 To div1(k) - 1
                For m = 0 To div2(k) - 1
                    dbt(k) = dbt(k) + condata(k).cd(i, m)
                    dbu(k) = dbu(k) + (condata(k).cd(i, m)) ^ 2
                Next m
            Next i
            dbpz = dbpz + dbt(k) : dbrz = dbrz + dbu(k)
            nsz = nsz + div1(k) * div2(k)
            dbt(k) = dbt(k) / div1(k) / div2(k)
            dbu(k) = (dbu(k) / div1(k) / div2(k) - dbt(k) ^ 2) ^ 0.5
            For i = 0 To div1(k) - 1
                For m = 0 To div2(k) - 1
                    If condata(k).cd(i, m) > dbx2 Then dbx2 = condata(k).cd(i, m)
                    If condata(k).cd(i, m) < dby2 Then dby2 = condata(k).cd(i, m)
                Next m
            Next i
        Next k
        dbpz = dbpz / nsz
        dbrz = (dbrz / nsz - dbpz ^ 2) ^ 0.5
        ' dbsz is the larger magnitude of the two extremes; with densities from -3 to 2 it is 3,
        ' so dst3 spans -1 to about 0.67.
        If dbx2 >= -dby2 Then
            dbsz = dbx2
        Else
            dbsz = -dby2
        End If
        ' dst1 is a per-conductor z-score, dst2 is a z-score against all elements, and dst3 is
        ' density scaled by dbsz. Each is set to 0 when its divisor is 0, as on a uniformly
        ' charged conductor.
        For k = 0 To nconductor - 1
            For i = 0 To div1(k) - 1
                For m = 0 To div2(k) - 1
                    If dbu(k) = 0 Then
                        condata(k).dst1(i, m) = 0
                    Else
                        condata(k).dst1(i, m) = (condata(k).cd(i, m) - dbt(k)) / dbu(k)
                    End If
                    If dbrz = 0 Then
                        condata(k).dst2(i, m) = 0
                    Else
                        condata(k).dst2(i, m) = (condata(k).cd(i, m) - dbpz) / dbrz
                    End If
                    If dbsz = 0 Then
                        condata(k).dst3(i, m) = 0
                    Else
                        condata(k).dst3(i, m) = condata(k).cd(i, m) / dbsz
                    End If
                Next m
            Next i
        Next k
        '
        ReDim dbb(nconductor - 1)
        ' dbb totals the solved element charges for each conductor.
        For k = 0 To nconductor - 1
            dbb(k) = 0
            For i = 0 To div1(k) - 1
                For m = 0 To div2(k) - 1
                    dbb(k) = dbb(k) + condata(k).ch(i, m)
                Next m
            Next i
        Next k
        dtrl = dbs(0) : dtru = dbr(0) : dtrd = dvt(0)
        calc_eprobstl = 0
        Exit Function
err11:
        g_message = "電荷分布の計算に問題があります。(calc_eprobstl)"
        calc_eprobstl = 1
        Exit Function
    End Function
#End Region

    ''' <summary>
    ''' Parses st as text followed by two parenthesised three-part coordinate groups and then three
    ''' comma-separated fields (c, mode, r). It appends no records to conn starting at nconn, and
    ''' returns 1 if a runtime error occurs or nconn passes maxconn.
    ''' </summary>
    Private Function get_conndata(no As Integer, st As String) As Integer
        On Error GoTo err_nocon
        '
        Dim i, j As Integer
        Dim s As String
        Dim sx(10), sx1(2), sx2(2) As String
        Dim symbolx(0) As String
        Dim va(0) As Double
        Dim var As String
        Dim ip As Integer
        Dim ii As Integer
        Dim snam(10) As String
        Dim vval(10) As Double
        Dim wsx1(2), wsx2(2) As String
        '
        s = st & ",,,,,,,"
        ' The first group runs from the first "(" to the position inparen returns. The leading "("
        ' is stripped and a comma appended, so each of the three parts ends in a comma for the
        ' split loop.
        ip = InStr(1, s, "(", CompareMethod.Text)
        s = SRight(s, Len(s) - ip + 1)
        ip = inparen(s)
        sx(0) = SLeft(s, ip - 1) & ","
        sx(0) = SRight(sx(0), Len(sx(0)) - 1)
        For i = 0 To 2
            ii = InStr(1, sx(0), ",", CompareMethod.Text)
            sx1(i) = SLeft(sx(0), ii - 1)
            sx(0) = SRight(sx(0), Len(sx(0)) - ii)
        Next i
        ip = ip + 1
        ' The second group starts at the next "(" after the first group's end and is split the
        ' same way into sx2.
        ip = InStr(ip, s, "(", CompareMethod.Text)
        s = SRight(s, Len(s) - ip + 1)
        ip = inparen(s)
        sx(1) = SLeft(s, ip - 1) & ","
        sx(1) = SRight(sx(1), Len(sx(1)) - 1)
        For i = 0 To 2
            ii = InStr(1, sx(1), ",", CompareMethod.Text)
            sx2(i) = SLeft(sx(1), ii - 1)
            sx(1) = SRight(sx(1), Len(sx(1)) - ii)
        Next i
        ' Each pass drops the first ip characters of s. On the first pass this removes everything
        ' up to one character past the second group's end; sx(2), sx(3) and sx(4) then take the
        ' next three comma-delimited fields.
        ip = ip + 1
        For i = 2 To 4
            s = SRight(s, Len(s) - ip)
            ip = InStr(1, s, ",", CompareMethod.Text)
            sx(i) = SLeft(s, ip - 1)
        Next i
        ' With setmode 0 the coordinate expressions are prepared once for all repetitions. With
        ' setmode 1, defvar runs and they are prepared again for each repetition.
        If setmode = 0 Then
            For j = 0 To 2
                wsx1(j) = set_expr(sx1(j))
                wsx1(j) = setvar(wsx1(j))
                wsx2(j) = set_expr(sx2(j))
                wsx2(j) = setvar(wsx2(j))
            Next j
        End If
        For i = 0 To no - 1
            If setmode = 1 Then
                Call defvar()
                For j = 0 To 2
                    wsx1(j) = set_expr(sx1(j))
                    wsx1(j) = setvar(wsx1(j))
                    wsx2(j) = set_expr(sx2(j))
                    wsx2(j) = setvar(wsx2(j))
                Next j
            End If
            ' LP is bound to the repetition index, so expressions using LP evaluate to 0, 1, 2 and
            ' so on across the no records.
            symbolx(0) = "LP"
            va(0) = i
            ' When a data page is selected, row i+1 of that grid, columns 1 to fnpar, supplies
            ' fvpar. Repetitions beyond the page's row count keep the fvpar values already held.
            If datapage < 0 Then
            Else
                If i < g_rownumber(datapage) Then
                    For j = 0 To fnpar - 1
                        fvpar(j) = CDbl(g_grid(datapage, i + 1, j + 1))
                    Next j
                End If
            End If
            ReDim conn(nconn).sx1(2)
            ReDim conn(nconn).sx2(2)
            ' Substitution runs in this order: grid parameters, then LP, then each "$" replaced by
            ' the index text, so for i = 3 a "$" becomes "3".
            For j = 0 To 2
                var = wsx1(j)
                var = set_param(var, fnpar, fspar, fvpar)
                var = set_param(var, 1, symbolx, va)
                var = change_string(var, "$", Format(i, ""))
                conn(nconn).sx1(j) = var
            Next j
            For j = 0 To 2
                var = wsx2(j)
                var = set_param(var, fnpar, fspar, fvpar)
                var = set_param(var, 1, symbolx, va)
                var = change_string(var, "$", Format(i, ""))
                conn(nconn).sx2(j) = var
            Next j
            ' The c field gets parameter and LP substitution but no "$" replacement.
            var = set_expr(sx(2))
            var = setvar(var)
            var = set_param(var, fnpar, fspar, fvpar)
            var = set_param(var, 1, symbolx, va)
            conn(nconn).c = var
            ' mode defaults to 1 when the field is blank. pndisp grows by 1 for modes 1-2, by 3
            ' for modes 3-4 and by 100 for modes 5-6, and is unchanged for any other value.
            If sx(3) = "" Then
                conn(nconn).mode = 1
                pndisp = pndisp + 1
            Else
                conn(nconn).mode = CInt(Val(sx(3)))
                If conn(nconn).mode = 1 Or conn(nconn).mode = 2 Then
                    pndisp = pndisp + 1
                ElseIf conn(nconn).mode = 3 Or conn(nconn).mode = 4 Then
                    pndisp = pndisp + 3
                ElseIf conn(nconn).mode = 5 Or conn(nconn).mode = 6 Then
                    pndisp = pndisp + 100
                End If
            End If
            ' An empty r field stays empty; otherwise only LP is substituted, not the grid
            ' parameters.
            If sx(4) = "" Then
                conn(nconn).r = ""
            Else
                var = set_expr(sx(4))
                var = setvar(var)
                var = set_param(var, 1, symbolx, va)
                conn(nconn).r = var
            End If
            var = set_expr(dispmode)
            var = setvar(var)
            conn(nconn).dispmode = var
            conn(nconn).starttime = starttime
            conn(nconn).stoptime = stoptime
            ' Exceeding maxconn ends the call with return value 1, while the records already
            ' written stay in conn and are counted in nconn.
            nconn = nconn + 1
            If maxconn < nconn Then GoTo err_nocon
        Next i
        get_conndata = 0
        Exit Function
err_nocon:
        g_message = "connectデータの設定に問題があります。conn数<" & CStr(maxconn) & " (get_conndata)"
        get_conndata = 1
        Exit Function
    End Function

End Class
