' Shows a personal loan's installment schedule, with late charges computed at display time, and
' lets the user find the loan by client, request or loan number. Validating each of the three
' lookup boxes turns the typed number into a code stored in that box's Tag. TextBox6.Tag, the loan
' code, is what CargarDetalle reads, while the Cuotas and Pagos buttons only require TextBox6 to
' hold text. Pressing asterisk in the client or request box opens a search whose chosen key comes
' back through Campo_clave_tablas and related fields. CargarDetalle fills dtDetalle, whose columns
' MakeTableDetalle lays out, and binds it to dgDetalle.
Namespace Prestamos
Partial Public Class ConsultaPrestamosPersonales
    Inherits System.Windows.Forms.Form


#Region "BOTONES"

    Private Sub cmdCuotas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCuotas.Click
        ' Runs only when a loan number is typed; the caption tells which of the two views
        ' currently fills dgDetalle.
        If TextBox6.Text <> "" Then
            dgDetalle.CaptionText = "Detalle de Cuotas"
            Call CargarDetalle()
        End If
    End Sub

    Private Sub cmdPagos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPagos.Click
        ' Same guard as cmdCuotas_Click, but the grid is filled through CargarCobro.
        If TextBox6.Text <> "" Then
            dgDetalle.CaptionText = "Detalle de Pagos"
            Call CargarCobro()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        ' After clearing, the cursor returns to the client number box.
        Call Limpiar()
        TextBox3.Focus()
    End Sub

    ''' <summary>
    ''' Builds one grid row per installment of the loan whose code is in TextBox6.Tag. Each amount
    ''' is formatted by passing it to a TxtMoneda control's TextoSQL and reading Text back, so those
    ''' controls' Text is overwritten at every step. For unpaid installments past the grace period,
    ''' it computes mora and punitorio from the days elapsed since the due date.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim Amortizacion, Cmod, Morac As Decimal
        Dim i, dMor As Integer
        Dim Pun, Puni As Decimal
        Dim dt As New DataTable
        ' dMor is the company's grace-day count; lateness must exceed it strictly before any
        ' charge applies.
        dMor = funcion.Validar_Tabla("DIASDEGRACIA", "PRESTAMOCONFIGURACION", "CODEMPRESA = " & EmpCodigo & "--", "", "")
        ' PORMORATORIO is read as a percentage with null treated as 0; for example, 3 becomes
        ' 0.03. A zero rate yields no charges, since both formulas multiply by Pun.
        Pun = Val(funcion.Descripcion_Tabla("ISNULL(PORMORATORIO, 0)", "PRESTAMOCABECERA", "CODPRESTAMO", Val(TextBox6.Tag), EmpCodigo))
        If Pun > 0 Then Pun = Pun / 100
        dt = SentPrestamo.DsRecorrerDetalle(Val(TextBox6.Tag))
        ' Rows are cleared so that index i of the source table matches the dtDetalle row just
        ' added; the Rows(i) lookups below depend on it.
        dtDetalle.Rows.Clear()
        Try
            For i = 0 To dt.Rows.Count - 1
                newRow1 = dtDetalle.NewRow
                newRow1("LIN") = dt.Rows(i)("LIN")
                dtDetalle.Rows.Add(newRow1)
                dtDetalle.Rows(i)("VENCIMIENTO") = dt.Rows(i)("VENCIMIENTO")
                TxtMoneda7.TextoSQL(dt.Rows(i)("AMORTIZACION"))
                dtDetalle.Rows(i)("AMORTIZACION") = TxtMoneda7.Text
                TxtMoneda8.TextoSQL(dt.Rows(i)("INTERES"))
                dtDetalle.Rows(i)("INTERES") = TxtMoneda8.Text
                TxtMoneda27.TextoSQL(dt.Rows(i)("SEGURO"))
                dtDetalle.Rows(i)("SEGURO") = TxtMoneda27.Text
                TxtMoneda9.TextoSQL(dt.Rows(i)("CUOTA"))
                dtDetalle.Rows(i)("CUOTA") = TxtMoneda9.Text
                ' Amortizacion and Cmod are read back from the formatted string columns, so the
                ' text TextoSQL produces must convert back to Decimal under the current culture.
                Amortizacion = dtDetalle.Rows(i)("AMORTIZACION")
                Cmod = dtDetalle.Rows(i)("CUOTA")
                TxtMoneda7.TextoSQL(dt.Rows(i)("SALDOAMORTI"))
                dtDetalle.Rows(i)("SALDOAMORTI") = TxtMoneda7.Text
                TxtMoneda8.TextoSQL(dt.Rows(i)("SALDOINTERES"))
                dtDetalle.Rows(i)("SALDOINTERES") = TxtMoneda8.Text
                TxtMoneda9.TextoSQL(dt.Rows(i)("SALDOCUOTA"))
                dtDetalle.Rows(i)("SALDOCUOTA") = TxtMoneda9.Text
                ' MORA is assigned to Text first and then reformatted from that text, unlike the
                ' other columns, which go straight to TextoSQL.
                TxtMoneda7.Text = dt.Rows(i)("MORA")
                TxtMoneda7.TextoSQL(TxtMoneda7.Text)
                dtDetalle.Rows(i)("MORA") = TxtMoneda7.Text
                TxtMoneda8.TextoSQL(dt.Rows(i)("MORACOBRADA"))
                dtDetalle.Rows(i)("MORACOBRADA") = TxtMoneda8.Text
                TxtMoneda22.TextoSQL(dt.Rows(i)("PUNITORIO"))
                dtDetalle.Rows(i)("PUNITORIO") = TxtMoneda22.Text
                TxtMoneda23.TextoSQL(dt.Rows(i)("PUNITORIOCOBRADO"))
                dtDetalle.Rows(i)("PUNITORIOCOBRADO") = TxtMoneda23.Text

                ' By default TOTALMORA is what was already collected, mora plus punitorio; for
                ' unpaid installments past grace it is overwritten below with the amounts still
                ' owed.
                TxtMoneda24.TextoSQL(CDec(TxtMoneda8.Text) + CDec(TxtMoneda23.Text))
                dtDetalle.Rows(i)("TOTALMORA") = TxtMoneda24.Text

                ' There are three cases: a balance of zero or less shows "---", an unpaid
                ' installment within grace shows "0", and an unpaid installment past grace gets
                ' computed charges.
                If CDec(dt.Rows(i)("SALDOCUOTA")) > 0 Then

                    ' Days are whole days from the due date to now; a future due date gives a
                    ' negative count, which never exceeds a non-negative grace.
                    Dim Diasmora As TimeSpan = DateTime.Now.Subtract(CDate(dt.Rows(i)("VENCIMIENTO")))
                    Dim dias As Integer = Diasmora.Days

                    ' Once past grace, the whole delay is charged, not just the days beyond grace:
                    ' with dMor at 5, five days late charges nothing and six days late charges for
                    ' six.
                    If dias > dMor Then
                        ' Mora spreads the monthly rate over 30 days on the amortization: 1000 ×
                        ' 0.03 / 30 × 60 days = 60.
                        Morac = Math.Round((Amortizacion * Pun) / 30 * dias, canDecimales)
                        ' Punitorio applies half the rate to the full installment and is computed
                        ' in Double: 1200 × 0.015 / 30 × 60 days = 36, then rounded to
                        ' canDecimales.
                        Puni = Math.Round(CDec((Convert.ToDouble(Cmod) * (Convert.ToDouble(Pun) * 0.5) / 30) * dias), canDecimales)

                        ' The calculated columns show the full accrued charge less what was
                        ' collected, so they go negative when more was collected than accrued.
                        TxtMoneda9.TextoSQL(Morac - CDec(dt.Rows(i)("MORACOBRADA")))
                        TxtMoneda22.TextoSQL(Puni - CDec(dt.Rows(i)("PUNITORIOCOBRADO")))
                        TxtMoneda24.TextoSQL(CDec(TxtMoneda9.Text) + CDec(TxtMoneda22.Text))

                        dtDetalle.Rows(i)("MORACALCULADA") = TxtMoneda9.Text
                        dtDetalle.Rows(i)("PUNITORIOCALCULADO") = TxtMoneda22.Text
                        dtDetalle.Rows(i)("TOTALMORA") = TxtMoneda24.Text

                        ' This adds the full interest and penalty, less the mora and penalty already
                        ' collected, to the unpaid balance. For example, 90 + 54 - 20 - 10 + 500 = 614.
                        TxtMoneda9.TextoSQL(Morac + Puni - CDec(dt.Rows(i)("MORACOBRADA")) - CDec(dt.Rows(i)("PUNITORIOCOBRADO")) + CDec(dt.Rows(i)("SALDOCUOTA")))
                        dtDetalle.Rows(i)("SALDOACOBRAR") = TxtMoneda9.Text
                    Else
                        ' Within grace, the calculated charges are zero and the amount to collect
                        ' is just the installment balance; TOTALMORA keeps the collected total set
                        ' earlier.
                        dtDetalle.Rows(i)("MORACALCULADA") = "0"
                        dtDetalle.Rows(i)("PUNITORIOCALCULADO") = "0"
                        TxtMoneda9.TextoSQL(dt.Rows(i)("SALDOCUOTA"))
                        dtDetalle.Rows(i)("SALDOACOBRAR") = TxtMoneda9.Text
                    End If
                Else
                    ' Settled installments mark the calculated columns with "---", which the
                    ' String column type accepts.
                    dtDetalle.Rows(i)("MORACALCULADA") = "---"
                    dtDetalle.Rows(i)("PUNITORIOCALCULADO") = "---"
                    TxtMoneda9.TextoSQL(dt.Rows(i)("SALDOCUOTA"))
                    dtDetalle.Rows(i)("SALDOACOBRAR") = TxtMoneda9.Text
                End If

            Next
            ' Styles are built before binding; an empty result clears the styles and the source so
            ' no stale rows remain.
            Call MakeStyleDetalle()
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                ' The current cell moves to the first column of the last installment.
                Dim ultimaFila As Integer = dtDetalle.Rows.Count - 1, currentcell As System.Windows.Forms.DataGridCell
                currentcell = New System.Windows.Forms.DataGridCell(ultimaFila, 0)
                dgDetalle.CurrentCell = currentcell
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        Catch ex As Exception
            ' An exception in any row ends the loop and skips the binding step; the message shows
            ' the full exception text.
            MsgBox(ex.ToString)
        Finally
            ' dt is disposed and focus returns to the loan box whether or not loading succeeded.
            dt.Dispose()
            TextBox6.Focus()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Accepts only digits, Backspace, Enter and asterisk, swallowing any other key by zeroing
    ''' iKeyAscii and setting Handled. Enter passes through after moving focus to the Cuotas button,
    ''' while asterisk opens the request search and is always swallowed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim iKeyAscii As Short
        Dim sKeys As String

        iKeyAscii = Asc(e.KeyChar)
        sKeys = "0123456789" & Chr(8) & Chr(13) & Chr(42)

        If InStr(sKeys, Chr(iKeyAscii)) = 0 Then
            iKeyAscii = 0
        Else
            If iKeyAscii = 13 Then 'Verifica si se presiono ENTER
                cmdCuotas.Focus()
            End If
            If iKeyAscii = 42 Then 'Verifica si se presiono asterisko (*)

                ' With a client chosen, the search is limited to that client's requests, using the
                ' code in TextBox3.Tag, and shows the request date. Otherwise it lists all
                ' requests with client name, DNI and request date columns.
                If TextBox3.Text.Trim <> "" Then
                    Buscar_Tabla("PRESTAMOSOLICITUD PS INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE", "CONVERT(VARCHAR(10), PS.FECHASOLICITUD,103)", _
                                 "PS.CODSOLICITUD", "CONVERT(VARCHAR(18), PS.NUMSOLICITUD)", "Buscar Solicitud de Préstamo", _
                                 "PS.ELIMINADO = 0 AND PS.CODCLIENTE = " & Val(TextBox3.Tag) & " AND PS.CODEMPRESA = ", _
                                 "", "", "", "", "", "", "", "", "", "", "")
                Else
                    Buscar_Tabla("PRESTAMOSOLICITUD PS INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE", "RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)", _
                                 "PS.CODSOLICITUD", "CONVERT(VARCHAR(18), PS.NUMSOLICITUD)", "Buscar Solicitud de Préstamo", "PS.ELIMINADO = 0 AND PS.CODEMPRESA = ", "", "", "CL.NUMCLIENTE", _
                                 "DNI", "CONVERT(VARCHAR(10), PS.FECHASOLICITUD,103)", "Solicitado", "", "", "", "", "")
                End If

                ' A Campo_clave_tablas of zero means nothing was chosen, so the box keeps its
                ' current value.
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                End If
                iKeyAscii = 0
            End If
        End If

        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Follows the same scheme as TextBox1_KeyPress, but allowed keys are checked against
    ''' StringCadena. Enter moves to the loan box, and asterisk opens the client search, which also
    ''' fills the name label.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim iKeyAscii As Short
        Dim sKeys As String

        iKeyAscii = Asc(e.KeyChar)
        sKeys = "0123456789" & Chr(8) & Chr(13) & Chr(42)

        If InStr(StringCadena, Chr(iKeyAscii)) = 0 Then
            iKeyAscii = 0
        Else
            If iKeyAscii = 13 Then 'Verifica si se presiono ENTER
                TextBox6.Focus()
            End If
            If iKeyAscii = 42 Then 'Verifica si se presiono asterisko (*)
                Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "CODCLIENTE", _
                             "NUMCLIENTE", "Buscar Socio", "ELIMINADO = 0 AND CODEMPRESA = ", "", "", "RUC", "RUC", "FECHAINGRESO", "Fecha de Ingreso", _
                             "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                iKeyAscii = 0
            End If
        End If

        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The three KeyDown handlers form a cycle: Down goes client → loan → request → client and Up
    ''' reverses it. Setting Handled keeps the arrow key from reaching the box.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Dim ua As System.Windows.Forms.Keys
        ua = e.KeyCode
        Select Case ua
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Dim ua As System.Windows.Forms.Keys
        ua = e.KeyCode
        Select Case ua
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Dim ua As System.Windows.Forms.Keys
        ua = e.KeyCode
        Select Case ua
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Resolves the typed loan number to its code in Tag, doubling any quotes inside the SQL
    ''' literal, then validates it. An empty loan with an empty client clears everything, an empty
    ''' loan alone keeps the client and clears the loan data, and otherwise the loan is loaded from
    ''' its code.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim lbl As New Label
        TextBox6.Tag = funcion.ExecuteScalar("select isnull(CODPRESTAMO, 0) from PRESTAMOCABECERA where NUMPRESTAMO = '" & Replace(TextBox6.Text.Trim, "'", "''") & "'")
        Dim resultado As String = funcion.validacion_codigo_tabla_dependiente(cmdCuotas, TextBox6, lbl, "CODPRESTAMO", "PRESTAMOCABECERA", "FECHAENTREGA", "ELIMINADO = 0 AND NUMPRESTAMO", EmpCodigo)
        Mensaje(resultado, Nothing)
        If TextBox6.Text.Trim = "" And TextBox3.Text.Trim = "" Then
            Call Limpiar()
        ElseIf TextBox6.Text.Trim = "" Then
            Call LimpiarDatos()
        Else
            Call AsignarDataBindsBuscar(Val(TextBox6.Tag))
        End If
    End Sub

    ''' <summary>
    ''' A request number is mapped to its loan through CODSOLICITUD, and then to the loan number
    ''' shown in TextBox6. A loan code of 0 means the request has no loan, so the form is cleared.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim lbl As New Label
        Dim resultado As String = funcion.validacion_codigo_tabla_dependiente(cmdCuotas, TextBox1, lbl, "CODSOLICITUD", _
                                    "PRESTAMOSOLICITUD", "FECHASOLICITUD", "ELIMINADO = 0 AND NUMSOLICITUD", EmpCodigo)
        Mensaje(resultado, Nothing)
        If TextBox1.Text <> "" Then
            TextBox6.Tag = funcion.Validar_Tabla("CODPRESTAMO", "PRESTAMOCABECERA", "CODSOLICITUD", Val(TextBox1.Tag), EmpCodigo)
            TextBox6.Text = CStr(funcion.Validar_Tabla("NUMPRESTAMO", "PRESTAMOCABECERA", "CODPRESTAMO", Val(TextBox6.Tag), EmpCodigo))
            If Val(TextBox6.Tag) = 0 Then
                Mensaje("La solicitud ingresada no pertenece a un Préstamo", Nothing)
                Call Limpiar()
            Else
                Call AsignarDataBindsBuscar(Val(TextBox6.Tag))
            End If
        End If
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' Validates the client number and writes the client's full name into Label7.
        Dim resultado As String = funcion.validacion_codigo_tabla_dependiente(cmdCuotas, TextBox3, Label7, "CODCLIENTE", "PRESTAMOCLIENTE", _
                           "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ELIMINADO = 0 AND NUMCLIENTE", EmpCodigo)
        Mensaje(resultado, Nothing)
    End Sub

    Private Sub MakeTableDetalle()
        ' Creates a fresh dtDetalle, replacing any previous one. LIN is Int64 and every other
        ' column is String, so amounts are stored as formatted text and markers like "---" fit.
        ' CargarDetalle fills every column except COMPROBANTE and INGRESO.
        dtDetalle = New System.Data.DataTable("dtDetalle")
        dtDetalle.Clear()
        Dim LIN1 As New System.Data.DataColumn("LIN", GetType(System.Int64))
        Dim COMPROBANTE As New System.Data.DataColumn("COMPROBANTE", GetType(System.String))
        Dim INGRESO As New System.Data.DataColumn("INGRESO", GetType(System.String))
        Dim VENCIMIENTO As New System.Data.DataColumn("VENCIMIENTO", GetType(System.String))
        Dim AMORTIZACION As New System.Data.DataColumn("AMORTIZACION", GetType(System.String))
        Dim INTERES As New System.Data.DataColumn("INTERES", GetType(System.String))
        Dim SEGURO As New System.Data.DataColumn("SEGURO", GetType(System.String))
        Dim CUOTA As New System.Data.DataColumn("CUOTA", GetType(System.String))
        Dim MORA As New System.Data.DataColumn("MORA", GetType(System.String))
        Dim SALDOAMORTI As New System.Data.DataColumn("SALDOAMORTI", GetType(System.String))
        Dim SALDOINTERES As New System.Data.DataColumn("SALDOINTERES", GetType(System.String))
        Dim SALDOCUOTA As New System.Data.DataColumn("SALDOCUOTA", GetType(System.String))
        Dim MORACOBRADA As New System.Data.DataColumn("MORACOBRADA", GetType(System.String))
        Dim MORACALCULADA As New System.Data.DataColumn("MORACALCULADA", GetType(System.String))
        Dim PUNITORIO As New System.Data.DataColumn("PUNITORIO", GetType(System.String))
        Dim PUNITORIOCOBRADO As New System.Data.DataColumn("PUNITORIOCOBRADO", GetType(System.String))
        Dim PUNITORIOCALCULADO As New System.Data.DataColumn("PUNITORIOCALCULADO", GetType(System.String))
        Dim TOTALMORA As New System.Data.DataColumn("TOTALMORA", GetType(System.String))
        Dim SALDOACOBRAR As New System.Data.DataColumn("SALDOACOBRAR", GetType(System.String))
        dtDetalle.Columns.Add(LIN1)
        dtDetalle.Columns.Add(COMPROBANTE)
        dtDetalle.Columns.Add(INGRESO)
        dtDetalle.Columns.Add(VENCIMIENTO)
        dtDetalle.Columns.Add(AMORTIZACION)
        dtDetalle.Columns.Add(INTERES)
        dtDetalle.Columns.Add(SEGURO)
        dtDetalle.Columns.Add(CUOTA)
        dtDetalle.Columns.Add(MORA)
        dtDetalle.Columns.Add(SALDOAMORTI)
        dtDetalle.Columns.Add(SALDOINTERES)
        dtDetalle.Columns.Add(SALDOCUOTA)
        dtDetalle.Columns.Add(MORACOBRADA)
        dtDetalle.Columns.Add(MORACALCULADA)
        ' Columns are added in a different order than they are declared: SALDOACOBRAR comes before
        ' PUNITORIO, and TOTALMORA before PUNITORIOCALCULADO. The order added here is the table's
        ' column order.
        dtDetalle.Columns.Add(SALDOACOBRAR)
        dtDetalle.Columns.Add(PUNITORIO)
        dtDetalle.Columns.Add(PUNITORIOCOBRADO)
        dtDetalle.Columns.Add(TOTALMORA)
        dtDetalle.Columns.Add(PUNITORIOCALCULADO)
    End Sub

End Class
End Namespace
