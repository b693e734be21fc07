' Builds the data for printing promissory notes: each function clears the shared DataSet, reloads
' its layout from the XML file at direccion, runs one query over the sqlc connection and copies
' each result row into the generic Campo/Numero columns of the Detalle table. ImpPagare serves
' association loans and splits the text form of capital plus interest over two lines.
' ImpPagareCliente serves client loans and, depending on tipo, adds one row for the whole loan,
' one row per installment, or both. Both functions use the class-level ds, cmd, dr, row and sql,
' so calls must not overlap. Errors are shown in a message box, and the DataSet is returned
' holding whatever rows were added before the failure.
Imports System.Data.SqlClient

Imports Funcion
Imports TxtMoneda

Partial Public Class Informes
#Region "Declaraciones"

#End Region

    ''' <summary>
    ''' Returns the note data for one association loan of the current company, with every amount
    ''' rounded to canDecimales places.
    ''' </summary>
    Function ImpPagare(ByVal codPrestamo As Long, ByVal canDecimales As Integer) As DataSet
        ' Clearing first keeps rows from an earlier report out of this one, because ds is shared.
        ds.Clear()
        sql = ""
        ' Filters by empCodigo and codPrestamo and skips deleted loans; each matching row becomes
        ' one Detalle row.
        sql = " SELECT ASP.NUMPRESTAMO AS NUMPRESTAMO, " & _
            "RTRIM(ASP.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " & _
            " ASP.CAPITAL  AS CAPITAL, ASP.INTERES AS INTERES, " & _
            " ASP.CODSOCIO AS CODSOCIO, ASO.NUMSOCIO AS NUMSOCIO, " & _
            " RTRIM(RTRIM(ASO.APELLIDO)+', '+RTRIM(ASO.NOMBRE)) AS SOCIO, " & _
            " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & _
            " RTRIM(M.NUMMONEDA) AS NUMMONEDA " & _
            " FROM ASOCIACIONPRESTAMOCAB ASP " & _
            " INNER JOIN ASOCIACIONSOCIOS ASO ON ASP.CODSOCIO = ASO.CODSOCIO " & _
            " INNER JOIN ASOCIACION A ON ASP.CODASOCIACION = A.CODASOCIACION " & _
            " INNER JOIN MONEDA M ON ASP.CODMONEDA = M.CODMONEDA " & _
            " WHERE ASP.ELIMINADO = 0 AND ASP.CODEMPRESA =  " & empCodigo & _
            "   AND ASP.CODPRESTAMO = " & codPrestamo & " "
        Try
            ' Detalle must exist after this load, since every NewRow call below depends on it.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Numero4") = dr("NUMPRESTAMO")
                row("Campo3") = dr("NUMSOCIO")
                row("Campo4") = dr("SOCIO")
                ' Each part is rounded before the two are added, so the total equals the printed
                ' parts. For example, with canDecimales 2, a capital of 1000.456 and an interest
                ' of 12.123 give 1000.46 + 12.12 = 1012.58.
                row("Numero1") = Math.Round(dr("CAPITAL"), canDecimales)
                row("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                row("Numero3") = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                row("Campo6") = dr("NUMMONEDA")
                Dim txt As New TxtMoneda.TxtMoneda
                txt.TxtMonedaDecimales = canDecimales
                ' Campo7 receives whatever Text holds after TextoSQL processes it, with four
                ' asterisks added in front.
                txt.Text = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                txt.TextoSQL(txt.Text)
                Dim strM As String = txt.Text
                strM = Cadenas.Replicate("*", 4) + strM
                row("Campo7") = strM

                ' The rounded total is turned into text and laid out on two lines of at most about
                ' 55 characters each.
                Dim letras As String = Funcion.NumeroaLetras(Math.Round(Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales), canDecimales))
                ' The cut falls at the last space within the first 55 characters. For a
                ' 70-character text whose last space there is at index 48, Campo5 gets characters
                ' 0 to 47 and Campo8 gets the rest, starting with that space, plus "._". If there
                ' is no space, posicion is -1 and Substring throws into the Catch.
                If Len(letras) > 55 Then
                    Dim subletra As String = letras.Substring(0, 55)
                    Dim posicion As Integer = subletra.LastIndexOf(" ")
                    row("Campo5") = letras.Substring(0, posicion)
                    row("Campo8") = letras.Substring(posicion, Len(letras) - posicion) & "._"
                Else
                    ' A short text fits on the first line, and Campo8 gets "--" so the second line
                    ' is not left blank.
                    row("Campo5") = letras & "._"
                    row("Campo8") = "--"
                End If

                ' Takes the first character of empDescripcion, so an empty description throws
                ' here.
                row("Campo10") = empDescripcion.Substring(0, 1) + dr("NUMASOCIACION")
                row("Campo11") = dr("ORDENCOMPRANRO")
                ds.Tables("Detalle").Rows.Add(row)
            End While
        Catch exc As Exception
            MsgBox(exc.ToString(), MsgBoxStyle.OkOnly, vbNullString)
        Finally
            ' Runs on both success and failure, so the connection opened above is always passed to
            ' Cerrar.
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' tipo 1 adds one row for the whole outstanding loan. tipo 2 adds one row per installment.
    ''' tipo 3 adds the per-installment rows and then a whole-loan row. Any other tipo adds no rows.
    ''' A nonzero mostrarFecha fills the day, month and year of the delivery date.
    ''' </summary>
    Function ImpPagareCliente(ByVal tipo As Integer, ByVal mostrarFecha As Integer, ByVal codPrestamo As String) As DataSet
        Dim numPres As String
        Dim total As Decimal
        Dim numCli As String
        Dim cliente As String
        Dim direccCliente As String
        Dim numCodeudor As String
        Dim codeudor As String
        Dim direccCodeudor As String
        ds.Clear()
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            sql = ""
            ' Joining PRESTAMODETALLE gives one result row per installment, each repeating the
            ' header fields. The co-debtor is the lowest CODCODEUDOR on the loan request. The
            ' outer joins plus ISNULL turn a missing co-debtor into empty strings, not nulls.
            sql = " SELECT S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
                " P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " & _
                " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
                " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
                " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, RTRIM(CL.DIRECCION) AS DIRECCIONCLIENTE, " & _
                " ISNULL(PC.CODCODEUDOR, 0) AS CODCODEUDOR, ISNULL(RTRIM(PC.NUMCODEUDOR), '') AS NUMCODEUDOR, " & _
                " ISNULL(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE), '') AS CODEUDOR, ISNULL(RTRIM(PC.DIRECCION), '') AS DIRECCIONCODEUDOR, " & _
                " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " & _
                " SO.CUOTAS AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " & _
                " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, " & _
                " P.SALDOCAPITAL, P.SALDOINTERES, (P.SALDOCAPITAL + P.SALDOINTERES) AS TOTALPRESTAMO, " & _
                " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " & _
                " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " & _
                " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " & _
                " ISNULL(CONVERT(VARCHAR(10),P.ULTIMOPAGO,103), '') AS  ULTIMOPAGO, " & _
                " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " & _
                " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " & _
                " SO.CODSOLICITUD, SO.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " & _
                " P.IMPORTECUOTA AS IMPORTECUOTA, CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO, " & _
                " PD.SALDOCUOTA AS TOTALCUOTA, NUMCUOTA AS CUOTA " & _
                " FROM PRESTAMOCABECERA P INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & _
                " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
                " INNER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " & _
                " INNER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & _
                " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & _
                " LEFT OUTER JOIN (SELECT CODSOLICITUD, MIN(CODCODEUDOR) AS CODCODEUDOR FROM PRESTAMOSOLICITUDCODEUDOR GROUP BY CODSOLICITUD) PSC ON SO.CODSOLICITUD = PSC.CODSOLICITUD " & _
                " LEFT OUTER JOIN PRESTAMOCODEUDOR PC ON PSC.CODCODEUDOR = PC.CODCODEUDOR " & _
                " WHERE P.ELIMINADO = 0 AND P.CODPRESTAMO = @codPrestamo"

            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The parameters are cleared before and after execution, so the shared cmd carries no
            ' stale @codPrestamo into the next command.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@codPrestamo", codPrestamo)
            dr = cmd.ExecuteReader
            cmd.Parameters.Clear()
            While dr.Read
                numPres = dr("NUMPRESTAMO")
                Dim numCuota As String = dr("CUOTA")
                ' TOTALPRESTAMO is outstanding capital plus outstanding interest, not the original
                ' amounts.
                total = dr("TOTALPRESTAMO")
                Dim totalCuota As Decimal = dr("TOTALCUOTA")
                numCli = dr("NUMCLIENTE")
                cliente = dr("CLIENTE")
                direccCliente = dr("DIRECCIONCLIENTE")
                numCodeudor = dr("NUMCODEUDOR")
                codeudor = dr("CODEUDOR")
                direccCodeudor = dr("DIRECCIONCODEUDOR")
                Dim moneda As String = dr("DESMONEDA")
                ' FECHAENTREGA comes back in style 103 (dd/mm/yyyy), which matches this exact
                ' pattern. A null delivery date yields an empty string, which makes ParseExact
                ' throw.
                Dim fechas As DateTime = DateTime.ParseExact(dr("FECHAENTREGA").ToString(), "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)

                Select Case tipo
                    Case 1
                        row = ds.Tables("Detalle").NewRow
                        row("Campo1") = numPres
                        row("Campo2") = Funcion.NumeroaLetras(total)
                        row("Numero1") = total
                        row("Campo3") = cliente
                        row("Campo4") = direccCliente
                        row("Campo5") = numCli
                        row("Campo6") = codeudor
                        row("Campo7") = direccCodeudor
                        row("Campo8") = numCodeudor
                        If Not mostrarFecha = 0 Then
                            row("Campo9") = fechas.Day
                            row("Campo10") = funcion.textomes(fechas.Month)
                            row("Campo11") = fechas.Year
                        End If

                        row("Campo12") = empDescripcion.Substring(0, 1)
                        ds.Tables("Detalle").Rows.Add(row)
                        ' Every result row carries the same loan totals, so one row is enough and
                        ' the loop stops after the first installment.
                        Exit While
                    ' Campo1 becomes the loan number and installment number joined by "/", and the
                    ' amount is that installment's outstanding balance.
                    Case 2
                        row = ds.Tables("Detalle").NewRow
                        row("Campo1") = numPres & "/" & numCuota
                        row("Campo2") = Funcion.NumeroaLetras(totalCuota)
                        row("Numero1") = totalCuota
                        row("Campo3") = cliente
                        row("Campo4") = direccCliente
                        row("Campo5") = numCli
                        row("Campo6") = codeudor
                        row("Campo7") = direccCodeudor
                        row("Campo8") = numCodeudor
                        If Not mostrarFecha = 0 Then
                            row("Campo9") = fechas.Day
                            row("Campo10") = funcion.textomes(fechas.Month)
                            row("Campo11") = fechas.Year
                        End If

                        row("Campo12") = empDescripcion.Substring(0, 1)
                        ds.Tables("Detalle").Rows.Add(row)
                    Case 3
                        row = ds.Tables("Detalle").NewRow
                        row("Campo1") = numPres & "/" & numCuota
                        row("Campo2") = Funcion.NumeroaLetras(totalCuota)
                        row("Numero1") = totalCuota
                        row("Campo3") = cliente
                        row("Campo4") = direccCliente
                        row("Campo5") = numCli
                        row("Campo6") = codeudor
                        row("Campo7") = direccCodeudor
                        row("Campo8") = numCodeudor
                        If Not mostrarFecha = 0 Then
                            row("Campo9") = fechas.Day
                            row("Campo10") = funcion.textomes(fechas.Month)
                            row("Campo11") = fechas.Year
                        End If

                        row("Campo12") = empDescripcion.Substring(0, 1)
                        ds.Tables("Detalle").Rows.Add(row)
                End Select
            End While

            ' The summary row uses the values from the last row read, which are loan-level fields
            ' shared by every installment row. It never carries date fields.
            If tipo = 3 Then
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = numPres
                row("Campo2") = Funcion.NumeroaLetras(total)
                row("Numero1") = total
                row("Campo3") = cliente
                row("Campo4") = direccCliente
                row("Campo5") = numCli
                row("Campo6") = codeudor
                row("Campo7") = direccCodeudor
                row("Campo8") = numCodeudor
                row("Campo12") = empDescripcion.Substring(0, 1)
                ds.Tables("Detalle").Rows.Add(row)
            End If
        Catch exc As Exception
            ' The exception is reported but not rethrown, so the caller receives ds with only the
            ' rows added so far.
            MsgBox(exc.ToString(), MsgBoxStyle.OkOnly, vbNullString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function
End Class
