Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' Turns the numeric values of the chosen variables into class labels such as "10&lt;=x&lt;20",
''' from equal-width classes or from boundaries typed by the user. Results go out through the
''' g_resgrid globals.
''' </summary>
Public Class frmSt_QtoC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creating the form is enough to open it, because the constructor makes it a child of the
    ''' analysis MDI window and shows it; cmdSet_Click and cmdRun_Click open their windows the same
    ''' way.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        MdiParent = g_frmMDIAnalysis
        Show()

    End Sub

    Private Sub frmSt_QtoC_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference so that it no longer points at this form once the form is
        ' disposed.
        g_frmSt_QtoC = Nothing
    End Sub

    Private Sub frmSt_QtoC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Top = 25
        ' Places the form 25 pixels in from the right edge of the MDI window.
        Left = g_frmMDIAnalysis.Width - Width - 25

    End Sub

    Private Sub frmSt_QtoC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

        g_frmSt_Set = New frmSt_Set

    End Sub

    Private Sub cmdRun_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRun.Click

        Dim i, j, k, ret, nvar, nrow, ndata, nb, c As Integer
        Dim x, dmin, dmax, finit, fdx As Double
        Dim temp, s, s1 As String
        Dim bd() As Double

        On Error GoTo L1

        ' This is the default text for L1, shown when a runtime error jumps there through On Error
        ' before a more specific message has been set.
        g_message = "量から質変換に問題があります。"

        If gs_pvarnumber < 1 Then g_message = "変数を選択して下さい。" : GoTo L1

        ' Missing cells are kept as blanks, so every record keeps its row.
        ret = stat_makedata(100)
        If ret = 1 Then GoTo L1

        nvar = gs_varnumber
        nrow = gs_recnumber(0)

        ' The first pass rejects non-numeric cells and finds one minimum and one maximum over all
        ' chosen variables together, so every variable is cut by the same boundaries. The test
        ' ndata = 0 starts dmin and dmax from the first value found.
        ndata = 0
        For j = 0 To nvar - 1
            For i = 0 To nrow - 1
                temp = CStr(gs_data(i, j))
                If temp <> "" Then
                    If IsNumeric(temp) = False Then
                        g_message = "変数" & gs_varname(j) & "に数値でないデータがあります。"
                        GoTo L1
                    End If
                    x = CDbl(temp)
                    If ndata = 0 Or x < dmin Then dmin = x
                    If ndata = 0 Or x > dmax Then dmax = x
                    ndata = ndata + 1
                End If
            Next i
        Next j
        If ndata = 0 Then
            g_message = "データがありません。"
            GoTo L1
        End If

        '階級の境界
        If rdbEqual.Checked = True Then

            ' stat_histscale runs only when a field is blank, and its gs_init and gs_div then fill
            ' in whichever of the two fields is blank.
            If txtInit.Text = "" Or txtDx.Text = "" Then
                ret = stat_histscale(dmin, dmax, ndata)
                If ret = 1 Then
                    g_message = "階級を自動で決められません。初期値と階級幅を入れて下さい。"
                    GoTo L1
                End If
            End If
            If txtInit.Text <> "" Then
                If IsNumeric(txtInit.Text) = False Then
                    g_message = "初期値に問題があります。"
                    GoTo L1
                End If
                finit = CDbl(txtInit.Text)
            Else
                finit = gs_init
            End If
            If txtDx.Text <> "" Then
                If IsNumeric(txtDx.Text) = False Then
                    g_message = "階級幅に問題があります。"
                    GoTo L1
                End If
                fdx = CDbl(txtDx.Text)
            Else
                fdx = gs_div
            End If
            If fdx <= 0 Then
                g_message = "階級幅は正の値にして下さい。"
                GoTo L1
            End If

            ' Boundaries finit, finit + fdx, ... up to the first one past the largest value.
            If (dmax - finit) / fdx > 100 Then
                g_message = "階級数が多すぎます。階級幅を大きくして下さい。"
                GoTo L1
            End If
            nb = 1
            ' For example, finit = 0, fdx = 10 and dmax = 35 give Int(3.5 + g_err0) + 2 = 5
            ' boundaries: 0, 10, 20, 30 and 40. g_err0 keeps a quotient such as 2.9999999 from
            ' dropping a boundary. When dmax < finit, only finit remains, and every value falls in
            ' the class "x<finit" or "x<=finit".
            If dmax >= finit Then nb = Int((dmax - finit) / fdx + g_err0) + 2
            ReDim bd(nb - 1)
            For k = 0 To nb - 1
                ' Rounding to 10 digits removes floating-point drift from the labels, for example
                ' in 0.1 * 3.
                bd(k) = Math.Round(finit + fdx * k, 10)
            Next k

        Else

            ' Comma-separated boundaries, read the way frmSt_C1 reads its proportions.
            s = DelSpace(txtClass.Text)
            ' The added trailing comma makes the loop read the last value. An empty field such as
            ' the one in "1,,2" gives s1 = "", which fails IsNumeric.
            If s <> "" And SRight(s, 1) <> "," Then s = s & ","
            nb = 0
            ReDim bd(0)
            k = InStr(1, s, ",")
            Do While k > 0
                s1 = SLeft(s, k - 1)
                If IsNumeric(s1) = False Then
                    g_message = "区切り値に問題があります。"
                    GoTo L1
                End If
                ReDim Preserve bd(nb)
                bd(nb) = CDbl(s1)
                If nb > 0 Then
                    ' Boundaries must strictly increase, so a repeated value is rejected.
                    ' classname depends on this order.
                    If bd(nb) <= bd(nb - 1) Then
                        g_message = "区切り値は小さい順に入れて下さい。"
                        GoTo L1
                    End If
                End If
                nb = nb + 1
                s = SRight(s, Len(s) - k)
                k = InStr(1, s, ",")
            Loop
            If nb = 0 Then
                g_message = "区切り値を入れて下さい。"
                GoTo L1
            End If

        End If

        g_resgridrow = nrow
        g_resgridcol = nvar

        ' Row 0 holds the headers and column 0 holds the record names, so the array runs 0..nrow
        ' by 0..nvar.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For i = 1 To g_resgridrow
            g_resgriddata(i, 0) = gs_recname1(i - 1)
        Next i

        For j = 1 To g_resgridcol
            g_resgriddata(0, j) = gs_varname(j - 1) & "_cat"
        Next j

        For j = 0 To nvar - 1
            For i = 0 To nrow - 1
                temp = CStr(gs_data(i, j))
                If temp = "" Then
                    g_resgriddata(i + 1, j + 1) = ""
                Else
                    x = CDbl(temp)
                    ' c counts the boundaries at or below x (a<=x<b) or below x (a<x<=b); class c
                    ' lies between bd(c - 1) and bd(c), with open classes at both ends.
                    c = 0
                    For k = 0 To nb - 1
                        If optEq1.Checked = True Then
                            ' The tolerance grows with the size of the boundary, so a value within
                            ' rounding of a boundary counts as lying on it. For example, with bd =
                            ' 0, 10, 20 and x = 10, the a<=x<b choice gives c = 2 and the label
                            ' "10<=x<20", while the a<x<=b choice gives c = 1 and the label
                            ' "0<x<=10".
                            If x >= bd(k) - g_err0 * (Math.Abs(bd(k)) + 1) Then c = k + 1
                        Else
                            If x > bd(k) + g_err0 * (Math.Abs(bd(k)) + 1) Then c = k + 1
                        End If
                    Next k
                    g_resgriddata(i + 1, j + 1) = classname(c, nb, bd)
                End If
            Next i
        Next j

        g_resgridcaption = "量から質変換"

        ' Only one result window is kept. The new one is created after all the g_resgrid globals
        ' have been filled.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid

        Exit Sub

L1:

        ' Every failure, whether a validation failure or a runtime error, ends here and shows
        ' g_message.
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Label of class c among the nb + 1 classes cut by bd, written as the frequency table of
    ''' frmSt_QBase writes its classes.
    ''' </summary>
    Private Function classname(ByVal c As Integer, ByVal nb As Integer, ByVal bd() As Double) As String
        ' With bd = 0, 10, 20 (nb = 3), c = 0 gives "x<0" and c = 3 gives "20<=x", so both end
        ' classes are open. Every c in between names a closed interval.
        If optEq1.Checked = True Then
            If c = 0 Then
                Return "x<" & Format(bd(0))
            ElseIf c = nb Then
                Return Format(bd(nb - 1)) & "<=x"
            Else
                Return Format(bd(c - 1)) & "<=x<" & Format(bd(c))
            End If
        Else
            If c = 0 Then
                Return "x<=" & Format(bd(0))
            ElseIf c = nb Then
                Return Format(bd(nb - 1)) & "<x"
            Else
                Return Format(bd(c - 1)) & "<x<=" & Format(bd(c))
            End If
        End If
    End Function

End Class
