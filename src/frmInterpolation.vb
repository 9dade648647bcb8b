' Resamples each signal column onto an evenly spaced grid of the first (time) column, using
' linear, quadratic-spline or cubic-spline fits from Mutil, and passes the result to the shared
' result grid and graph forms. Both the data-check button and the run button first call
' stat_makedata to fill the shared gs_ arrays. They then pair column 0 with every other column,
' dropping rows where either cell is blank. Results travel only through globals such as
' g_resgriddata, g_resgraphdata, g_graphtype and gs_width, which are filled before the result
' forms are recreated. Errors jump to a local catch that shows whatever g_message holds at that
' moment.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmInterpolation
    ''' <summary>
    ''' Coefficient table with one row per data point of the current signal; columns 0 to 3 multiply
    ''' 1, x, x² and x³. It is resized for each signal in cmdRun and filled by the Mutil spline
    ''' routines.
    ''' </summary>
    Private param(,) As Double
    Public Sub New()
        InitializeComponent()
        ' The constructor attaches the form to the MDI parent and shows it, so calling New is
        ' enough to open it.
        MdiParent = g_frmMDIAnalysis
        Call MyBase.Show()
    End Sub
    Private Sub frmInterpolation_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global so it no longer refers to a disposed form.
        g_frmInterpolation = Nothing
    End Sub
    Private Sub frmInterpolation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 0
        ' Places the form at the top right of the parent with a 25-pixel margin.
        Left = g_frmMDIAnalysis.Width - Width - 25
        cmbMethod.Items.Clear()
        ' These exact texts are compared in cmdDRep and cmdRun, so any change here must be made
        ' there too.
        cmbMethod.Items.Add("線形")
        cmbMethod.Items.Add("2次スプライン")
        cmbMethod.Items.Add("3次スプライン")
        cmbMethod.Text = "線形"
    End Sub
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub
    Private Sub cmdDRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDRep.Click
        Dim retcode As Integer
        On Error GoTo [catch]
        ' The message is set before any work, so the catch shows it whether it is reached by a
        ' runtime error or by retcode 1.
        g_message = "データ確認に問題があります。"
        If cmbMethod.Text = "線形" Then
            retcode = rep_spline(1)
        ElseIf cmbMethod.Text = "2次スプライン" Then
            retcode = rep_spline(2)
        ElseIf cmbMethod.Text = "3次スプライン" Then
            retcode = rep_spline(3)
        End If
        If retcode = 1 Then GoTo [catch]
        Exit Sub
[catch]:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Builds a raw point graph of x/y pairs and returns 0 on success or 1 on failure. For example,
    ''' with variables time, A and B (gs_varnumber 3), colnum is 4: graph columns 1–2 hold time/A
    ''' and columns 3–4 hold time/B.
    ''' </summary>
    Private Function rep_spline(ByVal mode As Integer) As Integer
        Dim i, j, ng, xysn As Integer
        Dim griddata(,) As Object
        Dim ibkno, colnum As Integer
        Dim fieldcaption() As String
        Dim xy() As xydataset
        Dim xysc() As Integer
        Dim spnumber As Integer 'スプライン曲線数
        Dim limit As Integer    '件数制限

        On Error GoTo [catch]

        If mode = 1 Then
            g_resgraphcaption = "線形"
            ' Modes 1 to 3 are also stored in g_integer(0); any other mode leaves the caption and
            ' g_integer(0) unchanged.
            g_integer(0) = 1
        ElseIf mode = 2 Then
            g_resgraphcaption = "2次スプライン"
            g_integer(0) = 2
        ElseIf mode = 3 Then
            g_resgraphcaption = "3次スプライン"
            g_integer(0) = 3
        End If

        '基礎データ作成
        limit = 100
        ' Returns 1 on failure. After a successful call, the code below reads gs_data, gs_varname,
        ' gs_varnumber and gs_recnumber.
        ng = stat_makedata(limit)
        If ng = 1 Then GoTo [catch]

        'データのコピー
        colnum = 2 * (gs_varnumber - 1)
        ' Uses two columns, x and y, for each variable after the first, so three variables give
        ' four columns.
        ReDim griddata(gs_recnumber(0) - 1, colnum - 1)
        ReDim fieldcaption(colnum - 1)
        ' Every even caption gets the x variable's name.
        For ibkno = 0 To colnum - 2 Step 2
            fieldcaption(ibkno) = gs_varname(0)
        Next
        ReDim xy(gs_recnumber(0) - 1)
        ReDim xysc(colnum - 1)
        xysn = 0
        For i = 1 To gs_varnumber - 1
            fieldcaption(2 * i - 1) = gs_varname(i)
            ibkno = 0
            For j = 0 To gs_recnumber(0) - 1
                ' Rows with a blank x or y are skipped, so each pair list is packed from index 0
                ' and may be shorter than gs_recnumber(0). xy is reused for each variable, and
                ' only its first ibkno entries count.
                If gs_data(j, 0) <> "" And gs_data(j, i) <> "" Then
                    xy(ibkno).x = gs_data(j, 0)
                    xy(ibkno).y = gs_data(j, i)
                    ibkno = ibkno + 1
                End If
            Next
            For j = 0 To ibkno - 1
                griddata(j, 2 * i - 2) = xy(j).x
                griddata(j, 2 * i - 1) = xy(j).y
            Next
            ' xysc keeps each curve's own length so shorter curves are not padded. xysn tracks the
            ' longest curve and sets the graph's row count.
            xysc(2 * i - 2) = ibkno
            xysc(2 * i - 1) = ibkno
            If xysn < ibkno Then xysn = ibkno
        Next
        g_graphtype = 42
        spnumber = colnum \ 2                           'スプライン曲線数
        g_resgraphrow = xysn                            '行数
        g_resgraphcol = colnum                          '列数
        ' Row 0 holds captions and data start at row 1. Curve columns start at 1, which leaves
        ' column 0 for row numbers.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For i = 0 To spnumber - 1
            g_resgraphdata(0, 2 * i + 1) = fieldcaption(2 * i)      'ｘ項目名
            g_resgraphdata(0, 2 * i + 2) = fieldcaption(2 * i + 1)  'ｙ項目名
            ' Row numbers are written only when there is a single curve; otherwise column 0 stays
            ' empty below row 0.
            If spnumber = 1 Then
                For j = 0 To g_resgraphrow - 1
                    g_resgraphdata(j + 1, 0) = Format(j + 1, "")    'Ｉ番号
                Next
            End If
            For j = 0 To xysc(2 * i) - 1
                g_resgraphdata(j + 1, 2 * i + 1) = griddata(j, 2 * i)       'ｘ値
                g_resgraphdata(j + 1, 2 * i + 2) = griddata(j, 2 * i + 1)   'ｙ値
            Next
        Next
        ' The previous result graph is replaced only after all graph globals are filled.
        If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_point = 1
        g_frmResultGraph.pctGraph.Refresh()
        rep_spline = 0
        Exit Function
[catch]:
        rep_spline = 1
        Exit Function
    End Function
    ''' <summary>
    ''' Evaluates the chosen fit for each signal at the grid points start, start+step, … up to the
    ''' end. It then clamps the values, writes them to the result grid, and draws them with tick
    ''' spacing scaled to the grid span.
    ''' </summary>
    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        Dim ibkno, j, mode, ng, gval, xysn As Integer
        Dim ip As Integer
        Dim xy() As xydataset
        Dim griddata(,) As Object
        Dim ptn, colnum, rowcount As Integer
        Dim x1, x2, ystp, ystart, yend As Double
        Dim bgval As Integer
        Dim ymaxv, yminv, tv, tve As Double
        Dim maxcalp As Integer
        Dim xint As Double

        On Error GoTo [catch]

        g_message = "補間に問題があります。"

        ' Any combo text other than the three options leaves mode 0, which ends up in the cubic
        ' branch below.
        If cmbMethod.Text = "線形" Then
            mode = 1
        ElseIf cmbMethod.Text = "2次スプライン" Then
            mode = 2
        ElseIf cmbMethod.Text = "3次スプライン" Then
            mode = 3
        End If

        '基礎データ作成
        maxcalp = 100
        ng = stat_makedata(maxcalp)
        If ng = 1 Then GoTo [catch]

        'データ設定
        If txtDev.Text = "" Then
            g_message = "間隔は必ず入力して下さい。"
            GoTo [catch]
        End If
        xint = Val(txtDev.Text)

        If txtStart.Text = "" Then
            For ibkno = 0 To gs_recnumber(0) - 1
                If gs_data(ibkno, 0) <> "" Then
                    tv = gs_data(ibkno, 0) / xint
                    ' A blank start is the first non-blank x rounded up to a multiple of the step,
                    ' with a 1e-6 tolerance. For example, x=3.2 with step 0.5 gives tv=6.4 and a
                    ' start of 3.5, while x=3.0 gives tv=6 and stays 3.0.
                    If Math.Abs(tv - Math.Round(tv)) < 0.000001 Then
                        ystart = Math.Round(tv) * xint
                    Else
                        ystart = (Int(tv) + 1) * xint
                    End If
                    Exit For
                End If
            Next
        Else
            ystart = Val(txtStart.Text)
        End If
        If txtEnd.Text = "" Then
            ' A blank end is the last non-blank x, used as is without rounding.
            For ibkno = gs_recnumber(0) - 1 To 0 Step -1
                If gs_data(ibkno, 0) <> "" Then
                    yend = gs_data(ibkno, 0)
                    Exit For
                End If
            Next
        Else
            yend = Val(txtEnd.Text)
        End If
        colnum = gs_varnumber
        ' For example, start 3.5, end 10 and step 0.5 give Int(13)+1 = 14 rows, covering 3.5 to
        ' 10.0.
        rowcount = Int((yend - ystart) / xint) + 1
        ReDim griddata(rowcount - 1, colnum - 1)
        For ibkno = 0 To rowcount - 1
            ' Column 0 holds the grid x values; columns 1 onward receive one interpolated signal
            ' each.
            griddata(ibkno, 0) = ystart + xint * ibkno
        Next

        ReDim xy(gs_recnumber(0) - 1)
        For j = 1 To colnum - 1
            'グラフ１都度選択
            xysn = 0
            For ibkno = 0 To gs_recnumber(0) - 1
                If gs_data(ibkno, 0) <> "" And gs_data(ibkno, j) <> "" Then
                    xy(xysn).x = gs_data(ibkno, 0)
                    xy(xysn).y = gs_data(ibkno, j)
                    xysn = xysn + 1
                End If
            Next

            ReDim param(xysn - 1, 3)
            If mode = 1 Then
                ' Each spline routine returns 1 on failure, which goes to the catch.
                ng = Mutil.spline1(xysn, xy, param)
            ElseIf mode = 2 Then
                ng = Mutil.spline2(xysn, xy, param)
            Else
                ng = Mutil.spline3(xysn, xy, param)
            End If
            If ng = 1 Then GoTo [catch]
            '補間曲線を求める
            x1 = xy(0).x
            x2 = xy(1).x
            bgval = 0
            ' Walks the data intervals in order, and bgval carries forward the first grid row not
            ' yet placed. Because the scan only moves forward and leaves an interval once a grid x
            ' reaches x2, it relies on xy being in ascending x order.
            For ibkno = 0 To xysn - 2
                x1 = xy(ibkno).x
                x2 = xy(ibkno + 1).x
                ' Every interval except the last is half-open, [x1, x2), so a grid point on a
                ' shared knot belongs to the later interval.
                If ibkno < xysn - 2 Then
                    gval = 0
                    For ptn = bgval To rowcount - 1
                        ' Grid rows before the first data x are set to an empty string rather than
                        ' a number.
                        If griddata(ptn, 0) < x1 Then
                            griddata(ptn, j) = ""
                        ElseIf griddata(ptn, 0) >= x1 And griddata(ptn, 0) < x2 Then
                            If mode = 1 Then
                                ' Coefficients apply to absolute x, not to x minus x1.
                                griddata(ptn, j) = param(ibkno, 0) + _
                                                    param(ibkno, 1) * griddata(ptn, 0)
                            ElseIf mode = 2 Then
                                ' spline2's parabola i holds between the midpoints either side of point i.
                                If griddata(ptn, 0) < (x1 + x2) / 2 Then ip = ibkno Else ip = ibkno + 1
                                griddata(ptn, j) = param(ip, 0) + _
                                                    param(ip, 1) * griddata(ptn, 0) + _
                                                    param(ip, 2) * (griddata(ptn, 0)) ^ 2
                            Else
                                ' The cubic piece for interval ibkno uses that point's
                                ' coefficients directly.
                                griddata(ptn, j) = param(ibkno, 0) + _
                                                    param(ibkno, 1) * griddata(ptn, 0) + _
                                                    param(ibkno, 2) * (griddata(ptn, 0)) ^ 2 + _
                                                    param(ibkno, 3) * (griddata(ptn, 0)) ^ 3
                            End If
                        Else
                            ' This row lies beyond x2; the next interval resumes scanning from it.
                            bgval = ptn
                            Exit For
                        End If
                        If ptn = rowcount - 1 Then gval = 1
                    Next
                    ' The grid ran out inside this interval, so no later interval can get rows.
                    If gval = 1 Then
                        Exit For
                    End If
                ElseIf ibkno = xysn - 2 Then
                    For ptn = bgval To rowcount - 1
                        If griddata(ptn, 0) < x1 Then
                            griddata(ptn, j) = ""
                        ElseIf griddata(ptn, 0) >= x1 And griddata(ptn, 0) <= x2 + 0.000001 Then
                            If mode = 1 Then
                                griddata(ptn, j) = param(ibkno, 0) + _
                                                    param(ibkno, 1) * griddata(ptn, 0)
                            ElseIf mode = 2 Then
                                If griddata(ptn, 0) < (x1 + x2) / 2 Then ip = ibkno Else ip = ibkno + 1
                                griddata(ptn, j) = param(ip, 0) + _
                                                    param(ip, 1) * griddata(ptn, 0) + _
                                                    param(ip, 2) * (griddata(ptn, 0)) ^ 2
                            Else
                                griddata(ptn, j) = param(ibkno, 0) + _
                                                    param(ibkno, 1) * griddata(ptn, 0) + _
                                                    param(ibkno, 2) * (griddata(ptn, 0)) ^ 2 + _
                                                    param(ibkno, 3) * (griddata(ptn, 0)) ^ 3
                            End If
                        Else
                            bgval = ptn
                            Exit For
                        End If
                    Next
                End If
            Next
        Next

        '上限下限
        If txtMax.Text <> "" Then
            ymaxv = Val(txtMax.Text)
            For j = 1 To colnum - 1
                For ibkno = 0 To rowcount - 1
                    ' The String check leaves the blank "" cells untouched.
                    If Not TypeOf griddata(ibkno, j) Is String AndAlso griddata(ibkno, j) > ymaxv Then
                        griddata(ibkno, j) = ymaxv
                    End If
                Next
            Next
        End If

        If txtMin.Text <> "" Then
            yminv = Val(txtMin.Text)
            For j = 1 To colnum - 1
                For ibkno = 0 To rowcount - 1
                    If Not TypeOf griddata(ibkno, j) Is String AndAlso griddata(ibkno, j) < yminv Then
                        griddata(ibkno, j) = yminv
                    End If
                Next
            Next
        End If
        '結果グリットに表示
        g_resgridrow = rowcount     '表示する結果の行数
        g_resgridcol = colnum       'カラム数
        ' Row 0 holds variable names, and column 0 numbers the rows starting from 0. This differs
        ' from the graph in rep_spline, which numbers from 1.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For ibkno = 0 To rowcount - 1
            g_resgriddata(ibkno + 1, 0) = Format(ibkno, "")
        Next
        For j = 0 To colnum - 1 '任意項目数
            g_resgriddata(0, (j + 1)) = gs_varname(j)     '項目名
            For ibkno = 0 To rowcount - 1  'データ行数,row:ROW番号
                g_resgriddata(ibkno + 1, (j + 1)) = griddata(ibkno, j)
            Next
        Next
        g_resgridautodecimal = False
        g_resgridcaption = "補間データ"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' The new grid is created and formatted with a four-decimal pattern.
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.0000")

        '目盛の間隔計算
        tve = griddata(rowcount - 1, 0) - griddata(0, 0)
        ' Picks a power-of-ten tick step from the grid span. For example, a span of 6.5 falls in
        ' [2, 20) and gets a step of 1, giving 2 to 20 ticks across that band.
        If tve >= 200 Then
            ystp = 100
        ElseIf tve >= 20 Then
            ystp = 10
        ElseIf tve >= 2 Then
            ystp = 1
        ElseIf tve >= 0.2 Then
            ystp = 0.1
        ElseIf tve >= 0.02 Then
            ystp = 0.01
        ElseIf tve >= 0.002 Then
            ystp = 0.001
        ElseIf tve >= 0.0002 Then
            ystp = 0.0001
        Else
            ystp = 0.00001
        End If

        'グラフの基礎データ作成
        g_resgraphrow = rowcount
        ' Although the recorded column count is colnum-1, the loop fills columns 0 to colnum-1,
        ' with x in column 0 and no index column.
        g_resgraphcol = colnum - 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For j = 0 To colnum - 1
            g_resgraphdata(0, j) = gs_varname(j)
            For ibkno = 0 To rowcount - 1  'データ行数,row:ROW番号
                g_resgraphdata(ibkno + 1, j) = griddata(ibkno, j)
            Next
        Next
        g_graphtype = 45     '補間データグラフ
        If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_point = 1
        g_frmResultGraph.graph_notes = 1
        ' The tick step is handed over in gs_width(0) just before the graph is asked to repaint.
        gs_width(0) = ystp
        g_frmResultGraph.pctGraph.Refresh()

        Exit Sub
[catch]:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim buf1 As String
        buf1 = "変数選択について"
        ' Each resprint call receives one line of help. The help covers choosing time first and
        ' then any number of signals, the required step, the start and end guessed from the data,
        ' and clamping to the y limits.
        Call resprint(buf1)
        buf1 = "　最初に時間を選択して下さい。"
        Call resprint(buf1)
        buf1 = "　その後、信号をいくつでも選択して下さい。"
        Call resprint(buf1)
        buf1 = ""
        Call resprint(buf1)
        buf1 = "設定について"
        Call resprint(buf1)
        buf1 = "　間隔（、初期値、最終値）を入力して下さい。"
        Call resprint(buf1)
        buf1 = "　間隔がなければ補間は実行できません。"
        Call resprint(buf1)
        buf1 = "　初期値と最終値がなければ元のデータから推測されます。"
        Call resprint(buf1)
        buf1 = ""
        Call resprint(buf1)
        buf1 = "上限と下限について"
        Call resprint(buf1)
        buf1 = "　y上限に入力があれば、それ以上の値は上限に設定します。"
        Call resprint(buf1)
        buf1 = "　y下限に入力があれば、それ以下の値は下限に設定します。"
        Call resprint(buf1)
        g_restextcaption = "解説"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        ' The help text window is recreated each time at a fixed 520 by 200 size.
        g_frmResultText.Width = 520
        g_frmResultText.Height = 200
    End Sub
End Class
