' Runs the loan request form's outer behaviour: it paints a two-colour gradient background,
' restores and saves per-form preferences in ElriVo.xml, switches the toolbar between browse and
' edit states, and drives the new, modify, save and cancel flow. On load the form sets captions,
' clears the fields and reads the preferences. It then opens a new record, jumps to the last one
' or loads the code list, depending on the two checkboxes restored from the file. Nuevo and
' Modificar put the buttons into edit mode. Grabar and Cancelar put them back and set CargarDatos
' so that VerificarDatos reloads the code table. The caption of cmdGrabar also works as the mode
' flag: "&Grabar" means insert and "&Grabar Mod." means update.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.Odbc
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography

Imports BD.BaseDeDatos
Imports Fecha.Fecha
Imports Funcion.Funcion
Imports TalnoTec.NegInformes
Imports SentSucursal.NegSucursal
Imports sentUsuarios.NegUsuarios
Imports cmdNuevo.CustomMapi
Imports LaMarvin.Windows.Forms
Imports TextConta.Conta
Imports TalnoTec
Imports SentSucursal
Imports SentUsuarios
Imports Prestamos.Reportes
Imports SentConfiguracion.NegConfiguracion
Imports SentEmpresa.NegEmpresa
Imports SentParametros.NegParametros
Imports SentCiudad.NegCiudad
Imports SentDepartamento.NegDepartamento
Imports SentPais.NegPais
Imports SentZona.NegZona
Imports SentNacionalidad.NegNacionalidad
Imports SentEstadoCivil.NegEstadoCivil
Imports sentMonedas.NegMonedas
Imports sentCotizaciones.NegCotizaciones
Imports SentTipoComprobante.NegTipoComprobante
Imports SentRangoComprobante.NegRangoComprobante
Imports SentRangoComprobanteDetalle.NegRangoComprobanteDetalle
Imports SentAsociacion.NegAsociacion
Imports SentCobrador.NegCobrador
Imports SentVendedor.NegVendedor
Imports SentSocio.NegSocio
Imports SentContrato.NegContrato
Imports SentPrestamo.NegPrestamo
Imports sentSolicitudPrestamo.NegSolicitudPrestamo
Imports SentCobro.NegCobro
Imports SentCliente.NegCliente
Imports SentSolicitudPrestamoCliente.NegSolicitudPrestamoCliente
Imports sentCodeudor.NegCodeudor
Imports SentConfiguracionPrestamo.NegConfiguracionPrestamo
Imports SentUsuarioAutorizado.NegUsuarioAutorizado
Imports SentFirmasAsociacion.NegFirmaAsociacion
Imports SentEstadoPrestamo.NegEstadoPrestamo
Imports SentTipoPrestamo.NegTipoPrestamo
Imports SentModulos.NegModulos
Imports SentVentas.NegVentas
Imports SentProiveedor.NegProveedor
Imports SentRubro.NegRubro
Imports SentSeguro.NegSeguro

Namespace Prestamos
Partial Public Class SolicitudPrestamo
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs when either colour picker changes. It repaints so OnPaintBackground uses the new
    ''' colours, and it keeps the colour names in Color1 and Color2, which _Closing writes back to
    ''' the file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        'para el fondo del formulario
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a linear gradient from TopLeftColor to BottomRightColor
    ''' instead of the default background. Any exception from creating the brush or filling is
    ''' swallowed by the empty Catch, so painting carries on silently.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush
        Try

            b = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, 2)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            ' Disposing in Finally releases the GDI+ brush even when the fill throws; the Nothing
            ' check covers a failure inside the brush constructor.
            If Not (b Is Nothing) Then b.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Resizing changes ClientRectangle, so the whole gradient has to be redrawn to stretch across
    ''' the new size, not just the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'para el fondo del formulario
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. The file must exist and hold a
    ''' configuration/Usuario element, and every "add" node under it needs both a key and a value
    ''' attribute. Keys are this form's Name, optionally followed by Color1, Color2, Ultimo or
    ''' Nuevo.
    ''' </summary>
    Private Sub Configuraciones()
        'si existe cargarà el estado que tenìa en el arvhivo de configuraciòn
        Dim Archivo As Assembly = Assembly.GetExecutingAssembly()
        Dim Fichero As FileInfo
        Dim Nodo2 As XmlNode
        ' Location is the full path of the assembly file and only its directory is kept, so
        ' ElriVo.xml must sit beside the running assembly.
        Dim Ruta As String = Archivo.Location
        Dim nom As String
        nom = Ruta
        nom = Path.GetDirectoryName(Ruta)

        'asigna la ruta del archivo
        Fichero = New FileInfo(nom + "\ElriVo.xml")

        Dim XMLDocConfig As XmlDocument

        XMLDocConfig = New XmlDocument
        ' With XmlResolver set to Nothing, Load does not fetch external entities or DTDs that the
        ' file refers to.
        XMLDocConfig.XmlResolver = Nothing
        XMLDocConfig.Load(Fichero.FullName)

        'cada nodo 
        For Each Nodo2 In XMLDocConfig("configuration")("Usuario")

            ' Enumerating a node yields all of its children, so comments or other elements under
            ' Usuario are skipped here and only add elements are read.
            If Nodo2.Name = "add" Then
                'para cada nodo verificar el atributo que deseamos
                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() Then

                    ' Only the exact text "1" maximizes the window; "0", empty text or anything
                    ' else leaves it normal.
                    If Nodo2.Attributes().GetNamedItem("value").Value() = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If

                End If

                'para la primera tarea TopLeftColor, BottomRightColor
                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() + "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(Nodo2.Attributes().GetNamedItem("value").Value().ToString())
                End If

                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() + "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(Nodo2.Attributes().GetNamedItem("value").Value().ToString())
                End If

                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() + "Ultimo" Then
                    ' Val reads the leading number of the text, so "1" or "2" checks the box,
                    ' while "0", empty or non-numeric text clears it.
                    Me.CheckBox2.Checked = (Val(Nodo2.Attributes().GetNamedItem("value").Value()) <> 0)
                End If
                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() + "Nuevo" Then
                    ' This restored flag decides in _Load whether a blank new record opens
                    ' immediately, and again in Grabar after each save.
                    Me.CheckBox1.Checked = (Val(Nodo2.Attributes().GetNamedItem("value").Value()) <> 0)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the current state back to ElriVo.xml. It only updates "add" nodes that already exist
    ''' and never creates new ones, so a key missing from the file is not saved.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'cargará el estado en el archivo de configuraciòn
        Dim Archivo As Assembly = Assembly.GetExecutingAssembly()
        Dim Fichero As FileInfo
        Dim Nodo2 As XmlNode
        Dim Ruta As String = Archivo.Location
        Dim nom As String
        nom = Ruta
        nom = Path.GetDirectoryName(Ruta)
        'asigna la ruta del archivo
        Fichero = New FileInfo(nom + "\ElriVo.xml")
        Dim XMLDocConfig As XmlDocument

        XMLDocConfig = New XmlDocument
        XMLDocConfig.XmlResolver = Nothing
        ' The file is loaded again here instead of being kept from Configuraciones, so changes
        ' made to it by others while the form was open survive for the keys this form does not
        ' touch.
        XMLDocConfig.Load(Fichero.FullName)

        'cada nodo 
        For Each Nodo2 In XMLDocConfig("configuration")("Usuario")
            If Nodo2.Name = "add" Then
                'para cada nodo verificar el atributo que deseamos
                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() Then

                    ' Only Maximized saves "1"; a minimized window is saved as "0" and reopens as
                    ' normal.
                    If WindowState = FormWindowState.Maximized Then
                        Nodo2.Attributes().GetNamedItem("value").Value() = "1"
                    Else
                        Nodo2.Attributes().GetNamedItem("value").Value() = "0"
                    End If

                End If

                'para la primera tarea TopLeftColor, BottomRightColor
                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() + "Color1" Then
                    ' Color1 and Color2 are the colour names that ColorChanged stores.
                    ' ColorDesdeNombre reads them back when the form loads.
                    Nodo2.Attributes().GetNamedItem("value").Value() = Color1
                End If

                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() + "Color2" Then
                    Nodo2.Attributes().GetNamedItem("value").Value() = Color2
                End If

                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() + "Ultimo" Then
                    'debo verificar en q estado esta el checkbox
                    If Me.CheckBox2.Checked Then
                        Nodo2.Attributes().GetNamedItem("value").Value() = "1"
                    Else
                        Nodo2.Attributes().GetNamedItem("value").Value() = "0"
                    End If
                End If
                If Nodo2.Attributes().GetNamedItem("key").Value() = Me.Name.ToString() + "Nuevo" Then
                    'debo verificar en q estado esta el checkbox
                    If Me.CheckBox1.Checked Then
                        Nodo2.Attributes().GetNamedItem("value").Value() = "1"
                    Else
                        Nodo2.Attributes().GetNamedItem("value").Value() = "0"
                    End If
                End If

            End If
        Next

        ' Save overwrites the file at the same path, so the next Configuraciones call reads these
        ' values.
        XMLDocConfig.Save(Fichero.FullName)
    End Sub

    ''' <summary>
    ''' Attached to KeyPress in Texto. Character code 27 is Escape, so pressing Esc closes the form,
    ''' which raises Closing and saves the preferences.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
#Region "Botones"
    ''' <summary>
    ''' Browse state: record actions and navigation are enabled, and save and cancel are disabled.
    ''' It mirrors DeshabilitarBotones exactly, so any new toolbar button must be added to both.
    ''' </summary>
    Private Sub HabilitarBotones()
        'botones comunes
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True


        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub

    ''' <summary>
    ''' Edit state, used while a record is created or modified. Disabling navigation and search
    ''' means the user can leave the unsaved record only through Grabar or Cancelar.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        'botones comunes
        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False

        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub

#End Region

#Region "Carga de Datos"
    ''' <summary>
    ''' Reloads the code list only when CargarDatos is set, which Grabar and Cancelar do after each
    ''' change, so repeated calls without a change do not query again. The flag is cleared after
    ''' rebinding.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            ' dtCodigo is replaced by the table returned for the current company, so
            ' AsignarDataBinds must run afterwards to bind the controls to the new table.
            dtCodigo = sentSolicitud.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Resets every input. The Tags carry the numeric keys sent to Insertar and Modificar, so they
    ''' go back to 0 along with the visible text.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox2.Tag = 0
        TextBox3.Tag = 0
        TextBox4.Tag = 0
        TextBox8.Tag = 0

        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        TextBox1.Text = ""
        TextBox1.ReadOnly = True
        Fecha1.Text = ""
        Fecha1.ResetText()
        TextBox2.Text = ""
        Label4.Text = ""
        TextBox3.Text = ""
        Label5.Text = ""
        TextBox4.Text = ""
        TxtMoneda1.Text = ""
        TextBox5.Text = ""
        TxtMoneda6.Text = ""
        Label11.Text = ""
        TextBox6.Text = ""
        Label16.Text = ""

        TextBox7.Text = ""
        TextBox7.Tag = 0
        Fecha3.Text = ""

        Fecha3.ResetText()

        ' The authorization date, TxtMoneda5 and TextBox7 are hidden on every clear.
        Fecha2.Visible = False
        TxtMoneda5.Visible = False
        TextBox7.Visible = False

        Fecha2.Text = ""
        ' fec goes back to 0 because Grabar refuses to save while it equals 1.
        fec = 0
        Fecha2.ResetText()
        TxtMoneda2.Text = ""
        TxtMoneda4.Text = ""

    End Sub
#End Region

    ''' <summary>
    ''' Must run before Limpiar and VerificarDatos in _Load, because it creates the DataTables that
    ''' VerificarDatos clears and refills. It also sets captions, fonts, colours and tooltips.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtContrato = New DataTable("CONTRATO")

        Label1.Text = "Nro. de Solicitud"
        Label2.Text = "Fecha"
        Label3.Text = "Asociación*"
        Label6.Text = "Socio*"
        Label7.Text = "Nro. de Orden"
        Label20.Text = "Importe de Orden"
        Label8.Text = "Importe Solicitado"
        Label10.Text = "Plazo"
        Label9.Text = "Meses"
        Label12.Text = "Moneda"
        Label13.Text = "Cotización"
        Label15.Text = "Autorizado por*"
        Label14.Text = "Contraseña"
        Label17.Text = "Fecha de Autoriz."
        Label18.Text = "Observación"
        Label19.Text = "* Para buscar un socio existente " + vbCrLf + "+ Para agregar un nuevo socio o modificar datos "

        ' The & marks the Alt access key. Grabar compares cmdGrabar.Text with "&Grabar" exactly,
        ' so changing this caption changes which branch a save takes.
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"

        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"
        ' TxtMoneda3 stays hidden, yet its base amount is still passed to Insertar and Modificar.
        TxtMoneda3.Visible = False
        TxtMoneda4.Visible = False
        Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Regular)
        Label19.ForeColor = System.Drawing.Color.White
        Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
        Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
        TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
        TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
        TextBox4.ForeColor = System.Drawing.Color.IndianRed
        Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
        Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
        TxtMoneda2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
        TxtMoneda1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
        TxtMoneda2.ForeColor = System.Drawing.Color.IndianRed
        TxtMoneda1.ForeColor = System.Drawing.Color.IndianRed

        Tool1.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")


        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")

        Tool1.SetToolTip(cmdBuscar, "Busca registros")

        ' Added with AddHandler rather than Handles, so each call to Texto attaches Salir once
        ' more.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' The order matters. Texto creates the tables, Limpiar clears the fields and Configuraciones
    ''' restores the window state and both checkboxes, and only then are the checkboxes read. Nuevo
    ''' takes priority over Ultimo. With neither checked, VerificarDatos loads the codes only if
    ''' CargarDatos is already set.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)

        Texto()
        Limpiar()
        Configuraciones()

        HabilitarBotones()
        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            If CheckBox2.Checked = True Then
                'buscar el último registro
                Ultimo()
            Else
                VerificarDatos()
            End If
        End If

    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub


    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub


    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub


    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub


    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

#Region "botones de mov"
    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
#End Region

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

#Region "Procedimientos de Mantenimiento"
    ''' <summary>
    ''' Puts the form in insert mode: edit buttons, cleared fields, the next correlative number and
    ''' today's date.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        'Traer el número correlativo de documento
        Dim numero As String = sentSolicitud.UltimoNumero(Principal.EmpCodigo)
        ' Val turns the returned text into a number, so "41" proposes 42 and empty or non-numeric
        ' text proposes 1. The number is only shown here; Grabar sends it.
        TextBox1.Text = Val(numero) + 1 'El último número más 1 corresponde al nuevo registro

        'Fecha actual
        Fecha1.Text = Now.ToShortDateString()
        MonedaPredeterminada()


        ' TextBox8 and TxtMoneda6 are locked while editing; Grabar and Cancelar unlock them again.
        TextBox8.ReadOnly = True
        TxtMoneda6.ReadOnly = True

        LinkFirmas.Enabled = True
        'Poner el Foco en campo
        Fecha1.Focus()
    End Sub


    ''' <summary>
    ''' Blocks editing when the request already belongs to a loan. The lookup reads CODPRESTAMO from
    ''' ASOCIACIONPRESTAMOCAB where ELIMINADO = 0 and CODSOLICITUD equals TextBox1.Tag. A null
    ''' becomes 0, and any non-zero result stops the edit.
    ''' </summary>
    Private Sub Modificar()
        Dim numero As Long
        numero = Val(Principal.funcion.Descripcion_Tabla("ISNULL(CODPRESTAMO,0)", "ASOCIACIONPRESTAMOCAB", " ELIMINADO = 0  AND CODSOLICITUD", " " & Val(TextBox1.Tag) & " ", Principal.EmpCodigo))
        If numero <> 0 Then
            Principal.Mensaje("Esta solicitud forma parte de un préstamo y no puede ser modificado!", Nothing)
            cmdNuevo.Focus()
        Else
            TextBox1.ReadOnly = True
            TextBox8.ReadOnly = True
            TxtMoneda6.ReadOnly = True
            DeshabilitarBotones()
            ' Changing the caption switches Grabar to update mode; Grabar and Cancelar restore
            ' "&Grabar" when they finish.
            cmdGrabar.Text = "&Grabar Mod."

            'Poner el Foco en campo
            Fecha1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Checks the required fields in a fixed order and stops at the first one that is missing,
    ''' showing a message and moving focus to it. It then inserts or updates depending on the
    ''' cmdGrabar caption, and returns to browse mode only on success.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim() = "" Then
            Principal.Mensaje("Ingrese un código", Nothing)
            TextBox1.Focus()
            Exit Sub
        ElseIf Fecha1.FechaCadena = "" Then
            Principal.Mensaje("Ingrese una fecha", Nothing)
            Fecha1.Focus()
            Exit Sub
        ElseIf fec = 1 Then
            Exit Sub
        ElseIf TextBox2.Text.Trim() = "" Then
            Principal.Mensaje("Ingrese una Asociación", Nothing)
            TextBox2.Focus()
            Exit Sub
        ElseIf TextBox3.Text.Trim() = "" Then
            Principal.Mensaje("Ingrese un Socio", Nothing)
            TextBox3.Focus()
            Exit Sub
        ElseIf TxtMoneda2.Text = "" Then
            Principal.Mensaje("Ingrese el importe de la Orden de Compra", Nothing)
            TxtMoneda2.Focus()
            Exit Sub
        ElseIf TxtMoneda1.Text = "" Then
            Principal.Mensaje("Ingrese un Monto", Nothing)
            TxtMoneda1.Focus()
            Exit Sub
        ElseIf TextBox4.Text.Trim() = "" Then
            Principal.Mensaje("Ingrese un Número de Orden", Nothing)
            TextBox4.Focus()
            Exit Sub
        ElseIf TextBox5.Text.Trim() = "" Then
            Principal.Mensaje("Ingrese un Plazo", Nothing)
            TextBox5.Focus()
            Exit Sub
        End If

        'Aquí voy a verificar los datos del crédito los cuales nos sirven para el cálculo con el programa base
        If cmdGrabar.Text = "&Grabar" Then
            ' When LimiteCredito returns False, the authorizer in TextBox6 and then the password
            ' in TextBox9 become required. When it returns True, both may stay empty.
            If Not LimiteCredito() And TextBox6.Text.Trim() = "" Then
                TextBox6.Focus()
                Exit Sub
            End If
            If Not LimiteCredito() And TextBox9.Text.Trim() = "" Then
                TextBox9.Focus()
                Exit Sub
            End If

            ' The insert sends the number typed in TextBox1, the keys held in the Tags and the
            ' base-currency amounts. It also passes dtDetalle, which the update call does not
            ' receive.
            If sentSolicitud.Insertar(Val(TextBox1.Text), Fecha1.FechaCadena, TextBox2.Tag, TextBox3.Tag, TextBox4.Text.Trim, TxtMoneda1.TxtMonedaBase, TextBox5.Text, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo, TextBox8.Tag, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TextBox4.Tag, Val(TextBox6.Tag), Principal.EmpCodigo, Fecha3.FechaCadena, TextBox10.Text.Trim, TxtMoneda2.TxtMonedaBase, dtDetalle) Then
                Principal.Mensaje("Registro guardado correctamente", Nothing)
            Else
                Principal.Mensaje("El registro no se ha guardado", Nothing)
                Exit Sub
            End If
        Else
            ' Update mode uses DatosCredito instead of LimiteCredito for the same requirement. It
            ' also demands a password whenever an authorizer is filled in.
            If Not DatosCredito() And TextBox6.Text.Trim() = "" Then
                TextBox6.Focus()
                Exit Sub
            End If
            If Not DatosCredito() And TextBox9.Text.Trim() = "" Then
                TextBox9.Focus()
                Exit Sub
            End If
            If TextBox6.Text <> "" And TextBox9.Text.Trim() = "" Then
                Principal.Mensaje("Ingrese la Contraseña", Nothing)
                TextBox9.Focus()
                Exit Sub
            End If
            ' TextBox1.Tag goes first, the same key Modificar used for the loan check, followed by
            ' the typed number.
            If sentSolicitud.Modificar(TextBox1.Tag, Val(TextBox1.Text), Fecha1.FechaCadena, TextBox2.Tag, TextBox3.Tag, TextBox4.Text.Trim, TxtMoneda1.TxtMonedaBase, TextBox5.Text, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo, TextBox8.Tag, TxtMoneda6.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TextBox4.Tag, Val(TextBox6.Tag), Fecha3.FechaCadena, Principal.EmpCodigo, TextBox10.Text.Trim) Then
                Principal.Mensaje("Registro Modificado", Nothing)
            Else
                Principal.Mensaje("Registro No se Modifico", Nothing)
                Exit Sub
            End If
        End If

        ' Reached only after a successful insert or update. A failure exits earlier, so the form
        ' stays in edit mode with the user's data.
        TextBox1.ReadOnly = False
        TextBox8.ReadOnly = False
        TxtMoneda6.ReadOnly = False

        HabilitarBotones()
        cmdNuevo.Focus()
        ' Set so that the next VerificarDatos reloads the code list including the saved row.
        CargarDatos = True

        'verifica el botón de grabar
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If



        ' After a save the form opens the next new record when CheckBox1 is checked, and shows the
        ' last record otherwise.
        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            ' buscar el último registro
            Ultimo()
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode without saving and unlocks the fields that Nuevo and Modificar locked.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        TextBox8.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        'verifica el botón de grabar
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()

        End If

    End Sub
#End Region

End Class
End Namespace
