Namespace Prestamos
' The cheque list of the cash-out screen: the cheques that a voucher pays out with (Panel1).
Partial Public Class CajaEgreso
    Inherits System.Windows.Forms.Form

    ''' <summary>Loads the cheques of the voucher on screen (TextBox1.Tag) into dtCheque and the grid.</summary>
    Private Sub CargarCheque()
        dtCheque.Rows.Clear()
        Dim dt As DataTable = sentCajaEgreso.DsRecorrerCheque(Val(TextBox1.Tag))
        For Each fila As DataRow In dt.Rows
            MakeDatasetCheque(fila("CODCHEQUE"), fila("CODBANCO"), "" & fila("DESBANCO"), "" & fila("NUMCHEQUE"), _
                              "" & fila("LIBRADOR"), "" & fila("VENCIMIENTO"), CStr(fila("IMPORTE")))
        Next
        MostrarDataGrid()
    End Sub

    ''' <summary>
    ''' Shows the cheque chosen in TextBox9 (its CODCHEQUE in Tag): drawer, due date and amount,
    ''' and adds it to the voucher's cheques unless it is there already.
    ''' </summary>
    Private Sub DatosCheque()
        Dim dt As DataTable = sentCajaEgreso.DsRecorrerDatosCheque(Val(TextBox9.Tag))
        If dt.Rows.Count = 0 Then Exit Sub
        Dim fila As DataRow = dt.Rows(0)
        TextBox11.Text = "" & fila("LIBRADOR")
        Fecha3.Text = "" & fila("VENCIMIENTO")
        TxtMoneda7.Text = CStr(fila("IMPORTE"))
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        For Each ch As DataRow In dtCheque.Rows
            If Val(ch("CODCHEQUE")) = Val(TextBox9.Tag) Then
                Mensaje("El Cheque ya fue cargado", WinPopup1)
                Exit Sub
            End If
        Next
        MakeDatasetCheque(Val(TextBox9.Tag), Val(fila("CODBANCO")), "" & fila("DESBANCO"), "" & fila("NUMCHEQUE"), _
                          "" & fila("LIBRADOR"), "" & fila("VENCIMIENTO"), CStr(fila("IMPORTE")))
    End Sub

    ''' <summary>After a cheque is added: the total paid out follows the cheques, and the cheque fields clear for the next one.</summary>
    Private Sub AgregarNuevoDetalle()
        totales()
        If cmdGrabar.Enabled = False Then Exit Sub
        TextBox9.Text = ""
        TextBox9.Tag = "0"
        TextBox11.Text = ""
        Fecha3.ResetText()
        TxtMoneda7.Text = ""
        TextBox9.Focus()
    End Sub

    ' Prints the invoice of the administrative costs kept from a loan payout (cmdImprimir is
    ' enabled only for those) on the printer of the station's invoice DETPC row.
    Private Sub cmdImprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
        If funcion.Validar_Tabla("CODVENTA", "PRESTAMOVENTAS", "CODEGRESO", Val(TextBox1.Tag), EmpCodigo) = 0 Then
            Mensaje("Este Egreso no tiene Factura", WinPopup1)
            Exit Sub
        End If
        Dim impresora As String = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & Val(comprobanteFactura) & " AND IP", IpMaquina, EmpCodigo)
        If impresora.Trim = "" Then
            Mensaje("No ha seleccionado una impresora", WinPopup1)
            Exit Sub
        End If
        Dim appPath As String = New Funcion.Sistema().AppPath(False)
        If appPath.EndsWith("bin") Then appPath = appPath.Substring(0, appPath.Length - 4)
        reporte = New Reportes.impFacturaCaja
        reporte.SetDataSource(New TalnoTec.Informes().impFacturaCajaEgreso(appPath & "\DsBalance.xsd", EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CLng(Val(TextBox1.Tag)), canDecimales))
        reporte.PrintOptions.PrinterName = impresora.Trim
        reporte.PrintToPrinter(1, False, 0, 0)
    End Sub
End Class
End Namespace
