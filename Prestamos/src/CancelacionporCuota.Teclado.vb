' Handles keyboard entry and field validation for the form. KeyPress handlers drop any character
' not found in StringCadena, move focus on Enter, and on '*' show a date field's message. KeyDown
' handlers step focus between fields on the Up and Down arrows. Validated handlers resolve each
' typed code through funcion.validacion_codigo_tabla_dependiente, which fills a description label,
' and pass its result to Mensaje. They then cascade: branch and voucher type give the next voucher
' number, association scopes the member, member scopes the loan, and the loan loads or clears the
' loan data.
Namespace Prestamos
Partial Public Class CancelacionporCuota
    Inherits System.Windows.Forms.Form

#Region "LOAD"

    ''' <summary>
    ''' Keeps a keystroke only if its character occurs in StringCadena; otherwise KeyAscii becomes 0
    ''' and Handled = True stops the box from receiving it. Because this filter runs first, Enter
    ''' (13) moves focus only if StringCadena contains the carriage return. The other KeyPress
    ''' handlers follow the same pattern and differ only in the next field.
    ''' </summary>
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TxtMoneda7.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TxtMoneda8.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter jumps from TxtMoneda8 straight to TextBox4, so Enter never leads into
            ' TxtMoneda9 to TxtMoneda11.
            If KeyAscii = 13 Then TextBox4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter walks TxtMoneda9, TxtMoneda10 and TxtMoneda11, and then leaves for TextBox4.
    ''' </summary>
    Private Sub TxtMoneda9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda9.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TxtMoneda10.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TxtMoneda11.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda11.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox3.Focus()
            ' 42 is the '*' key, and it shows the date control's own Mensaje text. KeyAscii stays
            ' non-zero here, so the '*' still reaches the control after the message.
            If KeyAscii = 42 Then Mensaje(Fecha1.Mensaje, Nothing)
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter from Fecha2 goes to Fecha4, the same step the Down arrow takes.
            If KeyAscii = 13 Then Fecha4.Focus()
            If KeyAscii = 42 Then Mensaje(Fecha2.Mensaje, Nothing)
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter from the last date field moves on to TxtMoneda1, as the Down arrow does.
            If KeyAscii = 13 Then TxtMoneda1.Focus()
            If KeyAscii = 42 Then Mensaje(Fecha4.Mensaje, Nothing)
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The arrow keys step through a fixed order: TextBox6, TextBox1, TextBox2, Fecha1, TextBox3,
    ''' TextBox7, TextBox8, Fecha2, Fecha4, TxtMoneda1. Setting Handled keeps the arrow from also
    ''' acting inside the field being left.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus() : e.Handled = True
            Case Keys.Down
                TextBox2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus() : e.Handled = True
            Case Keys.Down
                Fecha1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus() : e.Handled = True
            Case Keys.Down
                TextBox7.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down from TextBox4 reaches TextBox6, and Down from TextBox6 returns to TextBox1, so the
    ''' arrow order wraps around.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda8.Focus() : e.Handled = True
            Case Keys.Down
                TextBox6.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' TextBox5 lies between Fecha2 and TxtMoneda4. Down from Fecha2 goes to Fecha4 instead, so the
    ''' arrows reach TextBox5 only as Up from TxtMoneda4.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda4.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus() : e.Handled = True
            Case Keys.Down
                TextBox1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus() : e.Handled = True
            Case Keys.Down
                TextBox8.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus() : e.Handled = True
            Case Keys.Down
                Fecha2.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down from TxtMoneda1 goes to TxtMoneda18, and Up from TxtMoneda3 goes to TxtMoneda20,
    ''' outside the TxtMoneda1 to TxtMoneda11 run.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda18.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda20.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda5.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda6.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda5.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda7.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda6.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda8.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up from TxtMoneda8 returns to Fecha4 and Down leaves for TextBox4. No handler here moves
    ''' Down into TxtMoneda9.
    ''' </summary>
    Private Sub TxtMoneda8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha4.Focus() : e.Handled = True
            Case Keys.Down
                TextBox4.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda8.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda10.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda9.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda11.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda10.Focus() : e.Handled = True
            Case Keys.Down
                TextBox4.Focus() : e.Handled = True
        End Select
    End Sub


    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus() : e.Handled = True
            Case Keys.Down
                TextBox3.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus() : e.Handled = True
            Case Keys.Down
                Fecha4.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus() : e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus() : e.Handled = True
        End Select
    End Sub


    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        'Validacion del Tipo de Comprobante
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label4, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo), Nothing)
        ' Tag holds the resolved voucher type code, and 0 means the typed code was not found. In
        ' that case no number is proposed and the Else branch only clears it.
        If TextBox1.Tag <> 0 Then
            ' nomImpresora is cleared on every outcome of this validation.
            nomImpresora = ""
            Try
                ' Reads the last used number (ULTIMO) from DETPC for this branch (TextBox6.Tag),
                ' voucher type and machine. The filter text ends with the IP column, and IpMaquina
                ' is passed as its value.
                If funcion.Validar_Tabla_cod_string("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox6.Tag & " AND CODCOMPROBANTE = " & TextBox1.Tag & " AND IP", IpMaquina, EmpCodigo) Then
                    TextBox2.Text = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & TextBox6.Tag & " AND CODCOMPROBANTE = " & TextBox1.Tag & " AND IP", IpMaquina, EmpCodigo)
                Else
                    TextBox2.Text = ""
                End If
                If TextBox2.Text <> "" Then
                    ' Proposes the next number. With ULTIMO 150 and RANGO2 200 the box shows 151;
                    ' with ULTIMO 200 it becomes 201, exceeds RANGO2 and is cleared.
                    TextBox2.Text = Val(TextBox2.Text) + 1
                    If Val(TextBox2.Text) > funcion.Validar_Tabla("RANGO2", "DETPC", "CODSUCURSAL = " & TextBox6.Tag & " AND CODCOMPROBANTE = " & TextBox1.Tag & " AND IP", IpMaquina, EmpCodigo) Then
                        TextBox2.Text = ""
                    End If
                End If
            Catch
                ' Any lookup error resets the voucher type, its label and the number, so a stale
                ' code cannot stay in place.
                Mensaje("A ocurrido un error con el último número de comprobante", Nothing)
                nomImpresora = ""
                TextBox1.Tag = 0 : TextBox1.Text = "" : Label4.Text = "" : TextBox2.Text = ""
                Exit Sub
            Finally
                ' Finally runs on every path, including after the Exit Sub in Catch, so an error
                ' shows this message as well. An empty number, whether from no DETPC row, an
                ' exhausted range or an error, resets the voucher type and sends focus back to
                ' TextBox1.
                If TextBox2.Text = "" Then
                    Mensaje("Este comprobante no tiene un rango de número asignado", Nothing)
                    nomImpresora = ""
                    TextBox1.Tag = 0 : TextBox1.Text = "" : Label4.Text = "" : TextBox2.Text = "" : TextBox1.Focus()
                End If
            End Try
        Else
            nomImpresora = ""
            TextBox2.Text = ""
            Exit Sub
        End If

    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        'Validacion del Código de Asociación
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label5, "CODASOCIACION", "ASOCIACION", "DESCRIPCION", "ELIMINADO = 0 AND NUMASOCIACION", EmpCodigo), Nothing)

        ' The later steps run only while cmdGrabar is still enabled after the lookup. If a member
        ' is already entered, it is looked up again under the newly chosen association,
        ' Val(TextBox3.Tag).
        If cmdGrabar.Enabled = True And TextBox7.Text.Trim <> "" Then
            Dim Cadena As String
            'Validacion del Código de Asociación Socio
            Cadena = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label18, "CODSOCIO", "ASOCIACIONSOCIOS", "RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ELIMINADO = 0 AND CODASOCIACION = " & Val(TextBox3.Tag) & " AND NUMSOCIO", EmpCodigo)

            ' An empty Label18 means the member is not found under this association. Member, loan
            ' number and loan data are then cleared together, so no loan from another association
            ' remains.
            If Label18.Text.Trim = "" Then
                TextBox7.Tag = "0"
                TextBox7.Text = ""
                Label18.Text = ""
                TextBox8.Tag = "0"
                TextBox8.Text = ""
                LimpiarDatosPrestamo()
            End If
        End If

    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        'Validacion del Código de Moneda
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox5, Label13, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo), Nothing)
        ' The later steps run only while cmdGrabar is enabled and a currency number was typed.
        If cmdGrabar.Enabled = True And TextBox5.Text.Trim <> "" Then
            ' Stores the CODMONEDA found for the typed NUMMONEDA in Tag, replacing whatever the
            ' validation left there.
            TextBox5.Tag = funcion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", RTrim(TextBox5.Text), EmpCodigo)
            ' A zero code does nothing further, so decimals and exchange rate keep their previous
            ' values.
            If Val(TextBox5.Tag) = 0 Then

            Else
                ' The decimal setup runs before the exchange rate lookup, for the currency just
                ' stored in TextBox5.Tag.
                DecimalMoneda()
                MonedaCotizacion()
            End If
        End If
    End Sub

    ''' <summary>
    ''' TextBox6.Tag feeds the DETPC lookup in TextBox1_Validated. The proposed number in TextBox2
    ''' is recomputed only when TextBox1 is validated again.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        'Validacion del Código de la Sucursal
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label16, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo), Nothing)
    End Sub

    ''' <summary>
    ''' The member lookup is scoped by Val(TextBox3.Tag), so an empty or unresolved association
    ''' gives 0 in the filter.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        'Validacion del Código de Asociación Socio
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label18, "CODSOCIO", "ASOCIACIONSOCIOS", "RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ELIMINADO = 0 AND CODASOCIACION = " & Val(TextBox3.Tag) & " AND NUMSOCIO", EmpCodigo), Nothing)

        ' Once the member changes, a loan number already typed is checked again against this
        ' member.
        If cmdGrabar.Enabled = True And TextBox8.Text.Trim <> "" Then
            Dim Cadena As String
            ' A throwaway label receives the lookup's description (FECHAENTREGA), and only its
            ' emptiness is used below.
            Dim Label2 As New System.Windows.Forms.Label
            'Validacion del Número de Prestamo
            Cadena = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label2, "CODPRESTAMO", "ASOCIACIONPRESTAMOCAB", "FECHAENTREGA", "ELIMINADO = 0 " & _
                            " AND SALDOCAPITAL > 0 " & _
                            " /*AND SALDOINTERES > 0*/ " & _
                            " AND CODSOCIO = " & Val(TextBox7.Tag) & " AND NUMPRESTAMO", EmpCodigo)

            ' An empty description means the loan does not belong to this member or has no capital
            ' left, so the loan and its data are cleared.
            If Label2.Text.Trim = "" Then
                TextBox8.Text = ""
                TextBox8.Tag = "0"
                LimpiarDatosPrestamo()
            End If
        End If
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        'Validacion del Número de Prestamo
        Dim Label2 As New System.Windows.Forms.Label
        ' The same filter is used as in the member check, and the SALDOINTERES and DESCUENTO
        ' conditions are inside an SQL comment. A loan qualifies only when it is not deleted, has
        ' SALDOCAPITAL above 0 and belongs to Val(TextBox7.Tag).
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label2, "CODPRESTAMO", "ASOCIACIONPRESTAMOCAB", "FECHAENTREGA", "ELIMINADO = 0 " & _
                                                            " AND SALDOCAPITAL > 0 " & _
                                                            " /*AND SALDOINTERES > 0 " & _
                                                            " AND ISNULL(DESCUENTO, 0) = 0*/ AND CODSOCIO = " & Val(TextBox7.Tag) & " AND NUMPRESTAMO", EmpCodigo), Nothing)

        ' While cmdGrabar is enabled, a typed loan loads its data by the code in TextBox8.Tag, and
        ' a blank box clears the loan data.
        If cmdGrabar.Enabled = True Then
            If TextBox8.Text.Trim <> "" Then
                datosPrestamo(Val(TextBox8.Tag))
            Else
                LimpiarDatosPrestamo()
            End If
        End If
    End Sub

#End Region
End Class
End Namespace
