Imports System.Data
Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Builds a loan-installment breakdown report: it composes one SQL query grouped by loan, runs
    ''' it, and copies each result row into a new Detalle row, then adds a single Cabecera row
    ''' holding the filter values for the report heading. Amounts stay in the loan's own figures
    ''' when its CODMONEDA equals codMoneda; otherwise they are multiplied by the loan's COTIZACION1
    ''' in SQL and divided by cotizacion here. The caller passes condiciones, condicionesFecha,
    ''' condicionSaldo and orden as raw SQL text that is spliced into the query, so each must be
    ''' valid where it lands. ds is cleared first and returned at the end, filled or partly filled.
    ''' </summary>
    Public Function infRangoDesgloseCuotaPlanilla(ByVal numasociacion As String, ByVal Asociacion As String, _
                                         ByVal desdeFechaVenc As String, ByVal hastaFechaVenc As String, _
                                         ByVal desdeCuota As String, ByVal hastaCuota As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal mes As String, ByVal año As String, _
                                         ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionesFecha As String, ByVal condicionSaldo As String, ByVal orden As String) As DataSet
        ' Clearing first keeps rows from an earlier call out of this report, since ds is reused
        ' and returned.
        ds.Clear()
        sql = ""
        ' Each output row is one loan (GROUP BY P.CODPRESTAMO), so per-loan columns are wrapped in
        ' MAX. The ORDEN columns are left-padded with zeros so text sorting follows numeric order,
        ' e.g. association '42' becomes '0000000042' and sorts before '0000000100'. condicionSaldo
        ' is compared with FECHAVCTO: installments due before it feed PAGOAMORTI/PAGOINTERES,
        ' those on or after it with a positive balance feed SALDOAMORTI/SALDOINTERES.
        ' condicionesFecha is appended inside the period subqueries, so it should start with AND.
        ' NROCUOTA adds the open installments matching that condition to the fully paid ones.
        sql = " SELECT REPLICATE('0',10-LEN(MAX(RTRIM(A.NUMASOCIACION))))+ LTRIM(MAX(RTRIM(A.NUMASOCIACION))) AS ORDENASOCIACION, " & _
                " REPLICATE('0',20-LEN(RTRIM(MAX(SO.NUMSOCIO))))+ LTRIM(RTRIM(MAX(SO.NUMSOCIO))) AS ORDENSOCIO, " & _
                " REPLICATE('0',20-LEN(RTRIM(MAX(P.ORDENCOMPRANRO))))+ LTRIM(RTRIM(MAX(P.ORDENCOMPRANRO))) AS ORDENCOMPRANRO, " & _
                " MAX(P.NUMPRESTAMO) AS NUMPRESTAMO, MAX(S.NUMSOLICITUD) AS NUMSOLICITUD, " & _
                " RTRIM(MAX(P.ORDENCOMPRANRO)) AS ORDENCOMPRA, MAX(P.PLAZO) AS CANTIDADCUOTA, " & _
                " CONVERT(VARCHAR(10),MAX(P.FECHAENTREGA),103) AS FECHAENTREGA, MAX(P.CODMONEDA) AS CODMONEDA, " & _
                " MAX(P.CAPITAL) AS CAPITAL, " & _
                " MAX(P.INTERES) AS INTERES, " & _
                " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " & _
                " (MAX(P.CAPITAL) * MAX(P.COTIZACION1)) AS CAPITALINFORME, " & _
                " (MAX(P.INTERES) * MAX(P.COTIZACION1)) AS INTERESINFORME, " & _
                " (MAX(P.IMPORTECUOTA) * MAX(P.COTIZACION1)) AS IMPORTECUOTAINFORME, " & _
                " RTRIM(MAX(A.NUMASOCIACION)) AS NUMASOCIACION, " & _
                " RTRIM(MAX(A.DESCRIPCION)) AS DESASOCIACION, " & _
                " RTRIM(MAX(SO.NUMSOCIO)) AS NUMSOCIO, " & _
                " RTRIM(MAX(SO.APELLIDO)) + ', ' + RTRIM(MAX(SO.NOMBRE))AS SOCIO, " & _
                " RTRIM(MAX(SO.CODIGO)) AS CODIGO, " & _
                " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO " & _
                " AND D.FECHAVCTO < " & condicionSaldo & "),0) AS PAGOAMORTI, " & _
                " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO " & _
                " AND D.FECHAVCTO < " & condicionSaldo & "),0)  AS PAGOINTERES, " & _
                " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOAMORTI > 0 AND D.FECHAVCTO " & _
                " >= " & condicionSaldo & "),0) AS SALDOAMORTI, " & _
                " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOINTERES > 0 AND D.FECHAVCTO " & _
                " >= " & condicionSaldo & "),0) AS SALDOINTERES, " & _
                " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO " & _
                " AND D.FECHAVCTO < " & condicionSaldo & "),0) * MAX(P.COTIZACION1) AS PAGOAMORTIINFORME, " & _
                " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO " & _
                " AND D.FECHAVCTO < " & condicionSaldo & "),0) * MAX(P.COTIZACION1) AS PAGOINTERESINFORME, " & _
                " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOAMORTI > 0 AND D.FECHAVCTO " & _
                " >= " & condicionSaldo & "),0) * MAX(P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
                " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOINTERES > 0 AND D.FECHAVCTO " & _
                " >= " & condicionSaldo & "),0) * MAX(P.COTIZACION1) AS SALDOINTERESINFORME, " & _
                " ISNULL((SELECT COUNT(D.NUMCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOCUOTA > 0 " & _
                " " & condicionesFecha & " ),0) " & _
                " +  " & _
                " ISNULL((SELECT COUNT(D.NUMCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOCUOTA = 0 AND D.SALDOINTERES = 0 ),0) AS NROCUOTA, " & _
                " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO " & _
                " " & condicionesFecha & " ),0) AS PAGOAMORTIMES, " & _
                " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO " & _
                " " & condicionesFecha & " ),0) AS PAGOINTERESMES, " & _
                " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO " & _
                " " & condicionesFecha & " ),0) * MAX(P.COTIZACION1) AS PAGOAMORTIMESINFORME, " & _
                " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO " & _
                " " & condicionesFecha & " ),0) * MAX(P.COTIZACION1) AS PAGOINTERESMESINFORME, " & _
                " (SELECT CONVERT(VARCHAR(10), MAX(D.FECHAVCTO), 103) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO) AS FECHAVENCIMIENTO, " & _
                " ISNULL((SELECT CC.BONIPORCEN FROM ASOCIACIONCONTRATO CC " & _
                " WHERE CC.CODCONTRATO = " & _
                " (SELECT MAX(AC.CODCONTRATO) FROM ASOCIACIONCONTRATO AC " & _
                " WHERE AC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = P.CODPRESTAMO) " & _
                " AND AC.FECHAVENCIMIENTO = (SELECT MAX(ACC.FECHAVENCIMIENTO) FROM ASOCIACIONCONTRATO ACC " & _
                " WHERE ACC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = P.CODPRESTAMO)))),0) AS BONIPORCEN, " & _
                " SUM(PD.SALDOCUOTA) AS SALDOCUOTA, " & _
                " SUM(PD.SALDOCUOTA * P.COTIZACION1) AS SALDOCUOTAINFORME " & _
                " FROM ASOCIACIONPRESTAMODET PD " & _
                " INNER JOIN ASOCIACIONPRESTAMOCAB P " & _
                " ON P.CODPRESTAMO = PD.CODPRESTAMO " & _
                " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & _
                " INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & _
                " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & _
                " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & _
                " WHERE  PD.SALDOAMORTI > 0" & _
                " AND PD.SALDOINTERES > 0 AND  " & _
                " P.ELIMINADO = 0  AND P.CODEMPRESA = " & empCodigo & " " & _
                condiciones & "  GROUP BY P.CODPRESTAMO " & _
                " ORDER BY ORDENASOCIACION " & orden
        ' The query text is complete before the Try, so a failure while loading the layout,
        ' opening the connection or reading rows goes to the Catch.
        Try
            Dim b, c As Long
            ' ReadXml(direccion) must run before the loop, because NewRow on Detalle and Cabecera
            ' needs those tables to be present in ds.
            ds.ReadXml(direccion)
            ' ser.Abrir is given sqlc before it is assigned to the command; the matching
            ' ser.Cerrar is in Finally, so it runs on success and on error.
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' The outer WHERE keeps only detail rows with both SALDOAMORTI and SALDOINTERES above
            ' zero, so a loan whose installments are all settled produces no Detalle row.
            Do While dr.Read()
                row = ds.Tables("Detalle").NewRow()



                row("Campo2") = dr("FECHAVENCIMIENTO")
                row("Campo4") = dr("SOCIO")

                row("Campo5") = dr("CODIGO")
                row("Campo7") = dr("NUMSOCIO")


                row("Campo8") = dr("NUMASOCIACION")
                row("Campo9") = dr("DESASOCIACION")

                ' The late-bound comparison decides the currency path: equal codes use the stored
                ' amounts, different codes use the *INFORME columns, which already include the
                ' loan's COTIZACION1.
                If dr("CODMONEDA") = codMoneda Then
                    'ASOCIACIONPRESTAMOCAB
                    'ASOCIACIONPRESTAMODET
                    row("Numero1") = Math.Round(dr("CAPITAL"), canDecimales) + _
                                     Math.Round(dr("INTERES"), canDecimales)
                    row("Numero2") = Math.Round(dr("SALDOCUOTA"), canDecimales)
                    ' Numero3 adds what fell due before condicionSaldo to the balances inside the
                    ' period filtered by condicionesFecha.
                    row("Numero3") = Math.Round(dr("PAGOAMORTI"), canDecimales) + _
                                     Math.Round(dr("PAGOINTERES"), canDecimales) + _
                                     Math.Round(dr("PAGOAMORTIMES"), canDecimales) + _
                                     Math.Round(dr("PAGOINTERESMES"), canDecimales)
                    ' Numero4 takes the outstanding balance from condicionSaldo on and subtracts
                    ' the period amounts, e.g. SALDOAMORTI 600 + SALDOINTERES 90 - PAGOAMORTIMES
                    ' 100 - PAGOINTERESMES 15 gives 575.
                    row("Numero4") = Math.Round(dr("SALDOAMORTI"), canDecimales) + _
                                     Math.Round(dr("SALDOINTERES"), canDecimales) - _
                                     Math.Round(dr("PAGOAMORTIMES"), canDecimales) - _
                                     Math.Round(dr("PAGOINTERESMES"), canDecimales)
                    ' Numero10 and Numero11 carry the period capital and interest on their own,
                    ' beside the totals above.
                    row("Numero10") = Math.Round(dr("PAGOAMORTIMES"), canDecimales)
                    row("Numero11") = Math.Round(dr("PAGOINTERESMES"), canDecimales)
                    b = row("Numero10")
                    c = row("Numero11")
                Else
                    ' Conversion example with capital 1000, COTIZACION1 5, cotizacion 2.5 and
                    ' canDecimales 2: CAPITALINFORME is 5000 and the value stored is 5000 / 2.5 =
                    ' 2000.00. A cotizacion of zero makes this division fail, and the Catch then
                    ' ends the loop.
                    row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + _
                                     Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("SALDOCUOTAINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("PAGOAMORTIINFORME") / cotizacion, canDecimales) + _
                                     Math.Round(dr("PAGOINTERESINFORME") / cotizacion, canDecimales) + _
                                     Math.Round(dr("PAGOAMORTIMESINFORME") / cotizacion, canDecimales) + _
                                     Math.Round(dr("PAGOINTERESMESINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Math.Round(dr("SALDOAMORTIINFORME") / cotizacion, canDecimales) + _
                                     Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales) - _
                                     Math.Round(dr("PAGOAMORTIMESINFORME") / cotizacion, canDecimales) - _
                                     Math.Round(dr("PAGOINTERESMESINFORME") / cotizacion, canDecimales)
                    row("Numero10") = Math.Round(dr("PAGOAMORTIMESINFORME") / cotizacion, canDecimales)
                    row("Numero11") = Math.Round(dr("PAGOINTERESMESINFORME") / cotizacion, canDecimales)
                    b = row("Numero10")
                    c = row("Numero11")
                End If
                ' BONIPORCEN comes from the contract with the highest CODCONTRATO among those
                ' carrying the association's latest FECHAVENCIMIENTO; it is 0 when no contract
                ' matches.
                row("Numero5") = dr("BONIPORCEN")
                row("Numero6") = dr("NUMSOLICITUD")
                row("Numero7") = dr("CANTIDADCUOTA")
                row("Campo10") = dr("ORDENCOMPRA")

                row("Numero9") = dr("NROCUOTA")
                ' Numero12 passes canDecimales to each row so the report can format amounts with
                ' the same precision used for rounding.
                row("Numero12") = canDecimales

                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' The Cabecera row is added once after the loop, even when the query returns no rows.
            row = ds.Tables("Cabecera").NewRow()
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = Asociacion
            row("Campo3") = numasociacion
            row("Campo4") = desdeFechaVenc
            row("Campo5") = hastaFechaVenc
            row("Campo6") = desMoneda
            ' Month and year are joined with a single space into one heading field.
            row("Campo7") = mes & " " & año
            row("Campo8") = desdeCuota
            row("Campo9") = hastaCuota

            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' After an error the message is shown and ds is still returned, holding any Detalle
            ' rows added before the failure and possibly no Cabecera row.
            MsgBox(ex.ToString())
        Finally
            ser.Cerrar(sqlc)
        End Try
        ' The caller gets ds itself, so a later call to this method clears what the caller holds.
        Return ds
    End Function

End Class
