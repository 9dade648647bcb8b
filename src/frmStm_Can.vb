' Runs a canonical correlation analysis between two groups of variables and shows the results in
' shared result grid and graph windows. The first group is the first N variables, with N typed
' into txtNo, and the second group is the rest. Each canonical button first prepares gs_covar and
' gs_correl, either from raw data through stat_makedata, stat_mean and stat_correl, or through
' set_correl. It then calls set_canonical to fill the form's fields and copies the fields it needs
' into the global g_resgriddata or g_resgraphdata before replacing the result window. Scores,
' loadings, contributions and redundancies are refreshed only on the raw-data path; on the other
' paths they keep earlier values. The option buttons pick the source and enable or disable the
' display buttons that depend on it.
Option Compare Text
Friend Class frmStm_Can
	Inherits System.Windows.Forms.Form
	'------------------------------------------------------------------------------------
	'   機能：正準相関分析の計算と表示を行う
	'   Name：frmStm_Can
	'
	'   【関連サブルーチン】
	'      Private Function set_canonical(ByVal mode As Integer) As Integer
	'      Private Sub cmdCanCorr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	'      Private Sub cmdCanData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	'      Private Sub cmdCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	'      Private Sub cmdCovar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	'      Private Sub cmdGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	'      Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	'      Private Sub frmStm_Can_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	'      Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
	'      Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
	'      Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
	'      Private Sub frmStm_Can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
	'      Private Sub Frame2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
	'      Private Sub frmStm_Can_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs)
	'      Private Sub cmdCanload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
	'      Private Sub cmdCrsload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
	'      Private Sub cmdAxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
	'
	'   【ローカル変数】
	'      Private vcase As Integer        ' 1 ----- 第１変数に多いとき
	'                                        0 ----- 第２変数に多いとき（同数を含む）
	'      Private vnum1 As Integer      ’第１変数個数
	'      Private vnum2 As Integer      ’第２変数個数
	'      Private ival() As Double        ’正準相関係数
	'      Private ivector(,) As Double      ’正準ベクトル
	'      Private avec1(,) As Double      ' 第１変数の正準係数
	'      Private avec2(,) As Double      ' 第２変数の正準係数
	'      Private fdata1(,) As Double      ' 第１変数fの正準変数
	'      Private fdata2(,) As Double      ' 第２変数fの正準変数
	'      Private canload1(,) As Double   ' 第１変数の正準負荷量
	'      Private canload2(,) As Double   ' 第２変数の正準負荷量
	'      Private crsload1(,) As Double   ' 第１変数の交差負荷量
	'      Private crsload2(,) As Double   ' 第２変数の交差負荷量
	'      Private rambda() As Double    '正準相関係数
	'      Private canmax As Integer      '計算された正準の個数
	'      Private cont1() As Double   ' 第１変数の正準寄与率
	'      Private cont2() As Double   ' 第２変数の正準寄与率
	'      Private acont1() As Double  ' 第１変数の累積正準寄与率
	'      Private acont2() As Double  ' 第２変数の累積正準寄与率
	'      Private cross1() As Double  ' 第１変数の正準冗長性係数
	'      Private cross2() As Double  ' 第２変数の正準冗長性係数
	'      Private across1() As Double  ' 第１変数の累積正準冗長性係数
	'      Private across2() As Double  ' 第２変数の累積正準冗長性係数
	'
	'------------------------------------------------------------------------------------
	
	Private vcase As Integer        ' 1 ----- 第１変数に多いとき
	'                                 0 ----- 第２変数に多いとき（同数を含む）
	Private vnum1 As Integer      '第１変数個数
	Private vnum2 As Integer      '第２変数個数
	''' <summary>
	''' Eigenvalues of the whitened matrix, that is, the squared canonical correlations, one per
	''' axis.
	''' </summary>
	Private ival() As Double        '正準相関係数
	''' <summary>
	''' Column ci holds axis ci's coefficients on the smaller group, in vmap order.
	''' </summary>
	Private ivector(,) As Double      '正準ベクトル
	
	''' <summary>
	''' Indexed (axis, variable), with variables in the user's group order whichever group was the
	''' smaller.
	''' </summary>
	Private avec1(,) As Double      ' 第１変数の正準係数
	Private avec2(,) As Double      ' 第２変数の正準係数
	''' <summary>
	''' Canonical scores indexed (axis, record), with one record for each row used by stat_makedata.
	''' </summary>
	Private fdata1(,) As Double      ' 第１変数fの正準変数
	Private fdata2(,) As Double      ' 第２変数fの正準変数
	''' <summary>
	''' Correlations of each variable with its own group's score on each axis, indexed (axis,
	''' variable).
	''' </summary>
	Private canload1(,) As Double   ' 第１変数の正準負荷量
	Private canload2(,) As Double   ' 第２変数の正準負荷量
	''' <summary>
	''' Correlations of each variable with the other group's score on each axis.
	''' </summary>
	Private crsload1(,) As Double   ' 第１変数の交差負荷量
	Private crsload2(,) As Double   ' 第２変数の交差負荷量
	
	''' <summary>
	''' Square root of ival, the value shown as the canonical correlation.
	''' </summary>
	Private rambda() As Double    '正準相関係数
	''' <summary>
	''' Equals the size of the smaller group, because that is the number of canonical pairs.
	''' </summary>
	Private canmax As Integer      '計算された正準の個数
	Private cont1() As Double   ' 第１変数の正準寄与率
	Private cont2() As Double   ' 第２変数の正準寄与率
	Private acont1() As Double  ' 第１変数の累積正準寄与率
	Private acont2() As Double  ' 第２変数の累積正準寄与率
	Private cross1() As Double  ' 第１変数の正準冗長性係数
	Private cross2() As Double  ' 第２変数の正準冗長性係数
	Private across1() As Double  ' 第１変数の累積正準冗長性係数
	Private across2() As Double  ' 第２変数の累積正準冗長性係数

	''' <summary>
	''' The form sets its MDI parent and shows itself, so creating an instance is enough to display
	''' it.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		MyBase.Show()
	End Sub

	'正準相関分析の計算
	'canonical analysis
	'[input]  data      :変数値
	'         vnum      ：変数個数
	'         varcovar  :vnum*vnumの共分散行列
	'[output] ival()    :n次の正準相関係数(固有値)
	'         ivector(,) :(n,i)成分はi次の正準相関のための正準ベクトルのn成分
	Private Function set_canonical(ByVal mode As Integer) As Integer
		' Refuses a group-1 size in txtNo outside 1 to gs_varnumber - 1. Expects gs_covar or
		' gs_correl to be filled. Returns 0 on success, or 1 with g_message set. When mode is
		' above 0, only the coefficients are computed; scores, loadings, contributions and
		' redundancies are left as they were.
		On Error GoTo ErrorHandler
		Dim pn, n1, n2 As Integer
		Dim i, j, k, ci, ret As Integer
		Dim m, m2 As Double
		Dim temp(), temp1() As Double
		Dim vmap(), vmap2() As Integer
		Dim a1(,), a2(,), a4(,), a5(,) As Double
		Dim b1(,), b2(,), b3(,) As Double
		Dim d1(,) As Double
		Dim s5() As Double
		Dim ac4(,), ac5(,), ac6(,), ac7(,), ac8(,), ac9(,) As Double
		Dim temp3(,), temp4(,), rdata(,) As Double
		
		' Val turns non-numeric text into 0, which the range check below rejects; with 5 variables
		' only 1 to 4 pass.
		pn = CInt(Val(txtNo.Text))
		If (pn <= 0) Or (pn >= gs_varnumber) Then
			g_message = "第１変数の数の入力値に問題があります。"
			Return 1
		End If
		' n1 is the smaller group and n2 the larger, and a tie goes to vcase 0. With 5 variables
		' and pn = 3, vcase is 1, n1 = 2 and n2 = 3.
		If pn <= gs_varnumber - pn Then
			vcase = 0
			n1 = pn
			n2 = gs_varnumber - pn
		Else
			vcase = 1
			n1 = gs_varnumber - pn
			n2 = pn
		End If
		' vnum1 and vnum2 keep the user's group order, while n1 and n2 are ordered by size.
		vnum1 = pn
		vnum2 = gs_varnumber - pn
		canmax = n1
		' vmap lists the column indices of the smaller group and vmap2 those of the larger. For 5
		' variables with pn = 3, vmap = {3,4} and vmap2 = {0,1,2}.
		ReDim vmap(n1 - 1), vmap2(n2 - 1)
		If vcase = 0 Then
			For i = 0 To n1 - 1
				vmap(i) = i
			Next 
			For i = 0 To n2 - 1
				vmap2(i) = n1 + i
			Next 
		Else
			For i = 0 To n1 - 1
				vmap(i) = n2 + i
			Next 
			For i = 0 To n2 - 1
				vmap2(i) = i
			Next 
		End If
		' 必要な配列を確保します
		ReDim a1(n1 - 1, n1 - 1), a2(n1 - 1, n2 - 1), b1(n2 - 1, n1 - 1), b2(n2 - 1, n2 - 1), b3(n2 - 1, n2 - 1)
		ReDim a4(n1 - 1, n2 - 1), a5(n1 - 1, n2 - 1), ac8(n1 - 1, n1 - 1), d1(n2 - 1, n1 - 1), ac9(n1 - 1, n1 - 1)
		ReDim ac5(n1 - 1, n1 - 1), ac6(n1 - 1, n1 - 1), ac7(n1 - 1, n1 - 1)
		ReDim s5(n1 - 1), ac4(n1 - 1, n1 - 1)
		' 分散共分散行例または相関行列から小行列を取り出します
		If optModel1.Checked = True Then
			' 共分散行列の場合です
			For i = 0 To n1 - 1
				For j = 0 To n1 - 1
					a1(i, j) = gs_covar(vmap(i), vmap(j))
				Next 
			Next 
			For i = 0 To n1 - 1
				For j = 0 To n2 - 1
					a2(i, j) = gs_covar(vmap(i), vmap2(j))
				Next 
			Next 
			For i = 0 To n2 - 1
				For j = 0 To n1 - 1
					b1(i, j) = gs_covar(vmap2(i), vmap(j))
				Next 
			Next 
			For i = 0 To n2 - 1
				For j = 0 To n2 - 1
					b2(i, j) = gs_covar(vmap2(i), vmap2(j))
				Next 
			Next 
		Else
			' 相関行列の場合です
			For i = 0 To n1 - 1
				For j = 0 To n1 - 1
					a1(i, j) = gs_correl(vmap(i), vmap(j))
				Next 
			Next 
			For i = 0 To n1 - 1
				For j = 0 To n2 - 1
					a2(i, j) = gs_correl(vmap(i), vmap2(j))
				Next 
			Next 
			For i = 0 To n2 - 1
				For j = 0 To n1 - 1
					b1(i, j) = gs_correl(vmap2(i), vmap(j))
				Next 
			Next 
			For i = 0 To n2 - 1
				For j = 0 To n2 - 1
					b2(i, j) = gs_correl(vmap2(i), vmap2(j))
				Next 
			Next 
		End If
		' 個数の少ない側の行列を固有値分解します
		ret = igen_vector2(a1, n1, s5, ac4)
		' A zero return from the matrix helpers counts as failure and goes to the handler.
		If ret = 0 Then GoTo ErrorHandler

		' ac5 holds the square roots of a1's eigenvalues on its diagonal. If ac4 is orthonormal,
		' ac6 = ac4·ac5 satisfies ac6·ac6ᵀ = a1, so its inverse ac7 whitens the smaller block.
		For i = 0 To n1 - 1
			For j = 0 To n1 - 1
				If i = j Then
					ac5(i, i) = s5(i) ^ 0.5
				Else
					ac5(i, j) = 0
				End If
			Next 
		Next 
		' 逆行列を求めます
		For i = 0 To n1 - 1
			For j = 0 To n1 - 1
				m = 0
				For k = 0 To n1 - 1
					m = m + ac4(i, k) * ac5(k, j)
				Next 
				ac6(i, j) = m
			Next 
		Next 
		ret = mat_inv(ac6, n1, ac7)
		If ret = 0 Then GoTo ErrorHandler

		' a4 = ac7·a2.
		For i = 0 To n1 - 1
			For j = 0 To n2 - 1
				m = 0
				For k = 0 To n1 - 1
					m = m + ac7(i, k) * a2(k, j)
				Next 
				a4(i, j) = m
			Next 
		Next 
		' 個数の多い側の行列の逆行列を求めます
		ret = mat_inv(b2, n2, b3)
		If ret = 0 Then GoTo ErrorHandler

		For i = 0 To n1 - 1
			For j = 0 To n2 - 1
				m = 0
				For k = 0 To n2 - 1
					m = m + a4(i, k) * b3(k, j)
				Next 
				a5(i, j) = m
			Next 
		Next 
		' ac8 = ac7·a2·b2⁻¹·b1.
		For i = 0 To n1 - 1
			For j = 0 To n1 - 1
				m = 0
				For k = 0 To n2 - 1
					m = m + a5(i, k) * b1(k, j)
				Next 
				ac8(i, j) = m
			Next 
		Next 
		' The index ac7(j,k) applies the transpose, so ac9 = ac7·a2·b2⁻¹·b1·ac7ᵀ, a symmetric
		' n1-by-n1 matrix.
		For i = 0 To n1 - 1
			For j = 0 To n1 - 1
				m = 0
				For k = 0 To n1 - 1
					m = m + ac8(i, k) * ac7(j, k)
				Next 
				ac9(i, j) = m
			Next 
		Next 
		ReDim ival(n1 - 1), ivector(n1 - 1, n1 - 1)
		ReDim temp(n1 - 1), temp1(n2 - 1)
		' 固有値と固有ベクトルを計算します
		ret = igen_vector2(ac9, n1, ival, ac4)
		If ret = 0 Then GoTo ErrorHandler

		' ivector = ac7ᵀ·ac4 maps the whitened eigenvectors back to coefficients on the smaller
		' group's variables.
		For i = 0 To n1 - 1
			For j = 0 To n1 - 1
				m = 0
				For k = 0 To n1 - 1
					m = m + ac7(k, i) * ac4(k, j)
				Next 
				ivector(i, j) = m
			Next 
		Next 
		ReDim avec1(n1 - 1, vnum1 - 1), avec2(n1 - 1, vnum2 - 1)
		ReDim rambda(n1 - 1)
		For ci = 0 To n1 - 1
			
			' 固有ベクトルの基準化
			m = 0
			For i = 0 To n1 - 1
				For j = 0 To n1 - 1
					m = m + ivector(i, ci) * a1(i, j) * ivector(j, ci)
				Next 
			Next 
			For i = 0 To n1 - 1
				temp(i) = ivector(i, ci) / Math.Abs(m) ^ 0.5
			Next 
			
			' 正準相関係数
			rambda(ci) = ival(ci) ^ 0.5
			
			' 第２変数の正準係数
			For i = 0 To n2 - 1
				For j = 0 To n1 - 1
					m = 0
					For k = 0 To n2 - 1
						m = m + b3(i, k) * b1(k, j)
					Next 
					d1(i, j) = m
				Next 
			Next 
			For i = 0 To n2 - 1
				m = 0
				For k = 0 To n1 - 1
					m = m + d1(i, k) * temp(k)
				Next 
				temp1(i) = m / rambda(ci)
			Next 
			
			' first variant in j canonical axis
			For i = 0 To vnum1 - 1
				If vcase = 0 Then
					avec1(ci, i) = temp(i)
				Else
					avec1(ci, i) = temp1(i)
				End If
			Next 
			
			' second variant in j canonical axis
			For i = 0 To vnum2 - 1
				If vcase = 0 Then
					avec2(ci, i) = temp1(i)
				Else
					avec2(ci, i) = temp(i)
				End If
			Next 
		Next 
		' With mode above 0 there is no raw data to score, so the routine stops once the
		' coefficients are filled.
		If (mode > 0) Then
			Return (0)
		End If
		' Group 1 is read from gs_data columns 0 to vnum1-1 and group 2 from the columns after
		' them, one row per record.
		ReDim temp3(gs_recnumber(0) - 1, vnum1 - 1)
		ReDim temp4(gs_recnumber(0) - 1, vnum2 - 1)
		' Under the covariance model raw values are used. Under the correlation model each value
		' is standardized with gs_mean and gs_var to match coefficients built from gs_correl.
		If (optModel1.Checked = True) Then
			For i = 0 To vnum1 - 1
				For j = 0 To gs_recnumber(0) - 1
					temp3(j, i) = CDbl(gs_data(j, i))
				Next 
			Next 
			For i = 0 To vnum2 - 1
				For j = 0 To gs_recnumber(0) - 1
					temp4(j, i) = CDbl(gs_data(j, vnum1 + i))
				Next 
			Next 
		Else
			For i = 0 To vnum1 - 1
				For j = 0 To gs_recnumber(0) - 1
					temp3(j, i) = CDbl((gs_data(j, i) - gs_mean(i)) / gs_var(i) ^ 0.5)
				Next 
			Next 
			For i = 0 To vnum2 - 1
				For j = 0 To gs_recnumber(0) - 1
					temp4(j, i) = CDbl((gs_data(j, vnum1 + i) - gs_mean(vnum1 + i)) / gs_var(vnum1 + i) ^ 0.5)
				Next 
			Next 
		End If
		ReDim fdata1(n1 - 1, gs_recnumber(0) - 1)
		ReDim fdata2(n1 - 1, gs_recnumber(0) - 1)
		' Each score is a weighted sum. With avec1(0,·) = (0.5, 0.2) and a record (2, 1),
		' fdata1(0, j) = 1.2.
		For ci = 0 To n1 - 1
			For j = 0 To gs_recnumber(0) - 1
				m = 0
				For i = 0 To vnum1 - 1
					m = m + avec1(ci, i) * temp3(j, i)
				Next 
				m2 = 0
				For i = 0 To vnum2 - 1
					m2 = m2 + avec2(ci, i) * temp4(j, i)
				Next 
				fdata1(ci, j) = m
				fdata2(ci, j) = m2
			Next 
		Next 
		ReDim canload1(n1 - 1, vnum1 - 1), canload2(n1 - 1, vnum2 - 1)
		ReDim crsload1(n1 - 1, vnum1 - 1), crsload2(n1 - 1, vnum2 - 1)
		' rdata is a two-column buffer refilled for each variable-score pair and passed to
		' correlvalue with the record count. Because a correlation ignores shifts, unscaled raw
		' data still gives proper loadings.
		ReDim rdata(gs_recnumber(0) - 1, 1)
		' canload pairs each variable with its own group's score, and crsload pairs it with the
		' other group's score on the same axis.
		For ci = 0 To n1 - 1
			For k = 0 To vnum1 - 1
				For j = 0 To gs_recnumber(0) - 1
					rdata(j, 0) = temp3(j, k)
					rdata(j, 1) = fdata1(ci, j)
				Next 
				canload1(ci, k) = correlvalue(gs_recnumber(0), rdata)
				For j = 0 To gs_recnumber(0) - 1
					rdata(j, 0) = temp3(j, k)
					rdata(j, 1) = fdata2(ci, j)
				Next 
				crsload1(ci, k) = correlvalue(gs_recnumber(0), rdata)
			Next 
			For k = 0 To vnum2 - 1
				For j = 0 To gs_recnumber(0) - 1
					rdata(j, 0) = temp4(j, k)
					rdata(j, 1) = fdata2(ci, j)
				Next 
				canload2(ci, k) = correlvalue(gs_recnumber(0), rdata)
				For j = 0 To gs_recnumber(0) - 1
					rdata(j, 0) = temp4(j, k)
					rdata(j, 1) = fdata1(ci, j)
				Next 
				crsload2(ci, k) = correlvalue(gs_recnumber(0), rdata)
			Next 
		Next 
		ReDim cont1(n1 - 1), cont2(n1 - 1)
		ReDim acont1(n1 - 1), acont2(n1 - 1)
		' A contribution is the mean squared loading. Loadings 0.8 and 0.6 with vnum1 = 2 give
		' (0.64 + 0.36) / 2 = 0.5, and acont holds the running sum over axes.
		For k = 0 To n1 - 1
			m = 0
			For i = 0 To vnum1 - 1
				m = m + canload1(k, i) ^ 2
			Next 
			cont1(k) = m / vnum1
			m = 0
			For i = 0 To vnum2 - 1
				m = m + canload2(k, i) ^ 2
			Next 
			cont2(k) = m / vnum2
			If k = 0 Then
				acont1(k) = cont1(k)
				acont2(k) = cont2(k)
			Else
				acont1(k) = acont1(k - 1) + cont1(k)
				acont2(k) = acont2(k - 1) + cont2(k)
			End If
		Next 
		ReDim cross1(n1 - 1), cross2(n1 - 1)
		ReDim across1(n1 - 1), across2(n1 - 1)
		' Redundancy is the same mean of squares taken over the cross loadings, with the same
		' running sums.
		For k = 0 To n1 - 1
			m = 0
			For i = 0 To vnum1 - 1
				m = m + crsload1(k, i) ^ 2
			Next 
			cross1(k) = m / vnum1
			m = 0
			For i = 0 To vnum2 - 1
				m = m + crsload2(k, i) ^ 2
			Next 
			cross2(k) = m / vnum2
			If k = 0 Then
				across1(k) = cross1(k)
				across2(k) = cross2(k)
			Else
				across1(k) = across1(k - 1) + cross1(k)
				across2(k) = across2(k - 1) + cross2(k)
			End If
		Next 
		Return (0)
' Both runtime errors and helper failures land here, and this message replaces any message set
' earlier.
ErrorHandler: 
		g_message = "正準相関分析の計算に問題があります。(set_canonical)"
		set_canonical = 1
	End Function
	
	'UPGRADE_WARNING: オブジェクト cmdCanCorr.Click には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub cmdCanCorr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCanCorr.Click
		On Error GoTo ErrorHandler
		Dim mode, i, j, ret As Integer
		
		' A default message for failures that set no message of their own.
		g_message = "処理できません。"
		If txtNo.Text = "" Then
			g_message = "第１変数の数を入力して下さい。"
			GoTo ErrorHandler
		End If
		' 相関行列または共分散行列から正準を求めます
		
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			' 計算に使用するデータ個数が整合しているかチェックします
			ret = stat_makedata(4) ' より厳しいチェック
			If ret = 1 Then GoTo ErrorHandler
			' 相関行列と共分散行列を計算します
			ret = stat_mean()
			If ret = 1 Then GoTo ErrorHandler
			ret = stat_correl()
			If ret = 1 Then GoTo ErrorHandler
			mode = 0
		Else
			If optData2.Checked = True Then
				ret = set_correl(0)
				If (ret <> 0) Then GoTo ErrorHandler
				mode = 1
			Else
				ret = set_correl(1)
				If (ret <> 0) Then GoTo ErrorHandler
				mode = 1
			End If
		End If
		ret = set_canonical(mode)
		If ret = 1 Then GoTo ErrorHandler
		
		' The grid has a header row, the correlation row, two label rows and one row per variable,
		' and ReDim bounds are inclusive. With 2 and 3 variables the rows run from 0 to 8.
		g_resgridrow = vnum1 + vnum2 + 3
		g_resgridcol = canmax
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For j = 0 To canmax - 1
			g_resgriddata(0, j + 1) = "正準量 " & Format(j + 1, "")
		Next 
		g_resgriddata(1, 0) = "正準相関係数"
		For j = 0 To canmax - 1
			g_resgriddata(1, j + 1) = rambda(j)
		Next 
		g_resgriddata(2, 0) = "正準変数1係数"
		For i = 0 To vnum1 - 1
			g_resgriddata(i + 3, 0) = "　" & gs_varname(i)
			For j = 0 To canmax - 1
				g_resgriddata(i + 3, j + 1) = avec1(j, i)
			Next 
		Next 
		g_resgriddata(vnum1 + 3, 0) = "正準変数2係数"
		For i = 0 To vnum2 - 1
			g_resgriddata(vnum1 + 4 + i, 0) = "　" & gs_varname(vnum1 + i)
			For j = 0 To canmax - 1
				g_resgriddata(vnum1 + 4 + i, j + 1) = avec2(j, i)
			Next 
		Next 
		g_resgridautodecimal = False
		g_resgridcaption = "正準相関分析"
		' The old result window is disposed before a new one is created, so the global holds one
		' grid window at a time.
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, 1, g_resgridcol, "0.000")
		g_frmResultGrid.set_format(3, 1, g_resgridrow, g_resgridcol, "0.0000")
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	'UPGRADE_WARNING: オブジェクト cmdCanData.Click には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub cmdCanData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCanData.Click
		On Error GoTo ErrorHandler
		Dim i, j, k, ret, mode As Integer
		
		g_message = "処理できません。"
		If txtNo.Text = "" Then
			g_message = "第１変数の数を入力して下さい。"
			GoTo ErrorHandler
		End If
		' まず、相関行列または共分散行列から正準を求めます
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			' 計算に使用するデータ個数が整合しているかチェックします
			ret = stat_makedata(4) ' より厳しいチェック
			If ret = 1 Then GoTo ErrorHandler
			' 相関行列と共分散行列を計算します
			ret = stat_mean()
			If ret = 1 Then GoTo ErrorHandler
			ret = stat_correl()
			If ret = 1 Then GoTo ErrorHandler
			mode = 0
		Else
			' Scores need raw records, so the matrix sources are refused.
			g_message = "データから以外計算できません。"
			GoTo ErrorHandler
		End If
		ret = set_canonical(mode)
		If ret = 1 Then GoTo ErrorHandler
		' There is one grid row per row on the current page. Rows outside the analysis keep their
		' label from g_grid and get blank score cells.
		g_resgridrow = g_rownumber(g_currentpage)
		g_resgridcol = 2 * canmax
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		' The score columns alternate between the groups; axis 2 uses columns 3 and 4.
		For j = 0 To canmax - 1
			g_resgriddata(0, 2 * j + 1) = "正準量" & Format(j + 1, "") & "-1"
			g_resgriddata(0, 2 * j + 2) = "正準量" & Format(j + 1, "") & "-2"
		Next 
		' k counts only rows with g_varselect = 1, so the kth selected row shows record k of
		' fdata. If rows 1 and 3 are selected, they show records 0 and 1.
		k = 0
		For i = 1 To g_resgridrow
			If g_varselect(i - 1) = 1 Then
				g_resgriddata(i, 0) = gs_recname1(k)
				For j = 0 To canmax - 1
					g_resgriddata(i, 2 * j + 1) = fdata1(j, k)
					g_resgriddata(i, 2 * j + 2) = fdata2(j, k)
				Next 
				k = k + 1
			Else
				g_resgriddata(i, 0) = g_grid(g_currentpage, i, 0)
				For j = 0 To canmax - 1
					g_resgriddata(i, 2 * j + 1) = ""
					g_resgriddata(i, 2 * j + 2) = ""
				Next 
			End If
		Next 
		g_resgridautodecimal = False
		g_resgridcaption = "正準変数値"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	'UPGRADE_WARNING: オブジェクト cmdCorrel.Click には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub cmdCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCorrel.Click
		On Error GoTo ErrorHandler
		Dim i, j, ret As Integer
		' 共分散行列と相関行列を計算します
		g_message = "処理できません。"

		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			' 計算に使用するデータ個数が整合しているかチェックします
			ret = stat_makedata(4)
			If ret = 1 Then GoTo ErrorHandler
			ret = stat_correl()
			If ret = 1 Then GoTo ErrorHandler
		ElseIf optData2.Checked = True Then
			ret = set_correl(0)
			If (ret <> 0) Then GoTo ErrorHandler
		ElseIf optData3.Checked = True Then
			ret = set_correl(1)
			If (ret <> 0) Then GoTo ErrorHandler
		End If
		' The grid is square, with variable names on both the header row and the header column.
		g_resgridrow = gs_varnumber
		g_resgridcol = gs_varnumber
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For j = 1 To gs_varnumber
			g_resgriddata(0, j) = gs_varname(j - 1)
			g_resgriddata(j, 0) = gs_varname(j - 1)
		Next 
		For i = 1 To gs_varnumber
			For j = 1 To gs_varnumber
				g_resgriddata(i, j) = gs_correl(i - 1, j - 1)
			Next 
		Next 
		g_resgridautodecimal = False
		g_resgridcaption = "相関行列"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	'UPGRADE_WARNING: オブジェクト cmdCovar.Click には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub cmdCovar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCovar.Click
		On Error GoTo ErrorHandler
		Dim i, j As Integer
		Dim ret As Object
		
		' 共分散行列と相関行列を計算します
		g_message = "処理できません。"
		
		' There is no optData3 branch because optData3_CheckedChanged disables this button.
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			' 計算に使用するデータ個数が整合しているかチェックします
			ret = stat_makedata(4)
			If ret = 1 Then GoTo ErrorHandler
			ret = stat_correl()
			If ret = 1 Then GoTo ErrorHandler
		ElseIf optData2.Checked = True Then
			ret = set_correl(0)
			If (ret <> 0) Then GoTo ErrorHandler
		End If
		g_resgridrow = gs_varnumber
		g_resgridcol = gs_varnumber
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For j = 1 To gs_varnumber
			g_resgriddata(0, j) = gs_varname(j - 1)
			g_resgriddata(j, 0) = gs_varname(j - 1)
		Next 
		For i = 1 To gs_varnumber
			For j = 1 To gs_varnumber
				g_resgriddata(i, j) = gs_covar(i - 1, j - 1)
			Next 
		Next 
		g_resgridautodecimal = False
		g_resgridcaption = "共分散行列"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	'UPGRADE_WARNING: オブジェクト cmdGraph.Click には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub cmdGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGraph.Click
		On Error GoTo ErrorHandler
		Dim i, mode, ci, ret As Integer
		
		g_message = "処理できません。"
		If txtNo.Text = "" Then
			g_message = "第１変数の数を入力して下さい。"
			GoTo ErrorHandler
		End If
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			' 計算に使用するデータ個数が整合しているかチェックします
			ret = stat_makedata(4)
			If ret = 1 Then GoTo ErrorHandler
			' 相関行列と共分散行列を計算します
			ret = stat_mean()
			If ret = 1 Then GoTo ErrorHandler
			ret = stat_correl()
			If ret = 1 Then GoTo ErrorHandler
			mode = 0
		Else
			g_message = "データから以外計算できません。"
			If ret = 1 Then GoTo ErrorHandler
		End If
		ret = set_canonical(mode)
		If ret = 1 Then GoTo ErrorHandler
		
		' The combo text is a three-character prefix followed by the axis number, so the number
		' starts at the fourth character and runs to the end. The designer default "正準量1" lets
		' this work before cmdAxis_Click fills the list.
		ci = CInt(Val(Mid(cmbCan.Text, 4)))
		g_resgraphcaption = "散布図　正準量" & Format(ci, "") & "-2 /正準量" & Format(ci, "") & "-1"
		g_graphtype = 1
		' Each record becomes one point, with its group-1 score in column 1 and its group-2 score
		' in column 2 on the chosen axis. An axis number above canmax raises an error and shows
		' the current message.
		g_resgraphrow = gs_recnumber(0)
		g_resgraphcol = 2
		ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
		For i = 1 To g_resgraphrow
			g_resgraphdata(i, 0) = gs_recname1(i - 1)
			g_resgraphdata(i, 1) = fdata1(ci - 1, i - 1)
			g_resgraphdata(i, 2) = fdata2(ci - 1, i - 1)
		Next 
		If Not IsNothing(g_frmResultGraph) Then
			g_frmResultGraph.Dispose()
		End If
		g_frmResultGraph = New frmResultGraph
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
	
	'UPGRADE_WARNING: オブジェクト cmdSet.Click には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
		g_frmSt_Set = New frmSt_Set
	End Sub
	
	'UPGRADE_WARNING: オブジェクト frmStm_Can.Load には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub frmStm_Can_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Places the form 25 units from the top and right edges of the MDI parent.
		Me.Top = 25
		Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
		' Gives canmax a one-axis value until set_canonical overwrites it.
		canmax = 1
	End Sub
	
	Private Sub optData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData1.CheckedChanged
		cmdCovar.Enabled = True
		cmdCorrel.Enabled = True
		cmdGraph.Enabled = True
	End Sub
	
	''' <summary>
	''' The second source keeps the correlation button but disables the covariance and graph
	''' buttons. The third source, in optData3_CheckedChanged, disables all three.
	''' </summary>
	Private Sub optData2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData2.CheckedChanged
		cmdCovar.Enabled = False
		cmdCorrel.Enabled = True
		cmdGraph.Enabled = False
	End Sub
	
	Private Sub optData3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optData3.CheckedChanged
		cmdCovar.Enabled = False
		cmdCorrel.Enabled = False
		cmdGraph.Enabled = False
	End Sub
	
	Private Sub frmStm_Can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub
	
	Private Sub Frame2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame2.Click
		Me.Focus()
	End Sub
	
	Private Sub frmStm_Can_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		' Clears the global reference so it no longer points to the closed form.
		g_frmStm_Can = Nothing
	End Sub
	
	'UPGRADE_WARNING: オブジェクト cmdCanload.Click には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub cmdCanload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCanload.Click
		On Error GoTo ErrorHandler
		Dim i, j, mode, ret As Integer
		g_message = "処理できません。"
		If txtNo.Text = "" Then
			g_message = "第１変数の数を入力して下さい。"
			GoTo ErrorHandler
		End If
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			' 計算に使用するデータ個数が整合しているかチェックします
			ret = stat_makedata(4)
			If ret = 1 Then GoTo ErrorHandler
			' 相関行列と共分散行列を計算します
			ret = stat_mean() ' 旧ルーチンstat_mean_matrix
			If ret = 1 Then GoTo ErrorHandler
			ret = stat_correl()
			If ret = 1 Then GoTo ErrorHandler
			mode = 0
		ElseIf optData2.Checked = True Then
			ret = set_correl(0)
			If (ret <> 0) Then GoTo ErrorHandler
			mode = 1
		Else
			ret = set_correl(1)
			If (ret <> 0) Then GoTo ErrorHandler
			mode = 1
		End If
		ret = set_canonical(mode)
		If ret = 1 Then GoTo ErrorHandler
		' The check comes after set_canonical, so the coefficient fields are refreshed even when
		' the display is refused.
		If mode > 0 Then
			g_message = "データから以外計算できません。"
			GoTo ErrorHandler
		End If
		' Each group gets a label row, a contribution row and its variable rows. With 2 and 3
		' variables, rows 3 and 4 and rows 7 to 9 hold loadings.
		g_resgridrow = vnum1 + vnum2 + 2 + 2
		g_resgridcol = canmax
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For j = 0 To canmax - 1
			g_resgriddata(0, j + 1) = "正準負荷量" & Format(j + 1, "")
		Next 
		g_resgriddata(1, 0) = "正準変数1"
		g_resgriddata(2, 0) = "寄与率"
		For j = 0 To canmax - 1
			g_resgriddata(2, j + 1) = cont1(j)
		Next 
		For i = 0 To vnum1 - 1
			g_resgriddata(i + 3, 0) = "　" & gs_varname(i)
			For j = 0 To canmax - 1
				g_resgriddata(i + 3, j + 1) = canload1(j, i)
			Next 
		Next 
		g_resgriddata(vnum1 + 3, 0) = "正準変数2"
		g_resgriddata(vnum1 + 4, 0) = "寄与率"
		For j = 0 To canmax - 1
			g_resgriddata(vnum1 + 4, j + 1) = cont2(j)
		Next 
		For i = 0 To vnum2 - 1
			g_resgriddata(vnum1 + 5 + i, 0) = "　" & gs_varname(vnum1 + i)
			For j = 0 To canmax - 1
				g_resgriddata(vnum1 + 5 + i, j + 1) = canload2(j, i)
			Next 
		Next 
		g_resgridautodecimal = False
		g_resgridcaption = "正準負荷量"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(2, 1, g_resgridrow, g_resgridcol, "0.000")
		
		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		
	End Sub
	
	'UPGRADE_WARNING: オブジェクト cmdCrsload.Click には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub cmdCrsload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCrsload.Click
		'交差負荷量の計算
		On Error GoTo ErrorHandler
		Dim i, j, mode, ret As Integer
		g_message = "処理できません。"
		If txtNo.Text = "" Then
			g_message = "第１変数の数を入力して下さい。"
			GoTo ErrorHandler
		End If
		If optData1.Checked = True Then
			If gs_pvarnumber < 2 Then
				g_message = "変数を２つ以上選んで下さい。"
				GoTo ErrorHandler
			End If
			' 計算に使用するデータ個数が整合しているかチェックします
			ret = stat_makedata(4)
			If ret = 1 Then GoTo ErrorHandler
			' 相関行列と共分散行列を計算します
			ret = stat_mean() ' 旧ルーチンstat_mean_matrix
			If ret = 1 Then GoTo ErrorHandler
			ret = stat_correl()
			If ret = 1 Then GoTo ErrorHandler
			mode = 0
		ElseIf optData2.Checked = True Then
			ret = set_correl(0)
			If (ret <> 0) Then GoTo ErrorHandler
			mode = 1
		Else
			ret = set_correl(1)
			If (ret <> 0) Then GoTo ErrorHandler
			mode = 1
		End If
		ret = set_canonical(mode)
		If ret = 1 Then GoTo ErrorHandler
		If mode > 0 Then
			g_message = "データから以外計算できません。"
			GoTo ErrorHandler
		End If
		' The first block lists group-2 variables with crsload2 and the redundancy cross2, and the
		' second lists group-1 variables with crsload1 and cross1. With 2 and 3 variables, group 2
		' fills rows 3 to 5 and group 1 fills rows 8 and 9.
		g_resgridrow = vnum1 + vnum2 + 4
		g_resgridcol = canmax
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For j = 0 To canmax - 1
			g_resgriddata(0, j + 1) = "交差負荷量" & Format(j + 1, "")
		Next 
		g_resgriddata(1, 0) = "正準変数1"
		g_resgriddata(2, 0) = "冗長性係数"
		For j = 0 To canmax - 1
			g_resgriddata(2, j + 1) = cross2(j)
		Next 
		For i = 0 To vnum2 - 1
			g_resgriddata(i + 3, 0) = "　" & gs_varname(vnum1 + i)
			For j = 0 To canmax - 1
				g_resgriddata(i + 3, j + 1) = crsload2(j, i)
			Next 
		Next 
		g_resgriddata(vnum2 + 3, 0) = "正準変数2"
		g_resgriddata(vnum2 + 4, 0) = "冗長性係数"
		For j = 0 To canmax - 1
			g_resgriddata(vnum2 + 4, j + 1) = cross1(j)
		Next 
		For i = 0 To vnum1 - 1
			g_resgriddata(vnum2 + i + 5, 0) = "　" & gs_varname(i)
			For j = 0 To canmax - 1
				g_resgriddata(vnum2 + i + 5, j + 1) = crsload1(j, i)
			Next 
		Next 
		g_resgridautodecimal = False
		g_resgridcaption = "交差負荷量"
		If Not IsNothing(g_frmResultGrid) Then
			g_frmResultGrid.Dispose()
		End If
		g_frmResultGrid = New frmResultGrid
		g_frmResultGrid.set_format(2, 1, g_resgridrow, g_resgridcol, "0.000")
		
		
		Exit Sub
		
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
		
	End Sub
	
	'UPGRADE_WARNING: オブジェクト cmdAxis.Click には、新しい既定のイベント セットがあります。 をクリックしてください。
	Private Sub cmdAxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxis.Click
		On Error GoTo ErrorHandler
		Dim i As Integer
		Dim pn1, pn2, pmin As Integer
		
		If txtNo.Text = "" Then
			g_message = "第１変数の数を入力して下さい。"
			GoTo ErrorHandler
		End If
		' pmin is the size of the smaller group, which is the number of axes.
		pn1 = CInt(Val(txtNo.Text))
		pn2 = gs_varnumber - pn1
		If pn1 > pn2 Then
			pmin = pn2
		Else
			pmin = pn1
		End If
		' pmin <= 0 catches both a txtNo of 0 or less and a txtNo of gs_varnumber or more. With 5
		' variables and txtNo = 5, pn2 is 0 and the value is rejected.
		If (pmin <= 0) Or (pmin >= gs_varnumber) Then
			g_message = "第１変数の数の入力値に問題があります。"
			GoTo ErrorHandler
		Else
			' One entry per axis. The entry text uses the same three-character prefix that
			' cmdGraph_Click strips off, and the first axis is selected.
			cmbCan.Items.Clear()
			For i = 0 To pmin - 1
				cmbCan.Items.Add("正準量" & Format(i + 1, ""))
			Next 
			cmbCan.Text = "正準量1"
		End If

		Exit Sub
ErrorHandler: 
		MsgBox(g_message, MsgBoxStyle.Exclamation)
	End Sub
End Class
