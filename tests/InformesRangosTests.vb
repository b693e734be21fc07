Imports System.Data
Imports System.Drawing
Imports CrystalDecisions.Windows.Forms
Imports Prestamos

''' <summary>
''' Contribution, statement and range reports: for the range typed on the screen, the report window shows
''' the rows the data gives. Members 943001-943003 (codes 94301-94303), associations 94301-94303 and their
''' contributions, cash receipts, medical-insurance sales, contracts, signatures, promissory notes,
''' association loans and an early cancellation, all in 2033.
''' </summary>
Public Class InformesRangosTests
    Implements IDisposable

    Public Sub New()
        Limpiar()
        Principal.informe = New TalnoTec.Informes
        Principal.IniciarSesion(1, 1)
        Ejecutar("INSERT INTO CARGO (CODCARGO, NUMCARGO, DESCARGO, CODEMPRESA) VALUES (94301, '94301', 'CARGO I3 UNO', 1), (94302, '94302', 'CARGO I3 DOS', 1)")
        Dim socios = {"DELTA", "EPSILON", "ZETA"}, aportes = {250000, 100000, 0}
        For i = 1 To 3
            Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, APELLIDO, NOMBRE, CODCARGO, TOTALAPORTE, ACTIVO, ELIMINADO, CODEMPRESA) " &
                     "VALUES (@C, @N, @A, 'SOCIO', @CARGO, @T, 1, 0, 1)", "@C", 94300 + i, "@N", "94300" & i, "@A", socios(i - 1),
                     "@CARGO", If(i = 2, 94302, 94301), "@T", aportes(i - 1))
            Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODEMPRESA, ELIMINADO) VALUES (@C, @N, @D, 1, 0)",
                     "@C", 94300 + i, "@N", CStr(94300 + i), "@D", "ASOC I3 " & socios(i - 1))
        Next
        ' Monthly contributions of 50.000: DELTA January to March (March unpaid), EPSILON January (unpaid).
        For m = 1 To 4
            Ejecutar("INSERT INTO APORTE (CODAPORTE, NUMAPORTE, CODCLIENTE, IMPORTE, SALDO, MES, ANNO, FECHAMOVIMIENTO, FECHAPAGO, CODCARGO, CODEMPRESA) " &
                     "VALUES (@A, @A, @C, 50000, @S, @M, 2033, @F, @P, 94301, 1)", "@A", 94300 + m, "@C", If(m = 4, 94302, 94301),
                     "@S", If(m >= 3, 50000, 0), "@M", If(m = 4, 1, m), "@F", New Date(2033, If(m = 4, 1, m), 5),
                     "@P", If(m < 3, CObj(New Date(2033, m, 10)), DBNull.Value))
        Next
        ' Contributions paid at the cash desk (concept 2): DELTA 50.000 in February and March, EPSILON 30.000 in February.
        Dim cobros = {New With {.Cliente = 94301, .Mes = 2, .Importe = 50000}, New With {.Cliente = 94301, .Mes = 3, .Importe = 50000},
                      New With {.Cliente = 94302, .Mes = 2, .Importe = 30000}}
        For i = 1 To 3
            Ejecutar("INSERT INTO PRESTAMOCAJAINGRESOCAB (CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, FECHAINGRESO, CODMONEDA, COTIZACION1, IMPORTE, CODEMPRESA, ELIMINADO) " &
                     "VALUES (@I, 1, @I, @C, @F, 1, 1, @M, 1, 0)", "@I", 94300 + i, "@C", cobros(i - 1).Cliente, "@F", New Date(2033, cobros(i - 1).Mes, 10), "@M", cobros(i - 1).Importe)
            Ejecutar("INSERT INTO PRESTAMOCAJAINGRESODET (CODINGRESODET, CODINGRESO, CODCONCEPTO, IMPORTE, ELIMINADO) VALUES (@I, @I, 2, @M, 0)",
                     "@I", 94300 + i, "@M", cobros(i - 1).Importe)
        Next
        ' A loan instalment in DELTA's first receipt is not a contribution.
        Ejecutar("INSERT INTO PRESTAMOCAJAINGRESODET (CODINGRESODET, CODINGRESO, CODCONCEPTO, IMPORTE, ELIMINADO) VALUES (94304, 94301, 1, 99999, 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        For Each tabla In {"PRESTAMOCAJAINGRESODET WHERE CODINGRESO", "PRESTAMOCAJAINGRESOCAB WHERE CODINGRESO", "APORTE WHERE CODAPORTE",
                           "PRESTAMOVENTASDETALLE WHERE CODVENTA", "PRESTAMOVENTAS WHERE CODVENTA", "SEGURO WHERE CODSEGURO",
                           "ASOCIACIONCONTRATO WHERE CODCONTRATO", "ASOCIACIONFIRMADETALLE WHERE CODFIRMA", "ASOCIACIONFIRMA WHERE CODFIRMA",
                           "PAGARE WHERE CODPAGARE", "PRESTAMOCABECERA WHERE CODPRESTAMO", "ASOCIACIONCOBRODET WHERE CODCOBRO", "ASOCIACIONCOBROCAB WHERE CODCOBRO",
                           "ASOCIACIONPRESTAMODET WHERE CODPRESTAMO", "ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO", "ASOCIACIONSOLICITUDPRESTAMO WHERE CODSOLICITUD",
                           "ASOCIACIONSOCIOS WHERE CODSOCIO", "ASOCIACION WHERE CODASOCIACION", "PRESTAMOCLIENTE WHERE CODCLIENTE", "CARGO WHERE CODCARGO"}
            Ejecutar("DELETE FROM " & tabla & " BETWEEN 94301 AND 94309")
        Next
    End Sub

    ''' <summary>
    ''' Opens the screen, types the values (text boxes are validated as on leaving them; "1" checks a radio
    ''' button), clicks Mostrar and gives the report window's detail grid. No message box may show.
    ''' </summary>
    Private Shared Function Mostrar(ByVal frm As Form, ParamArray campos() As String) As DataGridView
        Principal.Ver = Nothing
        Dim avisos = ConAvisos(Sub()
                                   frm.Show()
                                   For i = 0 To campos.Length - 2 Step 2
                                       Dim control = frm.Controls.Find(campos(i), True)(0)
                                       If TypeOf control Is RadioButton Then
                                           CType(control, RadioButton).Checked = (campos(i + 1) = "1")
                                           Continue For
                                       End If
                                       control.Text = campos(i + 1)
                                       Dim validar = frm.GetType.GetMethod(campos(i) & "_Validated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       If validar IsNot Nothing Then validar.Invoke(frm, {frm, EventArgs.Empty})
                                   Next
                                   CType(frm.Controls.Find("cmdMostrar", True)(0), Button).PerformClick()
                                   frm.Close()
                               End Sub)
        Assert.Empty(avisos)
        Assert.NotNull(Principal.Ver)
        Dim visor = Principal.Ver.Controls.OfType(Of CrystalReportViewer)().Single()
        Return Grillas(visor).Single(Function(g) g.Name = "Detalle")
    End Function

    ' A screen the test project can't name (Friend in the program).
    Private Shared Function Pantalla(ByVal nombre As String) As Form
        Return CType(Activator.CreateInstance(GetType(RangoCliente).Assembly.GetType("Prestamos." & nombre, True)), Form)
    End Function

    Private Shared Function Importes(ParamArray valores() As Decimal) As String()
        Return valores.Select(Function(v) v.ToString("#,##0.##")).ToArray()
    End Function

    <Fact>
    Public Sub DetalleDeAportesShowsEachContributionReceiptAndTheDifferenceWithTheTotal()
        ' DELTA: 100.000 at the desk + 150.000 owed = its total of 250.000; EPSILON: 30.000 + 50.000 against 100.000.
        Dim detalle = Mostrar(New DetalleAporte, "Fecha1", "01/01/2033", "Fecha2", "31/12/2033", "TextBox1", "943001", "TextBox2", "943003")
        Assert.Equal({"94301", "94302", "94303"}, Columna(detalle, "Campo2"))
        Assert.Equal({"943001", "943001", "943002"}, Columna(detalle, "Campo10"))
        Assert.Equal(Importes(50000, 50000, 30000), Columna(detalle, "Numero3"))
        Assert.Equal(Importes(250000, 250000, 80000), Columna(detalle, "Numero4"))
        ' Diferencias: only the member whose receipts and contributions do not add up to the total.
        detalle = Mostrar(New DetalleAporte, "Fecha1", "01/01/2033", "Fecha2", "31/12/2033", "TextBox1", "943001", "TextBox2", "943003", "RadioButton2", "1")
        Assert.Equal({"94303"}, Columna(detalle, "Campo2"))
        Assert.Equal(Importes(20000), Columna(detalle, "Numero5"))
        ' Receipts 94302 to 94303 (typing a receipt that exists brings no message).
        Assert.Equal({"94302", "94303"}, Columna(Mostrar(New DetalleAporte, "TextBox4", "94302", "TextBox3", "94303"), "Campo2"))
    End Sub

    <Fact>
    Public Sub ExtractoDeAportesShowsTheMonthsOfTheMembersAndPositionInTheDates()
        ' From February: DELTA's February (paid on 10/02) and March (owed); EPSILON has another position.
        Dim detalle = Mostrar(New ExtractoAporte, "Fecha1", "01/02/2033", "Fecha2", "31/12/2033", "TextBox1", "943001", "TextBox2", "943002",
                              "TextBox4", "94301", "TextBox3", "94301")
        Assert.Equal({"943001", "943001"}, Columna(detalle, "Campo1"))
        Assert.Equal({"2", "3"}, Columna(detalle, "Campo7"))
        Assert.Equal({"10/02/2033", "0"}, Columna(detalle, "Campo8"))
        Assert.Equal(Importes(0, 50000), Columna(detalle, "Numero2"))
    End Sub

    <Fact>
    Public Sub ExtractoDeSeguroMedicoShowsTheInsuranceInstalmentsSoldInTheDates()
        Ejecutar("INSERT INTO SEGURO (CODSEGURO, NUMSEGURO, DESSEGURO, CODEMPRESA) VALUES (94301, '94301', 'PLAN SALUD I3', 1), (94302, '94302', 'PLAN DENTAL I3', 1)")
        ' DELTA pays PLAN SALUD in January and February (February's sale also holds a contribution), EPSILON PLAN DENTAL in February.
        Dim ventas = {New With {.Cliente = 94301, .Mes = 1, .Plan = "PLAN SALUD I3", .Importe = 80000}, New With {.Cliente = 94301, .Mes = 2, .Plan = "PLAN SALUD I3", .Importe = 80000},
                      New With {.Cliente = 94302, .Mes = 2, .Plan = "PLAN DENTAL I3", .Importe = 60000}}
        For i = 1 To 3
            Dim v = ventas(i - 1)
            Ejecutar("INSERT INTO PRESTAMOVENTAS (CODVENTA, NUMVENTA, CODCLIENTE, FECHAVENTA, CODMONEDA, COTIZACION1, CODCOMPROBANTE, CODEMPRESA) VALUES (@V, @N, @C, @F, 1, 1, 6, 1)",
                     "@V", 94300 + i, "@N", CStr(94300 + i), "@C", v.Cliente, "@F", New Date(2033, v.Mes, 15))
            Ejecutar("INSERT INTO PRESTAMOVENTASDETALLE (CODVENTA, CODCONCEPTO, LINEA, CANTIDADVENTA, PRECIOVENTABRUTO, PRECIOVENTANETO, OBSERVACION) VALUES (@V, 5, 1, 1, @I, @I, @O)",
                     "@V", 94300 + i, "@I", v.Importe, "@O", "CUOTA 0" & v.Mes & "/2033 " & v.Plan)
        Next
        Ejecutar("INSERT INTO PRESTAMOVENTASDETALLE (CODVENTA, CODCONCEPTO, LINEA, CANTIDADVENTA, PRECIOVENTABRUTO, PRECIOVENTANETO, OBSERVACION) VALUES (94302, 3, 2, 1, 50000, 50000, 'APORTE')")
        Dim detalle = Mostrar(New ExtractoSeguroMedico, "Fecha1", "01/02/2033", "Fecha2", "28/02/2033", "TextBox1", "943001", "TextBox2", "943003",
                              "TextBox4", "94301", "TextBox3", "94301")
        Assert.Equal({"94302"}, Columna(detalle, "Campo7"))
        Assert.Equal({"CUOTA 02/2033 PLAN SALUD I3"}, Columna(detalle, "Campo2"))
        Assert.Equal(Importes(80000), Columna(detalle, "Numero3"))
        ' With no insurance typed, every plan of February.
        detalle = Mostrar(New ExtractoSeguroMedico, "Fecha1", "01/02/2033", "Fecha2", "28/02/2033", "TextBox1", "943001", "TextBox2", "943003")
        Assert.Equal({"943001", "943002"}, Columna(detalle, "Campo8"))
        Assert.Equal(Importes(80000, 60000), Columna(detalle, "Numero3"))
        ' From PLAN SALUD (94301) to PLAN DENTAL (94302): both plans of February.
        detalle = Mostrar(New ExtractoSeguroMedico, "Fecha1", "01/02/2033", "Fecha2", "28/02/2033", "TextBox1", "943001", "TextBox2", "943003",
                          "TextBox4", "94301", "TextBox3", "94302")
        Assert.Equal({"943001", "943002"}, Columna(detalle, "Campo8"))
        Assert.Equal(Importes(80000, 60000), Columna(detalle, "Numero3"))
    End Sub

    <Fact>
    Public Sub RegistroDeContratosShowsTheContractsOfTheAssociationsAndDates()
        ' DELTA's association: a contract of 2033 and one of 2030; EPSILON's: one of 2033 due in 2035.
        Dim contratos = {New With {.Aso = 94301, .Desde = New Date(2033, 3, 1), .Anios = 1}, New With {.Aso = 94302, .Desde = New Date(2033, 6, 1), .Anios = 2},
                         New With {.Aso = 94301, .Desde = New Date(2030, 3, 1), .Anios = 1}}
        For i = 1 To 3
            Dim c = contratos(i - 1)
            Ejecutar("INSERT INTO ASOCIACIONCONTRATO (CODCONTRATO, NUMCONTRATO, CODASOCIACION, FECHACONTRATO, FECHAVENCIMIENTO, CODMONEDA, LIMITECREDITOASO, LIMITECREDITOSOCIO, " &
                     "PLAZOMAXIMO, INTERESPORCEN, IMPORTEPORMILLON, BONIPORCEN, OBSERVACION, CODEMPRESA, ELIMINADO) VALUES (@C, @C, @A, @F, @V, 1, @L, 5000000, 24, 3, 1000, 1, 'CONTRATO', 1, 0)",
                     "@C", 94300 + i, "@A", c.Aso, "@F", c.Desde, "@V", c.Desde.AddYears(c.Anios), "@L", 10000000 * i)
        Next
        Dim detalle = Mostrar(New RangoContrato, "TextBox1", "94301", "TextBox2", "94302", "Fecha1", "01/01/2033", "Fecha2", "31/12/2033")
        Assert.Equal(Importes(94301, 94302), Columna(detalle, "Numero6"))
        Assert.Equal({"94301", "94302"}, Columna(detalle, "Campo27"))
        Assert.Equal({"01/03/2034", "01/06/2035"}, Columna(detalle, "Campo3"))
        Assert.Equal(Importes(10000000, 20000000), Columna(detalle, "Numero1"))
        ' Due in 2034: DELTA's association only.
        detalle = Mostrar(New RangoContrato, "TextBox1", "94301", "TextBox2", "94302", "Fecha3", "01/01/2034", "Fecha4", "31/12/2034")
        Assert.Equal(Importes(94301), Columna(detalle, "Numero6"))
    End Sub

    <Fact>
    Public Sub RegistroDeFirmasShowsTheSignaturesOfTheAssociationsAndDates()
        Ejecutar("INSERT INTO ASOCIACIONFIRMA (CODFIRMA, CODASOCIACION, FECHAINICIO, FECHAVENCIMIENTO, OBSERVACION, CODEMPRESA, ELIMINADO) VALUES " &
                 "(94301, 94301, @F1, @V1, 'COMISION 2033', 1, 0), (94302, 94303, @F2, @V2, 'COMISION ZETA', 1, 0)",
                 "@F1", New Date(2033, 4, 1), "@V1", New Date(2035, 4, 1), "@F2", New Date(2033, 5, 1), "@V2", New Date(2035, 5, 1))
        ' The president's signature is a picture.
        Dim firma As Byte()
        Using imagen As New Bitmap(3, 2), flujo As New IO.MemoryStream
            imagen.Save(flujo, Imaging.ImageFormat.Png)
            firma = flujo.ToArray()
        End Using
        Ejecutar("INSERT INTO ASOCIACIONFIRMADETALLE (CODFIRMA, LINEA, OBSERVACION, FIRMA) VALUES (94301, 1, 'PRESIDENTE', @I), (94301, 2, 'TESORERO', NULL), (94302, 1, 'SECRETARIO', NULL)",
                 "@I", firma)
        ' Associations 94301-94302: the two signatures of DELTA's association (ZETA's is outside the range).
        Dim detalle = Mostrar(New RangoFirmasAsociacion, "TextBox1", "94301", "TextBox2", "94302", "Fecha1", "01/01/2033", "Fecha2", "31/12/2033")
        Assert.Equal({"PRESIDENTE", "TESORERO"}, Columna(detalle, "Campo8").OrderBy(Function(f) f))
        Assert.Equal({"01/04/2035", "01/04/2035"}, Columna(detalle, "Campo2"))
        Assert.Equal({"94301", "94301"}, Columna(detalle, "Campo7"))
        ' The picture reaches the president's line only.
        Dim firmas = Columna(detalle, "Campo8").Zip(Columna(detalle, "Imagen1"), Function(c, i) c & ":" & i).OrderBy(Function(f) f)
        Assert.Equal({"PRESIDENTE:(imagen)", "TESORERO:"}, firmas)
    End Sub

    <Fact>
    Public Sub InventarioDePagaresShowsTheNotesOfTheMembersAndDates()
        For i = 1 To 2
            Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, COTIZACION1, CAPITAL, INTERES, SALDOCAPITAL, SALDOINTERES, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) " &
                     "VALUES (@P, @P, @F, @P, 1, 1, 500000, 50000, 500000, 50000, 1, 0, 1)", "@P", 94300 + i, "@F", New Date(2033, 2, 1))
        Next
        ' DELTA: a note of 10/02 and one handed over on 25/03; EPSILON: a note of 12/02, voided.
        Ejecutar("INSERT INTO PAGARE (CODPAGARE, NUMPAGARE, CODPRESTAMO, FECHAEMISION, IMPORTE, ANULADO, ENTREGADO, FECHAENTREGA, PERSONAENTREGA, CODEMPRESA) VALUES " &
                 "(94301, 94301, 94301, @F1, 550000, 0, 0, NULL, NULL, 1), (94302, 94302, 94302, @F2, 550000, 1, 0, NULL, NULL, 1), " &
                 "(94303, 94303, 94301, @F3, 275000, 0, 1, @E, 'JUAN PEREZ', 1)",
                 "@F1", New Date(2033, 2, 10), "@F2", New Date(2033, 2, 12), "@F3", New Date(2033, 3, 20), "@E", New Date(2033, 3, 25))
        Dim detalle = Mostrar(New RangoPagare, "Fecha1", "01/02/2033", "Fecha2", "31/03/2033", "txtDesdeSocio", "943001", "txtHastaSocio", "943002")
        Assert.Equal({"94301", "94302", "94303"}, Columna(detalle, "Campo4"))
        Assert.Equal({"", "ANULADO", ""}, Columna(detalle, "Campo5"))
        Assert.Equal({"", "", "ENTREGADO"}, Columna(detalle, "Campo7"))
        Assert.Equal({"", "", "JUAN PEREZ"}, Columna(detalle, "Campo9"))
        Assert.Equal(Importes(550000, 550000, 275000), Columna(detalle, "Numero1"))
        ' Only the notes in force.
        detalle = Mostrar(New RangoPagare, "Fecha1", "01/02/2033", "Fecha2", "31/03/2033", "txtDesdeSocio", "943001", "txtHastaSocio", "943002", "chkActivos", "1")
        Assert.Equal({"94301", "94303"}, Columna(detalle, "Campo4"))
        ' By date: a note of 01/03/2033 falls between February's and 20/03 (as text "01/03/2033" would lead).
        Ejecutar("INSERT INTO PAGARE (CODPAGARE, NUMPAGARE, CODPRESTAMO, FECHAEMISION, IMPORTE, ANULADO, ENTREGADO, CODEMPRESA) VALUES (94304, 94304, 94302, @F, 100000, 0, 0, 1)",
                 "@F", New Date(2033, 3, 1))
        detalle = Mostrar(New RangoPagare, "Fecha1", "01/02/2033", "Fecha2", "31/03/2033", "txtDesdeSocio", "943001", "txtHastaSocio", "943002")
        Assert.Equal({"94301", "94302", "94304", "94303"}, Columna(detalle, "Campo4"))
    End Sub

    ' Association members ALBA (94301) and BRAVO (94302), their requests and loans: 94301 paid up, last instalment
    ' due 10/02/2033; 94302 paid up, due 10/05/2034, taken in another currency at 7.000; 94303 (ALBA) still owing,
    ' due 10/01/2033.
    Private Shared Sub PrestamosAsociacion()
        Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, APELLIDO, NOMBRE, CODASOCIACION, ACTIVO, CODEMPRESA, ELIMINADO) VALUES " &
                 "(94301, 'S94301', 'ALBA', 'ANA', 94301, 1, 1, 0), (94302, 'S94302', 'BRAVO', 'BETO', 94302, 1, 1, 0)")
        For i = 1 To 3
            Dim socio = If(i = 2, 94302, 94301), saldo = If(i = 3, 500000, 0)
            Ejecutar("INSERT INTO ASOCIACIONSOLICITUDPRESTAMO (CODSOLICITUD, NUMSOLICITUD, CODSOCIO, CODASOCIACION, IMPORTE, CODMONEDA, PLAZO, CODEMPRESA, ELIMINADO) " &
                     "VALUES (@P, @P, @S, @S, 1000000, 1, 2, 1, 0)", "@P", 94300 + i, "@S", socio)
            Ejecutar("INSERT INTO ASOCIACIONPRESTAMOCAB (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODSOCIO, CODASOCIACION, CODMONEDA, COTIZACION1, PLAZO, CAPITAL, INTERES, " &
                     "SALDOCAPITAL, SALDOINTERES, PORINTERES, IMPORTECUOTA, CODSOLICITUD, ORDENCOMPRANRO, CODEMPRESA, ELIMINADO) " &
                     "VALUES (@P, @P, @F, @S, @S, @M, @COT, 2, 1000000, 100000, @SAL, 0, 2, 550000, @P, @OC, 1, 0)",
                     "@P", 94300 + i, "@F", New Date(2032, 12, 10), "@S", socio, "@M", If(i = 2, 2, 1), "@COT", If(i = 2, 7000, 1),
                     "@SAL", saldo, "@OC", "OC" & (94300 + i))
            For c = 1 To 2
                Dim vence = If(i = 2, New Date(2034, 3 + c, 10), If(i = 3, New Date(2032, 11, 10).AddMonths(c), New Date(2033, c, 10)))
                Ejecutar("INSERT INTO ASOCIACIONPRESTAMODET (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, ELIMINADO) " &
                         "VALUES (@P, @C, @F, 500000, 50000, 0, 0, 550000, 0, 0)", "@P", 94300 + i, "@C", c, "@F", vence)
            Next
        Next
    End Sub

    <Fact>
    Public Sub PrestamosPendientesShowsThePaidUpLoansWhoseLastInstalmentFallsInTheDates()
        PrestamosAsociacion()
        Dim detalle = Mostrar(Pantalla("RangoPrestamosPendientes"), "TextBox1", "94301", "TextBox2", "94302", "Fecha1", "01/01/2033", "Fecha2", "31/12/2033")
        Assert.Equal({"OC94301"}, Columna(detalle, "Campo9"))
        Assert.Equal({"S94301"}, Columna(detalle, "Campo1"))
        Assert.Equal({"10/02/2033"}, Columna(detalle, "Campo5"))
        Assert.Equal(Importes(1100000), Columna(detalle, "Numero3"))
        ' Up to 2034: BRAVO's loan too, its capital turned into the report's currency at the loan's rate.
        detalle = Mostrar(Pantalla("RangoPrestamosPendientes"), "TextBox1", "94301", "TextBox2", "94302", "Fecha1", "01/01/2033", "Fecha2", "31/12/2034")
        Assert.Equal({"OC94301", "OC94302"}, Columna(detalle, "Campo9"))
        Assert.Equal(Importes(1000000, 7000000000D), Columna(detalle, "Numero1"))
    End Sub

    <Fact>
    Public Sub ExtractoDeCuentaPorAsociacionShowsTheMemberAddressAndTheAssociation()
        PrestamosAsociacion()
        Ejecutar("UPDATE ASOCIACIONSOCIOS SET DIRECCION = 'CALLE ALBA 1' WHERE CODSOCIO = 94301")
        Dim ds As DataSet = Nothing
        Assert.Empty(ConAvisos(Sub() ds = Principal.informe.infRangoExtractoCuenta("", "", "", "", "", 1, "", 1, 0, 0, " AND P.CODPRESTAMO = 94301 ", 0)))
        Dim fila = ds.Tables("Detalle").Rows.Cast(Of DataRow)().Single()
        Assert.Equal("CALLE ALBA 1", fila("Campo11").ToString())
        Assert.Equal("94301", CStr(fila("Campo8")))
    End Sub

    <Fact>
    Public Sub AssociationRangesCompareNumbersAsNumbers()
        Using frm = Pantalla("RangoPrestamosPendientes")
            Dim avisos = ConAvisos(Sub()
                                       frm.Show()
                                       Dim pantalla As Object = frm
                                       frm.Controls.Find("TextBox1", True)(0).Text = "9"
                                       frm.Controls.Find("TextBox2", True)(0).Text = "10"
                                       Assert.True(pantalla.Validaciones())
                                       frm.Controls.Find("TextBox1", True)(0).Text = "94302"
                                       frm.Controls.Find("TextBox2", True)(0).Text = "94301"
                                       Assert.False(pantalla.Validaciones())
                                       frm.Controls.Find("TextBox2", True)(0).Text = "94303"
                                       frm.Controls.Find("Fecha1", True)(0).Text = "02/02/2033"
                                       frm.Controls.Find("Fecha2", True)(0).Text = "01/02/2033"
                                       Assert.False(pantalla.Validaciones())
                                   End Sub)
            Assert.Equal({"El Hasta no puede ser menor al desde. Favor Verifique....", "La fecha debe ser mayor"}, avisos.Where(Function(a) a <> "Préstamos"))
        End Using
    End Sub

    <Fact>
    Public Sub ResumenDeCancelacionAnticipadaShowsTheDiscountedCollectionsOfTheDates()
        PrestamosAsociacion()
        ' ALBA's loan 94303 cancelled in advance on 15/04/2033 with a discount of 50.000; an ordinary collection of BRAVO's the same day.
        For i = 1 To 2
            Ejecutar("INSERT INTO ASOCIACIONCOBROCAB (CODCOBRO, CODCOMPROBANTE, CODASOCIACION, NUMCOMPROBANTE, FECCOMPROBANTE, FECHAPROCESO, CODMONEDA, COTIZACION1, " &
                     "TOTALIMPORTE, IMPORTENETO, CAPITAL, INTERES, DESCUENTO, GASTOS, INTERESDEVUELTO, CODSUCURSAL, CODEMPRESA, FECGRA, ELIMINADO) " &
                     "VALUES (@C, 1, @A, @C, @F, @F, 1, 1, 900000, 850000, 800000, 50000, @D, 10000, 40000, 1, 1, @F, 0)",
                     "@C", 94300 + i, "@A", If(i = 1, 94301, 94302), "@F", New Date(2033, 4, 15), "@D", If(i = 1, 50000, 0))
            Ejecutar("INSERT INTO ASOCIACIONCOBRODET (CODCOBRO, CODPRESTAMO, NUMCUOTA, AMORTI, INTERES, CUOTA, ELIMINADO) VALUES (@C, @P, 1, 500000, 50000, 550000, 0)",
                     "@C", 94300 + i, "@P", If(i = 1, 94303, 94302))
        Next
        Dim detalle = Mostrar(New ResumenCancelacionAnticipadaAso, "TextBox1", "94301", "TextBox2", "94302", "Fecha1", "01/04/2033", "Fecha2", "30/04/2033")
        Assert.Equal(Importes(94301), Columna(detalle, "Numero1"))
        Assert.Equal({"ALBA, ANA"}, Columna(detalle, "Campo6"))
        Assert.Equal({"OC94303"}, Columna(detalle, "Campo5"))
        Assert.Equal(Importes(50000), Columna(detalle, "Numero9"))
        ' Expenses + capital + interest returned.
        Assert.Equal(Importes(850000), Columna(detalle, "Numero11"))
    End Sub

End Class
