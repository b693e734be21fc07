' Declares the Windows Forms loan configuration form: designer-declared labels, text boxes, custom
' input fields, color pickers, buttons and a tooltip, plus private state for data tables, two
' color strings, a printer name and a loading flag. LimpiarDatabinds empties the data bindings of
' the form and of a fixed list of its controls, so those controls can be bound again without
' keeping earlier links.
Namespace Prestamos
Partial Public Class ConfiguracionPrestamo
    Inherits System.Windows.Forms.Form

#Region "Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Builds the form; InitializeComponent must run here so every control field below exists
    ''' before any other code touches it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True when called through Dispose(), so managed components are released; on
        ' the finalizer path only the base cleanup runs.
        If (Disposing) Then
            ' The container can be Nothing when the designer created no component that needed it,
            ' so it is checked before use.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base class always gets to release its own resources, whichever path called this
        ' method.
        MyBase.Dispose(Disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach to these controls with Handles clauses; each one is
    ''' created and placed in InitializeComponent.
    ''' </summary>
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtConta8 As TextConta.TxtConta
    Friend WithEvents cmdReporte As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtConta7 As TextConta.TxtConta
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtConta1 As TextConta.TxtConta
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    ''' <summary>
    ''' Third-party color pickers; TopLeftColor is declared below, and both are created by the
    ''' designer like the other fields.
    ''' </summary>
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    ''' <summary>
    ''' A single ToolTip component can serve hint texts for many controls on the form.
    ''' </summary>
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents TxtConta2 As TextConta.TxtConta
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtConta3 As TextConta.TxtConta
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TxtConta4 As TextConta.TxtConta
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TxtConta5 As TextConta.TxtConta
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TxtConta6 As TextConta.TxtConta
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
#End Region

    ''' <summary>
    ''' Field initializers run right after MyBase.New returns and before InitializeComponent, so
    ''' these helper objects exist once per form instance.
    ''' </summary>
    Private ConfigPrestamo As New SentConfiguracionPrestamo.ConfigPrestamo
    Private sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Starts as True for every new form instance.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' The three DataTable fields stay Nothing until some code assigns them.
    ''' </summary>
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private dtCargarCiudad As DataTable
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' Starts as an empty string rather than Nothing.
    ''' </summary>
    Private nomImpresora As String = ""

    ''' <summary>
    ''' Quita los enlaces que AsignarDataBinds pone en el formulario y en sus campos.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        ' Form-level bindings are cleared first, then those of each listed control.
        Me.DataBindings.Clear()
        ' Only the controls in this array are cleared; any other control keeps its bindings.
        ' WinForms raises an error when a second binding is added to a property that is already
        ' bound, so a control must appear here before it can be bound again.
        For Each c As Control In New Control() {TxtMoneda1, TxtMoneda2, TextBox1, TxtConta1, TxtConta2, TxtConta3, TxtConta4, TxtConta5, TxtConta6, TxtConta7, TxtConta8, _
                TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, Fecha1, _
                Label6, Label8, Label10, Label12, Label14, Label16, Label18, Label20, Label22, Label25, Label27, Label29, Label31, Label33, Label35, Label37, Label40}
            ' Clear removes every binding of the control, not only one property's binding.
            c.DataBindings.Clear()
        Next
    End Sub

End Class
End Namespace
