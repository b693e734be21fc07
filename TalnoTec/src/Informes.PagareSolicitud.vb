' Fills report DataSets for a promissory note, a loan request, a repayment proforma and an
' instalment table. Each method loads the table layout from the XML file at direccion, adds rows
' to its Cabecera table and, where used, its Detalle table, and returns the DataSet. On error it
' shows the exception in a message box and still returns whatever was filled. infPagare,
' infSolicitud and infTablaCuota share the class fields ds, row, cmd, dr, sql and sqlc, so each
' call clears and refills the same ds, while infProforma builds its own DataSet. The two query
' methods open sqlc through ser.Abrir and close it through ser.Cerrar in Finally.
#Region " Librerias "

Imports System.Data.SqlClient
Imports BD.ABD
Imports Funcion.Cadenas
Imports Funcion.Validacion
Imports Funcion.Funcion
Imports TxtMoneda.Numalet
Imports Funcion
Imports System.Data
Imports System.Drawing.Printing
Imports System.Drawing

#End Region

Partial Public Class Informes

#Region " Declaraciones "

#End Region

#Region " Propiedades Publicas "

#End Region

#Region " CONTROL PAGARE "

    ''' <summary>
    ''' Reads one note by number for the current company (empCodigo) and adds a Cabecera row for
    ''' each result row. The joins to the request and co-debtor tables are LEFT OUTER, so a note
    ''' with no co-debtor still gives one row with empty co-debtor fields, and a request with
    ''' several co-debtors gives one row per co-debtor. Style 103 formats dates as dd/mm/yyyy, which
    ''' is why DIA, MES and AÑO are cut at positions 1, 4 and 7. DIA_TEXTO and MESAÑO_TEXTO both
    ''' carry the whole due date, or '' when none is set.
    ''' </summary>
    Public Function infPagare(ByVal NUMPAGARE As String) As DataSet
        ' ds is a class field shared with infSolicitud and infTablaCuota. Clearing it drops the
        ' rows left by the previous call, and a caller still holding that earlier result sees them
        ' gone.
        ds.Clear()
        sql = ""
        sql = " " & _
                "SELECT " & ControlChars.CrLf & _
                " RTRIM(P.NUMPAGARE) AS NUMPAGARE, " & ControlChars.CrLf & _
                " ISNULL(CONVERT(VARCHAR(10),P.FECHAVCTO,103),'') AS VENCIMIENTO, " & ControlChars.CrLf & _
                " CONVERT(VARCHAR(10),P.FECHAEMISION,103) AS DIAENTERO, " & ControlChars.CrLf & _
                " SUBSTRING(CONVERT(VARCHAR(10),P.FECHAEMISION,103), 1, 2) AS DIA, " & ControlChars.CrLf & _
                " SUBSTRING(CONVERT(VARCHAR(10),P.FECHAEMISION,103), 4, 2) AS MES, " & ControlChars.CrLf & _
                " SUBSTRING(CONVERT(VARCHAR(10),P.FECHAEMISION,103), 7, 4) AS AÑO, " & ControlChars.CrLf & _
                " ISNULL(CONVERT(VARCHAR(10),P.FECHAVCTO,103), '') AS DIA_TEXTO, " & ControlChars.CrLf & _
                " ISNULL(CONVERT(VARCHAR(10),P.FECHAVCTO,103), '') AS MESAÑO_TEXTO, " & ControlChars.CrLf & _
                " /*'ZALNOLIA S.A.'*/ '' AS BENEFICIARIO,  " & ControlChars.CrLf & _
                " CAST(P.IMPORTE AS NUMERIC) AS GS, " & ControlChars.CrLf & _
                " RTRIM(S.NOMBRE) + ' ' + RTRIM(S.APELLIDO) AS NOMBRE, " & ControlChars.CrLf & _
                " RTRIM(S.DIRECCION) AS DIRECCION, S.NUMCEDULA, " & ControlChars.CrLf & _
                " RTRIM(S.NUMCLIENTE) AS CEDULA, ISNULL(RTRIM(S.TELEFONO), 0) AS TELEFONOCLI, " & ControlChars.CrLf & _
                " RTRIM(ISNULL(CD.NOMBRE, '')) + ' ' + RTRIM(ISNULL(CD.APELLIDO, '')) AS NOMBRE2, " & ControlChars.CrLf & _
                " RTRIM(ISNULL(CD.DIRECCION, '')) AS DIRECCION2, " & ControlChars.CrLf & _
                " RTRIM(ISNULL(CD.NUMCODEUDOR, '')) AS CEDULA2, ISNULL(RTRIM(CD.TELEFONO), '') AS TELEFONO2 " & ControlChars.CrLf & _
                " FROM PAGARE P " & ControlChars.CrLf & _
                " INNER JOIN PRESTAMOCABECERA C ON C.CODPRESTAMO = P.CODPRESTAMO " & ControlChars.CrLf & _
                " INNER JOIN PRESTAMOCLIENTE S ON S.CODCLIENTE = C.CODCLIENTE " & ControlChars.CrLf & _
                " LEFT OUTER JOIN PRESTAMOSOLICITUD PS ON C.CODSOLICITUD = PS.CODSOLICITUD " & ControlChars.CrLf & _
                " LEFT OUTER JOIN PRESTAMOSOLICITUDCODEUDOR D ON PS.CODSOLICITUD = D.CODSOLICITUD " & ControlChars.CrLf & _
                " LEFT OUTER JOIN PRESTAMOCODEUDOR CD ON CD.CODCODEUDOR = D.CODCODEUDOR " & ControlChars.CrLf & _
                " WHERE P.CODEMPRESA = " & empCodigo & " AND P.NUMPAGARE = @NUMPAGARE "


        Try
            ' The XML file at direccion must define a Cabecera table with the Campo columns set
            ' below. A missing table or column throws inside the loop and ends in the Catch.
            ds.ReadXml(direccion)

            ' abre la conexion a la base de datos.
            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' The number is sent as a parameter, and If turns Nothing into an empty string instead
            ' of failing.
            cmd.Parameters.AddWithValue("@NUMPAGARE", If(NUMPAGARE, ""))

            dr = cmd.ExecuteReader()

            While dr.Read()
                row = ds.Tables("Cabecera").NewRow
                row.Item("Campo1") = dr.Item("NUMPAGARE")
                row.Item("Campo2") = dr.Item("VENCIMIENTO")
                row.Item("Campo3") = dr.Item("DIA")
                Dim mes As String
                ' A NULL emission date makes MES DBNull, which cannot convert to String, so the
                ' row is abandoned and the Catch reports it. A value outside 01 to 12 leaves
                ' Campo4 unset.
                mes = dr.Item("MES")
                Select Case mes
                    Case "01"
                        row.Item("Campo4") = "ENERO"
                    Case "02"
                        row.Item("Campo4") = "FEBRERO"
                    Case "03"
                        row.Item("Campo4") = "MARZO"
                    Case "04"
                        row.Item("Campo4") = "ABRIL"
                    Case "05"
                        row.Item("Campo4") = "MAYO"
                    Case "06"
                        row.Item("Campo4") = "JUNIO"
                    Case "07"
                        row.Item("Campo4") = "JULIO"
                    Case "08"
                        row.Item("Campo4") = "AGOSTO"
                    Case "09"
                        row.Item("Campo4") = "SEPTIEMBRE"
                    Case "10"
                        row.Item("Campo4") = "OCTUBRE"
                    Case "11"
                        row.Item("Campo4") = "NOVIEMBRE"
                    Case "12"
                        row.Item("Campo4") = "DICIEMBRE"
                End Select
                row.Item("Campo5") = dr.Item("AÑO")
                row.Item("Campo6") = dr.Item("DIA_TEXTO")
                row.Item("Campo7") = dr.Item("MESAÑO_TEXTO")
                Dim Letras As String
                ' Letras holds GS as NumeroaLetras renders it. The branches below spread it over
                ' two printed fields, Campo10 and Campo20, each filled out to 65 characters with
                ' dashes.
                Letras = NumeroaLetras(dr.Item("GS"))

                ' Only texts longer than 65 characters are split: the first 64 characters go to
                ' Campo10 and the rest to Campo20. A text of exactly 65 stays whole in Campo10,
                ' and Campo10 is not padded in this branch.
                If (Len(Letras) > 65) Then
                    '' tamaño del padding 

                    row.Item("Campo10") = Letras.Substring(0, 64)
                    row.Item("Campo20") = Letras.Substring(64, Len(Letras) - 64)

                    '' tamaño del campo 20
                    Dim long_2 As Long
                    Dim aux_2 As String
                    ' The padding adds 64 - (length - 1) dashes, which brings the trimmed text to
                    ' 65 characters. For example, a 10-character remainder gets 55 dashes.
                    long_2 = Len(Trim(row.Item("Campo20"))) - 1
                    aux_2 = Trim(row.Item("Campo20"))
                    aux_2 = aux_2 + Replicate("-", 64 - long_2)
                    row.Item("Campo20") = aux_2

                Else
                    row.Item("Campo10") = Letras
                    ' With no second part, Campo20 is a fixed run of dashes, so that field still
                    ' prints filled.
                    row.Item("Campo20") = "---------------------------------------------------------------------------------------------"

                    '' tamaño del campo 10

                    Dim long_2 As Long
                    Dim aux_2 As String
                    ' Campo10 gets the same padding. A 40-character text gets 64 - 39 = 25 dashes,
                    ' 65 characters in all, and a text of exactly 65 gets none.
                    long_2 = Len(Trim(row.Item("Campo10"))) - 1
                    aux_2 = Trim(row.Item("Campo10"))
                    aux_2 = aux_2 + Replicate("-", 64 - long_2)
                    row.Item("Campo10") = aux_2

                End If

                ' Campo11 holds GS as returned by Ponerpuntos, with '#' appended after it.
                row.Item("Campo11") = funcion.Ponerpuntos(dr.Item("GS")) + "#"
                row.Item("Campo12") = dr.Item("NOMBRE")
                row.Item("Campo13") = dr.Item("DIRECCION")
                ' Here Campo14 takes the client's NUMCEDULA, whereas infSolicitud fills it from
                ' NUMCLIENTE.
                row.Item("Campo14") = dr.Item("NUMCEDULA")
                row.Item("Campo15") = dr.Item("NOMBRE2")
                row.Item("Campo16") = dr.Item("DIRECCION2")
                row.Item("Campo17") = dr.Item("CEDULA2")
                row.Item("Campo18") = dr.Item("TELEFONOCLI")
                row.Item("Campo19") = dr.Item("TELEFONO2")
                ds.Tables("Cabecera").Rows.Add(row)
            End While

        Catch ex As Exception
            ' Errors are shown, not rethrown, so the caller receives ds with whatever rows were
            ' added before the failure.
            MsgBox(ex.ToString())
        Finally
            ' Clearing the parameters lets the shared cmd take fresh ones on its next use. sqlc is
            ' closed whether or not the read succeeded.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function


#End Region


#Region " SOLICITUD "

    ''' <summary>
    ''' Builds a repayment schedule report from rows the caller supplies in detDetalle, without
    ''' querying the database. It fills a new local DataSet, so unlike the other methods it leaves
    ''' ds alone. Rows are read through DefaultView, so the view's current sort and filter decide
    ''' which instalments appear and in what order.
    ''' </summary>
    Public Function infProforma(ByVal [Succodigo] As String, _
                                ByVal detDetalle As DataTable, _
                                ByVal socio As String, _
                                ByVal numSocio As String) As DataSet

        Dim tabla As New DataSet

        ' nombre del reporte 
        tabla.ReadXml(direccion)

        Dim x As Integer
        Dim i As Long
        Dim j As Integer

        Dim codigo As Long
        Dim row2 As DataRow


        Try

            Dim s As String
            Dim t As String

            Dim BENEFICIARIO As Integer
            Dim z As Integer
            Dim interes As Decimal

            codigo = 0
            i = 0
            s = " "
            j = 0
            BENEFICIARIO = 0
            z = 0
            interes = 0

            ' For each instalment, interest and insurance are raised by 10%, and the cuota is
            ' raised by both increments. Example: interes 50,000 and Seguro 2,000 give t = 5,000
            ' and M = 200, so Numero2 is 55,000, Numero4 is 2,200 and a cuota of 150,000 becomes
            ' 155,200 in Numero3.
            For x = 0 To detDetalle.DefaultView.Count - 1
                row2 = tabla.Tables("Detalle").NewRow

                Dim M As String
                ' t and M are declared String, so each 10% value is stored as text and turned back
                ' into a Decimal by CDec, which parses it using the current culture.
                t = (detDetalle.DefaultView(x)("interes") * 10) / 100
                M = (detDetalle.DefaultView(x)("Seguro") * 10) / 100
                ' The client name and number are repeated on every detail row.
                row2.Item("Campo6") = numSocio
                row2.Item("Campo2") = socio
                row2("Campo5") = detDetalle.DefaultView(x)("vencimiento")
                row2("Numero1") = detDetalle.DefaultView(x)("amortizacion")
                row2("Numero4") = CDec(detDetalle.DefaultView(x)("Seguro")) + CDec(M)
                row2("Campo4") = detDetalle.DefaultView(x)("LIN")
                row2("Numero2") = CDec(detDetalle.DefaultView(x)("interes")) + CDec(t)
                row2("Numero3") = detDetalle.DefaultView(x)("cuota") + CDec(M) + CDec(t)
                tabla.Tables("Detalle").Rows.Add(row2)
                i = i + 1

            Next

            ' The single Cabecera row carrying empDescripcion is added after the loop, so an
            ' exception inside the loop leaves no header row.
            row2 = tabla.Tables("Cabecera").NewRow
            row2.Item("Campo1") = empDescripcion
            tabla.Tables("Cabecera").Rows.Add(row2)

        Catch ex As Exception
            ' As in infPagare, the error is shown and the partly filled tabla is still returned.
            MsgBox(ex.ToString())
        Finally
        End Try

        Return tabla
    End Function

    Public Function infSolicitud(ByVal NUMPAGARE As String) As DataSet
        ds.Clear()
        sql = ""
        ' The filter on C.ELIMINADO sits in WHERE, not in the join. A request with no
        ' PRESTAMOCABECERA row gives NULL there, NULL = 0 is not true, and so that request is
        ' dropped.
        ' The note's fields of infPagare come from the request: its number, and the day, month and
        ' year of its date (style 103, as in infPagare). The due-date texts and the payee are empty,
        ' as infPagare gives them when PAGARE.FECHAVCTO is not set.
        sql = "" & _
                "SELECT " & ControlChars.CrLf & _
                "RTRIM(P.NUMsolicitud) AS NUMSOLICITUD,  " & ControlChars.CrLf & _
                "CAST(P.IMPORTE as numeric) AS GS,  " & ControlChars.CrLf & _
                "rtrim(S.NOMBRE) AS NOMBRE,  " & ControlChars.CrLf & _
                "rtrim(S.APELLIDO) AS APELLIDO,  " & ControlChars.CrLf & _
                "rtrim(S.DIRECCION) AS DIRECCION,  " & ControlChars.CrLf & _
                "rtrim(S.NUMCLIENTE) AS CEDULA, " & ControlChars.CrLf & _
                "rtrim(ISNULL(CD.NOMBRE, '')) + ' ' + rtrim(ISNULL(CD.APELLIDO, '')) AS NOMBRE2,  " & ControlChars.CrLf & _
                "rtrim(ISNULL(CD.DIRECCION, '')) AS DIRECCION2,  " & ControlChars.CrLf & _
                "rtrim(ISNULL(CD.NUMCODEUDOR, '')) AS CEDULA2, " & ControlChars.CrLf & _
                "RTRIM(P.NUMsolicitud) AS NUMPAGARE, '' AS VENCIMIENTO, " & ControlChars.CrLf & _
                "ISNULL(SUBSTRING(CONVERT(VARCHAR(10),P.FECHASOLICITUD,103), 1, 2), '') AS DIA, " & ControlChars.CrLf & _
                "ISNULL(SUBSTRING(CONVERT(VARCHAR(10),P.FECHASOLICITUD,103), 4, 2), '') AS MES, " & ControlChars.CrLf & _
                "ISNULL(SUBSTRING(CONVERT(VARCHAR(10),P.FECHASOLICITUD,103), 7, 4), '') AS AÑO, " & ControlChars.CrLf & _
                "'' AS DIA_TEXTO, '' AS MESAÑO_TEXTO, '' AS BENEFICIARIO " & ControlChars.CrLf & _
                "FROM PRESTAMOSOLICITUD P  " & ControlChars.CrLf & _
                "LEFT OUTER JOIN PRESTAMOCABECERA C ON C.CODsolicitud = P.CODsolicitud  " & ControlChars.CrLf & _
                "LEFT OUTER JOIN PRESTAMOCLIENTE S ON S.CODCLIENTE = C.CODCLIENTE  " & ControlChars.CrLf & _
                "LEFT OUTER JOIN PRESTAMOSOLICITUD PS ON C.CODSOLICITUD = PS.CODSOLICITUD " & ControlChars.CrLf & _
                "LEFT OUTER JOIN PRESTAMOSOLICITUDCODEUDOR D ON PS.CODSOLICITUD = D.CODSOLICITUD " & ControlChars.CrLf & _
                "LEFT OUTER JOIN PRESTAMOCODEUDOR CD ON CD.CODCODEUDOR = D.CODCODEUDOR " & ControlChars.CrLf & _
                "WHERE C.ELIMINADO = 0 AND P.CODEMPRESA = " & empCodigo & " AND P.NUMSOLICITUD = @NUMSOLICITUD "

        Try
            ' The layout file and shared state are the same as in infPagare. ds.Clear at the start
            ' of the method has already removed the previous call's rows.
            ds.ReadXml(direccion)

            ' abre la conexion a la base de datos.
            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMSOLICITUD", If(NUMPAGARE, ""))

            dr = cmd.ExecuteReader()

            While dr.Read()
                row = ds.Tables("Cabecera").NewRow
                row.Item("Campo1") = dr.Item("NUMPAGARE")
                row.Item("Campo2") = dr.Item("VENCIMIENTO")
                row.Item("Campo3") = dr.Item("DIA")
                Dim mes As String
                ' MES is wrapped in ISNULL in the query, so a missing request date gives an empty
                ' string and Campo4 simply stays unset, rather than throwing as it would in
                ' infPagare.
                mes = dr.Item("MES")
                Select Case mes
                    Case "01"
                        row.Item("Campo4") = "ENERO"
                    Case "02"
                        row.Item("Campo4") = "FEBRERO"
                    Case "03"
                        row.Item("Campo4") = "MARZO"
                    Case "04"
                        row.Item("Campo4") = "ABRIL"
                    Case "05"
                        row.Item("Campo4") = "MAYO"
                    Case "06"
                        row.Item("Campo4") = "JUNIO"
                    Case "07"
                        row.Item("Campo4") = "JULIO"
                    Case "08"
                        row.Item("Campo4") = "AGOSTO"
                    Case "09"
                        row.Item("Campo4") = "SEPTIEMBRE"
                    Case "10"
                        row.Item("Campo4") = "OCTUBRE"
                    Case "11"
                        row.Item("Campo4") = "NOVIEMBRE"
                    Case "12"
                        row.Item("Campo4") = "DICIEMBRE"
                End Select
                row.Item("Campo5") = dr.Item("AÑO")
                row.Item("Campo6") = dr.Item("DIA_TEXTO")
                row.Item("Campo7") = dr.Item("MESAÑO_TEXTO")
                row.Item("Campo8") = dr.Item("BENEFICIARIO")
                Dim Letras As String
                Letras = NumeroaLetras(dr.Item("GS"))
                ' The amount text is padded with dashes to 270 characters, then cut into a
                ' 100-character Campo9 and a 170-character Campo10. A 30-character text gives
                ' Campo9 as the text plus 70 dashes, and Campo10 as 170 dashes. Beyond 270
                ' characters PadRight adds nothing, and everything after position 270 is dropped.
                Letras = Letras.PadRight(270, "-"c)
                row.Item("Campo9") = Letras.Substring(0, 100)
                row.Item("Campo10") = Letras.Substring(100, 170)
                row.Item("Campo11") = funcion.Ponerpuntos(dr.Item("GS")) + "#"
                row.Item("Campo12") = dr.Item("NOMBRE")
                row.Item("Campo13") = dr.Item("DIRECCION")
                ' Here Campo14 is the client number from NUMCLIENTE. This method does not set the
                ' telephone fields Campo18 and Campo19.
                row.Item("Campo14") = dr.Item("CEDULA")
                row.Item("Campo15") = dr.Item("NOMBRE2")
                row.Item("Campo16") = dr.Item("DIRECCION2")
                row.Item("Campo17") = dr.Item("CEDULA2")
                ds.Tables("Cabecera").Rows.Add(row)
            End While

        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

#End Region

#Region " GENERACION TABLA "


    ''' <summary>
    ''' Builds a reference table of instalment amounts without reading the database. It makes 250
    ''' Detalle rows in five blocks of 50, each block covering five instalment counts (3–7, 8–12,
    ''' 13–17, 18–22 and 23–27). Within a block the loan amount runs from 100,000 to 5,000,000 in
    ''' steps of 100,000. Interest is flat: _PORCENTAJE percent of the amount for each instalment.
    ''' Detalle must have the columns Campo1 to Campo6 and Numero10 to Numero20.
    ''' </summary>
    Public Function infTablaCuota(ByVal _PORCENTAJE As Decimal, ByVal _ASOCIACION As String) As DataSet
        ds.Clear()
        Try
            ' nombre del reporte

            ds.ReadXml(direccion)

            row = ds.Tables("Cabecera").NewRow
            ' The header shows the rate in parentheses, so a rate of 2 gives '(2%)', followed by
            ' the association name.
            row.Item("Campo1") = "(" & _PORCENTAJE.ToString() & "%)"
            row.Item("Campo2") = _ASOCIACION
            ds.Tables("Cabecera").Rows.Add(row)
            Dim inicio As Integer
            inicio = 7
            Dim itotal As Decimal
            itotal = 5
            Dim iCuotas_Meses As Integer
            iCuotas_Meses = 7
            Dim itotal_filas As Integer
            itotal_filas = 50
            Dim columnas_por_dividir As Integer
            columnas_por_dividir = 3
            Dim fila As Integer
            fila = 1
            Dim monto_base As Long
            monto_base = 100000

            Dim contador As Integer
            Dim columna As Integer
            contador = 0
            columna = 0

            Dim resultadoiva As Decimal
            Dim resultadototaliva As Decimal
            Dim nuevo_total As Decimal
            Dim resultadoTotal As Decimal

            ' Row layout: Numero10 is the amount, and each count n adds two columns, the
            ' instalment and then the total, so five counts fill Numero11 to Numero20. Campo1 to
            ' Campo5 label the counts and Campo6 numbers the block.
            For fila = 1 To itotal_filas
                row = ds.Tables("Detalle").NewRow()

                row("Campo1") = "3 CUOTAS"
                row("Campo2") = "4 CUOTAS"
                row("Campo3") = "5 CUOTAS"
                row("Campo4") = "6 CUOTAS"
                row("Campo5") = "7 CUOTAS"
                row("Campo6") = "1"
                columna = 0
                row("Numero" & (10 + columna).ToString()) = monto_base

                columna = columna + 1

                For columnas_por_dividir = 3 To iCuotas_Meses

                    itotal = columnas_por_dividir * _PORCENTAJE
                    resultadoiva = (monto_base * itotal) / 100
                    nuevo_total = monto_base + resultadoiva

                    resultadoTotal = nuevo_total / columnas_por_dividir


                    ' This overwrites the value just computed from nuevo_total. Since monto/n +
                    ' monto·p/100 equals monto·(1 + n·p/100)/n, block one differs from the others
                    ' only by rounding. With p = 2, 100,000 over 3 gives about 35,333.33 per
                    ' instalment.
                    resultadoTotal = monto_base / columnas_por_dividir + (CDec(monto_base * _PORCENTAJE / 100))

                    row("Numero" & (10 + columna).ToString()) = resultadoTotal
                    columna = columna + 1

                    ' The total is the instalment times n, about 106,000 in the example above.
                    row("Numero" & (10 + columna).ToString()) = resultadoTotal * columnas_por_dividir
                    columna = columna + 1


                Next

                ' The amount steps up by 100,000 after each row, and each block resets it to
                ' 100,000 before its own loop.
                monto_base = monto_base + 100000
                ds.Tables("Detalle").Rows.Add(row)
            Next


            ' ====================================== LINEA DOS ===================================================
            iCuotas_Meses = 12
            monto_base = 100000
            For fila = 1 To itotal_filas
                row = ds.Tables("Detalle").NewRow()

                row("Campo1") = "8 CUOTAS"
                row("Campo2") = "9 CUOTAS"
                row("Campo3") = "10 CUOTAS"
                row("Campo4") = "11 CUOTAS"
                row("Campo5") = "12 CUOTAS"
                row("Campo6") = "2"
                columna = 0
                row("Numero" & (10 + columna).ToString()) = monto_base

                columna = columna + 1


                ' Blocks two to five use the direct formula: total = amount + amount·n·p/100, and
                ' instalment = total / n. With p = 2, 100,000 over 12 gives a total of 124,000 and
                ' about 10,333.33 per instalment.
                For columnas_por_dividir = 8 To iCuotas_Meses


                    itotal = columnas_por_dividir * _PORCENTAJE
                    resultadoiva = (monto_base * itotal) / 100
                    nuevo_total = monto_base + resultadoiva

                    resultadoTotal = nuevo_total / columnas_por_dividir
                    row("Numero" & (10 + columna).ToString()) = resultadoTotal
                    columna = columna + 1

                    ' Unlike block one, the total column takes nuevo_total directly rather than
                    ' the instalment times n.
                    row("Numero" & (10 + columna).ToString()) = nuevo_total
                    columna = columna + 1
                Next


                monto_base = monto_base + 100000
                ds.Tables("Detalle").Rows.Add(row)
            Next


            ' ====================================== LINEA TRES ===================================================
            iCuotas_Meses = 17
            monto_base = 100000
            For fila = 1 To itotal_filas
                row = ds.Tables("Detalle").NewRow()
                row("Campo1") = "13 CUOTAS"
                row("Campo2") = "14 CUOTAS"
                row("Campo3") = "15 CUOTAS"
                row("Campo4") = "16 CUOTAS"
                row("Campo5") = "17 CUOTAS"
                row("Campo6") = "3"
                columna = 0
                row("Numero" & (10 + columna).ToString()) = monto_base

                columna = columna + 1

                ' Block three covers 13 to 17 instalments and uses the same formula as block two.
                For columnas_por_dividir = 13 To iCuotas_Meses


                    itotal = columnas_por_dividir * _PORCENTAJE
                    resultadoiva = (monto_base * itotal) / 100
                    nuevo_total = monto_base + resultadoiva

                    resultadoTotal = nuevo_total / columnas_por_dividir
                    row("Numero" & (10 + columna).ToString()) = resultadoTotal
                    columna = columna + 1

                    row("Numero" & (10 + columna).ToString()) = nuevo_total
                    columna = columna + 1



                Next

                monto_base = monto_base + 100000
                ds.Tables("Detalle").Rows.Add(row)
            Next

            ' ====================================== LINEA CUATRO ===================================================
            iCuotas_Meses = 22
            monto_base = 100000
            For fila = 1 To itotal_filas
                row = ds.Tables("Detalle").NewRow()
                row("Campo1") = "18 CUOTAS"
                row("Campo2") = "19 CUOTAS"
                row("Campo3") = "20 CUOTAS"
                row("Campo4") = "21 CUOTAS"
                row("Campo5") = "22 CUOTAS"
                row("Campo6") = "4"
                columna = 0
                row("Numero" & (10 + columna).ToString()) = monto_base

                columna = columna + 1

                ' Block four covers 18 to 22 instalments and uses the same formula.
                For columnas_por_dividir = 18 To iCuotas_Meses


                    itotal = columnas_por_dividir * _PORCENTAJE
                    resultadoiva = (monto_base * itotal) / 100
                    nuevo_total = monto_base + resultadoiva

                    resultadoTotal = nuevo_total / columnas_por_dividir
                    row("Numero" & (10 + columna).ToString()) = resultadoTotal
                    columna = columna + 1

                    row("Numero" & (10 + columna).ToString()) = nuevo_total
                    columna = columna + 1

                Next

                monto_base = monto_base + 100000
                ds.Tables("Detalle").Rows.Add(row)
            Next

            ' ====================================== LINEA CINCO ===================================================

            iCuotas_Meses = 27
            monto_base = 100000
            For fila = 1 To itotal_filas
                row = ds.Tables("Detalle").NewRow()
                row("Campo1") = "23 CUOTAS"
                row("Campo2") = "24 CUOTAS"
                row("Campo3") = "25 CUOTAS"
                row("Campo4") = "26 CUOTAS"
                row("Campo5") = "27 CUOTAS"
                row("Campo6") = "5"
                columna = 0

                row("Numero" & (10 + columna).ToString()) = monto_base

                columna = columna + 1

                ' Block five ends at 27 instalments. Every block fills up to Numero20 and no
                ' further.
                For columnas_por_dividir = 23 To iCuotas_Meses


                    itotal = columnas_por_dividir * _PORCENTAJE
                    resultadoiva = (monto_base * itotal) / 100
                    nuevo_total = monto_base + resultadoiva

                    resultadoTotal = nuevo_total / columnas_por_dividir
                    row("Numero" & (10 + columna).ToString()) = resultadoTotal
                    columna = columna + 1

                    row("Numero" & (10 + columna).ToString()) = nuevo_total
                    columna = columna + 1

                Next

                monto_base = monto_base + 100000
                ds.Tables("Detalle").Rows.Add(row)

            Next

        Catch ex As Exception
            ' The error is shown and ds is returned with the rows added so far.
            MsgBox(ex.ToString())
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function


#End Region

End Class
