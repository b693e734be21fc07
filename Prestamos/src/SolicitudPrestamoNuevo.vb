' Declares the instance state of a MetroFramework form: data tables, Decimal amount fields,
' percentage strings, a due date and a few controls. Because these are fields rather than locals,
' the values set by one handler stay available to later handlers on the same instance.
Imports System.Data.SqlClient
Imports System.Math
Imports SentCliente
Imports SentSolicitudPrestamoCliente
Imports System.Drawing.Drawing2D
Imports SentCodeudor
Imports SentPrestamo
Imports SentPrestamoCliente
Imports SentRangoComprobante
Imports SentZona
Imports SentTipoPrestamo
Imports SentCodeudorPrestamo
Imports SentMoneda
Imports SentModulos
Imports SentTipoInteres
Imports SentEstadoPrestamo
Imports SentUsuarioAutorizado
Imports SentTipoCredito
Imports SentCobrador
Imports SentConfiguracion
Imports SentMetodoAmortizacion
Imports SentVendedor
Imports WinPopup
Imports SentAsociacion
Imports sentFirmasAsociacion
Imports SentTipoComprobante
Imports Funcion.validar
Imports SentBanco
Imports SentCuenta
Imports SentTipoDocumento
Imports SentProrrateo
Imports SentNacionalidad

Namespace Prestamos
Partial Public Class SolicitudPrestamoNuevo
    Inherits MetroFramework.Forms.MetroForm

    Private sentSolicitud As SentSolicitudPrestamoCliente.SolicitudPrestamoCliente
    Private CargarDatos As Boolean

    Private dtDetalle As DataTable
    Private dtDetalleNvo As DataTable
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private dtCodeudor As DataTable
    Private dtCodeudorPrestamos As DataTable


    Private dtTipoPlazo As DataTable

    Private tipo As Integer
    ''' <summary>
    ''' Percentages are held as String, so they must be parsed before they can be used in the
    ''' Decimal calculations.
    ''' </summary>
    Private porcIvaInteres As String
    Private porcIvaSeguro As String

    Private codTipoInteres As Long

    Private porcSeguro As Decimal
    ''' <summary>
    ''' At class level, Dim is Private, so these two fields are as private as the Private fields
    ''' around them.
    ''' </summary>
    Dim newRow1 As DataRow
    Dim i As Integer

    Dim Color1 As String
    Dim Color2 As String

    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Decimal keeps these amounts in base-10 arithmetic, which avoids the binary rounding that
    ''' Double would add to sums of money.
    ''' </summary>
    Private capitalprestamo As Decimal
    Private montocuota As Decimal
    Private interesprestamo As Decimal
    Private amortizacionprestamo As Decimal
    Private gastoadmin As Decimal
    Private montoseguro As Decimal
    Private totalIva As Decimal
    Private interespmosiniva As Decimal
    Private PorInt As Decimal
    Private porcengasadmin As Decimal
    Private gastoadminTotal As Decimal
    Private razonrelacionsolidaridad As Decimal
    Private razonrelacionaporte As Decimal

    Friend WithEvents Label31 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label24 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label33 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label27 As MetroFormCustomControls.CustomControl1
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Until assigned, this holds Date's default value of midnight on 1 January 0001.
    ''' </summary>
    Private vencim As Date

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' This is the container the Windows Forms designer pattern uses for non-visual components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region


End Class
End Namespace
