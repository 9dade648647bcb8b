Partial Class frmStm_TSeries
    Inherits System.Windows.Forms.Form

    'Windows Form デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows Form デザイナで必要です。
    'Windows Form デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents txtDiff As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdDataDisp As System.Windows.Forms.Button
    Friend WithEvents cmdSpector As System.Windows.Forms.Button
    Friend WithEvents rdbACorrel As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPiriod As System.Windows.Forms.RadioButton
    Friend WithEvents txtCycle As System.Windows.Forms.TextBox
    Friend WithEvents chkATrend As System.Windows.Forms.CheckBox
    Friend WithEvents chkCycle As System.Windows.Forms.CheckBox
    Friend WithEvents chkOriginal As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkResidual As System.Windows.Forms.CheckBox
    Friend WithEvents txtXDiv As System.Windows.Forms.TextBox
    Friend WithEvents rdbCCorrel As System.Windows.Forms.RadioButton
    Friend WithEvents cmdDecomp As System.Windows.Forms.Button
    Friend WithEvents cmdLjung As System.Windows.Forms.Button
    Friend WithEvents chkDATrend As System.Windows.Forms.CheckBox
    Friend WithEvents chkDAmp As System.Windows.Forms.CheckBox
    Friend WithEvents chkDCycle As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkACorrel As System.Windows.Forms.CheckBox
    Friend WithEvents chkPCorrel As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlot As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMaxCycle As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtEst As System.Windows.Forms.TextBox
    Friend WithEvents chkEstimate As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblR1 As System.Windows.Forms.Label
    Friend WithEvents lblVm1 As System.Windows.Forms.Label
    Friend WithEvents cmbAModel As System.Windows.Forms.ComboBox
    Friend WithEvents chkDETrend As System.Windows.Forms.CheckBox
    Friend WithEvents cmbEModel As System.Windows.Forms.ComboBox
    Friend WithEvents pnlARIMA As System.Windows.Forms.Panel
    Friend WithEvents cmbMA As System.Windows.Forms.ComboBox
    Friend WithEvents cmbI As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAR As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblEModel As System.Windows.Forms.Label
    Friend WithEvents txtEModel As System.Windows.Forms.TextBox
    Friend WithEvents lblAModel As System.Windows.Forms.Label
    Friend WithEvents txtAModel As System.Windows.Forms.TextBox
    Friend WithEvents chkETrend As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbDTrans As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmdATParam As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtAmpModel As System.Windows.Forms.TextBox
    Friend WithEvents lblAmpModel As System.Windows.Forms.Label
    Friend WithEvents cmbAmpModel As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAmpParam As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdETParam As System.Windows.Forms.Button

    Private ts_covar(,) As Double
    Private rcorrel(,) As Double
    Private pcorrel(,) As Double
    Private breg() As Double
    Private mcorrel As Double
    Private cdet As Double
    Private ts_varnumber As Integer
    Private ts_recnumber As Integer
    Private ts_varname() As String
    Private ts_data(,) As Double
    Private ts_mean() As Double
    Private ts_var() As Double
    Private regdata() As StatReg
    Private yreg() As Double
    Private tv As Double
    Private ev As Double
    Private rv As Double
    Private parcor() As Double
    Private prsw As Double
    Private gdiv As Double
    Private datrend() As Double
    Private detrend() As Double
    Private damp() As Double
    Private dcycle() As Double
    Private rdata() As Double
    Private prdata() As Double
    Private dstart As Integer
    Private dend As Integer
    Private nmax As Integer
    Private rmax As Integer
    Private emax As Integer
    Private yest() As Double
    Private ndiv As Integer
    Private avres() As Double
    Private aparam As Integer
    Private iparam As Integer
    Private mparam As Integer
    Private difdata() As Double
    Private repstart As Integer
    Private repend As Integer
    Private grstart As Integer
    Private grend As Integer
    Private dispdelay As Integer
    Private madelay1 As Integer
    Private madelay As Integer
    Private dtrans() As String
    Private amodel() As String
    Private amodelparam() As Integer
    Private emodel() As String
    Private emodelparam() As Double
    Private ampmodel() As String
    Private ampmodelparam() As Integer
    Private ampave As Double
    Private pband As Double
    Private tperiod As Double
    Private tdecimal As Integer
    Private ts_reqpoint As Double
    Private ts_sreqpoint As Double
    Private weight() As Double

    Public Sub New()
        InitializeComponent()
        MdiParent = Main.g_frmMDIAnalysis
        MyBase.Show()
    End Sub
End Class
