' Builds the data for a contribution withdrawal receipt. Each method runs one parameterized query
' that joins APORTERETIRO to PRESTAMOCLIENTE for a voucher number and a member number. Every
' result row becomes a "Detalle" row holding the date split into day, month name and year, a
' withdrawal-type mark, the amounts, and the amount text split over two dash-padded lines.
' impRetiroAporte leaves its deduction columns at zero, while impRetiroAporte_Total runs
' per-member lookups for loan balances, interest, insurance, orders, event balances and the social
' quota, and subtracts them from the rounded amount. Both methods work through the class-level ds,
' sql, cmd, dr, row and sqlc fields, so each clears ds, reloads it from direccion, fills it and
' returns that same DataSet, with the connection opened by ser.Abrir and closed by ser.Cerrar in
' Finally.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Funcion.Funcion
Imports Funcion.Cadenas

Partial Public Class Informes

#Region "Declaraciones"
#End Region

    ''' <summary>
    ''' Returns ds after adding one Detalle row per matching withdrawal; on an exception it shows
    ''' the message and still returns ds with the rows added before the failure.
    ''' </summary>
    Public Function impRetiroAporte(ByVal NUMCOMPROBANTE As String, ByVal NUMSOCIO As String) As DataSet
        ds.Clear()
        sql = ""
        ' Style 103 renders FECHAMOVIMIENTO as dd/mm/yyyy, so characters 1-2, 4-5 and 7-10 give
        ' DIA, MES and AÑO; a date shown as 05/03/YYYY yields DIA 05 and MES 03. ISNULL turns a
        ' missing TOTALAPORTE into 0 and a missing TIPORETIRO into an empty string, so the reads
        ' below don't meet DBNull for those two columns.
        sql = " SELECT " & vbNewLine & _
            " 1 CODUNION, CODRETIRO, A.CODCLIENTE, CODCOMPROBANTE, NUMCOMPROBANTE, " & vbNewLine & _
            " CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, IMPORTE, A.OBSERVACION, " & vbNewLine & _
            " RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS DESCLIENTE, " & vbNewLine & _
            " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 1, 2) AS DIA, " & vbNewLine & _
            " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 4, 2) AS MES, " & vbNewLine & _
            " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 7, 4) AS AÑO, " & vbNewLine & _
            " ISNULL(C.TOTALAPORTE, 0) AS TOTALAPORTE, ISNULL(A.TIPORETIRO, '') AS TIPORETIRO, " & vbNewLine & _
            " '' TIPOPRESTAMO, '' DESTIPOPRESTAMO " & vbNewLine & _
            " FROM APORTERETIRO A " & vbNewLine & _
            " INNER JOIN PRESTAMOCLIENTE C ON A.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
            " WHERE NUMCOMPROBANTE = @NUMCOMPROBANTE AND C.NUMCLIENTE = @NUMSOCIO "
        Try
            Dim strMes As String
            Dim strTipoRetiro As String
            Dim saporte As String
            Dim sImporte As String
            Dim strLetras As String
            Dim lenCadena As Long
            Dim cadenaAgregada As String
            Dim lenCadena2 As Long
            Dim cadenaAgregada2 As String
            Dim TotalPagar As Decimal
            Dim mtosegSoPres As Decimal
            Dim mtosegCoPres As Decimal
            Dim TotalOrden As Decimal
            Dim TotalEstudio As Decimal

            ' ReadXml loads the file at direccion into ds after Clear and before NewRow, which is
            ' where the Detalle table used below is expected to come from.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' A Nothing argument is sent as an empty string, so AddWithValue never gets Nothing
            ' and an empty value is compared like any other string.
            cmd.Parameters.AddWithValue("@NUMCOMPROBANTE", If(NUMCOMPROBANTE, ""))
            cmd.Parameters.AddWithValue("@NUMSOCIO", If(NUMSOCIO, ""))
            dr = cmd.ExecuteReader
            While dr.Read()
                row = ds.Tables("Detalle").NewRow

                ' MES is a two-digit string, so "01" through "12" are the expected values and
                ' anything else leaves Campo4 unset. If FECHAMOVIMIENTO is null, MES is DBNull,
                ' this assignment throws, and the loop ends through the Catch.
                strMes = dr("MES")
                Select Case strMes
                    Case "01"
                        row("Campo4") = "ENERO"
                    Case "02"
                        row("Campo4") = "FEBRERO"
                    Case "03"
                        row("Campo4") = "MARZO"
                    Case "04"
                        row("Campo4") = "ABRIL"
                    Case "05"
                        row("Campo4") = "MAYO"
                    Case "06"
                        row("Campo4") = "JUNIO"
                    Case "07"
                        row("Campo4") = "JULIO"
                    Case "08"
                        row("Campo4") = "AGOSTO"
                    Case "09"
                        row("Campo4") = "SEPTIEMBRE"
                    Case "10"
                        row("Campo4") = "OCTUBRE"
                    Case "11"
                        row("Campo4") = "NOVIEMBRE"
                    Case "12"
                        row("Campo4") = "DICIEMBRE"
                End Select

                ' Any value other than "T", including the empty string that ISNULL gives for a
                ' missing type, marks Campo8 instead of Campo9, so exactly one of the two boxes
                ' gets an X.
                strTipoRetiro = dr("TIPORETIRO")
                If strTipoRetiro = "T" Then
                    row("Campo9") = "X"
                Else
                    row("Campo8") = "X"
                End If

                saporte = dr("TOTALAPORTE")

                sImporte = dr("IMPORTE")
                row("Campo3") = dr("DIA")
                row("Campo5") = dr("AÑO")
                row("NUMERO1") = dr("IMPORTE")
                row("NUMERO2") = dr("TOTALAPORTE")

                ' mtosegSoPres, mtosegCoPres, TotalOrden, TotalPagar and TotalEstudio are not
                ' assigned in this method and keep the Decimal default of 0, so NUMERO3 to NUMERO5
                ' are 0 and NUMERO6 is just the rounded IMPORTE.
                row("NUMERO3") = mtosegSoPres
                row("NUMERO4") = mtosegCoPres
                row("NUMERO5") = TotalOrden + TotalPagar + TotalEstudio
                ' Math.Round with no digit count rounds to a whole number and sends midpoints to
                ' the even neighbour, so an IMPORTE of 250.5 gives 250 and 251.5 gives 252.
                row("NUMERO6") = Math.Round(dr("IMPORTE")) - ((mtosegSoPres + mtosegCoPres) + (TotalOrden + TotalPagar + TotalEstudio))
                strLetras = Funcion.NumeroaLetras(dr("IMPORTE"))

                ' Text longer than 54 characters is cut after 53, and the trimmed remainder goes
                ' to Campo20 followed by 53 - (length - 1) dashes. A 70-character text leaves 17
                ' characters, so lenCadena is 16, 37 dashes are requested, and the second line
                ' comes to 54 characters.
                If Len(strLetras) > 54 Then
                    row("Campo10") = strLetras.Substring(0, 53)
                    row("Campo20") = strLetras.Substring(53, Len(strLetras) - 53)
                    lenCadena = Len(Trim(row("Campo20"))) - 1
                    cadenaAgregada = Trim(row("Campo20"))
                    cadenaAgregada = cadenaAgregada + Replicate("-", 53 - lenCadena)
                    row("Campo20") = cadenaAgregada
                Else
                    ' Text of 54 characters or fewer stays whole in Campo10 and is padded the same
                    ' way, so a 40-character text gets 14 dashes and exactly 54 gets none, while
                    ' Campo20 becomes a full dash line.
                    row("Campo10") = strLetras
                    row("Campo20") = "---------------------------------------------------------------------------------------------"
                    lenCadena2 = Len(Trim(row("Campo10"))) - 1
                    cadenaAgregada2 = Trim(row("Campo10"))
                    cadenaAgregada2 = cadenaAgregada2 + Replicate("-", 53 - lenCadena2)
                    row("Campo10") = cadenaAgregada2
                End If

                row("Campo7") = dr("DESCLIENTE")
                ' The row joins Detalle only here, after every column is set, so an exception
                ' earlier in the iteration drops the current row.
                ds.Tables("Detalle").Rows.Add(row)
            End While
        Catch ex As Exception
            ' Errors are shown rather than rethrown, so the caller receives ds either way and
            ' can't tell a failed read from an empty result by the return value alone.
            MsgBox(ex.ToString)
        Finally
            ' Runs on both success and failure, so the connection opened by ser.Abrir is released
            ' even after an exception.
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Uses the same query and layout as impRetiroAporte, but the deduction columns come from
    ''' separate lookups on the member's open loans, orders, event charges and social quota.
    ''' </summary>
    Public Function impRetiroAporte_Total(ByVal NUMCOMPROBANTE As String, ByVal NUMSOCIO As String) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT " & vbNewLine & _
            " 1 CODUNION, CODRETIRO, A.CODCLIENTE, CODCOMPROBANTE, NUMCOMPROBANTE, " & vbNewLine & _
            " CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, IMPORTE, A.OBSERVACION, " & vbNewLine & _
            " RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS DESCLIENTE, " & vbNewLine & _
            " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 1, 2) AS DIA, " & vbNewLine & _
            " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 4, 2) AS MES, " & vbNewLine & _
            " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 7, 4) AS AÑO, " & vbNewLine & _
            " ISNULL(C.TOTALAPORTE, 0) AS TOTALAPORTE, ISNULL(A.TIPORETIRO, '') AS TIPORETIRO, " & vbNewLine & _
            " '' TIPOPRESTAMO, '' DESTIPOPRESTAMO " & vbNewLine & _
            " FROM APORTERETIRO A " & vbNewLine & _
            " INNER JOIN PRESTAMOCLIENTE C ON A.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
            " WHERE NUMCOMPROBANTE = @NUMCOMPROBANTE AND C.NUMCLIENTE = @NUMSOCIO "
        Try
            Dim strMes As String
            Dim TOTALESTUDIO As Decimal = 0
            Dim strTipoRetiro As String
            Dim saporte As String
            Dim sImporte As String
            Dim strLetras As String
            Dim lenCadena As Long
            Dim cadenaAgregada As String
            Dim lenCadena2 As Long
            Dim cadenaAgregada2 As String
            Dim mtoSoPresTB As Decimal
            Dim mtoCoPresTB As Decimal
            Dim TotalOrden As Decimal
            Dim CAporte As Decimal
            Dim siCuotaEvento As Decimal
            Dim ICoPresTB As Decimal
            Dim aSoPres As Decimal
            Dim siCuotaPresVarios As Decimal
            Dim ISoPresTB As Decimal
            Dim aCoPres As Decimal
            Dim sPorInteresCoPres As Decimal
            Dim sPorInteresSoPres As Decimal
            Dim mtoSegSoPresNume As Decimal
            Dim mtoSegCoPresNume As Decimal
            Dim CSegSoPresTB As Decimal
            Dim CSegCoPresTB As Decimal
            Dim sPorSegCoPres As Decimal
            Dim sPorSegSoPres As Decimal
            ' Apostrophes are doubled because the lookups below embed the member number inside
            ' quoted SQL literals instead of parameters, so a''b is written for a'b.
            Dim sSocio As String = Replace(NUMSOCIO, "'", "''")

            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMCOMPROBANTE", If(NUMCOMPROBANTE, ""))
            cmd.Parameters.AddWithValue("@NUMSOCIO", If(NUMSOCIO, ""))
            dr = cmd.ExecuteReader
            While dr.Read()
                row = ds.Tables("Detalle").NewRow
                siCuotaEvento = 0
                strMes = dr("MES")
                Select Case strMes
                    Case "01"
                        row("Campo4") = "ENERO"
                    Case "02"
                        row("Campo4") = "FEBRERO"
                    Case "03"
                        row("Campo4") = "MARZO"
                    Case "04"
                        row("Campo4") = "ABRIL"
                    Case "05"
                        row("Campo4") = "MAYO"
                    Case "06"
                        row("Campo4") = "JUNIO"
                    Case "07"
                        row("Campo4") = "JULIO"
                    Case "08"
                        row("Campo4") = "AGOSTO"
                    Case "09"
                        row("Campo4") = "SEPTIEMBRE"
                    Case "10"
                        row("Campo4") = "OCTUBRE"
                    Case "11"
                        row("Campo4") = "NOVIEMBRE"
                    Case "12"
                        row("Campo4") = "DICIEMBRE"
                End Select

                strTipoRetiro = dr("TIPORETIRO")
                If strTipoRetiro = "T" Then
                    row("Campo9") = "X"
                Else
                    row("Campo8") = "X"
                End If
                saporte = dr("TOTALAPORTE")

                sImporte = dr("IMPORTE")
                row("Campo3") = dr("DIA")
                row("Campo5") = dr("AÑO")
                row("NUMERO1") = dr("IMPORTE")
                row("NUMERO2") = dr("TOTALAPORTE")

                ' When NUMSOCIO is empty the lookups are skipped and every deduction local keeps
                ' its current value, which is 0 on the first row because they are declared outside
                ' the loop. Nothing also compares equal to "" in Visual Basic and skips them. With
                ' a member number, the same lookups run again for every reader row.
                If NUMSOCIO <> "" Then
                    ' Loan types 1 and 5 form the SoPres group and all other types form the CoPres
                    ' group. Each query sums SALDOCAPITAL over non-deleted loans with a positive
                    ' balance for this member.
                    mtoSoPresTB = CDec(funcion.EjecutarScript(" SELECT ISNULL(SUM(PC.SALDOCAPITAL),0) as DESCRIPCION " & vbNewLine & _
                " FROM PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
                " INNER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = PC.CODTIPOPRESTAMO " & vbNewLine & _
                " WHERE(PC.SALDOCAPITAL > 0 And PC.ELIMINADO = 0) AND C.NUMCLIENTE = '" & sSocio & "' " & vbNewLine & _
                " AND TP.NUMTIPOPRESTAMO IN ('1','5') " & vbNewLine & _
                " GROUP BY C.CODCLIENTE,C.NOMBRE,C.APELLIDO "))

                    mtoCoPresTB = CDec(funcion.EjecutarScript(" SELECT ISNULL(SUM(PC.SALDOCAPITAL),0) as DESCRIPCION " & vbNewLine & _
                " FROM PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
                " INNER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = PC.CODTIPOPRESTAMO " & vbNewLine & _
                " WHERE(PC.SALDOCAPITAL > 0 And PC.ELIMINADO = 0) AND C.NUMCLIENTE = '" & sSocio & "' " & vbNewLine & _
                " AND TP.NUMTIPOPRESTAMO NOT IN ('1','5') " & vbNewLine & _
                " GROUP BY C.CODCLIENTE,C.NOMBRE,C.APELLIDO "))

                    ' TotalOrden sums IMPORTECUOTA of order lines with SALDOCUOTA above 0 for any
                    ' client carrying this member number, and TOTALESTUDIO sums positive SALDO in
                    ' EVENTOSOCIALCOBRO the same way.
                    TotalOrden = CDec(funcion.EjecutarScript("SELECT ISNULL(SUM(IMPORTECUOTA),0) AS DESCRIPCION " & vbNewLine & _
                " FROM ORDENUTILIZADADET WHERE SALDOCUOTA > 0 AND CODCLIENTE IN " & vbNewLine & _
                " (SELECT CODCLIENTE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = '" & sSocio & "') "))

                    TOTALESTUDIO = CDec(funcion.EjecutarScript("SELECT ISNULL(SUM(SALDO),0) AS DESCRIPCION " & vbNewLine & _
                " FROM EVENTOSOCIALCOBRO WHERE CODCLIENTE IN (SELECT CODCLIENTE FROM " & vbNewLine & _
                " PRESTAMOCLIENTE WHERE NUMCLIENTE = '" & sSocio & "') AND SALDO > 0"))

                    ' The rate queries have no SUM, so each reads a single PORINTERES or PORSEGURO
                    ' value for its group, which is then applied to that group's summed balance.
                    sPorInteresSoPres = CDec(funcion.ExecuteScalar(" SELECT PORINTERES AS PORINTERES" & vbNewLine & _
                " FROM PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
                " INNER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = PC.CODTIPOPRESTAMO " & vbNewLine & _
                " WHERE(PC.SALDOCAPITAL > 0 And PC.ELIMINADO = 0) AND C.NUMCLIENTE = '" & sSocio & "' " & vbNewLine & _
                " AND TP.NUMTIPOPRESTAMO IN ('1','5') "))

                    sPorInteresCoPres = CDec(funcion.ExecuteScalar(" SELECT PORINTERES AS PORINTERES" & vbNewLine & _
                " FROM PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
                " INNER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = PC.CODTIPOPRESTAMO " & vbNewLine & _
                " WHERE(PC.SALDOCAPITAL > 0 And PC.ELIMINADO = 0) AND C.NUMCLIENTE = '" & sSocio & "' " & vbNewLine & _
                " AND TP.NUMTIPOPRESTAMO NOT IN ('1','5') "))

                    ' aSoPres and CAporte run the same CUOTASOCIAL query, so NUMERO11 and NUMERO12
                    ' carry the same value and both enter NUMERO6.
                    aSoPres = CDec(funcion.ExecuteScalar("SELECT ISNULL(CUOTASOCIAL,0) " & vbNewLine & _
                " FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = '" & sSocio & "' "))

                    sPorSegSoPres = CDec(funcion.ExecuteScalar(" SELECT PORSEGURO AS PORSEGURO" & vbNewLine & _
                " FROM PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
                " INNER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = PC.CODTIPOPRESTAMO " & vbNewLine & _
                " WHERE(PC.SALDOCAPITAL > 0 And PC.ELIMINADO = 0) AND C.NUMCLIENTE = '" & sSocio & "' " & vbNewLine & _
                " AND TP.NUMTIPOPRESTAMO IN ('1','5') "))

                    sPorSegCoPres = CDec(funcion.ExecuteScalar(" SELECT PORSEGURO AS PORSEGURO" & vbNewLine & _
                " FROM PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
                " INNER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = PC.CODTIPOPRESTAMO " & vbNewLine & _
                " WHERE(PC.SALDOCAPITAL > 0 And PC.ELIMINADO = 0) AND C.NUMCLIENTE = '" & sSocio & "' " & vbNewLine & _
                " AND TP.NUMTIPOPRESTAMO NOT IN ('1','5') "))

                    CAporte = CDec(funcion.ExecuteScalar("SELECT ISNULL(CUOTASOCIAL,0) " & vbNewLine & _
                " FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = '" & sSocio & "' "))

                End If

                row("NUMERO3") = mtoSoPresTB
                row("NUMERO4") = mtoCoPresTB
                ' siCuotaPresVarios stays at its Decimal default of 0 in this method, so NUMERO5
                ' is TotalOrden + TOTALESTUDIO.
                row("NUMERO5") = TotalOrden + siCuotaPresVarios + TOTALESTUDIO

                ' Each amount is balance times percentage over 100, so a 500 balance at 2 gives 10
                ' of interest and at 1 gives 5 of insurance.
                row("NUMERO7") = (mtoSoPresTB * sPorInteresSoPres) / 100
                row("NUMERO9") = (mtoCoPresTB * sPorInteresCoPres) / 100
                row("NUMERO11") = aSoPres

                ' The sums read back the values just stored in the row, so they use the Detalle
                ' column types. mtoSegSoPresNume adds both interest amounts and the quota, and
                ' mtoSegCoPresNume adds both insurance amounts and the quota.
                mtoSegSoPresNume = (row("NUMERO7") + row("NUMERO9")) + row("NUMERO11")

                row("NUMERO8") = (mtoSoPresTB * sPorSegSoPres) / 100
                row("NUMERO10") = (mtoCoPresTB * sPorSegCoPres) / 100
                row("NUMERO12") = CAporte

                mtoSegCoPresNume = row("NUMERO8") + row("NUMERO10") + row("NUMERO12")

                ' Take IMPORTE 1000.4, balances 500 and 200, interest rates 2 and 3, insurance
                ' rates 1 and 0.5, quota 20, orders 30 and event balance 10. Interest plus quota
                ' is 36, insurance plus quota is 26 and NUMERO5 is 40, so NUMERO6 = 1000 - (700 +
                ' 40 + 36 + 26) = 198.
                row("NUMERO6") = Math.Round(dr("IMPORTE")) - ((mtoSoPresTB + mtoCoPresTB) + (TotalOrden + siCuotaPresVarios + TOTALESTUDIO) + (mtoSegSoPresNume + mtoSegCoPresNume))

                ' Same two-line, dash-padded layout as impRetiroAporte: text above 54 characters
                ' is cut after 53, otherwise it is kept whole with a full dash line in Campo20.
                strLetras = Funcion.NumeroaLetras(dr("IMPORTE"))

                If Len(strLetras) > 54 Then
                    row("Campo10") = strLetras.Substring(0, 53)
                    row("Campo20") = strLetras.Substring(53, Len(strLetras) - 53)
                    lenCadena = Len(Trim(row("Campo20"))) - 1
                    cadenaAgregada = Trim(row("Campo20"))
                    cadenaAgregada = cadenaAgregada + Replicate("-", 53 - lenCadena)
                    row("Campo20") = cadenaAgregada
                Else
                    row("Campo10") = strLetras
                    row("Campo20") = "---------------------------------------------------------------------------------------------"
                    lenCadena2 = Len(Trim(row("Campo10"))) - 1
                    cadenaAgregada2 = Trim(row("Campo10"))
                    cadenaAgregada2 = cadenaAgregada2 + Replicate("-", 53 - lenCadena2)
                    row("Campo10") = cadenaAgregada2
                End If

                row("Campo7") = dr("DESCLIENTE")
                ds.Tables("Detalle").Rows.Add(row)
            End While
        Catch ex As Exception
            ' A lookup result that CDec can't convert also ends the loop here, and the rows added
            ' so far are still returned.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

End Class
