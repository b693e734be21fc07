' Holds the state and the designer-declared controls of a Windows Forms window for loan queries.
' The constructor builds the form, and Dispose releases the component container. The fields hold a
' loan-client object, four DataTables, two working DataRows, two integers and two color strings,
' shared by the members of this partial class.
Imports System.Data.OleDb

Namespace Prestamos
Partial Public Class ConsultaPrestamosPersonales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SentPrestamo and CargarDatos get their initial values right after MyBase.New and before
    ''' InitializeComponent, so both are set by the time the constructor body runs.
    ''' </summary>
    Private SentPrestamo As New SentPrestamoCliente.PrestamoCliente
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' These have no initializers, so each DataTable and DataRow is Nothing until some member
    ''' assigns it, and i and canDecimales start at 0.
    ''' </summary>
    Private dtCodigo, dtDescripcion, dtDetalle, dtSolicitud As DataTable
    Private newRow, newRow1 As DataRow
    Private i, canDecimales As Integer
    Private Color1, Color2 As String

    ''' <summary>
    ''' Base Form construction and the field initializers finish before InitializeComponent is
    ''' called, so it can rely on SentPrestamo already existing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only when disposing is True, meaning a call from Dispose()
        ' rather than from a finalizer.
        If disposing Then
            ' The check avoids a NullReferenceException when the container was never assigned.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the Form's own cleanup always happens.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, Handles clauses in the class can bind to these controls' events, and
    ''' assigning a new instance to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmdCuotas As System.Windows.Forms.Button
    Friend WithEvents cmdPagos As System.Windows.Forms.Button
    Friend WithEvents cmdLimpiar As System.Windows.Forms.Button

End Class
End Namespace
