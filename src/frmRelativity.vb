''' <summary>
''' Provides a child window of the analysis MDI parent that sets the relativistic display options of
''' the 3D view. Each track bar writes its value into a text box. Each text box's TextChanged
''' handler converts that text into a field on Main.g_frmView3D (relspeed or reltheta), and then
''' redraws that form's pctGraph. The checkbox sets relcolor in the same way. Disposing the form
''' sets all four fields back to zero and clears Main.g_frmRelativity.
''' </summary>
Public Class frmRelativity

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        '初期位置を決める
        Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()

    End Sub

    Private Sub frmRelativity_Disposed(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles Me.Disposed

        '変更を相対座標ビュー画面に反映
        Main.g_frmView3D.relmode = 0
        Main.g_frmView3D.relcolor = 0

        '初期化
        Main.g_frmView3D.relspeed = 0
        Main.g_frmView3D.reltheta = 0

        ' Redraw so the view reflects the fields that were just set to zero.
        Main.g_frmView3D.pctGraph.Refresh()

        Main.g_frmRelativity = Nothing

    End Sub

    ''' <summary>
    ''' Places the form near the bottom-right corner of the MDI parent, 100 pixels above its bottom
    ''' edge and 50 pixels from its right edge.
    ''' </summary>
    Private Sub frmRelativity_Load(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        'フォームの位置を決める
        Me.Top = Main.g_frmMDIAnalysis.Height - Me.Height - 100
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 50

    End Sub

    Private Sub trbVelocity_Scroll(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles trbVelocity.Scroll

        Dim dbl As Double

        ' The bar position is scaled by its maximum, so a value of 50 with a maximum of 100 gives
        ' 0.5.
        dbl = CDbl(trbVelocity.Value) / CDbl(trbVelocity.Maximum)

        ' Caps the displayed speed at ±0.99; a value of 100 out of 100 gives 1.0, which is shown
        ' as 0.99.
        If dbl > 0.99 Then
            txtVelocity.Text = Format$(0.99)
        ElseIf dbl < -0.99 Then
            txtVelocity.Text = Format$(-0.99)
        Else
            txtVelocity.Text = Format$(dbl)
        End If

    End Sub

    Private Sub chkCEffect_CheckedChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles chkCEffect.CheckedChanged

        '変更を相対座標ビュー画面に反映

        If chkCEffect.Checked = True Then
            Main.g_frmView3D.relcolor = 1
        Else
            Main.g_frmView3D.relcolor = 0
        End If

        Main.g_frmView3D.pctGraph.Refresh()

    End Sub

    ''' <summary>
    ''' Val reads only the leading number, so text that is not a number sets relspeed to 0. Typed
    ''' values are used as they are, without the ±0.99 cap.
    ''' </summary>
    Private Sub txtVelocity_TextChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles txtVelocity.TextChanged

        '変更を相対座標ビュー画面に反映

        Main.g_frmView3D.relspeed = Val(txtVelocity.Text)

        Main.g_frmView3D.pctGraph.Refresh()

    End Sub

    Private Sub trbTheta_Scroll(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles trbTheta.Scroll

        Dim ret As Integer

        ret = trbTheta.Value

        txtTheta.Text = Format$(ret)

    End Sub

    ''' <summary>
    ''' Degrees are converted to radians, so 90 gives about 1.5708.
    ''' </summary>
    Private Sub txtTheta_TextChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles txtTheta.TextChanged

        '変更を相対座標ビュー画面に反映

        Main.g_frmView3D.reltheta = (3.14159265358979 * Val(txtTheta.Text)) / 180.0#

        Main.g_frmView3D.pctGraph.Refresh()

    End Sub

    Private Sub cmbVel0_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmbVel0.Click

        'バーも文字もゼロに

        trbVelocity.Value = 0
        ' Setting Value in code does not raise Scroll, so the text is set directly, and its
        ' TextChanged handler passes 0 on to the view.
        txtVelocity.Text = "0"

    End Sub

    Private Sub cmbTheta0_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmbTheta0.Click

        'バーも文字もゼロに

        trbTheta.Value = 0
        txtTheta.Text = "0"

    End Sub

End Class
