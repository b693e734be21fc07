Namespace Prestamos
Partial Class frmMensaje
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

    Friend WithEvents lblMensaje As System.Windows.Forms.Label
    Friend WithEvents cmdSi As System.Windows.Forms.Button
    Friend WithEvents cmdNo As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMensaje = New System.Windows.Forms.Label
        Me.cmdSi = New System.Windows.Forms.Button
        Me.cmdNo = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblMensaje
        '
        Me.lblMensaje.Name = "lblMensaje"
        Me.lblMensaje.Location = New System.Drawing.Point(16, 16)
        Me.lblMensaje.Size = New System.Drawing.Size(304, 48)
        Me.lblMensaje.Text = ""
        Me.lblMensaje.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMensaje.TabIndex = 0
        '
        'cmdSi
        '
        Me.cmdSi.Name = "cmdSi"
        Me.cmdSi.Location = New System.Drawing.Point(76, 76)
        Me.cmdSi.Size = New System.Drawing.Size(84, 24)
        Me.cmdSi.Text = "&Sí"
        Me.cmdSi.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdSi.TabIndex = 1
        '
        'cmdNo
        '
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Location = New System.Drawing.Point(176, 76)
        Me.cmdNo.Size = New System.Drawing.Size(84, 24)
        Me.cmdNo.Text = "&No"
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.cmdNo.TabIndex = 2
        '
        'frmMensaje
        '
        Me.AcceptButton = Me.cmdSi
        Me.CancelButton = Me.cmdNo
        Me.ClientSize = New System.Drawing.Size(336, 116)
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Confirmar"
        Me.Controls.Add(Me.cmdNo)
        Me.Controls.Add(Me.cmdSi)
        Me.Controls.Add(Me.lblMensaje)
        Me.Name = "frmMensaje"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
