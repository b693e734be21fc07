Namespace Prestamos
Partial Class IngresoPrestamo
    Inherits System.Windows.Forms.Form

End Class
End Namespace
