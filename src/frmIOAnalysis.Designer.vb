Partial Class frmIOAnalysis
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdTotalIndex As System.Windows.Forms.Button
    Public WithEvents cmdValInduceIndex As System.Windows.Forms.Button
    Public WithEvents cmdImpInduceIndex As System.Windows.Forms.Button
    Public WithEvents optLeontief2 As System.Windows.Forms.RadioButton
    Public WithEvents optLeontief1 As System.Windows.Forms.RadioButton
    Public WithEvents frameMatrix As GroupBox
    Public WithEvents cmdImpIndex As System.Windows.Forms.Button
    Public WithEvents txtExport As System.Windows.Forms.TextBox
    Public WithEvents cmdVMatrix As System.Windows.Forms.Button
    Public WithEvents cmdImpInduce As System.Windows.Forms.Button
    Public WithEvents cmdValInduce As System.Windows.Forms.Button
    Public WithEvents cmdDepend As System.Windows.Forms.Button
    Public WithEvents cmdInduceIndex As System.Windows.Forms.Button
    Public WithEvents cmdInduce As System.Windows.Forms.Button
    Public WithEvents cmdLinkage As System.Windows.Forms.Button
    Public WithEvents cmdDispersion As System.Windows.Forms.Button
    Public WithEvents txtError As System.Windows.Forms.TextBox
    Public WithEvents optTotal1 As System.Windows.Forms.RadioButton
    Public WithEvents optTotal3 As System.Windows.Forms.RadioButton
    Public WithEvents optTotal2 As System.Windows.Forms.RadioButton
    Public WithEvents frameMode As GroupBox
    Public WithEvents cmdLGraph As System.Windows.Forms.Button
    Public WithEvents cmdIGraph As System.Windows.Forms.Button
    Public WithEvents cmdLMatrix As System.Windows.Forms.Button
    Public WithEvents txtValue As System.Windows.Forms.TextBox
    Public WithEvents txtImport As System.Windows.Forms.TextBox
    Public WithEvents txtDomDemand As System.Windows.Forms.TextBox
    Public WithEvents txtIndustry As System.Windows.Forms.TextBox
    Public WithEvents cmdIMatrix As System.Windows.Forms.Button
    Public WithEvents cmdUSGraph As System.Windows.Forms.Button
    Public WithEvents cmdUStructure As System.Windows.Forms.Button
    Public WithEvents txtUnit As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Frame2 As GroupBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdExpand As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
End Class
