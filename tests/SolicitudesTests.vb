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
