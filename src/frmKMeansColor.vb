''' <summary>
''' Clusters the colours of a clipboard image with k-means and shows the result both as a 3D B-G-R
''' scatter plot and as a reduced-colour picture. cmdPicture_Click loads the image and fills cmat
''' with one row per pixel. cmdKMeans_Click seeds the random generator, runs set_kmeans to fill
''' gcdata, gkmean and gelno, and publishes a results grid. cmdDispSep_Click and cmdReduce_Click
''' read those results, so they refuse to run until a clustering that matches the current group
''' count exists, and loading a new image clears gcdata to force a rerun. Output is written to
''' shared globals (g_bmp, g_3Dgraphdata, g_resgriddata) before the matching viewer form is
''' recreated.
''' </summary>
Public Class frmKMeansColor
    '減色用
    Dim cbmp As Bitmap
    ''' <summary>
    ''' Pixel dimensions of the loaded image; nsize = bwidth * bheight is the row count of cmat,
    ''' gcdata and duse.
    ''' </summary>
    Dim bwidth, bheight, nsize As Integer
    ''' <summary>
    ''' One-based cluster label per pixel, in the same column-major order as cmat; Nothing until
    ''' set_kmeans succeeds after the latest image load.
    ''' </summary>
    Dim gcdata() As Integer
    ''' <summary>
    ''' Number of pixels assigned to each cluster, indexed from zero.
    ''' </summary>
    Dim gelno() As Integer
    ''' <summary>
    ''' Cluster centres as (cluster, channel) with channels 0..2 holding B, G, R as unrounded
    ''' averages.
    ''' </summary>
    Dim gkmean(,) As Double
    Dim ncluster As Integer
    Dim nuse As Integer
    ''' <summary>
    ''' One row per pixel: columns 0..2 are B, G, R and column 3 is the pixel's color_to_int value.
    ''' </summary>
    Dim cmat(,) As Integer

    ''' <summary>
    ''' Per-pixel 0/1 flag marking the random sample plotted in 3D; nuse counts the ones.
    ''' </summary>
    Dim duse() As Integer
    Dim dispratio As Double

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = g_frmMDIAnalysis 'MDI Childに設定
        Me.Show()
    End Sub

    ''' <summary>
    ''' Clearing the global lets other code detect that this form is gone and create a fresh one.
    ''' </summary>
    Private Sub frmKMeansColor_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        g_frmKMeansColor = Nothing
    End Sub

    Private Sub frmKMeansColor_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        ' Docks the form at the top-right of the MDI parent, 25 pixels in from the right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdPicture_Click(sender As System.Object, e As System.EventArgs) Handles cmdPicture.Click
        Dim i, j As Integer
        Dim c0 As Color
        Dim k As Integer

        On Error GoTo ErrorHandler
        g_message = "画像が表示できません。"
        ' When the clipboard holds no image, GetImage returns Nothing, so the next line raises and
        ' the handler shows the message set just above.
        cbmp = Clipboard.GetImage
        bwidth = cbmp.Width
        bheight = cbmp.Height
        nsize = bwidth * bheight
        ' Dropping old labels here means a new image always needs a new k-means run before the
        ' cluster views will accept it, even when the size check below fails.
        gcdata = Nothing
        ' Caps the work at one million pixels, since set_kmeans scans every pixel once per cluster
        ' per pass.
        If nsize > 1000000 Then
            g_message = "画像のサイズが大きすぎます。"
            GoTo ErrorHandler
        End If

        '表示し易いようにコピー
        g_bmp = New Bitmap(bwidth, bheight)
        For i = 0 To bwidth - 1
            For j = 0 To bheight - 1
                c0 = cbmp.GetPixel(i, j)
                g_bmp.SetPixel(i, j, c0)
            Next
        Next

        'データ設定
        ReDim cmat(nsize - 1, 3)
        k = 0
        For i = 0 To bwidth - 1
            For j = 0 To bheight - 1
                c0 = cbmp.GetPixel(i, j)
                cmat(k, 0) = c0.B
                cmat(k, 1) = c0.G
                cmat(k, 2) = c0.R
                cmat(k, 3) = color_to_int(c0)
                k = k + 1
            Next
        Next

        ' The previous picture window is disposed and a new one is sized from the bitmap
        ' dimensions.
        If Not IsNothing(g_frmViewPicture) Then g_frmViewPicture.Dispose()
        g_frmViewPicture = New frmViewPicture
        g_frmViewPicture.Width = bwidth + 16
        g_frmViewPicture.Height = bheight + 37

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdDisp3_Click(sender As System.Object, e As System.EventArgs) Handles cmdDisp3.Click
        Dim i, j, k, ncount As Integer
        Dim width, height, nsize As Integer
        Dim transval As Double
        Dim seedval As Integer

        On Error GoTo ErrorHandler
        g_message = "3D表示に問題があります。"
        ' The only precondition checked is that a picture window exists; cbmp and cmat come from
        ' the last successful load.
        If IsNothing(g_frmViewPicture) Then
            g_message = "最初に「画像取得表示」を行って下さい。"
            GoTo ErrorHandler
        End If
        width = cbmp.Width
        height = cbmp.Height
        nsize = width * height
        transval = Val(Me.txtTrans.Text)
        '軸データ設定
        g_axisdata.xmin = 0
        g_axisdata.xmax = 255
        g_axisdata.ymin = 0
        g_axisdata.ymax = 255
        g_axisdata.zmin = 0
        g_axisdata.zmax = 255

        ' Rnd(-1) followed by Randomize(seed) makes the sequence repeatable for a fixed seed; with
        ' chkSeed checked the seed comes from the seconds-since-midnight timer, so each run
        ' differs.
        Rnd(-1)
        If Me.chkSeed.Checked = True Then
            seedval = DateAndTime.Timer
            Randomize(seedval)
        Else
            seedval = Val(Me.txtSeed.Text)
            Randomize(seedval)
        End If

        ' Each pixel is kept independently with this probability, so 0.1 on a 1,000,000-pixel
        ' image plots about 100,000 points; nuse is the exact count, used to size the plot array.
        dispratio = Val(Me.txtRatio.Text)   '表示割合(0.1)
        ReDim duse(nsize - 1)
        nuse = 0
        For i = 0 To nsize - 1
            If Rnd() < dispratio Then
                duse(i) = 1
                nuse = nuse + 1
            Else
                duse(i) = 0
            End If
        Next i

        'g_3Dgraphdata 作成
        g_3Dgraphtype = 10
        g_3Dgraphrow = nuse
        g_3Dgraphcol = 7
        ' Rows are filled from index 1, so row 0 stays unused and rows 1..nuse hold the sampled
        ' pixels.
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        ncount = 0
        For i = 0 To nsize - 1
            If duse(i) = 1 Then
                ' A value of exactly 1 stores -1 and an empty string; any other value stores -2
                ' and the value itself in column 7.
                If transval = 1 Then
                    g_3Dgraphdata(ncount + 1, 1) = -1
                    g_3Dgraphdata(ncount + 1, 7) = ""
                Else
                    g_3Dgraphdata(ncount + 1, 1) = -2
                    g_3Dgraphdata(ncount + 1, 7) = transval
                End If
                ' The point takes the pixel's own colour value, and columns 3..5 place it at (B,
                ' G, R), matching the axis names set below.
                g_3Dgraphdata(ncount + 1, 2) = cmat(i, 3)
                g_3Dgraphdata(ncount + 1, 3) = cmat(i, 0)
                g_3Dgraphdata(ncount + 1, 4) = cmat(i, 1)
                g_3Dgraphdata(ncount + 1, 5) = cmat(i, 2)
                g_3Dgraphdata(ncount + 1, 6) = 2
                ncount = ncount + 1
            End If
        Next i

        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D

        g_frmView3D.graph_dispaxis3d = 1   '軸表示する
        g_frmView3D.forecolormode = 2   'データ表示色(散布図表示色)
        g_frmView3D.axisname(0) = "B"
        g_frmView3D.axisname(1) = "G"
        g_frmView3D.axisname(2) = "R"

        g_frmView3D.pctGraph.Refresh()

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Runs k-means on the B, G, R columns of cmat for ncluster clusters and returns 0 on success
    ''' or 1 with g_message set. Centres are seeded k-means++ style, then nrep - 1 update passes
    ''' follow the first assignment; the caller must seed Rnd first.
    ''' </summary>
    Private Function set_kmeans(nrep As Integer) As Integer
        Dim i, j, k, kc, l, n, K0 As Integer
        Dim flag As Integer
        Dim dist, distmin As Double
        Dim disvalopt() As Double
        Dim probsum, prob As Double
        Dim cenindex() As Integer
        Dim cenvalopt(,) As Double
        Dim gcdatanew() As Integer
        Dim distval() As Double
        Dim distmin2, distval2 As Double
        Dim nvarcalc As Integer
        Dim sumval() As Double
        Dim sumvals As Double

        On Error GoTo ErrorHandler

        nvarcalc = nsize
        K0 = 3

        ReDim disvalopt(nvarcalc - 1)
        ReDim cenindex(ncluster - 1)
        ReDim cenvalopt(ncluster - 1, K0 - 1)
        ReDim distval(ncluster - 1)
        ReDim gcdatanew(nvarcalc - 1)
        ReDim gelno(ncluster - 1)

        '最初の分離点設定
        cenindex(0) = Int(nvarcalc * CDbl(Rnd()))
        For k = 0 To ncluster - 2
            probsum = 0.0
            ' For each pixel, the squared distance to its nearest already-chosen seed; a pixel
            ' that is already a seed scores 0, so it cannot be drawn again unless every distance
            ' is zero.
            For i = 0 To nvarcalc - 1
                distmin = 9.99999999 * 10 ^ 99
                For kc = 0 To k
                    dist = 0.0
                    For j = 0 To K0 - 1
                        dist = dist + (cmat(i, j) - cmat(cenindex(kc), j)) ^ 2
                    Next j
                    If dist < distmin Then distmin = dist
                Next kc
                disvalopt(i) = distmin   '初期化の中でも変更

                ' 近接値を重み
                probsum = probsum + disvalopt(i)
            Next i
            For i = 0 To nvarcalc - 1
                ' Normalising turns the distances into probabilities summing to 1; a pixel twice
                ' as far (in squared distance) is twice as likely to become the next seed.
                disvalopt(i) = disvalopt(i) / probsum
            Next i

            '確率的に分離点選択
            prob = Rnd()
            probsum = 0.0
            ' Walks the cumulative sum until it passes the random draw, picking index i with
            ' probability disvalopt(i).
            For i = 0 To nvarcalc - 1
                probsum = probsum + disvalopt(i)
                If probsum > prob Then
                    cenindex(k + 1) = i
                    Exit For
                End If
            Next i
        Next k
        'checking
        For k = 1 To ncluster - 1
            For kc = 0 To k - 1
                If cenindex(k) = cenindex(kc) Then
                    set_kmeans = 1
                    g_message = "データの初期設定に問題があります。乱数を変えてみて下さい。(set_kcluster2)"
                    Exit Function
                End If
            Next kc
        Next k

        '最初の代表点設定
        For k = 0 To ncluster - 1
            For j = 0 To K0 - 1
                cenvalopt(k, j) = cmat(cenindex(k), j)
            Next j
        Next k
        ' Initial assignment: the distance to centre 0 is the starting best, and the strict <
        ' keeps the lowest cluster index on ties.
        For i = 0 To nvarcalc - 1
            distmin = 0.0
            For j = 0 To K0 - 1
                distmin = distmin + (cenvalopt(0, j) - cmat(i, j)) ^ 2
            Next j
            distmin = distmin ^ 0.5

            gcdatanew(i) = 0
            For k = 0 To ncluster - 1
                distval(k) = 0.0
                For j = 0 To K0 - 1
                    distval(k) = distval(k) + (cenvalopt(k, j) - cmat(i, j)) ^ 2
                Next j
                distval(k) = distval(k) ^ 0.5
                If distval(k) < distmin Then
                    distmin = distval(k)
                    gcdatanew(i) = k
                End If
            Next k
        Next i

        '再計算繰り返し
        ReDim sumval(K0 - 1)
        ' With nrep = 1 this loop is skipped, and the centres stay equal to the seed pixels'
        ' colours.
        For l = 1 To nrep - 1   'アルゴリズムとは繰り返し数が違う(nrep=繰返し数)
            'クラスター中心値の再計算
            For k = 0 To ncluster - 1
                n = 0
                For j = 0 To K0 - 1
                    sumval(j) = 0.0
                Next j
                For i = 0 To nvarcalc - 1
                    If gcdatanew(i) = k Then
                        For j = 0 To K0 - 1
                            sumval(j) = sumval(j) + cmat(i, j)
                        Next j
                        n = n + 1
                    End If
                Next i
                ' A cluster that lost all its pixels keeps its previous centre rather than
                ' dividing by zero.
                If n > 0 Then
                    For j = 0 To K0 - 1
                        cenvalopt(k, j) = sumval(j) / n
                    Next j
                End If
            Next k

            '各クラスター要素の再計算
            For i = 0 To nvarcalc - 1
                sumvals = 0.0
                For j = 0 To K0 - 1
                    sumvals = sumvals + (cenvalopt(0, j) - cmat(i, j)) ^ 2
                Next j
                gcdatanew(i) = 0
                For k = 0 To ncluster - 1
                    distval(k) = 0.0
                    For j = 0 To K0 - 1
                        distval(k) = distval(k) + (cenvalopt(k, j) - cmat(i, j)) ^ 2
                    Next j
                    If distval(k) < sumvals Then
                        sumvals = distval(k)
                        gcdatanew(i) = k
                    End If
                Next k
            Next i
        Next l
        'データ作成（set_kmeans）
        ReDim gcdata(nvarcalc - 1)
        ReDim gelno(ncluster - 1)
        ReDim gkmean(ncluster - 1, K0 - 1)
        For i = 0 To nvarcalc - 1
            ' Stored labels are one-based, so callers subtract 1 to index gkmean or gelno.
            gcdata(i) = gcdatanew(i) + 1
        Next i
        For k = 0 To ncluster - 1
            For j = 0 To K0 - 1
                gkmean(k, j) = cenvalopt(k, j)
            Next j
        Next k
        For k = 0 To ncluster - 1
            gelno(k) = 0
        Next k
        ' Each pixel has exactly one label, so the counts in gelno add up to nvarcalc.
        For i = 0 To nvarcalc - 1
            For k = 0 To ncluster - 1
                If gcdata(i) = k + 1 Then
                    gelno(k) = gelno(k) + 1
                    Exit For
                End If
            Next k
        Next i

        set_kmeans = 0
        Exit Function

ErrorHandler:
        g_message = "分類に問題があります。(set_kmeans)"
        set_kmeans = 1
    End Function

    Private Sub cmdDispSep_Click(sender As System.Object, e As System.EventArgs) Handles cmdDispSep.Click
        Dim i, j, k, ncount As Integer
        Dim transval As Double
        Dim seedval As Integer
        Dim ival, jcount As Integer
        Dim wvalue As Integer
        Dim qcolor As Color
        Dim omycolor() As Integer

        On Error GoTo ErrorHandler
        g_message = "処理に問題があります。"
        ' ncluster is re-read from the text box, and the grid-size check below rejects the call
        ' when it no longer matches the clustering shown in the result grid.
        ncluster = Val(txtGroup.Text)
        If IsNothing(g_frmResultGrid) Or IsNothing(gcdata) Then
            g_message = "「K 平均法」を先に実行しておいて下さい。"
            GoTo ErrorHandler
        End If
        If g_resgridrow <> ncluster Or g_resgridcol <> 5 Then
            g_message = "「K 平均法」を先に実行しておいて下さい。"
            GoTo ErrorHandler
        End If

        '軸データ設定
        g_axisdata.xmin = 0
        g_axisdata.xmax = 255
        g_axisdata.ymin = 0
        g_axisdata.ymax = 255
        g_axisdata.zmin = 0
        g_axisdata.zmax = 255

        transval = Val(txtTrans.Text)
        Rnd(-1)
        If Me.chkSeed.Checked = True Then
            seedval = DateAndTime.Timer
            Randomize(seedval)
        Else
            seedval = Val(Me.txtSeed.Text)
            Randomize(seedval)
        End If

        dispratio = Val(Me.txtRatio.Text)   '表示割合(0.1)
        ' Uses the field nsize from the last image load, so the sample lines up with gcdata and
        ' cmat.
        ReDim duse(nsize - 1)
        nuse = 0
        For i = 0 To nsize - 1
            If Rnd() < dispratio Then
                duse(i) = 1
                nuse = nuse + 1
            Else
                duse(i) = 0
            End If
        Next i
        'g_3Dgraphdata 作成
        g_3Dgraphtype = 10
        ' The extra ncluster rows after the sampled pixels hold one point per cluster centre.
        g_3Dgraphrow = nuse + ncluster
        g_3Dgraphcol = 7
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)

        ReDim omycolor(ncluster - 1)
        For i = 0 To ncluster - 1
            ' Packs the rounded centre as R*65536 + G*256 + B, the same layout as the &HFF0000
            ' value used below for the centre markers.
            omycolor(i) = CInt(gkmean(i, 2)) * 256 * 256 + CInt(gkmean(i, 1)) * 256 + CInt(gkmean(i, 0))
        Next i
        ncount = 0
        For i = 0 To nsize - 1
            If duse(i) = 1 Then
                If transval = 1 Then
                    g_3Dgraphdata(ncount + 1, 1) = -1
                    g_3Dgraphdata(ncount + 1, 7) = ""
                Else
                    g_3Dgraphdata(ncount + 1, 1) = -2
                    g_3Dgraphdata(ncount + 1, 7) = transval
                End If
                ' A sampled pixel is drawn in its cluster's centre colour, but still at its
                ' original B, G, R position.
                g_3Dgraphdata(ncount + 1, 2) = omycolor(gcdata(i) - 1)
                g_3Dgraphdata(ncount + 1, 3) = cmat(i, 0)
                g_3Dgraphdata(ncount + 1, 4) = cmat(i, 1)
                g_3Dgraphdata(ncount + 1, 5) = cmat(i, 2)
                g_3Dgraphdata(ncount + 1, 6) = 2
                ncount = ncount + 1
            End If
        Next i
        ' Centre markers are always drawn with the -1 setting, whatever the transparency field
        ' holds, and use 5 instead of 2 in column 6.
        For i = 0 To ncluster - 1
            g_3Dgraphdata(ncount + 1, 1) = -1
            g_3Dgraphdata(ncount + 1, 7) = ""
            g_3Dgraphdata(ncount + 1, 2) = &HFF0000 'Color.Red
            g_3Dgraphdata(ncount + 1, 3) = gkmean(i, 0)
            g_3Dgraphdata(ncount + 1, 4) = gkmean(i, 1)
            g_3Dgraphdata(ncount + 1, 5) = gkmean(i, 2)
            g_3Dgraphdata(ncount + 1, 6) = 5
            ncount = ncount + 1
        Next i


        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D

        g_frmView3D.graph_dispaxis3d = 1   '軸表示する
        g_frmView3D.forecolormode = 2   'データ表示色(散布図表示色)
        g_frmView3D.axisname(0) = "B"
        g_frmView3D.axisname(1) = "G"
        g_frmView3D.axisname(2) = "R"

        g_frmView3D.pctGraph.Refresh()

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdReduce_Click(sender As System.Object, e As System.EventArgs) Handles cmdReduce.Click
        Dim i, j, k, ncount As Integer
        Dim width, height, nsize As Integer
        Dim transval As Double
        Dim seedval As Integer
        Dim qcolor As Color

        On Error GoTo ErrorHandler
        g_message = "画像が表示できません。"
        ' Same precondition as the separated display: a result grid for the current group count
        ' and labels from set_kmeans.
        ncluster = Val(txtGroup.Text)
        If IsNothing(g_frmResultGrid) Or IsNothing(gcdata) Then
            g_message = "「K 平均法」を先に実行しておいて下さい。"
            GoTo ErrorHandler
        End If
        If g_resgridrow <> ncluster Or g_resgridcol <> 5 Then
            g_message = "「K 平均法」を先に実行しておいて下さい。"
            GoTo ErrorHandler
        End If

        '減色した値で表示
        g_bmp = New Bitmap(bwidth, bheight)
        k = 0
        For i = 0 To bwidth - 1
            For j = 0 To bheight - 1
                ' Each pixel is replaced by its cluster centre, walking k in the same column-major
                ' order cmat was filled in, so labels line up with positions; the centre's Double
                ' channels are converted implicitly to the integers FromArgb needs.
                qcolor = Color.FromArgb(255, gkmean(gcdata(k) - 1, 2), gkmean(gcdata(k) - 1, 1), gkmean(gcdata(k) - 1, 0))
                g_bmp.SetPixel(i, j, qcolor)
                k = k + 1
            Next j
        Next i

        If Not IsNothing(g_frmViewPicture) Then g_frmViewPicture.Dispose()
        g_frmViewPicture = New frmViewPicture
        g_frmViewPicture.Width = bwidth + 16
        g_frmViewPicture.Height = bheight + 37

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Writes the usage steps line by line through resprint, then opens a fresh text window
    ''' captioned with g_restextcaption.
    ''' </summary>
    Private Sub cmdExplain_Click(sender As System.Object, e As System.EventArgs) Handles cmdExplain.Click
        Dim cs As String

        cs = "K 平均法による減色"
        resprint(cs)
        cs = "1) 画像をクリップボードに読み込んで下さい。"
        resprint(cs)
        cs = "   最大は100万画素です。"
        resprint(cs)
        cs = "   その後、「三色分割表示」と「K 平均法」が使えます。"
        resprint(cs)
        cs = "2) 「K 平均法]を実行して下さい。"
        resprint(cs)
        cs = "   その後、「分類表示と」と「減色表示」が使えます。"
        resprint(cs)

        cs = "3次元座標の軸は x:Blue, y:Green, z:Red です。"
        resprint(cs)
        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 500
        g_frmResultText.Height = 300
    End Sub

    Private Sub cmdKMeans_Click(sender As System.Object, e As System.EventArgs) Handles cmdKMeans.Click
        Dim i, j As Integer
        Dim seedval, flag, nrep As Integer

        On Error GoTo ErrorHandler
        g_message = "処理に問題があります。"

        ' Same repeatable seeding as the display handlers, so a fixed seed reproduces both the
        ' k-means++ seed choice and the clusters.
        Rnd(-1)
        If Me.chkSeed.Checked = True Then
            seedval = DateAndTime.Timer
            Randomize(seedval)
        Else
            seedval = Val(Me.txtSeed.Text)
            Randomize(seedval)
        End If

        ncluster = Val(Me.txtGroup.Text)
        nrep = Val(Me.txtRepeat.Text)

        flag = set_kmeans(nrep)
        ' set_kmeans has already put its own message in g_message, which the handler then shows.
        If flag = 1 Then GoTo ErrorHandler

        'データの表示 resulttext
        g_resgridrow = ncluster
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "分類名"
        g_resgriddata(0, 1) = "データ数"
        g_resgriddata(0, 2) = "Blue"
        g_resgriddata(0, 3) = "Green"
        g_resgriddata(0, 4) = "Red"
        For i = 0 To ncluster - 1
            ' Row 0 holds headers; rows 1..ncluster hold the label, the pixel count and the
            ' centre's B, G, R rounded by CInt.
            g_resgriddata(i + 1, 0) = [Format](i + 1)
            g_resgriddata(i + 1, 1) = gelno(i)
            For j = 0 To 2
                g_resgriddata(i + 1, 2 + j) = CInt(gkmean(i, j))
            Next j
        Next i
        g_resgridcaption = "データ数と代表点"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Colours cell (4, i) of the new grid with each cluster's centre colour, passing R, G, B
        ' from gkmean channels 2, 1, 0.
        For i = 0 To ncluster - 1
            g_frmResultGrid.grdData(4, i).Style.BackColor = Color.FromArgb(255, gkmean(i, 2), gkmean(i, 1), gkmean(i, 0))
        Next i
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
