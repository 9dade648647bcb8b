' Runs the animation for a 3D geometry script and shows help for its syntax. cmdRep_Click rebuilds
' the animation state through set_init, get_filevar and set_data, then starts Timer1. Each Timer1
' tick draws one frame and advances the shared time value tim. Timer2 steps through the data
' pages: it loads each page's first column into txtProg as a new script and replays it through
' cmdRep_Click. graphdisp records whether Timer1 is running and is shared by both timers and the
' stop button.
Option Compare Text
Partial Public Class frmGeoAnim3D
    Inherits System.Windows.Forms.Form


    ''frm3D starttime, stoptime

    Private Sub cmdRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRep.Click
        On Error GoTo L1

        ' g_message is set before any step runs, so both a raised error and a step returning 1
        ' reach L1 with a message. The text differs when txtData is empty, prompting the user to
        ' name a data page.
        If txtData.Text = "" Then
            g_message = "処理できません。データがある場合は、データページを指定して下さい。"
        Else
            g_message = "処理できません。"
        End If

        speed = Val(txtSpeed.Text)

        ' Timer1 is stopped before the rebuild so that no tick draws from state that is only
        ' partly set up.
        Timer1.Stop()
        ndiv = Val(txtDiv.Text)

        Dim i As Integer

        ' The three setup steps run in this order, and each returns 1 on failure; the first
        ' failure skips the rest.
        i = set_init()
        If i = 1 Then GoTo L1

        i = get_filevar()
        If i = 1 Then GoTo L1

        i = set_data()
        If i = 1 Then GoTo L1

        ' graphdisp = 1 marks the animation as running, which cmdStop_Click uses to toggle pause.
        ' tim and start restart the clock from zero.
        graphdisp = 1
        dispmode = "0"
        Timer1.Enabled = True
        tim = 0
        start = 0 ''frm3D starttime, stoptime
        Timer1.Start()
        Return

' L1 handles both errors and failed steps and leaves Timer1 disabled, which Timer2_Tick checks
' before it resumes page cycling.
L1:
        Timer1.Stop()
        Timer1.Enabled = False
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Draws the current frame, then advances the clock by 0.1 * speed per tick. When timeindep is
    ''' 1 the clock stays still, and stopping and re-enabling the timer only restarts its interval.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        disp_result_anim()
        If timeindep = 1 Then
            Timer1.Stop()
            Timer1.Enabled = True
        Else
            ' With speed 2 and playback 1, tim runs 0, 0.2, 0.4 and so on. Once it reaches about
            ' 1.0, the next tick sets it back to 0 and the animation loops.
            If tim >= playback Then
                tim = 0
            Else
                tim = tim + 0.1 * speed
            End If
            ' When the view window has been closed, both timers stop and the running flags are
            ' cleared, so no later tick draws into a missing form.
            If IsNothing(g_frmView3D) Then
                graphdisp = 0
                Timer1.Stop()
                Timer1.Enabled = False
                start2 = 0
                Timer2.Stop()
                Timer2.Enabled = False
            End If
        End If
    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' Pausing has no meaning without an open view window. Pausing does not reset tim, so
        ' resuming continues from the same time.
        If IsNothing(g_frmView3D) Then Return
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

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        'dataページごとに、progから読んで描画してゆく

        Dim i As Integer
        On Error GoTo L0

        ' tim2 counts ticks, and a page is loaded only when that count is 0.
        If tim2 = 0 Then
            ' The page named in txtData (1-based) is the data page itself and is skipped. For
            ' example, when txtData is 2, page index 1 is passed over.
            If cpage = Val(txtData.Text) - 1 Then
                cpage = (cpage + 1) Mod g_pagenumber
            End If
            Dim S As String = ""
            ' Joins rows 1 to g_rownumber(cpage) of column 1 with g_crlf and leaves no newline
            ' after the last row.
            For i = 1 To g_rownumber(cpage)
                If i < g_rownumber(cpage) Then
                    S = S & g_grid(cpage, i, 1) & g_crlf
                Else
                    S = S & g_grid(cpage, i, 1)
                End If
            Next i
            txtProg.Text = S

            ' This rebuilds and restarts the animation from the new script. Timer2 waits while
            ' cmdRep_Click runs, so no tick reloads the page under its message box; a bad page
            ' leaves Timer1 stopped and ends page cycling, as set_data does.
            Timer2.Stop()
            cmdRep_Click(sender, e)
            If Timer1.Enabled Then Timer2.Start()
            ' cpage wraps modulo g_pagenumber, so after the last page the cycle returns to page 0.
            cpage = (cpage + 1) Mod g_pagenumber
        End If

        ' When txtDTime is 3, tim2 runs 0, 1, 2, 0, so a new page loads every third tick.
        tim2 = (tim2 + 1) Mod Val(txtDTime.Text) 'ファイルの読み込み時間間隔
        Return
L0:
        Timer2.Stop()
        Timer2.Enabled = False
    End Sub

    ''' <summary>
    ''' Writes the script syntax reference line by line through resprint, then opens a result window
    ''' to show it.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim S As String
        S = "3次元幾何アニメーション" : resprint(S)
        S = "" : resprint(S)
        S = "描画範囲変更" : resprint(S)
        S = "  rangex xmin, xmax （rangey ymin, ymax / rangez zmin,zmax）" : resprint(S)
        S = "  range min, max   'すべての軸の変更" : resprint(S)
        S = "時間変数（time=0,1,2,…）" : resprint(S)
        S = "  time" : resprint(S)
        S = "定義" : resprint(S)
        S = "  set 変数名 = 定義式（rndを含む式の初期設定）" : resprint(S)
        S = "  define 変数名 = 定義式" : resprint(S)
        S = "ループ（動く変数名はlp=0,1,2,…）" : resprint(S)
        S = "  loop 回数" : resprint(S)
        S = "    図形描画" : resprint(S)
        S = "  endloop" : resprint(S)
        S = "  注）loop の中の$xのような$付き変数は、指定ページのファイルから読み込みます。" : resprint(S)
        S = "" : resprint(S)
        S = "面図形表示モード" : resprint(S)
        S = "　paint mode    mode 1:面と縁, 2:面のみ, 3:縁のみ　デフォルトは面と縁" : resprint(S)
        S = "描画開始・終了時間（秒）" : resprint(S)
        S = "  starttime 秒" : resprint(S)
        S = "  stoptime 秒" : resprint(S)
        S = "描画条件" : resprint(S)
        S = "  disp 式    式≧0 のときそれ以降を描画" : resprint(S)
        S = "背景黒色" : resprint(S)
        S = "  black" : resprint(S)
        S = "描画繰り返し" : resprint(S)
        S = "  playback 時間(秒)" : resprint(S)
        S = "座標軸描画" : resprint(S)
        S = "  axis" : resprint(S)
        S = "図形カットモード" : resprint(S)
        S = "  cutmode" : resprint(S)
        S = "初期角度指定" : resprint(S)
        S = "  angle 角度(度)" : resprint(S)

        S = "" : resprint(S)
        S = "小さな球体  tr:不透明度" : resprint(S)
        S = "  ball (x, y, z), r, color [, tr]" : resprint(S)
        S = "大きな球体  theta:傾き(度) phi:向き(度) rot:回転(度/秒) tdiv:theta方向分割数 pdiv:phi方向分割数" : resprint(S)
        S = "  spher (x, y, z), r, color [, theta, phi, rot, tdiv, pdiv, tr]" : resprint(S)
        S = "三角形" : resprint(S)
        S = "  tri (x1, y1, z1)-(x2, y2, z2,)-(x3,y3,z3), color, tr" : resprint(S)
        S = "正n角形 n:正n角形 rdiv:r方向分割数" : resprint(S)
        S = "  poly (x, y, z), r, n, color [, theta, phi, rot, rdiv, tr]" : resprint(S)
        S = "小さな直方体(描画に多少の乱れが生じる)" : resprint(S)
        S = "  box (x, y, z), wx, wy, wz, color [, theta, phi, rot, tr]" : resprint(S)
        S = "連結 mode: 1:細線 2:太線 3:矢印 4:太矢印 5:バネ" : resprint(S)
        S = "  connect (x1, y1, z1)-(x2, y2, z2), color [, mode, バネ半径/矢印長さ]" : resprint(S)
        S = "関数　func x=f(y, z), func y=f(z, x) も可" : resprint(S)
        S = "  func z=f(x, y), color [, xmin, ymin, xmax, ymax, div, tr]" : resprint(S)
        S = "  func f(x, y), color [, xmin, ymin, xmax, ymax, div, tr]" : resprint(S)
        S = "パラメータ曲線［0<=u<=1］ mode 1:細線 2:太線 3:矢印 4:太矢印, r:矢印長さ" : resprint(S)
        S = "  param1 (x(u), y(u), z(u)), color [, mode, div, r]" : resprint(S)
        S = "パラメータ曲面 [0<=u,v<=1]" : resprint(S)
        S = "  param2 (x(u,v), y(u,v), z(u,v)), color [, div1, div2, tr]" : resprint(S)
        S = "文字列  文字列の中に<変数名>も可  color=image1-10" : resprint(S)
        S = "  string (x,y,z), ""文字列"", color [, size, ""format1"", ""format2"", … ]" : resprint(S)
        S = "  または print (x,y,z), ""文字列"", color [, size, ""format1"", ""format2"", … ]" : resprint(S)

        g_restextcaption = "解説"
        ' Any earlier help window is disposed first, so only one exists. The new one is 520 by 300
        ' and centred in the MDI parent.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2

    End Sub

    Private Sub cmdColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColor.Click
        Dim COL As Color
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            COL = ColorDialog1.Color
            pctColor.BackColor = COL
            ' In label text a single & marks a mnemonic, so && shows one &. X6 gives six hex
            ' digits, with leading zeros.
            lblColor.Text = "&&H" & Format(color_to_int(COL), "X6")
        End If

    End Sub
    Private Sub cmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImage.Click
        g_frmSelImage = New frmSelImage
    End Sub

    Private Sub chkReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReadOnly.CheckedChanged
        If chkReadOnly.Checked = True Then
            ' In read-only mode the button that copies back to the grid is disabled.
            cmdToGrid.Enabled = False
        ElseIf chkReadOnly.Checked = False Then
            cmdToGrid.Enabled = True
        End If
    End Sub
    Private Sub cmdReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReturn.Click
        ' Restores the script text saved in screentext, replacing whatever Timer2 or the user put
        ' in txtProg.
        txtProg.Text = screentext
    End Sub

End Class
