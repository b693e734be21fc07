' Builds the DataSets behind three printed documents: a voucher for a contribution or withdrawal,
' a withdrawal receipt, and a loan application. Each function clears the class-level DataSet ds
' and reloads it from the XML at direccion. It then runs one parameterized query through the
' shared cmd and dr on connection sqlc, and turns each result row into a Detalle row of generic
' Campo and NUMERO columns. The connection is opened with ser.Abrir and closed with ser.Cerrar in
' Finally, and any exception goes to a message box while the partly filled ds is still returned.
' Every function returns the same ds object and first clears it, so a caller must finish with one
' result before calling another of these functions.
Imports System.Data.SqlClient
Imports BD
Imports Funcion
Imports TxtMoneda

Partial Public Class Informes

    'variables de conexion

    'variables para consulta

    'datos de la empresa

    'impresion de comprobante aporte y retiro 
    Public Function impRetiroAporteCopia(ByVal NUMCOMPROBANTE As String) As DataSet

        ' Clearing empties the rows of whatever report was built last, including a DataSet an
        ' earlier call already handed back, since it is this same object.
        ds.Clear()
        sql = ""

        ' Style 103 renders the date as dd/mm/yyyy, so the substrings at positions 1, 4 and 7 give
        ' DIA, MES and AÑO as text. ISNULL turns a missing TOTALAPORTE into 0 and a missing
        ' TIPORETIRO into an empty string. The inner join drops a voucher whose client has no
        ' PRESTAMOCLIENTE row.
        sql = " SELECT CODRETIRO, A.CODCLIENTE, CODCOMPROBANTE, NUMCOMPROBANTE, " & vbCrLf _
            & " CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103) AS  FECHAMOVIMIENTO, IMPORTE, A.OBSERVACION, " & vbCrLf _
            & " RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS DESCLIENTE, " & vbCrLf _
            & " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 1, 2) AS DIA ,  " & vbCrLf _
            & " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 4, 2) AS MES,  " & vbCrLf _
            & " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 7, 4) AS AÑO, " & vbCrLf _
            & " ISNULL(C.TOTALAPORTE, 0) AS TOTALAPORTE, ISNULL(A.TIPORETIRO, '') AS TIPORETIRO " & vbCrLf _
            & " FROM APORTERETIRO A " & vbCrLf _
            & " INNER JOIN PRESTAMOCLIENTE C ON A.CODCLIENTE = C.CODCLIENTE " & vbCrLf _
            & " WHERE NUMCOMPROBANTE = @NUMCOMPROBANTE "

        Try
            Dim letras As String
            Dim balance As String
            Dim TOTALAPORTE As String

            Dim t1 As Long
            Dim auxCadena1 As String

            Dim t As Long
            Dim auxCadena As String


            Dim meses As String

            'Leer DataSet
            Me.ds.ReadXml(Me.direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' If(..., "") sends an empty string when Nothing is passed, so the parameter always
            ' has a value and then only vouchers with an empty number can match.
            cmd.Parameters.AddWithValue("@NUMCOMPROBANTE", If(NUMCOMPROBANTE, ""))
            dr = cmd.ExecuteReader

            ' One Detalle row is added per matching voucher; with no match the loop body never
            ' runs and Detalle stays empty.
            While dr.Read

                ' NewRow takes the columns of the Detalle table loaded from the XML, so every
                ' Campo and NUMERO name written below must exist there or the assignment throws
                ' and lands in the Catch.
                row = Me.ds.Tables("Detalle").NewRow()

                ' MES is the two-digit month from the dd/mm/yyyy text, e.g. "03" fills Campo4 with
                ' MARZO; a value outside "01" to "12" leaves Campo4 unset.
                meses = dr("MES")
                Select Case meses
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



                TOTALAPORTE = dr("TIPORETIRO")

                ' TIPORETIRO "T" marks Campo9 with X. Any other value, including the empty string
                ' ISNULL gives for a missing one, marks Campo8, so exactly one of the two is set.
                If TOTALAPORTE = "T" Then


                    row("Campo9") = "X"


                Else

                    row("Campo8") = "X"

                End If


                TOTALAPORTE = dr("TOTALAPORTE")

                balance = dr("IMPORTE")

                row("Campo3") = dr("DIA")
                row("Campo5") = dr("AÑO")

                row("NUMERO1") = dr("IMPORTE")
                row("NUMERO2") = dr("TOTALAPORTE")

                ' NUMERO3 to NUMERO5 are written as zero rather than left unset.
                row("NUMERO3") = 0
                row("NUMERO4") = 0
                row("NUMERO5") = 0
                ' Math.Round with no rounding mode sends halves to the even neighbour, so an
                ' IMPORTE of 2.5 gives 2 and 3.5 gives 4; NUMERO1 keeps the unrounded amount.
                row("NUMERO6") = Math.Round(dr("IMPORTE"))


                letras = NumeroaLetras(dr("IMPORTE"))

                ' The text from NumeroaLetras is split over two lines at a fixed position, not at
                ' a space. Over 54 characters, Campo10 takes the first 53 and Campo20 the rest.
                ' That rest is trimmed and padded with 54 - L dashes, L being its trimmed length,
                ' so it ends at 54 characters: a 70-character text leaves 17 characters plus 37
                ' dashes.
                If Len(letras) > 54 Then

                    row("Campo10") = letras.Substring(0, 53)
                    row("Campo20") = letras.Substring(53, Len(letras) - 53)

                    t1 = Len(Trim(row("Campo20"))) - 1
                    auxCadena1 = Trim(row("Campo20"))
                    auxCadena1 = auxCadena1 + Replicate("-", (53 - t1))
                    row("Campo20") = auxCadena1

                Else
                    ' Text of 54 characters or fewer stays whole in Campo10, padded the same way
                    ' to 54 characters, and Campo20 becomes a row of dashes.
                    row("Campo10") = letras
                    row("Campo20") = "---------------------------------------------------------------------------------------------"

                    t = Len(Trim(row("Campo10"))) - 1
                    auxCadena = Trim(row("Campo10"))
                    auxCadena = auxCadena + Replicate("-", 53 - t)
                    row("Campo10") = auxCadena

                End If

                row("Campo7") = dr("DESCLIENTE")


                Me.ds.Tables("Detalle").Rows.Add(row)

            End While

        Catch ex As Exception
            ' On any failure the exception text is shown and the rows added before it are still
            ' returned.
            MsgBox(ex.ToString())
        Finally
            ' Runs whether the query succeeded or threw, so the connection is released on both
            ' paths.
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function


    'impresion de comprobante retiro recibo
    Public Function impRetiroAporteRECIBO(ByVal NUMCOMPROBANTE As String, ByVal NUMSOCIO As String) As DataSet

        ' Same shared ds as the other functions, so its earlier contents are lost here.
        ds.Clear()
        sql = ""

        ' The only filter beyond the voucher number is C.NUMCLIENTE = @NUMSOCIO, so a voucher
        ' number paired with another client's number returns no rows.
        sql = " SELECT " & vbCrLf _
            & " CODRETIRO, A.CODCLIENTE, CODCOMPROBANTE, NUMCOMPROBANTE, " & vbCrLf _
            & " CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103) AS  FECHAMOVIMIENTO, IMPORTE, A.OBSERVACION, " & vbCrLf _
            & " RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS DESCLIENTE, " & vbCrLf _
            & " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 1, 2) AS DIA ,  " & vbCrLf _
            & " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 4, 2) AS MES,  " & vbCrLf _
            & " substring(CONVERT(VARCHAR(10), A.FECHAMOVIMIENTO, 103), 7, 4) AS AÑO, " & vbCrLf _
            & " ISNULL(C.TOTALAPORTE, 0) AS TOTALAPORTE, ISNULL(A.TIPORETIRO, '') AS TIPORETIRO " & vbCrLf _
            & " FROM APORTERETIRO A " & vbCrLf _
            & " INNER JOIN PRESTAMOCLIENTE C ON A.CODCLIENTE = C.CODCLIENTE " & vbCrLf _
            & " WHERE NUMCOMPROBANTE = @NUMCOMPROBANTE AND C.NUMCLIENTE = @NUMSOCIO "

        Try

            Dim letras As String
            Dim balance As String
            Dim TOTALAPORTE As String
            Dim meses As String

            'Leer DataSet
            Me.ds.ReadXml(Me.direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMCOMPROBANTE", If(NUMCOMPROBANTE, ""))
            ' Nothing for either argument is sent as an empty string.
            cmd.Parameters.AddWithValue("@NUMSOCIO", If(NUMSOCIO, ""))
            dr = cmd.ExecuteReader

            While dr.Read

                row = Me.ds.Tables("Detalle").NewRow()

                meses = dr("MES")
                Select Case meses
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


                TOTALAPORTE = dr("TIPORETIRO")

                ' Same marking as the copy: "T" sets Campo9, anything else, empty included, sets
                ' Campo8.
                If TOTALAPORTE = "T" Then


                    row("Campo9") = "X"


                Else

                    row("Campo8") = "X"

                End If


                TOTALAPORTE = dr("TOTALAPORTE")

                balance = dr("IMPORTE")


                row("Campo3") = dr("DIA")
                row("Campo5") = dr("AÑO")

                ' NUMERO7 gets the amount rounded half to even; unlike the copy, the unrounded
                ' amount and TOTALAPORTE are not written to the row.
                row("NUMERO7") = Math.Round(dr("IMPORTE"))


                letras = NumeroaLetras(dr("IMPORTE"))


                ' The whole text of the amount goes into Campo6 in one piece, with no splitting or
                ' dash padding.
                row("Campo6") = letras

                ' OBSERVACION has no ISNULL in the query, so a missing observation reaches Campo10
                ' as DBNull.
                row("Campo10") = dr("OBSERVACION")

                row("Campo2") = dr("DESCLIENTE")

                Me.ds.Tables("Detalle").Rows.Add(row)

            End While


        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function

    'Impresion de la Solicitud
    Public Function infSolicitud_prestamo(ByVal CODSOLICITUD As String) As DataSet

        ds.Clear()
        sql = ""

        ' Filters on the company code in empCodigo, on ELIMINADO = 0 and on CODSOLICITUD. The
        ' inner joins to MONEDA, CIUDAD and ESTADOCIVIL drop an application whose currency, city
        ' or civil-status code has no match. The left joins keep it: with no co-debtor the CD
        ' columns come back empty, and with several the application appears once per co-debtor.
        sql = " SELECT " & vbCrLf _
            & " S.CODSOLICITUD AS CODSOLICITUD, S.NUMSOLICITUD AS NUMSOLICITUD, " & vbCrLf _
            & " CONVERT(VARCHAR(10), S.FECHASOLICITUD, 103) AS FECHASOLICITUD, " & vbCrLf _
            & " C.CODCLIENTE AS CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf _
            & " RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS DESCLIENTE, " & vbCrLf _
            & " ISNULL(C.DIRECCION, '') AS DIRECCION, ISNULL(C.TELEFONO, '') AS TELEFONO, " & vbCrLf _
            & " ISNULL(C.NUMCEDULA, '') AS CEDULACLI,  " & vbCrLf _
            & " S.IMPORTE AS MONTOSOLICITADO, ISNULL(S.CUOTAS, 0) AS CUOTAS,  " & vbCrLf _
            & " S.CUOTAS, S.TIPOPLAZO, S.CODTIPOPRESTAMO, " & vbCrLf _
            & " S.PORINTERES AS PORINTERES, S.PORSEGURO AS PORSEGURO, " & vbCrLf _
            & " ISNULL(C.CODCIUDAD, 0) AS CIUDAD, ISNULL(CC.DESCIUDAD, '') AS DESCIUDAD, " & vbCrLf _
            & " ISNULL(C.CODCIVIL, 0) AS CODCIVIL, ISNULL(E.DESCIVIL, '') AS DESCIVIL,   " & vbCrLf _
            & " ISNULL(RTRIM(C.NOMBRECONYUGE), '') AS NOMBRECONYUGE, ISNULL(C.NROCIPCONYUGE, '') AS NROCICONYUGE, " & vbCrLf _
            & " ISNULL(C.TELEFTRACONYUGE, '') AS TELEFTRACONYUGE, ISNULL(C.LUGARTRABCONYUGE, '') AS LUGARTRABCONYUGE, " & vbCrLf _
            & " ISNULL(RTRIM(RTRIM(CD.APELLIDO) + ' ' + RTRIM(CD.NOMBRE)),'') AS NOMBRECODEUDOR, " & vbCrLf _
            & " ISNULL(CD.DIRECCION,'') AS DIRECODEUDOR, ISNULL(CD.TELEFONO, '') AS TELECODEUDOR, " & vbCrLf _
            & " ISNULL(CD.NOMBRECONYUGE,'') AS NOMBRECONYUGE1,  ISNULL(CD.NROCIPCONYUGE, '') AS NROCICONYUGE1, " & vbCrLf _
            & " ISNULL(CD.TELEFTRACONYUGE,'') AS TELEFTRACONYUGE1, " & vbCrLf _
            & " ISNULL(CD.LUGARTRABCONYUGE,'') AS LUGARTRABCONYUGE1, ISNULL(C.BARRIO, '') AS BARRIO " & vbCrLf _
            & " FROM PRESTAMOSOLICITUD" & " S " & vbCrLf _
            & " INNER JOIN PRESTAMOCLIENTE C ON S.CODCLIENTE = C.CODCLIENTE " & vbCrLf _
            & " INNER JOIN MONEDA M ON S.CODMONEDA = M.CODMONEDA " & vbCrLf _
            & " INNER JOIN CIUDAD CC ON C.CODCIUDAD = CC.CODCIUDAD " & vbCrLf _
            & " INNER JOIN ESTADOCIVIL E ON C.CODCIVIL = E.CODCIVIL " & vbCrLf _
            & " LEFT OUTER JOIN PRESTAMOSOLICITUDCODEUDOR PS ON S.CODSOLICITUD = PS.CODSOLICITUD  " & vbCrLf _
            & " LEFT OUTER JOIN PRESTAMOCODEUDOR CD ON PS.CODCODEUDOR = CD.CODCODEUDOR " & vbCrLf _
            & " WHERE S.CODEMPRESA = " & empCodigo & " And S.ELIMINADO = 0 " & vbCrLf _
            & " AND S.CODSOLICITUD = @CODSOLICITUD "

        Try
            Dim letras As String
            Dim cuo As String
            Dim lugarTrab As String
            Dim codeudor As String

            Dim t As Long
            Dim auxCadena As String
            Dim t1 As Long
            Dim auxCadena1 As String
            'Leer DataSet
            Me.ds.ReadXml(Me.direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODSOLICITUD", If(CODSOLICITUD, ""))
            dr = cmd.ExecuteReader


            ' Each result row becomes its own Detalle row, so an application with several
            ' co-debtors repeats the applicant's data on each.
            While dr.Read

                row = Me.ds.Tables("Detalle").NewRow()

                row("Campo1") = dr("FECHASOLICITUD")
                row("NUMERO3") = dr("MONTOSOLICITADO")
                row("NUMERO1") = dr("CUOTAS")

                ' The number of instalments is also written as text in Campo9, beside the numeric
                ' value in NUMERO1.
                cuo = NumeroaLetras(dr("CUOTAS"))
                row("Campo9") = cuo

                ' CODTIPOPRESTAMO 1 marks Campo2 with X; every other type marks Campo3.
                If dr("CODTIPOPRESTAMO") = 1 Then
                    row("Campo2") = "X"
                Else
                    row("Campo3") = "X"
                End If

                letras = NumeroaLetras(dr("MONTOSOLICITADO"))

                ' Same two-line split as the voucher, with a 42-character cut and a 51-character
                ' width. Over 42 characters, Campo5 gets the first 42 and Campo6 the rest plus 51
                ' - L dashes: a 60-character text leaves 18 characters plus 33 dashes.
                If Len(letras) > 42 Then

                    row("Campo5") = letras.Substring(0, 42)
                    row("Campo6") = letras.Substring(42, Len(letras) - 42)

                    t = Len(Trim(row("Campo6"))) - 1
                    auxCadena = Trim(row("Campo6"))
                    auxCadena = auxCadena + Replicate("-", (50 - t))
                    row("Campo6") = auxCadena

                Else
                    ' At 42 characters or fewer the text stays whole in Campo5, padded to 51
                    ' characters (42 characters get 9 dashes), and Campo6 becomes a row of dashes.
                    row("Campo5") = letras
                    row("Campo6") = "---------------------------------------------------------------------------------------------"

                    t1 = Len(Trim(row("Campo5"))) - 1
                    auxCadena1 = Trim(row("Campo5"))
                    auxCadena1 = auxCadena1 + Replicate("-", (50 - t1))
                    row("Campo5") = auxCadena1

                End If

                codeudor = dr("DESCLIENTE")
                row("Campo7") = dr("DESCLIENTE")
                row("Campo8") = dr("DIRECCION")
                row("Campo10") = dr("TELEFONO")

                row("Campo11") = dr("DESCIVIL")
                row("Campo12") = dr("CEDULACLI")
                row("Campo13") = dr("DESCIUDAD")
                row("Campo15") = dr("BARRIO")
                row("Campo14") = dr("NOMBRECONYUGE")
                row("Campo20") = dr("TELEFTRACONYUGE")

                row("Campo19") = dr("NROCICONYUGE")


                row("Campo17") = dr("LUGARTRABCONYUGE")


                lugarTrab = dr("NOMBRECODEUDOR")
                ' Co-debtor fields come from the CD join and hold empty strings when the
                ' application has no co-debtor.
                row("Campo31") = dr("NOMBRECODEUDOR")
                row("Campo32") = dr("DIRECODEUDOR")

                row("Campo34") = dr("TELECODEUDOR")

                row("Campo43") = dr("LUGARTRABCONYUGE1")

                row("Campo40") = dr("NOMBRECONYUGE1")


                row("Campo45") = dr("TELEFTRACONYUGE1")

                row("Campo44") = dr("NROCICONYUGE1")


                Me.ds.Tables("Detalle").Rows.Add(row)
            End While

            ' The single Cabecera row with the company description is added after the loop, so it
            ' exists even when no application matched; an exception earlier in the Try skips it.
            row = ds.Tables("Cabecera").NewRow

            row("Campo1") = Me.empDescripcion

            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function


End Class
