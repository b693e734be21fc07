Namespace Prestamos
Partial Class AccesoCajero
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents WinPopup1 As WinPopup.WinPopup

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.cmdAceptar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(16, 20)
        Me.Label1.Size = New System.Drawing.Size(88, 20)
        Me.Label1.Text = "Caja"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(112, 20)
        Me.TextBox1.Size = New System.Drawing.Size(176, 20)
        Me.TextBox1.MaxLength = 50
        Me.TextBox1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(16, 52)
        Me.Label2.Size = New System.Drawing.Size(88, 20)
        Me.Label2.Text = "Cajero"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.TabIndex = 2
        '
        'TextBox2
        '
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(112, 52)
        Me.TextBox2.Size = New System.Drawing.Size(176, 20)
        Me.TextBox2.MaxLength = 50
        Me.TextBox2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(16, 84)
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.Text = "Clave"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.TabIndex = 4
        '
        'TextBox3
        '
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Location = New System.Drawing.Point(112, 84)
        Me.TextBox3.Size = New System.Drawing.Size(176, 20)
        Me.TextBox3.MaxLength = 50
        Me.TextBox3.PasswordChar = ChrW(42)
        Me.TextBox3.TabIndex = 5
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Location = New System.Drawing.Point(112, 120)
        Me.cmdAceptar.Size = New System.Drawing.Size(84, 24)
        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdAceptar.TabIndex = 6
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Location = New System.Drawing.Point(204, 120)
        Me.cmdCancelar.Size = New System.Drawing.Size(84, 24)
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdCancelar.TabIndex = 7
        '
        'WinPopup1
        '
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.BackColor = System.Drawing.Color.LightYellow
        Me.WinPopup1.Location = New System.Drawing.Point(16, 154)
        Me.WinPopup1.Size = New System.Drawing.Size(272, 52)
        Me.WinPopup1.Visible = False
        Me.WinPopup1.TabIndex = 8
        '
        'AccesoCajero
        '
        Me.AcceptButton = Me.cmdAceptar
        Me.CancelButton = Me.cmdCancelar
        Me.ClientSize = New System.Drawing.Size(306, 218)
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Acceso de Cajero"
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdAceptar)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "AccesoCajero"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
