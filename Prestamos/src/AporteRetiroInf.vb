Namespace Prestamos
''' <summary>
''' "Retiro de Aporte" report: the members' withdrawals of contributions in the member and date range; the screen is
''' RangoPagosPorCliente's without its range of positions.
''' </summary>
Public Class AporteRetiroInf
    Inherits RangoPagosPorCliente

    Public Sub New()
        For Each cargo As Control In New Control() {Label7, TextBox3, Label12, Label8, TextBox4, Label13}
            cargo.Visible = False
        Next
        TrasFechas = cmdMostrar
        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"
        Label1.Text = "Informe de Retiros de Aporte"
        Name = "AporteRetiroInf"
        Text = "Retiro de Aporte"
    End Sub

    ' This report takes no currency.
    Protected Overrides Sub MonedaPrincipal()
    End Sub

    Protected Overrides Sub ArmarCondicion()
        ' The report's SQL puts this after WHERE, so it starts with the company.
        condicionCliente = "CL.CODEMPRESA = " & EmpCodigo & Rango("CAST(CL.NUMCLIENTE AS numeric)", TextBox1.Text, TextBox2.Text)
        condicion = Fechas("AR.FECHAMOVIMIENTO")
    End Sub

    Protected Overrides Function Documento(ByVal titulo As Byte) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Documento = New Reportes.infAporteRetiro
        Documento.SetDataSource(informe.infAporteRetiro_rep(Fecha1.FechaCadena, Fecha2.FechaCadena, titulo, condicion, 0, Label6.Text, Label10.Text, condicionCliente))
    End Function
End Class
End Namespace
