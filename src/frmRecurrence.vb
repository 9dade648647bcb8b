' Builds a numeric sequence of n terms from a recurrence the user types, then shows it either as a
' table or as a graph. Both run buttons share the same computation. It reads the form, fills the
' shared array g_adata in ascending index order, then fills shared grid or graph globals and
' replaces any open result window with a new one. Plain mode evaluates one formula per term. Sum
' and product modes evaluate a formula over a k range whose bounds may depend on m. Errors at any
' point end in a single message box whose text sits in g_message.
Option Compare Text
Option Explicit On
Public Class frmRecurrence

    ''' <summary>
    ''' Setting MdiParent and calling Show here means that constructing the form is enough to
    ''' display it inside the analysis MDI window.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub
    Private Sub frmRecurrence_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference so other code does not keep a disposed form.
        g_frmRecurrence = Nothing
    End Sub
    Private Sub frmRecurrence_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the form at the top right of the MDI parent, 25 pixels in from its right edge.
        Top = 0
        Left = g_frmMDIAnalysis.Width - Width - 25
    End Sub

    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        Dim i, j, n As Integer
        Dim wforms, wform As String
        Dim k As Integer 'k となる和の範囲
        Dim wms, wme As String '下限、上限
        Dim m1, m2 As Integer '下限、上限 
        Dim r As Double
        g_message = "漸化式計算に問題があります。"
        ' The generic message is set first, so any runtime error in the parsing or evaluation
        ' below shows it. Validation failures overwrite g_message before jumping to the same
        ' label.
        On Error GoTo L1
        n = Val(txtNo.Text) '数列要素数
        ' Zero-based, so term m lives at index m-1. Every slot starts at 0 until it is written.
        ReDim g_adata(n - 1) '数列定数部 初期値は0
        '標準形のとき
        If rdbNone.Checked = True Then
            wforms = txtForm1.Text '漸化式式
            wforms = DelSpace(wforms)
            wforms = UCase(wforms) '大文字
            'まず、初期値を求める。曖昧に＠Ａ(Ｍ－１)
            k = 1
            ' k is the first term that is computed rather than taken as an initial value. It
            ' starts at 1, becomes 2 when the formula refers to @A(M-1), and becomes 3 when it
            ' refers to @A(M-2). The second check runs last, so it wins.
            j = InStr(wforms, "@A(M-1)", CompareMethod.Text)
            If j > 0 Then
                k = 2
                ' Terms before k are taken from the initial-value boxes, and an empty box stops
                ' the run with a specific message.
                If txtA1.Text = "" Then
                    g_message = "初期値 @a(1) に値を入力して下さい。"
                    GoTo L1
                Else
                    g_adata(0) = Val(txtA1.Text)
                End If
            End If
            j = InStr(wforms, "@A(M-2)", CompareMethod.Text)
            If j > 0 Then
                k = 3
                If txtA2.Text = "" Then
                    g_message = "@a(2) に値を入力して下さい。"
                    GoTo L1
                Else
                    g_adata(1) = Val(txtA2.Text)
                End If
            End If

            '点を無名の空白区切りにする。
            wform = " " & set_expr(wforms)
            ' The tokens are padded with spaces so that only a whole N token is replaced by the
            ' count. A name that merely contains N is left alone.
            wform = change_string(wform, " N ", " " & Format(n) & " ")
            '数列を求める。
            For i = k To n
                ' Each pass substitutes the current term number for M in a fresh copy of the
                ' prepared formula. For example, with n=10 and k=3, passes run for m=3..10 and
                ' write g_adata(2)..g_adata(9).
                wforms = change_string(wform, " M ", " " & Format(i) & " ")
                g_adata(i - 1) = valexp(0, wforms)
            Next i
        Else
            '和またはΠのとき
            If rdbSigma.Checked = True Or rdbPi.Checked = True Then
                wforms = txtForm2.Text '漸化式式
                wforms = DelSpace(wforms)
                wforms = UCase(wforms) '大文字
                'まず、初期値を求める。曖昧に＠Ａ(Ｍ－１)
                k = 1
                ' In sum or product mode the start term depends on the lower-bound text. It
                ' matters only when the formula uses @A(K). A lower bound of "1" or "M-1" needs
                ' @a(1), so computing starts at 2. A lower bound of "2" or "M-2" needs @a(1) and
                ' @a(2), so computing starts at 3.
                j = InStr(wforms, "@A(K)", CompareMethod.Text)
                If j > 0 Then
                    wms = txtInit.Text
                    wms = DelSpace(wms)
                    wms = UCase(wms) '大文字
                    If wms = "1" Or wms = "M-1" Then
                        k = 2
                        If txtA1.Text = "" Then
                            g_message = "初期値 @a(1) に値を入力して下さい。"
                            GoTo L1
                        Else
                            g_adata(0) = Val(txtA1.Text)
                        End If
                    ElseIf wms = "2" Or wms = "M-2" Then
                        k = 3
                        If (txtA1.Text = "") Or (txtA2.Text = "") Then
                            g_message = "初期値 @a(1)と@a(2) に値を入力して下さい。"
                            GoTo L1
                        Else
                            g_adata(0) = Val(txtA1.Text)
                            g_adata(1) = Val(txtA2.Text)
                        End If
                    End If
                End If
                ' The lower and upper bound texts are prepared as expressions in M, so each term
                ' gets its own k range.
                wms = txtInit.Text
                wms = DelSpace(wms)
                wms = UCase(wms)
                wms = " " & set_expr(wms)
                wme = txtLast.Text
                wme = DelSpace(wme)
                wme = UCase(wme)
                wme = " " & set_expr(wme)
                '点を無名の空白区切りにする。
                wform = " " & set_expr(wforms)
                wform = change_string(wform, " N ", " " & Format(n) & " ")
                '数列を求める。
                'まず、範囲を求める。
                For i = k To n
                    ' For example, bounds M-2 and M-1 with m=5 give a k range of 3 to 4. The term
                    ' is then the sum or product of the formula with K=3 and K=4, both with M=5.
                    wforms = change_string(wms, " M ", " " & Format(i) & " ")
                    m1 = valexp(0, wforms)
                    wforms = change_string(wme, " M ", " " & Format(i) & " ")
                    m2 = valexp(0, wforms)
                    '次に計算する。
                    If rdbSigma.Checked = True Then
                        ' If the lower bound exceeds the upper, the loop does not run and the term
                        ' stays 0.
                        r = 0
                        For j = m1 To m2
                            wforms = change_string(wform, " K ", " " & Format(j) & " ")
                            wforms = change_string(wforms, " M ", " " & Format(i) & " ")
                            r = r + valexp(0, wforms)
                        Next j
                    ElseIf rdbPi.Checked = True Then
                        ' If the range is empty, the product stays at its starting value of 1.
                        r = 1
                        For j = m1 To m2
                            wforms = change_string(wform, " K ", " " & Format(j) & " ")
                            wforms = change_string(wforms, " M ", " " & Format(i) & " ")
                            r = r * valexp(0, wforms)
                        Next j
                    End If
                    g_adata(i - 1) = r
                Next i
            End If
        End If
        ' The grid has n+1 rows and 2 columns, because ReDim takes upper bounds. Row 0 holds the
        ' headers.
        g_resgridrow = n
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 0) = "m"
        g_resgriddata(0, 1) = "@a(m)"
        For i = 1 To n
            g_resgriddata(i, 0) = Format(i)
            g_resgriddata(i, 1) = g_adata(i - 1)
        Next i
        g_resgridautodecimal = 0
        g_resgridcaption = "計算結果"
        ' Any earlier result grid is disposed before a new one is created from the globals filled
        ' just above.
        If IsNothing(g_frmResultGrid) = False Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Formats the data cells, rows 1..n and column 1, with three decimals.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
L1:
        ' Both validation failures and runtime errors end here with whatever text g_message holds
        ' at that moment.
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        ' Writes the usage notes line by line through resprint. It then replaces any open text
        ' window with a new one sized 520 by 300.
        Dim s As String
        s = "漸化式解説"
        resprint(s)
        s = "漸化式の添え字は n を使うことが多いですが、n を最終の項の添え字にしたため、"
        resprint(s)
        s = "m と k を使うことにしました。"
        resprint(s)
        s = "n は上限の固定値として使えます。"
        resprint(s)
        s = ""
        resprint(s)
        s = "上の式"
        resprint(s)
        s = "右辺に使える漸化式の数列の名前は @a(m-1), @a(m-2) です。"
        resprint(s)
        s = "例：フィボナッチ数列"
        resprint(s)
        s = "@a(m)=@a(m-1)+@a(m-2)"
        resprint(s)
        s = "@a(1)=1, @a(2)=1"
        resprint(s)
        s = ""
        resprint(s)
        s = "下の式"
        resprint(s)
        s = "右辺に使える漸化式の数列の名前は @a(k) です。"
        resprint(s)
        s = "初項はa(1)に固定されています。"
        resprint(s)
        s = "∑またはΠの上下では、nが使えますが、"
        resprint(s)
        s = "mを使う場合、上はm-1まで、下はm-1かm-2です。"
        resprint(s)
        s = "例：フィボナッチ数列（下の書式も可能です。"
        resprint(s)
        s = "@a(m)=∑k=m-2,m-1 @a(m)"
        resprint(s)
        s = "@a(1)=1, @a(2)=1"
        resprint(s)
        s = "例：ベルヌーイ数（通常はB0からですが、これを@a(1)としています）"
        resprint(s)
        s = "@a(m)=∑k=1,m-1 -combin(m,k-1)*@a(k)/m"
        resprint(s)
        s = "@a(1)=1"
        resprint(s)
        g_restextcaption = "解説"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
    End Sub

    Private Sub rdbSigma_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbSigma.CheckedChanged
        ' The label above the formula shows the caption of the radio button that last changed.
        lblSum.Text = rdbSigma.Text
    End Sub

    Private Sub rdbPi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPi.CheckedChanged
        lblSum.Text = rdbPi.Text
    End Sub

    Private Sub rdbNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbNone.CheckedChanged
        lblSum.Text = rdbSigma.Text
    End Sub

    ''' <summary>
    ''' Runs the same computation as cmdRun, then sends the terms between the x-axis limits to a
    ''' result graph instead of a grid.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        Dim i, j, n As Integer
        Dim wforms, wform As String
        Dim wmaxx As String
        Dim k As Integer 'k となる和の範囲
        Dim wms, wme As String '下限、上限
        Dim xmin, xmax As Integer 'x 軸下限、上限
        Dim m1, m2 As Integer 'k 和の下限、上限
        Dim mes As Integer
        Dim ymax, ymin, mesy, r As Double
        g_message = "漸化式計算に問題があります。"
        On Error GoTo L1
        n = Val(txtNo.Text) '数列要素数
        ReDim g_adata(n - 1) '数列定数部 初期値は0
        '標準形のとき
        If rdbNone.Checked = True Then
            wforms = txtForm1.Text '漸化式式
            wforms = DelSpace(wforms)
            wforms = UCase(wforms) '大文字
            'まず、初期値を求める。曖昧に＠Ａ(Ｍ－１)
            k = 1
            j = InStr(wforms, "@A(M-1)", CompareMethod.Text)
            If j > 0 Then
                k = 2
                If txtA1.Text = "" Then
                    g_message = "初期値 @a(1) に値を入力して下さい。"
                    GoTo L1
                Else
                    g_adata(0) = Val(txtA1.Text)
                End If
            End If
            j = InStr(wforms, "@A(M-2)", CompareMethod.Text)
            If j > 0 Then
                k = 3
                If txtA2.Text = "" Then
                    g_message = "@a(2) に値を入力して下さい。"
                    GoTo L1
                Else
                    g_adata(1) = Val(txtA2.Text)
                End If
            End If

            '点を無名の空白区切りにする。
            wform = " " & set_expr(wforms)
            wform = change_string(wform, " N ", " " & Format(n) & " ")
            '数列を求める。
            For i = k To n
                wforms = change_string(wform, " M ", " " & Format(i) & " ")
                g_adata(i - 1) = valexp(0, wforms)
            Next i
        Else
            '和またはΠのとき
            If rdbSigma.Checked = True Or rdbPi.Checked = True Then
                wforms = txtForm2.Text '漸化式式
                wforms = DelSpace(wforms)
                wforms = UCase(wforms) '大文字
                'まず、初期値を求める。曖昧に＠Ａ(Ｍ－１)
                k = 1
                j = InStr(wforms, "@A(K)", CompareMethod.Text)
                If j > 0 Then
                    wms = txtInit.Text
                    wms = DelSpace(wms)
                    wms = UCase(wms) '大文字
                    If wms = "1" Or wms = "M-1" Then
                        k = 2
                        If txtA1.Text = "" Then
                            g_message = "初期値 @a(1) に値を入力して下さい。"
                            GoTo L1
                        Else
                            g_adata(0) = Val(txtA1.Text)
                        End If
                    ElseIf wms = "2" Or wms = "M-2" Then
                        k = 3
                        If (txtA1.Text = "") Or (txtA2.Text = "") Then
                            g_message = "初期値 @a(1)と@a(2) に値を入力して下さい。"
                            GoTo L1
                        Else
                            g_adata(0) = Val(txtA1.Text)
                            g_adata(1) = Val(txtA2.Text)
                        End If
                    End If
                End If
                wms = txtInit.Text
                wms = DelSpace(wms)
                wms = UCase(wms)
                wms = " " & set_expr(wms)
                wme = txtLast.Text
                wme = DelSpace(wme)
                wme = UCase(wme)
                wme = " " & set_expr(wme)
                '点を無名の空白区切りにする。
                wform = " " & set_expr(wforms)
                wform = change_string(wform, " N ", " " & Format(n) & " ")
                '数列を求める。
                'まず、範囲を求める。
                For i = k To n
                    wforms = change_string(wms, " M ", " " & Format(i) & " ")
                    m1 = valexp(0, wforms)
                    wforms = change_string(wme, " M ", " " & Format(i) & " ")
                    m2 = valexp(0, wforms)
                    '次に計算する。
                    If rdbSigma.Checked = True Then
                        r = 0
                        For j = m1 To m2
                            wforms = change_string(wform, " K ", " " & Format(j) & " ")
                            wforms = change_string(wforms, " M ", " " & Format(i) & " ")
                            r = r + valexp(0, wforms)
                        Next j
                    ElseIf rdbPi.Checked = True Then
                        r = 1
                        For j = m1 To m2
                            wforms = change_string(wform, " K ", " " & Format(j) & " ")
                            wforms = change_string(wforms, " M ", " " & Format(i) & " ")
                            r = r * valexp(0, wforms)
                        Next j
                    End If
                    g_adata(i - 1) = r
                Next i
            End If
        End If
        '軸表示範囲
        wmaxx = txtMaxx.Text
        ' The x maximum may be an expression using N, which is replaced by the term count before
        ' evaluation.
        wmaxx = DelSpace(wmaxx)
        wmaxx = UCase(wmaxx)
        wmaxx = " " & set_expr(wmaxx)
        wmaxx = change_string(wmaxx, " N ", " " & Format(n) & " ")
        xmax = valexp(0, wmaxx)
        xmin = Val(txtMinx.Text)
        mes = Val(txtMesx.Text)
        ' Caps the x maximum at n so the loop below cannot read past the array. An xmin below 1
        ' still fails at g_adata(i-1) and reaches the error message.
        If xmax > n Then xmax = n
        If txtMaxy.Text <> "" Then
            ymax = Val(txtMaxy.Text)
        Else
            ' An empty y box falls back to a fixed extreme value, which is passed on through
            ' g_double together with the other two settings.
            ymax = 9.99999999E+99
        End If
        If txtMiny.Text <> "" Then
            ymin = Val(txtMiny.Text)
        Else
            ymin = -9.99999999E+99
        End If
        If txtMesy.Text <> "" Then
            mesy = Val(txtMesy.Text)
        Else
            mesy = -9.99999999E+99
        End If
        '軸
        g_double(0) = ymin
        g_double(1) = ymax
        g_double(2) = mesy
        gs_axismode = 0
        ' One graph row per plotted term. For example, xmin=3 and xmax=10 give 8 rows plus header
        ' row 0.
        g_resgraphrow = xmax - xmin + 1
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 0) = "m"
        g_resgraphdata(0, 1) = "@a(m)"
        For i = xmin To xmax
            ' Rows are shifted so the first plotted term lands in row 1. With xmin=3, row 1 holds
            ' m=3 and g_adata(2).
            g_resgraphdata(i - xmin + 1, 0) = Format(i)
            g_resgraphdata(i - xmin + 1, 1) = g_adata(i - 1)
        Next i
        g_graphtype = 41
        g_integer(0) = mes
        g_resgraphcaption = "計算結果グラフ"
        If IsNothing(g_frmResultGraph) = False Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub cmdCL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCL.Click
        ' Empties the y-axis boxes so the next graph uses the fallback values set in
        ' cmdGraph_Click.
        txtMiny.Text = ""
        txtMaxy.Text = ""
        txtMesy.Text = ""
    End Sub
End Class
