Namespace Prestamos
''' <summary>
''' The sign-in that starts the program: a user of USUARIO of the configured company, with their
''' password. On success it opens the session (Principal.IniciarSesion) and closes with OK.
''' </summary>
Public Class Acceso

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Signs the user in. Empty fields and a wrong user or password are refused with a message
    ''' in the popup, and the session is left as it was.
    ''' </summary>
    Public Function Entrar(ByVal usuario As String, ByVal clave As String) As Boolean
        Dim codigo As Long
        Dim nivel As Integer
        If usuario.Trim = "" Then
            Mensaje("Ingrese el usuario", WinPopup1)
            TextBox1.Focus()
            Return False
        End If
        If clave = "" Then
            Mensaje("Ingrese la contraseña", WinPopup1)
            TextBox2.Focus()
            Return False
        End If
        Try
            If Not ValidarUsuario(usuario, clave, CLng(Val(Configuracion("Empresa", "1"))), codigo, nivel) Then
                Mensaje("Usuario o contraseña incorrectos", WinPopup1)
                TextBox2.Text = ""
                TextBox2.Focus()
                Return False
            End If
            IniciarSesion(codigo, nivel)
        Catch ex As Exception
            Mensaje("No se pudo entrar: " & ex.Message, WinPopup1)
            Return False
        End Try
        Return True
    End Function

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        If Entrar(TextBox1.Text, TextBox2.Text) Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = ChrW(13) Then
            TextBox2.Focus()
            e.Handled = True
        End If
    End Sub

End Class
End Namespace
