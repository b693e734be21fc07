Imports System.Data.SqlClient

Partial Public Class Informes

    Public Function infRangoExtractoCuentaClienteDetallado(ByVal desdeCliente As String, _
                                     ByVal hastaCliente As String, _
                                     ByVal desdeFecha As String, _
                                     ByVal hastaFecha As String, _
                                     ByVal codMoneda As Long, _
                                     ByVal desMoneda As String, _
                                     ByVal cotizacion As Decimal, _
                                     ByVal canDecimales As Integer, _
                                     ByVal titulo As Byte, _
                                     ByVal condiciones As String, _
                                     ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = " SELECT 1 AS ORDEN, CL.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
              " RTRIM(CL.DIRECCION) AS DIRECCION, RTRIM(CL.TELEFONO) AS TELEFONO, " & _
              " RTRIM(S.NUMSOLICITUD) AS SOLICITUD, RTRIM(P.NUMPRESTAMO) AS PRESTAMO, " & _
              " S.CUOTAS AS PLAZO, CONVERT(VARCHAR, P.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
              " CAST(P.FECHAENTREGA AS DATETIME) AS FECHAENTREGAORDEN, " & _
              " CONVERT(VARCHAR(10), P.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, " & _
              " P.CODMONEDA, P.COTIZACION1 AS COTIZACION1, P.PORINTERES AS PORINTERES, " & _
              " P.CAPITAL, (P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " & _
              " P.INTERES, (P.INTERES * P.COTIZACION1) AS INTERESINFORME, " & _
              " (P.CAPITAL + P.INTERES) AS TOTALPRESTAMO, " & _
              " ((P.CAPITAL + P.INTERES) * P.COTIZACION1) AS TOTALPRESTAMOINFORME, " & _
              " P.SALDOCAPITAL AS SALDOCAPITALPRESTAMO, (P.SALDOCAPITAL * P.COTIZACION1) AS SALDOCAPITALPRESTAMOINFORME, " & _
              " P.SALDOINTERES AS SALDOINTERESPRESTAMO, (P.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESPRESTAMOINFORME, " & _
              " (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDOPRESTAMO, ((P.SALDOCAPITAL + P.SALDOINTERES) * P.COTIZACION1) AS SALDOPRESTAMOINFORME, " & _
              " P.IMPORTECUOTA, (P.IMPORTECUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME, " & _
              " PD.NUMCUOTA AS CUOTA, CONVERT(VARCHAR(10),PD.FECHAVCTO,103) AS FECHAVCTO, " & _
              " PD.AMORTIZACION, (PD.AMORTIZACION * P.COTIZACION1) AS AMORTIZACIONINFORME, " & _
              " PD.SALDOAMORTI, (PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
              " PD.INTERES AS INTERESCUOTA, (PD.INTERES * P.COTIZACION1) AS INTERESCUOTAINFORME, " & _
              " PD.SALDOINTERES, (PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, " & _
              " '' AS COMPROBANTE, '' AS INGRESO, '' AS FECHAINGRESO, " & _
              " '' AS FECHAINGRESOORDEN, " & _
              " 0 AS PAGOAMORTIZACION, " & _
              " 0 AS PAGOAMORTIZACIONINFORME, " & _
              " 0 AS PAGOINTERES, " & _
              " 0 AS PAGOINTERESINFORME, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA " & _
              " FROM PRESTAMOCLIENTE CL INNER JOIN PRESTAMOSOLICITUD S ON CL.CODCLIENTE = S.CODCLIENTE " & _
              " INNER JOIN PRESTAMOCABECERA P ON S.CODSOLICITUD = P.CODSOLICITUD " & _
              " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & _
              " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
                " WHERE P.ELIMINADO = 0 " & _
                  " AND PD.ELIMINADO = 0 " & _
                  " AND CL.CODEMPRESA = " & empCodigo & "  " & condiciones & _
                  " " & _
              " UNION ALL " & _
              " SELECT 2 AS ORDEN, CL.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
              " RTRIM(CL.DIRECCION) AS DIRECCION, RTRIM(CL.TELEFONO) AS TELEFONO, " & _
              " RTRIM(S.NUMSOLICITUD) AS SOLICITUD, RTRIM(P.NUMPRESTAMO) AS PRESTAMO, " & _
              " S.CUOTAS AS PLAZO, CONVERT(VARCHAR, P.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
              " CAST(P.FECHAENTREGA AS DATETIME) AS FECHAENTREGAORDEN, " & _
              " CONVERT(VARCHAR(10), P.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, " & _
              " P.CODMONEDA, P.COTIZACION1 AS COTIZACION1, P.PORINTERES AS PORINTERES, " & _
              " P.CAPITAL, (P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " & _
              " P.INTERES, (P.INTERES * P.COTIZACION1) AS INTERESINFORME, " & _
              " (P.CAPITAL + P.INTERES) AS TOTALPRESTAMO, ((P.CAPITAL + P.INTERES) * P.COTIZACION1) AS SALDOPRESTAMOINFORME, " & _
              " P.SALDOCAPITAL AS SALDOCAPITALPRESTAMO, (P.SALDOCAPITAL * P.COTIZACION1) AS SALDOCAPITALPRESTAMOINFORME, " & _
              " P.SALDOINTERES AS SALDOINTERESPRESTAMO, (P.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESPRESTAMOINFORME, " & _
              " (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDOPRESTAMO, ((P.SALDOCAPITAL + P.SALDOINTERES) * P.COTIZACION1) AS SALDOPRESTAMOINFORME, " & _
              " P.IMPORTECUOTA, (P.IMPORTECUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME, " & _
              " PD.NUMCUOTA AS CUOTA, CONVERT(VARCHAR(10),PD.FECHAVCTO,103) AS FECHAVCTO, " & _
              " PD.AMORTIZACION, (PD.AMORTIZACION * P.COTIZACION1) AS AMORTIZACIONINFORME, " & _
              " PD.SALDOAMORTI, (PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
              " PD.INTERES AS INTERESCUOTA, (PD.INTERES * P.COTIZACION1) AS INTERESCUOTAINFORME, " & _
              " PD.SALDOINTERES, (PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, " & _
              " ISNULL(RTRIM(T.NUMTIPOCOMPRO), '') AS COMPROBANTE, ISNULL(RTRIM(I.NUMINGRESO), '') AS INGRESO, " & _
              " CONVERT(VARCHAR(10), I.FECHAINGRESO, 103) AS FECHAINGRESO, CAST(I.FECHAINGRESO AS DATETIME) AS FECHAINGRESOORDEN, " & _
              " ISNULL(PC.AMORTIZACION, 0) AS PAGOAMORTIZACION, " & _
              " ISNULL((PC.AMORTIZACION * P.COTIZACION1), 0) AS PAGOAMORTIZACIONINFORME, " & _
              " ISNULL(PC.INTERES, 0) AS PAGOINTERES, " & _
              " ISNULL((PC.INTERES * P.COTIZACION1), 0) AS PAGOINTERESINFORME, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA " & _
              " FROM PRESTAMOCLIENTE CL INNER JOIN PRESTAMOSOLICITUD S ON CL.CODCLIENTE = S.CODCLIENTE " & _
              " INNER JOIN PRESTAMOCABECERA P ON S.CODSOLICITUD = P.CODSOLICITUD " & _
              " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & _
              " INNER JOIN PRESTAMOCOBRO PC ON PD.CODPRESTAMO = PC.CODPRESTAMO AND PD.NUMCUOTA = PC.NUMCUOTA " & _
              " INNER JOIN PRESTAMOCAJAINGRESOCAB I ON PC.CODINGRESO = I.CODINGRESO " & _
              " INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
              " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
              " WHERE P.ELIMINADO = 0 " & _
              "   AND PD.ELIMINADO = 0 " & _
              "   AND CL.CODEMPRESA = " & empCodigo & "  " & condiciones & " " & _
              " AND I.ELIMINADO = 0 " & _
              " UNION ALL " & _
              " SELECT 2 AS ORDEN, CL.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
              " RTRIM(CL.DIRECCION) AS DIRECCION, RTRIM(CL.TELEFONO) AS TELEFONO, " & _
              " RTRIM(S.NUMSOLICITUD) AS SOLICITUD, RTRIM(P.NUMPRESTAMO) AS PRESTAMO, " & _
              " S.CUOTAS AS PLAZO, CONVERT(VARCHAR, P.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
              " CAST(P.FECHAENTREGA AS DATETIME) AS FECHAENTREGAORDEN, " & _
              " CONVERT(VARCHAR(10), P.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, " & _
              " P.CODMONEDA, P.COTIZACION1 AS COTIZACION1, P.PORINTERES AS PORINTERES, " & _
              " P.CAPITAL, (P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " & _
              " P.INTERES, (P.INTERES * P.COTIZACION1) AS INTERESINFORME, " & _
              " (P.CAPITAL + P.INTERES) AS TOTALPRESTAMO, ((P.CAPITAL + P.INTERES) * P.COTIZACION1) AS SALDOPRESTAMOINFORME, " & _
              " P.SALDOCAPITAL AS SALDOCAPITALPRESTAMO, (P.SALDOCAPITAL * P.COTIZACION1) AS SALDOCAPITALPRESTAMOINFORME, " & _
              " P.SALDOINTERES AS SALDOINTERESPRESTAMO, (P.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESPRESTAMOINFORME, " & _
              " (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDOPRESTAMO, ((P.SALDOCAPITAL + P.SALDOINTERES) * P.COTIZACION1) AS SALDOPRESTAMOINFORME, " & _
              " P.IMPORTECUOTA, (P.IMPORTECUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME, " & _
              " PD.NUMCUOTA AS CUOTA, CONVERT(VARCHAR(10),PD.FECHAVCTO,103) AS FECHAVCTO, " & _
              " PD.AMORTIZACION, (PD.AMORTIZACION * P.COTIZACION1) AS AMORTIZACIONINFORME, " & _
              " PD.SALDOAMORTI, (PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
              " PD.INTERES AS INTERESCUOTA, (PD.INTERES * P.COTIZACION1) AS INTERESCUOTAINFORME, " & _
              " PD.SALDOINTERES, (PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, " & _
              " ISNULL(RTRIM(T.NUMTIPOCOMPRO), '') AS COMPROBANTE, ISNULL(RTRIM(I.NUMEROCANCELACION), '') AS INGRESO, " & _
              " CONVERT(VARCHAR(10), I.FECHACANCELACION, 103) AS FECHAINGRESO, " & _
              " CAST(I.FECHACANCELACION AS DATETIME) AS FECHAINGRESOORDEN, " & _
              " ISNULL(PC.AMORTIZACION, 0) AS PAGOAMORTIZACION, " & _
              " ISNULL((PC.AMORTIZACION * P.COTIZACION1), 0) AS PAGOAMORTIZACIONINFORME, " & _
              " ISNULL(PC.INTERES, 0) AS PAGOINTERES, " & _
              " ISNULL((PC.INTERES * P.COTIZACION1), 0) AS PAGOINTERESINFORME, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA " & _
              " FROM PRESTAMOCLIENTE CL INNER JOIN PRESTAMOSOLICITUD S ON CL.CODCLIENTE = S.CODCLIENTE " & _
              " INNER JOIN PRESTAMOCABECERA P ON S.CODSOLICITUD = P.CODSOLICITUD " & _
              " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & _
              " INNER JOIN PRESTAMOCANCELACIONDETALLE PC ON PD.CODPRESTAMO = PC.CODPRESTAMO AND PD.NUMCUOTA = PC.NUMCUOTA " & _
              " INNER JOIN PRESTAMOCANCELACION I ON PC.CODCANCELACION = I.CODCANCELACION " & _
              " INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
              " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
              " WHERE P.ELIMINADO = 0 " & _
              " AND PD.ELIMINADO = 0 " & _
              " AND CL.CODEMPRESA = " & empCodigo & "  " & condiciones & " " & _
              " ORDER BY CLIENTE, FECHAENTREGAORDEN, SOLICITUD, PRESTAMO, CUOTA, ORDEN, FECHAINGRESOORDEN "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow()
                row("Campo1") = dr("NUMCLIENTE")
                row("Campo2") = dr("CLIENTE")
                row("Campo3") = dr("DIRECCION")
                row("Campo4") = dr("TELEFONO")
                row("Campo5") = dr("SOLICITUD")
                row("Campo6") = dr("PRESTAMO")
                row("Campo7") = dr("PLAZO")
                row("Campo8") = dr("FECHAENTREGA")
                row("Campo12") = dr("PRIMERVENCIMIENTO")
                row("Campo13") = dr("NUMMONEDA")
                row("Numero10") = dr("PORINTERES")
                row("Numero30") = dr("ORDEN")
                row("Numero29") = dr("CUOTA")
                If dr("ORDEN") = 1 Then
                    row("Campo9") = dr("CUOTA")
                    row("Campo11") = dr("FECHAVCTO")
                    row("Campo14") = ""
                    row("Campo15") = ""
                Else
                    row("Campo9") = ""
                    row("Campo11") = ""
                    row("Campo14") = dr("COMPROBANTE") & " " & dr("INGRESO")
                    row("Campo15") = dr("FECHAINGRESO")
                End If
                If codMoneda = dr("CODMONEDA") Then 'Si el prestamo es en moneda de emision
                    row("Numero1") = dr("CAPITAL")
                    row("Numero2") = dr("INTERES")
                    row("Numero3") = dr("IMPORTECUOTA")
                    row("Numero4") = dr("AMORTIZACION")
                    row("Numero5") = dr("SALDOAMORTI")
                    row("Numero6") = dr("INTERESCUOTA")
                    row("Numero7") = dr("SALDOINTERES")

                    row("Numero12") = dr("COTIZACION1")
                    row("Numero11") = dr("TOTALPRESTAMO")
                    row("Numero13") = dr("SALDOCAPITALPRESTAMO")
                    row("Numero14") = dr("SALDOINTERESPRESTAMO")
                    row("Numero15") = dr("SALDOPRESTAMO")

                    If dr("ORDEN") = 1 Then
                        row("Numero8") = dr("AMORTIZACION") + dr("INTERESCUOTA")
                        row("Numero9") = 0
                        row("Numero16") = dr("SALDOAMORTI") + dr("SALDOINTERES")
                    Else
                        row("Numero8") = 0
                        row("Numero9") = dr("PAGOAMORTIZACION") + dr("PAGOINTERES")
                        row("Numero16") = 0
                    End If
                Else
                    row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("IMPORTECUOTAINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Math.Round(dr("AMORTIZACIONINFORME") / cotizacion, canDecimales)
                    row("Numero5") = Math.Round(dr("SALDOAMORTIINFORME") / cotizacion, canDecimales)
                    row("Numero6") = Math.Round(dr("INTERESCUOTAINFORME") / cotizacion, canDecimales)
                    row("Numero7") = Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales)
                    row("Numero12") = Math.Round(dr("COTIZACION1"), canDecimales)
                    row("Numero11") = Math.Round(dr("TOTALPRESTAMOINFORME") / cotizacion, canDecimales)
                    row("Numero13") = Math.Round(dr("SALDOCAPITALPRESTAMOINFORME") / cotizacion, canDecimales)
                    row("Numero14") = Math.Round(dr("SALDOINTERESPRESTAMOINFORME") / cotizacion, canDecimales)
                    row("Numero15") = Math.Round(dr("SALDOPRESTAMOINFORME") / cotizacion, canDecimales)
                    If dr("ORDEN") = 1 Then
                        row("Numero8") = Math.Round((dr("AMORTIZACIONINFORME") + dr("INTERESCUOTAINFORME")) / cotizacion, canDecimales)
                        row("Numero9") = 0
                        row("Numero16") = Math.Round((dr("SALDOAMORTIINFORME") + dr("SALDOINTERESINFORME")) / cotizacion, canDecimales)
                    Else
                        row("Numero8") = 0
                        row("Numero9") = Math.Round((dr("PAGOAMORTIZACIONINFORME") + dr("PAGOINTERESINFORME")) / cotizacion, canDecimales)
                        row("Numero16") = 0
                    End If
                End If
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            'Cabeceras
            row = ds.Tables("Cabecera").NewRow()
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo3") = desdeCliente
            row("Campo7") = hastaCliente
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

End Class
