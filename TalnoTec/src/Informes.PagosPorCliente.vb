Imports BD.ABD
Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Builds the codeudor history report by running one query over the codeudor-to-loan chain and
    ''' copying each row into the Detalle table, then adding a single Cabecera row. The date
    ''' arguments are only echoed into the header, so any narrowing by date or by codeudor has to
    ''' arrive through condiciones, which is appended as raw SQL after the empresa filter.
    ''' </summary>
    Function infHistorialCodeudor(ByVal codeudor As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal condiciones As String) As DataSet
        ' Clear removes the rows of the shared ds but keeps its tables, so each call starts with
        ' empty Detalle and Cabecera tables instead of adding to the previous report.
        ds.Clear()
        sql = ""
        ' Each codeudor linked to a loan request yields one row per loan, with the loan's client.
        ' SALDO is the capital plus interest still owed. FECHACANCELACION is filled with the last
        ' payment date (style 103, dd/mm/yyyy) only once SALDOCAPITAL reaches 0, and is an empty
        ' string otherwise.
        sql = " SELECT RTRIM(C.NUMCODEUDOR) AS NUMCODEUDOR, " & _
                         " LTRIM(RTRIM(C.APELLIDO)+' '+ RTRIM(C.NOMBRE)) AS CODEUDOR, " & _
                         " RTRIM(C.RUC) AS RUC, " & _
                         " RTRIM(C.DIRECCION) AS DIRECCION, " & _
                         " RTRIM(C.TELEFONO) AS TELEFONO, " & _
                         " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
                         " LTRIM(RTRIM(CL.APELLIDO)+' '+ RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
                         " RTRIM(P.NUMPRESTAMO) AS PRESTAMO, " & _
                         " CONVERT(VARCHAR, P.FECHAENTREGA, 103) AS FECHA, " & _
                         " (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDO, " & _
                         " ((P.SALDOCAPITAL + P.SALDOINTERES) * P.COTIZACION1) AS SALDOINFORME, " & _
                         " CASE WHEN P.SALDOCAPITAL = 0 THEN CONVERT(VARCHAR, P.ULTIMOPAGO, 103) " & _
                         " ELSE '' END AS FECHACANCELACION, S.CUOTAS AS PLAZO, P.CODMONEDA, CONVERT(VARCHAR, P.ULTIMOPAGO, 103) AS ULTIMOPAGO " & _
                         " FROM PRESTAMOCODEUDOR C INNER JOIN PRESTAMOSOLICITUDCODEUDOR PS ON C.CODCODEUDOR = PS.CODCODEUDOR " & _
                         " INNER JOIN PRESTAMOSOLICITUD S ON PS.CODSOLICITUD = S.CODSOLICITUD " & _
                         " INNER JOIN PRESTAMOCABECERA P ON S.CODSOLICITUD = P.CODSOLICITUD " & _
                         " INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & _
                         " WHERE P.ELIMINADO = 0 AND C.CODEMPRESA = " & empCodigo & " " & condiciones
        Try
            ' The tables filled below are read from the XML at direccion, so that file must define
            ' the Detalle and Cabecera tables with the CampoN and NumeroN columns used here.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("NUMCODEUDOR")
                row.Item("Campo2") = dr.Item("CODEUDOR")
                row.Item("Campo3") = dr.Item("RUC")
                row.Item("Campo4") = dr.Item("DIRECCION")
                row.Item("Campo5") = dr.Item("TELEFONO")
                row.Item("Campo6") = dr.Item("NUMCLIENTE")
                row.Item("Campo7") = dr.Item("CLIENTE")
                row.Item("Campo8") = dr.Item("PRESTAMO")
                row.Item("Campo9") = dr.Item("FECHA")
                row.Item("Campo10") = dr.Item("FECHACANCELACION")
                row.Item("Campo11") = dr.Item("PLAZO")
                row.Item("Campo12") = dr.Item("ULTIMOPAGO")
                ' Amounts in the requested currency are copied as they are. Any other currency
                ' goes through the loan's COTIZACION1 in SQL and is then divided by the report's
                ' cotizacion.
                If dr.Item("CODMONEDA") = codMoneda Then
                    row.Item("Numero1") = dr.Item("SALDO")
                Else
                    ' Example: SALDO 1000 with COTIZACION1 7000 gives SALDOINFORME 7,000,000. With
                    ' cotizacion 7300 and canDecimales 2, that is 958.904..., which rounds to
                    ' 958.90. Math.Round uses round-half-to-even by default.
                    row.Item("Numero1") = Math.Round(dr.Item("SALDOINFORME") / cotizacion, canDecimales)
                End If
                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' One Cabecera row is added after the loop, and only if the query succeeded. It
            ' carries the company name and the filter values shown at the top of the report.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = codeudor
            row.Item("Campo3") = desdeFecha
            row.Item("Campo4") = hastaFecha
            row.Item("Campo5") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' On any failure the error text is shown and execution falls through to Return, so the
            ' caller gets ds as filled so far, which may have Detalle rows and no Cabecera row.
            MsgBox(ex.ToString)
        Finally
            ' Runs on both success and failure, so the connection opened by ser.Abrir is handed
            ' back to ser.Cerrar either way.
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Lists every installment of every loan with capital still outstanding, one Detalle row per
    ''' installment, sorted by client, loan and installment number. Each row shows amounts due,
    ''' collected and pending, collected late fees, days late and the latest receipt.
    ''' condicionCliente narrows the main query and condicionIngreso narrows every payment lookup.
    ''' The cargo range is passed as real parameters.
    ''' </summary>
    Function infPagosPorCliente(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal condicionCliente As String, ByVal condicionIngreso As String, ByVal desdeCargo As String, ByVal hastaCargo As String) As DataSet
        ds.Clear()
        sql = ""
        ' @DIASGRACIA comes from the company's configuration. If no row exists it is NULL, the ">
        ' @DIASGRACIA" test is never true, and ATRASO is 0 for every installment.
        sql = " DECLARE @DIASGRACIA NUMERIC(18,5) " & vbCrLf & _
              " SET @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = " & empCodigo & ") " & vbCrLf & _
              " SELECT RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
              " LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
              " RTRIM(CL.TELEFONO) AS TELEFONO, RTRIM(CL.DIRECCION) AS DIRECCION, " & vbCrLf & _
              " RTRIM(P.NUMPRESTAMO) AS NUMPRESTAMO, D.NUMCUOTA, " & vbCrLf & _
              " CONVERT(VARCHAR, D.FECHAVCTO, 103) AS VENCIMIENTO, " & vbCrLf & _
              " CASE WHEN DATEDIFF(DAY, D.FECHAVCTO, (SELECT ISNULL(MAX(I.FECHAINGRESO), '') " & vbCrLf & _
              " FROM PRESTAMOCOBRO PC INNER JOIN PRESTAMOCAJAINGRESOCAB I ON PC.CODINGRESO = I.CODINGRESO " & vbCrLf & _
              " WHERE PC.CODPRESTAMO = P.CODPRESTAMO " & vbCrLf & _
              " AND PC.NUMCUOTA = D.NUMCUOTA AND I.ELIMINADO = 0 " & condicionIngreso & " )) > @DIASGRACIA THEN DATEDIFF(DAY, D.FECHAVCTO, (SELECT ISNULL(MAX(I.FECHAINGRESO), '') " & vbCrLf & _
              " FROM PRESTAMOCOBRO PC INNER JOIN PRESTAMOCAJAINGRESOCAB I ON PC.CODINGRESO = I.CODINGRESO " & vbCrLf & _
              " WHERE PC.CODPRESTAMO = P.CODPRESTAMO " & vbCrLf & _
              " AND PC.NUMCUOTA = D.NUMCUOTA AND I.ELIMINADO = 0 " & condicionIngreso & " )) ELSE 0 END AS ATRASO, " & vbCrLf & _
              " (SELECT ISNULL(CONVERT(VARCHAR, MAX(I.FECHAINGRESO), 103), '') " & vbCrLf & _
              " FROM PRESTAMOCOBRO PC INNER JOIN PRESTAMOCAJAINGRESOCAB I ON PC.CODINGRESO = I.CODINGRESO " & vbCrLf & _
              " WHERE PC.CODPRESTAMO = P.CODPRESTAMO " & vbCrLf & _
              " AND PC.NUMCUOTA = D.NUMCUOTA AND I.ELIMINADO = 0 " & condicionIngreso & " ) AS ULTIMOPAGO, " & vbCrLf & _
              " (D.AMORTIZACION + D.INTERES + D.SEGURO) AS IMPORTECUOTA, " & vbCrLf & _
              " ((D.AMORTIZACION + D.INTERES + D.SEGURO) * P.COTIZACION1) AS IMPORTECUOTAINFORME, " & vbCrLf & _
              " ((D.AMORTIZACION + D.INTERES + D.SEGURO) - (D.SALDOAMORTI + D.SALDOINTERES + D.SALDOSEGURO)) AS IMPORTECOBRADO, " & vbCrLf & _
              " (((D.AMORTIZACION + D.INTERES + D.SEGURO) - (D.SALDOAMORTI + D.SALDOINTERES + D.SALDOSEGURO)) * P.COTIZACION1) AS IMPORTECOBRADOINFORME, " & vbCrLf & _
              " (D.SALDOAMORTI + D.SALDOINTERES + D.SALDOSEGURO) AS SALDO, " & vbCrLf & _
              " ((D.SALDOAMORTI + D.SALDOINTERES + D.SALDOSEGURO) * P.COTIZACION1) AS SALDOINFORME, " & vbCrLf & _
              " D.MORACOBRADA, (D.MORACOBRADA * P.COTIZACION1) AS MORACOBRADAINFORME, " & vbCrLf & _
              " (SELECT ISNULL(MAX(RTRIM(T.NUMTIPOCOMPRO)), '') " & vbCrLf & _
              " FROM PRESTAMOCOBRO PC INNER JOIN PRESTAMOCAJAINGRESOCAB I ON PC.CODINGRESO = I.CODINGRESO " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbCrLf & _
              " WHERE PC.CODPRESTAMO = P.CODPRESTAMO " & _
              " AND PC.NUMCUOTA = D.NUMCUOTA AND I.ELIMINADO = 0 " & condicionIngreso & " ) AS COMPROBANTE, " & vbCrLf & _
              " (SELECT ISNULL(MAX(RTRIM(I.NUMINGRESO)), '') " & vbCrLf & _
              " FROM PRESTAMOCOBRO PC INNER JOIN PRESTAMOCAJAINGRESOCAB I ON PC.CODINGRESO = I.CODINGRESO " & vbCrLf & _
              " WHERE PC.CODPRESTAMO = P.CODPRESTAMO " & vbCrLf & _
              " AND PC.NUMCUOTA = D.NUMCUOTA AND I.ELIMINADO = 0 " & condicionIngreso & " ) AS INGRESO, P.CODMONEDA, " & vbCrLf & _
              " CONVERT(VARCHAR, P.FECHAENTREGA, 103) AS ENTREGA " & vbCrLf & _
              " FROM PRESTAMOCLIENTE CL INNER JOIN PRESTAMOCABECERA P ON CL.CODCLIENTE = P.CODCLIENTE " & vbCrLf & _
              " INNER JOIN PRESTAMODETALLE D ON P.CODPRESTAMO = D.CODPRESTAMO " & vbCrLf & _
              " WHERE P.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
              " AND P.ELIMINADO = 0  " & condicionCliente & vbCrLf & _
              " AND CL.CODCARGO >= @DESDECARGO AND CL.CODCARGO <= @HASTACARGO " & _
              " and SALDOCAPITAL > 0 " & vbCrLf & _
              " ORDER BY CLIENTE, NUMPRESTAMO, NUMCUOTA "
        Try
            ' As in the other reports, the XML at direccion supplies the Detalle and Cabecera
            ' tables that ds.Clear left empty.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            ' The value is in seconds. cmd is shared, so this timeout also stays in effect for
            ' later calls that reuse it without setting their own.
            cmd.CommandTimeout = 9000000
            cmd.CommandText = sql
            ' cmd is reused between reports, so parameters left over from an earlier call are
            ' removed before @DESDECARGO and @HASTACARGO are added again.
            cmd.Parameters.Clear()
            ' A Nothing bound becomes an empty string, so the parameter is always sent with a
            ' value. The comparison against CL.CODCARGO is then a string range.
            cmd.Parameters.AddWithValue("@DESDECARGO", If(desdeCargo, ""))
            cmd.Parameters.AddWithValue("@HASTACARGO", If(hastaCargo, ""))
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("NUMCLIENTE")
                row.Item("Campo2") = dr.Item("CLIENTE")
                row.Item("Campo3") = dr.Item("NUMPRESTAMO")
                row.Item("Campo4") = dr.Item("NUMCUOTA")
                row.Item("Campo5") = dr.Item("VENCIMIENTO")
                row.Item("Campo6") = dr.Item("ULTIMOPAGO")
                row.Item("Campo7") = dr.Item("ATRASO")
                ' COMPROBANTE and INGRESO are each the MAX over the installment's non-deleted
                ' receipts, taken separately. With no receipt, both are '' and the field is a
                ' single space.
                row.Item("Campo8") = dr.Item("COMPROBANTE") & " " & dr.Item("INGRESO")
                row.Item("Campo9") = dr.Item("ENTREGA")
                row.Item("Campo10") = dr.Item("TELEFONO")
                row.Item("Campo11") = dr.Item("DIRECCION")
                row.Item("Campo12") = dr.Item("NUMCLIENTE")
                ' The same currency rule as in the codeudor history applies here, to each of the
                ' four amounts. IMPORTECOBRADO is the installment total minus what is still owed.
                ' Example: 800 amortization, 150 interest and 50 insurance with 300 still owed
                ' gives 1000 due, 700 collected and a SALDO of 300.
                If dr.Item("CODMONEDA") = codMoneda Then
                    row.Item("Numero1") = dr.Item("IMPORTECUOTA")
                    row.Item("Numero2") = dr.Item("IMPORTECOBRADO")
                    row.Item("Numero3") = dr.Item("SALDO")
                    row.Item("Numero4") = dr.Item("MORACOBRADA")
                Else
                    ' ATRASO is days from due date to latest receipt, counted only when it exceeds
                    ' the grace days. Example: due on the 10th, paid on the 25th, grace 5, gives
                    ' 15. Paid on the 13th gives 3, which is not above 5, so 0. With no receipt,
                    ' ISNULL turns the date into '', which SQL Server reads as 1900-01-01, so the
                    ' difference is negative and ATRASO is 0.
                    row.Item("Numero1") = Math.Round(dr.Item("IMPORTECUOTAINFORME") / cotizacion, canDecimales)
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTECOBRADOINFORME") / cotizacion, canDecimales)
                    row.Item("Numero3") = Math.Round(dr.Item("SALDOINFORME") / cotizacion, canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("MORACOBRADAINFORME") / cotizacion, canDecimales)
                End If
                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' The header repeats the client and date range and the currency name exactly as the
            ' caller passed them.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeCliente
            row.Item("Campo3") = hastaCliente
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            row.Item("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Lists PAGOASO movements for active clients, sorted by client code, using the same
    ''' Detalle/Cabecera layout as the installment report. Amounts are copied without currency
    ''' conversion, even though the currency arguments are accepted. The cotizacion and canDecimales
    ''' arguments are not read, and desMoneda only reaches the header.
    ''' </summary>
    Function infPagosPorClienteASO(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal condicionCliente As String, ByVal condicionIngreso As String, ByVal desdeCargo As String, ByVal hastaCargo As String) As DataSet
        ds.Clear()
        sql = ""
        ' TIPOCOMPROBANTE is left-joined, so movements whose voucher type has no match still
        ' appear, with NUMCOMPROBANTEe set to ''. condicionIngreso is appended to the main WHERE
        ' clause here, not inside subqueries.
        sql = " SELECT LTRIM(RTRIM(CL.NUMCLIENTE)) AS NUMCLIENTE, " & _
              " LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
              " ISNULL(RTRIM(CL.TELEFONO), '') AS TELEFONO, ISNULL(RTRIM(CL.DIRECCION), '') AS DIRECCION, P.CODPAGOASO, " & vbCrLf & _
              " P.CODCOMPROBANTE, P.NUMCOMPROBANTE, CONVERT(VARCHAR(10), P.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " & vbCrLf & _
              " P.CODCONCEPTO, P.DESCRIPCION, P.CODCLIENTE, P.NROOPE, ISNULL(RTRIM(T.NUMTIPOCOMPRO), '') AS NUMCOMPROBANTEe, " & vbCrLf & _
              " P.OBSERVACION, P.IMPORTE, P.SEGEVE  " & vbCrLf & _
              " FROM PAGOASO P  " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE  " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCAJAINGRESOCAB PC ON P.NUMCOMPROBANTE = PC.CODINGRESO " & vbCrLf & _
              " LEFT OUTER JOIN TIPOCOMPROBANTE T ON P.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbCrLf & _
              " WHERE CL.ACTIVO = 1 " & condicionCliente & vbCrLf & _
              " AND CL.CODCARGO >= @DESDECARGO AND CL.CODCARGO <= @HASTACARGO " & _
              " " & condicionIngreso & " " & vbCrLf & _
              " ORDER BY P.CODCLIENTE "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' The same cargo range binding as in infPagosPorCliente, sent as parameters after
            ' clearing those left on the shared command.
            cmd.Parameters.AddWithValue("@DESDECARGO", If(desdeCargo, ""))
            cmd.Parameters.AddWithValue("@HASTACARGO", If(hastaCargo, ""))
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("NUMCLIENTE")
                row.Item("Campo2") = dr.Item("CLIENTE")
                ' Campo3 and Campo9 are not assigned, so they keep the schema's default for new
                ' rows. Campo5 holds the voucher type number and Campo6 holds the movement's
                ' NUMCOMPROBANTE.
                row.Item("Campo4") = dr.Item("FECHAMOVIMIENTO")
                row.Item("Campo5") = dr.Item("NUMCOMPROBANTEe")
                row.Item("Campo6") = dr.Item("NUMCOMPROBANTE")
                row.Item("Campo7") = dr.Item("DESCRIPCION")
                row.Item("Campo8") = dr.Item("OBSERVACION")
                row.Item("Campo10") = dr.Item("TELEFONO")
                row.Item("Campo11") = dr.Item("DIRECCION")
                row.Item("Campo12") = dr.Item("NUMCLIENTE")
                ' IMPORTE goes straight into Numero1, in whatever currency it was stored, with no
                ' rounding.
                row.Item("Numero1") = dr.Item("IMPORTE")
                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' The header matches the one in infPagosPorCliente field for field, so both reports
            ' can share the same header layout.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeCliente
            row.Item("Campo3") = hastaCliente
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            row.Item("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' Errors are handled the same way as in the other two reports: the message is shown,
            ' the connection is closed in Finally and the partly filled ds is returned.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function


End Class
