Namespace Prestamos
Partial Public Class Planilla
    Inherits System.Windows.Forms.Form

#Region " Codigo generado por el Diseñador de Windows Forms "
#End Region

End Class
End Namespace
