Partial Class frmStm_Anova
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control field is Public and declared WithEvents, so any code holding the form can reach
    ''' it, and handlers attached through a Handles clause follow whatever control is currently
    ''' assigned to the field; assigning Nothing detaches them.
    ''' </summary>
    Public WithEvents cmdKW As System.Windows.Forms.Button
    Public WithEvents cmdVar1 As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdPrimary As System.Windows.Forms.Button
    Public WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' Fields with a Line prefix are still Label controls, so they expose Label properties and
    ''' events like the other labels here.
    ''' </summary>
    Public WithEvents Line18 As System.Windows.Forms.Label
    Public WithEvents Line10 As System.Windows.Forms.Label
    Public WithEvents Line17 As System.Windows.Forms.Label
    Public WithEvents Line16 As System.Windows.Forms.Label
    Public WithEvents Line15 As System.Windows.Forms.Label
    Public WithEvents Line14 As System.Windows.Forms.Label
    Public WithEvents Line13 As System.Windows.Forms.Label
    Public WithEvents Line11 As System.Windows.Forms.Label
    Public WithEvents Line9 As System.Windows.Forms.Label
    Public WithEvents Line8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Line7 As System.Windows.Forms.Label
    Public WithEvents Line6 As System.Windows.Forms.Label
    Public WithEvents Line5 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Line4 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Both options are RadioButton controls; with the default AutoCheck behaviour, checking one
    ''' unchecks any other radio button in the same container.
    ''' </summary>
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    ''' <summary>
    ''' cmdVar2r and cmdRVar2 are separate fields, so a Handles clause naming one does not cover the
    ''' other.
    ''' </summary>
    Public WithEvents cmdVar2r As System.Windows.Forms.Button
    Public WithEvents cmdRVar2 As System.Windows.Forms.Button
    ''' <summary>
    ''' Renaming or removing any field here breaks every Handles clause and other reference that
    ''' names it, since these are resolved by name at compile time.
    ''' </summary>
    Public WithEvents cmdData As System.Windows.Forms.Button
End Class
