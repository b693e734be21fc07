Imports System.Data
Imports CrystalDecisions.Windows.Forms
Imports Prestamos

''' <summary>
''' Report screens: for the range typed on the screen, the report window shows the rows of that range
''' (the Detalle table the screen's informe handed to the viewer). Members 98001-98003 (codes 9801-9803)
''' with positions 9801/9802, and their loans, payments, withdrawals and event instalments, in 2031; associations
''' 9801-9804 and association member 9801 in the tests that need them.
''' </summary>
Public Class InformesTests
    Implements IDisposable

    Public Sub New()
        Limpiar()
        ' A report object of its own: the program's informes keep the last command's parameters.
        Principal.informe = New TalnoTec.Informes
        Principal.IniciarSesion(1, 1)
        Ejecutar("INSERT INTO CARGO (CODCARGO, NUMCARGO, DESCARGO, CODEMPRESA) VALUES (9801, 'C9801', 'CARGO UNO', 1), (9802, 'C9802', 'CARGO DOS', 1)")
        Dim socios = {"ALFA", "BETA", "GAMA"}
        For i = 1 To 3
            Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, APELLIDO, NOMBRE, CODCARGO, FECHAINGRESO, ACTIVO, ELIMINADO, CODEMPRESA) " &
                     "VALUES (@C, @N, @A, 'SOCIO', @CARGO, @F, 1, 0, 1)", "@C", 9800 + i, "@N", "9800" & i, "@A", socios(i - 1),
                     "@CARGO", If(i = 2, 9802, 9801), "@F", New Date(2031, 2 * i, 10))
        Next
        ' A loan of ALFA (request 9801) with two instalments: the first paid on 15/06/2031, the second on 15/08/2031.
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, CODMONEDA, COTIZACION1, CUOTAS, CODEMPRESA, ELIMINADO) " &
                 "VALUES (9801, 9801, @F, 9801, 200000, 1, 1, 2, 1, 0)", "@F", New Date(2031, 5, 2))
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, COTIZACION1, CAPITAL, INTERES, SALDOCAPITAL, SALDOINTERES, CODSOLICITUD, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) " &
                 "VALUES (9801, 9801, @F, 9801, 1, 1, 200000, 10000, 100000, 5000, 9801, 1, 0, 1)", "@F", New Date(2031, 5, 5))
        For c = 1 To 2
            Ejecutar("INSERT INTO PRESTAMODETALLE (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SEGURO, SALDOAMORTI, SALDOINTERES, SALDOSEGURO, MORACOBRADA, ELIMINADO) " &
                     "VALUES (9801, @C, @F, 100000, 5000, 0, @S, 0, 0, 0, 0)", "@C", c, "@F", New Date(2031, 4 + 2 * c, 5), "@S", If(c = 1, 0, 100000))
            Ejecutar("INSERT INTO PRESTAMOCAJAINGRESOCAB (CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, FECHAINGRESO, CODMONEDA, COTIZACION1, IMPORTE, CODEMPRESA, ELIMINADO) " &
                     "VALUES (@I, 1, @N, 9801, @F, 1, 1, 105000, 1, 0)", "@I", 9800 + c, "@N", 9800 + c, "@F", New Date(2031, 4 + 2 * c, 15))
            Ejecutar("INSERT INTO PRESTAMOCOBRO (CODCOBRO, CODINGRESO, CODPRESTAMO, NUMCUOTA, AMORTIZACION, INTERES, MORA, SEGURO, ELIMINADO) " &
                     "VALUES (@I, @I, 9801, @C, 100000, 5000, 0, 0, 0)", "@I", 9800 + c, "@C", c)
        Next
        ' Association payments, contribution withdrawals and event instalments: one per member, in February, April and June.
        Ejecutar("INSERT INTO EVENTOSOCIAL (CODEVENTO, NUMEVENTO, DESEVENTO, CODEMPRESA) VALUES (9801, '9801', 'FIESTA', 1)")
        For i = 1 To 3
            Dim f = New Date(2031, 2 * i, 20)
            Ejecutar("INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, DESCRIPCION, CODCLIENTE, IMPORTE, SEGEVE, CODEMPRESA) " &
                     "VALUES (@C, 1, @C, @F, 1, 'APORTE', @C, @I, 0, 1)", "@C", 9800 + i, "@F", f, "@I", 1000 * i)
            Ejecutar("INSERT INTO APORTERETIRO (CODRETIRO, CODCLIENTE, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, IMPORTE, OBSERVACION, CODEMPRESA) " &
                     "VALUES (@C, @C, 1, @C, @F, @I, 'RETIRO', 1)", "@C", 9800 + i, "@F", f, "@I", 2000 * i)
            Ejecutar("INSERT INTO EVENTOSOCIALCOBRO (CODCLIENTE, CODEVENTO, NUMERO, IMPORTE, SALDO, FECHAMOVIMIENTO, CODEMPRESA) " &
                     "VALUES (@C, 9801, @C, 5000, @S, @F, 1)", "@C", 9800 + i, "@F", f, "@S", If(i = 3, 0, 5000))
        Next
        ' ALFA's payment of the event (concept 7) on 01/03/2031.
        Ejecutar("INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, DESCRIPCION, CODCLIENTE, IMPORTE, SEGEVE, CODEMPRESA) " &
                 "VALUES (9804, 1, 9804, @F, 7, 'EVENTO', 9801, 5000, 9801, 1)", "@F", New Date(2031, 3, 1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        For Each tabla In {"PRESTAMOCOBRO WHERE CODCOBRO", "PRESTAMOCAJAINGRESOCAB WHERE CODINGRESO", "PRESTAMODETALLE WHERE CODPRESTAMO", "PRESTAMOCABECERA WHERE CODPRESTAMO",
                           "PRESTAMOSOLICITUD WHERE CODSOLICITUD", "PAGOASO WHERE CODPAGOASO", "APORTERETIRO WHERE CODRETIRO", "EVENTOSOCIALCOBRO WHERE CODCLIENTE",
                           "EVENTOSOCIAL WHERE CODEVENTO", "PRESTAMOCLIENTE WHERE CODCLIENTE", "CARGO WHERE CODCARGO",
                           "ASOCIACIONPRESTAMODET WHERE CODPRESTAMO", "ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO", "ASOCIACIONSOCIOS WHERE CODSOCIO",
                           "ASOCIACION WHERE CODASOCIACION", "DEPARTAMENTO WHERE CODDEPARTAMENTO"}
            Ejecutar("DELETE FROM " & tabla & " BETWEEN 9801 AND 9809")
        Next
    End Sub

    ''' <summary>Opens the screen, types the values (text boxes are validated as on leaving them), clicks Mostrar and gives the report window's detail grid.</summary>
    Private Shared Function Mostrar(ByVal frm As Form, ParamArray campos() As String) As DataGridView
        Principal.Ver = Nothing
        frm.Show()
        For i = 0 To campos.Length - 2 Step 2
            frm.Controls.Find(campos(i), True)(0).Text = campos(i + 1)
            ' A screen built on another (RangoSocioPorCargo on RangoPagosPorCliente) keeps its handlers in the base class.
            Dim validar As Reflection.MethodInfo = Nothing
            Dim t As Type = frm.GetType
            Do While validar Is Nothing AndAlso t IsNot GetType(Form)
                validar = t.GetMethod(campos(i) & "_Validated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                t = t.BaseType
            Loop
            If validar IsNot Nothing Then validar.Invoke(frm, {frm, EventArgs.Empty})
        Next
        CType(frm.Controls.Find("cmdMostrar", True)(0), Button).PerformClick()
        frm.Close()
        Assert.NotNull(Principal.Ver)
        Dim visor = Principal.Ver.Controls.OfType(Of CrystalReportViewer)().Single()
        Return Grillas(visor).Single(Function(g) g.Name = "Detalle")
    End Function

    <Fact>
    Public Sub SociosPorCargoShowsTheMembersOfTheRangeAndPosition()
        Dim detalle = Mostrar(New RangoSocioPorCargo, "TextBox1", "98001", "TextBox2", "98003", "TextBox3", "C9801", "TextBox4", "C9801")
        Assert.Equal({"98001", "98003"}, Columna(detalle, "Campo1"))
        Assert.Equal({"CARGO UNO", "CARGO UNO"}, Columna(detalle, "Campo19"))
        ' Entered from 01/03 to 31/05/2031: BETA (April) only, whatever the position.
        detalle = Mostrar(New RangoSocioPorCargo, "TextBox1", "98001", "TextBox2", "98003", "Fecha1", "01/03/2031", "Fecha2", "31/05/2031")
        Assert.Equal({"98002"}, Columna(detalle, "Campo1"))
    End Sub

    <Fact>
    Public Sub CobrosPorFechaShowsTheInstalmentsCollectedInTheDates()
        Dim detalle = Mostrar(New RangoPagosPorFecha, "Fecha1", "01/06/2031", "Fecha2", "30/06/2031", "TextBox1", "98001", "TextBox2", "98003")
        Assert.Equal({"15/06/2031"}, Columna(detalle, "Campo1"))
        Assert.Equal({"1/2"}, Columna(detalle, "Campo3"))
        Assert.Equal({(100000D).ToString("#,##0.##")}, Columna(detalle, "Numero1"))
        ' A position with no members gives no rows.
        Assert.Empty(Columna(Mostrar(New RangoPagosPorFecha, "Fecha1", "01/06/2031", "Fecha2", "31/08/2031", "TextBox1", "98001", "TextBox2", "98003", "TextBox3", "C9802", "TextBox4", "C9802"), "Campo1"))
    End Sub

    <Fact>
    Public Sub CobrosPorClienteShowsEachInstalmentWithItsLastPaymentInTheDates()
        Dim detalle = Mostrar(New RangoPagosPorCliente, "TextBox1", "98001", "TextBox2", "98003", "Fecha1", "01/06/2031", "Fecha2", "30/06/2031")
        Assert.Equal({"1", "2"}, Columna(detalle, "Campo4"))
        ' The second instalment was paid in August, outside the dates.
        Assert.Equal({"15/06/2031", ""}, Columna(detalle, "Campo6"))
        Assert.Equal({(0D).ToString("#,##0.##"), (100000D).ToString("#,##0.##")}, Columna(detalle, "Numero3"))
    End Sub

    <Fact>
    Public Sub RetiroDeAporteTotalDeductsEveryLoanAndPrintsTheWholeAmountInWords()
        ' A special loan (type 5) of ALFA with 50.000 owed, beside the normal one (type 1) with 100.000.
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, COTIZACION1, CAPITAL, INTERES, SALDOCAPITAL, SALDOINTERES, CODSOLICITUD, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) " &
                 "VALUES (9802, 9802, @F, 9801, 1, 1, 50000, 0, 50000, 0, 9801, 1, 0, 5)", "@F", New Date(2031, 5, 6))
        ' An amount whose words are longer than a line (54 characters).
        Ejecutar("UPDATE APORTERETIRO SET IMPORTE = 1777777 WHERE CODRETIRO = 9801")
        Dim ds As DataSet = Nothing
        Assert.Empty(ConAvisos(Sub() ds = Principal.informe.impRetiroAporte_Total("9801", "98001")))
        Dim fila = ds.Tables("Detalle").Rows.Cast(Of DataRow)().Single()
        Assert.Equal(150000D, CDec(fila("NUMERO3")))
        Dim letras = Global.Funcion.Funcion.NumeroaLetras(1777777D)
        Assert.True(letras.Length > 54)
        Assert.Equal(letras.Substring(53).Trim(), CStr(fila("Campo20")).TrimEnd("-"c))
    End Sub

    <Fact>
    Public Sub PagosPorClienteAsoShowsTheAssociationPaymentsInTheRange()
        Dim detalle = Mostrar(New RangoPagosPorClienteASO, "TextBox1", "98001", "TextBox2", "98003", "Fecha1", "01/04/2031", "Fecha2", "30/06/2031")
        Assert.Equal({"98002", "98003"}, Columna(detalle, "Campo1"))
        Assert.Equal({(2000D).ToString("#,##0.##"), (3000D).ToString("#,##0.##")}, Columna(detalle, "Numero1"))
    End Sub

    <Fact>
    Public Sub RetirosDeAporteShowsTheWithdrawalsInTheRange()
        Dim detalle = Mostrar(New AporteRetiroInf, "TextBox1", "98002", "TextBox2", "98003", "Fecha1", "01/01/2031", "Fecha2", "31/12/2031")
        Assert.Equal({"98002", "98003"}, Columna(detalle, "Campo8"))
        Assert.Equal({(4000D).ToString("#,##0.##"), (6000D).ToString("#,##0.##")}, Columna(detalle, "Numero3"))
    End Sub

    <Fact>
    Public Sub CuotasDeEventoShowsTheUnpaidInstalmentsInTheDates()
        ' GAMA's instalment (June) has no balance left.
        Dim detalle = Mostrar(New Evento_Cuotas, "Fecha1", "01/01/2031", "Fecha2", "31/12/2031")
        Assert.Equal({"98001", "98002"}, Columna(detalle, "Campo2"))
        Assert.Equal({"98002"}, Columna(Mostrar(New Evento_Cuotas, "Fecha1", "01/03/2031", "Fecha2", "31/12/2031"), "Campo2"))
    End Sub

    <Fact>
    Public Sub SolicitudesAprobadasShowsTheRequestsThatBecameLoans()
        Dim detalle = Mostrar(New RangoSolicitudPrestamosAprobados, "Fecha1", "01/05/2031", "Fecha2", "31/05/2031", "TextBox1", "98001", "TextBox2", "98003")
        Assert.Equal({"9801"}, Columna(detalle, "Campo1"))
        Assert.Equal({"98001 - ALFA SOCIO"}, Columna(detalle, "Campo3"))
        Assert.Empty(Columna(Mostrar(New RangoSolicitudPrestamosAprobados, "Fecha1", "01/06/2031", "Fecha2", "30/06/2031", "TextBox1", "98001", "TextBox2", "98003"), "Campo1"))
    End Sub

    <Fact>
    Public Sub ShippedScreensShowTheRowsOfTheirRange()
        ' Registro de Clientes: entered from 01/03 to 30/06/2031.
        Assert.Equal({"98002", "98003"}, Columna(Mostrar(New RangoCliente, "TextBox1", "98001", "TextBox2", "98003", "Fecha1", "01/03/2031", "Fecha2", "30/06/2031"), "Campo1"))
        ' By date of entry: DELTA, entered on 01/05/2031, between BETA and GAMA (as text "01/05/2031" would lead).
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, APELLIDO, NOMBRE, CODCARGO, FECHAINGRESO, ACTIVO, ELIMINADO, CODEMPRESA) " &
                 "VALUES (9804, '98004', 'DELTA', 'SOCIO', 9801, @F, 1, 0, 1)", "@F", New Date(2031, 5, 1))
        Assert.Equal({"98002", "98004", "98003"}, Columna(Mostrar(New RangoCliente, "TextBox1", "98001", "TextBox2", "98004", "Fecha1", "01/03/2031", "Fecha2", "30/06/2031"), "Campo1"))
        ' Préstamos Entregados in May 2031: lent 200.000 + 10.000, collected 100.000 + 5.000.
        Dim detalle = Mostrar(New Rangodeprestamo, "Fecha1", "01/05/2031", "Fecha2", "31/05/2031")
        Assert.Equal({"9801"}, Columna(detalle, "Campo3"))
        Assert.Equal({(105000D).ToString("#,##0.##")}, Columna(detalle, "Numero3"))
        ' "Título en Todas las Páginas" reaches the report's header: 1 ticked (the screen's default), 0 unticked.
        Assert.Equal({"1"}, Columna(Grillas(Principal.Ver).Single(Function(g) g.Name = "Cabecera"), "Numero2"))
        Dim rango As New Rangodeprestamo
        rango.Show()
        CType(Ctl(rango, "FlatCheckBox1"), CheckBox).Checked = False
        Mostrar(rango, "Fecha1", "01/05/2031", "Fecha2", "31/05/2031")
        Assert.Equal({"0"}, Columna(Grillas(Principal.Ver).Single(Function(g) g.Name = "Cabecera"), "Numero2"))
        ' Evento Pagos in March 2031: ALFA's payment of the event.
        detalle = Mostrar(New Evento_Pagos, "Fecha1", "01/03/2031", "Fecha2", "31/03/2031")
        Assert.Equal({"98001"}, Columna(detalle, "Campo2"))
        Assert.Equal({"FIESTA"}, Columna(detalle, "Campo6"))
    End Sub

    <Fact>
    Public Sub EquifaxExportsWriteTheRowsOfTheDatesToTheWorkbook()
        Dim carpeta = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(carpeta)
        Try
            ' Altas: the members who entered from 01/04 to 30/06/2031; Movimientos: the loans delivered in May 2031.
            Dim avisos = ConAvisos(Sub() Exportar(New EquifaxAltas, "01/04/2031", "30/06/2031", carpeta))
            Assert.Equal({"Se ha cargado 2 registro(s) para exportar", "Se han exportado los 2 Registros cargados ", "Se ha cargado 2 registro(s) para exportar"}, avisos)
            Using libro As New ClosedXML.Excel.XLWorkbook(IO.Path.Combine(carpeta, "6354_ALTA_042031.xlsx"))
                Dim hoja = libro.Worksheet(1)
                Assert.Equal("DOCUMENTO", hoja.Cell(1, 1).GetString())
                Assert.Equal({"98002", "98003"}, {hoja.Cell(2, 1).GetString(), hoja.Cell(3, 1).GetString()})
                Assert.True(hoja.Cell(4, 1).IsEmpty())
            End Using
            ConAvisos(Sub() Exportar(New EquifaxActualizaciones, "01/05/2031", "31/05/2031", carpeta))
            Dim archivo = IO.Directory.GetFiles(carpeta, "6354_ACTUALIZACION*").Single()
            Using libro As New ClosedXML.Excel.XLWorkbook(archivo)
                Assert.Equal("98001", libro.Worksheet(1).Cell(2, 1).GetString())
                Assert.True(libro.Worksheet(1).Cell(3, 1).IsEmpty())
            End Using
        Finally
            IO.Directory.Delete(carpeta, True)
        End Try
    End Sub

    ' A press on Hasta Sucursal that sets off Desde's check, whose message box takes the button's release,
    ' leaves the mouse free. Under Mono Hasta kept it and took the next click, the one on Desde, and the click was lost.
    <Fact>
    Public Sub EquifaxUnaPulsacionAvisadaNoRetieneElRaton()
        Principal.EmpCodigo = 1
        Using mdi As New Form With {.IsMdiContainer = True}
            mdi.Show()
            Dim frm As New EquifaxActualizaciones
            Responder(Sub() Principal.AbreForm(frm))
            Dim desde = Ctl(frm, "TextBox1"), hasta = Ctl(frm, "TextBox2")
            desde.Focus()
            desde.Text = "9"
            Assert.Contains("El código 9 no existe", Responder(Sub() hasta.WindowTarget.OnMessage(Message.Create(hasta.Handle, &H201, New IntPtr(1), IntPtr.Zero))))
            Assert.False(hasta.Capture)
        End Using
    End Sub

    ' Equifax Movimientos opens with "Desde" blank: Cargar takes the loans delivered up to "Hasta".
    ' An impossible "Desde", which the date box reads as blank, loads the same.
    <Fact>
    Public Sub EquifaxMovimientosLoadsFromABlankStart()
        Using frm As New EquifaxActualizaciones
            frm.Show()
            frm.Controls.Find("Fecha2", True)(0).Text = "31/05/2031"
            Dim avisos = ConAvisos(Sub() CType(frm.Controls.Find("Button1", True)(0), Button).PerformClick())
            Assert.Single(avisos, Function(t) t.StartsWith("Se ha cargado"))
            frm.Controls.Find("Fecha1", True)(0).Text = "31/02/2031"
            avisos = ConAvisos(Sub() CType(frm.Controls.Find("Button1", True)(0), Button).PerformClick())
            Assert.Single(avisos, Function(t) t.StartsWith("Se ha cargado"))
        End Using
    End Sub

    ' Exported from a blank start (Movimientos opens so), the workbook takes the month of "Hasta" in its name.
    <Fact>
    Public Sub EquifaxExportsFromABlankStart()
        Dim carpeta = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(carpeta)
        Try
            ConAvisos(Sub() Exportar(New EquifaxActualizaciones, "", "31/05/2031", carpeta))
            Using libro As New ClosedXML.Excel.XLWorkbook(IO.Path.Combine(carpeta, "6354_ACTUALIZACION_052031.xlsx"))
                Assert.Equal("98001", libro.Worksheet(1).Cell(2, 1).GetString())
            End Using
            ConAvisos(Sub() Exportar(New EquifaxAltas, "", "30/06/2031", carpeta))
            Using libro As New ClosedXML.Excel.XLWorkbook(IO.Path.Combine(carpeta, "6354_ALTA_062031.xlsx"))
                Assert.Equal("DOCUMENTO", libro.Worksheet(1).Cell(1, 1).GetString())
            End Using
        Finally
            IO.Directory.Delete(carpeta, True)
        End Try
    End Sub

    ' Cargar with the dates, then Exportar to the folder; Cargar again gives Exportar back for another export.
    Private Shared Sub Exportar(ByVal frm As Form, ByVal desde As String, ByVal hasta As String, ByVal carpeta As String)
        frm.Show()
        frm.Controls.Find("Fecha1", True)(0).Text = desde
        frm.Controls.Find("Fecha2", True)(0).Text = hasta
        CType(frm.Controls.Find("Button1", True)(0), Button).PerformClick()
        frm.Controls.Find("TextBox3", True)(0).Text = carpeta
        CType(frm.Controls.Find("cmdMostrar", True)(0), Button).PerformClick()
        CType(frm.Controls.Find("Button1", True)(0), Button).PerformClick()
        Assert.True(frm.Controls.Find("cmdMostrar", True)(0).Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ExtractoDeProveedorShowsItsInstalmentsAndAdvancesUpToTheDate()
        ' Supplier 9801: a purchase of 30/01/2031 in two instalments (one still owed) taken in planilla 9801 and
        ' its payment order, and an advance of 05/03/2031 with 40.000 left.
        Try
            Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, NUMPROVEEDOR, APELLIDO, CODEMPRESA, ELIMINADO) VALUES (9801, 'PRV9801', 'CASA COMERCIAL', 1, 0)")
            Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODMONEDA, CODEMPRESA, CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPRA, FECHACOMPRA, COTIZACION1, TOTALCOMPRA) " &
                     "VALUES (9801, 1, 1, 9801, 6, '9801', @F, 1, 200000)", "@F", New Date(2031, 1, 30))
            Ejecutar("INSERT INTO PLANILLA (CODPLANILLA, CODPROVEEDOR, NUMPLANILLA, CODEMPRESA) VALUES (9801, 9801, '9801', 1)")
            Ejecutar("INSERT INTO ORDENPAGO (NROORDEN, CODPROVEEDOR, CODEMPRESA, CODPLANILLA) VALUES (9801, 9801, 1, 9801)")
            For c = 1 To 2
                Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, NUMEROCUOTA, CODEMPRESA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (9801, @C, 1, @F, 100000, @S)",
                         "@C", c, "@F", New Date(2031, 1 + c, 28), "@S", If(c = 1, 0, 100000))
                Ejecutar("INSERT INTO PLANILLADETALLE (CODPLANILLADET, CODPLANILLA, CODCOMPRA, NUMEROCUOTA) VALUES (@D, 9801, 9801, @C)", "@D", 9800 + c, "@C", c)
            Next
            Ejecutar("INSERT INTO PAGANZAS (CODPAGANZAS, CODEMPRESA, CODPROVEEDOR, CODMONEDA, CODCOMPROBANTE, NUMCOMPROBANTE, TIPPAGO, FECHAPAGO, COTIZACION1MR, IMPORTE, IMPORTERECIBO, SALDORECIBO) " &
                     "VALUES (9801, 1, 9801, 1, 1, '9801', 0, @F, 1, 50000, 50000, 40000)", "@F", New Date(2031, 3, 5))
            ' Up to 28/02/2031, only the instalments still owed: the second one; the advance comes later.
            Dim detalle = Mostrar(New RangoExtractoCuentasProveedor, "TextBox1", "PRV9801", "TextBox2", "PRV9801", "Fecha1", "28/02/2031")
            Assert.Equal({"2"}, Columna(detalle, "Campo12"))
            Assert.Equal({(100000D).ToString("#,##0.##")}, Columna(detalle, "Numero3"))
            ' Every instalment, and the advance, up to 31/03/2031.
            Dim frm As New RangoExtractoCuentasProveedor
            frm.Show()
            CType(frm.Controls.Find("CheckBox1", True)(0), CheckBox).Checked = False
            detalle = Mostrar(frm, "TextBox1", "PRV9801", "TextBox2", "PRV9801", "Fecha1", "31/03/2031")
            ' The two instalments share date and number, so their order is the server's.
            Assert.Equal({"", "1", "2"}, Columna(detalle, "Campo12").OrderBy(Function(c) c))
            Assert.Equal({"", "", (40000D).ToString("#,##0.##")}, Columna(detalle, "Numero4"))
            ' An advance of 10 dollars at 7.000 on 10/04/2031: up to 30/04/2031 the report, in guaraníes, shows its
            ' balance as 70.000 in both of its report-currency columns.
            Ejecutar("INSERT INTO MONEDA (CODMONEDA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD, CODEMPRESA) VALUES (9801, '9801', 'DOLAR PRUEBA', 'US', 2, 0, 1)")
            Ejecutar("INSERT INTO PAGANZAS (CODPAGANZAS, CODEMPRESA, CODPROVEEDOR, CODMONEDA, CODCOMPROBANTE, NUMCOMPROBANTE, TIPPAGO, FECHAPAGO, COTIZACION1MR, IMPORTE, IMPORTERECIBO, SALDORECIBO) " &
                     "VALUES (9802, 1, 9801, 9801, 1, '9802', 0, @F, 7000, 10, 10, 10)", "@F", New Date(2031, 4, 10))
            detalle = Mostrar(New RangoExtractoCuentasProveedor, "TextBox1", "PRV9801", "TextBox2", "PRV9801", "Fecha1", "30/04/2031")
            Assert.Equal({"", (40000D).ToString("#,##0.##"), (10D).ToString("#,##0.##")}, Columna(detalle, "Numero4"))
            Assert.Equal({"", (40000D).ToString("#,##0.##"), (70000D).ToString("#,##0.##")}, Columna(detalle, "Numero5"))
            Assert.Equal({"", (40000D).ToString("#,##0.##"), (70000D).ToString("#,##0.##")}, Columna(detalle, "Numero6"))
        Finally
            For Each tabla In {"PAGANZAS WHERE CODPAGANZAS", "PLANILLADETALLE WHERE CODPLANILLADET", "FACTURAPAGAR WHERE CODCOMPRA", "ORDENPAGO WHERE NROORDEN",
                               "PLANILLA WHERE CODPLANILLA", "COMPRAS WHERE CODCOMPRA", "PROVEEDOR WHERE CODPROVEEDOR", "MONEDA WHERE CODMONEDA"}
                Ejecutar("DELETE FROM " & tabla & " BETWEEN 9801 AND 9809")
            Next
        End Try
    End Sub

    <Fact>
    Public Sub RegistroDeAsociacionesShowsTheAssociationsOfTheRange()
        ' 9801 (department CENTRAL) entered in January, 9802 deleted, 9803 (no department) in June, 9804 outside the range.
        Ejecutar("INSERT INTO DEPARTAMENTO (CODDEPARTAMENTO, NUMDEPARTAMENTO, DESDEPARTAMENTO, CODEMPRESA) VALUES (9801, 'D9801', 'CENTRAL', 1)")
        For i = 1 To 4
            Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, FECHAINGRESO, RUC, CODDEPARTAMENTO, LIMITECREDITO, CODEMPRESA, ELIMINADO) " &
                     "VALUES (@C, @N, @D, @F, @R, @DEP, @L, 1, @E)", "@C", 9800 + i, "@N", CStr(9800 + i), "@D", "ASOC " & i, "@F", New Date(2031, If(i = 3, 6, 1), 15),
                     "@R", "8000" & i, "@DEP", If(i = 1, CObj(9801), DBNull.Value), "@L", 1000000 * i, "@E", If(i = 2, 1, 0))
        Next
        ' By department, then code: the one with none comes first.
        Dim detalle = Mostrar(New RangoAsociacion, "TextBox1", "9801", "TextBox2", "9803")
        Assert.Equal({"9803", "9801"}, Columna(detalle, "Campo1"))
        Assert.Equal({"", "CENTRAL"}, Columna(detalle, "Campo23"))
        Assert.Equal({(3000000D).ToString("#,##0.##"), (1000000D).ToString("#,##0.##")}, Columna(detalle, "Numero1"))
        ' Entered in June 2031.
        Assert.Equal({"9803"}, Columna(Mostrar(New RangoAsociacion, "TextBox1", "9801", "TextBox2", "9803", "Fecha5", "01/06/2031", "Fecha6", "30/06/2031"), "Campo1"))
    End Sub

    ' BETA (98002) is also member 98002 of association 9801, with a loan of 300.000 + 30.000 in three instalments delivered on 10/07/2025, the first paid.
    Private Shared Sub PrestamoDeAsociacion()
        Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODEMPRESA, ELIMINADO) VALUES (9801, '9801', 'ASOC EXTRACTO', 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, APELLIDO, NOMBRE, CODASOCIACION, ACTIVO, CODEMPRESA, ELIMINADO) VALUES (9801, '98002', 'BETA', 'SOCIO', 9801, 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONPRESTAMOCAB (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODSOCIO, CODASOCIACION, CODMONEDA, COTIZACION1, PLAZO, CAPITAL, INTERES, " &
                 "SALDOCAPITAL, SALDOINTERES, IMPORTECUOTA, CODEMPRESA, ELIMINADO) VALUES (9801, 9802, @F, 9801, 9801, 1, 1, 3, 300000, 30000, 200000, 20000, 110000, 1, 0)",
                 "@F", New Date(2025, 7, 10))
        For c = 1 To 3
            Ejecutar("INSERT INTO ASOCIACIONPRESTAMODET (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, ELIMINADO) " &
                     "VALUES (9801, @C, @F, 100000, 10000, @S, @SI, 110000, @SC, 0)", "@C", c, "@F", New Date(2025, 7 + c, 10),
                     "@S", If(c = 1, 0, 100000), "@SI", If(c = 1, 0, 10000), "@SC", If(c = 1, 0, 110000))
        Next
    End Sub

    <Fact>
    Public Sub ExtractoDeCuentaDelSocioShowsThePersonalAndAssociationLoansOfTheRange()
        Ejecutar("UPDATE PRESTAMOCABECERA SET PLAZO = 2, IMPORTECUOTA = 105000 WHERE CODPRESTAMO = 9801")
        PrestamoDeAsociacion()
        Dim detalle = Mostrar(New RangoExtractoCuentaSocio, "TextBox2", "98001", "TextBox4", "98003", "Fecha1", "01/01/2025", "Fecha2", "31/12/2031")
        Assert.Equal({"98001", "98002"}, Columna(detalle, "Campo1"))
        Assert.Equal({"9801", "9802"}, Columna(detalle, "Campo6"))
        ' What is still owed: capital + interest.
        Assert.Equal({(105000D).ToString("#,##0.##"), (220000D).ToString("#,##0.##")}, Columna(detalle, "Numero15"))
        ' Delivered in 2025, detailed: the association loan's three instalments.
        Dim frm As New RangoExtractoCuentaSocio
        frm.Show()
        CType(frm.Controls.Find("FlatCheckBox2", True)(0), CheckBox).Checked = True
        detalle = Mostrar(frm, "TextBox2", "98001", "TextBox4", "98003", "Fecha1", "01/01/2025", "Fecha2", "31/12/2025")
        Assert.Equal({"1", "2", "3"}, Columna(detalle, "Campo9"))
        Assert.Equal({(0D).ToString("#,##0.##"), (110000D).ToString("#,##0.##"), (110000D).ToString("#,##0.##")}, Columna(detalle, "Numero16"))
    End Sub

    <Fact>
    Public Sub ExtractoDeCuentaAtrasadosListsTheInstalmentsDueInTheDatesStillOwed()
        PrestamoDeAsociacion()
        ' Due from 01/07 to 30/09/2025 (loans delivered in those dates): the 2nd instalment (10/09); the 1st (10/08) is paid, the 3rd falls due in October.
        Dim frm As New RangoExtractoCuentaSocio
        frm.Show()
        CType(frm.Controls.Find("FlatCheckBox4", True)(0), CheckBox).Checked = True
        Dim detalle = Mostrar(frm, "TextBox2", "98001", "TextBox4", "98003", "Fecha1", "01/07/2025", "Fecha2", "30/09/2025")
        Assert.Equal({"2"}, Columna(detalle, "Campo9"))
        Assert.Equal({"10/09/2025"}, Columna(detalle, "Campo11"))
        Assert.Equal({(110000D).ToString("#,##0.##")}, Columna(detalle, "Numero16"))
    End Sub

    <Fact>
    Public Sub EachReportScreenOpensFromItsMenu()
        Dim pantallas As New Dictionary(Of String, String) From {
            {"MenuItem50", "RangoAsociacion"}, {"MenuItem51", "RangoContrato"}, {"MenuItem52", "RangoFirmasAsociacion"}, {"MenuItem53", "RangoExtractoCuentaSocio"},
            {"MenuItem54", "RangoPagare"}, {"MenuItem55", "RangoPrestamosPendientes"}, {"MenuItem56", "ResumenCancelacionAnticipadaAso"},
            {"MenuItem57", "RangoPlanillaDescuento"}, {"MenuItem58", "RangoPlanillasCobradas"}, {"MenuItem59", "RangoDesgloseCuotaPlanilla"},
            {"MenuItem60", "RangoDesgloseCuotasCobradas"}, {"MenuItem61", "EquifaxAltas"}, {"MenuItem62", "EquifaxActualizaciones"},
            {"MenuItem127", "ExtractodeCuentaAso"}, {"MenuItem141", "Rangodeprestamo"}, {"MenuItem130", "RangoPagosPorCliente"}, {"MenuItem131", "RangoPagosPorClienteASO"},
            {"MenuItem142", "RangoPagosPorFecha"}, {"MenuItem149", "AporteRetiroInf"}, {"MenuItem165", "Evento_Cuotas"}, {"MenuItem166", "Evento_Pagos"},
            {"MenuItem181", "RangoExtractoCuentasProveedor"}, {"MenuItem190", "RangoSocioPorCargo"}, {"MenuItem192", "RangoSolicitudPrestamosAprobados"},
            {"MenuItem151", "PlanillaDescuentocaja"}, {"MenuItem183", "DetalleAporte"}, {"MenuItem168", "LiquidacionDeCasaComercial"},
            {"MenuItem128", "ExtractoAporte"}, {"MenuItem185", "ExtractoSeguroMedico"}}
        Principal.IniciarSesion(1, 1)
        Dim tipo As Type = GetType(RangoCliente).Assembly.GetType("Prestamos.MDIPrestamos", True)
        Using mdi As Form = CType(Activator.CreateInstance(tipo), Form)
            mdi.WindowState = FormWindowState.Normal
            mdi.Show()
            For Each p In pantallas
                Dim item = CType(tipo.GetProperty(p.Key, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(mdi), MenuItem)
                Assert.Empty(ConAvisos(Sub() item.PerformClick()))
                Dim hijo = mdi.MdiChildren.Single()
                Assert.Equal(p.Value, hijo.GetType.Name)
                ' The user's rights leave the screen's Mostrar enabled.
                Assert.True(hijo.Controls.Find("cmdMostrar", True)(0).Enabled, p.Value)
                hijo.Close()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ExtractoDeCuentaShowsWhatTheMembersOweInTheDates()
        ' ALFA and BETA owe their instalment of the event; GAMA (outside the members typed) is not listed.
        Dim detalle = Mostrar(New ExtractodeCuentaAso, "TextBox1", "98001", "TextBox2", "98002", "Fecha1", "01/01/2031", "Fecha2", "31/12/2031")
        Assert.Equal({"98001", "98002"}, Columna(detalle, "Campo8"))
        Assert.Equal({"EVENTO SOCIAL", "EVENTO SOCIAL"}, Columna(detalle, "Campo3"))
        Assert.Equal({(5000D).ToString("#,##0.##"), (5000D).ToString("#,##0.##")}, Columna(detalle, "Numero5"))
    End Sub

    <Fact>
    Public Sub RangeChecksRefuseAnEndBeforeTheStart()
        Using frm As New RangoSocioPorCargo
            frm.Show()
            frm.Controls.Find("TextBox1", True)(0).Text = "98003"
            frm.Controls.Find("TextBox2", True)(0).Text = "98001"
            Assert.False(frm.Validaciones())
            Assert.Equal("El Hasta no puede ser menor al Desde. Favor Verifique...", CObj(frm.Controls("WinPopup1")).WinPopupMensaje)
            frm.Controls.Find("TextBox2", True)(0).Text = "98003"
            frm.Controls.Find("Fecha1", True)(0).Text = "02/02/2031"
            frm.Controls.Find("Fecha2", True)(0).Text = "01/02/2031"
            Assert.False(frm.Validaciones())
            frm.Controls.Find("Fecha2", True)(0).Text = "02/02/2031"
            Assert.True(frm.Validaciones())
        End Using
    End Sub

End Class
