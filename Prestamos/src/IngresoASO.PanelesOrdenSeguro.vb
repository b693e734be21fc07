' Runs the pop-up panels of the IngresoASO form where a purchase order (Panel4), an insurance
' (Panel5) or a social event (Panel6) is chosen and its amount is carried into the main entry.
' Each panel follows the same flow: the user enters or searches for a code, keys in an amount,
' then Accept copies the amount into TxtMoneda5, stores the chosen codes in form-level variables,
' clears the panel fields and hides the panel. Cancel shows a popup message, clears the fields and
' hides the panel. Up/Down and Enter handlers give each panel a fixed keyboard path between its
' fields and buttons. The order panel also checks that its 'from' and 'to' instalment numbers form
' a valid range.
Namespace Prestamos
Partial Public Class IngresoASO
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Helper whose ExecuteScalar runs the single-value code lookups in this file; the typed number
    ''' is trimmed and single quotes are doubled before it is placed inside the SQL literal.
    ''' </summary>
    Private objFuncion As New Funcion.Funcion

    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                cmdaceptar.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda13.Focus()
                e.Handled = True

        End Select

    End Sub

    Private Sub TxtMoneda13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda13.TextChanged

    End Sub

    ''' <summary>
    ''' Enter is not handled here; it goes to the KeyPress handler below.
    ''' </summary>
    Private Sub TxtMoneda13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda13.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox12.Focus()
                e.Handled = True
            Case Keys.Down
                cmdaceptar.Focus()
                e.Handled = True

        End Select
    End Sub
    Private Sub cmdCancelaar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelaar.Click
        Call Mensaje("Registro no fue actualizado", WinPopup1)
        TextBox12.Text = ""
        TxtMoneda13.Text = ""
        Panel4.Visible = False
    End Sub

    ''' <summary>
    ''' Enter moves focus on to the 'from' instalment box. The key is not marked handled, so the
    ''' control still receives it.
    ''' </summary>
    Private Sub TxtMoneda13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda13.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda16.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads every value it needs from the order panel before clearing those fields, so clearing
    ''' must stay after the reads.
    ''' </summary>
    Private Sub cmdaceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdaceptar.Click
        TxtMoneda5.Text = TxtMoneda13.Text
        NROORDEN = TextBox12.Text
        NROCUOTA = TxtMoneda16.Text
        HASTANROCUOTA = TxtMoneda17.Text
        ' Looks up the provider code for the number typed in TextBox13; ISNULL turns a NULL code
        ' into 0.
        CODPROVEEDOR = objFuncion.ExecuteScalar("SELECT ISNULL(CODPROVEEDOR, 0) AS CODPROVEEDOR FROM PROVEEDOR WHERE NUMPROVEEDOR = '" & Replace(TextBox13.Text.Trim, "'", "''") & "' ")

        ' Keeps the order balance left after this payment; a payment equal to or above the order
        ' total gives 0. Example: total 1500.6 and payment 1000 give Math.Round(500.6) = 501.
        If CDbl(TxtMoneda12.TxtMonedaBase) > CDbl(TxtMoneda13.TxtMonedaBase) Then
            SALDO_ORDEN = CStr(Math.Round(TxtMoneda12.TxtMonedaBase - TxtMoneda13.TxtMonedaBase))
        Else
            SALDO_ORDEN = 0
        End If
        ' Reads the first row of dtOrdenCompra, so that table must hold at least one row when
        ' Accept is pressed.
        Dim CUOTAMAYOR As Decimal = dtOrdenCompra.Rows(0).Item("CUOTAMAYOR")
        ' Builds the movement description. Example: order 45, instalments 2 to 5 and CUOTAMAYOR 6
        ' give "ORD.COMPRA Nº 45 CUOTA 2 HASTA 5/6  " followed by Label43's text.
        TextBox5.Text = "ORD.COMPRA Nº " & TextBox12.Text & " CUOTA " & NROCUOTA & " HASTA " & HASTANROCUOTA & "/" & CUOTAMAYOR & "  " & Label43.Text & " "
        TextBox5.Focus()

        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda13.Text = ""
        TextBox12.Text = ""
        TextBox13.Text = ""
        Panel4.Visible = False
    End Sub

    ''' <summary>
    ''' The code lookup runs on every validation, but DatosSeguro is only called when the box is not
    ''' empty. It receives the stored code, the date from Fecha1 and the client code held in
    ''' TextBox2.Tag.
    ''' </summary>
    Private Sub TextBox14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated
        TextBox14.Tag = objFuncion.ExecuteScalar("SELECT ISNULL(CODSEGURO, 0) AS CODSEGURO FROM SEGURO WHERE NUMSEGURO = '" & Replace(TextBox14.Text.Trim, "'", "''") & "' ")
        If TextBox14.Text <> "" Then Call DatosSeguro(CLng(TextBox14.Tag), Fecha1.FechaCadena, CStr(TextBox2.Tag))
    End Sub
    ''' <summary>
    ''' Same pattern as the insurance box, but DatosEvento gets only the event code and the client
    ''' code.
    ''' </summary>
    Private Sub TextBox15_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.Validated
        TextBox15.Tag = objFuncion.ExecuteScalar("SELECT ISNULL(CODEVENTO, 0) AS CODEVENTO FROM EVENTOSOCIAL WHERE NUMEVENTO = '" & Replace(TextBox15.Text.Trim, "'", "''") & "' ")
        If TextBox15.Text <> "" Then Call DatosEvento(CLng(TextBox15.Tag), CStr(TextBox2.Tag))
    End Sub


    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                cmdaceptar.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda14.Focus()
                e.Handled = True

        End Select
    End Sub
    Private Sub TextBox15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox15.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                cmdaceptar.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda15.Focus()
                e.Handled = True

        End Select
    End Sub


    ''' <summary>
    ''' Accepts only digits, backspace, Enter and '*'. Any other key sets KeyAscii to 0, and the
    ''' final line marks it handled so it is never typed.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim sInValidChars As String
        sInValidChars = "0123456789" & Chr(8) & Chr(13) & "*"

        If InStr(sInValidChars, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda14.Focus()
            End If
            ' '*' (code 42) opens a search over this client's insurance collections. The key is
            ' then zeroed so the asterisk does not appear in the box.
            If KeyAscii = 42 Then
                Dim CODCLIENTE As String = TextBox2.Tag
                Call Buscar_Tabla("SEGUROCOBRO PS INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE INNER JOIN SEGURO S ON PS.CODSEGURO = S.CODSEGURO", "RTRIM(S.DESSEGURO)", "PS.CODSEGURO", "S.NUMSEGURO", "Buscar Seguro", "PS.CODCLIENTE = " & CODCLIENTE & " AND PS.CODEMPRESA = ", "", "", " CONVERT(VARCHAR, FECENT, 103)", "FECHAENTRADA", "", "", "", "", "", "", "")
                ' Buscar_Tabla returns its choice through the shared Campo_* variables. A key of 0
                ' leaves the box unchanged.
                If Campo_clave_tablas <> 0 Then
                    TextBox14.Tag = Campo_clave_tablas
                    TextBox14.Text = Campo_numero_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Same key filter as the insurance box, with Enter moving to the event amount instead.
    ''' </summary>
    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim sInValidChars As String
        sInValidChars = "0123456789" & Chr(8) & Chr(13) & "*"

        If InStr(sInValidChars, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda15.Focus()
            End If
            If KeyAscii = 42 Then
                Dim CODCLIENTE As String = TextBox2.Tag
                ' The event search also requires PS.SALDO > 0, so only events with an outstanding
                ' balance are listed.
                Call Buscar_Tabla("EVENTOSOCIALCOBRO PS INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE INNER JOIN EVENTOSOCIAL E ON PS.CODEVENTO = E.CODEVENTO", "RTRIM(CAST(E.DESEVENTO AS VARCHAR)) + '/ Nº  ' + (CAST(PS.NUMERO AS VARCHAR))", "PS.CODEVENTO", "PS.NUMERO", "Buscar Evento Social", "PS.CODCLIENTE = " & CODCLIENTE & " AND PS.SALDO > 0 AND PS.CODEMPRESA = ", "", "", " CONVERT(VARCHAR, FECHAMOVIMIENTO, 103)", "FECHAMOVIMIENTO", "E.NUMEVENTO", "Numero Evento", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox15.Tag = Campo_clave_tablas
                    ' Unlike the insurance search, the box shows Campo2_clave, while
                    ' Campo_numero_tablas goes to NUMEROEVENTO.
                    TextBox15.Text = Campo2_clave
                    NUMEROEVENTO = Campo_numero_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Bound through Handles to cmdaceptarSeguro. The insurance code is looked up again from the
    ''' typed number rather than taken from TextBox14.Tag.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdaceptarSeguro.Click
        TxtMoneda5.Text = TxtMoneda14.Text
        CODSEGURO = objFuncion.ExecuteScalar("SELECT ISNULL(CODSEGURO, 0) AS CODSEGURO FROM SEGURO WHERE NUMSEGURO = '" & Replace(TextBox14.Text.Trim, "'", "''") & "' ")
        ' Overwrites NUMEROEVENTO with TextBox16's text on every insurance accept.
        NUMEROEVENTO = TextBox16.Text
        TxtMoneda14.Text = ""
        TextBox14.Text = ""
        TextBox5.Focus()
        Panel5.Visible = False
    End Sub

    ''' <summary>
    ''' Bound to cmdaceptarEvento. The event code comes from TextBox15.Tag, which the Validated
    ''' lookup or the '*' search set.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdaceptarEvento.Click
        TxtMoneda5.Text = TxtMoneda15.Text
        CODEVENTO = TextBox15.Tag
        ' Replaces any number the '*' search stored in NUMEROEVENTO with TextBox16's text.
        NUMEROEVENTO = TextBox16.Text
        TextBox5.Focus()
        TxtMoneda15.Text = ""
        TextBox15.Text = ""
        Panel6.Visible = False
    End Sub

    ''' <summary>
    ''' Cancel for the insurance panel: only the popup message, clearing and hiding happen. No
    ''' shared variable is changed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelarSeguro.Click
        Call Mensaje("Registro no fue actualizado", WinPopup1)
        TextBox14.Text = ""
        TxtMoneda14.Text = ""
        Panel5.Visible = False
    End Sub

    ''' <summary>
    ''' Cancel for the event panel, mirroring the insurance cancel.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelarEvento.Click
        Call Mensaje("Registro no fue actualizado", WinPopup1)
        TextBox15.Text = ""
        TxtMoneda15.Text = ""
        Panel6.Visible = False
    End Sub

    Private Sub TxtMoneda14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda14.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox14.Focus()
                e.Handled = True
            Case Keys.Down
                cmdaceptar.Focus()
                e.Handled = True

        End Select
    End Sub
    Private Sub TxtMoneda15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda15.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox15.Focus()
                e.Handled = True
            Case Keys.Down
                cmdaceptar.Focus()
                e.Handled = True

        End Select
    End Sub

    ''' <summary>
    ''' Enter moves to the insurance Accept button, so Enter then Enter completes the panel.
    ''' </summary>
    Private Sub TxtMoneda14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda14.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdaceptarSeguro.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the event Accept button.
    ''' </summary>
    Private Sub TxtMoneda15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda15.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdaceptarEvento.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Switches the form to Panel3, hides Panels 0 to 2 and refreshes its grid through
    ''' MostrarDataGrid before returning focus to the button.
    ''' </summary>
    Private Sub cmdCheque_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCheque.Click
        Panel3.Visible = True
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False
        Call MostrarDataGrid()
        cmdCheque.Focus()
    End Sub

    ''' <summary>
    ''' Enter on the 'to' instalment box moves to the order Accept button, ending the Enter chain
    ''' that runs TxtMoneda13 → TxtMoneda16 → TxtMoneda17 → cmdaceptar.
    ''' </summary>
    Private Sub TxtMoneda17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda17.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdaceptar.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda17.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TxtMoneda16.Focus()
                e.Handled = True
            Case Keys.Down
                cmdaceptar.Focus()
                e.Handled = True

        End Select
    End Sub

    ''' <summary>
    ''' Both instalment boxes check the same range, so the warning appears whichever one is edited
    ''' last. Example: from 4 and to 2 fails here and returns focus to the 'to' box. Equal values
    ''' pass.
    ''' </summary>
    Private Sub TxtMoneda17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda17.Validated
        If CDec(TxtMoneda17.Text.Trim) < CDec(TxtMoneda16.Text.Trim) Then
            Call Mensaje("La cuota 'Hasta' debe ser mayor al 'Desde' ", WinPopup1)
            TxtMoneda17.Focus()
        End If
    End Sub

    Private Sub TxtMoneda16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda16.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TxtMoneda13.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda17.Focus()
                e.Handled = True

        End Select
    End Sub

    Private Sub TxtMoneda16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda16.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda17.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror check for the 'from' box. Example: from 6 with to 5 shows the message and refocuses
    ''' TxtMoneda16.
    ''' </summary>
    Private Sub TxtMoneda16_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda16.Validated
        If CDec(TxtMoneda16.Text.Trim) > CDec(TxtMoneda17.Text.Trim) Then
            Call Mensaje("La cuota 'Desde' debe ser menor al 'Hasta' ", WinPopup1)
            TxtMoneda16.Focus()
        End If
    End Sub

    Private Sub TxtMoneda17_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda17.TextChanged

    End Sub
End Class
End Namespace
