Imports System.Data.SqlClient
Imports BD.ABD
Imports Funcion.clsFuncion
Imports TxtMoneda.ClsNumeros

Partial Public Class Informes


#Region "Legajo Asociacion"

    Public Function infRangoExtractoCuenta(ByVal Asociacion As String, ByVal desdeSocio As String, ByVal hastaSocio As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""


        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+ LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
          " REPLICATE('0',20-LEN(RTRIM(SO.NUMSOCIO)))+ LTRIM(RTRIM(SO.NUMSOCIO)) AS ORDENSOCIO, " & _
                " P.NUMPRESTAMO AS NUMPRESTAMO, S.NUMSOLICITUD AS NUMSOLICITUD, " & _
                " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, P.PLAZO AS CANTIDADCUOTA, " & _
                " CONVERT(VARCHAR(10),P.FECHAENTREGA,103) AS FECHAENTREGA, P.CODMONEDA AS CODMONEDA,  " & _
                " P.CAPITAL  AS CAPITAL, " & _
                " P.INTERES AS INTERES, " & _
                " P.IMPORTECUOTA AS IMPORTECUOTA, " & _
                " (P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " & _
                " (P.INTERES * P.COTIZACION1) AS INTERESINFORME, " & _
                " (P.IMPORTECUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME, " & _
                " P.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & _
                " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
                " P.CODSOCIO AS CODSOCIO, RTRIM(SO.NUMSOCIO) AS NUMSOCIO, " & _
                " RTRIM(SO.APELLIDO) + ', ' + RTRIM(SO.NOMBRE)AS SOCIO, " & _
                " RTRIM(SO.DIRECCION) AS DIRECCION, RTRIM(SO.TELEFONO) AS TELEFONO, " & _
                " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND SALDOAMORTI = 0),0) AS PAGOAMORTI, " & _
                " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND SALDOINTERES = 0),0) " & _
                " AS PAGOINTERES, " & _
                " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND SALDOAMORTI > 0),0) AS SALDOAMORTI, " & _
                " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND SALDOINTERES > 0),0) AS SALDOINTERES, " & _
                " ISNULL((SELECT SUM(D.DESCUENTOCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND DESCUENTOCUOTA IS NOT NULL),0) AS DESCUENTO, " & _
                " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND SALDOAMORTI = 0),0) * P.COTIZACION1 AS PAGOAMORTIINFORME, " & _
                " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND SALDOINTERES = 0),0) * P.COTIZACION1 " & _
                " AS PAGOINTERESINFORME, " & _
                " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND SALDOAMORTI > 0),0) * P.COTIZACION1 AS SALDOAMORTIINFORME, " & _
                " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND SALDOINTERES > 0),0) * P.COTIZACION1 AS SALDOINTERESINFORME, " & _
                " ISNULL((SELECT SUM(D.DESCUENTOCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND DESCUENTOCUOTA IS NOT NULL),0) * P.COTIZACION1 AS DESCUENTOINFORME, " & _
                " (SELECT CONVERT(VARCHAR(10), MAX(D.FECHAVCTO), 103) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO) AS FECHAVENCIMIENTO " & _
                " FROM ASOCIACIONPRESTAMOCAB P " & _
                " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & _
                " INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & _
                " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & _
                " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & _
                " WHERE P.ELIMINADO = 0 AND P.CODEMPRESA =  " & empCodigo & " " + condiciones + " "

        If tipo = 1 Then
            sql = sql + " ORDER BY ORDENASOCIACION, SOCIO, CONVERT(DATETIME,P.FECHAENTREGA), NUMPRESTAMO"
        Else
            sql = sql + " ORDER BY NUMASOCIACION, SOCIO, CONVERT(DATETIME,P.FECHAENTREGA), NUMPRESTAMO"
        End If

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            Do While dr.Read()
                row = ds.Tables("Detalle").NewRow

                row("Campo4") = dr("NUMSOCIO")
                row("Campo7") = dr("SOCIO")
                row("Campo11") = dr("DIRECCION")
                row("Campo3") = dr("TELEFONO")
                row("Campo10") = dr("ORDENCOMPRANRO")

                row("Numero6") = dr("NUMSOLICITUD")
                row("Numero8") = dr("NUMPRESTAMO")

                row("Campo5") = dr("FECHAENTREGA")
                row("Campo2") = dr("FECHAVENCIMIENTO")
                row("Numero7") = dr("CANTIDADCUOTA")

                row("Campo8") = dr("NUMASOCIACION")
                row("Campo9") = dr("DESASOCIACION")

                If dr("CODMONEDA") = codMoneda Then
                    row("Numero1") = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                    row("Numero2") = Math.Round(dr("IMPORTECUOTA"), canDecimales)
                    row("Numero3") = Math.Round(dr("PAGOAMORTI"), canDecimales) + Math.Round(dr("PAGOINTERES"), canDecimales) - Math.Round(dr("DESCUENTO"), canDecimales)
                    row("Numero4") = Math.Round(dr("SALDOAMORTI"), canDecimales) + Math.Round(dr("SALDOINTERES"), canDecimales)
                    row("Numero9") = Math.Round(dr("DESCUENTO"), canDecimales)
                Else
                    row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("IMPORTECUOTAINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("PAGOAMORTIINFORME") / cotizacion, canDecimales) + Math.Round(dr("PAGOINTERESINFORME") / cotizacion, canDecimales) - Math.Round(dr("DESCUENTOINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Math.Round(dr("SALDOAMORTIINFORME") / cotizacion, canDecimales) + Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales)
                    row("Numero9") = Math.Round(dr("DESCUENTOINFORME") / cotizacion, canDecimales)
                End If

                ds.Tables("Detalle").Rows.Add(row)

            Loop

            Dim campo As Integer

            If Asociacion = "" Then
                campo = 1
            Else
                campo = 0
            End If


            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Numero3") = campo
            row("Campo1") = empDescripcion
            row("Campo2") = Asociacion
            row("Campo3") = desdeSocio
            row("Campo7") = hastaSocio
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

    Public Function infRangoProyeccionCobrosPorAsociacion(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""


        sql = " SELECT  A.CODASOCIACION, " & vbCrLf & _
              " cast(MAX(rtrim(A.NUMASOCIACION)) as numeric) as NUMASOCIACION, " & vbCrLf & _
              " MAX(rtrim(A.DESCRIPCION)) as DESCRIPCION, " & vbCrLf & _
              " SUM(P.CAPITAL) as CAPITAL, " & vbCrLf & _
              " SUM(P.INTERES) as INTERES, " & vbCrLf & _
              " SUM(P.CAPITAL + P.INTERES) AS SUMATORIA, " & vbCrLf & _
              " SUM(P.SALDOCAPITAL) as SALDOCAPITAL, " & vbCrLf & _
              " SUM(P.SALDOINTERES) as SALDOINTERES, " & vbCrLf & _
              " SUM(P.SALDOCAPITAL + P.SALDOINTERES) AS SALDOSUMATORIA " & vbCrLf & _
              " " & vbCrLf & _
              " FROM ASOCIACIONPRESTAMOCAB P " & vbCrLf & _
              " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & vbCrLf & _
              " WHERE P.ELIMINADO = 0 AND P.CODEMPRESA =  " & empCodigo & " " & condiciones & " " & vbCrLf & _
              " GROUP BY A.CODASOCIACION " & vbCrLf & _
              " ORDER BY NUMASOCIACION, DESCRIPCION "


        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            Do While dr.Read()
                row = ds.Tables("Detalle").NewRow

                row("Campo1") = dr("NUMASOCIACION")
                row("Campo2") = dr("DESCRIPCION")
                row("Numero1") = dr("SALDOCAPITAL")
                row("Numero2") = dr("SALDOINTERES")
                row("Numero3") = dr("SALDOSUMATORIA")

                ds.Tables("Detalle").Rows.Add(row)
            Loop

            Dim campo As Integer

            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Numero3") = campo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo3") = hastaAsociacion
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
 

#End Region


End Class
