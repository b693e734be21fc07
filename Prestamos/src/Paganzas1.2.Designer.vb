Namespace Prestamos
Partial Class Paganzas1
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents CmdGrabar1 As cmdnuevo.cmdNuevo
    Friend WithEvents CmdBorrar2 As cmdnuevo.cmdNuevo
    Friend WithEvents CmdBorrar1 As cmdnuevo.cmdNuevo
    Friend WithEvents linea16 As System.Windows.Forms.Label
    Friend WithEvents linea15 As System.Windows.Forms.Label
    Friend WithEvents linea14 As System.Windows.Forms.Label
    Friend WithEvents linea13 As System.Windows.Forms.Label
    Friend WithEvents Linea12 As System.Windows.Forms.Label
    Friend WithEvents linea11 As System.Windows.Forms.Label
    Friend WithEvents CmdNuevo1 As cmdnuevo.cmdNuevo
    Friend WithEvents cmdFormaPago As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
End Namespace
