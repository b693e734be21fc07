Namespace Prestamos
    Partial Class SolicitudPrestamoNuevo
        Inherits MetroFramework.Forms.MetroForm

        Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
        Friend WithEvents dgCodeudor As System.Windows.Forms.DataGrid
        Friend WithEvents Label4 As MetroFormCustomControls.CustomControl1
        Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
        Friend WithEvents Label7 As MetroFormCustomControls.CustomControl1
        Friend WithEvents LinkAgregar As System.Windows.Forms.LinkLabel
        Friend WithEvents LinkEliminar As System.Windows.Forms.LinkLabel
        Friend WithEvents Label15 As MetroFormCustomControls.CustomControl1
        Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
        Friend WithEvents Label16 As MetroFormCustomControls.CustomControl1
        Friend WithEvents Label17 As MetroFormCustomControls.CustomControl1
        Friend WithEvents Label18 As MetroFormCustomControls.CustomControl1
        Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
        Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
        Friend WithEvents lblPorcentaje As MetroFormCustomControls.CustomControl1
        Friend WithEvents Label9 As MetroFormCustomControls.CustomControl1
        Friend WithEvents txtPorcentaje As TxtMoneda.TxtMoneda
        Friend WithEvents Label19 As MetroFormCustomControls.CustomControl1
        Friend WithEvents lblMontoRetirar As MetroFormCustomControls.CustomControl1
        Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
        Friend WithEvents lblInteresTOTAL As MetroFormCustomControls.CustomControl1
        Friend WithEvents Label28 As MetroFormCustomControls.CustomControl1
        Friend WithEvents lblCuotaTOTAL As MetroFormCustomControls.CustomControl1
        Friend WithEvents Label32 As MetroFormCustomControls.CustomControl1

    End Class
End Namespace
