Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Math
Public Class frmMCMC
    Private mhdispose As Integer
    Private mhno As Integer
    Private mhdata(,) As Double

    Private sdisp As String
    ''' <summary>
    ''' Left edge of the first bin for each axis (index 0 = X, 1 = Y), written at the end of
    ''' set_freq and read by cmdHistgram_Click.
    ''' </summary>
    Private s_finit(1) As Double
    ''' <summary>
    ''' Bin width for each axis, written by set_freq; in discrete mode it is 1.
    ''' </summary>
    Private s_fdx(1) As Double
    ''' <summary>
    ''' Number of bins for each axis, written by set_freq; for the one-dimensional case only index 0
    ''' is updated.
    ''' </summary>
    Private s_fdiv(1) As Integer
    Private s_maxdiv As Integer
    ''' <summary>
    ''' Bin counts from set_freq, indexed (x bin, y bin, k), where k = 0 holds the raw count and k =
    ''' 1 the percentage of nc; the one-dimensional case uses y bin 0 only.
    ''' </summary>
    Private s_fdata(,,) As Double
    ''' <summary>
    ''' Lowest tick of the vertical (count) axis, set by set_yaxis and copied to the z axis of the
    ''' 3D histogram.
    ''' </summary>
    Private yfirst As Double
    ''' <summary>
    ''' Highest tick of the count axis, found by stepping up from yfirst until the maximum count is
    ''' covered.
    ''' </summary>
    Private ylast As Double
    ''' <summary>
    ''' Tick spacing of the count axis taken from the scale that stat_scale computes.
    ''' </summary>
    Private ydiv As Double
    ''' <summary>
    ''' Number of tick steps between yfirst and ylast.
    ''' </summary>
    Private ynd As Integer
    '
    Private sdist As String '乱数分布
    ''' <summary>
    ''' Acceptance rate returned by the last sampler call; the samplers return -1 when they fail.
    ''' </summary>
    Private accept As Double '採択率
    ''' <summary>
    ''' Burn-in length read from txtStPoint; every sampler runs nd + nc steps and keeps only the
    ''' steps from index nd on.
    ''' </summary>
    Private nd As Integer '初期棄却数
    ''' <summary>
    ''' Number of samples kept, which the samplers use to size and fill the output array; each
    ''' handler sets it before sampling, from the grid range or from txtNo.
    ''' </summary>
    Private nc As Integer '計算データ個数
    ''' <summary>
    ''' 1 when chkDisc is checked, so that proposals are rounded to integers and only
    ''' Metropolis–Hastings is allowed; 0 otherwise.
    ''' </summary>
    Private disc As Integer '離散モード(離散：１、連続：0)
    '
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        ' The constructor shows the form as a child of g_frmMDIAnalysis, so callers only need New
        ' to open it.
        Me.Show()
    End Sub
    Private Sub frmMCMC_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference so other code can test it with IsNothing and create a fresh
        ' instance later.
        g_frmMCMC = Nothing
    End Sub

    ''' <summary>
    ''' Places the form at the top right of the MDI window and fills both combo boxes; the same
    ''' column list is rebuilt by cmdReset_Click when the grid changes.
    ''' </summary>
    Private Sub frmMCMC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim kn As Integer
        Me.Top = 0
        ' Right-aligns the form inside the parent window with a 25 pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        '選択コンボの設定
        cmbVar.Items.Clear()
        ' The three-digit prefix of each item encodes the output target: cmdOutput_Click and
        ' cmdCLimit_Click read Val(first three characters) - 1, so "000" gives -1 (use the grid
        ' selection) and "001" gives 0 (append a new column).
        cmbVar.Items.Add("000-範囲指定")
        cmbVar.Items.Add("001-新規追加")
        ' An existing column kn gets the prefix kn + 1, so subtracting 1 gives back kn; for
        ' example column 3 becomes "004-..." and 4 - 1 = 3.
        For kn = 1 To g_colnumber(g_currentpage)
            ' Row 0 of g_grid holds the column names; an unnamed column is listed as "var" plus
            ' its number.
            If g_grid(g_currentpage, 0, kn) = "" Then
                cmbVar.Items.Add(Format(kn + 1, "000") & "-var" & Format(kn, ""))
            Else
                cmbVar.Items.Add(Format(kn + 1, "000") & "-" & g_grid(g_currentpage, 0, kn))
            End If
        Next kn
        cmbVar.Text = "000-範囲指定"

        cmbSample.Items.Clear()
        ' Sample densities offered; picking one runs cmbSample_SelectedIndexChanged, which writes
        ' the formula and default parameters into the text boxes.
        cmbSample.Items.Add("1/6*exp(-abs(x)/3)")
        cmbSample.Items.Add("χ2分布[n]")
        cmbSample.Items.Add("ｔ分布[n]")
        cmbSample.Items.Add("ガンマ分布[a>0,b>0]")
        cmbSample.Items.Add("逆ガンマ分布[a>0,b>0]")
        cmbSample.Items.Add("ベータ分布[a>0,b>0]")
        cmbSample.Items.Add("2峰分布")
        cmbSample.Items.Add("ポアソン分布[λ>0]")
        cmbSample.Items.Add("2項分布[n>0,p>0]")
        cmbSample.Items.Add("2変量正規分布[r]")
        cmbSample.Items.Add("その他")
        cmbSample.Text = "1/6*exp(-abs(x)/3)"

        ' Makes Enter on the form run the output button.
        cmdOutput.NotifyDefault(True)
        Me.AcceptButton = cmdOutput
    End Sub

    ''' <summary>
    ''' Fills the formula, parameter labels, default parameters, discrete flag and histogram range
    ''' for the chosen sample; the names must match the items added in frmMCMC_Load exactly, and
    ''' Option Compare Text makes the comparisons case-insensitive.
    ''' </summary>
    Private Sub cmbSample_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSample.SelectedIndexChanged
        '密度関数の提示
        If cmbSample.Text = "1/6*exp(-abs(x)/3)" Then
            ' Double-exponential density with no parameters, so both parameter boxes are emptied.
            txtDist.Text = "1/6*exp(-abs(x)/3)"
            lblParam1.Text = "未使用"
            lblParam2.Text = "未使用"
            txtParam1.Text = ""
            txtParam2.Text = ""
            chkDisc.Checked = False
            txtMinx.Text = "-10"
            txtMaxx.Text = "10"
            txtDx.Text = "1"
        ElseIf cmbSample.Text = "χ2分布[n]" Then
            ' The letter n in this formula is later replaced by txtParam1 in change_mcdistparam,
            ' so the default n = 4 yields a chi-square density with 4 degrees of freedom.
            txtDist.Text = "x^(n/2-1)*exp(-x/2)/2^(n/2)/gamma(n/2)*theta(x)"
            lblParam1.Text = "n"
            lblParam2.Text = "未使用"
            txtParam1.Text = "4"
            txtParam2.Text = ""
            chkDisc.Checked = False
            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDx.Text = "1"
        ElseIf cmbSample.Text = "ｔ分布[n]" Then
            txtDist.Text = "gamma((n+1)/2)/(pi*n)^0.5/gamma(n/2)/(1+x^2/n)^((n+1)/2)"
            lblParam1.Text = "n"
            lblParam2.Text = "未使用"
            txtParam1.Text = "3"
            txtParam2.Text = ""
            chkDisc.Checked = False
            txtMinx.Text = "-5"
            txtMaxx.Text = "5"
            txtDx.Text = "1"
        ElseIf cmbSample.Text = "ガンマ分布[a>0,b>0]" Then
            ' Parameters a and b are substituted later; the default a = 3, b = 1 gives a density
            ' peaked near x = 2 inside the 0 to 10 histogram range.
            txtDist.Text = "b^(-a)*x^(a-1)*exp(-x/b)/gamma(a)*theta(x)"
            lblParam1.Text = "a"
            lblParam2.Text = "b"
            txtParam1.Text = "3"
            txtParam2.Text = "1"
            chkDisc.Checked = False
            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDx.Text = "1"
        ElseIf cmbSample.Text = "逆ガンマ分布[a>0,b>0]" Then
            txtDist.Text = "b^a*x^(-a-1)*exp(-b/x)/gamma(a)*theta(x)"
            lblParam1.Text = "a"
            lblParam2.Text = "b"
            txtParam1.Text = "1"
            txtParam2.Text = "3"
            chkDisc.Checked = False
            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDx.Text = "1"
        ElseIf cmbSample.Text = "ベータ分布[a>0,b>0]" Then
            ' Support is 0 to 1, so the histogram range and bin width are set to 0..1 in steps of
            ' 0.1, giving ten bins.
            txtDist.Text = "x^(a-1)*(1-x)^(b-1)/beta(a,b)*theta(x)*theta(1-x)"
            lblParam1.Text = "a"
            lblParam2.Text = "b"
            txtParam1.Text = "2.5"
            txtParam2.Text = "1.5"
            chkDisc.Checked = False
            txtMinx.Text = "0"
            txtMaxx.Text = "1"
            txtDx.Text = "0.1"
        ElseIf cmbSample.Text = "2峰分布" Then
            ' Mixture of two unit normals centred at -2 and +2, used to show sampling of a
            ' two-peaked density.
            txtDist.Text = "1/2/(2*pi)^0.5*(exp(-(x+2)^2/2)+exp(-(x-2)^2/2))"
            lblParam1.Text = "未使用"
            lblParam2.Text = "未使用"
            txtParam1.Text = ""
            txtParam2.Text = ""
            chkDisc.Checked = False
            txtMinx.Text = "-5"
            txtMaxx.Text = "5"
            txtDx.Text = "1"
        ElseIf cmbSample.Text = "ポアソン分布[λ>0]" Then
            ' Poisson is a count distribution, so discrete mode is checked; that forces integer
            ' proposals and the Metropolis–Hastings sampler.
            txtDist.Text = "exp(-λ)*λ^x/fact(x)"
            chkDisc.Checked = True
            lblParam1.Text = "λ"
            lblParam2.Text = "未使用"
            txtParam1.Text = "4"
            txtParam2.Text = ""
            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDx.Text = "1"
        ElseIf cmbSample.Text = "2項分布[n>0,p>0]" Then
            ' Binomial with n trials and probability p; discrete mode is checked and the range 0
            ' to 10 covers every outcome for the default n = 10.
            txtDist.Text = "fact(n)/fact(x)/fact(n-x)*p^x*(1-p)^(n-x)"
            lblParam1.Text = "n"
            lblParam2.Text = "p"
            txtParam1.Text = "10"
            txtParam2.Text = "0.3"
            chkDisc.Checked = True
            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDx.Text = "1"
        ElseIf cmbSample.Text = "2変量正規分布[r]" Then
            ' Uses both x and y, so chk_dimension returns 2 and the two-variable samplers and 3D
            ' histogram are used.
            txtDist.Text = "1/(2*pi*(1-r^2)^0.5)*exp(-(x^2-2*r*x*y+y^2)/2/(1-r^2))"
            lblParam1.Text = "r"
            lblParam2.Text = "未使用"
            txtParam1.Text = "0.5"
            txtParam2.Text = ""
            chkDisc.Checked = False
            txtMinx.Text = "-5"
            txtMaxx.Text = "5"
            txtDx.Text = "1"
        ElseIf cmbSample.Text = "その他" Then
            lblParam1.Text = "未使用"
            lblParam2.Text = "未使用"
        End If
    End Sub
    '
    '   　MCMC用密度関数のパラメータ代入
    '
    Private Function change_mcdistparam() As String
        ' Returns txtDist with the parameter letters of the selected sample replaced by the
        ' parameter box text in parentheses, so that for example "n" with txtParam1 = 4 becomes
        ' "(4)" and keeps its precedence inside expressions such as n/2.
        Dim sp As String
        '
        '   パラメータ代入
        '
        sp = txtDist.Text
        ' theta is renamed to @9 before the single-letter substitutions and renamed back at the
        ' end, so replacing letters such as a cannot reach inside that name.
        sp = change_string(sp, "theta", "@9")
        If cmbSample.Text = "一様分布[a<b]" Then
            sp = change_string(sp, "a", "(" & txtParam1.Text & ")")
            sp = change_string(sp, "b", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "標準正規分布" Then
        ElseIf cmbSample.Text = "正規分布[μ,σ>0]" Then
            sp = change_string(sp, "μ", "(" & txtParam1.Text & ")")
            sp = change_string(sp, "σ", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "χ2分布[n]" Then
            ' Same substitution for chi-square and t; their formulas contain no other n, so only
            ' the parameter changes.
            sp = change_string(sp, "n", "(" & txtParam1.Text & ")")
        ElseIf cmbSample.Text = "Ｆ分布[n1,n2]" Then
            sp = change_string(sp, "n1", "(" & txtParam1.Text & ")")
            sp = change_string(sp, "n2", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "ｔ分布[n]" Then
            sp = change_string(sp, "n", "(" & txtParam1.Text & ")")
        ElseIf cmbSample.Text = "ガンマ分布[a>0,b>0]" Then
            ' gamma contains the letter a, so it is hidden as @1 while a and b are replaced and
            ' restored afterwards.
            sp = change_string(sp, "gamma", "@1")
            sp = change_string(sp, "a", "(" & txtParam1.Text & ")")
            sp = change_string(sp, "b", "(" & txtParam2.Text & ")")
            sp = change_string(sp, "@1", "gamma")
        ElseIf cmbSample.Text = "ベータ分布[a>0,b>0]" Then
            ' beta contains both a and b, so it is hidden the same way during substitution.
            sp = change_string(sp, "beta", "@1")
            sp = change_string(sp, "a", "(" & txtParam1.Text & ")")
            sp = change_string(sp, "b", "(" & txtParam2.Text & ")")
            sp = change_string(sp, "@1", "beta")
        ElseIf cmbSample.Text = "逆ガンマ分布[a>0,b>0]" Then
            ' The inverse gamma formula also calls gamma, so the same masking is needed.
            sp = change_string(sp, "gamma", "@1")
            sp = change_string(sp, "a", "(" & txtParam1.Text & ")")
            sp = change_string(sp, "b", "(" & txtParam2.Text & ")")
            sp = change_string(sp, "@1", "gamma")
        ElseIf cmbSample.Text = "ワイブル分布[m>0,η>0]" Then
            sp = change_string(sp, "m", "(" & txtParam1.Text & ")")
            sp = change_string(sp, "η", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "指数分布[λ>0]" Then
            sp = change_string(sp, "λ", "(" & txtParam1.Text & ")")
        ElseIf cmbSample.Text = "ポアソン分布[λ>0]" Then
            sp = change_string(sp, "λ", "(" & txtParam1.Text & ")")
        ElseIf cmbSample.Text = "2項分布[n>0,p>0]" Then
            ' n is replaced before p; neither letter appears inside fact or exp, so no masking is
            ' needed here.
            sp = change_string(sp, "n", "(" & txtParam1.Text & ")")
            sp = change_string(sp, "p", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "2変量正規分布[r]" Then
            ' Only the correlation r is replaced; the letters x and y stay as the sampling
            ' variables.
            sp = change_string(sp, "r", "(" & txtParam1.Text & ")")
        ElseIf cmbSample.Text = "その他" Then
        End If
        ' Restores the function name hidden at the start of this routine.
        sp = change_string(sp, "@9", "theta")
        '
        change_mcdistparam = sp
    End Function
    '
    '   　密度関数の次元取得
    '
    Private Function chk_dimension() As Integer
        ' Counts the sampling variables in sdist: 2 if both an X and a Y token are found, 1 if
        ' only X, 0 otherwise, and callers treat 0 as an invalid formula; sdist must already hold
        ' the output of change_mcdistparam.
        Dim sdx As String
        Dim kx As Integer
        Dim ky As Integer
        '
        '   密度関数の変数個数のチェック
        '
        sdx = sdist
        ' The leading space lets the search for " X " match a variable even at the very start of
        ' the expression returned by set_expr.
        sdx = " " & set_expr(sdx)

        ' CompareMethod.Text makes the search case-insensitive, so the lower-case x and y of the
        ' formulas match.
        kx = InStr(1, sdx, " X ", CompareMethod.Text)
        ky = InStr(1, sdx, " Y", CompareMethod.Text)
        ' For example the bivariate normal formula contains both x and y and gives 2; the
        ' chi-square formula gives 1.
        If kx > 0 And ky > 0 Then Return 2
        If kx > 0 And ky = 0 Then Return 1
        Return 0
    End Function
    'MCMC乱数発生
    Private Sub cmdOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutput.Click
        ' Generates samples and writes them into the grid: the target column comes from cmbVar,
        ' the row range from the grid selection or from txtStart/txtNo, and a summary table with
        ' mean, variance, standard deviation and acceptance rate is shown afterwards.
        Dim i, j, col, row As Integer, st_col, ed_col, st_row, ed_row As Integer
        Dim no As Integer
        Dim ndigit As Integer
        Dim sformat As String
        Dim pos As Integer
        Dim kn, mode As Integer
        Dim kword As String
        Dim data As Double
        Dim e_sum(1), e_s2(1) As Double
        Dim disp As Integer
        Dim cterm As Integer
        Dim sexpr As String
        '
        On Error GoTo RoutineERR1
        '
        '   離散モード
        '
        If chkDisc.Checked = True Then
            ' Stores the discrete flag in the field the samplers read.
            disc = 1
        Else
            disc = 0
        End If
        '
        If IsNothing(g_frmGridEdit) Then
            ' Output is written into g_grid and shown through the grid editor, so the routine
            ' stops if that form is not open.
            MsgBox("グリッドエディタを開いて実行して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        '密度関数表示用の分解（va_num:変数の個数）
        sdist = change_mcdistparam()
        '
        '出力範囲の指定
        '
        kword = cmbVar.Text
        ' Decodes the combo prefix: -1 means use the selected cells, 0 means append a column, and
        ' a positive value is an existing column number.
        col = Val(SLeft(kword, 3)) - 1
        If col = -1 Then '範囲指定の場合
            ' Index of the last selected cell; -1 when nothing is selected.
            kn = g_frmGridEdit.grdData.SelectedCells.Count - 1
            If kn < 0 Then
                g_message = "出力範囲を指定して下さい。"
                GoTo RoutineERR2
            Else
                ' Bounds come from the first and last selected cells only, converted to 1-based
                ' indices; for example a selection from grid cell (row 4, col 2) to (row 9, col 3)
                ' gives rows 5..10 and columns 3..4.
                st_row = smaller(g_frmGridEdit.grdData.SelectedCells(kn).RowIndex + 1, g_frmGridEdit.grdData.SelectedCells(0).RowIndex + 1)
                ed_row = larger(g_frmGridEdit.grdData.SelectedCells(kn).RowIndex + 1, g_frmGridEdit.grdData.SelectedCells(0).RowIndex + 1)
                st_col = smaller(g_frmGridEdit.grdData.SelectedCells(kn).ColumnIndex + 1, g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1)
                ed_col = larger(g_frmGridEdit.grdData.SelectedCells(kn).ColumnIndex + 1, g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1)
                col = st_col
                ' kn becomes the number of selected columns; samples fill them one after another.
                kn = ed_col - st_col + 1
            End If
        ElseIf col >= 0 Then '直接入力及び変数名の場合
            ' Both the start row and the count are required when writing to a named or new column.
            If txtStart.Text = "" Then
                g_message = "開始行に数字を入れて下さい。"
                GoTo RoutineERR1
            End If
            If txtNo.Text = "" Then
                g_message = "個数に数字を入れて下さい。"
                GoTo RoutineERR1
            End If
            If col = 0 Then
                ' Appending targets the column just past the last used one; a column is added
                ' later with c_add.
                col = g_colnumber(g_currentpage) + 1
            End If
            st_row = Val(txtStart.Text)
            ' End row is clipped to the page's row count; for example start 1 and count 100 give
            ' rows 1..100 unless the page is shorter.
            ed_row = st_row + Val(txtNo.Text) - 1
            If ed_row > g_rownumber(g_currentpage) Then
                ed_row = g_rownumber(g_currentpage)
            End If
            ' Direct mode always writes a single column.
            kn = 1
        End If
        ' A one-row range is refused as well as a missing one.
        If st_row = ed_row Then
            g_message = "出力範囲を指定して下さい。"
            GoTo RoutineERR1
        End If
        row = ed_row - st_row + 1
        ' Total samples needed is rows times columns; for 100 rows and 2 columns nc = 200.
        nc = (ed_row - st_row + 1) * kn
        ' Burn-in steps discarded before any sample is kept.
        nd = Val(txtStPoint.Text)
        '
        'データの取得
        '
        g_frmGridEdit.set_org()
        '
        'データの記録
        '
        disp = 0
        ' Dimension check needs sdist, which was assigned above.
        Dim va_num As Integer = chk_dimension()
        If va_num = 0 Then
            g_message = "密度関数に問題があります。"
            GoTo RoutineERR1
        ElseIf va_num = 2 And chkDisc.Checked = True Then
            g_message = "現在2次元の離散分布はできません。"
            GoTo RoutineERR1
        ElseIf va_num = 2 Then '変数が2の場合
            ' Two-variable output needs two adjacent columns: append two when targeting the new
            ' column, add one when the target is the last column, otherwise overwrite the chosen
            ' column and the next after confirmation.
            If col = g_colnumber(g_currentpage) + 1 Then
                disp = 1
                g_frmGridEdit.c_add(2)
            ElseIf col = g_colnumber(g_currentpage) Then
                j = MsgBox("最後に1列追加して出力します。", MsgBoxStyle.OkCancel)
                If j <> MsgBoxResult.Ok Then Exit Sub
                disp = 1
                g_frmGridEdit.c_add(1)
            Else
                j = MsgBox("選択列から2列連続で出力します。", MsgBoxStyle.OkCancel)
                If j <> MsgBoxResult.Ok Then Exit Sub
            End If
            ' Each row holds one (x, y) pair, so two columns are written and only one pair per row
            ' is sampled.
            kn = 2
            nc = row
        ElseIf va_num = 1 Then ' 一次元の場合
            ' A one-variable append adds exactly one column.
            If col = g_colnumber(g_currentpage) + 1 Then
                disp = 1
                g_frmGridEdit.c_add(1)
                kn = 1
            End If
        End If
        ' Rnd(-1) followed by Randomize with a seed makes the random sequence repeat for the same
        ' seed value.
        Rnd(-1) : Randomize(Val(txtSeed.Text))
        ' Builds a number format from the digit count: 0 gives "0", 3 gives "0.000"; mode becomes
        ' 10 to that power.
        ndigit = Val(txtFormat.Text)
        sformat = "0"
        mode = 1
        i = 1
        While i <= ndigit
            If i = 1 Then
                sformat = sformat & ".0"
                mode = mode * 10
            Else
                sformat = sformat & "0"
                mode = mode * 10
            End If
            i = i + 1
        End While
        ' Output array of nc rows by va_num columns, passed by reference to the sampler.
        Dim data2(nc - 1, va_num - 1) As Double
        ' The samplers evaluate the formula with variables named X1 and X2, so the tokens X and Y
        ' are renamed; the surrounding spaces keep names such as EXP from being matched.
        sexpr = " " & set_expr(sdist)
        '
        '   パラメータ代入
        '
        If va_num = 1 Then '一次元の場合
            sexpr = change_string(sexpr, " X ", " X1 ")
        ElseIf va_num = 2 Then '2次元の場合
            sexpr = change_string(sexpr, " X ", " X1 ")
            sexpr = change_string(sexpr, " Y ", " X2 ")
        End If
        ' Drops the leading space added for the token search.
        sexpr = SRight(sexpr, Len(sexpr) - 1)
        '
        '   乱数の生成
        '
        If va_num = 1 Then
            ' Discrete mode is only supported by the Metropolis–Hastings sampler.
            If disc = 1 Then
                If rdbMH.Checked = True Then
                    accept = set_MHrand1(sexpr, data2)
                Else
                    g_message = "離散の場合は扱えません。M-H法で実行して下さい。"
                    GoTo RoutineERR1
                End If
            Else
                If rdbMH.Checked = True Then
                    accept = set_MHrand1(sexpr, data2)
                Else
                    accept = set_HMCrand1(sexpr, data2)
                End If
            End If
        ElseIf va_num = 2 Then
            If rdbMH.Checked = True Then
                accept = set_MHrand2(sexpr, data2)
            Else
                accept = set_HMCrand2(sexpr, data2)
            End If
        End If
        '
        '   データの修正（formatの修正）
        '
        For j = 0 To va_num - 1
            For i = 0 To nc - 1
                ' Rounds each sample through the format so stored values match the shown digits;
                ' with "0.00", 1.23456 becomes 1.23.
                data2(i, j) = Val(Format(data2(i, j), sformat))
            Next i
        Next j
        '   グリッドの表示
        '
        If va_num = 1 Then
            e_sum(0) = 0
            e_s2(0) = 0
            ' Sample j*row + i goes to row st_row + i of column col + j, so each column holds a
            ' consecutive stretch of the chain; with row = 100 and kn = 2, samples 0..99 fill the
            ' first column and 100..199 the second.
            For j = 0 To kn - 1
                For i = 0 To row - 1
                    g_grid(g_currentpage, i + st_row, col + j) = Format(data2(j * row + i, 0), sformat)
                    '
                    '   サマリ用データの設定
                    '
                    data = data2(j * row + i, 0)
                    ' Running sums of values and squares for the summary table.
                    e_sum(0) = e_sum(0) + data
                    e_s2(0) = e_s2(0) + data ^ 2
                Next i
            Next j
        ElseIf va_num = 2 Then
            ' Two-variable case: pair i goes to row st_row + i, x in column col and y in column
            ' col + 1.
            For j = 0 To 1
                e_sum(j) = 0
                e_s2(j) = 0
                For i = 0 To row - 1
                    g_grid(g_currentpage, i + st_row, col + j) = Format(data2(i, j), sformat)
                    '
                    '   サマリ用データの設定
                    '
                    data = data2(i, j)
                    e_sum(j) = e_sum(j) + data
                    e_s2(j) = e_s2(j) + data ^ 2
                Next i
            Next j
        End If
        '
        g_frmGridEdit.to_gridcontrol()
        ' After columns were added the editor is resized and the current cell moved to the first
        ' output cell; grdData is 0-based, hence the -1 on both indices.
        If disp = 1 Then
            g_frmGridEdit.set_edsize(0)
            g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData(col - 1, st_row - 1)
        End If
        '
        '   結果グリッドの表示
        '
        If va_num = 1 Then
            ' Variance is computed as mean of squares minus squared mean; for values 1, 2, 3 the
            ' sums are 6 and 14, giving mean 2 and variance 14/3 - 4 = 0.667.
            g_resgridrow = 5
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "全データ数" & Format(kn, "") & "列分"
            g_resgriddata(2, 0) = "平均"
            g_resgriddata(3, 0) = "分散"
            g_resgriddata(4, 0) = "標準偏差"
            g_resgriddata(5, 0) = "採択率"
            g_resgriddata(0, 1) = "X"
            g_resgriddata(1, 1) = Format(nc, "")
            g_resgriddata(2, 1) = e_sum(0) / nc
            g_resgriddata(3, 1) = e_s2(0) / nc - (e_sum(0) / nc) ^ 2
            g_resgriddata(4, 1) = (e_s2(0) / nc - (e_sum(0) / nc) ^ 2) ^ 0.5
            ' Acceptance rate from the sampler, or -1 if it failed.
            g_resgriddata(5, 1) = accept
        ElseIf va_num = 2 Then
            g_resgridrow = 5
            g_resgridcol = 2
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "データ組数"
            g_resgriddata(2, 0) = "平均"
            g_resgriddata(3, 0) = "分散"
            g_resgriddata(4, 0) = "標準偏差"
            g_resgriddata(5, 0) = "採択率"
            g_resgriddata(0, 1) = "X"
            g_resgriddata(0, 2) = "Y"
            g_resgriddata(1, 1) = Format(nc, "")
            g_resgriddata(2, 1) = e_sum(0) / nc
            g_resgriddata(3, 1) = e_s2(0) / nc - (e_sum(0) / nc) ^ 2
            g_resgriddata(4, 1) = (e_s2(0) / nc - (e_sum(0) / nc) ^ 2) ^ 0.5
            g_resgriddata(5, 1) = accept
            g_resgriddata(2, 2) = e_sum(1) / nc
            g_resgriddata(3, 2) = e_s2(1) / nc - (e_sum(1) / nc) ^ 2
            g_resgriddata(4, 2) = (e_s2(1) / nc - (e_sum(1) / nc) ^ 2) ^ 0.5
            ' One acceptance rate covers both coordinates, so the Y cell is left blank.
            g_resgriddata(5, 2) = ""
        End If
        g_resgridcaption = "乱数グリッド出力結果"
        ' Any previous result window is disposed and replaced by a new one that shows
        ' g_resgriddata.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(2, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
        '
        '   エラールーチン
        '
RoutineERR1:
        ' Reached both from explicit GoTo and from any run-time error; it moves the editor's
        ' current cell to the output range when a start row is known and shows the last message
        ' set.
        g_rowcoldisp = 1
        g_togmode = 1
        If st_row > 0 Then g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData(col - 1, st_row - 1)
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
RoutineERR2:
        ' Used when no cells are selected, so there is no range to move the cursor to.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Rebuilds the column list exactly as frmMCMC_Load does, so columns added or renamed since the
    ''' form opened become selectable.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim i As Integer
        Dim pos As Integer
        '
        On Error GoTo RoutineERR
        '
        g_message = "処理できません。"
        '
        '   選択コンボの設定
        '
        cmbVar.Items.Clear()
        cmbVar.Items.Add("000-範囲指定")
        cmbVar.Items.Add("001-新規追加")
        For i = 1 To g_colnumber(g_currentpage)
            If g_grid(g_currentpage, 0, i) = "" Then
                cmbVar.Items.Add(Format(i + 1, "000") & "-var" & Format(i, ""))
            Else
                cmbVar.Items.Add(Format(i + 1, "000") & "-" & g_grid(g_currentpage, 0, i))
            End If
        Next i
        cmbVar.Text = "000-範囲指定"
        Exit Sub
        '
        'エラールーチン
        '
RoutineERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Plots the density curve, or the surface for two variables, by filling and opening the
    ''' function graph forms; discrete densities are refused.
    ''' </summary>
    Private Sub cmdDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisp.Click
        Dim va_num As Integer, i As Integer, onum As Integer
        '
        On Error GoTo RoutineERR
        '
        g_message = "密度関数の表示に問題があります。"
        '
        If chkDisc.Checked Then
            ' Discrete densities are to be viewed as histograms instead.
            g_message = "離散的な関数の場合の描画は、ヒストグラムを描いて下さい。"
            GoTo RoutineERR
        Else
            sdist = change_mcdistparam()
            '
            '   密度関数の変数個数のチェック
            '
            va_num = chk_dimension()
            If va_num = 0 Then
                g_message = "密度関数に問題があります。"
                GoTo RoutineERR
            End If
            '
            If va_num = 1 Then  '１次元の設定の場合
                If Not IsNothing(g_frmFunc) Then g_frmFunc.Dispose()
                g_frmFunc = New frmFunc()
                g_frmFunc.txtFunc.Text = sdist
                g_frmFunc.txtMinx.Text = txtMinx.Text
                g_frmFunc.txtMaxx.Text = txtMaxx.Text
                ' Step between x measurements is a tenth of the range; for -10..10 it is 2.
                g_frmFunc.txtMesx.Text = Format((Val(txtMaxx.Text) - Val(txtMinx.Text)) / 10, "")
            ElseIf va_num = 2 Then '２次元の設定の場合
                If Not IsNothing(g_frmFunc3D) Then g_frmFunc3D.Dispose()
                g_frmFunc3D = New frmFunc3D()
                ' The 3D plot receives both the x and the y range from this form.
                g_frmFunc3D.txtFunc.Text = sdist
                g_frmFunc3D.txtMinx.Text = txtMinx.Text
                g_frmFunc3D.txtMaxx.Text = txtMaxx.Text
                g_frmFunc3D.txtMiny.Text = txtMiny.Text
                g_frmFunc3D.txtMaxy.Text = txtMaxy.Text
            End If
        End If
        Exit Sub
        '
        'エラールーチン
        '
RoutineERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Runs the sampler with nc taken from txtNo and reports only the minimum and maximum of each
    ''' variable, without touching the grid; this shows the range to use for histogram bins.
    ''' </summary>
    Private Sub cmdEValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEValue.Click
        Dim i As Integer, col As Integer, pos As Integer
        Dim no As Integer
        Dim ndigit As Integer
        Dim sformat As String
        Dim mode As Integer
        Dim kword As String
        Dim data As Double
        Dim v_max(1) As Double
        Dim v_min(1) As Double
        Dim disp As Integer
        Dim onum As Integer
        Dim sexpr As String
        '
        On Error GoTo RoutineERR
        '
        g_message = "乱数範囲の取得に問題があります。"
        '
        If chkDisc.Checked Then
            disc = 1
        Else
            disc = 0
        End If
        '密度関数表示用の分解（va_num:変数の個数）
        sdist = change_mcdistparam()

        '出力個数
        nc = Val(txtNo.Text)
        nd = Val(txtStPoint.Text)
        ' Same seeding as the other handlers, so the same seed gives the same range as a later
        ' histogram or output run.
        Rnd(-1) : Randomize(Val(txtSeed.Text))
        ndigit = Val(txtFormat.Text)
        sformat = "0"
        mode = 1
        i = 1
        While i <= ndigit
            If i = 1 Then
                sformat = sformat & ".0"
                mode = mode * 10
            Else
                sformat = sformat & "0"
                mode = mode * 10
            End If
            i = i + 1
        End While
        ' A zero dimension means the formula has no X variable.
        Dim va_num As Integer = chk_dimension()
        If va_num = 0 Then
            g_message = "密度関数に問題があります。"
            GoTo RoutineERR
        ElseIf va_num = 2 And chkDisc.Checked = True Then
            g_message = "現在では2次元の離散分布はできません。"
            GoTo RoutineERR
        End If
        'データの取得
        Dim data2(nc - 1, va_num - 1) As Double
        ReDim data2(nc - 1, va_num - 1)
        ' Renames X and Y to the names the samplers use.
        sexpr = " " & set_expr(sdist)
        '
        '   パラメータ代入
        '
        If va_num = 1 Then '一次元の場合
            sexpr = change_string(sexpr, " X ", " X1 ")
        ElseIf va_num = 2 Then '2次元の場合
            sexpr = change_string(sexpr, " X ", " X1 ")
            sexpr = change_string(sexpr, " Y ", " X2 ")
        End If
        sexpr = SRight(sexpr, Len(sexpr) - 1)
        '
        '   乱数の生成
        '
        If va_num = 1 Then
            If disc = 1 Then
                If rdbMH.Checked = True Then
                    accept = set_MHrand1(sexpr, data2)
                Else
                    g_message = "離散の場合は扱えません。M-H法で実行して下さい。"
                    GoTo RoutineERR
                End If
            Else
                If rdbMH.Checked = True Then
                    accept = set_MHrand1(sexpr, data2)
                Else
                    accept = set_HMCrand1(sexpr, data2)
                End If
            End If
        ElseIf va_num = 2 Then
            If rdbMH.Checked = True Then
                accept = set_MHrand2(sexpr, data2)
            Else
                accept = set_HMCrand2(sexpr, data2)
            End If
        End If
        '
        '   最大値・最小値の登録
        '
        For col = 0 To va_num - 1
            ' Minimum and maximum start at the first sample and are updated by one pass over all
            ' nc samples of each variable.
            v_min(col) = data2(0, col)
            v_max(col) = data2(0, col)
            For i = 0 To nc - 1
                If data2(i, col) < v_min(col) Then
                    v_min(col) = data2(i, col)
                End If
                If data2(i, col) > v_max(col) Then
                    v_max(col) = data2(i, col)
                End If
            Next i
        Next col
        If va_num = 1 Then
            g_resgridrow = 3
            g_resgridcol = va_num
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "X"
            g_resgriddata(1, 0) = "データ数"
            g_resgriddata(2, 0) = "最小値"
            g_resgriddata(3, 0) = "最大値"
            g_resgriddata(1, 1) = Format(nc, "")
            g_resgriddata(2, 1) = v_min(0)
            g_resgriddata(3, 1) = v_max(0)
        ElseIf va_num = 2 Then
            g_resgridrow = 3
            g_resgridcol = va_num
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "X"
            g_resgriddata(0, 2) = "Y"
            g_resgriddata(1, 0) = "データ数"
            g_resgriddata(2, 0) = "最小値"
            g_resgriddata(3, 0) = "最大値"
            g_resgriddata(1, 1) = Format(nc, "")
            g_resgriddata(2, 1) = v_min(0)
            g_resgriddata(3, 1) = v_max(0)
            g_resgriddata(2, 2) = v_min(1)
            g_resgriddata(3, 2) = v_max(1)
        End If
        g_resgridcaption = "全乱数範囲"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        ' Uses the sample format, so min and max are shown with the chosen number of digits.
        g_frmResultGrid.set_format(2, 1, g_resgridrow, g_resgridcol, sformat)
        Exit Sub
        'エラールーチン
RoutineERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Computes the theoretical area, normalizing constant, mean, variance, standard deviation and,
    ''' for two variables, the correlation of the density by numerical integration, without
    ''' sampling; the density need not be normalized because every moment is divided by the area.
    ''' </summary>
    Private Sub cmdStat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStat.Click
        Dim i, j, dim_model As Integer, dim_num2, ds_no As Integer
        Dim col, num, kn, f1, cnt_st, cnt_ed As Integer
        Dim xmin, xmax, ymin, ymax, x0, y0 As Double
        Dim del_x, del_y As Double
        Dim setdata(,,) As Double
        Dim fdata(,) As Double
        Dim svar(1) As String
        Dim sparam(1) As Double
        Dim sdx(5) As String
        Dim kwrd(5) As String
        Dim data(5) As Double
        Dim integ(5) As Double
        Dim stat_data(7) As Double
        Dim sfx As String
        Dim dx As String
        Dim dval As Double
        Dim i1, i2 As Integer
        Dim r0 As Integer
        Dim kcnt_st, kcnt_ed As Integer
        Dim step_no As Integer
        '
        On Error GoTo RoutineERR
        '
        g_message = "統計量の計算に問題があります。"
        '
        '密度関数表示用の分解（va_num:変数の個数）
        sdist = change_mcdistparam()
        '
        '   密度関数の変数個数のチェック
        '
        dim_model = chk_dimension()
        If dim_model = 0 Then
            g_message = "密度関数に問題があります。"
            GoTo RoutineERR
        End If
        ' The boxes only seed the search; the integration limits are found below from where the
        ' density falls below 1e-9.
        xmin = Val(txtMinx.Text)
        xmax = Val(txtMaxx.Text)
        ymin = Val(txtMiny.Text)
        ymax = Val(txtMaxy.Text)
        ' x0 and y0 are the midpoints of the entered ranges and serve as the starting point of the
        ' outward search.
        x0 = (Val(txtMinx.Text) + Val(txtMaxx.Text)) / 2
        y0 = (Val(txtMiny.Text) + Val(txtMaxy.Text)) / 2
        '
        '   分割数の設定
        '
        Dim fx As Integer, fy As Integer
        Dim xcnt_st, xcnt_ed, ycnt_st, ycnt_ed As Integer
        If dim_model = 1 Then
            '関数の編集
            sfx = sdist
            sfx = set_expr(sfx)
            '範囲データの設定
            svar(0) = "X"
            If chkDisc.Checked = False Then
                del_x = (xmin - x0) / 2
                fx = 0
                For i1 = 1 To 1000
                    sparam(0) = x0 + i1 * del_x
                    dx = set_param(sfx, 1, svar, sparam)
                    dval = valexp(0, dx)
                    ' The value -9.99999999E99 from valexp is treated here as zero density, so
                    ' points where the formula cannot be evaluated count as outside the support.
                    If dval = -9.99999999 * 10 ^ 99 Then dval = 0
                    If Abs(dval) < 10 ^ (-9) Then
                        fx = 1
                        Exit For
                    End If
                Next i1
                If fx = 1 Then
                    xmin = x0 + i1 * del_x
                    ' Uses 100 integration intervals for each search step taken, so wider tails
                    ' get proportionally more points.
                    xcnt_st = 100 * i1
                Else
                    ' No point below the threshold within 1000 steps means the density is taken to
                    ' have tails too heavy to integrate.
                    g_message = "分散が収束しない可能性があります。"
                    GoTo RoutineERR
                End If
                del_x = (xmax - x0) / 2
                fx = 0
                For i1 = 1 To 1000
                    sparam(0) = x0 + i1 * del_x
                    dx = set_param(sfx, 1, svar, sparam)
                    dval = valexp(0, dx)
                    If dval = -9.99999999 * 10 ^ 99 Then dval = 0
                    If Abs(dval) < 10 ^ (-9) Then
                        fx = 1
                        Exit For
                    End If
                Next i1
                If fx = 1 Then
                    xmax = x0 + i1 * del_x
                    xcnt_ed = 100 * i1
                Else
                    g_message = "分散が収束しない可能性があります。"
                    GoTo RoutineERR
                End If
                ' Both counts are multiples of 100, so num is even, which Simpson's rule below
                ' needs.
                num = xcnt_st + xcnt_ed 'データ数（計算用）
            Else
                ' Discrete case: scan the integers 0, -1, -2, ... for the first value that is zero
                ' (fx = 1) or cannot be evaluated (fx = 2).
                fx = 0
                For i1 = 0 To -1000 Step -1
                    sparam(0) = i1
                    dx = set_param(sfx, 1, svar, sparam)
                    dval = valexp(0, dx)
                    If dval = -9.99999999 * 10 ^ 99 Then
                        fx = 2
                        Exit For
                    End If
                    If Abs(dval) < 10 ^ (-9) Then
                        fx = 1
                        Exit For
                    End If
                Next i1
                If fx = 1 Then
                    xmin = i1
                    ' A point that cannot be evaluated is itself outside the support, so the lower
                    ' limit is taken one above it.
                    xcnt_st = i1 + 1
                ElseIf fx = 2 Then
                    xmin = i1 + 1
                    xcnt_st = i1 + 2
                Else
                    g_message = "分散が収束しない可能性があります。"
                    GoTo RoutineERR
                End If
                fx = 0
                ' Upward scan from 1 with the same two stopping rules; for a sentinel hit the
                ' upper limit is one below the failing integer.
                For i1 = 1 To 1000
                    sparam(0) = i1
                    dx = set_param(sfx, 1, svar, sparam)
                    dval = valexp(0, dx)
                    If dval = -9.99999999 * 10 ^ 99 Then
                        fx = 2
                        Exit For
                    End If
                    If Abs(dval) < 10 ^ (-9) Then
                        fx = 1
                        Exit For
                    End If
                Next i1
                If fx = 1 Then
                    xmax = i1
                    xcnt_ed = i1
                ElseIf fx = 2 Then
                    xmax = i1 - 1
                    xcnt_ed = i1 - 1
                Else
                    g_message = "分散が収束しない可能性があります。"
                    GoTo RoutineERR
                End If
                num = xcnt_st + xcnt_ed 'データ数（計算用）
            End If
        ElseIf dim_model = 2 Then
            If chkDisc.Checked Then
                g_message = "現在では2次元の離散分布はできません。"
                GoTo RoutineERR
            End If
            '関数の編集
            sfx = sdist
            sfx = set_expr(sfx)
            '範囲データの設定
            svar(0) = "X"
            svar(1) = "Y"
            ' Same half-range stepping as in one dimension, holding y at its midpoint.
            del_x = (xmin - x0) / 2
            fx = 0
            For i1 = 1 To 100
                sparam(0) = x0 + i1 * del_x
                sparam(1) = y0
                dx = set_param(sfx, 2, svar, sparam)
                dval = valexp(0, dx)
                If dval = -9.99999999 * 10 ^ 99 Then dval = 0
                If Abs(dval) < 10 ^ (-9) Then
                    fx = 1
                    Exit For
                End If
            Next i1
            If fx = 1 Then
                xmin = x0 + i1 * del_x
                xcnt_st = 50 * i1
            Else
                g_message = "分散が収束しない可能性があります。"
                GoTo RoutineERR
            End If
            del_x = (xmax - x0) / 2
            fx = 0
            For i1 = 1 To 100
                sparam(0) = x0 + i1 * del_x
                sparam(1) = y0
                dx = set_param(sfx, 2, svar, sparam)
                dval = valexp(0, dx)
                If dval = -9.99999999 * 10 ^ 99 Then dval = 0
                If Abs(dval) < 10 ^ (-9) Then
                    fx = 1
                    Exit For
                End If
            Next i1
            If fx = 1 Then
                xmax = x0 + i1 * del_x
                xcnt_ed = 50 * i1
            Else
                g_message = "分散が収束しない可能性があります。"
                GoTo RoutineERR
            End If
            kcnt_st = xcnt_st + xcnt_ed 'データ数（計算用）
            '
            '   y-軸
            sfx = sdist
            sfx = set_expr(sfx)
            '範囲データの設定
            svar(0) = "X"
            svar(1) = "Y"
            ' Y bounds are searched with x held at its midpoint.
            del_y = (ymin - y0) / 2
            fx = 0
            For i1 = 1 To 100
                sparam(0) = x0
                sparam(1) = y0 + i1 * del_y
                dx = set_param(sfx, 2, svar, sparam)
                dval = valexp(0, dx)
                If dval = -9.99999999 * 10 ^ 99 Then dval = 0
                If Abs(dval) < 10 ^ (-9) Then
                    fx = 1
                    Exit For
                End If
            Next i1
            If fx = 1 Then
                ymin = y0 + i1 * del_y
                ycnt_st = 50 * i1
            Else
                g_message = "分散が収束しない可能性があります。"
                GoTo RoutineERR
            End If
            del_y = (ymax - y0) / 2
            fx = 0
            For i1 = 1 To 100
                sparam(0) = x0
                sparam(1) = y0 + i1 * del_y
                dx = set_param(sfx, 2, svar, sparam)
                dval = valexp(0, dx)
                If dval = -9.99999999 * 10 ^ 99 Then dval = 0
                If Abs(dval) < 10 ^ (-9) Then
                    fx = 1
                    Exit For
                End If
            Next i1
            If fx = 1 Then
                ymax = y0 + i1 * del_y
                ycnt_ed = 50 * i1
            Else
                g_message = "分散が収束しない可能性があります。"
                GoTo RoutineERR
            End If
            kcnt_ed = ycnt_st + ycnt_ed 'データ数（計算用）
            If kcnt_st < kcnt_ed Then
                num = kcnt_ed
            Else
                num = kcnt_st
            End If
        End If
        '
        'データの計算
        '
        If dim_model = 1 Then
            ' Width of each of the num integration intervals across the support just found.
            del_x = (xmax - xmin) / num
            sdx(0) = sdist
            ' Integrands f, x*f and x^2*f give the area and the first two raw moments.
            sdx(1) = "x*(" & sdist & ")"
            sdx(2) = "x^2*(" & sdist & ")"
            i = 0
            While i <= 2
                sdx(i) = set_expr(sdx(i))
                i = i + 1
            End While
            ' One row per grid point, 0..num, and one column per integrand.
            ReDim fdata(num, 2)
            '変数の定義
            svar(0) = "X"
            If chkDisc.Checked = False Then
                '計算
                For i2 = 0 To num
                    sparam(0) = xmin + del_x * i2
                    For i1 = 0 To 2
                        kwrd(i1) = set_param(sdx(i1), 1, svar, sparam)
                        data(i1) = valexp(0, kwrd(i1))
                        If data(i1) = -9.99999999 * 10 ^ 99 Then
                            fdata(i2, i1) = 0
                        Else
                            fdata(i2, i1) = data(i1)
                        End If
                    Next i1
                Next i2
                '
                '   積分計算（simpson法）
                '
                For i1 = 0 To 2
                    integ(i1) = 0
                    For i2 = 0 To num - 2 Step 2
                        integ(i1) = integ(i1) + del_x * (fdata(i2, i1) + 4 * fdata(i2 + 1, i1) + fdata(i2 + 2, i1)) / 3
                    Next i2
                Next i1
                ' Dividing by the area s normalizes the moments: mean = ∫xf / s and variance =
                ' ∫x²f / s - mean².
                stat_data(0) = integ(0)
                stat_data(1) = integ(1) / integ(0)
                stat_data(2) = integ(2) / integ(0) - (stat_data(1) ^ 2)
                stat_data(3) = (stat_data(2)) ^ 0.5
            Else
                ' Discrete case sums the integrands over each integer from xmin to xmax instead of
                ' integrating.
                For kn = xmin To xmax
                    sparam(0) = kn
                    For i1 = 0 To 2
                        kwrd(i1) = set_param(sdx(i1), 1, svar, sparam)
                        data(i1) = valexp(0, kwrd(i1))
                        If data(i1) = -9.99999999 * 10 ^ 99 Then
                            fdata(kn, i1) = 0
                        Else
                            fdata(kn, i1) = data(i1)
                        End If
                    Next i1
                Next kn
                '
                '   総和の計算
                '
                For i1 = 0 To 2
                    integ(i1) = 0
                    For i2 = xmin To xmax
                        integ(i1) = integ(i1) + fdata(i2, i1)
                    Next i2
                Next i1
                stat_data(0) = integ(0)
                stat_data(1) = integ(1) / integ(0)
                stat_data(2) = integ(2) / integ(0) - (stat_data(1) ^ 2)
                stat_data(3) = (stat_data(2)) ^ 0.5
            End If
        ElseIf dim_model = 2 Then
            ' Two variables use a fixed 100 by 100 grid over the bounding box found above.
            num = 100
            del_x = (xmax - xmin) / num
            del_y = (ymax - ymin) / num
            sdx(0) = sdist
            sdx(1) = "x*(" & sdist & ")"
            sdx(2) = "x^2*(" & sdist & ")"
            ' Integrands for the y moments and the cross moment x*y needed for the correlation.
            sdx(3) = "y*(" & sdist & ")"
            sdx(4) = "y^2*(" & sdist & ")"
            sdx(5) = "x*y*(" & sdist & ")"
            i = 0
            While i <= 5
                sdx(i) = set_expr(sdx(i))
                i = i + 1
            End While
            ' setdata holds the six integrand values at each of the 101 by 101 grid points.
            ReDim setdata(num, num, 5)
            '変数の定義
            svar(0) = "X"
            svar(1) = "Y"
            For i2 = 0 To num
                For i1 = 0 To num
                    sparam(0) = xmin + del_x * i2
                    sparam(1) = ymin + del_y * i1
                    For j = 0 To 5
                        kwrd(j) = set_param(sdx(j), 2, svar, sparam)
                        data(j) = valexp(0, kwrd(j))
                        If data(j) = -9.99999999 * 10 ^ 99 Then
                            setdata(i2, i1, j) = 0
                        Else
                            setdata(i2, i1, j) = data(j)
                        End If
                    Next j
                Next i1
            Next i2
            '
            '   積分計算
            '
            For j = 0 To 5
                integ(j) = 0
                For i2 = 0 To num - 1
                    For i1 = 0 To num - 1
                        ' Each cell contributes its area times the mean of its four corner values.
                        integ(j) = integ(j) + del_x * del_y * (setdata(i2, i1, j) + setdata(i2 + 1, i1, j) + setdata(i2 + 1, i1 + 1, j) + setdata(i2, i1 + 1, j)) / 4
                    Next i1
                Next i2
            Next j
            stat_data(0) = integ(0)
            stat_data(1) = integ(1) / integ(0)
            stat_data(2) = integ(2) / integ(0) - (stat_data(1) ^ 2)
            stat_data(3) = (stat_data(2)) ^ 0.5
            stat_data(4) = integ(3) / integ(0)
            stat_data(5) = integ(4) / integ(0) - (stat_data(4) ^ 2)
            stat_data(6) = (stat_data(5)) ^ 0.5
            ' Correlation = (E[xy] - mean_x * mean_y) / (sd_x * sd_y), using the normalized
            ' moments above.
            stat_data(7) = (integ(5) / integ(0) - stat_data(1) * stat_data(4)) / (stat_data(3) * stat_data(6))
        End If
        '
        'データの記録
        '
        If dim_model = 1 Then
            g_resgridrow = 5
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "面積(s)"
            g_resgriddata(2, 0) = "定数(1/s)"
            g_resgriddata(3, 0) = "平均"
            g_resgriddata(4, 0) = "分散"
            g_resgriddata(5, 0) = "標準偏差"
            g_resgriddata(1, 1) = stat_data(0)
            ' The normalizing constant is the reciprocal of the area; for an already normalized
            ' density both are 1.
            g_resgriddata(2, 1) = 1 / stat_data(0)
            g_resgriddata(3, 1) = stat_data(1)
            g_resgriddata(4, 1) = stat_data(2)
            g_resgriddata(5, 1) = stat_data(3)
        ElseIf dim_model = 2 Then
            g_resgridrow = 9
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "面積(s)"
            g_resgriddata(2, 0) = "定数(1/s)"
            g_resgriddata(3, 0) = "X平均"
            g_resgriddata(4, 0) = "X分散"
            g_resgriddata(5, 0) = "X標準偏差"
            g_resgriddata(6, 0) = "Y平均"
            g_resgriddata(7, 0) = "Y分散"
            g_resgriddata(8, 0) = "Y標準偏差"
            g_resgriddata(9, 0) = "相関係数"
            g_resgriddata(1, 1) = stat_data(0)
            g_resgriddata(2, 1) = 1 / stat_data(0)
            g_resgriddata(3, 1) = stat_data(1)
            g_resgriddata(4, 1) = stat_data(2)
            g_resgriddata(5, 1) = stat_data(3)
            g_resgriddata(6, 1) = stat_data(4)
            g_resgriddata(7, 1) = stat_data(5)
            g_resgriddata(8, 1) = stat_data(6)
            g_resgriddata(9, 1) = stat_data(7)
        End If
        g_resgridcaption = "理論統計量"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
        '
        Exit Sub
        'エラールーチン
RoutineERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Draws nc = txtNo samples, rounds them to the display digits, bins them with set_freq, then
    ''' draws a 2D histogram or a 3D bar chart and shows the sample summary table.
    ''' </summary>
    Private Sub cmdHistgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHistgram.Click
        Dim kn As Integer, va_num As Integer, i As Integer, ds_no As Integer
        Dim out_num As Integer, kp As Integer, ndigit As Integer
        Dim col As Integer, pos As Integer
        Dim no As Integer
        Dim sformat As String
        Dim mode As Integer
        Dim ans As String
        Dim kword As String
        Dim data As Double
        Dim e_sum(1), e_s2(1) As Double
        Dim d_max(1), d_min(1) As Double
        Dim v_max(1), v_min(1) As Double
        Dim annotation As String
        Dim freqmax, freqmin As Double
        Dim onum As Integer
        Dim xmin, xmax, x_del As Double
        Dim ymin, ymax, y_del As Double
        Dim i1, i2 As Integer
        Dim zmin, zmax As Double
        Dim fx, fy As Integer
        Dim sexpr As String
        '
        On Error GoTo RoutineERR
        '
        g_message = "ヒストグラムの描画に問題があります。"
        '
        If chkDisc.Checked Then
            disc = 1
        Else
            disc = 0
        End If
        sdist = change_mcdistparam()
        'データ数
        nc = Val(txtNo.Text)
        nd = Val(txtStPoint.Text)
        ' Seeded the same way as the other handlers, so the histogram matches the grid output for
        ' the same seed and settings.
        Rnd(-1) : Randomize(Val(txtSeed.Text))
        'グラフデータのセット
        ndigit = Val(txtFormat.Text)
        sformat = "0"
        mode = 1
        i = 1
        While i <= ndigit
            If i = 1 Then
                sformat = sformat & ".0"
                mode = mode * 10
            Else
                sformat = sformat & "0"
                mode = mode * 10
            End If
            i = i + 1
        End While
        va_num = chk_dimension()
        If va_num = 0 Then
            g_message = "密度関数に問題があります。"
            GoTo RoutineERR
        End If
        If va_num = 2 And chkDisc.Checked = True Then
            g_message = "現在では2次元の離散分布はできません。"
            GoTo RoutineERR
        End If
        'データの取得
        Dim data2(nc - 1, va_num - 1) As Double
        sexpr = " " & set_expr(sdist)
        '
        '   パラメータ代入
        '
        If va_num = 1 Then '一次元の場合
            sexpr = change_string(sexpr, " X ", " X1 ")
        ElseIf va_num = 2 Then '2次元の場合
            sexpr = change_string(sexpr, " X ", " X1 ")
            sexpr = change_string(sexpr, " Y ", " X2 ")
        End If
        sexpr = SRight(sexpr, Len(sexpr) - 1)
        '
        '   乱数の生成
        '
        If va_num = 1 Then
            If disc = 1 Then
                If rdbMH.Checked = True Then
                    accept = set_MHrand1(sexpr, data2)
                Else
                    g_message = "離散の場合は扱えません。M-H法で実行して下さい。"
                    GoTo RoutineERR
                End If
            Else
                If rdbMH.Checked = True Then
                    accept = set_MHrand1(sexpr, data2)
                Else
                    accept = set_HMCrand1(sexpr, data2)
                End If
            End If
        ElseIf va_num = 2 Then
            If rdbMH.Checked = True Then
                accept = set_MHrand2(sexpr, data2)
            Else
                accept = set_HMCrand2(sexpr, data2)
            End If
        End If
        '有効桁数の指定
        For col = 0 To va_num - 1
            For i = 0 To nc - 1
                ' Samples are rounded before binning, so bins see the same values as the grid
                ' output would.
                data2(i, col) = Val(Format(data2(i, col), sformat))
            Next i
        Next col
        '
        '   平均・分散・標準偏差の計算
        '
        For col = 0 To va_num - 1
            e_sum(col) = 0
            e_s2(col) = 0
            For i = 0 To nc - 1
                data = data2(i, col)
                e_sum(col) = e_sum(col) + data
                e_s2(col) = e_s2(col) + data ^ 2
            Next i
        Next col
        '
        'ヒストグラムの度数の集計(ヒストグラム度数データのセット dimode:次元数)
        '
        ds_no = set_freq(nc, va_num, data2)
        If ds_no = 1 Then
            GoTo RoutineERR
        End If
        '
        'データグラフの描画
        '
        If va_num = 1 Then
            If chkDisc.Checked = False Then
                g_resgraphcaption = "ヒストグラム "
                ' Continuous and discrete histograms use different graph types.
                g_graphtype = 4
            Else
                g_resgraphcaption = "離散ヒストグラム "
                g_graphtype = 25
            End If
            g_resgraphrow = s_fdiv(0)
            g_resgraphcol = 1
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
            ' Right edge of the last bin, used to pick label digits: above 100 gives "0", above 10
            ' gives "0.0", above 1 gives "0.00", otherwise "0.000".
            data = s_finit(0) + s_fdx(0) * g_resgraphrow
            '最大桁数の取得
            If data > 100 Then
                annotation = "0"
            ElseIf data > 10 Then
                annotation = "0.0"
            ElseIf data > 1 Then
                annotation = "0.00"
            Else
                annotation = "0.000"
            End If
            ' Row i1 + 1 of the graph table holds the left edge of bin i1 and its count.
            For i1 = 0 To g_resgraphrow - 1
                xmin = s_finit(0) + s_fdx(0) * i1
                xmax = s_finit(0) + s_fdx(0) * (i1 + 1)
                g_resgraphdata(i1 + 1, 0) = xmin
                g_resgraphdata(i1 + 1, 1) = s_fdata(i1, 0, 0)
            Next i1
            g_diststr = sdist
            ReDim gs_no(0)
            ' The graph form receives the density string and the sample count, presumably to draw
            ' the theoretical curve over the counts.
            gs_no(0) = nc
            If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
            g_frmResultGraph = New frmResultGraph()
            g_frmResultGraph.graph_seldist = 2
            g_frmResultGraph.graph_dist = 1

            g_frmResultGraph.pctGraph.Refresh()
        ElseIf va_num = 2 Then '2次元の場合
            xmin = s_finit(0)
            xmax = s_finit(0) + s_fdx(0) * s_fdiv(0)
            x_del = s_fdx(0)
            ' Bin count recovered from the range; the 0.00001 tolerance keeps rounding error from
            ' losing a bin, for example (4 - (-4) + 0.00001) / 1 gives 8.
            fx = Int((xmax - xmin + 0.00001) / x_del)
            g_axisdata.xmin = xmin
            g_axisdata.xmax = xmax
            g_axisdata.xnd = 5
            g_axisdata.xdiv = (xmax - xmin) / g_axisdata.xnd
            '
            ymin = s_finit(1)
            ymax = s_finit(1) + s_fdx(1) * s_fdiv(1)
            y_del = s_fdx(1)
            fy = Int((ymax - ymin + 0.00001) / y_del)
            g_axisdata.ymin = ymin
            g_axisdata.ymax = ymax
            g_axisdata.ynd = 5
            g_axisdata.ydiv = (ymax - ymin) / g_axisdata.ynd
            '
            '   zの最大値の取得
            '
            zmax = 0
            For i1 = 0 To fx - 1
                For i2 = 0 To fy - 1
                    If s_fdata(i1, i2, 0) > zmax Then zmax = s_fdata(i1, i2, 0)
                Next i2
            Next i1
            '
            '   ｙ軸の設定
            '
            zmin = 0
            ' set_yaxis fills yfirst, ylast, ynd and ydiv, which become the z axis below.
            ds_no = set_yaxis(zmin, zmax)
            If ds_no = 1 Then
                GoTo RoutineERR
            End If
            '
            '   軸データの取得
            '
            g_axisdata.zmin = yfirst
            g_axisdata.zmax = ylast
            g_axisdata.znd = ynd
            g_axisdata.zdiv = ydiv
            '
            '   ３Ｄグラフの設定
            '
            g_3Dgraphcaption = "ヒストグラム３Ｄ"
            g_3Dgraphtype = 11
            ' One 3D item per (x, y) bin, drawn as a vertical segment from z = 0 up to the bin
            ' count at the bin centre.
            g_3Dgraphrow = fx * fy
            g_3Dgraphcol = 9
            '
            '   パラメータ個数の設定
            '
            ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
            g_3Dgraphdata(0, 1) = "点個数"
            g_3Dgraphdata(0, 2) = "色整数"
            g_3Dgraphdata(0, 3) = "x1"
            g_3Dgraphdata(0, 4) = "y1"
            g_3Dgraphdata(0, 5) = "z1"
            g_3Dgraphdata(0, 6) = "x2"
            g_3Dgraphdata(0, 7) = "y2"
            g_3Dgraphdata(0, 8) = "z2"
            g_3Dgraphdata(0, 9) = "width"
            For i1 = 0 To fx - 1
                For i2 = 0 To fy - 1
                    ' Row index i1 * fy + i2 + 1 lists the bins row by row; with fy = 8, bin (1,
                    ' 2) goes to row 11, and row 0 holds the headers.
                    g_3Dgraphdata(i1 * fy + i2 + 1, 1) = 2
                    g_3Dgraphdata(i1 * fy + i2 + 1, 2) = color_to_int(Color.Blue)
                    ' Bin centre is the left edge plus half a width; for xmin = -4 and width 1,
                    ' bin 0 is centred at -3.5.
                    g_3Dgraphdata(i1 * fy + i2 + 1, 3) = xmin + x_del / 2 + x_del * i1
                    g_3Dgraphdata(i1 * fy + i2 + 1, 4) = ymin + y_del / 2 + y_del * i2
                    g_3Dgraphdata(i1 * fy + i2 + 1, 5) = 0
                    g_3Dgraphdata(i1 * fy + i2 + 1, 6) = xmin + x_del / 2 + x_del * i1
                    g_3Dgraphdata(i1 * fy + i2 + 1, 7) = ymin + y_del / 2 + y_del * i2
                    g_3Dgraphdata(i1 * fy + i2 + 1, 8) = s_fdata(i1, i2, 0)
                    g_3Dgraphdata(i1 * fy + i2 + 1, 9) = 2
                Next i2
            Next i1
            '
            '   フレームの表示
            '
            If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
            g_frmView3D = New frmView3D()
            g_frmView3D.backcolormode = 0
            g_frmView3D.forecolormode = 2
            g_frmView3D.graph_dispaxis3d = 1
            g_frmView3D.graph_disprange3d = 0
            g_frmView3D.pctGraph.Refresh()
        End If
        ' Summary uses the sums taken before binning, with the same mean-of-squares variance as
        ' cmdOutput_Click.
        If va_num = 1 Then
            g_resgridrow = 5
            g_resgridcol = 1
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "データ数"
            g_resgriddata(2, 0) = "平均"
            g_resgriddata(3, 0) = "分散"
            g_resgriddata(4, 0) = "標準偏差"
            g_resgriddata(5, 0) = "採択率"
            g_resgriddata(0, 1) = "X"
            g_resgriddata(1, 1) = Format(nc, "")
            g_resgriddata(2, 1) = e_sum(0) / nc
            g_resgriddata(3, 1) = e_s2(0) / nc - (e_sum(0) / nc) ^ 2
            g_resgriddata(4, 1) = (e_s2(0) / nc - (e_sum(0) / nc) ^ 2) ^ 0.5
            g_resgriddata(5, 1) = accept
        ElseIf va_num = 2 Then
            g_resgridrow = 5
            g_resgridcol = 2
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "データ数"
            g_resgriddata(2, 0) = "平均"
            g_resgriddata(3, 0) = "分散"
            g_resgriddata(4, 0) = "標準偏差"
            g_resgriddata(5, 0) = "採択率"
            g_resgriddata(0, 1) = "X"
            g_resgriddata(0, 2) = "Y"
            g_resgriddata(1, 1) = Format(nc, "")
            g_resgriddata(2, 1) = e_sum(0) / nc
            g_resgriddata(3, 1) = e_s2(0) / nc - (e_sum(0) / nc) ^ 2
            g_resgriddata(4, 1) = (e_s2(0) / nc - (e_sum(0) / nc) ^ 2) ^ 0.5
            g_resgriddata(5, 1) = accept
            g_resgriddata(2, 2) = e_sum(1) / nc
            g_resgriddata(3, 2) = e_s2(1) / nc - (e_sum(1) / nc) ^ 2
            g_resgriddata(4, 2) = (e_s2(1) / nc - (e_sum(1) / nc) ^ 2) ^ 0.5
            g_resgriddata(5, 2) = ""
        End If
        g_resgridcaption = "全乱数統計量"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        g_frmResultGrid.set_format(2, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
        '
        'エラールーチン
        '
RoutineERR:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '   　ヒストグラム度数の設定
    Private Function set_freq(ByVal nc As Integer, ByVal dmode As Integer, _
                                ByVal data(,) As Double) As Integer
        ' Bins the samples into s_fdata and records each axis's start, width and bin count in
        ' s_finit, s_fdx and s_fdiv; returns 0 on success and 1 on failure with g_message set.
        Dim i As Integer, no As Integer
        Dim xx0(1), xx1(1) As Double
        Dim i1 As Integer, i2 As Integer, div_no As Integer, dat_no As Integer
        Dim div_no1 As Integer
        Dim xdat0(1), xdat1(1) As Double
        Dim freqmax, freqmin, freq As Double
        Dim div(1) As Integer
        Dim dx_div(1), initdat(1), enddat(1) As Double
        Dim d_max(1), d_min(1) As Double
        '
        On Error GoTo RoutineERR
        '
        If dmode = 1 Then
            ' Continuous case: the bin layout comes from the data range through stat_histscale,
            ' which leaves its results in gs_init, gs_end and gs_div.
            If chkDisc.Checked = False Then
                d_min(0) = data(0, 0)
                d_max(0) = data(0, 0)
                For i = 0 To nc - 1
                    If d_min(0) > data(i, 0) Then
                        d_min(0) = data(i, 0)
                    End If
                    If d_max(0) < data(i, 0) Then
                        d_max(0) = data(i, 0)
                    End If
                Next i
                '   以上のデータから設定項目の取得
                i = stat_histscale(d_min(0), d_max(0), nc)
                '
                'データからスタート値及び分割数の設定
                If i = 1 Then
                    GoTo RoutineERR
                End If
                initdat(0) = gs_init
                enddat(0) = gs_end
                dx_div(0) = gs_div
                '最大値・最小値のセット
                If txtMinx.Text <> "" Then
                    initdat(0) = Val(txtMinx.Text)
                End If
                If txtMaxx.Text <> "" Then
                    enddat(0) = Val(txtMaxx.Text)
                End If
                If txtDx.Text <> "" Then
                    dx_div(0) = Val(txtDx.Text)
                End If
                ' Bin count with a small tolerance for rounding; for -10..10 and width 1 it is
                ' Int(20.0001) = 20.
                div(0) = Int((enddat(0) - initdat(0) + 0.0001) / dx_div(0))
                div(1) = 1
            Else '離散型の場合
                d_min(0) = data(0, 0)
                d_max(0) = data(0, 0)
                For i = 0 To nc - 1
                    If d_min(0) > data(i, 0) Then
                        d_min(0) = data(i, 0)
                    End If
                    If d_max(0) < data(i, 0) Then
                        d_max(0) = data(i, 0)
                    End If
                Next i
                '   以上のデータから設定項目の取得
                i = stat_histscale(d_min(0), d_max(0), nc)
                '
                'データからスタート値及び分割数の設定
                If i = 1 Then
                    GoTo RoutineERR
                End If
                ' Discrete case uses width-1 bins that start on an integer and cover every value
                ' from start to end.
                initdat(0) = Int(gs_init)
                enddat(0) = Int(gs_end) + 1
                '最大値・最小値のセット
                If txtMinx.Text <> "" Then
                    initdat(0) = Val(txtMinx.Text)
                End If
                If txtMaxx.Text <> "" Then
                    enddat(0) = Val(txtMaxx.Text)
                End If
                ' Both ends are included, so 0..10 gives 11 bins.
                div(0) = enddat(0) - initdat(0) + 1
                div(1) = 1
                dx_div(0) = 1
            End If
        ElseIf dmode = 2 Then
            ' Each axis is scaled from its own data range, then the X and Y boxes override it
            ' independently.
            d_min(0) = data(0, 0)
            d_max(0) = data(0, 0)
            For i = 0 To nc - 1
                If d_min(0) > data(i, 0) Then
                    d_min(0) = data(i, 0)
                End If
                If d_max(0) < data(i, 0) Then
                    d_max(0) = data(i, 0)
                End If
            Next i
            '   以上のデータから設定項目の取得
            i = stat_histscale(d_min(0), d_max(0), nc)
            '
            'データからスタート値及び分割数の設定
            If i = 1 Then
                GoTo RoutineERR
            End If
            initdat(0) = gs_init
            enddat(0) = gs_end
            dx_div(0) = gs_div

            d_min(1) = data(0, 1)
            d_max(1) = data(0, 1)
            For i = 0 To nc - 1
                If d_min(1) > data(i, 1) Then
                    d_min(1) = data(i, 1)
                End If
                If d_max(1) < data(i, 1) Then
                    d_max(1) = data(i, 1)
                End If
            Next i
            '   以上のデータから設定項目の取得
            i = stat_histscale(d_min(1), d_max(1), nc)
            '
            'データからスタート値及び分割数の設定
            If i = 1 Then
                GoTo RoutineERR
            End If
            initdat(1) = gs_init
            enddat(1) = gs_end
            dx_div(1) = gs_div
            '最大値・最小値のセット
            If txtMinx.Text <> "" Then
                initdat(0) = Val(txtMinx.Text)
            End If
            If txtMaxx.Text <> "" Then
                enddat(0) = Val(txtMaxx.Text)
            End If
            If txtDx.Text <> "" Then
                dx_div(0) = Val(txtDx.Text)
            End If
            If txtMiny.Text <> "" Then
                initdat(1) = Val(txtMiny.Text)
            End If
            If txtMaxy.Text <> "" Then
                enddat(1) = Val(txtMaxy.Text)
            End If
            If txtDy.Text <> "" Then
                dx_div(1) = Val(txtDy.Text)
            End If
            div(0) = Int((enddat(0) - initdat(0) + 0.00001) / dx_div(0))
            div(1) = Int((enddat(1) - initdat(1) + 0.00001) / dx_div(1))

        End If
        '
        'データの定義
        '
        ReDim s_fdata(div(0) - 1, div(1) - 1, 1)
        If dmode = 1 Then
            For div_no = 0 To div(0) - 1
                s_fdata(div_no, 0, 0) = 0
                ' Bin edges are scaled by (1 - g_err0) before comparing; the interval is
                ' half-open, so a value exactly on an upper edge goes into the next bin.
                xx0(0) = (initdat(0) + dx_div(0) * div_no) * (1 - g_err0)
                xx1(0) = (initdat(0) + dx_div(0) * (div_no + 1)) * (1 - g_err0)
                For dat_no = 0 To nc - 1
                    If data(dat_no, 0) >= xx0(0) And data(dat_no, 0) < xx1(0) Then
                        s_fdata(div_no, 0, 0) = s_fdata(div_no, 0, 0) + 1
                    End If
                Next
                ' Percentage of all samples; 25 of 200 gives 12.5.
                s_fdata(div_no, 0, 1) = s_fdata(div_no, 0, 0) / nc * 100
            Next
        ElseIf dmode = 2 Then
            For div_no = 0 To div(0) - 1
                For div_no1 = 0 To div(1) - 1
                    s_fdata(div_no, div_no1, 0) = 0
                    xx0(0) = (initdat(0) + dx_div(0) * div_no) * (1 - g_err0)
                    xx1(0) = (initdat(0) + dx_div(0) * (div_no + 1)) * (1 - g_err0)
                    xx0(1) = (initdat(1) + dx_div(1) * div_no1) * (1 - g_err0)
                    xx1(1) = (initdat(1) + dx_div(1) * (div_no1 + 1)) * (1 - g_err0)
                    For dat_no = 0 To nc - 1
                        ' A sample counts only when both coordinates fall inside the cell; every
                        ' cell scans all nc samples.
                        If data(dat_no, 0) >= xx0(0) And data(dat_no, 0) < xx1(0) And _
                            data(dat_no, 1) >= xx0(1) And data(dat_no, 1) < xx1(1) Then
                            s_fdata(div_no, div_no1, 0) = s_fdata(div_no, div_no1, 0) + 1
                        End If
                    Next
                    s_fdata(div_no, div_no1, 1) = s_fdata(div_no, div_no1, 0) / nc * 100
                Next div_no1
            Next div_no
        End If
        '
        For div_no1 = 0 To dmode - 1
            s_fdx(div_no1) = dx_div(div_no1)
            s_fdiv(div_no1) = div(div_no1)
            s_finit(div_no1) = initdat(div_no1)
        Next div_no1
        set_freq = 0
        Exit Function
RoutineERR:
        ' Reached from any run-time error or from a failed scale computation.
        set_freq = 1
        g_message = "度数の集計に問題があります。(set_freq)"
    End Function
    '
    '   ｙ軸の設定
    '
    Private Function set_yaxis(ByRef dmin As Double, ByRef dmax As Double) As Integer
        ' Computes a tick layout for a count axis from dmin to dmax using stat_scale; when either
        ' bound equals -9.99999999E99 the empty Then branch falls through into RoutineERR, so the
        ' function returns 1.
        Dim i As Integer
        Dim z_max As Double
        Dim z_top As Double
        '
        On Error GoTo RoutineERR
        '
        If dmin = -9.99999999 * 10 ^ 99 Or dmax = -9.99999999 * 10 ^ 99 Then
        Else
            i = stat_scale(dmin, dmax)
            If i = 1 Then
                GoTo RoutineERR
            End If
            ' stat_scale leaves its tick spacing and start value in gs_div and gs_init.
            ydiv = gs_div
            z_top = dmax
            yfirst = gs_init
            ynd = 0
            z_max = yfirst
            ' Steps up from the first tick until the maximum is covered within g_err0; with yfirst
            ' = 0, spacing 5 and maximum 12 the ticks reach 15 after 3 steps.
            While z_top > z_max - g_err0
                z_max = z_max + ydiv
                ynd = ynd + 1
            End While
            ylast = z_max
            '
            set_yaxis = 0
            Exit Function
        End If
RoutineERR:
        g_message = "y軸の設定に問題があります。(set_yaxis)"
        set_yaxis = 1
    End Function
    ''' <summary>
    ''' Random-walk Metropolis–Hastings for one variable: each step proposes the current point plus
    ''' a normal draw, accepts with probability min(1, p(new)/p(old)), runs nd + nc steps and stores
    ''' the last nc points in data(, 0); returns the acceptance rate, or -1 on failure.
    ''' </summary>
    Public Function set_MHrand1(ByVal sdist As String, ByRef data(,) As Double) As Double
        Dim kx, kn, kr, dcnt, no, cnt As Integer
        Dim mean, sdev As Double
        Dim kt, r0, r1, r2, d0, d1, d2 As Double
        Dim num(1) As Integer, param(1) As Double
        Dim dx As String
        Dim kword(1) As String
        Dim cno As Integer
        Dim i As Integer
        '
        On Error GoTo RoutineERR
        '
        '   初期設定
        '
        no = nd + nc
        ' The caller's array is resized here to nc rows and one column.
        ReDim data(nc - 1, 0)
        '
        '   正規乱数のセット
        '
        mean = 0
        ' Spread of the proposal steps; a larger value moves further per step but is accepted less
        ' often.
        sdev = Val(txtStdev1.Text)
        dcnt = 0
        kr = 0
        kword(0) = "X1"
        ' Discrete chains start at 1 and round each proposal to an integer.
        If chkDisc.Checked Then
            cno = 1
            r0 = 1
        Else
            cno = 0
            If chkInit.Checked Then '初期値設定ありの場合
                r0 = Val(txtInit1.Text)
            Else
                ' Without a given start, tries 0.5, 1.5, 2.5, ... up to 1000 for a point with
                ' density above 1e-3, then -0.5, -1.5, ... down to -1000; a value that cannot be
                ' evaluated on the negative side aborts.
                kn = 0
                r0 = 0.5
                While kn = 0
                    param(0) = r0
                    dx = set_param(sdist, 1, kword, param)
                    d1 = valexp(0, dx)
                    If d1 > 10 ^ -3 Then
                        kn = 1
                        Exit While
                    End If
                    r0 = r0 + 1
                    If r0 > 1000 Then
                        Exit While
                    End If
                End While
                If kn = 0 Then
                    r0 = -0.5
                    While kn = 0
                        param(0) = r0
                        dx = set_param(sdist, 1, kword, param)
                        d1 = valexp(0, dx)
                        If d1 > 10 ^ -3 Then
                            kn = 1
                            Exit While
                        End If
                        If d1 = -9.99999999 * 10 ^ 99 Then
                            GoTo RoutineERR
                        End If
                        r0 = r0 - 1
                        If r0 < -1000 Then
                            Exit While
                        End If
                    End While
                End If
            End If
        End If
        '初期点の密度関数値
        param(0) = r0
        ' Density at the starting point; the acceptance ratio of the first proposal divides by it.
        dx = set_param(sdist, 1, kword, param)
        d1 = valexp(0, dx)
        '
        For i = 0 To no - 1
            ' Redraws proposals until one is decided: kn = 1 accepted, kn = 2 rejected.
            kn = 0
            cnt = 0
            While kn = 0
                r1 = r0 + rand_norm(mean, sdev)
                If cno = 1 Then
                    ' CInt rounds half to even, so a proposal of 2.5 becomes 2.
                    r1 = CInt(r1)
                End If
                param(0) = r1
                dx = set_param(sdist, 1, kword, param)
                d2 = valexp(0, dx)
                ' kt = -1 marks a proposal that cannot be judged, such as an unevaluable density,
                ' a zero current density or a negative proposal density; such proposals are
                ' redrawn without being counted.
                If d1 = -9.99999999 * 10 ^ 99 Or d2 = -9.99999999 * 10 ^ 99 Then
                    kt = -1
                ElseIf d1 = 0 Then
                    kt = -1
                Else
                    If d2 < 0 Then
                        kt = -1
                    Else
                        ' Metropolis ratio; with d1 = 0.2 and d2 = 0.1, kt = 0.5 and the move is
                        ' accepted about half the time.
                        kt = d2 / d1
                    End If
                End If
                cnt = cnt + 1
                ' More than 10000 undecidable proposals in one step abort the sampler with -1.
                If cnt > 10000 Then
                    GoTo RoutineERR
                End If
                If kt = -1 Then
                Else
                    ' Ratios above 1 are capped, so a move to a denser point is always accepted.
                    If kt > 1 Then
                        kt = 1
                    End If
                    r2 = Rnd()
                    If r2 < kt Then
                        kn = 1
                    Else
                        kn = 2
                        r1 = r0
                        d2 = d1
                    End If
                    ' Counts decided proposals after burn-in; exactly one is decided per step, so
                    ' kr ends equal to nc.
                    If i >= nd Then
                        kr = kr + 1
                    End If
                End If
            End While
            ' A proposal rejected by the uniform draw repeats r0 (kn = 2); only accepted proposals
            ' count in dcnt. r0 and d1 move together so that the next ratio uses the density
            ' of the new point.
            r0 = r1
            d1 = d2
            If i >= nd Then
                ' Stores the post-burn-in point, which is the old point repeated after a
                ' rejection.
                data(i - nd, 0) = r1
                If kn = 1 Then dcnt = dcnt + 1
            End If
        Next
        ' Acceptance rate = accepted / decided; 600 accepted out of 1000 kept steps gives 0.6.
        set_MHrand1 = dcnt / kr
        Exit Function
RoutineERR:
        set_MHrand1 = -1
        g_message = "乱数発生に問題があります。(set_MHrand1)"
    End Function
    ''' <summary>
    ''' Component-wise Metropolis–Hastings for two variables: each step updates X1 and then X2 in
    ''' turn, each with its own proposal spread, and starts from txtInit1/txtInit2 without
    ''' searching; data must already be nc by 2 because it is not resized here.
    ''' </summary>
    Public Function set_MHrand2(ByVal sdist As String, ByRef data(,) As Double) As Double
        Dim col, no, kn, cnt, dcnt(1), kr(1) As Integer
        Dim kt, r0, r1(1), r2(1), r3, d0, d1, d2 As Double
        Dim mean(1), sdev(1), std As Double
        Dim num(1) As Integer, param(1) As Double
        Dim dx As String
        Dim kword(1) As String
        Dim lx As Double
        Dim i As Integer
        '
        On Error GoTo RoutineERR
        '
        '   初期設定
        '
        no = nd + nc
        mean(0) = 0 : sdev(0) = Val(txtStdev1.Text)
        mean(1) = 0 : sdev(1) = Val(txtStdev2.Text)
        ' r0 only carries each initial value into r1.
        r0 = Val(txtInit1.Text) : r1(0) = r0
        r0 = Val(txtInit2.Text) : r1(1) = r0
        '
        kword(0) = "X1" : kword(1) = "X2"
        For col = 0 To 1
            param(col) = r1(col)
        Next col
        ' Density at the starting pair, used in the first ratio.
        dx = set_param(sdist, 2, kword, param)
        d1 = valexp(0, dx)
        '
        For col = 0 To 1
            dcnt(col) = 0 : kr(col) = 0
        Next col
        '
        For i = 0 To no - 1
            For col = 0 To 1
                kn = 0 : cnt = 0
                While kn = 0
                    ' Only coordinate col moves; param still holds the other coordinate's current
                    ' value, so the density is evaluated at the joint point.
                    r2(col) = r1(col) + rand_norm(mean(col), sdev(col))
                    param(col) = r2(col)
                    dx = set_param(sdist, 2, kword, param)
                    d2 = valexp(0, dx)
                    If d1 = -9.99999999 * 10 ^ 99 Or d2 = -9.99999999 * 10 ^ 99 Then
                        kt = -1
                    ElseIf d1 = 0 Then
                        kt = -1
                    Else
                        If d2 < 0 Then
                            kt = -1
                        Else
                            ' The ratio is not capped here; since Rnd() is always below 1, any
                            ' ratio of 1 or more is accepted anyway.
                            kt = d2 / d1
                        End If
                    End If
                    cnt = cnt + 1
                    If cnt > 10000 Then
                        GoTo RoutineERR
                    End If
                    If kt = -1 Then
                    Else
                        r3 = Rnd()
                        If r3 < kt Then
                            kn = 1
                        Else
                            kn = 2
                            ' On rejection param(col) is reset as well, so the next coordinate is
                            ' proposed from the point actually kept.
                            r2(col) = r1(col)
                            param(col) = r1(col)
                            d2 = d1
                        End If
                        If i >= nd Then
                            kr(col) = kr(col) + 1
                        End If
                    End If
                End While
                r1(col) = r2(col)
                ' d1 becomes the density of the point now held, which the next coordinate's
                ' ratio uses.
                d1 = d2
                If i >= nd Then
                    ' Each coordinate is stored as soon as it is updated, so row i - nd holds the
                    ' pair after both updates of step i.
                    data(i - nd, col) = r2(col)
                    If kn = 1 Then dcnt(col) = dcnt(col) + 1
                End If
            Next col
        Next
        ' Rate pooled over both coordinates; 1300 accepted out of 2000 decisions gives 0.65.
        set_MHrand2 = (dcnt(0) + dcnt(1)) / (kr(0) + kr(1))
        Exit Function
RoutineERR:
        set_MHrand2 = -1
        g_message = "乱数発生に問題があります。(get_MHrand2)"
    End Function
    ''' <summary>
    ''' Hamiltonian Monte Carlo for one variable: each trial draws a standard normal momentum, runs
    ''' pn leapfrog steps of size eps on the potential -log p, and accepts with probability min(1,
    ''' exp(-ΔH)); failed trials restart from the same point, so every step stores an accepted point
    ''' and the return value is nc divided by the number of trials.
    ''' </summary>
    Public Function set_HMCrand1(ByVal sdist As String, ByRef data(,) As Double) As Double
        Dim kx, kn, kr, dcnt, no, cnt As Integer
        Dim mean, sdev, kt As Double
        Dim r0, r1, r2, d0, d1, d2 As Double
        Dim num(1) As Integer, param(1) As Double
        Dim dx As String
        Dim kword(1) As String
        Dim lx, th, eps As Double
        Dim bbb(), ccc(), cc, dd, hx, jx, xx As Double
        Dim pn, i, u, k, dp, pc As Integer
        '
        On Error GoTo RoutineERR
        '
        '   初期設定
        '
        no = nd + nc
        ' The caller's array is resized here to nc rows and one column.
        ReDim data(nc - 1, 0)
        '
        '   正規乱数のセット
        '
        kword(0) = "X1"
        ' Starting-point search is the same as in set_MHrand1: upward from 0.5, then downward from
        ' -0.5, looking for density above 1e-3.
        If chkInit.Checked Then
            r0 = Val(txtInit1.Text)
        Else
            kn = 0
            r0 = 0.5
            While kn = 0
                param(0) = r0
                dx = set_param(sdist, 1, kword, param)
                d0 = valexp(0, dx)
                If d0 > 10 ^ -3 Then
                    kn = 1
                    Exit While
                End If
                r0 = r0 + 1
                If r0 > 1000 Then
                    Exit While
                End If
            End While
            If kn = 0 Then
                r0 = -0.5
                While kn = 0
                    param(0) = r0
                    dx = set_param(sdist, 1, kword, param)
                    d0 = valexp(0, dx)
                    If d0 > 10 ^ -3 Then
                        kn = 1
                        Exit While
                    End If
                    If d0 = -9.99999999 * 10 ^ 99 Then
                        GoTo RoutineERR
                    End If
                    r0 = r0 - 1
                    If r0 < -1000 Then
                        Exit While
                    End If
                End While
            End If
        End If
        '初期点の密度関数値
        eps = Val(txtEps.Text)
        pn = Val(txtLmax.Text)
        param(0) = r0
        dx = set_param(sdist, 1, kword, param)
        d1 = valexp(0, dx)
        ' bbb keeps every half-step momentum (2*pn + 1 values) and ccc every position (pn + 1
        ' values) of one trajectory.
        ReDim bbb(2 * pn)
        ReDim ccc(pn)
        '
        th = 10 ^ -3
        kr = 0 : dcnt = 0
        For i = 0 To no - 1
            kn = 0
            cnt = 0
            While kn = 0
                ' Every trial restarts at the current point with a fresh momentum.
                ccc(0) = r0
                bbb(0) = rand_norm(0, 1)
                For k = 0 To pn - 1
                    ' Gradient by central difference; at position 1 with th = 0.001 the density is
                    ' evaluated at 0.9995 and 1.0005.
                    param(0) = ccc(k) - th / 2
                    dx = set_param(sdist, 1, kword, param)
                    cc = -Log(valexp(0, dx))
                    param(0) = ccc(k) + th / 2
                    dx = set_param(sdist, 1, kword, param)
                    dd = -Log(valexp(0, dx))
                    jx = (dd - cc) / th
                    ' Leapfrog: half step of momentum, full step of position with that momentum,
                    ' then another half step using the gradient at the new position.
                    bbb(2 * k + 1) = bbb(2 * k) - eps * jx / 2
                    ccc(k + 1) = ccc(k) + eps * bbb(2 * k + 1)
                    param(0) = ccc(k + 1) - th / 2
                    dx = set_param(sdist, 1, kword, param)
                    cc = -Log(valexp(0, dx))
                    param(0) = ccc(k + 1) + th / 2
                    dx = set_param(sdist, 1, kword, param)
                    dd = -Log(valexp(0, dx))
                    hx = (dd - cc) / th
                    bbb(2 * k + 2) = bbb(2 * k + 1) - eps * hx / 2
                Next
                ' End of the trajectory is the proposed point.
                r1 = ccc(pn)
                param(0) = r1
                dx = set_param(sdist, 1, kword, param)
                d2 = valexp(0, dx)
                If d1 = -9.99999999 * 10 ^ 99 Or d2 = -9.99999999 * 10 ^ 99 Then
                    kt = -1
                ElseIf d1 = 0 Then
                    kt = -1
                Else
                    If d2 < 0 Then
                        kt = -1
                    Else
                        ' Energy-based ratio p(new)·exp(-p_end²/2) / (p(old)·exp(-p_start²/2)),
                        ' which equals exp(-ΔH) for unit mass.
                        kt = d2 * Exp(-bbb(2 * pn) ^ 2 / 2) / (d1 * Exp(-bbb(0) ^ 2 / 2))
                    End If
                End If
                cnt = cnt + 1
                If cnt > 10000 Then
                    GoTo RoutineERR
                End If
                If kt = -1 Then
                Else
                    If kt > 1 Then
                        kt = 1
                    End If
                    r2 = Rnd()
                    ' A rejected trial leaves kn at 0, so the loop draws a new momentum from the
                    ' same starting point.
                    If r2 < kt Then
                        kn = 1
                    End If
                    If i >= nd Then
                        ' Every decided trial after burn-in is counted, whether accepted or not.
                        kr = kr + 1
                    End If
                End If
            End While
            r0 = r1
            d1 = d2
            If i >= nd Then
                data(i - nd, 0) = r1
                ' One accepted trajectory per kept step, so dcnt ends equal to nc.
                dcnt = dcnt + 1
            End If
        Next
        ' With 1000 kept points and 1250 decided trials the rate is 0.8.
        set_HMCrand1 = dcnt / kr
        Exit Function
RoutineERR:
        set_HMCrand1 = -1
        g_message = "乱数発生に問題があります。(set_HMCrand1)"
    End Function
    ''' <summary>
    ''' Empties the range boxes so set_freq uses the automatic bin layout from stat_histscale.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        txtMinx.Text = ""
        txtMaxx.Text = ""
        txtDx.Text = ""
        txtMiny.Text = ""
        txtMaxy.Text = ""
        txtDy.Text = ""
    End Sub

    ''' <summary>
    ''' Sets the default burn-in to 10000 for Metropolis–Hastings and 1000 for Hamiltonian Monte
    ''' Carlo.
    ''' </summary>
    Private Sub rdbMH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbMH.CheckedChanged
        If rdbMH.Checked Then
            txtStPoint.Text = "10000"
        Else
            txtStPoint.Text = "1000"
        End If
    End Sub

    ''' <summary>
    ''' Central limit demonstration: each output row gets the mean of kn samples, with kn read from
    ''' txtCLimit, written into a single grid column; only one-variable densities are accepted.
    ''' </summary>
    Private Sub cmdCLimit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCLimit.Click
        Dim i, j, col, row As Integer, st_col, ed_col, st_row, ed_row As Integer
        Dim no As Integer
        Dim ndigit As Integer
        Dim sformat As String
        Dim pos As Integer
        Dim kn, mode As Integer
        Dim kword As String
        Dim data As Double
        Dim e_sum(1), e_s2(1) As Double
        Dim disp As Integer
        Dim cterm As Integer
        Dim sexpr As String
        Dim carry As Double
        '
        On Error GoTo RoutineERR1
        '
        '   離散モード
        '
        If chkDisc.Checked = True Then
            disc = 1
        Else
            disc = 0
        End If
        '
        If IsNothing(g_frmGridEdit) Then
            MsgBox("グリッドエディタを開いて実行して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        '密度関数表示用の分解（va_num:変数の個数）
        sdist = change_mcdistparam()
        '
        '出力範囲の指定
        '
        kword = cmbVar.Text
        col = Val(SLeft(kword, 3)) - 1
        If col = -1 Then '範囲指定の場合
            kn = g_frmGridEdit.grdData.SelectedCells.Count - 1
            If kn < 0 Then
                g_message = "出力範囲を指定して下さい。"
                GoTo RoutineERR2
            Else
                st_row = smaller(g_frmGridEdit.grdData.SelectedCells(kn).RowIndex + 1, g_frmGridEdit.grdData.SelectedCells(0).RowIndex + 1)
                ed_row = larger(g_frmGridEdit.grdData.SelectedCells(kn).RowIndex + 1, g_frmGridEdit.grdData.SelectedCells(0).RowIndex + 1)
                st_col = smaller(g_frmGridEdit.grdData.SelectedCells(kn).ColumnIndex + 1, g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1)
                ed_col = larger(g_frmGridEdit.grdData.SelectedCells(kn).ColumnIndex + 1, g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex + 1)
                col = st_col
                ' Means go into one column only, so a selection spanning several columns is
                ' refused.
                If st_col <> ed_col Then
                    g_message = "２列以上の選択はできません。"
                    GoTo RoutineERR1
                End If
                cterm = 1
                ' Here kn is the number of samples averaged per row, not a column count.
                kn = Val(txtCLimit.Text)
            End If
        ElseIf col >= 0 Then '直接入力及び変数名の場合
            If txtStart.Text = "" Then
                g_message = "開始行に数字を入れて下さい。"
                GoTo RoutineERR1
            End If
            If txtNo.Text = "" Then
                g_message = "個数に数字を入れて下さい。"
                GoTo RoutineERR1
            End If
            If col = 0 Then
                col = g_colnumber(g_currentpage) + 1
            End If
            st_row = Val(txtStart.Text)
            ed_row = st_row + Val(txtNo.Text) - 1
            If ed_row > g_rownumber(g_currentpage) Then
                ed_row = g_rownumber(g_currentpage)
            End If
            cterm = 1
            kn = Val(txtCLimit.Text)
        End If
        If st_row = ed_row Then
            g_message = "出力範囲を指定して下さい。"
            GoTo RoutineERR1
        End If
        row = ed_row - st_row + 1
        ' Samples needed = rows times samples per mean; 100 rows averaging 10 samples each need
        ' 1000.
        nc = (ed_row - st_row + 1) * kn
        nd = Val(txtStPoint.Text)
        '
        'データの取得
        '
        g_frmGridEdit.set_org()
        '
        'データの記録
        '
        disp = 0
        Dim va_num As Integer = chk_dimension()
        If va_num = 0 Then
            g_message = "密度関数に問題があります。"
            GoTo RoutineERR1
        ElseIf col = g_colnumber(g_currentpage) + 1 Then
            disp = 1
            g_frmGridEdit.c_add(1)
            cterm = 1
        End If
        If va_num = 2 Then
            g_message = "中心極限定理では2次元の分布は扱えません。"
            GoTo RoutineERR1
        End If
        ' Same seeding as the other handlers.
        Rnd(-1) : Randomize(Val(txtSeed.Text))
        ndigit = Val(txtFormat.Text)
        sformat = "0"
        mode = 1
        i = 1
        While i <= ndigit
            If i = 1 Then
                sformat = sformat & ".0"
                mode = mode * 10
            Else
                sformat = sformat & "0"
                mode = mode * 10
            End If
            i = i + 1
        End While
        Dim data2(nc - 1, va_num - 1) As Double
        sexpr = " " & set_expr(sdist)
        '
        '   パラメータ代入
        '
        If va_num = 1 Then '一次元の場合
            sexpr = change_string(sexpr, " X ", " X1 ")
        ElseIf va_num = 2 Then '2次元の場合
            sexpr = change_string(sexpr, " X ", " X1 ")
            sexpr = change_string(sexpr, " Y ", " X2 ")
        End If
        sexpr = SRight(sexpr, Len(sexpr) - 1)
        '
        '   乱数の生成
        '
        If disc = 1 Then
            If rdbMH.Checked = True Then
                accept = set_MHrand1(sexpr, data2)
            Else
                g_message = "離散の場合は扱えません。M-H法で実行して下さい。"
                GoTo RoutineERR1
            End If
        Else
            If rdbMH.Checked = True Then
                accept = set_MHrand1(sexpr, data2)
            Else
                accept = set_HMCrand1(sexpr, data2)
            End If
        End If
        '中心極限定理用変換
        For i = 0 To row - 1
            carry = 0
            For j = 0 To kn - 1
                If chkOrder.Checked = False Then
                    data = data2(j * row + i, 0)
                Else
                    data = data2(j + i * kn, 0)
                End If
                carry = carry + data
            Next j
            ' Mean of the kn samples, written with the chosen number of digits.
            carry = carry / kn
            g_grid(g_currentpage, i + st_row, col) = Format(carry, sformat)
        Next i
        '
        g_frmGridEdit.to_gridcontrol()
        If disp = 1 Then
            g_frmGridEdit.set_edsize(0)
            g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData(col - 1, st_row - 1)
        End If
        Exit Sub
        '
        '   エラールーチン
        '
RoutineERR1:
        g_rowcoldisp = 1
        g_togmode = 1
        ' Moves the current cell to the output column and start row before the message is shown.
        g_frmGridEdit.grdData.CurrentCell = g_frmGridEdit.grdData(col - 1, st_row - 1)
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
RoutineERR2:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Hamiltonian Monte Carlo for two variables: momenta for X1 and X2 are drawn independently and
    ''' both are moved in each leapfrog step; it starts from txtInit1/txtInit2, and data must
    ''' already be nc by 2 because it is not resized here.
    ''' </summary>
    Public Function set_HMCrand2(ByVal sdist As String, ByRef data(,) As Double) As Double
        Dim col, no, kn, cnt, dcnt(1), kr(1), i, j As Integer
        Dim kt As Double
        Dim mean(1), sdev(1), std As Double
        Dim r1(1), r2(1), r3, d0, d1, d2 As Double
        Dim param(1) As Double
        Dim dx As String
        Dim kword(1) As String
        Dim lx, th, eps As Double
        Dim bbb(,), ccc(,), cc, dd, hx, jx, xx As Double
        Dim pn, u, k, dp, pc As Integer
        '
        On Error GoTo RoutineERR
        '
        no = nd + nc
        '
        '   初期設定
        '
        r1(0) = Val(txtInit1.Text)
        r1(1) = Val(txtInit2.Text)
        eps = Val(txtEps.Text) : pn = Val(txtLmax.Text)
        kword(0) = "X1" : kword(1) = "X2"
        For col = 0 To 1
            param(col) = r1(col)
        Next col
        ' Density at the starting pair, the denominator of the first acceptance ratio.
        dx = set_param(sdist, 2, kword, param)
        d1 = valexp(0, dx)
        ReDim bbb(1, 2 * pn)
        ReDim ccc(1, pn)
        '
        th = 0.001
        dcnt(0) = 0 : dcnt(1) = 0
        kr(0) = 0 : kr(1) = 0
        '
        For i = 0 To no - 1
            kn = 0
            cnt = 0
            While kn = 0
                ' Each trial starts from the current pair with two fresh standard normal momenta.
                ccc(0, 0) = r1(0)
                ccc(1, 0) = r1(1)
                bbb(0, 0) = rand_norm(0, 1)
                bbb(1, 0) = rand_norm(0, 1)
                For k = 0 To pn - 1
                    ' Partial derivative of -log p in X1 by central difference, holding X2 fixed.
                    param(0) = ccc(0, k) - th / 2
                    param(1) = ccc(1, k)
                    dx = set_param(sdist, 2, kword, param)
                    cc = -Log(valexp(0, dx))
                    param(0) = ccc(0, k) + th / 2
                    param(1) = ccc(1, k)
                    dx = set_param(sdist, 2, kword, param)
                    dd = -Log(valexp(0, dx))
                    hx = (dd - cc) / th
                    bbb(0, 2 * k + 1) = bbb(0, 2 * k) - eps * hx / 2
                    param(0) = ccc(0, k)
                    ' Partial derivative in X2, holding X1 fixed.
                    param(1) = ccc(1, k) - th / 2
                    dx = set_param(sdist, 2, kword, param)
                    cc = -Log(valexp(0, dx))
                    param(0) = ccc(0, k)
                    param(1) = ccc(1, k) + th / 2
                    dx = set_param(sdist, 2, kword, param)
                    dd = -Log(valexp(0, dx))
                    hx = (dd - cc) / th
                    bbb(1, 2 * k + 1) = bbb(1, 2 * k) - eps * hx / 2
                    ' Both positions move a full step using the half-step momenta.
                    ccc(0, k + 1) = ccc(0, k) + eps * bbb(0, 2 * k + 1)
                    ccc(1, k + 1) = ccc(1, k) + eps * bbb(1, 2 * k + 1)
                    ' Gradients at the new position give the second momentum half step for each
                    ' coordinate.
                    param(0) = ccc(0, k + 1) - th / 2
                    param(1) = ccc(1, k + 1)
                    dx = set_param(sdist, 2, kword, param)
                    cc = -Log(valexp(0, dx))
                    param(0) = ccc(0, k + 1) + th / 2
                    param(1) = ccc(1, k + 1)
                    dx = set_param(sdist, 2, kword, param)
                    dd = -Log(valexp(0, dx))
                    hx = (dd - cc) / th
                    bbb(0, 2 * k + 2) = bbb(0, 2 * k + 1) - eps * hx / 2
                    param(0) = ccc(0, k + 1)
                    param(1) = ccc(1, k + 1) - th / 2
                    dx = set_param(sdist, 2, kword, param)
                    cc = -Log(valexp(0, dx))
                    param(0) = ccc(0, k + 1)
                    param(1) = ccc(1, k + 1) + th / 2
                    dx = set_param(sdist, 2, kword, param)
                    dd = -Log(valexp(0, dx))
                    hx = (dd - cc) / th
                    bbb(1, 2 * k + 2) = bbb(1, 2 * k + 1) - eps * hx / 2
                Next
                ' End of the trajectory is the proposed pair.
                r2(0) = ccc(0, pn)
                r2(1) = ccc(1, pn)
                param(0) = r2(0)
                param(1) = r2(1)
                dx = set_param(sdist, 2, kword, param)
                d2 = valexp(0, dx)
                If d1 = -9.99999999 * 10 ^ 99 Or d2 = -9.99999999 * 10 ^ 99 Then
                    kt = -1
                ElseIf d1 = 0 Then
                    kt = -1
                Else
                    If d2 < 0 Then
                        kt = -1
                    Else
                        ' exp(-ΔH) for two independent unit-mass momenta: the density ratio times
                        ' the kinetic-energy factor of each coordinate.
                        kt = (d2 / d1 * Exp(-bbb(0, 2 * pn) ^ 2 / 2) / Exp(-bbb(0, 0) ^ 2 / 2)) * Exp(-bbb(1, 2 * pn) ^ 2 / 2) / Exp(-bbb(1, 0) ^ 2 / 2)
                    End If
                End If
                cnt = cnt + 1
                If cnt > 10000 Then
                    GoTo RoutineERR
                End If
                If kt = -1 Then
                Else
                    If kt > 1 Then
                        kt = 1
                    End If
                    r3 = Rnd()
                    ' A rejected trial leaves kn at 0 and restarts from the same pair with new
                    ' momenta.
                    If r3 < kt Then
                        kn = 1
                    End If
                    If i >= nd Then
                        ' Only index 0 of the counters is used; it counts every decided trial
                        ' after burn-in.
                        kr(0) = kr(0) + 1
                    End If
                End If
            End While
            r1(0) = r2(0)
            r1(1) = r2(1)
            d1 = d2
            If i >= nd Then
                ' The accepted pair is stored in row i - nd.
                data(i - nd, 0) = r2(0)
                data(i - nd, 1) = r2(1)
                dcnt(0) = dcnt(0) + 1
            End If
        Next
        ' Accepted over decided trials; each kept step contributes exactly one acceptance.
        set_HMCrand2 = dcnt(0) / kr(0)
        Exit Function
RoutineERR:
        set_HMCrand2 = -1
        g_message = "乱数発生に問題があります。(get_HMCrand2)"
    End Function
End Class
