' Ranks baskets inside the analysis MDI frame: clicking the order box sums the second data column
' for each distinct name in the first column. It then orders the totals and passes the top rows to
' a newly created result grid. The window stores itself in a global reference, which its disposal
' clears.
Option Compare Text
Public Class frmBasket
    Public Sub New()

      ' この呼び出しはデザイナで必要です。
      InitializeComponent()

      ' InitializeComponent() 呼び出しの後で初期化を追加します。
      MdiParent = g_frmMDIAnalysis
      Me.Show()
   End Sub

   Private Sub frmBasket_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
      g_frmBasket = Nothing
   End Sub

   Private Sub frmBasket_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Me.Top = 0
      ' Places the window at the top-right of the MDI frame, 25 pixels in from its right edge.
      Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
   End Sub

   Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
g_frmSt_Set = New frmSt_Set
End Sub

   Private Sub txtOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOrder.Click
      ' Any runtime error, and a return of 1 from stat_makedata or either sort, jumps to L9999,
      ' which shows g_message.
      On Error GoTo L9999

      Dim i, err As Integer
      Dim prex As String
      Dim ip As Integer
      Dim str1(), str2() As String
      Dim data As Double()
      Dim result As Double()
      Dim local As Integer
      Dim rr As Integer
      Dim rowx() As Integer
      Dim datarow As Integer

      g_message = "順位付けに問題があります。"

      err = Stat.stat_makedata(4)
      If err = 1 Then GoTo L9999
      datarow = gs_recnumber(0)
      local = gs_varnumber

      Dim varnumber As Integer
      ' Val returns 0 for blank or non-numeric text, and 0 later means every group is shown.
      varnumber = Val(txtTop.Text)


      'データ設定
      ReDim str1(datarow - 1), str2(datarow - 1), data(datarow - 1), result(datarow - 1)

      For i = 0 To datarow - 1
         str1(i) = gs_data(i, 0)   'バスケット名
         data(i) = gs_data(i, 1)
      Next

      'id データに戻す
      ReDim rowx(datarow - 1)
      ' rowx starts as the row positions, so after the name sort each sorted name still reads the
      ' value from its own original row.
      For rr = 0 To datarow - 1
         rowx(rr) = rr
      Next

      'バスケット名で並べる
      err = str_quick_sort2(0, datarow - 1, str1, rowx)
      If err = 1 Then GoTo L9999

      ip = 0
      prex = str1(0)

      'バスケット名で集約
      str2(ip) = str1(0)
      result(ip) = data(rowx(0))

      ' Sorting puts equal names next to each other, so a change of name starts a new group. For
      ' example, names B,A,B with values 1,2,3 give A=2, B=4 and ip=1.
      For i = 1 To datarow - 1
         If str1(i) <> prex Then
            ip = ip + 1
            str2(ip) = str1(i)
            result(ip) = data(rowx(i))

            prex = str1(i)
         Else
            result(ip) = result(ip) + data(rowx(i))
         End If
      Next

      ReDim Preserve str2(ip), result(ip)

      ReDim rowx(ip)
      For rr = 0 To ip
         rowx(rr) = rr
      Next

      'バスケット内　合計順に並べる
      err = quick_sort2(0, ip, result, rowx)
      If err = 1 Then GoTo L9999

      '------- データセット
      g_resgridrow = ip + 1
      If varnumber > 0 And varnumber < g_resgridrow Then g_resgridrow = varnumber
      g_resgridcol = 2

      ReDim g_resgriddata(g_resgridrow, g_resgridcol)

      g_resgriddata(0, 1) = Stat.gs_varname(0)
      g_resgriddata(0, 2) = Stat.gs_varname(1)

      ' Reading from index ip downward puts the last sorted total at rank 1, and rowx maps each
      ' total back to its name in str2.
      For i = 0 To g_resgridrow - 1
         g_resgriddata(i + 1, 0) = Format(i + 1)
         g_resgriddata(i + 1, 1) = str2(rowx(ip - i))
         g_resgriddata(i + 1, 2) = result(ip - i)
      Next

      g_resgridcaption = "サンプル1データ"

      ' Disposes any existing result grid before a new one is built for these rows.
      If IsNothing(g_frmResultGrid) = False Then
         g_frmResultGrid.Dispose()
      End If

      g_frmResultGrid = New frmResultGrid
      g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.0000")

      Exit Sub
L9999:
      MsgBox(g_message, MsgBoxStyle.Exclamation)
   End Sub
End Class
