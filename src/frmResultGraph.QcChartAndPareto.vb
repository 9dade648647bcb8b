' Draws two chart types onto the shared graphics surface gimage from the grid g_resgraphdata, in
' which column 0 holds item labels and row 1 is the first data row: a QC control chart and a
' Pareto chart. Both call set_yaxis first and then read yfirst, ylast, ydiv and ynd to map values
' to a logical 1000-unit canvas. On that canvas y=900 is the bottom and y=100 the top, and every
' point is scaled by xratio and yratio before drawing. Each function returns 0 on success, or 1
' with g_message set on any error.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	Private Function disp_qcchart() As Integer
		'QC管理図
		On Error GoTo errdisp_qcchart
		
        Dim i As Integer, j As Integer, k As Integer, f As Integer
		Dim ax As Double
		Dim gy As Double
        Dim stry As String
        Dim xmin As Double, xmax As Double, x1st As Double
        Dim ymin As Double, ymax As Double
        Dim y1st As Object, y2nd As Object
        Dim y As Object
        Dim ucldisc() As Integer
        Dim yinc As Object
        Dim xstart As Double, xinc As Double, yvalue As Double, xend As Double
        Dim disp_max As Integer, xlast As Double
        Dim xstart1 As Double, yvalue1 As Double, rank1 As Double, rank2 As Double
		
        ' Seeds ymin and ymax from the first non-empty cell in column 1, so the scan below starts
        ' from a real value.
        For i = 0 To g_resgraphrow - 1
            If CStr(g_resgraphdata(i + 1, 1)) <> "" Then
                ymin = g_resgraphdata(i + 1, 1)
                ymax = g_resgraphdata(i + 1, 1)
                Exit For
            End If
        Next
        For j = 0 To g_resgraphcol - 1
            For i = 0 To g_resgraphrow - 1
                If CStr(g_resgraphdata(i + 1, j + 1)) <> "" Then
                    ' After this loop ymax holds the largest value and ymin the smallest, so
                    ' set_yaxis below receives the lower bound first, as in disp_pareto.
                    If ymax < g_resgraphdata(i + 1, j + 1) Then ymax = g_resgraphdata(i + 1, j + 1)
                    If ymin > g_resgraphdata(i + 1, j + 1) Then ymin = g_resgraphdata(i + 1, j + 1)
                End If
            Next
        Next
        ' set_yaxis returning 1 is treated as failure. From here on yfirst, ylast, ydiv and ynd
        ' are read to place values.
        f = set_yaxis(ymin, ymax)
        If f = 1 Then GoTo errdisp_qcchart
        disp_max = g_resgraphrow
        ' With notes shown, the plot area stops 30 units left of gexpx instead of at x=900.
        If graph_notes = 0 Then
            xlast = 900
        Else
            set_gexp()
            xlast = gexpx - 30
        End If
        ' rank2 is the y coordinate of the horizontal axis, and rank1 is the value lying on it.
        ' With yfirst=-10 and ylast=30, zero sits at 900-10/40*800=700.
        If yfirst >= 0 Then
            rank1 = yfirst
            rank2 = 900
        Else
            If ylast <= 0 Then
                rank1 = ylast
                rank2 = 100
            Else
                rank1 = 0
                rank2 = 900 - (0 - yfirst) / (ylast - yfirst) * 800
            End If
        End If
        ' At least two rows are needed because xinc divides by disp_max-1. For example, 5 rows
        ' with xlast=900 give xinc=200.
        If disp_max <= 1 Then GoTo errdisp_qcchart
        xinc = (xlast - 100) / (disp_max - 1)
        mypen.Width = 1
        ' Zone bands use column 2 as the centre value, column 3 as the upper limit and column 4 as
        ' the lower limit. For i=3,2,1 each band spans centre ±i/3 of the distance to each limit.
        ' Drawing widest first leaves pink outer thirds, yellow middle thirds and a green inner
        ' third.
        If graph_qcmanage = 1 And graph_ucldisc = 0 And InStr(1, g_resgraphcaption, "Xbar", vbTextCompare) > 0 Then
            xmin = g_resgraphdata(1, 2)
            xmax = g_resgraphdata(1, 3)
            x1st = g_resgraphdata(1, 4)
            xstart = 100 : xend = 900
            For i = 3 To 1 Step -1
                yvalue1 = 900 - (xmin + (xmax - xmin) * i / 3 - yfirst) / (ylast - yfirst) * 800
                yvalue = 900 - (xmin - (xmin - x1st) * i / 3 - yfirst) / (ylast - yfirst) * 800
                mygx1 = xstart * xratio
                mygy1 = yvalue1 * yratio
                mygw = (xend - xstart) * xratio
                mygh = (yvalue - yvalue1) * yratio
                If i = 3 Then
                    mybrush.Color = Color.LightPink
                ElseIf i = 2 Then
                    mybrush.Color = Color.Yellow
                ElseIf i = 1 Then
                    mybrush.Color = Color.LightGreen
                End If
                gimage.FillRectangle(mybrush, mygx1, mygy1, mygw, mygh)
            Next
        End If
        ' ucldisc(k)=1 marks that a limit changes between rows k and k+1, so the data segment
        ' there is skipped. Columns 3 and 4 share this array, and index 0 is never set.
        ReDim ucldisc(g_resgraphrow - 1)
        mypen.Color = g_color(4)
        mypen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        xstart = 100 : xend = 900
        ' With constant limits, row 1 of columns 3 and 4 is drawn as full-width dashed lines.
        ' Column 4 is omitted when it is zero or below.
        If graph_ucldisc = 0 Then
            For i = 3 To 4
                If i = 4 And g_resgraphdata(1, 4) <= 0 Then Exit For
                y = g_resgraphdata(1, i)
                y1st = y
                yvalue1 = 900 - (y - yfirst) / (ylast - yfirst) * 800
                yvalue = yvalue1
                mygx1 = xstart * xratio : mygx2 = xend * xratio
                mygy1 = yvalue1 * yratio : mygy2 = yvalue * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            Next i
        Else
            ' Each run of equal limit values gets its own dashed segment. For limits 5,5,7,7: at
            ' k=2 a segment at 5 spans indexes 0 to 1 and ucldisc(2)=1 is set; at k=3 the last run
            ' at 7 spans 2 to 3.
            For i = 3 To 4
                yinc = 0
                y = g_resgraphdata(1, i)
                For k = 1 To disp_max - 1
                    y1st = g_resgraphdata(k + 1, i)
                    If y <> y1st Then
                        ucldisc(k) = 1
                        y2nd = k - 1
                        xstart = 100 + yinc * xinc
                        xend = 100 + y2nd * xinc
                        yvalue1 = 900 - (y - yfirst) / (ylast - yfirst) * 800
                        yvalue = yvalue1
                        mygx1 = xstart * xratio : mygx2 = xend * xratio
                        mygy1 = yvalue1 * yratio : mygy2 = yvalue * yratio
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        yinc = y2nd + 1
                        y = y1st
                    Else
                        If k = disp_max - 1 Then
                            y2nd = k
                            xstart = 100 + yinc * xinc
                            xend = 100 + y2nd * xinc
                            yvalue1 = 900 - (y - yfirst) / (ylast - yfirst) * 800
                            yvalue = yvalue1
                            mygx1 = xstart * xratio : mygx2 = xend * xratio
                            mygy1 = yvalue1 * yratio : mygy2 = yvalue * yratio
                            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                        End If
                    End If
                Next k
            Next i
        End If
        ' The centre line from column 2 row 1 is drawn solid, still in color 4.
        xstart = 100 : xend = 900
        y = g_resgraphdata(1, 2)
        y1st = y
        yvalue1 = 900 - (y - yfirst) / (ylast - yfirst) * 800
        yvalue = yvalue1
        mygx1 = xstart * xratio : mygx2 = xend * xratio
        mygy1 = yvalue1 * yratio : mygy2 = yvalue * yratio
        mypen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ' Each pass joins point k-1 to point k (rows k and k+1). Cells are read as strings so that
        ' empty cells can be detected. xstart1 and yvalue1 remember the last plotted point so that
        ' a line can bridge gaps.
        mypen.Color = g_color(9)
        mybrush.Color = g_color(9)
        For k = 1 To disp_max - 1
            xstart = 100 + (k - 1) * xinc
            xend = 100 + k * xinc
            y1st = CStr(g_resgraphdata(k, 1))
            y2nd = CStr(g_resgraphdata(k + 1, 1))
            If y1st <> "" And y2nd <> "" Then
                yvalue1 = 900 - (y1st - yfirst) / (ylast - yfirst) * 800
                yvalue = 900 - (y2nd - yfirst) / (ylast - yfirst) * 800
                mygx1 = xstart * xratio : mygy1 = yvalue1 * yratio
                mygx2 = xend * xratio : mygy2 = yvalue * yratio
                ' In discontinuous-limit mode, the segment crossing a limit change is left out,
                ' breaking the line there.
                If graph_ucldisc = 0 Or ucldisc(k) = 0 Then
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                End If
                If graph_point = 1 Then
                    plotpoint(0, xend * xratio, yvalue * yratio)
                    If k = 1 Then
                        plotpoint(0, xstart * xratio, yvalue1 * yratio)
                    End If
                End If
                xstart1 = xend
                yvalue1 = yvalue
            Else
                ' An empty previous cell at k>=2 is bridged by a line from the remembered point to
                ' this one.
                If y1st = "" And y2nd <> "" And k >= 2 Then
                    yvalue = 900 - (y2nd - yfirst) / (ylast - yfirst) * 800
                    mygx1 = xstart1 * xratio : mygy1 = yvalue1 * yratio
                    mygx2 = xend * xratio : mygy2 = yvalue * yratio
                    If graph_ucldisc = 0 Or ucldisc(k) = 0 Then
                        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    End If
                    If graph_point = 1 Then
                        plotpoint(0, xend * xratio, yvalue * yratio)
                    End If
                    xstart1 = xend
                    yvalue1 = yvalue
                Else
                    ' When the first row is empty, the second point is only remembered and marked,
                    ' with no line.
                    If y1st = "" And y2nd <> "" And k = 1 Then
                        yvalue = 900 - (y2nd - yfirst) / (ylast - yfirst) * 800
                        xstart1 = xend
                        yvalue1 = yvalue
                        If graph_point = 1 Then
                            plotpoint(0, xend * xratio, yvalue * yratio)
                        End If
                    Else
                        ' When the first row has a value but the second is empty, only the first
                        ' point is kept as the start for a later bridge.
                        If y1st <> "" And y2nd = "" And k = 1 Then
                            yvalue1 = 900 - (y1st - yfirst) / (ylast - yfirst) * 800
                            xstart1 = xstart
                            yvalue1 = yvalue1
                            If graph_point = 1 Then
                                plotpoint(0, xstart * xratio, yvalue1 * yratio)
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' The horizontal axis is drawn at rank2, so with mixed-sign data it crosses at zero rather
        ' than along the bottom.
        mypen.Color = g_color(0)
        gy = rank2
        mygx1 = 50 * xratio : mygy1 = gy * yratio '横軸
        mygx2 = (xlast + 50) * xratio : mygy2 = gy * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy1)
        mygx1 = 100 * xratio : mygy1 = 50 * yratio
        mygx2 = 100 * xratio : mygy2 = 950 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) '左側たて軸
        ' A tick is drawn only for non-empty labels. Each label is centred under its tick, except
        ' the first, which starts at the tick.
        For i = 0 To (g_resgraphrow - 1) '項目の線を表示
            ax = 100 + i * (xlast - 100) / (disp_max - 1)
            mygx1 = ax * xratio : mygy1 = gy * yratio
            mygx2 = ax * xratio : mygy2 = (gy + 10) * yratio
            If g_resgraphdata(i + 1, 0) <> "" Then gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            If i = 0 Then
                mygx = ax * xratio
            Else
                mygx = ax * xratio - gtextwidth(g_resgraphdata(i + 1, 0), myfont.Size) / 2
            End If
            mygy = (gy + 15) * yratio
            gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mysbrush, mygx, mygy)
        Next i
        ' stry is the Format pattern derived from ydiv, used for every y label below.
        stry = repdecimal(ydiv)

        ' ynd+1 ticks are spaced 800/ynd apart. With ynd=4 they fall at 900, 700, 500, 300 and
        ' 100, with labels right-aligned to x=78.
        For k = 0 To ynd '縦軸
            gy = 900 - (k * 800) / ynd
            mygx1 = 100 * xratio : mygy1 = gy * yratio
            mygx2 = 90 * xratio : mygy2 = gy * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = 78 * xratio - gtextwidth(Format(yfirst + ydiv * k, stry), myfont.Size)
            ' The label whose value equals rank1 (within g_err0) is lifted just above its tick
            ' instead of being centred on it.
            If Math.Abs(yfirst - rank1 + ydiv * k) > g_err0 Then
                mygy = gy * yratio - myfont.Height / 2
            Else
                mygy = (gy - 2) * yratio - myfont.Height
            End If
            gimage.DrawString(Format(yfirst + ydiv * k, stry), myfont, mysbrush, mygx, mygy)
        Next k
		Exit Function

' Reached on any runtime error or when the checks above jump here. The function returns 1 and
' leaves the message for the caller.
errdisp_qcchart: 
		disp_qcchart = 1
        g_message = "QC管理図の描画に問題があります。(disp_qcchart)"
		
	End Function
	
	Private Function disp_pareto() As Integer
		'パレート図
		On Error GoTo errdisp_bar
		Dim i As Integer
        Dim gx, gy As Double
        Dim sf As StringFormat
        Dim stry As String
        Dim sum As Double
        Dim disp_max As Integer, disp_zen As Double, disp_seq As Double
        Dim y1st, y2nd, y3rd, y1st_sum, rank1 As Double
        Dim gw As Double
        Dim x1, x_cut, x_height, x_pitch As Double

        sf = New StringFormat()

        ' CDbl is applied to every cell in column 1, so a non-numeric cell raises an error and
        ' ends in errdisp_bar. The total sum becomes the top of the y axis range.
        sum = 0
        For i = 0 To g_resgraphrow - 1
            sum = sum + CDbl(g_resgraphdata(i + 1, 1))
        Next
        i = set_yaxis(0, sum)
        If i = 1 Then GoTo errdisp_bar
        disp_max = g_resgraphrow
        disp_zen = 900
        ' When labels are rotated or vertical, the baseline moves up to 800 to leave room for
        ' them.
        If graph_xvertical = 0 Then
            disp_seq = 900
        Else
            disp_seq = 800
        End If
        x_cut = 1 '幅は等幅
        x1 = (1 - x_cut) / 2 : y1st_sum = 0
        ' With x_cut=1, bars fill the whole pitch with no gap. Four items give x_pitch=800/4=200.
        x_pitch = (disp_zen - 100) / disp_max : x_height = x_pitch * x_cut
        mypen.Color = g_color(0) : mybrush.Color = g_color(3)
        For i = 0 To disp_max - 1
            gx = 100 + (i + x1) * x_pitch
            y1st = g_resgraphdata(i + 1, 1)
            ' Each bar runs from its value's y coordinate down to the baseline disp_seq, and gmin
            ' picks the upper edge.
            y2nd = disp_seq - (y1st - yfirst) / (ylast - yfirst) * (disp_seq - 100)
            y3rd = disp_seq
            mygx = gx * xratio
            mygy = gmin(y2nd, y3rd) * yratio
            mygw = x_height * xratio
            mygh = Math.Abs(y2nd - y3rd) * yratio
            gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
            gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
        Next i
        ' Column 2 is read as a cumulative fraction scaled to the height of sum. With yfirst=0,
        ' ylast=60, sum=50 and disp_seq=900, the fraction 0.5 maps to 900-0.5*50/60*800≈566.7.
        ' Each segment runs from the previous fraction at the bar's left edge to this one at its
        ' right edge.
        rank1 = 0 : y1st_sum = 0
        mypen.Color = g_color(4) : mybrush.Color = g_color(4)
        For i = 0 To disp_max - 1
            gx = 100 + (i + x1) * x_pitch
            y1st = disp_seq - rank1 * (sum - yfirst) / (ylast - yfirst) * (disp_seq - 100)
            y2nd = g_resgraphdata(i + 1, 2)
            y3rd = disp_seq - y2nd * (sum - yfirst) / (ylast - yfirst) * (disp_seq - 100)
            mygx1 = gx * xratio : mygy1 = y1st * yratio
            mygx2 = (gx + x_pitch) * xratio : mygy2 = y3rd * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            ' A 4-pixel square marks each segment end except the last.
            If i < disp_max - 1 Then gimage.FillRectangle(mybrush, mygx2 - 2, mygy2 - 2, 4, 4)
            rank1 = y2nd
        Next
        mypen.Color = g_color(0) : mybrush.Color = g_color(0)
        gy = disp_seq
        mygx1 = 50 * xratio : mygy1 = gy * yratio '横軸
        mygx2 = (disp_zen + 5) * xratio : mygy2 = gy * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        mygx1 = 100 * xratio : mygy1 = 50 * yratio
        mygx2 = 100 * xratio : mygy2 = (disp_seq + 50) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) '左側たて軸
        ' The right axis at x=900 carries the percentage scale drawn at the end.
        mygx1 = 900 * xratio : mygy1 = 50 * yratio
        mygx2 = 900 * xratio : mygy2 = (disp_seq + 50) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2) '右側たて軸
        For i = 0 To (disp_max - 1) '項目の線を表示
            gx = 100 + i * (disp_zen - 100) / disp_max
            mygx1 = gx * xratio : mygy1 = gy * yratio
            mygx2 = gx * xratio : mygy2 = (gy + 10) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            gw = gtextwidth(g_resgraphdata(i + 1, 0), myfont.Size) / 2
            ' graph_xvertical chooses the label layout: 0 draws labels flat and centred, values
            ' below 90 rotate them by that angle, values from 90 up to 91 rotate them 90 degrees,
            ' and anything larger uses vertical text direction.
            If graph_xvertical = 0 Then
                mygx = (gx + x_pitch / 2) * xratio - gw
                mygy = (gy + 15) * yratio
                gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mysbrush, mygx, mygy)
            Else
                If graph_xvertical < 90 Then
                    mygx = (gx + x_pitch / 3) * xratio
                    mygy = (gy + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)
                    gimage.RotateTransform(graph_xvertical)
                    gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mysbrush, 0, 0)
                    ' The transform is reset after each rotated label so that later drawing is not
                    ' rotated.
                    gimage.ResetTransform()
                ElseIf graph_xvertical < 91 Then
                    mygx = (gx + x_pitch / 2) * xratio + myfont.Height / 2
                    mygy = (gy + 15) * yratio
                    gimage.TranslateTransform(mygx, mygy)
                    gimage.RotateTransform(90)
                    gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mysbrush, 0, 0)
                    gimage.ResetTransform()
                Else
                    sf.FormatFlags = StringFormatFlags.DirectionVertical
                    mygx = (gx + x_pitch / 2) * xratio - myfont.Height / 2
                    mygy = (gy + 15) * yratio
                    gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mybrush, mygx, mygy, sf)
                End If
            End If
        Next i
        stry = repdecimal(ydiv)
        For i = 0 To ynd '縦軸
            gy = disp_seq - i * (disp_seq - 100) / ynd
            mygx1 = 100 * xratio : mygy1 = gy * yratio
            mygx2 = 90 * xratio : mygy2 = gy * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            If graph_percent = 0 Then
                gw = gtextwidth(Format(yfirst + ydiv * i, stry), myfont.Size)
            Else
                gw = gtextwidth(Format((yfirst + ydiv * i) * 100, "") & "%", myfont.Size)
            End If
            ' y1st_sum stays 0 here, so only the label whose value is zero (within g_err0) is left
            ' out.
            If Math.Abs(yfirst - y1st_sum + ydiv * i) > g_err0 Then
                mygx = 78 * xratio - gw
                mygy = gy * yratio - myfont.Height / 2
                If graph_percent = 0 Then
                    gimage.DrawString(Format(yfirst + ydiv * i, stry), myfont, mysbrush, mygx, mygy)
                Else
                    gimage.DrawString(Format((yfirst + ydiv * i) * 100, "") & "%", myfont, mysbrush, mygx, mygy)
                End If
            End If
        Next i
        ' Eleven ticks from 0% to 100% use the same scaling as the cumulative line, so 100% lines
        ' up with the height of sum.
        For i = 0 To 10
            gy = disp_seq - (i * (sum - yfirst) / (ylast - yfirst) * (disp_seq - 100)) / 10
            mygx1 = 900 * xratio : mygy1 = gy * yratio
            mygx2 = 910 * xratio : mygy2 = gy * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx = 915 * xratio : mygy = gy * yratio - myfont.Height / 2
            gimage.DrawString(Format(i * 10, "") & "%", myfont, mysbrush, mygx, mygy)
        Next i
        sf.Dispose()
		Exit Function
		
' Sets the failure code and message, and releases the StringFormat if it was created.
errdisp_bar: 
		disp_pareto = 1
        g_message = "棒グラフの描画に問題があります。(disp_bar)"
        If sf IsNot Nothing Then sf.Dispose()
		
	End Function
End Class
