' A Windows Forms form whose constructor builds the designer controls, calls four MakeTable
' methods, registers the form through Principal.AsignarEventos, and then runs Limpiar,
' Configuraciones and HabilitarBotones in that order. The form's methods share its state through
' form-level fields: several DataTable fields, a DataRow, counters and flags, and Decimal amounts.
' The Public fields let code outside the form read or assign values on an instance. Dispose
' releases the designer's component container before handing off to the base form.
Imports SentCajaIngresoASO
Imports SentCajaCierre
Imports Funcion

Namespace Prestamos
Partial Public Class IngresoASO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form creates its own CajaIngresoASO and CajaCierre objects when it is constructed. Each
    ''' instance keeps these two objects for its whole lifetime.
    ''' </summary>
    Dim sentCajaIngresoASO As New CajaIngresoASO 'Conexion con la Sentencia SQL
    Dim sentCajaCierre As New CajaCierre
    ''' <summary>
    ''' CargarDatos starts as True on every new form. It changes only where some code sets it.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim funcion As New Funcion.Funcion
    ''' <summary>
    ''' These fields are declared without New. Each one is Nothing until some method assigns a table
    ''' to it.
    ''' </summary>
    Dim dtCodigo, dtDescripcion, dtDetalle, dtFormaCobro, dtPrestamo, dtCheque As DataTable
    ''' <summary>
    ''' The Public DataTable fields can be read or replaced by code outside the form, as well as by
    ''' the form's own methods.
    ''' </summary>
    Public dtImporte_cuota As DataTable
    Public dtCobro_Aporte As DataTable
    Public dtCobro_por_mes As DataTable
    Public dtCalculo_Importe As DataTable
    Dim newRow1 As DataRow
    Dim dtOrdenCompra, dtSEGURO, dtEVENTO As DataTable
    ''' <summary>
    ''' These Public strings start as Nothing. Other code can set them on an instance before or
    ''' after the form is shown.
    ''' </summary>
    Public FechaProceso, NROORDEN, CODEVENTO, CODSEGURO, NROCUOTA, HASTANROCUOTA, CODPROVEEDOR, CUOTA, NUMEROEVENTO, SALDO_ORDEN As String
    ''' <summary>
    ''' Integer fields start at 0 until a method assigns them.
    ''' </summary>
    Dim i, tipo, canDecimales As Integer
    Dim Color1, Color2 As String
    Dim ip As String
    ''' <summary>
    ''' Decimal keeps these amounts exact in base ten, so sums and differences carry no binary
    ''' rounding error. All three start at 0.
    ''' </summary>
    Dim ingreso, cobro, vuelto As Decimal
    Dim lineaCobro, lineaDetalle As Integer
    ''' <summary>
    ''' codCliente is Public and starts at 0 until it is assigned.
    ''' </summary>
    Public codCliente As Long
    Dim conceptoSeguro, conceptoCapital, conceptoInteres, conceptoMoratorio, conceptoPunitorio, conceptoOrdenCompra, conceptoCuotaSocial, conceptoEventoSocial, conceptoSeguroMedico As String
    Dim comprobanteFactura, comprobanteRecibo, serieRecibo As String

    ''' <summary>
    ''' Field initializers run right after MyBase.New, so the Caja objects and Funcion exist before
    ''' InitializeComponent. InitializeComponent must come before any call that uses a control,
    ''' because the WithEvents fields are Nothing until it assigns them.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Creacion de las propiedades de la tabla
        MakeTableDetalle()
        MakeTableFormaCobro()
        MakeTablePrestamo()
        MakeTableCheque()

        'Habilitar el formulario para cumplir con ciertos requisitos
        Principal.AsignarEventos(Me)

        ' Limpiar runs only after the four tables have been built and Principal.AsignarEventos has
        ' run. Configuraciones and HabilitarBotones follow it in a fixed order.
        Limpiar()

        Configuraciones()

        HabilitarBotones()

    End Sub

    'Form overrides dispose to clean up the component.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when Dispose is called explicitly. During finalization, the
        ' managed components are left alone.
        If disposing Then
            ' components stays Nothing when the designer registered no components. This check
            ' prevents a NullReferenceException in that case.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs whether disposing is True or False, so the form's own resources
        ' are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, methods with a Handles clause receive their
    ''' events. Assigning a new object to one of these fields moves those handlers from the old
    ''' object to the new one.
    ''' </summary>
    Friend WithEvents cmdCancelarEvento As System.Windows.Forms.Button
    Friend WithEvents cmdCancelarSeguro As System.Windows.Forms.Button
    Friend WithEvents cmdaceptarEvento As System.Windows.Forms.Button
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents dgPrestamo As System.Windows.Forms.DataGrid
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents dgFormaCobro As System.Windows.Forms.DataGrid
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents cmdDetalle As System.Windows.Forms.Button
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents cmdFormaCobro As System.Windows.Forms.Button
    Friend WithEvents cmdPrestamo As System.Windows.Forms.Button
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdaceptarSeguro As System.Windows.Forms.Button
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda17 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda16 As TxtMoneda.TxtMoneda
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda15 As TxtMoneda.TxtMoneda
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label

    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    ''' <summary>
    ''' Tool1 is the form's ToolTip component.
    ''' </summary>
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
End Class
End Namespace
