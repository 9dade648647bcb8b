' Defines an MDI child window for statistics commands. Its constructor builds the designer
' controls, attaches the form to the parent held in Main.g_frmMDIAnalysis and shows it at once, so
' creating an instance is enough to display it. The WithEvents fields let handlers bind to the
' buttons, check boxes and radio buttons, while the private fields hold values shared by the
' class's members.
Option Strict Off
Option Explicit On


Partial Friend Class frmSt_Correl
	Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Public WithEvents cmdZan As System.Windows.Forms.Button
    Public WithEvents cmdCorrel As System.Windows.Forms.Button
    Public WithEvents cmdRCorrel As System.Windows.Forms.Button
    Public WithEvents cmdReg As System.Windows.Forms.Button
    Public WithEvents cmdGraph As System.Windows.Forms.Button
    Public WithEvents cmdPhai As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdNorm As System.Windows.Forms.Button
    Friend WithEvents chkNeqVar As System.Windows.Forms.CheckBox
    Friend WithEvents chkCorrel2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRcompare As System.Windows.Forms.Button
    Friend WithEvents cmdSt_Correl As System.Windows.Forms.Button
    Friend WithEvents cmdPredict As System.Windows.Forms.Button
    Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
    Public WithEvents cmdCRatio As System.Windows.Forms.Button
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkAsta As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' These fields have no initializers, so each Double starts at zero and each array below starts
    ''' as Nothing until it is assigned or ReDimmed.
    ''' </summary>
    Dim a, b, rxy, fval, ta, tb, prf, pra, prb As Double
	Dim yreg() As Double
	Dim prsw As Double
    Dim category As Integer
    Dim srep As String
    Dim atvar As Double
    Dim btvar As Double
    Dim avar As Double
    Dim bvar As Double
    Dim cpstat() As correlstat
    Dim csstat() As correlstat
    ''' <summary>
    ''' This array is Public, so code outside the form can read or replace it.
    ''' </summary>
    Public rstat() As regstat

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.MdiParent = Main.g_frmMDIAnalysis
        ' Show runs after MdiParent is set, so the form first appears inside the parent window.
        Me.Show()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Owned components are released only on an explicit Dispose; a finalizer call, with
        ' Disposing False, skips them.
        If Disposing Then
            ' The check avoids a NullReferenceException when the components container was never
            ' created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base cleanup runs on every path, whether Disposing is True or False.
        MyBase.Dispose(Disposing)
    End Sub
End Class
