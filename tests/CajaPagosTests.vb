Imports System.Reflection
Imports Prestamos

''' <summary>
''' Cash-desk screens, part 2, driven through their own handlers: the contribution, event and
''' insurance runs (Aporte, Evento, SeguroMedico), the payroll payments (frmPagoAutomatico,
''' frmPagoAutomaticoCaja), the payment order (OrdenPago), the issued orders (OrdenEmitida), the
''' contribution withdrawal (AporteRetiro), Paganzas1, the AquíPago exports, the frmCajero
''' prompt and the cashier's menu items. Rows of their own: clients 97001-97003 (97003 inactive),
''' cargo 97, supplier, sheet, loan and purchase 97001, insurance, event and form of payment 97.
''' </summary>
Public Class CajaPagosTests
    Implements IDisposable

    ' The voucher counters the screens advance, put back afterwards.
    Private ReadOnly contadores As DataTable = Filas("SELECT IP, CODCOMPROBANTE, ULTIMO FROM DETPC")

    Public Sub New()
        Funcion.MdBuscador.CodigoEmpresa = 1
        Principal.EmpCodigo = 1 : Principal.SucCodigo = 1 : Principal.UsuCodigo = 1 : Principal.IpMaquina = "127.0.0.1"
        Limpiar()
        For Each cod In {97001, 97002, 97003}
            Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, APORTE, CODCARGO, ACTIVO, ELIMINADO, CODEMPRESA) " &
                     "VALUES (@C, @N, 'ANA', 'PRUEBA', @A, 97, @ACT, 0, 1)", "@C", cod, "@N", CStr(cod), "@A", cod - 96000, "@ACT", If(cod = 97003, 0, 1))
        Next
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, NUMPROVEEDOR, NOMBRE, APELLIDO, CODEMPRESA) VALUES (97001, '97001', 'CASA', 'COMERCIAL S7', 1)")
        Ejecutar("UPDATE PRESTAMOCLIENTE SET FECHAINGRESO = '2001-02-03' WHERE CODCLIENTE BETWEEN 97001 AND 97003")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
        For Each r As DataRow In contadores.Rows
            Ejecutar("UPDATE DETPC SET ULTIMO = @U WHERE IP = @IP AND CODCOMPROBANTE = @C", "@U", r("ULTIMO"), "@IP", r("IP"), "@C", r("CODCOMPROBANTE"))
        Next
    End Sub

    Private Shared Sub Limpiar()
        Ejecutar("DELETE FROM APORTE WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Ejecutar("DELETE FROM PRESTAMOCLIENTE WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Ejecutar("DELETE FROM ORDENEMITIDA WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Ejecutar("DELETE FROM PROVEEDOR WHERE CODPROVEEDOR = 97001")
        Ejecutar("DELETE FROM PLANILLA WHERE CODPLANILLA = 97001")
        Ejecutar("DELETE FROM EVENTOSOCIALCOBRO WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Ejecutar("DELETE FROM SEGUROCOBRO WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Ejecutar("DELETE FROM SEGURO WHERE CODSEGURO = 97")
        Ejecutar("DELETE FROM APORTERETIRO WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Ejecutar("DELETE FROM PRESTAMOCOBRO WHERE CODPRESTAMO = 97001")
        Ejecutar("DELETE FROM PRESTAMODETALLE WHERE CODPRESTAMO = 97001")
        Ejecutar("DELETE FROM PRESTAMOCABECERA WHERE CODPRESTAMO = 97001")
        For Each tabla In {"PRESTAMOCAJAINGRESODET", "PRESTAMOCAJAINGFORCOB"}
            Ejecutar("DELETE FROM " & tabla & " WHERE CODINGRESO IN (SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE BETWEEN 97001 AND 97003)")
        Next
        Ejecutar("DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODCLIENTE BETWEEN 97001 AND 97003)")
        For Each tabla In {"PRESTAMOCAJAINGRESOCAB", "PRESTAMOVENTAS", "PAGOASO"}
            Ejecutar("DELETE FROM " & tabla & " WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Next
        Ejecutar("DELETE FROM EVENTOSOCIAL WHERE CODEVENTO = 97")
        Ejecutar("DELETE FROM MOVIASIENTOMOVI WHERE CODPAGANZAS IN (SELECT CODPAGANZAS FROM PAGANZAS WHERE CODPROVEEDOR = 97001)")
        Ejecutar("DELETE FROM FACTURAPAGOAFECTADA WHERE CODCOMPRA = 97001")
        Ejecutar("DELETE FROM FACTURAPAGAR WHERE CODCOMPRA = 97001")
        Ejecutar("DELETE FROM COMPRAS WHERE CODCOMPRA = 97001")
        Ejecutar("DELETE FROM PAGANZAS WHERE CODPROVEEDOR = 97001")
        Ejecutar("DELETE FROM TIPOPAGO WHERE CODTIPOPAGO = 97")
        Ejecutar("DELETE FROM ORDENPAGO WHERE CODPLANILLA = 97001")
        Ejecutar("DELETE FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO IN (SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODPROVEEDOR = 97001)")
        Ejecutar("DELETE FROM PRESTAMOCAJAINGFORCOB WHERE CODINGRESO IN (SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODPROVEEDOR = 97001)")
        Ejecutar("DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODPROVEEDOR = 97001)")
        Ejecutar("DELETE FROM PRESTAMOVENTAS WHERE CODPROVEEDOR = 97001")
        Ejecutar("DELETE FROM PRESTAMOCAJAINGRESOCAB WHERE CODPROVEEDOR = 97001")
        Ejecutar("DELETE FROM PRESTAMOCAJACAJERO WHERE CODCAJERO = 97")
        Ejecutar("DELETE FROM PRESTAMOCAJERO WHERE CODCAJERO = 97")
    End Sub

    ' Runs a screen action, answering every message box it opens (Yes where asked) and
    ' returning their texts.
    Private Shared Function Responder(ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.Yes) As List(Of String)
        Dim textos As New List(Of String)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.GetType().Name = "frmMensaje" Then f.DialogResult = DialogResult.Yes
                                           If f.GetType().Name.Contains("MessageBox") Then
                                               Dim campo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                               textos.Add(If(campo Is Nothing, f.Text, CStr(campo.GetValue(f))))
                                               f.DialogResult = respuesta
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        Return textos
    End Function

    ' Runs a screen action that opens the search dialog titled "titulo" and picks in it the row
    ' that the filter "texto" leaves first.
    Private Shared Sub Elegir(ByVal titulo As String, ByVal texto As String, ByVal accion As Action)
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
            accion()
        End Using
    End Sub

    Private Shared Sub Llamar(ByVal frm As Form, ByVal metodo As String, ParamArray args() As Object)
        frm.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(frm, args)
    End Sub

    <Fact>
    Public Sub GenerarAportesChargesEachActiveClientOnce()
        Using frm As New Aporte
            frm.Show()
            Ctl(frm, "TextBox1").Text = "97001" : Ctl(frm, "TextBox2").Text = "97003"
            Ctl(frm, "TextBox3").Text = "97" : Ctl(frm, "TextBox4").Text = "97"
            Ctl(frm, "TextBox5").Text = "S7AP" : Ctl(frm, "TextBox6").Text = "3" : Ctl(frm, "TextBox7").Text = "2026"
            Ctl(frm, "Fecha3").Text = "01/03/2026"
            Dim avisos = Responder(Sub() CType(Ctl(frm, "cmdGenerar"), Button).PerformClick())
            Assert.Contains(avisos, Function(t) t.Contains("2 aportes"))
            Dim dt = Filas("SELECT CODCLIENTE, IMPORTE, SALDO, MES, ANNO, OBSERVACION FROM APORTE WHERE CODCLIENTE BETWEEN 97001 AND 97003 ORDER BY CODCLIENTE")
            Assert.Equal(2, dt.Rows.Count)
            Assert.Equal(1001D, CDec(dt.Rows(0)("IMPORTE")))
            Assert.Equal(1002D, CDec(dt.Rows(1)("SALDO")))
            Assert.Equal(3, CInt(dt.Rows(0)("MES")))
            Assert.Equal(2026, CInt(dt.Rows(0)("ANNO")))
            Assert.Equal("APORTE 03/2026", CStr(dt.Rows(0)("OBSERVACION")))
            ' A second run for the same month finds nobody left to charge.
            avisos = Responder(Sub() CType(Ctl(frm, "cmdGenerar"), Button).PerformClick())
            Assert.Contains(avisos, Function(t) t.Contains("No Existen aportes"))
            Assert.Equal(2, Contar("SELECT COUNT(*) FROM APORTE WHERE CODCLIENTE BETWEEN 97001 AND 97003"))
        End Using
    End Sub
    <Fact>
    Public Sub GenerarAportesRefusesABackwardRangeAndAMonthOver12()
        Using frm As New Aporte
            frm.Show()
            Ctl(frm, "TextBox1").Text = "97003" : Ctl(frm, "TextBox2").Text = "97001"
            Ctl(frm, "TextBox5").Text = "S7AP" : Ctl(frm, "TextBox6").Text = "3"
            Dim avisos = Responder(Sub() CType(Ctl(frm, "cmdGenerar"), Button).PerformClick())
            Assert.Equal({"El Hasta no puede ser menor al desde. Favor Verifique...."}, avisos)
            Ctl(frm, "TextBox1").Text = "97001" : Ctl(frm, "TextBox2").Text = "97003" : Ctl(frm, "TextBox6").Text = "13"
            avisos = Responder(Sub() CType(Ctl(frm, "cmdGenerar"), Button).PerformClick())
            Assert.Equal({"El Mes no puede ser mayor a 12"}, avisos)
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM APORTE WHERE CODCLIENTE BETWEEN 97001 AND 97003"))
    End Sub

    <Fact>
    Public Sub LevantaAquiPagoExportsTheClientsOfTheDateRange()
        Dim carpeta = IO.Path.Combine(IO.Path.GetTempPath(), "s7aquipago")
        If IO.Directory.Exists(carpeta) Then IO.Directory.Delete(carpeta, True)
        IO.Directory.CreateDirectory(carpeta)
        Using frm As New LevantaAquiPago
            frm.Show()
            Ctl(frm, "TextBox1").Text = "001" : Ctl(frm, "TextBox2").Text = "001"
            Ctl(frm, "Fecha1").Text = "03/02/2001" : Ctl(frm, "Fecha2").Text = "03/02/2001"
            Dim avisos = Responder(Sub() CType(Ctl(frm, "Button1"), Button).PerformClick())
            Assert.Contains(avisos, Function(t) t.Contains("Se ha cargado 3 registro(s)"))
            Ctl(frm, "TextBox3").Text = carpeta
            avisos = Responder(Sub() CType(Ctl(frm, "cmdMostrar"), Button).PerformClick())
            Assert.Contains(avisos, Function(t) t.Contains("Se han exportado los 3"))
        End Using
        Dim archivo = IO.Directory.GetFiles(carpeta, "Clientes_*.txt").Single()
        Dim lineas = IO.File.ReadAllLines(archivo)
        Assert.Equal(Date.Today.ToString("yyyyMMdd") & ";3;", lineas(0))
        Assert.Equal({"97001';'ANA PRUEBA';'S'", "97002';'ANA PRUEBA';'S'", "97003';'ANA PRUEBA';'N'"}, lineas.Skip(1).OrderBy(Function(l) l).ToArray())
        ' The exported clients are marked as sent.
        Assert.Equal(3, Contar("SELECT COUNT(*) FROM PRESTAMOCLIENTE WHERE CODCLIENTE BETWEEN 97001 AND 97003 AND AQUIPAGO = 1"))
    End Sub
    <Fact>
    Public Sub OrdenEmitidaIssuesAnOrderAndDeletesIt()
        Using frm As New OrdenEmitida
            frm.Show()
            CType(Ctl(frm, "cmdNuevo"), Button).PerformClick()
            Dim numero = Ctl(frm, "TextBox1").Text
            Assert.True(Val(numero) > 0)
            Ctl(frm, "TextBox3").Tag = 97001 : Ctl(frm, "TextBox3").Text = "97001"
            Ctl(frm, "TextBox6").Tag = 97001 : Ctl(frm, "TextBox6").Text = "97001"
            Ctl(frm, "Fecha1").Text = "10/03/2026" : Ctl(frm, "Fecha3").Text = "10/04/2026"
            CType(Ctl(frm, "TxtMoneda1"), TxtMoneda.TxtMoneda).TextoSQL("150000")
            Dim avisos = Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick(), DialogResult.No)
            Assert.Contains(avisos, Function(t) t.Contains("Registro guardado correctamente"))
            Dim dt = Filas("SELECT NROORDEN, IMPORTE, CODPROVEEDOR, FECHAEMI FROM ORDENEMITIDA WHERE CODCLIENTE = 97001")
            Assert.Equal(1, dt.Rows.Count)
            Assert.Equal(CInt(numero), CInt(dt.Rows(0)("NROORDEN")))
            Assert.Equal(150000D, CDec(dt.Rows(0)("IMPORTE")))
            Assert.Equal(New Date(2026, 3, 10), CDate(dt.Rows(0)("FECHAEMI")))
            ' After the insert the screen shows the new order; Eliminar removes it.
            Assert.Equal(numero, Ctl(frm, "TextBox1").Text.Trim)
            ' Reporte shows the voucher of the order on screen.
            CType(Ctl(frm, "cmdReporte"), Button).PerformClick()
            Dim detalle = CType(Principal.Ver.Controls.Find("Detalle", True).Single(), DataGridView)
            Assert.Equal(1, detalle.Rows.Count)
            Assert.Contains(detalle.Rows(0).Cells.Cast(Of DataGridViewCell)(), Function(c) CStr(c.Value).Contains("COMERCIAL S7"))
            Principal.Ver.Close()
            avisos = Responder(Sub() CType(Ctl(frm, "cmdEliminar"), Button).PerformClick())
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM ORDENEMITIDA WHERE CODCLIENTE = 97001"))
        End Using
    End Sub
    ' Ordenes Emitidas, a dialog, closes on the order it shows. Mono validated every field of
    ' a closing dialog (.NET none), and the shown order's bound amount refused its own text "150.000".
    <Fact>
    Public Sub OrdenEmitidaShownInItsDialogCloses()
        Dim intentada, cerrada As Boolean
        Using frm As New OrdenEmitida, reloj As New Timer With {.Interval = 300}
            AddHandler reloj.Tick, Sub()
                                       reloj.Stop()
                                       ' A dialog that stayed open is let go.
                                       If intentada Then frm.DialogResult = DialogResult.Cancel : Exit Sub
                                       intentada = True
                                       CType(Ctl(frm, "cmdNuevo"), Button).PerformClick()
                                       Ctl(frm, "TextBox3").Tag = 97001 : Ctl(frm, "TextBox3").Text = "97001"
                                       Ctl(frm, "TextBox6").Tag = 97001 : Ctl(frm, "TextBox6").Text = "97001"
                                       CType(Ctl(frm, "TxtMoneda1"), TxtMoneda.TxtMoneda).TextoSQL("150000")
                                       Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick(), DialogResult.No)
                                       Assert.Equal("150.000", Ctl(frm, "TxtMoneda1").Text)
                                       frm.Close()
                                       cerrada = Not frm.Visible
                                       reloj.Start()
                                   End Sub
            reloj.Start()
            frm.ShowDialog()
            reloj.Stop()
        End Using
        Assert.True(cerrada)
    End Sub
    ' Closing the empty Paganzas validates only the field with the focus, as .NET does. Mono
    ' validated every field, and the payment order's check read the cleared supplier ("") as a number.
    <Fact>
    Public Sub PaganzasClosesEmpty()
        Principal.MONEDA1 = "1"
        Dim fallos As New List(Of Exception)
        Dim anotar As Threading.ThreadExceptionEventHandler = Sub(o, e) fallos.Add(e.Exception)
        AddHandler Application.ThreadException, anotar
        Try
            Using mdi As New Form With {.IsMdiContainer = True}
                mdi.Show()
                Dim frm As New Paganzas1
                Responder(Sub() Principal.AbreForm(frm))
                Responder(Sub() frm.Close())
                Assert.Empty(fallos)
                Assert.True(frm.IsDisposed)
            End Using
        Finally
            RemoveHandler Application.ThreadException, anotar
        End Try
    End Sub
    <Fact>
    Public Sub OrdenPagoTakesTheSheetRefusesASecondOrderAndShowsIt()
        Ejecutar("INSERT INTO PLANILLA (CODPLANILLA, CODCOMPROBANTE, CODPROVEEDOR, NUMPLANILLA, FECHAPLANILLA, CODMONEDA, CODSUCURSAL, COTIZACION1, COTIZACION2, TOTALFACTURAS, TOTALCOMISION, TOTALPLANILLA, CODEMPRESA) " &
                 "VALUES (97001, 6, 97001, 97001, '2026-03-10', 1, 1, 1, 1, 500000, 25000, 475000, 1)")
        Dim ultimo = CLng(Filas("SELECT ULTIMO FROM DETPC WHERE IP = '002' AND CODCOMPROBANTE = 6 AND CODSUCURSAL = 1").Rows(0)(0))
        Using frm As New OrdenPago
            frm.Show()
            Ctl(frm, "TextBox11").Tag = 97001 : Ctl(frm, "TextBox11").Text = "97001"
            Llamar(frm, "TextBox11_Validated", frm, EventArgs.Empty)
            Assert.Equal("97001", Ctl(frm, "TextBox3").Text)
            Assert.Equal("COMERCIAL S7", Ctl(frm, "Label9").Text.Trim)
            Assert.Equal("10/03/2026", Ctl(frm, "Fecha1").Text)
            Assert.Equal(500000D, CDec(CType(Ctl(frm, "TxtMoneda3"), TxtMoneda.TxtMoneda).TxtMonedaBase))
            Assert.Equal("001002" & CStr(ultimo + 1).PadLeft(7, "0"c), Ctl(frm, "TextBox12").Text)
            Assert.Equal("PAGOS A CASAS COMERCIALES", Ctl(frm, "TextBox9").Text)

            ' Once an order exists for the sheet, the sheet is refused and cleared.
            Ejecutar("INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, FECORDEN, CONCEPTO, IMPORTE, CODEMPRESA, ESTADO, CODPLANILLA) " &
                     "VALUES (97001, 1, 97001, 1, '2026-03-11', 'PAGOS A CASAS COMERCIALES', 25000, 1, 1, 97001)")
            Dim avisos = Responder(Sub() Llamar(frm, "TextBox11_Validated", frm, EventArgs.Empty))
            Assert.Contains(avisos, Function(t) t.Contains("Ya se genero una orden de pago"))
            Assert.Equal("", Ctl(frm, "TextBox11").Text)

            ' The report shows the order of the number typed.
            Ctl(frm, "TextBox1").Text = "97001"
            CType(Ctl(frm, "cmdReporte"), Button).PerformClick()
            Dim detalle = CType(Principal.Ver.Controls.Find("Detalle", True).Single(), DataGridView)
            Assert.Equal(1, detalle.Rows.Count)
            Assert.Equal("97001", CStr(detalle.Rows(0).Cells(0).Value))
            Principal.Ver.Close()
        End Using
    End Sub
    ' Nuevo takes the sheet and Grabar saves its order; the list (Último) and Buscar show it again,
    ' Modificar rewrites its date and Eliminar takes it away with the receipt and sale it made.
    <Fact>
    Public Sub OrdenPagoGrabarSavesTheOrderForTheSheet()
        Ejecutar("INSERT INTO PLANILLA (CODPLANILLA, CODCOMPROBANTE, CODPROVEEDOR, NUMPLANILLA, FECHAPLANILLA, CODMONEDA, CODSUCURSAL, COTIZACION1, COTIZACION2, TOTALFACTURAS, TOTALCOMISION, TOTALPLANILLA, CODEMPRESA) " &
                 "VALUES (97001, 6, 97001, 97001, '2026-03-10', 1, 1, 1, 1, 500000, 25000, 475000, 1)")
        Using frm As New OrdenPago
            frm.Show()
            Dim clic = Function(boton As String) Responder(Sub() CType(Ctl(frm, boton), Button).PerformClick())
            Ctl(frm, "Label6").Tag = 1 : Ctl(frm, "Label7").Tag = 1
            clic("cmdNuevo")
            Ctl(frm, "TextBox11").Tag = 97001 : Ctl(frm, "TextBox11").Text = "97001"
            Llamar(frm, "TextBox11_Validated", frm, EventArgs.Empty)
            Assert.Contains("Registro guardado correctamente", clic("cmdGrabar"))
            Dim nro = CStr(Filas("SELECT NROORDEN FROM ORDENPAGO WHERE CODPLANILLA = 97001").Rows(0)(0))
            Assert.Equal(nro, Ctl(frm, "TextBox1").Text)
            ' The commission is what the cash desk receives from the supplier.
            Assert.Equal(25000D, CDec(Filas("SELECT IMPORTE FROM PRESTAMOCAJAINGRESOCAB WHERE CODPROVEEDOR = 97001").Rows(0)(0)))

            Llamar(frm, "Limpiar")
            clic("cmdUltimo")
            Assert.Equal({nro, "COMERCIAL S7"}, {Ctl(frm, "TextBox1").Text, Ctl(frm, "Label9").Text})
            Llamar(frm, "Limpiar")
            Elegir("Buscar Orden de Pago", "COMERCIAL S7", Sub() CType(Ctl(frm, "cmdBuscar"), Button).PerformClick())
            Assert.Equal({nro, "10/03/2026"}, {Ctl(frm, "TextBox1").Text, Ctl(frm, "Fecha1").Text})

            clic("cmdModificar")
            Ctl(frm, "Fecha1").Text = "12/03/2026"
            Ctl(frm, "TextBox9").Text = "PAGO DE MARZO"
            Assert.Contains("Registro Modificado", clic("cmdGrabar"))
            Assert.Equal(New Date(2026, 3, 12), CDate(Filas("SELECT FECORDEN FROM ORDENPAGO WHERE CODPLANILLA = 97001").Rows(0)(0)))
            Assert.Equal("PAGO DE MARZO", CStr(Filas("SELECT CONCEPTO FROM ORDENPAGO WHERE CODPLANILLA = 97001").Rows(0)(0)).Trim)

            Assert.Contains("Registro Eliminado", clic("cmdEliminar"))
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM ORDENPAGO WHERE CODPLANILLA = 97001"))
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOVENTAS WHERE CODPROVEEDOR = 97001") + Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGRESOCAB WHERE CODPROVEEDOR = 97001"))
        End Using
    End Sub

    <Fact>
    Public Sub GenerarCuotaDeEventosChargesTheActiveClientsOfTheRange()
        Using frm As New Evento
            frm.Show()
            Ctl(frm, "TextBox1").Text = "97001" : Ctl(frm, "TextBox2").Text = "97003"
            Ctl(frm, "TextBox5").Text = "97" : Ctl(frm, "TextBox6").Text = "50000"
            Ctl(frm, "TextBox7").Tag = 97 : Ctl(frm, "TextBox7").Text = "97"
            Ctl(frm, "Fecha3").Text = "01/03/2026"
            Dim avisos = Responder(Sub() CType(Ctl(frm, "cmdGenerar"), Button).PerformClick())
            Assert.Contains(avisos, Function(t) t.Contains("Registro Genero Correctamente"))
        End Using
        Dim dt = Filas("SELECT CODCLIENTE, CODEVENTO, NUMERO, IMPORTE, SALDO FROM EVENTOSOCIALCOBRO WHERE CODCLIENTE BETWEEN 97001 AND 97003 ORDER BY CODCLIENTE")
        Assert.Equal({97001L, 97002L}, dt.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("CODCLIENTE"))))
        Assert.All(dt.Rows.Cast(Of DataRow)(), Sub(r)
                                                  Assert.Equal(97L, CLng(r("CODEVENTO")))
                                                  Assert.Equal(50000D, CDec(r("IMPORTE")))
                                                  Assert.Equal(50000D, CDec(r("SALDO")))
                                              End Sub)
    End Sub

    <Fact>
    Public Sub CargarSegurosEnrolsTheClientAndRefusesAnEmptyClient()
        Using frm As New SeguroMedico
            frm.Show()
            Dim avisos = Responder(Sub() CType(Ctl(frm, "cmdGenerar"), Button).PerformClick())
            Assert.Contains(avisos, Function(t) t.Contains("Ingrese un Socio"))
            Ctl(frm, "TextBox1").Tag = 97001 : Ctl(frm, "TextBox1").Text = "97001"
            Ctl(frm, "TextBox2").Tag = 97 : Ctl(frm, "TextBox2").Text = "97"
            CType(Ctl(frm, "TxtMoneda1"), TxtMoneda.TxtMoneda).TextoSQL("30000")
            CType(Ctl(frm, "TxtMoneda2"), TxtMoneda.TxtMoneda).TextoSQL("5000")
            CType(Ctl(frm, "CheckBox1"), CheckBox).Checked = True
            Ctl(frm, "Fecha1").Text = "01/03/2026" : Ctl(frm, "Fecha3").Text = "01/03/2027"
            avisos = Responder(Sub() CType(Ctl(frm, "cmdGenerar"), Button).PerformClick())
            Assert.Contains(avisos, Function(t) t.Contains("Registro Genero Correctamente"))
        End Using
        Dim dt = Filas("SELECT CODSEGURO, MONCUO, BONIFI, ACTIVO, FECVEN FROM SEGUROCOBRO WHERE CODCLIENTE = 97001")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(97L, CLng(dt.Rows(0)("CODSEGURO")))
        Assert.Equal(30000D, CDec(dt.Rows(0)("MONCUO")))
        Assert.Equal(5000D, CDec(dt.Rows(0)("BONIFI")))
        Assert.True(CBool(dt.Rows(0)("ACTIVO")))
        Assert.Equal(New Date(2027, 3, 1), CDate(dt.Rows(0)("FECVEN")))
    End Sub
    <Fact>
    Public Sub PagoAutomaticoProcesaAndGrabaOneReceiptPerClient()
        Ejecutar("UPDATE PRESTAMOCLIENTE SET CUOTASOCIAL = 10000 WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Ejecutar("INSERT INTO SEGURO (CODSEGURO, NUMSEGURO, DESSEGURO, CODEMPRESA) VALUES (97, '97', 'SEGURO S7', 1)")
        Ejecutar("INSERT INTO SEGUROCOBRO (CODCLIENTE, CODSEGURO, MONCUO, BONIFI, ACTIVO, FECENT, FECVEN, CODEMPRESA) VALUES (97001, 97, 30000, 0, 1, '2026-01-01', '2026-12-31', 1)")
        Ejecutar("INSERT INTO EVENTOSOCIAL (CODEVENTO, NUMEVENTO, DESEVENTO, CODEMPRESA) VALUES (97, '97', 'EVENTO S7', 1)")
        Ejecutar("INSERT INTO EVENTOSOCIALCOBRO (CODCLIENTE, CODEVENTO, NUMERO, IMPORTE, SALDO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (97002, 97, 97, 50000, 50000, '2026-03-05', 1)")
        Using frm As New frmPagoAutomatico
            frm.Show()
            Ctl(frm, "txtDesdeSocio").Text = "97001" : Ctl(frm, "txtHastaSocio").Text = "97003"
            Ctl(frm, "txtDesdeNivel").Text = "97" : Ctl(frm, "txtDesdeNivel").Tag = 97
            Ctl(frm, "txtHastaNivel").Text = "97" : Ctl(frm, "txtHastaNivel").Tag = 97
            Ctl(frm, "txtFecha").Text = "01/03/2026" : Ctl(frm, "txtfechaproceso").Text = "01/03/2026"
            Ctl(frm, "txtPrimerNroRecibo").Text = "5001"
            Dim avisos = Responder(Sub() CType(Ctl(frm, "btnProcesar"), Button).PerformClick())
            Assert.Contains(avisos, Function(t) t.Contains("Factura Procesadas"))
            Dim dt = CType(GetType(frmPagoAutomatico).GetField("dtDetalle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataTable)
            Dim lineas = dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Format("{0} {1} {2} {3}", r("SOCIO"), r("CONCEPTO"), CDec(r("IMPORTE")), r("NROFACTURA"))).ToArray()
            Assert.Equal({"97001 5 30000 5001", "97001 6 10000 5001", "97002 6 10000 5002", "97002 7 50000 5002"}, lineas)
            Assert.Equal(100000D, CDec(CType(Ctl(frm, "TxtMoneda18"), TxtMoneda.TxtMoneda).TxtMonedaBase))
            Ctl(frm, "Label19").Tag = 1 : Ctl(frm, "Label20").Tag = 1
            avisos = Responder(Sub() CType(Ctl(frm, "btnGrabarImprimir"), Button).PerformClick(), DialogResult.No)
            Assert.Contains(avisos, Function(t) t.Contains("Registro Genero Correctamente"))
            ' One receipt per client with the sum of its lines; the event is paid off.
            Dim recibos = Filas("SELECT CODCLIENTE, NUMINGRESO, IMPORTE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE BETWEEN 97001 AND 97003 ORDER BY CODCLIENTE")
            Assert.Equal({"97001 5001 40000", "97002 5002 60000"}, recibos.Rows.Cast(Of DataRow)().Select(Function(r) String.Format("{0} {1} {2:0}", r(0), r(1), CDec(r(2)))).ToArray())
            Assert.Equal(0D, CDec(Filas("SELECT SALDO FROM EVENTOSOCIALCOBRO WHERE CODCLIENTE = 97002").Rows(0)(0)))
            Assert.Equal(4, Contar("SELECT COUNT(*) FROM PAGOASO WHERE CODCLIENTE BETWEEN 97001 AND 97003"))
        End Using
    End Sub
    ' A range where one client alone has lines (two of them): its receipt keeps the first code and
    ' number, its lines point at it, and it carries the cash box and cashier of the screen.
    <Fact>
    Public Sub PagoAutomaticoGrabaTheOnlyClientOfTheRangeOnItsOwnReceipt()
        Ejecutar("UPDATE PRESTAMOCLIENTE SET CUOTASOCIAL = 10000 WHERE CODCLIENTE = 97001")
        Ejecutar("UPDATE PRESTAMOCLIENTE SET ACTIVO = 0 WHERE CODCLIENTE = 97002")
        Ejecutar("INSERT INTO SEGURO (CODSEGURO, NUMSEGURO, DESSEGURO, CODEMPRESA) VALUES (97, '97', 'SEGURO S7', 1)")
        Ejecutar("INSERT INTO SEGUROCOBRO (CODCLIENTE, CODSEGURO, MONCUO, BONIFI, ACTIVO, FECENT, FECVEN, CODEMPRESA) VALUES (97001, 97, 30000, 0, 1, '2026-01-01', '2026-12-31', 1)")
        Using frm As New frmPagoAutomatico
            frm.Show()
            Ctl(frm, "txtDesdeSocio").Text = "97001" : Ctl(frm, "txtDesdeSocio").Tag = 97001
            Ctl(frm, "txtHastaSocio").Text = "97003" : Ctl(frm, "txtHastaSocio").Tag = 97003
            Ctl(frm, "txtDesdeNivel").Text = "97" : Ctl(frm, "txtDesdeNivel").Tag = 97
            Ctl(frm, "txtHastaNivel").Text = "97" : Ctl(frm, "txtHastaNivel").Tag = 97
            Ctl(frm, "txtFecha").Text = "01/03/2026" : Ctl(frm, "txtfechaproceso").Text = "01/03/2026"
            Ctl(frm, "txtPrimerNroRecibo").Text = "5001"
            Dim avisos = Responder(Sub() CType(Ctl(frm, "btnProcesar"), Button).PerformClick())
            Dim dt = CType(GetType(frmPagoAutomatico).GetField("dtDetalle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataTable)
            Dim lineas = dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Format("{0} {1} {2} {3}", r("SOCIO"), r("CONCEPTO"), CDec(r("IMPORTE")), r("NROFACTURA"))).ToArray()
            Assert.Equal({"97001 5 30000 5001", "97001 6 10000 5001"}, lineas)
            Ctl(frm, "Label19").Tag = 7 : Ctl(frm, "Label20").Tag = 5
            avisos = Responder(Sub() CType(Ctl(frm, "btnGrabarImprimir"), Button).PerformClick(), DialogResult.No)
            Assert.Contains(avisos, Function(t) t.Contains("Registro Genero Correctamente"))
        End Using
        Dim recibo = Filas("SELECT CODINGRESO, NUMINGRESO, IMPORTE, CODCAJA, CODCAJERO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Assert.Equal(1, recibo.Rows.Count)
        Assert.Equal("5001 40000 7 5", String.Format("{0} {1:0} {2:0} {3:0}", recibo.Rows(0)(1), CDec(recibo.Rows(0)(2)), CDec(recibo.Rows(0)(3)), CDec(recibo.Rows(0)(4))))
        ' Both lines of the client belong to that receipt.
        Assert.Equal(2, Contar("SELECT COUNT(*) FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO = @C", "@C", recibo.Rows(0)(0)))
        Assert.Equal(2, Contar("SELECT COUNT(*) FROM PAGOASO WHERE CODCLIENTE = 97001 AND NUMCOMPROBANTE = 5001"))
    End Sub

    <Fact>
    Public Sub PagoAutomaticoCajaProcesaAndGraba()
        Ejecutar("UPDATE PRESTAMOCLIENTE SET CUOTASOCIAL = 10000 WHERE CODCLIENTE BETWEEN 97001 AND 97003")
        Ejecutar("INSERT INTO EVENTOSOCIAL (CODEVENTO, NUMEVENTO, DESEVENTO, CODEMPRESA) VALUES (97, '97', 'EVENTO S7', 1)")
        Ejecutar("INSERT INTO EVENTOSOCIALCOBRO (CODCLIENTE, CODEVENTO, NUMERO, IMPORTE, SALDO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (97002, 97, 97, 50000, 50000, '2026-03-05', 1)")
        Ejecutar("INSERT INTO APORTE (CODAPORTE, NUMAPORTE, CODCLIENTE, IMPORTE, SALDO, MES, ANNO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (97001, 'S7', 97001, 1001, 1001, 3, 2026, '2026-03-01', 1)")
        Using frm As New frmPagoAutomaticoCaja
            frm.Show()
            Ctl(frm, "txtDesdeSocio").Text = "97001" : Ctl(frm, "txtHastaSocio").Text = "97003"
            Ctl(frm, "txtDesdeNivel").Text = "97" : Ctl(frm, "txtDesdeNivel").Tag = 97
            Ctl(frm, "txtHastaNivel").Text = "97" : Ctl(frm, "txtHastaNivel").Tag = 97
            Ctl(frm, "txtFecha").Text = "01/03/2026" : Ctl(frm, "txtfechaproceso").Text = "01/03/2026" : Ctl(frm, "Fecha3").Text = "01/03/2026"
            Ctl(frm, "txtPrimerNroRecibo").Text = "5001" : Ctl(frm, "TextBox1").Text = "7001"
            Dim avisos = Responder(Sub() CType(Ctl(frm, "btnProcesar"), Button).PerformClick())
            Dim dt = CType(GetType(frmPagoAutomaticoCaja).GetField("dtDetalle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataTable)
            ' Only the client with a contribution due gets a line, on the first receipt number.
            Assert.Equal({"97001 APORTE 1001 7001"}, dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Format("{0} {1} {2:0} {3}", r("SOCIO"), r("DESCRIPCION"), CDec(r("IMPORTE")), r("NRORECIBO"))).ToArray())
            Ctl(frm, "Label19").Tag = 1 : Ctl(frm, "Label20").Tag = 1
            ' Its receipt goes to the station's printer.
            Impresos(Sub() avisos = Responder(Sub() CType(Ctl(frm, "btnGrabarImprimir"), Button).PerformClick(), DialogResult.Yes), 1)
            Assert.Contains(avisos, Function(t) t.StartsWith("Registro Gener"))
        End Using
        Dim recibo = Filas("SELECT NUMINGRESO, IMPORTE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 97001 AND CODCOMPROBANTE = 1")
        Assert.Equal(1, recibo.Rows.Count)
        Assert.Equal("7001 1001", String.Format("{0} {1:0}", recibo.Rows(0)(0), CDec(recibo.Rows(0)(1))))
        Assert.Equal(0D, CDec(Filas("SELECT SALDO FROM APORTE WHERE CODCLIENTE = 97001").Rows(0)(0)))
    End Sub
    ' With the numbers the screen proposes from the station's DETPC rows, the invoice printed holds the
    ' interest saved and the receipt the capital and the contribution.
    <Fact>
    Public Sub PagoAutomaticoCajaPrintsTheInvoiceAndTheReceiptItSaved()
        Dim anio As Integer = Today.Year
        Ejecutar("UPDATE PRESTAMOCLIENTE SET RUC = '80000003-2' WHERE CODCLIENTE = 97001")
        Ejecutar("INSERT INTO APORTE (CODAPORTE, NUMAPORTE, CODCLIENTE, IMPORTE, SALDO, MES, ANNO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (97001, 'S7', 97001, 1001, 1001, 3, @A, @F, 1)",
                 "@A", anio, "@F", New Date(anio, 3, 1))
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, FECHAENTREGA, CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, CAPITAL, SALDOCAPITAL, " &
                 "PORINTERES, PORSEGURO, CODSUCURSAL, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) VALUES (97001, 97001, 97001, @F, 1, 1, 1, 3, 300000, 300000, 10, 0, 1, 1, 0, 1)",
                 "@F", New Date(anio, 2, 1))
        For cuota = 1 To 3
            Ejecutar("INSERT INTO PRESTAMODETALLE (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, SEGURO, SALDOSEGURO, ELIMINADO) " &
                     "VALUES (97001, @N, @V, 100000, 0, 100000, 0, 100000, 100000, 0, 0, 0)", "@N", cuota, "@V", New Date(anio, 2 + cuota, 1))
        Next
        Dim pdf As String()
        Using frm As New frmPagoAutomaticoCaja
            frm.Show()
            Ctl(frm, "txtDesdeSocio").Text = "97001" : Ctl(frm, "txtHastaSocio").Text = "97001"
            Ctl(frm, "txtDesdeNivel").Text = "97" : Ctl(frm, "txtHastaNivel").Text = "97"
            Responder(Sub() Llamar(frm, "TextBox4_Validated", frm, EventArgs.Empty))
            Ctl(frm, "txtDesdeNivel").Tag = 97 : Ctl(frm, "txtHastaNivel").Tag = 97
            ' 30 days of 10% a month on the 300.000 lent, plus its 10%: 33.000 of interest.
            Ctl(frm, "txtFecha").Text = "01/03/" & anio : Ctl(frm, "txtfechaproceso").Text = "01/03/" & anio : Ctl(frm, "Fecha3").Text = "30/01/" & anio
            Responder(Sub() CType(Ctl(frm, "btnProcesar"), Button).PerformClick())
            Ctl(frm, "Label19").Tag = 1 : Ctl(frm, "Label20").Tag = 1
            pdf = Impresos(Sub() Responder(Sub() CType(Ctl(frm, "btnGrabarImprimir"), Button).PerformClick(), DialogResult.Yes), 2)
        End Using
        Dim factura = pdf.Single(Function(t) t.StartsWith("impFacturaCaja"))
        Dim recibo = pdf.Single(Function(t) t.StartsWith("impReciboCaja"))
        Assert.Contains("97001 Cuota 1//3", factura)
        Assert.Contains("33.000", factura)
        Assert.DoesNotContain("APORTE", factura)
        Assert.Contains("APORTE", recibo)
        Assert.Contains("1.001", recibo)
        Assert.Contains("100.000", recibo)
    End Sub
    <Fact>
    Public Sub RetiroDeAporteRefusesMoreThanTheBalanceAndSavesTheWithdrawal()
        Using frm As New AporteRetiro
            frm.Show()
            CType(Ctl(frm, "cmdNuevo"), Button).PerformClick()
            Ctl(frm, "TextBox6").Text = "97001"
            Ctl(frm, "TextBox1").Tag = 1 : Ctl(frm, "TextBox1").Text = "1"
            Ctl(frm, "TextBox3").Tag = 97001 : Ctl(frm, "TextBox3").Text = "97001"
            Ctl(frm, "Fecha1").Text = "15/03/2026"
            CType(Ctl(frm, "TxtMoneda1"), TxtMoneda.TxtMoneda).TextoSQL("5000")
            CType(Ctl(frm, "TxtMoneda2"), TxtMoneda.TxtMoneda).TextoSQL("0")
            CType(Ctl(frm, "TxtMoneda3"), TxtMoneda.TxtMoneda).TextoSQL("6000")
            Dim avisos = Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick(), DialogResult.No)
            Assert.Contains(avisos, Function(t) t.Contains("no puede ser mayor al saldo"))
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM APORTERETIRO WHERE CODCLIENTE = 97001"))
            CType(Ctl(frm, "TxtMoneda3"), TxtMoneda.TxtMoneda).TextoSQL("2000")
            avisos = Responder(Sub() CType(Ctl(frm, "cmdGrabar"), Button).PerformClick(), DialogResult.No)
            Assert.Contains(avisos, Function(t) t.Contains("Registro guardado correctamente"))
        End Using
        Dim dt = Filas("SELECT NUMCOMPROBANTE, IMPORTE, RETIRO, TIPORETIRO, FECHAMOVIMIENTO FROM APORTERETIRO WHERE CODCLIENTE = 97001")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("2000 P", String.Format("{0:0} {1}", CDec(dt.Rows(0)("IMPORTE")), dt.Rows(0)("TIPORETIRO")))
        Assert.Equal(New Date(2026, 3, 15), CDate(dt.Rows(0)("FECHAMOVIMIENTO")))
    End Sub

    ' Configuración → Cajero keeps the key in capitals; the sign-in takes it as the cashier typed it.
    <Fact>
    Public Sub CashierSignInTakesTheKeyInAnyCase()
        Ejecutar("INSERT INTO PRESTAMOCAJERO (CODCAJERO, DNICAJERO, DESCAJERO, CLAVECAJERO, CODSUCURSAL, CODEMPRESA) VALUES (97, '97001', 'CAJERO S7', 'CLAVE1', 1, 1)")
        Ejecutar("INSERT INTO PRESTAMOCAJACAJERO (CODCAJA, CODCAJERO, CODEMPRESA) VALUES (1, 97, 1)")
        Using frm As New AccesoCajero
            Assert.True(frm.Entrar("1", "97001", "clave1"))
        End Using
    End Sub
    <Fact>
    Public Sub CajeroPromptTakesOnlyDigitsAndReturnsTheValue()
        Using frm As New frmCajero("Cantidad de cuotas", "Descuento", Nothing)
            frm.Show()
            Dim tecla As New KeyPressEventArgs("a"c)
            Llamar(frm, "txtResultado_KeyPress", frm, tecla)
            Assert.True(tecla.Handled)
            tecla = New KeyPressEventArgs("7"c)
            Llamar(frm, "txtResultado_KeyPress", frm, tecla)
            Assert.False(tecla.Handled)
            Ctl(frm, "txtResultado").Text = " 12 "
            Responder(Sub() CType(Ctl(frm, "btnAceptar"), Button).PerformClick())
            Assert.Equal("12", frm.resultado)
        End Using
        Using frm As New frmCajero("Cantidad de cuotas", "Descuento", Nothing)
            frm.Show()
            Responder(Sub() CType(Ctl(frm, "btnCancelar"), Button).PerformClick())
            Assert.Equal("0", frm.resultado)
        End Using
    End Sub
    <Fact>
    Public Sub LevantaAquiPagoMovimientoExportsTheInstalmentsStillOwed()
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, FECHAENTREGA, CODMONEDA, CODSUCURSAL, PORMORATORIO, ELIMINADO, CODEMPRESA) " &
                 "VALUES (97001, 97001, 97001, '2001-02-03', 1, 1, 2, 0, 1)")
        For Each cuota In {1, 2}
            Ejecutar("INSERT INTO PRESTAMODETALLE (CODPRESTAMO, NUMCUOTA, FECHAVCTO, CUOTA, SALDOAMORTI, SALDOINTERES) VALUES (97001, @N, @F, 110, 100, @I)",
                     "@N", cuota, "@F", New Date(2001, 2 + cuota, 3), "@I", If(cuota = 1, 10, 0))
        Next
        Dim carpeta = IO.Path.Combine(IO.Path.GetTempPath(), "s7aquipagomov")
        If IO.Directory.Exists(carpeta) Then IO.Directory.Delete(carpeta, True)
        IO.Directory.CreateDirectory(carpeta)
        Using frm As New LevantaAquiPagoMovimiento
            frm.Show()
            Ctl(frm, "TextBox1").Text = "001" : Ctl(frm, "TextBox2").Text = "001"
            Ctl(frm, "Fecha1").Text = "03/02/2001" : Ctl(frm, "Fecha2").Text = "03/02/2001"
            ' The second instalment has its interest paid: it is left out.
            Dim avisos = Responder(Sub() CType(Ctl(frm, "Button1"), Button).PerformClick())
            Assert.Contains("Se ha cargado 1 registro(s) para exportar", avisos)
            Ctl(frm, "TextBox3").Text = carpeta
            avisos = Responder(Sub() CType(Ctl(frm, "cmdMostrar"), Button).PerformClick())
            Assert.Contains("Se han exportado los 1 Registros cargados ", avisos)
            ' A new load gives Exportar back.
            Responder(Sub() CType(Ctl(frm, "Button1"), Button).PerformClick())
            Assert.True(Ctl(frm, "cmdMostrar").Enabled)
        End Using
        ' The one instalment exported is marked.
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMODETALLE WHERE CODPRESTAMO = 97001 AND AQUIPAGO = 1"))
        Dim lineas = IO.File.ReadAllLines(IO.Directory.GetFiles(carpeta, "Cuotas_*.txt").Single())
        Dim importe = (110D).ToString("0.00")
        Assert.Equal(Date.Today.ToString("yyyyMMdd") & "';1;" & importe & ";", lineas(0))
        ' Mora is PORMORATORIO * 1.5 * 12 = 36; the month is the instalment's due month by name.
        Assert.StartsWith("97001';'97001';'Cuota ", lineas(1))
        Assert.EndsWith(" 2001';20010203;20010303;1;" & importe & ";36;'P';5;0;'N';1", lineas(1))
        Assert.Equal(2, lineas.Length)
    End Sub
    <Fact>
    Public Sub PaganzasOpensOnANewPaymentInTheMainCurrency()
        Principal.MONEDA1 = "1"
        Using frm As New Paganzas1
            Dim avisos = Responder(Sub() frm.Show())
            Assert.Empty(avisos)
            Assert.Equal("1", Ctl(frm, "TextBox6").Text.Trim)
            Assert.Equal("GUARANIES", Ctl(frm, "Label12").Text.Trim)
            Assert.Equal("&Grabar", Ctl(frm, "cmdGrabar").Text)
            Assert.True(Ctl(frm, "cmdGrabar").Enabled)
            Assert.False(Ctl(frm, "cmdNuevo").Enabled)
        End Using
    End Sub
    ' Paganzas1 on a new payment of 150.000 to supplier 97001 (receipt type 1, number 97001,
    ' 10/03/2026), entered through its fields' own checks; tipo 0 is the advance ("a cuenta")
    ' payment, 1 the one that pays invoices. Cash (EFE) is form of payment 97.
    Private Shared Function NuevoPago(ByVal tipo As Integer) As Paganzas1
        Principal.MONEDA1 = "1"
        Ejecutar("INSERT INTO TIPOPAGO (CODEMPRESA, CODTIPOPAGO, NUMTIPOPAGO, DESTIPOPAGO) SELECT 1, 97, 'EFE', 'EFECTIVO S7' WHERE NOT EXISTS (SELECT 1 FROM TIPOPAGO WHERE CODTIPOPAGO = 97)")
        Dim frm As New Paganzas1
        Responder(Sub() frm.Show())
        For Each campo In {"TextBox3", "TextBox4", "TextBox5"}
            Ctl(frm, campo).Text = If(campo = "TextBox4", "1", "97001")
            Llamar(frm, campo & "_Validated", frm, EventArgs.Empty)
        Next
        Ctl(frm, "TextBox9").Text = "10/03/2026"
        CType(Ctl(frm, "TxtMoneda1"), TxtMoneda.TxtMoneda).TextoSQL("150000")
        CType(Ctl(frm, "CheckedListBox1"), CheckedListBox).SelectedIndex = 1 - tipo
        Return frm
    End Function

    ' The form's lines of invoices to pay (its private detFactura).
    Private Shared Function FacturasDe(ByVal frm As Paganzas1) As DataTable
        Return CType(GetType(Paganzas1).GetField("detFactura", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataTable)
    End Function

    ' Types a form of payment in cash in the main currency: the amount proposed is what the receipt
    ' still lacks; "importe" replaces it when given.
    Private Shared Function FormaDePago(ByVal frm As Paganzas1, Optional ByVal importe As String = Nothing) As String
        Ctl(frm, "TextBox51").Text = "EFE" : Llamar(frm, "TextBox51_Validated", frm, EventArgs.Empty)
        Ctl(frm, "TextBox50").Text = "1" : Llamar(frm, "TextBox50_Validated", frm, EventArgs.Empty)
        Dim propuesto = Ctl(frm, "TxtMoneda4").Text
        If importe IsNot Nothing Then CType(Ctl(frm, "TxtMoneda4"), TxtMoneda.TxtMoneda).TextoSQL(importe)
        CType(Ctl(frm, "cmdGrabar2"), Button).PerformClick()
        Return propuesto
    End Function

    Private Shared Function Aviso(ByVal frm As Form) As String
        Return CStr(CObj(Ctl(frm, "WinPopup1")).WinPopupMensaje)
    End Function

    ' Supplier 97001's invoice 97001 (receipt type 6) with one instalment, of "importe", all of it owed.
    Private Shared Sub FacturaDeUnaCuota(ByVal importe As Decimal)
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPRA, FECHACOMPRA, CODMONEDA, COTIZACION1, COTIZACION2, TOTALCOMPRA, CODEMPRESA) " &
                 "VALUES (97001, 97001, 6, '97001', '2026-02-10', 1, 1, 1, @I, 1)", "@I", importe)
        Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, NUMEROCUOTA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA, CODEMPRESA) VALUES (97001, 1, '2026-03-10', @I, @I, 1)", "@I", importe)
    End Sub

    ' Picks instalment 1 of that invoice in the form's invoice fields, through their own checks.
    Private Shared Sub ElegirCuota(ByVal frm As Paganzas1)
        CType(Ctl(frm, "cmdDebitos"), Button).PerformClick()
        For Each campo In {"TextBox17", "TextBox18", "TextBox19"}
            Ctl(frm, campo).Text = If(campo = "TextBox17", "6", If(campo = "TextBox18", "97001", "1"))
            Llamar(frm, campo & "_Validated", frm, EventArgs.Empty)
        Next
    End Sub

    <Fact>
    Public Sub PaganzasGrabarSavesAnAdvancePaymentInCash()
        Using frm = NuevoPago(0)
            Assert.Equal((150000D).ToString("N2"), FormaDePago(frm))
            Assert.Equal((150000D).ToString("N2"), Ctl(frm, "TxtMoneda7").Text)
            Assert.Equal((0D).ToString("N2"), Ctl(frm, "TxtMoneda8").Text)
            ' Another station is saving a payment under the next code while this one is saved.
            Dim otra = New BD.ABD().Abrir(), transaccion = otra.BeginTransaction()
            Using cmd As New SqlClient.SqlCommand("INSERT INTO PAGANZAS (CODPAGANZAS, CODEMPRESA, CODPROVEEDOR, MON_CODMONEDA, CODTIPOPAGO) " &
                                                 "SELECT COALESCE(MAX(CODPAGANZAS), 0) + 1, 1, 97002, 1, 97 FROM PAGANZAS", otra, transaccion)
                cmd.ExecuteNonQuery()
            End Using
            Dim guardada = Threading.Tasks.Task.Delay(1000).ContinueWith(Sub() transaccion.Commit())
            CType(Ctl(frm, "cmdGrabar"), Button).PerformClick()
            guardada.Wait()
            otra.Close()
            Assert.Equal("Registro guardado correctamente", Aviso(frm))
            Assert.True(Ctl(frm, "cmdNuevo").Enabled)
        End Using
        Assert.Equal(2, Contar("SELECT COUNT(DISTINCT CODPAGANZAS) FROM PAGANZAS WHERE CODPROVEEDOR IN (97001, 97002)"))
        Ejecutar("DELETE FROM PAGANZAS WHERE CODPROVEEDOR = 97002")
        Dim dt = Filas("SELECT CODTIPOPAGO, MON_CODMONEDA, CODMONEDA, CODSUCURSAL, CODCOMPROBANTE, NUMCOMPROBANTE, TIPPAGO, IMPORTE, SALDO, " &
                       "IMPORTERECIBO, SALDORECIBO, FECHAPAGO, CODUSUARIO FROM PAGANZAS WHERE CODPROVEEDOR = 97001")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("97 1 1 1 1 97001 0 150000 150000 150000 150000 1", String.Join(" ", dt.Rows(0).ItemArray.Where(Function(v) Not TypeOf v Is Date).Select(Function(v) If(TypeOf v Is Decimal, CDec(v).ToString("0"), CStr(v).Trim))))
        Assert.Equal(New Date(2026, 3, 10), CDate(dt.Rows(0)("FECHAPAGO")))
    End Sub

    <Fact>
    Public Sub PaganzasGrabarRefusesAPaymentWithoutItsFormOfPaymentOrInvoices()
        Using frm = NuevoPago(0)
            CType(Ctl(frm, "cmdGrabar"), Button).PerformClick()
            Assert.Equal("Ingrese la Forma de Pago", Aviso(frm))
            ' A negative amount is refused and the line stays as typed.
            FormaDePago(frm, "-100000")
            Assert.Equal("Ingrese Importe de Forma de Pago", Aviso(frm))
            Assert.Equal({"EFE", "1", (-100000D).ToString("N2")}, {Ctl(frm, "TextBox51").Text, Ctl(frm, "TextBox50").Text, Ctl(frm, "TxtMoneda4").Text})
            ' Paying less than the receipt leaves a negative balance.
            FormaDePago(frm, "100000")
            Assert.Equal((-50000D).ToString("N2"), Ctl(frm, "TxtMoneda8").Text)
            CType(Ctl(frm, "cmdGrabar"), Button).PerformClick()
            Assert.Equal("Verifique Forma de Pago menor al del recibo", Aviso(frm))
        End Using
        Using frm = NuevoPago(1)
            FormaDePago(frm)
            CType(Ctl(frm, "cmdGrabar"), Button).PerformClick()
            Assert.Equal("Ingrese las Facturas a Pagar", Aviso(frm))
            Ctl(frm, "TextBox3").Text = ""
            CType(Ctl(frm, "cmdGrabar"), Button).PerformClick()
            Assert.Equal("Ingrese código de Proveedor", Aviso(frm))
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PAGANZAS WHERE CODPROVEEDOR = 97001"))
    End Sub

    <Fact>
    Public Sub PaganzasEliminarRefusesAPostedOrAppliedPaymentAndDeletesTheFoundOne()
        Principal.MONEDA1 = "1"
        Dim codigo = Contar("SELECT COALESCE(MAX(CODPAGANZAS), 0) + 1 FROM PAGANZAS")
        Ejecutar("INSERT INTO PAGANZAS (CODPAGANZAS, CODUSUARIO, CODEMPRESA, CODTIPOPAGO, CODPROVEEDOR, MON_CODMONEDA, CODSUCURSAL, CODMONEDA, CODCOMPROBANTE, NUMCOMPROBANTE, " &
                 "TOTALDESCUENTO, TIPPAGO, IMPORTE, SALDO, FECHAPAGO, COTIZACION1, COTIZACION2, COTIZACION1MR, COTIZACION2MR, VUELTOMR, IMPORTERECIBO, SALDORECIBO) " &
                 "VALUES (@C, 1, 1, 97, 97001, 1, 1, 1, 1, '97001', 0, 0, 80000, 80000, '2026-03-10', 1, 1, 1, 1, 0, 80000, 80000)", "@C", codigo)
        Ejecutar("INSERT INTO MOVIASIENTOMOVI (CODPAGANZAS) VALUES (@C)", "@C", codigo)
        ' The advance has also been applied to an instalment of purchase 97001.
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPRA, CODMONEDA, COTIZACION1, COTIZACION2, CODEMPRESA) VALUES (97001, 97001, 6, '97001', 1, 1, 1, 1)")
        Ejecutar("INSERT INTO FACTURAPAGOAFECTADA (CODPAGOAFECTADA, CODPAGANZAS, CODCOMPRA, NUMEROCUOTA, CODMONEDA, IMPORTE, CODEMPRESA) VALUES (@C, @C, 97001, 1, 1, 80000, 1)", "@C", codigo)
        Using frm As New Paganzas1
            Responder(Sub() frm.Show())
            ' The screen opens on a new payment: Cancelar leaves it for browsing.
            CType(Ctl(frm, "cmdCancelar"), Button).PerformClick()
            Dim buscar = Sub() Elegir("Buscar Paganzas", "97001", Sub() CType(Ctl(frm, "cmdBuscar"), Button).PerformClick())
            buscar()
            Assert.Equal(CStr(codigo), Ctl(frm, "TextBox1").Text)
            Assert.Equal((80000D).ToString("N2"), Ctl(frm, "TxtMoneda7").Text)
            Responder(Sub() CType(Ctl(frm, "cmdEliminar"), Button).PerformClick())
            Assert.Equal("Este comprobante no se puede eliminar porque ya fue generado como Propuesta de Asiento", Aviso(frm))
            Ejecutar("DELETE FROM MOVIASIENTOMOVI WHERE CODPAGANZAS = @C", "@C", codigo)
            Responder(Sub() CType(Ctl(frm, "cmdEliminar"), Button).PerformClick())
            Assert.Equal("Comprobante no se puede Eliminar-Pago en Avance Aplicado", Aviso(frm))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PAGANZAS WHERE CODPROVEEDOR = 97001"))
            Ejecutar("DELETE FROM FACTURAPAGOAFECTADA WHERE CODPAGANZAS = @C", "@C", codigo)
            buscar()
            Responder(Sub() CType(Ctl(frm, "cmdEliminar"), Button).PerformClick())
            Assert.Equal("Registro Eliminado", Aviso(frm))
            Assert.Equal("", Ctl(frm, "TextBox1").Text)
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PAGANZAS WHERE CODPROVEEDOR = 97001"))
    End Sub
    ' The cashier's jobs open from the menu only past the cashier sign-in (cash box 1, cashier 1,
    ' key admin of the seed), which hands the cashier to the screen; a wrong key is refused and the
    ' screen stays closed. Ordenes Emitidas and Retiro de Aporte ask for no sign-in.
    <Fact>
    Public Sub CashierMenusOpenTheirScreensOnlyPastTheCashierSignIn()
        Principal.NumSistemas = "1" : Principal.NumCaja = 0 : Principal.CodCobrador = 0
        Dim clave = "nope"
        Dim vistas As New List(Of String)
        Using mdi As New MDIPrestamos, reloj As New Timer With {.Interval = 100}
            mdi.Show()
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If Not f.Visible Then Continue For
                                           If TypeOf f Is AccesoCajero Then
                                               Ctl(f, "TextBox1").Text = "1" : Ctl(f, "TextBox2").Text = "1" : Ctl(f, "TextBox3").Text = clave
                                               CType(Ctl(f, "cmdAceptar"), Button).PerformClick()
                                               If f.Visible Then
                                                   vistas.Add(Aviso(f))
                                                   CType(Ctl(f, "cmdCancelar"), Button).PerformClick()
                                               End If
                                           ElseIf TypeOf f Is frmPagoAutomatico OrElse TypeOf f Is frmPagoAutomaticoCaja Then
                                               vistas.Add(f.GetType().Name & " " & CStr(Ctl(f, "Label19").Tag) & " " & CStr(Ctl(f, "Label20").Tag))
                                               f.Close()
                                           ElseIf TypeOf f Is OrdenEmitida OrElse TypeOf f Is AporteRetiro OrElse f.GetType().Name.Contains("MessageBox") Then
                                               vistas.Add(f.GetType().Name)
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            For Each item In {173, 174, 178}
                Llamar(mdi, "MenuItem" & item & "_Click", Nothing, EventArgs.Empty)
            Next
            Assert.Equal(Enumerable.Repeat("Caja, cajero o clave incorrectos", 3), vistas)
            Assert.Empty(mdi.MdiChildren)
            vistas.Clear()
            clave = "admin"
            For Each item In {173, 174, 178}
                Llamar(mdi, "MenuItem" & item & "_Click", Nothing, EventArgs.Empty)
            Next
            Llamar(mdi, "MenuItem130_Click_1", Nothing, EventArgs.Empty)
            Llamar(mdi, "MenuItem147_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"frmPagoAutomatico 1 1", "frmPagoAutomaticoCaja 1 1", "OrdenEmitida", "AporteRetiro"}, vistas)
            Dim orden = mdi.MdiChildren.OfType(Of OrdenPago)().Single()
            Assert.Equal("1 1", CStr(Ctl(orden, "Label6").Tag) & " " & CStr(Ctl(orden, "Label7").Tag))
        End Using
    End Sub
    ' A payment that applies 150.000 to instalment 1 (200.000 owed) of the supplier's invoice 97001
    ' lowers what the instalment owes; deleting the payment gives the balance back.
    <Fact>
    Public Sub PaganzasPaysAnInvoiceInstalmentAndEliminarGivesItsBalanceBack()
        FacturaDeUnaCuota(200000D)
        Dim saldo = Function() CDec(Filas("SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = 97001").Rows(0)(0))
        Using frm = NuevoPago(1)
            ElegirCuota(frm)
            Assert.Equal((200000D).ToString("N2"), Ctl(frm, "TxtMoneda9").Text)
            ' Neither more than the instalment owes nor more than the receipt is taken.
            For Each importe In {"250000", "180000", "150000"}
                CType(Ctl(frm, "TxtMoneda9"), TxtMoneda.TxtMoneda).TextoSQL(importe)
                Llamar(frm, "TxtMoneda9_KeyPress", frm, New KeyPressEventArgs(ChrW(13)))
                If importe = "250000" Then Assert.Equal("Importe Supera al Saldo de la Cuota", Aviso(frm))
                If importe = "180000" Then Assert.Equal("Importe Supera al Total del Recibo", Aviso(frm))
            Next
            Assert.Equal((150000D).ToString("N2"), Ctl(frm, "TxtMoneda14").Text)
            Assert.Equal((0D).ToString("N2"), Ctl(frm, "TxtMoneda15").Text)
            CType(Ctl(frm, "cmdFormaPago"), Button).PerformClick()
            FormaDePago(frm)
            CType(Ctl(frm, "cmdGrabar"), Button).PerformClick()
            Assert.Equal("Registro guardado correctamente", Aviso(frm))
            Assert.Equal(50000D, saldo())
            Dim afectada = Filas("SELECT F.NUMEROCUOTA, F.IMPORTE, P.TIPPAGO FROM FACTURAPAGOAFECTADA F INNER JOIN PAGANZAS P ON P.CODPAGANZAS = F.CODPAGANZAS WHERE F.CODCOMPRA = 97001")
            Assert.Equal("1 150000 1", String.Format("{0} {1:0} {2}", afectada.Rows(0)(0), CDec(afectada.Rows(0)(1)), afectada.Rows(0)(2)))
            Elegir("Buscar Paganzas", "97001", Sub() CType(Ctl(frm, "cmdBuscar"), Button).PerformClick())
            Assert.Equal((150000D).ToString("N2"), Ctl(frm, "TxtMoneda14").Text)
            Responder(Sub() CType(Ctl(frm, "cmdEliminar"), Button).PerformClick())
            Assert.Equal("Registro Eliminado", Aviso(frm))
        End Using
        Assert.Equal(200000D, saldo())
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM FACTURAPAGOAFECTADA WHERE CODCOMPRA = 97001"))
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PAGANZAS WHERE CODPROVEEDOR = 97001"))
    End Sub
    ' A line of 100.000 of instalment 1 (200.000 owed) picked again in the grid shows the
    ' instalment's balance, not the lines' total, and is stored again with it when lowered.
    <Fact>
    Public Sub PaganzasEditedLineKeepsItsInstalmentBalance()
        Const privado = BindingFlags.NonPublic Or BindingFlags.Instance
        FacturaDeUnaCuota(200000D)
        Using frm = NuevoPago(1)
            ElegirCuota(frm)
            Dim enter = Sub(importe As String)
                            CType(Ctl(frm, "TxtMoneda9"), TxtMoneda.TxtMoneda).TextoSQL(importe)
                            Llamar(frm, "TxtMoneda9_KeyPress", frm, New KeyPressEventArgs(ChrW(13)))
                        End Sub
            enter("100000")
            ' The line is picked in the grid, as its click does.
            GetType(Paganzas1).GetField("LineaFactu", privado).SetValue(frm, 1)
            Llamar(frm, "CargarLineaFactura")
            Assert.Equal((200000D).ToString("N2"), Ctl(frm, "TxtMoneda14").Text)
            enter("50000")
            Dim linea = FacturasDe(frm).Rows.Cast(Of DataRow)().Single()
            Assert.Equal({200000D, 50000D}, {CDec(linea("SaldoCuota")), CDec(linea("Importe"))})
            Assert.Equal((50000D).ToString("N2"), Ctl(frm, "TxtMoneda14").Text)
        End Using
    End Sub
    ' A payment order whose sheet is in another currency (quote 7.000) brings the sheet's
    ' instalment of 100 into the receipt in guaraníes as 700.000.
    <Fact>
    Public Sub PaganzasTakesASheetInAnotherCurrencyAtTheReceiptsQuote()
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD, CODEMPRESA) VALUES (97, '97', 'DOLAR S7', 'US', 2, 0, 1)")
        Try
            Ejecutar("INSERT INTO PLANILLA (CODPLANILLA, CODCOMPROBANTE, CODPROVEEDOR, NUMPLANILLA, FECHAPLANILLA, CODMONEDA, CODSUCURSAL, COTIZACION1, COTIZACION2, TOTALFACTURAS, TOTALCOMISION, TOTALPLANILLA, CODEMPRESA) " &
                     "VALUES (97001, 6, 97001, 97001, '2026-03-10', 97, 1, 7000, 1, 100, 0, 100, 1)")
            Ejecutar("INSERT INTO PLANILLADETALLE (CODPLANILLADET, CODPLANILLA, CODCOMPRA, NUMEROCUOTA, FECHAVENCIMIENTO, IMPORTE, IMPORTECOMISION, CODCLIENTE, CODPROVEEDOR) " &
                     "VALUES (97001, 97001, 97001, 1, '2026-03-10', 100, 0, 97001, 97001)")
            Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, NROORDENCOMPRA, CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPRA, CODMONEDA, COTIZACION1, COTIZACION2, CODEMPRESA) VALUES (97001, '97001', 97001, 6, '97001', 97, 7000, 1, 1)")
            Ejecutar("INSERT INTO ORDENUTILIZADA (CODCLIENTE, NROORDEN, CODPROVEEDOR, PORCENTAJECOMISION, CODEMPRESA) VALUES (97001, 97001, 97001, 0, 1)")
            Ejecutar("INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, FECORDEN, IMPORTE, CODEMPRESA, ESTADO, CODPLANILLA) VALUES (97001, 97, 97001, 1, '2026-03-10', 100, 1, 1, 97001)")
            Ejecutar("INSERT INTO ORDENPAGOCHEQUE (CODDEBITO, CODEMPRESA, IMPORTE, NROORDEN) VALUES (97001, 1, 100, 97001)")
            Using frm = NuevoPago(1)
                Ctl(frm, "TextBox16").Text = "97001"
                Responder(Sub() Llamar(frm, "TextBox16_Validated", frm, EventArgs.Empty))
                Dim linea = FacturasDe(frm).Rows.Cast(Of DataRow)().Single()
                Assert.Equal(700000D, CDec(linea("ImpRecibo")))
            End Using
        Finally
            Ejecutar("DELETE FROM ORDENPAGOCHEQUE WHERE NROORDEN = 97001")
            Ejecutar("DELETE FROM ORDENUTILIZADA WHERE NROORDEN = 97001")
            Ejecutar("DELETE FROM PLANILLADETALLE WHERE CODPLANILLA = 97001")
            Ejecutar("DELETE FROM MONEDA WHERE CODMONEDA = 97")
        End Try
    End Sub

    ' A currency with no rate on the payment's date, picked after the main currency, keeps none of
    ' the main currency's rates.
    <Fact>
    Public Sub PaganzasCurrencyWithoutARateKeepsNoRateOfTheOneBefore()
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD, CODEMPRESA) VALUES (97, '97', 'DOLAR S7', 'US', 2, 0, 1)")
        Try
            Using frm = NuevoPago(0)
                Ctl(frm, "TextBox50").Text = "1" : Llamar(frm, "TextBox50_Validated", frm, EventArgs.Empty)
                Assert.Equal((1D).ToString("N2"), Ctl(frm, "TxtMoneda5").Text)
                Ctl(frm, "TextBox50").Text = "97" : Llamar(frm, "TextBox50_Validated", frm, EventArgs.Empty)
                Assert.Equal({(0D).ToString("N2"), (0D).ToString("N2")}, {Ctl(frm, "TxtMoneda5").Text, Ctl(frm, "TxtMoneda6").Text})
            End Using
        Finally
            Ejecutar("DELETE FROM MONEDA WHERE CODMONEDA = 97")
        End Try
    End Sub

    ' Modificar applies two forms of payment of 100.000 each to instalment 1 (150.000 owed): the
    ' first pays 100.000 of it, the second only the 50.000 the instalment still owes.
    <Fact>
    Public Sub PaganzasModificarAppliesTheSecondFormOfPaymentOnlyToWhatTheInstalmentStillOwes()
        FacturaDeUnaCuota(150000D)
        Dim codigo = Contar("SELECT COALESCE(MAX(CODPAGANZAS), 0) + 1 FROM PAGANZAS")
        For Each tipo In {97, 98}
            Ejecutar("INSERT INTO PAGANZAS (CODPAGANZAS, CODEMPRESA, CODTIPOPAGO, CODPROVEEDOR, MON_CODMONEDA, IMPORTE, SALDO) VALUES (@C, 1, @T, 97001, 1, 100000, 100000)", "@C", codigo, "@T", tipo)
        Next
        Dim formas As New DataTable, cuotas As New DataTable
        For Each col In "importe cotizacion1 cotizacion2 cotizacion1hoy cotizacion2hoy cotizacion1recibohoy cotizacion2recibohoy CantidadDecimales SaldoFC DecimalMonedaPrincipal CodMoneda CodTipoCobro".Split(" "c)
            formas.Columns.Add(col, GetType(Decimal))
        Next
        For Each tipo In {97D, 98D}
            formas.Rows.Add(100000D, 1D, 1D, 1D, 1D, 1D, 1D, 0D, 100000D, 0D, 1D, tipo)
        Next
        For Each col In "CODMONEDA COTIZACIONDEBITO Importe SALDOMONEDAPRINCIPAL CUOTA CotizacionDia CantidadDecimales Codventa CodPagare".Split(" "c)
            cuotas.Columns.Add(col, GetType(Decimal))
        Next
        cuotas.Rows.Add(1D, 1D, 150000D, 150000D, 1D, 1D, 0D, 97001D, 1D)
        Try
            Dim hecho As Boolean
            Assert.Empty(Responder(Sub() hecho = New ZenriTro.Paganzas().Modificar(codigo, 1, 1, 1, 1, "97001", "1", "10/03/2026", 0D, 1, "1", "1", 97001, formas, cuotas, Nothing, Nothing, Nothing, Nothing, 0, 0D)))
            Assert.True(hecho)
            Assert.Equal(0D, CDec(Filas("SELECT SALDOCUOTA FROM FACTURAPAGAR WHERE CODCOMPRA = 97001").Rows(0)(0)))
            Assert.Equal({0D, 50000D}, Filas("SELECT SALDO FROM PAGANZAS WHERE CODPAGANZAS = @C ORDER BY CODTIPOPAGO", "@C", codigo).Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(0))).ToArray())
            Assert.Equal({100000D, 50000D}, Filas("SELECT IMPORTE FROM FACTURAPAGOAFECTADA WHERE CODCOMPRA = 97001 ORDER BY CODTIPOPAGO").Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(0))).ToArray())
        Finally
            Ejecutar("DELETE FROM APLICACIONRECIBOPAGO WHERE CODCOMPRA = 97001")
        End Try
    End Sub

    ' Deleting a process of event charges takes only the company's rows of the clients' range.
    <Fact>
    Public Sub EliminarCuotaDeEventosBorraSoloLaDeLaEmpresa()
        Ejecutar("INSERT INTO EVENTOSOCIALCOBRO (CODCLIENTE, CODEVENTO, NUMERO, IMPORTE, SALDO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (97001, 97, 97, 50000, 50000, '2026-03-01', 1)")
        Ejecutar("INSERT INTO EVENTOSOCIALCOBRO (CODCLIENTE, CODEVENTO, NUMERO, IMPORTE, SALDO, FECHAMOVIMIENTO, CODEMPRESA) VALUES (97002, 97, 97, 50000, 50000, '2026-03-01', 2)")
        Try
            ' The screen passes the clients' codes (the Tags) as the range.
            Assert.True(New SentEvento.Evento().Eliminar(97, "97001", "97003", "97", "97", "50000", "01/03/2026", 1, 1))
            Assert.Equal({97002L}, Filas("SELECT CODCLIENTE FROM EVENTOSOCIALCOBRO WHERE CODCLIENTE BETWEEN 97001 AND 97003").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray())
        Finally
            Ejecutar("DELETE FROM AUDITORIATABLAS WHERE TABLA = 'EventoSocialCobro' AND NUMCODIGO = '97'")
        End Try
    End Sub

    ' Borrar takes away only the invoice line picked in the grid; pressed again with no line
    ' picked it takes nothing more.
    <Fact>
    Public Sub PaganzasBorrarQuitaSoloLaLineaElegida()
        Const privado = BindingFlags.NonPublic Or BindingFlags.Instance
        Using frm = NuevoPago(1)
            For Each numero In {"97001", "97002", "97003"}
                Ctl(frm, "TextBox17").Text = "FC" : Ctl(frm, "TextBox18").Text = numero : Ctl(frm, "TextBox19").Text = "1"
                Ctl(frm, "TextBox18").Tag = CLng(numero) : Ctl(frm, "TextBox19").Tag = 1
                Ctl(frm, "TextBox20").Tag = Ctl(frm, "TextBox6").Tag
                CType(Ctl(frm, "TxtMoneda9"), TxtMoneda.TxtMoneda).TextoSQL("1000")
                CType(Ctl(frm, "TxtMoneda14"), TxtMoneda.TxtMoneda).TextoSQL("1000")
                CType(Ctl(frm, "TxtMoneda11"), TxtMoneda.TxtMoneda).TextoSQL("1")
                CType(Ctl(frm, "TxtMoneda25"), TxtMoneda.TxtMoneda).TextoSQL("1")
                Llamar(frm, "AgregarFactura")
            Next
            Dim facturas = FacturasDe(frm)
            Assert.Equal(3, facturas.Rows.Count)
            ' Line 1 picked in the grid and deleted; then Borrar once more.
            GetType(Paganzas1).GetField("LineaFactu", privado).SetValue(frm, 1)
            Responder(Sub() Llamar(frm, "CmdBorrar1_Click", frm, EventArgs.Empty))
            Responder(Sub() Llamar(frm, "CmdBorrar1_Click", frm, EventArgs.Empty))
            Assert.Equal({"97002", "97003"}, facturas.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("NumCompra")).Trim).ToArray())
        End Using
    End Sub

    ' Cargar Seguros: a fee with decimals keeps them when the enrolment is modified.
    <Fact>
    Public Sub CargarSegurosKeepsTheDecimalsOfTheFeeWhenModified()
        Ejecutar("INSERT INTO SEGUROCOBRO (CODCLIENTE, CODSEGURO, MONCUO, BONIFI, ACTIVO, FECENT, FECVEN, CODEMPRESA) VALUES (97001, 97, 30000.5, 0, 1, '2026-01-01', '2026-12-31', 1)")
        Using frm As New SeguroMedico
            frm.Show()
            Ctl(frm, "TextBox1").Tag = 97001 : Ctl(frm, "TextBox1").Text = "97001"
            Ctl(frm, "TextBox2").Tag = 97 : Ctl(frm, "TextBox2").Text = "97"
            GetType(SeguroMedico).GetMethod("DatosSeguroMedico", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {"97001", "97"})
            CType(Ctl(frm, "cmdModificar"), Button).PerformClick()
            Dim avisos = Responder(Sub() CType(Ctl(frm, "cmdGenerar"), Button).PerformClick())
            Assert.Contains(avisos, Function(t) t.Contains("Registro Modificado"))
            Assert.False(CType(Ctl(frm, "TextBox1"), TextBox).ReadOnly)
        End Using
        Assert.Equal(30000.5D, CDec(Filas("SELECT MONCUO FROM SEGUROCOBRO WHERE CODCLIENTE = 97001").Rows(0)(0)))
    End Sub

End Class
