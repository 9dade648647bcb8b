' Fills empty cells in the block selected in the grid editor, either with a typed value or by
' linear interpolation down each column. It writes both the shared g_grid array, which is 1-based
' per page, and the visible grid. Any run-time error, such as a non-numeric neighbour during
' interpolation, jumps to the one handler, which shows g_message. g_message starts as a general
' message and is replaced before each specific check.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class frmMissing
    ''' <summary>
    ''' Creating the form makes it an MDI child of the analysis window and shows it at once.
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis 
        Me.Show()
    End Sub
    
    Private Sub frmMissing_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Puts the window at the top right of the parent, 25 pixels in from its width.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub
	
	Private Sub frmMissing_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
		g_frmMissing = Nothing
	End Sub
	
	Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
		Dim code As Integer
		Dim ss As String
        Dim i, j, k As Integer
        Dim d0, d1 As Double

        On Error GoTo ERROR_Renamed

        g_message = "欠損値処理に問題があります。"
        ' k is the last selected index, so a selection of fewer than two cells is rejected.
        k = g_frmGridEdit.grdData.SelectedCells.Count - 1
        If k <= 0 Then 'セルが選択されていない場合
            g_message = "複数セルの検索範囲を指定して下さい。"
            GoTo ERROR_Renamed
        End If
        Dim i0, j0, i1, j1 As Integer
        g_frmGridEdit.set_org()
        ' The first and last selected cells give opposite corners, and +1 turns the grid's 0-based
        ' indexes into g_grid's.
        i0 = g_frmGridEdit.grdData.SelectedCells.Item(k).RowIndex + 1
        i1 = g_frmGridEdit.grdData.SelectedCells.Item(0).RowIndex + 1
        j0 = g_frmGridEdit.grdData.SelectedCells.Item(k).ColumnIndex + 1
        j1 = g_frmGridEdit.grdData.SelectedCells.Item(0).ColumnIndex + 1
        Dim startrno As Integer = smaller(i0, i1)
        Dim endrno As Integer = larger(i0, i1)
        Dim startvno As Integer = smaller(j0, j1)
        Dim endvno As Integer = larger(j0, j1)
        Dim caldata As String
        ss = ""
        Dim lcount As Integer
		
		If rdbDefVal.Checked = True Then
			code = 0
			ss = txtDefVal.Text
		ElseIf rdbMean.Checked = True Then 
			code = 1
		End If

        If code = 0 Then
			For j = startrno To endrno
				For i = startvno To endvno
					caldata = g_grid(g_currentpage, j, i)
					If caldata = "" Then
                        g_grid(g_currentpage, j, i) = ss
						g_frmGridEdit.grdData.Item(i - 1, j - 1).Value = ss
					End If
				Next 
			Next 
        ElseIf code = 1 Then
            For j = startrno To endrno
                For i = startvno To endvno
                    If CStr(g_grid(g_currentpage, j, i)) = "" Then
                        ' Interpolation needs filled cells above and below, so only interior rows
                        ' qualify. An empty first or last row stops the run with a message, and
                        ' cells already filled stay changed.
                        If j > 1 And j < g_rownumber(g_currentpage) Then
                            d0 = g_grid(g_currentpage, j - 1, i)
                            lcount = 1
                            ' lcount counts the consecutive empty cells from row j down; d1 is the
                            ' first filled cell below them.
                            Do While CStr(g_grid(g_currentpage, j + lcount, i)) = ""
                                lcount = lcount + 1
                                If j + lcount > g_rownumber(g_currentpage) Then
                                    g_message = "連続して欠損値になっていますが、最後の行には数値を入れて下さい。"
                                    GoTo ERROR_Renamed
                                End If
                            Loop
                            d1 = g_grid(g_currentpage, j + lcount, i)
                            For k = 0 To lcount - 1
                                ' Gap cell k gets d0 + (k+1)(d1-d0)/(lcount+1), so 10, two blanks,
                                ' 40 fills 20 and 30. These cells are no longer empty when the row
                                ' loop reaches them.
                                g_grid(g_currentpage, j + k, i) = CStr(d0 + (k + 1) * (d1 - d0) / (lcount + 1))
                                g_frmGridEdit.grdData.Item(i - 1, j + k - 1).Value = CStr(d0 + (k + 1) * (d1 - d0) / (lcount + 1))
                            Next
                        Else
                            If j = 1 Then
                                g_message = "最初の行には数値を入れて下さい。"
                                GoTo ERROR_Renamed
                            ElseIf j = g_rownumber(g_currentpage) Then 
                                g_message = "最後の行には数値を入れて下さい。"
                                GoTo ERROR_Renamed
                            End If
                        End If
                    End If
                Next
            Next
        End If
        Exit Sub

ERROR_Renamed: 
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
