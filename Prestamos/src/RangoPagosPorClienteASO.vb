Namespace Prestamos
''' <summary>
''' "Pagos por Cliente ASO": the association payments (PAGOASO) of the active members in the range; the screen is RangoPagosPorCliente's.
''' </summary>
Public Class RangoPagosPorClienteASO
    Inherits RangoPagosPorCliente

    Public Sub New()
        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"
        Label1.Text = "Pagos por Cliente - Asociación"
        Name = "RangoPagosPorClienteASO"
        Text = "Pagos por Cliente ASO"
    End Sub

    Protected Overrides Sub ArmarCondicion()
        MyBase.ArmarCondicion()
        condicion = Fechas("P.FECHAMOVIMIENTO")
    End Sub

    Protected Overrides Function Documento(ByVal titulo As Byte) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Documento = New Reportes.infPagosPorClienteASO
        Documento.SetDataSource(informe.infPagosPorClienteASO(Label6.Text, Label10.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, codMoneda, desMoneda, 1, canDecimales, condicionCliente, condicion, IIf(TextBox3.Tag = "", "0", TextBox3.Tag), IIf(TextBox4.Tag = "", "999999999999999999", TextBox4.Tag)))
    End Function
End Class
End Namespace
