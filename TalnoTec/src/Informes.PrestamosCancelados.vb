Imports System.Data.SqlClient
Partial Public Class Informes


    ''' <summary>
    ''' Builds a report of fully repaid, non-deleted loans for the current company, filling the
    ''' Detalle rows from the query and one Cabecera row that echoes the filter values passed in for
    ''' the report header.
    ''' </summary>
    Public Function infRangoPrestamosCancelados(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, _
                                                ByVal desdeFechaVenc As String, ByVal hastaFechaVenc As String, _
                                                ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, _
                                                ByVal canDecimales As Integer, ByVal titulo As Byte, _
                                                ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ' Cleared first so rows from an earlier call do not carry over into this report.
        ds.Clear()
        sql = ""
        ' Loans qualify only when both outstanding capital and interest are zero; dates use SQL
        ' Server style 103 (dd/mm/yyyy). The caller's condiciones text is spliced after the
        ' company filter and before ORDER BY, so it must be valid SQL at that point.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(MAX(A.NUMASOCIACION))))+ LTRIM(RTRIM(MAX(A.NUMASOCIACION))) " & _
              "AS ORDENASOCIACION, " & _
              " REPLICATE('0',20-LEN(RTRIM(MAX(SO.NUMSOCIO))))+ LTRIM(RTRIM(MAX(SO.NUMSOCIO))) AS ORDENSOCIO, " & _
              " MAX(S.NUMSOLICITUD) AS NUMSOLICITUD, RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " & _
              " MAX(P.PLAZO) AS CANTIDADCUOTA, MAX(P.CODMONEDA) AS CODMONEDA, " & _
              " CONVERT(VARCHAR(10),MAX(P.FECHAENTREGA),103) AS FECHAENTREGA, " & _
              " MAX(P.CAPITAL) AS CAPITAL, " & _
              " MAX(P.INTERES) AS INTERES, " & _
              " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " & _
              " (MAX(P.CAPITAL) * MAX(P.COTIZACION1)) AS CAPITALINFORME, " & _
              " (MAX(P.INTERES) * MAX(P.COTIZACION1)) AS INTERESINFORME, " & _
              " (MAX(P.IMPORTECUOTA) * MAX(P.COTIZACION1)) AS IMPORTECUOTAINFORME, " & _
              " MAX(P.CODASOCIACION) AS CODASOCIACION, RTRIM(MAX(A.NUMASOCIACION)) AS NUMASOCIACION, " & _
              " RTRIM(MAX(A.DESCRIPCION)) AS DESASOCIACION, " & _
              " MAX(P.CODSOCIO) AS CODSOCIO, RTRIM(MAX(SO.NUMSOCIO)) AS NUMSOCIO, " & _
              " RTRIM(MAX(SO.APELLIDO)) + ', ' + RTRIM(MAX(SO.NOMBRE))AS SOCIO, " & _
              " CONVERT(VARCHAR(10), MAX(PD.FECHAVCTO), 103) AS FECHAVENCIMIENTO " & _
              " FROM ASOCIACIONPRESTAMODET PD " & _
              " INNER JOIN ASOCIACIONPRESTAMOCAB P ON PD.CODPRESTAMO = P.CODPRESTAMO " & _
              " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & _
              " INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & _
              " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & _
              " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & _
              " WHERE P.SALDOCAPITAL = 0 " & _
              " AND P.SALDOINTERES = 0 AND " & _
              " P.ELIMINADO = 0 AND P.CODEMPRESA =  " & _
              empCodigo & " " & condiciones & " "


        ' ORDENASOCIACION is the number left-padded with zeros to ten characters, e.g. '42'
        ' becomes '0000000042', so text sorting follows numeric order; the trimmed NUMASOCIACION
        ' sorts '10' before '9'.
        If tipo = 1 Then
            sql = sql & " ORDER BY ORDENASOCIACION, SOCIO "
        Else
            sql = sql & " ORDER BY NUMASOCIACION, SOCIO "
        End If

        Try
            ' Loads the XML layout at direccion so the Detalle and Cabecera tables exist before
            ' rows are added to them.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' Each record read becomes one Detalle row.
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo4") = dr("NUMASOCIACION")
                row("Campo7") = dr("DESASOCIACION")
                row("Campo1") = dr("NUMSOCIO")
                row("Campo2") = dr("SOCIO")
                row("Campo5") = dr("FECHAVENCIMIENTO")
                ' Amounts stay as stored when the loan currency matches the requested one;
                ' otherwise the query's amount times COTIZACION1 is divided by cotizacion. With
                ' capital 100, COTIZACION1 40 and cotizacion 20, Numero1 is 100 × 40 / 20 = 200.
                If dr("CODMONEDA") = codMoneda Then
                    row("Numero1") = Math.Round(dr("CAPITAL"), canDecimales)
                    row("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                    ' The total adds the already rounded capital and interest, so it always
                    ' matches the sum of the two printed columns.
                    row("Numero3") = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                    row("Numero5") = Math.Round(dr("IMPORTECUOTA"), canDecimales)
                Else
                    row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + _
                                     Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero5") = Math.Round(dr("IMPORTECUOTAINFORME") / cotizacion, canDecimales)
                End If
                row("Numero4") = dr("CANTIDADCUOTA")
                row("Campo9") = dr("ORDENCOMPRANRO")
                row("Campo8") = dr("FECHAENTREGA")
                row("Numero7") = dr("NUMSOLICITUD")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' Exactly one header row is added, after all detail rows.
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo3") = hastaAsociacion
            row("Campo4") = desdeFechaVenc
            row("Campo5") = hastaFechaVenc
            row("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' Any failure is only shown in a message box; the partly filled tables are still
            ' returned below.
            MsgBox(ex.ToString)
        Finally
            ' Runs on success and failure alike, so the connection opened above is always handed
            ' back to ser.Cerrar.
            ser.Cerrar(sqlc)
        End Try
        ' Returns the same object that was cleared at the start, now holding the freshly built
        ' tables.
        Return ds
    End Function


End Class
