Namespace Prestamos
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DescuentoInteres
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim dgvCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPrestamo = New System.Windows.Forms.TextBox()
        Me.lblCliente = New System.Windows.Forms.Label()
        Me.txtMoratorioOld = New System.Windows.Forms.TextBox()
        Me.txtPunitorioOld = New System.Windows.Forms.TextBox()
        Me.txtInteresOld = New System.Windows.Forms.TextBox()
        Me.Label = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtInteresNew = New System.Windows.Forms.TextBox()
        Me.txtPunitorioNew = New System.Windows.Forms.TextBox()
        Me.txtMoratorioNew = New System.Windows.Forms.TextBox()
        Me.chkMoraPun = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDesdeCuota = New System.Windows.Forms.TextBox()
        Me.cmdGrabar = New System.Windows.Forms.Button()
        Me.GrabarCuota = New System.Windows.Forms.Button()
        Me.dgvCuotas = New System.Windows.Forms.DataGridView()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtHastaCuota = New System.Windows.Forms.TextBox()
        Me.EliminarCuota = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumCuota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FECHAVCTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Amortizacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.INTERES_NEW = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.G_Adm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.INTERES_OLD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MORATORIO_OLD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Punitorio_OLD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MORATORIO_NEW = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PUNITORIO_NEW = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TOTAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DESMORAPUN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvCuotas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancelar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancelar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdCancelar.Location = New System.Drawing.Point(876, 40)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(96, 23)
        Me.cmdCancelar.TabIndex = 10
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdCancelar.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Prestamo N°"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrestamo
        '
        Me.txtPrestamo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrestamo.Location = New System.Drawing.Point(86, 17)
        Me.txtPrestamo.Name = "txtPrestamo"
        Me.txtPrestamo.Size = New System.Drawing.Size(100, 20)
        Me.txtPrestamo.TabIndex = 0
        '
        'lblCliente
        '
        Me.lblCliente.AutoSize = True
        Me.lblCliente.Location = New System.Drawing.Point(192, 22)
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Size = New System.Drawing.Size(0, 13)
        Me.lblCliente.TabIndex = 30
        '
        'txtMoratorioOld
        '
        Me.txtMoratorioOld.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMoratorioOld.Location = New System.Drawing.Point(86, 94)
        Me.txtMoratorioOld.Name = "txtMoratorioOld"
        Me.txtMoratorioOld.ReadOnly = True
        Me.txtMoratorioOld.Size = New System.Drawing.Size(100, 20)
        Me.txtMoratorioOld.TabIndex = 12
        '
        'txtPunitorioOld
        '
        Me.txtPunitorioOld.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPunitorioOld.Location = New System.Drawing.Point(86, 120)
        Me.txtPunitorioOld.Name = "txtPunitorioOld"
        Me.txtPunitorioOld.ReadOnly = True
        Me.txtPunitorioOld.Size = New System.Drawing.Size(100, 20)
        Me.txtPunitorioOld.TabIndex = 13
        '
        'txtInteresOld
        '
        Me.txtInteresOld.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInteresOld.Location = New System.Drawing.Point(86, 68)
        Me.txtInteresOld.Name = "txtInteresOld"
        Me.txtInteresOld.ReadOnly = True
        Me.txtInteresOld.Size = New System.Drawing.Size(100, 20)
        Me.txtInteresOld.TabIndex = 11
        '
        'Label
        '
        Me.Label.Location = New System.Drawing.Point(0, 65)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(82, 23)
        Me.Label.TabIndex = 15
        Me.Label.Text = "Interes :"
        Me.Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(-2, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 23)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Punitorio :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 91)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 23)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Moratorio :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(189, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 23)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Moratorio Nuevo :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(197, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 23)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Punitorio Nuevo :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(192, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(118, 23)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Interes Nuevo :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInteresNew
        '
        Me.txtInteresNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInteresNew.Location = New System.Drawing.Point(316, 68)
        Me.txtInteresNew.Name = "txtInteresNew"
        Me.txtInteresNew.Size = New System.Drawing.Size(100, 20)
        Me.txtInteresNew.TabIndex = 3
        '
        'txtPunitorioNew
        '
        Me.txtPunitorioNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPunitorioNew.Location = New System.Drawing.Point(316, 121)
        Me.txtPunitorioNew.Name = "txtPunitorioNew"
        Me.txtPunitorioNew.Size = New System.Drawing.Size(100, 20)
        Me.txtPunitorioNew.TabIndex = 5
        '
        'txtMoratorioNew
        '
        Me.txtMoratorioNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMoratorioNew.Location = New System.Drawing.Point(316, 95)
        Me.txtMoratorioNew.Name = "txtMoratorioNew"
        Me.txtMoratorioNew.Size = New System.Drawing.Size(100, 20)
        Me.txtMoratorioNew.TabIndex = 4
        '
        'chkMoraPun
        '
        Me.chkMoraPun.AutoSize = True
        Me.chkMoraPun.Location = New System.Drawing.Point(795, 72)
        Me.chkMoraPun.Name = "chkMoraPun"
        Me.chkMoraPun.Size = New System.Drawing.Size(177, 17)
        Me.chkMoraPun.TabIndex = 7
        Me.chkMoraPun.Text = "Descuento Moratorio y Punitorio"
        Me.chkMoraPun.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 23)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Desde Cuota :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDesdeCuota
        '
        Me.txtDesdeCuota.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDesdeCuota.Location = New System.Drawing.Point(86, 43)
        Me.txtDesdeCuota.Name = "txtDesdeCuota"
        Me.txtDesdeCuota.Size = New System.Drawing.Size(100, 20)
        Me.txtDesdeCuota.TabIndex = 1
        '
        'cmdGrabar
        '
        Me.cmdGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGrabar.BackColor = System.Drawing.Color.Transparent
        Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrabar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdGrabar.Location = New System.Drawing.Point(876, 12)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(96, 23)
        Me.cmdGrabar.TabIndex = 9
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdGrabar.UseVisualStyleBackColor = False
        '
        'GrabarCuota
        '
        Me.GrabarCuota.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrabarCuota.BackColor = System.Drawing.Color.Transparent
        Me.GrabarCuota.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GrabarCuota.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GrabarCuota.Location = New System.Drawing.Point(873, 95)
        Me.GrabarCuota.Name = "GrabarCuota"
        Me.GrabarCuota.Size = New System.Drawing.Size(96, 23)
        Me.GrabarCuota.TabIndex = 8
        Me.GrabarCuota.Text = "Modificar Cuota"
        Me.GrabarCuota.UseVisualStyleBackColor = False
        '
        'dgvCuotas
        '
        Me.dgvCuotas.AllowUserToAddRows = False
        Me.dgvCuotas.AllowUserToDeleteRows = False
        Me.dgvCuotas.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCuotas.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCuotas.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvCuotas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCuotas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NumCuota, Me.FECHAVCTO, Me.Amortizacion, Me.INTERES_NEW, Me.G_Adm, Me.INTERES_OLD, Me.MORATORIO_OLD, Me.Punitorio_OLD, Me.MORATORIO_NEW, Me.PUNITORIO_NEW, Me.TOTAL, Me.DESMORAPUN})
        Me.dgvCuotas.Location = New System.Drawing.Point(18, 153)
        Me.dgvCuotas.Name = "dgvCuotas"
        Me.dgvCuotas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCuotas.Size = New System.Drawing.Size(951, 223)
        Me.dgvCuotas.TabIndex = 30
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(228, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 23)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "HastaCuota :"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHastaCuota
        '
        Me.txtHastaCuota.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHastaCuota.HideSelection = False
        Me.txtHastaCuota.Location = New System.Drawing.Point(316, 41)
        Me.txtHastaCuota.Name = "txtHastaCuota"
        Me.txtHastaCuota.Size = New System.Drawing.Size(100, 20)
        Me.txtHastaCuota.TabIndex = 2
        '
        'EliminarCuota
        '
        Me.EliminarCuota.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EliminarCuota.BackColor = System.Drawing.Color.Transparent
        Me.EliminarCuota.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.EliminarCuota.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.EliminarCuota.Location = New System.Drawing.Point(873, 124)
        Me.EliminarCuota.Name = "EliminarCuota"
        Me.EliminarCuota.Size = New System.Drawing.Size(96, 23)
        Me.EliminarCuota.TabIndex = 32
        Me.EliminarCuota.Text = "Eliminar Cuota"
        Me.EliminarCuota.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(43, 404)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 16)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Label9"
        '
        'NumCuota
        '
        Me.NumCuota.DataPropertyName = "NUMCUOTA"
        Me.NumCuota.HeaderText = "N° Cuota"
        Me.NumCuota.Name = "NumCuota"
        Me.NumCuota.ReadOnly = True
        '
        'FECHAVCTO
        '
        Me.FECHAVCTO.DataPropertyName = "FECHAVCTO"
        Me.FECHAVCTO.HeaderText = "Fecha Vencimiento"
        Me.FECHAVCTO.Name = "FECHAVCTO"
        Me.FECHAVCTO.ReadOnly = True
        '
        'Amortizacion
        '
        Me.Amortizacion.DataPropertyName = "AMORTIZACION"
        dgvCellStyle1.Format = "N0"
        dgvCellStyle1.NullValue = "0"
        Me.Amortizacion.DefaultCellStyle = dgvCellStyle1
        Me.Amortizacion.HeaderText = "Amortizacion"
        Me.Amortizacion.Name = "Amortizacion"
        Me.Amortizacion.ReadOnly = True
        '
        'INTERES_NEW
        '
        Me.INTERES_NEW.DataPropertyName = "INTERES_NEW"
        dgvCellStyle2.Format = "N0"
        Me.INTERES_NEW.DefaultCellStyle = dgvCellStyle2
        Me.INTERES_NEW.HeaderText = "Interes"
        Me.INTERES_NEW.Name = "INTERES_NEW"
        Me.INTERES_NEW.ReadOnly = True
        '
        'G_Adm
        '
        Me.G_Adm.DataPropertyName = "GASTOADMINISTRATIVO"
        dgvCellStyle3.Format = "N0"
        dgvCellStyle3.NullValue = "0"
        Me.G_Adm.DefaultCellStyle = dgvCellStyle3
        Me.G_Adm.HeaderText = "Gasto Administrativo"
        Me.G_Adm.Name = "G_Adm"
        Me.G_Adm.ReadOnly = True
        '
        'INTERES_OLD
        '
        Me.INTERES_OLD.DataPropertyName = "INTERES_OLD"
        dgvCellStyle4.Format = "N0"
        Me.INTERES_OLD.DefaultCellStyle = dgvCellStyle4
        Me.INTERES_OLD.HeaderText = "Interes Viejo"
        Me.INTERES_OLD.Name = "INTERES_OLD"
        Me.INTERES_OLD.ReadOnly = True
        Me.INTERES_OLD.Visible = False
        '
        'MORATORIO_OLD
        '
        Me.MORATORIO_OLD.DataPropertyName = "MORATORIO_OLD"
        dgvCellStyle5.Format = "N0"
        dgvCellStyle5.NullValue = Nothing
        Me.MORATORIO_OLD.DefaultCellStyle = dgvCellStyle5
        Me.MORATORIO_OLD.HeaderText = "Moratorio Viejo"
        Me.MORATORIO_OLD.Name = "MORATORIO_OLD"
        Me.MORATORIO_OLD.ReadOnly = True
        Me.MORATORIO_OLD.Visible = False
        '
        'Punitorio_OLD
        '
        Me.Punitorio_OLD.DataPropertyName = "PUNITORIO_OLD"
        dgvCellStyle6.Format = "N0"
        dgvCellStyle6.NullValue = Nothing
        Me.Punitorio_OLD.DefaultCellStyle = dgvCellStyle6
        Me.Punitorio_OLD.HeaderText = "Punitorio Viejo"
        Me.Punitorio_OLD.Name = "Punitorio_OLD"
        Me.Punitorio_OLD.ReadOnly = True
        Me.Punitorio_OLD.Visible = False
        '
        'MORATORIO_NEW
        '
        Me.MORATORIO_NEW.DataPropertyName = "MORATORIO_NEW"
        dgvCellStyle7.Format = "N0"
        Me.MORATORIO_NEW.DefaultCellStyle = dgvCellStyle7
        Me.MORATORIO_NEW.HeaderText = "Moratorio"
        Me.MORATORIO_NEW.Name = "MORATORIO_NEW"
        Me.MORATORIO_NEW.ReadOnly = True
        '
        'PUNITORIO_NEW
        '
        Me.PUNITORIO_NEW.DataPropertyName = "PUNITORIO_NEW"
        dgvCellStyle8.Format = "N0"
        Me.PUNITORIO_NEW.DefaultCellStyle = dgvCellStyle8
        Me.PUNITORIO_NEW.HeaderText = "Punitorio"
        Me.PUNITORIO_NEW.Name = "PUNITORIO_NEW"
        Me.PUNITORIO_NEW.ReadOnly = True
        '
        'TOTAL
        '
        Me.TOTAL.DataPropertyName = "TOTAL"
        dgvCellStyle9.Format = "N0"
        dgvCellStyle9.NullValue = "0"
        Me.TOTAL.DefaultCellStyle = dgvCellStyle9
        Me.TOTAL.HeaderText = "TotalCuota"
        Me.TOTAL.Name = "TOTAL"
        Me.TOTAL.ReadOnly = True
        '
        'DESMORAPUN
        '
        Me.DESMORAPUN.DataPropertyName = "DESMORAPUN"
        dgvCellStyle10.NullValue = Nothing
        Me.DESMORAPUN.DefaultCellStyle = dgvCellStyle10
        Me.DESMORAPUN.HeaderText = "DesMoraPun"
        Me.DESMORAPUN.Name = "DESMORAPUN"
        Me.DESMORAPUN.ReadOnly = True
        '
        'DescuentoInteres
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 439)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.EliminarCuota)
        Me.Controls.Add(Me.txtHastaCuota)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.dgvCuotas)
        Me.Controls.Add(Me.GrabarCuota)
        Me.Controls.Add(Me.txtDesdeCuota)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkMoraPun)
        Me.Controls.Add(Me.txtInteresNew)
        Me.Controls.Add(Me.txtPunitorioNew)
        Me.Controls.Add(Me.txtMoratorioNew)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label)
        Me.Controls.Add(Me.txtInteresOld)
        Me.Controls.Add(Me.txtPunitorioOld)
        Me.Controls.Add(Me.lblCliente)
        Me.Controls.Add(Me.txtPrestamo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.txtMoratorioOld)
        Me.Name = "DescuentoInteres"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DescuentoInteres"
        CType(Me.dgvCuotas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPrestamo As System.Windows.Forms.TextBox
    Friend WithEvents lblCliente As System.Windows.Forms.Label
    Friend WithEvents txtMoratorioOld As System.Windows.Forms.TextBox
    Friend WithEvents txtPunitorioOld As System.Windows.Forms.TextBox
    Friend WithEvents txtInteresOld As System.Windows.Forms.TextBox
    Friend WithEvents Label As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtInteresNew As System.Windows.Forms.TextBox
    Friend WithEvents txtPunitorioNew As System.Windows.Forms.TextBox
    Friend WithEvents txtMoratorioNew As System.Windows.Forms.TextBox
    Friend WithEvents chkMoraPun As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDesdeCuota As System.Windows.Forms.TextBox
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents GrabarCuota As System.Windows.Forms.Button
    Friend WithEvents dgvCuotas As System.Windows.Forms.DataGridView
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtHastaCuota As System.Windows.Forms.TextBox
    Friend WithEvents EliminarCuota As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NumCuota As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FECHAVCTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Amortizacion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents INTERES_NEW As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents G_Adm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents INTERES_OLD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MORATORIO_OLD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Punitorio_OLD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MORATORIO_NEW As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PUNITORIO_NEW As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TOTAL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DESMORAPUN As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
