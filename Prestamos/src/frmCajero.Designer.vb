Namespace Prestamos
Partial Class frmCajero
    Inherits MetroFramework.Forms.MetroForm

    Private Sub InitializeComponent()
        Me.txtResultado = New System.Windows.Forms.TextBox()
        Me.btnCancelar = New MetroFormCustomControls.CustomButton()
        Me.btnAceptar = New MetroFormCustomControls.CustomButton()
        Me.lblContenido = New MetroFormCustomControls.CustomControl1()
        Me.SuspendLayout()
        '
        'txtResultado
        '
        Me.txtResultado.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txtResultado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResultado.Location = New System.Drawing.Point(31, 108)
        Me.txtResultado.Name = "txtResultado"
        Me.txtResultado.Size = New System.Drawing.Size(325, 20)
        Me.txtResultado.TabIndex = 1
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.ForeColor = System.Drawing.Color.Black
        Me.btnCancelar.Location = New System.Drawing.Point(235, 154)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.OnHoverBackground = System.Drawing.Color.DarkGray
        Me.btnCancelar.OnHoverFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.OnHoverForeColor = System.Drawing.Color.White
        Me.btnCancelar.Size = New System.Drawing.Size(96, 27)
        Me.btnCancelar.TabIndex = 3
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.ForeColor = System.Drawing.Color.Black
        Me.btnAceptar.Location = New System.Drawing.Point(55, 154)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.OnHoverBackground = System.Drawing.Color.DarkGray
        Me.btnAceptar.OnHoverFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.OnHoverForeColor = System.Drawing.Color.White
        Me.btnAceptar.Size = New System.Drawing.Size(96, 27)
        Me.btnAceptar.TabIndex = 2
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'lblContenido
        '
        Me.lblContenido.AutoSize = True
        Me.lblContenido.BorderColor = System.Drawing.Color.Empty
        Me.lblContenido.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblContenido.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContenido.ForeColor = System.Drawing.Color.Black
        Me.lblContenido.Location = New System.Drawing.Point(34, 72)
        Me.lblContenido.Name = "lblContenido"
        Me.lblContenido.Size = New System.Drawing.Size(86, 17)
        Me.lblContenido.TabIndex = 0
        Me.lblContenido.Text = "lblContenido"
        '
        'frmCajero
        '
        Me.ClientSize = New System.Drawing.Size(404, 208)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.lblContenido)
        Me.Controls.Add(Me.txtResultado)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCajero"
        Me.Resizable = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblContenido As MetroFormCustomControls.CustomControl1
    Friend WithEvents btnAceptar As MetroFormCustomControls.CustomButton
    Friend WithEvents btnCancelar As MetroFormCustomControls.CustomButton
    Friend WithEvents txtResultado As System.Windows.Forms.TextBox
End Class
End Namespace
