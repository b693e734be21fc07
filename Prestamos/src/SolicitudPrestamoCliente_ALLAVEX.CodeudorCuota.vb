' Keeps the loan's co-debtor list in a grid bound to dtCodeudor, computes a French-system
' installment into result labels whenever the amount or rate changes, and rebuilds the payment
' schedule grid after the rate is validated. Adding and removing co-debtors always ends with
' MostrarDataGrid rebinding the grid and AgregarNuevoCodeudor clearing the input.
' cmdGrabar.Enabled acts as an edit-mode gate for every add and delete path. MakeTableDetalle must
' have created dtDetalle before txtPorcentaje_Validated runs, because that handler clears
' dtDetalle's rows and then calls GenerarDataTable.
Imports TxtMoneda.TxtMoneda
Imports System.Data.SqlClient


Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

    Dim dtDetalle As DataTable
    Dim dtTipoPlazo As DataTable
    ''' <summary>
    ''' Form-level counter used by the duplicate loop in AgregarCodeudor, so its value is shared by
    ''' every method that uses i.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Checks run in order (empty, same as client, already listed), and each failure exits early;
    ''' MakeDatasetCodeudor is reached only when all checks pass.
    ''' </summary>
    Private Sub AgregarCodeudor()

        If TextBox4.Text = "" Then
            Mensaje("Ingrese un Codeudor")
            TextBox4.Text = ""
            Exit Sub
        End If
        ' The client is compared by trimmed text, while the duplicate check below compares codes
        ' held in Tag.
        If TextBox4.Text.Trim = TextBox3.Text.Trim Then
            Mensaje("El cliente no puede ser ingresado tambien como codeudor")
            TextBox4.Text = ""
            TextBox4.Tag = 0
            Label7.Text = ""
            TextBox4.Focus()
            Exit Sub
        End If
        For i = 0 To dtCodeudor.Rows.Count - 1 Step 1
            ' Each existing row's CODCODEUDOR is compared with the code stored in TextBox4.Tag, so
            ' two co-debtors with equal names but different codes both pass.
            If TextBox4.Tag = dtCodeudor.Rows(i)("CODCODEUDOR") Then
                Mensaje("Este Codeudor ya fue ingresado")
                ' A duplicate also clears the input so the user starts over.
                AgregarNuevoCodeudor()
                Exit Sub
            End If
        Next

        MakeDatasetCodeudor()
        MostrarDataGrid()
        AgregarNuevoCodeudor()
        TextBox4.Focus()
    End Sub
    ''' <summary>
    ''' Resets the co-debtor input to an empty name and code 0; when saving is disabled, focus goes
    ''' to cmdNuevo instead.
    ''' </summary>
    Private Sub AgregarNuevoCodeudor()
        TextBox4.Text = ""
        TextBox4.Tag = 0
        Label7.Text = ""
        If cmdGrabar.Enabled = True Then
            TextBox4.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation first; if the grid has no valid current row, Delete throws and the
    ''' user is told to select a line.
    ''' </summary>
    Private Sub EliminarCodeudor()
        Dim Msg As New frmMensaje
        Msg.lblMensaje.Text = "Desea eliminar este detalle?"
        Msg.ShowDialog()
        If Msg.DialogResult = DialogResult.Yes Then
            Try
                'Eliminar una linea del datatable
                dtCodeudor.Rows(dgCodeudor.CurrentRowIndex).Delete()
            Catch ex As Exception
                'Error
                Mensaje("Seleccione una Linea!")
            End Try
        Else
            ' On "No", the row highlight is removed so a later delete needs a fresh selection.
            dgCodeudor.UnSelect(dgCodeudor.CurrentRowIndex)
        End If
        ' Both branches then rebind the grid and reset the input.
        Msg.Dispose()
        MostrarDataGrid()
        AgregarNuevoCodeudor()
    End Sub


    ''' <summary>
    ''' Styles are applied before binding; with rows present, the current cell moves to the last row
    ''' (3 rows gives cell 2,0) so the newest co-debtor is visible, and with none the grid is
    ''' unbound.
    ''' </summary>
    Private Sub MostrarDataGrid()
        MakeStyleCodeudor()
        If dtCodeudor.Rows.Count <> 0 Then
            dgCodeudor.DataSource = dtCodeudor
            Dim C As New DataGridCell(dtCodeudor.Rows.Count - 1, 0)
            dgCodeudor.CurrentCell = C
        Else
            dgCodeudor.TableStyles.Clear()
            dgCodeudor.DataSource = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole clicked row, which is what LinkEliminar's IsSelected check requires;
    ''' errors on an empty grid are ignored.
    ''' </summary>
    Private Sub dgCodeudor_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCodeudor.MouseUp
        Try
            dgCodeudor.Select(dgCodeudor.CurrentRowIndex)
        Catch ex As Exception
            'Error
        Finally

        End Try
    End Sub
    Private Sub LinkAgregar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAgregar.LinkClicked
        If cmdGrabar.Enabled Then
            AgregarCodeudor()
        End If

    End Sub
    Private Sub LinkEliminar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkEliminar.LinkClicked
        If cmdGrabar.Enabled = True Then
            Try
                ' Deletion needs a row selected by a click; IsSelected throwing when there is no
                ' current row is caught and shows the same message.
                If Not dgCodeudor.IsSelected(dgCodeudor.CurrentRowIndex) Then
                    Mensaje("Seleccione una Referencia")
                Else
                    EliminarCodeudor()
                End If
            Catch ex As Exception
                Mensaje("Seleccione una Referencia")
            End Try
        End If
    End Sub
    Private Sub LinkAgregar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkAgregar.GotFocus
        ' No mouse button pressed means focus arrived by keyboard, so tabbing onto the link adds
        ' the co-debtor; mouse clicks are left to LinkClicked to avoid adding twice.
        If cmdGrabar.Enabled AndAlso Control.MouseButtons = System.Windows.Forms.MouseButtons.None Then
            AgregarCodeudor()
        End If
    End Sub
    ''' <summary>
    ''' Builds an in-memory two-row table of term units, D and M; index 1 makes months the default.
    ''' </summary>
    Private Sub CargarCombo()
        dtTipoPlazo = New DataTable("TIPOPLAZO")

        Dim Col As DataColumn
        'Columnas
        Col = New DataColumn("CODPLAZO")
        Col.DataType = System.Type.GetType("System.String")
        dtTipoPlazo.Columns.Add(Col)

        Col = New DataColumn("DESPLAZO")
        Col.DataType = System.Type.GetType("System.String")
        dtTipoPlazo.Columns.Add(Col)


        Dim Row As DataRow
        Row = dtTipoPlazo.NewRow
        Row("CODPLAZO") = "D"
        Row("DESPLAZO") = "Días"
        dtTipoPlazo.Rows.Add(Row)

        Row = dtTipoPlazo.NewRow
        Row("CODPLAZO") = "M"
        Row("DESPLAZO") = "Mes/es"
        dtTipoPlazo.Rows.Add(Row)
        ComboBox1.DataSource = dtTipoPlazo
        ComboBox1.ValueMember = "CODPLAZO"
        ComboBox1.DisplayMember = "DESPLAZO"
        ComboBox1.SelectedIndex = 1
    End Sub
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Any non-blank amount triggers a full recalculation; blank clears the result labels.
    ''' </summary>
    Private Sub TxtMoneda2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda2.TextChanged
        If Len(TxtMoneda2.Text.Trim) > 0 Then
            Cuota_FRANCES()
        Else
            lblPorcentaje.Text = ""
            lblSaldo.Text = ""
            lblInteres.Text = ""
            lblCuota.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Capital is amount plus admin costs plus insurance, and the monthly rate is the annual
    ''' percentage divided by 12, rounded to 4 decimals. Payment = C·r(1+r)^n / ((1+r)^n−1), rounded
    ''' to a whole number with Decimal's default banker's rounding. Example: C=1200, 12% annual
    ''' gives r=0.01 and n=12, so 1200·0.01126825/0.126825 ≈ 106.62, shown as 107.
    ''' </summary>
    Private Sub Cuota_FRANCES()
        Try
            Dim Capital As Decimal
            'Tasa efectiva mes
            Dim Tasaefectivames As Decimal
            Dim Tasaefectivames2 As Decimal
            'Dividendo
            Dim Dividendo As Decimal
            'Mensualidades
            Dim Mensualidades As Long
            Mensualidades = Val(TextBox7.Text)
            Dim Cont As Integer
            'Saldo capital
            Dim SaldoCapital As Decimal
            'Interes
            Dim Interes As Decimal
            Dim InteresTotal As Decimal
            'Amortizacion
            Dim Amortizacion As Decimal

            'Tercera Parte, Interes Corresponte
            Dim Nuevodatatable As New DataTable("nuevo")

            Dim Totalinteres As Decimal
            Dim MonedaFormato As TxtMoneda.TxtMoneda
            Dim Tasa As Decimal
            Dim Tasamensual As Decimal
            Dim NegociarDiasDelMes As Decimal
            Dim Diasdelmes As Decimal
            Dim Seguro As Decimal
            Dim CapitalNegociar As Decimal
            Dim Ivainteres As Decimal
            Dim Interesdias As Decimal

            'Calculo del Seguro
            Dim Auxseguro As Decimal

            'Crear TxtMoneda
            Dim TxtMonedaInteres As New TxtMoneda.TxtMoneda
            ' Blank fields are written back as "0" so the CDec calls below do not fail on them.
            If TxtMoneda1.Text.Trim = "" Then
                TxtMoneda1.Text = "0"
            End If
            If txtGastosAdministrativos.Text.Trim = "" Then
                txtGastosAdministrativos.Text = "0"
            End If
            If TxtSeguro.Text.Trim = "" Then
                TxtSeguro.Text = "0"
            End If
            CapitalNegociar = CDec(TxtMoneda1.Text)
            CapitalNegociar = CapitalNegociar + CDec(txtGastosAdministrativos.Text) + CDec(TxtSeguro.Text)
            Tasa = Math.Round(CDec(txtPorcentaje.Text), 4)
            Tasa = Math.Round(Tasa / 12, 4)
            lblPorcentaje.Text = Tasa
            Tasamensual = Tasa / 100

            Dim Formarmed As Decimal
            Dim Formarmen As Decimal

            ' ^ is computed in Double and then stored as Decimal; n=0 or a zero rate makes
            ' Formarmen 0, and the Decimal division throws, which the Catch turns into cleared
            ' labels.
            Formarmed = (1 + Tasamensual) ^ Mensualidades * Tasamensual
            Formarmen = ((1 + Tasamensual) ^ Mensualidades) - 1

            Dividendo = CapitalNegociar * (Formarmed / Formarmen)

            Dividendo = Math.Round(Dividendo)
            lblCuota.Text = Dividendo
            lblCuota.Text = funcion.Ponerpuntos(lblCuota.Text)
            Totalinteres = Dividendo
            InteresTotal = 0
            SaldoCapital = CapitalNegociar
            ' formula is each period's interest on the remaining balance and is summed into
            ' InteresTotal; Interes receives the payment minus that interest and is subtracted
            ' from SaldoCapital.
            For Cont = 1 To Mensualidades Step 1
                Dim formula As Decimal
                Dim Tasapormes As Decimal
                formula = SaldoCapital * Tasamensual
                Interes = Dividendo - formula
                InteresTotal = InteresTotal + formula
                SaldoCapital = SaldoCapital - Interes
            Next Cont
            MonedaFormato = New TxtMoneda.TxtMoneda
            ' Single-installment case: simple interest of monthly rate × TextBox5 × capital / 100.
            ' Example: 12% annual, TextBox5=3, capital 1000 gives 1×3=3%, so interest 30, and
            ' lblCuota later shows the total of 1030.
            If Val(TextBox5.Text) > 1 And Val(TextBox7.Text) = 1 Then
                Tasa = Math.Round(CDec(txtPorcentaje.Text), 4)
                Tasa = Math.Round(Tasa / 12, 4)
                Tasa = Math.Round(CDec(Tasa * Val(TextBox5.Text)), 4)
                lblPorcentaje.Text = Tasa
                Tasa = (Tasa * CapitalNegociar) / 100
                InteresTotal = Tasa
                MonedaFormato.TextoSQL(Tasa)
                lblInteres.Text = MonedaFormato.Text
            Else
                MonedaFormato.TextoSQL(InteresTotal)
                lblInteres.Text = MonedaFormato.Text
            End If
            ' Reparses the formatted interest label by removing dots before Val, so it relies on
            ' '.' being only a thousands separator; Val stops at the first character it cannot
            ' read.
            MonedaFormato.TextoSQL(Val(lblInteres.Text.Replace(".", "")) + CapitalNegociar)
            lblSaldo.Text = MonedaFormato.Text
            If Val(TextBox5.Text) > 1 And Val(TextBox7.Text) = 1 Then
                lblCuota.Text = lblSaldo.Text
            End If

            ' IVA is 10% of total interest, for example 30 gives 3.
            MonedaFormato.TextoSQL((InteresTotal * 10) / 100)
            lblIVA.Text = MonedaFormato.Text

        Catch ex As Exception
            ' Any failure (non-numeric rate or amounts, zero term) clears every result label
            ' instead of showing partial values.
            lblPorcentaje.Text = ""
            lblSaldo.Text = ""
            lblInteres.Text = ""
            lblCuota.Text = ""
            lblSeguro.Text = ""
            lblIVA.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' Editing the rate recalculates immediately; the schedule itself is rebuilt only on Validated.
    ''' </summary>
    Private Sub txtPorcentaje_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPorcentaje.TextChanged
        If Len(txtPorcentaje.Text.Trim) > 0 Then
            Cuota_FRANCES()
        Else
            lblPorcentaje.Text = ""
            lblSaldo.Text = ""
            lblInteres.Text = ""
            lblCuota.Text = ""
            lblSeguro.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Up and Down arrows move between fields, matching the Enter key navigation in KeyPress.
    ''' </summary>
    Private Sub txtPorcentaje_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPorcentaje.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                cmdGrabar.Focus()
        End Select
        Dim Tecla As Keys
    End Sub

    ''' <summary>
    ''' Enter jumps to the save button; a null character is marked handled and discarded.
    ''' </summary>
    Private Sub txtPorcentaje_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPorcentaje.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            ' Si el usuario presiona la tecla Enter..
            cmdGrabar.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow navigation order is TxtMoneda1, this field, then TxtSeguro.
    ''' </summary>
    Private Sub txtGastosAdministrativos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGastosAdministrativos.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TxtSeguro.Focus()
        End Select
        Dim Tecla As Keys
    End Sub

    ''' <summary>
    ''' Enter moves on to the insurance field, continuing the entry sequence.
    ''' </summary>
    Private Sub txtGastosAdministrativos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGastosAdministrativos.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            ' Si el usuario presiona la tecla Enter..
            TxtSeguro.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Creates the schedule table's schema: LIN is numeric and all amounts are strings, so already
    ''' formatted text is stored as is. The table name must stay "dtDetalle" to match the grid
    ''' style's MappingName.
    ''' </summary>
    Private Sub MakeTableDetalle()
        'Creamos el datatable
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        'Creamos las columnas de nuestro datatable
        Dim col As New DataColumn("LIN", GetType(Long))
        Dim colIdMes As DataColumn
        Dim colMes As DataColumn
        Dim colGastosAdmin As DataColumn
        Dim colVencimiento As New DataColumn("VENCIMIENTO", GetType(String))
        Dim colInteres As DataColumn
        Dim coliva As DataColumn
        colMes = New DataColumn("AMORTIZACION", GetType(String))
        colGastosAdmin = New DataColumn("GASTOS_ADMINISTRATIVOS", GetType(String))
        colInteres = New DataColumn("INTERES", GetType(String))
        coliva = New DataColumn("IVA", GetType(String))
        colIdMes = New DataColumn("CUOTA", GetType(String))
        Dim colSeguro As DataColumn
        colSeguro = New DataColumn("SEGURO", GetType(String))

        'Agregamos las columnas a nuestro datatable
        dtDetalle.Columns.Add(col)
        dtDetalle.Columns.Add(colVencimiento)
        dtDetalle.Columns.Add(colMes)
        dtDetalle.Columns.Add(colGastosAdmin)
        dtDetalle.Columns.Add(colInteres)
        dtDetalle.Columns.Add(coliva)
        dtDetalle.Columns.Add(colIdMes)
        dtDetalle.Columns.Add(colSeguro)

    End Sub

    ''' <summary>
    ''' Grid columns appear in the order their styles are added here, not the table's column order,
    ''' so SEGURO shows before INTERES; the style is applied only while MappingName equals the table
    ''' name.
    ''' </summary>
    Private Sub MakeStyleDetalle()

        Dim TableStyle As New DataGridTableStyle
        TableStyle.MappingName = "dtDetalle"
        TableStyle.AlternatingBackColor = Color.LightGray
        TableStyle.AllowSorting = False
        TableStyle.ReadOnly = True
        'Creamos las columnas del dgData

        Dim Col As DataGridTextBoxColumn

        Col = New DataGridTextBoxColumn
        Col.MappingName = "LIN"
        Col.HeaderText = "Nº"
        Col.Width = 30

        TableStyle.GridColumnStyles.Add(Col)

        Col = New DataGridTextBoxColumn
        Col.MappingName = "VENCIMIENTO"
        Col.HeaderText = "Vencimiento"
        Col.Width = 80
        TableStyle.GridColumnStyles.Add(Col)
        Col = New DataGridTextBoxColumn
        Col.MappingName = "AMORTIZACION"
        Col.HeaderText = "Amortización"
        Col.Width = 80
        TableStyle.GridColumnStyles.Add(Col)

        Col = New DataGridTextBoxColumn
        Col.MappingName = "GASTOS_ADMINISTRATIVOS"
        Col.HeaderText = "Gastos Admin."
        Col.Width = 90
        TableStyle.GridColumnStyles.Add(Col)
        Col = New DataGridTextBoxColumn
        Col.MappingName = "SEGURO"
        Col.HeaderText = "Seguro"
        Col.Width = 50
        TableStyle.GridColumnStyles.Add(Col)

        Col = New DataGridTextBoxColumn
        Col.MappingName = "INTERES"
        Col.HeaderText = "Interés"
        Col.Width = 50
        TableStyle.GridColumnStyles.Add(Col)

        Col = New DataGridTextBoxColumn
        Col.MappingName = "IVA"
        Col.HeaderText = "Iva"
        Col.Width = 50
        TableStyle.GridColumnStyles.Add(Col)

        Col = New DataGridTextBoxColumn
        Col.MappingName = "CUOTA"
        Col.HeaderText = "Cuota"
        Col.Width = 80
        TableStyle.GridColumnStyles.Add(Col)

        TableStyle.SelectionBackColor = Color.PaleGreen
        TableStyle.HeaderBackColor = BottomRightColor.Color

        ' Clearing before adding keeps exactly one table style on the grid across repeated
        ' rebuilds.
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(TableStyle)
    End Sub

    ''' <summary>
    ''' Regenerates the whole schedule after a rate edit; rows are cleared and the grid is unbound
    ''' first so GenerarDataTable starts from an empty table.
    ''' </summary>
    Private Sub txtPorcentaje_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPorcentaje.Validated
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        GenerarDataTable()

        MakeStyleDetalle()
        ' Like MostrarDataGrid, it binds only when rows exist and puts the cursor on the last
        ' schedule line.
        If dtDetalle.Rows.Count <> 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim C As New DataGridCell(dtDetalle.Rows.Count - 1, 0)
            dgDetalle.CurrentCell = C
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
    End Sub
End Class
End Namespace
