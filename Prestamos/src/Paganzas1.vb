' Declares one part of the Paganzas1 Windows Forms form: its WithEvents control fields, the helper
' objects and data containers built with each instance, the counters, flags and strings shared
' across the class, and the constructor and Dispose pair. Field initializers run right after
' MyBase.New, so every As New object already exists when the constructor calls
' InitializeComponent. Fields declared without New stay Nothing, 0 or False until other code
' assigns them. The System.Diagnostics import is compiled in only when the CONFIG symbol equals
' "Debug".
#If CONFIG = "Debug" Then

'Solo con propositos de depuracion
Imports System.Diagnostics
#End If
Imports BD.Funciones
Imports Funcion
Imports vb = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Prestamos.VB.Reporte
Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control is declared Friend WithEvents, so other code in the assembly can reach it and
    ''' methods can bind to its events with Handles clauses. Assigning a new object to one of these
    ''' fields moves those bindings from the old instance to the new one.
    ''' </summary>
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The type is written as Global.cmdNuevo.cmdNuevo because this class also has a field named
    ''' cmdNuevo. Inside the class, a bare cmdNuevo would resolve to that field, so the Global
    ''' prefix is needed to reach the root namespace.
    ''' </summary>
    Friend WithEvents CmdGrabar1 As Global.cmdNuevo.cmdNuevo
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents CmdBorrar2 As Global.cmdNuevo.cmdNuevo
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents CmdBorrar1 As Global.cmdNuevo.cmdNuevo
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents linea16 As System.Windows.Forms.Label
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents linea15 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents linea14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents linea13 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda25 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents Linea12 As System.Windows.Forms.Label
    Friend WithEvents linea11 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda26 As TxtMoneda.TxtMoneda
    Friend WithEvents CmdNuevo1 As Global.cmdNuevo.cmdNuevo
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdFormaPago As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    ''' <summary>
    ''' dgformas, dgFacturas and DgCheque use the legacy DataGrid control, which shows a DataSet or
    ''' DataTable assigned as its data source.
    ''' </summary>
    Friend WithEvents dgformas As System.Windows.Forms.DataGrid
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents Linea4 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents Linea6 As System.Windows.Forms.Label
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents Linea5 As System.Windows.Forms.Label
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar2 As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox51 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox50 As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents lblDiferencia As System.Windows.Forms.Label
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents CmdNuevo2 As Global.cmdNuevo.cmdNuevo
    Friend WithEvents PanelFP As System.Windows.Forms.Panel
    Friend WithEvents cot2compra As System.Windows.Forms.RadioButton
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cot2venta As System.Windows.Forms.RadioButton
    Friend WithEvents cot1compra As System.Windows.Forms.RadioButton
    Friend WithEvents cot1venta As System.Windows.Forms.RadioButton
    Friend WithEvents Panelcheque As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmdDebitos As System.Windows.Forms.Button
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents dgFacturas As System.Windows.Forms.DataGrid
    Friend WithEvents PanelDebitos As System.Windows.Forms.Panel
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents label30 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Linea3 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents Linea2 As System.Windows.Forms.Label
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda13 As TxtMoneda.TxtMoneda
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda14 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda15 As TxtMoneda.TxtMoneda
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents DgCheque As System.Windows.Forms.DataGrid
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label

    'Variable para la funcion
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Funcion and sentFuncion are two separate instances of the same type, both created when the
    ''' form is constructed.
    ''' </summary>
    Dim Funcion As New Funcion.Funcion
    Dim sentFuncion2 As New Funcion.Cadenas
    Dim ann As New Funcion.Sistema
    Dim ZenriTro As New ZenriTro.Paganzas

    ''' <summary>
    ''' CargarDatos starts True. Every other flag starts False.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' When As New is applied to a list of names, VB creates a distinct DataSet for each one.
    ''' Filling ds therefore never changes DsMover, DsR, DsReten or DsCheque.
    ''' </summary>
    Dim ds, DsMover, DsR, DsReten, DsCheque As New DataSet
    Dim dsConsultaFP As New DataSet
    ''' <summary>
    ''' The constructor argument sets DataSetName to "myDataSet". Neither this field nor myDataSet2
    ''' has an As clause, so their declared type depends on the project's Option Infer setting.
    ''' </summary>
    Dim myDataSet = New DataSet("myDataSet")
    Dim myDataSet2 = New DataSet
    'Tablas, los detalles del comprobante
    Dim detFormaPago As New DataTable("FormaPago")
    Dim detCheque As New DataTable("Cheques")
    Dim detFactura As New DataTable("Factura")
    Dim detRetencion As New DataTable("Retencion")

    ''' <summary>
    ''' Linea starts at 0 and totfilasforma starts as Nothing. Code that reads them before any
    ''' assignment gets 0 or Nothing, not an empty string.
    ''' </summary>
    Dim Linea As Integer, totfilasforma As String
    Dim cantdecimalRecibo, candecimalMonedaPrincipal As Integer
    ''' <summary>
    ''' codMonedaPrincipal is a Long, while the two decimal counts above are Integers. All three
    ''' start at 0.
    ''' </summary>
    Dim codMonedaPrincipal As Long
    Dim SimboloMonedaRecibo As String
    Dim control As String
    Dim Color1 As String
    Dim Color2 As String

    Dim EstadoFP, LineaFP As Integer
    Dim EstadoChe, LineaChe, LineaFactu As Integer
    ''' <summary>
    ''' These Integer counters and totals are shared by every method of the form. Each starts at 0
    ''' and keeps its value between calls until some code resets it.
    ''' </summary>
    Dim EstadoFactura, totalfactura, totalplanilla, totalcomision As Integer
    Dim men As String
    ''' <summary>
    ''' detPlanilla and detacheque are declared without New. Unlike detFormaPago and the other
    ''' detail tables, they are Nothing until assigned, and any member access before that throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim detPlanilla, detacheque As DataTable
    Dim prov, codplanilla, codcheque As Integer

    ''' <summary>
    ''' newRow1 is Nothing until assigned. Because i is a class-level field rather than a local,
    ''' every method that uses it shares one counter.
    ''' </summary>
    Dim newRow1 As DataRow
    Dim i As Integer

    ''' <summary>
    ''' All six strings here and the four on the TipoDebito line start as Nothing. conciliar is set
    ''' to False explicitly, which matches its default.
    ''' </summary>
    Dim Boleta, FechaEmision, FechaVencimiento, TipoCheque, Importe, moneda As String
    Dim conciliar As Boolean = False
    Dim TipoDebito, Coddebito, numcuenta, numplanilla As String

    ''' <summary>
    ''' components is the container that Dispose releases. It can be Nothing, which is why Dispose
    ''' checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' In a VB constructor, MyBase.New must come first. By the time InitializeComponent runs, every
    ''' field initializer above has already run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' disposing is True when Dispose is called explicitly and False when it comes from the
    ''' finalizer. Managed components are released only in the first case, because during
    ''' finalization they may already have been collected.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whatever the value of disposing, so the Form's own resources are
        ' released on both paths.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
