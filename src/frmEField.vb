' Declares the designer-managed half of the frmEField form: its labels, text boxes, buttons, check
' boxes, group box and progress bar, plus the private fields the form keeps between events. The
' fields hold a charge array, grid bounds and spacings, per-level cell arrays and moment data,
' shared by all the form's instance methods. Dispose releases the components container before the
' base form disposes itself.
Imports System
Imports Microsoft.VisualBasic.FileIO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEField
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents, so assigning a new instance to one of these fields
    ''' moves any Handles-clause subscriptions onto that instance automatically.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdELine As System.Windows.Forms.Button
    Friend WithEvents cmdPotential As System.Windows.Forms.Button
    Friend WithEvents cmdInput As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNFib As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtQRadius As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDs As System.Windows.Forms.TextBox
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtNChain As System.Windows.Forms.TextBox
    Friend WithEvents txtRDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdMPExp As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtDim As System.Windows.Forms.TextBox
    Friend WithEvents cmdCheck As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdFMM As System.Windows.Forms.Button
    Friend WithEvents cmdTree As System.Windows.Forms.Button
    Friend WithEvents cmdEField As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkM2M As System.Windows.Forms.CheckBox
    Friend WithEvents pgbRun As System.Windows.Forms.ProgressBar
    Friend WithEvents chkL2L As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtHier As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtParam4 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtParam3 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtParam2 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtParam1 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtNdiv As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents chkCPotential As System.Windows.Forms.CheckBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents cmdRedraw As System.Windows.Forms.Button
    Friend WithEvents cmdRep As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents chkTurbo As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until it is sized with ReDim or assigned; any
    ''' indexing must come after that.
    ''' </summary>
    Private q() As charge           '配置する点電荷のデータ
    Private eps As Double           '誘電率
    Private ndiv As Integer         '分割数
    ''' <summary>
    ''' Stored as an Integer, not as the Boolean state of chkTurbo.
    ''' </summary>
    Private turbo As Integer
    Private dmax As Double          '描画範囲の最大距離
    Private minx, miny, minz As Double      '立体の各辺の最小座標
    Private maxx, maxy, maxz As Double      'それぞれの辺の最大座標
    Private dx, dy, dz As Double    '地点とその隣の地点との距離
    ''' <summary>
    ''' Kept separate from ndiv even though both carry the same comment, just as txtDiv and txtNdiv
    ''' are separate boxes, so a change to one does not affect the other.
    ''' </summary>
    Private div As Integer          '分割数
    Private qno As Integer          '点電荷の数
    Private qmax As Double          '点電荷の値の最大値
    ''' <summary>
    ''' A three-dimensional array indexed on three axes; like the other unbounded arrays here, it is
    ''' Nothing until it is sized.
    ''' </summary>
    Private vdata(,,) As Double       '地点の電荷データの上限
    Private vqdata() As Double        '電荷データをいれる配列
    Private mans As Integer
    Private xans(,) As Double
    Private cans() As Integer
    ''' <summary>
    ''' A two-dimensional array of Mutil.complex values.
    ''' </summary>
    Private moment(,) As Mutil.complex
    Private cell0 As cellstruct                                 'ボックス０
    ''' <summary>
    ''' cell1 to cell4 are four separate three-dimensional arrays, one per level below cell0, so
    ''' these fields hold at most four levels beneath box zero.
    ''' </summary>
    Private cell1(,,) As cellstruct, cell2(,,) As cellstruct    '各ボックスの階層の配列
    Private cell3(,,) As cellstruct, cell4(,,) As cellstruct
    Private cellno() As Integer                                 '各ボックスの階層の分割数 
    Private ncell As Integer                                    'ボックス０の分割数

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components container throws.
        Try
            ' disposing is False when the call comes from finalization, and then components is
            ' left alone. components is Nothing when the designer added no components, so the
            ' check avoids a null reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
