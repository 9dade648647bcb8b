' Evaluates a typed expression and shows the result in a calculator window inside the analysis MDI
' parent. Both the Calc button and the Enter key pass the text through set_expr and then valexp,
' and they show "Error" for the sentinel result or any runtime error. Only the button path honours
' the two mutually exclusive format check boxes. Disposing the form clears g_frmECalc.
Option Compare Text

Public Class frmECalc
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        ' The constructor shows the form itself, so creating an instance opens it, and
        ' g_frmMDIAnalysis must already exist.
        Me.Show()
    End Sub

    Private Sub frmECalc_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmECalc = Nothing
    End Sub

    Private Sub frmECalc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the form 75 pixels up from the parent's bottom edge and 25 pixels in from its right
        ' edge.
        Me.Top = g_frmMDIAnalysis.Height - Me.Height - 75
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub btnCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        Dim dblWk As Double
        Dim s As String

        On Error GoTo ErrorHandler

        If txtCalc.Text = "" Then
            txtResult.Text = ""
            Exit Sub
        End If

        s = set_expr(txtCalc.Text)

        dblWk = valexp(0, set_expr(txtCalc.Text))
        ' Any expression that evaluates exactly to this value is also reported as Error.
        If dblWk = -9.99999999E+99 Then
            txtResult.Text = "Error"
            Exit Sub
        End If
        If chkFloat.Checked = True Then
            txtResult.Text = Format(dblWk, "0.0000E0")
        Else
            If chkFrac.Checked = True Then
                txtResult.Text = dec_to_frac(dblWk, 10000, 0)
            Else
                txtResult.Text = Format(dblWk, cformat(dblWk))
            End If
        End If

        Exit Sub
ErrorHandler:
        txtResult.Text = "Error"
    End Sub

    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        txtCalc.Text = ""
    End Sub

    Private Sub txtCalc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCalc.KeyDown
        Dim dblWk As Double

        On Error GoTo ErrorHandler

        If e.KeyCode = Keys.Enter Then
            If txtCalc.Text = "" Then
                txtResult.Text = ""
                Exit Sub
            End If

            dblWk = valexp(0, set_expr(txtCalc.Text))
            If dblWk = -9.99999999E+99 Then
                txtResult.Text = "Error"
                Exit Sub
            End If
            ' Enter always uses the default format and ignores chkFloat and chkFrac.
            txtResult.Text = Format(dblWk, cformat(dblWk))
        End If

        Exit Sub
ErrorHandler:
        txtResult.Text = "Error"
    End Sub

    Private Sub chkFrac_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFrac.Click
        chkFloat.Checked = False
    End Sub

    Private Sub chkFloat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFloat.Click
        chkFrac.Checked = False
    End Sub
End Class
