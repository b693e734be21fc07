Namespace Prestamos
Partial Class InputBoxMT
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'InputBoxMT
        '
        Me.ClientSize = New System.Drawing.Size(284, 162)
        Me.Name = "InputBoxMT"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
