Namespace Prestamos
Partial Public Class PrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every WithEvents field lets Handles clauses attach. Assigning a different control to one of
    ''' these fields at run time detaches the handlers from the old control and attaches them to the
    ''' new one.
    ''' </summary>
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' Field initializers run after MyBase.New and before InitializeComponent, so SentPrestamo
    ''' already exists when the controls are built.
    ''' </summary>
    Private SentPrestamo As New SentPrestamoCliente.PrestamoCliente
    Private CargarDatos As Boolean = True
    Private dtCodigo, dtDescripcion, dtDetalle, dtSolicitud As DataTable
    Private newRow, newRow1 As DataRow
    Private i, canDecimales As Integer
    Private Color1, Color2 As String
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TextBox6 is declared as a Label, so users cannot type into it.
    ''' </summary>
    Friend WithEvents TextBox6 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    ''' <summary>
    ''' The counts start at 0 and the strings start as Nothing until they are assigned.
    ''' </summary>
    Private cuotas As Integer
    Private TipoPlazo As String
    Private plazo As Integer
    Private METODO As String

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponent must follow MyBase.New so the base Form is set up before the controls
    ''' are created and added to it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs once from an explicit Dispose call (disposing True) and may also run from the finalizer
    ''' (False).
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only when disposing is True, because managed
        ' objects must not be touched on the finalizer path.
        If disposing Then
            ' The components field is Nothing until something assigns it, so it is guarded before
            ' use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call is always made, even when disposing is False, so the Form still releases
        ' its own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
