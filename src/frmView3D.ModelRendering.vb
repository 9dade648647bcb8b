' Renders the shared element list mp as a 3D scene on the gimage surface. rep_model first picks
' pen and fill colors for each element from the color mode. It then rotates, optionally distorts
' relativistically, translates and perspective-projects every point in place, computes face
' normals and a depth order, and draws each element by its kind. There are three output paths: a
' single image, a red and cyan overlay of two layers, and a per-pixel merge of two full-color eye
' renders. Coordinates, r and fsize in mp are overwritten, so a second call on the same mp
' transforms projected values again. The result is 0 on success and 1, with g_message set, on
' error.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form
    '３次元データの表示（回転可能）
    Private Function rep_model() As Integer
        ' Any runtime error below jumps to ErrorHandler, and the caller gets 1 instead of an
        ' exception. This includes GDI+ exceptions, such as Color.FromArgb receiving an alpha
        ' outside 0 to 255 or the Font constructor receiving a size of 0 or less. Whatever was
        ' already drawn onto gimage stays there.
        On Error GoTo ErrorHandler

        Dim i, j As Integer
        Dim e As Integer
        Dim k1 As Integer
        Dim ex, ey, ez As Double
        Dim vx, vy, vz As Double
        Dim dx, dy, dz As Double
        Dim dp As Double
        ' pn and ps collect an element's mean x3 and mean x1 for coloring. Because they are
        ' Integer, each running sum and the final average are rounded to whole units.
        Dim pn, ps As Integer
        Dim cf, cb As Color
        Dim K As Double '視線とスクリーンの距離
        Dim g As Double '原点の位置
        Dim Q As Integer '視点の位置
        Dim sw As Double '立体視角
        ' One normal per element, indexed like mp. Only its x3 part is normalized, and that value
        ' alone decides facing and shading.
        Dim gfnor() As gpoint
        ' Pixel polygon, rebuilt for each element at draw time from the projected virtual
        ' coordinates.
        Dim gpp() As Point
        ' Per-eye offsets for the two stereo paths. The first index is the eye pass (0 or 1), and
        ' only gp().dist is filled, holding horizontal parallax in virtual units.
        Dim pset0(,) As pointset
        '--------------------------------------------------
        Dim pal As Double '相対論用変数
        Dim xshift As Double '相対論用変数

        ' With these values the perspective factor (Q - K) / (Q - x3) is 1000 / (1500 - x3). A
        ' point at x3 = 500 keeps its size, one at x3 = 0 shrinks to 2/3, and the factor grows
        ' without bound as x3 nears 1500. With g = -1000 the stored dist is x3 + 1000, which sw =
        ' 0.03 turns into stereo parallax.
        K = 500
        g = -1000
        Q = 1500
        sw = 0.03

        ' Pending increments in graph_angle and graph_rotation are added to the persistent angles
        ' theta1 and theta3 and then cleared. Each increment therefore takes effect once, while
        ' the totals carry over between calls.
        theta1 = theta1 + graph_angle
        theta3 = theta3 + graph_rotation

        graph_angle = 0
        graph_rotation = 0

        ' In drag rotation mode only the dominant mouse axis rotates the view. Vertical motion
        ' tilts through theta1 and horizontal motion spins through theta3, each at PI/200 radians
        ' per unit times rotratio. For example, mousedy = 100 with rotratio 1 lowers theta1 by
        ' PI/2. Equal magnitudes rotate nothing.
        If rotationmode = 1 Then
            If Math.Abs(mousedy) > Math.Abs(mousedx) Then
                theta1 = theta1 - Math.PI * mousedy / 200 * rotratio
            End If
            If Math.Abs(mousedx) > Math.Abs(mousedy) Then
                theta3 = theta3 - Math.PI * mousedx / 200 * rotratio
            End If
        End If

        ' First pass: colors are chosen before any transform, so pn and ps reflect the coordinates
        ' as they stand on entry. Only elements whose kind has a positive point count in setno are
        ' touched; the rest keep the colors they already carry. cfl and cbl are the pen colors for
        ' front and back, and cfs and cbs are the fill colors.
        For i = 0 To dispno - 1

            If setno(mp(i).no) > 0 Then
                pn = 0
                ps = 0
                For j = 0 To setno(mp(i).no) - 1
                    ' Rounding example: x3 values 10.4, 10.4 and 11 give running sums 10, 20 and
                    ' 31. The average 10.33 is then stored as 10.
                    pn = pn + mp(i).gp(j).x3
                    ps = ps + mp(i).gp(j).x1
                Next
                pn = pn / setno(mp(i).no)
                ps = ps / setno(mp(i).no)

                ' Mode 0 uses a fixed palette by kind: points and lines (1 and 2), faces (above
                ' 2), shaded circles and discs (-1 and -2) and strings (-99). Faces also get gray
                ' back colors.
                If forecolormode = 0 Then
                    If mp(i).no >= 1 And mp(i).no <= 2 Then
                        mp(i).cfl = Color.Green
                        mp(i).cfs = Color.LightCyan
                    Else
                        If mp(i).no > 2 Then
                            mp(i).cfl = Color.Green
                            cf = Color.LightCyan
                            ' Face fills carry alpha Int(255 * trans * transp), so trans 0.5 with
                            ' transp 1 gives 127. The product must stay within 0 to 1, otherwise
                            ' FromArgb throws and the call ends in ErrorHandler.
                            mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                            mp(i).cbl = Color.Gray
                            cf = Color.LightGray
                            mp(i).cbs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                        Else
                            If mp(i).no = -1 Or mp(i).no = -2 Then
                                mp(i).cfl = Color.Green
                                mp(i).cfs = Color.Blue
                            Else
                                If mp(i).no = -99 Then
                                    mp(i).cfl = Color.Green
                                End If
                            End If
                        End If
                    End If
                ElseIf forecolormode = 1 Then 'z軸成分によるカラー表示
                    ' Animation mode 6 scrolls the color scale. pn drops by actionparam times 5%
                    ' of the z range and is then wrapped back into range. With minz 0, maxz 100,
                    ' pn 50 and actionparam 12, pn becomes -10; Int(110 / 100) = 1 adds one span,
                    ' giving 90. When maxz equals minz the division is not finite, and storing the
                    ' result back into the Integer pn raises an error.
                    If actionmode = 6 Then
                        pn = pn - actionparam * (maxz - minz) * 0.05
                        pn = pn + Int((maxz - pn) / (maxz - minz)) * (maxz - minz)
                    End If


                    ' Points, lines and axis-flagged elements get one solid color for both pen and
                    ' fill. Axis elements use their own color c; the others use the rainbow
                    ' position of pn between minz and maxz.
                    If mp(i).no >= 1 And mp(i).no <= 2 Or mp(i).axis = 1 Then
                        If mp(i).axis = 1 Then
                            mp(i).cfl = int_to_color(mp(i).c, 1)
                            mp(i).cfs = int_to_color(mp(i).c, 1)
                        Else
                            mp(i).cfl = set_rainbow(pn, minz, maxz)
                            mp(i).cfs = set_rainbow(pn, minz, maxz)
                        End If
                    Else
                        ' Faces take a half-rainbow pen and a translucent full-rainbow fill at the
                        ' same position. The back side gets a gray pen and a translucent light
                        ' gray fill.
                        mp(i).cfl = set_halfrainbow(pn, minz, maxz)
                        cf = set_rainbow(pn, minz, maxz)
                        mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                        mp(i).cbl = Color.Gray
                        cf = Color.LightGray
                        mp(i).cbs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                    End If
                ElseIf forecolormode = 5 Then 'x軸成分によるカラー表示
                    ' Mode 5 repeats mode 1 using ps, the mean x1, against minx and maxx,
                    ' including the wrapped scrolling in animation mode 6.
                    If actionmode = 6 Then
                        ps = ps - actionparam * (maxx - minx) * 0.05
                        ps = ps + Int((maxx - ps) / (maxx - minx)) * (maxx - minx)
                    End If

                    If mp(i).no >= 1 And mp(i).no <= 2 Or mp(i).axis = 1 Then
                        If mp(i).axis = 1 Then
                            mp(i).cfl = int_to_color(mp(i).c, 1)
                            mp(i).cfs = int_to_color(mp(i).c, 1)
                        Else
                            mp(i).cfl = set_rainbow(ps, minx, maxx)
                            mp(i).cfs = set_rainbow(ps, minx, maxx)
                        End If
                    Else
                        mp(i).cfl = set_halfrainbow(ps, minx, maxx)
                        cf = set_rainbow(ps, minx, maxx)
                        mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                        mp(i).cbl = Color.Gray
                        cf = Color.LightGray
                        mp(i).cbs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                    End If
                ElseIf forecolormode = 2 Then
                    ' Mode 2 derives every color from the element's own color c. int_to_color is
                    ' called with a factor of 1 for fills, 0.75 for back colors and 0.5 for most
                    ' face pens.
                    If mp(i).no >= 1 And mp(i).no <= 2 Then
                        mp(i).cfl = int_to_color(mp(i).c, 1)
                        mp(i).cfs = int_to_color(mp(i).c, 1)
                    Else
                        If mp(i).no > 2 Then
                            cf = int_to_color(mp(i).c, 1)
                            mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                            ' In solid or wireframe display (graph_wframe3d 0 or 1), an
                            ' outline-only face (paint 3) draws its edge in the translucent fill
                            ' color, so the edge still shows without a fill. Other faces use
                            ' factor 0.5 for the edge. Any other wireframe setting takes the
                            ' translucent fill color for the edge.
                            If graph_wframe3d = 0 Or graph_wframe3d = 1 Then
                                If mp(i).paint = 3 Then
                                    mp(i).cfl = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                                Else
                                    mp(i).cfl = int_to_color(mp(i).c, 0.5)
                                End If
                            Else
                                If graph_wframe3d = 1 Then
                                    mp(i).cfl = int_to_color(mp(i).c, 0.5)
                                Else
                                    mp(i).cfl = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                                End If
                            End If
                            ' The back side repeats that choice from the 0.75 variant, again with
                            ' alpha from trans and transp.
                            cf = int_to_color(mp(i).c, 0.75)
                            mp(i).cbs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                            If graph_wframe3d = 0 Or graph_wframe3d = 1 Then
                                If mp(i).paint = 3 Then
                                    mp(i).cbl = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                                Else
                                    mp(i).cbl = int_to_color(mp(i).c, 0.5)
                                End If
                            Else
                                mp(i).cbl = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                            End If
                        Else
                            ' Circles and discs keep a green pen but fill with c. Strings are
                            ' drawn in c.
                            If mp(i).no = -1 Or mp(i).no = -2 Then
                                mp(i).cfl = Color.Green
                                mp(i).cfs = int_to_color(mp(i).c, 1)
                            Else
                                If mp(i).no = -99 Then
                                    mp(i).cfl = int_to_color(mp(i).c, 1)
                                End If
                            End If
                        End If
                    End If
                ElseIf forecolormode = 3 Then
                    ' Mode 3 is monochrome: black pens and text, white or light gray fills, and
                    ' gray fills for circles and discs.
                    If mp(i).no >= 1 And mp(i).no <= 2 Then
                        mp(i).cfl = Color.Black
                        mp(i).cfs = Color.White
                    Else
                        If mp(i).no > 2 Then
                            mp(i).cfl = Color.Black
                            cf = Color.White
                            mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                            mp(i).cbl = Color.Gray
                            cf = Color.LightGray
                            mp(i).cbs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                        Else
                            If mp(i).no = -1 Or mp(i).no = -2 Then
                                mp(i).cfl = Color.Black
                                mp(i).cfs = Color.Gray
                            Else
                                If mp(i).no = -99 Then
                                    mp(i).cfl = Color.Black
                                End If
                            End If
                        End If
                    End If
                ElseIf forecolormode = 4 Then
                    ' Mode 4 follows mode 1, but maps pn through set_colpattern and
                    ' set_halfcolpattern with the palette chosen by select_color.
                    If actionmode = 6 Then
                        pn = pn - actionparam * (maxz - minz) * 0.05
                        pn = pn + Int((maxz - pn) / (maxz - minz)) * (maxz - minz)
                    End If

                    If mp(i).no >= 1 And mp(i).no <= 2 Or mp(i).axis = 1 Then
                        If mp(i).axis = 1 Then
                            mp(i).cfl = int_to_color(mp(i).c, 1)
                            mp(i).cfs = int_to_color(mp(i).c, 1)
                        Else
                            mp(i).cfl = set_colpattern(pn, minz, maxz, select_color)
                            mp(i).cfs = set_colpattern(pn, minz, maxz, select_color)
                        End If
                    Else
                        mp(i).cfl = set_halfcolpattern(pn, minz, maxz, select_color)
                        cf = set_colpattern(pn, minz, maxz, select_color)
                        mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                        mp(i).cbl = Color.Gray
                        cf = Color.LightGray
                        mp(i).cbs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                    End If
                ElseIf forecolormode = 6 Then 'pattern colorによるカラー表示
                    ' Mode 6 is the same pattern coloring, keyed on ps over the x range.
                    If actionmode = 6 Then
                        ps = ps - actionparam * (maxx - minx) * 0.05
                        ps = ps + Int((maxx - ps) / (maxx - minx)) * (maxx - minx)
                    End If

                    If mp(i).no >= 1 And mp(i).no <= 2 Or mp(i).axis = 1 Then
                        If mp(i).axis = 1 Then
                            mp(i).cfl = int_to_color(mp(i).c, 1)
                            mp(i).cfs = int_to_color(mp(i).c, 1)
                        Else
                            mp(i).cfl = set_colpattern(ps, minx, maxx, select_color)
                            mp(i).cfs = set_colpattern(ps, minx, maxx, select_color)
                        End If
                    Else
                        mp(i).cfl = set_halfcolpattern(ps, minx, maxx, select_color)
                        cf = set_colpattern(ps, minx, maxx, select_color)
                        mp(i).cfs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                        mp(i).cbl = Color.Gray
                        cf = Color.LightGray
                        mp(i).cbs = Color.FromArgb(Int(255 * mp(i).trans * transp), cf.R, cf.G, cf.B)
                    End If
                End If
            End If
        Next i

        'すべての点を３次元回転
        For i = 0 To dispno - 1

            ' cp1 to cp3 collect the transformed but not yet projected coordinates for the Doppler
            ' centroid. They only grow when relmode is 1.
            mp(i).cp1 = 0
            mp(i).cp2 = 0
            mp(i).cp3 = 0

            ' Each point is rotated in place, first by theta3 within the x1-x2 plane, then by
            ' theta1 within the x2-x3 plane. vy keeps the x2 produced by the first rotation. dp
            ' goes through the theta1 rotation exactly like x3, so it is a depth that skips the
            ' later translation, relativistic shift and projection. The depth sort relies on dp.
            For j = 0 To setno(mp(i).no) - 1
                'x3-x1回転
                ex = mp(i).gp(j).x1 * Math.Cos(theta3) - mp(i).gp(j).x2 * Math.Sin(theta3)
                ey = mp(i).gp(j).x1 * Math.Sin(theta3) + mp(i).gp(j).x2 * Math.Cos(theta3)
                mp(i).gp(j).x1 = ex
                mp(i).gp(j).x2 = ey
                '３次元回転→(x2-x3回転)
                vy = ey
                ey = mp(i).gp(j).x2 * Math.Cos(theta1) - mp(i).gp(j).x3 * Math.Sin(theta1)
                ez = mp(i).gp(j).x2 * Math.Sin(theta1) + mp(i).gp(j).x3 * Math.Cos(theta1)
                mp(i).gp(j).x2 = ey
                mp(i).gp(j).x3 = ez
                ' Example with theta1 = PI/2: a point with x2 = 10 after the first rotation and x3
                ' = dp = 5 ends with x2 = -5, x3 = 10 and dp = 10.
                dp = vy * Math.Sin(theta1) + mp(i).gp(j).dp * Math.Cos(theta1)
                mp(i).gp(j).dp = dp

                '相対論考慮
                '//////////////////////////////////////////////////////////////////////////
                If relmode = 1 Then
                    'Single Raw型観測
                    'x3-x1回転
                    ez = mp(i).gp(j).x3 * Math.Cos(reltheta) + mp(i).gp(j).x1 * Math.Sin(reltheta)
                    ' The steps around this line turn the point by reltheta so the motion
                    ' direction lies along x3, scale x3 by sqrt(1 - relspeed^2), and then turn it
                    ' back. relspeed must stay below 1 in magnitude for that factor to be real:
                    ' 0.6 gives 0.8, and 0 leaves the point unchanged.
                    ex = -mp(i).gp(j).x3 * Math.Sin(reltheta) + mp(i).gp(j).x1 * Math.Cos(reltheta)
                    mp(i).gp(j).x3 = ez
                    mp(i).gp(j).x1 = ex
                    'h(u)=sqrt(1-u^2)变换
                    mp(i).gp(j).x3 = mp(i).gp(j).x3 * (1 - relspeed ^ 2) ^ 0.5
                    'x1-x3逆回転
                    ez = mp(i).gp(j).x3 * Math.Cos(reltheta) - mp(i).gp(j).x1 * Math.Sin(reltheta)
                    ex = mp(i).gp(j).x3 * Math.Sin(reltheta) + mp(i).gp(j).x1 * Math.Cos(reltheta)
                    mp(i).gp(j).x3 = ez
                    mp(i).gp(j).x1 = ex
                    'すでにx3は動いているので、観測時のX3シフトは必要なし
                    xshift = 0
                End If
                '//////////////////////////////////////////////////////////////////////////

                '左視線行列
                If actionmode = 5 Then
                    ' The scene is pushed along x3 by vplen plus gscale times forwardparam. In
                    ' animation mode 5, an extra 700 * sin(actionparam * 0.5) makes it swing
                    ' between -700 and +700 around that. In relativistic mode the same amount is
                    ' added to xshift, which was reset to 0 for this point, so xshift holds
                    ' exactly this point's forward offset.
                    mp(i).gp(j).x3 = mp(i).gp(j).x3 + vplen + gscale * forwardparam + 700 * Math.Sin(actionparam * 0.5)
                    If relmode = 1 Then
                        xshift = xshift + vplen + gscale * forwardparam + 700 * Math.Sin(actionparam * 0.5)
                    End If
                Else
                    mp(i).gp(j).x3 = mp(i).gp(j).x3 + vplen + gscale * forwardparam
                    If relmode = 1 Then
                        xshift = xshift + vplen + gscale * forwardparam
                    End If
                End If

                ' Panning: trackratio values of 0.5 leave the scene centered, and each full unit
                ' of offset moves it 800 units, so trackratio1 = 0.75 adds 200 to x1. x2 is
                ' subtracted, so a larger trackratio2 moves content toward smaller x2.
                mp(i).gp(j).x1 = mp(i).gp(j).x1 + (trackratio1 - 0.5) * 800
                mp(i).gp(j).x2 = mp(i).gp(j).x2 - (trackratio2 - 0.5) * 800

                '相対論的運動場合 
                '//////////////////////////////////////////////////////////////////////////
                If relmode = 1 Then
                    'Single Raw型観測
                    pal = 1 - relspeed ^ 2
                    'シフト量計算
                    Dim b1 As Double
                    Dim c1 As Double
                    Dim a1 As Double
                    Dim ad As Double
                    ' Light-travel correction: ad is the smaller root of pal * t^2 - 2 * b1 * t +
                    ' c1 = 0. c1 compares the squared distance Q - xshift with the point's squared
                    ' distance from (0, 0, Q). b1 adds the motion component along reltheta, scaled
                    ' by relspeed. The point then moves by relspeed * ad along the motion
                    ' direction. With relspeed 0 the move vanishes; a negative discriminant makes
                    ' ad NaN.
                    b1 = (Q - xshift) + ((mp(i).gp(j).x3 - Q) * Math.Cos(reltheta) + mp(i).gp(j).x1 * Math.Sin(reltheta)) * relspeed
                    c1 = (Q - xshift) ^ 2 - (mp(i).gp(j).x1 ^ 2 + mp(i).gp(j).x2 ^ 2 + (mp(i).gp(j).x3 - Q) ^ 2)
                    ad = (b1 - (b1 ^ 2 - pal * c1) ^ 0.5) / pal
                    'v=shift/t
                    mp(i).gp(j).x1 = mp(i).gp(j).x1 + relspeed * ad * Math.Sin(reltheta)
                    mp(i).gp(j).x3 = mp(i).gp(j).x3 + relspeed * ad * Math.Cos(reltheta)
                    ' These running sums are divided by the point count after the loop to give the
                    ' centroid used for the Doppler angle.
                    mp(i).cp1 = mp(i).cp1 + mp(i).gp(j).x1
                    mp(i).cp2 = mp(i).cp2 + mp(i).gp(j).x2
                    mp(i).cp3 = mp(i).cp3 + mp(i).gp(j).x3
                End If
                '//////////////////////////////////////////////////////////////////////////

                mp(i).gp(j).dist = mp(i).gp(j).x3 - g
                '透視変換行列
                dz = (Q - K) / (Q - mp(i).gp(j).x3)

                ' dist = x3 + 1000 is saved before projection for the stereo paths. Cut mode 0
                ' hides an element once any point lies past the viewpoint (x3 > 1500 makes dz
                ' negative). Cut mode 1 also hides it when a point goes past x3 ≈ 666.7, where dz
                ' exceeds 1.2; other values hide nothing. Hiding sets no to 0, which later loops
                ' treat as do-not-draw. The For bound was fixed on entry, so the remaining points
                ' are still projected.
                If graph_cutmode = 0 Then
                    '非表示の場合
                    If dz < 0 Then
                        mp(i).no = 0
                    End If
                ElseIf graph_cutmode = 1 Then
                    '削除の場合
                    If dz > 1.2 Or dz < 0 Then
                        mp(i).no = 0
                    End If
                End If
                ' Points are projected onto a 1000-unit virtual canvas centered at 500, which
                ' xratio and yratio later scale to pixels. x1 = 100 at x3 = 500 (dz = 1) lands at
                ' 600; at x3 = 0 (dz = 2/3) it lands at about 566.7.
                mp(i).gp(j).x1 = mp(i).gp(j).x1 * dz + 500
                mp(i).gp(j).x2 = mp(i).gp(j).x2 * dz + 500

                ' Circle radius and font size follow the same depth scaling. Because this line is
                ' inside the point loop, an element with several points has them multiplied by
                ' each point's factor in turn.
                mp(i).r = mp(i).r * dz
                mp(i).fsize = mp(i).fsize * dz
            Next
            '''Doppler色シフト用
            If relmode = 1 And relcolor = 1 Then
                ' The sums become the mean only when the kind has points. Otherwise they stay 0,
                ' which puts the centroid on the axis and gives th = 0.
                If setno(mp(i).no) <> 0 Then
                    mp(i).cp1 = mp(i).cp1 / setno(mp(i).no)
                    mp(i).cp2 = mp(i).cp2 / setno(mp(i).no)
                    mp(i).cp3 = mp(i).cp3 / setno(mp(i).no)
                End If
                Dim bb As Double
                Dim bc As Double
                Dim bd As Double
                'r-z平面
                bb = Q - mp(i).cp3
                ' th is the angle between the x3 axis and the line from (0, 0, Q) to the centroid.
                ' Centroid (300, 400, 1000) gives bb = 500, bc = 500 and th = PI/4. A centroid at
                ' depth Q gets PI/2, or 0 if it is on the axis. Atan keeps th within -PI/2 to
                ' PI/2, so a centroid beyond Q gives a negative angle. dopshift receives th for
                ' every color of that element.
                bc = (mp(i).cp1 ^ 2 + mp(i).cp2 ^ 2) ^ 0.5
                If bb = 0 Then
                    If bc = 0 Then
                        bd = 0
                    Else
                        bd = Math.PI / 2
                    End If
                Else
                    bd = Math.Atan(bc / bb)
                End If
                mp(i).th = bd
            End If
        Next i

        '面の法線ベクトルを求める
        'N(n1,n2,n3)
        ReDim gfnor(0)
        ' Normals are taken after projection, so x1 and x2 are already screen coordinates while x3
        ' is still depth. gfnor keeps at least one entry, so the array exists even when there are
        ' no elements.
        If dispno > 0 Then
            ReDim gfnor(dispno - 1)
            For i = 0 To dispno - 1
                ' For a face, two edge vectors from a corner are crossed: a from gp(0) to gp(1),
                ' and b from gp(0) to the last vertex, giving b × a. Vertices are indexed through
                ' mp(i).no, which serves as the face's vertex count. Only x3 is then divided by
                ' the vector length, giving a cosine in -1 to 1; its sign picks front or back and
                ' its magnitude drives colortone. A degenerate face gives 0/0, and that NaN fails
                ' both the >= 0 and < 0 tests used in drawing.
                If mp(i).no >= 3 Then
                    ' A polygon that repeats its first vertex at the end uses gp(no - 2) as its
                    ' last vertex, because the repeated point would make b zero.
                    If mp(i).gp(0).x1 = mp(i).gp(mp(i).no - 1).x1 And mp(i).gp(0).x2 = mp(i).gp(mp(i).no - 1).x2 And mp(i).gp(0).x3 = mp(i).gp(mp(i).no - 1).x3 Then
                        '３次元法線ベクトル
                        gfnor(i).x1 = -(mp(i).gp(1).x2 - mp(i).gp(0).x2) * (mp(i).gp(mp(i).no - 2).x3 - mp(i).gp(0).x3) + (mp(i).gp(1).x3 - mp(i).gp(0).x3) * (mp(i).gp(mp(i).no - 2).x2 - mp(i).gp(0).x2)
                        gfnor(i).x2 = -(mp(i).gp(1).x3 - mp(i).gp(0).x3) * (mp(i).gp(mp(i).no - 2).x1 - mp(i).gp(0).x1) + (mp(i).gp(1).x1 - mp(i).gp(0).x1) * (mp(i).gp(mp(i).no - 2).x3 - mp(i).gp(0).x3)
                        gfnor(i).x3 = -(mp(i).gp(1).x1 - mp(i).gp(0).x1) * (mp(i).gp(mp(i).no - 2).x2 - mp(i).gp(0).x2) + (mp(i).gp(1).x2 - mp(i).gp(0).x2) * (mp(i).gp(mp(i).no - 2).x1 - mp(i).gp(0).x1)
                    Else
                        ' When the first two vertices coincide, a runs from gp(1) to gp(2)
                        ' instead, for the same reason.
                        If mp(i).gp(0).x1 = mp(i).gp(1).x1 And mp(i).gp(0).x2 = mp(i).gp(1).x2 And mp(i).gp(0).x3 = mp(i).gp(1).x3 Then

                            gfnor(i).x1 = -(mp(i).gp(2).x2 - mp(i).gp(1).x2) * (mp(i).gp(mp(i).no - 1).x3 - mp(i).gp(0).x3) + (mp(i).gp(2).x3 - mp(i).gp(1).x3) * (mp(i).gp(mp(i).no - 1).x2 - mp(i).gp(0).x2)
                            gfnor(i).x2 = -(mp(i).gp(2).x3 - mp(i).gp(1).x3) * (mp(i).gp(mp(i).no - 1).x1 - mp(i).gp(0).x1) + (mp(i).gp(2).x1 - mp(i).gp(1).x1) * (mp(i).gp(mp(i).no - 1).x3 - mp(i).gp(0).x3)
                            gfnor(i).x3 = -(mp(i).gp(2).x1 - mp(i).gp(1).x1) * (mp(i).gp(mp(i).no - 1).x2 - mp(i).gp(0).x2) + (mp(i).gp(2).x2 - mp(i).gp(1).x2) * (mp(i).gp(mp(i).no - 1).x1 - mp(i).gp(0).x1)
                        Else
                            gfnor(i).x1 = -(mp(i).gp(1).x2 - mp(i).gp(0).x2) * (mp(i).gp(mp(i).no - 1).x3 - mp(i).gp(0).x3) + (mp(i).gp(1).x3 - mp(i).gp(0).x3) * (mp(i).gp(mp(i).no - 1).x2 - mp(i).gp(0).x2)
                            gfnor(i).x2 = -(mp(i).gp(1).x3 - mp(i).gp(0).x3) * (mp(i).gp(mp(i).no - 1).x1 - mp(i).gp(0).x1) + (mp(i).gp(1).x1 - mp(i).gp(0).x1) * (mp(i).gp(mp(i).no - 1).x3 - mp(i).gp(0).x3)
                            gfnor(i).x3 = -(mp(i).gp(1).x1 - mp(i).gp(0).x1) * (mp(i).gp(mp(i).no - 1).x2 - mp(i).gp(0).x2) + (mp(i).gp(1).x2 - mp(i).gp(0).x2) * (mp(i).gp(mp(i).no - 1).x1 - mp(i).gp(0).x1)
                        End If
                    End If
                    '単位ベクトルに正規化
                    gfnor(i).x3 = gfnor(i).x3 / (gfnor(i).x1 ^ 2 + gfnor(i).x2 ^ 2 + gfnor(i).x3 ^ 2) ^ 0.5
                End If
            Next
        End If

        'すべての面を描画
        Dim dsum As Double
        Dim j1 As Integer
        Dim fsize As Integer
        Dim al(0) As Integer
        Dim ds(0) As Double

        ' Depth keys: ds(i) is the mean dp over the element's points, and al starts as the
        ' identity order 0, 1, 2 and so on. Elements without points get 10^7, which places them at
        ' one extreme of the ordering.
        If dispno > 0 Then
            '面の重心を求める
            ReDim ds(dispno - 1)
            ReDim al(dispno - 1)
            For i = 0 To dispno - 1
                dsum = 0
                For j = 0 To setno(mp(i).no) - 1
                    dsum = dsum + mp(i).gp(j).dp
                Next
                If setno(mp(i).no) > 0 Then
                    dsum = dsum / setno(mp(i).no)
                    ds(i) = dsum
                Else
                    ds(i) = 10 ^ 7
                End If
                al(i) = i
            Next
            ' quick_sort2 receives ds and al, and every draw loop below visits elements through
            ' al, so later entries paint over earlier ones. A return value of 1 aborts to
            ' ErrorHandler before anything is drawn.
            j1 = quick_sort2(0, dispno - 1, ds, al)
            If j1 = 1 Then GoTo ErrorHandler
        End If

        ' Mode 0 draws a single view straight onto gimage.
        If graph_3Dmode = 0 Then

            '背景を描画
            mypen.Width = 1
            If backcolormode = 0 Then
                mybrush.Color = Color.White
            Else
                mybrush.Color = Color.Black
            End If
            ' The fill starts one pixel before the origin and is one pixel larger than the
            ' picture, so it covers the whole picture box.
            gimage.FillRectangle(mybrush, 0 - 1, 0 - 1, pctGraph.Width + 1, pctGraph.Height + 1)

            '範囲の表示
            If graph_disprange3d = 1 Then
                ' Legend text contrasts with the background: black on white, white on black.
                If backcolormode = 0 Then
                    mybrush.Color = Color.Black
                Else
                    mybrush.Color = Color.White
                End If
                ' Legend lines start at virtual x 650; the first line sits at virtual y 50 and
                ' each further line is 16 pixels lower. Graph type 4 lists only the z range; other
                ' types list all three axes with their names.
                mygy = 50 * yratio - 16
                If g_3Dgraphtype = 4 Then
                    mygx = 650 * xratio
                    mygy = mygy + 16
                    gimage.DrawString("z: " & Format(xmin(2), "0.00") & " ～ " & Format(xmax(2), "0.00"), myfont, mybrush, mygx, mygy)
                Else
                    mygx = 650 * xratio
                    mygy = mygy + 16
                    gimage.DrawString(axisname(0) & ": " & Format(xmin(0), "0.00") & " ～ " & Format(xmax(0), "0.00"), myfont, mybrush, mygx, mygy)
                    mygx = 650 * xratio
                    mygy = mygy + 16
                    gimage.DrawString(axisname(1) & ": " & Format(xmin(1), "0.00") & " ～ " & Format(xmax(1), "0.00"), myfont, mybrush, mygx, mygy)
                    mygx = 650 * xratio
                    mygy = mygy + 16
                    gimage.DrawString(axisname(2) & ": " & Format(xmin(2), "0.00") & " ～ " & Format(xmax(2), "0.00"), myfont, mybrush, mygx, mygy)
                End If
            End If

            '文字列の表示
            If graph_stringmode = 1 Then
                If backcolormode = 0 Then
                    mybrush.Color = Color.Black
                Else
                    mybrush.Color = Color.White
                End If
                Dim fontx As Font
                Dim stnsize As Double
                fontx = New Font("ＭＳ ゴシック", 12, FontStyle.Regular)
                stnsize = gtextwidth(graph_string, 12)
                ' The caption's x is 500 minus its gtextwidth at 12 point, scaled by xratio. Its y
                ' is virtual 950, near the bottom of the 1000-unit canvas. The temporary font is
                ' disposed and the brush is reset to black.
                mygx = (500 - stnsize) * xratio
                mygy = 950 * yratio
                gimage.DrawString(graph_string, fontx, mybrush, mygx, mygy)
                fontx.Dispose()
                mybrush.Color = Color.Black
            End If

            ' Draw pass in sorted order. Hidden elements (no = 0) are skipped.
            For i = 0 To dispno - 1

                If mp(al(i)).no <> 0 Then

                    ReDim gpp(setno(mp(al(i)).no) - 1)

                    For j = 0 To setno(mp(al(i)).no) - 1
                        ' Point fields are integers, so the scaled coordinates are rounded here.
                        gpp(j).X = mp(al(i)).gp(j).x1 * xratio
                        gpp(j).Y = mp(al(i)).gp(j).x2 * yratio
                    Next

                    ' Kind 1 draws a single point as a 1 by 1 rectangle in the pen color. Like
                    ' every color below, it is Doppler-shifted when both relmode and relcolor are
                    ' 1.
                    If mp(al(i)).no = 1 Then
                        mypen.Color = mp(al(i)).cfl
                        '''Doppler色シフト
                        If relmode = 1 And relcolor = 1 Then
                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                        End If
                        gimage.DrawRectangle(mypen, gpp(0).X, gpp(0).Y, 1, 1)
                    ElseIf mp(al(i)).no = 2 Then
                        '線
                        mypen.Color = mp(al(i)).cfl
                        '''Doppler色シフト
                        If relmode = 1 And relcolor = 1 Then
                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                        End If
                        ' Width codes: 2 or more gives a solid pen of that width. -1 or below uses
                        ' the absolute width with dash4_4 for width 1 and dash2_2 for wider pens.
                        ' 0 and 1 keep the 1-pixel pen. Width and style are restored afterwards,
                        ' so the shared pen starts plain for the next element.
                        If mp(al(i)).width >= 2 Then
                            mypen.Width = mp(al(i)).width
                        ElseIf mp(al(i)).width <= -1 Then
                            mypen.Width = Math.Abs(mp(al(i)).width)
                            If mypen.Width = 1 Then
                                mypen.DashPattern = dash4_4
                            Else
                                mypen.DashPattern = dash2_2
                            End If
                        End If
                        gimage.DrawLine(mypen, gpp(0).X, gpp(0).Y, gpp(1).X, gpp(1).Y)
                        mypen.Width = 1
                        mypen.DashStyle = Drawing2D.DashStyle.Solid
                    ElseIf mp(al(i)).no >= 3 Then
                        '面
                        If graph_wframe3d = 0 Then

                            ' With forebackmode 0, both sides use the front colors. paint 2 shades
                            ' the fill by the absolute normal cosine through colortone and
                            ' rebuilds alpha from trans and transp. paint 3 skips the fill and
                            ' draws only the outline.
                            If forebackmode = 0 Then
                                If mp(al(i)).paint = 2 Then
                                    '透過光近似（普通に加算されたカラー）
                                    cf = colortone(mp(al(i)).cfs, Math.Abs(gfnor(al(i)).x3))
                                    mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                Else
                                    mybrush.Color = mp(al(i)).cfs
                                End If

                                '''Doppler色シフト
                                If relmode = 1 And relcolor = 1 Then
                                    mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                End If

                                If mp(al(i)).paint <> 3 Then
                                    gimage.FillPolygon(mybrush, gpp)
                                End If
                                If mp(al(i)).paint = 2 Then
                                    mypen.Color = colortone(mp(al(i)).cfs, Math.Abs(gfnor(al(i)).x3))
                                Else
                                    mypen.Color = mp(al(i)).cfl
                                End If
                                '''Doppler色シフト
                                If relmode = 1 And relcolor = 1 Then
                                    mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                End If

                                ' Graph type 23 draws contour segments instead of the full
                                ' outline. Edge j runs from vertex j to vertex (j + 1) Mod fsize,
                                ' and graphdata3D row al(i) + 1 stores three values per vertex
                                ' starting at column 3. An edge is drawn for each enabled channel,
                                ' contour(0) to contour(2), whose values at both ends are equal.
                                If g_3Dgraphtype = 23 Then
                                    fsize = mp(al(i)).no
                                    If gr_fnd = 1 Then
                                        For j = 0 To fsize - 1
                                            If contour(0) = 1 And graphdata3D(al(i) + 1, j * 3 + 3) = graphdata3D(al(i) + 1, ((j + 1) Mod fsize) * 3 + 3) Then
                                                gimage.DrawLine(mypen, gpp(j), gpp((j + 1) Mod fsize))
                                            End If
                                            If contour(1) = 1 And graphdata3D(al(i) + 1, j * 3 + 4) = graphdata3D(al(i) + 1, ((j + 1) Mod fsize) * 3 + 4) Then
                                                gimage.DrawLine(mypen, gpp(j), gpp((j + 1) Mod fsize))
                                            End If
                                            If contour(2) = 1 And graphdata3D(al(i) + 1, j * 3 + 5) = graphdata3D(al(i) + 1, ((j + 1) Mod fsize) * 3 + 5) Then
                                                gimage.DrawLine(mypen, gpp(j), gpp((j + 1) Mod fsize))
                                            End If
                                        Next
                                    Else
                                        ' Here the shared value must also be near a level zmin +
                                        ' k1 * gr_fdiv(channel), for some k1 from 0 to gr_fnmax.
                                        ' With zmin 0, gr_fdiv(0) 0.5 and both ends at 1.0, k1 = 2
                                        ' matches. Each matching level draws the same edge again.
                                        For j = 0 To fsize - 1
                                            If contour(0) = 1 And graphdata3D(al(i) + 1, j * 3 + 3) = graphdata3D(al(i) + 1, ((j + 1) Mod fsize) * 3 + 3) Then
                                                For k1 = 0 To gr_fnmax
                                                    If near(graphdata3D(al(i) + 1, j * 3 + 3), g_axisdata.zmin + k1 * gr_fdiv(0)) Then
                                                        gimage.DrawLine(mypen, gpp(j), gpp((j + 1) Mod fsize))
                                                    End If
                                                Next
                                            End If
                                            If contour(1) = 1 And graphdata3D(al(i) + 1, j * 3 + 4) = graphdata3D(al(i) + 1, ((j + 1) Mod fsize) * 3 + 4) Then
                                                For k1 = 0 To gr_fnmax
                                                    If near(graphdata3D(al(i) + 1, j * 3 + 4), g_axisdata.zmin + k1 * gr_fdiv(1)) Then
                                                        gimage.DrawLine(mypen, gpp(j), gpp((j + 1) Mod fsize))
                                                    End If
                                                Next
                                            End If
                                            If contour(2) = 1 And graphdata3D(al(i) + 1, j * 3 + 5) = graphdata3D(al(i) + 1, ((j + 1) Mod fsize) * 3 + 5) Then
                                                For k1 = 0 To gr_fnmax
                                                    If near(graphdata3D(al(i) + 1, j * 3 + 5), g_axisdata.zmin + k1 * gr_fdiv(2)) Then
                                                        gimage.DrawLine(mypen, gpp(j), gpp((j + 1) Mod fsize))
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                Else
                                    ' Other graph types outline the whole polygon.
                                    gimage.DrawPolygon(mypen, gpp)
                                End If
                            Else
                                ' With separate sides, the sign of the normal cosine chooses the
                                ' color set. reversemode 0 gives front colors (cfs, cfl) to faces
                                ' whose gfnor x3 is 0 or more, and back colors (cbs, cbl) to the
                                ' rest; reversemode 1 swaps the two. In every case colortone
                                ' receives a non-negative magnitude.
                                If reversemode = 0 Then
                                    If gfnor(al(i)).x3 >= 0 Then
                                        If mp(al(i)).paint = 2 Then
                                            '透過光近似（普通に加算されたカラー）
                                            cf = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                            mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                        Else
                                            mybrush.Color = mp(al(i)).cfs
                                        End If
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        If mp(al(i)).paint <> 3 Then
                                            gimage.FillPolygon(mybrush, gpp)
                                        End If
                                        If mp(al(i)).paint = 2 Then
                                            mypen.Color = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                        Else
                                            mypen.Color = mp(al(i)).cfl
                                        End If
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                        End If
                                        gimage.DrawPolygon(mypen, gpp)
                                    ElseIf gfnor(al(i)).x3 < 0 Then
                                        If mp(al(i)).paint = 2 Then
                                            '透過光近似（普通に加算されたカラー）
                                            cf = colortone(mp(al(i)).cbs, Math.Abs(gfnor(al(i)).x3))
                                            mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                        Else
                                            mybrush.Color = mp(al(i)).cbs
                                        End If
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        If mp(al(i)).paint <> 3 Then
                                            gimage.FillPolygon(mybrush, gpp)
                                        End If
                                        If mp(al(i)).paint = 2 Then
                                            mypen.Color = colortone(mp(al(i)).cbs, Math.Abs(gfnor(al(i)).x3))
                                        Else
                                            mypen.Color = mp(al(i)).cbl
                                        End If
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                        End If
                                        gimage.DrawPolygon(mypen, gpp)
                                    End If
                                Else
                                    If gfnor(al(i)).x3 < 0 Then
                                        If mp(al(i)).paint = 2 Then
                                            cf = colortone(mp(al(i)).cfs, Math.Abs(gfnor(al(i)).x3))
                                            mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                        Else
                                            mybrush.Color = mp(al(i)).cfs
                                        End If
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        If mp(al(i)).paint <> 3 Then
                                            gimage.FillPolygon(mybrush, gpp)
                                        End If
                                        If mp(al(i)).paint = 2 Then
                                            mypen.Color = colortone(mp(al(i)).cfs, Math.Abs(gfnor(al(i)).x3))
                                        Else
                                            mypen.Color = mp(al(i)).cfl
                                        End If
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                        End If
                                        gimage.DrawPolygon(mypen, gpp)
                                    ElseIf gfnor(al(i)).x3 >= 0 Then
                                        If mp(al(i)).paint = 2 Then
                                            '透過光近似（普通に加算されたカラー）
                                            cf = colortone(mp(al(i)).cbs, gfnor(al(i)).x3)
                                            mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                        Else
                                            mybrush.Color = mp(al(i)).cbs
                                        End If
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        If mp(al(i)).paint <> 3 Then
                                            gimage.FillPolygon(mybrush, gpp)
                                        End If
                                        If mp(al(i)).paint = 2 Then
                                            mypen.Color = colortone(mp(al(i)).cbs, gfnor(al(i)).x3)
                                        Else
                                            mypen.Color = mp(al(i)).cbl
                                        End If
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                        End If
                                        gimage.DrawPolygon(mypen, gpp)
                                    End If
                                End If
                            End If

                        ElseIf graph_wframe3d = 1 Then
                            '枠のみ
                            mypen.Color = mp(al(i)).cfl

                            '''Doppler色シフト
                            If relmode = 1 And relcolor = 1 Then
                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                            End If
                            '裏面は点線
                            If graph_dashmode = 1 Then
                                ' Back-facing faces, those with a negative normal cosine, get
                                ' dash4_4 when graph_dashmode is 1. The style returns to solid
                                ' after the polygon, so the shared pen does not keep it.
                                If gfnor(al(i)).x3 < 0 Then
                                    mypen.DashPattern = dash4_4
                                End If
                            End If
                            gimage.DrawPolygon(mypen, gpp)
                            mypen.DashStyle = Drawing2D.DashStyle.Solid

                        ElseIf graph_wframe3d = 2 Then
                            '透明＋枠
                            If forebackmode = 0 Then
                                ' In translucent mode the fill is always shaded and always carries
                                ' alpha from trans and transp. An outline is added only when
                                ' transp is exactly 1, so lowering transp removes the edges as
                                ' well as fading the fills. With forebackmode 0, both sides use
                                ' the front fill color.
                                If gfnor(al(i)).x3 >= 0 Then
                                    cf = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                    mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                    '''Doppler色シフト
                                    If relmode = 1 And relcolor = 1 Then
                                        mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                    End If
                                    gimage.FillPolygon(mybrush, gpp)

                                    If transp = 1 Then
                                        mypen.Color = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                        End If
                                        gimage.DrawPolygon(mypen, gpp)
                                    End If
                                ElseIf gfnor(al(i)).x3 < 0 Then
                                    ' Back-facing faces pass the negated cosine, so shading still
                                    ' receives a positive value.
                                    cf = colortone(mp(al(i)).cfs, -gfnor(al(i)).x3)
                                    mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                    '''Doppler色シフト
                                    If relmode = 1 And relcolor = 1 Then
                                        mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                    End If
                                    gimage.FillPolygon(mybrush, gpp)

                                    If transp = 1 Then
                                        mypen.Color = colortone(mp(al(i)).cfs, -gfnor(al(i)).x3)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                        End If
                                        gimage.DrawPolygon(mypen, gpp)
                                    End If
                                End If
                            Else
                                ' The separate-side variant uses the same front/back split as the
                                ' solid mode, chosen by the normal sign and reversemode.
                                If reversemode = 0 Then
                                    If gfnor(al(i)).x3 >= 0 Then
                                        cf = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                        mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        gimage.FillPolygon(mybrush, gpp)

                                        If transp = 1 Then
                                            mypen.Color = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                            End If
                                            gimage.DrawPolygon(mypen, gpp)
                                        End If
                                    ElseIf gfnor(al(i)).x3 < 0 Then
                                        cf = colortone(mp(al(i)).cbs, -gfnor(al(i)).x3)
                                        mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        gimage.FillPolygon(mybrush, gpp)

                                        If transp = 1 Then
                                            mypen.Color = colortone(mp(al(i)).cbs, -gfnor(al(i)).x3)
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                            End If
                                            gimage.DrawPolygon(mypen, gpp)
                                        End If
                                    End If
                                Else
                                    If gfnor(al(i)).x3 < 0 Then
                                        cf = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                        mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        gimage.FillPolygon(mybrush, gpp)

                                        If transp = 1 Then
                                            mypen.Color = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                            End If
                                            gimage.DrawPolygon(mypen, gpp)
                                        End If
                                    ElseIf gfnor(al(i)).x3 >= 0 Then
                                        cf = colortone(mp(al(i)).cbs, -gfnor(al(i)).x3)
                                        mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        gimage.FillPolygon(mybrush, gpp)

                                        If transp = 1 Then
                                            mypen.Color = colortone(mp(al(i)).cbs, -gfnor(al(i)).x3)
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                            End If
                                            gimage.DrawPolygon(mypen, gpp)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ElseIf mp(al(i)).no = -99 Then
                        '文字列
                        mysbrush.Color = mp(al(i)).cfl
                        '''Doppler色シフト
                        If relmode = 1 And relcolor = 1 Then
                            mysbrush.Color = dopshift(mysbrush.Color, mp(al(i)).th)
                        End If
                        ' The font size is fsize after depth scaling. The text is centered on its
                        ' anchor, using half of gtextwidth horizontally and half the font height
                        ' vertically. The font is disposed right after drawing.
                        dispfont = New Font(font_name, mp(al(i)).fsize, font_style)
                        gimage.DrawString(mp(al(i)).st, dispfont, mysbrush, gpp(0).X - gtextwidth(mp(al(i)).st, mp(al(i)).fsize) / 2, gpp(0).Y - dispfont.Height / 2)
                        dispfont.Dispose()
                    ElseIf mp(al(i)).no = -1 And mp(al(i)).r > 0 Then
                        '円
                        If g_3Dgraphtype <> 5 And procmode <> 1 Then
                            ' Unless the graph type is 5 or procmode is 1, the radius is converted
                            ' to pixels with yratio and stored back into mp. Both axes of the
                            ' circle therefore use the vertical scale.
                            mp(al(i)).r = mp(al(i)).r * yratio
                        End If
                        mybrush.Color = Color.Green

                        '''Doppler色シフト
                        If relmode = 1 And relcolor = 1 Then
                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                        End If
                        ' The circle is a radial gradient: a PathGradientBrush over the ellipse
                        ' path runs from a white center to the element's fill color at the rim.
                        ' Both ends are Doppler-shifted when that is enabled. The brush and path
                        ' are disposed after filling.
                        Dim gPath As New Drawing2D.GraphicsPath()
                        gPath.AddEllipse(gpp(0).X - mp(al(i)).r, gpp(0).Y - mp(al(i)).r, 2 * mp(al(i)).r, 2 * mp(al(i)).r)

                        Dim ppBrush As New Drawing2D.PathGradientBrush(gPath)
                        ppBrush.CenterColor = Color.White
                        '''Doppler色シフト
                        If relmode = 1 And relcolor = 1 Then
                            ppBrush.CenterColor = dopshift(ppBrush.CenterColor, mp(al(i)).th)
                        End If
                        If relmode = 1 And relcolor = 1 Then
                            cf = dopshift(mp(al(i)).cfs, mp(al(i)).th)
                        Else
                            cf = mp(al(i)).cfs
                        End If
                        Dim ccf(0) As Color
                        ccf(0) = cf
                        ppBrush.SurroundColors = ccf
                        gimage.FillPath(ppBrush, gPath)

                        ppBrush.Dispose()
                        gPath.Dispose()
                    ElseIf mp(al(i)).no = -2 And mp(al(i)).r > 0 Then '''Ellipse
                        If g_3Dgraphtype <> 5 And procmode <> 1 Then
                            mp(al(i)).r = mp(al(i)).r * yratio
                        End If
                        ' Kind -2 is a flat disc of radius r, filled with the fill color made
                        ' translucent by trans through int_to_tcolor.
                        mybrush.Color = int_to_tcolor(color_to_int(mp(al(i)).cfs), mp(al(i)).trans)
                        '''Doppler色シフト
                        If relmode = 1 And relcolor = 1 Then
                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                        End If
                        gimage.FillEllipse(mybrush, gpp(0).X - mp(al(i)).r, gpp(0).Y - mp(al(i)).r, 2 * mp(al(i)).r, 2 * mp(al(i)).r)
                    ElseIf mp(al(i)).no = -100 Then '全体の背景色指定
                        ' Kind -100 paints the whole picture in color c. Because it is drawn in
                        ' sorted order, everything drawn before it is covered and everything after
                        ' it stays visible.
                        mybrush.Color = int_to_color(mp(al(i)).c, 1)
                        '''Doppler色シフト
                        If relmode = 1 And relcolor = 1 Then
                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                        End If
                        gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
                    End If

                End If
            Next i

        ElseIf graph_3Dmode = 1 Then
            'アナグリフの場合
            'gpがすでに作られているので、点を反転する
            Dim cr1, cr2 As Color
            ' Mode 1 builds a two-color stereo image. Eye 0 is drawn straight onto gimage in cr1,
            ' and eye 1 is drawn into bbmp on white in cr2. bbmp is then laid over gimage with
            ' white made transparent.
            cr1 = Color.FromArgb(170, 255, 0, 0) '--グレーの赤
            cr2 = Color.FromArgb(255, 0, 255, 255) '--水色
            mybrush.Color = Color.White
            ' bbmp matches the picture size and is disposed together with bgra and ia at the end
            ' of this branch.
            Dim bbmp As New Bitmap(pctGraph.Width, pctGraph.Height)
            Dim bgra As Graphics
            bgra = Graphics.FromImage(bbmp)
            bgra.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)

            '範囲の表示
            If graph_disprange3d = 1 Then
                ' The legend is drawn in black into both layers at the same spot. Black survives
                ' the later white-to-transparent step, so the text stays readable in the overlay.
                mybrush.Color = Color.Black
                mygy = 50 * yratio - 16
                If g_3Dgraphtype = 4 Then
                    mygx = 650 * xratio
                    mygy = mygy + 16
                    gimage.DrawString("z: " & Format(xmin(2), "0.00") & " - " & Format(xmax(2), "0.00"), myfont, mybrush, mygx, mygy)
                    bgra.DrawString("z: " & Format(xmin(2), "0.00") & " - " & Format(xmax(2), "0.00"), myfont, mybrush, mygx, mygy)
                Else
                    mygx = 650 * xratio
                    mygy = mygy + 16
                    gimage.DrawString("x: " & Format(xmin(0), "0.00") & " - " & Format(xmax(0), "0.00"), myfont, mybrush, mygx, mygy)
                    bgra.DrawString("x: " & Format(xmin(0), "0.00") & " - " & Format(xmax(0), "0.00"), myfont, mybrush, mygx, mygy)
                    mygx = 650 * xratio
                    mygy = mygy + 16
                    gimage.DrawString("y: " & Format(xmin(1), "0.00") & " - " & Format(xmax(1), "0.00"), myfont, mybrush, mygx, mygy)
                    bgra.DrawString("y: " & Format(xmin(1), "0.00") & " - " & Format(xmax(1), "0.00"), myfont, mybrush, mygx, mygy)
                    mygx = 650 * xratio
                    mygy = mygy + 16
                    gimage.DrawString("z: " & Format(xmin(2), "0.00") & " - " & Format(xmax(2), "0.00"), myfont, mybrush, mygx, mygy)
                    bgra.DrawString("z: " & Format(xmin(2), "0.00") & " - " & Format(xmax(2), "0.00"), myfont, mybrush, mygx, mygy)
                End If
            End If

            '文字列の表示
            If graph_stringmode = 1 Then
                If backcolormode = 0 Then
                    mybrush.Color = Color.Black
                Else
                    mybrush.Color = Color.White
                End If
                Dim fontx As Font
                Dim stnsize As Double
                fontx = New Font("ＭＳ ゴシック", 12, FontStyle.Regular)
                stnsize = gtextwidth(graph_string, 12)
                mygx = (500 - stnsize) * xratio
                mygy = 950 * yratio
                gimage.DrawString(graph_string, fontx, mybrush, mygx, mygy)
                bgra.DrawString(graph_string, fontx, mybrush, mygx, mygy)
                fontx.Dispose()
                mybrush.Color = Color.Black
            End If

            ' Parallax per point is (2e - 1) * dist * sw, so eye 0 moves by -0.03 * dist and eye 1
            ' by +0.03 * dist. A point projected from x3 = 500 has dist 1500 and shifts 45 virtual
            ' units each way. Points with larger x3, nearer the viewpoint, separate more, and x3 =
            ' -1000 gives no shift.
            ReDim pset0(1, dispno - 1)
            For e = 0 To 1
                For i = 0 To dispno - 1
                    ReDim pset0(e, i).gp(setno(mp(i).no) - 1)
                Next
            Next
            For e = 0 To 1
                For i = 0 To dispno - 1
                    For j = 0 To setno(mp(i).no) - 1
                        pset0(e, i).gp(j).dist = (2 * e - 1) * mp(i).gp(j).dist * sw
                    Next
                Next
            Next
            mypen.Width = 1

            For e = 0 To 1

                ' lreye 1 or 3 skips the eye 0 pass, lreye 2 or 4 skips the eye 1 pass, and other
                ' values draw both passes.
                If lreye = 1 Or lreye = 3 Then
                    If e = 0 Then
                        GoTo COUNTINUE999
                    End If
                ElseIf lreye = 2 Or lreye = 4 Then
                    If e = 1 Then
                        GoTo COUNTINUE999
                    End If
                End If

                For i = 0 To dispno - 1

                    If mp(al(i)).no <> 0 Then

                        ' Positive kinds build gpp from no points. Negative kinds use their first
                        ' point only.
                        If mp(al(i)).no >= 1 Then
                            ReDim gpp(mp(al(i)).no - 1)
                            For j = 0 To mp(al(i)).no - 1
                                gpp(j).X = (mp(al(i)).gp(j).x1 + pset0(e, al(i)).gp(j).dist) * xratio
                                gpp(j).Y = mp(al(i)).gp(j).x2 * yratio
                            Next
                        Else
                            ReDim gpp(0)
                            gpp(0).X = (mp(al(i)).gp(0).x1 + pset0(e, al(i)).gp(0).dist) * xratio
                            gpp(0).Y = mp(al(i)).gp(0).x2 * yratio
                        End If

                        If mp(al(i)).no = 1 Then
                            ' Each pass draws in a fixed color and ignores the element's own
                            ' colors: eye 0 in cr1 on gimage, eye 1 in cr2 into bgra.
                            If e = 0 Then
                                mypen.Color = cr1
                                gimage.DrawRectangle(mypen, gpp(0).X, gpp(0).Y, 1, 1)
                            Else
                                mypen.Color = cr2
                                bgra.DrawRectangle(mypen, gpp(0).X, gpp(0).Y, 1, 1)
                            End If
                        ElseIf mp(al(i)).no = 2 Then
                            If e = 0 Then
                                mypen.Color = cr1
                                ' Width 2 and up sets the pen width. Width -1 becomes a 1-pixel
                                ' pen with dash4_4. Width and style are reset after each line.
                                If mp(al(i)).width >= 2 Then
                                    mypen.Width = mp(al(i)).width
                                ElseIf mp(al(i)).width = -1 Then
                                    mypen.Width = Math.Abs(mp(al(i)).width)
                                    If mypen.Width = 1 Then
                                        mypen.DashPattern = dash4_4
                                    Else
                                        mypen.DashPattern = dash2_2
                                    End If
                                End If
                                gimage.DrawLine(mypen, gpp(0).X, gpp(0).Y, gpp(1).X, gpp(1).Y)
                                mypen.Width = 1
                                mypen.DashStyle = Drawing2D.DashStyle.Solid
                            Else
                                mypen.Color = cr2
                                If mp(al(i)).width >= 2 Then
                                    mypen.Width = mp(al(i)).width
                                ElseIf mp(al(i)).width = -1 Then
                                    mypen.Width = Math.Abs(mp(al(i)).width)
                                    If mypen.Width = 1 Then
                                        mypen.DashPattern = dash4_4
                                    Else
                                        mypen.DashPattern = dash2_2
                                    End If
                                End If
                                bgra.DrawLine(mypen, gpp(0).X, gpp(0).Y, gpp(1).X, gpp(1).Y)
                                mypen.Width = 1
                                mypen.DashStyle = Drawing2D.DashStyle.Solid
                            End If
                        ElseIf mp(al(i)).no >= 3 Then
                            '面
                            If e = 0 Then
                                ' Faces are first filled white, unless they are outline-only, to
                                ' hide lines already drawn behind them in the same layer. In bbmp
                                ' those white areas later become transparent, so there the hiding
                                ' only affects eye 1 strokes inside that bitmap.
                                If graph_wframe3d = 0 Or graph_wframe3d = 2 Then
                                    If mp(al(i)).paint <> 3 Then
                                        mybrush.Color = Color.White
                                        gimage.FillPolygon(mybrush, gpp)
                                    End If
                                End If
                                mypen.Color = cr1
                                ' Back-facing faces are dashed in both layers when graph_dashmode
                                ' is 1.
                                If graph_dashmode = 1 Then
                                    If gfnor(al(i)).x3 < 0 Then
                                        mypen.DashPattern = dash4_4
                                    End If
                                End If
                                gimage.DrawPolygon(mypen, gpp)
                                mypen.DashStyle = Drawing2D.DashStyle.Solid
                            Else
                                If graph_wframe3d = 0 Or graph_wframe3d = 2 Then
                                    If mp(al(i)).paint <> 3 Then
                                        mybrush.Color = Color.White
                                        bgra.FillPolygon(mybrush, gpp)
                                    End If
                                End If
                                mypen.Color = cr2
                                If graph_dashmode = 1 Then
                                    If gfnor(al(i)).x3 < 0 Then
                                        mypen.DashPattern = dash4_4
                                    End If
                                End If
                                bgra.DrawPolygon(mypen, gpp)
                                mypen.DashStyle = Drawing2D.DashStyle.Solid
                            End If
                        ElseIf mp(al(i)).no = -99 Then
                            '文字列
                            If e = 0 Then
                                ' Strings are drawn in the pass color, centered on the anchor as
                                ' in mode 0.
                                mysbrush.Color = cr1
                                dispfont = New Font(font_name, mp(al(i)).fsize, font_style)
                                gimage.DrawString(mp(al(i)).st, dispfont, mysbrush, gpp(0).X - gtextwidth(mp(al(i)).st, mp(al(i)).fsize) / 2, gpp(0).Y - dispfont.Height / 2)
                            Else
                                mysbrush.Color = cr2
                                dispfont = New Font(font_name, mp(al(i)).fsize, font_style)
                                bgra.DrawString(mp(al(i)).st, dispfont, mysbrush, gpp(0).X - gtextwidth(mp(al(i)).st, mp(al(i)).fsize) / 2, gpp(0).Y - dispfont.Height / 2)
                            End If
                            dispfont.Dispose()
                        ElseIf mp(al(i)).no = -1 And mp(al(i)).r > 0 Then
                            '円
                            If g_3Dgraphtype <> 5 And procmode <> 1 Then
                                ' The radius is scaled by yratio only in the eye 0 pass, and eye 1
                                ' reuses the stored value. When lreye is 1 or 3, the eye 0 pass is
                                ' skipped and the radius stays in virtual units.
                                If e = 0 Then
                                    mp(al(i)).r = mp(al(i)).r * yratio
                                End If
                            End If
                            If e = 0 Then
                                Dim gPath As New Drawing2D.GraphicsPath()
                                gPath.AddEllipse(gpp(0).X - mp(al(i)).r, gpp(0).Y - mp(al(i)).r, 2 * mp(al(i)).r, 2 * mp(al(i)).r)

                                Dim ppBrush As New Drawing2D.PathGradientBrush(gPath)
                                ppBrush.CenterColor = Color.White
                                Dim ccf(0) As Color
                                ccf(0) = cr1
                                ppBrush.SurroundColors = ccf
                                gimage.FillPath(ppBrush, gPath)

                                ppBrush.Dispose()
                                gPath.Dispose()
                            Else
                                Dim gPath As New Drawing2D.GraphicsPath()
                                gPath.AddEllipse(gpp(0).X - mp(al(i)).r, gpp(0).Y - mp(al(i)).r, 2 * mp(al(i)).r, 2 * mp(al(i)).r)

                                Dim ppBrush As New Drawing2D.PathGradientBrush(gPath)
                                ppBrush.CenterColor = Color.White
                                Dim ccf(0) As Color
                                ccf(0) = cr2
                                ppBrush.SurroundColors = ccf
                                bgra.FillPath(ppBrush, gPath)

                                ppBrush.Dispose()
                                gPath.Dispose()
                            End If
                        ElseIf mp(al(i)).no = -2 And mp(al(i)).r > 0 Then
                            If g_3Dgraphtype <> 5 And procmode <> 1 Then
                                If e = 0 Then
                                    mp(al(i)).r = mp(al(i)).r * yratio
                                End If
                            End If
                            If e = 0 Then
                                ' Discs use one fixed color at 0.7 of trans for eye 0, and another
                                ' at full trans for eye 1.
                                mybrush.Color = int_to_tcolor(&HFF0000, mp(al(i)).trans * 0.7)
                                gimage.FillEllipse(mybrush, gpp(0).X - mp(al(i)).r, gpp(0).Y - mp(al(i)).r, 2 * mp(al(i)).r, 2 * mp(al(i)).r)
                            Else
                                mybrush.Color = int_to_tcolor(&HFFFF, mp(al(i)).trans)
                                bgra.FillEllipse(mybrush, gpp(0).X - mp(al(i)).r, gpp(0).Y - mp(al(i)).r, 2 * mp(al(i)).r, 2 * mp(al(i)).r)
                            End If
                        ElseIf mp(al(i)).no = -100 Then '全体の背景色指定
                            ' A background element fills its layer with color c. On the eye 1
                            ' layer it stays visible after the transparency step unless c is
                            ' white.
                            mybrush.Color = int_to_color(mp(al(i)).c, 1)
                            If e = 0 Then
                                gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
                            Else
                                bgra.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
                            End If
                        End If
                    End If
COUNTINUE996:
                Next i
COUNTINUE999:
            Next e
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            bbmp.MakeTransparent(Color.White)
            ' After both passes, white in bbmp is transparent. This matrix keeps red, green and
            ' blue unchanged and multiplies alpha by 0.6, so the eye 1 layer is drawn at 60%
            ' opacity over eye 0.
            Dim makeNewColors(4)() As Single '行列は5x5
            makeNewColors(0) = New Single() {1, 0, 0, 0, 0}
            makeNewColors(1) = New Single() {0, 1, 0, 0, 0}
            makeNewColors(2) = New Single() {0, 0, 1, 0, 0}
            makeNewColors(3) = New Single() {0, 0, 0, 0.6, 0} 'α値を調整
            makeNewColors(4) = New Single() {0, 0, 0, 0, 1}
            Dim cm As New Imaging.ColorMatrix(makeNewColors)
            Dim ia As New Imaging.ImageAttributes()
            ia.SetColorMatrix(cm, Imaging.ColorMatrixFlag.Default, Imaging.ColorAdjustType.Bitmap)
            ' DrawImage applies the matrix while copying bbmp pixel for pixel onto gimage.
            gimage.DrawImage(bbmp, _
                        New Rectangle(0, 0, bbmp.Width, bbmp.Height), _
                        0, 0, bbmp.Width, bbmp.Height, _
                        GraphicsUnit.Pixel, ia)

            bgra.Dispose()
            bbmp.Dispose()
            ia.Dispose()

        ElseIf graph_3Dmode = 2 Then
            'オートステレオグラムの場合
            'gpがすでに作られているので、点を反転する
            Dim bmp(1) As Bitmap
            Dim bgr(1) As Graphics
            Dim mc As Drawing.Imaging.ColorMatrix
            Dim ia As Imaging.ImageAttributes

            ' Mode 2 renders each eye in full color into its own bitmap, bmp(0) and bmp(1), and
            ' then combines or selects them according to lreye.
            If backcolormode = 0 Then
                mybrush.Color = Color.White
            Else
                mybrush.Color = Color.Black
            End If

            For e = 0 To 1
                bmp(e) = New Bitmap(pctGraph.Width, pctGraph.Height)
                bgr(e) = Graphics.FromImage(bmp(e))
                ' Each eye bitmap starts filled with the background color, because these bitmaps,
                ' not gimage, become the final picture. Anti-aliasing is on for everything drawn
                ' into them.
                bgr(e).FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
                '平滑処理するにはこの文を追加
                bgr(e).SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Next


            Dim bbmp As New Bitmap(pctGraph.Width, pctGraph.Height)

            ' Parallax offsets are computed as in mode 1.
            ReDim pset0(1, dispno - 1)
            For e = 0 To 1
                For i = 0 To dispno - 1
                    ReDim pset0(e, i).gp(setno(mp(i).no) - 1)
                Next
            Next

            For e = 0 To 1
                For i = 0 To dispno - 1
                    For j = 0 To setno(mp(i).no) - 1
                        pset0(e, i).gp(j).dist = (2 * e - 1) * mp(i).gp(j).dist * sw
                    Next
                Next
            Next

            mypen.Width = 1

            For e = 0 To 1

                ' Only lreye 1 and 2 skip a pass here. lreye 3 and 4 render both eyes and use one
                ' of them when combining.
                If lreye = 1 Then
                    If e = 0 Then
                        GoTo COUNTINUE994
                    End If
                ElseIf lreye = 2 Then
                    If e = 1 Then
                        GoTo COUNTINUE994
                    End If
                End If

                '範囲の表示
                If graph_disprange3d = 1 Then
                    ' The legend and caption are drawn identically into each eye's bitmap without
                    ' parallax, so they appear flat.
                    If backcolormode = 0 Then
                        mybrush.Color = Color.Black
                    Else
                        mybrush.Color = Color.White
                    End If
                    mygy = 50 * yratio - 16
                    If g_3Dgraphtype = 4 Then
                        mygx = 650 * xratio
                        mygy = mygy + 16
                        bgr(e).DrawString("z: " & Format(xmin(2), "0.00") & " - " & Format(xmax(2), "0.00"), myfont, mybrush, mygx, mygy)
                    Else
                        mygx = 650 * xratio
                        mygy = mygy + 16
                        bgr(e).DrawString("x: " & Format(xmin(0), "0.00") & " - " & Format(xmax(0), "0.00"), myfont, mybrush, mygx, mygy)
                        mygx = 650 * xratio
                        mygy = mygy + 16
                        bgr(e).DrawString("y: " & Format(xmin(1), "0.00") & " - " & Format(xmax(1), "0.00"), myfont, mybrush, mygx, mygy)
                        mygx = 650 * xratio
                        mygy = mygy + 16
                        bgr(e).DrawString("z: " & Format(xmin(2), "0.00") & " - " & Format(xmax(2), "0.00"), myfont, mybrush, mygx, mygy)
                    End If
                End If


                '文字列の表示
                If graph_stringmode = 1 Then
                    If backcolormode = 0 Then
                        mybrush.Color = Color.Black
                    Else
                        mybrush.Color = Color.White
                    End If
                    Dim fontx As Font
                    Dim stnsize As Double
                    fontx = New Font("ＭＳ ゴシック", 12, FontStyle.Regular)
                    stnsize = gtextwidth(graph_string, 12)
                    mygx = (500 - stnsize) * xratio
                    mygy = 950 * yratio
                    bgr(e).DrawString(graph_string, fontx, mybrush, mygx, mygy)
                    fontx.Dispose()
                    mybrush.Color = Color.Black
                End If

                For i = 0 To dispno - 1

                    If mp(al(i)).no <> 0 Then

                        ' Each eye's polygon is shifted by its own parallax. In this mode every
                        ' kind takes its point count from setno.
                        ReDim gpp(setno(mp(al(i)).no) - 1)

                        For j = 0 To setno(mp(al(i)).no) - 1
                            gpp(j).X = (mp(al(i)).gp(j).x1 + pset0(e, al(i)).gp(j).dist) * xratio
                            gpp(j).Y = mp(al(i)).gp(j).x2 * yratio
                        Next

                        If mp(al(i)).no = 1 Then
                            mypen.Color = mp(al(i)).cfl
                            '''Doppler色シフト
                            If relmode = 1 And relcolor = 1 Then
                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                            End If
                            bgr(e).DrawRectangle(mypen, gpp(0).X, gpp(0).Y, 1, 1)
                        ElseIf mp(al(i)).no = 2 Then
                            mypen.Color = mp(al(i)).cfl
                            '''Doppler色シフト
                            If relmode = 1 And relcolor = 1 Then
                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                            End If
                            If mp(al(i)).width >= 2 Then
                                mypen.Width = mp(al(i)).width
                            ElseIf mp(al(i)).width = -1 Then
                                mypen.Width = Math.Abs(mp(al(i)).width)
                                If mypen.Width = 1 Then
                                    mypen.DashPattern = dash4_4
                                Else
                                    mypen.DashPattern = dash2_2
                                End If
                            End If
                            '線
                            bgr(e).DrawLine(mypen, gpp(0).X, gpp(0).Y, gpp(1).X, gpp(1).Y)
                            mypen.Width = 1
                            mypen.DashStyle = Drawing2D.DashStyle.Solid
                        ElseIf mp(al(i)).no >= 3 Then
                            '面
                            If graph_wframe3d = 0 Then 'Solid

                                ' Face drawing follows the same color rules as mode 0, but targets
                                ' bgr(e).
                                If forebackmode = 0 Then
                                    If mp(al(i)).paint = 2 Then
                                        '透過光近似（普通に加算されたカラー）
                                        cf = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                        mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                    Else
                                        mybrush.Color = mp(al(i)).cfs
                                    End If
                                    '''Doppler色シフト
                                    If relmode = 1 And relcolor = 1 Then
                                        mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                    End If
                                    If mp(al(i)).paint <> 3 Then
                                        bgr(e).FillPolygon(mybrush, gpp)
                                    End If
                                    If mp(al(i)).paint = 2 Then
                                        mypen.Color = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                    Else
                                        mypen.Color = mp(al(i)).cfl
                                    End If
                                    '''Doppler色シフト
                                    If relmode = 1 And relcolor = 1 Then
                                        mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                    End If
                                    bgr(e).DrawPolygon(mypen, gpp)
                                Else
                                    If reversemode = 0 Then
                                        If gfnor(al(i)).x3 >= 0 Then
                                            If mp(al(i)).paint = 2 Then
                                                '透過光近似（普通に加算されたカラー）
                                                cf = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                                mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                            Else
                                                mybrush.Color = mp(al(i)).cfs
                                            End If
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                            End If
                                            If mp(al(i)).paint <> 3 Then
                                                bgr(e).FillPolygon(mybrush, gpp)
                                            End If
                                            If mp(al(i)).paint = 2 Then
                                                mypen.Color = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                            Else
                                                mypen.Color = mp(al(i)).cfl
                                            End If
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                            End If
                                            bgr(e).DrawPolygon(mypen, gpp)
                                        ElseIf gfnor(al(i)).x3 < 0 Then
                                            If mp(al(i)).paint = 2 Then
                                                '透過光近似（普通に加算されたカラー）
                                                cf = colortone(mp(al(i)).cbs, gfnor(al(i)).x3)
                                                mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                            Else
                                                mybrush.Color = mp(al(i)).cbs
                                            End If
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                            End If
                                            If mp(al(i)).paint <> 3 Then
                                                bgr(e).FillPolygon(mybrush, gpp)
                                            End If
                                            If mp(al(i)).paint = 2 Then
                                                mypen.Color = colortone(mp(al(i)).cbs, gfnor(al(i)).x3)
                                            Else
                                                mypen.Color = mp(al(i)).cbl
                                            End If
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                            End If
                                            bgr(e).DrawPolygon(mypen, gpp)
                                        End If
                                    Else
                                        If gfnor(al(i)).x3 < 0 Then
                                            If mp(al(i)).paint = 2 Then
                                                cf = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                                mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                            Else
                                                mybrush.Color = mp(al(i)).cfs
                                            End If
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                            End If
                                            If mp(al(i)).paint <> 3 Then
                                                bgr(e).FillPolygon(mybrush, gpp)
                                            End If
                                            If mp(al(i)).paint = 2 Then
                                                mypen.Color = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                            Else
                                                mypen.Color = mp(al(i)).cfl
                                            End If
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                            End If
                                            bgr(e).DrawPolygon(mypen, gpp)
                                        ElseIf gfnor(al(i)).x3 >= 0 Then
                                            If mp(al(i)).paint = 2 Then
                                                '透過光近似（普通に加算されたカラー）
                                                cf = colortone(mp(al(i)).cbs, gfnor(al(i)).x3)
                                                mybrush.Color = Color.FromArgb(Int(255 * mp(al(i)).trans * transp), cf.R, cf.G, cf.B)
                                            Else
                                                mybrush.Color = mp(al(i)).cbs
                                            End If
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                            End If
                                            If mp(al(i)).paint <> 3 Then
                                                bgr(e).FillPolygon(mybrush, gpp)
                                            End If
                                            If mp(al(i)).paint = 2 Then
                                                mypen.Color = colortone(mp(al(i)).cbs, gfnor(al(i)).x3)
                                            Else
                                                mypen.Color = mp(al(i)).cbl
                                            End If
                                            '''Doppler色シフト
                                            If relmode = 1 And relcolor = 1 Then
                                                mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                            End If
                                            bgr(e).DrawPolygon(mypen, gpp)
                                        End If
                                    End If
                                End If
                            ElseIf graph_wframe3d = 1 Then
                                ' Wireframe faces are drawn as in mode 0: cfl pen, with dash4_4 on
                                ' back faces when graph_dashmode is 1.
                                mypen.Color = mp(al(i)).cfl
                                '''Doppler色シフト
                                If relmode = 1 And relcolor = 1 Then
                                    mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                End If
                                '裏面は点線
                                If graph_dashmode = 1 Then
                                    If gfnor(al(i)).x3 < 0 Then
                                        mypen.DashPattern = dash4_4
                                    End If
                                End If
                                bgr(e).DrawPolygon(mypen, gpp)
                                mypen.DashStyle = Drawing2D.DashStyle.Solid
                            ElseIf graph_wframe3d = 2 Then
                                '透明＋枠
                                If forebackmode = 0 Then
                                    ' Here the colortone result is used directly as the brush and
                                    ' pen color, and the outline is drawn whatever transp is.
                                    mybrush.Color = colortone(mp(al(i)).cfs, Math.Abs(gfnor(al(i)).x3))
                                    '''Doppler色シフト
                                    If relmode = 1 And relcolor = 1 Then
                                        mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                    End If
                                    bgr(e).FillPolygon(mybrush, gpp)

                                    mypen.Color = colortone(mp(al(i)).cfs, Math.Abs(gfnor(al(i)).x3))
                                    '''Doppler色シフト
                                    If relmode = 1 And relcolor = 1 Then
                                        mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                    End If
                                    bgr(e).DrawPolygon(mypen, gpp)
                                Else
                                    If gfnor(al(i)).x3 >= 0 Then
                                        mybrush.Color = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        bgr(e).FillPolygon(mybrush, gpp)

                                        mypen.Color = colortone(mp(al(i)).cfs, gfnor(al(i)).x3)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                        End If
                                        bgr(e).DrawPolygon(mypen, gpp)
                                    ElseIf gfnor(al(i)).x3 < 0 Then
                                        mybrush.Color = colortone(mp(al(i)).cbs, -gfnor(al(i)).x3)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                                        End If
                                        bgr(e).FillPolygon(mybrush, gpp)

                                        mypen.Color = colortone(mp(al(i)).cbs, -gfnor(al(i)).x3)
                                        '''Doppler色シフト
                                        If relmode = 1 And relcolor = 1 Then
                                            mypen.Color = dopshift(mypen.Color, mp(al(i)).th)
                                        End If
                                        bgr(e).DrawPolygon(mypen, gpp)
                                    End If
                                End If
                            End If
                        ElseIf mp(al(i)).no = -99 Then
                            '文字列
                            mysbrush.Color = mp(al(i)).cfl
                            '''Doppler色シフト
                            If relmode = 1 And relcolor = 1 Then
                                mysbrush.Color = dopshift(mysbrush.Color, mp(al(i)).th)
                            End If
                            ' The font size is the depth-scaled fsize; a value of 0 or less makes
                            ' the Font constructor throw.
                            dispfont = New Font(font_name, mp(al(i)).fsize, font_style)
                            bgr(e).DrawString(mp(al(i)).st, dispfont, mysbrush, gpp(0).X - gtextwidth(mp(al(i)).st, mp(al(i)).fsize) / 2, gpp(0).Y - dispfont.Height / 2)
                            dispfont.Dispose()
                        ElseIf mp(al(i)).no = -1 And mp(al(i)).r > 0 Then
                            '円
                            If g_3Dgraphtype <> 5 And procmode <> 1 Then
                                ' As in mode 1, the radius is converted with yratio only in the
                                ' eye 0 pass and reused by eye 1. With lreye 1 the eye 0 pass is
                                ' skipped and the radius stays in virtual units.
                                If e = 0 Then
                                    mp(al(i)).r = mp(al(i)).r * yratio
                                End If
                            End If
                            Dim gPath As New Drawing2D.GraphicsPath()
                            gPath.AddEllipse(gpp(0).X - mp(al(i)).r, gpp(0).Y - mp(al(i)).r, 2 * mp(al(i)).r, 2 * mp(al(i)).r)

                            Dim ppBrush As New Drawing2D.PathGradientBrush(gPath)
                            ppBrush.CenterColor = Color.White
                            '''Doppler色シフト
                            If relmode = 1 And relcolor = 1 Then
                                ppBrush.CenterColor = dopshift(ppBrush.CenterColor, mp(al(i)).th)
                            End If
                            If relmode = 1 And relcolor = 1 Then
                                cf = dopshift(mp(al(i)).cfs, mp(al(i)).th)
                            Else
                                cf = mp(al(i)).cfs
                            End If
                            Dim ccf(0) As Color
                            ccf(0) = cf
                            ppBrush.SurroundColors = ccf
                            bgr(e).FillPath(ppBrush, gPath)

                            ppBrush.Dispose()
                            gPath.Dispose()
                        ElseIf mp(al(i)).no = -2 And mp(al(i)).r > 0 Then
                            If g_3Dgraphtype <> 5 And procmode <> 1 Then
                                If e = 0 Then
                                    mp(al(i)).r = mp(al(i)).r * yratio
                                End If
                            End If
                            ' The disc color is the fill color made translucent by trans, then
                            ' Doppler-shifted if enabled.
                            cf = int_to_tcolor(color_to_int(mp(al(i)).cfs), mp(al(i)).trans)
                            mybrush.Color = cf

                            '''Doppler色シフト
                            If relmode = 1 And relcolor = 1 Then
                                mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                            End If

                            bgr(e).FillEllipse(mybrush, gpp(0).X - mp(al(i)).r, gpp(0).Y - mp(al(i)).r, 2 * mp(al(i)).r, 2 * mp(al(i)).r)
                        ElseIf mp(al(i)).no = -100 Then '全体の背景色指定
                            mybrush.Color = int_to_color(mp(al(i)).c, 1)
                            '''Doppler色シフト
                            If relmode = 1 And relcolor = 1 Then
                                mybrush.Color = dopshift(mybrush.Color, mp(al(i)).th)
                            End If
                            bgr(e).FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
                        End If

                    End If
COUNTINUE995:
                Next i
COUNTINUE994:
            Next e

            ' lreye 0 merges the renders pixel by pixel: red from bmp(1), green and blue from
            ' bmp(0), fully opaque. GetPixel and SetPixel visit every pixel, so the cost grows
            ' with width times height.
            If lreye = 0 Then
                Dim cr, cl, cm As Color
                For i = 0 To bmp(0).Width - 1
                    For j = 0 To bmp(0).Height - 1
                        cr = bmp(0).GetPixel(i, j)
                        cl = bmp(1).GetPixel(i, j)
                        cm = Color.FromArgb(255, cl.R, cr.G, cr.B)
                        bbmp.SetPixel(i, j, cm)
                    Next
                Next
                gimage.DrawImage(bbmp, 0, 0)
            Else
                ' lreye 1 shows bmp(1) alone and lreye 2 shows bmp(0) alone, matching the single
                ' pass each one draws. lreye 3 keeps only the red channel of bmp(1), and lreye 4
                ' keeps only green and blue of bmp(0).
                If lreye = 1 Then
                    gimage.DrawImage(bmp(1), 0, 0)
                ElseIf lreye = 2 Then
                    gimage.DrawImage(bmp(0), 0, 0)
                ElseIf lreye = 3 Then
                    Dim cl, cm As Color
                    For i = 0 To bmp(1).Width - 1
                        For j = 0 To bmp(1).Height - 1
                            cl = bmp(1).GetPixel(i, j)
                            cm = Color.FromArgb(255, cl.R, 0, 0)
                            bbmp.SetPixel(i, j, cm)
                        Next
                    Next
                    gimage.DrawImage(bbmp, 0, 0)
                ElseIf lreye = 4 Then
                    Dim cr, cm As Color
                    For i = 0 To bmp(0).Width - 1
                        For j = 0 To bmp(0).Height - 1
                            cr = bmp(0).GetPixel(i, j)
                            cm = Color.FromArgb(255, 0, cr.G, cr.B)
                            bbmp.SetPixel(i, j, cm)
                        Next
                    Next
                    gimage.DrawImage(bbmp, 0, 0)
                End If
            End If
            ' Both eye bitmaps, their Graphics objects and the merge bitmap are released at the
            ' end of this branch.
            For e = 0 To 1
                bgr(e).Dispose()
                bmp(e).Dispose()
            Next
            bbmp.Dispose()
        End If
        Exit Function
' Reached through On Error or a failed sort. rep_model returns 1 and g_message holds the message
' for the caller. A normal pass leaves through Exit Function above with the Integer default 0.
ErrorHandler:
        rep_model = 1
        g_message = "グラフの描画に問題があります。(rep_model)"
        Exit Function

    End Function

End Class
