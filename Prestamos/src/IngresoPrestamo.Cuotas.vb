Imports Funcion.MdBuscador

Namespace Prestamos
' The events of the loan-collection dialog (Cobro de Préstamo) that Ingreso opens: choosing the
' client's loan and the instalments to pay, the amounts that make up the total, and the answer.
Partial Public Class IngresoPrestamo
    Inherits System.Windows.Forms.Form

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Configuraciones()
        Catch
        End Try
        Texto()
        Limpiar()
        TextBox1.Focus()
    End Sub

    ' The loan and last instalment of the amounts shown ("loan/instalment"). Closing the dialog validates
    ' every field again: the amounts, which the cashier may have changed, are proposed again only when
    ' the loan or the range changes.
    Private propuesta As String = ""

    Private Sub Proponer(ByVal hasta As Integer)
        ProponerPrestamo2(CLng(Val(TextBox1.Tag)), hasta, 0)
        propuesta = Val(TextBox1.Tag) & "/" & TextBox4.Text.Trim
    End Sub

    ' The loan (Tag CODPRESTAMO): its data, and the instalments still owed proposed from the first one.
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdAceptar, TextBox1, New Label, "CODPRESTAMO", "PRESTAMOCABECERA", "NUMPRESTAMO", _
                                                            "ELIMINADO = 0 AND CODCLIENTE = " & codCliente & " AND NUMPRESTAMO", CStr(EmpCodigo)), WinPopup1)
        If Val(TextBox1.Tag) = 0 OrElse propuesta.StartsWith(Val(TextBox1.Tag) & "/") Then Exit Sub
        DatosPrestamo(CLng(Val(TextBox1.Tag)))
        Dim primera As Integer = PrimeraCuota()
        If primera = 0 Then
            Mensaje("El Préstamo no tiene cuotas pendientes", WinPopup1)
            Exit Sub
        End If
        Proponer(primera)
    End Sub

    ' The first instalment of the loan that still has a balance (0 when none).
    Private Function PrimeraCuota() As Integer
        Dim primera As Integer = 0
        For Each fila As DataRow In sentIngreso.DsProponePrestamo2(CLng(Val(TextBox1.Tag)), 0, codCliente, codMoneda, EmpCodigo, 0, FechaMovimiento).Rows
            If primera = 0 OrElse CInt(fila("NUMCUOTA")) < primera Then primera = CInt(fila("NUMCUOTA"))
        Next
        Return primera
    End Function

    ' Instalments are paid in order: the range always starts at the first one owed.
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If Val(TextBox1.Tag) = 0 Then Exit Sub
        Dim primera As Integer = PrimeraCuota()
        If Val(TextBox3.Text) <> primera Then
            Mensaje("Las cuotas se cobran en orden: la primera pendiente es la " & primera, WinPopup1)
            TextBox3.Text = CStr(primera)
        End If
    End Sub

    ' The last instalment to pay: the amounts are proposed again for the range.
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If Val(TextBox1.Tag) = 0 OrElse TextBox4.Text.Trim = "" OrElse propuesta = Val(TextBox1.Tag) & "/" & TextBox4.Text.Trim Then Exit Sub
        If Val(TextBox4.Text) < Val(TextBox3.Text) Then
            Mensaje("La cuota 'Hasta' debe ser mayor o igual a la 'Desde'", WinPopup1)
            TextBox4.Text = TextBox3.Text
        End If
        Proponer(CInt(Val(TextBox4.Text)))
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then TextBox4.Focus()
            If tecla = 42 Then
                Buscar_Tabla("PRESTAMOCABECERA", "CONVERT(VARCHAR(10), FECHAENTREGA, 103)", "CODPRESTAMO", "NUMPRESTAMO", "Buscar Préstamo", _
                             "ELIMINADO = 0 AND CODCLIENTE = " & codCliente & " AND CODMONEDA = " & codMoneda & " AND CODEMPRESA = ")
                If Val(Campo_clave_tablas) <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ' The instalment boxes take digits only; Enter moves on.
    Private Sub Cuotas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress, TextBox4.KeyPress
        If e.KeyChar = Chr(13) Then
            If sender Is TextBox3 Then TextBox4.Focus() Else TxtMoneda12.Focus()
            e.Handled = True
        ElseIf Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> Chr(8) Then
            e.Handled = True
        End If
    End Sub

    ' Up and Down walk the fields in order; Enter in an amount moves to the next one.
    Private Sub Campos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown, TextBox3.KeyDown, TextBox4.KeyDown, _
            TxtMoneda12.KeyDown, TxtMoneda13.KeyDown, TxtMoneda17.KeyDown, TxtMoneda15.KeyDown, TxtMoneda24.KeyDown, TxtMoneda16.KeyDown
        If e.KeyCode = Keys.Up Then Mover(CType(sender, Control), -1) : e.Handled = True
        If e.KeyCode = Keys.Down Then Mover(CType(sender, Control), 1) : e.Handled = True
    End Sub

    Private Sub Importes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda12.KeyPress, TxtMoneda13.KeyPress, _
            TxtMoneda17.KeyPress, TxtMoneda15.KeyPress, TxtMoneda24.KeyPress, TxtMoneda16.KeyPress
        If e.KeyChar = Chr(13) Then Mover(CType(sender, Control), 1) : e.Handled = True
    End Sub

    Private Sub Mover(ByVal desde As Control, ByVal paso As Integer)
        Dim orden As Control() = {TextBox1, TextBox3, TextBox4, TxtMoneda12, TxtMoneda13, TxtMoneda17, TxtMoneda15, TxtMoneda24, TxtMoneda16, cmdAceptar}
        Dim i As Integer = Array.IndexOf(orden, desde) + paso
        If i >= 0 AndAlso i < orden.Length Then orden(i).Focus()
    End Sub

    ' Capital, interest, insurance, late interest, penalty and discount make up the total to collect.
    Private Sub Importes_Cambiados(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda12.Validated, TxtMoneda13.Validated, _
            TxtMoneda17.Validated, TxtMoneda15.Validated, TxtMoneda24.Validated, TxtMoneda12.TextChanged, TxtMoneda13.TextChanged, TxtMoneda17.TextChanged, _
            TxtMoneda15.TextChanged, TxtMoneda16.TextChanged, TxtMoneda24.TextChanged
        Total()
    End Sub

    ' The capital of the proposed instalments is the capital to collect.
    Private Sub TxtMoneda7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda7.TextChanged
        TxtMoneda12.TextoSQL(TxtMoneda7.Text)
    End Sub

    ' Accepts the instalments: a loan, a range, an amount, and a loan not already in the receipt.
    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        If Val(TextBox1.Tag) = 0 Then
            Mensaje("Ingrese un Préstamo", WinPopup1)
            TextBox1.Focus()
            Exit Sub
        End If
        If Val(TextBox3.Text) = 0 Or Val(TextBox4.Text) < Val(TextBox3.Text) Then
            Mensaje("Ingrese las cuotas a cobrar", WinPopup1)
            TextBox4.Focus()
            Exit Sub
        End If
        Total()
        If Not IsNumeric(TxtMoneda18.Text) OrElse CDec(TxtMoneda18.Text) <= 0 Then
            Mensaje("El importe a cobrar debe ser mayor a cero", WinPopup1)
            TxtMoneda12.Focus()
            Exit Sub
        End If
        If dt IsNot Nothing Then
            For Each fila As DataRow In dt.Rows
                If Val("" & fila("CODPRESTAMO")) = Val(TextBox1.Tag) And modificar = 0 Then
                    Mensaje("El Préstamo ya pertenece al detalle", WinPopup1)
                    Exit Sub
                End If
            Next
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
End Namespace
