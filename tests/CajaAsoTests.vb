Imports System.Reflection
Imports Prestamos

''' <summary>
''' Association cash desk: receipts of members (Ingreso ASO) and cash out (CajaEgreso), driven
''' through their own handlers at a cash box of their own (973) and a station of their own
''' (97.3.0.1, with its DETPC numbering). Rows of their own: cash box 973, clients 97301-97302,
''' purchase order 97301 of supplier 97301, social event 97301, loan 97301.
''' </summary>
Public Class CajaAsoTests
    Implements IDisposable

    Private Const Ip As String = "97.3.0.1"

    Public Sub New()
        Principal.EmpCodigo = 1 : Principal.SucCodigo = 1 : Principal.UsuCodigo = 1 : Principal.UsuNivel = 1
        Principal.NumCaja = 973 : Principal.CodCobrador = 1 : Principal.IpMaquina = Ip : Principal.NroSucursal = "001"
        Funcion.MdBuscador.CodigoEmpresa = 1
        Limpiar()
        For Each comprobante In {1, 6}
            Ejecutar("INSERT INTO DETPC (IP, CODSUCURSAL, CODCOMPROBANTE, CODEMPRESA, RANGO1, RANGO2, ULTIMO, SERIECOMPROBANTE, IMPRESORA) " &
                     "VALUES (@IP, 1, @C, 1, 1, 9999999, 0, '001-001', '')", "@IP", Ip, "@C", comprobante)
        Next
        Ejecutar("INSERT INTO PRESTAMOCAJA (CODCAJA, NUMCAJA, DESCAJA, CODSUCURSAL, CODUSUARIO, CODEMPRESA) VALUES (973, '973', 'CAJA ASO', 1, 1, 1)")
        For Each cod In {97301, 97302}
            Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ACTIVO, ELIMINADO, CODEMPRESA, TOTALAPORTE, TOTALCUOTASOCIAL, RUC) " &
                     "VALUES (@C, @N, 'MARTA', 'SOCIA ASO', 1, 0, 1, 0, 0, '80000002-4')", "@C", cod, "@N", CStr(cod))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        Dim ingresos As String = "(SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCAJA = 973)"
        Ejecutar("DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODINGRESO IN " & ingresos & ")")
        For Each tabla In {"PRESTAMOCAJAINGRESODET", "PRESTAMOCAJAINGFORCOB", "PRESTAMOCAJAINGCHEQUE", "PRESTAMOVENTAS"}
            Ejecutar("DELETE FROM " & tabla & " WHERE CODINGRESO IN " & ingresos)
        Next
        Ejecutar("DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODCLIENTE BETWEEN 97301 AND 97302)")
        Ejecutar("DELETE FROM PRESTAMOVENTAS WHERE CODCLIENTE BETWEEN 97301 AND 97302")
        Ejecutar("DELETE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCAJA = 973")
        Ejecutar("DELETE FROM PAGOASO WHERE CODCLIENTE BETWEEN 97301 AND 97302")
        Ejecutar("DELETE FROM ORDENUTILIZADAPAGO WHERE CODCLIENTE BETWEEN 97301 AND 97302")
        Ejecutar("DELETE FROM ORDENUTILIZADADET WHERE CODCLIENTE BETWEEN 97301 AND 97302")
        Ejecutar("DELETE FROM ORDENUTILIZADA WHERE CODCLIENTE BETWEEN 97301 AND 97302")
        Ejecutar("DELETE FROM PROVEEDOR WHERE CODPROVEEDOR = 97301")
        Ejecutar("DELETE FROM PRESTAMOCLIENTE WHERE CODCLIENTE BETWEEN 97301 AND 97302")
        Ejecutar("DELETE FROM PRESTAMOCAJAEGRESO WHERE CODCAJA = 973")
        Ejecutar("DELETE FROM PRESTAMOCAJA WHERE CODCAJA = 973")
        Ejecutar("DELETE FROM PRESTAMOCABECERA WHERE CODPRESTAMO = 97301")
        Ejecutar("DELETE FROM EVENTOSOCIALCOBRO WHERE CODCLIENTE BETWEEN 97301 AND 97302")
        Ejecutar("DELETE FROM EVENTOSOCIAL WHERE CODEVENTO = 97301")
        Ejecutar("DELETE FROM SEGUROCOBRO WHERE CODCLIENTE BETWEEN 97301 AND 97302")
        Ejecutar("DELETE FROM SEGURO WHERE CODSEGURO = 97301")
        Ejecutar("DELETE FROM DETPC WHERE IP = @IP", "@IP", Ip)
        Ejecutar("DELETE FROM PRESTAMOCAJAINGCHEQUE WHERE CODBANCO = 97301")
        Ejecutar("DELETE FROM TIPOFORMACOBRO WHERE CODFORCOBRO = 97301")
        Ejecutar("DELETE FROM BANCO WHERE CODBANCO = 97301")
    End Sub

    Private Shared Sub Escribir(ByVal frm As Form, ByVal campo As String, ByVal texto As String)
        Ctl(frm, campo).Text = texto
        Llamar(frm, campo & "_Validated", Ctl(frm, campo), EventArgs.Empty)
    End Sub

    Private Shared Sub Clic(ByVal frm As Form, ByVal boton As String)
        Dim avisos = Responder(Sub() CType(Ctl(frm, boton), Button).PerformClick())
        If avisos.Count > 0 Then Console.Error.WriteLine(boton & ": " & String.Join(" | ", avisos))
    End Sub

    Private Shared Function Popup(ByVal frm As Form) As String
        Return CType(Ctl(frm, "WinPopup1"), WinPopup.WinPopup).WinPopupMensaje
    End Function

    Private Shared Function Monto(ByVal frm As Form, ByVal campo As String) As TxtMoneda.TxtMoneda
        Return CType(Ctl(frm, campo), TxtMoneda.TxtMoneda)
    End Function

    ' Starts a receipt of a member dated 14/02/2026.
    Private Shared Sub NuevoAso(ByVal frm As IngresoASO, ByVal cliente As String)
        Responder(Sub() frm.Show())
        Clic(frm, "cmdNuevo")
        Escribir(frm, "TextBox2", cliente)
        Ctl(frm, "Fecha1").Text = "14/02/2026" : Ctl(frm, "Fecha2").Text = "14/02/2026"
    End Sub

    ' Adds a detail line of a concept with its amount.
    Private Shared Sub Linea(ByVal frm As IngresoASO, ByVal concepto As String, ByVal importe As Decimal, Optional ByVal obs As String = "")
        Escribir(frm, "TextBox4", concepto)
        Monto(frm, "TxtMoneda5").TextoSQL(importe)
        Ctl(frm, "TextBox5").Text = obs
        Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
    End Sub

    ' Adds a form of payment (1 = cash, or CHE, a cheque) of an amount, or of what is still owed when none is given; the
    ' cashier fills in the cheque's dialog with cheque 97301-1 of bank 97301.
    Private Shared Sub Cobro(ByVal frm As IngresoASO, Optional ByVal importe As Decimal = 0, Optional ByVal forma As String = "1")
        Ctl(frm, "cmdFormaCobro").Focus()
        CType(Ctl(frm, "cmdFormaCobro"), Button).PerformClick()
        Escribir(frm, "TextBox6", forma)
        If importe > 0 Then Monto(frm, "TxtMoneda8").TextoSQL(importe)
        Dim hecho As Boolean = False
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each d In Application.OpenForms.OfType(Of IngresoCheque)().Where(Function(f) f.Visible AndAlso f.DialogResult = DialogResult.None).ToList()
                                           If hecho Then d.DialogResult = DialogResult.Cancel : Continue For
                                           hecho = True
                                           For Each campo In {({"TextBox1", "97301"}), ({"TextBox2", "97301-1"}), ({"TextBox3", "JUAN PEREZ"}), ({"Fecha1", "30/03/2026"})}
                                               Ctl(d, campo(0)).Focus() : Ctl(d, campo(0)).Text = campo(1)
                                           Next
                                           Ctl(d, "cmdAceptar").Focus()
                                           CType(Ctl(d, "cmdAceptar"), Button).PerformClick()
                                       Next
                                   End Sub
            reloj.Start()
            Llamar(frm, "LinkAgregarFormaCobro_LinkClicked", Nothing, Nothing)
        End Using
    End Sub

    ' A membership fee of a client, paid in cash (or another form of payment) and saved; returns its CODINGRESO.
    Private Shared Function GrabarCuota(ByVal frm As IngresoASO, ByVal cliente As String, ByVal importe As Decimal, Optional ByVal forma As String = "1") As Long
        NuevoAso(frm, cliente)
        Linea(frm, "6", importe, "CUOTA SOCIAL ASO")
        Cobro(frm, 0, forma)
        Clic(frm, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Popup(frm))
        Return CLng(Filas("SELECT MAX(CODINGRESO) FROM PRESTAMOCAJAINGRESOCAB WHERE CODCAJA = 973 AND CODCLIENTE = @C", "@C", CLng(cliente)).Rows(0)(0))
    End Function

    <Fact>
    Public Sub LosLinksAgreganYQuitanLineasYFormasDeCobro()
        Using frm As New IngresoASO
            NuevoAso(frm, "97301")
            Linea(frm, "6", 30000, "ENERO")
            Linea(frm, "6", 20000, "FEBRERO")
            Linea(frm, "6", 5000, "MARZO")
            Assert.Equal("55.000", Ctl(frm, "Label7").Text)
            ' The cashier takes out the first line.
            Dim grilla = CType(Ctl(frm, "dgDetalle"), DataGrid)
            grilla.CurrentCell = New DataGridCell(0, 0)
            Llamar(frm, "LinkEliminarDetalle_LinkClicked", Nothing, Nothing)
            Assert.Equal("25.000", Ctl(frm, "Label7").Text)
            Cobro(frm, 10000)
            Cobro(frm, 50000)
            Assert.Equal("35.000", Ctl(frm, "Label9").Text)
            Dim formas = CType(Ctl(frm, "dgFormaCobro"), DataGrid)
            formas.CurrentCell = New DataGridCell(1, 0)
            Llamar(frm, "LinkEliminarFormaCobro_LinkClicked", Nothing, Nothing)
            Assert.Equal("-15.000", Ctl(frm, "Label9").Text)
            Cobro(frm)
            Assert.Equal("0", Ctl(frm, "Label9").Text)
            Clic(frm, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Popup(frm))
        End Using
        Dim cab = Filas("SELECT CODINGRESO, IMPORTE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCAJA = 973 AND CODCLIENTE = 97301")
        Assert.Equal(1, cab.Rows.Count)
        Assert.Equal(25000D, CDec(cab.Rows(0)("IMPORTE")))
        Dim cod As Object = cab.Rows(0)("CODINGRESO")
        Dim det = Filas("SELECT OBSERVACION, IMPORTE FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO = @C ORDER BY CODINGRESODET", "@C", cod)
        Assert.Equal({"FEBRERO 20000", "MARZO 5000"}, det.Rows.Cast(Of DataRow)().Select(Function(f) CStr(f(0)).Trim & " " & CInt(f(1))).ToArray())
        Dim formasCobro = Filas("SELECT IMPORTE FROM PRESTAMOCAJAINGFORCOB WHERE CODINGRESO = @C ORDER BY IMPORTE", "@C", cod)
        Assert.Equal({10000D, 15000D}, formasCobro.Rows.Cast(Of DataRow)().Select(Function(f) CDec(f(0))).ToArray())
    End Sub

    <Fact>
    Public Sub NavegaYBuscaLosIngresosDeLaCaja()
        Using frm As New IngresoASO
            Dim primero As Long = GrabarCuota(frm, "97301", 11000)
            Dim segundo As Long = GrabarCuota(frm, "97302", 22000)
            Clic(frm, "cmdPrimero")
            Assert.Equal(CStr(primero), CStr(Ctl(frm, "TextBox1").Tag))
            Assert.Equal("11.000", Ctl(frm, "Label7").Text)
            Clic(frm, "cmdSiguiente")
            Assert.Equal(CStr(segundo), CStr(Ctl(frm, "TextBox1").Tag))
            Assert.Equal("97302", Ctl(frm, "TextBox2").Text)
            Clic(frm, "cmdAnterior")
            Assert.Equal(CStr(primero), CStr(Ctl(frm, "TextBox1").Tag))
            Clic(frm, "cmdUltimo")
            Assert.Equal(CStr(segundo), CStr(Ctl(frm, "TextBox1").Tag))
            BuscarYElegir(Sub() CType(Ctl(frm, "cmdBuscar"), Button).PerformClick(), primero, "Buscar Ingreso")
            Assert.Equal({CStr(primero), "97301", "11.000"}, {CStr(Ctl(frm, "TextBox1").Tag), Ctl(frm, "TextBox2").Text, Ctl(frm, "Label7").Text})
        End Using
    End Sub
    <Fact>
    Public Sub EliminarBorraElIngresoConSusLineasYLaFactura()
        Dim cod As Long
        ' Paid with a cheque (CHE) of bank 97301.
        Ejecutar("INSERT INTO TIPOFORMACOBRO (CODFORCOBRO, NUMFORCOBRO, DESFORCOBRO, COBRANZAS, CAJA, CODUSUARIO, CODEMPRESA, PRIORIDAD) VALUES (97301, 'CHE', 'CHEQUE', 1, 1, 1, 1, 0)")
        Ejecutar("INSERT INTO BANCO (CODBANCO, NUMBANCO, DESBANCO, CODUSUARIO, CODEMPRESA) VALUES (97301, '97301', 'BANCO ASO', 1, 1)")
        Using frm As New IngresoASO
            cod = GrabarCuota(frm, "97301", 18000, "CHE")
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGCHEQUE WHERE CODINGRESO = @C AND NUMCHEQUE = '97301-1'", "@C", cod))
            Clic(frm, "cmdUltimo")
            Assert.Equal(CStr(cod), CStr(Ctl(frm, "TextBox1").Tag))
            Clic(frm, "cmdEliminar")
            Assert.Equal("Registro Eliminado", Popup(frm))
        End Using
        For Each tabla In {"PRESTAMOCAJAINGRESOCAB", "PRESTAMOCAJAINGRESODET", "PRESTAMOCAJAINGFORCOB", "PRESTAMOCAJAINGCHEQUE", "PRESTAMOVENTAS"}
            Assert.Equal(tabla & " 0", tabla & " " & Contar("SELECT COUNT(*) FROM " & tabla & " WHERE CODINGRESO = @C", "@C", cod))
        Next
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PAGOASO WHERE CODCLIENTE = 97301"))
    End Sub

    ' A member's receipt can't be changed: the screen says so and stays browsing.
    <Fact>
    Public Sub ModificarNoSePermiteEnElIngresoDeUnSocio()
        Using frm As New IngresoASO
            GrabarCuota(frm, "97301", 12000)
            Clic(frm, "cmdModificar")
            Assert.Equal("No se permite modificar el Ingreso cuando pertenecen a un Cliente", Popup(frm))
            Assert.False(CType(Ctl(frm, "cmdGrabar"), Button).Enabled)
        End Using
    End Sub

    ' The invoice goes to the printer of the station's DETPC row (ASOPRN, not installed, so the
    ' report stand-in refuses it by that name), with the receipt's data.
    <Fact>
    Public Sub ImprimirMandaLaFacturaALaImpresoraDeLaEstacion()
        Ejecutar("UPDATE DETPC SET IMPRESORA = 'ASOPRN' WHERE IP = @IP AND CODCOMPROBANTE = 6", "@IP", Ip)
        Using frm As New IngresoASO
            GrabarCuota(frm, "97301", 16000)
            Dim ex As Exception = Nothing
            Dim avisos = Responder(Sub()
                                       Try
                                           Llamar(frm, "cmdImprimir_Click", Nothing, EventArgs.Empty)
                                       Catch e As TargetInvocationException
                                           ex = e.InnerException
                                       End Try
                                   End Sub)
            Assert.Equal({"¿Desea imprimir la Factura?"}, avisos.ToArray())
            Assert.Contains("no se imprimió", ex.Message)
            Assert.Equal("ASOPRN", Principal.reporte.PrintOptions.PrinterName)
            Dim datos = CType(Principal.reporte.GetType().GetProperty("Datos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Principal.reporte), DataSet)
            Assert.Equal("SOCIA ASO MARTA", CStr(datos.Tables("Cabecera").Rows(0)("Campo6")))
            Dim linea As DataRow = datos.Tables("Detalle").Rows(0)
            Assert.Equal({"CUOTA SOCIAL", "16000"}, {CStr(linea("Campo2")), CStr(CInt(linea("Numero2")))})
        End Using
    End Sub

    ' Rules of the receipt: a line needs a concept and an amount, the process date can't come
    ' before the movement date, and the payments must cover the lines.
    <Fact>
    Public Sub ElIngresoRechazaDatosMalosYUnCobroQueNoCubre()
        Using frm As New IngresoASO
            NuevoAso(frm, "97301")
            Linea(frm, "6", 0)
            Assert.Equal("Ingrese un Importe", Popup(frm))
            Ctl(frm, "TextBox4").Text = ""
            Monto(frm, "TxtMoneda5").TextoSQL(5000)
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            Assert.Equal("Ingrese un Concepto", Popup(frm))
            Ctl(frm, "Fecha2").Text = "13/02/2026"
            Llamar(frm, "Fecha2_Validated", Nothing, EventArgs.Empty)
            Assert.Equal("La Fecha de Proceso no puede ser anterior a la Fecha de Movimiento", Popup(frm))
            Assert.Equal("14/02/2026", Ctl(frm, "Fecha2").Text)
            Clic(frm, "cmdGrabar")
            Assert.Equal("Ingrese el Detalle del Ingreso", Popup(frm))
            Linea(frm, "6", 40000)
            Cobro(frm, 30000)
            Assert.Equal("-10.000", Ctl(frm, "Label9").Text)
            Clic(frm, "cmdGrabar")
            Assert.Equal("El Cobro no cubre el Ingreso", Popup(frm))
            Assert.True(CType(Ctl(frm, "cmdGrabar"), Button).Enabled)
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGRESOCAB WHERE CODCAJA = 973"))
    End Sub

    ' The number proposed comes from the station's DETPC; the invoice takes the next free one and
    ' the station's counter follows it.
    <Fact>
    Public Sub ElNumeroSaleDelDetpcDeLaEstacionYAvanza()
        Ejecutar("UPDATE DETPC SET ULTIMO = 600 WHERE IP = @IP AND CODCOMPROBANTE = 6", "@IP", Ip)
        Ejecutar("INSERT INTO PRESTAMOCAJAINGRESOCAB (CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODCAJA, CODEMPRESA, ELIMINADO, IMPORTE) " &
                 "SELECT ISNULL(MAX(CODINGRESO), 0) + 1, 6, 601, 97302, 973, 1, 0, 0 FROM PRESTAMOCAJAINGRESOCAB")
        Using frm As New IngresoASO
            NuevoAso(frm, "97301")
            Escribir(frm, "TextBox8", "6")
            Assert.Equal("601", Ctl(frm, "TextBox1").Text)
            Linea(frm, "6", 9000)
            Cobro(frm)
            Clic(frm, "cmdGrabar")
            Assert.Equal("602", Ctl(frm, "TextBox1").Text)
            Clic(frm, "cmdNuevo")
            Escribir(frm, "TextBox8", "6")
            Assert.Equal("603", Ctl(frm, "TextBox1").Text)
        End Using
        Assert.Equal(602, Contar("SELECT NUMINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 97301 AND CODCAJA = 973"))
        Assert.Equal(602, Contar("SELECT ULTIMO FROM DETPC WHERE IP = @IP AND CODCOMPROBANTE = 6", "@IP", Ip))
    End Sub
    ' Runs a screen action that opens the search dialog: picks the row of code "cod" with Enter.
    Private Shared Sub BuscarYElegir(ByVal accion As Action, ByVal cod As Long, ByVal titulo As String)
        Dim hecho As Boolean = False
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If d.Visible AndAlso Not hecho AndAlso d.Text = titulo Then
                                               hecho = True
                                               Dim grilla = d.Controls.OfType(Of DataGridView)().First()
                                               grilla.CurrentCell = grilla.Rows.Cast(Of DataGridViewRow)().First(Function(f) CStr(f.Cells("CODIGO").Value) = CStr(cod)).Cells("NUMCODIGO")
                                               d.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {New KeyEventArgs(Keys.Enter)})
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        Assert.True(hecho, titulo & " no se abrió")
    End Sub

    ' A payment out of cash box 973, today, of concept 16 in cash; returns its CODEGRESO.
    Private Shared Function GrabarEgreso(ByVal frm As CajaEgreso, ByVal importe As Decimal, ByVal obs As String) As Long
        Dim hoy As String = Today.ToString("dd/MM/yyyy")
        Clic(frm, "cmdNuevo")
        Ctl(frm, "TextBox2").Tag = 16 : Ctl(frm, "TextBox2").Text = "16"
        Ctl(frm, "Fecha1").Text = hoy : Ctl(frm, "Fecha2").Text = hoy
        Escribir(frm, "TextBox8", "1")
        Monto(frm, "TxtMoneda3").TextoSQL(importe)
        Ctl(frm, "TextBox6").Text = obs
        Clic(frm, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Popup(frm))
        Return CLng(Filas("SELECT MAX(CODEGRESO) FROM PRESTAMOCAJAEGRESO WHERE CODCAJA = 973 AND OBSERVACION = @O", "@O", obs).Rows(0)(0))
    End Function

    Private Shared Function AbrirEgreso() As CajaEgreso
        Dim frm As New CajaEgreso
        Ctl(frm, "Label19").Tag = 973 : Ctl(frm, "Label20").Tag = 1
        Responder(Sub() frm.Show())
        Return frm
    End Function

    <Fact>
    Public Sub EgresoNavegaYBuscaLosPagosDeLaCaja()
        Using frm = AbrirEgreso()
            Dim primero As Long = GrabarEgreso(frm, 7000, "EGRESO ASO 1")
            Dim segundo As Long = GrabarEgreso(frm, 8000, "EGRESO ASO 2")
            Clic(frm, "cmdPrimero")
            Assert.Equal({CStr(primero), "EGRESO ASO 1", "7.000"}, {CStr(Ctl(frm, "TextBox1").Tag), Ctl(frm, "TextBox6").Text, Ctl(frm, "TxtMoneda3").Text})
            Clic(frm, "cmdSiguiente")
            Assert.Equal({CStr(segundo), "EGRESO ASO 2"}, {CStr(Ctl(frm, "TextBox1").Tag), Ctl(frm, "TextBox6").Text})
            Clic(frm, "cmdAnterior")
            Assert.Equal("EGRESO ASO 1", Ctl(frm, "TextBox6").Text)
            Clic(frm, "cmdUltimo")
            Assert.Equal("EGRESO ASO 2", Ctl(frm, "TextBox6").Text)
            BuscarYElegir(Sub() CType(Ctl(frm, "cmdBuscar"), Button).PerformClick(), primero, "Buscar Egreso")
            Assert.Equal({"EGRESO ASO 1", "7.000"}, {Ctl(frm, "TextBox6").Text, Ctl(frm, "TxtMoneda3").Text})
        End Using
    End Sub

    <Fact>
    Public Sub ModificarEgresoCambiaLaObservacion()
        Dim cod As Long
        Using frm = AbrirEgreso()
            cod = GrabarEgreso(frm, 9000, "EGRESO ASO 3")
            Clic(frm, "cmdUltimo")
            Clic(frm, "cmdModificar")
            Ctl(frm, "TextBox6").Text = "EGRESO ASO 3 CORREGIDO"
            Clic(frm, "cmdGrabar")
            Assert.Equal("Registro Modificado", Popup(frm))
        End Using
        Dim fila = Filas("SELECT OBSERVACION, IMPORTE, CODCONCEPTO FROM PRESTAMOCAJAEGRESO WHERE CODEGRESO = @C", "@C", cod)
        Assert.Equal({"EGRESO ASO 3 CORREGIDO", "9000", "16"}, {CStr(fila.Rows(0)(0)).Trim, CStr(CInt(fila.Rows(0)(1))), CStr(CInt(fila.Rows(0)(2)))})
    End Sub

    ' A member's purchase order 97301 (supplier 97301) in three instalments of 100.000; the first is paid.
    Private Shared Sub CrearOrden()
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, NUMPROVEEDOR, NOMBRE, APELLIDO, ELIMINADO, CODEMPRESA) VALUES (97301, '97301', '', 'CASA ASO', 0, 1)")
        Ejecutar("INSERT INTO ORDENUTILIZADA (CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTE, CANTCUOTA, ELIMINADO, CODEMPRESA) VALUES (97301, 97301, 97301, 300000, 3, 0, 1)")
        For cuota = 1 To 3
            Ejecutar("INSERT INTO ORDENUTILIZADADET (CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTECUOTA, SALDOCUOTA, CUOTA, CODEMPRESA) VALUES (97301, 97301, 97301, 100000, @S, @C, 1)",
                     "@S", If(cuota = 1, 0, 100000), "@C", cuota)
        Next
    End Sub

    ' The member's purchase order instalment is found with the search, taken into the receipt and
    ' paid: the instalment's balance goes to 0 and the payment is recorded against the order.
    <Fact>
    Public Sub CobraLaCuotaDeLaOrdenDeCompraDelSocio()
        CrearOrden()
        Using frm As New IngresoASO
            NuevoAso(frm, "97301")
            Escribir(frm, "TextBox4", "4")
            Assert.True(Ctl(frm, "Panel4").Visible)
            BuscarYElegir(Sub() Llamar(frm, "TextBox12_KeyPress", Ctl(frm, "TextBox12"), New KeyPressEventArgs("*"c)), 2, "Buscar Ordenes de Compra")
            Llamar(frm, "TextBox12_Validated", Ctl(frm, "TextBox12"), EventArgs.Empty)
            Assert.Equal({"200.000", "100.000", "2", "2"}, {Ctl(frm, "TxtMoneda11").Text, Ctl(frm, "TxtMoneda13").Text, Ctl(frm, "TxtMoneda16").Text, Ctl(frm, "TxtMoneda17").Text})
            CType(Ctl(frm, "cmdaceptar"), Button).PerformClick()
            Assert.Equal("100.000", Ctl(frm, "TxtMoneda5").Text)
            Assert.StartsWith("ORD.COMPRA Nº 97301 CUOTA 2 HASTA 2/3", Ctl(frm, "TextBox5").Text)
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            Cobro(frm)
            Clic(frm, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Popup(frm))
            Dim cab = Filas("SELECT CODINGRESO, CODCOMPROBANTE, IMPORTE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCAJA = 973 AND CODCLIENTE = 97301")
            Assert.Equal({"1", "100000"}, {CStr(CInt(cab.Rows(0)(1))), CStr(CInt(cab.Rows(0)(2)))})
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO = @C AND CODCONCEPTO = 4 AND NROCUOTA = 2 AND CODPROVEEDOR = 97301", "@C", cab.Rows(0)(0)))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM ORDENUTILIZADAPAGO WHERE NROORDEN = 97301 AND CUOTA = 2 AND IMPORTECUOTA = 100000"))
            Assert.Equal({0D, 0D, 100000D}, SaldosOrden())
            ' Deleting the receipt gives the instalment back.
            Clic(frm, "cmdUltimo")
            Clic(frm, "cmdEliminar")
            Assert.Equal("Registro Eliminado", Popup(frm))
        End Using
        Assert.Equal({0D, 100000D, 100000D}, SaldosOrden())
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM ORDENUTILIZADAPAGO WHERE NROORDEN = 97301"))
    End Sub

    ' Paying 90.000 of an instalment of 100.000 leaves 10.000 as the order's balance.
    <Fact>
    Public Sub ParteDeLaCuotaDeLaOrdenDejaSuSaldo()
        CrearOrden()
        Using frm As New IngresoASO
            NuevoAso(frm, "97301")
            Escribir(frm, "TextBox4", "4")
            BuscarYElegir(Sub() Llamar(frm, "TextBox12_KeyPress", Ctl(frm, "TextBox12"), New KeyPressEventArgs("*"c)), 2, "Buscar Ordenes de Compra")
            Llamar(frm, "TextBox12_Validated", Ctl(frm, "TextBox12"), EventArgs.Empty)
            Monto(frm, "TxtMoneda13").TextoSQL(90000)
            CType(Ctl(frm, "cmdaceptar"), Button).PerformClick()
            Assert.Equal("10000", frm.SALDO_ORDEN)
        End Using
    End Sub

    Private Shared Function SaldosOrden() As Decimal()
        Return Filas("SELECT SALDOCUOTA FROM ORDENUTILIZADADET WHERE NROORDEN = 97301 ORDER BY CUOTA").Rows.Cast(Of DataRow)().Select(Function(f) CDec(f(0))).ToArray()
    End Function
    ' Paying out a member's loan keeps its administrative costs, invoiced at the station; the
    ' payout shown prints that invoice on the station's invoice printer (ASOPRN, not installed,
    ' so the report stand-in refuses it by that name).
    <Fact>
    Public Sub EgresoDeUnPrestamoFacturaLosGastosYLosImprime()
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, CAPITAL, INTERES, SEGURO, " &
                 "SALDOCAPITAL, SALDOINTERES, SALDOSEGURO, GASTOSADMINISTRATIVOS, CODSUCURSAL, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) " &
                 "VALUES (97301, 97301, 97301, 1, 1, 1, 3, 500000, 30000, 0, 500000, 30000, 0, 11000, 1, 1, 0, 1)")
        Ejecutar("UPDATE DETPC SET ULTIMO = 700, IMPRESORA = 'ASOPRN' WHERE IP = @IP AND CODCOMPROBANTE = 6", "@IP", Ip)
        Using frm = AbrirEgreso()
            Clic(frm, "cmdNuevo")
            Ctl(frm, "TextBox2").Tag = 16 : Ctl(frm, "TextBox2").Text = "16"
            Escribir(frm, "TextBox4", "97301")
            Assert.Equal({"11.000", "489.000"}, {Ctl(frm, "TxtMoneda4").Text, Ctl(frm, "TxtMoneda3").Text})
            Escribir(frm, "TextBox8", "1")
            Ctl(frm, "TextBox6").Text = "EGRESO ASO PRESTAMO"
            Clic(frm, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Popup(frm))
            Dim cod As Long = CLng(Filas("SELECT CODEGRESO FROM PRESTAMOCAJAEGRESO WHERE CODCAJA = 973 AND CODPRESTAMOPER = 97301").Rows(0)(0))
            Assert.Equal(CStr(cod), CStr(Ctl(frm, "TextBox1").Tag))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOVENTAS WHERE CODEGRESO = @C AND CODCLIENTE = 97301", "@C", cod))
            Assert.Equal(701, Contar("SELECT ULTIMO FROM DETPC WHERE IP = @IP AND CODCOMPROBANTE = 6", "@IP", Ip))
            Dim boton = CType(Ctl(frm, "cmdImprimir"), Button)
            Assert.True(boton.Enabled)
            Dim ex As Exception = Nothing
            Responder(Sub()
                          Try
                              boton.PerformClick()
                          Catch e As InvalidOperationException
                              ex = e
                          End Try
                      End Sub)
            Assert.Contains("no se imprimió", ex.Message)
            Assert.Equal("ASOPRN", Principal.reporte.PrintOptions.PrinterName)
            Dim datos = CType(Principal.reporte.GetType().GetProperty("Datos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Principal.reporte), DataSet)
            Assert.EndsWith("0000701", CStr(datos.Tables("Cabecera").Rows(0)("Campo5")))
            Dim linea As DataRow = datos.Tables("Detalle").Rows(0)
            Assert.Equal({"GASTOS ADMINISTRATIVOS", "11000"}, {CStr(linea("Campo2")), CStr(CInt(linea("Numero2")))})
        End Using
    End Sub
    ' The member's charge of a social event is found with the search and paid: its balance goes to 0.
    <Fact>
    Public Sub CobraElEventoSocialDelSocio()
        Ejecutar("INSERT INTO EVENTOSOCIAL (CODEVENTO, NUMEVENTO, DESEVENTO, CODEMPRESA) VALUES (97301, '97301', 'CENA ASO', 1)")
        Ejecutar("INSERT INTO EVENTOSOCIALCOBRO (CODCLIENTE, CODEVENTO, NUMERO, IMPORTE, SALDO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (97301, 97301, 1, 45000, 45000, '2026-02-01', 1)")
        Using frm As New IngresoASO
            NuevoAso(frm, "97301")
            Escribir(frm, "TextBox4", "7")
            BuscarYElegir(Sub() Llamar(frm, "TextBox15_KeyPress", Ctl(frm, "TextBox15"), New KeyPressEventArgs("*"c)), 97301, "Buscar Evento Social")
            Llamar(frm, "TextBox15_Validated", Ctl(frm, "TextBox15"), EventArgs.Empty)
            Assert.Equal({"CENA ASO", "45.000"}, {Ctl(frm, "Label49").Text, Ctl(frm, "TxtMoneda15").Text})
            CType(Ctl(frm, "cmdaceptarEvento"), Button).PerformClick()
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            Assert.Equal("45.000", Ctl(frm, "Label7").Text)
            Cobro(frm)
            Clic(frm, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Popup(frm))
        End Using
        Assert.Equal(0D, CDec(Filas("SELECT SALDO FROM EVENTOSOCIALCOBRO WHERE CODCLIENTE = 97301 AND CODEVENTO = 97301").Rows(0)(0)))
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PAGOASO WHERE CODCLIENTE = 97301 AND CODCONCEPTO = 7 AND SEGEVE = 97301 AND IMPORTE = 45000"))
    End Sub
    ' A payment out needs an amount and can't be dated after today.
    <Fact>
    Public Sub EgresoRechazaImporteCeroYFechaFutura()
        Using frm = AbrirEgreso()
            Clic(frm, "cmdNuevo")
            Ctl(frm, "TextBox2").Tag = 16 : Ctl(frm, "TextBox2").Text = "16"
            Escribir(frm, "TextBox8", "1")
            Monto(frm, "TxtMoneda3").TextoSQL(0)
            Clic(frm, "cmdGrabar")
            Assert.Equal("El importe debe ser mayor a cero", Popup(frm))
            Monto(frm, "TxtMoneda3").TextoSQL(5000)
            Ctl(frm, "Fecha1").Text = Today.AddDays(1).ToString("dd/MM/yyyy")
            Clic(frm, "cmdGrabar")
            Assert.Equal("Atención.!!! No puede ingresar movimientos con fecha mayor a la del día!", Popup(frm))
            Assert.True(CType(Ctl(frm, "cmdGrabar"), Button).Enabled)
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAEGRESO WHERE CODCAJA = 973"))
    End Sub
    ' A receipt with an invoiced concept (membership fee) and a receipt concept (the member's
    ' insurance, taken from its panel) is saved as an invoice and a receipt, each paid its share.
    <Fact>
    Public Sub CuotaYSeguroSeGrabanComoFacturaYRecibo()
        Ejecutar("INSERT INTO SEGURO (CODSEGURO, NUMSEGURO, DESSEGURO, CODEMPRESA) VALUES (97301, '97301', 'SEGURO ASO', 1)")
        Ejecutar("INSERT INTO SEGUROCOBRO (CODCLIENTE, CODSEGURO, MONCUO, ACTIVO, FECENT, FECVEN, CODEMPRESA) VALUES (97301, 97301, 25000, 1, '2026-01-01', '2026-12-31', 1)")
        Using frm As New IngresoASO
            NuevoAso(frm, "97301")
            Linea(frm, "6", 30000, "CUOTA")
            Escribir(frm, "TextBox4", "5")
            Escribir(frm, "TextBox14", "97301")
            Assert.Equal({"SEGURO ASO", "25.000"}, {Ctl(frm, "Label44").Text, Ctl(frm, "TxtMoneda14").Text})
            CType(Ctl(frm, "cmdaceptarSeguro"), Button).PerformClick()
            Llamar(frm, "LinkAgregarDetalle_LinkClicked", Nothing, Nothing)
            Assert.Equal("55.000", Ctl(frm, "Label7").Text)
            Cobro(frm, 60000)
            Assert.Equal("5.000", Ctl(frm, "Label9").Text)
            Clic(frm, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Popup(frm))
            Dim cab = Filas("SELECT C.CODCOMPROBANTE, C.IMPORTE, F.IMPORTE FROM PRESTAMOCAJAINGRESOCAB C INNER JOIN PRESTAMOCAJAINGFORCOB F ON C.CODINGRESO = F.CODINGRESO " &
                            "WHERE C.CODCAJA = 973 AND C.CODCLIENTE = 97301 ORDER BY C.CODCOMPROBANTE")
            Assert.Equal({"1 25000 25000", "6 30000 30000"}, cab.Rows.Cast(Of DataRow)().Select(Function(f) CInt(f(0)) & " " & CInt(f(1)) & " " & CInt(f(2))).ToArray())
            ' Both are number 1: deleting the receipt leaves the invoice's payment rows.
            Assert.Equal(2, Contar("SELECT COUNT(*) FROM PAGOASO WHERE CODCLIENTE = 97301 AND NUMCOMPROBANTE = 1"))
            Clic(frm, "cmdUltimo")
            Assert.Equal("1", CStr(CInt(Ctl(frm, "TextBox8").Tag)))
            Clic(frm, "cmdEliminar")
            Assert.Equal("Registro Eliminado", Popup(frm))
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PAGOASO WHERE CODCLIENTE = 97301 AND CODCOMPROBANTE = 1"))
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PAGOASO WHERE CODCLIENTE = 97301 AND CODCOMPROBANTE = 6"))
    End Sub

    ' The fee comes as SQL number text ("1100.00", TxtMonedaBase); the invoice of the payout carries
    ' its net 1000 and tax 100 (one eleventh), whatever the culture.
    <Fact>
    Public Sub EgresoConDecimalesFacturaNetoEIvaDeLaRetencion()
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, CAPITAL, INTERES, SEGURO, " &
                 "SALDOCAPITAL, SALDOINTERES, SALDOSEGURO, GASTOSADMINISTRATIVOS, CODSUCURSAL, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) " &
                 "VALUES (97301, 97301, 97301, 1, 1, 1, 3, 500000, 30000, 0, 500000, 30000, 0, 1100, 1, 1, 0, 1)")
        Dim hoy As String = Today.ToString("dd/MM/yyyy")
        Assert.True(New sentCajaEgreso.CajaEgreso().Insertar("1", hoy, hoy, 973, 1, 1, 1, "1", "1", 16, "0", "0", "97301", "100000.00", "1100.00",
                                                             "EGRESO DECIMALES", New DataTable, 1, 1, 1, "12", "6", "1", "001", Ip, 2))
        Dim venta As DataRow = Filas("SELECT TOTALGRAVADA, TOTALIVA FROM PRESTAMOVENTAS WHERE CODCLIENTE = 97301").Rows(0)
        Assert.Equal({1000D, 100D}, {CDec(venta("TOTALGRAVADA")), CDec(venta("TOTALIVA"))})
    End Sub

End Class
