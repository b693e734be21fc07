' Handles entry of a cash receipt. As the user validates the concept, payment-method and currency
' boxes, the handlers look up codes through funcion and check which concepts fit the invoice or
' receipt voucher. For concepts that ask for a loan, they open IngresoPrestamo so the user can
' pick installments. Detail lines live in the form-level dtDetalle table, which MakeDatasetDetalle
' writes either into the selected grid row or as a new row; concept-13 lines also add a row to the
' loan table through CargarDtParaCapital. The handlers share form state such as the Tag codes of
' the text boxes, i and lineaDetalle, so TextBox4.Tag must hold the concept code before
' MakeDatasetDetalle runs.
Namespace Prestamos
Partial Public Class Ingreso
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Runs after the concept code is accepted. It resolves the description into Label17, reloads
    ''' both voucher codes, then refuses a concept that does not fit the voucher in TextBox8.Tag by
    ''' clearing the concept and putting focus back on it. Concepts 1, 10 and 17 are refused on the
    ''' receipt voucher, and 13 and 2 on the invoice voucher. When TextBox8.Tag is 0 the check is
    ''' skipped.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label17, "CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "DESCONCEPTO", "CAJA = 1 AND NUMCONCEPTO", CStr(EmpCodigo)), WinPopup1)

        ' Both codes are read again on every validation, so they follow the company configuration
        ' row; ISNULL turns a missing value into 0.
        comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", CStr(EmpCodigo), EmpCodigo)
        comprobanteRecibo = funcion.Descripcion_Tabla("ISNULL(COMPROBANTERECIBO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", CStr(EmpCodigo), EmpCodigo)

        ' rs2 holds the value funcion.Validar_Tabla returns for the concept kept in TextBox4.Tag,
        ' and the Select compares it against 1, 10, 17, 13 and 2.
        Dim rs2 As Long = funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", CStr(Val(TextBox4.Tag)), CStr(EmpCodigo))
        If TextBox8.Tag <> 0 Then

            Select Case rs2
                Case 1 '"PRESTAMO"
                    If TextBox8.Tag = comprobanteRecibo Then
                        Mensaje("Este concepto solo puede utilizarse para FACTURA.", WinPopup1)
                        TextBox4.Text = ""
                        TextBox4.Tag = 0
                        Label17.Text = ""
                        TextBox4.Focus()
                        Exit Sub
                    End If
                Case 10 '"COBRO"
                    If TextBox8.Tag = comprobanteRecibo Then
                        Mensaje("Este concepto solo puede utilizarse para FACTURA.", WinPopup1)
                        TextBox4.Text = ""
                        TextBox4.Tag = 0
                        Label17.Text = ""
                        TextBox4.Focus()
                        Exit Sub
                    End If
                Case 17 '"APERTURA"
                    If TextBox8.Tag = comprobanteRecibo Then
                        Mensaje("Este concepto solo puede utilizarse para FACTURA.", WinPopup1)
                        TextBox4.Text = ""
                        TextBox4.Tag = 0
                        Label17.Text = ""
                        TextBox4.Focus()
                        Exit Sub
                    End If
                Case 13 '"APORTE"
                    If TextBox8.Tag = comprobanteFactura Then
                        Mensaje("Este concepto solo puede utilizarse para RECIBO.", WinPopup1)
                        TextBox4.Text = ""
                        TextBox4.Tag = 0
                        Label17.Text = ""
                        TextBox4.Focus()
                        Exit Sub
                    Else
                        ' On a receipt, concept 13 brings Panel4 on top of the other panels so the
                        ' next input is the date field.
                        Panel4.Visible = True
                        Panel4.BringToFront()
                        Me.TextBox12.Focus() 'Fecha de acreditacion
                    End If
                Case 2 '"PAGO"
                    If TextBox8.Tag = comprobanteFactura Then
                        Mensaje("Este concepto solo puede utilizarse para RECIBO.", WinPopup1)
                        TextBox4.Text = ""
                        TextBox4.Tag = 0
                        Label17.Text = ""
                        TextBox4.Focus()
                        Exit Sub
                    End If
            End Select
        End If

        '__________________________________________ PRESTAMO __________________________________
        Dim lin As Integer

        ' lin is 1 only when the grid has a current row and that row is selected, which means an
        ' existing detail line is being edited; otherwise it is 0 and a new line is being added.
        If dgDetalle.CurrentRowIndex < 0 Then
            lin = 0
        ElseIf dgDetalle.IsSelected(dgDetalle.CurrentRowIndex) = False Then
            lin = 0
        Else
            lin = 1
        End If

        ' The loan dialog opens only while saving is enabled, a new line is being added and the
        ' PIDENROPRESTAMO lookup for the concept equals 1. A client must be entered first because
        ' its code in TextBox2.Tag is passed to the dialog.
        If cmdGrabar.Enabled And lin = 0 Then
            If funcion.Validar_Tabla("PIDENROPRESTAMO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", CStr(Val(TextBox4.Tag)), CStr(EmpCodigo)) = 1 Then
                If TextBox2.Text = "" Then
                    Mensaje("Ingrese un Cliente", WinPopup1)
                    TextBox4.Text = ""
                    Label17.Text = ""
                    TextBox2.Focus()
                    Exit Sub
                End If

                Dim frm As New IngresoPrestamo
                frm._Ingreso = 1
                frm.modificar = 0
                frm.canDecimales = canDecimales
                frm.codCliente = Val(TextBox2.Tag)
                frm.codMoneda = Val(TextBox3.Tag)
                ' DataTable is a reference type, so the dialog works on the same dtPrestamo
                ' instance as this form.
                frm.dt = dtPrestamo
                frm.FechaMovimiento = Fecha1.FechaCadena
                frm.FechaProceso = Fecha2.FechaCadena
                frm.fechaUltimoPago = Fecha3.FechaCadena
                frm.codcomprobante = Val(TextBox8.Tag)
                frm.codconcepto = Val(TextBox4.Tag)

                ' On OK, the total goes into TxtMoneda5 and the observation is built from the
                ' dialog fields. For example, TextBox1 = 25, TextBox3 = 3, TextBox4 = 5 and
                ' TextBox2 = 12 give "Cobro de Préstamo Nº 25 desde cuota 3 hasta 5/12" followed
                ' by the text of Label40. AgregarDetalle runs before AgregarPrestamo(frm). On
                ' cancel, only the concept text and its label are cleared; TextBox4.Tag keeps its
                ' code.
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    TxtMoneda5.Text = frm.TxtMoneda18.Text
                    TextBox5.Text = "Cobro de Préstamo Nº " & frm.TextBox1.Text & " desde cuota " & frm.TextBox3.Text & " hasta " & frm.TextBox4.Text & "/" & frm.TextBox2.Text & " " & frm.Label40.Text
                    ' The interest and insurance texts use only the first installment number, for
                    ' example "25 CUOTA 3/12 ... Interes".
                    INTERES_OBS = frm.TextBox1.Text & " CUOTA " & frm.TextBox3.Text & "/" & frm.TextBox2.Text & " " & frm.Label40.Text & " Interes"
                    SEGURO_OBS = frm.TextBox1.Text & " CUOTA " & frm.TextBox3.Text & "/" & frm.TextBox2.Text & " " & frm.Label40.Text & " Seguro"
                    AgregarDetalle()
                    AgregarPrestamo(frm)
                Else
                    TextBox4.Text = ""
                    Label17.Text = ""
                    TextBox4.Focus()
                End If
                ' The dialog is disposed only after all of its fields have been copied into this
                ' form.
                frm.Dispose()
            End If
        End If


        ' This check is separate from the dialog path: a concept whose lookup value is 2, with
        ' text present, calls Importe with the movement date.
        If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", CStr(Val(TextBox4.Tag)), CStr(EmpCodigo)) = 2 And TextBox4.Text <> "" Then Importe(Fecha1.FechaCadena)


    End Sub

    ''' <summary>
    ''' Resolves the payment-method code into Label24. While saving is enabled and no currency has
    ''' been typed yet, MonedaPredeterminadaFormaCobro fills in a default currency.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label24, "CODFORCOBRO", "TIPOFORMACOBRO", "DESFORCOBRO", "NUMFORCOBRO", CStr(EmpCodigo)), WinPopup1)

        If cmdGrabar.Enabled = True Then
            If TextBox6.Text <> "" And TextBox7.Text = "" Then MonedaPredeterminadaFormaCobro()
        End If

    End Sub

    ''' <summary>
    ''' Resolves the currency code. An empty box loads the default currency; a typed currency has
    ''' its decimals and exchange rate refreshed. In both cases TxtMoneda8 is then recomputed from
    ''' vuelto.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label26, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", CStr(EmpCodigo)), WinPopup1)
        If cmdGrabar.Enabled = True Then
            If TextBox7.Text = "" Then
                MonedaPredeterminadaFormaCobro()
            Else
                DecimalMonedaFormaCobro()
                MonedaCotizacionFormaCobro()
            End If
            Dim Dec As Integer = TxtMoneda8.TxtMonedaDecimales
            ' vuelto is negated, scaled by TxtMoneda1 / TxtMoneda6 and rounded to the decimals of
            ' TxtMoneda8. With vuelto -50, TxtMoneda1 2 and TxtMoneda6 4, the result is 50 * 2 / 4
            ' = 25. CDec throws on non-numeric text, and a zero in TxtMoneda6 throws a
            ' DivideByZeroException.
            Dim MontoCalculado As Decimal = Math.Round(((vuelto * -1) * CDec(TxtMoneda1.Text)) / CDec(TxtMoneda6.Text), Dec)
            TxtMoneda8.TextoSQL(MontoCalculado)
        End If
    End Sub
    ''' <summary>
    ''' This handler and the two below copy each amount box into its label on every change.
    ''' </summary>
    Private Sub TxtMoneda3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.TextChanged
        Label7.Text = TxtMoneda3.Text
    End Sub
    Private Sub TxtMoneda4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.TextChanged
        Label29.Text = TxtMoneda4.Text
    End Sub
    Private Sub TxtMoneda9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda9.TextChanged
        Label9.Text = TxtMoneda9.Text
    End Sub
    ''' <summary>
    ''' While saving is enabled, entering the concept box with no currency sends focus back to
    ''' TextBox3, so a currency is chosen before a concept.
    ''' </summary>
    Private Sub TextBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus
        If cmdGrabar.Enabled = True Then
            If TextBox3.Text = "" Then
                Mensaje("Ingrese una Moneda", WinPopup1)
                TextBox3.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the payment box is empty and TxtMoneda9 is negative, the method is prefilled with the
    ''' code funcion.Maximo returns over the company's priority-1 rows, followed by its number and
    ''' description.
    ''' </summary>
    Private Sub TextBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus
        If cmdGrabar.Enabled = True Then
            If TextBox6.Text = "" And CDec(TxtMoneda9.Text) < 0 Then
                TextBox6.Tag = funcion.Maximo("CODFORCOBRO", "TIPOFORMACOBRO WHERE PRIORIDAD = 1 AND CODEMPRESA = " & EmpCodigo)
                TextBox6.Text = funcion.Descripcion_Tabla("NUMFORCOBRO", "TIPOFORMACOBRO", "CODFORCOBRO", CStr(Val(TextBox6.Tag)), EmpCodigo)
                Label24.Text = funcion.Descripcion_Tabla("DESFORCOBRO", "TIPOFORMACOBRO", "CODFORCOBRO", CStr(Val(TextBox6.Tag)), EmpCodigo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' All four panels share this handler. Each event checks every panel again, so each button's
    ''' bold font matches its own panel's visibility no matter which panel fired the event.
    ''' </summary>
    Private Sub Panel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel0.VisibleChanged, Panel1.VisibleChanged, Panel2.VisibleChanged, Panel3.VisibleChanged
        If Panel0.Visible = True Then
            cmdDetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdDetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If

        If Panel1.Visible = True Then
            cmdFormaCobro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdFormaCobro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If

        If Panel2.Visible = True Then
            cmdPrestamo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdPrestamo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If

        If Panel3.Visible = True Then
            cmdCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Else
            cmdCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        End If
    End Sub

    ''' <summary>
    ''' For each panel, binds the grid to its table and puts the current cell on the last row, but
    ''' only when the panel is visible and the table has rows; otherwise it removes the styles and
    ''' the data source. With three detail rows and Panel0 visible, the current cell becomes row 2,
    ''' column 0.
    ''' </summary>
    Private Sub MostrarDataGrid()
        If Panel0.Visible = True Then
            If dtDetalle.Rows.Count <> 0 Then
                MakeStyleDetalle()
                dgDetalle.DataSource = dtDetalle
                Dim CurrentCells As New DataGridCell(dtDetalle.Rows.Count - 1, 0)
                dgDetalle.CurrentCell = CurrentCells
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If

        If Panel1.Visible = True Then
            If dtFormaCobro.Rows.Count <> 0 Then
                MakeStyleFormaCobro()
                dgFormaCobro.DataSource = dtFormaCobro
                Dim CurrentCells As New DataGridCell(dtFormaCobro.Rows.Count - 1, 0)
                dgFormaCobro.CurrentCell = CurrentCells
            Else
                dgFormaCobro.TableStyles.Clear()
                dgFormaCobro.DataSource = Nothing
            End If
        Else
            dgFormaCobro.TableStyles.Clear()
            dgFormaCobro.DataSource = Nothing
        End If

        If Panel2.Visible = True Then
            If dtPrestamo.Rows.Count <> 0 Then
                MakeStylePrestamo()
                dgPrestamo.DataSource = dtPrestamo
                Dim CurrentCells As New DataGridCell(dtPrestamo.Rows.Count - 1, 0)
                dgPrestamo.CurrentCell = CurrentCells
            Else
                dgPrestamo.TableStyles.Clear()
                dgPrestamo.DataSource = Nothing
            End If
        Else
            dgPrestamo.TableStyles.Clear()
            dgPrestamo.DataSource = Nothing
        End If

        If Panel3.Visible = True Then
            If dtCheque.Rows.Count <> 0 Then
                MakeStyleCheque()
                dgCheque.DataSource = dtCheque
                Dim CurrentCells As New DataGridCell(dtCheque.Rows.Count - 1, 0)
                dgCheque.CurrentCell = CurrentCells
            Else
                dgCheque.TableStyles.Clear()
                dgCheque.DataSource = Nothing
            End If
        Else
            dgCheque.TableStyles.Clear()
            dgCheque.DataSource = Nothing
        End If

    End Sub

#End Region

#Region "Detalle"

    ''' <summary>
    ''' Rebuilds dtDetalle from the stored detail of the record in TextBox1.Tag. Each source row is
    ''' copied into the entry controls and committed through MakeDatasetDetalle, the same path as
    ''' manual entry, so concept-13 rows also add loan rows.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim dt As New DataTable
        dt = sentCajaIngreso.DsRecorrerDetalle(CLng(Val(TextBox1.Tag)))
        ' The grid lets go of the table while it is refilled (a bound grid keeps its old current row).
        dgDetalle.DataSource = Nothing
        dtDetalle.Rows.Clear()
        ' AgregarNuevoDetalle runs before the loop and after each committed row to prepare the
        ' controls for the next entry.
        Call AgregarNuevoDetalle()

        Try
            For i As Integer = 0 To dt.Rows.Count - 1

                TextBox4.Tag = dt.Rows(i)("CODCONCEPTO")
                Label17.Text = dt.Rows(i)("DESCONCEPTO")
                TxtMoneda5.Tag = dt.Rows(i)("CODPRESTAMO")
                TextBox5.Text = dt.Rows(i)("OBSERVACION")
                ' A null IMPORTE, OBSERVACION or DESCONCEPTO makes its conversion throw. The Catch
                ' shows the exception and loading stops, but the rows already added stay in
                ' dtDetalle.
                Dim c As Decimal = dt.Rows(i)("IMPORTE")
                TxtMoneda5.TextoSQL(c)

                Call MakeDatasetDetalle()
                Call AgregarNuevoDetalle()
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' The source table is disposed whether or not a row failed.
            dt.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Defines the columns of dtDetalle. The table name must match the "dtDetalle" MappingName in
    ''' MakeStyleDetalle, or the grid ignores that style. IMPORTE is a string column because it
    ''' takes TxtMoneda5.Text as typed.
    ''' </summary>
    Private Sub MakeTableDetalle()
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim c1 As New DataColumn("LIN", GetType(System.Int64))
        Dim c0 As New DataColumn("LINEADETALLE", GetType(System.Int64))
        Dim c2 As New DataColumn("CODCONCEPTO", GetType(System.Int64))
        Dim c3 As New DataColumn("CONCEPTO", GetType(System.String))
        Dim c4 As New DataColumn("CODPRESTAMO", GetType(System.Int64))
        Dim c5 As New DataColumn("IMPORTE", GetType(System.String))
        Dim c6 As New DataColumn("OBSERVACION", GetType(System.String))


        dtDetalle.Columns.Add(c1)
        dtDetalle.Columns.Add(c0)
        dtDetalle.Columns.Add(c2)
        dtDetalle.Columns.Add(c3)
        dtDetalle.Columns.Add(c4)
        dtDetalle.Columns.Add(c5)
        dtDetalle.Columns.Add(c6)

    End Sub

    ''' <summary>
    ''' Writes the entry controls into dtDetalle: over the selected grid row when lin is 1,
    ''' otherwise as a new row. Either way, i is left as the 1-based position of the row written,
    ''' and CargarDtParaCapital reads that value.
    ''' </summary>
    Private Sub MakeDatasetDetalle()
        Dim lin As Integer
        If dgDetalle.CurrentRowIndex < 0 Then
            lin = 0
        ElseIf dgDetalle.IsSelected(dgDetalle.CurrentRowIndex) = False Then
            lin = 0
        Else
            lin = 1
        End If

        If lin > 0 Then
            i = dgDetalle.CurrentRowIndex + 1
            dtDetalle.Rows(dgDetalle.CurrentRowIndex)("CODCONCEPTO") = TextBox4.Tag
            dtDetalle.Rows(dgDetalle.CurrentRowIndex)("CONCEPTO") = Label17.Text
            dtDetalle.Rows(dgDetalle.CurrentRowIndex)("CODPRESTAMO") = TxtMoneda5.Tag
            dtDetalle.Rows(dgDetalle.CurrentRowIndex)("IMPORTE") = TxtMoneda5.Text
            dtDetalle.Rows(dgDetalle.CurrentRowIndex)("OBSERVACION") = TextBox5.Text

        Else
            'Incrementa el numero de linea
            lineaDetalle += 1
            ' LIN is the 1-based row position, while lineaDetalle is only ever incremented here.
            ' With two rows present, the new row gets LIN 3 at index 2 and LINEADETALLE equal to
            ' the incremented counter.
            i = dtDetalle.Rows.Count + 1

            newRow1 = dtDetalle.NewRow()

            newRow1("LIN") = (i)
            dtDetalle.Rows.Add(newRow1)

            dtDetalle.Rows(i - 1)("LINEADETALLE") = lineaDetalle
            dtDetalle.Rows(i - 1)("CODCONCEPTO") = TextBox4.Tag
            dtDetalle.Rows(i - 1)("CONCEPTO") = Label17.Text
            dtDetalle.Rows(i - 1)("CODPRESTAMO") = TxtMoneda5.Tag
            dtDetalle.Rows(i - 1)("IMPORTE") = TxtMoneda5.Text
            dtDetalle.Rows(i - 1)("OBSERVACION") = TextBox5.Text

        End If
        Call CargarDtParaCapital()
    End Sub

    ''' <summary>
    ''' Looks at the row just written (index i - 1). If its concept is 13, it adds one CAPITAL row
    ''' to the loan table. That row carries the detail line, the loan code, the loan number read
    ''' from PRESTAMOCABECERA, the installment fields NROCUOTA and HASTANROCUOTA, and the row's
    ''' amount in three amount positions, with zeros in the others.
    ''' </summary>
    Private Sub CargarDtParaCapital()
        Dim co As Integer = 0

        If dtDetalle.Rows.Count > 0 Then
            If dtDetalle.Rows(i - 1)("CODCONCEPTO") = "13" Then
                Dim numPrestamo As String
                ' The loop exits after its first pass, so at most one loan row is added per call
                ' whatever the number of detail rows.
                For Each miDataRow As DataRow In dtDetalle.Rows
                    numPrestamo = funcion.ExecuteScalar("SELECT NUMPRESTAMO FROM PRESTAMOCABECERA WHERE CODPRESTAMO= '" & dtDetalle.Rows(i - 1)("CODPRESTAMO") & "' ")
                    AddPrestamoRow(dtDetalle.Rows(i - 1)("LINEADETALLE"), dtDetalle.Rows(i - 1)("CODPRESTAMO"), numPrestamo, CInt(NROCUOTA), HASTANROCUOTA, dtDetalle.Rows(i - 1)("IMPORTE"), "0", dtDetalle.Rows(i - 1)("IMPORTE"), "0", "0", "0", "0", dtDetalle.Rows(i - 1)("IMPORTE"), "CAPITAL", NROCUOTA)
                    co = co + 1
                    Exit For
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the only style for dgDetalle, showing CONCEPTO, IMPORTE and OBSERVACION. Once a style
    ''' with column styles is applied, LIN, LINEADETALLE and the code columns stay in the table but
    ''' are not displayed.
    ''' </summary>
    Private Sub MakeStyleDetalle()

        Dim dgStyle As New DataGridTableStyle
        dgStyle.MappingName = "dtDetalle"
        dgStyle.AlternatingBackColor = Color.LightGray
        dgStyle.AllowSorting = False
        dgStyle.ReadOnly = True


        'aqui creamos las columnas 
        Dim csNombre As New DataGridTextBoxColumn
        csNombre.MappingName = "CONCEPTO"
        csNombre.HeaderText = "Concepto"
        csNombre.Width = 300

        dgStyle.GridColumnStyles.Add(csNombre)

        csNombre = New DataGridTextBoxColumn
        csNombre.MappingName = "IMPORTE"
        csNombre.HeaderText = "Importe"
        csNombre.Width = 100

        dgStyle.GridColumnStyles.Add(csNombre)

        csNombre = New DataGridTextBoxColumn
        csNombre.MappingName = "OBSERVACION"
        csNombre.HeaderText = "Observación"
        csNombre.Width = 500

        dgStyle.GridColumnStyles.Add(csNombre)

        dgStyle.SelectionBackColor = Color.PaleGreen
        dgStyle.BackColor = TopLeftColor.Color
        dgStyle.HeaderBackColor = BottomRightColor.Color

        dgStyle.SelectionForeColor = Color.Black
        dgDetalle.CaptionBackColor = BottomRightColor.Color

        dgDetalle.ReadOnly = True

        ' The grid's style collection rejects a second style with the same MappingName, so the old
        ' style is cleared before each add; MostrarDataGrid calls this method each time it shows
        ' the panel.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(dgStyle)

    End Sub

#End Region


End Class
End Namespace
