Namespace Prestamos
''' <summary>
''' Maintenance of the trade lines (RUBRO): number and description, through SentRubro.Rubro; the screen is Concepto's.
''' </summary>
Public Class Rubro
    Inherits Concepto

    Public Sub New()
        Datos = New SentRubro.Rubro
        Tabla = "RUBRO" : CampoCodigo = "CODRUBRO" : CampoNumero = "NUMRUBRO"
        CampoDescripcion = "DESRUBRO" : TituloBusqueda = "Buscar Rubro"
        Name = "Rubro"
        Text = "Rubros"
    End Sub
End Class
End Namespace
