Imports System.Data.SqlClient

Partial Public Class Informes

    Public Function infResumenCancelacionAnticipadaAso(ByVal desdeAso As String, ByVal hastaAso As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT  CONVERT(VARCHAR(10), MAX(C.FECGRA), 103) AS FECHA, " & vbCrLf & _
" CAST(MAX(C.FECGRA) AS DATETIME) AS ORDENFECHA, " & vbCrLf & _
" CONVERT(VARCHAR(10), MAX(C.FECCOMPROBANTE), 103) AS FECHALIQUIDACION, " & vbCrLf & _
" ISNULL(CONVERT(VARCHAR(10), MAX(C.FECHAPROCESO), 103),'') AS FECHAPROCESO, " & vbCrLf & _
" MAX(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, MAX(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbCrLf & _
" MAX(C.CODASOCIACION) AS CODASOCIACION, " & vbCrLf & _
" REPLICATE('0',10-LEN(RTRIM(MAX(A.NUMASOCIACION))))+LTRIM(RTRIM(MAX(A.NUMASOCIACION))) AS ORDENASOCIACION, " & vbCrLf & _
" MAX(RTRIM(A.NUMASOCIACION)) AS NUMASOCIACION, " & vbCrLf & _
" MAX(RTRIM(A.DESCRIPCION)) AS DESASOCIACION, " & vbCrLf & _
" MAX(S.CODSOCIO) AS CODSOCIO, " & vbCrLf & _
" MAX(RTRIM(S.NUMSOCIO)) AS NUMSOCIO, " & vbCrLf & _
" MAX(RTRIM(S.APELLIDO)) + ', ' + MAX(RTRIM(S.NOMBRE))AS SOCIO, " & vbCrLf & _
" MAX(RTRIM(P.NUMPRESTAMO)) AS NUMPRESTAMO, MAX(P.FECHAENTREGA) AS FECHAENTREGA, MAX(P.ORDENCOMPRANRO)  AS ORDENCOMPRANRO, " & vbCrLf & _
" MAX(P.CAPITAL) + MAX(P.INTERES) AS IMPORTEOC, " & vbCrLf & _
" MAX(P.CAPITAL * P.COTIZACION1) + MAX(P.INTERES * P.COTIZACION1) AS IMPORTEOCINFORME, " & vbCrLf & _
" MAX(P.CAPITAL) AS IMPORTERECIBO, " & vbCrLf & _
" MAX(P.CAPITAL * P.COTIZACION1) AS IMPORTERECIBOINFORME, " & vbCrLf & _
" MAX(C.TOTALIMPORTE) AS TOTALIMPORTE, " & vbCrLf & _
" MAX(C.TOTALIMPORTE * C.COTIZACION1) AS TOTALIMPORTEINFORME, " & vbCrLf & _
" MAX(C.IMPORTENETO) AS IMPORTENETO, " & vbCrLf & _
" MAX(C.IMPORTENETO * C.COTIZACION1) AS IMPORTENETOINFORME, " & vbCrLf & _
" MAX(C.CAPITAL) AS SALDOCAPITAL, MAX(C.INTERES) AS SALDOINTERES,  " & vbCrLf & _
" MAX(C.CAPITAL * C.COTIZACION1) AS SALDOCAPITALINFORME, " & vbCrLf & _
" MAX(C.INTERES * C.COTIZACION1) AS SALDOINTERESINFORME, " & vbCrLf & _
" MAX(C.DESCUENTO) AS DESCUENTO, " & vbCrLf & _
" MAX(C.DESCUENTO * C.COTIZACION1) AS DESCUENTOINFORME, " & vbCrLf & _
" MAX(C.GASTOS) AS GASTOS, MAX(C.INTERESDEVUELTO) AS INTERESDEVENGADO, " & vbCrLf & _
" MAX(C.GASTOS * C.COTIZACION1) AS GASTOSINFORME, " & vbCrLf & _
" MAX(C.INTERESDEVUELTO * C.COTIZACION1) AS INTERESDEVENGADOINFORME, " & vbCrLf & _
" MAX(P.PORINTERES) AS INTERESMENSUAL, " & vbCrLf & _
" CONVERT(VARCHAR(10),MAX(P.ULTIMOPAGO),103) AS FECHAULTIMOPAGO, " & vbCrLf & _
" MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " & vbCrLf & _
" MAX(P.IMPORTECUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME, " & vbCrLf & _
" (SELECT AMORTIZACION  FROM ASOCIACIONPRESTAMODET WHERE NUMCUOTA = 1 AND CODPRESTAMO = MAX(D.CODPRESTAMO))  AS AMORTIZACION, " & vbCrLf & _
" (SELECT INTERES FROM ASOCIACIONPRESTAMODET WHERE NUMCUOTA = 1 AND CODPRESTAMO = MAX(D.CODPRESTAMO)) AS INTERES, " & vbCrLf & _
" (SELECT AMORTIZACION  FROM ASOCIACIONPRESTAMODET WHERE NUMCUOTA = 1 AND CODPRESTAMO = MAX(D.CODPRESTAMO)) * MAX(P.COTIZACION1) AS AMORTIZACIONINFORME, " & vbCrLf & _
" (SELECT INTERES FROM ASOCIACIONPRESTAMODET WHERE NUMCUOTA = 1 AND CODPRESTAMO = MAX(D.CODPRESTAMO))  * MAX(P.COTIZACION1) AS INTERESINFORME, " & vbCrLf & _
" MAX(C.CODMONEDA) AS CODMONEDA " & vbCrLf & _
" FROM ASOCIACIONCOBROCAB C " & vbCrLf & _
" INNER JOIN ASOCIACIONCOBRODET D ON C.CODCOBRO = D.CODCOBRO " & vbCrLf & _
" INNER JOIN ASOCIACIONPRESTAMOCAB P ON D.CODPRESTAMO = P.CODPRESTAMO " & vbCrLf & _
" INNER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO " & vbCrLf & _
" INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " & vbCrLf & _
" INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
" INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " & vbCrLf & _
" INNER JOIN SUCURSAL SU ON C.CODSUCURSAL = SU.CODSUCURSAL " & vbCrLf & _
" WHERE C.DESCUENTO > 0 AND C.ELIMINADO = 0  AND C.CODEMPRESA = " & empCodigo & " " & condiciones & " " & vbCrLf & _
" GROUP BY C.CODCOBRO " & vbCrLf & _
" ORDER BY "
        If tipo = 1 Then
            sql += " ORDENASOCIACION, ORDENFECHA, SOCIO "
        Else
            sql += " NUMASOCIACION, ORDENFECHA, SOCIO "
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read()
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo2") = dr.Item("NUMASOCIACION")
                row.Item("Campo9") = dr.Item("DESASOCIACION")
                row.Item("Campo3") = dr.Item("FECHA")
                row.Item("Campo4") = dr.Item("FECHALIQUIDACION")
                row.Item("Campo5") = dr.Item("ORDENCOMPRANRO")
                row.Item("Campo6") = dr.Item("SOCIO")
                row.Item("Campo7") = dr.Item("FECHAULTIMOPAGO")
                row.Item("Campo8") = dr.Item("NUMTIPOCOMPRO")
                row.Item("Numero1") = dr.Item("NUMCOMPROBANTE")
                If dr.Item("CODMONEDA") = codMoneda Then
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEOC"), canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("SALDOCAPITAL"), canDecimales)
                    row.Item("Numero7") = Math.Round(dr.Item("SALDOINTERES"), canDecimales)
                    row.Item("Numero8") = Math.Round(dr.Item("INTERESDEVENGADO"), canDecimales)
                    row.Item("Numero9") = Math.Round(dr.Item("DESCUENTO"), canDecimales)
                    row.Item("Numero10") = Math.Round(dr.Item("GASTOS"), canDecimales)
                    row.Item("Numero11") = Math.Round(dr.Item("GASTOS"), canDecimales) + Math.Round(dr.Item("SALDOCAPITAL"), canDecimales) + Math.Round(dr.Item("INTERESDEVENGADO"), canDecimales)
                Else
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEOCINFORME") / cotizacion, canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("SALDOCAPITALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero7") = Math.Round(dr.Item("SALDOINTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero8") = Math.Round(dr.Item("INTERESDEVENGADOINFORME") / cotizacion, canDecimales)
                    row.Item("Numero9") = Math.Round(dr.Item("DESCUENTOINFORME") / cotizacion, canDecimales)
                    row.Item("Numero10") = Math.Round(dr.Item("GASTOSINFORME") / cotizacion, canDecimales)
                    row.Item("Numero11") = Math.Round(dr.Item("GASTOSINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("SALDOCAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("INTERESDEVENGADOINFORME") / cotizacion, canDecimales)
                End If
                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo4") = desdeAso
            row.Item("Campo5") = hastaAso
            row.Item("Campo7") = desdeFecha
            row.Item("Campo8") = hastaFecha
            row.Item("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function


End Class
