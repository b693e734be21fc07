Imports Prestamos

''' <summary>The prompt the cash screens use to ask for a value or a password.</summary>
Public Class InputBoxMTTests
    <Fact>
    Public Sub PasswordPromptMasksAndEnterAccepts()
        Using f As New InputBoxMT("Clave", "Acceso", True)
            Dim caja = f.Controls.OfType(Of TextBox)().Single()
            Assert.True(caja.UseSystemPasswordChar)
            f.Show()
            caja.Text = "secreta"
            Dim teclaEnter = GetType(InputBoxMT).GetMethod("TextBox_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim aceptar = f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Aceptar")
            Dim pulsado = False
            AddHandler aceptar.Click, Sub() pulsado = True
            teclaEnter.Invoke(f, {caja, New KeyEventArgs(Keys.Enter)})
            Assert.True(pulsado)
            Assert.Equal("secreta", f.UserInput)
        End Using
    End Sub
End Class
