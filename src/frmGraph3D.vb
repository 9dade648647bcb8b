' Builds a 3D bar chart or scatter chart from statistics data. cmdGraph_Click first prepares the
' data with Stat.stat_makedata(4). It then calls rep_bar3D or rep_scat3D, which copy the gs_
' arrays into the shared g_3Dgraphdata grid, set g_3Dgraphtype, and replace the view window. Every
' step returns 1 on failure and leaves the reason in g_message. set_yaxis works out axis tick
' values into this form's fields.
Option Compare Text
Public Class frmGraph3D
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' yfirst, ylast, ydiv and ynd hold the tick start, end, step and step count that set_yaxis
    ''' computes.
    ''' </summary>
    Dim dispno As Integer
    Dim yfirst, ylast, ydiv As Double
    Dim ynd As Integer
    ''' <summary>
    ''' The constructor sets the MDI parent and shows the form, so creating it is enough to open it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        Show()
        'InitializeComponent() の呼び出しの後で初期化を追加します。

    End Sub

    Private Sub frmGraph3D_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clearing the global lets other code use IsNothing to test whether this form is open.
        g_frmGraph3D = Nothing
    End Sub

    Private Sub frmGraph3D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 25
        ' Places the form at the top right of the MDI parent, with a 25-pixel margin.
        Left = g_frmMDIAnalysis.Width - Me.Width - 25

        cmbGraph.Items.Clear()
        cmbGraph.Items.Add("棒グラフ")
        cmbGraph.Items.Add("散布図")
        cmbGraph.Text = "棒グラフ"

    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub


    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo L1
        g_message = "処理できません。"

        Dim i As Integer
        i = Stat.stat_makedata(4)
        If i = 1 Then GoTo L1
        ' If the combo text matches neither chart type, i keeps the result of stat_makedata and
        ' nothing is drawn.
        If cmbGraph.Text = "棒グラフ" Then
            i = rep_bar3D()
        ElseIf cmbGraph.Text = "散布図" Then
            i = rep_scat3D()
        End If
        If i = 1 Then GoTo L1
        Return
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Scatter version of the grid copy. It sets type 5; rep_bar3D does the same copy with type 4.
    ''' </summary>
    Private Function rep_scat3D() As Integer
        On Error GoTo L0
        g_message = "グラフの設定に問題があります。(rep_scat3D)"
        g_3Dgraphtype = 5
        g_3Dgraphrow = Stat.gs_recnumber(0)
        g_3Dgraphcol = gs_varnumber
        ' ReDim uses upper bounds, so row 0 holds variable names and column 0 holds record names.
        ' For 2 records and 3 variables the grid is 3 by 4, and gs_data(1, 2) goes to cell (2, 3).
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        Dim i, j As Integer
        For i = 0 To g_3Dgraphrow - 1
            g_3Dgraphdata(i + 1, 0) = gs_recname1(i)
        Next

        For i = 0 To g_3Dgraphcol - 1
            g_3Dgraphdata(0, i + 1) = gs_varname(i)
        Next
        For i = 0 To g_3Dgraphrow - 1
            For j = 0 To g_3Dgraphcol - 1
                g_3Dgraphdata(i + 1, j + 1) = gs_data(i, j)
            Next
        Next

        ' Any previous view is disposed before a new one reads the grid, and the refresh redraws
        ' it with forecolormode 2.
        If Not IsNothing(g_frmView3D) Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        g_frmView3D.forecolormode = 2
        g_frmView3D.pctGraph.Refresh()
        Return 0
L0:
        Return 1
    End Function
    Private Function rep_bar3D() As Integer
        On Error GoTo L0
        g_message = "グラフの設定に問題があります。(rep_bar3D)"
        g_3Dgraphtype = 4
        g_3Dgraphrow = Stat.gs_recnumber(0)
        g_3Dgraphcol = gs_varnumber
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        Dim i, j As Integer
        For i = 0 To g_3Dgraphrow - 1
            g_3Dgraphdata(i + 1, 0) = gs_recname1(i)
        Next

        For i = 0 To g_3Dgraphcol - 1
            g_3Dgraphdata(0, i + 1) = gs_varname(i)
        Next
        For i = 0 To g_3Dgraphrow - 1
            For j = 0 To g_3Dgraphcol - 1
                g_3Dgraphdata(i + 1, j + 1) = gs_data(i, j)
            Next
        Next

        If Not IsNothing(g_frmView3D) Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        g_frmView3D.forecolormode = 2
        g_frmView3D.pctGraph.Refresh()
        Return 0
L0:
        Return 1
    End Function
    Private Function set_yaxis(ByRef dmin As Double, ByRef dmax As Double) As Integer
        On Error GoTo L1
        ' An extreme of -9.99999999E+99 is treated as having no value, and the axis is not set.
        If dmin = -9.99999999E+99 Or dmax = -9.99999999E+99 Then
            GoTo L1
        End If
        Dim ret, ysig As Double
        ret = stat_scale(dmin, dmax)
        If ret = 1 Then GoTo L1
        ydiv = gs_div
        ysig = dmax
        yfirst = gs_init

        ynd = 0
        ret = yfirst
        ' Counts steps of ydiv from yfirst until the value passes dmax, allowing a tolerance of
        ' g_err0. With yfirst 0, ydiv 2 and dmax 5, the steps are 2, 4 and 6, so ynd is 3 and
        ' ylast is 6.
        Do While ysig > ret - g_err0
            ret = ret + ydiv
            ynd = ynd + 1
        Loop
        ylast = ret
        Return 0
L1:
        g_message = "y軸の設定に問題があります。(set_yaxis)"
        Return 1
    End Function


End Class
