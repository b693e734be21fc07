Namespace Prestamos
''' <summary>
''' Maintenance of the suppliers (PROVEEDOR) through SentProiveedor.Proveedor. Deleting marks the row
''' ELIMINADO; the list leaves such rows out. The city and the cheque account are read from the row
''' itself, because the list query does not bring their numbers.
''' </summary>
Public Class Proveedor
    Dim SentProveedor As New SentProiveedor.Proveedor
    Dim CargarDatos As Boolean = True
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim Color1 As String
    Dim Color2 As String

#Region "------------------------PARTE DISEÑO FORMULARIO------------------------"
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lgBr As System.Drawing.Brush = Nothing
        ' Un rectángulo vacío (ventana minimizada) no se pinta.
        Try
            lgBr = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgBr, Me.ClientRectangle)
        Catch ex As Exception
            Exit Sub
        Finally
            If lgBr IsNot Nothing Then lgBr.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ' ElriVo.xml, junto al programa: estado de la ventana (clave = nombre del formulario) y colores.
    Private Function ArchivoConfiguracion() As System.IO.FileInfo
        Return New System.IO.FileInfo(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\ElriVo.xml")
    End Function

    Private Sub Configuraciones()
        Dim xmlDoc As New System.Xml.XmlDocument
        xmlDoc.Load(ArchivoConfiguracion.FullName)
        For Each nodo As System.Xml.XmlNode In xmlDoc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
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

    ' Sólo se actualizan las claves que ya están en el archivo.
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim archivo As System.IO.FileInfo = ArchivoConfiguracion()
        Dim xmlDoc As New System.Xml.XmlDocument
        xmlDoc.Load(archivo.FullName)
        For Each nodo As System.Xml.XmlNode In xmlDoc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    nodo.Attributes.GetNamedItem("value").Value = If(Me.WindowState = FormWindowState.Maximized, "1", "0")
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        xmlDoc.Save(archivo.FullName)
    End Sub
#End Region

    ' ESC cierra la ventana (KeyPreview).
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 27 Then Me.Close()
    End Sub

    Private Sub HabilitarBotones()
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

    Private Sub DeshabilitarBotones()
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

    ' La lista se vuelve a leer sólo tras grabar, cancelar o eliminar (CargarDatos).
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = SentProveedor.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ' Tag 0 en TextBox1: ningún registro cargado.
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox8.Tag = 0
        lblTextBox8.Text = ""
        TextBox9.Text = ""
        TextBox9.Tag = 0
        lblTextBox9.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox15.Text = ""
        TextBox15.Tag = 0
        lblTextBox15.Text = ""
        TextBox16.Text = ""
        TextBox17.Text = ""
        TextBox17.Tag = 0
        lblTextBox17.Text = ""
        TextBox18.Text = ""
        TextBox18.Tag = 0
        lblTextBox18.Text = ""
        TextBox19.Text = ""
        TextBox19.Tag = 0
        lblTextBox19.Text = ""
        TextBox20.Text = ""
        TextBox21.Text = ""
    End Sub

    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        Label1.Text = "Código"
        Label2.Text = "Apellido / Razón Social"
        Label3.Text = "Nombre"
        Label4.Text = "C.I. Nro."
        Label5.Text = "R.U.C."
        Label6.Text = "Beneficiario"
        Label7.Text = "Dirección"
        Label8.Text = "Ciudad"
        Label9.Text = "Zona"
        Label10.Text = "Teléfono"
        Label11.Text = "Celular"
        Label12.Text = "Fax"
        Label13.Text = "E-mail"
        Label14.Text = "Web"
        Label15.Text = "Cuenta"
        Label16.Text = "Observación"
        Label17.Text = "Tipo de Comprobante"
        Label18.Text = "Condición de Pago"
        Label19.Text = "Cuenta Cheque"
        Label20.Text = "Plazo de Entrega"
        Label21.Text = "Cantidad de Días"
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
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ' Texto crea las tablas que VerificarDatos llena.
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Limpiar()
        Principal.AsignarEventos(Me)
        Texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        Me.TextBox1.Text = Val(SentProveedor.UltimoNumero(EmpCodigo)) + 1
        Me.TextBox1.Focus()
    End Sub

    ' El código no se modifica.
    Private Sub Modificar()
        Me.TextBox1.ReadOnly = True
        DeshabilitarBotones()
        Me.cmdGrabar.Text = "&Grabar Mod."
        Me.TextBox2.Focus()
    End Sub

    Private Sub Grabar()
        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código", WinPopup1)
            Me.TextBox1.Focus()
            Exit Sub
        End If
        If Me.TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese el apellido o la razón social", WinPopup1)
            Me.TextBox2.Focus()
            Exit Sub
        End If
        ' El texto del botón indica el modo: "&Grabar" inserta, "&Grabar Mod." modifica.
        If Me.cmdGrabar.Text = "&Grabar" Then
            If SentProveedor.Insertar(TextBox1.Text, TextBox2.Text, TextBox3.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox7.Text, CStr(Val(TextBox8.Tag)), CStr(Val(TextBox9.Tag)), TextBox10.Text, TextBox11.Text, TextBox12.Text, TextBox13.Text, TextBox14.Text, CStr(Val(TextBox15.Tag)), TextBox16.Text, Val(TextBox17.Tag), Val(TextBox18.Tag), CStr(Val(TextBox19.Tag)), CStr(Val(TextBox20.Text)), CStr(Val(TextBox21.Text)), UsuCodigo, EmpCodigo) Then
                Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Mensaje("El registro no se ha guardado", WinPopup1)
                Return
            End If
        Else
            If SentProveedor.Modificar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, TextBox3.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox7.Text, CStr(Val(TextBox8.Tag)), CStr(Val(TextBox9.Tag)), TextBox10.Text, TextBox11.Text, TextBox12.Text, TextBox13.Text, TextBox14.Text, CStr(Val(TextBox15.Tag)), TextBox16.Text, CStr(Val(TextBox20.Text)), CStr(Val(TextBox21.Text)), Val(TextBox17.Tag), Val(TextBox18.Tag), CStr(Val(TextBox19.Tag)), UsuCodigo, EmpCodigo) Then
                Mensaje("Registro Modificado", WinPopup1)
            Else
                Mensaje("Registro No se Modifico", WinPopup1)
                Return
            End If
        End If
        Me.TextBox1.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            ' Tras un alta se muestra el último registro.
            Limpiar()
            VerificarDatos()
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If
    End Sub

    Private Sub Cancelar()
        Me.TextBox1.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub

    Private Sub Eliminar()
        If Val(Me.TextBox1.Tag) = 0 Then Return
        Dim Msg As New frmMensaje
        Msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
        Msg.ShowDialog()
        If Msg.DialogResult = Windows.Forms.DialogResult.Yes Then
            If SentProveedor.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox4.Text, TextBox5.Text, TextBox2.Text, TextBox3.Text, "", UsuCodigo, EmpCodigo) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado", WinPopup1)
            Else
                Mensaje("Registro no fue Eliminado", WinPopup1)
            End If
        End If
        Me.cmdNuevo.Focus()
    End Sub

    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    Private Sub Buscar()
        MdBuscador.Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(ISNULL(NOMBRE,''))", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "ISNULL(ELIMINADO, 0) = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
        If MdBuscador.Campo_clave_tablas <> 0 Then
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If
    End Sub

    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        lblTextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox15.DataBindings.Clear()
        lblTextBox15.DataBindings.Clear()
        TextBox16.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        lblTextBox17.DataBindings.Clear()
        TextBox18.DataBindings.Clear()
        lblTextBox18.DataBindings.Clear()
        TextBox20.DataBindings.Clear()
        TextBox21.DataBindings.Clear()
    End Sub

    ' El código del registro actual de dtCodigo pasa por TextBox1.Tag.
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        Me.TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODPROVEEDOR"))
        AsignarDataBindsBuscar(Val(TextBox1.Tag))
    End Sub

    ' Los controles quedan con copias de los valores: lo que se escribe no vuelve a las tablas.
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = SentProveedor.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "APELLIDO"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRE"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCEDULA"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "RUC"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "BENEFICARIO"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "DIRECCION"))
        TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMZONA"))
        TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODZONA"))
        lblTextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "DESZONA"))
        TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONO"))
        TextBox11.DataBindings.Add(New Binding("Text", dtDescripcion, "CELULAR"))
        TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "FAX"))
        TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "EMAIL"))
        TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "WEB"))
        TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCUENTAPROVEEDOR"))
        TextBox15.DataBindings.Add(New Binding("Tag", dtDescripcion, "CUENTAPROVEEDOR"))
        lblTextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCUENTAPROVEEDOR"))
        TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))
        TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        lblTextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCONDICION"))
        TextBox18.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCONDICION"))
        lblTextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCONDICION"))
        TextBox20.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZOENTREGA"))
        TextBox21.DataBindings.Add(New Binding("Text", dtDescripcion, "CANTIDADDIAS"))
        MostrarDependiente(TextBox8, lblTextBox8, funcion.Validar_Tabla("CODCIUDAD", "PROVEEDOR", "CODPROVEEDOR", parametro, EmpCodigo), "CODCIUDAD", "CIUDAD", "DESCIUDAD", "NUMCIUDAD")
        MostrarDependiente(TextBox19, lblTextBox19, funcion.Validar_Tabla("CODPLANCUENTACHEQUE", "PROVEEDOR", "CODPROVEEDOR", parametro, EmpCodigo), "CODPLANCUENTA", "PLANCUENTAS", "DESPLANCUENTA", "NUMPLANCUENTA")
        LimpiarDatabinds()
    End Sub

    ' Un código de otra tabla que la lista no trae: se muestran su número y su descripción.
    Private Sub MostrarDependiente(ByVal texto As TextBox, ByVal etiqueta As Label, ByVal codigo As Long, ByVal clave As String, ByVal tabla As String, ByVal descripcion As String, ByVal numero As String)
        texto.Tag = codigo
        texto.Text = If(codigo = 0, "", funcion.Descripcion_Tabla(numero, tabla, clave, codigo, EmpCodigo))
        etiqueta.Text = If(codigo = 0, "", funcion.Descripcion_Tabla(descripcion, tabla, clave, codigo, EmpCodigo))
    End Sub

    ' Un asterisco en un código de otra tabla abre su búsqueda; lo elegido queda en el campo.
    Private Function BuscarDependiente(ByVal campo As Control) As Boolean
        Select Case campo.Name
            Case "TextBox8" : MdBuscador.Buscar_Tabla("CIUDAD", "DESCIUDAD", "CODCIUDAD", "NUMCIUDAD", "Buscar Ciudad", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            Case "TextBox9" : MdBuscador.Buscar_Tabla("ZONA", "DESZONA", "CODZONA", "NUMZONA", "Buscar Zona", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            Case "TextBox15" : MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            Case "TextBox17" : MdBuscador.Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            Case "TextBox18" : MdBuscador.Buscar_Tabla("CONDICIONPAGO", "DESCONDICION", "CODCONDICION", "NUMCONDICION", "Buscar Condición de Pago", "1 = 1", "", "", "", "", "", "", "", "", "", "", "")
            Case "TextBox19" : MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta Cheque", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            Case Else : Return False
        End Select
        If MdBuscador.Campo_clave_tablas <> 0 Then
            campo.Tag = MdBuscador.Campo_clave_tablas
            campo.Text = MdBuscador.Campo_numero_tablas
            Me.Controls("lbl" & campo.Name).Text = MdBuscador.Campo_descripcion_tablas
        End If
        Return True
    End Function

    ' Sólo pasan los caracteres de StringCadena; Enter lleva al campo siguiente.
    Private Sub Campo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox8.KeyPress, TextBox9.KeyPress, TextBox15.KeyPress, TextBox17.KeyPress, TextBox18.KeyPress, TextBox19.KeyPress, TextBox20.KeyPress, TextBox21.KeyPress
        If e.KeyChar = "*"c AndAlso BuscarDependiente(CType(sender, Control)) OrElse InStr(StringCadena, e.KeyChar) = 0 Then
            e.Handled = True
        ElseIf Asc(e.KeyChar) = 13 Then
            Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub

    Private Sub Libre_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox7.KeyPress, TextBox10.KeyPress, TextBox11.KeyPress, TextBox12.KeyPress, TextBox13.KeyPress, TextBox14.KeyPress, TextBox16.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub

    ' Flechas arriba y abajo: campo anterior y siguiente.
    Private Sub Campo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox1.KeyDown, TextBox2.KeyDown, TextBox3.KeyDown, TextBox4.KeyDown, TextBox5.KeyDown, TextBox6.KeyDown, TextBox7.KeyDown, TextBox8.KeyDown, TextBox9.KeyDown, TextBox10.KeyDown, TextBox11.KeyDown, TextBox12.KeyDown, TextBox13.KeyDown, TextBox14.KeyDown, TextBox15.KeyDown, TextBox16.KeyDown, TextBox17.KeyDown, TextBox18.KeyDown, TextBox19.KeyDown, TextBox20.KeyDown, TextBox21.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.SelectNextControl(CType(sender, Control), False, True, False, True)
                e.Handled = True
            Case Keys.Down
                Me.SelectNextControl(CType(sender, Control), True, True, False, True)
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox1, Me.TextBox2, "CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox8, Me.lblTextBox8, "CODCIUDAD", "CIUDAD", "DESCIUDAD", "NUMCIUDAD", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox9, Me.lblTextBox9, "CODZONA", "ZONA", "DESZONA", "NUMZONA", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox15_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox15.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox15, Me.lblTextBox15, "CODPLANCUENTA", "PLANCUENTAS", "DESPLANCUENTA", "NUMPLANCUENTA", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox17_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox17, Me.lblTextBox17, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox18_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox18, Me.lblTextBox18, "CODCONDICION", "CONDICIONPAGO", "DESCONDICION", "NUMCONDICION", ""), WinPopup1)
    End Sub

    Private Sub TextBox19_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox19, Me.lblTextBox19, "CODPLANCUENTA", "PLANCUENTAS", "DESPLANCUENTA", "NUMPLANCUENTA", EmpCodigo), WinPopup1)
    End Sub

End Class
End Namespace
