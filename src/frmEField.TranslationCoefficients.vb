' Part of frmEField that declares its input controls, adds integer sign and normalization helpers,
' and has a constructor that shows the form inside the analysis MDI window. Each helper takes
' integer indices m and n (plus r for some) and returns a Double built from powers of -1; aval
' also combines two Mutil.fact results. The helpers keep no state, so they can be called in any
' order.
Option Strict Off
Option Explicit On

Partial Public Class frmEField
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses can bind to these controls' events.
    ''' </summary>
    Public WithEvents txtVMes As System.Windows.Forms.TextBox
    Public WithEvents txtVMin As System.Windows.Forms.TextBox
	Public WithEvents txtNV As System.Windows.Forms.TextBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents txtMiny As System.Windows.Forms.TextBox
    Public WithEvents txtMaxy As System.Windows.Forms.TextBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents txtMinx As System.Windows.Forms.TextBox
    Public WithEvents txtMaxx As System.Windows.Forms.TextBox
    Public WithEvents txtMinz As System.Windows.Forms.TextBox
    Public WithEvents txtMaxz As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents txtMag As System.Windows.Forms.TextBox
	
    Private Function aval(ByVal m As Integer, ByVal n As Integer) As Double
        On Error GoTo ErrorHandler

        ' The result is zero whenever |m| exceeds n, which also covers any negative n. For
        ' example, m=3 and n=2 gives n-m=-1 and returns 0 without calling Mutil.fact.
        If ((n - m < 0) Or (n + m < 0)) Then
            aval = 0
        Else
            aval = ((-1) ^ n) / ((Mutil.fact((n - m)) * Mutil.fact((n + m))) ^ 0.5)
        End If
        Exit Function

' A runtime error in the power or Mutil.fact calls returns the sentinel -9.99999999E+99 instead of
' raising, so callers get a huge negative value rather than an exception.
ErrorHandler:
        aval = -9.99999999E+99
    End Function

    Private Function jval(ByVal m As Integer, ByVal n As Integer) As Double
        ' If m or n is zero, the product is 0, which is not negative, so the result is 1.
        If (m * n < 0) Then
            jval = (-1) ^ (Main.smaller(System.Math.Abs(m), System.Math.Abs(n)))
        Else
            jval = 1
        End If
    End Function

    Private Function jval2(ByVal r As Integer, ByVal m As Integer, ByVal n As Integer) As Double
        If (m * n > 0) Then
            jval2 = ((-1) ^ r) * ((-1) ^ (Main.smaller(System.Math.Abs(m), System.Math.Abs(n))))
        Else
            jval2 = (-1) ^ r
        End If
    End Function

    Private Function jval3(ByVal r As Integer, ByVal m As Integer, ByVal n As Integer) As Double
        ' For example, m=-1 and n=2 gives (-1)^r*(-1)^2, which is (-1)^r. With m=1 and n=3 the
        ' next branch is taken instead, with exponent m-n=-2.
        If (m * n < 0) Then
            jval3 = ((-1) ^ r) * ((-1) ^ n)
        ElseIf (((m * n >= 0) And (System.Math.Abs(m) < System.Math.Abs(n)))) Then
            jval3 = ((-1) ^ r) * ((-1) ^ (m - n))
        Else
            jval3 = (-1) ^ r
        End If
    End Function

    Private Function hval(ByVal m As Integer) As Double
        ' For negative m the sign alternates with |m|, so m=-3 gives -1 and m=-2 gives 1.
        If (m >= 0) Then
            hval = 1
        Else
            hval = (-1) ^ System.Math.Abs(m)
        End If
    End Function

	Public Sub New()
		
		' This call is required by the Windows Form Designer.
		InitializeComponent()
		
		' Add any initialization after the InitializeComponent() call.
		' Do not re-arrange the initialization routine, or you might get
		' into a lot of trouble.
		
		
		MdiParent = Main.g_frmMDIAnalysis
		Show()
	End Sub
End Class
