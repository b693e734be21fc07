Namespace Prestamos
''' <summary>Alta rápida de zona ('+' en ClienteRapido y CodeudorRapido).</summary>
Public Class Zona
    Inherits TablaRapida

    Public Sub New()
        MyBase.New()
        Me.Text = "Zona"
        Tabla = "ZONA" : CampoClave = "CODZONA" : CampoNumero = "NUMZONA"
    End Sub

    Protected Overrides Function Insertar(ByVal numero As String, ByVal descripcion As String) As Boolean
        Return InsertarSql("DESZONA", numero, descripcion)
    End Function
End Class
End Namespace
