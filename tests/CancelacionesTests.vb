Imports System.Reflection
Imports Prestamos

''' <summary>
''' Cancellations, due-date changes and authorisations, driven through their screens' own handlers:
''' a member's loan cancelled early (its interest discount, printing, navigation, deletion), an
''' association loan cancelled by a range of instalments, the due-date change from its menu and the
''' authorisation of requests. Rows of their own: codes 91101-91109.
''' </summary>
Public Class CancelacionesTests
    Implements IDisposable

    Public Sub New()
        Principal.EmpCodigo = 1 : Principal.SucCodigo = 1 : Principal.UsuCodigo = 1 : Principal.UsuNivel = 1
        Principal.IpMaquina = "127.0.0.1" : Principal.NroSucursal = "001"
        Funcion.MdBuscador.CodigoEmpresa = 1
        Principal.informe.empCodigo = 1
        Limpiar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        Dim cancelaciones As String = "(SELECT CODCANCELACION FROM PRESTAMOCANCELACION WHERE CODCLIENTE BETWEEN 91101 AND 91109)"
        Ejecutar("DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODCANCELACION IN " & cancelaciones & ")")
        Ejecutar("DELETE FROM PRESTAMOVENTAS WHERE CODCANCELACION IN " & cancelaciones)
        Ejecutar("DELETE FROM PRESTAMOCANCELACIONDETALLE WHERE CODCANCELACION IN " & cancelaciones)
        Ejecutar("DELETE FROM PRESTAMOCANCELACION WHERE CODCLIENTE BETWEEN 91101 AND 91109")
        Ejecutar("DELETE FROM PRESTAMODETALLE WHERE CODPRESTAMO BETWEEN 91101 AND 91109")
        Ejecutar("DELETE FROM PRESTAMOCABECERA WHERE CODPRESTAMO BETWEEN 91101 AND 91109")
        Ejecutar("DELETE FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD BETWEEN 91101 AND 91109")
        Ejecutar("DELETE FROM PRESTAMOCLIENTE WHERE CODCLIENTE BETWEEN 91101 AND 91109")
        Dim cobros As String = "(SELECT CODCOBRO FROM ASOCIACIONCOBROCAB WHERE CODASOCIACION BETWEEN 91101 AND 91109)"
        Ejecutar("DELETE FROM ASOCIACIONCOBRODET WHERE CODCOBRO IN " & cobros)
        Ejecutar("DELETE FROM ASOCIACIONCOBROCAB WHERE CODASOCIACION BETWEEN 91101 AND 91109")
        Ejecutar("DELETE FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO BETWEEN 91101 AND 91109")
        Ejecutar("DELETE FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO BETWEEN 91101 AND 91109")
        Ejecutar("DELETE FROM ASOCIACIONSOCIOS WHERE CODSOCIO BETWEEN 91101 AND 91109")
        Ejecutar("DELETE FROM ASOCIACION WHERE CODASOCIACION BETWEEN 91101 AND 91109")
    End Sub

    ' Runs a screen action, answering every message box it opens and returning their texts; a
    ' question that contains the text "no" is answered No.
    Private Shared Function Responder(ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.Yes, Optional ByVal no As String = Nothing) As List(Of String)
        Dim textos As New List(Of String)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.GetType().Name = "frmMensaje" Then
                                               textos.Add(Ctl(f, "lblMensaje").Text)
                                               f.DialogResult = respuesta
                                           ElseIf f.GetType().Name.Contains("MessageBox") Then
                                               Dim campo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                               Dim texto As String = If(campo Is Nothing, f.Text, CStr(campo.GetValue(f)))
                                               textos.Add(texto)
                                               f.DialogResult = If(no IsNot Nothing AndAlso texto.Contains(no), DialogResult.No, respuesta)
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        Return textos
    End Function

    Private Shared Function Campo(ByVal frm As Object, ByVal nombre As String) As Object
        Return frm.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
    End Function

    ' Types into a field and leaves it.
    Private Shared Sub Escribir(ByVal frm As Form, ByVal nombre As String, ByVal texto As String)
        Ctl(frm, nombre).Text = texto
        Llamar(frm, nombre & "_Validated", Ctl(frm, nombre), EventArgs.Empty)
    End Sub

    Private Shared Function Clic(ByVal frm As Form, ByVal boton As String, Optional ByVal respuesta As DialogResult = DialogResult.Yes, Optional ByVal no As String = Nothing) As List(Of String)
        Return Responder(Sub() CType(Ctl(frm, boton), Button).PerformClick(), respuesta, no)
    End Function

    Private Shared Function Importe(ByVal frm As Form, ByVal nombre As String) As Decimal
        Return CDec(Ctl(frm, nombre).Text)
    End Function

    ' Rows of the report last given to the viewer or printer (the Crystal stand-in keeps its data set).
    Private Shared Function FilasDelInforme() As Integer
        Dim datos As DataSet = GetType(CrystalDecisions.CrystalReports.Engine.ReportDocument).GetProperty("Datos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Principal.reporte)
        Return datos.Tables.Cast(Of DataTable).Sum(Function(t) t.Rows.Count)
    End Function

    ' A member's loan 91101 of 1.200.000 in 12 instalments of 100.000 + 20.000 interest, falling due
    ' monthly from next month; the first "pagadas" already paid.
    Private Shared Sub PrestamoSocio(ByVal pagadas As Integer)
        Dim pendientes As Integer = 12 - pagadas
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ACTIVO, ELIMINADO, CODEMPRESA, TOTALAPORTE) VALUES (91101, '91101', 'LUZ', 'SOCIA C11', 1, 0, 1, 0)")
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, PLAZO, CUOTAS, TIPOPLAZO, CODMONEDA, CODEMPRESA, ELIMINADO, AUTORIZADO) " &
                 "VALUES (91101, 91101, GETDATE(), 91101, 1200000, 12, 12, 'M', 1, 1, 0, 1)")
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, CAPITAL, INTERES, SALDOCAPITAL, SALDOINTERES, " &
                 "PORINTERES, DESCUENTO, SALDOSEGURO, CODSOLICITUD, IMPORTECUOTA, CODSUCURSAL, CODEMPRESA, ELIMINADO) " &
                 "VALUES (91101, 91101, GETDATE(), 91101, 1, 1, 1, 12, 1200000, 240000, @C, @I, 2, 0, 0, 91101, 120000, 1, 1, 0)", "@C", pendientes * 100000, "@I", pendientes * 20000)
        For n As Integer = 1 To 12
            Dim saldo As Integer = If(n <= pagadas, 0, 1)
            Ejecutar("INSERT INTO PRESTAMODETALLE (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, MORA, MORACOBRADA, DESCUENTOCUOTA, SEGURO, SALDOSEGURO, ELIMINADO) " &
                     "VALUES (91101, @N, DATEADD(MONTH, @N, GETDATE()), 100000, 20000, @S * 100000, @S * 20000, 120000, @S * 120000, 0, 0, 0, 0, 0, 0)", "@N", n, "@S", saldo)
        Next
    End Sub

    ' Opens Cancelación de Préstamos Personales on a new entry for loan 91101.
    Private Shared Sub CancelacionNueva(ByVal frm As PrestamoCancelacion)
        Responder(Sub() frm.Show())
        Clic(frm, "cmdNuevo")
        Responder(Sub()
                      Escribir(frm, "TextBox1", "1")
                      Escribir(frm, "TextBox3", "91101")
                      Escribir(frm, "TextBox4", "91101")
                  End Sub)
    End Sub

    ' The early payoff of a loan with every instalment pending discounts half the interest owed;
    ' the invoice carries it; the cancellation prints, is shown again by navigation, and can be
    ' deleted only once its invoice is annulled, which gives the instalments back.
    <Fact>
    Public Sub CancelacionAnticipadaConDescuentoImpresionYEliminacion()
        PrestamoSocio(0)
        Dim impresora As String = CStr(Filas("SELECT IMPRESORA FROM DETPC WHERE IP = '127.0.0.1' AND CODSUCURSAL = 1 AND CODCOMPROBANTE = 6").Rows(0)(0))
        Ejecutar("UPDATE DETPC SET IMPRESORA = 'IMPRESORA C11' WHERE IP = '127.0.0.1' AND CODSUCURSAL = 1 AND CODCOMPROBANTE = 6")
        Try
            Using frm As New PrestamoCancelacion
                CancelacionNueva(frm)
                Assert.Equal(120000D, Importe(frm, "TxtMoneda4"))
                Assert.Equal(1320000D, Importe(frm, "TxtMoneda3"))
                Ctl(frm, "TextBox2").Text = "GERENTE"
                CType(Ctl(frm, "CheckBox2"), CheckBox).Checked = True
                Dim avisos = Clic(frm, "cmdGrabar", no:="imprimir")
                Assert.Contains("Registro guardado correctamente", avisos)

                Dim cancelacion = Filas("SELECT CODCANCELACION, CAPITALCANCELADO, INTERESCANCELADO, DESCUENTO FROM PRESTAMOCANCELACION WHERE CODCLIENTE = 91101")
                Assert.Equal({1200000D, 240000D, 120000D}, {CDec(cancelacion.Rows(0)(1)), CDec(cancelacion.Rows(0)(2)), CDec(cancelacion.Rows(0)(3))})
                Dim codigo = cancelacion.Rows(0)(0)
                ' The invoice: the interest of 240.000 with its VAT (one 21st) apart.
                Dim factura = Filas("SELECT TOTALDESCUENTO, TOTALGRAVADA, TOTALIVA FROM PRESTAMOVENTAS WHERE CODCANCELACION = @C", "@C", codigo).Rows(0)
                Assert.Equal({120000D, 228571D, 11429D}, factura.ItemArray.Select(Function(x) CDec(x)))
                ' Its interest line carries the same taxed net, and the audit row the sum of capital and interest.
                Assert.Equal(228571D, CDec(Filas("SELECT D.PRECIOVENTANETO FROM PRESTAMOVENTASDETALLE D INNER JOIN PRESTAMOVENTAS V ON D.CODVENTA = V.CODVENTA " &
                                                 "WHERE V.CODCANCELACION = @C AND D.IVA = 5", "@C", codigo).Rows(0)(0)))
                Assert.Contains("Tota Cancelado = 1440000", CStr(Filas("SELECT DETALLE FROM AUDITORIAMOVIMIENTOS WHERE MOVIMIENTO = 'Cancelación de Préstamo - Cliente' AND INSERTAR = 1 ORDER BY CODIGO DESC").Rows(0)(0)))
                Assert.Equal(120000D, CDec(Filas("SELECT SUM(DESCUENTOCUOTA) FROM PRESTAMODETALLE WHERE CODPRESTAMO = 91101").Rows(0)(0)))
                Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMODETALLE WHERE CODPRESTAMO = 91101 AND SALDOCUOTA > 0"))

                ' After saving, the screen stands on the last cancellation: this one, with its 12 instalments.
                Assert.Equal("91101", Ctl(frm, "TextBox4").Text)
                Assert.Equal(12, CType(Campo(frm, "dtDetalle"), DataTable).Rows.Count)
                Clic(frm, "cmdPrimero")
                Clic(frm, "cmdUltimo")
                Assert.Equal("91101", Ctl(frm, "TextBox4").Text)
                Ctl(frm, "TextBox4").Text = ""
                Elegir("Buscar Cancelación", "SOCIA C11", Sub() CType(Ctl(frm, "cmdBuscar"), Button).PerformClick())
                Assert.Equal("91101", Ctl(frm, "TextBox4").Text)
                Assert.Equal(1320000D, Importe(frm, "TxtMoneda3"))

                ' The invoice goes to the printer of the workstation's invoice voucher (not installed: refused).
                Principal.reporte = Nothing
                Dim impresion = Assert.Throws(Of InvalidOperationException)(Sub() Clic(frm, "cmdImprimir"))
                Assert.Contains("impFacturaCaja", impresion.Message)
                Assert.Equal("IMPRESORA C11", Principal.reporte.PrintOptions.PrinterName)
                Assert.True(FilasDelInforme() > 0)

                Assert.Contains(Clic(frm, "cmdEliminar"), Function(a) a.StartsWith("No puede ser eliminada porque está asociada a la factura"))
                Ejecutar("UPDATE PRESTAMOVENTAS SET ESTADO = 1 WHERE CODCANCELACION = @C", "@C", codigo)
                Assert.Contains("Registro Eliminado", Clic(frm, "cmdEliminar"))
            End Using
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCANCELACION WHERE CODCLIENTE = 91101"))
            Assert.Equal(12, Contar("SELECT COUNT(*) FROM PRESTAMODETALLE WHERE CODPRESTAMO = 91101 AND SALDOCUOTA = 120000 AND SALDOAMORTI = 100000"))
            Dim prestamo = Filas("SELECT SALDOCAPITAL, SALDOINTERES, DESCUENTO FROM PRESTAMOCABECERA WHERE CODPRESTAMO = 91101")
            Assert.Equal({1200000D, 240000D, 0D}, {CDec(prestamo.Rows(0)(0)), CDec(prestamo.Rows(0)(1)), CDec(prestamo.Rows(0)(2))})
            Assert.Equal(0D, CDec(Filas("SELECT SUM(DESCUENTOCUOTA) FROM PRESTAMODETALLE WHERE CODPRESTAMO = 91101").Rows(0)(0)))
        Finally
            Ejecutar("UPDATE DETPC SET IMPRESORA = @I WHERE IP = '127.0.0.1' AND CODSUCURSAL = 1 AND CODCOMPROBANTE = 6", "@I", impresora)
        End Try
    End Sub

    ' The interest discount of an early payoff: 50% with half the term or more still pending, 30%
    ' with fewer but more than 3, nothing with 3 or fewer; it is spread over the pending instalments.
    <Theory>
    <InlineData(7, 30000, 6000)>
    <InlineData(9, 0, 0)>
    Public Sub ElDescuentoDeInteresDependeDeLasCuotasPendientes(ByVal pagadas As Integer, ByVal descuento As Integer, ByVal porCuota As Integer)
        PrestamoSocio(pagadas)
        Using frm As New PrestamoCancelacion
            CancelacionNueva(frm)
            Dim detalle As DataTable = Campo(frm, "dtDetalle")
            Assert.Equal(12 - pagadas, detalle.Rows.Count)
            Assert.Equal(CDec(descuento), Importe(frm, "TxtMoneda4"))
            Assert.Equal((12 - pagadas) * 120000D - descuento, Importe(frm, "TxtMoneda3"))
            Assert.All(detalle.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(CDec(porCuota), CDec(r("DESCUENTOCUOTA"))))
        End Using
    End Sub

    ' An association loan 91101 of 400.000 in 4 instalments of 100.000 + 10.000 interest, delivered
    ' 40 days ago, last paid 15 days ago.
    Private Shared Sub PrestamoAsociacion()
        Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODMONEDA, CODEMPRESA, ELIMINADO) VALUES (91101, '91101', 'ASOCIACION C11', 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, NOMBRE, APELLIDO, CODASOCIACION, ACTIVO, CODEMPRESA, ELIMINADO) VALUES (91101, '91101', 'PIO', 'SOCIO C11', 91101, 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONPRESTAMOCAB (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, ULTIMOPAGO, CODSOCIO, CODASOCIACION, CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, CAPITAL, INTERES, " &
                 "SALDOCAPITAL, SALDOINTERES, PORINTERES, DESCUENTO, IMPORTECUOTA, ORDENCOMPRANRO, CODSUCURSAL, CODEMPRESA, ELIMINADO) " &
                 "VALUES (91101, '91101', @E, @U, 91101, 91101, 1, 1, 1, 4, 400000, 40000, 400000, 40000, 2.5, 0, 110000, '91101', 1, 1, 0)", "@E", Today.AddDays(-40), "@U", Today.AddDays(-15))
        For n As Integer = 1 To 4
            Ejecutar("INSERT INTO ASOCIACIONPRESTAMODET (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, MORA, MORACOBRADA, DESCUENTOCUOTA, ELIMINADO) " &
                     "VALUES (91101, @N, @V, 100000, 10000, 100000, 10000, 110000, 110000, 0, 0, 0, 0)", "@N", n, "@V", Today.AddDays(-40).AddMonths(n))
        Next
    End Sub

    ' Opens Cancelación por Cuota on a new entry for the association loan 91101.
    Private Shared Sub CancelacionPorCuotaNueva(ByVal frm As CancelacionporCuota)
        Responder(Sub() frm.Show())
        Clic(frm, "cmdNuevo")
        Responder(Sub()
                      Escribir(frm, "TextBox1", "1")
                      Escribir(frm, "TextBox3", "91101")
                      Escribir(frm, "TextBox7", "91101")
                      Escribir(frm, "TextBox8", "91101")
                  End Sub)
    End Sub

    ' Runs a screen action that opens the search dialog titled "titulo" and picks in it the first
    ' row that the filter "texto" leaves.
    Private Shared Function Elegir(ByVal titulo As String, ByVal texto As String, ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.Yes) As List(Of String)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.Text = titulo AndAlso f.Visible Then
                                               reloj.Stop()
                                               f.Controls.OfType(Of TextBox)().Single().Text = texto
                                               f.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.Enter)})
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            Return Responder(accion, respuesta)
        End Using
    End Function

    ' Cancelling instalments 2 to 3 only: those two are settled and the loan keeps the other two;
    ' the saved cancellation is found again by the screen's search, and Eliminar Cancelación
    ' Anticipada (by its search) shows it, keeps it when the question is answered No, and deleting
    ' it gives back just those two instalments.
    <Fact>
    Public Sub CancelacionDeUnRangoDeCuotasYSuEliminacion()
        PrestamoAsociacion()
        Dim numero As String
        Using frm As New CancelacionporCuota
            CancelacionPorCuotaNueva(frm)
            Dim detalle As DataTable = Campo(frm, "dtDetalle")
            Assert.Equal(4, detalle.Rows.Count)
            Ctl(frm, "TxtMoneda18").Text = "2"
            Ctl(frm, "TxtMoneda20").Text = "3"
            Responder(Sub() Llamar(frm, "TxtMoneda20_Validated", Ctl(frm, "TxtMoneda20"), EventArgs.Empty))
            detalle = Campo(frm, "dtDetalle")
            Assert.Equal({"2", "3"}, detalle.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("NUMCUOTA"))))
            Assert.Equal({200000D, 20000D, 2500D}, {Importe(frm, "TxtMoneda1"), Importe(frm, "TxtMoneda5"), Importe(frm, "TxtMoneda7")})
            Ctl(frm, "TxtMoneda9").Text = "1000"
            CType(Ctl(frm, "CheckBox2"), CheckBox).Checked = True
            Assert.False(CType(Ctl(frm, "CheckBox1"), CheckBox).Checked)
            Assert.Contains("Registro guardado correctamente", Clic(frm, "cmdGrabar"))

            Dim cobro = Filas("SELECT CODCOBRO, NUMCOMPROBANTE, CAPITAL, INTERESDEVUELTO, DESCUENTO FROM ASOCIACIONCOBROCAB WHERE CODASOCIACION = 91101 AND ELIMINADO = 0")
            Assert.Equal({200000D, 2500D, 1000D}, {CDec(cobro.Rows(0)(2)), CDec(cobro.Rows(0)(3)), CDec(cobro.Rows(0)(4))})
            numero = CStr(cobro.Rows(0)(1))
            Assert.Equal({"110000", "0", "0", "110000"}, Filas("SELECT CAST(SALDOCUOTA AS INT) FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO = 91101 ORDER BY NUMCUOTA").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
            Dim prestamo = Filas("SELECT SALDOCAPITAL, SALDOINTERES FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = 91101")
            Assert.Equal({200000D, 20000D}, {CDec(prestamo.Rows(0)(0)), CDec(prestamo.Rows(0)(1))})

            ' Saved with "Último" ticked, the screen shows the cancellation; opened again, Primero shows
            ' it with its instalments in the grid, and the search finds it again.
            Assert.Equal(numero, Ctl(frm, "TextBox2").Text)
            Clic(frm, "cmdCuotas")
            Assert.True(Ctl(frm, "Panel1").Visible)
            Assert.Equal(0, frm.Controls.GetChildIndex(Ctl(frm, "Panel1"))) ' in front of the fields
        End Using
        Using frm As New CancelacionporCuota
            Responder(Sub() frm.Show())
            Clic(frm, "cmdPrimero")
            Dim grilla As DataGrid = Ctl(frm, "dgDetalle")
            Dim filas = grilla.BindingContext(grilla.DataSource, grilla.DataMember)
            Assert.Equal({numero, "2", "3"}, {Ctl(frm, "TextBox2").Text}.Concat(Enumerable.Range(0, filas.Count).Select(Function(n) CStr(grilla(n, 0)))))
            Elegir("Buscar Cancelación Anticipada", numero, Sub() CType(Ctl(frm, "cmdBuscar"), Button).PerformClick())
            Assert.Equal(numero, Ctl(frm, "TextBox2").Text)
            Assert.Equal("91101", Ctl(frm, "TextBox8").Text)
            Assert.Equal(2, CType(Campo(frm, "dtDetalle"), DataTable).Rows.Count)
        End Using

        Using frm As New EliminarCancelacionAnticipada
            Responder(Sub() frm.Show())
            Dim buscar As Action = Sub() CType(Ctl(frm, "Button1"), Button).PerformClick()
            Assert.Contains("¿Está seguro de eliminar esta Cancelación Anticipada?", Elegir("Buscar Cancelación Anticipada", numero, buscar, DialogResult.No))
            Assert.Equal("91101", Ctl(frm, "TextBox8").Text)
            Assert.Equal(200000D, Importe(frm, "TxtMoneda1"))
            Assert.Equal(2, CType(Campo(frm, "dtDetalle"), DataTable).Rows.Count)
            Clic(frm, "cmdCuotas")
            Assert.True(Ctl(frm, "Panel1").Visible)
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM ASOCIACIONCOBROCAB WHERE CODASOCIACION = 91101 AND ELIMINADO = 0"))
            Assert.Contains("Cancelación Anticipada eliminada", Elegir("Buscar Cancelación Anticipada", numero, buscar))
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM ASOCIACIONCOBROCAB WHERE CODASOCIACION = 91101 AND ELIMINADO = 0"))
        Assert.Equal(4, Contar("SELECT COUNT(*) FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO = 91101 AND SALDOCUOTA = 110000 AND SALDOAMORTI = 100000"))
        Assert.Equal(400000D, CDec(Filas("SELECT SALDOCAPITAL FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = 91101").Rows(0)(0)))
    End Sub

    ' The interest of a cancellation by instalment runs by day since the last payment (interest
    ' balance / term / 30 a day) and follows edits of the date and of the balances; fees above the interest balance fall to half of it; a last payment
    ' before the delivery, an instalment range backwards and letters in it are refused.
    <Fact>
    Public Sub CancelacionPorCuotaCalculaElInteresDiarioYRechazaDatosMalos()
        PrestamoAsociacion()
        Using frm As New CancelacionporCuota
            CancelacionPorCuotaNueva(frm)
            Assert.Equal({5000D, 405000D}, {Importe(frm, "TxtMoneda7"), Importe(frm, "TxtMoneda11")})
            Dim avisos = Responder(Sub() Escribir(frm, "TxtMoneda8", "50000"))
            Assert.Contains("Gastos Administrativos no puede ser mayor al Saldo de Interés", avisos)
            Assert.Equal({20000D, 25000D, 425000D}, {Importe(frm, "TxtMoneda8"), Importe(frm, "TxtMoneda10"), Importe(frm, "TxtMoneda11")})

            Responder(Sub() Escribir(frm, "Fecha1", Today.AddDays(-5).ToString("dd/MM/yyyy")))
            Assert.Equal({3333D, 403333D + 20000D}, {Importe(frm, "TxtMoneda7"), Importe(frm, "TxtMoneda11")})
            Ctl(frm, "TxtMoneda5").Text = "20000"
            Responder(Sub() Llamar(frm, "Saldos_Validated", Ctl(frm, "TxtMoneda5"), EventArgs.Empty))
            Assert.Equal({1667D, 420000D}, {Importe(frm, "TxtMoneda7"), Importe(frm, "TxtMoneda6")})
            ' A payment date before the last payment counts no day: no interest, the payoff is the capital and the fees.
            Responder(Sub() Escribir(frm, "Fecha1", Today.AddDays(-20).ToString("dd/MM/yyyy")))
            Assert.Equal({0D, 420000D}, {Importe(frm, "TxtMoneda7"), Importe(frm, "TxtMoneda11")})

            avisos = Responder(Sub() Escribir(frm, "Fecha2", Today.AddDays(-50).ToString("dd/MM/yyyy")))
            Assert.Contains("La Fecha de Ultimo Pago no puede ser menor a la Fecha de Entrega del Préstamo", avisos)

            Ctl(frm, "TxtMoneda18").Text = "3"
            Ctl(frm, "TxtMoneda20").Text = "2"
            Assert.Contains("La cuota hasta no puede ser menor a la cuota desde", Responder(Sub() Llamar(frm, "TxtMoneda20_Validated", Ctl(frm, "TxtMoneda20"), EventArgs.Empty)))
            Assert.Equal(4, CType(Campo(frm, "dtDetalle"), DataTable).Rows.Count)
            Dim letra As New KeyPressEventArgs("a"c)
            Llamar(frm, "Cuotas_KeyPress", Ctl(frm, "TxtMoneda18"), letra)
            Assert.True(letra.Handled)
        End Using
    End Sub

    ' An early payoff is refused while an instalment is overdue, and without who authorised it;
    ' nothing is written.
    <Fact>
    Public Sub LaCancelacionAnticipadaRechazaCuotasVencidasYFaltaDeAutorizacion()
        PrestamoSocio(0)
        Ejecutar("UPDATE PRESTAMODETALLE SET FECHAVCTO = @F WHERE CODPRESTAMO = 91101 AND NUMCUOTA = 1", "@F", Today.AddDays(-10))
        Using frm As New PrestamoCancelacion
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Dim avisos = Responder(Sub()
                                       Escribir(frm, "TextBox1", "1")
                                       Escribir(frm, "TextBox3", "91101")
                                       Escribir(frm, "TextBox4", "91101")
                                   End Sub)
            Assert.Contains(avisos, Function(a) a.Contains("el préstamo cuenta con cuotas vencidas"))
            Assert.Equal("", Ctl(frm, "TextBox4").Text)
            Ctl(frm, "TextBox2").Text = "GERENTE"
            Assert.Contains("Ingrese el Nº de Préstamo a Cancelar", Clic(frm, "cmdGrabar"))

            Ejecutar("UPDATE PRESTAMODETALLE SET FECHAVCTO = @F WHERE CODPRESTAMO = 91101 AND NUMCUOTA = 1", "@F", Today.AddDays(1))
            Ctl(frm, "TextBox2").Text = ""
            Responder(Sub() Escribir(frm, "TextBox4", "91101"))
            Assert.Equal(12, CType(Campo(frm, "dtDetalle"), DataTable).Rows.Count)
            Assert.Contains("Ingrese el Nombre del que autorizó la Cancelación", Clic(frm, "cmdGrabar"))
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCANCELACION WHERE CODCLIENTE = 91101"))
        Assert.Equal(12, Contar("SELECT COUNT(*) FROM PRESTAMODETALLE WHERE CODPRESTAMO = 91101 AND SALDOCUOTA = 120000"))
    End Sub

    ' Cambio de Vencimiento Especial opens from its menu item with its process button; it refuses a
    ' first due date before the delivery, and a loan with an instalment already paid (only a loan
    ' with every instalment pending moves); nothing changes.
    <Fact>
    Public Sub CambioDeVencimientoEspecialRechazaFechaYPrestamoConPagos()
        PrestamoAsociacion()
        Dim vencimientos As String = "SELECT FECHAVCTO FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO = 91101 ORDER BY NUMCUOTA"
        Dim antes = Filas(vencimientos).Rows.Cast(Of DataRow).Select(Function(r) CDate(r(0))).ToList()
        Principal.NumSistemas = "1"
        Using mdi As New MDIPrestamos
            mdi.Show()
            Assert.Empty(Responder(Sub() Llamar(mdi, "MenuItem186_Click_1", Nothing, EventArgs.Empty)))
            Dim frm As Form = mdi.MdiChildren.Single(Function(f) TypeOf f Is CambioVencimientoAso)
            Assert.True(Ctl(frm, "cmdProcesar").Enabled)
            Dim avisos = Responder(Sub()
                                       Escribir(frm, "TextBox3", "91101")
                                       Escribir(frm, "TextBox1", "91101")
                                       Escribir(frm, "Fecha3", Today.AddDays(-41).ToString("dd/MM/yyyy"))
                                   End Sub)
            Assert.Contains("La fecha de vencimiento no puede menor a la fecha de entrega", avisos)
            Assert.Equal("", Ctl(frm, "Fecha3").Text.Replace("/", "").Trim())
            Assert.Contains("Ingrese una Fecha de Vencimiento", Clic(frm, "cmdProcesar", DialogResult.OK))

            Ejecutar("UPDATE ASOCIACIONPRESTAMODET SET SALDOCUOTA = 0 WHERE CODPRESTAMO = 91101 AND NUMCUOTA = 1")
            Assert.Contains("El código 91101 no existe", Responder(Sub() Escribir(frm, "TextBox1", "91101")))
            Responder(Sub() Escribir(frm, "Fecha3", Today.AddDays(10).ToString("dd/MM/yyyy")))
            Assert.Contains("Ingrese una Orden de Compra", Clic(frm, "cmdProcesar", DialogResult.OK))
        End Using
        Assert.Equal(antes, Filas(vencimientos).Rows.Cast(Of DataRow).Select(Function(r) CDate(r(0))).ToList())
    End Sub

    ' Autorización de Solicitudes: processing with no request ticked asks for one; a tick is undone
    ' by clicking its row again; answering Cancel approves nothing; only the ticked request is
    ' approved.
    <Fact>
    Public Sub AutorizacionDesmarcadaOCanceladaNoApruebaNada()
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ACTIVO, ELIMINADO, CODEMPRESA, TOTALAPORTE) VALUES (91101, '91101', 'LUZ', 'SOCIA C11', 1, 0, 1, 0)")
        For Each n In {91101, 91102}
            Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, PLAZO, CUOTAS, TIPOPLAZO, CODMONEDA, CODEMPRESA, ELIMINADO, AUTORIZADO, OBSERVACION) " &
                     "VALUES (@N, @N, @F, 91101, 500000, 5, 5, 'M', 1, 1, 0, 0, 'C11')", "@N", n, "@F", Today)
        Next
        Dim aprobadas As String = "SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD BETWEEN 91101 AND 91102 AND AUTORIZADO = 1"
        Using frm As New AutorizacionPrestamosPersonales
            Responder(Sub() frm.Show())
            Responder(Sub() Escribir(frm, "Fecha2", Today.ToString("dd/MM/yyyy")))
            Dim detalle As DataTable = Campo(frm, "dtDetalle")
            Dim grilla As DataGrid = Ctl(frm, "dgDetalle")
            Dim marcar = Sub(codigo As Integer)
                             Dim fila As Integer = detalle.Rows.IndexOf(detalle.Select("CODSOLICITUD = " & codigo).Single())
                             Dim celda As Drawing.Rectangle = grilla.GetCellBounds(fila, 1)
                             Llamar(frm, "dgDetalle_MouseUp", grilla, New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0))
                         End Sub
            Assert.Contains("Seleccione la/s solicitud/es...", Clic(frm, "cmdProcesar", DialogResult.OK))
            marcar(91101)
            Assert.True(CBool(detalle.Select("CODSOLICITUD = 91101")(0)("AUTORIZADO")))
            Assert.Contains("¿Está seguro de realizar este proceso?", Clic(frm, "cmdProcesar", DialogResult.Cancel))
            Assert.Equal(0, Contar(aprobadas))
            marcar(91101)
            marcar(91102)
            Clic(frm, "cmdProcesar", DialogResult.OK)
        End Using
        Assert.Equal(1, Contar(aprobadas))
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = 91102 AND AUTORIZADO = 1 AND CODUSUARIOAUT = 1"))
    End Sub


    ' Instalments whose capital is paid and whose interest is still owed: the range's interest
    ' is worked out (interest balance / term / 30 a day) with a capital balance of 0.
    <Fact>
    Public Sub CancelacionPorCuotaDeCuotasSinSaldoDeCapital()
        PrestamoAsociacion()
        Ejecutar("UPDATE ASOCIACIONPRESTAMODET SET SALDOAMORTI = 0, SALDOCUOTA = 10000 WHERE CODPRESTAMO = 91101 AND NUMCUOTA IN (2, 3)")
        Using frm As New CancelacionporCuota
            CancelacionPorCuotaNueva(frm)
            Ctl(frm, "TxtMoneda18").Text = "2"
            Ctl(frm, "TxtMoneda20").Text = "3"
            Responder(Sub() Llamar(frm, "TxtMoneda20_Validated", Ctl(frm, "TxtMoneda20"), EventArgs.Empty))
            Assert.Equal({0D, 20000D, 2500D}, {Importe(frm, "TxtMoneda1"), Importe(frm, "TxtMoneda5"), Importe(frm, "TxtMoneda7")})
        End Using
    End Sub

End Class
