Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports Funcion.MdBuscador

Namespace Prestamos
' The parts of the members' cash-in screen (Ingreso ASO: purchase orders, medical insurance,
' membership fee and social events) that its other files call but do not hold: screen set-up,
' navigation, the record actions, the detail and payment tables, and the lookups of its panels.
Partial Public Class IngresoASO
    Inherits System.Windows.Forms.Form

    Private nomImpresora As String = ""
    Private nomImpresoraRecibo As String = ""

#Region " Pantalla "
    Private Sub Texto()
        Me.Text = "Ingreso ASO"
        Label12.Text = ""
        Label23.Text = "Forma de Cobro*"
        Label25.Text = "Moneda*"
        Label27.Text = "Cotización"
        Label28.Text = "Importe"
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"
        ' Conceptos de caja propios del ingreso de socios (los que recorre DsRecorrerCodigo).
        conceptoOrdenCompra = "4"
        conceptoSeguroMedico = "5"
        conceptoCuotaSocial = "6"
        conceptoEventoSocial = "7"
        Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")
    End Sub

    Private Sub Limpiar()
        For Each txt As TextBox In New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, _
                                                  TextBox11, TextBox12, TextBox13, TextBox14, TextBox15, TextBox16}
            txt.Text = ""
            txt.Tag = 0
        Next
        For Each lbl As Label In New Label() {Label4, Label7, Label9, Label12, Label17, Label24, Label26, Label29, Label33, Label34, Label43}
            lbl.Text = ""
        Next
        For Each mon As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda7, TxtMoneda8, _
                                                                           TxtMoneda9, TxtMoneda10, TxtMoneda11, TxtMoneda12, TxtMoneda13, TxtMoneda14, TxtMoneda15, TxtMoneda16, TxtMoneda17}
            mon.TextoSQL(0)
        Next
        Fecha1.ResetText()
        Fecha2.ResetText()
        dtDetalle.Rows.Clear()
        dtFormaCobro.Rows.Clear()
        dtPrestamo.Rows.Clear()
        dtCheque.Rows.Clear()
        lineaDetalle = 0
        lineaCobro = 0
        ingreso = 0
        cobro = 0
        vuelto = 0
        codCliente = 0
        NROORDEN = "" : CODEVENTO = "" : CODSEGURO = "" : NROCUOTA = "" : HASTANROCUOTA = "" : CODPROVEEDOR = "" : CUOTA = "" : NUMEROEVENTO = "" : SALDO_ORDEN = ""
        Panel0.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
        Panel6.Visible = False
        MostrarDataGrid()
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
        cmdImprimir.Enabled = True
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
        cmdImprimir.Enabled = False
    End Sub

    ' Colours, window state and the Nuevo/Último choices of this screen in ElriVo.xml.
    Private Sub Configuraciones()
        Dim archivo As New FileInfo(Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location) & "\ElriVo.xml")
        If Not archivo.Exists Then Exit Sub
        Dim xDoc As New XmlDocument
        xDoc.Load(archivo.FullName)
        For Each nodo As XmlNode In xDoc("configuration")("Usuario")
            If nodo.Name <> "add" Then Continue For
            Dim clave As String = nodo.Attributes.GetNamedItem("key").Value
            Dim valor As String = nodo.Attributes.GetNamedItem("value").Value
            If clave = Name & "Color1" Then TopLeftColor.Color = Color.FromName(valor)
            If clave = Name & "Color2" Then BottomRightColor.Color = Color.FromName(valor)
            If clave = Name & "Nuevo" Then CheckBox1.Checked = Val(valor)
            If clave = Name & "Ultimo" Then CheckBox2.Checked = Val(valor)
        Next
    End Sub

    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim archivo As New FileInfo(Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location) & "\ElriVo.xml")
        If Not archivo.Exists Then Exit Sub
        Dim xDoc As New XmlDocument
        xDoc.Load(archivo.FullName)
        For Each nodo As XmlNode In xDoc("configuration")("Usuario")
            If nodo.Name <> "add" Then Continue For
            Dim clave As String = nodo.Attributes.GetNamedItem("key").Value
            If clave = Name & "Color1" AndAlso Color1 <> "" Then nodo.Attributes.GetNamedItem("value").Value = Color1
            If clave = Name & "Color2" AndAlso Color2 <> "" Then nodo.Attributes.GetNamedItem("value").Value = Color2
            If clave = Name & "Nuevo" Then nodo.Attributes.GetNamedItem("value").Value = IIf(CheckBox1.Checked, "1", "0")
            If clave = Name & "Ultimo" Then nodo.Attributes.GetNamedItem("value").Value = IIf(CheckBox2.Checked, "1", "0")
        Next
        xDoc.Save(archivo.FullName)
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Refresh()
    End Sub

    Private Sub Panel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel0.VisibleChanged, Panel1.VisibleChanged, Panel2.VisibleChanged, Panel3.VisibleChanged
        cmdDetalle.Font = New Font("Microsoft Sans Serif", 8, If(Panel0.Visible, FontStyle.Bold, FontStyle.Regular))
        cmdFormaCobro.Font = New Font("Microsoft Sans Serif", 8, If(Panel1.Visible, FontStyle.Bold, FontStyle.Regular))
        cmdPrestamo.Font = New Font("Microsoft Sans Serif", 8, If(Panel2.Visible, FontStyle.Bold, FontStyle.Regular))
        cmdCheque.Font = New Font("Microsoft Sans Serif", 8, If(Panel3.Visible, FontStyle.Bold, FontStyle.Regular))
    End Sub

    Private Sub cmdPrestamo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrestamo.Click
        Panel2.Visible = True
        Panel0.Visible = False
        Panel1.Visible = False
        Panel3.Visible = False
        MostrarDataGrid()
        cmdPrestamo.Focus()
    End Sub

    Private Sub MonedaPredeterminada()
        Try
            Dim dtMoneda As DataTable = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox3.Tag = dtMoneda.Rows(0).Item("CODMONEDA")
            TextBox3.Text = dtMoneda.Rows(0).Item("NUMMONEDA")
            Label12.Text = dtMoneda.Rows(0).Item("DESMONEDA")
            DecimalMoneda()
            Cotizacion(Val(TextBox3.Tag), TxtMoneda1, TxtMoneda2)
            TextBox7.Tag = TextBox3.Tag
            TextBox7.Text = TextBox3.Text
            Label26.Text = Label12.Text
            DecimalMonedaFormaCobro()
            Cotizacion(Val(TextBox7.Tag), TxtMoneda6, TxtMoneda7)
        Catch
        Finally
            If TextBox3.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una", WinPopup1)
        End Try
    End Sub

    ' The sale rates of a currency on the movement date into two amount boxes.
    Private Sub Cotizacion(ByVal codMoneda As Long, ByVal cot1 As TxtMoneda.TxtMoneda, ByVal cot2 As TxtMoneda.TxtMoneda)
        Try
            Dim ds As DataSet = funcion.Moneda_Cotizacion(EmpCodigo, codMoneda, Fecha1.FechaCadena)
            If ds.Tables("Table").Rows.Count > 0 Then
                cot1.TextoSQL(ds.Tables("Table").Rows(0).Item("Cotizacion1Venta"))
                cot2.TextoSQL(ds.Tables("Table").Rows(0).Item("Cotizacion2Venta"))
            End If
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        End Try
        If Val(cot1.TxtMonedaBase) = 0 Then Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una", WinPopup1)
    End Sub
#End Region

#Region " Navegación "
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo = sentCajaIngresoASO.DsRecorrerCodigo(NumCaja, CodCobrador, UsuNivel, EmpCodigo)
            CargarDatos = False
            If dtCodigo.Rows.Count > 0 Then Mostrar(CLng(dtCodigo.Rows(BindingContext(dtCodigo).Position)("CODINGRESO")))
        End If
    End Sub

    Private Sub Primero()
        Mover(0)
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        Mover(BindingContext(dtCodigo).Position - 1)
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        Mover(BindingContext(dtCodigo).Position + 1)
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Mover(dtCodigo.Rows.Count - 1)
    End Sub

    Private Sub Mover(ByVal posicion As Integer)
        VerificarDatos()
        If dtCodigo.Rows.Count = 0 Then Exit Sub
        BindingContext(dtCodigo).Position = Math.Max(0, posicion)
        Mostrar(CLng(dtCodigo.Rows(BindingContext(dtCodigo).Position)("CODINGRESO")))
    End Sub

    Private Sub Buscar()
        Dim filtro As String = "P.ELIMINADO = 0 AND P.CODINGRESO IN (SELECT D.CODINGRESO FROM PRESTAMOCAJAINGRESODET D WHERE D.CODCONCEPTO IN (4, 5, 6, 7)) AND P.CODCAJA = " & NumCaja
        If UsuNivel <> 1 Then filtro &= " AND P.CODCAJERO = " & CodCobrador
        Buscar_Tabla("PRESTAMOCAJAINGRESOCAB P INNER JOIN TIPOCOMPROBANTE T ON P.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
                     "LEFT OUTER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE", _
                     "ISNULL(LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)), '')", "P.CODINGRESO", _
                     "RTRIM(T.NUMTIPOCOMPRO) + ' ' + CAST(P.NUMINGRESO AS VARCHAR)", "Buscar Ingreso", filtro & " AND P.CODEMPRESA = ", _
                     "", "P.CODINGRESO", "CONVERT(VARCHAR, P.FECHAINGRESO, 103)", "Fecha", "RTRIM(ROUND(P.IMPORTE, 2))", "Importe")
        If Val(Campo_clave_tablas) <> 0 Then Mostrar(CLng(Campo_clave_tablas))
    End Sub

    ' Shows a receipt: its header, detail, payments, cheques and loans.
    Private Sub Mostrar(ByVal codIngreso As Long)
        dtDescripcion = sentCajaIngresoASO.DsRecorrerDescripcion(codIngreso)
        If dtDescripcion.Rows.Count = 0 Then Exit Sub
        Dim fila As DataRow = dtDescripcion.Rows(0)
        TextBox1.Tag = codIngreso
        TextBox1.Text = "" & fila("NUMINGRESO")
        TextBox8.Tag = fila("CODCOMPROBANTE")
        TextBox8.Text = "" & fila("NUMCOMPROBANTE")
        TextBox2.Tag = fila("CODCLIENTE")
        TextBox2.Text = "" & fila("NUMCLIENTE")
        Label4.Text = "" & fila("CLIENTE")
        codCliente = CLng(Val("" & fila("CODCLIENTE")))
        TextBox9.Tag = fila("CODASOCIACION")
        TextBox9.Text = "" & fila("NUMASOCIACION")
        Label33.Text = "" & fila("DESASOCIACION")
        TextBox10.Tag = fila("CODSOCIO")
        TextBox10.Text = "" & fila("NUMSOCIO")
        Label34.Text = "" & fila("DESSOCIO")
        Fecha1.Text = "" & fila("FECHAINGRESO")
        Fecha2.Text = "" & fila("FECHAPROCESO")
        TextBox3.Tag = fila("CODMONEDA")
        TextBox3.Text = "" & fila("NUMMONEDA")
        Label12.Text = "" & fila("DESMONEDA")
        DecimalMoneda()
        TxtMoneda1.TextoSQL(fila("COTIZACION1"))
        TxtMoneda2.TextoSQL(fila("COTIZACION2"))
        TxtMoneda3.TextoSQL(fila("IMPORTE"))
        TxtMoneda9.TextoSQL(fila("VUELTOMI"))

        dtDetalle.Rows.Clear()
        lineaDetalle = 0
        For Each det As DataRow In CType(sentCajaIngresoASO.DsRecorrerDetalle(codIngreso), DataTable).Rows
            lineaDetalle += 1
            dtDetalle.Rows.Add(dtDetalle.Rows.Count + 1, lineaDetalle, det("CODCONCEPTO"), det("DESCONCEPTO"), det("CODPRESTAMO"), TextoMonto(det("IMPORTE")), _
                               "" & det("OBSERVACION"), det("NROORDEN"), det("NROCUOTA"), det("HASTANROCUOTA"), det("CODPROVEEDOR"))
        Next
        dtFormaCobro.Rows.Clear()
        lineaCobro = 0
        For Each fc As DataRow In CType(sentCajaIngresoASO.DsRecorrerFormaCobro(codIngreso), DataTable).Rows
            lineaCobro += 1
            dtFormaCobro.Rows.Add(dtFormaCobro.Rows.Count + 1, lineaCobro, fc("CODFORCOBRO"), fc("DESFORCOBRO"), fc("CODMONEDA"), fc("DESMONEDA"), _
                                  TextoMonto(fc("COTIZACION1")), TextoMonto(fc("COTIZACION2")), TextoMonto(fc("IMPORTE")))
        Next
        dtPrestamo.Rows.Clear()
        For Each pr As DataRow In CType(sentCajaIngresoASO.DsRecorrerPrestamo(codIngreso), DataTable).Rows
            dtPrestamo.Rows.Add(dtPrestamo.Rows.Count + 1, pr("CODPRESTAMO"), "" & pr("NUMPRESTAMO"), pr("DESDECUOTA"), pr("HASTACUOTA"), TextoMonto(pr("TOTAL")))
        Next
        CargarCheque()
        Total()
        MostrarDataGrid()
        cmdNuevo.Focus()
    End Sub
#End Region

#Region " Acciones "
    Private Sub Grabar()
        If Val(TextBox2.Tag) = 0 Then
            Mensaje("Ingrese un Socio", WinPopup1)
            TextBox2.Focus()
            Exit Sub
        End If
        If Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese la Fecha de Movimiento", WinPopup1)
            Fecha1.Focus()
            Exit Sub
        End If
        If Fecha2.FechaCadena = "" Then Fecha2.Text = Fecha1.Text
        If Val(TextBox3.Tag) = 0 Then
            Mensaje("Ingrese una Moneda", WinPopup1)
            TextBox3.Focus()
            Exit Sub
        End If
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("Ingrese el Detalle del Ingreso", WinPopup1)
            cmdDetalle.PerformClick()
            Exit Sub
        End If
        Total()
        If dtFormaCobro.Rows.Count = 0 OrElse vuelto < 0 Then
            Mensaje("El Cobro no cubre el Ingreso", WinPopup1)
            cmdFormaCobro.PerformClick()
            Exit Sub
        End If
        If sentCajaCierre.VerificarCierre(NumCaja, EmpCodigo, Fecha1.FechaCadena, "=") = True And UsuNivel <> 1 Then
            Mensaje("Atención.!!! La Caja ya está cerrada para la fecha " & Fecha1.FechaCadena, WinPopup1)
            Exit Sub
        End If

        If cmdGrabar.Text = "&Grabar" Then
            comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
            conceptoCapital = funcion.Descripcion_Tabla("ISNULL(CONCEPTOCAPITAL, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
            conceptoInteres = funcion.Descripcion_Tabla("ISNULL(CONCEPTOINTERES, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
            conceptoMoratorio = funcion.Descripcion_Tabla("ISNULL(CONCEPTOMORATORIO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
            conceptoPunitorio = funcion.Descripcion_Tabla("ISNULL(CONCEPTOPUNITORIO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
            conceptoSeguro = funcion.Descripcion_Tabla("ISNULL(CONCEPTOSEGURO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
            Dim numVenta As String = CStr(Val(funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & Val(comprobanteFactura) & " AND IP", IpMaquina, EmpCodigo)) + 1)
            ' The amounts charged by kind of concept: membership fee, social event, purchase order.
            Dim aporte, evento, orden As Decimal
            For Each fila As DataRow In dtDetalle.Rows
                Select Case CStr(fila("CODCONCEPTO"))
                    Case conceptoCuotaSocial : aporte += Monto(fila("IMPORTE"))
                    Case conceptoEventoSocial : evento += Monto(fila("IMPORTE"))
                    Case conceptoOrdenCompra : orden += Monto(fila("IMPORTE"))
                End Select
            Next
            dtCobro_Aporte = New DataTable
            If sentCajaIngresoASO.Insertar(SucCodigo, NumCaja, CodCobrador, Val(TextBox8.Tag), CStr(Val(TextBox2.Tag)), TextBox1.Text.Trim, Fecha1.FechaCadena, _
                                           Fecha2.FechaCadena, Val(TextBox3.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, _
                                           CStr(Math.Round(vuelto)), canDecimales, dtDetalle, dtFormaCobro, dtPrestamo, dtCheque, UsuCodigo, EmpCodigo, IpMaquina, _
                                           CStr(Val(TextBox9.Tag)), CStr(Val(TextBox10.Tag)), NroSucursal, conceptoCapital, conceptoInteres, conceptoMoratorio, _
                                           conceptoPunitorio, comprobanteFactura, numVenta, "0", Sql(aporte), Sql(evento), Sql(orden), dtCobro_Aporte, _
                                           conceptoSeguro, Texto0(NROORDEN), Texto0(CODEVENTO), CInt(Val(NROCUOTA)), Texto0(CODPROVEEDOR), conceptoOrdenCompra, _
                                           conceptoEventoSocial, conceptoCuotaSocial, conceptoSeguroMedico, Texto0(NUMEROEVENTO), Texto0(SALDO_ORDEN), _
                                           Texto0(CODSEGURO)) = True Then
                Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Mensaje("El registro no se ha guardado", WinPopup1)
                Exit Sub
            End If
        Else
            If sentCajaIngresoASO.Modificar(Val(TextBox1.Tag), SucCodigo, NumCaja, CodCobrador, Val(TextBox8.Tag), CStr(Val(TextBox2.Tag)), TextBox1.Text.Trim, _
                                            Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox3.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, _
                                            TxtMoneda3.TxtMonedaBase, TxtMoneda9.TxtMonedaBase, canDecimales, dtDetalle, dtFormaCobro, dtPrestamo, dtCheque, _
                                            UsuCodigo, EmpCodigo, IpMaquina, CStr(Val(TextBox9.Tag)), CStr(Val(TextBox10.Tag))) = True Then
                Mensaje("Registro Modificado", WinPopup1)
            Else
                Mensaje("Registro No se Modifico", WinPopup1)
                Exit Sub
            End If
        End If
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then cmdGrabar.Text = "&Grabar"
        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            Ultimo()
        End If
    End Sub

    Private Sub Cancelar()
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            Mover(BindingContext(dtCodigo).Position)
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub

    Private Sub Eliminar()
        If Val(TextBox1.Tag) = 0 Then Exit Sub
        If sentCajaCierre.ExisteCierre(NumCaja, EmpCodigo, Fecha1.FechaCadena, UsuNivel) = True Then
            Mensaje("Este Ingreso no puede ser eliminado porque la caja ya fue cerrada!", WinPopup1)
        ElseIf funcion.Validar_Tabla("CODINGRESO", "MOVIASIENTOMOVI", "CODINGRESO", Val(TextBox1.Tag) & "' --", EmpCodigo) <> 0 Then
            Mensaje("Este Ingreso no puede ser eliminado porque ya fue Integrado en Contabilidad", WinPopup1)
        Else
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            msg.ShowDialog()
            If msg.DialogResult = DialogResult.Yes Then
                Dim det As DataRow = If(dtDetalle.Rows.Count > 0, dtDetalle.Rows(0), Nothing)
                Dim orden As String = If(det Is Nothing, "0", Texto0("" & det("NROORDEN")))
                If sentCajaIngresoASO.Eliminar(Val(TextBox1.Tag), TextBox1.Text, Fecha1.FechaCadena, NumCaja, CodCobrador, Val(TextBox8.Tag), Val(TextBox2.Tag), _
                                               Val(TextBox3.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda9.TxtMonedaBase, _
                                               SucCodigo, UsuCodigo, EmpCodigo, orden, Texto0(CODEVENTO), _
                                               If(det Is Nothing, 0, CInt(Val("" & det("NROCUOTA")))), Texto0(NUMEROEVENTO), _
                                               If(det Is Nothing, 0, CInt(Val("" & det("HASTANROCUOTA"))))) = True Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado", WinPopup1)
                Else
                    Mensaje("Registro no fue Eliminado", WinPopup1)
                End If
            End If
            msg.Dispose()
        End If
        cmdNuevo.Focus()
    End Sub

    Private Function Monto(ByVal valor As Object) As Decimal
        If valor Is Nothing OrElse IsDBNull(valor) OrElse Not IsNumeric(valor) Then Return 0
        Return CDec(valor)
    End Function

    Private Function TextoMonto(ByVal valor As Object) As String
        Return FormatNumber(Monto(valor), canDecimales, TriState.True, TriState.False, TriState.True)
    End Function

    ' A number as SQL text (decimal point, no thousands separator).
    Private Function Sql(ByVal valor As Decimal) As String
        Return valor.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ' A code or number kept as text, "0" when there is none.
    Private Function Texto0(ByVal valor As String) As String
        If valor Is Nothing OrElse valor.Trim = "" Then Return "0"
        Return valor.Trim
    End Function

    ' The amount owed (detail), the amount collected (payments, at the receipt's rate) and the change.
    Private Sub Total()
        ingreso = 0
        For Each fila As DataRow In dtDetalle.Rows
            ingreso += Monto(fila("IMPORTE"))
        Next
        TxtMoneda3.TextoSQL(ingreso)
        Label7.Text = TxtMoneda3.Text
        cobro = 0
        Dim cotizacion As Decimal = Monto(TxtMoneda1.Text)
        If cotizacion = 0 Then cotizacion = 1
        For Each fila As DataRow In dtFormaCobro.Rows
            cobro += Monto(fila("IMPORTE")) * Monto(fila("COTIZACION1")) / cotizacion
        Next
        TxtMoneda4.TextoSQL(Math.Round(cobro, canDecimales))
        Label29.Text = TxtMoneda4.Text
        vuelto = cobro - ingreso
        TxtMoneda9.TextoSQL(vuelto)
    End Sub
#End Region

#Region " Tablas y grillas "
    Private Sub MakeTableDetalle()
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Columns.Add("LIN", GetType(System.Int64))
        dtDetalle.Columns.Add("LINEADETALLE", GetType(System.Int64))
        dtDetalle.Columns.Add("CODCONCEPTO", GetType(System.Int64))
        dtDetalle.Columns.Add("CONCEPTO", GetType(System.String))
        dtDetalle.Columns.Add("CODPRESTAMO", GetType(System.Int64))
        dtDetalle.Columns.Add("IMPORTE", GetType(System.String))
        dtDetalle.Columns.Add("OBSERVACION", GetType(System.String))
        dtDetalle.Columns.Add("NROORDEN", GetType(System.String))
        dtDetalle.Columns.Add("NROCUOTA", GetType(System.String))
        dtDetalle.Columns.Add("HASTANROCUOTA", GetType(System.String))
        dtDetalle.Columns.Add("CODPROVEEDOR", GetType(System.String))
    End Sub

    Private Sub MakeTableFormaCobro()
        dtFormaCobro = New DataTable("dtFormaCobro")
        dtFormaCobro.Columns.Add("LIN", GetType(System.Int64))
        dtFormaCobro.Columns.Add("LINEACOBRO", GetType(System.Int64))
        dtFormaCobro.Columns.Add("CODFORCOBRO", GetType(System.Int64))
        dtFormaCobro.Columns.Add("FORMACOBRO", GetType(System.String))
        dtFormaCobro.Columns.Add("CODMONEDA", GetType(System.Int64))
        dtFormaCobro.Columns.Add("MONEDA", GetType(System.String))
        dtFormaCobro.Columns.Add("COTIZACION1", GetType(System.String))
        dtFormaCobro.Columns.Add("COTIZACION2", GetType(System.String))
        dtFormaCobro.Columns.Add("IMPORTE", GetType(System.String))
    End Sub

    Private Sub MakeTablePrestamo()
        dtPrestamo = New DataTable("dtPrestamo")
        dtPrestamo.Columns.Add("LIN", GetType(System.Int64))
        dtPrestamo.Columns.Add("CODPRESTAMO", GetType(System.Int64))
        dtPrestamo.Columns.Add("NUMPRESTAMO", GetType(System.String))
        dtPrestamo.Columns.Add("DESDECUOTA", GetType(System.Int64))
        dtPrestamo.Columns.Add("HASTACUOTA", GetType(System.Int64))
        dtPrestamo.Columns.Add("TOTAL", GetType(System.String))
    End Sub

    Private Sub Estilo(ByVal grilla As DataGrid, ByVal tabla As String, ByVal columnas As String()())
        Dim ts As New DataGridTableStyle
        ts.MappingName = tabla
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True
        For Each col As String() In columnas
            Dim tc As New DataGridTextBoxColumn
            tc.MappingName = col(0)
            tc.HeaderText = col(1)
            tc.Width = CInt(col(2))
            ts.GridColumnStyles.Add(tc)
        Next
        ts.SelectionBackColor = Color.PaleGreen
        ts.BackColor = TopLeftColor.Color
        ts.HeaderBackColor = BottomRightColor.Color
        ts.SelectionForeColor = Color.Black
        grilla.CaptionBackColor = BottomRightColor.Color
        grilla.ReadOnly = True
        grilla.TableStyles.Clear()
        grilla.TableStyles.Add(ts)
    End Sub

    ' Only the visible panel's grid is bound, on its last row.
    Private Sub MostrarDataGrid()
        Mostrar(dgDetalle, dtDetalle, Panel0.Visible, New String()() {New String() {"CONCEPTO", "Concepto", "250"}, New String() {"IMPORTE", "Importe", "100"}, New String() {"OBSERVACION", "Observación", "330"}})
        Mostrar(dgFormaCobro, dtFormaCobro, Panel1.Visible, New String()() {New String() {"FORMACOBRO", "Forma de Cobro", "250"}, New String() {"MONEDA", "Moneda", "150"}, New String() {"COTIZACION1", "Cotización", "100"}, New String() {"IMPORTE", "Importe", "120"}})
        Mostrar(dgPrestamo, dtPrestamo, Panel2.Visible, New String()() {New String() {"NUMPRESTAMO", "Préstamo", "100"}, New String() {"DESDECUOTA", "Desde", "60"}, New String() {"HASTACUOTA", "Hasta", "60"}, New String() {"TOTAL", "Total", "120"}})
        If Panel3.Visible AndAlso dtCheque.Rows.Count > 0 Then
            MakeStyleCheque()
            dgCheque.DataSource = dtCheque
            dgCheque.CurrentCell = New DataGridCell(dtCheque.Rows.Count - 1, 0)
        Else
            dgCheque.TableStyles.Clear()
            dgCheque.DataSource = Nothing
        End If
    End Sub

    Private Sub Mostrar(ByVal grilla As DataGrid, ByVal tabla As DataTable, ByVal visible As Boolean, ByVal columnas As String()())
        If visible AndAlso tabla.Rows.Count > 0 Then
            Estilo(grilla, tabla.TableName, columnas)
            grilla.DataSource = tabla
            grilla.CurrentCell = New DataGridCell(tabla.Rows.Count - 1, 0)
        Else
            grilla.TableStyles.Clear()
            grilla.DataSource = Nothing
        End If
    End Sub
#End Region

#Region " Detalle y Formas de Cobro "
    ' Adds the concept line in TextBox4/TxtMoneda5/TextBox5 with the order, instalments and supplier chosen in its panel.
    Private Sub LinkAgregarDetalle_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregarDetalle.LinkClicked
        If cmdGrabar.Enabled = False Then Exit Sub
        If Val(TextBox4.Tag) = 0 Or TextBox4.Text = "" Then
            Mensaje("Ingrese un Concepto", WinPopup1)
            TextBox4.Focus()
            Exit Sub
        End If
        If Monto(TxtMoneda5.Text) <= 0 Then
            Mensaje("Ingrese un Importe", WinPopup1)
            TxtMoneda5.Focus()
            Exit Sub
        End If
        lineaDetalle += 1
        dtDetalle.Rows.Add(dtDetalle.Rows.Count + 1, lineaDetalle, Val(TextBox4.Tag), Label17.Text, 0, TxtMoneda5.Text, TextBox5.Text, _
                           Texto0(NROORDEN), Texto0(NROCUOTA), Texto0(HASTANROCUOTA), Texto0(CODPROVEEDOR))
        TextBox4.Text = ""
        TextBox4.Tag = 0
        Label17.Text = ""
        TxtMoneda5.TextoSQL(0)
        TextBox5.Text = ""
        Total()
        MostrarDataGrid()
        TextBox4.Focus()
    End Sub

    Private Sub LinkEliminarDetalle_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminarDetalle.LinkClicked
        If cmdGrabar.Enabled = False OrElse dgDetalle.CurrentRowIndex < 0 OrElse dtDetalle.Rows.Count = 0 Then Exit Sub
        dtDetalle.Rows.RemoveAt(dgDetalle.CurrentRowIndex)
        For j As Integer = 0 To dtDetalle.Rows.Count - 1
            dtDetalle.Rows(j)("LIN") = j + 1
        Next
        Total()
        MostrarDataGrid()
    End Sub

    ' Adds the form of payment; a cheque (NUMFORCOBRO CHE) asks for its data.
    Private Sub LinkAgregarFormaCobro_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregarFormaCobro.LinkClicked
        If cmdGrabar.Enabled = False Then Exit Sub
        If Val(TextBox6.Tag) = 0 Or TextBox6.Text = "" Then
            Mensaje("Ingrese una Forma de Cobro", WinPopup1)
            TextBox6.Focus()
            Exit Sub
        End If
        If Val(TextBox7.Tag) = 0 Then
            Mensaje("Ingrese una Moneda", WinPopup1)
            TextBox7.Focus()
            Exit Sub
        End If
        If Monto(TxtMoneda8.Text) <= 0 Then
            Mensaje("Ingrese un Importe", WinPopup1)
            TxtMoneda8.Focus()
            Exit Sub
        End If
        lineaCobro += 1
        If TextBox6.Text.Trim.ToUpper = "CHE" Then
            Dim cheque As New IngresoCheque
            cheque.modificar = 0
            cheque.dt = dtCheque
            cheque.monedaCheque = Val(TextBox7.Tag)
            cheque.importeCheque = TxtMoneda8.Text
            If cheque.ShowDialog() <> DialogResult.OK Then
                lineaCobro -= 1
                cheque.Dispose()
                Exit Sub
            End If
            MakeDatasetCheque(lineaCobro, CLng(Val(cheque.TextBox1.Tag)), cheque.Label4.Text, cheque.TextBox2.Text, cheque.TextBox3.Text, _
                              cheque.Fecha1.FechaCadena, CLng(Val(cheque.TextBox2.Tag)), cheque.Tesoreria)
            cheque.Dispose()
        End If
        dtFormaCobro.Rows.Add(dtFormaCobro.Rows.Count + 1, lineaCobro, Val(TextBox6.Tag), Label24.Text, Val(TextBox7.Tag), Label26.Text, _
                              TxtMoneda6.Text, TxtMoneda7.Text, TxtMoneda8.Text)
        TextBox6.Text = ""
        TextBox6.Tag = 0
        Label24.Text = ""
        TxtMoneda8.TextoSQL(0)
        Total()
        MostrarDataGrid()
        TextBox6.Focus()
    End Sub

    Private Sub LinkEliminarFormaCobro_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminarFormaCobro.LinkClicked
        If cmdGrabar.Enabled = False OrElse dgFormaCobro.CurrentRowIndex < 0 OrElse dtFormaCobro.Rows.Count = 0 Then Exit Sub
        EliminarCheque(CInt(dtFormaCobro.Rows(dgFormaCobro.CurrentRowIndex)("LINEACOBRO")))
        dtFormaCobro.Rows.RemoveAt(dgFormaCobro.CurrentRowIndex)
        For j As Integer = 0 To dtFormaCobro.Rows.Count - 1
            dtFormaCobro.Rows(j)("LIN") = j + 1
        Next
        Total()
        MostrarDataGrid()
    End Sub

    Private Sub TxtMoneda8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda8.KeyDown
        If e.KeyCode = Keys.Up Then TxtMoneda6.Focus() : e.Handled = True
    End Sub

    ' Enter adds the form of payment.
    Private Sub TxtMoneda8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda8.KeyPress
        If e.KeyChar = Chr(13) Then
            LinkAgregarFormaCobro_LinkClicked(LinkAgregarFormaCobro, Nothing)
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda9.TextChanged
        Label9.Text = TxtMoneda9.Text
    End Sub
#End Region

#Region " Cabecera y paneles "
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label4, "CODCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "NUMCLIENTE", CStr(EmpCodigo)), WinPopup1)
        codCliente = CLng(Val(TextBox2.Tag))
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label12, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", CStr(EmpCodigo)), WinPopup1)
        If cmdGrabar.Enabled AndAlso Val(TextBox3.Tag) <> 0 Then
            DecimalMoneda()
            Cotizacion(Val(TextBox3.Tag), TxtMoneda1, TxtMoneda2)
        End If
    End Sub

    ' The concept opens the panel that gives its amount: purchase order, insurance or social event.
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label17, "CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "ASO = 1 AND NUMCONCEPTO", CStr(EmpCodigo)), WinPopup1)
        If cmdGrabar.Enabled = False OrElse Val(TextBox4.Tag) = 0 Then Exit Sub
        If Val(TextBox2.Tag) = 0 Then
            Mensaje("Ingrese un Socio", WinPopup1)
            TextBox2.Focus()
            Exit Sub
        End If
        Select Case CStr(TextBox4.Tag)
            Case conceptoOrdenCompra
                Panel4.Visible = True
                Panel4.BringToFront()
                TextBox12.Focus()
            Case conceptoSeguroMedico
                Panel5.Visible = True
                Panel5.BringToFront()
                TextBox14.Focus()
            Case conceptoEventoSocial
                Panel6.Visible = True
                Panel6.BringToFront()
                TextBox15.Focus()
            Case conceptoCuotaSocial
                dtImporte_cuota = sentCajaIngresoASO.DsImporte_Cuota(Val(TextBox2.Tag))
                TextBox11.Text = CStr(dtImporte_cuota.Rows.Count)
                Dim saldo As Decimal
                For Each fila As DataRow In dtImporte_cuota.Rows
                    saldo += Monto(fila("Saldo"))
                Next
                TxtMoneda10.TextoSQL(saldo)
                TxtMoneda5.TextoSQL(saldo)
        End Select
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label24, "CODFORCOBRO", "TIPOFORMACOBRO", "DESFORCOBRO", "NUMFORCOBRO", CStr(EmpCodigo)), WinPopup1)
        If cmdGrabar.Enabled AndAlso TextBox6.Text <> "" AndAlso Monto(TxtMoneda8.Text) = 0 AndAlso vuelto < 0 Then
            TxtMoneda8.TextoSQL(Math.Round(-vuelto * Monto(TxtMoneda1.Text) / IIf(Monto(TxtMoneda6.Text) = 0, 1, Monto(TxtMoneda6.Text)), TxtMoneda8.TxtMonedaDecimales))
        End If
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label26, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", CStr(EmpCodigo)), WinPopup1)
        If cmdGrabar.Enabled AndAlso Val(TextBox7.Tag) <> 0 Then
            DecimalMonedaFormaCobro()
            Cotizacion(Val(TextBox7.Tag), TxtMoneda6, TxtMoneda7)
        End If
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Down Then TextBox1.Focus() : e.Handled = True
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        If e.KeyChar = Chr(13) Then TextBox1.Focus() : e.Handled = True
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label31, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", CStr(EmpCodigo)), WinPopup1)
        Label31.Text = "Comprobante"
        If cmdGrabar.Enabled AndAlso Val(TextBox8.Tag) <> 0 AndAlso cmdGrabar.Text = "&Grabar" Then
            TextBox1.Text = CStr(Val(sentCajaIngresoASO.UltimoNumero(SucCodigo, IpMaquina, Val(TextBox8.Tag), EmpCodigo)) + 1)
        End If
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        If e.KeyCode = Keys.Up Then TextBox2.Focus() : e.Handled = True
        If e.KeyCode = Keys.Down Then TextBox10.Focus() : e.Handled = True
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        If e.KeyChar = Chr(13) Then TextBox10.Focus() : e.Handled = True
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox9, Label33, "CODASOCIACION", "ASOCIACION", "DESCRIPCION", "NUMASOCIACION", CStr(EmpCodigo)), WinPopup1)
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        If e.KeyCode = Keys.Up Then TextBox9.Focus() : e.Handled = True
        If e.KeyCode = Keys.Down Then Fecha1.Focus() : e.Handled = True
    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        If e.KeyChar = Chr(13) Then Fecha1.Focus() : e.Handled = True
    End Sub

    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label34, "CODSOCIO", "ASOCIACIONSOCIOS", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", _
                                                            "CODASOCIACION = " & Val(TextBox9.Tag) & " AND NUMSOCIO", CStr(EmpCodigo)), WinPopup1)
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        If e.KeyCode = Keys.Up Then Fecha1.Focus() : e.Handled = True
        If e.KeyCode = Keys.Down Then TextBox3.Focus() : e.Handled = True
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        If e.KeyChar = Chr(13) Then TextBox3.Focus() : e.Handled = True
    End Sub

    ' The process date may not come before the movement date.
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        If cmdGrabar.Enabled = False OrElse Fecha1.FechaCadena = "" OrElse Fecha2.FechaCadena = "" Then Exit Sub
        If CDate(Fecha2.FechaCadena) < CDate(Fecha1.FechaCadena) Then
            Mensaje("La Fecha de Proceso no puede ser anterior a la Fecha de Movimiento", WinPopup1)
            Fecha2.Text = Fecha1.Text
            Fecha2.Focus()
        End If
    End Sub

    ' The purchase order's instalment (Panel4): balance, instalment amount, range and supplier.
    Private Sub DatosOrdenUtilizada(ByVal nroOrden As Long, ByVal socio As String)
        dtOrdenCompra = sentCajaIngresoASO.DsRecorrerOrdenUtilizada(nroOrden, socio, CUOTA)
        If dtOrdenCompra.Rows.Count = 0 Then
            Mensaje("La Orden de Compra no tiene cuotas pendientes", WinPopup1)
            Exit Sub
        End If
        Dim fila As DataRow = dtOrdenCompra.Rows(0)
        TextBox13.Text = "" & fila("NUMPROVEEDOR")
        Label43.Text = "" & fila("NOMBREPROVEE")
        TxtMoneda11.TextoSQL(fila("SALDOCUOTA"))
        TxtMoneda12.TextoSQL(fila("IMPORTECUOTA"))
        TxtMoneda13.TextoSQL(fila("IMPORTECUOTA"))
        TxtMoneda16.TextoSQL(fila("CUOTA"))
        TxtMoneda17.TextoSQL(fila("CUOTA"))
    End Sub

    ' The member's insurance (Panel5): its instalment amount.
    Private Sub DatosSeguro(ByVal codSeguro As Long, ByVal fecha As String, ByVal socio As String)
        dtSEGURO = sentCajaIngresoASO.DsRecorrerSeguro(codSeguro, fecha, socio)
        If dtSEGURO.Rows.Count = 0 Then
            Mensaje("El Socio no tiene ese Seguro vigente", WinPopup1)
            Exit Sub
        End If
        Label44.Text = "" & dtSEGURO.Rows(0)("DESSEGURO")
        TxtMoneda14.TextoSQL(dtSEGURO.Rows(0)("MONCUO"))
    End Sub

    ' The member's social event charge (Panel6): its number and balance.
    Private Sub DatosEvento(ByVal codEvento As Long, ByVal socio As String)
        dtEVENTO = sentCajaIngresoASO.DsRecorrerEventoSocial(codEvento, socio, NUMEROEVENTO)
        If dtEVENTO.Rows.Count = 0 Then
            Mensaje("El Socio no tiene saldo en ese Evento", WinPopup1)
            Exit Sub
        End If
        Label49.Text = "" & dtEVENTO.Rows(0)("DESEVENTO")
        TextBox16.Text = "" & dtEVENTO.Rows(0)("NUMERO")
        TxtMoneda15.TextoSQL(dtEVENTO.Rows(0)("SALDO"))
    End Sub
#End Region

End Class
End Namespace
