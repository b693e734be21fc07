' Declares the controls of a Windows Forms window as fields: text boxes, labels, buttons, a panel,
' a check box and custom text controls from the TextConta, TxtMoneda and vbWindowsUI libraries.
' Each field is WithEvents, so methods of the class can subscribe to its events through Handles
' clauses. The Imports make the shared members and nested types of cConfiguracion, cAsociacion and
' cMonedas usable without qualification.
Imports SentConfiguracion.cConfiguracion
Imports SentAsociacion.cAsociacion
Imports SentMonedas.cMonedas

Namespace Prestamos
Partial Public Class Asociacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend access lets any code in the same assembly reach these controls directly, not only the
    ''' form itself.
    ''' </summary>
    Friend WithEvents TxtConta4 As TextConta.TxtConta
    Friend WithEvents TxtConta5 As TextConta.TxtConta
    Friend WithEvents TxtConta6 As TextConta.TxtConta
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents TxtConta7 As TextConta.TxtConta
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new Button to it detaches Handles-bound
    ''' handlers from the old button and attaches them to the new one.
    ''' </summary>
    Friend WithEvents cmdPrestamos As System.Windows.Forms.Button
    Friend WithEvents cmdContabilidad As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' The order of these declarations does not set tab or layout order; that comes from control
    ''' properties and the order controls join a Controls collection.
    ''' </summary>
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A WithEvents field stays Nothing until an instance is assigned, so its Handles-bound
    ''' handlers run only after that assignment.
    ''' </summary>
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
End Class
End Namespace
