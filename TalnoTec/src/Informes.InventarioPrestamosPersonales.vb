Imports System.Data.SqlClient
Imports System.Math

Imports BD.ABD
Imports Funcion.AFunc


Partial Public Class Informes

#Region "INFORMES DE INVENTARIOS PRESTAMOS PERSONALES"
    Function infInventarioPrestamosPersonales(ByVal desdeVencimiento As String, ByVal hastaVencimiento As String, ByVal codMoneda As Long,
                                              ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte,
                                              ByVal condiciones As String, ByVal orden As String) As DataSet

        ds.Clear()

        sql = ""
        sql = " SELECT" &
            " REPLICATE('0',20-LEN(RTRIM(MAX(CL.NUMCLIENTE))))+ LTRIM(RTRIM(MAX(CL.NUMCLIENTE))) AS ORDENCLIENTE, " &
            " MAX(CL.CODCLIENTE) AS CODCLIENTE," &
            " RTRIM(MAX(CL.NUMCLIENTE)) AS NUMCLIENTE, " &
            " MAX(LTRIM(RTRIM(CL.APELLIDO) + ', ' + RTRIM(CL.NOMBRE)))AS CLIENTE, " &
            " MAX(S.NUMSOLICITUD) AS NUMSOLICITUD," &
            " MAX(S.CUOTAS) AS CANTIDADCUOTA, " &
            " CONVERT(VARCHAR(10),MAX(P.FECHAENTREGA),103) AS FECHAENTREGA, " &
            " MAX(P.CAPITAL) AS CAPITAL, " &
            " MAX(P.INTERES) AS INTERES, " &
            " MAX(P.SALDOCAPITAL) AS SALDOCAPITAL, " &
            " MAX(P.SALDOINTERES) AS SALDOINTERES, " &
            " MAX(P.IMPORTECUOTA) AS CUOTAMENSUAL, " &
            " MAX(P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " &
            " MAX(P.INTERES * P.COTIZACION1) AS INTERESINFORME, " &
            " MAX(P.SALDOCAPITAL * P.COTIZACION1) AS SALDOCAPITALINFORME, " &
            " MAX(P.SALDOINTERES * P.COTIZACION1)  AS SALDOINTERESINFORME, " &
            " MAX(P.IMPORTECUOTA * P.COTIZACION1)  AS CUOTAMENSUALINFORME, " &
            " MAX(P.CODMONEDA) AS CODMONEDA, " &
            " SUM(PD.SALDOAMORTI) AS SALDOAMORTI, " &
            " SUM(PD.SALDOINTERES) AS SALDOINTE, " &
            " SUM(PD.SALDOCUOTA) AS SALDOCUOTA, " &
            " SUM(PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " &
            " SUM(PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTEINFORME, " &
            " SUM(PD.SALDOCUOTA * P.COTIZACION1) AS SALDOCUOTAINFORME, " &
            " CASE WHEN MAX(PD.NUMCUOTA) = MAX(S.CUOTAS) THEN MAX(PD.NUMCUOTA)  ELSE (MAX(PD.NUMCUOTA) + 1) END AS SALDONROCUOTA " &
            " FROM PRESTAMOCABECERA P INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO  INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " &
            " INNER JOIN PRESTAMOSOLICITUD S ON P.CODSOLICITUD = S.CODSOLICITUD " &
            " WHERE P.ELIMINADO = 0 AND P.SALDOCAPITAL > 0 AND P.SALDOINTERES > 0 AND P.CODEMPRESA = " & empCodigo & "  " & condiciones

        sql = sql & " " & " GROUP BY P.CODPRESTAMO "
        sql = sql & " ORDER BY " & orden

        Try

            ds.ReadXml(direccion)
            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo7") = dr.Item("NUMCLIENTE")
                row.Item("Campo6") = dr.Item("CLIENTE")
                row.Item("Campo8") = dr.Item("FECHAENTREGA")

                If codMoneda = dr.Item("CODMONEDA") Then
                    row.Item("Numero1") = Math.Round(dr.Item("CAPITAL"), canDecimales)
                    row.Item("Numero2") = Math.Round(dr.Item("INTERES"), canDecimales)
                    row.Item("Numero3") = Math.Round(dr.Item("CAPITAL"), canDecimales) + Math.Round(dr.Item("INTERES"), canDecimales)
                    row.Item("Numero9") = Math.Round(dr.Item("CUOTAMENSUAL"), canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("SALDOCAPITAL"), canDecimales)
                    row.Item("Numero5") = Math.Round(dr.Item("SALDOINTERES"), canDecimales)
                    row.Item("Numero6") = Math.Round(dr.Item("SALDOCAPITAL"), canDecimales) + Math.Round(dr.Item("SALDOINTERES"), canDecimales) - Math.Round(dr.Item("SALDOAMORTI"), canDecimales) - Math.Round(dr.Item("SALDOINTE"), canDecimales)
                Else
                    row.Item("Numero1") = Math.Round(dr.Item("CAPITALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero2") = Math.Round(dr.Item("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero3") = Math.Round(dr.Item("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero9") = Math.Round(dr.Item("CUOTAMENSUALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("SALDOCAPITALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero5") = Math.Round(dr.Item("SALDOINTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero6") = Math.Round(dr.Item("SALDOCAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("SALDOINTERESINFORME") / cotizacion, canDecimales) - Math.Round(dr.Item("SALDOAMORTIINFORME") / cotizacion, canDecimales) - Math.Round(dr.Item("SALDOINTEINFORME") / cotizacion, canDecimales)
                End If

                row.Item("Numero7") = dr.Item("CANTIDADCUOTA")
                row.Item("Numero8") = dr.Item("SALDONROCUOTA")

                ds.Tables("Detalle").Rows.Add(row)
            Loop

            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo4") = desdeVencimiento
            row.Item("Campo5") = hastaVencimiento
            row.Item("Campo6") = desMoneda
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
