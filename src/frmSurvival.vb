Imports System.IO.File
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSurvival
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form still release its handle and child controls even if
        ' disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed objects such as
            ' the component container must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                ' Only components held in this container, the non-visual ones the designer
                ' registers, are released here; child controls in the Controls collection are
                ' released by the base Dispose instead.
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls through Handles clauses; assigning
    ''' another control to one of these fields moves the bound handlers to it, and setting it to
    ''' Nothing detaches them.
    ''' </summary>
    Friend WithEvents txtStart1 As System.Windows.Forms.TextBox
    Friend WithEvents txtStart2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbTDev2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTDev1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCHazard As System.Windows.Forms.Button
    Friend WithEvents cmbKMGraph As System.Windows.Forms.ComboBox
    Friend WithEvents grpHazard As System.Windows.Forms.GroupBox
    Friend WithEvents grpLife As System.Windows.Forms.GroupBox
    Friend WithEvents cmdPred As System.Windows.Forms.Button
    Friend WithEvents cmdLikelihood As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMix As System.Windows.Forms.TextBox
    Friend WithEvents cmbDist As System.Windows.Forms.ComboBox
    Friend WithEvents cmdLGraph As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPPage As System.Windows.Forms.TextBox
    Friend WithEvents txtMix2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdMWHazard As System.Windows.Forms.Button
    Friend WithEvents cmdKMLGraph As System.Windows.Forms.Button
    Friend WithEvents cmdHGraph As System.Windows.Forms.Button
    Friend WithEvents cmdFGraph As System.Windows.Forms.Button
    Friend WithEvents BtnHFunc As System.Windows.Forms.Button
    Friend WithEvents BtnFFunc As System.Windows.Forms.Button
    Friend WithEvents BtnSFunc As System.Windows.Forms.Button
    Friend WithEvents ChkDecomp As System.Windows.Forms.CheckBox

#Region " 変数定義 "
    ''' <summary>
    ''' These fields live as long as the form instance. Arrays start as Nothing and numbers as zero
    ''' until some method assigns them. Code that reads them cannot assume an earlier step has
    ''' already filled them.
    ''' </summary>
    Private sdata2(,) As survivedata
    ''' <summary>
    ''' Arrays declared without bounds must be sized with ReDim or assigned before use; indexing one
    ''' still at Nothing throws NullReferenceException, and ReDim without Preserve discards any
    ''' earlier contents.
    ''' </summary>
    Private smedian() As Double
    Private smean() As Double
    Private ngroup As Integer
    Private rexp() As Double
    Private rweibull() As Double
    ''' <summary>
    ''' As a Double, a zero tdev used as a divisor gives Infinity or NaN instead of an exception,
    ''' e.g. 1.0 / tdev is Infinity and 0 / tdev is NaN.
    ''' </summary>
    Private tdev As Double
    ''' <summary>
    ''' While ndiv is zero, integer division (x \ ndiv) throws DivideByZeroException, whereas x /
    ''' ndiv converts to Double and yields Infinity.
    ''' </summary>
    Private ndiv As Integer
    Private ialive() As Double
    Private tmax As Double
    Private logrankchi As Double
    Private logrankdf As Integer
    Private logrankpr As Double
    Private estlambda() As Double
    Private estwa() As Double
    Private estwb() As Double
    Private nbeta As Integer
    Private beta() As Double
    Private bvar() As Double
    Private bprob() As Double
    Private aparam As Double
    Private avar As Double
    Private aprob As Double
    Private npred As Integer
    Private wpred() As Double
    Private ts_data(,) As Double
    ''' <summary>
    ''' Storing a Double into this Integer array rounds half to even rather than truncating, so 2.5
    ''' becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private ts_stop(,) As Integer
    Private stopratio() As Double
    Private lambda() As Double
    Private lamvar() As Double
    Private ecorrel() As Double
    Private weiba() As Double
    Private weibb() As Double
    Private weibbeta() As Double
    Private wavar() As Double
    Private wbetavar() As Double
    Private wcorrel() As Double
    Private wbvar() As Double
    Private ndist As Integer
    ''' <summary>
    ''' ReDim Preserve on these multi-dimensional arrays can change only the last dimension;
    ''' resizing an earlier dimension needs a plain ReDim, which loses the stored values.
    ''' </summary>
    Private pparam(,) As Double
    Private qparam(,,) As Double
    Private mlambda(,) As Double
    Private mlamvar(,) As Double
    Private mecorrel() As Double
    Private mweiba(,) As Double
    Private mweibbeta(,) As Double
    Private mweibb(,) As Double
    Private mwavar(,) As Double
    Private mwbetavar(,) As Double
    Private mwcorrel() As Double
    Private mwbvar(,) As Double
    Private mpparam() As Double
    Private nbvar As Integer
    Private mbeta() As Double
    Private mbvar() As Double
    Private mbprob() As Double
    Private maparam() As Double
    Private mavar() As Double
    Private maprob() As Double
    Private mgparam() As Double
    Private mgvar() As Double
    Private mgprob() As Double
    Private maxt As Double
    ''' <summary>
    ''' Its default of zero is also the first valid array index, so an unset groupno cannot be told
    ''' apart from a selection of the first element.
    ''' </summary>
    Private groupno As Integer
    ''' <summary>
    ''' Assigning one of these array fields to another copies only the reference, so both names then
    ''' share one storage block and a write through one is seen through the other.
    ''' </summary>
    Private elambda() As Double
    Private walpha() As Double
    Private wbeta() As Double
#End Region

End Class
