' Builds the installment schedule for a loan request in dtDetalle and fills the total labels.
' GenerarDataTable computes a fixed annuity payment from the financed amount, the rate and the
' number of cuotas. It then walks each period to split that payment into the AMORTIZACION and
' INTERES columns, spread administrative costs and insurance evenly, derive IVA, and finally set
' every CUOTA to the same figure. A second pass sums the columns into the totals. Two key handlers
' on TxtSeguro move focus between the neighbouring entry boxes.
Imports System.Math

Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

    Private Sub GenerarDataTable()
        Dim Amortizacion As Integer
        Dim AmortizacionGastos As Integer
        Dim AmortizacionSeguro As Integer
        Dim Int As Integer
        Dim Cuota As Integer
        Dim InteresAmortizado As Integer
        Dim InteresAcumalado As Decimal
        Dim GastoAcumulado As Integer
        Dim SeguroAcumulado As Integer

        Dim InteresMensualAnterior As Decimal
        Dim SaldoAnterior As Decimal
        Dim Cuotas As Integer
        Dim InteresMensual As Decimal
        Dim Saldo As Decimal
        Dim AmortizacionAcumulado As Decimal
        Dim CapitalInteres As Decimal
        Dim TAsa As Decimal

        Dim Gastos As Integer
        Dim Monto As Decimal
        Dim Seguro As Integer
        Dim InteresCalculado As Decimal


        Dim Porcentaje As Decimal


        Dim Interes, Capital, InteresVariable As Decimal
        Dim fila As DataRow

        ' TextBox5 holds the step between due dates, read as months or days at the end of each
        ' period depending on ComboBox1.
        Dim ValorVariable As Integer = CType(TextBox5.Text, Integer)
        Dim Cuota3 As Decimal
        Dim TextSuma As New TextBox

        TextSuma.Text = lblCuota.Text
        Cuotas = CType(TextBox7.Text, Integer)
        ' The financed amount includes administrative costs and insurance, so all three are
        ' amortised by the annuity below.
        Monto = CType(TxtMoneda1.Text, Decimal) + CType(txtGastosAdministrativos.Text, Decimal) + CType(TxtSeguro.Text, Decimal)
        InteresCalculado = CType(lblInteres.Text.Replace(",", "."), Decimal)

        InteresMensualAnterior = 0
        InteresMensual = 0

        Dim FechaVencimiento As Date = Date.Now


        SaldoAnterior = Monto
        Gastos = 0
        GastoAcumulado = 0
        Cuota = 0
        Seguro = 0
        SeguroAcumulado = 0
        InteresAmortizado = 0


        Dim TAsa2, Euler As Decimal

        Porcentaje = CType(lblPorcentaje.Text, Decimal)
        TxtMoneda3.TextoSQL(Porcentaje)

        TAsa2 = Porcentaje / 100

        ' Fixed-payment formula Monto * r(1+r)^n / ((1+r)^n - 1). With Monto 1000, Porcentaje 10
        ' and 2 cuotas: Euler = 1.21 * 0.1 = 0.121, InteresAcumalado = 0.21, Cuota3 = 576.19. A
        ' Porcentaje of zero makes the divisor zero, and the Decimal division throws.
        Euler = ((1 + (TAsa2)) ^ Cuotas) * TAsa2
        InteresAcumalado = ((1 + TAsa2) ^ Cuotas) - 1

        Cuota3 = CType((Monto * (Euler / InteresAcumalado)), Decimal)

        ' Rows are written by position i - 1 right after being added, so dtDetalle is expected to
        ' be empty when this runs.
        For i = 1 To Cuotas

            ' Capital takes the period's interest on the remaining balance, and Interes takes the
            ' part of Cuota3 that reduces the balance. Continuing the example, period 1 gives 100
            ' and 476.19, leaving 523.81; period 2 gives 52.38 and 523.81, leaving zero.
            Capital = SaldoAnterior * TAsa2
            Interes = Cuota3 - Capital

            SaldoAnterior = SaldoAnterior - Interes

            CapitalInteres = CapitalInteres + Interes
            AmortizacionAcumulado = AmortizacionAcumulado + Capital

            fila = dtDetalle.NewRow
            fila.Item("LIN") = i
            dtDetalle.Rows.Add(fila)


            If i = Cuotas Then
                ' On the last period, any gap between the rounded payment times the count and
                ' Monto plus the label's interest is taken off that period's Capital and off the
                ' TextSuma copy of lblCuota.
                If (Monto + InteresCalculado) <> (System.Math.Round(Cuota3) * Cuotas) Then
                    InteresVariable = (System.Math.Round(Cuota3) * Cuotas) - (Monto + InteresCalculado)
                    Capital = (Math.Round(Capital) - (InteresVariable))
                    TextSuma.Text = (Convert.ToDecimal(TextSuma.Text) - InteresVariable).ToString
                    TextSuma.Text = funcion.Ponerpuntos(TextSuma.Text)
                End If

            End If


            dtDetalle.Rows(i - 1).Item("VENCIMIENTO") = FechaVencimiento.ToShortDateString
            dtDetalle.Rows(i - 1).Item("AMORTIZACION") = funcion.Ponerpuntos(Math.Round(Interes))
            dtDetalle.Rows(i - 1).Item("INTERES") = funcion.Ponerpuntos(Math.Round(Capital))
            dtDetalle.Rows(i - 1).Item("CUOTA") = (TextSuma.Text)
            ' Each row gets the rounded even share, and only an overshoot is corrected on the last
            ' row. With 200 over 3 cuotas each row is 67 and the sum of 201 exceeds 200, so the
            ' last row becomes 66. With 100 over 3 the sum of 99 is left as is.
            dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS") = funcion.Ponerpuntos(CType(Math.Round(CType(txtGastosAdministrativos.Text, Double) / Cuotas), Double))
            Gastos = Gastos + dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS")

            If i = Cuotas Then
                If Gastos > CType(txtGastosAdministrativos.Text, Double) Then
                    GastoAcumulado = Gastos - CType(txtGastosAdministrativos.Text, Double)
                    dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS") = funcion.Ponerpuntos(dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS") - GastoAcumulado)
                End If
            End If

            dtDetalle.Rows(i - 1).Item("SEGURO") = funcion.Ponerpuntos(CType(Math.Round(CType(TxtSeguro.Text, Double) / Cuotas), Double))
            Seguro = Seguro + dtDetalle.Rows(i - 1).Item("SEGURO")

            If i = Cuotas Then
                If Seguro > CType(TxtSeguro.Text, Double) Then
                    SeguroAcumulado = Seguro - CType(TxtSeguro.Text, Double)
                    dtDetalle.Rows(i - 1).Item("SEGURO") = funcion.Ponerpuntos(dtDetalle.Rows(i - 1).Item("SEGURO") - SeguroAcumulado)
                End If
            End If

            ' AMORTIZACION is reduced by this row's gastos and seguro, which are added back as
            ' their own columns when CUOTA is built.
            dtDetalle.Rows(i - 1).Item("AMORTIZACION") = funcion.Ponerpuntos(dtDetalle.Rows(i - 1).Item("AMORTIZACION") - dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS") - dtDetalle.Rows(i - 1).Item("SEGURO"))

            ' INTERES keeps 90 percent of its already rounded value, rounded again, and IVA below
            ' is that result divided by 11 and rounded.
            dtDetalle.Rows(i - 1).Item("INTERES") = funcion.Ponerpuntos(System.Math.Round(dtDetalle.Rows(i - 1).Item("INTERES") - (dtDetalle.Rows(i - 1).Item("INTERES") * 0.1)))

            Amortizacion = dtDetalle.Rows(i - 1).Item("AMORTIZACION")
            AmortizacionGastos = dtDetalle.Rows(i - 1).Item("GASTOS_ADMINISTRATIVOS")
            AmortizacionSeguro = dtDetalle.Rows(i - 1).Item("SEGURO")
            Int = dtDetalle.Rows(i - 1).Item("INTERES")


            dtDetalle.Rows(i - 1).Item("IVA") = funcion.Ponerpuntos(Math.Round(Int / 11))

            Dim IVA As Integer = dtDetalle.Rows(i - 1).Item("IVA")
            dtDetalle.Rows(i - 1).Item("CUOTA") = funcion.Ponerpuntos(Amortizacion + Int + AmortizacionGastos + IVA + AmortizacionSeguro)


            Cuota = Cuota + dtDetalle.Rows(i - 1).Item("CUOTA")

            ' After the last row, the summed CUOTA is spread evenly: cvi = Math.Round(Cuota /
            ' Cuotas) with banker's rounding, and the last row drops any excess. A total of 1003
            ' over 2 gives 501.5, which rounds to 502; the sum of 1004 exceeds 1003, so row 2 gets
            ' 501.
            If i = Cuotas Then
                Dim cv As Integer = 0
                Dim cvi As Integer = Math.Round(Cuota / Cuotas)
                Dim i1 As Integer = 1

                For i1 = 1 To Cuotas
                    cv = cv + cvi
                    If i1 = Cuotas Then
                        If cv > Cuota Then
                            cvi = cvi - (cv - Cuota)
                        End If
                    End If
                    dtDetalle.Rows(i1 - 1).Item("CUOTA") = funcion.Ponerpuntos(cvi)
                    ' Set from the first row on every run.
                    If i1 = 1 Then lblCuotaTOTAL.Text = dtDetalle.Rows(i1 - 1).Item("CUOTA")
                Next

            End If

            ' Due dates start today. ComboBox1 index 1 steps by months, and any other index steps
            ' by days.
            If ComboBox1.SelectedIndex = 1 Then
                FechaVencimiento = FechaVencimiento.AddMonths(ValorVariable)
            Else
                FechaVencimiento = FechaVencimiento.AddDays(ValorVariable)
            End If

        Next

        'SUMATORIA
        Dim Sum1 As Integer = 0
        Dim Sum2 As Integer = 0
        Dim Sum3 As Integer = 0

        ' Totals are read back from the formatted cells, including the evened-out CUOTA values,
        ' and accumulated as Integer.
        For i = 1 To Cuotas

            Sum1 = Sum1 + dtDetalle.Rows(i - 1).Item("INTERES")
            Sum2 = Sum2 + dtDetalle.Rows(i - 1).Item("IVA")
            Sum3 = Sum3 + dtDetalle.Rows(i - 1).Item("CUOTA")

        Next

        lblInteresTOTAL.Text = funcion.Ponerpuntos(Sum1)
        lblIVATOTAL.Text = funcion.Ponerpuntos(Sum2)
        lblSaldoTOTAL.Text = funcion.Ponerpuntos(Sum3)

    End Sub

    ''' <summary>
    ''' Enter moves focus to TextBox5, and a null character is marked handled so it is not inserted.
    ''' </summary>
    Private Sub TxtSeguro_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSeguro.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Select Case KeyAscii
            Case 13
                TextBox5.Focus()
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys walk the entry chain: Up goes to the administrative costs box and Down goes to
    ''' TextBox5.
    ''' </summary>
    Private Sub TxtSeguro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSeguro.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtGastosAdministrativos.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub

End Class

End Namespace
