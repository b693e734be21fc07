Option Strict Off
Option Explicit On
Imports SentCliente
Imports SentSeguro
Imports Reportes
Namespace Prestamos
Partial Public Class Planilla
    Inherits System.Windows.Forms.Form

End Class
End Namespace
