Imports System.Data.SqlClient
Imports Funcion.Funcion
Imports sentUsuarios
Imports sentSucursal
Imports sentMonedas
Imports sentCotizaciones
Imports SentTipoComprobante
Imports SentRangoComprobante
Imports SentRangoComprobanteDetalle
Imports SentCobrador
Imports SentCliente
Imports Reportes
Imports SentPrestamo
Imports sentSolicitudPrestamo
Imports SentCobro
Imports SentEmpresa
Imports sentFirmasAsociacion
Imports SentEstadoPrestamo
Imports SentTipoPrestamo
Imports SentModulos
Imports SentVentas
Imports SentProiveedor
Namespace Prestamos
Partial Public Class OrdenPago
    Inherits System.Windows.Forms.Form
    Private sentOrdenPago As New Global.SentOrdenPago.SentOrdenPago
    Dim sentFuncion As New Funcion.Funcion
    Dim dtOrden As DataTable
    Dim dsMoverVentas As New DataSet
    Dim ultimoo As String = ""
    Dim Timbrado As String = ""
    Dim numVenta As String = ""
    Dim ultimoNro As String = ""
    Dim dtCodigo As New DataTable
    Dim CargarDatos As Boolean = True

    Private Sub OrdenPago_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        AsignarEventos(Me)
        HabilitarBotones()
        VerificarDatos()
    End Sub

    ''' <summary>
    ''' Empties the boxes (the designer leaves each box's name as its text) and the codes their Tags
    ''' hold; TextBox1.Tag 0 is "no order shown". The cash desk labels the menu filled stay.
    ''' </summary>
    Private Sub Limpiar()
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is TextBox Then ctl.Text = "" : ctl.Tag = 0
        Next
        Label8.Text = "" : Label9.Text = "" : Label15.Text = ""
        ultimoo = ""
    End Sub

    Private Sub HabilitarBotones()
        For Each b As Button In New Button() {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo, cmdReporte}
            b.Enabled = True
        Next
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        TextBox11.Enabled = True
    End Sub

    ''' <summary>While an order is made or modified only Grabar and Cancelar stay enabled.</summary>
    Private Sub DeshabilitarBotones()
        For Each b As Button In New Button() {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo, cmdReporte}
            b.Enabled = False
        Next
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
    End Sub

    ''' <summary>
    ''' The company's order numbers (SentOrdenPago.DsRecorrerCodigo) are read again only after a
    ''' save, a delete or Cancelar set CargarDatos; the first of them is then shown.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo = sentOrdenPago.DsRecorrerCodigo(EmpCodigo).Tables(0)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>Shows the order at the list's current position.</summary>
    Private Sub AsignarDataBinds()
        Dim lista As BindingManagerBase = BindingContext(dtCodigo)
        MostrarOrden(If(lista.Count = 0, 0, CLng(CType(lista.Current, DataRowView)("NROORDEN"))))
    End Sub

    ''' <summary>
    ''' Shows one order as SentOrdenPago.DsRecorrerDescripcion gives it: its sheet, supplier, date,
    ''' currency and rates, amount, concept and the invoice made with it. TextBox1.Tag keeps its
    ''' number, which Modificar and Eliminar act on.
    ''' </summary>
    Private Sub MostrarOrden(ByVal nroOrden As Long)
        Limpiar()
        Dim dt As DataTable = sentOrdenPago.DsRecorrerDescripcion(nroOrden, EmpCodigo).Tables(0)
        If dt.Rows.Count = 0 Then Exit Sub
        Dim r As DataRow = dt.Rows(0)
        TextBox1.Tag = r("NROORDEN") : TextBox1.Text = "" & r("NROORDEN")
        TextBox2.Tag = r("CODSUCURSAL") : TextBox2.Text = "" & r("NUMSUCURSAL") : Label8.Text = "" & r("DESSUCURSAL")
        TextBox11.Tag = r("CODPLANILLA") : TextBox11.Text = "" & r("NUMPLANILLA")
        TextBox3.Tag = r("CODPROVEEDOR") : TextBox3.Text = "" & r("NUMPROVEEDOR") : Label9.Text = "" & r("PROVEEDOR")
        Fecha1.Text = "" & r("FECORDEN")
        TextBox8.Tag = r("CODMONEDA") : TextBox8.Text = "" & r("NUMMONEDA") : Label15.Text = "" & r("DESMONEDA")
        TxtMoneda1.TextoSQL("" & r("COTIZACION1"))
        TxtMoneda2.TextoSQL("" & r("COTIZACION2"))
        TxtMoneda3.TextoSQL("" & r("IMPORTE"))
        TextBox9.Text = "" & r("CONCEPTO")
        TextBox12.Text = "" & r("NROFACTURA")
        TxtMoneda4.TextoSQL("" & r("MONTOFACTURA"))
        TextBox13.Text = "" & r("DESFACTURA")
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        DeshabilitarBotones()
        Limpiar()
        TextBox11.Focus()
    End Sub

    ''' <summary>The order's sheet stays: SentOrdenPago.Modificar rewrites the rest of the order.</summary>
    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        If Val(TextBox1.Tag) = 0 Then Exit Sub
        DeshabilitarBotones()
        TextBox11.Enabled = False
        cmdGrabar.Text = "&Grabar Mod."
        Fecha1.Focus()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        cmdGrabar.Text = "&Grabar"
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
    End Sub

    ''' <summary>
    ''' Deletes the order shown with the receipt and the sale it made, found by the order's number
    ''' as DsRecorrerDescripcion finds its invoice.
    ''' </summary>
    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        If Val(TextBox1.Tag) = 0 Then Exit Sub
        Dim m As New frmMensaje
        m.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
        m.ShowDialog()
        If m.DialogResult <> DialogResult.Yes Then Exit Sub
        Dim nro As Long = CLng(Val(TextBox1.Tag))
        Dim venta As String = sentFuncion.Descripcion_Tabla("CODVENTA", "PRESTAMOVENTAS", "NROORDEN", nro, EmpCodigo)
        Dim ingreso As String = sentFuncion.Descripcion_Tabla("CODINGRESO", "PRESTAMOVENTAS", "NROORDEN", nro, EmpCodigo)
        If sentOrdenPago.Eliminar(nro, SucCodigo, CLng(Val(TextBox3.Tag)), Fecha1.FechaCadena, CLng(Val(TextBox8.Tag)), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase,
                TxtMoneda3.TxtMonedaBase, TextBox9.Text, EmpCodigo, UsuCodigo, CLng(Val(venta)), CLng(Val(ingreso))) Then
            CargarDatos = True
            VerificarDatos()
            Mensaje("Registro Eliminado", Nothing)
        Else
            Mensaje("Registro no fue Eliminado", Nothing)
        End If
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        VerificarDatos()
        BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        VerificarDatos()
        BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        VerificarDatos()
        BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        VerificarDatos()
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>Picks an order by its number or its supplier and shows it; the list's position stays.</summary>
    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar_Tabla("ORDENPAGO O INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR", "RTRIM(P.APELLIDO)", "O.NROORDEN", "O.NROORDEN", "Buscar Orden de Pago",
            "O.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), O.FECORDEN, 103)", "Fecha", "", "", "", "", "", "", "")
        If Val(Campo_clave_tablas) <> 0 Then MostrarOrden(CLng(Val(Campo_clave_tablas)))
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox1.Focus()
            Case Keys.Down : TextBox11.Focus()
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox2.Focus()
            Case Keys.Down : Fecha1.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox3.Focus()
            Case Keys.Down : TextBox8.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox4.Focus()
            Case Keys.Down : TextBox6.Focus()
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Up : TextBox5.Focus()
            Case Keys.Down : TxtMoneda1.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox8.Focus()
            Case Keys.Down : TxtMoneda2.Focus()
        End Select
    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(sentFuncion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "NROORDEN", "ORDENPAGO", "NROORDEN", CStr(EmpCodigo)), Nothing)
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label8, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", CStr(EmpCodigo)), Nothing)
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label9, "CODPROVEEDOR", "PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "NUMPROVEEDOR", CStr(EmpCodigo)), Nothing)

    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text.Length <> 0 Then
            If Not IsDate(TextBox4.Text) Then 'convierte y valida una fecha
                Mensaje("No ha ingresado una fecha correcta", Nothing)
                TextBox4.Focus()
            End If
        End If
    End Sub
    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        ImprimirOrdenPago()
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label15, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", CStr(EmpCodigo)), Nothing)
        MonedaCotizacion()
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If cmdGrabar.Enabled Then


            If cmdGrabar.Text = "&Grabar" Then
                Dim codComprobante, codProveedor, existeCompro As Long
                If TextBox6.TextLength = 0 Then Exit Sub
                If TextBox5.Text.Trim = "" Then
                    Mensaje("Ingrese el Tipo de Comprobante", Nothing)
                    TextBox5.Focus()
                    Exit Sub
                ElseIf TextBox6.Text.Trim = "" Then
                    Mensaje("Ingrese Numero de Comprobante", Nothing)
                    TextBox6.Focus()
                    Exit Sub
                Else
                    codComprobante = TextBox5.Tag
                    codProveedor = TextBox3.Tag
                    existeCompro = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox6.Text.Trim, EmpCodigo.ToString & " AND CODCOMPROBANTE = " & codComprobante & " AND CODPROVEEDOR = " & codProveedor & "")
                    If sentFuncion.Validar_Tabla("CODCOMPRA", "ORDENPAGO", "CODCOMPRA", CStr(existeCompro), CStr(EmpCodigo)) > 0 Then
                        Mensaje("Ya existe una Orden de Compra para este Comprobante", Nothing)
                        TextBox6.Focus()
                        Exit Sub
                    ElseIf existeCompro = 0 Then
                        Mensaje("Comprobante de Compras no Existe", Nothing)
                        TextBox8.Text = ""
                        TxtMoneda1.Text = ""
                        TxtMoneda2.Text = ""
                        TxtMoneda3.Text = ""

                        TextBox8.Enabled = True
                        TxtMoneda1.Enabled = True
                        TxtMoneda2.Enabled = True
                        TxtMoneda3.Enabled = True
                        TextBox6.Focus()
                    Else
                        ExisteComprobanteCompra(existeCompro)
                        TextBox7.Enabled = False
                        TextBox8.Enabled = False
                        TxtMoneda1.Enabled = False
                        TxtMoneda2.Enabled = False
                        TxtMoneda3.Enabled = False
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub ExisteComprobanteCompra(ByVal existeCompro As Long)
        'LIMPIAR BINDINGCONTEXT
        TextBox8.DataBindings.Clear()
        Label15.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        dsMoverVentas.Dispose()
        dsMoverVentas.Clear()
        dsMoverVentas = CompraComprobante(existeCompro)
        TextBox8.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.NUMMONEDA"))
        TextBox8.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODMONEDA"))
        Label15.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.DESMONEDA"))
        TextBox6.DataBindings.Add(New Binding("Tag", dsMoverVentas, "Table.CODCOMPRA"))
        TextBox7.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.FECHACOMPRA"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.COTIZACION2"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dsMoverVentas, "Table.TOTALCOMPRA"))
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TextBox9.Focus()
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        Dim sCad As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " *"
        If InStr(sCad, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TxtMoneda1.Focus()
            End If
            If keyascii = 42 Then
                Dim dt As New DataSet
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                Me.TextBox8.DataBindings.Clear()
                TextBox8.Tag = Campo_clave_tablas
                dt.Dispose()
                dt.Clear()
                dt = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(Campo_clave_tablas), EmpCodigo)
                TextBox8.DataBindings.Add(New Binding("Text", dt, "Table.NUMCODIGO"))
                Label15.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                e.Handled = True
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            TextBox6.Focus()
        End If
        If keyascii = 42 Then
            Dim dt As New DataSet
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox5.DataBindings.Clear()
            dt.Dispose()
            dt.Clear()
            dt = sentFuncion.DsRecorrerTabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(Campo_clave_tablas), EmpCodigo)
            TextBox5.DataBindings.Add(New Binding("Text", dt, "Table.NUMCODIGO"))
            TextBox5.Text = TextBox5.Text.Trim
            e.Handled = True
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox5, Label10, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", CStr(EmpCodigo)), Nothing)
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        Dim sCad As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(sCad, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                If TextBox6.TextLength > 0 Then
                    TextBox9.Focus()
                Else
                    TextBox8.Focus()
                End If
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        Dim sCad As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(sCad, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                cmdGrabar.Focus()
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            If cmdGrabar.Enabled = True Then TextBox9.Focus()
        End If
    End Sub
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            If cmdGrabar.Enabled Then
                TxtMoneda3.Focus()
            End If
        End If
    End Sub
    Private Sub MonedaCotizacion()
        'Busca si existe una cotizacion para la fecha y la moneda seleccionada
        'y muestra los valores de cotizacion en los controles de cotizacion, no los guarda
        Try
            Dim dt As New DataSet
            dt = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox8.Tag, TextBox4.Text)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()

            rbCotizacion2Venta.DataBindings.Clear()
            rbCotizacion1Compra.DataBindings.Clear()
            rbCotizacion1Venta.DataBindings.Clear()
            rbCotizacion2Compra.DataBindings.Clear()
            TxtMoneda1.DataBindings.Add(New Binding("TEXT", dt, "Table.Cotizacion1Venta"))
            TxtMoneda2.DataBindings.Add(New Binding("TEXT", dt, "Table.Cotizacion2Venta"))
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)

        Catch
        Finally
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox7.Text & " , por favor ingrese una", Nothing)
            End If
        End Try
    End Sub
    ''' <summary>The purchase a payment order is made for: its currency, date, rates and total, as table "Table".</summary>
    Private Function CompraComprobante(ByVal codCompra As Long) As DataSet
        Dim ser As New BD.ABD
        Dim cnn As SqlConnection = ser.Abrir()
        Dim ds As New DataSet
        Try
            Dim cmd As New SqlCommand("SELECT C.CODCOMPRA, C.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " &
                "CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, C.COTIZACION1, C.COTIZACION2, C.TOTALCOMPRA " &
                "FROM COMPRAS C INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA WHERE C.CODCOMPRA = @CODCOMPRA", cnn)
            cmd.Parameters.AddWithValue("@CODCOMPRA", codCompra)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "Table")
        Finally
            ser.Cerrar(cnn)
        End Try
        Return ds
    End Function

    ''' <summary>Shows the payment order: the number in TextBox1, else the order made for the sheet in TextBox11.</summary>
    Private Sub ImprimirOrdenPago()
        Dim condicion As String
        If Val(TextBox1.Text) <> 0 Then
            condicion = " AND O.NROORDEN = " & Val(TextBox1.Text)
        ElseIf Val(TextBox11.Tag) <> 0 Then
            condicion = " AND O.CODPLANILLA = " & Val(TextBox11.Tag)
        Else
            Mensaje("Ingrese el Número de Orden", Nothing)
            Exit Sub
        End If
        Dim sistema As New Funcion.Sistema
        Dim ubicacion As String = sistema.AppPath(False)
        If ubicacion.EndsWith("bin") Then ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
        Ver = New VerInformes
        reporte = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        reporte.SetDataSource(informe.InfOrdenPago(ubicacion & "\DsBalance.xsd", EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, condicion))
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
    ''' <summary>
    ''' Saves the order for the sheet taken in TextBox11, with its receipt and sale (SentOrdenPago.Insertar):
    ''' the receipt number (ultimoo) and sale number (TextBox12) that TextBox11_Validated proposed, the
    ''' cash desk and cashier of the labels the menu filled. After Modificar ("&amp;Grabar Mod.") it
    ''' rewrites the order shown (SentOrdenPago.Modificar). The order saved is shown again.
    ''' </summary>
    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        If Val(TextBox11.Tag) = 0 Then
            Mensaje("Ingrese la Planilla", Nothing)
            TextBox11.Focus()
            Exit Sub
        End If
        Dim nro As Long = CLng(Val(TextBox1.Tag))
        If cmdGrabar.Text = "&Grabar Mod." Then
            If Not sentOrdenPago.Modificar(nro, UsuCodigo, SucCodigo, EmpCodigo, CLng(Val(TextBox3.Tag)), CLng(Val(TextBox8.Tag)), TxtMoneda1.TxtMonedaBase,
                    TxtMoneda2.TxtMonedaBase, Fecha1.FechaCadena, TxtMoneda3.TxtMonedaBase, CStr(Val(TextBox6.Tag)), TextBox9.Text) Then
                Mensaje("Registro No se Modifico", Nothing)
                Exit Sub
            End If
            Mensaje("Registro Modificado", Nothing)
        Else
            nro = sentOrdenPago.Insertar(UsuCodigo, SucCodigo, EmpCodigo, CLng(Val(TextBox11.Tag)), CLng(Val(TextBox3.Tag)), CLng(Val(TextBox8.Tag)),
                TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Fecha1.FechaCadena, TxtMoneda3.Text, CStr(Val(TextBox6.Tag)), TextBox9.Text,
                CLng(Val(Label6.Tag)), CLng(Val(Label7.Tag)), IpMaquina, TextBox12.Text, TxtMoneda4.Text, ultimoo, TextBox13.Text)
            If nro = 0 Then
                Mensaje("El registro no se ha guardado", Nothing)
                Exit Sub
            End If
            Mensaje("Registro guardado correctamente", Nothing)
        End If
        cmdGrabar.Text = "&Grabar"
        HabilitarBotones()
        CargarDatos = True
        MostrarOrden(nro)
    End Sub

    Private Sub DatosOrdenPago(ByVal CODPLANILLA As Long)
        dtOrden = sentOrdenPago.DsRecorrerOrdenPago(CODPLANILLA)
        If dtOrden.Rows.Count <> 0 Then
            TextBox3.Tag = dtOrden.Rows(0).Item("CODPROVEEDOR")
            TextBox3.Text = dtOrden.Rows(0).Item("NUMPROVEEDOR")
            Label9.Text = dtOrden.Rows(0).Item("PROVEEDOR")
            Fecha1.Text = dtOrden.Rows(0).Item("FECHAPLANILLA")
            TextBox8.Tag = dtOrden.Rows(0).Item("CODMONEDA")
            TextBox8.Text = dtOrden.Rows(0).Item("NUMMONEDA")
            TxtMoneda1.TextoSQL(CStr(dtOrden.Rows(0).Item("COTIZACION1")))
            TxtMoneda2.TextoSQL(CStr(dtOrden.Rows(0).Item("COTIZACION2")))
            TxtMoneda3.TextoSQL(CStr(dtOrden.Rows(0).Item("TOTALFACTURAS")))
            TxtMoneda4.TextoSQL(CStr(dtOrden.Rows(0).Item("TOTALCOMISION")))
            TextBox3.Enabled = False
            TextBox12.Enabled = False
            TxtMoneda3.Enabled = False
            TxtMoneda4.Enabled = False
            TextBox9.Focus()
        End If
    End Sub
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda1.Text = rbCotizacion1Compra.Tag
            TxtMoneda1.TextoText(TxtMoneda1.Text)
        End If
    End Sub
    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda1.Text = rbCotizacion1Venta.Tag
            TxtMoneda1.TextoText(TxtMoneda1.Text)
        End If
    End Sub
    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda2.Text = rbCotizacion2Compra.Tag
            TxtMoneda2.TextoText(TxtMoneda2.Text)
        End If
    End Sub
    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        If cmdGrabar.Enabled Then
            TxtMoneda2.Text = rbCotizacion2Venta.Tag
            TxtMoneda2.TextoText(TxtMoneda2.Text)
        End If
    End Sub

    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 13 Then
            TextBox3.Focus()
        End If
        If keyascii = 42 Then
            Buscar_Tabla("PLANILLA P INNER JOIN PROVEEDOR PV ON P.CODPROVEEDOR=PV.CODPROVEEDOR", "(RTRIM(PV.APELLIDO)+'  ' +CAST(P.NUMPLANILLA AS VARCHAR)+'  '+CONVERT(VARCHAR(10), P.FECHAPLANILLA, 103))", _
            "P.CODPLANILLA", "P.NUMPLANILLA", "Buscar Tipo de Comprobante", "P.CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            If (CType(Campo_clave_tablas, Double)) <> 0 Then
                TextBox11.Tag = Campo_clave_tablas
                TextBox11.Text = Campo_numero_tablas
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox11_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyUp
        Select Case e.KeyCode
            Case Keys.Up : TextBox2.Focus()
            Case Keys.Down : TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        Dim cad As String, nro As Integer
        cad = "SELECT ISNULL(MAX(CODPLANILLA),0) AS MAXIMO FROM ORDENPAGO where CODPLANILLA = " & Val(TextBox11.Tag) & ""
        nro = funcion.ExecuteScalar(cad)
        If nro <> 0 Then
            Dim fecha As String
            fecha = funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR(10),FECHAPLANILLA,103)),'') AS FECHA FROM PLANILLA " & vbCrLf & _
            " where CODPLANILLA= " & nro & " ")
            men = "Ya se genero una orden de pago con esta planilla para este proveedor Favor Verifique...."
            MsgBox(men, MsgBoxStyle.Critical, "Planilla")
            TextBox11.Text = ""
            TextBox11.Tag = 0
            TextBox11.Focus()
        Else
            DatosOrdenPago(Val(TextBox11.Tag))
            Dim Punto As String
            Punto = "002"
            Timbrado = "001"
            ultimoNro = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " And CODCOMPROBANTE = 6 AND IP", "002", EmpCodigo)
            numVenta = ultimoNro
            TextBox12.Text = (Val(numVenta) + 1)
            TextBox12.Text = Timbrado & Punto & TextBox12.Text.PadLeft(7, "0"c)
            TextBox9.Text = "PAGOS A CASAS COMERCIALES"
            TextBox13.Text = funcion.ExecuteScalar("SELECT ISNULL(MAX(DESCONCEPTO),'') FROM PRESTAMOCAJACONCEPTO WHERE CODCONCEPTO=16")
            TextBox13.Focus()
            ultimoo = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " And CODCOMPROBANTE = 6 AND IP", "002", EmpCodigo)
            If ultimoo = "" Then
            Else
                ultimoo = Val(ultimoo) + 1
            End If
        End If
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click

    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged

    End Sub

    Private Sub TextBox9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged

    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub
End Class
End Namespace
