' Handles the client, co-signer, currency and instalment parts of a personal loan request form.
' Each Validated event passes cmdGrabar to a shared lookup validator, and most follow-up work runs
' only while that button is enabled. Co-signers are staged in TextBox4, its Tag and Label7, then
' copied into the in-memory dtCodeudor table and shown through a DataGrid style that is rebuilt on
' each redraw. Currency validation fills the decimals and exchange quotes. Changes in TxtMoneda2
' or txtPorcentaje recompute a French-system instalment with total interest, balance and a 10% IVA
' figure.
Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The client is matched two ways: by its typed number against the co-signer list, and by the
    ''' internal code in Tag against loans with an open balance. A client already listed as a
    ''' co-signer is cleared and refocused at once.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Dim DvecesxCliente As New DataTable
        DvecesxCliente.Rows.Clear()
        Principal.Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, Label5, "CODCLIENTE", "PRESTAMOCLIENTE", "RTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "ELIMINADO = 0 AND NUMCLIENTE", EmpCodigo))

        ' The checks below run only when the validator left cmdGrabar enabled and a number was
        ' typed.
        If cmdGrabar.Enabled = True And TextBox3.Text.Trim <> "" Then
            Dim Existe As Long
            For i = 0 To Me.dtCodeudor.Rows.Count - 1
                ' This compares the typed number with NUMCODEUDOR, the visible number.
                ' AgregarCodeudor's duplicate check uses the internal CODCODEUDOR instead.
                If TextBox3.Text.Trim = dtCodeudor.Rows(i).Item("NUMCODEUDOR") Then
                    Principal.Mensaje("El cliente fue ingresado como codeudor")
                    TextBox3.Text = ""
                    TextBox3.Tag = 0
                    Label5.Text = ""
                    TextBox3.Focus()
                    Exit Sub
                End If
            Next

            ' A loan counts as owing when either its capital or interest balance is above
            ' zero. The client is matched by the internal code kept in Tag.
            Existe = Principal.funcion.Validar_Tabla("CODPRESTAMO", "PRESTAMOCABECERA", "(SALDOCAPITAL > 0 OR SALDOINTERES > 0) AND ELIMINADO = 0 AND CODCLIENTE", Val(TextBox3.Tag), EmpCodigo)
            If Existe > 0 Then
                ' When UsuNivel is 1 the warning is only informational and the client is kept. At
                ' any other level the user must either cancel, which clears the client, or get
                ' past the AccesoAdministrador dialog.
                If Principal.UsuNivel = 1 Then
                    MsgBox("Atención..." & vbCrLf & "El cliente " & Me.Label5.Text & " tiene un préstamo con saldo pendiente. " & vbCrLf & " Presione F1 para visualizar.", MsgBoxStyle.Critical, "Solicitud de Préstamos Personales")
                Else
                    If MsgBox("Atención..." & vbCrLf & "El cliente " & Me.Label5.Text & " tiene un préstamo con saldo pendiente." & vbCrLf & "Para concederle un nuevo Préstamo debe cancelar sus cuotas o tener permiso del Administrador." & vbCrLf & " Presione F1 para visualizar." & vbCrLf & "¿Desea continuar?", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "Solicitud de Préstamos Personales") = MsgBoxResult.Ok Then

                        Dim Adm As New AccesoAdministrador
                        Adm.TopLeftColor.Color = System.Drawing.Color.FromName(Color1)
                        Adm.BottomRightColor.Color = System.Drawing.Color.FromName(Color2)
                        Adm.ShowDialog()

                        ' Only a returned level of 1 keeps the client. Any other value clears Tag,
                        ' text and name, and focus goes back to the client field.
                        If Adm.NivelDevuelto = 1 Then
                            Principal.Mensaje("Permiso concedido")
                        Else
                            Principal.Mensaje("Permiso denegado")
                            TextBox3.Tag = 0
                            TextBox3.Text = ""
                            Label5.Text = ""
                            TextBox3.Focus()
                        End If
                    Else
                        TextBox3.Tag = 0
                        TextBox3.Text = ""
                        Label5.Text = ""
                        TextBox3.Focus()
                    End If
                End If
            Else
                ' When the balance query finds nothing, a second check by the typed number rather
                ' than Tag can still warn. This path never clears the client.
                DvecesxCliente = sentSolicitud.DsRecorrerPrestamosVigentes(TextBox3.Text.Trim)

                If DvecesxCliente.Rows.Count > 0 Then
                    MsgBox("Atención..." & vbCrLf & "El Cliente tiene préstamo con saldo pendiente." & vbCrLf & "Presione F1 para visualizar.", MsgBoxStyle.Critical, "Solicitud de Préstamos")
                End If
            End If
        Else
        End If
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Principal.Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label11, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo))
        ' An emptied currency field is refilled with the default currency instead of being left
        ' blank. A typed currency gets its decimals and quotes refreshed.
        If TextBox8.Text = "" Then

            MonedaPredeterminada()


        Else

            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Principal.Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Principal.Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label7, "CODCODEUDOR", "PRESTAMOCODEUDOR", "LTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE))", "ELIMINADO = 0 AND NUMCODEUDOR", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Principal.Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label17, "CODTIPOPRESTAMO", "TIPOPRESTAMO", "DESTIPOPRESTAMO", "NUMTIPOPRESTAMO", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Fills TextBox8, its Tag and Label11 from the first row returned by funcion.Predeterminado,
    ''' then refreshes decimals and quotes as TextBox8_Validated does. Any exception is swallowed,
    ''' and the controls keep whatever they already held.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim dtMonPredet As New DataTable
        Try
            dtMonPredet = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            If dtMonPredet.Rows.Count <> 0 Then
                TextBox8.Tag = dtMonPredet.Rows(0).Item("CODMONEDA")
                TextBox8.Text = dtMonPredet.Rows(0).Item("NUMMONEDA")
                Label11.Text = dtMonPredet.Rows(0).Item("DESMONEDA")
                DecimalMoneda()
                MonedaCotizacion()
            Else
                Principal.Mensaje("No existe una moneda predeterminada")
            End If
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Reads the quote for the currency in TextBox8.Tag at Fecha1's date, so both must be set
    ''' before this is called. The two sale quotes go into TxtMoneda6 and TxtMoneda3. Without a
    ''' quote for that date a message is shown and both boxes keep their earlier values. Exceptions
    ''' are swallowed.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Dim dtMonCoti As New DataTable
        Try
            dtMonCoti = funcion.Moneda_Cotizacion(EmpCodigo, TextBox8.Tag, Me.Fecha1.FechaCadena).Tables("Table")
            If dtMonCoti.Rows.Count <> 0 Then
                Me.TxtMoneda6.TextoSQL(CDec(dtMonCoti.Rows(0).Item("COTIZACION1VENTA")))
                Me.TxtMoneda3.TextoSQL(CDec(dtMonCoti.Rows(0).Item("COTIZACION2VENTA")))
            Else
                Principal.Mensaje("No existe una cotización cargada para la fecha " + Me.Fecha1.Text)
                Exit Sub
            End If
        Catch ex As Exception
        Finally
            dtMonCoti.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' TxtMoneda6's decimals follow the company-wide DecimalPrincipal setting, while TxtMoneda1's
    ''' follow the DECIMALES column of the selected currency. A stored "0" gives whole numbers, and
    ''' any other value gives CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()

        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            Me.TxtMoneda6.TxtMonedaDecimales = 0
        Else
            Me.TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        If Principal.funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox8.Tag, EmpCodigo) = "0" Then
            Me.TxtMoneda1.TxtMonedaDecimales = 0
        Else
            Me.TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the co-signer list for the request whose code is in TextBox1.Tag. Each fetched row
    ''' is written into the same staging controls used for manual entry, so MakeDatasetCodeudor
    ''' appends it unchanged. No self or duplicate checks run on this path.
    ''' </summary>
    Private Sub CargarCodeudor()

        Dim dtRecorrer As New DataTable

        dtRecorrer = sentSolicitud.DsRecorrerCodeudor(Val(Me.TextBox1.Tag))
        AgregarNuevoCodeudor()
        ' The table is emptied first, so a reload replaces the list instead of appending to it.
        dtCodeudor.Rows.Clear()

        Try
            For FilaRecorrer As Integer = 0 To dtRecorrer.Rows.Count - 1
                Me.TextBox4.Tag = dtRecorrer.Rows(FilaRecorrer).Item("CODCODEUDOR")
                Me.TextBox4.Text = dtRecorrer.Rows(FilaRecorrer).Item("NUMCODEUDOR")
                Me.Label7.Text = dtRecorrer.Rows(FilaRecorrer).Item("CODEUDOR")
                Call MakeDatasetCodeudor()
            Next
        Catch ex As Exception
            ' On error, rows already copied stay in the table, and Finally still redraws the grid
            ' and clears the staging controls.
            MsgBox(ex.ToString)
        Finally
            dtRecorrer.Dispose()
            Call MostrarDataGrid()
            Call AgregarNuevoCodeudor()
        End Try

    End Sub

    ''' <summary>
    ''' The table name must stay "dtCodeudor", because MakeStyleCodeudor maps its style by that
    ''' name. LIN and CODCODEUDOR get no grid columns, so they are kept but not shown.
    ''' </summary>
    Private Sub MakeTableCodeudor()
        Dim Columna As DataColumn

        dtCodeudor = New DataTable("dtCodeudor")
        dtCodeudor.Clear()

        Columna = New DataColumn("LIN", GetType(System.Int64))
        dtCodeudor.Columns.Add(Columna)

        Columna = New DataColumn("CODCODEUDOR", GetType(System.Int64))
        dtCodeudor.Columns.Add(Columna)

        Columna = New DataColumn("NUMCODEUDOR", GetType(System.Int32))
        dtCodeudor.Columns.Add(Columna)

        Columna = New DataColumn("CODEUDOR", GetType(System.String))
        dtCodeudor.Columns.Add(Columna)

    End Sub

    Private Sub MakeDatasetCodeudor()
        ' LIN is the row count plus one. Because Rows.Add appends at the end, index i - 1 is the
        ' new row: with 2 rows, LIN becomes 3 and the values land in Rows(2). Callers must fill
        ' TextBox4, its Tag and Label7 first.
        i = Me.dtCodeudor.Rows.Count + 1
        newRow1 = dtCodeudor.NewRow
        newRow1("LIN") = i
        dtCodeudor.Rows.Add(newRow1)
        dtCodeudor.Rows(i - 1).Item("CODCODEUDOR") = TextBox4.Tag
        dtCodeudor.Rows(i - 1).Item("NUMCODEUDOR") = Me.TextBox4.Text
        dtCodeudor.Rows(i - 1).Item("CODEUDOR") = Me.Label7.Text
    End Sub

    ''' <summary>
    ''' The style is rebuilt on every redraw. The name column's width follows the form's current
    ''' width, so a 700-pixel form gives 500.
    ''' </summary>
    Private Sub MakeStyleCodeudor()
        Dim TextCol As DataGridTextBoxColumn
        Dim ts As New DataGridTableStyle()

        ts.MappingName = "dtCodeudor"
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True

        ' PrimoColumna

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "NUMCODEUDOR"
        TextCol.HeaderText = "Código"
        TextCol.Width = 100
        ts.GridColumnStyles.Add(TextCol)


        ' SecondoColumna

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "CODEUDOR"
        TextCol.HeaderText = "Codeudor"
        TextCol.Width = Me.Width - 200

        ts.GridColumnStyles.Add(TextCol)

        ts.SelectionBackColor = System.Drawing.Color.PaleGreen
        ts.HeaderBackColor = BottomRightColor.Color
        dgCodeudor.ReadOnly = True
        dgCodeudor.TableStyles.Clear()
        dgCodeudor.TableStyles.Add(ts)

    End Sub

    ''' <summary>
    ''' Rejects an empty entry, an entry equal to the typed client number, and an entry whose Tag
    ''' code is already in dtCodeudor. Only then does it append the row, redraw, and clear the
    ''' staging controls for the next entry.
    ''' </summary>
    Private Sub AgregarCodeudor()
        If TextBox4.Text = "" Then
            Principal.Mensaje("Ingrese un Codeudor")
            TextBox4.Text = ""
            Exit Sub
        End If
        If TextBox4.Text.Trim = TextBox3.Text.Trim Then
            Principal.Mensaje("El cliente no puede ser ingresado tambien como codeudor")
            TextBox4.Text = ""
            TextBox4.Tag = 0
            Label7.Text = ""
            TextBox4.Focus()
            Exit Sub
        End If

        ' Duplicates are found by the internal code in Tag, so the same co-signer reached through
        ' a different typed number is still caught.
        For i = 0 To Me.dtCodeudor.Rows.Count - 1
            If Me.TextBox4.Tag = dtCodeudor.Rows(i).Item("CODCODEUDOR") Then
                Principal.Mensaje("Este Codeudor ya fue ingresado")
                Call AgregarNuevoCodeudor()
                Exit Sub
            End If
        Next

        Call MakeDatasetCodeudor()
        Call MostrarDataGrid()
        Call AgregarNuevoCodeudor()
        TextBox4.Focus()
    End Sub

    ''' <summary>
    ''' Clears the staging controls. Focus returns to TextBox4 only while cmdGrabar is enabled, and
    ''' goes to cmdNuevo otherwise.
    ''' </summary>
    Private Sub AgregarNuevoCodeudor()
        Me.TextBox4.Text = ""
        TextBox4.Tag = 0
        Me.Label7.Text = ""
        If cmdGrabar.Enabled = True Then
            Me.TextBox4.Focus()
        Else
            cmdNuevo.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation through frmMensaje, then deletes the grid's current row from
    ''' dtCodeudor. An invalid current row raises an exception that becomes a "select a line"
    ''' message. Declining only unselects the row.
    ''' </summary>
    Private Sub EliminarCodeudor()
        Dim Msg As New frmMensaje
        Msg.lblMensaje.Text = "Desea eliminar este detalle?"
        Msg.ShowDialog()

        If Msg.DialogResult = System.Windows.Forms.DialogResult.Yes Then
            Try
                ' The grid's row index is used directly on dtCodeudor. AllowSorting is False in
                ' MakeStyleCodeudor, so grid order matches table order.
                Me.dtCodeudor.Rows(Me.dgCodeudor.CurrentRowIndex).Delete()
            Catch ex As Exception
                Principal.Mensaje("Seleccione una Linea!")
            End Try
        Else
            Me.dgCodeudor.UnSelect(Me.dgCodeudor.CurrentRowIndex)
        End If
        Msg.Dispose()
        Call MostrarDataGrid()
        Call AgregarNuevoCodeudor()

    End Sub


    ''' <summary>
    ''' Reapplies the style, binds the table and puts the current cell on the last row, where the
    ''' newest co-signer is. An empty table unbinds the grid and drops its styles.
    ''' </summary>
    Private Sub MostrarDataGrid()
        Me.MakeStyleCodeudor()
        If dtCodeudor.Rows.Count <> 0 Then
            Dim lastRow As Integer = Me.dtCodeudor.Rows.Count - 1
            Me.dgCodeudor.DataSource = Me.dtCodeudor
            Dim myCell As New DataGridCell(lastRow, 0)
            Me.dgCodeudor.CurrentCell = myCell
        Else
            Me.dgCodeudor.TableStyles.Clear()
            Me.dgCodeudor.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Selecting the clicked row makes IsSelected true, which LinkEliminar_LinkClicked requires
    ''' before it deletes. Errors from an empty grid are ignored.
    ''' </summary>
    Private Sub dgCodeudor_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCodeudor.MouseUp

        Try
            Me.dgCodeudor.Select(Me.dgCodeudor.CurrentRowIndex)

        Catch ex As Exception

        Finally


        End Try
    End Sub

    Private Sub LinkAgregar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregar.LinkClicked
        If cmdGrabar.Enabled = True Then
            Call AgregarCodeudor()
        End If
    End Sub

    Private Sub LinkEliminar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminar.LinkClicked
        If cmdGrabar.Enabled = True Then
            Try
                If dgCodeudor.IsSelected(Me.dgCodeudor.CurrentRowIndex) = False Then
                    Principal.Mensaje("Seleccione una Referencia")
                Else
                    Call EliminarCodeudor()
                End If

            Catch ex As Exception
                Principal.Mensaje("Seleccione una Referencia")
            End Try
        End If
    End Sub



    ''' <summary>
    ''' A co-signer is added on focus as well, so tabbing onto the link adds the staged entry just
    ''' as clicking it does.
    ''' </summary>
    Private Sub LinkAgregar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkAgregar.GotFocus
        If cmdGrabar.Enabled = True Then
            AgregarCodeudor()
        End If
    End Sub

    ''' <summary>
    ''' Builds the two-entry term-unit list in memory: "D" shown as days and "M" as months.
    ''' </summary>
    Private Sub CargarCombo()
        Dim bind_row As DataRow
        Dim bind_col As DataColumn

        'define una tabla vacía
        dtTipoPlazo = New System.Data.DataTable("TIPOPLAZO")

        bind_col = New System.Data.DataColumn("CODPLAZO")
        bind_col.DataType = System.Type.GetType("System.String")
        dtTipoPlazo.Columns.Add(bind_col)

        bind_col = New System.Data.DataColumn("DESPLAZO")
        bind_col.DataType = System.Type.GetType("System.String")
        dtTipoPlazo.Columns.Add(bind_col)

        bind_row = dtTipoPlazo.NewRow
        bind_row("CODPLAZO") = "D"
        bind_row("DESPLAZO") = "Días"
        dtTipoPlazo.Rows.Add(bind_row)

        bind_row = dtTipoPlazo.NewRow
        bind_row("CODPLAZO") = "M"
        bind_row("DESPLAZO") = "Mes/es"
        dtTipoPlazo.Rows.Add(bind_row)

        'seteamos los datos del control 
        Me.ComboBox1.DataSource = dtTipoPlazo
        Me.ComboBox1.ValueMember = "CODPLAZO"
        Me.ComboBox1.DisplayMember = "DESPLAZO"

        ' Index 1 is the second row added, so "M" is preselected.
        Me.ComboBox1.SelectedIndex = 1
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TxtMoneda2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda2.TextChanged
        ' Any non-empty text recomputes the instalment. Clearing the field blanks four result
        ' labels, while lblIVA keeps its last value.
        If Len(CType(Me.TxtMoneda2, TextBox).Text.Trim) > 0 Then
            Call Cuota_FRANCES()
        Else
            Me.lblPorcentaje.Text = ""
            Me.lblSaldo.Text = ""
            Me.lblInteres.Text = ""
            Me.lblCuota.Text = ""
        End If
    End Sub

    Private Sub Cuota_FRANCES()
        Try

            Dim cantCuotas As Long = Val(Me.TextBox7.Text)
            Dim capital, Porcentaje, I, resultado1, resultado2, Pagos, Interes, Resultado, Ahora As Decimal
            If Me.TxtMoneda1.Text.Trim = "" Then
                Me.TxtMoneda1.Text = "0"
            End If

            If Me.txtGastosAdministrativos.Text.Trim = "" Then
                Me.txtGastosAdministrativos.Text = "0"
            End If

            'Capital
            capital = CDec(Me.TxtMoneda1.Text)
            ' Administrative costs are financed: they are added to the amount before payment and
            ' interest are computed.
            capital += CDec(Me.txtGastosAdministrativos.Text)

            'Tasa de Interés
            Porcentaje = Math.Round(CDec(txtPorcentaje.Text), 4)
            ' The annual rate is divided by 12 and rounded to 4 decimals, so 13 becomes 1.0833.
            Porcentaje = Math.Round(Porcentaje / 12, 4)
            lblPorcentaje.Text = CStr(Porcentaje)
            I = Porcentaje / 100
            ' Example: capital 1000 and an annual rate of 12 give a monthly rate of 1 and I =
            ' 0.01. With n = 12, resultado1 / resultado2 is about 0.08885.
            resultado1 = CDec((((1 + I) ^ cantCuotas) * I))
            resultado2 = CDec((((1 + I)) ^ cantCuotas) - 1)
            ' Math.Round without digits rounds to a whole number using banker's rounding, so
            ' 88.849 gives 89 and 88.5 gives 88. A zero rate or zero instalments makes resultado2
            ' zero; the Decimal division then throws and the catch blanks the labels.
            Pagos = Math.Round(CDec(capital * (resultado1 / resultado2)))
            lblCuota.Text = CStr(Pagos)
            lblCuota.Text = funcion.Ponerpuntos(lblCuota.Text)
            Ahora = Pagos
            'Interes
            Interes = 0

            Dim capitalPendiente As Decimal = capital
            For II As Integer = 1 To cantCuotas
                Dim capitalInteres As Decimal = (capitalPendiente * I)
                Dim amortización As Decimal = Pagos - capitalInteres
                Interes += capitalInteres
                capitalPendiente = capitalPendiente - amortización

            Next

            Dim TxtMoniva As New TxtMoneda.TxtMoneda
            ' With exactly one instalment and a TextBox5 value above 1, interest becomes simple
            ' interest instead: the monthly rate times TextBox5, applied to the capital. For
            ' example, an annual rate of 12, TextBox5 = 3 and capital 1000 give 3% and interest of
            ' 30.
            If Val(Me.TextBox5.Text) > 1 And Val(Me.TextBox7.Text) = 1 Then
                Dim PorcentajeIva As Decimal = Math.Round(CDec(txtPorcentaje.Text), 4)
                PorcentajeIva = Math.Round(PorcentajeIva / 12, 4)
                PorcentajeIva = Math.Round(CDec(PorcentajeIva * Val(Me.TextBox5.Text)), 4)

                lblPorcentaje.Text = CStr(PorcentajeIva)
                PorcentajeIva = CDec(((PorcentajeIva * capital) / 100))
                Interes = PorcentajeIva
                TxtMoniva.TextoSQL(PorcentajeIva)
                lblInteres.Text = TxtMoniva.Text
            Else
                TxtMoniva.TextoSQL(Interes)
                lblInteres.Text = TxtMoniva.Text
            End If
            ' The displayed interest is parsed back after its dots are removed, and the capital is
            ' added to give the balance.
            TxtMoniva.TextoSQL(Val(lblInteres.Text.Replace(".", "")) + capital)
            lblSaldo.Text = TxtMoniva.Text

            If Val(Me.TextBox5.Text) > 1 And Val(Me.TextBox7.Text) = 1 Then
                ' In the single-instalment case, the instalment shown is the whole balance, e.g.
                ' 1030.
                lblCuota.Text = lblSaldo.Text
            End If

            ' IVA is 10% of total interest, so interest of 30 gives 3.
            TxtMoniva.TextoSQL((Interes * 10) / 100)
            lblIVA.Text = TxtMoniva.Text

        Catch ex As Exception
            Me.lblPorcentaje.Text = ""
            Me.lblSaldo.Text = ""
            Me.lblInteres.Text = ""
            Me.lblCuota.Text = ""
        End Try
    End Sub

    Private Sub TxtMoneda1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub


    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub txtPorcentaje_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPorcentaje.TextChanged
        ' Same recompute-or-clear rule as the TxtMoneda2 handler.
        If Len(CType(Me.txtPorcentaje, TextBox).Text.Trim) > 0 Then
            Call Cuota_FRANCES()
        Else
            Me.lblPorcentaje.Text = ""
            Me.lblSaldo.Text = ""
            Me.lblInteres.Text = ""
            Me.lblCuota.Text = ""
        End If

    End Sub

    Private Sub txtPorcentaje_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPorcentaje.KeyDown
        ' The Up and Down arrows move focus to TxtMoneda1 and cmdGrabar.
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtMoneda1.Focus()

            Case Keys.Down
                cmdGrabar.Focus()

        End Select
    End Sub

    Private Sub txtPorcentaje_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPorcentaje.KeyPress
        Dim ASCIIKey As Short
        ASCIIKey = Asc(e.KeyChar)
        ' Enter, character 13, moves focus to cmdGrabar, and a null character is swallowed.
        If ASCIIKey = 13 Then
            cmdGrabar.Focus()
        End If
        If ASCIIKey = 0 Then
            e.Handled = True
        End If
    End Sub


    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub txtGastosAdministrativos_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGastosAdministrativos.TextChanged

    End Sub

    Private Sub txtGastosAdministrativos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGastosAdministrativos.KeyDown
        ' The Up and Down arrows move focus to TxtMoneda1 and TextBox5.
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtMoneda1.Focus()

            Case Keys.Down
                Me.TextBox5.Focus()
        End Select
    End Sub

    Private Sub txtGastosAdministrativos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGastosAdministrativos.KeyPress
        Dim ASCIIKey As Int16
        ASCIIKey = Asc(e.KeyChar)
        ' Enter moves focus on to TextBox5.
        If ASCIIKey = 13 Then
            TextBox5.Focus()
        End If
        If ASCIIKey = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Every amount column is a string, so values are stored as already formatted. The table name
    ''' must match the "dtDetalle" mapping in MakeStyleDetalle.
    ''' </summary>
    Private Sub MakeTableDetalle()
        Dim Columna As DataColumn

        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Columna = New DataColumn("LIN", GetType(System.Int64))
        dtDetalle.Columns.Add(Columna)

        Columna = New DataColumn("VENCIMIENTO", GetType(System.String))
        dtDetalle.Columns.Add(Columna)

        Columna = New DataColumn("AMORTIZACION", GetType(System.String))
        dtDetalle.Columns.Add(Columna)

        Columna = New DataColumn("GASTOS_ADMINISTRATIVOS", GetType(System.String))
        dtDetalle.Columns.Add(Columna)

        Columna = New DataColumn("INTERES", GetType(System.String))
        dtDetalle.Columns.Add(Columna)

        Columna = New DataColumn("IVA", GetType(System.String))
        dtDetalle.Columns.Add(Columna)

        Columna = New DataColumn("CUOTA", GetType(System.String))
        dtDetalle.Columns.Add(Columna)

    End Sub

    ''' <summary>
    ''' Gives every dtDetalle column a read-only grid column with a fixed width. Each call replaces
    ''' any earlier style on dgDetalle.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim TextCol As DataGridTextBoxColumn
        Dim ts As New DataGridTableStyle()

        ts.MappingName = "dtDetalle"
        ts.AlternatingBackColor = Color.LightGray
        ts.AllowSorting = False
        ts.ReadOnly = True

        ' PrimerColumna

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "LIN"
        TextCol.HeaderText = "Nº"
        TextCol.Width = 30
        ts.GridColumnStyles.Add(TextCol)

        ' SegundoColumna

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "VENCIMIENTO"
        TextCol.HeaderText = "Vencimiento"
        TextCol.Width = 80
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "AMORTIZACION"
        TextCol.HeaderText = "Amortización"
        TextCol.Width = 90
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "GASTOS_ADMINISTRATIVOS"
        TextCol.HeaderText = "Gastos Admin."
        TextCol.Width = 90
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "INTERES"
        TextCol.HeaderText = "Interés"
        TextCol.Width = 50
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "IVA"
        TextCol.HeaderText = "Iva"
        TextCol.Width = 50
        ts.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "CUOTA"
        TextCol.HeaderText = "Cuota"
        TextCol.Width = 80
        ts.GridColumnStyles.Add(TextCol)

        ts.SelectionBackColor = System.Drawing.Color.PaleGreen
        ts.HeaderBackColor = BottomRightColor.Color
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(ts)

    End Sub

End Class
End Namespace
