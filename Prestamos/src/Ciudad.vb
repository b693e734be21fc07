Namespace Prestamos
''' <summary>Alta rápida de ciudad ('+' en ClienteRapido y CodeudorRapido).</summary>
Public Class Ciudad
    Inherits TablaRapida

    Public Sub New()
        MyBase.New()
        Me.Text = "Ciudad"
        Tabla = "CIUDAD" : CampoClave = "CODCIUDAD" : CampoNumero = "NUMCIUDAD"
    End Sub

    Protected Overrides Function Insertar(ByVal numero As String, ByVal descripcion As String) As Boolean
        Return InsertarSql("DESCIUDAD", numero, descripcion)
    End Function
End Class
End Namespace
