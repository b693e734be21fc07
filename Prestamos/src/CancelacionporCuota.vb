Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Namespace Prestamos
Partial Public Class CancelacionporCuota
    Inherits System.Windows.Forms.Form

    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker

    Dim sentCobro As New SentCobro.Cobro
    Dim nomImpresora As String = ""
    Dim sentPrestamo As New SentPrestamo.Prestamo
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' These tables stay Nothing until something assigns them, so any use before loading raises a
    ''' NullReferenceException.
    ''' </summary>
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim dtDetalle As DataTable
    Dim canDecimales As Integer
    Dim newRow1 As DataRow
    ''' <summary>
    ''' This counter is a form-level field, so every method of the form shares it; a loop that calls
    ''' another method using i will have its value changed underneath it.
    ''' </summary>
    Dim i As Integer
    Dim condicion As String
    ''' <summary>
    ''' Byte holds only 0 to 255; with Option Strict Off a larger or negative value converts
    ''' implicitly and fails at run time with an OverflowException.
    ''' </summary>
    Dim tipo As Byte
    Dim Color1 As String
    Dim Color2 As String

    Private components As System.ComponentModel.IContainer

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' In VB the field initializers, including sentCobro and sentPrestamo, run right after
        ' MyBase.New and before InitializeComponent, so both services exist before any control is
        ' created or raises an event.
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from the finalizer, and other managed objects
        ' must not be touched because they may already be finalized.
        If disposing Then
            ' components stays Nothing when the designer adds no non-visual components, so this
            ' check is required.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so that the form's handle and child controls are always
        ' released.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
End Namespace
