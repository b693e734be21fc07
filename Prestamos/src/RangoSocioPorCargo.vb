Namespace Prestamos
''' <summary>
''' "Socios por Cargo": the members in the member, date of entry and position ranges; the screen is RangoPagosPorCliente's.
''' </summary>
Public Class RangoSocioPorCargo
    Inherits RangoPagosPorCliente

    Public Sub New()
        Label4.Text = "Desde Fecha de Ingreso"
        Label5.Text = "Hasta Fecha de Ingreso"
        Label1.Text = "Socios por Cargo"
        Name = "RangoSocioPorCargo"
        Text = "Rango Socio Por Cargo"
    End Sub

    ' This report takes no currency.
    Protected Overrides Sub MonedaPrincipal()
    End Sub

    Protected Overrides Sub ArmarCondicion()
        condicion = Rango("CAST(PC.NUMCLIENTE AS numeric)", TextBox1.Text, TextBox2.Text) & Fechas("PC.FECHAINGRESO")
        ' The positions by their codes (kept in the Tags by the validation).
        condicion &= Rango("PC.CODCARGO", TextBox3.Tag, TextBox4.Tag)
    End Sub

    Protected Overrides Function Documento(ByVal titulo As Byte) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Documento = New Reportes.infRangoSocioPorCargo
        Documento.SetDataSource(informe.infRangoSocioPorCargo(Label6.Text, Label10.Text, "", "", "", "", "", "", Fecha1.FechaCadena, Fecha2.FechaCadena, TextBox3.Text, TextBox4.Text, Label12.Text, Label13.Text, titulo, condicion, "", 1, 0))
    End Function
End Class
End Namespace
