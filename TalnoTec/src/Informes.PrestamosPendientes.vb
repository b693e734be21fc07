Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports BD.ABD


Partial Public Class Informes

#Region "Prestamos"

    ''' <summary>
    ''' Fill report datasets for two loan reports: association loans whose capital and interest
    ''' balances are zero, and client early-cancellation summaries. Each function clears the
    ''' class-level ds, builds a SQL string from the company code plus the caller's condiciones
    ''' fragment, and loads the table layout from the XML file at Me.direccion. It then streams the
    ''' query rows into "Detalle", taking amounts as stored when the row's currency equals codMoneda
    ''' and otherwise converting them, and finally adds one "Cabecera" row with the title, company
    ''' and range labels. The functions share ds, sql, cmd, dr and row, so each call clears the
    ''' DataSet returned by the previous one.
    ''' </summary>
    Public Function infRangoPrestamosPendientes(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, ByVal desdeFechaVenc As String, ByVal hastaFechaVenc As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()

        sql = ""
        ' Each numeric code is left-padded with zeros to a fixed width so that text sorting
        ' matches numeric order; NUMASOCIACION '42' becomes REPLICATE('0',8)+'42' = '0000000042'.
        ' Every column except ORDENCOMPRANRO is wrapped in MAX, so the GROUP BY that SQL requires
        ' for it has to arrive inside condiciones. That fragment is appended after the fixed
        ' filters and before ORDER BY.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(MAX(A.NUMASOCIACION))))+" & _
              " LTRIM(RTRIM(MAX(A.NUMASOCIACION))) AS ORDENASOCIACION, " & vbCrLf & _
              " REPLICATE('0',20-LEN(RTRIM(MAX(SO.NUMSOCIO))))+" & _
              " LTRIM(RTRIM(MAX(SO.NUMSOCIO))) AS ORDENSOCIO, " & vbCrLf & _
              " MAX(S.NUMSOLICITUD) AS NUMSOLICITUD, RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " & vbCrLf & _
              " MAX(P.PLAZO) AS CANTIDADCUOTA, MAX(P.CODMONEDA) AS CODMONEDA, " & vbCrLf & _
              " CONVERT(VARCHAR(10),MAX(P.FECHAENTREGA),103) AS FECHAENTREGA, " & vbCrLf & _
              " MAX(P.CAPITAL) AS CAPITAL, " & vbCrLf & _
              " MAX(P.INTERES) AS INTERES, " & vbCrLf & _
              " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " & vbCrLf & _
              " (MAX(P.CAPITAL) * MAX(P.COTIZACION1)) AS CAPITALINFORME, " & vbCrLf & _
              " (MAX(P.INTERES) * MAX(P.COTIZACION1)) AS INTERESINFORME, " & vbCrLf & _
              " (MAX(P.IMPORTECUOTA) * MAX(P.COTIZACION1)) AS IMPORTECUOTAINFORME, " & vbCrLf & _
              " MAX(P.CODASOCIACION) AS CODASOCIACION, RTRIM(MAX(A.NUMASOCIACION)) AS NUMASOCIACION, " & vbCrLf & _
              " RTRIM(MAX(A.DESCRIPCION)) AS DESASOCIACION, " & vbCrLf & _
              " MAX(P.CODSOCIO) AS CODSOCIO, RTRIM(MAX(SO.NUMSOCIO)) AS NUMSOCIO, " & vbCrLf & _
              " RTRIM(MAX(SO.APELLIDO)) + ', ' + RTRIM(MAX(SO.NOMBRE))AS SOCIO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), MAX(PD.FECHAVCTO), 103) AS FECHAVENCIMIENTO " & vbCrLf & _
              " FROM ASOCIACIONPRESTAMODET PD " & vbCrLf & _
              " INNER JOIN ASOCIACIONPRESTAMOCAB P ON PD.CODPRESTAMO = P.CODPRESTAMO " & vbCrLf & _
              " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & vbCrLf & _
              " INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & _
              " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & _
              " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & vbCrLf & _
              " WHERE P.SALDOCAPITAL = 0 " & _
              " AND P.SALDOINTERES = 0 AND " & vbCrLf & _
              " P.ELIMINADO = 0 AND P.CODEMPRESA =  " & Me.empCodigo & " " & condiciones & " "

        ' tipo 1 sorts by the zero-padded association number. Any other value sorts by the trimmed
        ' text, where '10' comes before '9'.
        If tipo = 1 Then
            sql = sql + " ORDER BY ORDENASOCIACION, SOCIO "
        Else
            sql = sql + " ORDER BY NUMASOCIACION, SOCIO "
        End If

        Try
            ' The Detalle and Cabecera tables used below must be defined in this XML file.
            ' Otherwise NewRow fails and the Catch block reports it.
            ds.ReadXml(Me.direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql

            dr = cmd.ExecuteReader()

            While dr.Read()

                row = ds.Tables("Detalle").NewRow()
                row.Item("Campo4") = dr.Item("NUMASOCIACION")
                row.Item("Campo7") = dr.Item("DESASOCIACION")
                row.Item("Campo1") = dr.Item("NUMSOCIO")
                row.Item("Campo2") = dr.Item("SOCIO")
                row.Item("Campo5") = dr.Item("FECHAVENCIMIENTO")

                ' CODMONEDA is compared late-bound with the requested currency. When it differs,
                ' the amount already multiplied by the loan's own COTIZACION1 is divided by the
                ' report rate. For example, CAPITAL 100 at COTIZACION1 40 gives 4000, and with
                ' cotizacion 20 the report shows 200.
                If dr.Item("CODMONEDA") = codMoneda Then
                    row.Item("Numero1") = Math.Round(dr.Item("CAPITAL"), canDecimales)
                    row.Item("Numero2") = Math.Round(dr.Item("INTERES"), canDecimales)
                    ' The total adds the already-rounded parts, so it always equals the two
                    ' printed figures. With canDecimales 2 and Math.Round's default half-to-even
                    ' rule, 10.125 and 5.125 print as 10.12 and 5.12, and the total is 15.24.
                    ' Rounding the raw sum would instead give 15.25.
                    row.Item("Numero3") = Math.Round(dr.Item("CAPITAL"), canDecimales) + Math.Round(dr.Item("INTERES"), canDecimales)
                    row.Item("Numero5") = Math.Round(dr.Item("IMPORTECUOTA"), canDecimales)
                Else
                    row.Item("Numero1") = Math.Round(dr.Item("CAPITALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero2") = Math.Round(dr.Item("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero3") = Math.Round(dr.Item("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero5") = Math.Round(dr.Item("IMPORTECUOTAINFORME") / cotizacion, canDecimales)
                End If


                row.Item("Numero4") = dr.Item("CANTIDADCUOTA")
                row.Item("Campo9") = dr.Item("ORDENCOMPRANRO")
                row.Item("Campo8") = dr.Item("FECHAENTREGA")
                row.Item("Numero7") = dr.Item("NUMSOLICITUD")



                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' A single header row per call carries the filter ranges and currency description back
            ' to the report.
            row = ds.Tables("Cabecera").NewRow()
            row.Item("Numero2") = titulo
            row.Item("Campo1") = Me.empDescripcion
            row.Item("Campo2") = desdeAsociacion
            row.Item("Campo3") = hastaAsociacion
            row.Item("Campo4") = desdeFechaVenc
            row.Item("Campo5") = hastaFechaVenc
            row.Item("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' The error is shown rather than rethrown, so the caller still receives ds holding
            ' whatever Detalle rows were added before the failure, possibly with no Cabecera row.
            MsgBox(ex.ToString)
        Finally
            ' Runs on both the success and error paths, so the connection opened by ser.Abrir is
            ' handed back through ser.Cerrar.
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    ''' <summary>
    ''' Lists early loan cancellations per client, with canceled capital and interest converted to
    ''' the requested currency in the same way as the pending-loans report.
    ''' </summary>
    Public Function infResumenCancelacionAnticipada(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String) As DataSet
        ds.Clear()
        sql = ""
        ' ORDENFECHACANCELACION keeps the date as DATETIME so that ordering is chronological. The
        ' displayed FECHACANCELACION uses style 103 (dd/mm/yyyy), and that text would sort by day
        ' first. CUOTASCANCELADAS is a correlated count of the detail rows belonging to each
        ' cancellation. condiciones is inserted between the company filter and ORDER BY, so it
        ' must be valid as a continuation of the WHERE clause.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(CL.NUMCLIENTE)))+" & _
              "LTRIM(RTRIM(CL.NUMCLIENTE)) AS ORDENCLIENTE, " & _
              " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " LTRIM(RTRIM(CL.APELLIDO)+ ' ' +RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
              " CAST(PCA.FECHACANCELACION AS DATETIME) AS ORDENFECHACANCELACION, " & _
              " CONVERT(VARCHAR(10),PCA.FECHACANCELACION,103) AS FECHACANCELACION, " & _
              " PCL.NUMPRESTAMO AS NUMPRESTAMOCANCELADO, " & _
              " PCA.CODCOMPROBANTE AS CODCOMPROBANTE, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " & _
              " RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              " PCA.NUMEROCANCELACION AS NUMEROCANCELACION, " & _
              " PCA.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
              " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " PCA.CAPITALCANCELADO AS CAPITALCANCELADO, " & _
              " PCA.INTERESCANCELADO AS INTERESCANCELADO, " & _
              " (PCA.CAPITALCANCELADO * PCA.COTIZACION1) AS CAPITALCANCELADOINFORME, " & _
              " (PCA.INTERESCANCELADO * PCA.COTIZACION1) AS INTERESCANCELADOINFORME, " & _
              " RTRIM(PCA.AUTORIZADO) AS AUTORIZADO, " & _
              " RTRIM(PCA.OBSERVACION) AS OBSERVACION, " & _
              " (SELECT COUNT(NUMCUOTA) FROM " & _
              " PRESTAMOCANCELACIONDETALLE WHERE CODCANCELACION = PCA.CODCANCELACION) AS CUOTASCANCELADAS " & _
              " FROM PRESTAMOCANCELACION PCA " & _
              " INNER JOIN PRESTAMOCABECERA PCL ON PCA.CODPRESTAMOCANCELADO = PCL.CODPRESTAMO " & _
              " INNER JOIN PRESTAMOCLIENTE CL ON PCA.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN MONEDA M ON PCA.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON PCA.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " WHERE PCA.CODEMPRESA = " & Me.empCodigo & " " & _
              condiciones & _
              "  ORDER BY ORDENFECHACANCELACION, CLIENTE"
        Try

            ' The XML file has to supply the Detalle and Cabecera tables before any row is
            ' created.
            ds.ReadXml(Me.direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql

            dr = cmd.ExecuteReader()

            While dr.Read()
                row = ds.Tables("Detalle").NewRow()

                row.Item("Campo3") = dr.Item("FECHACANCELACION")
                row.Item("Campo4") = dr.Item("AUTORIZADO")
                row.Item("Campo5") = dr.Item("OBSERVACION")
                row.Item("Campo6") = dr.Item("CLIENTE")
                row.Item("Campo8") = dr.Item("NUMCOMPROBANTE")

                row.Item("Numero1") = dr.Item("NUMEROCANCELACION")
                row.Item("Numero2") = dr.Item("NUMPRESTAMOCANCELADO")
                row.Item("Numero4") = dr.Item("CUOTASCANCELADAS")

                ' Same rule as the pending-loans report: amounts are kept as stored when the
                ' currency matches, and otherwise the COTIZACION1-scaled amount is divided by
                ' cotizacion.
                If dr.Item("CODMONEDA") = codMoneda Then

                    row.Item("Numero8") = Math.Round(dr.Item("CAPITALCANCELADO"), canDecimales)
                    row.Item("Numero9") = Math.Round(dr.Item("INTERESCANCELADO"), canDecimales)
                    ' The total is again the sum of the two rounded parts, so Numero10 always
                    ' matches Numero8 plus Numero9 as printed.
                    row.Item("Numero10") = Math.Round(dr.Item("CAPITALCANCELADO"), canDecimales) + Math.Round(dr.Item("INTERESCANCELADO"), canDecimales)

                Else

                    row.Item("Numero8") = Math.Round(dr.Item("CAPITALCANCELADOINFORME") / cotizacion, canDecimales)
                    row.Item("Numero9") = Math.Round(dr.Item("INTERESCANCELADOINFORME") / cotizacion, canDecimales)
                    row.Item("Numero10") = Math.Round(dr.Item("CAPITALCANCELADOINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("INTERESCANCELADOINFORME") / cotizacion, canDecimales)

                End If


                ds.Tables("Detalle").Rows.Add(row)
            End While


            ' This header places the client range in Campo4 and Campo5 and the date range in
            ' Campo7 and Campo8. These slots differ from those used by the pending-loans header.
            row = ds.Tables("Cabecera").NewRow()
            row.Item("Numero2") = titulo
            row.Item("Campo1") = Me.empDescripcion
            row.Item("Campo4") = desdeCliente
            row.Item("Campo5") = hastaCliente
            row.Item("Campo7") = desdeFecha
            row.Item("Campo8") = hastaFecha
            row.Item("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' The exception is only displayed. The partially filled ds is returned below as if the
            ' call had completed.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

#End Region


End Class
