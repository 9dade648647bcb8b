Partial Class frmMDIAnalysis
    Inherits System.Windows.Forms.Form

End Class
