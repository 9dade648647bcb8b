' Handlers for the form's buttons and checkbox. The explain button writes a syntax reference for
' the drawing commands through resprint and then opens a new result window centred in the MDI
' parent. The colour button lets the user pick a colour and shows its code as a hex literal. The
' read-only checkbox switches cmdToGrid on and off. The return button puts the program text back
' from screentext.
Imports System.Math
Partial Public Class frmGeoAnim2D
    Inherits System.Windows.Forms.Form

    '時間
    'リプレイ
    'スクリーンテキスト

    '****************************
    'グラフィック命令関連の変数
    '****************************
    '球体
    '三角形
    '四角形
    '多角形
    '円
    '直方体
    'クリップボードから貼る画像
    '指定された画像を貼る
    '関数
    'カラーグラデーション
    '各種パラメータ曲線
    '************************
    '命令処理
    '************************
    '解説
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        ' Each resprint call sends one help line, in order. Bracketed arguments in the listed
        ' syntax are optional, and the output is a fixed list with no input.
        resprint("2次元幾何アニメーション")
        resprint("")
        resprint("描画範囲変更")
        resprint("  rangex xmin, xmax （rangey ymin, ymax）")
        resprint("  range min, max   'すべての軸の変更")
        resprint("時間変数（time=0,1,2,…）")
        resprint("  time")
        resprint("定義")
        resprint("  set 変数名 = 定義式（rndを含む式の初期設定）")
        resprint("  define 変数名 = 定義式")
        resprint("ループ（動く変数名はlp=0,1,2,…）")
        resprint("  loop 回数")
        resprint("    図形描画")
        resprint("  endloop")
        resprint("  注）loop の中の$xのような$付き変数は、指定ページのファイルから読み込みます。")
        resprint("時系列データの読み込み")
        resprint("  timedata")
        resprint("  注）&xのような&付き変数を、指定ページから時間とともに1行ずつ読み込みます。")
        resprint("")
        resprint("図形表示モード")
        resprint("　paint mode    mode 1:面と縁, 2:面のみ, 3:縁のみ　デフォルトは面と縁")
        resprint("バネなどのゆとり")
        resprint("  grip mode     mode 1:あり（標準） 2:なし")
        resprint("描画開始・終了時間（秒）")
        resprint("  starttime 秒")
        resprint("  stoptime 秒")
        resprint("描画条件")
        resprint("  disp 式    式≧0 のときそれ以降を描画")
        resprint("背景黒色")
        resprint("  black")
        resprint("描画繰り返し")
        resprint("  playback 秒")
        resprint("座標軸 範囲を利用")
        resprint("  axis")
        resprint("グリッド")
        resprint("  grid [細かい幅, 大きな幅]")
        resprint("")
        resprint("球体  tr:不透明度 0-1")
        resprint("  ball (x,y), r, color [, tr]")
        resprint("円  ratio:ry/rx比 theta:傾き(度) tr:不透明度 0-1")
        resprint("  circle (x,y), r, color [, ratio, theta, tr]")
        resprint("三角形")
        resprint("  tri (x1,y1)-(x2,y2)-(x3,y3), color, tr")
        resprint("四角形")
        resprint("  squ (x1,y1)-(x2,y2)-(x3,y3)-(x4,y4), color [, tr]")
        resprint("正多角形")
        resprint("  poly (x,y), r, n, color [, theta, tr]")
        resprint("直方体  theta:傾き(度) tr:不透明度 0-1")
        resprint("  box (x,y), wx, wy, color [, theta, tr]")
        resprint("連結 mode: 1-2:太線, 3-4:矢印, 5-6:バネ，7-8:抵抗，9-10:波，")
        resprint("     11-12:点線, 13-14:点矢印, 15-16:gluon, 17-18:コイル, 19-20:半コイル")
        resprint("     21-22:左半円, 22-23:右半円, 31-32:左半波円, 33-34:右半波円")
        resprint("     41-42:左半gluon, 43-44:右半gluon   注）偶数は太線")
        resprint("  connect (x1,y1)-(x2,y2), color [, mode, バネ/コイル半径, 巻き数／山谷数]")
        resprint("関数  mode 1:細線 2:太線  func x=f(y), func f(y) も可")
        resprint("  func y=f(x), color [, mode, min, max, div]")
        resprint("  func f(x), color [, mode, min, max, div]")
        resprint("関数値による色付け（虹色）mode 1:高さによる 2:それまでの最大値をキープ")
        resprint("  colorz f(x,y) [, mode, xmin, ymin, xmax, ymax, div, tr]")
        resprint("パラメータ曲線（0<=u<=1） mode 1-2:線，3-4:矢印　r:矢印長さ")
        resprint("  param1 (x(u),y(u)), color[, mode, div, r]")
        resprint("  param1r (r(u),θ(u)), color[, mode, div, r]")
        resprint("パラメータ面 [0<=u,v<=1]")
        resprint("  param2 (x(u,v),y(u,v)), color [, div1, div2, tr]")
        resprint("  param2r (r(u,v),θ(u,v)), color [, div1, div2, tr]")
        resprint("陰関数 mode 1：細線 2：太線")
        resprint("  impfunc f(x,y), color [, mode, div]")
        resprint("クリップボード中の画像貼り付け")
        resprint("  clip (x, y), wx [, theta]")
        resprint("指定された画像を貼り付け")
        resprint("  image (x, y), image番号, wx, [透明色, theta]")
        resprint("文字列  文字列の中に<変数名>も可")
        ' A doubled quote inside a VB string literal prints as a single quote character, so the
        ' user sees string (x,y), "文字列" with real quotes around the text.
        resprint("  string (x,y), ""文字列"" , color [, size, ""format1"", ""format2"", … ]")
        resprint("  または print (x,y), ""文字列"" , color [, size, ""format1"", ""format2"", … ]")

        ' The caption and all help lines are set before the result window below is created.
        g_restextcaption = "解説"
        ' Any earlier result window is disposed before it is replaced, so repeated clicks leave a
        ' single window instead of piling up copies.
        If (IsNothing(g_frmResultText) = False) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText()
        g_frmResultText.Width = 520


        g_frmResultText.Height = 300
        ' This centres the window in the MDI parent. For example, a parent 1000 wide gives Left =
        ' (1000 - 520) / 2 = 240. "/" yields a Double, and a half value is rounded to even when it
        ' is stored, so a width of 1001 gives 240.5 and then 240.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
    End Sub


    '-----------------------------------------
    '色
    Private Sub cmdColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColor.Click
        Dim col As Color
        ' Nothing changes if the dialog is cancelled.
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            col = ColorDialog1.Color
            pctColor.BackColor = col
            ' In a label, "&&" shows as one "&", so the text reads like a VB hex literal. "X6"
            ' pads to at least six uppercase hex digits, so a value of 255 shows as &H0000FF.
            lblColor.Text = "&&H" + Format(color_to_int(col), "X6")
        End If
    End Sub
    '-----------------------------------
    ' 貼り付けるイメージを選択する
    Private Sub cmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImage.Click
        'イメージは0スタート
        g_frmSelImage = New frmSelImage()

    End Sub
    '-----------------------------------
    ' 読み込み専用に設定
    Private Sub chkReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReadOnly.CheckedChanged

        ' While read-only is checked, cmdToGrid is disabled. Because Checked is Boolean, exactly
        ' one branch runs.
        If (chkReadOnly.Checked = True) Then
            cmdToGrid.Enabled = False
        ElseIf (chkReadOnly.Checked = False) Then
            cmdToGrid.Enabled = True
        End If

    End Sub

    '--------------------------------------
    '元に戻す
    Private Sub cmdReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReturn.Click
        ' This replaces whatever is in txtProg with the text held in screentext, so edits since
        ' screentext was last set are lost.
        Me.txtProg.Text = screentext
    End Sub

End Class
