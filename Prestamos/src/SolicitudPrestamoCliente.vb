' Declares a Windows Forms form, split across partial class pieces, that holds the form's controls
' and per-instance state: two helper objects from referenced libraries, a loading flag, four
' DataTables, scratch rows and counters, and two colour strings. The constructor runs the field
' initializers and then InitializeComponent, so every control and helper exists before the form is
' shown. Dispose tears down the designer component container before the base form releases its own
' resources.
Imports Fecha.Fecha
Imports TxtNumero.Numerico
Imports TxtMoneda.TxtMoneda
Imports System.Data.SqlClient
Imports SentSolicitudPrestamoCliente

Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each form instance creates its own helper object here. VB runs these field initializers
    ''' after MyBase.New and before the rest of the constructor body, so they already exist when
    ''' InitializeComponent runs.
    ''' </summary>
    Dim sentSolicitud As New SentSolicitudPrestamoCliente.SolicitudPrestamoCliente
    Dim SentPrestamo As New SentPrestamoCliente.PrestamoCliente
    ''' <summary>
    ''' Starts as True for every new form. Any code that reads it before changing it sees True.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' These four tables stay Nothing until code assigns them. Reading a member such as Rows before
    ''' that throws a NullReferenceException.
    ''' </summary>
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private dtCodeudor As DataTable
    Private dtTipoPlazo As DataTable
    ''' <summary>
    ''' These are class-level scratch values, so every method of the form shares the same copies. A
    ''' value left here by one method is still present when another method runs.
    ''' </summary>
    Dim tipo As Int32
    Dim newRow As DataRow
    Dim newRow1 As DataRow
    Dim i As Int32

    ''' <summary>
    ''' Both variables are typed String by the single As clause and start as Nothing.
    ''' </summary>
    Dim Color1, Color2 As String

#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Calls the base Form constructor first, then builds the designer controls. Controls must not
    ''' be used before InitializeComponent has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When disposing is True, the call came from Dispose(), so managed components are released.
    ''' When it is False, only the base cleanup runs. The base call comes last so the form itself is
    ''' released after its children.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container can be Nothing when no designer component was registered, so it is
            ' checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers in other parts of the partial class bind to these controls
    ''' with Handles clauses.
    ''' </summary>
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lblSeguro As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents LinkEliminar As System.Windows.Forms.LinkLabel
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents LinkAgregar As System.Windows.Forms.LinkLabel
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TxtPorcentaje As TxtMoneda.TxtMoneda
    Friend WithEvents cmdImprimirProforma As System.Windows.Forms.Button
    Friend WithEvents btnImprimir As System.Windows.Forms.Button
    Friend WithEvents lblCuota As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblSaldo As System.Windows.Forms.Label
    Friend WithEvents lblInteres As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblPorcentaje As System.Windows.Forms.Label
    Friend WithEvents dgCodeudor As System.Windows.Forms.DataGrid
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label22 As System.Windows.Forms.Label

#End Region


    ''' <summary>
    ''' These controls are declared outside the designer region but behave the same way, as
    ''' WithEvents fields that can take Handles clauses.
    ''' </summary>
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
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
End Class
End Namespace
