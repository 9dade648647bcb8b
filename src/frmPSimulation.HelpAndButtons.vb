' Holds the simulation form's button handlers and the structures used to store field-line and
' array data during a run. The help button writes the command reference line by line through
' resprint and then opens a new result-text window. The color and image buttons update the form or
' open a picker. The run path uses BackgroundWorker1: DoWork executes commandrep, and
' RunWorkerCompleted reads the shared flags quitmode and errormode to decide between an error
' message and starting Timer1 playback. The quit button only sets quitmode and closes the 3D view,
' so the completion handler depends on that flag being reset.
Option Strict Off
Option Explicit On
Imports CAnalysis.animutil

Partial Public Class frmPSimulation
    Inherits System.Windows.Forms.Form

#Region "frmPSimulationの宣言"


#End Region
#Region "フォーム内ボタン"

    ''' <summary>
    ''' Builds the command reference by passing one line at a time to resprint in display order.
    ''' Empty strings produce blank separator lines between sections. Once every line is written, it
    ''' replaces the shared result window, so the text must be fully queued before the window is
    ''' created.
    ''' </summary>
    Private Sub cmdExplain_Click(sender As Object, e As EventArgs) Handles cmdExplain.Click

        ' One variable is reused for every line and is overwritten before each resprint call.
        Dim strresult As String
        strresult = "3次元幾何シミュレーション"
        resprint(strresult)
        strresult = ""
        resprint(strresult)
        strresult = "描画範囲変更"
        resprint(strresult)
        strresult = "  rangex xmin, xmax （rangey ymin, ymax / rangez zmin,zmax）"
        resprint(strresult)
        strresult = "  range min, max   'すべての軸の変更"
        resprint(strresult)
        strresult = "時間変数（time=0,1,2,…）"
        resprint(strresult)
        strresult = "  time"
        resprint(strresult)
        strresult = "定義"
        resprint(strresult)
        strresult = "  set 変数名 = 定義式（rndを含む式の初期設定）"
        resprint(strresult)
        strresult = "  define 変数名 = 定義式"
        resprint(strresult)
        strresult = "ループ（動く変数名はlp=0,1,2,…）"
        resprint(strresult)
        strresult = "  loop 回数"
        resprint(strresult)
        strresult = "    図形描画"
        resprint(strresult)
        strresult = "  endloop"
        resprint(strresult)
        strresult = "  注）loop の中の$xのような$付き変数は、指定ページのファイルから読み込みます。"
        resprint(strresult)
        strresult = ""
        resprint(strresult)
        strresult = "面図形表示モード"
        resprint(strresult)
        strresult = "　paint mode    mode 1:面と縁, 2:面のみ, 3:縁のみ　デフォルトは面と縁"
        resprint(strresult)
        strresult = "描画開始・終了時間（秒）"
        resprint(strresult)
        strresult = "  starttime 秒"
        resprint(strresult)
        strresult = "  stoptime 秒"
        resprint(strresult)
        strresult = "描画条件"
        resprint(strresult)
        strresult = "  disp 式    式≧0 のときそれ以降を描画"
        resprint(strresult)
        strresult = "背景黒色"
        resprint(strresult)
        strresult = "  black"
        resprint(strresult)
        strresult = "描画繰り返し"
        resprint(strresult)
        strresult = "  playback 時間(秒)"
        resprint(strresult)
        strresult = "座標軸描画"
        resprint(strresult)
        strresult = "  axis"
        resprint(strresult)
        strresult = "図形カットモード"
        resprint(strresult)
        strresult = "  cutmode"
        resprint(strresult)
        strresult = "上下角度指定 角度に式も可能"
        resprint(strresult)
        strresult = "  angle 角度(度)"
        resprint(strresult)
        strresult = "左右角度指定 角度に式も可能"
        resprint(strresult)
        strresult = "  rotation 角度(度)"
        resprint(strresult)
        strresult = "小さな球体軌跡表示 表示される球体の数は指定された数÷球体数"
        resprint(strresult)
        strresult = "  plot 数"
        resprint(strresult)
        strresult = ""
        resprint(strresult)
        strresult = "小さな球体  tr:不透明度  ballnで軌道非描画"
        resprint(strresult)
        strresult = "  ball (x, y, z), r, color [, tr]"
        resprint(strresult)
        strresult = "大きな球体  theta:傾き(度) phi:向き(度) rot:回転(度) tdiv:theta方向分割数 pdiv:phi方向分割数"
        resprint(strresult)
        strresult = "  spher (x, y, z), r, color [, theta, phi, rot, tdiv, pdiv, tr]"
        resprint(strresult)
        strresult = "三角形"
        resprint(strresult)
        strresult = "  tri (x1, y1, z1)-(x2, y2, z2,)-(x3,y3,z3), color, tr"
        resprint(strresult)
        strresult = "正n角形 n:正n角形 rdiv:r方向分割数"
        resprint(strresult)
        strresult = "  poly (x, y, z), r, n, color [, theta, phi, rot, rdiv, tr]"
        resprint(strresult)
        strresult = "小さな直方体(描画に多少の乱れが生じる)"
        resprint(strresult)
        strresult = "  box (x, y, z), wx, wy, wz, color [, theta, phi, rot, tr]"
        resprint(strresult)
        strresult = "連結 mode: 1:細線 2:太線 3:矢印 4:太矢印 5:バネ"
        resprint(strresult)
        strresult = "  connect (x1, y1, z1)-(x2, y2, z2), color [, mode, バネ半径/矢印長さ]"
        resprint(strresult)
        strresult = "関数　func x=f(y, z), func y=f(z, x) も可"
        resprint(strresult)
        strresult = "  func z=f(x, y), color [, xmin, ymin, xmax, ymax, div, tr]"
        resprint(strresult)
        strresult = "  func f(x, y), color [, xmin, ymin, xmax, ymax, div, tr]"
        resprint(strresult)
        strresult = "パラメータ曲線［0<=u<=1］ mode 1:細線 2:太線 3:矢印 4:太矢印, r:矢印長さ"
        resprint(strresult)
        strresult = "  param1 (x(u), y(u), z(u)), color [, mode, div, r]"
        resprint(strresult)
        strresult = "パラメータ曲面 [0<=u,v<=1]"
        resprint(strresult)
        strresult = "  param2 (x(u,v), y(u,v), z(u,v)), color [, div1, div2, tr]"
        resprint(strresult)
        strresult = "文字列  文字列の中に<変数名>も可  color=image1-10"
        resprint(strresult)
        strresult = "  string (x,y,z), ""文字列"", color [, size, ""format1"", ""format2"", … ]"
        resprint(strresult)
        strresult = "  または print (x,y,z), ""文字列"", color [, size, ""format1"", ""format2"", … ]"
        resprint(strresult)
        strresult = "mcmc乱数発生 a:名前 f(x,y,z):密度関数（極座標r,th,phも可） n:発生個数"
        resprint(strresult)
        strresult = "             x0,y0,z0:乱数発生初期値"
        resprint(strresult)
        strresult = "mcmc a, f(x,y,z), n [,x0,y0,z0]"
        resprint(strresult)
        strresult = "  mcmc a, f(x,y,z), 10000"
        resprint(strresult)
        strresult = "  loop 10000"
        resprint(strresult)
        strresult = "    ball(ax,ay,az), 0.1, &H0"
        resprint(strresult)
        strresult = "  endloop"
        resprint(strresult)
        strresult = "    上は利用法です。実行の最初にデータが設定されます。"
        resprint(strresult)
        strresult = ""
        resprint(strresult)
        strresult = "シミュレーション用コマンド"
        resprint(strresult)
        strresult = "  simdiv 整数"
        resprint(strresult)
        strresult = "    1回の描画の間に何回の計算を行うかをプログラムから指定します。"
        resprint(strresult)
        strresult = "描画の中央指定"
        resprint(strresult)
        strresult = "  center 名前"
        resprint(strresult)
        strresult = "    重力シミュレーションで中心に描く星を名前で指定します。"
        resprint(strresult)
        strresult = "質点"
        resprint(strresult)
        strresult = "  particle name, mass, charge, x,y,z, vx,vy,vz"
        resprint(strresult)
        strresult = "    x,y,z は初期位置, vx,vy,vz は初速度"
        resprint(strresult)
        strresult = "    xname, vxname 等で質点のx座標, x方向速度等が参照可能"
        resprint(strresult)
        strresult = "    name$, xname$, vxname$ 等で loop の中での名前を指定, $=0,1,2,…"
        resprint(strresult)
        strresult = "    massname で質量を参照可能(現在はballやspherの半径で利用可能)"
        resprint(strresult)
        strresult = "  planet も同じ"
        resprint(strresult)
        strresult = "運動方程式"
        resprint(strresult)
        strresult = "  axname=式 等　質量部分は入れないこと(入れてもparticleでの指定が有効)"
        resprint(strresult)
        strresult = "    axname,ayname,azname, vxname,vyname,vzname で指定"
        resprint(strresult)
        strresult = "ポテンシャル(１つだけ)"
        resprint(strresult)
        strresult = "  potential=式"
        resprint(strresult)
        strresult = "束縛条件(複数可能)"
        resprint(strresult)
        strresult = "  bind 条件式=0"
        resprint(strresult)
        strresult = "重力計算を実行(運動方程式は不要)"
        resprint(strresult)
        strresult = "  gravity"
        resprint(strresult)
        strresult = "　　太陽と地球の距離=1，地球の速さ=1，地球の質量=1 の単位系です。"
        resprint(strresult)
        strresult = "　　この単位系だと、 v^2/r = GM/r^2 のため"
        resprint(strresult)
        strresult = "　　GM（重力定数×太陽質量）=1 となります。"
        resprint(strresult)
        strresult = "　　また、地球の公転周期は 2π となります。"
        resprint(strresult)
        strresult = "電磁力学計算を実行（運動方程式は不要）"
        resprint(strresult)
        strresult = "  emmode"
        resprint(strresult)
        strresult = "帯電導体 [0<=u,v<=1]"
        resprint(strresult)
        strresult = "  conductor (x(u,v), y(u,v), z(u,v)), name, charge, [colormode,"
        resprint(strresult)
        strresult = "            div1, div2, comb1,comb2,…]"
        resprint(strresult)
        strresult = "    colormode 0:導体ごとの標準化電荷密度，1:全導体の標準化電荷密度，"
        resprint(strresult)
        strresult = "              2:0を黒とした２色濃淡分解，3:正と負の２色分解"
        resprint(strresult)
        strresult = "  comb1, comb2 は導線接続を行う導体の名前です。"
        resprint(strresult)
        strresult = "  静電誘導の問題は最初の計算に時間がかかります。"
        resprint(strresult)
        strresult = "電気力線  (x,y,z):起点, mode 0:細線 1:太線"
        resprint(strresult)
        strresult = "  eline (x,y,z), color, [mode, div]"
        resprint(strresult)
        strresult = "電流 [0<=u<=1]"
        resprint(strresult)
        strresult = "  ecurrent (x(u), y(u), z(u)), current, color [mode, div]"
        resprint(strresult)
        strresult = "  電流の方向は u=0->u-1, curret(A), mode 0:細線 1:太線"
        resprint(strresult)
        strresult = "磁力線  (x,y,z):起点, mode 0:細線 1:太線"
        resprint(strresult)
        strresult = "  mline (x,y,z), color, [mode, div]"
        resprint(strresult)
        strresult = "相対論的視覚効果 -0.99<=speed<=0.99"
        resprint(strresult)
        strresult = "  sprel speed"
        resprint(strresult)

        ' The caption is assigned before the new window is constructed, so the new instance can
        ' see it.
        g_restextcaption = "解説"
        ' Disposes any previous result window before the global is overwritten, so an earlier help
        ' window is not left open alongside the new one.
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText()
        ' The window is a fixed 520 by 300 and is centred over the MDI parent. With a parent 1200
        ' wide, Left is (1200-520)/2 = 340.
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        ' The / operator yields a Double. With Option Strict Off it is converted implicitly to
        ' Integer, which rounds half to even. A parent width of 1201 gives 340.5, which becomes
        ' 340.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2

    End Sub

    ''' <summary>
    ''' The preview and label change only when the dialog returns OK. Cancelling leaves the previous
    ''' colour shown.
    ''' </summary>
    Private Sub cmdColor_Click(sender As Object, e As EventArgs) Handles cmdColor.Click
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Dim c As Color = ColorDialog1.Color
            pctColor.BackColor = c
            ' In a label "&&" shows as a single "&", so the text reads like the &H colour literals
            ' used in the help examples. The X6 format pads to six hex digits, so the integer 255
            ' is shown as 0000FF.
            lblColor.Text = "&&H" & Format(color_to_int(c), "X6")
        End If

    End Sub

    ''' <summary>
    ''' Assigns a new selector instance to the shared g_frmSelImage reference each time the button
    ''' is pressed.
    ''' </summary>
    Private Sub cmdImage_Click(sender As Object, e As EventArgs) Handles cmdImage.Click
        g_frmSelImage = New frmSelImage()
    End Sub

    ''' <summary>
    ''' Runs commandrep on the worker's thread. The outcome is not passed through e.Result; it is
    ''' reported through the shared quitmode and errormode flags, which the completion handler
    ''' reads.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        commandrep()

    End Sub

    ''' <summary>
    ''' Runs after commandrep finishes. Because of On Error GoTo L0, a runtime error anywhere in the
    ''' block jumps to the message box and shows whatever g_message currently holds.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        On Error GoTo L0
        ' quitmode is checked first, so a quit requested during the run takes precedence over an
        ' error. The flag is reset to 0 so the next run is not treated as interrupted.
        If quitmode = 1 Then
            quitmode = 0
            g_message = "バックグラウンドの処理が中断されました。"

        ElseIf errormode = 1 Then
            g_message = "処理に問題があります。(commandrep)"

        Else
            ' This is the success path. It sets the display and repeat flags, resets the time
            ' counters tim and start to 0, and then enables and starts Timer1, which drives the
            ' playback.
            graphdisp = 1
            dispmode = "0"
            repmode = 1
            Timer1.Enabled = True
            tim = 0
            start = 0
            Timer1.Start()
            ' Exit Sub is needed here; without it, the success path would fall through to L0 and
            ' show a stale message.
            Exit Sub
        End If

' L0 is reached by fall-through from the quit and error branches or by the On Error jump.
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub


#End Region

    ''' <summary>
    ''' Sets quitmode, which the completion handler reads and clears, and disposes the 3D view
    ''' window if one exists.
    ''' </summary>
    Private Sub cmdQuit_Click(sender As Object, e As EventArgs) Handles cmdQuit.Click
        quitmode = 1
        If Not IsNothing(g_frmView3D) Then
            g_frmView3D.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Restores the program text box from the screentext copy.
    ''' </summary>
    Private Sub cmdReturn_Click(sender As Object, e As EventArgs) Handles cmdReturn.Click
        txtProg.Text = screentext
    End Sub

#Region "その他のフォームコントロールイベント"

    ''' <summary>
    ''' The grid transfer button is disabled while read-only is checked. The ElseIf condition is the
    ''' exact negation, so it behaves like a plain Else.
    ''' </summary>
    Private Sub chkReadOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkReadOnly.CheckedChanged
        If chkReadOnly.Checked Then
            cmdToGrid.Enabled = False
        ElseIf chkReadOnly.Checked = False Then
            cmdToGrid.Enabled = True
        End If

    End Sub

#End Region

#Region "コンパイル関係Public変数"

    'eline命令の電気力線の保存
    Public Structure eleclinedata
        Public xe(,) As Double
        ''' <summary>
        ''' In VB.NET all three names declared in this one statement are Integer.
        ''' </summary>
        Public nmin, nmax, n As Integer
    End Structure

    'mline命令の磁力線の保存
    Public Structure magetlinedata
        ''' <summary>
        ''' These fields have the same layout as eleclinedata.
        ''' </summary>
        Public xe(,) As Double
        Public nmin, nmax, n As Integer
    End Structure

    Public Structure struccondata
        ''' <summary>
        ''' These arrays start as Nothing and must be sized with ReDim before use. Arrays are
        ''' reference types, so copying a value of this structure shares the arrays rather than
        ''' duplicating their contents.
        ''' </summary>
        Public ch(,) As Double
        Public cd(,) As Double
        Public cs(,) As Double
        Public v(,) As Double
        Public x(,,) As Double
        Public dst1(,) As Double
        Public dst2(,) As Double
        Public dst3(,) As Double
    End Structure

    Public Structure strucpcondata
        ''' <summary>
        ''' As in struccondata, these arrays are unallocated until ReDim, and structure copies share
        ''' the same array objects.
        ''' </summary>
        Public x(,,) As Double
        Public x1(,,) As Double
        Public x2(,,) As Double
        Public x3(,,) As Double
        Public x4(,,) As Double
        Public cs(,) As Double
    End Structure

#End Region

End Class
