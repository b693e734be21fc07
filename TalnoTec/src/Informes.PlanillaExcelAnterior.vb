' Builds the data for a payroll deduction spreadsheet. It returns one Detalle row per active
' member in a member-number and position-code range, holding the contribution balance and, for
' regular and emergency loans, the installments due, capital, interest and insurance, plus one
' Cabecera header row. A first query gathers the matching CODCLIENTE values into an IN list. A
' second query returns one row of SQL aggregates per member. For each member with an open loan of
' a type, the per-installment table from funcion replaces those aggregates with figures recomputed
' from the days since the last payment. The work runs on class-level fields (ds, cmd, dr, row,
' sql, UltimaFecha), so each call resets and refills the same dataset.
Imports BD
Imports System.Data.SqlClient

Partial Public Class Informes

#Region "Reporte de planilla de descuento de Prestamo Normales"
    ''' <summary>
    ''' Returns ds, filled with Detalle rows and one Cabecera row. desdeFecha is read both by CDate
    ''' and by SQL CAST and equality against DATE, so it must parse as a date in both. The four
    ''' range bounds must be whole numbers. On an exception, the same ds is still returned with any
    ''' rows added before the failure.
    ''' </summary>
    Public Function infPlanillaDescuentoExcel_25022019(ByVal desdeFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal desdecargo As String, ByVal hastacargo As String) As DataSet
        ' Clears rows left from an earlier call before the contents are reloaded from the XML at
        ' direccion further down.
        ds.Clear()
        Dim listadoClientes As String
        Dim tablaPrestamoDetalle As New DataTable
        Dim sqls As String = ""
        ' Both ranges are inclusive. The member range uses NUMCLIENTE, but the list built from it
        ' holds CODCLIENTE, the key the main query filters on.
        sql = " select CODCLIENTE from PRESTAMOCLIENTE where (NUMCLIENTE) between @desdecliente and @hastacliente and cast(CODCARGO as numeric) between @desdecargo and @hastacargo and ACTIVO = 1 ORDER BY NUMCLIENTE "
        Try
        ser.Abrir(sqlc)
        cmd.Connection = sqlc
        cmd.CommandText = sql
        ' cmd is shared, so parameters from an earlier command must be removed before these are
        ' added.
        cmd.Parameters.Clear()
        ' CLng throws here if any range bound is not numeric; the Catch below shows the error and
        ' the Finally closes the connection.
        cmd.Parameters.AddWithValue("@desdecliente", CLng(desdecliente))
        cmd.Parameters.AddWithValue("@hastacliente", CLng(hastacliente))
        cmd.Parameters.AddWithValue("@desdecargo", CLng(desdecargo))
        cmd.Parameters.AddWithValue("@hastacargo", CLng(hastacargo))
        dr = cmd.ExecuteReader()
        listadoClientes = ""
        While dr.Read()
            If Not dr.HasRows Then
                Exit While
            End If
            ' Codes 12 and 15 build "12, 15, ", which the trim below turns into "12, 15".
            listadoClientes = listadoClientes & dr("CODCLIENTE") & ", "
        End While
        ' The reader must be closed before cmd runs another query on the same connection.
        dr.Close()
        ' The main query only takes @desdeFecha, so the range parameters are dropped here.
        cmd.Parameters.Clear()
        ' Removes the trailing ", ". If no member matches, the string is empty, and NULL is
        ' used so the main query returns no rows.
        If listadoClientes = "" Then listadoClientes = "NULL, "
        listadoClientes = listadoClientes.Substring(0, listadoClientes.Length - 2)

        sql = ""
        sqls = " SELECT CL.CODCLIENTE, CAST(RTRIM(CL.NUMCLIENTE) AS NUMERIC) AS NUMCLIENTE, LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, 
   ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE 
 FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE PC.SALDOCAPITAL > 0 and  PD.SALDOAMORTI > 0  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1)) , 0) AS Cuota_Normal, 
 ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE 
 FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE  PC.SALDOCAPITAL > 0 and PD.SALDOAMORTI > 0  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4)) , 0) AS Cuota_Emer, 
 ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOINTERES_NORMAL, 
 ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOSEGURO_NORMAL, 
 ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOAMORTI_NORMAL, 
 ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOINTERES_Emer, 
 ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOSEGURO_Emer, 
 ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @desdeFecha AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOAMORTI_Emer, 
 ISNULL((SELECT TOP 1 ISNULL(A.SALDO, 0) FROM APORTE A WHERE A.CODCLIENTE = CL.CODCLIENTE AND CAST(FECHAMOVIMIENTO AS DATE) <= @desdeFecha ORDER BY A.FECHAMOVIMIENTO DESC), 0) AS APORTE 
 FROM PRESTAMOCLIENTE CL 
 WHERE /*CL.CODCARGO >= " & desdecargo _
        & " And CL.CODCARGO <= " & hastacargo _
        & " And CL.CODCLIENTE >= " & desdecliente & " 
 And CL.CODCLIENTE <= " & hastacliente & "*/ CL.CODCLIENTE IN (" & listadoClientes & ")  AND ACTIVO = 1  
 GROUP BY CL.CODCLIENTE, CL.NUMCLIENTE, CL.NOMBRE, CL.APELLIDO 
 order by NUMCLIENTE "


            ' Reloads the dataset contents from the XML file at direccion, so the Detalle and
            ' Cabecera tables exist before rows are added to them.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            ' The per-member subqueries make this query heavy, so the timeout is set very high.
            cmd.CommandTimeout = 999999999
            cmd.CommandText = sqls
            cmd.Parameters.Clear()
            ' Nothing is replaced with an empty string so the parameter always carries a value.
            cmd.Parameters.AddWithValue("@desdeFecha", If(desdeFecha, ""))
            dr = cmd.ExecuteReader()
            While dr.Read()
                ' One row per member. It is added to Detalle only after both the regular and the
                ' emergency sections have filled their columns.
                row = ds.Tables("Detalle").NewRow

                row.Item("Campo2") = dr("NUMCLIENTE")
                row.Item("Campo3") = dr("CLIENTE")
                row.Item("Numero1") = dr("APORTE")

                ' Define las variables a usar
                Dim dias As Decimal = 0
                ' A local declared without an initializer in a VB loop body keeps its value from
                ' the previous pass. This one is set from row 0 of a loan table before each use
                ' below.
                Dim fechaentrega As Date
                ' Parsed with the current culture; this date is the end point of every day count
                ' below.
                Dim FechaActual As Date = CDate(desdeFecha)
                ' This has no initializer. For each loan with a term of 2 or more it is set from the
                ' payment date found, or from the loan's delivery date when no payment is found.
                Dim FechaUltimoPago As Date
                ' Each pass of the While reruns these Dims with their initializers, so each
                ' member's figures start at zero. The _E set mirrors the regular set for emergency
                ' loans.
                Dim plazo As String = ""
                Dim NumCuota As String = ""

                Dim NumCuota1 As Decimal = 0
                Dim Cuota As String = ""
                Dim SaldoAmorti1 As Decimal = 0
                Dim SaldoAmorti As Decimal = 0
                Dim Interes As Decimal = 0
                Dim Seguro As Decimal = 0
                Dim PorInteres As Decimal = 0
                Dim PorSeguro As Decimal = 0
                Dim SaldoAmortiInicial As Decimal = 0
                Dim SALDOCAPITALn As Decimal = 0
                Dim SaldoSeguro As Decimal = 0
                Dim ImpuestoInteres As Decimal = 0
                Dim ImpuestoSeguro As Decimal = 0


                Dim plazo_E As String = ""
                Dim NumCuota_E As String = ""
                Dim Cuota_E As String = ""

                Dim NumCuota_E1 As Decimal = 0
                Dim SaldoAmorti_E1 As Decimal = 0
                Dim SaldoAmorti_E As Decimal = 0
                Dim Interes_E As Decimal = 0
                Dim Seguro_E As Decimal = 0
                Dim PorInteres_E As Decimal = 0
                Dim PorSeguro_E As Decimal = 0
                Dim SaldoAmortiInicial_E As Decimal = 0
                Dim SALDOCAPITALe As Decimal = 0
                Dim SaldoSeguro_E As Decimal = 0
                Dim ImpuestoInteres_E As Decimal = 0
                Dim ImpuestoSeguro_E As Decimal = 0

                Dim filas As Integer

                'PrestamoNormal
                Dim CODPRESTAMO As Integer
                Dim AMORTI1n As Decimal
                Dim SALDOAMORTI1n As Decimal

                ' Counts the member's type-1 loans that still have capital. If there is at least
                ' one, the figures are recomputed from installments; otherwise the SQL aggregate
                ' columns are used as they are.
                filas = funcion.ExecuteScalar(" SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr("CODCLIENTE") & "' AND CODTIPOPRESTAMO = '1'")

                If filas >= 1 Then
                    ' registros por pagar
                    tablaPrestamoDetalle = funcion.MakeTableCuotasNormalExcel(desdeFecha, dr("CODCLIENTE"))

                    plazo = ""
                    NumCuota = ""
                    NumCuota1 = 0
                    Cuota = ""
                    SaldoAmorti1 = 0
                    SaldoAmorti = 0
                    Interes = 0
                    Seguro = 0
                    PorInteres = 0
                    PorSeguro = 0
                    SaldoAmortiInicial = 0
                    SALDOCAPITALn = 0
                    SaldoSeguro = 0
                    ImpuestoInteres = 0
                    ImpuestoSeguro = 0

                    CODPRESTAMO = 0
                    AMORTI1n = 0
                    SALDOAMORTI1n = 0


                    If tablaPrestamoDetalle.Rows.Count > 0 Then


                        ' PrestamoNormal
                        plazo = tablaPrestamoDetalle.Rows(0)("PLAZO")
                        NumCuota = tablaPrestamoDetalle.Rows(0)("NUMCUOTA")
                        fechaentrega = tablaPrestamoDetalle.Rows(0)("FECHAENTREGA")
                        SaldoAmortiInicial = tablaPrestamoDetalle.Rows(0)("SALDOAMORTI")
                        CODPRESTAMO = tablaPrestamoDetalle.Rows(0)("CODPRESTAMO")
                        ' The last-payment lookup runs only for terms of 2 or more.
                        If CDbl(plazo) >= 2 Then


                            ' Finds the last concept-1 payment on this loan dated on or before
                            ' desdeFecha, as dd/mm/yyyy text (style 103). It gives "0" when there
                            ' is none. The inner MAX takes the latest receipt with a concept-1
                            ' line on this loan.
                            UltimaFecha = funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " _
                                                                & " FROM PRESTAMOCAJAINGRESODET PD " _
                                                                & " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " _
                                                                & " WHERE " _
                                                                & " PD.CODCONCEPTO = 1 AND CODCLIENTE = " & dr("CODCLIENTE") _
                                                                & " AND CODPRESTAMO = " & CODPRESTAMO _
                                                                & "  AND PC.FECHAINGRESO = " _
                                                                & " (SELECT MAX(PC2.FECHAINGRESO) " _
                                                                & " FROM PRESTAMOCAJAINGRESOCAB PC2 " _
                                                                & " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " _
                                                                & " WHERE PC2.CODCLIENTE = " & dr("CODCLIENTE") _
                                                                & " AND PD2.CODCONCEPTO = 1 AND PD2.CODPRESTAMO = " & CODPRESTAMO _
                                                                & "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " _
                                                                & " <= CAST('" & desdeFecha.Replace("'", "''") & "' AS datetime ))")


                            ' "0" means no payment was found. The dd/mm/yyyy text is turned into a
                            ' Date through the current culture, so it reads correctly only under a
                            ' day-first culture.
                            If UltimaFecha <> "0" Then

                                FechaUltimoPago = UltimaFecha
                            Else
                                FechaUltimoPago = fechaentrega
                            End If
                        End If

                        ' Installment 1 counts from delivery, later ones from the last payment.
                        ' Delivered on 1 March with desdeFecha 31 March gives 30 days; last paid
                        ' 15 April with desdeFecha 15 May also gives 30.
                        If CDbl(NumCuota) = 1 Then dias = DateDiff(DateInterval.Day, fechaentrega, FechaActual)
                        If CDbl(NumCuota) >= 2 Then dias = DateDiff(DateInterval.Day, FechaUltimoPago, FechaActual)


                        ' Cuota joins each row's CUOTA text with a trailing space, and
                        ' SaldoAmorti1 adds up SALDOAMORTI1 across all rows for the CAPITAL
                        ' column.
                        For f As Integer = 0 To tablaPrestamoDetalle.Rows.Count - 1


                            SALDOCAPITALn = tablaPrestamoDetalle.Rows(f)("SALDOCAPITAL")
                            ' The interest base starts as the row's outstanding capital and is
                            ' then reduced by the installments taken as already amortized.
                            SaldoSeguro = SALDOCAPITALn

                            NumCuota1 = tablaPrestamoDetalle.Rows(f)("NUMCUOTA")

                            Cuota = Cuota & tablaPrestamoDetalle.Rows(f)("CUOTA") & " "
                            SaldoAmorti1 = SaldoAmorti1 + CDec(tablaPrestamoDetalle.Rows(f)("SALDOAMORTI1"))

                            SaldoAmorti = tablaPrestamoDetalle.Rows(f)("SALDOAMORTI")
                            AMORTI1n = tablaPrestamoDetalle.Rows(f)("AMORTI1")
                            SALDOAMORTI1n = tablaPrestamoDetalle.Rows(f)("SALDOAMORTI")
                            PorInteres = tablaPrestamoDetalle.Rows(f)("PORINTERES")

                            PorSeguro = tablaPrestamoDetalle.Rows(f)("PORSEGURO")

                            ' Si la cuota es mayor a 1 resta la amortizacion para que los dias de mora se cuenten a capital reducido
                            If CDbl(NumCuota) = 2 Then

                                SaldoSeguro = SaldoSeguro - AMORTI1n
                            End If
                            If CDbl(NumCuota) >= 3 Then

                                ' The branch depends on row 0's NumCuota, but the multiplier is
                                ' the row's own installment. Capital 1,000,000, AMORTI1 100,000
                                ' and installment 3 give 1,000,000 - 100,000 x 2 = 800,000.
                                SaldoSeguro = SaldoSeguro - (AMORTI1n * (NumCuota1 - 1))

                            End If


                            ' A partly paid installment also takes off its paid part. AMORTI1
                            ' 100,000 with SALDOAMORTI 40,000 means 60,000 was paid, so a base of
                            ' 800,000 drops to 740,000. A SALDOAMORTI of zero skips this step.
                            If AMORTI1n <> SALDOAMORTI1n And SALDOAMORTI1n <> 0 Then
                                AMORTI1n = AMORTI1n - SALDOAMORTI1n
                                SaldoSeguro = SaldoSeguro - AMORTI1n
                            End If

                            ' The monthly rate in percent is spread over 30 days. Example: 800,000
                            ' at 3% for 30 days gives 24,000. Each row is one loan, and its figure
                            ' is added to the member's total.
                            Dim InteresFila As Decimal = (((SaldoSeguro * PorInteres) / 100) / 30) * dias
                            Dim SeguroFila As Decimal = (((SaldoSeguro * PorSeguro) / 100) / 30) * dias

                            ' Tax is 10% of the row's amount, rounded to whole units. 24,000 gives
                            ' 2,400, so the row adds 26,400 to the interest.
                            ImpuestoInteres = Math.Round((InteresFila * 10) / 100)
                            ImpuestoSeguro = Math.Round((SeguroFila * 10) / 100)

                            ' Each row's amount plus tax is rounded before it is added, so the
                            ' total is a sum of whole units.
                            Interes = Interes + Math.Round(InteresFila + ImpuestoInteres)
                            Seguro = Seguro + Math.Round(SeguroFila + ImpuestoSeguro)

                        Next
                    End If

                    ' ATRASO
                    row.Item("Campo4") = Cuota
                    'CAPITAL
                    row.Item("Numero8") = SaldoAmorti1
                    'SEGURO
                    row.Item("Numero10") = Seguro
                    'INTERES
                    row.Item("Numero9") = Interes
                Else
                    ' ATRASO
                    row.Item("Campo4") = dr("Cuota_Normal")
                    'CAPITAL
                    row.Item("Numero8") = dr("SALDOAMORTI_NORMAL")
                    'SEGURO
                    row.Item("Numero10") = dr("SALDOSEGURO_NORMAL")
                    'INTERES
                    row.Item("Numero9") = dr("SALDOINTERES_NORMAL")
                End If
                ' The same test for type-4 loans decides between recomputed emergency figures and
                ' the SQL aggregates.
                filas = funcion.ExecuteScalar("SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr("CODCLIENTE") & "' AND CODTIPOPRESTAMO = '4'")

                If filas >= 1 Then
                    ' registros por pagar
                    tablaPrestamoDetalle = funcion.MakeTableCuotasEmerExcel(desdeFecha, dr("CODCLIENTE"))

                    plazo_E = ""
                    NumCuota_E = ""
                    Cuota_E = ""
                    NumCuota_E1 = 0
                    SaldoAmorti_E1 = 0
                    SaldoAmorti_E = 0
                    Interes_E = 0
                    Seguro_E = 0
                    PorInteres_E = 0
                    PorSeguro_E = 0
                    SaldoAmortiInicial_E = 0
                    SALDOCAPITALe = 0
                    SaldoSeguro_E = 0
                    ImpuestoInteres_E = 0
                    ImpuestoSeguro_E = 0

                    ' These three are shared with the regular section, so they are zeroed before
                    ' the emergency rows are read.
                    CODPRESTAMO = 0
                    AMORTI1n = 0
                    SALDOAMORTI1n = 0

                    If tablaPrestamoDetalle.Rows.Count > 0 Then

                        ' Prestamo Emergencia
                        plazo_E = tablaPrestamoDetalle.Rows(0)("PLAZO")
                        NumCuota_E = tablaPrestamoDetalle.Rows(0)("NUMCUOTA")
                        ' fechaentrega, FechaUltimoPago and dias are shared with the regular
                        ' section and are overwritten here under the same conditions.
                        fechaentrega = tablaPrestamoDetalle.Rows(0)("FECHAENTREGA")
                        SaldoAmortiInicial_E = tablaPrestamoDetalle.Rows(0)("SALDOAMORTI_E")
                        CODPRESTAMO = tablaPrestamoDetalle.Rows(0)("CODPRESTAMO")

                        If CDbl(plazo_E) >= 2 Then


                            ' The same last concept-1 payment lookup as for regular loans, run for
                            ' the emergency loan in row 0.
                            UltimaFecha = funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " _
                                                                & " FROM PRESTAMOCAJAINGRESODET PD " _
                                                                & " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " _
                                                                & " WHERE " _
                                                                & " PD.CODCONCEPTO = 1 AND CODCLIENTE = " & dr("CODCLIENTE") _
                                                                & " AND CODPRESTAMO = " & CODPRESTAMO _
                                                                & "  AND PC.FECHAINGRESO = " _
                                                                & " (SELECT MAX(PC2.FECHAINGRESO) " _
                                                                & " FROM PRESTAMOCAJAINGRESOCAB PC2 " _
                                                                & " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " _
                                                                & " WHERE PC2.CODCLIENTE = " & dr("CODCLIENTE") _
                                                                & " AND PD2.CODCONCEPTO = 1 AND PD2.CODPRESTAMO = " & CODPRESTAMO _
                                                                & "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " _
                                                                & " <= CAST('" & desdeFecha.Replace("'", "''") & "' AS datetime ))")

                            If UltimaFecha <> "0" Then

                                FechaUltimoPago = UltimaFecha
                            Else
                                FechaUltimoPago = fechaentrega
                            End If
                        End If

                        ' Same day count as the regular section: from delivery for installment 1,
                        ' from the last payment after that.
                        If CDbl(NumCuota_E) = 1 Then dias = DateDiff(DateInterval.Day, fechaentrega, FechaActual)
                        If CDbl(NumCuota_E) >= 2 Then dias = DateDiff(DateInterval.Day, FechaUltimoPago, FechaActual)

                        For f As Integer = 0 To tablaPrestamoDetalle.Rows.Count - 1

                            SALDOCAPITALe = tablaPrestamoDetalle.Rows(f)("SALDOCAPITAL")
                            SaldoSeguro_E = SALDOCAPITALe


                            ' Prestamo Emergencia
                            Cuota_E = Cuota_E & tablaPrestamoDetalle.Rows(f)("CUOTA") & " "

                            NumCuota_E1 = tablaPrestamoDetalle.Rows(f)("NUMCUOTA")

                            SaldoAmorti_E1 = SaldoAmorti_E1 + CDec(tablaPrestamoDetalle.Rows(f)("SALDOAMORTI_E1"))
                            SaldoAmorti_E = tablaPrestamoDetalle.Rows(f)("SALDOAMORTI_E")

                            PorInteres_E = tablaPrestamoDetalle.Rows(f)("PORINTERES")
                            PorSeguro_E = tablaPrestamoDetalle.Rows(f)("PORSEGURO")


                            AMORTI1n = tablaPrestamoDetalle.Rows(f)("AMORTI1")
                            ' SALDOAMORTI_E plays the role of the unpaid amortization in the
                            ' partial-payment step below.
                            SALDOAMORTI1n = tablaPrestamoDetalle.Rows(f)("SALDOAMORTI_E")
                            ' Si la cuota es mayor a 1 resta la amortizacion para que los dias de mora se cuenten a capital reducido
                            If CDbl(NumCuota_E) = 2 Then

                                SaldoSeguro_E = SaldoSeguro_E - AMORTI1n
                            End If
                            If CDbl(NumCuota_E) >= 3 Then

                                ' As in the regular loop, the branch follows row 0's installment
                                ' number while the multiplier uses the row's own.
                                SaldoSeguro_E = SaldoSeguro_E - (AMORTI1n * (NumCuota_E1 - 1))

                            End If

                            If AMORTI1n <> SALDOAMORTI1n And SALDOAMORTI1n <> 0 Then
                                AMORTI1n = AMORTI1n - SALDOAMORTI1n
                                SaldoSeguro_E = SaldoSeguro_E - AMORTI1n
                            End If

                            ' As in the regular loop, interest and insurance add up across all
                            ' rows, one per emergency loan of the member.
                            Dim InteresFila_E As Decimal = (((SaldoSeguro_E * PorInteres_E) / 100) / 30) * dias
                            Dim SeguroFila_E As Decimal = (((SaldoSeguro_E * PorSeguro_E) / 100) / 30) * dias

                            ' Tax is computed on each row's own amount.
                            ImpuestoInteres_E = Math.Round((InteresFila_E * 10) / 100)
                            ImpuestoSeguro_E = Math.Round((SeguroFila_E * 10) / 100)

                            ' Rounded per row, as in the regular loop.
                            Interes_E = Interes_E + Math.Round(InteresFila_E + ImpuestoInteres_E)
                            Seguro_E = Seguro_E + Math.Round(SeguroFila_E + ImpuestoSeguro_E)


                        Next

                    End If

                    ' ATRASO
                    row.Item("Campo5") = Cuota_E
                    'CAPITAL
                    row.Item("Numero3") = SaldoAmorti_E1
                    'INTERES
                    row.Item("Numero4") = Interes_E
                    'SEGURO
                    row.Item("Numero5") = Seguro_E
                Else
                    ' ATRASO
                    row.Item("Campo5") = dr("Cuota_Emer")
                    'CAPITAL
                    row.Item("Numero3") = dr("SALDOAMORTI_Emer")
                    'INTERES
                    row.Item("Numero4") = dr("SALDOINTERES_Emer")
                    'SEGURO
                    row.Item("Numero5") = dr("SALDOSEGURO_Emer")
                End If


                ' The total adds APORTE to the recomputed variables, each rounded (to even on .5).
                ' When a member has no open loan of a type, those variables stay 0, so the
                ' aggregate figures written for that type are not counted. APORTE 50,000, capital
                ' 100,000 and interest 26,400 give 176,400.
                row.Item("Numero12") = Math.Round(dr("APORTE") + Math.Round(SaldoAmorti1) + Math.Round(Interes) + Math.Round(Seguro) + Math.Round(SaldoAmorti_E1) + Math.Round(Interes_E) + Math.Round(Seguro_E))
                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' One header row holds empDescripcion, the date text as given and titulo.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo3") = desdeFecha
            row.Item("Numero2") = titulo

            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' The error is shown to the user instead of being rethrown, so callers receive the
            ' partly filled dataset.
            MsgBox(ex.ToString)
        Finally
            ' The connection is closed and the shared parameters are cleared on every path,
            ' including after an error.
            ser.Cerrar(sqlc)
            cmd.Parameters.Clear()
        End Try
        ' The class-level dataset itself is returned, so a later call clears what this caller
        ' holds.
        Return ds
    End Function
#End Region

End Class
