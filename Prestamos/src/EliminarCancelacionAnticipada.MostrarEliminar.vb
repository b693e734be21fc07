Namespace Prestamos
''' <summary>
''' Eliminar Cancelación Anticipada: busca una cancelación anticipada de préstamo de asociación
''' (la que graba Cancelación por Cuota), la muestra con sus cuotas y, confirmada, la elimina
''' devolviendo los saldos a las cuotas (SentCobro.Cobro.EliminarCancelacion).
''' </summary>
Partial Public Class EliminarCancelacionAnticipada
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmdMostrar As System.Windows.Forms.Button
    Friend WithEvents cmdLimpiar As System.Windows.Forms.Button
    Friend WithEvents cmdCuotas As System.Windows.Forms.Button
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents TxtMoneda15 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda14 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda13 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda16 As TxtMoneda.TxtMoneda
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda17 As TxtMoneda.TxtMoneda
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Fecha4 As Fecha.Fecha
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label

    Dim sentCobro As New SentCobro.Cobro
    Dim dtDescripcion As DataTable, dtDetalle As DataTable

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

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
    End Sub

    Private Sub Texto()
        Dim rotulos()() As Object = { _
            New Object() {Label15, "Sucursal"}, New Object() {Label1, "Comprobante"}, New Object() {Label2, "Número"}, _
            New Object() {Label3, "Asociación"}, New Object() {Label17, "Socio"}, New Object() {Label19, "Préstamo"}, _
            New Object() {Label7, "Fecha Proceso"}, New Object() {Label12, "Moneda"}, New Object() {Label14, "Cotización"}, _
            New Object() {Label30, "Fecha Ultima Planilla"}, New Object() {Label8, "Capital"}, New Object() {Label9, "% Interés Mensual"}, _
            New Object() {Label28, "Plazo"}, New Object() {Label29, "mes/es"}, New Object() {Label10, "Cuota"}, New Object() {Label20, "Interés"}, _
            New Object() {Label21, "Total"}, New Object() {Label22, "Interés Devengado"}, New Object() {Label23, "Gastos Administrativos"}, _
            New Object() {Label24, "Descuento"}, New Object() {Label25, "Total Gastos"}, New Object() {Label26, "Total (Gastos + Capital)"}, _
            New Object() {Label11, "Observación"}}
        For Each r As Object() In rotulos
            CType(r(0), Label).Text = r(1)
        Next
        Tool1.SetToolTip(Button1, "Busca una cancelación anticipada para eliminarla")
        Tool1.SetToolTip(cmdMostrar, "Muestra la cancelación del comprobante y número ingresados para eliminarla")
        Tool1.SetToolTip(cmdCuotas, "Muestra las cuotas de la cancelación")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
    End Sub

    Private Sub Limpiar()
        Me.Tag = 0
        For Each t As TextBox In New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8}
            t.Text = ""
            t.Tag = 0
        Next
        For Each m As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda7, _
                TxtMoneda8, TxtMoneda9, TxtMoneda10, TxtMoneda11, TxtMoneda12, TxtMoneda17}
            m.Text = ""
        Next
        For Each l As Label In New Label() {Label4, Label5, Label6, Label13, Label16, Label18}
            l.Text = ""
        Next
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha4.ResetText()
        dgDetalle.DataSource = Nothing
        Panel1.Visible = False
        TextBox1.Focus()
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MdBuscador.Buscar_Tabla("ASOCIACIONCOBROCAB C, ASOCIACIONCOBRODET D, ASOCIACIONPRESTAMOCAB P, ASOCIACIONSOCIOS S ", _
            "CONVERT(VARCHAR(10), MAX(C.FECCOMPROBANTE),103)", "C.CODCOBRO", "CONVERT(VARCHAR(50),MAX(C.NUMCOMPROBANTE))", "Buscar Cancelación Anticipada", _
            "C.CODCOBRO = D.CODCOBRO  AND D.CODPRESTAMO = P.CODPRESTAMO AND P.CODSOCIO = S.CODSOCIO AND C.DESCUENTO > 0 AND  C.ELIMINADO = 0 AND C.CODEMPRESA = ", _
            "C.CODCOBRO", "", "MAX(RTRIM(S.APELLIDO)) + ' ' + MAX(RTRIM(S.NOMBRE))", "Socio", "CONVERT(VARCHAR(25),MAX(P.NUMPRESTAMO))", "Nº de Préstamo", "", "", "", "", "")
        If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
            MostrarYEliminar(CLng(MdBuscador.Campo_clave_tablas))
        End If
    End Sub

    ''' <summary>Muestra la cancelación anticipada del comprobante (TextBox1) y número (TextBox2) ingresados.</summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        Dim codComprobante As Long = funcion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox1.Text.Trim, EmpCodigo)
        If codComprobante = 0 Or Val(TextBox2.Text) = 0 Then
            Mensaje("Ingrese el Comprobante y el Número de la cancelación", Nothing)
            TextBox1.Focus()
            Exit Sub
        End If
        Dim codigo As Long = Val(funcion.Descripcion_Tabla("ISNULL(MAX(CODCOBRO), 0)", "ASOCIACIONCOBROCAB", _
            "ELIMINADO = 0 AND DESCUENTO > 0 AND CODCOMPROBANTE = " & codComprobante & " AND NUMCOMPROBANTE", CLng(Val(TextBox2.Text)), EmpCodigo))
        If codigo = 0 Then
            Mensaje("No existe una cancelación anticipada con ese comprobante", Nothing)
            Exit Sub
        End If
        MostrarYEliminar(codigo)
    End Sub

    Private Sub cmdCuotas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCuotas.Click
        If Val(Me.Tag) = 0 Then Exit Sub
        Panel1.Visible = Not Panel1.Visible
    End Sub

    ''' <summary>Carga la cancelación codigo en la pantalla; la elimina si el usuario lo confirma.</summary>
    Private Sub MostrarYEliminar(ByVal codigo As Long)
        Mostrar(codigo)
        If Val(Me.Tag) = 0 Then Exit Sub
        Dim f As New frmMensaje
        f.lblMensaje.Text = "¿Está seguro de eliminar esta Cancelación Anticipada?"
        f.ShowDialog()
        If f.DialogResult <> Windows.Forms.DialogResult.Yes Then Exit Sub
        If sentCobro.EliminarCancelacion(codigo, TextBox1.Tag, TextBox2.Text, TextBox3.Tag, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox5.Tag), _
                TxtMoneda4.TxtMonedaBase, TxtMoneda12.TxtMonedaBase, TxtMoneda10.Text, TxtMoneda11.Text, "0", TxtMoneda1.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, _
                TextBox4.Text.Trim, Val(TextBox6.Tag), dtDetalle, UsuCodigo, EmpCodigo, TextBox7.Tag) Then
            Mensaje("Cancelación Anticipada eliminada", Nothing)
            Limpiar()
        Else
            Mensaje("La Cancelación Anticipada no fue eliminada", Nothing)
        End If
    End Sub

    Private Sub Mostrar(ByVal codigo As Long)
        Limpiar()
        dtDescripcion = sentCobro.DsRecorrerDescripcionCancel(codigo)
        If dtDescripcion.Rows.Count = 0 Then Exit Sub
        Dim r As DataRow = dtDescripcion.Rows(0)
        Me.Tag = codigo
        TextBox6.Tag = r("CODSUCURSAL") : TextBox6.Text = r("NUMSUCURSAL") & "" : Label16.Text = r("DESSUCURSAL") & ""
        TextBox1.Tag = r("CODCOMPROBANTE") : TextBox1.Text = r("NUMTIPOCOMPRO") & "" : Label4.Text = r("DESCOMPROBANTE") & ""
        TextBox2.Text = r("NUMCOMPROBANTE") & ""
        TextBox3.Tag = r("CODASOCIACION") : TextBox3.Text = r("NUMASOCIACION") & "" : Label5.Text = r("DESASOCIACION") & ""
        TextBox7.Tag = r("CODSOCIO") : TextBox7.Text = r("NUMSOCIO") & "" : Label18.Text = r("SOCIO") & ""
        TextBox8.Tag = r("CODPRESTAMO") : TextBox8.Text = r("NUMPRESTAMO") & ""
        TextBox5.Tag = r("CODMONEDA") : TextBox5.Text = r("NUMMONEDA") & "" : Label13.Text = r("DESMONEDA") & ""
        TextBox4.Text = r("OBSERVACION") & ""
        Fecha1.Text = r("FECCOMPROBANTE") & ""
        Fecha2.Text = r("FECHAPROCESO") & ""
        Fecha4.Text = r("FECHAULTPLANILLA") & ""
        Dim decimales As Integer = IIf(Val(funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", r("CODMONEDA"), EmpCodigo)) = 0, 0, CANDECIMALESIMPORTE)
        Dim montos()() As Object = { _
            New Object() {TxtMoneda1, "SALDOCAPITAL"}, New Object() {TxtMoneda2, "INTERESMENSUAL"}, New Object() {TxtMoneda3, "IMPORTECUOTA"}, _
            New Object() {TxtMoneda5, "SALDOINTERES"}, New Object() {TxtMoneda6, "SALDOTOTAL"}, New Object() {TxtMoneda7, "INTERESDEVENGADO"}, _
            New Object() {TxtMoneda8, "GASTOS"}, New Object() {TxtMoneda9, "DESCUENTO"}, New Object() {TxtMoneda10, "TOTALGASTOS"}, _
            New Object() {TxtMoneda11, "IMPORTENETO"}, New Object() {TxtMoneda4, "COTIZACION1"}, New Object() {TxtMoneda12, "COTIZACION2"}, New Object() {TxtMoneda17, "PLAZO"}}
        For Each m As Object() In montos
            Dim caja As TxtMoneda.TxtMoneda = m(0)
            If caja IsNot TxtMoneda17 And caja IsNot TxtMoneda2 Then caja.TxtMonedaDecimales = decimales
            caja.Text = IIf(IsDBNull(r(m(1))), 0, r(m(1)))
            caja.TextoSQL(caja.Text)
        Next
        CargarDetalle(codigo)
    End Sub

    ''' <summary>Las cuotas de la cancelación, con los importes como texto de la moneda (así las lee EliminarCancelacion).</summary>
    Private Sub CargarDetalle(ByVal codigo As Long)
        Dim cuotas As DataTable = sentCobro.DsRecorrerDetalle(codigo)
        dtDetalle = New DataTable("dtDetalle")
        For Each c As String In New String() {"CODPRESTAMO", "NUMPRESTAMO", "NUMCUOTA", "VENCIMIENTO", "AMORTIZACION", "INTERES", "CUOTA", "DESCUENTO"}
            dtDetalle.Columns.Add(c, GetType(String))
        Next
        For Each f As DataRow In cuotas.Rows
            Dim nueva As DataRow = dtDetalle.NewRow()
            For Each c As String In New String() {"CODPRESTAMO", "NUMPRESTAMO", "NUMCUOTA", "VENCIMIENTO"}
                nueva(c) = f(c) & ""
            Next
            Dim formato As TxtMoneda.TxtMoneda() = {TxtMoneda13, TxtMoneda14, TxtMoneda15, TxtMoneda16}
            Dim importes As String() = {"AMORTIZACION", "INTERES", "CUOTA", "DESCUENTO"}
            For k As Integer = 0 To 3
                formato(k).TxtMonedaDecimales = TxtMoneda1.TxtMonedaDecimales
                formato(k).Text = f(importes(k))
                formato(k).TextoSQL(formato(k).Text)
                nueva(importes(k)) = formato(k).Text
            Next
            dtDetalle.Rows.Add(nueva)
        Next
        Dim ts As New DataGridTableStyle
        ts.MappingName = "dtDetalle"
        ts.AlternatingBackColor = Color.LightGray
        ts.ReadOnly = True
        For Each col As String() In New String()() {New String() {"NUMCUOTA", "Nº", "55"}, New String() {"VENCIMIENTO", "Vencimiento", "150"}, _
                New String() {"AMORTIZACION", "Amortización", "115"}, New String() {"INTERES", "Interés", "115"}, New String() {"CUOTA", "Cuota", "115"}, New String() {"DESCUENTO", "Descuento", "115"}}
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

End Class
End Namespace
