Imports System.Data.SqlClient
Imports BD

Partial Public Class Informes

#Region "EXTRACTO DE CUENTA"
#Region "EXTRACTO DE CUENTA - TODOS"
    ''' <summary>
    ''' Builds one detail row per active loan (not deleted, capital balance above zero) plus one
    ''' header row, into the report DataSet. condicionCliente and condiciones are pasted straight
    ''' after the WHERE clause, so each must be empty or begin with AND. The requested ranges go
    ''' only into the header; the query text takes filters only through those two strings.
    ''' </summary>
    Function infExtractoCuenta(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal condicionCliente As String, ByVal desdeCargo As String, ByVal hastaCargo As String) As DataSet

        ' ds, sql, cmd, dr, row, sqlc and ser are members shared with the class's other report
        ' methods. Clearing the rows first keeps one report's output from carrying into the next.
        ds.Clear()
        sql = ""
        ' The LEFT JOIN keeps installments with no payment, and GROUP BY turns those rows back
        ' into one row per loan. AMORTIZACION therefore sums every payment on every installment:
        ' payments of 100 and 150 on installments 1 and 2 give 250, and a loan with no payments
        ' gives 0 through ISNULL. The ORDER BY casts NUMCLIENTE to NUMERIC, so any non-numeric
        ' client number makes the whole query fail.
        sql = " SELECT " & vbCrLf & _
              " PC.CODPRESTAMO, PC.NUMPRESTAMO AS NUMPRESTAMO, " & vbCrLf & _
              " ISNULL(CL.TELEFONO, 0) AS TELEFONO, ISNULL(CL.DIRECCION, '') AS DIRECCION, " & vbCrLf & _
              " CONVERT(VARCHAR, PC.FECHAENTREGA, 103) AS FECHAENTREGA, " & vbCrLf & _
              " CONVERT(VARCHAR, PC.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, " & vbCrLf & _
              " RTRIM(TP.DESTIPOPRESTAMO) AS PRESTAMOS, RTRIM(SO.CUOTAS) AS PLAZO, " & vbCrLf & _
              " CAST((PC.CAPITAL)AS DECIMAL(18,0)) AS CAPITAL, CAST((PC.SALDOCAPITAL) AS DECIMAL(18,0)) AS SALDO, " & vbCrLf & _
              " ISNULL(SUM(PR.AMORTIZACION), 0) AS AMORTIZACION, " & vbCrLf & _
              " RTRIM(CL.NUMCLIENTE) AS SOCIO, LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE " & vbCrLf & _
              " FROM PRESTAMOCABECERA PC " & vbCrLf & _
              " INNER JOIN PRESTAMODETALLE PD ON PC.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCOBRO PR ON PD.CODPRESTAMO = PR.CODPRESTAMO AND PD.CUOTA = PR.CUOTA " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE CL ON PC.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " INNER JOIN PRESTAMOSOLICITUD SO ON PC.CODSOLICITUD = SO.CODSOLICITUD " & vbCrLf & _
              " INNER JOIN TIPOPRESTAMO TP ON PC.CODTIPOPRESTAMO = TP.CODTIPOPRESTAMO " & vbCrLf & _
              " INNER JOIN CARGO CA ON CA.CODCARGO = CL.CODCARGO " & vbCrLf & _
              " WHERE PC.ELIMINADO = 0 AND SALDOCAPITAL > 0 " & vbCrLf & _
              " " & condicionCliente & vbCrLf & _
              " " & condiciones & vbCrLf & _
              " GROUP BY PC.CODPRESTAMO, PC.NUMPRESTAMO, PC.FECHAENTREGA, PC.PRIMERVENCIMIENTO, " & vbCrLf & _
              "          TP.DESTIPOPRESTAMO, SO.CUOTAS, PC.SALDOCAPITAL, " & vbCrLf & _
              "          CL.NUMCLIENTE, CL.NOMBRE, CL.APELLIDO, PC.CAPITAL, CL.TELEFONO, CL.DIRECCION " & vbCrLf & _
              " ORDER BY /*SOCIO*/ CAST(CL.NUMCLIENTE AS NUMERIC), CODPRESTAMO, CAST(PC.FECHAENTREGA AS DATETIME) "

        Try
            ' The tables Detalle and Cabecera used below must exist in ds once the file at
            ' direccion has been read.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The reader is walked forward only once. Each field is copied by column alias, so
            ' renaming an alias in the SELECT breaks the matching row(...) assignment.
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo2") = dr("NUMPRESTAMO")
                row("Campo3") = dr("FECHAENTREGA")
                row("Campo7") = dr("PRIMERVENCIMIENTO")
                row("Campo8") = dr("SOCIO")
                row("Campo9") = dr("CLIENTE")
                row("Campo10") = dr("TELEFONO")
                row("Campo11") = dr("DIRECCION")
                row("Numero3") = dr("CAPITAL")
                row("Numero2") = dr("PLAZO")
                row("Numero5") = dr("AMORTIZACION")
                row("Numero7") = dr("SALDO")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            ' There is exactly one header row per call, filled after all details: title code,
            ' company description, client range and date range.
            row = ds.Tables("Cabecera").NewRow()
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo4") = desdecliente
            row("Campo5") = hastacliente
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception

            ' An error is shown to the user and not rethrown. The caller still gets ds, possibly
            ' holding only part of the detail rows and no header.
            MsgBox(ex.ToString)
        Finally

            ' This runs on both success and failure, so the shared connection is handed back to
            ' ser.Cerrar either way.
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function
#End Region

#Region "EXTRACTO DE CUENTA - ASOCIACION"
    ''' <summary>
    ''' Lists what each client owes, by concept, in one UNION ALL query. The concepts are
    ''' purchase-order installments (4), social fee (6), insurance (5) and social events (7). The
    ''' same condicionCliente text is inserted five times: in each branch and inside the order
    ''' subquery. It must therefore start with AND and use only names that resolve in all five
    ''' places, such as C. columns.
    ''' </summary>
    Function infExtractoCuentaASO(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal condicionCliente As String) As DataSet

        ds.Clear()
        sql = ""
        ' In a UNION ALL the first SELECT sets the column names, and later branches match by
        ' position only. So IMPORTE in branches 6, 5 and 7 is read back as SALDOCUOTA, and
        ' SE.NUMEVENTO in branch 7 is read back as CODEVENTO. For concept 4, SALDOCUOTA is a
        ' correlated sum of every open installment of the same order due in the date range, so
        ' each installment row carries that order total. CUOTA is left-padded with zeros to five
        ' characters so that the text sort in ORDER BY follows installment order: 3/12 has length
        ' 4 and becomes 03/12. The other branches give 00000. A text longer than five, such as
        ' 10/120, makes REPLICATE's count negative, which in SQL Server yields NULL and so a NULL
        ' CUOTA. Social fees have no date filter. Insurance rows are included when @desdeFecha
        ' falls between FECENT and FECVEN, and @hastaFecha is not used there.
        sql = " SELECT " & vbCrLf & _
              " O.CODCLIENTE AS SOCIO, C.NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as CLIENTE, " & vbCrLf & _
              " 4 as CONCEPTO, 'ORDEN DE COMPRA' as DESCRIPCION, " & vbCrLf & _
              " (SELECT SUM(CAST(SALDOCUOTA AS NUMERIC)) FROM ORDENUTILIZADADET OD " & vbCrLf & _
              "                                          WHERE SALDOCUOTA > 0 AND O.NROORDEN = OD.NROORDEN " & vbCrLf & _
              "                                          AND FECHAVENCIMIENTO  >= CAST(@desdeFecha AS DATETIME) " & vbCrLf & _
              "                                          AND FECHAVENCIMIENTO <= CAST(@hastaFecha AS DATETIME) " & vbCrLf & _
              "                                          " & condicionCliente & " ) AS SALDOCUOTA, " & vbCrLf & _
              " --CAST(CUOTA AS VARCHAR) + '/' + CAST(CANTCUOTA AS varchar) AS CUOTA, " & vbCrLf & _
              " REPLICATE('0', 5-LEN(CAST(CUOTA AS VARCHAR) + '/' + CAST(CANTCUOTA AS VARCHAR)))+(CAST(CUOTA AS VARCHAR) + '/' + CAST(CANTCUOTA AS VARCHAR)) AS CUOTA, /*04/08/2020 - XY, ZW*/ " & vbCrLf & _
              " CAST(IMPORTECUOTA AS numeric) AS IMPORTECUOTA, " & vbCrLf & _
              " ISNULL(O.NROORDEN,0) AS NROORDEN, 0 AS SEGURO, " & vbCrLf & _
              " CONVERT(VARCHAR, O.FECHAVENCIMIENTO, 103) + ' ' + ISNULL(P.APELLIDO, '') AS OBSERVACION, CAST(0 AS VARCHAR) as CODEVENTO, " & vbCrLf & _
              " ISNULL(C.TELEFONO,'') AS TELEFONO, ISNULL(C.DIRECCION,'') AS DIRECCION " & vbCrLf & _
              " FROM ORDENUTILIZADADET O " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = O.CODCLIENTE " & vbCrLf & _
              " INNER JOIN ORDENUTILIZADA  OD ON O.NROORDEN = OD.NROORDEN " & vbCrLf & _
              " INNER JOIN PROVEEDOR P ON OD.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
              " WHERE SALDOCUOTA > 0 AND OD.ELIMINADO = 0 " & vbCrLf & _
              " " & condicionCliente & vbCrLf & _
              " AND O.FECHAVENCIMIENTO >= CAST(@desdeFecha AS DATETIME) AND O.FECHAVENCIMIENTO <= CAST(@hastaFecha AS DATETIME) " & vbCrLf & _
              " " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " " & vbCrLf & _
              " SELECT " & vbCrLf & _
              " C.CODCLIENTE AS SOCIO, C.NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as CLIENTE, " & vbCrLf & _
              " 6 as CONCEPTO, 'CUOTA SOCIAL' as DESCRIPCION, " & vbCrLf & _
              " CAST(C.CUOTASOCIAL AS NUMERIC) AS IMPORTE, " & vbCrLf & _
              " --CAST(0 AS VARCHAR) AS CUOTA, " & vbCrLf & _
              " REPLICATE('0', 5-LEN(CAST(0 AS VARCHAR))) + CAST(0 AS VARCHAR) AS CUOTA, /*04/08/2020 - XY, ZW*/ " & vbCrLf & _
              " CAST(C.CUOTASOCIAL AS NUMERIC) AS IMPORTECUOTA, " & vbCrLf & _
              " 0 AS NROORDEN, 0 AS SEGURO, '' AS OBSERVACION, CAST(0 AS VARCHAR) as CODEVENTO, " & vbCrLf & _
              " ISNULL(C.TELEFONO,'') AS TELEFONO, ISNULL(C.DIRECCION,'') AS DIRECCION " & vbCrLf & _
              " FROM PRESTAMOCLIENTE C " & vbCrLf & _
              " WHERE C.CODEMPRESA = 1 AND CUOTASOCIAL > 0 --C.ACTIVO = 1 " & vbCrLf & _
              " " & condicionCliente & vbCrLf & _
              " " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " " & vbCrLf & _
              " SELECT " & vbCrLf & _
              " S.CODCLIENTE as SOCIO, C.NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as CLIENTE, " & vbCrLf & _
              " 5 as CONCEPTO, 'SEGUROS' as DESCRIPCION, " & vbCrLf & _
              " CAST(S.MONCUO AS NUMERIC) AS IMPORTE, " & vbCrLf & _
              " --CAST(0 AS VARCHAR) AS CUOTA, " & vbCrLf & _
              " REPLICATE('0', 5-LEN(CAST(0 AS VARCHAR))) + CAST(0 AS VARCHAR) AS CUOTA, /*04/08/2020 - XY, ZW*/ " & vbCrLf & _
              " CAST(S.MONCUO AS NUMERIC) AS IMPORTECUOTA, " & vbCrLf & _
              " 0 AS NROORDEN, SE.NUMSEGURO AS SEGURO, SE.DESSEGURO AS OBSERVACION, CAST(0 AS VARCHAR) as CODEVENTO, " & vbCrLf & _
              " ISNULL(C.TELEFONO,'') AS TELEFONO, ISNULL(C.DIRECCION,'') AS DIRECCION " & vbCrLf & _
              " FROM SEGUROCOBRO S " & vbCrLf & _
              " INNER JOIN SEGURO SE ON SE.CODSEGURO = S.CODSEGURO " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = S.CODCLIENTE  " & vbCrLf & _
              " WHERE S.MONCUO > 0 --AND C.ACTIVO = 1  " & vbCrLf & _
              " " & condicionCliente & vbCrLf & _
              " AND (CAST(@desdeFecha AS DATETIME) between FECENT and FECVEN) " & vbCrLf & _
              " " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " " & vbCrLf & _
              " SELECT " & vbCrLf & _
              " ES.CODCLIENTE as SOCIO, C.NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as CLIENTE, " & vbCrLf & _
              " 7 as CONCEPTO, 'EVENTO SOCIAL' as DESCRIPCION, " & vbCrLf & _
              " CAST(ES.SALDO AS NUMERIC) AS IMPORTE, " & vbCrLf & _
              " --CAST(0 AS VARCHAR) AS CUOTA, " & vbCrLf & _
              " REPLICATE('0', 5-LEN(CAST(0 AS VARCHAR))) + CAST(0 AS VARCHAR) AS CUOTA, /*04/08/2020 - XY, ZW*/ " & vbCrLf & _
              " CAST(ES.SALDO AS NUMERIC) AS IMPORTECUOTA, " & vbCrLf & _
              " 0 AS NROORDEN, 0 AS SEGURO, SE.DESEVENTO AS OBSERVACION, SE.NUMEVENTO, " & vbCrLf & _
              " ISNULL(C.TELEFONO,'') AS TELEFONO, ISNULL(C.DIRECCION,'') AS DIRECCION " & vbCrLf & _
              " FROM EVENTOSOCIALCOBRO ES " & vbCrLf & _
              " INNER JOIN EVENTOSOCIAL SE ON SE.CODEVENTO = ES.CODEVENTO " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = ES.CODCLIENTE  " & vbCrLf & _
              " WHERE ES.SALDO > 0 --And C.ACTIVO = 1  " & vbCrLf & _
              " " & condicionCliente & vbCrLf & _
              " AND FECHAMOVIMIENTO  >= CAST(@desdeFecha AS DATETIME) AND FECHAMOVIMIENTO <= CAST(@hastaFecha AS DATETIME) " & vbCrLf & _
              " " & vbCrLf & _
              " ORDER BY SOCIO, CONCEPTO, CUOTA /*04/08/2020 - XY, ZW*/ "

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' cmd is shared, so any parameters left from an earlier command are removed before
            ' this query's two are added.
            cmd.Parameters.Clear()
            ' Nothing is swapped for an empty string, so the parameter always carries a value.
            cmd.Parameters.AddWithValue("@desdeFecha", If(desdeFecha, ""))
            cmd.Parameters.AddWithValue("@hastaFecha", If(hastaFecha, ""))
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo2") = dr("CONCEPTO")
                row("Campo3") = dr("DESCRIPCION")
                row("Campo4") = dr("OBSERVACION")
                row("Campo8") = dr("NUMCLIENTE")
                row("Campo9") = dr("CLIENTE")
                row("Campo10") = dr("TELEFONO")
                row("Campo11") = dr("DIRECCION")

                ' Numero1 holds the concept's own reference: the order number, the insurance
                ' number, or for events the value under CODEVENTO, which is SE.NUMEVENTO. Social
                ' fee rows (6) leave Numero1 unset.
                Select Case dr("CONCEPTO")

                    Case 4
                        row("Numero1") = dr("NROORDEN")

                    Case 5
                        row("Numero1") = dr("SEGURO")

                    Case 7

                        row("Numero1") = dr("CODEVENTO")

                End Select

                ' For concept 4 this is the order total described in the query; for the other
                ' concepts it is the same amount as IMPORTECUOTA.
                row("Numero2") = dr("SALDOCUOTA")
                row("Numero5") = dr("IMPORTECUOTA")
                ' Campo5 receives the zero-padded installment text, for example 03/12.
                row("Campo5") = dr("CUOTA")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            ' Unlike the general statement, this header sets no title code in Numero2.
            row = ds.Tables("Cabecera").NewRow()
            row("Campo1") = empDescripcion
            row("Campo4") = desdecliente
            row("Campo5") = hastacliente
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception

            ' Failures are reported in a message box, and ds is still returned below with whatever
            ' rows were added.
            MsgBox(ex.ToString)
        Finally

            ' Clearing the parameters here keeps the next user of the shared cmd from inheriting
            ' @desdeFecha and @hastaFecha.
            If cmd IsNot Nothing Then cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
#End Region
#End Region

End Class
