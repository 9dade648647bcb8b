' Trains a two-class perceptron on data prepared by stat_makedata, with class labels in column 0
' of gs_data and numeric predictors in the later columns, and shows the results in shared result
' forms. Each analysis button repeats the same preparation chain (stat_makedata, get_cname,
' set_perceptron), then fills g_resgriddata or g_resgraphdata and recreates a result form.
' set_perceptron standardizes the predictors, runs a fixed number of perceptron passes, converts
' the weights back to raw scale in bpar, and counts a 2x2 table in errmat. The animation path
' (cmdAnim_Click, then Timer1_Tick calling disp_perceptron) runs the same training one pass per
' tick using the g-prefixed fields. cmdNewPredict_Click scores new data with the last bpar and
' cname, so a training run must succeed first. Option Compare Text makes every "=" string test
' here case-insensitive, including label matching and the "Y=" prefix check.
Option Compare Text

Public Class frmPerceptron

    ''' <summary>
    ''' Distinct class labels from column 0. After get_cname succeeds it holds two sorted entries;
    ''' cname(0) is coded -1 and is the class predicted for scores &gt;= 0, cname(1) is coded +1.
    ''' </summary>
    Dim cname() As String
    ''' <summary>
    ''' Standardized predictors in visiting order. Column 0 holds a constant bias input rather than
    ''' data.
    ''' </summary>
    Dim sdata(,) As Double
    ''' <summary>
    ''' Weights rescaled to raw predictor units; bpar(0) is the intercept, so a raw score is bpar(0)
    ''' + sum of bpar(m) * x(m).
    ''' </summary>
    Dim bpar() As Double
    ''' <summary>
    ''' Weights on the standardized scale as trained; these are what the perceptron updates.
    ''' </summary>
    Dim bspar() As Double
    ''' <summary>
    ''' Counts with the row as actual class (0 = cname(0)) and the column as predicted side (0 =
    ''' score &gt;= 0), so (0,0) and (1,1) are correct calls.
    ''' </summary>
    Dim errmat(,) As Integer
    ''' <summary>
    ''' When 1, set_perceptron records the weights after every pass in gbpar for the convergence
    ''' chart.
    ''' </summary>
    Dim convmode As Integer
    ''' <summary>
    ''' Row k holds bspar after pass k; row 0 is the all-zero start.
    ''' </summary>
    Dim gbpar(,) As Double
    ''' <summary>
    ''' Set to 1 once a training run completes; cmdNewPredict_Click refuses to score while it is 0.
    ''' </summary>
    Dim percexec As Integer
    ''' <summary>
    ''' gs_pvarnumber captured at training time, compared with the variable count of the new data
    ''' before prediction.
    ''' </summary>
    Dim org_varnumber As Integer

    ''' <summary>
    ''' Per record: 1 when every predictor cell used for prediction is numeric and non-empty, else
    ''' 0.
    ''' </summary>
    Dim use() As Integer

    ''' <summary>
    ''' Record visiting order for the animation, either shuffled or identity.
    ''' </summary>
    Dim gord() As Integer
    ''' <summary>
    ''' Labels of the animation records in gord order: -1 for cname(0), +1 for cname(1).
    ''' </summary>
    Dim gyval() As Integer
    Dim gzval() As Integer
    ''' <summary>
    ''' Per-predictor mean and population standard deviation, used to move the animated weights back
    ''' to raw scale.
    ''' </summary>
    Dim gmean() As Double
    Dim gstdev() As Double
    ''' <summary>
    ''' Standardized weights carried between timer ticks during the animation.
    ''' </summary>
    Dim gbspar() As Double

    Dim gi As Integer
    ''' <summary>
    ''' Count of completed passes shown as "Loop=" in the graph; the animation stops once it exceeds
    ''' txtLoop.
    ''' </summary>
    Dim gloop As Integer
    ''' <summary>
    ''' Point counts of the first and second class; gnmax is the larger and sets the graph row
    ''' count.
    ''' </summary>
    Dim gn1 As Integer
    Dim gn2 As Integer
    Dim gnmax As Integer
    ''' <summary>
    ''' Raw coordinates of the two predictors, split by class, for the two series of the animated
    ''' scatter plot.
    ''' </summary>
    Dim gx1() As Double
    Dim gx2() As Double
    Dim gy1() As Double
    Dim gy2() As Double


    ''' <summary>
    ''' The form attaches itself to the MDI parent and shows itself, so callers only need to
    ''' construct it.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        Show()

    End Sub

    Private Sub frmPerceptron_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

        ' Clearing the global lets other code test IsNothing and build a fresh instance after this
        ' one closes.
        g_frmPerceptron = Nothing

    End Sub

    Private Sub frmPerceptron_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = 0
        ' Docks the form at the top right of the MDI parent with a 25-pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        ' No model exists yet, so prediction on new data is blocked until an analysis button
        ' succeeds.
        percexec = 0

    End Sub


    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click

        g_frmSt_Set = New frmSt_Set()

    End Sub


    ''' <summary>
    ''' Collects the distinct column-0 labels in first-seen order. It returns 0 only when fewer than
    ''' three labels are found. With three to ten labels, control runs on into catchError and
    ''' returns 1. An eleventh distinct label overflows cname(9), and the resulting error lands in
    ''' the same handler.
    ''' </summary>
    Private Function get_cname() As Integer

        On Error GoTo catchError

        ReDim cname(9)

        Dim n As Integer
        Dim k As Integer
        Dim m As Integer
        Dim i As Integer
        Dim bunrui_count As Integer = 0
        Dim exist_flag As Integer
        Dim ibuffer() As Integer


        ' Linear search over labels found so far; for n records and c labels this costs about n*c
        ' comparisons.
        For n = 0 To gs_recnumber(0) - 1
            If n = 0 Then
                cname(0) = gs_data(n, 0)
                bunrui_count = bunrui_count + 1
            Else
                exist_flag = 0
                For k = 0 To bunrui_count - 1
                    If (cname(k) = gs_data(n, 0)) Then
                        exist_flag = 1
                        Exit For
                    End If
                Next k
                If (exist_flag = 0) Then
                    cname(bunrui_count) = gs_data(n, 0)
                    bunrui_count = bunrui_count + 1
                End If
            End If
        Next n
        If bunrui_count < 3 Then
            ' Preserve keeps the first two labels found; sorting them makes cname(0) and cname(1)
            ' independent of record order.
            ReDim Preserve cname(1)
            ReDim ibuffer(1)
            str_bubble_sort(2, cname, ibuffer, 0)
            Return 0
        End If

catchError:

        g_message = "カテゴリ名の取得に問題があります。分類が多すぎる可能性があります。(get_cname)"

        Return 1


    End Function

    ''' <summary>
    ''' Runs the training behind every analysis button. Records are visited in a fixed or seeded
    ''' random order, and predictors are z-scored. Then txtLoop passes of the perceptron rule run
    ''' over all records. Afterwards it fills bspar, bpar and errmat, plus gbpar when convmode is 1.
    ''' It returns 1 on any runtime error.
    ''' </summary>
    Private Function set_perceptron() As Integer

        On Error GoTo catchError


        Dim i As Integer
        Dim k As Integer
        Dim nodata As Integer
        Dim vnum As Integer
        Dim ibuffer() As Integer
        Dim ibuffer1() As Integer
        Dim m As Integer
        Dim dbuffer As Double
        Dim dbuffer2 As Double
        Dim sdum As Double
        Dim sdum2 As Double
        Dim outcomplete As Integer
        Dim cyclecoefficient As Integer

        Dim signal As Double
        Dim rw() As Double
        Dim rord() As Integer

        nodata = gs_recnumber(0)
        vnum = gs_varnumber

        ' Number of full passes over the data; Val turns non-numeric text into 0, which gives zero
        ' passes and all-zero weights.
        cyclecoefficient = CInt(Val(txtLoop.Text))

        ReDim ibuffer(nodata - 1)
        ReDim ibuffer1(nodata - 1)

        ReDim sdata(nodata - 1, vnum - 1)

        ' Sized for rows 0..cyclecoefficient so pass k can be stored at row k.
        If convmode = 1 Then ReDim gbpar(cyclecoefficient, gs_varnumber - 1)

        If chkRnd.Checked = True Then
            ' Rnd(-1) before Randomize with the same seed makes the shuffle repeatable.
            ' quick_sort3 works on the random keys, and rord is then used as the record index
            ' sequence.
            Rnd(-1)
            Randomize(Val(txtSeed.Text))
            ReDim rw(nodata - 1)
            ReDim rord(nodata - 1)
            For i = 0 To nodata - 1
                rw(i) = Rnd()
            Next
            quick_sort3(nodata, rw, rord, 0)
        Else
            ReDim rord(nodata - 1)
            For i = 0 To nodata - 1
                rord(i) = i
            Next
        End If

        ' Labels other than the two names leave ibuffer at 0; such records never match the update
        ' condition and are not counted in errmat.
        For i = 0 To nodata - 1
            If (gs_data(rord(i), 0) = cname(0)) Then
                ibuffer(i) = -1
            ElseIf (gs_data(rord(i), 0) = cname(1)) Then
                ibuffer(i) = 1
            End If
        Next

        For m = 1 To vnum - 1
            For i = 0 To nodata - 1
                sdata(i, m) = gs_data(rord(i), m)
            Next
        Next

        Dim baveraget() As Double
        Dim bsigmat() As Double
        ReDim baveraget(vnum - 1)
        ReDim bsigmat(vnum - 1)
        ' Mean and deviation come from gs_data in stored order and are applied in rord order; both
        ' cover the same records, so the order does not change them.
        For m = 1 To vnum - 1
            dbuffer = 0.0
            dbuffer2 = 0.0
            For i = 0 To nodata - 1
                dbuffer = dbuffer + gs_data(i, m)
                dbuffer2 = dbuffer2 + gs_data(i, m) ^ 2
            Next i
            dbuffer = dbuffer / nodata
            ' Population standard deviation. For values 2, 4, 6: mean 4, sd = sqrt(56/3 - 16) =
            ' 1.633, so the standardized values are -1.2247, 0, 1.2247.
            dbuffer2 = (dbuffer2 / nodata - dbuffer ^ 2) ^ 0.5
            For i = 0 To nodata - 1
                sdata(i, m) = (gs_data(rord(i), m) - dbuffer) / dbuffer2
            Next i
            baveraget(m) = dbuffer
            bsigmat(m) = dbuffer2
        Next m

        ' The bias input is the mean absolute standardized value over all predictor cells. For the
        ' example above it is (1.2247 + 0 + 1.2247) / 3 = 0.8165, so intercept steps are on the
        ' same scale as feature steps.
        dbuffer = 0.0
        For m = 1 To vnum - 1
            For i = 0 To nodata - 1
                dbuffer = dbuffer + Math.Abs(sdata(i, m))
            Next i
        Next
        dbuffer = dbuffer / nodata / (vnum - 1)
        For i = 0 To nodata - 1
            sdata(i, 0) = dbuffer
        Next i

        ReDim bspar(vnum - 1)
        ReDim bpar(vnum - 1)
        Dim bbuffer() As Double
        ReDim bbuffer(vnum - 1)

        For m = 0 To vnum - 1
            bspar(m) = 0.0
        Next m

        If convmode = 1 Then
            For m = 0 To vnum - 1
                gbpar(0, m) = 0.0
            Next m
        End If

        For k = 1 To cyclecoefficient
            For i = 0 To nodata - 1
                ' The signal adds bspar(0) as it stands; the bias input only sets the size of the
                ' intercept's update steps.
                signal = bspar(0)
                For m = 1 To vnum - 1
                    signal = signal + bspar(m) * sdata(i, m)
                Next m

                ' Updates when a record sits on the wrong side under this file's convention
                ' (cname(0) belongs at >= 0). b = b - y*x pulls a -1 record's signal up and a +1
                ' record's signal down.
                If (ibuffer(i) = -1 And signal < 0.0) Or (ibuffer(i) = 1 And signal >= 0.0) Then
                    For m = 0 To vnum - 1
                        bspar(m) = bspar(m) - ibuffer(i) * sdata(i, m)
                    Next m
                End If
            Next i

            For m = 0 To vnum - 1
                bbuffer(m) = bspar(m)
            Next

            If convmode = 1 Then
                gbpar(k, 0) = bspar(0)
                For m = 1 To vnum - 1
                    gbpar(k, m) = bspar(m)
                Next
            End If

        Next k

        ' Back-transform: bspar(0) + sum bspar(m)*(x - mean)/sd equals a raw intercept plus raw
        ' slopes. For example, bspar(1) = 0.5 with mean 4 and sd 1.633 gives bpar(1) = 0.306 and
        ' lowers the intercept by 1.2247.
        bpar(0) = bspar(0)
        For m = 1 To vnum - 1
            bpar(0) = bpar(0) - bspar(m) * baveraget(m) / bsigmat(m)
            bpar(m) = bspar(m) / bsigmat(m)
        Next m

        ' ReDim clears the counts, so each run starts from zero.
        ReDim errmat(1, 1)
        ' Uses the final weights on the same standardized data, so errmat is a training-set table.
        For i = 0 To nodata - 1
            signal = bspar(0)
            For m = 1 To vnum - 1
                signal = signal + bspar(m) * sdata(i, m)
            Next m
            If (ibuffer(i) = -1 And signal >= 0.0) Then
                errmat(0, 0) = errmat(0, 0) + 1
            ElseIf (ibuffer(i) = -1 And signal < 0.0) Then
                errmat(0, 1) = errmat(0, 1) + 1
            ElseIf (ibuffer(i) = 1 And signal >= 0.0) Then
                errmat(1, 0) = errmat(1, 0) + 1
            ElseIf (ibuffer(i) = 1 And signal < 0.0) Then
                errmat(1, 1) = errmat(1, 1) + 1
            End If
        Next i

        Return 0

catchError:

        g_message = "分類に問題があります。(set_perceptron)"

        Return 1

    End Function


    ''' <summary>
    ''' Trains once without pass history and fills a grid. Rows 1..gs_varnumber-1 hold raw and
    ''' standardized coefficients, and row gs_varnumber holds the intercept. The following rows give
    ''' the misclassification rates and the 2x2 actual-versus-predicted table.
    ''' </summary>
    Private Sub cmdPerce_Click(sender As Object, e As EventArgs) Handles cmdPerce.Click

        On Error GoTo catchError

        ' Default text for any runtime error caught below; get_cname and set_perceptron replace it
        ' with their own messages on failure.
        g_message = "パーセプトロンの分類に問題があります。"

        Dim myname As String
        Dim org_constant As Double
        Dim i As Integer
        Dim org_coefficient As String
        Dim flag As Integer

        flag = stat_makedata(4)
        ' A result of 1 ends quietly, without this form's message box.
        If flag = 1 Then Exit Sub
        org_varnumber = gs_pvarnumber
        flag = get_cname()
        If flag = 1 Then GoTo catchError
        convmode = 0
        flag = set_perceptron()
        If flag = 1 Then GoTo catchError
        percexec = 1


        ' gs_varnumber counts the label column as well, so there are gs_varnumber-1 predictors;
        ' five extra rows hold the intercept, headings, rates and the two table rows.
        g_resgridrow = gs_varnumber + 5
        g_resgridcol = 2
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "係数"
        g_resgriddata(0, 2) = "標準化係数"
        For i = 1 To gs_varnumber - 1
            g_resgriddata(i, 0) = gs_varname(i)
            g_resgriddata(i, 1) = bpar(i)
            g_resgriddata(i, 2) = bspar(i)
        Next i
        g_resgriddata(gs_varnumber, 0) = "定数項"
        g_resgriddata(gs_varnumber, 1) = bpar(0)
        g_resgriddata(gs_varnumber, 2) = bspar(0)
        g_resgriddata(gs_varnumber + 1, 0) = "誤判別"
        g_resgriddata(gs_varnumber + 1, 1) = cname(0) & "群を他群と"
        g_resgriddata(gs_varnumber + 1, 2) = cname(1) & "群を他群と"
        g_resgriddata(gs_varnumber + 2, 0) = "確率"
        ' Share of each actual class placed on the other side. For example, 18 correct and 2 wrong
        ' for cname(0) gives 2 / 20 = 0.1.
        g_resgriddata(gs_varnumber + 2, 1) = errmat(0, 1) / (errmat(0, 0) + errmat(0, 1))
        g_resgriddata(gs_varnumber + 2, 2) = errmat(1, 0) / (errmat(1, 0) + errmat(1, 1))
        g_resgriddata(gs_varnumber + 3, 1) = "予測" & cname(0)
        g_resgriddata(gs_varnumber + 3, 2) = "予測" & cname(1)
        g_resgriddata(gs_varnumber + 4, 0) = "実測" & cname(0)
        g_resgriddata(gs_varnumber + 5, 0) = "実測" & cname(1)

        g_resgriddata(gs_varnumber + 4, 1) = errmat(0, 0)
        g_resgriddata(gs_varnumber + 4, 2) = errmat(0, 1)
        g_resgriddata(gs_varnumber + 5, 1) = errmat(1, 0)
        g_resgriddata(gs_varnumber + 5, 2) = errmat(1, 1)

        g_resgridcaption = "パーセプトロン"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Four-decimal format covers the coefficient, intercept and rate rows only; the count
        ' table below keeps its integer display.
        g_frmResultGrid.set_format(1, 1, gs_varnumber + 2, g_resgridcol, "0.0000")

        ' With exactly two predictors, the boundary bpar0 + bpar1*x + bpar2*y = 0 is written as y
        ' = a*x + c. For example, bpar = (1, 2, -4) gives y = 0.5x + 0.25.
        If (gs_varnumber = 3) Then
            org_coefficient = Format(-bpar(1) / bpar(2), "0.0000")
            org_constant = -bpar(0) / bpar(2)
            ' Adds an explicit "+" so the printed line reads "y=a*x+c" rather than running the two
            ' numbers together.
            If org_constant >= 0 Then
                myname = "+" & Format(org_constant, "0.0000")
            Else
                myname = Format(org_constant, "0.0000")
            End If
            resprint("#パーセプトロン分離直線")
            resprint("y=" & org_coefficient & "*x" & myname)
            g_restextcaption = "分離直線"
            If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
            g_frmResultText = New frmResultText
            g_frmResultText.Width = 300
            g_frmResultText.Height = 100
            g_frmResultText.Top = g_frmMDIAnalysis.Height - g_frmResultText.Height - 75
            g_frmResultText.Left = g_frmMDIAnalysis.Width - g_frmResultText.Width - 25
            ' Focus goes back to the grid after the text window opens.
            g_frmResultGrid.Focus()
        End If


        Exit Sub


catchError:

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Retrains, then scores each row of the current page with the raw-scale weights. A score &gt;=
    ''' 0 maps to cname(0), matching the training convention. Rows whose g_varselect entry is not 1
    ''' get blank score and class.
    ''' </summary>
    Private Sub cmdScore_Click(sender As Object, e As EventArgs) Handles cmdScore.Click

        On Error GoTo catchError

        g_message = "分類結果の表示に問題があります。"

        Dim i As Integer
        Dim flag As Integer
        Dim k As Integer
        Dim ch_i As Integer
        Dim ch_th As Double
        Dim difference() As Object
        Dim cat() As String
        Dim nodata As Integer

        flag = stat_makedata(4)
        If flag = 1 Then Exit Sub
        org_varnumber = gs_pvarnumber
        flag = get_cname()
        If flag = 1 Then GoTo catchError
        convmode = 0
        flag = set_perceptron()
        If flag = 1 Then GoTo catchError
        percexec = 1

        nodata = g_rownumber(g_currentpage)

        ReDim difference(nodata - 1)
        ReDim cat(nodata - 1)

        For i = 0 To nodata - 1
            If g_varselect(i) = 1 Then
                ch_th = bpar(0)
                For ch_i = 1 To gs_varnumber - 1
                    ch_th = ch_th + bpar(ch_i) * gs_data(i, ch_i)
                Next ch_i
                difference(i) = ch_th
                If ch_th >= 0.0 Then
                    cat(i) = cname(0)
                Else
                    cat(i) = cname(1)
                End If
            Else
                difference(i) = ""
                cat(i) = ""
            End If
        Next i

        g_resgridrow = nodata
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "所属"
        g_resgriddata(0, 2) = "得点"
        g_resgriddata(0, 3) = "判別"
        For i = 0 To nodata - 1
            ' Column 0 takes the page grid's row label; column 1 takes the actual class from grid
            ' column gs_vardata(0).
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            g_resgriddata(i + 1, 1) = g_grid(g_currentpage, i + 1, gs_vardata(0))
            g_resgriddata(i + 1, 2) = difference(i)
            g_resgriddata(i + 1, 3) = cat(i)
        Next i
        g_resgridcaption = "判別結果"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Only the score column gets the numeric format.
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 2, "0.0000")

        Exit Sub

catchError:

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Trains with convmode 1 and charts each weight (standardized scale) against pass number, from
    ''' the zero start through the last pass.
    ''' </summary>
    Private Sub cmdConverge_Click(sender As Object, e As EventArgs) Handles cmdConverge.Click

        On Error GoTo catchError

        g_message = "分類結果の表示に問題があります。"

        Dim i As Integer
        Dim flag As Integer
        Dim k As Integer
        Dim cyclecoefficient As Integer
        Dim rcax As Integer

        flag = stat_makedata(4)
        If flag = 1 Then Exit Sub
        org_varnumber = gs_pvarnumber
        flag = get_cname()
        If flag = 1 Then GoTo catchError
        cyclecoefficient = CInt(Val(txtLoop.Text))
        convmode = 1
        flag = set_perceptron()
        If flag = 1 Then GoTo catchError
        percexec = 1

        ' Thins the x-axis labels by run length. For example, 250 passes gives rcax 50, so only
        ' passes 0, 50, ..., 250 are labelled and the others are blank.
        If cyclecoefficient <= 20 Then
            rcax = 1
        ElseIf cyclecoefficient <= 100 Then
            rcax = 10
        ElseIf cyclecoefficient <= 500 Then
            rcax = 50
        Else
            rcax = 100
        End If

        g_resgraphrow = cyclecoefficient + 1
        g_resgraphcol = gs_varnumber
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For i = 0 To gs_varnumber - 1
            g_resgraphdata(0, i + 1) = "b(" & Format(i) & ")"
        Next i
        For k = 0 To cyclecoefficient
            If k Mod rcax = 0 Then
                g_resgraphdata(k + 1, 0) = k
            Else
                g_resgraphdata(k + 1, 0) = ""
            End If
            For i = 0 To gs_varnumber - 1
                g_resgraphdata(k + 1, i + 1) = gbpar(k, i)
            Next i
        Next k

        g_resgraphcaption = "収束過程"
        g_graphtype = 7
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph


        Exit Sub


catchError:

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Needs exactly two predictors (gs_varnumber = 3 including the label). It draws the raw data
    ''' as a scatter plot, with the learned boundary plus any functions typed in txtFunc.
    ''' </summary>
    Private Sub cmdGraph_Click(sender As Object, e As EventArgs) Handles cmdGraph.Click

        On Error GoTo catchError

        g_message = "分類結果の表示に問題があります。"

        Dim i As Integer
        Dim flag As Integer
        Dim k As Integer
        Dim dum1 As Double
        Dim dum2 As Double
        Dim buffer As String
        Dim nodata As Integer
        Dim f_data() As String

        Dim ci As Integer
        Dim cj As Integer

        flag = stat_makedata(4)
        If flag = 1 Then Exit Sub
        nodata = gs_recnumber(0)
        org_varnumber = gs_pvarnumber
        flag = get_cname()
        If flag = 1 Then GoTo catchError

        If gs_varnumber <> 3 Then
            g_message = "このグラフは2次元データだけが対象です。"
            GoTo catchError
        Else
            convmode = 1
            flag = set_perceptron()
            If flag = 1 Then GoTo catchError
            percexec = 1

            g_resgraphrow = nodata
            g_resgraphcol = 3
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            g_resgraphdata(0, 1) = "群"
            g_resgraphdata(0, 2) = gs_varname(1)
            g_resgraphdata(0, 3) = gs_varname(2)
            For i = 0 To nodata - 1
                g_resgraphdata(i + 1, 0) = gs_recname1(i)
                g_resgraphdata(i + 1, 1) = gs_data(i, 0)
                g_resgraphdata(i + 1, 2) = gs_data(i, 1)
                g_resgraphdata(i + 1, 3) = gs_data(i, 2)
            Next i

            g_resgraphcaption = "散布図"
            g_graphtype = 44

            If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
            g_frmResultGraph = New frmResultGraph

            ' Appending a line break puts the last character on a trailing empty line, so its line
            ' index equals the number of lines before it. For example, "a" becomes line count 1.
            txtFunc.Text = txtFunc.Text & vbCrLf
            Dim currentcount As Integer = txtFunc.GetLineFromCharIndex(Len(txtFunc.Text))
            ' Slot 0 holds the boundary, and up to currentcount typed lines follow it.
            ReDim f_data(currentcount)
            dum1 = -bpar(1) / bpar(2)
            dum2 = -bpar(0) / bpar(2)
            ' The boundary is solved for y, as in cmdPerce_Click, and wrapped in parentheses so a
            ' negative constant stays valid in "a*x+(c)".
            f_data(0) = Format(dum1, "") & "*x+(" & Format(dum2, "") & ")"


            k = 1
            For i = 0 To currentcount - 1
                buffer = txtFunc.Lines(i)
                buffer = DelSpace(buffer)
                buffer = UCase(buffer)
                ' Blank lines and lines starting with "#" are ignored. Kept lines are passed on
                ' without spaces or a leading "y=".
                If buffer <> "" And SLeft(buffer, 1) <> "#" Then
                    If SLeft(buffer, 2) = "Y=" Then buffer = SRight(buffer, Len(buffer) - 2)
                    f_data(k) = buffer
                    k = k + 1
                End If
            Next i
            ' k now counts the boundary plus the kept user lines, which is the number of functions
            ' handed to the graph.
            currentcount = k

            g_frmResultGraph.graph_nfunc = currentcount
            ReDim g_frmResultGraph.graph_sfunc(currentcount - 1)
            For i = 0 To currentcount - 1
                g_frmResultGraph.graph_sfunc(i) = f_data(i)
            Next i
            g_frmResultGraph.divcolor = 1
            g_frmResultGraph.pctGraph.Refresh()
        End If

        Exit Sub


catchError:

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Scores newly loaded data with the model from the last successful training. It checks that
    ''' the column count fits, marks usable records, then shows the prediction grid.
    ''' </summary>
    Private Sub cmdNewPredict_Click(sender As Object, e As EventArgs) Handles cmdNewPredict.Click

        On Error GoTo catchError

        g_message = "処理できません。"
        If percexec = 0 Then
            g_message = "一度分析を実行して下さい。"
            GoTo catchError
        End If

        Dim flag As Integer
        flag = stat_makedata(100)
        If flag = 1 Then GoTo catchError

        ' Without a target column the new data should have one column fewer than at training time;
        ' with one, the counts should be equal.
        If chkTarget.Checked = False Then
            If gs_varnumber <> org_varnumber - 1 Then
                g_message = "変数の数が合っていません。"
                GoTo catchError
            End If
        Else
            If chkTarget.Checked = True Then
                If gs_varnumber <> org_varnumber Then
                    g_message = "変数の数が合っていません。"
                    GoTo catchError
                End If
            End If
        End If

        flag = set_use()
        If flag = 1 Then GoTo catchError


        flag = disp_zan_new()
        If flag = 1 Then GoTo catchError


        Exit Sub

catchError:

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub


    ''' <summary>
    ''' Marks each record usable unless a checked cell is non-numeric or empty. Column 0 is skipped
    ''' when chkTarget says it holds the actual class. Returns 1 through the function name on error.
    ''' </summary>
    Private Function set_use() As Integer

        On Error GoTo catchError

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim start_d As Integer

        If chkTarget.Checked = False Then start_d = 0 Else start_d = 1

        k = gs_recnumber(0)

        ReDim use(k - 1)
        For i = 0 To k - 1
            use(i) = 1
        Next i
        For i = 0 To k - 1
            For j = start_d To gs_varnumber - 1
                ' Stops at the first bad cell, since one bad value is enough to drop the record.
                If (Not IsNumeric(gs_data(i, j))) Or CStr(gs_data(i, j)) = "" Then use(i) = 0 : Exit For
            Next j
        Next i


        Return 0

catchError:

        set_use = 1
        g_message = "レコードの利用の有無の設定に問題があります。(set_use)"

    End Function

    ''' <summary>
    ''' Computes raw scores with bpar for usable records and builds the grid. With chkTarget checked
    ''' it also shows actual classes and the share of scored rows where the prediction matches.
    ''' </summary>
    Private Function disp_zan_new() As Integer

        On Error GoTo catchError

        Dim i As Integer
        Dim k As Integer
        Dim l As Integer

        k = gs_recnumber(0)


        Dim d() As Double
        Dim c() As Integer
        Dim start_d As Integer
        Dim n As Integer
        Dim m As Integer
        ReDim d(k - 1)
        ReDim c(k - 1)

        If chkTarget.Checked = True Then
            start_d = 1
        Else
            start_d = 0
        End If
        For i = 0 To k - 1
            If use(i) = 1 Then
                ' With a target column, data columns line up with bpar indices. Without one, data
                ' column l pairs with bpar(l+1) because the label column is missing.
                If start_d = 1 Then
                    d(i) = bpar(0)
                    For l = 1 To gs_varnumber - 1
                        d(i) = d(i) + bpar(l) * gs_data(i, l)
                    Next l
                Else
                    d(i) = bpar(0)
                    For l = 0 To gs_varnumber - 1
                        d(i) = d(i) + bpar(l + 1) * gs_data(i, l)
                    Next l
                End If
                ' A negative score selects cname(1); zero or above selects cname(0).
                If d(i) >= 0 Then c(i) = 0 Else c(i) = 1
            End If
        Next i

        If chkTarget.Checked = False Then
            g_resgridrow = k
            g_resgridcol = 2
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "得点"
            g_resgriddata(0, 2) = "判別"

            For i = 0 To k - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                If use(i) = 0 Then
                    g_resgriddata(i + 1, 1) = ""
                    g_resgriddata(i + 1, 2) = ""
                Else
                    g_resgriddata(i + 1, 1) = d(i)
                    g_resgriddata(i + 1, 2) = cname(c(i))
                End If
            Next i
        Else
            g_resgridrow = k
            g_resgridcol = 4
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "所属"
            g_resgriddata(0, 2) = "得点"
            g_resgriddata(0, 3) = "判別"
            m = 0
            n = 0
            For i = 0 To k - 1
                g_resgriddata(i + 1, 0) = gs_recname1(i)
                g_resgriddata(i + 1, 1) = gs_data(i, 0)
                If use(i) = 0 Then
                    g_resgriddata(i + 1, 2) = ""
                    g_resgriddata(i + 1, 3) = ""
                Else
                    g_resgriddata(i + 1, 2) = d(i)
                    g_resgriddata(i + 1, 3) = cname(c(i))
                End If
                ' Only rows with both an actual and a predicted class count. For example, 8
                ' matches out of 10 such rows gives an accuracy of 0.8.
                If CStr(g_resgriddata(i + 1, 1)) <> "" And CStr(g_resgriddata(i + 1, g_resgridcol - 1)) <> "" Then
                    m = m + 1
                    If g_resgriddata(i + 1, 1) = g_resgriddata(i + 1, g_resgridcol - 1) Then n = n + 1
                End If
            Next i
            ' The accuracy goes in an extra column, with its heading in row 0 and the value in row
            ' 1.
            g_resgriddata(0, g_resgridcol) = "正解率"
            g_resgriddata(1, g_resgridcol) = n / m
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "新データの予測"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        If chkTarget.Checked = True Then
            ' Formats the score column and the single accuracy cell, leaving the text columns
            ' alone.
            g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol - 2, "0.000")
            g_frmResultGrid.set_format(1, g_resgridcol, 1, g_resgridcol, "0.000")
        Else
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol - 1, "0.000")
        End If

        Return 0


catchError:

        disp_zan_new = 1
        g_message = "結果表示に問題があります。(disp_zan_new)"

    End Function


    Private Sub cmdDisc_Click(sender As Object, e As EventArgs) Handles cmdDisc.Click

        ' Replaces any open instance so only one copy of that form exists.
        If Not IsNothing(g_frmStm_Disc) Then g_frmStm_Disc.Dispose()
        g_frmStm_Disc = New frmStm_Disc

    End Sub

    Private Sub cmdLogistic_Click(sender As Object, e As EventArgs) Handles cmdLogistic.Click

        ' Replaces any open instance so only one copy of that form exists.
        If Not IsNothing(g_frmLogistic) Then g_frmLogistic.Dispose()
        g_frmLogistic = New frmLogistic

    End Sub

    ''' <summary>
    ''' Stopping keeps the current animated weights, but cmdAnim_Click rebuilds all state and
    ''' restarts from zero weights.
    ''' </summary>
    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click

        '時間を止めるタイマーサブルーチン

        Timer1.Stop()

    End Sub

    ''' <summary>
    ''' Repeats set_perceptron's ordering, labelling, standardization and bias input, but stores
    ''' everything in fields that persist across ticks. It resets gbspar to zero, splits raw points
    ''' by class for plotting, then starts Timer1. Each tick then runs one pass in disp_perceptron.
    ''' </summary>
    Private Sub cmdAnim_Click(sender As Object, e As EventArgs) Handles cmdAnim.Click

        On Error GoTo catchError

        g_message = "処理に問題があります。"

        Dim i As Integer
        Dim j As Integer
        Dim flag As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim nodata As Integer
        Dim vnum As Integer
        Dim mbuffer As Object
        Dim sbuffer As Object
        Dim dbuffer As Double

        flag = stat_makedata(4)
        If flag = 1 Then Exit Sub
        org_varnumber = gs_pvarnumber
        flag = get_cname()
        If flag = 1 Then GoTo catchError
        nodata = gs_recnumber(0)

        If gs_varnumber <> 3 Then
            g_message = "このグラフは2次元データだけが対象です。"
            GoTo catchError
        End If

        nodata = gs_recnumber(0)
        vnum = gs_varnumber
        ReDim gyval(nodata - 1)
        ReDim gzval(nodata - 1)
        ReDim sdata(nodata - 1, vnum - 1)

        If (chkRnd.Checked) Then
            Rnd(-1)
            Randomize(Val(txtSeed.Text))
            Dim rw() As Double
            ReDim rw(nodata - 1)
            ReDim gord(nodata - 1)
            For i = 0 To nodata - 1
                rw(i) = Rnd()
            Next
            quick_sort3(nodata, rw, gord, 0)
        Else
            ReDim gord(nodata - 1)
            For i = 0 To nodata - 1
                gord(i) = i
            Next i
        End If
        For i = 0 To nodata - 1
            If (gs_data(gord(i), 0) = cname(0)) Then
                gyval(i) = -1
            ElseIf (gs_data(gord(i), 0) = cname(1)) Then
                gyval(i) = 1
            End If
        Next i

        For j = 1 To vnum - 1
            For i = 0 To nodata - 1
                sdata(i, j) = gs_data(gord(i), j)
            Next
        Next

        ReDim gmean(vnum - 1)
        ReDim gstdev(vnum - 1)
        For j = 1 To vnum - 1
            mbuffer = 0
            sbuffer = 0
            For i = 0 To nodata - 1
                mbuffer = mbuffer + gs_data(i, j)
                sbuffer = sbuffer + gs_data(i, j) ^ 2
            Next i
            mbuffer = mbuffer / nodata
            sbuffer = (sbuffer / nodata - mbuffer ^ 2) ^ 0.5
            For i = 0 To nodata - 1
                sdata(i, j) = (gs_data(gord(i), j) - mbuffer) / sbuffer
            Next i
            gmean(j) = mbuffer
            gstdev(j) = sbuffer
        Next j

        dbuffer = 0.0
        For j = 1 To vnum - 1
            For i = 0 To nodata - 1
                dbuffer = dbuffer + Math.Abs(sdata(i, j))
            Next i
        Next
        dbuffer = dbuffer / nodata / (vnum - 1)
        For i = 0 To nodata - 1
            sdata(i, 0) = dbuffer
        Next i

        ReDim gbspar(vnum - 1)
        For j = 0 To vnum - 1
            gbspar(j) = 0.0
        Next j

        ' Pass counter starts at 1, so the first frame is labelled "Loop= 1".
        gloop = 1
        gi = 0

        ReDim gx1(nodata - 1)
        ReDim gy1(nodata - 1)
        ReDim gx2(nodata - 1)
        ReDim gy2(nodata - 1)

        ' Raw, not standardized, coordinates are kept so the plot and the back-transformed line
        ' share units.
        k = 0
        l = 0
        For i = 0 To nodata - 1
            If (gs_data(i, 0) = cname(0)) Then
                gx1(k) = gs_data(i, 1)
                gy1(k) = gs_data(i, 2)
                k = k + 1
            ElseIf (gs_data(i, 0) = cname(1)) Then
                gx2(l) = gs_data(i, 1)
                gy2(l) = gs_data(i, 2)
                l = l + 1
            End If
        Next
        gn1 = k
        gn2 = l
        If k < l Then
            gnmax = l
        Else
            gnmax = k
        End If

        ' Tick interval in milliseconds from txtInterval.
        Me.Timer1.Interval() = CInt(Val(txtInterval.Text()))
        Me.Timer1.Start()

        Exit Sub

catchError:

        Timer1.Stop()

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Runs one full perceptron pass over sdata with gbspar, using the same update rule as
    ''' set_perceptron. Once gloop exceeds txtLoop it stops the timer and returns without drawing.
    ''' Otherwise it converts the weights to raw scale, rebuilds the two-series scatter data and
    ''' sends the boundary line to the graph form.
    ''' </summary>
    Private Function disp_perceptron() As Integer

        On Error GoTo catchError

        g_message = "分類結果の表示に問題があります。"

        Dim i As Integer
        Dim flag As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim cyclecoefficient As Integer
        Dim signal As Double
        Dim myname As String
        Dim dcoefficient As Double
        Dim dconstant As Double

        Dim nodata As Integer
        Dim vnum As Integer
        Dim dbuffer As Double
        Dim bbuffer() As Double

        ' Read on every tick, so editing txtLoop during the animation moves the stopping point.
        cyclecoefficient = CInt(Val(txtLoop.Text))
        nodata = gs_recnumber(0)
        vnum = gs_varnumber
        ReDim bbuffer(vnum - 1)

        For i = 0 To nodata - 1
            signal = gbspar(0)
            For m = 1 To vnum - 1
                signal = signal + gbspar(m) * sdata(i, m)
            Next m

            If (gyval(i) = -1 And signal < 0.0) Or (gyval(i) = 1 And signal >= 0.0) Then
                For m = 0 To vnum - 1
                    gbspar(m) = gbspar(m) - gyval(i) * sdata(i, m)
                Next m
            End If

        Next i

        If gloop > cyclecoefficient Then
            Timer1.Stop()
            Return 0
        End If

        ' Same back-transform as in set_perceptron, using gmean and gstdev.
        bbuffer(0) = gbspar(0)
        For m = 1 To vnum - 1
            bbuffer(0) = bbuffer(0) - gbspar(m) * gmean(m) / gstdev(m)
            bbuffer(m) = gbspar(m) / gstdev(m)
        Next m

        g_resgraphrow = gnmax
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 2) = cname(0)
        g_resgraphdata(0, 4) = cname(1)

        For i = 0 To gn1 - 1
            g_resgraphdata(i + 1, 1) = gx1(i)
            g_resgraphdata(i + 1, 2) = gy1(i)
        Next

        For i = 0 To gn2 - 1
            g_resgraphdata(i + 1, 3) = gx2(i)
            g_resgraphdata(i + 1, 4) = gy2(i)
        Next

        g_resgraphcaption = "散布図"
        g_graphtype = 36
        ' The graph form is reused rather than recreated, so each tick redraws the same window.
        If IsNothing(g_frmResultGraph) Then g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_comment = "Loop= " & Format(gloop, "")
        ' Incremented after the label is set, so the label shows the pass just drawn.
        gloop = gloop + 1

        ' With two predictors, the raw boundary is solved for y in the "a*x+(c)" form the graph
        ' form evaluates.
        dcoefficient = -bbuffer(1) / bbuffer(2)
        dconstant = -bbuffer(0) / bbuffer(2)
        myname = Format(dcoefficient, "") & "*x+(" & Format(dconstant, "") & ")"

        g_frmResultGraph.graph_nfunc = 1
        ReDim g_frmResultGraph.graph_sfunc(0)
        g_frmResultGraph.graph_sfunc(0) = myname

        g_frmResultGraph.divcolor = 0
        g_frmResultGraph.pctGraph.Refresh()

        Return 0


catchError:

        ' Stopping the timer first keeps one failure from raising a message box on every following
        ' tick.
        Timer1.Stop()

        disp_perceptron = 1
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Function

    ''' <summary>
    ''' Errors are handled and reported inside disp_perceptron, so the return flag needs no further
    ''' action here.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Dim flag As Integer
        g_message = "タイマー処理に問題があります。"

        flag = disp_perceptron()
        If flag = 1 Then Exit Sub

        Exit Sub

    End Sub

End Class
