Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Xml
Namespace Prestamos
Partial Public Class ConfiguracionPrestamo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carga la configuración de la empresa (una fila de PRESTAMOCONFIGURACION). Texto crea las
    ''' tablas antes de que VerificarDatos las use.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AsignarEventos(Me)
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        AddHandler Me.KeyPress, AddressOf Salir
        Texto()
        Configuraciones()
        Limpiar()
        HabilitarBotones()
        VerificarDatos()
    End Sub

    ''' <summary>
    ''' Títulos de los campos, en el orden de la pantalla.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Interés Moratorio"
        Label3.Text = "%"
        Label23.Text = "% Gastos Administrativos"
        Label2.Text = "Días de Gracia"
        Label4.Text = "días"
        Label24.Text = "Comprobante Factura"
        Label19.Text = "Concepto Cancelación"
        Label28.Text = "Concepto Capital"
        Label30.Text = "Concepto Interés"
        Label32.Text = "Concepto Int. Moratorio"
        Label34.Text = "Concepto Int. Punitorio"
        Label36.Text = "Concepto Gastos Adm."
        Label26.Text = "Concepto Seguro"
        Label5.Text = "Cta. Interés a Vencer"
        Label13.Text = "Cta. Interés a Devengar"
        Label7.Text = "Cta. Interés Cobrado"
        Label9.Text = "Cta. Interés no Cobrado"
        Label11.Text = "Cta. Crédito a Utilizar"
        Label15.Text = "Cta. Retención"
        Label17.Text = "Cta. Interés Moratorio"
        Label21.Text = "Cta. Caja"
        Label39.Text = "Comprobante Recibo"
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If Me.ClientRectangle.Width = 0 Or Me.ClientRectangle.Height = 0 Then Exit Sub
        Using br As New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)
        End Using
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Estado de la ventana y colores guardados en ElriVo.xml bajo el nombre del formulario.
    ''' </summary>
    Private Sub Configuraciones()
        Dim configFile As New FileInfo(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\ElriVo.xml")
        If Not configFile.Exists Then Exit Sub
        Dim objDoc As New XmlDocument
        objDoc.Load(configFile.FullName)
        For Each objNode As XmlNode In objDoc("configuration")("Usuario")
            If objNode.Name = "add" Then
                Dim clave As String = objNode.Attributes.GetNamedItem("key").Value
                Dim valor As String = objNode.Attributes.GetNamedItem("value").Value
                If clave = Me.Name Then Me.WindowState = If(valor = "1", FormWindowState.Maximized, FormWindowState.Normal)
                If clave = Me.Name & "Color1" Then TopLeftColor.Color = Color.FromName(valor)
                If clave = Me.Name & "Color2" Then BottomRightColor.Color = Color.FromName(valor)
            End If
        Next
    End Sub

    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim configFile As New FileInfo(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\ElriVo.xml")
        If Not configFile.Exists Then Exit Sub
        Dim objDoc As New XmlDocument
        objDoc.Load(configFile.FullName)
        ' solo se actualizan las claves que ya están en el archivo
        For Each objNode As XmlNode In objDoc("configuration")("Usuario")
            If objNode.Name = "add" Then
                Dim clave As String = objNode.Attributes.GetNamedItem("key").Value
                If clave = Me.Name Then objNode.Attributes.GetNamedItem("value").Value = If(Me.WindowState = FormWindowState.Maximized, "1", "0")
                If clave = Me.Name & "Color1" And Color1 <> "" Then objNode.Attributes.GetNamedItem("value").Value = Color1
                If clave = Me.Name & "Color2" And Color2 <> "" Then objNode.Attributes.GetNamedItem("value").Value = Color2
            End If
        Next
        objDoc.Save(configFile.FullName)
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = Keys.Escape Then Me.Close()
    End Sub

    Private Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdReporte.Enabled = True
    End Sub

    Private Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdReporte.Enabled = False
    End Sub

    ''' <summary>
    ''' Vacía los campos. Un Tag 0 en el formulario es "sin configuración cargada"; en los campos de
    ''' cuenta, concepto y comprobante es "sin código".
    ''' </summary>
    Private Sub Limpiar()
        Me.Tag = 0
        TxtMoneda1.Text = ""
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.Text = ""
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TextBox1.Text = ""
        Fecha1.Text = ""
        For Each c As TextConta.TxtConta In New TextConta.TxtConta() {TxtConta1, TxtConta2, TxtConta3, TxtConta4, TxtConta5, TxtConta6, TxtConta7, TxtConta8}
            c.Tag = 0
            c.Reset = True
        Next
        For Each c As TextBox In New TextBox() {TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10}
            c.Tag = 0
            c.Text = ""
        Next
        For Each l As Label In New Label() {Label6, Label8, Label10, Label12, Label14, Label16, Label18, Label20, Label22, Label25, Label27, Label29, Label31, Label33, Label35, Label37, Label40}
            l.Text = ""
        Next
    End Sub

    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = ConfigPrestamo.DsRecorrerCodigo(EmpCodigo)
            If dtCodigo.Rows.Count > 0 Then AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        DeshabilitarBotones()
        Limpiar()
        TxtMoneda1.Focus()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        If Val(Me.Tag) = 0 Then Exit Sub
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TxtMoneda1.Focus()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    ''' <summary>
    ''' Inserta o modifica según el texto de cmdGrabar ("&amp;Grabar" o "&amp;Grabar Mod."). Las
    ''' cuentas, conceptos y comprobantes van por su código (Tag); un código 0 se guarda NULL.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese los días de gracia")
            TextBox1.Focus()
            Exit Sub
        End If
        Dim ok As Boolean
        If cmdGrabar.Text = "&Grabar" Then
            ok = ConfigPrestamo.Insertar(TxtMoneda1.TxtMonedaBase, TextBox1.Text, Val(TxtConta1.Tag), Val(TxtConta5.Tag), Val(TxtConta2.Tag), Val(TxtConta3.Tag), _
                Val(TxtConta4.Tag), Val(TxtConta6.Tag), Val(TxtConta7.Tag), Val(TextBox2.Tag), Val(TxtConta8.Tag), UsuCodigo, EmpCodigo, TxtMoneda2.TxtMonedaBase, _
                Val(TextBox3.Tag), Val(TextBox5.Tag), Val(TextBox6.Tag), Val(TextBox7.Tag), Val(TextBox8.Tag), Val(TextBox9.Tag), Val(TextBox4.Tag), _
                If(Fecha1.FechaCadena = "", "NULL", Fecha1.FechaCadena), Val(TextBox10.Tag))
            Mensaje(If(ok, "Registro guardado correctamente", "El registro no se ha guardado"))
        Else
            ok = ConfigPrestamo.Modificar(Val(Me.Tag), TxtMoneda1.TxtMonedaBase, TextBox1.Text, Val(TxtConta1.Tag), Val(TxtConta5.Tag), Val(TxtConta2.Tag), Val(TxtConta3.Tag), _
                Val(TxtConta4.Tag), Val(TxtConta6.Tag), Val(TxtConta7.Tag), Val(TextBox2.Tag), Val(TxtConta8.Tag), UsuCodigo, EmpCodigo, TxtMoneda2.TxtMonedaBase, _
                Val(TextBox3.Tag), Val(TextBox5.Tag), Val(TextBox6.Tag), Val(TextBox7.Tag), Val(TextBox8.Tag), Val(TextBox9.Tag), Val(TextBox4.Tag), _
                Fecha1.FechaCadena, Val(TextBox10.Tag))
            Mensaje(If(ok, "Registro Modificado", "Registro No se Modifico"))
        End If
        If Not ok Then Exit Sub
        cmdGrabar.Text = "&Grabar"
        HabilitarBotones()
        CargarDatos = True
        Limpiar()
        VerificarDatos()
        cmdNuevo.Focus()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        cmdGrabar.Text = "&Grabar"
        HabilitarBotones()
        CargarDatos = True
        Limpiar()
        VerificarDatos()
        cmdNuevo.Focus()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        If Val(Me.Tag) <> 0 Then
            Dim f As New frmMensaje
            f.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            f.ShowDialog()
            If f.DialogResult = Windows.Forms.DialogResult.Yes Then
                If ConfigPrestamo.Eliminar(Val(Me.Tag), TxtMoneda1.TxtMonedaBase, TextBox1.Text, UsuCodigo, EmpCodigo) = True Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
            f.Dispose()
        End If
        cmdNuevo.Focus()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        infConfigPrestamo()
    End Sub

    ' Flechas: el mismo orden que Enter (TxtMoneda1, TxtMoneda2, Fecha1, TextBox1, ... TextBox4,
    ' TxtConta1, 5, 2, 3, 4, 6, 7, 8, TextBox10).
    Private Sub Mover(ByVal e As System.Windows.Forms.KeyEventArgs, ByVal arriba As Control, ByVal abajo As Control)
        Select Case e.KeyCode
            Case Keys.Up
                arriba.Focus() : e.Handled = True
            Case Keys.Down
                abajo.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Mover(e, TextBox10, TxtMoneda2)
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Mover(e, Fecha1, TextBox3)
    End Sub

    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        Mover(e, TextBox4, TxtConta5)
    End Sub

    Private Sub TxtConta5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta5.KeyDown
        Mover(e, TxtConta1, TxtConta2)
    End Sub

    Private Sub TxtConta2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta2.KeyDown
        Mover(e, TxtConta5, TxtConta3)
    End Sub

    Private Sub TxtConta3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta3.KeyDown
        Mover(e, TxtConta2, TxtConta4)
    End Sub

    Private Sub TxtConta4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta4.KeyDown
        Mover(e, TxtConta3, TxtConta6)
    End Sub

    Private Sub TxtConta6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta6.KeyDown
        Mover(e, TxtConta4, TxtConta7)
    End Sub

    ''' <summary>
    ''' Una cuenta tecleada se busca por su número en el plan de cuentas de la empresa: su código va
    ''' al Tag y su descripción a la etiqueta; si no existe se borra y se avisa (solo al editar).
    ''' </summary>
    Private Sub ValidarCuenta(ByVal cuenta As TextConta.TxtConta, ByVal etiqueta As Label)
        cuenta.Tag = funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", cuenta.Cuenta, EmpCodigo)
        If cmdGrabar.Enabled Then
            If Val(cuenta.Tag) = 0 Then
                cuenta.Reset = True : etiqueta.Text = "" : Mensaje("Código no existe")
            Else
                cuenta.SetText(cuenta.Cuenta)
                etiqueta.Text = funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", cuenta.Tag, EmpCodigo)
            End If
        End If
    End Sub

    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        ValidarCuenta(TxtConta1, Label6)
    End Sub

    Private Sub TxtConta2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta2.Validated
        ValidarCuenta(TxtConta2, Label8)
    End Sub

    Private Sub TxtConta3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta3.Validated
        ValidarCuenta(TxtConta3, Label10)
    End Sub

    Private Sub TxtConta4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta4.Validated
        ValidarCuenta(TxtConta4, Label12)
    End Sub

    Private Sub TxtConta5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta5.Validated
        ValidarCuenta(TxtConta5, Label14)
    End Sub

    Private Sub TxtConta6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta6.Validated
        ValidarCuenta(TxtConta6, Label16)
    End Sub

    Private Sub TxtConta7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta7.Validated
        ValidarCuenta(TxtConta7, Label18)
    End Sub

    Private Sub TxtConta8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta8.Validated
        ValidarCuenta(TxtConta8, Label22)
    End Sub

    ''' <summary>
    ''' Un comprobante o concepto tecleado se busca por su número, como Concepto Seguro (TextBox4),
    ''' Gastos Adm. (TextBox9) y Comprobante Recibo (TextBox10): su código va al Tag, que Grabar guarda.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label25, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))
    End Sub

    Private Sub ValidarConcepto(ByVal concepto As TextBox, ByVal etiqueta As Label)
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, concepto, etiqueta, "CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "NUMCONCEPTO", EmpCodigo))
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ValidarConcepto(TextBox2, Label20)
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ValidarConcepto(TextBox5, Label29)
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ValidarConcepto(TextBox6, Label31)
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        ValidarConcepto(TextBox7, Label33)
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        ValidarConcepto(TextBox8, Label35)
    End Sub

End Class
End Namespace
