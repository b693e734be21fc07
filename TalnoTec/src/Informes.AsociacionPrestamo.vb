Imports System.Data.SqlClient
Imports Funcion.cFunciones

Partial Public Class Informes

    ''' <summary>
    ''' Builds the loan detail report. It runs one query over the company's non-deleted loans and
    ''' copies each row into the "Detalle" table, with amounts in the requested currency. It then
    ''' adds one "Cabecera" row with the title, company description, range texts and currency name.
    ''' The range parameters are only printed in that header; filtering comes only from condiciones,
    ''' which is appended verbatim after the WHERE clause and so must be empty or start with an
    ''' operator such as AND.
    ''' </summary>
    Function infAsociacionPrestamo(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, _
                                     ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                     ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, _
                                     ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, _
                                     ByVal tipo As Byte) As DataSet

        ' ds and the query text are shared with the other report methods, so clearing first drops
        ' rows left by an earlier report; a caller still holding the returned DataSet sees it
        ' emptied by the next call.
        ds.Clear()
        sql = ""
        ' ORDENASOCIACION left-pads the number with zeros to ten characters, so '42' becomes
        ' '0000000042' and sorts before '100' as text. ORDENFECHAENTREGA keeps a real datetime for
        ' date order, while FECHAENTREGA is the dd/mm/yyyy display text (style 103), which would
        ' sort by day first. Each *INFORME column multiplies an amount by the rate stored on the
        ' loan.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
                " CONVERT(DATETIME,ASP.FECHAENTREGA) AS ORDENFECHAENTREGA, " & _
                " CONVERT(VARCHAR(10),ASP.FECHAENTREGA,103) AS FECHAENTREGA, ASP.CODMONEDA AS CODMONEDA, " & _
                " ASP.CAPITAL  AS CAPITAL, ASP.INTERES AS INTERES, " & _
                " ASP.SALDOCAPITAL AS SALDOCAPITAL, " & _
                " ASP.IMPORTECUOTA AS CUOTA, " & _
                " (ASP.CAPITAL * ASP.COTIZACION1) AS CAPITALINFORME, (ASP.INTERES * ASP.COTIZACION1) AS INTERESINFORME, " & _
                " (ASP.SALDOCAPITAL * COTIZACION1)  AS SALDOCAPITALINFORME, " & _
                " (ASP.IMPORTECUOTA * COTIZACION1) AS CUOTAINFORME, RTRIM(ASP.ORDENCOMPRANRO) AS ORNDENCOMPRANRO, ASP.PLAZO, " & _
                " CONVERT(VARCHAR(10), ASP.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, " & _
                " ASP.CODSOCIO AS CODSOCIO, ASO.NUMSOCIO AS NUMSOCIO,RTRIM(RTRIM(ASO.APELLIDO)+' '+RTRIM(ASO.NOMBRE)) AS SOCIO, " & _
                " ASP.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
                " RTRIM(A.TELEFONO) AS TELEFONO " & _
                " FROM ASOCIACIONPRESTAMOCAB ASP " & _
                " INNER JOIN ASOCIACIONSOCIOS ASO ON ASP.CODSOCIO = ASO.CODSOCIO " & _
                " INNER JOIN ASOCIACION AA ON ASO.CODASOCIACION = AA.CODASOCIACION " & _
                " INNER JOIN ASOCIACION A ON ASP.CODASOCIACION = A.CODASOCIACION " & _
                " WHERE ASP.ELIMINADO = 0 AND ASP.CODEMPRESA = " & CStr(empCodigo) & " " & condiciones
        sql = sql & "  ORDER BY "

        ' tipo 1 orders by the padded number, giving numeric order; any other value orders by the
        ' raw trimmed text, where '100' comes before '42'. Within an association, loans follow
        ' delivery date.
        If tipo = 1 Then
            sql = sql & " ORDENASOCIACION, ORDENFECHAENTREGA "
        Else
            sql = sql & " NUMASOCIACION, ORDENFECHAENTREGA "
        End If

        Try
            ' The XML at direccion must supply the "Detalle" and "Cabecera" tables that the code
            ' below fills; loading it inside the Try sends a missing or bad file to the message
            ' box.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read()
                row = ds.Tables("Detalle").NewRow()
                row("Campo1") = dr("FECHAENTREGA")
                row("Campo2") = dr("SOCIO")
                ' Loans already in the requested currency keep their stored amounts; all others
                ' are converted through the report rate. Example: capital 100 with COTIZACION1 40
                ' and cotizacion 20 gives 100 * 40 / 20 = 200.
                If dr("CODMONEDA") = codMoneda Then
                    row("Numero1") = Math.Round(dr("CAPITAL"), canDecimales)
                    row("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                    ' The total adds the two already-rounded values, so it matches Numero1 plus
                    ' Numero2 as printed.
                    row("Numero3") = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                    row("Numero5") = Math.Round(dr("CUOTA"), canDecimales)
                Else
                    row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero5") = Math.Round(dr("CUOTAINFORME") / cotizacion, canDecimales)
                End If
                row("Campo8") = dr("ORNDENCOMPRANRO")
                ' In this layout Numero4 holds the term and Numero5 the installment; the summary
                ' method reuses those columns for balances.
                row("Numero4") = dr("PLAZO")
                row("Campo6") = dr("PRIMERVENCIMIENTO")
                row("Campo4") = dr("NUMASOCIACION")
                row("Campo7") = dr("DESASOCIACION")
                row("Campo3") = dr("TELEFONO")
                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' The header row is added only after the read loop ends; if the query fails partway,
            ' no header is added and the partly filled dataset is still returned.
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo3") = hastaAsociacion
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' Errors are not rethrown: the user sees the exception text and the caller receives ds
            ' as it stood.
            MsgBox(ex.ToString)
        Finally
            ' Runs on both success and failure, so the connection opened by ser.Abrir always goes
            ' back through ser.Cerrar.
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Summary version of infAsociacionPrestamo, with the same parameters, filtering and ordering.
    ''' It also reads the interest balance. Each detail row gets the original capital and interest
    ''' with their total, plus the outstanding capital and interest with their total. Besides the
    ''' date and member name, only the association number and description are carried as text.
    ''' </summary>
    Function infResumenAsociacionPrestamo(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, _
                                     ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                     ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, _
                                     ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, _
                                     ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""
        ' Same query as the detail report, plus SALDOINTERES and its converted form
        ' SALDOINTERESINFORME, which the balance columns below need.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
                " CONVERT(DATETIME,ASP.FECHAENTREGA) AS ORDENFECHAENTREGA, " & _
                " CONVERT(VARCHAR(10),ASP.FECHAENTREGA,103) AS FECHAENTREGA, ASP.CODMONEDA AS CODMONEDA, " & _
                " ASP.CAPITAL AS CAPITAL, ASP.INTERES AS INTERES, " & _
                "  ASP.SALDOCAPITAL AS SALDOCAPITAL, ASP.SALDOINTERES AS SALDOINTERES, ASP.IMPORTECUOTA AS CUOTA, " & _
                " (ASP.CAPITAL * ASP.COTIZACION1) AS CAPITALINFORME, (ASP.INTERES * ASP.COTIZACION1) AS INTERESINFORME, " & _
                " (ASP.SALDOCAPITAL * COTIZACION1)  AS SALDOCAPITALINFORME, (ASP.SALDOINTERES * COTIZACION1) AS SALDOINTERESINFORME, " & _
                " (ASP.IMPORTECUOTA * COTIZACION1) AS CUOTAINFORME, RTRIM(ASP.ORDENCOMPRANRO) AS ORNDENCOMPRANRO, ASP.PLAZO,  " & _
                " CONVERT(VARCHAR(10), ASP.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, " & _
                " ASP.CODSOCIO AS CODSOCIO, ASO.NUMSOCIO AS NUMSOCIO,RTRIM(RTRIM(ASO.APELLIDO)+' '+RTRIM(ASO.NOMBRE)) AS SOCIO, " & _
                " ASP.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
                " RTRIM(A.TELEFONO) AS TELEFONO " & _
                " FROM ASOCIACIONPRESTAMOCAB ASP " & _
                " INNER JOIN ASOCIACIONSOCIOS ASO ON ASP.CODSOCIO = ASO.CODSOCIO " & _
                " INNER JOIN ASOCIACION AA ON ASO.CODASOCIACION = AA.CODASOCIACION " & _
                " INNER JOIN ASOCIACION A ON ASP.CODASOCIACION = A.CODASOCIACION " & _
                " WHERE ASP.ELIMINADO = 0 AND ASP.CODEMPRESA = " & CStr(empCodigo) & " " & condiciones
        sql = sql & "  ORDER BY "

        If tipo = 1 Then
            sql = sql & " ORDENASOCIACION, ORDENFECHAENTREGA "
        Else
            sql = sql & " NUMASOCIACION, ORDENFECHAENTREGA "
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read()
                row = ds.Tables("Detalle").NewRow()
                row("Campo1") = dr("FECHAENTREGA")
                row("Campo2") = dr("SOCIO")
                If dr("CODMONEDA") = codMoneda Then
                    row("Numero1") = Math.Round(dr("CAPITAL"), canDecimales)
                    row("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                    row("Numero3") = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                    ' Numero4 to Numero6 hold the outstanding balances; Numero6 adds the rounded
                    ' capital and interest balances, just as Numero3 adds the rounded originals.
                    row("Numero4") = Math.Round(dr("SALDOCAPITAL"), canDecimales)
                    row("Numero5") = Math.Round(dr("SALDOINTERES"), canDecimales)
                    row("Numero6") = Math.Round(dr("SALDOCAPITAL"), canDecimales) + Math.Round(dr("SALDOINTERES"), canDecimales)
                Else
                    ' Conversion follows the detail report's rule: the stored amount times the
                    ' loan's rate, divided by cotizacion, then rounded to canDecimales places.
                    row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Math.Round(dr("SALDOCAPITALINFORME") / cotizacion, canDecimales)
                    row("Numero5") = Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales)
                    row("Numero6") = Math.Round(dr("SALDOCAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales)
                End If

                ' Unlike the detail report, no purchase order, term, first due date or phone is
                ' copied; a summary row holds only the date, member, association number and
                ' description as text.
                row("Campo4") = dr("NUMASOCIACION")
                row("Campo7") = dr("DESASOCIACION")
                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' The header fields match the detail report's one for one.
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo3") = hastaAsociacion
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        ' Returns the shared ds itself, which the next report call clears.
        Return ds

    End Function

End Class
