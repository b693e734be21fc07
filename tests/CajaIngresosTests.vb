Imports System.Reflection
Imports Prestamos

''' <summary>
''' Cash-desk screens, part 1: cash in (Ingreso, Ingreso ASO with its cheque and loan dialogs),
''' cash out (CajaEgreso) and the reprint of receipts (ImpresionPagos), driven through their own
''' handlers at cash box 1 of the seed. Rows of their own: clients 96001-96002, their loans 96001-96002,
''' bank and form of payment 96001, associations 96001-96002 and the receipts of all these; the
''' station's voucher numbers (DETPC) are put back at the end.
''' </summary>
Public Class CajaIngresosTests
    Implements IDisposable

    Private ReadOnly numeros As DataTable = Filas("SELECT CODCOMPROBANTE, ULTIMO FROM DETPC WHERE IP = '127.0.0.1'")

    Public Sub New()
        Principal.EmpCodigo = 1 : Principal.SucCodigo = 1 : Principal.UsuCodigo = 1 : Principal.UsuNivel = 1
        Principal.NumCaja = 1 : Principal.CodCobrador = 1 : Principal.IpMaquina = "127.0.0.1" : Principal.NroSucursal = "001"
        Funcion.MdBuscador.CodigoEmpresa = 1
        Limpiar()
        For Each cod In {96001, 96002}
            Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ACTIVO, ELIMINADO, CODEMPRESA, TOTALAPORTE, RUC) " &
                     "VALUES (@C, @N, 'LUIS', 'CAJA S6', 1, 0, 1, 0, '80000001-6')", "@C", cod, "@N", CStr(cod))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
        For Each fila As DataRow In numeros.Rows
            Ejecutar("UPDATE DETPC SET ULTIMO = @U WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = @C", "@U", fila("ULTIMO"), "@C", fila("CODCOMPROBANTE"))
        Next
    End Sub

    Private Shared Sub Limpiar()
        Dim ingresos As String = "(SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE BETWEEN 96001 AND 96002 OR CODASOCIACION BETWEEN 96001 AND 96002)"
        Ejecutar("DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODINGRESO IN " & ingresos & ")")
        For Each tabla In {"MOVIASIENTOMOVI", "PRESTAMOCAJAINGRESODET", "PRESTAMOCAJAINGFORCOB", "PRESTAMOCAJAINGCHEQUE", "PRESTAMOVENTAS", "PRESTAMOCOBRO"}
            Ejecutar("DELETE FROM " & tabla & " WHERE CODINGRESO IN " & ingresos)
        Next
        Ejecutar("DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODCLIENTE BETWEEN 96001 AND 96002)")
        Ejecutar("DELETE FROM PRESTAMOVENTAS WHERE CODCLIENTE BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PAGOASO WHERE CODCLIENTE BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE BETWEEN 96001 AND 96002 OR CODASOCIACION BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMOCAJAINGCHEQUE WHERE CODBANCO = 96001")
        Ejecutar("DELETE FROM TIPOFORMACOBRO WHERE CODFORCOBRO = 96001")
        Ejecutar("DELETE FROM BANCO WHERE CODBANCO = 96001")
        Ejecutar("DELETE FROM ASOCIACIONSOCIOS WHERE CODSOCIO BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM ASOCIACION WHERE CODASOCIACION BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM APORTE WHERE CODCLIENTE BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMOCLIENTE WHERE CODCLIENTE BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMODETALLE WHERE CODPRESTAMO BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMOCABECERA WHERE CODPRESTAMO BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMOCAJAEGRESO WHERE OBSERVACION = 'PAGO S6'")
        Ejecutar("DELETE FROM PRESTAMOCAJACIERRE WHERE NUMCIERRE = 96001")
    End Sub

    ' Types a code into a field and leaves it, as the cashier does.
    Private Shared Sub Escribir(ByVal frm As Form, ByVal campo As String, ByVal texto As String)
        Ctl(frm, campo).Text = texto
        Llamar(frm, campo & "_Validated", Ctl(frm, campo), EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub LasPantallasAbren()
        For Each tipo In {GetType(Ingreso), GetType(IngresoASO), GetType(CajaEgreso), GetType(ImpresionPagos), GetType(IngresoCheque), GetType(IngresoPrestamo)}
            Using frm As Form = CType(Activator.CreateInstance(tipo), Form)
                Dim avisos = Responder(Sub() frm.Show())
                Console.Error.WriteLine(tipo.Name & ": " & String.Join(" | ", avisos))
                Assert.True(frm.Visible, tipo.Name)
            End Using
        Next
    End Sub
    <Fact>
    Public Sub IngresoGrabaCobroConSuNumeroDeLaEstacion()
        Ejecutar("UPDATE DETPC SET ULTIMO = 41 WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 1")
        Using frm As New Ingreso
            Responder(Sub() frm.Show())
            Responder(Sub() CType(Ctl(frm, "cmdNuevo"), Button).PerformClick())
            Escribir(frm, "TextBox8", "1")
            Assert.Equal("42", Ctl(frm, "TextBox1").Text)
            Escribir(frm, "TextBox2", "96001")
            Ctl(frm, "Fecha1").Text = "14/02/2026" : Ctl(frm, "Fecha2").Text = "14/02/2026"
            Escribir(frm, "TextBox4", "3")
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(50000)
            Ctl(frm, "TextBox5").Text = "APORTE FEBRERO"
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            CType(Ctl(frm, "cmdFormaCobro"), Button).PerformClick()
            Escribir(frm, "TextBox6", "1")
            Escribir(frm, "TextBox7", "1")
            CType(Ctl(frm, "TxtMoneda8"), TxtMoneda.TxtMoneda).TextoSQL(60000)
            Llamar(frm, "LinkAgregarFormaCobro_LinkClicked", Nothing, Nothing)
            Assert.Equal("10.000", Ctl(frm, "Label9").Text)
            Dim avisos = Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick())
            Console.Error.WriteLine("GRABAR: " & String.Join(" | ", avisos))
            Assert.True(CType(Ctl(frm, "cmdNuevo"), Button).Enabled)
            Dim cab = Filas("SELECT CODINGRESO, NUMINGRESO, IMPORTE, VUELTOMI, CODCAJA FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001 AND ELIMINADO = 0")
            Assert.Equal(1, cab.Rows.Count)
            Assert.Equal(42, CInt(cab.Rows(0)("NUMINGRESO")))
            Assert.Equal(50000D, CDec(cab.Rows(0)("IMPORTE")))
            Assert.Equal(10000D, CDec(cab.Rows(0)("VUELTOMI")))
            Dim cod As Object = cab.Rows(0)("CODINGRESO")
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO = @C AND CODCONCEPTO = 3 AND IMPORTE = 50000", "@C", cod))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGFORCOB WHERE CODINGRESO = @C AND IMPORTE = 60000", "@C", cod))
            Assert.Equal(42, Contar("SELECT ULTIMO FROM DETPC WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 1"))
        End Using
    End Sub

    ' Contributions owed for December, January and February: the payment settles December first. A receipt of the next
    ' day paying January and February, once deleted, leaves each of them owing its own 50.000 again.
    <Fact>
    Public Sub ElAporteCobradoSaldaPrimeroElMesMasViejo()
        For Each m In {({12, 2025}), ({1, 2026}), ({2, 2026})}
            Ejecutar("INSERT INTO APORTE (CODAPORTE, CODCLIENTE, IMPORTE, SALDO, MES, ANNO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (@A, 96001, 50000, 50000, @M, @Y, '2025-11-01', 1)",
                     "@A", 96000 + m(0), "@M", m(0), "@Y", m(1))
        Next
        Dim saldos = Function() Filas("SELECT ANNO, MES, SALDO FROM APORTE WHERE CODCLIENTE = 96001 ORDER BY ANNO, MES").Rows.Cast(Of DataRow)().Select(Function(f) CInt(f(0)) & "/" & CInt(f(1)) & " " & CInt(f(2))).ToArray()
        Using frm As New Ingreso
            For Each pago In {({"14/02/2026", "50000"}), ({"15/02/2026", "100000"})}
                NuevoIngreso(frm, "1", "96001", pago(0))
                Responder(Sub() Escribir(frm, "TextBox4", "2"))
                CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(CDec(pago(1)))
                Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
                CobrarYGrabar(frm)
                If pago(1) = "50000" Then Assert.Equal({"2025/12 0", "2026/1 50000", "2026/2 50000"}, saldos())
            Next
        End Using
        Assert.Equal({"2025/12 0", "2026/1 0", "2026/2 0"}, saldos())
        EliminarIngreso(Filas("SELECT MAX(CODINGRESO) FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001").Rows(0)(0))
        Assert.Equal({"2025/12 0", "2026/1 50000", "2026/2 50000"}, saldos())
    End Sub
    <Fact>
    Public Sub EgresoGrabaYEliminaElPago()
        Dim hoy As String = Today.ToString("dd/MM/yyyy")
        Using frm As New CajaEgreso
            Ctl(frm, "Label19").Tag = 1 : Ctl(frm, "Label20").Tag = 1
            Responder(Sub() frm.Show())
            Responder(Sub() CType(Ctl(frm, "cmdNuevo"), Button).PerformClick())
            Dim numero As String = Ctl(frm, "TextBox1").Text
            Ctl(frm, "TextBox2").Tag = 16 : Ctl(frm, "TextBox2").Text = "16"
            Ctl(frm, "Fecha1").Text = hoy : Ctl(frm, "Fecha2").Text = hoy
            Escribir(frm, "TextBox8", "1")
            CType(Ctl(frm, "TxtMoneda3"), TxtMoneda.TxtMoneda).TextoSQL(25000)
            Ctl(frm, "TextBox6").Text = "PAGO S6"
            Dim avisos = Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick())
            Console.Error.WriteLine("EGRESO: " & String.Join(" | ", avisos))
            Dim fila = Filas("SELECT CODEGRESO, NUMEGRESO, IMPORTE, CODCAJA, CODFORCOBRO, ELIMINADO FROM PRESTAMOCAJAEGRESO WHERE OBSERVACION = 'PAGO S6'")
            Assert.Equal(1, fila.Rows.Count)
            Assert.Equal(25000D, CDec(fila.Rows(0)("IMPORTE")))
            Assert.Equal(numero, CStr(fila.Rows(0)("NUMEGRESO")).Trim)
            Assert.Equal(1, CInt(fila.Rows(0)("CODFORCOBRO")))
            ' The screen shows the voucher it saved, and deletes it.
            Assert.Equal(CStr(fila.Rows(0)("CODEGRESO")), CStr(Ctl(frm, "TextBox1").Tag))
            Responder(Sub() CType(Ctl(frm, "cmdEliminar"), Button).PerformClick())
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAEGRESO WHERE OBSERVACION = 'PAGO S6' AND ELIMINADO = 1"))
    End Sub
    ' Saves through Ingreso ASO a membership fee (concept 6, invoiced) of 30.000 paid in cash by client 96002.
    Private Shared Sub GrabarCuotaSocial()
        Ejecutar("UPDATE DETPC SET ULTIMO = 70 WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 6")
        Using frm As New IngresoASO
            Responder(Sub() frm.Show())
            Responder(Sub() CType(Ctl(frm, "cmdNuevo"), Button).PerformClick())
            Escribir(frm, "TextBox2", "96002")
            Ctl(frm, "Fecha1").Text = "14/02/2026" : Ctl(frm, "Fecha2").Text = "14/02/2026"
            Escribir(frm, "TextBox4", "6")
            Assert.Equal("CUOTA SOCIAL", Ctl(frm, "Label17").Text)
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(30000)
            Ctl(frm, "TextBox5").Text = "CUOTA SOCIAL FEBRERO"
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            CType(Ctl(frm, "cmdFormaCobro"), Button).PerformClick()
            Escribir(frm, "TextBox6", "1")
            ' The payment proposed is what is still owed.
            Assert.Equal("30.000", CType(Ctl(frm, "TxtMoneda8"), TxtMoneda.TxtMoneda).Text)
            Llamar(frm, "LinkAgregarFormaCobro_LinkClicked", Nothing, Nothing)
            Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick())
            Assert.Equal("71", Ctl(frm, "TextBox1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub IngresoAsoGrabaLaCuotaSocialComoFactura()
        GrabarCuotaSocial()
        Dim cab = Filas("SELECT CODINGRESO, CODCOMPROBANTE, NUMINGRESO, IMPORTE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96002 AND ELIMINADO = 0")
        Assert.Equal(1, cab.Rows.Count)
        Assert.Equal(6, CInt(cab.Rows(0)("CODCOMPROBANTE")))
        Assert.Equal(71, CInt(cab.Rows(0)("NUMINGRESO")))
        Assert.Equal(30000D, CDec(cab.Rows(0)("IMPORTE")))
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO = @C AND CODCONCEPTO = 6", "@C", cab.Rows(0)("CODINGRESO")))
    End Sub

    ' Impresión de Pagos on one receipt (key cod, number numero) of the invoices that the radio button tipo picks: Mostrar lists it.
    Private Shared Sub Listar(ByVal frm As Form, ByVal tipo As String, ByVal cod As Object, ByVal numero As String)
        Responder(Sub() frm.Show())
        CType(Ctl(frm, tipo), RadioButton).Checked = True
        For Each campo In {"TextBox1", "TextBox2"}
            Ctl(frm, campo).Tag = cod : Ctl(frm, campo).Text = numero
        Next
        Responder(Sub() CType(Ctl(frm, "cmdmostrar1"), Button).PerformClick())
    End Sub

    <Fact>
    Public Sub ImpresionPagosListaLaFacturaYLaMandaALaImpresoraDeLaEstacion()
        GrabarCuotaSocial()
        Dim cod As Object = Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96002").Rows(0)(0)
        Using frm As New ImpresionPagos
            Listar(frm, "Asociacion", cod, "71")
            Dim dt = CType(CType(Ctl(frm, "dgDetalle"), DataGrid).DataSource, DataTable)
            ' One line per invoice line, all of this receipt.
            Assert.NotEmpty(dt.Rows)
            Assert.All(dt.Rows.Cast(Of DataRow)(), Sub(f) Assert.Equal(CStr(cod), CStr(f("CODINGRESO"))))
            ' The invoice again on the station's printer: its client and amount.
            Dim avisos As List(Of String) = Nothing
            Dim pdf = Impresos(Sub() avisos = Responder(Sub() Llamar(frm, "cmdMostrar_Click", Nothing, EventArgs.Empty)), 1)
            Assert.Empty(avisos)
            Assert.Single(pdf)
            Assert.Contains("CAJA S6 LUIS", pdf(0))
            Assert.Contains("30.000", pdf(0))
        End Using
    End Sub
    ' A loan of client 96001 (96001 unless "codigo" is given): three instalments of 100.000 capital and 10.000 interest, due from 10/02/2026.
    Private Shared Sub CrearPrestamo(Optional ByVal codigo As Integer = 96001)
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, CODCLIENTE, CODMONEDA, PLAZO, CUOTAS, CODTIPOPRESTAMO, CODEMPRESA, ELIMINADO) " &
                 "VALUES (@P, @P, 96001, 1, 3, 3, 1, 1, 0)", "@P", codigo)
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, CAPITAL, INTERES, " &
                 "SALDOCAPITAL, SALDOINTERES, PORINTERES, PORMORATORIO, PORSEGURO, SALDOSEGURO, SEGURO, CODSOLICITUD, CODSUCURSAL, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) " &
                 "VALUES (@P, @P, '2026-01-10', 96001, 1, 1, 1, 3, 300000, 30000, 300000, 30000, 10, 0, 0, 0, 0, @P, 1, 1, 0, 1)", "@P", codigo)
        For cuota = 1 To 3
            Ejecutar("INSERT INTO PRESTAMODETALLE (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, SEGURO, SALDOSEGURO, MORA, MORACOBRADA, ELIMINADO) " &
                     "VALUES (@P, @N, @V, 100000, 10000, 100000, 10000, 110000, 110000, 0, 0, 0, 0, 0)", "@P", codigo, "@N", cuota, "@V", New Date(2026, 1 + cuota, 10))
        Next
    End Sub

    ' A receipt paying instalment 1 of loan 96001 and instalments 1-2 of loan 96002 lists each of
    ' its invoice lines once, each with the loan it is for.
    <Fact>
    Public Sub ImpresionPagosListaUnaVezCadaLineaDeUnReciboDeDosPrestamos()
        CrearPrestamo() : CrearPrestamo(96002)
        Ejecutar("UPDATE DETPC SET ULTIMO = 96100 WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 6")
        Using frm As New Ingreso
            NuevoIngreso(frm, "6", "96001", "10/03/2026")
            For Each prestamo In {"96001", "96002"}
                ConDialogo(Of IngresoPrestamo)(Sub() Escribir(frm, "TextBox4", "1"), Sub(d)
                                                                     Escribir(d, "TextBox1", prestamo)
                                                                     If prestamo = "96002" Then Escribir(d, "TextBox4", "2")
                                                                     CType(Ctl(d, "cmdAceptar"), Button).PerformClick()
                                                                 End Sub)
            Next
            CobrarYGrabar(frm)
        End Using
        Dim cod As Object = Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001").Rows(0)(0)
        Using frm As New ImpresionPagos
            Listar(frm, "Caja", cod, "96101")
            Dim dt = CType(CType(Ctl(frm, "dgDetalle"), DataGrid).DataSource, DataTable)
            Assert.Equal({"1  CUOTA PRESTAMO - CAPITAL PRESTAMO NORMAL Nº 96001 100000", "1  CUOTA PRESTAMO - CAPITAL PRESTAMO NORMAL Nº 96002 200000",
                          "17  INTERES PRESTAMO NORMAL Nº 96001 59000", "17  INTERES PRESTAMO NORMAL Nº 96002 59000"},
                         dt.Rows.Cast(Of DataRow)().Select(Function(f) CStr(f("CONCEPTO")) & " " & CDec(f("IMPORTE")).ToString("0")).OrderBy(Function(t) t, StringComparer.Ordinal).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CobroDePrestamoProponeLasCuotasPendientesEnOrden()
        CrearPrestamo()
        Ejecutar("UPDATE PRESTAMODETALLE SET SALDOCUOTA = 0 WHERE CODPRESTAMO = 96001 AND NUMCUOTA = 1")
        Dim pagados As New DataTable
        pagados.Columns.Add("CODPRESTAMO")
        Using frm As New IngresoPrestamo
            frm._Ingreso = 1 : frm.codCliente = 96001 : frm.codMoneda = 1 : frm.canDecimales = 0 : frm.dt = pagados
            frm.FechaMovimiento = "10/03/2026" : frm.FechaProceso = "10/03/2026"
            Responder(Sub() frm.Show())
            Escribir(frm, "TextBox1", "96001")
            ' The first instalment still owed is the 2nd.
            Assert.Equal("2", Ctl(frm, "TextBox3").Text)
            Assert.Equal("2", Ctl(frm, "TextBox4").Text)
            Ctl(frm, "TextBox3").Text = "3"
            Escribir(frm, "TextBox3", "3")
            Assert.Equal("2", Ctl(frm, "TextBox3").Text)
            Escribir(frm, "TextBox4", "3")
            Assert.Equal("200.000", Ctl(frm, "TxtMoneda12").Text)
            Responder(Sub() CType(Ctl(frm, "cmdAceptar"), Button).PerformClick())
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
        ' A loan already in the receipt is refused.
        pagados.Rows.Add(96001)
        Using frm As New IngresoPrestamo
            frm._Ingreso = 1 : frm.codCliente = 96001 : frm.codMoneda = 1 : frm.dt = pagados
            frm.FechaMovimiento = "10/03/2026" : frm.FechaProceso = "10/03/2026"
            Responder(Sub() frm.Show())
            Escribir(frm, "TextBox1", "96001")
            Responder(Sub() CType(Ctl(frm, "cmdAceptar"), Button).PerformClick())
            Assert.NotEqual(DialogResult.OK, frm.DialogResult)
        End Using
    End Sub
    <Fact>
    Public Sub IngresoNoGrabaSiElCobroNoCubreElIngreso()
        Using frm As New Ingreso
            Responder(Sub() frm.Show())
            Responder(Sub() CType(Ctl(frm, "cmdNuevo"), Button).PerformClick())
            Escribir(frm, "TextBox8", "1")
            Escribir(frm, "TextBox2", "96001")
            Ctl(frm, "Fecha1").Text = "14/02/2026" : Ctl(frm, "Fecha2").Text = "14/02/2026"
            Escribir(frm, "TextBox4", "3")
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(50000)
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            CType(Ctl(frm, "cmdFormaCobro"), Button).PerformClick()
            Escribir(frm, "TextBox6", "1")
            Escribir(frm, "TextBox7", "1")
            CType(Ctl(frm, "TxtMoneda8"), TxtMoneda.TxtMoneda).TextoSQL(40000)
            Llamar(frm, "LinkAgregarFormaCobro_LinkClicked", Nothing, Nothing)
            ' Change is negative: 10.000 still owed.
            Assert.Equal("-10.000", Ctl(frm, "Label9").Text)
            Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick())
            Assert.Equal("El Cobro no cubre el Ingreso", CType(Ctl(frm, "WinPopup1"), WinPopup.WinPopup).WinPopupMensaje)
            Assert.True(CType(Ctl(frm, "cmdGrabar"), Button).Enabled)
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001"))
    End Sub
    ' Each cash screen opens from its menu item: past the cashier sign-in (cash box 1, cashier 1,
    ' key admin) where it asks for one, and past the access check of the seed's administrator.
    <Fact>
    Public Sub LosMenusAbrenLasPantallasDeCaja()
        Principal.NumSistemas = "1"
        Dim abiertas As New List(Of String)
        Using mdi As New MDIPrestamos, reloj As New Timer With {.Interval = 100}
            mdi.Show()
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If TypeOf f Is AccesoCajero Then
                                               Ctl(f, "TextBox1").Text = "1" : Ctl(f, "TextBox2").Text = "1" : Ctl(f, "TextBox3").Text = "admin"
                                               CType(Ctl(f, "cmdAceptar"), Button).PerformClick()
                                           ElseIf TypeOf f Is Ingreso OrElse TypeOf f Is IngresoASO OrElse TypeOf f Is CajaEgreso Then
                                               abiertas.Add(f.GetType().Name & " " & CStr(CType(f.Controls.Find("Label19", True)(0), Label).Tag))
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            For Each item In {132, 133, 158}
                Llamar(mdi, "MenuItem" & item & "_Click", Nothing, EventArgs.Empty)
            Next
            Llamar(mdi, "MenuItem175_Click", Nothing, EventArgs.Empty)
            Assert.Contains("ImpresionPagos", mdi.MdiChildren.Select(Function(f) f.GetType().Name))
        End Using
        Assert.Equal({"Ingreso 1", "CajaEgreso 1", "IngresoASO 1"}, abiertas.ToArray())
    End Sub

    ' Runs a screen action that opens a dialog of type T (with that caption, if given): "manejar" drives
    ' the dialog once it shows, and every message box on the way is answered; returns their texts. A
    ' failure inside "manejar", or a dialog still open 2 s after it, closes it and fails the test.
    Private Shared Function ConDialogo(Of T As Form)(ByVal accion As Action, ByVal manejar As Action(Of T), Optional ByVal titulo As String = Nothing) As List(Of String)
        Dim dialogo As Form = Nothing
        Dim hasta As Date
        Dim fallo As Exception = Nothing
        Dim textos As New List(Of String)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.GetType().Name.Contains("MessageBox") Then
                                               Dim campo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                               textos.Add(If(campo Is Nothing, f.Text, CStr(campo.GetValue(f))))
                                               f.DialogResult = DialogResult.Yes
                                           ElseIf TypeOf f Is T AndAlso f.Visible AndAlso dialogo Is Nothing AndAlso (titulo Is Nothing OrElse f.Text = titulo) Then
                                               dialogo = f
                                               hasta = Date.MaxValue
                                               Try
                                                   manejar(CType(f, T))
                                               Catch ex As Exception
                                                   fallo = ex
                                               End Try
                                               hasta = Now.AddSeconds(2)
                                           ElseIf f Is dialogo AndAlso f.Visible AndAlso (fallo IsNot Nothing OrElse Now > hasta) Then
                                               If fallo Is Nothing Then fallo = New Exception(f.Text & " no se cerró")
                                               f.DialogResult = DialogResult.Cancel
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        If fallo IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(fallo).Throw()
        Assert.True(dialogo IsNot Nothing, GetType(T).Name & " no se abrió")
        Return textos
    End Function

    Private Shared Function Popup(ByVal frm As Form) As String
        Return CType(Ctl(frm, "WinPopup1"), WinPopup.WinPopup).WinPopupMensaje
    End Function

    ' As Ingreso opens, the focus goes into the empty detail grid and on to Concepto, which
    ' asks for the currency first; Concepto's check then took the row 0 that Mono gave the grid's empty
    ' list for a line and ended the program (DataGrid.IsSelected). The receipt is then made as usual.
    <Fact>
    Public Sub ConceptoTrasLaGrillaVaciaPideLaMoneda()
        Using frm As New Ingreso
            Responder(Sub() frm.Show())
            ' The menu opens it with Grabar granted (MenuItem160_Click).
            Ctl(frm, "cmdGrabar").Enabled = True
            frm.Activate()
            Ctl(frm, "dgDetalle").Focus()
            Ctl(frm, "TextBox4").Focus()
            Assert.Equal("Ingrese una Moneda", Popup(frm))
            NuevoIngreso(frm, "1", "96001", "14/02/2026")
            Escribir(frm, "TextBox4", "3")
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(50000)
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            CobrarYGrabar(frm)
        End Using
    End Sub

    ' Starts a receipt of a voucher type dated "fecha", for a client when one is given.
    Private Shared Sub NuevoIngreso(ByVal frm As Ingreso, ByVal comprobante As String, ByVal cliente As String, ByVal fecha As String)
        Responder(Sub() frm.Show())
        Responder(Sub() CType(Ctl(frm, "cmdNuevo"), Button).PerformClick())
        Escribir(frm, "TextBox8", comprobante)
        If cliente <> "" Then Escribir(frm, "TextBox2", cliente)
        Ctl(frm, "Fecha1").Text = fecha : Ctl(frm, "Fecha2").Text = fecha
    End Sub

    ' Pays what the receipt owes with a form of payment in the main currency (the cashier clicks the
    ' button, so the focus leaves the detail grid), and saves it.
    Private Shared Sub CobrarYGrabar(ByVal frm As Ingreso, Optional ByVal formaCobro As String = "1", Optional ByVal cheque As Action(Of IngresoCheque) = Nothing)
        Ctl(frm, "cmdFormaCobro").Focus()
        CType(Ctl(frm, "cmdFormaCobro"), Button).PerformClick()
        Escribir(frm, "TextBox6", formaCobro)
        Escribir(frm, "TextBox7", "1")
        If cheque Is Nothing Then
            Llamar(frm, "LinkAgregarFormaCobro_LinkClicked", Nothing, Nothing)
        Else
            ConDialogo(Of IngresoCheque)(Sub() Llamar(frm, "LinkAgregarFormaCobro_LinkClicked", Nothing, Nothing), cheque)
        End If
        Assert.Equal("0", Ctl(frm, "Label9").Text)
        Assert.Empty(Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick()))
        Assert.Equal("Registro guardado correctamente", Popup(frm))
    End Sub

    ' A receipt (invoice 6) of client 96001 collecting loan 96001 on "fecha": the concept opens the
    ' loan dialog, which "elegir" fills in.
    Private Shared Sub CobrarPrestamo(ByVal fecha As String, ByVal elegir As Action(Of IngresoPrestamo), Optional ByVal formaCobro As String = "1", Optional ByVal cheque As Action(Of IngresoCheque) = Nothing)
        Ejecutar("UPDATE DETPC SET ULTIMO = 96100 WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 6")
        Using frm As New Ingreso
            NuevoIngreso(frm, "6", "96001", fecha)
            ConDialogo(Of IngresoPrestamo)(Sub() Escribir(frm, "TextBox4", "1"), Sub(d)
                                                                 Escribir(d, "TextBox1", "96001")
                                                                 elegir(d)
                                                                 CType(Ctl(d, "cmdAceptar"), Button).PerformClick()
                                                             End Sub)
            CobrarYGrabar(frm, formaCobro, cheque)
        End Using
    End Sub

    ' The cheque form of payment (CHE) and bank 96001.
    Private Shared Sub AltaCheque()
        Ejecutar("INSERT INTO TIPOFORMACOBRO (CODFORCOBRO, NUMFORCOBRO, DESFORCOBRO, COBRANZAS, CAJA, CODUSUARIO, CODEMPRESA, PRIORIDAD) VALUES (96001, 'CHE', 'CHEQUE', 1, 1, 1, 1, 0)")
        Ejecutar("INSERT INTO BANCO (CODBANCO, NUMBANCO, DESBANCO, CODUSUARIO, CODEMPRESA) VALUES (96001, '96001', 'BANCO S6', 1, 1)")
    End Sub

    ' The cashier goes through the cheque's fields (cheque 96001-7 of bank 96001) and accepts (closing checks every field again).
    Private Shared Sub LlenarCheque(ByVal d As IngresoCheque)
        For Each campo In {({"TextBox1", "96001"}), ({"TextBox2", "96001-7"}), ({"TextBox3", "JUAN PEREZ"}), ({"Fecha1", "30/03/2026"})}
            Ctl(d, campo(0)).Focus() : Ctl(d, campo(0)).Text = campo(1)
        Next
        Ctl(d, "cmdAceptar").Focus()
        CType(Ctl(d, "cmdAceptar"), Button).PerformClick()
    End Sub

    ' Brings a receipt to the screen with the search (navigation lists loan receipts only).
    Private Shared Sub BuscarIngreso(ByVal frm As Ingreso, ByVal cod As Object)
        ConDialogo(Of Form)(Sub() CType(Ctl(frm, "cmdBuscar"), Button).PerformClick(),
                            Sub(d)
                                Dim grilla = d.Controls.OfType(Of DataGridView)().First()
                                grilla.CurrentCell = grilla.Rows.Cast(Of DataGridViewRow)().First(Function(f) CStr(f.Cells("CODIGO").Value) = CStr(cod)).Cells("NUMCODIGO")
                                d.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {New KeyEventArgs(Keys.Enter)})
                            End Sub, "Buscar Ingreso")
    End Sub

    ' Voiding receipt `cod` from the Ingreso screen.
    Private Shared Sub EliminarIngreso(ByVal cod As Object)
        Using frm As New Ingreso
            Responder(Sub() frm.Show())
            BuscarIngreso(frm, cod)
            Assert.Empty(Responder(Sub() CType(Ctl(frm, "cmdEliminar"), Button).PerformClick()))
            Assert.Equal("Registro Eliminado", Popup(frm))
        End Using
    End Sub

    Private Shared Function Cuotas() As DataTable
        Return Filas("SELECT NUMCUOTA, SALDOAMORTI, SALDOINTERES, SALDOCUOTA, MORA, MORACOBRADA FROM PRESTAMODETALLE WHERE CODPRESTAMO = 96001 ORDER BY NUMCUOTA")
    End Function

    <Fact>
    Public Sub IngresoCobraLasCuotasDelPrestamo()
        CrearPrestamo()
        ' On 10/03 instalments 1-2: their capital and 59 days of interest (10% a month) on the 300.000 lent on 10/01.
        CobrarPrestamo("10/03/2026", Sub(d)
                                         Escribir(d, "TextBox4", "2")
                                         Assert.Equal("59.000", Ctl(d, "TxtMoneda13").Text)
                                         Assert.Equal("259.000", Ctl(d, "TxtMoneda18").Text)
                                     End Sub)
        Dim cab = Filas("SELECT CODINGRESO, CODCOMPROBANTE, NUMINGRESO, IMPORTE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001 AND ELIMINADO = 0")
        Assert.Equal(1, cab.Rows.Count)
        Assert.Equal({6, 96101}, {CInt(cab.Rows(0)("CODCOMPROBANTE")), CInt(cab.Rows(0)("NUMINGRESO"))})
        Assert.Equal(259000D, CDec(cab.Rows(0)("IMPORTE")))
        Dim cod As Object = cab.Rows(0)("CODINGRESO")
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO = @C AND CODCONCEPTO = 1 AND CODPRESTAMO = 96001 AND IMPORTE = 259000", "@C", cod))
        Dim cobros = Filas("SELECT NUMCUOTA, AMORTIZACION, INTERES FROM PRESTAMOCOBRO WHERE CODINGRESO = @C ORDER BY NUMCUOTA", "@C", cod)
        Assert.Equal({"1 100000 59000", "2 100000 0"}, cobros.Rows.Cast(Of DataRow)().Select(Function(f) CInt(f(0)) & " " & CInt(f(1)) & " " & CInt(f(2))).ToArray())
        Assert.Equal({0D, 0D, 110000D}, Cuotas().Rows.Cast(Of DataRow)().Select(Function(f) CDec(f("SALDOCUOTA"))).ToArray())
        Assert.Equal(100000D, CDec(Filas("SELECT SALDOCAPITAL FROM PRESTAMOCABECERA WHERE CODPRESTAMO = 96001").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub LaCuotaVencidaPagaInteresYMoraPorSusDiasDeAtraso()
        CrearPrestamo()
        Ejecutar("UPDATE PRESTAMOCABECERA SET PORMORATORIO = 3 WHERE CODPRESTAMO = 96001")
        ' Instalment 1, due 10/02, paid on 10/03: 28 days late at 3% a month on its 100.000.
        CobrarPrestamo("10/03/2026", Sub(d)
                                         Assert.Equal("28", Ctl(d, "TxtMoneda20").Text)
                                         Assert.Equal("59.000", Ctl(d, "TxtMoneda13").Text)
                                         Assert.Equal("2.800", Ctl(d, "TxtMoneda15").Text)
                                         Assert.Equal("161.800", Ctl(d, "TxtMoneda18").Text)
                                     End Sub)
        Assert.Equal(161800D, CDec(Filas("SELECT IMPORTE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001").Rows(0)(0)))
        Dim primera As DataRow = Cuotas().Rows(0)
        Assert.Equal({0D, 2800D, 2800D}, {CDec(primera("SALDOCUOTA")), CDec(primera("MORA")), CDec(primera("MORACOBRADA"))})
    End Sub

    ' The mora paid is kept on the payment row, and deleting the receipt gives it back; the interest
    ' line's net takes out one eleventh of tax.
    <Fact>
    Public Sub LaMoraCobradaQuedaEnElCobroYVuelveAlEliminarElIngreso()
        CrearPrestamo()
        Ejecutar("UPDATE PRESTAMOCABECERA SET PORMORATORIO = 3 WHERE CODPRESTAMO = 96001")
        CobrarPrestamo("10/03/2026", Sub(d) Assert.Equal("2.800", Ctl(d, "TxtMoneda15").Text))
        Dim cod As Object = Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001").Rows(0)(0)
        Assert.Equal(2800D, CDec(Filas("SELECT MORA FROM PRESTAMOCOBRO WHERE CODINGRESO = @C AND NUMCUOTA = 1", "@C", cod).Rows(0)(0)))
        Assert.Equal(53636.36D, CDec(Filas("SELECT D.PRECIOVENTANETO FROM PRESTAMOVENTASDETALLE D INNER JOIN PRESTAMOVENTAS V ON D.CODVENTA = V.CODVENTA " &
                                           "WHERE V.CODINGRESO = @C AND D.CODCONCEPTO = 17", "@C", cod).Rows(0)(0)))
        EliminarIngreso(cod)
        Assert.Equal(0D, CDec(Cuotas().Rows(0)("MORACOBRADA")))
    End Sub

    <Fact>
    Public Sub ElInteresCorreDesdeElUltimoPagoDelPrestamo()
        CrearPrestamo()
        Ejecutar("UPDATE PRESTAMODETALLE SET SALDOAMORTI = 0, SALDOINTERES = 0, SALDOCUOTA = 0 WHERE CODPRESTAMO = 96001 AND NUMCUOTA = 1")
        Ejecutar("UPDATE PRESTAMOCABECERA SET SALDOCAPITAL = 200000, ULTIMOPAGO = '2026-03-10' WHERE CODPRESTAMO = 96001")
        Using frm As New IngresoPrestamo
            frm._Ingreso = 1 : frm.codCliente = 96001 : frm.codMoneda = 1 : frm.dt = New DataTable
            frm.FechaMovimiento = "10/04/2026" : frm.FechaProceso = "10/04/2026"
            Responder(Sub() frm.Show())
            Escribir(frm, "TextBox1", "96001")
            ' 31 days since the payment of 10/03 at 10% a month on the 200.000 still owed.
            Assert.Equal("2", Ctl(frm, "TextBox3").Text)
            Assert.Equal("20.667", Ctl(frm, "TxtMoneda13").Text)
        End Using
    End Sub

    <Fact>
    Public Sub UnPagoParcialDejaElSaldoEnLaCuota()
        CrearPrestamo()
        ' Instalments 1-2 with 150.000 of their 200.000 capital.
        CobrarPrestamo("10/03/2026", Sub(d)
                                         Escribir(d, "TextBox4", "2")
                                         CType(Ctl(d, "TxtMoneda12"), TxtMoneda.TxtMoneda).TextoSQL(150000)
                                         Assert.Equal("209.000", Ctl(d, "TxtMoneda18").Text)
                                     End Sub)
        Dim cuota = Cuotas()
        Assert.Equal(0D, CDec(cuota.Rows(0)("SALDOCUOTA")))
        Assert.Equal({50000D, 50000D}, {CDec(cuota.Rows(1)("SALDOAMORTI")), CDec(cuota.Rows(1)("SALDOCUOTA"))})
        Assert.Equal(110000D, CDec(cuota.Rows(2)("SALDOCUOTA")))
        Assert.Equal(150000D, CDec(Filas("SELECT SALDOCAPITAL FROM PRESTAMOCABECERA WHERE CODPRESTAMO = 96001").Rows(0)(0)))
        ' The next collection starts at the instalment left owing.
        Using frm As New IngresoPrestamo
            frm._Ingreso = 1 : frm.codCliente = 96001 : frm.codMoneda = 1 : frm.dt = New DataTable
            frm.FechaMovimiento = "10/04/2026" : frm.FechaProceso = "10/04/2026"
            Responder(Sub() frm.Show())
            Escribir(frm, "TextBox1", "96001")
            Escribir(frm, "TextBox4", "3")
            Assert.Equal({"2", "3", "150.000"}, {Ctl(frm, "TextBox3").Text, Ctl(frm, "TextBox4").Text, Ctl(frm, "TxtMoneda12").Text})
        End Using
    End Sub

    <Fact>
    Public Sub IngresoCobradoConChequeGuardaElCheque()
        AltaCheque()
        Ejecutar("UPDATE DETPC SET ULTIMO = 96200 WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 1")
        Using frm As New Ingreso
            NuevoIngreso(frm, "1", "96002", "14/02/2026")
            Escribir(frm, "TextBox4", "3")
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(80000)
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            CobrarYGrabar(frm, "CHE", AddressOf LlenarCheque)
        End Using
        Dim cod As Object = Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96002").Rows(0)(0)
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGFORCOB WHERE CODINGRESO = @C AND CODDETFORCOBRO = 1 AND CODFORCOBRO = 96001 AND IMPORTE = 80000", "@C", cod))
        Dim cheque = Filas("SELECT CODDETFORCOB, NUMCHEQUE, LIBRADOR, FECHAVENCIMIENTO, IMPORTE, CODCLIENTE FROM PRESTAMOCAJAINGCHEQUE WHERE CODINGRESO = @C AND CODBANCO = 96001", "@C", cod)
        Assert.Equal(1, cheque.Rows.Count)
        Assert.Equal({"1", "96001-7", "JUAN PEREZ", "30/03/2026", "80000", "96002"},
                     {CStr(CInt(cheque.Rows(0)(0))), CStr(cheque.Rows(0)(1)), CStr(cheque.Rows(0)(2)), CDate(cheque.Rows(0)(3)).ToString("dd/MM/yyyy"), CStr(CInt(cheque.Rows(0)(4))), CStr(CInt(cheque.Rows(0)(5)))})
        ' The same cheque is not taken twice.
        Using d As New IngresoCheque With {.dt = New DataTable}
            Responder(Sub() d.Show())
            Escribir(d, "TextBox1", "96001")
            Ctl(d, "TextBox2").Text = "96001-7" : Ctl(d, "TextBox3").Text = "JUAN PEREZ"
            CType(Ctl(d, "cmdAceptar"), Button).PerformClick()
            Assert.Equal("El Cheque ingresado ya fue cobrado", Popup(d))
            Assert.NotEqual(DialogResult.OK, d.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub ModificarIngresoCambiaLaAsociacionYElSocio()
        For Each cod In {96001, 96002}
            Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODEMPRESA, ELIMINADO) VALUES (@C, @N, 'ASOC S6', 1, 0)", "@C", cod, "@N", CStr(cod))
            Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, NOMBRE, APELLIDO, CODASOCIACION, CODEMPRESA, ELIMINADO) VALUES (@C, @N, 'ANA', 'SOCIA S6', @C, 1, 0)", "@C", cod, "@N", CStr(cod))
        Next
        Ejecutar("UPDATE DETPC SET ULTIMO = 96400 WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 1")
        Using frm As New Ingreso
            NuevoIngreso(frm, "1", "", "14/02/2026")
            Escribir(frm, "TextBox9", "96001")
            Escribir(frm, "TextBox10", "96001")
            Escribir(frm, "TextBox4", "5")
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(45000)
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            CobrarYGrabar(frm)
            ' The receipt is found with the search, and changed.
            BuscarIngreso(frm, Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODASOCIACION = 96001").Rows(0)(0))
            Assert.Equal("96401", Ctl(frm, "TextBox1").Text)
            Responder(Sub() CType(Ctl(frm, "cmdModificar"), Button).PerformClick())
            Escribir(frm, "TextBox9", "96002")
            Escribir(frm, "TextBox10", "96002")
            Assert.Empty(Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick()))
            Assert.Equal("Registro Modificado", Popup(frm))
        End Using
        Dim cab = Filas("SELECT NUMINGRESO, CODASOCIACION, CODSOCIO, IMPORTE FROM PRESTAMOCAJAINGRESOCAB WHERE CODASOCIACION IN (96001, 96002)")
        Assert.Equal(1, cab.Rows.Count)
        Assert.Equal({96401D, 96002D, 96002D, 45000D}, cab.Rows(0).ItemArray.Select(Function(v) CDec(v)).ToArray())
    End Sub

    <Fact>
    Public Sub ElNumeroDeIngresoSaltaLosUsadosYAvanzaEnElDetpc()
        Ejecutar("UPDATE DETPC SET ULTIMO = 96500 WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 1")
        Ejecutar("INSERT INTO PRESTAMOCAJAINGRESOCAB (CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODEMPRESA, ELIMINADO, SERIE, IMPORTE) " &
                 "SELECT ISNULL(MAX(CODINGRESO), 0) + 1, 1, 96501, 96002, 1, 0, '001-001', 0 FROM PRESTAMOCAJAINGRESOCAB")
        Using frm As New Ingreso
            NuevoIngreso(frm, "1", "96001", "14/02/2026")
            Assert.Equal("96501", Ctl(frm, "TextBox1").Text)
            Escribir(frm, "TextBox4", "3")
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(20000)
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            CobrarYGrabar(frm)
            ' 96501 is taken: the receipt gets 96502, and the station's next number follows it.
            Assert.Equal(96502, Contar("SELECT NUMINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001"))
            Assert.Equal(96502, Contar("SELECT ULTIMO FROM DETPC WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 1"))
            Responder(Sub() CType(Ctl(frm, "cmdNuevo"), Button).PerformClick())
            Escribir(frm, "TextBox8", "1")
            Assert.Equal("96503", Ctl(frm, "TextBox1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub EliminarIngresoDevuelveLasCuotasYLiberaElCheque()
        CrearPrestamo()
        AltaCheque()
        ' Instalments 1-2 (259.000, with 59.000 of interest on the first) paid with a cheque, then voided.
        CobrarPrestamo("10/03/2026", Sub(d) Escribir(d, "TextBox4", "2"), "CHE", AddressOf LlenarCheque)
        Dim cod As Object = Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001").Rows(0)(0)
        EliminarIngreso(cod)
        For Each tabla In {"PRESTAMOCAJAINGRESOCAB", "PRESTAMOCAJAINGRESODET", "PRESTAMOCAJAINGFORCOB", "PRESTAMOCAJAINGCHEQUE", "PRESTAMOCOBRO", "PRESTAMOVENTAS"}
            Assert.Equal(tabla & " 0", tabla & " " & Contar("SELECT COUNT(*) FROM " & tabla & " WHERE CODINGRESO = @C", "@C", cod))
        Next
        ' Each instalment owes again what the receipt took from it; the loan, its capital.
        Assert.Equal({"100000 159000", "100000 100000", "100000 110000"}, Cuotas().Rows.Cast(Of DataRow)().Select(Function(f) CInt(f("SALDOAMORTI")) & " " & CInt(f("SALDOCUOTA"))).ToArray())
        Assert.Equal(300000D, CDec(Filas("SELECT SALDOCAPITAL FROM PRESTAMOCABECERA WHERE CODPRESTAMO = 96001").Rows(0)(0)))
        ' The station's invoice number stays where the receipt left it.
        Assert.Equal(96101, Contar("SELECT ULTIMO FROM DETPC WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 6"))
        ' The cheque can be taken again.
        Using d As New IngresoCheque With {.dt = New DataTable}
            Responder(Sub() d.Show())
            LlenarCheque(d)
            Assert.Equal(DialogResult.OK, d.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub ImprimirIngresoMandaLaFacturaALaImpresoraDeLaEstacion()
        CrearPrestamo()
        CobrarPrestamo("10/03/2026", Sub(d) Escribir(d, "TextBox4", "2"))
        Using frm As New Ingreso
            Responder(Sub() frm.Show())
            BuscarIngreso(frm, Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001").Rows(0)(0))
            Dim avisos As List(Of String) = Nothing
            Dim pdf = Impresos(Sub() avisos = Responder(Sub() CType(Ctl(frm, "cmdImprimir"), Button).PerformClick()), 1)
            Assert.Equal({"¿Desea imprimir la Factura?"}, avisos.ToArray())
            Assert.Equal("PDF", Principal.reporte.PrintOptions.PrinterName)
            Assert.Equal("96101", Ctl(frm, "TextBox1").Text)
            ' The invoice of the receipt on paper: its client, and the interest it collected.
            Assert.Single(pdf)
            Assert.Contains("CAJA S6 LUIS", pdf(0))
            Assert.Contains("96001 CUOTA 1 - 2", pdf(0))
            Assert.Contains("59.000", pdf(0))
        End Using
        ' Impresión de Pagos finds it among the cash desk's invoices and prints it again.
        Dim cod As Object = Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96001").Rows(0)(0)
        Using frm As New ImpresionPagos
            Listar(frm, "Caja", cod, "96101")
            Dim pdf = Impresos(Sub() Responder(Sub() Llamar(frm, "cmdMostrar_Click", Nothing, EventArgs.Empty)), 1)
            Assert.Single(pdf)
            Assert.Contains("CAJA S6 LUIS", pdf(0))
            Assert.Contains("59.000", pdf(0))
        End Using
    End Sub

    <Fact>
    Public Sub NoSeEliminaElIngresoDeCajaCerradaNiElIntegradoEnContabilidad()
        Ejecutar("UPDATE DETPC SET ULTIMO = 96600 WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 1")
        Using frm As New Ingreso
            NuevoIngreso(frm, "1", "96002", "02/01/2026")
            Escribir(frm, "TextBox4", "3")
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(20000)
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            CobrarYGrabar(frm)
            Dim cod As Object = Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96002").Rows(0)(0)
            BuscarIngreso(frm, cod)
            ' Cash box 1 was closed that day: a cashier (not the administrator) can't void it.
            Ejecutar("INSERT INTO PRESTAMOCAJACIERRE (CODCAJA, CODEMPRESA, FECCIERRE, NUMCIERRE) VALUES (1, 1, '2026-01-02', 96001)")
            Principal.UsuNivel = 2
            Assert.Empty(Responder(Sub() CType(Ctl(frm, "cmdEliminar"), Button).PerformClick()))
            Assert.Equal("Este Ingreso no puede ser eliminado porque la caja ya fue cerrada!", Popup(frm))
            ' Nor anybody once it is in the accounts.
            Principal.UsuNivel = 1
            Ejecutar("INSERT INTO MOVIASIENTOMOVI (CODINGRESO) VALUES (@C)", "@C", cod)
            Assert.Empty(Responder(Sub() CType(Ctl(frm, "cmdEliminar"), Button).PerformClick()))
            Assert.Equal("Este Ingreso no puede ser eliminado porque ya fue Integrado en Contabilidad", Popup(frm))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO = @C", "@C", cod))
        End Using
    End Sub

    ' A receipt line that cancels loan 96001 after another line brings one CAPITAL row, not one per line.
    <Fact>
    Public Sub LaCancelacionDePrestamoTraeUnaSolaFilaDeCapital()
        CrearPrestamo()
        Using frm As New Ingreso
            NuevoIngreso(frm, "1", "96001", "02/01/2026")
            Escribir(frm, "TextBox4", "3")
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(20000)
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            frm.NROCUOTA = "1" : frm.HASTANROCUOTA = "3"
            Ctl(frm, "TextBox4").Tag = 13 : Ctl(frm, "TextBox4").Text = "13"
            CType(Ctl(frm, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(100000)
            Ctl(frm, "TxtMoneda5").Tag = 96001
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            Dim prestamos = CType(GetType(Ingreso).GetField("dtPrestamo", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataTable)
            Assert.Single(prestamos.Select("TIPOPRESTAMO = 'CAPITAL' AND CODPRESTAMO = 96001"))
        End Using
    End Sub

    ' No receipt yet: the interest runs from the delivery of 10/01, 90 days at 10% a month on the 200.000 still owed.
    <Fact>
    Public Sub SinRecibosElInteresCorreDesdeLaEntrega()
        CrearPrestamo()
        Ejecutar("UPDATE PRESTAMODETALLE SET SALDOAMORTI = 0, SALDOINTERES = 0, SALDOCUOTA = 0 WHERE CODPRESTAMO = 96001 AND NUMCUOTA = 1")
        Using frm As New IngresoPrestamo
            frm.codCliente = 96001 : frm.codMoneda = 1 : frm.dt = New DataTable
            frm.FechaMovimiento = "10/04/2026" : frm.FechaProceso = "10/04/2026"
            Responder(Sub() frm.Show())
            Escribir(frm, "TextBox1", "96001")
            Assert.Equal("2", Ctl(frm, "TextBox3").Text)
            Assert.Equal("60.000", Ctl(frm, "TxtMoneda13").Text)
        End Using
    End Sub

End Class
