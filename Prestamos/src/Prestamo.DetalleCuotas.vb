' Builds the loan's instalment schedule in the dtDetalle table, plus the grid style that displays
' it. MakeStyleDetalle binds five read-only text columns to the table by name. MakeDatasetDetalle
' writes one row per instalment from the form's text boxes and steps the due date month by month.
' On the last row only, it reconciles rounding so the schedule adds up to the loan plus its
' interest. The form's text boxes hold the shared state: totals build up in TxtMoneda15, 16 and
' 17, and TxtMoneda7 and TxtMoneda8 are rewritten during the last row.
Imports System.Data

Namespace Prestamos
Partial Public Class Prestamo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces whatever table styles dgDetalle had with this single style; MappingName must equal
    ''' the DataTable's name "dtDetalle" or the grid falls back to its default columns.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim tsDetalle As New DataGridTableStyle
        Dim csDetalle As DataGridTextBoxColumn

        tsDetalle.MappingName = "dtDetalle"
        tsDetalle.AlternatingBackColor = Color.LightGray
        tsDetalle.AllowSorting = False
        tsDetalle.ReadOnly = True

        'Agrego las Columnas
        csDetalle = New DataGridTextBoxColumn
        csDetalle.MappingName = "LIN"
        csDetalle.HeaderText = "Nº"
        csDetalle.Width = 45
        tsDetalle.GridColumnStyles.Add(csDetalle)

        csDetalle = New DataGridTextBoxColumn
        csDetalle.MappingName = "VENCIMIENTO"
        csDetalle.HeaderText = "Vencimiento"
        ' The due-date column takes the form width left after 651 pixels, so it follows Me.Width
        ' at the moment this runs; the other four columns are fixed at 411 together.
        csDetalle.Width = Me.Width - 651
        tsDetalle.GridColumnStyles.Add(csDetalle)

        csDetalle = New DataGridTextBoxColumn
        csDetalle.MappingName = "AMORTIZACION"
        csDetalle.HeaderText = "Amortización"
        csDetalle.Width = 122
        tsDetalle.GridColumnStyles.Add(csDetalle)

        csDetalle = New DataGridTextBoxColumn
        csDetalle.MappingName = "INTERES"
        csDetalle.HeaderText = "Interés"
        csDetalle.Width = 122
        tsDetalle.GridColumnStyles.Add(csDetalle)


        csDetalle = New DataGridTextBoxColumn
        csDetalle.MappingName = "CUOTA"
        csDetalle.HeaderText = "Cuota"
        csDetalle.Width = 122
        tsDetalle.GridColumnStyles.Add(csDetalle)


        tsDetalle.SelectionBackColor = Color.SteelBlue
        tsDetalle.HeaderFont = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(tsDetalle)
    End Sub

    ''' <summary>
    ''' Fills dtDetalle with rows 1 to n, n being TextBox4. Rows before the last copy the
    ''' per-instalment inputs, and the last row absorbs every rounding correction. It then publishes
    ''' the totals to TxtMoneda4 and TxtMoneda14.
    ''' </summary>
    Private Sub MakeDatasetDetalle()

        ' Clearing first lets the schedule be rebuilt after any input change without duplicating
        ' rows.
        dtDetalle.Rows.Clear()

        Dim TotalAux As Integer
        Dim SumaTotal As Integer
        Dim SumaTotalInt As Integer
        Dim SumaRedondeo As Integer
        Dim SumaTotalVal As Integer
        Dim SumaAjuste As Integer
        Dim Redondeo As Integer
        Dim InteresReal As Integer
        Dim AjusteInteres As Integer
        Dim h As Integer
        Dim SumaTotalAmo As Decimal
        Dim InteresAux As Decimal
        Dim TotalInteres As Decimal

        Dim AuxAmortizacion As Decimal
        Dim cuota As Decimal
        Dim montopestamo As Decimal
        Dim montoredondeo As Decimal
        Dim cantidadcuotas As Decimal

        ' Instalment count, also the divisor that restores TxtMoneda7 at the end.
        cantidadcuotas = TextBox4.Text

        ' Fecha1 is the running due date; Fecha3 stays as the start date, whose day of month is
        ' reapplied after each monthly step.
        Fecha1.Text = Fecha3.Text

        SumaTotalAmo = 0
        TotalInteres = 0
        ' Running totals restart at zero; TxtMoneda17 sums the amortizations and decides which
        ' rounding case the last row takes.
        TxtMoneda15.Text = 0
        TxtMoneda16.Text = 0
        TxtMoneda17.Text = 0
        montopestamo = TxtMoneda1.Text

        For i = 1 To Val(TextBox4.Text)
            newRow = dtDetalle.NewRow
            newRow("LIN") = i
            dtDetalle.Rows.Add(newRow)

            cuota = TxtMoneda7.Text
            TxtMoneda17.Text = CDec(TxtMoneda17.Text) + cuota

            If i = Val(TextBox4.Text) Then


                ' Rounded sum of all amortizations, compared below with the loan amount to find
                ' the rounding gap.
                cuota = Math.Round(Convert.ToDouble(TxtMoneda17.Text), 0)
                ' What the instalments must add up to: the loan plus the interest of every row.
                TotalAux = montopestamo + Math.Round(Convert.ToDouble(TxtMoneda8.Text) * Val(TextBox4.Text), 0)

                ' Amortizations fall short of the loan, so the gap is added to the last row's
                ' interest and its instalment. Example: loan 1000 in 3 instalments of 333 sums to
                ' 999, gap 1.
                If cuota < montopestamo Then
                    montoredondeo = montopestamo - cuota
                    TxtMoneda17.Text = montoredondeo
                    TxtMoneda17.TextoSQL(TxtMoneda17.Text)
                    AuxAmortizacion = Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0)
                    TxtMoneda7.Text = AuxAmortizacion
                    TxtMoneda7.TextoSQL(TxtMoneda7.Text)
                    InteresAux = TxtMoneda8.Text
                    TxtMoneda8.Text = InteresAux + montoredondeo
                    TxtMoneda8.TextoSQL(TxtMoneda8.Text)

                    dtDetalle.Rows(i - 1)("INTERES") = Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0)
                    dtDetalle.Rows(i - 1)("CUOTA") = Principal.funcion.Ponerpuntos(Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0) + Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0).ToString)

                ElseIf cuota > montopestamo Then

                    ' Amortizations exceed the loan, so the excess is taken off the last row's
                    ' interest and its instalment.
                    montoredondeo = cuota - montopestamo
                    TxtMoneda17.Text = montoredondeo
                    TxtMoneda17.TextoSQL(TxtMoneda17.Text)
                    AuxAmortizacion = Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0)
                    TxtMoneda7.Text = AuxAmortizacion
                    TxtMoneda7.TextoSQL(TxtMoneda7.Text)
                    InteresAux = TxtMoneda8.Text
                    TxtMoneda8.Text = InteresAux - montoredondeo
                    TxtMoneda8.TextoSQL(TxtMoneda8.Text)

                    dtDetalle.Rows(i - 1)("INTERES") = Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0)
                    dtDetalle.Rows(i - 1)("CUOTA") = Principal.funcion.Ponerpuntos(Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0) + Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0).ToString)

                Else
                    ' No gap, so the target is rebuilt from the rounded per-instalment
                    ' amortization and interest times n. The difference from the running total
                    ' comes off the last row's interest; in both branches the positive difference
                    ' is subtracted.
                    SumaTotal = Math.Round(Convert.ToDouble(TxtMoneda7.Text) * Val(TextBox4.Text), 0)
                    SumaTotalInt = Math.Round(Convert.ToDouble(TxtMoneda8.Text) * Val(TextBox4.Text), 0)
                    TotalAux = SumaTotal + SumaTotalInt
                    ' Dots are stripped so Val reads every digit instead of stopping at the first
                    ' dot as a decimal point.
                    SumaTotalVal = SumaTotalAmo + (Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0) + Val(TxtMoneda8.Text.Replace(".", "")))
                    'redondeo

                    If TotalAux > SumaTotalVal Then
                        SumaRedondeo = TotalAux - SumaTotalVal
                        dtDetalle.Rows(i - 1)("INTERES") = Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0) - SumaRedondeo
                        dtDetalle.Rows(i - 1)("CUOTA") = Principal.funcion.Ponerpuntos(Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0) + (Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0) - SumaRedondeo).ToString)
                    ElseIf TotalAux < SumaTotalVal Then
                        SumaRedondeo = SumaTotalVal - TotalAux
                        dtDetalle.Rows(i - 1)("INTERES") = Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0) - SumaRedondeo
                        dtDetalle.Rows(i - 1)("CUOTA") = Principal.funcion.Ponerpuntos(Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0) + (Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0) - SumaRedondeo).ToString)
                    Else
                        dtDetalle.Rows(i - 1)("INTERES") = Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0)
                        dtDetalle.Rows(i - 1)("CUOTA") = Principal.funcion.Ponerpuntos(Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0) + Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0).ToString)
                    End If

                End If

                dtDetalle.Rows(i - 1)("VENCIMIENTO") = Fecha1.Text
                dtDetalle.Rows(i - 1)("AMORTIZACION") = Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0)

                SumaTotalAmo = SumaTotalAmo + (Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0) + Val(TxtMoneda8.Text.Replace(".", "")))
                TotalInteres = TotalInteres + dtDetalle.Rows(i - 1)("INTERES")


                ' When a shortfall was added to the interest it is taken back out here, so
                ' TxtMoneda15 sums the instalments without the gap.
                If (cuota < montopestamo) Then
                    TxtMoneda15.Text = CDec(TxtMoneda15.Text) + CDec(Val(TxtMoneda7.Text.Replace(".", "")) + Val(TxtMoneda8.Text.Replace(".", "") - montoredondeo))
                ElseIf (cuota > montopestamo) Then
                    TxtMoneda15.Text = CDec(TxtMoneda15.Text) + CDec(Val(TxtMoneda7.Text.Replace(".", "")) + Val(TxtMoneda8.Text.Replace(".", "")))
                Else
                    TxtMoneda15.Text = CDec(TxtMoneda15.Text) + CDec(Val(TxtMoneda7.Text.Replace(".", "")) + Val(TxtMoneda8.Text.Replace(".", "")))
                End If

                TxtMoneda16.Text = CDec(TxtMoneda16.Text) + CDec(TxtMoneda8.Text)

                'ajuste de interes
                For h = 1 To Val(TextBox4.Text)
                    ' SumaAjuste is still zero here because this block runs once, on the last row,
                    ' after every row has its CUOTA.
                    SumaAjuste = SumaAjuste + dtDetalle.Rows(h - 1)("CUOTA")
                Next
                ' If the instalments still do not add up to TotalAux, the difference comes off
                ' both the last row's interest and its instalment.
                If SumaAjuste <> TotalAux Then
                    Redondeo = SumaAjuste - TotalAux
                    dtDetalle.Rows(i - 1)("INTERES") = dtDetalle.Rows(i - 1)("INTERES") - Redondeo
                    dtDetalle.Rows(i - 1)("CUOTA") = Principal.funcion.Ponerpuntos((dtDetalle.Rows(i - 1)("CUOTA") - Redondeo).ToString)
                Else

                    ' Otherwise the row interests are summed again and checked against
                    ' TotalInteres, with any difference added to the last row's interest.
                    SumaAjuste = 0
                    'verifico q sea ultima fila para controlar el ajuste del interes
                    For h = 1 To Val(TextBox4.Text)
                        SumaAjuste = SumaAjuste + dtDetalle.Rows(h - 1)("INTERES")
                    Next

                    If SumaAjuste <> TotalInteres Then
                        InteresReal = TotalInteres - SumaAjuste
                        dtDetalle.Rows(i - 1)("INTERES") = dtDetalle.Rows(i - 1)("INTERES") + InteresReal

                    End If
                End If

            Else

                ' Ordinary rows show TxtMoneda2 as the instalment, while TxtMoneda15 grows by
                ' TxtMoneda9 rather than by amortization plus interest.
                dtDetalle.Rows(i - 1)("VENCIMIENTO") = Fecha1.Text
                dtDetalle.Rows(i - 1)("AMORTIZACION") = Math.Round(Convert.ToDouble(TxtMoneda7.Text), 0)
                dtDetalle.Rows(i - 1)("INTERES") = Math.Round(Convert.ToDouble(TxtMoneda8.Text), 0)
                dtDetalle.Rows(i - 1)("CUOTA") = TxtMoneda2.Text
                SumaTotalAmo = SumaTotalAmo + CDbl(TxtMoneda2.Text)

                TotalInteres = TotalInteres + Val(TxtMoneda8.Text.Replace(".", ""))

                TxtMoneda15.Text = CDec(TxtMoneda15.Text) + CDec(TxtMoneda9.Text)
                TxtMoneda16.Text = CDec(TxtMoneda16.Text) + CDec(TxtMoneda8.Text)

            End If

            ' AddMonths clamps to the month's last day, so the start day is restored when the new
            ' month is long enough, rebuilt in day/month/year order. Example: start 31/01 gives
            ' 28/02, then 28/03, which is reset to 31/03.
            Fecha1.Text = Fecha1.FechaDate.AddMonths(1).ToShortDateString
            If (Fecha3.FechaDate.Day <= Date.DaysInMonth(Fecha1.FechaDate.Year, Fecha1.FechaDate.Month)) And (Fecha3.FechaDate.Day > Fecha1.FechaDate.Day) Then
                Fecha1.Text = CDate(Fecha3.FechaDate.Day.ToString & "/" & Fecha1.FechaDate.Month.ToString & "/" & Fecha1.FechaDate.Year.ToString)
            End If
        Next
        ' Whenever the loop has run, TotalAux is set on the last row, so TxtMoneda4 always ends
        ' equal to it.
        If SumaTotalAmo <> TotalAux Then
            SumaTotalAmo = TotalAux

        End If

        TxtMoneda4.Text = SumaTotalAmo
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)

        ' Total interest is reported without the rounding gap: a shortfall added to interest is
        ' removed and an excess taken from it is added back.
        If (cuota < montopestamo) Then
            TxtMoneda14.Text = TotalInteres - montoredondeo
        ElseIf (cuota > montopestamo) Then
            TxtMoneda14.Text = TotalInteres + montoredondeo
        Else
            TxtMoneda14.Text = TotalInteres + montoredondeo
            ' montoredondeo is only assigned in the other two branches, so here it is always zero.
            ' Total interest is then adjusted so that loan plus interest matches TxtMoneda4.
            If montoredondeo = 0 Then
                If (cuota + TotalInteres) <> SumaTotalAmo Then
                    AjusteInteres = SumaTotalAmo - (cuota + TotalInteres)
                    TxtMoneda14.Text = Math.Round(TotalInteres + AjusteInteres, 0)
                End If
            End If
        End If

        TxtMoneda14.TextoSQL(TxtMoneda14.Text)
        ' TxtMoneda7 was overwritten with its rounded value on the last row, so the per-instalment
        ' amortization is recomputed from the loan. TxtMoneda8 is not restored and keeps any gap
        ' added or removed above.
        TxtMoneda7.Text = Math.Round(CDbl(TxtMoneda1.Text) / cantidadcuotas, 0)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)

    End Sub

End Class
End Namespace
