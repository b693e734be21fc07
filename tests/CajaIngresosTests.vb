Imports System.Reflection
Imports Prestamos

''' <summary>
''' Cash-desk screens, part 1: cash in (Ingreso, Ingreso ASO with its cheque and loan dialogs),
''' cash out (CajaEgreso) and the reprint of receipts (ImpresionPagos), driven through their own
''' handlers at cash box 1 of the seed. Rows of their own: clients 96001-96002, receipts of
''' cash box 1 dated 2026-02-14.
''' </summary>
Public Class CajaIngresosTests
    Implements IDisposable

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
    End Sub

    Private Shared Sub Limpiar()
        Dim ingresos As String = "(SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE BETWEEN 96001 AND 96002)"
        For Each tabla In {"PRESTAMOCAJAINGRESODET", "PRESTAMOCAJAINGFORCOB", "PRESTAMOCAJAINGCHEQUE", "PRESTAMOVENTAS", "PRESTAMOCOBRO"}
            Ejecutar("DELETE FROM " & tabla & " WHERE CODINGRESO IN " & ingresos)
        Next
        Ejecutar("DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODCLIENTE BETWEEN 96001 AND 96002)")
        Ejecutar("DELETE FROM PRESTAMOVENTAS WHERE CODCLIENTE BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PAGOASO WHERE CODCLIENTE BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM APORTE WHERE CODCLIENTE BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMOCLIENTE WHERE CODCLIENTE BETWEEN 96001 AND 96002")
        Ejecutar("DELETE FROM PRESTAMODETALLE WHERE CODPRESTAMO = 96001")
        Ejecutar("DELETE FROM PRESTAMOCABECERA WHERE CODPRESTAMO = 96001")
        Ejecutar("DELETE FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = 96001")
        Ejecutar("DELETE FROM PRESTAMOCAJAEGRESO WHERE OBSERVACION = 'PAGO S6'")
    End Sub

    ' Runs a screen action, answering every message box it opens and returning their texts.
    Private Shared Function Responder(ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.Yes) As List(Of String)
        Dim textos As New List(Of String)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.GetType().Name = "frmMensaje" Then f.DialogResult = respuesta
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

    Private Shared Function Ctl(ByVal frm As Form, ByVal nombre As String) As Control
        Return frm.Controls.Find(nombre, True)(0)
    End Function

    Private Shared Function Llamar(ByVal frm As Object, ByVal metodo As String, ParamArray args() As Object) As Object
        Return frm.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(frm, args)
    End Function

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

    <Fact>
    Public Sub ImpresionPagosListaLaFacturaYLaMandaALaImpresoraDeLaEstacion()
        GrabarCuotaSocial()
        Dim cod As Object = Filas("SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE CODCLIENTE = 96002").Rows(0)(0)
        Ejecutar("UPDATE DETPC SET IMPRESORA = 'S6PRN' WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 6")
        Try
            Using frm As New ImpresionPagos
                Responder(Sub() frm.Show())
                CType(Ctl(frm, "Asociacion"), RadioButton).Checked = True
                For Each campo In {"TextBox1", "TextBox2"}
                    Ctl(frm, campo).Tag = cod : Ctl(frm, campo).Text = "71"
                Next
                Responder(Sub() CType(Ctl(frm, "cmdmostrar1"), Button).PerformClick())
                Dim dt = CType(CType(Ctl(frm, "dgDetalle"), DataGrid).DataSource, DataTable)
                ' One line per invoice line, all of this receipt.
                Assert.NotEmpty(dt.Rows)
                Assert.All(dt.Rows.Cast(Of DataRow)(), Sub(f) Assert.Equal(CStr(cod), CStr(f("CODINGRESO"))))
                ' No printer is installed here: the report stand-in refuses the job by name.
                Dim ex As Exception = Nothing
                Dim avisos = Responder(Sub()
                                           Try
                                               Llamar(frm, "cmdMostrar_Click", Nothing, EventArgs.Empty)
                                           Catch e As TargetInvocationException
                                               ex = e.InnerException
                                           End Try
                                       End Sub)
                Console.Error.WriteLine("IMPRIMIR: " & String.Join(" | ", avisos))
                Assert.Empty(avisos)
                Assert.Contains("no se imprimió", ex.Message)
            End Using
        Finally
            Ejecutar("UPDATE DETPC SET IMPRESORA = '' WHERE IP = '127.0.0.1' AND CODCOMPROBANTE = 6")
        End Try
    End Sub
    ' A loan of client 96001: three instalments of 100.000 capital and 10.000 interest, due from 10/02/2026.
    Private Shared Sub CrearPrestamo()
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, CODCLIENTE, CODMONEDA, PLAZO, CUOTAS, CODTIPOPRESTAMO, CODEMPRESA, ELIMINADO) " &
                 "VALUES (96001, 96001, 96001, 1, 3, 3, 1, 1, 0)")
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, CAPITAL, INTERES, " &
                 "SALDOCAPITAL, SALDOINTERES, PORINTERES, PORMORATORIO, PORSEGURO, SALDOSEGURO, SEGURO, CODSOLICITUD, CODSUCURSAL, CODEMPRESA, ELIMINADO, CODTIPOPRESTAMO) " &
                 "VALUES (96001, 96001, '2026-01-10', 96001, 1, 1, 1, 3, 300000, 30000, 300000, 30000, 10, 0, 0, 0, 0, 96001, 1, 1, 0, 1)")
        For cuota = 1 To 3
            Ejecutar("INSERT INTO PRESTAMODETALLE (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, SEGURO, SALDOSEGURO, MORA, MORACOBRADA, ELIMINADO) " &
                     "VALUES (96001, @N, @V, 100000, 10000, 100000, 10000, 110000, 110000, 0, 0, 0, 0, 0)", "@N", cuota, "@V", New Date(2026, 1 + cuota, 10))
        Next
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
End Class
