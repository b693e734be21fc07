' Declares a Windows Forms window: its controls, which include navigation buttons, editing
' buttons, text boxes, date and combo controls, a data grid and two color pickers, plus private
' state kept between event handlers. Constructing the form runs the base Form constructor, then
' the field initializers, then InitializeComponent, which creates the controls. Every control
' field is declared WithEvents, so handlers tied to them with Handles clauses attach when the
' fields are assigned. Closing the form runs Dispose, which releases the components container
' before the base form frees its handle and child controls.
Namespace Prestamos
Partial Public Class Codeudor
    Inherits System.Windows.Forms.Form
#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Any code touching the control fields has to go after InitializeComponent, because until that
    ''' call every control field is Nothing.
    ''' </summary>
    Public Sub New()
        ' Visual Basic needs the base constructor call first. Right after it, the field
        ' initializers below run, so sentCodeudor and CargarDatos are already set when
        ' InitializeComponent runs.
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier constructor después de InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when the call comes through Dispose(), not from the finalizer.
        ' Other managed objects are released only on that path, because during finalization they
        ' may already have been collected.
        If disposing Then
            ' components can be Nothing, because the container is only created when some component
            ' on the form needs it. The check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base class call runs whatever the value of disposing, so the window handle and child
        ' controls are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets other code in the same assembly reach these controls. WithEvents means a
    ''' reassigned field detaches the old control's Handles handlers and attaches them to the new
    ''' one.
    ''' </summary>
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents chkInformconf As System.Windows.Forms.CheckBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    ''' <summary>
    ''' One of two ColorPicker controls, the other being TopLeftColor. The Color1 and Color2 fields
    ''' below are separate String values that these controls do not set on their own.
    ''' </summary>
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents FlatComboBox3 As vbWindowsUI.FlatComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdVarios As System.Windows.Forms.Button
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdUbicacion As System.Windows.Forms.Button
    Friend WithEvents cmdReferencia As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents cmdVistaPrevia As System.Windows.Forms.Button
    Friend WithEvents cmdObservacion As System.Windows.Forms.Button
    Friend WithEvents cmdIdentificacion As System.Windows.Forms.Button
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A single ToolTip component serves hover text for any number of controls on the form, each
    ''' text being set on it per control.
    ''' </summary>
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label27 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is the older DataGrid control, which shows whatever DataSource and DataMember it is
    ''' given. It holds no rows of its own.
    ''' </summary>
    Friend WithEvents dgReferencia As System.Windows.Forms.DataGrid
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents FlatComboBox1 As vbWindowsUI.FlatComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents FlatCheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents FlatComboBox2 As vbWindowsUI.FlatComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSueldo As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAntiguedad As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LinkAgregar As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkEliminar As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents LinkModificar As System.Windows.Forms.LinkLabel
    Friend WithEvents Label23 As System.Windows.Forms.Label
#End Region

    ''' <summary>
    ''' Created once per form by its field initializer, before InitializeComponent runs. It lives as
    ''' long as the form, so every handler works with the same instance.
    ''' </summary>
    Private sentCodeudor As New SentCodeudor.Codeudor
    ''' <summary>
    ''' Starts True for each new instance of the form. Being an instance field, it keeps whatever
    ''' value a handler sets until the form is discarded.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' This and the other DataTable fields start as Nothing. Code that reads one before assigning
    ''' it raises a NullReferenceException.
    ''' </summary>
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private dtZona As DataTable
    Private dtDepartamento As DataTable
    Private dtCiudad As DataTable
    Private dtCliente As DataTable
    Private dtReferencia As DataTable
    ''' <summary>
    ''' A DataRow has no public constructor and has to come from a table's NewRow. It follows that
    ''' table's columns and stays Nothing until assigned.
    ''' </summary>
    Private newRow1 As DataRow
    ''' <summary>
    ''' A class-level counter that starts at 0 and keeps its value between calls, so a handler that
    ''' uses it has to reset it rather than assume 0.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' Starts as Nothing for each instance, like Color2, until code assigns a value.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

End Class
End Namespace
