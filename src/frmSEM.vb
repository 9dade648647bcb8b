' Declares the designer half of a Windows Forms class for a structural equation model tool: the
' form's controls and the form-level variables for counts, names, grid positions, matrices,
' likelihood values, fit measures and timing. Because these are instance fields, their values
' persist on the same form object from one call to the next. Each array is declared without
' bounds, so it stays Nothing until it is sized with ReDim or assigned, and indexing it before
' that throws. Dispose releases the designer's component container before handing off to the base
' form.
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSEM
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call (disposing True), not during
        ' finalization, and only if it was created, since components can be Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always runs, whether or not the container existed, so the base form releases its own
        ' window handle and resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets procedures bind to these controls' events through Handles clauses, and the
    ''' binding follows the field when a new control is assigned to it.
    ''' </summary>
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData3 As System.Windows.Forms.RadioButton
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtLoop As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtDiff As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdEquation As System.Windows.Forms.Button
    Friend WithEvents chkStandard As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPMatrix As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtStoptime As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdSigmat As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbEst2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbEst1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdObject As System.Windows.Forms.Button
    Friend WithEvents txtRand As System.Windows.Forms.TextBox
    Friend WithEvents cmdMenu As System.Windows.Forms.Button
    Friend WithEvents cmdGEdit As System.Windows.Forms.Button
    Friend WithEvents cmdGInput As System.Windows.Forms.Button
    Friend WithEvents cmdEval As System.Windows.Forms.Button
    Friend WithEvents cmdAnalyze As System.Windows.Forms.Button
    Friend WithEvents lblAnalyze As System.Windows.Forms.Label
    Friend WithEvents cmdGOutput As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdGAdd As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMCMCNo As System.Windows.Forms.TextBox
    Friend WithEvents txtMCMCAvand As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbGraph As System.Windows.Forms.RadioButton
    Friend WithEvents rdbGrid As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' VarDataType and ParDataType are element types of these arrays, and both arrays are Nothing
    ''' until sized.
    ''' </summary>
    Dim vardata() As VarDataType
    Dim pardata() As ParDataType

    Dim exmenu As Integer  '選択メニュー
    Dim estmodel As Integer  'マルチコのモデル選択

    Dim randseed As Integer '乱数の種（1-10000)

    ''' <summary>
    ''' The counts (orgvarno, outvarno, stvarno, obsvarno, paramno and others) are separate
    ''' Integers, so nothing keeps them in step with the lengths of their matching arrays.
    ''' </summary>
    Dim orgvarno As Integer 'オリジナル変数の個数
    Dim orgvarname() As String 'オリジナル変数名
    Dim orgvarvar() As Double 'オリジナル変数の分散
    Dim dispvar() As Double 'オリジナル変数の表示文字数
    ''' <summary>
    ''' A two-dimensional String array, so every cell holds text, and numbers must be converted when
    ''' read or written.
    ''' </summary>
    Dim griddata(,) As String 'ワークシート

    Dim outvarno As Integer '独立変数の個数
    Dim outvar() As Integer '独立変数のグリッド位置
    Dim outvarname() As String '独立変数の名前

    Dim stvarno As Integer '状態変数の個数
    Dim stvar() As Integer '独立変数のグリッド位置
    Dim stvarname() As String '独立変数の名前

    Dim correlno As Integer '内生変数との相関式の個数
    Dim totaleqno As Integer '全方程式数

    Dim obsvarno As Integer '観察変数の個数
    Dim obsvar() As Integer 'グリッド上の観察変数の位置
    Dim obsvarname() As String '観察変数の名前

    Dim errvarno As Integer '誤差変数の個数

    Dim indepeqno As Integer '独立変数（内生変数）のグリッド位置
    Dim startcalc As Integer 'カルマンの開始地点

    Dim gdatano As Integer 'パラメータ推定用データの個数

    Dim paramname() As String 'パラメータ名
    Dim paramnamel() As String 'パラメータ名（表示用）
    Dim paramvalue() As Double 'パラメータの値
    Dim paramno As Integer 'パラメータの個数
    Dim dispparam() As Double 'パラメータの表示結果
    Dim paramcheck() As Integer 'パラメータの表示結果
    Dim parammax() As Double 'パラメータの最大推定値
    Dim paramstart() As Integer 'パラメータのスタートポイント
    Dim paramdest() As Integer 'パラメータのエンドポイント

    Dim stvarcheck() As Integer '状態変数がオリジナル変数か調べる
    Dim outvarcheck() As Integer '独立かオリジナルかチェック
    Dim orgvarcheck() As Integer '状態変数がオリジナルか調べる

    ''' <summary>
    ''' Each String matrix from a through sigmatinv has a Double(,) field of the same name with an x
    ''' suffix declared below it, for example a with ax and sigmat with sigmatx. The String versions
    ''' hold the expressions and the Double versions hold numbers.
    ''' </summary>
    Dim a(,) As String '構造方程式のパス係数
    Dim ai(,) As String '逆行列
    Dim b(,) As String '回帰式のパス係数
    Dim zz(,) As String '状態変数の分散共分散行列
    Dim azza(,) As String '実際の計算で使う分散共分散行列
    Dim ee(,) As String '誤差の分散共分散行列
    Dim beeb(,) As String 'b * e * tran(b)の計算結果
    Dim ainv(,) As String
    Dim aeea(,) As String
    Dim sigmat(,) As String 'sigma(t)（sigma(t-1):zz(t-1)の更新式）
    Dim sigmatinv(,) As String ' sigmat^-1
    Dim detsigmat As String ' det(sigmat)
    Dim ax(,) As Double
    Dim aix(,) As Double
    Dim bx(,) As Double
    Dim zzx(,) As Double
    Dim azzax(,) As Double
    Dim eex(,) As Double
    Dim beebx(,) As Double
    Dim ainvx(,) As Double
    Dim aeeax(,) As Double
    Dim sigmatx(,) As Double
    Dim sigmatinvx(,) As Double
    Dim siginvsx(,) As Double
    ''' <summary>
    ''' Declared as a scalar Double, unlike the matrix fields around it. detexp and detexpx below
    ''' follow the same String and Double pairing.
    ''' </summary>
    Dim detsigmatx As Double
    Dim sigtx(,) As Double
    Dim detexp As String  '対数尤度の第二項
    Dim detexpx As Double

    Dim eqexp() As String '尤度計算のための推定式の式
    ''' <summary>
    ''' eqexp is one-dimensional while eqexpx is two-dimensional, so their indices do not match
    ''' one-to-one.
    ''' </summary>
    Dim eqexpx(,) As Double
    Dim numeq As Integer '尤度計算のための推定式の番号
    Dim numpar As Integer

    Dim minfstr As String  '表示用戦闘尤度
    Dim fmsx As Double '外生変数用
    Dim fmlx As Double '内生変数用
    Dim minfval As Double '最大尤度

    Dim neq As Integer '解くべき方程式の個数
    Dim nans As Integer '解を探す個数
    ''' <summary>
    ''' ans, ano and fans share an index by position, while fminans is a separate one-dimensional
    ''' Double array.
    ''' </summary>
    Dim ans(,) As Double '解
    Dim ano() As Integer '解の位置
    Dim fans(,) As Double '解の尤度値
    Dim fminans() As Double

    ''' <summary>
    ''' Chi-square, GFI, AGFI, AIC, CAIC and RMSEA are Doubles, but the degrees of freedom value is
    ''' an Integer.
    ''' </summary>
    Dim fitchisq As Double  'モデルテストのためのカイ二乗値
    Dim fitdf As Integer 'モデルテストのためのdf値
    Dim fitgfi As Double
    Dim fitagfi As Double
    Dim fitaic As Double
    Dim fitcaic As Double
    Dim fitrmsea As Double

    ''' <summary>
    ''' Subtracting one DateTime from another gives a TimeSpan. maxsecond is a whole-second Integer
    ''' and can be compared with that span's seconds.
    ''' </summary>
    Dim stime As DateTime '開始時間
    Dim etime As DateTime '終了時間
    Dim maxsecond As Integer '最大時間

    'グラフで表示するか調べる
    Dim gridorgraphic As Integer

    ''' <summary>
    ''' maxplus is a counter, and maxparam is a Double array that is Nothing until sized.
    ''' </summary>
    Dim maxplus As Integer 'Maximumプラスを押した回数
    Dim maxparam() As Double 'パラメータの最大値

End Class
