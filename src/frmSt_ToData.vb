Option Strict Off
Option Explicit On

''' <summary>
''' Turns a table of counts (categories as row names and as the chosen columns, frequencies in
''' the cells) into one record per observation, so the category analyses can read it as data.
''' </summary>
Public Class frmSt_ToData

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmSt_ToData_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        g_frmSt_ToData = Nothing
    End Sub

    Private Sub frmSt_ToData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click
        On Error GoTo L0

        g_message = "データ化に問題があります。"
        Dim i, j, k, n, error_data As Integer
        Dim total, d As Double
        Dim temp As String
        Dim rowname() As String

        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L0
        End If

        ' The table is read as frmSt_C2 reads a two-way table: records are its rows, the chosen
        ' variables its columns.
        error_data = stat_makedata(4)
        If error_data = 1 Then GoTo L0

        total = 0
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To gs_varnumber - 1
                temp = CStr(gs_data(i, j))
                If IsNumeric(temp) = False Then
                    g_message = "度数に数値でないものがあります。"
                    GoTo L0
                End If
                d = CDbl(temp)
                If d < 0 Or d <> Int(d) Then
                    g_message = "度数は0以上の整数にして下さい。（" & CStr(gs_recname1(i)) & "," & gs_varname(j) & "）"
                    GoTo L0
                End If
                total = total + d
            Next j
        Next i
        If total = 0 Then
            g_message = "度数の合計が0です。"
            GoTo L0
        End If

        ReDim rowname(gs_recnumber(0) - 1)
        For i = 0 To gs_recnumber(0) - 1
            rowname(i) = CStr(gs_recname1(i))
            If rowname(i) = "" Then rowname(i) = Format(i + 1)
        Next i

        ' One column of categories for a one-way table, row and column categories for a two-way
        ' table.
        g_resgridrow = total
        If gs_varnumber = 1 Then
            g_resgridcol = 1
        Else
            g_resgridcol = 2
        End If
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        If CStr(g_grid(g_currentpage, 0, 0)) <> "" Then
            g_resgriddata(0, 1) = g_grid(g_currentpage, 0, 0)
        Else
            g_resgriddata(0, 1) = "行"
        End If
        If g_resgridcol = 2 Then g_resgriddata(0, 2) = "列"

        k = 0
        For i = 0 To gs_recnumber(0) - 1
            For j = 0 To gs_varnumber - 1
                For n = 1 To CInt(gs_data(i, j))
                    k = k + 1
                    g_resgriddata(k, 0) = Format(k)
                    g_resgriddata(k, 1) = rowname(i)
                    If g_resgridcol = 2 Then g_resgriddata(k, 2) = gs_varname(j)
                Next n
            Next j
        Next i

        g_resgridautodecimal = False
        g_resgridcaption = "離散集計のデータ化"
        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
End Class
