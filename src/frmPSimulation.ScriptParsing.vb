' Turns the script in the program text box into simulation state and returns 0 on success or 1 on
' failure. The text is split into non-blank, non-# lines, normalised, and then read in several
' passes over the shared sline array. The first pass reads RANGE and MAX directives, and the
' arrays are sized from the MAX values. Next, random SET lines and MCMC lines decide the mode. The
' main pass then sends each object line to its parser. At the end each array is trimmed to its
' real count before the equation, field and plot buffers are built.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form
#Region "「Code Converter」で変換されたコード"
    Private Function set_data() As Integer
        ' Any runtime error jumps to L1, the same exit that failing helpers use, so the caller
        ' only ever sees 0 or 1.
        On Error GoTo L1
        ' Starts at -2, which means no CENTER target; the same value is set again near the end
        ' before CENTER is resolved.
        cplanet = -2
        simdiv = Val(txtSDiv.Text)
        gmax = Val(txtImpact.Text)
        ' Keeps the value one below what the box shows.
        datapage = Val(txtData.Text) - 1
        playback = 3600 'default=MAX 2009.04.27
        pndisp = 0
        Dim i, j As Integer

        Dim buf, inputline, left1, work As String
        Dim sp As String
        Dim pos, k As Integer
        Dim cl As Integer
        ' ノートから計算式をコピーし、各文に分解*************
        ReDim sline(100)
        inputline = txtProg.Text

        ' The trailing CR-LF added below makes the last line end with a separator too, so the loop
        ' picks it up.
        inputline = deltopspace(inputline)
        sp = vbCrLf
        inputline = inputline & sp
        nline = 0
        i = InStr(1, inputline, sp, vbTextCompare)
        Do Until i = 0
            ' For "AB" & vbCrLf & "C" & vbCrLf, the first separator is at i=3, so buf is "AB". The
            ' remainder has length 7-3-1=3, which is "C" plus its separator, because the extra -1
            ' drops both separator characters.
            buf = SLeft(inputline, i - 1)
            ' Blank lines and lines beginning with # are never stored, so nline counts only real
            ' statements.
            If buf <> "" And SLeft(buf, 1) <> "#" Then
                sline(nline) = buf
                sline(nline) = delcomment(sline(nline))
                nline = nline + 1
            End If
            inputline = SRight(inputline, Len(inputline) - i - 1)
            i = InStr(1, inputline, sp, vbTextCompare)
        Loop
        ' Trims the working array to exactly nline entries.
        ReDim Preserve sline(nline - 1)
        '******************************************************
        For i = 0 To nline - 1
            ' STRING and PRINT lines keep their case and spacing. Doubled quotes and spaces become
            ' placeholder tokens so that later text handling keeps them intact. Every other line
            ' loses its spaces and is upper-cased, which makes the fixed-length prefix tests below
            ' work on text such as "ball 1, 2" written as BALL1,2.
            If UCase(SLeft(sline(i), 6)) = "STRING" Or UCase(SLeft(sline(i), 5)) = "PRINT" Then
                sline(i) = change_string(sline(i), """""", "<\dq>")
                sline(i) = change_string(sline(i), " ", "<\sp>")
                sline(i) = sline(i) & ""
            Else
                sline(i) = DelSpace(sline(i))
                sline(i) = UCase(sline(i))
            End If
        Next i
        For i = 0 To nline - 1
            sline(i) = change_color(sline(i))
        Next i
        '************************************************************
        maxvar = 100
        maxball = 30000
        maxtri = 1000
        maxbox = 1000
        maxpoly = 1000
        maxconn = 1000
        maxstr = 1000
        maxspher = 50
        maxparam1 = 50
        maxparam2 = 50
        maxfuncz = 50
        maxbfunc = 50
        maxpst = 100
        maxparticle = 500
        maxconductor = 10
        maxeline = 50
        maxecurrent = 10
        maxmline = 50
        maxmcmc = 5
        ' Max***************************************************
        For i = 0 To nline - 1
            ' RANGEX, RANGEY and RANGEZ must be tested before plain RANGE, because a
            ' five-character RANGE prefix also matches them. For "RANGEX-5,5", left1 is "-5,5",
            ' pos=3, buf="-5" and work="5", and these go to reset_init with axis 1; plain RANGE
            ' uses axis 0.
            If SLeft(sline(i), 6) = "RANGEX" Then
                left1 = SRight(sline(i), Len(sline(i)) - 6)
                pos = InStr(left1, ",", vbTextCompare)
                buf = SLeft(left1, pos - 1)
                work = SRight(left1, Len(left1) - pos)
                Call reset_init(1, buf, work)
            ElseIf SLeft(sline(i), 6) = "RANGEY" Then
                left1 = SRight(sline(i), Len(sline(i)) - 6)
                pos = InStr(left1, ",", vbTextCompare)
                buf = SLeft(left1, pos - 1)
                work = SRight(left1, Len(left1) - pos)
                Call reset_init(2, buf, work)
            ElseIf SLeft(sline(i), 6) = "RANGEZ" Then
                left1 = SRight(sline(i), Len(sline(i)) - 6)
                pos = InStr(left1, ",", vbTextCompare)
                buf = SLeft(left1, pos - 1)
                work = SRight(left1, Len(left1) - pos)
                Call reset_init(3, buf, work)
            ElseIf SLeft(sline(i), 5) = "RANGE" Then
                left1 = SRight(sline(i), Len(sline(i)) - 5)
                pos = InStr(left1, ",", vbTextCompare)
                buf = SLeft(left1, pos - 1)
                work = SRight(left1, Len(left1) - pos)
                Call reset_init(0, buf, work)
            End If

            ' Each MAX test is a separate If, so one line can set only the keys its prefix
            ' matches. MAXSTRING and MAXPRINT both set maxstr, and a later line overrides an
            ' earlier one.
            If SLeft(sline(i), 6) = "MAXVAR" Then
                maxvar = Val(SRight(sline(i), Len(sline(i)) - 6))
            End If
            If SLeft(sline(i), 7) = "MAXBALL" Then
                maxball = Val(SRight(sline(i), Len(sline(i)) - 7))
            End If
            If SLeft(sline(i), 6) = "MAXTRI" Then
                maxtri = Val(SRight(sline(i), Len(sline(i)) - 6))
            End If
            If SLeft(sline(i), 6) = "MAXBOX" Then
                maxbox = Val(SRight(sline(i), Len(sline(i)) - 6))
            End If
            If SLeft(sline(i), 7) = "MAXPOLY" Then
                maxpoly = Val(SRight(sline(i), Len(sline(i)) - 7))
            End If
            If SLeft(sline(i), 10) = "MAXCONNECT" Then
                maxconn = Val(SRight(sline(i), Len(sline(i)) - 10))
            End If
            If SLeft(sline(i), 9) = "MAXSTRING" Then
                maxstr = Val(SRight(sline(i), Len(sline(i)) - 9))
            ElseIf SLeft(sline(i), 8) = "MAXPRINT" Then
                maxstr = Val(SRight(sline(i), Len(sline(i)) - 8))
            End If
            If SLeft(sline(i), 8) = "MAXSPHER" Then
                maxspher = Val(SRight(sline(i), Len(sline(i)) - 8))
            End If
            If SLeft(sline(i), 9) = "MAXPARAM1" Then
                maxparam1 = Val(SRight(sline(i), Len(sline(i)) - 9))
            End If
            If SLeft(sline(i), 9) = "MAXPARAM2" Then
                maxparam2 = Val(SRight(sline(i), Len(sline(i)) - 9))
            End If
            If SLeft(sline(i), 7) = "MAXFUNC" Then
                maxfuncz = Val(SRight(sline(i), Len(sline(i)) - 7))
            End If
            If SLeft(sline(i), 11) = "MAXPARTICLE" Then
                maxparticle = Val(SRight(sline(i), Len(sline(i)) - 11))
            End If
            If SLeft(sline(i), 8) = "MAXELINE" Then
                maxeline = Val(SRight(sline(i), Len(sline(i)) - 8))
            End If
            If SLeft(sline(i), 8) = "MAXMLINE" Then
                maxmline = Val(SRight(sline(i), Len(sline(i)) - 8))
            End If
            If SLeft(sline(i), 11) = "MAXECURRENT" Then
                maxecurrent = Val(SRight(sline(i), Len(sline(i)) - 11))
            End If
            If SLeft(sline(i), 7) = "MAXMCMC" Then
                maxmcmc = Val(SRight(sline(i), Len(sline(i)) - 7))
            End If
        Next i
        ' Arrays are sized from the capacities before any object is parsed, so the get_* parsers
        ' can fill them by index. The l/r q arrays and mass hold three entries per particle.
        ReDim var(maxvar - 1)
        ReDim spher(maxspher - 1)
        ReDim box(maxbox - 1)
        ReDim tri(maxtri - 1)
        ReDim conn(maxconn - 1)
        ReDim ball(maxball - 1)
        ReDim poly(maxpoly - 1)
        ReDim funcz(maxfuncz - 1)
        ReDim param1(maxparam1 - 1)
        ReDim param2(maxparam2 - 1)
        ReDim strdata(maxstr - 1)
        ReDim particle(maxparticle - 1)
        ReDim conductor(maxconductor - 1)
        ReDim eline(maxeline - 1)
        ReDim ecurrent(maxecurrent - 1)
        ReDim mline(maxmline - 1)
        ReDim mcmc(maxmcmc - 1)
        ReDim bfunc(maxbfunc - 1)
        ReDim pst(maxpst - 1)
        ReDim lqx(3 * maxparticle - 1)
        ReDim lqv(3 * maxparticle - 1)
        ReDim rqx(3 * maxparticle - 1)
        ReDim rqv(3 * maxparticle - 1)
        ReDim mass(3 * maxparticle - 1)
        ReDim lmass(maxparticle - 1)
        ReDim charge(maxparticle - 1)

        ''***********************************************************
        ' init
        nball = 0
        ntri = 0
        npoly = 0
        nspher = 0
        nbox = 0
        nconn = 0
        nfuncz = 0
        nparam1 = 0
        nparam2 = 0
        nstrdata = 0
        nbfunc = 0
        nparticle = 0
        nconductor = 0
        ncondstl = 0
        neline = 0
        necurrent = 0 ' 20090311 reishi
        nmline = 0
        nmcmc = 0
        ssprel = ""
        vsprel = 0.0#
        npst = 0
        nq = 0
        paintmode = 1
        loopmode = 0
        k = 1
        dispmode = "1"
        setmode = 0
        mcmcmode = 0


        ' Looks for RND or NRND as whole tokens in any SET expression; the leading space added to
        ' left1 lets a token at the start match too. If one is found, setmode=1, the scan stops
        ' and defvar is skipped later.
        For i = 0 To nline - 1
            If SLeft(sline(i), 3) = "SET" Then
                left1 = SRight(sline(i), Len(sline(i)) - 3)
                pos = InStr(1, left1, "=", vbTextCompare)
                left1 = " " & set_expr(SRight(left1, Len(left1) - pos))

                pos = InStr(1, left1, " RND ", vbTextCompare)
                If pos > 0 Then
                    setmode = 1
                    Exit For
                End If
                pos = InStr(1, left1, " NRND ", vbTextCompare)
                If pos > 0 Then
                    setmode = 1
                    Exit For
                End If
            End If
        Next i

        ' set def 設定モードランダム数を合わせる
        Rnd(-1)
        Call Randomize(Val(txtSeed.Text))


        ' mcmc初期化
        For i = 0 To nline - 1
            If SLeft(sline(i), 4) = "MCMC" Then
                j = get_mcmc(sline(i))
                If j = 1 Then
                    GoTo L1
                End If
                mcmcmode = 1
            End If
        Next i


        ' defvar runs only when no SET expression uses RND or NRND.
        If setmode = 0 Then
            j = defvar()
            If j = 1 Then
                GoTo L1
            End If
        End If

        ' blackmode
        blackmode = 0
        axismode = 0
        cutmode = 0
        noframe = 0
        angle = 0
        rotation = 0
        potmode = 0
        bindmode = 0
        gravitymode = 0
        ' work held RANGE text earlier; clearing it means that without a CENTER line the lookup at
        ' the end finds no match and leaves cplanet at -2.
        work = "" '20080603
        elinemode = 0
        currentmove = 0 ' for eline move
        sangle = "30 "
        srotation = "0 "

        ' The DEMO directive below can override the demo time from the text box, and STARTTIME and
        ' STOPTIME can override the default time window.
        demotime = Val(txtDTime.Text) '2009.09.04
        starttime = 0
        stoptime = 100000000 '2008.12.03
        cl = 0



        For i = 0 To nline - 1

            ' Reseeding before every line gives each line the same random sequence, so random
            ' values in one line do not depend on how many random numbers earlier lines used.
            Call Rnd(-1)
            Call Randomize(Val(txtSeed.Text))


            ' LOOPn sets the repeat count k that is passed to every object parser until ENDLOOP
            ' resets it to 1. For example LOOP10 makes each following object line be parsed with
            ' k=10.
            If SLeft(sline(i), 4) = "LOOP" Then
                k = Val(SRight(sline(i), Len(sline(i)) - 4))
                loopmode = 1
            ElseIf SLeft(sline(i), 7) = "ENDLOOP" Then
                k = 1
                loopmode = 0
            ElseIf SLeft(sline(i), 4) = "DEMO" Then 'sec
                demotime = Val(SRight(sline(i), Len(sline(i)) - 4))
            ElseIf SLeft(sline(i), 9) = "STARTTIME" Then 'sec 2008.09.08
                starttime = Val(SRight(sline(i), Len(sline(i)) - 9))
            ElseIf SLeft(sline(i), 8) = "STOPTIME" Then 'sec 2008.12.03
                stoptime = Val(SRight(sline(i), Len(sline(i)) - 8))
            ElseIf SLeft(sline(i), 6) = "SIMDIV" Then 'sec 20081104
                simdiv = Val(SRight(sline(i), Len(sline(i)) - 6))
            ElseIf SLeft(sline(i), 6) = "PAINT1" Then
                paintmode = 1
            ElseIf SLeft(sline(i), 6) = "PAINT2" Then
                paintmode = 2
            ElseIf SLeft(sline(i), 6) = "PAINT3" Then
                paintmode = 3
            ElseIf (SLeft(sline(i), 4) = "DISP" And SLeft(sline(i), 5) <> "DISPS") Then
                dispmode = SRight(sline(i), Len(sline(i)) - 4)

            ElseIf SLeft(sline(i), 5) = "SPREL" Then
                j = get_sprel(sline(i))
            ElseIf SLeft(sline(i), 5) = "BALLN" Then
                j = get_balldata(k, sline(i), 0)
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 4) = "BALL" Then
                j = get_balldata(k, sline(i), 1)
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 3) = "TRI" Then
                j = get_tridata(k, sline(i))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 4) = "POLY" Then
                j = get_polydata(k, sline(i))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 5) = "SPHER" Then
                j = get_spherdata(k, sline(i))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 3) = "BOX" Then
                j = get_boxdata(k, sline(i))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 7) = "CONNECT" Then
                j = get_conndata(k, sline(i))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 4) = "FUNC" Then
                j = get_funczdata(k, sline(i))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 6) = "PARAM1" Then
                j = get_param1(k, sline(i))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 6) = "PARAM2" Then
                j = get_param2(k, sline(i))
                If j = 1 Then GoTo L1
            ElseIf UCase(SLeft(sline(i), 6)) = "STRING" Or UCase(SLeft(sline(i), 5)) = "PRINT" Then
                j = get_strdata(k, sline(i))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 5) = "BLACK" Then  '20080529
                blackmode = 1
            ElseIf SLeft(sline(i), 4) = "AXIS" Then  '20080906
                axismode = 1
            ElseIf SLeft(sline(i), 7) = "NOFRAME" Then  '20090213
                noframe = 1
            ElseIf SLeft(sline(i), 7) = "CUTMODE" Then  '20080914
                cutmode = 1
            ElseIf SLeft(sline(i), 8) = "PLAYBACK" Then
                playback = Val(SRight(sline(i), Len(sline(i)) - 8))
            ElseIf SLeft(sline(i), 5) = "ANGLE" Then
                left1 = SRight(sline(i), Len(sline(i)) - 5)
                left1 = set_expr(left1)
                ' ANGLE and ROTATION store the text returned by setvar in sangle and srotation,
                ' which replaces the defaults "30 " and "0 ".
                sangle = setvar(left1)
            ElseIf SLeft(sline(i), 8) = "ROTATION" Then
                left1 = SRight(sline(i), Len(sline(i)) - 8)
                left1 = set_expr(left1)
                srotation = setvar(left1)
            ElseIf SLeft(sline(i), 4) = "PLOT" Then
                ' A positive PLOT count overrides the trajectory capacity taken from the check box
                ' further down.
                cl = Val(SRight(sline(i), Len(sline(i)) - 4))
            ElseIf SLeft(sline(i), 7) = "GRAVITY" Then
                gravitymode = 1
            ElseIf SLeft(sline(i), 6) = "EMMODE" Then
                gravitymode = 2 '2010.08.06
            ElseIf SLeft(sline(i), 10) = "POTENTIAL=" Then
                potential = SRight(sline(i), Len(sline(i)) - 10)
                potmode = 1
            ElseIf SLeft(sline(i), 4) = "BIND" Then
                ' Only BIND lines that end in "=0" are kept, with the "=0" removed and the count
                ' advanced. For "BINDX^2+Y^2-1=0", bfunc(0) becomes "X^2+Y^2-1" and nbfunc becomes
                ' 1. Any other form leaves its text in the slot for the next BIND to overwrite,
                ' but it still sets bindmode.
                bfunc(nbfunc) = SRight(sline(i), Len(sline(i)) - 4)
                If SRight(bfunc(nbfunc), 2) = "=0" Then
                    bfunc(nbfunc) = SLeft(bfunc(nbfunc), Len(bfunc(nbfunc)) - 2)
                    nbfunc = nbfunc + 1
                End If
                bindmode = 2
            ElseIf SLeft(sline(i), 8) = "PARTICLE" Then
                ' PARTICLE and PLANET are parsed the same way; only the prefix length differs.
                j = get_particle(k, SRight(sline(i), Len(sline(i)) - 8))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 6) = "PLANET" Then
                j = get_particle(k, SRight(sline(i), Len(sline(i)) - 6))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 9) = "CONDUCTOR" Then
                j = get_conductor(k, SRight(sline(i), Len(sline(i)) - 9))
                If j = 1 Then GoTo L1

            ElseIf SLeft(sline(i), 7) = "CONDSTL" Then
                j = get_condstl(k, SRight(sline(i), Len(sline(i)) - 7))
                If j = 1 Then GoTo L1

            ElseIf SLeft(sline(i), 5) = "ELINE" Then
                elinemode = 1 '2011.12.07
                j = get_eline(k, SRight(sline(i), Len(sline(i)) - 5))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 8) = "ECURRENT" Then '20090311 reishi
                j = get_ecurrent(k, SRight(sline(i), Len(sline(i)) - 8))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 5) = "MLINE" Then
                mlinemode = 1 '2012.02.15
                j = get_mline(k, SRight(sline(i), Len(sline(i)) - 5))
                If j = 1 Then GoTo L1
            ElseIf SLeft(sline(i), 6) = "CENTER" Then
                ' Only the name is kept here. It is resolved to a particle index after all
                ' particles have been parsed.
                work = SRight(sline(i), Len(sline(i)) - 6)

            ElseIf SLeft(sline(i), 6) = "DEFINE" Or SLeft(sline(i), 3) = "SET" Or SLeft(sline(i), 5) = "RANGE" Or SLeft(sline(i), 3) = "MAX" Then
            ElseIf SLeft(sline(i), 4) = "MCMC" Then
            ElseIf SLeft(sline(i), 7) = "LOADSTL" Then
                j = get_loadstl(sline(i))
                If j = 1 Then
                    GoTo L1
                End If
            ElseIf SLeft(sline(i), 7) = "DISPSTL" Then
                j = get_dispstl(sline(i))
                If j = 1 Then
                    GoTo L1
                End If
            Else
                ' Any other line is stored in pst if it starts with A or @ or contains "*A". If
                ' not, it is reported as an expression error and parsing stops.
                buf = SLeft(sline(i), 1)
                If buf = "A" Or InStr(1, sline(i), "*A", vbTextCompare) > 0 Or buf = "@" Then
                    pst(npst) = sline(i)
                    npst = npst + 1
                Else
                    g_message = "式エラー：" & sline(i)
                    MsgBox(g_message, vbExclamation)
                    GoTo L1
                End If
            End If
        Next i

        ' Each array is cut back to its real count. A count of zero leaves an empty array, with an
        ' upper bound of -1.
        ReDim Preserve ball(nball - 1)
        ReDim Preserve tri(ntri - 1)
        ReDim Preserve poly(npoly - 1)
        ReDim Preserve spher(nspher - 1)
        ReDim Preserve box(nbox - 1)
        ReDim Preserve conn(nconn - 1)
        ReDim Preserve funcz(nfuncz - 1)
        ReDim Preserve param1(nparam1 - 1)
        ReDim Preserve param2(nparam2 - 1)
        ReDim Preserve strdata(nstrdata - 1)
        ReDim Preserve bfunc(nbfunc - 1)
        ReDim Preserve particle(nparticle - 1)
        ReDim Preserve conductor(nconductor - 1)
        ReDim Preserve eline(neline - 1) '20071122
        ReDim Preserve ecurrent(necurrent - 1) '20071122
        ReDim Preserve mline(nmline - 1) '20071122
        ReDim Preserve mcmc(nmcmc - 1) '20071122
        ReDim Preserve pst(npst - 1)
        ReDim Preserve lqx(3 * nparticle - 1)
        ReDim Preserve lqv(3 * nparticle - 1)
        ReDim Preserve rqx(3 * nparticle - 1)
        ReDim Preserve rqv(3 * nparticle - 1)
        ReDim Preserve mass(3 * nparticle - 1)
        ReDim Preserve lmass(nparticle - 1)
        ReDim Preserve charge(nparticle - 1)

        ' These two are allocated fresh, without Preserve, at one entry per particle.
        ReDim pmass(nparticle - 1)
        ReDim pcharge(nparticle - 1)

        ' eq convert
        j = change_equation()
        If j = 1 Then
            GoTo L1
        End If

        ' nq was reset to 0 above. These buffers are sized with nq as it stands after
        ' change_equation returns.
        ReDim calcdata(1, nq - 1)
        ReDim dcalcdata(nq - 1)

        ' Conductor calculations run only when at least one CONDUCTOR line was parsed.
        If nconductor > 0 Then
            j = calc_eprob()
            If j = 1 Then GoTo L1
        End If


        If bindmode = 0 Or bindmode = 2 Then
            j = set_dfunc()
            If j = 1 Then GoTo L1
        End If
        cplanet = -2
        ' "CG" selects -1. Otherwise cplanet becomes the index of the first particle whose name
        ' equals the CENTER text, and it stays -2 when no particle matches.
        If work = "CG" Then
            cplanet = -1
        Else
            For i = 0 To nparticle - 1
                If particle(i).name = work Then
                    cplanet = i
                    Exit For
                End If
            Next i
        End If
        ' Runs only when an MLINE was parsed and currentmove is 0.
        If mlinemode = 1 And currentmove = 0 Then
            Call calc_mline()
        End If
        nplot = 0 '2007.11.27
        ' When the check box is ticked, a non-positive count in the text box fails the whole
        ' parse. Each plot row has eight columns, indices 0 to 7.
        If chkPlot.Checked = True Then

            maxplot = Val(txtPlot.Text) ''''
            If maxplot <= 0 Then
                g_message = "軌跡描画の数は1以上です。"
                GoTo L1
            End If
            ReDim plotdata(maxplot - 1, 7)
        Else
            maxplot = 0
        End If
        If cl > 0 Then
            maxplot = cl
            ReDim plotdata(maxplot - 1, 7)
        End If
        ' Because ReDim upper bounds are inclusive, the 3D array has pndisp+maxplot+1 rows and 17
        ' columns.
        g_3Dgraphrow = pndisp + maxplot
        g_3Dgraphcol = 16
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        ' 3D関数に渡す2次元配列

        Return 0
        '******************************
L1:
        ' Every failure path comes here: the timer is stopped and disabled before returning 1.
        Timer2.Stop()
        Timer2.Enabled = False
        Return 1
    End Function
#End Region

End Class
