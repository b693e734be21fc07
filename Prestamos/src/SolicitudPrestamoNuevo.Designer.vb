Namespace Prestamos
Partial Class SolicitudPrestamoNuevo
    Inherits MetroFramework.Forms.MetroForm

    Friend WithEvents lblPorcenSeguro As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label21 As MetroFormCustomControls.CustomControl1
    Friend WithEvents lblAmortizacion As MetroFormCustomControls.CustomControl1
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents Label14 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label30 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label25 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label22 As MetroFormCustomControls.CustomControl1
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents CustomControl11 As MetroFormCustomControls.CustomControl1
    Friend WithEvents lblCuota As MetroFormCustomControls.CustomControl1
    Friend WithEvents lblInteres As MetroFormCustomControls.CustomControl1
    Friend WithEvents lblIva As MetroFormCustomControls.CustomControl1
    Friend WithEvents CustomControl12 As MetroFormCustomControls.CustomControl1
    Friend WithEvents NvaResol As System.Windows.Forms.CheckBox
    Friend WithEvents lblPorcenGastosAdmi As MetroFormCustomControls.CustomControl1

    Public Sub New()
        sentSolicitud = New SentSolicitudPrestamoCliente.SolicitudPrestamoCliente()
        CargarDatos = True
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As MetroFormCustomControls.CustomControl1
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As MetroFormCustomControls.CustomControl1
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As MetroFormCustomControls.CustomControl1
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label8 As MetroFormCustomControls.CustomControl1
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label1 As MetroFormCustomControls.CustomControl1
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdEliminar As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdCancelar As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdModificar As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdNuevo As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdGrabar As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdBuscar As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdUltimo As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdSiguiente As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdAnterior As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdPrimero As MetroFormCustomControls.CustomButton
    Friend WithEvents Label11 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Label5 As MetroFormCustomControls.CustomControl1
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label3 As MetroFormCustomControls.CustomControl1
End Class
End Namespace
