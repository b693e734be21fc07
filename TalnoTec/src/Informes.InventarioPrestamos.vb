Imports System.Data.SqlClient
Partial Public Class Informes

#Region " Variables "

#End Region

#Region " Prestamos "

    ''' <summary>
    ''' Builds a loan inventory report dataset. One SQL query groups outstanding loan installments
    ''' by purchase order number and installment number, and each result row becomes a "Detalle" row
    ''' with its amounts expressed in the requested currency. The table layout is loaded from the
    ''' XML file at direccion, the detail rows are filled, and then one "Cabecera" row records the
    ''' title, company, association, due date range and currency name. The caller's condiciones text
    ''' is added to the WHERE clause and orden to the ORDER BY, both as given. Errors go to a
    ''' message box, and the dataset is returned as filled so far.
    ''' </summary>
    Public Function infInventarioPrestamos(ByVal Asociacion As String, ByVal desdeFechaVenc As String, ByVal hastaFechaVenc As String, _
    ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, _
    ByVal condiciones As String, ByVal orden As String) As DataSet

        Dim numAsociacion As Integer

        ' ds is a shared field reused between calls, so its earlier rows are cleared before this
        ' report fills it.
        ds.Clear()

        sql = ""
        ' REPLICATE left-pads the association number to 10 characters, the member number to 20 and
        ' the installment number to 5 with zeros, so text sorting follows numeric order:
        ' installment 7 becomes "00007" and sorts before "00012". The columns ending in INFORME
        ' multiply amounts by the loan's COTIZACION1 so they can later be divided by cotizacion.
        ' Grouping gives one row per installment of each purchase order, and MAX lets the loan's
        ' other fields be selected alongside the grouping.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(MAX(A.NUMASOCIACION))))+ LTRIM(RTRIM(MAX(A.NUMASOCIACION))) AS ORDENASOCIACION, " & _
        " REPLICATE('0',20-LEN(RTRIM(MAX(SO.NUMSOCIO))))+ LTRIM(RTRIM(MAX(SO.NUMSOCIO))) AS ORDENSOCIO, " & _
        " REPLICATE('0',5-LEN(RTRIM(MAX(PD.NUMCUOTA))))+ LTRIM(RTRIM(MAX(PD.NUMCUOTA))) AS ORDENNUMCUOTA, " & _
        " MAX(S.NUMSOLICITUD) AS NUMSOLICITUD, RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " & _
        " MAX(P.PLAZO) AS CANTIDADCUOTA, MAX(P.CODMONEDA) AS CODMONEDA, " & _
        " CONVERT(VARCHAR(10),MAX(P.FECHAENTREGA),103) AS FECHAENTREGA, " & _
        " MAX(P.CAPITAL) AS CAPITAL, " & _
        " MAX(P.INTERES) AS INTERES, " & _
        " MAX(P.SALDOCAPITAL) AS SALDOCAPITAL, " & _
        " MAX(P.SALDOINTERES) AS SALDOINTERES, " & _
        " MAX(P.IMPORTECUOTA) AS CUOTAMENSUAL, " & _
        " (MAX(P.CAPITAL) * MAX(P.COTIZACION1)) AS CAPITALINFORME, " & _
        " (MAX(P.INTERES) * MAX(P.COTIZACION1)) AS INTERESINFORME, " & _
        " (MAX(P.SALDOCAPITAL) * MAX(P.COTIZACION1)) AS SALDOCAPITALINFORME, " & _
        " (MAX(P.SALDOINTERES) * MAX(P.COTIZACION1))  AS SALDOINTERESINFORME, " & _
        " (MAX(P.IMPORTECUOTA) * MAX(P.COTIZACION1))  AS CUOTAMENSUALINFORME, " & _
        " MAX(P.CODASOCIACION) AS CODASOCIACION, RTRIM(MAX(A.NUMASOCIACION)) AS NUMASOCIACION, " & _
        " RTRIM(MAX(A.DESCRIPCION)) AS DESASOCIACION, " & _
        " MAX(P.CODSOCIO) AS CODSOCIO, RTRIM(MAX(SO.NUMSOCIO)) AS NUMSOCIO, " & _
        " RTRIM(MAX(SO.APELLIDO)) + ', ' + RTRIM(MAX(SO.NOMBRE))AS SOCIO, " & _
        " SUM(PD.SALDOAMORTI) AS SALDOAMORTI, " & _
        " SUM(PD.SALDOINTERES) AS SALDOINTE, " & _
        " SUM(PD.SALDOCUOTA) AS SALDOCUOTA, " & _
        " SUM(PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
        " SUM(PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTEINFORME, " & _
        " SUM(PD.SALDOCUOTA * P.COTIZACION1) AS SALDOCUOTAINFORME, " & _
        " CASE WHEN MAX(PD.NUMCUOTA) = MAX(P.PLAZO) THEN MAX(PD.NUMCUOTA)  " & _
        " ELSE (MAX(PD.NUMCUOTA)) END AS SALDONROCUOTA " & _
        " FROM ASOCIACIONPRESTAMODET PD " & _
        " INNER JOIN ASOCIACIONPRESTAMOCAB P ON PD.CODPRESTAMO = P.CODPRESTAMO " & _
        " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & _
        " INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & _
        " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & _
        " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & _
        " WHERE P.ELIMINADO = 0 " & _
        "AND P.SALDOCAPITAL > 0 AND P.SALDOINTERES > 0  " & _
        " AND PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0 " & _
        "AND P.CODEMPRESA = " & empCodigo & _
        "  " & condiciones & " " & _
        " GROUP BY P.ORDENCOMPRANRO, PD.NUMCUOTA "

        ' Rows are ordered by association, then by the caller's orden fragment, and last by
        ' installment, so a loan's installments appear in sequence.
        sql = sql & " ORDER BY ORDENASOCIACION, " & orden & ", ORDENNUMCUOTA "

        ' An empty association gives 1 and any other value gives 0. This flag is stored in the
        ' header row's Numero3.
        If Asociacion = "" Then
            numAsociacion = 1
        Else
            numAsociacion = 0
        End If

        Try

            ' ReadXml provides the Detalle and Cabecera tables that the NewRow calls below depend
            ' on.
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql

            dr = cmd.ExecuteReader

            While dr.Read

                row = ds.Tables("Detalle").NewRow

                row("Campo9") = dr("ORDENCOMPRANRO")
                row("Campo2") = dr("NUMASOCIACION")
                row("Campo3") = dr("DESASOCIACION")
                row("Campo7") = dr("NUMSOCIO")
                row("Campo6") = dr("SOCIO")
                row("Campo8") = dr("FECHAENTREGA")

                ' If the loan's currency matches codMoneda, the stored amounts are used as they
                ' are. Otherwise the converted amount is divided by cotizacion. For example,
                ' capital 1000 with COTIZACION1 40 and cotizacion 20 gives 1000*40/20 = 2000.
                If dr("CODMONEDA") = codMoneda Then
                    row("Numero1") = Math.Round(dr("CAPITAL"), canDecimales)
                    row("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                    ' Each part is rounded before it is added, so the total matches the sum of the
                    ' two rounded figures.
                    row("Numero3") = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                    row("Numero9") = Math.Round(dr("CUOTAMENSUAL"), canDecimales)
                    row("Numero4") = Math.Round(dr("SALDOCAPITAL"), canDecimales)
                    row("Numero5") = Math.Round(dr("SALDOINTERES"), canDecimales)
                    ' The loan's outstanding capital plus interest, minus this installment's
                    ' remaining amortization and interest.
                    row("Numero6") = Math.Round(dr("SALDOCAPITAL"), canDecimales) + Math.Round(dr("SALDOINTERES"), canDecimales) - Math.Round(dr("SALDOAMORTI"), canDecimales) - Math.Round(dr("SALDOINTE"), canDecimales)
                Else
                    row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero9") = Math.Round(dr("CUOTAMENSUALINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Math.Round(dr("SALDOCAPITALINFORME") / cotizacion, canDecimales)
                    row("Numero5") = Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales)
                    row("Numero6") = Math.Round(dr("SALDOCAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales) - Math.Round(dr("SALDOAMORTIINFORME") / cotizacion, canDecimales) - Math.Round(dr("SALDOINTEINFORME") / cotizacion, canDecimales)
                End If

                ' Numero7 holds the loan's term in installments and Numero8 holds this row's
                ' installment number.
                row("Numero7") = dr("CANTIDADCUOTA")
                row("Numero8") = dr("SALDONROCUOTA")
                ds.Tables("Detalle").Rows.Add(row)

            End While

            ' A single header row is added after the detail loop, even when the query returned no
            ' rows. It is skipped if an exception occurred earlier.
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Numero3") = numAsociacion
            row("Campo1") = empDescripcion
            row("Campo2") = Asociacion
            row("Campo4") = desdeFechaVenc
            row("Campo5") = hastaFechaVenc
            row("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' The exception is shown to the user and not rethrown, so the caller still receives
            ' the partly filled dataset.
            MsgBox(ex.ToString)
        Finally
            ' The connection is closed whether the query succeeded or failed.
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function

#End Region

End Class
