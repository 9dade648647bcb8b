Partial Class frmStm_Disc
    Inherits System.Windows.Forms.Form

    Public WithEvents Label6 As System.Windows.Forms.Label
End Class
