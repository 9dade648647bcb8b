' Draws one of six point-marker shapes at a pixel position on the graph image, picking the shape
' from mode Mod 6 and scaling it by pointsize. The shared brush takes the pen color for filled
' shapes and gets its old color back afterward, even on error.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form
	
	 Private Sub plotpoint( mode As Integer ,  x As Double, y As Double)

On Error GoTo L0

       Dim mynum As Integer

        Dim oldcolor As Color


        ' Save the brush color so filled markers can match the pen and the brush ends unchanged.
        oldcolor = mybrush.Color

        mybrush.Color = mypen.Color


        mynum = 6

        ' Shapes repeat every six modes: mode 8 gives 2, a filled circle. A negative mode gives a
        ' negative remainder, so nothing is drawn.
        If mode Mod mynum = 0 Then
            ' Int floors the position. With x 10.7 and pointsize 1, the box spans 8 to 13.
            mygx = Int(x) - 2 * pointsize
            mygy = Int(y) - 2 * pointsize

            gimage.FillRectangle(mybrush, mygx, mygy, 5 * pointsize, 5 * pointsize)
        ElseIf mode Mod mynum = 1 Then 'Rectangle
            mygx = Int(x) - 2 * pointsize
            mygy = Int(y) - 2 * pointsize
            gimage.DrawRectangle(mypen, mygx, mygy, 5 * pointsize, 5 * pointsize)
        ElseIf mode Mod mynum = 2 Then 'Fillcircle
            mygx = Int(x) - 2 * pointsize
            mygy = Int(y) - 2 * pointsize

            gimage.FillEllipse(mybrush, mygx, mygy, 5 * pointsize, 5 * pointsize)
        ElseIf mode Mod mynum = 3 Then 'Circle

            mygx = Int(x) - 2 * pointsize
            mygy = Int(y) - 2 * pointsize
            gimage.DrawEllipse(mypen, mygx, mygy, 5 * pointsize, 5 * pointsize)
        ElseIf mode Mod mynum = 4 Then 'Plus

            mygx1 = Int(x)
            mygy1 = Int(y) - 4 * pointsize
            mygx2 = Int(x)
            mygy2 = Int(y) + 4 * pointsize
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            mygx1 = Int(x) - 4 * pointsize
            mygy1 = Int(y)
            mygx2 = Int(x) + 4 * pointsize
            mygy2 = Int(y)
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

        ElseIf mode Mod mynum = 5 Then

            ' The two diagonals form an X whose arms reach 3*pointsize from the center.
            mygx1 = Int(x) - 3 * pointsize
            mygy1 = Int(y) - 3 * pointsize
            mygx2 = Int(x) + 3 * pointsize
            mygy2 = Int(y) + 3 * pointsize
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)

            mygx1 = Int(x) - 3 * pointsize
            mygy1 = Int(y) + 3 * pointsize
            mygx2 = Int(x) + 3 * pointsize
            mygy2 = Int(y) - 3 * pointsize

            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        End If

        mybrush.Color = oldcolor

        Exit Sub
L0:
        ' Restore the brush color if an error stopped the draw.
        If Not mybrush Is Nothing Then mybrush.Color = oldcolor

    End Sub

	
End Class
