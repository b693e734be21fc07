Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets

Namespace Prestamos
''' <summary>
''' The program's globals: the session that Acceso opens (user, company, branch, system, this
''' workstation), the cashier session that AccesoCajero opens, the number formats, the results of
''' the search dialogs, the objects the screens share, and the routines every screen calls.
''' </summary>
Public Module Principal

    ' Sesión: usuario, empresa, sucursal y sistema (Acceso y la configuración del programa).
    Public UsuCodigo As Long
    Public UsuNivel As Integer
    Public EmpCodigo As Long
    Public EmpDescripcion As String = ""
    Public SucCodigo As Long
    Public SucDescripcion As String = ""
    Public NroSucursal As String = ""
    Public IpMaquina As String = ""
    Public NumSistemas As String = ""
    ''' <summary>The module (MODULOS.DESMODULO) that the menu handler checks and grants.</summary>
    Public ModuloCodigo As String = ""

    ' Caja: la caja y el cajero de la sesión de caja (AccesoCajero).
    Public NumCaja As Long
    Public NumeroCaja As String = ""
    Public CodCobrador As Long
    Public DesCobrador As String = ""

    ''' <summary>The keys that the code fields let through: letters, digits, space, - . * + and Backspace, Enter ('*' searches and '+' adds in the lookup fields).</summary>
    Public StringCadena As String = "0123456789ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz -.*+" & Chr(8) & Chr(13)
    ''' <summary>The keys that a number-only field (the client number) lets through: digits and Backspace, Enter.</summary>
    Public StringCadena1 As String = "0123456789" & Chr(8) & Chr(13)
    Public CANDECIMALESIMPORTE As Integer = 2
    Public CANDECIMALESCANTIDAD As Integer = 2
    ''' <summary>NUMMONEDA of the company's main currency (MONEDA.PRIORIDAD = 1).</summary>
    Public MONEDA1 As String = ""
    ''' <summary>The ledger account (CODPLANCUENTA) proposed for new clients; 0 proposes none.</summary>
    Public CUENTACLIENTE As Long

    ' Búsquedas: columnas y tabla que un formulario pasa a su buscador.
    Public CodigoBus As String = ""
    Public NumCodigoBus As String = ""
    Public DescripcionBus As String = ""
    Public NombretablaBus As String = ""

    ' Objetos compartidos.
    Public funcion As New Funcion.Funcion
    Public informe As New TalnoTec.Informes
    Public reporte As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Public Ver As VerInformes

    ''' <summary>
    ''' Shows a message: in the screen's popup when it has one, else in a message box. Nothing to
    ''' show is "" or "0" (what the validations return when all is well).
    ''' </summary>
    Public Sub Mensaje(ByVal texto As String, Optional ByVal popup As WinPopup.WinPopup = Nothing)
        If texto Is Nothing OrElse texto.Trim = "" OrElse texto.Trim = "0" Then Exit Sub
        If popup Is Nothing Then
            ' A check that the focus coming back after the box sets off again (a GotFocus) shows nothing.
            If RetomandoFoco Then Exit Sub
            MsgBox(texto, MsgBoxStyle.Information, "Préstamos")
            Exit Sub
        End If
        popup.WinPopupTitulo = "Préstamos"
        popup.WinPopupAutoHide = True
        popup.WinPopupGosthSpeed = 25
        popup.WinPopupGosth = True
        popup.WinPopupMensaje = texto
        popup.WinPopupAutoShow = True
        popup.BringToFront()
    End Sub

    ''' <summary>
    ''' Gives the direct children of a form or panel the program's fonts and colours by kind of
    ''' control (ModPrincipal.TAMANO1-3, CONCOLOR1-4). A screen sets its title font afterwards.
    ''' A form is first prepared for Mono (PrepararPantalla).
    ''' </summary>
    Public Sub AsignarEventos(ByVal elControl As Control)
        If TypeOf elControl Is Form Then PrepararPantalla(CType(elControl, Form))
        For Each ctl As Control In elControl.Controls
            Select Case ctl.GetType.Name
                Case "TextBox", "RadioButton", "TxtConta", "ComboBox", "TxtMoneda", "Fecha", "CheckedListBox", "DataGrid"
                    Letra(ctl, TAMANO1, CONCOLOR1)
                Case "Label", "GroupBox"
                    Letra(ctl, TAMANO2, CONCOLOR2)
                Case "CheckBox"
                    Letra(ctl, TAMANO1, CONCOLOR4)
                Case "Button"
                    Letra(ctl, TAMANO3, CONCOLOR3)
            End Select
        Next
    End Sub

    Private Sub Letra(ByVal ctl As Control, ByVal tamano As String, ByVal color As Long)
        ctl.Font = New Font("Microsoft Sans Serif", CSng(Val(tamano)) + 0.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        ctl.ForeColor = ColorTranslator.FromWin32(CInt(color))
    End Sub

    ''' <summary>Opens a screen, prepared for Mono (PrepararPantalla), as a child window of the program's MDI window, and brings it forward.</summary>
    Public Sub AbreForm(ByVal frm As Form)
        PrepararPantalla(frm)
        For Each abierto As Form In Application.OpenForms
            If abierto.IsMdiContainer Then
                frm.MdiParent = abierto
                Exit For
            End If
        Next
        MostrarASuTamano(frm)
        frm.Activate()
    End Sub

    ''' <summary>
    ''' Shows a screen at its own size and then in the state its designer gave it. Mono widens a screen to its
    ''' font as it shows it: a screen that its designer maximizes would be widened past the window, and what is
    ''' anchored to its right (the buttons of ConsultaPrestamoAso and AutorizacionPrestamosPersonales) left outside.
    ''' </summary>
    Private Sub MostrarASuTamano(ByVal frm As Form)
        Dim estado As FormWindowState = frm.WindowState
        frm.WindowState = FormWindowState.Normal
        frm.Show()
        If frm.WindowState = FormWindowState.Normal Then frm.WindowState = estado
    End Sub

    ''' <summary>True while a window takes the focus back (a message box closed); see <see cref="Pantalla"/>.</summary>
    Friend RetomandoFoco As Boolean

    ''' <summary>
    ''' Prepares a screen, or the program's window, for Mono: its window runs through a
    ''' <see cref="Pantalla"/>, its DataGrids have a source while they have the focus, and a check that
    ''' gives the focus back to its field keeps it there, and a binding the screen takes off is dead. Once
    ''' per form; MDIPrestamos, AbreForm and AsignarEventos call it.
    ''' </summary>
    Public Sub PrepararPantalla(ByVal frm As Form)
        If TypeOf frm.WindowTarget Is Pantalla Then Exit Sub
        frm.WindowTarget = New Pantalla(frm)
        PrepararGrillas(frm)
        PrepararValidaciones(frm)
    End Sub

    ' Mono validates a field that the focus leaves before the focus moves, and there the field's Focus() does
    ' nothing (it has the focus): a check that gives the focus back to its field from its Validated (a message,
    ' then Focus()) loses to the focus change under way, where .NET keeps the user on the field. While a field
    ' with the focus is validated it counts as unfocused, so that its Focus() makes it the active control again;
    ' the field the focus was going to, never entered, is not validated meanwhile. A focus kept so ends the
    ' click that moved it as a cancelled check does (no Click of the button), and a click on a TextBox, which
    ' tries the focus change twice (TextBox.WndProc, then Control.WmLButtonDown), is not checked again.
    Private ReadOnly conFoco As Reflection.FieldInfo = GetType(Control).GetField("has_focus", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
    Private ReadOnly fallida As Reflection.FieldInfo = GetType(ContainerControl).GetField("validation_failed", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
    Private saliendo, destino, retenido, devuelto As Control

    Private Sub PrepararValidaciones(ByVal padre As Control)
        For Each ctl As Control In padre.Controls
            AddHandler ctl.Validating, AddressOf Validando
            AddHandler ctl.Validated, AddressOf Validado
            AddHandler ctl.DataBindings.CollectionChanging, AddressOf EnlacesQuitados
            PrepararValidaciones(ctl)
        Next
    End Sub

    ' Mono leaves a binding that a screen takes off its field (DataBindings.Clear, Remove) on the field's Validating
    ' and on its list's moves: it would go on writing the field into the row its list stands on, and filling the
    ' field from it. As on .NET, a binding taken off neither writes nor reads.
    Private Sub EnlacesQuitados(ByVal sender As Object, ByVal e As ComponentModel.CollectionChangeEventArgs)
        If e.Action = ComponentModel.CollectionChangeAction.Add Then Exit Sub
        For Each enlace As Binding In If(e.Element Is Nothing, CType(sender, IEnumerable), {e.Element})
            enlace.DataSourceUpdateMode = DataSourceUpdateMode.Never
            enlace.ControlUpdateMode = ControlUpdateMode.Never
        Next
    End Sub

    Private Sub Validando(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs)
        Dim campo As Control = CType(sender, Control)
        ' From now on after the field's data bindings, whose handler sets Cancel anew.
        RemoveHandler campo.Validating, AddressOf Validando
        AddHandler campo.Validating, AddressOf Validando
        If campo Is devuelto Then e.Cancel = True
        If conFoco Is Nothing OrElse e.Cancel OrElse Not campo.Focused Then Exit Sub
        Validado(saliendo, e) ' what a check that threw has left
        saliendo = campo
        AddHandler Application.ThreadException, AddressOf Escapado
        destino = campo.GetContainerControl().ActiveControl
        If destino IsNot campo AndAlso destino IsNot Nothing AndAlso destino.CausesValidation Then retenido = destino : retenido.CausesValidation = False
        conFoco.SetValue(campo, False)
    End Sub

    Private Sub Validado(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is Nothing OrElse sender IsNot saliendo Then Exit Sub
        Dim campo As Control = saliendo
        saliendo = Nothing
        RemoveHandler Application.ThreadException, AddressOf Escapado
        conFoco.SetValue(campo, campo.ContainsFocus)
        If retenido IsNot Nothing Then retenido.CausesValidation = True : retenido = Nothing
        If destino IsNot campo AndAlso campo.GetContainerControl().ActiveControl Is campo Then
            fallida.SetValue(campo.GetContainerControl(), True)
            devuelto = campo
            campo.BeginInvoke(New MethodInvoker(Sub() devuelto = Nothing))
        End If
    End Sub

    ' A check that throws reaches the message loop's error dialog without Validado: the validation ends there, and the
    ' field the focus went to is checked again.
    Private Sub Escapado(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Validado(saliendo, e)
    End Sub

    ' Mono's DataGrid takes a source with rows for granted while it has the focus: entering a grid that
    ' the screen left without one (an empty grid), or a read-only grid on a table the screen emptied,
    ' throws in Edit (as do the keys that move in it), and leaving a grid without a source throws in
    ' OnLeave. Such a grid shows an empty list while it has the focus, its table styles standing aside
    ' (Mono would strip the current one of its columns), and has its own source again once the focus
    ' has left it: as soon as it is validated on its way out, since Mono gives the empty list a current
    ' row (0) where .NET gives none (-1, "no row" to the screens) and the next field's checks run before
    ' the message loop; else when the message loop comes back.
    ' And given the source it already has (a screen showing its table again), Mono keeps the rows it
    ' had drawn, none of the table's, and entering it throws: the grid takes its source afresh.
    Private ReadOnly sinFilas As Object() = {}
    Private ReadOnly fuentesPropias As New Runtime.CompilerServices.ConditionalWeakTable(Of DataGrid, Object())
    Private enlazando As Boolean

    Private Sub PrepararGrillas(ByVal padre As Control)
        For Each ctl As Control In padre.Controls
            If TypeOf ctl Is DataGrid Then
                AddHandler ctl.Enter, AddressOf GrillaConFoco
                AddHandler ctl.Leave, AddressOf GrillaSinFoco
                AddHandler ctl.Validated, AddressOf GrillaValidada
                AddHandler CType(ctl, DataGrid).DataSourceChanged, AddressOf GrillaConFuente
                Dim vigia As New VigiaDeTabla(CType(ctl, DataGrid))
                AddHandler CType(ctl, DataGrid).DataSourceChanged, AddressOf vigia.FuenteCambiada
            End If
            PrepararGrillas(ctl)
        Next
    End Sub

    Private Sub GrillaConFoco(ByVal sender As Object, ByVal e As EventArgs)
        Dim grilla As DataGrid = CType(sender, DataGrid)
        Dim fuente As Object = grilla.DataSource
        If fuente Is sinFilas OrElse fuente IsNot Nothing AndAlso Not (grilla.ReadOnly AndAlso grilla.BindingContext(fuente, grilla.DataMember).Count = 0) Then Exit Sub
        fuentesPropias.Remove(grilla)
        fuentesPropias.Add(grilla, New Object() {fuente, grilla.DataMember})
        EnlazarConEstilosAparte(grilla, sinFilas, "")
    End Sub

    ' Mono's DataGrid keeps its current table style when it takes a source: stripped of its columns if the
    ' source has no table of its name, and kept though no longer among the grid's styles if it has (its
    ' styles changed while it had no source go unseen). With its styles aside the grid takes, once they
    ' are back, the one that maps the new source's table.
    Private Sub EnlazarConEstilosAparte(ByVal grilla As DataGrid, ByVal fuente As Object, ByVal miembro As String)
        Dim estilos(grilla.TableStyles.Count - 1) As DataGridTableStyle
        grilla.TableStyles.CopyTo(estilos, 0)
        For Each estilo As DataGridTableStyle In estilos
            grilla.TableStyles.Remove(estilo)
        Next
        grilla.SetDataBinding(fuente, miembro)
        grilla.TableStyles.AddRange(estilos)
    End Sub

    Private Sub GrillaConFuente(ByVal sender As Object, ByVal e As EventArgs)
        Dim grilla As DataGrid = CType(sender, DataGrid)
        Dim fuente As Object = grilla.DataSource
        If enlazando OrElse fuente Is Nothing OrElse fuente Is sinFilas Then Exit Sub
        enlazando = True
        Try
            Dim miembro As String = grilla.DataMember
            grilla.SetDataBinding(Nothing, "")
            grilla.SetDataBinding(fuente, miembro)
        Finally
            enlazando = False
        End Try
    End Sub

    ' OnLeave still needs the list after the Leave event; the source comes back once it is done.
    Private Sub GrillaSinFoco(ByVal sender As Object, ByVal e As EventArgs)
        Dim grilla As DataGrid = CType(sender, DataGrid)
        GrillaConFoco(sender, e)
        If grilla.IsHandleCreated Then grilla.BeginInvoke(New MethodInvoker(Sub() FuentePropia(grilla)))
    End Sub

    ' Validated on its way out: no longer the form's active control.
    Private Sub GrillaValidada(ByVal sender As Object, ByVal e As EventArgs)
        Dim grilla As DataGrid = CType(sender, DataGrid)
        If grilla.FindForm().ActiveControl IsNot grilla Then FuentePropia(grilla)
    End Sub

    Private Sub FuentePropia(ByVal grilla As DataGrid)
        Dim propia As Object() = Nothing
        If Not fuentesPropias.TryGetValue(grilla, propia) Then Exit Sub
        fuentesPropias.Remove(grilla)
        If grilla.DataSource Is sinFilas Then grilla.SetDataBinding(propia(0), CStr(propia(1)))
    End Sub

    ' Mono's DataGrid on an empty table (its rows cleared, as Cliente's CargarReferencia does before it reads them
    ' again) takes the table's first row badly: the list moves to that row before the grid has made it, the grid
    ' throws in CurrentCell and from then on keeps its current row whatever is clicked. So the grid leaves the
    ' table while its first row goes in, and takes it back once the screen's code is done, unless the screen has
    ' given it a source meanwhile; its styles go aside as it leaves and comes back, so that it takes a style the
    ' screen sets meanwhile.
    Private Class VigiaDeTabla
        Private ReadOnly grilla As DataGrid
        Private fuente As Object
        Private miembro As String
        Private tabla As DataTable
        Private anterior As Object
        Private porDevolver As Boolean

        Public Sub New(ByVal grilla As DataGrid)
            Me.grilla = grilla
        End Sub

        ' Watches the table of the source a screen gives; GrillaConFoco's empty list and its removal are not one.
        Public Sub FuenteCambiada(ByVal sender As Object, ByVal e As EventArgs)
            Dim nueva As Object = grilla.DataSource
            Dim dePantalla As Boolean = Not enlazando AndAlso nueva IsNot sinFilas AndAlso Not (nueva Is Nothing AndAlso anterior Is sinFilas)
            anterior = nueva
            If Not dePantalla Then Exit Sub
            porDevolver = False
            If tabla IsNot Nothing Then RemoveHandler tabla.RowChanging, AddressOf FilaEntrando
            fuente = nueva
            miembro = grilla.DataMember
            tabla = If(TypeOf nueva Is DataView, CType(nueva, DataView).Table, TryCast(nueva, DataTable))
            If tabla IsNot Nothing Then AddHandler tabla.RowChanging, AddressOf FilaEntrando
        End Sub

        Private Sub FilaEntrando(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
            If e.Action <> DataRowAction.Add OrElse porDevolver OrElse Not grilla.IsHandleCreated OrElse grilla.BindingContext(fuente, miembro).Count > 0 Then Exit Sub
            porDevolver = True
            Enlazar(If(grilla.ContainsFocus, sinFilas, Nothing), "")
            grilla.BeginInvoke(New MethodInvoker(AddressOf Devolver))
        End Sub

        Private Sub Devolver()
            If Not porDevolver Then Exit Sub
            porDevolver = False
            Enlazar(fuente, miembro)
        End Sub

        Private Sub Enlazar(ByVal nueva As Object, ByVal nuevoMiembro As String)
            enlazando = True
            Try
                EnlazarConEstilosAparte(grilla, nueva, nuevoMiembro)
            Finally
                enlazando = False
            End Try
        End Sub
    End Class

    ''' <summary>The search dialog that takes the same columns as MdBuscador.Buscar_Tabla (table, description, key, number, caption, condition, then the extra columns), leaving the choice in Campo_clave_tablas / Campo_numero_tablas / Campo_descripcion_tablas.</summary>
    Public Sub Buscar_TablaCopia(ByVal tabla As String, ByVal descripcion As String, ByVal clave As String, ByVal numero As String, ByVal titulo As String,
                                 ByVal condicion As String, ByVal agrupar As String, ByVal orden As String,
                                 ByVal campo1 As String, ByVal titulo1 As String, ByVal campo2 As String, ByVal titulo2 As String,
                                 ByVal campo3 As String, ByVal titulo3 As String, ByVal campo4 As String, ByVal titulo4 As String, ByVal reservado As String)
        MdBuscador.Buscar_Tabla(tabla, descripcion, clave, numero, titulo, condicion, agrupar, orden, campo1, titulo1, campo2, titulo2, campo3, titulo3, campo4, titulo4, reservado)
    End Sub

    ''' <summary>
    ''' Sets the session of a signed-in user: company, branch and system from the program's
    ''' settings (appSettings Empresa, Sucursal, Sistema, DecimalesImporte, DecimalesCantidad,
    ''' CuentaCliente), their names and the main currency from the database, and this
    ''' workstation's address.
    ''' </summary>
    Public Sub IniciarSesion(ByVal codUsuario As Long, ByVal nivel As Integer)
        UsuCodigo = codUsuario
        UsuNivel = nivel
        EmpCodigo = CLng(Val(Configuracion("Empresa", "1")))
        MdBuscador.CodigoEmpresa = EmpCodigo
        SucCodigo = CLng(Val(Configuracion("Sucursal", "1")))
        NumSistemas = Configuracion("Sistema", "1")
        CANDECIMALESIMPORTE = CInt(Val(Configuracion("DecimalesImporte", "2")))
        CANDECIMALESCANTIDAD = CInt(Val(Configuracion("DecimalesCantidad", "2")))
        CUENTACLIENTE = CLng(Val(Configuracion("CuentaCliente", "0")))

        EmpDescripcion = Consulta("SELECT RTRIM(NOMFANTASIA) FROM EMPRESA WHERE CODEMPRESA = @EMPRESA")
        SucDescripcion = Consulta("SELECT RTRIM(DESSUCURSAL) FROM SUCURSAL WHERE CODSUCURSAL = @SUCURSAL AND CODEMPRESA = @EMPRESA")
        NroSucursal = Consulta("SELECT RTRIM(NUMSUCURSAL) FROM SUCURSAL WHERE CODSUCURSAL = @SUCURSAL AND CODEMPRESA = @EMPRESA")
        MONEDA1 = Consulta("SELECT RTRIM(NUMMONEDA) FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = @EMPRESA")
        IpMaquina = DireccionEstacion()

        informe.empCodigo = EmpCodigo
        informe.empDescripcion = EmpDescripcion
    End Sub

    ''' <summary>
    ''' Checks a user name (USUARIO.DESUSUARIO, any case) and password (PASSUSUARIO, exact) of a
    ''' company; on a match gives the user's code and level (NIVELCUENTA: 1 administrator,
    ''' 2 supervisor, 3 operator).
    ''' </summary>
    Public Function ValidarUsuario(ByVal usuario As String, ByVal clave As String, ByVal empresa As Long, _
                                   ByRef codUsuario As Long, ByRef nivel As Integer) As Boolean
        Dim dt As New DataTable
        Dim bd As New BD.ABD
        Dim cn As SqlConnection = bd.Abrir()
        Try
            Using cmd As New SqlCommand("SELECT CODUSUARIO, NIVELCUENTA, PASSUSUARIO FROM USUARIO " & _
                                        "WHERE UPPER(RTRIM(DESUSUARIO)) = @USUARIO AND CODEMPRESA = @EMPRESA", cn)
                cmd.Parameters.AddWithValue("@USUARIO", usuario.Trim.ToUpper)
                cmd.Parameters.AddWithValue("@EMPRESA", empresa)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        Finally
            bd.Cerrar(cn)
        End Try
        For Each fila As DataRow In dt.Rows
            If Not IsDBNull(fila("PASSUSUARIO")) AndAlso RTrim(CStr(fila("PASSUSUARIO"))) = clave Then
                codUsuario = CLng(fila("CODUSUARIO"))
                nivel = If(IsDBNull(fila("NIVELCUENTA")), 0, CInt(fila("NIVELCUENTA")))
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>A value of appSettings in the program's .config file, or the default when it is missing.</summary>
    Public Function Configuracion(ByVal clave As String, ByVal predeterminado As String) As String
        Dim valor As String = ConfigurationManager.AppSettings(clave)
        If valor Is Nothing OrElse valor.Trim = "" Then Return predeterminado
        Return valor.Trim
    End Function

    ' The first column of the first row, as text ("" when there is none), for the session's company and branch.
    Private Function Consulta(ByVal sql As String) As String
        Dim bd As New BD.ABD
        Dim cn As SqlConnection = bd.Abrir()
        Try
            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@EMPRESA", EmpCodigo)
                cmd.Parameters.AddWithValue("@SUCURSAL", SucCodigo)
                Dim valor As Object = cmd.ExecuteScalar()
                If valor Is Nothing OrElse IsDBNull(valor) Then Return ""
                Return CStr(valor)
            End Using
        Finally
            bd.Cerrar(cn)
        End Try
    End Function

    ''' <summary>
    ''' This workstation's address as the database server sees it: the local address of a route
    ''' to the server of the connection string (127.0.0.1 when the server is this machine); the
    ''' machine's first IPv4 address when the server cannot be resolved.
    ''' </summary>
    Public Function DireccionEstacion() As String
        Try
            Dim datos As New SqlConnectionStringBuilder(ConfigurationManager.ConnectionStrings(BD.ABD.NombreConexion).ConnectionString)
            Dim servidor As String = datos.DataSource.Split(","c)(0).Replace("tcp:", "").Split("\"c)(0).Trim
            If servidor = "." OrElse servidor = "" OrElse servidor.ToLower = "(local)" Then servidor = "127.0.0.1"
            Dim destino As IPAddress = Array.Find(Dns.GetHostAddresses(servidor), Function(d) d.AddressFamily = AddressFamily.InterNetwork)
            Using s As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                s.Connect(destino, 1433)
                Return CType(s.LocalEndPoint, IPEndPoint).Address.ToString
            End Using
        Catch
            For Each d As IPAddress In Dns.GetHostAddresses(Dns.GetHostName())
                If d.AddressFamily = AddressFamily.InterNetwork Then Return d.ToString
            Next
            Return "127.0.0.1"
        End Try
    End Function

    ''' <summary>
    ''' A screen's colour as its _Closing saves it (Color.Name): a known colour's name, or the ARGB value
    ''' in hex of a colour without a name, which Color.FromName alone reads back as transparent black.
    ''' </summary>
    Public Function ColorDesdeNombre(ByVal nombre As String) As System.Drawing.Color
        Dim c As System.Drawing.Color = System.Drawing.Color.FromName(nombre)
        Dim argb As Integer
        If Not c.IsKnownColor AndAlso Integer.TryParse(nombre, Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, argb) Then
            c = System.Drawing.Color.FromArgb(argb)
        End If
        Return c
    End Function

End Module

''' <summary>
''' A screen's window, run as .NET runs it where Mono does otherwise. Mono validates every field of a
''' form that closes (.NET only the field with the focus, and none of a dialog's), and when a window
''' takes the focus back (a message box closed) it leaves and validates the field with the focus anew,
''' whose check shows its message again, and again. Here closing validates what .NET validates, and
''' taking the focus back validates nothing and shows no message box (Principal.Mensaje).
''' </summary>
Friend Class Pantalla
    Implements IWindowTarget

    Private Const WM_ACTIVATE As Integer = &H6, WM_SETFOCUS As Integer = &H7, WM_CLOSE As Integer = &H10
    Private ReadOnly frm As Form
    Private ReadOnly ventana As IWindowTarget

    Public Sub New(ByVal frm As Form)
        Me.frm = frm
        ventana = frm.WindowTarget
        SoltarRaton(frm)
    End Sub

    Public Sub OnHandleChange(ByVal newHandle As IntPtr) Implements IWindowTarget.OnHandleChange
        ventana.OnHandleChange(newHandle)
    End Sub

    Public Sub OnMessage(ByRef m As Message) Implements IWindowTarget.OnMessage
        If m.Msg <> WM_ACTIVATE AndAlso m.Msg <> WM_SETFOCUS AndAlso m.Msg <> WM_CLOSE Then
            ventana.OnMessage(m)
            Return
        End If
        ' Closing a window that is not a dialog validates the field with the focus (and what holds it).
        Dim campo As Control = Nothing
        If m.Msg = WM_CLOSE AndAlso Not frm.Modal Then
            campo = frm
            While TypeOf campo Is ContainerControl AndAlso CType(campo, ContainerControl).ActiveControl IsNot Nothing
                campo = CType(campo, ContainerControl).ActiveControl
            End While
        End If
        Dim retenidos As New List(Of Control)
        Retener(frm, campo, retenidos)
        Dim retomando As Boolean = Principal.RetomandoFoco
        Principal.RetomandoFoco = retomando OrElse m.Msg <> WM_CLOSE
        Try
            ventana.OnMessage(m)
        Finally
            Principal.RetomandoFoco = retomando
            For Each c As Control In retenidos
                c.CausesValidation = True
            Next
        End Try
    End Sub

    ' Mono takes the mouse for a pressed control once it has selected it: when the check of the field it
    ' left showed a message box, the box took the button's release and the control kept the mouse, so
    ' that the next click (on another field, the window's X) went to it and was lost. Windows takes the
    ' mouse away as the box opens; here the control lets it go once the button is up.
    Private Shared Sub SoltarRaton(ByVal padre As Control)
        For Each c As Control In padre.Controls
            AddHandler c.MouseDown, Sub(o, e) If Control.MouseButtons = MouseButtons.None Then CType(o, Control).Capture = False
            SoltarRaton(c)
        Next
    End Sub

    ' Holds back the validation of every control under padre but campo and what holds it.
    Private Shared Sub Retener(ByVal padre As Control, ByVal campo As Control, ByVal retenidos As List(Of Control))
        For Each c As Control In padre.Controls
            If c.CausesValidation AndAlso Not (c Is campo OrElse c.Contains(campo)) Then
                c.CausesValidation = False
                retenidos.Add(c)
            End If
            Retener(c, campo, retenidos)
        Next
    End Sub
End Class

''' <summary>
''' The font sizes (points, as text) and colours (Win32 RGB codes) of the screens' controls:
''' 1 input fields, 2 labels, 3 buttons, 4 check boxes. AsignarEventos (Principal and Paganzas1)
''' apply them.
''' </summary>
Public Module ModPrincipal
    Public TAMANO1 As String = "8"
    Public TAMANO2 As String = "8"
    Public TAMANO3 As String = "8"
    Public TAMANO4 As String = "8"
    Public CONCOLOR1 As Long = 0
    Public CONCOLOR2 As Long = 0
    Public CONCOLOR3 As Long = 0
    Public CONCOLOR4 As Long = 0
End Module
End Namespace
