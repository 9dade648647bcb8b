Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form

End Class
