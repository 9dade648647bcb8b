Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Public Class frmTitle

    Private Sub Title_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


		'set the place
		Me.Top = ((g_frmMDIAnalysis.Height - Me.Height) / 3) + 20
		Me.Left = (g_frmMDIAnalysis.Width - Me.Width) / 2

		'kappa random set
		Rnd(-1)
		' Seeded from the seconds since midnight, so the picture varies between runs.
		Randomize(Timer)

		' About 10% kappa02, 10% konaki, 80% kappa01.
		Select Case Rnd()
			Case Is < 0.1
				PictureBox1.Image = My.Resources.kappa02
			Case Is < 0.2
				PictureBox1.Image = My.Resources.konaki
			Case Else
				PictureBox1.Image = My.Resources.kappa01
		End Select
		PictureBox1.Visible = True

		'set timer
		Timer1.Interval = 100 '0.1sec
		Timer1.Start()
	End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick

		'to control the time
		Static n As Double = 0

		'shutdown the form and /lower stop time/
		If n >= 2 Then
			' Destroy Me
			Timer1.Stop()
			' n grows 0.1 per 100 ms tick, so the form closes after about 20 ticks, roughly 2
			' seconds.
			MyBase.Dispose()
		End If

		'timer count
		n = n + 0.1

	End Sub

	'-----------------------------------------------------
	'
	' disposed
	'
	'-----------------------------------------------------

    Private Sub frmTitle_Disposed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Disposed
		g_frmTitle = Nothing
	End Sub

End Class
