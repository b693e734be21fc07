Imports System.Data.SqlClient
Imports BD

Partial Public Class Informes

    ''' <summary>
    ''' Builds a loan-retention report for associations by running one SQL query and copying its
    ''' rows into a dataset. The query has two parts: ORDEN 1 takes cash outflows with a positive
    ''' retention that are tied to an association loan, adding the member's name and the loan
    ''' number. ORDEN 2 takes outflows tied directly to an association with no loan, and puts their
    ''' amount in the RETENCION column. The dataset's layout is loaded from the XML file at
    ''' direccion. Each query row then becomes a Detalle row with amounts converted to the requested
    ''' currency, and one Cabecera row holds the title, company, ranges and currency. The method
    ''' works through class-level objects (ds, sql, cmd, dr, row, ser, sqlc) rather than locals.
    ''' </summary>
    Function infRangoSaldoRetencionAsociacion(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal numMoneda As String, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ' Removes rows left in the class-level dataset by an earlier call, so the result holds
        ' only this report's rows.
        ds.Clear()
        sql = ""
        ' Numbers are left-padded with zeros so that sorting them as text matches numeric order:
        ' egreso '45' becomes 18 zeros then '45' and sorts after a padded '9'. Style 103 formats
        ' dates as dd/mm/yyyy. The same condiciones text is appended to both WHERE clauses, so it
        ' must begin with AND and use only aliases both parts share (E, M, SU, CO, A); PA and S
        ' exist only in the first part.
        sql = " SELECT 1 AS ORDEN, " & _
                    " REPLICATE('0',20-LEN(RTRIM(E.NUMEGRESO)))+" & _
                    " LTRIM(RTRIM(E.NUMEGRESO)) AS ORDENEGRESO, " & _
                    " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+" & _
                    " LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
                    " RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE) AS SOCIO, " & _
                    " RTRIM(E.NUMEGRESO) AS NUMEGRESO, " & _
                    " CONVERT(VARCHAR(10), E.FECHAEGRESO,103) AS FECHAEGRESO, " & _
                    " CAST(E.FECHAEGRESO AS DATETIME) AS ORDENFECHAEGRESO, " & _
                    " CONVERT(VARCHAR(10), E.FECHAPROCESO,103) AS FECHAPROCESO, " & _
                    " E.CODMONEDA  AS CODMONEDA, " & _
                    " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                    " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                    " E.COTIZACION1 AS COTIZACION1, E.COTIZACION2 AS COTIZACION2, " & _
                    " RTRIM(CO.NUMCONCEPTO) AS NUMCONCEPTO, " & _
                    " RTRIM(CO.DESCONCEPTO) AS DESCONCEPTO, " & _
                    " E.IMPORTE AS IMPORTEEGRESO, E.IMPORTE * E.COTIZACION1 AS IMPORTEEGRESOINFORME, " & _
                    " E.RETENCION AS RETENCION, E.RETENCION * E.COTIZACION1 AS RETENCIONINFORME, " & _
                    " RTRIM(E.OBSERVACION) AS OBSERVACION, " & _
                    " ISNULL(RTRIM(A.NUMASOCIACION),'') AS NUMASOCIACION, " & _
                    " ISNULL(RTRIM(A.DESCRIPCION),'') AS DESCRIPCIONASO, " & _
                    " ISNULL(E.CODPRESTAMOASO,0) AS CODPRESTAMOASO, " & _
                    " ISNULL(CONVERT(VARCHAR(25),PA.NUMPRESTAMO),'') AS NUMPRESTAMOASO, " & _
                    " ISNULL(CONVERT(VARCHAR(10),PA.FECHAENTREGA,103),'') AS FECHAPRESTAMOASO " & _
                    " FROM PRESTAMOCAJAEGRESO E " & _
                    " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " & _
                    " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " & _
                    " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " & _
                    " INNER JOIN ASOCIACIONPRESTAMOCAB PA ON E.CODPRESTAMOASO = PA.CODPRESTAMO " & _
                    " INNER JOIN ASOCIACIONSOCIOS S ON PA.CODSOCIO = S.CODSOCIO " & _
                    " INNER JOIN ASOCIACION A ON PA.CODASOCIACION = A.CODASOCIACION " & _
                    " WHERE E.ELIMINADO = 0 AND E.RETENCION > 0 AND E.CODEMPRESA = " & empCodigo & " " & condiciones & _
                    "  UNION ALL " & _
                    " SELECT 2 AS ORDEN, " & _
                    " REPLICATE('0',20-LEN(RTRIM(E.NUMEGRESO)))+" & _
                    " LTRIM(RTRIM(E.NUMEGRESO)) AS ORDENEGRESO, " & _
                    " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+" & _
                    " LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
                    " '' AS SOCIO, " & _
                    " RTRIM(E.NUMEGRESO) AS NUMEGRESO, " & _
                    " CONVERT(VARCHAR(10), E.FECHAEGRESO,103) AS FECHAEGRESO, " & _
                    " CAST(E.FECHAEGRESO AS DATETIME) AS ORDENFECHAEGRESO, " & _
                    " CONVERT(VARCHAR(10), E.FECHAPROCESO,103) AS FECHAPROCESO, " & _
                    " E.CODMONEDA  AS CODMONEDA, " & _
                    " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                    " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                    " E.COTIZACION1 AS COTIZACION1, E.COTIZACION2 AS COTIZACION2, " & _
                    " RTRIM(CO.NUMCONCEPTO) AS NUMCONCEPTO, " & _
                    " RTRIM(CO.DESCONCEPTO) AS DESCONCEPTO, " & _
                    " E.IMPORTE AS IMPORTEEGRESO, E.IMPORTE * E.COTIZACION1 AS IMPORTEEGRESOINFORME, " & _
                    " E.IMPORTE AS RETENCION, 0 AS RETENCIONINFORME, " & _
                    " RTRIM(E.OBSERVACION) AS OBSERVACION, " & _
                    " ISNULL(RTRIM(A.NUMASOCIACION),'') AS NUMASOCIACION, " & _
                    " ISNULL(RTRIM(A.DESCRIPCION),'') AS DESCRIPCIONASO, " & _
                    " ISNULL(E.CODPRESTAMOASO,0) AS CODPRESTAMOASO, " & _
                    " '' AS NUMPRESTAMOASO, " & _
                    " '' AS FECHAPRESTAMOASO " & _
                    " FROM PRESTAMOCAJAEGRESO E " & _
                    " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " & _
                    " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " & _
                    " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " & _
                    " INNER JOIN ASOCIACION A ON E.CODASOCIACION = A.CODASOCIACION " & _
                    " WHERE E.ELIMINADO = 0 AND E.CODASOCIACION IS NOT NULL " & _
                    " AND E.CODPRESTAMOASO IS NULL AND E.CODEMPRESA = " & empCodigo & _
                    " " & condiciones & " "

        ' Both branches give the same order, so tipo has no effect. Within each association, loan
        ' retentions (ORDEN 1) come before direct outflows (ORDEN 2), each sorted by date.
        If tipo = 1 Then
            sql &= " ORDER BY ORDENASOCIACION, ORDEN, ORDENFECHAEGRESO"
        Else
            sql &= " ORDER BY ORDENASOCIACION, ORDEN, ORDENFECHAEGRESO"
        End If

        Try
            ' Loads the Detalle and Cabecera table definitions; this must happen before any NewRow
            ' call below.
            ds.ReadXml(direccion)
            ' Opens the connection; the Finally block closes it on success or failure.
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo4") = dr("NUMASOCIACION")
                row("Campo7") = dr("DESCRIPCIONASO")
                row("Campo1") = dr("NUMEGRESO")
                row("Campo8") = dr("FECHAEGRESO")
                row("Campo2") = dr("FECHAEGRESO")
                row("Campo3") = dr("DESCONCEPTO")
                row("Campo5") = dr("NUMMONEDA")
                ' This overwrites the FECHAEGRESO value set above, so Campo2 ends up with the
                ' process date and only Campo8 keeps the outflow date.
                row("Campo2") = dr("FECHAPROCESO")
                row("Campo9") = dr("OBSERVACION")
                row("Campo10") = dr("SOCIO")

                ' This is never converted. For ORDEN 2 rows the RETENCION column holds the outflow
                ' amount, so Numero3 shows that amount in the row's own currency.
                row("Numero3") = Math.Round(dr("RETENCION"), canDecimales)

                ' When the row is already in the requested currency, amounts are only rounded.
                ' Otherwise the value already multiplied by COTIZACION1 in SQL is divided by
                ' cotizacion. For example, IMPORTE 100, COTIZACION1 40 and cotizacion 20 give 4000
                ' / 20 = 200.
                If dr("CODMONEDA") = codMoneda Then
                    ' Direct outflows report their amount in Numero1 and leave Numero4 unset. Loan
                    ' rows zero Numero1 and report the retention in Numero4.
                    If dr("ORDEN") = 2 Then
                        row("Numero1") = Math.Round(dr("IMPORTEEGRESO"), canDecimales)
                    Else
                        row("Numero1") = 0
                        row("Numero4") = Math.Round(dr("RETENCION"), canDecimales)
                    End If
                Else
                    If dr("ORDEN") = 2 Then
                        row("Numero1") = Math.Round(dr("IMPORTEEGRESOINFORME") / cotizacion, canDecimales)
                    Else
                        row("Numero1") = 0
                        row("Numero4") = Math.Round(dr("RETENCIONINFORME") / cotizacion, canDecimales)
                    End If
                End If

                ds.Tables("Detalle").Rows.Add(row)
            Loop
            ' Exactly one header row is added per call. The association and date ranges are only
            ' shown here; the actual filtering comes from condiciones.
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo3") = hastaAsociacion
            row("Campo8") = desdeFecha
            row("Campo9") = hastaFecha
            row("Campo10") = desMoneda
            row("Campo11") = numMoneda
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' The error is only shown to the user, so the caller still receives the dataset,
            ' possibly with a partial Detalle and no Cabecera row.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        ' Returns the class-level dataset itself, so a later call clears and refills the same
        ' object.
        infRangoSaldoRetencionAsociacion = ds
    End Function

End Class
