Namespace Prestamos
Partial Public Class Planilla
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Planilla))
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.TextBox3 = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.TextBox6 = New System.Windows.Forms.TextBox
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Textbox4 = New System.Windows.Forms.Label
		Me.TextBox17 = New System.Windows.Forms.TextBox
		Me.Label32 = New System.Windows.Forms.Label
		Me.Volcar2 = New System.Windows.Forms.PictureBox
		Me.Borrar2 = New System.Windows.Forms.PictureBox
		Me.dgDetalle = New System.Windows.Forms.DataGrid
		Me.Label31 = New System.Windows.Forms.Label
		Me.Label20 = New System.Windows.Forms.Label
		Me.txtFocus = New System.Windows.Forms.TextBox
		Me.Label21 = New System.Windows.Forms.Label
		Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label18 = New System.Windows.Forms.Label
		Me.TxtMoneda12 = New TxtMoneda.TxtMoneda(Me.components)
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdEliminar = New System.Windows.Forms.Button
		Me.cmdNuevo = New System.Windows.Forms.Button
		Me.cmdPrimero = New System.Windows.Forms.Button
		Me.cmdBuscar = New System.Windows.Forms.Button
		Me.cmdCancelar = New System.Windows.Forms.Button
		Me.cmdGrabar = New System.Windows.Forms.Button
		Me.cmdUltimo = New System.Windows.Forms.Button
		Me.cmdSiguiente = New System.Windows.Forms.Button
		Me.cmdAnterior = New System.Windows.Forms.Button
		Me.cmdGenerar = New System.Windows.Forms.Button
		Me.Volcar3 = New System.Windows.Forms.PictureBox
		Me.Borrar3 = New System.Windows.Forms.PictureBox
		Me.cmdimprimir = New System.Windows.Forms.Button
		Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
		Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.chkRetencion = New vbWindowsUI.FlatCheckBox
		Me.Linea5 = New System.Windows.Forms.Label
		Me.Linea3 = New System.Windows.Forms.Label
		Me.Linea4 = New System.Windows.Forms.Label
		Me.Linea6 = New System.Windows.Forms.Label
		Me.Linea1 = New System.Windows.Forms.Label
		Me.Linea2 = New System.Windows.Forms.Label
		Me.WinPopup1 = New WinPopup.WinPopup
		Me.TxtMoneda8 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label14 = New System.Windows.Forms.Label
		Me.TxtMoneda9 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label15 = New System.Windows.Forms.Label
		Me.Fecha1 = New Fecha.Fecha
		Me.TxtMoneda3 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TxtMoneda4 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TextBox9 = New System.Windows.Forms.TextBox
		Me.TxtMoneda5 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label12 = New System.Windows.Forms.Label
		Me.TxtMoneda6 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label13 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.TxtMoneda7 = New TxtMoneda.TxtMoneda(Me.components)
		Me.TextBox1 = New System.Windows.Forms.TextBox
		Me.Label16 = New System.Windows.Forms.Label
		Me.Label17 = New System.Windows.Forms.Label
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.TextBox2 = New System.Windows.Forms.TextBox
		Me.Label38 = New System.Windows.Forms.Label
		Me.cmdAceptar = New System.Windows.Forms.Button
		Me.Label36 = New System.Windows.Forms.Label
		Me.TxtMoneda10 = New TxtMoneda.TxtMoneda(Me.components)
		Me.Label35 = New System.Windows.Forms.Label
		Me.TextBox7 = New System.Windows.Forms.TextBox
		Me.Label33 = New System.Windows.Forms.Label
		Me.Label34 = New System.Windows.Forms.Label
		Me.dgotros = New System.Windows.Forms.DataGrid
		Me.Fecha5 = New Fecha.Fecha
		Me.Label19 = New System.Windows.Forms.Label
		Me.DataGrid1 = New System.Windows.Forms.DataGrid
		Me.TextBox5 = New System.Windows.Forms.TextBox
		Me.Fecha4 = New Fecha.Fecha
		Me.Label22 = New System.Windows.Forms.Label
		Me.Fecha3 = New Fecha.Fecha
		Me.Label23 = New System.Windows.Forms.Label
		Me.TextBox8 = New System.Windows.Forms.TextBox
		Me.Label24 = New System.Windows.Forms.Label
		Me.Fecha6 = New Fecha.Fecha
		CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel2.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		CType(Me.dgotros, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(8, 32)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(192, 23)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "tipo comprobante"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.Location = New System.Drawing.Point(8, 56)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(192, 23)
		Me.Label3.TabIndex = 4
		Me.Label3.Text = "numero"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBox3
		'
		Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox3.Location = New System.Drawing.Point(208, 32)
		Me.TextBox3.MaxLength = 5
		Me.TextBox3.Name = "TextBox3"
		Me.TextBox3.Size = New System.Drawing.Size(72, 20)
		Me.TextBox3.TabIndex = 5
		Me.TextBox3.Text = "TEXTBOX3"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Location = New System.Drawing.Point(64, 88)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(128, 23)
		Me.Label4.TabIndex = 7
		Me.Label4.Text = "fecha"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Location = New System.Drawing.Point(8, 112)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(192, 23)
		Me.Label5.TabIndex = 9
		Me.Label5.Text = "moneda"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBox6
		'
		Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox6.Location = New System.Drawing.Point(208, 112)
		Me.TextBox6.MaxLength = 5
		Me.TextBox6.Name = "TextBox6"
		Me.TextBox6.Size = New System.Drawing.Size(72, 20)
		Me.TextBox6.TabIndex = 9
		Me.TextBox6.Text = "TEXTBOX6"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.Location = New System.Drawing.Point(8, 136)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(192, 23)
		Me.Label6.TabIndex = 11
		Me.Label6.Text = "Label6"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.Location = New System.Drawing.Point(464, 88)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(136, 23)
		Me.Label7.TabIndex = 13
		Me.Label7.Text = "Label7"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Textbox4
		'
		Me.Textbox4.BackColor = System.Drawing.Color.White
		Me.Textbox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Textbox4.ForeColor = System.Drawing.Color.IndianRed
		Me.Textbox4.Location = New System.Drawing.Point(208, 56)
		Me.Textbox4.Name = "Textbox4"
		Me.Textbox4.Size = New System.Drawing.Size(168, 24)
		Me.Textbox4.TabIndex = 493
		Me.Textbox4.Text = "Textbox4"
		Me.Textbox4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TextBox17
		'
		Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox17.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox17.Location = New System.Drawing.Point(208, 8)
		Me.TextBox17.MaxLength = 5
		Me.TextBox17.Name = "TextBox17"
		Me.TextBox17.Size = New System.Drawing.Size(72, 20)
		Me.TextBox17.TabIndex = 3
		Me.TextBox17.Text = "TEXTBOX17"
		'
		'Label32
		'
		Me.Label32.BackColor = System.Drawing.Color.Transparent
		Me.Label32.Location = New System.Drawing.Point(8, 8)
		Me.Label32.Name = "Label32"
		Me.Label32.Size = New System.Drawing.Size(192, 23)
		Me.Label32.TabIndex = 482
		Me.Label32.Text = "Sucursal"
		Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Volcar2
		'
		Me.Volcar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Volcar2.BackColor = System.Drawing.Color.WhiteSmoke
		Me.Volcar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Volcar2.Image = CType(resources.GetObject("Volcar2.Image"), System.Drawing.Image)
		Me.Volcar2.Location = New System.Drawing.Point(911, 256)
		Me.Volcar2.Name = "Volcar2"
		Me.Volcar2.Size = New System.Drawing.Size(25, 25)
		Me.Volcar2.TabIndex = 415
		Me.Volcar2.TabStop = False
		Me.ToolTip1.SetToolTip(Me.Volcar2, "Agregar detalle")
		Me.Volcar2.Visible = False
		'
		'Borrar2
		'
		Me.Borrar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Borrar2.BackColor = System.Drawing.Color.WhiteSmoke
		Me.Borrar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Borrar2.Image = CType(resources.GetObject("Borrar2.Image"), System.Drawing.Image)
		Me.Borrar2.Location = New System.Drawing.Point(911, 280)
		Me.Borrar2.Name = "Borrar2"
		Me.Borrar2.Size = New System.Drawing.Size(25, 25)
		Me.Borrar2.TabIndex = 417
		Me.Borrar2.TabStop = False
		Me.ToolTip1.SetToolTip(Me.Borrar2, "Eliminar Detalle")
		Me.Borrar2.Visible = False
		'
		'dgDetalle
		'
		Me.dgDetalle.AllowSorting = False
		Me.dgDetalle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dgDetalle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.dgDetalle.DataMember = ""
		Me.dgDetalle.FlatMode = True
		Me.dgDetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.dgDetalle.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.dgDetalle.Location = New System.Drawing.Point(16, 232)
		Me.dgDetalle.Name = "dgDetalle"
		Me.dgDetalle.Size = New System.Drawing.Size(894, 288)
		Me.dgDetalle.TabIndex = 7
		'
		'Label31
		'
		Me.Label31.BackColor = System.Drawing.Color.Transparent
		Me.Label31.Location = New System.Drawing.Point(296, 8)
		Me.Label31.Name = "Label31"
		Me.Label31.Size = New System.Drawing.Size(408, 23)
		Me.Label31.TabIndex = 483
		Me.Label31.Text = "Label31"
		Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label20
		'
		Me.Label20.BackColor = System.Drawing.Color.Transparent
		Me.Label20.Location = New System.Drawing.Point(296, 32)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(384, 23)
		Me.Label20.TabIndex = 36
		Me.Label20.Text = "Label20"
		Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtFocus
		'
		Me.txtFocus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtFocus.Location = New System.Drawing.Point(262, 272)
		Me.txtFocus.Name = "txtFocus"
		Me.txtFocus.Size = New System.Drawing.Size(152, 20)
		Me.txtFocus.TabIndex = 407
		Me.txtFocus.Text = "txtFocus"
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.Color.Transparent
		Me.Label21.Location = New System.Drawing.Point(296, 112)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(384, 23)
		Me.Label21.TabIndex = 23
		Me.Label21.Text = "Label21"
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TxtMoneda2
		'
		Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda2.Location = New System.Drawing.Point(608, 88)
		Me.TxtMoneda2.MaxLength = 9
		Me.TxtMoneda2.Name = "TxtMoneda2"
		Me.TxtMoneda2.TabIndex = 11
		Me.TxtMoneda2.Text = "TxtMoneda2"
		Me.TxtMoneda2.TxtMonedaBase = "0"
		Me.TxtMoneda2.TxtMonedaDecimales = Nothing
		'
		'TxtMoneda1
		'
		Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda1.Location = New System.Drawing.Point(208, 136)
		Me.TxtMoneda1.MaxLength = 9
		Me.TxtMoneda1.Name = "TxtMoneda1"
		Me.TxtMoneda1.TabIndex = 10
		Me.TxtMoneda1.Text = "TxtMoneda1"
		Me.TxtMoneda1.TxtMonedaBase = "0"
		Me.TxtMoneda1.TxtMonedaDecimales = Nothing
		'
		'Label18
		'
		Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label18.BackColor = System.Drawing.Color.Transparent
		Me.Label18.Location = New System.Drawing.Point(680, 536)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(200, 23)
		Me.Label18.TabIndex = 463
		Me.Label18.Text = "Total Cuotas"
		Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TxtMoneda12
		'
		Me.TxtMoneda12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtMoneda12.Location = New System.Drawing.Point(680, 560)
		Me.TxtMoneda12.Name = "TxtMoneda12"
		Me.TxtMoneda12.ReadOnly = True
		Me.TxtMoneda12.Size = New System.Drawing.Size(200, 20)
		Me.TxtMoneda12.TabIndex = 459
		Me.TxtMoneda12.Text = "TxtMoneda12"
		Me.TxtMoneda12.TxtMonedaBase = "0"
		Me.TxtMoneda12.TxtMonedaDecimales = Nothing
		'
		'cmdEliminar
		'
		Me.cmdEliminar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdEliminar.BackColor = System.Drawing.Color.Transparent
		Me.cmdEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdEliminar.Image = CType(resources.GetObject("cmdEliminar.Image"), System.Drawing.Image)
		Me.cmdEliminar.Location = New System.Drawing.Point(3, 132)
		Me.cmdEliminar.Name = "cmdEliminar"
		Me.cmdEliminar.Size = New System.Drawing.Size(35, 35)
		Me.cmdEliminar.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.cmdEliminar, "Eliminar un Comprobante")
		'
		'cmdNuevo
		'
		Me.cmdNuevo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdNuevo.BackColor = System.Drawing.Color.Transparent
		Me.cmdNuevo.Enabled = False
		Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdNuevo.Image = CType(resources.GetObject("cmdNuevo.Image"), System.Drawing.Image)
		Me.cmdNuevo.Location = New System.Drawing.Point(3, 4)
		Me.cmdNuevo.Name = "cmdNuevo"
		Me.cmdNuevo.Size = New System.Drawing.Size(35, 35)
		Me.cmdNuevo.TabIndex = 0
		Me.ToolTip1.SetToolTip(Me.cmdNuevo, "Crear un nuevo Comprobante")
		'
		'cmdPrimero
		'
		Me.cmdPrimero.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdPrimero.BackColor = System.Drawing.Color.Transparent
		Me.cmdPrimero.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdPrimero.Location = New System.Drawing.Point(35, 4)
		Me.cmdPrimero.Name = "cmdPrimero"
		Me.cmdPrimero.Size = New System.Drawing.Size(35, 35)
		Me.cmdPrimero.TabIndex = 5
		Me.cmdPrimero.Text = "<<"
		Me.ToolTip1.SetToolTip(Me.cmdPrimero, "Ir al primer registro")
		'
		'cmdBuscar
		'
		Me.cmdBuscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdBuscar.BackColor = System.Drawing.Color.Transparent
		Me.cmdBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdBuscar.Image = CType(resources.GetObject("cmdBuscar.Image"), System.Drawing.Image)
		Me.cmdBuscar.Location = New System.Drawing.Point(35, 132)
		Me.cmdBuscar.Name = "cmdBuscar"
		Me.cmdBuscar.Size = New System.Drawing.Size(35, 35)
		Me.cmdBuscar.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.cmdBuscar, "Buscar Comprobante")
		'
		'cmdCancelar
		'
		Me.cmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancelar.BackColor = System.Drawing.Color.Transparent
		Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdCancelar.Image = CType(resources.GetObject("cmdCancelar.Image"), System.Drawing.Image)
		Me.cmdCancelar.Location = New System.Drawing.Point(3, 100)
		Me.cmdCancelar.Name = "cmdCancelar"
		Me.cmdCancelar.Size = New System.Drawing.Size(35, 35)
		Me.cmdCancelar.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.cmdCancelar, "Cancelar la acción actual")
		'
		'cmdGrabar
		'
		Me.cmdGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdGrabar.BackColor = System.Drawing.Color.Transparent
		Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdGrabar.Image = CType(resources.GetObject("cmdGrabar.Image"), System.Drawing.Image)
		Me.cmdGrabar.Location = New System.Drawing.Point(3, 68)
		Me.cmdGrabar.Name = "cmdGrabar"
		Me.cmdGrabar.Size = New System.Drawing.Size(35, 35)
		Me.cmdGrabar.TabIndex = 2
		Me.cmdGrabar.Tag = ""
		Me.ToolTip1.SetToolTip(Me.cmdGrabar, "Grabar el Comprobante")
		'
		'cmdUltimo
		'
		Me.cmdUltimo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdUltimo.BackColor = System.Drawing.Color.Transparent
		Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdUltimo.Location = New System.Drawing.Point(35, 100)
		Me.cmdUltimo.Name = "cmdUltimo"
		Me.cmdUltimo.Size = New System.Drawing.Size(35, 35)
		Me.cmdUltimo.TabIndex = 8
		Me.cmdUltimo.Text = ">>"
		Me.ToolTip1.SetToolTip(Me.cmdUltimo, "Ir al últmo registro")
		'
		'cmdSiguiente
		'
		Me.cmdSiguiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSiguiente.BackColor = System.Drawing.Color.Transparent
		Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdSiguiente.Location = New System.Drawing.Point(35, 68)
		Me.cmdSiguiente.Name = "cmdSiguiente"
		Me.cmdSiguiente.Size = New System.Drawing.Size(35, 35)
		Me.cmdSiguiente.TabIndex = 7
		Me.cmdSiguiente.Text = ">"
		Me.ToolTip1.SetToolTip(Me.cmdSiguiente, "Ir al registro siguiente")
		'
		'cmdAnterior
		'
		Me.cmdAnterior.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdAnterior.BackColor = System.Drawing.Color.Transparent
		Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdAnterior.Location = New System.Drawing.Point(35, 36)
		Me.cmdAnterior.Name = "cmdAnterior"
		Me.cmdAnterior.Size = New System.Drawing.Size(35, 35)
		Me.cmdAnterior.TabIndex = 6
		Me.cmdAnterior.Text = "<"
		Me.ToolTip1.SetToolTip(Me.cmdAnterior, "Ir al registro anterior")
		'
		'cmdGenerar
		'
		Me.cmdGenerar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdGenerar.BackColor = System.Drawing.Color.Transparent
		Me.cmdGenerar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdGenerar.Image = CType(resources.GetObject("cmdGenerar.Image"), System.Drawing.Image)
		Me.cmdGenerar.Location = New System.Drawing.Point(3, 38)
		Me.cmdGenerar.Name = "cmdGenerar"
		Me.cmdGenerar.Size = New System.Drawing.Size(35, 35)
		Me.cmdGenerar.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.cmdGenerar, "Generar Planilla")
		'
		'Volcar3
		'
		Me.Volcar3.BackColor = System.Drawing.Color.WhiteSmoke
		Me.Volcar3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Volcar3.Image = CType(resources.GetObject("Volcar3.Image"), System.Drawing.Image)
		Me.Volcar3.Location = New System.Drawing.Point(640, 328)
		Me.Volcar3.Name = "Volcar3"
		Me.Volcar3.Size = New System.Drawing.Size(25, 24)
		Me.Volcar3.TabIndex = 415
		Me.Volcar3.TabStop = False
		Me.ToolTip1.SetToolTip(Me.Volcar3, "Agregar detalle")
		'
		'Borrar3
		'
		Me.Borrar3.BackColor = System.Drawing.Color.WhiteSmoke
		Me.Borrar3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Borrar3.Image = CType(resources.GetObject("Borrar3.Image"), System.Drawing.Image)
		Me.Borrar3.Location = New System.Drawing.Point(664, 328)
		Me.Borrar3.Name = "Borrar3"
		Me.Borrar3.Size = New System.Drawing.Size(25, 24)
		Me.Borrar3.TabIndex = 417
		Me.Borrar3.TabStop = False
		Me.ToolTip1.SetToolTip(Me.Borrar3, "Eliminar Detalle")
		'
		'cmdimprimir
		'
		Me.cmdimprimir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdimprimir.BackColor = System.Drawing.Color.Transparent
		Me.cmdimprimir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdimprimir.Image = CType(resources.GetObject("cmdimprimir.Image"), System.Drawing.Image)
		Me.cmdimprimir.Location = New System.Drawing.Point(24, 168)
		Me.cmdimprimir.Name = "cmdimprimir"
		Me.cmdimprimir.Size = New System.Drawing.Size(35, 35)
		Me.cmdimprimir.TabIndex = 619
		Me.ToolTip1.SetToolTip(Me.cmdimprimir, "Imprime un Comprobante")
		'
		'TopLeftColor
		'
		Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
		Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
		Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
		Me.TopLeftColor.Name = "TopLeftColor"
		Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
		Me.TopLeftColor.TabIndex = 2
		Me.TopLeftColor.Text = "ColorPicker1"
		Me.TopLeftColor.TextDisplayed = False
		'
		'BottomRightColor
		'
		Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
		Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.BottomRightColor.Location = New System.Drawing.Point(933, 579)
		Me.BottomRightColor.Name = "BottomRightColor"
		Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
		Me.BottomRightColor.TabIndex = 1
		Me.BottomRightColor.Text = "ColorPicker1"
		Me.BottomRightColor.TextDisplayed = False
		'
		'Panel2
		'
		Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Panel2.BackColor = System.Drawing.Color.Transparent
		Me.Panel2.Controls.Add(Me.cmdGrabar)
		Me.Panel2.Controls.Add(Me.cmdGenerar)
		Me.Panel2.Controls.Add(Me.cmdEliminar)
		Me.Panel2.Controls.Add(Me.cmdNuevo)
		Me.Panel2.Controls.Add(Me.cmdPrimero)
		Me.Panel2.Controls.Add(Me.cmdBuscar)
		Me.Panel2.Controls.Add(Me.cmdCancelar)
		Me.Panel2.Controls.Add(Me.cmdUltimo)
		Me.Panel2.Controls.Add(Me.cmdSiguiente)
		Me.Panel2.Controls.Add(Me.cmdAnterior)
		Me.Panel2.Controls.Add(Me.cmdimprimir)
		Me.Panel2.Location = New System.Drawing.Point(840, 24)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(72, 200)
		Me.Panel2.TabIndex = 0
		'
		'chkRetencion
		'
		Me.chkRetencion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.chkRetencion.BackColor = System.Drawing.Color.Transparent
		Me.chkRetencion.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkRetencion.Enabled = False
		Me.chkRetencion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRetencion.ForeColor = System.Drawing.Color.Blue
		Me.chkRetencion.Location = New System.Drawing.Point(720, 520)
		Me.chkRetencion.Name = "chkRetencion"
		Me.chkRetencion.Size = New System.Drawing.Size(184, 23)
		Me.chkRetencion.TabIndex = 481
		Me.chkRetencion.Text = "El Proveedor Permite Retención"
		Me.chkRetencion.Visible = False
		'
		'Linea5
		'
		Me.Linea5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea5.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea5.Location = New System.Drawing.Point(442, 280)
		Me.Linea5.Name = "Linea5"
		Me.Linea5.Size = New System.Drawing.Size(43, 42)
		Me.Linea5.TabIndex = 498
		Me.Linea5.Visible = False
		'
		'Linea3
		'
		Me.Linea3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea3.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea3.Location = New System.Drawing.Point(282, 280)
		Me.Linea3.Name = "Linea3"
		Me.Linea3.Size = New System.Drawing.Size(43, 42)
		Me.Linea3.TabIndex = 497
		Me.Linea3.Visible = False
		'
		'Linea4
		'
		Me.Linea4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea4.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea4.Cursor = System.Windows.Forms.Cursors.SizeNWSE
		Me.Linea4.Location = New System.Drawing.Point(362, 280)
		Me.Linea4.Name = "Linea4"
		Me.Linea4.Size = New System.Drawing.Size(43, 42)
		Me.Linea4.TabIndex = 496
		'
		'Linea6
		'
		Me.Linea6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea6.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea6.Location = New System.Drawing.Point(322, 280)
		Me.Linea6.Name = "Linea6"
		Me.Linea6.Size = New System.Drawing.Size(43, 42)
		Me.Linea6.TabIndex = 495
		Me.Linea6.Visible = False
		'
		'Linea1
		'
		Me.Linea1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea1.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea1.Location = New System.Drawing.Point(402, 280)
		Me.Linea1.Name = "Linea1"
		Me.Linea1.Size = New System.Drawing.Size(43, 42)
		Me.Linea1.TabIndex = 494
		Me.Linea1.Visible = False
		'
		'Linea2
		'
		Me.Linea2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Linea2.BackColor = System.Drawing.Color.SpringGreen
		Me.Linea2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Linea2.Location = New System.Drawing.Point(242, 280)
		Me.Linea2.Name = "Linea2"
		Me.Linea2.Size = New System.Drawing.Size(43, 42)
		Me.Linea2.TabIndex = 499
		Me.Linea2.Visible = False
		'
		'WinPopup1
		'
		Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.WinPopup1.BackColor = System.Drawing.Color.DarkSeaGreen
		Me.WinPopup1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.WinPopup1.Location = New System.Drawing.Point(688, 480)
		Me.WinPopup1.Name = "WinPopup1"
		Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
		Me.WinPopup1.TabIndex = 579
		Me.WinPopup1.Visible = False
		Me.WinPopup1.WinPopupAutoHide = False
		Me.WinPopup1.WinPopupAutoShow = False
		Me.WinPopup1.WinPopupGosth = False
		Me.WinPopup1.WinPopupGosthSpeed = 25
		'
		'TxtMoneda8
		'
		Me.TxtMoneda8.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.TxtMoneda8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtMoneda8.Location = New System.Drawing.Point(368, 560)
		Me.TxtMoneda8.Name = "TxtMoneda8"
		Me.TxtMoneda8.ReadOnly = True
		Me.TxtMoneda8.Size = New System.Drawing.Size(200, 20)
		Me.TxtMoneda8.TabIndex = 585
		Me.TxtMoneda8.Text = "TxtMoneda8"
		Me.TxtMoneda8.TxtMonedaBase = "0"
		Me.TxtMoneda8.TxtMonedaDecimales = Nothing
		'
		'Label14
		'
		Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.Label14.BackColor = System.Drawing.Color.Transparent
		Me.Label14.Location = New System.Drawing.Point(368, 536)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(192, 23)
		Me.Label14.TabIndex = 586
		Me.Label14.Text = "Total Comisión"
		Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TxtMoneda9
		'
		Me.TxtMoneda9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtMoneda9.Location = New System.Drawing.Point(24, 560)
		Me.TxtMoneda9.Name = "TxtMoneda9"
		Me.TxtMoneda9.ReadOnly = True
		Me.TxtMoneda9.Size = New System.Drawing.Size(200, 20)
		Me.TxtMoneda9.TabIndex = 587
		Me.TxtMoneda9.Text = "TxtMoneda9"
		Me.TxtMoneda9.TxtMonedaBase = "0"
		Me.TxtMoneda9.TxtMonedaDecimales = Nothing
		'
		'Label15
		'
		Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label15.BackColor = System.Drawing.Color.Transparent
		Me.Label15.Location = New System.Drawing.Point(24, 528)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(192, 23)
		Me.Label15.TabIndex = 588
		Me.Label15.Text = "Total Planilla"
		Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Fecha1
		'
		Me.Fecha1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Fecha1.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
		Me.Fecha1.Location = New System.Drawing.Point(208, 88)
		Me.Fecha1.MaxLength = 10
		Me.Fecha1.Name = "Fecha1"
		Me.Fecha1.TabIndex = 589
		Me.Fecha1.Text = "Fecha1"
		'
		'TxtMoneda3
		'
		Me.TxtMoneda3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda3.Location = New System.Drawing.Point(488, 256)
		Me.TxtMoneda3.Name = "TxtMoneda3"
		Me.TxtMoneda3.ReadOnly = True
		Me.TxtMoneda3.Size = New System.Drawing.Size(72, 20)
		Me.TxtMoneda3.TabIndex = 591
		Me.TxtMoneda3.Text = "TxtMoneda3"
		Me.TxtMoneda3.TxtMonedaBase = "0"
		Me.TxtMoneda3.TxtMonedaDecimales = Nothing
		Me.TxtMoneda3.Visible = False
		'
		'TxtMoneda4
		'
		Me.TxtMoneda4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda4.Location = New System.Drawing.Point(560, 256)
		Me.TxtMoneda4.Name = "TxtMoneda4"
		Me.TxtMoneda4.ReadOnly = True
		Me.TxtMoneda4.Size = New System.Drawing.Size(120, 20)
		Me.TxtMoneda4.TabIndex = 592
		Me.TxtMoneda4.Text = "TxtMoneda4"
		Me.TxtMoneda4.TxtMonedaBase = "0"
		Me.TxtMoneda4.TxtMonedaDecimales = Nothing
		Me.TxtMoneda4.Visible = False
		'
		'TextBox9
		'
		Me.TextBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox9.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox9.Location = New System.Drawing.Point(256, 256)
		Me.TextBox9.Name = "TextBox9"
		Me.TextBox9.ReadOnly = True
		Me.TextBox9.Size = New System.Drawing.Size(232, 20)
		Me.TextBox9.TabIndex = 590
		Me.TextBox9.Text = "TEXTBOX9"
		Me.TextBox9.Visible = False
		'
		'TxtMoneda5
		'
		Me.TxtMoneda5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda5.Location = New System.Drawing.Point(672, 256)
		Me.TxtMoneda5.Name = "TxtMoneda5"
		Me.TxtMoneda5.ReadOnly = True
		Me.TxtMoneda5.Size = New System.Drawing.Size(120, 20)
		Me.TxtMoneda5.TabIndex = 593
		Me.TxtMoneda5.Text = "TxtMoneda5"
		Me.TxtMoneda5.TxtMonedaBase = "0"
		Me.TxtMoneda5.TxtMonedaDecimales = Nothing
		Me.TxtMoneda5.Visible = False
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.Location = New System.Drawing.Point(256, 232)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(104, 20)
		Me.Label8.TabIndex = 595
		Me.Label8.Text = "Fact. Compra N°."
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label8.Visible = False
		'
		'Label10
		'
		Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label10.BackColor = System.Drawing.Color.Transparent
		Me.Label10.Location = New System.Drawing.Point(496, 232)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(64, 20)
		Me.Label10.TabIndex = 597
		Me.Label10.Text = "Nro. Cuota"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label10.Visible = False
		'
		'Label11
		'
		Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label11.BackColor = System.Drawing.Color.Transparent
		Me.Label11.Location = New System.Drawing.Point(560, 232)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(112, 20)
		Me.Label11.TabIndex = 598
		Me.Label11.Text = "Importe Cuota"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label11.Visible = False
		'
		'Label12
		'
		Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label12.BackColor = System.Drawing.Color.Transparent
		Me.Label12.Location = New System.Drawing.Point(672, 232)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(112, 20)
		Me.Label12.TabIndex = 599
		Me.Label12.Text = "%Comis."
		Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label12.Visible = False
		'
		'TxtMoneda6
		'
		Me.TxtMoneda6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda6.Location = New System.Drawing.Point(792, 256)
		Me.TxtMoneda6.Name = "TxtMoneda6"
		Me.TxtMoneda6.Size = New System.Drawing.Size(120, 20)
		Me.TxtMoneda6.TabIndex = 600
		Me.TxtMoneda6.Text = "TxtMoneda6"
		Me.TxtMoneda6.TxtMonedaBase = "0"
		Me.TxtMoneda6.TxtMonedaDecimales = Nothing
		Me.TxtMoneda6.Visible = False
		'
		'Label9
		'
		Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label9.BackColor = System.Drawing.Color.Transparent
		Me.Label9.Location = New System.Drawing.Point(904, 232)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(16, 20)
		Me.Label9.TabIndex = 601
		Me.Label9.Text = "Importe a pagar"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label9.Visible = False
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.Color.Transparent
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.Location = New System.Drawing.Point(312, 152)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(248, 23)
		Me.Label13.TabIndex = 602
		Me.Label13.Text = "Label13"
		'
		'Label1
		'
		Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Location = New System.Drawing.Point(792, 232)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(112, 20)
		Me.Label1.TabIndex = 603
		Me.Label1.Text = "ImporteComision"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label1.Visible = False
		'
		'TxtMoneda7
		'
		Me.TxtMoneda7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxtMoneda7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda7.Location = New System.Drawing.Point(904, 256)
		Me.TxtMoneda7.Name = "TxtMoneda7"
		Me.TxtMoneda7.Size = New System.Drawing.Size(24, 20)
		Me.TxtMoneda7.TabIndex = 604
		Me.TxtMoneda7.Text = "TxtMoneda7"
		Me.TxtMoneda7.TxtMonedaBase = "0"
		Me.TxtMoneda7.TxtMonedaDecimales = "2"
		Me.TxtMoneda7.Visible = False
		'
		'TextBox1
		'
		Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox1.Location = New System.Drawing.Point(17, 256)
		Me.TextBox1.Name = "TextBox1"
		Me.TextBox1.ReadOnly = True
		Me.TextBox1.Size = New System.Drawing.Size(48, 20)
		Me.TextBox1.TabIndex = 605
		Me.TextBox1.Text = "TextBox1"
		Me.TextBox1.Visible = False
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.Color.Transparent
		Me.Label16.Location = New System.Drawing.Point(16, 232)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(48, 20)
		Me.Label16.TabIndex = 606
		Me.Label16.Text = "N° Soc."
		Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label16.Visible = False
		'
		'Label17
		'
		Me.Label17.BackColor = System.Drawing.Color.Transparent
		Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.Location = New System.Drawing.Point(40, 152)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(160, 23)
		Me.Label17.TabIndex = 607
		Me.Label17.Text = "Casa Comercial:"
		'
		'GroupBox3
		'
		Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox3.Controls.Add(Me.TextBox2)
		Me.GroupBox3.Controls.Add(Me.Label38)
		Me.GroupBox3.Controls.Add(Me.cmdAceptar)
		Me.GroupBox3.Controls.Add(Me.Label36)
		Me.GroupBox3.Controls.Add(Me.TxtMoneda10)
		Me.GroupBox3.Controls.Add(Me.Label35)
		Me.GroupBox3.Controls.Add(Me.TextBox7)
		Me.GroupBox3.Controls.Add(Me.Label33)
		Me.GroupBox3.Controls.Add(Me.Label34)
		Me.GroupBox3.Controls.Add(Me.dgotros)
		Me.GroupBox3.Controls.Add(Me.Volcar3)
		Me.GroupBox3.Controls.Add(Me.Borrar3)
		Me.GroupBox3.Location = New System.Drawing.Point(368, 72)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(288, 576)
		Me.GroupBox3.TabIndex = 608
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Facturas"
		Me.GroupBox3.Visible = False
		'
		'TextBox2
		'
		Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox2.Location = New System.Drawing.Point(128, 296)
		Me.TextBox2.MaxLength = 30
		Me.TextBox2.Name = "TextBox2"
		Me.TextBox2.Size = New System.Drawing.Size(128, 20)
		Me.TextBox2.TabIndex = 605
		Me.TextBox2.Text = "TEXTBOX9"
		'
		'Label38
		'
		Me.Label38.BackColor = System.Drawing.Color.Transparent
		Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label38.ForeColor = System.Drawing.Color.Black
		Me.Label38.Location = New System.Drawing.Point(8, 296)
		Me.Label38.Name = "Label38"
		Me.Label38.Size = New System.Drawing.Size(112, 20)
		Me.Label38.TabIndex = 604
		Me.Label38.Text = "Numero"
		Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'cmdAceptar
		'
		Me.cmdAceptar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdAceptar.BackColor = System.Drawing.Color.Transparent
		Me.cmdAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdAceptar.ForeColor = System.Drawing.Color.SteelBlue
		Me.cmdAceptar.Location = New System.Drawing.Point(8, 536)
		Me.cmdAceptar.Name = "cmdAceptar"
		Me.cmdAceptar.Size = New System.Drawing.Size(272, 32)
		Me.cmdAceptar.TabIndex = 603
		Me.cmdAceptar.Text = "&Aceptar"
		'
		'Label36
		'
		Me.Label36.BackColor = System.Drawing.Color.Transparent
		Me.Label36.Location = New System.Drawing.Point(8, 248)
		Me.Label36.Name = "Label36"
		Me.Label36.Size = New System.Drawing.Size(680, 20)
		Me.Label36.TabIndex = 599
		Me.Label36.Text = "Label36"
		Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TxtMoneda10
		'
		Me.TxtMoneda10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtMoneda10.Location = New System.Drawing.Point(488, 328)
		Me.TxtMoneda10.MaxLength = 19
		Me.TxtMoneda10.Name = "TxtMoneda10"
		Me.TxtMoneda10.Size = New System.Drawing.Size(128, 20)
		Me.TxtMoneda10.TabIndex = 597
		Me.TxtMoneda10.Text = "TxtMoneda10"
		Me.TxtMoneda10.TxtMonedaBase = "0"
		Me.TxtMoneda10.TxtMonedaDecimales = 0
		'
		'Label35
		'
		Me.Label35.BackColor = System.Drawing.Color.Transparent
		Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label35.ForeColor = System.Drawing.Color.Black
		Me.Label35.Location = New System.Drawing.Point(488, 296)
		Me.Label35.Name = "Label35"
		Me.Label35.Size = New System.Drawing.Size(112, 24)
		Me.Label35.TabIndex = 598
		Me.Label35.Text = "Importe"
		Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBox7
		'
		Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox7.Location = New System.Drawing.Point(8, 328)
		Me.TextBox7.MaxLength = 30
		Me.TextBox7.Name = "TextBox7"
		Me.TextBox7.Size = New System.Drawing.Size(128, 20)
		Me.TextBox7.TabIndex = 596
		Me.TextBox7.Text = "TEXTBOX7"
		'
		'Label33
		'
		Me.Label33.BackColor = System.Drawing.Color.Transparent
		Me.Label33.Location = New System.Drawing.Point(264, 272)
		Me.Label33.Name = "Label33"
		Me.Label33.Size = New System.Drawing.Size(400, 20)
		Me.Label33.TabIndex = 595
		Me.Label33.Text = "Label33"
		Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label34
		'
		Me.Label34.BackColor = System.Drawing.Color.Transparent
		Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label34.ForeColor = System.Drawing.Color.Black
		Me.Label34.Location = New System.Drawing.Point(8, 272)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(112, 20)
		Me.Label34.TabIndex = 594
		Me.Label34.Text = "Forma de Pago"
		Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'dgotros
		'
		Me.dgotros.AccessibleName = "dgotros"
		Me.dgotros.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
		Me.dgotros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dgotros.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.dgotros.CaptionForeColor = System.Drawing.Color.Yellow
		Me.dgotros.CaptionText = "Detalle de Otros Descuentos"
		Me.dgotros.DataMember = ""
		Me.dgotros.FlatMode = True
		Me.dgotros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.dgotros.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.dgotros.Location = New System.Drawing.Point(8, 352)
		Me.dgotros.Name = "dgotros"
		Me.dgotros.Size = New System.Drawing.Size(272, 176)
		Me.dgotros.TabIndex = 593
		'
		'Fecha5
		'
		Me.Fecha5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Fecha5.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
		Me.Fecha5.Location = New System.Drawing.Point(208, 208)
		Me.Fecha5.MaxLength = 10
		Me.Fecha5.Name = "Fecha5"
		Me.Fecha5.Size = New System.Drawing.Size(104, 20)
		Me.Fecha5.TabIndex = 613
		Me.Fecha5.Text = "Fecha5"
		'
		'Label19
		'
		Me.Label19.BackColor = System.Drawing.Color.Transparent
		Me.Label19.Location = New System.Drawing.Point(40, 208)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(144, 20)
		Me.Label19.TabIndex = 611
		Me.Label19.Text = "Fecha Vencimiento Hasta"
		Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'DataGrid1
		'
		Me.DataGrid1.AccessibleName = "dgotros"
		Me.DataGrid1.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
		Me.DataGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DataGrid1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.DataGrid1.CaptionForeColor = System.Drawing.Color.Yellow
		Me.DataGrid1.CaptionText = "Detalle de Otros Descuentos"
		Me.DataGrid1.DataMember = ""
		Me.DataGrid1.FlatMode = True
		Me.DataGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.DataGrid1.Location = New System.Drawing.Point(504, 232)
		Me.DataGrid1.Name = "DataGrid1"
		Me.DataGrid1.Size = New System.Drawing.Size(272, 208)
		Me.DataGrid1.TabIndex = 606
		Me.DataGrid1.Visible = False
		'
		'TextBox5
		'
		Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox5.Location = New System.Drawing.Point(208, 160)
		Me.TextBox5.MaxLength = 18
		Me.TextBox5.Name = "TextBox5"
		Me.TextBox5.Size = New System.Drawing.Size(96, 20)
		Me.TextBox5.TabIndex = 609
		Me.TextBox5.Text = "TEXTBOX5"
		'
		'Fecha4
		'
		Me.Fecha4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Fecha4.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
		Me.Fecha4.Location = New System.Drawing.Point(208, 184)
		Me.Fecha4.MaxLength = 10
		Me.Fecha4.Name = "Fecha4"
		Me.Fecha4.Size = New System.Drawing.Size(104, 20)
		Me.Fecha4.TabIndex = 612
		Me.Fecha4.Text = "Fecha4"
		'
		'Label22
		'
		Me.Label22.BackColor = System.Drawing.Color.Transparent
		Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.Label22.Location = New System.Drawing.Point(-56, 184)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(240, 20)
		Me.Label22.TabIndex = 610
		Me.Label22.Text = "Fecha Vencimiento Desde"
		Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Fecha3
		'
		Me.Fecha3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Fecha3.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
		Me.Fecha3.Location = New System.Drawing.Point(368, 256)
		Me.Fecha3.MaxLength = 10
		Me.Fecha3.Name = "Fecha3"
		Me.Fecha3.Size = New System.Drawing.Size(72, 20)
		Me.Fecha3.TabIndex = 614
		Me.Fecha3.Text = "Fecha3"
		Me.Fecha3.Visible = False
		'
		'Label23
		'
		Me.Label23.BackColor = System.Drawing.Color.Transparent
		Me.Label23.Location = New System.Drawing.Point(360, 232)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(72, 23)
		Me.Label23.TabIndex = 615
		Me.Label23.Text = "fechaVenc"
		Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.Label23.Visible = False
		'
		'TextBox8
		'
		Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TextBox8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TextBox8.Location = New System.Drawing.Point(64, 256)
		Me.TextBox8.MaxLength = 18
		Me.TextBox8.Name = "TextBox8"
		Me.TextBox8.Size = New System.Drawing.Size(192, 20)
		Me.TextBox8.TabIndex = 616
		Me.TextBox8.Text = "TEXTBOX8"
		Me.TextBox8.Visible = False
		'
		'Label24
		'
		Me.Label24.BackColor = System.Drawing.Color.Transparent
		Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label24.Location = New System.Drawing.Point(72, 232)
		Me.Label24.Name = "Label24"
		Me.Label24.Size = New System.Drawing.Size(184, 20)
		Me.Label24.TabIndex = 617
		Me.Label24.Text = "Socio*"
		Me.Label24.Visible = False
		'
		'Fecha6
		'
		Me.Fecha6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Fecha6.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
		Me.Fecha6.Location = New System.Drawing.Point(696, 176)
		Me.Fecha6.MaxLength = 10
		Me.Fecha6.Name = "Fecha6"
		Me.Fecha6.Size = New System.Drawing.Size(104, 20)
		Me.Fecha6.TabIndex = 618
		Me.Fecha6.Text = "Fecha6"
		Me.Fecha6.Visible = False
		'
		'Planilla
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(944, 590)
		Me.Controls.Add(Me.Fecha6)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label19)
		Me.Controls.Add(Me.Fecha1)
		Me.Controls.Add(Me.Fecha5)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label24)
		Me.Controls.Add(Me.TextBox8)
		Me.Controls.Add(Me.Label23)
		Me.Controls.Add(Me.Fecha3)
		Me.Controls.Add(Me.TextBox5)
		Me.Controls.Add(Me.WinPopup1)
		Me.Controls.Add(Me.Label17)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label16)
		Me.Controls.Add(Me.TextBox1)
		Me.Controls.Add(Me.TxtMoneda7)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.TxtMoneda6)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.TxtMoneda5)
		Me.Controls.Add(Me.TxtMoneda3)
		Me.Controls.Add(Me.TxtMoneda4)
		Me.Controls.Add(Me.TextBox9)
		Me.Controls.Add(Me.dgDetalle)
		Me.Controls.Add(Me.TxtMoneda9)
		Me.Controls.Add(Me.TxtMoneda8)
		Me.Controls.Add(Me.TxtMoneda2)
		Me.Controls.Add(Me.TextBox3)
		Me.Controls.Add(Me.TextBox6)
		Me.Controls.Add(Me.TxtMoneda1)
		Me.Controls.Add(Me.TextBox17)
		Me.Controls.Add(Me.TxtMoneda12)
		Me.Controls.Add(Me.txtFocus)
		Me.Controls.Add(Me.Label15)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.Linea5)
		Me.Controls.Add(Me.Linea3)
		Me.Controls.Add(Me.Linea4)
		Me.Controls.Add(Me.Linea6)
		Me.Controls.Add(Me.Linea1)
		Me.Controls.Add(Me.Linea2)
		Me.Controls.Add(Me.TopLeftColor)
		Me.Controls.Add(Me.BottomRightColor)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.Label31)
		Me.Controls.Add(Me.Label20)
		Me.Controls.Add(Me.Label21)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Textbox4)
		Me.Controls.Add(Me.Label32)
		Me.Controls.Add(Me.Label18)
		Me.Controls.Add(Me.Volcar2)
		Me.Controls.Add(Me.Borrar2)
		Me.Controls.Add(Me.GroupBox3)
		Me.Controls.Add(Me.chkRetencion)
		Me.Controls.Add(Me.DataGrid1)
		Me.Controls.Add(Me.Fecha4)
		Me.Controls.Add(Me.Label22)
		Me.KeyPreview = True
		Me.Name = "Planilla"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel2.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		CType(Me.dgotros, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
End Namespace
