' Builds the installment-schedule tables and their grid styles, handles the lookups for
' amortization method and credit type, loads the interest and administrative-expense data, and
' recalculates the schedule. Validating the fields read by DatosInteres (TextBox7, TextBox6,
' TextBox5) fills the expense fields and hands the interest to txtPorcentaje. txtPorcentaje then
' runs Validaciones and either builds the schedule with MetodoFrances or MetodoFrancesResol or
' empties it with LimpiarDetalleCuota. The form-level fields porcengasadmin, gastoadminTotal,
' codTipoInteres, dtDetalle, dtDetalleNvo and the montocuota totals are shared across these calls.
' Both tables must exist before LimpiarDetalleCuota runs, and cmdGrabar.Enabled decides which
' event path is active.
Imports System.Math
Imports Funcion
Imports MetroFramework
Imports SentSolicitudPrestamoCliente.SolicitudPrestamoCliente
Imports Microsoft.Office.Interop
Imports TxtMoneda

Namespace Prestamos
Partial Public Class SolicitudPrestamoNuevo
    Inherits MetroFramework.Forms.MetroForm

    ''' <summary>
    ''' Creates the schedule table for the standard calculation; its name "dtDetalle" must match the
    ''' MappingName in MakeStyleDetalle, or the grid ignores that style. Calling Clear on a table
    ''' this new removes nothing.
    ''' </summary>
    Private Sub MakeTableDetalle()
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()


        Dim columLin As New DataColumn("LIN", GetType(Int64))
        Dim columVencimiento As New DataColumn("VENCIMIENTO", GetType(String))
        Dim columCapital As New DataColumn("CAPITAL", GetType(Decimal))
        Dim columAmortizacion As New DataColumn("AMORTIZACION", GetType(Decimal))
        Dim columGtsAdministrativos As New DataColumn("GASTOS ADMINISTRATIVOS", GetType(Decimal))
        Dim columInteres As New DataColumn("INTERES", GetType(Decimal))
        Dim columInvActivo As New DataColumn("IVA", GetType(Decimal))
        Dim columCuota As New DataColumn("CUOTA", GetType(Decimal))

        '15/11/2021 Se agrega columna de Gastos Administrativos
        dtDetalle.Columns.Add(columLin)
        ' The position of a column in the table does not set the order on screen; the grid follows
        ' the order of the column styles in MakeStyleDetalle, which puts administrative expenses
        ' before interest.
        dtDetalle.Columns.Add(columVencimiento)
        dtDetalle.Columns.Add(columCapital)
        dtDetalle.Columns.Add(columAmortizacion)
        dtDetalle.Columns.Add(columInteres)
        dtDetalle.Columns.Add(columInvActivo)
        dtDetalle.Columns.Add(columGtsAdministrativos)
        dtDetalle.Columns.Add(columCuota)

    End Sub

    ''' <summary>
    ''' Creates the table for the calculation chosen through NvaResol. Instead of an
    ''' administrative-expense column it has INTERESSINIVA, and its name must match the MappingName
    ''' in MakeStyleDetalleNuevo.
    ''' </summary>
    Private Sub MakeTableDetalleNvo()
        dtDetalleNvo = New DataTable("dtDetalleNvo")
        dtDetalleNvo.Clear()


        Dim columLin As New DataColumn("LIN", GetType(Int64))
        Dim columVencimiento As New DataColumn("VENCIMIENTO", GetType(String))
        Dim columCapital As New DataColumn("CAPITAL", GetType(Decimal))
        Dim columAmortizacion As New DataColumn("AMORTIZACION", GetType(Decimal))
        Dim columInteres As New DataColumn("INTERES", GetType(Decimal))
        Dim columInteresSinIva As New DataColumn("INTERESSINIVA", GetType(Decimal))
        Dim columInvActivo As New DataColumn("IVA", GetType(Decimal))
        Dim columCuota As New DataColumn("CUOTA", GetType(Decimal))

        dtDetalleNvo.Columns.Add(columLin)
        dtDetalleNvo.Columns.Add(columVencimiento)
        dtDetalleNvo.Columns.Add(columCapital)
        dtDetalleNvo.Columns.Add(columAmortizacion)
        dtDetalleNvo.Columns.Add(columInteres)
        dtDetalleNvo.Columns.Add(columInvActivo)
        dtDetalleNvo.Columns.Add(columInteresSinIva)
        dtDetalleNvo.Columns.Add(columCuota)

    End Sub

    ''' <summary>
    ''' Builds the read-only, unsortable layout for dtDetalle and makes it the only style on
    ''' dgDetalle. Visible order, header text and width come from the order in which the column
    ''' styles are added here.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim estiloTable As New DataGridTableStyle
        Dim columnTxt As DataGridTextBoxColumn

        estiloTable.MappingName = "dtDetalle"
        estiloTable.AlternatingBackColor = Drawing.Color.LightGray
        'Estilo para las columnas
        estiloTable.AllowSorting = False
        estiloTable.ReadOnly = True

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "LIN"
        columnTxt.HeaderText = "Nº"
        columnTxt.Width = 30
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)


        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "VENCIMIENTO"
        columnTxt.HeaderText = "Vencimiento"
        columnTxt.Width = 90
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "CAPITAL"
        columnTxt.HeaderText = "Capital"
        columnTxt.Width = 90
        ' "##,0.##" groups thousands and shows at most two decimals, so 1234567.5 shows as
        ' 1,234,567.5 and 250000 as 250,000, with separators taken from the current culture.
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "AMORTIZACION"
        columnTxt.HeaderText = "Amortización"
        columnTxt.Width = 90
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        '15/11/2021 Se agrega columna de Gastos Administrativos
        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "GASTOS ADMINISTRATIVOS"
        columnTxt.HeaderText = "Gastos Admin."
        columnTxt.Width = 90
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "INTERES"
        columnTxt.HeaderText = "Interés"
        columnTxt.Width = 70
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)


        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "IVA"
        columnTxt.HeaderText = "Iva"
        columnTxt.Width = 50
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)


        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "CUOTA"
        columnTxt.HeaderText = "Cuota"
        columnTxt.Width = 80
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        estiloTable.SelectionBackColor = Drawing.Color.PaleGreen
        estiloTable.HeaderBackColor = BottomRightColor.Color
        dgDetalle.ReadOnly = True
        ' Removing the old styles first lets this method and MakeStyleDetalleNuevo be called in
        ' any order and any number of times; the collection refuses a second style with the same
        ' mapping name.
        dgDetalle.TableStyles.Clear()

        dgDetalle.TableStyles.Add(estiloTable)
    End Sub

    ''' <summary>
    ''' Same layout as MakeStyleDetalle, but mapped to dtDetalleNvo, with the interest-without-IVA
    ''' column and no administrative-expense column. It also clears dgDetalle's styles, so whichever
    ''' of the two methods ran last decides the layout.
    ''' </summary>
    Private Sub MakeStyleDetalleNuevo()
        Dim estiloTable As New DataGridTableStyle
        Dim columnTxt As DataGridTextBoxColumn

        estiloTable.MappingName = "dtDetalleNvo"
        estiloTable.AlternatingBackColor = Drawing.Color.LightGray
        'Estilo para las columnas
        estiloTable.AllowSorting = False
        estiloTable.ReadOnly = True

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "LIN"
        columnTxt.HeaderText = "Nº"
        columnTxt.Width = 30
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)


        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "VENCIMIENTO"
        columnTxt.HeaderText = "Vencimiento"
        columnTxt.Width = 90
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "CAPITAL"
        columnTxt.HeaderText = "Capital"
        columnTxt.Width = 90
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "AMORTIZACION"
        columnTxt.HeaderText = "Amortización"
        columnTxt.Width = 90
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "INTERES"
        columnTxt.HeaderText = "Interés"
        columnTxt.Width = 70
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "INTERESSINIVA"
        columnTxt.HeaderText = "Interes s/ IVA"
        columnTxt.Width = 90
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "IVA"
        columnTxt.HeaderText = "Iva"
        columnTxt.Width = 50
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)


        columnTxt = New DataGridTextBoxColumn
        columnTxt.MappingName = "CUOTA"
        columnTxt.HeaderText = "Cuota"
        columnTxt.Width = 80
        columnTxt.Format = "##,0.##"
        columnTxt.Alignment = HorizontalAlignment.Center
        estiloTable.GridColumnStyles.Add(columnTxt)

        estiloTable.SelectionBackColor = Drawing.Color.PaleGreen
        estiloTable.HeaderBackColor = BottomRightColor.Color
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()

        dgDetalle.TableStyles.Add(estiloTable)
    End Sub

    ''' <summary>
    ''' Enter moves on to TextBox6. '*' (code 42) opens the amortization-method lookup, which
    ''' returns its choice through the shared fields Campo_clave_tablas, Campo_numero_tablas and
    ''' Campo_descripcion_tablas.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                Me.TextBox6.Focus()
        End Select

        Select Case KeyAscii
            Case 42
                Buscar_Tabla("METODOAMORTIZACION", "DESMETODOAMORTIZACION", "CODMETODOAMORTIZACION", "NUMMETODOAMORTIZACION", "Buscar Metodo de Amortizacion", "", "", "", "", "", "", "", "", "", "", "", "")

                ' A key of zero means nothing was picked, so the method number, Tag and label keep
                ' their earlier values.
                If Campo_clave_tablas <> 0 Then
                    TextBox9.Tag = Campo_clave_tablas
                    TextBox9.Text = Campo_numero_tablas

                    Label27.Text = Campo_descripcion_tablas
                End If

                ' Setting KeyAscii to zero marks the key as handled, so the '*' never appears in
                ' the box; Enter is not suppressed.
                KeyAscii = 0
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as TextBox9_KeyPress for the credit type: Enter goes to TextBox3 and '*' opens
    ''' the TIPOCREDITO lookup, whose result fills TextBox10 and Label33.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                Me.TextBox3.Focus()
        End Select

        Select Case KeyAscii
            Case 42
                Buscar_Tabla("TIPOCREDITO", "DESTIPOCREDITO", "CODTIPOCREDITO", "NUMTIPOCREDITO", "Buscar Tipo de Credito", "", "", "", "", "", "", "", "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas

                    Label33.Text = Campo_descripcion_tablas
                End If

                KeyAscii = 0
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys move between fields: Down to TextBox6, Up to Fecha1.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                Me.TextBox6.Focus()

            Case Keys.Up
                Me.Fecha1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up returns to TextBox6 and Down goes on to TextBox3, keeping the sequence Fecha1 → TextBox9
    ''' → TextBox6 → TextBox10 → TextBox3.
    ''' </summary>
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()

            Case Keys.Down
                Me.TextBox3.Focus()
        End Select
    End Sub


    Private Sub TextBox7_TextChanged(sender As Object, e As EventArgs) Handles TextBox7.TextChanged

    End Sub
    ''' <summary>
    ''' Only creates a VerInformes instance and keeps it in the form field Ver.
    ''' </summary>
    Private Sub infProforma()
        Ver = New VerInformes()
    End Sub

    ''' <summary>
    ''' Recalculates when the rate text changes while cmdGrabar is disabled; txtPorcentaje_Validated
    ''' covers the case when it is enabled. Both the amount field (TextBox7) and the rate must be
    ''' numeric.
    ''' </summary>
    Private Sub txtPorcentaje_TextChanged(sender As Object, e As EventArgs) Handles txtPorcentaje.TextChanged
        If IsNumeric(TextBox7.Text.Trim) And IsNumeric(Me.txtPorcentaje.Text.Trim) _
            And Me.cmdGrabar.Enabled = False Then

            Dim flagErr As Boolean
            flagErr = Validaciones()
            If flagErr Then
                ' With NvaResol unchecked, the method code in TextBox9.Tag picks the calculation:
                ' 0 or 1 run MetodoFrances, 2 to 4 show a notice and return focus, and any other
                ' value does nothing.
                If NvaResol.Checked = False Then
                    If TextBox9.Tag = 1 Or TextBox9.Tag = 0 Then
                        MetodoFrances()
                    ElseIf TextBox9.Tag = 2 Or TextBox9.Tag = 3 Or TextBox9.Tag = 4 Then
                        'Si hay mas calculos se agregan los CASE
                        MsgBox("El sistema seleccionado no se encuentra disponible por el momento, favor verificar.")
                        TextBox9.Focus()
                    End If
                Else
                    ' With NvaResol checked, MetodoFrancesResol runs whatever amortization method
                    ' is selected.
                    MetodoFrancesResol()
                End If
            Else
                ' When Validaciones returns False, the shown schedule and its totals are cleared
                ' so they don't go with inputs that failed validation.
                LimpiarDetalleCuota()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the rows from both tables, unbinds the grid and drops its styles, blanks the total
    ''' labels and resets the shared totals to zero. It assumes MakeTableDetalle and
    ''' MakeTableDetalleNvo have already created the tables.
    ''' </summary>
    Private Sub LimpiarDetalleCuota()
        dtDetalle.Clear()
        dtDetalleNvo.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        lblCuotaTOTAL.Text = ""
        lblAmortizacion.Text = ""
        lblInteresTOTAL.Text = ""

        montocuota = 0
        amortizacionprestamo = 0
        interesprestamo = 0
        montoseguro = 0
    End Sub

    Private Sub TxtMoneda4_TextChanged(sender As Object, e As EventArgs) Handles TxtMoneda4.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged

    End Sub

    ''' <summary>
    ''' In edit mode, looks up the typed method number in METODOAMORTIZACION for company EmpCodigo.
    ''' If found, Label27 gets the description and Tag gets the internal code that the recalculation
    ''' branches on; if not found, both keep their earlier values.
    ''' </summary>
    Private Sub TextBox9_Validated(sender As Object, e As EventArgs) Handles TextBox9.Validated
        If cmdGrabar.Enabled = True And TextBox9.Text.Trim.Length > 0 Then
            Dim flag As Boolean = True
            flag = Principal.funcion.Validar_Tabla_cod_string("CODMETODOAMORTIZACION", "METODOAMORTIZACION", "NUMMETODOAMORTIZACION", TextBox9.Text, EmpCodigo)
            If flag = True Then
                Label27.Text = Principal.funcion.Descripcion_Tabla("DESMETODOAMORTIZACION", "METODOAMORTIZACION", "NUMMETODOAMORTIZACION", TextBox9.Text, EmpCodigo)
                TextBox9.Tag = Principal.funcion.Descripcion_Tabla("CODMETODOAMORTIZACION", "METODOAMORTIZACION", "NUMMETODOAMORTIZACION", TextBox9.Text, EmpCodigo)
            End If
        End If
        ' An empty method in edit mode shows a message and sends focus back to TextBox9.
        If Me.cmdGrabar.Enabled = True And TextBox9.Text.Trim = "" Then
            Principal.Mensaje("Debe ingresar el metodo de amortización, favor verificar", Nothing)
            TextBox9.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup for the credit type against TIPOCREDITO, filling Label33 and TextBox10.Tag. An
    ''' empty value raises no message here.
    ''' </summary>
    Private Sub TextBox10_Validated(sender As Object, e As EventArgs) Handles TextBox10.Validated
        If cmdGrabar.Enabled = True And TextBox10.Text.Trim.Length > 0 Then
            Dim flag As Boolean = True
            flag = Principal.funcion.Validar_Tabla_cod_string("CODTIPOCREDITO", "TIPOCREDITO", "NUMTIPOCREDITO", TextBox10.Text, EmpCodigo)
            If flag = True Then
                Label33.Text = Principal.funcion.Descripcion_Tabla("DESTIPOCREDITO", "TIPOCREDITO", "NUMTIPOCREDITO", TextBox10.Text, EmpCodigo)
                TextBox10.Tag = Principal.funcion.Descripcion_Tabla("CODTIPOCREDITO", "TIPOCREDITO", "NUMTIPOCREDITO", TextBox10.Text, EmpCodigo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the interest rate and the administrative-expense rule for the selection in
    ''' TextBox6.Tag and the amount text in TextBox7, then sets the expense amount and its
    ''' percentage on screen. The expense can be a percentage of the amount or a fixed amount, and
    ''' the other value is derived from the one given.
    ''' </summary>
    Private Sub DatosInteres()
        Dim tablaInteres As New DataTable
        tablaInteres.Clear()
        ' Reset first, so a query that returns no rows leaves no expense values from an earlier
        ' selection.
        porcengasadmin = 0
        gastoadminTotal = 0

        tablaInteres = sentSolicitud.DatosInteres(TextBox6.Tag, TextBox7.Text, EmpCodigo)

        Dim interes As Decimal
        Try
            If tablaInteres.Rows.Count > 0 Then
                ' If more than one row comes back, each pass overwrites the variables, so the last
                ' row's values are the ones used.
                For index As Integer = 0 To tablaInteres.Rows.Count - 1

                    interes = tablaInteres.Rows(index)("INTERES")
                    porcengasadmin = tablaInteres.Rows(index)("PORCENGASTOSADMIN")
                    gastoadminTotal = tablaInteres.Rows(index)("MONTOGASTOSADMIN")
                    codTipoInteres = tablaInteres.Rows(index)("CODTIPOINTERES")
                Next
            Else
                ' No matching rows sets the rate to "0" and stops before the expense fields are
                ' touched.
                Me.txtPorcentaje.Text = "0"
                Exit Sub
            End If
            ' A base amount above zero is required; this also prevents a division by zero when the
            ' percentage is derived.
            If Me.TxtMoneda1.TxtMonedaBase > 0 Then
                ' Percentage only: expense = Round(base × pct / 100, 0); for example, 10,000,000
                ' at 2.5 gives 250,000.
                If porcengasadmin > 0 And gastoadminTotal = 0 Then
                    Me.TxtMoneda4.Text = CStr(Round((Me.TxtMoneda1.TxtMonedaBase * (porcengasadmin) / 100), 0))
                    Me.TxtMoneda4.Text = Principal.funcion.Ponerpuntos(Me.TxtMoneda4.Text)
                    lblPorcenGastosAdmi.Text = Round(porcengasadmin, 4)
                ElseIf gastoadminTotal > 0 And porcengasadmin = 0 Then
                    Me.TxtMoneda4.Text = CStr(Round((gastoadminTotal), 0))
                    Me.TxtMoneda4.Text = Principal.funcion.Ponerpuntos(Me.TxtMoneda4.Text)
                    porcengasadmin = (gastoadminTotal * 100) / Me.TxtMoneda1.TxtMonedaBase
                    lblPorcenGastosAdmi.Text = Round(porcengasadmin, 4)

                Else
                    Me.TxtMoneda4.Text = 0
                    lblPorcenGastosAdmi.Text = 0
                End If

            End If
            ' Passes the fetched interest to txtPorcentaje, which is where the schedule
            ' recalculation starts.
            txtPorcentaje.TextoSQL(interes)
        Catch ex As Exception
            MetroFormCustomControls.RJMessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' In edit mode, reloads the interest data when the amount changes, as long as TextBox6 and
    ''' TextBox5 are also filled.
    ''' </summary>
    Private Sub TextBox7_Validated(sender As Object, e As EventArgs) Handles TextBox7.Validated

        If cmdGrabar.Enabled = True And TextBox7.Text.Trim.Length > 0 Then
            If TextBox7.Text.Trim <> "" And TextBox6.Text.Trim <> "" And TextBox5.Text.Trim <> "" Then
                DatosInteres()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the amount changes in edit mode, recomputes the expense from the porcengasadmin and
    ''' gastoadminTotal left by DatosInteres, without running a new query.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(sender As Object, e As EventArgs) Handles TxtMoneda1.Validated
        If cmdGrabar.Enabled = True And (Me.TxtMoneda1.TxtMonedaBase > 0) And TextBox7.Text.Trim <> "" And TextBox6.Text.Trim <> "" Then
            If Me.TxtMoneda1.TxtMonedaBase > 0 Then
                ' The percentage takes priority here. Once a fixed amount has been turned into a
                ' percentage, a later change to the amount takes this branch: 300,000 on
                ' 10,000,000 gives 3%, so an amount of 20,000,000 then gives 600,000.
                If porcengasadmin > 0 Then
                    Me.TxtMoneda4.Text = CStr(Round((Me.TxtMoneda1.TxtMonedaBase * (porcengasadmin) / 100), 0))
                    lblPorcenGastosAdmi.Text = Round(porcengasadmin, 4)
                ElseIf gastoadminTotal > 0 Then
                    Me.TxtMoneda4.Text = CStr(Round((gastoadminTotal), 0))
                    porcengasadmin = (gastoadminTotal * 100) / Me.TxtMoneda1.TxtMonedaBase
                    lblPorcenGastosAdmi.Text = Round(porcengasadmin, 4)
                Else
                    Me.TxtMoneda4.Text = 0
                    lblPorcenGastosAdmi.Text = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same trigger as TextBox7_Validated, fired when TextBox5 changes, so changing either input
    ''' reloads the interest data.
    ''' </summary>
    Private Sub TextBox5_Validated(sender As Object, e As EventArgs) Handles TextBox5.Validated
        If cmdGrabar.Enabled = True And TextBox5.Text.Trim.Length > 0 Then
            If TextBox7.Text.Trim <> "" And TextBox6.Text.Trim <> "" And TextBox5.Text.Trim <> "" Then
                DatosInteres()
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Arrow navigation around the expense field: Down to TextBox2, Up to ComboBox1.
    ''' </summary>
    Private Sub TxtMoneda4_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                Me.TextBox2.Focus()
            Case Keys.Up
                Me.ComboBox1.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox2. No key is suppressed here because KeyAscii is never set to
    ''' zero.
    ''' </summary>
    Private Sub TxtMoneda4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Long = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                Dim GTOSADMINISTRATIVO As String = TxtMoneda4.Text

                Me.TextBox2.Focus()
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TxtMoneda4_Validated(sender As Object, e As EventArgs) Handles TxtMoneda4.Validated

    End Sub

    ''' <summary>
    ''' Edit-mode counterpart of txtPorcentaje_TextChanged. An empty or zero rate shows a message
    ''' and takes focus back, but the method does not return.
    ''' </summary>
    Private Sub txtPorcentaje_Validated(sender As Object, e As EventArgs) Handles txtPorcentaje.Validated
        If Me.txtPorcentaje.Text = "" Or Val(Me.txtPorcentaje.Text) = 0 Then
            Mensaje("El porcentaje no puede ser nulo o vacio", Nothing)
            Me.txtPorcentaje.Focus()
        End If
        ' Because the check above does not return, a numeric rate of "0" still reaches
        ' Validaciones and the recalculation below.
        If IsNumeric(TextBox7.Text.Trim) And IsNumeric(Me.txtPorcentaje.Text.Trim) And Me.cmdGrabar.Enabled = True Then
            Dim flagErr As Boolean
            flagErr = Validaciones()
            If flagErr Then
                ' Same choice as in txtPorcentaje_TextChanged: NvaResol picks MetodoFrancesResol,
                ' otherwise the method code in TextBox9.Tag chooses between MetodoFrances and the
                ' notice.
                If NvaResol.Checked = False Then
                    If TextBox9.Tag = 1 Or TextBox9.Tag = 0 Then
                        MetodoFrances()
                    ElseIf TextBox9.Tag = 2 Or TextBox9.Tag = 3 Or TextBox9.Tag = 4 Then
                        'Si hay mas calculos se agregan los CASE
                        MsgBox("El sistema seleccionado no se encuentra disponible por el momento, favor verificar.")
                        TextBox9.Focus()
                    End If
                Else
                    MetodoFrancesResol()
                End If
            Else
                ' A failed Validaciones empties the schedule and resets the shared totals.
                LimpiarDetalleCuota()
            End If
        End If
    End Sub


End Class
End Namespace
