' Handles clicks and menu toggles on the time-series graph form and declares the record types it
' uses. A left click on the graph does one of two things: it moves the grid editor to a missing
' value's cell, or it picks the nearest visible curve. The picked curve is kept in the shared
' gselect as a 1-based index, and that index drives the name, axis-limit and lblTH labels. The
' list box flips each curve's vlist visibility flag, and the menu items flip 0/1 drawing flags.
' Every change ends with pctGraph.Refresh so the paint code reads the new state.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Partial Public Class frmMGraph
	Inherits System.Windows.Forms.Form
	
	'選択中のグラフを切り替える
	Private Sub pctGraph_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctGraph.MouseClick
		Dim i, j, k, m, k1, k2 As Integer
		Dim d, dd, par As Double
        Dim l, l1, l2 As Integer
        ' Dividing by the display ratios puts the mouse in the same units as gxdata, gydata and
        ' the gyminp/gymaxp bands used below.
        gmousex = e.X / xratio
        gmousey = e.Y / yratio
        If dispgraph = 1 Then
            If rdbData1.Checked = True Then
                l1 = gs_recnumber(0)
                l2 = gs_varnumber - 1
            Else
                l1 = gf_nrow
                l2 = gf_ncol - 1
            End If
            If e.Button = MouseButtons.Left Then
                ' Only point indexes k1..k2, which get_start and get_stop derive from the mouse x,
                ' are scanned.
                k1 = get_start(gmousex)
                k2 = get_stop(gmousex)
                If missing = 1 Then
                    dd = 9.99999999000000E+99
                    m = 0
                    For j = 0 To l2 - 1
                        For k = k1 To k2
                            ' Missing values carry the -9.99999999E+99 sentinel and are hit-tested
                            ' at 10% of the band below its top; with gymaxp 100 and gyminp 20 that
                            ' is 100 - 80 * 0.1 = 92.
                            If ydata(k, j) = -9.99999999000000E+99 Then
                                par = gymaxp(j) - (gymaxp(j) - gyminp(j)) * 0.1
                                d = (gxdata(k) - gmousex) ^ 2 + (par - gmousey) ^ 2
                                If dd > d Then
                                    dd = d
                                    m = k
                                    l = j
                                End If
                            End If
                        Next
                    Next
                    ' dd is a squared distance, so 400 means closer than 20 units: an offset of
                    ' (12, 16) gives 144 + 256 = 400 and misses. On a hit, the grid editor's
                    ' current cell moves to that value and the grid scrolls it five rows below the
                    ' top. The Sub then exits with gselect unchanged.
                    If dd < 400 Then
                        If IsNothing(g_frmGridEdit) = False Then
                            g_frmGridEdit.Focus()
                            If rectorow(m) < 5 Then
                                i = 0
                            Else
                                i = rectorow(m) - 5
                            End If
                            g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData.Item(gs_vardata(l + 1) - 1, rectorow(m))
                            g_frmGridEdit.grdData.FirstDisplayedScrollingRowIndex = i
                        End If
                        Exit Sub
                    End If
                End If
                dd = 9.99999999000000E+99
                m = 0
                For j = 0 To l2 - 1
                    For k = k1 To k2
                        d = (gxdata(k) - gmousex) ^ 2 + (gydata(k, j) - gmousey) ^ 2
                        ' Hidden curves (vlist 0) can't be picked, and a miss sets gselect to 0,
                        ' clearing the selection.
                        If dd > d And vlist(j) = 1 Then
                            dd = d
                            m = k
                            l = j
                        End If
                    Next
                Next
                If dd < 400 Then gselect = l + 1 Else gselect = 0
            End If
            ' This part runs for any mouse button, so a right click just redisplays the current
            ' selection.
            If gselect > 0 Then
                If rdbData1.Checked Then lblVarname.Text = gs_varname(gselect) Else lblVarname.Text = gf_name(gselect)
                ' zymax and zymin are 0-based, hence gselect - 1, while gs_varname and gf_name
                ' take gselect directly.
                txtAMax.Text = zymax(gselect - 1)
                txtAMin.Text = zymin(gselect - 1)
            Else
                lblVarname.Text = "変数名"
                txtAMax.Text = ""
                txtAMin.Text = ""
            End If
            set_TH()
            pctGraph.Refresh()
        End If
    End Sub

	Private Sub M_S_Point_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_S_Point.Click
		' Each of these menu toggles maps 0 to 1 and any other value to 0, then repaints.
		If graph_point = 0 Then graph_point = 1 Else graph_point = 0
		pctGraph.Refresh()
	End Sub

	Private Sub M_S_SubAxis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_S_SubAxis.Click
		If graph_subaxis = 0 Then graph_subaxis = 1 Else graph_subaxis = 0
		pctGraph.Refresh()
	End Sub

	Private Sub M_S_Notes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_S_Notes.Click
		If graph_notes = 0 Then graph_notes = 1 Else graph_notes = 0
		pctGraph.Refresh()
	End Sub

	Private Sub MS_Phase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MS_Phase.Click
		If graph_phase = 0 Then graph_phase = 1 Else graph_phase = 0
		pctGraph.Refresh()
	End Sub

	Private Sub lstVisual_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstVisual.MouseUp
		Dim i As Integer
		If e.Button = MouseButtons.Left Then
			i = lstVisual.SelectedIndex
			If i < 0 Then Exit Sub
			' The first character of the item text marks visibility, '*' for shown and a space for
			' hidden; vlist values other than 0 or 1 are left unchanged.
			If vlist(i) = 1 Then
				vlist(i) = 0
				lstVisual.Items(i) = " " & Mid(lstVisual.Items(i), 2)
			ElseIf vlist(i) = 0 Then
				vlist(i) = 1
				lstVisual.Items(i) = "*" & Mid(lstVisual.Items(i), 2)
			End If
			pctGraph.Refresh()
		ElseIf e.Button = MouseButtons.Right Then
			' The item under the pointer is selected first, and if visible it becomes the selected
			' curve, without the label updates a graph click performs.
			If Not lstVisual.IndexFromPoint(e.Location) = -1 Then lstVisual.SelectedItem = lstVisual.Items(lstVisual.IndexFromPoint(e.Location))
			i = lstVisual.SelectedIndex
			If i < 0 Then Exit Sub
			If vlist(i) = 1 Then
				gselect = i + 1
				pctGraph.Refresh()
			End If
		End If
	End Sub

	''' <summary>
	''' Shows the selected band as top/height. With gyminp 150 and gymaxp 270 it reads 100/120; CInt
	''' rounds fractional values.
	''' </summary>
	Private Sub set_TH()
		If gselect > 0 Then
			Dim i As Integer = gselect - 1
			Dim t As Integer = CInt(gyminp(i) - 50)
			Dim h As Integer = CInt(gymaxp(i) - gyminp(i))
			lblTH.Text = Format(t, "") & "/" & Format(h, "")
		Else
			lblTH.Text = ""
		End If
	End Sub

	'時系列グラフのだけのデータの表示方法
	
	Structure GraphData
		''' <summary>
		''' The arrays here are declared without bounds, so they are Nothing until ReDim sizes them.
		''' </summary>
		Dim startno As Integer
		Dim stopno As Integer
		Dim vdisp As Integer 'リスト表示の有無
		Dim hdisp As Integer 'ヒストグラム表示の有無
		Dim qdisp As Integer '箱ひげ図の有無
		Dim vpointA As Integer '開始点の位置
		Dim vpointB As Integer '終了点の位置
		Dim ghcurA As Integer 'ヒストグラムの開始点の位置
		Dim ghcurB As Integer 'ヒストグラムの終了点の位置
		Dim qpoint As Integer 'データの落ち込んでいる箇所（箱ひげ図）
		Dim vlist() As Integer 'データのの表示の有無
		Dim gyminp() As Double '全データのある範囲で最終の最小値
		Dim gymaxp() As Double '全データのある範囲で最終の最大値
		Dim gxminp() As Double 'データの範囲の最終5番目の最小値
		Dim gxmaxp() As Double 'データの範囲の最終5番目の最大値
		Dim zymin() As Double '全データの最小値
		Dim zymax() As Double '全データの最大値
		Dim phase() As Integer '位相補正の有無
	End Structure
	
	
	Public Structure VarData 'データ入力画面のデータ型
        Dim mode As Integer 'データの種類
        Dim sname As String 'データ名
        Dim width As Single
        Dim height As Single
        Dim cx As Single
        Dim cy As Single
        Dim value As String 'データの値
        Dim font As Font 'データ文字設定
        Dim cno As Integer '選択色
    End Structure

    '最大・最小・平均・標準偏差
    Structure vcurdata 'グラフ中の開始・終了点のデータ数
        Dim no As Integer '対象変数のカーソル内のデータ数
        Dim max As Double
        Dim min As Double
        Dim mean As Double
        Dim std As Double
    End Structure
End Class
