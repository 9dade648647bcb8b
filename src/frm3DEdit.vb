Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' 3D edit test: each line of txtData is one shape given by its vertices, x,y,z for each. One
''' vertex is a point, two a line and three or more a face. The shapes go to the 3D viewer as a
''' type 3 model (vertex count, colour, then the x, y, z of each vertex on one row).
''' </summary>
Public Class frm3DEdit
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Show()
    End Sub

    Private Sub frm3DEdit_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        g_frm3DEdit = Nothing
    End Sub

    Private Sub frm3DEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 25
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdDisp_Click(sender As Object, e As EventArgs) Handles cmdDisp.Click
        On Error GoTo ErrorHandler
        g_message = "3次元データの作成に問題があります。"
        Dim lines() As String
        Dim vals() As String
        Dim shapes() As String
        Dim i, j, n, maxn, ns As Integer

        ' 入力の読み込み (空行は飛ばす)
        lines = Split(Replace(txtData.Text, vbCr, ""), vbLf)
        maxn = 0
        ns = 0
        For i = 0 To UBound(lines)
            If Trim(lines(i)) <> "" Then
                vals = Split(DelSpace(lines(i)), ",")
                If (UBound(vals) + 1) Mod 3 <> 0 Then
                    g_message = "座標は x,y,z の組で入力して下さい。（" & Format(i + 1, "") & "行目）"
                    GoTo ErrorHandler
                End If
                ReDim Preserve shapes(ns)
                shapes(ns) = DelSpace(lines(i))
                ns = ns + 1
                If (UBound(vals) + 1) \ 3 > maxn Then maxn = (UBound(vals) + 1) \ 3
            End If
        Next i
        If ns = 0 Then
            g_message = "座標を入力して下さい。"
            GoTo ErrorHandler
        End If

        ' モデルの設定
        g_3Dgraphcaption = "３Ｄエディット"
        g_3Dgraphtype = 3
        g_3Dgraphrow = ns
        ' A line keeps its width in column 9, so the table is at least 9 columns wide.
        g_3Dgraphcol = 2 + 3 * maxn
        If g_3Dgraphcol < 9 Then g_3Dgraphcol = 9
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        g_3Dgraphdata(0, 1) = "頂点数"
        g_3Dgraphdata(0, 2) = "区分"
        For j = 0 To maxn - 1
            g_3Dgraphdata(0, 3 * j + 3) = "x" & Format(j + 1, "")
            g_3Dgraphdata(0, 3 * j + 4) = "y" & Format(j + 1, "")
            g_3Dgraphdata(0, 3 * j + 5) = "z" & Format(j + 1, "")
        Next j
        For i = 0 To ns - 1
            vals = Split(shapes(i), ",")
            n = (UBound(vals) + 1) \ 3
            g_3Dgraphdata(i + 1, 0) = i + 1
            g_3Dgraphdata(i + 1, 1) = n
            g_3Dgraphdata(i + 1, 2) = 1
            For j = 0 To 3 * n - 1
                g_3Dgraphdata(i + 1, j + 3) = CDbl(vals(j))
            Next j
            If n = 2 Then g_3Dgraphdata(i + 1, 9) = 1
        Next i

        ' Only one view exists at a time; the old one is disposed before the new model is shown.
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D
        g_frmView3D.pctGraph.Refresh()
        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
