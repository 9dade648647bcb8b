' Standardizes each selected variable on the current page and shows the results in a new result
' grid window. The form opens itself as an MDI child when constructed. Its Run handler reads a
' target mean and spread from two text boxes and prepares the data with stat_makedata and
' stat_mean. It then writes z-scores, rescaled to that mean and spread, into g_resgriddata. Any
' failure jumps to one message box showing whatever g_message holds at that point.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmSt_Standard
    Inherits System.Windows.Forms.Form

    ' 標準化のためのフォーム 2002/1/6

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        MdiParent = g_frmMDIAnalysis
        Show()

    End Sub
    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

        g_frmSt_Set = New frmSt_Set

    End Sub

    Private Sub frmSt_Standard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Top = 25
        ' Places the form 25 pixels from the top and right edges of the MDI parent.
        Left = g_frmMDIAnalysis.Width - Width - 25

    End Sub
    Private Sub frmSt_Standard_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

        ' Clears the global reference so the form counts as closed.
        g_frmSt_Standard = Nothing

    End Sub
    Private Sub frmSt_Standard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub
    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Focus()
    End Sub
    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter
        Me.Focus()
    End Sub

    Private Sub cmdRun_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRun.Click

        Dim i, j, l, ret As Integer
        Dim result, sum As Double
        Dim temp As String
        Dim ave, st As Double
        Dim recnumber As Double

        On Error GoTo L1

        g_message = "データの標準化に問題があります。"

        ave = Val(txtMean.Text)
        st = Val(txtStdev.Text)

        If gs_pvarnumber < 1 Then g_message = "変数を選択して下さい。" : GoTo L1

        ret = stat_makedata(2)
        If ret = 1 Then GoTo L1
        ret = stat_mean()
        If ret >= 1 Then GoTo L1

        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = gs_varnumber

        ' Row 0 holds the headers and column 0 the row labels copied from the grid.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For i = 1 To g_resgridrow

            g_resgriddata(i, 0) = g_grid(g_currentpage, i, 0)

        Next

        For i = 1 To g_resgridcol

            g_resgriddata(0, i) = gs_varname(i - 1) & "_std"

        Next

        For l = 1 To g_resgridcol

            recnumber = gs_recnumber(l - 1)

            For i = 1 To g_resgridrow

                temp = g_grid(g_currentpage, i, gs_vardata(l - 1))

                ' Blank and "*" cells stay blank in the result.
                If temp = "" Or temp = "*" Then

                    g_resgriddata(i, l) = ""

                Else

                    ' With Option Strict Off the grid text converts to a number here. Example:
                    ' value 12, mean 10 and variance 4 give 1; with rdStandard2 and 5 records it
                    ' becomes 1 × sqrt(5/4) ≈ 1.118, and a mean box of 50 with a Stdev box of 10
                    ' gives 61.18.
                    result = ((g_grid(g_currentpage, i, gs_vardata(l - 1)) - gs_mean(l - 1))) / Math.Pow(gs_var(l - 1), 0.5)

                    ' 不偏分散か否かによる計算の違いに注意 2002/1/6

                    If rdStandard2.Checked = True Then

                        sum = (recnumber) / (recnumber - 1)
                        result = result * (Math.Pow(sum, 0.5))

                    End If

                    result = ave + st * result
                    g_resgriddata(i, l) = result
                End If
            Next
        Next

        g_resgridcaption = "標準化"

        ' The previous result window is disposed before a new one replaces it.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid

        With g_frmResultGrid

            .set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")

        End With


        Exit Sub

L1:

        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub


End Class
