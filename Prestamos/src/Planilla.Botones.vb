Namespace Prestamos
Partial Public Class Planilla
    Inherits System.Windows.Forms.Form

    ' Lo que la planilla llama sobre sí misma y no estaba escrito: carga, botones estándar,
    ' generación del detalle de facturas pendientes y su grilla.
    Dim nomImpresora As String = ""

    Private Sub Mensajes(ByVal texto As String)
        Principal.Mensaje(texto, WinPopup1)
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
        Me.Refresh()
    End Sub

    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim TheBrush As Brush = Nothing
        Try
            TheBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(TheBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not TheBrush Is Nothing Then TheBrush.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
    End Sub

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        ' The button images do not ship: a button without its image shows its caption.
        For Each b As Object() In New Object()() {New Object() {cmdNuevo, "&Nuevo"}, New Object() {cmdGrabar, "&Grabar"}, New Object() {cmdEliminar, "&Eliminar"}, _
                New Object() {cmdCancelar, "&Cancelar"}, New Object() {cmdBuscar, "&Buscar"}, New Object() {cmdGenerar, "Ge&nerar"}, New Object() {cmdimprimir, "&Imprimir"}}
            If CType(b(0), Button).Image Is Nothing And CType(b(0), Button).Text = "" Then CType(b(0), Button).Text = b(1)
        Next
        NuevoDetalle()
        MakeDataStyle()
        Limpiar()
        HabilitarBotones()
        Ultimo()
    End Sub

    Private Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdGenerar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdimprimir.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
        For Each c As Control In New Control() {TextBox3, TextBox5, TextBox6, TextBox17, Fecha1, Fecha4, Fecha5}
            c.Enabled = False
        Next
    End Sub

    Private Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdGenerar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdimprimir.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
        For Each c As Control In New Control() {TextBox3, TextBox5, TextBox6, TextBox17, Fecha1, Fecha4, Fecha5}
            c.Enabled = True
        Next
    End Sub

    Private Sub Limpiar()
        LimpiarDatabinds()
        For Each t As TextBox In New TextBox() {TextBox1, TextBox3, TextBox5, TextBox6, TextBox9, TextBox17}
            t.Text = ""
            t.Tag = 0
        Next
        Textbox4.Text = ""
        Textbox4.Tag = 0
        For Each m As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda7, TxtMoneda8, TxtMoneda9, TxtMoneda12}
            m.Text = ""
        Next
        Label13.Text = ""
        Label20.Text = ""
        Label21.Text = ""
        Label31.Text = ""
        Fecha4.ResetText()
        Fecha5.ResetText()
        Fecha1.Text = Today
        TextBox17.Text = Funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        TextBox17.Tag = SucCodigo
        Label31.Text = Funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        detPlanilla.Rows.Clear()
    End Sub

    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo = SentPlanilla.DsRecorrerCodigo(EmpCodigo)
            CargarDatos = False
        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        DeshabilitarBotones()
        Limpiar()
        MonedaPredeterminada()
        TextBox3.Focus()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        If Val(TextBox3.Tag) = 0 Or Textbox4.Text.Trim = "" Then
            Mensajes("Ingrese un Comprobante con número")
            TextBox3.Focus()
            Exit Sub
        End If
        If Fecha1.FechaCadena = "" Then
            Mensajes("Ingrese la Fecha")
            Fecha1.Focus()
            Exit Sub
        End If
        If Val(TextBox6.Tag) = 0 Then
            Mensajes("Ingrese una Moneda")
            TextBox6.Focus()
            Exit Sub
        End If
        If detPlanilla.Rows.Count = 0 Then
            Mensajes("Genere el detalle de facturas de la planilla")
            cmdGenerar.Focus()
            Exit Sub
        End If
        MakeTotales()
        Dim codigo As Long = SentPlanilla.Insertar(UsuCodigo, EmpCodigo, Val(TextBox6.Tag), Val(TextBox3.Tag), Val(TextBox5.Tag), Textbox4.Text.Trim, Fecha1.FechaCadena, _
            TxtMoneda1.Text, TxtMoneda2.Text, TxtMoneda12.Text, TxtMoneda8.Text, TxtMoneda9.Text, Val(TextBox17.Tag), IpMaquina, detPlanilla)
        If codigo = 0 Then
            Mensajes("El registro no se ha guardado")
            Exit Sub
        End If
        Mensajes("Registro guardado correctamente")
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        AsignarDataBindsBuscar(codigo)
        cmdNuevo.Focus()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Limpiar()
        HabilitarBotones()
        CargarDatos = True
        Ultimo()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        If Val(Textbox4.Tag) = 0 Then Exit Sub
        Dim f As New frmMensaje
        f.lblMensaje.Text = "¿Está seguro de eliminar esta planilla?"
        f.ShowDialog()
        If f.DialogResult = Windows.Forms.DialogResult.Yes Then
            If SentPlanilla.Eliminar(CStr(Val(Textbox4.Tag))) Then
                Limpiar()
                CargarDatos = True
                Ultimo()
                Mensajes("Registro Eliminado")
            Else
                Mensajes("Registro no fue Eliminado")
            End If
        End If
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        BuscarPlanilla()
    End Sub

    Private Sub Borrar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Borrar2.Click
        ' Quita del detalle la línea elegida en la grilla.
        If cmdGrabar.Enabled = False Or Linea < 1 Or Linea > detPlanilla.Rows.Count Then Exit Sub
        detPlanilla.Rows.RemoveAt(Linea - 1)
        MakeTotales()
        agregarNuevoDetalle()
    End Sub

    Private Sub txtFocus_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFocus.GotFocus
        cmdNuevo.Focus()
    End Sub

    Private Sub LimpiarDatabinds()
        For Each c As Control In New Control() {Textbox4, TextBox3, Label20, TextBox5, Label13, TextBox6, Label21, TextBox17, Label31, Fecha1, TxtMoneda1, TxtMoneda2, TxtMoneda8, TxtMoneda9, TxtMoneda12}
            c.DataBindings.Clear()
        Next
    End Sub

    Private Sub AsignarDataBinds()
        If dtCodigo.Rows.Count = 0 Then
            Limpiar()
            Exit Sub
        End If
        Dim codigo As Long = CLng(dtCodigo.Rows(Me.BindingContext(dtCodigo).Position).Item("CODPLANILLA"))
        AsignarDataBindsBuscar(codigo)
    End Sub

    ''' <summary>Muestra la planilla de código parametro con su detalle.</summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion = SentPlanilla.DsRecorrerDescripcion(parametro)
        If dtDescripcion.Rows.Count = 0 Then Exit Sub
        Dim fila As DataRow = dtDescripcion.Rows(0)
        Textbox4.Tag = fila("CODPLANILLA")
        Textbox4.Text = fila("NUMPLANILLA") & ""
        TextBox3.Tag = fila("CODCOMPROBANTE")
        TextBox3.Text = fila("NUMTIPOCOMPRO") & ""
        Label20.Text = fila("DESCOMPROBANTE") & ""
        TextBox5.Tag = fila("CODPROVEEDOR")
        TextBox5.Text = fila("NUMPROVEEDOR") & ""
        Label13.Text = RTrim(fila("PROVEEDOR") & "")
        TextBox6.Tag = fila("CODMONEDA")
        TextBox6.Text = fila("NUMMONEDA") & ""
        Label21.Text = fila("DESMONEDA") & ""
        TextBox17.Tag = fila("CODSUCURSAL")
        TextBox17.Text = fila("NUMSUCURSAL") & ""
        Label31.Text = fila("DESSUCURSAL") & ""
        Fecha1.Text = fila("FECHAPLANILLA") & ""
        DecimalMoneda()
        DecimalCotizacion()
        TxtMoneda1.Text = fila("COTIZACION1") & ""
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.Text = fila("COTIZACION2") & ""
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)

        ' Detalle guardado de la planilla (solo se muestra: la lectura no trae el código de la compra).
        NuevoDetalle()
        dr = SentPlanilla.CargarDetalle(parametro)
        Try
            While Not dr Is Nothing AndAlso dr.Read()
                AgregarFila("", dr("CODCLIENTE"), dr("NROSOCIO") & "", dr("SOCIO") & "", dr("NROORDEN") & "", dr("NUMEROCUOTA"), dr("VENCIMIENTO") & "", _
                            CDec(dr("IMPORTECUOTA")), CDec(dr("COMISION")), CDec(dr("IMPORTECOMISION")))
            End While
        Finally
            If Not dr Is Nothing Then dr.Close()
        End Try
        MakeDataStyle()
        dgDetalle.DataSource = detPlanilla
        MakeTotales()
    End Sub

    ''' <summary>Condición de las facturas pendientes: la casa comercial y el rango de vencimientos.</summary>
    Private Sub ArmarCondicion()
        condicion = " AND C.CODPROVEEDOR = " & CLng(Val(TextBox5.Tag))
        If Fecha4.FechaCadena <> "" Then
            condicion = condicion & " AND FP.FECHAVCTO >= CONVERT(DATETIME, '" & Fecha4.FechaDate.ToString("dd/MM/yyyy") & "', 103)"
        End If
        If Fecha5.FechaCadena <> "" Then
            condicion = condicion & " AND FP.FECHAVCTO <= CONVERT(DATETIME, '" & Fecha5.FechaDate.ToString("dd/MM/yyyy") & "', 103)"
        End If
    End Sub

    ''' <summary>Llena el detalle con las cuotas pendientes de las facturas de compra que cumplen la condición.</summary>
    Private Sub CargarDetalleFacturas()
        Dim facturas As DataTable = SentPlanilla.DtCargarDetalleComprobante(EmpCodigo, condicion)
        NuevoDetalle()
        For Each f As DataRow In facturas.Rows
            Dim saldo As Decimal = CDec(f("SALDOCUOTA"))
            Dim porcentaje As Decimal = CDec(IIf(IsDBNull(f("COMISION")), 0, f("COMISION")))
            AgregarFila(f("CODCOMPRA"), f("CODCLIENTE"), f("NROSOCIO") & "", f("SOCIO") & "", f("NROORDEN") & "", f("NUMEROCUOTA"), f("VENCIMIENTO") & "", _
                        saldo, porcentaje, Math.Round(saldo * porcentaje / 100, Candecimales))
        Next
        MakeDataStyle()
        dgDetalle.DataSource = detPlanilla
        MakeTotales()
    End Sub

    Private Sub AgregarFila(ByVal codCompra As Object, ByVal codCliente As Object, ByVal nroSocio As String, ByVal socio As String, ByVal nroOrden As String, _
                            ByVal nroCuota As Object, ByVal vencimiento As String, ByVal importe As Decimal, ByVal porcentaje As Decimal, ByVal comision As Decimal)
        Dim fila As DataRow = detPlanilla.NewRow()
        fila("Codcompra") = codCompra
        fila("codcliente") = codCliente
        fila("NroSocio") = nroSocio
        fila("Socio") = socio
        fila("NroOrden") = nroOrden
        fila("NroCuota") = nroCuota
        fila("Vencimiento") = vencimiento
        fila("Comision") = FormatNumber(porcentaje, 2)
        fila("ImporteCuota") = FormatNumber(importe, Candecimales)
        fila("TotalComision") = FormatNumber(comision, Candecimales)
        fila("Totalneto") = FormatNumber(importe, Candecimales)
        detPlanilla.Rows.Add(fila)
    End Sub

    ''' <summary>Crea la tabla vacía del detalle (las columnas que graba SentPlanilla.Insertar y que suma MakeTotales).</summary>
    Private Sub NuevoDetalle()
        detPlanilla = New DataTable("detPlanilla")
        For Each nombre As String In New String() {"Codcompra", "codcliente", "NroSocio", "Socio", "NroOrden", "NroCuota", "Vencimiento", "Comision", "ImporteCuota", "TotalComision", "Totalneto"}
            detPlanilla.Columns.Add(nombre, GetType(String))
        Next
    End Sub

    Private Sub MakeDataStyle()
        Dim ts As New DataGridTableStyle
        ts.MappingName = "detPlanilla"
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True
        For Each col As String() In New String()() {New String() {"NroSocio", "N° Soc.", "60"}, New String() {"Socio", "Socio", "200"}, New String() {"NroOrden", "Orden", "80"}, _
                New String() {"NroCuota", "Cuota", "50"}, New String() {"Vencimiento", "Vencimiento", "80"}, New String() {"ImporteCuota", "Importe Cuota", "100"}, _
                New String() {"Comision", "%Comis.", "60"}, New String() {"TotalComision", "Comisión", "100"}}
            Dim c As New DataGridTextBoxColumn()
            c.MappingName = col(0)
            c.HeaderText = col(1)
            c.Width = CInt(col(2))
            ts.GridColumnStyles.Add(c)
        Next
        ts.SelectionBackColor = System.Drawing.Color.SteelBlue
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(ts)
    End Sub

    ''' <summary>Pasa la línea Linea del detalle a los campos de edición.</summary>
    Private Sub CargarLinea()
        If Linea < 1 Or Linea > detPlanilla.Rows.Count Then Exit Sub
        Dim fila As DataRow = detPlanilla.Rows(Linea - 1)
        TextBox1.Text = fila("NroSocio")
        TextBox9.Text = fila("NroOrden")
        TxtMoneda3.Text = fila("NroCuota")
        TxtMoneda4.Text = fila("Comision")
        TxtMoneda5.Text = fila("ImporteCuota")
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.Text = fila("TotalComision")
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.Text = fila("ImporteCuota")
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        EstadoDetalle = 2
    End Sub

    ''' <summary>Aplica el importe a pagar (IMPORTEPAGO) a la línea cargada del detalle, con su comisión.</summary>
    Private Sub MakeDataSet()
        If EstadoDetalle = 2 And Linea >= 1 And Linea <= detPlanilla.Rows.Count Then
            Dim fila As DataRow = detPlanilla.Rows(Linea - 1)
            fila("ImporteCuota") = FormatNumber(IMPORTEPAGO, Candecimales)
            fila("Totalneto") = fila("ImporteCuota")
            fila("TotalComision") = FormatNumber(Math.Round(IMPORTEPAGO * CDec(fila("Comision")) / 100, Candecimales), Candecimales)
        End If
    End Sub

    ''' <summary>Deja los campos de edición de la línea vacíos.</summary>
    Private Sub agregarNuevoDetalle()
        EstadoDetalle = 0
        Linea = 0
        TextBox1.Text = ""
        TextBox9.Text = ""
        For Each m As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda7}
            m.Text = ""
        Next
    End Sub

    ''' <summary>Enter pasa al campo siguiente; "*" abre el buscador del comprobante, la moneda o la sucursal.</summary>
    Private Sub Campos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress, TextBox17.KeyPress, _
            TextBox3.KeyPress, TextBox6.KeyPress, TxtMoneda1.KeyPress, TxtMoneda2.KeyPress, TxtMoneda6.KeyPress, TxtMoneda7.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            If sender Is TextBox17 Then
                TextBox3.Focus()
            ElseIf sender Is TextBox3 Then
                Fecha1.Focus()
            ElseIf sender Is Fecha1 Then
                TextBox6.Focus()
            ElseIf sender Is TextBox6 Then
                TxtMoneda1.Focus()
            ElseIf sender Is TxtMoneda1 Then
                TxtMoneda2.Focus()
            ElseIf sender Is TxtMoneda2 Then
                TextBox5.Focus()
            ElseIf sender Is TxtMoneda6 Then
                TxtMoneda7.Focus()
            Else
                Volcar2.Focus()
            End If
        ElseIf e.KeyChar = "*" And (sender Is TextBox3 Or sender Is TextBox6 Or sender Is TextBox17) Then
            e.Handled = True
            Dim caja As TextBox = sender
            If caja Is TextBox3 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            ElseIf caja Is TextBox6 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            Else
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            End If
            If campo_clave_tablas <> "0" Then
                caja.Tag = campo_clave_tablas
                caja.Text = campo_numero_tablas
            End If
        End If
    End Sub

    Private Sub Campos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown, TextBox6.KeyDown, TxtMoneda1.KeyDown, TxtMoneda2.KeyDown
        Dim orden() As Control = {TextBox17, TextBox3, Fecha1, TextBox6, TxtMoneda1, TxtMoneda2, TextBox5}
        Dim i As Integer = Array.IndexOf(orden, sender)
        If e.KeyCode = Keys.Up And i > 0 Then
            orden(i - 1).Focus()
        ElseIf e.KeyCode = Keys.Down And i < orden.Length - 1 Then
            orden(i + 1).Focus()
        End If
    End Sub

    Private Sub Volcar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar2.Click
        ' Sólo con una línea cargada; su importe no pasa en blanco (como en TxtMoneda7_Validated).
        If EstadoDetalle <> 2 Then Exit Sub
        If TxtMoneda7.Text.Trim = "" Then
            Mensaje("Introduzca un valor")
            TxtMoneda7.Focus()
            Exit Sub
        End If
        AgregarDetalle()
    End Sub

End Class
End Namespace
