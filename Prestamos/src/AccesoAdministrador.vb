Imports System.Drawing.Drawing2D

Namespace Prestamos
''' <summary>
''' A supervisor's permission for what the user may not do alone: the name and password of a
''' user of the company. NivelDevuelto is that user's level (1 administrator), or 0 when the
''' check fails or is cancelled; the callers grant only level 1.
''' </summary>
Public Class AccesoAdministrador

    Public NivelDevuelto As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>Checks the supervisor; sets and returns NivelDevuelto.</summary>
    Public Function Verificar(ByVal usuario As String, ByVal clave As String) As Integer
        Dim codigo As Long
        Dim nivel As Integer
        NivelDevuelto = 0
        If usuario.Trim = "" Then
            Mensaje("Ingrese el usuario", WinPopup1)
            TextBox1.Focus()
        ElseIf ValidarUsuario(usuario, clave, EmpCodigo, codigo, nivel) Then
            NivelDevuelto = nivel
        Else
            Mensaje("Usuario o contraseña incorrectos", WinPopup1)
            TextBox2.Text = ""
            TextBox2.Focus()
        End If
        Return NivelDevuelto
    End Function

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Try
            If Verificar(TextBox1.Text, TextBox2.Text) > 0 Then Me.Close()
        Catch ex As Exception
            Mensaje("No se pudo verificar el usuario: " & ex.Message, WinPopup1)
        End Try
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        NivelDevuelto = 0
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = ChrW(13) Then
            TextBox2.Focus()
            e.Handled = True
        End If
    End Sub

    ' The callers give the dialog their own gradient colours.
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If ClientRectangle.Width = 0 OrElse ClientRectangle.Height = 0 Then Exit Sub
        Using fondo As New LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(fondo, ClientRectangle)
        End Using
    End Sub

End Class
End Namespace
