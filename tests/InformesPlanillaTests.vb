Imports Prestamos

''' <summary>
''' Payroll discount reports: for the range typed on the screen, the report window shows the rows the
''' loans, instalments and collections put in give. Rows of their own: codes 9861-9869 (association
''' AS9861 with members DELTA and EPSILON and their loans; members 98061-98063 of position 9861 with a
''' regular and an emergency loan, contributions, an event and a purchase order), in 2031.
''' </summary>
Public Class InformesPlanillaTests
    Implements IDisposable

    Public Sub New()
        Limpiar()
        Principal.informe = New TalnoTec.Informes
        Principal.IniciarSesion(1, 1)
        ' Association AS9861: DELTA's loan 9861 in three instalments of 100.000 + 10.000 due on the 5th from
        ' March (March's paid and collected in the planilla of 31/03/2031), EPSILON's loan 9862 in two of
        ' 50.000 + 10.000 due on the 10th from April.
        Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODEMPRESA, ELIMINADO) VALUES (9861, 'AS9861', 'ASOCIACION PLANILLA', 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONCONTRATO (CODCONTRATO, NUMCONTRATO, CODASOCIACION, FECHAVENCIMIENTO, BONIPORCEN, CODEMPRESA, ELIMINADO) VALUES (9861, 9861, 9861, @F, 10, 1, 0)", "@F", New Date(2032, 12, 31))
        For s = 1 To 2
            Dim c = 9860 + s
            Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, APELLIDO, NOMBRE, CODIGO, CODASOCIACION, ACTIVO, CODEMPRESA, ELIMINADO) VALUES (@C, @N, @A, 'SOCIO', @C, 9861, 1, 1, 0)",
                     "@C", c, "@N", "S" & c, "@A", If(s = 1, "DELTA", "EPSILON"))
            Ejecutar("INSERT INTO ASOCIACIONSOLICITUDPRESTAMO (CODSOLICITUD, NUMSOLICITUD, CODSOCIO, CODASOCIACION, CODCONTRATO, CODEMPRESA, ELIMINADO) VALUES (@C, @C, @C, 9861, 9861, 1, 0)", "@C", c)
            Dim cuotas = If(s = 1, 3, 2), amorti = If(s = 1, 100000, 50000)
            Ejecutar("INSERT INTO ASOCIACIONPRESTAMOCAB (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODSOCIO, CODASOCIACION, CODMONEDA, COTIZACION1, PLAZO, CAPITAL, INTERES, IMPORTECUOTA, CODSOLICITUD, ORDENCOMPRANRO, CODEMPRESA, ELIMINADO) " &
                     "VALUES (@C, @C, @F, @C, 9861, 1, 1, @P, @K, @I, @Q, @C, @O, 1, 0)", "@C", c, "@F", New Date(2031, 2, 1), "@P", cuotas,
                     "@K", amorti * cuotas, "@I", 10000 * cuotas, "@Q", amorti + 10000, "@O", "OC" & c)
            For n = 1 To cuotas
                Dim pagada = s = 1 AndAlso n = 1
                Ejecutar("INSERT INTO ASOCIACIONPRESTAMODET (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, ELIMINADO) " &
                         "VALUES (@C, @N, @F, @A, 10000, @SA, @SI, @Q, @SQ, 0)", "@C", c, "@N", n, "@F", New Date(2031, 1 + n + s, 5 * s),
                         "@A", amorti, "@SA", If(pagada, 0, amorti), "@SI", If(pagada, 0, 10000), "@Q", amorti + 10000, "@SQ", If(pagada, 0, amorti + 10000))
            Next
        Next
        Ejecutar("INSERT INTO ASOCIACIONCOBROCAB (CODCOBRO, CODASOCIACION, NUMCOMPROBANTE, FECHAPROCESO, CODMONEDA, COTIZACION1, TOTALIMPORTE, CODEMPRESA, ELIMINADO) VALUES (9861, 9861, 9861, @F, 1, 1, 110000, 1, 0)", "@F", New Date(2031, 3, 31))
        Ejecutar("INSERT INTO ASOCIACIONCOBRODET (CODCOBRO, CODPRESTAMO, NUMCUOTA, AMORTI, INTERES, CUOTA, DESCUENTO, ELIMINADO) VALUES (9861, 9861, 1, 100000, 10000, 110000, 0, 0)")
        ' Payroll of position 9861: OMEGA (a regular loan of 1.200.000 at 2% delivered 11/05/2031, its first
        ' instalment due 10/06/2031; contributions of 300.000; an event), SIGMA (an emergency loan with no
        ' interest, 50.000 due 05/06/2031; a purchase order) and TAU, no longer active.
        Ejecutar("INSERT INTO CARGO (CODCARGO, NUMCARGO, DESCARGO, CODEMPRESA) VALUES (9861, '9861', 'CARGO PLANILLA', 1)")
        Dim nombres = {"OMEGA", "SIGMA", "TAU"}
        For i = 1 To 3
            Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, APELLIDO, NOMBRE, CODCARGO, CUOTASOCIAL, ACTIVO, ELIMINADO, CODEMPRESA) VALUES (@C, @N, @A, 'SOCIO', 9861, 50000, @X, 0, 1)",
                     "@C", 9860 + i, "@N", "9806" & i, "@A", nombres(i - 1), "@X", i < 3)
        Next
        Ejecutar("INSERT INTO APORTE (CODAPORTE, CODCLIENTE, IMPORTE, SALDO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (9861, 9861, 300000, 300000, @F, 1)", "@F", New Date(2031, 5, 2))
        For i = 1 To 2
            Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, COTIZACION1, PLAZO, CAPITAL, SALDOCAPITAL, PORINTERES, PORSEGURO, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) " &
                     "VALUES (@C, @C, @F, @C, 1, 1, @P, @K, @K, @I, 0, 1, 0, @T)", "@C", 9860 + i, "@F", New Date(2031, 5, 11), "@P", If(i = 1, 12, 6),
                     "@K", If(i = 1, 1200000, 300000), "@I", If(i = 1, 2, 0), "@T", If(i = 1, 1, 4))
            For n = 1 To 2
                Ejecutar("INSERT INTO PRESTAMODETALLE (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SEGURO, SALDOAMORTI, SALDOINTERES, SALDOSEGURO, MORACOBRADA, ELIMINADO) " &
                         "VALUES (@C, @N, @F, @A, 0, 0, @A, 0, 0, 0, 0)", "@C", 9860 + i, "@N", n, "@F", New Date(2031, 5 + n, If(i = 1, 10, 5)), "@A", If(i = 1, 100000, 50000))
            Next
        Next
        Ejecutar("INSERT INTO EVENTOSOCIAL (CODEVENTO, NUMEVENTO, DESEVENTO, CODEMPRESA) VALUES (9861, '9861', 'CENA', 1)")
        Ejecutar("INSERT INTO EVENTOSOCIALCOBRO (CODCLIENTE, CODEVENTO, NUMERO, IMPORTE, SALDO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (9861, 9861, 9861, 25000, 25000, @F, 1)", "@F", New Date(2031, 6, 1))
        Ejecutar("INSERT INTO ORDENUTILIZADA (CODCLIENTE, NROORDEN, FECHAUTILIZAR, IMPORTE, ELIMINADO, CODEMPRESA) VALUES (9862, 9861, @F, 80000, 0, 1)", "@F", New Date(2031, 5, 20))
        Ejecutar("INSERT INTO ORDENUTILIZADADET (CODCLIENTE, NROORDEN, IMPORTECUOTA, SALDOCUOTA, CUOTA, FECHAVENCIMIENTO, CODEMPRESA) VALUES (9862, 9861, 40000, 40000, 1, @F, 1)", "@F", New Date(2031, 6, 20))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        For Each tabla In {"ASOCIACIONCOBRODET WHERE CODCOBRO", "ASOCIACIONCOBROCAB WHERE CODCOBRO", "ASOCIACIONPRESTAMODET WHERE CODPRESTAMO", "ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO",
                           "ASOCIACIONSOLICITUDPRESTAMO WHERE CODSOLICITUD", "ASOCIACIONSOCIOS WHERE CODSOCIO", "ASOCIACIONCONTRATO WHERE CODCONTRATO", "ASOCIACION WHERE CODASOCIACION",
                           "PRESTAMOCAJAINGRESODET WHERE CODINGRESO", "PRESTAMOCAJAINGRESOCAB WHERE CODINGRESO", "PRESTAMODETALLE WHERE CODPRESTAMO", "PRESTAMOCABECERA WHERE CODPRESTAMO",
                           "APORTE WHERE CODAPORTE", "EVENTOSOCIALCOBRO WHERE CODEVENTO", "EVENTOSOCIAL WHERE CODEVENTO",
                           "ORDENUTILIZADADET WHERE NROORDEN", "ORDENUTILIZADA WHERE NROORDEN", "PRESTAMOCLIENTE WHERE CODCLIENTE", "CARGO WHERE CODCARGO"}
            Ejecutar("DELETE FROM " & tabla & " BETWEEN 9861 AND 9869")
        Next
    End Sub

    ''' <summary>Opens the screen, types the values (validated as on leaving each box), clicks Mostrar, closing any message box, and gives the report's detail grid.</summary>
    Private Shared Function Mostrar(ByVal frm As Form, ParamArray campos() As String) As DataGridView
        Principal.Ver = Nothing
        ConAvisos(Sub()
                      frm.Show()
                      Poner(frm, campos)
                      CType(frm.Controls.Find("cmdMostrar", True)(0), Button).PerformClick()
                      frm.Close()
                  End Sub)
        Assert.NotNull(Principal.Ver)
        Return Grillas(Principal.Ver).Single(Function(g) g.Name = "Detalle")
    End Function

    Private Shared Sub Poner(ByVal frm As Form, ByVal campos() As String)
        For i = 0 To campos.Length - 2 Step 2
            frm.Controls.Find(campos(i), True)(0).Text = campos(i + 1)
            Dim validar = frm.GetType.GetMethod(campos(i) & "_Validated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If validar IsNot Nothing Then validar.Invoke(frm, {frm, EventArgs.Empty})
        Next
    End Sub

    Private Shared Function Gs(ByVal valor As Decimal) As String
        Return valor.ToString("#,##0.##")
    End Function

    <Fact>
    Public Sub PlanillaDeDescuentoShowsTheInstalmentsDueInTheDates()
        ' April 2031: DELTA's second instalment and EPSILON's first, each still owed whole.
        Dim detalle = Mostrar(New RangoPlanillaDescuento, "TextBox1", "AS9861", "Fecha1", "01/04/2031", "Fecha2", "30/04/2031")
        Assert.Equal({"DELTA, SOCIO", "EPSILON, SOCIO"}, Columna(detalle, "Campo4").OrderBy(Function(c) c))
        Assert.Equal({Gs(110000), Gs(60000)}, Columna(detalle, "Numero2"))
    End Sub

    <Fact>
    Public Sub PlanillasCobradasShowsTheInstalmentsCollected()
        ' March 2031: DELTA's first instalment, collected in the planilla of 31/03/2031.
        Dim detalle = Mostrar(New RangoPlanillasCobradas, "TextBox1", "AS9861", "Fecha1", "01/03/2031", "Fecha2", "31/03/2031")
        Assert.Equal({"DELTA, SOCIO"}, Columna(detalle, "Campo4"))
        Assert.Equal({Gs(110000)}, Columna(detalle, "Numero2"))
    End Sub

    <Fact>
    Public Sub DesgloseDeCuotaShowsCapitalAndInterestOfTheInstalmentsInTheRange()
        ' April and May 2031, the third instalment: DELTA's (EPSILON's loan has two), with what it owes in those months.
        Dim detalle = Mostrar(New RangoDesgloseCuotaPlanilla, "TextBox1", "AS9861", "Fecha1", "01/04/2031", "Fecha2", "31/05/2031", "TextBox4", "3", "TextBox5", "3")
        Assert.Equal({"DELTA, SOCIO"}, Columna(detalle, "Campo4"))
        Assert.Equal({Gs(200000)}, Columna(detalle, "Numero10"))
        Assert.Equal({Gs(20000)}, Columna(detalle, "Numero11"))
    End Sub

    <Fact>
    Public Sub DesgloseDeCuotasCobradasShowsCapitalAndInterestCollected()
        Dim detalle = Mostrar(New RangoDesgloseCuotasCobradas, "TextBox1", "AS9861", "Fecha1", "01/03/2031", "Fecha2", "31/03/2031")
        Assert.Equal({"DELTA, SOCIO"}, Columna(detalle, "Campo4"))
        Assert.Equal({Gs(100000)}, Columna(detalle, "Numero10"))
        Assert.Equal({Gs(10000)}, Columna(detalle, "Numero11"))
    End Sub

    <Fact>
    Public Sub PlanillaDescuentoAsoShowsEachConceptOwedInTheMonth()
        ' June 2031: the social fee of both active members, OMEGA's event and SIGMA's purchase order.
        Dim detalle = Mostrar(New PlanillaDescuentoAso, "Fecha1", "10/06/2031", "TextBox1", "98061", "TextBox2", "98063", "TextBox5", "9861", "TextBox4", "9861")
        Assert.Equal({"98061", "98061", "98062", "98062"}, Columna(detalle, "Campo2"))
        Assert.Equal({"6", "7", "4", "6"}, Columna(detalle, "Campo5"))
        Assert.Equal({Gs(50000), Gs(25000), Gs(40000), Gs(50000)}, Columna(detalle, "Numero12"))
    End Sub

    <Fact>
    Public Sub PlanillaDescuentoAsoOfARangeWithNoActiveMemberIsEmpty()
        ' TAU (98063) is no longer active: the range has no member, and the planilla comes out empty.
        Dim detalle = Mostrar(New PlanillaDescuentoAso, "Fecha1", "10/06/2031", "TextBox1", "98063", "TextBox2", "98063", "TextBox5", "9861", "TextBox4", "9861")
        Assert.Empty(Columna(detalle, "Campo2"))
    End Sub

    <Fact>
    Public Sub PlanillaDescuentoCajaOfARangeWithNoActiveMemberIsEmpty()
        ' TAU (98063) is no longer active: the range has no member, and the planilla and its export come out empty.
        Dim detalle = Mostrar(New PlanillaDescuentocaja, "Fecha1", "10/06/2031", "TextBox1", "98063", "TextBox2", "98063", "TextBox5", "9861", "TextBox4", "9861")
        Assert.Empty(Columna(detalle, "Campo2"))
        Dim archivo = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".xlsx")
        Try
            Assert.Empty(Exportar(archivo, "Fecha1", "10/06/2031", "TextBox1", "98063", "TextBox2", "98063", "TextBox5", "9861", "TextBox4", "9861"))
            Using libro As New ClosedXML.Excel.XLWorkbook(archivo)
                Assert.True(libro.Worksheet(1).Cell(2, 1).IsEmpty())
            End Using
        Finally
            IO.File.Delete(archivo)
        End Try
    End Sub

    <Fact>
    Public Sub PlanillaDescuentoCajaShowsWhatEachMemberOwesAtTheDate()
        ' OMEGA: contributions 300.000, instalment 100.000, interest 1.200.000 x 2% over the 30 days since
        ' delivery, 24.000, plus its 10% (26.400). SIGMA: the emergency instalment of 50.000.
        Dim detalle = Mostrar(New PlanillaDescuentocaja, "Fecha1", "10/06/2031", "TextBox1", "98061", "TextBox2", "98063", "TextBox5", "9861", "TextBox4", "9861")
        Assert.Equal({"98061", "98062"}, Columna(detalle, "Campo2"))
        Assert.Equal({Gs(100000), Gs(0)}, Columna(detalle, "Numero8"))
        Assert.Equal({Gs(26400), Gs(0)}, Columna(detalle, "Numero9"))
        Assert.Equal({Gs(0), Gs(50000)}, Columna(detalle, "Numero3"))
        Assert.Equal({Gs(426400), Gs(50000)}, Columna(detalle, "Numero12"))
    End Sub

    <Fact>
    Public Sub PlanillaDescuentoCajaCountsTheInterestFromTheLastPayment()
        ' OMEGA paid the first instalment on 15/06/2031: at 10/07/2031 the second is owed, with 1.100.000 x 2%
        ' over the 25 days since that payment, 18.333, plus its 10% (20.166). Before it, both were owed, with
        ' 1.100.000 x 2% over the 60 days since the delivery, 44.000, plus its 10% (48.400).
        Dim detalle = Mostrar(New PlanillaDescuentocaja, "Fecha1", "10/07/2031", "TextBox1", "98061", "TextBox2", "98061", "TextBox5", "9861", "TextBox4", "9861")
        Assert.Equal({Gs(48400)}, Columna(detalle, "Numero9"))
        Ejecutar("UPDATE PRESTAMODETALLE SET SALDOAMORTI = 0 WHERE CODPRESTAMO = 9861 AND NUMCUOTA = 1")
        Ejecutar("INSERT INTO PRESTAMOCAJAINGRESOCAB (CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, FECHAINGRESO, CODMONEDA, COTIZACION1, IMPORTE, CODEMPRESA, ELIMINADO) " &
                 "VALUES (9861, 1, 9861, 9861, @F, 1, 1, 126400, 1, 0)", "@F", New Date(2031, 6, 15))
        Ejecutar("INSERT INTO PRESTAMOCAJAINGRESODET (CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, NROCUOTA, IMPORTE, ELIMINADO) VALUES (9861, 9861, 1, 9861, 1, 100000, 0), (9862, 9861, 17, 9861, 1, 26400, 0)")
        detalle = Mostrar(New PlanillaDescuentocaja, "Fecha1", "10/07/2031", "TextBox1", "98061", "TextBox2", "98061", "TextBox5", "9861", "TextBox4", "9861")
        Assert.Equal({"2//12"}, Columna(detalle, "Campo4").Select(Function(c) c.Trim))
        Assert.Equal({Gs(20166)}, Columna(detalle, "Numero9"))
        ' With the last payroll payment set up after the cutoff, on 20/07/2031, the 10 days back count as none.
        Dim ultimoPago = Filas("SELECT ULTIMOPAGO FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = 1").Rows(0)(0)
        Ejecutar("UPDATE PRESTAMOCONFIGURACION SET ULTIMOPAGO = @F WHERE CODEMPRESA = 1", "@F", New Date(2031, 7, 20))
        Try
            detalle = Mostrar(New PlanillaDescuentocaja, "Fecha1", "10/07/2031", "TextBox1", "98061", "TextBox2", "98061", "TextBox5", "9861", "TextBox4", "9861")
            Assert.Equal({Gs(0)}, Columna(detalle, "Numero9"))
        Finally
            Ejecutar("UPDATE PRESTAMOCONFIGURACION SET ULTIMOPAGO = @F WHERE CODEMPRESA = 1", "@F", ultimoPago)
        End Try
        ' A later receipt of 25/06/2031 paying only 5.000 of interest leaves the count from the payment of 15/06/2031,
        ' less what it paid.
        Ejecutar("INSERT INTO PRESTAMOCAJAINGRESOCAB (CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, FECHAINGRESO, CODMONEDA, COTIZACION1, IMPORTE, CODEMPRESA, ELIMINADO) " &
                 "VALUES (9862, 1, 9862, 9861, @F, 1, 1, 5000, 1, 0)", "@F", New Date(2031, 6, 25))
        Ejecutar("INSERT INTO PRESTAMOCAJAINGRESODET (CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, NROCUOTA, IMPORTE, ELIMINADO) VALUES (9863, 9862, 17, 9861, 2, 5000, 0)")
        detalle = Mostrar(New PlanillaDescuentocaja, "Fecha1", "10/07/2031", "TextBox1", "98061", "TextBox2", "98061", "TextBox5", "9861", "TextBox4", "9861")
        Assert.Equal({Gs(15166)}, Columna(detalle, "Numero9"))
        ' A second regular loan, 300.000 at 2% delivered 10/06/2031, owes its first instalment: 300.000 x 2% over the 30 days
        ' since the delivery, 6.000, plus its 10% (6.600). What was paid comes off loan by loan, each on its own instalment:
        ' the 5.000 of the first loan's second, nothing on this one's first.
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, COTIZACION1, PLAZO, CAPITAL, SALDOCAPITAL, PORINTERES, PORSEGURO, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) " &
                 "VALUES (9863, 9863, @F, 9861, 1, 1, 6, 300000, 300000, 2, 0, 1, 0, 1)", "@F", New Date(2031, 6, 10))
        Ejecutar("INSERT INTO PRESTAMODETALLE (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SEGURO, SALDOAMORTI, SALDOINTERES, SALDOSEGURO, MORACOBRADA, ELIMINADO) " &
                 "VALUES (9863, 1, @F, 50000, 0, 0, 50000, 0, 0, 0, 0)", "@F", New Date(2031, 7, 10))
        detalle = Mostrar(New PlanillaDescuentocaja, "Fecha1", "10/07/2031", "TextBox1", "98061", "TextBox2", "98061", "TextBox5", "9861", "TextBox4", "9861")
        Assert.Equal({Gs(26766 - 5000)}, Columna(detalle, "Numero9"))
        ' With the last payroll payment after the cutoff only the first loan's second instalment counts no days: 6.600 - 5.000.
        ' The export counts the days of both from the last payroll payment, here 15/06/2031: 20.166 + 5.500 - 5.000.
        Dim archivo = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".xlsx")
        Ejecutar("UPDATE PRESTAMOCONFIGURACION SET ULTIMOPAGO = @F WHERE CODEMPRESA = 1", "@F", New Date(2031, 7, 20))
        Try
            detalle = Mostrar(New PlanillaDescuentocaja, "Fecha1", "10/07/2031", "TextBox1", "98061", "TextBox2", "98061", "TextBox5", "9861", "TextBox4", "9861")
            Assert.Equal({Gs(1600)}, Columna(detalle, "Numero9"))
            Ejecutar("UPDATE PRESTAMOCONFIGURACION SET ULTIMOPAGO = @F WHERE CODEMPRESA = 1", "@F", New Date(2031, 6, 15))
            Exportar(archivo, "Fecha1", "10/07/2031", "TextBox1", "98061", "TextBox2", "98061", "TextBox5", "9861", "TextBox4", "9861")
            Using libro As New ClosedXML.Excel.XLWorkbook(archivo)
                Assert.Equal("20666", libro.Worksheet(1).Cell(2, 5).GetString().Trim())
            End Using
        Finally
            Ejecutar("UPDATE PRESTAMOCONFIGURACION SET ULTIMOPAGO = @F WHERE CODEMPRESA = 1", "@F", ultimoPago)
            IO.File.Delete(archivo)
        End Try
    End Sub

    <Fact>
    Public Sub RangeScreensRefuseAMissingAssociationAndAnEndBeforeTheStart()
        For Each frm As Form In {New RangoPlanillaDescuento, New RangoPlanillasCobradas, New RangoDesgloseCuotaPlanilla, New RangoDesgloseCuotasCobradas}
            Dim validar = Function() CBool(frm.GetType.GetMethod("Validaciones").Invoke(frm, Nothing))
            Dim avisos = ConAvisos(Sub()
                                       frm.Show()
                                       Assert.False(validar())
                                       Poner(frm, {"TextBox1", "AS9861", "Fecha1", "01/04/2031", "Fecha2", "31/03/2031"})
                                       Assert.False(validar())
                                       Poner(frm, {"Fecha2", "01/04/2031"})
                                       Assert.True(validar())
                                       frm.Close()
                                   End Sub)
            Assert.Equal({"Ingrese una Asociación", "La fecha hasta debe ser mayor a la fecha desde"}, avisos.Where(Function(a) a.StartsWith("Ingrese una") OrElse a.StartsWith("La fecha")))
        Next
    End Sub

    <Fact>
    Public Sub PlanillaDescuentoCajaExportsTheRowsToTheWorkbook()
        Dim archivo = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".xlsx")
        ' The export counts the interest days from the last payroll payment set up: here the delivery of OMEGA's loan.
        Dim ultimoPago = Filas("SELECT ULTIMOPAGO FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = 1").Rows(0)(0)
        Ejecutar("UPDATE PRESTAMOCONFIGURACION SET ULTIMOPAGO = @F WHERE CODEMPRESA = 1", "@F", New Date(2031, 5, 11))
        Try
            Exportar(archivo, "Fecha1", "10/06/2031", "TextBox1", "98061", "TextBox2", "98063", "TextBox5", "9861", "TextBox4", "9861")
            Using libro As New ClosedXML.Excel.XLWorkbook(archivo)
                Dim hoja = libro.Worksheet(1)
                Dim fila = Function(f As Integer) Enumerable.Range(1, 12).Select(Function(c) hoja.Cell(f, c).GetString().Trim()).ToArray()
                Assert.Equal("TOTAL", fila(1)(11))
                Assert.Equal({"98061", "OMEGA SOCIO", "300000", "100000", "26400", "0", "1//12", "0", "0", "0", "0", "426400"}, fila(2))
                Assert.Equal({"98062", "SIGMA SOCIO", "0", "0", "0", "0", "0", "50000", "0", "0", "1//6", "50000"}, fila(3))
                Assert.True(hoja.Cell(4, 1).IsEmpty())
            End Using
        Finally
            Ejecutar("UPDATE PRESTAMOCONFIGURACION SET ULTIMOPAGO = @F WHERE CODEMPRESA = 1", "@F", ultimoPago)
            IO.File.Delete(archivo)
        End Try
    End Sub

    ''' <summary>Opens the planilla screen, types the values and clicks Excel, giving the messages shown; the save dialog is answered with the file.</summary>
    Private Shared Function Exportar(ByVal archivo As String, ParamArray campos() As String) As List(Of String)
        Return ConAvisos(Sub()
                             Dim frm As New PlanillaDescuentocaja
                             frm.Show()
                             Poner(frm, campos)
                             Guardar(frm, archivo)
                             CType(frm.Controls.Find("cmdExcel", True)(0), Button).PerformClick()
                             frm.Close()
                         End Sub)
    End Function

    ' Answers the screen's save dialog with the file as soon as it shows.
    Private Shared Sub Guardar(ByVal frm As Form, ByVal archivo As String)
        Const privado = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim dialogo = CType(frm.GetType.GetField("_dlExportar", privado).GetValue(frm), FileDialog)
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   Dim ventana = CType(GetType(CommonDialog).GetField("form", privado).GetValue(dialogo), Form)
                                   If ventana Is Nothing OrElse Not ventana.Visible Then Exit Sub
                                   reloj.Dispose()
                                   CType(GetType(FileDialog).GetField("fileNameComboBox", privado).GetValue(dialogo), ComboBox).Text = archivo
                                   CType(GetType(FileDialog).GetField("openSaveButton", privado).GetValue(dialogo), Button).PerformClick()
                               End Sub
        reloj.Start()
    End Sub

End Class
