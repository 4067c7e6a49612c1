Partial Class FrmPVSpeicher
	Inherits FrmDatabase

End Class
