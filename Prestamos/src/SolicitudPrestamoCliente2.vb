' Declares the fields of a Windows Forms form. These are a helper object from the imported
' SentSolicitudPrestamoCliente namespace, a loading flag, several DataTable fields, and WithEvents
' controls such as TxtMoneda boxes, a Fecha date control, a DataGrid and navigation and edit
' buttons. The constructor runs the base form constructor and then InitializeComponent, so control
' fields are assigned only after that call. Dispose releases the components container before the
' base form cleans up.
Imports Funcion.FuncionesTextBox
Imports SentSolicitudPrestamoCliente.SolicitudPrestamoCliente
Imports Funcion.Fecha

Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run right after MyBase.New() and before InitializeComponent, so this
    ''' object already exists when control setup and any handlers run.
    ''' </summary>
    Dim sentSolicitud As New SentSolicitudPrestamoCliente.SolicitudPrestamoCliente
    ''' <summary>
    ''' Starts True for every new instance of the form.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' The DataTable and DataRow fields start as Nothing, so code must assign them before it reads
    ''' rows or columns.
    ''' </summary>
    Dim dtDetalle As DataTable
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim dtCodeudor As DataTable
    Dim dtTipoPlazo As DataTable
    ''' <summary>
    ''' These form-level fields keep their values between event handler calls, unlike locals.
    ''' </summary>
    Dim tipo As Integer
    Dim newRow1 As DataRow
    Dim i As Integer

    ''' <summary>
    ''' Both color strings start as Nothing until they are assigned.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' In Visual Basic the base constructor call must come first in the constructor, and
        ' controls can only be created after it.
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A disposing value of True means the call came from Dispose(), and False means it came from
    ''' the finalizer. Managed components are released only in the first case.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container can be Nothing when no designer component required one, so the check
            ' prevents a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on every path, including when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Holds designer components, such as the ToolTip, so that Dispose can release them together.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields, and assigning a new instance moves
    ''' those handlers to it.
    ''' </summary>
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This uses the older System.Windows.Forms.DataGrid control, not DataGridView.
    ''' </summary>
    Friend WithEvents dgCodeudor As System.Windows.Forms.DataGrid
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LinkAgregar As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkEliminar As System.Windows.Forms.LinkLabel
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents lblPorcentaje As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblInteres As System.Windows.Forms.Label
    Friend WithEvents lblSaldo As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblCuota As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtPorcentaje As TxtMoneda.TxtMoneda
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
#End Region

End Class
End Namespace
