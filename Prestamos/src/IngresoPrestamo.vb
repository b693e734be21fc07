#Region " Imports "

Imports SentCajaIngreso
Imports SentCotizacion
Imports ReglasNegocios
Imports System.Data.SqlClient
Imports SentCajaEgreso
Imports BusinessLogicLayer
Imports SentCajaArqueo
Imports SentConfiguracionPrestamo
Imports SentContrato
Imports SentPrestamo
Imports Funcion.cFunciones

#End Region

Namespace Prestamos
Partial Public Class IngresoPrestamo
    Inherits System.Windows.Forms.Form

#Region " Codigo generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Controls exist only after InitializeComponent runs, so any setup that touches a control
    ''' field must come after that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call; during finalization other managed
        ' objects may already be gone, so they are left alone.
        If disposing Then
            ' The designer creates the components container only when a component needs it, so it
            ' can be Nothing here.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form must be disposed on both paths to release its window handle.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms

#End Region

#Region " Definicion de Variables "

    'para los deudores
    'para los datos del prestamo
    Public codcomprobante As Long
    Private comprobanteFactura As Long
    Public codconcepto As Long

#End Region

End Class
End Namespace
