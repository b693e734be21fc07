' Builds a per-member loan and savings report in ds: one Detalle row for each active member whose
' NUMCLIENTE and CODCARGO fall in the given ranges, followed by one Cabecera row. A first query
' gathers the matching CODCLIENTE values into a text list. That list is spliced into a second
' query, which returns each member's savings balance and fallback instalment, interest, insurance
' and amortisation figures for type 1 and type 4 loans. Members with open type 1 or 5 loans, and
' separately those with open type 4 loans, have their instalment tables walked to recompute
' interest and insurance from day counts plus a rounded 10% surcharge; the others get the fallback
' columns. Numero12 adds the savings balance to the rounded parts of both sections, and the
' instance fields ds, cmd, dr and row carry the state between these steps.
Imports System.Data.SqlClient
Imports BD.Serializar
Imports BD.Funciones

Partial Public Class Informes

#Region "PLANILLA CTRL DESCUENTOS"
    ''' <summary>
    ''' Returns ds filled with the report. desdeFecha is the cutoff date as text: the main query
    ''' receives it as text for its date comparisons, and CDate parses it under the current culture
    ''' for the day counts, so both readings must agree on the format. fechaUltimoPago limits the
    ''' day counts, and titulo is copied to the header row.
    ''' </summary>
    Public Function infPlanillaDescuento(ByVal desdeFecha As String, ByVal fechaUltimoPago As Date, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal desdecargo As String, ByVal hastacargo As String) As DataSet
        ' Empties the rows of the shared ds before anything else, so a previous report does not
        ' mix into this one.
        ds.Clear()
        Dim Clientes As String
        Dim dt As New DataTable
        Dim sfecha As String = ""
        Dim TieneMasCuentas As Integer
        ' First pass: only the CODCLIENTE values of active members whose NUMCLIENTE and numeric
        ' CODCARGO lie in the two inclusive ranges, in member-number order. The second query works
        ' only on these codes.
        sql = " " & vbNewLine & _
                " SELECT " & vbNewLine & _
                " CODCLIENTE " & vbNewLine & _
                " FROM PRESTAMOCLIENTE " & vbNewLine & _
                " WHERE " & vbNewLine & _
                " NUMCLIENTE BETWEEN @desdecliente AND @hastacliente " & vbNewLine & _
                " AND CAST(CODCARGO AS NUMERIC) BETWEEN @desdecargo AND @hastacargo " & vbNewLine & _
                " AND ACTIVO = 1 " & vbNewLine & _
                " ORDER BY NUMCLIENTE "
        ' Everything from the first query to the header row sits in one Try, so a failure at any
        ' step ends the report early and the Catch discards what was built.
        Try
        ser.Abrir(sqlc)
        cmd.Connection = sqlc
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        ' CDec parses the range bounds under the current culture. A non-numeric bound throws here;
        ' the Catch below shows it and returns an empty ds.
        cmd.Parameters.Add("@desdecliente", SqlDbType.Decimal).Value = CDec(desdecliente)
        cmd.Parameters.Add("@hastacliente", SqlDbType.Decimal).Value = CDec(hastacliente)
        cmd.Parameters.Add("@desdecargo", SqlDbType.Decimal).Value = CDec(desdecargo)
        cmd.Parameters.Add("@hastacargo", SqlDbType.Decimal).Value = CDec(hastacargo)
        dr = cmd.ExecuteReader()
        Clientes = ""
        While dr.Read()
            If dr.HasRows = False Then
                Exit While
            End If
            ' Builds the IN list as text. Example: codes 12 and 15 give "12, 15, ", which the trim
            ' below turns into "12, 15".
            Clientes = Clientes & dr.Item("CODCLIENTE") & ", "
        End While
        dr.Close()
        ' Drops the trailing ", ". When no active member matches the range, Clientes is empty and
        ' the IN list gets NULL, so no member rows are returned.
        If Clientes = "" Then Clientes = "NULL, "
        Clientes = Clientes.Substring(0, Clientes.Length - 2)
        sql = ""
        ' Second pass, one row per listed member. Cuota_Normal and Cuota_Emer are the
        ' NUMCUOTA/PLAZO text of one open instalment on a type 1 or type 4 loan, or 0 when there
        ' is none. The SALDO* columns sum interest, insurance and amortisation of open instalments
        ' falling due exactly on @desdeFecha, split the same way. APORTE is the newest
        ' APORTE.SALDO on or before that date. These columns are only used when the loan loops
        ' below do not run.
        sfecha = " SELECT " & vbNewLine & _
                 " CL.CODCLIENTE, CAST(RTRIM(CL.NUMCLIENTE) AS NUMERIC) AS NUMCLIENTE, LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbNewLine & _
                 " ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE " & vbNewLine & _
                 " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE PC.SALDOCAPITAL > 0 and  PD.SALDOAMORTI > 0  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1)) , 0) AS Cuota_Normal, " & vbNewLine & _
                 " ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE " & vbNewLine & _
                 " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE  PC.SALDOCAPITAL > 0 and PD.SALDOAMORTI > 0  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4)) , 0) AS Cuota_Emer, " & vbNewLine & _
                 " ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOINTERES_NORMAL, " & vbNewLine & _
                 " ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOSEGURO_NORMAL, " & vbNewLine & _
                 " ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOAMORTI_NORMAL, " & vbNewLine & _
                 " ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOINTERES_Emer, " & vbNewLine & _
                 " ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOSEGURO_Emer, " & vbNewLine & _
                 " ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOAMORTI_Emer, " & vbNewLine & _
                 " ISNULL((SELECT TOP 1 ISNULL(A.SALDO, 0) FROM APORTE A WHERE A.CODCLIENTE = CL.CODCLIENTE AND CAST(FECHAMOVIMIENTO AS DATE) <= @desdeFecha ORDER BY A.FECHAMOVIMIENTO DESC), 0) AS APORTE " & vbNewLine & _
                 " FROM PRESTAMOCLIENTE CL " & vbNewLine & _
                 " WHERE /*CL.CODCARGO >= @desdecargo AND CL.CODCARGO <= @hastacargo " & vbNewLine & _
                 " AND CL.CODCLIENTE >= @desdecliente AND CL.CODCLIENTE <= @hastacliente */ " & vbNewLine & _
                 " CL.CODCLIENTE IN (" & Clientes & ") " & vbNewLine & _
                 " AND ACTIVO = 1 " & vbNewLine & _
                 " GROUP BY CL.CODCLIENTE, CL.NUMCLIENTE, CL.NOMBRE, CL.APELLIDO " & vbNewLine & _
                 " ORDER BY NUMCLIENTE "
            ' ReadXml loads the file at direccion into ds. The Detalle and Cabecera tables written
            ' below must come from it, or creating a row fails and the Catch empties ds.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandTimeout = 999999999
            cmd.CommandText = sfecha
            cmd.Parameters.Clear()
            ' The cutoff reaches the server as text and is converted there when compared with the
            ' CAST(... AS DATE) columns.
            cmd.Parameters.Add("@desdeFecha", SqlDbType.NVarChar).Value = desdeFecha
            dr = cmd.ExecuteReader()
            Dim CantPrestamoI As Integer
            Dim CantPrestamoE As Integer
            Dim valorDias As Decimal
            Dim FechaHastamod As Date
            Dim UltimaFechaMayor As Date
            Dim Fxx As Date
            Dim nombre As String
            Dim nombre_E As String
            Dim fechamayor As String
            Dim codprestamoE As String
            Dim textcuotasI As String
            Dim textcuotasE As String
            Dim numcuota As Decimal
            Dim numcuota_E As Decimal
            Dim saldointeretotal As Decimal
            Dim saldointeretotal_E As Decimal
            Dim saldoamortizado As Decimal
            Dim saldoamortizado_E As Decimal
            Dim amortizacion As Decimal
            Dim amortizacion_E As Decimal
            Dim interes As Decimal
            Dim interes_E As Decimal
            Dim seguro As Decimal
            Dim seguro_E As Decimal
            Dim porInteres As Decimal
            Dim porInteres_E As Decimal
            Dim porSeguro As Decimal
            Dim porSeguro_E As Decimal
            Dim saldo_Interes As Decimal
            Dim copremo_E As Decimal
            Dim saldo_Capital As Decimal
            Dim saldo_Capital_E As Decimal
            Dim saldoanterior As Decimal
            Dim saldoanterior_E As Decimal
            Dim moras As Decimal
            Dim moras_E As Decimal
            Dim totalmora As Decimal
            Dim totalmora_E As Decimal
            Dim saldo_Mayor As Decimal
            Dim dr8 As Decimal
            Dim dr9 As Decimal
            Dim num_cuota As Integer
            Dim amort_T As Decimal
            Dim saldoamortizado_New As Decimal
            Dim romperPago As Long
            Dim t As Integer
            ' One Detalle row per member returned by the main query, in NUMCLIENTE order. The row
            ' is only added to the table at the end of the iteration, after both loan sections
            ' have filled it.
            While dr.Read()
                row = ds.Tables("Detalle").NewRow()
                row.Item("Campo2") = dr.Item("NUMCLIENTE")
                ' Members that still owe capital on any type 5 loan get " (COD)" appended to their
                ' name in Campo3.
                TieneMasCuentas = funcion.ExecuteScalar(" SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr.Item("CODCLIENTE") & "' AND CODTIPOPRESTAMO = '5' ")
                If TieneMasCuentas > 0 Then
                    row.Item("Campo3") = dr.Item("CLIENTE") + " (COD)"
                Else
                    row.Item("Campo3") = dr.Item("CLIENTE")
                End If
                row.Item("Numero1") = dr.Item("APORTE")
                ' Resets the per-member figures. valorDias starts at 0, and FechaHastamod becomes
                ' the parsed cutoff used by every day count in both loan sections.
                valorDias = 0
                FechaHastamod = CDate(desdeFecha)
                nombre = ""
                fechamayor = ""
                numcuota = 0
                textcuotasI = ""
                saldoamortizado = 0
                amortizacion = 0
                interes = 0
                seguro = 0
                porInteres = 0
                porSeguro = 0
                saldo_Interes = 0
                saldo_Capital = 0
                saldoanterior = 0
                moras = 0
                totalmora = 0
                nombre_E = ""
                codprestamoE = ""
                textcuotasE = ""
                numcuota_E = 0
                saldoamortizado_E = 0
                amortizacion_E = 0
                interes_E = 0
                seguro_E = 0
                porInteres_E = 0
                porSeguro_E = 0
                copremo_E = 0
                saldo_Capital_E = 0
                saldoanterior_E = 0
                moras_E = 0
                totalmora_E = 0
                saldointeretotal = 0
                dr8 = 0
                dr9 = 0
                saldointeretotal_E = 0
                saldo_Mayor = 0

                'PRESTAMOS NORMALES
                CantPrestamoI = funcion.ExecuteScalar(" SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr.Item("CODCLIENTE") & "' AND (CODTIPOPRESTAMO = '1' OR CODTIPOPRESTAMO = '5')")
                ' Counts loans of type 1 or 5 with capital still owed. Any count above zero takes
                ' the recomputing path, while zero copies the type 1 fallback columns from the
                ' main query.
                If CantPrestamoI >= 1 Then 'SI HAY PRESTAMOS NORMALES PRODUCE
                    ' Each row read below must carry PLAZO, NUMCUOTA, CODPRESTAMO, FECHAENTREGA,
                    ' SALDOCAPITAL, CUOTA, SALDOAMORTI, SALDOAMORTI1, AMORTI1, PORINTERES and
                    ' PORSEGURO. An empty table leaves every total at zero and Campo4 empty.
                    dt = funcion.MakeTableCuotasNormal(desdeFecha, dr.Item("CODCLIENTE"))
                    nombre = ""
                    fechamayor = ""
                    numcuota = 0
                    textcuotasI = ""
                    saldoamortizado = 0
                    amortizacion = 0
                    interes = 0
                    seguro = 0
                    porInteres = 0
                    porSeguro = 0
                    saldo_Interes = 0
                    saldo_Capital = 0
                    saldoanterior = 0
                    moras = 0
                    totalmora = 0
                    num_cuota = 0
                    amort_T = 0
                    saldoamortizado_New = 0
                    ' RFalta is declared inside this branch, so it restarts at 0 for each member
                    ' and is subtracted from the interest total once the loop ends.
                    Dim RFalta As Decimal = 0
                    If dt.Rows.Count > 0 Then
                        ' nombre and fechamayor keep the first row's PLAZO and NUMCUOTA; each
                        ' loan's own drive its date lookup and the fechaUltimoPago check.
                        nombre = dt.Rows(0).Item("PLAZO")
                        fechamayor = dt.Rows(0).Item("NUMCUOTA") 'NUMERO DE CUOTAS PAGADAS
                        saldo_Interes = dt.Rows(0).Item("SALDOAMORTI")
                        num_cuota = dt.Rows(0).Item("CODPRESTAMO")
                        ' Each row is handled under its own CODPRESTAMO, kept in num_cuota, which
                        ' feeds both the receipt lookup and the collected-amount lookup.
                        For t = 0 To dt.Rows.Count - 1
                            num_cuota = dt.Rows(t).Item("CODPRESTAMO")

                            '******************************************************************************
                            '**********************OBTENCION** DE** ULTIMA** FECHA*************************
                            '******************************************************************************

                            'CALCULO DEL NRO DIAS DESDE EL ULTIMO PAGO
                            If CDbl(dt.Rows(t).Item("PLAZO")) >= 2 Then
                                ' Finds the latest concept-1 receipt for this member and loan on
                                ' or before the cutoff. The subquery pins FECHAINGRESO to the latest
                                ' receipt with a concept-1 line on this loan, so MAX over the
                                ' style-103 (dd/mm/yyyy) text only ever sees one date. With no such
                                ' receipt the result is "0".
                                UltimaFecha = funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " & vbNewLine & _
                                                                                                                  " FROM PRESTAMOCAJAINGRESODET PD " & vbNewLine & _
                                                                                                                  " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & vbNewLine & _
                                                                                                                  " WHERE  PD.CODCONCEPTO = 1 AND CODCLIENTE = " & dr.Item("CODCLIENTE") & " AND CODPRESTAMO = " & num_cuota & _
                                                                                                                  "  AND PC.FECHAINGRESO = " & vbNewLine & _
                                                                                                                  " (SELECT MAX(PC2.FECHAINGRESO) " & vbNewLine & _
                                                                                                                  " FROM PRESTAMOCAJAINGRESOCAB PC2 " & vbNewLine & _
                                                                                                                  " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " & vbNewLine & _
                                                                                                                  " WHERE PC2.CODCLIENTE = " & dr.Item("CODCLIENTE") & " AND PD2.CODCONCEPTO = 1 AND PD2.CODPRESTAMO = " & num_cuota & "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " & vbNewLine & _
                                                                                                                  " <= CAST('" & FechaHastamod.ToString("yyyy-MM-dd\THH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' AS datetime ))")
                                ' When no receipt is found, UltimaFechaMayor takes the loan's
                                ' delivery date. CDate reads the dd/mm/yyyy text under the
                                ' current culture.
                                If UltimaFecha <> "0" Then
                                    UltimaFechaMayor = CDate(UltimaFecha)
                                Else
                                    UltimaFechaMayor = CDate(dt.Rows(t).Item("FECHAENTREGA"))
                                End If

                            End If

                            ' UltimaFechaMayor is only assigned above when this row's PLAZO is 2
                            ' or more; otherwise it still holds the date set for an earlier row,
                            ' of this member or a previous one.
                            Fxx = CDate(dt.Rows(t).Item("FECHAENTREGA"))
                            saldo_Capital = dt.Rows(t).Item("SALDOCAPITAL")
                            saldoanterior = saldo_Capital
                            numcuota = dt.Rows(t).Item("NUMCUOTA")
                            ' Campo4 lists each row's CUOTA text followed by a space, so two loans
                            ' give both texts in row order with a trailing space.
                            textcuotasI &= dt.Rows(t).Item("CUOTA") & " "
                            ' saldoamortizado adds up SALDOAMORTI1 over every row; it becomes
                            ' Numero8 and also enters the Numero12 total.
                            saldoamortizado += CDec(dt.Rows(t).Item("SALDOAMORTI1"))
                            amortizacion = dt.Rows(t).Item("SALDOAMORTI")

                            ' Day count: the first instalment counts from the delivery date and
                            ' later ones from UltimaFechaMayor. Example: delivery on 1 March with
                            ' a cutoff of 31 March gives 30 days. A NUMCUOTA below 1 matches
                            ' neither test, so valorDias keeps the previous row's value, or the 0
                            ' set for the member.
                            If numcuota = 1 Then
                                valorDias = DateDiff(DateInterval.Day, Fxx, FechaHastamod)
                            End If

                            If numcuota >= 2 Then
                                valorDias = DateDiff(DateInterval.Day, UltimaFechaMayor, FechaHastamod)
                            End If
                            'VALIDAR CUANDO SOBREPASA LA FECHA DEL PAGO

                            'PARA FECHAS VENCIDAS NO HABILITADAS
                            If FechaHastamod <= fechaUltimoPago And numcuota >= 2 Then
                                ' Both branches take the days from fechaUltimoPago to the cutoff.
                                ' This only runs when the cutoff is on or before fechaUltimoPago,
                                ' so the result is zero or negative, and a negative count is taken
                                ' as zero. Example: fechaUltimoPago ten days after the cutoff
                                ' gives -10, so 0.
                                If FechaHastamod <= fechaUltimoPago Then
                                    valorDias = DateDiff(DateInterval.Day, fechaUltimoPago, FechaHastamod)
                                Else
                                    valorDias = DateDiff(DateInterval.Day, fechaUltimoPago, FechaHastamod)
                                End If
                                If valorDias < 0 Then valorDias = 0
                            End If

                            '********************************************************************

                            amort_T = dt.Rows(t).Item("AMORTI1")

                            saldoamortizado_New = dt.Rows(t).Item("SALDOAMORTI")

                            porInteres = dt.Rows(t).Item("PORINTERES")
                            porSeguro = dt.Rows(t).Item("PORSEGURO")


                            'SI LA CUOTA ES 2 RECARGA EL INTERES POR CAMBIO DE MES
                            If numcuota = 2 Then
                                ' Rebuilds the balance as it stood before the current instalment
                                ' by taking back the amortisation of the instalments before it.
                                ' Example: SALDOCAPITAL 10000 and AMORTI1 800 give 9200 for
                                ' NUMCUOTA 2 and 10000 - 800 * 2 = 8400 for NUMCUOTA 3, while
                                ' NUMCUOTA 1 leaves 10000.
                                saldoanterior = saldoanterior - amort_T
                            End If

                            'SI LA CUOTA ES MAYOR A 2 EL SALDO SE RECARGA POR CAMBIO DE MES
                            If numcuota >= 3 Then
                                saldoanterior = saldoanterior - (amort_T * (numcuota - 1))
                            End If

                            'AMORTIZACION DIFERENCE
                            '*********************************************************************************
                            If (amort_T <> saldoamortizado_New) And (saldoamortizado_New <> 0) Then
                                ' When the instalment's open balance SALDOAMORTI differs from
                                ' AMORTI1 and is not zero, the part already paid is taken off as
                                ' well. Example: AMORTI1 800 and SALDOAMORTI 300 make amort_T 500,
                                ' so 8400 becomes 7900. A zero SALDOAMORTI skips this step.
                                amort_T = amort_T - saldoamortizado_New
                                saldoanterior = saldoanterior - amort_T
                            End If
                            '*********************************************************************************

                            interes = (((saldoanterior * porInteres) / 100) / 30) * valorDias
                            ' The rate is a monthly percentage spread over a 30-day month and
                            ' applied per day. Example: 8400 at 2% is 168 a month, 5.6 a day, so
                            ' 15 days give 84.
                            seguro = (((saldoanterior * porSeguro) / 100) / 30) * valorDias

                            'INTERES MORATORIO POR LA DESVALORIZACION DEL DINERO(SE LO CALCULA DESDE QUE LA CUOTA SE ENTREGA HASTA EL DIA QUE SE SOLICITA EL ESTADO DE CUENTAS)
                            moras = Math.Round((interes * 10) / 100)
                            ' Both surcharges are 10% of the day-based amount, each rounded to a
                            ' whole unit. Math.Round on Decimal rounds halves to the nearest even
                            ' number, so 8.5 gives 8 and 9.5 gives 10.
                            totalmora = Math.Round((seguro * 10) / 100)

                            ' Example: interest 84 gives a surcharge of round(8.4) = 8, so 92 is
                            ' added to saldointeretotal. Insurance goes the same way into dr9.
                            interes = Math.Round(interes + moras)
                            seguro = Math.Round(seguro + totalmora)
                            saldointeretotal = saldointeretotal + interes
                            dr9 = dr9 + seguro
                            ' RFalta adds up what was already collected on each loan's own
                            ' current instalment.
                            RFalta = RFalta + funcion.Descripcion_Tabla2("CAST(SUM(ISNULL(D.IMPORTE,0)) AS NUMERIC(18,0))", "PRESTAMOCAJAINGRESOCAB M" & _
                                       " INNER JOIN PRESTAMOCAJAINGRESODET D ON M.CODINGRESO = D.CODINGRESO", "D.CODPRESTAMO = " & num_cuota & _
                                       " AND M.CODCLIENTE = " & dr.Item("CODCLIENTE") & " AND NROCUOTA", numcuota, empCodigo)
                        Next
                    End If
                    ' Campo4, Numero8 and Numero10 take this member's loop results: the CUOTA
                    ' texts, the summed SALDOAMORTI1 and the insurance with its surcharge.
                    row.Item("Campo4") = textcuotasI
                    row.Item("Numero8") = saldoamortizado
                    row.Item("Numero10") = dr9

                    'ROMPER PAGO
                    If dr.Item("CODCLIENTE") = 68 Then
                        romperPago = 0
                    End If

                    ' Numero9 is the interest with surcharge less what was already collected, and
                    ' dr8 keeps the same value for the Numero12 total. Example: 132 computed and
                    ' 50 collected give 82. A collected amount above the interest gives a negative
                    ' figure.
                    row.Item("Numero9") = (saldointeretotal - RFalta)
                    dr8 = (saldointeretotal - RFalta)
                Else 'SI NO TIENEN PRESTAMOS NORMALES, PRODUCE LO SIGUIENTE
                    ' Fallback when no type 1 or 5 loan owes capital: the type 1 columns of the
                    ' main query are copied as they are and also loaded into the variables that
                    ' feed Numero12.
                    row.Item("Campo4") = dr.Item("Cuota_Normal")
                    row.Item("Numero8") = dr.Item("SALDOAMORTI_NORMAL")
                    row.Item("Numero10") = dr.Item("SALDOSEGURO_NORMAL")
                    row.Item("Numero9") = dr.Item("SALDOINTERES_NORMAL")
                    saldoamortizado = CDec(dr.Item("SALDOAMORTI_NORMAL"))
                    dr9 = CDec(dr.Item("SALDOSEGURO_NORMAL"))
                    dr8 = CDec(dr.Item("SALDOINTERES_NORMAL"))
                End If
                ' Reset before the emergency section so that an emergency table with no rows still
                ' leaves these two at 0 for the Numero12 total. The other emergency figures are
                ' reset inside the branch.
                saldointeretotal_E = 0
                saldo_Mayor = 0

                'PRESTAMOS EMERGENTES
                CantPrestamoE = funcion.ExecuteScalar("SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr.Item("CODCLIENTE") & "' AND CODTIPOPRESTAMO = '4'")
                ' Counts type 4 loans with capital still owed. Above zero takes the recomputing
                ' loop, and zero copies the type 4 fallback columns from the main query.
                If CantPrestamoE >= 1 Then
                    ' The rows are read with the same column names as for normal loans, except
                    ' that the balance columns are SALDOAMORTI_E and SALDOAMORTI_E1.
                    dt = funcion.MakeTableCuotasEmer(desdeFecha, dr.Item("CODCLIENTE"))
                    nombre_E = ""
                    codprestamoE = ""
                    textcuotasE = ""
                    numcuota_E = 0
                    saldoamortizado_E = 0
                    amortizacion_E = 0
                    interes_E = 0
                    seguro_E = 0
                    porInteres_E = 0
                    porSeguro_E = 0
                    copremo_E = 0
                    saldo_Capital_E = 0
                    saldoanterior_E = 0
                    moras_E = 0
                    totalmora_E = 0
                    num_cuota = 0
                    amort_T = 0
                    saldoamortizado_New = 0
                    If dt.Rows.Count > 0 Then
                        nombre_E = dt.Rows(0).Item("PLAZO")
                        codprestamoE = dt.Rows(0).Item("NUMCUOTA")
                        copremo_E = dt.Rows(0).Item("SALDOAMORTI_E")
                        num_cuota = dt.Rows(0).Item("CODPRESTAMO")
                        For t = 0 To dt.Rows.Count - 1
                            num_cuota = dt.Rows(t).Item("CODPRESTAMO")
                            ' The PLAZO test here reads nombre_E, the first row's PLAZO, for every
                            ' row. Unlike the normal-loan lookup, the inner MAX does not filter on
                            ' CODCONCEPTO, so the latest receipt of any concept on this loan up to
                            ' the cutoff fixes the date. The outer query still needs a concept-1
                            ' line on that date, or it yields "0".
                            If CDbl(nombre_E) >= 2 Then
                                UltimaFecha = funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " & _
                               " FROM PRESTAMOCAJAINGRESODET PD " & _
                               " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & _
                               " WHERE  PD.CODCONCEPTO = 1 AND CODCLIENTE = " & dr.Item("CODCLIENTE") & " AND CODPRESTAMO = " & num_cuota & _
                               "  AND PC.FECHAINGRESO = " & _
                               " (SELECT MAX(PC2.FECHAINGRESO) " & _
                               " FROM PRESTAMOCAJAINGRESOCAB PC2 " & _
                               " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " & _
                               " WHERE PC2.CODCLIENTE = " & dr.Item("CODCLIENTE") & " AND PD2.CODPRESTAMO = " & num_cuota & "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " & _
                               " <= CAST('" & FechaHastamod.ToString("yyyy-MM-dd\THH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' AS datetime ))")
                                ' Only a found receipt changes UltimaFechaMayor; with "0" it keeps
                                ' the date from an earlier row or section.
                                If UltimaFecha <> "0" Then
                                    UltimaFechaMayor = CDate(UltimaFecha)
                                Else
                                    UltimaFecha = UltimaFecha
                                End If

                            End If
                            Fxx = CDate(dt.Rows(t).Item("FECHAENTREGA"))
                            saldo_Capital_E = dt.Rows(t).Item("SALDOCAPITAL")
                            saldoanterior_E = saldo_Capital_E
                            textcuotasE &= dt.Rows(t).Item("CUOTA") & " "
                            numcuota_E = dt.Rows(t).Item("NUMCUOTA")

                            If numcuota_E = 1 Then
                                valorDias = DateDiff(DateInterval.Day, Fxx, FechaHastamod)
                            End If

                            If numcuota_E >= 2 Then
                                valorDias = DateDiff(DateInterval.Day, UltimaFechaMayor, FechaHastamod)
                            End If
                            'VALIDAR CUANDO SOBREPASA LA FECHA DEL PAGO
                            If FechaHastamod <= fechaUltimoPago Then
                                ' Both branches give the days from fechaUltimoPago to the cutoff,
                                ' and this runs for every emergency row. A negative count, when
                                ' the cutoff is earlier, is taken as zero, as for normal loans.
                                valorDias = DateDiff(DateInterval.Day, fechaUltimoPago, FechaHastamod)
                            Else
                                valorDias = DateDiff(DateInterval.Day, fechaUltimoPago, FechaHastamod)
                            End If
                            ' Example: fechaUltimoPago on 5 April and a cutoff of 30 April give 25
                            ' days; with the two dates swapped, -25 becomes 0.
                            If valorDias < 0 Then valorDias = 0

                            ' saldoamortizado_E adds SALDOAMORTI_E1 over every row; it becomes
                            ' Numero3 and enters the Numero12 total.
                            saldoamortizado_E += CDec(dt.Rows(t).Item("SALDOAMORTI_E1"))
                            amortizacion_E = dt.Rows(t).Item("SALDOAMORTI_E")

                            porInteres_E = dt.Rows(t).Item("PORINTERES")
                            porSeguro_E = dt.Rows(t).Item("PORSEGURO")
                            amort_T = dt.Rows(t).Item("AMORTI1")
                            saldoamortizado_New = dt.Rows(t).Item("SALDOAMORTI_E")

                            '********************************************************************


                            'SI LA CUOTA ES 2 RECARGA EL INTERES POR CAMBIO DE MES
                            If numcuota_E = 2 Then
                                ' The balance is rebuilt as for normal loans. Example:
                                ' SALDOCAPITAL 6000, AMORTI1 500 and NUMCUOTA 4 give a base of
                                ' 6000 - 500 * 3 = 4500.
                                saldoanterior_E = saldoanterior_E - amort_T
                            End If

                            'SI LA CUOTA ES MAYOR A 2 EL SALDO SE RECARGA POR CAMBIO DE MES
                            If numcuota_E >= 3 Then
                                saldoanterior_E = saldoanterior_E - (amort_T * (numcuota_E - 1))
                            End If

                            'AMORTIZACION DIFERENCE
                            '*********************************************************************************
                            If (amort_T <> saldoamortizado_New) And (saldoamortizado_New <> 0) Then
                                ' Continuing the example, SALDOAMORTI_E 200 against AMORTI1 500
                                ' takes another 300 off, leaving 4200.
                                amort_T = amort_T - saldoamortizado_New
                                saldoanterior_E = saldoanterior_E - amort_T
                            End If
                            '*********************************************************************************

                            interes_E = (((saldoanterior_E * porInteres_E) / 100) / 30) * valorDias
                            seguro_E = (((saldoanterior_E * porSeguro_E) / 100) / 30) * valorDias

                            'INTERES MORATORIO POR LA DESVALORIZACION DEL DINERO(SE LO CALCULA DESDE QUE LA CUOTA SE ENTREGA HASTA EL DIA QUE SE SOLICITA EL ESTADO DE CUENTAS)
                            moras_E = Math.Round((interes_E * 10) / 100)
                            ' Surcharge and rounding match the normal section. Unlike that
                            ' section, nothing already collected is subtracted from the emergency
                            ' interest.
                            totalmora_E = Math.Round((seguro_E * 10) / 100)


                            interes_E = Math.Round(interes_E + moras_E)
                            seguro_E = Math.Round(seguro_E + totalmora_E)
                            saldointeretotal_E = saldointeretotal_E + interes_E
                            saldo_Mayor = saldo_Mayor + seguro_E

                        Next
                    End If
                    ' Campo5 and Numero3 to Numero5 receive the emergency CUOTA texts, the summed
                    ' SALDOAMORTI_E1, and the interest and insurance with surcharge.
                    row.Item("Campo5") = textcuotasE
                    row.Item("Numero3") = saldoamortizado_E
                    row.Item("Numero4") = saldointeretotal_E
                    row.Item("Numero5") = saldo_Mayor
                Else
                    ' Fallback: the type 4 columns of the main query, copied as they are and
                    ' loaded into the variables used by Numero12.
                    row.Item("Campo5") = dr.Item("Cuota_Emer")
                    row.Item("Numero3") = dr.Item("SALDOAMORTI_Emer")
                    row.Item("Numero4") = dr.Item("SALDOINTERES_Emer")
                    row.Item("Numero5") = dr.Item("SALDOSEGURO_Emer")
                    saldoamortizado_E = CDec(dr.Item("SALDOAMORTI_Emer"))
                    saldointeretotal_E = CDec(dr.Item("SALDOINTERES_Emer"))
                    saldo_Mayor = CDec(dr.Item("SALDOSEGURO_Emer"))
                End If
                ' Each term is rounded before summing. The loop results enter the total, or the
                ' fallback columns from the main query when those fill Numero8-10 or Numero3-5.
                row.Item("Numero12") = Math.Round(dr.Item("APORTE") + Math.Round(saldoamortizado) + Math.Round(saldoamortizado_E) + Math.Round(saldointeretotal_E) + Math.Round(saldo_Mayor) + Math.Round(dr8) + Math.Round(dr9))
                ds.Tables("Detalle").Rows.Add(row)
            End While
            ' A single Cabecera row follows the member loop, holding empDescripcion, the cutoff
            ' text as received, and titulo.
            row = ds.Tables("Cabecera").NewRow()
            row.Item("Campo1") = empDescripcion
            row.Item("Campo3") = desdeFecha
            row.Item("Numero2") = titulo
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' An error inside the Try is shown and the rows added so far are cleared, so the
            ' caller gets an empty report. The connection is closed either way.
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        ' Returns the instance's own ds, not a copy, so the next call's ds.Clear empties the same
        ' object this caller received.
        Return ds
    End Function

#End Region

End Class
