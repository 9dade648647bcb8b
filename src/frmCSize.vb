''' <summary>
''' Modal dialog for changing the font size and colour of the item selected in the result graph
''' window. Load fills size choices 7 to 14 and sixteen colour names from g_bclname, then preselects
''' the item's current size and colour number. OK writes a new font and colour number back into that
''' item's vdata entry, redraws the graph and disposes the dialog. Disposing also clears the
''' g_frmCSize reference.
''' </summary>
Public Class frmCSize
    ''' <summary>
    ''' ShowDialog runs inside the constructor, so a caller's New frmCSize does not return until the
    ''' dialog is closed.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ShowDialog()

    End Sub

    Private Sub frmCSize_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_frmCSize = Nothing
    End Sub

    Private Sub frmCSize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim nowrow As Integer
        Me.Top = 25
        Me.Left = 300
        '   graph windowのid
        nowrow = g_frmResultGraph.citem
        'データの取り出し
        Dim sz As Double = g_frmResultGraph.vdata(nowrow).font.Size

        '文字サイズ
        Dim i As Integer
        cmbSize.Items.Clear()
        For i = 7 To 14
            cmbSize.Items.Add(Format(i))
        Next i
        ' Setting Text directly lets a current size outside 7 to 14, such as 16, still appear even
        ' though it is not in the list.
        cmbSize.Text = Format(sz)
        '色
        cmbColor.Items.Clear()
        For i = 0 To 15
            cmbColor.Items.Add(g_bclname(i))
        Next i
        ' The colour number is used as a list index, so it must be between 0 and 15.
        cmbColor.SelectedIndex = g_frmResultGraph.vdata(nowrow).cno
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim i As Integer = g_frmResultGraph.citem
        Dim fmly As String = "ＭＳ ゴシック"
        Dim ems As Single = CSng(Val(cmbSize.Text))
        ' Val gives 0 for text that is not a number. For example, "abc" becomes 0, so the item
        ' keeps its existing size.
        If ems <= 0 Then ems = g_frmResultGraph.vdata(i).font.Size
        Dim fst As FontStyle = FontStyle.Regular
        g_frmResultGraph.vdata(i).font = New Font(fmly, ems, fst)
        g_frmResultGraph.vdata(i).cno = cmbColor.SelectedIndex
        g_frmResultGraph.pctGraph.Refresh()
        Me.Dispose()
    End Sub
End Class
