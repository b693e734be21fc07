' Builds, reloads, shows and prints the installment schedule of a loan form. calcularCuota looks
' up the contract interest rate and puts per-installment amortization, interest and installment
' amount into the TxtMoneda boxes, and calcularNuevaCuota recomputes them while keeping the
' installment already shown. MakeDatasetDetalleBACKUP reads those boxes to fill dtDetalle with one
' row per month, while CargarDetalle fills dtDetalle from stored rows instead. Panel1's visibility
' decides whether dtDetalle is bound to dgDetalle, and the print routines send pagaré report data
' to the printer or to a viewer.
Imports System.data
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports vb = Microsoft.VisualBasic

Namespace Prestamos
Partial Public Class Prestamo
    Inherits System.Windows.Forms.Form
    'Declaraciones generales

    'Generacion de cuotas


    Private Sub MakeDatasetDetalleBACKUP()

        ' Expects TxtMoneda7, TxtMoneda8, TxtMoneda2 and TxtMoneda9 to already hold the
        ' per-installment figures, as set by calcularCuota or calcularNuevaCuota.
        Dim PAR11, aum, par12, tot, aum2, tot2, can As Decimal

        dtDetalle.Rows.Clear()

        'cantidad de cuotas
        can = CDec(TextBox4.Text())

        ' Fecha1 is the running due date; each pass writes it to a row and then moves it one month
        ' ahead of Fecha3's start date.
        Fecha1.Text = Fecha3.Text

        Dim prestamo As Decimal = 0
        Dim aumento As Decimal

        Dim comision As Decimal = 0
        ' These three boxes are running sums for the loop, so they must start at zero on every
        ' call.
        TxtMoneda15.Text = 0

        TxtMoneda16.Text = 0

        TxtMoneda17.Text = 0

        par12 = CDec(TxtMoneda1.Text)
        For i = 1 To Val(TextBox4.Text)

            'iNSERTAR DETALLE DEL PRESTAMO
            newRow = dtDetalle.NewRow()
            newRow("LIN") = i
            dtDetalle.Rows.Add(newRow)

            'sumando los aumentos
            aumento = CDec(TxtMoneda7.Text)
            ' TxtMoneda17 accumulates the amortization of every row so the last row can absorb the
            ' rounding gap against the principal in par12.
            TxtMoneda17.Text = CDec(TxtMoneda17.Text) + aumento

            'aumento al ultimo moneda texto
            If Val(TextBox4.Text) = i Then
                aumento = CDec(TxtMoneda17.Text)
                'diferencia del aumento con la diferencia de existe para el monto total de aumentogirado
                If aumento < par12 Then
                    ' Example: principal 1000 over 3 installments gives amortization 333 each; the
                    ' sum 999 is 1 short, so the last row amortizes 334 and its interest drops by
                    ' 1, keeping the installment total unchanged.
                    PAR11 = par12 - aumento 'calculando dif para la actualizacion de PR7_1 y PR8_1
                    TxtMoneda17.Text = PAR11
                    TxtMoneda17.TextoSQL(TxtMoneda17.Text)

                    aum = CDec(TxtMoneda7.Text)
                    TxtMoneda7.Text = aum + PAR11 ' no debe ser mas por que sino crece el intres
                    TxtMoneda7.TextoSQL(TxtMoneda7.Text)


                    aum2 = CDec(TxtMoneda8.Text)
                    TxtMoneda8.Text = aum2 - PAR11 'actualizado moneda texto para la cuota
                    TxtMoneda8.TextoSQL(TxtMoneda8.Text)

                ElseIf aumento > par12 Then 'TAMBIUEN SI NO COINCIDE
                    ' Mirror case: the rounded amortizations overshoot the principal, so the last
                    ' row amortizes less and charges that much more interest.
                    PAR11 = aumento - par12
                    TxtMoneda17.Text = PAR11
                    TxtMoneda17.TextoSQL(TxtMoneda17.Text)
                    aum = CDec(TxtMoneda7.Text)
                    TxtMoneda7.Text = aum - PAR11
                    TxtMoneda7.TextoSQL(TxtMoneda7.Text)

                    aum2 = CDec(TxtMoneda8.Text)
                    TxtMoneda8.Text = aum2 + PAR11
                    TxtMoneda8.TextoSQL(TxtMoneda8.Text)
                End If
            End If

            dtDetalle.Rows((i - 1))("VENCIMIENTO") = Fecha1.Text
            dtDetalle.Rows((i - 1))("AMORTIZACION") = TxtMoneda7.Text()
            dtDetalle.Rows((i - 1))("INTERES") = TxtMoneda8.Text()
            dtDetalle.Rows((i - 1))("CUOTA") = TxtMoneda2.Text()

            'aumentando un mes al vencimiento
            Fecha1.Text = Fecha1.FechaDate.AddMonths(1).ToShortDateString

            ' AddMonths clips to the month's last day, so 31/01 becomes 28/02 and stays 28
            ' afterwards; this restores day 31 in any later month long enough, such as 31/03.
            If Fecha3.FechaDate.Day <= DateTime.DaysInMonth(Fecha1.FechaDate.Year, Fecha1.FechaDate.Month) And Fecha3.FechaDate.Day > Fecha1.FechaDate.Day Then
                Fecha1.Text = CDate(Fecha3.FechaDate.Day.ToString & "/" & Fecha1.FechaDate.Month.ToString & "/" & Fecha1.FechaDate.Year.ToString)
            End If

            'calculos deL MONTO CAPITAL(TxtMoneda4) Y  MONTO DE INTERESES (TxtMoneda14)
            prestamo = prestamo + TxtMoneda2.Text
            ' prestamo sums the installment amount of every row and comision sums its interest;
            ' both are written out after the loop.
            comision = comision + TxtMoneda8.Text
            'ENVIAR A txmoneda16 SUMA TOTAL DE LAS cuotas
            TxtMoneda15.Text = CDec(TxtMoneda15.Text) + CDec(TxtMoneda9.Text)
            TxtMoneda16.Text = CDec(TxtMoneda16.Text) + CDec(TxtMoneda8.Text)
        Next

        TxtMoneda4.Text = prestamo
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)

        TxtMoneda14.Text = comision
        TxtMoneda14.TextoSQL(TxtMoneda14.Text)

        'calculo de la primera cuota
        TxtMoneda7.Text = Math.Round(CDbl(TxtMoneda1.Text) / CDbl(can), 0) ' la primera amortizacione 
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)

    End Sub

    Private Sub GenerarCuotas()
        ' Calls MakeDatasetDetalle, not the BACKUP routine above.
        MakeDatasetDetalle()
    End Sub

    Private Sub cmdCuotas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCuotas.Click
        ' Toggles the detail panel; Panel1_VisibleChanged does the grid binding that goes with
        ' each state.
        If Panel1.Visible = True Then
            Panel1.Visible = False
        Else
            If Panel1.Visible = False Then
                Panel1.Visible = True
            Else

            End If
        End If


    End Sub
    Private Sub CargarDetalle()
        Dim DtResp As New DataTable
        ' Stored schedule rows for the loan identified by TextBox6.Tag.
        DtResp = SentPrestamo.DsRecorrerDetalle(Val(TextBox6.Tag))
        dtDetalle.Rows.Clear()
        ' The table is cleared and its structure rebuilt before any stored row is copied in.
        Call MakeTableDetalle()

        Try

            Dim j As Integer

            For j = 0 To DtResp.Rows.Count - 1
                ' i is a class-level field here; LIN numbers rows 1, 2, 3 in load order, so row i
                ' sits at index i - 1.
                i = (dtDetalle.Rows.Count + 1)
                newRow1 = dtDetalle.NewRow()

                ' Each value is routed through its TxtMoneda box and TextoSQL before being stored,
                ' so these boxes end up holding the last row's figures.
                TxtMoneda7.Text = DtResp.Rows(j)("AMORTIZACION")
                TxtMoneda8.Text = DtResp.Rows(j)("INTERES")
                TxtMoneda9.Text = DtResp.Rows(j)("CUOTA")


                TxtMoneda7.TextoSQL(TxtMoneda7.Text)
                TxtMoneda8.TextoSQL(TxtMoneda8.Text)
                TxtMoneda9.TextoSQL(TxtMoneda9.Text)

                newRow1("LIN") = i
                'llenar grilla
                dtDetalle.Rows.Add(newRow1)
                dtDetalle.Rows((i - 1))("VENCIMIENTO") = DtResp.Rows(j)("VENCIMIENTO")
                dtDetalle.Rows((i - 1))("AMORTIZACION") = TxtMoneda7.Text
                dtDetalle.Rows((i - 1))("INTERES") = TxtMoneda8.Text
                dtDetalle.Rows((i - 1))("CUOTA") = TxtMoneda9.Text
            Next j

        Catch ex As Exception
            ' Any failure is only shown to the user, and rows already copied stay in dtDetalle.
            MsgBox(ex.ToString)
        Finally
            DtResp.Dispose()
        End Try
    End Sub
    Private Sub calcularCuota()
        TxtMoneda10.TxtMonedaDecimales = 4
        Dim prom, mca, ten, can As Decimal
        Dim codContrato, interes As String


        ' The contract is found from the request in TextBox1.Tag, and its INTERESPORCEN gives the
        ' rate used below.
        codContrato = funcion.Descripcion_Tabla("CODCONTRATO", "ASOCIACIONSOLICITUDPRESTAMO", "CODSOLICITUD", Val(TextBox1.Tag), EmpCodigo)

        'Buscando el nivel de interes
        TxtMoneda10.Text = funcion.Descripcion_Tabla("INTERESPORCEN", "ASOCIACIONCONTRATO", "CODCONTRATO", Val(codContrato), EmpCodigo)
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)

        interes = TxtMoneda10.Text

        'linea de cta del cliente
        can = Val(TextBox4.Text())

        'calculo de amortizacion 
        TxtMoneda7.Text = Math.Round(CDbl(TxtMoneda1.Text) / CDbl(can), 4)
        mca = CDec(TxtMoneda7.Text)

        'calculo del interes normal
        TxtMoneda8.Text = Math.Round(CDbl(TxtMoneda1.Text) * CDbl(interes) * can / 100 / can, 4)
        ten = CDec(TxtMoneda8.Text)


        ' Amortization and interest keep 4 decimals but the installment is rounded to a whole
        ' amount; 1000 over 3 at 2 percent gives 333.3333 + 20 = 353.
        TxtMoneda9.Text = Math.Round((mca + ten), 0)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        prom = CDec(TxtMoneda9.Text)


        TxtMoneda2.Text = prom
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)

        'Cuota original
        TxtMoneda11.Text = prom
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)

        TxtMoneda3.Text = interes
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)


        TxtMoneda4.TextoSQL("0")
        ' Any previous schedule is dropped because its rows no longer match the new figures.
        dtDetalle.Rows.Clear()
    End Sub

    Private Sub calcularNuevaCuota()
        Dim mca, ten, prom, can As Decimal
        Dim codContrato, interes As String

        ' Reuses the rate already in TxtMoneda3 instead of looking it up again.
        interes = TxtMoneda3.Text
        'linea de cta del cliente
        can = Val(TextBox4.Text())

        'Calculo de cuota
        prom = CDec(TxtMoneda2.Text)
        'calculo de amortizacion 
        TxtMoneda7.Text = Math.Round(CDbl(TxtMoneda1.Text) / CDbl(can), 0)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)

        mca = CDec(TxtMoneda7.Text)

        'calculo del interes normal
        TxtMoneda8.Text = Math.Round(CDbl(TxtMoneda1.Text) * CDbl(interes) * can / 100 / can, 0)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        ten = CDec(TxtMoneda8.Text)

        ' Whenever the whole-number parts do not add up to the target installment, interest takes
        ' the difference; with 1000 over 3 and a target of 360, amortization 333 leaves interest
        ' 27.
        If ((mca + ten) > prom Or (mca + ten) < prom) Then
            TxtMoneda8.Text = prom - mca
            TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            ten = CDec(TxtMoneda8.Text)
        End If

        TxtMoneda9.Text = (mca + ten)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        prom = CDec(TxtMoneda9.Text)

        TxtMoneda2.Text = prom
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)

        'Cuota original
        TxtMoneda11.Text = prom
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)

        TxtMoneda3.Text = interes
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)


        TxtMoneda4.TextoSQL("0")
    End Sub

    Private Sub dgDetalle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.GotFocus
        ' Moving focus away keeps the grid from being entered directly.
        cmdCuotas.Focus()
    End Sub

    Private Sub ImprimirPagare()

        Dim Res = New frmMensaje
        Res.lblMensaje.Text = "Desea imprimir el Pagaré " + TextBox6.Text + " "
        Res.ShowDialog()

        ' Only a Yes answer prints, and it uses ImpPagare2, keyed by lblNroPagare.
        If Res.DialogResult = Windows.Forms.DialogResult.Yes Then
            ImpPagare2()
        Else
            Mensaje("Pagaré no impreso", Nothing)
        End If
        Res.Dispose()

    End Sub

    Public Sub ImpPagare()

        reporte = New Reportes.impPagare
        ' Data comes from the loan in TextBox6.Tag with the form's canDecimales setting.
        reporte.SetDataSource(informe.ImpPagare(Val(TextBox6.Tag), canDecimales))
        ' One copy, not collated; a start and end page of 0 print every page.
        reporte.PrintToPrinter(1, False, 0, 0)
        Mensaje("Imprimiendo Pagaré...", Nothing)
    End Sub

    Public Sub ImpPagare2()
        reporte = New Reportes.impPagare2
        reporte.SetDataSource(informe.infPagare(Val(lblNroPagare.Text)))
        reporte.PrintToPrinter(1, False, 0, 0)
        Mensaje("Imprimiendo Pagaré...", Nothing)
    End Sub

    Private Sub infPagare()

        Ver = New VerInformes

        reporte = New Reportes.infResumenPrestamoAsociacion

        ' Shows the same data as ImpPagare through a summary report, in a maximized viewer opened
        ' without blocking the form.
        reporte.SetDataSource(informe.ImpPagare(Val(TextBox6.Tag), canDecimales))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Keeps exactly one of the two boxes checked; the other box's handler then sets this one
        ' to the value it already has, so no further event fires and the pair settles.
        If CheckBox1.Checked = True Then
            CheckBox2.Checked = False
        Else
            CheckBox2.Checked = True
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        ' Same exclusive rule seen from the second box.
        If CheckBox2.Checked = True Then
            CheckBox1.Checked = False
        Else
            CheckBox1.Checked = True
        End If
    End Sub

    Private Sub Panel1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.VisibleChanged
        If Panel1.Visible = True Then
            Call MakeStyleDetalle()
            ' With rows, the grid is bound and its current cell moved to the first column of the
            ' last installment; with none, the style and binding are cleared.
            If dtDetalle.Rows.Count() <> 0 Then
                dgDetalle.DataSource = dtDetalle
                Dim xCell As DataGridCell
                xCell = New DataGridCell((dtDetalle.Rows.Count - 1), 0)
                dgDetalle.CurrentCell = xCell
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
        Else
            ' Hiding the panel always unbinds the grid, so it is rebuilt from dtDetalle on the
            ' next show.
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
    End Sub

    Private Sub TxtMoneda3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.TextChanged
    End Sub
End Class
End Namespace
