Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

    ' The arrow and F1 keys the KeyDown handlers compare against, under their VB6 names.
    Private Const vbKeyUp As Keys = Keys.Up
    Private Const vbKeyDown As Keys = Keys.Down
    Private Const vbKeyF1 As Keys = Keys.F1

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        sentSolicitud = New SentSolicitudPrestamoCliente.SolicitudPrestamoCliente
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
