' Turns an n-by-n table of pairwise values from gs_data into point coordinates by the
' eigen-decomposition in set_qmetric, as in quantification method IV, and shows them as a result
' grid or a two-axis scatter plot. The grid and scatter buttons both call stat_makedata, read the
' dimension count from txtDim, and rebuild e, xval, xvec and gratio through set_qmetric. The grid
' button then calls ed_rcorrel, which reads those fields to fill rcorr. Results leave only through
' the shared g_resgrid* and g_resgraph* globals, after which a new result form is created. Helpers
' report failure by returning 1 with g_message set, and the click handlers show that message.
Option Compare Text
Imports System.Math

Public Class frmStm_Quant4

	Private dimension As Integer '次元数
	''' <summary>
	''' Holds the matrix after the blank filling and sign and shift options; ed_rcorrel ranks its
	''' off-diagonal entries.
	''' </summary>
	Private e(,) As Double '距離行列またはindex用距離行列
	Private emax As Double 'eijの最大値
	Private xval() As Double '固有値
	Private xvec(,) As Double '固有ベクトル
	Private gratio() As Double '間隔尺度の間隔比
	Private rcorr() As Double '順位相関係数

	Public Sub New()
		' この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。
		Me.MdiParent = g_frmMDIAnalysis
		' The form shows itself on construction, so creating it with New is enough to display it.
		Me.Show()
	End Sub

	Private Sub frmStm_Quant4_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		' Clears the global reference so it does not keep pointing at a disposed form.
		g_frmStm_Quant4 = Nothing
	End Sub

	Private Sub frmStm_Quant4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Top = 0
		' Places the form at the top right of the MDI parent with a 25-pixel margin.
		Left = g_frmMDIAnalysis.Width - Me.Width - 25
	End Sub

	''' <summary>
	''' Returns 0 on success, or 1 with g_message set when a pair has no value, the eigen routine
	''' fails or any statement raises an error.
	''' </summary>
	Private Function set_qmetric() As Integer
		'距離行列、観測値から変換された距離行列の設定

		On Error GoTo L1

		ReDim e(gs_varnumber - 1, gs_varnumber - 1)

		emax = 0
		For i = 0 To gs_varnumber - 1
			For k = 0 To gs_varnumber - 1
				If i = k Then
					If gs_data(i, k) = "" Then
						e(i, i) = 0
					Else
						e(i, i) = gs_data(i, k)
					End If
				Else
					' A blank off-diagonal cell is filled from its mirror cell, so a table with
					' only one triangle filled is accepted; a pair that is blank both ways aborts
					' with 1.
					If CStr(gs_data(i, k)) = "" And CStr(gs_data(k, i)) <> "" Then
						e(i, k) = gs_data(k, i)
					ElseIf CStr(gs_data(i, k)) = "" And CStr(gs_data(k, i)) = "" Then
						GoTo L1
					Else
						e(i, k) = gs_data(i, k)
					End If
				End If
				' emax is the largest magnitude of the raw input and is taken before the sign flip
				' below.
				If emax < Math.Abs(e(i, k)) Then emax = Math.Abs(e(i, k))
			Next k
		Next i

		If rdbDist1.Checked Then
			For i = 0 To gs_varnumber - 1
				For k = 0 To gs_varnumber - 1
					e(i, k) = -e(i, k)
				Next k
			Next i
		End If

		' Because no entry's magnitude exceeds emax, this leaves every entry at or below zero: raw
		' values 2 and 5 give emax 5 and become -3 and 0.
		If rdbTrans2.Checked Then 'eij-max
			For i = 0 To gs_varnumber - 1
				For k = 0 To gs_varnumber - 1
					e(i, k) = e(i, k) - emax
				Next k
			Next i
		ElseIf rdbTrans3.Checked Then '線形変換
			Dim a, b As Double
			' Val reads non-numeric text as 0, so a blank a makes every entry -b.
			a = Val(txtTr1.Text)
			b = Val(txtTr2.Text)
			For i = 0 To gs_varnumber - 1
				For k = 0 To gs_varnumber - 1
					e(i, k) = a * e(i, k) - b
				Next k
			Next i
		End If

		'R行列の設定
		Dim R(,) As Double
		ReDim R(gs_varnumber - 1, gs_varnumber - 1)
		Dim Rc() As Double
		ReDim Rc(gs_varnumber - 1)

		For i = 0 To gs_varnumber - 1
			Rc(i) = 0
			For k = 0 To gs_varnumber - 1
				' R adds e to its transpose, so both directions of an asymmetric pair count; Rc(i)
				' is the row sum of R.
				R(i, k) = e(i, k) + e(k, i)
				Rc(i) += R(i, k)
			Next k
		Next i

		'T行列の設定
		Dim t(,) As Double
		ReDim t(gs_varnumber - 1, gs_varnumber - 1)

		For i = 0 To gs_varnumber - 1
			For k = 0 To gs_varnumber - 1
				If i = k Then
					' Subtracting the row sum from the diagonal makes each row of T sum to zero.
					t(i, k) = R(i, k) - Rc(i)
				Else
					t(i, k) = R(i, k)
				End If
			Next k
		Next i

		'固有値、固有ベクトルの算定
		ReDim xval(gs_varnumber - 2) 'ベクトル問題はn-1個の固有値を持つ
		ReDim xvec(gs_varnumber - 1, gs_varnumber - 2)
		Dim vall() As Double
		ReDim vall(gs_varnumber - 1)
		Dim vecl(,) As Double
		ReDim vecl(gs_varnumber - 1, gs_varnumber - 1)
		ReDim gratio(gs_varnumber - 2) 'ベクトル問題はn-1個の間隔比を持つ

		If igen_vector2(t, gs_varnumber, vall, vecl) = 0 Then
			GoTo L1
		End If

		' The typed dimension is capped at n-1, the number of kept axes; the click handlers use
		' this capped value afterwards.
		If dimension > gs_varnumber - 1 Then dimension = gs_varnumber - 1
		Dim ii As Integer
		' Every row of t sums to zero, so the all-ones vector is an eigenvector with eigenvalue 0.
		' Skipping the eigenvalue nearest zero drops that trivial solution and keeps n-1 axes.
		Dim jz As Integer
		jz = 0
		For j = 0 To gs_varnumber - 1
			If Math.Abs(vall(j)) < Math.Abs(vall(jz)) Then jz = j
		Next j
		ii = 0 '固有ベクトル問題は最も大きい固有値を排除
		' Kept eigenpairs stay in the order igen_vector2 returned them, minus the one at index jz.
		For j = 0 To gs_varnumber - 1
			If j <> jz Then
				xval(ii) = vall(j)
				For i = 0 To gs_varnumber - 1
					xvec(i, ii) = vecl(i, j)
				Next i
				ii += 1
				If ii = gs_varnumber - 1 Then
					Exit For
				End If
			End If
		Next j

		'間隔比の算定
		For i = 0 To gs_varnumber - 2
			' The ratio runs from 0 for the first kept eigenvalue to 1 for the last: kept values
			' 10, 6 and 2 give 0, 0.5 and 1.
			gratio(i) = (xval(0) - xval(i)) / (xval(0) - xval(gs_varnumber - 2))
		Next

		Return 0
L1:
		Dim n As Integer
		n = 1
		g_message = "座標の計算に問題があります。(set_qmetric)"
		Return n
	End Function

	Private Sub cmdQuant4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuant4.Click
		'数量化Ⅳ類の実行
		'順位相関係数を計算
		'結果を表示

		On Error GoTo L1
		g_message = "計算に問題があります。"
		Dim i, j, k, rtn As Integer

		'データの入力　v0.class, v1.class,...
		rtn = stat_makedata(100)

		' A failure in stat_makedata exits without a message box.
		If rtn = 1 Then Exit Sub

		dimension = Val(txtDim.Text)

		rtn = set_qmetric()
		If rtn = 1 Then GoTo L1
		rtn = ed_rcorrel()
		If rtn = 1 Then GoTo L1

		'結果をg_resgriddata() へ渡し、result gridへ表示!
		g_resgridrow = gs_varnumber + 3
		g_resgridcol = dimension
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For j = 0 To dimension - 1
			g_resgriddata(0, j + 1) = Format(j + 1, "") & "次元"
		Next j
		g_resgriddata(1, 0) = "固有値"
		For i = 0 To gs_varnumber - 1
			g_resgriddata(i + 2, 0) = gs_varname(i) 'x軸
		Next i
		For k = 0 To dimension - 1
			g_resgriddata(1, k + 1) = Format(xval(k), "0.000")
			For i = 0 To gs_varnumber - 1
				g_resgriddata(i + 2, k + 1) = Format(xvec(i, k), "0.000")
			Next i
		Next k
		g_resgriddata(gs_varnumber + 2, 0) = "間隔比"
		g_resgriddata(gs_varnumber + 3, 0) = "ed順位相関"
		For k = 0 To dimension - 1
			g_resgriddata(gs_varnumber + 2, k + 1) = Format(gratio(k), "0.000")
			' Each dimension column shows its rank correlation, except the one that uses all n-1 axes:
			' there every pair of points is sqrt(2) apart, so the ranks carry nothing.
			If k < gs_varnumber - 2 Then
				g_resgriddata(gs_varnumber + 3, k + 1) = Format(rcorr(k), "0.000")
			Else
				g_resgriddata(gs_varnumber + 3, k + 1) = ""
			End If
		Next k
		g_resgridautodecimal = False
		g_resgridcaption = "座標"
		' The previous grid form is disposed before a new one is built.
		If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid
		Exit Sub

L1:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

		g_frmSt_Set = New frmSt_Set()

	End Sub

	Private Sub cmdAxis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAxis.Click
		'散布図の軸の設定

		Dim i As Integer
		dimension = Val(txtDim.Text)
		cmbAxis1.Items.Clear()
		cmbAxis2.Items.Clear()
		For i = 0 To dimension - 1
			cmbAxis1.Items.Add("次元" & Format(i + 1, ""))
			cmbAxis2.Items.Add("次元" & Format(i + 1, ""))
		Next i
		' With one dimension both axes default to the first dimension.
		If dimension = 1 Then
			cmbAxis1.Text = "次元1"
			cmbAxis2.Text = "次元1"
		Else
			cmbAxis1.Text = "次元1"
			cmbAxis2.Text = "次元2"
		End If
	End Sub

	Private Sub cmdScat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdScat.Click
		'数量化Ⅳ類の散布図
		'用いた資料

		On Error GoTo L1
		g_message = "計算に問題があります。"
		Dim i, j, k, rtn As Integer
		Dim xytype(), element As Integer
		Dim firsty As Integer

		'データの入力　v0.class, v1.class,...
		rtn = stat_makedata(100)

		If rtn = 1 Then Exit Sub

		dimension = Val(txtDim.Text)

		rtn = set_qmetric()
		If rtn = 1 Then GoTo L1

		'x軸
		ReDim xytype(1)
		element = dimension
		For j = 0 To gs_varnumber - 1
			' The combo text is matched back to a column index; if nothing matches, xytype keeps
			' its initial 0, the first axis.
			If cmbAxis1.Text = "次元" & Format(j + 1, "") Then
				xytype(0) = j
				Exit For
			End If
		Next j
		'y軸
		For j = 0 To gs_varnumber - 1
			If cmbAxis2.Text = "次元" & Format(j + 1, "") Then
				xytype(1) = j
				Exit For
			End If
		Next j
		' A checked reverse box multiplies that axis by -1, which mirrors the plot without
		' changing any distance.
		If chkRev1.Checked Then
			firsty = -1
		Else
			firsty = 1
		End If
		Dim secondy As Integer
		If chkRev2.Checked Then
			secondy = -1
		Else
			secondy = 1
		End If

		g_resgraphcaption = "散布図"
		g_graphtype = 1
		g_resgraphrow = gs_varnumber
		g_resgraphcol = 2
		' Row 0 is left empty; rows 1 to n hold the name, the x value and the y value.
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		For j = 0 To gs_varnumber - 1
			g_resgraphdata(j + 1, 0) = gs_varname(j)
			g_resgraphdata(j + 1, 1) = xvec(j, xytype(0)) * firsty '次元の意味も確認できるよう軸の入替可能とする
			g_resgraphdata(j + 1, 2) = xvec(j, xytype(1)) * secondy
		Next j

		g_integer(1) = 1 'ラベルは最初が対象名
		g_integer(0) = 2 '数値は座標（各軸はxytypeにより入れ替わる）

		If IsNothing(g_frmResultGraph) = False Then g_frmResultGraph.Dispose()
		g_frmResultGraph = New frmResultGraph
		Exit Sub

L1:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub

	''' <summary>
	''' Ranks e and the Euclidean distances between points over all n(n-1) ordered off-diagonal
	''' pairs (6 pairs for n = 3) and correlates the ranks once for each dimension count; returns 0,
	''' or 1 with g_message set.
	''' </summary>
	Function ed_rcorrel() As Integer
		On Error GoTo L1
		Dim rtn, ii, rflag As Integer
		Dim i, j, k, dim0 As Double
		Dim edata(), erank() As Double
		Dim num As Integer
		Dim eee(,), qsc(), vl() As Double
		num = gs_varnumber * (gs_varnumber - 1)
		ReDim edata(num - 1)
		ReDim erank(num - 1)
		ii = 0
		' Pairs are flattened row by row, skipping the diagonal, in the same order used for qsc
		' below, so index j in erank and in vl refers to the same pair.
		For i = 0 To gs_varnumber - 1
			For j = 0 To gs_varnumber - 1
				If i <> j Then
					edata(ii) = e(i, j)
					ii += 1
				End If
			Next j
		Next i

		'  順位変換
		rtn = stat_rank(num, edata, erank, rflag)
		If rtn >= 1 Then GoTo L1

		ReDim eee(gs_varnumber - 1, gs_varnumber - 1)
		ReDim qsc(num - 1)
		ReDim vl(num - 1)
		ReDim rcorr(dimension - 1)

		For dim0 = 0 To dimension - 1
			' Euclid 距離の計算
			For i = 0 To gs_varnumber - 1
				For j = 0 To gs_varnumber - 1
					' 距離の計算
					eee(i, j) = 0
					' Column dim0 uses axes 0 through dim0, so each column adds one axis to the
					' distance.
					For k = 0 To dim0
						eee(i, j) = eee(i, j) + (xvec(i, k) - xvec(j, k)) ^ 2
					Next k
					eee(i, j) = eee(i, j) ^ 0.5
				Next j
			Next i

			'  順位変換
			ii = 0
			For i = 0 To gs_varnumber - 1
				For j = 0 To gs_varnumber - 1
					If i <> j Then
						qsc(ii) = eee(i, j)
						ii += 1
					End If
				Next j
			Next i
			rtn = stat_rank(num, qsc, vl, rflag)
			If rtn >= 1 Then GoTo L1

			'順位相関係数の算定
			Dim pbar, qbar, p2, q2, qp As Double
			pbar = 0
			qbar = 0
			p2 = 0
			q2 = 0
			qp = 0
			For j = 0 To num - 1
				pbar = pbar + erank(j)
				qbar = qbar + vl(j)
				p2 = p2 + erank(j) ^ 2
				q2 = q2 + vl(j) ^ 2
				qp = qp + erank(j) * vl(j)
			Next j

			pbar = pbar / num
			qbar = qbar / num
			p2 = p2 / num - pbar ^ 2
			q2 = q2 / num - qbar ^ 2
			qp = qp / num - pbar * qbar
			' This is the Pearson correlation of the two rank vectors with population moments; its
			' sign is flipped, so larger e values going with shorter distances score positive.
			rcorr(dim0) = -qp / (p2 * q2) ^ 0.5

		Next dim0

		Return 0
L1:
		ed_rcorrel = 1
		g_message = "順位相関係数の設定に問題があります。(ed_rcorrel)"
	End Function

End Class
