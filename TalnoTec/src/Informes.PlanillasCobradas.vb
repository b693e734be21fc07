Partial Public Class Informes

    ''' <summary>
    ''' Builds one report row per loan from paid installments matched to non-discount collection
    ''' lines, then adds one header row. Amounts come out in the loan's own currency when it equals
    ''' codMoneda, or are converted through the loan's COTIZACION1 and then divided by cotizacion.
    ''' condiciones is appended after the company filter and orden after ORDER BY, both verbatim, so
    ''' orden must hold a valid sort list.
    ''' </summary>
    Public Function infRangoPlanillasCobradas(ByVal numasociacion As String, ByVal Asociacion As String, ByVal desdeFechaVenc As String, ByVal hastaFechaVenc As String, _
    ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
    ByVal mes As String, ByVal año As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionesFecha As String, _
    ByVal condicionCuota As String, ByVal orden As String) As System.Data.DataSet

        ' Clears rows from the shared dataset so a previous report's rows don't carry over.
        ' ReadXml below then loads from direccion, and the code expects the tables "Detalle" and
        ' "Cabecera" to exist afterwards.
        ds.Clear()
        ' Header flag set to 1 when no association name is given, otherwise 0.
        Dim tomoRazonSocial As Integer

        sql = ""
        ' The ORDEN* columns left-pad with zeros so text sorts numerically, e.g. NUMASOCIACION
        ' "123" gives REPLICATE('0',7) plus "123", which is "0000000123". Grouping by
        ' P.CODPRESTAMO yields one row per loan, and the MAX wrappers let non-grouped columns be
        ' selected. Each correlated subquery compares FECHAVCTO with condicionCuota, which is
        ' inserted as-is. PAGO* sums the paid installments up to that cutoff. SALDO* sums
        ' installments due after it. SALDOANTERIOR sums unpaid SALDOCUOTA due strictly before it.
        ' CUOTAMES sums COD.CUOTA over only the joined rows that are fully paid and non-discount.
        sql = " SELECT REPLICATE('0',10-LEN(MAX(RTRIM(A.NUMASOCIACION))))+ LTRIM(MAX(RTRIM(A.NUMASOCIACION))) AS ORDENASOCIACION, " & vbCrLf & _
        " REPLICATE('0',20-LEN(RTRIM(MAX(SO.NUMSOCIO))))+ LTRIM(RTRIM(MAX(SO.NUMSOCIO))) AS ORDENSOCIO, " & vbCrLf & _
        " REPLICATE('0',20-LEN(MAX(RTRIM(P.ORDENCOMPRANRO))))+ LTRIM(MAX(RTRIM(P.ORDENCOMPRANRO))) AS ORDENCOMPRANRO, " & vbCrLf & _
        " MAX(P.NUMPRESTAMO) AS NUMPRESTAMO, MAX(S.NUMSOLICITUD) AS NUMSOLICITUD, " & vbCrLf & _
        " RTRIM(MAX(P.ORDENCOMPRANRO)) AS ORDENCOMPRA, MAX(P.PLAZO) AS CANTIDADCUOTA,  CONVERT(VARCHAR(10),MAX(P.FECHAENTREGA),103) AS FECHAENTREGA, MAX(P.CODMONEDA) AS CODMONEDA, " & vbCrLf & _
        " MAX(P.CAPITAL) AS CAPITAL, " & vbCrLf & _
        " MAX(P.INTERES) AS INTERES, " & vbCrLf & _
        " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA,  (MAX(P.CAPITAL) * MAX(P.COTIZACION1)) AS CAPITALINFORME, " & vbCrLf & _
        " (MAX(P.INTERES) * MAX(P.COTIZACION1)) AS INTERESINFORME, " & vbCrLf & _
        " (MAX(P.IMPORTECUOTA) * MAX(P.COTIZACION1)) AS IMPORTECUOTAINFORME, " & vbCrLf & _
        " MAX(P.CODASOCIACION) AS CODASOCIACION, " & vbCrLf & _
        " RTRIM(MAX(A.NUMASOCIACION)) AS NUMASOCIACION, " & vbCrLf & _
        " RTRIM(MAX(A.DESCRIPCION)) AS DESASOCIACION, " & vbCrLf & _
        " MAX(P.CODSOCIO) AS CODSOCIO, RTRIM(MAX(SO.NUMSOCIO)) AS NUMSOCIO, " & vbCrLf & _
        " RTRIM(MAX(SO.APELLIDO)) + ', ' + RTRIM(MAX(SO.NOMBRE))AS SOCIO, " & vbCrLf & _
        " RTRIM(MAX(SO.CODIGO)) AS CODIGO, " & vbCrLf & _
        " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOAMORTI = 0  AND D.FECHAVCTO <= " & condicionCuota & "),0) AS PAGOAMORTI, " & vbCrLf & _
        " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOINTERES = 0  AND D.FECHAVCTO <= " & condicionCuota & "),0) AS PAGOINTERES, " & vbCrLf & _
        " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.FECHAVCTO > " & condicionCuota & "),0) AS SALDOAMORTI, " & vbCrLf & _
        " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.FECHAVCTO > " & condicionCuota & "),0) AS SALDOINTERES, " & vbCrLf & _
        " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOAMORTI = 0 AND D.FECHAVCTO <= " & condicionCuota & "),0) * MAX(P.COTIZACION1) AS PAGOAMORTIINFORME, " & vbCrLf & _
        " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOINTERES = 0 AND D.FECHAVCTO <= " & condicionCuota & " ),0) * MAX(P.COTIZACION1) AS PAGOINTERESINFORME, " & vbCrLf & _
        " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  AND D.FECHAVCTO > " & condicionCuota & "),0) * MAX(P.COTIZACION1) AS SALDOAMORTIINFORME, " & vbCrLf & _
        " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.FECHAVCTO > " & condicionCuota & " ),0) * MAX(P.COTIZACION1) AS SALDOINTERESINFORME, " & vbCrLf & _
        " ISNULL((SELECT SUM(D.SALDOCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  AND D.SALDOCUOTA > 0 AND D.FECHAVCTO < " & condicionCuota & " ),0) AS SALDOANTERIOR,  " & vbCrLf & _
        " ISNULL((SELECT SUM(D.SALDOCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOCUOTA > 0 AND  D.FECHAVCTO < " & condicionCuota & " ),0) * MAX(P.COTIZACION1) AS SALDOANTERIORINFORME,  " & vbCrLf & _
        " ISNULL((SELECT  COUNT(D.NUMCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOAMORTI = 0 AND D.SALDOINTERES = 0 AND D.FECHAVCTO <= " & condicionCuota & " ),0)AS NROCUOTA, " & vbCrLf & _
        " (SELECT CONVERT(VARCHAR(10), MAX(D.FECHAVCTO), 103) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO) AS FECHAVENCIMIENTO, " & vbCrLf & _
        " ISNULL((SELECT CC.BONIPORCEN FROM ASOCIACIONCONTRATO CC " & vbCrLf & _
        " WHERE CC.CODCONTRATO =  (SELECT SP.CODCONTRATO FROM ASOCIACIONSOLICITUDPRESTAMO SP WHERE SP.CODSOLICITUD = MAX(P.CODSOLICITUD))),0) AS BONIPORCEN, " & vbCrLf & _
        " SUM(COD.CUOTA)  AS CUOTAMES, " & vbCrLf & _
        " SUM(COD.CUOTA * P.COTIZACION1)  AS CUOTAMESINFORME " & vbCrLf & _
        " FROM ASOCIACIONPRESTAMODET PD " & vbCrLf & _
        " INNER JOIN ASOCIACIONPRESTAMOCAB P  ON P.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
        " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & vbCrLf & _
        " INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & vbCrLf & _
        " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & vbCrLf & _
        " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & vbCrLf & _
        " INNER JOIN ASOCIACIONCOBROCAB CO ON CO.CODASOCIACION = P.CODASOCIACION " & vbCrLf & _
        " INNER JOIN ASOCIACIONCOBRODET  COD ON CO.CODCOBRO = COD.CODCOBRO AND COD.CODPRESTAMO = PD.CODPRESTAMO  AND COD.NUMCUOTA = PD.NUMCUOTA " & vbCrLf & _
        " WHERE  PD.SALDOAMORTI = 0 AND PD.SALDOINTERES = 0 AND  P.ELIMINADO = 0 AND CO.ELIMINADO = 0 AND P.CODEMPRESA =  " & empCodigo & " " & condiciones & " " & vbCrLf & _
        " AND COD.DESCUENTO = 0 " & vbCrLf & _
        " GROUP BY P.CODPRESTAMO " & vbCrLf & _
        " ORDER BY " & orden

        ' The connection is opened inside the Try so the Finally block closes it even if the query
        ' fails.
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql

            ' Each reader record is one loan and becomes one "Detalle" row.
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow

                ' FECHAVENCIMIENTO is the loan's latest due date over all its installments,
                ' formatted dd/mm/yyyy by style 103.
                row.Item("Campo2") = dr.Item("FECHAVENCIMIENTO")
                row.Item("Campo4") = dr.Item("SOCIO")
                row.Item("Campo5") = dr.Item("CODIGO")
                row.Item("Campo7") = dr.Item("NUMSOCIO")
                row.Item("Campo8") = dr.Item("NUMASOCIACION")
                row.Item("Campo9") = dr.Item("DESASOCIACION")
                ' Loans already in the requested currency use raw amounts. Others use the *INFORME
                ' columns, which are already multiplied by COTIZACION1, and divide them by
                ' cotizacion.
                If dr.Item("CODMONEDA") = codMoneda Then
                    ' Each part is rounded before adding, e.g. 1000.456 and 200.124 at 2 decimals
                    ' give 1000.46 + 200.12 = 1200.58.
                    row.Item("Numero1") = Math.Round(dr.Item("CAPITAL"), canDecimales) + Math.Round(dr.Item("INTERES"), canDecimales)
                    row.Item("Numero2") = Math.Round(dr.Item("CUOTAMES"), canDecimales)
                    ' Amount paid up to the cutoff, capital plus interest.
                    row.Item("Numero3") = Math.Round(dr.Item("PAGOAMORTI"), canDecimales) + Math.Round(dr.Item("PAGOINTERES"), canDecimales)
                    ' Outstanding amount, made of future capital and interest plus the unpaid
                    ' balance of earlier overdue installments.
                    row.Item("Numero4") = Math.Round(dr.Item("SALDOAMORTI"), canDecimales) + Math.Round(dr.Item("SALDOINTERES"), canDecimales) + Math.Round(dr.Item("SALDOANTERIOR"), canDecimales)
                Else
                    ' Example: CAPITAL 100 with COTIZACION1 50 gives CAPITALINFORME 5000. With
                    ' cotizacion 25 this becomes 5000 / 25 = 200.
                    row.Item("Numero1") = Math.Round(dr.Item("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero2") = Math.Round(dr.Item("CUOTAMESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero3") = Math.Round(dr.Item("PAGOAMORTIINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("PAGOINTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("SALDOAMORTIINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("SALDOINTERESINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("SALDOANTERIORINFORME") / cotizacion, canDecimales)
                End If
                ' Bonus percentage from the contract linked through the loan's request, or 0 when
                ' none is found.
                row.Item("Numero5") = dr.Item("BONIPORCEN")
                row.Item("Numero6") = dr.Item("NUMSOLICITUD")
                row.Item("Numero7") = dr.Item("CANTIDADCUOTA")
                row.Item("Campo12") = dr.Item("ORDENCOMPRA")
                ' Count of installments with both capital and interest balances at zero and a due
                ' date up to the cutoff.
                row.Item("Numero9") = dr.Item("NROCUOTA")
                ' The decimal count is stored on every row, presumably so the report can format
                ' amounts to match the rounding above.
                row.Item("Numero12") = canDecimales
                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' An empty association name marks the report as covering no single association.
            If Asociacion = "" Then
                tomoRazonSocial = 1
            Else
                tomoRazonSocial = 0
            End If
            ' Exactly one header row is added, after all detail rows.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Numero3") = tomoRazonSocial
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = Asociacion
            row.Item("Campo3") = numasociacion
            row.Item("Campo4") = desdeFechaVenc
            row.Item("Campo5") = hastaFechaVenc
            row.Item("Campo6") = desMoneda
            ' Period label, month and year separated by a space.
            row.Item("Campo7") = mes & " " & año
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' Errors are only shown in a message box. Execution continues to return ds, which may
            ' hold only part of the rows.
            MsgBox(ex.ToString)
        Finally
            ' Runs on both success and failure.
            ser.Cerrar(sqlc)
        End Try
        ' The same shared dataset instance is returned, so a later call clears these rows.
        Return ds

    End Function

End Class
