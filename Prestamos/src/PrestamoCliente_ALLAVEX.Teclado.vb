' Loads a loan record into the form, handles keyboard entry and field validation, and rebuilds the
' repayment schedule grid. AsignarDataBindsBuscar binds the header controls to the row returned
' for a loan number, copies the values out, removes the bindings and then calls CargarDetalle to
' fill the schedule table that MakeTableDetalle defines. The key handlers filter characters, move
' focus with Enter and the arrow keys, and open lookups with '*'. The Validated handlers re-check
' the solicitation and state codes and recompute the instalment or schedule. They only act while
' cmdGrabar is enabled, so a record that is only being viewed is never recalculated.
Imports System.Math
Namespace Prestamos
Partial Public Class PrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

#Region " DataBinds "

    ''' <summary>
    ''' Fills the header controls from the loan found by parametro, then loads its schedule. Each
    ''' control receives its value by binding to the first row of dtDescripcion and keeps that value
    ''' as plain text once the bindings are removed at the end.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)

        ' Runs before any Add call, because a control property that already has a binding cannot
        ' be bound a second time.
        LimpiarDatabinds()

        ' The previous result is emptied before the variable is pointed at the newly loaded table.
        dtDescripcion.Clear()

        dtDescripcion = SentPrestamo.DsRecorrerDescripcion_ALLAVEX(parametro)

        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMO"))

        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOLICITUD"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))

        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE"))

        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO"))

        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAENTREGA"))
        Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "PRIMERVENCIMIENTO"))

        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODESTADOPRESTAMO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMESTADOPRESTAMO"))
        Label21.DataBindings.Add(New Binding("Text", dtDescripcion, "DESESTADOPRESTAMO"))

        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))

        ' Called once the currency code and description hold the loaded values, and before any of
        ' the amount fields are bound.
        DecimalMoneda()

        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "CAPITAL"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTECUOTA"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))

        txtPorcentaje.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES"))
        ' The annual rate is the loaded PORINTERES times 12, so 1.5 becomes 18. CType throws if
        ' the bound text is empty or not numeric.
        txtPorcentajeAnual.Text = CType(txtPorcentaje.Text, Decimal) * 12
        TxtMoneda13.DataBindings.Add(New Binding("Text", dtDescripcion, "GASTOSADMINISTRATIVOS"))

        txtMontoSolicitado.DataBindings.Add(New Binding("Text", dtDescripcion, "MONTOSOLICITADO"))
        TxtSeguro.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTESEGURO"))

        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDO"))
        TxtMoneda12.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERES"))

        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))

        TxtMoneda10.DataBindings.Add(New Binding("Text", dtDescripcion, "CONSTANTE"))
        TxtMoneda11.DataBindings.Add(New Binding("Text", dtDescripcion, "RELACION"))

        ' TIPOPLAZO only picks the unit label. "D" shows days, and any other value, including an
        ' empty one, shows months.
        Label20.DataBindings.Add(New Binding("Tag", dtDescripcion, "TIPOPLAZO"))
        If Label20.Tag = "D" Then Label20.Text = "Días" Else Label20.Text = "Mes/es"

        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "CUOTAS"))
        ' The form-level cuotas count changes only when the bound text is not blank; a blank value
        ' leaves the previous count in place.
        If TextBox5.Text.Trim <> "" Then cuotas = CType(TextBox5.Text, Integer)


        ' Each amount control is passed its own bound text through TextoSQL. Gastos
        ' administrativos also goes through this step, but the requested amount and the insurance
        ' field do not.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)


        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        TxtMoneda13.TextoSQL(TxtMoneda13.Text)

        ' Once the bindings are gone, the controls keep the values they were given but no longer
        ' follow dtDescripcion.
        LimpiarDatabinds()

        ' The schedule is loaded last, after the header controls have been filled.
        CargarDetalle()

    End Sub

#End Region

#Region " Evento KeyPress / Keydown "

    ''' <summary>
    ''' Accepts only digits, Backspace, Enter and '*'; any other key is swallowed. Enter moves to
    ''' the loan state field. '*' opens a search for solicitations that are not deleted, have no
    ''' active PRESTAMOCABECERA row and belong to the current company.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim Key As Short
        Key = Asc(e.KeyChar)
        Dim cad As String = "0123456789" & Chr(8) & vbCr & "*"

        If InStr(cad, Chr(Key)) = 0 Then 'Si se encuentra el carácter presionado entonces
            Key = 0
        Else
            If Key = 13 Then
                TextBox2.Focus()
            End If
            If Key = 42 Then
                Dim tabla As String = "PRESTAMOSOLICITUD PS INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE"
                Dim campo_descripcion As String = "RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)"
                Dim campo_codigo As String = "PS.CODSOLICITUD"
                Dim campo_numero As String = "CONVERT(VARCHAR(18), PS.NUMSOLICITUD)"
                Dim titulo_ventana As String = "Buscar Solicitud de Préstamo"

                Dim where_adicional As String = "PS.ELIMINADO = 0 AND PS.CODSOLICITUD NOT IN(SELECT CODSOLICITUD FROM PRESTAMOCABECERA WHERE CODSOLICITUD = PS.CODSOLICITUD AND ELIMINADO = 0) AND PS.CODEMPRESA = "

                Dim campo_informacion As String = "CONVERT(VARCHAR(10), PS.FECHASOLICITUD,103)"
                Dim titulo_informacion As String = "Fecha"

                MdBuscador.Buscar_Tabla(tabla,
                                        campo_descripcion,
                                        campo_codigo,
                                        campo_numero,
                                        titulo_ventana,
                                        where_adicional,
                                        "",
                                        "",
                                        campo_informacion,
                                        titulo_informacion,
                                        "",
                                        "",
                                        "",
                                        "",
                                        "",
                                        "",
                                        "")

                ' A nonzero key counts as a selection. If the key is zero, the solicitation code
                ' and number stay as they were.
                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = MdBuscador.Campo_clave_tablas
                    TextBox1.Text = MdBuscador.Campo_numero_tablas
                End If
                ' Setting Key to zero swallows the '*' so it never appears in the box.
                Key = 0
            End If
        End If

        If Key = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Characters that are not in Principal.StringCadena are discarded. Enter moves on to the
    ''' delivery date.
    ''' </summary>
    Private Sub TxtMoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress
        Dim Key As Short
        Key = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(Key)) = 0 Then 'Si se encuentra el carácter presionado entonces
            Key = 0
        Else
            If Key = 13 Then
                Fecha2.Focus()
            End If
        End If

        If Key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' '*' shows whatever message the date control currently carries, but only if '*' is one of the
    ''' characters Principal.StringCadena allows.
    ''' </summary>
    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim Key As Short
        Key = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(Key)) = 0 Then 'Si se encuentra el carácter presionado entonces
            Key = 0
        Else
            If Key = 13 Then
                TxtMoneda3.Focus()
            End If
            If Key = 42 Then
                Principal.Mensaje(Fecha3.Mensaje, Nothing)
            End If

        End If

        If Key = 0 Then e.Handled = True
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim Key As Short
        Key = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(Key)) = 0 Then 'Si se encuentra el carácter presionado entonces
            Key = 0
        Else
            If Key = 13 Then
                Fecha3.Focus()
            End If
            If Key = 42 Then
                Principal.Mensaje(Fecha2.Mensaje, Nothing)
            End If
        End If

        If Key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter recalculates the schedule when the form is editable. With an instalment of 100 and an
    ''' amortization (TxtMoneda7) of 120, the instalment is rejected and cleared. With 150 against a
    ''' current schedule instalment (TxtMoneda9) of 140, NuevaCuota runs and then GenerarCuotas.
    ''' With 140 against 140, only GenerarCuotas runs.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim Key As Short
        Key = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(Key)) = 0 Then 'Si se encuentra el carácter presionado entonces
            Key = 0
        Else
            If Key = 13 Then
                If cmdGrabar.Enabled = True Then
                    ' An empty instalment empties the schedule table and the grid. The Exit Sub
                    ' also skips the move of focus to cmdGrabar.
                    If TxtMoneda2.Text = "" Then
                        dtDetalle.Rows.Clear()
                        dgDetalle.TableStyles.Clear()
                        dgDetalle.DataSource = Nothing
                        Exit Sub
                    Else
                        If CDec(TxtMoneda2.Text) < CDec(TxtMoneda7.Text) Then
                            Principal.Mensaje("El Importe de Cuota no puede ser menor que la Amortización", Nothing)
                            TxtMoneda2.Text = ""
                            TxtMoneda2.Focus()
                            Exit Sub
                        Else
                            If CDec(TxtMoneda2.Text) <> CDec(TxtMoneda9.Text) Then
                                NuevaCuota()
                            End If
                            GenerarCuotas()
                        End If
                    End If
                End If
                cmdGrabar.Focus()
            End If
        End If

        If Key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Applies the same character filter. Enter only moves focus to the save button; the
    ''' recalculation is left to TxtMoneda2_Validated.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim Key As Short
        Key = Asc(e.KeyChar)

        If InStr(Principal.StringCadena, Chr(Key)) = 0 Then 'Si se encuentra el carácter presionado entonces
            Key = 0
        Else
            If Key = 13 Then
                cmdGrabar.Focus()
            End If
        End If

        If Key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Unlike the other fields, no character filter is applied here, so every key except '*'
    ''' reaches the box. '*' opens the loan state lookup and then sets the code, number and
    ''' description together.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim Key As Long
        Key = Asc(e.KeyChar)

        If Key = 13 Then
            TxtMoneda10.Focus()
        End If
        If Key = 42 Then
            Dim tabla As String = "ESTADOPRESTAMO"
            Dim campo_descripcion As String = "DESESTADOPRESTAMO"
            Dim campo_codigo As String = "CODESTADOPRESTAMO"
            Dim campo_numero As String = "NUMESTADOPRESTAMO"
            Dim titulo_ventana As String = "Buscar Estado de Préstamo"

            MdBuscador.Buscar_Tabla(tabla, _
                                    campo_descripcion, _
                                    campo_codigo, _
                                    campo_numero, _
                                    titulo_ventana, _
                                    "", "", "", "", "", "", "", "", "", "", "", "")

            If MdBuscador.Campo_clave_tablas <> 0 Then
                TextBox2.Tag = MdBuscador.Campo_clave_tablas
                TextBox2.Text = MdBuscador.Campo_numero_tablas
                Label21.Text = MdBuscador.Campo_descripcion_tablas
            End If
            Key = 0
        End If

        If Key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The Up and Down arrows walk a fixed focus order: TextBox1, TextBox2, TxtMoneda10, Fecha2,
    ''' then TxtMoneda3 and TxtMoneda2. Up from TextBox1 goes to TxtMoneda4, Fecha2 skips ahead to
    ''' TxtMoneda3, and TxtMoneda2 continues down to Fecha3.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda10.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda10.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha3.Focus()
                e.Handled = True
        End Select

    End Sub

#End Region

#Region " Eventos de Validación "

    ''' <summary>
    ''' Checks the entered solicitation number against PRESTAMOSOLICITUD. The temporary label
    ''' receives the description, which is not shown anywhere on the form.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Dim Label As New Label
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label, _
                                                          "CODSOLICITUD", "PRESTAMOSOLICITUD", "FECHASOLICITUD", "ELIMINADO = 0 AND NUMSOLICITUD", CType(Principal.EmpCodigo, String)), Nothing)

        Dim MetodoFinanciero As String
        If cmdGrabar.Enabled = True Then
            ' A solicitation is accepted only if it is authorized and not already used by a
            ' non-deleted loan header. On either failure, Nuevo resets the form and focus goes
            ' back to the solicitation number.
            If TextBox1.Tag > 0 Then
                If Principal.funcion.Validar_Tabla("AUTORIZADO", "PRESTAMOSOLICITUD", "CODSOLICITUD", Val(TextBox1.Tag), CType(Principal.EmpCodigo, String)) = 0 Then
                    Principal.Mensaje("Esta Solicitud esta pendiente de aprobación", Nothing)
                    Nuevo()
                    TextBox1.Focus()
                    Return
                End If
                If Principal.funcion.Validar_Tabla("CODSOLICITUD", "PRESTAMOCABECERA", "ELIMINADO = 0 AND CODSOLICITUD", Val(TextBox1.Tag), CType(Principal.EmpCodigo, String)) > 0 Then
                    Principal.Mensaje("Esta Solicitud ya pertenece a un Préstamo", Nothing)
                    Nuevo()
                    TextBox1.Focus()
                    Return
                End If
                MetodoFinanciero = "2" 'FRANCES
                ' This sets the form-level METODO, which TxtMoneda3_Validated later reads to
                ' choose how the instalment is calculated.
                METODO = "FRANCES"
                DatosSolicitud_FRANCES(Val(Me.TextBox1.Tag))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows whatever message the date control currently carries. If a schedule already exists,
    ''' focus then jumps to the instalment field.
    ''' </summary>
    Private Sub Fecha3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha3.Validated
        Principal.Mensaje(Fecha3.Mensaje, Nothing)
        If cmdGrabar.Enabled = True Then
            If dtDetalle.Rows.Count > 0 Then
                TxtMoneda2.Focus()
            End If
        End If

    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Principal.Mensaje(Fecha2.Mensaje, Nothing)
    End Sub

    ''' <summary>
    ''' A blank interest rate empties the schedule. Otherwise the instalment is recalculated with
    ''' Cuota only when METODO is "DIRECTO"; any other value, including "FRANCES", uses
    ''' Cuota_FRANCES.
    ''' </summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda3.Text = "" Then
                dtDetalle.Rows.Clear()
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            Else
                If METODO = "DIRECTO" Then
                    Cuota()
                Else
                    Cuota_FRANCES()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the check that Enter performs in TxtMoneda3. TxtMoneda7 and TxtMoneda9 hold the
    ''' amortization and instalment of the last schedule row loaded by CargarDetalle, so these
    ''' comparisons use those values.
    ''' </summary>
    Private Sub TxtMoneda2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda2.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda2.Text = "" Then
                dtDetalle.Rows.Clear()
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            Else
                ' CDec throws if either field holds text that is not numeric.
                If CDec(TxtMoneda2.Text) < CDec(TxtMoneda7.Text) Then
                    Principal.Mensaje("El Importe de Cuota no puede ser menor que la Amortización", Nothing)
                    TxtMoneda2.Text = ""
                    TxtMoneda2.Focus()
                    Exit Sub
                Else
                    If CDec(TxtMoneda2.Text) <> CDec(TxtMoneda9.Text) Then
                        NuevaCuota()
                    End If
                    GenerarCuotas()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resolves the typed state number into its code and writes the description into Label21.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label21, _
                                                           "CODESTADOPRESTAMO", "ESTADOPRESTAMO", "DESESTADOPRESTAMO", "NUMESTADOPRESTAMO", CType(Principal.EmpCodigo, String)), Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the form-level schedule table from the stored detail of the loan identified by
    ''' TextBox6.Tag. The local table of the same name holds the raw rows, and Me.dtDetalle is the
    ''' table shown in the grid.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim dtDetalle As New DataTable
        dtDetalle = SentPrestamo.DsRecorrerDetalle_ALLAVEX(Val(TextBox6.Tag))

        ' The table is cleared first so that each new row lands at index x, which the Rows(x)
        ' assignments below depend on.
        Me.dtDetalle.Rows.Clear()

        Try
            Dim x As Integer

            For x = 0 To dtDetalle.Rows.Count - 1
                newRow1 = Me.dtDetalle.NewRow
                ' Each amount is passed through a currency control and then read back from its
                ' Text, so the grid stores the control's formatted text. These controls therefore
                ' end the loop holding the last row's amounts.
                TxtMoneda7.TextoSQL(dtDetalle.Rows(x)("AMORTIZACION"))
                TxtMoneda8.TextoSQL(dtDetalle.Rows(x)("INTERES"))
                TxtMoneda9.TextoSQL(dtDetalle.Rows(x)("CUOTA"))

                ' Line numbers are 1-based: the first stored row gets LIN 1.
                newRow1.Item("LIN") = x + 1
                Me.dtDetalle.Rows.Add(newRow1)

                ' Only LIN, VENCIMIENTO, AMORTIZACION, INTERES and CUOTA are filled. The other
                ' columns defined in MakeTableDetalle stay empty.
                Me.dtDetalle.Rows(x)("VENCIMIENTO") = dtDetalle.Rows(x)("VENCIMIENTO")
                Me.dtDetalle.Rows(x)("AMORTIZACION") = TxtMoneda7.Text
                Me.dtDetalle.Rows(x)("INTERES") = TxtMoneda8.Text
                Me.dtDetalle.Rows(x)("CUOTA") = TxtMoneda9.Text
            Next
            MakeStyleDetalle()

            ' When there are rows, the grid cursor is placed on the last line, so five rows put it
            ' on row index 4. An empty result unbinds the grid and removes its styles.
            If Me.dtDetalle.Rows.Count > 0 Then
                dgDetalle.DataSource = Me.dtDetalle
                Dim i As Integer = Me.dtDetalle.Rows.Count - 1
                Dim aCell As New DataGridCell(i, 0)
                dgDetalle.CurrentCell = aCell
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        Catch ex As Exception
            ' Any error while copying rows or styling the grid is shown in a message box, and the
            ' method then finishes normally.
            MsgBox(ex.ToString)
        Finally
            ' The local raw table is released and focus goes to the New button, whether or not the
            ' load succeeded.
            dtDetalle.Dispose()
            cmdNuevo.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Defines the schema of the schedule table. It must run before CargarDetalle or the Validated
    ''' handlers use the table, because they address its columns by name. Every column except LIN is
    ''' a string, so amounts are stored as formatted text rather than as numbers.
    ''' </summary>
    Private Sub MakeTableDetalle()
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim LIN As DataColumn = New DataColumn("LIN", Type.GetType("System.Int64"))
        Dim VENCIMIENTO As DataColumn = New DataColumn("VENCIMIENTO", Type.GetType("System.String"))
        Dim AMORTIZACION As DataColumn = New DataColumn("AMORTIZACION", Type.GetType("System.String"))
        Dim GASTOS_ADMINISTRATIVOS As DataColumn = New DataColumn("GASTOS_ADMINISTRATIVOS", Type.GetType("System.String"))
        Dim INTERES As DataColumn = New DataColumn("INTERES", Type.GetType("System.String"))
        Dim IVA As DataColumn = New DataColumn("IVA", Type.GetType("System.String"))
        Dim CUOTA As DataColumn = New DataColumn("CUOTA", Type.GetType("System.String"))

        Dim AMORTIZACION2 As DataColumn = New DataColumn("AMORTIZACION2", Type.GetType("System.String"))
        Dim INTERES2 As DataColumn = New DataColumn("INTERES2", Type.GetType("System.String"))
        Dim SEGURO As DataColumn = New DataColumn("SEGURO", Type.GetType("System.String"))

        dtDetalle.Columns.Add(LIN)
        dtDetalle.Columns.Add(VENCIMIENTO)
        dtDetalle.Columns.Add(AMORTIZACION)
        dtDetalle.Columns.Add(GASTOS_ADMINISTRATIVOS)
        dtDetalle.Columns.Add(INTERES)
        dtDetalle.Columns.Add(IVA)
        dtDetalle.Columns.Add(CUOTA)

        dtDetalle.Columns.Add(AMORTIZACION2)
        dtDetalle.Columns.Add(INTERES2)
        dtDetalle.Columns.Add(SEGURO)
    End Sub
End Class
End Namespace
