Namespace Prestamos
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RangoPagare
#Region " Windows Form Designer generated code "
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    'Libere los recursos utilizados.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdMostrar As System.Windows.Forms.Button
    Friend WithEvents cmdLimpiar As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FlatCheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkAnuladosYActivos As System.Windows.Forms.RadioButton
    Friend WithEvents chkAnulados As System.Windows.Forms.RadioButton
    Friend WithEvents chkActivos As System.Windows.Forms.RadioButton
    Friend WithEvents chkVigentesYEntregados As System.Windows.Forms.RadioButton
    Friend WithEvents chkVigentes As System.Windows.Forms.RadioButton
    Friend WithEvents chkEntregados As System.Windows.Forms.RadioButton
    Friend WithEvents txtHastaSocio As System.Windows.Forms.TextBox
    Friend WithEvents txtDesdeSocio As System.Windows.Forms.TextBox
    Friend WithEvents lblHastaSocio As System.Windows.Forms.Label
    Friend WithEvents lblDesdeSocio As System.Windows.Forms.Label
    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.cmdMostrar = New System.Windows.Forms.Button
        Me.cmdLimpiar = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.FlatCheckBox1 = New vbWindowsUI.FlatCheckBox
        Me.Tool1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Fecha2 = New Fecha.Fecha
        Me.Fecha1 = New Fecha.Fecha
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtHastaSocio = New System.Windows.Forms.TextBox
        Me.txtDesdeSocio = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblHastaSocio = New System.Windows.Forms.Label
        Me.lblDesdeSocio = New System.Windows.Forms.Label
        Me.chkAnuladosYActivos = New System.Windows.Forms.RadioButton
        Me.chkAnulados = New System.Windows.Forms.RadioButton
        Me.chkActivos = New System.Windows.Forms.RadioButton
        Me.chkVigentesYEntregados = New System.Windows.Forms.RadioButton
        Me.chkVigentes = New System.Windows.Forms.RadioButton
        Me.chkEntregados = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 3
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(732, 266)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 2
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'cmdMostrar
        '
        Me.cmdMostrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMostrar.BackColor = System.Drawing.Color.Transparent
        Me.cmdMostrar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdMostrar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdMostrar.Location = New System.Drawing.Point(632, 16)
        Me.cmdMostrar.Name = "cmdMostrar"
        Me.cmdMostrar.Size = New System.Drawing.Size(96, 23)
        Me.cmdMostrar.TabIndex = 0
        Me.cmdMostrar.Text = "&Mostrar"
        '
        'cmdLimpiar
        '
        Me.cmdLimpiar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLimpiar.BackColor = System.Drawing.Color.Transparent
        Me.cmdLimpiar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLimpiar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdLimpiar.Location = New System.Drawing.Point(632, 40)
        Me.cmdLimpiar.Name = "cmdLimpiar"
        Me.cmdLimpiar.Size = New System.Drawing.Size(96, 23)
        Me.cmdLimpiar.TabIndex = 1
        Me.cmdLimpiar.Text = "&Limpiar"
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox2.Location = New System.Drawing.Point(328, 248)
        Me.TextBox2.MaxLength = 10
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 3
        Me.TextBox2.Text = "TEXTBOX2"
        Me.TextBox2.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox1.Location = New System.Drawing.Point(328, 224)
        Me.TextBox1.MaxLength = 10
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.Text = "TEXTBOX1"
        Me.TextBox1.Visible = False
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label14.Location = New System.Drawing.Point(168, 248)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(160, 20)
        Me.Label14.TabIndex = 54
        Me.Label14.Text = "Hasta Asociación"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label14.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label1.Location = New System.Drawing.Point(168, 224)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 20)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Desde Asociación"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Visible = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(440, 248)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(568, 20)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "Label10"
        Me.Label10.Visible = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(440, 224)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(568, 20)
        Me.Label6.TabIndex = 55
        Me.Label6.Text = "Label6"
        Me.Label6.Visible = False
        '
        'FlatCheckBox1
        '
        Me.FlatCheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlatCheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.FlatCheckBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FlatCheckBox1.Location = New System.Drawing.Point(504, 216)
        Me.FlatCheckBox1.Name = "FlatCheckBox1"
        Me.FlatCheckBox1.Size = New System.Drawing.Size(224, 16)
        Me.FlatCheckBox1.TabIndex = 8
        Me.FlatCheckBox1.Text = "FlatCheckBox1"
        Me.FlatCheckBox1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RadioButton2
        '
        Me.RadioButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadioButton2.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton2.Location = New System.Drawing.Point(600, 248)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(128, 16)
        Me.RadioButton2.TabIndex = 10
        Me.RadioButton2.Text = "RadioButton2"
        Me.RadioButton2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton2.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadioButton1.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton1.Location = New System.Drawing.Point(600, 232)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(128, 16)
        Me.RadioButton1.TabIndex = 9
        Me.RadioButton1.Text = "RadioButton1"
        Me.RadioButton1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton1.Visible = False
        '
        'Fecha2
        '
        Me.Fecha2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha2.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Fecha2.Location = New System.Drawing.Point(136, 56)
        Me.Fecha2.MaxLength = 10
        Me.Fecha2.Name = "Fecha2"
        Me.Fecha2.TabIndex = 5
        Me.Fecha2.Text = "Fecha2"
        '
        'Fecha1
        '
        Me.Fecha1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fecha1.FechaDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Fecha1.Location = New System.Drawing.Point(136, 32)
        Me.Fecha1.MaxLength = 10
        Me.Fecha1.Name = "Fecha1"
        Me.Fecha1.TabIndex = 4
        Me.Fecha1.Text = "Fecha1"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label23.Location = New System.Drawing.Point(-24, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(152, 20)
        Me.Label23.TabIndex = 210
        Me.Label23.Text = "Hasta Fecha  emisión"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label5.Location = New System.Drawing.Point(-24, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 20)
        Me.Label5.TabIndex = 209
        Me.Label5.Text = "Desde Fecha emisión"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHastaSocio
        '
        Me.txtHastaSocio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHastaSocio.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHastaSocio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHastaSocio.Location = New System.Drawing.Point(136, 104)
        Me.txtHastaSocio.MaxLength = 10
        Me.txtHastaSocio.Name = "txtHastaSocio"
        Me.txtHastaSocio.TabIndex = 7
        Me.txtHastaSocio.Text = "TXTHASTASOCIO"
        '
        'txtDesdeSocio
        '
        Me.txtDesdeSocio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDesdeSocio.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDesdeSocio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDesdeSocio.Location = New System.Drawing.Point(136, 80)
        Me.txtDesdeSocio.MaxLength = 10
        Me.txtDesdeSocio.Name = "txtDesdeSocio"
        Me.txtDesdeSocio.TabIndex = 6
        Me.txtDesdeSocio.Text = "TXTDESDESOCIO"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label2.Location = New System.Drawing.Point(-24, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 20)
        Me.Label2.TabIndex = 214
        Me.Label2.Text = "Hasta Cliente"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label3.Location = New System.Drawing.Point(-24, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 20)
        Me.Label3.TabIndex = 213
        Me.Label3.Text = "Desde Cliente"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHastaSocio
        '
        Me.lblHastaSocio.BackColor = System.Drawing.Color.Transparent
        Me.lblHastaSocio.Location = New System.Drawing.Point(248, 104)
        Me.lblHastaSocio.Name = "lblHastaSocio"
        Me.lblHastaSocio.Size = New System.Drawing.Size(568, 20)
        Me.lblHastaSocio.TabIndex = 216
        Me.lblHastaSocio.Text = "lblHastaSocio"
        '
        'lblDesdeSocio
        '
        Me.lblDesdeSocio.BackColor = System.Drawing.Color.Transparent
        Me.lblDesdeSocio.Location = New System.Drawing.Point(248, 80)
        Me.lblDesdeSocio.Name = "lblDesdeSocio"
        Me.lblDesdeSocio.Size = New System.Drawing.Size(568, 20)
        Me.lblDesdeSocio.TabIndex = 215
        Me.lblDesdeSocio.Text = "lblDesdeSocio"
        '
        'chkAnuladosYActivos
        '
        Me.chkAnuladosYActivos.Checked = True
        Me.chkAnuladosYActivos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAnuladosYActivos.Location = New System.Drawing.Point(8, 8)
        Me.chkAnuladosYActivos.Name = "chkAnuladosYActivos"
        Me.chkAnuladosYActivos.Size = New System.Drawing.Size(96, 16)
        Me.chkAnuladosYActivos.TabIndex = 0
        Me.chkAnuladosYActivos.TabStop = True
        Me.chkAnuladosYActivos.Text = "Todos"
        '
        'chkAnulados
        '
        Me.chkAnulados.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAnulados.Location = New System.Drawing.Point(8, 32)
        Me.chkAnulados.Name = "chkAnulados"
        Me.chkAnulados.Size = New System.Drawing.Size(96, 16)
        Me.chkAnulados.TabIndex = 1
        Me.chkAnulados.Text = "Anulados"
        '
        'chkActivos
        '
        Me.chkActivos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkActivos.Location = New System.Drawing.Point(8, 56)
        Me.chkActivos.Name = "chkActivos"
        Me.chkActivos.Size = New System.Drawing.Size(96, 16)
        Me.chkActivos.TabIndex = 2
        Me.chkActivos.Text = "Activos"
        '
        'chkVigentesYEntregados
        '
        Me.chkVigentesYEntregados.Checked = True
        Me.chkVigentesYEntregados.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkVigentesYEntregados.Location = New System.Drawing.Point(8, 8)
        Me.chkVigentesYEntregados.Name = "chkVigentesYEntregados"
        Me.chkVigentesYEntregados.Size = New System.Drawing.Size(104, 16)
        Me.chkVigentesYEntregados.TabIndex = 0
        Me.chkVigentesYEntregados.TabStop = True
        Me.chkVigentesYEntregados.Text = "Todos"
        '
        'chkVigentes
        '
        Me.chkVigentes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkVigentes.Location = New System.Drawing.Point(8, 32)
        Me.chkVigentes.Name = "chkVigentes"
        Me.chkVigentes.Size = New System.Drawing.Size(104, 16)
        Me.chkVigentes.TabIndex = 1
        Me.chkVigentes.Text = "Vigentes"
        '
        'chkEntregados
        '
        Me.chkEntregados.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkEntregados.Location = New System.Drawing.Point(8, 56)
        Me.chkEntregados.Name = "chkEntregados"
        Me.chkEntregados.Size = New System.Drawing.Size(104, 16)
        Me.chkEntregados.TabIndex = 2
        Me.chkEntregados.Text = "Entregados"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkActivos)
        Me.Panel1.Controls.Add(Me.chkAnuladosYActivos)
        Me.Panel1.Controls.Add(Me.chkAnulados)
        Me.Panel1.Location = New System.Drawing.Point(136, 136)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(120, 80)
        Me.Panel1.TabIndex = 217
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkVigentes)
        Me.Panel2.Controls.Add(Me.chkVigentesYEntregados)
        Me.Panel2.Controls.Add(Me.chkEntregados)
        Me.Panel2.Location = New System.Drawing.Point(264, 136)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(120, 80)
        Me.Panel2.TabIndex = 218
        '
        'RangoPagare
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(744, 278)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtHastaSocio)
        Me.Controls.Add(Me.txtDesdeSocio)
        Me.Controls.Add(Me.Fecha2)
        Me.Controls.Add(Me.Fecha1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblHastaSocio)
        Me.Controls.Add(Me.lblDesdeSocio)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.FlatCheckBox1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdMostrar)
        Me.Controls.Add(Me.cmdLimpiar)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.KeyPreview = True
        Me.Name = "RangoPagare"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inventario de Pagares"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
End Namespace
