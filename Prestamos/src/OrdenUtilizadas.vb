Namespace Prestamos
''' <summary>
''' The use of an emitted purchase order (ORDENEMITIDA) at a shop, through SentOrdenUtilizada.OrdenUtilizada:
''' the number of a new one brings the member, the shop, the amount and the validity of the emitted
''' order; saving records the amount used in instalments, the purchase and the amounts to pay, and marks
''' the emitted order as used. The order number is the record's code.
''' </summary>
Public Class OrdenUtilizadas
    Dim SentOrdenUtilizadas As New SentOrdenUtilizada.OrdenUtilizada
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
            dtCodigo = SentOrdenUtilizadas.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ' Tag 0 en TextBox1: ningún registro cargado.
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox2.Tag = 0
        lblTextBox2.Text = ""
        TextBox3.Text = ""
        TextBox3.Tag = 0
        lblTextBox3.Text = ""
        Fecha1.Text = ""
        Fecha2.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Fecha3.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TextBox4.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TextBox5.Text = ""
    End Sub

    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        Label1.Text = "Nro. de Orden"
        Label2.Text = "Socio"
        Label3.Text = "Casa Comercial"
        Label4.Text = "Fecha de Emisión"
        Label5.Text = "Válida hasta"
        Label6.Text = "Importe de la Orden"
        Label7.Text = "Fecha de Utilización"
        Label8.Text = "Importe Utilizado"
        Label9.Text = "Cantidad de Cuotas"
        Label10.Text = "% Comisión"
        Label11.Text = "Nro. de Timbrado"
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
        If Val(Me.TextBox1.Text) = 0 Then
            Mensaje("Ingrese el número de la orden", WinPopup1)
            Me.TextBox1.Focus()
            Exit Sub
        End If
        If Val(Me.TextBox2.Tag) = 0 Then
            Mensaje("Ingrese el socio", WinPopup1)
            Me.TextBox2.Focus()
            Exit Sub
        End If
        If Val(Me.TextBox3.Tag) = 0 Then
            Mensaje("Ingrese la casa comercial", WinPopup1)
            Me.TextBox3.Focus()
            Exit Sub
        End If
        If Me.Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese la fecha de validez", WinPopup1)
            Me.Fecha2.Focus()
            Exit Sub
        End If
        If Me.Fecha3.FechaCadena = "" Then
            Mensaje("Ingrese la fecha de utilización", WinPopup1)
            Me.Fecha3.Focus()
            Exit Sub
        End If
        If Val(Me.TxtMoneda2.TxtMonedaBase) <= 0 Then
            Mensaje("Ingrese el importe utilizado", WinPopup1)
            Me.TxtMoneda2.Focus()
            Exit Sub
        End If
        If Val(Me.TextBox4.Text) < 1 Then
            Mensaje("Ingrese la cantidad de cuotas", WinPopup1)
            Me.TextBox4.Focus()
            Exit Sub
        End If
        ' El texto del botón indica el modo: "&Grabar" inserta, "&Grabar Mod." modifica.
        If Me.cmdGrabar.Text = "&Grabar" Then
            If SentOrdenUtilizadas.Insertar(TextBox1.Text, Val(TextBox2.Tag), Fecha1.FechaCadena, CStr(Val(TextBox3.Tag)), TxtMoneda1.TxtMonedaBase, Fecha2.FechaCadena, CStr(Val(TextBox4.Text)), Fecha3.FechaCadena, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, UsuCodigo, EmpCodigo, TextBox5.Text) Then
                Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Mensaje("El registro no se ha guardado", WinPopup1)
                Return
            End If
        Else
            If SentOrdenUtilizadas.Modificar(Val(TextBox1.Tag), TextBox1.Text, Val(TextBox2.Tag), Fecha1.FechaCadena, CStr(Val(TextBox3.Tag)), TxtMoneda1.TxtMonedaBase, Fecha2.FechaCadena, CStr(Val(TextBox4.Text)), Fecha3.FechaCadena, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, UsuCodigo, EmpCodigo) Then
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
            If SentOrdenUtilizadas.Eliminar(Val(TextBox1.Tag), TextBox1.Text, lblTextBox2.Text, UsuCodigo, EmpCodigo) Then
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
        MdBuscador.Buscar_Tabla("ORDENUTILIZADA OU INNER JOIN PRESTAMOCLIENTE CL ON OU.CODCLIENTE = CL.CODCLIENTE", "RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)", "OU.NROORDEN", "OU.NROORDEN", "Buscar Orden Utilizada", "OU.ELIMINADO = 0 AND OU.CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
        If MdBuscador.Campo_clave_tablas <> 0 Then
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If
    End Sub

    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        lblTextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        lblTextBox3.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        Fecha3.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
    End Sub

    ' El código del registro actual de dtCodigo pasa por TextBox1.Tag.
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        Me.TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "NROORDEN"))
        AsignarDataBindsBuscar(Val(TextBox1.Tag))
    End Sub

    ' Los controles quedan con copias de los valores: lo que se escribe no vuelve a las tablas.
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = SentOrdenUtilizadas.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NROORDEN"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        lblTextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
        lblTextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBREPROVEE"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAVENCIMIENTO"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTE"))
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAUTILIZAR"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTEUTILIZADO"))
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "CANTIDADCUOTA"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "PORCENTAJECOMISION"))
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        LimpiarDatabinds()
    End Sub

    ' Un asterisco en un código de otra tabla abre su búsqueda; lo elegido queda en el campo.
    Private Function BuscarDependiente(ByVal campo As Control) As Boolean
        Select Case campo.Name
            Case "TextBox2" : MdBuscador.Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            Case "TextBox3" : MdBuscador.Buscar_Tabla("PROVEEDOR", "APELLIDO", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Casa Comercial", "ISNULL(ELIMINADO, 0) = 0 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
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
    Private Sub Campo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress
        If e.KeyChar = "*"c AndAlso BuscarDependiente(CType(sender, Control)) OrElse InStr(StringCadena, e.KeyChar) = 0 Then
            e.Handled = True
        ElseIf Asc(e.KeyChar) = 13 Then
            Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub

    Private Sub Libre_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Fecha1.KeyPress, Fecha2.KeyPress, TxtMoneda1.KeyPress, Fecha3.KeyPress, TxtMoneda2.KeyPress, TxtMoneda3.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub

    ' Flechas arriba y abajo: campo anterior y siguiente.
    Private Sub Campo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox1.KeyDown, TextBox2.KeyDown, TextBox3.KeyDown, Fecha1.KeyDown, Fecha2.KeyDown, TxtMoneda1.KeyDown, Fecha3.KeyDown, TxtMoneda2.KeyDown, TextBox4.KeyDown, TxtMoneda3.KeyDown, TextBox5.KeyDown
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
        Mensaje(funcion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox1, Me.TextBox2, "NROORDEN", "ORDENUTILIZADA", "NROORDEN", EmpCodigo), WinPopup1)
        If Me.cmdGrabar.Enabled AndAlso Not Me.TextBox1.ReadOnly Then CargarOrdenEmitida()
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox2, Me.lblTextBox2, "CODCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "NUMCLIENTE", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox3, Me.lblTextBox3, "CODPROVEEDOR", "PROVEEDOR", "APELLIDO", "NUMPROVEEDOR", EmpCodigo), WinPopup1)
    End Sub

    ' Una orden nueva toma los datos de la orden emitida de ese número; se propone usarla hoy,
    ' por todo su importe, en una cuota.
    Private Sub CargarOrdenEmitida()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        Dim dt As DataTable = SentOrdenUtilizadas.DsRecorrerOrdenUtilizada(Val(TextBox1.Text))
        If dt.Rows.Count = 0 Then
            Mensaje("La orden " & TextBox1.Text.Trim & " no fue emitida", WinPopup1)
            Exit Sub
        End If
        Dim fila As DataRow = dt.Rows(0)
        TextBox2.Tag = fila("CODCLIENTE")
        TextBox2.Text = CStr(fila("NUMCLIENTE")).Trim
        lblTextBox2.Text = CStr(fila("CLIENTE")).Trim
        TextBox3.Tag = fila("CODPROVEEDOR")
        TextBox3.Text = CStr(fila("NUMPROVEEDOR")).Trim
        lblTextBox3.Text = CStr(fila("NOMBREPROVEE")).Trim
        Fecha1.Text = CStr(fila("FECHAEMISION"))
        Fecha2.Text = CStr(fila("VALIDEZ"))
        TxtMoneda1.TextoSQL(fila("IMPORTE"))
        If Fecha3.Text.Trim = "" Then Fecha3.Text = Today.ToString("dd/MM/yyyy")
        If Val(TxtMoneda2.TxtMonedaBase) = 0 Then TxtMoneda2.TextoSQL(fila("IMPORTE"))
        If Val(TextBox4.Text) = 0 Then TextBox4.Text = "1"
    End Sub

End Class
End Namespace
