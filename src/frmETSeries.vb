' =============================================================================
'
'　時系列分析
'
' =============================================================================
Imports CAOBJECT

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmETSeries
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared Friend WithEvents so handlers elsewhere in this partial class can bind to these
    ''' controls through Handles clauses; assigning a new control to one of these fields moves those
    ''' handlers onto the new instance.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents txtMaxLag As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmdLog As System.Windows.Forms.Button
    Friend WithEvents cmdDiff As System.Windows.Forms.Button
    Friend WithEvents chkLog10 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDiff As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents cmdPanel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdAReg As System.Windows.Forms.Button
    Friend WithEvents cmdDataRev As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtMDev As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtMFirst As System.Windows.Forms.TextBox
    Friend WithEvents cmdACorr As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdPred As System.Windows.Forms.Button
    Friend WithEvents cmdOLSPred As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMinPiriod As System.Windows.Forms.TextBox
    Friend WithEvents cmdREdit As System.Windows.Forms.Button
    Friend WithEvents cmdRTest As System.Windows.Forms.Button
    Friend WithEvents cmdBreak As System.Windows.Forms.Button
    Friend WithEvents cmdBEdit As System.Windows.Forms.Button
    Friend WithEvents txtBLabel As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtHacM As System.Windows.Forms.TextBox
    Friend WithEvents chkHAC As System.Windows.Forms.CheckBox
    Friend WithEvents txtGLS As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdGLS As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtEstNo As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdVARPreed As System.Windows.Forms.Button
    Friend WithEvents cmdVARLagtest As System.Windows.Forms.Button

    ''' <summary>
    ''' These four fields are Public, so code outside the form can set or read them before or after
    ''' the form is shown; every other field below is private to the form, since a class-level Dim
    ''' defaults to Private.
    ''' </summary>
    Public ts_maxlag As Integer
    Public ts_nvar As Integer
    ''' <summary>
    ''' Array fields declared without bounds start as Nothing and have no elements until a ReDim
    ''' sizes them, so indexing one before that throws.
    ''' </summary>
    Public ts_var() As Integer
    Public ts_lag() As Integer
    Dim ts_varnumber As Integer
    Dim ts_recnumber As Integer
    Dim ts_varname() As String
    Dim ts_recname() As String
    ''' <summary>
    ''' Both dimensions of this two-dimensional array are fixed by a single ReDim before any element
    ''' can be assigned.
    ''' </summary>
    Dim ts_data(,) As Double
    Dim ts_bparam() As Double
    Dim ts_bsparam() As Double
    Dim ts_stterr() As Double
    Dim ts_stzerr() As Double
    Dim ts_tprob() As Double
    Dim ts_zprob() As Double
    Dim ts_yreg() As Double
    Dim ts_ev As Double
    Dim ts_tfval As Double
    Dim ts_tfprob As Double
    Dim ts_zfval As Double
    Dim ts_zfprob As Double
    Dim ts_r2 As Double
    Dim ts_rb2 As Double
    Dim ts_tzsigma(,) As Double
    Dim ts_zzsigma(,) As Double
    Dim ts_ypred() As Double
    Dim ts_rval As Double
    Dim ts_rmsfe As Double
    Dim ts_BIC As Double
    Dim ts_AIC As Double
    Dim HACftval As Double
    Dim HACmparam As Integer
    '推定値逐次保持用
    Dim gl_lag As Integer
    ''' <summary>
    ''' Numeric fields start at zero when the form is constructed and keep their values between
    ''' calls, because they live on the form instance rather than inside any one method.
    ''' </summary>
    Dim gl_maxloop As Integer
    Dim gl_loop As Integer
    Dim gl_recnumber As Integer
    Dim gl_phi() As Double
    Dim gl_sphi() As Double
    Dim gl_stterr() As Double
    Dim gl_tprob() As Double
    Dim gl_ev As Double

    '逐次書き込みVARデータ用
    Dim nvar As Integer         '変数の個数
    Dim nest As Integer         '推定する変数
    ''' <summary>
    ''' Like the other arrays here, this holds no storage until it is ReDimmed, and a ReDim without
    ''' Preserve discards whatever it held before.
    ''' </summary>
    Dim ydatavec(,) As Double   'VARモデル用　推定データ
    Dim nvec As Integer         '書き込む件数
    Dim nlagc() As Integer      '逐次書き込み変数のラグ数

    ''' <summary>
    ''' Values written here by one action stay visible to every later action on the same form
    ''' instance until they are overwritten.
    ''' </summary>
    Dim estnumber As Integer
    Dim ts_bparamvec(,) As Double
    Dim ts_yregvec(,) As Double
    Dim ts_varnumbervec As Integer
    Dim ts_evvec(,) As Double
    ''' <summary>
    ''' Private gives these fields the same access as the class-level Dim declarations above.
    ''' </summary>
    Private frtvec As Double
    Private frzvec As Double
    Private dfqval As Integer
    Private bicvec As Double
    Private aicvec As Double

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Form disposal run even when disposing the component
        ' container throws.
        Try
            ' disposing is False when the call comes from finalization, and then the managed
            ' container is left alone; components stays Nothing when the designer created no
            ' components that need it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing through lets the base Form release its own window handle and child
            ' controls in the same mode.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
