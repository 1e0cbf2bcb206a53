Partial Public Class dlgPageSetup
	Inherits System.Windows.Forms.Form

End Class
