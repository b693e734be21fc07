' Builds a per-member deduction sheet from loan data. A first query picks the active members
' within a member-number range and a CODCARGO range. Their codes are spliced into a second query
' that returns each member's instalment labels, the amounts due on the report date and the latest
' contribution balance. For members who still have open type 1 or type 4 loans, rows from
' funcion's cuota table builders replace those query figures, and interest and insurance are
' accrued by day. Results fill the Detalle table of a DataSet laid out from an XML file, and one
' Cabecera header row is added last. Both queries share one connection and command, so the first
' reader is closed before the second runs.
Imports System.Data.SqlClient
Imports Funcion.BD
Imports Funcion.Cadena
Imports Funcion.MetodosEstaticos

Partial Public Class Informes

#Region "Planilla de descuentos"
    ''' <summary>
    ''' Returns the DataSet with one Detalle row per selected member and one Cabecera row.
    ''' desdeFecha is the report date: it is sent to SQL Server as a string parameter and also
    ''' parsed locally with CDate, so it must be readable both ways. fechaUltimoPago is the start
    ''' date for the daily accrual. The member and cargo bounds are text that is cast to NUMERIC on
    ''' the server, so they must be numeric strings. Any exception is shown in a message box and is
    ''' not rethrown, so the caller receives whatever rows were added before the failure.
    ''' </summary>
    Public Function infPlanillaDescuentoExcel(ByVal desdeFecha As String, ByVal fechaUltimoPago As DateTime, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal desdecargo As String, ByVal hastacargo As String) As DataSet
        ' Removes rows left from an earlier call, because the same DataSet is filled again and
        ' returned.
        ds.Clear()
        Dim descuento As String = ""
        Dim dtcuota As New DataTable
        'MODIFICACION POR OBTENER SOLO CLIENTES DE PLANILLA
        sql = " " & vbCrLf & _
              " SELECT " & vbCrLf & _
              " CODCLIENTE " & vbCrLf & _
              " FROM PRESTAMOCLIENTE " & vbCrLf & _
              " WHERE " & vbCrLf & _
              " NUMCLIENTE BETWEEN CAST(@desdecliente AS NUMERIC) AND CAST(@hastacliente AS NUMERIC) " & vbCrLf & _
              " AND CAST(CODCARGO AS NUMERIC) BETWEEN CAST(@desdecargo AS NUMERIC) AND CAST(@hastacargo AS NUMERIC) " & vbCrLf & _
              " AND ACTIVO = 1 " & vbCrLf & _
              " ORDER BY NUMCLIENTE "
        Try
        ser.Abrir(sqlc)
        With cmd
            .Connection = sqlc
            .CommandText = sql
            ' The command object is reused, so the parameters from any earlier use are cleared
            ' before the four bounds are added.
            .Parameters.Clear()
            .Parameters.AddWithValue("@desdecliente", desdecliente)
            .Parameters.AddWithValue("@hastacliente", hastacliente)
            .Parameters.AddWithValue("@desdecargo", desdecargo)
            .Parameters.AddWithValue("@hastacargo", hastacargo)
            dr = .ExecuteReader
        End With
        ' Collects the member codes as a comma-separated list for the IN clause of the second
        ' query. For example, codes 7 and 9 build "7, 9, ".
        Dim cliente As String = ""
        While dr.Read
            If Not dr.HasRows Then Exit While
            cliente = cliente & dr("CODCLIENTE") & ", "
        End While
        ' The reader must be closed before the same command and connection run the second query.
        dr.Close()
        ' With no matching member, cliente is empty and the IN list gets NULL, so no member rows
        ' are returned.
        If cliente = "" Then cliente = "NULL, "
        ' Drops the trailing ", ". For example, "7, 9, " becomes "7, 9", and the empty case
        ' becomes "NULL".
        cliente = cliente.Substring(0, cliente.Length - 2)
        sql = ""
        ' Returns one row per listed active member. Cuota_Normal and Cuota_Emer hold
        ' "NUMCUOTA/PLAZO" text for an open instalment of a type 1 or type 4 loan, or 0 when there
        ' is none. The SALDO*_NORMAL and SALDO*_Emer columns sum interest, insurance and
        ' amortisation of open instalments that fall due exactly on @desdeFecha. APORTE is the
        ' SALDO of the member's latest APORTE movement on or before that date, or 0 when there is
        ' none. These columns are used only when the member has no open loan of that type.
        descuento = " SELECT " & vbCrLf & _
             " CL.CODCLIENTE, CAST(RTRIM(CL.NUMCLIENTE) AS NUMERIC) AS NUMCLIENTE, LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
             " ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE " & vbCrLf & _
             " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE PC.SALDOCAPITAL > 0 and  PD.SALDOAMORTI > 0  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1)) , 0) AS Cuota_Normal, " & vbCrLf & _
             " ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE " & vbCrLf & _
             " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE  PC.SALDOCAPITAL > 0 and PD.SALDOAMORTI > 0  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4)) , 0) AS Cuota_Emer, " & vbCrLf & _
             " ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha " & " AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOINTERES_NORMAL, " & vbCrLf & _
             " ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND " & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOSEGURO_NORMAL, " & vbCrLf & _
             " ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND " & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOAMORTI_NORMAL, " & vbCrLf & _
             " ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND " & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOINTERES_Emer, " & vbCrLf & _
             " ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND " & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOSEGURO_Emer, " & vbCrLf & _
             " ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND " & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOAMORTI_Emer, " & vbCrLf & _
             " ISNULL((SELECT TOP 1 ISNULL(A.SALDO, 0) FROM APORTE A WHERE A.CODCLIENTE = CL.CODCLIENTE AND CAST(FECHAMOVIMIENTO AS DATE) <= @desdeFecha ORDER BY A.FECHAMOVIMIENTO DESC), 0) AS APORTE " & vbCrLf & _
             " FROM PRESTAMOCLIENTE CL " & vbCrLf & _
             " WHERE /*CL.CODCARGO >= @desdecargo AND CL.CODCARGO <= @hastacargo " & vbCrLf & _
             " AND CL.CODCLIENTE >= @desdecliente AND CL.CODCLIENTE <= @hastacliente*/ " & vbCrLf & _
             " CL.CODCLIENTE IN (" & cliente & ") " & vbCrLf & _
             " AND ACTIVO = 1  " & vbCrLf & _
             " GROUP BY CL.CODCLIENTE, CL.NUMCLIENTE, CL.NOMBRE, CL.APELLIDO " & vbCrLf & _
             " ORDER BY NUMCLIENTE "
            Dim cantcreditos As Integer
            Dim cantcreditos2 As Integer
            ' Loads the table layout, including the Detalle and Cabecera tables filled below, from
            ' the XML file at direccion.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            With cmd
                .Connection = sqlc
                ' The per-member subqueries make this query slow, so the timeout is set very high
                ' to keep it from stopping the report.
                .CommandTimeout = 999999999
                .CommandText = descuento
                .Parameters.Clear()
                .Parameters.AddWithValue("@desdeFecha", desdeFecha)
                dr = .ExecuteReader
                While dr.Read
                    row = ds.Tables("Detalle").NewRow
                    row("Campo2") = dr("NUMCLIENTE")
                    row("Campo3") = dr("CLIENTE")
                    row("Numero1") = dr("APORTE")
                    Dim diasEntreFechas As Decimal = 0
                    ' The report date is parsed with the current culture. It is the end point of
                    ' every day count below.
                    Dim fechaactual As Date = (CDate(desdeFecha))
                    Dim plazoNormal As String = ""
                    Dim cuotaNormal As String = ""
                    Dim numCuotaNormal As Decimal = 0
                    Dim cuota_Nornmal As String = ""
                    Dim montoCuotaNormal As Decimal = 0
                    Dim montoNormal As Decimal = 0
                    Dim intereacumulada As Decimal = 0
                    Dim seguroNormal As Decimal = 0
                    Dim porInteresNormal As Decimal = 0
                    Dim porSeguroNormal As Decimal = 0
                    Dim saldoAmortiNormal As Decimal = 0
                    Dim reintegro As Decimal = 0
                    Dim restaEfectivo As Decimal = 0
                    Dim iGVinteresNormal As Decimal = 0
                    Dim iGVseguroNormal As Decimal = 0
                    Dim fechaDesde As Date
                    Dim codPrestamo As Integer
                    Dim Interesamort As Decimal
                    Dim saldoamort As Decimal

                    Dim ultimoIngreso As Date
                    Dim plazoEmer As String = ""
                    Dim cuotaEmer As String = ""
                    Dim cuota_Emer As String = ""
                    Dim numCuotaEmer As Decimal = 0
                    Dim montoCuotaEmer As Decimal = 0
                    Dim montoEmer As Decimal = 0
                    Dim intereacumuladaEmer As Decimal = 0
                    Dim seguroEmer As Decimal = 0
                    Dim porInteresEmer As Decimal = 0
                    Dim porSeguroEmer As Decimal = 0
                    Dim saldoamortiEmercapi As Decimal = 0
                    Dim reintegroEmer As Decimal = 0
                    Dim restaEfectivoEmer As Decimal = 0
                    Dim iGVinteresEmer As Decimal = 0
                    Dim iGVseguroEmer As Decimal = 0

                    Dim total_saldoInteresNorAcumu As Decimal = 0
                    Dim total_cuentaxpagar As Decimal = 0
                    Dim total_saldoSeguroNorAcumu As Decimal = 0
                    Dim total_saldoInteresEmerAcumu As Decimal = 0
                    Dim total_saldoSeguroEmerAcumu As Decimal = 0
                    ' Counts the member's type 1 loans that still have capital outstanding. With
                    ' at least one, the figures are computed row by row. With none, the fallback
                    ' branch copies the second query's columns.
                    cantcreditos = funcion.ExecuteScalar(" SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr("CODCLIENTE") & "' AND CODTIPOPRESTAMO = '1'")
                    If cantcreditos >= 1 Then
                        ' Each row of the returned table is one loan's current instalment. The
                        ' columns read below (PLAZO, NUMCUOTA, FECHAENTREGA, SALDOCAPITAL, CUOTA,
                        ' SALDOAMORTI, SALDOAMORTI1, AMORTI1, PORINTERES, PORSEGURO, CODPRESTAMO)
                        ' must all be present.
                        dtcuota = funcion.MakeTableCuotasNormalExcel(desdeFecha, dr("CODCLIENTE"))
                        ' These values are already zero from their declarations. Resetting them
                        ' here keeps the totals for this loan type starting from zero.
                        plazoNormal = ""
                        cuotaNormal = ""
                        numCuotaNormal = 0
                        cuota_Nornmal = ""
                        montoCuotaNormal = 0
                        montoNormal = 0
                        intereacumulada = 0
                        seguroNormal = 0
                        porInteresNormal = 0
                        porSeguroNormal = 0
                        saldoAmortiNormal = 0
                        reintegro = 0
                        restaEfectivo = 0
                        iGVinteresNormal = 0
                        iGVseguroNormal = 0
                        codPrestamo = 0
                        Interesamort = 0
                        saldoamort = 0
                        Dim cobrado As Decimal = 0
                        ' With an empty table the row gets empty instalment text and zeros, and
                        ' nothing collected.
                        If dtcuota.Rows.Count > 0 Then
                            ' PLAZO, NUMCUOTA and FECHAENTREGA are taken from the first row only.
                            ' That first PLAZO decides the payment-date lookup for every row in
                            ' the loop.
                            plazoNormal = dtcuota.Rows(0)("PLAZO")
                            cuotaNormal = dtcuota.Rows(0)("NUMCUOTA")
                            fechaDesde = dtcuota.Rows(0)("FECHAENTREGA")
                            saldoAmortiNormal = dtcuota.Rows(0)("SALDOAMORTI")
                            codPrestamo = dtcuota.Rows(0)("CODPRESTAMO")
                            For cuotasnormales As Integer = 0 To dtcuota.Rows.Count - 1
                                codPrestamo = dtcuota.Rows(cuotasnormales)("CODPRESTAMO")
                                If CDbl(plazoNormal) >= 2 Then
                                    ' Gets the latest FECHAINGRESO, as dd/mm/yyyy text, of a
                                    ' concept 1 payment on this loan made on or before the report
                                    ' date. It returns "0" when there is no such payment.
                                    UltimaFecha = funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " & _
                                                                " FROM PRESTAMOCAJAINGRESODET PD " & _
                                                                " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & _
                                                                " WHERE  PD.CODCONCEPTO = 1 AND CODCLIENTE = " & dr("CODCLIENTE") & " AND CODPRESTAMO = " & codPrestamo & _
                                                                "  AND PC.FECHAINGRESO = " & _
                                                                " (SELECT MAX(PC2.FECHAINGRESO) " & _
                                                                " FROM PRESTAMOCAJAINGRESOCAB PC2 " & _
                                                                " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " & _
                                                                " WHERE PC2.CODCLIENTE = " & dr("CODCLIENTE") & " AND PD2.CODPRESTAMO = " & codPrestamo & _
                                                                "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " & _
                                                                " <= CAST('" & desdeFecha.Replace("'", "''") & "' AS datetime )" & _
                                                                ")")
                                    If UltimaFecha <> "0" Then
                                        ' Converts the dd/mm/yyyy text to a Date using the current
                                        ' culture.
                                        ultimoIngreso = UltimaFecha
                                    Else
                                        UltimaFecha = UltimaFecha
                                    End If
                                End If
                                'Porque si ingreso dinero antes del ultimo pago del cliente 
                                reintegro = dtcuota.Rows(cuotasnormales)("SALDOCAPITAL")
                                ' The loan's outstanding capital is the starting base for the
                                ' accrual. Earlier instalments are subtracted from it below.
                                restaEfectivo = reintegro
                                numCuotaNormal = dtcuota.Rows(cuotasnormales)("NUMCUOTA")
                                ' Joins each loan's instalment label with a space. For example,
                                ' "3/12 " and "1/6 " give "3/12 1/6 ".
                                cuota_Nornmal = cuota_Nornmal & dtcuota.Rows(cuotasnormales)("CUOTA") & " "
                                ' The amount due accumulates over all loans. montoNormal keeps
                                ' only the current row's SALDOAMORTI.
                                montoCuotaNormal = montoCuotaNormal + dtcuota.Rows(cuotasnormales)("SALDOAMORTI1")
                                montoNormal = dtcuota.Rows(cuotasnormales)("SALDOAMORTI")
                                If numCuotaNormal = 1 Then
                                    diasEntreFechas = DateDiff(DateInterval.Day, CDate(fechaDesde), fechaactual)
                                End If
                                If numCuotaNormal >= 2 Then
                                    diasEntreFechas = DateDiff(DateInterval.Day, CDate(ultimoIngreso), fechaactual)
                                End If
                                If fechaactual <= fechaUltimoPago Then
                                    diasEntreFechas = DateDiff(DateInterval.Day, fechaUltimoPago, fechaactual)
                                Else
                                    diasEntreFechas = DateDiff(DateInterval.Day, fechaUltimoPago, fechaactual)
                                End If
                                ' A report date before fechaUltimoPago gives a negative count,
                                ' which is set to zero so no interest or insurance accrues.
                                If diasEntreFechas < 0 Then diasEntreFechas = 0
                                Interesamort = dtcuota.Rows(cuotasnormales)("AMORTI1")
                                saldoamort = dtcuota.Rows(cuotasnormales)("SALDOAMORTI")
                                porInteresNormal = dtcuota.Rows(cuotasnormales)("PORINTERES")
                                porSeguroNormal = dtcuota.Rows(cuotasnormales)("PORSEGURO")
                                ' Takes the instalments before the current one off the capital
                                ' base. For example, with SALDOCAPITAL 1200, AMORTI1 100 and
                                ' NUMCUOTA 3, the base becomes 1200 - 100 * 2 = 1000.
                                If numCuotaNormal = 2 Then
                                    restaEfectivo = restaEfectivo - Interesamort
                                End If
                                If numCuotaNormal >= 3 Then
                                    restaEfectivo = restaEfectivo - (Interesamort * (numCuotaNormal - 1))
                                End If
                                ' When the current instalment is partly paid, the paid part is
                                ' also removed from the base. Continuing the example, AMORTI1 100
                                ' and SALDOAMORTI 40 remove 60, so the base becomes 940. A
                                ' SALDOAMORTI of zero leaves the base unchanged.
                                If Interesamort <> saldoamort Then
                                    If saldoamort <> 0 Then
                                        Interesamort = Interesamort - saldoamort
                                        restaEfectivo = restaEfectivo - Interesamort
                                    End If
                                End If
                                ' Monthly rates are prorated over a 30-day month. For example, a
                                ' base of 1000 at 2 percent for 15 days gives (1000 * 2 / 100) /
                                ' 30 * 15 = 10. Ten percent of that, rounded, is 1, and the
                                ' rounded total is 11. Insurance follows the same steps with
                                ' PORSEGURO.
                                intereacumulada = ((restaEfectivo * porInteresNormal) / 100) / 30 * diasEntreFechas
                                seguroNormal = ((restaEfectivo * porSeguroNormal) / 100) / 30 * diasEntreFechas
                                iGVinteresNormal = Math.Round((((intereacumulada) * 10) / 100))
                                iGVseguroNormal = Math.Round((((seguroNormal) * 10) / 100))
                                intereacumulada = Math.Round((intereacumulada) + (iGVinteresNormal))
                                seguroNormal = Math.Round((seguroNormal) + (iGVseguroNormal))
                                ' Interest and insurance add up across all of the member's type 1
                                ' loans.
                                total_saldoInteresNorAcumu = total_saldoInteresNorAcumu + intereacumulada
                                total_saldoSeguroNorAcumu = total_saldoSeguroNorAcumu + seguroNormal
                                ' What was already collected is added up loan by loan, each on
                                ' its own current instalment.
                                cobrado = cobrado + funcion.Descripcion_Tabla2("CAST(SUM(ISNULL(D.IMPORTE,0)) AS NUMERIC(18,0))", "PRESTAMOCAJAINGRESOCAB M INNER JOIN PRESTAMOCAJAINGRESODET D ON M.CODINGRESO = D.CODINGRESO", "D.CODPRESTAMO = " & codPrestamo & " AND M.CODCLIENTE =  " & dr("CODCLIENTE") & " AND NROCUOTA", numCuotaNormal, empCodigo)
                            Next
                        End If
                        ' Numero9 is the accrued interest minus what was already collected. For
                        ' example, 16 accrued with 6 collected gives 10. The same net value is
                        ' kept in total_cuentaxpagar for the row total.
                        row("Campo4") = cuota_Nornmal
                        row("Numero8") = montoCuotaNormal
                        row("Numero10") = total_saldoSeguroNorAcumu
                        row("Numero9") = total_saldoInteresNorAcumu - cobrado
                        total_cuentaxpagar = total_saldoInteresNorAcumu - cobrado
                    Else
                        ' With no open type 1 loan, the row takes the label and the amounts due on
                        ' the report date directly from the second query.
                        row("Campo4") = dr("Cuota_Normal")
                        row("Numero8") = dr("SALDOAMORTI_NORMAL")
                        row("Numero10") = dr("SALDOSEGURO_NORMAL")
                        row("Numero9") = dr("SALDOINTERES_NORMAL")
                    End If
                    total_saldoInteresEmerAcumu = 0
                    total_saldoSeguroEmerAcumu = 0
                    ' Does the same count for type 4 loans, which decides between the computed
                    ' branch and the query-column branch.
                    cantcreditos2 = funcion.ExecuteScalar("SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr("CODCLIENTE") & "' AND CODTIPOPRESTAMO = '4'")
                    If cantcreditos2 >= 1 Then
                        ' Rows are read like the type 1 table, except that the amortisation
                        ' columns are SALDOAMORTI_E and SALDOAMORTI_E1.
                        dtcuota = funcion.MakeTableCuotasEmerExcel(desdeFecha, dr("CODCLIENTE"))
                        plazoEmer = ""
                        cuotaEmer = ""
                        cuota_Emer = ""
                        numCuotaEmer = 0
                        montoCuotaEmer = 0
                        montoEmer = 0
                        intereacumuladaEmer = 0
                        seguroEmer = 0
                        porInteresEmer = 0
                        porSeguroEmer = 0
                        saldoamortiEmercapi = 0
                        reintegroEmer = 0
                        restaEfectivoEmer = 0
                        iGVinteresEmer = 0
                        iGVseguroEmer = 0
                        codPrestamo = 0
                        Interesamort = 0
                        saldoamort = 0
                        If dtcuota.Rows.Count > 0 Then
                            plazoEmer = dtcuota.Rows(0)("PLAZO")
                            cuotaEmer = dtcuota.Rows(0)("NUMCUOTA")
                            fechaDesde = dtcuota.Rows(0)("FECHAENTREGA")
                            saldoamortiEmercapi = dtcuota.Rows(0)("SALDOAMORTI_E")
                            codPrestamo = dtcuota.Rows(0)("CODPRESTAMO")
                            For cuotasEmer As Integer = 0 To dtcuota.Rows.Count - 1
                                codPrestamo = dtcuota.Rows(cuotasEmer)("CODPRESTAMO")
                                If CDbl(plazoEmer) >= 2 Then
                                    UltimaFecha = funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " & _
                                                                " FROM PRESTAMOCAJAINGRESODET PD " & _
                                                                " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & _
                                                                " WHERE  PD.CODCONCEPTO = 1 AND CODCLIENTE = " & dr("CODCLIENTE") & " AND CODPRESTAMO = " & codPrestamo & _
                                                                "  AND PC.FECHAINGRESO = " & _
                                                                " (SELECT MAX(PC2.FECHAINGRESO) " & _
                                                                " FROM PRESTAMOCAJAINGRESOCAB PC2 " & _
                                                                " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " & _
                                                                " WHERE PC2.CODCLIENTE = " & dr("CODCLIENTE") & " AND PD2.CODPRESTAMO = " & codPrestamo & _
                                                                "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " & _
                                                                " <= CAST('" & desdeFecha.Replace("'", "''") & "' AS datetime )" & _
                                                                ")")
                                    If UltimaFecha <> "0" Then
                                        ultimoIngreso = UltimaFecha
                                    Else
                                        UltimaFecha = UltimaFecha
                                    End If
                                End If


                                ' Unlike the type 1 loop, the type 4 loop reloads the delivery
                                ' date from each loan's own row.
                                fechaDesde = dtcuota.Rows(cuotasEmer)("FECHAENTREGA")
                                reintegroEmer = dtcuota.Rows(cuotasEmer)("SALDOCAPITAL")
                                restaEfectivoEmer = reintegroEmer
                                cuota_Emer = cuota_Emer & _
                                dtcuota.Rows(cuotasEmer)("CUOTA") & " "
                                numCuotaEmer = dtcuota.Rows(cuotasEmer)("NUMCUOTA")
                                'Desde la fecha del ultimo desembolso
                                If numCuotaEmer = 1 Then
                                    diasEntreFechas = DateDiff(DateInterval.Day, CDate(fechaDesde), fechaactual)
                                End If
                                'Si no se desembolso
                                If numCuotaEmer >= 2 Then
                                    diasEntreFechas = DateDiff(DateInterval.Day, CDate(ultimoIngreso), fechaactual)
                                End If
                                If fechaactual <= fechaUltimoPago Then
                                    diasEntreFechas = DateDiff(DateInterval.Day, fechaUltimoPago, fechaactual)
                                Else
                                    diasEntreFechas = DateDiff(DateInterval.Day, fechaUltimoPago, fechaactual)
                                End If
                                If diasEntreFechas < 0 Then diasEntreFechas = 0

                                ' The type 4 interest and insurance use the same capital base and
                                ' 30-day proration as the type 1 loop above.
                                montoCuotaEmer = montoCuotaEmer + dtcuota.Rows(cuotasEmer)("SALDOAMORTI_E1")
                                montoEmer = dtcuota.Rows(cuotasEmer)("SALDOAMORTI_E")
                                porInteresEmer = dtcuota.Rows(cuotasEmer)("PORINTERES")
                                porSeguroEmer = dtcuota.Rows(cuotasEmer)("PORSEGURO")

                                Interesamort = dtcuota.Rows(cuotasEmer)("AMORTI1")
                                saldoamort = dtcuota.Rows(cuotasEmer)("SALDOAMORTI_E")
                                If numCuotaEmer = 2 Then
                                    restaEfectivoEmer = restaEfectivoEmer - Interesamort
                                End If
                                If numCuotaEmer >= 3 Then
                                    restaEfectivoEmer = restaEfectivoEmer - (Interesamort * (numCuotaEmer - 1))
                                End If
                                If Interesamort <> saldoamort Then
                                    If saldoamort <> 0 Then
                                        Interesamort = Interesamort - saldoamort
                                        restaEfectivoEmer = restaEfectivoEmer - Interesamort
                                    End If
                                End If
                                intereacumuladaEmer = ((restaEfectivoEmer * porInteresEmer) / 100) / 30 * diasEntreFechas
                                seguroEmer = ((restaEfectivoEmer * porSeguroEmer) / 100) / 30 * diasEntreFechas
                                iGVinteresEmer = Math.Round((((intereacumuladaEmer) * 10) / 100))
                                iGVseguroEmer = Math.Round((((seguroEmer) * 10) / 100))
                                intereacumuladaEmer = Math.Round((intereacumuladaEmer) + (iGVinteresEmer))
                                seguroEmer = Math.Round((seguroEmer) + (iGVseguroEmer))
                                total_saldoInteresEmerAcumu = total_saldoInteresEmerAcumu + intereacumuladaEmer
                                total_saldoSeguroEmerAcumu = total_saldoSeguroEmerAcumu + seguroEmer
                            Next
                        End If
                        ' No collected amount is subtracted here, unlike Numero9 for type 1 loans.
                        row("Campo5") = cuota_Emer
                        row("Numero3") = montoCuotaEmer
                        row("Numero4") = total_saldoInteresEmerAcumu
                        row("Numero5") = total_saldoSeguroEmerAcumu
                    Else
                        row("Campo5") = dr("Cuota_Emer")
                        row("Numero3") = dr("SALDOAMORTI_Emer")
                        row("Numero4") = dr("SALDOINTERES_Emer")
                        row("Numero5") = dr("SALDOSEGURO_Emer")
                    End If
                    ' Numero12 adds APORTE to the rounded figures from the computed branches. The
                    ' query columns copied in the fallback branches are not part of this sum.
                    row("Numero12") = System.Math.Round(dr("APORTE") + System.Math.Round(montoCuotaNormal) + System.Math.Round(montoCuotaEmer) + System.Math.Round(total_saldoInteresEmerAcumu) + System.Math.Round(total_saldoSeguroEmerAcumu) + System.Math.Round(total_cuentaxpagar) + System.Math.Round(total_saldoSeguroNorAcumu))
                    ds.Tables("Detalle").Rows.Add(row)
                End While
                ' One header row is written after all detail rows. It holds empDescripcion, the
                ' report date and the titulo code.
                row = ds.Tables("Cabecera").NewRow
                row("Campo1") = empDescripcion
                row("Campo3") = desdeFecha
                row("Numero2") = titulo
                ds.Tables("Cabecera").Rows.Add(row)
            End With
        Catch ex As Exception
            ' The error is shown to the user and not rethrown. The rows added so far are still
            ' returned.
            MsgBox(ex.ToString)
        Finally
            ' Runs on both success and failure, so the connection is closed however the method
            ' ends.
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
#End Region

End Class
