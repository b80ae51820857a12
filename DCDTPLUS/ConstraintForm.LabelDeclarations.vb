' Declares two form labels WithEvents, so Handles clauses can bind their events.
Partial Friend Class ConstraintForm
	Inherits System.Windows.Forms.Form
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents _ALabel_0 As System.Windows.Forms.Label
End Class
