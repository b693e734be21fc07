Namespace Prestamos
Partial Public Class Prestamo
	Inherits System.Windows.Forms.Form

End Class
End Namespace
