Namespace Prestamos
''' <summary>Alta rápida de nacionalidad ('+' en ClienteRapido y CodeudorRapido).</summary>
Public Class Nacionalidad
    Inherits TablaRapida

    Public Sub New()
        MyBase.New()
        Me.Text = "Nacionalidad"
        Tabla = "NACIONALIDAD" : CampoClave = "CODNACIONALIDAD" : CampoNumero = "NUMNACIONALIDAD"
    End Sub

    Protected Overrides Function Insertar(ByVal numero As String, ByVal descripcion As String) As Boolean
        Return New SentNacionalidad.Nacionalidad().Insertar(numero, descripcion, UsuCodigo, EmpCodigo)
    End Function
End Class
End Namespace
