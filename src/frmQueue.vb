' Runs a Monte Carlo simulation of a multi-window queue in discrete time steps and compares the
' results with closed-form queueing values. cmdRun_Click reads the form, or in simulation mode a
' schedule of rates and window counts from the current grid page, and sizes the shared step
' arrays. It then calls set_queue once per trial. set_queue sets the step-0 state through set_init
' and advances every step, using the chk_* functions to decide service completions and arrivals.
' Per-step averages land in qmean and qsmean, and per-trial totals in the t* fields; cmdRun_Click
' turns these into means, spreads and theory values, prints them and hands them to cmdGraph_Click,
' which refuses to draw until done marks a finished run.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmQueue
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Distribution codes for arrivals (dist1) and service (dist2): 1 regular, 2 exponential
	''' handled as Erlang of order 1, 3 Erlang of the order typed by the user.
	''' </summary>
	Private dist1, dist2 As Integer
	''' <summary>
	''' Rates per unit time; in simulation mode set_queue overwrites them at each step with the
	''' schedule row in force.
	''' </summary>
	Private arrival, service As Double
	''' <summary>
	''' win sizes the window dimension of every per-window array (the largest scheduled count in
	''' simulation mode); dwin is the count active at the current step.
	''' </summary>
	Private qinit, win, dwin As Integer
	Private multiqueue As Boolean
	''' <summary>
	''' qinf is a large sentinel meaning no queue limit, and qmax equals it unless a limit is
	''' checked; the theory branches compare the two. smax is how many customers one window serves
	''' at once, fixed at 1.
	''' </summary>
	Private qmax, qinf, smax As Integer
	''' <summary>
	''' div is steps per unit time, so each trial runs maxdiv = interval * div steps; freq is the
	''' number of trials.
	''' </summary>
	Private interval, div, freq, maxdiv As Integer
	''' <summary>
	''' Per-step event probabilities, rate / div, used by the Erlang checks.
	''' </summary>
	Private parrival, pservice As Double
	Private derlang1, derlang2 As Integer
	''' <summary>
	''' Steps between events for regular distributions, div / rate.
	''' </summary>
	Private rdiv1, rdiv2 As Double
	''' <summary>
	''' Erlang phase counters: one shared for arrivals, one per window for service; an event fires
	''' on every derlang-th counted success.
	''' </summary>
	Private count1 As Integer
	Private count2 As Integer()
	''' <summary>
	''' Multipliers on the per-step Erlang probability; they default to 1 when their box has no
	''' text.
	''' </summary>
	Private ratio1, ratio2 As Double
	''' <summary>
	''' queue(window, step) and serv(window, step) hold waiting and in-service counts; column 0 is
	''' the initial state from set_init. In single-queue mode only row 0 of queue holds the shared
	''' line.
	''' </summary>
	Private queue As Integer(,)
	Private serv As Integer(,)
	''' <summary>
	''' Per-step counts summed over windows and averaged over trials: waiting only, and waiting plus
	''' in service.
	''' </summary>
	Private qmean As Double()
	Private qsmean As Double()
	''' <summary>
	''' Per-trial totals: arrivals, lost arrivals, and tqueue sums over all steps of waiting (0), in
	''' service (1) and total (2) counts.
	''' </summary>
	Private tarrival, tlost As Double
	Private tqueue(2) As Double
	''' <summary>
	''' Steps in the current trial where some counted window had nobody in service.
	''' </summary>
	Private tnserv As Integer
    Private tamean, tlmean, tlrmean, tnsmean, tnsrmean As Double
    Private tqmean(2) As Double
    Private tqdev(2) As Double
    Private twmean(2) As Double
    Private twdev(2) As Double
    Private done As Integer
	Private cmax As Integer
	''' <summary>
	''' Schedule rows: change time, arrival rate, service rate and window count; the last row
	''' supplies only the end time.
	''' </summary>
	Private ctime As Double()
	Private carrival As Double()
	Private cservice As Double()
	Private cwin As Integer()
	''' <summary>
	''' winin(j) = 1 lets window j take new customers; winout(j) = 1 keeps it in the statistics, so
	''' a closing window stays counted until its customer leaves.
	''' </summary>
	Private winin As Integer()
	Private winout As Integer()

	''' <summary>
	''' Attaches the form to the analysis MDI parent and shows it as soon as it is built.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		Me.MdiParent = Main.g_frmMDIAnalysis
		MyBase.Show()
	End Sub

	''' <summary>
	''' Returns the schedule row in force at step d by scanning from the second-to-last row down and
	''' taking the first whose step ctime * div is at or before d. Example with times 0, 50, 55, 100
	''' and div 10: d = 520 fails 550 but passes 500, giving row 1; d = 560 gives row 2. When no row
	''' qualifies, cmax - 2 is returned.
	''' </summary>
	Private Function set_change(ByVal d As Integer) As Integer
		Dim i As Integer
		Dim ch As Double

		For i = cmax - 2 To 0 Step -1
			ch = ctime(i) * div
			If d >= ctime(i) * div Then
				set_change = i
				Exit Function
			End If
		Next i
		set_change = cmax - 2
	End Function

	''' <summary>
	''' Reads the inputs, runs freq trials, reduces them to statistics and theory values, prints a
	''' report and draws the graph. Any runtime error jumps to L1 and shows whatever g_message holds
	''' at that moment.
	''' </summary>
	Private Sub cmdRun_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRun.Click
		On Error GoTo L1
		Dim i, j, k, cc, m, ch, sline, cline, nw, sw As Integer
        Dim age, chk As Integer
        Dim io, ma, fa1, fa2 As Integer
        Dim rx As Double
        Dim rww As String
        Dim qprob As Double
        Dim qmean_all As Double
        Dim lmean_all As Double
        Dim amean_all As Double
        Dim wmean_all As Double
        Dim smean_all As Double
        Dim nmean_all As Double
        Dim dw As Integer
        Dim workline As String
        Dim workline2 As String
        Dim pline As String
        Dim sss As Integer
        Dim timeline As Double
        Dim arrivalline As Double
        Dim servline As Double
        Dim winline As Integer
        Dim pwin As Integer

		g_message = "処理できません。"
		done = 0

		arrival = Val(txtArrival.Text)
		service = Val(txtService.Text)
		win = Val(txtWin.Text)
		dwin = win
		interval = Val(txtInterval.Text)
        ' Simulation mode: each row of the current grid page with at least one filled cell becomes
        ' a schedule row; unfilled rows are skipped and the arrays are trimmed to the rows kept.
        If chkSim.Checked = True Then
            cmax = g_rownumber(g_currentpage)

            ReDim ctime(cmax - 1)
            ReDim carrival(cmax - 1)
            ReDim cservice(cmax - 1)
            ReDim cwin(cmax - 1)

            sss = 0
            cc = 0
            For i = 1 To cmax
                sline = 0
                For j = 1 To g_colnumber(g_currentpage)
                    If g_grid(g_currentpage, i, j) <> "" Then
                        sline = 1
                        Exit For
                    End If
                Next j
                If sline = 1 Then
                    ctime(cc) = Val(g_grid(g_currentpage, i, 1))
                    carrival(cc) = Val(g_grid(g_currentpage, i, 2))
                    cservice(cc) = Val(g_grid(g_currentpage, i, 3))
                    cwin(cc) = Val(g_grid(g_currentpage, i, 4))
                    cc = cc + 1
                End If
            Next i
            cmax = cc
            ReDim Preserve ctime(cc - 1)
            ReDim Preserve carrival(cc - 1)
            ReDim Preserve cservice(cc - 1)
            ReDim Preserve cwin(cc - 1)

            ' The first row gives the starting rates and window count, the largest window count
            ' over all rows but the last sizes the arrays, and the last row's time becomes the run
            ' length.
            arrival = carrival(0)
            service = cservice(0)
            win = cwin(0)
            For i = 0 To cmax - 2
                If cwin(i) > win Then
                    win = cwin(i)
                End If
            Next i
            dwin = cwin(0)
            interval = ctime(cmax - 1)


        End If

		smax = 1
		qinit = Val(txtQinit.Text)
		div = Val(txtDiv.Text)
		freq = Val(txtFreq.Text)

		qinit = Val(txtQinit.Text)

		If chkWin.CheckState = 1 Then
			multiqueue = True
		Else
			multiqueue = False
		End If

		If chkQmax.CheckState = 1 Then
			qmax = Val(txtQmax.Text)
			If qmax < 0 Then GoTo L1
		End If

		' With a regular distribution an event must land on a whole step, so div should be a
		' multiple of ch, the regular rate or lcm(arrival, service) when both are regular.
		' Otherwise 10 * ch is offered: a regular arrival rate of 3 with div 100 gives 100 Mod 3 =
		' 1, so 30 is offered and rdiv1 becomes 30 / 3 = 10 steps.
		If rdArrival1.Checked = True And rdService1.Checked = True Then
			ch = lcm(arrival, service)
		Else
			If rdArrival1.Checked = True Then
				ch = arrival
			ElseIf rdService1.Checked = True Then 
				ch = service
			Else
				ch = 1
			End If
		End If

		If div Mod ch <> 0 Then
			ch = 10 * ch
			If rdArrival1.Checked = True And rdArrival2.Checked = True Then
				ch = ch \ 10
			End If
			k = MsgBox("時間当たり分割数を " & Format(ch) & " に設定します。", MsgBoxStyle.OkCancel)
            If k = vbOK Then
				txtDiv.Text = Format(ch)
				div = ch
			Else
				Exit Sub
			End If
		End If

		' Exponential and Erlang both go through chk_erlang1, so only the regular case needs
		' rdiv1.
		If rdArrival1.Checked = True Then
			dist1 = 1
			rdiv1 = div / arrival
		ElseIf rdArrival2.Checked = True Then 
			dist1 = 2
			derlang1 = 1
		Else
			dist1 = 3
			derlang1 = Val(txtErlang1.Text)
			If derlang1 < 1 Then
				g_message = "アーラン分布の次数を入力して下さい。"
				GoTo L1
			End If
		End If

		If rdService1.Checked = True Then
			dist2 = 1
			rdiv2 = div / service
		ElseIf rdService2.Checked = True Then 
			dist2 = 2
			derlang2 = 1
		Else
			dist2 = 3
			derlang2 = Val(txtErlang2.Text)
			If derlang2 < 1 Then
				g_message = "アーラン分布の次数を入力して下さい。"
				GoTo L1
			End If
		End If

		maxdiv = interval * div

		If txtRatio1.Text <> "" Then
			ratio1 = Val(txtRatio1.Text)
		Else
			ratio1 = 1
		End If
		If txtRatio2.Text <> "" Then
			ratio2 = Val(txtRatio2.Text)
		Else
			ratio2 = 1
		End If

		qinf = 100000000
		If chkQmax.CheckState = 1 Then
			qmax = Val(txtQmax.Text)
		Else
			qmax = qinf
		End If

		' Arrays cover steps 0 to maxdiv, so each has maxdiv + 1 columns.
		ReDim queue(win - 1, maxdiv)
		ReDim serv(win - 1, maxdiv)
		ReDim qmean(maxdiv)
		ReDim qsmean(maxdiv)
		For k = 0 To maxdiv
			qmean(k) = 0
			qsmean(k) = 0
		Next k

		' One column per trial, kept so the spread across trials can be computed afterwards.
		Dim tqsave(2, freq - 1) As Double
		Dim twsave(2, freq - 1) As Double
		Dim tasave(freq - 1) As Double
		Dim tlsave(freq - 1) As Double
		Dim tssave(freq - 1) As Double
		Dim tnsave(freq - 1) As Double

		prgRun.Minimum = 1
		prgRun.Maximum = freq

        ' Calling Rnd with a negative argument before Randomize makes a typed seed reproduce the
        ' same sequence; with the seed box checked the timer is used instead.
        rx = Rnd(-1)

		If chkSeed.CheckState = 1 Then
            Randomize(Microsoft.VisualBasic.DateAndTime.Timer)
        Else
			Randomize(Val(txtSeed.Text))
		End If

		' Each trial clears its totals, runs set_queue over every step, then adds its per-step
		' window sums into qmean and qsmean.
		For i = 0 To freq - 1
			tarrival = 0
			tlost = 0
			tnserv = 0
            For k = 0 To 2
                tqueue(k) = 0
            Next k
            set_queue()
            For k = 0 To maxdiv
                For m = 0 To win - 1
                    qmean(k) = qmean(k) + queue(m, k)
                    qsmean(k) = qsmean(k) + queue(m, k) + serv(m, k)
                Next m
            Next k
            ' Dividing step sums by maxdiv gives mean counts. For mean times, dividing by div
            ' turns a step sum into an area in time units, and dividing by arrivals gives time per
            ' arrival: a waiting sum of 600 with div 10 and 20 arrivals gives 3.
            For k = 0 To 2
                tqsave(k, i) = tqueue(k) / maxdiv
                If tarrival = 0 Then
                    twsave(k, i) = 0
                Else
                    twsave(k, i) = tqueue(k) / (tarrival * div)
                End If
            Next k
            tasave(i) = tarrival
            tlsave(i) = tlost
            tssave(i) = tnserv
            ' Fraction of steps with an idle counted window.
            tnsave(i) = tnserv / maxdiv
            prgRun.Value = i + 1
        Next i

        For k = 0 To maxdiv
            qmean(k) = qmean(k) / freq
            qsmean(k) = qsmean(k) / freq
        Next k

        Dim tqsum(2) As Double
        Dim sqsum(2) As Double
        Dim twsum(2) As Double
        Dim swsum(2) As Double
        Dim tasum As Double
        Dim tlsum As Double
        Dim tssum As Double
        Dim tnsum As Double

        For k = 0 To 2
            tqsum(k) = 0
            sqsum(k) = 0
            twsum(k) = 0
            swsum(k) = 0
        Next k
        tasum = 0
        tlsum = 0
        tssum = 0
        tnsum = 0

        For i = 0 To freq - 1
            For k = 0 To 2
                tqsum(k) = tqsum(k) + tqsave(k, i)
                sqsum(k) = sqsum(k) + tqsave(k, i) ^ 2
                twsum(k) = twsum(k) + twsave(k, i)
                swsum(k) = swsum(k) + twsave(k, i) ^ 2
            Next k
            tasum = tasum + tasave(i)
            tlsum = tlsum + tlsave(i)
            tssum = tssum + tssave(i)
            tnsum = tnsum + tnsave(i)
        Next i

        ' Variance across trials as mean of squares minus square of the mean; its square root is
        ' printed below as the standard error.
        For k = 0 To 2
            tqmean(k) = tqsum(k) / freq
            twmean(k) = twsum(k) / freq
            tqdev(k) = sqsum(k) / freq - (tqmean(k)) ^ 2
            twdev(k) = swsum(k) / freq - (twmean(k)) ^ 2
        Next k
        tamean = tasum / freq
        tlmean = tlsum / freq
        ' Loss ratio pools every trial: total lost over total arrivals.
        tlrmean = tlsum / tasum
        tnsmean = tssum / freq
        tnsrmean = tnsum / freq

        ' age selects the theory lines: 1 for exponential arrivals and service (one window
        ' unlimited, any count with a queue limit, several windows unlimited), 3 for exponential
        ' arrivals with Erlang service on one window, 0 for none. rx is utilisation per window and
        ' each branch needs rx < 1. Example: arrival 3, service 4, one window: rx 0.75, waiting
        ' 0.5625 / 0.25 = 2.25, in system 3, wait 0.75, stay 1, idle 0.25.
        age = 0
        rx = arrival / service / win
        If dist1 = 2 And dist2 = 2 And win = 1 And qmax = qinf And rx < 1 Then
            age = 1
            qmean_all = rx ^ 2 / (1 - rx)
            lmean_all = rx / (1 - rx)
            wmean_all = qmean_all / arrival
            amean_all = lmean_all / arrival
            smean_all = 1 - rx
        ElseIf dist1 = 2 And dist2 = 2 And win >= 1 And qmax < qinf And rx < 1 Then
            age = 1
            io = qmax + win
            qmean_all = (po(rx) * rx * (win * rx) ^ win / fact(win)) / (1 - rx) ^ 2 * (1 - ((io - win) + 1) * rx ^ (io - win) + (io - win) * rx ^ ((io - win) + 1))
            lmean_all = qmean_all + win * rx - po(rx) * win * (win * rx) ^ win / fact(win) * rx ^ (io - win + 1)
            wmean_all = qmean_all / arrival
            amean_all = lmean_all / arrival
            smean_all = 1 - po(rx) * (win * rx) ^ win / fact(win) / (1 - rx) * (1 - rx ^ (io - win + 1))
        ElseIf dist1 = 2 And dist2 = 2 And win > 1 And qmax = qinf And rx < 1 Then
            age = 1
            qmean_all = (po(rx) * rx * (win * rx) ^ win / fact(win)) / (1 - rx) ^ 2
            lmean_all = qmean_all + win * rx
            wmean_all = qmean_all / arrival
            amean_all = lmean_all / arrival
            smean_all = 1 - po(rx) * (win * rx) ^ win / fact(win) / (1 - rx)
        ElseIf dist1 = 2 And dist2 = 3 And win = 1 And qmax = qinf And rx < 1 Then
            age = 3
            qmean_all = (rx ^ 2 * (1 + 1 / derlang2)) / (2 * (1 - rx))
            lmean_all = qmean_all + rx
            wmean_all = qmean_all / arrival
            amean_all = lmean_all / arrival
        End If

        prgRun.Value = 1

        rww = "【計算条件】"
        Call resprint(rww)
        rww = "試行回数 = " & Format(freq)
        Call resprints(rww)
        rww = "　　時間 = " & Format(interval)
        Call resprints(rww)
        rww = "　　分割数 = " & Format(div)
        Call resprint(rww)
        ' Rates and window count are printed only outside simulation mode; per-window queues also
        ' reset age so no theory values appear.
        If chkSim.Checked = False Then
            rww = "平均到着数 = " & Format(arrival)
            Call resprints(rww)
            rww = "　　平均サービス数 = " & Format(service)
            Call resprint(rww)
            If multiqueue = True Then
                rww = "窓口の数（複数列） = " & Format(win)
                Call resprint(rww)
                age = 0
            Else
                rww = "窓口の数（１列） = " & Format(win)
                Call resprint(rww)
            End If
        End If
        rww = "初期行列長さ = " & Format(qinit)
        Call resprint(rww)
        If rdArrival1.Checked = True Then
            rww = "到着分布　　 = レギュラー"
            Call resprint(rww)
        ElseIf rdArrival2.Checked = True Then
            rww = "到着分布　　 = ポアソン（指数）"
            Call resprint(rww)
        ElseIf rdArrival3.Checked = True Then
            rww = "到着分布　　 = アーラン " & txtErlang1.Text & "次"
            Call resprint(rww)
        End If
        If rdService1.Checked = True Then
            rww = "サービス分布 = レギュラー"
            Call resprint(rww)
        ElseIf rdService2.Checked = True Then
            rww = "サービス分布 = 指数（ポアソン）"
            Call resprint(rww)
        ElseIf rdService3.Checked = True Then
            rww = "サービス分布 = アーラン " & txtErlang2.Text & "次"
            Call resprint(rww)
        End If
        rww = ""
        Call resprint(rww)
        rww = "【計算結果】"
        Call resprint(rww)
        rww = "全到着数　 = " & Format(tamean, g_dec)
        Call resprint(rww)
        rww = "平均到着数 = " & Format(tamean / interval, g_dec)
        Call resprint(rww)
        rww = "全損失数　 = " & Format(tlmean, g_dec)
        Call resprint(rww)
        rww = "損失割合　 = " & Format(tlrmean, "0.00%")
        Call resprint(rww)
        rww = ""
        Call resprint(rww)
        ' Theory values sit beside simulated ones only outside simulation mode, padded to a fixed
        ' column with LSet.
        If age >= 1 And chkSim.Checked = False Then
            rww = LSet("待ち数平均　 = " & Format(tqmean(0), g_dec), 20) & "理論値 = " & Format(qmean_all, g_dec)
            Call resprint(rww)
            rww = LSet("滞在数平均　 = " & Format(tqmean(2), g_dec), 20) & "理論値 = " & Format(lmean_all, g_dec)
            Call resprint(rww)
        Else
            rww = "待ち数平均　 = " & Format(tqmean(0), g_dec)
            Call resprint(rww)
            rww = "滞在数平均　 = " & Format(tqmean(2), g_dec)
            Call resprint(rww)
        End If
        If (age = 1 Or age = 3) And chkSim.Checked = False Then
            rww = LSet("待ち時間平均 = " & Format(twmean(0), g_dec), 20) & "理論値 = " & Format(wmean_all, g_dec)
            Call resprint(rww)
            rww = LSet("滞在時間平均 = " & Format(twmean(2), g_dec), 20) & "理論値 = " & Format(amean_all, g_dec)
            Call resprint(rww)
        Else
            rww = "待ち時間平均 = " & Format(twmean(0), g_dec)
            Call resprint(rww)
            rww = "滞在時間平均 = " & Format(twmean(2), g_dec)
            Call resprint(rww)
        End If
        If (age = 1 Or age = 2) And chkSim.Checked = False Then
            rww = LSet("窓口空き確率 = " & Format(tnsrmean, "0.000"), 20) & "理論値 = " & Format(smean_all, "0.000")
            Call resprint(rww)
        Else
            rww = "窓口空き確率 = " & Format(tnsrmean, "0.000")
            Call resprint(rww)
        End If
        rww = ""
        Call resprint(rww)
        rww = "待ち数標準誤差　 = " & Format((tqdev(0)) ^ 0.5, g_dec)
        Call resprint(rww)
        rww = "滞在数標準誤差　 = " & Format((tqdev(2)) ^ 0.5, g_dec)
        Call resprint(rww)
        rww = "待ち時間標準誤差 = " & Format((twdev(0)) ^ 0.5, g_dec)
        Call resprint(rww)
        rww = "滞在時間標準誤差 = " & Format((twdev(2)) ^ 0.5, g_dec)
        Call resprint(rww)

        ' done is set before drawing so cmdGraph_Click accepts the fresh results.
        g_restextcaption = "待ち行列計算結果"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        done = 1
        Call cmdGraph_Click(eventSender, eventArgs)

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Empty-system probability for win windows at per-window utilisation lo: io sums (win * lo)^i
    ''' / i! for i = 0 to win, and the part beyond win is added as a geometric series, cut at
    ''' capacity qmax + win when a limit is set and unbounded otherwise, which needs lo &lt; 1.
    ''' </summary>
    Private Function po(ByVal lo As Double) As Double
        Dim io As Double
        Dim i, no As Integer

        io = 0
        For i = 0 To win
            io = io + (win * lo) ^ i / fact(i)
        Next i
        If qmax < qinf Then
            no = qmax + win
            po = (1 - lo) / ((1 - lo) * io + (win * lo) ^ win / fact(win) * (lo - lo ^ (no - win + 1)))
        Else
            po = (1 - lo) / ((1 - lo) * io + (win * lo) ^ win / fact(win) * lo)
        End If
	End Function
	
	''' <summary>
	''' Runs one trial: each step first lets windows finish service, then admits at most one
	''' arrival, then adds the step's counts to the totals. State at step i is built from step i -
	''' 1, so set_init must fill column 0 first.
	''' </summary>
	Private Sub set_queue()
		Dim i, j, k, m, pi, num, pii, pme As Integer
        Dim tk As Double
        Dim pri As Integer
        Dim pri3 As Integer
        Dim pknum As Integer
        Dim pk2 As Double()
        Dim pser As Integer()
        Dim sx As Integer
        Dim sy As Integer
        Dim sz As Integer
        Dim pwin As Integer

        On Error GoTo L0

        ' In simulation mode only the first cwin(0) windows start open; the rest take no customers
        ' and stay out of the statistics until the schedule opens them.
        ReDim winin(win - 1)
        ReDim winout(win - 1)
        If chkSim.Checked = True Then
            sx = cwin(0)
        Else
            sx = win
        End If
        For i = 0 To sx - 1
            winin(i) = 1
            winout(i) = 1
        Next i
        For i = sx To win - 1
            winin(i) = 0
            winout(i) = 0
        Next i

        For i = 0 To maxdiv
            For j = 0 To win - 1
                queue(j, i) = 0
                serv(j, i) = 0
            Next j
        Next i

        Call set_init()

        ReDim count2(win - 1)
        ReDim pk2(win - 1)
        ReDim pser(win - 1)
        count1 = 0
        For i = 0 To win - 1
            count2(i) = 0
            pser(i) = 0
        Next i
		For i = 1 To maxdiv
            ' The schedule row for this step resets the rates and the active count. Opened windows
            ' join at once; closed windows stop taking arrivals now, but an occupied one stays
            ' counted until its customer leaves.
            If chkSim.Checked = True Then
                arrival = carrival(set_change(i))
                service = cservice(set_change(i))
                pwin = dwin
                dwin = cwin(set_change(i))
                If dwin > pwin Then
                    pri = pwin
                    pri3 = dwin - 1
                    For j = pri To pri3
                        winin(j) = 1
                        winout(j) = 1
                    Next j
                ElseIf dwin < pwin Then
                    pknum = dwin
                    pri3 = pwin - 1
                    For j = pknum To pri3
                        winin(j) = 0
                        If serv(j, i - 1) = 0 Then
                            winout(j) = 0
                        End If
                    Next j
                End If
                rdiv1 = div / arrival
                rdiv2 = div / service
            End If
            parrival = arrival / div
            pservice = service / div

			' num records whether a window already took from the shared queue this step, so a
			' second finishing window reads the reduced queue(0, i) rather than queue(0, i - 1).
			num = 0
			For j = 0 To win - 1
				' Regular service finishes rdiv2 steps after pser(j), the step the current service
				' began; other distributions roll the Erlang check per window.
				If dist2 = 1 Then
                    pk2(j) = chk_legular2(i, pser(j))
                Else
                    If dist2 >= 2 Then
                        pk2(j) = chk_erlang2(Rnd(), j)
                    End If
				End If


                If pk2(j) = 1 Then
                    If multiqueue = False Then
                        If num = 0 Then
                            pme = queue(0, i - 1)
                        Else
                            pme = queue(0, i)
                        End If
                        ' Busy window with customers waiting: an open window passes straight to
                        ' the next one (in-service count unchanged, queue down one), while a
                        ' closing window releases its customer without taking another and leaves
                        ' the statistics once empty. pser and count2 restart to time the next
                        ' service.
                        If serv(j, i - 1) > 0 And pme > 0 Then
                            If winin(j) = 1 Then
                                serv(j, i) = serv(j, i - 1)
                                queue(0, i) = pme - 1
                            Else
                                serv(j, i) = serv(j, i - 1) - 1
                                queue(0, i) = pme
                                If serv(j, i) = 0 Then
                                    winout(j) = 0
                                End If
                            End If
                            pser(j) = i
                            count2(j) = 0
                            num = 1
                        ElseIf serv(j, i - 1) > 0 And pme <= 0 Then
                            serv(j, i) = serv(j, i - 1) - 1
                            queue(0, i) = pme
                            If serv(j, i) > 0 Then
                                pser(j) = i
                                count2(j) = 0
                            End If
                            If winin(j) = 0 And serv(j, i) = 0 Then
                                winout(j) = 0
                            End If
                            num = 1
                        Else
                            serv(j, i) = serv(j, i - 1)
                            queue(0, i) = pme
                            num = 1
                        End If
                    Else
                        ' Same rules as the single queue, each window drawing from its own queue
                        ' row.
                        If serv(j, i - 1) > 0 And queue(j, i - 1) > 0 Then
                            serv(j, i) = serv(j, i - 1)
                            queue(j, i) = queue(j, i - 1) - 1
                            pser(j) = i
                            count2(j) = 0
                        ElseIf serv(j, i - 1) > 0 And queue(j, i - 1) <= 0 Then
                            serv(j, i) = serv(j, i - 1) - 1
                            queue(j, i) = queue(j, i - 1)
                            If serv(j, i) > 0 Then
                                pser(j) = i
                                count2(j) = 0
                            End If
                            If winin(j) = 0 And serv(j, i) = 0 Then
                                winout(j) = 0
                            End If
                        Else
                            serv(j, i) = serv(j, i - 1)
                            queue(j, i) = queue(j, i - 1)
                        End If
                    End If
                Else
                    ' No completion: copy the previous step.
                    serv(j, i) = serv(j, i - 1)
                    queue(j, i) = queue(j, i - 1)
                End If
            Next j

			' Regular arrivals fire rdiv1 steps after the last arrival step pi; pi starts at 0
			' each trial, so the first comes at step rdiv1.
			If dist1 = 1 Then
                tk = chk_legular1(i, pi)
            Else
                If dist1 >= 2 Then
                    tk = chk_erlang1(Rnd())
                End If
            End If

            If tk = 1 Then
                tarrival = tarrival + 1
                pi = i
                count1 = 0
                ' Single queue: an arrival is lost when the shared queue has reached qmax;
                ' otherwise it goes to the open window with the fewest in service (lowest index on
                ' ties) and starts there if that window is below smax, else joins the shared
                ' queue.
                If multiqueue = False Then
                    If queue(0, i) >= qmax Then
                        tlost = tlost + 1
                    Else
                        pii = 1000000
                        For j = 0 To win - 1
                            If serv(j, i) < pii And winin(j) = 1 Then
                                pii = serv(j, i)
                                num = j
                            End If
                        Next j
                        If serv(num, i) < smax Then
                            serv(num, i) = serv(num, i) + 1
                            If serv(num, i) = 1 Then
                                pser(num) = i
                                count2(num) = 0
                            End If
                        ElseIf serv(num, i) = smax Then
                            queue(0, i) = queue(0, i) + 1
                        End If
                    End If
                Else
                    ' Per-window queues: the arrival picks the open window with the fewest
                    ' customers in total and is lost when that window's waiting count, total minus
                    ' smax, has reached qmax. With qmax 2, a window with 1 in service and 2
                    ' waiting gives 3 - 1 = 2, so the arrival is lost.
                    pii = 1000000
                    For j = 0 To win - 1
                        If serv(j, i) + queue(j, i) < pii And winin(j) = 1 Then
                            pii = serv(j, i) + queue(j, i)
                            num = j
                        End If
                    Next j
                    If pii - smax >= qmax Then
                        tlost = tlost + 1
                    Else
                        If serv(num, i) < smax Then
                            serv(num, i) = serv(num, i) + 1
                            If serv(num, i) = 1 Then
                                pser(num) = i
                                count2(num) = 0
                            End If
                        ElseIf serv(num, i) = smax Then
                            queue(num, i) = queue(num, i) + 1
                        End If
                    End If
                End If
            End If

            ' Only windows with winout = 1 are counted; a step adds to idle time when any of them
            ' has nobody in service.
            sy = 0
            sz = 0
            pknum = 0
            For j = 0 To win - 1
                If winout(j) = 1 Then
                    sy = sy + queue(j, i)
                    sz = sz + serv(j, i)
                    If serv(j, i) = 0 Then
                        pknum = 1
                    End If
                End If
            Next j
            If pknum = 1 Then
                tnserv = tnserv + 1
            End If
            tqueue(0) = tqueue(0) + sy
            tqueue(1) = tqueue(1) + sz
            tqueue(2) = tqueue(2) + sy + sz
        Next i

        Exit Sub
L0:
		g_message = "乱数計算のエラーです。(set_queue)"
	End Sub
	
	''' <summary>
	''' Returns 1 once at least rdiv1 steps separate i from the last arrival step pi; the small
	''' margin absorbs rounding in div / rate. With rdiv1 = 100 / 3 a gap of 33 fails and 34 passes.
	''' </summary>
	Private Function chk_legular1(ByVal i As Integer, ByVal pi As Integer) As Integer
        Dim io As Integer

        io = i - pi
        If io >= rdiv1 - 0.000001 Then
            chk_legular1 = 1
        Else
            chk_legular1 = 0
        End If
	End Function
	
	''' <summary>
	''' Same test for service, measured from the step the window's current service began.
	''' </summary>
	Private Function chk_legular2(ByVal i As Integer, ByVal pi As Integer) As Integer
        Dim io As Integer

        io = i - pi
        If io >= rdiv2 - 0.000001 Then
            chk_legular2 = 1
        Else
            chk_legular2 = 0
        End If
	End Function
	
	''' <summary>
	''' Treats each step as a trial that succeeds when r from Rnd, in [0, 1), is at most derlang1 *
	''' parrival * ratio1; every derlang1-th success is an arrival. Rate 3, div 30, order 2: chance
	''' 0.2 per step, arrival every second success, about one per 10 steps or 3 per unit time. A
	''' product of 1 or more succeeds every step.
	''' </summary>
	Private Function chk_erlang1(ByVal r As Double) As Integer
		
		If r <= derlang1 * parrival * ratio1 Then
			count1 = count1 + 1
			If count1 Mod derlang1 = 0 Then
				chk_erlang1 = 1
			Else
				chk_erlang1 = 0
			End If
		Else
			chk_erlang1 = 0
		End If
	End Function
	
	''' <summary>
	''' Service version, counting phases per window in count2(winno), which set_queue resets
	''' whenever a service starts.
	''' </summary>
	Private Function chk_erlang2(ByVal r As Double, ByVal winno As Integer) As Integer
		
		If r <= derlang2 * pservice * ratio2 Then
			count2(winno) = count2(winno) + 1
            If count2(winno) Mod derlang2 = 0 Then
                chk_erlang2 = 1
            Else
                chk_erlang2 = 0
            End If
		Else
			chk_erlang2 = 0
		End If
	End Function
	
	''' <summary>
	''' Spreads qinit starting customers over the windows open at the start. With enough of them
	''' each window gets smax in service and the rest wait, in the shared row or split evenly with
	''' the remainder on the lowest indexes: qinit 7 over 3 windows gives 1 each in service and a
	''' shared queue of 4, or per-window queues 2, 1, 1. With fewer, all are put in service: qinit 2
	''' over 3 gives 1, 1, 0.
	''' </summary>
	Private Sub set_init()
		Dim i, j, k, num As Integer
		
		On Error GoTo L0

        If chkSim.CheckState = 1 Then
            num = cwin(0)
        Else
            num = win
        End If

		If qinit >= num * smax Then
			For i = 0 To num - 1
				serv(i, 0) = smax
			Next i
			If multiqueue = False Then
				queue(0, 0) = qinit - num * smax
			Else
				k = (qinit - num * smax) \ num
				j = qinit Mod num
				For i = 0 To num - 1
					queue(i, 0) = k
				Next i
				For i = 0 To j - 1
					queue(i, 0) = queue(i, 0) + 1
				Next i
			End If
		Else
			For i = 0 To num - 1
				queue(i, 0) = 0
			Next i
			k = qinit \ num
			j = qinit Mod num
			For i = 0 To num - 1
				serv(i, 0) = k
			Next i
			For i = 0 To j - 1
				serv(i, 0) = serv(i, 0) + 1
			Next i
		End If
		
		Exit Sub
L0: 
	End Sub
	
	''' <summary>
	''' Docks the form near the right edge of the MDI parent, fills the graph-interval choices and
	''' clears done so graphs wait for a run.
	''' </summary>
	Private Sub frmQueue_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = 25
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25

        cmbGDiv.Items.Clear()

        cmbGDiv.Items.Add("1")
        cmbGDiv.Items.Add("分割数÷10")
        cmbGDiv.Items.Add("分割数")
        cmbGDiv.Items.Add("分割数×10")

        done = 0

        ' Enter runs the calculation.
        Me.cmdRun.NotifyDefault(True)
		Me.AcceptButton = Me.cmdRun
	End Sub
	
	''' <summary>
	''' Samples the per-step averages every gdiv steps into g_resgraphdata: column 1 the overall
	''' mean as a flat reference, column 2 the per-step value. gdiv is 1, div, div / 10 when div
	''' divides by 10, div * 10, or a typed number.
	''' </summary>
	Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
		On Error GoTo L0
        Dim j, gdiv As Integer

        g_message = "グラフ描画に問題があります。"

        If done = 0 Then
            MsgBox("再計算して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If cmbGDiv.Text = "分割数" Then
            gdiv = div
        Else
            If cmbGDiv.Text = "1" Then
                gdiv = 1
            ElseIf cmbGDiv.Text = "分割数÷10" Then
                If div Mod 10 <> 0 Then
                    MsgBox("この分割数は使えません。", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                gdiv = div \ 10
            ElseIf cmbGDiv.Text = "分割数×10" Then
                gdiv = div * 10
            Else
                gdiv = Val(cmbGDiv.Text)
            End If
        End If

        If rdGraph1.Checked = True Then
            g_resgraphcaption = "待ち数の推移"
        ElseIf rdGraph2.Checked = True Then
            g_resgraphcaption = "滞在数の推移"
        Else
            g_resgraphcaption = "サービス数の推移"
        End If

        g_graphtype = 12

        ' Example: interval 100 and div 10 give maxdiv 1000; with gdiv = div there are 101 rows
        ' and labels every 10 rows at times 0, 10, ..., 100. Refusing fewer than 11 rows also
        ' keeps the label step rows \ 10 at 1 or more.
        g_resgraphrow = maxdiv \ gdiv + 1

        g_resgraphcol = 2
        g_integer(2) = 1

        If g_resgraphrow < 11 Then
            MsgBox("表示間隔が大きすぎます。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		g_resgraphdata(0, 1) = "平均"
        For j = 0 To g_resgraphrow - 1 Step g_resgraphrow \ 10
            ' Whole times are labelled without decimals, others with two.
            If j * gdiv / div Mod 1 = 0 Then
                g_resgraphdata(j + 1, 0) = Format(j * gdiv / div, "")
            Else
                g_resgraphdata(j + 1, 0) = Format(j * gdiv / div, ".00")
            End If
        Next j

        If rdGraph1.Checked = True Then
            g_resgraphdata(0, 2) = "待ち数"
            For j = 0 To g_resgraphrow - 1
                g_resgraphdata(j + 1, 1) = tqmean(0)
                g_resgraphdata(j + 1, 2) = qmean(j * gdiv)
            Next j
        ElseIf rdGraph2.Checked = True Then
            g_resgraphdata(0, 2) = "滞在数"
            For j = 0 To g_resgraphrow - 1
                g_resgraphdata(j + 1, 1) = tqmean(2)
                g_resgraphdata(j + 1, 2) = qsmean(j * gdiv)
            Next j
        Else
            g_resgraphdata(0, 2) = "サービス数"
            ' In-service counts come from total minus waiting.
            For j = 0 To g_resgraphrow - 1
                g_resgraphdata(j + 1, 1) = tqmean(1)
                g_resgraphdata(j + 1, 2) = qsmean(j * gdiv) - qmean(j * gdiv)
            Next j
        End If

        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
		g_frmResultGraph.Left = 350
		
		Exit Sub
L0: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	''' <summary>
	''' Clears the global reference to this form once it is closed.
	''' </summary>
	Private Sub frmQueue_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		g_frmQueue = Nothing
    End Sub
    ''' <summary>
    ''' Clicks on the form and entries into its frames return focus to the form itself.
    ''' </summary>
    Private Sub frmQueue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub GroupBox1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox1.Enter
        Me.Focus()
    End Sub

    Private Sub Frame2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Frame2.Enter
        Me.Focus()
    End Sub

    Private Sub Frame1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Frame1.Enter
        Me.Focus()
    End Sub


    ''' <summary>
    ''' Shows a sample simulation-mode schedule in the result grid: columns time, arrival rate,
    ''' service rate, window count, with the final row giving only the end time. With div 10,
    ''' set_change switches rows at steps 500 and 550, raising arrivals at time 50 and opening a
    ''' second window at time 55.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        On Error GoTo L0

        g_resgridrow = 4
        g_resgridcol = 4

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "時刻"
        g_resgriddata(0, 2) = "到着数"
        g_resgriddata(0, 3) = "サービス数"
        g_resgriddata(0, 4) = "窓口数"
        g_resgriddata(1, 0) = "初期値"
        g_resgriddata(1, 1) = 0
        g_resgriddata(1, 2) = 3
        g_resgriddata(1, 3) = 4
        g_resgriddata(1, 4) = 1
        g_resgriddata(2, 0) = "変更値１"
        g_resgriddata(2, 1) = 50
        g_resgriddata(2, 2) = 6
        g_resgriddata(2, 3) = 4
        g_resgriddata(2, 4) = 1
        g_resgriddata(3, 0) = "変更値２"
        g_resgriddata(3, 1) = 55
        g_resgriddata(3, 2) = 6
        g_resgriddata(3, 3) = 4
        g_resgriddata(3, 4) = 2
        g_resgriddata(4, 0) = "最終値"
        g_resgriddata(4, 1) = 100
        g_resgriddata(4, 2) = ""
        g_resgriddata(4, 3) = ""
        g_resgriddata(4, 4) = ""
        g_resgridcaption = "シミュレータ設定入力様式"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
