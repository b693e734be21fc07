' Fills the loan form from a saved request, computes its installment figures, and prints its
' promissory notes and settlement reports. The three DatosSolicitud loaders read one request row
' into the controls and set the form fields cuotas, plazo and TipoPlazo. They then derive the due
' date and call a calculator: Cuota for flat interest, or Cuota_FRANCES for a level annuity
' payment. NuevaCuota works the other way, deriving total interest and rate from the installment
' in TxtMoneda2 and the capital part in TxtMoneda7. The calculators read cuotas, so it must be
' loaded before they run.
Namespace Prestamos
Partial Public Class PrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flat interest: the rate in txtPorcentaje is applied to the full capital for every
    ''' installment, and capital and interest are each split evenly and rounded to whole units.
    ''' Example: capital 10000, rate 2 and 12 installments give total interest 2400, capital part
    ''' 833 (833.33 rounded), interest part 200 and installment 1033. cuotas must be nonzero for the
    ''' divisions.
    ''' </summary>
    Private Sub Cuota()
        Dim Capital, Amortizacion, Cuota, Interes, InteresCuota, InteresTotal As Decimal

        Capital = CDec(TxtMoneda1.Text)
        Interes = Math.Round(CDec(txtPorcentaje.Text), 4)
        TxtMoneda3.Text = txtPorcentaje.Text
        InteresTotal = Capital * Interes * cuotas / 100
        ' Math.Round on a Decimal rounds halves to even, so 832.5 would become 832.
        Cuota = Math.Round(Capital / cuotas, 0)
        TxtMoneda7.TextoSQL(CStr(Cuota))
        InteresCuota = Math.Round(InteresTotal / cuotas, 0)
        TxtMoneda8.TextoSQL(CStr(InteresCuota))
        Amortizacion = Cuota + InteresCuota
        TxtMoneda9.TextoSQL(CStr(Amortizacion))
        TxtMoneda2.TextoSQL(CStr(Amortizacion))
        ' Recovers the per-installment rate as 100 × InteresTotal / (Capital × cuotas); in the
        ' example 1200 × 2400 / 120000 / 12 = 2, matching the input up to the 4-decimal rounding.
        Interes = Math.Round(((1200 * InteresTotal) / (Capital * cuotas)) / 12, 4)
        TxtMoneda3.TextoSQL(CStr(Interes))

        ' The total uses the unrounded interest total, so it can differ from cuotas × installment:
        ' in the example it is 12400 against 12 × 1033 = 12396.
        TxtMoneda4.TextoSQL(CStr(Capital + InteresTotal))

    End Sub

    ''' <summary>
    ''' Level payment: the installment is Capital × t(1+t)^n / ((1+t)^n − 1), with t the rate over
    ''' 100 and n = cuotas, rounded to whole units. The loop then walks the declining balance to
    ''' total the interest. A zero rate makes both a and b 0, so the division fails.
    ''' </summary>
    Private Sub Cuota_FRANCES()
        Dim Capital, Amortizacion, Cuota, Interes, a, suma, tasa, b, CapitalCuota As Decimal
        Dim i As Integer
        Capital = CDec(TxtMoneda1.Text)
        Interes = Math.Round(CDec(txtPorcentaje.Text), 4)
        TxtMoneda3.Text = txtPorcentaje.Text
        ' The flat per-installment capital and interest fields are zeroed here; the interest total
        ' goes to TxtMoneda12 instead.
        TxtMoneda7.TextoSQL(0)
        TxtMoneda8.TextoSQL(0)
        tasa = Interes / 100
        ' The ^ operator works in Double, so a and b are converted back to Decimal and can carry
        ' tiny binary errors.
        a = ((1 + tasa) ^ cuotas) * tasa
        b = ((1 + tasa) ^ cuotas) - 1
        Amortizacion = Math.Round(Capital * (a / b))
        Cuota = Amortizacion
        TxtMoneda9.TextoSQL(CStr(Cuota))
        suma = 0
        Dim CapitalP As Decimal
        CapitalP = Capital
        ' Example: capital 1000, rate 10 and 2 installments give a payment of 576. Period 1 has
        ' interest 100 and leaves a balance of 524; period 2 has interest 52.4 and leaves 0.4.
        ' That makes suma 152.4 and the total 1152.4. Because the payment is rounded, the balance
        ' left after the loop is not forced to zero.
        For i = 1 To cuotas
            Interes = CapitalP * tasa
            CapitalCuota = Amortizacion - Interes
            suma = suma + Interes
            CapitalP = CapitalP - CapitalCuota
        Next
        TxtMoneda12.TextoSQL(suma)
        TxtMoneda2.TextoSQL(Cuota)
        TxtMoneda4.TextoSQL(Capital + suma)

    End Sub

    ''' <summary>
    ''' Reverses the flat calculation: from the capital, the capital part and the installment it
    ''' derives the interest part, the total interest, the rate and the total to repay. Example:
    ''' capital 10000, 12 installments, capital part 833 and installment 1050 give interest part 217
    ''' and total interest 12 × 217 − 4 = 2600. The rate is then 2.1667 and the total 12600, which
    ''' equals 12 × 1050.
    ''' </summary>
    Private Sub NuevaCuota()
        Dim Capital, Amortizacion, Diferencia, TruncamientoCapital, Interes, TruncamientoInteres As Decimal
        Dim I As Integer

        ' The multiplier is the installment count, which DatosSolicitud loads into cuotas.
        I = cuotas
        Capital = CDec(TxtMoneda1.Text)
        Amortizacion = CDec(TxtMoneda7.Text)

        ' This is the signed gap between the sum of the rounded capital parts and the capital.
        ' For example, 12 × 833 − 10000 = −4. When they match exactly, neither case applies and the
        ' gap stays 0.
        Select Case Capital
            Case Is > (I * Amortizacion)
                TruncamientoCapital = (I * Amortizacion) - Capital
            Case Is < (I * Amortizacion)
                TruncamientoCapital = (I * Amortizacion) - Capital
        End Select

        Diferencia = CDec(TxtMoneda2.Text) - Amortizacion

        ' Adding the signed capital gap makes capital plus total interest equal cuotas ×
        ' installment before rounding, since Capital + I·Diferencia + (I·Amortizacion − Capital) =
        ' I·TxtMoneda2.
        TruncamientoInteres = Math.Round((I * Diferencia) + TruncamientoCapital, 0)

        'Calculo de Interés (3)

        Interes = Math.Round(((1200 * TruncamientoInteres) / (Capital * I)) / 12, 4)
        TxtMoneda3.TextoSQL(CStr(Interes))

        TxtMoneda12.TextoSQL(CStr(TruncamientoInteres))
        TxtMoneda8.TextoSQL(CStr(Diferencia))

        ' Assigned straight as text, unlike the other outputs, which go through TextoSQL.
        TxtMoneda9.Text = TxtMoneda2.Text

        TxtMoneda4.TextoSQL(CStr(Capital + TruncamientoInteres))
    End Sub

    ''' <summary>
    ''' Loads the request's first row into the form and then computes the flat plan with Cuota. The
    ''' rate is not loaded here, so Cuota uses whatever txtPorcentaje already holds. A request with
    ''' no rows makes Rows(0) throw.
    ''' </summary>
    Private Sub DatosSolicitud(ByVal codSolicitud As Long)
        Dim Fecha As Date
        Dim interes As Decimal

        interes = funcion.Descripcion_Tabla("PORCGASTOADMINISTRATIVOS", "PRESTAMOCONFIGURACION", "CODEMPRESA", CStr(EmpCodigo), EmpCodigo).Replace(".", ",")
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        dtSolicitud.Clear()
        dtSolicitud = SentPrestamo.DsRecorrerSolicitud(codSolicitud)

        TextBox3.Tag = dtSolicitud.Rows(0)("CODCLIENTE")
        TextBox3.Text = dtSolicitud.Rows(0)("NUMCLIENTE")
        Label7.Text = dtSolicitud.Rows(0)("CLIENTE")
        TextBox4.Text = dtSolicitud.Rows(0)("PLAZO")
        plazo = dtSolicitud.Rows(0)("PLAZO")
        TipoPlazo = dtSolicitud.Rows(0)("TIPOPLAZO")
        Label20.Tag = TipoPlazo
        TextBox7.Tag = dtSolicitud.Rows(0)("CODMONEDA")
        TextBox7.Text = dtSolicitud.Rows(0)("NUMMONEDA")
        Label11.Text = dtSolicitud.Rows(0)("DESMONEDA")
        DecimalMoneda()

        TxtMoneda1.TextoSQL(dtSolicitud.Rows(0)("IMPORTE"))
        TxtMoneda18.TextoSQL(dtSolicitud.Rows(0)("RELACION"))
        TxtMoneda11.TextoSQL(dtSolicitud.Rows(0)("RELACION"))

        TxtMoneda5.TextoSQL(dtSolicitud.Rows(0)("COTIZACION1"))
        TxtMoneda6.TextoSQL(dtSolicitud.Rows(0)("COTIZACION2"))
        TxtMoneda13.TextoSQL("0")
        Fecha2.Text = dtSolicitud.Rows(0)("FECHASOLICITUD")
        TextBox5.Text = dtSolicitud.Rows(0)("CUOTAS")
        ' cuotas must be set before Cuota runs, because Cuota divides by it.
        cuotas = dtSolicitud.Rows(0)("CUOTAS")
        ' Any TipoPlazo other than "D" counts as months. AddMonths clamps the day, so a request
        ' dated the 31st with a 1-month term ends on the last day of the next month.
        If TipoPlazo = "D" Then
            Label20.Text = "Días"
            Fecha = Fecha2.FechaDate.AddDays(plazo)

        Else
            Label20.Text = "Mes/es"
            Fecha = Fecha2.FechaDate.AddMonths(plazo)
        End If

        Fecha3.Text = Fecha.ToShortDateString


        Cuota()

    End Sub


    ''' <summary>
    ''' Runs the same steps as DatosSolicitud with the same query and ends in the flat Cuota
    ''' calculation.
    ''' </summary>
    Private Sub DatosSolicitud_DIRECTA(ByVal codSolicitud As Long)
        Dim Fecha As Date
        Dim interes As Decimal

        interes = funcion.Descripcion_Tabla("PORCGASTOADMINISTRATIVOS", "PRESTAMOCONFIGURACION", "CODEMPRESA", CStr(EmpCodigo), EmpCodigo).Replace(".", ",")
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        dtSolicitud.Clear()
        dtSolicitud = SentPrestamo.DsRecorrerSolicitud(codSolicitud)

        TextBox3.Tag = dtSolicitud.Rows(0)("CODCLIENTE")
        TextBox3.Text = dtSolicitud.Rows(0)("NUMCLIENTE")
        Label7.Text = dtSolicitud.Rows(0)("CLIENTE")
        TextBox4.Text = dtSolicitud.Rows(0)("PLAZO")
        plazo = dtSolicitud.Rows(0)("PLAZO")
        TipoPlazo = dtSolicitud.Rows(0)("TIPOPLAZO")
        Label20.Tag = TipoPlazo
        TextBox7.Tag = dtSolicitud.Rows(0)("CODMONEDA")
        TextBox7.Text = dtSolicitud.Rows(0)("NUMMONEDA")
        Label11.Text = dtSolicitud.Rows(0)("DESMONEDA")
        DecimalMoneda()

        TxtMoneda1.TextoSQL(dtSolicitud.Rows(0)("IMPORTE"))
        TxtMoneda18.TextoSQL(dtSolicitud.Rows(0)("RELACION"))
        TxtMoneda11.TextoSQL(dtSolicitud.Rows(0)("RELACION"))

        TxtMoneda5.TextoSQL(dtSolicitud.Rows(0)("COTIZACION1"))
        TxtMoneda6.TextoSQL(dtSolicitud.Rows(0)("COTIZACION2"))
        TxtMoneda13.TextoSQL("0")
        Fecha2.Text = dtSolicitud.Rows(0)("FECHASOLICITUD")
        TextBox5.Text = dtSolicitud.Rows(0)("CUOTAS")
        cuotas = dtSolicitud.Rows(0)("CUOTAS")
        If TipoPlazo = "D" Then
            Label20.Text = "Días"
            Fecha = Fecha2.FechaDate.AddDays(plazo)

        Else
            Label20.Text = "Mes/es"
            Fecha = Fecha2.FechaDate.AddMonths(plazo)
        End If

        Fecha3.Text = Fecha.ToShortDateString


        Cuota()

    End Sub

    ''' <summary>
    ''' Unlike the other two loaders, reads the request through DsRecorrerSolicitud_ALLAVEX and also
    ''' loads the requested amount, administrative expense, insurance and rate. It skips the
    ''' RELACION fields and ends with Cuota_FRANCES, which reads the rate loaded here.
    ''' </summary>
    Private Sub DatosSolicitud_FRANCES(ByVal codSolicitud As Long)
        Dim Fecha As Date
        Dim interes As Decimal

        interes = funcion.Descripcion_Tabla("PORCGASTOADMINISTRATIVOS", "PRESTAMOCONFIGURACION", "CODEMPRESA", CStr(EmpCodigo), EmpCodigo).Replace(".", ",")
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        dtSolicitud.Clear()
        dtSolicitud = SentPrestamo.DsRecorrerSolicitud_ALLAVEX(codSolicitud)

        TextBox3.Tag = dtSolicitud.Rows(0)("CODCLIENTE")
        TextBox3.Text = dtSolicitud.Rows(0)("NUMCLIENTE")
        Label7.Text = dtSolicitud.Rows(0)("CLIENTE")
        TextBox4.Text = dtSolicitud.Rows(0)("PLAZO")
        plazo = dtSolicitud.Rows(0)("PLAZO")
        TipoPlazo = dtSolicitud.Rows(0)("TIPOPLAZO")
        Label20.Tag = TipoPlazo
        TextBox7.Tag = dtSolicitud.Rows(0)("CODMONEDA")
        TextBox7.Text = dtSolicitud.Rows(0)("NUMMONEDA")
        Label11.Text = dtSolicitud.Rows(0)("DESMONEDA")
        DecimalMoneda()

        txtMontoSolicitado.TextoSQL(dtSolicitud.Rows(0)("MONTOSOLICITADO"))
        txtGastoAdministrativo.TextoSQL(dtSolicitud.Rows(0)("GASTOADMINISTRATIVO"))
        TxtSeguro.TextoSQL(dtSolicitud.Rows(0)("SEGURO"))
        TxtMoneda1.TextoSQL(dtSolicitud.Rows(0)("IMPORTE"))
        txtPorcentaje.TextoSQL(dtSolicitud.Rows(0)("porinteres"))
        ' The annual figure is the loaded rate times 12 without compounding, so 2.5 becomes 30.
        txtPorcentajeAnual.Text = (CDec(txtPorcentaje.Text) * 12).ToString

        TxtMoneda5.TextoSQL(dtSolicitud.Rows(0)("COTIZACION1"))
        TxtMoneda6.TextoSQL(dtSolicitud.Rows(0)("COTIZACION2"))
        TxtMoneda13.TextoSQL("0")

        TxtMoneda13.TextoSQL("0")
        Fecha2.Text = dtSolicitud.Rows(0)("FECHASOLICITUD")
        TextBox5.Text = dtSolicitud.Rows(0)("CUOTAS")
        cuotas = dtSolicitud.Rows(0)("CUOTAS")
        If TipoPlazo = "D" Then
            Label20.Text = "Días"
            Fecha = Fecha2.FechaDate.AddDays(plazo)

        Else
            Label20.Text = "Mes/es"
            Fecha = Fecha2.FechaDate.AddMonths(plazo)
        End If

        Fecha3.Text = Fecha.ToShortDateString

        Cuota_FRANCES()

    End Sub

    ''' <summary>
    ''' The choice is read case-insensitively. Only 1, 2 or 3, optionally followed by F, selects a
    ''' note type. Anything else prints nothing, including the empty string of a cancelled prompt, F
    ''' alone or F1.
    ''' </summary>
    Private Sub ImprimirPagare()
        Dim pos, tipoPagare As Integer
        Dim ValorPagareOpc As String

        ValorPagareOpc = InputBox("Ingrese el tipo de Pagaré" & vbCrLf & _
                                  "1 Un Pagaré por el Total" & vbCrLf & _
                                  "2 Un Pagaré por cada Cuota" & vbCrLf & _
                                  "3 Un Pagaré por el Total y uno por cada Cuota" & vbCrLf & _
                                  "4 No imprimir" & vbCrLf & _
                                  "F Mostrar fecha de impresión", "Imprimir Pagaré", "1")

        Select Case ValorPagareOpc.ToUpper()
            Case "1"
                Principal.Mensaje("Imprimiendo... Un Pagaré por el Total", Nothing)
                tipoPagare = 1
            Case "1F"
                Principal.Mensaje("Imprimiendo... Un Pagaré por el Total", Nothing)
                tipoPagare = 1
            Case "2"
                Principal.Mensaje("Imprimiendo... Un Pagaré por cada Cuota", Nothing)
                tipoPagare = 2
            Case "2F"
                Principal.Mensaje("Imprimiendo... Un Pagaré por cada Cuota", Nothing)
                tipoPagare = 2
            Case "3"
                Principal.Mensaje("Imprimiendo... Un Pagaré por el Total y un Pagaré por cada Cuota", Nothing)
                tipoPagare = 3
            Case "3F"
                Principal.Mensaje("Imprimiendo... Un Pagaré por el Total y un Pagaré por cada Cuota", Nothing)
                tipoPagare = 3
            Case Else
                Principal.Mensaje("Pagaré no impreso...", Nothing)
                tipoPagare = 4
        End Select

        ' pos is InStr's 1-based position of F, or 0 when F is absent, and is passed to the report
        ' data as the print-date option; "2F" gives type 2 and pos 2.
        pos = InStr(ValorPagareOpc.ToUpper(), "F")

        If tipoPagare <> 4 Then
            reporte = New Reportes.impPagareCliente

            ' Val turns the loan code tag into a number, so an empty or non-numeric tag yields 0.
            ' PrintToPrinter sends one uncollated copy of every page.
            reporte.SetDataSource(informe.ImpPagareCliente(tipoPagare, pos, CStr(Val(TextBox6.Tag))))
            reporte.PrintToPrinter(1, False, 0, 0)
        End If


    End Sub

    ''' <summary>
    ''' After a yes answer, shows the ALLAVEX summary settlement report for the current loan in a
    ''' maximized, non-modal viewer. The currency tag, the value in TxtMoneda5 and canDecimales are
    ''' passed to the report data.
    ''' </summary>
    Private Sub ImprimirLiquidacionALLAVEX()
        Dim condicionP As String
        condicionP = ""
        ' The condition is passed to the report data as a fragment; Val keeps it numeric, so a
        ' missing loan code gives CODPRESTAMO = 0.
        condicionP = " AND P.CODPRESTAMO = " & CStr(Val(TextBox6.Tag)) & " "


        If MsgBox("¿Desea imprimir el Talonario de Pagos?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Talonario de pagos para el cliente") = MsgBoxResult.Yes Then
            Dim Tipo As Byte
            Tipo = 1


            Ver = New VerInformes
            reporte = New Reportes.infLiquidacionPrestamoClienteResumenALLAVEX
            reporte.SetDataSource(informe.infLiquidacionPrestamoCliente("", "", "", "", Val(TextBox7.Tag), "", CDec(TxtMoneda5.Text), canDecimales, Tipo, condicionP, 0))

            Ver.MyCrystalReportViewer1.DisplayGroupTree = False
            Ver.MyCrystalReportViewer1.ReportSource = reporte
            Ver.WindowState = FormWindowState.Maximized
            Ver.Show()
        End If
    End Sub
    ''' <summary>
    ''' Same as ImprimirLiquidacionALLAVEX except for the prompt text and the standard summary
    ''' report class.
    ''' </summary>
    Private Sub ImprimirLiquidacion()
        Dim condicionP As String
        condicionP = ""
        condicionP = " AND P.CODPRESTAMO = " & CStr(Val(TextBox6.Tag)) & " "

        If MsgBox("Desea visualizar la Liquidación del Préstamo", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Liquidación de Préstamo") = MsgBoxResult.Yes Then


            Dim Tipo As Byte
            Tipo = 1


            Ver = New VerInformes
            reporte = New Reportes.infLiquidacionPrestamoClienteResumen
            reporte.SetDataSource(informe.infLiquidacionPrestamoCliente("", "", "", "", Val(TextBox7.Tag), "", CDec(TxtMoneda5.Text), canDecimales, Tipo, condicionP, 0))

            Ver.MyCrystalReportViewer1.DisplayGroupTree = False
            Ver.MyCrystalReportViewer1.ReportSource = reporte
            Ver.WindowState = FormWindowState.Maximized
            Ver.Show()
        End If
    End Sub

    ''' <summary>
    ''' After the grid scrolls, focus moves to cmdGrabar when it is enabled and otherwise to
    ''' cmdNuevo, so the grid does not keep focus.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        If cmdGrabar.Enabled = True Then
            cmdGrabar.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same focus rule as the Scroll handler after a mouse click on the grid.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        If cmdGrabar.Enabled = True Then
            cmdGrabar.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

    Private Sub txtPorcentajeAnual_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPorcentajeAnual.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TxtMoneda3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda3.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
End Class
End Namespace
