' Compares one selected data column with a probability distribution the user picks, and estimates
' that distribution's parameters from the data. A combo box fills in a template formula, default
' parameters and a default range. change_distparam then turns the formula and parameter boxes into
' the expression string sdist. The data-driven buttons each start with stat_makedata(3) and
' require exactly one variable. From there they either bin the data through set_freq and read the
' shared s_finit, s_fdx, s_fdiv, s_fdata and s_else fields, or sort the raw values. They then
' integrate or sum the density with integral1, sumup1 or valexp, place their results in g_res*
' globals, and only then create a result form. set_freq must run before any s_* field is read, and
' change_distparam before sdist is used.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class frmDistFit
    Inherits System.Windows.Forms.Form

    '   分布フィティング用

    Private s_finit(1) As Double
    ''' <summary>
    ''' Bin layout per dimension, written only at the end of a successful set_freq: s_finit holds
    ''' the left edge of the first bin, s_fdx the bin width and s_fdiv the bin count. Index 0 is x
    ''' and index 1 is a second variable. The histogram, frequency table and fit test rebuild bin
    ''' edges as s_finit + s_fdx * i from these.
    ''' </summary>
    Private s_fdx(1) As Double
    Private s_fdiv(1) As Integer
    Private s_maxdiv As Integer
    ''' <summary>
    ''' Bin counts from set_freq, indexed (x bin, y bin, k): k = 0 holds the raw count and k = 1
    ''' that count as a percentage of all records.
    ''' </summary>
    Private s_fdata(,,) As Double
    ''' <summary>
    ''' Records outside the binned range, filled by set_freq: index 0 counts values below the first
    ''' bin and index 1 values past the last bin. The table and fit test place them in their first
    ''' and last rows.
    ''' </summary>
    Private s_else(1) As Double
    ''' <summary>
    ''' yfirst, ylast, ydiv and ynd are written by set_yaxis: the first tick, the last tick, the
    ''' tick step and the number of steps between them.
    ''' </summary>
    Private yfirst As Double
    Private ylast As Double
    Private ydiv As Double
    Private ynd As Integer
    ''' <summary>
    ''' Density threshold read from txtEdge. get_fminmax and get_dminmax treat x as inside the
    ''' distribution's support where the density reaches this value. The statistics button passes
    ''' yedge * 0.001 to reach further into the tails.
    ''' </summary>
    Private yedge As Double
    ''' <summary>
    ''' Set to 1 on load and when the uniform template is chosen, and to 0 for every other
    ''' selection.
    ''' </summary>
    Private uniform As Integer
    ''' <summary>
    ''' The formula with parameter values substituted in, as last built by change_distparam.
    ''' disp_dhist and the graph code read it without rebuilding it.
    ''' </summary>
    Private sdist As String

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で、初期化処理を追加します。
        Me.MdiParent() = g_frmMDIAnalysis
        ' The form attaches itself to the MDI parent and shows itself in its constructor, so
        ' creating it with New is enough to display it.
        Me.Show()
    End Sub

    Private Sub frmDistFit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference so that code testing g_frmDistFit sees Nothing once this
        ' window is gone.
        g_frmDistFit = Nothing
    End Sub

    '分布に含まれるxのy軸に対する最大と最小を求める
    Private Sub get_dminmax(ByVal st As String, ByRef xmin As Double, ByRef xmax As Double, ByVal vmin As Double)

        Dim i As Integer
        Dim vex As Double
        Dim sw As Integer

        Dim st1 As String
        Dim st2 As String

        Dim ps(0) As String
        Dim pv(0) As Double

        'パス
        st1 = st
        'パラメータをセット
        ps(0) = "X"
        'データのセットと計算
        sw = 0
        ' Discrete support search. Integer x runs from -100 upward until the density, evaluated by
        ' binding X through set_param and then valexp, first reaches vmin. The lower bound is set
        ' one below that hit, so a first hit at 0 gives xmin = -1. Points outside -100..100 are
        ' never examined.
        For i = -100 To 100 '適当に
            pv(0) = i
            st2 = set_param(st1, 1, ps, pv)
            vex = valexp(0, st2)
            If vex >= vmin Then
                xmin = i - 1
                sw = 1
                Exit For
            End If
        Next i
        ' If no point in the scanned range reaches vmin, both bounds are set to 0 and the downward
        ' scan is skipped.
        If sw = 0 Then
            xmin = 0    ' 適当に
            xmax = 0
            Exit Sub
        End If

        ' Mirror scan from 100 downward. The first integer whose density reaches vmin, plus one,
        ' becomes xmax, so a last hit at 12 gives xmax = 13.
        For i = 100 To -100 Step -1 '適当に
            pv(0) = i
            st2 = set_param(st1, 1, ps, pv)
            vex = valexp(0, st2)
            If vex >= vmin Then
                xmax = i + 1
                Exit For
            End If
        Next i
    End Sub

    '分布に含まれるxに対する最大と最小を求める
    Private Sub get_fminmax(ByVal st As String, ByRef xmin As Double, ByRef xmax As Double, ByVal vmin As Double)

        Dim i As Double
        Dim vex As Double
        Dim sw As Integer

        Dim st1 As String
        Dim st2 As String

        Dim ps(0) As String
        Dim pv(0) As Double

        'パス
        st1 = st
        'パラメータをセット
        ps(0) = "X"
        'データのセットと計算
        sw = 0

        ' Continuous support search on a 0.5 grid from -1000 to 1000, up to 4001 evaluations per
        ' direction. xmin is set half a step before the first point whose density reaches vmin, so
        ' a first hit at -3.5 gives -4.0.
        For i = -1000 To 1000 Step 0.5  '適当に
            pv(0) = i
            st2 = set_param(st1, 1, ps, pv)
            vex = valexp(0, st2)
            If vex >= vmin Then
                xmin = i - 0.5
                sw = 1
                Exit For
            End If
        Next i
        ' When nothing in the grid reaches vmin, both bounds fall to 0 and the range boxes are not
        ' consulted.
        If sw = 0 Then
            xmin = 0    ' 適当に
            xmax = 0
        Else
            ' Downward scan for the upper bound: the last grid point that reaches vmin, plus 0.5,
            ' becomes xmax.
            For i = 1000 To -1000 Step -0.5  '適当に
                pv(0) = i
                st2 = set_param(st1, 1, ps, pv)
                vex = valexp(0, st2)
                If vex >= vmin Then
                    xmax = i + 0.5
                    Exit For
                End If
            Next i
            ' 10.20 境界面を確保するため追加
            If xmin > Val(txtMinx.Text) Then    ' 6.3
                ' Widens the support so it at least covers the user's histogram range. The lower
                ' tail row then starts at or before the first bin and the upper tail row ends at
                ' or after the last bin. For example, a support of -4..4 with boxes -5 and 3
                ' becomes -5..4.
                xmin = Val(txtMinx.Text)
            End If
            If xmax < Val(txtMaxx.Text) Then
                xmax = Val(txtMaxx.Text)        ' 6.3
            End If
        End If
    End Sub

    Private Sub frmDistFit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォームを移動
        Me.Top = 0
        ' Docks the form at the top of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        cmbSample.Items.Clear()

        cmbSample.Items.Add("一様分布")
        cmbSample.Items.Add("標準正規分布")
        cmbSample.Items.Add("正規分布")
        cmbSample.Items.Add("対数正規分布")
        cmbSample.Items.Add("χ2分布")
        cmbSample.Items.Add("Ｆ分布")
        cmbSample.Items.Add("ｔ分布")
        cmbSample.Items.Add("ガンマ分布")
        cmbSample.Items.Add("逆ガンマ分布")
        cmbSample.Items.Add("ベータ分布")
        cmbSample.Items.Add("ワイブル分布")
        cmbSample.Items.Add("指数分布")
        cmbSample.Items.Add("ポアソン分布")
        cmbSample.Items.Add("2項分布")
        cmbSample.Items.Add("その他")

        ' Starts with the uniform template name and marks it with uniform = 1.
        cmbSample.Text = "一様分布"
        uniform = 1

        ' Takes the initial density threshold from txtEdge. Later edits arrive through
        ' txtEdge_TextChanged.
        yedge = Val(txtEdge.Text)
    End Sub

    Private Sub cmbSample_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSample.SelectedIndexChanged
        ' Reset before the branch; only the uniform template sets it back to 1.
        uniform = 0

        txtParam1.Text = ""
        txtParam2.Text = ""

        If cmbSample.Text = "一様分布" Then

            ' Each template writes the formula, its parameter labels and defaults, a suggested
            ' histogram range with bin width, and a range hint. It also sets the discrete flag,
            ' which through chkDisc_CheckedChanged enables or disables the p-p plot and K-S
            ' buttons. The parameter names used in the formula must match the letters
            ' change_distparam replaces for the same template.
            txtDist.Text = "1/(b-a)+def(x-a)+def(b-x)"
            lblParam1.Text = "a"
            lblParam2.Text = "b(>a)"
            txtParam1.Text = "0"
            txtParam2.Text = "1"
            txtMinx.Text = "0"
            txtMaxx.Text = "1"
            txtDivx.Text = "0.2"    '6.3
            uniform = 1
            lblRange.Text = "範囲：a<=x<=b"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "標準正規分布" Then

            txtDist.Text = "1/(2*pi)^0.5*exp(-x^2/2)"
            lblParam1.Text = "未使用"
            lblParam2.Text = "未使用"
            txtParam1.Text = ""
            txtParam2.Text = ""
            txtMinx.Text = "-3"
            txtMaxx.Text = "3"
            txtDivx.Text = "1"  '6.3
            lblRange.Text = "範囲：-∞<x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "正規分布" Then

            txtDist.Text = "1/(2*pi*s^2)^0.5*exp(-(x-m)^2/(2*s^2))"
            lblParam1.Text = "m"
            lblParam2.Text = "s"
            txtParam1.Text = "5"
            txtParam2.Text = "2"
            txtMinx.Text = "-1"
            txtMaxx.Text = "11"
            txtDivx.Text = "1"  '6.3
            lblRange.Text = "範囲：-∞<x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "対数正規分布" Then

            txtDist.Text = "1/(2*pi*s^2)^0.5/x*exp(-(log(x)-m)^2/(2*s^2))+def(x)"
            lblParam1.Text = "m"
            lblParam2.Text = "s"
            txtParam1.Text = "100"
            txtParam2.Text = "40"
            txtMinx.Text = "0"
            txtMaxx.Text = "400"
            txtDivx.Text = "50"
            lblRange.Text = "範囲：0<x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "χ2分布" Then

            txtDist.Text = "x^(n/2-1)*exp(-x/2)/2^(n/2)/gamma(n/2)+def(x)"
            lblParam1.Text = "n(整数>0)"
            lblParam2.Text = "未使用"
            txtParam1.Text = "4"
            txtParam2.Text = ""
            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDivx.Text = "1"    '6.3
            lblRange.Text = "範囲：0<=x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "Ｆ分布" Then

            txtDist.Text = "1/beta(n1/2,n2/2)*(n1/n2)^(n1/2)*x^(n1/2-1)/(1+x*n1/n2)^((n1+n2)/2)+def(x)"
            lblParam1.Text = "n1(整数>0)"
            lblParam2.Text = "n2(整数>0)"
            txtParam1.Text = "5"
            txtParam2.Text = "10"
            txtMinx.Text = "0"
            txtMaxx.Text = "5"
            txtDivx.Text = "1"     '6.3
            lblRange.Text = "範囲：0<=x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "ｔ分布" Then

            txtDist.Text = "gamma((n+1)/2)/(pi*n)^0.5/gamma(n/2)/(1+x^2/n)^((n+1)/2)"
            lblParam1.Text = "n(整数>0)"
            lblParam2.Text = "未使用"
            txtParam1.Text = "1"
            txtParam2.Text = ""
            txtMinx.Text = "-4"
            txtMaxx.Text = "4"
            txtDivx.Text = "1"    '6.3
            lblRange.Text = "範囲：-∞<x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "ガンマ分布" Then

            txtDist.Text = "b^(-a)*x^(a-1)*exp(-x/b)/gamma(a)+def(x)"
            lblParam1.Text = "a(>0)"
            lblParam2.Text = "b(>0)"
            txtParam1.Text = "3"
            txtParam2.Text = "1"
            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDivx.Text = "1"  '6.3
            lblRange.Text = "範囲：0<x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "逆ガンマ分布" Then

            txtDist.Text = "b^a*x^(-a-1)*exp(-b/x)/gamma(a)+def(x)"
            lblParam1.Text = "a(>0)"
            lblParam2.Text = "b(>0)"
            txtParam1.Text = "1"
            txtParam2.Text = "3"
            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDivx.Text = "1"  '6.3
            lblRange.Text = "範囲：0<x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "ベータ分布" Then

            txtDist.Text = "x^(a-1)*(1-x)^(b-1)/beta(a,b)+def(x)+def(1-x)"
            lblParam1.Text = "a(>0)"
            lblParam2.Text = "b(>0)"
            txtParam1.Text = "2.5"
            txtParam2.Text = "1.5"
            txtMinx.Text = "0"
            txtMaxx.Text = "1"
            txtDivx.Text = "0.1" '6.3
            lblRange.Text = "範囲：0<=x<=1"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "ワイブル分布" Then

            txtDist.Text = "a/b*(x/b)^(a-1)*exp(-(x/b)^a)+def(x)"
            lblParam1.Text = "a(>0)"
            lblParam2.Text = "b(>0)"
            txtParam1.Text = "2"
            txtParam2.Text = "1"
            txtMinx.Text = "0"
            txtMaxx.Text = "3"
            txtDivx.Text = "0.2"    '6.3
            lblRange.Text = "範囲：0<=x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "指数分布" Then

            txtDist.Text = "λ*exp(-λ*x)+def(x)"
            lblParam1.Text = "λ(>0)"
            lblParam2.Text = "未使用"
            txtParam1.Text = "4"
            txtParam2.Text = ""
            txtMinx.Text = "0"
            txtMaxx.Text = "2"
            txtDivx.Text = "0.2"    '6.3
            lblRange.Text = "範囲：0<=x<∞"
            chkDisc.Checked = False

        ElseIf cmbSample.Text = "ポアソン分布" Then

            txtDist.Text = "exp(-λ)*λ^x/fact(x)+def(x)"
            lblParam1.Text = "λ(>0)"
            lblParam2.Text = "未使用"
            txtParam1.Text = "4"
            txtParam2.Text = ""
            txtMinx.Text = "0"
            txtMaxx.Text = "12"
            txtDivx.Text = "1"      '6.3
            lblRange.Text = "範囲：0<=x<∞（整数）"
            ' Poisson and the binomial (below) are the only templates that switch to discrete
            ' mode, so their tables and statistics use sums over integers instead of integrals.
            chkDisc.Checked = True

        ElseIf cmbSample.Text = "2項分布" Then

            txtDist.Text = "fact(n)/fact(x)/fact(n-x)*p^x*(1-p)^(n-x)+def(x)"
            lblParam1.Text = "n(整数>0)"
            lblParam2.Text = "p(>=0,<=1)"
            txtParam1.Text = "10"
            txtParam2.Text = "0.3"
            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDivx.Text = "1"      '6.3
            lblRange.Text = "範囲：0<=x<=n（整数）"
            chkDisc.Checked = True

        ElseIf cmbSample.Text = "その他" Then

            ' For the user-defined choice the formula and range boxes are left as typed. Only the
            ' parameter boxes are cleared, because change_distparam substitutes nothing for this
            ' choice.
            lblParam1.Text = "未使用"
            lblParam2.Text = "未使用"
            txtParam1.Text = ""
            txtParam2.Text = ""
            lblRange.Text = "範囲：ユーザー設定"
            chkDisc.Checked = False
        End If
    End Sub

    Private Function change_distparam() As String

        Dim st As String

        st = txtDist.Text
        ' theta is masked as @9 before any single-letter replacement, because it contains the
        ' letters a, t, h and e. Replacing "a" would otherwise damage it. The mask is undone at
        ' the end.
        st = change_string(st, "theta", "@9")

        If cmbSample.Text = "一様分布" Then

            ' Each value is wrapped in parentheses so an entered value keeps its precedence in the
            ' formula; for example m = -1 turns x-m into x-(-1) rather than x--1.
            st = change_string(st, "a", "(" & txtParam1.Text & ")")
            st = change_string(st, "b", "(" & txtParam2.Text & ")")

        ElseIf cmbSample.Text = "標準正規分布" Then


        ElseIf cmbSample.Text = "正規分布" Then

            st = change_string(st, "m", "(" & txtParam1.Text & ")")
            st = change_string(st, "s", "(" & txtParam2.Text & ")")

        ElseIf cmbSample.Text = "対数正規分布" Then

            st = change_string(st, "m", "(" & txtParam1.Text & ")")
            st = change_string(st, "s", "(" & txtParam2.Text & ")")

        ElseIf cmbSample.Text = "χ2分布" Then

            st = change_string(st, "n", "(" & txtParam1.Text & ")")

        ElseIf cmbSample.Text = "Ｆ分布" Then

            st = change_string(st, "n1", "(" & txtParam1.Text & ")")
            st = change_string(st, "n2", "(" & txtParam2.Text & ")")

        ElseIf cmbSample.Text = "ｔ分布" Then

            st = change_string(st, "n", "(" & txtParam1.Text & ")")

        ElseIf cmbSample.Text = "ガンマ分布" Then

            ' "gamma" contains the letter a. It is masked as @1 while a and b are replaced, then
            ' restored, so the function name survives the substitution. The beta and inverse-gamma
            ' branches do the same.
            st = change_string(st, "gamma", "@1")
            st = change_string(st, "a", "(" & txtParam1.Text & ")")
            st = change_string(st, "b", "(" & txtParam2.Text & ")")
            st = change_string(st, "@1", "gamma")

        ElseIf cmbSample.Text = "ベータ分布" Then

            ' "beta" contains both b and a, so it is masked before either parameter letter is
            ' replaced.
            st = change_string(st, "beta", "@1")
            st = change_string(st, "a", "(" & txtParam1.Text & ")")
            st = change_string(st, "b", "(" & txtParam2.Text & ")")
            st = change_string(st, "@1", "beta")

        ElseIf cmbSample.Text = "逆ガンマ分布" Then

            st = change_string(st, "gamma", "@1")
            st = change_string(st, "a", "(" & txtParam1.Text & ")")
            st = change_string(st, "b", "(" & txtParam2.Text & ")")
            st = change_string(st, "@1", "gamma")

        ElseIf cmbSample.Text = "ワイブル分布" Then

            st = change_string(st, "a", "(" & txtParam1.Text & ")")
            st = change_string(st, "b", "(" & txtParam2.Text & ")")

        ElseIf cmbSample.Text = "指数分布" Then

            st = change_string(st, "λ", "(" & txtParam1.Text & ")")

        ElseIf cmbSample.Text = "ポアソン分布" Then

            st = change_string(st, "λ", "(" & txtParam1.Text & ")")

        ElseIf cmbSample.Text = "2項分布" Then

            st = change_string(st, "n", "(" & txtParam1.Text & ")")
            st = change_string(st, "p", "(" & txtParam2.Text & ")")

        ElseIf cmbSample.Text = "その他" Then

        End If

        ' Restores theta after all parameter letters have been substituted; this must stay the
        ' last replacement.
        st = change_string(st, "@9", "theta")
        change_distparam = st
    End Function

    '-------------------------------------------------------------------------------
    '   ヒストグラムを描画
    '                                   1.0 00/06/23
    '-------------------------------------------------------------------------------
    Private Sub cmdHistgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHistgram.Click

        Dim i As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim rc As Integer       ' 戻り値

        Dim ndata As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nvar As Integer     ' 変数の数
        Dim data(,) As Double   ' 選択されたデータ

        Dim xi As Double        ' x
        Dim xe As Double        ' x+dx

        Dim fmt As String       ' 軸間隔の桁数

        ' Any runtime error jumps to err_ and shows g_message. Each validation step sets that
        ' message first, so the user sees the most specific text.
        On Error GoTo err_

        g_message = "ヒストグラムの描画に問題があります。"

        'データの入力と選択

        rc = stat_makedata(3)
        ' A return of 1 from stat_makedata ends the action without a message box.
        If rc = 1 Then
            Exit Sub
        End If

        'データのセットと計算

        If gs_varnumber <> 1 Then
            ' Only a single selected variable is accepted, so nvar below is always 1 and the
            ' drawing branch always runs.
            g_message = "変数を１つ選んで下さい。"
            GoTo err_
        End If

        nvar = gs_varnumber
        ndata = gs_recnumber(0)
        If ndata <= 0 Then
            g_message = "データをグリッドに入力して下さい。"
            GoTo err_
        End If

        ' Copies the selected column into a local array shaped (records, variables) for set_freq.
        ReDim data(ndata - 1, nvar - 1)
        For j = 0 To nvar - 1
            For i = 0 To ndata - 1
                data(i, j) = gs_data(i, j)
            Next i
        Next j

        ' Rebuilds sdist here because the graph form receives it through g_diststr below.
        sdist = change_distparam()

        '度数の集計
        rc = set_freq(ndata, nvar, data)
        If rc = 1 Then
            GoTo err_
        End If

        '描画
        If nvar = 1 Then
            ' The discrete flag chooses between graph types 4 and 25 and between the two captions.
            If chkDisc.Checked = False Then
                g_resgraphcaption = "ヒストグラム " & gs_varname(0)
                g_graphtype = 4
            Else
                g_resgraphcaption = "離散ヒストグラム " & gs_varname(0)
                g_graphtype = 25
            End If
            ' One graph row per bin. Row 0 of g_resgraphdata is not written here, so bins occupy
            ' rows 1..s_fdiv(0).
            g_resgraphrow = s_fdiv(0)
            g_resgraphcol = 1

            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

            ' xe is the right edge of the last bin; for start 0, width 0.2 and 5 bins it is 1.0.
            ' That is not above 1, so the three-decimal pattern is picked.
            xe = s_finit(0) + s_fdx(0) * g_resgraphrow  ' 6.5
            If xe > 100 Then    ' 6.5
                fmt = "0"
            ElseIf xe > 10 Then ' 6.5
                fmt = "0.0"
            ElseIf xe > 1 Then  ' 6.5
                fmt = "0.00"
            Else                ' 6.5
                fmt = "0.000"
            End If

            ' Each bin contributes its left edge in column 0 and its raw count in column 1.
            For i = 0 To g_resgraphrow - 1
                xi = s_finit(0) + s_fdx(0) * i
                xe = s_finit(0) + s_fdx(0) * (i + 1)
                g_resgraphdata(i + 1, 0) = xi
                g_resgraphdata(i + 1, 1) = s_fdata(i, 0, 0)
            Next i

            g_diststr = sdist       ' 6.4

            'データ数を表示
            ReDim gs_no(0)
            ' Passes the record count to the graph through gs_no.
            gs_no(0) = ndata

            'グラフ描画
            If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
            ' Any earlier graph window is disposed first so that only one result graph exists. The
            ' two selector fields are set right after construction.
            g_frmResultGraph = New frmResultGraph
            g_frmResultGraph.graph_seldist = 2  ' 5.5
            g_frmResultGraph.graph_dist = 1
        End If

        'フリーズの解除
        ' 5.4 移動
        g_frmResultGraph.pctGraph.Refresh()
        ' The normal path leaves here so the message box at err_ runs only after a GoTo or a
        ' runtime error.
        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '-------------------------------------------------------------------------------
    '   度数の集計
    '                                   1.0 00/09/30
    '-------------------------------------------------------------------------------
    Private Function set_freq(ByVal nc As Integer, ByVal dmode As Integer, ByVal data(,) As Double) As Integer

        ' Bins nc records of data into s_fdata and returns 0 on success or 1 on error. Despite its
        ' name, dmode is the number of variables and selects the one- or two-dimensional counting.
        ' The bin layout comes from the three range boxes when all are filled. Otherwise it comes
        ' from stat_histscale, with any filled box overriding the automatic value.
        Dim i As Integer        'ｲﾝﾃﾞｯｸｽ
        Dim j As Integer        'ｲﾝﾃﾞｯｸｽ
        Dim k As Integer        'ｲﾝﾃﾞｯｸｽ
        Dim rc As Integer       '戻り値

        Dim xl(1) As Double     '下限
        Dim xh(1) As Double     '上限
        Dim dmin(1) As Double   '最小値
        Dim dmax(1) As Double   '最大値
        Dim ndiv(1) As Integer  '分割数
        Dim xdiv(1) As Double   '微小量

        On Error GoTo err_

        ' Automatic branch, taken when at least one range box is empty. It scans for the data
        ' minimum and maximum and hands them to stat_histscale.
        If txtMinx.Text = "" Or txtMaxx.Text = "" Or txtDivx.Text = "" Then ' 6.3

            dmax(0) = data(0, 0)
            dmin(0) = data(0, 0)
            For i = 0 To nc - 1
                If dmax(0) < data(i, 0) Then dmax(0) = data(i, 0)
                If dmin(0) > data(i, 0) Then dmin(0) = data(i, 0)
            Next i

            ' stat_histscale reports its scale through gs_init, gs_end and gs_ndiv. For example,
            ' 0, 10 and 5 give a width of (10 - 0) / 5 = 2.
            rc = stat_histscale(dmin(0), dmax(0), nc)
            If rc = 1 Then
                GoTo err_
            End If

            dmin(0) = gs_init      ' 6.5
            dmax(0) = gs_end     ' 6.5
            ndiv(0) = gs_ndiv
            xdiv(0) = (dmax(0) - dmin(0)) / ndiv(0)
            ndiv(1) = 1

            ' 6.8

            If chkDisc.Checked = True Then
                ' Discrete data get unit-width bins, one per integer; with gs_init 0 and gs_end 10
                ' that makes 11 bins.
                xdiv(0) = 1
                ndiv(0) = dmax(0) - dmin(0) + 1
            End If

            ' 6.8 end

            If txtMinx.Text <> "" Then   'GetInfoのデータの場合
                ' A filled box overrides the automatic value, so a user can fix only the minimum
                ' or only the maximum.
                dmin(0) = Val(txtMinx.Text)  ' 6.3
            End If
            If txtMaxx.Text <> "" Then   'GetInfoのデータの場合
                dmax(0) = Val(txtMaxx.Text)  ' 6.3
            End If

            If txtDivx.Text <> "" Then   'GetInfoのデータの場合
                xdiv(0) = Val(txtDivx.Text)  ' 6.3
                ' When a width is entered, the count is recomputed from the final min and max.
                ' Subtracting 0.001 keeps an exact multiple from adding an empty extra bin: 0..1
                ' at width 0.2 gives Int(4.995) + 1 = 5 bins.
                ndiv(0) = Int((dmax(0) - dmin(0) - 0.001) / xdiv(0)) + 1
                ' 6.8 後で離散のときの修正をしないと予期できない結果になる
            End If
        Else
            ' All three boxes are used exactly as typed.
            dmin(0) = Val(txtMinx.Text)  ' 6.3
            dmax(0) = Val(txtMaxx.Text)  ' 6.3
            xdiv(0) = Val(txtDivx.Text)  ' 6.3
            ' All three boxes are filled here, so the counts use the typed values as they are. The
            ' discrete width of 1 set in the other branch is not applied. In discrete mode the
            ' maximum itself gets a bin.
            If chkDisc.Checked = True Then
                ' Adding 0.001 in discrete mode makes the maximum get its own bin: 0..10 at width
                ' 1 gives Int(10.001) + 1 = 11 bins, the last covering 10 up to 11.
                ndiv(0) = Int((dmax(0) - dmin(0) + 0.001) / xdiv(0)) + 1
            Else
                ndiv(0) = Int((dmax(0) - dmin(0) - 0.001) / xdiv(0)) + 1
            End If
            ndiv(1) = 1
        End If

        ' Reallocates the counts to the new layout. The last index holds count and percentage.
        ReDim s_fdata(0 To ndiv(0) - 1, 0 To ndiv(1) - 1, 0 To 1)
        If dmode = 1 Then
            For i = 0 To ndiv(0) - 1
                s_fdata(i, 0, 0) = 0
                ' Each bin is the half-open interval [left, right). Both edges are scaled by (1 -
                ' g_err0). When g_err0 is positive, a positive edge such as 0.4 moves just below
                ' 0.4, so a value stored as exactly 0.4 lands in the bin that starts there.
                xl(0) = (dmin(0) + xdiv(0) * i) * (1 - g_err0)
                xh(0) = (dmin(0) + xdiv(0) * (i + 1)) * (1 - g_err0)
                For j = 0 To nc - 1
                    If data(j, 0) >= xl(0) And data(j, 0) < xh(0) Then
                        s_fdata(i, 0, 0) = s_fdata(i, 0, 0) + 1
                    End If
                Next j
                ' The percentage is taken against all nc records, including those that fall
                ' outside every bin.
                s_fdata(i, 0, 1) = s_fdata(i, 0, 0) / nc * 100
            Next i

            ' 6.8 ここから

            s_else(0) = 0    ' ヒストグラムに入らないデータ数
            ' Counts the values that no bin received, so the table can show them as tail rows.
            s_else(1) = 0

            For j = 0 To nc - 1
                If chkDisc.Checked = False Then
                    If data(j, 0) < dmin(0) * (1 - g_err0) Then        ' 6.8
                        s_else(0) = s_else(0) + 1
                    End If
                    ' Continuous mode treats values at or above the upper limit as outside,
                    ' matching the half-open last bin.
                    If data(j, 0) >= dmax(0) * (1 - g_err0) Then       ' 6.8
                        s_else(1) = s_else(1) + 1
                    End If
                Else
                    If data(j, 0) < dmin(0) * (1 - g_err0) Then
                        s_else(0) = s_else(0) + 1
                    End If
                    ' Discrete mode counts only values strictly above the maximum as outside,
                    ' because the extra bin made by the +0.001 count already includes the maximum
                    ' itself.
                    If data(j, 0) > dmax(0) * (1 + g_err0) Then ' 6.8
                        s_else(1) = s_else(1) + 1
                    End If
                End If
            Next j

            ' 6.8 ここまで


        ElseIf dmode = 2 Then
            ' Two-variable counting: a record counts in cell (i, j) only when its first value lies
            ' in x bin i and its second in y bin j, both as half-open, scaled ranges.
            For i = 0 To ndiv(0) - 1
                For j = 0 To ndiv(1) - 1
                    s_fdata(i, j, 0) = 0
                    xl(0) = (dmin(0) + xdiv(0) * i) * (1 - g_err0)
                    xh(0) = (dmin(0) + xdiv(0) * (i + 1)) * (1 - g_err0)
                    xl(1) = (dmin(1) + xdiv(1) * j) * (1 - g_err0)
                    xh(1) = (dmin(1) + xdiv(1) * (j + 1)) * (1 - g_err0)
                    For k = 0 To nc - 1
                        If data(k, 0) >= xl(0) And data(k, 0) < xh(0) And data(k, 1) >= xl(1) And data(k, 1) < xh(1) Then
                            s_fdata(i, j, 0) = s_fdata(i, j, 0) + 1
                        End If
                    Next k
                    s_fdata(i, j, 1) = s_fdata(i, j, 0) / nc * 100
                Next j
            Next i
        End If
        ' Publishes the layout for the callers. This happens only on success, so a failed call
        ' leaves the previous layout in place.
        For i = 0 To dmode - 1
            s_fdx(i) = xdiv(i)
            s_fdiv(i) = ndiv(i)
            s_finit(i) = dmin(i)
        Next i

        set_freq = 0
        Exit Function
' The error exit returns 1 and sets a message naming this function. The caller then jumps to its
' own err_ and shows it.
err_:
        set_freq = 1
        g_message = "度数の集計に問題があります。(set_freq)"
    End Function

    '-------------------------------------------------------------------------------
    '   Y軸のスケールの設定
    '                                   0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function set_yaxis(ByRef dmin As Double, ByRef dmax As Double) As Integer

        ' Computes a tick layout for the y axis through stat_scale and stores it in yfirst, ydiv,
        ' ynd and ylast.
        Dim rc As Integer    ' 戻り値
        Dim yend As Double   ' 最大値
        Dim y As Double      ' 目盛り

        On Error GoTo err_

        ' If either bound is g_undefined it returns straight away with the default 0, leaving the
        ' y fields unchanged.
        If dmin = g_undefined Or dmax = g_undefined Then
            Exit Function
        End If

        ' stat_scale reports its result through gs_div and gs_init, which are read right after it
        ' returns.
        rc = stat_scale(dmin, dmax)
        If rc = 1 Then Return 1

        ydiv = gs_div
        yend = dmax
        yfirst = gs_init
        ynd = 0
        y = yfirst

        ' Counts steps until the tick passes dmax, allowing g_err0 of slack. With first tick 0,
        ' step 2 and dmax 7 the ticks are 2, 4, 6 and 8, so ynd = 4 and ylast = 8.
        Do While yend > y - g_err0
            y = y + ydiv
            ynd = ynd + 1
        Loop
        ylast = y

        Return 0
err_:
        g_message = "y軸の設定に問題があります。(set_yaxis)"
        Return 1
    End Function

    ''' <summary>
    ''' Opens the data selection form; constructing it is the whole action.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

        'データの選択

        g_frmSt_Set = New frmSt_Set

    End Sub

    ''' <summary>
    ''' Builds a p-p plot: the empirical position of each sorted value against the theoretical
    ''' cumulative probability at that value. It is wired to cmdPPPlot and disabled in discrete
    ''' mode.
    ''' </summary>
    Private Sub cmdQQPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPPPlot.Click

        '       Qの定義が正しくないのかpPlotとした。

        Dim i As Integer    'ｲﾝﾃﾞｯｸｽ
        Dim res As Integer  '戻り値

        Dim ndata As Integer    'データ数
        Dim data() As Double    'データ
        Dim index() As Integer  'インデックス

        Dim pp As Double    '実測の累積比率
        Dim ps As Double
        Dim pv As Double
        Dim sip As String

        Dim xmin As Double
        Dim xmax As Double

        On Error GoTo err_

        g_message = "p-pプロットの描画に問題があります。"

        'データの入力と選択

        res = stat_makedata(3)
        If res = 1 Then
            Exit Sub
        End If

        'データのセットと計算

        If gs_varnumber <> 1 Then
            g_message = "変数を１つ選んで下さい。"
            GoTo err_
        End If

        ndata = gs_recnumber(0)
        If ndata <= 0 Then
            g_message = "データをグリッドに入力して下さい。"
            GoTo err_
        End If

        ReDim data(ndata - 1)
        ReDim index(ndata - 1)
        For i = 0 To ndata - 1
            data(i) = gs_data(i, 0)
        Next i
        ' Sorts the copy with bubble_sort. The cumulative loop below integrates from one value to
        ' the next, so it needs the values in ascending order.
        res = bubble_sort(ndata, data, index, 0)

        If res = 1 Then
            GoTo err_
        End If

        sdist = change_distparam()

        'プロット
        sip = sdist
        sip = set_expr(sip)
        ' The lower integration limit is the support start found with the yedge threshold; this
        ' also widens it to txtMinx.
        get_fminmax(sip, xmin, xmax, yedge)
        g_resgraphcaption = "p-p プロット 理論／実測 " & gs_varname(0)
        g_graphtype = 1
        g_resgraphrow = ndata
        g_resgraphcol = 2
        pv = xmin
        ps = 0 ' 6.4

        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

        For i = 0 To g_resgraphrow - 1
            ' The empirical position is (i + 1) / (n + 1), so with 4 values the points sit at 0.2,
            ' 0.4, 0.6 and 0.8, never at 0 or 1.
            pp = (i + 1) / (g_resgraphrow + 1)
            g_resgraphdata(i + 1, 2) = pp
            pv = data(i)
            ' The cumulative probability grows one piece at a time: each step integrates only from
            ' the previous data value to the current one and adds it to ps. xmin is then moved
            ' forward, so no interval is integrated twice.
            ps = ps + integral1(sip, xmin, pv)      ' 6.4 from here
            g_resgraphdata(i + 1, 1) = ps           ' 6.4 to here
            xmin = pv                               ' 6.4
        Next i


        ' The graph form is created only after every g_resgraph* value is set, because those
        ' globals are its input.
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()      ' 6.5
        g_frmResultGraph = New frmResultGraph       ' 6.5

        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


    ''' <summary>
    ''' Frequency table of observed against theoretical counts. Its rows are the lower tail, each
    ''' histogram bin, the upper tail and a total. The columns are count, proportion, theoretical
    ''' count, theoretical proportion and cumulative theoretical proportion.
    ''' </summary>
    Private Sub cmdFreq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFreq.Click

        Dim i As Integer        'ｲﾝﾃﾞｯｸｽ
        Dim j As Integer        'ｲﾝﾃﾞｯｸｽ
        Dim rc As Integer       '戻り値

        Dim ndata As Integer    'データ数
        Dim nvar As Integer     '変数の数
        Dim data(,) As Double   'データ

        Dim xi As Double        '下限
        Dim xe As Double        '上限

        Dim fmt As String       '軸間隔の桁数

        Dim sip As String
        Dim sop As String

        Dim ps As Double

        Dim xmin As Double
        Dim xmax As Double
        Dim nd As Integer

        Dim odata(,) As Double
        Dim ssum As Integer     'データ数の合計
        Dim nx As Integer

        Dim ebuf(1) As Double
        Dim sp(0) As String
        Dim pv(0) As Double

        Dim y As Double         '理論比率の累積

        On Error GoTo err_

        g_message = "度数分布表の描画に問題があります。"

        'データの入力と選択

        rc = stat_makedata(3)
        If rc = 1 Then
            Exit Sub
        End If

        'データのセットと計算

        If gs_varnumber <> 1 Then
            g_message = "変数を１つ選んで下さい。"
            GoTo err_
        End If

        nvar = gs_varnumber
        ndata = gs_recnumber(0)
        If ndata <= 0 Then
            g_message = "データをグリッドに入力して下さい。"
            GoTo err_
        End If

        ReDim data(ndata - 1, nvar - 1)
        For j = 0 To nvar - 1
            For i = 0 To ndata - 1
                data(i, j) = gs_data(i, j)
            Next i
        Next j

        ' Bins the data first; every s_* field read below comes from this call.
        rc = set_freq(ndata, nvar, data)
        If rc = 1 Then
            GoTo err_
        End If

        ' 6.7 ここから

        nx = s_fdiv(0) + 2         '分布表の分割数 1行及び2行

        ' Tail counts from set_freq become the first and last table rows.
        ebuf(0) = s_else(0)
        ebuf(1) = s_else(1)

        '度数の集計  5.5
        ssum = 0
        ' The total is the in-bin counts plus both tails, so it equals the record count only when
        ' each record was counted exactly once.
        For i = 0 To s_fdiv(0) - 1
            ssum = ssum + s_fdata(i, 0, 0)
        Next i
        ssum = ssum + ebuf(0) + ebuf(1)

        '計算

        sdist = change_distparam()

        sip = sdist
        sip = set_expr(sip)
        sp(0) = "X"

        ' Working table with columns 0..4 as described above and one row per table row.
        ReDim odata(nx - 1, 4)

        If chkDisc.Checked = False Then

            'データの存在領域
            'xmin,xmaxはデータの存在領域

            get_fminmax(sip, xmin, xmax, yedge)

            '分布表

            '最初の行
            odata(0, 0) = ebuf(0)
            ' The lower tail's theoretical probability is the density integrated from the support
            ' start to the first bin edge.
            odata(0, 1) = odata(0, 0) / ndata
            ' The integral is taken only from the support start, so mass below xmin is not
            ' counted.
            ps = integral1(sip, xmin, s_finit(0))
            odata(0, 2) = ndata * ps
            odata(0, 3) = ps

            ' nd records which row contains xmin. The correction step below puts the missing
            ' probability there.
            nd = 0  'X軸の原点（x>=xmin, x<xmax)となるインデックスを求める
            For i = 0 To s_fdiv(0) - 1
                odata(i + 1, 0) = s_fdata(i, 0, 0)
                odata(i + 1, 1) = odata(i + 1, 0) / ndata
                xi = s_finit(0) + s_fdx(0) * i
                xe = s_finit(0) + s_fdx(0) * (i + 1)

                ps = integral1(sip, xi, xe)
                odata(i + 1, 2) = ndata * ps
                odata(i + 1, 3) = ps
                ' The row containing xmin is remembered only when xmin falls strictly inside a
                ' bin. Otherwise nd stays 0, the lower tail row.
                If xi <= xmin And xmin < xe Then
                    nd = i + 1
                End If
            Next i

            '最後の行
            odata(nx - 1, 0) = ebuf(1)
            odata(nx - 1, 1) = odata(nx - 1, 0) / ndata
            ' After the loop xe holds the right edge of the last bin, so the upper tail covers
            ' that edge to the support end.
            ps = integral1(sip, xe, xmax) '積分
            odata(nx - 1, 2) = ndata * ps
            odata(nx - 1, 3) = ps
            ' If xmin lies beyond the last bin edge, the upper tail row is the one that contains
            ' it.
            If xe <= xmin And xmin < xmax Then
                nd = nx - 1
            End If

        Else    ' 離散の場合

            'データの存在領域
            'xmin,xmaxはデータの存在領域

            get_dminmax(sip, xmin, xmax, yedge)

            '分布表

            '最初の行
            odata(0, 0) = ebuf(0)
            odata(0, 1) = odata(0, 0) / ndata
            ' Discrete lower tail: the probabilities of the integers from xmin up to one below the
            ' first bin value are summed.
            ps = sumup1(sip, xmin, s_finit(0) - 1)
            odata(0, 2) = ndata * ps
            odata(0, 3) = ps

            For i = 0 To s_fdiv(0) - 1
                odata(i + 1, 0) = s_fdata(i, 0, 0)
                odata(i + 1, 1) = odata(i + 1, 0) / ndata
                xi = s_finit(0) + s_fdx(0) * i
                xe = s_finit(0) + s_fdx(0) * (i + 1)

                ' Each discrete bin is a single integer, so its probability is the sum over xi
                ' alone.
                ps = sumup1(sip, xi, xi)
                odata(i + 1, 2) = ndata * ps
                odata(i + 1, 3) = ps
            Next i

            '最後の行
            odata(nx - 1, 0) = ebuf(1)
            odata(nx - 1, 1) = odata(nx - 1, 0) / ndata
            ' Here xe is one past the last bin value because bins are one wide, so the upper tail
            ' starts at the first integer not binned.
            ps = sumup1(sip, xe, xmax) '積分
            odata(nx - 1, 2) = ndata * ps
            odata(nx - 1, 3) = ps

        End If

        '累積度数

        y = 0
        ' Cumulative theoretical proportion; y ends as the total theoretical probability of all
        ' rows.
        For i = 0 To nx - 1
            y = y + odata(i, 3)
            odata(i, 4) = y
        Next i

        ' Continuous case only: when the total falls between 0.9 and 0.99 and the density cannot
        ' be evaluated at xmin, the integrals near that boundary are treated as short. The gap is
        ' assigned to the row containing xmin.
        If chkDisc.Checked = False Then
            If y < 0.99 And y > 0.9 Then
                pv(0) = xmin
                sop = set_param(sip, 1, sp, pv)
                ps = valexp(0, sop)
                ' valexp returning g_undefined at xmin marks the boundary case. Otherwise the
                ' totals are left as computed.
                If ps = g_undefined Then
                    ' The row nd gets 1 minus all the other rows, so the total becomes exactly 1.
                    ' For example, a total of 0.95 with row nd at 0.10 makes that row 0.15, and
                    ' the cumulative column is rebuilt.
                    odata(nd, 3) = 1 - (y - odata(nd, 3))
                    odata(nd, 2) = ndata * odata(nd, 3)
                    odata(nd, 4) = 0
                    y = 0
                    For i = 0 To nx - 1
                        y = y + odata(i, 3)
                        odata(i, 4) = y
                    Next i
                End If
            End If
        End If

        g_resgridcaption = "度数分布表 " & gs_varname(0)
        ' Grid rows are the lower tail, s_fdiv(0) bins, the upper tail and a total, hence
        ' s_fdiv(0) + 3 rows below the header.
        g_resgridrow = s_fdiv(0) + 3
        g_resgridcol = 5

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        ' The number format depends on xe = s_finit + s_fdx * (grid row count). For start 0, width
        ' 1 and 10 bins that is 13, which selects one decimal.
        xe = s_finit(0) + s_fdx(0) * g_resgridrow  ' 6.4
        If xe > 100 Then    ' 6.5
            fmt = "0"
        ElseIf xe > 10 Then ' 6.5
            fmt = "0.0"
        ElseIf xe > 1 Then  ' 6.5
            fmt = "0.00"
        Else                ' 6.5
            fmt = "0.000"
        End If


        '行名・列名

        g_resgriddata(0, 1) = "度数"
        g_resgriddata(0, 2) = "比率"
        g_resgriddata(0, 3) = "理論度数"
        g_resgriddata(0, 4) = "理論比率"
        g_resgriddata(0, 5) = "理論累積"

        '数

        If chkDisc.Checked = False Then
            ' Continuous label for the lower tail. If the support starts at or after the first
            ' bin, the row is labelled as having no range.
            If xmin >= s_finit(0) Then
                g_resgriddata(1, 0) = "領域なし"
            Else
                g_resgriddata(1, 0) = Format(xmin, fmt) & "<=x<" & Format(s_finit(0), fmt)    ' 6.4
            End If
        Else
            ' Discrete labels use closed ranges ending one below the first bin value, and a single
            ' x= label when the range holds one integer.
            If xmin = s_finit(0) Then
                g_resgriddata(1, 0) = "x=" & Format(xmin, fmt)
            ElseIf xmin > s_finit(0) Then
                g_resgriddata(1, 0) = "領域なし"
            Else
                g_resgriddata(1, 0) = Format(xmin, "") & "<=x<=" & Format(s_finit(0) - 1, "")    ' 6.6
            End If
        End If
        g_resgriddata(1, 1) = odata(0, 0)
        g_resgriddata(1, 2) = odata(0, 1)

        ' The theoretical columns are blanked when the total y exceeds ndata + 1; otherwise they
        ' are filled from the working table.
        If y > ndata + 1 Then
            g_resgriddata(1, 3) = ""
            g_resgriddata(1, 4) = ""
            g_resgriddata(1, 5) = ""
        Else
            g_resgriddata(1, 3) = odata(0, 2)
            g_resgriddata(1, 4) = odata(0, 3)
            g_resgriddata(1, 5) = odata(0, 3)
        End If

        ' Bin rows start at grid row 2, after the header and the lower tail.
        For i = 0 To s_fdiv(0) - 1
            xi = s_finit(0) + s_fdx(0) * i
            xe = s_finit(0) + s_fdx(0) * (i + 1)
            If chkDisc.Checked = False Then
                g_resgriddata(i + 2, 0) = Format(xi, fmt) & "<=x<" & Format(xe, fmt)    ' 6.4
            Else
                g_resgriddata(i + 2, 0) = "x=" & Format(xi, "")  ' 6.6
            End If
            g_resgriddata(i + 2, 1) = odata(i + 1, 0)
            g_resgriddata(i + 2, 2) = odata(i + 1, 1)

            If y > ndata + 1 Then
                g_resgriddata(i + 2, 3) = ""
                g_resgriddata(i + 2, 4) = ""
                g_resgriddata(i + 2, 5) = ""
            Else
                g_resgriddata(i + 2, 3) = odata(i + 1, 2)
                g_resgriddata(i + 2, 4) = odata(i + 1, 3)
                g_resgriddata(i + 2, 5) = odata(i + 1, 4)
            End If
        Next i

        If chkDisc.Checked = False Then
            ' Upper tail label: no range when the last bin already reaches the support end;
            ' otherwise a half-open interval up to xmax.
            If xe >= xmax Then
                g_resgriddata(s_fdiv(0) + 2, 0) = "領域なし"
            Else
                g_resgriddata(s_fdiv(0) + 2, 0) = Format(xe, fmt) & "<=x<" & Format(xmax, fmt)
            End If
        Else
            If xe = xmax Then
                g_resgriddata(s_fdiv(0) + 2, 0) = "x=" & Format(xmax, "")  ' 6.6
            ElseIf xe > xmax Then
                g_resgriddata(s_fdiv(0) + 2, 0) = "領域なし"
            Else
                g_resgriddata(s_fdiv(0) + 2, 0) = Format(xe, "") & "<=x<=" & Format(xmax, "")  ' 6.6
            End If
        End If
        g_resgriddata(s_fdiv(0) + 2, 1) = odata(nx - 1, 0)
        ' After the bin loop i equals s_fdiv(0), so i + 2 is the same grid row as s_fdiv(0) + 2,
        ' the upper tail row.
        g_resgriddata(i + 2, 2) = odata(nx - 1, 1)
        If y > ndata + 1 Then
            g_resgriddata(i + 2, 3) = ""
            g_resgriddata(i + 2, 4) = ""
            g_resgriddata(i + 2, 5) = ""
        Else
            g_resgriddata(i + 2, 3) = odata(nx - 1, 2)
            g_resgriddata(i + 2, 4) = odata(nx - 1, 3)
            g_resgriddata(i + 2, 5) = odata(nx - 1, 4)
        End If

        ' The total row shows the summed count, that count over ndata, and the total theoretical
        ' count and probability.
        g_resgriddata(s_fdiv(0) + 3, 0) = "合計"
        g_resgriddata(s_fdiv(0) + 3, 1) = ssum   '5.5
        g_resgriddata(s_fdiv(0) + 3, 2) = ssum / ndata    '5.5
        If y > ndata + 1 Then
            g_resgriddata(s_fdiv(0) + 3, 3) = ""
            g_resgriddata(s_fdiv(0) + 3, 4) = ""
        Else
            g_resgriddata(s_fdiv(0) + 3, 3) = ndata * y
            g_resgriddata(s_fdiv(0) + 3, 4) = y
        End If

        ' Replaces any earlier grid window. The format calls must follow construction because they
        ' act on the new form.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")    ' 6.4
        g_frmResultGrid.set_format(1, 3, g_resgridrow, 3, "0.00")    ' 6.3
        Exit Sub
err_:

        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '-------------------------------------------------------------------------------
    '   統計量の計算（変数が１つの場合）
    '                                               0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Sub cmdStat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStat.Click

        Dim i As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim rc As Integer       ' 戻り値

        Dim ndata As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nvar As Integer     ' 変数の数
        Dim data(,) As Double   ' 選択されたデータ

        ' Per-variable running sums of x and x squared give the data's mean and population
        ' variance without a second pass.
        Dim ds1(1) As Double   ' 初段の和        ' 5.4
        Dim ds2(1) As Double   ' 2段の和
        Dim dmin(1) As Double
        Dim dmax(1) As Double

        Dim x As Double

        Dim dp(2) As String
        Dim ps(2) As Double
        Dim sip As String
        Dim sop As String
        Dim sp(0) As String
        Dim pv(0) As Double

        Dim ps1 As Double
        Dim ps2 As Double

        On Error GoTo err_

        g_message = "統計量の計算に問題があります。"

        'データの入力と選択

        rc = stat_makedata(3)
        If rc = 1 Then
            Exit Sub
        End If

        'データのセットと選択

        If gs_varnumber <> 1 Then
            g_message = "変数を１つ選んで下さい。"
            GoTo err_
        End If

        nvar = gs_varnumber
        ndata = gs_recnumber(0)
        If ndata <= 0 Then
            g_message = "データをグリッドに入力して下さい。"
            GoTo err_
        End If

        ReDim data(ndata - 1, nvar - 1)
        For j = 0 To nvar - 1
            For i = 0 To ndata - 1
                data(i, j) = gs_data(i, j)
            Next i
        Next j

        sdist = change_distparam()

        ' One pass per variable collects the sums, the minimum and the maximum.
        For j = 0 To nvar - 1       ' 5.4 j <- 1 から 0 に
            dmin(j) = data(0, j)
            dmax(j) = data(0, j)
            ds1(j) = 0   ' 5.4
            ds2(j) = 0   ' 5.4
            For i = 0 To ndata - 1
                x = data(i, j)
                ds1(j) = ds1(j) + x  ' 5.4
                ds2(j) = ds2(j) + x ^ 2 ' 5.4
                If x < dmin(j) Then
                    dmin(j) = x
                End If
                If x > dmax(j) Then
                    dmax(j) = x
                End If
            Next i
        Next j


        ' 6.7 分布に関する統計量

        If chkDisc.Checked = False Then
            ' Builds three integrands: the density, x times it and x squared times it. Integrated
            ' over the support they give the total probability, the mean and the second moment.
            ' Each is wrapped in parentheses so the multiplication covers the whole formula.
            dp(0) = sdist
            dp(1) = "x*(" & sdist & ")"
            dp(2) = "x^2*(" & sdist & ")"
            For i = 0 To 2
                dp(i) = set_expr(dp(i))    ' 6.3
            Next i

            ' A threshold of yedge * 0.001 gives wider integration limits than the table uses, so
            ' more of each tail enters the moments.
            get_fminmax(dp(0), ps1, ps2, yedge * 0.001)

            For i = 0 To 2
                ' ps(0) is the total probability, ps(1) the theoretical mean and ps(2) the second
                ' moment, all over the same range.
                ps(i) = integral1(dp(i), ps1, ps2)
            Next i
        Else
            sp(0) = "X"
            dp(0) = sdist
            dp(1) = "x*(" & sdist & ")"
            dp(2) = "x^2*(" & sdist & ")"
            For i = 0 To 2
                dp(i) = set_expr(dp(i))    ' 6.3
            Next i

            ' Discrete case: the same three expressions are summed over the integer support found
            ' on the -100..100 scan.
            get_dminmax(dp(0), ps1, ps2, yedge * 0.001)

            For i = 0 To 2
                sip = dp(i)
                ps(i) = 0
                ' Steps j over every integer from ps1 to ps2. Each term is evaluated by binding X
                ' to j.
                For j = ps1 To ps2
                    pv(0) = j
                    sop = set_param(sip, 1, sp, pv)
                    x = valexp(0, sop)
                    ' Points where the expression cannot be evaluated add 0 instead of
                    ' g_undefined.
                    If x = g_undefined Then x = 0
                    ps(i) = ps(i) + x
                Next j
            Next i
        End If

        If nvar = 1 Then

            ' Five statistic rows and two value columns (data and theory) below the header.
            g_resgridrow = 5
            g_resgridcol = 2

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(1, 0) = "最小(全確率)"
            g_resgriddata(2, 0) = "最大(1/全確率)"
            g_resgriddata(3, 0) = "平均"
            g_resgriddata(4, 0) = "分散"
            g_resgriddata(5, 0) = "標準偏差"


            g_resgriddata(0, 1) = "データ"
            g_resgriddata(1, 1) = dmin(0)
            g_resgriddata(2, 1) = dmax(0)
            ' Population mean and variance, dividing by n: data 1, 2, 3 give mean 2 and variance
            ' 14/3 - 4 ≈ 0.667.
            g_resgriddata(3, 1) = ds1(0) / ndata
            ' The variance is E[x²] - E[x]², and the next row is its square root.
            g_resgriddata(4, 1) = ds2(0) / ndata - (ds1(0) / ndata) ^ 2    '5.4
            g_resgriddata(5, 1) = (ds2(0) / ndata - (ds1(0) / ndata) ^ 2) ^ 0.5        '5.4

            g_resgriddata(0, 2) = "理論値"
            ' The theory column's first two rows hold the total probability and its reciprocal,
            ' matching the row labels.
            g_resgriddata(1, 2) = ps(0)
            g_resgriddata(2, 2) = 1 / ps(0)
            g_resgriddata(3, 2) = ps(1)       '5.4
            ' Theoretical variance as second moment minus squared mean, from the integrals or sums
            ' above.
            g_resgriddata(4, 2) = ps(2) - ps(1) ^ 2 '5.4
            g_resgriddata(5, 2) = (ps(2) - ps(1) ^ 2) ^ 0.5  '5.4

        End If


        g_resgridcaption = "統計量 " & gs_varname(0)

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, 2, 2, "0.000") ' 6.4
        g_frmResultGrid.set_format(3, 1, g_resgridrow, g_resgridcol, "0.000") '5.5   ' 6.4

        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '-------------------------------------------------------------------------------
    '  適合度検定
    '                                   1.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Sub cmdFitTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFitTest.Click

        ' Chi-square goodness-of-fit test on the same rows as the frequency table: both tails plus
        ' every bin, each with an observed count and an expected count.
        Dim i As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim rc As Integer       ' 戻り値

        Dim ndata As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nvar As Integer     ' 変数の数
        Dim data(,) As Double   ' 選択されたデータ

        Dim xi As Double        ' x
        Dim xe As Double        ' x+dx

        Dim sip As String
        Dim xmin As Double
        Dim xmax As Double

        Dim nx As Integer
        Dim ob As Double       ' 度数
        Dim odata(,) As Double
        Dim ssum As Integer

        Dim ebuf(1) As Double
        Dim sp(0) As String
        Dim pv(0) As Double

        Dim nfk As Integer  ' 最終自由度
        Dim cv As Double    ' χ2

        On Error GoTo err_

        g_message = "適合度検定の計算に問題があります。"

        'データの入力と選択

        rc = stat_makedata(3)
        If rc = 1 Then
            Exit Sub
        End If

        'データのセットと計算

        If gs_varnumber <> 1 Then
            g_message = "変数を１つ選んで下さい。"
            GoTo err_
        End If

        nvar = gs_varnumber
        ndata = gs_recnumber(0)
        If ndata <= 0 Then
            g_message = "データをグリッドに入力して下さい。"
            GoTo err_
        End If

        ReDim data(ndata - 1, nvar - 1)
        For j = 0 To nvar - 1
            For i = 0 To ndata - 1
                data(i, j) = gs_data(i, j)
            Next i
        Next j

        rc = set_freq(ndata, nvar, data)
        If rc = 1 Then
            GoTo err_
        End If

        ' Two rows are added to the bins for the lower and upper tails.
        nx = s_fdiv(0) + 2         '分布表の分割数 1行及び2行       6.3

        ebuf(0) = s_else(0)
        ebuf(1) = s_else(1)

        '度数の集計  5.5
        ssum = 0
        For i = 0 To s_fdiv(0) - 1
            ssum = ssum + s_fdata(i, 0, 0)
        Next i
        ssum = ssum + ebuf(0) + ebuf(1)

        '計算

        sdist = change_distparam()

        sip = sdist
        sip = set_expr(sip)
        sp(0) = "X"

        ReDim odata(nx - 1, 3)


        If chkDisc.Checked = False Then

            'データの存在領域
            'xmin,xmaxはデータの存在領域

            get_fminmax(sip, xmin, xmax, yedge)

            '分布表

            '最初の行
            odata(0, 0) = ebuf(0)
            odata(0, 1) = odata(0, 0) / ndata

            ' The expected proportion for each row is built exactly as in cmdFreq_Click, so the
            ' two outputs agree row for row.
            ob = integral1(sip, xmin, s_finit(0))
            odata(0, 2) = ndata * ob
            odata(0, 3) = ob

            For i = 0 To s_fdiv(0) - 1
                odata(i + 1, 0) = s_fdata(i, 0, 0)
                odata(i + 1, 1) = odata(i + 1, 0) / ndata
                xi = s_finit(0) + s_fdx(0) * i
                xe = s_finit(0) + s_fdx(0) * (i + 1)
                ob = integral1(sip, xi, xe)
                odata(i + 1, 2) = ndata * ob
                odata(i + 1, 3) = ob
            Next i

            '最後の行
            odata(nx - 1, 0) = ebuf(1)
            odata(nx - 1, 1) = odata(nx - 1, 0) / ndata
            ob = integral1(sip, xe, xmax) '積分
            odata(nx - 1, 2) = ndata * ob
            odata(nx - 1, 3) = ob

        Else    ' 離散の場合

            'データの存在領域
            'xmin,xmaxはデータの存在領域

            get_dminmax(sip, xmin, xmax, yedge)

            '分布表

            '最初の行
            odata(0, 0) = ebuf(0)
            odata(0, 1) = odata(0, 0) / ndata

            ' Discrete rows are built from sumup1 over integer ranges, again mirroring the
            ' frequency table.
            ob = sumup1(sip, xmin, s_finit(0) - 1)
            odata(0, 2) = ndata * ob
            odata(0, 3) = ob

            For i = 0 To s_fdiv(0) - 1
                odata(i + 1, 0) = s_fdata(i, 0, 0)
                odata(i + 1, 1) = odata(i + 1, 0) / ndata
                xi = s_finit(0) + s_fdx(0) * i
                xe = s_finit(0) + s_fdx(0) * (i + 1)
                ob = sumup1(sip, xi, xi)
                odata(i + 1, 2) = ndata * ob
                odata(i + 1, 3) = ob
            Next i

            '最後の行
            odata(nx - 1, 0) = ebuf(1)
            odata(nx - 1, 1) = odata(nx - 1, 0) / ndata
            ob = sumup1(sip, xe, xmax) '積分
            odata(nx - 1, 2) = ndata * ob
            odata(nx - 1, 3) = ob

        End If

        '自由度の計算

        nfk = 0
        ' Sums (observed - expected)² / expected over rows with nonzero theoretical probability.
        ' An observed 12 against an expected 10 adds 0.4. Rows with zero probability are skipped
        ' and do not count toward the degrees of freedom.
        cv = 0
        For i = 0 To nx - 1
            ' nfk counts only the rows that entered the sum. The degrees of freedom passed on are
            ' nfk - 1.
            If odata(i, 3) <> 0 Then
                cv = cv + (odata(i, 0) - odata(i, 2)) ^ 2 / odata(i, 2)
                nfk = nfk + 1
            End If
        Next i

        ' pchi2_dist returns the probability used as P below.
        ob = pchi2_dist(nfk - 1, cv)

        '統計値の印刷
        resprint("適合度検定結果")
        resprint("")
        resprint("変数名" & "　　　" & gs_varname(0))
        resprint("データ数" & "　　" & Format(ssum, ""))    ' 6.4
        resprint("分割数" & "　　　" & Format(nx, ""))      ' 6.4
        resprint("有効分割数" & "　" & Format(nfk, ""))     ' 6.4
        resprint("自由度" & "　　　" & Format(nfk - 1, ""))   ' 6.4
        resprint("χ2統計値" & "　 " & Format(cv, g_dec))       ' 5.8
        ' For gs_signif 0 or 1 the probability is reported one-sided. Any other value doubles it
        ' and labels it two-sided before the comparison with alpha.
        If gs_signif = 0 Or gs_signif = 1 Then
            resprint("片側確率Ｐ" & "　" & Format(ob, g_dec))
        Else
            ob = 2 * ob
            resprint("両側確率Ｐ" & "　" & Format(ob, g_dec))
        End If

        resprint("有意水準α" & "　" & Format(gs_sigvalue, ""))  ' 6.4

        ' The verdict compares the reported P, doubled or not, with gs_sigvalue.
        If ob < gs_sigvalue Then
            resprint("Ｐ＜αより、指定比率と比べて差があるといえる。")
        Else
            resprint("Ｐ≧αより、指定比率と比べて差があるといえない。")
        End If

        g_restextcaption = "適合度検定"

        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '-------------------------------------------------------------------------------
    '   Kolmogorov-Smirnov 検定
    '                                   1.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Sub cmdKS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKS.Click

        Dim i As Integer    'ｲﾝﾃﾞｯｸｽ
        Dim res As Integer  '戻り値

        Dim ndata As Integer    'データ数
        Dim data() As Double    'データ
        Dim index() As Integer  'インデックス

        Dim xmin As Double
        Dim xmax As Double
        Dim sip As String

        Dim x As Double         ' 積分の領域端
        Dim z As Double         ' 積分の値

        Dim p1() As Double      ' 理論値
        Dim p2() As Double      '実測値
        Dim y1 As Double        ' カウント
        Dim dper As Double      ' 差分
        Dim dmax As Double      ' 最大値
        Dim ds As Double        ' 統計量
        Dim kmin As Double

        On Error GoTo err_

        g_message = "K-S検定の計算に問題があります。"

        'データの入力と選択

        res = stat_makedata(3)
        If res = 1 Then
            Exit Sub
        End If

        'データのセットと計算

        If gs_varnumber <> 1 Then
            g_message = "変数を１つ選んで下さい。"
            GoTo err_
        End If

        ndata = gs_recnumber(0)
        If ndata <= 0 Then
            g_message = "データをグリッドに入力して下さい。"
            GoTo err_
        End If

        ReDim data(ndata - 1)
        ReDim index(ndata - 1)
        For i = 0 To ndata - 1
            data(i) = gs_data(i, 0)
        Next i
        res = bubble_sort(ndata, data, index, 0)
        If res = 1 Then
            GoTo err_
        End If
        sdist = change_distparam()
        ' K-S検定は連続分布の検定である

        sip = sdist
        sip = set_expr(sip)
        ' The lower limit of the first integral is the support start found with the yedge
        ' threshold.
        get_fminmax(sip, xmin, xmax, yedge)
        ReDim p1(ndata - 1)
        ReDim p2(ndata - 1)
        x = xmin
        z = 0
        For i = 0 To ndata - 1
            ' The empirical position is (i + 1) / (n + 1), the same as in the p-p plot, rather
            ' than i / n.
            p1(i) = (i + 1) / (ndata + 1)
            y1 = data(i)
            ' The theoretical cumulative value at each sorted point is built piece by piece, each
            ' step integrating only from the previous point. Ascending order from bubble_sort is
            ' therefore required.
            z = z + integral1(sip, x, y1)
            p2(i) = z
            x = y1
        Next i

        '統計量・確率の計算

        dmax = Math.Abs(p1(0) - p2(0))
        ' D is the largest absolute gap between the empirical and theoretical positions over all
        ' sorted points.
        For i = 1 To ndata - 1
            dper = Math.Abs(p1(i) - p2(i))
            If dper > dmax Then
                dmax = dper
            End If
        Next i

        ' The statistic is √n · D; for example n = 16 and D = 0.2 give 0.8.
        ds = (ndata) ^ (0.5) * dmax      '  Kolmogorov-Smirnov 統計量

        ' pks_dist takes both the sample size and the statistic, and the result is the one-sided
        ' probability.
        kmin = pks_dist(ndata, ds)

        '統計値の印刷
        resprint("Kolmogorov-Smirnov 検定結果")
        resprint("")
        resprint("変数名" & "　" & gs_varname(0))
        resprint("K 統計値" & "　　　　" & Format(ds, g_dec))
        ' When gs_signif is 2 the probability is doubled for a two-sided test and capped at 1.
        If gs_signif = 2 Then
            kmin = 2 * kmin
            If kmin > 1 Then
                kmin = 1
            End If
            ' For 30 or fewer records P is printed with "<" as a bound; above 30 it is printed
            ' with "=".
            If ndata <= 30 Then
                resprint("両側確率Ｐ＜" & "　　" & Format(kmin, g_dec))
            Else
                resprint("両側確率Ｐ＝" & "　　" & Format(kmin, g_dec))
            End If
        Else
            If ndata <= 30 Then
                resprint("片側確率Ｐ＜" & "　　" & Format(kmin, g_dec))
            Else
                resprint("片側確率Ｐ＝" & "　　" & Format(kmin, g_dec))
            End If
        End If
        resprint("有意水準α＝" & "　　" & Format(gs_sigvalue, ""))        ' 6.4

        If kmin < gs_sigvalue Then
            resprint("Ｐ＜αより、分布は指定分布と異なるといえる。")
        Else
            ' With 30 or fewer records, P up to g_err0 above alpha is still reported as
            ' significant, because P is only a bound there.
            If kmin <= gs_sigvalue + g_err0 And ndata <= 30 Then   ' 6.4
                resprint("Ｐ＜αより、分布は指定分布と異なるといえる。")
            Else
                resprint("Ｐ≧αより、分布は指定分布と異なるといえない。")
            End If
        End If
        resprint("")

        g_restextcaption = "K-S 検定"

        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '-------------------------------------------------------------------------------
    '   分布の次元数のチェック
    '                                               0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function chk_dimension() As Integer

        ' Reports how many variables the distribution formula uses: 2 when X and Y both appear, 1
        ' for X alone, 0 otherwise, including Y without X.
        Dim st As String
        Dim p1 As Integer
        Dim p2 As Integer

        st = sdist
        ' The leading space lets an X at the very start of the expanded expression match the
        ' space-padded pattern.
        st = " " & set_expr(st)

        ' The X pattern needs spaces on both sides, while the Y pattern needs only a leading
        ' space.
        p1 = InStr(1, st, " X ", CompareMethod.Text)
        p2 = InStr(1, st, " Y", CompareMethod.Text)

        If (p1 <> 0 And p2 <> 0) Then
            chk_dimension = 2
        ElseIf (p1 <> 0 And p2 = 0) Then
            chk_dimension = 1
        Else
            chk_dimension = 0
        End If
    End Function

    '-------------------------------------------------------------------------------
    '   ヒストグラムを描画
    '                                   1.0 00/06/23
    '-------------------------------------------------------------------------------
    Private Sub disp_dhist()

        ' Draws the same histogram as cmdHistgram_Click but does not rebuild sdist. g_diststr
        ' below receives whatever change_distparam last produced.
        Dim i As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim rc As Integer       ' 戻り値

        Dim ndata As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nvar As Integer     ' 変数の数
        Dim data(,) As Double   ' 選択されたデータ

        Dim xi As Double        ' x
        Dim xe As Double        ' x+dx

        Dim fmt As String       ' 軸間隔の桁数

        On Error GoTo err_

        g_message = "ヒストグラムの描画に問題があります。"

        'データの入力と選択

        rc = stat_makedata(3)
        If rc = 1 Then
            Exit Sub
        End If

        'データのセットと計算

        If gs_varnumber <> 1 Then
            g_message = "変数を１つ選んで下さい。"
            GoTo err_
        End If

        nvar = gs_varnumber
        ndata = gs_recnumber(0)
        If ndata <= 0 Then
            g_message = "データをグリッドに入力して下さい。"
            GoTo err_
        End If

        ReDim data(ndata - 1, nvar - 1)
        For j = 0 To nvar - 1
            For i = 0 To ndata - 1
                data(i, j) = gs_data(i, j)
            Next i
        Next j

        '度数の集計
        rc = set_freq(ndata, nvar, data)
        If rc = 1 Then
            GoTo err_
        End If

        '描画
        If nvar = 1 Then
            If chkDisc.Checked = False Then
                g_resgraphcaption = "ヒストグラム " & gs_varname(0)
                g_graphtype = 4
            Else
                g_resgraphcaption = "離散ヒストグラム " & gs_varname(0)
                g_graphtype = 25
            End If
            g_resgraphrow = s_fdiv(0)
            g_resgraphcol = 1

            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

            xe = s_finit(0) + s_fdx(0) * g_resgraphrow  ' 6.5
            If xe > 100 Then    ' 6.5
                fmt = "0"
            ElseIf xe > 10 Then ' 6.5
                fmt = "0.0"
            ElseIf xe > 1 Then  ' 6.5
                fmt = "0.00"
            Else                ' 6.5
                fmt = "0.000"
            End If

            For i = 0 To g_resgraphrow - 1
                xi = s_finit(0) + s_fdx(0) * i
                xe = s_finit(0) + s_fdx(0) * (i + 1)
                g_resgraphdata(i + 1, 0) = xi   ' 6.3
                g_resgraphdata(i + 1, 1) = s_fdata(i, 0, 0)

            Next i

            ' Passes the current distribution string to the graph form along with the bin data.
            g_diststr = sdist       ' 6.4

            'データ数を表示
            ReDim gs_no(0)
            gs_no(0) = ndata

            'グラフ描画
            If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()      ' 6.5
            g_frmResultGraph = New frmResultGraph
            g_frmResultGraph.graph_seldist = 2 '6.8
            g_frmResultGraph.graph_dist = 1
            ' The refresh happens inside the single-variable branch, right after the graph form is
            ' created.
            g_frmResultGraph.pctGraph.Refresh()
        End If

        'フリーズの解除
        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    '-------------------------------------------------------------------------------
    '   密度関数描画
    '                                               0.1 99/09/21
    '-------------------------------------------------------------------------------
    Private Sub cmdDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisp.Click

        ' Draws the density itself, with no data. A one-variable continuous formula goes to
        ' frmFunc; a discrete one goes to the result graph as points.
        Dim rc As Integer   '戻り値

        On Error GoTo err_  ' 6.8

        g_message = "密度関数の表示に問題があります。"

        ' Rebuilds sdist first, because both the dimension check and the drawing read it.
        sdist = change_distparam()

        rc = chk_dimension()

        ' A result of 0 means the formula has no X, which is reported as an error. A result of 2
        ' draws nothing.
        If rc = 0 Then
            g_message = "密度関数に問題があります。"
            GoTo err_
        Else
            If rc = 1 Then  ' 次元が1の場合
                ' 6.8 ここから

                If chkDisc.Checked = False Then
                    'グラフ描画
                    If Not IsNothing(g_frmFunc) Then g_frmFunc.Dispose()
                    g_frmFunc = New frmFunc
                    g_frmFunc.txtFunc.Text = sdist
                    g_frmFunc.txtMinx.Text = txtMinx.Text
                    g_frmFunc.txtMaxx.Text = txtMaxx.Text
                    ' The function window's step is one tenth of the range, so 0..10 gives 1.
                    g_frmFunc.txtMesx.Text = Format((Val(txtMaxx.Text) - Val(txtMinx.Text)) / 10, "")    '6.3

                Else

                    ' Discrete density drawing uses graph type 28 and passes its range through
                    ' g_double and g_integer.
                    g_graphtype = 28
                    g_diststr = sdist       ' 6.4

                    g_double(0) = Val(txtMinx.Text)     ' 6.8
                    g_double(1) = Val(txtMaxx.Text)     ' 6.8
                    ' The point count is max - min + 1, so 0..12 gives 13 integer points.
                    g_integer(0) = g_double(1) - g_double(0) + 1 ' 6.8

                    'グラフ描画
                    If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()      ' 6.8
                    g_frmResultGraph = New frmResultGraph   ' 6.8
                    g_frmResultGraph.pctGraph.Refresh()

                End If

            End If
        End If
        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Clears only the two parameter boxes; the formula and range stay.
    ''' </summary>
    Private Sub cmdCls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCls.Click
        txtParam1.Text = ""
        txtParam2.Text = ""
    End Sub


    ''' <summary>
    ''' The p-p plot and the K-S test integrate a continuous density, so they are disabled while
    ''' discrete mode is on.
    ''' </summary>
    Private Sub chkDisc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDisc.CheckedChanged
        If chkDisc.Checked = True Then
            cmdPPPlot.Enabled = False
            cmdKS.Enabled = False
        Else
            cmdPPPlot.Enabled = True
            cmdKS.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Emptying these boxes makes the next set_freq call take its automatic-scale branch.
    ''' </summary>
    Private Sub BtnCls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCls.Click
        txtMinx.Text = ""
        txtMaxx.Text = ""
        txtDivx.Text = ""
    End Sub

    ''' <summary>
    ''' Computes a suggested histogram range and bin width from the data and writes them to the
    ''' three range boxes. Unlike the automatic branch in set_freq, this fixes those values for
    ''' later calls.
    ''' </summary>
    Private Sub BtnSetDiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetDiv.Click
        '-------------------------------------------------------------------------------
        '   データの範囲を調べ、処理しやすい値をヒストグラムの分割数として提示
        '                                               0.1 99/08/09
        '-------------------------------------------------------------------------------

        Dim i As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim rc As Integer       ' 戻り値

        Dim ndata As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nvar As Integer     ' 変数の数
        Dim data(,) As Double   ' 選択されたデータ

        Dim dmax As Double      ' 最大値
        Dim dmin As Double      ' 最小値
        Dim xdiv As Double      ' 微小量
        Dim nd As Integer

        On Error GoTo err_

        g_message = "計算に問題があります。"

        'データの入力と選択

        rc = stat_makedata(3)
        If rc = 1 Then
            Exit Sub
        End If

        'データのセットと計算

        If gs_varnumber <> 1 Then
            g_message = "変数を１つ選んで下さい。"
            GoTo err_
        End If

        nvar = gs_varnumber
        ndata = gs_recnumber(0)
        If ndata <= 0 Then
            g_message = "データをグリッドに入力して下さい。"
            GoTo err_
        End If

        ReDim data(ndata - 1, nvar - 1)
        For j = 0 To nvar - 1
            For i = 0 To ndata - 1
                data(i, j) = gs_data(i, j)
            Next i
        Next j

        ' Scans the single selected column for its minimum and maximum before asking
        ' stat_histscale for a scale.
        dmax = data(0, 0)
        dmin = data(0, 0)
        For i = 0 To ndata - 1
            If dmax < data(i, 0) Then
                dmax = data(i, 0)
            End If
            If dmin > data(i, 0) Then
                dmin = data(i, 0)
            End If
        Next i

        ' stat_histscale returns its scale through gs_init, gs_end and gs_ndiv, read immediately
        ' afterwards.
        rc = stat_histscale(dmin, dmax, ndata)
        If rc = 1 Then
            GoTo err_
        End If

        dmin = gs_init          ' 6.5
        dmax = gs_end    ' 6.5
        nd = gs_ndiv
        xdiv = (dmax - dmin) / nd

        ' 6.8 ここから

        If chkDisc.Checked = True Then
            ' Discrete mode forces unit width, matching set_freq's discrete branch.
            xdiv = 1
            nd = dmax - dmin + 1
        End If

        ' 6.8 ここまで


        txtMinx.Text = Format(dmin, "0.00")  ' 6.3
        ' Values are written with two decimals, and set_freq later reads the rounded text: a width
        ' of 0.125 becomes 0.13.
        txtMaxx.Text = Format(dmax, "0.00")  ' 6.3
        txtDivx.Text = Format(xdiv, "0.00")  ' 6.3

        Exit Sub

err_:

        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    '-------------------------------------------------------------------------------
    '   パラメータの最尤推定
    '                                   2.5 00/009/22
    '-------------------------------------------------------------------------------
    Private Sub BtnLHE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLHE.Click

        ' Estimates the chosen distribution's parameters, writes them into the parameter boxes
        ' and, for most families, shows a grid with standard errors and 95% limits. No branch
        ' exists for the standard normal or user-defined choices, so for those nothing is
        ' estimated and no grid is shown.
        Dim j As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim rc As Integer       ' 戻り値
        Dim np As Integer       ' サイクルの数
        Dim eparam(1) As Double ' 最尤推定値の標準誤差
        Dim param(1) As Double  ' 最尤推定値
        Dim pmat(1, 1) As Double    ' ｈｅｓｓｉｎ行列
        Dim label(1) As String  ' ラベル

        Dim bc As Integer   ' 分布表表示の有無

        On Error GoTo err_

        g_message = "計算に問題があります。"

        'データの入力と選択

        rc = stat_makedata(3)
        If rc = 1 Then
            Exit Sub
        End If

        'データのセットと計算

        If gs_varnumber <> 1 Then
            g_message = "変数を１つ選んで下さい。"
            GoTo err_
        End If

        ' np is how many parameter rows the grid shows, and bc is whether the grid appears at all.
        np = 1  ' パラメータの数

        bc = 0  ' 分布表表示なし

        If cmbSample.Text = "一様分布" Then

            ' Uniform bounds are the data minimum and maximum, with no standard errors, so bc
            ' stays 0.
            rc = est_unif(param)
            If rc = 1 Then
                GoTo err_
            End If
            txtParam1.Text = Format(param(0), g_dec)  ' 6.8
            txtParam2.Text = Format(param(1), g_dec)  ' 6.8
            ' bmax及びbminを利用するなら分布表を表示しない

        ElseIf cmbSample.Text = "正規分布" Then

            ' Two-parameter families set the grid labels to the letters their formula uses, so the
            ' grid rows match the parameter boxes.
            bc = 1
            np = 2  ' パラメータの数
            label(0) = "m"
            label(1) = "s"

            rc = est_norm(param, eparam)
            If rc = 1 Then
                GoTo err_
            End If
            txtParam1.Text = Format(param(0), g_dec)  ' 6.8
            txtParam2.Text = Format(param(1), g_dec)  ' 6.8

        ElseIf cmbSample.Text = "対数正規分布" Then

            bc = 1
            np = 2
            label(0) = "m"
            label(1) = "s"

            rc = est_lognorm(param, eparam)
            If rc = 1 Then
                GoTo err_
            End If
            txtParam1.Text = Format(param(0), g_dec)  ' 6.8
            txtParam2.Text = Format(param(1), g_dec) ' 6.8

        ElseIf cmbSample.Text = "χ2分布" Then

            ' Chi-square, F and t estimates are integer degrees of freedom found by grid search,
            ' written with no decimals and with no grid.
            rc = est_chi2(param)
            If rc = 1 Then
                GoTo err_
            End If
            txtParam1.Text = Format(param(0), "0") ' 6.3

        ElseIf cmbSample.Text = "Ｆ分布" Then

            rc = est_F(param)
            If rc = 1 Then
                GoTo err_
            End If
            txtParam1.Text = Format(param(0), "0") ' 6.3
            txtParam2.Text = Format(param(1), "0") ' 6.3

        ElseIf cmbSample.Text = "ｔ分布" Then

            rc = est_t(param)
            If rc = 1 Then
                GoTo err_
            End If
            txtParam1.Text = Format(param(0), "0") ' 6.3

        ElseIf cmbSample.Text = "ガンマ分布" Then

            bc = 1
            np = 2
            label(0) = "a"
            label(1) = "b"

            rc = est_gamma(param, eparam)
            If rc = 1 Then
                GoTo err_
            End If

            txtParam1.Text = Format(param(0), g_dec)  ' 6.8
            txtParam2.Text = Format(param(1), g_dec)  ' 6.8

        ElseIf cmbSample.Text = "逆ガンマ分布" Then

            bc = 1
            np = 2
            label(0) = "a"
            label(1) = "b"

            rc = est_igamma(param, eparam)
            If rc = 1 Then
                GoTo err_
            End If

            txtParam1.Text = Format(param(0), g_dec)  ' 6.8
            txtParam2.Text = Format(param(1), g_dec)  ' 6.8

        ElseIf cmbSample.Text = "ベータ分布" Then

            bc = 1
            np = 2
            label(0) = "a"
            label(1) = "b"

            rc = est_beta(param, eparam)
            If rc = 1 Then
                GoTo err_
            End If

            txtParam1.Text = Format(param(0), g_dec)  ' 6.8
            txtParam2.Text = Format(param(1), g_dec)  ' 6.8

        ElseIf cmbSample.Text = "ワイブル分布" Then

            bc = 1
            np = 2
            label(0) = "a"
            label(1) = "b"

            rc = est_weibull(param, eparam)
            If rc = 1 Then
                GoTo err_
            End If

            txtParam1.Text = Format(param(0), g_dec)  ' 6.8
            txtParam2.Text = Format(param(1), g_dec)  ' 6.8

        ElseIf cmbSample.Text = "指数分布" Then

            bc = 1
            np = 1
            label(0) = "λ"

            rc = est_exp(param, eparam)
            If rc = 1 Then
                GoTo err_
            End If

            txtParam1.Text = Format(param(0), g_dec)  ' 6.8

        ElseIf cmbSample.Text = "ポアソン分布" Then

            rc = est_poison(param)
            If rc = 1 Then
                GoTo err_
            End If

            txtParam1.Text = Format(param(0), g_dec)  ' 6.8

        ElseIf cmbSample.Text = "2項分布" Then

            ' Binomial: a value already in the n box is passed in as param(0) and kept. An empty
            ' box passes 0, which tells est_binom to estimate n as well.
            If txtParam1.Text = "" Then
                param(0) = 0
            Else
                param(0) = Val(txtParam1.Text)
            End If

            bc = 1
            np = 2
            label(0) = "n"
            label(1) = "p"

            ' est_binom returns n and p in param, and the boxes then get n without decimals and p
            ' with g_dec.
            rc = est_binom(param, eparam)
            If rc = 1 Then
                GoTo err_
            End If

            txtParam1.Text = Format(param(0), "0")
            txtParam2.Text = Format(param(1), g_dec)

        End If

        '度数分布表の印刷

        If bc = 1 Then
            ' One grid row per parameter with columns for the estimate, standard error, lower
            ' limit and upper limit.
            g_resgridrow = np
            g_resgridcol = 4

            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            g_resgriddata(0, 1) = "推定値"
            g_resgriddata(0, 2) = "標準誤差"
            g_resgriddata(0, 3) = "95.0%下限"
            g_resgriddata(0, 4) = "95.0%上限"


            For j = 0 To np - 1
                g_resgriddata(j + 1, 0) = label(j)
                g_resgriddata(j + 1, 1) = param(j)
                g_resgriddata(j + 1, 2) = eparam(j)
                ' The 95% limits are estimate ± 1.95996 × standard error, the two-sided normal
                ' quantile. An estimate of 5 with error 0.5 gives about 4.02 to 5.98.
                g_resgriddata(j + 1, 3) = param(j) - 1.95996 * eparam(j)
                g_resgriddata(j + 1, 4) = param(j) + 1.95996 * eparam(j)
            Next j

            g_resgridcaption = "推定値 " & gs_varname(0)

            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New frmResultGrid
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        End If

        Exit Sub

err_:

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    '-------------------------------------------------------------------------------
    '   パラメータの最尤推定（一様分布）
    '                                   2.5 00/09/22
    '                                   6.3 02/03/13 コピー
    '-------------------------------------------------------------------------------
    Private Function est_unif(ByRef par() As Double) As Integer


        ' Returns the data minimum and maximum as the uniform bounds. With no records the loop
        ' never runs and both stay 0.
        Dim i As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nda As Double   ' データの数

        Dim amin As Double  ' 最小値
        Dim amax As Double  ' 最大値

        On Error GoTo err_

        nda = gs_recnumber(0)
        For i = 0 To nda - 1
            If i = 0 Then
                amin = gs_data(i, 0)
                amax = gs_data(i, 0)
            Else
                If gs_data(i, 0) > amax Then    ' 6.3
                    amax = gs_data(i, 0)
                End If
                If gs_data(i, 0) < amin Then
                    amin = gs_data(i, 0)
                End If
            End If
        Next i

        ' par(0) is the lower bound a and par(1) the upper bound b, in the order of the uniform
        ' template.
        par(0) = amin
        par(1) = amax
        est_unif = 0

        Exit Function

err_:
        est_unif = 1
        g_message = "一様分布のパラメータ問題があります。(est_unif)"
    End Function


    '-------------------------------------------------------------------------------
    '   標準正規分布の計算
    '                                                   0.1 99/10/21
    '                                               6.8 01/08/22 親の変更
    '-------------------------------------------------------------------------------
    Private Function est_norm(ByRef param() As Double, ByRef eparam() As Double) As Integer

        ' Newton iteration on (mean, variance) for the normal log-likelihood. param(1) is a
        ' variance during the loop and is turned into a standard deviation only at the end.
        Dim i As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim k As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nc As Integer

        Dim param1(1) As Double
        Dim d1(1) As Double ' 1次導関数
        Dim d2(1, 1) As Double  ' 2次導関数
        Dim det As Double
        Dim dmat(1, 1) As Double

        Dim ns As Double    ' 平均の変化量
        Dim ss As Double    ' 分散の変化量

        On Error GoTo err_

        '--- サイクルの数
        ' 6.8 ( 最大平均対数尤度の差 < 0.001 or パラメータの誤差 < 0.01) or サイクルの数大
        nc = 1000

        '--- 初期値の設定

        Dim xsum As Double
        Dim x2sum As Double


        ' Starting values are 0.9 times the sample mean and 0.9 times the population variance, so
        ' the iteration starts below the sample estimates.
        xsum = 0 '  6.8
        x2sum = 0 '  6.8
        For i = 0 To gs_recnumber(0) - 1
            xsum = xsum + gs_data(i, 0)     '  6.3
            x2sum = x2sum + gs_data(i, 0) ^ 2
        Next i
        xsum = xsum / gs_recnumber(0)
        x2sum = x2sum / gs_recnumber(0) - xsum ^ 2 '6.8

        param(0) = xsum * 0.9   ' 平均   '1.0
        param(1) = x2sum * 0.9  ' 分散

        '初期値より大きい方が尤度が高くなる'1.0
        For j = 0 To nc - 1
            'パラメータの初期化
            param1(0) = param(0)
            param1(1) = param(1)

            '1次導関数の行列の初期化
            d1(0) = 0
            d1(1) = 0
            '2次導関数の行列の初期化
            d2(0, 0) = 0
            d2(0, 1) = 0
            d2(1, 0) = 0
            d2(1, 1) = 0
            '行列の作成
            For i = 0 To gs_recnumber(0) - 1
                ' Sums the residuals and squared residuals about the current mean. Both the
                ' gradient d1 and the matrix d2 are built from these two sums.
                d1(0) = d1(0) + (gs_data(i, 0) - param1(0))
                d1(1) = d1(1) + (gs_data(i, 0) - param1(0)) ^ 2
                d2(0, 1) = d2(0, 1) + (gs_data(i, 0) - param1(0))
                d2(1, 1) = d2(1, 1) + (gs_data(i, 0) - param1(0)) ^ 2
            Next i


            ' d1 becomes the gradient: Σ(x-m)/v for the mean and Σ(x-m)²/(2v²) - n/(2v) for the
            ' variance.
            d1(0) = d1(0) / param1(1)
            d1(1) = d1(1) / (2 * param1(1) ^ 2) - gs_recnumber(0) / param1(1) / 2
            d2(0, 0) = gs_recnumber(0) / param1(1)
            d2(0, 1) = d2(0, 1) / 2 / param1(1) ^ 2
            d2(1, 0) = d2(0, 1)
            d2(1, 1) = d2(1, 1) / param1(1) ^ 3 - gs_recnumber(0) / param1(1) ^ 2 / 2

            '逆行列の計算
            det = mat_inv(d2, 2, dmat)
            ' mat_inv returns the determinant. A zero determinant means no inverse, and the
            ' estimate ends with an error.
            If det = 0 Then
                GoTo err_
            End If

            '対数尤度が大きくなる方向にパラメータを更新
            For i = 0 To 1
                For k = 0 To 1
                    ' Each parameter moves by the inverse matrix times the gradient, one
                    ' Newton-type step.
                    param(i) = param(i) + dmat(i, k) * d1(k)
                Next k
            Next i

            '収束の判定
            ns = Math.Abs(param(0) - param1(0))
            ss = Math.Abs(param(1) - param1(1))

            ' Stops once the mean moves less than 0.00001 and the variance less than 0.001 in one
            ' step.
            If ns < 0.00001 And ss < 0.001 Then
                Exit For
            End If
        Next j

        ' A completed For loop leaves j equal to nc, so j >= nc means 1000 steps ran without
        ' converging.
        If j >= nc Then
            GoTo err_   '新たにnc回繰り返す
        End If

        'パラメータの誤差

        eparam(0) = (param(1) / gs_recnumber(0)) ^ 0.5  ' 平均 '6.3
        ' Standard errors are √(v/n) for the mean and √(v/(2n)) for the second parameter, both
        ' from the variance before its square root is taken. v = 4 and n = 100 give 0.2 and about
        ' 0.141.
        eparam(1) = (param(1) / 2 / gs_recnumber(0)) ^ 0.5  ' 分散

        ' Converts the variance to the standard deviation s that the formula uses, so v = 4
        ' becomes 2.
        param(1) = param(1) ^ (0.5)

        ' The function value is never set on success, so it returns the Integer default 0.
        Exit Function
err_:
        est_norm = 1
        g_message = "正規分布のパラメータの最尤推定に問題があります。(est_norm)"
    End Function

    '-------------------------------------------------------------------------------
    '   標準正規分布の対数のパラメータの計算
    '                                           0.1 99/10/21
    '                                           6.8 01/08/22 branch
    '-------------------------------------------------------------------------------
    Private Function est_lognorm(ByRef param() As Double, ByRef eparam() As Double) As Integer

        ' Closed-form lognormal estimates: the mean and population standard deviation of ln x,
        ' with no iteration.
        Dim i As Integer    ' ｲﾝﾃﾞｯｸｽ

        Dim param1(1) As Double ' パラメータ
        Dim d1(1) As Double ' 1次導関数
        Dim d2(1, 1) As Double  ' 2次導関数
        Dim dmat(1, 1) As Double

        Dim xsum As Double  ' ｘの累計
        Dim x2sum As Double

        On Error GoTo err_

        xsum = 0
        x2sum = 0
        For i = 0 To gs_recnumber(0) - 1
            ' Math.Log does not throw on non-positive input: zero gives negative infinity and a
            ' negative value gives NaN, and either flows into the sums.
            xsum = xsum + Math.Log(gs_data(i, 0))
            x2sum = x2sum + Math.Log(gs_data(i, 0)) ^ 2
        Next i
        xsum = xsum / gs_recnumber(0)
        x2sum = x2sum / gs_recnumber(0) - xsum ^ 2

        ' m is the mean of ln x and s the square root of the population variance of ln x.
        param(0) = xsum
        param(1) = x2sum ^ 0.5

        ' Standard errors follow the normal formulas applied to the logs: √(v/n) for m and
        ' √(v/(2n)) for s.
        eparam(0) = (x2sum / gs_recnumber(0)) ^ 0.5
        eparam(1) = (x2sum / 2 / gs_recnumber(0)) ^ 0.5

        Return 0

err_:
        est_lognorm = 1
        g_message = "標準正規分布のパラメータの最尤推定に問題があります。(est_lognorm)"

    End Function

    '-------------------------------------------------------------------------------
    '   χ２分布のパラメータの計算
    '                                           0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function est_chi2(ByRef param() As Double) As Integer

        ' Finds the integer degrees of freedom with the largest chi-square log-likelihood,
        ' searching near the sample mean.
        Dim i As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim ave As Double       ' 平均
        Dim dof As Double       ' 自由度

        Dim lmax As Double  ' 最大値
        Dim k1 As Double    ' 最大値をとる k
        Dim i1 As Double    ' 整数の始まり
        Dim i2 As Double    ' 整数の最後
        Dim j As Double     ' k の変化項   '6.3
        Dim ll As Double    ' 対数尤度
        Dim c0 As Double
        Dim c1 As Double

        On Error GoTo err_

        ave = 0

        '平均値の計算
        For i = 0 To gs_recnumber(0) - 1
            ave = ave + gs_data(i, 0)
        Next i
        ave = ave / gs_recnumber(0)
        ' The starting guess is the rounded sample mean, since a chi-square's mean equals its
        ' degrees of freedom; a mean of 4.3 gives 4.
        dof = Int(ave + 0.5)

        c1 = 0
        c0 = 0
        For i = 0 To gs_recnumber(0) - 1
            c1 = c1 + Math.Log(gs_data(i, 0))
            c0 = c0 + gs_data(i, 0)
        Next i

        ' Searches five either side of the guess, kept at 1 or above, so a guess of 4 searches 1
        ' to 9.
        i1 = dof - 5
        i2 = dof + 5

        '検索範囲の調整
        If i1 < 1 Then
            i1 = 1
        End If

        '第１近似解
        lmax = g_undefined
        k1 = i1

        For j = i1 To i2 '6.3

            ' Log-likelihood for n = j using the precomputed Σ ln x (c1) and Σ x (c0): (j/2 -
            ' 1)·c1 - c0/2 - (jN/2)·ln 2 - N·ln Γ(j/2).
            ll = (j / 2 - 1) * c1 - c0 / 2 - j * gs_recnumber(0) / 2 * Math.Log(2) - gs_recnumber(0) * Math.Log(gamma2(j / 2))  ' 6.8
            ' Ties keep the earlier, smaller j because only a strictly larger value replaces the
            ' best.
            If ll > lmax Then
                lmax = ll
                k1 = j
            End If
        Next j

        'パラメータの格納
        param(0) = k1    ' 6.3

        Return 0

err_:
        est_chi2 = 1
        g_message = "χ2分布のパラメータの最尤推定に問題があります。(est_chi2)"

    End Function

    '-------------------------------------------------------------------------------
    '   Ｆ分布のパラメータの計算
    '                                           0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function est_F(ByRef param() As Double) As Integer

        ' Grid search for the integer pair (n1, n2) with the largest F log-likelihood, centred on
        ' moment-based guesses.
        Dim i As Integer        ' ｲﾝﾃﾞｯｸｽ
        Dim ave As Double       ' 平均
        Dim flb As Double   ' 下限
        Dim fub As Double   ' 上限
        Dim llb As Double   ' 下限
        Dim lub As Double   ' 上限
        Dim c1 As Double
        Dim f0 As Double
        Dim l0 As Double

        Dim var As Double
        Dim ldv As Double
        Dim ll As Double    ' 対数尤度
        Dim lmax As Double  ' 最大値
        Dim fdl As Double   ' 最大値をとる k
        Dim ldl As Double   ' 最大値をとる k
        Dim df As Double    ' kの間隔
        Dim dl As Double    ' kの間隔

        On Error GoTo err_

        ave = 0
        var = 0
        '平均値の計算
        For i = 0 To gs_recnumber(0) - 1
            ave = ave + gs_data(i, 0)
            var = var + gs_data(i, 0) ^ 2
        Next i
        ave = ave / gs_recnumber(0)
        ' Unbiased sample variance, dividing by N - 1, rewritten from the sum of squares.
        var = var / (gs_recnumber(0) - 1) - ave ^ 2 * gs_recnumber(0) / (gs_recnumber(0) - 1)
        ' The F mean is n2/(n2 - 2), which solved for n2 gives 2·mean/(mean - 1); a mean of 1.25
        ' gives 10.
        l0 = 2 * ave / (ave - 1)
        ' n1 comes from the F variance formula using that n2 guess.
        f0 = 2 * l0 ^ 2 * (l0 - 2) / ((l0 - 2) ^ 2 * (l0 - 4) * var - 2 * l0 ^ 2)
        ' Negative guesses are replaced by 1. This happens after f0 has been computed from the
        ' original l0.
        If l0 < 0 Then
            l0 = 1
        End If
        If f0 < 0 Then
            f0 = 1
        End If
        ' The search covers 20 either side of each guess, clamped at 1, so up to 41 × 41 pairs are
        ' tried.
        flb = Int(f0 + 0.5) - 20
        fub = Int(f0 + 0.5) + 20
        llb = Int(l0 + 0.5) - 20
        lub = Int(l0 + 0.5) + 20


        '検索範囲の調整
        If flb < 1 Then
            flb = 1
        End If
        If llb < 1 Then
            llb = 1
        End If

        c1 = 0
        For i = 0 To gs_recnumber(0) - 1
            c1 = c1 + Math.Log(gs_data(i, 0))
        Next i


        lmax = g_undefined
        fdl = flb
        ldl = llb
        ' Each pair needs a fresh Σ ln(1 + x·n1/n2), so the cost grows with pairs times records.
        For df = flb To fub
            For dl = llb To lub
                ldv = 0
                For i = 0 To gs_recnumber(0) - 1
                    ldv = ldv + Math.Log(1 + gs_data(i, 0) * df / dl)
                Next i
                ' F log-likelihood for the pair: (n1/2 - 1)·Σ ln x - (n1 + n2)/2·Σ ln(1 + x n1/n2)
                ' + (n1 N/2)·ln(n1/n2) - N·ln B(n1/2, n2/2).
                ll = (df / 2 - 1) * c1 - (df + dl) / 2 * ldv + df * gs_recnumber(0) / 2 * Math.Log(df / dl) - gs_recnumber(0) * Math.Log(beta(df / 2, dl / 2))  ' 6.8
                If ll > lmax Then
                    lmax = ll
                    fdl = df
                    ldl = dl
                End If
            Next dl
        Next df

        ' param(0) is n1 and param(1) is n2, matching the two parameter boxes.
        param(0) = fdl
        param(1) = ldl

        Return 0

err_:
        est_F = 1
        g_message = "F分布のパラメータの最尤推定に問題があります。(est_F)"
    End Function

    '-------------------------------------------------------------------------------
    '   ｔ分布のパラメータの計算
    '                                           0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function est_t(ByRef param() As Double) As Integer

        ' Grid search for the integer degrees of freedom of a t distribution centred at zero,
        ' started from the sample variance.
        Dim i As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim dml As Double   '不偏分散の平均
        Dim smlx As Double      'σｌｏｇｘ
        Dim lb As Double    ' 下限
        Dim ub As Double    ' 上限
        Dim sdv As Double   ' 残差平方和
        Dim ll As Double    ' 対数尤度
        Dim lmax As Double  ' 対数尤度の最大値
        Dim dl As Double   ' 対数尤度の最大値をとるｎ
        Dim df As Double    ' nの増分

        On Error GoTo err_

        dml = 0
        smlx = 0
        For i = 0 To gs_recnumber(0) - 1
            dml = dml + gs_data(i, 0)
            smlx = smlx + gs_data(i, 0) ^ 2
        Next i
        ' Despite its name, smlx becomes the unbiased sample variance two lines below.
        dml = dml / gs_recnumber(0)

        '不偏分散
        smlx = smlx / (gs_recnumber(0) - 1) - dml ^ 2 * gs_recnumber(0) / (gs_recnumber(0) - 1)

        '第１近似値
        lb = 2 * smlx / (smlx - 1)
        ' A t variance is n/(n - 2), so n = 2v/(v - 1); v = 1.5 gives 6, searched from 1 to 11.
        lb = Int(lb + 0.5)
        '検索範囲の設定
        ub = lb + 5
        lb = lb - 5
        ' The lower search bound is kept at 1 or above.
        If lb < 1 Then
            lb = 1
        End If

        lmax = g_undefined
        dl = lb
        For df = lb To ub
            sdv = 0
            For i = 0 To gs_recnumber(0) - 1
                ' Uses x² directly with no mean subtracted, so the likelihood is that of a t
                ' distribution centred at zero.
                sdv = sdv + Math.Log(1 + gs_data(i, 0) ^ 2 / df)
            Next i
            ' Log-likelihood for n = df: -(df + 1)/2 · Σ ln(1 + x²/df) + N·ln(Γ((df+1)/2) /
            ' √(df·π) / Γ(df/2)).
            ll = (-(df + 1) / 2) * sdv + gs_recnumber(0) * Math.Log(gamma2((df + 1) / 2) / (df * 3.14159265358979) ^ (0.5) / gamma2(df / 2))  ' 6.8
            If ll > lmax Then
                lmax = ll
                dl = df
            End If
        Next df
        param(0) = dl

        Return 0
err_:
        est_t = 1
        g_message = "t分布のパラメータの最尤推定に問題があります。(est_t)"
    End Function

    '-------------------------------------------------------------------------------
    '   ガンマ分布のパラメータの計算
    '                                           0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function est_gamma(ByRef par() As Double, ByRef epar() As Double) As Integer

        ' Newton iteration for gamma shape a (par(0)) and scale b (par(1)), using numeric
        ' derivatives of gamma2 through difgamma.
        Dim i As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim k As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nd As Double   ' データの数

        Dim param(1) As Double ' パラメータ
        Dim d1(1) As Double ' 1次導関数
        Dim d2(1, 1) As Double  ' 2次導関数
        Dim det As Double
        Dim dmat(1, 1) As Double
        Dim ncycle As Integer   ' サイクルの数

        Dim xvar As Double  ' ｘの変化量
        Dim yvar As Double  ' ｙの変化量

        Dim xsum As Double  ' ｘの累計
        Dim ysum As Double  ' ｙの累計

        On Error GoTo err_

        nd = gs_recnumber(0)
        xsum = 0
        ysum = 0

        For i = 0 To nd - 1
            ' A zero value stops the estimate with its own message, because Σ ln x would be
            ' undefined. Negative values are not checked here.
            If gs_data(i, 0) = 0 Then   ' 6.8
                g_message = "データ中に0があるため計算できませんでした。(est_gamma)"
                Return 1
            End If
            xsum = xsum + gs_data(i, 0)
            ysum = ysum + Math.Log(gs_data(i, 0))
        Next i
        ncycle = 10000

        ' Both parameters start at 0.5, and par is updated in place at each step.
        par(0) = 0.5
        par(1) = 0.5
        For i = 0 To ncycle - 1
            'パラメータの初期化
            param(0) = par(0)
            param(1) = par(1)
            '1次導関数の行列の初期化
            d1(0) = ysum - nd * Math.Log(param(1)) - nd * difgamma(param(0), 1) / gamma2(param(0))      ' 6.8
            ' Scale derivative of the log-likelihood: Σx/b² - n·a/b. The shape derivative above
            ' uses Γ'(a)/Γ(a) from central differences.
            d1(1) = xsum / param(1) ^ 2 - nd * param(0) / param(1)  ' 6.8
            '2次導関数の行列の初期化
            d2(0, 0) = nd * (difgamma(param(0), 2) / gamma2(param(0)) - difgamma(param(0), 1) ^ 2 / gamma2(param(0)) ^ 2)  ' 6.8
            ' The remaining terms of the matrix; mat_inv inverts it and the step is the inverse
            ' times the gradient.
            d2(0, 1) = nd / param(1)
            d2(1, 0) = d2(0, 1)
            d2(1, 1) = 2 * xsum / param(1) ^ 3 - nd * param(0) / param(1) ^ 2

            '逆行列の計算
            det = mat_inv(d2, 2, dmat)
            ' A zero determinant ends the estimate with an error instead of taking a step.
            If det = 0 Then
                GoTo err_
            End If

            '対数尤度が大きくなる方向にパラメータを更新
            For j = 0 To 1
                For k = 0 To 1
                    ' Adds the product of the inverse matrix and the gradient to each parameter.
                    par(j) = par(j) + dmat(j, k) * d1(k)
                Next k
            Next j

            '収束の判定
            xvar = Math.Abs(par(0) - param(0))
            yvar = Math.Abs(par(1) - param(1))

            ' Stops once both parameters change by less than 0.0001 in one step.
            If xvar < 0.0001 And yvar < 0.0001 Then
                Exit For
            End If
        Next i

        ' i equals ncycle only if all 10000 steps ran without meeting the tolerance.
        If i >= ncycle Then
            GoTo err_   '新たにnc回繰り返す
        End If

        'パラメータの誤差
        epar(0) = dmat(0, 0) ^ (0.5)
        ' Standard errors are square roots of the diagonal of the inverse matrix from the last
        ' step.
        epar(1) = dmat(1, 1) ^ (0.5)


        Return 0

err_:
        est_gamma = 1
        g_message = "ガンマ分布のパラメータの最尤推定に問題があります。(est_gamma)"
    End Function

    '-------------------------------------------------------------------------------
    '   パラメータの最尤推定（ガンマ関数の導関数）
    '                                   2.5 00/09/25
    '-------------------------------------------------------------------------------
    Private Function difgamma(ByVal a As Double, ByVal n As Integer) As Double
        ' Numeric first (n = 1) or second (n = 2) derivative of gamma2 at a. Any other n returns
        ' 0.
        Dim h As Double     ' 刻み幅

        ' Non-positive a returns g_undefined without evaluating gamma2.
        If a <= 0 Then
            difgamma = g_undefined
            Exit Function
        End If

        ' The step is 0.0001. The first derivative uses points h/2 either side, and the second
        ' uses a ± h with the centre point.
        h = 0.0001
        If n = 1 Then
            ' Central difference (Γ(a + h/2) - Γ(a - h/2)) / h.
            difgamma = (gamma2(a + h / 2) - gamma2(a - h / 2)) / h ' 6.8
        ElseIf n = 2 Then
            ' Second difference (Γ(a + h) + Γ(a - h) - 2Γ(a)) / h².
            difgamma = (gamma2(a + h) + gamma2(a - h) - 2 * gamma2(a)) / h ^ 2 ' 6.8
        End If
    End Function

    '-------------------------------------------------------------------------------
    '   逆ガンマ分布のパラメータの計算
    '                                       1.0 2000/08/22
    '-------------------------------------------------------------------------------
    Private Function est_igamma(ByRef par() As Double, ByRef epar() As Double) As Integer

        ' Newton iteration for the inverse-gamma shape a (par(0)) and scale b (par(1)), with the
        ' same structure as est_gamma but built on sums of 1/x.
        Dim i As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim k As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nd As Double   ' データの数

        Dim param(1) As Double ' パラメータ
        Dim d1(1) As Double ' 1次導関数
        Dim d2(1, 1) As Double  ' 2次導関数
        Dim det As Double
        Dim dmat(1, 1) As Double
        Dim ncycle As Integer   ' サイクルの数

        Dim xvar As Double  ' ｘの変化量
        Dim yvar As Double  ' ｙの変化量

        Dim xsum As Double  ' ｘの累計
        Dim ysum As Double  ' ｙの累計

        On Error GoTo err_

        nd = gs_recnumber(0)
        xsum = 0
        ysum = 0

        For i = 0 To nd - 1
            ' Zero data would make 1/x and ln x undefined, so the estimate stops with its own
            ' message.
            If gs_data(i, 0) = 0 Then   ' 6.8
                g_message = "データ中に0があるため計算できませんでした。(est_igamma)"
                Return 1
            End If
            ' xsum holds Σ 1/x and ysum Σ ln x; these two sums are all the derivatives need.
            xsum = xsum + 1 / gs_data(i, 0)
            ysum = ysum + Math.Log(gs_data(i, 0))
        Next i
        ncycle = 10000

        par(0) = 0.5
        par(1) = 0.5

        For i = 0 To ncycle - 1

            'パラメータの初期化
            param(0) = par(0)
            param(1) = par(1)

            '1次導関数の行列の初期化
            d1(0) = -ysum + nd * Math.Log(param(1)) - nd * difgamma(param(0), 1) / gamma2(param(0))     ' 6.3
            ' Scale derivative -Σ(1/x) + n·a/b; its root gives b = n·a / Σ(1/x).
            d1(1) = -xsum + nd * param(0) / param(1)

            '2次導関数の行列の初期化
            d2(0, 0) = nd * (difgamma(param(0), 2) / gamma2(param(0)) - difgamma(param(0), 1) ^ 2 / gamma2(param(0)) ^ 2) ' 6.3
            d2(0, 1) = -nd / param(1)
            d2(1, 0) = d2(0, 1)
            d2(1, 1) = nd * param(0) / param(1) ^ 2

            '逆行列の計算
            det = mat_inv(d2, 2, dmat)
            ' As in the other Newton estimators, a singular matrix ends the estimate with an
            ' error.
            If det = 0 Then
                GoTo err_
            End If

            '対数尤度が大きくなる方向にパラメータを更新
            For j = 0 To 1
                For k = 0 To 1
                    par(j) = par(j) + dmat(j, k) * d1(k)
                Next k
            Next j
            '収束の判定

            xvar = Math.Abs(par(0) - param(0))
            yvar = Math.Abs(par(1) - param(1))
            If xvar < 0.0001 And yvar < 0.0001 Then
                Exit For
            End If
        Next i

        If i >= ncycle Then
            GoTo err_   '新たにnc回繰り返す
        End If

        'パラメータの誤差
        epar(0) = dmat(0, 0) ^ (0.5)
        ' Standard errors come from the diagonal of the last inverse, exactly as in est_gamma.
        epar(1) = dmat(1, 1) ^ (0.5)

        Return 0

err_:

        est_igamma = 1
        g_message = "逆ガンマ分布のパラメータの最尤推定に問題があります。(est_igamma)"

    End Function

    '-------------------------------------------------------------------------------
    '   ベータ分布のパラメータの計算
    '                                           0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function est_beta(ByRef par() As Double, ByRef epar() As Double) As Integer

        ' Newton iteration for beta shape parameters a and b, with derivatives of the beta
        ' function taken numerically through difbeta.
        Dim i As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim k As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nd As Double   ' データの数

        Dim param(1) As Double ' パラメータ
        Dim d1(1) As Double ' 1次導関数
        Dim d2(1, 1) As Double  ' 2次導関数
        Dim det As Double
        Dim dmat(1, 1) As Double
        Dim ncycle As Integer   ' サイクルの数


        Dim xvar As Double  ' ｘの変化量
        Dim yvar As Double  ' ｙの変化量

        Dim xsum As Double  ' ｘの累計
        Dim ysum As Double  ' ｙの累計
        Dim yp As Double    ' 対数qの期待値

        On Error GoTo err_

        nd = gs_recnumber(0)
        xsum = 0
        ysum = 0
        yp = 0

        For i = 0 To nd - 1

            ' Every value must lie strictly between 0 and 1, or ln x and ln(1 - x) would be
            ' undefined.
            If gs_data(i, 0) <= 0 Then  ' 6.8
                g_message = "0以下のデータがあるため計算できませんでした。(est_beta)"
                Return 1
            End If
            If gs_data(i, 0) >= 1 Then
                g_message = "1以上のデータがあるため計算できませんでした。(est_beta)"
                Return 1
            End If
            xsum = xsum + gs_data(i, 0)
            ysum = ysum + Math.Log(gs_data(i, 0))
            yp = yp + Math.Log(1 - gs_data(i, 0))
        Next i
        ' xsum is turned into the sample mean here; none of the derivative terms below read it.
        xsum = xsum / nd
        ncycle = 10000

        par(0) = 0.5
        par(1) = 0.5
        ' This loop's upper bound is ncycle itself, one more than in the other estimators, so the
        ' later i >= ncycle check is also met when convergence happens on the final pass.
        For i = 0 To ncycle
            'パラメータの初期化
            param(0) = par(0)
            param(1) = par(1)

            '1次導関数の行列の初期化
            d1(0) = ysum - nd * difbeta(param(0), param(1), 1) / beta(param(0), param(1))
            ' Gradient terms Σ ln x - n·B_a/B and Σ ln(1 - x) - n·B_b/B, where B_a and B_b are the
            ' partial derivatives of B(a, b).
            d1(1) = yp - nd * difbeta(param(0), param(1), 2) / beta(param(0), param(1))

            '2次導関数の行列の初期化
            d2(0, 0) = nd * (difbeta(param(0), param(1), 11) / beta(param(0), param(1)) - difbeta(param(0), param(1), 1) ^ 2 / beta(param(0), param(1)) ^ 2)
            ' The mixed matrix entry uses difbeta code 12; codes 11 and 22 supply the diagonal
            ' entries.
            d2(0, 1) = nd * (difbeta(param(0), param(1), 12) / beta(param(0), param(1)) - difbeta(param(0), param(1), 1) * difbeta(param(0), param(1), 2) / beta(param(0), param(1)) ^ 2)
            d2(1, 0) = d2(0, 1)
            d2(1, 1) = nd * (difbeta(param(0), param(1), 22) / beta(param(0), param(1)) - difbeta(param(0), param(1), 2) ^ 2 / beta(param(0), param(1)) ^ 2)

            '逆行列の計算
            det = mat_inv(d2, 2, dmat)
            If det = 0 Then
                GoTo err_
            End If

            '対数尤度が大きくなる方向にパラメータを更新
            For j = 0 To 1
                For k = 0 To 1
                    par(j) = par(j) + dmat(j, k) * d1(k)
                Next k
            Next j
            '収束の判定

            xvar = Math.Abs(par(0) - param(0))
            yvar = Math.Abs(par(1) - param(1))
            If xvar < 0.0001 And yvar < 0.0001 Then
                Exit For
            End If
        Next i
        ' Same convergence test as the other estimators; standard errors again come from the last
        ' inverse.
        If i >= ncycle Then
            GoTo err_   '新たにnc回繰り返す
        End If

        'パラメータの誤差
        epar(0) = dmat(0, 0) ^ (0.5)
        epar(1) = dmat(1, 1) ^ (0.5)

        Return 0

err_:
        est_beta = 1
        g_message = "ベータ分布のパラメータの最尤推定に問題があります。(est_beta)"
    End Function

    '-------------------------------------------------------------------------------
    '   ベータ関数の導関数
    '                                           0.1 99/10/19
    '-------------------------------------------------------------------------------
    Private Function difbeta(ByVal a As Double, ByVal b As Double, ByVal n As Integer) As Double
        ' Numeric derivatives of B(a, b): code 1 by a, 2 by b, 11 and 22 second derivatives, 12
        ' and 21 the mixed derivative. Any other code returns 0.
        Dim ha As Double     ' 刻み幅
        Dim hb As Double     ' 刻み幅

        ' Non-positive arguments return g_undefined without evaluating beta.
        If a <= 0 Or b <= 0 Then
            difbeta = g_undefined
            Exit Function
        End If

        ha = 0.0001
        hb = 0.0001

        If n = 1 Then
            ' First derivatives are central differences with half-steps either side of the point.
            difbeta = (beta(a + ha / 2, b) - beta(a - ha / 2, b)) / ha   '1.1
        ElseIf n = 2 Then
            difbeta = (beta(a, b + hb / 2) - beta(a, b - hb / 2)) / hb   '1.1
        ElseIf n = 11 Then
            ' Second derivative in a: (B(a + h, b) + B(a - h, b) - 2B(a, b)) / h².
            difbeta = (beta(a + ha, b) + beta(a - ha, b) - 2 * beta(a, b)) / ha ^ 2  '1.1
        ElseIf n = 12 Then  '1.1
            ' Mixed derivative from four corner points at half-steps in both a and b; codes 12 and
            ' 21 use the same formula.
            difbeta = (beta(a + ha / 2, b + hb / 2) + beta(a - ha / 2, b - hb / 2) - beta(a + ha / 2, b - hb / 2) - beta(a - ha / 2, b + hb / 2)) / ha / hb
        ElseIf n = 21 Then  '1.1
            difbeta = (beta(a + ha / 2, b + hb / 2) + beta(a - ha / 2, b - hb / 2) - beta(a + ha / 2, b - hb / 2) - beta(a - ha / 2, b + hb / 2)) / ha / hb
        ElseIf n = 22 Then  '1.1
            difbeta = (beta(a, b + hb) + beta(a, b - hb) - 2 * beta(a, b)) / ha ^ 2
        End If
    End Function

    '-------------------------------------------------------------------------------
    '   ワイブル分布のパラメータの計算
    '                                           0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function est_weibull(ByRef par() As Double, ByRef epar() As Double) As Integer

        ' Newton iteration for the Weibull shape a (par(0)) and a second parameter θ (par(1)),
        ' where e^θ multiplies Σ x^a. After convergence θ is turned into the scale b.
        Dim i As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim j As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim k As Integer    ' ｲﾝﾃﾞｯｸｽ
        Dim nd As Double
        Dim xsum As Double      'σｌｏｇｘ

        Dim param(1) As Double ' パラメータ
        Dim d1(1) As Double ' 1次導関数
        Dim d2(1, 1) As Double  ' 2次導関数
        Dim det As Double
        Dim dmat(1, 1) As Double
        Dim ncycle As Integer   ' サイクルの数

        Dim xvar As Double  ' ｘの変化量
        Dim yvar As Double  ' ｙの変化量

        Dim xxsum As Double
        Dim xlsum As Double
        Dim xlxsum As Double
        Dim xbeta As Double

        On Error GoTo err_

        nd = gs_recnumber(0)
        xsum = 0

        For i = 0 To nd - 1
            ' Values must be positive because both ln x and x^a are taken.
            If gs_data(i, 0) <= 0 Then  ' 6.8
                g_message = "0以下のデータがあるため計算できませんでした。(est_weibull)"
                Return 1
            End If
            xsum = xsum + Math.Log(gs_data(i, 0))
        Next i
        ncycle = 10000

        '初期値の設定
        par(0) = 2
        ' Both parameters start at 2.
        par(1) = 2
        For i = 0 To ncycle - 1

            'パラメータの二重代入
            param(0) = par(0)
            param(1) = par(1)

            'データの和の計算
            xxsum = 0
            xlsum = 0
            xlxsum = 0
            For j = 0 To nd - 1
                ' For the current shape a these sums hold Σ x^a, Σ ln x·x^a and Σ (ln x)²·x^a, and
                ' the gradient and matrix are built from them.
                xxsum = xxsum + (gs_data(j, 0) ^ param(0))  '6.3
                xlxsum = xlxsum + Math.Log(gs_data(j, 0)) * gs_data(j, 0) ^ param(0)    '6.3
                xlsum = xlsum + Math.Log(gs_data(j, 0)) ^ 2 * gs_data(j, 0) ^ param(0)  '6.3
            Next j

            '1次偏導関数の行列の初期化
            xbeta = Math.Exp(param(1))
            ' With β = e^θ the log-likelihood is n ln a + nθ + (a - 1)Σ ln x - β Σ x^a. Its
            ' derivatives are Σ ln x - β Σ x^a ln x + n/a for a and n - β Σ x^a for θ.
            d1(0) = xsum - xbeta * xlxsum + nd / param(0)  ' 6.3
            d1(1) = -xbeta * xxsum + nd    ' 6.3

            '2次偏導関数の行列
            d2(0, 0) = xbeta * xlsum + nd / (param(0) ^ 2) ' 6.3
            ' The negated second derivatives, so adding the inverse times the gradient moves
            ' uphill.
            d2(0, 1) = xbeta * xlxsum
            d2(1, 0) = d2(0, 1)
            d2(1, 1) = xbeta * xxsum

            '逆行列の計算
            det = mat_inv(d2, 2, dmat)
            If det = 0 Then
                GoTo err_
            End If

            '対数尤度が大きくなる方向にパラメータを更新
            For j = 0 To 1
                For k = 0 To 1
                    par(j) = par(j) + dmat(j, k) * d1(k)
                Next k
            Next j

            '収束の判定
            xvar = Math.Abs(par(0) - param(0))
            yvar = Math.Abs(par(1) - param(1))
            If xvar < 0.0001 And yvar < 0.0001 Then
                Exit For
            End If
        Next i

        ' After convergence, since e^θ = b^(-a), the scale is b = exp(-θ/a), and par(1) is
        ' replaced by that. The sums used afterwards are the ones computed in the last step.
        If i >= ncycle Then
            GoTo err_   '新たにnc回繰り返す
        End If

        'パラメータの誤差
        par(1) = Math.Exp(-par(1) / par(0)) 'ここで、誤差計算の近似からのもの！

        'eparam の計算

        Dim x1 As Double
        Dim x2 As Double
        Dim y1 As Double

        x1 = par(0)
        x2 = par(1)
        y1 = Math.Log(x2)
        xbeta = x2 ^ (-x1)  ' 6.3

        ' The matrix is rebuilt in terms of (a, b) to get standard errors for the scale the user
        ' sees rather than for θ.
        d2(0, 0) = (y1 ^ 2) * xbeta * xxsum - 2 * y1 * xbeta * xlxsum + xbeta * xlsum + nd / x1 ^ 2
        d2(0, 1) = -(1 - x1 * y1) * xbeta / x2 * xxsum - x1 * xbeta / x2 * xlxsum + nd / x2
        d2(1, 0) = d2(0, 1)

        d2(1, 1) = x1 * (x1 + 1) * xbeta / x2 ^ 2 * xxsum - nd * x1 / x2 ^ 2

        det = mat_inv(d2, 2, dmat)

        ' Standard errors are square roots of the diagonal of that inverse.
        epar(0) = dmat(0, 0) ^ (0.5)
        epar(1) = dmat(1, 1) ^ (0.5)

        Return 0
err_:
        est_weibull = 1
        g_message = "ワイブル分布のパラメータの最尤推定に問題があります。(est_weibull)"
    End Function

    '-------------------------------------------------------------------------------
    '   指数分布のパラメータの計算
    '                                           0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function est_exp(ByRef par() As Double, ByRef epar() As Double) As Integer

        ' Newton iteration for the exponential rate λ. The score n/λ - Σx has its root at λ =
        ' n/Σx.
        Dim i As Integer    ' ｲﾝﾃﾞｯｸｽ

        Dim dx As Double        ' 大きいβ
        Dim fdsm As Double      'σｌｏｇｘ

        Dim ll As Double    ' 対数尤度
        Dim dl As Double
        Dim ndata As Double
        Dim ncycle As Integer    ' サイクルの数
        Dim j As Double     ' パラメータの変化量

        Dim param(0) As Double

        On Error GoTo err_

        ndata = gs_recnumber(0)
        fdsm = 0
        For i = 0 To ndata - 1
            ' Only negative values are rejected; zero is allowed.
            If gs_data(i, 0) < 0 Then   ' 6.8
                g_message = "0未満のデータがあるため計算できませんでした。(est_exp)"
                Return 1
            End If
            fdsm = fdsm + gs_data(i, 0)
        Next i

        ncycle = 10000 ''1.0 2002/06/05

        '初期値の設定
        par(0) = 0.1
        ' Each step works out to λ ← 2λ - λ²·mean. With mean 0.5 and the start 0.1 the first step
        ' gives 0.195, moving toward 2.
        For i = 0 To ncycle - 1

            param(0) = par(0)

            '1階偏導関数
            ll = ndata / param(0) - fdsm

            '2階偏導関数
            dl = ndata / param(0) ^ 2

            '逆行列
            dx = 1 / dl

            'パラメータの修正
            par(0) = par(0) + dx * ll

            '収束の判定
            j = Math.Abs(par(0) - param(0))
            ' Stops once λ changes by less than 0.0001.
            If j < 0.0001 Then
                Exit For
            End If
        Next i
        ' i equals ncycle only when all steps ran without converging.
        If i >= ncycle Then
            GoTo err_
        End If

        'パラメータの誤差

        epar(0) = dx ^ (0.5)

        Return 0
err_:
        est_exp = 1
        g_message = "指数分布のパラメータの最尤推定に問題があります。(est_exp)"

    End Function

    '-------------------------------------------------------------------------------
    '   ポアソン分布のパラメータの計算
    '                                           0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function est_poison(ByRef par() As Double) As Integer

        ' Newton iteration for the Poisson mean λ. The score -n + Σx/λ has its root at the sample
        ' mean.
        Dim i As Integer

        Dim dx As Double        ' 大きいβ
        Dim fdsm As Double      'σｌｏｇｘ

        Dim ll As Double    ' 対数尤度
        Dim dl As Double
        Dim ndata As Double
        Dim ncycle As Integer    ' サイクルの数
        Dim j As Double     ' パラメータの変化量

        Dim param(0) As Double

        On Error GoTo err_

        ndata = gs_recnumber(0)
        fdsm = 0
        For i = 0 To ndata - 1
            ' Negative counts are rejected; zero counts are allowed.
            If gs_data(i, 0) < 0 Then   ' 6.8
                g_message = "0未満のデータがあるため計算できませんでした。(est_poison)"
                Return 1
            End If
            fdsm = fdsm + gs_data(i, 0)
        Next i
        ncycle = 10000 ''1.0 2002/06/05

        '初期値の設定
        par(0) = 0.1

        ' Each step works out to λ ← 2λ - λ²/mean. With mean 4 and the start 0.1 the first step
        ' gives 0.1975.
        For i = 0 To ncycle - 1

            '仮パラメータに入力
            param(0) = par(0)

            '1階偏導関数
            ll = -ndata + fdsm / param(0)

            '2階偏導関数
            dl = fdsm / param(0) ^ 2

            '逆行列
            dx = 1 / dl

            '新しいパラメータの設定
            par(0) = par(0) + dx * ll

            '収束の判定
            j = Math.Abs(par(0) - param(0))
            If j < 0.0001 Then
                Exit For
            End If
        Next i
        If i >= ncycle Then
            GoTo err_
        End If
        ' Only the estimate is returned; no standard error is produced for this family.
        est_poison = 0
        Exit Function
err_:
        est_poison = 1
        g_message = "ポアソン分布のパラメータの最尤推定に問題があります。(est_poison)"
    End Function

    '-------------------------------------------------------------------------------
    '   ２項分布分布のパラメータの計算
    '                                           0.1 99/08/26
    '-------------------------------------------------------------------------------
    Private Function est_binom(ByRef par() As Double, ByRef epar() As Double) As Integer

        ' Binomial estimate: n is either taken as given or estimated by moments, then p is found
        ' by Newton iteration.
        Dim i As Integer        ' ｲﾝﾃﾞｯｸｽ

        Dim dx As Double        ' 大きいβ

        Dim ll As Double    ' 対数尤度
        Dim dl As Double
        Dim ndata As Double
        Dim ncycle As Integer    ' サイクルの数
        Dim j As Double     ' パラメータの変化量

        Dim param(1) As Double

        Dim xavg As Double
        Dim xvar As Double
        Dim dsum As Double
        Dim x2sum As Double
        Dim dmax As Integer

        On Error GoTo err_

        ndata = gs_recnumber(0)
        dsum = 0
        x2sum = 0
        dmax = 0
        For i = 0 To ndata - 1
            If gs_data(i, 0) < 0 Then   ' 6.8
                g_message = "0未満のデータがあるため計算できませんでした。(est_binom)"
                Return 1
            End If
            dsum = dsum + gs_data(i, 0)   ' 6.3
            x2sum = x2sum + gs_data(i, 0) ^ 2   ' 6.3
            If gs_data(i, 0) > dmax Then
                dmax = gs_data(i, 0)
            End If
        Next i
        xavg = dsum / ndata
        ' Unbiased sample variance, used only when n has to be estimated.
        xvar = x2sum / (ndata - 1) - xavg ^ 2 * ndata / (ndata - 1)

        ' A positive n passed in is kept, and must be at least the largest observation.
        If par(0) > 0 Then  ' 1.0
            If dmax > par(0) Then
                g_message = "n の設定に問題があります。(est_binom)"
                Return 1
            End If
            ncycle = 10000 ''1.0 2002/06/05

            '初期値の設定
            par(1) = 0.5

            ' x2sum is reused to hold the total failures n·N - Σx, and the score for p is Σx/p -
            ' failures/(1 - p).
            x2sum = ndata * par(0) - dsum
            For i = 0 To ncycle - 1

                param(1) = par(1)

                '1階偏導関数
                ll = dsum / param(1) - x2sum / (1 - param(1))

                '2階偏導関数
                dl = dsum / param(1) ^ 2 + x2sum / (1 - param(1)) ^ 2

                '逆行列
                dx = 1 / dl

                '新しいパラメータの設定
                par(1) = par(1) + dx * ll

                '収束の判定
                j = Math.Abs(par(1) - param(1))
                If j < 0.0001 Then
                    Exit For
                End If
            Next i
            If i >= ncycle Then
                GoTo err_
            End If

        ElseIf par(0) = 0 Then

            ' Moment estimate of n from mean²/(mean - variance), rounded; a mean of 3 with
            ' variance 2.1 gives 10.
            par(0) = Int(xavg ^ 2 / (xavg - xvar) + 0.5)
            ' n is raised to the largest observation if needed. dmax is an Integer, so a
            ' fractional maximum has already been rounded.
            If par(0) < dmax Then
                par(0) = dmax
            End If
            ncycle = 10000 ''1.0 2002/06/05

            '初期値の設定
            par(1) = 0.5

            x2sum = ndata * par(0) - dsum
            For i = 0 To ncycle - 1

                param(1) = par(1)

                '1階偏導関数
                ll = dsum / param(1) - x2sum / (1 - param(1))

                '2階偏導関数
                dl = dsum / param(1) ^ 2 + x2sum / (1 - param(1)) ^ 2

                '逆行列
                dx = 1 / dl

                '新しいパラメータの設定
                par(1) = par(1) + dx * ll

                '収束の判定
                j = Math.Abs(par(1) - param(1))
                If j < 0.0001 Then
                    Exit For
                End If
            Next i
            If i >= ncycle Then
                GoTo err_
            End If

        Else
            ' A negative n in the box is rejected.
            g_message = "n の値に問題があります。(est_binom)"
            Return 1
        End If

        ' n gets a standard error of 0. The error for p is √(1/second derivative) from the last
        ' Newton step.
        epar(0) = 0 ' par(0)が近く離散値の一つなため
        epar(1) = dx ^ (0.5)    ' これは近似の誤差

        Return 0

err_:

        est_binom = 1
        g_message = "2項分布のパラメータの最尤推定に問題があります。(est_binom)"

    End Function

    ''' <summary>
    ''' Keeps yedge in step with the box, so the next support search uses the current threshold.
    ''' </summary>
    Private Sub txtEdge_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdge.TextChanged
        yedge = Val(txtEdge.Text)
    End Sub

End Class
