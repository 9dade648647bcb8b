' Draws a grouped scatter plot from g_resgraphdata onto gimage, where column 0 holds the point
' label, column 1 the group name, and columns 2 and 3 the X and Y values. It first builds a sorted
' list of distinct group names, then derives axis scales from stat_scale or from the user's gs_*
' settings, and writes the final scales back into gs_first, gs_last and gs_width. Points, optional
' labels, optional cluster centres, the axes and the tick labels are then drawn in that order.
' Positions are computed in a 1000-unit virtual space and multiplied by xratio and yratio. Option
' Compare Text makes the group-name and "@" comparisons case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	' グラフ作成関連

Private Function disp_mscat_predict() As Integer
    ' Any runtime error jumps to the handler, which returns 1 and sets g_message; a clean run
    ' returns 0.
    On Error GoTo disp_mscat_predict_err

    Dim wstr As String, wi(), chk As Integer
    Dim i, j, k As Integer, iflag As Integer
    Dim tt1, tt2 As Double
    Dim grmin(), grmax(), gx1(), grdiv(), grs(), catmax(), catmin() As Double, grr() As Integer
    Dim gxt, gyt As Double
    ' When graph_image is 1, g_bmp is drawn first as the background so the plot sits on top of it.
    If graph_image = 1 Then
        gimage.DrawImage(g_bmp, 0, 0, pctGraph.Width, pctGraph.Height)
    End If
    '項目名の作成
    Dim str(g_resgraphrow) As String
    Dim jj As Integer
    ' str(0) is seeded with the first group name that is not "@", so the "@" group can only be
    ' added at the end.
    For k = 0 To g_resgraphrow - 1
        If CStr(g_resgraphdata(k + 1, 1)) <> "@" Then
            str(0) = g_resgraphdata(k + 1, 1)
            Exit For
        End If
    Next k
    Dim chkj As Integer
    chkj = 0
    jj = 1
    For i = 1 To g_resgraphrow
        chk = 0
        For j = 0 To jj - 1
            If CStr(g_resgraphdata(i, 1)) = str(j) Then
                chk = 1
                Exit For
            End If
        Next j
        ' Group names not yet in str are appended; a "@" row only raises chkj, so "@" gets exactly
        ' one slot after the loop.
        If chk = 0 And CStr(g_resgraphdata(i, 1)) <> "@" Then
            str(jj) = g_resgraphdata(i, 1)
            jj = jj + 1
        ElseIf chk = 0 And CStr(g_resgraphdata(i, 1)) = "@" Then
            chkj = 1
        End If
    Next i
    If chkj = 1 Then
        ReDim Preserve str(0 To jj)
        str(jj) = "@"
        jj = jj + 1
    Else
        ReDim Preserve str(0 To jj - 1)
    End If
    'ソート開始
    Dim b_str(0 To jj - 1) As String
    Dim b_bet(0 To jj - 1) As Integer
    For j = 0 To jj - 1
        b_str(j) = str(j)
    Next j
    ' A return value of 1 from str_bubble_sort is treated as failure. Because the sort can move
    ' "@" away from the end, group indices always refer to the sorted order.
    chkj = str_bubble_sort(jj, b_str, b_bet, 0)
    If chkj = 1 Then
        GoTo disp_mscat_predict_err
    End If
    For j = 0 To jj - 1
        str(j) = b_str(j)
    Next j
    'ソート完了。
    '項目の対応点を記録する
    Dim bet(0 To g_resgraphrow - 1) As Integer
    ' bet maps each row (0-based) to its group's index in the sorted list, which later picks the
    ' row's colour.
    For i = 1 To g_resgraphrow
        For j = 0 To jj - 1
            If CStr(g_resgraphdata(i, 1)) = str(j) Then
                bet(i - 1) = j
            End If
        Next j
    Next i

    ReDim catmax(1)
    ReDim catmin(1)
    For k = 0 To 1
        catmax(k) = g_resgraphdata(1, k + 2)
        catmin(k) = g_resgraphdata(1, k + 2)
        For i = 2 To g_resgraphrow
            If catmax(k) < g_resgraphdata(i, k + 2) Then
                catmax(k) = g_resgraphdata(i, k + 2)
            End If
            If catmin(k) > g_resgraphdata(i, k + 2) Then
                catmin(k) = g_resgraphdata(i, k + 2)
            End If
        Next i
    Next k
    ReDim grmin(1)
    ReDim grmax(1)
    ReDim grdiv(1)
    ReDim grr(1)
    ReDim grs(1)
    For k = 0 To 1
        ' stat_scale supplies gs_init and gs_div as the default start and step for the axis.
        iflag = stat_scale(catmin(k), catmax(k))
        If iflag = 1 Then
            GoTo disp_mscat_predict_err
        End If
        grmin(k) = gs_init
        grdiv(k) = gs_div
        grs(k) = catmax(k)
        If gs_axismode = 1 Then
            ' -9.99999999E+99 marks a setting the user left unset, so the computed default stays.
            If gs_first(k) <> -9.99999999E+99 Then
                grmin(k) = gs_first(k)
            End If
            If gs_width(k) <> -9.99999999E+99 Then
                grdiv(k) = gs_width(k)
            End If
            If gs_last(k) <> -9.99999999E+99 Then
                ' The tiny subtraction stops a user-set end that falls exactly on a tick from
                ' adding an extra step.
                grs(k) = gs_last(k) - 0.000000000002
            End If
        End If
        grr(k) = 0
        tt1 = grmin(k)
        ' This loop counts the steps needed to reach grs, with g_err0 as the tolerance. For
        ' example, grmin 0, grdiv 10 and grs 35 give grr 4 and grmax 40.
        Do Until grs(k) - tt1 + g_err0 <= 0
            tt1 = tt1 + grdiv(k)
            grr(k) = grr(k) + 1
        Loop
        grmax(k) = tt1
    Next k
    For k = 0 To 1
        gs_first(k) = grmin(k)
        gs_last(k) = grmax(k)
        gs_width(k) = grdiv(k)
    Next k
    ReDim wi(1)
    ReDim gx1(1)
    ' gx1(0) is the X position of the Y axis, and wi holds the tick index at zero. It is 0 when
    ' the whole range is positive and grr when the whole range is negative.
    If grmin(0) >= 0 Then
        gx1(0) = 100
        wi(0) = 0
    Else
        If grmax(0) <= 0 Then
            gx1(0) = 850
            wi(0) = grr(0)
        Else
            ' The axis crosses at zero. For example, with grmin -20, grdiv 10 and grr 4, the axis
            ' sits at 100+187.5*2=475 and wi is 2.
            gx1(0) = 100 + (750 / grr(0)) * (-grmin(0)) / grdiv(0)
            wi(0) = Int((-grmin(0)) / grdiv(0) + g_err0)
        End If
    End If
    If grmin(1) >= 0 Then
        gx1(1) = 100
        wi(1) = 0
    Else
        If grmax(1) <= 0 Then
            gx1(1) = 900
            wi(1) = grr(1)
        Else
            gx1(1) = 100 + (800 / grr(1)) * (-grmin(1)) / grdiv(1)
            wi(1) = Int((-grmin(1)) / grdiv(1) + g_err0)
        End If
    End If
    ' This converts the offset into a downward screen Y. For example, a Y range of -20 to 20 puts
    ' the X axis at 1000-500=500.
    gx1(1) = 1000 - gx1(1)

    ReDim catmax(0 To jj - 1)
    ReDim catmin(0 To jj - 1)

    For j = 0 To jj - 1
        catmax(j) = -9.99999999E+99
        catmin(j) = 9.99999999E+99
    Next j
    'ここからMサーチの対象データの最大・最小値が、jjの韜で得られる。
    For i = 0 To g_resgraphrow - 1
        If catmax(bet(i)) < g_resgraphdata(i + 1, 2) Then
            catmax(bet(i)) = g_resgraphdata(i + 1, 2)
        End If
        If catmin(bet(i)) > g_resgraphdata(i + 1, 2) Then
            catmin(bet(i)) = g_resgraphdata(i + 1, 2)
        End If
        mybrush.Color = gr_color(bet(i) Mod 16)
        mypen.Color = gr_color(bet(i) Mod 16)
        ' Plot X runs from 100 to 850, and plot Y runs from 900 (minimum) up to 100 (maximum).
        tt1 = 100 + (g_resgraphdata(i + 1, 2) - grmin(0)) / (grmax(0) - grmin(0)) * 750
        tt2 = 900 - (g_resgraphdata(i + 1, 3) - grmin(1)) / (grmax(1) - grmin(1)) * 800
        ' Rows whose label starts with "#" are skipped, both here and in the label loop.
        If SLeft(g_resgraphdata(i + 1, 0), 1) <> "#" Then
            ' The first graph_npredict rows are drawn with plotpoint mode 1, and the rest with
            ' mode 0.
            If i < graph_npredict Then
                plotpoint(1, tt1 * xratio, tt2 * yratio)
            Else
                plotpoint(0, tt1 * xratio, tt2 * yratio)
            End If
        End If
    Next i
    mybrush.Color = g_color(0)
    '多重散布図の記号の付与

    If graph_label = 1 Then
        For i = 0 To g_resgraphrow - 1
            tt1 = 100 + (g_resgraphdata(i + 1, 2) - grmin(0)) / (grmax(0) - grmin(0)) * 750
            tt2 = 900 - (g_resgraphdata(i + 1, 3) - grmin(1)) / (grmax(1) - grmin(1)) * 800
            mygx = (tt1 + 3) * xratio
            mygy = (tt2 + 3) * yratio
            If SLeft(g_resgraphdata(i + 1, 0), 1) <> "#" Then
                ' Without graph_strcolor, labels keep the g_color(0) brush that was set before
                ' this block.
                If graph_strcolor = 1 Then
                    mybrush.Color = gr_color(bet(i) Mod 16)
                End If
                gimage.DrawString(g_resgraphdata(i + 1, 0), myfont, mybrush, mygx, mygy)
            End If
        Next i
    End If

    ' For graph type 46, each of the g_ncluster centres in gs_mean2 is drawn as a filled 10-pixel
    ' circle.
    If g_graphtype = 46 Then
        For k = 0 To g_ncluster - 1
            mybrush.Color = g_color(4)
            mypen.Color = g_color(4)
            tt1 = 100 + ((gs_mean2(k, 0) - grmin(0)) / (grmax(0) - grmin(0))) * 750
            tt2 = 900 - ((gs_mean2(k, 1) - grmin(1)) / (grmax(1) - grmin(1))) * 800
            mygx = tt1 * xratio
            mygy = tt2 * yratio
            gimage.FillEllipse(mybrush, mygx - 5, mygy - 5, 10, 10)
        Next k
    End If

    mypen.Color = g_color(0)
	mybrush.Color = g_color(0)
    'X軸
    mygx1 = 50 * xratio
	mygy1 = gx1(1) * yratio
	mygx2 = 900 * xratio
	mygy2 = gx1(1) * yratio
	gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

	'y軸
    mygx1 = gx1(0) * xratio
	mygy1 = 50 * yratio
	mygx2 = gx1(0) * xratio
	mygy2 = 950 * yratio
	gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

    '目盛り値
    wstr = repdecimal(grdiv(0))
    ' There are grr+1 ticks, so both end values are labelled.
    For i = 0 To grr(0)
		tt1 = 100 + (i * 750) / grr(0)
		mygx1 = tt1 * xratio
        mygy1 = gx1(1) * yratio
		mygx2 = tt1 * xratio
        mygy2 = (gx1(1) + 10) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        mygx = (tt1 + 5) * xratio
        mygy = (gx1(1) + 15) * yratio
        gimage.DrawString(Format(grmin(0) + grdiv(0) * i, wstr), myfont, mybrush, mygx, mygy)
    Next i

    '目盛り値
    wstr = repdecimal(grdiv(1))
    For i = 0 To grr(1)
        tt2 = 900 - (i * 800) / grr(1)
        mygx1 = gx1(0) * xratio
        mygy1 = tt2 * yratio
        mygx2 = (gx1(0) - 10) * xratio
        mygy2 = tt2 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        ' Y labels are right-aligned against gx1(0)-22 by subtracting the text width, and centred
        ' vertically by subtracting half the font height.
        tt1 = gx1(0) - 22
        gxt = gtextwidth(Format(grmin(1) + grdiv(1) * i, wstr), myfont.Size)
        gyt = myfont.Height / 2
        ' The label at the zero tick (index wi(1)) is skipped.
        If i <> wi(1) Then
            mygx = tt1 * xratio - gxt
            mygy = tt2 * yratio - gyt
            gimage.DrawString(Format(grmin(1) + grdiv(1) * i, wstr), myfont, mybrush, mygx, mygy)
        End If
    Next i

    mypen.Color = Color.Black
    disp_mscat_predict = 0
    Exit Function
disp_mscat_predict_err:
    disp_mscat_predict = 1
    g_message = "多重散布図の描画に問題があります。(disp_mscat_predict)"
	Exit Function
End Function

End Class
