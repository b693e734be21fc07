Namespace Prestamos
' The designer part of the cash-out screen (Egreso), written from the controls its code uses:
' cashier strip, standard buttons, voucher header, the cheque panel (Panel1) and the loan panel
' (Panel2).
Partial Public Class CajaEgreso
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Private Color1, Color2 As String
    Private newRow1 As DataRow
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdReporte As System.Windows.Forms.Button
    Friend WithEvents cmdCheques As System.Windows.Forms.Button
    Friend WithEvents cmdDatosPrestamo As System.Windows.Forms.Button
    Friend WithEvents cmdImprimir As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents dgCheque As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        sentCajaEgreso = New sentCajaEgreso.CajaEgreso
        sentCajaCierre = New SentCajaCierre.CajaCierre
        CargarDatos = True
        MakeTableCheque()
        Principal.AsignarEventos(Me)
        Principal.AsignarEventos(Panel1)
        Principal.AsignarEventos(Panel2)
        Limpiar()
        Configuraciones()
        HabilitarBotones()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Tool1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.cmdNuevo = New System.Windows.Forms.Button
        Me.cmdModificar = New System.Windows.Forms.Button
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.cmdEliminar = New System.Windows.Forms.Button
        Me.cmdPrimero = New System.Windows.Forms.Button
        Me.cmdAnterior = New System.Windows.Forms.Button
        Me.cmdSiguiente = New System.Windows.Forms.Button
        Me.cmdUltimo = New System.Windows.Forms.Button
        Me.cmdBuscar = New System.Windows.Forms.Button
        Me.cmdReporte = New System.Windows.Forms.Button
        Me.cmdImprimir = New System.Windows.Forms.Button
        Me.cmdCheques = New System.Windows.Forms.Button
        Me.cmdDatosPrestamo = New System.Windows.Forms.Button
        Me.CheckBox1 = New vbWindowsUI.FlatCheckBox
        Me.CheckBox2 = New vbWindowsUI.FlatCheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Fecha1 = New Fecha.Fecha
        Me.Label5 = New System.Windows.Forms.Label
        Me.Fecha2 = New Fecha.Fecha
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label33 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.TxtMoneda4 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label13 = New System.Windows.Forms.Label
        Me.TxtMoneda3 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TxtMoneda5 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda6 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label35 = New System.Windows.Forms.Label
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Fecha3 = New Fecha.Fecha
        Me.Label37 = New System.Windows.Forms.Label
        Me.TxtMoneda7 = New TxtMoneda.TxtMoneda(Me.components)
        Me.dgCheque = New System.Windows.Forms.DataGrid
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        ' Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 18)
        Me.Label15.AutoSize = True
        '
        ' Label18
        '
        Me.Label18.Location = New System.Drawing.Point(80, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(340, 24)
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label16
        '
        Me.Label16.Location = New System.Drawing.Point(430, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 18)
        Me.Label16.AutoSize = True
        '
        ' Label19
        '
        Me.Label19.Location = New System.Drawing.Point(480, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(150, 24)
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label17
        '
        Me.Label17.Location = New System.Drawing.Point(640, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(70, 18)
        Me.Label17.AutoSize = True
        '
        ' Label20
        '
        Me.Label20.Location = New System.Drawing.Point(705, 8)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(150, 24)
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' cmdNuevo
        '
        Me.cmdNuevo.Location = New System.Drawing.Point(10, 34)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(72, 26)
        Me.cmdNuevo.TabIndex = 0
        Me.cmdNuevo.Text = "&Nuevo"
        '
        ' cmdModificar
        '
        Me.cmdModificar.Location = New System.Drawing.Point(84, 34)
        Me.cmdModificar.Name = "cmdModificar"
        Me.cmdModificar.Size = New System.Drawing.Size(72, 26)
        Me.cmdModificar.TabIndex = 1
        Me.cmdModificar.Text = "&Modificar"
        '
        ' cmdGrabar
        '
        Me.cmdGrabar.Location = New System.Drawing.Point(158, 34)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(72, 26)
        Me.cmdGrabar.TabIndex = 2
        Me.cmdGrabar.Text = "&Grabar"
        '
        ' cmdCancelar
        '
        Me.cmdCancelar.Location = New System.Drawing.Point(232, 34)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(72, 26)
        Me.cmdCancelar.TabIndex = 3
        Me.cmdCancelar.Text = "&Cancelar"
        '
        ' cmdEliminar
        '
        Me.cmdEliminar.Location = New System.Drawing.Point(306, 34)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(72, 26)
        Me.cmdEliminar.TabIndex = 4
        Me.cmdEliminar.Text = "&Eliminar"
        '
        ' cmdPrimero
        '
        Me.cmdPrimero.Location = New System.Drawing.Point(380, 34)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.Size = New System.Drawing.Size(62, 26)
        Me.cmdPrimero.TabIndex = 5
        Me.cmdPrimero.Text = "<<"
        '
        ' cmdAnterior
        '
        Me.cmdAnterior.Location = New System.Drawing.Point(444, 34)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(62, 26)
        Me.cmdAnterior.TabIndex = 6
        Me.cmdAnterior.Text = "<"
        '
        ' cmdSiguiente
        '
        Me.cmdSiguiente.Location = New System.Drawing.Point(508, 34)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.Size = New System.Drawing.Size(62, 26)
        Me.cmdSiguiente.TabIndex = 7
        Me.cmdSiguiente.Text = ">"
        '
        ' cmdUltimo
        '
        Me.cmdUltimo.Location = New System.Drawing.Point(572, 34)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Size = New System.Drawing.Size(62, 26)
        Me.cmdUltimo.TabIndex = 8
        Me.cmdUltimo.Text = ">>"
        '
        ' cmdBuscar
        '
        Me.cmdBuscar.Location = New System.Drawing.Point(636, 34)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.Size = New System.Drawing.Size(72, 26)
        Me.cmdBuscar.TabIndex = 9
        Me.cmdBuscar.Text = "&Buscar"
        '
        ' cmdReporte
        '
        Me.cmdReporte.Location = New System.Drawing.Point(710, 34)
        Me.cmdReporte.Name = "cmdReporte"
        Me.cmdReporte.Size = New System.Drawing.Size(72, 26)
        Me.cmdReporte.TabIndex = 10
        Me.cmdReporte.Text = "&Reporte"
        '
        ' cmdImprimir
        '
        Me.cmdImprimir.Location = New System.Drawing.Point(784, 34)
        Me.cmdImprimir.Name = "cmdImprimir"
        Me.cmdImprimir.Size = New System.Drawing.Size(72, 26)
        Me.cmdImprimir.TabIndex = 11
        Me.cmdImprimir.Text = "&Imprimir"
        '
        ' cmdCheques
        '
        Me.cmdCheques.Location = New System.Drawing.Point(858, 34)
        Me.cmdCheques.Name = "cmdCheques"
        Me.cmdCheques.Size = New System.Drawing.Size(72, 26)
        Me.cmdCheques.TabIndex = 12
        Me.cmdCheques.Text = "C&heques"
        '
        ' cmdDatosPrestamo
        '
        Me.cmdDatosPrestamo.Location = New System.Drawing.Point(932, 34)
        Me.cmdDatosPrestamo.Name = "cmdDatosPrestamo"
        Me.cmdDatosPrestamo.Size = New System.Drawing.Size(72, 26)
        Me.cmdDatosPrestamo.TabIndex = 13
        Me.cmdDatosPrestamo.Text = "&Préstamo"
        '
        ' CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(860, 8)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(70, 20)
        Me.CheckBox1.TabIndex = 14
        Me.CheckBox1.Text = "Nuevo"
        '
        ' CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(935, 8)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(70, 20)
        Me.CheckBox2.TabIndex = 15
        Me.CheckBox2.Text = "Último"
        '
        ' Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 18)
        Me.Label1.AutoSize = True
        '
        ' TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(130, 72)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(120, 24)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 18)
        Me.Label3.AutoSize = True
        '
        ' Fecha1
        '
        Me.Fecha1.Location = New System.Drawing.Point(130, 98)
        Me.Fecha1.Name = "Fecha1"
        Me.Fecha1.Size = New System.Drawing.Size(100, 20)
        Me.Fecha1.TabIndex = 16
        '
        ' Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 127)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 18)
        Me.Label5.AutoSize = True
        '
        ' Fecha2
        '
        Me.Fecha2.Location = New System.Drawing.Point(130, 124)
        Me.Fecha2.Name = "Fecha2"
        Me.Fecha2.Size = New System.Drawing.Size(100, 20)
        Me.Fecha2.TabIndex = 17
        '
        ' Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 18)
        Me.Label2.AutoSize = True
        '
        ' TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(130, 150)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 18
        '
        ' Label4
        '
        Me.Label4.Location = New System.Drawing.Point(236, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(230, 18)
        Me.Label4.AutoSize = True
        '
        ' Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 179)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 18)
        Me.Label6.AutoSize = True
        '
        ' TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(130, 176)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 20)
        Me.TextBox3.TabIndex = 19
        '
        ' Label7
        '
        Me.Label7.Location = New System.Drawing.Point(236, 179)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(230, 18)
        Me.Label7.AutoSize = True
        '
        ' Label32
        '
        Me.Label32.Location = New System.Drawing.Point(10, 205)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(120, 18)
        Me.Label32.AutoSize = True
        '
        ' TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(130, 202)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(100, 20)
        Me.TextBox7.TabIndex = 20
        '
        ' Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 231)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 18)
        Me.Label8.AutoSize = True
        '
        ' TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(130, 228)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(100, 20)
        Me.TextBox4.TabIndex = 21
        '
        ' Label9
        '
        Me.Label9.Location = New System.Drawing.Point(236, 231)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(230, 18)
        Me.Label9.AutoSize = True
        '
        ' Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 257)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 18)
        Me.Label10.AutoSize = True
        '
        ' TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(130, 254)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(100, 20)
        Me.TextBox5.TabIndex = 22
        '
        ' Label11
        '
        Me.Label11.Location = New System.Drawing.Point(236, 257)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(230, 18)
        Me.Label11.AutoSize = True
        '
        ' Label12
        '
        Me.Label12.Location = New System.Drawing.Point(480, 75)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(130, 18)
        Me.Label12.AutoSize = True
        '
        ' TxtMoneda1
        '
        Me.TxtMoneda1.Location = New System.Drawing.Point(610, 72)
        Me.TxtMoneda1.Name = "TxtMoneda1"
        Me.TxtMoneda1.Size = New System.Drawing.Size(110, 20)
        Me.TxtMoneda1.TabIndex = 23
        '
        ' TxtMoneda2
        '
        Me.TxtMoneda2.Location = New System.Drawing.Point(726, 72)
        Me.TxtMoneda2.Name = "TxtMoneda2"
        Me.TxtMoneda2.Size = New System.Drawing.Size(110, 20)
        Me.TxtMoneda2.TabIndex = 24
        '
        ' Label33
        '
        Me.Label33.Location = New System.Drawing.Point(480, 101)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(130, 18)
        Me.Label33.AutoSize = True
        '
        ' TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(610, 98)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(110, 20)
        Me.TextBox8.TabIndex = 25
        '
        ' Label34
        '
        Me.Label34.Location = New System.Drawing.Point(726, 101)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(150, 20)
        Me.Label34.AutoSize = True
        '
        ' Label31
        '
        Me.Label31.Location = New System.Drawing.Point(480, 127)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(130, 18)
        Me.Label31.AutoSize = True
        '
        ' TxtMoneda4
        '
        Me.TxtMoneda4.Location = New System.Drawing.Point(610, 124)
        Me.TxtMoneda4.Name = "TxtMoneda4"
        Me.TxtMoneda4.Size = New System.Drawing.Size(110, 20)
        Me.TxtMoneda4.TabIndex = 26
        '
        ' Label13
        '
        Me.Label13.Location = New System.Drawing.Point(480, 153)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(130, 18)
        Me.Label13.AutoSize = True
        '
        ' TxtMoneda3
        '
        Me.TxtMoneda3.Location = New System.Drawing.Point(610, 150)
        Me.TxtMoneda3.Name = "TxtMoneda3"
        Me.TxtMoneda3.Size = New System.Drawing.Size(110, 20)
        Me.TxtMoneda3.TabIndex = 27
        '
        ' Label14
        '
        Me.Label14.Location = New System.Drawing.Point(480, 179)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(130, 18)
        Me.Label14.AutoSize = True
        '
        ' TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(610, 176)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(270, 20)
        Me.TextBox6.TabIndex = 28
        '
        ' TxtMoneda5
        '
        Me.TxtMoneda5.Location = New System.Drawing.Point(610, 202)
        Me.TxtMoneda5.Name = "TxtMoneda5"
        Me.TxtMoneda5.Size = New System.Drawing.Size(110, 20)
        Me.TxtMoneda5.TabIndex = 29
        Me.TxtMoneda5.Visible = False
        '
        ' TxtMoneda6
        '
        Me.TxtMoneda6.Location = New System.Drawing.Point(726, 202)
        Me.TxtMoneda6.Name = "TxtMoneda6"
        Me.TxtMoneda6.Size = New System.Drawing.Size(110, 20)
        Me.TxtMoneda6.TabIndex = 30
        Me.TxtMoneda6.Visible = False
        '
        ' Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(10, 288)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(870, 250)
        '
        ' Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(10, 288)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(870, 250)
        Me.Panel2.Visible = False
        '
        ' Label35
        '
        Me.Label35.Location = New System.Drawing.Point(6, 9)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(110, 18)
        Me.Label35.AutoSize = True
        '
        ' TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(120, 6)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(110, 20)
        Me.TextBox10.TabIndex = 31
        '
        ' Label40
        '
        Me.Label40.Location = New System.Drawing.Point(236, 9)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(230, 18)
        Me.Label40.AutoSize = True
        '
        ' Label36
        '
        Me.Label36.Location = New System.Drawing.Point(6, 35)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(110, 18)
        Me.Label36.AutoSize = True
        '
        ' TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(120, 32)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(110, 20)
        Me.TextBox9.TabIndex = 32
        '
        ' Label38
        '
        Me.Label38.Location = New System.Drawing.Point(6, 61)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(110, 18)
        Me.Label38.AutoSize = True
        '
        ' TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(120, 58)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(300, 20)
        Me.TextBox11.TabIndex = 33
        '
        ' Label39
        '
        Me.Label39.Location = New System.Drawing.Point(6, 87)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(110, 18)
        Me.Label39.AutoSize = True
        '
        ' Fecha3
        '
        Me.Fecha3.Location = New System.Drawing.Point(120, 84)
        Me.Fecha3.Name = "Fecha3"
        Me.Fecha3.Size = New System.Drawing.Size(110, 20)
        Me.Fecha3.TabIndex = 34
        '
        ' Label37
        '
        Me.Label37.Location = New System.Drawing.Point(6, 113)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(110, 18)
        Me.Label37.AutoSize = True
        '
        ' TxtMoneda7
        '
        Me.TxtMoneda7.Location = New System.Drawing.Point(120, 110)
        Me.TxtMoneda7.Name = "TxtMoneda7"
        Me.TxtMoneda7.Size = New System.Drawing.Size(110, 20)
        Me.TxtMoneda7.TabIndex = 35
        '
        ' dgCheque
        '
        Me.dgCheque.Location = New System.Drawing.Point(6, 140)
        Me.dgCheque.Name = "dgCheque"
        Me.dgCheque.Size = New System.Drawing.Size(855, 105)
        Me.dgCheque.TabIndex = 36
        Me.dgCheque.DataMember = ""
        Me.dgCheque.HeaderForeColor = System.Drawing.SystemColors.ControlText
        '
        ' Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 9)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(150, 18)
        Me.Label21.AutoSize = True
        '
        ' Label24
        '
        Me.Label24.Location = New System.Drawing.Point(161, 9)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(200, 18)
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 35)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(150, 18)
        Me.Label22.AutoSize = True
        '
        ' Label25
        '
        Me.Label25.Location = New System.Drawing.Point(161, 35)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(200, 18)
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label23
        '
        Me.Label23.Location = New System.Drawing.Point(6, 61)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(150, 18)
        Me.Label23.AutoSize = True
        '
        ' Label26
        '
        Me.Label26.Location = New System.Drawing.Point(161, 61)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(200, 18)
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label44
        '
        Me.Label44.Location = New System.Drawing.Point(6, 87)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(150, 18)
        Me.Label44.AutoSize = True
        '
        ' Label45
        '
        Me.Label45.Location = New System.Drawing.Point(161, 87)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(200, 18)
        Me.Label45.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label27
        '
        Me.Label27.Location = New System.Drawing.Point(6, 113)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(150, 18)
        Me.Label27.AutoSize = True
        '
        ' Label28
        '
        Me.Label28.Location = New System.Drawing.Point(161, 113)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(200, 18)
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label29
        '
        Me.Label29.Location = New System.Drawing.Point(6, 139)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(150, 18)
        Me.Label29.AutoSize = True
        '
        ' Label30
        '
        Me.Label30.Location = New System.Drawing.Point(161, 139)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(200, 18)
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label42
        '
        Me.Label42.Location = New System.Drawing.Point(436, 9)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(150, 18)
        Me.Label42.AutoSize = True
        '
        ' Label43
        '
        Me.Label43.Location = New System.Drawing.Point(591, 9)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(200, 18)
        Me.Label43.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label46
        '
        Me.Label46.Location = New System.Drawing.Point(436, 35)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(150, 18)
        Me.Label46.AutoSize = True
        '
        ' Label47
        '
        Me.Label47.Location = New System.Drawing.Point(591, 35)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(200, 18)
        Me.Label47.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label48
        '
        Me.Label48.Location = New System.Drawing.Point(436, 61)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(150, 18)
        Me.Label48.AutoSize = True
        '
        ' Label49
        '
        Me.Label49.Location = New System.Drawing.Point(591, 61)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(200, 18)
        Me.Label49.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' Label41
        '
        Me.Label41.Location = New System.Drawing.Point(436, 87)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(150, 18)
        Me.Label41.AutoSize = True
        '
        ' TopLeftColor
        '
        Me.TopLeftColor.Location = New System.Drawing.Point(700, 544)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(80, 20)
        '
        ' BottomRightColor
        '
        Me.BottomRightColor.Location = New System.Drawing.Point(790, 544)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(80, 20)
        '
        ' WinPopup1
        '
        Me.WinPopup1.Location = New System.Drawing.Point(700, 512)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.TextBox10)
        Me.Panel1.Controls.Add(Me.Label40)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.TextBox9)
        Me.Panel1.Controls.Add(Me.Label38)
        Me.Panel1.Controls.Add(Me.TextBox11)
        Me.Panel1.Controls.Add(Me.Label39)
        Me.Panel1.Controls.Add(Me.Fecha3)
        Me.Panel1.Controls.Add(Me.Label37)
        Me.Panel1.Controls.Add(Me.TxtMoneda7)
        Me.Panel1.Controls.Add(Me.dgCheque)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.Label24)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.Label23)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.Panel2.Controls.Add(Me.Label44)
        Me.Panel2.Controls.Add(Me.Label45)
        Me.Panel2.Controls.Add(Me.Label27)
        Me.Panel2.Controls.Add(Me.Label28)
        Me.Panel2.Controls.Add(Me.Label29)
        Me.Panel2.Controls.Add(Me.Label30)
        Me.Panel2.Controls.Add(Me.Label42)
        Me.Panel2.Controls.Add(Me.Label43)
        Me.Panel2.Controls.Add(Me.Label46)
        Me.Panel2.Controls.Add(Me.Label47)
        Me.Panel2.Controls.Add(Me.Label48)
        Me.Panel2.Controls.Add(Me.Label49)
        Me.Panel2.Controls.Add(Me.Label41)
        '
        ' CajaEgreso
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1010, 620)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.cmdNuevo)
        Me.Controls.Add(Me.cmdModificar)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdPrimero)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdSiguiente)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdBuscar)
        Me.Controls.Add(Me.cmdReporte)
        Me.Controls.Add(Me.cmdImprimir)
        Me.Controls.Add(Me.cmdCheques)
        Me.Controls.Add(Me.cmdDatosPrestamo)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Fecha1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Fecha2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TxtMoneda1)
        Me.Controls.Add(Me.TxtMoneda2)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.TxtMoneda4)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TxtMoneda3)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TxtMoneda5)
        Me.Controls.Add(Me.TxtMoneda6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.WinPopup1)
        Me.Name = "CajaEgreso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Egreso"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
