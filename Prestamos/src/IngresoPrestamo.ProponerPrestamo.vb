' Proposes what a loan payment should be, using the loan's pending instalment rows, and shows the
' figures in the form's controls. It fetches the rows and sorts them by instalment number. It then
' chooses the date from which interest runs and works out the capital still owed from the first
' row. Interest and a second charge accrue on that capital at a monthly rate prorated by day. Late
' charges are summed for each overdue instalment, minus what has already been collected. It reads
' the shared fields FechaMovimiento, codCliente, _Ingreso, dtDatosPrestamo and canDecimales, and
' fills dtProponePrestamo and UltimaFecha.
Namespace Prestamos
Partial Public Class IngresoPrestamo
    Inherits System.Windows.Forms.Form
#Region "Declaraciones"

    ''' <summary>
    ''' Fills the payment controls for the given loan and instalment; vencimiento goes to the query
    ''' unchanged. If no rows come back, only FechaCorte and fechainicio are set.
    ''' </summary>
    Public Sub ProponerPrestamo2(ByVal prestamo As Long, ByVal numCuota As Integer, ByVal vencimiento As Byte)
        ' Sintaxis: ProponerPrestamo(prestamo, numero cuota, tipo vencimiento = Calendario:2,Calibracion:1) 
        Dim Toperacion, tioperacion2, mora, cuota, porinteres, porseguro As Decimal
        Dim dias As Decimal
        Dim diasGracia, fila, filaFinal As Integer
        Dim fechainicio, fechaactiva As Date
        Dim Tot, reconocimiento, Valora, ValorMora, AcobradoMora, SubTotal, SaldoCapital As Decimal
        Dim TC As String
        Dim PorMora, saldomora As Decimal
        Dim cntmora, Tmora As Decimal
        Dim FechaCorte As Date
        Dim decimoInteres, decimoMora As Double

        cuota = CType(TxtMoneda2.Text, Decimal)
        dias = 0
        ' TC is parsed as a number further down, so non-numeric text in TextBox2 makes CType
        ' throw.
        TC = TextBox2.Text

        dtProponePrestamo = sentIngreso.DsProponePrestamo2(prestamo, numCuota, _
                                                           codCliente, codMoneda, _
                                                           Principal.EmpCodigo, vencimiento, FechaMovimiento)
        ' The query sets no order: the rows are taken in instalment order.
        dtProponePrestamo.DefaultView.Sort = "NUMCUOTA"
        dtProponePrestamo = dtProponePrestamo.DefaultView.ToTable()

        If _Ingreso = 0 Then
            ' Looks up the date of the client's latest receipt with concept 2 dated before
            ' FechaMovimiento. Apostrophes in FechaMovimiento are doubled so the SQL literal stays
            ' closed. A result of "0" counts as no receipt and leaves FechaCorte at Date.MinValue.
            If CType(TC, Double) >= 2 Then
                UltimaFecha = Principal.funcion.Descripcion_Tabla1("CONVERT(VARCHAR, PC.FECHAINGRESO, 103)", _
                                                                   "PRESTAMOCAJAINGRESODET PD INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO", _
                                                                   " PD.CODCONCEPTO = 2 AND PC.FECHAINGRESO = (SELECT MAX(PC2.FECHAINGRESO)" & _
                                                                   " FROM PRESTAMOCAJAINGRESOCAB PC2 INNER JOIN PRESTAMOCAJAINGRESOCAB  PC" & _
                                                                   " ON PC2.CODINGRESO = PC.CODINGRESO" & _
                                                                   " WHERE PC.CODCLIENTE = " & codCliente & " AND PD.CODCONCEPTO = 2 AND PC2.FECHAINGRESO < '" & Replace(FechaMovimiento, "'", "''") & "' )" & _
                                                                   " AND PC.CODCLIENTE", _
                                                                    codCliente, _
                                                                    Principal.EmpCodigo)
                If UltimaFecha <> "0" Then
                    FechaCorte = CDate(UltimaFecha)
                End If
            End If
        ElseIf dtDatosPrestamo IsNot Nothing AndAlso dtDatosPrestamo.Rows.Count > 0 Then
            ' From Ingreso the interest runs from the loan's last payment, or from its delivery.
            FechaCorte = CDate(IIf(IsDBNull(dtDatosPrestamo.Rows(0)("ULTIMOPAGO")), dtDatosPrestamo.Rows(0)("FECHAENTREGA"), dtDatosPrestamo.Rows(0)("ULTIMOPAGO")))
        End If

        ' The movement date ends the accrual period; CDate parses it using the current culture.
        fechainicio = CDate(FechaMovimiento)

        'si hay registros 
        If dtProponePrestamo.Rows.Count > 0 Then
            ' Header data comes from the first row, the lowest instalment; TextBox4 shows the
            ' highest.
            TextBox1.Tag = dtProponePrestamo.Rows(0).Item("CODPRESTAMO")
            TextBox1.Text = dtProponePrestamo.Rows(0).Item("NUMPRESTAMO")
            TextBox3.Text = dtProponePrestamo.Rows(0).Item("NUMCUOTA")
            TextBox4.Text = dtProponePrestamo.Rows(dtProponePrestamo.Rows.Count - 1).Item("NUMCUOTA")
            diasGracia = CType(dtProponePrestamo.Rows(0).Item("DIASGRACIA"), Int32)
            Label40.Text = CType(dtProponePrestamo.Rows(0).Item("DESTIPOPRESTAMO"), String)
            fechaactiva = CType(dtProponePrestamo.Rows(0).Item("FECHAENTREGA"), Date)
            'CODIGO MOD 1.016
            'HABILITADO 14/09/2009 PARA EL PRESTAMO MIXTO 
            porinteres = CType(dtProponePrestamo.Rows(0).Item("PORINTERES"), Decimal)
            ' PorMora takes PORSEGURO and drives ValorMora, while porseguro takes PORMORATORIO and
            ' drives the per-instalment late charge and the rate shown in TxtMoneda21.
            PorMora = CType(dtProponePrestamo.Rows(0).Item("PORSEGURO"), Decimal)
            porseguro = CType(dtProponePrestamo.Rows(0).Item("PORMORATORIO"), Decimal)
            Tmora = porseguro

            'FECHA FINAL
            'CALCULAR EL DIA DE ENTREGA
            If CType(TextBox3.Text, Double) = 1 Then
                ' The first installment accrues days from the delivery date. Later installments
                ' accrue from FechaCorte, the date of the last receipt found, or from the delivery
                ' date when no receipt was found.
                dias = DateDiff(DateInterval.Day, fechaactiva, fechainicio)
            End If

            If CType(TextBox3.Text, Double) >= 2 Then
                ' An unset FechaCorte falls back to the delivery date.
                If FechaCorte = Date.MinValue Then FechaCorte = fechaactiva
                dias = DateDiff(DateInterval.Day, FechaCorte, fechainicio)
            End If
            ' fila is still 0 here, so these values come from the first row.
            tioperacion2 = CType(dtProponePrestamo.Rows(fila).Item("AMORTIZACION"), Decimal)
            Toperacion = CType(dtProponePrestamo.Rows(fila).Item("CAPITAL"), Decimal)
            SaldoCapital = Toperacion
            If CType(TextBox3.Text, Double) = 2 Then SaldoCapital = SaldoCapital - tioperacion2
            ' For instalment n, the capital owed is CAPITAL minus (n-1) amortizations. For
            ' example, with CAPITAL 1200, AMORTIZACION 100 and n = 4, it is 1200 - 300 = 900.
            If CType(TextBox3.Text, Double) >= 3 Then SaldoCapital = SaldoCapital - (tioperacion2 * (CType(TextBox3.Text, Double) - 1))

            For fila = 0 To dtProponePrestamo.Rows.Count - 1
                reconocimiento = reconocimiento + CType(dtProponePrestamo.Rows(fila).Item("AMORTIZACION"), Decimal)
                'HABILITADO 14/09/2009 PARA EL PRESTAMO MIXTO 
                Valora = ((SaldoCapital * porinteres / 100) / 30) * dias

                ' Both charges are a monthly percentage of SaldoCapital, divided by 30 and
                ' multiplied by the elapsed days. For example, with 900 owed at 2% over 15 days:
                ' 900*2/100 = 18, 18/30 = 0.6 a day, and 0.6*15 = 9. Neither charge depends on
                ' fila.
                ValorMora = ((SaldoCapital * PorMora / 100) / 30) * dias

                Tot = Math.Round(Math.Round(reconocimiento, 0) + Math.Round(ValorMora, 0) + Math.Round(Valora, 0), 0)
                AcobradoMora = CType(dtProponePrestamo.Rows(fila).Item("MORACOBRADA"), Decimal)

                ' Only overdue rows add late charge. For example, AMORTIZACION 100 at 3% for 10
                ' days gives 100*3/100/30*10 = 1. MORACOBRADA from those rows is summed so it can
                ' be subtracted as already collected.
                If CDec(dtProponePrestamo.Rows(fila).Item("ATRASO")) > 0 Then
                    ' Each instalment's late charge runs on its capital for its days overdue past
                    ' the grace days (ATRASO), as the receipt records it, rounded to canDecimales.
                    cntmora = cntmora + Math.Round((((CDec(dtProponePrestamo.Rows(fila).Item("AMORTIZACION")) * porseguro / 100) / 30) * CDec(dtProponePrestamo.Rows(fila).Item("ATRASO"))), canDecimales)
                    saldomora = saldomora + AcobradoMora
                End If
            Next
            ' The first row's days overdue are shown in TxtMoneda20.
            filaFinal = CInt(dtProponePrestamo.Rows(0).Item("ATRASO"))

            ' A tenth of each charge, rounded to whole units; 9 gives 0.9, which rounds to 1.
            decimoInteres = Math.Round(Valora * 10 / 100)
            decimoMora = Math.Round(ValorMora * 10 / 100)
            TxtMoneda27.TextoSQL(CStr(decimoInteres))
            TxtMoneda26.TextoSQL(CStr(decimoMora))

            ''''''''''''''''''''''''''''''''''''''''''  INTERES ''''''''''''''''''''''''''''''''''''''''''''''''''
            TxtMoneda7.TextoSQL(CStr(reconocimiento))
            ' The interest is shown rounded to whole units, while the totals use the unrounded
            ' value.
            TxtMoneda8.TextoSQL(CStr(Math.Round(Valora)))

            'Mora 
            TxtMoneda9.TextoSQL(CStr(ValorMora))
            TxtMoneda10.TextoSQL(CStr(cntmora))

            ' Late charge still pending, net of the amount already collected.
            TxtMoneda15.TextoSQL(CStr(cntmora - saldomora))

            TxtMoneda23.TextoSQL(CStr(0))
            TxtMoneda22.TextoSQL(CStr(0))
            ' mora is never assigned, so it adds nothing to this total or to Tot.
            TxtMoneda11.TextoSQL(CStr(reconocimiento + Valora + ValorMora + cntmora - saldomora - mora)) 'TOTAL PAGOS

            TxtMoneda13.TextoSQL(CStr(Math.Round(Valora)))
            TxtMoneda17.TextoSQL(CStr(ValorMora))

            'Agregado 17/09/2009 para obtener el valor del dia
            TxtMoneda27.TextoSQL(CStr(Math.Round(Valora / 11)))
            TxtMoneda26.TextoSQL(CStr(Math.Round(ValorMora / 11)))

            ' The display is set to four decimals before the rate is written to it.
            TxtMoneda21.TxtMonedaDecimales = CStr(4)

            ' The date shown is the due date of the last pending instalment.
            Fecha1.Text = dtProponePrestamo.Rows(dtProponePrestamo.Rows.Count - 1).Item("VENCIMIENTO")

            TxtMoneda19.TextoSQL(CStr(diasGracia))
            TxtMoneda20.TextoSQL(CStr(filaFinal))
            TxtMoneda21.TextoSQL(CStr(Tmora))

            'Y aqui para los Totales
            Tot = Math.Round(reconocimiento + Valora + ValorMora + cntmora - saldomora + mora, canDecimales)

            SubTotal = Math.Round(reconocimiento + Valora + ValorMora)

            TxtMoneda14.TextoSQL(CStr(SubTotal))
            TxtMoneda18.TextoSQL(CStr(Tot))
        End If
    End Sub

#End Region
End Class
End Namespace
