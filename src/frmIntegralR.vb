' Computes numeric integrals over a parametric curve or a two-parameter surface, and can pass the
' same input to the shared plotting forms. Integrand lines are read from txtIntegrand, with blank
' lines and lines starting with # dropped. Each line is turned into an expression string with
' set_expr. For each sample point, set_param fills in the values of U (and V), and valexp
' evaluates the result. The radio buttons choose the mode: x(u),y(u); r(u),θ(u); or f(u,v). For
' curves they also choose what to sum: area, arc length or volume of revolution. Errors on either
' button are caught by On Error and reported through the shared g_message text.
Option Compare Text
Public Class frmIntegralR

    ''' <summary>
    ''' Makes the form an MDI child of the analysis window and shows it, so creating an instance
    ''' with New is enough to display it.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()

    End Sub

    ''' <summary>
    ''' Clears the global reference so that later code sees Nothing and builds a fresh instance
    ''' instead of touching a disposed one.
    ''' </summary>
    Private Sub frmIntegralR_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Main.g_frmIntegralR = Nothing
    End Sub

    Private Sub frmIntegralR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Docks the form at the top right of the MDI parent, leaving a 25-pixel margin from its
        ' right edge.
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25

        lblFunc1.Text = " x ="
        lblFunc2.Text = " y ="
        lblRange1.Text = "u"
    End Sub

    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        Dim tmpR As Double
        On Error GoTo L1
        ' This general text is shown for any runtime error; each explicit check below overwrites
        ' it before jumping to L1.
        g_message = "定積分の計算に問題があります。"

        Dim i As Integer, j As Integer
        Dim value As Double, min1 As Double, max1 As Double
        Dim min2 As Double, max2 As Double, div1 As Integer
        Dim div2 As Integer, value2 As Double, tmp(2) As Double
        Dim var(2) As String

        txtValue.Text = ""

        Dim work As String, stmp As String
        Dim formula1 As String, formula2 As String, formula3 As String
        Dim strMin1 As String, strMax1 As String, strMin2 As String
        Dim strMax2 As String, res1 As String, res2 As String
        Dim res3 As String
        Dim i0 As Integer, navail As Integer
        Dim lin_tot As Integer = txtIntegrand.Lines.Length
        ' The array is sized for every raw line, but only the first i0 slots are filled; the slots
        ' after them stay Nothing.
        Dim lin_arr(lin_tot - 1) As String

        '有効行数の計算
        i0 = 0
        For i = 0 To lin_tot - 1
            work = txtIntegrand.Lines(i)
            ' Spaces are removed and the text is upper-cased only to test for empty or comment
            ' lines; the stored line at 61 keeps its original text.
            work = UCase(DelSpace(work))
            If work = "" Then
            Else
                stmp = SLeft(work, 1)
                If stmp = "#" Then
                Else
                    lin_arr(i0) = txtIntegrand.Lines(i)
                    i0 = i0 + 1
                End If
            End If
        Next i

        lin_tot = i0
        formula1 = ""
        formula2 = ""
        formula3 = ""
        strMin1 = ""
        strMax1 = ""
        strMin2 = ""
        strMax2 = ""
        res1 = ""
        res2 = ""
        res3 = ""
        navail = 0
        ' navail works as bit flags: 1 when the u range is complete and 2 when the v range is
        ' complete, so 3 means both are given.
        If txtMin1.Text <> "" And txtMax1.Text <> "" Then
            navail = navail + 1
        End If
        If txtMin2.Text <> "" And txtMax2.Text <> "" Then
            navail = navail + 2
        End If

        If navail = 0 Then
            g_message = "積分領域を入力して下さい。"
            GoTo L1
        End If

        ' The surface mode needs both ranges and evaluates the first integrand line as f(u,v) on a
        ' grid.
        If rdbCoord3.Checked = True Then
            If navail <> 3 Then
                g_message = "すべての積分領域を設定して下さい。"
                GoTo L1
            End If
            div1 = CInt(Val(txtDiv1.Text))
            strMin1 = set_expr(txtMin1.Text)
            strMax1 = set_expr(txtMax1.Text)
            min1 = valexp(0, strMin1)
            max1 = valexp(0, strMax1)
            ' Step size in u; for example, min 0, max 1 and 200 divisions give 0.005, with sample
            ' points at i = 0..200.
            value = (max1 - min1) / div1

            div2 = CInt(Val(txtDiv2.Text))
            strMin2 = set_expr(txtMin2.Text)
            strMax2 = set_expr(txtMax2.Text)
            min2 = valexp(0, strMin2)
            max2 = valexp(0, strMax2)
            value2 = (max2 - min2) / div2

            Dim tmpW As String, u As Double

            ' Both bounds are inclusive, so 200 by 200 divisions hold 201 × 201 = 40401 sampled
            ' values.
            Dim FunR(div1, div2) As Double

            formula3 = lin_arr(0)
            formula3 = set_expr(formula3)

            var(0) = "U"
            var(1) = "V"
            For i = 0 To div1
                For j = 0 To div2
                    tmp(0) = min1 + value * i
                    tmp(1) = min2 + value2 * j
                    ' U and V take the current grid coordinates held in tmp(0) and tmp(1) before
                    ' the expression is evaluated.
                    tmpW = set_param(formula3, 2, var, tmp)
                    FunR(i, j) = valexp(0, tmpW)
                Next j
            Next i

            tmpR = 0
            For i = 0 To div1 - 1
                For j = 0 To div2 - 1
                    ' VB's / is floating division, so 1 / 2 is 0.5 and u is the midpoint of the
                    ' cell in u; for i = 0 and a step of 0.005, u = 0.0025.
                    u = min1 + value * (i + 1 / 2)
                    ' A cell is left out of the sum when any of its four corner values equals
                    ' -9.99999999E+99.
                    If FunR(i, j) <> -9.99999999E+99 And FunR(i + 1, j) <> -9.99999999E+99 And FunR(i, j + 1) <> -9.99999999E+99 And FunR(i + 1, j + 1) <> -9.99999999E+99 Then
                        ' The corner average times the cell area, weighted by the mid-cell u. With
                        ' f = 1, u over 0..1 and v over 0..2*pi, the sum is (1/2)·2π = π.
                        tmpR = tmpR + u * value * value2 * (FunR(i, j) + FunR(i + 1, j) + FunR(i, j + 1) + FunR(i + 1, j + 1)) / 4
                    End If
                Next j
            Next i

            lblResult.Text = "積分結果"
            txtValue.Text = Format(tmpR, g_dec)
            Exit Sub
        End If
        ' The curve modes need the u range, so a v range given alone (navail = 2) is rejected.
        If navail <> 1 And navail <> 3 Then
            g_message = "上の積分領域を設定して下さい。"
            GoTo L1
        End If

        div1 = CInt(Val(txtDiv1.Text))
        ' The even division count is required only in the curve modes; the surface branch above
        ' never checks it.
        If div1 Mod 2 = 1 Then
            g_message = "分割数は偶数で入力して下さい。"
            GoTo L1
        End If
        strMin1 = set_expr(txtMin1.Text)
        strMax1 = set_expr(txtMax1.Text)
        min1 = valexp(0, strMin1)
        max1 = valexp(0, strMax1)
        value = (max1 - min1) / div1

        formula1 = ""
        formula2 = ""

        Dim funx(div1) As Double
        Dim funy(div1) As Double
        If rdbCoord1.Checked = True Then
            formula1 = lin_arr(0)
            formula2 = lin_arr(1)
        Else
            If rdbCoord2.Checked = True Then
                ' The parentheses keep the whole r expression as one factor. For example, r = 1+u
                ' and θ = u give "(1+u)*cos(u)" and "(1+u)*sin(u)".
                formula1 = "(" & lin_arr(0) & ")*cos(" & lin_arr(1) & ")"
                formula2 = "(" & lin_arr(0) & ")*sin(" & lin_arr(1) & ")"
            End If
        End If

        formula1 = set_expr(formula1)
        formula2 = set_expr(formula2)

        Dim strx As String, stry As String
        var(0) = "U"
        ' Samples both coordinate functions at the div1 + 1 points u = min1 + value·i, sharing the
        ' single parameter name U.
        For i = 0 To div1
            tmp(0) = min1 + value * i
            strx = set_param(formula1, 1, var, tmp)
            stry = set_param(formula2, 1, var, tmp)
            funx(i) = valexp(0, strx)
            funy(i) = valexp(0, stry)
        Next i

        If rdbds.Checked = True Then
            tmpR = 0
            For i = 0 To div1 - 1
                If funx(i) <> -9.99999999E+99 And funy(i) <> -9.99999999E+99 And funx(i + 1) <> -9.99999999E+99 And funy(i + 1) <> -9.99999999E+99 Then
                    ' Each step adds the value of triangles2 for the chord between consecutive
                    ' points; the label at 194 describes the total as the area joined to the
                    ' origin.
                    Dim tmp2 As Double = triangles2(funx(i), funy(i), funx(i + 1), funy(i + 1))
                    tmpR = tmpR + triangles2(funx(i), funy(i), funx(i + 1), funy(i + 1))
                End If
            Next i
            lblResult.Text = "積分結果（原点を結ぶ面積）"
        Else
            If rdbdl.Checked = True Then
                tmpR = 0
                For i = 0 To div1 - 1
                    If funx(i) <> -9.99999999E+99 And funy(i) <> -9.99999999E+99 And funx(i + 1) <> -9.99999999E+99 And funy(i + 1) <> -9.99999999E+99 Then
                        ' Arc length is the sum of the straight chord lengths between consecutive
                        ' sample points.
                        tmpR = tmpR + ((funx(i + 1) - funx(i)) ^ 2 + (funy(i + 1) - funy(i)) ^ 2) ^ 0.5
                    End If
                Next i
                lblResult.Text = "積分結果（曲線長）"
            Else
                If rdbdxr.Checked Then
                    tmpR = 0
                    For i = 0 To div1 - 1
                        ' Only y(i) is used in the volume term, so y(i+1) is not checked here.
                        If funx(i) <> -9.99999999E+99 And funy(i) <> -9.99999999E+99 And funx(i + 1) <> -9.99999999E+99 Then
                            ' A disk of radius y(i) taken at the left end of each step, with
                            ' thickness x(i+1) − x(i).
                            tmpR = tmpR + Math.PI * funy(i) ^ 2 * (funx(i + 1) - funx(i))
                        End If
                    Next i
                    ' The absolute value makes the volume positive even when x decreases along u,
                    ' since that gives negative thicknesses.
                    tmpR = Math.Abs(tmpR)
                    lblResult.Text = "積分結果（回転体体積）"
                End If
            End If
        End If
        txtValue.Text = Format(tmpR, g_dec)
        Exit Sub
' Every error path lands here, both runtime errors and failed input checks, and shows whatever
' g_message holds.
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo L0
        g_message = "グラフ表示に問題があります。"

        Dim i As Integer
        Dim work As String
        Dim formula As String = ""
        Dim formula1 As String = ""
        Dim formula2 As String = ""
        Dim tempf1 As String = ""
        Dim tempf2 As String = ""
        Dim tempf3 As String = ""
        Dim k As Integer
        Dim navail As Integer

        navail = 0

        ' Only the u range is checked before plotting; the v range is copied through without being
        ' checked.
        If txtMin1.Text <> "" And txtMax1.Text <> "" Then
            navail = navail + 1
        End If

        If navail = 0 Then
            g_message = "積分領域を入力して下さい。"
            GoTo L0
        End If

        Dim lin_tot As Integer = txtIntegrand.Lines.Length
        Dim lin_arr(lin_tot - 1) As String

        k = 0
        ' As in the calculation path, blank lines and lines starting with # are dropped here.
        For i = 0 To lin_tot - 1
            work = txtIntegrand.Lines(i)
            work = UCase(DelSpace(work))
            If work = "" OrElse SLeft(work, 1) = "#" Then
            Else
                lin_arr(k) = txtIntegrand.Lines(i)
                k = k + 1
            End If
        Next i
        lin_tot = k

        If rdbCoord3.Checked = True Then
            ' The shared 3D form is created only when the global reference is Nothing; otherwise
            ' the open instance is reused and overwritten.
            If IsNothing(g_frmFuncR3D) = True Then
                g_frmFuncR3D = New frmFuncR3D
            End If

            g_frmFuncR3D.Focus()
            g_frmFuncR3D.rdbCoord2.Checked = True
            g_frmFuncR3D.txtMin1.Text = txtMin1.Text
            g_frmFuncR3D.txtMax1.Text = txtMax1.Text
            g_frmFuncR3D.txtMin2.Text = txtMin2.Text
            g_frmFuncR3D.txtMax2.Text = txtMax2.Text
            g_frmFuncR3D.chkStColor.Checked = False
            ' Writes six lines: u, v, the integrand, then u, v, 0, after selecting the second
            ' coordinate option on the 3D form.
            g_frmFuncR3D.txtFunc.Text = "u" & g_crlf & "v" & g_crlf & lin_arr(0) & g_crlf & "u" & g_crlf & "v" & g_crlf & "0"
            Exit Sub
        End If

        If rdbCoord1.Checked = True Then
            If rdbdxr.Checked Then
                If IsNothing(g_frmFuncR3D) = True Then
                    g_frmFuncR3D = New frmFuncR3D
                End If
                g_frmFuncR3D.Focus()
                'x軸回転体体積計算のためのグラフ変換
                tempf1 = lin_arr(0)
                ' Sweeps the curve around the x axis: x stays x(u), and y(u) is spread over a
                ' circle by cos(v) and sin(v), with v running from 0 to 2*pi.
                tempf2 = "(" & lin_arr(1) & ")*cos(v)"
                tempf3 = "(" & lin_arr(1) & ")*sin(v)"
                g_frmFuncR3D.txtFunc.Text = tempf1 & g_crlf & tempf2 & g_crlf & tempf3
                g_frmFuncR3D.txtMin1.Text = txtMin1.Text
                g_frmFuncR3D.txtMax1.Text = txtMax1.Text
                g_frmFuncR3D.txtMin2.Text = "0"
                g_frmFuncR3D.txtMax2.Text = "2*pi"
                g_frmFuncR3D.chkStColor.Checked = False
                Exit Sub
            Else
                ' Plain curve plots go to the 2D form; its integral option is turned on only when
                ' the area mode is selected here.
                If IsNothing(g_frmFuncR) = True Then
                    g_frmFuncR = New frmFuncR
                End If

                g_frmFuncR.Focus()
                g_frmFuncR.rdbCoord1.Checked = True
                g_frmFuncR.txtMinu.Text = txtMin1.Text
                g_frmFuncR.txtMaxu.Text = txtMax1.Text
                g_frmFuncR.txtFunc.Text = lin_arr(0) & g_crlf & lin_arr(1)
                If rdbds.Checked = True Then
                    g_frmFuncR.chkIntegral.Checked = True
                Else
                    g_frmFuncR.chkIntegral.Checked = False
                End If
                Exit Sub
            End If
        Else
            If rdbCoord2.Checked = True Then
                If rdbdxr.Checked Then
                    If IsNothing(g_frmFuncR3D) = True Then
                        g_frmFuncR3D = New frmFuncR3D
                    End If
                    g_frmFuncR3D.Focus()
                    'x軸回転体体積計算のためのグラフ変換
                    tempf1 = "(" & lin_arr(0) & ")*cos(u)"
                    tempf2 = "(" & lin_arr(0) & ")*sin(u)*cos(v)"
                    tempf3 = "(" & lin_arr(0) & ")*sin(u)*sin(v)"
                    g_frmFuncR3D.txtFunc.Text = tempf1 & g_crlf & tempf2 & g_crlf & tempf3
                    g_frmFuncR3D.txtMin1.Text = txtMin1.Text
                    g_frmFuncR3D.txtMax1.Text = txtMax1.Text
                    g_frmFuncR3D.txtMin2.Text = "0"
                    g_frmFuncR3D.txtMax2.Text = "2*pi"
                    g_frmFuncR3D.chkStColor.Checked = False
                    Exit Sub
                Else
                    If IsNothing(g_frmFuncR) = True Then
                        g_frmFuncR = New frmFuncR
                    End If

                    g_frmFuncR.Focus()
                    g_frmFuncR.rdbCoord2.Checked = True
                    g_frmFuncR.txtMinu.Text = txtMin1.Text
                    g_frmFuncR.txtMaxu.Text = txtMax1.Text
                    g_frmFuncR.txtFunc.Text = lin_arr(0) & g_crlf & lin_arr(1)
                    If rdbds.Checked = True Then
                        g_frmFuncR.chkIntegral.Checked = True
                    Else
                        g_frmFuncR.chkIntegral.Checked = False
                    End If
                    Exit Sub
                End If
            End If
        End If
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Clears the ranges and the result, but leaves the integrand text and the division counts
    ''' unchanged.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click

        txtMin1.Text = ""
        txtMax1.Text = ""
        txtMin2.Text = ""
        txtMax2.Text = ""
        txtValue.Text = ""

    End Sub

    ''' <summary>
    ''' Restores the x/y labels and the curve-only options, selects area as the default, and sets
    ''' 5000 u divisions.
    ''' </summary>
    Private Sub rdbCoord1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCoord1.CheckedChanged
        lblFunc1.Text = " x ="
        lblFunc2.Text = " y ="
        lblRange1.Text = "u"
        lblRange2.Text = " "
        rdbds.Enabled = True
        rdbdl.Enabled = True
        rdbdv2.Enabled = False
        rdbds.Checked = True
        rdbdxr.Enabled = True
        txtDiv1.Text = "5000"
    End Sub

    ''' <summary>
    ''' Same as the Cartesian mode except for the labels, since the polar input is turned into x and
    ''' y only at calculation time.
    ''' </summary>
    Private Sub rdbCoord2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCoord2.CheckedChanged
        lblFunc1.Text = " r ="
        lblFunc2.Text = "θ="
        lblRange1.Text = "u"
        lblRange2.Text = " "
        rdbds.Enabled = True
        rdbdl.Enabled = True
        rdbdv2.Enabled = False
        rdbds.Checked = True
        rdbdxr.Enabled = True
        txtDiv1.Text = "5000"
    End Sub

    ''' <summary>
    ''' Surface mode disables the curve-only summaries and selects rdbdv2. It sets both division
    ''' counts to 200, because the grid costs grow with their product.
    ''' </summary>
    Private Sub rdbCoord3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCoord3.CheckedChanged
        lblFunc1.Text = " f ="
        lblFunc2.Text = "  "
        lblRange1.Text = "u"
        lblRange2.Text = "v"
        rdbds.Enabled = False
        rdbdl.Enabled = False
        rdbdv2.Enabled = True
        rdbdv2.Checked = True
        rdbdxr.Enabled = False
        txtDiv1.Text = "200"
        txtDiv2.Text = "200"
    End Sub

End Class
