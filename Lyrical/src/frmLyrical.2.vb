Partial Public Class frmLyrical
	Inherits System.Windows.Forms.Form

End Class
