Namespace Prestamos
''' <summary>Alta rápida de departamento ('+' en ClienteRapido y CodeudorRapido).</summary>
Public Class Departamento
    Inherits TablaRapida

    Public Sub New()
        MyBase.New()
        Me.Text = "Departamento"
        Tabla = "DEPARTAMENTO" : CampoClave = "CODDEPARTAMENTO" : CampoNumero = "NUMDEPARTAMENTO"
    End Sub

    Protected Overrides Function Insertar(ByVal numero As String, ByVal descripcion As String) As Boolean
        ' El país es el de la empresa (la primera fila de PAIS que tiene).
        Dim pais As Long = Val(funcion.Descripcion_Tabla("MIN(CODPAIS)", "PAIS", "CODEMPRESA", EmpCodigo, EmpCodigo))
        Return New SentDepartamento.Departamento().Insertar(numero, descripcion, pais, UsuCodigo, EmpCodigo)
    End Function
End Class
End Namespace
