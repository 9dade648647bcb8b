' Turns an image taken from the clipboard into either a two-layer stereo banner or a coloured 3D
' quad model, and hands the result to other windows through shared globals. The form lives inside
' the MDI parent and keeps one background colour, chosen with a colour dialog. It fills its option
' lists on load, and the list order fixes the indices that the two build handlers branch on. The
' banner handler draws two copies of the image with a horizontal offset and a per-pixel
' displacement, then merges them by colour channel into g_bmp. The 3D handler turns each
' non-background pixel into a quad and writes the quads into g_3Dgraphdata before opening the 3D
' viewer.
Option Strict Off
Option Explicit On

Imports System.Drawing ' Bitmapクラス等

Public Class frmBanner3D
    ''' <summary>
    ''' Background colour: it fills both banner layers in cmdMake_Click, and cmd3D_Click skips
    ''' pixels of this colour; it starts as white and only the colour dialog changes it.
    ''' </summary>
    Private currentcolor As Color

    ''' <summary>
    ''' One coloured quad: c is its colour and (x1,y1,z1) to (x4,y4,z4) are its corners, which
    ''' cmd3D_Click fills in an order that walks around the pixel's outline.
    ''' </summary>
    Public Structure fontdata
        Public c As Color
        Public x1 As Double
        Public x2 As Double
        Public x3 As Double
        Public x4 As Double
        Public y1 As Double
        Public y2 As Double
        Public y3 As Double
        Public y4 As Double
        Public z1 As Double
        Public z2 As Double
        Public z3 As Double
        Public z4 As Double
    End Structure

    ''' <summary>
    ''' Creating the form is enough to display it, as a child of g_frmMDIAnalysis.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmBanner3D_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        ' Clears the shared reference so code that checks g_frmBanner3D for Nothing can tell the
        ' form is gone.
        g_frmBanner3D = Nothing
    End Sub


    Private Sub frmBanner3D_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        currentcolor = Color.White

        Me.Top = 0
        ' Places the form at the top of the MDI parent, 25 pixels short of the parent's right
        ' edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25


        ' Offsets between the two banner layers in pixels; cmdMake_Click reads the text back
        ' through Val, so each item doubles as a number.
        cmbVDiff.Items.Clear()
        cmbVDiff.Items.Add("-40")
        cmbVDiff.Items.Add("-30")
        cmbVDiff.Items.Add("-20")
        cmbVDiff.Items.Add("-10")
        cmbVDiff.Items.Add("0")
        cmbVDiff.Items.Add("10")
        cmbVDiff.Items.Add("20")
        cmbVDiff.Items.Add("30")
        cmbVDiff.Items.Add("40")
        cmbVDiff.Text = "0"

        ' Displacement strength for the modes other than flat; the default of 20 gives a peak
        ' shift of 10 pixels in arch and mountain and 5 in wave.
        cmbTDiff.Items.Clear()
        cmbTDiff.Items.Add("-40")
        cmbTDiff.Items.Add("-30")
        cmbTDiff.Items.Add("-20")
        cmbTDiff.Items.Add("-10")
        cmbTDiff.Items.Add("0")
        cmbTDiff.Items.Add("10")
        cmbTDiff.Items.Add("20")
        cmbTDiff.Items.Add("30")
        cmbTDiff.Items.Add("40")
        cmbTDiff.Text = "20"

        ' Item order matters: cmdMake_Click branches on SelectedIndex, where 0 is flat, 1 arch, 2
        ' wave and 3 mountain.
        cmbMode.Items.Clear()
        cmbMode.Items.Add("フラット")
        cmbMode.Items.Add("アーチ")
        cmbMode.Items.Add("ウェーブ")
        cmbMode.Items.Add("マウンテン")
        cmbMode.Text = "アーチ"

        ' The order fixes the indices cmd3D_Click tests: 0 flat, 1 ring, 2 half ring, 3 ball, 4
        ' half ball, 5 Möbius.
        cmbModel.Items.Clear()
        cmbModel.Items.Add("フラット")
        cmbModel.Items.Add("リング")
        cmbModel.Items.Add("ハーフリング")
        cmbModel.Items.Add("ボール")
        cmbModel.Items.Add("ハーフボール")
        cmbModel.Items.Add("メビュウス")
        cmbModel.Text = "フラット"


    End Sub

    Private Sub cmdColor_Click(sender As Object, e As EventArgs) Handles cmdColor.Click
        ' Only a confirmed choice replaces the colour, and pctColor mirrors it as a preview.
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            currentcolor = ColorDialog1.Color
            pctColor.BackColor = currentcolor
        End If
    End Sub

    ''' <summary>
    ''' Builds the banner: two layers of the clipboard image are displaced in opposite directions,
    ''' then merged so red comes from pic_h and green and blue from pic_f.
    ''' </summary>
    Private Sub cmdMake_Click(sender As Object, e As EventArgs) Handles cmdMake.Click
        Dim vdiff, origw, origh, postw, posth, x, y As Integer
        Dim clipimg As Bitmap
        Dim pic_f, pic_h As Bitmap
        Dim tempcolor, colorF, colorH As Color
        Dim g, gh As Graphics
        Dim tdeg, dx As Double
        ' Any runtime error jumps to Leave, including an empty clipboard, where GetImage returns
        ' Nothing and reading Width fails.
        On Error GoTo Leave
        g_message = "バナー作成に問題があります。"
        Dim br As SolidBrush = New SolidBrush(currentcolor)

        ' Val turns the combo text into a number; text that does not begin with a number gives 0.
        vdiff = Val(cmbVDiff.Text)
        tdeg = Val(cmbTDiff.Text)
        clipimg = Clipboard.GetImage
        origw = clipimg.Width
        origh = clipimg.Height
        ' Both layers are widened by the absolute offset so one of them can be shifted right
        ' without cropping; for example, a 200-pixel image with vdiff -20 gives 220.
        postw = origw + Math.Abs(vdiff)
        posth = origh

        pic_f = New Bitmap(postw, posth)
        pic_h = New Bitmap(postw, posth)

        g = Graphics.FromImage(pic_f)
        gh = Graphics.FromImage(pic_h)

        ' Both layers are filled with the background colour first, so pixels the modes never
        ' write, such as the vdiff-wide strip at one side, keep that colour.
        g.FillRectangle(br, 0, 0, postw, posth)
        gh.FillRectangle(br, 0, 0, postw, posth)

        ' Flat mode draws the whole image twice, with pic_h placed vdiff pixels right of pic_f, or
        ' pic_f placed -vdiff pixels right of pic_h when vdiff is negative.
        If cmbMode.SelectedIndex = 0 Then
            If vdiff >= 0 Then
                g.DrawImage(clipimg, 0, 0)
                gh.DrawImage(clipimg, vdiff, 0)
            Else
                g.DrawImage(clipimg, -vdiff, 0)
                gh.DrawImage(clipimg, 0, 0)
            End If
        ElseIf cmbMode.SelectedIndex = 1 Then
            For x = 0 To origw - 1
                For y = 0 To origh - 1
                    ' Arch shift is tdeg/2 times a parabola that is 0 at x = 0 and 1 at the
                    ' centre; with origw 100 and tdeg 20, x = 50 gets a shift of 10, so pic_h
                    ' reads source column 40 and pic_f reads column 60.
                    dx = x - tdeg * (1 - ((origw - 2 * x) / origw) ^ 2) / 2
                    ' Int floors the position, and a sample left of the image becomes white rather
                    ' than the background colour.
                    If Int(dx) < 0 Then
                        colorH = Color.White
                    Else
                        colorH = clipimg.GetPixel(Int(dx), y)
                    End If
                    ' Placement follows flat mode, so the pixel-wise modes line up with the same
                    ' vdiff offset.
                    If vdiff >= 0 Then
                        pic_h.SetPixel(x + vdiff, y, colorH)
                    Else
                        pic_h.SetPixel(x, y, colorH)
                    End If

                    ' pic_f uses the mirrored shift and reads to the right, and a sample past the
                    ' last column becomes white.
                    dx = x + tdeg * (1 - ((origw - 2 * x) / origw) ^ 2) / 2
                    If Int(dx) >= origw Then
                        colorF = Color.White
                    Else
                        colorF = clipimg.GetPixel(Int(dx), y)
                    End If
                    If vdiff >= 0 Then
                        pic_f.SetPixel(x, y, colorF)
                    Else
                        pic_f.SetPixel(x - vdiff, y, colorF)
                    End If
                Next y
            Next x
        ElseIf cmbMode.SelectedIndex = 2 Then
            For x = 0 To origw - 1
                For y = 0 To origh - 1
                    ' Wave shift is tdeg/4 times one full sine period across the width, so the two
                    ' halves bend in opposite directions; with tdeg 20, x = origw/4 gives 5 and x
                    ' = 3·origw/4 gives -5.
                    dx = x - tdeg * (Math.Sin(2 * 3.14159265358979 * (x / origw))) / 4
                    If Int(dx) < 0 Then
                        colorH = Color.White
                    Else
                        colorH = clipimg.GetPixel(Int(dx), y)
                    End If
                    If vdiff >= 0 Then
                        pic_h.SetPixel(x + vdiff, y, colorH)
                    Else
                        pic_h.SetPixel(x, y, colorH)
                    End If

                    dx = x + tdeg * (Math.Sin(2 * 3.14159265358979 * (x / origw))) / 4
                    If Int(dx) >= origw Then
                        colorF = Color.White
                    Else
                        colorF = clipimg.GetPixel(Int(dx), y)
                    End If
                    If vdiff >= 0 Then
                        pic_f.SetPixel(x, y, colorF)
                    Else
                        pic_f.SetPixel(x - vdiff, y, colorF)
                    End If
                Next y
            Next x
        ElseIf cmbMode.SelectedIndex = 3 Then
            For x = 0 To origw - 1
                For y = 0 To origh - 1
                    ' Mountain shift is a pyramid: tdeg/2 times the product of two tents that are
                    ' 1 at the centre column and row and 0 at the edges; with origw 100, origh 40
                    ' and tdeg 20, pixel (25, 20) gets 20 × 0.5 × 1 / 2 = 5.
                    dx = x - (tdeg * (1 - Math.Abs((2 * x - origw) / origw)) * (1 - Math.Abs((2 * y - origh) / origh))) / 2
                    If Int(dx) < 0 Then
                        colorH = Color.White
                    Else
                        colorH = clipimg.GetPixel(Int(dx), y)
                    End If
                    If vdiff >= 0 Then
                        pic_h.SetPixel(x + vdiff, y, colorH)
                    Else
                        pic_h.SetPixel(x, y, colorH)
                    End If

                    dx = x + (tdeg * (1 - Math.Abs((2 * x - origw) / origw)) * (1 - Math.Abs((2 * y - origh) / origh))) / 2
                    If Int(dx) >= origw Then
                        colorF = Color.White
                    Else
                        colorF = clipimg.GetPixel(Int(dx), y)
                    End If
                    If vdiff >= 0 Then
                        pic_f.SetPixel(x, y, colorF)
                    Else
                        pic_f.SetPixel(x - vdiff, y, colorF)
                    End If
                Next y
            Next x
        End If

        ' g_bmp has the same size as the layers, so the merge loop bounds postw and posth cover it
        ' exactly.
        g_bmp = New Bitmap(origw + Math.Abs(vdiff), origh)
        For x = 0 To postw - 1
            For y = 0 To posth - 1
                colorF = pic_f.GetPixel(x, y)
                colorH = pic_h.GetPixel(x, y)
                ' Alpha is forced to 255, and each layer shows through only its own colour
                ' channels.
                tempcolor = Color.FromArgb(255, colorH.R, colorF.G, colorF.B)
                g_bmp.SetPixel(x, y, tempcolor)
            Next y
        Next x

        ' The working layers, their Graphics, the brush and the clipboard image are disposed here; g_bmp is kept.
        g.Dispose()
        gh.Dispose()
        br.Dispose()
        clipimg.Dispose()
        pic_f.Dispose()
        pic_h.Dispose()

        ' Any earlier picture viewer is disposed and a new one is created, sized to the banner
        ' plus a fixed margin.
        If Not IsNothing(g_frmViewPicture) Then g_frmViewPicture.Dispose()
        g_frmViewPicture = New frmViewPicture
        g_frmViewPicture.Width = postw + 16
        g_frmViewPicture.Height = posth + 37

        ' Exit Sub keeps the success path from falling into the cleanup block.
        Exit Sub
Leave:
        ' Each object is checked for Nothing because the error can occur before some of them
        ' exist.
        If Not IsNothing(g) Then g.Dispose()
        If Not IsNothing(gh) Then gh.Dispose()
        If Not IsNothing(br) Then br.Dispose()
        If Not IsNothing(clipimg) Then clipimg.Dispose()
        If Not IsNothing(pic_f) Then pic_f.Dispose()
        If Not IsNothing(pic_h) Then pic_h.Dispose()
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Builds a model in which every clipboard pixel that differs from the background colour
    ''' becomes one coloured quad, then passes the quads to frmView3D through the g_3Dgraph globals.
    ''' </summary>
    Private Sub cmd3D_Click(sender As Object, e As EventArgs) Handles cmd3D.Click
        Dim maxsize As Integer
        Dim origw, origh As Integer
        Dim clipimg As Bitmap
        Dim x, y As Integer
        Dim npos As Integer
        Dim pixcolor As Color
        Dim fdata() As fontdata
        Dim pi As Double
        Dim basecolor As Color
        ' General errors go to Leave1 with g_message, while the quad limit uses its own label
        ' Leave and its own message.
        On Error GoTo Leave1
        g_message = "3次元データの作成に問題があります。"

        basecolor = currentcolor
        pi = 3.14159265358979
        ' A build that exceeds this many quads jumps to Leave, so at most 100000 quads are kept.
        maxsize = 100000 '3次元モデルの要素数上限
        clipimg = Clipboard.GetImage
        origw = clipimg.Width
        origh = clipimg.Height
        Dim npixel As Integer = origw * origh
        ' fdata starts with one slot per pixel, the most quads any model can produce, and each
        ' branch trims it to npos after its scan.
        ReDim fdata(npixel - 1)

        If cmbModel.SelectedIndex = 0 Then
            npos = 0
            For x = 0 To origw - 1
                For y = 0 To origh - 1
                    pixcolor = clipimg.GetPixel(x, y)
                    ' Only RGB is compared, so a pixel that differs from the background only in
                    ' alpha is skipped.
                    If (pixcolor.B <> basecolor.B) Or (pixcolor.G <> basecolor.G) Or (pixcolor.R <> basecolor.R) Then
                        fdata(npos).c = pixcolor
                        ' Flat model: a unit square in the x-z plane at y = 0, with rows flipped
                        ' so image row 0 is on top; with origh 10, row 0 spans z 9 down to 8.
                        fdata(npos).x1 = x
                        fdata(npos).y1 = 0
                        fdata(npos).z1 = origh - y - 1

                        fdata(npos).x2 = x
                        fdata(npos).y2 = 0
                        fdata(npos).z2 = origh - y - 2

                        fdata(npos).x3 = x + 1
                        fdata(npos).y3 = 0
                        fdata(npos).z3 = origh - y - 2

                        fdata(npos).x4 = x + 1
                        fdata(npos).y4 = 0
                        fdata(npos).z4 = origh - y - 1

                        npos = npos + 1
                        If npos > maxsize Then GoTo Leave
                    End If
                Next y
            Next x
            npixel = npos
            ' If no pixel qualifies, npos is 0 and ReDim to -1 leaves an empty array.
            ReDim Preserve fdata(npixel - 1)
        ElseIf cmbModel.SelectedIndex = 1 Or cmbModel.SelectedIndex = 2 Then
            npos = 0
            For x = 0 To origw - 1
                For y = 0 To origh - 1
                    pixcolor = clipimg.GetPixel(x, y)
                    If (pixcolor.B <> basecolor.B) Or (pixcolor.G <> basecolor.G) Or (pixcolor.R <> basecolor.R) Then
                        fdata(npos).c = pixcolor
                        ' Ring: the width is wrapped onto a cylinder of radius origw/(2π), so the
                        ' circumference equals origw and each column spans one unit of arc; the
                        ' added π starts column 0 at (-r, 0), and height matches the flat model.
                        fdata(npos).x1 = origw / 2 / pi * Math.Cos(2 * pi * x / origw + pi)
                        fdata(npos).y1 = origw / 2 / pi * Math.Sin(2 * pi * x / origw + pi)
                        fdata(npos).z1 = origh - y - 1

                        fdata(npos).x2 = origw / 2 / pi * Math.Cos(2 * pi * x / origw + pi)
                        fdata(npos).y2 = origw / 2 / pi * Math.Sin(2 * pi * x / origw + pi)
                        fdata(npos).z2 = origh - y - 2

                        fdata(npos).x3 = origw / 2 / pi * Math.Cos(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).y3 = origw / 2 / pi * Math.Sin(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).z3 = origh - y - 2

                        fdata(npos).x4 = origw / 2 / pi * Math.Cos(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).y4 = origw / 2 / pi * Math.Sin(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).z4 = origh - y - 1

                        npos = npos + 1
                        If npos > maxsize Then GoTo Leave
                    End If
                Next y
            Next x
            npixel = npos
            ReDim Preserve fdata(npixel - 1)
        ElseIf cmbModel.SelectedIndex = 3 Or cmbModel.SelectedIndex = 4 Then
            npos = 0
            For x = 0 To origw - 1
                For y = 0 To origh - 1
                    pixcolor = clipimg.GetPixel(x, y)
                    If (pixcolor.B <> basecolor.B) Or (pixcolor.G <> basecolor.G) Or (pixcolor.R <> basecolor.R) Then
                        fdata(npos).c = pixcolor
                        ' Ball: same longitude as the ring, with latitude π·y/origh running from
                        ' the top pole (z = r) at row 0 to the bottom pole after the last row; the
                        ' Sin factor shrinks quads near the poles.
                        fdata(npos).x1 = origw / 2 / pi * Math.Sin(pi * y / origh) * Math.Cos(2 * pi * x / origw + pi)
                        fdata(npos).y1 = origw / 2 / pi * Math.Sin(pi * y / origh) * Math.Sin(2 * pi * x / origw + pi)
                        fdata(npos).z1 = origw / 2 / pi * Math.Cos(pi * y / origh)

                        fdata(npos).x2 = origw / 2 / pi * Math.Sin(pi * (y + 1) / origh) * Math.Cos(2 * pi * x / origw + pi)
                        fdata(npos).y2 = origw / 2 / pi * Math.Sin(pi * (y + 1) / origh) * Math.Sin(2 * pi * x / origw + pi)
                        fdata(npos).z2 = origw / 2 / pi * Math.Cos(pi * (y + 1) / origh)

                        fdata(npos).x3 = origw / 2 / pi * Math.Sin(pi * (y + 1) / origh) * Math.Cos(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).y3 = origw / 2 / pi * Math.Sin(pi * (y + 1) / origh) * Math.Sin(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).z3 = origw / 2 / pi * Math.Cos(pi * (y + 1) / origh)

                        fdata(npos).x4 = origw / 2 / pi * Math.Sin(pi * y / origh) * Math.Cos(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).y4 = origw / 2 / pi * Math.Sin(pi * y / origh) * Math.Sin(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).z4 = origw / 2 / pi * Math.Cos(pi * y / origh)
                        npos = npos + 1
                        If npos > maxsize Then GoTo Leave
                    End If
                Next y
            Next x
            npixel = npos
            ReDim Preserve fdata(npixel - 1)
        ElseIf cmbModel.SelectedIndex = 5 Then
            npos = 0
            For x = 0 To origw - 1
                For y = 0 To origh - 1
                    pixcolor = clipimg.GetPixel(x, y)
                    If (pixcolor.B <> basecolor.B) Or (pixcolor.G <> basecolor.G) Or (pixcolor.R <> basecolor.R) Then
                        fdata(npos).c = pixcolor
                        ' Möbius: a centre circle of radius origw/(2π) carries the cross-strip
                        ' offset (origh/2 - y), turned by π·x/origw; the offset is radial at x =
                        ' 0, vertical at the middle column and radial but reversed at x = origw,
                        ' giving a half twist.
                        fdata(npos).x1 = (origw / 2 / pi - (origh / 2 - y) * Math.Cos(pi * x / origw)) * Math.Cos(2 * pi * x / origw + pi)
                        fdata(npos).y1 = (origw / 2 / pi - (origh / 2 - y) * Math.Cos(pi * x / origw)) * Math.Sin(2 * pi * x / origw + pi)
                        fdata(npos).z1 = (origh / 2 - y) * Math.Sin(pi * x / origw)

                        fdata(npos).x2 = (origw / 2 / pi - (origh / 2 - y - 1) * Math.Cos(pi * x / origw)) * Math.Cos(2 * pi * x / origw + pi)
                        fdata(npos).y2 = (origw / 2 / pi - (origh / 2 - y - 1) * Math.Cos(pi * x / origw)) * Math.Sin(2 * pi * x / origw + pi)
                        fdata(npos).z2 = (origh / 2 - y - 1) * Math.Sin(pi * x / origw)

                        fdata(npos).x3 = (origw / 2 / pi - (origh / 2 - y - 1) * Math.Cos(pi * (x + 1) / origw)) * Math.Cos(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).y3 = (origw / 2 / pi - (origh / 2 - y - 1) * Math.Cos(pi * (x + 1) / origw)) * Math.Sin(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).z3 = (origh / 2 - y - 1) * Math.Sin(pi * (x + 1) / origw)

                        fdata(npos).x4 = (origw / 2 / pi - (origh / 2 - y) * Math.Cos(pi * (x + 1) / origw)) * Math.Cos(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).y4 = (origw / 2 / pi - (origh / 2 - y) * Math.Cos(pi * (x + 1) / origw)) * Math.Sin(2 * pi * (x + 1) / origw + pi)
                        fdata(npos).z4 = (origh / 2 - y) * Math.Sin(pi * (x + 1) / origw)
                        npos = npos + 1
                        If npos > maxsize Then GoTo Leave
                    End If
                Next y
            Next x
            npixel = npos
            ReDim Preserve fdata(npixel - 1)
        End If
        clipimg.Dispose()
        g_3Dgraphcaption = "３次元モデル"
        g_3Dgraphtype = 3
        g_3Dgraphcol = 14
        g_3Dgraphrow = npixel
        ' Half models share the geometry of the full ones and differ only by this extra row.
        If cmbModel.SelectedIndex = 2 Or cmbModel.SelectedIndex = 4 Then g_3Dgraphrow = npixel + 1
        ' The array is used 1-based: rows 1 to npixel hold quads, and columns 1 to 14 hold the
        ' value 4, the colour as an integer, and then x, y and z of corners 1 to 4.
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        If cmbModel.SelectedIndex = 2 Or cmbModel.SelectedIndex = 4 Then
            ' The extra row for half models holds -100, the background colour and the point (0, 0,
            ' origh/2).
            g_3Dgraphdata(npixel + 1, 1) = -100
            g_3Dgraphdata(npixel + 1, 2) = color_to_int(basecolor)
            g_3Dgraphdata(npixel + 1, 3) = 0
            g_3Dgraphdata(npixel + 1, 4) = 0
            g_3Dgraphdata(npixel + 1, 5) = origh / 2
        End If
        For x = 0 To npixel - 1
            g_3Dgraphdata(x + 1, 1) = 4
            g_3Dgraphdata(x + 1, 2) = color_to_int(fdata(x).c)
            g_3Dgraphdata(x + 1, 3) = fdata(x).x1
            g_3Dgraphdata(x + 1, 4) = fdata(x).y1
            g_3Dgraphdata(x + 1, 5) = fdata(x).z1
            g_3Dgraphdata(x + 1, 6) = fdata(x).x2
            g_3Dgraphdata(x + 1, 7) = fdata(x).y2
            g_3Dgraphdata(x + 1, 8) = fdata(x).z2
            g_3Dgraphdata(x + 1, 9) = fdata(x).x3
            g_3Dgraphdata(x + 1, 10) = fdata(x).y3
            g_3Dgraphdata(x + 1, 11) = fdata(x).z3
            g_3Dgraphdata(x + 1, 12) = fdata(x).x4
            g_3Dgraphdata(x + 1, 13) = fdata(x).y4
            g_3Dgraphdata(x + 1, 14) = fdata(x).z4
        Next x


        ' Any previous 3D viewer is replaced, and forebackmode differs only for the Möbius model.
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D
        g_frmView3D.graph_wframe3d = 2
        g_frmView3D.forecolormode = 2
        If cmbModel.SelectedIndex = 5 Then
            g_frmView3D.forebackmode = 0
        Else
            g_frmView3D.forebackmode = 1
        End If
        ' The graph is repainted only after all the view settings are in place.
        g_frmView3D.pctGraph.Refresh()

        Exit Sub
Leave:
        ' Reached only from the quad limit check, where clipimg is still open, so it is disposed
        ' before the message.
        If Not IsNothing(clipimg) Then clipimg.Dispose()
        MsgBox("要素数が多すぎます。", MsgBoxStyle.Exclamation)
        Exit Sub
Leave1:
        ' Any other error; clipimg can be Nothing here if the clipboard held no image.
        If Not IsNothing(clipimg) Then clipimg.Dispose()
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs) Handles GroupBox2.Enter

    End Sub
End Class
