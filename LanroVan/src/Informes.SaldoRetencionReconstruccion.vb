Imports BD.ABD
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports Funcion.Funciones

Partial Public Class Informes

#Region "Informes Tesoreria"


    Public Function infRangoSaldoRetencionAsoConReconstruccion(ByVal desdeAsociacion As String, _
                                       ByVal hastaAsociacion As String, _
                                       ByVal desdeFecha As String, _
                                       ByVal hastaFecha As String, _
                                       ByVal codMoneda As Long, _
                                       ByVal numMoneda As String, _
                                       ByVal desMoneda As String, _
                                       ByVal cotizacion As Decimal, _
                                       ByVal canDecimales As Integer, _
                                       ByVal titulo As Byte, _
                                       ByVal condiciones As String, _
                                       ByVal condicionesSaldo As String, _
                                       ByVal tipo As Byte) As System.Data.DataSet

        Dim numAsociacion As String
        Dim cantReg As Long = 0
        Dim MontoSaldoDeudor As Decimal
        Dim MontoSaldoAcreedor As Decimal


        ds.Clear()


        sql = ""

        sql = " SELECT 1 AS ORDEN, " & _
              " REPLICATE('0',20-LEN(RTRIM(E.NUMEGRESO)))+ LTRIM(RTRIM(E.NUMEGRESO)) AS ORDENEGRESO, " & _
              " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+ LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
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
              " WHERE E.ELIMINADO = 0 AND E.RETENCION > 0" & _
              " AND E.CODEMPRESA = " & empCodigo & " " & _
              condiciones & _
              " " & _
              " UNION ALL " & _
              " SELECT 2 AS ORDEN, " & _
              " REPLICATE('0',20-LEN(RTRIM(E.NUMEGRESO)))+ LTRIM(RTRIM(E.NUMEGRESO)) AS ORDENEGRESO, " & _
              " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+ LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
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
              " AND E.CODPRESTAMOASO IS NULL" & _
              " AND E.CODEMPRESA = " & empCodigo & " " & _
              condiciones & " "

        If tipo = 1 Then
            sql = sql & " ORDER BY ORDENASOCIACION, ORDENFECHAEGRESO"
        Else
            sql = sql & " ORDER BY ORDENASOCIACION, ORDENFECHAEGRESO"
        End If

        '1)Seleccionamos los registros con Retencion > 0 y luego seleccionamos
        'las retenciones sin socios

        Try


            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            While dr.Read

                row = ds.Tables("Detalle").NewRow

                row("Campo4") = dr("NUMASOCIACION")
                row("Campo7") = dr("DESCRIPCIONASO")
                row("Campo1") = dr("NUMEGRESO")
                row("Campo8") = dr("FECHAEGRESO")
                row("Campo2") = dr("FECHAEGRESO")
                row("Campo3") = dr("DESCONCEPTO")
                row("Campo5") = dr("NUMMONEDA")
                row("Campo2") = dr("FECHAPROCESO")
                row("Campo9") = dr("OBSERVACION")
                row("Campo10") = dr("SOCIO")


                row("Numero3") = Math.Round(dr("RETENCION"), canDecimales)

                If cantReg = 0 Then
                    numAsociacion = dr("NUMASOCIACION")
                End If

                If cantReg = 0 Or numAsociacion <> dr("NUMASOCIACION") Then

                    MontoSaldoDeudor = 0
                    MontoSaldoAcreedor = 0

                    sql = ""

                    sql = " SELECT 3 AS ORDEN, MAX(E.CODMONEDA)  AS CODMONEDA, " & _
                          " RTRIM(MAX(M.NUMMONEDA)) AS NUMMONEDA, " & _
                          " RTRIM(MAX(M.DESMONEDA)) AS DESMONEDA, " & _
                          " SUM(E.RETENCION) AS RETENCION, SUM(E.RETENCION * E.COTIZACION1) AS RETENCIONINFORME " & _
                          " FROM PRESTAMOCAJAEGRESO E " & _
                          " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " & _
                          " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " & _
                          " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " & _
                          " INNER JOIN ASOCIACIONPRESTAMOCAB PA ON E.CODPRESTAMOASO = PA.CODPRESTAMO " & _
                          " INNER JOIN ASOCIACIONSOCIOS S ON PA.CODSOCIO = S.CODSOCIO " & _
                          " INNER JOIN ASOCIACION A ON PA.CODASOCIACION = A.CODASOCIACION " & _
                          " WHERE E.ELIMINADO = 0 AND E.RETENCION > 0 AND E.CODEMPRESA = " & empCodigo & " " & _
                           " " & condicionesSaldo & " " & _
                           " AND A.NUMASOCIACION = @numAsociacion " & _
                           " GROUP BY E.CODMONEDA " & _
                           " UNION ALL " & _
                           " SELECT 4 AS ORDEN, " & _
                           " MAX(E.CODMONEDA) AS CODMONEDA, " & _
                           " RTRIM(MAX(M.NUMMONEDA)) AS NUMMONEDA, " & _
                           " RTRIM(MAX(M.DESMONEDA)) AS DESMONEDA, " & _
                           " SUM(E.IMPORTE) AS RETENCION, SUM(E.IMPORTE * E.COTIZACION1) AS RETENCIONINFORME " & _
                           " FROM PRESTAMOCAJAEGRESO E " & _
                           " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " & _
                           " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " & _
                           " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " & _
                           " INNER JOIN ASOCIACION A ON E.CODASOCIACION = A.CODASOCIACION " & _
                           " WHERE E.ELIMINADO = 0 AND E.CODASOCIACION IS NOT NULL " & _
                           " AND E.CODPRESTAMOASO IS NULL" & _
                           " AND E.CODEMPRESA = " & empCodigo & " " & _
                           " " & condicionesSaldo & " " & _
                           " AND A.NUMASOCIACION = @numAsociacion " & _
                           " GROUP BY E.CODMONEDA " & _
                           " ORDER BY ORDEN "


                    numAsociacion = dr("NUMASOCIACION")
                    cantReg = cantReg + 1

                    Try
                        ser.Abrir(sqlc1)
                        cmd1.Connection = sqlc1
                        cmd1.CommandText = sql
                        cmd1.Parameters.Clear()
                        cmd1.Parameters.Add("@numAsociacion", SqlDbType.VarChar).Value = numAsociacion
                        dr1 = cmd1.ExecuteReader()

                        While dr1.Read

                            If dr1("CODMONEDA") = codMoneda Then
                                If dr1("ORDEN") = 3 Then
                                    MontoSaldoDeudor = Math.Round(MontoSaldoDeudor + Math.Round(dr1("RETENCION"), canDecimales), canDecimales)

                                Else
                                    MontoSaldoAcreedor = Math.Round(MontoSaldoAcreedor + Math.Round(dr1("RETENCION"), canDecimales), canDecimales)

                                End If
                            Else
                                If dr1("ORDEN") = 3 Then
                                    MontoSaldoDeudor = Math.Round(MontoSaldoDeudor + Math.Round(dr1("RETENCIONINFORME") / cotizacion, canDecimales), canDecimales)

                                Else
                                    MontoSaldoAcreedor = Math.Round(MontoSaldoAcreedor + Math.Round(dr1("RETENCIONINFORME") / cotizacion, canDecimales), canDecimales)

                                End If
                            End If

                        End While

                        row("Numero5") = MontoSaldoDeudor
                        row("Numero6") = MontoSaldoAcreedor

                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    Finally
                        dr1.Close()
                        ser.Cerrar(sqlc1)
                    End Try

                End If

                If dr("CODMONEDA") = codMoneda Then
                    If dr("ORDEN") = 2 Then
                        row("Numero4") = 0
                        row("Numero1") = Math.Round(dr("IMPORTEEGRESO"), canDecimales)
                        MontoSaldoAcreedor = Math.Round(MontoSaldoAcreedor + Math.Round(dr("IMPORTEEGRESO"), canDecimales), canDecimales)

                    Else
                        row("Numero1") = 0
                        row("Numero4") = Math.Round(dr("RETENCION"), canDecimales)
                        MontoSaldoDeudor = Math.Round(MontoSaldoDeudor + Math.Round(dr("RETENCION"), canDecimales), canDecimales)

                    End If

                Else
                    If dr("ORDEN") = 2 Then
                        row("Numero4") = 0
                        row("Numero1") = Math.Round(dr("IMPORTEEGRESOINFORME") / cotizacion, canDecimales)
                        MontoSaldoAcreedor = Math.Round(MontoSaldoAcreedor + Math.Round(dr("IMPORTEEGRESOINFORME") / cotizacion, canDecimales), canDecimales)
                    Else
                        row("Numero1") = 0
                        row("Numero4") = Math.Round(dr("RETENCIONINFORME") / cotizacion, canDecimales)
                        MontoSaldoDeudor = Math.Round(MontoSaldoDeudor + Math.Round(dr("RETENCIONINFORME") / cotizacion, canDecimales), canDecimales)

                    End If
                End If

                row("Numero7") = CDec(MontoSaldoDeudor) - CDec(MontoSaldoAcreedor)


                ds.Tables("Detalle").Rows.Add(row)

            End While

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

        Catch Ex As Exception
            MsgBox(Ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function


#End Region

End Class
