' Lets the user describe wire circuits as parametric x, y, z expressions in u, each with a
' current. Each circuit is cut into straight segments, and from them the form draws one of three
' things in the shared 3D viewer: a grid of field arrows, traced field lines, or charged-particle
' paths integrated in the summed segment field. Every button handler runs the same order: set_init
' reads the box and sets maxr, set_lgraph parses the text and fills circ, cur and arrow, and then
' a field, line or motion routine fills its own arrays. A result routine then writes those arrays
' into g_3Dgraphdata before a new viewer is built. The routines pass results only through class
' fields, and each reports failure by returning 1 after setting g_message. Option Compare Text
' makes the = string tests on keywords such as MASS= case-insensitive.
Option Compare Text
''' <summary>
''' The fields below are the only channel between the routines. set_lgraph fills circ, cur and
''' arrow, set_mfield fills hdata, set_mline fills ldata and calc_motion fills sdata, mass and
''' charge, and the result and display routines read them.
''' </summary>
Public Class frmMagnet
    Dim div1 As Integer                     '方程式領域の分割数（u)
    Dim min1, max1, dx1 As Double           'u軸の変域（u)

    Dim mline As Integer                    '磁力線用数式の数
    Dim mexp() As String                    '（in-out）方程式

    Dim dispno As Integer               '描画データ数(PDBデータ用）
    Dim currentcolor As Color           '描画色

    Dim minx, maxx As Double            'x軸の変域
    Dim miny, maxy As Double            'y軸の変域
    Dim minz, maxz As Double            'z軸の変域
    Dim maxr As Double                  '最大値

    Dim ncirc As Integer            '電流の数
    ''' <summary>
    ''' One row per straight segment, not per circuit: columns 0–2 hold the segment's start point
    ''' and 3–5 its end point, and set_lgraph sizes it to circuits times div1 rows.
    ''' </summary>
    Dim circ(,) As Double           '電流の位置 & 向き(ncirc,5) (out)
    ''' <summary>
    ''' Current of each segment, copied from that circuit's entry in the current= list, so all
    ''' segments of one circuit carry the same value.
    ''' </summary>
    Dim cur() As Double             '電流の強さ(ncirc) (in-out)

    Dim narrow As Integer           '矢印の数
    ''' <summary>
    ''' Two rows per circuit, each one barb of the direction arrowhead drawn at the end of that
    ''' circuit's last segment; columns 0–2 are the tip and 3–5 the barb end.
    ''' </summary>
    Dim arrow(,) As Double          '矢印の座標 & 向き (narrow,5)

    ''' <summary>
    ''' Indexed (component, point) as filled by set_mfield: rows 0–2 are the grid cell centre, rows
    ''' 3–5 the end of a short step along the field, and row 6 the field magnitude.
    ''' </summary>
    Dim hdata(,) As Double          '磁場強度 (nhdata,6)
    Dim nhdata As Integer           '磁場強度の数
    ''' <summary>
    ''' Mean and standard deviation of the recorded magnitudes in hdata row 6; set_result uses them
    ''' to scale every arrow's length relative to the others.
    ''' </summary>
    Dim mmean As Double             '磁場の強度平均
    Dim mstdev As Double            '磁場の強度標準偏差

    ''' <summary>
    ''' Indexed (component, segment) as filled by set_mline: rows 0–2 and 3–5 are the two endpoints
    ''' of one recorded field-line piece.
    ''' </summary>
    Dim ldata(,) As Double          '磁力線データ (3, nldata)
    Dim nldata As Integer           '磁力線数

    Dim smass, scharge As String    '質量、電荷（in)
    Dim mass() As Double            '質量(0:dispno-1) (in-out)
    Dim charge() As Double          '電荷(0:dispno-1) (in-out)

    Dim nq As Integer               'レベルの数 (in-out)
    ''' <summary>
    ''' Slots 0–5 are fixed to X, Y, Z, VX, VY, VZ whatever order the @ lines appear in, while nq
    ''' only counts how many @ lines were read.
    ''' </summary>
    Dim lq(), rq() As String        '変数名とレベルの数式(0:2*nq-1)

    ''' <summary>
    ''' One row per recorded time step; column 0 is the time and columns 1 to nq the state values.
    ''' Rows of successive particles follow one another with no separator.
    ''' </summary>
    Dim sdata(,) As Double              '表示データ(dispno, 1+nq) (in-out)
    Dim tdiv As Integer                 '時間の分割数


    ''' <summary>
    ''' Row of sdata that the next timer tick draws.
    ''' </summary>
    Dim tim As Integer                  'アニメーション用カウント
    ''' <summary>
    ''' 1 while the timer animation is running and 0 otherwise; cmdStop uses it to decide whether to
    ''' pause or resume.
    ''' </summary>
    Dim graphdisp As Integer            '描画中フラグ
    ''' <summary>
    ''' Step between drawn sdata rows; it is used as a divisor, so zero makes the drawing routines
    ''' fail into their handlers.
    ''' </summary>
    Dim dmes As Integer                 '描画間隔

    ''' <summary>
    ''' Only calc_motion multiplies by this. set_mline uses just the field direction, and
    ''' set_mfield's arrows depend only on magnitudes relative to their mean, so neither needs it.
    ''' </summary>
    Dim myu As Double                   '透磁率
    '
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis            '複数画面の時
        ' Showing the form from the constructor means that creating the form is enough to display
        ' it inside the MDI parent.
        Show()
    End Sub
    ' 
    Private Sub frmMagnet_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the shared reference lets other code see that no such form is open any more.
        g_frmMagnet = Nothing       '変数が autoの時は、上の１行を削除する
    End Sub
    '
    Private Sub frmMagnet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Top = 25
        ' Places the form 25 pixels in from the top-right corner of the MDI parent.
        Left = g_frmMDIAnalysis.Width - Width - 25
        '                                                   
        txtProg.Text = "cos(u)" & g_crlf & "sin(u)" & g_crlf & "0" & g_crlf & "current=1"
        ' Puts the caret at the start of the text with nothing selected.
        txtProg.Select(0, 0)
        graphdisp = 0
        myu = G_MYU  '真空の透磁率(H/m）
        graphdisp = 0
        '
    End Sub
    ' 画面コピー
    Private Sub cmdCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        ' Only the selected part of the program text is copied, not the whole box.
        Clipboard.SetDataObject(txtProg.SelectedText)
    End Sub
    ' 画面貼付け
    Private Sub cmdPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        Dim ddd As String = ""
        Dim iData As IDataObject
        '
        iData = Clipboard.GetDataObject
        ' If the clipboard holds no text, ddd stays empty, so the paste below simply deletes the
        ' current selection.
        If iData.GetDataPresent(DataFormats.Text) Then
            ddd = iData.GetData(DataFormats.Text).ToString
        End If
        '
        txtProg.SelectedText = ddd
    End Sub
    '
    Private Sub cmdToGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdToGrid.Click
        On Error GoTo err_Renamed

        g_message = "グリッドへの書き出しに問題があります。"
        '現在のデータをﾚﾌﾞｯｸﾞへコピーする
        Dim ret As Integer
        ret = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
        ' MsgBox returns 2 for Cancel, which leaves the grid untouched.
        If ret = 2 Then Exit Sub
        ' 
        Dim i1, rows As Integer
        ' This local array hides the ldata field, so copying to the grid never touches the
        ' field-line data.
        Dim ldata() As String
        rows = txtProg.Lines.Length
        ReDim ldata(rows - 1)
        For i1 = 0 To rows - 1
            ldata(i1) = txtProg.Lines(i1)
        Next i1
        gr_rownumber = rows
        gr_colnumber = 1
        ' Row 0 and column 0 are left unused: program line i goes to row i+1, column 1. For
        ' example, four lines give gr_data(0 To 4, 0 To 1).
        ReDim gr_data(0 To gr_rownumber, 0 To gr_colnumber)
        For i1 = 0 To rows - 1
            gr_data(i1 + 1, 1) = ldata(i1)
        Next i1
        Call set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
        Exit Sub
err_Renamed:
        '
        ret = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub
    '
    Private Sub cmdFromGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFromGrid.Click
        On Error GoTo err_Renamed

        g_message = "グリッドからの読み込みに問題があります。"
        '
        Dim ret As Integer
        ret = MsgBox("グリッドからデータを読み込みます。よろしいですか。", MsgBoxStyle.OkCancel)
        If ret = 2 Then Exit Sub
        '
        Dim sd1 As String
        Dim i1 As Integer

        sd1 = ""
        With g_frmMDIAnalysis
            ' Rebuilds the program from column 1, rows 1 to the row count of the current grid
            ' page. Lines are joined with g_crlf and nothing follows the last line, so the text
            ' box gets no trailing blank line.
            For i1 = 1 To g_rownumber(g_currentpage)
                If i1 < g_rownumber(g_currentpage) Then
                    sd1 = sd1 & g_grid(g_currentpage, i1, 1) & g_crlf
                Else
                    sd1 = sd1 & g_grid(g_currentpage, i1, 1)
                End If
            Next i1
        End With
        txtProg.Text = sd1
        Exit Sub
err_Renamed:
        '
        ret = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub
    '
    Private Function set_init() As Integer
        ' Reads the x, y and z bounds that every later routine needs, and sets maxr. set_lgraph
        ' scales its arrows by maxr, so this must run first.
        On Error GoTo err_Renamed
        '
        minx = valexp(0, set_expr(txtMinx.Text))
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        minz = valexp(0, set_expr(txtMinz.Text))
        maxz = valexp(0, set_expr(txtMaxz.Text))

        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.zmin = minz
        g_axisdata.zmax = maxz

        ' maxr is the widest of the three spans and never below 0; for example, spans of 4, 6 and
        ' 2 give 6. Step sizes and radii in the other routines are fractions of it.
        maxr = 0.0#
        If maxr < (maxx - minx) Then maxr = (maxx - minx)
        If maxr < (maxy - miny) Then maxr = (maxy - miny)
        If maxr < (maxz - minz) Then maxr = (maxz - minz)

        ' Val reads only a leading number, so non-numeric text gives a drawing interval of 0.
        dmes = Val(txtMes.Text)
        Return 0
err_Renamed:
        Dim ret As Integer
        ret = 1
        g_message = "初期データの設定に問題があります。(set_init)"
        Return (ret)
    End Function
    ' 磁場グラフ表示
    Private Sub cmdMField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMField.Click
        On Error GoTo err_Renamed
        '
        g_message = "処理できません。"
        ' Stopping the timer first keeps a pending tick from rewriting g_3Dgraphdata through
        ' disp_result2 while this graph is being built.
        Timer1.Stop()
        ' Both u bounds are required because set_lgraph evaluates them to cut each circuit into
        ' segments.
        If (txtMin1.Text = "") Or (txtMax1.Text = "") Then
            g_message = "u座標の設定をして下さい。"
            GoTo err_Renamed
        End If
        '
        Dim ret As Integer
        ' Each step returns 1 on failure with g_message already set, so the first failing step
        ' jumps to the message box and no viewer is built.
        ret = set_init()
        If ret = 1 Then GoTo err_Renamed
        ret = set_lgraph()               '座標点の設定
        If ret = 1 Then GoTo err_Renamed
        ret = set_mfield()
        If ret = 1 Then GoTo err_Renamed
        '
        ret = set_result()              '描画データの設定
        If ret = 1 Then GoTo err_Renamed
        '
        g_3Dgraphtype = 10
        g_3Dgraphcaption = "3次元座標関数"
        '
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D
        g_frmView3D.backcolormode = 0
        g_frmView3D.forecolormode = 2
        g_frmView3D.centermode = 1
        '
        g_frmView3D.graph_dispaxis3d = 1      '軸表示
        g_frmView3D.graph_disprange3d = 1     '目盛表示
        g_frmView3D.pctGraph.Refresh()
        Exit Sub
err_Renamed:
        ret = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
        '
    End Sub
    ' 描画のためのデータの設定
    Private Function set_result() As Integer
        On Error GoTo err_Renamed

        ' Rows: one per segment, two per circuit for the arrowhead, and three per field vector
        ' (shaft plus two barbs). Rows start at 1, so row 0 stays unused.
        g_3Dgraphrow = ncirc + narrow + 3 * nhdata                   '行データ数
        g_3Dgraphcol = 9                      '列データ数
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        '
        '       回路、矢印（
        '
        Dim i1, j1, k As Integer
        For i1 = 0 To ncirc - 1
            ' Row layout for the viewer: column 1 is the draw kind (2 for these line rows), column
            ' 2 the colour, columns 3–8 the two endpoints, and column 9 is set to 2 only for
            ' circuit and arrowhead rows.
            g_3Dgraphdata(i1 + 1, 1) = 2                          '折線
            g_3Dgraphdata(i1 + 1, 2) = color_to_int(Color.Brown)
            For j1 = 0 To 5
                g_3Dgraphdata(i1 + 1, j1 + 3) = circ(i1, j1)
            Next j1
            g_3Dgraphdata(i1 + 1, 9) = 2
        Next i1
        For i1 = 0 To narrow - 1
            g_3Dgraphdata(ncirc + i1 + 1, 1) = 2                             '折線
            g_3Dgraphdata(ncirc + i1 + 1, 2) = color_to_int(Color.Brown)
            For j1 = 0 To 5
                g_3Dgraphdata(ncirc + i1 + 1, j1 + 3) = arrow(i1, j1)
            Next j1
            g_3Dgraphdata(ncirc + i1 + 1, 9) = 2
        Next i1
        '
        '       磁場
        '
        Dim pai, mr, mx1, my1, mz1, x2, y2, z2, x3, y3, z3, mr1, ph, th As Double
        Dim j2, k2 As Integer

        pai = 3.14159265358979
        j2 = ncirc + narrow
        For i1 = 0 To nhdata - 1

            ' Maps magnitude to a length factor: the z-score is shifted by 2 and divided by 4, so
            ' z = −2…2 covers 0…1. For example, z = 0 gives 0.5, z = 1 gives 0.75, and z = 3 gives
            ' 1.25, which is clamped to 1.
            mr = (hdata(6, i1) - mmean) / mstdev    '磁場強度の比(nomalize)
            mr = (mr + 2.0#) / 4.0#                 'mean=0.5
            If mr > 1.0# Then
                mr = 1.0#
            ElseIf mr < 0.0# Then
                mr = 0.0#
            End If

            g_3Dgraphdata(j2 + 1, 1) = 2                             '折線
            g_3Dgraphdata(j2 + 1, 2) = &H40A000

            ' The shaft is centred on the grid point and reaches 0.8·mr step-lengths each way, so
            ' its total length is 1.6·mr times the step. For example, a step of 0.693 with mr =
            ' 0.5 gives a shaft of about 0.554.
            mx1 = hdata(0, i1) - (hdata(3, i1) - hdata(0, i1)) * mr * 0.8
            my1 = hdata(1, i1) - (hdata(4, i1) - hdata(1, i1)) * mr * 0.8
            mz1 = hdata(2, i1) - (hdata(5, i1) - hdata(2, i1)) * mr * 0.8
            x2 = hdata(0, i1) + (hdata(3, i1) - hdata(0, i1)) * mr * 0.8
            y2 = hdata(1, i1) + (hdata(4, i1) - hdata(1, i1)) * mr * 0.8
            z2 = hdata(2, i1) + (hdata(5, i1) - hdata(2, i1)) * mr * 0.8

            g_3Dgraphdata(j2 + 1, 3) = mx1
            g_3Dgraphdata(j2 + 1, 4) = my1
            g_3Dgraphdata(j2 + 1, 5) = mz1
            g_3Dgraphdata(j2 + 1, 6) = x2
            g_3Dgraphdata(j2 + 1, 7) = y2
            g_3Dgraphdata(j2 + 1, 8) = z2
            j2 = j2 + 1

            ' Takes the vector from the tip back toward the tail. The formulas below use th as the
            ' polar angle and ph as the azimuth, so the barbs point backward from the tip.
            Call recttospher(mx1 - x2, my1 - y2, mz1 - z2, mr1, th, ph)

            ' Each barb is a third of the shaft length and is tilted 30° (pai/6) from the backward
            ' direction, one to each side in the polar angle.
            x3 = x2 + (mr1 / 3) * Math.Sin(th - pai / 6.0#) * Math.Cos(ph)  '  矢じり
            y3 = y2 + (mr1 / 3) * Math.Sin(th - pai / 6.0#) * Math.Sin(ph)
            z3 = z2 + (mr1 / 3) * Math.Cos(th - pai / 6.0#)

            g_3Dgraphdata(j2 + 1, 1) = 2                             '折線
            g_3Dgraphdata(j2 + 1, 2) = &H40A000

            g_3Dgraphdata(j2 + 1, 3) = x2
            g_3Dgraphdata(j2 + 1, 4) = y2
            g_3Dgraphdata(j2 + 1, 5) = z2
            g_3Dgraphdata(j2 + 1, 6) = x3
            g_3Dgraphdata(j2 + 1, 7) = y3
            g_3Dgraphdata(j2 + 1, 8) = z3
            j2 = j2 + 1
            '
            x3 = x2 + (mr1 / 3) * Math.Sin(th + pai / 6.0#) * Math.Cos(ph)
            y3 = y2 + (mr1 / 3) * Math.Sin(th + pai / 6.0#) * Math.Sin(ph)
            z3 = z2 + (mr1 / 3) * Math.Cos(th + pai / 6.0#)

            g_3Dgraphdata(j2 + 1, 1) = 2                         '折線
            g_3Dgraphdata(j2 + 1, 2) = &H40A000

            g_3Dgraphdata(j2 + 1, 3) = x2
            g_3Dgraphdata(j2 + 1, 4) = y2
            g_3Dgraphdata(j2 + 1, 5) = z2
            g_3Dgraphdata(j2 + 1, 6) = x3
            g_3Dgraphdata(j2 + 1, 7) = y3
            g_3Dgraphdata(j2 + 1, 8) = z3
            j2 = j2 + 1
        Next i1
        Return 0

err_Renamed:
        '
        Dim ret As Integer
        ret = 1
        g_message = "描画の設定に問題があります。(set_result)"
        Return (ret)
    End Function
    '
    Private Function set_result2() As Integer
        On Error GoTo err_Renamed

        ' Same layout as set_result, but each recorded field-line piece takes exactly one row
        ' instead of three.
        g_3Dgraphrow = ncirc + narrow + nldata                   '行データ数
        g_3Dgraphcol = 9                      '列データ数
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        '
        '       回路、矢印（
        '
        Dim i1, j1, k As Integer
        For i1 = 0 To ncirc - 1
            g_3Dgraphdata(i1 + 1, 1) = 2                          '折線
            g_3Dgraphdata(i1 + 1, 2) = color_to_int(Color.Brown)
            For j1 = 0 To 5
                g_3Dgraphdata(i1 + 1, j1 + 3) = circ(i1, j1)
            Next j1
            g_3Dgraphdata(i1 + 1, 9) = 2
        Next i1
        For i1 = 0 To narrow - 1
            g_3Dgraphdata(ncirc + i1 + 1, 1) = 2                             '折線
            g_3Dgraphdata(ncirc + i1 + 1, 2) = color_to_int(Color.Brown)
            For j1 = 0 To 5
                g_3Dgraphdata(ncirc + i1 + 1, j1 + 3) = arrow(i1, j1)
            Next j1
            g_3Dgraphdata(ncirc + i1 + 1, 9) = 2
        Next i1
        '
        '   磁力線
        '
        Dim pai As Double
        Dim j2, k2 As Integer

        pai = 3.14159265358979
        j2 = ncirc + narrow
        ' Each recorded piece is drawn as a single straight line; consecutive pieces share
        ' endpoints, so together they form the field line.
        For i1 = 0 To nldata - 1

            g_3Dgraphdata(j2 + 1, 1) = 2                             '折線
            g_3Dgraphdata(j2 + 1, 2) = &H40A000

            For j1 = 0 To 5
                g_3Dgraphdata(j2 + 1, j1 + 3) = ldata(j1, i1)
            Next j1
            j2 = j2 + 1

        Next i1
        Return 0

err_Renamed:
        '
        Dim ret As Integer
        ret = 1
        g_message = "描画の設定に問題があります。(set_result2)"
        Return (ret)

    End Function

    ' 変動データの描画
    Private Function disp_result() As Integer
        On Error GoTo err_Renamed

        Dim i1, j1, k As Integer
        Dim rr As Double
        ' Val of the radius box, written into column 6 of every particle row as the sphere size.
        rr = Val(txtRadius.Text)
        dmes = Val(txtMes.Text)
        '
        g_3Dgraphcaption = "磁場内の荷電粒子"
        g_3Dgraphtype = 10
        ' One row per drawn sample. Sample indices are multiples of dmes from 0 to dispno−1, which
        ' is at most dispno\dmes+1. For example, dispno 501 with dmes 5 gives indices 0, 5, …,
        ' 500, which is 101 rows.
        g_3Dgraphrow = ncirc + narrow + (dispno \ dmes + 1)                   '行データ数
        g_3Dgraphcol = 9                      '列データ数
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        '
        '       回路、矢印（
        '
        For i1 = 0 To ncirc - 1
            g_3Dgraphdata(i1 + 1, 1) = 2                          '折線
            g_3Dgraphdata(i1 + 1, 2) = color_to_int(Color.Brown)
            For j1 = 0 To 5
                g_3Dgraphdata(i1 + 1, j1 + 3) = circ(i1, j1)
            Next j1
            g_3Dgraphdata(i1 + 1, 9) = 2
        Next i1
        For i1 = 0 To narrow - 1
            g_3Dgraphdata(ncirc + i1 + 1, 1) = 2                             '折線
            g_3Dgraphdata(ncirc + i1 + 1, 2) = color_to_int(Color.Brown)
            For j1 = 0 To 5
                g_3Dgraphdata(ncirc + i1 + 1, j1 + 3) = arrow(i1, j1)
            Next j1
            g_3Dgraphdata(ncirc + i1 + 1, 9) = 2
        Next i1
        '
        '   荷電粒子の運動
        k = ncirc + narrow
        For i1 = 0 To dispno - 1
            ' Only every dmes-th row of sdata is drawn; a dmes of 0 makes Mod and \ fail, which
            ' lands in the handler.
            If i1 Mod dmes = 0 Then
                g_3Dgraphdata(k + 1, 1) = -1                         '点描画
                ' The colour is picked from the sign of this row's charge: positive, negative and
                ' zero each get their own fixed colour.
                If charge(i1) > 0.0# Then
                    g_3Dgraphdata(k + 1, 2) = &H800080
                ElseIf charge(i1) < 0.0# Then
                    g_3Dgraphdata(k + 1, 2) = &H8000
                ElseIf charge(i1) = 0.0# Then
                    g_3Dgraphdata(k + 1, 2) = &H808080
                End If
                For j1 = 0 To 2
                    ' Columns 3–5 take x, y and z from sdata columns 1–3, which means @X, @Y and
                    ' @Z must be filled.
                    g_3Dgraphdata(k + 1, j1 + 3) = sdata(i1, j1 + 1)
                Next j1
                g_3Dgraphdata(k + 1, 6) = rr            '球の半径
                k = k + 1
            End If
        Next i1
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D
        g_frmView3D.forecolormode = 2
        g_frmView3D.centermode = 1
        g_frmView3D.graph_dispaxis3d = 1      '軸表示
        g_frmView3D.graph_disprange3d = 1     '目盛表示
        g_frmView3D.pctGraph.Refresh()
        Return 0
err_Renamed:
        '
        Dim ret As Integer
        ret = 1
        g_message = "結果の表示に問題があります。(disp_result)"
        Return (ret)
    End Function

    Private Function disp_result2() As Integer
        On Error GoTo err_Renamed

        ' With nhdata forced to 0, the row count below leaves exactly one row after the circuits
        ' and arrowheads: the single particle at row tim.
        nhdata = 0

        Dim i1, j1, k As Integer
        Dim rr As Double
        rr = Val(txtRadius.Text)               '球の半径
        dmes = Val(txtMes.Text)        '描画間隔
        '
        g_3Dgraphcaption = "磁場内の荷電粒子"
        g_3Dgraphtype = 10
        g_3Dgraphrow = ncirc + narrow + 3 * nhdata + 1        '行データ数
        g_3Dgraphcol = 9                                        '列データ数
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        '
        '       回路、矢印（
        '
        For i1 = 0 To ncirc - 1
            g_3Dgraphdata(i1 + 1, 1) = 2                          '折線
            g_3Dgraphdata(i1 + 1, 2) = color_to_int(Color.Brown)
            For j1 = 0 To 5
                g_3Dgraphdata(i1 + 1, j1 + 3) = circ(i1, j1)
            Next j1
            g_3Dgraphdata(i1 + 1, 9) = 2
        Next i1
        For i1 = 0 To narrow - 1
            g_3Dgraphdata(ncirc + i1 + 1, 1) = 2                             '折線
            g_3Dgraphdata(ncirc + i1 + 1, 2) = color_to_int(Color.Brown)
            For j1 = 0 To 5
                g_3Dgraphdata(ncirc + i1 + 1, j1 + 3) = arrow(i1, j1)
            Next j1
            g_3Dgraphdata(ncirc + i1 + 1, 9) = 2
        Next i1
        '
        '   荷電粒子の運動
        k = ncirc + narrow
        g_3Dgraphdata(k + 1, 1) = -1                         '点描画
        ' Only the sample at index tim is drawn, so each tick shows one sphere at its current
        ' position.
        If charge(tim) > 0.0# Then
            g_3Dgraphdata(k + 1, 2) = &H800080
        ElseIf charge(tim) < 0.0# Then
            g_3Dgraphdata(k + 1, 2) = &H8000
        ElseIf charge(tim) = 0.0# Then
            g_3Dgraphdata(k + 1, 2) = &H808080
        End If
        g_3Dgraphdata(k + 1, 3) = sdata(tim, 1)
        g_3Dgraphdata(k + 1, 4) = sdata(tim, 2)
        g_3Dgraphdata(k + 1, 5) = sdata(tim, 3)
        g_3Dgraphdata(k + 1, 6) = rr                                 '球の半径
        '
        If tim = 0 Then
            If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
            g_frmView3D = New frmView3D
            g_frmView3D.forecolormode = 2
            g_frmView3D.centermode = 1
            g_frmView3D.graph_dispaxis3d = 1      '軸表示
            g_frmView3D.graph_disprange3d = 1     '目盛表示
            g_frmView3D.pctGraph.Refresh()
        Else
            g_frmView3D.set_model3D()         '回転の中心、軸座標の変更
            g_frmView3D.pctGraph.Refresh()
        End If
        Return 0
err_Renamed:
        '
        Dim ret As Integer
        ret = 1
        g_message = "動画の設定に問題があります。(disp_result2)"
        Return (ret)
    End Function


    '座標点の設定(set grid data for contour graph)
    Private Function set_lgraph() As Integer

        On Error GoTo err_Renamed
        '
        Dim x1(1), u1(1) As Double
        Dim uv(1) As String
        Dim prg As String
        Dim ndat, i1, j1, k As Integer

        Dim x20(1), y20(1), z20(1) As Double         '電流の座標データ
        Dim rexp, temp As String
        Dim ls As Double      '線素方向

        ' dx1 is the u-width of one segment; for example, u from −π to π with div1 = 4 gives dx1 =
        ' π/2, so each circuit becomes four chords.
        div1 = Val(txtDiv1.Text)
        min1 = valexp(0, set_expr(txtMin1.Text))
        max1 = valexp(0, set_expr(txtMax1.Text))

        dx1 = (max1 - min1) / div1             '分割幅

        '
        '   方程式の整理
        Dim ll, m1 As Integer
        Dim ret, remark, at As String
        Dim prog() As String

        ReDim prog(100)

        '       コメントを除く

        prg = txtProg.Text      '２重括弧内の数式
        ' Spaces are removed and the text is upper-cased before parsing, so keyword tests such as
        ' MASS= and @VX= do not depend on spacing or case.
        prg = DelSpace(prg)
        prg = UCase(prg)
        remark = vbCrLf
        ' A trailing CRLF guarantees that the last line is also found by the split loop.
        prg = prg & remark

        ndat = 0
        ' Splits the text at CRLF. Empty lines and lines starting with # are dropped as comments,
        ' so a line such as #-pi<=u<=pi in the help text is ignored.
        m1 = InStr(1, prg, remark, vbTextCompare)
        Do While m1 > 0
            ret = SLeft(prg, m1 - 1)
            If ret <> "" And SLeft(ret, 1) <> "#" Then
                prog(ndat) = ret            'コメントでないデータ
                ndat = ndat + 1
            End If

            ' Drops the line just taken plus the two CRLF characters.
            prg = SRight(prg, Len(prg) - m1 - 1)
            m1 = InStr(1, prg, remark, vbTextCompare)
        Loop
        ' prog has room for 101 lines from the ReDim above; more non-comment lines run past its
        ' end and end in the handler.
        ReDim Preserve prog(ndat - 1)       '方程式群

        '
        ReDim mexp(ndat - 1)
        ReDim lq(5), rq(5)
        smass = "" : scharge = ""
        mline = 0
        nq = 0
        at = ""
        ' Each line is sorted by prefix: MASS=, CHARGE=, the six @ initial values, or CURRENT=. A
        ' repeated keyword overwrites the earlier one, but each repeated @ line still raises nq.
        For i1 = 0 To ndat - 1
            If SLeft(prog(i1), 5) = "MASS=" Then
                smass = SRight(prog(i1), Len(prog(i1)) - 5)
            ElseIf SLeft(prog(i1), 7) = "CHARGE=" Then
                scharge = SRight(prog(i1), Len(prog(i1)) - 7)
            ElseIf SLeft(prog(i1), 3) = "@X=" Then
                lq(0) = "X"       '変数初期値
                rq(0) = SRight(prog(i1), Len(prog(i1)) - 3)
                nq = nq + 1
            ElseIf SLeft(prog(i1), 3) = "@Y=" Then
                lq(1) = "Y"
                rq(1) = SRight(prog(i1), Len(prog(i1)) - 3)
                nq = nq + 1
            ElseIf SLeft(prog(i1), 3) = "@Z=" Then
                lq(2) = "Z"
                rq(2) = SRight(prog(i1), Len(prog(i1)) - 3)
                nq = nq + 1
            ElseIf SLeft(prog(i1), 4) = "@VX=" Then
                lq(3) = "VX"
                rq(3) = SRight(prog(i1), Len(prog(i1)) - 4)
                nq = nq + 1
            ElseIf SLeft(prog(i1), 4) = "@VY=" Then
                lq(4) = "VY"
                rq(4) = SRight(prog(i1), Len(prog(i1)) - 4)
                nq = nq + 1
            ElseIf SLeft(prog(i1), 4) = "@VZ=" Then      '各レベルのデータ
                lq(5) = "VZ"
                rq(5) = SRight(prog(i1), Len(prog(i1)) - 4)
                nq = nq + 1
            ElseIf SLeft(prog(i1), 8) = "CURRENT=" Then  'current=,,,,
                at = SRight(prog(i1), Len(prog(i1)) - 8)
            Else
                ' Every line without a keyword is a coordinate expression, and they are taken in
                ' threes as x, y and z of one circuit.
                mexp(mline) = prog(i1)       'データ
                mline = mline + 1
            End If
        Next i1

        ' A count that is not a multiple of three cannot be grouped into circuits.
        If mline Mod 3 <> 0 Then
            g_message = "数式の数は3の倍数でなければなりません。"
            GoTo err_Renamed
        End If
        '
        ReDim Preserve mexp(mline - 1)                      '数式

        ' The current= line is mandatory even for a single circuit.
        If at = "" Then
            g_message = "電流を current=1,1,2 のように入力して下さい。"
            GoTo err_Renamed
        End If
        Dim jj, nj As Integer
        Dim res() As Double
        Dim n0, j2 As Integer
        Dim nc As Integer
        Dim st As String

        ReDim res(100)
        n0 = 0


        ' Splits the current list at commas, with a trailing comma added so the last value is
        ' caught. For example, "1,3" gives res = {1, 3} and nj = 2.
        at = at & ","
        m1 = InStr(1, at, ",", vbTextCompare)
        Do While m1 > 0
            res(n0) = SLeft(at, m1 - 1)
            n0 = n0 + 1
            at = SRight(at, Len(at) - m1)
            m1 = InStr(1, at, ",", vbTextCompare)
        Loop
        nj = n0
        ReDim Preserve res(nj - 1)

        ' With no coordinate expressions there is nothing to segment, and the handler sets the
        ' generic set_lgraph message.
        If mline = 0 Then
            GoTo err_Renamed
        End If

        For i1 = 0 To mline - 1
            mexp(i1) = set_expr(mexp(i1))
        Next i1
        '
        nc = CInt(mline / 3)     '電流の数
        If nc <> nj Then
            g_message = "回路と電流の数が違います。"
            GoTo err_Renamed
        End If
        '
        n0 = nc * div1               ' 中間点の数
        ReDim circ(n0 - 1, 5)
        ReDim cur(n0 - 1)

        narrow = nc * 2
        ReDim arrow(2 * nc - 1, 5)

        ' Arrowhead barbs are 5% of the widest box span long, so their size does not depend on
        ' segment length.
        ls = maxr * 0.05

        n0 = 0
        For j2 = 0 To nc - 1
            currentcolor = Color.Brown
            Dim kk, k1, k2, k3 As Integer
            k1 = 0 : k2 = 0
            For j1 = 0 To 2
                ' Pads the expression with spaces and looks for U as a space-delimited token,
                ' counting how many of the circuit's three expressions use it.
                kk = InStr(1, " " & mexp(3 * j2 + j1) & " ", " U ", vbTextCompare)
                If kk >= 1 Then k2 = k2 + 1
            Next j1
            If k2 >= 1 Then
                k3 = div1
                uv(0) = "U"
            End If

            ' Segment j1 runs from u = min1 + j1·dx1 to min1 + (j1+1)·dx1. For example, with the
            ' default circle and four segments, the first goes from u = −π at (−1, 0, 0) to u =
            ' −π/2 at (0, −1, 0).
            For j1 = 0 To k3 - 1
                If k2 >= 1 Then
                    u1(0) = min1 + dx1 * j1
                    u1(1) = min1 + dx1 * (j1 + 1)
                End If
                ' Substitutes both end u values into all three expressions and evaluates them, so
                ' the segment's endpoints lie exactly on the curve.
                For k = 0 To 1
                    x1(0) = u1(k)
                    rexp = set_param(mexp(3 * j2), 1, uv, x1)
                    x20(k) = valexp(0, rexp)
                    rexp = set_param(mexp(3 * j2 + 1), 1, uv, x1)
                    y20(k) = valexp(0, rexp)
                    rexp = set_param(mexp(3 * j2 + 2), 1, uv, x1)
                    z20(k) = valexp(0, rexp)
                Next k
                '
                circ(n0, 0) = x20(0)                        '開始点
                circ(n0, 1) = y20(0)
                circ(n0, 2) = z20(0)
                circ(n0, 3) = x20(1)                        '終了点
                circ(n0, 4) = y20(1)
                circ(n0, 5) = z20(1)
                cur(n0) = res(j2)                           '電流
                n0 = n0 + 1
            Next j1
            '
            Dim ph, th, rr, dx, dy, dz As Double
            Dim xm, ym, zm As Double
            Dim ix As Integer
            '
            ix = n0 - 1
            x20(0) = circ(ix, 0)        '開始点
            y20(0) = circ(ix, 1)
            z20(0) = circ(ix, 2)
            x20(1) = circ(ix, 3)        '終了点
            y20(1) = circ(ix, 4)        '終了点
            z20(1) = circ(ix, 5)        '終了点
            '
            Call recttospher(x20(0) - x20(1), y20(0) - y20(1), z20(0) - z20(1), rr, th, ph)
            '
            arrow(2 * j2, 0) = x20(1)                        '開始点
            arrow(2 * j2, 1) = y20(1)
            arrow(2 * j2, 2) = z20(1)

            ' The two barbs are tilted ±30° (Math.PI/6) in polar angle from the backward direction
            ' and have length ls.
            arrow(2 * j2, 3) = x20(1) + ls * Math.Sin(th - Math.PI / 6) * Math.Cos(ph)   '折れる線分
            arrow(2 * j2, 4) = y20(1) + ls * Math.Sin(th - Math.PI / 6) * Math.Sin(ph)
            arrow(2 * j2, 5) = z20(1) + ls * Math.Cos(th - Math.PI / 6)
            '
            arrow(2 * j2 + 1, 0) = x20(1)                               '終了点
            arrow(2 * j2 + 1, 1) = y20(1)
            arrow(2 * j2 + 1, 2) = z20(1)

            arrow(2 * j2 + 1, 3) = x20(1) + ls * Math.Sin(th + Math.PI / 6) * Math.Cos(ph)   '折れる線分
            arrow(2 * j2 + 1, 4) = y20(1) + ls * Math.Sin(th + Math.PI / 6) * Math.Sin(ph)
            arrow(2 * j2 + 1, 5) = z20(1) + ls * Math.Cos(th + Math.PI / 6)

        Next j2
        ' From here on, ncirc holds the total segment count; every later loop over circ uses it.
        ncirc = n0                        '電流の数
        '
        Return 0

err_Renamed:
        '
        Dim ret1 As Integer
        ret1 = 1
        g_message = "座標点の設定に問題があります。(set_lgraph)"
        Return (ret1)

    End Function

    '磁力線の設定
    '
    Private Function set_mline() As Integer

        On Error GoTo err_Renamed
        Dim x20, y20, z20 As Double             '現在の座標
        Dim x21, y21, z21 As Double             '直前に記録した座標
        Dim x20v, y20v, z20v As Double          '次の座標
        Dim xm, ym, zm, dx, dy, dz As Double    '線素の中点と向き
        Dim i1, j1, j2, k1, k4, k3 As Integer
        Dim pai, r20x As Double
        '                                                  
        pai = 3.14159265358979

        Dim nline As Integer                    '磁力線数
        ' Number of field lines to trace, read with Val.
        nline = Val(txtLine.Text)
        '
        '   線分の本数の内訳（３の倍数にする）
        k3 = nline \ 3
        k4 = nline - k3
        '
        '
        Dim surf As String              '描画開始面 x=-2
        ' Expects a surface such as X=a, Y=a or Z=a; the value is read from the third character
        ' on. If none matches, mk and startpos keep their zero defaults, so the lines start on x =
        ' 0.
        surf = DelSpace(UCase(txtSurf.Text))
        Dim mk As Integer
        Dim startpos As Double
        If InStr(1, surf, "X=", vbTextCompare) > 0 Then             '描画開始座標
            mk = 0
            startpos = Val(SRight(surf, Len(surf) - 2))
        ElseIf InStr(1, surf, "Y=", vbTextCompare) > 0 Then
            mk = 1
            startpos = Val(SRight(surf, Len(surf) - 2))
        ElseIf InStr(1, surf, "Z=", vbTextCompare) > 0 Then
            mk = 2
            startpos = Val(SRight(surf, Len(surf) - 2))
        End If
        '
        Dim x0(nline - 1, 5) As Double
        '
        Dim rmax As Double              '磁力線半径
        rmax = Val(txtMRad.Text)
        '
        '磁力線の開始点を求める
        If mk = 0 Then             'x=fixed
            For i1 = 0 To k3 - 1
                x0(i1, 0) = startpos
                x0(i1, 1) = (miny + maxy) / 2 + rmax * 0.5 * Math.Sin(2 * pai / k3 * i1)      'y=
                x0(i1, 2) = (minz + maxz) / 2 + rmax * 0.5 * Math.Cos(2 * pai / k3 * i1)
            Next i1
            For i1 = 0 To k4 - 1
                x0(k3 + i1, 0) = startpos
                x0(k3 + i1, 1) = (miny + maxy) / 2 + rmax * Math.Sin(2 * pai / k4 * i1)
                x0(k3 + i1, 2) = (minz + maxz) / 2 + rmax * Math.Cos(2 * pai / k4 * i1)
            Next i1
        ElseIf mk = 1 Then
            For i1 = 0 To k3 - 1
                x0(i1, 0) = (minx + maxx) / 2 + rmax * 0.5 * Math.Cos(2 * pai / k3 * i1)
                x0(i1, 1) = startpos
                x0(i1, 2) = (minz + maxz) / 2 + rmax * 0.5 * Math.Sin(2 * pai / k3 * i1)
            Next i1
            For i1 = 0 To k4 - 1
                x0(k3 + i1, 0) = (minx + maxx) / 2 + rmax * Math.Cos(2 * pai / k4 * i1)
                x0(k3 + i1, 1) = startpos
                x0(k3 + i1, 2) = (minz + maxz) / 2 + rmax * Math.Sin(2 * pai / k4 * i1)
            Next i1
        ElseIf mk = 2 Then
            For i1 = 0 To k3 - 1
                x0(i1, 0) = (minx + maxx) / 2 + rmax * 0.5 * Math.Sin(2 * pai / k3 * i1)
                x0(i1, 1) = (miny + maxy) / 2 + rmax * 0.5 * Math.Cos(2 * pai / k3 * i1)
                x0(i1, 2) = startpos
            Next i1
            For i1 = 0 To k4 - 1
                x0(k3 + i1, 0) = (minx + maxx) / 2 + rmax * Math.Sin(2 * pai / k4 * i1)
                x0(k3 + i1, 1) = (miny + maxy) / 2 + rmax * Math.Cos(2 * pai / k4 * i1)
                x0(k3 + i1, 2) = startpos
            Next i1
        End If

        Dim mcount, ncount As Integer               '繰り返し回数
        Dim bc As Integer
        ' Each tracing pass takes mcount·10 small steps, which records at most mcount−1 pieces per
        ' pass.
        mcount = Val(txtNChain.Text)
        '
        Dim dr, q As Double
        Dim pc As Double = 0.001                        '描画の間隔
        ' Step length is 0.1% of the widest span; for example, maxr = 6 gives 0.006 per step, and
        ' a recorded piece spans about 10 steps.
        dr = maxr * pc                 '線素の大きさ
        ' Room for two passes (forward and backward) of up to mcount pieces for every line.
        ReDim ldata(5, nline * mcount * 2)          '磁力線データ
        '
        Dim ii As Double
        ' A point this close to a segment midpoint ends the whole line, since 1/r³ would blow up
        ' there.
        ii = 0.001
        ncount = 0
        For j2 = 0 To nline - 1
            bc = 0
            Do While (True)
                ' Only the first line uses half the step length.
                If j2 = 0 Then
                    q = dr / 2.0#
                Else
                    q = dr
                End If
                ' Both passes begin at the line's own start point: the forward pass first, then,
                ' after it leaves the box, the backward pass.
                x20 = x0(j2, 0)
                y20 = x0(j2, 1)
                z20 = x0(j2, 2)
                x21 = x20
                y21 = y20
                z21 = z20
                ' The field is recomputed at every step from all segments.
                For j1 = 0 To mcount * 10 - 1
                    Dim bx, by, bz As Double
                    bx = 0.0# : by = 0.0# : bz = 0.0#
                    For k1 = 0 To ncirc - 1
                        xm = (circ(k1, 0) + circ(k1, 3)) / 2.0#
                        ym = (circ(k1, 1) + circ(k1, 4)) / 2.0#
                        zm = (circ(k1, 2) + circ(k1, 5)) / 2.0#
                        dx = circ(k1, 3) - circ(k1, 0)
                        dy = circ(k1, 4) - circ(k1, 1)
                        dz = circ(k1, 5) - circ(k1, 2)
                        r20x = (x20 - xm) ^ 2.0# + (y20 - ym) ^ 2.0# + (z20 - zm) ^ 2.0#
                        r20x = r20x ^ 0.5
                        ' Leaves the line at once through ele_mline; pieces already recorded for
                        ' it are kept.
                        If r20x < ii Then
                            GoTo ele_mline
                        End If
                        ' Biot–Savart sum: each segment adds I·(ds × r)/|r|³ with r taken from the
                        ' segment midpoint. Since only the direction is used, the 4π division and
                        ' the missing permeability do not change the path.
                        bx = bx + cur(k1) * (dy * (z20 - zm) - dz * (y20 - ym)) / r20x ^ 3
                        by = by + cur(k1) * (dz * (x20 - xm) - dx * (z20 - zm)) / r20x ^ 3
                        bz = bz + cur(k1) * (dx * (y20 - ym) - dy * (x20 - xm)) / r20x ^ 3
                    Next k1
                    bx = bx / (4 * pai)
                    by = by / (4 * pai)
                    bz = bz / (4 * pai)
                    Dim br As Double
                    br = (bx ^ 2.0# + by ^ 2.0# + bz ^ 2.0#) ^ 0.5
                    ' Steps a fixed distance along the unit field direction, forward on the first
                    ' pass and backward on the second. A zero field ends this line.
                    If br > 0 Then
                        If bc = 0 Then
                            x20v = x20 + q * bx / br
                            y20v = y20 + q * by / br
                            z20v = z20 + q * bz / br
                        Else
                            x20v = x20 - q * bx / br
                            y20v = y20 - q * by / br
                            z20v = z20 - q * bz / br
                        End If
                    Else
                        Exit Do
                    End If
                    ' Leaving the box on the forward pass restarts from the start point going
                    ' backward; leaving again on the backward pass ends the line. If the step
                    ' budget runs out first, the line ends without a backward pass.
                    If x20v < minx Or x20v > maxx Or y20v < miny Or y20v > maxy Or z20v < minz Or z20v > maxz Then
                        If bc = 0 Then
                            bc = 1
                            Continue Do
                        Else
                            Exit Do
                        End If
                    End If

                    ' Every tenth step records one piece from the last recorded point to the new
                    ' point, then makes the new point the last recorded one.
                    If j1 Mod 10 = 0 And j1 <> 0 Then
                        ldata(0, ncount) = x21
                        ldata(1, ncount) = y21
                        ldata(2, ncount) = z21
                        ldata(3, ncount) = x20v
                        ldata(4, ncount) = y20v
                        ldata(5, ncount) = z20v
                        ncount = ncount + 1


                        x21 = x20v
                        y21 = y20v
                        z21 = z20v
                    End If
                    x20 = x20v
                    y20 = y20v
                    z20 = z20v
                Next j1

                Exit Do

            Loop
ele_mline:
        Next j2

        ' The array is trimmed to the pieces actually recorded, which set_result2 then draws one
        ' per row.
        nldata = ncount

        ReDim Preserve ldata(5, nldata - 1)
        '
        Return 0

err_Renamed:
        '
        Dim ret As Integer
        ret = 1
        g_message = "磁力線の設定に問題があります。(set_mline)"
        Return (ret)

    End Function

    Private Function set_mfield() As Integer

        On Error GoTo err_Renamed
        '
        Dim i1, j1, k, j2 As Integer
        Dim xm, ym, zm As Double
        Dim x20, y20, z20, bx As Double
        Dim x0, y0, z0 As Double               '電流の座標データ(1点）
        Dim ds, dr As Double                     '線素の大きさ、半径
        '
        Dim nx, ny, nz As Integer               '分割数
        Dim st As String
        Dim ret As String
        Dim m1 As Integer
        Dim dx, dy, dz As Double                '座標間隔(x,y,z方向 )
        Dim sx, sy, sz As Double                '電流の向き
        Dim pai As Double
        Dim m0 As Integer

        pai = 3.14159265358979

        ' Reads "nx,ny,nz" from the box, for example 8,6,8; the trailing comma lets the same split
        ' code find the third value.
        st = DelSpace(txtMag.Text & ",")
        m1 = InStr(1, st, ",", vbTextCompare)
        ret = SLeft(st, m1 - 1)
        nx = Val(ret)
        st = SRight(st, Len(st) - m1)
        m1 = InStr(1, st, ",", vbTextCompare)
        ret = SLeft(st, m1 - 1)
        ny = Val(ret)
        st = SRight(st, Len(st) - m1)
        m1 = InStr(1, st, ",", vbTextCompare)
        ret = SLeft(st, m1 - 1)
        nz = Val(ret)

        ' Cell sizes; a count of zero makes the division give an infinite spacing, and the loops
        ' below then run no times for that axis.
        dx = (maxx - minx) / nx
        dy = (maxy - miny) / ny
        dz = (maxz - minz) / nz

        dr = maxr * 0.01               '半径

        ' Arrow step length is the cell diagonal divided by 2.5; for example, unit cells give
        ' √3/2.5 ≈ 0.693.
        ds = (dx ^ 2.0# + dy ^ 2.0# + dz ^ 2.0#) ^ 0.5 / 2.5        '線素の大きさ
        '
        ReDim hdata(6, nx * ny * nz)          '座標値：磁力線グラフ用　６列ｘｎ行
        '
        m0 = 0
        For i1 = 0 To nx - 1
            ' Samples are taken at cell centres, half a cell in from each edge.
            xm = minx + dx * i1 + dx / 2.0#
            For j1 = 0 To ny - 1
                ym = miny + dy * j1 + dy / 2.0#
                For k = 0 To nz - 1
                    zm = minz + dz * k + dz / 2.0#
                    x20 = 0.0# : y20 = 0.0# : z20 = 0.0#
                    For j2 = 0 To ncirc - 1              ' 電流の数
                        x0 = (circ(j2, 0) + circ(j2, 3)) / 2.0#
                        y0 = (circ(j2, 1) + circ(j2, 4)) / 2.0#
                        z0 = (circ(j2, 2) + circ(j2, 5)) / 2.0#
                        sx = circ(j2, 3) - circ(j2, 0)
                        sy = circ(j2, 4) - circ(j2, 1)
                        sz = circ(j2, 5) - circ(j2, 2)
                        bx = (x0 - xm) ^ 2.0# + (y0 - ym) ^ 2.0# + (z0 - zm) ^ 2.0#
                        bx = bx ^ 0.5
                        ' Points closer than 1% of maxr to any segment midpoint are skipped
                        ' entirely, not stored, so m0 can end below nx·ny·nz.
                        If bx < dr Then
                            GoTo ele_mfield
                        End If
                        ' Same Biot–Savart sum as set_mline, without permeability, so the
                        ' magnitudes are only relative.
                        x20 = x20 + cur(j2) * (sy * (zm - z0) - sz * (ym - y0)) / bx ^ 3.0#
                        y20 = y20 + cur(j2) * (sz * (xm - x0) - sx * (zm - z0)) / bx ^ 3.0#
                        z20 = z20 + cur(j2) * (sx * (ym - y0) - sy * (xm - x0)) / bx ^ 3.0#
                    Next j2
                    x20 = x20 / (4.0# * pai) : y20 = y20 / (4.0# * pai) : z20 = z20 / (4.0# * pai)
                    bx = (x20 ^ 2.0# + y20 ^ 2.0# + z20 ^ 2.0#) ^ 0.5       '大きさ
                    ' With zero field, the end point equals the start point, giving a zero-length
                    ' arrow.
                    If bx > 0.0# Then
                        x0 = xm + ds * x20 / bx        '方向ベクトル
                        y0 = ym + ds * y20 / bx
                        z0 = zm + ds * z20 / bx
                    Else
                        x0 = xm
                        y0 = ym
                        z0 = zm
                    End If
                    hdata(0, m0) = xm                     '開始座標
                    hdata(1, m0) = ym
                    hdata(2, m0) = zm
                    hdata(3, m0) = x0                     '終了座標
                    hdata(4, m0) = y0
                    hdata(5, m0) = z0
                    hdata(6, m0) = bx                     '磁場強度
                    m0 = m0 + 1
ele_mfield:
                Next k
            Next j1
        Next i1
        nhdata = m0                 '座標データ数
        '                       
        Dim bmean, bstdev As Double
        bmean = 0.0# : bstdev = 0.0#
        ' Population statistics from sums: stdev = √(E[b²] − mean²). For example, magnitudes 1 and
        ' 3 give mean 2, E[b²] = 5 and stdev 1.
        For i1 = 0 To m0 - 1
            bmean = bmean + hdata(6, i1)
            bstdev = bstdev + hdata(6, i1) ^ 2.0#
        Next i1
        mmean = bmean / m0               '磁場の平均値
        mstdev = (bstdev / m0 - mmean ^ 2.0#) ^ 0.5 '標準偏差

        Return 0

err_Renamed:
        '
        Dim ret1 As Integer
        ret1 = 1
        g_message = "磁場の設定に問題があります。(set_mfield)"
        Return (ret1)

    End Function

    ' 磁荷例子の運動計算
    '
    Private Function calc_motion() As Integer

        On Error GoTo err_Renamed
        Dim i1, j2, k1, n1 As Integer
        Dim x20(), xe() As Double      'X(MASS*V)
        Dim i2 As Integer
        Dim bxe(,) As Double                            '途中経過
        Dim bx0(2), bm(2), c1(2), c2(2) As Double      '磁場の和、磁場、電流の中点、電流の向き
        Dim rd, pai As Double
        Dim m1, m2 As Integer

        tdiv = Val(txtDiv.Text)       '時間の分割数
        pai = 3.14159265358979

        ' If any initial value, the mass or the charge contains RND, several particles are
        ' simulated instead of one.
        m2 = 0           '乱数を使用するかどうか
        For j2 = 0 To nq - 1
            m1 = InStr(1, rq(j2), "RND", vbTextCompare)  'データの内に乱数があるかどうか
            If m1 > 0 Then
                m2 = 1 : Exit For
            End If
        Next j2
        If InStr(1, smass, "RND", vbTextCompare) > 0 Or InStr(1, scharge, "RND", vbTextCompare) > 0 Then
            m2 = 1
        End If
        '
        Dim nrnd As Integer
        ' 　　乱数を使う場合の粒子数
        If m2 = 0 Then         '乱数を使わない時
            nrnd = 1
        Else           '乱数を使う時
            nrnd = Val(txtNum.Text)
            ' Rnd(−1) followed by Randomize with a value repeats the same sequence for the same
            ' seed. With chkSeed checked, the timer value is used, so every run differs.
            Rnd(-1)     'パラメータ初期化
            If chkSeed.Checked Then
                Randomize(DateAndTime.Timer)      'パラメータ初期化
            Else
                Randomize(Val(txtSeed.Text))      'シードを固定
            End If
        End If

        ' xe holds time in slot 0 and the state in slots 1 to nq: positions in 1–3 and velocities
        ' in 4–6.
        ReDim x20(nq - 1), xe(nq)            '一時データ
        ' Room for tdiv+1 rows per particle; only the first dispno rows get filled.
        ReDim sdata((tdiv + 1) * nrnd, nq) '変動データ（dispno,nq)
        ReDim bxe(3, nq - 1)                 '途中経過

        ' Time step is the evaluated end time divided by tdiv; for example, end 10 with 1000
        ' divisions gives 0.01.
        dx = valexp(0, set_expr(txtEnd.Text)) / tdiv                '方程式の時間間隔

        dispno = 0
        ReDim mass((tdiv + 1) * nrnd), charge((tdiv + 1) * nrnd)

        ' Mass, charge and start values are evaluated again for each particle, so RND gives each
        ' particle its own values.
        For n1 = 0 To nrnd - 1
            charge(dispno) = valexp(0, set_expr(scharge))
            mass(dispno) = valexp(0, set_expr(smass))
            For j2 = 0 To nq - 1
                x20(j2) = valexp(0, set_expr(rq(j2)))          '　開始点
            Next j2
            sdata(dispno, 0) = 0.0#                 '時刻　
            For j2 = 0 To nq - 1
                sdata(dispno, j2 + 1) = x20(j2)                  '　開始点
            Next j2
            dispno = dispno + 1
            For i1 = 0 To tdiv - 1
                ' Each row's mass and charge are carried forward so that every sdata row has a
                ' matching entry.
                charge(dispno) = charge(dispno - 1)
                mass(dispno) = mass(dispno - 1)

                '       ﾙﾝｹﾞｸｯﾀ法による時間積分
                For i2 = 0 To 3
                    If i2 = 0 Then        'k1
                        xe(0) = dx * i1
                        For j2 = 0 To nq - 1
                            xe(j2 + 1) = x20(j2)
                        Next j2
                    ElseIf i2 = 1 Or i2 = 2 Then
                        xe(0) = dx * i1 + dx / 2
                        For j2 = 0 To nq - 1
                            xe(j2 + 1) = x20(j2) + bxe(i2 - 1, j2) * dx / 2.0#
                        Next j2
                    ElseIf i2 = 3 Then
                        xe(0) = dx * i1 + dx
                        For j2 = 0 To nq - 1
                            xe(j2 + 1) = x20(j2) + bxe(2, j2) * dx
                        Next j2
                    End If
                    '
                    '           座標を渡して計算する
                    '
                    bx0(0) = 0.0#
                    bx0(1) = 0.0#
                    bx0(2) = 0.0#
                    ' Field at the stage's position from the Biot–Savart sum over all segments,
                    ' then scaled by myu/4π.
                    For k1 = 0 To ncirc - 1              ' 電流の数
                        c1(0) = (circ(k1, 0) + circ(k1, 3)) / 2.0#
                        c1(1) = (circ(k1, 1) + circ(k1, 4)) / 2.0#
                        c1(2) = (circ(k1, 2) + circ(k1, 5)) / 2.0#
                        c2(0) = circ(k1, 3) - circ(k1, 0)
                        c2(1) = circ(k1, 4) - circ(k1, 1)
                        c2(2) = circ(k1, 5) - circ(k1, 2)
                        rd = ((xe(1) - c1(0)) ^ 2.0# + (xe(2) - c1(1)) ^ 2.0# + (xe(3) - c1(2)) ^ 2.0#) ^ 0.5
                        bx0(0) = bx0(0) + cur(k1) * (c2(1) * (xe(3) - c1(2)) - c2(2) * (xe(2) - c1(1))) / rd ^ 3.0#
                        bx0(1) = bx0(1) + cur(k1) * (c2(2) * (xe(1) - c1(0)) - c2(0) * (xe(3) - c1(2))) / rd ^ 3.0#
                        bx0(2) = bx0(2) + cur(k1) * (c2(0) * (xe(2) - c1(1)) - c2(1) * (xe(1) - c1(0))) / rd ^ 3.0#
                    Next k1
                    bm(0) = myu * bx0(0) / (4.0# * pai)
                    bm(1) = myu * bx0(1) / (4.0# * pai)
                    bm(2) = myu * bx0(2) / (4.0# * pai)
                    ' The rate of change of position is the current velocity, xe(4) to xe(6).
                    For j2 = 0 To 2               '座標の変化量
                        bxe(i2, j2) = xe(j2 + 4)
                    Next j2
                    '                                                '原因項（運動方程式)
                    For j2 = 0 To 2
                        bxe(i2, 3) = charge(dispno) * (xe(5) * bm(2) - xe(6) * bm(1)) / mass(dispno) 'vx
                        bxe(i2, 4) = charge(dispno) * (xe(6) * bm(0) - xe(4) * bm(2)) / mass(dispno) 'vy
                        bxe(i2, 5) = charge(dispno) * (xe(4) * bm(1) - xe(5) * bm(0)) / mass(dispno) 'vz
                    Next j2
                Next i2
                ' Weighted RK4 update: (k1 + 2k2 + 2k3 + k4)·dt/6 added to the state.
                For j2 = 0 To nq - 1
                    x20(j2) = (bxe(0, j2) + 2.0# * bxe(1, j2) + 2.0# * bxe(2, j2) + bxe(3, j2)) * dx / 6 + x20(j2)
                Next j2

                ' A particle more than one unit outside the box stops here. Its remaining steps
                ' are not recorded and the next particle starts, overwriting the unused mass and
                ' charge entry.
                If x20(0) < minx - 1.0# Or x20(0) > maxx + 1.0# Or x20(1) < miny - 1.0# Or x20(1) > maxy + 1.0# Or x20(2) < minz - 1.0# Or x20(2) > maxz + 1.0# Then
                    Exit For
                End If
                sdata(dispno, 0) = dx * (i1 + 1)                          '現在の時刻
                For j2 = 0 To nq - 1
                    sdata(dispno, j2 + 1) = x20(j2)                  '　開始点
                Next j2
                dispno = dispno + 1
            Next i1
        Next n1
        ' mass and charge are trimmed to the rows actually recorded; sdata keeps its full size.
        ReDim Preserve mass(dispno - 1), charge(dispno - 1)

        Return 0

err_Renamed:
        '
        Dim ret As Integer
        ret = 1
        g_message = "粒子運動の計算に問題があります。(calc_motion)"
        Return ret
    End Function
    '
    Private Sub cmdAnim_AutoSizeChanged(sender As Object, e As EventArgs) Handles cmdAnim.AutoSizeChanged

    End Sub

    '　粒子運動のシミュレーション
    '
    Private Sub cmdAnim_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnim.Click
        On Error GoTo err_Renamed
        '
        g_message = "処理できません。"
        Timer1.Stop()
        ' Read before the checks so that the static drawing and the timer both use the current
        ' interval.
        dmes = Val(txtMes.Text)             '描画間隔
        '
        If (txtMin1.Text = "") Or (txtMax1.Text = "") Then
            g_message = "u座標の設定をして下さい。"
            GoTo err_Renamed
        End If
        '
        Dim ret As Integer
        ret = set_init()         '共通データの設定
        If ret = 1 Then GoTo err_Renamed
        ret = set_lgraph()          '座標数式の設定
        If ret = 1 Then GoTo err_Renamed
        '
        If nq < 6 Or smass = "" Or scharge = "" Then
            g_message = "質量、電荷、初期値などを確認して下さい。"
            GoTo err_Renamed
        End If
        ret = calc_motion()             '粒子運動計算
        If ret = 1 Then GoTo err_Renamed
        '                                                                                   '結果の表示
        If chkAnim.Checked = True Then
            graphdisp = 1
            Timer1.Enabled = True
            tim = 0
            Timer1.Start()
        Else
            ret = disp_result()                '粒子運動グラフ表示
            If ret = 1 Then GoTo err_Renamed
        End If
        Exit Sub
err_Renamed:
        '
        ret = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        '                       粒子運動のアニメーション
        Call disp_result2()
        ' tim cycles through 1..dispno−1 in steps of dmes. With dispno 501 and dmes 5, 496 → 501
        ' Mod 500 + 1 = 2. With several particles, their samples play one after another. A single
        ' sample is shown by the first tick, and the animation then stops, as tim = 0 would rebuild
        ' the view on every tick.
        If dispno > 1 Then
            tim = (tim + dmes) Mod (dispno - 1) + 1
        Else
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
        ' Once no viewer is referenced, the animation stops instead of repainting a viewer that is
        ' gone.
        If IsNothing(g_frmView3D) Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub
    '
    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        On Error GoTo err_Renamed

        g_message = "描画に問題があります。"
        dmes = Val(txtMes.Text)
        ' In animated mode the button pauses or resumes, continuing from the current tim, but only
        ' while a viewer exists.
        If chkAnim.Checked = True Then      '動画の場合
            If IsNothing(g_frmView3D) Then Exit Sub
            If graphdisp = 0 Then
                graphdisp = 1
                Timer1.Enabled = True
                Timer1.Start()
            ElseIf graphdisp = 1 Then
                graphdisp = 0
                Timer1.Stop()
                Timer1.Enabled = False
            End If
        Else        '　静止画の場合
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
            ' In static mode the last calculated trajectory is redrawn, provided a calculation has
            ' filled sdata.
            If dispno > 0 Then
                Dim ret As Integer
                ret = disp_result()                '粒子運動グラフ表示
                If ret = 1 Then GoTo err_Renamed
            Else
                g_message = "一度描画を実行して下さい。"
                GoTo err_Renamed
            End If

        End If
        Exit Sub
err_Renamed:
        '
        Dim ret1 As Integer
        ret1 = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub
    '
    Private Sub txtDiv_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiv.TextChanged

        Dim ds As Double
        ' Shows the time step as end time divided by divisions. Both boxes are read with Val, so
        ' the label can differ from the step calc_motion uses, which evaluates txtEnd as an
        ' expression.
        If Val(txtDiv.Text) <> 0.0# Then
            ds = Val(txtEnd.Text) / Val(txtDiv.Text)
            lblDiff.Text = Format(ds, "")
        Else
            lblDiff.Text = ""
        End If
    End Sub
    '
    Private Sub txtEnd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEnd.TextChanged

        Dim ds As Double
        ' Same step display as txtDiv_TextChanged, so the label follows edits to either box.
        If Val(txtDiv.Text) <> 0.0# Then
            ds = Val(txtEnd.Text) / Val(txtDiv.Text)
            lblDiff.Text = Format(ds, "")
        Else
            lblDiff.Text = ""
        End If
    End Sub
    '　磁力線表示
    '
    Private Sub cmdMLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMLine.Click
        On Error GoTo err_Renamed
        '
        g_message = "処理できません。"
        Timer1.Stop()
        '
        If (txtMin1.Text = "") Or (txtMax1.Text = "") Then
            g_message = "u座標の設定をして下さい。"
            GoTo err_Renamed
        End If
        '
        Dim ret As Integer
        ' Same setup order as the field display, with set_mline and set_result2 in place of
        ' set_mfield and set_result.
        ret = set_init()
        If ret = 1 Then GoTo err_Renamed
        ret = set_lgraph()               '座標点の設定
        If ret = 1 Then GoTo err_Renamed
        '
        ret = set_mline()
        If ret = 1 Then GoTo err_Renamed
        '
        ret = set_result2()              '描画データの設定
        If ret = 1 Then GoTo err_Renamed
        '
        g_3Dgraphtype = 10
        g_3Dgraphcaption = "3次元座標関数"
        '
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D
        g_frmView3D.backcolormode = 0
        g_frmView3D.forecolormode = 2
        g_frmView3D.centermode = 1
        '           
        g_frmView3D.graph_dispaxis3d = 1      '軸表示
        g_frmView3D.graph_disprange3d = 1     '目盛表示
        g_frmView3D.pctGraph.Refresh()
        '
        Exit Sub
err_Renamed:
        '
        ret = MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub
    '
    Private Sub cmdRep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRep.Click
        Dim st As String
        ' Each line of help text goes through resprint in order; the text window is created only
        ' afterward.
        st = "" : resprint(st)
        st = "プログラムについて" : resprint(st)
        st = "このプログラムは、電流が作る磁場とその中での荷電粒子の" : resprint(st)
        st = "運動をシミュレートするプログラムです。" : resprint(st)
        st = "電流は、以下のようにパラメータ関数として入力します。" : resprint(st)
        st = "" : resprint(st)
        st = "例１()" : resprint(st)
        st = "#-pi<=u<=pi" : resprint(st)
        st = "cos(u)" : resprint(st)
        st = "sin(u)" : resprint(st)
        st = "0" : resprint(st)
        st = "current = 1" : resprint(st)
        st = "" : resprint(st)
        st = "例２（２つの電流）" : resprint(st)
        st = "#-pi<=u<=pi" : resprint(st)
        st = "cos(5 * u)" : resprint(st)
        st = "sin(5 * u)" : resprint(st)
        st = "u/2" : resprint(st)
        st = "-3" : resprint(st)
        st = "cos(u)" : resprint(st)
        st = "sin(u)" : resprint(st)
        st = "current=1,3" : resprint(st)
        st = "" : resprint(st)
        st = "パラメータは u で表わします。" : resprint(st)
        st = "電流の強さは、current=i1,i2,i3,... のように、" : resprint(st)
        st = "電流の形状順にカンマ区切りで入力します。" : resprint(st)
        st = "" : resprint(st)
        st = "磁力線" : resprint(st)
        st = "磁力線は、メニュー画面で描画開始点の「面」を" : resprint(st)
        st = "z=a（y=a, z=a 現在はこの形だけ）の形で指定します。" : resprint(st)
        st = "開始点が含まれる円の「半径」を指定し、本数（できれば３の倍数）を入力します。" : resprint(st)
        st = "その本数を半径内の２重の円上に配置して、磁力線の描画を始めます。" : resprint(st)
        st = "磁力線は、短い線分の連鎖で表示しますが、磁力線が描画範囲の外に出た場合や、" : resprint(st)
        st = "「最大連鎖」で指定された値より長くなった場合は、描画を中止します。" : resprint(st)
        st = "" : resprint(st)
        st = "磁場" : resprint(st)
        st = "磁場は、空間上に磁場の向きを与える矢印を表示するものですが、" : resprint(st)
        st = "矢印の長さは、磁場の強さにほぼ比例させていますが、" : resprint(st)
        st = "あまり強い場合や弱い場合には上限を設けています。" : resprint(st)
        st = "強さの目安程度に考えて下さい。" : resprint(st)
        st = "「磁場表示」の間隔は、x,y,z方向、8,6,8 のような形で入力します。" : resprint(st)
        st = "" : resprint(st)
        st = "荷電粒子運動" : resprint(st)
        st = "これは、磁場中の荷電粒子の運動を見るためのものです。" : resprint(st)
        st = "粒子の大きさは、「粒子半径」×描画領域の最大幅で表わします。" : resprint(st)
        st = "粒子の質量、電荷、位置と速度の初期値は以下のように与えます。" : resprint(st)
        st = "" : resprint(st)
        st = "mass = 0.001" : resprint(st)
        st = "charge = 1" : resprint(st)
        st = "@x=3" : resprint(st)
        st = "@y=0" : resprint(st)
        st = "@z=0" : resprint(st)
        st = "@vx=-2" : resprint(st)
        st = "@vy=0" : resprint(st)
        st = "@vz=-1+2*rnd" : resprint(st)
        st = "" : resprint(st)
        st = "最後の -1+2*rnd は、-1～1の一様乱数を表します。" : resprint(st)
        st = "乱数は「Seed」で乱数のシードを固定したり、「自動」で変動したりできます。" : resprint(st)

        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        ' Centres the help window inside the MDI parent.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2.0#
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2.0#

    End Sub
End Class
