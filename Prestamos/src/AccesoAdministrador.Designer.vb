Namespace Prestamos
Partial Class AccesoAdministrador
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents WinPopup1 As WinPopup.WinPopup

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.cmdAceptar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.SuspendLayout()
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Color = System.Drawing.Color.White
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Size = New System.Drawing.Size(8, 8)
        Me.TopLeftColor.Visible = False
        Me.TopLeftColor.TabIndex = 0
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Color = System.Drawing.Color.LightSteelBlue
        Me.BottomRightColor.Location = New System.Drawing.Point(0, 0)
        Me.BottomRightColor.Size = New System.Drawing.Size(8, 8)
        Me.BottomRightColor.Visible = False
        Me.BottomRightColor.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(16, 20)
        Me.Label1.Size = New System.Drawing.Size(88, 20)
        Me.Label1.Text = "Usuario"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.TabIndex = 2
        '
        'TextBox1
        '
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(112, 20)
        Me.TextBox1.Size = New System.Drawing.Size(176, 20)
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox1.MaxLength = 200
        Me.TextBox1.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(16, 52)
        Me.Label2.Size = New System.Drawing.Size(88, 20)
        Me.Label2.Text = "Contraseña"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.TabIndex = 4
        '
        'TextBox2
        '
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(112, 52)
        Me.TextBox2.Size = New System.Drawing.Size(176, 20)
        Me.TextBox2.MaxLength = 50
        Me.TextBox2.PasswordChar = ChrW(42)
        Me.TextBox2.TabIndex = 5
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Location = New System.Drawing.Point(112, 88)
        Me.cmdAceptar.Size = New System.Drawing.Size(84, 24)
        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdAceptar.TabIndex = 6
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Location = New System.Drawing.Point(204, 88)
        Me.cmdCancelar.Size = New System.Drawing.Size(84, 24)
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdCancelar.TabIndex = 7
        '
        'WinPopup1
        '
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.BackColor = System.Drawing.Color.LightYellow
        Me.WinPopup1.Location = New System.Drawing.Point(16, 122)
        Me.WinPopup1.Size = New System.Drawing.Size(272, 52)
        Me.WinPopup1.Visible = False
        Me.WinPopup1.TabIndex = 8
        '
        'AccesoAdministrador
        '
        Me.AcceptButton = Me.cmdAceptar
        Me.CancelButton = Me.cmdCancelar
        Me.ClientSize = New System.Drawing.Size(306, 186)
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Permiso del Administrador"
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdAceptar)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Name = "AccesoAdministrador"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
