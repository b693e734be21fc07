' Sets up and fills the detail grid of a loan query form, which shows one table under two
' alternative column layouts: an installment schedule and a list of collected payments.
' CargarCobro fetches payment rows for the loan id kept in TextBox6.Tag and copies them into
' dtDetalle, formatting money fields through currency textboxes. It then applies the payment
' layout and selects the last row. LimpiarDatos empties fields and grid and resets the Tag to 0.
' Two buttons open report viewers through shared members of Principal, keyed by that same Tag, but
' only when TextBox6 shows text.
Imports System.Data.SqlClient
Imports Reportes

Namespace Prestamos
Partial Public Class ConsultaPrestamosPersonales
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Builds the fifteen-column installment layout (schedule, balance, late-charge and penalty
    ''' columns) over dtDetalle. A DataGrid applies a table style only when the bound table's name
    ''' equals its MappingName, so the columns show only if the table is named that way. Columns
    ''' with no matching DataColumn in the table are not displayed.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim ts1 As New DataGridTableStyle
        Dim cs As DataGridTextBoxColumn

        ' Create a DataGirdTableStyle
        ' with a particular MappingName.
        ts1.MappingName = "dtDetalle"
        ts1.AlternatingBackColor = Color.LightGray
        ts1.AllowSorting = False
        ts1.ReadOnly = True

        ' One textbox column for each column to display.
        '1
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "LIN"
            .HeaderText = "Cuota"
            .Width = 50
        End With
        ts1.GridColumnStyles.Add(cs)
        '2
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "VENCIMIENTO"
            .HeaderText = "Vencimiento"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '3
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "AMORTIZACION"
            .HeaderText = "Amortización"
            .Width = 100
        End With
        ts1.GridColumnStyles.Add(cs)
        '4
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "INTERES"
            .HeaderText = "Interés"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '5
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "SEGURO"
            .HeaderText = "Seguro"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '6
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "CUOTA"
            .HeaderText = "Cuota"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '7
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "SALDOCUOTA"
            .HeaderText = "Saldo Cuota"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '8
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "MORA"
            .HeaderText = "Mora"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '9
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "MORACOBRADA"
            .HeaderText = "Mora Cobrada"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '10
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "MORACALCULADA"
            .HeaderText = "Mora Calculada"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '11
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "PUNITORIO"
            .HeaderText = "Punitorio"
            .Width = 100
        End With
        ts1.GridColumnStyles.Add(cs)
        '12
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "PUNITORIOCOBRADO"
            .HeaderText = "Punitorio Cobrado"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '13
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "PUNITORIOCALCULADO"
            .HeaderText = "Punitorio Calculado"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '14
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "TOTALMORA"
            .HeaderText = "Total Mora"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '15
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "SALDOACOBRAR"
            .HeaderText = "Saldo a Cobrar"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)

        ts1.SelectionBackColor = Color.PaleGreen
        ts1.HeaderBackColor = BottomRightColor.Color
        ' Both layout builders use the same mapping name, and the grid's style collection rejects
        ' a second style with a duplicate mapping name, so the old style must be cleared before
        ' this one is added; that also makes the last builder called the one in effect.
        dgDetalle.ReadOnly = True
        ' Clear out any existing table styles.
        dgDetalle.TableStyles.Clear()

        ' Assign the table style to the grid.
        dgDetalle.TableStyles.Add(ts1)
    End Sub

    ''' <summary>
    ''' Reloads dtDetalle with the payments of the loan whose id is in TextBox6.Tag, then shows it
    ''' under the payment layout. The whole grid state is rebuilt on each call, so calling it again
    ''' for another loan replaces the earlier rows.
    ''' </summary>
    Private Sub CargarCobro()
        Dim dsP As New DataTable
        ' Val reads the Tag as a number, so a Tag without a leading number, or the 0 left by
        ' LimpiarDatos, requests loan 0.
        dsP = SentPrestamo.DsRecorrerCobro(Val(TextBox6.Tag))

        ' Emptying the table first keeps row indices aligned with the source, which the per-field
        ' assignments below depend on.
        dtDetalle.Rows.Clear()
        Try
            Dim FIL As Integer
            For FIL = 0 To dsP.Rows.Count - 1
                newRow1 = dtDetalle.NewRow
                newRow1("LIN") = dsP.Rows(FIL)("LIN")
                ' After the Add, index FIL refers to the row just appended: with 3 source rows,
                ' FIL 0, 1, 2 fill dtDetalle rows 0, 1, 2 in turn.
                dtDetalle.Rows.Add(newRow1)
                dtDetalle.Rows(FIL)("COMPROBANTE") = dsP.Rows(FIL)("COMPROBANTE")
                dtDetalle.Rows(FIL)("INGRESO") = dsP.Rows(FIL)("INGRESO")
                ' The payment date goes into the VENCIMIENTO column, which the payment layout
                ' heads as the collection date.
                dtDetalle.Rows(FIL)("VENCIMIENTO") = dsP.Rows(FIL)("FECHACOBRO")
                ' Each amount is passed through a currency textbox and its Text is read back, so
                ' the grid holds the control's formatted text rather than the raw number.
                TxtMoneda7.TextoSQL(dsP.Rows(FIL)("AMORTIZACION"))
                dtDetalle.Rows(FIL)("AMORTIZACION") = TxtMoneda7.Text
                TxtMoneda8.TextoSQL(dsP.Rows(FIL)("INTERES"))
                dtDetalle.Rows(FIL)("INTERES") = TxtMoneda8.Text
                TxtMoneda27.TextoSQL(dsP.Rows(FIL)("SEGURO"))
                dtDetalle.Rows(FIL)("SEGURO") = TxtMoneda27.Text
                ' TxtMoneda9 is reused for three fields; each value is read right after its own
                ' TextoSQL call, so the set-then-read order on each pair keeps the amounts from
                ' mixing.
                TxtMoneda9.TextoSQL(dsP.Rows(FIL)("CUOTA"))
                dtDetalle.Rows(FIL)("CUOTA") = TxtMoneda9.Text
                TxtMoneda9.TextoSQL(dsP.Rows(FIL)("MORA"))
                dtDetalle.Rows(FIL)("MORA") = TxtMoneda9.Text
                TxtMoneda9.TextoSQL(dsP.Rows(FIL)("PUNITORIO"))
                dtDetalle.Rows(FIL)("PUNITORIO") = TxtMoneda9.Text
            Next
            ' The payment layout is applied even when no rows arrived; the empty branch below
            ' removes it again.
            MakeStyleCobro()
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                ' Selects the first cell of the last row, so with 12 payments the current cell
                ' becomes row 11, column 0.
                Dim SelectedRow As Integer = dtDetalle.Rows.Count - 1
                Dim dgCell As New DataGridCell(SelectedRow, 0)
                dgDetalle.CurrentCell = dgCell
            Else
                ' With no rows the grid is unbound and left without a style, so it shows nothing
                ' rather than an empty layout.
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        Catch ex As Exception
            ' Any failure while copying or binding is shown to the user as the full exception
            ' text; rows copied before the failure stay in dtDetalle.
            MsgBox(ex.ToString)
        Finally
            ' Runs on success and failure alike: the fetched table is disposed and focus goes back
            ' to the loan field.
            dsP.Dispose()
            TextBox6.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the ten-column payment layout: receipt, income number, collection date, the four
    ''' amount columns, late charge and penalty. It matches exactly the columns CargarCobro fills,
    ''' and shares its mapping name with MakeStyleDetalle, so only one of the two layouts is active
    ''' at a time.
    ''' </summary>
    Private Sub MakeStyleCobro()
        Dim ts1 As New DataGridTableStyle
        Dim cs As DataGridTextBoxColumn

        ' Create a DataGirdTableStyle
        ' with a particular MappingName.
        ts1.MappingName = "dtDetalle"
        ts1.AlternatingBackColor = Color.LightGray
        ts1.AllowSorting = False
        ts1.ReadOnly = True

        ' One textbox column for each column to display.
        '1
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "LIN"
            .HeaderText = "Cuota"
            .Width = 50
        End With
        ts1.GridColumnStyles.Add(cs)
        '2
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "COMPROBANTE"
            .HeaderText = "Comprobante"
            .Width = 300
        End With
        ts1.GridColumnStyles.Add(cs)
        '3
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "INGRESO"
            .HeaderText = "Ingreso Nº"
            .Width = 100
        End With
        ts1.GridColumnStyles.Add(cs)
        '4
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "VENCIMIENTO"
            .HeaderText = "Fecha de Cobro"
            .Width = 110
        End With
        ts1.GridColumnStyles.Add(cs)
        '5
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "AMORTIZACION"
            .HeaderText = "Amortización"
            .Width = 110
        End With
        ts1.GridColumnStyles.Add(cs)
        '6
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "INTERES"
            .HeaderText = "Interés"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '7
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "SEGURO"
            .HeaderText = "Seguro"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '8
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "CUOTA"
            .HeaderText = "Cuota"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '9
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "MORA"
            .HeaderText = "Mora"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)
        '10
        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "PUNITORIO"
            .HeaderText = "Punitorio"
            .Width = 80
        End With
        ts1.GridColumnStyles.Add(cs)

        ts1.SelectionBackColor = Color.PaleGreen
        ' The header color is taken from the BottomRightColor control, the same as in the
        ' installment layout.
        ts1.HeaderBackColor = BottomRightColor.Color
        dgDetalle.ReadOnly = True
        ' Clear out any existing table styles.
        dgDetalle.TableStyles.Clear()

        ' Assign the table style to the grid.
        dgDetalle.TableStyles.Add(ts1)
    End Sub
    ''' <summary>
    ''' Each time the grid scrolls, focus moves off the grid to TextBox3.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        TextBox3.Focus()
    End Sub

    ''' <summary>
    ''' Returns the form to its empty state: text and currency fields blank, date pickers reset,
    ''' grid rows, styles, binding and caption removed.
    ''' </summary>
    Private Sub LimpiarDatos()
        TextBox1.Text = ""
        TextBox4.Text = ""
        TextBox6.Text = ""
        ' Resetting the Tag to 0 matters because later loads and reports read the loan id from the
        ' Tag, not from the visible text.
        TextBox6.Tag = 0
        TextBox7.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        TxtMoneda13.Text = ""
        TxtMoneda14.Text = ""
        TxtMoneda15.Text = ""
        TxtMoneda16.Text = ""
        TxtMoneda17.Text = ""
        TxtMoneda19.Text = ""
        TxtMoneda20.Text = ""
        TxtMoneda21.Text = ""
        TxtMoneda26.Text = ""
        TxtMoneda25.Text = ""
        TxtMoneda28.Text = ""
        Label11.Text = ""
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.CaptionText = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
    End Sub

    Private Sub TxtMoneda10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda10.TextChanged

    End Sub

    ''' <summary>
    ''' The check is on TextBox6's text, while the report is keyed by its Tag; both are cleared
    ''' together by LimpiarDatos.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox6.Text <> "" Then
            infExtractoCuotas()
        End If
    End Sub
    ''' <summary>
    ''' Opens the installment report for the loan id in TextBox6.Tag in a new maximized viewer. The
    ''' data source is set on the report before the report is given to the viewer. Each call creates
    ''' a new viewer and report and stores them in Principal's shared fields, replacing the
    ''' references to earlier ones.
    ''' </summary>
    Private Sub infExtractoCuotas()
        Principal.Ver = New VerInformes
        Principal.reporte = New Reportes.infRangoCuotas
        Principal.reporte.SetDataSource(Principal.informe.infCuotas(TextBox6.Tag))
        Principal.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Principal.Ver.MyCrystalReportViewer1.ReportSource = Principal.reporte
        Principal.Ver.WindowState = FormWindowState.Maximized
        Principal.Ver.Show()
    End Sub
    ''' <summary>
    ''' Same sequence as infExtractoCuotas, but with the payments report and the payments data for
    ''' the same loan id.
    ''' </summary>
    Private Sub infExtractoPagos()
        Principal.Ver = New VerInformes
        Principal.reporte = New Reportes.infRangoPagos
        Principal.reporte.SetDataSource(Principal.informe.infPagos(TextBox6.Tag))
        Principal.Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Principal.Ver.MyCrystalReportViewer1.ReportSource = Principal.reporte
        Principal.Ver.WindowState = FormWindowState.Maximized
        Principal.Ver.Show()
    End Sub


    ''' <summary>
    ''' Like Button1, does nothing while TextBox6 is empty; otherwise opens the payments report.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If TextBox6.Text <> "" Then
            infExtractoPagos()
        End If
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub dgDetalle_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgDetalle.Navigate

    End Sub

End Class
End Namespace
