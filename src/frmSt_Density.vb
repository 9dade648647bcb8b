' Lets the user pick a probability distribution, fills in its density formula, parameter defaults
' and x range, and on the display button substitutes the parameter values into the formula and
' sends it off for plotting. cmdDisp_Click drives the flow: change_distparam builds the
' substituted formula into the sdist field, then chk_dimension reads that field to decide whether
' the formula is plottable in one variable. Continuous densities go to a frmFunc window, and
' discrete ones are collected in the global g_discstr list and drawn by a fresh frmResultGraph.
' Option Compare Text makes every string comparison and InStr default in this file
' case-insensitive.
Option Compare Text

Friend Class frmSt_Density
	Inherits System.Windows.Forms.Form
	Private smaxx As String
    Private sminx As String
    Private smesx As String
    Private smesy As String
    Private sinitx As String
    ''' <summary>
    ''' Holds the formula with parameters substituted plus a trailing newline, and chk_dimension
    ''' reads it, so cmdDisp_Click must set it before calling that check.
    ''' </summary>
    Private sdist As String
    ''' <summary>
    ''' Sets the MDI parent and shows itself, so constructing the form is all a caller needs to do
    ''' to display it inside the analysis window.
    ''' </summary>
    Public Sub New()
        MyBase.New()


        'フォームが Windows フォーム デザイナを使用して作成されたときに必要です。
        InitializeComponent()
        Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()

    End Sub
    ''' <summary>
    ''' Clears the global reference so other code sees that no density form is open any more.
    ''' </summary>
    Private Sub frmSt_Dencity_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmSt_Density = Nothing
    End Sub
    ''' <summary>
    ''' Docks the form to the top right of the MDI parent with a 25-pixel margin; a 1000-wide parent
    ''' and a 300-wide form give Left = 675.
    ''' </summary>
    Private Sub frmSt_Dencity_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Top = 0

        Me.Left = (Main.g_frmMDIAnalysis.Width - Me.Width) - 25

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

        ' Preselects the first entry so the combo never starts empty.
        cmbSample.Text = "一様分布"

        ' Sizes the discrete-formula list to indices 0 to 20, i.e. 21 slots, and wipes any earlier
        ' entries because Preserve is not used.
        ReDim g_discstr(20)

    End Sub
    ''' <summary>
    ''' Builds the substituted formula, checks it has x but not y, and routes it to the continuous
    ''' or discrete plotter; optGraph1 means replace the current plot, otherwise the new curve is
    ''' added to it.
    ''' </summary>
    Private Sub cmdDisp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDisp.Click
        Dim sname As String
        Dim n As Integer
        ' Any runtime error, including a bad parameter or a full discrete list, jumps to L0 and
        ' shows whatever g_message holds at that moment.
        On Error GoTo L0

        g_message = "密度関数の表示に問題があります。"

        ' The newline keeps each formula on its own line when several are appended into the same
        ' frmFunc text box.
        sdist = change_distparam() & vbNewLine


        ' A result of 2, meaning both x and y were found, matches neither branch, so the click
        ' ends without plotting or a message.
        n = chk_dimension()
        If n = 0 Then
            g_message = "密度関数に問題があります。"
            GoTo L0
        ElseIf n = 1 Then

            '離散数時にも対応させる
            If chkDisc.Checked = False Then
                ' Replace mode: any existing function window is disposed and a new one created
                ' with this formula and the x range and step.
                If optGraph1.Checked = True Then
                    If Not IsNothing(g_frmFunc) Then
                        g_frmFunc.Dispose()
                        g_frmFunc = Nothing
                    End If
                    g_frmFunc = New frmFunc()
                    g_frmFunc.txtFunc.Text = sdist
                    g_frmFunc.txtMinx.Text = txtMinx.Text
                    g_frmFunc.txtMaxx.Text = txtMaxx.Text
                    g_frmFunc.txtMesx.Text = txtDivx.Text
                Else
                    ' Overlay mode: the formula is appended to the existing window's list; the
                    ' range fields are only filled when the window has to be created.
                    If Not IsNothing(g_frmFunc) Then
                        g_frmFunc.txtFunc.Text = g_frmFunc.txtFunc.Text & sdist
                    Else
                        g_frmFunc = New frmFunc()
                        g_frmFunc.txtFunc.Text = sdist
                        g_frmFunc.txtMinx.Text = txtMinx.Text
                        g_frmFunc.txtMaxx.Text = txtMaxx.Text
                        g_frmFunc.txtMesx.Text = txtDivx.Text
                    End If
                End If
            Else
                ' Set before the result graph is created below so the new form sees it.
                g_graphtype = 28
                If optGraph1.Checked = True Then
                    ' Replace mode restarts the list at slot 0, so only this formula is drawn.
                    g_ndisc = 0
                    g_discstr(g_ndisc) = sdist
                    g_ndisc = g_ndisc + 1
                Else
                    ' Overlay mode appends at the next free slot; after 21 formulas the index
                    ' leaves the array and the error handler reports it.
                    g_discstr(g_ndisc) = sdist
                    g_ndisc = g_ndisc + 1
                End If
                g_double(0) = Val(txtMinx.Text)
                g_double(1) = Val(txtMaxx.Text)
                ' Number of integer points from min to max inclusive; 0 to 12 gives 13, and CInt
                ' rounds a non-integer span.
                g_integer(0) = CInt(g_double(1) - g_double(0) + 1)
                If Not IsNothing(g_frmResultGraph) Then
                    g_frmResultGraph.Dispose()
                    g_frmResultGraph = Nothing
                End If
                ' The graph is always rebuilt from the whole g_discstr list rather than updated in
                ' place.
                g_frmResultGraph = New frmResultGraph()
                g_frmResultGraph.pctGraph.Refresh()
            End If

        End If
        Exit Sub

        'エラー処理
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Loads a preset for the chosen distribution: formula, parameter labels and defaults, x range
    ''' with step, a range hint, and the discrete flag, which only the Poisson and binomial presets
    ''' turn on.
    ''' </summary>
    Private Sub cmbSample_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSample.SelectedIndexChanged
        ' Cleared first so parameters a preset leaves unused end up empty.
        txtParam1.Text = ""
        txtParam2.Text = ""

        If cmbSample.Text = "一様分布" Then
            txtDist.Text = "1/(b-a)+def(x-a)+def(b-x)"
            lblParam1.Text = "a"
            lblParam2.Text = "b(>a)"
            txtParam1.Text = "0"
            txtParam2.Text = "1"

            txtMinx.Text = "0"
            txtMaxx.Text = "1"
            txtDivx.Text = "0.2"
            lblRange.Text = "範囲：a<=x<=b"

            chkDisc.Checked = False
        ElseIf cmbSample.Text = "標準正規分布" Then
            txtDist.Text = "1/(2*pi)^0.5*exp(-x^2/2)"
            lblParam1.Text = "未使用"
            lblParam2.Text = "未使用"
            txtParam1.Text = ""
            txtParam2.Text = ""

            txtMinx.Text = "-4"
            txtMaxx.Text = "4"
            txtDivx.Text = "1"
            lblRange.Text = "範囲：-∞<x<∞"

            chkDisc.Checked = False
        ElseIf cmbSample.Text = "正規分布" Then
            txtDist.Text = "1/(2*pi*s^2)^0.5*exp(-(x-m)^2/(2*s^2))"
            lblParam1.Text = "平均"
            lblParam2.Text = "標準偏差"
            txtParam1.Text = "6"
            txtParam2.Text = "2"

            txtMinx.Text = "-2"
            txtMaxx.Text = "14"
            txtDivx.Text = "2"
            lblRange.Text = "範囲：-∞<x<∞"

            chkDisc.Checked = False
        ElseIf cmbSample.Text = "対数正規分布" Then
            txtDist.Text = "1/(2*pi*s^2)^0.5/x*exp(-(log(x)-m)^2/(2*s^2))+def(x)"
            lblParam1.Text = "平均"
            lblParam2.Text = "標準偏差"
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
            txtDivx.Text = "1"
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
            txtDivx.Text = "1"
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
            txtDivx.Text = "1"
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
            txtDivx.Text = "1"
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
            txtDivx.Text = "1"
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
            txtDivx.Text = "0.1"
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
            txtDivx.Text = "0.2"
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
            txtDivx.Text = "0.2"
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
            txtDivx.Text = "1"
            lblRange.Text = "範囲：0<=x<∞（整数）"

            chkDisc.Checked = True
        ElseIf cmbSample.Text = "2項分布" Then
            txtDist.Text = "fact(n)/fact(x)/fact(n-x)*p^x*(1-p)^(n-x)+def(x)"
            lblParam1.Text = "n(整数>0)"
            lblParam2.Text = "p(>=0,<=1)"
            txtParam1.Text = "10"
            txtParam2.Text = "0.3"

            txtMinx.Text = "0"
            txtMaxx.Text = "10"
            txtDivx.Text = "1"
            lblRange.Text = "範囲：0<=x<=n（整数）"

            chkDisc.Checked = True
        ElseIf cmbSample.Text = "その他" Then
            lblParam1.Text = "未使用"
            lblParam2.Text = "未使用"
            txtParam1.Text = ""
            txtParam2.Text = ""

            lblRange.Text = "範囲：ユーザー設定"

            chkDisc.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 when the prepared formula contains the token X but no Y, 2 when it has both, and 0
    ''' when X is absent, even if Y is present.
    ''' </summary>
    Private Function chk_dimension() As Integer
        Dim sfunc As String
        Dim n As Integer

        sfunc = sdist
        ' The leading space lets a variable at the very start of the expression match the
        ' space-delimited searches below.
        sfunc = " " & set_expr(sfunc)
        n = InStr(1, sfunc, " X ", CompareMethod.Text)
        ' This pattern has no trailing space, so any token starting with Y counts.
        Dim m As Integer = InStr(1, sfunc, " Y", CompareMethod.Text)
        If (n > 0 And m > 0) Then
            chk_dimension = 2
        ElseIf n > 0 And m = 0 Then
            chk_dimension = 1
        Else
            chk_dimension = 0
        End If
    End Function
    ''' <summary>
    ''' Returns the preset formula with each parameter letter replaced by the user's value in
    ''' parentheses, keeping operator precedence when a value is negative or an expression.
    ''' </summary>
    Private Function change_distparam() As String
        Dim sdist__1 As String
        Dim bvalue As Double
        Dim avalue As Double
        Dim n As Double
        Dim m As Double
        sdist__1 = txtDist.Text
        ' theta is parked as @9 and restored at the end so the single-letter swaps below cannot
        ' alter its letters.
        sdist__1 = change_string(sdist__1, "theta", "@9")

        If cmbSample.Text = "一様分布" Then
            sdist__1 = change_string(sdist__1, "a", "(" & txtParam1.Text & ")")
            sdist__1 = change_string(sdist__1, "b", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "標準正規分布" Then
        ElseIf cmbSample.Text = "正規分布" Then
            sdist__1 = change_string(sdist__1, "m", "(" & txtParam1.Text & ")")
            sdist__1 = change_string(sdist__1, "s", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "対数正規分布" Then
            ' The fields hold the mean and standard deviation of x itself, converted here into the
            ' log-scale parameters the formula uses; Val of an empty field gives 0.
            avalue = Val(txtParam1.Text)
            bvalue = Val(txtParam2.Text)
            ' For mean 100 and deviation 40, b^2/a^2 = 0.16, log(1.16) = 0.1484, so m = 4.6052 -
            ' 0.0742 = 4.5310 and s below is sqrt(0.1484) = 0.3853.
            m = (Math.Log(avalue)) - (Math.Log(1 + ((bvalue ^ 2) / (avalue ^ 2))) / 2)
            n = Math.Log((1 + ((bvalue ^ 2) / (avalue ^ 2))))
            n = n ^ 0.5

            ' Rounded to four decimals before insertion, so the plotted curve uses these rounded
            ' values.
            sdist__1 = change_string(sdist__1, "m", "(" & Format(m, "0.0000") & ")")
            sdist__1 = change_string(sdist__1, "s", "(" & Format(n, "0.0000") & ")")

        ElseIf cmbSample.Text = "χ2分布" Then
            sdist__1 = change_string(sdist__1, "n", "(" & txtParam1.Text & ")")
        ElseIf cmbSample.Text = "Ｆ分布" Then
            ' n1 is replaced before n2 so each two-character name is matched whole.
            sdist__1 = change_string(sdist__1, "n1", "(" & txtParam1.Text & ")")
            sdist__1 = change_string(sdist__1, "n2", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "ｔ分布" Then
            sdist__1 = change_string(sdist__1, "n", "(" & txtParam1.Text & ")")
        ElseIf cmbSample.Text = "ガンマ分布" Then
            ' The function name is parked as @1 so replacing a and b cannot change its letters,
            ' then restored after the swaps.
            sdist__1 = change_string(sdist__1, "gamma", "@1")
            sdist__1 = change_string(sdist__1, "a", "(" & txtParam1.Text & ")")
            sdist__1 = change_string(sdist__1, "b", "(" & txtParam2.Text & ")")
            sdist__1 = change_string(sdist__1, "@1", "gamma")
        ElseIf cmbSample.Text = "ベータ分布" Then
            ' Same masking as the gamma case, because beta contains both b and a.
            sdist__1 = change_string(sdist__1, "beta", "@1")
            sdist__1 = change_string(sdist__1, "a", "(" & txtParam1.Text & ")")
            sdist__1 = change_string(sdist__1, "b", "(" & txtParam2.Text & ")")
            sdist__1 = change_string(sdist__1, "@1", "beta")
        ElseIf cmbSample.Text = "逆ガンマ分布" Then
            sdist__1 = change_string(sdist__1, "gamma", "@1")
            sdist__1 = change_string(sdist__1, "a", "(" & txtParam1.Text & ")")
            sdist__1 = change_string(sdist__1, "b", "(" & txtParam2.Text & ")")
            sdist__1 = change_string(sdist__1, "@1", "gamma")
        ElseIf cmbSample.Text = "ワイブル分布" Then
            sdist__1 = change_string(sdist__1, "a", "(" & txtParam1.Text & ")")
            sdist__1 = change_string(sdist__1, "b", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "指数分布" Then
            sdist__1 = change_string(sdist__1, "λ", "(" & txtParam1.Text & ")")
        ElseIf cmbSample.Text = "ポアソン分布" Then
            sdist__1 = change_string(sdist__1, "λ", "(" & txtParam1.Text & ")")
        ElseIf cmbSample.Text = "2項分布" Then
            sdist__1 = change_string(sdist__1, "n", "(" & txtParam1.Text & ")")
            sdist__1 = change_string(sdist__1, "p", "(" & txtParam2.Text & ")")
        ElseIf cmbSample.Text = "その他" Then

        End If

        ' Restores theta from the placeholder set at the top.
        sdist__1 = change_string(sdist__1, "@9", "theta")

        change_distparam = sdist__1
    End Function
    ''' <summary>
    ''' Clicking the form's background gives it focus within the MDI window.
    ''' </summary>
    Private Sub frmSt_Dencity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click

        Me.Focus()
    End Sub
    ''' <summary>
    ''' Gives the form focus when this frame is clicked.
    ''' </summary>
    Private Sub Frame1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Focus()
    End Sub
End Class
