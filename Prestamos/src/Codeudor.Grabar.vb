Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Xml
Imports System.Reflection
Namespace Prestamos
Partial Public Class Codeudor
    Inherits System.Windows.Forms.Form

#Region " Carga, colores y ventana "
    Private Sub Codeudor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtZona = New DataTable("ZONA")
        dtDepartamento = New DataTable("DEPARTAMENTO")
        dtCiudad = New DataTable("CIUDAD")
        MakeTableReferencia()
        AsignarEventos(Me)
        Texto()
        Configuraciones()
        CargarZona()
        CargarDepartamento()
        CargarCiudad()
        Limpiar()
        MostrarPanel(Panel0)
        HabilitarBotones()
        VerificarDatos()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim br As Brush = Nothing
        Try
            br = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)
        Catch
        Finally
            If Not br Is Nothing Then br.Dispose()
        End Try
    End Sub

    Private Sub Codeudor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>Estado de la ventana y los dos colores del degradado, guardados en ElriVo.xml por nombre de formulario.</summary>
    Private Sub Configuraciones()
        Dim configFile As New FileInfo(Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\ElriVo.xml")
        If Not configFile.Exists Then Exit Sub
        Dim objDoc As New XmlDocument
        objDoc.Load(configFile.FullName)
        For Each objNode As XmlNode In objDoc("configuration")("Usuario")
            If objNode.Name = "add" Then
                Dim clave As String = objNode.Attributes.GetNamedItem("key").Value
                Dim valor As String = objNode.Attributes.GetNamedItem("value").Value
                If clave = Me.Name Then
                    Me.WindowState = IIf(valor = "1", FormWindowState.Maximized, FormWindowState.Normal)
                ElseIf clave = Me.Name & "Color1" Then
                    TopLeftColor.Color = Color.FromName(valor)
                ElseIf clave = Me.Name & "Color2" Then
                    BottomRightColor.Color = Color.FromName(valor)
                End If
            End If
        Next
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    Private Sub Codeudor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim configFile As New FileInfo(Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\ElriVo.xml")
        If Not configFile.Exists Then Exit Sub
        Dim objDoc As New XmlDocument
        objDoc.Load(configFile.FullName)
        For Each objNode As XmlNode In objDoc("configuration")("Usuario")
            If objNode.Name = "add" Then
                Dim clave As String = objNode.Attributes.GetNamedItem("key").Value
                If clave = Me.Name Then
                    objNode.Attributes.GetNamedItem("value").Value = IIf(Me.WindowState = FormWindowState.Maximized, "1", "0")
                ElseIf clave = Me.Name & "Color1" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color1
                ElseIf clave = Me.Name & "Color2" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        objDoc.Save(configFile.FullName)
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = Keys.Escape Then Me.Close()
    End Sub

    Private Sub Texto()
        Label1.Text = "Número" : Label2.Text = "Nombre" : Label3.Text = "Apellido"
        Label30.Text = "Fecha de Ingreso" : Label36.Text = "Fecha de Nacimiento" : Label14.Text = "Nacionalidad" : Label25.Text = "Estado Civil"
        Label5.Text = "R.U.C. / C.I." : Label15.Text = "Activo"
        Label20.Text = "Zona" : Label4.Text = "Departamento" : Label6.Text = "Ciudad" : Label7.Text = "Dirección" : Label8.Text = "Teléfono"
        Label13.Text = "Título Profesional" : Label19.Text = "Lugar de Trabajo" : Label32.Text = "Cargo"
        Label24.Text = "Dirección Laboral" : Label29.Text = "Teléfono Laboral" : Label26.Text = "Límite de Crédito"
        Label27.Text = "Cónyuge" : Label28.Text = "Nombre" : Label39.Text = "C.I. Nro." : Label9.Text = "Nacimiento"
        Label10.Text = "Lugar de Trabajo" : Label12.Text = "Teléfono Laboral" : Label34.Text = "Anterior Trabajo" : Label35.Text = "Otros Ingresos"
        Label50.Text = "R.U.C." : Label52.Text = "Nacionalidad" : Label54.Text = "Estado Civil" : Label56.Text = "Dirección"
        Label58.Text = "Título" : Label60.Text = "Límite de Crédito" : Label62.Text = "Fecha de Ingreso" : Label64.Text = "Fecha de Nacimiento" : Label66.Text = "Activo"
        Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
#End Region

#Region " Botones "
    Private Sub HabilitarBotones()
        cmdNuevo.Enabled = True : cmdModificar.Enabled = True : cmdGrabar.Enabled = False : cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True : cmdBuscar.Enabled = True 
        cmdPrimero.Enabled = True : cmdAnterior.Enabled = True : cmdSiguiente.Enabled = True : cmdUltimo.Enabled = True
    End Sub

    Private Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False : cmdModificar.Enabled = False : cmdGrabar.Enabled = True : cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False : cmdBuscar.Enabled = False 
        cmdPrimero.Enabled = False : cmdAnterior.Enabled = False : cmdSiguiente.Enabled = False : cmdUltimo.Enabled = False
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
    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar_Tabla("PRESTAMOCODEUDOR", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCODEUDOR", "NUMCODEUDOR", "Buscar Codeudor", "ISNULL(ELIMINADO, 0) = 0 AND CODEMPRESA =", "", "", "RUC", "R.U.C.", "", "", "", "", "", "", "")
        If Val(Campo_clave_tablas) <> 0 Then
            TextBox1.Tag = Val(Campo_clave_tablas)
            AsignarDataBindsBuscar(Val(Campo_clave_tablas))
        End If
    End Sub

    ' Los botones de pestaña muestran su panel; Vista Previa muestra el resumen del codeudor.
    Private Sub cmdVistaPrevia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVistaPrevia.Click
        MostrarPanel(Panel0)
    End Sub
    Private Sub cmdIdentificacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIdentificacion.Click
        MostrarPanel(Panel1)
    End Sub
    Private Sub cmdUbicacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUbicacion.Click
        MostrarPanel(Panel2)
    End Sub
    Private Sub cmdVarios_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVarios.Click
        MostrarPanel(Panel3)
    End Sub
    Private Sub cmdObservacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdObservacion.Click
        MostrarPanel(Panel4)
    End Sub
    Private Sub cmdReferencia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReferencia.Click
        MostrarPanel(Panel5)
        MostrarDataGrid()
    End Sub

    Private Sub MostrarPanel(ByVal panel As Panel)
        For Each p As Panel In New Panel() {Panel0, Panel1, Panel2, Panel3, Panel4, Panel5}
            p.Visible = p Is panel
        Next
    End Sub
#End Region

#Region " Datos "
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentCodeudor.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>Carga el codeudor de la fila actual de dtCodigo.</summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODCODEUDOR"))
        If dtCodigo.Rows.Count = 0 Then TextBox1.Tag = 0
        AsignarDataBindsBuscar(Val(TextBox1.Tag))
    End Sub

    Private Sub LimpiarDatabinds()
        For Each c As Control In New Control() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, _
                TextBox11, TextBox12, TextBox13, TextBox14, TextBox15, TextBox16, TextBox17, TextBox18, TextBox20, TextBox21, _
                Fecha1, Fecha2, Fecha3, Label21, Label22, Label23, CheckBox1, chkInformconf, txtAntiguedad, txtSueldo, TxtMoneda1, _
                FlatComboBox1, FlatComboBox2, FlatComboBox3}
            c.DataBindings.Clear()
        Next
    End Sub

    Private Sub Limpiar()
        LimpiarDatabinds()
        For Each c As Control In New Control() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, _
                TextBox11, TextBox12, TextBox13, TextBox14, TextBox15, TextBox16, TextBox17, TextBox18, TextBox20, TextBox21, _
                Fecha1, Fecha2, Fecha3, txtAntiguedad, txtSueldo, Label21, Label22, Label23, _
                Label51, Label53, Label55, Label57, Label59, Label61, Label63, Label65, Label67}
            c.Text = ""
        Next
        TextBox1.Tag = 0 : TextBox8.Tag = 0 : TextBox9.Tag = 0 : TextBox10.Tag = 0
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda1.TextoSQL(0)
        FlatComboBox1.SelectedIndex = -1 : FlatComboBox2.SelectedIndex = -1 : FlatComboBox3.SelectedIndex = -1
        CheckBox1.Checked = True : chkInformconf.Checked = False
        dtReferencia.Rows.Clear()
        MostrarDataGrid()
    End Sub

    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        TextBox1.Text = CStr(Val(sentCodeudor.UltimoNumero(EmpCodigo)) + 1)
        Fecha1.Text = Today.ToString("dd/MM/yyyy")
        MostrarPanel(Panel1)
        TextBox1.Focus()
    End Sub

    Private Sub Modificar()
        If Val(TextBox1.Tag) = 0 Then Mensaje("Seleccione un codeudor", Nothing) : Exit Sub
        TextBox1.ReadOnly = True
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

    ''' <summary>Importe escrito por el usuario como texto SQL: vacío es 0; con coma decimal se quitan los puntos de miles.</summary>
    Private Function NumeroSQL(ByVal texto As String) As String
        texto = texto.Trim
        If texto = "" Then Return "0"
        If texto.Contains(",") Then texto = texto.Replace(".", "").Replace(",", ".")
        Return texto
    End Function

    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese el número del codeudor", Nothing) : TextBox1.Focus() : Exit Sub
        ElseIf TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese el nombre", Nothing) : TextBox2.Focus() : Exit Sub
        ElseIf TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese el apellido", Nothing) : TextBox3.Focus() : Exit Sub
        End If
        For Each f As Fecha.Fecha In New Fecha.Fecha() {Fecha1, Fecha2, Fecha3}
            If f.Mensaje <> "" Then Mensaje(f.Mensaje, Nothing) : f.Focus() : Exit Sub
        Next
        ' ACTIVO es texto en PRESTAMOCODEUDOR y se vuelve a leer en CheckBox1.Checked.
        Dim activo As String = IIf(CheckBox1.Checked, "True", "False")
        Dim grabado As Boolean
        If cmdGrabar.Text = "&Grabar" Then
            grabado = sentCodeudor.Insertar(TextBox1.Text.Trim, TextBox2.Text, TextBox3.Text, TextBox17.Text, TextBox7.Text, TextBox5.Text, _
                Val(FlatComboBox2.SelectedValue), Val(FlatComboBox3.SelectedValue), Val(FlatComboBox1.SelectedValue), Fecha2.FechaCadena, Fecha1.FechaCadena, _
                Val(TextBox8.Tag), Val(TextBox9.Tag), TextBox14.Text, Val(TextBox10.Tag), TextBox15.Text, TextBox18.Text, TextBox11.Text, TextBox13.Text, _
                NumeroSQL(TextBox12.Text), TextBox16.Text, TextBox21.Text, Fecha3.FechaCadena, TextBox4.Text, TextBox6.Text, TextBox20.Text, _
                NumeroSQL(TxtMoneda1.TxtMonedaBase), activo, UsuCodigo, EmpCodigo, chkInformconf.Checked, NumeroSQL(txtAntiguedad.Text), NumeroSQL(txtSueldo.Text))
        Else
            grabado = sentCodeudor.Modificar(Val(TextBox1.Tag), TextBox1.Text.Trim, TextBox2.Text, TextBox3.Text, TextBox17.Text, TextBox7.Text, TextBox5.Text, _
                Val(FlatComboBox2.SelectedValue), Val(FlatComboBox3.SelectedValue), Val(FlatComboBox1.SelectedValue), Fecha2.FechaCadena, Fecha1.FechaCadena, _
                Val(TextBox8.Tag), Val(TextBox9.Tag), TextBox14.Text, Val(TextBox10.Tag), TextBox15.Text, TextBox18.Text, TextBox11.Text, TextBox13.Text, _
                NumeroSQL(TextBox12.Text), TextBox16.Text, TextBox21.Text, Fecha3.FechaCadena, TextBox4.Text, TextBox6.Text, TextBox20.Text, _
                NumeroSQL(TxtMoneda1.TxtMonedaBase), activo, UsuCodigo, EmpCodigo, chkInformconf.Checked, NumeroSQL(txtAntiguedad.Text), NumeroSQL(txtSueldo.Text))
        End If
        If Not grabado Then
            Mensaje("El registro no se ha guardado", Nothing)
            Exit Sub
        End If
        Mensaje(IIf(cmdGrabar.Text = "&Grabar", "Registro guardado correctamente", "Registro Modificado"), Nothing)
        Dim modificado As Boolean = cmdGrabar.Text = "&Grabar Mod."
        ' The record just saved is shown again afterwards; the list has no order to find it at its end.
        Dim nuevo As Long = funcion.Validar_Tabla("CODCODEUDOR", "PRESTAMOCODEUDOR", "ISNULL(ELIMINADO, 0) = 0 AND NUMCODEUDOR", TextBox1.Text.Trim, EmpCodigo)
        TextBox1.ReadOnly = False
        cmdGrabar.Text = "&Grabar"
        HabilitarBotones()
        CargarDatos = True
        If modificado Then
            Dim codigo As Long = Val(TextBox1.Tag)
            VerificarDatos()
            TextBox1.Tag = codigo
            AsignarDataBindsBuscar(codigo)
        Else
            VerificarDatos()
            TextBox1.Tag = nuevo
            AsignarDataBindsBuscar(nuevo)
        End If
        cmdNuevo.Focus()
    End Sub

    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        HabilitarBotones()
        cmdGrabar.Text = "&Grabar"
        Limpiar()
        CargarDatos = True
        VerificarDatos()
        cmdNuevo.Focus()
    End Sub

    Private Sub Eliminar()
        If Val(TextBox1.Tag) = 0 Then Exit Sub
        Dim f As New frmMensaje
        f.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
        f.ShowDialog()
        If f.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentCodeudor.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, TextBox3.Text, UsuCodigo, EmpCodigo) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado", Nothing)
            Else
                Mensaje("Registro no fue Eliminado", Nothing)
            End If
        End If
        f.Dispose()
        cmdNuevo.Focus()
    End Sub

    Private Sub CargarZona()
        dtZona = sentCodeudor.Zona(EmpCodigo)
        FlatComboBox1.DataSource = dtZona
        FlatComboBox1.ValueMember = "CODIGO"
        FlatComboBox1.DisplayMember = "DESCRIPCION"
    End Sub
    Private Sub CargarDepartamento()
        dtDepartamento = sentCodeudor.Departamento(EmpCodigo)
        FlatComboBox2.DataSource = dtDepartamento
        FlatComboBox2.ValueMember = "CODIGO"
        FlatComboBox2.DisplayMember = "DESCRIPCION"
    End Sub
    Private Sub CargarCiudad()
        dtCiudad = sentCodeudor.Ciudad(EmpCodigo)
        FlatComboBox3.DataSource = dtCiudad
        FlatComboBox3.ValueMember = "CODIGO"
        FlatComboBox3.DisplayMember = "DESCRIPCION"
    End Sub
#End Region

#Region " Referencias comerciales "
    Private Sub MakeTableReferencia()
        dtReferencia = New DataTable("dtReferencia")
        For Each col As String In New String() {"ENTIDAD", "MONTO", "CUOTA", "SALDO", "ULTIMAFECHA", "TELEFONO", "CONTACTO"}
            dtReferencia.Columns.Add(col, GetType(String))
        Next
        dtReferencia.Columns.Add("CODREFERENCIA", GetType(Long))
    End Sub

    ''' <summary>Las referencias del codeudor de TextBox1.Tag, copiadas a la tabla de la grilla.</summary>
    Private Sub CargarReferencia()
        dtReferencia.Rows.Clear()
        Dim dt As DataTable = sentCodeudor.DsRecorrerReferencia(Val(TextBox1.Tag))
        For Each fila As DataRow In dt.Rows
            Dim nueva As DataRow = dtReferencia.NewRow
            For Each col As DataColumn In dtReferencia.Columns
                If dt.Columns.Contains(col.ColumnName) AndAlso Not IsDBNull(fila(col.ColumnName)) Then nueva(col.ColumnName) = fila(col.ColumnName)
            Next
            dtReferencia.Rows.Add(nueva)
        Next
    End Sub

    Private Sub MostrarDataGrid()
        dgReferencia.TableStyles.Clear()
        If Panel5.Visible And dtReferencia.Rows.Count > 0 Then
            Dim estilo As New DataGridTableStyle
            estilo.MappingName = "dtReferencia"
            estilo.AlternatingBackColor = Color.LightGray
            estilo.ReadOnly = True
            Dim titulos() As String = {"Entidad", "Monto", "Cuota", "Saldo", "Última Fecha", "Teléfono", "Contacto"}
            Dim anchos() As Integer = {Me.Width - 620, 80, 50, 80, 80, 90, 140}
            For n As Integer = 0 To titulos.Length - 1
                Dim columna As New DataGridTextBoxColumn
                columna.MappingName = dtReferencia.Columns(n).ColumnName
                columna.HeaderText = titulos(n)
                columna.Width = anchos(n)
                estilo.GridColumnStyles.Add(columna)
            Next
            dgReferencia.TableStyles.Add(estilo)
            dgReferencia.DataSource = dtReferencia
        Else
            dgReferencia.DataSource = Nothing
        End If
    End Sub
#End Region

#Region " Eventos de los campos "
    Private Sub Panel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel0.VisibleChanged, _
            Panel1.VisibleChanged, Panel2.VisibleChanged, Panel3.VisibleChanged, Panel4.VisibleChanged, Panel5.VisibleChanged
        ' El botón de cada panel visible queda en negrita.
        Dim botones() As Button = {cmdVistaPrevia, cmdIdentificacion, cmdUbicacion, cmdVarios, cmdObservacion, cmdReferencia}
        Dim paneles() As Panel = {Panel0, Panel1, Panel2, Panel3, Panel4, Panel5}
        For n As Integer = 0 To 5
            botones(n).Font = New Font("Microsoft Sans Serif", 8, If(paneles(n).Visible, FontStyle.Bold, FontStyle.Regular))
        Next
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox3.Focus() : e.Handled = True
            Case Keys.Down : Fecha2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : FlatComboBox3.Focus() : e.Handled = True
            Case Keys.Down : TextBox7.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox18.Focus() : e.Handled = True
            Case Keys.Down : TextBox16.Focus() : e.Handled = True
        End Select
    End Sub
#End Region

End Class
End Namespace
