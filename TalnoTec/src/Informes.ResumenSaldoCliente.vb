Imports BD.ABD
Imports System.Data.SqlClient


Partial Public Class Informes

#Region "Operaciones"


    Public Function infResumenPrestamoClienteSaldo(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal desdeTipo As String, ByVal hastaTipo As String, _
        ByVal desdeEstado As String, ByVal hastaEstado As String, ByVal codMoneda As Long, _
        ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""
        sql = " SELECT " & vbCrLf & _
                    " REPLICATE('0',10-LEN(RTRIM(CL.NUMCLIENTE)))+LTRIM(RTRIM(CL.NUMCLIENTE)) AS ORDENCLIENTE, " & vbCrLf & _
                    " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
                    " LTRIM(RTRIM(CL.APELLIDO)+ ' ' +RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
                    " CONVERT(DATETIME,P.FECHAENTREGA) AS ORDENFECHAENTREGA, " & vbCrLf & _
                    " CONVERT(VARCHAR(10),P.FECHAENTREGA,103) AS FECHAENTREGA, P.NUMPRESTAMO, " & vbCrLf & _
                    " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
                    " CONVERT(VARCHAR(10), P.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, PS.CUOTAS AS PLAZO, " & vbCrLf & _
                    " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, " & vbCrLf & _
                    " P.SALDOCAPITAL AS SALDOCAPITAL, P.SALDOINTERES, P.IMPORTECUOTA AS IMPORTECUOTA, " & vbCrLf & _
                    " (P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " & vbCrLf & _
                    " (P.INTERES * P.COTIZACION1) AS INTERESINFORME, " & vbCrLf & _
                    " (P.SALDOCAPITAL * P.COTIZACION1)  AS SALDOCAPITALINFORME, " & vbCrLf & _
                    " (P.SALDOINTERES * P.COTIZACION1)  AS SALDOINTERESINFORME, " & vbCrLf & _
                    " (P.IMPORTECUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME " & vbCrLf & _
                    " FROM PRESTAMOCABECERA P " & vbCrLf & _
                    " INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
                    " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & vbCrLf & _
                    " INNER JOIN PRESTAMOSOLICITUD PS ON PS.CODSOLICITUD = P.CODSOLICITUD " & vbCrLf & _
                    " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = PS.CODTIPOPRESTAMO " & vbCrLf & _
                    " LEFT OUTER JOIN ESTADOPRESTAMO EP ON EP.CODESTADOPRESTAMO = P.CODESTADOPRESTAMO " & vbCrLf & _
                    " WHERE P.ELIMINADO = 0 AND P.CODEMPRESA = " & empCodigo & " " & condiciones & " " & vbCrLf & _
                    " ORDER BY "
        If tipo = 1 Then
            sql = sql & " ORDENCLIENTE, ORDENFECHAENTREGA "
        Else
            sql = sql & " NUMCLIENTE, ORDENFECHAENTREGA "
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr("FECHAENTREGA")
                row.Item("Campo2") = dr("NUMPRESTAMO")
                If dr("CODMONEDA") = codMoneda Then
                    row.Item("Numero1") = Math.Round(dr("CAPITAL"), canDecimales)
                    row.Item("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                    row.Item("Numero3") = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                    row.Item("Numero4") = Math.Round(dr("SALDOCAPITAL"), canDecimales)
                    row.Item("Numero5") = Math.Round(dr("SALDOINTERES"), canDecimales)
                    row.Item("Numero6") = Math.Round(dr("SALDOCAPITAL"), canDecimales) + Math.Round(dr("SALDOINTERES"), canDecimales)

                Else
                    row.Item("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero3") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero4") = Math.Round(dr("SALDOCAPITALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero5") = Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero6") = Math.Round(dr("SALDOCAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales)
                End If

                row.Item("Campo4") = dr("NUMCLIENTE")
                row.Item("Campo7") = dr("CLIENTE")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeCliente
            row.Item("Campo3") = hastaCliente
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            row.Item("Campo6") = desMoneda

            '11/08/2008
            row.Item("Campo7") = desdeTipo
            row.Item("Campo8") = hastaTipo
            row.Item("Campo9") = desdeEstado
            row.Item("Campo10") = hastaEstado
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
