' Declares the form's picture box field; WithEvents lets Handles clauses receive its events.
Partial Friend Class frmResultGraph
	Inherits System.Windows.Forms.Form

	Public WithEvents pctGraph As System.Windows.Forms.PictureBox
End Class
