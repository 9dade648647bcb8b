' Draws a line chart whose X positions come from numeric values in column 0 of
' Main.g_resgraphdata, with one series for each further column and series names in row 0. It finds
' the data range of each axis, asks Stat.stat_scale for a rounded start and step, and applies any
' fixed axis settings. It then steps out to a grid end and writes the resolved axis back into
' Stat. Drawing onto gimage uses a logical area of 100 to xnd across and 900 (bottom) to 100
' (top), scaled by xratio and yratio, in this order: grid, series, axes, tick labels, legend. The
' result is 0 on success; 1 on failure, with Main.g_message set.
Option Compare Text

Partial Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form

#Region "グラフ描画用_変数の宣言"

#Region "_グラフ描画_折れ線グラフ(X=free)"

    '*********************************************
    '関数名  :disp_linexfree
    '機能    :折れ線グラフの描画を行う。
    '返り値  :0:正常終了 1:異常終了
    '*********************************************
    Private Function disp_linexfree() As Integer

        ' Any runtime error jumps to lblError, including a cell that is not blank but cannot
        ' convert to Double.
        On Error GoTo lblError

        Dim i, j, k, g As Integer
        Dim xmin(1), xmax(1) As Double                '原系列での最大値と最小値(0:X 1:Y)
        Dim xstart, ystart, xend, yend As Double
        Dim ch_y(1) As String
        Dim xvalue1, xvalue2, yvalue1, yvalue2 As Object
        ' gxr and gxrs hold the logical X and Y of the two ends of the current segment; a blank X
        ' cell leaves its slot holding the value from an earlier row.
        Dim gxr(0 To 1) As Double
        Dim gxrs(0 To 1) As Double
        'グラフ座標用
        Dim lxmin() As Double
        Dim lxmax() As Double
        Dim lxdsp() As Double
        Dim lsp() As Integer
        Dim xsp() As Double
        Dim xx0, yy As Double

        Dim yyy As Double

        Dim sf As New StringFormat '//<AK0014>
        Dim xnd As Double
        Dim xnn As Integer
        ' pntx and pnty remember the last point placed, so a line can bridge blank rows.
        Dim pntx As Double
        Dim pnty As Double

        '↓<V651>**********************************************************
        xmax(0) = -1.0E+20
        ' Sentinels: if every X cell is blank, they reach stat_scale unchanged.
        xmin(0) = 1.0E+20

        'グラフに必要な軸情報を設定する
        For j = 1 To Main.g_resgraphrow
            ' Blank cells are skipped, so gaps never stretch the range.
            If CType(Main.g_resgraphdata(j, 0), String) <> "" Then
                If xmax(0) < (Main.g_resgraphdata(j, 0)) Then xmax(0) = CType(Main.g_resgraphdata(j, 0), Double)
                If xmin(0) > (Main.g_resgraphdata(j, 0)) Then xmin(0) = CType(Main.g_resgraphdata(j, 0), Double)
            End If
        Next

        xmax(1) = -1.0E+20
        xmin(1) = 1.0E+20
        ' Y range is pooled over all series, so every series shares one vertical scale.
        For i = 1 To Main.g_resgraphcol
            For j = 1 To Main.g_resgraphrow
                If CType(Main.g_resgraphdata(j, i), String) <> "" Then
                    If xmax(1) < (Main.g_resgraphdata(j, i)) Then xmax(1) = CType(Main.g_resgraphdata(j, i), Double)
                    If xmin(1) > (Main.g_resgraphdata(j, i)) Then xmin(1) = CType(Main.g_resgraphdata(j, i), Double)
                End If
            Next
        Next
        '↑<V651>**********************************************************

        ReDim lxmin(1)
        ReDim lxmax(1)
        ReDim lxdsp(1)
        ReDim lsp(1)
        ReDim xsp(1)
        For i = 0 To 1
            ' A return of 1 aborts the whole chart; otherwise the rounded start and step are read
            ' from Stat.gs_init and Stat.gs_div.
            k = Stat.stat_scale(xmin(i), xmax(i))
            If k = 1 Then GoTo lblError
            '↓<0008>*************************************************************************
            lxmin(i) = Stat.gs_init
            lxdsp(i) = Stat.gs_div
            ' Unless a fixed end is set, the axis must reach the data maximum, which xmax holds.
            lxmax(i) = xmax(i)

            ' In axis mode 1, each fixed start, step or end replaces the computed one only when it
            ' differs from the -9.99999999E+99 sentinel.
            If Stat.gs_axismode = 1 Then
                If Stat.gs_first(i) <> -9.99999999E+99 Then lxmin(i) = Stat.gs_first(i)
                If Stat.gs_width(i) <> -9.99999999E+99 Then lxdsp(i) = Stat.gs_width(i)
                '↓<V08_01>
                If Stat.gs_last(i) <> -9.99999999E+99 Then lxmax(i) = Stat.gs_last(i) - 2.0E-12
                '↑<V08_01>
            End If

            ' Steps from the start by the division until the end is reached, within Mutil.g_err0;
            ' xsp becomes the first grid value at or past it. Example: start 0, step 2, end 7
            ' gives 0,2,4,6,8, so lsp=4 and xsp=8.
            lsp(i) = 0
            xx0 = lxmin(i)
            Do Until ((lxmax(i) - xx0 + Mutil.g_err0) <= 0)
                xx0 = xx0 + lxdsp(i)
                lsp(i) = lsp(i) + 1
            Loop
            xsp(i) = xx0
            '↑<0008>**********************************************************************
        Next

        '設定軸を再設定する
        For i = 0 To 1
            ' Overwrites the shared Stat settings, so afterwards gs_last holds the stepped end
            ' xsp, not the raw end.
            Stat.gs_first(i) = lxmin(i)
            Stat.gs_last(i) = xsp(i)
            Stat.gs_width(i) = lxdsp(i)
        Next

        ' Without a legend the plot reaches logical x 900; with one, set_gexp is called first and
        ' the plot stops 30 left of the legend's gexpx.
        If (graph_notes = 0) Then
            xnd = 900
        Else
            Call set_gexp()
            xnd = gexpx - 30
        End If
        yyy = 900

        Dim yy0 As Double  'Ｘ軸インターセクト値
        Dim yyaxis As Double  'Ｘ軸を描くグラフ上の位置
        ' Picks where the X axis crosses. Example: Y from -10 to 30 puts zero at 900 - (10/40)*800
        ' = 700.
        If (lxmin(1) >= 0) Then
            yy0 = lxmin(1) 'グラフ上に０が無いときはグラフ一番下をX軸とする。
            yyaxis = yyy
        Else
            If ylast <= 0 Then yy0 = xsp(1) : yyaxis = 100 Else yy0 = 0 : yyaxis = yyy - (((0 - lxmin(1)) / (xsp(1) - lxmin(1))) * (yyy - 100)) 'グラフ一番下より下に０があるときは０がX軸とする。
        End If

        '目盛り設定
        If (graph_subaxis = 1) Then
            '目盛り数によってピッチを変える。
            ynd = ((xsp(1) - lxmin(1)) / (lxdsp(1))) + 1
            ' Grid lines use colour 8; the pen returns to colour 0 afterwards.
            mypen.Width = 1
            mypen.Color = Main.g_color(8)
            'Y値ラベル文字列のフォーマットを設定(0.00等の書式で始めに書式を作っておく。
            '文字列全てにフォーマットかける際に、大きいと小数点下二けた、小さいと３けたにとか)
            ch_y(1) = Mutil.repdecimal(lxdsp(1)) '全体での最大、最小からのフォーマットとする。
            ' Evenly spaced horizontal grid lines from bottom to top. Example: -10 to 30 in steps
            ' of 10 gives ynd=5, with lines at 900, 700, 500, 300 and 100.
            For i = 0 To ynd - 1
                yy = yyy - ((yyy - 100) * i / (ynd - 1))
                mygx1 = 100 * xratio : mygy1 = yy * yratio
                mygx2 = (xnd + 20) * xratio : mygy2 = yy * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            Next
            mypen.Width = 1
            mypen.Color = Main.g_color(0)
        End If
        '折れ線グラフ実行
        mypen.Width = 1
        Dim ia As Integer
        ' Series ia reads column ia+1; colours repeat every 16 series.
        For ia = 0 To Main.g_resgraphcol - 1
            mypen.Color = Main.gr_color(ia Mod 16)
            mybrush.Color = Main.gr_color(ia Mod 16)
            ' Each pass handles the segment from row g to row g+1, so fewer than two data rows
            ' draws no lines.
            For g = 1 To Main.g_resgraphrow - 1
                xvalue1 = Main.g_resgraphdata(g, 0)
                xvalue2 = Main.g_resgraphdata(g + 1, 0)
                If CType(xvalue1, String) <> "" Then
                    ' Linear map onto 100..xnd. Example: range 0..8 with xnd=900 puts x=4 at 100 +
                    ' 0.5*800 = 500.
                    gxr(0) = 100 + ((xvalue1 - lxmin(0)) / (xsp(0) - lxmin(0))) * (xnd - 100)
                End If
                If CType(xvalue2, String) <> "" Then
                    gxr(1) = 100 + ((xvalue2 - lxmin(0)) / (xsp(0) - lxmin(0))) * (xnd - 100)
                End If
                yvalue1 = Main.g_resgraphdata(g, ia + 1)
                yvalue2 = Main.g_resgraphdata(g + 1, ia + 1)
                '全てのx,y値があるとき
                If CType(yvalue1, String) <> "" And CType(yvalue2, String) <> "" And _
                              CType(xvalue1, String) <> "" And CType(xvalue2, String) <> "" Then
                    '実データのＹ値をグラフ上の同値に変換
                    If lxmin(1) = xsp(1) Then
                        ' A zero-height Y range would divide by zero, so all points sit on the
                        ' bottom line.
                        gxrs(0) = yyy
                        gxrs(1) = yyy
                    Else
                        ' Subtracting from yyy flips the axis, because screen Y grows downward.
                        gxrs(0) = yyy - ((yvalue1 - lxmin(1)) / (xsp(1) - lxmin(1))) * (yyy - 100)
                        gxrs(1) = yyy - ((yvalue2 - lxmin(1)) / (xsp(1) - lxmin(1))) * (yyy - 100)
                    End If
                    '描画
                    mygx1 = gxr(0) * xratio
                    mygy1 = gxrs(0) * yratio
                    mygx2 = gxr(1) * xratio
                    mygy2 = gxrs(1) * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                    ' The end marker is drawn each time; the start marker only on the first row,
                    ' since later starts were already marked as the previous end.
                    If graph_point = 1 Then
                        Call plotpoint(ia, gxr(1) * xratio, gxrs(1) * yratio)
                        If g = 1 Then
                            Call plotpoint(ia, gxr(0) * xratio, gxrs(0) * yratio)
                        End If
                    End If
                    ' Rows where the first point exists but the second is blank (g>=2) fall
                    ' through every branch below, leaving this remembered point for the next valid
                    ' row to connect to.
                    pntx = gxr(1)
                    pnty = gxrs(1)


                ElseIf (CType(yvalue1, String) = "" Or CType(xvalue1, String) = "") And CType(yvalue2, String) <> "" And _
                       CType(xvalue2, String) <> "" And g >= 2 Then
                    '実データのＹ値をグラフ上の同値に変換
                    If lxmin(1) = xsp(1) Then
                        gxrs(1) = yyy
                    Else
                        gxrs(1) = yyy - ((yvalue2 - lxmin(1)) / (xsp(1) - lxmin(1))) * (yyy - 100)
                    End If
                    '描画
                    mygx1 = pntx * xratio
                    mygy1 = pnty * yratio
                    mygx2 = gxr(1) * xratio
                    mygy2 = gxrs(1) * yratio
                    gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                    If graph_point = 1 Then
                        Call plotpoint(ia, gxr(1) * xratio, gxrs(1) * yratio)
                    End If
                    pntx = gxr(1)
                    pnty = gxrs(1)
                ElseIf (CType(yvalue1, String) = "" Or CType(xvalue1, String) = "") And CType(yvalue2, String) <> "" And _
                           CType(xvalue2, String) <> "" And g = 1 Then
                    '実データのＹ値をグラフ上の同値に変換
                    If lxmin(1) = xsp(1) Then
                        gxrs(1) = yyy
                    Else
                        gxrs(1) = yyy - ((yvalue2 - lxmin(1)) / (xsp(1) - lxmin(1))) * (yyy - 100)
                    End If
                    '描画
                    pntx = gxr(1)
                    pnty = gxrs(1)
                    If graph_point = 1 Then
                        Call plotpoint(ia, gxr(1) * xratio, gxrs(1) * yratio)
                    End If
                ElseIf CType(yvalue1, String) <> "" And CType(xvalue1, String) <> "" And (CType(yvalue2, String) = "" Or _
                CType(xvalue2, String) = "") And g = 1 Then
                    '実データのＹ値をグラフ上の同値に変換
                    If lxmin(1) = xsp(1) Then
                        gxrs(0) = yyy
                    Else
                        gxrs(0) = yyy - ((yvalue1 - lxmin(1)) / (xsp(1) - lxmin(1))) * (yyy - 100)
                    End If
                    '描画
                    pntx = gxr(0)
                    pnty = gxrs(0)
                    If graph_point = 1 Then
                        Call plotpoint(ia, gxr(0) * xratio, gxrs(0) * yratio)
                    End If
                End If
            Next
        Next

        '縦横の車軸設定
        mypen.Width = 1
        mypen.Color = Main.g_color(0)
        ' The horizontal axis is drawn at yyaxis and overhangs the plot by 50 on each side; yy
        ' keeps this height for the X ticks below.
        yy = yyaxis : mygx1 = 50 * xratio : mygy1 = yy * yratio : mygx2 = (xnd + 50) * xratio : mygy2 = yy * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy1)
        ' The vertical axis sits at logical x 100 and overhangs 50 above and below the plot.
        mygx1 = 100 * xratio : mygy1 = 50 * yratio : mygx2 = 100 * xratio : mygy2 = (yyy + 50) * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ' Tick count on X. Example: 0 to 8 in steps of 2 gives 5. One or fewer jumps to the error
        ' path before the division by xnn-1 below.
        xnn = (xsp(0) - lxmin(0)) / (lxdsp(0)) + 1
        If xnn <= 1 Then GoTo lblError
        For j = 0 To xnn - 1
            xstart = 100 + (j * (xnd - 100)) / (xnn - 1)
            mygx1 = xstart * xratio : mygy1 = yy * yratio : mygx2 = xstart * xratio : mygy2 = (yy + 10) * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            '描画
            'X値ラベル文字列のフォーマットを設定(0.00等の書式で始めに書式を作っておく。
            If graph_xvertical = 0 Then

                ' The first label starts at the axis; later ones are centred on their tick using
                ' the measured text width. X labels always use the format "0.0".
                If j = 0 Then
                    mygx = xstart * xratio
                Else
                    mygx = xstart * xratio - Main.gtextwidth(Format(lxmin(0) + lxdsp(0) * j, "0.0"), myfont.Size) / 2
                End If
                mygy = (yy + 15) * yratio
                gimage.DrawString(Format(lxmin(0) + lxdsp(0) * j, "0.0"), myfont, mysbrush, mygx, mygy) '//<AK0020>
            Else

                If j = 0 Then
                    mygx = xstart * xratio
                Else
                    ' Vertical labels are shifted left by half the font height to centre them on
                    ' the tick.
                    mygx = xstart * xratio - myfont.Height / 2 '//<AK0020>
                End If
                mygy = (yy + 15) * yratio
                sf.FormatFlags = StringFormatFlags.DirectionVertical '//<AK0014>
                gimage.DrawString(Format(lxmin(0) + lxdsp(0) * j, "0.0"), myfont, mysbrush, mygx, mygy, sf) '//<AK0020>
            End If
        Next

        'Y値ラベル文字列のフォーマットを設定(0.00等の書式で始めに書式を作っておく。
        '文字列全てにフォーマットかける際に、大きいと小数点下二けた、小さいと３けたにとか)
        ynd = ((xsp(1) - lxmin(1)) / (lxdsp(1))) + 1
        ch_y(1) = Mutil.repdecimal(lxdsp(1)) '全体での最大、最小からのフォーマットとする。
        For j = 0 To ynd - 1
            yy = yyy - ((yyy - 100) * j / (ynd - 1))
            ' Short ticks run leftward from the axis at 100 to 90; labels are right-aligned to end
            ' at 78.
            mygx1 = 100 * xratio : mygy1 = yy * yratio : mygx2 = 90 * xratio : mygy2 = yy * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            '描画
            mygx = 78 * xratio - Main.gtextwidth(Format(lxmin(1) + lxdsp(1) * j, ch_y(1)), myfont.Size)
            ' The label whose value equals yy0, the height where the X axis crosses, is lifted
            ' above its tick so it does not sit on the axis line; other labels are centred
            ' vertically.
            If Math.Abs(lxmin(1) - yy0 + lxdsp(1) * j) > Mutil.g_err0 Then
                mygy = yy * yratio - myfont.Height / 2 '//<AK0020>
            Else

                mygy = (yy - 2) * yratio - myfont.Height '//<AK0020>
            End If
            gimage.DrawString(Format(lxmin(1) + lxdsp(1) * j, ch_y(1)), myfont, mysbrush, mygx, mygy) '//<AK0020>
        Next

        'メモ(凡例)を描画する（仮）
        If graph_notes = 1 Then
            ' Each legend row holds a 35-unit sample line, an optional marker at its middle, and
            ' the series name from row 0. Rows are spaced 50*350/pctGraph.Height apart, so a
            ' height of 350 gives a spacing of 50.
            For i = 0 To Main.g_resgraphcol - 1
                mypen.Width = 1
                mypen.Color = Main.gr_color(i Mod 16)
                mybrush.Color = Main.gr_color(i Mod 16)
                xstart = gexpx
                ystart = gexpy + (50 * i * 350 / pctGraph.Height)
                xend = gexpx + 35
                yend = ystart
                mygx1 = xstart * xratio : mygy1 = ystart * yratio : mygx2 = xend * xratio : mygy2 = mygy1
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

                If graph_point = 1 Then
                    Call plotpoint(i, (xstart + xend) / 2 * xratio, ystart * yratio)
                End If
                mygx = (gexpx + 45) * xratio : mygy = (gexpy + (50 * i * 350 / pctGraph.Height)) * yratio - myfont.Height / 2 '//<AK0020>
                gimage.DrawString(CStr(Main.g_resgraphdata(0, i + 1)), myfont, mysbrush, mygx, mygy) '//<AK0020>
            Next
            mypen.Width = 1
        End If

        ' Leaving here keeps the error handler's code from running on success.
        Return 0

        '---------------------------------------------------------------------------------------
        'エラー
        '---------------------------------------------------------------------------------------
lblError:

        ' Whatever was already drawn stays on gimage; only the return value and message report the
        ' failure.
        disp_linexfree = 1
        Main.g_message = "xfreeの折れ線グラフの描画に問題があります。(disp_linexfree)"
    End Function

#End Region 'グラフ描画_折れ線グラフ(Ｘfree

#End Region 'グラフ描画_変数の宣言
End Class
