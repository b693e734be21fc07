Imports BD
Imports System.Data.OleDb

Imports SentSolicitudPrestamoCliente

Namespace Prestamos
Partial Public Class SolicitudPrestamoNuevo
    Inherits MetroFramework.Forms.MetroForm

    'para la impresion del contrato

    Private Sub MetodoFrancesResol()
        'cal_vencimtos 

        Dim montoDesembolso, interesMes, portplazo, interesplazo As Decimal ' resultados
        Dim NumeroVencimientos As Long
        Dim mes As Integer
        Dim vencimiento0 As Date
        Dim montoamortizado As Decimal
        Dim interesCalculado As Decimal
        Dim capitalposterior As Decimal
        Dim t, primercuota As Decimal 'resultado de la primera parte de cuota
        Dim j, pagoip, interestotals As Decimal
        Dim sumaAmortizado, capitalvigente, acapitalvigente, interesvigente, SumaInteresIva, montototal As Decimal
        Dim SumaTotalSi As Decimal
        Dim Pagoipcalculopipunitario, primerinteresstotales As Decimal
        Dim intemensual, intemensual2 As Integer
        Dim dife, differ, interesmensual1, pagoipcalcula, TotalIvaI As Decimal
        Dim ValorporCuota, difivaipcalculado As Decimal
        Dim totaldecuota As Decimal

        Try
            LimpiarDetalleCuota()
            'capturando el capital del prestamo en cada vencimiento
            montoDesembolso = CType(TxtMoneda1.Text, Decimal) + CType(TxtMoneda4.Text, Decimal)
            SumaTotalSi = CType(TxtMoneda4.Text, Decimal)
            portplazo = 0
            interesMes = 0
            interesplazo = 0
            pagoipcalcula = 0

            ' Val reads only a dot as the decimal mark and stops at the first other character, so
            ' "12,5" would give 12; the comma is replaced so it reads 12.5.
            portplazo = CDec(Val(Replace(Me.txtPorcentaje.Text, ",", ".")))

            'calculando el int mensual
            interesMes = (portplazo / 12)

            'portplazo = porcentaje por plazo 
            interesplazo = interesMes / 100

            'capturando la cantidad de vencimientos
            NumeroVencimientos = Val(TextBox7.Text)

            'multiplicando la tasa de interes del plazo con la cantidad de meses
            t = interesplazo * (1 + interesplazo) ^ NumeroVencimientos

            ' A zero rate spreads the amount evenly over the instalments; with zero instalments j
            ' is zero, the division below throws and only the Finally block runs. Example: 1000 at
            ' 1% a month over 12 gives t = 0.011268, j = 0.126825, instalment 88.85.
            j = (1 + interesplazo) ^ NumeroVencimientos - 1

            'Obtengo el pago del Mes primero
            If interesplazo = 0 Then
                primercuota = montoDesembolso / NumeroVencimientos
            Else
                primercuota = (montoDesembolso * (t) / j)
            End If

            'capturando la fecha contable del prestamo
            vencimiento0 = Date.Now
            ' Each step adds this many months or days, depending on ComboBox1.
            Dim plazo As Integer = CInt(TextBox5.Text)

            interestotals = 0
            capitalposterior = montoDesembolso
            lblPorcentaje.Text = funcion.Ajuste(interesMes, 4)
            lblCuota.Text = funcion.Ponerpuntos(funcion.Ajuste(primercuota, 0))

            acapitalvigente = montoDesembolso

            For mes = 1 To NumeroVencimientos
                ' Balance before this instalment's principal is taken off.
                Me.capitalprestamo = acapitalvigente

                'vencimiento+1 mes
                If ComboBox1.SelectedIndex = 1 Then '1=mensual
                    ' Dates are added to the previous due date, not to the start date, so a
                    ' clamped month end stays clamped: Jan 31 gives Feb 28, then Mar 28.
                    vencimiento0 = vencimiento0.AddMonths(plazo)
                Else '0-diario
                    vencimiento0 = vencimiento0.AddDays(plazo)
                End If

                'Calculo de Intereses 
                interesCalculado = (capitalposterior) * interesplazo   '(i) tasa de interes periodica

                'Amortizacion del capital
                montoamortizado = primercuota - interesCalculado  '(a) = (pp) - (i)

                'acumulando el interes
                interestotals = interestotals + interesCalculado

                'Updating (saldo) segun amortizacion -------------------( s' ) = (s) - (a)
                capitalposterior = capitalposterior - montoamortizado

                'incrementando el vencimiento
                vencim = vencimiento0.ToShortDateString  'vencimiento 

                'en el ultimo vencimiento se cuadran el capital e intereses separados ..
                sumaAmortizado = sumaAmortizado + (Funcion.Ajuste(montoamortizado, 0))
                ' On the last instalment the principal is cut by the excess of the summed Ajuste
                ' values over the amount, so principals total exactly the amount.
                If mes = NumeroVencimientos Then ' Debe Ser Capital Amortizado

                    capitalvigente = sumaAmortizado - montoDesembolso
                    If sumaAmortizado <> montoDesembolso Then
                        montoamortizado = Funcion.Ajuste(montoamortizado, 0) - Funcion.Ajuste(capitalvigente, 0)
                    End If
                End If


                'funcion - INTERES PAGADO ------ 
                'Totalizadores

                SumaInteresIva = SumaInteresIva + (Funcion.Ajuste(interesCalculado, 0))
                ' Same squaring for interest: the Ajuste sum is brought back to the unadjusted
                ' total.
                If mes = NumeroVencimientos Then ' Debe Ser Interes Total
                    If SumaInteresIva <> interestotals Then
                        interesvigente = SumaInteresIva - interestotals
                        interesCalculado = Funcion.Ajuste(interesCalculado, 0) - interesvigente
                    End If
                End If


                ' One instalment over several months uses simple interest: annual / 12 × months ×
                ' amount, e.g. 24% over 3 gives 6%. The rate is read the same way as with Val
                ' above.
                If Val(TextBox5.Text) > 1 And Val(TextBox7.Text) = 1 Then
                    portplazo = Math.Round(CDec(Val(Replace(txtPorcentaje.Text, ",", "."))), 4)
                    interesMes = Math.Round(portplazo / 12, 4)
                    interesMes = Math.Round(CDec(interesMes * Val(TextBox5.Text)), 4)

                    'captura el porcentaje
                    lblPorcentaje.Text = interesMes
                    'calculo del porcentaje
                    interesCalculado = (interesMes * montoDesembolso) / 100

                    interestotals = interesCalculado
                    lblInteres.Text = interestotals
                Else
                    lblInteres.Text = interestotals
                End If

                'Funcion Intereses
                pagoip = Funcion.Ajuste(interesCalculado, 0)
                pagoipcalcula = Funcion.Ajuste(interesCalculado, 0)

                ' The tax share is one eleventh of the interest, as inside a 10% tax-inclusive
                ' amount: 1100 holds 100 tax.
                Pagoipcalculopipunitario = Funcion.Ajuste((pagoip / 11), 0)  '--- DEL INTERES
                difivaipcalculado = difivaipcalculado + Pagoipcalculopipunitario

                '-------cambio para el total de todos los pagosiniva para la primera y ultima cuota
                primerinteresstotales = primerinteresstotales + Funcion.Ajuste(interesCalculado, 0)

                ' Interest without tax, e.g. 1100 - 100 = 1000.
                pagoipcalcula = Funcion.Ajuste(pagoipcalcula, 0) - Funcion.Ajuste((pagoipcalcula / 11), 0)

                'funcion Iva 11'
                ''verificando si es la ultima cuota 
                If mes = NumeroVencimientos Then 'ULTIMA CUOTA
                    If primerinteresstotales <> interestotals Then
                        differ = primerinteresstotales - interestotals
                        interesCalculado = interesCalculado - differ
                        pagoipcalcula = Funcion.Ajuste((interesCalculado), 0) - Funcion.Ajuste((interesCalculado / 11), 0)
                        Pagoipcalculopipunitario = Funcion.Ajuste((pagoip / 11), 0)  '--- DEL INTERES
                    End If
                    ' Math.Round on Decimal rounds halves to even. The last tax share takes up the
                    ' gap between the summed shares and total interest / 11.
                    interesmensual1 = Math.Round(interestotals / 11) 'pagos iva
                    If interesmensual1 <> difivaipcalculado Then
                        Pagoipcalculopipunitario = Pagoipcalculopipunitario + (interesmensual1 - difivaipcalculado)
                    End If

                End If

                ' Convert.ToInt32 rounds halves to even and throws OverflowException beyond Int32
                ' range.
                intemensual = Convert.ToInt32(montoamortizado)
                intemensual2 = Convert.ToInt32(interesCalculado)
                TotalIvaI = Pagoipcalculopipunitario
                totaldecuota = intemensual + intemensual2
                ' Each instalment shows the Ajuste of the first payment; the gap is carried in
                ' ValorporCuota and added to the last one.
                If totaldecuota <> Funcion.Ajuste(primercuota, 0) Then

                    dife = totaldecuota - Funcion.Ajuste(primercuota, 0)
                    totaldecuota = Funcion.Ajuste(primercuota, 0)

                    ValorporCuota = ValorporCuota + dife
                End If
                If mes = NumeroVencimientos Then 'ULTIMA CUOTA
                    totaldecuota = totaldecuota + ValorporCuota
                End If
                '-----------
                montototal = montototal + totaldecuota
                ' These fields hold the current instalment when MakeDatasetDetalleNuevo is called;
                ' after the loop they keep the last instalment.
                amortizacionprestamo = montoamortizado
                interesprestamo = interesCalculado
                interespmosiniva = pagoipcalcula
                TotalIva = Pagoipcalculopipunitario
                montocuota = totaldecuota
                MakeDatasetDetalleNuevo()
                ' The balance drops by the squared principal, so on the last pass it matches the
                ' Ajuste totals.
                acapitalvigente = acapitalvigente - montoamortizado
            Next
            MakeTotalesNvo()

        Finally
            ' Runs even when parsing or the division throws, so the grid is always rebound; a
            ' nonzero row count counts as True and selects the last row.
            Dim cur As DataGridCell
            MakeStyleDetalleNuevo()
            dgDetalle.DataSource = dtDetalleNvo
            If dtDetalleNvo IsNot Nothing Then
                If dtDetalleNvo.Rows.Count Then
                    cur = New DataGridCell(dtDetalleNvo.Rows.Count - 1, 0)
                    dgDetalle.CurrentCell = cur
                Else
                    dgDetalle.TableStyles.Clear()
                    dgDetalle.DataSource = Nothing
                End If
            End If
        End Try
    End Sub


End Class
End Namespace
