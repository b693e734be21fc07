Imports System.Reflection
Imports Prestamos

''' <summary>
''' Loan-request screens (SolicitudPrestamo, SolicitudPrestamoCliente, -Cliente2,
''' -Cliente_ALLAVEX, SolicitudPrestamoNuevo) and the authorisation screens
''' (AutorizacionPrestamosPersonales, ModificarAutorizacionSolicitud), driven through their own
''' buttons and handlers, asserting the rows each step leaves. Company 1, user 1 (the seed's).
''' </summary>
Public Class SolicitudesTests
    Implements IDisposable

    Private ReadOnly numero As Long = 7000 + (DateTime.Now.Ticks \ 10000 Mod 1000)
    Private ReadOnly limpieza As New List(Of String)
    Private ReadOnly avisos As New List(Of String)

    Public Sub New()
        Principal.IniciarSesion(1, 1)
        Funcion.MdBuscador.CodigoEmpresa = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each sql As String In limpieza
            Ejecutar(sql, "@N", numero)
        Next
    End Sub

    Private Shared Function C(ByVal f As Form, ByVal nombre As String) As Control
        Return f.Controls.Find(nombre, True)(0)
    End Function

    Private Shared Sub Poner(ByVal f As Form, ByVal nombre As String, ByVal texto As String)
        C(f, nombre).Text = texto
    End Sub

    Private Shared Sub Validar(ByVal f As Form, ByVal nombre As String)
        Llamar(f, nombre & "_Validated", C(f, nombre), EventArgs.Empty)
    End Sub

    Private Shared Function Campo(ByVal f As Form, ByVal nombre As String) As Object
        Return f.GetType().GetField(nombre, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    Private Shared Function TextoDe(ByVal d As Form) As String
        Dim partes As New List(Of String)
        For Each campoTexto As FieldInfo In d.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If campoTexto.FieldType Is GetType(String) Then partes.Add(CStr(campoTexto.GetValue(d)))
        Next
        For Each x As Control In d.Controls.Find("lblMensaje", True)
            partes.Add(x.Text)
        Next
        Return String.Join(" ", partes.Where(Function(p) Not String.IsNullOrEmpty(p)))
    End Function

    ' Runs a step of the screen; modal windows opened meanwhile are recorded in avisos and closed,
    ' or the first one (the first whose text holds cual, if given) is answered by responder.
    Private Sub Paso(ByVal paso As Action, Optional ByVal responder As Action(Of Form) = Nothing, Optional ByVal cual As String = "")
        avisos.Clear()
        Dim atendida As Boolean = False
        Using reloj As New System.Windows.Forms.Timer With {.Interval = 150}
            AddHandler reloj.Tick, Sub()
                                       For Each d As Form In Application.OpenForms
                                           If d.Modal Then
                                               avisos.Add(TextoDe(d))
                                               If responder IsNot Nothing AndAlso Not atendida AndAlso avisos.Last().Contains(cual) Then
                                                   atendida = True
                                                   responder(d)
                                               Else
                                                   d.Close()
                                               End If
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            paso()
            reloj.Stop()
        End Using
    End Sub

    Private Sub Clic(ByVal f As Form, ByVal boton As String, Optional ByVal responder As Action(Of Form) = Nothing, Optional ByVal cual As String = "")
        Paso(Sub() CType(C(f, boton), Button).PerformClick(), responder, cual)
    End Sub

    Private Shared ReadOnly Si As Action(Of Form) = Sub(d) CType(C(d, "cmdSi"), Button).PerformClick()

    Private Sub Aviso(ByVal texto As String)
        Assert.True(avisos.Any(Function(a) a.Contains(texto)), "expected """ & texto & """, got: " & String.Join(" | ", avisos))
    End Sub

    <Fact>
    Public Sub CadaPantallaAbre()
        For Each f As Form In New Form() {New SolicitudPrestamo, New SolicitudPrestamoCliente, New SolicitudPrestamoCliente2,
                                          New SolicitudPrestamoCliente_ALLAVEX, New SolicitudPrestamoNuevo,
                                          New AutorizacionPrestamosPersonales, New ModificarAutorizacionSolicitud}
            Paso(Sub() Abrir(f))
            Assert.True(f.Visible, f.Name)
            f.Dispose()
        Next
    End Sub

    Private Shared ReadOnly Ok As Action(Of Form) = Sub(d) d.DialogResult = DialogResult.OK

    ' A client and a co-signer numbered `numero`, for the request screens.
    Private Sub CrearClienteYCodeudor()
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ELIMINADO, CODEMPRESA) VALUES (@N, CAST(@N AS VARCHAR(50)), 'ANA', 'PRUEBA', 0, 1)", "@N", numero)
        Ejecutar("INSERT INTO PRESTAMOCODEUDOR (CODCODEUDOR, NUMCODEUDOR, NOMBRE, APELLIDO, ELIMINADO, CODEMPRESA) VALUES (@N, CAST(@N + 1 AS VARCHAR(50)), 'LUIS', 'GARANTE', 0, 1)", "@N", numero)
        limpieza.Add("DELETE FROM PRESTAMOSOLICITUDDETALLE WHERE CODSOLICITUD IN (SELECT CODSOLICITUD FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @N)")
        limpieza.Add("DELETE FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD IN (SELECT CODSOLICITUD FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @N)")
        limpieza.Add("DELETE FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @N")
        limpieza.Add("DELETE FROM PRESTAMOCLIENTE WHERE CODCLIENTE = @N")
        limpieza.Add("DELETE FROM PRESTAMOCODEUDOR WHERE CODCODEUDOR = @N")
    End Sub

    Private Function Solicitud(ByVal columnas As String) As DataRow
        Return Filas("SELECT " & columnas & " FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @N AND ELIMINADO = 0", "@N", numero).Rows(0)
    End Function

    Private Function Abierta(ByVal f As Form) As Form
        Paso(Sub() Abrir(f))
        Return f
    End Function

    Private Shared Sub Importe(ByVal f As Form, ByVal nombre As String, ByVal valor As Decimal)
        CType(C(f, nombre), TxtMoneda.TxtMoneda).TextoSQL(valor)
    End Sub

    ' A request of the test's client as the new-request screen leaves it (1.200.000 asked plus
    ' 60.000 of charge, 2 % a month, `cuotas` monthly instalments with their plan), numbered with
    ' the next code so that it is the last one; returns its code.
    Private Function SolicitudGuardada(ByVal cuotas As Integer) As Long
        Dim codigo As Long = CLng(Filas("SELECT ISNULL(MAX(CODSOLICITUD), 0) + 1 FROM PRESTAMOSOLICITUD").Rows(0)(0))
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, GASTOADMINISTRATIVO, SEGURO, CODMONEDA, COTIZACION1, PLAZO, CUOTAS, TIPOPLAZO, " &
                 "CODEMPRESA, ELIMINADO, AUTORIZADO, CODTIPOPRESTAMO, PORINTERES, CODMETODOAMORTIZACION, CODTIPOCREDITO, PRIMERVENCIMIENTO) " &
                 "VALUES (@C, @C, @F, @N, 1260000, 60000, 0, 1, 1, 1, @K, 'M', 1, 0, 0, @N, 2, 1, @N, @F)", "@C", codigo, "@F", Today, "@N", numero, "@K", cuotas)
        For k As Integer = 1 To cuotas
            Ejecutar("INSERT INTO PRESTAMOSOLICITUDDETALLE (CODSOLICITUD, NUMCUOTA, VENCIMIENTO, CAPITAL, AMORTIZACION, INTERES, IVA, CUOTA, GASTOADMINISTRATIVO) " &
                     "VALUES (@C, @K, @F, 1260000, 600000, 25200, 2291, 625200, 0)", "@C", codigo, "@K", k, "@F", Today.AddMonths(k))
        Next
        Return codigo
    End Function

    ' The client's first request, for the request screen of clients, then printed.
    <Fact>
    Public Sub SolicitudClienteGrabaLaSolicitudConSuCodeudorEImprime()
        CrearClienteYCodeudor()
        ' the printed request names the client's city and civil status
        Ejecutar("INSERT INTO ESTADOCIVIL (CODCIVIL, NUMCIVIL, DESCIVIL, CODEMPRESA) VALUES (@N, CAST(@N AS VARCHAR(50)), 'CASADA', 1)", "@N", numero)
        Ejecutar("UPDATE PRESTAMOCLIENTE SET CODCIUDAD = 1, CODCIVIL = @N WHERE CODCLIENTE = @N", "@N", numero)
        limpieza.Add("DELETE FROM ESTADOCIVIL WHERE CODCIVIL = @N")
        CrearTipoConTasas()
        Using f As Form = Abierta(New SolicitudPrestamoCliente)
            Clic(f, "cmdNuevo")
            ' the loan type as the "*" search leaves it
            Poner(f, "TextBox6", CStr(numero))
            C(f, "TextBox6").Tag = numero
            Poner(f, "TextBox3", CStr(numero))
            Paso(Sub() Validar(f, "TextBox3"))
            Assert.Equal("PRUEBA ANA", C(f, "Label5").Text.Trim)
            Importe(f, "TxtMoneda1", 1500000)
            Importe(f, "TxtPorcentaje", 24)
            Importe(f, "TxtMoneda4", 1)
            Importe(f, "TxtMoneda5", 3)
            Poner(f, "TextBox5", "30")
            Poner(f, "TextBox7", "10")
            CType(C(f, "ComboBox1"), ComboBox).SelectedValue = "M"
            Poner(f, "Fecha3", Today.AddMonths(1).ToString("dd/MM/yyyy"))
            ' the co-signer as the "*" search leaves it: number, code and name
            Poner(f, "TextBox4", CStr(numero + 1))
            C(f, "TextBox4").Tag = numero
            Poner(f, "Label7", "GARANTE LUIS")
            Paso(Sub() Llamar(f, "LinkAgregar_LinkClicked", Nothing, Nothing))
            Clic(f, "cmdGrabar", Sub(d) d.DialogResult = DialogResult.Yes, "imprimir")
            Aviso("Registro guardado correctamente")
        End Using
        Dim datos As DataSet = GetType(CrystalDecisions.CrystalReports.Engine.ReportDocument).GetProperty("Datos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Principal.reporte)
        Principal.Ver.Dispose()
        Dim hoja As DataRow = datos.Tables("Detalle").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"PRUEBA ANA", "CASADA", "ASUNCION", "GARANTE LUIS"}, {hoja("Campo7"), hoja("Campo11"), hoja("Campo13"), hoja("Campo31")}.Select(Function(x) CStr(x).Trim))
        Assert.Equal(1500000D, CDec(hoja("NUMERO3")))
        Dim fila As DataRow = Solicitud("CODSOLICITUD, IMPORTE, PLAZO, CUOTAS, TIPOPLAZO, CODTIPOPRESTAMO, PORINTERES, PORSEGURO, PORMORATORIO, PRIMERVENCIMIENTO, FECHASOLICITUD")
        Assert.Equal(1500000D, CDec(fila("IMPORTE")))
        Assert.Equal(30, CInt(fila("PLAZO")))
        Assert.Equal(10, CInt(fila("CUOTAS")))
        Assert.Equal("M", CStr(fila("TIPOPLAZO")).Trim)
        Assert.Equal(numero, CLng(fila("CODTIPOPRESTAMO")))
        Assert.Equal({24D, 1D, 3D}, {CDec(fila("PORINTERES")), CDec(fila("PORSEGURO")), CDec(fila("PORMORATORIO"))})
        Assert.Equal(Today.AddMonths(1), CDate(fila("PRIMERVENCIMIENTO")))
        Assert.Equal(Today, CDate(fila("FECHASOLICITUD")))
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD = @C AND CODCODEUDOR = @N", "@C", fila("CODSOLICITUD"), "@N", numero))
    End Sub

    ' Ultimo, Anterior, Siguiente and Buscar show each request with its client, amount and co-signers.
    <Fact>
    Public Sub SolicitudClienteRecorreLasSolicitudes()
        CrearClienteYCodeudor()
        Dim primera As Long = SolicitudGuardada(2)
        Ejecutar("INSERT INTO PRESTAMOSOLICITUDCODEUDOR (CODCODEUDOR, CODSOLICITUD) VALUES (@N, @C)", "@N", numero, "@C", primera)
        Dim segunda As Long = SolicitudGuardada(3)
        Using f As Form = Abierta(New SolicitudPrestamoCliente)
            Clic(f, "cmdUltimo")
            Assert.Equal({CStr(segunda), "3", "PRUEBA ANA", "1.260.000"}, {C(f, "TextBox1").Text, C(f, "TextBox7").Text, C(f, "Label5").Text.Trim, C(f, "TxtMoneda1").Text})
            Assert.Empty(CType(Campo(f, "dtCodeudor"), DataTable).Rows)
            Clic(f, "cmdAnterior")
            Assert.Equal({CStr(primera), "2"}, {C(f, "TextBox1").Text, C(f, "TextBox7").Text})
            Assert.Equal("GARANTE LUIS", CStr(CType(Campo(f, "dtCodeudor"), DataTable).Rows.Cast(Of DataRow).Single()("CODEUDOR")))
            Clic(f, "cmdSiguiente")
            Assert.Equal(CStr(segunda), C(f, "TextBox1").Text)
            Clic(f, "cmdBuscar", Elegir(CStr(primera)))
            Assert.Equal({CStr(primera), "2"}, {C(f, "TextBox1").Text, C(f, "TextBox7").Text})
        End Using
    End Sub

    ' Imprimir prints the request shown; Imprimir Proforma lists its instalments for the socio.
    <Fact>
    Public Sub SolicitudClienteImprimeLaMostradaYSuProforma()
        CrearClienteYCodeudor()
        Dim codigo As Long = SolicitudGuardada(3)
        ' First due date on the 15th: the later instalments fall due on the 15th as well, not at month end.
        Ejecutar("UPDATE PRESTAMOSOLICITUD SET PRIMERVENCIMIENTO = @F WHERE CODSOLICITUD = @C", "@F", New Date(2026, 1, 15), "@C", codigo)
        Dim datos = Function() CType(GetType(CrystalDecisions.CrystalReports.Engine.ReportDocument).GetProperty("Datos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Principal.reporte), DataSet)
        Using f As Form = Abierta(New SolicitudPrestamoCliente)
            Clic(f, "cmdUltimo")
            Principal.reporte = Nothing
            Clic(f, "btnImprimir", Sub(d) d.DialogResult = DialogResult.Yes, "imprimir")
            Assert.IsType(Of Reportes.impSolicitud_prestamo2)(Principal.reporte)
            Clic(f, "cmdImprimirProforma")
            Assert.IsType(Of Reportes.infProforma)(Principal.reporte)
            Dim cuotas As DataTable = datos().Tables("Detalle")
            Assert.Equal(3, cuotas.Rows.Count)
            Assert.Equal(1260000D, cuotas.Rows.Cast(Of DataRow).Sum(Function(r) CDec(r("Numero1"))))
            Assert.Equal("PRUEBA ANA", CStr(cuotas.Rows(0)("Campo2")))
            Assert.Equal({New Date(2026, 1, 15), New Date(2026, 2, 15), New Date(2026, 3, 15)}.Select(Function(d) d.ToShortDateString()).ToArray(),
                         cuotas.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Campo5"))).ToArray())
        End Using
        Principal.Ver.Dispose()
    End Sub

    <Fact>
    Public Sub SolicitudClienteModificaLaMostrada()
        CrearClienteYCodeudor()
        CrearTipoConTasas()
        Dim codigo As Long = SolicitudGuardada(2)
        Using f As Form = Abierta(New SolicitudPrestamoCliente)
            Clic(f, "cmdUltimo")
            Clic(f, "cmdModificar")
            Poner(f, "TextBox5", "60")
            Importe(f, "TxtMoneda1", 2000000)
            Poner(f, "TextBox4", CStr(numero + 1))
            C(f, "TextBox4").Tag = numero
            Poner(f, "Label7", "GARANTE LUIS")
            Paso(Sub() Llamar(f, "LinkAgregar_LinkClicked", Nothing, Nothing))
            Clic(f, "cmdGrabar")
            Aviso("Registro Modificado")
        End Using
        Dim fila As DataRow = Solicitud("CODSOLICITUD, PLAZO, IMPORTE, CUOTAS")
        Assert.Equal({CDec(codigo), 60D, 2000000D, 2D}, {CDec(fila("CODSOLICITUD")), CDec(fila("PLAZO")), CDec(fila("IMPORTE")), CDec(fila("CUOTAS"))})
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD = @C AND CODCODEUDOR = @N", "@C", codigo, "@N", numero))
    End Sub

    <Fact>
    Public Sub SolicitudClienteEliminaLaMostrada()
        CrearClienteYCodeudor()
        Dim codigo As Long = SolicitudGuardada(2)
        Using f As Form = Abierta(New SolicitudPrestamoCliente)
            Clic(f, "cmdUltimo")
            Clic(f, "cmdEliminar", Si)
            Aviso("Registro Eliminado")
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @C AND ELIMINADO = 1", "@C", codigo))
    End Sub

    ' A request that a live loan was made from can be neither modified nor deleted.
    <Fact>
    Public Sub SolicitudConPrestamoNoSeModificaNiElimina()
        CrearClienteYCodeudor()
        CrearTipoConTasas()
        Dim codigo As Long = SolicitudGuardada(2)
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, CODSOLICITUD, CODEMPRESA, ELIMINADO) VALUES (@N, @N, @N, @C, 1, 0)", "@N", numero, "@C", codigo)
        limpieza.Insert(0, "DELETE FROM PRESTAMOCABECERA WHERE CODPRESTAMO = @N")
        Using f As Form = Abierta(New SolicitudPrestamoCliente)
            Clic(f, "cmdUltimo")
            Clic(f, "cmdModificar")
            Aviso("forma parte de un préstamo")
            Assert.False(C(f, "cmdGrabar").Enabled)
            Clic(f, "cmdEliminar", Si)
            Aviso("Registro no fue Eliminado")
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @C AND ELIMINADO = 0", "@C", codigo))
    End Sub

    ' A request without client is refused and nothing is saved.
    <Fact>
    Public Sub SolicitudClienteSinClienteNoSeGraba()
        Using f As Form = Abierta(New SolicitudPrestamoCliente)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox6", "1")
            Importe(f, "TxtMoneda1", 1500000)
            Poner(f, "TextBox5", "30")
            Poner(f, "TextBox7", "10")
            Clic(f, "cmdGrabar")
            Aviso("Ingrese un Cliente")
            Assert.True(C(f, "cmdGrabar").Enabled)
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE NUMSOLICITUD = @K", "@K", CLng(C(f, "TextBox1").Text)))
        End Using
    End Sub

    ' The focus goes into the empty (unbound) instalment grid of a new request and on to the
    ' co-debtor; Mono's DataGrid threw in OnLeave.
    <Fact>
    Public Sub SolicitudClientePasaPorLaGrillaVacia()
        Using f As Form = Abierta(New SolicitudPrestamoCliente2)
            Clic(f, "cmdNuevo")
            f.ActiveControl = C(f, "dgDetalle")
            f.ActiveControl = C(f, "TextBox4")
            Assert.Same(C(f, "TextBox4"), f.ActiveControl)
        End Using
    End Sub

    ' Agregar's check, run when the link gets the focus, warns once: the focus coming back to
    ' the link after the message box does not set it off again.
    <Fact>
    Public Sub AgregarSinCodeudorAvisaUnaVez()
        Using mdi As New MDIPrestamos With {.WindowState = FormWindowState.Normal}
            mdi.Show()
            Dim f As New SolicitudPrestamoCliente2
            Paso(Sub() Principal.AbreForm(f))
            Clic(f, "cmdNuevo")
            Paso(Sub() f.ActiveControl = C(f, "LinkAgregar"))
            Dim activa As Message = Message.Create(mdi.Handle, &H6, New IntPtr(1), IntPtr.Zero)
            Paso(Sub() mdi.WindowTarget.OnMessage(activa))
            Assert.Empty(avisos)
        End Using
    End Sub

    ' The loan type and credit type numbered `numero`, with the rate rows of the new-request
    ' screen: 24 % a year for each number of instalments, its charge a fixed amount or a percentage.
    Private Sub CrearTipoConTasas(ByVal ParamArray tasas()() As Decimal)
        Ejecutar("INSERT INTO TIPOPRESTAMO (CODTIPOPRESTAMO, NUMTIPOPRESTAMO, DESTIPOPRESTAMO, PREDETERMINADO, CODEMPRESA) VALUES (@N, CAST(@N AS VARCHAR(50)), 'PRUEBA', 0, 1)", "@N", numero)
        Ejecutar("INSERT INTO TIPOCREDITO (CODTIPOCREDITO, NUMTIPOCREDITO, DESTIPOCREDITO, CODEMPRESA, PRIORIDAD) VALUES (@N, CAST(@N AS VARCHAR(20)), 'CONSUMO', 1, 0)", "@N", numero)
        For Each t As Decimal() In tasas
            Ejecutar("INSERT INTO TIPOPRESTAMOINTERES (CODEMPRESA, CODTIPOPRESTAMO, CUOTAS, INTERES, PORCENGASTOSADMIN, MONTOGASTOSADMIN, CODTIPOINTERES) VALUES (1, @N, @C, 24, @P, @M, 1)",
                     "@N", numero, "@C", t(0), "@P", t(1), "@M", t(2))
        Next
        limpieza.Add("DELETE FROM TIPOPRESTAMOINTERES WHERE CODTIPOPRESTAMO = @N")
        limpieza.Add("DELETE FROM TIPOPRESTAMO WHERE CODTIPOPRESTAMO = @N")
        limpieza.Add("DELETE FROM TIPOCREDITO WHERE CODTIPOCREDITO = @N")
    End Sub

    ' Fills the new-request screen: French method, the test's types and client, amount, monthly
    ' term and instalments; leaving the instalments brings the rate and charge of the loan type.
    Private Sub LlenarNueva(ByVal f As Form, ByVal importeSolicitado As Decimal, ByVal plazo As Integer, ByVal cuotas As Integer)
        For Each campoTexto As String In {"TextBox9", "TextBox6", "TextBox10", "TextBox3"}
            Poner(f, campoTexto, If(campoTexto = "TextBox9", "1", CStr(numero)))
            Paso(Sub() Validar(f, campoTexto))
        Next
        CType(C(f, "ComboBox1"), ComboBox).SelectedValue = "M"
        Importe(f, "TxtMoneda1", importeSolicitado)
        Poner(f, "TextBox5", CStr(plazo))
        Poner(f, "TextBox7", CStr(cuotas))
        Paso(Sub() Validar(f, "TextBox7"))
    End Sub

    Private Shared Function Suma(ByVal plan As DataTable, ByVal columna As String) As Decimal
        Return plan.Rows.Cast(Of DataRow).Sum(Function(r) CDec(r(columna)))
    End Function

    ' The new-request screen: the rate and fixed charge of the loan type for 12 instalments, the
    ' French plan on asked + charge, and the request saved with its plan.
    <Fact>
    Public Sub SolicitudNuevaTomaInteresYGuardaSuPlan()
        CrearClienteYCodeudor()
        CrearTipoConTasas({12, 0, 60000})
        Using f As Form = Abierta(New SolicitudPrestamoNuevo)
            Clic(f, "cmdNuevo")
            LlenarNueva(f, 1200000, 1, 12)
            ' 60.000 of charge on 1.200.000 is 5 %
            Assert.Equal({"60.000", "5", "24,0000"}, {C(f, "TxtMoneda4").Text, C(f, "lblPorcenGastosAdmi").Text, C(f, "txtPorcentaje").Text})
            Paso(Sub() Validar(f, "txtPorcentaje"))
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")
        End Using
        Dim fila As DataRow = Solicitud("CODSOLICITUD, IMPORTE, GASTOADMINISTRATIVO, CODMETODOAMORTIZACION, CODTIPOCREDITO, PORINTERES, CUOTAS")
        Assert.Equal({1260000D, 60000D, 1D, CDec(numero), 2D, 12D}, fila.ItemArray.Skip(1).Select(Function(x) CDec(x)).ToArray())
        Dim plan As DataTable = Filas("SELECT NUMCUOTA, VENCIMIENTO, AMORTIZACION, INTERES, IVA, CUOTA FROM PRESTAMOSOLICITUDDETALLE WHERE CODSOLICITUD = @C ORDER BY NUMCUOTA", "@C", fila("CODSOLICITUD"))
        Assert.Equal(12, plan.Rows.Count)
        ' 1.260.000 at 2 % a month: a level instalment, the first interest on the whole capital,
        ' its VAT one eleventh; the principal adds up to the capital, the instalments to both.
        Dim cuota As Decimal = Math.Round(1260000D * 0.02D / CDec(1 - 1.02 ^ -12))
        Assert.Equal({cuota, 25200D, 2291D}, {CDec(plan.Rows(0)("CUOTA")), CDec(plan.Rows(0)("INTERES")), CDec(plan.Rows(0)("IVA"))})
        Assert.Equal(1260000D, Suma(plan, "AMORTIZACION"))
        Assert.Equal(Suma(plan, "AMORTIZACION") + Suma(plan, "INTERES"), Suma(plan, "CUOTA"))
        Assert.Equal(Today.AddMonths(1), CDate(plan.Rows(0)("VENCIMIENTO")))
    End Sub

    ' Ultimo, Anterior and Buscar show each request with its rate and its own instalment plan.
    <Fact>
    Public Sub SolicitudNuevaRecorreLasSolicitudesConSuPlan()
        CrearClienteYCodeudor()
        CrearTipoConTasas()
        Dim primera As Long = SolicitudGuardada(2)
        Dim segunda As Long = SolicitudGuardada(3)
        Using f As Form = Abierta(New SolicitudPrestamoNuevo)
            Dim plan As Func(Of Integer) = Function() CType(Campo(f, "dtDetalle"), DataTable).Rows.Count
            Clic(f, "cmdUltimo")
            Assert.Equal({CStr(segunda), "1.200.000", "24", "3"}, {C(f, "TextBox1").Text, C(f, "TxtMoneda1").Text, C(f, "txtPorcentaje").Text, C(f, "TextBox7").Text})
            Assert.Equal(3, plan())
            Clic(f, "cmdAnterior")
            Assert.Equal({CStr(primera), "2"}, {C(f, "TextBox1").Text, C(f, "TextBox7").Text})
            Assert.Equal(2, plan())
            Clic(f, "cmdUltimo")
            Clic(f, "cmdBuscar", Elegir(CStr(primera)))
            Assert.Equal({CStr(primera), "2"}, {C(f, "TextBox1").Text, C(f, "TextBox7").Text})
            Assert.Equal(2, plan())
        End Using
    End Sub

    ' The last request shows with its rate and plan; changed to 6 instalments, its plan is redone and saved.
    <Fact>
    Public Sub SolicitudNuevaModificaLaMostradaYSuPlan()
        CrearClienteYCodeudor()
        CrearTipoConTasas({6, 0, 60000})
        Dim codigo As Long = SolicitudGuardada(2)
        Using f As Form = Abierta(New SolicitudPrestamoNuevo)
            Clic(f, "cmdUltimo")
            Assert.Equal({CStr(codigo), "1.200.000", "24", "2"}, {C(f, "TextBox1").Text, C(f, "TxtMoneda1").Text, C(f, "txtPorcentaje").Text, C(f, "TextBox7").Text})
            Assert.Equal(2, CType(Campo(f, "dtDetalle"), DataTable).Rows.Count)
            Clic(f, "cmdModificar")
            Poner(f, "TextBox7", "6")
            Paso(Sub() Validar(f, "TextBox7"))
            Paso(Sub() Validar(f, "txtPorcentaje"))
            Clic(f, "cmdGrabar")
            Aviso("Registro Modificado")
        End Using
        Assert.Equal(6, CInt(Solicitud("CUOTAS")(0)))
        Dim plan As DataTable = Filas("SELECT AMORTIZACION FROM PRESTAMOSOLICITUDDETALLE WHERE CODSOLICITUD = @C", "@C", codigo)
        Assert.Equal(6, plan.Rows.Count)
        Assert.Equal(1260000D, Suma(plan, "AMORTIZACION"))
    End Sub

    <Fact>
    Public Sub SolicitudNuevaEliminaLaMostrada()
        CrearClienteYCodeudor()
        CrearTipoConTasas()
        Dim codigo As Long = SolicitudGuardada(2)
        Using f As Form = Abierta(New SolicitudPrestamoNuevo)
            Clic(f, "cmdUltimo")
            Clic(f, "cmdEliminar", Si)
            Aviso("Registro Eliminado")
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @C AND ELIMINADO = 1", "@C", codigo))
    End Sub

    ' One instalment over a 3-month term: the charge is 2,5 % of the amount asked and the interest
    ' simple, 24 % a year for 3 months (6 %) on asked + charge.
    <Fact>
    Public Sub CuotaUnicaConGastoPorcentualCobraInteresSimpleDelPlazo()
        CrearClienteYCodeudor()
        CrearTipoConTasas({1, 2.5D, 0})
        Using f As Form = Abierta(New SolicitudPrestamoNuevo)
            Clic(f, "cmdNuevo")
            LlenarNueva(f, 1000000, 3, 1)
            Assert.Equal("25.000", C(f, "TxtMoneda4").Text)
            Paso(Sub() Validar(f, "txtPorcentaje"))
            Dim plan As DataRow = CType(Campo(f, "dtDetalleNvo"), DataTable).Rows.Cast(Of DataRow).Single()
            Assert.Equal({1025000D, 61500D, 1086500D}, {CDec(plan("AMORTIZACION")), CDec(plan("INTERES")), CDec(plan("CUOTA"))})
            Assert.Equal(Today.AddMonths(3), CDate(plan("VENCIMIENTO")))
        End Using
    End Sub

    ' The seed's loan type 1 (PRESTAMO NORMAL) brings its own rate for 12 instalments, and the plan is made.
    <Fact>
    Public Sub SolicitudNuevaDelTipoDeLaBaseTomaSuTasa()
        CrearClienteYCodeudor()
        CrearTipoConTasas()
        Using f As Form = Abierta(New SolicitudPrestamoNuevo)
            Clic(f, "cmdNuevo")
            LlenarNueva(f, 1200000, 1, 12)
            Poner(f, "TextBox6", "1")
            Paso(Sub() Validar(f, "TextBox6"))
            Assert.Equal("24,0000", C(f, "txtPorcentaje").Text)
            Paso(Sub() Validar(f, "txtPorcentaje"))
            Assert.Equal(12, CType(Campo(f, "dtDetalleNvo"), DataTable).Rows.Count)
        End Using
    End Sub

    ' Without its instalment plan (the rate never left) the request is refused.
    <Fact>
    Public Sub SolicitudNuevaSinPlanNoSeGraba()
        CrearClienteYCodeudor()
        CrearTipoConTasas({12, 0, 60000})
        Using f As Form = Abierta(New SolicitudPrestamoNuevo)
            Clic(f, "cmdNuevo")
            LlenarNueva(f, 1200000, 1, 12)
            Clic(f, "cmdGrabar")
            Aviso("No hay Detalle en la Solicitud")
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @N", "@N", numero))
    End Sub

    ' A request of today is listed, ticked and authorised.
    <Fact>
    Public Sub AutorizacionApruebaLaSolicitudMarcada()
        CrearClienteYCodeudor()
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, CODMONEDA, PLAZO, CUOTAS, TIPOPLAZO, CODEMPRESA, ELIMINADO, AUTORIZADO, OBSERVACION) " &
                 "VALUES (@N, @N, @F, @N, 500000, 1, 30, 5, 'M', 1, 0, 0, 'PARA AUTORIZAR')", "@N", numero, "@F", Today)
        Using f As Form = Abrir(New AutorizacionPrestamosPersonales)
            Poner(f, "Fecha1", Today.ToString("dd/MM/yyyy"))
            Poner(f, "Fecha2", Today.ToString("dd/MM/yyyy"))
            Paso(Sub() Validar(f, "Fecha2"))
            Dim detalle As DataTable = CType(Campo(f, "dtDetalle"), DataTable)
            Dim mia As DataRow = detalle.Select("CODSOLICITUD = " & numero).Single()
            mia("AUTORIZADO") = True
            Clic(f, "cmdProcesar", Ok)
            Aviso("Está seguro")
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @N AND AUTORIZADO = 1 AND CODUSUARIOAUT = 1", "@N", numero))
    End Sub

End Class
