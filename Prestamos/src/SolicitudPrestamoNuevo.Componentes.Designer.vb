Namespace Prestamos
Partial Class SolicitudPrestamoNuevo

    ''' <summary>
    ''' Builds the request screen: request data on the left, instalment summary and plan on the
    ''' right, the standard buttons below. Captions of fields and buttons are set by Texto.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Tool1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.Label1 = New MetroFormCustomControls.CustomControl1
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New MetroFormCustomControls.CustomControl1
        Me.Fecha1 = New Fecha.Fecha
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.Label24 = New MetroFormCustomControls.CustomControl1
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label27 = New MetroFormCustomControls.CustomControl1
        Me.Label16 = New MetroFormCustomControls.CustomControl1
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label17 = New MetroFormCustomControls.CustomControl1
        Me.Label31 = New MetroFormCustomControls.CustomControl1
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Label33 = New MetroFormCustomControls.CustomControl1
        Me.Label6 = New MetroFormCustomControls.CustomControl1
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label5 = New MetroFormCustomControls.CustomControl1
        Me.Label12 = New MetroFormCustomControls.CustomControl1
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label11 = New MetroFormCustomControls.CustomControl1
        Me.Label13 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda6 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda3 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label8 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label22 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda4 = New TxtMoneda.TxtMoneda(Me.components)
        Me.lblPorcenGastosAdmi = New MetroFormCustomControls.CustomControl1
        Me.Label9 = New MetroFormCustomControls.CustomControl1
        Me.txtPorcentaje = New TxtMoneda.TxtMoneda(Me.components)
        Me.lblPorcentaje = New MetroFormCustomControls.CustomControl1
        Me.Label14 = New MetroFormCustomControls.CustomControl1
        Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label10 = New MetroFormCustomControls.CustomControl1
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label18 = New MetroFormCustomControls.CustomControl1
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.NvaResol = New System.Windows.Forms.CheckBox
        Me.Label3 = New MetroFormCustomControls.CustomControl1
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label4 = New MetroFormCustomControls.CustomControl1
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label7 = New MetroFormCustomControls.CustomControl1
        Me.LinkAgregar = New System.Windows.Forms.LinkLabel
        Me.LinkEliminar = New System.Windows.Forms.LinkLabel
        Me.dgCodeudor = New System.Windows.Forms.DataGrid
        Me.Label15 = New MetroFormCustomControls.CustomControl1
        Me.Label21 = New MetroFormCustomControls.CustomControl1
        Me.lblPorcenSeguro = New MetroFormCustomControls.CustomControl1
        Me.Label19 = New MetroFormCustomControls.CustomControl1
        Me.lblMontoRetirar = New MetroFormCustomControls.CustomControl1
        Me.Label25 = New MetroFormCustomControls.CustomControl1
        Me.lblCuota = New MetroFormCustomControls.CustomControl1
        Me.Label30 = New MetroFormCustomControls.CustomControl1
        Me.lblInteres = New MetroFormCustomControls.CustomControl1
        Me.CustomControl11 = New MetroFormCustomControls.CustomControl1
        Me.lblIva = New MetroFormCustomControls.CustomControl1
        Me.Label28 = New MetroFormCustomControls.CustomControl1
        Me.lblInteresTOTAL = New MetroFormCustomControls.CustomControl1
        Me.Label32 = New MetroFormCustomControls.CustomControl1
        Me.lblCuotaTOTAL = New MetroFormCustomControls.CustomControl1
        Me.CustomControl12 = New MetroFormCustomControls.CustomControl1
        Me.lblAmortizacion = New MetroFormCustomControls.CustomControl1
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.dgDetalle = New System.Windows.Forms.DataGrid
        Me.cmdNuevo = New MetroFormCustomControls.CustomButton
        Me.cmdModificar = New MetroFormCustomControls.CustomButton
        Me.cmdGrabar = New MetroFormCustomControls.CustomButton
        Me.cmdCancelar = New MetroFormCustomControls.CustomButton
        Me.cmdEliminar = New MetroFormCustomControls.CustomButton
        Me.cmdBuscar = New MetroFormCustomControls.CustomButton
        Me.cmdPrimero = New MetroFormCustomControls.CustomButton
        Me.cmdAnterior = New MetroFormCustomControls.CustomButton
        Me.cmdSiguiente = New MetroFormCustomControls.CustomButton
        Me.cmdUltimo = New MetroFormCustomControls.CustomButton
        CType(Me.dgCodeudor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.TextDisplayed = False
        Me.TopLeftColor.Visible = False
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 0
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.TextDisplayed = False
        Me.BottomRightColor.Visible = False
        Me.BottomRightColor.Location = New System.Drawing.Point(14, 0)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Solicitud Nº"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(165, 10)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = ""
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(300, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Fecha"
        '
        'Fecha1
        '
        Me.Fecha1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha1.MaxLength = 10
        Me.Fecha1.Location = New System.Drawing.Point(355, 10)
        Me.Fecha1.Name = "Fecha1"
        Me.Fecha1.Size = New System.Drawing.Size(90, 20)
        Me.Fecha1.TabIndex = 5
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Location = New System.Drawing.Point(740, 10)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(70, 20)
        Me.CheckBox1.TabIndex = 6
        Me.CheckBox1.Text = "Nuevo"
        '
        'CheckBox2
        '
        Me.CheckBox2.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox2.Location = New System.Drawing.Point(815, 10)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(70, 20)
        Me.CheckBox2.TabIndex = 7
        Me.CheckBox2.Text = "Último"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(12, 42)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(150, 20)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Método Amortización*"
        '
        'TextBox9
        '
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.Location = New System.Drawing.Point(165, 40)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(60, 20)
        Me.TextBox9.TabIndex = 9
        Me.TextBox9.Text = ""
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(232, 42)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(230, 20)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = ""
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(12, 68)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(150, 20)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "Tipo de Préstamo*"
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.Location = New System.Drawing.Point(165, 66)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(60, 20)
        Me.TextBox6.TabIndex = 12
        Me.TextBox6.Text = ""
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(232, 68)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(230, 20)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = ""
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Location = New System.Drawing.Point(12, 94)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(150, 20)
        Me.Label31.TabIndex = 14
        Me.Label31.Text = "Tipo de Crédito*"
        '
        'TextBox10
        '
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox10.Location = New System.Drawing.Point(165, 92)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(60, 20)
        Me.TextBox10.TabIndex = 15
        Me.TextBox10.Text = ""
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(232, 94)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(230, 20)
        Me.Label33.TabIndex = 16
        Me.Label33.Text = ""
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(12, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 20)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Cliente*"
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Location = New System.Drawing.Point(165, 118)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(60, 20)
        Me.TextBox3.TabIndex = 18
        Me.TextBox3.Text = ""
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(232, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(230, 20)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = ""
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(12, 146)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(150, 20)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Moneda"
        '
        'TextBox8
        '
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox8.Location = New System.Drawing.Point(165, 144)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(60, 20)
        Me.TextBox8.TabIndex = 21
        Me.TextBox8.Text = ""
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(232, 146)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(230, 20)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = ""
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(12, 172)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(150, 20)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "Cotización"
        '
        'TxtMoneda6
        '
        Me.TxtMoneda6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda6.Location = New System.Drawing.Point(165, 170)
        Me.TxtMoneda6.Name = "TxtMoneda6"
        Me.TxtMoneda6.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda6.TabIndex = 24
        '
        'TxtMoneda3
        '
        Me.TxtMoneda3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda3.Location = New System.Drawing.Point(271, 170)
        Me.TxtMoneda3.Name = "TxtMoneda3"
        Me.TxtMoneda3.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda3.TabIndex = 25
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(12, 198)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 20)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Monto Solicitado"
        '
        'TxtMoneda1
        '
        Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda1.Location = New System.Drawing.Point(165, 196)
        Me.TxtMoneda1.Name = "TxtMoneda1"
        Me.TxtMoneda1.Size = New System.Drawing.Size(120, 20)
        Me.TxtMoneda1.TabIndex = 27
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(12, 224)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(150, 20)
        Me.Label22.TabIndex = 28
        Me.Label22.Text = "Gastos Administrativos"
        '
        'TxtMoneda4
        '
        Me.TxtMoneda4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda4.Location = New System.Drawing.Point(165, 222)
        Me.TxtMoneda4.Name = "TxtMoneda4"
        Me.TxtMoneda4.Size = New System.Drawing.Size(120, 20)
        Me.TxtMoneda4.TabIndex = 29
        '
        'lblPorcenGastosAdmi
        '
        Me.lblPorcenGastosAdmi.BackColor = System.Drawing.Color.Transparent
        Me.lblPorcenGastosAdmi.Location = New System.Drawing.Point(291, 224)
        Me.lblPorcenGastosAdmi.Name = "lblPorcenGastosAdmi"
        Me.lblPorcenGastosAdmi.Size = New System.Drawing.Size(80, 20)
        Me.lblPorcenGastosAdmi.TabIndex = 30
        Me.lblPorcenGastosAdmi.Text = ""
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(12, 250)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 20)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "Interés %"
        '
        'txtPorcentaje
        '
        Me.txtPorcentaje.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPorcentaje.Location = New System.Drawing.Point(165, 248)
        Me.txtPorcentaje.Name = "txtPorcentaje"
        Me.txtPorcentaje.Size = New System.Drawing.Size(60, 20)
        Me.txtPorcentaje.TabIndex = 32
        '
        'lblPorcentaje
        '
        Me.lblPorcentaje.BackColor = System.Drawing.Color.Transparent
        Me.lblPorcentaje.Location = New System.Drawing.Point(232, 250)
        Me.lblPorcentaje.Name = "lblPorcentaje"
        Me.lblPorcentaje.Size = New System.Drawing.Size(80, 20)
        Me.lblPorcentaje.TabIndex = 33
        Me.lblPorcentaje.Text = ""
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(12, 276)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(150, 20)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Relación"
        '
        'TxtMoneda2
        '
        Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda2.Location = New System.Drawing.Point(165, 274)
        Me.TxtMoneda2.Name = "TxtMoneda2"
        Me.TxtMoneda2.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoneda2.TabIndex = 35
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(12, 302)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(150, 20)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Plazo p/ Vencimiento"
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.Location = New System.Drawing.Point(165, 300)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(60, 20)
        Me.TextBox5.TabIndex = 37
        Me.TextBox5.Text = ""
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(232, 300)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(110, 21)
        Me.ComboBox1.TabIndex = 38
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(12, 328)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(150, 20)
        Me.Label18.TabIndex = 39
        Me.Label18.Text = "Cuotas"
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.Location = New System.Drawing.Point(165, 326)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(60, 20)
        Me.TextBox7.TabIndex = 40
        Me.TextBox7.Text = ""
        '
        'NvaResol
        '
        Me.NvaResol.BackColor = System.Drawing.Color.Transparent
        Me.NvaResol.Location = New System.Drawing.Point(232, 326)
        Me.NvaResol.Name = "NvaResol"
        Me.NvaResol.Size = New System.Drawing.Size(140, 20)
        Me.NvaResol.TabIndex = 41
        Me.NvaResol.Text = "Nueva Resolución"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(12, 354)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 20)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Observación"
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(165, 352)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(300, 20)
        Me.TextBox2.TabIndex = 43
        Me.TextBox2.Text = ""
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(12, 380)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 20)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Codeudor*"
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.Location = New System.Drawing.Point(165, 378)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(60, 20)
        Me.TextBox4.TabIndex = 45
        Me.TextBox4.Text = ""
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(232, 380)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(170, 20)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = ""
        '
        'LinkAgregar
        '
        Me.LinkAgregar.BackColor = System.Drawing.Color.Transparent
        Me.LinkAgregar.Location = New System.Drawing.Point(408, 380)
        Me.LinkAgregar.Name = "LinkAgregar"
        Me.LinkAgregar.Size = New System.Drawing.Size(50, 20)
        Me.LinkAgregar.TabIndex = 47
        Me.LinkAgregar.Text = "Agregar"
        '
        'LinkEliminar
        '
        Me.LinkEliminar.BackColor = System.Drawing.Color.Transparent
        Me.LinkEliminar.Location = New System.Drawing.Point(460, 380)
        Me.LinkEliminar.Name = "LinkEliminar"
        Me.LinkEliminar.Size = New System.Drawing.Size(52, 20)
        Me.LinkEliminar.TabIndex = 48
        Me.LinkEliminar.Text = "Eliminar"
        '
        'dgCodeudor
        '
        Me.dgCodeudor.BackgroundColor = System.Drawing.Color.White
        Me.dgCodeudor.DataMember = ""
        Me.dgCodeudor.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgCodeudor.Location = New System.Drawing.Point(12, 404)
        Me.dgCodeudor.Name = "dgCodeudor"
        Me.dgCodeudor.Size = New System.Drawing.Size(470, 110)
        Me.dgCodeudor.TabIndex = 49
        Me.dgCodeudor.CaptionText = "Lista de Codeudores"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(12, 518)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(470, 30)
        Me.Label15.TabIndex = 50
        Me.Label15.Text = ""
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(490, 40)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(145, 20)
        Me.Label21.TabIndex = 51
        Me.Label21.Text = "% Seguro"
        '
        'lblPorcenSeguro
        '
        Me.lblPorcenSeguro.BackColor = System.Drawing.Color.Transparent
        Me.lblPorcenSeguro.Location = New System.Drawing.Point(640, 40)
        Me.lblPorcenSeguro.Name = "lblPorcenSeguro"
        Me.lblPorcenSeguro.Size = New System.Drawing.Size(150, 20)
        Me.lblPorcenSeguro.TabIndex = 52
        Me.lblPorcenSeguro.Text = ""
        Me.lblPorcenSeguro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(490, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(145, 20)
        Me.Label19.TabIndex = 53
        Me.Label19.Text = "Monto a Retirar"
        '
        'lblMontoRetirar
        '
        Me.lblMontoRetirar.BackColor = System.Drawing.Color.Transparent
        Me.lblMontoRetirar.Location = New System.Drawing.Point(640, 64)
        Me.lblMontoRetirar.Name = "lblMontoRetirar"
        Me.lblMontoRetirar.Size = New System.Drawing.Size(150, 20)
        Me.lblMontoRetirar.TabIndex = 54
        Me.lblMontoRetirar.Text = ""
        Me.lblMontoRetirar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(490, 88)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(145, 20)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "Cuota"
        '
        'lblCuota
        '
        Me.lblCuota.BackColor = System.Drawing.Color.Transparent
        Me.lblCuota.Location = New System.Drawing.Point(640, 88)
        Me.lblCuota.Name = "lblCuota"
        Me.lblCuota.Size = New System.Drawing.Size(150, 20)
        Me.lblCuota.TabIndex = 56
        Me.lblCuota.Text = ""
        Me.lblCuota.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Location = New System.Drawing.Point(490, 112)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(145, 20)
        Me.Label30.TabIndex = 57
        Me.Label30.Text = "Interés"
        '
        'lblInteres
        '
        Me.lblInteres.BackColor = System.Drawing.Color.Transparent
        Me.lblInteres.Location = New System.Drawing.Point(640, 112)
        Me.lblInteres.Name = "lblInteres"
        Me.lblInteres.Size = New System.Drawing.Size(150, 20)
        Me.lblInteres.TabIndex = 58
        Me.lblInteres.Text = ""
        Me.lblInteres.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CustomControl11
        '
        Me.CustomControl11.BackColor = System.Drawing.Color.Transparent
        Me.CustomControl11.Location = New System.Drawing.Point(490, 136)
        Me.CustomControl11.Name = "CustomControl11"
        Me.CustomControl11.Size = New System.Drawing.Size(145, 20)
        Me.CustomControl11.TabIndex = 59
        Me.CustomControl11.Text = "IVA"
        '
        'lblIva
        '
        Me.lblIva.BackColor = System.Drawing.Color.Transparent
        Me.lblIva.Location = New System.Drawing.Point(640, 136)
        Me.lblIva.Name = "lblIva"
        Me.lblIva.Size = New System.Drawing.Size(150, 20)
        Me.lblIva.TabIndex = 60
        Me.lblIva.Text = ""
        Me.lblIva.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(490, 160)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(145, 20)
        Me.Label28.TabIndex = 61
        Me.Label28.Text = "Total Interés"
        '
        'lblInteresTOTAL
        '
        Me.lblInteresTOTAL.BackColor = System.Drawing.Color.Transparent
        Me.lblInteresTOTAL.Location = New System.Drawing.Point(640, 160)
        Me.lblInteresTOTAL.Name = "lblInteresTOTAL"
        Me.lblInteresTOTAL.Size = New System.Drawing.Size(150, 20)
        Me.lblInteresTOTAL.TabIndex = 62
        Me.lblInteresTOTAL.Text = ""
        Me.lblInteresTOTAL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(490, 184)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(145, 20)
        Me.Label32.TabIndex = 63
        Me.Label32.Text = "Total Cuota"
        '
        'lblCuotaTOTAL
        '
        Me.lblCuotaTOTAL.BackColor = System.Drawing.Color.Transparent
        Me.lblCuotaTOTAL.Location = New System.Drawing.Point(640, 184)
        Me.lblCuotaTOTAL.Name = "lblCuotaTOTAL"
        Me.lblCuotaTOTAL.Size = New System.Drawing.Size(150, 20)
        Me.lblCuotaTOTAL.TabIndex = 64
        Me.lblCuotaTOTAL.Text = ""
        Me.lblCuotaTOTAL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CustomControl12
        '
        Me.CustomControl12.BackColor = System.Drawing.Color.Transparent
        Me.CustomControl12.Location = New System.Drawing.Point(490, 208)
        Me.CustomControl12.Name = "CustomControl12"
        Me.CustomControl12.Size = New System.Drawing.Size(145, 20)
        Me.CustomControl12.TabIndex = 65
        Me.CustomControl12.Text = "Total Amortización"
        '
        'lblAmortizacion
        '
        Me.lblAmortizacion.BackColor = System.Drawing.Color.Transparent
        Me.lblAmortizacion.Location = New System.Drawing.Point(640, 208)
        Me.lblAmortizacion.Name = "lblAmortizacion"
        Me.lblAmortizacion.Size = New System.Drawing.Size(150, 20)
        Me.lblAmortizacion.TabIndex = 66
        Me.lblAmortizacion.Text = ""
        Me.lblAmortizacion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(490, 236)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(400, 312)
        Me.Panel1.TabIndex = 67
        '
        'dgDetalle
        '
        Me.dgDetalle.BackgroundColor = System.Drawing.Color.White
        Me.dgDetalle.DataMember = ""
        Me.dgDetalle.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgDetalle.Location = New System.Drawing.Point(0, 0)
        Me.dgDetalle.Name = "dgDetalle"
        Me.dgDetalle.Size = New System.Drawing.Size(400, 312)
        Me.dgDetalle.TabIndex = 68
        Me.dgDetalle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgDetalle.CaptionText = "Detalle de Cuotas"
        Me.dgDetalle.ReadOnly = True
        '
        'cmdNuevo
        '
        Me.cmdNuevo.Location = New System.Drawing.Point(12, 560)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(84, 26)
        Me.cmdNuevo.TabIndex = 69
        Me.cmdNuevo.Text = "cmdNuevo"
        '
        'cmdModificar
        '
        Me.cmdModificar.Location = New System.Drawing.Point(100, 560)
        Me.cmdModificar.Name = "cmdModificar"
        Me.cmdModificar.Size = New System.Drawing.Size(84, 26)
        Me.cmdModificar.TabIndex = 70
        Me.cmdModificar.Text = "&Modificar"
        '
        'cmdGrabar
        '
        Me.cmdGrabar.Location = New System.Drawing.Point(188, 560)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(84, 26)
        Me.cmdGrabar.TabIndex = 71
        Me.cmdGrabar.Text = "&Grabar"
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Location = New System.Drawing.Point(276, 560)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(84, 26)
        Me.cmdCancelar.TabIndex = 72
        Me.cmdCancelar.Text = "&Cancelar"
        '
        'cmdEliminar
        '
        Me.cmdEliminar.Location = New System.Drawing.Point(364, 560)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(84, 26)
        Me.cmdEliminar.TabIndex = 73
        Me.cmdEliminar.Text = "&Eliminar"
        '
        'cmdBuscar
        '
        Me.cmdBuscar.Location = New System.Drawing.Point(452, 560)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.Size = New System.Drawing.Size(84, 26)
        Me.cmdBuscar.TabIndex = 74
        Me.cmdBuscar.Text = "cmdBuscar"
        '
        'cmdPrimero
        '
        Me.cmdPrimero.Location = New System.Drawing.Point(540, 560)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.Size = New System.Drawing.Size(84, 26)
        Me.cmdPrimero.TabIndex = 75
        Me.cmdPrimero.Text = "cmdPrimero"
        '
        'cmdAnterior
        '
        Me.cmdAnterior.Location = New System.Drawing.Point(628, 560)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(84, 26)
        Me.cmdAnterior.TabIndex = 76
        Me.cmdAnterior.Text = "cmdAnterior"
        '
        'cmdSiguiente
        '
        Me.cmdSiguiente.Location = New System.Drawing.Point(716, 560)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.Size = New System.Drawing.Size(84, 26)
        Me.cmdSiguiente.TabIndex = 77
        Me.cmdSiguiente.Text = "cmdSiguiente"
        '
        'cmdUltimo
        '
        Me.cmdUltimo.Location = New System.Drawing.Point(804, 560)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Size = New System.Drawing.Size(84, 26)
        Me.cmdUltimo.TabIndex = 78
        Me.cmdUltimo.Text = "cmdUltimo"
        Me.Panel1.Controls.Add(Me.dgDetalle)
        '
        'SolicitudPrestamoNuevo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdSiguiente)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdPrimero)
        Me.Controls.Add(Me.cmdBuscar)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.cmdModificar)
        Me.Controls.Add(Me.cmdNuevo)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblAmortizacion)
        Me.Controls.Add(Me.CustomControl12)
        Me.Controls.Add(Me.lblCuotaTOTAL)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.lblInteresTOTAL)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.lblIva)
        Me.Controls.Add(Me.CustomControl11)
        Me.Controls.Add(Me.lblInteres)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.lblCuota)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.lblMontoRetirar)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.lblPorcenSeguro)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.dgCodeudor)
        Me.Controls.Add(Me.LinkEliminar)
        Me.Controls.Add(Me.LinkAgregar)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NvaResol)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TxtMoneda2)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.lblPorcentaje)
        Me.Controls.Add(Me.txtPorcentaje)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblPorcenGastosAdmi)
        Me.Controls.Add(Me.TxtMoneda4)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.TxtMoneda1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TxtMoneda3)
        Me.Controls.Add(Me.TxtMoneda6)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Fecha1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.KeyPreview = True
        Me.Name = "SolicitudPrestamoNuevo"
        Me.Text = "Solicitud de Préstamo"
        CType(Me.dgCodeudor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
