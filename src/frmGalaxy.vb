''' <summary>
''' Child window of Main.g_frmMDIAnalysis that holds star records (mass, plot size, color, position
''' and velocity arrays) and a four-index grid of cells with star numbers, masses and centers of
''' mass.
''' </summary>
Public Class frmGalaxy
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()
    End Sub

    Structure stardata
        Dim mass As Double   '星の質量
        Dim scale As Double  'プロットする大きさ
        Dim icolor As Integer '星の色
        Dim x() As Double    '座標[i]
        Dim v() As Double    '速度[i]
    End Structure

    Structure celldata
        Dim no As Integer     'セル番号
        Dim sno() As Integer    '星の番号
        Dim mp(,) As Double   '質量
        Dim cx() As Double    '重心 [i]
    End Structure
    Dim star() As stardata
    Dim nstar As Integer

    Dim cell(,,,) As celldata

    ''' <summary>
    ''' Dim(2) gives three elements, indices 0 to 2.
    ''' </summary>
    Dim dmin(2) As Double
    Dim dmax(2) As Double

    ''' <summary>
    ''' Returns 0, the Integer default, when no error occurs, or 1 with g_message set.
    ''' </summary>
    Private Function set_cell() As Integer
        On Error GoTo L0

        ' Keeps the normal path from falling into the L0 handler.
        Exit Function
L0:
        set_cell = 1 : g_message = "セルの設定に問題があります。(set_cell)"

    End Function
End Class
