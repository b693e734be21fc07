Namespace Prestamos
''' <summary>
''' Préstamo - Socio: the loan given on an approved request of a member (PRESTAMOCABECERA and its
''' instalments PRESTAMODETALLE, with the pagaré), French schedule with the insurance spread over
''' the instalments. Browse, new, modify (state), delete, search, settlement and proforma printing.
''' </summary>
Partial Public Class PrestamoCliente
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label

    Dim SentPrestamo As New SentPrestamoCliente.PrestamoCliente
    Dim dtCodigo As New DataTable("CODIGO"), dtDescripcion As DataTable, dtDetalle As DataTable
    Dim CargarDatos As Boolean = True
    Dim canDecimales As Integer
    Dim comprobantePagare As Long

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim TheBrush As Brush = Nothing
        Try
            TheBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(TheBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not TheBrush Is Nothing Then TheBrush.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rotulos()() As Object = { _
            New Object() {Label1, "Solicitud Nº*"}, New Object() {Label4, "Constante"}, New Object() {Label5, "Socio"}, New Object() {Label6, "Capital"}, _
            New Object() {Label9, "Plazo P/ Vencimiento"}, New Object() {Label12, "Préstamo Nº"}, New Object() {Label15, "Importe por Cuota"}, _
            New Object() {Label16, "% Interés"}, New Object() {Label8, "Moneda"}, New Object() {Label18, "Cotización"}, New Object() {Label10, "Relación"}, _
            New Object() {Label19, "Estado*"}, New Object() {Label22, "Cuotas"}, New Object() {Label23, "Gastos Administrativos"}, _
            New Object() {Label25, "% Seguro"}, New Object() {Label26, "Seguro Total"}, New Object() {CheckBox1, "Nuevo"}, New Object() {CheckBox2, "Último"}}
        For Each r As Object() In rotulos
            CType(r(0), Control).Text = r(1)
        Next
        For Each m As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda3, TxtMoneda10, TxtMoneda11, TxtMoneda15, TxtMoneda17, TxtMoneda18}
            m.TxtMonedaDecimales = 4
        Next
        For Each c As Control In New Control() {TxtMoneda6, TxtMoneda7, TxtMoneda8, TxtMoneda9, TxtMoneda14, TxtMoneda18, TextBox8}
            c.Visible = False
        Next
        Tool1.SetToolTip(cmdImprimir, "Imprime la liquidación del préstamo")
        Tool1.SetToolTip(cmdImprimirProforma, "Imprime la proforma de las cuotas")
        MakeTableDetalle()
        Limpiar()
        HabilitarBotones()
        Ultimo()
    End Sub

    Private Sub HabilitarBotones()
        For Each b As Button In New Button() {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo, cmdImprimir}
            b.Enabled = True
        Next
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdGrabar.Text = "&Grabar"
    End Sub

    Private Sub DeshabilitarBotones()
        For Each b As Button In New Button() {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo, cmdImprimir}
            b.Enabled = False
        Next
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
    End Sub

    Private Sub Limpiar()
        For Each t As TextBox In New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox7, TextBox8}
            t.Text = ""
            t.Tag = 0
        Next
        For Each m As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda7, TxtMoneda8, _
                TxtMoneda9, TxtMoneda10, TxtMoneda11, TxtMoneda12, TxtMoneda13, TxtMoneda14, TxtMoneda15, TxtMoneda16, TxtMoneda17, TxtMoneda18}
            m.Text = ""
        Next
        For Each l As Label In New Label() {TextBox6, Label7, Label11, Label20, Label21, Label28, lblNroPagare}
            l.Text = ""
        Next
        TextBox6.Tag = 0
        Label28.Tag = 0
        Fecha2.Text = Today
        Fecha3.ResetText()
        dtDetalle.Rows.Clear()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        DeshabilitarBotones()
        Limpiar()
        TextBox6.Text = Val(SentPrestamo.UltimoNumero(EmpCodigo)) + 1
        Dim estado As Long = funcion.Validar_Tabla("CODESTADOPRESTAMO", "ESTADOPRESTAMO", "PREDETERMINADO", 1, EmpCodigo)
        If estado <> 0 Then
            TextBox2.Tag = estado
            TextBox2.Text = funcion.Descripcion_Tabla("NUMESTADOPRESTAMO", "ESTADOPRESTAMO", "CODESTADOPRESTAMO", estado, EmpCodigo)
            Label21.Text = funcion.Descripcion_Tabla("DESESTADOPRESTAMO", "ESTADOPRESTAMO", "CODESTADOPRESTAMO", estado, EmpCodigo)
        End If
        comprobantePagare = Val(funcion.ExecuteScalar("SELECT ISNULL(MIN(CODCOMPROBANTE), 0) FROM TIPOCOMPROBANTE WHERE DESCOMPROBANTE LIKE '%PAGAR%' AND CODEMPRESA = " & EmpCodigo))
        lblNroPagare.Text = Val(SentPrestamo.UltimoNumeroPagare(comprobantePagare, IpMaquina, EmpCodigo, SucCodigo)) + 1
        TextBox1.Focus()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        If Val(TextBox6.Tag) = 0 Then Exit Sub
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        If Val(TextBox1.Tag) = 0 Then
            Mensaje("Ingrese una Solicitud", Nothing)
            TextBox1.Focus()
            Exit Sub
        End If
        If Val(TextBox2.Tag) = 0 Then
            Mensaje("Ingrese el Estado del Préstamo", Nothing)
            TextBox2.Focus()
            Exit Sub
        End If
        If Fecha2.FechaCadena = "" Or Fecha3.FechaCadena = "" Then
            Mensaje("Ingrese la Fecha de Entrega y el Primer Vencimiento", Nothing)
            Fecha2.Focus()
            Exit Sub
        End If
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("El préstamo no tiene cuotas", Nothing)
            Exit Sub
        End If
        Dim seguro As Long = CLng(Val(TxtMoneda16.TxtMonedaBase))
        If cmdGrabar.Text = "&Grabar" Then
            Dim codigo As Long = SentPrestamo.Insertar(Fecha2.FechaCadena, TxtMoneda15.TxtMonedaBase, Val(TextBox3.Tag), Val(TextBox1.Tag), Val(TextBox7.Tag), TxtMoneda5.TxtMonedaBase, _
                TxtMoneda6.TxtMonedaBase, TextBox4.Text.Trim, TxtMoneda1.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, TxtMoneda12.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, _
                Fecha3.FechaCadena, seguro, SucCodigo, dtDetalle, UsuCodigo, EmpCodigo, TxtMoneda10.TxtMonedaBase, Val(TextBox2.Tag), Val(TxtMoneda13.TxtMonedaBase), _
                lblNroPagare.Text, Val(Label28.Tag), TxtMoneda17.TxtMonedaBase)
            If codigo = 0 Then
                Mensaje("El registro no se ha guardado", Nothing)
                Exit Sub
            End If
            ' As Préstamo - Cliente (ALLAVEX): the pagaré counter moves on only once the loan is saved.
            SentPrestamo.AvanzarUltimoNumeroPagare(comprobantePagare, IpMaquina, EmpCodigo, SucCodigo)
            TextBox6.Tag = codigo
        ElseIf Not SentPrestamo.Modificar(Val(TextBox6.Tag), TextBox6.Text.Trim, Fecha2.FechaCadena, TxtMoneda15.TxtMonedaBase, Val(TextBox3.Tag), Val(TextBox1.Tag), _
                Val(TextBox7.Tag), TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, TextBox4.Text.Trim, TxtMoneda1.TxtMonedaBase, TxtMoneda3.TxtMonedaBase, _
                TxtMoneda12.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Fecha3.FechaCadena, seguro, SucCodigo, dtDetalle, UsuCodigo, EmpCodigo, TxtMoneda10.TxtMonedaBase, Val(TextBox2.Tag)) Then
            Mensaje("El registro no se ha modificado", Nothing)
            Exit Sub
        End If
        Mensaje("Registro guardado correctamente", Nothing)
        Dim guardado As Long = Val(TextBox6.Tag)
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        If CheckBox1.Checked Then
            cmdNuevo.PerformClick()
        Else
            AsignarDataBindsBuscar(guardado)
        End If
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Limpiar()
        HabilitarBotones()
        Ultimo()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        If Val(TextBox6.Tag) = 0 Then Exit Sub
        Dim frm As New frmMensaje
        frm.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
        frm.ShowDialog()
        If frm.DialogResult <> Windows.Forms.DialogResult.Yes Then Exit Sub
        If SentPrestamo.Eliminar(Val(TextBox6.Tag), TextBox6.Text.Trim, Fecha2.FechaCadena, Val(TextBox3.Tag), Val(TextBox1.Tag), Val(TextBox7.Tag), TxtMoneda5.TxtMonedaBase, _
                TxtMoneda6.TxtMonedaBase, TextBox4.Text.Trim, TxtMoneda1.TxtMonedaBase, "", TxtMoneda3.TxtMonedaBase, TxtMoneda12.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, _
                Fecha3.FechaCadena, TxtMoneda16.TxtMonedaBase, SucCodigo, UsuCodigo, EmpCodigo) Then
            Limpiar()
            CargarDatos = True
            Ultimo()
            Mensaje("Registro Eliminado", Nothing)
        Else
            Mensaje("Registro no fue Eliminado", Nothing)
        End If
    End Sub

    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo = SentPrestamo.DsRecorrerCodigo(EmpCodigo).Copy()
            CargarDatos = False
        End If
    End Sub

    Private Sub Mover(ByVal posicion As Integer)
        VerificarDatos()
        If dtCodigo.Rows.Count = 0 Then Exit Sub
        Me.BindingContext(dtCodigo).Position = posicion
        AsignarDataBindsBuscar(CLng(dtCodigo.Rows(Me.BindingContext(dtCodigo).Position)(0)))
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Mover(dtCodigo.Rows.Count - 1)
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Mover(0)
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        VerificarDatos()
        Mover(Me.BindingContext(dtCodigo).Position - 1)
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        VerificarDatos()
        Mover(Me.BindingContext(dtCodigo).Position + 1)
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        MdBuscador.Buscar_Tabla("PRESTAMOCABECERA P INNER JOIN PRESTAMOCLIENTE C ON P.CODCLIENTE = C.CODCLIENTE", "RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)", "P.CODPRESTAMO", _
            "P.NUMPRESTAMO", "Buscar Préstamo", "P.ELIMINADO = 0 AND P.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), P.FECHAENTREGA, 103)", "Fecha de Entrega", "", "", "", "", "", "", "")
        If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then AsignarDataBindsBuscar(CLng(MdBuscador.Campo_clave_tablas))
    End Sub

    ''' <summary>Shows the loan of code parametro with its instalments.</summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        dtDescripcion = SentPrestamo.DsRecorrerDescripcion(parametro)
        If dtDescripcion.Rows.Count = 0 Then Exit Sub
        Dim r As DataRow = dtDescripcion.Rows(0)
        TextBox6.Tag = r("CODPRESTAMO") : TextBox6.Text = Trim(r("NUMPRESTAMO") & "")
        TextBox1.Tag = r("CODSOLICITUD") : TextBox1.Text = Trim(r("NUMSOLICITUD") & "")
        TextBox3.Tag = r("CODCLIENTE") : TextBox3.Text = r("NUMCLIENTE") & "" : Label7.Text = r("CLIENTE") & ""
        TextBox7.Tag = r("CODMONEDA") : TextBox7.Text = r("NUMMONEDA") & "" : Label11.Text = r("DESMONEDA") & ""
        TextBox2.Tag = r("CODESTADOPRESTAMO") : TextBox2.Text = r("NUMESTADOPRESTAMO") & "" : Label21.Text = r("DESESTADOPRESTAMO") & ""
        Label28.Tag = r("CODTIPOPRESTAMO") : Label28.Text = r("DESTIPOPRESTAMO") & ""
        TextBox4.Text = r("PLAZO") & "" : Label20.Text = r("TIPOPLAZO") & ""
        TextBox5.Text = r("CUOTAS") & ""
        Fecha2.Text = r("FECHAENTREGA") & ""
        Fecha3.Text = r("PRIMERVENCIMIENTO") & ""
        lblNroPagare.Text = r("NUMPAGARE") & ""
        DecimalMoneda()
        Dim montos()() As Object = { _
            New Object() {TxtMoneda1, "CAPITAL"}, New Object() {TxtMoneda2, "IMPORTECUOTA"}, New Object() {TxtMoneda3, "PORINTERES"}, New Object() {TxtMoneda4, "SALDO"}, _
            New Object() {TxtMoneda5, "COTIZACION1"}, New Object() {TxtMoneda6, "COTIZACION2"}, New Object() {TxtMoneda10, "CONSTANTE"}, New Object() {TxtMoneda11, "RELACION"}, _
            New Object() {TxtMoneda12, "INTERES"}, New Object() {TxtMoneda13, "GASTOSADMINISTRATIVOS"}, New Object() {TxtMoneda15, "PORSEGURO"}, _
            New Object() {TxtMoneda16, "IMPORTESEGURO"}, New Object() {TxtMoneda17, "PORMORATORIO"}}
        For Each m As Object() In montos
            Dim caja As TxtMoneda.TxtMoneda = m(0)
            caja.Text = IIf(IsDBNull(r(m(1))), 0, r(m(1)))
            caja.TextoSQL(caja.Text)
        Next
        MakeTableDetalle()
        For Each f As DataRow In SentPrestamo.DsRecorrerDetalle(parametro).Rows
            AgregarCuota(f("LIN"), f("VENCIMIENTO") & "", CDec(f("AMORTIZACION")), CDec(f("INTERES")), CDec(f("SEGURO")))
        Next
    End Sub

    Private Sub DecimalMoneda()
        canDecimales = IIf(funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, EmpCodigo) = "0", 0, CANDECIMALESIMPORTE)
        For Each m As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda1, TxtMoneda2, TxtMoneda4, TxtMoneda7, TxtMoneda8, TxtMoneda9, TxtMoneda12, TxtMoneda13, TxtMoneda14, TxtMoneda16}
            m.TxtMonedaDecimales = canDecimales
        Next
    End Sub

    Private Sub MakeTableDetalle()
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Columns.Add("LIN", GetType(Long))
        For Each c As String In New String() {"VENCIMIENTO", "AMORTIZACION", "INTERES", "SEGURO", "CUOTA"}
            dtDetalle.Columns.Add(c, GetType(String))
        Next
        Dim ts As New DataGridTableStyle
        ts.MappingName = "dtDetalle"
        ts.AlternatingBackColor = Color.LightGray
        ts.ReadOnly = True
        For Each col As String() In New String()() {New String() {"LIN", "Nº", "40"}, New String() {"VENCIMIENTO", "Vencimiento", "80"}, New String() {"AMORTIZACION", "Amortización", "90"}, _
                New String() {"INTERES", "Interés", "90"}, New String() {"SEGURO", "Seguro", "70"}, New String() {"CUOTA", "Cuota", "90"}}
            Dim tc As New DataGridTextBoxColumn()
            tc.MappingName = col(0)
            tc.HeaderText = col(1)
            tc.Width = CInt(col(2))
            ts.GridColumnStyles.Add(tc)
        Next
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(ts)
        dgDetalle.DataSource = dtDetalle
    End Sub

    ' Amounts go to the table as the loan data class reads them: "1.234,5".
    Private Sub AgregarCuota(ByVal lin As Long, ByVal vencimiento As String, ByVal amortizacion As Decimal, ByVal interes As Decimal, ByVal seguro As Decimal)
        Dim fila As DataRow = dtDetalle.NewRow()
        fila("LIN") = lin
        fila("VENCIMIENTO") = vencimiento
        fila("AMORTIZACION") = funcion.Ponerpuntos(amortizacion)
        fila("INTERES") = funcion.Ponerpuntos(interes)
        fila("SEGURO") = funcion.Ponerpuntos(seguro)
        fila("CUOTA") = funcion.Ponerpuntos(amortizacion + interes + seguro)
        dtDetalle.Rows.Add(fila)
    End Sub

    ''' <summary>Loads the approved request of code codSolicitud and builds the loan from it; one not authorised is refused.</summary>
    Private Sub DatosSolicitud(ByVal codSolicitud As Long)
        Dim dt As DataTable = SentPrestamo.DsRecorrerSolicitud(codSolicitud)
        If dt.Rows.Count = 0 Then
            Mensaje("La solicitud no existe", Nothing)
            TextBox1.Tag = 0
            Exit Sub
        End If
        If funcion.Validar_Tabla("AUTORIZADO", "PRESTAMOSOLICITUD", "CODSOLICITUD", codSolicitud, EmpCodigo) = 0 Then
            Mensaje("Esta Solicitud esta pendiente de aprobación", Nothing)
            TextBox1.Tag = 0
            Exit Sub
        End If
        Dim r As DataRow = dt.Rows(0)
        TextBox1.Tag = codSolicitud
        TextBox3.Tag = r("CODCLIENTE") : TextBox3.Text = r("NUMCLIENTE") & "" : Label7.Text = r("CLIENTE") & ""
        TextBox7.Tag = r("CODMONEDA") : TextBox7.Text = Trim(r("NUMMONEDA") & "") : Label11.Text = Trim(r("DESMONEDA") & "")
        TextBox4.Text = r("PLAZO") & "" : Label20.Text = r("TIPOPLAZO") & ""
        TextBox5.Text = r("CUOTAS") & ""
        Label28.Tag = IIf(IsDBNull(r("CODTIPOPRESTAMO")), 0, r("CODTIPOPRESTAMO"))
        Label28.Text = funcion.Descripcion_Tabla("DESTIPOPRESTAMO", "TIPOPRESTAMO", "CODTIPOPRESTAMO", Label28.Tag, EmpCodigo)
        If r("PRIMERVENCIMIENTO") & "" <> "" Then Fecha3.Text = r("PRIMERVENCIMIENTO") & ""
        DecimalMoneda()
        Dim montos()() As Object = {New Object() {TxtMoneda1, "IMPORTE"}, New Object() {TxtMoneda3, "PORINTERES"}, New Object() {TxtMoneda5, "COTIZACION1"}, _
            New Object() {TxtMoneda6, "COTIZACION2"}, New Object() {TxtMoneda11, "RELACION"}, New Object() {TxtMoneda15, "PORSEGURO"}, New Object() {TxtMoneda17, "PORMORATORIO"}}
        For Each m As Object() In montos
            Dim caja As TxtMoneda.TxtMoneda = m(0)
            caja.Text = IIf(IsDBNull(r(m(1))), 0, r(m(1)))
            caja.TextoSQL(caja.Text)
        Next
        TxtMoneda16.Text = Math.Round(CDec(Val(TxtMoneda1.TxtMonedaBase)) * CDec(Val(TxtMoneda15.TxtMonedaBase)) / 100, canDecimales)
        TxtMoneda16.TextoSQL(TxtMoneda16.Text)
        GenerarCuotas()
    End Sub

    ''' <summary>
    ''' French schedule: the same instalment of capital and interest each month, the interest on
    ''' the balance at the monthly rate, the last instalment taking the rounding so the
    ''' amortisations add up to the capital; the insurance total spread evenly, the rest on the last.
    ''' </summary>
    Private Sub GenerarCuotas()
        MakeTableDetalle()
        Dim capital As Decimal = CDec(Val(TxtMoneda1.TxtMonedaBase))
        Dim tasa As Decimal = CDec(Val(TxtMoneda3.TxtMonedaBase)) / 100
        Dim cuotas As Integer = CInt(Val(TextBox5.Text))
        Dim seguroTotal As Decimal = CDec(Val(TxtMoneda16.TxtMonedaBase))
        If capital <= 0 Or cuotas <= 0 Or Fecha3.FechaCadena = "" Then Exit Sub
        Dim constante As Decimal = IIf(tasa = 0, 1D / cuotas, tasa * CDec((1 + tasa) ^ cuotas) / CDec((1 + tasa) ^ cuotas - 1))
        Dim cuotaFija As Decimal = Math.Round(capital * constante, canDecimales)
        Dim saldo As Decimal = capital, totalInteres As Decimal = 0
        Dim seguroCuota As Decimal = Math.Floor(seguroTotal / cuotas * CDec(10 ^ canDecimales)) / CDec(10 ^ canDecimales)
        For n As Integer = 1 To cuotas
            Dim interes As Decimal = Math.Round(saldo * tasa, canDecimales)
            Dim amortizacion As Decimal = IIf(n = cuotas, saldo, cuotaFija - interes)
            Dim seguro As Decimal = IIf(n = cuotas, seguroTotal - seguroCuota * (cuotas - 1), seguroCuota)
            saldo -= amortizacion
            totalInteres += interes
            AgregarCuota(n, Fecha3.FechaDate.AddMonths(n - 1).ToString("dd/MM/yyyy"), amortizacion, interes, seguro)
        Next
        TxtMoneda10.Text = Math.Round(constante, 4) : TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda18.Text = TxtMoneda10.Text : TxtMoneda18.TextoSQL(TxtMoneda18.Text)
        TxtMoneda2.Text = cuotaFija + seguroCuota : TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda12.Text = totalInteres : TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        TxtMoneda4.Text = capital + totalInteres + seguroTotal : TxtMoneda4.TextoSQL(TxtMoneda4.Text)
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = "*" Then
            e.Handled = True
            MdBuscador.Buscar_Tabla("PRESTAMOSOLICITUD S INNER JOIN PRESTAMOCLIENTE C ON S.CODCLIENTE = C.CODCLIENTE", "RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)", "S.CODSOLICITUD", _
                "S.NUMSOLICITUD", "Buscar Solicitud", "S.ELIMINADO = 0 AND S.CODSOLICITUD NOT IN (SELECT CODSOLICITUD FROM PRESTAMOCABECERA WHERE ELIMINADO = 0) AND S.CODEMPRESA = ", _
                "", "", "CAST(S.IMPORTE AS VARCHAR)", "Importe", "", "", "", "", "", "", "")
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox1.Text = MdBuscador.Campo_numero_tablas
                DatosSolicitud(CLng(MdBuscador.Campo_clave_tablas))
            End If
        ElseIf e.KeyChar = Chr(13) Then
            e.Handled = True
            TextBox2.Focus()
        End If
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If cmdGrabar.Enabled = False Or cmdGrabar.Text <> "&Grabar" Or TextBox1.Text.Trim = "" Then Exit Sub
        Dim codigo As Long = funcion.Validar_Tabla("CODSOLICITUD", "PRESTAMOSOLICITUD", "ELIMINADO = 0 AND NUMSOLICITUD", TextBox1.Text.Trim, EmpCodigo)
        If codigo = 0 Then
            Mensaje("La solicitud no existe", Nothing)
        ElseIf codigo <> Val(TextBox1.Tag) Then
            DatosSolicitud(codigo)
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        If e.KeyChar = "*" Then
            e.Handled = True
            MdBuscador.Buscar_Tabla("ESTADOPRESTAMO", "DESESTADOPRESTAMO", "CODESTADOPRESTAMO", "NUMESTADOPRESTAMO", "Buscar Estado de Préstamo", "", "", "", "", "", "", "", "", "", "", "", "")
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox2.Tag = MdBuscador.Campo_clave_tablas
                TextBox2.Text = MdBuscador.Campo_numero_tablas
                Label21.Text = MdBuscador.Campo_descripcion_tablas
            End If
        ElseIf e.KeyChar = Chr(13) Then
            e.Handled = True
            TxtMoneda10.Focus()
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label21, "CODESTADOPRESTAMO", "ESTADOPRESTAMO", "DESESTADOPRESTAMO", "NUMESTADOPRESTAMO", EmpCodigo), Nothing)
    End Sub

    ' Enter and the arrows move along the editable amounts: state, constant, insurance rate, insurance total.
    Private Sub Campos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress, TxtMoneda15.KeyPress, TxtMoneda16.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            Siguiente(sender, 1).Focus()
        End If
    End Sub

    Private Sub Campos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown, TxtMoneda10.KeyDown, TxtMoneda15.KeyDown, TxtMoneda16.KeyDown
        If e.KeyCode = Keys.Up Then Siguiente(sender, -1).Focus()
        If e.KeyCode = Keys.Down Then Siguiente(sender, 1).Focus()
    End Sub

    Private Function Siguiente(ByVal actual As Object, ByVal paso As Integer) As Control
        Dim orden() As Control = {TextBox1, TextBox2, TxtMoneda10, TxtMoneda15, TxtMoneda16, cmdGrabar}
        Dim i As Integer = Math.Max(0, Math.Min(orden.Length - 1, Array.IndexOf(orden, actual) + paso))
        Return orden(i)
    End Function

    ''' <summary>A new insurance total is spread again over the instalments.</summary>
    Private Sub TxtMoneda16_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda16.Validated
        If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" And Val(TextBox1.Tag) <> 0 Then GenerarCuotas()
    End Sub

    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        If Val(TextBox6.Tag) = 0 Then Exit Sub
        Dim ver As New VerInformes
        reporte = New Reportes.infLiquidacionPrestamoClienteResumen
        reporte.SetDataSource(informe.infLiquidacionPrestamoCliente("", "", "", "", Val(TextBox7.Tag), Label11.Text, CDec(Val(TxtMoneda5.TxtMonedaBase)), canDecimales, 1, _
                              " AND P.CODPRESTAMO = " & CLng(Val(TextBox6.Tag)) & " ", 0))
        ver.MyCrystalReportViewer1.DisplayGroupTree = False
        ver.MyCrystalReportViewer1.ReportSource = reporte
        ver.WindowState = FormWindowState.Maximized
        ver.Show()
    End Sub

    Private Sub cmdImprimirProforma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimirProforma.Click
        If dtDetalle.Rows.Count = 0 Then Exit Sub
        Dim ver As New VerInformes
        Dim numeros As DataTable = dtDetalle.Clone()
        For Each c As String In New String() {"AMORTIZACION", "INTERES", "SEGURO", "CUOTA"}
            numeros.Columns(c).DataType = GetType(Decimal)
        Next
        For Each f As DataRow In dtDetalle.Rows
            numeros.Rows.Add(f("LIN"), f("VENCIMIENTO"), CDec(f("AMORTIZACION")), CDec(f("INTERES")), CDec(f("SEGURO")), CDec(f("CUOTA")))
        Next
        reporte = New Reportes.infProforma
        reporte.SetDataSource(informe.infProforma(SucCodigo, numeros, Label7.Text, TextBox3.Text))
        ver.MyCrystalReportViewer1.ReportSource = reporte
        ver.WindowState = FormWindowState.Maximized
        ver.Show()
    End Sub

    Private Sub cmdImprimirProforma_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmdImprimirProforma.KeyDown
        If e.KeyCode = Keys.Up Then cmdImprimir.Focus()
    End Sub

End Class
End Namespace
