Namespace Prestamos
''' <summary>
''' The confirmation dialog: the caller puts the question in lblMensaje, shows it with
''' ShowDialog and reads DialogResult (Yes or No; Esc answers No).
''' </summary>
Public Class frmMensaje

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
End Namespace
