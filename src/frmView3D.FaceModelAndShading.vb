' Renders a triangulated 3D model onto the form's graphics surface and provides color helpers for
' shading. disp_model3d reads vertex and face data from graphdata3D, rotates the vertices by
' mouse-driven angles and projects them with perspective. It then orders the faces by depth and
' paints them in one of four modes, two of which produce red/cyan stereo pairs. colortone,
' colortone2 and dopshift each map a base color and a scalar to a new color, keeping alpha; max255
' caps channels for colortone.
Option Strict Off
Option Explicit On
Partial Public Class frmView3D
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Returns 0 on success, or 1 with g_message set. Row 1 of graphdata3D holds the vertex and
	''' face counts, the next ndata rows hold vertices, and the rows after those hold 1-based vertex
	''' indices for each face.
	''' </summary>
	Private Function disp_model3d() As Integer
		On Error GoTo error_handler
		Dim x, y, ndata As Integer
		Dim plane_data As Integer
		Dim i As Integer
		Dim bmp As Bitmap = Nothing
		Dim gimage2 As Graphics = Nothing
		Dim x1, y1 As Double
		ndata = graphdata3D(1, 1)
		plane_data = graphdata3D(1, 2)
		Dim pdata() As gpoint
		Dim pdata2() As gpoint
		Dim ppdata() As trpoint
		Dim noraml() As gpoint
		Dim zdata() As Double
		Dim seq() As Integer
		Dim t As Double
		Dim relxyz As Double
		Dim zmin, r, vp, w As Double
		w = 0
		vp = 1500 + vplen
		
		t = 500
		zmin = 0.05 * t / 800
		
		' Only the dominant drag axis changes an angle, so equal dx and dy change neither; a drag
		' of 200 pixels gives pi radians.
		If rotationmode = 1 Then
			If Math.Abs(mousedy) > Math.Abs(mousedx) Then
				theta1 = theta1 - (mousedy * 3.14159265358979) / 200
			End If
			If Math.Abs(mousedx) > Math.Abs(mousedy) Then
				theta3 = theta3 + (mousedx * 3.14159265358979) / 200
			End If
		End If
		
		ReDim pdata(ndata - 1)
		ReDim pdata2(ndata - 1)
		ReDim zdata(ndata - 1)
		ReDim ppdata(plane_data - 1)
		ReDim noraml(plane_data - 1)
		
		Dim drow(,) As Double
		Dim dgorw() As Double
		Dim disp() As Point
		' The source columns 1, 3 and 2 become x1, -x2 and -x3, so the second and third
		' coordinates are swapped and negated.
		For x = 0 To ndata - 1
			pdata(x).x1 = CDbl(graphdata3D(x + 2, 1))
			pdata(x).x2 = -CDbl(graphdata3D(x + 2, 3))
			pdata(x).x3 = -CDbl(graphdata3D(x + 2, 2))
		Next x
		For x = 0 To plane_data - 1
			' Subtracting 1 converts the stored 1-based indices into indexes into pdata.
			ppdata(x).p1 = CInt(CDbl(graphdata3D(x + ndata + 2, 1)) - 1)
			ppdata(x).p2 = CInt(CDbl(graphdata3D(x + ndata + 2, 2)) - 1)
			ppdata(x).p3 = CInt(CDbl(graphdata3D(x + ndata + 2, 3)) - 1)
		Next x
		For x = 0 To ndata - 1
			' Each vertex is rotated about x3 by theta3, then about x1 by theta1, before
			' projection.
			x1 = pdata(x).x1 * Math.Cos(theta3) - pdata(x).x2 * Math.Sin(theta3)
			y1 = pdata(x).x1 * Math.Sin(theta3) + pdata(x).x2 * Math.Cos(theta3)
			pdata(x).x1 = x1
			pdata(x).x2 = y1
			
			y1 = pdata(x).x2 * Math.Cos(theta1) - pdata(x).x3 * Math.Sin(theta1)
			r = pdata(x).x2 * Math.Sin(theta1) + pdata(x).x3 * Math.Cos(theta1)
			pdata(x).x2 = y1
			pdata(x).x3 = r
			
			zdata(x) = t - pdata(x).x3
			' Perspective factor: with vplen 0, vp is 1500, so a point at depth 300 is scaled by
			' 1500/1800, about 0.83. The projected point is then centred on 500,500, with y
			' flipped for the screen.
			relxyz = vp / (vp + pdata(x).x3 + w)
			pdata2(x).x1 = pdata(x).x1 * relxyz + 500
			pdata2(x).x2 = -pdata(x).x2 * relxyz + 500
			pdata2(x).x3 = pdata(x).x3 * relxyz + 500
		Next x
		For x = 0 To plane_data - 1
			' Cross product of two edges of the projected triangle p1-p2-p3.
			noraml(x).x1 = -(pdata2(ppdata(x).p2).x2 - pdata2(ppdata(x).p1).x2) * (pdata2(ppdata(x).p3).x3 - pdata2(ppdata(x).p1).x3) + (pdata2(ppdata(x).p2).x3 - pdata2(ppdata(x).p1).x3) * (pdata2(ppdata(x).p3).x2 - pdata2(ppdata(x).p1).x2)
			noraml(x).x2 = -(pdata2(ppdata(x).p2).x3 - pdata2(ppdata(x).p1).x3) * (pdata2(ppdata(x).p3).x1 - pdata2(ppdata(x).p1).x1) + (pdata2(ppdata(x).p2).x1 - pdata2(ppdata(x).p1).x1) * (pdata2(ppdata(x).p3).x3 - pdata2(ppdata(x).p1).x3)
			noraml(x).x3 = -(pdata2(ppdata(x).p2).x1 - pdata2(ppdata(x).p1).x1) * (pdata2(ppdata(x).p3).x2 - pdata2(ppdata(x).p1).x2) + (pdata2(ppdata(x).p2).x2 - pdata2(ppdata(x).p1).x2) * (pdata2(ppdata(x).p3).x1 - pdata2(ppdata(x).p1).x1)
		Next x
		
		ReDim dgorw(plane_data - 1)
		ReDim seq(plane_data - 1)
		For y = 0 To plane_data - 1
			' The sort key is t minus the mean rotated depth of the face's three vertices. seq
			' carries the face numbers through quick_sort2, and the resulting seq order is the
			' painting order, so later faces cover earlier ones.
			dgorw(y) = t - (pdata(ppdata(y).p1).x3 + pdata(ppdata(y).p2).x3 + pdata(ppdata(y).p3).x3) / 3
			seq(y) = y
		Next y
		i = quick_sort2(0, plane_data - 1, dgorw, seq)
		
		If i = 1 Then
			GoTo error_handler
		End If
		
		ReDim disp(2)
		' Mode 0 fills every face misty rose, while mode 3 picks a new random color per face on
		' each redraw; both modes outline faces in red.
		If (graph_3Dmode = 0) Or (graph_3Dmode = 3) Then
			mypen.Width = 1
			mypen.Color = Color.Red
			For y = 0 To plane_data - 1
				disp(0).X = CInt(pdata2(ppdata(seq(y)).p1).x1 * xratio)
				disp(0).Y = CInt(pdata2(ppdata(seq(y)).p1).x2 * yratio)
				disp(1).X = CInt(pdata2(ppdata(seq(y)).p2).x1 * xratio)
				disp(1).Y = CInt(pdata2(ppdata(seq(y)).p2).x2 * yratio)
				disp(2).X = CInt(pdata2(ppdata(seq(y)).p3).x1 * xratio)
				disp(2).Y = CInt(pdata2(ppdata(seq(y)).p3).x2 * yratio)
				If graph_3Dmode = 0 Then 
					mybrush.Color = Color.MistyRose
				Else
					mybrush.Color = Color.FromArgb(CInt(Int(256 * Rnd())), CInt(Int(256 * Rnd())), CInt(Int(256 * Rnd())))
				End If
				gimage.FillPolygon(mybrush, disp)
				gimage.DrawPolygon(mypen, disp)
			Next y
		ElseIf (graph_3Dmode = 1) Or (graph_3Dmode = 2) Then
			' Stereo modes draw the red view directly on gimage and the cyan view on a separate
			' white bitmap, which is later blended over it. Mode 2 also fills faces white so that
			' nearer faces hide the lines behind them.
			Dim colPen(1) As Color
			colPen(0) = Color.FromArgb(170, 255, 0, 0)
			colPen(1) = Color.FromArgb(255, 0, 255, 255)
			mybrush.Color = Color.White
			bmp = New Bitmap(pctGraph.Width, pctGraph.Height)
			gimage2 = Graphics.FromImage(bmp)
			gimage2.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
			
			ReDim drow(1, ndata - 1)
			For i = 0 To 1
				For y = 0 To ndata - 1
					' Eye offset: zmin is 0.05*500/800 = 0.03125, so a vertex with zdata 500
					' shifts x by -15.6 for i = 0 and +15.6 for i = 1, before xratio scaling.
					drow(i, y) = (2 * i - 1) * zdata(y) * zmin
				Next y
			Next i
			mypen.Width = 1
			For i = 0 To 1
				mybrush.Color = Color.White
				For y = 0 To plane_data - 1
					disp(0).X = CInt((pdata2(ppdata(seq(y)).p1).x1 + drow(i, ppdata(seq(y)).p1)) * xratio)
					disp(0).Y = CInt(pdata2(ppdata(seq(y)).p1).x2 * yratio)
					disp(1).X = CInt((pdata2(ppdata(seq(y)).p2).x1 + drow(i, ppdata(seq(y)).p2)) * xratio)
					disp(1).Y = CInt(pdata2(ppdata(seq(y)).p2).x2 * yratio)
					disp(2).X = CInt((pdata2(ppdata(seq(y)).p3).x1 + drow(i, ppdata(seq(y)).p3)) * xratio)
					disp(2).Y = CInt(pdata2(ppdata(seq(y)).p3).x2 * yratio)
					If i = 0 Then
						mypen.Color = colPen(0)
						If graph_3Dmode = 2 Then 
							gimage.FillPolygon(mybrush, disp)
						End If
						gimage.DrawPolygon(mypen, disp)
					Else
						mypen.Color = colPen(1)
						If graph_3Dmode = 2 Then 
							gimage2.FillPolygon(mybrush, disp)
						End If
						gimage2.DrawPolygon(mypen, disp)
					End If
				Next y
			Next i
			gimage2.Dispose()
			' White pixels, including the white fills, become transparent, so only the cyan lines
			' overlay the red view.
			bmp.MakeTransparent(Color.White)
			
			' Identity matrix except the alpha entry, so the cyan layer is drawn at 60% opacity.
			Dim clrMatrix As Single()() = {New Single() {1, 0, 0, 0, 0}, New Single() {0, 1, 0, 0, 0}, New Single() {0, 0, 1, 0, 0}, New Single() {0, 0, 0, 0.6F, 0}, New Single() {0, 0, 0, 0, 1}}
			Dim clrm As New Imaging.ColorMatrix(clrMatrix)
			Dim imgAttr As New Imaging.ImageAttributes()
			
			imgAttr.SetColorMatrix(clrm, Imaging.ColorMatrixFlag.Default, Imaging.ColorAdjustType.Bitmap)
			gimage.DrawImage(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, imgAttr)
			imgAttr.Dispose()
			'UPGRADE_NOTE: オブジェクト bmp を解放することによって、メモリー使用量を小さくすることができます。
			bmp.Dispose()
		End If
        ' Returning here skips the handler, which disposes whatever bitmap or graphics object had
        ' been created.
        Return 0
error_handler: 
		If Not gimage2 Is Nothing Then gimage2.Dispose()
		If Not bmp Is Nothing Then bmp.Dispose()
		disp_model3d = 1
		g_message = "関数グラフの描画に問題があります。(disp_model3d)"
		Exit Function
	End Function
	
	Private Function colortone2(ByVal c As Color, ByVal nz As Double) As Color
		Dim b, g, r As Integer
		Dim shd As Double

		b = CInt(c.B)
		g = CInt(c.G)
		r = CInt(c.R)

		' nz = 1 keeps the color, nz = 0 gives 70% and nz = -1 gives 40%.
		shd = 0.7 + 0.3 * nz
		colortone2 = Color.FromArgb(CInt(c.A), CInt(Int(r * shd)), CInt(Int(g * shd)), CInt(Int(b * shd)))
	End Function

	Private Function colortone(ByVal c As Color, ByVal nz As Double) As Color
		Dim b, g, r As Integer
		Dim nb, ng, nr As Integer
		Dim shd As Double
		Dim hl As Double

		b = CInt(c.B)
		g = CInt(c.G)
		r = CInt(c.R)

		' With graph_sorh 0 this matches colortone2 and hl is 0. Higher graph_sorh widens the nz
		' contrast and adds 255*hl^2 to every channel, which max255 then caps.
		shd = 0.7 * (1 - 0.3 * graph_sorh) + 0.3 * nz * (1 + 0.3 * graph_sorh)
		hl = theta(nz) * Math.Abs(nz) * 0.5 * graph_sorh
		nb = max255(b * shd + 255 * hl ^ 2)
		ng = max255(g * shd + 255 * hl ^ 2)
		nr = max255(r * shd + 255 * hl ^ 2)
		colortone = Color.FromArgb(CInt(c.A), nr, ng, nb)
	End Function

	''' <summary>
	''' Truncates downward and caps the value at 255; there is no lower bound.
	''' </summary>
	Private Function max255(ByVal x As Double) As Integer
		If x >= 256 Then
			max255 = 255
		Else
			max255 = CInt(Int(x))
		End If
	End Function

	Private Function dopshift(ByVal c As Color, ByVal theta As Double) As Color
		Dim r0, g0, b0 As Double
		Dim nr, ng, nb As Integer
		Dim wr, wg, wb As Double
		Dim dop As Double
		Dim cr, cg, cb As Color

		r0 = c.R / 255
		g0 = c.G / 255
		b0 = c.B / 255

		' Relativistic Doppler factor for speed relspeed at angle theta relative to reltheta. At
		' relspeed 0, dop is 1, giving wr = 1, wg = 0.6 and wb = 0.2.
		dop = (1 - relspeed * Math.Cos(reltheta) * Math.Cos(theta)) / (1 - relspeed ^ 2) ^ 0.5
		wr = (7 * dop - 4) / 3
		wg = (5.8 * dop - 4) / 3
		wb = (4.6 * dop - 4) / 3
		cr = set_rainbow(wr, 0, 1)
		cg = set_rainbow(wg, 0, 1)
		cb = set_rainbow(wb, 0, 1)
		' Each output channel mixes the three rainbow colors, weighted by the source channel's
		' fraction of 255, and is limited to 255 through smaller.
		nr = CInt(smaller(Int(r0 * cr.R + g0 * cg.R + b0 * cb.R), 255))
		ng = CInt(smaller(Int(r0 * cr.G + g0 * cg.G + b0 * cb.G), 255))
		nb = CInt(smaller(Int(r0 * cr.B + g0 * cg.B + b0 * cb.B), 255))
		dopshift = Color.FromArgb(CInt(c.A), nr, ng, nb)
	End Function
End Class
