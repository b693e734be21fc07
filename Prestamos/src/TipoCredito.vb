Namespace Prestamos
Public Class TipoCredito
    ''' <summary>
    ''' Data-access object behind every database call on this form: the code list, the detail of one
    ''' record, the next number, and insert, modify and delete.
    ''' </summary>
    Dim SentTipoCredito As New SentTipoCredito.TipoCredito
    ''' <summary>
    ''' Set True to make the next VerificarDatos reload dtCodigo. It starts True so the first load
    ''' runs, is set True again after a save, a cancel or a delete, and is reset to False once the
    ''' reload is done.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' List of record keys (CODTIPOCREDITO) whose CurrencyManager position decides which record is
    ''' shown. Primero, Anterior, Siguiente and Ultimo move over this table.
    ''' </summary>
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Detail row of the record currently shown, fetched again for each record through
    ''' DsRecorrerDescripcion.
    ''' </summary>
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' Lookup helper used by TxtConta1_Validated to turn an account number into its key and
    ''' description.
    ''' </summary>
    Dim sentfuncion As New Funcion.Funcion
    ''' <summary>
    ''' Color names captured by ColorChanged. _Closing writes them back into ElriVo.xml under the
    ''' form's Color1 and Color2 keys.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
#Region "------------------------PARTE DISEÑO FORMULARIO------------------------"
    ''' <summary>
    ''' The Refresh makes OnPaintBackground redraw the gradient with the new colors at once, and the
    ''' names are kept so they can be saved when the form closes.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, _
             BottomRightColor.ColorChanged

        ' NO ME ÑORRAR EL REFRESH 
        Me.Refresh()
        ' The color is stored as its Name string because Configuraciones rebuilds it with
        ' Color.FromName.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient that runs from TopLeftColor at the
    ''' top-left corner to BottomRightColor at the bottom-right, filling the whole client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground( _
    ByVal e As System.Windows.Forms.PaintEventArgs)
        ' solo dibuja el fondo en esta rutina
        Dim lgBr As System.Drawing.Brush = Nothing
        Try
            ' LinearGradientBrush throws when the rectangle has zero width or height, for example
            ' while the form is minimized. The Catch then skips painting for that pass, and
            ' Finally still disposes any brush that was created.
            lgBr = New System.Drawing.Drawing2D.LinearGradientBrush(
             Me.ClientRectangle, Me.TopLeftColor.Color,
             Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgBr, Me.ClientRectangle)
        Catch ex As Exception
            Exit Sub
        Finally
            If lgBr IsNot Nothing Then
                lgBr.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is stretched over ClientRectangle, so a resize needs a full repaint or the old
    ''' gradient would stay in the exposed areas.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the assembly's folder. XmlDocument.Load throws if the file is
    ''' missing, and the configuration/Usuario elements must exist before the loop can run.
    ''' </summary>
    Private Sub Configuraciones()
        ' The settings file is looked up next to the running assembly, not in the current working
        ' directory.
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = ensamblado.Location
        Dim directorio As String = ruta
        directorio = System.IO.Path.GetDirectoryName(ruta)
        Dim archivo As New System.IO.FileInfo(directorio & "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        xmlDoc.Load(archivo.FullName)
        Dim nodo As System.Xml.XmlNode
        ' Walks the children of configuration/Usuario. For a form whose Name is TipoCredito, the
        ' keys TipoCredito, TipoCreditoColor1 and TipoCreditoColor2 set the window state and the
        ' two gradient colors.
        For Each nodo In xmlDoc("configuration")("Usuario")
            ' Only add elements are examined, so comments and other nodes are skipped. Each add
            ' element must carry key and value attributes, because GetNamedItem returns Nothing
            ' for a missing one.
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact value "1" maximizes. Any other value, including "0" or an
                    ' empty string, gives a normal window.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = System.Drawing.Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones, but writes instead of reads. The whole file is reloaded so that
    ''' entries for other forms survive, and only keys that already exist are updated; missing keys
    ''' are not added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = ensamblado.Location
        Dim directorio As String = ruta
        directorio = System.IO.Path.GetDirectoryName(ruta)
        Dim archivo As New System.IO.FileInfo(directorio & "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        xmlDoc.Load(archivo.FullName)
        Dim nodo As System.Xml.XmlNode
        For Each nodo In xmlDoc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' The window state is saved as "1" for maximized and "0" for anything else,
                    ' which matches what Configuraciones expects when reading.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the entire file with the updated attribute values.
        xmlDoc.Save(archivo.FullName)
    End Sub
#End Region

#Region "--------------------------------SUBMENU--------------------------------"
    ' Cerrar ventana
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Codigo Ascii de la tecla pulsada
        Dim TeclaPulsada As Short = Asc(e.KeyChar)

        ' Se se pulso la tecla ESC cierra la ventana
        If TeclaPulsada = 27 Then
            ' Close raises the Closing event, so the window state and colors are also saved when
            ' the form is left with Escape.
            Me.Close()
        End If

    End Sub

#End Region

#Region "-----------------------------------CONTROL BOTONES-----------------------------------------------------"
    ' HABILINADO BOTONES 
    Private Sub HabilitarBotones()
        ' Browsing state. Every command is enabled except Grabar and Cancelar, which only make
        ' sense while a record is being edited.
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
        cmdReporte.Enabled = True

    End Sub
    'DESHABILITANDO BOTONES
    Private Sub DeshabilitarBotones()
        ' Editing state, the exact complement of HabilitarBotones. Only Grabar and Cancelar stay
        ' active, so the user cannot navigate away from an unsaved record.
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
        cmdReporte.Enabled = False
    End Sub

#End Region

#Region "--------------------------------------METODOS INICIAL DE FORMULARIO-----------------------------------------------"
    ' VERIFICAR DATOS 
    Private Sub VerificarDatos()
        ' Reloads the key list only when CargarDatos says it is stale, so repeated navigation
        ' clicks do not query the database each time.
        If CargarDatos = True Then
            ' The position is read from the old table's CurrencyManager before the table is
            ' replaced, since BindingContext keeps a separate manager for each data-source object.
            Dim posicion As Integer = Me.BindingContext(dtCodigo).Position
            'Vacia la tabla cada vez que se carga o se cancela un registro
            dtCodigo.Rows.Clear()
            'asigna los valores a las colunas
            dtCodigo = SentTipoCredito.DsRecorrerCodigo(EmpCodigo)
            ' The new table gets a fresh manager, so the old position is applied again.
            ' CurrencyManager clamps out-of-range values: if the record at position 4 of 5 was
            ' deleted, the 4 becomes 3 and the new last record is shown.
            Me.BindingContext(dtCodigo).Position = posicion
            'Asigna los datos a los databind al cargar el formulario
            AsignarDataBinds()

            ' The list is now current until a save, cancel or delete marks it stale again.
            CargarDatos = False
        End If
    End Sub
    'Limpinado Controles 
    Private Sub Limpiar()
        ' A Tag of 0 on TextBox1 means no record is loaded. Eliminar returns early on it, and
        ' Modificar sends TextBox1.Tag as the key of the row to update.
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TxtConta1.Text = ""
        FlatCheckBox1.Checked = False
        ' FlatCheckBox1.Tag mirrors the check state as 0 or 1. That number is what Grabar stores
        ' as the priority.
        FlatCheckBox1.Tag = 0
    End Sub
    ' LLENAR LABELS 
    Private Sub Texto()
        'INICIALIZAR DATATABLES
        dtCodigo = New DataTable("CODIGO")
        ' Both tables must exist before VerificarDatos and AsignarDataBinds call Clear on them,
        ' which is why Texto runs before VerificarDatos in _Load.
        dtDescripcion = New DataTable("DESCRIPCION")

        'ASIGNAR VALORES TITULO
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        Label3.Text = "Cuenta"
        FlatCheckBox1.Text = "Prioridad"

        'ASIGNAR VALORES MENU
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

        ' ASIGNACION ToolTip
        Tool1.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(Me.cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(Me.cmdBuscar, "Busca registros")

        ' Texto is only called from _Load, so Salir is attached once. Calling Texto again would
        ' attach it a second time.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Order matters here: controls are cleared first, then the tables are created in Texto, then
    ''' the buttons are put in browsing state, and only then are the first records loaded and
    ''' displayed.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Limpiar()
        Principal.AsignarEventos(Me)
        Texto()
        HabilitarBotones()
        VerificarDatos()

    End Sub

    ' BOTON NUEVO 
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    'BOTON MODIFICAR 
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub
    ' BOTON GRABAR 
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    ' BOTON CANCELAR 
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub
    ' BOTON ELIMINAR 
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
    'BOTON PRIMERO 
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    'BOTON ANTERIOR 
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    ' BOTON SIGUIENTE 
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    ' BOTON ULTIMO 
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    ' BOTON BUSCAR 
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    ' BOTON REPORTE 
    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        infCargo()
    End Sub
    ''' <summary>
    ''' Report order chosen by right-clicking the report button: 1 for numeric order, 0 for
    ''' alphabetical.
    ''' </summary>
    Dim tipo As Byte
    Private Sub cmdReporte_MouseDown(sender As Object, e As MouseEventArgs) Handles cmdReporte.MouseDown
        ' InputBox returns an empty string on Cancel. That, like any answer other than "2",
        ' selects alphabetical order.
        If e.Button = MouseButtons.Right Then
            Dim msg As String
            msg = InputBox("Ingrese el orden del reporte" + vbCrLf + "1 Orden Alfabético" + vbCrLf + "2 Orden Numerico")
            If msg = "2" Then
                tipo = 1
            Else
                tipo = 0
            End If

        End If

    End Sub

    ' CREAR NUEVO REGISTRO 
    Private Sub Nuevo()

        ' The buttons switch to editing first, and Limpiar sets TextBox1.Tag to 0. The caption
        ' stays "&Grabar", which tells Grabar to insert.
        DeshabilitarBotones()
        Limpiar()

        Dim ultimon As String
        ' Val turns a non-numeric or empty result into 0, so an empty table starts at number 1. A
        ' last number of "15" proposes 16.
        ultimon = SentTipoCredito.UltimoNumero(EmpCodigo)
        Me.TextBox1.Text = Val(ultimon) + 1

        Me.TextBox1.Focus()

    End Sub
    ' CREANDO MODIFICACION 
    Private Sub Modificar()
        'deshabilitando textbox código
        Me.TextBox1.ReadOnly = True
        ' Asignado boton grabar y deshabilitando botones 
        DeshabilitarBotones()
        ' This caption is the only mode flag. Grabar and Cancelar compare against it to tell a
        ' modification from a new record.
        Me.cmdGrabar.Text = "&Grabar Mod."

        Me.TextBox2.Focus()
    End Sub

    ' CREADO BOTON GRABAR Y GRABAR MODIFICACION
    Private Sub Grabar()

        ' Both checks leave the form in editing state and put focus on the empty field, so nothing
        ' is sent to the database.
        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código", Nothing)
            Me.TextBox1.Focus()
            Exit Sub
        End If

        If Me.TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese una Descripción", Nothing)
            Me.TextBox2.Focus()
            Exit Sub
        End If
        ' The check state is copied into Tag because Insertar and Modificar read the priority as
        ' Val(FlatCheckBox1.Tag).
        If FlatCheckBox1.Checked Then
            FlatCheckBox1.Tag = 1
        Else
            FlatCheckBox1.Tag = 0
        End If
        ' Insertar receives the typed number, the description, the account key from TxtConta1.Tag
        ' (0 if no account was chosen), the priority, the user and the company. On failure the
        ' Return keeps the editing state so the user can retry.
        If Me.cmdGrabar.Text = "&Grabar" Then
            'actualizando datos
            If SentTipoCredito.Insertar(TextBox1.Text, TextBox2.Text, Val(TxtConta1.Tag), Val(FlatCheckBox1.Tag), UsuCodigo, EmpCodigo) Then

                Mensaje("Registro guardado correctamente", Nothing)
            Else
                Mensaje("El registro no se ha guardado", Nothing)
                Return
            End If

        Else
            ' A modification identifies the row by the key in TextBox1.Tag, so the typed number
            ' (kept read-only by Modificar) can be sent as a plain field.
            If SentTipoCredito.Modificar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, Val(TxtConta1.Tag), Val(FlatCheckBox1.Tag), UsuCodigo, EmpCodigo) Then
                Mensaje("Registro Modificado", Nothing)
            Else
                Mensaje("Registro No se Modifico", Nothing)
                Return
            End If

        End If
        Me.TextBox1.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        ' The stored data has changed, so the next VerificarDatos or navigation reloads the key
        ' list.
        CargarDatos = True

        ' After a modification the caption is only reset and the edited values stay on screen.
        ' After an insert the list is reloaded and the last row is shown and bound again.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            ' Limpiando y verificando datos
            Limpiar()
            VerificarDatos()

            'Colocar posisicion al final de la tabla
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            'Asignado databinding al formulario
            AsignarDataBinds()
        End If


    End Sub

    ' CANCELAR DATOS 
    Private Sub Cancelar()
        ' Cancelling restores browsing state and marks the list stale in the same way a successful
        ' save does.
        Me.TextBox1.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        ' Cancelling a modification restores the caption and reloads the stored record. Cancelling a new record clears the
        ' fields and reloads, which shows the record at the current position again.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
            ' TextBox1.Tag still holds the key of the record being modified, so the stored version
            ' of it is fetched again.
            AsignarDataBindsBuscar(Val(Me.TextBox1.Tag))
        Else
            ' Limpiando y verificando datos
            Limpiar()
            VerificarDatos()
        End If
    End Sub

    'ELIMINADO DATOS 
    Private Sub Eliminar()

        ' The delete is skipped when no record is loaded, for example after Limpiar or when the
        ' list is empty.
        If Val(Me.TextBox1.Tag) = 0 Then
            Return
        End If

        Dim Msg As New frmMensaje

        Msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"

        Msg.ShowDialog()

        ' The delete only runs if the confirmation dialog closes with Yes. Any other result leaves
        ' the record untouched.
        If Msg.DialogResult = Windows.Forms.DialogResult.Yes Then

            'Si borra correctamente
            If SentTipoCredito.Eliminar(Val(Me.TextBox1.Tag), TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) Then

                'Limpiar datos y Actualizando datasets
                Limpiar()
                ' The list is forced to reload. VerificarDatos keeps the old position, which the
                ' CurrencyManager clamps to the new last row if the deleted record was at the end.
                CargarDatos = True
                VerificarDatos()

                'Notificando resultado
                Mensaje("Registro Eliminado", Nothing)
            Else
                Mensaje("Registro no fue Eliminado", Nothing)
            End If
        End If
        Me.cmdNuevo.Focus()

    End Sub

    ' PRIMER DATO DE REGISTRO 
    Private Sub Primero()

        'Actualizando datasets
        VerificarDatos()

        ' Each navigation step first calls VerificarDatos so that it moves over a list that
        ' reflects the latest save, cancel or delete.
        Me.BindingContext(dtCodigo).Position = 0
        'Asignado databinding al formulario
        AsignarDataBinds()


    End Sub
    ' ANTERIOR DATO DE REGISTRO 
    Private Sub Anterior()

        'Actualizando datasets
        VerificarDatos()
        ' CurrencyManager clamps the position, so pressing Anterior on the first record sets -1,
        ' which becomes 0 and shows the same record again.
        Me.BindingContext(dtCodigo).Position -= 1
        'Asignado databinding al formulario
        AsignarDataBinds()

    End Sub
    ' SIGUIENTE DATO DE REGISTRO 
    Private Sub Siguiente()

        'Actualizando datasets
        VerificarDatos()
        ' Past the last row the position is clamped back to Count - 1, so Siguiente on the last
        ' record leaves it displayed.
        Me.BindingContext(dtCodigo).Position += 1
        'Asignado databinding al formulario
        AsignarDataBinds()
    End Sub
    ' ULTIMO DATO DE REGISTRO 
    Private Sub Ultimo()

        'Actualizando datasets
        VerificarDatos()

        'Colocar posisicion al final de la tabla
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        'Asignado databinding al formulario
        AsignarDataBinds()

    End Sub
    ' BUSCANDO REGISTROS 
    Private Sub Buscar()
        ' Opens the shared search over TIPOCREDITO, listing DESTIPOCREDITO and NUMTIPOCREDITO with
        ' CODTIPOCREDITO as the key. The chosen key comes back in Campo_clave_tablas, and 0 means
        ' nothing was chosen.
        MdBuscador.Buscar_Tabla _
           ("TIPOCREDITO", "DESTIPOCREDITO", "CODTIPOCREDITO", "NUMTIPOCREDITO", "Buscar Tipo de Credito", "", "", "", "", "", "", "", "", "", "", "", "")
        If MdBuscador.Campo_clave_tablas <> 0 Then
            ' The key is set by hand because AsignarDataBindsBuscar does not bind Tag. The
            ' position in dtCodigo is not moved, so the next navigation click continues from the
            ' earlier position.
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If
    End Sub

    ' Limpiando databinds
    Private Sub LimpiarDatabinds()

        'LimpiarDatabinds inicial
        Me.DataBindings.Clear()
        'El textbox
        TextBox1.DataBindings.Clear()
        ' Every binding is removed first, because adding a second binding to a property that is
        ' already bound throws ArgumentException.
        TextBox2.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        Label7.DataBindings.Clear()
        FlatCheckBox1.DataBindings.Clear()

    End Sub

    '-----------------------------------CARGA DATABINDS CODIGO-----------------------------------------
    Private Sub AsignarDataBinds()

        'LimpiarDatabinds inicial
        LimpiarDatabinds()

        ' databinds del codigo
        Me.TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODTIPOCREDITO"))
        '---------------------------------- DESCRIPCION 
        ' Actualizando datasets Descripcion
        dtDescripcion.Rows.Clear()
        ' The Tag binding pushes the current row's key into TextBox1.Tag, and the detail row is
        ' fetched for that key. On an empty list Tag has no value, Val gives 0, and no detail is
        ' found.
        dtDescripcion = SentTipoCredito.DsRecorrerDescripcion(Val(TextBox1.Tag))
        'Añadiendo los databinds
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCREDITO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOCREDITO"))
        ' The account control is emptied before its bindings are added, so no leftover number from
        ' the previous record remains if the new row has none.
        TxtConta1.Reset = True
        TxtConta1.Text = ""
        TxtConta1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTA"))
        TxtConta1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPLANCUENTA"))
        ' The bound Text is passed back through SetText so the account control applies its own
        ' handling to the value that just came in.
        TxtConta1.SetText(TxtConta1.Text)
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTA"))
        FlatCheckBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "PRIORIDAD"))

        ' Checked is never bound. It is derived from the bound PRIORIDAD value in Tag: 1 checks
        ' the box and anything else unchecks it.
        If Val(FlatCheckBox1.Tag) = 1 Then
            FlatCheckBox1.Checked = True
        Else
            FlatCheckBox1.Checked = False
        End If

        'LimpiarDatabinds 
        LimpiarDatabinds()

    End Sub
    '-----------------------------------CARGA DATABINDS BUSCAR NUMERO-----------------------------------------
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)

        'LimpiarDatabinds 
        LimpiarDatabinds()
        ' Same steps as AsignarDataBinds, but the record comes from an explicit key instead of the
        ' current row of dtCodigo. The caller must set TextBox1.Tag itself, because it is not
        ' bound here.
        dtDescripcion.Clear()
        ' databinds del codigo 
        dtDescripcion = SentTipoCredito.DsRecorrerDescripcion(parametro)
        'Añadiendo databingds
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCREDITO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOCREDITO"))
        TxtConta1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTA"))
        TxtConta1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPLANCUENTA"))
        TxtConta1.SetText(TxtConta1.Text)
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTA"))
        FlatCheckBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "PRIORIDAD"))

        ' Removing the bindings right after they are added leaves the values in the controls as
        ' plain data, so edits never write back into dtDescripcion. Saving always goes through
        ' Insertar or Modificar.
        If Val(FlatCheckBox1.Tag) = 1 Then
            FlatCheckBox1.Checked = True
        Else
            FlatCheckBox1.Checked = False
        End If

        'LimpiarDatabinds 
        LimpiarDatabinds()


    End Sub

    '-----------------------------------KEY_PRESS_DOWN_VALIDATED-----------------------------------------------------------------------------
    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Codigo Ascii de la tecla pulsada
        Dim TeclaPulsada As Short
        ' Any character not found in StringCadena is swallowed. Enter moves on to TextBox2 only if
        ' character 13 is itself in StringCadena.
        TeclaPulsada = Asc(e.KeyChar)
        'Si no esta entre el rango de letras y numeros limpia la tecla
        If InStr(StringCadena, Chr(TeclaPulsada)) = 0 Then
            TeclaPulsada = 0
        Else
            If TeclaPulsada = 13 Then
                Me.TextBox2.Focus()
            End If
        End If

        If TeclaPulsada = 0 Then
            ' Setting Handled stops the rejected character from reaching the text box.
            e.Handled = True ' en caso el caracter este obsoleto
        End If
    End Sub

    Private Sub TextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox2.KeyPress
        ' Codigo Ascii de la tecla pulsada
        Dim TeclaPulsada As Short
        TeclaPulsada = Asc(e.KeyChar)
        'Si no esta entre el rango de letras y numeros limpia la tecla
        If InStr(StringCadena, Chr(TeclaPulsada)) = 0 Then
            TeclaPulsada = 0
        Else
            If TeclaPulsada = 13 Then
                Me.TxtConta1.Focus()
            End If
        End If

        If TeclaPulsada = 0 Then
            e.Handled = True ' en caso el caracter este obsoleto
        End If
    End Sub


    ''' <summary>
    ''' Both arrow keys move from the code box to the description. Focus runs TextBox1, TextBox2,
    ''' TxtConta1, FlatCheckBox1, cmdGrabar, and the KeyDown handlers below step forward and back
    ''' along that chain.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
                e.Handled = True

            Case Keys.Down
                Me.TextBox2.Focus()
                e.Handled = True

        End Select

    End Sub

    ''' <summary>
    ''' Up returns to the code box and Down moves on to the account field.
    ''' </summary>
    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True

            Case Keys.Down
                Me.TxtConta1.Focus()
                e.Handled = True

        End Select

    End Sub

    ' Evento validado 
    Private Sub TextBox1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' The shared helper gets the save button, both text boxes, the TIPOCREDITO table and
        ' column names and the company. Whatever string it returns is shown through Mensaje each
        ' time the code box is validated.
        Mensaje(Principal.funcion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox1, Me.TextBox2, "CODTIPOCREDITO", "TIPOCREDITO", "NUMTIPOCREDITO", EmpCodigo), Nothing)
    End Sub

    Private Sub infCargo()
    End Sub

    Private Sub TxtConta1_TextChanged(sender As Object, e As EventArgs) Handles TxtConta1.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TxtConta1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtConta1.KeyPress
        ' Codigo Ascii de la tecla pulsada
        Dim TeclaPulsada As Short
        TeclaPulsada = Asc(e.KeyChar)
        'Si no esta entre el rango de letras y numeros limpia la tecla
        If InStr(StringCadena, Chr(TeclaPulsada)) = 0 Then
            TeclaPulsada = 0
        Else
            If TeclaPulsada = 13 Then
                Me.cmdGrabar.Focus()
            End If

            ' Typing an asterisk opens the account search over PLANCUENTAS. The chosen key goes
            ' into Tag and its NUMPLANCUENTA into the control, and the asterisk itself is
            ' discarded. This only works if character 42 is in StringCadena.
            If TeclaPulsada = 42 Then
                MdBuscador.Buscar_Tabla _
                                ("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta", "", "", "", "", "", "", "", "", "", "", "", "")
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TxtConta1.Tag = MdBuscador.Campo_clave_tablas
                    TxtConta1.Text = Principal.funcion.Descripcion_Tabla _
                                    ("NUMPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", MdBuscador.Campo_clave_tablas, EmpCodigo)
                    TxtConta1.SetText(Principal.funcion.Descripcion_Tabla _
                                    ("NUMPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", MdBuscador.Campo_clave_tablas, EmpCodigo))
                End If
                TeclaPulsada = 0
            End If
        End If
        If TeclaPulsada = 0 Then
            e.Handled = True ' en caso el caracter este obsoleto
        End If
    End Sub

    Private Sub TxtConta1_Validated(sender As Object, e As EventArgs) Handles TxtConta1.Validated
        ' A Cuenta of "0" is taken as no account entered, so no lookup is made.
        If (TxtConta1.Cuenta = "0") Then 'NO HACER NADA
        Else

            Dim codigo As Long
            ' Validar_Tabla returns the CODPLANCUENTA matching the typed NUMPLANCUENTA for this
            ' company, or 0 when there is no match.
            codigo = sentfuncion.Validar_Tabla _
                ("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo)
            If (codigo <> 0) Then
                Label7.Text = sentfuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", codigo.ToString, EmpCodigo)
                TxtConta1.Tag = codigo
            Else
                ' An unknown account number clears the control and sets its Tag to 0, so Grabar
                ' would then store account 0.
                TxtConta1.Cuenta = "0"
                TxtConta1.Tag = 0
                TxtConta1.Reset = True

            End If

        End If

    End Sub

    Private Sub FlatCheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles FlatCheckBox1.CheckedChanged

    End Sub

    ''' <summary>
    ''' Up goes back to the description and Down moves on to the priority check box.
    ''' </summary>
    Private Sub TxtConta1_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtConta1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
                e.Handled = True

            Case Keys.Down
                Me.FlatCheckBox1.Focus()
                e.Handled = True

        End Select

    End Sub

    ''' <summary>
    ''' Up returns to the account field and Down moves to the save button, which ends the field
    ''' chain.
    ''' </summary>
    Private Sub FlatCheckBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles FlatCheckBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtConta1.Focus()
                e.Handled = True

            Case Keys.Down
                Me.cmdGrabar.Focus()
                e.Handled = True

        End Select

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub
#End Region

End Class
End Namespace
