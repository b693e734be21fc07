Namespace Prestamos
Partial Class frmPagoAutomaticoCaja
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPagoAutomaticoCaja))
        Me.Tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtHastaNivel = New System.Windows.Forms.TextBox
        Me.txtDesdeNivel = New System.Windows.Forms.TextBox
        Me.txtHastaSocio = New System.Windows.Forms.TextBox
        Me.txtDesdeSocio = New System.Windows.Forms.TextBox
        Me.btnSalir = New System.Windows.Forms.Button
        Me.btnGrabarImprimir = New System.Windows.Forms.Button
        Me.lblHastaNivel = New System.Windows.Forms.Label
        Me.lblDesdeNivel = New System.Windows.Forms.Label
        Me.lblHastaSocio = New System.Windows.Forms.Label
        Me.lblDesdeSocio = New System.Windows.Forms.Label
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFecha = New Fecha.Fecha
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtPrimerNroRecibo = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnProcesar = New System.Windows.Forms.Button
        Me.btnDetallePagos = New System.Windows.Forms.Button
        Me.txtTotalImporte = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.dgDetalle = New System.Windows.Forms.DataGrid
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.TxtMoneda18 = New TxtMoneda.TxtMoneda(Me.components)
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtfechaproceso = New Fecha.Fecha
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Fecha3 = New Fecha.Fecha
        Me.Label36 = New System.Windows.Forms.Label
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtHastaNivel
        '
        Me.txtHastaNivel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHastaNivel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHastaNivel.Location = New System.Drawing.Point(168, 224)
        Me.txtHastaNivel.MaxLength = 5
        Me.txtHastaNivel.Name = "txtHastaNivel"
        Me.txtHastaNivel.Size = New System.Drawing.Size(96, 20)
        Me.txtHastaNivel.TabIndex = 4
        Me.txtHastaNivel.Text = "TXTHASTANIVEL"
        '
        'txtDesdeNivel
        '
        Me.txtDesdeNivel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDesdeNivel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDesdeNivel.Location = New System.Drawing.Point(168, 200)
        Me.txtDesdeNivel.MaxLength = 5
        Me.txtDesdeNivel.Name = "txtDesdeNivel"
        Me.txtDesdeNivel.Size = New System.Drawing.Size(96, 20)
        Me.txtDesdeNivel.TabIndex = 3
        Me.txtDesdeNivel.Text = "TXTDESDENIVEL"
        '
        'txtHastaSocio
        '
        Me.txtHastaSocio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHastaSocio.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHastaSocio.Location = New System.Drawing.Point(168, 152)
        Me.txtHastaSocio.MaxLength = 10
        Me.txtHastaSocio.Name = "txtHastaSocio"
        Me.txtHastaSocio.Size = New System.Drawing.Size(96, 20)
        Me.txtHastaSocio.TabIndex = 1
        Me.txtHastaSocio.Text = "TXTHASTASOCIO"
        '
        'txtDesdeSocio
        '
        Me.txtDesdeSocio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDesdeSocio.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDesdeSocio.Location = New System.Drawing.Point(168, 128)
        Me.txtDesdeSocio.MaxLength = 10
        Me.txtDesdeSocio.Name = "txtDesdeSocio"
        Me.txtDesdeSocio.Size = New System.Drawing.Size(96, 20)
        Me.txtDesdeSocio.TabIndex = 0
        Me.txtDesdeSocio.Text = "TXTDESDESOCIO"
        '
        'btnSalir
        '
        Me.btnSalir.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSalir.BackColor = System.Drawing.Color.Transparent
        Me.btnSalir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSalir.ForeColor = System.Drawing.Color.SteelBlue
        Me.btnSalir.Location = New System.Drawing.Point(548, 296)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(128, 56)
        Me.btnSalir.TabIndex = 9
        Me.btnSalir.Text = "&Salir"
        '
        'btnGrabarImprimir
        '
        Me.btnGrabarImprimir.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnGrabarImprimir.BackColor = System.Drawing.Color.Transparent
        Me.btnGrabarImprimir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnGrabarImprimir.ForeColor = System.Drawing.Color.SteelBlue
        Me.btnGrabarImprimir.Location = New System.Drawing.Point(396, 296)
        Me.btnGrabarImprimir.Name = "btnGrabarImprimir"
        Me.btnGrabarImprimir.Size = New System.Drawing.Size(128, 56)
        Me.btnGrabarImprimir.TabIndex = 8
        Me.btnGrabarImprimir.Text = "Grabar e Imprimir"
        '
        'lblHastaNivel
        '
        Me.lblHastaNivel.BackColor = System.Drawing.Color.Transparent
        Me.lblHastaNivel.Location = New System.Drawing.Point(272, 224)
        Me.lblHastaNivel.Name = "lblHastaNivel"
        Me.lblHastaNivel.Size = New System.Drawing.Size(400, 23)
        Me.lblHastaNivel.TabIndex = 289
        Me.lblHastaNivel.Text = "lblHastaNivel"
        Me.lblHastaNivel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDesdeNivel
        '
        Me.lblDesdeNivel.BackColor = System.Drawing.Color.Transparent
        Me.lblDesdeNivel.Location = New System.Drawing.Point(272, 200)
        Me.lblDesdeNivel.Name = "lblDesdeNivel"
        Me.lblDesdeNivel.Size = New System.Drawing.Size(400, 23)
        Me.lblDesdeNivel.TabIndex = 288
        Me.lblDesdeNivel.Text = "lblDesdeNivel"
        Me.lblDesdeNivel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHastaSocio
        '
        Me.lblHastaSocio.BackColor = System.Drawing.Color.Transparent
        Me.lblHastaSocio.Location = New System.Drawing.Point(272, 152)
        Me.lblHastaSocio.Name = "lblHastaSocio"
        Me.lblHastaSocio.Size = New System.Drawing.Size(400, 23)
        Me.lblHastaSocio.TabIndex = 287
        Me.lblHastaSocio.Text = "lblHastaSocio"
        Me.lblHastaSocio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDesdeSocio
        '
        Me.lblDesdeSocio.BackColor = System.Drawing.Color.Transparent
        Me.lblDesdeSocio.Location = New System.Drawing.Point(272, 128)
        Me.lblDesdeSocio.Name = "lblDesdeSocio"
        Me.lblDesdeSocio.Size = New System.Drawing.Size(400, 23)
        Me.lblDesdeSocio.TabIndex = 286
        Me.lblDesdeSocio.Text = "lblDesdeSocio"
        Me.lblDesdeSocio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(773, 415)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 5
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 6
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(8, 224)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 23)
        Me.Label4.TabIndex = 262
        Me.Label4.Text = "Hasta Nivel/Cargo"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(8, 200)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 23)
        Me.Label3.TabIndex = 259
        Me.Label3.Text = "Desde Nivel/Cargo"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(8, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 23)
        Me.Label2.TabIndex = 258
        Me.Label2.Text = "Hasta Socio"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 23)
        Me.Label1.TabIndex = 256
        Me.Label1.Text = "Desde Socio"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFecha
        '
        Me.txtFecha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFecha.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.txtFecha.Location = New System.Drawing.Point(168, 176)
        Me.txtFecha.MaxLength = 10
        Me.txtFecha.Name = "txtFecha"
        Me.txtFecha.Size = New System.Drawing.Size(96, 20)
        Me.txtFecha.TabIndex = 2
        Me.txtFecha.Text = "txtFecha"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(8, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(152, 23)
        Me.Label5.TabIndex = 291
        Me.Label5.Text = "A la Fecha de Movimiento"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(8, 248)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(152, 24)
        Me.Label7.TabIndex = 294
        Me.Label7.Text = "Primer Nro. de Factura"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrimerNroRecibo
        '
        Me.txtPrimerNroRecibo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrimerNroRecibo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPrimerNroRecibo.Location = New System.Drawing.Point(168, 248)
        Me.txtPrimerNroRecibo.MaxLength = 10
        Me.txtPrimerNroRecibo.Name = "txtPrimerNroRecibo"
        Me.txtPrimerNroRecibo.Size = New System.Drawing.Size(96, 20)
        Me.txtPrimerNroRecibo.TabIndex = 5
        Me.txtPrimerNroRecibo.Text = "TXTPRIMERNRORECIBO"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(744, 52)
        Me.Label9.TabIndex = 299
        Me.Label9.Text = "Pagos de Préstamos - Automático"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnProcesar
        '
        Me.btnProcesar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnProcesar.BackColor = System.Drawing.Color.Transparent
        Me.btnProcesar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnProcesar.ForeColor = System.Drawing.Color.SteelBlue
        Me.btnProcesar.Location = New System.Drawing.Point(100, 296)
        Me.btnProcesar.Name = "btnProcesar"
        Me.btnProcesar.Size = New System.Drawing.Size(128, 56)
        Me.btnProcesar.TabIndex = 6
        Me.btnProcesar.Text = "Procesar"
        '
        'btnDetallePagos
        '
        Me.btnDetallePagos.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDetallePagos.BackColor = System.Drawing.Color.Transparent
        Me.btnDetallePagos.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDetallePagos.ForeColor = System.Drawing.Color.SteelBlue
        Me.btnDetallePagos.Location = New System.Drawing.Point(244, 296)
        Me.btnDetallePagos.Name = "btnDetallePagos"
        Me.btnDetallePagos.Size = New System.Drawing.Size(128, 56)
        Me.btnDetallePagos.TabIndex = 7
        Me.btnDetallePagos.Text = "Detalle de Pagos"
        '
        'txtTotalImporte
        '
        Me.txtTotalImporte.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtTotalImporte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotalImporte.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTotalImporte.Location = New System.Drawing.Point(524, 384)
        Me.txtTotalImporte.MaxLength = 10
        Me.txtTotalImporte.Name = "txtTotalImporte"
        Me.txtTotalImporte.Size = New System.Drawing.Size(152, 20)
        Me.txtTotalImporte.TabIndex = 300
        Me.txtTotalImporte.Text = "TXTTOTALIMPORTE"
        Me.txtTotalImporte.Visible = False
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(364, 384)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(152, 16)
        Me.Label6.TabIndex = 301
        Me.Label6.Text = "Total Importe"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgDetalle
        '
        Me.dgDetalle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgDetalle.BackgroundColor = System.Drawing.Color.White
        Me.dgDetalle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgDetalle.CaptionBackColor = System.Drawing.Color.Tan
        Me.dgDetalle.CaptionForeColor = System.Drawing.Color.Black
        Me.dgDetalle.CaptionText = "Detalles de Pagos"
        Me.dgDetalle.DataMember = ""
        Me.dgDetalle.FlatMode = True
        Me.dgDetalle.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgDetalle.Location = New System.Drawing.Point(0, 16)
        Me.dgDetalle.Name = "dgDetalle"
        Me.dgDetalle.ReadOnly = True
        Me.dgDetalle.Size = New System.Drawing.Size(776, 268)
        Me.dgDetalle.TabIndex = 302
        '
        'Label18
        '
        Me.Label18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.BackColor = System.Drawing.Color.White
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.IndianRed
        Me.Label18.Location = New System.Drawing.Point(16, 336)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(514, 26)
        Me.Label18.TabIndex = 604
        Me.Label18.Text = "Label18"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Visible = False
        '
        'Label19
        '
        Me.Label19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.BackColor = System.Drawing.Color.White
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.IndianRed
        Me.Label19.Location = New System.Drawing.Point(16, 368)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(514, 26)
        Me.Label19.TabIndex = 605
        Me.Label19.Text = "Label19"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label19.Visible = False
        '
        'Label20
        '
        Me.Label20.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.BackColor = System.Drawing.Color.White
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.IndianRed
        Me.Label20.Location = New System.Drawing.Point(16, 400)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(514, 26)
        Me.Label20.TabIndex = 606
        Me.Label20.Text = "Label20"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label20.Visible = False
        '
        'TxtMoneda18
        '
        Me.TxtMoneda18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMoneda18.Location = New System.Drawing.Point(528, 376)
        Me.TxtMoneda18.Name = "TxtMoneda18"
        Me.TxtMoneda18.ReadOnly = True
        Me.TxtMoneda18.Size = New System.Drawing.Size(120, 21)
        Me.TxtMoneda18.TabIndex = 607
        Me.TxtMoneda18.Text = "TxtMoneda18"
        Me.TxtMoneda18.TxtMonedaBase = "0"
        Me.TxtMoneda18.TxtMonedaDecimales = Nothing
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(552, 320)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 660
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(344, 176)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 23)
        Me.Label8.TabIndex = 661
        Me.Label8.Text = "A la Fecha de Proceso"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtfechaproceso
        '
        Me.txtfechaproceso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtfechaproceso.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.txtfechaproceso.Location = New System.Drawing.Point(472, 176)
        Me.txtfechaproceso.MaxLength = 10
        Me.txtfechaproceso.Name = "txtfechaproceso"
        Me.txtfechaproceso.Size = New System.Drawing.Size(96, 20)
        Me.txtfechaproceso.TabIndex = 662
        Me.txtfechaproceso.Text = "txtfechaproceso"
        '
        'RadioButton1
        '
        Me.RadioButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton1.ForeColor = System.Drawing.Color.FromArgb(255, 192, 128)
        Me.RadioButton1.Image = CType(resources.GetObject("RadioButton1.Image"), System.Drawing.Image)
        Me.RadioButton1.Location = New System.Drawing.Point(744, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(32, 16)
        Me.RadioButton1.TabIndex = 663
        Me.RadioButton1.Visible = False
        '
        'Fecha3
        '
        Me.Fecha3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha3.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Fecha3.Location = New System.Drawing.Point(472, 200)
        Me.Fecha3.MaxLength = 10
        Me.Fecha3.Name = "Fecha3"
        Me.Fecha3.ReadOnly = True
        Me.Fecha3.Size = New System.Drawing.Size(96, 20)
        Me.Fecha3.TabIndex = 669
        Me.Fecha3.Text = "Fecha3"
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(368, 200)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(104, 20)
        Me.Label36.TabIndex = 670
        Me.Label36.Text = "Fecha Último Pago"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmPagoAutomaticoCaja
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(784, 426)
        Me.Controls.Add(Me.Fecha3)
        Me.Controls.Add(Me.txtfechaproceso)
        Me.Controls.Add(Me.TxtMoneda18)
        Me.Controls.Add(Me.txtTotalImporte)
        Me.Controls.Add(Me.txtPrimerNroRecibo)
        Me.Controls.Add(Me.txtFecha)
        Me.Controls.Add(Me.txtHastaNivel)
        Me.Controls.Add(Me.txtDesdeNivel)
        Me.Controls.Add(Me.txtHastaSocio)
        Me.Controls.Add(Me.txtDesdeSocio)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnDetallePagos)
        Me.Controls.Add(Me.btnProcesar)
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.btnGrabarImprimir)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblHastaNivel)
        Me.Controls.Add(Me.lblDesdeNivel)
        Me.Controls.Add(Me.lblHastaSocio)
        Me.Controls.Add(Me.lblDesdeSocio)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgDetalle)
        Me.KeyPreview = True
        Me.Name = "frmPagoAutomaticoCaja"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pago Automático - Caja"
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
