' Filters keystrokes and moves focus between fields on a payment order form, and checks the
' database for an existing payment order. The date and TextBox13 key handlers drop disallowed
' characters and send Enter to the next field. The arrow keys in the date field move between
' TextBox3 and TextBox8. VerificaPlanillaexiste warns when ORDENPAGO already holds the planilla
' code kept in TextBox11.Tag.
Option Strict Off
Option Explicit On
Namespace Prestamos
Partial Public Class OrdenPago
    Inherits System.Windows.Forms.Form
    Dim men As String
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        ' A KeyAscii of 0 marks the key as rejected, and the final check turns that into e.Handled
        ' so the character never reaches the box.
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim permitidos As Object

        ' Only slash, digits, Backspace (8), Enter (13) and space pass; typing "a" gives InStr 0,
        ' so that key is swallowed.
        permitidos = "/0123456789" & Chr(8) & Chr(13) & " "
        If InStr(permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        ' Up returns focus to TextBox3 and Down moves it to TextBox8; other keys are left alone.
        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Up

                TextBox3.Focus()

            Case System.Windows.Forms.Keys.Down

                TextBox8.Focus()

        End Select

    End Sub
    Public Sub VerificaPlanillaexiste()
        Dim numero1 As Integer

        ' ISNULL turns "no matching row" into 0. Val gives 0 for an empty or non-numeric Tag.
        numero1 = Principal.funcion.ExecuteScalar("SELECT ISNULL(MAX(CODPLANILLA),0) AS MAXIMO FROM ORDENPAGO where CODPLANILLA = " & Val(TextBox11.Tag) & "")
        ' A nonzero result means an order already uses this planilla, so the user is warned and
        ' sent back to TextBox11.
        If numero1 <> 0 Then
            Dim fecha As String
            fecha = Principal.funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR(10),FECHAPLANILLA,103)),'') AS FECHA FROM PLANILLA " & vbCrLf & " where CODPLANILLA= " & numero1 & " ")
            men = "Ya se genero una orden de pago con esta planilla para este proveedor Favor Verifique...."
            MsgBox(men, 16, "Planilla")
            TextBox11.Focus()
            Exit Sub
        Else

        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.TextChanged

    End Sub

    Private Sub Label20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label20.Click

    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim permitidos As Object

        ' Accented Spanish letters and the symbols / & # @ are accepted here as well; Enter jumps
        ' to the save button.
        permitidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@" & "0123456789" & Chr(8) & Chr(13) & " "
        If InStr(permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdGrabar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

End Class
End Namespace
