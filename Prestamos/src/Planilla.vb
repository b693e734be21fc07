' Declares the shared field state and the control set of a Windows Forms form named Planilla. The
' fields hold DataTables, one SqlDataReader, Decimal amounts, counters and text values that the
' form's event code can share across calls, so they live at class level instead of inside one
' method. The constructor runs the base Form constructor, then the field initializers, then
' InitializeComponent. Dispose releases the component container before passing control to the base
' form. Option Strict Off lets implicit narrowing conversions and late binding compile.
Option Strict Off
Option Explicit On
Namespace Prestamos
Partial Public Class Planilla
    Inherits System.Windows.Forms.Form

    Public DT As DataTable
    Dim detPlanilla As DataTable, navega As Integer
    ''' <summary>
    ''' In VB.NET each name in a Dim list takes the As type that follows it, so CODPROVEEDOR and
    ''' NUMEROCUOTA are both Integer, and men is a String that starts as Nothing.
    ''' </summary>
    Dim CODPROVEEDOR, NUMEROCUOTA As Integer, men As String
    Dim PROVEEDOR, FACTURA, MONEDA, VCTO, FECHACOMPRA, NUMPROVEEDOR, condicion As String
    ''' <summary>
    ''' Every name before an As gets that type: CODCOMPRA and PORCENRETEN are Long and the remaining
    ''' amounts are Decimal. Uninitialised Decimals already start at 0, so the explicit zeros on the
    ''' last three change nothing at runtime.
    ''' </summary>
    Dim CODCOMPRA, PORCENRETEN As Long, IMPORTES, SALDO, IMPORTERETENCION, IMPORTEPAGO As Decimal, IMPORTECOMPRA, IMPORTEIVA, IMPORTECOMISION As Decimal, IvaRetencion As Decimal = 0, ImporteFacturas As Decimal = 0, BaseNeta As Decimal = 0
    ''' <summary>
    ''' CStr(0) yields the string "0", so this String field starts holding a digit instead of
    ''' Nothing. With Option Strict Off it can still flow into numeric variables through implicit
    ''' conversion.
    ''' </summary>
    Dim cotizaciongeneracion As String = CStr(0)
    Public cotiplanilla As Decimal
    ''' <summary>
    ''' Each form instance builds its own SentPlanilla and Funcion objects while its field
    ''' initializers run, which happens before InitializeComponent in the constructor.
    ''' </summary>
    Private SentPlanilla As New SentPlanilla.SentPlanilla
    Private Funcion As New Funcion.Funcion
    Dim actualizaDetalle As Boolean
    Dim Color1 As String, Color2 As String, Linea, lineamensaje, EstadoDetalle As Integer
    ''' <summary>
    ''' Only this flag among the Booleans has an initial value, so CargarDatos starts True while
    ''' actualizaDetalle starts False.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim dtCodigo, dtDescripcion, dtDetalle As DataTable
    Dim Candecimales, decimales As Integer
    ''' <summary>
    ''' A single reader field is shared by the whole form. A SqlDataReader keeps its connection busy
    ''' until it is closed, so any reuse must close the previous reader first.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim TotalIva As Decimal = 0, TotalCompra As Decimal = 0
    Dim CuotaMinimaSinPagar As Integer, ImporteMinRetenAux As Decimal, CodMonedaCompra As Long

    Public Sub New()
        ' MyBase.New must come first. VB then runs the field initializers above, and only after
        ' that does InitializeComponent create the controls, so no field initializer can reach a
        ' control.
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Windows Form Designer generated code "

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call. During finalization, managed objects
        ' such as components must not be touched.
        If disposing Then
            ' components stays Nothing when no designer component needed a container, and this
            ' check avoids a NullReferenceException in that case.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whether disposing is True or False, so the base Form still releases its window
        ' handle and its own resources.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents fields let methods attach handlers through Handles clauses, and assigning a new
    ''' object to such a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents txtFocus As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Linea3 As System.Windows.Forms.Label
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents Linea2 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents cmdGenerar As System.Windows.Forms.Button
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents chkRetencion As vbWindowsUI.FlatCheckBox
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Fecha4 As Fecha.Fecha
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents dgotros As System.Windows.Forms.DataGrid
    Friend WithEvents Volcar3 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Borrar3 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents Fecha5 As Fecha.Fecha
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Fecha6 As Fecha.Fecha
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents cmdimprimir As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Despite its name, Textbox4 is declared as a Label, so it displays text but accepts no
    ''' typing.
    ''' </summary>
    Friend WithEvents Textbox4 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents Linea5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' dgDetalle, dgotros and DataGrid1 are the three DataGrid controls on the form.
    ''' </summary>
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Linea4 As System.Windows.Forms.Label
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents Linea6 As System.Windows.Forms.Label
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button

#End Region

End Class
End Namespace
