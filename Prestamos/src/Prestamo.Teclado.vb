' Handles keyboard entry, field validation, loading of loan requests and the table of installments
' for the loan form. KeyPress handlers drop any character not in StringCadena, and Enter moves
' focus along an entry order that ends on cmdGrabar. KeyDown handlers use the Up and Down arrows
' to walk a fixed ring of fields. Validated handlers check the request number, the loan number and
' the dates, and recompute the interest rate when the installment amount is edited. DatosSolicitud
' fills the request fields from the database and then unbinds them, so the loaded values stay as
' plain, read-only text.
Namespace Prestamos
Partial Public Class Prestamo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every KeyPress handler below follows the same pattern: the typed character must occur in
    ''' StringCadena or it is swallowed through e.Handled. Enter is only tested in the accepted
    ''' branch, so Enter moves focus only while StringCadena contains that character.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter chain from this field: TextBox7, then TxtMoneda5, then TxtMoneda1, then
            ' TextBox4. TextBox7 is the only field whose Enter leads to TxtMoneda5.
            If KeyAscii = Keys.Enter Then
                TxtMoneda5.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The second Enter chain: Fecha2, Fecha3, TxtMoneda18, TxtMoneda2, TxtMoneda3, TxtMoneda4, and
    ''' finally cmdGrabar.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                Fecha3.Focus()
            End If
            ' Character code 42 redisplays the date control's own message without moving focus. It
            ' works only if StringCadena lets that character through.
            If KeyAscii = 42 Then
                Mensaje(Fecha2.Mensaje, Nothing)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TxtMoneda18.Focus()
            End If
            ' Same as in Fecha2: code 42 shows Fecha3.Mensaje while focus stays on Fecha3.
            If KeyAscii = 42 Then
                Mensaje(Fecha3.Mensaje, Nothing)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox4.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TxtMoneda3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TxtMoneda4.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' This is the end of the Enter chain, so pressing Enter here leaves the save button
            ' focused.
            If KeyAscii = Keys.Enter Then
                cmdGrabar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TxtMoneda1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda18.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TxtMoneda2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The arrow handlers form a ring. Down goes TextBox1, TextBox2, TextBox3, TextBox5, TextBox7,
    ''' TxtMoneda1, TextBox4, TextBox6, Fecha2, Fecha3, TxtMoneda18, TxtMoneda2, TxtMoneda3,
    ''' TxtMoneda4 and back to TextBox1. Up walks the same ring in reverse. Other keys are left
    ''' unhandled.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' Up from the first field wraps to the last field of the ring.
                TxtMoneda4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                ' Down skips TxtMoneda5, so the arrow ring never enters it, although Enter does.
                TxtMoneda1.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha3.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda18.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda18.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda4.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
                e.Handled = True
            Case Keys.Down
                ' Down from the last field wraps back to the request number.
                TextBox1.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' TxtMoneda5 sits outside the arrow ring. Its arrows only lead back into it, to the field
    ''' before it (TextBox7) or after it (TxtMoneda1).
    ''' </summary>
    Private Sub TxtMoneda5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TxtMoneda18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda18.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha3.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda2.Focus()
                e.Handled = True
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' A blank request number clears the form and keeps focus here. Otherwise the request is looked
    ''' up, and its data is loaded only if it is not deleted and has no live loan already.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If RTrim(TextBox1.Text) = "" Then
            Mensaje("Ingrese un Nro de Solicitud", Nothing)
            LimpiarDatos()
            TextBox1.Focus()
        Else
            Dim Etiqueta As New Label
            ' The validation call receives the save button and TextBox1. The code below reads its
            ' outcome from cmdGrabar.Enabled and TextBox1.Tag, which it treats as the request code
            ' (0 when none).
            Dim MensajeValidacion As String = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Etiqueta, "CODSOLICITUD", "ASOCIACIONSOLICITUDPRESTAMO", "FECHASOLICITUD", "NUMSOLICITUD", EmpCodigo)
            Call Mensaje(MensajeValidacion, Nothing)
            If cmdGrabar.Enabled = True Then
                If Val(TextBox1.Tag) <> 0 Then
                    Dim codigo As String
                    ' ISNULL(MAX(...),0) makes the lookup return 0 when the request has no loan
                    ' header yet. That sends control to the ElseIf branch further down.
                    Dim Prestamo As String = funcion.Descripcion_Tabla("ISNULL(MAX(CODPRESTAMO),0)", "ASOCIACIONPRESTAMOCAB", "CODSOLICITUD", Val(TextBox1.Tag), EmpCodigo)
                    Dim eliminado As String = funcion.Descripcion_Tabla("ELIMINADO", "ASOCIACIONSOLICITUDPRESTAMO", "CODSOLICITUD", Val(TextBox1.Tag), EmpCodigo)
                    If Val(Prestamo) <> 0 Then
                        ' A loan header exists, so its ELIMINADO flag decides the case. A value of
                        ' 0 means the loan is live and blocks a second loan for the same request.
                        ' Any other value lets the request be reused.
                        codigo = funcion.Descripcion_Tabla("ELIMINADO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", Val(Prestamo), EmpCodigo)
                        If Val(codigo) = 0 Then
                            Call Mensaje("Ya existe un Préstamo con ese Nro de Solicitud", Nothing)
                            LimpiarDatos()
                            TextBox1.Focus()
                            Exit Sub
                        ElseIf eliminado <> 1 Then
                            ' The earlier loan is deleted and the request itself is not, so the
                            ' request data is loaded.
                            DatosSolicitud(Val(TextBox1.Tag))
                        Else
                            Mensaje("Nro de Solicitud no existe", Nothing)
                            LimpiarDatos()
                            TextBox1.Focus()
                        End If
                    ElseIf eliminado <> 1 Then
                        ' No loan exists for this request, so the request's own ELIMINADO flag
                        ' alone decides whether its data is loaded.
                        DatosSolicitud(Val(TextBox1.Tag))
                    Else
                        Mensaje("Nro de Solicitud no existe", Nothing)
                        LimpiarDatos()
                        TextBox1.Focus()
                    End If
                ElseIf Val(TextBox1.Tag) = 0 And RTrim(TextBox1.Text) = "" Then
                    Call Mensaje("Nro de Solicitud no existe", Nothing)
                    LimpiarDatos()
                    TextBox1.Focus()
                End If
            Else

            End If
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ' Validates the loan number against the CODPRESTAMO/NUMPRESTAMO columns of the loan header
        ' table and shows whatever message the check returns. Fecha2 is passed as the related
        ' control.
        Dim MensajeValidacion As String = funcion.crear_validated_codigo(cmdGrabar, TextBox6, Fecha2, "CODPRESTAMO", "ASOCIACIONPRESTAMOCAB", "NUMPRESTAMO", EmpCodigo)
        Call Mensaje(MensajeValidacion, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' When the end date is left empty, it defaults to the last day of the month of Fecha2.
    ''' </summary>
    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Mensaje(Fecha3.Mensaje, Nothing)
        If Fecha3.FechaCadena = "" Then
            ' Fecha2's text is copied in first, so that Fecha3.FechaDate supplies Fecha2's year
            ' and month to the next line.
            Fecha3.Text = Fecha2.Text
            ' The string is built as day/month/year, with the day set to DaysInMonth. A 30-day
            ' month therefore yields day 30 of that month and year, and CDate turns it back into a
            ' short date.
            Fecha3.Text = CDate(System.DateTime.DaysInMonth(Fecha3.FechaDate.Year, Fecha3.FechaDate.Month) & "/" & Fecha3.FechaDate.Month & "/" & Fecha3.FechaDate.Year).ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Runs only while the save button is enabled and captioned "&amp;Grabar". Editing the
    ''' installment amount derives a new rate and pushes it into TxtMoneda3.
    ''' </summary>
    Private Sub TxtMoneda2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda2.Validated
        If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar" Then
            If TxtMoneda2.Text.Trim = "" Then
                Mensaje("Ingrese el importe de Cuota", Nothing)
                TxtMoneda2.Focus()
                Exit Sub
            ElseIf CDec(TxtMoneda2.Text) < CDec(TxtMoneda7.Text) Then
                Mensaje("El importe de Cuota no puede ser menor que la Amortización", Nothing)
                TxtMoneda2.Focus()
                Exit Sub
            End If

            ' The rate is recomputed only when the typed installment differs from the text in
            ' TxtMoneda11.
            If TxtMoneda2.Text <> TxtMoneda11.Text Then
                Dim totalCale As Decimal
                Dim plazo As Decimal = TextBox4.Text
                Dim capital As Decimal = CDec(TxtMoneda2.Text)
                Dim amortizacion As Decimal = CDec(TxtMoneda7.Text)
                Dim importe As Decimal = TxtMoneda1.Text
                Dim interes As Decimal
                Dim capCal As Decimal

                ' The interest per installment is the installment minus the principal part. The
                ' loop adds it once per term unit, giving interest × term, and runs zero times
                ' when the term is 0 or less.
                interes = capital - amortizacion
                For i As Integer = 1 To Val(TextBox4.Text)
                    capCal = capCal + interes
                Next
                TxtMoneda12.Text = CStr(capCal)
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
                ' 1200 × total interest / (amount × term) / 12 is the rate as a percentage per
                ' term unit, rounded to 4 decimals. Example: amount 1200, term 12, installment
                ' 110, principal part 100 give interest 10, total 120, and 1200·120/14400/12 =
                ' 0.8333.
                TxtMoneda13.Text = CStr(Math.Round(1200 * CDbl(TxtMoneda12.Text) / CDbl(importe * plazo) / 12, 4))
                TxtMoneda13.TextoSQL(TxtMoneda13.Text)
                totalCale = CDec(TxtMoneda13.Text)
                TxtMoneda3.Text = CStr(totalCale)
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                ' calcularNuevaCuota runs only after TxtMoneda3 holds the new rate.
                calcularNuevaCuota()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the rate field in save mode rebuilds the installment schedule from the current
    ''' values.
    ''' </summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated
        If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar" Then
            GenerarCuotas()
        End If
    End Sub

    ''' <summary>
    ''' An empty value is stored as "0" through TextoSQL. The visible text stays empty.
    ''' </summary>
    Private Sub TxtMoneda18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda18.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda18.Text = "" Then
                TxtMoneda18.TextoSQL("0")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changing the request number clears the end date. Fecha3_Validated then fills it again from
    ''' the new Fecha2.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If cmdGrabar.Enabled = True Then
            Fecha3.Text = ""
            Fecha3.ResetText()
        End If
    End Sub

    ''' <summary>
    ''' Loads one request by its code. Fields are filled through temporary bindings, the installment
    ''' is computed, and then the bindings are dropped, so the values stay on screen but are
    ''' detached from dtDatosSolicitud.
    ''' </summary>
    Private Sub DatosSolicitud(ByVal parametro As Long)
        ' Old bindings must go first: WinForms throws if a second binding targets a property that
        ' is already bound on the same control.
        LimpiarDatabindsSolicitud()
        dtDatosSolicitud.Clear()
        dtDatosSolicitud = SentPrestamo.DsRecorrerSolicitud(parametro)
        ' Tag receives the internal codes and Text the visible numbers. The labels show the
        ' matching descriptions.
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDatosSolicitud, "CODASOCIACION"))
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "NUMASOCIACION"))
        Label4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "DESASOCIACION"))
        TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDatosSolicitud, "CODSOCIO"))
        TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "NUMSOCIO"))
        Label7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "SOCIO"))
        TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "PLAZO"))
        TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "ORDENNRO"))
        TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDatosSolicitud, "CODMONEDA"))
        TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "NUMMONEDA"))
        Label11.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "DESMONEDA"))
        Fecha2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "FECHASOLICITUD"))
        ' DecimalMoneda runs after the currency is bound and before any amount field receives its
        ' value.
        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "IMPORTE"))
        TxtMoneda5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "COTIZACION1"))
        TxtMoneda6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDatosSolicitud, "COTIZACION2"))

        ' Each bound text is passed to TextoSQL so that every amount field also holds its value in
        ' that form.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)

        ' calcularCuota runs while the bindings still exist, so it sees the loaded values.
        calcularCuota()

        ' Once the bindings are removed, later edits or a reload of dtDatosSolicitud no longer
        ' reach these controls.
        LimpiarDatabindsSolicitud()

        ' Data that comes from the request is locked against editing. TxtMoneda3 and TxtMoneda4
        ' are locked as well.
        TextBox2.ReadOnly = True
        TextBox3.ReadOnly = True
        TextBox4.ReadOnly = True
        TextBox5.ReadOnly = True
        TextBox7.ReadOnly = True

        TxtMoneda1.ReadOnly = True
        TxtMoneda5.ReadOnly = True
        TxtMoneda6.ReadOnly = True
        TxtMoneda3.ReadOnly = True
        TxtMoneda4.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Clears the form's bindings and those of every control that DatosSolicitud binds. A control
    ''' bound there but missing here would make the next load throw.
    ''' </summary>
    Private Sub LimpiarDatabindsSolicitud()
        Me.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        Label4.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label7.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        Label11.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Replaces dtDetalle with a new, empty table for the schedule. LIN is a Long line number, and
    ''' the due date and the three amounts are kept as strings.
    ''' </summary>
    Private Sub MakeTableDetalle()
        Dim col1 As New System.Data.DataColumn("LIN", GetType(Long))
        Dim col2 As New System.Data.DataColumn("VENCIMIENTO", GetType(String))
        Dim col3 As New System.Data.DataColumn("AMORTIZACION", GetType(String))
        Dim col4 As New System.Data.DataColumn("INTERES", GetType(String))
        Dim col5 As New System.Data.DataColumn("CUOTA", GetType(String))

        ' A new table object is created, so anything still holding the previous dtDetalle keeps
        ' the old rows.
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()
        dtDetalle.Columns.Add(col1)
        dtDetalle.Columns.Add(col2)
        dtDetalle.Columns.Add(col3)
        dtDetalle.Columns.Add(col4)
        dtDetalle.Columns.Add(col5)
    End Sub

End Class
End Namespace
