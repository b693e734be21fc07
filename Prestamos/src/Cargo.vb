Namespace Prestamos
''' <summary>Alta rápida de cargo ('+' en ClienteRapido y CodeudorRapido).</summary>
Public Class Cargo
    Inherits TablaRapida

    Public Sub New()
        MyBase.New()
        Me.Text = "Cargo"
        Tabla = "CARGO" : CampoClave = "CODCARGO" : CampoNumero = "NUMCARGO"
    End Sub

    Protected Overrides Function Insertar(ByVal numero As String, ByVal descripcion As String) As Boolean
        Return New SentCargo.Cargo().Insertar(numero, descripcion, UsuCodigo, EmpCodigo)
    End Function
End Class
End Namespace
