' Builds the graph's base data and the first graph view, from either the current grid page or the
' gf_data table. makedata copies the selected grid columns into gs_data. set_basedata then takes
' column 0 as time, normalised into xdata, and every later column as a y series with its range,
' mean and standard deviation. cmdGraph_Click lays out one band per series, fixes the visible
' record window and lets reset_basedata rescale time to it; hsbRegion_Scroll moves that window.
' Every method re-reads rdbData1, so that option must not change between building and using the
' data.
Option Compare Text

Partial Public Class frmMGraph
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns 0 on success, or 1 with g_message set if any step raises an error. Row 0 of the grid
    ''' holds the variable names, so record row r is read from grid row r+1.
    ''' </summary>
    Private Function makedata() As Integer
        On Error GoTo ERR0
        ReDim gs_varname(gs_varnumber - 1)
        ReDim gs_recnumber(gs_varnumber - 1)
        ReDim gs_recname1(g_rownumber(g_currentpage) - 1)
        ReDim gs_data(g_rownumber(g_currentpage) - 1, gs_varnumber - 1)
        ReDim g_varselect(g_rownumber(g_currentpage) - 1)
        ReDim unitname(gs_varnumber - 1)
        ReDim rectorow(g_rownumber(g_currentpage) - 1)
        Dim i As Integer
        Dim dv As Integer
        Dim dr As Integer
        Dim col As Integer
        Dim row As Integer
        For dv = 0 To gs_varnumber - 1
            unitname(dv) = ""
        Next dv
        ' If any selected column has a non-numeric first data cell, that row is taken as a row of
        ' units and skipped as data.
        startrec = 0
        For dv = 0 To gs_varnumber - 1
            col = gs_vardata(dv)
            'missing data
            If IsNumeric(g_grid(g_currentpage, 1, col)) = False Then
                startrec = 1
                Exit For
            End If
        Next dv
        If startrec = 1 Then
            For dv = 0 To gs_varnumber - 1
                col = gs_vardata(dv)
                'unit
                unitname(dv) = CStr(g_grid(g_currentpage, 1, col))
            Next dv
        End If
        ' The first selected variable is the time axis, so its unit labels the sample period.
        gf_unitname = unitname(0)
        dr = 0
        ' Only rows with a non-blank time cell become records; dr counts them. rectorow maps a
        ' record back to its row, and g_varselect marks kept rows with 1 and skipped rows with 0.
        For row = startrec To g_rownumber(g_currentpage) - 1
            col = gs_vardata(0)
            'no date
            If CStr(g_grid(g_currentpage, row + 1, col)) <> "" Then
                For dv = 0 To gs_varnumber - 1
                    col = gs_vardata(dv)
                    If CStr(g_grid(g_currentpage, row + 1, col)) <> "" Then
                        gs_data(dr, dv) = g_grid(g_currentpage, row + 1, col)
                    Else
                        gs_data(dr, dv) = ""
                    End If
                Next dv
                gs_recname1(dr) = g_grid(g_currentpage, row + 1, 0)
                g_varselect(row) = 1
                rectorow(dr) = row
                dr = dr + 1
            Else
                g_varselect(row) = 0
            End If
        Next row
        ' Mean sample period over all records, e.g. times 0, 0.5, 1.0 give (1.0 - 0) / 2 = 0.5.
        gf_speriod = CDbl((gs_data(dr - 1, 0) - gs_data(0, 0)) / (dr - 1))
        'variable names and number of data
        For dv = 0 To gs_varnumber - 1
            gs_varname(dv) = g_grid(g_currentpage, 0, gs_vardata(dv))
            ' Every variable gets the same record count, since a row is either kept whole or
            ' skipped.
            gs_recnumber(dv) = dr
        Next dv

        Return 0
ERR0:
        i = 1
        g_message = "データの読み込みに問題があります。(makedata)"
        Return (i)
    End Function

    ''' <summary>
    ''' Returns 0 or 1 like makedata. n = 0 uses the grid data from makedata and n = 1 uses gf_data.
    ''' Either way col is the number of y series, the column count less the time column.
    ''' </summary>
    Private Function set_basedata() As Integer
        On Error GoTo ERR1
        Dim i As Integer
        Dim dv As Integer
        Dim col As Integer
        Dim row As Integer
        Dim coly As Object
        Dim sumy As Double
        Dim sumyy As Double
        Dim meany As Double
        Dim stdevy As Double
        Dim ymax(), ymin() As Double
        Dim ntotal As Integer
        Dim m, n As Integer
        Dim work, work1, work2 As Double
        If (rdbData1.Checked) Then
            n = 0
        Else
            n = 1
        End If
        'Stat data set
        If (n = 0) Then
            i = makedata()
            If (i = 1) Then GoTo ERR1
            m = gs_recnumber(0)
            col = gs_varnumber - 1
        Else
            m = gf_nrow
            col = gf_ncol - 1
        End If
        ReDim zymax(col - 1)
        ReDim zymin(col - 1)
        ReDim orgymax(col - 1)
        ReDim orgymin(col - 1)
        ReDim ymax(col - 1)
        ReDim ymin(col - 1)
        ReDim tdata(m - 1)
        ReDim xdata(m - 1)
        ReDim ydata(m - 1, col - 1)
        ' The ±9.99999999E+99 values start the max/min searches, and in y data they also mark a
        ' blank cell.
        tmax = -9.99999999E+99
        tmin = 9.99999999E+99
        If (n = 0) Then
            For row = 0 To m - 1
                tdata(row) = gs_data(row, 0)
                If (tmax < gs_data(row, 0)) Then
                    tmax = gs_data(row, 0)
                End If
                If (tmin > gs_data(row, 0)) Then
                    tmin = gs_data(row, 0)
                End If
            Next row
        Else
            For row = 0 To m - 1
                tdata(row) = gf_data(row, 0)
                If (tmax < gf_data(row, 0)) Then
                    tmax = gf_data(row, 0)
                End If
                If (tmin > gf_data(row, 0)) Then
                    tmin = gf_data(row, 0)
                End If
            Next row
        End If
        'logarithmic and lenear
        If (m > 20) Then
            work1 = tdata(10) - tdata(0)
            work2 = tdata(20) - tdata(10)
            work = work2 * 0.01
            If (Math.Abs(work2 - work1) < work) Then
                logmode = 0
            Else
                logmode = 1
            End If
        Else
            logmode = 0
        End If
        ' Maps the full time range onto 0..1, so the first time becomes 0 and the last becomes 1.
        For row = 0 To m - 1
            xdata(row) = (tdata(row) - tmin) / (tmax - tmin)
        Next row

        ReDim mean(col - 1)
        ReDim stdev(col - 1)
        aymax = -9.99999999E+99
        aymin = 9.99999999E+99
        ' Series dv is read from data column dv + 1. Blank cells get the sentinel value and are
        ' left out of the ranges, the count and the sums.
        For dv = 0 To col - 1
            ymax(dv) = -9.99999999E+99
            ymin(dv) = 9.99999999E+99
            ntotal = 0
            sumy = 0
            sumyy = 0
            For row = 0 To m - 1
                If (n = 0) Then
                    coly = gs_data(row, dv + 1)
                Else
                    coly = gf_data(row, dv + 1)
                End If
                If (CStr(coly) <> "") Then
                    ydata(row, dv) = CDbl(coly)
                    If (ymax(dv) < ydata(row, dv)) Then
                        ymax(dv) = ydata(row, dv)
                    End If
                    If (ymin(dv) > ydata(row, dv)) Then
                        ymin(dv) = ydata(row, dv)
                    End If
                    ' aymax and aymin track the range over all series together.
                    If (aymax < ydata(row, dv)) Then
                        aymax = ydata(row, dv)
                    End If
                    If (aymin > ydata(row, dv)) Then
                        aymin = ydata(row, dv)
                    End If
                    ntotal = ntotal + 1
                    sumy = sumy + ydata(row, dv)
                    sumyy = sumyy + ydata(row, dv) ^ 2
                Else
                    ydata(row, dv) = -9.99999999E+99
                End If
            Next row
            ' orgymax/orgymin and zymax/zymin all start as the series' own data range.
            orgymax(dv) = ymax(dv)
            orgymin(dv) = ymin(dv)
            zymax(dv) = ymax(dv)
            zymin(dv) = ymin(dv)
            meany = sumy / ntotal
            ' Population standard deviation as sqrt(mean of squares − square of mean). For 1, 2, 3
            ' that is sqrt(14/3 − 4) ≈ 0.816.
            stdevy = (sumyy / ntotal - meany ^ 2) ^ 0.5
            mean(dv) = meany
            stdev(dv) = stdevy
        Next dv

        ReDim position(col - 1)
        For dv = 0 To col - 1
            position(dv) = 0
        Next dv

        Return 0
ERR1:
        i = 1
        g_message = "基本データの設定に問題があります。(set_basedata)"
        Return (i)
    End Function

    ''' <summary>
    ''' Rescales xdata so the visible window startno..stopno spans 0..1. It needs tdata from
    ''' set_basedata and the window from cmdGraph_Click or the scroll bar. For times 0..99 and a
    ''' window of 10..19, t = 10 maps to 0, t = 19 to 1 and t = 20 to about 1.11.
    ''' </summary>
    Private Function reset_basedata() As Integer
        On Error GoTo ERR0
        g_message = "データ作成に問題があります。"
        Dim i As Integer
        Dim col As Integer
        Dim row As Integer
        Dim ymax, ymin As Double
        Dim m, n As Integer
        If (rdbData1.Checked) Then
            n = 0
        Else
            n = 1
        End If
        If (n = 0) Then
            m = gs_recnumber(0)
            col = gs_varnumber - 1
        Else
            m = gf_nrow
            col = gf_ncol - 1
        End If
        ReDim xdata(m - 1)
        ymax = -9.99999999E+99
        ymin = 9.99999999E+99
        ' ymax and ymin here hold time bounds, taken only over the visible window.
        For row = startno To stopno
            If (tdata(row) <> -9.99999999E+99) Then
                If (ymax < tdata(row)) Then
                    ymax = tdata(row)
                End If
                If (ymin > tdata(row)) Then
                    ymin = tdata(row)
                End If
            End If
        Next row
        ' Every record is rescaled, including those outside the window, which fall below 0 or
        ' above 1. Sentinel times keep the sentinel.
        For row = 0 To m - 1
            If (tdata(row) <> -9.99999999E+99) Then
                xdata(row) = (tdata(row) - ymin) / (ymax - ymin)
            Else
                xdata(row) = -9.99999999E+99
            End If
        Next row

        Return 0
ERR0:
        i = 1
        g_message = "基本データの設定に問題があります。(reset_basedata)"
        Return (i)

    End Function

    ''' <summary>
    ''' If set_basedata fails, the empty Then branch falls through to ERR1, which shows g_message.
    ''' Success leaves early through Exit Sub.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo ERR1
        g_message = "基本グラフ作成に問題があります。"
        cmdGraph.ForeColor = Color.Black
        cmdGraph.Text = "初期グラフ表示"
        Dim i As Integer
        Dim j As Integer
        Dim dv As Integer
        Dim col As Integer
        Dim row As Integer
        If (rdbData1.Checked) Then
            j = 0
        Else
            j = 1
        End If
        i = set_basedata()
        If (i = 1) Then
        Else
            If (j = 0) Then
                row = gs_recnumber(0)
                col = gs_varnumber - 1
            Else
                row = gf_nrow
                col = gf_ncol - 1
            End If
            ' One list entry per y series, named from column dv + 1 so the time column is skipped.
            ReDim vlist(col - 1)
            lstVisual.Items.Clear()
            For dv = 0 To col - 1
                vlist(dv) = 1
                If (j = 0) Then
                    lstVisual.Items.Add("*" & gs_varname(dv + 1))
                Else
                    lstVisual.Items.Add("*" & gf_name(dv + 1))
                End If
            Next dv
            ReDim gyminp(col - 1)
            ReDim gymaxp(col - 1)
            ReDim gywidth(col - 1)
            ReDim gxminp(col - 1)
            ReDim gxmaxp(col - 1)
            graph_notes = 1
            graph_point = 0
            graph_phase = 1
            gxmin = 100
            gxmax = 900
            gymin = 50
            gymax = 920
            ' Splits the vertical range 50–920 into col equal bands. With col = 3 the bands are
            ' 50–340, 340–630 and 630–920, each across x 100–900.
            For dv = 0 To col - 1
                gyminp(dv) = gymin + (gymax - gymin) * dv / col
                gymaxp(dv) = gymin + (gymax - gymin) * (dv + 1) / col
                gywidth(dv) = gymaxp(dv) - gyminp(dv)
                gxminp(dv) = gxmin
                gxmaxp(dv) = gxmax
            Next dv

            ReDim phase(col - 1)
            For dv = 0 To col - 1
                phase(dv) = 0
            Next dv

            ReDim hhandle(col - 1)
            ReDim vhandle(col - 1)
            ReDim thandle(col - 1)
            ' Spreads the three handle positions across each series in steps of 0.2/col or
            ' 0.5/col, from bases 0.1, 0.2 and 0.4.
            For dv = 0 To col - 1
                vhandle(dv) = 0.1 + 0.2 * dv / col
                hhandle(dv) = 0.2 + 0.2 * dv / col
                thandle(dv) = 0.4 + 0.5 * dv / col
            Next dv
            dispgraph = 1
            lblPeriod.Text = "標本周期：" & Format(gf_speriod, "0.00000") & " " & gf_unitname
            ' The display count is capped at the record count, and the start is always reset to
            ' record 0.
            dispno = CInt(Val(txtDispNo.Text))
            If (dispno > row) Then
                dispno = row
                txtDispNo.Text = Format(row)
            End If
            startno = CInt(Val(txtDispStart.Text))
            If (startno <> 0) Then
                startno = 0
                txtDispStart.Text = Format(startno)
            End If
            stopno = startno + dispno - 1
            ' The scroll bar uses a 0–1000 scale. With 500 records and 100 shown, regionsize is
            ' 200 and regionleft is 0.
            regionleft = CInt(1000 * startno / row)
            regionsize = CInt(1000 * dispno / row)
            hsbRegion.Value = regionleft
            hsbRegion.LargeChange = regionsize
            ' Must run after startno and stopno are set, because it rescales time to that window.
            i = reset_basedata()
            If (i = 1) Then GoTo ERR1
            missing = 0
            cmdMissing.ForeColor = Color.Black
            ' gdata holds up to 50 entries and the pre arrays up to 10; a count and current index
            ' of -1 mean empty.
            maxngdata = 50
            ngdata = -1
            cgdata = -1
            ReDim gdata(maxngdata - 1)
            vdisp = 0
            hdisp = 0
            qdisp = 0
            vpointA = get_dpoint(300)
            vpointB = get_dpoint(700)
            ghcurA = 700
            ghcurB = 300
            qpoint = get_dpoint(500)
            cmdVCursor.ForeColor = Color.Black
            cmdHCursor.ForeColor = Color.Black
            cmdQCursor.ForeColor = Color.Black
            maxpre = 10
            npre = -1
            cpre = -1
            ReDim prestartno(maxpre - 1)
            ReDim prestopno(maxpre - 1)
            ReDim prevpA(maxpre - 1)
            ReDim prevpB(maxpre - 1)
            ' Repaints the picture box with the fresh layout.
            pctGraph.Refresh()
            Exit Sub
        End If
ERR1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub hsbRegion_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hsbRegion.Scroll
        On Error GoTo ERR0
        Dim row As Integer
        Dim sno As Integer
        Dim eno As Integer
        If (rdbData1.Checked) Then
            row = gs_recnumber(0)
        Else
            row = gf_nrow
        End If
        dispno = CInt(Val(txtDispNo.Text))
        hsbRegion.LargeChange = CInt(1000 * dispno / row)
        ' Converts the 0–1000 scroll value back to a record. With 500 records, a value of 300
        ' gives start 150, and with 100 shown the end is 249.
        startno = CInt(hsbRegion.Value * row / 1000)
        sno = startno
        eno = sno + dispno - 1
        ' A window past the last record is shifted back to end on it. A value of 950 gives
        ' 475..574, which becomes 400..499.
        If (eno > row - 1) Then
            eno = row - 1
            sno = eno - dispno + 1
            startno = sno
            stopno = eno
        Else
            If (sno < 0) Then
                sno = 0
                eno = sno + dispno - 1
            Else
                startno = sno
                stopno = eno
            End If
        End If
        ' The start box is rewritten only when scrollonly is 0, and changeonly is 2 just for the
        ' duration of that write.
        If (scrollonly = 0) Then
            changeonly = 2
            txtDispStart.Text = Format(startno)
            changeonly = 0
        End If
        Exit Sub
ERR0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
