' Reads the loan-collection data behind a cash receipt: the loans and instalments it paid, its
' cheques, one loan's header, the pending instalments with their days overdue, the receipt-number
' ranges and the receipts to print. Each query method clears a class-level DataTable and opens
' sqlc through ser. It then builds its SQL in the shared sql field, runs it on the shared cmd and
' fills the table through da or reads through dr. Errors go to a MsgBox, and the Finally block
' closes the connection. Because cmd, sql, da and dr are shared, calls must not overlap. Each
' returned table is the same instance the class keeps, so the next call to that method clears rows
' a caller still holds.
Imports BD.Funciones
Imports BD.ABD
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports SentAuditoria.Auditoria


Partial Public Class CajaIngreso

    ''' <summary>
    ''' Returns one row per loan paid by the receipt, summing its non-deleted PRESTAMOCOBRO rows.
    ''' With no As clause the result is typed Object. Example: instalments 3, 4 and 5 of a
    ''' 12-instalment loan give DESDECUOTA 3, HASTACUOTA 5 and CUOTA "3/12". TOTAL is amortization,
    ''' interest, arrears, insurance and punitive interest, minus discount.
    ''' </summary>
    Public Function DsRecorrerPrestamo(ByVal codIngreso As Long)
        ' Clearing first keeps rows from a previous receipt from staying alongside the new ones
        ' after Fill.
        dtPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT MAX(P.CODPRESTAMO) AS CODPRESTAMO, MAX(P.NUMPRESTAMO) " & _
                    "AS NUMPRESTAMO, " & _
                    " MIN(C.NUMCUOTA) AS DESDECUOTA, MAX(C.NUMCUOTA) AS HASTACUOTA, " & _
                    " SUM(C.AMORTIZACION) AS AMORTIZACION, SUM(C.INTERES) AS INTERES, " & _
                    " SUM(C.CUOTA) AS IMPORTECUOTA, SUM(C.MORA) AS MORA, SUM(C.DESCUENTO) AS DESCUENTO, " & _
                    " SUM(C.SEGURO) AS SEGURO, SUM(C.PUNITORIO) AS PUNITORIO, " & _
                    " MAX(P.CODTIPOPRESTAMO) AS CODTIPOPRESTAMO, MIN(T.DESTIPOPRESTAMO) " & _
                    "AS DESTIPOPRESTAMO, " & _
                    " SUM(C.AMORTIZACION + C.INTERES + C.MORA + C.SEGURO + C.PUNITORIO " & _
                    " - C.DESCUENTO) AS TOTAL, " & _
                    "ISNULL(LTRIM(RTRIM(MIN(C.NUMCUOTA))+ '/' + RTRIM(MAX(P.PLAZO))), 0) AS CUOTA  " & _
                    " FROM PRESTAMOCOBRO C INNER JOIN PRESTAMOCABECERA P ON C.CODPRESTAMO = P.CODPRESTAMO " & _
                    "INNER JOIN TIPOPRESTAMO T ON P.CODTIPOPRESTAMO = T.CODTIPOPRESTAMO " & _
                    " WHERE C.CODINGRESO = " & codIngreso & " AND C.ELIMINADO = 0 " & _
                    " GROUP BY C.CODPRESTAMO "

        ' An error is shown and swallowed, so the caller gets the table with no rows, and the
        ' Finally block still closes the connection.
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtPrestamo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)

        End Try

        Return dtPrestamo
    End Function

    ''' <summary>
    ''' Lists the non-deleted cheques recorded against the receipt with their bank. Style 103
    ''' formats the due date as dd/mm/yyyy text, and the result is typed Object.
    ''' </summary>
    Public Function DsRecorrerCheque(ByVal codIngreso As Long)
        dtCheque.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT B.CODBANCO, RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS DESBANCO, " & _
                    " CH.NUMCHEQUE, RTRIM(CH.LIBRADOR) AS LIBRADOR, " & _
                    " CONVERT(VARCHAR, CH.FECHAVENCIMIENTO, 103) AS VENCIMIENTO, " & _
                    " CH.CODCHEQUE AS CODCHEQUE, CH.TESORERIA AS TESORERIA " & _
                    " FROM PRESTAMOCAJAINGCHEQUE CH INNER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " & _
                    " WHERE CODINGRESO = " & codIngreso & " AND ELIMINADO = 0"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCheque)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCheque
    End Function

    ''' <summary>
    ''' Loads one non-deleted loan header. The outer joins keep the loan row even when its client,
    ''' application, currency or branch is missing; those columns then come back null. SALDO adds
    ''' the three balances without ISNULL, so one null balance makes SALDO null. Example: 1000
    ''' capital, 200 interest and a null insurance balance give SALDO null while SALDOSEGURO shows
    ''' 0.
    ''' </summary>
    Public Function DsDatosPrestamo(ByVal codigo As Long) As DataTable
        dtDatosPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & vbNewLine & _
        " P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " & vbNewLine & _
        " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " & vbNewLine & _
        " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbNewLine & _
        " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbNewLine & _
        " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbNewLine & _
        " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " & vbNewLine & _
        " ISNULL(P.PLAZO, 0) AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " & vbNewLine & _
        " ISNULL(P.CAPITAL, 0) AS CAPITAL, ISNULL(P.INTERES, 0) AS INTERES, ISNULL(P.SEGURO, 0) AS SEGURO, " & vbNewLine & _
        " ISNULL(P.SALDOCAPITAL, 0) AS SALDOCAPITAL, ISNULL(P.SALDOINTERES, 0) AS SALDOINTERES, " & vbNewLine & _
        " (P.SALDOCAPITAL + P.SALDOINTERES + P.SALDOSEGURO) AS SALDO, " & vbNewLine & _
        " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " & vbNewLine & _
        " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " & vbNewLine & _
        " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " & vbNewLine & _
        " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " & vbNewLine & _
        " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS ULTIMOPAGO, " & vbNewLine & _
        " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " & vbNewLine & _
        " SO.CODSOLICITUD, ISNULL(SO.CUOTAS, 0) AS CUOTAS, SO.NUMSOLICITUD AS NUMSOLICITUD, " & vbNewLine & _
        " CONVERT(VARCHAR(10), SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " & vbNewLine & _
        " ISNULL(P.IMPORTECUOTA, 0) AS IMPORTECUOTA,CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO " & vbNewLine & _
        " FROM PRESTAMOCABECERA P " & vbNewLine & _
        " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & vbNewLine & _
        " LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & vbNewLine & _
        " LEFT OUTER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & vbNewLine & _
        " LEFT OUTER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " & vbNewLine & _
        " WHERE P.ELIMINADO = 0 AND " & _
        " P.CODPRESTAMO = " & codigo & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosPrestamo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosPrestamo
    End Function

    Public Function DsProponePrestamo(ByVal codPrestamo As Long, ByVal numCuota As Integer, ByVal codCliente As Long, ByVal codMoneda As Long, ByVal codEmpresa As Long, ByVal vencimiento As Byte, ByVal fecha As String, ByVal prestamo As Long) As DataTable
        dtProponePrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " DECLARE @DIASGRACIA NUMERIC(18,5) " & vbNewLine & _
        " SET @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = " & codEmpresa & ") " & vbNewLine & _
        " SELECT PC.CODPRESTAMO, PC.CODTIPOPRESTAMO, PC.NUMPRESTAMO, PD.NUMCUOTA, " & vbNewLine & _
        " PD.SALDOAMORTI AS AMORTIZACION, PD.SALDOINTERES AS INTERES, PC.CAPITAL AS CAPITAL, " & vbNewLine & _
        " PC.PORINTERES AS PORINTERES, PC.PORSEGURO AS PORSEGURO, PC.FECHAENTREGA AS FECHAENTREGA, " & vbNewLine & _
        " PD.SALDOSEGURO AS SEGURO, ISNULL(PC.PORMORATORIO, 0) AS PORMORATORIO, " & vbNewLine & _
        " ISNULL(SO.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, " & vbNewLine & _
        " ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO, " & vbNewLine & _
        " ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, " & vbNewLine & _
        " CONVERT(VARCHAR, PD.FECHAVCTO, 103) AS VENCIMIENTO, ISNULL(@DIASGRACIA, 0) AS DIASGRACIA, /*PC.PORMORATORIO,*/ " & vbNewLine & _
        " DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) AS DIASATRASO, " & vbNewLine & _
        " CASE WHEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) > @DIASGRACIA THEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) " & vbNewLine & _
        " ELSE 0 END AS ATRASO, " & vbNewLine & _
        " ISNULL((SELECT SUM(C.MORA) FROM PRESTAMOCOBRO C " & vbNewLine & _
        "         WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & vbNewLine & _
        "         AND C.NUMCUOTA = PD.NUMCUOTA " & vbNewLine & _
        "         AND C.ELIMINADO = 0), 0) AS MORACOBRADA, PD.CUOTA, " & vbNewLine & _
        " ISNULL((SELECT SUM(C.PUNITORIO) FROM PRESTAMOCOBRO C " & vbNewLine & _
        "         WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & vbNewLine & _
        "         AND C.NUMCUOTA = PD.NUMCUOTA " & vbNewLine & _
        "         AND C.ELIMINADO = 0), 0) AS PUNITORIOCOBRADO, ISNULL(PD.AMORTIZACION, 0) AS AMORTIZACION1, ISNULL(SALDOAMORTI, 0) AS SALDOAMORTI1 " & vbNewLine & _
        " FROM PRESTAMODETALLE PD " & vbNewLine & _
        " LEFT OUTER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO " & vbNewLine & _
        " LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON PC.CODSOLICITUD = SO.CODSOLICITUD " & vbNewLine & _
        " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = SO.CODTIPOPRESTAMO " & vbNewLine & _
        " WHERE PC.ELIMINADO = 0 /*AND PC.CODPRESTAMO = " & prestamo & " */ "

        ' A zero or negative code leaves the query spanning all of the client's loans.
        If codPrestamo > 0 Then
            sql = sql & "AND PC.CODPRESTAMO = " & codPrestamo & " "
        End If

        ' Limits the proposal to instalments up to the given number, e.g. 4 keeps instalments 1
        ' through 4.
        If numCuota > 0 Then
            sql = sql & "AND PD.NUMCUOTA <= " & numCuota & " "
        End If

        ' Only instalments whose remaining balance is above 5 are proposed, so one with 4.50 left
        ' is skipped. Ordering by instalment number lists the earliest ones first across all
        ' loans.
        sql = sql & " AND PC.CODCLIENTE = " & codCliente & " " & vbNewLine & _
        " /*AND PC.CODMONEDA = " & codMoneda & " */" & vbNewLine & _
        " AND PD.SALDOCUOTA > 5 " & vbNewLine & _
        " ORDER BY NUMCUOTA "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' The date goes in as a string parameter that the server casts to DATETIME; a null
            ' argument becomes an empty string.
            cmd.Parameters.AddWithValue("@FECHA", If(fecha, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtProponePrestamo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Parameters are cleared here as well, so @FECHA does not stay on the shared command
            ' for a later call.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtProponePrestamo
    End Function


    ''' <summary>
    ''' Returns the highest ULTIMO among the DETPC rows for the branch, terminal IP, voucher type
    ''' and company whose ULTIMO is still below RANGO2. The result is "" when no such row exists or
    ''' when the query fails, since the exception is swallowed and num keeps its initial value.
    ''' </summary>
    Public Function UltimoNumero(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        Dim num As String = ""
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO FROM DETPC" & _
                " WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP" & _
                " AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & codEmpresa & _
                " AND ULTIMO < RANGO2"


        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            dr = cmd.ExecuteReader
            ' MAX always yields exactly one row, so this loop reads a single value.
            While dr.Read
                num = dr("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            ' The reader is closed before the connection, and only when ExecuteReader got far
            ' enough to create it.
            If dr IsNot Nothing Then dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

        Return num
    End Function

    ''' <summary>
    ''' Returns True when the number lies inside the RANGO1 to RANGO2 range, inclusive, of any
    ''' matching DETPC row. Example: a range 1001 to 2000 accepts "1500" and rejects "2500".
    ''' Non-numeric text is rejected before touching the database. On an exception the function ends
    ''' without a Return and yields the Boolean default, False.
    ''' </summary>
    Public Function ValidarNumero(ByVal numero As String, ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As Boolean
        If Not IsNumeric(numero) Then
            Return False
        End If
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(" & numero & ", '') AS ULTIMO FROM DETPC" & _
                " WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP" & _
                " AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & codEmpresa & _
                " AND " & numero & " >= RANGO1 AND " & numero & " <= RANGO2 "


        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            dr = cmd.ExecuteReader
            ' Returning from inside Try still runs the Finally block, which closes the reader and
            ' the connection.
            If dr.HasRows Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

    End Function
    ''' <summary>
    ''' Spreads a payment over the client's outstanding contributions in the order dsCobro_Aporte
    ''' returns them. It appends one UPDATE per row to the class-level sql field without executing
    ''' them here. Example: balances 100, 100 and 100 with a payment of 250 set the first two to 0.
    ''' The third gets SALDO - 50, the remainder goes to -50 and the loop stops.
    ''' </summary>
    Public Function CobroAporte(ByVal codcliente As Long, ByVal CobroImporte As Decimal, ByVal fechamovimiento As String) As Decimal
        dtCobro_Aporte.Rows.Clear()
        dtCobro_Aporte = dsCobro_Aporte(codcliente)
        ' Single quotes are doubled so the date text can sit inside the quoted SQL literal.
        Dim fechaPago As String = If(fechamovimiento, "").Replace("'", "''")
        For a = 0 To dtCobro_Aporte.Rows.Count - 1
            Dim saldo As String = dtCobro_Aporte.Rows(a).Item("SALDO")
            Dim sal As Decimal = dtCobro_Aporte.Rows(a).Item("SALDO")

            If sal <= CobroImporte Then
                sql = sql & " update aporte set SALDO = 0, FECHAPAGO = '" & fechaPago & "' where CODCLIENTE = " & codcliente & " and MES = " & dtCobro_Aporte.Rows(a).Item("MES") & " and ANNO = " & dtCobro_Aporte.Rows(a).Item("anno") & vbNewLine

            Else
                ' Str always writes a period as the decimal separator and puts a leading space
                ' before positive values, which is harmless inside the SQL text.
                Dim importe As String = Str(CobroImporte)
                importe.Replace(",", ".")
                If sal <> 0 Then
                    sql = sql & " update aporte set SALDO = SALDO - " & importe & ", FECHAPAGO = '" & fechaPago & "' where CODCLIENTE = " & codcliente & " and MES = " & dtCobro_Aporte.Rows(a).Item("MES") & " and ANNO = " & dtCobro_Aporte.Rows(a).Item("anno") & vbNewLine
                End If

            End If
            ' The whole balance is subtracted even after a partial payment, which drives the
            ' remainder to zero or below and ends the loop.
            CobroImporte = CobroImporte - sal
            If CobroImporte <= 0 Then
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Selects the receipt codes in PRESTAMOVENTAS whose numeric value and sale date both fall
    ''' inside the given ranges, with both ends included by BETWEEN. The cast compares codes as
    ''' numbers, so 9 sorts before 10. The date bounds are passed as string parameters for the
    ''' server to convert.
    ''' </summary>
    Public Function Dsimpresion_Fac(ByVal desdecomprob As Long, ByVal hastacomprob As Long, ByVal desdefecha As String, ByVal hastafecha As String) As DataTable
        dtimpresion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " select CODINGRESO from PRESTAMOVENTAS where cast(CODINGRESO as numeric)" & " between " & desdecomprob & " AND " & hastacomprob & _
                "  and FECHAVENTA BETWEEN @DESDEFECHA" & "  AND " & "@HASTAFECHA "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESDEFECHA", If(desdefecha, ""))
            cmd.Parameters.AddWithValue("@HASTAFECHA", If(hastafecha, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtimpresion)
        Catch ex As Exception
            MsgBox(ex.ToString)

        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtimpresion
    End Function
    ''' <summary>
    ''' Works like DsProponePrestamo with some differences. The inner joins drop loans without a
    ''' matching application. It also filters by currency, takes any instalment balance above 0 and
    ''' has no ORDER BY, so row order is not fixed. It fills the same dtProponePrestamo, whose
    ''' AMORTIZACION1 and SALDOAMORTI1 columns from an earlier fill remain and come back null.
    ''' </summary>
    Public Function DsProponePrestamo2(ByVal codPrestamo As Long, ByVal numCuota As Integer, ByVal codCliente As Long, ByVal codMoneda As Long, ByVal codEmpresa As Long, ByVal vencimiento As Byte, ByVal fecha As String) As DataTable
        dtProponePrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " DECLARE @DIASGRACIA NUMERIC(18,5) " & _
       " SET @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = " & codEmpresa & ") " & _
         " SELECT PC.CODPRESTAMO, PC.CODTIPOPRESTAMO, PC.NUMPRESTAMO, PD.NUMCUOTA, " & _
             " PD.SALDOAMORTI AS AMORTIZACION, PD.SALDOINTERES AS INTERES, PC.CAPITAL AS CAPITAL, " & _
             " PC.PORINTERES AS PORINTERES, PC.PORSEGURO AS PORSEGURO, PC.FECHAENTREGA AS FECHAENTREGA, " & _
             " PD.SALDOSEGURO AS SEGURO, ISNULL(PC.PORMORATORIO, 0) AS PORMORATORIO, ISNULL(SO.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO, ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, " & _
             " CONVERT(VARCHAR, PD.FECHAVCTO, 103) AS VENCIMIENTO, ISNULL(@DIASGRACIA, 0) AS DIASGRACIA, /*PC.PORMORATORIO,*/ " & _
             " DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) AS DIASATRASO, " & _
             " CASE WHEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) > @DIASGRACIA THEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) " & _
             " ELSE 0 END AS ATRASO, " & _
             " ISNULL((SELECT SUM(C.MORA) FROM PRESTAMOCOBRO C " & _
             "         WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & _
             "         AND C.NUMCUOTA = PD.NUMCUOTA " & _
             "         AND C.ELIMINADO = 0), 0) AS MORACOBRADA, PD.CUOTA, " & _
             " ISNULL((SELECT SUM(C.PUNITORIO) FROM PRESTAMOCOBRO C " & _
             "         WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & _
             "         AND C.NUMCUOTA = PD.NUMCUOTA " & _
             "         AND C.ELIMINADO = 0), 0) AS PUNITORIOCOBRADO " & _
             " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO" & _
            " INNER JOIN PRESTAMOSOLICITUD SO ON PC.CODSOLICITUD = SO.CODSOLICITUD" & _
            " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = SO.CODTIPOPRESTAMO " & _
             " WHERE PC.ELIMINADO = 0 "

        If codPrestamo > 0 Then
            sql = sql & "AND PC.CODPRESTAMO = " & codPrestamo & " "
        End If

        If numCuota > 0 Then
            sql = sql & "AND PD.NUMCUOTA <= " & numCuota & " "
        End If

        ' Unlike DsProponePrestamo, this version applies the currency filter, so a client's loans
        ' in other currencies are left out.
        sql = sql & " AND PC.CODCLIENTE = " & codCliente & " " & _
         " AND PC.CODMONEDA = " & codMoneda & " " & _
         " AND PD.SALDOCUOTA > 0 "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHA", If(fecha, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtProponePrestamo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Parameters are cleared so @FECHA does not stay on the shared command for the next
            ' query.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtProponePrestamo
    End Function

End Class
