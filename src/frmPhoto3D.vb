' Builds a red and cyan composite from two photos, with an optional caption drawn into both at a
' chosen apparent depth. The first slot's picture supplies the red channel and the second slot's
' supplies green and blue. Each slot pairs a backing bitmap (sbmp1, sbmp2) with a separate copy
' shown in its picture box. Loading, pasting and resetting replace both members of a pair
' together, while the two run handlers read only the picture-box copies. The result goes into the
' shared g_bmp, and a new frmViewPicture replaces any earlier one; Option Compare Text governs the
' string comparisons below.
Option Compare Text

Public Class frmPhoto3D
    Public Structure VarData
        Dim mode As Integer         'タイプ（１：線 ２：縦長四角形 ３：横長四角形 ４：楕円 ５：文字列）
        Dim sname As String         '文字列
        Dim left As Single          'コントロールの左位置
        Dim top As Single           'コントロールの上位置
        Dim width As Single         'コントロールの幅
        Dim height As Single        'コントロールの高さ
        Dim col As Integer          '色（１：黒 ２：白 ３：赤 ４：緑 ５：青）
        Dim size As Double          '横倍率
        Dim diff As Double          '高さの倍率
    End Structure

    Dim vdata() As VarData      'コントロール用配列
    Dim sbmp1 As Bitmap
    Dim sbmp2 As Bitmap

    Dim citem As Integer                 '選択中のコントロールの配列番号
    Dim changeno As Integer             'コントロール用配列の現在の個数
    Dim pdx As Single                     '位置変更時のコントロールの左マージン
    Dim pdy As Single                     '位置変更時のコントロールの上マージン
    Dim dpointx As Integer              'マウスダウン時のフォーム内のＸ座標
    Dim dpointy As Integer              'マウスダウン時のフォーム内のＹ座標

    Dim selmode As Integer              '選択モード
    Dim movemode As Integer             '移動モード

    Public arrowmode As Integer         '線形タイプ
    Public varmode As Integer           '変更されたコントロールの現在状態


    ''' <summary>
    ''' The form attaches itself to the MDI parent and shows itself while being constructed, so
    ''' creating an instance is enough to display it.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub


    ''' <summary>
    ''' Composes g_bmp from the two slots after drawing the caption into copies of both, using the
    ''' size, depth, height and colour combos and the three channel radio buttons.
    ''' </summary>
    Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click

        On Error GoTo ErrorHandler

        Dim i As Integer, j As Integer, k As Integer, l As Integer
        Dim srgb As Color, trgb As Color, grgb As Color
        Dim bmp1 As Bitmap, bmp2 As Bitmap
        Dim rcol As Integer, bcol As Integer, gcol As Integer
        Dim nr As Integer, nb As Integer, ng As Integer
        Dim gr As Graphics
        Dim gr2 As Graphics
        Dim cPen As New Pen(Color.White)
        Dim s1 As Single, h1 As Single
        Dim x1 As Single, x2 As Single
        Dim y1 As Single

        Dim cs As Integer
        Dim cs2 As Integer
        Dim s2 As Single
        Dim h2 As Single

        Dim sbrush As New SolidBrush(Color.White)

        Dim fileno As Integer
        Dim char1 As String
        Dim sum As Integer
        Dim length As Integer
        Dim length1 As Integer
        Dim length2 As Integer

        Dim sdata As String
        Dim fontdata As String

        Dim pdata As Point
        Dim mat As Integer
        Dim matrix As Integer
        Dim start As Single
        Dim count As Single
        Dim low As Integer

        Dim prgb As Color
        Dim count2 As Integer

        ' The names cross over: bmp1 copies the second slot and later feeds green and blue, while
        ' bmp2 copies the first slot and feeds red.
        bmp1 = New Bitmap(pctFile2.Image)
        bmp2 = New Bitmap(pctFile1.Image)

        ' nr and nb take the larger width and height of the two copies, so the pixel loops below
        ' cover both images.
        If bmp1.Width > bmp2.Width Then
            nr = bmp1.Width
        Else
            nr = bmp2.Width
        End If

        If bmp1.Height > bmp2.Height Then
            nb = bmp1.Height
        Else
            nb = bmp2.Height
        End If

        gr = Graphics.FromImage(bmp1)
        gr2 = Graphics.FromImage(bmp2)

        Dim formwidth As Integer = 640
        Dim formheight As Integer = 480

        Dim fsize As Single
        Dim vdiff As Double

        fsize = Val(cmbFSize.Text)
        vdiff = Val(cmbVDiff.Text)

        ' The list matches the names loaded in frmPhoto3D_Load; text matching none of them keeps
        ' the brush's initial white.
        If cmbColor.Text = "白" Then
            sbrush.Color = Color.White
        ElseIf cmbColor.Text = "青" Then
            sbrush.Color = Color.Blue
        ElseIf cmbColor.Text = "緑" Then
            sbrush.Color = Color.Green
        ElseIf cmbColor.Text = "黄" Then
            sbrush.Color = Color.Yellow
        ElseIf cmbColor.Text = "黒" Then
            sbrush.Color = Color.Black
        End If

        ' The font is sized in world units, which are pixels of the bitmap, as a percentage of the
        ' width: nr 640 at size 3 gives an em of 19.2.
        s1 = nr * fsize / 100
        Dim font As New Font("ＭＳ ゴシック", s1, FontStyle.Regular, GraphicsUnit.World)

        Dim s As String
        Dim s3 As Integer

        Dim xs As Double, ys As Double

        Dim adiff As Double
        adiff = nr * vdiff / 100

        s = txtString.Text

        s = txtString.Text
        s3 = LenGB(s)

        ' Each unit counted by LenGB is taken as half an em wide. With nr 640, nb 480, s1 19.2, s3
        ' 10, height 90 and depth 2, this gives xs (640 − 96) / 2 = 272, ys 432 − 9.6 = 422.4 and
        ' adiff 12.8. The caption is then drawn at x 265.6 in bmp1 and at x 278.4 in bmp2.
        xs = (nr - s1 * s3 / 2) / 2
        ys = nb * Val(cmbYAxis.Text) / 100 - s1 / 2

        '左離れた
        gr.DrawString(s, font, sbrush, xs - adiff / 2, ys)

        '右離れた
        gr2.DrawString(s, font, sbrush, xs + adiff / 2, ys)

        ' The output is always nr by nb, even if one source is smaller.
        g_bmp = New Bitmap(nr, nb)

        ' Both takes red from the first slot and green and blue from the second. Left keeps only
        ' the first slot's red, and Right keeps only the second slot's green and blue. If no
        ' button is checked, g_bmp stays a blank bitmap.
        If rdbBoth.Checked = True Then
            For i = 0 To nr - 1
                For j = 0 To nb - 1
                    ' When the two images differ in width or height, GetPixel on the smaller one
                    ' throws once past its edge, and the handler reports the size mismatch.
                    srgb = bmp1.GetPixel(i, j)
                    trgb = bmp2.GetPixel(i, j)

                    grgb = Color.FromArgb(&HFF, trgb.R, srgb.G, srgb.B)
                    g_bmp.SetPixel(i, j, grgb)
                Next
            Next

        ElseIf rdbLeft.Checked = True Then
            For i = 0 To nr - 1
                For j = 0 To nb - 1
                    trgb = bmp2.GetPixel(i, j)
                    grgb = Color.FromArgb(&HFF, trgb.R, 0, 0)
                    g_bmp.SetPixel(i, j, grgb)
                Next
            Next

        ElseIf rdbRight.Checked = True Then
            For i = 0 To nr - 1
                For j = 0 To nb - 1
                    srgb = bmp1.GetPixel(i, j)
                    trgb = bmp2.GetPixel(i, j)

                    grgb = Color.FromArgb(&HFF, 0, srgb.G, srgb.B)
                    g_bmp.SetPixel(i, j, grgb)
                Next
            Next

        End If

        ' Any previous viewer is disposed before a new one is created. The new viewer is sized 656
        ' by 517, built from the 640 by 480 base.
        If IsNothing(g_frmViewPicture) = False Then g_frmViewPicture.Dispose()
        g_frmViewPicture = New frmViewPicture

        g_frmViewPicture.Width = formwidth + 16
        g_frmViewPicture.Height = formheight + 37

        font.Dispose()
        sbrush.Dispose()


        bmp1.Dispose()
        bmp2.Dispose()
        Exit Sub
' This handler catches every failure in the method, not only a size mismatch.
ErrorHandler:
        MsgBox("データのサイズが違います。", MsgBoxStyle.Exclamation)


    End Sub

    ''' <summary>
    ''' Fills the first slot from a file chosen by the user. Cancelling the dialog leaves both
    ''' images untouched.
    ''' </summary>
    Private Sub cmdLoad1_Click(sender As Object, e As EventArgs) Handles cmdLoad1.Click
        On Error GoTo ErrorHandler

        Dim fname As String
        Dim nbmp As Bitmap

        OpenFileDialog1.Filter = "JPEGファイル(*.jpg)|*.jpg|すべてのファイル(*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            fname = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        If fname = "" Then Exit Sub

        ' Bitmap.FromFile keeps the file open while sbmp1 lives. The picture box gets a separate
        ' copy, so each can be disposed on its own. The old images are disposed only once the file
        ' has loaded, so a file that is no picture leaves them as they were.
        nbmp = Bitmap.FromFile(fname)
        sbmp1.Dispose()
        pctFile1.Image.Dispose()

        sbmp1 = nbmp
        pctFile1.Image = New Bitmap(sbmp1)

        Exit Sub
ErrorHandler:
        MsgBox(fname & "から読み込めません", MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fills the second slot from a chosen file, disposing the old pair only after the new file has
    ''' loaded, as cmdLoad1 does.
    ''' </summary>
    Private Sub cmdLoad2_Click(sender As Object, e As EventArgs) Handles cmdLoad2.Click

        On Error GoTo ErrorHandler

        Dim fname As String
        Dim nbmp As Bitmap

        OpenFileDialog1.Filter = "JPEGファイル(*.jpg)|*.jpg|すべてのファイル(*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            fname = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        If fname = "" Then Exit Sub

        nbmp = Bitmap.FromFile(fname)
        sbmp2.Dispose()
        pctFile2.Image.Dispose()

        sbmp2 = nbmp
        pctFile2.Image = New Bitmap(sbmp2)
        Exit Sub
ErrorHandler:
        MsgBox(fname & "から読み込めません", MsgBoxStyle.Exclamation)

    End Sub


    ''' <summary>
    ''' Clears the shared reference, so other code that checks g_frmPhoto3D sees Nothing once this
    ''' form is gone.
    ''' </summary>
    Private Sub frmPhoto3D_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        g_frmPhoto3D = Nothing
    End Sub


    ''' <summary>
    ''' Places the form at the top right of the MDI parent, 25 pixels in from its right edge.
    ''' </summary>
    Private Sub frmPhoto3D_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        ' Allocates vdata with indices 0 to 20, that is 21 entries.
        ReDim vdata(20)

        ' The combos get their choices and defaults here: white text, size 3 percent of width,
        ' height 90 percent, and depth 2 percent. cmdRun and cmdPut read these values back with
        ' Val.
        cmbColor.Items.Clear()
        cmbColor.Items.Add("白")
        cmbColor.Items.Add("青")
        cmbColor.Items.Add("緑")
        cmbColor.Items.Add("黄")
        cmbColor.Items.Add("黒")
        cmbColor.Text = "白"

        cmbFSize.Items.Clear()
        cmbFSize.Items.Add("1")
        cmbFSize.Items.Add("2")
        cmbFSize.Items.Add("3")
        cmbFSize.Items.Add("4")
        cmbFSize.Items.Add("5")
        cmbFSize.Items.Add("6")
        cmbFSize.Items.Add("7")
        cmbFSize.Items.Add("8")
        cmbFSize.Items.Add("9")
        cmbFSize.Items.Add("10")
        cmbFSize.Text = "3"

        cmbYAxis.Items.Clear()
        cmbYAxis.Items.Add("10")
        cmbYAxis.Items.Add("20")
        cmbYAxis.Items.Add("30")
        cmbYAxis.Items.Add("40")
        cmbYAxis.Items.Add("50")
        cmbYAxis.Items.Add("60")
        cmbYAxis.Items.Add("70")
        cmbYAxis.Items.Add("80")
        cmbYAxis.Items.Add("90")
        cmbYAxis.Text = "90"

        cmbVDiff.Items.Clear()
        cmbVDiff.Items.Add("0.5")
        cmbVDiff.Items.Add("1")
        cmbVDiff.Items.Add("1.5")
        cmbVDiff.Items.Add("2")
        cmbVDiff.Items.Add("2.5")
        cmbVDiff.Items.Add("3")
        cmbVDiff.Items.Add("3.5")
        cmbVDiff.Items.Add("4")
        cmbVDiff.Items.Add("4.5")
        cmbVDiff.Items.Add("5")
        cmbVDiff.Text = "2"

        ' The images set in the designer are disposed before the bundled samples take their place.
        ' Each sample is kept in sbmp1 or sbmp2, and the picture box shows a separate copy of it.
        pctFile1.Image.Dispose()
        pctFile2.Image.Dispose()

        sbmp1 = My.Resources.sample3D1
        pctFile1.Image = New Bitmap(sbmp1)

        sbmp2 = My.Resources.sample3D2
        pctFile2.Image = New Bitmap(sbmp2)

    End Sub


    ''' <summary>
    ''' Resets both slots to the bundled sample pictures, disposing the current backing bitmap and
    ''' displayed copy of each slot first.
    ''' </summary>
    Private Sub cmdInit_Click(sender As Object, e As EventArgs) Handles cmdInit.Click

        sbmp1.Dispose()
        pctFile1.Image.Dispose()

        sbmp1 = My.Resources.sample3D1
        pctFile1.Image = New Bitmap(sbmp1)

        sbmp2.Dispose()
        pctFile2.Image.Dispose()

        sbmp2 = My.Resources.sample3D2
        pctFile2.Image = New Bitmap(sbmp2)

    End Sub

    ''' <summary>
    ''' Works like cmdRun with three differences. The caption is placed at a fixed y of 400 and is
    ''' centred taking each counted unit as a full em: nr 640, s1 19.2 and s3 10 give x 224. The
    ''' composite always uses both channels.
    ''' </summary>
    Private Sub cmdPut_Click(sender As Object, e As EventArgs) Handles cmdPut.Click

        On Error GoTo ErrorHandler

        Dim i As Integer, j As Integer, k As Integer, l As Integer
        Dim srgb As Color, trgb As Color, grgb As Color
        Dim bmp1 As Bitmap, bmp2 As Bitmap
        Dim rcol As Integer, bcol As Integer, gcol As Integer
        Dim nr As Integer, nb As Integer, ng As Integer
        Dim gr As Graphics
        Dim gr2 As Graphics
        Dim cPen As New Pen(Color.White)
        Dim s1 As Single, h1 As Single
        Dim x1 As Single, x2 As Single
        Dim y1 As Single

        Dim cs As Integer
        Dim cs2 As Integer
        Dim s2 As Single
        Dim h2 As Single

        Dim sbrush As New SolidBrush(Color.White)

        Dim fileno As Integer
        Dim char1 As String
        Dim sum As Integer
        Dim length As Integer
        Dim length1 As Integer
        Dim length2 As Integer

        Dim sdata As String
        Dim fontdata As String

        Dim pdata As Point
        Dim mat As Integer
        Dim matrix As Integer
        Dim start As Single
        Dim count As Single
        Dim low As Integer

        Dim prgb As Color
        Dim count2 As Integer

        bmp1 = New Bitmap(pctFile2.Image)
        bmp2 = New Bitmap(pctFile1.Image)

        If bmp1.Width > bmp2.Width Then
            nr = bmp1.Width
        Else
            nr = bmp2.Width
        End If

        If bmp1.Height > bmp2.Height Then
            nb = bmp1.Height
        Else
            nb = bmp2.Height
        End If

        gr = Graphics.FromImage(bmp1)
        gr2 = Graphics.FromImage(bmp2)

        Dim formwidth As Integer = 640
        Dim formheight As Integer = 480

        Dim fsize As Single
        Dim vdiff As Double

        fsize = Val(cmbFSize.Text)
        vdiff = Val(cmbVDiff.Text)

        If cmbColor.Text = "白" Then
            sbrush.Color = Color.White
        ElseIf cmbColor.Text = "青" Then
            sbrush.Color = Color.Blue
        ElseIf cmbColor.Text = "緑" Then
            sbrush.Color = Color.Green
        ElseIf cmbColor.Text = "黄" Then
            sbrush.Color = Color.Yellow
        ElseIf cmbColor.Text = "黒" Then
            sbrush.Color = Color.Black
        End If

        s1 = nr * fsize / 100
        Dim font As New Font("ＭＳ ゴシック", s1, FontStyle.Regular, GraphicsUnit.World)

        Dim s As String
        Dim s3 As Integer
        Dim x As Double
        Dim adiff As Double

        adiff = nr * vdiff / 100

        s = txtString.Text
        s3 = LenGB(s)
        x = (nr - s1 * s3) / 2


        ' An empty caption skips drawing, and the two photos are still combined.
        If s <> "" Then
            '左離れた
            gr.DrawString(s, font, sbrush, x - adiff / 2, 400)

            '右離れた
            gr2.DrawString(s, font, sbrush, x + adiff / 2, 400)
        End If

        ' As in cmdRun, images of different sizes make GetPixel throw, and control passes to this
        ' method's handler.
        g_bmp = New Bitmap(nr, nb)
        For i = 0 To nr - 1
            For j = 0 To nb - 1
                srgb = bmp1.GetPixel(i, j)
                trgb = bmp2.GetPixel(i, j)

                grgb = Color.FromArgb(&HFF, trgb.R, srgb.G, srgb.B)
                g_bmp.SetPixel(i, j, grgb)
            Next
        Next

        ' The viewer is replaced and sized exactly as cmdRun does it.
        If IsNothing(g_frmViewPicture) = False Then g_frmViewPicture.Dispose()
        g_frmViewPicture = New frmViewPicture

        g_frmViewPicture.Width = formwidth + 16
        g_frmViewPicture.Height = formheight + 37

        font.Dispose()

        sbrush.Dispose()

        bmp1.Dispose()
        bmp2.Dispose()

        Exit Sub
ErrorHandler:
        MsgBox("文字列の貼付に問題が発生しました。", MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdPaste1_Click(sender As Object, e As EventArgs) Handles cmdPaste1.Click
        On Error GoTo ErrorHandler

        ' If the clipboard holds no image, GetImage returns Nothing and making the copy throws
        ' into the handler before the pictures shown are disposed.
        Dim pasted As New Bitmap(Clipboard.GetImage)
        sbmp1.Dispose()
        pctFile1.Image.Dispose()

        sbmp1 = pasted
        pctFile1.Image = New Bitmap(sbmp1)

        Exit Sub
ErrorHandler:
        MsgBox("画像の貼り付けに問題があります。", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Replaces the second slot with the clipboard image, in the same order as cmdPaste1, so a
    ''' clipboard without an image leaves the current pair as it was.
    ''' </summary>
    Private Sub cmdPaste2_Click(sender As Object, e As EventArgs) Handles cmdPaste2.Click
        On Error GoTo ErrorHandler

        Dim pasted As New Bitmap(Clipboard.GetImage)
        sbmp2.Dispose()
        pctFile2.Image.Dispose()

        sbmp2 = pasted
        pctFile2.Image = New Bitmap(sbmp2)

        Exit Sub
ErrorHandler:
        MsgBox("画像の貼り付けに問題があります。", MsgBoxStyle.Exclamation)
    End Sub
End Class
