Imports SentCajaIngreso

Namespace Prestamos
' The parts of the cash-in screen that the other Ingreso files call but do not hold: the
' declarations of the controls InitializeComponent creates, New, Dispose and the record actions.
Partial Public Class Ingreso
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LinkAgregarDetalle As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkEliminarDetalle As System.Windows.Forms.LinkLabel
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdDetalle As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdFormaCobro As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents dgPrestamo As System.Windows.Forms.DataGrid

    ' Totales del ingreso (Total), líneas de detalle y de cobro, y las tablas que navega y muestra.
    Private ingreso, cobro, vuelto As Decimal
    Private lineaDetalle, lineaCobro As Integer
    Private dtCodigo, dtDescripcion, dtPrestamo As DataTable
    Private dtCobroAporte As DataTable
    Private nomImpresora As String = ""
    Private INTERES_OBS, SEGURO_OBS As String
    Private CargarDatos As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        funcion = New Funcion.Funcion
        sentCajaIngreso = New CajaIngreso
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        MakeTableDetalle()
        MakeTableFormaCobro()
        MakeTablePrestamo()
        MakeTableCheque()
        Principal.AsignarEventos(Me)
        Limpiar()
        HabilitarBotones()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

#Region " Pantalla "
    Private Sub Texto()
        Me.Text = "Ingreso"
        Label12.Text = ""
        Label23.Text = "Forma de Cobro*"
        Label25.Text = "Moneda*"
        Label27.Text = "Cotización"
        Label28.Text = "Importe"
        Label11.Text = "Asociación"
        Label32.Text = "Socio"
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"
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
        Tool1.SetToolTip(cmdImprimir, "Imprime la Factura o el Recibo del ingreso")
    End Sub

    Private Sub Limpiar()
        For Each txt As TextBox In New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, TextBox11, TextBox12}
            txt.Text = ""
            txt.Tag = 0
        Next
        For Each lbl As Label In New Label() {Label4, Label7, Label9, Label12, Label17, Label24, Label26, Label29, Label33, Label34}
            lbl.Text = ""
        Next
        For Each mon As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda7, TxtMoneda8, TxtMoneda9, TxtMoneda10}
            mon.TextoSQL(0)
        Next
        TxtMoneda5.Tag = 0
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
        dtDetalle.Rows.Clear()
        dtFormaCobro.Rows.Clear()
        dtPrestamo.Rows.Clear()
        dtCheque.Rows.Clear()
        lineaDetalle = 0
        lineaCobro = 0
        ingreso = 0
        cobro = 0
        vuelto = 0
        serieRecibo = ""
        Panel0.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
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
        BloquearCabecera(True)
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
        BloquearCabecera(False)
    End Sub

    Private Sub MonedaPredeterminada()
        Try
            Dim dtMoneda As DataTable = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox3.Tag = dtMoneda.Rows(0).Item("CODMONEDA")
            TextBox3.Text = dtMoneda.Rows(0).Item("NUMMONEDA")
            Label12.Text = dtMoneda.Rows(0).Item("DESMONEDA")
            DecimalMoneda()
            Cotizacion(Val(TextBox3.Tag), TxtMoneda1, TxtMoneda2)
        Catch
        Finally
            If TextBox3.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una", WinPopup1)
        End Try
    End Sub

    Private Sub MonedaPredeterminadaFormaCobro()
        Try
            Dim dtMoneda As DataTable = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox7.Tag = dtMoneda.Rows(0).Item("CODMONEDA")
            TextBox7.Text = dtMoneda.Rows(0).Item("NUMMONEDA")
            Label26.Text = dtMoneda.Rows(0).Item("DESMONEDA")
            DecimalMonedaFormaCobro()
            MonedaCotizacionFormaCobro()
        Catch
        End Try
    End Sub

    Private Sub MonedaCotizacionFormaCobro()
        Cotizacion(Val(TextBox7.Tag), TxtMoneda6, TxtMoneda7)
    End Sub

    ' The sale rates of a currency on the movement date into two amount boxes.
    Private Sub Cotizacion(ByVal codMoneda As Long, ByVal cot1 As TxtMoneda.TxtMoneda, ByVal cot2 As TxtMoneda.TxtMoneda)
        Try
            Dim ds As DataSet = funcion.Moneda_Cotizacion(EmpCodigo, codMoneda, Fecha1.FechaCadena)
            If ds.Tables("Table").Rows.Count > 0 Then
                cot1.TextoSQL(ds.Tables("Table").Rows(0).Item("Cotizacion1Venta"))
                cot2.TextoSQL(ds.Tables("Table").Rows(0).Item("Cotizacion2Venta"))
            Else
                cot1.TextoSQL(0)
                cot2.TextoSQL(0)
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
            dtCodigo = sentCajaIngreso.DsRecorrerCodigo(NumCaja, CodCobrador, UsuNivel, EmpCodigo)
            CargarDatos = False
            If dtCodigo.Rows.Count > 0 Then AsignarDataBinds()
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

    ' Shows the receipt at a position of dtCodigo (the binding keeps it inside the list).
    Private Sub Mover(ByVal posicion As Integer)
        VerificarDatos()
        If dtCodigo.Rows.Count = 0 Then Exit Sub
        BindingContext(dtCodigo).Position = Math.Max(0, posicion)
        AsignarDataBinds()
    End Sub
#End Region

#Region " Acciones "
    Private Sub Grabar()
        If Val(TextBox8.Tag) = 0 Then
            Mensaje("Ingrese un Comprobante", WinPopup1)
            TextBox8.Focus()
            Exit Sub
        End If
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Número de Ingreso", WinPopup1)
            TextBox1.Focus()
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
            TextBox4.Focus()
            Exit Sub
        End If
        Total()
        If dtFormaCobro.Rows.Count = 0 OrElse vuelto < 0 Then
            Mensaje("El Cobro no cubre el Ingreso", WinPopup1)
            cmdFormaCobro.PerformClick()
            Exit Sub
        End If
        If IpMaquina.Trim = "" Then
            Mensaje("Defina un Nro. de PC", WinPopup1)
            Exit Sub
        End If

        Dim cierre As New SentCajaCierre.CajaCierre
        If cierre.VerificarCierre(NumCaja, EmpCodigo, Fecha1.FechaCadena, "=") = True And UsuNivel <> 1 Then
            Mensaje("Atención.!!! La Caja ya está cerrada para la fecha " & Fecha1.FechaCadena, WinPopup1)
            Exit Sub
        End If

        comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
        comprobanteRecibo = funcion.Descripcion_Tabla("ISNULL(COMPROBANTERECIBO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim configuracion As String = "PRESTAMOCONFIGURACION"
        Dim conceptoCapital As String = funcion.Descripcion_Tabla("ISNULL(CONCEPTOCAPITAL, 0)", configuracion, "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim conceptoInteres As String = funcion.Descripcion_Tabla("ISNULL(CONCEPTOINTERES, 0)", configuracion, "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim conceptoMoratorio As String = funcion.Descripcion_Tabla("ISNULL(CONCEPTOMORATORIO, 0)", configuracion, "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim conceptoPunitorio As String = funcion.Descripcion_Tabla("ISNULL(CONCEPTOPUNITORIO, 0)", configuracion, "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim conceptoSeguro As String = funcion.Descripcion_Tabla("ISNULL(CONCEPTOSEGURO, 0)", configuracion, "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim numVenta As String = CStr(Val(funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & Val(comprobanteFactura) & " AND IP", IpMaquina, EmpCodigo)) + 1)
        If serieRecibo = "" Then serieRecibo = funcion.Descripcion_Tabla("SERIECOMPROBANTE", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & Val(TextBox8.Tag) & " AND IP", IpMaquina, EmpCodigo)

        If cmdGrabar.Text = "&Grabar" Then
            Dim aporte As Integer = 0
            dtCobroAporte = New DataTable
            If Val(TextBox2.Tag) <> 0 Then dtCobroAporte = sentCajaIngreso.dsCobro_Aporte(Val(TextBox2.Tag))
            For Each fila As DataRow In dtDetalle.Rows
                If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", CStr(Val(fila("CODCONCEPTO"))), CStr(EmpCodigo)) = 2 Then aporte += CInt(Monto(fila("IMPORTE")))
            Next
            Dim capitalObs As String = ""
            If dtPrestamo.Rows.Count > 0 Then capitalObs = dtPrestamo.Rows(0)("NUMPRESTAMO") & " CUOTA " & dtPrestamo.Rows(0)("CUOTA") & " Capital"
            If sentCajaIngreso.Insertar(SucCodigo, NumCaja, CodCobrador, Val(TextBox8.Tag), CStr(Val(TextBox2.Tag)), TextBox1.Text.Trim, _
                                        Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox3.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, _
                                        TxtMoneda3.TxtMonedaBase, CInt(Math.Round(vuelto)), canDecimales, dtDetalle, dtFormaCobro, dtPrestamo, dtCheque, _
                                        UsuCodigo, EmpCodigo, IpMaquina, CStr(Val(TextBox9.Tag)), CStr(Val(TextBox10.Tag)), NroSucursal, _
                                        conceptoCapital, conceptoInteres, conceptoMoratorio, conceptoPunitorio, comprobanteFactura, numVenta, "0", _
                                        aporte, dtCobroAporte, conceptoSeguro, capitalObs, INTERES_OBS, SEGURO_OBS, serieRecibo) = True Then
                Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Mensaje("El registro no se ha guardado", WinPopup1)
                Exit Sub
            End If
        Else
            If sentCajaIngreso.Modificar(Val(TextBox1.Tag), SucCodigo, NumCaja, CodCobrador, Val(TextBox8.Tag), CStr(Val(TextBox2.Tag)), TextBox1.Text.Trim, _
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
        Dim cierre As New SentCajaCierre.CajaCierre
        If cierre.ExisteCierre(NumCaja, EmpCodigo, Fecha1.FechaCadena, UsuNivel) = True Then
            Mensaje("Este Ingreso no puede ser eliminado porque la caja ya fue cerrada!", WinPopup1)
        ElseIf funcion.Validar_Tabla("CODINGRESO", "MOVIASIENTOMOVI", "CODINGRESO", Val(TextBox1.Tag) & "' --", EmpCodigo) <> 0 Then
            Mensaje("Este Ingreso no puede ser eliminado porque ya fue Integrado en Contabilidad", WinPopup1)
        Else
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            msg.ShowDialog()
            If msg.DialogResult = DialogResult.Yes Then
                If sentCajaIngreso.Eliminar(Val(TextBox1.Tag), TextBox1.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, NumCaja, CodCobrador, _
                                            Val(TextBox8.Tag), Val(TextBox2.Tag), Val(TextBox3.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, _
                                            TxtMoneda3.TxtMonedaBase, TxtMoneda9.TxtMonedaBase, SucCodigo, UsuCodigo, EmpCodigo) = True Then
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

    ' An amount as the tables keep it (text in the current culture, or a number) as a Decimal.
    Private Function Monto(ByVal valor As Object) As Decimal
        If valor Is Nothing OrElse IsDBNull(valor) OrElse Not IsNumeric(valor) Then Return 0
        Return CDec(valor)
    End Function

    ' The amount as the tables keep it: the number written with the receipt's decimals in the current culture.
    Private Function TextoMonto(ByVal valor As Object) As String
        Return FormatNumber(Monto(valor), canDecimales, TriState.True, TriState.False, TriState.True)
    End Function
#End Region

#Region " Detalle "
    ' Adds (or, with a row selected, changes) the detail line in TextBox4/TxtMoneda5/TextBox5.
    Private Sub AgregarDetalle()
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
        MakeDatasetDetalle()
        AgregarNuevoDetalle()
        Total()
        MostrarDataGrid()
    End Sub

    ' Clears the detail entry fields for the next line, and unselects the grid.
    Private Sub AgregarNuevoDetalle()
        TextBox4.Text = ""
        TextBox4.Tag = 0
        Label17.Text = ""
        TxtMoneda5.TextoSQL(0)
        TxtMoneda5.Tag = 0
        TextBox5.Text = ""
        TextBox11.Text = ""
        TxtMoneda10.TextoSQL(0)
        If dgDetalle.CurrentRowIndex >= 0 AndAlso dgDetalle.DataSource IsNot Nothing Then dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
    End Sub

    ' The contributions the client owes: their count and balance, proposed as the amount.
    Private Sub Importe(ByVal fecha As String)
        dtImporte_cuota = sentCajaIngreso.DsImporte_Cuota(Val(TextBox2.Tag))
        Dim saldo As Decimal = 0
        For Each fila As DataRow In dtImporte_cuota.Rows
            saldo += Monto(fila("Saldo"))
        Next
        TextBox11.Text = CStr(dtImporte_cuota.Rows.Count)
        TxtMoneda10.TextoSQL(saldo)
        TxtMoneda5.TextoSQL(saldo)
        If dtImporte_cuota.Rows.Count = 0 Then Mensaje("El Cliente no tiene Aportes pendientes al " & fecha, WinPopup1)
    End Sub

    Private Sub LinkAgregarDetalle_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregarDetalle.LinkClicked
        If cmdGrabar.Enabled = False Then Exit Sub
        AgregarDetalle()
        TextBox4.Focus()
    End Sub

    ' Removes the selected detail line and the loan rows it brought.
    Private Sub LinkEliminarDetalle_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminarDetalle.LinkClicked
        If cmdGrabar.Enabled = False OrElse dgDetalle.CurrentRowIndex < 0 OrElse dtDetalle.Rows.Count = 0 Then Exit Sub
        Dim linea As Object = dtDetalle.Rows(dgDetalle.CurrentRowIndex)("LINEADETALLE")
        dtDetalle.Rows.RemoveAt(dgDetalle.CurrentRowIndex)
        For j As Integer = dtPrestamo.Rows.Count - 1 To 0 Step -1
            If Val(dtPrestamo.Rows(j)("LINEADETALLE")) = Val(linea) Then dtPrestamo.Rows.RemoveAt(j)
        Next
        For j As Integer = 0 To dtDetalle.Rows.Count - 1
            dtDetalle.Rows(j)("LIN") = j + 1
        Next
        Total()
        MostrarDataGrid()
    End Sub
#End Region

#Region " Formas de Cobro "
    Private Sub MakeTableFormaCobro()
        dtFormaCobro = New DataTable("dtFormaCobro")
        dtFormaCobro.Columns.Add("LIN", GetType(System.Int64))
        dtFormaCobro.Columns.Add("LINEACOBRO", GetType(System.Int64))
        dtFormaCobro.Columns.Add("CODFORCOBRO", GetType(System.Int64))
        dtFormaCobro.Columns.Add("FORMACOBRO", GetType(System.String))
        dtFormaCobro.Columns.Add("CODMONEDA", GetType(System.Int64))
        dtFormaCobro.Columns.Add("MONEDA", GetType(System.String))
        ' Amounts and rates as the boxes show them (text in the current culture).
        dtFormaCobro.Columns.Add("COTIZACION1", GetType(System.String))
        dtFormaCobro.Columns.Add("COTIZACION2", GetType(System.String))
        dtFormaCobro.Columns.Add("IMPORTE", GetType(System.String))
    End Sub

    Private Sub MakeStyleFormaCobro()
        Dim ts As New DataGridTableStyle
        ts.MappingName = "dtFormaCobro"
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True
        For Each col As String() In New String()() {New String() {"FORMACOBRO", "Forma de Cobro", "250"}, New String() {"MONEDA", "Moneda", "150"}, _
                                                   New String() {"COTIZACION1", "Cotización", "100"}, New String() {"IMPORTE", "Importe", "120"}}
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
        dgFormaCobro.CaptionBackColor = BottomRightColor.Color
        dgFormaCobro.ReadOnly = True
        dgFormaCobro.TableStyles.Clear()
        dgFormaCobro.TableStyles.Add(ts)
    End Sub

    Private Sub CargarFormaCobro()
        Dim dt As DataTable = sentCajaIngreso.DsRecorrerFormaCobro(CLng(Val(TextBox1.Tag)))
        dtFormaCobro.Rows.Clear()
        lineaCobro = 0
        For Each fila As DataRow In dt.Rows
            lineaCobro += 1
            dtFormaCobro.Rows.Add(dtFormaCobro.Rows.Count + 1, lineaCobro, fila("CODFORCOBRO"), fila("DESFORCOBRO"), fila("CODMONEDA"), fila("DESMONEDA"), _
                                  TextoMonto(fila("COTIZACION1")), TextoMonto(fila("COTIZACION2")), TextoMonto(fila("IMPORTE")))
        Next
        Total()
    End Sub

    ' Adds the form of payment in TextBox6/TextBox7/TxtMoneda6-8; a cheque (NUMFORCOBRO CHE) asks for its data.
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

    ' Removes the selected form of payment and its cheque.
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
#End Region

#Region " Préstamos y Cheques "
    Private Sub MakeTablePrestamo()
        dtPrestamo = New DataTable("dtPrestamo")
        dtPrestamo.Columns.Add("LIN", GetType(System.Int64))
        dtPrestamo.Columns.Add("LINEADETALLE", GetType(System.Int64))
        dtPrestamo.Columns.Add("CODPRESTAMO", GetType(System.Int64))
        dtPrestamo.Columns.Add("NUMPRESTAMO", GetType(System.String))
        dtPrestamo.Columns.Add("DESDECUOTA", GetType(System.Int64))
        dtPrestamo.Columns.Add("HASTACUOTA", GetType(System.Int64))
        For Each monto As String In New String() {"AMORTIZACION", "INTERES", "IMPORTECUOTA", "MORA", "DESCUENTO", "SEGURO", "PUNITORIO", "TOTAL"}
            dtPrestamo.Columns.Add(monto, GetType(System.String))
        Next
        dtPrestamo.Columns.Add("TIPOPRESTAMO", GetType(System.String))
        dtPrestamo.Columns.Add("CUOTA", GetType(System.String))
    End Sub

    Private Sub AddPrestamoRow(ByVal linea As Long, ByVal codPrestamo As Long, ByVal numPrestamo As String, ByVal desdeCuota As Long, ByVal hastaCuota As Long, _
                               ByVal amortizacion As String, ByVal interes As String, ByVal importeCuota As String, ByVal mora As String, ByVal descuento As String, _
                               ByVal seguro As String, ByVal punitorio As String, ByVal total As String, ByVal tipoPrestamo As String, ByVal cuota As String)
        dtPrestamo.Rows.Add(dtPrestamo.Rows.Count + 1, linea, codPrestamo, numPrestamo, desdeCuota, hastaCuota, amortizacion, interes, importeCuota, _
                            mora, descuento, seguro, punitorio, total, tipoPrestamo, cuota)
    End Sub

    ' The instalments chosen in the loan dialog, for the detail line just added.
    Private Sub AgregarPrestamo(ByVal frm As IngresoPrestamo)
        AddPrestamoRow(lineaDetalle, CLng(Val(frm.TextBox1.Tag)), frm.TextBox1.Text, CLng(Val(frm.TextBox3.Text)), CLng(Val(frm.TextBox4.Text)), _
                       frm.TxtMoneda12.Text, frm.TxtMoneda13.Text, frm.TxtMoneda14.Text, frm.TxtMoneda15.Text, frm.TxtMoneda16.Text, _
                       frm.TxtMoneda17.Text, frm.TxtMoneda24.Text, frm.TxtMoneda18.Text, frm.Label40.Text, frm.TextBox3.Text & "/" & frm.TextBox2.Text)
    End Sub

    Private Sub CargarPrestamo()
        Dim dt As DataTable = sentCajaIngreso.DsRecorrerPrestamo(CLng(Val(TextBox1.Tag)))
        dtPrestamo.Rows.Clear()
        For Each fila As DataRow In dt.Rows
            AddPrestamoRow(0, fila("CODPRESTAMO"), "" & fila("NUMPRESTAMO"), fila("DESDECUOTA"), fila("HASTACUOTA"), TextoMonto(fila("AMORTIZACION")), _
                           TextoMonto(fila("INTERES")), TextoMonto(fila("IMPORTECUOTA")), TextoMonto(fila("MORA")), TextoMonto(fila("DESCUENTO")), _
                           TextoMonto(fila("SEGURO")), TextoMonto(fila("PUNITORIO")), TextoMonto(fila("TOTAL")), "" & fila("DESTIPOPRESTAMO"), "" & fila("CUOTA"))
        Next
    End Sub

    Private Sub MakeStylePrestamo()
        Dim ts As New DataGridTableStyle
        ts.MappingName = "dtPrestamo"
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True
        For Each col As String() In New String()() {New String() {"NUMPRESTAMO", "Préstamo", "80"}, New String() {"CUOTA", "Cuota", "60"}, _
                                                   New String() {"AMORTIZACION", "Capital", "90"}, New String() {"INTERES", "Interés", "90"}, _
                                                   New String() {"SEGURO", "Seguro", "80"}, New String() {"MORA", "Moratorio", "80"}, _
                                                   New String() {"DESCUENTO", "Descuento", "80"}, New String() {"TOTAL", "Total", "100"}}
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
        dgPrestamo.CaptionBackColor = BottomRightColor.Color
        dgPrestamo.ReadOnly = True
        dgPrestamo.TableStyles.Clear()
        dgPrestamo.TableStyles.Add(ts)
    End Sub

    Private Sub MakeTableCheque()
        dtCheque = New DataTable("dtCheque")
        dtCheque.Columns.Add("LIN", GetType(System.Int64))
        dtCheque.Columns.Add("LINEACOBRO", GetType(System.Int64))
        dtCheque.Columns.Add("CODBANCO", GetType(System.Int64))
        dtCheque.Columns.Add("BANCO", GetType(System.String))
        dtCheque.Columns.Add("NUMCHEQUE", GetType(System.String))
        dtCheque.Columns.Add("LIBRADOR", GetType(System.String))
        dtCheque.Columns.Add("VENCIMIENTO", GetType(System.String))
        dtCheque.Columns.Add("CODCHEQUE", GetType(System.Int64))
        dtCheque.Columns.Add("TESORERIA", GetType(System.Int64))
    End Sub

    Private Sub CargarCheque()
        Dim dt As DataTable = sentCajaIngreso.DsRecorrerCheque(CLng(Val(TextBox1.Tag)))
        dtCheque.Rows.Clear()
        For h As Integer = 0 To dt.Rows.Count - 1
            MakeDatasetCheque(h + 1, dt.Rows(h)("CODBANCO"), "" & dt.Rows(h)("DESBANCO"), "" & dt.Rows(h)("NUMCHEQUE"), "" & dt.Rows(h)("LIBRADOR"), _
                              "" & dt.Rows(h)("VENCIMIENTO"), dt.Rows(h)("CODCHEQUE"), Val("" & dt.Rows(h)("TESORERIA")))
        Next
    End Sub
#End Region

#Region " Cabecera "
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Down Then TextBox1.Focus() : e.Handled = True
    End Sub

    ' The voucher type: its number proposed from the workstation's DETPC row (ULTIMO + 1), and its series.
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label31, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", CStr(EmpCodigo)), WinPopup1)
        Label31.Text = "Comprobante"
        ' TextBox4_Validated compares this Tag with a number: no voucher type is 0.
        If Val(TextBox8.Tag) = 0 Then TextBox8.Tag = 0
        If cmdGrabar.Enabled = False OrElse Val(TextBox8.Tag) = 0 OrElse cmdGrabar.Text <> "&Grabar" Then Exit Sub
        TextBox1.Text = CStr(Val(sentCajaIngreso.UltimoNumero(SucCodigo, IpMaquina, Val(TextBox8.Tag), EmpCodigo)) + 1)
        serieRecibo = funcion.Descripcion_Tabla("SERIECOMPROBANTE", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & Val(TextBox8.Tag) & " AND IP", IpMaquina, EmpCodigo)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label4, "CODCLIENTE", "PRESTAMOCLIENTE", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "NUMCLIENTE", CStr(EmpCodigo)), WinPopup1)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label12, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", CStr(EmpCodigo)), WinPopup1)
        If cmdGrabar.Enabled AndAlso Val(TextBox3.Tag) <> 0 Then
            DecimalMoneda()
            Cotizacion(Val(TextBox3.Tag), TxtMoneda1, TxtMoneda2)
        End If
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        If e.KeyCode = Keys.Up Then TextBox2.Focus() : e.Handled = True
        If e.KeyCode = Keys.Down Then TextBox10.Focus() : e.Handled = True
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox9, Label33, "CODASOCIACION", "ASOCIACION", "DESCRIPCION", "NUMASOCIACION", CStr(EmpCodigo)), WinPopup1)
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        If e.KeyCode = Keys.Up Then TextBox9.Focus() : e.Handled = True
        If e.KeyCode = Keys.Down Then Fecha1.Focus() : e.Handled = True
    End Sub

    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label34, "CODSOCIO", "ASOCIACIONSOCIOS", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", _
                                                            "CODASOCIACION = " & Val(TextBox9.Tag) & " AND NUMSOCIO", CStr(EmpCodigo)), WinPopup1)
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        If e.KeyCode = Keys.Up Then Fecha1.Focus() : e.Handled = True
        If e.KeyCode = Keys.Down Then TextBox3.Focus() : e.Handled = True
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
#End Region

End Class
End Namespace
