Partial Class frmStm_TSeries
    Inherits System.Windows.Forms.Form

End Class
