Imports System.Data
Imports System.Linq

''' <summary>
''' Documents whose saves write AUDITORIAMOVIMIENTOS through SentAuditoria: the rows each step
''' leaves and the audit row of each, in the same transaction.
''' </summary>
Public Class DataLayerMovimientosTests
    Private ReadOnly numero As String = "8" & (DateTime.Now.Ticks Mod 10000000).ToString("0000000")

    Private Function Auditoria(ByVal movimiento As String) As DataTable
        Return Filas("SELECT CAST(INSERTAR AS INT) AS I, CAST(MODIFICAR AS INT) AS M, CAST(ELIMINAR AS INT) AS E, NUMERO, SUCURSAL, MONEDA, " &
                     "FECHAMOVIMIENTO, DETALLE, USUARIO, NIVEL, EMPRESA FROM AUDITORIAMOVIMIENTOS WHERE MOVIMIENTO = @M AND NUMERO = @N ORDER BY CODIGO",
                     "@M", movimiento, "@N", numero)
    End Function

    <Fact>
    Public Sub ContratoSaveModifyDelete()
        Dim c As New SentContrato.Contrato
        Try
            Assert.True(c.Insertar(numero, "1", "01/02/2026", "31/12/2026", "1", "1000000", "500000", "12", "3", "20000", "0", "PRUEBA", 1, 1, 1))
            Dim fila = Filas("SELECT CODCONTRATO, CONVERT(VARCHAR(10), FECHAVENCIMIENTO, 103) AS VENCE, CAST(ELIMINADO AS INT) AS ELIMINADO FROM ASOCIACIONCONTRATO WHERE NUMCONTRATO = @N", "@N", numero).Rows(0)
            Assert.Equal("31/12/2026", CStr(fila("VENCE")))
            Dim codigo As Long = CLng(fila("CODCONTRATO"))

            Assert.True(c.Modificar(codigo, numero, "1", "01/02/2026", "31/01/2027", "1", "1000000", "500000", "12", "3", "20000", "0", "PRUEBA", 1, 1, 1))
            Assert.Equal("31/01/2027", CStr(Filas("SELECT CONVERT(VARCHAR(10), FECHAVENCIMIENTO, 103) FROM ASOCIACIONCONTRATO WHERE CODCONTRATO = @C", "@C", codigo).Rows(0)(0)))

            Assert.True(c.Eliminar(codigo, numero, "1", "01/02/2026", "31/01/2027", "1", "1000000", "500000", "12", "3", "20000", "0", "PRUEBA", 1, 1, 1))
            Assert.Equal(1, CInt(Filas("SELECT CAST(ELIMINADO AS INT) FROM ASOCIACIONCONTRATO WHERE CODCONTRATO = @C", "@C", codigo).Rows(0)(0)))

            Dim audit = Auditoria("Contrato")
            Assert.Equal({"1 0 0", "0 1 0", "0 0 1"}, audit.Rows.Cast(Of DataRow).Select(Function(r) $"{r("I")} {r("M")} {r("E")}").ToArray())
            Dim alta = audit.Rows(0)
            Assert.Equal({1D, 1D, 1D}, {CDec(alta("USUARIO")), CDec(alta("NIVEL")), CDec(alta("EMPRESA"))})
            ' Branch and currency come by description: they are kept in DETALLE, not in the numeric columns.
            Assert.True(IsDBNull(alta("SUCURSAL")) AndAlso IsDBNull(alta("MONEDA")))
            Assert.Contains("Sucursal = CASA CENTRAL", CStr(alta("DETALLE")))
            Assert.Contains("Moneda = GUARANIES", CStr(alta("DETALLE")))
            Assert.Contains("Fecha Contrato = 01/02/2026", CStr(alta("DETALLE")))
        Finally
            Ejecutar("DELETE FROM ASOCIACIONCONTRATO WHERE NUMCONTRATO = @N", "@N", numero)
            Ejecutar("DELETE FROM AUDITORIAMOVIMIENTOS WHERE NUMERO = @N", "@N", numero)
        End Try
    End Sub
    <Fact>
    Public Sub InterestDiscountLowersTheInstalmentAndTheLoan()
        Const prestamo As Long = 9003
        Try
            Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, CODMONEDA, PLAZO, CAPITAL, INTERES, SALDOCAPITAL, SALDOINTERES, GASTOSADMINISTRATIVOS, CODEMPRESA, ELIMINADO) " &
                     "VALUES (@P, @N, 1, 1, 2, 1000, 200, 1000, 200, 0, 1, 0)", "@P", prestamo, "@N", numero)
            For cuota As Integer = 1 To 2
                Ejecutar("INSERT INTO PRESTAMODETALLE (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, MORA, MORACOBRADA, PUNITORIO, PUNITORIOCOBRADO, ELIMINADO) " &
                         "VALUES (@P, @C, GETDATE(), 500, 100, 500, 100, 600, 600, 30, 0, 0, 0, 0)", "@P", prestamo, "@C", cuota)
            Next
            Dim p As New SentPrestamo.Prestamo
            Dim cuotas = p.AgregarCuotas(CInt(prestamo), 1, 2)
            Assert.Equal(2, cuotas.Rows.Count)
            Assert.Equal({100D, 30D, 630D}, {CDec(cuotas.Rows(0)("INTERES_OLD")), CDec(cuotas.Rows(0)("MORATORIO_OLD")), CDec(cuotas.Rows(0)("TOTAL"))})
            cuotas.Rows(0)("INTERES_NEW") = 40
            Assert.True(p.AgregarDescuentoInteres(cuotas, prestamo, "1", "2", 1, 1))

            Dim detalle = Filas("SELECT SALDOINTERES, INTERESORIG, SALDOCUOTA, DESCUENTOCUOTA FROM PRESTAMODETALLE WHERE CODPRESTAMO = @P ORDER BY NUMCUOTA", "@P", prestamo)
            Assert.Equal({40D, 100D, 540D, 60D}, detalle.Rows(0).ItemArray.Select(Function(v) CDec(v)).ToArray())
            Assert.Equal({100D, 100D, 600D, 0D}, detalle.Rows(1).ItemArray.Select(Function(v) CDec(v)).ToArray())
            Assert.Equal(140D, CDec(Filas("SELECT SALDOINTERES FROM PRESTAMOCABECERA WHERE CODPRESTAMO = @P", "@P", prestamo).Rows(0)(0)))
            Dim audit = Auditoria("Descuento de Interés")
            Assert.Equal(1, audit.Rows.Count)
            Assert.Equal("0 1 0", $"{audit.Rows(0)("I")} {audit.Rows(0)("M")} {audit.Rows(0)("E")}")
        Finally
            Ejecutar("DELETE FROM PRESTAMODETALLE WHERE CODPRESTAMO = @P", "@P", prestamo)
            Ejecutar("DELETE FROM PRESTAMOCABECERA WHERE CODPRESTAMO = @P", "@P", prestamo)
            Ejecutar("DELETE FROM AUDITORIAMOVIMIENTOS WHERE NUMERO = @N", "@N", numero)
        End Try
    End Sub
    <Fact>
    Public Sub LoanRequestSaveModifyDeleteWithCoDebtors()
        Const cliente As Long = 9004
        Dim c As New SentSolicitudPrestamoCliente.SolicitudPrestamoCliente
        Dim codeudores As New DataTable
        codeudores.Columns.Add("CODCODEUDOR", GetType(Long))
        codeudores.Rows.Add(9101L)
        codeudores.Rows.Add(9102L)
        Try
            Assert.True(c.Insertar(CLng(numero), "10/03/2026", cliente, "1500000", "0", 30, "PRUEBA", 1, 1, 1, 1, "1", "1", codeudores, 1, 3.5D, 0D, 12, "10/04/2026", "M", 0D))
            Dim fila = Filas("SELECT CODSOLICITUD, IMPORTE, CUOTAS, CONVERT(VARCHAR(10), FECHASOLICITUD, 103) AS FECHA FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @C", "@C", cliente).Rows(0)
            Assert.Equal({1500000D, 12D}, {CDec(fila("IMPORTE")), CDec(fila("CUOTAS"))})
            Assert.Equal("10/03/2026", CStr(fila("FECHA")))
            Dim codigo As Long = CLng(fila("CODSOLICITUD"))
            Assert.Equal(2, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD = @S", "@S", codigo))

            codeudores.Rows.RemoveAt(1)
            Assert.True(c.Modificar(codigo, CLng(numero), "10/03/2026", cliente, "2000000", "0", 30, "PRUEBA", 1, 1, 1, 1, "1", "1", codeudores, 1, 3.5D, 0D, 12, "10/04/2026", "M", 0D))
            Assert.Equal(2000000D, CDec(Filas("SELECT IMPORTE FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @S", "@S", codigo).Rows(0)(0)))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD = @S", "@S", codigo))

            Assert.True(c.Eliminar(codigo, CLng(numero), "10/03/2026", cliente, 2000000D, 30, 1, 1, 1, 1, 1D, 1D))
            Assert.Equal(1, CInt(Filas("SELECT CAST(ELIMINADO AS INT) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @S", "@S", codigo).Rows(0)(0)))

            Dim audit = Filas("SELECT MOVIMIENTO, CAST(INSERTAR AS INT) AS I, CAST(MODIFICAR AS INT) AS M, CAST(ELIMINAR AS INT) AS E, IMPORTE, CONVERT(VARCHAR(10), FECHAMOVIMIENTO, 103) AS FECHA " &
                              "FROM AUDITORIAMOVIMIENTOS WHERE NUMERO = @N ORDER BY CODIGO", "@N", numero)
            Assert.Equal({"Solicitud de Préstamo 1 0 0", "Solicitud de Préstamo 0 1 0", "Solicitud de préstamo - Clientes 0 0 1"},
                         audit.Rows.Cast(Of DataRow).Select(Function(r) $"{r("MOVIMIENTO")} {r("I")} {r("M")} {r("E")}").ToArray())
            Assert.Equal({1500000D, 2000000D, 2000000D}, audit.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("IMPORTE"))).ToArray())
            Assert.Equal("10/03/2026", CStr(audit.Rows(0)("FECHA")))
        Finally
            Ejecutar("DELETE FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD IN (SELECT CODSOLICITUD FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @C)", "@C", cliente)
            Ejecutar("DELETE FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @C", "@C", cliente)
            Ejecutar("DELETE FROM AUDITORIAMOVIMIENTOS WHERE NUMERO = @N", "@N", numero)
        End Try
    End Sub
    <Fact>
    Public Sub ContributionWithdrawalAdvancesTheReceiptNumber()
        Const socio As Long = 9005
        Const ip As String = "10.9.9.9"
        Dim r As New SentAporteRetiro.AporteRetiro
        Dim antes As Decimal = CDec(Filas("SELECT ISNULL(MAX(CODIGO), 0) FROM AUDITORIATABLAS").Rows(0)(0))
        Try
            Ejecutar("INSERT INTO DETPC (IP, CODSUCURSAL, CODCOMPROBANTE, CODEMPRESA, RANGO1, RANGO2, ULTIMO) VALUES (@IP, 1, 6, 1, 1, 99999999, 0)", "@IP", ip)
            Assert.True(r.Insertar(numero, "6", socio, "10/03/2026", 100000, "RETIRO", "0", 50000, "P", 1, 1, ip, 1))
            Dim fila = Filas("SELECT CODRETIRO, IMPORTE, CODCOMPROBANTE FROM APORTERETIRO WHERE CODCLIENTE = @S", "@S", socio).Rows(0)
            Assert.Equal({50000D, 6D}, {CDec(fila("IMPORTE")), CDec(fila("CODCOMPROBANTE"))})
            Assert.Equal(numero, CStr(Filas("SELECT ULTIMO FROM DETPC WHERE IP = @IP", "@IP", ip).Rows(0)(0)).Trim)

            Dim codigo As String = CStr(fila("CODRETIRO"))
            Assert.True(r.Modificar(codigo, numero, "RETIRO", socio, "10/03/2026", 100000, "CAMBIO", "0", 40000, "P", 1, 1, ip, 1))
            Assert.Equal(40000D, CDec(Filas("SELECT IMPORTE FROM APORTERETIRO WHERE CODRETIRO = @C", "@C", codigo).Rows(0)(0)))

            Dim audit = Filas("SELECT TABLA, CAST(INSERTAR AS INT) AS I, CAST(MODIFICAR AS INT) AS M, DESCRIPCION FROM AUDITORIATABLAS " &
                              "WHERE CODIGO > @A AND TABLA IN ('ORDENUTILIZADA', 'PRESTAMOCAJAINGRESODET', 'AporteRetiro') ORDER BY CODIGO", "@A", antes)
            Assert.Equal({"ORDENUTILIZADA 1 0 50000", "PRESTAMOCAJAINGRESODET 1 0 50000", "AporteRetiro 0 1 40000", "PRESTAMOCAJAINGRESODET 0 1 40000"},
                         audit.Rows.Cast(Of DataRow).Select(Function(a) $"{a("TABLA")} {a("I")} {a("M")} {a("DESCRIPCION")}").ToArray())
        Finally
            Ejecutar("DELETE FROM APORTERETIRO WHERE CODCLIENTE = @S", "@S", socio)
            Ejecutar("DELETE FROM DETPC WHERE IP = @IP", "@IP", ip)
            Ejecutar("DELETE FROM AUDITORIATABLAS WHERE CODIGO > @A AND TABLA IN ('ORDENUTILIZADA', 'PRESTAMOCAJAINGRESODET', 'AporteRetiro')", "@A", antes)
        End Try
    End Sub

    ' Two members' withdrawals with one number: discounting one flags only that one, and editing it
    ' changes its own receipt line.
    <Fact>
    Public Sub DiscountFlagsOnlyItsMemberAndEditChangesItsReceiptLine()
        Const socio As Long = 9006, otro As Long = 9007
        Const ip As String = "10.9.9.8"
        Dim r As New SentAporteRetiro.AporteRetiro
        Dim antes As Decimal = CDec(Filas("SELECT ISNULL(MAX(CODIGO), 0) FROM AUDITORIATABLAS").Rows(0)(0))
        Try
            Ejecutar("INSERT INTO DETPC (IP, CODSUCURSAL, CODCOMPROBANTE, CODEMPRESA, RANGO1, RANGO2, ULTIMO) VALUES (@IP, 1, 6, 1, 1, 99999999, 0)", "@IP", ip)
            Assert.True(r.Insertar(numero, "6", socio, "10/03/2026", 100000, "RETIRO", "0", 50000, "P", 1, 1, ip, 1))
            Assert.True(r.Insertar(numero, "6", otro, "10/03/2026", 100000, "RETIRO", "0", 30000, "P", 1, 1, ip, 1))
            Assert.True(r.Descontar(numero, "6", socio, "10/03/2026", 100000, "RETIRO", "0", 50000, 1, 1, ip, 1))
            Assert.Equal(0D, CDec(Filas("SELECT ISNULL(RETIRO, 0) FROM APORTERETIRO WHERE CODCLIENTE = @S", "@S", otro).Rows(0)(0)))
            Dim codigo As String = CStr(Filas("SELECT CODRETIRO FROM APORTERETIRO WHERE CODCLIENTE = @S", "@S", socio).Rows(0)(0))
            Assert.True(r.Modificar(codigo, numero, "RETIRO", socio, "10/03/2026", 100000, "CAMBIO", "0", 40000, "P", 1, 1, ip, 1))
            Assert.Equal(40000D, CDec(Filas("SELECT D.IMPORTE FROM PRESTAMOCAJAINGRESODET D INNER JOIN PRESTAMOCAJAINGRESOCAB C ON C.CODINGRESO = D.CODINGRESO " &
                                            "WHERE C.NUMINGRESO = @N AND C.CODCLIENTE = @S AND D.CODCONCEPTO = 9", "@N", CLng(numero), "@S", socio).Rows(0)(0)))
        Finally
            Ejecutar("DELETE FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO IN (SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE IN (@S, @O))", "@S", socio, "@O", otro)
            Ejecutar("DELETE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE IN (@S, @O)", "@S", socio, "@O", otro)
            Ejecutar("DELETE FROM APORTERETIRO WHERE CODCLIENTE IN (@S, @O)", "@S", socio, "@O", otro)
            Ejecutar("DELETE FROM DETPC WHERE IP = @IP", "@IP", ip)
            Ejecutar("DELETE FROM AUDITORIATABLAS WHERE CODIGO > @A", "@A", antes)
        End Try
    End Sub
End Class
