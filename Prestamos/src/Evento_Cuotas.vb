Namespace Prestamos
''' <summary>
''' "Informe de Cuotas de Evento Social": the social-event instalments in the dates; the screen is Evento_Pagos's.
''' </summary>
Public Class Evento_Cuotas
    Inherits Evento_Pagos

    Public Sub New()
        Label1.Text = "Informe de Cuotas de Evento Social"
        Name = "Evento_Cuotas"
        Text = "Evento Cuotas"
    End Sub

    ' Evento_Pagos's dates, on the instalments (E) instead of the payments (P).
    Protected Overrides Sub ArmarCondicion()
        MyBase.ArmarCondicion()
        condicion = condicion.Replace("P.FECHAMOVIMIENTO", "E.FECHAMOVIMIENTO")
    End Sub

    Protected Overrides Sub infExtractoCuenta()
        Dim checktitulo As Byte = IIf(FlatCheckBox1.Checked, 1, 0)
        Ver = New VerInformes
        reporte = New Reportes.InfEventoSocial_cuotas
        reporte.SetDataSource(informe.InfEventoSocial_cuotas(Me.Fecha1.FechaCadena, Me.Fecha2.FechaCadena, checktitulo, condicion, tipo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
End Class
End Namespace
