Namespace Prestamos
''' <summary>
''' Maintenance of the cash-desk concepts (PRESTAMOCAJACONCEPTO): number, description, whether it asks
''' for a loan number, its account, its kind, the company it belongs to and whether it is used by the
''' cash desk and by the association, through SentCajaConcepto.CajaConcepto.
''' </summary>
Public Class CajaConcepto
    Dim SentCajaConcepto As New SentCajaConcepto.CajaConcepto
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
            dtCodigo = SentCajaConcepto.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ' Tag 0 en TextBox1: ningún registro cargado.
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        CheckBox1.Checked = False
        TextBox3.Text = ""
        TextBox3.Tag = 0
        lblTextBox3.Text = ""
        CheckBox2.Checked = False
        TextBox4.Text = ""
        TextBox4.Tag = 0
        lblTextBox4.Text = ""
        CheckBox3.Checked = False
        CheckBox4.Checked = False
    End Sub

    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        CheckBox1.Text = "Pide Nro. de Préstamo"
        Label4.Text = "Cuenta"
        CheckBox2.Text = "Tipo de Concepto"
        Label6.Text = "Empresa"
        CheckBox3.Text = "Caja"
        CheckBox4.Text = "Asociación"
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
        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código", WinPopup1)
            Me.TextBox1.Focus()
            Exit Sub
        End If
        If Me.TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese una Descripción", WinPopup1)
            Me.TextBox2.Focus()
            Exit Sub
        End If
        If Val(Me.TextBox1.Text) = 0 Then
            Mensaje("El código del concepto es un número", WinPopup1)
            Me.TextBox1.Focus()
            Exit Sub
        End If
        ' El texto del botón indica el modo: "&Grabar" inserta, "&Grabar Mod." modifica.
        If Me.cmdGrabar.Text = "&Grabar" Then
            If SentCajaConcepto.Insertar(TextBox1.Text, TextBox2.Text, If(CheckBox1.Checked, "1", "0"), CStr(Val(TextBox3.Tag)), If(CheckBox2.Checked, "1", "0"), CStr(Val(TextBox4.Tag)), UsuCodigo, EmpCodigo, If(CheckBox3.Checked, 1, 0), If(CheckBox4.Checked, 1, 0)) Then
                Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Mensaje("El registro no se ha guardado", WinPopup1)
                Return
            End If
        Else
            If SentCajaConcepto.Modificar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, If(CheckBox1.Checked, "1", "0"), CStr(Val(TextBox3.Tag)), If(CheckBox2.Checked, "1", "0"), CStr(Val(TextBox4.Tag)), UsuCodigo, EmpCodigo, If(CheckBox3.Checked, 1, 0), If(CheckBox4.Checked, 1, 0)) Then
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
            If SentCajaConcepto.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) Then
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
        MdBuscador.Buscar_Tabla("PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "CODCONCEPTO", "NUMCONCEPTO", "Buscar Concepto de Caja", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
        If MdBuscador.Campo_clave_tablas <> 0 Then
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If
    End Sub

    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        CheckBox1.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        lblTextBox3.DataBindings.Clear()
        CheckBox2.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        lblTextBox4.DataBindings.Clear()
        CheckBox3.DataBindings.Clear()
        CheckBox4.DataBindings.Clear()
    End Sub

    ' El código del registro actual de dtCodigo pasa por TextBox1.Tag.
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        Me.TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODCONCEPTO"))
        AsignarDataBindsBuscar(Val(TextBox1.Tag))
    End Sub

    ' Los controles quedan con copias de los valores: lo que se escribe no vuelve a las tablas.
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = SentCajaConcepto.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCONCEPTO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCONCEPTO"))
        CheckBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "PIDENROPRESTAMO"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTA"))
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPLANCUENTA"))
        lblTextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTA"))
        CheckBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOCONCEPTO"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "EMPRESA"))
        TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "EMPRESA"))
        lblTextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMFANTASIA"))
        CheckBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CAJA"))
        CheckBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "ASO"))
        CheckBox1.Checked = (Val(CheckBox1.Tag) = 1 OrElse CStr(CheckBox1.Tag) = "True")
        CheckBox2.Checked = (Val(CheckBox2.Tag) = 1 OrElse CStr(CheckBox2.Tag) = "True")
        CheckBox3.Checked = (Val(CheckBox3.Tag) = 1 OrElse CStr(CheckBox3.Tag) = "True")
        CheckBox4.Checked = (Val(CheckBox4.Tag) = 1 OrElse CStr(CheckBox4.Tag) = "True")
        LimpiarDatabinds()
    End Sub

    ' Un asterisco en un código de otra tabla abre su búsqueda; lo elegido queda en el campo.
    Private Function BuscarDependiente(ByVal campo As Control) As Boolean
        Select Case campo.Name
            Case "TextBox3" : MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta", "CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            Case "TextBox4" : MdBuscador.Buscar_Tabla("EMPRESA", "NOMFANTASIA", "CODEMPRESA", "CODEMPRESA", "Buscar Empresa", "1 = 1", "", "", "", "", "", "", "", "", "", "", "")
            Case Else : Return False
        End Select
        If MdBuscador.Campo_clave_tablas <> 0 Then
            campo.Tag = MdBuscador.Campo_clave_tablas
            campo.Text = MdBuscador.Campo_numero_tablas
            Me.Controls("lbl" & campo.Name).Text = MdBuscador.Campo_descripcion_tablas
        End If
        Return True
    End Function

    ' Sólo pasan los caracteres de StringCadena, y en los códigos (numéricos) sólo cifras, StringCadena1;
    ' Enter lleva al campo siguiente.
    Private Sub Campo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress
        If e.KeyChar = "*"c AndAlso BuscarDependiente(CType(sender, Control)) OrElse InStr(If(sender Is TextBox2, StringCadena, StringCadena1), e.KeyChar) = 0 Then
            e.Handled = True
        ElseIf Asc(e.KeyChar) = 13 Then
            Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub

    Private Sub Libre_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CheckBox1.KeyPress, CheckBox2.KeyPress, CheckBox3.KeyPress, CheckBox4.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub

    ' Flechas arriba y abajo: campo anterior y siguiente.
    Private Sub Campo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox1.KeyDown, TextBox2.KeyDown, CheckBox1.KeyDown, TextBox3.KeyDown, CheckBox2.KeyDown, TextBox4.KeyDown, CheckBox3.KeyDown, CheckBox4.KeyDown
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
        Mensaje(funcion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox1, Me.TextBox2, "CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "NUMCONCEPTO", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox3, Me.lblTextBox3, "CODPLANCUENTA", "PLANCUENTAS", "DESPLANCUENTA", "NUMPLANCUENTA", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox4, Me.lblTextBox4, "CODEMPRESA", "EMPRESA", "NOMFANTASIA", "CODEMPRESA", ""), WinPopup1)
    End Sub

End Class
End Namespace
