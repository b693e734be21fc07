Namespace Prestamos
Public Class PrestamoCancelacion
    Inherits System.Windows.Forms.Form

    Dim SentCancelacion As New SentPrestamoCancelacion.Cancelacion
    Dim SentPrestamoCliente As New SentPrestamoCliente.PrestamoCliente
    Dim CargarDatos As Boolean = True
    'Variables

    Dim dtCodigo As DataTable, dtDescripcion As DataTable, dtDetalle As DataTable
    Dim newRow As DataRow, newRow1 As DataRow
    Dim i As Integer, canDecimales, cuotas As Integer
    Dim Color1 As String, Color2 As String, titulo As String
    Dim porcDescuento As Decimal
    Dim comprobanteFactura As String
    Dim nomImpresora As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, _
                                                                                          BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As _
       System.Windows.Forms.PaintEventArgs)
        Dim linearBrush As Brush = Nothing
        Try
            linearBrush = New System.Drawing.Drawing2D.LinearGradientBrush( _
               Me.ClientRectangle, _
               TopLeftColor.Color, _
               BottomRightColor.Color, _
               System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(linearBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not linearBrush Is Nothing Then
                linearBrush.Dispose()
            End If
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub



    Private Sub Configuraciones()

        Dim path As String, dirW As System.IO.FileInfo

        Dim fXMLDoc As Xml.XmlDocument = New Xml.XmlDocument()
        Dim Usuario As Xml.XmlNode

        Dim miComponente As System.Reflection.Assembly
        miComponente = System.Reflection.Assembly.GetExecutingAssembly()

        path = miComponente.Location()
        Dim CarpetaPrincipal As String = path
        CarpetaPrincipal = System.IO.Path.GetDirectoryName(path)

        dirW = New IO.FileInfo(CarpetaPrincipal & "\ElriVo.xml")
        fXMLDoc.Load(dirW.FullName)
        For Each Usuario In fXMLDoc("configuration")("Usuario").ChildNodes
            'Ventana
            If Usuario.Name = "add" Then
                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Usuario.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else
                        WindowState = FormWindowState.Normal
                    End If
                End If
                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = Color.FromName(Usuario.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = Color.FromName(Usuario.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then

                    CheckBox2.Checked = Val(Usuario.Attributes.GetNamedItem("value").Value)
                End If

                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then

                    CheckBox1.Checked = Val(Usuario.Attributes.GetNamedItem("value").Value)

                End If
            End If
        Next

    End Sub
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim path As String, dirW As System.IO.FileInfo

        Dim fXMLDoc As Xml.XmlDocument = New Xml.XmlDocument()
        Dim Usuario As Xml.XmlNode
        Dim miComponente As System.Reflection.Assembly
        miComponente = System.Reflection.Assembly.GetExecutingAssembly()

        path = miComponente.Location()
        Dim CarpetaPrincipal As String = path
        CarpetaPrincipal = System.IO.Path.GetDirectoryName(path)

        dirW = New IO.FileInfo(CarpetaPrincipal & "\ElriVo.xml")
        fXMLDoc.Load(dirW.FullName)

        For Each Usuario In fXMLDoc("configuration")("Usuario").ChildNodes
            'Ventana
            If Usuario.Name = "add" Then
                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Usuario.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Usuario.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Usuario.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Usuario.Attributes.GetNamedItem("value").Value = Color2
                End If
                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then
                    If CheckBox2.Checked = True Then
                        Usuario.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Usuario.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Usuario.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then
                    If CheckBox1.Checked = True Then
                        Usuario.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Usuario.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next
        fXMLDoc.Save(dirW.FullName)
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    Private Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
        titulo = "Cancelado"
        Texto()
    End Sub
    Private Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
        cmdImprimir.Enabled = False
        titulo = "a Cancelar"
        Texto()
    End Sub
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = SentCancelacion.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""

        TextBox6.Text = ""

        TextBox7.Text = ""

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = "0"

        Numero.Text = ""

        Label6.Text = ""
        Label7.Text = ""
        Label11.Text = ""
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing

        Fecha1.ResetText()
        Fecha2.ResetText()

    End Sub
    Private Sub Texto()

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        Label1.Text = "Comprobante"

        Label2.Text = "Número"


        Label5.Text = "Cliente"

        Label3.Text = "Préstamo Nº"

        Label10.Text = "Fecha de Movimiento"
        Label21.Text = "Fecha de Proceso"

        Label8.Text = "Moneda"

        Label18.Text = "Cotización"

        Label15.Text = "Autorizado por"
        Label16.Text = "Observación"

        Label12.Text = "Capital " & titulo

        Label13.Text = "Interés " & titulo
        Label14.Text = "Total " & titulo

        Label4.Text = "Descuento " & titulo

        Label19.Text = titulo

        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"

        cmdGrabar.Text = "&Grabar"

        Label2.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Numero.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Numero.ForeColor = Color.IndianRed
        Label3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.ForeColor = Color.IndianRed

        TxtMoneda6.Visible = False
        TxtMoneda7.Visible = False
        TxtMoneda8.Visible = False
        TxtMoneda9.Visible = False
        TxtMoneda10.Visible = False

        Tool1.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(Me.cmdBuscar, "Busca registros")
        RemoveHandler Me.KeyPress, AddressOf Salir
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    Public Sub DecimalMoneda()

        If Not funcion.DecimalPrincipal(Principal.EmpCodigo) Then

            TxtMoneda5.TxtMonedaDecimales = 0
            TxtMoneda6.TxtMonedaDecimales = 0
        Else

            TxtMoneda5.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
            TxtMoneda6.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        End If

        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, Principal.EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = Principal.CANDECIMALESIMPORTE
        End If

        TxtMoneda1.TxtMonedaDecimales = canDecimales
        TxtMoneda2.TxtMonedaDecimales = canDecimales
        TxtMoneda3.TxtMonedaDecimales = canDecimales
        TxtMoneda4.TxtMonedaDecimales = canDecimales
        TxtMoneda7.TxtMonedaDecimales = canDecimales
        TxtMoneda8.TxtMonedaDecimales = canDecimales
        TxtMoneda9.TxtMonedaDecimales = canDecimales

    End Sub
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MakeTableDetalle()
        Principal.AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        If CheckBox1.Checked Then

            Nuevo()
        Else
            If CheckBox2.Checked Then
                Ultimo()
            Else
                VerificarDatos()
            End If
        End If

    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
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
        Fecha1.Text = System.DateTime.Now.ToShortDateString
        Fecha2.Text = System.DateTime.Now.ToShortDateString
        TextBox1.Focus()

    End Sub

    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Comprobante", Nothing)
            TextBox1.Focus()
        Else
            If Numero.Text = "" Then
                Mensaje("Ingrese un Número", Nothing)
                Numero.Focus()
            Else
                If TextBox3.Text.Trim = "" Then
                    Mensaje("Ingrese un Cliente", Nothing)
                    TextBox3.Focus()
                Else
                    If TextBox4.Text.Trim = "" Then
                        Mensaje("Ingrese el Nº de Préstamo a Cancelar", Nothing)
                        TextBox4.Focus()
                    Else
                        If Fecha1.FechaCadena = "" Then
                            Mensaje("Ingrese la Fecha de Cancelación", Nothing)
                            Fecha1.Focus()
                        Else
                            If TextBox2.Text.Trim = "" Then
                                Mensaje("Ingrese el Nombre del que autorizó la Cancelación", Nothing)
                                TextBox2.Focus()
                            Else
                                If dtDetalle.Rows.Count = 0 Then
                                    Mensaje("El Préstamo Nº " & TextBox4.Text & "no contiene cuotas pendientes", Nothing)
                                    TextBox4.Focus()
                                Else
                                    If IpMaquina.Trim = "" Then
                                        Mensaje("Defina un Nro. de PC", Nothing)
                                    Else
                                        If NroSucursal.Trim = "" Then
                                            Mensaje("Defina un Nro. para la Sucursal", Nothing)
                                        Else

                                            Dim ConceptoCapital As String
                                            ConceptoCapital = funcion.Descripcion_Tabla("ISNULL(CONCEPTOCAPITAL, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", Principal.EmpCodigo, Principal.EmpCodigo)
                                            If ConceptoCapital = "0" Then
                                                Mensaje("Debe definir un Concepto para Capital", Nothing)

                                            Else

                                                Dim ConceptoInteres As String
                                                ConceptoInteres = funcion.Descripcion_Tabla("ISNULL(CONCEPTOINTERES, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", Principal.EmpCodigo, Principal.EmpCodigo)
                                                If ConceptoInteres = "0" Then
                                                    Mensaje("Debe definir un Concepto para Interés", Nothing)

                                                Else

                                                    comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", Principal.EmpCodigo, Principal.EmpCodigo)
                                                    If comprobanteFactura = "0" Then
                                                        Mensaje("Debe definir un Comprobante para Factura", Nothing)

                                                    Else


                                                        Dim NroComprobante As String
                                                        NroComprobante = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & Principal.SucCodigo & " AND CODCOMPROBANTE = " & comprobanteFactura & " AND IP", Principal.IpMaquina, Principal.EmpCodigo)
                                                        NroComprobante = CDbl(Val(NroComprobante) + 1)
                                                        If cmdGrabar.Text = "&Grabar" Then

                                                            Me.Tag = SentCancelacion.Insertar(TextBox3.Tag, TextBox4.Tag, TextBox7.Tag, TxtMoneda5.TxtMonedaBase, _
                                                                                                TxtMoneda6.TxtMonedaBase, TextBox1.Tag, Numero.Text, Fecha1.FechaCadena, _
                                                                                                 Fecha2.FechaCadena, TextBox2.Text, TextBox6.Text, _
                                                                                                TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, _
                                                                                                dtDetalle, Principal.UsuCodigo, Principal.EmpCodigo, Principal.SucCodigo, Principal.IpMaquina, NroComprobante, Principal.NroSucursal, ConceptoCapital, ConceptoInteres, Me.comprobanteFactura, porcDescuento, canDecimales)
                                                            If Val(Me.Tag) > 0 Then
                                                                Mensaje("Registro guardado correctamente", Nothing)
                                                                If MsgBox("¿Desea imprimir la Factura?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Ingreso") = MsgBoxResult.Yes Then
                                                                    Me.ImprimirComprobante()
                                                                End If
                                                            Else
                                                                Mensaje("El registro no se ha guardado", Nothing)
                                                                Exit Sub
                                                            End If

                                                        End If

                                                        HabilitarBotones()
                                                        Me.cmdNuevo.Focus()
                                                        CargarDatos = True
                                                        If cmdGrabar.Text = "&Grabar Mod." Then
                                                            cmdGrabar.Text = "&Grabar"
                                                        End If

                                                        If CheckBox1.Checked Then
                                                            Nuevo()
                                                        Else
                                                            Ultimo()
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Cancelar()
        HabilitarBotones()

        Me.cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If

    End Sub

    Private Sub Eliminar()

        If Val(Me.Tag) <> 0 Then
            'Primero tengo que verificar en las tablas secundarias
            If funcion.Validar_Tabla("CODCANCELACION", "MOVIASIENTOMOVI", "CODCANCELACION", Val(Me.Tag) & "' --", Principal.EmpCodigo) <> 0 Then
                Mensaje("No puede ser eliminada esta Cancelación porque ya fue Integrada en Contabilidad", Nothing)
                Exit Sub
            End If

            If funcion.Validar_Tabla("CODVENTA", "PRESTAMOVENTAS", "ESTADO = 0 AND CODCANCELACION", Val(Me.Tag), Principal.EmpCodigo) <> 0 Then
                Mensaje("No puede ser eliminada porque está asociada a la factura " & funcion.Descripcion_Tabla("NUMVENTA", "PRESTAMOVENTAS", "CODCANCELACION", Val(Me.Tag), Principal.EmpCodigo), Nothing)
                Exit Sub
            End If

            'Si no tiene elimino
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            msg.ShowDialog()
            If msg.DialogResult = Windows.Forms.DialogResult.Yes Then

                If SentCancelacion.Eliminar(Me.Tag, Numero.Text, TextBox3.Tag, TextBox4.Tag, TextBox7.Tag, TxtMoneda5.TxtMonedaBase, _
                                                TxtMoneda6.TxtMonedaBase, TextBox1.Tag, Fecha1.FechaCadena, TextBox2.Text, TextBox6.Text, _
                                                TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, dtDetalle, Principal.UsuCodigo, Principal.EmpCodigo, Principal.SucCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado", Nothing)
                Else
                    Mensaje("Registro no fue Eliminado", Nothing)
                End If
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
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Position - 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Position + 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    Private Sub Buscar()
        Buscar_Tabla("PRESTAMOCANCELACION PC INNER JOIN PRESTAMOCLIENTE CL ON PC.CODCLIENTE = CL.CODCLIENTE INNER JOIN TIPOCOMPROBANTE TC ON PC.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                     "INNER JOIN PRESTAMOCABECERA P ON PC.CODPRESTAMOCANCELADO = P.CODPRESTAMO", _
                     "LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE))", _
                     "PC.CODCANCELACION", _
                     "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + CAST(PC.NUMEROCANCELACION AS VARCHAR)", _
                     "Buscar Cancelación", "PC.CODEMPRESA = ", "", "", _
                     "CONVERT(VARCHAR(10), PC.FECHACANCELACION, 103)", "Movimiento", _
                     "CONVERT(VARCHAR(10), PC.FECHAPROCESO, 103)", "Proceso", _
                     "RTRIM(P.NUMPRESTAMO)", "Préstamo Nº", "", "", "")

        If Campo_clave_tablas <> 0 Then
            Me.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)

        End If

    End Sub

    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        Numero.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()

        TextBox6.DataBindings.Clear()

        TextBox7.DataBindings.Clear()

        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()


        Label6.DataBindings.Clear()
        Label7.DataBindings.Clear()
        Label11.DataBindings.Clear()

        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
    End Sub


    Private Sub AsignarDataBinds()
        LimpiarDatabinds()

        'cargo el código 
        Me.DataBindings.Add(New Binding("Tag", dtCodigo, "CODCANCELACION"))

        ' ''DESCRIPCION

        dtDescripcion.Rows.Clear()
        dtDescripcion = SentCancelacion.DsRecorrerDescripcion(Val(Me.Tag))

        'Datatable , campo tabla

        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        Label6.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))

        Numero.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMEROCANCELACION"))

        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))

        TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRESTAMOCANCELADO"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMOCANCELADO"))


        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHACANCELACION"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))


        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "AUTORIZADO"))

        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))

        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))


        DecimalMoneda()

        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))

        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "CAPITALCANCELADO"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERESCANCELADO"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALCANCELADO"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCUENTO"))


        TxtMoneda1.TextoSql(TxtMoneda1.Text)
        TxtMoneda2.TextoSql(TxtMoneda2.Text)
        TxtMoneda3.TextoSql(TxtMoneda3.Text)
        TxtMoneda4.TextoSql(TxtMoneda4.Text)
        TxtMoneda5.TextoSql(TxtMoneda5.Text)
        TxtMoneda6.TextoSql(TxtMoneda6.Text)

        LimpiarDatabinds()

        CargarDetalle()
    End Sub

    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()

        dtDescripcion.Rows.Clear()
        dtDescripcion = SentCancelacion.DsRecorrerDescripcion(Val(Me.Tag))

        'Datatable , campo tabla

        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        Label6.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))

        Numero.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMEROCANCELACION"))

        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))

        TextBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPRESTAMOCANCELADO"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMOCANCELADO"))


        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHACANCELACION"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAPROCESO"))

        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "AUTORIZADO"))

        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))

        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))


        DecimalMoneda()

        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))

        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "CAPITALCANCELADO"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERESCANCELADO"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTALCANCELADO"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCUENTO"))

        TxtMoneda1.TextoSql(TxtMoneda1.Text)
        TxtMoneda2.TextoSql(TxtMoneda2.Text)
        TxtMoneda3.TextoSql(TxtMoneda3.Text)
        TxtMoneda4.TextoSql(TxtMoneda4.Text)
        TxtMoneda5.TextoSql(TxtMoneda5.Text)
        TxtMoneda6.TextoSql(TxtMoneda6.Text)

        LimpiarDatabinds()
        CargarDetalle()

    End Sub

    Private Sub CargarCuotas()

        Dim DebeMora As Integer
        Dim DebeInteres As Decimal, DebeCapital As Decimal, interes As Decimal
        Dim montoCuota As Decimal, montoDescuento As Decimal

        Dim dtDetalleCancelacion As New DataTable
        Dim diasGracia As Integer = funcion.Validar_Tabla("DIASDEGRACIA", "PRESTAMOCONFIGURACION", "CODEMPRESA = " & Principal.EmpCodigo & "--", "", "")
        dtDetalleCancelacion = SentCancelacion.DsRecorrerCuotas(Val(TextBox4.Tag))
        dtDetalle.Rows.Clear()
        If dtDetalleCancelacion.Rows.Count = 0 Then
            Principal.Mensaje("El Préstamo Nº " & TextBox4.Text & " no tiene cuotas pendientes", Nothing)
            TextBox4.Tag = 0
            TextBox4.Text = ""
            TextBox4.Focus()
        Else

            If dtDetalleCancelacion.Rows.Count > (cuotas / 2) Then
                MsgBox("Atención..." & vbCrLf & "La cantidad de cuotas pagadas es inferior a la mitad del plazo", MsgBoxStyle.Critical, "Cancelación de Préstamos Personales")
            End If

            porcDescuento = CDec("0")
            If dtDetalleCancelacion.Rows.Count > 3 Then
                DebeCapital = CDec(TxtMoneda1.Text)
                DebeInteres = CDec(TxtMoneda2.Text)

                If dtDetalleCancelacion.Rows.Count >= (cuotas / 2) Then

                    interes = (DebeInteres * 50) / 100
                    interes = Math.Round(interes, Me.canDecimales)
                    porcDescuento = CDec("50")
                Else
                    interes = (DebeInteres * 30) / 100
                    interes = Math.Round(interes, Me.canDecimales)
                    porcDescuento = CDec("30")
                End If
                TxtMoneda4.TextoSql(interes)
                TxtMoneda3.TextoSql(DebeCapital + DebeInteres - interes)
                montoCuota = Math.Round(interes / dtDetalleCancelacion.Rows.Count, Me.canDecimales)

                TxtMoneda10.TextoSql(montoCuota)
                Dim acumulado As Decimal = Math.Round(montoCuota * dtDetalleCancelacion.Rows.Count, Me.canDecimales)
                If acumulado > interes Then
                    montoDescuento = montoCuota - (acumulado - interes)
                Else

                    If acumulado < DebeInteres Then
                        montoDescuento = montoCuota + (interes - acumulado)


                    Else
                        montoDescuento = montoCuota
                    End If

                End If

            End If
            Try
                For i As Integer = 0 To dtDetalleCancelacion.Rows.Count - 1 Step +1
                    DebeMora = CInt(dtDetalleCancelacion.Rows(i).Item("ATRASO"))
                    If DebeMora > diasGracia Then

                        MsgBox("Atención..." & vbCrLf & "No se puede realizar el proceso, ya que el préstamo cuenta con cuotas vencidas", MsgBoxStyle.Critical, "Cancelación de Préstamos Personales")

                        TextBox4.Tag = 0
                        TextBox4.Text = ""
                        TextBox4.Focus()
                        Exit Sub
                    End If


                    newRow1 = dtDetalle.NewRow

                    TxtMoneda7.TextoSql(dtDetalleCancelacion.Rows(i).Item("AMORTIZACION"))
                    TxtMoneda8.TextoSql(dtDetalleCancelacion.Rows(i).Item("INTERES"))
                    TxtMoneda9.TextoSql(dtDetalleCancelacion.Rows(i).Item("CUOTA"))
                    If i = dtDetalleCancelacion.Rows.Count - 1 Then
                        montoCuota = montoDescuento
                        TxtMoneda10.TextoSql(montoCuota)
                    End If

                    newRow1("LIN") = dtDetalleCancelacion.Rows(i).Item("LIN")
                    dtDetalle.Rows.Add(newRow1)

                    dtDetalle.Rows(i).Item("VENCIMIENTO") = dtDetalleCancelacion.Rows(i).Item("VENCIMIENTO")

                    dtDetalle.Rows(i).Item("AMORTIZACION") = TxtMoneda7.Text
                    dtDetalle.Rows(i).Item("INTERES") = TxtMoneda8.Text
                    dtDetalle.Rows(i).Item("CUOTA") = TxtMoneda9.Text

                    dtDetalle.Rows(i).Item("DESCUENTOCUOTA") = TxtMoneda10.Text

                    DebeCapital = DebeCapital + dtDetalleCancelacion.Rows(i).Item("AMORTIZACION")
                    DebeInteres = DebeInteres + dtDetalleCancelacion.Rows(i).Item("INTERES")

                Next
                MakeStyleDetalle()
                If dtDetalle.Rows.Count <> 0 Then
                    dgDetalle.DataSource = dtDetalle
                    Dim tmpPos As Integer = dtDetalle.Rows.Count - 1
                    Dim cell As New DataGridCell(tmpPos, 0)
                    dgDetalle.CurrentCell = cell

                Else
                    dgDetalle.TableStyles.Clear()
                    dgDetalle.DataSource = Nothing
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dtDetalleCancelacion.Dispose()
                Fecha1.Focus()
            End Try
        End If

    End Sub

    Private Sub CargarDetalle()
        Dim dtDet As New DataTable
        dtDet = SentCancelacion.DsRecorrerDetalle(Val(Me.Tag))
        dtDetalle.Rows.Clear()
        Try
            For i As Integer = 0 To dtDet.Rows.Count - 1 Step +1
                newRow1 = dtDetalle.NewRow

                TxtMoneda7.TextoSql(dtDet.Rows(i).Item("AMORTIZACION"))
                TxtMoneda8.TextoSql(dtDet.Rows(i).Item("INTERES"))
                TxtMoneda9.TextoSql(dtDet.Rows(i).Item("CUOTA"))
                TxtMoneda10.TextoSql(dtDet.Rows(i).Item("DESCUENTOCUOTA"))

                newRow1("LIN") = dtDet.Rows(i).Item("LIN")
                dtDetalle.Rows.Add(newRow1)

                dtDetalle.Rows(i).Item("VENCIMIENTO") = dtDet.Rows(i).Item("VENCIMIENTO")

                dtDetalle.Rows(i).Item("AMORTIZACION") = TxtMoneda7.Text
                dtDetalle.Rows(i).Item("INTERES") = TxtMoneda8.Text
                dtDetalle.Rows(i).Item("CUOTA") = TxtMoneda9.Text
                dtDetalle.Rows(i).Item("DESCUENTOCUOTA") = TxtMoneda10.Text

            Next
            MakeStyleDetalle()
            cmdImprimir.Enabled = dtDetalle.Rows.Count > 0
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                Dim tmpPos As Integer = dtDetalle.Rows.Count - 1
                Dim cell As New DataGridCell(tmpPos, 0)
                dgDetalle.CurrentCell = cell

            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dtDet.Dispose()
            cmdNuevo.Focus()
        End Try
    End Sub

    Private Sub MakeTableDetalle()


        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim ColDebeLin01 As New DataColumn("LIN", GetType(Long))
        Dim ColDebeLin02 As New DataColumn("VENCIMIENTO", GetType(String))
        Dim ColDebeLin03 As New DataColumn("AMORTIZACION", GetType(String))
        Dim ColDebeLin04 As New DataColumn("INTERES", GetType(String))
        Dim ColDebeLin05 As New DataColumn("CUOTA", GetType(String))
        Dim ColDebeLin06 As New DataColumn("DESCUENTOCUOTA", GetType(String))

        dtDetalle.Columns.Add(ColDebeLin01)
        dtDetalle.Columns.Add(ColDebeLin02)
        dtDetalle.Columns.Add(ColDebeLin03)
        dtDetalle.Columns.Add(ColDebeLin04)
        dtDetalle.Columns.Add(ColDebeLin05)
        dtDetalle.Columns.Add(ColDebeLin06)

    End Sub

    Private Sub MakeStyleDetalle()
        Dim aStyleDebe As New DataGridTableStyle
        Dim aTextBoxColumnDebe As New DataGridTextBoxColumn
        aStyleDebe.MappingName = "dtDetalle"
        aStyleDebe.AlternatingBackColor = Color.LightGray
        aStyleDebe.AllowSorting = False
        aStyleDebe.ReadOnly = True

        aTextBoxColumnDebe = New DataGridTextBoxColumn
        aTextBoxColumnDebe.MappingName = "LIN"
        aTextBoxColumnDebe.HeaderText = "Nº"
        aTextBoxColumnDebe.Width = 30
        aStyleDebe.GridColumnStyles.Add(aTextBoxColumnDebe)

        aTextBoxColumnDebe = New DataGridTextBoxColumn
        aTextBoxColumnDebe.MappingName = "AMORTIZACION"
        aTextBoxColumnDebe.HeaderText = "Amortización"
        aTextBoxColumnDebe.Width = 90
        aStyleDebe.GridColumnStyles.Add(aTextBoxColumnDebe)

        aTextBoxColumnDebe = New DataGridTextBoxColumn
        aTextBoxColumnDebe.MappingName = "INTERES"
        aTextBoxColumnDebe.HeaderText = "Interés"
        aTextBoxColumnDebe.Width = 80
        aStyleDebe.GridColumnStyles.Add(aTextBoxColumnDebe)

        aTextBoxColumnDebe = New DataGridTextBoxColumn
        aTextBoxColumnDebe.MappingName = "CUOTA"
        aTextBoxColumnDebe.HeaderText = "Cuota"
        aTextBoxColumnDebe.Width = 80
        aStyleDebe.GridColumnStyles.Add(aTextBoxColumnDebe)

        aTextBoxColumnDebe = New DataGridTextBoxColumn
        aTextBoxColumnDebe.MappingName = "DESCUENTOCUOTA"
        aTextBoxColumnDebe.HeaderText = "Descuento"
        aTextBoxColumnDebe.Width = 80
        aStyleDebe.GridColumnStyles.Add(aTextBoxColumnDebe)

        aStyleDebe.SelectionBackColor = Color.PaleGreen
        aStyleDebe.HeaderBackColor = BottomRightColor.Color
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(aStyleDebe)

    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Numero.Focus()
            End If

            If KeyAscii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub Numero_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Numero.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If InStr("0123456789" & Chr(8) & Chr(13), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then

                TextBox3.Focus()

            End If

        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then

            TextBox4.Focus()

        Else

            If KeyAscii = 42 Then
                Buscar_Tabla("PRESTAMOCLIENTE", "APELLIDO", "CODCLIENTE", "NUMCLIENTE", "Buscar Cliente", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "NOMBRE", "Nombre", "CONVERT(VARCHAR(10),FECHAINGRESO,103)", "Ingreso", "RUC", "RUC", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label7.Text = funcion.Descripcion_Tabla("RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PRESTAMOCLIENTE", "CODCLIENTE", Campo_clave_tablas, Principal.EmpCodigo)
                End If
                e.Handled = True
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha1.Focus()
        Else
            If KeyAscii = 42 Then

                Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOSOLICITUD PS ON PC.CODSOLICITUD = PS.CODSOLICITUD INNER JOIN PRESTAMOCLIENTE CL ON PC.CODCLIENTE = CL.CODCLIENTE", _
                                                              "LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE))", _
                                                              "PC.CODPRESTAMO", _
                                                              "CAST(PC.NUMPRESTAMO AS VARCHAR)", "Buscar Préstamo", _
                                                              "PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND CL.CODCLIENTE = " & TextBox3.Tag & " AND PC.CODEMPRESA = ", _
                                                               "", "", "RTRIM(PS.NUMSOLICITUD)", "Solicitud Nº", _
                                                               "CONVERT(VARCHAR(10), PC.FECHAENTREGA, 103)", "Entrega", _
                                                               "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas

                End If

                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else

            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            If KeyAscii = 42 Then
                Mensaje(Fecha1.Mensaje, Nothing)
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else


            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else

            If KeyAscii = 13 Then
                cmdGrabar.Focus()
                e.Handled = True
            End If


        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down

                Numero.Focus()

                e.Handled = True
        End Select
    End Sub
    Private Sub Numero_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Numero.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down

                TextBox3.Focus()

                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Numero.Focus()
                e.Handled = True
            Case Keys.Down

                TextBox4.Focus()

                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        Dim lblMensaje As String

        lblMensaje = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label6, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", Principal.EmpCodigo)
        Mensaje(lblMensaje, Nothing)
        If cmdGrabar.Enabled Then


            If Not (TextBox1.Tag = 0) Then
                nomImpresora = ""
                Try

                    If funcion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & TextBox1.Tag & " AND IP", _
                                 IpMaquina, EmpCodigo) = True Then
                        Numero.Text = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & TextBox1.Tag & " AND IP", _
                                IpMaquina, EmpCodigo)
                    Else
                        Numero.Text = ""
                    End If

                    If Not Numero.Text = "" Then
                        Numero.Text = Val(Numero.Text) + 1
                        If Val(Numero.Text) > funcion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & TextBox1.Tag & " AND IP", _
                                                          IpMaquina, EmpCodigo) Then
                            Numero.Text = ""
                        End If
                    End If

                Catch
                    Mensaje("A ocurrido un error con el último número de comprobante", Nothing)
                    nomImpresora = ""
                    TextBox1.Tag = 0
                    TextBox1.Text = ""
                    Label6.Text = ""
                    Numero.Text = ""
                Finally
                    If Numero.Text = "" Then
                        Mensaje("Este comprobante no tiene un rango de número asignado", Nothing)
                        nomImpresora = ""
                        TextBox1.Tag = 0
                        TextBox1.Text = ""
                        Label6.Text = ""
                        Numero.Text = ""
                        TextBox1.Focus()
                    End If
                End Try
            Else
                nomImpresora = ""
                Numero.Text = ""
            End If
        End If

    End Sub

    Private Sub Numero_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Numero.Validated

        If Not cmdGrabar.Enabled Then Exit Sub

        If Numero.Text = "" Then Exit Sub

        If funcion.Validar_Tabla("CODCANCELACION", "PRESTAMOCANCELACION", "CODCOMPROBANTE = " & Val(TextBox1.Tag) & " AND NUMEROCANCELACION", Numero.Text, Principal.EmpCodigo) > 0 Then
            Mensaje("Este Número ya fue ingresado", Nothing)
            Numero.Text = ""
            Numero.Focus()
        Else

            Dim isNumero As Boolean

            isNumero = SentCancelacion.ValidarNumero(Numero.Text, Principal.SucCodigo, Principal.IpMaquina, Val(TextBox1.Tag), Principal.EmpCodigo)

            If Not isNumero Then
                Mensaje("El Número ingresado no está dentro del rango asignado", Nothing)
                Numero.Text = ""
                Numero.Focus()
            End If

        End If

    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        Dim lblMensaje As String

        lblMensaje = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label7, "CODCLIENTE", "PRESTAMOCLIENTE", "RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ELIMINADO = 0 AND NUMCLIENTE", Principal.EmpCodigo)
        Mensaje(lblMensaje, Nothing)

    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        Dim lblMensaje As String
        Dim lblDependencia As New Label

        lblMensaje = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, lblDependencia, "CODPRESTAMO", "PRESTAMOCABECERA", "NUMPRESTAMO", "ELIMINADO = 0 AND CODCLIENTE = " & Val(TextBox3.Tag) & " AND NUMPRESTAMO", Principal.EmpCodigo)
        Mensaje(lblMensaje, Nothing)
        If cmdGrabar.Enabled Then
            If Not (TextBox4.Text = "") Then
                CargarPrestamo()
                DecimalMoneda()
                CargarCuotas()
                If dtDetalle.Rows.Count = 0 Then
                    TextBox4.Focus()
                End If
            End If
        End If


    End Sub

    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        If cmdGrabar.Enabled Then
            cmdGrabar.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        If cmdGrabar.Enabled Then
            TextBox4.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub


    Private Sub Numero_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Numero.GotFocus
        Numero.SelectionStart = 0
        Numero.SelectionLength = Numero.Text.Length
    End Sub


    Private Sub CargarPrestamo()
        Dim dtPrestamo As New DataTable
        Dim DebeCapital As Decimal
        dtPrestamo = SentPrestamoCliente.DsRecorrerDescripcion(TextBox4.Tag)

        TextBox7.Tag = dtPrestamo.Rows(0).Item("CODMONEDA")
        TextBox7.Text = dtPrestamo.Rows(0).Item("NUMMONEDA")
        Label11.Text = dtPrestamo.Rows(0).Item("DESMONEDA")

        TxtMoneda5.TextoSql(CDec(dtPrestamo.Rows(0).Item("COTIZACION1")))
        TxtMoneda6.TextoSql(CDec(dtPrestamo.Rows(0).Item("COTIZACION2")))

        cuotas = dtPrestamo.Rows(0).Item("CUOTAS")

        DebeCapital = CDec(dtPrestamo.Rows(0).Item("SALDOCAPITAL"))
        Dim DebeInteres As Decimal = CDec(dtPrestamo.Rows(0).Item("SALDOINTERES"))

        TxtMoneda1.TextoSql(DebeCapital)
        TxtMoneda2.TextoSql(DebeInteres)

        TxtMoneda3.TextoSql(DebeCapital + DebeInteres)
        TxtMoneda4.TextoSql(0)

    End Sub
    Private Sub ImprimirComprobante()

        If nomImpresora = "" Then

            Try
                nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", _
                                                        "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & Me.comprobanteFactura & _
                                                         " AND IP", IpMaquina, EmpCodigo)
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End If
        If nomImpresora = "" Then
            Mensaje("No ha seleccionado una impresora", Nothing)
            Exit Sub
        Else
            Me.Impfactura(nomImpresora)

        End If

    End Sub


    Public Sub Impfactura(ByVal nomImpresora As String)
        Dim dataSource, CarpetaBin As String
        Dim sistema As New Funcion.Sistema
        Dim Informe As New TalnoTec.Informes

        CarpetaBin = sistema.AppPath(False)

        Try
            Dim band2 As String = CarpetaBin.Substring(CarpetaBin.Length - 3, 3)
            If (band2 = "bin") Then
                CarpetaBin = CarpetaBin.Substring(0, CarpetaBin.Length - 4)
            End If
        Finally

        End Try

        reporte = New Reportes.impFacturaCaja
        dataSource = CarpetaBin & "\DsBalance.xsd"

        reporte.SetDataSource(Informe.impFacturaCancelacion(dataSource, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Me.Tag, Me.canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresora

        reporte.PrintToPrinter(1, False, 0, 0)
    End Sub

    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click

        comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", Principal.EmpCodigo, Principal.EmpCodigo)
        If comprobanteFactura = "0" Then
            Mensaje("Debe definir un Comprobante para Factura", Nothing)
            Exit Sub
        End If

        If MsgBox("¿Desea imprimir la Factura?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Ingreso") = MsgBoxResult.Yes Then
            Me.ImprimirComprobante()
        End If

    End Sub
End Class
End Namespace
