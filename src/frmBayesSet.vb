''' <summary>
''' Form for viewing and editing the settings stored in BayesUtil's shared fields. On load it copies
''' the parameters, seed, auto-seed flag and method number into its controls. The Set button writes
''' them back and closes the form. Two other buttons replace the two estimation windows tracked in
''' Main, and disposing the form clears its own reference in Main.
''' </summary>
Public Class frmBayesSet

	Public Sub New()
		
		InitializeComponent()
		
		'MDIアプリケーションの子ウィンドウにする
		Me.MdiParent = Main.g_frmMDIAnalysis
		
		'Windowを表示
		Me.Show()
		
	End Sub
	
    'フォームをロードするときに標準設定を行います
    Private Sub frmBayesBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '表示位置の設定
        Me.Top = 80
        ' Centers the form horizontally in the MDI parent, e.g. parent width 1000 and form width
        ' 400 give Left 300.
        Me.Left = (Main.g_frmMDIAnalysis.Width - Me.Width) / 2

        '上段の一行設定
        txtAband.Text = Format(BayesUtil.gb_param.aband)
        txtUse.Text = Format(BayesUtil.gb_param.use)
        txtStd1.Text = Format(BayesUtil.gb_param.sigma1)
        txtEps.Text = Format(BayesUtil.gb_param.eps)
        txtLmax.Text = Format(BayesUtil.gb_param.lmax)

        txtSeed.Text = Format(BayesUtil.gb_seed)
        If BayesUtil.gb_auto = False Then
            chkSeed.Checked = False
        Else
            chkSeed.Checked = True
        End If

        ' A method value outside 1 to 3 checks no radio button here.
        If BayesUtil.gb_method = 1 Then
            rdbMethod1.Checked = True
        ElseIf BayesUtil.gb_method = 2 Then
            rdbMethod2.Checked = True
        ElseIf BayesUtil.gb_method = 3 Then
            rdbMethod3.Checked = True
        End If

    End Sub

	''' <summary>
	''' Clearing Main's reference lets later code treat this window as closed.
	''' </summary>
	Private Sub frmBayesSet_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed

		'メインの中の保存先を消す
		Main.g_frmBayesSet = Nothing

	End Sub

    Private Sub cmdBayseEst1_Click(sender As Object, e As EventArgs) Handles cmdBayseEst1.Click
        ' Disposing the previous instance first leaves Main tracking only one live window.
        If Not IsNothing(Main.g_frmBayesEst1) Then Main.g_frmBayesEst1.Dispose()
        Main.g_frmBayesEst1 = New frmBayesEst1()
    End Sub

    Private Sub cmdBayesEst2_Click(sender As Object, e As EventArgs) Handles cmdBayesEst2.Click
        If Not IsNothing(Main.g_frmBayesEst2) Then Main.g_frmBayesEst2.Dispose()
        Main.g_frmBayesEst2 = New frmBayesEst2()
    End Sub

    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click
        ' Val reads leading numeric text and yields 0 when none is found, so "12x" stores 12 and
        ' "abc" stores 0.
        BayesUtil.gb_param.aband = Val(txtAband.Text)
        BayesUtil.gb_param.use = Val(txtUse.Text)
        BayesUtil.gb_param.sigma1 = Val(txtStd1.Text)
        BayesUtil.gb_param.eps = Val(txtEps.Text)
        BayesUtil.gb_param.lmax = Val(txtLmax.Text)
        BayesUtil.gb_seed = Val(txtSeed.Text)

        If chkSeed.Checked Then
            BayesUtil.gb_auto = True
        Else
            BayesUtil.gb_auto = False
        End If

        ' If no radio button is checked, gb_method keeps its previous value.
        If rdbMethod1.Checked Then
            BayesUtil.gb_method = 1
        ElseIf rdbMethod2.Checked Then
            BayesUtil.gb_method = 2
        ElseIf rdbMethod3.Checked Then
            BayesUtil.gb_method = 3
        End If

        Me.Close()
    End Sub
End Class
