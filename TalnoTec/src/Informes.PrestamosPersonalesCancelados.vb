Imports TxtMoneda
Imports System.Data.SqlClient
Partial Public Class Informes

#Region "Variables"
#End Region

#Region "Informes"
#Region "Contabilidad"

#Region "Prestamos"
#Region "Prestamos Personales"

    ''' <summary>
    ''' Fills the shared DataSet ds with rows for two loan reports: one lists unpaid installments
    ''' with their outstanding principal and interest, and the other lists loans whose capital and
    ''' interest balances are both zero. Each function clears ds, reloads its layout with
    ''' ReadXml(direccion), runs a SQL query filtered by company and by the caller's condiciones
    ''' text, and copies each reader row into the Detalle table. Amounts are either shown as stored
    ''' or converted to the chosen currency, then rounded to canDecimales. A single Cabecera row
    ''' then records the title, company and filter ranges. Both functions reuse the class-level sql,
    ''' cmd, dr, row and sqlc, so calls must not overlap.
    ''' </summary>
    Public Function infInteresesDevengadosCliente(ByVal desdeCliente As String, ByVal hastaCliente As String, _
                 ByVal desdeFecha As String, ByVal hastaFecha As String, _
                 ByVal codMoneda As Long, ByVal desMoneda As String, _
                 ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                 ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        ' Keeps installments where principal or interest is still owed. ORDENCLIENTE left-pads the
        ' client number with zeros to ten characters, so '123' becomes '0000000123' and sorts
        ' numerically. condiciones is pasted in as raw SQL after the company test and just before
        ' ORDER BY, so it must be empty or a clause that fits there, such as one starting with
        ' AND.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(CL.NUMCLIENTE)))+LTRIM(RTRIM(CL.NUMCLIENTE)) AS ORDENCLIENTE, " & _
              " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " (RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
              " P.NUMPRESTAMO, CONVERT(VARCHAR(10),PD.NUMCUOTA) + '/'+  CONVERT(VARCHAR(9),SO.CUOTAS) AS NROCUOTA, " & _
              " CONVERT(DATETIME,PD.FECHAVCTO) AS ORDENFECHAVCTO, " & _
              " CONVERT(VARCHAR(10),PD.FECHAVCTO,103) AS FECHAVCTO, " & _
              " PD.SALDOAMORTI  AS SALDOAMORTI, " & _
              " PD.SALDOINTERES  AS SALDOINTERES, " & _
              " PD.SALDOCUOTA  AS SALDOCUOTA, " & _
              " (PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
              " (PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, " & _
              " (PD.SALDOCUOTA * P.COTIZACION1)  AS SALDOCUOTAINFORME, " & _
              " P.CODMONEDA AS CODMONEDA " & _
              " FROM PRESTAMOCABECERA P INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & _
              " INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & _
              " WHERE (PD.SALDOAMORTI > 0 OR PD.SALDOINTERES > 0) AND P.ELIMINADO = 0 " & _
              " AND P.CODEMPRESA = " & empCodigo & "  " & condiciones & _
              "  ORDER BY "
        ' With tipo 1 the padded number orders clients numerically; otherwise NUMCLIENTE sorts as
        ' text, so '45' comes after '123'.
        If tipo = 1 Then
            sql = sql & " ORDENCLIENTE, P.NUMPRESTAMO "
        Else
            sql = sql & " NUMCLIENTE, P.NUMPRESTAMO "
        End If

        Try
            ' ds.Clear above removed the old rows. ReadXml has to run before the loop because the
            ' code below expects the Detalle and Cabecera tables to exist in ds.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo4") = dr("NUMCLIENTE")
                row.Item("Campo7") = dr("CLIENTE")
                row.Item("Campo1") = dr("NUMPRESTAMO")
                row.Item("Campo2") = dr("FECHAVCTO")
                row.Item("Campo5") = dr("NROCUOTA")
                ' Amounts already in the requested currency are used as stored. Other amounts are
                ' first multiplied by the loan's COTIZACION1 in SQL and then divided by the
                ' requested cotizacion. For example, 100 at COTIZACION1 40 becomes 4000, which
                ' shows as 200 at a cotizacion of 20.
                If codMoneda = dr("CODMONEDA") Then
                    row.Item("Numero1") = Math.Round(dr("SALDOAMORTI"), canDecimales)
                    row.Item("Numero2") = Math.Round(dr("SALDOINTERES"), canDecimales)
                    ' The total adds the two rounded parts, so it always equals the sum of the
                    ' printed principal and interest columns.
                    row.Item("Numero4") = Math.Round(dr("SALDOAMORTI"), canDecimales) + Math.Round(dr("SALDOINTERES"), canDecimales)
                Else
                    row.Item("Numero1") = Math.Round((dr("SALDOAMORTIINFORME") / cotizacion), canDecimales)
                    row.Item("Numero2") = Math.Round((dr("SALDOINTERESINFORME") / cotizacion), canDecimales)
                    row.Item("Numero4") = Math.Round((dr("SALDOAMORTIINFORME") / cotizacion), canDecimales) + Math.Round((dr("SALDOINTERESINFORME") / cotizacion), canDecimales)
                End If
                ' Passes the decimal count to the report with each detail row.
                row.Item("Numero12") = canDecimales
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' The header row is added only after every detail row has been read, so an error
            ' inside the loop leaves it out.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = CStr(empDescripcion)
            row.Item("Campo2") = CStr(desdeCliente)
            row.Item("Campo3") = CStr(hastaCliente)
            row.Item("Campo4") = CStr(desdeFecha)
            row.Item("Campo5") = CStr(hastaFecha)
            row.Item("Campo6") = CStr(desMoneda)
            ds.Tables("Cabecera").Rows.Add(row)
        Catch exc As Exception
            ' Errors are shown to the user and not rethrown, so the caller still receives ds,
            ' possibly with only part of the rows.
            MsgBox(exc.ToString)
        Finally
            ' Runs whether or not the query failed, so the connection used above is handed to
            ' ser.Cerrar on every path.
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    Public Function infRangoPrestamosPersonalesCancelados(ByVal desdeCliente As String, ByVal hastaCliente As String, _
                                              ByVal desdeVencimiento As String, ByVal hastaVencimiento As String, _
                                              ByVal desdeCancelacion As String, ByVal hastaCancelacion As String, _
                                              ByVal codMoneda As Long, ByVal desMoneda As String, _
                                              ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                                              ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        ' A loan is listed only when both its capital and interest balances are zero. Every
        ' selected column is an aggregate, so the query returns one row per group of any GROUP BY
        ' that condiciones adds, or a single row if it adds none. FECHAVENCIMIENTO takes the
        ' latest installment due date. ISNULL turns a missing IMPORTECUOTA into 0, so Math.Round
        ' below always receives a number.
        sql = " SELECT " & vbCrLf & _
              " REPLICATE('0',10-LEN(RTRIM(MAX(CL.NUMCLIENTE))))+ LTRIM(RTRIM(MAX(CL.NUMCLIENTE))) AS ORDENCLIENTE, " & vbCrLf & _
              " MAX(P.CODCLIENTE) AS CODCLIENTE, MAX(RTRIM(CL.NUMCLIENTE)) AS NUMCLIENTE, " & vbCrLf & _
              " MAX(LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(NOMBRE))) AS CLIENTE, " & vbCrLf & _
              " MAX(SO.CUOTAS) AS CANTIDADCUOTA, MAX(P.CODMONEDA) AS CODMONEDA, " & vbCrLf & _
              " MAX(CONVERT(VARCHAR(10),P.FECHAENTREGA,103)) AS FECHAENTREGA, " & vbCrLf & _
              " MAX(P.NUMPRESTAMO) AS NUMPRESTAMO, MAX(SO.NUMSOLICITUD) AS NUMSOLICITUD, " & vbCrLf & _
              " MAX(P.CAPITAL) AS CAPITAL, " & vbCrLf & _
              " MAX(P.INTERES) AS INTERES, " & vbCrLf & _
              " --MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " & vbCrLf & _
              " ISNULL(MAX(P.IMPORTECUOTA),0) AS IMPORTECUOTA, " & vbCrLf & _
              " MAX(P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " & vbCrLf & _
              " MAX(P.INTERES * P.COTIZACION1) AS INTERESINFORME, " & vbCrLf & _
              " --MAX(P.IMPORTECUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME, " & vbCrLf & _
              " ISNULL(MAX(P.IMPORTECUOTA * P.COTIZACION1),0) AS IMPORTECUOTAINFORME, " & vbCrLf & _
              " CONVERT(VARCHAR(10), MAX(PD.FECHAVCTO), 103) AS FECHAVENCIMIENTO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), MAX(P.ULTIMOPAGO), 103) AS FECHAULTIMOPAGO " & vbCrLf & _
              " FROM PRESTAMOCABECERA P " & vbCrLf & _
              " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " INNER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & vbCrLf & _
              " WHERE P.SALDOCAPITAL = 0 " & vbCrLf & _
              " AND P.SALDOINTERES = 0 " & vbCrLf & _
              " AND P.ELIMINADO = 0 " & vbCrLf & _
              " AND P.CODEMPRESA =  " & empCodigo & " " & vbCrLf & " " & condiciones & " "
        ' Uses the same ordering choice as the first report: the padded number gives numeric order
        ' with tipo 1, and raw text order applies otherwise.
        If tipo = 1 Then
            sql = sql & " ORDER BY ORDENCLIENTE"
        Else
            sql = sql & " ORDER BY NUMCLIENTE"
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo4") = dr("NUMCLIENTE")
                row.Item("Campo7") = dr("CLIENTE")
                row.Item("Campo5") = dr("FECHAVENCIMIENTO")
                row.Item("Numero4") = dr("CANTIDADCUOTA")
                row.Item("Campo8") = dr("FECHAENTREGA")
                row.Item("Campo2") = dr("NUMPRESTAMO")
                row.Item("Campo3") = dr("NUMSOLICITUD")
                row.Item("Campo6") = dr("FECHAULTIMOPAGO")
                ' Applies the same currency rule as the first report to capital, interest and
                ' installment amount. Numero3 is the sum of the rounded capital and interest, so
                ' it matches the printed columns.
                If dr("CODMONEDA") = codMoneda Then
                    row.Item("Numero1") = Math.Round(dr("CAPITAL"), canDecimales)
                    row.Item("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                    row.Item("Numero3") = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                    row.Item("Numero5") = Math.Round(dr("IMPORTECUOTA"), canDecimales)
                Else
                    row.Item("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero3") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero5") = Math.Round(dr("IMPORTECUOTAINFORME") / cotizacion, canDecimales)
                End If
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' Besides the client and due-date ranges, this header also carries the cancellation
            ' date range in Campo7 and Campo8.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = CStr(empDescripcion)
            row.Item("Campo2") = CStr(desdeCliente)
            row.Item("Campo3") = CStr(hastaCliente)
            row.Item("Campo4") = CStr(desdeVencimiento)
            row.Item("Campo5") = CStr(hastaVencimiento)
            row.Item("Campo6") = CStr(desMoneda)
            row.Item("Campo7") = CStr(desdeCancelacion)
            row.Item("Campo8") = CStr(hastaCancelacion)
            ds.Tables("Cabecera").Rows.Add(row)
        Catch exc As Exception
            ' As in the first report, the error is only displayed and ds is returned anyway.
            MsgBox(exc.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

#End Region
#End Region

#End Region
#End Region
End Class
