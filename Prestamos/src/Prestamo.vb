' Defines the fields and lifetime plumbing of a Windows Forms form declared as a partial class.
' The constructor runs the base Form constructor, then InitializeComponent, and the Dispose
' override releases the components container before handing off to the base form. The fields hold
' the form's child controls, declared WithEvents so event handlers can attach to them, plus
' working state: a SentPrestamo.Prestamo instance, a flag that starts as True, data tables and
' rows, integer counters and two colour strings.
Option Strict Off
Option Explicit On

Imports BD.Funciones
Imports SentPrestamo.Prestamo

Namespace Prestamos
Partial Public Class Prestamo
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Any constructor code that touches controls must go after InitializeComponent, because the
    ''' control fields stay Nothing until it runs.
    ''' </summary>
    Public Sub New()
        ' Instance field initializers, such as the New SentPrestamo.Prestamo below, run right
        ' after this base call and before InitializeComponent.
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When disposing is False the call comes from finalization, so managed objects are left alone
    ''' and only the base class cleans up.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container may never have been created, so it is checked for Nothing before
            ' Dispose is called on it.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths so the base Form always releases its window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Container whose contents are disposed together with the form in Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because the fields are WithEvents, assigning a new control to one moves its Handles-bound
    ''' event handlers to the new instance.
    ''' </summary>
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda17 As TxtMoneda.TxtMoneda
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda16 As TxtMoneda.TxtMoneda
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents TxtMoneda15 As TxtMoneda.TxtMoneda
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda14 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda18 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda13 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents cmdCuotas As System.Windows.Forms.Button
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblNroPagare As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox

#End Region

    ''' <summary>
    ''' One instance per form, created as the form is constructed, before InitializeComponent runs.
    ''' </summary>
    Dim SentPrestamo As New SentPrestamo.Prestamo 'Objeto de las Sentencias para prestamo
    ''' <summary>
    ''' Starts as True for each new form.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' One As clause covers every name on the line, so all four are DataTable and start as Nothing.
    ''' </summary>
    Dim dtCodigo, dtDescripcion, dtDetalle, dtDatosSolicitud As DataTable
    Dim newRow, newRow1 As DataRow
    ''' <summary>
    ''' Both are Integer and start at 0.
    ''' </summary>
    Dim i, canDecimales As Integer

    ''' <summary>
    ''' Both are String and start as Nothing, not an empty string.
    ''' </summary>
    Dim Color1, Color2 As String

End Class
End Namespace
