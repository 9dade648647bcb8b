' Runs the particle animation: the integrators advance the state each time Timer1 fires, and
' disp_result_anim then rebuilds the 3D view from it. The pipeline starts when cmdRep_Click
' launches BackgroundWorker1. get_particle fills the coordinate names (lqx, lqv), the initial
' expressions (rqx, rqv) and the per-coordinate mass table. change_equation builds the right-hand
' sides (reqx, reqv), and set_dfunc marks which coordinates each constraint and the potential
' contain. calc_iprob integrates the state, keeping it in calcdata between ticks, and tim, speed
' and playback are shared by the tick handler and the solver. Option Compare Text makes string "="
' tests in this file, such as those in chklq and the "A" prefix test, ignore case.
Option Compare Text
Imports CAnalysis.Mutil
Imports System.Math
Imports System.Threading.Thread
Partial Public Class frmPSimulation

    Inherits System.Windows.Forms.Form

    'particle(::).name・・・名前、x(),v()・・・位置・速度、mass・・・質量、charge，・・電荷
    'potential・・・ p'=pの式から オートの場合 potentialをp'formulaで機能を設定、手入力の場合 potentialへの入力を反映
    '束縛条件式

    'massとcharge それぞれ 配列(3*nparticle),(nparticle)

    '以下 x'=v v'=f(x、x'、t)の関係式 　文字式　手入力
    'leqx,reqx・・・x側（左式，右式）．x'=y(0 <=y <=nq-1)
    'leqv,reqv・・・v側（左式、右式）．v'=f(x)(0<=x<=nq-1) 

    '上の式に対応する変数で，lqx,lqvをreqx,reqvから抽出 nq個
    'lqx,lqv・・・lq_hen(lq_sign,xv)から，すへての変数情報を cq_name()にセットする．そしてl2q()にセットしたものが
    '初期状態で3*nparticle個あり 拡張された式で参照される

    'calcdataは任意の視点からの変数値

    Private Function disp_result_anim() As Integer
        On Error GoTo errorhandler
        g_3Dgraphcaption = "3次元幾何シミュレーション"
        g_3Dgraphtype = 10
        'データセット
        ndisp = 0
        If tim = 0 And maxplot > 0 Then
            nplot = 0
        End If

        ' Each disp_* step adds rows to the shared 3D graph data in this fixed order and returns 1
        ' on failure. The first failure skips the remaining steps and jumps to the handler, which
        ' stops both timers.
        Dim ret As Integer
        ret = disp_ball()
        If ret = 1 Then
            GoTo errorhandler
        End If

        ret = disp_tri()
        If ret = 1 Then
            GoTo errorhandler
        End If

        ret = disp_poly()
        If ret = 1 Then
            GoTo errorhandler

        End If
        ret = disp_spher()
        If ret = 1 Then
            GoTo errorhandler
        End If
        ret = disp_box()
        If ret = 1 Then
            GoTo errorhandler
        End If

        ret = disp_conn()
        If ret = 1 Then
            GoTo errorhandler
        End If
        ret = disp_funcz()
        If ret = 1 Then
            GoTo errorhandler
        End If
        ret = disp_param1()
        If ret = 1 Then
            GoTo errorhandler
        End If
        ret = disp_param2()
        If ret = 1 Then
            GoTo errorhandler
        End If
        ret = disp_strdata()
        If ret = 1 Then

            GoTo errorhandler
        End If
        ret = disp_conductor()
        If ret = 1 Then

            GoTo errorhandler
        End If
        ret = disp_eline()
        If ret = 1 Then

            GoTo errorhandler
        End If
        ret = disp_ecurrent()
        If ret = 1 Then

            GoTo errorhandler
        End If
        ret = disp_mline()
        If ret = 1 Then

            GoTo errorhandler
        End If
        ret = disp_sprel()
        If ret = 1 Then

            GoTo errorhandler
        End If
        ret = disp_stldata()
        If ret = 1 Then

            GoTo errorhandler
        End If

        ' The row count is whatever ndisp reached after all the steps above, and each row has 16
        ' columns.
        g_3Dgraphrow = ndisp
        g_3Dgraphcol = 16


        ' The full view setup runs only once per run: on the first frame, while start is still 0.
        ' Later frames take the Else branch and only adjust the angles and redraw.
        If tim = 0 And start = 0 Then
            start = 1
            ' With start2 = 1 an existing view window is reused, so demo mode can chain runs.
            ' Otherwise any old window is disposed and a fresh one is created.
            If start2 = 1 Then
                If IsNothing(g_frmView3D) Then
                    g_frmView3D = New frmView3D()
                End If
            Else

                If Not IsNothing(g_frmView3D) Then
                    g_frmView3D.Dispose()
                End If
                g_frmView3D = New frmView3D()

            End If
            g_frmView3D.forecolormode = 2
            If blackmode = 0 Then
                g_frmView3D.backcolormode = 0
            Else
                g_frmView3D.backcolormode = 1
            End If
            g_frmView3D.centermode = 1
            If axismode = 0 Then
                g_frmView3D.graph_dispaxis3d = 0
            Else
                g_frmView3D.graph_dispaxis3d = 1
            End If
            If cutmode = 0 Then
                g_frmView3D.graph_cutmode = 0
            Else
                g_frmView3D.graph_cutmode = 1
            End If
            If noframe = 0 Then
                g_frmView3D.graph_wframe3d = 0
            Else
                g_frmView3D.graph_wframe3d = 2
            End If

            ' A nonzero vsprel turns on the view's relative mode at that speed; zero turns it off.
            If vsprel <> 0 Then
                g_frmView3D.relmode = 1
                g_frmView3D.relspeed = vsprel
            Else
                If vsprel = 0 Then
                    g_frmView3D.relmode = 0
                    g_frmView3D.relspeed = 0
                End If
            End If

            g_frmView3D.centermode = 0
            g_frmView3D.graph_disprange3d = 0

            ret = disp_angle()
            If ret = 1 Then
                GoTo errorhandler
            End If
            ' The elevation angle is the user's angle plus a 60° base. angle0 and rotation0 record
            ' the values applied here so that later frames can apply only the change.
            g_frmView3D.theta1 = PI * (60 + angle) / 180
            g_frmView3D.graph_angle = 0
            g_frmView3D.theta3 = PI * rotation / 180
            g_frmView3D.graph_rotation = 0
            angle0 = angle
            rotation0 = rotation

            g_frmView3D.pctGraph.Refresh()

        Else
            If vsprel <> 0 Then
                g_frmView3D.relmode = 1
                g_frmView3D.relspeed = vsprel
            Else
                If vsprel = 0 Then
                    g_frmView3D.relmode = 0
                    g_frmView3D.relspeed = 0
                End If
            End If

            ret = disp_angle()
            If ret = 1 Then
                GoTo errorhandler
            End If

            ' The view's current angles, which the user may have changed interactively, are read
            ' back in degrees, and only the change in angle/rotation since the last frame is
            ' added. For example, a view at 90° with angle moving from 10 to 15 becomes 95°.
            pangle = g_frmView3D.theta1 * 180 / PI
            protation = g_frmView3D.theta3 * 180 / PI
            g_frmView3D.theta1 = PI * (pangle + angle - angle0) / 180
            g_frmView3D.graph_angle = 0
            g_frmView3D.theta3 = PI * (protation + rotation - rotation0) / 180
            g_frmView3D.graph_rotation = 0
            angle0 = angle
            rotation0 = rotation

            ' The model is rebuilt only here; the first-frame branch above only refreshes.
            g_frmView3D.set_model3D()
            g_frmView3D.pctGraph.Refresh()

        End If

        Return 0
' Both timers are stopped so that a broken frame is not redrawn on every tick.
errorhandler:
        Timer1.Stop()
        Timer1.Enabled = False
        Timer2.Stop()
        Timer2.Enabled = False
        disp_result_anim = 1
        g_message = "動画の設定に問題があります。(disp_result_anim)"

    End Function
    Private Function commandrep() As Integer
        On Error GoTo errorhandler
        ' g_message is filled before any step runs. The text depends on whether a data page number
        ' was given in txtData.
        If txtData.Text = "" Then
            g_message = "処理できません。データがある場合は、データページを指定して下さい。"
        Else
            g_message = "処理できません。"
        End If
        FMMmode = 0
        Timer1.Stop()

        ' Val gives 0 for non-numeric text, so an empty box sets ndiv to 0.
        ndiv = Val(txtDiv.Text)
        Dim ret As Integer
        ' The order matters: initialisation, then file variables, then data. The first step that
        ' returns 1 stops the chain and sets errormode.
        ret = set_init()
        If ret = 1 Then
            GoTo errorhandler
        End If

        ret = get_filevar()
        If ret = 1 Then
            GoTo errorhandler
        End If
        ret = set_data()
        If ret = 1 Then
            GoTo errorhandler
        End If

        Return 0
errorhandler:
        errormode = 1
        Return 1
    End Function
    Private Sub cmdRep_Click(sender As Object, e As EventArgs) Handles cmdRep.Click
        quitmode = 0
        errormode = 0
        speed = Val(txtSpeed.Text)
        cmdStop.Text = "停止"
        ' RunWorkerAsync raises InvalidOperationException if the worker is still busy from an
        ' earlier run.
        BackgroundWorker1.RunWorkerAsync()
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ' The solver is chosen by gravitymode (0, 1 or 2); any other value advances no physics but
        ' still redraws.
        If gravitymode = 0 Then
            calc_iprob()
        ElseIf gravitymode = 1 Then
            calc_gprob()
        ElseIf gravitymode = 2 Then
            calc_emprob()
        End If
        If elinemode = 1 Then
            calc_eline()
        End If
        If mlinemode = 1 And currentmove = 1 Then
            calc_mline()
        End If
        disp_result_anim()

        ' Each tick moves time by 0.1*speed, which matches the span that calc_iprob integrates
        ' over one tick. Once tim reaches playback it returns to 0, and the next calc_iprob call
        ' then restarts from the initial expressions. For example, speed 1 and playback 10 give
        ' about 100 ticks per loop.
        If tim >= playback Then
            tim = 0
        Else
            tim += 0.1 * speed
        End If
        ' If the view window has been closed, both timers stop and graphdisp/start2 are reset, so
        ' the animation cannot draw into a missing form.
        If IsNothing(g_frmView3D) Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
            start2 = 0
            Timer2.Stop()
            Timer2.Enabled = False
        End If
    End Sub
    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        If (IsNothing(g_frmView3D)) Then
            Return
        End If
        ' graphdisp toggles between running (1) and paused (0). The button caption always shows
        ' the action that the next click will take.
        If graphdisp = 0 Then
            graphdisp = 1
            cmdStop.Text = "停止"
            Timer1.Enabled = True
            Timer1.Start()
        ElseIf graphdisp = 1 Then
            graphdisp = 0
            cmdStop.Text = "再開 [停止中]"
            Timer1.Stop()
            Timer1.Enabled = False
        End If

    End Sub
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        On Error GoTo errorhandler
        Dim i As Integer
        ' Demo mode: tim2 = 0 means the next data page must be loaded and run.
        If tim2 = 0 Then
            ' txtData holds a 1-based page number. That page is skipped in the cycle by moving
            ' past it.
            If cpage = Val(txtData.Text) - 1 Then
                cpage = (cpage + 1) Mod g_pagenumber
            End If
            Dim c0 As String
            c0 = ""
            ' Column 1 of every row on the page is joined with g_crlf, with no separator after the
            ' last row. The result becomes the program text.
            For i = 1 To g_rownumber(cpage)
                If i < g_rownumber(cpage) Then
                    c0 += g_grid(cpage, i, 1) + g_crlf
                Else
                    c0 += g_grid(cpage, i, 1)
                End If
            Next
            txtProg.Text = c0
            repmode = 0
            ' repmode is cleared and the normal run button logic is reused, so each page runs as
            ' if the user had started it.
            cmdRep_Click(sender, e)
            cpage = (cpage + 1) Mod g_pagenumber
            tim2 = 1
        End If
        ' The counter only moves while repmode is 1. When it passes demotime it returns to 0,
        ' which loads the next page on the following tick.
        If repmode = 1 Then
            If tim2 >= demotime Then
                tim2 = 0
            Else
                tim2 += 1
            End If
        End If
        Return
errorhandler:
        ' On any error only the demo timer stops; Timer1 keeps running.
        Timer2.Stop()
        Timer2.Enabled = False
    End Sub
    Private Function get_particle(ByVal no As Integer, ByVal st As String) As Integer
        On Error GoTo errorhandler
        Dim i As Integer
        Dim j As Integer
        Dim st0 As String

        Dim posi As Integer
        Dim par(12) As String

        ' Eight commas are appended so InStr always finds a delimiter for all nine fields: name,
        ' mass, charge, x, y, z, vx, vy, vz. Missing trailing fields become empty strings; "p,1"
        ' gives name "p", mass "1" and the rest "".
        st0 = st + ",,,,,,,,"
        For i = 0 To 8
            posi = InStr(1, st0, ",", CompareMethod.Text)
            par(i) = SLeft(st0, posi - 1)
            st0 = SRight(st0, Len(st0) - posi)
        Next


        Dim s As String
        Dim r As Double
        Dim lq(0) As String
        Dim qval(0) As Double

        ' The call creates no particles from one template. Each copy is written at index
        ' nparticle, which grows as the loop goes.
        For i = 0 To no - 1
            If setmode = 1 Then
                defvar()
            End If

            lq(0) = "LP"
            qval(0) = i
            particle(nparticle).name = par(0)
            ' "$" in the name is replaced by the copy index, so a template named "p$" with no = 3
            ' yields p0, p1 and p2.
            particle(nparticle).name = change_string(particle(nparticle).name, "$", Format(i, ""))

            ReDim particle(nparticle).x(2), particle(nparticle).v(2)
            ' Each field goes through the same pipeline: normalise the expression, substitute
            ' variables, apply the file parameters (fnpar/fspar/fvpar), then bind LP to the copy
            ' index i. This lets the fields differ per copy.
            s = set_expr(par(1))
            s = setvar(s)
            s = set_param(s, fnpar, fspar, fvpar)
            s = set_param(s, 1, lq, qval)
            particle(nparticle).mass = s
            s = set_expr(par(2))
            s = setvar(s)
            s = set_param(s, fnpar, fspar, fvpar)
            s = set_param(s, 1, lq, qval)
            particle(nparticle).charge = s


            For j = 0 To 2
                s = set_expr(par(3 + j))
                s = setvar(s)
                s = set_param(s, fnpar, fspar, fvpar)
                s = set_param(s, 1, lq, qval)
                particle(nparticle).x(j) = s

            Next j
            For j = 0 To 2
                s = set_expr(par(6 + j))
                s = setvar(s)
                s = set_param(s, fnpar, fspar, fvpar)
                s = set_param(s, 1, lq, qval)
                particle(nparticle).v(j) = s

            Next j

            ' Coordinates are laid out three per particle: the entry at 3*nparticle+j is axis j.
            ' The names are axis letters prefixed to the particle name, with a V prefix for the
            ' velocity names, and change_equation relies on that prefix.
            lqx(3 * nparticle) = "X" + particle(nparticle).name
            lqx(3 * nparticle + 1) = "Y" + particle(nparticle).name
            lqx(3 * nparticle + 2) = "Z" + particle(nparticle).name
            lqv(3 * nparticle) = "VX" + particle(nparticle).name
            lqv(3 * nparticle + 1) = "VY" + particle(nparticle).name
            lqv(3 * nparticle + 2) = "VZ" + particle(nparticle).name

            '式のセット
            rqx(3 * nparticle) = particle(nparticle).x(0)
            rqx(3 * nparticle + 1) = particle(nparticle).x(1)
            rqx(3 * nparticle + 2) = particle(nparticle).x(2)
            rqv(3 * nparticle) = particle(nparticle).v(0)
            rqv(3 * nparticle + 1) = particle(nparticle).v(1)
            rqv(3 * nparticle + 2) = particle(nparticle).v(2)
            ' The mass is evaluated once and copied into all three coordinate slots, because the
            ' solver divides by mass(k) for each coordinate.
            s = particle(nparticle).mass
            r = valexp(0, s)
            mass(3 * nparticle) = r
            mass(3 * nparticle + 1) = r
            mass(3 * nparticle + 2) = r
            lmass(nparticle) = "MASS" + particle(nparticle).name
            s = particle(nparticle).charge
            charge(nparticle) = valexp(0, s)

            ' nq grows with nparticle here, so the arrays sized by nq elsewhere must be allocated
            ' after all particles are read.
            nparticle = nparticle + 1
            nq = nq + 3
            ' The limit is tested after the particle has been stored. Going over maxparticle ends
            ' the loop and returns 1 with the limit in the message.
            If maxparticle < nparticle Then
                GoTo errorhandler
            End If

        Next i

        Return 0
errorhandler:
        g_message = "particle の設定に問題があります。particle数<=" + CStr(maxparticle) + " (get_particle)"
        Return 1
    End Function

    Private Function chklq(ByVal st As String) As Integer
        Dim i As Integer
        ' Linear search of the velocity names, ignoring case under Option Compare Text. Returns
        ' the coordinate index, or -1 when no name matches.
        For i = 0 To nq - 1
            If lqv(i) = st Then
                Return i
            End If
        Next i
        Return -1
    End Function

    Private Function change_equation() As Integer
        On Error GoTo errorhandler
        ReDim leqx(nq - 1), leqv(nq - 1), reqx(nq - 1), reqv(nq - 1)
        Dim i As Integer
        Dim posi As Integer
        Dim l0 As String
        Dim r0 As String
        Dim s0 As String
        Dim c As Integer
        ' Default equations: each coordinate's derivative is its matching velocity name (for
        ' example "XA" gives "VXA"), and each velocity's derivative starts as "0". Lines from pst
        ' can then replace the second.
        For i = 0 To nq - 1
            leqx(i) = lqx(i)
            leqv(i) = lqv(i)
            reqx(i) = "V" + lqx(i)
            reqv(i) = "0"
        Next i
        neq = nq
        ' Only lines that contain "=" and whose left side starts with "A" are used. For example,
        ' "AXp=expr" sets the derivative of VXp to expr. Other lines are ignored.
        For i = 0 To npst - 1
            posi = InStr(1, pst(i), "=", CompareMethod.Text)
            If posi > 0 Then
                l0 = SLeft(pst(i), posi - 1)
                r0 = SRight(pst(i), Len(pst(i)) - posi)
                If SLeft(l0, 1) = "A" Then
                    s0 = "V" + SRight(l0, Len(l0) - 1)
                    ' An unknown name gives c = -1, so the indexing below raises an error and
                    ' control goes to the handler.
                    c = chklq(s0)
                    reqv(c) = r0
                End If
            End If
        Next i
        ' The potential and the constraint functions are normalised with the same two steps as the
        ' equations, so that set_dfunc's token search sees the same text form.
        potential = set_expr(potential)
        potential = setvar(potential)
        For i = 0 To nbfunc - 1
            bfunc(i) = set_expr(bfunc(i))
            bfunc(i) = setvar(bfunc(i))
        Next

        For i = 0 To neq - 1
            reqx(i) = set_expr(reqx(i))
            reqx(i) = setvar(reqx(i))
            reqv(i) = set_expr(reqv(i))
            reqv(i) = setvar(reqv(i))
        Next i

        Return 0
errorhandler:
        g_message = "式の変換に問題があります。(change_equation)"
        Return 1
    End Function
    Private Function set_dfunc() As Integer

        On Error GoTo errorhandler
        ReDim bfuncvar(nbfunc - 1, nq - 1), nbvar(nbfunc - 1)
        Dim i As Integer
        Dim k As Integer
        Dim posi As Integer
        For i = 0 To nbfunc - 1
            nbvar(i) = 0
            For k = 0 To nq - 1
                ' Marks coordinate k in constraint i when its name appears as a whole token with a
                ' space on each side. The prepended space lets a token at the very start match,
                ' and CompareMethod.Text ignores case. nbvar(i) counts the marked coordinates.
                posi = InStr(1, " " + bfunc(i), " " + lqx(k) + " ", CompareMethod.Text)
                If posi > 0 Then
                    bfuncvar(i, k) = 1
                    nbvar(i) = nbvar(i) + 1
                Else
                    bfuncvar(i, k) = 0
                End If
            Next k
        Next i
        ' The same token test against the potential fills bpotvar, with npotvar as its count.
        ReDim bpotvar(nq - 1)
        npotvar = 0
        For k = 0 To nq - 1
            posi = InStr(1, " " + potential, " " + lqx(k) + " ", CompareMethod.Text)
            If posi > 0 Then
                bpotvar(k) = 1
                npotvar = npotvar + 1
            Else
                bpotvar(k) = 0
            End If
        Next k

        Return 0
errorhandler:
        ' Setting the function name to 1 makes the fall-through to End Function return 1.
        set_dfunc = 1
        g_message = "束縛関数の微分設定に問題があります。(set_dfunc)"
    End Function

    Private Function calc_iprob() As Integer
        Dim tt As Double
        On Error GoTo errorhandler
        Dim s As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Dim nstep As Integer
        Dim tx(), tv() As String
        Dim oldq() As Double
        Dim newq() As Double
        Dim vec0(,) As Double
        Dim vec1(,) As Double
        Dim vec2(,) As Double
        Dim vec3(,) As Double
        Dim vec() As Double
        Dim vecvar() As Double
        Dim vecdif() As Double
        Dim db1 As Double
        Dim db2 As Double
        Dim oq() As Double
        Dim ov() As Double
        Dim zq() As Double
        Dim zv() As Double
        Dim lq(0) As String
        Dim qval(0) As Double
        '               メインプログラム
        '*************************************************************************'
        ReDim oldq(nq - 1), newq(nq - 1)

        ' At time 0 the state comes from the initial expressions. Otherwise it continues from
        ' calcdata, where row 0 holds positions and row 1 holds velocities from the previous tick.
        If tim = 0 Then
            For i = 0 To nq - 1
                oldq(i) = valexp(0, rqx(i))
                newq(i) = valexp(0, rqv(i))
            Next i
        Else
            For i = 0 To nq - 1
                oldq(i) = calcdata(0, i)
                newq(i) = calcdata(1, i)
            Next i

        End If

        ReDim tx(nq - 1), tv(nq - 1)
        ReDim zq(nq - 1), zv(nq - 1), oq(nq - 1), ov(nq - 1)
        ' tx/tv hold the position and velocity names. set_param uses them to substitute the
        ' current stage values into each expression.
        For i = 0 To nq - 1
            tx(i) = lqx(i)
            tv(i) = lqv(i)
        Next i

        nstep = nq
        ' vec0/vec1 keep the position and velocity slopes of all four stages, because the final
        ' combination needs every stage.
        ReDim vec0(3, nq - 1), vec1(3, nq - 1)
        ReDim vecvar(nbfunc - 1), vec(nbfunc - 1), vec2(nbfunc - 1, nbfunc - 1), vec3(nbfunc - 1, nbfunc - 1), vecdif(nbfunc - 1)
        '                         TVD法による1ステップ（変換したあと計算する方が効率よい）
        dx = 0.1 / simdiv * speed

        ' dx = 0.1/simdiv*speed, so simdiv substeps together cover exactly one tick's time
        ' advance. For example, speed 1 and simdiv 10 give dx = 0.01 over ten substeps, 0.1 in
        ' total.
        For m = 0 To simdiv - 1
            ' Four stages: stage 0 at the start point; stages 1 and 2 at the half step, each using
            ' the previous stage's slopes; stage 3 at the full step using stage 2's slopes.
            For n = 0 To 3
                If n = 0 Then
                    tt = dx * m + tim
                    For i = 0 To nq - 1
                        zq(i) = oldq(i)
                        zv(i) = newq(i)
                    Next
                Else
                    If n = 1 Or n = 2 Then
                        tt = dx * m + dx / 2 + tim
                        For i = 0 To nq - 1
                            zq(i) = oldq(i) + vec0(n - 1, i) * dx / 2
                            zv(i) = newq(i) + vec1(n - 1, i) * dx / 2
                        Next
                    Else
                        If n = 3 Then
                            tt = dx * m + dx + tim
                            For i = 0 To nq - 1
                                zq(i) = oldq(i) + vec0(2, i) * dx
                                zv(i) = newq(i) + vec1(2, i) * dx
                            Next
                        End If
                    End If
                End If
                ' T is bound to the stage time, so equations that depend on time see the right
                ' moment.
                lq(0) = "T"
                qval(0) = tt
                ' bindmode 2 adds constraint terms: a multiplier is solved per constraint, and the
                ' velocity slope of each coordinate gets a term for each multiplier.
                If bindmode = 2 Then
                    For i = 0 To nq - 1
                        oq(i) = zq(i)
                        ov(i) = zv(i)
                    Next i
                    ' vec2(i,j) sums dbfunc1(i,k)*dbfunc1(j,k)/mass(k) over all coordinates,
                    ' giving an nbfunc by nbfunc system matrix.
                    For i = 0 To nbfunc - 1
                        For j = 0 To nbfunc - 1
                            vec2(i, j) = 0
                            For k = 0 To nq - 1
                                db2 = dbfunc1(i, k, oq)
                                db1 = dbfunc1(j, k, oq)
                                vec2(i, j) = vec2(i, j) + db2 * db1 / mass(k)
                            Next k
                        Next j

                        ' The right-hand side subtracts the mass-scaled force term for each
                        ' coordinate: the negated dpotential when potmode is 1, otherwise the
                        ' evaluated reqv expression.
                        vecdif(i) = 0
                        For k = 0 To nq - 1
                            db2 = dbfunc1(i, k, oq)
                            If potmode = 1 Then
                                'potentialの式をダイレクトに使える場合 数値的に微分した計算が速い
                                db1 = -dpotential(k, zq, tt)
                            Else
                                s = set_param(reqv(k), nstep, tx, zq)
                                s = set_param(s, nstep, tv, zv)
                                s = set_param(s, 1, lq, qval)
                                db1 = valexp(0, s)

                            End If
                            vecdif(i) = vecdif(i) - db2 * db1 / mass(k)
                        Next k
                        ' It also subtracts dbfunc2 weighted by the product of two stage
                        ' velocities, summed over every pair of coordinates.
                        For j = 0 To nq - 1
                            For k = 0 To nq - 1
                                db2 = dbfunc2(i, j, k, oq) * ov(j) * ov(k)
                                vecdif(i) = vecdif(i) - db2
                            Next k
                        Next j
                    Next i

                    ' The multipliers vecvar are found by multiplying the inverse from mat_inv by
                    ' vecdif.
                    Call mat_inv(vec2, nbfunc, vec3)
                    For i = 0 To nbfunc - 1
                        vecvar(i) = 0
                        For j = 0 To nbfunc - 1
                            vecvar(i) = vecvar(i) + vec3(i, j) * vecdif(j)
                        Next
                    Next i
                    ' The unconstrained slopes: reqx gives the position slope, and reqv divided by
                    ' the mass gives the velocity slope. With potmode 1, the potential's
                    ' dpotential term is also subtracted.
                    For i = 0 To nq - 1
                        If potmode = 1 Then
                            s = set_param(reqx(i), nstep, tx, zq)
                            s = set_param(s, nstep, tv, zv)
                            s = set_param(s, 1, lq, qval)
                            xx1 = valexp(0, s)

                            s = set_param(reqv(i), nstep, tx, zq)
                            s = set_param(s, nstep, tv, zv)
                            s = set_param(s, 1, lq, qval)
                            xv1 = valexp(0, s) / mass(i)

                            xv1 = xv1 - dpotential(i, zq, tt) / mass(i)

                        Else
                            s = set_param(reqx(i), nstep, tx, zq)
                            s = set_param(s, nstep, tv, zv)
                            s = set_param(s, 1, lq, qval)
                            xx1 = valexp(0, s)
                            s = set_param(reqv(i), nstep, tx, zq)
                            s = set_param(s, nstep, tv, zv)
                            s = set_param(s, 1, lq, qval)
                            xv1 = valexp(0, s) / mass(i)

                        End If

                        ' Each multiplier adds vecvar(j)*dbfunc1(j,i)/mass(i) to the velocity
                        ' slope of coordinate i.
                        vec0(n, i) = xx1
                        db1 = 0
                        For j = 0 To nbfunc - 1
                            db1 = db1 + vecvar(j) * dbfunc1(j, i, oq) / mass(i)
                        Next j
                        vec1(n, i) = xv1 + db1

                    Next i
                    ' The multipliers from the first stage are kept in vec.
                    If n = 0 Then
                        For i = 0 To nbfunc - 1
                            vec(i) = vecvar(i)
                        Next i
                    End If
                Else
                    ' Without constraints, the slopes come straight from the equations, with the
                    ' velocity slope divided by the coordinate mass.
                    For i = 0 To nq - 1
                        If potmode = 1 Then
                            s = set_param(reqx(i), nstep, tx, zq)
                            s = set_param(s, nstep, tv, zv)
                            s = set_param(s, 1, lq, qval)
                            vec0(n, i) = valexp(0, s)

                            s = set_param(reqv(i), nstep, tx, zq)
                            s = set_param(s, nstep, tv, zv)
                            s = set_param(s, 1, lq, qval)
                            db2 = valexp(0, s) / mass(i)

                            vec1(n, i) = db2 - dpotential(i, zq, tt) / mass(i)
                        Else
                            s = set_param(reqx(i), nstep, tx, zq)
                            s = set_param(s, nstep, tv, zv)
                            s = set_param(s, 1, lq, qval)
                            vec0(n, i) = valexp(0, s)
                            s = set_param(reqv(i), nstep, tx, zq)
                            s = set_param(s, nstep, tv, zv)
                            s = set_param(s, 1, lq, qval)
                            vec1(n, i) = valexp(0, s) / mass(i)

                        End If
                    Next i

                End If
            Next n '4段目で計算
            ' The stages are combined with weights 1, 2, 2, 1 over 6. For example, position slopes
            ' 1, 2, 2, 1 with dx = 0.01 move the position by 0.01.
            For i = 0 To nq - 1
                oldq(i) = (vec0(0, i) + 2 * vec0(1, i) + 2 * vec0(2, i) + vec0(3, i)) * dx / 6 + oldq(i) 'vec0_iとvec1_iは次のn段目で必要となるので 上書きできない
                newq(i) = (vec1(0, i) + 2 * vec1(1, i) + 2 * vec1(2, i) + vec1(3, i)) * dx / 6 + newq(i)
            Next i
            '                         次の分割計算に向けて
            For i = 0 To nq - 1
                ' Writing the state back after every substep means calcdata holds the tick's final
                ' state when the loop ends, ready for the next tick.
                calcdata(0, i) = oldq(i)
                calcdata(1, i) = newq(i)
            Next i
        Next m
        '                         出力
        For j = 0 To nparticle - 1
            ' Only the 3*nparticle particle positions are copied to dcalcdata, ordered particle by
            ' particle.
            For k = 0 To 2

                dcalcdata(3 * j + k) = calcdata(0, 3 * j + k)
            Next
        Next
        Return 0
errorhandler:
        ' Timer1_Tick ignores this return value, so the frame is still drawn; the error shows only
        ' in g_message.
        calc_iprob = 1
        g_message = "初期値問題の解法に問題があります。(calc_iprob)"
    End Function
End Class
