Namespace Prestamos
Partial Public Class Cliente
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The controls declared in this class stay Nothing until InitializeComponent runs, so no code
    ''' may read or wire them before this constructor finishes.
    ''' </summary>
    Public Sub New()
        ' In Visual Basic the base Form constructor has to be the first statement, so the form
        ' exists before any control is added to it.
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' disposing is True on an explicit Dispose or Close and False from the finalizer. Other
    ''' managed objects may only be touched in the True case.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components stays Nothing when no container component was created, and calling
            ' Dispose on it then would throw.
            If Not (components Is Nothing) Then
                ' This disposes every component registered in the container along with it.
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the window handle and the child controls are always
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This holds designer components that are not controls. Dispose is the only place shown that
    ''' frees them.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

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
    Friend WithEvents chkInformconf As System.Windows.Forms.CheckBox
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents LinkEliminar As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents LinkModificar As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents LinkAgregar As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents dgReferencia As System.Windows.Forms.DataGrid
    Friend WithEvents cmdReferencia As System.Windows.Forms.Button
    Friend WithEvents cmdVarios As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents FlatComboBox3 As vbWindowsUI.FlatComboBox
    Friend WithEvents cmdReporte As System.Windows.Forms.Button
    Friend WithEvents cmdIdentificacion As System.Windows.Forms.Button
    Friend WithEvents cmdObservacion As System.Windows.Forms.Button
    Friend WithEvents FlatComboBox1 As vbWindowsUI.FlatComboBox
    Friend WithEvents cmdVistaPrevia As System.Windows.Forms.Button
    Friend WithEvents FlatComboBox2 As vbWindowsUI.FlatComboBox
    Friend WithEvents Fecha3 As Fecha.Fecha
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents cmdUbicacion As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
#End Region

#Region "Declaracion de Variables"
    ''' <summary>
    ''' One instance is created per form and lives as long as the form.
    ''' </summary>
    Dim sentCliente As New SentCliente.Cliente
    ''' <summary>
    ''' Every new form starts with this flag set to True.
    ''' </summary>
    Dim CargarDatos As Boolean = True

    ''' <summary>
    ''' These are declared without New, so they stay Nothing until something assigns them. Reading
    ''' rows or columns before that throws NullReferenceException.
    ''' </summary>
    Dim dtCodigo, dtDescripcion, dtZona, dtDepartamento As DataTable
    Dim dtCiudad, dtSocio, dtReferencia As DataTable
    Dim sentFuncion As New Funcion.Funcion

    ''' <summary>
    ''' Both sets are created empty with the form and start with no tables.
    ''' </summary>
    Dim ds As New DataSet
    Dim DsMover As New DataSet

    ''' <summary>
    ''' These are Public, so code outside the form can read or replace them. Like the tables above,
    ''' they are Nothing until assigned.
    ''' </summary>
    Public dtImporte_cuota As DataTable
    Public dtCobro_Aporte As DataTable
    Dim newRow1 As DataRow
    ''' <summary>
    ''' i is a form-level field, so every method that uses it shares one value. A loop that calls
    ''' another method using i will see its counter changed.
    ''' </summary>
    Dim i As Integer
    Dim Color1, Color2 As String

    ''' <summary>
    ''' These follow the same WithEvents rules as the fields above, even though they sit inside this
    ''' region.
    ''' </summary>
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label

#End Region

    ''' <summary>
    ''' These are also WithEvents, so Handles clauses can bind to them just as to the fields above.
    ''' </summary>
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents FlatCheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtConta1 As TextConta.TxtConta
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
End Namespace
