Imports System.Reflection
Imports Prestamos

''' <summary>
''' Loan-request screens of issue 10 (SolicitudPrestamo, SolicitudPrestamoCliente, -Cliente2,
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

    Private Shared Function Abrir(ByVal f As Form) As Form
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function C(ByVal f As Form, ByVal nombre As String) As Control
        Return f.Controls.Find(nombre, True)(0)
    End Function

    Private Shared Sub Poner(ByVal f As Form, ByVal nombre As String, ByVal texto As String)
        C(f, nombre).Text = texto
    End Sub

    Private Shared Sub Llamar(ByVal f As Form, ByVal metodo As String, ParamArray args() As Object)
        f.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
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
    ' or the first one is answered by responder.
    Private Sub Paso(ByVal paso As Action, Optional ByVal responder As Action(Of Form) = Nothing)
        avisos.Clear()
        Dim atendida As Boolean = False
        Using reloj As New System.Windows.Forms.Timer With {.Interval = 150}
            AddHandler reloj.Tick, Sub()
                                       For Each d As Form In Application.OpenForms
                                           If d.Modal Then
                                               avisos.Add(TextoDe(d))
                                               If responder IsNot Nothing AndAlso Not atendida Then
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

    <Fact>
    Public Sub SolicitudSocioGrabaConCodeudorModificaYElimina()
        CrearClienteYCodeudor()
        Using f As Form = Abrir(New SolicitudPrestamoCliente)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox3", CStr(numero))
            Validar(f, "TextBox3")
            Assert.Equal("PRUEBA ANA", C(f, "Label5").Text.Trim)
            CType(C(f, "TxtMoneda1"), TxtMoneda.TxtMoneda).TextoSQL(1500000)
            CType(C(f, "TxtPorcentaje"), TxtMoneda.TxtMoneda).TextoSQL(24)
            CType(C(f, "TxtMoneda4"), TxtMoneda.TxtMoneda).TextoSQL(1)
            CType(C(f, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(3)
            Poner(f, "TextBox5", "30")
            Poner(f, "TextBox7", "10")
            Poner(f, "Fecha3", Today.AddMonths(1).ToString("dd/MM/yyyy"))
            ' the co-signer: typed, validated, added with the link; the client himself is refused
            ' (as the "*" search leaves it: number, code and name)
            Poner(f, "TextBox4", CStr(numero + 1))
            C(f, "TextBox4").Tag = numero
            Poner(f, "Label7", "GARANTE LUIS")
            Paso(Sub() Llamar(f, "LinkAgregar_LinkClicked", Nothing, Nothing))
            Poner(f, "TextBox4", CStr(numero))
            C(f, "TextBox4").Tag = numero
            Paso(Sub() Llamar(f, "LinkAgregar_LinkClicked", Nothing, Nothing))
            Assert.Equal(1, CType(Campo(f, "dtCodeudor"), DataTable).Rows.Count)
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")
            Dim fila As DataRow = Solicitud("CODSOLICITUD, IMPORTE, PLAZO, CUOTAS, TIPOPLAZO, CODTIPOPRESTAMO, PORINTERES")
            Assert.Equal(1500000D, CDec(fila("IMPORTE")))
            Assert.Equal(30, CInt(fila("PLAZO")))
            Assert.Equal(10, CInt(fila("CUOTAS")))
            Assert.Equal("M", CStr(fila("TIPOPLAZO")).Trim)
            Assert.Equal(1, CInt(fila("CODTIPOPRESTAMO")))
            Assert.Equal(24D, CDec(fila("PORINTERES")))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD = @C AND CODCODEUDOR = @N", "@C", fila("CODSOLICITUD"), "@N", numero))

            Clic(f, "cmdModificar")
            Poner(f, "TextBox5", "60")
            Clic(f, "cmdGrabar")
            Aviso("Registro Modificado")
            Assert.Equal(60, CInt(Solicitud("PLAZO")(0)))

            Clic(f, "cmdEliminar", Si)
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @C AND ELIMINADO = 1", "@C", fila("CODSOLICITUD")))
        End Using
    End Sub

    ' The new request screen: the rate and charge of the loan type for 12 instalments, the plan,
    ' and the saved request with its plan read back on navigation.
    <Fact>
    Public Sub SolicitudNuevaTomaInteresYGuardaSuPlan()
        CrearClienteYCodeudor()
        Ejecutar("DELETE FROM TIPOPRESTAMOINTERES WHERE CODEMPRESA = 1 AND CODTIPOPRESTAMO = 1 AND CUOTAS = 12")
        Ejecutar("INSERT INTO TIPOPRESTAMOINTERES (CODEMPRESA, CODTIPOPRESTAMO, CUOTAS, INTERES, PORCENGASTOSADMIN, MONTOGASTOSADMIN, CODTIPOINTERES) VALUES (1, 1, 12, 24, 0, 60000, 1)")
        limpieza.Add("DELETE FROM TIPOPRESTAMOINTERES WHERE CODEMPRESA = 1 AND CODTIPOPRESTAMO = 1 AND CUOTAS = 12")
        Using f As Form = Abrir(New SolicitudPrestamoNuevo)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox9", "1") : Validar(f, "TextBox9")
            Poner(f, "TextBox10", "") 
            Poner(f, "TextBox3", CStr(numero)) : Paso(Sub() Validar(f, "TextBox3"))
            CType(C(f, "TxtMoneda1"), TxtMoneda.TxtMoneda).TextoSQL(1200000)
            Poner(f, "TextBox5", "30")
            Poner(f, "TextBox7", "12")
            Paso(Sub() Validar(f, "TextBox7"))
            ' 60.000 of charge on 1.200.000 is 5 %
            Assert.Equal("60.000", C(f, "TxtMoneda4").Text)
            Assert.Equal(5D, CDec(C(f, "lblPorcenGastosAdmi").Text))
            Assert.Equal(24D, CDec(C(f, "txtPorcentaje").Text))
            Paso(Sub() Validar(f, "txtPorcentaje"))
            Dim plan As DataTable = CType(Campo(f, "dtDetalleNvo"), DataTable)
            Assert.Equal(12, plan.Rows.Count)
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")
            Dim fila As DataRow = Solicitud("CODSOLICITUD, IMPORTE, GASTOADMINISTRATIVO, CODMETODOAMORTIZACION")
            Assert.Equal(1260000D, CDec(fila("IMPORTE")))
            Assert.Equal(60000D, CDec(fila("GASTOADMINISTRATIVO")))
            Assert.Equal(1, CInt(fila("CODMETODOAMORTIZACION")))
            Dim guardado As DataTable = Filas("SELECT NUMCUOTA, CUOTA, AMORTIZACION FROM PRESTAMOSOLICITUDDETALLE WHERE CODSOLICITUD = @C ORDER BY NUMCUOTA", "@C", fila("CODSOLICITUD"))
            Assert.Equal(12, guardado.Rows.Count)
            Assert.Equal(CDec(plan.Rows(0)("CUOTA")), CDec(guardado.Rows(0)("CUOTA")))
            Assert.Equal(CDec(plan.Compute("SUM(AMORTIZACION)", "")), CDec(guardado.Compute("SUM(AMORTIZACION)", "")))
        End Using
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
