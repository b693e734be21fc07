Imports System.Reflection
Imports Prestamos

''' <summary>
''' The other loan-request screens: SolicitudPrestamo (an association member's request against a
''' purchase order), SolicitudPrestamoCliente2 and SolicitudPrestamoCliente_ALLAVEX (a client's
''' request with its instalment plan) and ModificarAutorizacionSolicitud (un-authorising a request
''' whose loan was deleted), driven through their own buttons and handlers, asserting the rows
''' each step leaves. Company 1, user 1 (the seed's).
''' </summary>
Public Class SolicitudesOtrasTests
    Implements IDisposable

    Private ReadOnly numero As Long = 61000 + (DateTime.Now.Ticks \ 10000 Mod 9000)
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

    Private Function Abrir(ByVal f As Form) As Form
        Paso(Sub()
                 f.Show()
                 Application.DoEvents()
             End Sub)
        Return f
    End Function

    Private Shared Function C(ByVal f As Form, ByVal nombre As String) As Control
        Return f.Controls.Find(nombre, True)(0)
    End Function

    ' Typing into a field (its TextChanged handlers run within the step).
    Private Sub Poner(ByVal f As Form, ByVal nombre As String, ByVal texto As String)
        Paso(Sub() C(f, nombre).Text = texto)
    End Sub

    Private Sub Llamar(ByVal f As Form, ByVal metodo As String, ParamArray args() As Object)
        Paso(Sub() f.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args))
    End Sub

    ' Leaving a field: the screen's own Validated handler of it.
    Private Sub Validar(ByVal f As Form, ByVal nombre As String)
        Llamar(f, nombre & "_Validated", C(f, nombre), EventArgs.Empty)
    End Sub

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
    ' or the first one (every one, with todas) is answered by responder.
    Private Sub Paso(ByVal paso As Action, Optional ByVal responder As Action(Of Form) = Nothing, Optional ByVal todas As Boolean = False)
        avisos.Clear()
        Dim atendida As Boolean = False
        Using reloj As New System.Windows.Forms.Timer With {.Interval = 150}
            AddHandler reloj.Tick, Sub()
                                       For Each d As Form In Application.OpenForms
                                           If d.Modal Then
                                               avisos.Add(TextoDe(d))
                                               If responder IsNot Nothing AndAlso (todas OrElse Not atendida) Then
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

    Private Sub Clic(ByVal f As Form, ByVal boton As String, Optional ByVal responder As Action(Of Form) = Nothing)
        Paso(Sub() CType(C(f, boton), Button).PerformClick(), responder)
    End Sub

    Private Shared ReadOnly Si As Action(Of Form) = Sub(d) CType(C(d, "cmdSi"), Button).PerformClick()

    Private Sub Aviso(ByVal texto As String)
        Assert.True(avisos.Any(Function(a) a.Contains(texto)), "expected """ & texto & """, got: " & String.Join(" | ", avisos))
    End Sub

    ' An association numbered `numero` with a member and a contract in force (limit 5.000.000 a
    ' member, 12 months at most, 2 % a month).
    Private Sub CrearAsociacion()
        Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, ELIMINADO, CODEMPRESA) VALUES (@N, CAST(@N AS VARCHAR(50)), 'ASOCIACION DE PRUEBA', 0, 1)", "@N", numero)
        Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, NOMBRE, APELLIDO, CODASOCIACION, ELIMINADO, CODEMPRESA) VALUES (@N, CAST(@N AS VARCHAR(50)), 'EVA', 'SOCIA', @N, 0, 1)", "@N", numero)
        Ejecutar("INSERT INTO ASOCIACIONCONTRATO (CODCONTRATO, NUMCONTRATO, CODASOCIACION, FECHACONTRATO, FECHAVENCIMIENTO, CODMONEDA, LIMITECREDITOSOCIO, PLAZOMAXIMO, INTERESPORCEN, ELIMINADO, CODEMPRESA) " &
                 "VALUES (@N, @N, @N, @D, @H, 1, 5000000, 12, 2, 0, 1)", "@N", numero, "@D", Today.AddMonths(-1), "@H", Today.AddYears(1))
        limpieza.Add("DELETE FROM ASOCIACIONSOLICITUDPRESTAMO WHERE CODASOCIACION = @N")
        limpieza.Add("DELETE FROM ASOCIACIONCONTRATO WHERE CODCONTRATO = @N")
        limpieza.Add("DELETE FROM ASOCIACIONSOCIOS WHERE CODSOCIO = @N")
        limpieza.Add("DELETE FROM ASOCIACION WHERE CODASOCIACION = @N")
    End Sub

    ' Last, previous and first show the rows of the screen's own list of requests.
    Private Sub Recorrer(ByVal f As Form)
        Dim lista As DataTable = Nothing
        Dim mostrado As Func(Of Integer, Boolean) = Function(i) CLng(lista.Rows(i)("CODSOLICITUD")) = CLng(Val(C(f, "TextBox1").Tag))
        Clic(f, "cmdUltimo")
        lista = CType(f.GetType().GetField("dtCodigo", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), DataTable)
        Dim ultimo As Integer = lista.Rows.Count - 1
        Assert.True(mostrado(ultimo))
        Clic(f, "cmdAnterior")
        Assert.True(mostrado(Math.Max(ultimo - 1, 0)))
        Clic(f, "cmdPrimero")
        Assert.True(mostrado(0))
        Clic(f, "cmdSiguiente")
        Assert.True(mostrado(Math.Min(1, ultimo)))
    End Sub

    ' A new request of the association's member: order of 1.120.000 at 6 months.
    Private Sub LlenarSolicitudAsociacion(ByVal f As Form)
        Clic(f, "cmdNuevo")
        Poner(f, "TextBox2", CStr(numero))
        Validar(f, "TextBox2")
        Poner(f, "TextBox3", CStr(numero))
        Validar(f, "TextBox3")
        Poner(f, "TextBox4", "OC" & numero)
        Validar(f, "TextBox4")
        Poner(f, "TextBox5", "6")
        Validar(f, "TextBox5")
        Poner(f, "TxtMoneda2", "1120000")
        Validar(f, "TxtMoneda2")
    End Sub

    ' New, save, navigate, search, modify and delete; the amount lent is the order less the contract's
    ' interest over the term (1.120.000 / (1 + 6 x 2 %) = 1.000.000).
    <Fact>
    Public Sub SolicitudAsociacionCiclo()
        CrearAsociacion()
        Using f As Form = Abrir(New SolicitudPrestamo)
            LlenarSolicitudAsociacion(f)
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")
            Dim fila As DataRow = Filas("SELECT * FROM ASOCIACIONSOLICITUDPRESTAMO WHERE CODASOCIACION = @N", "@N", numero).Rows.Cast(Of DataRow).Single()
            Dim codigo As Long = CLng(fila("CODSOLICITUD"))
            Assert.Equal(1000000D, CDec(fila("IMPORTE")))
            Assert.Equal(1120000D, CDec(fila("IMPORTEORDENCOMPRA")))
            Assert.Equal(numero, CLng(fila("CODSOCIO")))
            Assert.Equal(numero, CLng(fila("CODCONTRATO")))
            Assert.Equal(6, CInt(fila("PLAZO")))

            Recorrer(f)
            Clic(f, "cmdBuscar", Elegir("OC" & numero))
            Assert.Equal(codigo, CLng(Val(C(f, "TextBox1").Tag)))
            Assert.Equal(CStr(fila("NUMSOLICITUD")), C(f, "TextBox1").Text)
            Assert.Equal("SOCIA EVA", C(f, "Label5").Text)

            Clic(f, "cmdModificar")
            Poner(f, "TextBox10", "CAMBIO DE PRUEBA")
            Clic(f, "cmdGrabar")
            Aviso("Registro Modificado")
            Assert.Equal("CAMBIO DE PRUEBA", CStr(Filas("SELECT OBSERVACION FROM ASOCIACIONSOLICITUDPRESTAMO WHERE CODSOLICITUD = @C", "@C", codigo).Rows(0)(0)))

            Clic(f, "cmdBuscar", Elegir("OC" & numero))
            Clic(f, "cmdEliminar", Si)
            Aviso("Registro Eliminado")
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM ASOCIACIONSOLICITUDPRESTAMO WHERE CODSOLICITUD = @C AND ELIMINADO = 1", "@C", codigo))
        End Using
    End Sub

    ' The association's signatures are offered when the request is made; the one confirmed is
    ' kept with the request and shown with it later.
    <Fact>
    Public Sub SolicitudAsociacionGuardaLaFirmaConfirmada()
        CrearAsociacion()
        Dim imagen As Byte()
        Using bmp As New Drawing.Bitmap(4, 4), ms As New IO.MemoryStream()
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Png)
            imagen = ms.ToArray()
        End Using
        Ejecutar("INSERT INTO ASOCIACIONFIRMA (CODFIRMA, CODASOCIACION, FECHAINICIO, FECHAVENCIMIENTO, OBSERVACION, CODEMPRESA, ELIMINADO) VALUES (@N, @N, @D, @H, 'FIRMAS VIGENTES', 1, 0)",
                 "@N", numero, "@D", Today.AddMonths(-1), "@H", Today.AddYears(1))
        For linea As Integer = 1 To 2
            Ejecutar("INSERT INTO ASOCIACIONFIRMADETALLE (CODFIRMA, LINEA, OBSERVACION, FIRMA) VALUES (@N, @L, 'FIRMANTE', @I)", "@N", numero, "@L", linea, "@I", imagen)
        Next
        limpieza.Add("DELETE FROM ASOCIACIONSOLICITUDDET WHERE CODFIRMA = @N")
        limpieza.Add("DELETE FROM ASOCIACIONFIRMADETALLE WHERE CODFIRMA = @N")
        limpieza.Add("DELETE FROM ASOCIACIONFIRMA WHERE CODFIRMA = @N")
        Using f As Form = Abrir(New SolicitudPrestamo)
            LlenarSolicitudAsociacion(f)
            Paso(Sub() f.GetType().GetMethod("LinkFirmas_LinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {C(f, "LinkFirmas"), Nothing}),
                 Sub(d)
                     Dim firmas As DataTable = CType(d.GetType().GetField("dtDetalle").GetValue(d), DataTable)
                     firmas.Rows(1)("VERIFICADO") = 1
                     CType(C(d, "cmdAceptar"), Button).PerformClick()
                 End Sub)
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")
            Clic(f, "cmdBuscar", Elegir("OC" & numero))
            Assert.True(C(f, "LinkFirmas").Enabled)
            Dim vistas As Integer = -1
            Paso(Sub() f.GetType().GetMethod("LinkFirmas_LinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {C(f, "LinkFirmas"), Nothing}),
                 Sub(d)
                     vistas = CType(d.GetType().GetField("dtDetalle").GetValue(d), DataTable).Rows.Count
                     d.Close()
                 End Sub)
            Assert.Equal(1, vistas)
        End Using
        Dim fila As DataRow = Filas("SELECT D.CODFIRMA, D.LINEA FROM ASOCIACIONSOLICITUDDET D INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON S.CODSOLICITUD = D.CODSOLICITUD WHERE S.CODASOCIACION = @N", "@N", numero).Rows.Cast(Of DataRow).Single()
        Assert.Equal(numero, CLng(fila("CODFIRMA")))
        Assert.Equal(2, CInt(fila("LINEA")))
    End Sub

    ' Over the member's limit (a debt of 4.500.000 plus 1.000.000 asked against 5.000.000) the
    ' request is refused until someone authorised, with his password, and a date are given.
    <Fact>
    Public Sub SolicitudAsociacionSobreElLimitePideAutorizacion()
        CrearAsociacion()
        Ejecutar("INSERT INTO ASOCIACIONPRESTAMOCAB (CODPRESTAMO, NUMPRESTAMO, CODSOCIO, CODASOCIACION, SALDOCAPITAL, SALDOINTERES, CODEMPRESA, ELIMINADO) VALUES (@N, @N, @N, @N, 4000000, 500000, 1, 0)", "@N", numero)
        Ejecutar("INSERT INTO USUARIOAUTORIZADO (CODUSUAUTORIZADO, NUMUSUAUTORIZADO, DESUSUAUTORIZADO, USUARIO, CODEMPRESA) VALUES (@N, CAST(@N AS VARCHAR(50)), 'JEFE DE PRUEBA', 1, 1)", "@N", numero)
        limpieza.Add("DELETE FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = @N")
        limpieza.Add("DELETE FROM USUARIOAUTORIZADO WHERE CODUSUAUTORIZADO = @N")
        Using f As Form = Abrir(New SolicitudPrestamo)
            LlenarSolicitudAsociacion(f)
            Clic(f, "cmdGrabar")
            Aviso("Supera el Limite de Crédito del Socio. Ingrese un Usuario")
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM ASOCIACIONSOLICITUDPRESTAMO WHERE CODASOCIACION = @N", "@N", numero))

            Poner(f, "TextBox6", CStr(numero))
            Validar(f, "TextBox6")
            Poner(f, "TextBox9", "otra")
            Validar(f, "TextBox9")
            Aviso("Vuelva a ingresar la contraseña")
            Poner(f, "TextBox9", "admin")
            Validar(f, "TextBox9")
            Poner(f, "Fecha3", Today.ToString("dd/MM/yyyy"))
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")
        End Using
        Dim fila As DataRow = Filas("SELECT CODUSUARIOAUT, FECAUT FROM ASOCIACIONSOLICITUDPRESTAMO WHERE CODASOCIACION = @N", "@N", numero).Rows(0)
        Assert.Equal(numero, CLng(fila("CODUSUARIOAUT")))
        Assert.Equal(Today, CDate(fila("FECAUT")))
    End Sub

    ' A term beyond the contract's (12 months) and an order number already used are refused.
    <Fact>
    Public Sub SolicitudAsociacionRechazaPlazoYOrdenRepetida()
        CrearAsociacion()
        Ejecutar("INSERT INTO ASOCIACIONSOLICITUDPRESTAMO (CODSOLICITUD, NUMSOLICITUD, CODASOCIACION, CODSOCIO, ORDENCOMPRANRO, CODEMPRESA, ELIMINADO) VALUES (@N, @N, @N, @N, 'OC' + CAST(@N AS VARCHAR(50)), 1, 0)", "@N", numero)
        Using f As Form = Abrir(New SolicitudPrestamo)
            LlenarSolicitudAsociacion(f)
            Poner(f, "TextBox4", "OC" & numero)
            Validar(f, "TextBox4")
            Aviso("El Nº de orden ingresado ya pertenece a otra solicitud")
            Assert.Equal("", C(f, "TextBox4").Text)
            Poner(f, "TextBox5", "13")
            Validar(f, "TextBox5")
            Aviso("El plazo supera la Vigencia del Contrato")
            Assert.Equal("", C(f, "TextBox5").Text)
        End Using
    End Sub

    ' A client and a co-signer numbered `numero`, for the client request screens.
    Private Sub CrearClienteYCodeudor()
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ELIMINADO, CODEMPRESA) VALUES (@N, CAST(@N AS VARCHAR(50)), 'CLI' + CAST(@N AS VARCHAR(50)), 'OTRAS', 0, 1)", "@N", numero)
        Ejecutar("INSERT INTO PRESTAMOCODEUDOR (CODCODEUDOR, NUMCODEUDOR, NOMBRE, APELLIDO, ELIMINADO, CODEMPRESA) VALUES (@N, CAST(@N + 1 AS VARCHAR(50)), 'LUIS', 'GARANTE', 0, 1)", "@N", numero)
        limpieza.Add("DELETE FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD IN (SELECT CODSOLICITUD FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @N)")
        limpieza.Add("DELETE FROM PRESTAMOCABECERA WHERE CODCLIENTE = @N")
        limpieza.Add("DELETE FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @N")
        limpieza.Add("DELETE FROM PRESTAMOCLIENTE WHERE CODCLIENTE = @N")
        limpieza.Add("DELETE FROM PRESTAMOCODEUDOR WHERE CODCODEUDOR = @N")
    End Sub

    ' A new client request: 1.000.000 plus 50.000 of charges, 5 monthly instalments at 24 % a
    ' year, with the co-signer.
    Private Sub LlenarSolicitudCliente(ByVal f As Form)
        Clic(f, "cmdNuevo")
        Poner(f, "TextBox3", CStr(numero))
        Validar(f, "TextBox3")
        Poner(f, "TxtMoneda1", "1000000")
        Poner(f, "txtGastosAdministrativos", "50000")
        Poner(f, "TextBox5", "1")
        CType(C(f, "ComboBox1"), ComboBox).SelectedValue = "M"
        Poner(f, "TextBox7", "5")
        Poner(f, "TextBox4", CStr(numero + 1))
        Validar(f, "TextBox4")
        Llamar(f, "LinkAgregar_LinkClicked", C(f, "LinkAgregar"), Nothing)
        Poner(f, "txtPorcentaje", "24")
        Validar(f, "txtPorcentaje")
    End Sub

    ' New, save, navigate, search, modify and delete of a client request on the given screen. The amount
    ' financed keeps the charges (and the insurance, seguro); the rate kept is the monthly one
    ' (24 % / 12), shown again as 24 % a year.
    Private Sub CicloCliente(ByVal f As Form, Optional ByVal seguro As Decimal = 0)
        LlenarSolicitudCliente(f)
        If seguro <> 0 Then Poner(f, "TxtSeguro", CStr(seguro))
        Clic(f, "cmdGrabar")
        Aviso("Registro guardado correctamente")
        Dim fila As DataRow = Filas("SELECT * FROM PRESTAMOSOLICITUD WHERE CODCLIENTE = @N", "@N", numero).Rows.Cast(Of DataRow).Single()
        Assert.Equal(1050000D + seguro, CDec(fila("IMPORTE")))
        Assert.Equal(50000D, CDec(fila("GASTOADMINISTRATIVO")))
        Assert.Equal(seguro, CDec(fila("SEGURO")))
        Assert.Equal(2D, CDec(fila("PORINTERES")))
        Assert.Equal(5, CInt(fila("CUOTAS")))
        Assert.Equal("M", CStr(fila("TIPOPLAZO")))
        Dim codigo As Long = CLng(fila("CODSOLICITUD"))
        Assert.Equal(numero, CLng(Filas("SELECT CODCODEUDOR FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD = @C", "@C", codigo).Rows.Cast(Of DataRow).Single()(0)))

        Recorrer(f)
        Clic(f, "cmdBuscar", Elegir("CLI" & numero))
        Assert.Equal(codigo, CLng(Val(C(f, "TextBox1").Tag)))
        Assert.Equal("1.000.000", C(f, "TxtMoneda1").Text)
        Assert.Equal(24D, CDec(C(f, "txtPorcentaje").Text))

        Clic(f, "cmdModificar")
        Poner(f, "TextBox2", "CAMBIO DE PRUEBA")
        Clic(f, "cmdGrabar")
        Aviso("Registro Modificado")
        fila = Filas("SELECT * FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @C", "@C", codigo).Rows(0)
        Assert.Equal("CAMBIO DE PRUEBA", CStr(fila("OBSERVACION")))
        Assert.Equal(1050000D + seguro, CDec(fila("IMPORTE")))
        Assert.Equal(2D, CDec(fila("PORINTERES")))
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD = @C", "@C", codigo))

        Clic(f, "cmdBuscar", Elegir("CLI" & numero))
        Clic(f, "cmdEliminar", Si)
        Aviso("Registro Eliminado")
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @C AND ELIMINADO = 1", "@C", codigo))
    End Sub

    <Fact>
    Public Sub SolicitudCliente2Ciclo()
        CrearClienteYCodeudor()
        Using f As Form = Abrir(New SolicitudPrestamoCliente2)
            CicloCliente(f)
        End Using
    End Sub

    <Fact>
    Public Sub SolicitudClienteAllavexCiclo()
        CrearClienteYCodeudor()
        Using f As Form = Abrir(New SolicitudPrestamoCliente_ALLAVEX)
            CicloCliente(f, 20000D)
        End Using
    End Sub

    ' The instalment plan each client screen draws when the rate is left: one row a month from
    ' today, the capital parts adding up to the amount financed, the total the sum of the rows.
    <Fact>
    Public Sub PlanDeCuotasDeLasSolicitudesDeCliente()
        CrearClienteYCodeudor()
        For Each f As Form In New Form() {New SolicitudPrestamoCliente2, New SolicitudPrestamoCliente_ALLAVEX}
            Using f
                Abrir(f)
                LlenarSolicitudCliente(f)
                Dim plan As DataTable = CType(f.GetType().GetField("dtDetalle", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), DataTable)
                Dim cifra As Func(Of String, Decimal) = Function(v) CDec(v.Replace(".", ""))
                Dim suma As Func(Of String, Decimal) = Function(col) If(plan.Columns.Contains(col), plan.Rows.Cast(Of DataRow).Sum(Function(r) cifra(CStr(r(col)))), 0D)
                Assert.Equal(5, plan.Rows.Count)
                Dim vence As Date = Today
                For Each r As DataRow In plan.Rows
                    Assert.Equal(vence.ToShortDateString(), CStr(r("VENCIMIENTO")))
                    vence = vence.AddMonths(1)
                Next
                Assert.Equal(1050000D, suma("AMORTIZACION") + suma("GASTOS_ADMINISTRATIVOS") + suma("SEGURO"))
                Assert.Equal(suma("CUOTA"), cifra(C(f, "lblSaldoTOTAL").Text))
                Assert.Equal(1050000D + cifra(C(f, "lblInteresTOTAL").Text) + cifra(C(f, "lblIVATOTAL").Text), suma("CUOTA"))
            End Using
        Next
    End Sub

    ' The co-signers of a request: the client himself and a co-signer already listed are refused.
    <Fact>
    Public Sub CodeudoresRechazaAlClienteYLosRepetidos()
        CrearClienteYCodeudor()
        For Each f As Form In New Form() {New SolicitudPrestamoCliente2, New SolicitudPrestamoCliente_ALLAVEX}
            Using f
                Abrir(f)
                LlenarSolicitudCliente(f)
                Dim codeudores As DataTable = CType(f.GetType().GetField("dtCodeudor", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), DataTable)
                Assert.Equal(1, codeudores.Rows.Count)
                Poner(f, "TextBox4", CStr(numero + 1))
                Validar(f, "TextBox4")
                Llamar(f, "LinkAgregar_LinkClicked", C(f, "LinkAgregar"), Nothing)
                Aviso("Este Codeudor ya fue ingresado")
                Poner(f, "TextBox4", CStr(numero))
                Llamar(f, "LinkAgregar_LinkClicked", C(f, "LinkAgregar"), Nothing)
                Aviso("El cliente no puede ser ingresado tambien como codeudor")
                Assert.Equal(1, codeudores.Rows.Count)
            End Using
        Next
    End Sub

    ' For a user who is not an administrator, a client still owing a loan is taken only with an
    ' administrator's sign-in; without it the client is cleared.
    <Fact>
    Public Sub ClienteConSaldoPideAlAdministrador()
        CrearClienteYCodeudor()
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, SALDOCAPITAL, SALDOINTERES, CODEMPRESA, ELIMINADO) VALUES (@N, @N, @N, 100000, 5000, 1, 0)", "@N", numero)
        Principal.UsuNivel = 2
        For Each f As Form In New Form() {New SolicitudPrestamoCliente2, New SolicitudPrestamoCliente_ALLAVEX}
            Using f
                Abrir(f)
                Clic(f, "cmdNuevo")
                For Each clave As String In {"otra", "admin"}
                    Poner(f, "TextBox3", CStr(numero))
                    Paso(Sub() Validar(f, "TextBox3"),
                         Sub(d)
                             If TypeOf d Is AccesoAdministrador Then
                                 C(d, "TextBox1").Text = "ADMIN"
                                 C(d, "TextBox2").Text = clave
                                 CType(C(d, "cmdAceptar"), Button).PerformClick()
                                 If d.Visible Then CType(C(d, "cmdCancelar"), Button).PerformClick()
                             Else
                                 d.DialogResult = DialogResult.OK
                             End If
                         End Sub, True)
                    Aviso("tiene un préstamo con saldo pendiente")
                    Aviso(If(clave = "admin", "Permiso concedido", "Permiso denegado"))
                    Assert.Equal(If(clave = "admin", CStr(numero), ""), C(f, "TextBox3").Text)
                Next
            End Using
        Next
    End Sub

    ' An authorised request numbered `numero` whose loan (same number) is deleted or not.
    Private Sub CrearSolicitudConPrestamo(ByVal prestamoEliminado As Integer)
        CrearClienteYCodeudor()
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, CODMONEDA, PLAZO, CUOTAS, TIPOPLAZO, CODTIPOPRESTAMO, CODEMPRESA, ELIMINADO, AUTORIZADO, CODUSUARIOAUT, CODEMPRESAAUT, FECAUT) " &
                 "VALUES (@N, @N, @F, @N, 750000, 1, 1, 6, 'M', 1, 1, 0, 1, 1, 1, @F)", "@N", numero, "@F", Today)
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODSOLICITUD, CAPITAL, CODEMPRESA, ELIMINADO) VALUES (@N, @N, @F, @N, @N, 750000, 1, @E)",
                 "@N", numero, "@F", Today, "@E", prestamoEliminado)
    End Sub

    Private Shared ReadOnly Aceptar As Action(Of Form) = Sub(d) d.DialogResult = DialogResult.Yes

    ' A request a live loan was made from can be neither modified nor deleted, on either screen.
    <Fact>
    Public Sub SolicitudConPrestamoNoSeModificaNiSeElimina()
        CrearSolicitudConPrestamo(0)
        For Each f As Form In New Form() {New SolicitudPrestamoCliente2, New SolicitudPrestamoCliente_ALLAVEX}
            Using f
                Abrir(f)
                Clic(f, "cmdBuscar", Elegir("CLI" & numero))
                Assert.Equal(numero, CLng(Val(C(f, "TextBox1").Tag)))
                Clic(f, "cmdModificar")
                Aviso("Esta solicitud forma parte de un préstamo y no puede ser modificado!")
                Assert.False(C(f, "cmdGrabar").Enabled)
                Clic(f, "cmdEliminar", Si)
                Aviso("Registro no fue Eliminado")
            End Using
        Next
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @N AND ELIMINADO = 0", "@N", numero))
    End Sub

    ' The request of a deleted loan is found with the search, shown and un-authorised, once.
    <Fact>
    Public Sub DesautorizaLaSolicitudDeUnPrestamoEliminado()
        CrearSolicitudConPrestamo(1)
        Using f As Form = Abrir(New ModificarAutorizacionSolicitud)
            Dim buscar As MethodInfo = f.GetType().GetMethod("TextBox4_KeyPress", BindingFlags.Instance Or BindingFlags.NonPublic)
            Paso(Sub() buscar.Invoke(f, {C(f, "TextBox4"), New KeyPressEventArgs("*"c)}), Elegir(CStr(numero)))
            Assert.Equal(CStr(numero), C(f, "TextBox4").Text)
            Validar(f, "TextBox4")
            Aviso("Se va a DesAutorizar esta Solicitud")
            Assert.Equal(CStr(numero), C(f, "TextBox3").Text)
            Assert.Equal(CStr(numero), C(f, "TextBox1").Text)
            Assert.Equal("OTRAS, CLI" & numero, C(f, "Label4").Text)
            Assert.Equal("750.000", C(f, "TxtMoneda4").Text)
            Clic(f, "cmdModificar")
            Clic(f, "cmdGrabar", Aceptar)
            Aviso("Solicitud de Préstamo modificado correctamente")
            Poner(f, "TextBox4", CStr(numero))
            Validar(f, "TextBox4")
            Aviso("Esta Solicitud ya ha sido desautorizada")
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @N AND AUTORIZADO = 0 AND CODUSUARIOAUT IS NULL AND FECAUT IS NULL", "@N", numero))
    End Sub

    ' While the loan stands, saving is refused and the request keeps its authorisation.
    <Fact>
    Public Sub NoDesautorizaMientrasElPrestamoExiste()
        CrearSolicitudConPrestamo(0)
        Using f As Form = Abrir(New ModificarAutorizacionSolicitud)
            Poner(f, "TextBox4", CStr(numero))
            Validar(f, "TextBox4")
            Clic(f, "cmdModificar")
            Clic(f, "cmdGrabar", Aceptar)
            Aviso("Aún no se ha eliminado el Préstamo asociado")
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @N AND AUTORIZADO = 1", "@N", numero))
    End Sub


    ' A loan with its interest paid but capital still owed is a pending balance too.
    <Fact>
    Public Sub ClienteConCapitalPendienteTambienEsAvisado()
        CrearClienteYCodeudor()
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, SALDOCAPITAL, SALDOINTERES, CODEMPRESA, ELIMINADO) VALUES (@N, @N, @N, 100000, 0, 1, 0)", "@N", numero)
        Principal.UsuNivel = 1
        Using f As New SolicitudPrestamoCliente2
            Abrir(f)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox3", CStr(numero))
            Validar(f, "TextBox3")
            Aviso("tiene un préstamo con saldo pendiente")
        End Using
    End Sub

End Class
