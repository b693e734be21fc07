' Rebuilds the loan instalment schedule in dgDetalle each time the percentage box is validated.
' The handler empties dtDetalle and the grid and calls GenerarDataTable, which fills one row per
' instalment from the form's amount, fee, rate, count and interval boxes. It then rebinds the grid
' and selects the last row. GenerarDataTable works out a fixed instalment, splits each line into
' capital, interest, fees and tax, moves rounding leftovers to the last line and writes the totals
' to the total labels.
Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente2
    Inherits System.Windows.Forms.Form

#Region "DECLARACIONES"


#End Region

    ''' <summary>
    ''' Clearing the rows, styles and data source first stops a rebuilt schedule from piling onto
    ''' the previous one. Cell (last row, 0) moves the grid to the final instalment.
    ''' </summary>
    Private Sub txtPorcentaje_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPorcentaje.Validated
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        GenerarDataTable()
        MakeStyleDetalle()
        If dtDetalle.Rows.Count <> 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim row As Integer = dtDetalle.Rows.Count - 1
            Dim cella As New DataGridCell(row, 0)
            dgDetalle.CurrentCell = cella
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
    End Sub
    Private Sub TextBox7_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub dgDetalle_Navigate(sender As System.Object, ne As System.Windows.Forms.NavigateEventArgs) Handles dgDetalle.Navigate

    End Sub

    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
    'Siguiente generador
    Private Sub GenerarDataTable()

        ' CType throws here on non-numeric text. The value is the gap between due dates: days, or
        ' months when ComboBox1 has index 1.
        Dim dias As Integer = CType(Me.TextBox5.Text, Integer)
        Dim txtCuota As New TextBox
        txtCuota.Text = Me.lblCuota.Text
        Dim row As DataRow

        Dim n As Integer = Me.TextBox7.Text
        ' The financed capital includes the administrative fees. Each line later takes its fee
        ' share back out of the amortization column.
        Dim CapitalR As Decimal = CDec(Me.TxtMoneda1.Text) + CDec(txtGastosAdministrativos.Text)
        Dim Interes As Decimal = CDec(Me.lblInteres.Text.Replace(",", "."))
        Dim Gastos As Decimal = 0
        Dim IVA As Decimal = 0
        Dim CapitalTotal As Decimal
        Dim InteresTotal As Decimal
        Dim FechaTotal As Date = Date.Now
        Dim subInteres As Decimal
        Dim subAmortizacion As Decimal
        Dim [sub] As Decimal
        Dim Residuo As Decimal

        Dim CapitalResta As Decimal = CapitalR
        Dim Resultado As Decimal
        Dim aux As Decimal

        Dim InteresR As Decimal
        Dim Amortizacion As Decimal
        Dim Saldo As Decimal
        Dim Dividendo As Decimal

        Dim InteresAcumulado As Integer = 0
        Dim IvaAcumulado As Integer = 0
        Dim SaldoAcumulado As Integer = 0

        Dividendo = lblPorcentaje.Text
        TxtMoneda3.TextoSQL(Dividendo)
        ' A percentage of 10 gives a rate of 0.1 per line.
        InteresR = Dividendo / 100

        Resultado = ((1 + InteresR) ^ n) * InteresR
        aux = (((1 + InteresR) ^ n) - 1)

        ' Fixed instalment of an annuity: CapitalR·r(1+r)^n/((1+r)^n−1). For 1000 at r = 0.1 over
        ' 2 lines: 1.21·0.1/0.21 ≈ 0.5762, so about 576.19 per line. A zero rate makes aux zero
        ' and the capital is then split evenly over the lines.
        If aux = 0 Then
            If n <> 0 Then
                [sub] = CapitalR / n
            End If
        Else
            [sub] = CapitalR * (Resultado / aux)
        End If

        For i = 1 To n

            subInteres = CapitalResta * InteresR
            subAmortizacion = [sub] - subInteres
            CapitalResta = CapitalResta - subAmortizacion
            CapitalTotal = CapitalTotal + subAmortizacion
            InteresTotal = InteresTotal + subInteres
            row = Me.dtDetalle.NewRow


            'Numero línea
            row("LIN") = i
            Me.dtDetalle.Rows.Add(row)

            ' On the last line, any gap between the rounded instalment times n and capital plus
            ' the lblInteres amount is taken off that line's interest.
            If i = n Then
                If (CapitalR + Interes) <> Math.Round([sub]) * n Then
                    Dim dp As Decimal = (Math.Round([sub]) * n) - (CapitalR + Interes)
                    subInteres = Math.Round(subInteres) - dp
                    txtCuota.Text = (Convert.ToDecimal(txtCuota.Text) - dp).ToString
                    txtCuota.Text = Principal.funcion.Ponerpuntos(txtCuota.Text)

                End If
            End If

            'Vencimiento
            Me.dtDetalle.Rows(i - 1)("VENCIMIENTO") = FechaTotal.ToShortDateString

            'amortización
            Me.dtDetalle.Rows(i - 1)("AMORTIZACION") = Principal.funcion.Ponerpuntos(Math.Round(subAmortizacion))
            ' Residuo collects the fractions that rounding drops from amortization and interest,
            ' so they can go onto the last instalment. Math.Round rounds halves to even.
            Residuo = Residuo + subAmortizacion - Math.Round(subAmortizacion)

            'interes
            Me.dtDetalle.Rows(i - 1)("INTERES") = Principal.funcion.Ponerpuntos(Math.Round(subInteres))
            Residuo = Residuo + subInteres - Math.Round(subInteres)

            Me.dtDetalle.Rows(i - 1)("CUOTA") = txtCuota.Text

            ' Fees are split evenly and rounded per line, and InteresAcumulado sums the shares.
            ' With 100 over 6 lines each share is 17 and the sum is 102, so the last line drops to
            ' 15. A shortfall, such as 99 over 3 lines, is left as it is.
            Me.dtDetalle.Rows(i - 1)("GASTOS_ADMINISTRATIVOS") = Principal.funcion.Ponerpuntos(Math.Round(Me.txtGastosAdministrativos.Text / n))
            InteresAcumulado += dtDetalle.Rows(i - 1)("GASTOS_ADMINISTRATIVOS")
            If i = n Then
                If InteresAcumulado > Me.txtGastosAdministrativos.Text Then
                    IvaAcumulado = Math.Round(InteresAcumulado - Me.txtGastosAdministrativos.Text)

                    dtDetalle.Rows(i - 1)("GASTOS_ADMINISTRATIVOS") = Principal.funcion.Ponerpuntos(dtDetalle.Rows(i - 1)("GASTOS_ADMINISTRATIVOS") - IvaAcumulado)
                End If
            End If
            ' Taking the fee share out here offsets the fees added into CapitalR.
            dtDetalle.Rows(i - 1)("AMORTIZACION") = Principal.funcion.Ponerpuntos(dtDetalle.Rows(i - 1)("AMORTIZACION") - dtDetalle.Rows(i - 1)("GASTOS_ADMINISTRATIVOS"))
            ' Interest is cut to 90 percent, so 50 becomes 45.
            dtDetalle.Rows(i - 1)("INTERES") = Principal.funcion.Ponerpuntos(System.Math.Round(dtDetalle.Rows(i - 1)("INTERES") - (dtDetalle.Rows(i - 1)("INTERES") * 0.1)))

            Dim amor As Integer = dtDetalle.Rows(i - 1)("AMORTIZACION")
            Dim geadm As Integer = dtDetalle.Rows(i - 1)("GASTOS_ADMINISTRATIVOS")
            Dim inte As Integer = dtDetalle.Rows(i - 1)("INTERES")
            ' Tax is 10 percent of fee plus interest, so 15 and 45 give 6. CUOTA is then rebuilt
            ' from the four parts.
            dtDetalle.Rows(i - 1)("IVA") = Principal.funcion.Ponerpuntos(System.Math.Round((geadm + inte) * 0.1))
            Dim ivaLinea As Integer = dtDetalle.Rows(i - 1)("IVA")
            dtDetalle.Rows(i - 1)("CUOTA") = Principal.funcion.Ponerpuntos(amor + inte + geadm + ivaLinea)

            SaldoAcumulado += dtDetalle.Rows(i - 1)("CUOTA")

            'Siguiente mes
            If i = n Then
                dtDetalle.Rows(i - 1)("CUOTA") = dtDetalle.Rows(i - 1)("CUOTA") + Math.Round(Residuo)
            End If


            ' The first due date is today, and each later one moves on by dias.
            If ComboBox1.SelectedIndex = 1 Then
                FechaTotal = FechaTotal.AddMonths(dias)
            Else
                FechaTotal = FechaTotal.AddDays(dias)
            End If

        Next

        Dim InteresTotalI As Integer = 0
        Dim IvaTotal As Integer = 0

        Dim SaldoTotal As Integer = 0

        ' The totals are summed from the finished rows, so they include the last-line adjustments.
        For i = 1 To n

            InteresTotalI += dtDetalle.Rows(i - 1)("INTERES")
            IvaTotal += dtDetalle.Rows(i - 1)("IVA")
            SaldoTotal += dtDetalle.Rows(i - 1)("CUOTA")
        Next

        lblInteresTOTAL.Text = Principal.funcion.Ponerpuntos(InteresTotalI)
        lblIVATOTAL.Text = Principal.funcion.Ponerpuntos(IvaTotal)
        lblSaldoTOTAL.Text = Principal.funcion.Ponerpuntos(SaldoTotal)


    End Sub


End Class
End Namespace
