' Draws the region described by a logical combination of inequalities in X and Y onto a square
' bitmap, with optional axes, the boundary curves and text labels. cmdRep_Click drives everything:
' set_init reads the plot range into the class fields, and set_data parses the definition box
' (define lines and print/string lines) and expands defined names into the condition text.
' disp_region, disp_axis, disp_edge and disp_string then paint their layers in that order onto
' gimage. The draw methods share gimage, gsize and the pen, brush and font fields, recolouring
' them before each use. Each step returns 0 on success or 1 after putting its message in
' g_message, and cmdRep_Click shows that message and stops at the first failure.
Option Compare Text
Option Strict Off
Option Explicit On


Imports animutil
Public Class frmInequality
    '*
    '* (不)等式グラフ
    '*

    Dim nvar As Integer
    ''' <summary>
    ''' Definitions read from define lines by defvar. Only the first nvar entries are filled, and
    ''' the array is resized to 31 slots on each run, so more than 31 define lines make defvar fail.
    ''' </summary>
    Dim var() As a2_vardata

    ''' <summary>
    ''' Plot range and tick steps, filled by set_init from the range boxes. disp_edge uses the x and
    ''' y spans held here for its cut-off and its cell origins, while disp_axis and disp_region
    ''' declare locals with the same names that hide these.
    ''' </summary>
    Dim minx As Double
    Dim maxx As Double
    Dim miny As Double
    Dim maxy As Double
    Dim divx As Double
    Dim divy As Double
    ''' <summary>
    ''' Larger of the x and y spans, computed by set_init.
    ''' </summary>
    Dim maxr As Double

    ''' <summary>
    ''' Cleaned lines of the definition box and how many are in use; built by set_data and read by
    ''' defvar and get_strdata.
    ''' </summary>
    Dim sline() As String
    Dim nline As Integer
    ''' <summary>
    ''' Condition text after set_expB and name expansion. disp_region evaluates it whole at each
    ''' pixel, and disp_edge splits it on ';' into boundary expressions and operators.
    ''' </summary>
    Dim ineqdata As String
    Dim ineq(4) As String

    ''' <summary>
    ''' Side of the square bitmap in pixels, taken from the size combo; every data-to-pixel mapping
    ''' scales by it.
    ''' </summary>
    Dim gsize As Integer

    ''' <summary>
    ''' Drawing surface over g_bmp, replaced on each redraw, through which every draw method paints.
    ''' </summary>
    Dim gimage As System.Drawing.Graphics
    ''' <summary>
    ''' Pen and brushes shared by the draw methods, which set the colour they need before drawing.
    ''' </summary>
    Dim mypen As New System.Drawing.Pen(System.Drawing.Color.Black)
    Dim mybrush As New System.Drawing.SolidBrush(System.Drawing.Color.White)
    Dim mysbrush As New System.Drawing.SolidBrush(g_color(0))
    Dim myfont As New System.Drawing.Font("ＭＳ ゴシック", 9, System.Drawing.FontStyle.Regular)
    Dim strformat As New System.Drawing.StringFormat

    ''' <summary>
    ''' Fill colour for points where the condition holds, picked in the colour dialog.
    ''' </summary>
    Dim currentcolor As System.Drawing.Color

    ''' <summary>
    ''' Text labels parsed from print/string lines; nstrdata counts the filled entries.
    ''' </summary>
    Dim nstrdata As Integer
    Dim strdata() As a2_stringdata

    Dim maxstr As Integer


    ''' <summary>
    ''' Attaches the form to the analysis MDI parent and shows it as soon as it is built.
    ''' </summary>
    Public Sub New()
        Call InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()

    End Sub


    ''' <summary>
    ''' Clears the global reference so that code checking it does not reach a disposed form.
    ''' </summary>
    Private Sub frmInequality_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmInequality = Nothing

    End Sub


    ''' <summary>
    ''' Places the form at the top right of the MDI parent, 25 pixels in from its right edge, offers
    ''' the six square sizes, and starts with yellow as the fill colour, shown as 'H' plus six hex
    ''' digits.
    ''' </summary>
    Private Sub frmInequality_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        cmbSize.Items.Clear()
        cmbSize.Items.Add("400X400")
        cmbSize.Items.Add("500X500")
        cmbSize.Items.Add("600X600")
        cmbSize.Items.Add("700X700")
        cmbSize.Items.Add("800X800")
        cmbSize.Items.Add("900X900")
        cmbSize.Text = "400X400"

        currentcolor = System.Drawing.Color.Yellow
        ColorDialog1.Color = currentcolor
        pctColor.BackColor = currentcolor
        lblColor.Text = "H" & Format(color_to_int(currentcolor), "X6")
    End Sub


    ''' <summary>
    ''' Draws each parsed label centred on its data point. Coordinates, colour and font size are
    ''' stored as expression text and only evaluated here. Example with x and y ranges of -2..2 and
    ''' gsize 400: the point (1, 1) maps to dx = 3/4*400 = 300 and dy = 400 - 300 = 100, and the
    ''' text is then moved left by half its width and up by half the font height.
    ''' </summary>
    Private Function disp_string() As Integer
        On Error GoTo L0

        Dim i As Integer
        Dim xmin As Double
        Dim xmax As Double
        Dim ymin As Double
        Dim ymax As Double
        xmin = valexp(0, set_expr(txtMinx.Text))
        xmax = valexp(0, set_expr(txtMaxx.Text))
        ymin = valexp(0, set_expr(txtMiny.Text))
        ymax = valexp(0, set_expr(txtMaxy.Text))

        Dim x As Double
        Dim y As Double
        Dim dx As Single
        Dim dy As Single
        Dim fsize As Integer
        Dim afont As Font
        For i = 0 To nstrdata - 1
            fsize = valexp(0, strdata(i).fsize)
            ' A new font is made for each label because each label can have its own size; it is
            ' disposed at the end of the pass.
            afont = New System.Drawing.Font("ＭＳ ゴシック", fsize, System.Drawing.FontStyle.Regular)
            x = valexp(0, strdata(i).sx(0))
            y = valexp(0, strdata(i).sx(1))
            dx = (x - xmin) / (xmax - xmin) * gsize
            dy = gsize - (y - ymin) / (ymax - ymin) * gsize

            dx = dx - gtextwidth(strdata(i).str, afont.Size) / 2
            dy = dy - afont.Height / 2
            mysbrush.Color = int_to_color(valexp(0, strdata(i).c), 1.0)
            gimage.DrawString(strdata(i).str, afont, mysbrush, dx, dy)
            afont.Dispose()
        Next

        Return (0)
L0:
        g_message = "文字列の描画に問題があります。(disp_string)"
        Return (1)
    End Function


    Private Function disp_axis() As Integer
        On Error GoTo L0

        Dim i As Integer
        i = 0
        Dim teststr As String = UCase$(txtMinx.Text)
        ' Labels use multiples of pi only when all three checks pass: the min and max boxes each
        ' contain 'PI' or are exactly '0', and the step box contains 'PI'. In that case xpi is 1.
        If InStr(1, teststr, "PI", CompareMethod.Text) > 0 Or teststr = "0" Then i += 1
        teststr = UCase$(txtMaxx.Text)
        If InStr(1, teststr, "PI", CompareMethod.Text) > 0 Or teststr = "0" Then i += 1
        teststr = UCase$(txtDx.Text)
        If InStr(1, teststr, "PI", CompareMethod.Text) > 0 Then i += 1

        Dim xpi As Integer
        If i = 3 Then xpi = 1 Else xpi = 0

        i = 0
        teststr = UCase$(txtMiny.Text)
        If InStr(1, teststr, "PI", CompareMethod.Text) > 0 Or teststr = "0" Then i += 1
        teststr = UCase$(txtMaxy.Text)
        If InStr(1, teststr, "PI", CompareMethod.Text) > 0 Or teststr = "0" Then i += 1
        teststr = UCase$(txtDy.Text)
        If InStr(1, teststr, "PI", CompareMethod.Text) > 0 Then i += 1

        Dim ypi As Integer
        If i = 3 Then ypi = 1 Else ypi = 0

        Dim minx As Double
        Dim maxx As Double
        Dim miny As Double
        Dim maxy As Double
        Dim divx As Double
        Dim divy As Double
        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        divx = valexp(0, set_expr(txtDx.Text))
        divy = valexp(0, set_expr(txtDy.Text))

        Dim sxmin As Double
        Dim sxmax As Double
        Dim symin As Double
        Dim symax As Double
        sxmin = minx
        symin = miny
        sxmax = maxx
        symax = maxy

        Dim zerox As Single
        ' Pixel column of the vertical axis. When the range does not straddle zero within g_err0,
        ' the axis is pinned to the left edge. For example, minx = -2, maxx = 2 and gsize = 400
        ' give (0 + 2) / 4 * 400 = 200.
        If sxmin >= -g_err0 Or sxmax <= g_err0 Then zerox = 0 Else zerox = (0 - sxmin) / (sxmax - sxmin) * gsize
        Dim zeroy As Single
        ' Pixel row of the horizontal axis, counted from the top. It is pinned to the bottom edge
        ' (gsize) when the y range does not straddle zero.
        If symin >= -g_err0 Or symax <= g_err0 Then zeroy = gsize Else zeroy = gsize - (0 - symin) / (symax - symin) * gsize

        mypen.Width = 1
        mypen.Color = g_color(0)
        mysbrush.Color = g_color(0)


        Dim keisen As Integer
        If chkKeisen.Checked = True Then keisen = 1 Else keisen = 0

        Dim x As Double
        Dim y As Double
        Dim dx As Single
        Dim dy As Single
        Dim a As Single
        Dim b As Single
        ' Ticks start one step past the minimum and stop before max - g_err0, so neither edge gets
        ' a tick. A step of zero or less skips the loop, which would otherwise never end.
        x = sxmin + divx
        Do While divx > 0 And x < sxmax - g_err0
            dx = (x - sxmin) * gsize / (sxmax - sxmin)
            If keisen = 1 Then
                mypen.Color = System.Drawing.Color.LightGray
                gimage.DrawLine(mypen, dx, 0, dx, gsize)
            End If
            mypen.Color = g_color(0)
            gimage.DrawLine(mypen, dx, zeroy, dx, zeroy + 5)

            ' Label offset: the label of the tick at zero moves 5 pixels right, the label of a
            ' tick lying on the pinned vertical axis moves 7 pixels right, and all others are
            ' centred under their tick.
            If x >= -g_err0 And x <= g_err0 Then
                a = dx + 5
            ElseIf zerox <= dx + g_err0 And zerox >= dx - g_err0 Then
                a = dx + 7
            Else
                If xpi = 1 Then
                    a = dx - gtextwidth(rep_piexp(x), myfont.Size) / 2
                Else
                    a = dx - gtextwidth(Format(x, repdecimal(x)), myfont.Size) / 2
                End If
            End If

            b = zeroy + 10

            If xpi = 1 Then
                gimage.DrawString(rep_piexp(x), myfont, mysbrush, a, b)
            Else
                gimage.DrawString(Format(x, repdecimal(x)), myfont, mysbrush, a, b)
            End If
            x = x + divx
        Loop

        ' Y ticks follow the same rules, with the row flipped so that larger y is drawn higher up.
        y = symin + divy
        Do While divy > 0 And y < symax - g_err0
            dy = gsize - (y - symin) * gsize / (symax - symin)
            If keisen = 1 Then
                mypen.Color = System.Drawing.Color.LightGray
                gimage.DrawLine(mypen, 0, dy, gsize, dy)
            End If
            mypen.Color = g_color(0)
            gimage.DrawLine(mypen, zerox, dy, zerox - 7, dy)
            ' The label's right edge sits 15 pixels left of the axis, sized by the width of the
            ' decimal label even when a pi label is drawn.
            a = zerox - 15 - gtextwidth(Format(y, repdecimal(y)), myfont.Size)
            b = dy - myfont.Height / 2
            ' No label is drawn at y near zero or where the tick row coincides with the horizontal
            ' axis row.
            If y >= -g_err0 And y <= g_err0 Then
            ElseIf zeroy <= dy + g_err0 And zeroy >= dy - g_err0 Then
            Else
                If ypi = 1 Then
                    gimage.DrawString(rep_piexp(y), myfont, mysbrush, a, b)
                Else
                    gimage.DrawString(Format(y, repdecimal(y)), myfont, mysbrush, a, b)
                End If
            End If
            y = y + divy
        Loop

        ' The axes are drawn after the grid so the light gray lines do not cover them.
        mypen.Color = g_color(0)
        gimage.DrawLine(mypen, 0, zeroy, gsize, zeroy)
        gimage.DrawLine(mypen, zerox, 0, zerox, gsize)
        Return (0)
L0:
        g_message = "座標軸の描画に問題があります。(disp_axis)"
        Return (1)
    End Function
    '----------------------
    ' グラフの描画
    '----------------------
    Private Function disp_edge() As Integer
        ' Draws the boundary curve of every comparison in the condition. The condition text is
        ' split on ';' into tokens. The zero set of each boundary expression is traced over a
        ' div-by-div grid using the two triangles of each cell, and the resulting segments are
        ' drawn black or light gray according to the token's code.
        On Error GoTo L0

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim strd As String
        Dim p As Integer
        Dim xmin As Double
        Dim xmax As Double
        Dim ymin As Double
        Dim ymax As Double
        Dim div As Integer
        Dim zdata(,) As Double
        Dim wdx As Double
        Dim wdy As Double
        Dim sval(1) As String
        Dim xval(1) As Double
        Dim exprstr As String
        Dim sep(2) As String
        Dim sepn As Integer
        Dim sepdata(,) As Double
        Dim xl As Double
        Dim yl As Double
        Dim zl(2) As Double
        Dim wyl(2) As Double
        Dim wzl(2) As Double
        Dim wdiv As Double

        xmin = valexp(0, set_expr(txtMinx.Text))
        xmax = valexp(0, set_expr(txtMaxx.Text))
        ymin = valexp(0, set_expr(txtMiny.Text))
        ymax = valexp(0, set_expr(txtMaxy.Text))
        ' Node values larger in size than the wider plot span are dropped later, so a sign change
        ' through a very large value, as across a pole, yields no segment. This uses the class
        ' fields set by set_init.
        If maxx - minx >= maxy - miny Then
            wdiv = maxx - minx
        Else
            wdiv = maxy - miny
        End If
        ' Val reads the leading number of the divisions box as the count of grid cells per axis.
        div = Val(txtDiv.Text)

        sep(0) = "&"
        sep(1) = "|"
        sep(2) = "!"


        ' Boundary expressions and their codes, kept in the order they appear; at most 51 fit.
        Dim edge(50) As String
        Dim data(50) As Integer
        Dim andorflag As Integer = 0
        Dim minusA As Integer = 0

        ' A token ending in '@' carries a boundary: the text before its last two characters is the
        ' expression, and the next-to-last character is a digit code. The '&' and '|' tokens are
        ' counted in minusA, and '!' flips the codes of recent boundaries.
        strd = ineqdata
        Dim paren As Integer = 0
        Dim minusflag As Integer
        p = InStr(1, strd, ";", CompareMethod.Text)
        Dim notp As Integer
        Do While p > 0
            exprstr = SLeft(strd, p - 1)
            strd = SRight(strd, Len(strd) - p)
            minusflag = 0
            For k = 0 To 2
                If exprstr = sep(k) Then
                    minusflag = 1
                    ' When '!' directly follows a boundary (andorflag 0), only that boundary is
                    ' flipped. Otherwise the last minusA + 1 boundaries are flipped; for tokens a,
                    ' b, &, ! the '&' makes minusA 1, so both boundaries flip. A flip swaps 0 with
                    ' 4, 1 with 3 and 2 with 5, which always moves a code between the black set
                    ' (0, 1, 5) and the gray set.
                    If exprstr = "!" Then
                        If andorflag = 0 Then
                            minusA = 0
                        End If
                        For notp = paren - minusA - 1 To paren - 1
                            If data(notp) = 0 Then
                                data(notp) = 4
                            ElseIf data(notp) = 1 Then
                                data(notp) = 3
                            ElseIf data(notp) = 2 Then
                                data(notp) = 5
                            ElseIf data(notp) = 3 Then
                                data(notp) = 1
                            ElseIf data(notp) = 4 Then
                                data(notp) = 0
                            ElseIf data(notp) = 5 Then
                                data(notp) = 2
                            End If
                        Next
                        minusA = 0
                    Else
                        minusA = minusA + 1
                    End If
                    andorflag = 1
                End If
            Next
            If minusflag = 0 Then
                If SRight(exprstr, 1) = "@" Then
                    edge(paren) = SLeft(exprstr, Len(exprstr) - 2)
                    data(paren) = Val(SLeft(SRight(exprstr, 2), 1))
                    paren = paren + 1
                    andorflag = 0
                End If
            End If
            p = InStr(1, strd, ";", CompareMethod.Text)
        Loop
        ' One value per grid node, (div + 1) by (div + 1), reused for each boundary.
        ReDim zdata(div, div)

        For k = 0 To paren - 1
            strd = edge(k)

            wdx = (xmax - xmin) / div
            wdy = (ymax - ymin) / div
            sval(0) = "X"
            sval(1) = "Y"

            For i = 0 To div
                For j = 0 To div
                    xval(0) = xmin + i * wdx
                    xval(1) = ymin + j * wdy
                    ' set_paramは値を設定し、式を返す関数
                    exprstr = set_param(strd, 2, sval, xval)
                    ' Node value of the expression with X and Y replaced by the node's
                    ' coordinates. A value whose size exceeds wdiv becomes the marker
                    ' -9.99999999E+99, which every case below excludes.
                    zdata(i, j) = valexp(0, exprstr)
                    If Math.Abs(zdata(i, j)) > wdiv Then
                        zdata(i, j) = -9.99999999E+99
                    End If
                Next
            Next

            sepn = 0
            ' Each cell gives two triangles and each triangle at most one segment, so 2 * div *
            ' div rows are enough. Each row holds x1, y1, x2, y2.
            ReDim sepdata(2 * div * div, 3)
            For i = 0 To div - 1
                For j = 0 To div - 1
                    ' Each cell is split along its diagonal from (xl, yl) to (xl + wdx, yl + wdy).
                    ' zl holds the x coordinates, wyl the y coordinates and wzl the values at the
                    ' three corners. Corner 2 is at the lower right when m = 0 and at the upper
                    ' left when m = 1.
                    xl = minx + i * wdx
                    yl = miny + j * wdy
                    zl(0) = xl
                    wyl(0) = yl
                    wzl(0) = zdata(i, j)
                    zl(1) = xl + wdx
                    wyl(1) = yl + wdy
                    wzl(1) = zdata(i + 1, j + 1)

                    For m = 0 To 1
                        If m = 0 Then
                            zl(2) = (xl + wdx)
                            wyl(2) = yl
                            wzl(2) = zdata(i + 1, j)
                        Else
                            zl(2) = xl
                            wyl(2) = yl + wdy
                            wzl(2) = zdata(i, j + 1)
                        End If

                        ' The first three cases cover a corner whose value is exactly zero while
                        ' the opposite side changes sign or touches zero; the segment runs from
                        ' that corner to the zero point on that side. The zero point is p =
                        ' (p1*|z2| + p2*|z1|) / (|z1| + |z2|). For example, z1 = 1 and z2 = -3
                        ' give p = (3*p1 + p2) / 4, a quarter of the way from p1.
                        If wzl(0) = 0 And wzl(1) * wzl(2) <= 0 And wzl(1) <> -9.99999999E+99 And wzl(2) <> -9.99999999E+99 Then
                            ' z = woで線分が y = 0 （つまり z-y平面の直線 z=(w.x,w.z) とy=0(つまりy=0, z=0 ) との交点の内分点)
                            sepdata(sepn, 0) = zl(0)
                            sepdata(sepn, 1) = wyl(0)
                            sepdata(sepn, 2) = (zl(1) * Math.Abs(wzl(2)) + zl(2) * Math.Abs(wzl(1))) / (Math.Abs(wzl(1)) + Math.Abs(wzl(2)))
                            sepdata(sepn, 3) = (wyl(1) * Math.Abs(wzl(2)) + wyl(2) * Math.Abs(wzl(1))) / (Math.Abs(wzl(1)) + Math.Abs(wzl(2)))
                            sepn = sepn + 1
                        ElseIf wzl(1) = 0 And wzl(2) * wzl(0) <= 0 And wzl(2) <> -9.99999999E+99 And wzl(0) <> -9.99999999E+99 Then
                            sepdata(sepn, 0) = zl(1)
                            sepdata(sepn, 1) = wyl(1)
                            sepdata(sepn, 2) = (zl(2) * Math.Abs(wzl(0)) + zl(0) * Math.Abs(wzl(2))) / (Math.Abs(wzl(2)) + Math.Abs(wzl(0)))
                            sepdata(sepn, 3) = (wyl(2) * Math.Abs(wzl(0)) + wyl(0) * Math.Abs(wzl(2))) / (Math.Abs(wzl(2)) + Math.Abs(wzl(0)))
                            sepn = sepn + 1
                        ElseIf wzl(2) = 0 And wzl(0) * wzl(1) <= 0 And wzl(0) <> -9.99999999E+99 And wzl(1) <> -9.99999999E+99 Then
                            sepdata(sepn, 0) = zl(2)
                            sepdata(sepn, 1) = wyl(2)
                            sepdata(sepn, 2) = (zl(0) * Math.Abs(wzl(1)) + zl(1) * Math.Abs(wzl(0))) / (Math.Abs(wzl(0)) + Math.Abs(wzl(1)))
                            sepdata(sepn, 3) = (wyl(0) * Math.Abs(wzl(1)) + wyl(1) * Math.Abs(wzl(0))) / (Math.Abs(wzl(0)) + Math.Abs(wzl(1)))
                            sepn = sepn + 1
                            '計算精度の関係で"0"判定を厳しくしてある
                        ElseIf wzl(0) * wzl(1) < 0 And wzl(1) * wzl(2) < 0 And wzl(0) <> -9.99999999E+99 And wzl(1) <> -9.99999999E+99 And wzl(2) <> -9.99999999E+99 Then
                            sepdata(sepn, 0) = (zl(0) * Math.Abs(wzl(1)) + zl(1) * Math.Abs(wzl(0))) / (Math.Abs(wzl(0)) + Math.Abs(wzl(1)))
                            sepdata(sepn, 1) = (wyl(0) * Math.Abs(wzl(1)) + wyl(1) * Math.Abs(wzl(0))) / (Math.Abs(wzl(0)) + Math.Abs(wzl(1)))
                            sepdata(sepn, 2) = (zl(1) * Math.Abs(wzl(2)) + zl(2) * Math.Abs(wzl(1))) / (Math.Abs(wzl(1)) + Math.Abs(wzl(2)))
                            sepdata(sepn, 3) = (wyl(1) * Math.Abs(wzl(2)) + wyl(2) * Math.Abs(wzl(1))) / (Math.Abs(wzl(1)) + Math.Abs(wzl(2)))
                            sepn = sepn + 1
                        ElseIf wzl(1) * wzl(2) < 0 And wzl(2) * wzl(0) < 0 And wzl(0) <> -9.99999999E+99 And wzl(1) <> -9.99999999E+99 And wzl(2) <> -9.99999999E+99 Then
                            sepdata(sepn, 0) = (zl(1) * Math.Abs(wzl(2)) + zl(2) * Math.Abs(wzl(1))) / (Math.Abs(wzl(1)) + Math.Abs(wzl(2)))
                            sepdata(sepn, 1) = (wyl(1) * Math.Abs(wzl(2)) + wyl(2) * Math.Abs(wzl(1))) / (Math.Abs(wzl(1)) + Math.Abs(wzl(2)))
                            sepdata(sepn, 2) = (zl(2) * Math.Abs(wzl(0)) + zl(0) * Math.Abs(wzl(2))) / (Math.Abs(wzl(2)) + Math.Abs(wzl(0)))
                            sepdata(sepn, 3) = (wyl(2) * Math.Abs(wzl(0)) + wyl(0) * Math.Abs(wzl(2))) / (Math.Abs(wzl(2)) + Math.Abs(wzl(0)))
                            sepn = sepn + 1
                        ElseIf wzl(2) * wzl(0) < 0 And wzl(0) * wzl(1) < 0 And wzl(0) <> -9.99999999E+99 And wzl(1) <> -9.99999999E+99 And wzl(2) <> -9.99999999E+99 Then
                            sepdata(sepn, 0) = (zl(2) * Math.Abs(wzl(0)) + zl(0) * Math.Abs(wzl(2))) / (Math.Abs(wzl(2)) + Math.Abs(wzl(0)))
                            sepdata(sepn, 1) = (wyl(2) * Math.Abs(wzl(0)) + wyl(0) * Math.Abs(wzl(2))) / (Math.Abs(wzl(2)) + Math.Abs(wzl(0)))
                            sepdata(sepn, 2) = (zl(0) * Math.Abs(wzl(1)) + zl(1) * Math.Abs(wzl(0))) / (Math.Abs(wzl(0)) + Math.Abs(wzl(1)))
                            sepdata(sepn, 3) = (wyl(0) * Math.Abs(wzl(1)) + wyl(1) * Math.Abs(wzl(0))) / (Math.Abs(wzl(0)) + Math.Abs(wzl(1)))
                            sepn = sepn + 1
                        End If
                    Next
                Next
            Next


            ' Codes 0, 1 and 5 are drawn black and the rest light gray; the help text below says
            ' black marks a boundary that belongs to the region.
            If data(k) = 0 Or data(k) = 1 Or data(k) = 5 Then
                mypen.Color = System.Drawing.Color.Black
            Else
                mypen.Color = System.Drawing.Color.LightGray
            End If
            Dim x1 As Single
            Dim y1 As Single
            Dim x2 As Single
            Dim y2 As Single


            ' Data points are mapped to pixels with y flipped: with a y range of -2..2 and gsize
            ' 400, y = 1 maps to (2 - 1) / 4 * 400 = 100.
            For i = 0 To sepn - 1
                x1 = (sepdata(i, 0) - xmin) / (xmax - xmin) * gsize
                y1 = (ymax - sepdata(i, 1)) / (ymax - ymin) * gsize
                x2 = (sepdata(i, 2) - xmin) / (xmax - xmin) * gsize
                y2 = (ymax - sepdata(i, 3)) / (ymax - ymin) * gsize
                gimage.DrawLine(mypen, x1, y1, x2, y2)
            Next
        Next
        Return (0)
L0:
        g_message = "境界の描画に問題があります。(disp_edge)"
        Return (1)
    End Function
    '--------------------------------------
    ' 領域の描画
    '--------------------------------------
    Private Function disp_region() As Integer
        ' Colours the region pixel by pixel. Each pixel's X and Y are substituted into the whole
        ' condition, and valexpB's result picks the colour: 1 gives the chosen colour, -1 gives
        ' gray, and anything else leaves the white background. The loop evaluates (gsize + 1)
        ' squared points, which is 811,801 at size 900.
        On Error GoTo L0

        Dim i As Integer
        Dim j As Integer
        Dim minx As Double
        Dim maxx As Double
        Dim miny As Double
        Dim maxy As Double
        Dim x As Double
        Dim y As Double
        Dim xval(1) As Double
        Dim sval(1) As String
        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        sval(0) = "X"
        sval(1) = "Y"
        Dim exprstr As String
        Dim ben As Integer
        For i = 0 To gsize
            For j = 0 To gsize
                ' For example, a range of -2..2 and gsize 400 put column 100 at x = -2 + 100/400*4
                ' = -1. The row is drawn at gsize - j so that larger y is higher up.
                x = minx + i / gsize * (maxx - minx)
                y = miny + j / gsize * (maxy - miny)
                xval(0) = x
                xval(1) = y
                ' set_paramは値を設定し、式を返す関数
                exprstr = set_param(ineqdata, 2, sval, xval)
                ben = valexpB(exprstr)
                If ben = 1 Then
                    mybrush.Color = currentcolor
                    gimage.FillRectangle(mybrush, CSng(i), CSng((gsize - j)), 1.0!, 1.0!)
                ElseIf ben = -1 Then
                    mybrush.Color = System.Drawing.Color.Gray
                    gimage.FillRectangle(mybrush, CSng(i), CSng((gsize - j)), 1.0!, 1.0!)
                End If
            Next
        Next
        Return (0)
L0:
        g_message = "領域の描画に問題があります。(disp_region)"
        Return (1)
    End Function

    Private Sub cmdRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRep.Click
        ' Redraws the whole graph. g_message is preset so that a failure which sets no message of
        ' its own still shows a generic one.
        On Error GoTo L1

        g_message = "処理できません。"

        Dim ret As Integer
        ret = set_init()
        If ret = 1 Then
            GoTo L1
        End If

        ret = set_data()
        If ret = 1 Then
            GoTo L1
        End If
        ' Combo text that matches none of the six sizes leaves gsize at its previous value.
        If cmbSize.Text = "400X400" Then
            gsize = 400
        ElseIf cmbSize.Text = "500X500" Then
            gsize = 500
        ElseIf cmbSize.Text = "600X600" Then
            gsize = 600
        ElseIf cmbSize.Text = "700X700" Then
            gsize = 700
        ElseIf cmbSize.Text = "800X800" Then
            gsize = 800
        ElseIf cmbSize.Text = "900X900" Then
            gsize = 900
        End If

        ' A fresh bitmap is made on each redraw, and the old Graphics is disposed before one is
        ' made for the new bitmap.
        g_bmp = New System.Drawing.Bitmap(gsize, gsize)
        If Not IsNothing(gimage) Then gimage.Dispose()
        gimage = System.Drawing.Graphics.FromImage(g_bmp)

        mybrush.Color = System.Drawing.Color.White
        gimage.FillRectangle(mybrush, 0, 0, gsize, gsize)

        ' Layers are painted in the order region, axes, boundaries, labels, so each later layer
        ' draws over the earlier ones.
        If chkRegion.Checked = True Then
            ret = disp_region()
            If ret = 1 Then
                GoTo L1
            End If
        End If

        If chkAxis.Checked = True Then
            ret = disp_axis()
            If ret = 1 Then
                GoTo L1
            End If
        End If

        ret = disp_edge()
        If ret = 1 Then
            GoTo L1
        End If
        ret = disp_string()
        If ret = 1 Then
            GoTo L1
        End If

        ' Any open picture window is replaced by a new one sized to the bitmap plus 16 by 37
        ' pixels.
        If Not IsNothing(g_frmViewPicture) Then
            g_frmViewPicture.Dispose()
        End If
        g_frmViewPicture = New frmViewPicture
        g_frmViewPicture.pctGraph.SizeMode = PictureBoxSizeMode.Normal

        g_frmViewPicture.Width = gsize + 16
        g_frmViewPicture.Height = gsize + 37

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    Private Function set_init() As Integer
        ' Reads the range and steps into the class fields and copies them to g_axisdata. A failure
        ' in any expression jumps to L0 and returns 1.
        On Error GoTo L0

        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        divx = valexp(0, set_expr(txtDx.Text))
        divy = valexp(0, set_expr(txtDy.Text))

        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.xdiv = divx
        g_axisdata.ydiv = divy

        ' maxr ends as the larger span, or 0 when both spans are negative.
        maxr = 0.0#
        If maxr < (maxx - minx) Then maxr = maxx - minx
        If maxr < (maxy - miny) Then maxr = maxy - miny

        Return (0)
L0:
        set_init = 1
        g_message = "初期データの設定に問題があります。(set_init)"
        Exit Function
    End Function

    Private Function set_data() As Integer
        ' Parses the two text boxes. The condition goes through set_expB, the definition lines are
        ' cleaned and sorted by kind, define lines are expanded by defvar, and print/string lines
        ' become labels. Defined names are substituted into the condition last. Any failure
        ' returns 1.
        On Error GoTo L1

        ineqdata = txtDecision.Text
        ineqdata = set_expB(ineqdata)
        ' Room for 21 lines. More non-blank, non-comment lines raise an error, and the method
        ' returns 1 with the message the caller preset.
        ReDim sline(20)

        Dim i As Integer
        Dim ret As Integer
        Dim readdata As String
        readdata = txtDef.Text
        readdata = DelSpace(readdata)

        Dim temp As String
        Dim crlf As String
        crlf = Chr(13) & Chr(10)
        ' A trailing CRLF makes the last line end like the others. Each pass takes the text before
        ' the next CRLF and drops it together with the two CRLF characters; empty lines and lines
        ' starting with '#' are skipped.
        readdata = readdata & crlf
        Dim p As Integer
        nline = 0
        p = InStr(1, readdata, crlf, CompareMethod.Text)
        Do While p > 0
            temp = SLeft(readdata, p - 1)
            If Not temp = "" And Not SLeft(temp, 1) = "#" Then
                sline(nline) = temp
                sline(nline) = delcomment(sline(nline))
                nline = nline + 1
            End If
            readdata = SRight(readdata, Len(readdata) - p - 1)
            p = InStr(1, readdata, crlf, CompareMethod.Text)
        Loop
        ReDim Preserve sline(nline - 1)

        For i = 0 To nline - 1
            ' In label lines, doubled quotes and spaces become the <\dq> and <\sp> markers, and
            ' get_strdata turns them back. All other lines lose their spaces and are upper-cased,
            ' which the 'DEFINE' test in defvar relies on.
            If UCase$(SLeft(sline(i), 6)) = "STRING" Or UCase$(SLeft(sline(i), 5)) = "PRINT" Then
                sline(i) = change_string(sline(i), """""", "<\dq>")
                sline(i) = change_string(sline(i), " ", "<\sp>")
                sline(i) = sline(i) & ""
            Else
                sline(i) = DelSpace(sline(i))
                sline(i) = UCase$(sline(i))
            End If
        Next

        ret = defvar()
        If ret = 1 Then
            GoTo L1
        End If

        ' Makes one label slot per line, each with a two-element coordinate array, before
        ' get_strdata fills them starting at index nstrdata.
        ReDim strdata(nline - 1)
        For i = 0 To nline - 1
            ReDim strdata(i).sx(1)
        Next
        nstrdata = 0
        For i = 0 To nline - 1
            If UCase$(SLeft(sline(i), 6)) = "STRING" Or UCase$(SLeft(sline(i), 5)) = "PRINT" Then
                ret = get_strdata(sline(i))
                If ret = 1 Then
                    GoTo L1
                End If
            End If
        Next

        ' Names are substituted only after defvar has expanded the definitions into one another.
        ineqdata = setvar(ineqdata)
        Return (0)
L1:
        Return (1)
    End Function
    '----------------------------
    ' 文字列定義データの取得
    '----------------------------

    Private Function get_strdata(ByVal st As String) As Integer

        ' Parses one label line of the form print (x,y), "text"[, colour, size]. Ten commas are
        ' appended so that omitted optional fields come out empty. The coordinate, colour and size
        ' texts are stored for disp_string to evaluate later.
        On Error GoTo L0


        Dim sline As String
        Dim rv(15) As String
        Dim sx(1) As String
        Dim temp As String
        Dim p As Integer
        Dim eqp As Integer
        Dim arg(10) As String
        Dim num(10) As Double
        Dim sarg(0) As String
        Dim narg(0) As Double

        Dim retstr(1) As String
        Dim j As Integer
        Dim i As Integer

        sline = st & ",,,,,,,,,,"
        eqp = InStr(1, sline, "(", CompareMethod.Text)
        sline = SRight(sline, Len(sline) - eqp + 1)
        ' The part up to the position inparen returns holds the bracketed coordinates; dropping
        ' its first character and splitting on commas gives the x and y texts.
        eqp = inparen(sline)
        rv(0) = SLeft(sline, eqp - 1) & ","
        rv(0) = change_string(rv(0), "<\sp>", "")
        rv(0) = UCase$(rv(0))

        ' x座標とy座標の取得
        rv(0) = SRight(rv(0), Len(rv(0)) - 1)
        For i = 0 To 1
            p = InStr(1, rv(0), ",", CompareMethod.Text)
            sx(i) = SLeft(rv(0), p - 1)
            rv(0) = SRight(rv(0), Len(rv(0)) - p)
        Next
        eqp = eqp + 1

        '   文字列の取得
        sline = SRight(sline, Len(sline) - eqp)
        eqp = InStr(1, sline, """", CompareMethod.Text)
        p = InStr(1, sline, """,", CompareMethod.Text)
        ' The text is taken between the first quote and the first quote-comma pair.
        rv(1) = Mid(sline, eqp + 1, p - eqp - 1)

        rv(1) = change_string(rv(1), "<\sp>", " ")
        rv(1) = change_string(rv(1), "<\dq>", """""")

        sline = SRight(sline, Len(sline) - p - 1)
        sline = change_string(sline, "<\sp>", " ")
        sline = UCase$(sline)
        sline = DelSpace(sline)
        For i = 2 To 3
            p = InStr(1, sline, ",", CompareMethod.Text)
            rv(i) = SLeft(sline, p - 1)
            sline = SRight(sline, Len(sline) - p)
        Next

        For i = 0 To 1
            strdata(nstrdata).sx(i) = set_expr(sx(i))
        Next

        strdata(nstrdata).str = rv(1)

        ' Empty colour and size fields fall back to "0 " and "9 ".
        If rv(2) = "" Then
            strdata(nstrdata).c = "0 "
        Else
            temp = set_expr(rv(2))
            strdata(nstrdata).c = temp
        End If
        If rv(3) = "" Then
            strdata(nstrdata).fsize = "9 "
        Else
            temp = set_expr(rv(3))
            strdata(nstrdata).fsize = temp
        End If
        nstrdata = nstrdata + 1
        Return (0)
L0:
        g_message = "strdata の設定に問題があります。(get_strdata)"
        Return (1)
    End Function
    Private Function defvar() As Integer
        ' Collects each define line as the text left and right of its first '='. It then passes
        ' every right side through change_string with every definition, pass after pass, until a
        ' pass changes nothing. A cycle such as A=B with B=A never settles; when the first ten
        ' passes all change something, the method fails with the circular-definition message.
        On Error GoTo L1

        ReDim var(30)
        nvar = 0
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim exprstr As String = ""
        Dim p As Integer
        Dim strd As String
        For i = 0 To nline - 1
            If SLeft(sline(i), 6) = "DEFINE" Then
                strd = SRight(sline(i), Len(sline(i)) - 6)
                p = InStr(1, strd, "=", CompareMethod.Text)
                var(nvar).sl = set_expr(SLeft(strd, p - 1))
                var(nvar).sr = set_expl(SRight(strd, Len(strd) - p))
                nvar = nvar + 1
            End If
        Next

        k = 1
        Dim loopcheck As Integer = 0
        Do While k > 0
            k = 0
            For i = 0 To nvar - 1
                exprstr = var(i).sr
                For j = 0 To nvar - 1
                    exprstr = change_string(exprstr, var(j).sl, var(j).sr)
                Next
                If Not exprstr = var(i).sr Then
                    var(i).sr = exprstr
                    k = 1
                End If
            Next
            loopcheck = loopcheck + 1
            If loopcheck > 10 Then
                GoTo L1
            End If
        Loop

        Return (0)
L1:
        g_message = "定義の循環の可能性があります。(defvar)"
        Return (1)
    End Function
    '----------------------------
    ' 変数の置換
    '----------------------------
    Private Function setvar(ByVal st As String) As String
        ' Substitutes each defined name into the condition in definition order. Prefixing a space
        ' to both the text and the name means a name matches only right after a space. The added
        ' leading space also lets a name at the very start match, and it is trimmed off again
        ' afterwards.
        Dim i As Integer

        Dim retstr As String
        retstr = st
        For i = 0 To nvar - 1
            retstr = change_string(" " & retstr, " " & var(i).sl, " " & var(i).sr)
            retstr = SRight(retstr, Len(retstr) - 1)
        Next
        setvar = retstr
    End Function

    Private Sub cmdColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColor.Click
        ' Only an OK result changes the colour, which the label shows as 'H' plus six hex digits.
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            currentcolor = ColorDialog1.Color
            pctColor.BackColor = currentcolor
            lblColor.Text = "H" & Format(color_to_int(currentcolor), "X6")
        End If
    End Sub

    Private Sub cmdClear1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear1.Click
        txtDef.Text = ""
    End Sub

    Private Sub cmdClear2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear2.Click
        txtDecision.Text = ""
    End Sub

    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        ' Writes the help text line by line through resprint. It then disposes any previous result
        ' window and opens a fresh 520 by 300 one captioned for explanations.
        Dim linetext As String
        linetext = "不等式グラフ解説"
        resprint(linetext)
        linetext = ""
        resprint(linetext)
        linetext = "定義式"
        resprint(linetext)
        linetext = "不等式の定義"
        resprint(linetext)
        linetext = "　以下のように define 名前=式（等式または不等式） で指定して下さい。"
        resprint(linetext)
        linetext = "　define d1=(x-1)^2+y^2<=4"
        resprint(linetext)
        linetext = "文字列の描画"
        resprint(linetext)
        linetext = "　(x,y）の位置に文字列を描画します。"
        resprint(linetext)
        linetext = "　print (x,y), ""文字列""[, 色番号, サイズ]"
        resprint(linetext)
        linetext = ""
        resprint(linetext)
        linetext = "条件式"
        resprint(linetext)
        linetext = "　以下のように定義式で定義された名前か、式を直接使います。"
        resprint(linetext)
        linetext = "　[d1|d2]&![x^2+y^2<=5]"
        resprint(linetext)
        linetext = "　論理積は &、論理和は |、式の括弧は[ ] を用い、否定は ![論理式]です。"
        resprint(linetext)
        linetext = "境界を含む場合は黒、含まない場合はグレーで境界を表します。"
        resprint(linetext)
        linetext = "描画に少し時間がかかります。"
        resprint(linetext)


        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If

        g_frmResultText = New frmResultText

        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
    End Sub
End Class
