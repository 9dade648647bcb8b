''' <summary>
''' An MDI child form with three commands: open a settings form, load a sample input layout for a
''' seasonal variation test into the shared result grid, and run that test on the selected data.
''' Work passes through shared globals. Each handler fills the grid or text globals and sets a
''' caption before it creates a new result form, disposing any earlier one first. The Disposed
''' handler clears g_frmM_Etc so other code can tell the form is gone.
''' </summary>
Public Class frmM_Etc
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        ' Showing the form from the constructor means that New frmM_Etc both creates and displays
        ' it.
        Me.Show()
    End Sub
    '***************************************************************************
    '   Event     : Private Sub frmM_Etc_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    '***************************************************************************
    Private Sub frmM_Etc_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmM_Etc = Nothing
    End Sub

    '***************************************************************************
    '   Event     : Private Sub frmM_Etc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    '***************************************************************************
    Private Sub frmM_Etc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' This aligns the form to the right edge of the MDI parent with a 25-pixel margin. For
        ' example, a parent 1000 wide and a form 300 wide give Left = 675.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    '***************************************************************************
    '   Event     : Private Sub cmdSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet.Click
    '***************************************************************************
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    '***************************************************************************
    '   Event     : Private Sub cmdRDForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRDForm.Click
    '***************************************************************************
    Private Sub cmdRDForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRDForm.Click
        On Error GoTo errbranch
        ' The message is set before any work, so a runtime error that jumps to errbranch reports
        ' this text.
        g_message = "データ形式の出力に問題があります。"

        Dim i As Integer

        g_resgridrow = 12
        g_resgridcol = 1
        ' The bounds (12, 1) give 13 rows and 2 columns. Row 0 holds the column header and column
        ' 0 holds the month labels "1月" to "12月".
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "度数"
        For i = 1 To 12
            g_resgriddata(i, 0) = Format(i, "") & "月"
        Next
        ' These are sample monthly counts totalling 184, showing the layout the test expects: one
        ' count per month.
        g_resgriddata(1, 1) = 23
        g_resgriddata(2, 1) = 21
        g_resgriddata(3, 1) = 15
        g_resgriddata(4, 1) = 20
        g_resgriddata(5, 1) = 14
        g_resgriddata(6, 1) = 8
        g_resgriddata(7, 1) = 11
        g_resgriddata(8, 1) = 11
        g_resgriddata(9, 1) = 14
        g_resgriddata(10, 1) = 17
        g_resgriddata(11, 1) = 10
        g_resgriddata(12, 1) = 20

        g_resgridcaption = "季節変動の検定入力様式"
        ' The old grid form is disposed before a new one is made, so only one result grid stays
        ' open.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Exit Sub

errbranch:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '***************************************************************************
    '   Event     : Private Sub cmdRogers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRogers.Click
    '***************************************************************************
    Private Sub cmdRogers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRogers.Click
        On Error GoTo errbranch
        g_message = "季節変動の検定に問題があります。"

        Dim i As Integer, dcolmax As Integer, stat As Integer
        Dim kei As Integer, sin_kei As Double, cos_kei As Double
        Dim result As Double, p As Double

        Dim itemcheck As Integer = 4
        stat = stat_makedata(itemcheck)
        ' A return of 1 from stat_makedata means the data could not be prepared. The handler then
        ' shows the message already set.
        If stat = 1 Then GoTo errbranch
        If gs_varnumber <> 1 Then
            g_message = "変数は1つ選んで下さい。"
            GoTo errbranch
        End If
        kei = 0
        sin_kei = 0
        cos_kei = 0
        ' Month i sits at angle i·π/6, so the 12 months go once around the circle. For example,
        ' month 3 adds its count to the sine sum only, since sin(π/2) = 1 and cos(π/2) = 0. The
        ' loop reads the first 12 rows of column 0.
        For i = 1 To 12
            kei = kei + gs_data(i - 1, 0)
            sin_kei = sin_kei + gs_data(i - 1, 0) * Math.Sin(Math.PI * i / 6)
            cos_kei = cos_kei + gs_data(i - 1, 0) * Math.Cos(Math.PI * i / 6)
        Next
        ' The statistic is 2(S² + C²)/N, which is tested against chi-square with 2 degrees of
        ' freedom. An all-zero column makes this a floating 0/0, which gives NaN rather than an
        ' error.
        result = (sin_kei ^ 2 + cos_kei ^ 2) * 2 / kei
        p = pchi2_dist(2, result)
        Call resprint("季節変動の検定結果")
        Call resprint("事象数：" & Format(kei, ""))
        Call resprint("χ2 値：" & Format(result, g_dec))
        Call resprint("自由度：" & Format(2, ""))
        Call resprint("片側確率：" & Format(p, g_dec))
        Call resprint("注）有意ならば季節変動はあると判断する。")
        g_restextcaption = "季節変動の検定"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText

        Exit Sub

errbranch:
        ' The box shows whichever g_message was set last, such as the one-variable notice.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
