' Holds the state of a Windows Forms window: helper objects created once per instance, DataTables
' and counters that start unset or zeroed, and the control fields the designer manages.
' Construction runs in a fixed order: field initializers right after MyBase.New, then
' InitializeComponent, then MakeTableFirmas. Dispose releases the designer's component container
' only on an explicit dispose, and always passes the call on to the base Form.
Imports System.Data.SqlClient
Imports vbWindowsUI.ComboBox
Imports Funcion.DocumentoPrestamo
Imports Funcion.WinLetras
Imports sentFirmasAsociacion.FirmasAsociacion

Namespace Prestamos
Partial Public Class SolicitudPrestamo
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' VB runs field initializers like this one right after MyBase.New and before the rest of the
    ''' constructor, so both helper objects exist before InitializeComponent builds any control.
    ''' </summary>
    Dim sentSolicitud As New sentSolicitudPrestamo.SolicitudPrestamo
    ''' <summary>
    ''' Each form instance gets its own object here; none is shared between open windows.
    ''' </summary>
    Dim sentFirmasAsociacion As New sentFirmasAsociacion.FirmasAsociacion
    ''' <summary>
    ''' Every new form starts with this flag set to True.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    'crear data table
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' Like the other DataTable fields, this stays Nothing until some code assigns it, so any code
    ''' that reads it before then must allow for Nothing.
    ''' </summary>
    Dim dtContrato As DataTable
    Dim dtsocio As DataTable

    Dim tipo As Integer

    ''' <summary>
    ''' Starts at 0 for each new form, while canDecimales and tipo start at their Integer default of
    ''' 0.
    ''' </summary>
    Dim fec As Integer = 0
    Dim canDecimales As Integer
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Holds the event data of a link click and is Nothing until something assigns it.
    ''' </summary>
    Dim F As LinkLabelLinkClickedEventArgs
    Dim dtDetalle As DataTable
    Dim dtCodigo As DataTable
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.

        InitializeComponent()
        ' Runs once per form instance, after the designer setup has finished.
        MakeTableFirmas()
        'Agregue el código de inicialización después de llamar a InitializeComponent
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when Dispose is called from code, not from the finalizer, so
        ' managed components are released on that path alone.
        If disposing Then
            ' components can be Nothing when the designer created no component that needs the
            ' container.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the Form's own resources are released whether or
        ' not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse en el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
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
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents Label12 As System.Windows.Forms.Label
    ''' <summary>
    ''' Because this field is WithEvents, a Handles clause can bind to its LinkClicked event, whose
    ''' argument type matches the F field.
    ''' </summary>
    Friend WithEvents LinkFirmas As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha3 As Fecha.Fecha
    ''' <summary>
    ''' Friend lets other code in the assembly reach these controls, and assigning a new control to
    ''' any WithEvents field moves its Handles-bound event handlers from the old control to the new
    ''' one.
    ''' </summary>
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
#End Region

End Class
End Namespace
