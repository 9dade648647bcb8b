' Builds the form as a shown MDI child, and copies the current page's data from the editor the
' radio button selects, returning 0 on success or 1 with g_message set.
Partial Class frmSEM
  Inherits System.Windows.Forms.Form

  Public Sub New()
    InitializeComponent()
    Me.MdiParent = g_frmMDIAnalysis
    Me.Show()
  End Sub

  '-------------------------------------------
  '  グリッドデータの設定
  '-------------------------------------------
  Private Function set_grdata() As Integer
    On Error GoTo eee
    '表示しているページのデータをコピーする
    If rdbGraph.Checked Then
      gridorgraphic = 1
      If IsNothing(g_frmGraphEdit) Then
        g_message = g_gobj.gRes.GetString("analy-10")
        Return 1
      End If
      g_frmGraphEdit.set_gdata()
    Else
      gridorgraphic = 0
      If IsNothing(g_frmGridEdit) Then
        g_message = g_gobj.gRes.GetString("analy-11")
        Return 1
      End If
      gr_rownumber = g_rownumber(g_currentpage)
      gr_colnumber = g_colnumber(g_currentpage)
      ' Bounds are inclusive, so a page with row number 2 and column number 3 gives a 3 by 4
      ' array.
      ReDim gr_data(gr_rownumber, gr_colnumber)
      Dim i, j As Integer
      For i = 0 To gr_rownumber
        For j = 0 To gr_colnumber
          gr_data(i, j) = g_grid(g_currentpage, i, j)
        Next
      Next
    End If
    Return 0
' Any runtime error in either branch jumps here.
eee:
    g_message = g_gobj.gRes.GetString("analy-67")
    Return 1
  End Function

End Class
