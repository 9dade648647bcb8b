' Event handlers of the 3D view form that turn menu clicks, mouse drags, wheel turns, trackbar
' moves and timer ticks into changes of shared form-level drawing state and then ask for a
' repaint. pctGraph_Paint is where the drawing happens. It clears the surface and picks one
' drawing routine by g_3Dgraphtype, and those routines read the state the handlers set. Copy and
' Save set copymode first, so the next paint goes into a fresh bitmap held in pctGraph.Image
' instead of only to the screen. The timers drive animations by changing theta3, procmax or
' actionparam on each tick and repainting.
Option Compare Text

Imports System.Drawing.Drawing2D

Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the first entry of g_model into the form's mp array, then runs change_3Ddata and
    ''' rep_model on it. Returns 0 on success. Returns 1 on a runtime error or when either of those
    ''' calls returns 1, and in that case it also sets g_message.
    ''' </summary>
    Function disp_model() As Integer
        On Error GoTo L1

        ' mp gets exactly dispno entries. When n is 0, ReDim mp(-1) gives an empty array and the
        ' loop body never runs.
        dispno = g_model(0).n
        ReDim mp(dispno - 1)
        Dim i, j, k, data2 As Integer
        For i = 0 To dispno - 1
            mp(i).no = g_model(0).mp(i).no
            mp(i).c = g_model(0).mp(i).c
            ' Every copied entry starts with trans at 1, whatever the source entry held.
            mp(i).trans = 1
            ' A count of 1 or more means that many points in gp. The values -1 and -99 mean a
            ' single point plus extra data: r for -1, and st with fsize fixed at 12 for -99. Any
            ' other count, including 0, leaves gp unallocated.
            If mp(i).no >= 1 Then
                ReDim mp(i).gp(mp(i).no - 1)
                For j = 0 To mp(i).no - 1
                    mp(i).gp(j).x1 = g_model(0).mp(i).gp(j).x1
                    mp(i).gp(j).x2 = g_model(0).mp(i).gp(j).x2
                    mp(i).gp(j).x3 = g_model(0).mp(i).gp(j).x3
                    ' A point whose x3 equals this exact value zeroes the entry's count and stops
                    ' the copy. For example, with no = 4 and the third point marked, no becomes 0
                    ' while gp keeps four slots, of which only the first three are filled.
                    If mp(i).gp(j).x3 = -9.99999999E+99 Then
                        mp(i).no = 0
                        Exit For
                    End If
                Next
            Else
                If mp(i).no = -1 Then
                    ReDim mp(i).gp(0)
                    mp(i).gp(0).x1 = g_model(0).mp(i).gp(0).x1
                    mp(i).gp(0).x2 = g_model(0).mp(i).gp(0).x2
                    mp(i).gp(0).x3 = g_model(0).mp(i).gp(0).x3
                    mp(i).r = g_model(0).mp(i).r
                Else
                    If mp(i).no = -99 Then
                        ReDim mp(i).gp(0)
                        mp(i).gp(0).x1 = g_model(0).mp(i).gp(0).x1
                        mp(i).gp(0).x2 = g_model(0).mp(i).gp(0).x2
                        mp(i).gp(0).x3 = g_model(0).mp(i).gp(0).x3
                        mp(i).st = g_model(0).mp(i).st
                        mp(i).fsize = 12
                    End If
                End If
            End If
        Next i

        ' Conversion runs only after the whole copy. maxdispno is recorded after it succeeds and
        ' before rep_model is called.
        data2 = change_3Ddata()
        If data2 = 1 Then
            GoTo L1
        Else
            maxdispno = dispno
            data2 = rep_model()
            If data2 = 1 Then
                GoTo L1
            Else
                disp_model = 0
            End If
        End If
        Exit Function
' Both paths end here: runtime errors caught by On Error and the failure code 1 from either
' helper.
L1:
        disp_model = 1
        g_message = "関数グラフの描画に問題があります。(disp_model)"
    End Function

    Private Sub pctGraph_MouseEnter(sender As Object, e As EventArgs) Handles pctGraph.MouseEnter
        ' Gives the picture box focus when the pointer enters, so it receives MouseWheel events,
        ' which WinForms sends only to the focused control.
        pctGraph.Focus()
    End Sub

    Private Sub pctGraph_MouseWheel(sender As Object, e As MouseEventArgs) Handles pctGraph.MouseWheel
        Dim k As Integer
        k = e.Delta
        ' vplen moves by Delta times mwheel. One forward notch reports Delta 120, so with mwheel
        ' 0.5, vplen grows by 60.
        vplen = vplen + k * mwheel
        pctGraph.Refresh()
    End Sub
    ''' <summary>
    ''' Draws to e.Graphics normally. When copymode is 1, this one paint instead goes into a new
    ''' bitmap the size of the control, and copymode is reset so later paints draw straight to the
    ''' screen again.
    ''' </summary>
    Private Sub pctGraph_Paint(sender As Object, e As PaintEventArgs) Handles pctGraph.Paint
        Dim data2 As Integer
        Dim bmapg As Graphics = Nothing
        On Error GoTo L0

        gimage = e.Graphics
        If copymode = 1 Then
            Dim bmap As New Bitmap(pctGraph.Width, pctGraph.Height)
            Dim oldimage As Image = pctGraph.Image
            pctGraph.Image = bmap
            ' The old image is disposed only after the new bitmap is assigned, so the control
            ' never holds a disposed image.
            If oldimage IsNot Nothing Then oldimage.Dispose()
            bmapg = Graphics.FromImage(pctGraph.Image)
            gimage = bmapg
            copymode = 0
        End If

        ' The whole control area is filled white before any drawing routine runs.
        mybrush.Color = Color.White
        gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
        gimage.SmoothingMode = SmoothingMode.AntiAlias

        ' Types 2, 6, 7, 8 and 9 each have their own routine. Types 1, 3, 4, 5, 10 to 15, 23, -1
        ' and -2 all use disp_model3d_new. Any other value leaves only the white fill.
        If g_3Dgraphtype = 1 Then
            data2 = disp_model3d_new()
        ElseIf g_3Dgraphtype = 2 Then
            data2 = disp_model3d()
        ElseIf g_3Dgraphtype = 3 Or g_3Dgraphtype = 23 Or g_3Dgraphtype = -1 Or g_3Dgraphtype = -2 Or g_3Dgraphtype = 15 Then
            data2 = disp_model3d_new()
        ElseIf g_3Dgraphtype = 4 Then
            data2 = disp_model3d_new()
        ElseIf g_3Dgraphtype = 5 Then
            data2 = disp_model3d_new()
        ElseIf g_3Dgraphtype = 6 Then
            data2 = disp_multimodel()
        ElseIf g_3Dgraphtype = 7 Then
            data2 = disp_modelbar()
        ElseIf g_3Dgraphtype = 8 Then
            data2 = disp_hebiline()
        ElseIf g_3Dgraphtype = 9 Then
            data2 = disp_model()
        ElseIf g_3Dgraphtype = 10 Then
            data2 = disp_model3d_new()
        ElseIf g_3Dgraphtype = 11 Then
            data2 = disp_model3d_new()
        ElseIf g_3Dgraphtype = 12 Then
            data2 = disp_model3d_new()
        ElseIf g_3Dgraphtype = 13 Or g_3Dgraphtype = 14 Then
            data2 = disp_model3d_new()
        End If

        If data2 = 1 Then
        Else
        End If
' Reached both after normal drawing and after an error. The Graphics made for the bitmap is
' disposed on both paths, while the bitmap itself stays in pctGraph.Image.
L0:
        If bmapg IsNot Nothing Then bmapg.Dispose()
    End Sub

    Private Sub pctGraph_MouseDown(sender As Object, e As MouseEventArgs) Handles pctGraph.MouseDown
        ' The left button starts drag mode 1 and the right button starts mode 2, each with its own
        ' anchor point. Other buttons leave rotationmode unchanged.
        If e.Button = MouseButtons.Left Then
            mousex = e.X
            mousey = e.Y
            rotationmode = 1
        ElseIf e.Button = MouseButtons.Right Then
            mouserx = e.X
            mousery = e.Y
            rotationmode = 2
        End If
    End Sub

    Private Sub pctGraph_MouseMove(sender As Object, e As MouseEventArgs) Handles pctGraph.MouseMove
        If rotationmode = 1 Then
            ' The anchor moves to the current point on every move, so each delta counts from the
            ' last move event, not from the press. For example, pressing at (100,50) and moving to
            ' (104,47) gives 4 and -3, and a further move to (106,47) gives 2 and 0.
            mousedx = e.X - mousex
            mousedy = e.Y - mousey
            mousex = e.X
            mousey = e.Y
            pctGraph.Refresh()
        ElseIf rotationmode = 2 Then
            mousedrx = e.X - mouserx
            mousedry = e.Y - mousery
            mouserx = e.X
            mousery = e.Y
            pctGraph.Refresh()
        End If
    End Sub

    Private Sub pctGraph_MouseUp(sender As Object, e As MouseEventArgs) Handles pctGraph.MouseUp
        ' Releasing any button ends either drag mode.
        rotationmode = 0
    End Sub

    Private Sub frmView3D_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel

    End Sub

    Private Sub M_F_Save_Click(sender As Object, e As EventArgs) Handles M_F_Save.Click
        Dim filnam2 As String
        On Error GoTo L0

        ' Forces a repaint into pctGraph.Image before the dialog opens, so the saved file holds
        ' the current view.
        copymode = 1
        Me.Refresh()

        SaveFileDialog1.Filter = _
            "ビットマップファイル(*.bmp)|*.bmp|" & _
            "JPEGファイル(*.jpg)|*.jpg|" & _
            "GIFファイル(*.gif)|*.gif|" & _
            "PNGファイル(*.png)|*.png|" & _
            "すべてのファイル(*.*)|*.*"

        'ダイアログを表示する
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            'OKボタンがクリックされたとき、選択された名前を取得する
            filnam2 = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If

        If filnam2 <> "" Then
            ' The format comes from the last three characters of the name, compared in upper case,
            ' so "plot.Png" saves as PNG. A four-letter extension such as .jpeg ends in "PEG" and
            ' gets the refusal message.
            If UCase(SRight(filnam2, 3)) = "JPG" Then
                pctGraph.Image.Save(filnam2, System.Drawing.Imaging.ImageFormat.Jpeg)
            ElseIf UCase(SRight(filnam2, 3)) = "GIF" Then
                pctGraph.Image.Save(filnam2, System.Drawing.Imaging.ImageFormat.Gif)
            ElseIf UCase(SRight(filnam2, 3)) = "BMP" Then
                pctGraph.Image.Save(filnam2, System.Drawing.Imaging.ImageFormat.Bmp)
            ElseIf UCase(SRight(filnam2, 3)) = "PNG" Then
                pctGraph.Image.Save(filnam2, System.Drawing.Imaging.ImageFormat.Png)
            Else
                MsgBox("このファイル形式での保存はできません。", vbExclamation)
                Exit Sub
            End If
        End If

        Exit Sub
L0:
        ' Any error while saving ends here, and the message names the chosen file.
        MsgBox(filnam2 & "に書き込めません", vbExclamation)
    End Sub

    Private Sub M_F_eXit_Click(sender As Object, e As EventArgs) Handles M_F_eXit.Click
        ' Disposing the form closes its window.
        Me.Dispose()
    End Sub

    Private Sub M_E_Copy_Click(sender As Object, e As EventArgs) Handles M_E_Copy.Click
        ' The forced repaint of pctGraph itself fills pctGraph.Image, and the clipboard then
        ' receives that bitmap.
        copymode = 1
        pctGraph.Refresh()
        ' The second argument True keeps the bitmap on the clipboard after the application exits.
        Clipboard.SetDataObject(pctGraph.Image, True)
    End Sub

    Private Sub M_C_Back_Click(sender As Object, e As EventArgs) Handles M_C_Back.Click
        ' Toggles between 0 and 1. Any other value becomes 0.
        If backcolormode = 0 Then
            backcolormode = 1
        Else
            backcolormode = 0
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub M_E_Data_Click(sender As Object, e As EventArgs) Handles M_E_Data.Click
        On Error GoTo L0

        g_resgridrow = graphrow3D
        g_resgridcol = graphcol3D

        ' The bounds are inclusive, so the grid is (graphrow3D+1) by (graphcol3D+1). If
        ' graphdata3D is smaller than that, the error branch shows a message.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        Dim i, j As Integer
        For i = 0 To g_resgridrow
            For j = 0 To g_resgridcol
                g_resgriddata(i, j) = graphdata3D(i, j)
            Next
        Next
        g_resgridcaption = "描画データ"

        ' Any existing result grid form is disposed and replaced by a new one, so only one stays
        ' referenced by g_frmResultGrid.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Exit Sub

L0:
        MsgBox("処理できません。", vbExclamation)
    End Sub

    Private Sub M_C_Zaxis_Click(sender As Object, e As EventArgs) Handles M_C_Zaxis.Click
        ' forecolormode selects the coloring: 0 here, 1 for Z, 2, 3, 5 for X, and 4 and 6 from the
        ' combo boxes. M_A_Neon accepts only 1 or 4.
        forecolormode = 1
        pctGraph.Refresh()
    End Sub

    Private Sub M_C_Xaxis_Click(sender As Object, e As EventArgs) Handles M_C_Xaxis.Click
        forecolormode = 5
        pctGraph.Refresh()
    End Sub

    Private Sub M_C_Default_Click(sender As Object, e As EventArgs) Handles M_C_Default.Click
        forecolormode = 0
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_S_500_Click(sender As Object, e As EventArgs) Handles M_V_S_500.Click
        ' Me.Refresh repaints the whole form, including pctGraph. gscale also sets the range of
        ' the random offsets in M_A_Crash.
        gscale = 500
        Me.Refresh()
    End Sub

    Private Sub M_V_S_600_Click(sender As Object, e As EventArgs) Handles M_V_S_600.Click
        gscale = 600
        Me.Refresh()
    End Sub

    Private Sub M_V_S_700_Click(sender As Object, e As EventArgs) Handles M_V_S_700.Click
        gscale = 700
        Me.Refresh()
    End Sub

    Private Sub M_V_S_800_Click(sender As Object, e As EventArgs) Handles M_V_S_800.Click
        gscale = 800
        Me.Refresh()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If actrmode = 0 Then
            ' Each tick turns theta3 by about 0.0873 radians, which is 5 degrees, so 72 ticks make
            ' a full turn. actrmode 0 subtracts and 1 adds.
            theta3 = theta3 - 0.08726646259971639
        ElseIf actrmode = 1 Then
            theta3 = theta3 + 0.08726646259971639
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' procmax steps by 5 and wraps at graphrow3D. For example, with graphrow3D 12 the values
        ' run 0, 5, 10, 3, 8.
        procmax = (procmax + 5) Mod graphrow3D
        pctGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Returns n when it is zero or positive and 1 when it is negative. For example, -99 gives 1
    ''' and 0 gives 0.
    ''' </summary>
    Private Function setno(ByVal n As Integer) As Integer
        If n >= 0 Then
            setno = n
        Else
            setno = 1
        End If
    End Function
    ''' <summary>
    ''' Returns a 1 or 0 flag for whether n equals no.
    ''' </summary>
    Private Function setno2(ByVal n As Integer, ByVal no As Integer) As Integer
        If n = no Then
            setno2 = 1
        Else
            setno2 = 0
        End If
    End Function

    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' actionparam counts ticks from 0 to 35999 and then wraps to 0. Each animation handler
        ' resets it to 0 when it starts.
        actionparam = actionparam + 1
        If actionparam >= 36000 Then actionparam = 0

        pctGraph.Refresh()
    End Sub

    Private Sub M_A_XWave_Click(sender As Object, e As EventArgs) Handles M_A_XWave.Click
        actionparam = 0
        ' actionmode picks the animation: 1 to 7 from the animation items and 0 when stopped.
        ' Starting Timer3 again while it runs just lets it continue.
        actionmode = 1
        Timer3.Start()
    End Sub

    Private Sub M_A_YWave_Click(sender As Object, e As EventArgs) Handles M_A_YWave.Click
        actionparam = 0
        actionmode = 2
        Timer3.Start()
    End Sub

    Private Sub M_A_Bound_Click(sender As Object, e As EventArgs) Handles M_A_Bound.Click
        actionparam = 0
        actionmode = 3
        Timer3.Start()
    End Sub
    Private Sub M_A_Stop_Click(sender As Object, e As EventArgs) Handles M_A_Stop.Click
        actionparam = 0
        actionmode = 0

        ' Stops the animation timer and the rotation timer. Resetting actionmode to 0 stops the
        ' animation state.
        Timer3.Stop()
        Timer1.Stop()
    End Sub

    Private Sub M_A_Crash_Click(sender As Object, e As EventArgs) Handles M_A_Crash.Click
        actionparam = 0
        actionmode = 4

        ' Reseeds Rnd from the time of day, so each run gives different offsets.
        Randomize(-1)
        Randomize(DateAndTime.Timer)
        Dim i As Integer
        ' sep is sized by the current dispno. Each entry gets three offsets in the range 0 up to
        ' gscale*0.15. For example, with gscale 600 each offset is below 90.
        ReDim sep(dispno - 1)
        For i = 0 To dispno - 1
            sep(i).x1 = gscale * 0.15 * Rnd()
            sep(i).x2 = gscale * 0.15 * Rnd()
            sep(i).x3 = gscale * 0.15 * Rnd()
        Next i

        Timer3.Start()
    End Sub

    Private Sub M_A_RRotation_Click(sender As Object, e As EventArgs) Handles M_A_RRotation.Click
        actrmode = 0
        ' Timer1 then turns theta3 on every tick in the direction set by actrmode, until M_A_Stop
        ' stops it.
        Timer1.Enabled = True
    End Sub

    Private Sub M_A_LRotation_Click(sender As Object, e As EventArgs) Handles M_A_LRotation.Click
        actrmode = 1
        Timer1.Enabled = True
    End Sub

    Private Sub M_V_Axis_Click(sender As Object, e As EventArgs) Handles M_V_Axis.Click
        ' Toggles between 0 and 1. Any other value becomes 0.
        If graph_dispaxis3d = 0 Then
            graph_dispaxis3d = 1
        Else
            graph_dispaxis3d = 0
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_Range_Click(sender As Object, e As EventArgs) Handles M_V_Range.Click
        If graph_disprange3d = 0 Then
            graph_disprange3d = 1
        Else
            graph_disprange3d = 0
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub M_C_IColor_Click(sender As Object, e As EventArgs) Handles M_C_IColor.Click
        forecolormode = 2
        pctGraph.Refresh()
    End Sub

    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        ' Stored as a fraction from 0 to 1, so the slider position survives the Maximum changes
        ' made by the M_V_T items.
        trackratio1 = TrackBar1.Value / TrackBar1.Maximum
        pctGraph.Refresh()
    End Sub

    Private Sub TrackBar2_Scroll(sender As Object, e As EventArgs) Handles TrackBar2.Scroll
        trackratio2 = TrackBar2.Value / TrackBar2.Maximum
        pctGraph.Refresh()
    End Sub
    Private Sub M_V_H_1_Click(sender As Object, e As EventArgs) Handles M_V_H_1.Click
        ' No repaint is requested here. The factor only scales later wheel deltas. For example,
        ' 0.0002 times 120 gives 0.024 per notch.
        mwheel = 1
    End Sub

    Private Sub M_V_H_05_Click(sender As Object, e As EventArgs) Handles M_V_H_05.Click
        mwheel = 0.5
    End Sub

    Private Sub M_V_H_02_Click(sender As Object, e As EventArgs) Handles M_V_H_02.Click
        mwheel = 0.2
    End Sub

    Private Sub M_V_H_002_Click(sender As Object, e As EventArgs) Handles M_V_H_002.Click
        mwheel = 0.02
    End Sub

    Private Sub M_V_H_0002_Click(sender As Object, e As EventArgs) Handles M_V_H_0002.Click
        mwheel = 0.002
    End Sub

    Private Sub M_V_H_00002_Click(sender As Object, e As EventArgs) Handles M_V_H_00002.Click
        mwheel = 0.0002
    End Sub

    Private Sub M_C_ForeBack_Click(sender As Object, e As EventArgs) Handles M_C_ForeBack.Click
        ' Toggles between 0 and 1 and repaints.
        If forebackmode = 0 Then
            forebackmode = 1
        Else
            forebackmode = 0
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub M_C_Mono_Click(sender As Object, e As EventArgs) Handles M_C_Mono.Click
        forecolormode = 3
        pctGraph.Refresh()
    End Sub

    Private Sub M_A_Zoom_Click(sender As Object, e As EventArgs) Handles M_A_Zoom.Click
        actionparam = 0
        actionmode = 5

        Timer3.Start()
    End Sub

    Private Sub cmbColorz_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbColorz.SelectedIndexChanged
        ' The combo index becomes select_color, and forecolormode 4 applies it to the Z coloring.
        ' cmbColorx does the same with mode 6.
        cmbColorz.Text = CStr(cmbColorz.SelectedItem)
        select_color = cmbColorz.SelectedIndex
        forecolormode = 4
        pctGraph.Refresh()
    End Sub

    Private Sub cmbColorx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbColorx.SelectedIndexChanged
        cmbColorx.Text = CStr(cmbColorx.SelectedItem)
        select_color = cmbColorx.SelectedIndex
        forecolormode = 6
        pctGraph.Refresh()
    End Sub

    Private Sub M_A_Neon_Click(sender As Object, e As EventArgs) Handles M_A_Neon.Click
        ' Only coloring modes 1 and 4 allow this animation. Otherwise a message is shown and no
        ' timer starts.
        If forecolormode = 1 Or forecolormode = 4 Then
            actionparam = 0
            actionmode = 6

            Timer3.Start()
        Else
            MsgBox("Z値による色の塗り分けのとき利用できます。")
        End If
    End Sub

    Private Sub M_A_XYWave_Click(sender As Object, e As EventArgs) Handles M_A_XYWave.Click
        actionparam = 0
        actionmode = 7
        Timer3.Start()
    End Sub

    Private Sub F_C_Reverse_Click(sender As Object, e As EventArgs) Handles F_C_Reverse.Click
        ' Toggles between 0 and 1 and repaints.
        If reversemode = 0 Then
            reversemode = 1
        Else
            reversemode = 0
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_M_1_Click(sender As Object, e As EventArgs) Handles M_V_M_1.Click
        ' Sets rotratio without requesting a repaint.
        rotratio = 1
    End Sub

    Private Sub M_V_M_01_Click(sender As Object, e As EventArgs) Handles M_V_M_01.Click
        rotratio = 0.1
    End Sub

    Private Sub M_V_M_001_Click(sender As Object, e As EventArgs) Handles M_V_M_001.Click
        rotratio = 0.01
    End Sub

    Private Sub M_V_M_0001_Click(sender As Object, e As EventArgs) Handles M_V_M_0001.Click
        rotratio = 0.001
    End Sub

    Private Sub M_V_T_40_Click(sender As Object, e As EventArgs) Handles M_V_T_40.Click
        TrackBar1.Maximum = 40
        TrackBar1.TickFrequency = 4
        TrackBar1.LargeChange = 4
        TrackBar1.SmallChange = 1
        ' The new Value comes from the stored fraction and is truncated by Int. For example, a
        ' fraction of 0.33 gives 13 here and 66 in the 200 variant.
        TrackBar1.Value = Int(40 * trackratio1)

        TrackBar2.Maximum = 40
        TrackBar2.TickFrequency = 4
        TrackBar2.LargeChange = 4
        TrackBar2.SmallChange = 1
        TrackBar2.Value = Int(40 * trackratio2)
    End Sub

    Private Sub M_V_T_200_Click(sender As Object, e As EventArgs) Handles M_V_T_200.Click
        TrackBar1.Maximum = 200
        TrackBar1.TickFrequency = 10
        TrackBar1.LargeChange = 10
        TrackBar1.SmallChange = 1
        TrackBar1.Value = Int(200 * trackratio1)

        TrackBar2.Maximum = 200
        TrackBar2.TickFrequency = 10
        TrackBar2.LargeChange = 10
        TrackBar2.SmallChange = 1
        TrackBar2.Value = Int(200 * trackratio2)
    End Sub

    Private Sub MVD_2D_Click(sender As Object, e As EventArgs) Handles MVD_2D.Click
        ' graph_3Dmode is 0, 1 or 2 from these three items, and each one repaints at once.
        graph_3Dmode = 0
        pctGraph.Refresh()
    End Sub

    Private Sub MVD_3D_Click(sender As Object, e As EventArgs) Handles MVD_3D.Click
        graph_3Dmode = 1
        pctGraph.Refresh()
    End Sub

    Private Sub MVD_Color3D_Click(sender As Object, e As EventArgs) Handles MVD_Color3D.Click
        graph_3Dmode = 2
        pctGraph.Refresh()
    End Sub

    Private Sub MVS_SFrame_Click(sender As Object, e As EventArgs) Handles MVS_SFrame.Click
        ' graph_wframe3d is 0, 1 or 2 from the three MVS items.
        graph_wframe3d = 0
        pctGraph.Refresh()
    End Sub

    Private Sub MVS_Frame_Click(sender As Object, e As EventArgs) Handles MVS_Frame.Click
        graph_wframe3d = 1
        pctGraph.Refresh()
    End Sub

    Private Sub MVS_Surface_Click(sender As Object, e As EventArgs) Handles MVS_Surface.Click
        graph_wframe3d = 2
        pctGraph.Refresh()
    End Sub

    Private Sub MVF_1_Click(sender As Object, e As EventArgs) Handles MVF_1.Click
        ' Only graph type 23 allows this step setting. Any other type shows a message and changes
        ' nothing.
        If g_3Dgraphtype = 23 Then
        Else
            g_message = "3次元陰関数グラフのときに使用可能です。"
            MsgBox(g_message, vbExclamation)
            Exit Sub
        End If

        gr_fnd = 1
        ' gr_fnd is a step multiple. gr_fnmax is the number of steps across div, and each gr_fdiv
        ' entry is the axis range divided by div, times gr_fnd. For example, with div 60, a range
        ' from -3 to 3 and gr_fnd 2, gr_fnmax is 30 and gr_fdiv(0) is 0.2.
        gr_fnmax = g_axisdata.div / gr_fnd
        gr_fdiv(0) = (g_axisdata.xmax - g_axisdata.xmin) / g_axisdata.div * gr_fnd
        gr_fdiv(1) = (g_axisdata.ymax - g_axisdata.ymin) / g_axisdata.div * gr_fnd
        gr_fdiv(2) = (g_axisdata.zmax - g_axisdata.zmin) / g_axisdata.div * gr_fnd

        pctGraph.Refresh()
    End Sub

    Private Sub MVF_2_Click(sender As Object, e As EventArgs) Handles MVF_2.Click
        If g_3Dgraphtype = 23 Then
        Else
            g_message = "3次元陰関数グラフのときに使用可能です。"
            MsgBox(g_message, vbExclamation)
            Exit Sub
        End If

        gr_fnd = 2
        gr_fnmax = g_axisdata.div / gr_fnd
        gr_fdiv(0) = (g_axisdata.xmax - g_axisdata.xmin) / g_axisdata.div * gr_fnd
        gr_fdiv(1) = (g_axisdata.ymax - g_axisdata.ymin) / g_axisdata.div * gr_fnd
        gr_fdiv(2) = (g_axisdata.zmax - g_axisdata.zmin) / g_axisdata.div * gr_fnd

        pctGraph.Refresh()
    End Sub

    Private Sub MVF_3_Click(sender As Object, e As EventArgs) Handles MVF_3.Click
        If g_3Dgraphtype = 23 Then
        Else
            g_message = "3次元陰関数グラフのときに使用可能です。"
            MsgBox(g_message, vbExclamation)
            Exit Sub
        End If

        gr_fnd = 3
        gr_fnmax = g_axisdata.div / gr_fnd
        gr_fdiv(0) = (g_axisdata.xmax - g_axisdata.xmin) / g_axisdata.div * gr_fnd
        gr_fdiv(1) = (g_axisdata.ymax - g_axisdata.ymin) / g_axisdata.div * gr_fnd
        gr_fdiv(2) = (g_axisdata.zmax - g_axisdata.zmin) / g_axisdata.div * gr_fnd

        pctGraph.Refresh()
    End Sub

    Private Sub MVF_5_Click(sender As Object, e As EventArgs) Handles MVF_5.Click
        If g_3Dgraphtype = 23 Then
        Else
            g_message = "3次元陰関数グラフのときに使用可能です。"
            MsgBox(g_message, vbExclamation)
            Exit Sub
        End If

        gr_fnd = 5
        gr_fnmax = g_axisdata.div / gr_fnd
        gr_fdiv(0) = (g_axisdata.xmax - g_axisdata.xmin) / g_axisdata.div * gr_fnd
        gr_fdiv(1) = (g_axisdata.ymax - g_axisdata.ymin) / g_axisdata.div * gr_fnd
        gr_fdiv(2) = (g_axisdata.zmax - g_axisdata.zmin) / g_axisdata.div * gr_fnd

        pctGraph.Refresh()
    End Sub

    Private Sub MVR_Ratio100_Click(sender As Object, e As EventArgs) Handles MVR_Ratio100.Click
        ' radius_ratio is 1, 0.75 or 0.5 from the three MVR items.
        radius_ratio = 1
        pctGraph.Refresh()
    End Sub

    Private Sub MVR_Ratio075_Click(sender As Object, e As EventArgs) Handles MVR_Ratio075.Click
        radius_ratio = 0.75
        pctGraph.Refresh()
    End Sub

    Private Sub MVR_Ratio050_Click(sender As Object, e As EventArgs) Handles MVR_Ratio050.Click
        radius_ratio = 0.5
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_T_1000_Click(sender As Object, e As EventArgs) Handles M_V_T_1000.Click
        ' Same fraction-preserving rescale as the 40 and 200 variants, with a step of 50.
        TrackBar1.Maximum = 1000
        TrackBar1.TickFrequency = 50
        TrackBar1.LargeChange = 50
        TrackBar1.SmallChange = 1
        TrackBar1.Value = Int(1000 * trackratio1)

        TrackBar2.Maximum = 1000
        TrackBar2.TickFrequency = 50
        TrackBar2.LargeChange = 50
        TrackBar2.SmallChange = 1
        TrackBar2.Value = Int(1000 * trackratio2)
    End Sub

    Private Sub M_V_T_10_Click(sender As Object, e As EventArgs) Handles M_V_T_10.Click
        ' transp is 1, 0.5, 0.25 or 0.1 from these four items, and each one repaints.
        transp = 1
        pctGraph.Refresh()
    End Sub


    Private Sub M_V_T_5_Click(sender As Object, e As EventArgs) Handles M_V_T_5.Click
        transp = 0.5
        pctGraph.Refresh()
    End Sub


    Private Sub M_V_T_2_Click(sender As Object, e As EventArgs) Handles M_V_T_2.Click
        transp = 0.25
        pctGraph.Refresh()
    End Sub


    Private Sub M_V_T_1_Click(sender As Object, e As EventArgs) Handles M_V_T_1.Click
        transp = 0.1
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_DMode_Click(sender As Object, e As EventArgs) Handles M_V_DMode.Click
        ' Toggles between 0 and 1 and repaints.
        If graph_cutmode = 0 Then
            graph_cutmode = 1
        Else
            graph_cutmode = 0
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_Dash_Click(sender As Object, e As EventArgs) Handles M_V_Dash.Click
        ' Toggles between 0 and 1 and repaints.
        If graph_dashmode = 0 Then
            graph_dashmode = 1
        Else
            graph_dashmode = 0
        End If
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_LR_Left_Click(sender As Object, e As EventArgs) Handles M_V_LR_Left.Click
        ' lreye is 0 to 4 from the five M_V_LR items: 1 for Left, 2 for Right, 3 for CLeft, 4 for
        ' CRight and 0 for Both.
        lreye = 1
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_LR_CLeft_Click(sender As Object, e As EventArgs) Handles M_V_LR_CLeft.Click
        lreye = 3
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_LR_Right_Click(sender As Object, e As EventArgs) Handles M_V_LR_Right.Click
        lreye = 2
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_LR_CRight_Click(sender As Object, e As EventArgs) Handles M_V_LR_CRight.Click
        lreye = 4
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_LR_Both_Click(sender As Object, e As EventArgs) Handles M_V_LR_Both.Click
        lreye = 0
        pctGraph.Refresh()
    End Sub

    Private Sub M_V_Relativity_Click(sender As Object, e As EventArgs) Handles M_V_Relativity.Click
        ' Both branches zero relcolor, relspeed and reltheta. Turning on repaints first and then
        ' opens a new frmRelativity. Turning off disposes any existing one without repainting.
        If relmode = 0 Then
            relmode = 1
            relcolor = 0
            relspeed = 0
            reltheta = 0
            pctGraph.Refresh()
            g_frmRelativity = New frmRelativity
        Else
            relmode = 0
            relcolor = 0
            relspeed = 0
            reltheta = 0
            If Not IsNothing(g_frmRelativity) Then
                g_frmRelativity.Dispose()
            End If
        End If
    End Sub

End Class
