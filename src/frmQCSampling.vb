' Works out a single-sampling attribute inspection plan. It reads n, c, N and two defect rates
' from the form, then traces the operating-characteristic curve through accept_prob. The results
' appear as a result grid, a text report of producer's and consumer's risk, and a graph.
' accept_prob reads the fields nsample, naccept and nlot, which cmdOC_Click sets before any call,
' and checks the radio buttons on every call to choose the distribution. Each result window gets
' its data through shared g_ variables set before it is created, and any earlier window of that
' kind is disposed first.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Public Class frmQCSampling
#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化を InitializeComponent() 呼び出しの後で追加します。
        MdiParent = g_frmMDIAnalysis
        ' Shown from the constructor, so creating the form is enough to open it.
        MyBase.Show()
    End Sub

#End Region

    Private Sub frmQCSampling_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmQCSampling = Nothing
    End Sub

    Private Sub frmQCSampling_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0  '画面の座標の(0,0)に配置
        ' Keeps the form's right edge 25 pixels inside the MDI window's width.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' These three fields are set only in cmdOC_Click, before it calls accept_prob.
    ''' </summary>
    Private nlot As Integer     'ロットの大きさ N
    Private nsample As Integer  'サンプルの大きさ n
    Private naccept As Integer  '合格判定個数 c

    ''' <summary>
    ''' Probability of accepting a lot with defect rate p: at most c defectives among the n sampled,
    ''' from the binomial, the hypergeometric (lot of N) or the Poisson (mean np) distribution.
    ''' </summary>
    Private Function accept_prob(ByVal p As Double) As Double
        Dim i As Integer
        Dim lambda, sum As Double

        If rdbBinom.Checked Then
            Return pbinom_dist(nsample, naccept, p)
        ElseIf rdbHGeom.Checked Then
            Return phgeometric_dist(nlot, nsample, naccept, p)
        Else
            lambda = nsample * p
            ' With p = 0 the loop would take Log(0), and 0 times minus infinity gives NaN at i =
            ' 0, so the result of 1 is returned directly.
            If lambda = 0 Then Return 1
            ' Sum of e^-λ λ^i / i! for i = 0 to c, each term formed in logs; n=50, p=0.02 and c=2
            ' give λ=1 and 2.5·e^-1 ≈ 0.9197.
            sum = 0
            For i = 0 To naccept
                sum = sum + System.Math.Exp(-lambda + i * System.Math.Log(lambda) - logfact(i))
            Next i
            Return sum
        End If
    End Function

    Private Sub cmdOC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOC.Click
        'OC曲線
        Const pstep = 0.01
        Const pend = 0.001
        Dim i, nrow As Integer
        Dim p0, p1, l0, l1 As Double
        Dim prate(100), paccept(100) As Double
        Dim dist As String

        On Error GoTo err_Renamed
        ' Any runtime error jumps to the label with this default text; each failed check replaces
        ' it first.
        g_message = "計算に問題があります。"

        '条件の設定
        nsample = CInt(Val(txtN.Text))
        naccept = CInt(Val(txtC.Text))
        ' Val reads only a leading number, so a blank or non-numeric box gives 0, which fails the
        ' n check. N is checked only when the hypergeometric distribution is chosen.
        nlot = CInt(Val(txtLot.Text))
        If nsample <= 0 Then
            g_message = "サンプルの大きさ n に誤りがあります。"
            GoTo err_Renamed
        End If
        ' c may equal n, which accepts every lot.
        If naccept < 0 Or naccept > nsample Then
            g_message = "合格判定個数 c は 0 からサンプルの大きさ n までです。"
            GoTo err_Renamed
        End If
        If rdbHGeom.Checked And nlot < nsample Then
            g_message = "ロットの大きさ N はサンプルの大きさ n 以上です。"
            GoTo err_Renamed
        End If
        p0 = Val(txtP0.Text)
        p1 = Val(txtP1.Text)
        If p0 < 0 Or p0 > 1 Or p1 < 0 Or p1 > 1 Then
            g_message = "不良率は 0 から 1 までです。"
            GoTo err_Renamed
        End If

        'OC曲線　不良率を 0.01 刻みで，合格確率が 0.001 を下回るまで
        nrow = 0
        ' At most 101 rates, from 0.00 to 1.00. The row whose probability first drops below 0.001
        ' is still counted and shown. With c = n the binomial probability stays 1, so all 101 rows
        ' appear.
        For i = 0 To 100
            prate(i) = i * pstep
            paccept(i) = accept_prob(prate(i))
            nrow = nrow + 1
            If paccept(i) < pend Then Exit For
        Next i

        'グリッド表示
        g_resgridrow = nrow
        g_resgridcol = 2
        ' Row 0 holds the headers, column 0 the row numbers 1 to nrow.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "不良率"
        g_resgriddata(0, 2) = "合格確率"
        For i = 0 To nrow - 1
            g_resgriddata(i + 1, 0) = Format(i + 1, "")
            g_resgriddata(i + 1, 1) = prate(i)
            g_resgriddata(i + 1, 2) = paccept(i)
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "OC曲線"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.00")
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 2, "0.0000")

        '生産者危険・消費者危険(text)
        l0 = accept_prob(p0)
        l1 = accept_prob(p1)
        If rdbBinom.Checked Then
            dist = "二項分布"
        ElseIf rdbHGeom.Checked Then
            dist = "超幾何分布"
        Else
            dist = "ポアソン分布"
        End If
        ' The report lines are written before the text window is created below.
        resprint("抜き取り検査（計数１回抜き取り）")
        resprint("")
        resprint("分布　　　　　　　　" & dist)
        If rdbHGeom.Checked Then
            resprint("ロットの大きさ N　　" & Format(nlot, ""))
        End If
        resprint("サンプルの大きさ n　" & Format(nsample, ""))
        resprint("合格判定個数 c　　　" & Format(naccept, ""))
        resprint("")
        resprint("不良率 p0　　　　　 " & Format(p0, "0.0000") & "　合格確率 " & Format(l0, "0.0000"))
        resprint("生産者危険 α=1-L(p0) " & Format(1 - l0, "0.0000"))
        resprint("不良率 p1　　　　　 " & Format(p1, "0.0000") & "　合格確率 " & Format(l1, "0.0000"))
        resprint("消費者危険 β=L(p1)　 " & Format(l1, "0.0000"))
        g_restextcaption = "抜き取り検査"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText

        'グラフ表示
        g_resgraphcaption = "OC曲線"
        g_graphtype = 7
        g_resgraphrow = nrow
        g_resgraphcol = 1
        ' One data column, with the rate labels in column 0.
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "合格確率"
        For i = 0 To nrow - 1
            ' Every fifth rate labels the axis, so 0.00, 0.05, 0.10 ... stay readable.
            If i Mod 5 = 0 Then
                g_resgraphdata(i + 1, 0) = Format(prate(i), "0.00")
            Else
                g_resgraphdata(i + 1, 0) = ""
            End If
            g_resgraphdata(i + 1, 1) = paccept(i)
        Next i
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_point = 0
        g_frmResultGraph.graph_notes = 0
        g_frmResultGraph.Refresh()
        Exit Sub
' Shows the most recently set message, for a failed check or for any runtime error in the steps
' above.
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
