' Computes Fourier series coefficients of a typed function over the interval [a, b] and shows them
' either as a table or as a graph of the function against its partial sums. Both buttons read a, b
' and the term counts the same way: getnv fills the shared fields nd, nv and nmax, which the
' handlers then use to size the coefficient arrays and pick how many terms each curve sums.
' Results go out through global grid and graph buffers before a new result form is created to
' display them. The form makes itself an MDI child and shows itself when constructed.
Option Compare Text

Public Class frmFourier
    ''' <summary>
    ''' Number of term counts parsed by getnv; in the graph it is the number of series curves.
    ''' </summary>
    Dim nd As Integer
    ''' <summary>
    ''' Term counts from the comma list, indices 0 to 20, so a 22nd entry raises an error that
    ''' getnv's handler turns into a return of 1.
    ''' </summary>
    Dim nv(20) As Integer
    ''' <summary>
    ''' Largest term count, or -1 when the list is empty; it bounds the coefficient arrays and the
    ''' coefficient loops.
    ''' </summary>
    Dim nmax As Integer

    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' Clears the global reference so it no longer points at this disposed form.
    ''' </summary>
    Private Sub frmFourier_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmFourier = Nothing
    End Sub

    Private Sub frmFourier_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Puts the form at the top right of the MDI parent with a 25-pixel margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' Splits a comma list into nv and returns 0, or 1 after storing an error message. A comma is
    ''' appended so the last item is also followed by one; for "1,3,5" the loop yields nv = 1, 3, 5,
    ''' nd = 3 and nmax = 5.
    ''' </summary>
    Private Function getnv(ByVal st As String) As Integer
        On Error GoTo errhand

        st = DelSpace(st)
        If st = "" Then
            nmax = -1
            nd = 0
        Else
            If (SRight(st, 1) <> ",") Then
                st = st & ","
            End If
            nd = 0
            Dim i As Integer
            Dim istart As Integer
            Dim buffer As Integer

            istart = InStr(1, st, ",")
            Do While (istart > 0)
                buffer = SLeft(st, istart - 1)
                nv(nd) = Val(buffer)
                nd = nd + 1
                st = SRight(st, Len(st) - istart)
                istart = InStr(1, st, ",")
            Loop

            ' Starting at 0 means a list of zeros or negatives gives nmax = 0, so only a0 is
            ' computed.
            nmax = 0
            For i = 0 To nd - 1
                If nv(i) > nmax Then
                    nmax = nv(i)
                End If
            Next
        End If

        Return 0

errhand:
        g_message = "nmax データの取得に問題があります。(getnv)"
        Return 1
    End Function

    ''' <summary>
    ''' Builds the coefficient table. With a = 0 and b = 2*PI, L = PI and pi_l = 1, so term n uses
    ''' COS(n*X) and SIN(n*X).
    ''' </summary>
    Private Sub cmdResult_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResult.Click
        On Error GoTo errhand

        g_message = "フーリエ級数の計算に問題があります。"

        Dim st As String

        st = txtAval.Text
        st = set_expr(st)
        Dim a As Double = valexp(0, st)

        st = txtBval.Text
        st = set_expr(st)
        Dim b As Double = valexp(0, st)

        ' Half the interval length; the series has period 2L = b - a.
        Dim L As Double = (b - a) / 2

        Dim rtn As Integer
        rtn = getnv(txtNMax.Text)
        If (rtn = 1) Then
            GoTo errhand
        End If

        Dim an() As Double
        Dim bn() As Double

        ' An empty term list still needs index 0 for a0.
        If nmax = -1 Then
            ReDim an(0)
            ReDim bn(0)
        Else
            ReDim an(nmax)
            ReDim bn(nmax)
        End If

        Dim pi_l As Double

        pi_l = 3.14159265358979 / L

        Dim strf As String

        strf = txtFunc.Text
        strf = DelSpace(strf)
        strf = UCase(strf)

        st = " " & set_expr(strf)
        ' a0 = (1/L) times the integral of f over [a, b]; the series later uses a0/2.
        an(0) = integral1(st, a, b) / L

        Dim n As Integer
        Dim npdl As Double
        For n = 1 To nmax
            npdl = pi_l * n

            ' The frequency is written into the expression as text, since integral1 takes only an
            ' expression string and the limits.
            st = "(" & strf & ")*COS(NPDL*X)"
            st = " " & set_expr(st)
            st = change_string(st, "NPDL", Format(npdl))
            an(n) = integral1(st, a, b) / L
            st = "(" & strf & ")*SIN(NPDL*X)"
            st = " " & set_expr(st)
            st = change_string(st, "NPDL", Format(npdl))
            bn(n) = integral1(st, a, b) / L
        Next

        ' One header row plus rows for n = 0 to nmax; with nmax = -1 this is 0, so only the header
        ' is written and set_format is skipped.
        g_resgridrow = nmax + 1
        g_resgridcol = 3
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 0) = "n"
        g_resgriddata(0, 1) = "nπ/L"
        g_resgriddata(0, 2) = "an[cos()]"
        g_resgriddata(0, 3) = "bn[sin()]"

        For n = 0 To nmax
            g_resgriddata(n + 1, 0) = Format(n)
            g_resgriddata(n + 1, 1) = n * pi_l
            g_resgriddata(n + 1, 2) = an(n)
            ' There is no sine term for n = 0, so bn(0) is left out of the table.
            If n > 0 Then
                g_resgriddata(n + 1, 3) = bn(n)
            End If
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "計算結果"

        ' Any earlier result window is disposed so only one grid shows the newest data.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        If (g_resgridrow > 0) Then
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.0000")
        End If
        Exit Sub

errhand:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Computes the same coefficients as cmdResult_Click, then samples the function and each
    ''' partial sum over the chosen x range.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        On Error GoTo errhand

        g_message = "フーリエ級数の計算に問題があります。"

        Dim st As String

        st = txtAval.Text
        st = set_expr(st)
        Dim a As Double = valexp(0, st)

        st = txtBval.Text
        st = set_expr(st)
        Dim b As Double = valexp(0, st)

        Dim L As Double = (b - a) / 2
        If L <= 0 Then GoTo errhand

        Dim rtn As Integer
        rtn = getnv(txtNMax.Text)
        If (rtn = 1) Then
            GoTo errhand
        End If

        Dim an() As Double
        Dim bn() As Double

        If nmax = -1 Then
            ReDim an(0)
            ReDim bn(0)
        Else
            ReDim an(nmax)
            ReDim bn(nmax)
        End If

        Dim pi_l As Double

        pi_l = 3.14159265358979 / L

        Dim strf As String

        strf = txtFunc.Text
        strf = DelSpace(strf)
        strf = UCase(strf)

        st = " " & set_expr(strf)
        an(0) = integral1(st, a, b) / L

        Dim n As Integer
        Dim npdl As Double
        For n = 1 To nmax
            npdl = pi_l * n

            st = "(" & strf & ")*COS(NPDL*X)"
            st = " " & set_expr(st)
            st = change_string(st, "NPDL", Format(npdl))
            an(n) = integral1(st, a, b) / L
            st = "(" & strf & ")*SIN(NPDL*X)"
            st = " " & set_expr(st)
            st = change_string(st, "NPDL", Format(npdl))
            bn(n) = integral1(st, a, b) / L
        Next

        If txtMinx.Text = "" Or txtMaxx.Text = "" Or txtMesx.Text = "" Then
            g_message = "x軸の設定をして下さい。"
            GoTo errhand
        End If
        If valexp(0, set_expr(txtMesx.Text)) = 0 Then
            g_message = "x軸の目盛間隔に問題があります。"
            GoTo errhand
        End If

        Dim cnt As Integer
        cnt = 0
        If (txtMiny.Text = "") Then
            cnt = cnt + 1
        End If
        If (txtMaxy.Text = "") Then
            cnt = cnt + 1
        End If
        If (txtMesy.Text = "") Then
            cnt = cnt + 1
        End If
        ' The y fields must be either all empty or all filled; one or two empty counts as an
        ' error.
        If (cnt = 1 Or cnt = 2) Then
            g_message = "y軸の設定をする場合はすべて入力して下さい。"
            GoTo errhand
        End If
        If txtMesy.Text <> "" And (valexp(0, set_expr(txtMesy.Text)) = 0) Then
            g_message = "y軸の目盛間隔に問題があります。"
            GoTo errhand
        End If

        '変換
        cnt = 0
        st = UCase(txtMinx.Text)
        If InStr(1, st, "PI") > 0 Or st = "0" Then
            cnt = cnt + 1
        End If
        st = UCase(txtMaxx.Text)
        If InStr(1, st, "PI") > 0 Or st = "0" Then
            cnt = cnt + 1
        End If
        st = UCase(txtMesx.Text)
        If InStr(1, st, "PI") > 0 Then
            cnt = cnt + 1
        End If
        If cnt = 3 Then
            g_integer(0) = 1
        Else
            g_integer(0) = 0
        End If

        Dim xmin, xmax As Double
        Dim ymin, ymax As Double
        Dim div As Integer
        Dim zmax As Double

        xmin = valexp(0, set_expr(txtMinx.Text))
        g_double(0) = xmin
        xmax = valexp(0, set_expr(txtMaxx.Text))
        g_double(2) = xmax
        zmax = (xmax - xmin) / div
        g_double(4) = valexp(0, set_expr(txtMesx.Text))
        g_double(6) = g_double(0)
        ' Empty y fields store the same fixed large negative value in all three y slots instead of
        ' user bounds.
        If txtMiny.Text = "" Then
            ymin = -Math.Abs(-9.99999999 * 10 ^ 99)
            ymax = Math.Abs(-9.99999999 * 10 ^ 99)
            g_double(1) = -9.99999999 * 10 ^ 99
            g_double(3) = -9.99999999 * 10 ^ 99
            g_double(5) = -9.99999999 * 10 ^ 99
        Else
            ymin = valexp(0, set_expr(txtMiny.Text))
            ymax = valexp(0, set_expr(txtMaxy.Text))
            g_double(1) = ymin
            g_double(3) = ymax
            g_double(5) = valexp(0, set_expr(txtMesy.Text))
        End If

        ' Step width is the x range over div; for 0 to 10 with div = 100 it is 0.1, giving 101
        ' sample rows.
        div = Val(txtDiv.Text)
        xmin = valexp(0, set_expr(txtMinx.Text))
        g_double(0) = xmin
        xmax = valexp(0, set_expr(txtMaxx.Text))
        g_double(2) = xmax
        zmax = (xmax - xmin) / div
        g_double(4) = valexp(0, set_expr(txtMesx.Text))


        Dim col As Integer
        Dim row As Integer
        Dim colmax As Integer
        Dim y(,) As Double

        Dim x As Double

        ' Column 0 holds the function, and columns 1 to nd hold one partial sum per entry of nv.
        If (nmax = -1) Then
            colmax = 1
        Else
            colmax = nd + 1
        End If

        ReDim y(div, colmax)

        ' The substitution below looks for X with a space on each side, so a space is prepended to
        ' let a leading X match.
        strf = " " & set_expr(strf)
        For row = 0 To div
            x = xmin + row * zmax

            ' Shifts x by whole periods into [a, b], so the function is drawn as its periodic
            ' extension; for a = -PI, b = PI, x = 4 becomes about -2.283.
            If x < a Then
                Do While (x < a)
                    x = x + 2 * L
                Loop
            ElseIf x > b Then
                Do While (x > b)
                    x = x - 2 * L
                Loop
            End If

            st = change_string(strf, " X ", " " & Format(x) & " ")
            y(row, 0) = valexp(0, st)
            For col = 0 To colmax - 2
                ' Each partial sum starts at a0/2 and adds terms 1 to nv(col).
                y(row, col + 1) = an(0) / 2
                For n = 1 To nv(col)
                    y(row, col + 1) = y(row, col + 1) + an(n) * Math.Cos(pi_l * n * x) + bn(n) * Math.Sin(pi_l * n * x)
                Next
            Next
        Next

        ' 結果の表示
        g_resgraphcaption = "１変数関数グラフ"
        g_graphtype = 11

        ' Row 0 is the header, so data rows run 1 to div + 1 and are copied down one from y.
        g_resgraphrow = div + 1
        g_resgraphcol = colmax
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 0) = "X"
        g_resgraphdata(0, 1) = "関数"
        For col = 0 To nd - 1
            g_resgraphdata(0, col + 2) = "級数(" & Format(nv(col)) & ")"
        Next

        For row = 1 To g_resgraphrow
            ' The x column uses the unshifted sample position, so the curves plot against the
            ' requested range.
            g_resgraphdata(row, 0) = xmin + (row - 1) * zmax
        Next
        For row = 1 To g_resgraphrow
            For col = 1 To g_resgraphcol
                g_resgraphdata(row, col) = y(row - 1, col - 1)
            Next
        Next

        ' Replaces any open graph window before applying the grid-line and colour options.
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        If (chkKeisen.Checked = True) Then
            g_frmResultGraph.graph_subaxis = 1
        End If
        If (chkColor.Checked = True) Then
            g_frmResultGraph.divcolor = 1
        Else
            g_frmResultGraph.divcolor = 0
        End If
        g_frmResultGraph.pctGraph.Refresh()
        Exit Sub

errhand:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Empties all three y fields, a state the y-axis check accepts.
    ''' </summary>
    Private Sub cmdCL_Click(sender As Object, e As System.EventArgs) Handles cmdCL.Click
        txtMiny.Text = ""
        txtMaxy.Text = ""
        txtMesy.Text = ""
    End Sub
End Class
