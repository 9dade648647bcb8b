' Computes inventory-control figures and simulates daily stock for two policies: fixed-quantity
' ordering at a reorder point, or periodic ordering up to a maximum stock. Each button handler
' reads the option controls into the mode fields and checks them. It then calls set_inputdata to
' fill the per-item parameter arrays, either from the text boxes for one item or from grid pages
' through stat_makedata and set_stat. Next, set_calcdata derives safety factors and stock levels
' into further class-level arrays. The simulation handler also calls set_simulation, which replays
' many randomized runs into invdata. Results go out through resprint and the shared result-form
' globals. Each step reads arrays that the previous step sized with maxvar, so they must run in
' this order.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmInventory
    ''' <summary>
    ''' Labels for the six rows of the input template that cmdBOutput writes. The first label is
    ''' also compared against the current page to confirm that page holds such a template.
    ''' </summary>
    Dim bname() As String
    Dim bnameno As Integer
    Dim maxvar As Integer
    ''' <summary>
    ''' Number of days that one data row or one typed demand figure covers. Demand mean and
    ''' deviation are divided by it to get per-day values.
    ''' </summary>
    Dim dayno As Double
    ''' <summary>
    ''' 0 takes a single item from the text boxes; 1 takes the selected grid variables.
    ''' </summary>
    Dim filemode As Integer
    ''' <summary>
    ''' 0 is fixed-quantity ordering with a reorder point; 1 is periodic ordering up to a maximum
    ''' stock.
    ''' </summary>
    Dim ordermode As Integer
    ''' <summary>
    ''' When 1, set_calcdata overwrites qorder and rorder with economic order quantity and interval.
    ''' </summary>
    Dim ecomode As Integer
    ''' <summary>
    ''' qorder and rorder hold each item's order quantity and order interval in days.
    ''' </summary>
    Dim qorder() As Double
    Dim rorder() As Double
    ''' <summary>
    ''' Holding cost and ordering cost, filled only in screen mode. Economic mode is therefore
    ''' refused for grid input.
    ''' </summary>
    Dim hcost() As Double
    Dim kcost() As Double
    ''' <summary>
    ''' Per-day demand mean and standard deviation, plus the stockout risk as a fraction (5% is
    ''' stored as 0.05).
    ''' </summary>
    Dim demmean() As Double
    Dim demstd() As Double
    Dim demrisk() As Double
    ''' <summary>
    ''' Lead-time mean and deviation in days, and the lead-time risk as a fraction.
    ''' </summary>
    Dim leadmean() As Double
    Dim leadstd() As Double
    Dim leadrisk() As Double
    Dim seedno As Integer
    Dim demcoeff() As Double
    Dim leadcoeff() As Double
    ''' <summary>
    ''' Lead time padded by leadcoeff standard deviations; all safety and horizon formulas use it in
    ''' place of the plain mean.
    ''' </summary>
    Dim leadsafe() As Double
    Dim tinvent() As Double
    Dim cinvent() As Double
    Dim sinvent() As Double
    Dim maxinvent() As Double
    Dim ordpoint() As Double
    Dim intermitmode As Integer
    ''' <summary>
    ''' Share of days with non-zero demand, used only in intermittent mode. It comes from the text
    ''' box or from set_stat, so it must be sized before set_inputdata runs.
    ''' </summary>
    Dim intermitratio() As Double
    ''' <summary>
    ''' Per-variable statistics of the demand column: count, minimum, maximum, mean and standard
    ''' deviation.
    ''' </summary>
    Dim prim() As primdata
    Dim maxfreq As Integer
    ''' <summary>
    ''' Simulated on-hand stock indexed by day (0..maxtime) and replication.
    ''' </summary>
    Dim invdata(,) As Double
    ''' <summary>
    ''' 1 draws random demand; 0 replays the recorded series in pdemand.
    ''' </summary>
    Dim simmode As Integer
    Dim maxtime As Integer
    ''' <summary>
    ''' Running on-hand stock per day within one replication. It may go negative, which represents
    ''' unmet demand.
    ''' </summary>
    Dim qinvent() As Double
    ''' <summary>
    ''' Quantity ordered but not yet received, carried day to day in the simulation.
    ''' </summary>
    Dim qinput() As Double
    Dim qdemand() As Double
    Dim tdemand() As Double
    Dim tdemdev() As Double
    Dim demand() As Integer
    ''' <summary>
    ''' Recorded demand stored from index 1 in row order. Each variable in set_stat overwrites it,
    ''' so it ends up holding the last variable's series.
    ''' </summary>
    Dim pdemand() As Integer
    Dim orderno() As Double
    Dim storeno() As Double
    Dim shortage() As Double
    Dim torder() As Double
    Dim tstore() As Double
    Dim minvent() As Double
    ''' <summary>
    ''' Summary statistics of one demand column as built by set_stat.
    ''' </summary>
    Structure primdata
        Dim no As Integer
        Dim dmin As Double
        Dim dmax As Double
        Dim mean As Double
        ''' <summary>
        ''' Sample standard deviation, despite the name.
        ''' </summary>
        Dim std2 As Double
    End Structure

    ''' <summary>
    ''' Setting MdiParent before Show places the form inside the main MDI window as soon as it is
    ''' constructed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmInventory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Docks the form at the top-right of the MDI parent with a 25-pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        ' bname's size comes from bnameno; cmdBOutput uses the same count as its row total.
        bnameno = 6
        ReDim bname(bnameno - 1)
        bname(0) = "発注量（定量）"
        bname(1) = "発注間隔（定期）"
        bname(2) = "欠品危険率(%)"
        bname(3) = "調達日数平均"
        bname(4) = "調達日数偏差"
        bname(5) = "調達危険率(%)"
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub
    ''' <summary>
    ''' Fills r(k) with the zero-based data column on page whose header cell matches selected
    ''' variable k, ignoring case, or -1 if none matches. r must hold at least gs_varnumber
    ''' elements. Returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function chkvarname(ByVal page As Integer, ByRef r() As Integer) As Integer
        On Error GoTo chkvarnameErr
        Dim k, i As Integer
        For k = 0 To gs_varnumber - 1
            r(k) = -1
            For i = 0 To g_colnumber(page) - 1
                ' Header names sit in grid row 0, and data columns start at grid column 1, hence
                ' the i + 1 offset.
                If UCase(gs_varname(k)) = UCase(g_grid(page, 0, i + 1)) Then
                    r(k) = i
                    Exit For
                End If
            Next
        Next
        Return 0
chkvarnameErr:
        g_message = "変数名の設定に問題があります。(chkvarname)"
        Return 1
    End Function
    ''' <summary>
    ''' For each selected variable, reads its column on the page given by txtDPage (1-based) and
    ''' stores the count, minimum, maximum, mean and sample deviation in prim. In intermittent mode,
    ''' mean and deviation cover only non-zero days, and the non-zero share goes to intermitratio.
    ''' Returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function set_stat() As Integer
        On Error GoTo set_statErr
        Dim k, i, j, l, p As Integer
        Dim s As String
        Dim a, b As Double
        Dim c, d, o As Double
        Dim m() As Integer
        ReDim m(gs_varnumber - 1)
        ' The text box counts pages from 1, while grid pages are indexed from 0.
        p = Val(txtDPage.Text) - 1
        j = chkvarname(p, m)
        If j = 1 Then GoTo set_statErr

        ' Sized to the row count so that pdemand can use 1-based indexes up to the number of
        ' non-blank cells.
        ReDim pdemand(g_rownumber(p))
        ReDim prim(gs_varnumber - 1)
        For k = 0 To gs_varnumber - 1

            i = 0
            l = 0
            a = 0
            b = 0
            ' Blank cells are skipped entirely: i counts non-blank cells and l counts non-zero
            ' ones.
            For j = 0 To g_rownumber(p) - 1
                s = g_grid(p, j + 1, m(k) + 1)
                ' Example: the cells 0, 4, blank, 6 give i = 3, l = 2, sum a = 10 and squares b =
                ' 52.
                If s <> "" Then
                    i += 1
                    If Val(s) <> 0 Then
                        l += 1
                    End If
                    o = Val(s)
                    ' Assigning the Double to this Integer array rounds it.
                    pdemand(i) = o
                    If i = 1 Then
                        d = o
                        c = o
                    Else
                        If o < d Then d = o
                        If o > c Then c = o
                    End If
                    a = a + o
                    b = b + o ^ 2
                End If
            Next
            prim(k).no = i
            prim(k).dmin = d
            prim(k).dmax = c
            ' Zeros add nothing to a or b, so dividing by l gives the mean of demand days.
            ' Example: 0,4,0,6 gives mean 10/2 = 5 and ratio 2/4 = 0.5.
            If intermitmode = 1 Then
                prim(k).mean = a / l
                ' sqrt(b/(l-1) - mean²·l/(l-1)) equals the sample deviation. For 4 and 6: sqrt(52
                ' - 25·2) = sqrt(2) ≈ 1.41.
                prim(k).std2 = (b / (l - 1) - (prim(k).mean) ^ 2 * l / (l - 1)) ^ 0.5
                intermitratio(k) = l / i
            Else
                ' Same formula over all non-blank cells. For 2, 4, 6: a = 12, b = 56, mean 4,
                ' sqrt(56/2 - 16·3/2) = 2.
                prim(k).mean = a / i
                prim(k).std2 = (b / (i - 1) - (prim(k).mean) ^ 2 * i / (i - 1)) ^ 0.5
            End If
        Next k
        Return 0
set_statErr:
        g_message = "データの集計に問題があります。(set_stat)"
        Return 1
    End Function

    ''' <summary>
    ''' Sizes all parameter arrays to maxvar and fills them, from the text boxes in screen mode or
    ''' from the grid in file mode. Demand figures are converted to per-day values. Returns 0, or 1
    ''' with g_message set.
    ''' </summary>
    Private Function set_inputdata() As Integer
        On Error GoTo set_inputdataErr
        Dim k, i, cal As Integer
        Dim q() As Integer

        dayno = Val(txtDayNo.Text)
        ReDim qorder(maxvar - 1)
        ReDim rorder(maxvar - 1)
        ReDim hcost(maxvar - 1)
        ReDim kcost(maxvar - 1)
        ReDim demmean(maxvar - 1)
        ReDim demstd(maxvar - 1)
        ReDim demrisk(maxvar - 1)
        ReDim leadmean(maxvar - 1)
        ReDim leadstd(maxvar - 1)
        ReDim leadrisk(maxvar - 1)
        ReDim q(maxvar - 1)
        If filemode = 0 Then
            qorder(0) = Val(txtQOrder.Text)
            rorder(0) = Val(txtROrder.Text)
            hcost(0) = Val(txtStCost.Text)
            kcost(0) = Val(txtOdCost.Text)
            ' Text goes through set_exp and valexp before use. The per-row mean becomes per-day by
            ' dividing by dayno.
            demmean(0) = valexp(0, set_exp(txtDemMean.Text)) / dayno
            ' Variance grows with the number of days, so the deviation is divided by √dayno. A
            ' 7-day deviation of 14 becomes 14/√7 ≈ 5.29 per day.
            demstd(0) = valexp(0, set_exp(txtDemStd.Text)) / dayno ^ 0.5
            demrisk(0) = Val(txtDemRisk.Text) / 100
            leadmean(0) = valexp(0, set_exp(txtLeadMean.Text))
            leadstd(0) = valexp(0, set_exp(txtLeadStd.Text))
            leadrisk(0) = Val(txtLeadRisk.Text) / 100
        Else
            ' Demand statistics come from the page named in txtDPage, via set_stat. The order and
            ' lead-time parameters come from the template on the currently open page.
            cal = 3
            cal = stat_makedata(cal)
            If cal = 1 Then GoTo set_inputdataErr

            cal = set_stat()
            If cal = 1 Then GoTo set_inputdataErr

            ' Template rows 1 to 6 follow the bname order: quantity, interval, risk %, lead mean,
            ' lead deviation, lead risk %. gs_vardata(k) gives the column of variable k.
            For k = 0 To gs_varnumber - 1
                qorder(k) = g_grid(g_currentpage, 1, gs_vardata(k))
                rorder(k) = g_grid(g_currentpage, 2, gs_vardata(k))
                demmean(k) = prim(k).mean / dayno
                demstd(k) = prim(k).std2 / dayno ^ 0.5
                demrisk(k) = g_grid(g_currentpage, 3, gs_vardata(k)) / 100
                leadmean(k) = g_grid(g_currentpage, 4, gs_vardata(k))
                leadstd(k) = g_grid(g_currentpage, 5, gs_vardata(k))
                leadrisk(k) = g_grid(g_currentpage, 6, gs_vardata(k)) / 100
            Next k
        End If
        Return 0
set_inputdataErr:
        i = 1
        g_message = "基礎データの設定に問題があります。(set_inputdata)"
        Return i
    End Function
    ''' <summary>
    ''' Reorder point for intermittent demand. It counts how many of the n padded lead-time days are
    ''' likely to have demand at the chosen risk, then adds a normal safety margin for the size of
    ''' those demands.
    ''' </summary>
    Private Function interordpoint(ByVal i As Integer) As Double
        Dim n, z As Integer
        Dim p, prem, x, dss As Double
        ' Rounds the padded lead time to a whole number of days, the number of binomial trials.
        n = CInt(leadsafe(i))
        p = intermitratio(i)
        prem = 0
        ' Walks down from n demand days, adding P(exactly z days) until the upper-tail probability
        ' exceeds the risk. dss keeps the tail before the last term and x keeps that term.
        For z = n To 0 Step -1
            x = binomialdist(n, z, p)
            prem = prem + x
            If prem > demrisk(i) Then
                Exit For
            End If
            dss = prem
        Next
        Dim dx, u, v As Double
        ' The leftover risk as a share of the last term. Example: n = 2, p = 0.5, risk 0.2 stops
        ' at z = 2 with x = 0.25 and dss = 0, so dx = 0.8.
        dx = (demrisk(i) - dss) / x
        u = vnorm_dist(dx)
        v = u * z ^ 0.5 * demstd(i)
        ' Mean demand per demand day times z + 0.5 days, plus vnorm_dist's coefficient scaled by
        ' √z·σ. In the example: 2.5·mean + u·√2·σ.
        interordpoint = demmean(i) * (z + 0.5) + v
    End Function
    ''' <summary>
    ''' Maximum stock for intermittent demand under periodic ordering. It uses the same binomial
    ''' search as interordpoint, over the review interval plus the padded lead time.
    ''' </summary>
    Private Function intermaxinvent(ByVal i As Integer) As Double
        Dim n, z As Integer
        Dim p, prem, x, dss As Double
        ' The exposure horizon is the padded lead time plus the order interval, because stock must
        ' last until the next order arrives.
        n = CInt(leadsafe(i) + rorder(i))
        p = intermitratio(i)
        prem = 0
        For z = n To 0 Step -1
            x = binomialdist(n, z, p)
            prem = prem + x
            If prem > demrisk(i) Then
                Exit For
            End If
            dss = prem
        Next
        Dim dx, u As Double
        dx = (demrisk(i) - dss) / x
        u = vnorm_dist(dx)
        ds = u * z ^ 0.5 * demstd(i)
        ' Unlike the reorder point, no half-day is added to z here.
        intermaxinvent = demmean(i) * z + ds
    End Function

    ''' <summary>
    ''' Derives, for every item, the safety coefficients, padded lead time and cycle, safety and
    ''' theoretical stock. It also gives the reorder point in mode 0 or the maximum stock in mode 1.
    ''' qorder and rorder are replaced by economic values when ecomode is 1. Returns 0, or 1 with
    ''' g_message set.
    ''' </summary>
    Private Function set_calcdata() As Integer
        On Error GoTo set_calcdataErr
        Dim i, k As Integer
        ReDim demcoeff(maxvar - 1)
        ReDim leadcoeff(maxvar - 1)
        ReDim leadsafe(maxvar - 1)
        ReDim tinvent(maxvar - 1)
        ReDim cinvent(maxvar - 1)
        ReDim sinvent(maxvar - 1)
        ReDim ordpoint(maxvar - 1)
        ReDim maxinvent(maxvar - 1)

        '経済的発注量
        For k = 0 To maxvar - 1
            If ecomode = 1 Then
                ' EOQ = sqrt(2·K·D/h). With K = 100, D = 10 per day and h = 0.5, Q = sqrt(4000) ≈
                ' 63.2.
                qorder(k) = (2 * kcost(k) * demmean(k) / hcost(k)) ^ 0.5
            End If
            '経済的発注間隔
            If ecomode = 1 And demmean(k) > 0 Then
                ' Economic interval = sqrt(2K/(h·D)) = Q/D. With the same numbers, sqrt(200/5) ≈
                ' 6.32 days. Skipped when demand is zero to avoid dividing by it.
                rorder(k) = (2 * kcost(k) / hcost(k) / demmean(k)) ^ 0.5
            End If

            ' A zero risk gives a zero coefficient, so no demand safety stock is added.
            If demrisk(k) > 0 Then
                demcoeff(k) = vnorm_dist(demrisk(k))
            Else
                demcoeff(k) = 0
            End If
            If leadrisk(k) > 0 Then
                leadcoeff(k) = vnorm_dist(leadrisk(k))
                ' The lead-time coefficient is capped at 4. A zero lead risk also uses 4, so lead
                ' times are always padded by up to four deviations.
                If leadcoeff(k) > 4 Then leadcoeff(k) = 4
                leadsafe(k) = leadmean(k) + leadcoeff(k) * leadstd(k)
            Else
                ' Example: lead mean 5, deviation 1, coefficient 4 gives leadsafe = 9 days.
                leadcoeff(k) = 4
                leadsafe(k) = leadmean(k) + leadcoeff(k) * leadstd(k)
            End If
            If ordermode = 0 Then   '定量発注（発注点）方式
                If intermitmode = 1 Then
                    ' Safety stock is whatever the binomial reorder point holds above expected
                    ' demand over the padded lead time, counting only the share of days with
                    ' demand.
                    sinvent(k) = interordpoint(k) - demmean(k) * leadsafe(k) * intermitratio(k)
                    cinvent(k) = qorder(k) / 2
                    tinvent(k) = cinvent(k) + sinvent(k)
                    ordpoint(k) = interordpoint(k)
                Else
                    ' SS = k·√L·σ, ROP = L·μ + SS. With k = 2, L = 4, σ = 3, μ = 10 this gives SS
                    ' = 12 and ROP = 52; Q = 60 gives cycle 30 and theoretical stock 42.
                    sinvent(k) = demcoeff(k) * leadsafe(k) ^ 0.5 * demstd(k)
                    cinvent(k) = qorder(k) / 2
                    tinvent(k) = cinvent(k) + sinvent(k)
                    ordpoint(k) = leadsafe(k) * demmean(k) + sinvent(k)
                End If
            ElseIf ordermode = 1 Then     '定期発注方式
                If intermitmode = 1 Then
                    maxinvent(k) = intermaxinvent(k)
                    ' Expected demand over interval plus padded lead time is subtracted from the
                    ' maximum to leave the safety part.
                    sinvent(k) = maxinvent(k) - (leadsafe(k) + rorder(k)) * demmean(k) * intermitratio(k)
                    cinvent(k) = demmean(k) * intermitratio(k) * rorder(k) / 2
                    tinvent(k) = cinvent(k) + sinvent(k)
                Else
                    ' SS = k·√(L+T)·σ, cycle stock = μ·T/2, max = (L+T)·μ + SS. With k = 2, L + T
                    ' = 9, σ = 3, μ = 10 and T = 5: SS = 18, cycle 25, max 108.
                    sinvent(k) = demcoeff(k) * (leadsafe(k) + rorder(k)) ^ 0.5 * demstd(k)
                    cinvent(k) = demmean(k) * rorder(k) / 2
                    tinvent(k) = cinvent(k) + sinvent(k)
                    maxinvent(k) = (leadsafe(k) + rorder(k)) * demmean(k) + sinvent(k)
                End If
            End If
        Next k
        Return 0
set_calcdataErr:
        i = 1
        g_message = "計算に問題があります。(set_calcdata)"
        Return i
    End Function
    ''' <summary>
    ''' Validates the options, computes the parameters and prints them as text. In file mode it also
    ''' fills g_resgriddata with one column per variable and opens a grid form. Each failed check
    ''' jumps to the handler, which shows g_message.
    ''' </summary>
    Private Sub cmdDispData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDispData.Click
        On Error GoTo cmdDispDataErr
        Dim k, cal As Integer
        Dim rmsg As String
        g_message = "処理できません。"
        ' Screen input always describes one item; file input covers every selected variable.
        If rdbScreen.Checked = True Then
            maxvar = 1
            filemode = 0
        Else
            If chkEcomode.Checked = True Then
                g_message = "ファイルからの場合、経済的極値は使えません。"
                GoTo cmdDispDataErr
            End If
            If gs_varnumber < 1 Then
                g_message = "変数を選んで下さい。"
                GoTo cmdDispDataErr
            Else
                maxvar = gs_varnumber
                filemode = 1
            End If
        End If
        ' In file mode the open page must be a filled copy of the bname template, recognised by
        ' its first row label.
        If filemode = 1 And g_grid(g_currentpage, 1, 0) <> bname(0) Then
            g_message = "基礎データのあるページを開いて実行して下さい。"
            GoTo cmdDispDataErr
        End If

        If rdbQOrder.Checked = True Then
            ordermode = 0
        ElseIf rdbPOrder.Checked = True Then
            ordermode = 1
        End If

        ' Sized here because set_stat, reached through set_inputdata, writes one ratio per
        ' variable in file mode.
        ReDim intermitratio(maxvar - 1)
        If chkIntermit.Checked = True Then
            intermitmode = 1
            If filemode = 0 Then
                intermitratio(0) = Val(txtIntermit.Text)
            End If
        Else
            intermitmode = 0
        End If
        ' Intermittent formulas count individual days, so the data unit must be one day.
        If intermitmode = 1 And Val(txtDayNo.Text) <> 1 Then
            g_message = "間欠出庫の場合、データ記載単位は1日です。"
            GoTo cmdDispDataErr
        End If

        If chkEcomode.Checked = True Then
            ' Economic values need both costs, and they are refused for intermittent demand.
            If txtStCost.Text = "" Or txtOdCost.Text = "" Then
                g_message = "保管費用と発注費用を入力して下さい。"
                GoTo cmdDispDataErr
            ElseIf intermitmode = 1 Then
                g_message = "間欠出庫に経済的推定値は使えません。"
                GoTo cmdDispDataErr
            End If
            ecomode = 1
        Else
            ecomode = 0
        End If

        ' Input must be filled before set_calcdata, which reads every parameter array.
        cal = set_inputdata()
        If cal = 1 Then GoTo cmdDispDataErr

        cal = set_calcdata()
        If cal = 1 Then GoTo cmdDispDataErr

        If ordermode = 0 Then
            rmsg = "定量発注（発注点）方式"
            resprint(rmsg)
        ElseIf ordermode = 1 Then
            rmsg = "定期発注方式"
            resprint(rmsg)
        End If
        rmsg = "集計単位　　" & Format(dayno, fdec)
        resprint(rmsg)
        For k = 0 To maxvar - 1
            rmsg = ""
            resprint(rmsg)
            If filemode = 1 Then
                rmsg = "品名　　　" & gs_varname(k)
                resprint(rmsg)
            End If
            If ordermode = 0 Then
                rmsg = "発注間隔は発注点以下になる日で決定"
                resprint(rmsg)
                rmsg = "サイクル在庫　　　　　：" & Format(cinvent(k), fdec)
                resprint(rmsg)
                rmsg = "安全在庫　　　　　　　：" & Format(sinvent(k), fdec)
                resprint(rmsg)
                rmsg = "理論在庫　　　　　　　：" & Format(tinvent(k), fdec)
                resprint(rmsg)
                rmsg = "発注点　　　　　　　　：" & Format(ordpoint(k), fdec)
                resprint(rmsg)
            ElseIf ordermode = 1 Then
                rmsg = "発注量は「最大在庫－現在在庫量－発注残」で決定"
                resprint(rmsg)
                rmsg = "サイクル在庫　　　　　：" & Format(cinvent(k), fdec)
                resprint(rmsg)
                rmsg = "安全在庫　　　　　　　：" & Format(sinvent(k), fdec)
                resprint(rmsg)
                rmsg = "理論在庫　　　　　　　：" & Format(tinvent(k), fdec)
                resprint(rmsg)
                rmsg = "最大在庫　　　　　　　：" & Format(maxinvent(k), fdec)
                resprint(rmsg)
            End If
            rmsg = "------------------------------"
            resprint(rmsg)
            If filemode = 1 Then
                rmsg = "データ数　　　　　　　：" & Format(prim(k).no, "")
                resprint(rmsg)
                rmsg = "出庫最小／日　　　　　：" & Format(prim(k).dmin / dayno, fdec)
                resprint(rmsg)
                rmsg = "出庫最大／日　　　　　：" & Format(prim(k).dmax / dayno, fdec)
                resprint(rmsg)
            End If
            rmsg = "出庫平均／日　　　　　：" & Format(demmean(k), fdec & "00")
            resprint(rmsg)
            rmsg = "出庫標準偏差／日　　　：" & Format(demstd(k), fdec & "00")
            resprint(rmsg)
            rmsg = "------------------------------"
            resprint(rmsg)
            If ordermode = 0 Then
                If ecomode = 0 Then
                    rmsg = "発注量　　　　　　　　：" & qorder(k)
                    resprint(rmsg)
                Else
                    rmsg = "経済的発注量（参考）　：" & Format(qorder(k), fdec)
                    resprint(rmsg)
                End If
            Else
                If ordermode = 1 Then
                    If ecomode = 0 Then
                        rmsg = "発注間隔　　　　　　　：" & rorder(k)
                        resprint(rmsg)
                    Else
                        rmsg = "経済的発注間隔（参考）：" & Format(rorder(k), fdec)
                        resprint(rmsg)
                    End If
                End If
            End If
            rmsg = "欠品危険率(%) 　　　　：" & Format(demrisk(k) * 100, "0.00")
            resprint(rmsg)
            rmsg = "安全係数　　　　　　　：" & Format(demcoeff(k), "0.00")
            resprint(rmsg)
            rmsg = "調達日数平均　　　　　：" & Format(leadmean(k), "")
            resprint(rmsg)
            rmsg = "調達日数標準偏差　　　：" & Format(leadstd(k), "")
            resprint(rmsg)
            rmsg = "調達危険率(%) 　　　　：" & Format(leadrisk(k) * 100, "0.00")
            resprint(rmsg)
        Next k

        g_restextcaption = "在庫基礎データの出力"
        ' Any earlier text result form is disposed before a new one is built with the caption just
        ' set.
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        ' Screen mode ends here with the text output only.
        If filemode = 0 Then Exit Sub

        ' Rows 1 to 15 mirror the text report; row 0 holds the variable names and column 0 the row
        ' labels.
        g_resgridrow = 15
        g_resgridcol = maxvar
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(1, 0) = "サイクル在庫"
        g_resgriddata(2, 0) = "安全在庫"
        g_resgriddata(3, 0) = "理論在庫"
        If ordermode = 0 Then
            g_resgriddata(4, 0) = "発注点"
        Else
            g_resgriddata(4, 0) = "最大在庫"
        End If
        g_resgriddata(5, 0) = "データ数"
        g_resgriddata(6, 0) = "出庫最小／日"
        g_resgriddata(7, 0) = "出庫最大／日"
        g_resgriddata(8, 0) = "出庫平均／日"
        g_resgriddata(9, 0) = "出庫標準偏差／日"
        If ordermode = 0 Then
            g_resgriddata(10, 0) = "発注量"
        ElseIf ordermode = 1 Then
            g_resgriddata(10, 0) = "発注間隔"
        End If
        g_resgriddata(11, 0) = "欠品危険率(%)"
        g_resgriddata(12, 0) = "安全係数"
        g_resgriddata(13, 0) = "調達日数平均"
        g_resgriddata(14, 0) = "調達日数標準偏差"
        g_resgriddata(15, 0) = "調達危険率(%)"
        For k = 0 To maxvar - 1
            g_resgriddata(0, k + 1) = gs_varname(k)
            g_resgriddata(1, k + 1) = Format(cinvent(k), fdec)
            g_resgriddata(2, k + 1) = Format(sinvent(k), fdec)
            g_resgriddata(3, k + 1) = Format(tinvent(k), fdec)
            If ordermode = 0 Then
                g_resgriddata(4, k + 1) = Format(ordpoint(k), fdec)
            Else
                g_resgriddata(4, k + 1) = Format(maxinvent(k), fdec)
            End If
            g_resgriddata(5, k + 1) = Format(prim(k).no, "")
            g_resgriddata(6, k + 1) = Format(prim(k).dmin, "")
            g_resgriddata(7, k + 1) = Format(prim(k).dmax, "")
            g_resgriddata(8, k + 1) = Format(demmean(k), "")
            g_resgriddata(9, k + 1) = Format(demstd(k), "")
            If ordermode = 0 Then
                g_resgriddata(10, k + 1) = Format(qorder(k), "0")
            ElseIf ordermode = 1 Then
                g_resgriddata(10, k + 1) = Format(rorder(k), "0")
            End If
            g_resgriddata(11, k + 1) = Format(demrisk(k) * 100, "")
            g_resgriddata(12, k + 1) = Format(demcoeff(k), "")
            g_resgriddata(13, k + 1) = Format(leadmean(k), "")
            g_resgriddata(14, k + 1) = Format(leadstd(k), "")
            g_resgriddata(15, k + 1) = Format(leadrisk(k) * 100, "")
        Next k
        If ordermode = 0 Then
            g_resgridcaption = "定量発注（発注点）方式"
        Else
            g_resgridcaption = "定期発注方式"
        End If
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(8, 1, 9, g_resgridcol, "0.00")
        g_frmResultGrid.set_format(11, 1, 12, g_resgridcol, "0.00")
        g_frmResultGrid.set_format(15, 1, 15, g_resgridcol, "0.00")
        Exit Sub
cmdDispDataErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Writes an empty template grid: the six bname labels down column 0 and txtCol blank item
    ''' columns. The user fills it and moves it to a page, where the calculation handlers look for
    ''' its first label.
    ''' </summary>
    Private Sub cmdBOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBOutput.Click
        On Error GoTo cmdBOutputErr

        g_message = "在庫データ入力画面の設定に問題があります。"
        g_resgridrow = bnameno
        ' The column count comes from txtCol; it is one item per column.
        g_resgridcol = Val(txtCol.Text)
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        Dim i As Integer

        For i = 0 To bnameno - 1
            g_resgriddata(i + 1, 0) = bname(i)
        Next
        g_resgridcaption = "在庫管理用データ書式"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        MsgBox("グリッドに移した後、他のページに出庫データを作って下さい。", MsgBoxStyle.Exclamation)
        Exit Sub
cmdBOutputErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Adds 12 uniform numbers and subtracts 6, giving an approximately standard normal value (mean
    ''' 0, variance 1) limited to −6..6.
    ''' </summary>
    Private Function norm_rand() As Double
        Dim s As Double
        Dim i As Integer
        s = 0
        For i = 1 To 12
            s = s + Rnd()
        Next i
        s = s - 6
        Return s
    End Function

    ''' <summary>
    ''' Runs maxfreq replications of maxtime days for item 0. Each day it sets demand, receives
    ''' scheduled arrivals and places orders under the chosen policy. Per-replication counts, totals
    ''' and averages go to the class arrays. Returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function set_simulation() As Integer
        On Error GoTo set_simulationErr
        Dim k, z, ito, ifo, quantity, rorder, addq As Integer
        Dim imemory() As Integer
        Dim imemory2() As Integer
        Dim nos As Double
        ito = Val(txtOStart.Text)
        ' The local rorder shadows the field; Me.rorder(0) is the item's interval, rounded to
        ' whole days.
        rorder = CInt(Me.rorder(0))
        ' Extra slots beyond maxtime, three times the mean lead time, hold arrivals scheduled
        ' after the last simulated day.
        k = CInt(3.0! * leadmean(0))
        ReDim imemory(maxtime + k)
        ReDim imemory2(maxtime + k)
        ReDim orderno(maxfreq - 1)
        ReDim torder(maxfreq - 1)
        ReDim storeno(maxfreq - 1)
        ReDim tstore(maxfreq - 1)
        ReDim shortage(maxfreq - 1)
        ReDim tdemand(maxfreq - 1)
        ReDim tdemdev(maxfreq - 1)
        ReDim minvent(maxfreq - 1)
        ' Each replication resets its counters and schedule but reuses qinvent(0) as the same
        ' starting stock.
        For ifo = 0 To maxfreq - 1
            orderno(ifo) = 0
            torder(ifo) = 0
            storeno(ifo) = 0
            tstore(ifo) = 0
            shortage(ifo) = 0
            minvent(ifo) = 0
            For z = 0 To maxtime + k
                imemory(z) = 0
                imemory2(z) = 0
            Next
            qinput(0) = 0
            '発注日
            If ordermode = 1 And ito = 0 Then
                quantity = CInt(leadstd(0) * norm_rand() + leadmean(0))
                If quantity < 1 Then quantity = 1
                imemory(quantity) = 1
                ' The order-up-to amount is the maximum minus the opening stock; a negative amount
                ' is treated as no order.
                imemory2(quantity) = CInt(maxinvent(0) - qinvent(0))
                If imemory2(quantity) < 0 Then
                    imemory2(quantity) = 0
                Else
                    If imemory2(quantity) > 0 Then
                        orderno(ifo) = orderno(ifo) + 1
                        torder(ifo) = torder(ifo) + imemory2(quantity)
                    End If
                End If
                qinput(0) = qinput(0) + imemory2(quantity)
            End If
            ' nos = 1 marks a reorder-point order as outstanding, so only one such order is open
            ' at a time.
            nos = 0
            '発注処理・出荷処理
            For z = 1 To maxtime
                qinvent(z) = qinvent(z - 1)
                qinput(z) = qinput(z - 1)
                ' Random demand is normal and rounded. In intermittent mode a day has demand only
                ' with probability intermitratio. Recorded demand reuses the same pdemand series
                ' in every replication, so runs differ only by lead times.
                If simmode = 1 Then
                    If intermitmode = 1 Then
                        If Rnd() <= intermitratio(0) Then
                            demand(z) = CInt(demstd(0) * norm_rand() + demmean(0))
                        Else
                            demand(z) = 0
                        End If
                    Else
                        demand(z) = CInt(demstd(0) * norm_rand() + demmean(0))
                    End If
                    ' Negative draws are clipped to zero demand.
                    If demand(z) < 0 Then demand(z) = 0
                Else
                    If simmode = 0 Then
                        demand(z) = pdemand(z)
                    End If
                End If
                ' A fresh lead time for any order placed today, rounded and never below one day.
                quantity = CInt(leadstd(0) * norm_rand() + leadmean(0))
                If quantity < 1 Then quantity = 1
                ' Demand is taken before arrivals, and stock may go negative.
                qinvent(z) = qinvent(z) - demand(z)
                '入庫処理
                If imemory(z) = 1 Then
                    qinvent(z) = qinvent(z) + imemory2(z)
                    qinput(z) = qinput(z) - imemory2(z)
                    If imemory2(z) > 0 And z > 0 Then
                        If qinvent(z - 1) < 0 Then shortage(ifo) = shortage(ifo) + 1
                    End If
                    nos = 0
                    storeno(ifo) = storeno(ifo) + 1
                    tstore(ifo) = tstore(ifo) + imemory2(z)
                End If
                'ここで発注処理
                If ordermode = 0 Then
                    ' Example: with ROP 52 and Q 60, stock falling to 50 with no open order
                    ' schedules 60 units to arrive after the drawn lead time.
                    If qinvent(z) <= ordpoint(0) And nos = 0 Then
                        imemory(z + quantity) = 1
                        imemory2(z + quantity) = CInt(qorder(0))
                        qinput(z) = qinput(z) + imemory2(z + quantity)
                        nos = 1
                        orderno(ifo) = orderno(ifo) + 1
                        torder(ifo) = torder(ifo) + imemory2(z + quantity)
                    End If
                ElseIf ordermode = 1 Then
                    ' Every rorder days, orders the gap between the maximum and the inventory
                    ' position (on hand plus on order). Example: max 108, on hand 40, on order 30
                    ' gives 38.
                    If z Mod rorder = 0 Then
                        imemory(z + quantity) = 1
                        addq = 0
                        If maxinvent(0) - qinput(z) - qinvent(z) > 0 Then
                            addq = CInt(maxinvent(0) - qinput(z) - qinvent(z))
                            imemory2(z + quantity) = imemory2(z + quantity) + addq
                        End If
                        qinput(z) = qinput(z) + addq
                        If addq > 0 Then
                            orderno(ifo) = orderno(ifo) + 1
                            torder(ifo) = torder(ifo) + addq
                        End If
                    End If
                End If
            Next
            '在庫累計＋平均在庫計算
            For z = 0 To maxtime
                invdata(z, ifo) = qinvent(z)
                If qinvent(z) > 0 Then minvent(ifo) = minvent(ifo) + qinvent(z)
            Next
            tdemand(ifo) = 0
            tdemdev(ifo) = 0
            For z = 1 To maxtime
                tdemand(ifo) = tdemand(ifo) + demand(z)
                tdemdev(ifo) = tdemdev(ifo) + demand(z) ^ 2
            Next
            tdemand(ifo) = tdemand(ifo)
            ' Same sample-deviation formula as set_stat, over daily demand for days 1..maxtime.
            tdemdev(ifo) = (tdemdev(ifo) / (maxtime - 1) - (tdemand(ifo) / maxtime) ^ 2 * maxtime / (maxtime - 1)) ^ 0.5
            ' Averages over days 0..maxtime, hence maxtime + 1.
            minvent(ifo) = minvent(ifo) / (maxtime + 1)
        Next
        Return 0

set_simulationErr:
        k = 1
        g_message = "シミュレーションの設定に問題があります。(set_simulation)"
        Return k
    End Function

    ''' <summary>
    ''' Validates the options, computes parameters for one item, seeds the generator, runs
    ''' set_simulation, then graphs the per-day average stock and prints averaged statistics.
    ''' </summary>
    Private Sub cmdSimuration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSimuration.Click
        On Error GoTo cmdSimurationErr
        Dim k, cal As Integer
        Dim rmsg As String
        g_message = "処理できません。"
        If rdbScreen.Checked = True Then
            maxvar = 1
            filemode = 0
            simmode = 1
        Else
            If chkEcomode.Checked = True Then
                g_message = "ファイルからの場合、経済的極値は使えません。"
                GoTo cmdSimurationErr
            End If
            ' File mode simulates one variable on its recorded demand; screen mode draws random
            ' demand.
            If gs_varnumber <> 1 Then
                g_message = "変数を１つだけ選んで下さい。"
                GoTo cmdSimurationErr
            End If
            maxvar = 1
            filemode = 1
            simmode = 0
        End If
        ' The simulation steps one day at a time, so data must be per day.
        If Val(txtDayNo.Text) <> 1 Then
            g_message = "シミュレーションの場合、出庫記載単位は1日です。"
            GoTo cmdSimurationErr
        End If
        If filemode = 1 And g_grid(g_currentpage, 1, 0) <> bname(0) Then
            g_message = "基礎データのあるページを開いて実行して下さい。"
            GoTo cmdSimurationErr
        End If

        If rdbQOrder.Checked = True Then
            ordermode = 0
        ElseIf rdbPOrder.Checked = True Then
            ordermode = 1
        End If

        ReDim intermitratio(maxvar - 1)
        If chkIntermit.Checked = True Then
            intermitmode = 1
            If filemode = 0 Then
                intermitratio(0) = Val(txtIntermit.Text)
            End If
        Else
            intermitmode = 0
        End If
        If intermitmode = 1 And Val(txtDayNo.Text) <> 1 Then
            g_message = "間欠出庫の場合、データ記載単位は1日です。"
            GoTo cmdSimurationErr
        End If

        If chkEcomode.Checked = True Then
            If txtStCost.Text = "" Or txtOdCost.Text = "" Then
                g_message = "保管費用と発注費用を入力して下さい。"
                GoTo cmdSimurationErr
            ElseIf intermitmode = 1 Then
                g_message = "間欠出庫に経済的推定値は使えません。"
                GoTo cmdSimurationErr
            End If
            ecomode = 1
        Else
            ecomode = 0
        End If

        cal = set_inputdata()
        If cal = 1 Then GoTo cmdSimurationErr

        cal = set_calcdata()
        If cal = 1 Then GoTo cmdSimurationErr

        ' The run length is txtPeriod days, or in file mode the count of recorded rows, so that
        ' pdemand's 1-based indexes line up with days.
        If filemode = 0 Then
            maxtime = Val(txtPeriod.Text)
        ElseIf filemode = 1 Then
            maxtime = prim(0).no
        End If
        maxfreq = Val(txtFreq.Text)
        ' Index 0 holds the opening state: the initial stock and nothing on order.
        ReDim invdata(maxtime, maxfreq - 1)
        ReDim qinvent(maxtime)
        ReDim qinput(maxtime)
        ReDim qdemand(maxtime)
        ReDim demand(maxtime)
        qinvent(0) = Val(txtInitInvent.Text)
        qinput(0) = 0
        qdemand(0) = 0
        ' Calling Rnd with a negative argument before Randomize makes the same seed reproduce the
        ' same sequence; the timer option seeds from the time of day.
        Rnd(-1)
        If chkSeed.Checked Then
            seedno = CInt(DateAndTime.Timer)
            Randomize(CDbl(seedno))
        Else
            Randomize(Val(txtSeed.Text))
        End If
        cal = set_simulation()
        If cal = 1 Then GoTo cmdSimurationErr
        Dim i, j As Integer
        Dim pii() As Double
        ReDim pii(maxtime)
        ' Average stock per day over all replications. It is held in an Integer, so the value is
        ' rounded.
        For i = 0 To maxtime
            j = 0
            For k = 0 To maxfreq - 1
                j = j + invdata(i, k)
            Next k
            j = j / maxfreq
            pii(i) = j
        Next i
        Dim total, tmean, tstdev, onoavg, oavg, oavgord, storage, stavg As Double
        Dim stocknum, shortnum, shortrate, minventave As Double
        tmean = 0
        tstdev = 0
        onoavg = 0
        oavg = 0
        oavgord = 0
        stocknum = 0
        storage = 0
        stavg = 0
        shortnum = 0
        shortrate = 0
        minventave = 0
        ' Each statistic is summed over replications and then divided by maxfreq.
        For i = 0 To maxfreq - 1
            total = total + tdemand(i)
            tmean = tmean + tdemand(i) / maxtime
            tstdev = tstdev + tdemdev(i)
            onoavg = onoavg + orderno(i)
            oavg = oavg + torder(i)
            oavgord = oavgord + torder(i)
            stocknum = stocknum + storeno(i)
            storage = storage + tstore(i)
            stavg = stavg + tstore(i)
            shortnum = shortnum + shortage(i)
            shortrate = shortrate + shortage(i)
            minventave = minventave + minvent(i)
        Next i
        total = total / maxfreq
        tmean = tmean / maxfreq
        tstdev = tstdev / maxfreq
        onoavg = onoavg / maxfreq
        oavg = oavg / maxfreq
        ' Average order size = average total ordered / average order count. Example: totals 300
        ' and 420 over 5 and 7 orders give 360/6 = 60.
        oavgord = oavgord / maxfreq / onoavg
        stocknum = stocknum / maxfreq
        storage = storage / maxfreq
        ' Average receipt size uses receipts in the same way.
        stavg = stavg / maxfreq / stocknum
        shortnum = shortnum / maxfreq
        ' The shortage rate is shortages per receipt, since shortages are only checked on arrival
        ' days.
        shortrate = shortrate / maxfreq / stocknum
        minventave = minventave / maxfreq
        Dim s As Integer
        ' Axis labels appear only every s days; s = 5 labels days 0, 5, 10 and so on.
        s = CInt(Val(txtMesure.Text))
        g_resgraphcaption = "在庫シミュレーション結果"
        g_graphtype = 18
        g_resgraphrow = maxtime + 1
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "在庫量"
        g_resgraphdata(0, 2) = "理論在庫"
        g_resgraphdata(0, 3) = "安全在庫"
        g_resgraphdata(0, 4) = ""
        ' g_resgraphrow is maxtime + 1, so the labels cover days 0..maxtime in rows 1..maxtime +
        ' 1.
        For i = 0 To g_resgraphrow - 1
            If i Mod s = 0 Then
                g_resgraphdata(i + 1, 0) = Format(i, "")
            Else
                g_resgraphdata(i + 1, 0) = ""
            End If
        Next
        ' Column 1 is the averaged stock, columns 2 and 3 are constant theoretical and safety
        ' stock lines, and column 4 is a zero line.
        For i = 0 To maxtime
            g_resgraphdata(i + 1, 1) = pii(i)
            g_resgraphdata(i + 1, 2) = tinvent(0)
            g_resgraphdata(i + 1, 3) = sinvent(0)
            g_resgraphdata(i + 1, 4) = Format(0, "")
        Next
        g_integer(0) = 0

        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.Left = 500

        rmsg = "結果はシミュレーション回数 " & Format(maxfreq, "") & " 回の平均です。"
        resprint(rmsg)
        rmsg = "実行期間　　　" & Format(maxtime, "")
        resprint(rmsg)
        rmsg = ""
        resprint(rmsg)
        rmsg = "総出庫　　　　" & Format(total, fdec & "00")
        resprint(rmsg)
        rmsg = "出庫平均　　　" & Format(tmean, fdec & "00")
        resprint(rmsg)
        rmsg = "出庫標準偏差　" & Format(tstdev, fdec & "00")
        resprint(rmsg)
        rmsg = "-------------------------------"
        resprint(rmsg)
        rmsg = "発注回数　　　" & Format(onoavg, fdec & "00")
        resprint(rmsg)
        rmsg = "総発注量　　　" & Format(oavg, fdec & "00")
        resprint(rmsg)
        rmsg = "発注量平均　　" & Format(oavgord, fdec & "00")
        resprint(rmsg)
        rmsg = "-------------------------------"
        resprint(rmsg)
        rmsg = "入庫回数　　　" & Format(stocknum, fdec & "00")
        resprint(rmsg)
        rmsg = "総入庫量　　　" & Format(storage, fdec & "00")
        resprint(rmsg)
        rmsg = "入庫量平均　　" & Format(stavg, fdec & "00")
        resprint(rmsg)
        rmsg = "-------------------------------"
        resprint(rmsg)
        rmsg = "平均在庫量　　" & Format(minventave, fdec & "00")
        resprint(rmsg)
        rmsg = "欠品回数　　　" & Format(shortnum, fdec & "00")
        resprint(rmsg)
        rmsg = "欠品率　　　　" & Format(shortrate, "0.00%")
        resprint(rmsg)
        g_restextcaption = "シミュレーション結果"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        g_frmResultText.Left = 50
        g_frmResultText.Width = 400
        Exit Sub
cmdSimurationErr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Builds a Format pattern with txtDec decimal places: 2 gives "0.00". Callers append "00" for
    ''' two more places.
    ''' </summary>
    Private Function fdec() As String
        Dim a, i As Integer
        a = CInt(Val(txtDec.Text))
        fdec = "0."
        For i = 0 To a - 1
            fdec = fdec & "0"
        Next
    End Function
End Class
