''' <summary>
''' Acts as a launcher panel for quality-control tools inside the MDI analysis window. Each button
''' replaces one tool form, held in its own global variable, with a new instance: any existing
''' instance is disposed first, then a fresh one is created. The panel registers itself with the MDI
''' parent and shows itself from its constructor, and clears its own global reference when disposed.
''' </summary>
Public Class frmQC
    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        ' The form is parented and shown here, so creating an instance is enough to display it.
        Me.Show()
    End Sub

    Private Sub frmQC_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the global lets callers detect with IsNothing that the panel is gone.
        g_frmQC = Nothing
    End Sub

    Private Sub frmQC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0                                                  '表示位置の設定
        ' Places the panel at the top right of the MDI window with a 25-pixel margin. For example,
        ' a parent width of 1000 and a panel width of 200 give Left = 775.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        ' Disposing first ensures the global variable never points to two live forms at once.
        If Not IsNothing(g_frmSt_Graph) Then g_frmSt_Graph.Dispose()
        g_frmSt_Graph = New frmSt_Graph
    End Sub

    Private Sub cmdHistogram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHistogram.Click
        If Not IsNothing(g_frmSt_QBase) Then g_frmSt_QBase.Dispose()
        g_frmSt_QBase = New frmSt_QBase
    End Sub

    Private Sub cmdScat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScat.Click
        If Not IsNothing(g_frmSt_Correl) Then g_frmSt_Correl.Dispose()
        g_frmSt_Correl = New frmSt_Correl
    End Sub

    Private Sub cmdCBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCBase.Click
        If Not IsNothing(g_frmSt_CBase) Then g_frmSt_CBase.Dispose()
        g_frmSt_CBase = New frmSt_CBase
    End Sub

    Private Sub cmdCTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCTest.Click
        If Not IsNothing(g_frmSt_Category) Then g_frmSt_Category.Dispose()
        g_frmSt_Category = New frmSt_Category
    End Sub

    Private Sub cmdQTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQTest.Click
        If Not IsNothing(g_frmSt_Quant) Then g_frmSt_Quant.Dispose()
        g_frmSt_Quant = New frmSt_Quant
    End Sub

    Private Sub cmdPareto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPareto.Click
        If Not IsNothing(g_frmQPareto) Then g_frmQPareto.Dispose()
        g_frmQPareto = New frmQPareto
    End Sub

    Private Sub cmdFBone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFBone.Click
        On Error GoTo ErrorHandler
        gr_buttonmode = 6
        If Not IsNothing(g_frmGraphEdit) Then
            ' Cancel returns early, so the existing graphic editor and its data stay untouched.
            If MsgBox("現在のグラフィックデータは破棄されます。よろしいですか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        End If
        If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit
        Exit Sub
ErrorHandler:
        ' Every runtime error in this handler shows whatever text g_message holds at that moment.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    Private Sub cmdQGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQGraph.Click
        If Not IsNothing(g_frmQGraph) Then g_frmQGraph.Dispose()
        g_frmQGraph = New frmQGraph
    End Sub
End Class
