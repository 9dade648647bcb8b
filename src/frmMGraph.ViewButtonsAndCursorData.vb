' Draws point markers and cursor handles, runs the graph form's buttons, and builds the readouts
' between the cursors. plotpoint and plothandle paint onto gimage. The button handlers change the
' shared display state (startno, stopno, phase, position, the per-trace bands
' gyminp/gymaxp/gxminp/gxmaxp, zymin/zymax, missing) and then call pctGraph.Refresh to redraw. The
' window buttons only rewrite txtDispStart or txtDispNo, and those boxes' TextChanged handlers
' turn the text into startno/stopno, the scrollbar position and a reset_basedata call, as
' changeonly selects. Cursor readouts run in order: get_vcdata, then set_vcdata, then set_vcresult
' for the vertical cursors, and set_hcdata, then set_hcresult for the horizontal ones.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging

Partial Public Class frmMGraph
    Inherits System.Windows.Forms.Form

    '----------------------------------------------
    ' Graphic操作のための低レベルルーチン   '
    '----------------------------------------------
    Private Sub plotpoint(ByVal mode As Integer, ByVal x As Double, ByVal y As Double)
        ' Draws one data marker centred near (x, y) on gimage, scaled by pointsize, with the shape
        ' picked by mode Mod 6.
        On Error GoTo ploterr
        Dim fcolor As Color
        Dim modern As Integer

        ' Filled shapes use mybrush, so the brush takes the pen colour for the call, and its own
        ' colour is put back at the end.
        fcolor = mybrush.Color
        mybrush.Color = mypen.Color
        ' With six shapes, mode 7 draws the same open square as mode 1. A negative mode gives a
        ' negative remainder (-1 Mod 6 is -1), so no branch matches and nothing is drawn.
        modern = 6
        If mode Mod modern = 0 Then
            '点を四角で示す
            mygx = Int(x) - 2 * pointsize
            mygy = Int(y) - 2 * pointsize
            gimage.FillRectangle(mybrush, mygx, mygy, 5 * pointsize, 5 * pointsize)
        ElseIf mode Mod modern = 1 Then
            '点を開いた四角で示す
            mygx = Int(x) - 2 * pointsize
            mygy = Int(y) - 2 * pointsize
            gimage.DrawRectangle(mypen, mygx, mygy, 5 * pointsize, 5 * pointsize)

        ElseIf mode Mod modern = 2 Then
            '点を丸で示す
            mygx = Int(x) - 2 * pointsize
            mygy = Int(y) - 2 * pointsize
            gimage.FillEllipse(mybrush, mygx, mygy, 5 * pointsize, 5 * pointsize)

        ElseIf mode Mod modern = 3 Then
            '点を開いた丸で示す
            mygx = Int(x) - 2 * pointsize
            mygy = Int(y) - 2 * pointsize
            gimage.DrawEllipse(mypen, mygx, mygy, 5 * pointsize, 5 * pointsize)

        ElseIf mode Mod modern = 4 Then
            '点を+印で示す
            mygx1 = Int(x)
            ' Each arm of the plus reaches 4*pointsize from the centre, so pointsize 2 gives a
            ' 16-pixel cross.
            mygy1 = Int(y) - 4 * pointsize
            mygx2 = Int(x)
            mygy2 = Int(y) + 4 * pointsize
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx1 = Int(x) - 4 * pointsize
            mygy1 = Int(y)
            mygx2 = Int(x) + 4 * pointsize
            mygy2 = Int(y)
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ElseIf mode Mod modern = 5 Then
            '×印で示す
            mygx1 = Int(x) - 3 * pointsize
            mygy1 = Int(y) - 3 * pointsize
            mygx2 = Int(x) + 3 * pointsize
            mygy2 = Int(y) + 3 * pointsize
            ' The two diagonals of the cross run corner to corner across a square of side
            ' 6*pointsize.
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx1 = Int(x) - 3 * pointsize
            mygy1 = Int(y) + 3 * pointsize
            mygx2 = Int(x) + 3 * pointsize
            mygy2 = Int(y) - 3 * pointsize
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        End If

        mybrush.Color = fcolor
        Exit Sub
ploterr:
    End Sub
    Private Sub plothandle(ByVal mode As Integer, ByVal x As Double, ByVal y As Double)
        ' Draws a cursor handle at (x, y) with mybrush. Mode 0 is an 8x8 square. Modes 1 and 2 are
        ' paired triangles pointing left/right and up/down. Modes 3 to 6 are one triangle with a
        ' 2-pixel bar on its far side. Any other mode draws nothing.
        On Error GoTo ploterr
        Dim dpoint() As Point
        Dim dx As Single
        Dim dy As Single
        Dim hp As Single
        ' Three vertices, indexes 0 to 2, for each triangle.
        ReDim dpoint(2)
        ' hp is the half-size. Each triangle has a base of 2*hp = 8 and a height of hp*Sqrt(3) ≈
        ' 6.93, which makes it equilateral.
        hp = 4
        If mode = 0 Then
            dx = x - hp
            dy = y - hp
            gimage.FillRectangle(mybrush, dx, dy, 2 * hp, 2 * hp)

        ElseIf mode = 1 Then
            ' Point fields are Integer, so each Double coordinate is rounded on assignment. For x
            ' = 100 the tip x + 2 + 6.93 becomes 109.
            dpoint(0).X = x + 2
            dpoint(0).Y = y - hp
            dpoint(1).X = x + 2 + hp * Math.Sqrt(3)
            dpoint(1).Y = y
            dpoint(2).X = x + 2
            dpoint(2).Y = y + hp
            gimage.FillPolygon(mybrush, dpoint)
            ' The left triangle mirrors the right one, leaving a 4-pixel gap around x between
            ' their bases.
            dpoint(0).X = x - 2
            dpoint(0).Y = y - hp
            dpoint(1).X = x - 2 - hp * Math.Sqrt(3)
            dpoint(1).Y = y
            dpoint(2).X = x - 2
            dpoint(2).Y = y + hp
            gimage.FillPolygon(mybrush, dpoint)
        ElseIf mode = 2 Then
            dpoint(0).X = x - hp
            dpoint(0).Y = y - 2
            dpoint(1).X = x
            dpoint(1).Y = y - 2 - hp * Math.Sqrt(3)
            dpoint(2).X = x + hp
            dpoint(2).Y = y - 2
            gimage.FillPolygon(mybrush, dpoint)
            dpoint(0).X = x - hp
            dpoint(0).Y = y + 2
            dpoint(1).X = x
            dpoint(1).Y = y + 2 + hp * Math.Sqrt(3)
            dpoint(2).X = x + hp
            dpoint(2).Y = y + 2
            gimage.FillPolygon(mybrush, dpoint)
        ElseIf mode = 3 Then
            dpoint(0).X = x - 2
            dpoint(0).Y = y - hp
            dpoint(1).X = x - 2 - hp * Math.Sqrt(3)
            dpoint(1).Y = y
            dpoint(2).X = x - 2
            dpoint(2).Y = y + hp
            gimage.FillPolygon(mybrush, dpoint)
            dx = x + 2
            dy = y - hp
            ' The bar starts 2 pixels right of x, opposite the triangle whose base is at x-2.
            ' Modes 4 to 6 place their bar the same way, on the side away from the triangle.
            gimage.FillRectangle(mybrush, dx, dy, 2, 2 * hp)
        ElseIf mode = 4 Then
            dpoint(0).X = x + 2
            dpoint(0).Y = y - hp
            dpoint(1).X = x + 2 + hp * Math.Sqrt(3)
            dpoint(1).Y = y
            dpoint(2).X = x + 2
            dpoint(2).Y = y + hp
            gimage.FillPolygon(mybrush, dpoint)
            dx = x - 4
            dy = y - hp
            gimage.FillRectangle(mybrush, dx, dy, 2, 2 * hp)
        ElseIf mode = 5 Then
            dpoint(0).X = x - hp
            dpoint(0).Y = y - 2
            dpoint(1).X = x
            dpoint(1).Y = y - 2 - hp * Math.Sqrt(3)
            dpoint(2).X = x + hp
            dpoint(2).Y = y - 2
            gimage.FillPolygon(mybrush, dpoint)
            dx = x - hp
            dy = y + 2
            gimage.FillRectangle(mybrush, dx, dy, 2 * hp, 2)
        ElseIf mode = 6 Then
            dpoint(0).X = x - hp
            dpoint(0).Y = y + 2
            dpoint(1).X = x
            dpoint(1).Y = y + 2 + hp * Math.Sqrt(3)
            dpoint(2).X = x + hp
            dpoint(2).Y = y + 2
            gimage.FillPolygon(mybrush, dpoint)
            dx = x - hp
            dy = y - 4
            gimage.FillRectangle(mybrush, dx, dy, 2 * hp, 2)
        End If

        Exit Sub
ploterr:
    End Sub
    Private Sub cmdGLeft_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGLeft.Click
#If DEBUG = 0 Then
        On Error GoTo gerr
#End If
        Dim h As Integer
        Dim nrec As Integer
        ' Val gives 0 for a blank or non-numeric step, so the phase does not change.
        h = Val(txtPStep.Text)
        ' The record count comes from the first data source when rdbData1 is checked, and
        ' otherwise from gf_nrow. The same choice is repeated in the other window handlers.
        If rdbData1.Checked Then nrec = gs_recnumber(0) Else nrec = gf_nrow
        If gselect > 0 Then
            ' Moving the selected trace left raises its phase. This is allowed only while its
            ' shifted last visible record, stopno + phase, stays at or below the last record of
            ' the selected data source.
            If stopno + phase(gselect - 1) + h <= nrec - 1 Then
                ' For example, with stopno 199, phase 0, a step of 10 and 300 records, 209 <= 299
                ' holds and the phase becomes 10.
                phase(gselect - 1) = phase(gselect - 1) + h
                pctGraph.Refresh()
            End If
        End If
        Exit Sub
gerr:
    End Sub
    Private Sub cmdGRight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGRight.Click
#If DEBUG = 0 Then
        On Error GoTo gerr
#End If

        Dim h As Integer
        h = Val(txtPStep.Text)
        If gselect > 0 Then
            ' Moving right lowers the phase, and is only allowed while the shifted first record
            ' stays at or above 0. With startno 0, phase 5 and step 10 the result would be -5, so
            ' the step is refused as a whole and not cut down to 5.
            If startno + phase(gselect - 1) - h >= 0 Then
                phase(gselect - 1) = phase(gselect - 1) - h
                pctGraph.Refresh()
            End If
        End If
        Exit Sub
gerr:
    End Sub
    ''' <summary>
    ''' Widens the shown window by txtDNo records and clamps it so it ends at the last record. With
    ''' 1000 records, start 900, count 50 and step 100, the count 150 is cut to 100.
    ''' </summary>
    Private Sub cmdSpred_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSpred.Click
        On Error GoTo gerr
        g_message = "表示に問題があります。"
        Dim dstart, disno, sdisno, srecnumber As Integer

        If rdbData1.Checked Then
            srecnumber = gs_recnumber(0)
        Else
            srecnumber = gf_nrow
        End If
        dstart = Val(txtDispStart.Text)
        disno = Val(txtDispNo.Text)
        sdisno = Val(txtDNo.Text)
        disno = disno + sdisno
        If dstart + disno > srecnumber Then
            disno = srecnumber - dstart
        End If

        ' Writing txtDispNo fires txtDispNo_TextChanged, which applies the new count to the graph.
        txtDispNo.Text = Format(disno, "")

        Exit Sub
gerr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Shrinks the shown window by txtDNo records, with a floor of 20 records.
    ''' </summary>
    Private Sub cmdNarrow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNarrow.Click
        On Error GoTo gerr
        g_message = "表示に問題があります。"
        Dim dstart, disno, sdisno As Integer

        dstart = Val(txtDispStart.Text)
        disno = Val(txtDispNo.Text)
        sdisno = Val(txtDNo.Text)

        disno = disno - sdisno
        If disno < 20 Then
            disno = 20
        End If
        txtDispNo.Text = Format(disno, "")
        Exit Sub
gerr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Moves the window start back by txtDN1 records, stopping at record 0. The txtDispStart change
    ''' then redraws through its TextChanged handler.
    ''' </summary>
    Private Sub txtNLeft_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNLeft.Click
        On Error GoTo gerr
        g_message = "表示に問題があります。"
        Dim delta, dstart, disno As Integer

        delta = Val(txtDN1.Text)
        dstart = Val(txtDispStart.Text)
        disno = Val(txtDispNo.Text)
        dstart = dstart - delta
        If dstart < 0 Then
            dstart = 0
        End If
        txtDispStart.Text = Format(dstart)
        Exit Sub
gerr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Moves the window start forward by txtDN1 records.
    ''' </summary>
    Private Sub txtNRight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNRight.Click
        On Error GoTo gerr
        g_message = "表示に問題があります。"
        Dim delta, dstart, disno, srecnumber As Integer

        If rdbData1.Checked Then
            srecnumber = gs_recnumber(0)
        Else
            srecnumber = gf_nrow
        End If

        delta = Val(txtDN1.Text)
        dstart = Val(txtDispStart.Text)
        disno = Val(txtDispNo.Text)
        dstart = dstart + delta
        ' The start is clamped so the window ends at the last record. With 1000 records, count
        ' 100, start 880 and a step of 50, 930 is pulled back to 900.
        If dstart + disno > srecnumber Then
            dstart = srecnumber - disno
        End If
        txtDispStart.Text = Format(dstart)
        Exit Sub
gerr:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Turns the start box into the shown range, only while dispgraph is 1. changeonly 0 updates
    ''' the range, the scrollbar, the base data and the picture. Value 1 only moves the scrollbar.
    ''' Value 2 updates the range and redraws but leaves the scrollbar alone.
    ''' </summary>
    Private Sub txtDispStart_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDispStart.TextChanged
        Dim disno As Integer
        Dim dstart As Integer
        Dim dini As Integer
        Dim retrn As Integer
        If dispgraph <> 1 Then
            Exit Sub
        End If
        If rdbData1.Checked Then
            dini = gs_recnumber(0)
        Else
            dini = gf_nrow
        End If

        dstart = Val(txtDispStart.Text)
        disno = Val(txtDispNo.Text)

        If changeonly = 0 Then
            startno = dstart
            ' stopno is inclusive. Start 100 with count 50 shows records 100 to 149.
            stopno = dstart + disno - 1
            scrollonly = 1
            ' The scrollbar runs from 0 to 1000 over all records, so start 250 of 1000 records
            ' gives 250. The record total comes from the selected data source.
            hsbRegion.Value = 1000 * startno / dini
            scrollonly = 0
            ' A return of 1 from reset_basedata ends the handler without redrawing.
            retrn = reset_basedata()
            If retrn = 1 Then
                Exit Sub
            End If
            pctGraph.Refresh()
        ElseIf changeonly = 1 Then
            '注意: changeonly=1 ==> AttributeのChangeが行われた時、
            '     ==> pctGraph.Refreshまでにreset_basedataを
            '         行っておく必要がある。
            scrollonly = 1
            ' startno and stopno are left unchanged here, so in this mode only the scrollbar
            ' moves.
            hsbRegion.Value = 1000 * dstart / dini
            scrollonly = 0
        ElseIf changeonly = 2 Then
            startno = dstart
            stopno = dstart + disno - 1
            retrn = reset_basedata()
            If retrn = 1 Then
                Exit Sub
            End If
            pctGraph.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Counts that are empty or below 3 are ignored. Typing "150" therefore acts only once "150" is
    ''' complete, because "1" alone is skipped.
    ''' </summary>
    Private Sub txtDispNo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDispNo.TextChanged
        Dim dini As Integer
        Dim dstart, disno As Integer
        Dim retrn As Integer
        If txtDispNo.Text = "" Or Val(txtDispNo.Text) < 3 Then
            Exit Sub
        End If
        If dispgraph <> 1 Then Exit Sub
        If rdbData1.Checked Then
            dini = gs_recnumber(0)
        Else
            dini = gf_nrow
        End If
        dstart = Val(txtDispStart.Text)
        disno = Val(txtDispNo.Text)
        If changeonly = 0 Then
            startno = dstart
            stopno = dstart + disno - 1
            ' The scrollbar thumb covers the same share of its 0 to 1000 range as the window
            ' covers of the records: 100 of 1000 records gives 100.
            hsbRegion.LargeChange = 1000 * (stopno - startno + 1) / dini
            retrn = reset_basedata()
            If retrn = 1 Then Exit Sub
            pctGraph.Refresh()
        ElseIf changeonly = 1 Then
            ' This uses the current startno and stopno, not the box values, because mode 1 does
            ' not take the new range.
            hsbRegion.LargeChange = 1000 * (stopno - startno + 1) / dini
        ElseIf changeonly = 2 Then
            startno = dstart
            stopno = dstart + disno - 1
            retrn = reset_basedata()
            If retrn = 1 Then Exit Sub
            pctGraph.Refresh()
        End If
    End Sub

    Private Sub M_E_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Copy.Click
        'グラフ自体を一度再描画(copymode=1によって)
        'してから、その後そのグラフをclipboardにコピーする。
        copymode = 1
        ' copymode is set and pctGraph repainted at once (its own Refresh; the form's does not reach
        ' it at once under Mono), so pctGraph.Image holds the fresh drawing before it is copied.
        pctGraph.Refresh()
        ' The repainted bitmap goes to the clipboard. copymode is left at 1.
        Clipboard.SetDataObject(Me.pctGraph.Image)
    End Sub
    ''' <summary>
    ''' Sets the selected trace's value range from the two boxes. gselect counts from 1, and 0 means
    ''' no trace is selected. A blank box gives 0.
    ''' </summary>
    Private Sub cmdASet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdASet.Click
        Dim ii As Integer
#If DEBUG = 0 Then
        On Error GoTo gerr
#End If
        If gselect > 0 Then
            ii = gselect - 1
            zymin(ii) = Val(txtAMin.Text)
            zymax(ii) = Val(txtAMax.Text)
            pctGraph.Refresh()
        End If
        Exit Sub
gerr:
    End Sub
    ''' <summary>
    ''' Gives every trace the whole band gymin to gymax, so all the traces overlay each other. nvar
    ''' is one less than the variable count, and the loop covers indexes 0 to nvar-1.
    ''' </summary>
    Private Sub cmdTAlign_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTAlign.Click
        Dim ii, nvar As Integer
        If rdbData1.Checked Then
            nvar = gs_varnumber - 1
        Else
            nvar = gf_ncol - 1
        End If
        For ii = 0 To nvar - 1
            gyminp(ii) = gymin
            gymaxp(ii) = gymax
            gywidth(ii) = gymaxp(ii) - gyminp(ii)
        Next ii
        pctGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Steps the selected trace's position down by one and redraws. cmdScDown adds one instead.
    ''' </summary>
    Private Sub cmdScUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScUp.Click
        If gselect > 0 Then
            position(gselect - 1) = position(gselect - 1) - 1
            pctGraph.Refresh()
        End If
    End Sub

    Private Sub cmdScDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScDown.Click
        If gselect > 0 Then
            position(gselect - 1) = position(gselect - 1) + 1
            pctGraph.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Resets the position of the selected trace, or of every trace when none is selected.
    ''' </summary>
    Private Sub cmdScMid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScMid.Click
        Dim ii, nvar As Integer
        If rdbData1.Checked Then
            nvar = gs_varnumber - 1
        Else
            nvar = gf_ncol - 1
        End If
        If gselect > 0 Then
            position(gselect - 1) = 0
        Else
            For ii = 0 To nvar - 1
                position(ii) = 0
            Next ii
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMissing.Click
        ' Toggles the missing flag between 0 and 1. The button's red text shows that the flag is
        ' on.
        If missing = 0 Then
            missing = 1
            cmdMissing.ForeColor = System.Drawing.Color.Red
        Else
            missing = 0
            cmdMissing.ForeColor = System.Drawing.Color.Black
        End If
        pctGraph.Refresh()
    End Sub
    Private Sub chkRepHandle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pctGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Stacks the traces in equal bands. With gymin 0, gymax 300 and nvar 3, trace 0 gets 0 to 100,
    ''' trace 1 gets 100 to 200 and trace 2 gets 200 to 300. Every trace also gets the full x
    ''' extent.
    ''' </summary>
    Private Sub cmdVAlign_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVAlign.Click
        Dim ii, nvar As Integer
        If rdbData1.Checked Then
            nvar = gs_varnumber - 1
        Else
            nvar = gf_ncol - 1
        End If
        For ii = 0 To nvar - 1
            gyminp(ii) = gymin + (gymax - gymin) * ii / nvar
            gymaxp(ii) = gymin + (gymax - gymin) * (ii + 1) / nvar
            gywidth(ii) = gymaxp(ii) - gyminp(ii)
            gxminp(ii) = gxmin
            gxmaxp(ii) = gxmax
        Next ii
        pctGraph.Refresh()
    End Sub
    ''' <summary>
    ''' Restores the full x extent to every trace and leaves the vertical bands as they are.
    ''' </summary>
    Private Sub cmdHAlign_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHAlign.Click
        Dim ii As Integer
        Dim nvar As Integer
        If rdbData1.Checked Then
            nvar = gs_varnumber - 1
        Else
            nvar = gf_ncol - 1
        End If
        For ii = 0 To nvar - 1
            gxminp(ii) = gxmin
            gxmaxp(ii) = gxmax
        Next ii
        pctGraph.Refresh()
    End Sub
    Private Sub M_F_eXit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_eXit.Click
        Me.Close()
    End Sub
    Private Sub MF_Save_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MF_Save.Click
        Dim pcf As String
        On Error GoTo save_err
        ' The form is repainted with copymode 1 before the dialog opens, so pctGraph.Image holds
        ' the current drawing.
        copymode = 1
        Me.Refresh()
        SaveFileDialog1.Filter = "ビットマップファイル(*.bmp)|*.bmp|JPEGファイル(*.jpg)|*.jpg|GIFファイル(*.gif)|*.gif|PNGファイル(*.png)|*.png|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            pcf = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        ' The filter entry chosen in the dialog does not set the format. Only the file name's
        ' ending does that.
        If pcf = "" Then Exit Sub
        ' The format is chosen from the last three characters, in any letter case. A name with any
        ' other ending, such as ".jpeg", writes no file and gives a warning.
        If UCase(SRight(pcf, 3)) = "JPG" Then
            pctGraph.Image.Save(pcf, System.Drawing.Imaging.ImageFormat.Jpeg)
        ElseIf UCase(SRight(pcf, 3)) = "GIF" Then
            pctGraph.Image.Save(pcf, System.Drawing.Imaging.ImageFormat.Gif)
        ElseIf UCase(SRight(pcf, 3)) = "BMP" Then
            pctGraph.Image.Save(pcf, System.Drawing.Imaging.ImageFormat.Bmp)
        ElseIf UCase(SRight(pcf, 3)) = "PNG" Then
            pctGraph.Image.Save(pcf, System.Drawing.Imaging.ImageFormat.Png)
        Else
            MsgBox(pcf & "に書き込めません", MsgBoxStyle.Exclamation)
        End If
        Exit Sub
save_err:
        ' Any error while saving, such as a write failure, shows the same warning.
        MsgBox(pcf & "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' For each variable column, gathers statistics on the records from vpointA to vpointB
    ''' inclusive into vcdata. Values equal to -9.99999999E+99 count as missing. Returns 0 on
    ''' success, or 1 with g_message set.
    ''' </summary>
    Private Function get_vcdata() As Integer
        On Error GoTo gerr
        Dim i, n, ncol As Integer
        Dim t1, t2 As Integer
        Dim x, xx As Double
        If rdbData1.Checked Then
            ncol = gs_varnumber - 1
        Else
            ncol = gf_ncol - 1
        End If
        t1 = vpointA
        t2 = vpointB
        ' One vcdata entry for each variable index 0 to ncol-1. Any earlier contents are
        ' discarded.
        ReDim vcdata(ncol - 1)
        vcnvar = 0
        For n = 0 To ncol - 1
            vcdata(n).no = 0
            ' min and max start at the opposite sentinels, so they stay there when no value is
            ' counted. set_vcdata relies on that to print NaN.
            vcdata(n).min = 9.99999999E+99
            vcdata(n).max = -9.99999999E+99
            x = 0
            xx = 0
            ' If vpointA is greater than vpointB the loop does not run and the count stays 0.
            For i = t1 To t2
                If CDbl(CStr(ydata(i, n))) <> -9.99999999E+99 Then
                    vcdata(n).no = vcdata(n).no + 1
                    If ydata(i, n) < vcdata(n).min Then
                        vcdata(n).min = ydata(i, n)
                    End If
                    If ydata(i, n) > vcdata(n).max Then
                        vcdata(n).max = ydata(i, n)
                    End If
                    x = x + ydata(i, n)
                    xx = xx + ydata(i, n) ^ 2
                End If
            Next i
            If vcdata(n).no > 0 Then
                vcdata(n).mean = x / vcdata(n).no
                ' This is the population deviation, sqrt(mean of squares minus mean squared). For
                ' 1, 2 and 3: 14/3 - 4 = 0.667, and its root is 0.816.
                vcdata(n).std = (xx / vcdata(n).no - (vcdata(n).mean) ^ 2) ^ 0.5
            Else
                vcdata(n).mean = -9.99999999E+99
                vcdata(n).std = -9.99999999E+99
            End If
            ' vcnvar counts the variables listed for output (vlist = 1), whether or not they have
            ' data.
            If vlist(n) = 1 Then
                vcnvar = vcnvar + 1
            End If
        Next n
        Return 0
gerr:
        g_message = "縦カーソルの間のデータ取得に問題があります。(get_vcdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Writes one column per listed variable, from column 1 on, into g_resgriddata. Row 0 is the
    ''' name, rows 1 and 2 the times at the two cursors, row 3 their difference, row 4 the count,
    ''' and rows 5 to 8 min, max, mean and std. get_vcdata must run first. g_resgriddata is not
    ''' resized here, so it must already have rows 0 to 8 and a column for each listed variable.
    ''' </summary>
    Private Function set_vcdata() As Integer
        On Error GoTo gerr
        Dim t1, t2 As Integer
        Dim ncol As Integer
        Dim m, n As Integer
        If rdbData1.Checked Then
            ncol = gs_varnumber - 1
        Else
            ncol = gf_ncol - 1
        End If
        t1 = vpointA
        t2 = vpointB
        m = 0
        For n = 0 To ncol - 1
            If vlist(n) = 1 Then
                ' Variable index n takes its name from gs_varname(n + 1).
                g_resgriddata(0, m + 1) = gs_varname(n + 1)
                g_resgriddata(1, m + 1) = tdata(t1)
                g_resgriddata(2, m + 1) = tdata(t2)
                g_resgriddata(3, m + 1) = tdata(t2) - tdata(t1)
                g_resgriddata(4, m + 1) = vcdata(n).no
                If vcdata(n).min <> 9.99999999E+99 Then
                    g_resgriddata(5, m + 1) = vcdata(n).min
                Else
                    ' The text "NaN" stands in for a minimum left at its starting sentinel. The
                    ' same is done for max, and for mean and std when the count is 0.
                    g_resgriddata(5, m + 1) = "NaN"
                End If
                If vcdata(n).max <> -9.99999999E+99 Then
                    g_resgriddata(6, m + 1) = vcdata(n).max
                Else
                    g_resgriddata(6, m + 1) = "NaN"
                End If
                If vcdata(n).no > 0 Then
                    g_resgriddata(7, m + 1) = vcdata(n).mean
                    g_resgriddata(8, m + 1) = vcdata(n).std
                Else
                    g_resgriddata(7, m + 1) = "NaN"
                    g_resgriddata(8, m + 1) = "NaN"
                End If
                m = m + 1
            End If
        Next n
        Return 0
gerr:
        g_message = "縦カーソル間の情報表示に問題があります。(set_vcdata)"
        Return 1
    End Function

    ''' <summary>
    ''' Copies data rows 1 to g_resgridrow and columns 1 to g_resgridcol into the result grid, then
    ''' applies the 0.0000 number format. Row 0, the names, is not copied, and the grid is not
    ''' resized here.
    ''' </summary>
    Private Function set_vcresult() As Integer
        On Error GoTo gerr
        Dim i, j As Integer
        For i = 1 To g_resgridrow
            For j = 1 To g_resgridcol
                ' The grid indexer takes the column first, so data cell (i, j) goes to grid column
                ' j-1, row i-1.
                g_frmResultGrid.grdData(j - 1, i - 1).Value = g_resgriddata(i, j)
            Next j
        Next i

        g_frmResultGrid.set_format(3, 1, 3, g_resgridcol, "0.0000")

        g_frmResultGrid.set_format(7, 1, g_resgridrow, g_resgridcol, "0.0000")

        Return 0
gerr:
        g_message = "グリッド出力への上書きに問題があります。(set_vcresult)"
        Return 1
    End Function

    ''' <summary>
    ''' Converts the two horizontal cursor heights into data values for each listed variable whose
    ''' band they reach. It then fills g_resgriddata with a label column and one column per
    ''' variable, holding the values at A and at B and their difference.
    ''' </summary>
    Private Function set_hcdata() As Integer
        On Error GoTo gerr

        Dim i As Integer
        Dim hiv, lov As Double
        Dim ncol As Integer

        If rdbData1.Checked Then
            ncol = gs_varnumber - 1
        Else
            ncol = gf_ncol - 1
        End If

        ReDim hname(ncol - 1)
        ReDim hdata(1, ncol - 1)
        nhdata = 0
        For i = 0 To ncol - 1
            ' A trace is kept when ghcurA to ghcurB overlaps its band gyminp to gymaxp. This test
            ' assumes A is not below B.
            If ghcurA <= gymaxp(i) And ghcurB >= gyminp(i) And vlist(i) = 1 Then
                ' Linear map in which pixel gymaxp gives zymin and gyminp gives zymax. With a band
                ' of 100 to 300, a range of 0 to 10 and the cursor at 150: 0 - (150-300)*10/200 =
                ' 7.5.
                hiv = zymin(i) - (ghcurA - gymaxp(i)) * (zymax(i) - zymin(i)) / (gymaxp(i) - gyminp(i))
                lov = zymin(i) - (ghcurB - gymaxp(i)) * (zymax(i) - zymin(i)) / (gymaxp(i) - gyminp(i))
                hname(nhdata) = gs_varname(i + 1)
                hdata(0, nhdata) = hiv
                hdata(1, nhdata) = lov
                nhdata = nhdata + 1
            End If
        Next i
        ' When no trace qualifies, the function returns before g_resgriddata is resized, so its
        ' earlier contents stay.
        If nhdata = 0 Then
            g_message = "選択範囲にデータ範囲を持つ変数がありません。"
            Return 1
        End If
        g_resgridrow = 3
        g_resgridcol = nhdata
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(1, 0) = "横A 値"
        g_resgriddata(2, 0) = "横B 値"
        g_resgriddata(3, 0) = "B-A 値"

        For i = 0 To nhdata - 1
            g_resgriddata(0, i + 1) = hname(i)
            g_resgriddata(1, i + 1) = hdata(0, i)
            g_resgriddata(2, i + 1) = hdata(1, i)
            ' Row 3 holds the B value minus the A value.
            g_resgriddata(3, i + 1) = hdata(1, i) - hdata(0, i)
        Next i


        Return 0
gerr:
        g_message = "横カーソル間のデータ取得・設定に問題があります。(set_hcdata)"
        Return 1
    End Function
    ''' <summary>
    ''' Sizes the result grid to g_resgriddata and puts row 0 into the column headers. It then
    ''' copies rows 1 to g_resgridrow, applies the 0.0000 format to them and calls set_grsize. Run
    ''' it after set_hcdata.
    ''' </summary>
    Private Function set_hcresult() As Integer
        On Error GoTo gerr
#If DEBUG = 0 Then
        On Error GoTo gerr
#End If
        Dim i, j As Integer

        ' The grid is resized before its headers and cells are filled, because the indexes below
        ' must exist.
        g_frmResultGrid.grdData.RowCount = g_resgridrow
        g_frmResultGrid.grdData.ColumnCount = g_resgridcol

        For j = 1 To g_resgridcol
            g_frmResultGrid.grdData.Columns(j - 1).HeaderCell.Value = g_resgriddata(0, j)
        Next j
        For i = 1 To g_resgridrow
            For j = 1 To g_resgridcol
                g_frmResultGrid.grdData(j - 1, i - 1).Value = g_resgriddata(i, j)
            Next j
        Next i

        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")

        g_frmResultGrid.set_grsize(0)

        Return 0
gerr:
        g_message = "グリッド出力への上書きに問題があります。(set_hcresult)"
        Return 1
    End Function
End Class
