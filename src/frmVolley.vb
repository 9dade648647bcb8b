' Animates paired score columns as one panel per set in a 2D graph, filling the shared
' g_2Dgraphdata table that frmView2D draws. cmdAnim_Click loads the selected data and takes its
' columns in pairs as the two sides of each set. It then sets the axis range and panel layout
' through set_init and set_center, and starts Timer1. Each tick calls disp_anim to rebuild the
' whole table for one more record, then advances tim by speed tenths. cmdStop pauses and resumes,
' and the animation stops after the last record or once the view window is gone.
Option Compare Text
Imports System.Math
Public Class frmVolley
    ''' <summary>
    ''' Elapsed animation time in tenths; disp_anim turns it into the number of records to show, and
    ''' Timer1_Tick adds 0.1*speed on each tick.
    ''' </summary>
    Dim tim As Double
    ''' <summary>
    ''' start is 1 once the view window has been created for this run; graphdisp is 1 while the
    ''' timer runs; ndisp counts rows written into g_2Dgraphdata.
    ''' </summary>
    Dim start, graphdisp, ndisp As Integer
    Dim speed As Double
    ''' <summary>
    ''' Number of sets, half the selected columns; column 2*set+side holds that side's score.
    ''' </summary>
    Dim setno As Integer
    ''' <summary>
    ''' Court corners indexed (set, side, corner), filled by set_center: side 0 takes the top two
    ''' corners and side 1 the bottom two.
    ''' </summary>
    Dim xg(,,) As Double
    Dim yg(,,) As Double
    Dim xcen() As Double
    Dim ycen() As Double
    ''' <summary>
    ''' Size of each set panel relative to the full -3..3 plot: 1, 1/2 or 1/3, depending on setno.
    ''' </summary>
    Dim rscale As Double
    ''' <summary>
    ''' Highest score per (set, side) counted up to the current frame, shown in the labels.
    ''' </summary>
    Dim mscore(,) As Integer

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '変数の初期化
        'ここだけ特殊初期化
        MdiParent = g_frmMDIAnalysis
        ' Constructing the form attaches it to the MDI parent and shows it at once.
        Me.Show()
    End Sub

    Private Sub cmdVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVar.Click
        gs_sethidden = 1
        g_frmSt_Set = New frmSt_Set()

    End Sub

    Private Sub frmVolley_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the shared reference so other code can tell the form is gone.
        g_frmVolley = Nothing
    End Sub

    Private Sub frmVolley_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels in from its right edge.
        Left = g_frmMDIAnalysis.Width - Width - 25
    End Sub

    Private Function set_init() As Integer
        On Error GoTo set_init_err

        ' Fixed -3..3 range on both axes; set_center lays the set panels out inside it.
        With g_axisdata
            .xmin = -3
            .xmax = 3
            .ymin = -3
            .ymax = 3
        End With

        Return 0
' Reached only on a runtime error; returns 1 with a message for cmdAnim_Click to show.
set_init_err:
        set_init = 1
        g_message = "初期データの設定に問題があります。(set_init)"

    End Function

    Private Function set_center() As Integer
        On Error GoTo set_center_err
        ' setno is at most 5 past this check; six or more sets are refused with a message.
        If Not setno < 6 Then
            g_message = "5セット以上は表示できません。"
            Return 1
        Else
            Dim i As Integer
            Dim court As Double = 1.2
            Dim xnum, ynum As Integer
            'xcen, ycen設定
            If setno = 1 Then
                xnum = 1
                ynum = 1
                rscale = 1
            ElseIf setno = 2 Then
                xnum = 2
                ynum = 1
                rscale = 0.5
            ElseIf setno = 3 Or setno = 4 Then
                xnum = 2
                ynum = 2
                rscale = 0.5
            Else
                xnum = 3
                ynum = 2
                rscale = 1 / 3
            End If
            ReDim xcen(setno - 1), ycen(setno - 1)
            For i = 0 To setno - 1
                ' Fills panels left to right, then top to bottom. For setno=4, x is
                ' -1.5,1.5,-1.5,1.5 and y is 1.5,1.5,-1.5,-1.5; Int floors i/xnum to pick the row.
                xcen(i) = -3 + 3 / xnum + 6 / xnum * (i Mod xnum)
                ycen(i) = 3 - 3 / ynum - 6 / ynum * Int(i / xnum)
            Next i
            ReDim xg(setno - 1, 1, 1), yg(setno - 1, 1, 1)
            For i = 0 To setno - 1
                ' Corners of a square of half-width 1.2*rscale, clockwise from top-left: side 0
                ' gets top-left and top-right, side 1 gets bottom-right and bottom-left.
                xg(i, 0, 0) = -court * rscale + xcen(i)
                yg(i, 0, 0) = court * rscale + ycen(i)
                xg(i, 0, 1) = court * rscale + xcen(i)
                yg(i, 0, 1) = court * rscale + ycen(i)
                xg(i, 1, 0) = court * rscale + xcen(i)
                yg(i, 1, 0) = -court * rscale + ycen(i)
                xg(i, 1, 1) = -court * rscale + xcen(i)
                yg(i, 1, 1) = -court * rscale + ycen(i)
            Next i
            Return 0
        End If
set_center_err:
        g_message = "グラフの中心位置を指定できません。(set_center)"
        Return 1
    End Function

    Private Function disp_anim() As Integer
        On Error GoTo disp_anim_err
        Dim i As Integer
        Dim ia(1) As Integer
        Dim scale As Double = 1
        Dim yscale As Double = 1
        ' Records shown in this frame. The small offset stops accumulated tenths that fall just
        ' below a step from rounding down; tim=0.3 gives Int(3.00001)+1=4.
        Dim stepno As Integer = Int(tim * 10 + 0.00001) + 1
        ' Past the last record, the frame is clamped to show everything and the timer stops, so
        ' the last frame still draws the full picture.
        If stepno > setno * gs_recnumber(0) Then
            stepno = setno * gs_recnumber(0)
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
        g_2Dgraphcaption = "得点データ"
        g_2Dgraphrow = 1500
        g_2Dgraphcol = 12
        ' Rebuilt from scratch each frame with 1-based rows. Writing past row 1500 raises an error
        ' that jumps to disp_anim_err.
        ReDim g_2Dgraphdata(g_2Dgraphrow, g_2Dgraphcol)
        For i = 0 To g_2Dgraphrow - 1
            g_2Dgraphdata(i + 1, 1) = 0
        Next i
        ndisp = 0
        'グラフ範囲と得点年数初期化
        For iset = 0 To setno - 1
            For j = 0 To 1
                For i = 0 To 1
                    g_2Dgraphdata(ndisp + 1, 0) = 0
                    g_2Dgraphdata(ndisp + 1, 1) = 4
                    g_2Dgraphdata(ndisp + 1, 2) = 0
                    g_2Dgraphdata(ndisp + 1, 3) = xg(iset, j, i) - scale * rscale
                    g_2Dgraphdata(ndisp + 1, 4) = yg(iset, j, i) - yscale * rscale
                    g_2Dgraphdata(ndisp + 1, 5) = xg(iset, j, i) + scale * rscale
                    g_2Dgraphdata(ndisp + 1, 6) = yg(iset, j, i) - yscale * rscale
                    g_2Dgraphdata(ndisp + 1, 7) = xg(iset, j, i) + scale * rscale
                    g_2Dgraphdata(ndisp + 1, 8) = yg(iset, j, i) + yscale * rscale
                    g_2Dgraphdata(ndisp + 1, 9) = xg(iset, j, i) - scale * rscale
                    g_2Dgraphdata(ndisp + 1, 10) = yg(iset, j, i) + yscale * rscale
                    g_2Dgraphdata(ndisp + 1, 12) = 0
                    ndisp = ndisp + 1
                Next i
                '得点表示
                g_2Dgraphdata(ndisp + 1, 0) = 0
                g_2Dgraphdata(ndisp + 1, 1) = -99
                g_2Dgraphdata(ndisp + 1, 2) = 0
                g_2Dgraphdata(ndisp + 1, 3) = xcen(iset)
                If j = 0 Then
                    g_2Dgraphdata(ndisp + 1, 4) = ycen(iset) + 2.5 * rscale
                Else
                    g_2Dgraphdata(ndisp + 1, 4) = ycen(iset) - 2.6 * rscale
                End If
                ' A space after the colon for one-digit scores keeps one- and two-digit labels the
                ' same width.
                If mscore(iset, j) <= 9 Then
                    g_2Dgraphdata(ndisp + 1, 5) = gs_varname(2 * iset + j) & "： " & Format(mscore(iset, j), "")
                Else
                    g_2Dgraphdata(ndisp + 1, 5) = gs_varname(2 * iset + j) & "：" & Format(mscore(iset, j), "")
                End If
                ' Label size shrinks slowly with the panel: rscale 1/2 gives about 12*0.785=9.4.
                g_2Dgraphdata(ndisp + 1, 6) = 12 * rscale ^ 0.35
                ndisp = ndisp + 1
            Next j
        Next iset
        ' displayed counts records across all sets in order, so frames step through set 1 to its
        ' end, then set 2, and so on.
        Dim displayed As Integer = 1
        For iset = 0 To setno - 1
            ' hangeki counts points by both sides in this set; ia holds each side's current run of
            ' consecutive points.
            Dim hangeki As Integer = 0
            ia(0) = 0
            ia(1) = 0
            mscore(iset, 0) = 0
            mscore(iset, 1) = 0
            For i = 0 To gs_recnumber(0) - 1
                For j = 0 To 1
                    ' An empty cell means that side did not score on this record.
                    If Not CStr(gs_data(i, 2 * iset + j)) = "" Then
                        If mscore(iset, j) < CDbl(gs_data(i, 2 * iset + j)) Then
                            mscore(iset, j) = CInt(CDbl(gs_data(i, 2 * iset + j)))
                        End If
                        '得点表示
                        g_2Dgraphdata(ndisp + 1, 0) = 1
                        g_2Dgraphdata(ndisp + 1, 1) = -2
                        g_2Dgraphdata(ndisp + 1, 2) = &HFF00FF
                        g_2Dgraphdata(ndisp + 1, 3) = xg(iset, j, 0)
                        g_2Dgraphdata(ndisp + 1, 4) = yg(iset, j, 0)
                        g_2Dgraphdata(ndisp + 1, 5) = (hangeki + 1) / 50 * rscale
                        g_2Dgraphdata(ndisp + 1, 6) = 1
                        hangeki += 1
                        ndisp = ndisp + 1
                        ' On a consecutive point by the same side, a second type -2 entry at the
                        ' side's other corner is sized by the score value, with a colour chosen by
                        ' side.
                        If ia(j) >= 1 Then
                            g_2Dgraphdata(ndisp + 1, 0) = 1
                            g_2Dgraphdata(ndisp + 1, 1) = -2
                            If j = 0 Then
                                g_2Dgraphdata(ndisp + 1, 2) = &HFF0000
                            Else
                                g_2Dgraphdata(ndisp + 1, 2) = &HFF
                            End If
                            g_2Dgraphdata(ndisp + 1, 3) = xg(iset, j, 1)
                            g_2Dgraphdata(ndisp + 1, 4) = yg(iset, j, 1)
                            g_2Dgraphdata(ndisp + 1, 5) = CDbl(gs_data(i, 2 * iset + j)) / 25 * rscale
                            g_2Dgraphdata(ndisp + 1, 6) = 1
                            ndisp = ndisp + 1
                            '連続長方形
                            If displayed = stepno And ia(j) = 1 Then
                                g_2Dgraphdata(ndisp + 1, 0) = 1
                                g_2Dgraphdata(ndisp + 1, 1) = 2
                                g_2Dgraphdata(ndisp + 1, 2) = &HFF00
                                g_2Dgraphdata(ndisp + 1, 3) = xg(iset, j, 0)
                                g_2Dgraphdata(ndisp + 1, 4) = yg(iset, j, 0)
                                g_2Dgraphdata(ndisp + 1, 5) = xg(iset, j, 1)
                                g_2Dgraphdata(ndisp + 1, 6) = yg(iset, j, 1)
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                                ndisp = ndisp + 1
                            End If
                            ia(j) = ia(j) + 1
                            ia(1 - j) = 0
                        ElseIf ia(j) = 0 Then
                            '連続長方形前の打点
                            If displayed = stepno And ia(1 - j) >= 2 Then
                                g_2Dgraphdata(ndisp + 1, 0) = 1
                                g_2Dgraphdata(ndisp + 1, 1) = 2
                                g_2Dgraphdata(ndisp + 1, 2) = &HFF00
                                g_2Dgraphdata(ndisp + 1, 3) = xg(iset, 1 - j, 1)
                                g_2Dgraphdata(ndisp + 1, 4) = yg(iset, 1 - j, 1)
                                g_2Dgraphdata(ndisp + 1, 5) = xg(iset, j, 0)
                                g_2Dgraphdata(ndisp + 1, 6) = yg(iset, j, 0)
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                                ndisp = ndisp + 1
                            End If
                            '連続長方形
                            If displayed = stepno Then
                                g_2Dgraphdata(ndisp + 1, 0) = 1
                                g_2Dgraphdata(ndisp + 1, 1) = 2
                                g_2Dgraphdata(ndisp + 1, 2) = &HFF00
                                g_2Dgraphdata(ndisp + 1, 3) = xg(iset, 0, 0)
                                g_2Dgraphdata(ndisp + 1, 4) = yg(iset, 0, 0)
                                g_2Dgraphdata(ndisp + 1, 5) = xg(iset, 1, 0)
                                g_2Dgraphdata(ndisp + 1, 6) = yg(iset, 1, 0)
                                g_2Dgraphdata(ndisp + 1, 7) = 2
                                ndisp = ndisp + 1
                            End If
                            ia(j) = 1
                            ia(1 - j) = 0
                        End If
                    End If
                Next j
                ' Once the frame's record is processed, remaining records and sets are skipped;
                ' sets not yet reached keep their earlier mscore values.
                If displayed >= stepno Then
                    GoTo disp_anim_show
                Else
                    displayed += 1
                End If
            Next i
        Next iset
disp_anim_show:
        ' Score labels sit at row 6*iset+3*j+3 and take the scores counted for this frame.
        For iset = 0 To setno - 1
            For j = 0 To 1
                If mscore(iset, j) <= 9 Then
                    g_2Dgraphdata(6 * iset + 3 * j + 3, 5) = gs_varname(2 * iset + j) & "： " & Format(mscore(iset, j), "")
                Else
                    g_2Dgraphdata(6 * iset + 3 * j + 3, 5) = gs_varname(2 * iset + j) & "：" & Format(mscore(iset, j), "")
                End If
            Next j
        Next iset
        ' The first frame of a run replaces any open view with a new frmView2D. Later frames,
        ' including repeated tim=0 frames when speed is 0, reload the model into the existing
        ' view.
        If tim = 0 And start = 0 Then
            start = 1
            If Not IsNothing(g_frmView2D) Then
                g_frmView2D.Dispose()
            End If
            g_frmView2D = New frmView2D()
        Else
            g_frmView2D.set_model2D()
        End If
        g_frmView2D.pctGraph.Refresh()
        Return 0
' Any runtime error stops the animation and returns 1 with a message; Timer1_Tick ignores the
' return value.
disp_anim_err:
        Timer1.Stop()
        Timer1.Enabled = False
        disp_anim = 1
        g_message = "動画の設定に問題があります。(disp_anim)"
    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        disp_anim()
        ' Each 0.1 of tim is one record, so speed 2 advances two records per tick.
        tim += 0.1 * speed
        ' Closing the view window stops the animation.
        If IsNothing(g_frmView2D) Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' Toggles pause and resume, and does nothing until a view window exists.
        If IsNothing(g_frmView2D) Then Exit Sub
        If graphdisp = 0 Then
            graphdisp = 1
            Timer1.Enabled = True
            Timer1.Start()
        ElseIf graphdisp = 1 Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub cmdAnim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnim.Click
        On Error GoTo anim_err
        g_message = "処理できません。"
        Dim ret As Integer = 0
        ret = stat_makedata(100)
        If ret = 1 Then GoTo anim_err
        '*** データに偶数データありか？ ***
        If Not gs_varnumber Mod 2 = 1 Then
            setno = gs_varnumber / 2
            ' Sized (set, side); ReDim also zeroes the scores before the first frame.
            ReDim mscore(setno - 1, 1)
            Timer1.Stop()
            ret = set_init()
            If ret = 1 Then GoTo anim_err
            ret = set_center()
            If ret = 1 Then GoTo anim_err
            ' Val gives 0 for non-numeric text, which keeps tim at 0, so the first frame repeats
            ' on every tick.
            speed = Val(txtSpeed.Text)
            Timer1.Enabled = True
            graphdisp = 1
            tim = 0
            ' tim=0 with start=0 makes the first tick create a new view window.
            start = 0
            Timer1.Start()
            Exit Sub
        Else
            g_message = "データは偶数選んで下さい。"
        End If
anim_err:
        ' g_message holds the message set by the step that failed, or the default set at the
        ' start.
        MsgBox(g_message, vbExclamation)
    End Sub

End Class
