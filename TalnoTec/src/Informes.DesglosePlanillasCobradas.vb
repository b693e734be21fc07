#Region "Imports"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports TxtMoneda
Imports BD
Imports Funcion
#End Region


Partial Public Class Informes

#Region "Declaraciones de Variables "

#End Region

#Region "Declaraciones de propiedades"

    '-Public
    
#End Region





#Region "Rango Desglose de Cuotas Planillas Cobradas"

    Public Function infRangoDesgloseCuotaPlanillaCobradas(ByVal numasociacion As String, ByVal Asociacion As String, ByVal desdeFechaVenc As String, ByVal hastaFechaVenc As String, ByVal desdeCuota As String, ByVal hastaCuota As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal mes As String, ByVal año As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionesFecha As String, ByVal condicionCuota As String, ByVal orden As String) As DataSet
        ds.Clear()

        sql = ""
        sql = _
   " SELECT REPLICATE('0',10-LEN(MAX(RTRIM(A.NUMASOCIACION))))+ LTRIM(MAX(RTRIM(A.NUMASOCIACION))) AS ORDENASOCIACION, " & vbCrLf & _
   " REPLICATE('0',20-LEN(RTRIM(MAX(SO.NUMSOCIO))))+ LTRIM(RTRIM(MAX(SO.NUMSOCIO))) AS ORDENSOCIO, " & vbCrLf & _
   " REPLICATE('0',20-LEN(RTRIM(MAX(P.ORDENCOMPRANRO))))+ LTRIM(RTRIM(MAX(P.ORDENCOMPRANRO))) AS ORDENCOMPRANRO, " & vbCrLf & _
   " MAX(P.NUMPRESTAMO) AS NUMPRESTAMO, MAX(S.NUMSOLICITUD) AS NUMSOLICITUD, " & vbCrLf & _
   " RTRIM(MAX(P.ORDENCOMPRANRO)) AS ORDENCOMPRA, MAX(P.PLAZO) AS CANTIDADCUOTA, " & vbCrLf & _
   " CONVERT(VARCHAR(10),MAX(P.FECHAENTREGA),103) AS FECHAENTREGA, MAX(P.CODMONEDA) AS CODMONEDA, " & vbCrLf & _
   " MAX(P.CAPITAL) AS CAPITAL, " & vbCrLf & _
   " MAX(P.INTERES) AS INTERES, " & vbCrLf & _
   " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " & vbCrLf & _
   " (MAX(P.CAPITAL) * MAX(P.COTIZACION1)) AS CAPITALINFORME, " & vbCrLf & _
   " (MAX(P.INTERES) * MAX(P.COTIZACION1)) AS INTERESINFORME, " & vbCrLf & _
   " (MAX(P.IMPORTECUOTA) * MAX(P.COTIZACION1)) AS IMPORTECUOTAINFORME, " & vbCrLf & _
   " RTRIM(MAX(A.NUMASOCIACION)) AS NUMASOCIACION, " & vbCrLf & _
   " RTRIM(MAX(A.DESCRIPCION)) AS DESASOCIACION, " & vbCrLf & _
   " RTRIM(MAX(SO.NUMSOCIO)) AS NUMSOCIO, " & vbCrLf & _
   " RTRIM(MAX(SO.APELLIDO)) + ', ' + RTRIM(MAX(SO.NOMBRE))AS SOCIO, " & vbCrLf & _
   " RTRIM(MAX(SO.CODIGO)) AS CODIGO, " & vbCrLf & _
   " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOAMORTI = 0 AND D.FECHAVCTO <=   " & condicionCuota & " ),0) AS PAGOAMORTI, " & vbCrLf & _
   " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOINTERES = 0 AND D.FECHAVCTO <=   " & condicionCuota & " ),0)  AS PAGOINTERES, " & vbCrLf & _
   " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  AND D.FECHAVCTO >  " & condicionCuota & "  ),0) AS SALDOAMORTI, " & vbCrLf & _
   " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  AND D.FECHAVCTO >    " & condicionCuota & " ),0) AS SALDOINTERES, " & vbCrLf & _
   " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOAMORTI = 0 AND D.FECHAVCTO <=    " & condicionCuota & " ),0) * MAX(P.COTIZACION1) AS PAGOAMORTIINFORME, " & vbCrLf & _
   " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOINTERES = 0 AND D.FECHAVCTO <=    " & condicionCuota & " ),0) * MAX(P.COTIZACION1) AS PAGOINTERESINFORME, " & vbCrLf & _
   " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.FECHAVCTO >    " & condicionCuota & "  ),0) * MAX(P.COTIZACION1) AS SALDOAMORTIINFORME, " & vbCrLf & _
   " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.FECHAVCTO >    " & condicionCuota & "  ),0) * MAX(P.COTIZACION1) AS SALDOINTERESINFORME, " & vbCrLf & _
   " ISNULL((SELECT SUM(D.SALDOCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  AND D.SALDOCUOTA > 0 AND D.FECHAVCTO < " & condicionCuota & " ),0) AS SALDOANTERIOR,  " & vbCrLf & _
   " ISNULL((SELECT SUM(D.SALDOCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOCUOTA > 0 AND  D.FECHAVCTO < " & condicionCuota & " ),0) * MAX(P.COTIZACION1) AS SALDOANTERIORINFORME,  " & vbCrLf & _
   " ISNULL((SELECT  COUNT(D.NUMCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOCUOTA = 0 AND D.SALDOINTERES = 0 AND D.FECHAVCTO <=  " & condicionCuota & "   ),0) AS NROCUOTA, " & vbCrLf & _
   " (SELECT CONVERT(VARCHAR(10), MAX(D.FECHAVCTO), 103) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO) AS FECHAVENCIMIENTO, " & vbCrLf & _
   " ISNULL((SELECT CC.BONIPORCEN FROM ASOCIACIONCONTRATO CC " & vbCrLf & _
   " WHERE CC.CODCONTRATO =  (SELECT MAX(AC.CODCONTRATO) FROM ASOCIACIONCONTRATO AC " & vbCrLf & _
   " WHERE AC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = P.CODPRESTAMO) " & vbCrLf & _
   " AND AC.FECHAVENCIMIENTO = (SELECT MAX(ACC.FECHAVENCIMIENTO) FROM ASOCIACIONCONTRATO ACC " & _
   " WHERE ACC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = P.CODPRESTAMO)))),0) AS BONIPORCEN, " & vbCrLf & _
   " SUM(COD.CUOTA)  AS CUOTAMES, " & vbCrLf & _
   " SUM(COD.CUOTA * P.COTIZACION1)  AS CUOTAMESINFORME, " & vbCrLf & _
   " SUM(COD.AMORTI)  AS AMORTIMES, " & vbCrLf & _
   " SUM(COD.AMORTI * P.COTIZACION1)  AS AMORTIMESINFORME, " & vbCrLf & _
   " SUM(COD.INTERES)  AS INTERESMES, " & vbCrLf & _
   " SUM(COD.INTERES * P.COTIZACION1)  AS INTERESMESINFORME " & vbCrLf & _
   " FROM ASOCIACIONPRESTAMODET PD " & vbCrLf & _
   " INNER JOIN ASOCIACIONPRESTAMOCAB P  ON P.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
   " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & vbCrLf & _
   " INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & vbCrLf & _
   " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & vbCrLf & _
   " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & vbCrLf & _
   " INNER JOIN ASOCIACIONCOBROCAB CO ON CO.CODASOCIACION = P.CODASOCIACION " & vbCrLf & _
   " INNER JOIN ASOCIACIONCOBRODET  COD ON CO.CODCOBRO = COD.CODCOBRO AND COD.CODPRESTAMO = PD.CODPRESTAMO  AND COD.NUMCUOTA = PD.NUMCUOTA " & vbCrLf & _
   " WHERE  PD.SALDOAMORTI = 0 AND PD.SALDOINTERES = 0 AND  P.ELIMINADO = 0 AND CO.ELIMINADO = 0 " & vbCrLf & _
   " AND COD.DESCUENTO = 0 " & vbCrLf & _
   " AND P.CODEMPRESA =   " & empCodigo & "  " + condiciones + "  " & vbCrLf & _
   " GROUP BY P.CODPRESTAMO " & vbCrLf & _
   " ORDER BY ORDENASOCIACION " + orden

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow

                row.Item("Campo2") = dr.Item("FECHAVENCIMIENTO")
                row.Item("Campo4") = dr.Item("SOCIO")
                row.Item("Campo5") = dr.Item("CODIGO")
                row.Item("Campo7") = dr.Item("NUMSOCIO")
                row.Item("Campo8") = dr.Item("NUMASOCIACION")
                row.Item("Campo9") = dr.Item("DESASOCIACION")
                If dr.Item("CODMONEDA") = codMoneda Then
                    row.Item("Numero1") = Math.Round(dr.Item("CAPITAL"), canDecimales) + Math.Round(dr.Item("INTERES"), canDecimales)
                    row.Item("Numero2") = Math.Round(dr.Item("CUOTAMES"), canDecimales)
                    row.Item("Numero3") = Math.Round(dr.Item("PAGOAMORTI"), canDecimales) + Math.Round(dr.Item("PAGOINTERES"), canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("SALDOAMORTI"), canDecimales) + Math.Round(dr.Item("SALDOINTERES"), canDecimales) + Math.Round(dr.Item("SALDOANTERIOR"), canDecimales)
                    row.Item("Numero10") = Math.Round(dr.Item("AMORTIMES"), canDecimales)
                    row.Item("Numero11") = Math.Round(dr.Item("INTERESMES"), canDecimales)
                Else
                    row.Item("Numero1") = Math.Round((dr.Item("CAPITALINFORME") / cotizacion), canDecimales) + Math.Round((dr.Item("INTERESINFORME") / cotizacion), canDecimales)
                    row.Item("Numero2") = Math.Round((dr.Item("CUOTAMESINFORME") / cotizacion), canDecimales)
                    row.Item("Numero3") = Math.Round((dr.Item("PAGOAMORTIINFORME") / cotizacion), canDecimales) + Math.Round((dr.Item("PAGOINTERESINFORME") / cotizacion), canDecimales)
                    row.Item("Numero4") = Math.Round((dr.Item("SALDOAMORTIINFORME") / cotizacion), canDecimales) + Math.Round((dr.Item("SALDOINTERESINFORME") / cotizacion), canDecimales) + Math.Round((dr.Item("SALDOANTERIORINFORME") / cotizacion), canDecimales)
                    row.Item("Numero10") = Math.Round((dr.Item("AMORTIMESINFORME") / cotizacion), canDecimales)
                    row.Item("Numero11") = Math.Round((dr.Item("INTERESMESINFORME") / cotizacion), canDecimales)
                End If
                row.Item("Numero5") = dr.Item("BONIPORCEN")
                row.Item("Numero6") = dr.Item("NUMSOLICITUD")
                row.Item("Numero7") = dr.Item("CANTIDADCUOTA")
                row.Item("Campo10") = dr.Item("ORDENCOMPRA")
                row.Item("Numero9") = dr.Item("NROCUOTA")
                row.Item("Numero12") = canDecimales
                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = Asociacion
            row.Item("Campo3") = numasociacion
            row.Item("Campo4") = desdeFechaVenc
            row.Item("Campo5") = hastaFechaVenc
            row.Item("Campo6") = desMoneda
            row.Item("Campo7") = mes & " " & año
            row.Item("Campo8") = desdeCuota
            row.Item("Campo9") = hastaCuota

            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function


#End Region

End Class
