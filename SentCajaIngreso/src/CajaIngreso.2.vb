Imports SentAuditoria
Imports System.Globalization
Partial Public Class CajaIngreso
    ''' <summary>
    ''' Records one cash receipt inside a single transaction: headers, detail lines, payment forms,
    ''' cheques, instalment updates per loan, sales and the audit entry. If any detail line has
    ''' concept 1, the receipt is split into two headers of types 1 and 6; otherwise one header is
    ''' written. Returns True only after commit. Any exception rolls back and returns False, so
    ''' callers never see the exception.
    ''' </summary>
    Public Function Insertar(ByVal codSucursal As Long, _
                             ByVal codCaja As Long, _
                             ByVal codCajero As Long, _
                             ByVal codComprobante As Long, _
                             ByVal codCliente As String, _
                             ByVal numero As String, _
                             ByVal fechaMovimiento As String, _
                             ByVal fechaProceso As String, _
                             ByVal codmoneda As Long, _
                             ByVal cotizacion1 As String, _
                             ByVal cotizacion2 As String, _
                             ByVal importe As String, _
                             ByVal vuelto As Integer, _
                             ByVal canDecimales As Integer, _
                             ByVal dtDetalle As DataTable, _
                             ByVal dtFormaCobro As DataTable, _
                             ByVal dtPrestamo As DataTable, _
                             ByVal dtCheque As DataTable, _
                             ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long, _
                             ByVal ip As String, _
                             ByVal codAsociacion As String, _
                             ByVal codSocio As String, _
                             ByVal nroSucursal As String, _
                             ByVal conceptoCapital As String, _
                             ByVal conceptoInteres As String, _
                             ByVal conceptoMoratorio As String, _
                             ByVal conceptoPunitorio As String, _
                             ByVal comprobanteFactura As String, _
                             ByVal numVenta As String, _
                             ByVal _direnvio As String, _
                             ByVal CobroImporte As Integer, _
                             ByVal dtCobro_Aporte As DataTable, _
                             ByVal conceptoSeguro As String, _
                             ByVal CAPITAL_OBS As String, _
                             ByVal INTERES_OBS As String, _
                             ByVal SEGURO_OBS As String) As Boolean
        ' Id of the primary header, read from the CODIGO column of the first header batch. Many
        ' later statements splice it in as a literal: the interest-side and generic detail rows,
        ' the interest share of each payment form, non-split cheques, every PRESTAMOCOBRO row the
        ' instalment cursor writes, and the CODINGRESO of the primary sale. The NUMERIC value
        ' coming back from SQL Server is narrowed to Long on assignment.
        Dim codigo As Long
        ' Id of the primary sale, returned by SELECT @CODVENTA. Interest, insurance, late-charge
        ' and penalty sale lines attach to it, and every LINEA2 subquery counts lines on this
        ' sale. CInt narrows the NUMERIC(18) value, so an id above Int32.MaxValue overflows,
        ' throws and rolls the whole receipt back.
        Dim codVenta As Integer
        ' Bare number of the companion header, later prefixed with branch and IP to form the
        ' companion sale number. It is assigned only when the companion header batch returns a
        ' row, which happens only in split mode. The loan sale path calls PadLeft on it, so that
        ' path depends on the split having run.
        Dim numComprobante As String
        ' "NULL" passes through ValorNumerico as SQL NULL in every CODCLIENTE column. A
        ' non-numeric codCliente throws here, before the transaction opens.
        If CDbl(codCliente) = 0 Then codCliente = "NULL"
        ' The value is spliced as a plain literal into the CODESTADO of every new cheque insert,
        ' in split and single-header mode alike. The UPDATE statements that reassign existing
        ' cheques set only CODINGRESO and CODDETFORCOB, so those cheques keep their own state.
        Dim cotizacionOficial As Long
        '07/04/2017-------------APORTE A GUARDAR EN PRESTAMOVENTAS
        Dim mesAporte As Integer
        ' CobroImporte feeds three places: the TOTALAPORTE increment, TOTALEXENTA of the sale when
        ' there are no loans, and the price of each contribution sale line.
        mesAporte = CobroImporte
        ' Same rule as for the client: a zero code becomes "NULL", which ValorNumerico passes
        ' through, so the header gets NULL in CODASOCIACION. CDbl parses under the current culture
        ' and throws on non-numeric text, such as an empty string. That happens before any
        ' connection is opened, so the exception reaches the caller instead of becoming a False
        ' result.
        If CDbl(codAsociacion) = 0 Then codAsociacion = "NULL"
        ' CODSOCIO follows the same path. A value such as "0" becomes NULL. Any nonzero value is
        ' parsed again later by ValorNumerico under invariant rules, so it must be an integer or
        ' use "." as the decimal point.
        If CDbl(codSocio) = 0 Then codSocio = "NULL"
        ' Stays False unless the Try reaches the line after Commit. The Catch also sets it to
        ' False explicitly, and the function returns it only after Finally has cleared the
        ' parameters and closed the connection.
        Dim resultado As Boolean
        ' The name is built in SQL from the trimmed surname and first name. When codCliente has
        ' already become "NULL", that text is passed as the lookup key. Whatever comes back is
        ' used only inside the audit description, never in a statement of the receipt.
        Dim prestamoCliente As String
        ' Read before the transaction opens. It is used only in the audit text.
        prestamoCliente = funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa)
        ' Holds the highest CODESTADO among cheque states with PRIORIDAD 1 for this company.
        ' Whatever its name says, it is written as CODESTADO of every new cheque.
        cotizacionOficial = funcion.Maximo("ISNULL(CODESTADO,0)", "ESTADOCHEQUE WHERE PRIORIDAD = 1 AND CODEMPRESA = " & codEmpresa & " ")

        ' The connection is opened before the Try. If opening fails, the exception goes to the
        ' caller instead of producing False, and the Finally that closes sqlc does not run for it.
        ser.Abrir(sqlc)
        ' The transaction name must match the one passed to Rollback in the Catch block.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarIngreso")
        ' Every statement of the receipt goes through this one command object. While a local
        ' transaction is pending, SqlClient requires the command's Transaction to be that
        ' transaction. Both assignments must therefore come before the first execute, or it throws
        ' InvalidOperationException.
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        ' Everything from here to Commit is one unit. Any exception lands in the Catch and undoes
        ' every batch already executed, including an exception from VB conversions that run
        ' between statements, such as CDec on a malformed cell.
        Try
            ' These parameters stay on the shared command until the Clear before the audit, so
            ' every batch can use them. A name added twice throws, which is why per-row parameters
            ' carry a row or loan index suffix.
            cmd.Parameters.AddWithValue("@DIRENVIO", If(_direnvio, ""))
            ' @P_IP ties this receipt to a DETPC row: every header batch reads or writes ULTIMO
            ' for that IP, and the loan sale numbers embed ip as text. If(...,"") turns a Nothing
            ' argument into an empty String, so each parameter always has a value.
            cmd.Parameters.AddWithValue("@P_IP", If(ip, ""))
            ' @P_NUMERO is a string parameter assigned to an INTEGER variable in SQL, so the
            ' server converts it. Text that is not an integer makes the header batch fail and the
            ' receipt roll back. It seeds the number search only for the primary header; the
            ' companion header starts from DETPC instead.
            cmd.Parameters.AddWithValue("@P_NUMERO", If(numero, ""))
            ' @P_FECHAMOV feeds FECHAINGRESO of the headers and of new cheques. The instalment
            ' batches also cast it to DATETIME to count days late, so its text must be a date
            ' format the server accepts under its session settings.
            cmd.Parameters.AddWithValue("@P_FECHAMOV", If(fechaMovimiento, ""))
            ' @P_FECHAPROC goes into FECHAPROCESO of each header and FECHAVENTA of each sale, so
            ' both sales carry the processing date and not the movement date.
            cmd.Parameters.AddWithValue("@P_FECHAPROC", If(fechaProceso, ""))
            Dim detalle As Boolean
            detalle = False
            ' Any concept-1 line puts the whole receipt in split mode, read below through
            ' aplicaPrestamomovimiento.
            For i = 0 To dtDetalle.Rows.Count - 1
                ' The comparison is late-bound on the cell value, so a cell holding the text "1"
                ' and a cell holding the number 1 both count as concept 1. The loop stops at the
                ' first match, since only presence matters.
                If dtDetalle.Rows(i)("CODCONCEPTO") = 1 Then
                    detalle = True
                    Exit For
                End If
            Next

            ' Id of the companion header. In split mode it owns the capital side: the capital and
            ' contribution detail rows, the capital share of each payment form and each capital
            ' cheque row. It is also used as the CODINGRESO of the companion sale whenever loan
            ' rows exist.
            Dim codCobro As Long
            Dim codCobro2016 As Long
            codCobro = 0
            codCobro2016 = 0

            ' In split mode these two totals become the IMPORTE of the two headers. The type-6
            ' header always takes simpleCapital and the type-1 header always takes simpleInteres,
            ' whichever of the two types is the primary. A single-header receipt uses
            ' simpleCapital, which then holds the caller's importe.
            Dim simpleCapital, simpleInteres As Decimal
            ' Mirrors detalle and never changes afterwards. It chooses between the split and
            ' single-header behaviour for the headers, the detail rows, the payment-form shares,
            ' the cheques and the contribution sale lines.
            Dim aplicaPrestamomovimiento As Boolean
            ' Scratch values for one concept-1 line. CDec reads the loan cells under the current
            ' culture, so the cell text must match it.
            Dim amortizacion, interes, seguro As Decimal
            ' Set only inside split mode. Outside it, contributions never enter the payment
            ' weights or the exempt total of the companion sale, even if contribution lines exist.
            Dim esTotalCuota As Boolean

            aplicaPrestamomovimiento = detalle
            simpleCapital = 0
            simpleInteres = 0
            esTotalCuota = False
            '07/04/2017------CUENTA LA AMORTIZACION QUE PAGO EL CLIENTE
            If aplicaPrestamomovimiento Then
                ' Indexing is positional: each concept-1 line at index i needs a loan row at the
                ' same index i, unlike the LINEADETALLE match used further down. The totals cross
                ' over. simpleCapital collects interest, insurance and every other concept;
                ' simpleInteres collects amortization and contributions. Example: amortization
                ' 300, interest 80, insurance 20, contribution 100 gives simpleCapital 100 and
                ' simpleInteres 400.
                For i = 0 To dtDetalle.Rows.Count - 1
                    '14/02/2017---- SI EL CONCEPTO ES AMORTIZACION E INTERES
                    If dtDetalle.Rows(i)("CODCONCEPTO") = 1 Then
                        amortizacion = CDec(dtPrestamo.Rows(i)("AMORTIZACION"))
                        interes = CDec(dtPrestamo.Rows(i)("INTERES"))
                        seguro = CDec(dtPrestamo.Rows(i)("SEGURO"))
                        ' Worked with two concept-1 lines whose loan rows carry (300, 80, 20) and
                        ' (200, 50, 0) as amortization, interest and insurance: simpleCapital ends
                        ' at 100 + 50 = 150 and simpleInteres at 300 + 200 = 500.
                        simpleCapital += interes + seguro
                        simpleInteres += amortizacion
                        '14/02/2017-----SI EL CONCEPTO ES APORTE
                    ElseIf dtDetalle.Rows(i)("CODCONCEPTO") = 2 Then
                        ' A contribution line also sets esTotalCuota. Its amount is then added to
                        ' the capital side of the payment split and to the exempt total of the
                        ' companion sale.
                        simpleInteres = simpleInteres + dtDetalle.Rows(i)("IMPORTE")
                        esTotalCuota = True
                    Else
                        '14/02/2017------------- SI EL CONCEPTO ES DISTINTO DE AMORTIZACION E INTERES Y APORTE
                        simpleCapital += CDec(dtDetalle.Rows(i)("IMPORTE"))
                    End If
                Next
            Else
                ' No loan line: the header amount is the caller's importe, converted with CDec
                ' under the current culture.
                simpleCapital = CDec(importe)
            End If

            '------------------------"REGISTRAMOS EL VUELTO DESDE EL SISTEMA DE COBROS"---------------
            If (codComprobante = 6 And aplicaPrestamomovimiento) Then
                '----SENTENCIAS SQL PARA OBTENER CODIGO DEL INGRESO Y NUMERO DE COMPROBANTE----'
                sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
                        "@CONDICION INTEGER, " & vbCrLf & _
                        "@NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                        "@NUMORDEN INTEGER, " & vbCrLf & _
                        "@NROOPE INTEGER, " & vbCrLf & _
                        "@EXISTE NUMERIC(18) " & vbCrLf & _
                        "SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB)" & vbCrLf & _
                        "SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                        "SET @CONDICION = 10 " & vbCrLf & _
                        "SET @NUMORDEN = @P_NUMERO " & vbCrLf & _
                        "WHILE @CONDICION = 10 " & vbCrLf & _
                        "	BEGIN " & _
                        "		SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                        "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                        "       AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                        "       AND CODEMPRESA =  " & codEmpresa & _
                        " AND ELIMINADO = 0 " & vbCrLf & _
                        "		IF @EXISTE = 0 " & vbCrLf & _
                        "			BEGIN " & vbCrLf & _
                        "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                        "				SET @CONDICION=20 " & vbCrLf & _
                        "			END " & vbCrLf & _
                        "		ELSE " & vbCrLf & _
                        "			BEGIN " & vbCrLf & _
                        "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                        "			END " & vbCrLf & _
                        "		END " & vbCrLf & _
                        "INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                        "FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                        "CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                        "VALUES(@CODIGO, " & codComprobante & ", @NUMEROCOMPROBANTE, " & ValorNumerico(codCliente) & ", " & vbCrLf & _
                        codSucursal & ", @P_FECHAMOV, @P_FECHAPROC, " & codmoneda & ", " & vbCrLf & _
                        " " & ValorNumerico(cotizacion1) & ", " & ValorNumerico(cotizacion2) & ", " & simpleCapital.ToString.Replace(",", ".") & ", " & vuelto & ", " & vbCrLf & _
                        codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                        ValorNumerico(codAsociacion) & ", " & ValorNumerico(codSocio) & ", @NROOPE) " & vbCrLf & _
                        "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                        "WHERE IP = @P_IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                        "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                        "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
            ElseIf (codComprobante = 1 And aplicaPrestamomovimiento) Then
                ' Numbering shared by every header batch: start at @P_NUMERO and step by one until
                ' no non-deleted header of this type and company uses the number. Example: 120 and
                ' 121 taken gives 122. CODINGRESO and NROOPE are MAX+1 over the whole table, all
                ' companies included. The chosen number is written back to DETPC.ULTIMO for this
                ' IP, company, branch and type, so the next receipt starts after it. This branch
                ' stores simpleInteres as the header amount.
                sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
                     "@CONDICION INTEGER, " & vbCrLf & _
                     "@NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                     "@NUMORDEN INTEGER, " & vbCrLf & _
                     "@NROOPE INTEGER, " & vbCrLf & _
                     "@EXISTE NUMERIC(18) " & vbCrLf & _
                     "SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB)" & vbCrLf & _
                     "SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                     "SET @CONDICION = 10 " & vbCrLf & _
                     "SET @NUMORDEN = @P_NUMERO " & vbCrLf & _
                     "WHILE @CONDICION = 10 " & vbCrLf & _
                     "	BEGIN " & _
                     "		SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                     "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                     "       AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                     "       AND CODEMPRESA =  " & codEmpresa & _
                     " AND ELIMINADO = 0 " & vbCrLf & _
                     "		IF @EXISTE = 0 " & vbCrLf & _
                     "			BEGIN " & vbCrLf & _
                     "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                     "				SET @CONDICION=20 " & vbCrLf & _
                     "			END " & vbCrLf & _
                     "		ELSE " & vbCrLf & _
                     "			BEGIN " & vbCrLf & _
                     "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                     "			END " & vbCrLf & _
                     "		END " & vbCrLf & _
                     "INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                     "FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                     "CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                     "VALUES(@CODIGO, " & codComprobante & ", @NUMEROCOMPROBANTE, " & ValorNumerico(codCliente) & ", " & vbCrLf & _
                     codSucursal & ", @P_FECHAMOV, @P_FECHAPROC, " & codmoneda & ", " & vbCrLf & _
                     " " & ValorNumerico(cotizacion1) & ", " & ValorNumerico(cotizacion2) & ", " & simpleInteres.ToString.Replace(",", ".") & ", " & vuelto & ", " & vbCrLf & _
                     codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                     ValorNumerico(codAsociacion) & ", " & ValorNumerico(codSocio) & ", @NROOPE) " & vbCrLf & _
                     "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                     "WHERE IP = @P_IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                     "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                     "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
            ElseIf aplicaPrestamomovimiento = False Then
                ' Without loan lines there is a single header whose amount is importe, as copied
                ' into simpleCapital above.
                sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
                      "@CONDICION INTEGER, " & vbCrLf & _
                      "@NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                      "@NUMORDEN INTEGER, " & vbCrLf & _
                      "@NROOPE INTEGER, " & vbCrLf & _
                      "@EXISTE NUMERIC(18) " & vbCrLf & _
                      "SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB)" & vbCrLf & _
                      "SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                      "SET @CONDICION = 10 " & vbCrLf & _
                      "SET @NUMORDEN = @P_NUMERO " & vbCrLf & _
                      "WHILE @CONDICION = 10 " & vbCrLf & _
                      "	BEGIN " & _
                      "		SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                      "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                      "       AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                      "       AND CODEMPRESA =  " & codEmpresa & _
                      " AND ELIMINADO = 0 " & vbCrLf & _
                      "		IF @EXISTE = 0 " & vbCrLf & _
                      "			BEGIN " & vbCrLf & _
                      "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                      "				SET @CONDICION=20 " & vbCrLf & _
                      "			END " & vbCrLf & _
                      "		ELSE " & vbCrLf & _
                      "			BEGIN " & vbCrLf & _
                      "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                      "			END " & vbCrLf & _
                      "		END " & vbCrLf & _
                      "INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                      "FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                      "CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                      "VALUES(@CODIGO, " & codComprobante & ", @NUMEROCOMPROBANTE, " & ValorNumerico(codCliente) & ", " & vbCrLf & _
                      codSucursal & ", @P_FECHAMOV, @P_FECHAPROC, " & codmoneda & ", " & vbCrLf & _
                      " " & ValorNumerico(cotizacion1) & ", " & ValorNumerico(cotizacion2) & ", " & simpleCapital.ToString.Replace(",", ".") & ", " & vuelto & ", " & vbCrLf & _
                      codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                      ValorNumerico(codAsociacion) & ", " & ValorNumerico(codSocio) & ", @NROOPE) " & vbCrLf & _
                      "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                      "WHERE IP = @P_IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                      "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                      "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
            End If

            ' At this point sql holds one header statement: the type-6 or type-1 split statement,
            ' or the single-header one. Split mode builds a statement only when codComprobante is
            ' 1 or 6. The batch inserts the header and returns the new id and number, so it runs
            ' through ExecuteReader.
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            ' If HasRows is false the reader stays open, and the next execute on this connection
            ' throws and rolls back.
            If dr.HasRows Then
                ' The INSERT and UPDATE statements in the batch produce no result set, so the
                ' first result read here is the single row from the final SELECT.
                dr.Read()
                codigo = dr.Item("CODIGO")
                ' codCobro2016 is the same id as codigo. It owns the interest side of split
                ' cheques.
                codCobro2016 = codigo
                ' numero is replaced by the number actually assigned, which the audit text
                ' reports.
                numero = CStr(dr.Item("NUMERO"))
                ' Closing must come before the next execute on sqlc. The companion batch and the
                ' detail batch both reuse cmd on the same connection right after this.
                dr.Close()

                ' Only a split receipt gets a second header. A single-header receipt continues
                ' straight to the detail rows with codCobro at 0 and numComprobante unset.
                If aplicaPrestamomovimiento Then
                    ' The companion takes the other type of the pair 1 and 6. So a split receipt
                    ' always ends up with one type-1 and one type-6 header, whichever type the
                    ' caller passed.
                    If codComprobante = 6 Then
                        ' Type 6 primary: the companion header is type 1 and takes simpleInteres
                        ' (amortization plus contributions). Its number starts at DETPC.ULTIMO + 1
                        ' for type 1 at this IP. That read filters only by type and IP, while the
                        ' update at the end also filters by company and branch.
                        sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
                             "@CONDICION INTEGER, " & vbCrLf & _
                             "@NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                             "@NUMORDEN INTEGER, " & vbCrLf & _
                             "@NROOPE INTEGER, " & vbCrLf & _
                             "@EXISTE NUMERIC(18) " & vbCrLf & _
                             "SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB)" & vbCrLf & _
                             "SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                             "SET @CONDICION = 10 " & vbCrLf & _
                             "SET @NUMORDEN = (select ULTIMO + 1 from detpc where codcomprobante=1 and IP=@P_IP) " & vbCrLf & _
                             "WHILE @CONDICION = 10 " & vbCrLf & _
                             "	BEGIN " & _
                             "		SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                             "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                             "       AND CODCOMPROBANTE = " & 1 & " " & vbCrLf & _
                             "       AND CODEMPRESA =  " & codEmpresa & _
                             " AND ELIMINADO = 0 " & vbCrLf & _
                             "		IF @EXISTE = 0 " & vbCrLf & _
                             "			BEGIN " & vbCrLf & _
                             "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                             "				SET @CONDICION=20 " & vbCrLf & _
                             "			END " & vbCrLf & _
                             "		ELSE " & vbCrLf & _
                             "			BEGIN " & vbCrLf & _
                             "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                             "			END " & vbCrLf & _
                             "		END " & vbCrLf & _
                             "INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                             "FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                             "CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                             "VALUES(@CODIGO, " & 1 & ", @NUMEROCOMPROBANTE, " & ValorNumerico(codCliente) & ", " & vbCrLf & _
                             codSucursal & ", @P_FECHAMOV, @P_FECHAPROC, " & codmoneda & ", " & vbCrLf & _
                             " " & ValorNumerico(cotizacion1) & ", " & ValorNumerico(cotizacion2) & ", " & simpleInteres.ToString.Replace(",", ".") & ", " & vuelto & ", " & vbCrLf & _
                             codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                             ValorNumerico(codAsociacion) & ", " & ValorNumerico(codSocio) & ", @NROOPE) " & vbCrLf & _
                             "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                             "WHERE IP = @P_IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                             "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & 1 & " " & vbCrLf & _
                             "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
                        cmd.CommandText = sql

                    ElseIf codComprobante = 1 Then
                        ' Type 1 primary: the companion header is type 6 and takes simpleCapital
                        ' (interest, insurance and other concepts). Its number starts at
                        ' DETPC.ULTIMO + 1 for type 6 at this IP.
                        sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
                             "@CONDICION INTEGER, " & vbCrLf & _
                             "@NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                             "@NUMORDEN INTEGER, " & vbCrLf & _
                             "@NROOPE INTEGER, " & vbCrLf & _
                             "@EXISTE NUMERIC(18) " & vbCrLf & _
                             "SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB)" & vbCrLf & _
                             "SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                             "SET @CONDICION = 10 " & vbCrLf & _
                             "SET @NUMORDEN = (select ULTIMO + 1 from detpc where codcomprobante=6 and IP= @P_IP )" & vbCrLf & _
                             "WHILE @CONDICION = 10 " & vbCrLf & _
                             "	BEGIN " & _
                             "		SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                             "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                             "       AND CODCOMPROBANTE = " & 6 & " " & vbCrLf & _
                             "       AND CODEMPRESA =  " & codEmpresa & _
                             " AND ELIMINADO = 0 " & vbCrLf & _
                             "		IF @EXISTE = 0 " & vbCrLf & _
                             "			BEGIN " & vbCrLf & _
                             "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                             "				SET @CONDICION=20 " & vbCrLf & _
                             "			END " & vbCrLf & _
                             "		ELSE " & vbCrLf & _
                             "			BEGIN " & vbCrLf & _
                             "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                             "			END " & vbCrLf & _
                             "		END " & vbCrLf & _
                             "INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                             "FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                             "CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                             "VALUES(@CODIGO, " & 6 & ", @NUMEROCOMPROBANTE, " & ValorNumerico(codCliente) & ", " & vbCrLf & _
                             codSucursal & ", @P_FECHAMOV, @P_FECHAPROC, " & codmoneda & ", " & vbCrLf & _
                             " " & ValorNumerico(cotizacion1) & ", " & ValorNumerico(cotizacion2) & ", " & simpleCapital.ToString.Replace(",", ".") & ", " & vuelto & ", " & vbCrLf & _
                             codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                             ValorNumerico(codAsociacion) & ", " & ValorNumerico(codSocio) & ", @NROOPE) " & vbCrLf & _
                             "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                             "WHERE IP = @P_IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                             "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & 6 & " " & vbCrLf & _
                             "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
                        cmd.CommandText = sql
                    End If
                    ' codCobro and numComprobante describe the companion header. Outside split
                    ' mode they stay 0 and Nothing.
                    dr = cmd.ExecuteReader
                    If dr.HasRows Then
                        dr.Read()
                        ' From here codCobro is the target of every capital-side row written
                        ' later: capital and contribution detail rows, capital payment-form
                        ' shares, capital cheque rows, and the companion sale's CODINGRESO.
                        codCobro = dr.Item("CODIGO")
                        ' Kept as the bare number here. Only after the loan balances have been
                        ' updated is it prefixed with the branch and IP to become the companion
                        ' sale's NUMVENTA.
                        numComprobante = CStr(dr.Item("NUMERO"))
                        dr.Close()
                    End If

                End If

            End If

            ' CODINGRESODET numbering runs across both headers, e.g. a concept-1 line gives 1
            ' under codigo and 2 under codCobro.
            Dim codDetalle As Integer
            ' This counter numbers the detail rows. The same variable is reset later and reused
            ' for the payment-form rows under codigo, so its value after the detail loop is not
            ' carried forward.
            codDetalle = 1

            ' sql and Me.sql name the same member. This reset empties the text that the detail
            ' loop then extends with Me.sql +=.
            sql = ""

            ' Each pass only appends SQL for one detail line, and nothing runs until the loop has
            ' built the whole batch. A single malformed line therefore fails the entire batch and
            ' rolls the receipt back.
            For i = 0 To dtDetalle.Rows.Count - 1
                ' Dots are read as thousands separators and the comma as decimal point: "1.234,50"
                ' gives "1234.50".
                importe = dtDetalle.Rows(i)("IMPORTE")
                importe = importe.Replace(".", "")
                ' importe is overwritten here with each line's normalized amount, and the
                ' payment-form loop overwrites it again. The caller's original value survives only
                ' as the single-header amount taken into simpleCapital earlier.
                importe = ValorNumerico(importe.Replace(",", "."))

                ' Requires a nonzero client, since CLng("NULL") throws and rolls back.
                If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(i)("codconcepto")), CStr(codEmpresa)) = 2 Then
                    'actualizar el aporte del cliente
                    CobroAporte(CLng(codCliente), CobroImporte, fechaMovimiento)
                    ' Appended to the detail batch executed further down. It runs once per
                    ' matching line, so two contribution lines add CobroImporte twice.
                    Me.sql += " UPDATE PRESTAMOCLIENTE SET" & _
                              " TOTALAPORTE = TOTALAPORTE + " & CobroImporte & " WHERE" & _
                              " CODCLIENTE = " & ValorNumerico(codCliente) & " " & vbCrLf

                End If
                ' Recomputed for every detail line, although it depends only on the first loan row
                ' and so gives the same value each time.
                Dim destinoCuota As String
                '07/04/2017---------detalle de cada prestamo en la tabla intermedia prestamocajaingresodet

                If dtPrestamo.Rows.Count > 0 Then

                    ' Every detail line gets NROCUOTA from the first loan row's DESDECUOTA,
                    ' whichever loan it matches.
                    destinoCuota = ValorNumerico(dtPrestamo.Rows(0)("DESDECUOTA"))
                Else

                    ' With no loan rows, every detail row of the receipt gets NULL in NROCUOTA.
                    destinoCuota = "NULL"
                End If
                Dim CODCONCEPTO As Integer
                Dim IMPORTECAPITAL As Decimal
                Dim IMPORTEINTERES As Decimal
                Dim IMPORTESEGURO As Decimal


                ' Narrowed to Integer. It chooses between three paths below: the split capital and
                ' interest rows, the contribution row, and the generic row.
                CODCONCEPTO = dtDetalle.Rows(i)("CODCONCEPTO")
                ' prestamo stays "NULL" when no loan row shares this LINEADETALLE; the first match
                ' wins.
                prestamo = "NULL"
                ' Reset for each detail line. A line with no matching loan row then writes 0 for
                ' the capital and interest parts instead of values left over from the previous
                ' line.
                IMPORTECAPITAL = 0
                IMPORTEINTERES = 0
                IMPORTESEGURO = 0

                ' When no loan row matches, a concept-1 line in split mode still writes its two
                ' rows, with a NULL loan and amounts of 0.
                For j = 0 To dtPrestamo.Rows.Count - 1
                    If dtDetalle.Rows(i)("LINEADETALLE") = dtPrestamo.Rows(j)("LINEADETALLE") Then
                        prestamo = ValorNumerico(dtPrestamo.Rows(j)("CODPRESTAMO"))
                        ' The cells are converted to Decimal implicitly under the current culture,
                        ' the same way the header totals used CDec earlier.
                        IMPORTECAPITAL = dtPrestamo.Rows(j)("AMORTIZACION")
                        IMPORTEINTERES = dtPrestamo.Rows(j)("INTERES")
                        IMPORTESEGURO = dtPrestamo.Rows(j)("SEGURO")
                        Exit For
                    End If
                Next
                Dim SEGUROINTERES As Decimal
                ' The interest-side amount of a concept-1 line: interest 80 and insurance 20 give
                ' 100. The loan row's late charge and penalty go into no detail row at all.
                SEGUROINTERES = IMPORTEINTERES + IMPORTESEGURO
                ' In split mode a concept-1 line becomes two detail rows. Interest plus insurance
                ' goes under codigo and capital under codCobro. Example: amortization 300,
                ' interest 80, insurance 20 gives 100 under codigo and 300 under codCobro.
                If aplicaPrestamomovimiento = True And CODCONCEPTO = 1 Then
                    ' This row sits under the primary header whatever its type, and the next row
                    ' under the companion. So the interest part always follows codigo and the
                    ' capital part always follows codCobro.
                    Me.sql += " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA) " & vbCrLf _
                              & " VALUES (" & codDetalle & ", " & codigo & ", " & CODCONCEPTO & ", " & prestamo & ", " & SEGUROINTERES.ToString.Replace(",", ".") & ", 'INTERES + SEGURO', 0, GETDATE(), " & destinoCuota & ") " & vbCrLf
                    codDetalle += 1
                    ' Swapping these two inserts would only swap their CODINGRESODET numbers,
                    ' since each row names its header explicitly.
                    Me.sql += " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA) " & vbCrLf _
                          & " VALUES (" & codDetalle & ", " & codCobro & ", " & CODCONCEPTO & ", " & prestamo & ", " & IMPORTECAPITAL.ToString.Replace(",", ".") & ", 'CAPITAL', 0, GETDATE(), " & destinoCuota & ") " & vbCrLf
                    codDetalle += 1

                ElseIf aplicaPrestamomovimiento = True And CODCONCEPTO = 2 Then

                    ' The contribution row goes under codCobro with no loan or instalment. Only
                    ' commas are stripped, so a dot left in IMPORTE is read as the decimal point.
                    Me.sql += " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA) " & vbCrLf _
                         & " VALUES (" & codDetalle & ", " & codCobro & ", " & CODCONCEPTO & ", NULL, " & ValorNumerico(dtDetalle.Rows(i)("IMPORTE").Replace(",", "")) & ", 'APORTE', 0, GETDATE(), NULL) " & vbCrLf
                    codDetalle += 1
                Else

                    ' The row index in the name gives each line its own parameter on the shared
                    ' command.
                    cmd.Parameters.AddWithValue("@OBSERVACION" & i, dtDetalle.Rows(i)("OBSERVACION").ToString)
                    ' In split mode, only lines that are neither concept 1 nor 2 reach this path.
                    ' Outside split mode every line reaches it, contributions included, each with
                    ' its full normalized amount under codigo.
                    Me.sql += " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA) " & vbCrLf _
                         & " VALUES (" & codDetalle & ", " & codigo & ", " & CODCONCEPTO & ", " & prestamo & ", " & importe & ", @OBSERVACION" & i & ", 0, GETDATE(), " & destinoCuota & ") " & vbCrLf
                    codDetalle += 1
                End If

            Next
            ' Weights for the payment split. The capital side is amortization plus contributions,
            ' the interest side is interest plus insurance. Late charge and penalty fall in
            ' neither. Example: 300 + 100 = 400 and 80 + 20 = 100, so montoGenAmor is 500.
            Dim totalAmortizar As Decimal
            Dim interesVuelto As Decimal
            totalAmortizar = 0
            interesVuelto = 0

            ' The totals run over every loan row, whether or not a detail line matched it, and use
            ' CDec under the current culture.
            For i = 0 To dtPrestamo.Rows.Count - 1
                '14/02/2017----Acumula amortizacion e interes
                totalAmortizar = totalAmortizar + CDec(dtPrestamo.Rows(i)("AMORTIZACION"))
                interesVuelto = interesVuelto + (CDec(dtPrestamo.Rows(i)("INTERES")) + CDec(dtPrestamo.Rows(i)("SEGURO")))
            Next
            '08/02/2017------SUMATORIA DEL APORTE
            If esTotalCuota Then
                ' Only the detail rows decide the contribution weight. The loan rows carry no
                ' contribution amount, so a receipt with contributions but no matching detail
                ' lines would weight them as 0.
                For i = 0 To dtDetalle.Rows.Count - 1
                    If dtDetalle.Rows(i)("CODCONCEPTO") = 2 Then
                        totalAmortizar = totalAmortizar + CDec(dtDetalle.Rows(i)("IMPORTE"))

                    End If
                Next
            End If

            Dim montoGenAmor As Decimal
            montoGenAmor = totalAmortizar + interesVuelto

            Dim codDetCobro As Integer
            Dim codDetForma As Integer
            ' codDetalle now numbers payment-form rows under codigo. codDetCobro numbers those
            ' under codCobro, and codDetForma those of a single header.
            codDetalle = 1
            codDetCobro = 1
            codDetForma = 1
            ' Runs the detail inserts and TOTALAPORTE updates as one batch. It is skipped when
            ' dtDetalle is empty.
            If sql <> "" Then
                ' ExecuteNonQuery sends all appended statements in one round trip. Any failing
                ' statement raises an exception that goes to the Catch, and the detail rows
                ' already inserted are undone with the rest.
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If

            ' Emptied again so that the payment-form batch starts clean. The cheque DECLARE, when
            ' needed, is then the first statement of that batch.
            sql = ""

            ' @CODIGO is declared once for the whole cheque batch and reassigned by every new
            ' cheque. A second DECLARE in the same batch would fail.
            If dtCheque.Rows.Count > 0 Then
                ' Each ExecuteNonQuery is its own batch, so this NUMERIC(18) @CODIGO is
                ' independent of the NUMERIC(25) variable of the same name in the header batches.
                sql &= "DECLARE @CODIGO AS NUMERIC(18) "
            End If
            ' Per-form shares. They are reassigned for each form, and the cheque handling in the
            ' same pass recomputes them from the same inputs.
            Dim importeCobradoCapital As Decimal
            Dim importeCobradoInteres As Decimal
            Dim impBaseCapital As Decimal

            For i = 0 To dtFormaCobro.Rows.Count - 1
                ' Same normalization as the detail amounts, e.g. "6.850,00" gives "6850.00".
                ' cotizacion1, cotizacion2 and importe are overwritten per row, so the audit
                ' reports the last row's values.
                cotizacion1 = dtFormaCobro.Rows(i)("COTIZACION1")
                cotizacion1 = cotizacion1.Replace(".", "")
                cotizacion1 = ValorNumerico(cotizacion1.Replace(",", "."))

                cotizacion2 = dtFormaCobro.Rows(i)("COTIZACION2")
                cotizacion2 = cotizacion2.Replace(".", "")
                cotizacion2 = ValorNumerico(cotizacion2.Replace(",", "."))

                importe = dtFormaCobro.Rows(i)("IMPORTE")
                importe = importe.Replace(".", "")
                importe = ValorNumerico(importe.Replace(",", "."))
                ' This is the full amount of the form, not only its capital part.
                impBaseCapital = CDec(importe)
                ' Each payment form is split in the same ratio as the amounts owed. The capital
                ' part goes under codCobro and the interest part under codigo. Example: a form of
                ' 250 with 400 capital and 100 interest out of 500 gives 200 and 50. No rounding
                ' is applied here. When montoGenAmor is 0 the single-row path runs, which keeps
                ' the division away from zero.
                If aplicaPrestamomovimiento And montoGenAmor > 0 Then
                    ' Decimal division keeps up to 28 significant digits. Ratios that do not
                    ' divide evenly therefore put long fractions into the SQL text: a form of 100
                    ' with weights 1 and 2 gives 33.333… and 66.666…. How they are stored depends
                    ' on the scale of the IMPORTE column.
                    importeCobradoCapital = (impBaseCapital * totalAmortizar) / montoGenAmor
                    importeCobradoInteres = (impBaseCapital * interesVuelto) / montoGenAmor
                    '03/02/2017-----
                    Me.sql += " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " & vbCrLf & _
                          " CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)" & vbCrLf & _
                          " VALUES(" & codCobro & ", " & codDetCobro & ", " & _
                          ValorNumerico(dtFormaCobro.Rows(i)("CODFORCOBRO")) & ", " & vbCrLf & " " & _
                          ValorNumerico(dtFormaCobro.Rows(i)("CODMONEDA")) & ", " & _
                          cotizacion1 & ", " & _
                          cotizacion2 & ", " & _
                          importeCobradoCapital.ToString.Replace(",", ".") & ", GETDATE(), 0) " & vbCrLf

                    ' codDetCobro numbers the capital rows under codCobro, and codDetalle numbers
                    ' the interest rows under codigo. Both advance once per form, so with two
                    ' forms each header gets rows 1 and 2.
                    codDetCobro += 1
                    Me.sql += " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " & vbCrLf & _
                          " CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)" & vbCrLf & _
                          " VALUES(" & codigo & ", " & codDetalle & ", " & _
                          ValorNumerico(dtFormaCobro.Rows(i)("CODFORCOBRO")) & ", " & vbCrLf & " " & _
                          ValorNumerico(dtFormaCobro.Rows(i)("CODMONEDA")) & ", " & _
                          cotizacion1 & ", " & _
                          cotizacion2 & ", " & _
                          importeCobradoInteres.ToString.Replace(",", ".") & ", GETDATE(), 0) " & vbCrLf

                    codDetalle += 1
                Else
                    ' The single-header path writes the form's full normalized amount under
                    ' codigo, numbered by codDetForma. It also runs in split mode when
                    ' montoGenAmor is 0, and then still points at codigo.
                    Me.sql += " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " & vbCrLf & _
                          " CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)" & vbCrLf & _
                          " VALUES(" & codigo & ", " & codDetForma & ", " & _
                          ValorNumerico(dtFormaCobro.Rows(i)("CODFORCOBRO")) & ", " & vbCrLf & " " & _
                          ValorNumerico(dtFormaCobro.Rows(i)("CODMONEDA")) & ", " & _
                          cotizacion1 & ", " & _
                          cotizacion2 & ", " & _
                          importe & ", GETDATE(), 0) " & vbCrLf
                    codDetForma += 1
                End If

                ' One counter per cheque path: codChequeDetForCobro for capital rows,
                ' codChequeEnero for interest rows, codDetForCob for non-split rows. They are
                ' written as CODDETFORCOB. The loop below stops after the first matching cheque,
                ' so each counter is written as 1.
                Dim codChequeEnero As Integer
                Dim codDetForCob As Integer
                Dim codChequeDetForCobro As Integer
                ' Cheque counters restart at 1 for every payment form.
                codChequeEnero = 1
                codChequeDetForCobro = 1
                codDetForCob = 1

                ' Cheques are matched to the form through LINEACOBRO. A form with no matching
                ' cheque writes no cheque row.
                For j = 0 To dtCheque.Rows.Count - 1

                    If dtFormaCobro.Rows(i)("LINEACOBRO") = dtCheque.Rows(j)("LINEACOBRO") Then
                        ' Keyed by cheque index j. The guard skips re-adding when another form row
                        ' matches the same cheque.
                        If Not cmd.Parameters.Contains("@LIBRADOR" & j) Then
                            ' Drawer, cheque number and due date are bound as strings. The server
                            ' converts the due date when it stores it in FECHAVENCIMIENTO.
                            cmd.Parameters.AddWithValue("@LIBRADOR" & j, dtCheque.Rows(j)("LIBRADOR").ToString)
                            cmd.Parameters.AddWithValue("@NUMCHEQUE" & j, dtCheque.Rows(j)("NUMCHEQUE").ToString)
                            cmd.Parameters.AddWithValue("@VENCIMIENTO" & j, dtCheque.Rows(j)("VENCIMIENTO").ToString)
                        End If
                        'VER CON LOS MONTO CAPITAL INTERES POR RECIBO
                        If aplicaPrestamomovimiento And montoGenAmor > 0 Then
                            ' These use the same inputs as the form's own split, so each cheque
                            ' row carries exactly the amount of the matching payment-form row,
                            ' e.g. 200 and 50 for a form of 250.
                            importeCobradoCapital = (impBaseCapital * totalAmortizar) / montoGenAmor
                            importeCobradoInteres = (impBaseCapital * interesVuelto) / montoGenAmor

                            '03/02/2017---distribucion del cheque de capital
                            If importeCobradoCapital > 0 Then
                                ' CODCHEQUE 0 marks a new cheque. Any other value reassigns an
                                ' existing cheque to this receipt. A new cheque in split mode
                                ' becomes two rows with the same bank, number and drawer, one per
                                ' header, with amounts split like the form.
                                If dtCheque.Rows(j)("CODCHEQUE") = 0 Then
                                    ' Each SET reads MAX after the earlier statements of this
                                    ' batch have run. Consecutive new cheques therefore get
                                    ' consecutive codes, e.g. 57 for the capital row and 58 for
                                    ' the interest row. The MAX is taken over the whole table, all
                                    ' companies included.
                                    Me.sql += " SET @CODIGO = (SELECT ISNULL(MAX(CODCHEQUE), 0) + 1 FROM PRESTAMOCAJAINGCHEQUE) " & vbCrLf & _
                                             " INSERT INTO PRESTAMOCAJAINGCHEQUE(CODCHEQUE, CODINGRESO, CODDETFORCOB, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, CODCLIENTE, FECHAINGRESO, FECHAVENCIMIENTO, LIBRADOR, CODBANCO, NUMCHEQUE, CODESTADO, TESORERIA, CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA) " & vbCrLf & _
                                             " VALUES(@CODIGO, " & codCobro & ", " & codChequeDetForCobro & ", " & _
                                            ValorNumerico(dtFormaCobro.Rows(i)("CODMONEDA")) & ", " & _
                                            cotizacion1 & ", " & _
                                            cotizacion2 & ", " & _
                                            importeCobradoCapital.ToString.Replace(",", ".") & ", " & _
                                            ValorNumerico(codCliente) & ", @P_FECHAMOV, " & _
                                            "@VENCIMIENTO" & j & ", @LIBRADOR" & j & ", " & _
                                            ValorNumerico(dtCheque.Rows(j)("CODBANCO")) & ", @NUMCHEQUE" & j & ", " & cotizacionOficial & ",0, " & _
                                            codUsuario & ", " & _
                                            codEmpresa & ", 0, " & "GETDATE())" & vbCrLf
                                Else
                                    ' Reassigning an existing cheque sets only its header and its
                                    ' CODDETFORCOB. Its amount, state and dates are left as they
                                    ' were, so it is not split by the capital and interest shares.
                                    Me.sql += " UPDATE PRESTAMOCAJAINGCHEQUE SET CODINGRESO = " & codCobro & "," & _
                                        vbCrLf & " CODDETFORCOB = " & codChequeDetForCobro & " WHERE CODCHEQUE = " & ValorNumerico(dtCheque.Rows(j)("CODCHEQUE")) & " AND CODEMPRESA = " & codEmpresa & vbCrLf
                                End If
                                ' Advances only when a capital cheque row was written.
                                codChequeDetForCobro += 1
                            End If
                            '03/02/2017---distribucion del cheque de interes y seguro
                            If importeCobradoInteres > 0 Then

                                If dtCheque.Rows(j)("CODCHEQUE") = 0 Then
                                    ' The interest cheque row goes under codCobro2016, the primary
                                    ' header, numbered by codChequeEnero. Its IMPORTE is the
                                    ' form's interest share, e.g. 50 of a form of 250 with weights
                                    ' 400 and 100.
                                    Me.sql += " SET @CODIGO = (SELECT ISNULL(MAX(CODCHEQUE), 0) + 1 FROM PRESTAMOCAJAINGCHEQUE) " & vbCrLf & _
                                             " INSERT INTO PRESTAMOCAJAINGCHEQUE(CODCHEQUE, CODINGRESO, CODDETFORCOB, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, CODCLIENTE, FECHAINGRESO, FECHAVENCIMIENTO, LIBRADOR, CODBANCO, NUMCHEQUE, CODESTADO, TESORERIA, CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA) " & vbCrLf & _
                                             " VALUES(@CODIGO, " & codCobro2016 & ", " & codChequeEnero & ", " & _
                                            ValorNumerico(dtFormaCobro.Rows(i)("CODMONEDA")) & ", " & _
                                            cotizacion1 & ", " & _
                                            cotizacion2 & ", " & _
                                            importeCobradoInteres.ToString.Replace(",", ".") & ", " & _
                                            ValorNumerico(codCliente) & ", @P_FECHAMOV, " & _
                                            "@VENCIMIENTO" & j & ", @LIBRADOR" & j & ", " & _
                                            ValorNumerico(dtCheque.Rows(j)("CODBANCO")) & ", @NUMCHEQUE" & j & ", " & cotizacionOficial & ",0, " & _
                                            codUsuario & ", " & _
                                            codEmpresa & ", 0, " & "GETDATE())" & vbCrLf
                                Else
                                    Me.sql += " UPDATE PRESTAMOCAJAINGCHEQUE SET CODINGRESO = " & codCobro2016 & "," & _
                                       vbCrLf & " CODDETFORCOB = " & codChequeEnero & " WHERE CODCHEQUE = " & ValorNumerico(dtCheque.Rows(j)("CODCHEQUE")) & " AND CODEMPRESA = " & codEmpresa & vbCrLf
                                End If
                                codChequeEnero += 1
                            End If
                        Else
                            ' Without the split, the cheque row carries the whole form amount
                            ' under codigo.
                            If dtCheque.Rows(j)("CODCHEQUE") = 0 Then
                                ' Also reached in split mode when montoGenAmor is 0. In that case
                                ' the whole form amount goes into one cheque row under codigo.
                                Me.sql += " SET @CODIGO = (SELECT ISNULL(MAX(CODCHEQUE), 0) + 1 FROM PRESTAMOCAJAINGCHEQUE) " & vbCrLf & _
                                         " INSERT INTO PRESTAMOCAJAINGCHEQUE(CODCHEQUE, CODINGRESO, CODDETFORCOB, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, CODCLIENTE, FECHAINGRESO, FECHAVENCIMIENTO, LIBRADOR, CODBANCO, NUMCHEQUE, CODESTADO, TESORERIA, CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA) " & vbCrLf & _
                                         " VALUES(@CODIGO, " & codigo & ", " & codDetForCob & ", " & _
                                        ValorNumerico(dtFormaCobro.Rows(i)("CODMONEDA")) & ", " & _
                                        cotizacion1 & ", " & _
                                        cotizacion2 & ", " & _
                                        importe & ", " & _
                                        ValorNumerico(codCliente) & ", @P_FECHAMOV, " & _
                                        "@VENCIMIENTO" & j & ", @LIBRADOR" & j & ", " & _
                                        ValorNumerico(dtCheque.Rows(j)("CODBANCO")) & ", @NUMCHEQUE" & j & ", " & cotizacionOficial & ",0, " & _
                                        codUsuario & ", " & _
                                        codEmpresa & ", 0, " & "GETDATE())" & vbCrLf
                            Else
                                ' Moves an existing cheque to the primary header without changing
                                ' its amount.
                                Me.sql += " UPDATE PRESTAMOCAJAINGCHEQUE SET CODINGRESO = " & codigo & "," & _
                                    vbCrLf & " CODDETFORCOB = " & codDetForCob & " WHERE CODCHEQUE = " & ValorNumerico(dtCheque.Rows(j)("CODCHEQUE")) & " AND CODEMPRESA = " & codEmpresa & vbCrLf
                            End If
                            codDetForCob += 1
                        End If
                        ' Only the first cheque with this LINEACOBRO is handled for each form.
                        Exit For
                    End If
                Next
            Next

            ' Runs the payment-form and cheque batch.
            If sql <> "" Then
                ' Runs when anything was appended. With cheques but no forms, the batch holds only
                ' the DECLARE, which still executes without effect.
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            End If

            ' Id of the companion sale, read through ExecuteScalar. It stays 0 when dtPrestamo is
            ' empty; in that case the contribution sale lines go on codVenta.
            Dim codVentaCobro As Long
            codVentaCobro = 0
            ' Any loan row sends the receipt through the instalment updates and the two-sale path.
            ' Only a receipt with no loan rows gets the single sale.
            If dtPrestamo.Rows.Count > 0 Then
                ' These hold the text for each sale line's observation. numvcto, desdeCuota,
                ' hastavcto2016, cuota and celular are copied later from the loan row's
                ' Numprestamo, DESDECUOTA, HASTACUOTA, CUOTA and tipoprestamo cells.
                Dim numvcto As String
                Dim amortizaciones As String
                Dim intereses As String
                Dim mora As String
                Dim punitorio As String
                Dim descuento As String
                Dim seguros As String
                Dim hastavcto2016 As String
                Dim desdeCuota As String
                Dim cuota As String
                Dim celular As String
                ' One loan's amounts as text normalized to a "." decimal point. They are spliced
                ' straight into the instalment batch and the sale lines.
                Dim amor, inte, seg, more, punit, desc As String
                ' Text built from Decimal results, with any "," replaced by ".". This lets them be
                ' spliced into SQL even when the culture writes a comma decimal point.
                Dim montoGravado, iva, gravada As String
                Dim totalExenta As Decimal


                ' Running totals across all loans, kept as "."-decimal strings. They feed only the
                ' taxed base and the exempt total of the two sale headers; the per-loan sale lines
                ' reassign them later.
                amortizaciones = "0"
                intereses = "0"
                seguros = "0"
                mora = "0"
                punitorio = "0"
                descuento = "0"

                ' Here descuento sums contributions and feeds only totalExenta. The discount
                ' applied per loan comes from each row's DESCUENTO.
                If esTotalCuota Then
                    For i = 0 To dtDetalle.Rows.Count - 1
                        If dtDetalle.Rows(i)("CODCONCEPTO") = 2 Then
                            ' Contribution lines of 100 and 50 give descuento "150". The running
                            ' text is converted back with CDec before each addition.
                            descuento = (CDec(descuento) + CDec(dtDetalle.Rows(i)("Importe"))).ToString.Replace(",", ".")
                        End If
                    Next
                End If

                ' Reset before the per-loan loop. Each pass then replaces sql with a fresh DECLARE
                ' batch for one loan, so the variables are declared again in every execute.
                sql = ""
                ' One batch per loan row, executed inside the loop. A later loan sees balances
                ' already changed by earlier loans within the same transaction.
                For i = 0 To dtPrestamo.Rows.Count - 1
                    '24/01/2017-----------DESGLOSE DE CADA PRESTAMO
                    amor = dtPrestamo.Rows(i)("AMORTIZACION")
                    ' "1.234,50" becomes "1234.50", the same normalization used for detail and
                    ' form amounts.
                    amor = amor.Replace(".", "")
                    amor = amor.Replace(",", ".")
                    inte = dtPrestamo.Rows(i)("INTERES")
                    inte = inte.Replace(".", "")
                    inte = inte.Replace(",", ".")
                    seg = dtPrestamo.Rows(i)("SEGURO")
                    seg = seg.Replace(".", "")
                    seg = seg.Replace(",", ".")
                    more = dtPrestamo.Rows(i)("MORA")
                    more = more.Replace(".", "")
                    more = more.Replace(",", ".")
                    punit = dtPrestamo.Rows(i)("PUNITORIO")
                    punit = punit.Replace(".", "")
                    punit = punit.Replace(",", ".")
                    desc = dtPrestamo.Rows(i)("DESCUENTO")
                    desc = desc.Replace(".", "")
                    desc = desc.Replace(",", ".")
                    ' The totals gather every loan's amounts before the sale headers are written.
                    ' Interest of 80 on one loan and 50 on another give intereses "130".
                    amortizaciones = (CDec(amortizaciones) + CDec(amor)).ToString.Replace(",", ".")
                    intereses = (CDec(intereses) + CDec(inte)).ToString.Replace(",", ".")
                    seguros = (CDec(seguros) + CDec(seg)).ToString.Replace(",", ".")
                    mora = (CDec(mora) + CDec(more)).ToString.Replace(",", ".")
                    punitorio = (CDec(punitorio) + CDec(punit)).ToString.Replace(",", ".")

                    'aplica el cobro a las cuotas del prestamo
                    sql = " DECLARE @CODUSUARIO 	NUMERIC(9), " & vbCrLf & _
                          " @CODEMPRESA 		            NUMERIC(9), " & vbCrLf & _
                          " @CODCOBRO 		            NUMERIC(9), " & vbCrLf & _
                          " @CODINGRESO 		            NUMERIC(9), " & vbCrLf & _
                          " @CODPRESTAMO 		            NUMERIC(9), " & vbCrLf & _
                          " @DESDECUOTA 		            NUMERIC(9), " & vbCrLf & _
                          " @HASTACUOTA 		            NUMERIC(9), " & vbCrLf & _
                          " @NUMCUOTA 		            NUMERIC(9), " & vbCrLf & _
                          " @DIASGRACIA 		            NUMERIC(18, 5), " & vbCrLf & _
                          " @PORMORATORIO		            NUMERIC(18, 5), " & vbCrLf & _
                          " @DIASATRASO		            NUMERIC(9), " & vbCrLf & _
                          " @ATRASO   		            NUMERIC(9), " & vbCrLf & _
                          " @AMORTIZACION 		        NUMERIC(18, 5), " & vbCrLf & _
                          " @INTERES 		                NUMERIC(18, 5), " & vbCrLf & _
                          " @SEGURO /*'MARIO 05/01/2017 */       NUMERIC(18, 5), " & vbCrLf & _
                          " @IMPORTECUOTA 		        NUMERIC(18, 5), " & vbCrLf & _
                          " @MORA 			            NUMERIC(18, 5), " & vbCrLf & _
                          " @MORACOBRADA		            NUMERIC(18, 5), " & vbCrLf & _
                          " @PUNITORIO    	            NUMERIC(18, 5), " & vbCrLf & _
                          " @PUNITORIOCOBRADO	            NUMERIC(18, 5), " & vbCrLf & _
                          " @DESCUENTO 		            NUMERIC(18, 5), " & vbCrLf & _
                          " @SALDOAMORTIZACION 	        NUMERIC(18, 5), " & vbCrLf & _
                          " @SALDOINTERES 		        NUMERIC(18, 5), " & vbCrLf & _
                          " @SALDOSEGURO /*'MARIO 05/01/2017 */	NUMERIC(18, 5), " & vbCrLf & _
                          " @SALDOCUOTA 		            NUMERIC(18, 5), " & vbCrLf & _
                          " @SALDOMORA 		            NUMERIC(18, 5), " & vbCrLf & _
                          " @SALDOPUNITORIO	            NUMERIC(18, 5), " & vbCrLf & _
                          " @SALDODESCUENTO	            NUMERIC(18, 5), " & vbCrLf & _
                          " @ULTIMOPAGO 		            DATETIME, " & vbCrLf & _
                          " @FECHAMOVIMIENTO	            DATETIME, " & vbCrLf & _
                          " @CODVENTA                     NUMERIC(18,0), " & vbCrLf & _
                          " @CODCLIENTE                   NUMERIC(25,0), " & vbCrLf & _
                          " @SUMINTERES   /*'MARIO 08/02/2017 */                NUMERIC(25,0), " & vbCrLf & _
                          " @SUMSEGURO    /*'MARIO 08/02/2017 */               NUMERIC(25,0), " & vbCrLf & _
                          " @SUMSALDOINTERES   /*'MARIO 08/02/2017 */                NUMERIC(25,0), " & vbCrLf & _
                          " @SUMSALDOSEGURO    /*'MARIO 08/02/2017 */               NUMERIC(25,0), " & vbCrLf & _
                          " @INTERESVIEJO  /*'MARIO 08/02/2017 */                 NUMERIC(25,0), " & vbCrLf & _
                          " @SEGUROVIEJO   /*'MARIO 08/02/2017 */                NUMERIC(25,0) " & vbCrLf & _
                          " SET	@CODUSUARIO = " & codUsuario & " " & vbCrLf & _
                          " SET	@CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                          " SET	@CODINGRESO = " & codigo & " " & vbCrLf & _
                          " SET	@CODPRESTAMO = " & ValorNumerico(dtPrestamo.Rows(i)("CODPRESTAMO")) & " " & vbCrLf & _
                          " SET	@DESDECUOTA = " & ValorNumerico(dtPrestamo.Rows(i)("DESDECUOTA")) & " " & vbCrLf & _
                          " SET	@HASTACUOTA = " & ValorNumerico(dtPrestamo.Rows(i)("HASTACUOTA")) & " " & vbCrLf & _
                          " SET   @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = @CODEMPRESA)" & vbCrLf & _
                          " SET	@AMORTIZACION = " & ValorNumerico(amor) & " " & vbCrLf & _
                          " SET	@INTERES  = " & ValorNumerico(inte) & " " & vbCrLf & _
                          " SET	@SEGURO  = " & ValorNumerico(seg) & " " & vbCrLf & _
                          " SET	@MORA = " & ValorNumerico(more) & " " & vbCrLf & _
                          " SET	@PUNITORIO = " & ValorNumerico(punit) & " " & vbCrLf & _
                          " SET	@DESCUENTO = " & ValorNumerico(desc) & " " & vbCrLf & _
                          " SET	@ULTIMOPAGO = CAST(@P_FECHAMOV AS DATETIME) " & vbCrLf & _
                          " SET	@FECHAMOVIMIENTO = CAST(@P_FECHAMOV AS DATETIME) " & vbCrLf
                    ' Walks this loan's instalments from DESDECUOTA to HASTACUOTA in due-date
                    ' order. Days late count only beyond the company's grace days: with 5 grace
                    ' days, 4 days late gives ATRASO 0 and 40 days late gives 40. The late charge
                    ' due is round(capital balance × PORMORATORIO / 100 / 30 × ATRASO) minus what
                    ' was already collected. Example: 1000000 × 0.03 / 30 × 40 = 40000. The
                    ' penalty uses SALDOCUOTA at half that rate. A discount is split evenly over
                    ' the range, e.g. 90 over instalments 3 to 5 gives 30 each. If the paid late
                    ' charge covers what is due, the surplus carries to the next instalment.
                    ' Otherwise all of it is booked here and both the paid late charge and penalty
                    ' drop to 0. When no late charge is paid, due amounts are still stored but
                    ' none enters PRESTAMOCOBRO.
                    sql &= " DECLARE CURSOR_CUOTA CURSOR FOR " & vbCrLf & _
                          " SELECT PD.NUMCUOTA, PD.SALDOAMORTI, PD.SALDOINTERES, PD.SALDOCUOTA, PD.SALDOSEGURO, " & vbCrLf & _
                          " PC.PORMORATORIO / 100 AS PORMORATORIO, DATEDIFF(DAY, PD.FECHAVCTO, @FECHAMOVIMIENTO) AS DIASATRASO, " & vbCrLf & _
                          " CASE WHEN DATEDIFF(DAY, PD.FECHAVCTO, @FECHAMOVIMIENTO) > @DIASGRACIA THEN DATEDIFF(DAY, PD.FECHAVCTO, @FECHAMOVIMIENTO) " & vbCrLf & _
                          " ELSE 0 END AS ATRASO, " & vbCrLf & _
                          " ISNULL((SELECT SUM(C.MORA) FROM PRESTAMOCOBRO C  WHERE C.CODPRESTAMO = PD.CODPRESTAMO  AND C.NUMCUOTA = PD.NUMCUOTA  AND C.ELIMINADO = 0), 0) AS MORACOBRADA,  ISNULL((SELECT SUM(C.PUNITORIO) FROM PRESTAMOCOBRO C  WHERE C.CODPRESTAMO = PD.CODPRESTAMO  AND C.NUMCUOTA = PD.NUMCUOTA  AND C.ELIMINADO = 0), 0) AS PUNITORIOCOBRADO  FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO " & vbCrLf & _
                          " WHERE PD.CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          " AND PD.NUMCUOTA BETWEEN @DESDECUOTA AND @HASTACUOTA " & vbCrLf & _
                          " ORDER BY PD.FECHAVCTO " & vbCrLf & _
                          " OPEN CURSOR_CUOTA " & vbCrLf & _
                          " FETCH NEXT FROM CURSOR_CUOTA INTO @NUMCUOTA, @SALDOAMORTIZACION, @SALDOINTERES, @SALDOCUOTA, @SALDOSEGURO, @PORMORATORIO, @DIASATRASO, @ATRASO, @MORACOBRADA, @PUNITORIOCOBRADO " & vbCrLf & _
                          " WHILE @@FETCH_STATUS = 0 " & vbCrLf & _
                          " BEGIN " & vbCrLf & _
                          "   IF @DESCUENTO > 0 " & vbCrLf & _
                          "   BEGIN " & vbCrLf & _
                          "       SET	@SALDODESCUENTO = ROUND(@DESCUENTO / ((@HASTACUOTA - @DESDECUOTA) + 1), " & canDecimales & ") " & vbCrLf & _
                          "       UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "       SET DESCUENTOCUOTA = DESCUENTOCUOTA + @SALDODESCUENTO " & vbCrLf & _
                          "       WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "       AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "       AND ELIMINADO = 0 " & vbCrLf & _
                          "       UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "       SET DESCUENTO = @DESCUENTO + @SALDODESCUENTO " & vbCrLf & _
                          "       WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "       AND ELIMINADO = 0 " & vbCrLf & _
                          "   END " & vbCrLf & _
                          "   ELSE " & vbCrLf & _
                          "   BEGIN " & vbCrLf & _
                          "       SET @SALDODESCUENTO = 0 " & vbCrLf & _
                          "   END " & vbCrLf & _
                          "   IF @MORA > 0 " & vbCrLf & _
                          "   BEGIN " & vbCrLf & _
                          "       IF @ATRASO > 0 " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "           SET @SALDOMORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & ") - @MORACOBRADA " & vbCrLf & _
                          "           --SET @SALDOPUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & ") - @PUNITORIOCOBRADO " & vbCrLf & _
                          "           IF @MORA >= @SALDOMORA " & vbCrLf & _
                          "           BEGIN" & vbCrLf & _
                          "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "               SET MORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                          "               MORACOBRADA = MORACOBRADA + @SALDOMORA " & vbCrLf & _
                          "               --PUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                          "               --PUNITORIOCOBRADO = PUNITORIOCOBRADO + @SALDOPUNITORIO " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "               SET TOTALMORA = (SELECT ISNULL(SUM(MORA), 0)                                 FROM PRESTAMODETALLE                                 WHERE CODPRESTAMO = @CODPRESTAMO                                 AND ELIMINADO = 0), ULTIMOPAGO = @ULTIMOPAGO, " & vbCrLf & _
                          "               MORACOBRADA = (SELECT ISNULL(SUM(MORACOBRADA), 0)                               FROM PRESTAMODETALLE                               WHERE CODPRESTAMO = @CODPRESTAMO                               AND ELIMINADO = 0), " & vbCrLf & _
                          "               TOTALPUNITORIO = (SELECT ISNULL(SUM(PUNITORIO), 0)                                  FROM PRESTAMODETALLE                                  WHERE CODPRESTAMO = @CODPRESTAMO                                  AND ELIMINADO = 0), " & vbCrLf & _
                          "               PUNITORIOCOBRADO = (SELECT ISNULL(SUM(PUNITORIOCOBRADO), 0)                                    FROM PRESTAMODETALLE                                    WHERE CODPRESTAMO = @CODPRESTAMO                                    AND ELIMINADO = 0) " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf
                    ' Only for the last loan row, @SALDOMORA is set to the remaining @MORA before
                    ' it is subtracted. @MORA then reaches 0 at the first instalment whose due
                    ' late charge it covers, so no surplus reaches later instalments of that loan.
                    If i = dtPrestamo.Rows.Count - 1 Then
                        sql += "           SET @SALDOMORA = @MORA " & vbCrLf
                    End If
                    ' Except for the last loan row, the surplus stays in @MORA: paying 50000
                    ' against 40000 due leaves 10000 for the next instalment in due-date order.
                    sql &= "               SET @MORA = @MORA - @SALDOMORA " & vbCrLf & _
                          "           END" & vbCrLf & _
                          "           ELSE " & vbCrLf & _
                          "           BEGIN " & vbCrLf & _
                          "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "               SET MORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                          "               MORACOBRADA = MORACOBRADA + @MORA, " & vbCrLf & _
                          "               PUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                          "               PUNITORIOCOBRADO = PUNITORIOCOBRADO + @PUNITORIO " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "               SET TOTALMORA = (SELECT ISNULL(SUM(MORA), 0)                                 FROM PRESTAMODETALLE                                 WHERE CODPRESTAMO = @CODPRESTAMO                                 AND ELIMINADO = 0), ULTIMOPAGO = @ULTIMOPAGO, " & vbCrLf & _
                          "               MORACOBRADA = (SELECT ISNULL(SUM(MORACOBRADA), 0)                               FROM PRESTAMODETALLE                               WHERE CODPRESTAMO = @CODPRESTAMO                               AND ELIMINADO = 0), " & vbCrLf & _
                          "               TOTALPUNITORIO = (SELECT ISNULL(SUM(PUNITORIO), 0)                                      FROM PRESTAMODETALLE                                      WHERE CODPRESTAMO = @CODPRESTAMO                                      AND ELIMINADO = 0), " & vbCrLf & _
                          "               PUNITORIOCOBRADO = (SELECT ISNULL(SUM(PUNITORIOCOBRADO), 0)                                    FROM PRESTAMODETALLE                                    WHERE CODPRESTAMO = @CODPRESTAMO                                    AND ELIMINADO = 0) " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               SET @SALDOMORA = @MORA " & vbCrLf & _
                          "               SET @SALDOPUNITORIO = @PUNITORIO " & vbCrLf & _
                          "               SET @MORA = 0 " & vbCrLf & _
                          "               SET @PUNITORIO = 0 " & vbCrLf & _
                          "           END " & vbCrLf & _
                          "       END " & vbCrLf & _
                          "       ELSE " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "           SET @SALDOMORA = 0 " & vbCrLf & _
                          "           SET @SALDOPUNITORIO = 0 " & vbCrLf & _
                          "       END " & vbCrLf & _
                          "   END" & vbCrLf & _
                          "   ELSE " & vbCrLf & _
                          "   BEGIN " & vbCrLf & _
                          "       IF @ATRASO > 0 " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "           SET @SALDOMORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & ") - @MORACOBRADA " & vbCrLf & _
                          "           SET @SALDOPUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & ") - @PUNITORIOCOBRADO " & vbCrLf & _
                          "           UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "           SET MORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                          "           PUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & ") " & vbCrLf & _
                          "           WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "           AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "           AND ELIMINADO = 0 " & vbCrLf & _
                          "           UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "           SET TOTALMORA = (SELECT ISNULL(SUM(MORA), 0)                             FROM PRESTAMODETALLE                             WHERE CODPRESTAMO = @CODPRESTAMO                             AND ELIMINADO = 0), ULTIMOPAGO = @ULTIMOPAGO, " & vbCrLf & _
                          "           MORACOBRADA = (SELECT ISNULL(SUM(MORACOBRADA), 0)                           FROM PRESTAMODETALLE                           WHERE CODPRESTAMO = @CODPRESTAMO                           AND ELIMINADO = 0), " & vbCrLf & _
                          "           TOTALPUNITORIO = (SELECT ISNULL(SUM(PUNITORIO), 0)                              FROM PRESTAMODETALLE                              WHERE CODPRESTAMO = @CODPRESTAMO                              AND ELIMINADO = 0), " & vbCrLf & _
                          "           PUNITORIOCOBRADO = (SELECT ISNULL(SUM(PUNITORIOCOBRADO), 0)                                FROM PRESTAMODETALLE                                WHERE CODPRESTAMO = @CODPRESTAMO                                AND ELIMINADO = 0) " & vbCrLf & _
                          "           WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "       END " & vbCrLf & _
                          "   SET @SALDOMORA = 0 " & vbCrLf & _
                          "   SET @SALDOPUNITORIO = 0 " & vbCrLf & _
                          "   END " & vbCrLf
                    ' Each instalment that still has capital balance gets its INTERES and SEGURO
                    ' overwritten with what remains of this receipt's @INTERES and @SEGURO, and
                    ' its CUOTA and SALDOCUOTA rebuilt from the fetched capital balance. The first
                    ' such instalment consumes those amounts, so later ones in the range are
                    ' rewritten with 0. Amortization then clears instalments in due-date order:
                    ' paying 800 against balances of 500 and 500 clears the first, leaves 200 on
                    ' the second, and records 500 and 300 as applied.
                    sql &= "   /*---MARIO 08/02/2017--INTERES Y SEGUROS VIEJOS SE ACTUALIZAN POR LOS NUEVOS POR EL RECALCULO---" & vbCrLf & _
                          "       if  @SALDOINTERES  > 0 " & vbCrLf & _
                          "           begin " & vbCrLf & _
                          "   SET @SEGUROVIEJO = (SELECT SEGURO  FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "                       AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "                       AND ELIMINADO = 0) " & vbCrLf & _
                          "   SET @INTERESVIEJO = (SELECT INTERES  FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "                       AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "                       AND ELIMINADO = 0) " & vbCrLf & _
                          "           end " & vbCrLf & _
                          "   ------Modificar saldocuota saca interes viejo------" & vbCrLf & _
                          "    if  @SALDOINTERES  > 0 " & vbCrLf & _
                          "       begin " & vbCrLf & _
                          "   update PRESTAMODETALLE " & vbCrLf & _
                          "    set  SALDOCUOTA = @SALDOAMORTIZACION - (@INTERESVIEJO + @SEGUROVIEJO), " & vbCrLf & _
                          "                        CUOTA = @SALDOAMORTIZACION - (@INTERESVIEJO + @SEGUROVIEJO) " & vbCrLf & _
                          "                        WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "                        AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "                        AND ELIMINADO = 0 " & vbCrLf & _
                          "       end */" & vbCrLf & _
                          " ------Modificar saldocuota agregar seguro  y interes nuevo----------" & vbCrLf & _
                          "    if  @SALDOAMORTIZACION  > 0 " & vbCrLf & _
                          "   begin " & vbCrLf & _
                          "       update PRESTAMODETALLE " & vbCrLf & _
                          "                       set SALDOSEGURO = @SEGURO, " & vbCrLf & _
                          "                       SEGURO = @SEGURO, " & vbCrLf & _
                          "                       SALDOINTERES = @INTERES, " & vbCrLf & _
                          "                       INTERES = @INTERES, " & vbCrLf & _
                          "                       SALDOCUOTA = @SALDOAMORTIZACION + @SEGURO + @interes, " & vbCrLf & _
                          "                       CUOTA = @SALDOAMORTIZACION + @SEGURO + @interes " & vbCrLf & _
                          "                       WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "                       AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "                       AND ELIMINADO = 0 " & vbCrLf & _
                          "                       SET @SALDOINTERES = @INTERES " & vbCrLf & _
                          "                       SET @SALDOSEGURO = @SEGURO " & vbCrLf & _
                          "       end " & vbCrLf & _
                          "   --IF @AMORTIZACION > 0 OR @INTERES > 0 " & vbCrLf & _
                          "   --BEGIN " & vbCrLf & _
                          "       IF @AMORTIZACION > 0 " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "           IF @AMORTIZACION >= @SALDOAMORTIZACION " & vbCrLf & _
                          "           BEGIN " & vbCrLf & _
                          "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "               SET SALDOAMORTI = SALDOAMORTI - @SALDOAMORTIZACION, " & vbCrLf & _
                          "               SALDOCUOTA = SALDOCUOTA - @SALDOAMORTIZACION " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "               SET SALDOCAPITAL = SALDOCAPITAL - @SALDOAMORTIZACION, ULTIMOPAGO = @ULTIMOPAGO " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               SET @AMORTIZACION = @AMORTIZACION - @SALDOAMORTIZACION " & vbCrLf & _
                          "           END " & vbCrLf & _
                          "           ELSE " & vbCrLf & _
                          "           BEGIN " & vbCrLf & _
                          "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "               SET SALDOAMORTI = SALDOAMORTI - @AMORTIZACION, " & vbCrLf & _
                          "               SALDOCUOTA = SALDOCUOTA - @AMORTIZACION " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "               SET SALDOCAPITAL = SALDOCAPITAL - @AMORTIZACION, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               SET @SALDOAMORTIZACION = @AMORTIZACION " & vbCrLf & _
                          "               SET @AMORTIZACION = 0 " & vbCrLf & _
                          "           END " & vbCrLf & _
                          "       END " & vbCrLf & _
                          "       ELSE " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "           SET @SALDOAMORTIZACION = 0 " & vbCrLf & _
                          "       END " & vbCrLf
                    ' @SALDOINTERES is set to @INTERES before the comparison, so the whole
                    ' interest paid on this receipt is booked to the first instalment that still
                    ' has an interest balance, and @INTERES is 0 from then on. The loan header's
                    ' INTERES and SALDOINTERES are first refreshed as sums over its non-deleted
                    ' instalments. Insurance follows the same pattern with @SEGURO. A
                    ' PRESTAMOCOBRO row is written only when the capital, interest, insurance,
                    ' late and penalty amounts applied to the instalment add up to more than zero.
                    ' Its CUOTA is capital plus interest plus insurance applied. CODCOBRO is MAX+1
                    ' per company, and the SELECT @CODCOBRO result set is discarded by
                    ' ExecuteNonQuery.
                    sql &= "       IF @SALDOINTERES > 0 " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "       -----MARIO 08/02/2017---------ACTUALIZAR SALDOINTERES EN EL PRESTAMOCABECERA-----" & vbCrLf & _
                          "               SET @SALDOINTERES = @INTERES " & vbCrLf & _
                          "       SET @SUMINTERES = (SELECT SUM(INTERES) FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0) " & vbCrLf & _
                          "       SET @SUMSALDOINTERES = (SELECT SUM(SALDOINTERES) FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0) " & vbCrLf & _
                          "       Update PRESTAMOCABECERA " & vbCrLf & _
                          "            SET SALDOINTERES =  @SUMSALDOINTERES, " & vbCrLf & _
                          "               INTERES = @SUMINTERES " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "       IF @INTERES >= @SALDOINTERES " & vbCrLf & _
                          "           BEGIN " & vbCrLf & _
                          "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "               SET SALDOINTERES = SALDOINTERES - @SALDOINTERES, " & vbCrLf & _
                          "               SALDOCUOTA = SALDOCUOTA - @SALDOINTERES " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "               SET SALDOINTERES = 0, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               SET @INTERES = @INTERES - @SALDOINTERES " & vbCrLf & _
                          "           END " & vbCrLf & _
                          "           ELSE " & vbCrLf & _
                          "           BEGIN " & vbCrLf & _
                          "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "               SET SALDOINTERES = SALDOINTERES - @INTERES, " & vbCrLf & _
                          "               SALDOCUOTA = SALDOCUOTA - @INTERES " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "               SET SALDOINTERES = 0, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               SET @SALDOINTERES = @INTERES " & vbCrLf & _
                          "               SET @INTERES = 0 " & vbCrLf & _
                          "           END " & vbCrLf & _
                          "       END " & vbCrLf & _
                          "       ELSE " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "           SET @SALDOINTERES = 0 " & vbCrLf & _
                          "       END " & vbCrLf & _
                          " " & vbCrLf & _
                          "       IF @SALDOSEGURO > 0 " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "-----MARIO 08/02/2017---------ACTUALIZAR SALDOSEGURO EN EL PRESTAMOCABECERA-----" & vbCrLf & _
                          "              SET @SALDOSEGURO = @SEGURO " & vbCrLf & _
                          "           SET @SUMSEGURO = (SELECT SUM(SEGURO) FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0) " & vbCrLf & _
                          "           SET @SUMSALDOSEGURO = (SELECT SUM(SALDOSEGURO) FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0) " & vbCrLf & _
                          "       Update PRESTAMOCABECERA " & vbCrLf & _
                          "               SET SALDOSEGURO  =  @SUMSALDOSEGURO, " & vbCrLf & _
                          "               SEGURO  =  @SUMSEGURO " & vbCrLf & _
                          "                   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "                   AND ELIMINADO = 0 " & vbCrLf & _
                          "           IF @SEGURO >= @SALDOSEGURO " & vbCrLf & _
                          "           BEGIN " & vbCrLf & _
                          "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "               SET SALDOSEGURO = SALDOSEGURO - @SALDOSEGURO, " & vbCrLf & _
                          "               SALDOCUOTA = SALDOCUOTA - @SALDOSEGURO " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "               SET SALDOSEGURO = 0, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               SET @SEGURO = @SEGURO - @SALDOSEGURO " & vbCrLf & _
                          "           END " & vbCrLf & _
                          "           ELSE " & vbCrLf & _
                          "           BEGIN " & vbCrLf & _
                          "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                          "               SET SALDOSEGURO = SALDOSEGURO - @SEGURO, " & vbCrLf & _
                          "               SALDOCUOTA = SALDOCUOTA - @SEGURO " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                          "               SET SALDOSEGURO = 0, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                          "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                          "               AND ELIMINADO = 0 " & vbCrLf & _
                          "               SET @SALDOSEGURO = @SEGURO " & vbCrLf & _
                          "               SET @SEGURO = 0 " & vbCrLf & _
                          "           END " & vbCrLf & _
                          "       END " & vbCrLf & _
                          "       ELSE " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "           SET @SALDOSEGURO = 0 " & vbCrLf & _
                          "       END " & vbCrLf & _
                          " " & vbCrLf & _
                          "       IF (@SALDOAMORTIZACION + @SALDOINTERES + @SALDOSEGURO + @SALDOMORA + @SALDOPUNITORIO) > 0 " & vbCrLf & _
                          "       BEGIN " & vbCrLf & _
                          "           SET @CODCOBRO = ISNULL((SELECT MAX(CODCOBRO) FROM PRESTAMOCOBRO " & vbCrLf & _
                          "           WHERE CODEMPRESA = @CODEMPRESA), 0) + 1 " & vbCrLf & _
                          "           SELECT @CODCOBRO " & vbCrLf & _
                          "           INSERT INTO PRESTAMOCOBRO(CODCOBRO, CODINGRESO, CODPRESTAMO, NUMCUOTA, " & vbCrLf & _
                          "           AMORTIZACION, INTERES, CUOTA, MORA, DESCUENTO, SEGURO, " & vbCrLf & _
                          "           CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA, PUNITORIO) " & vbCrLf & _
                          "           VALUES(@CODCOBRO, @CODINGRESO, @CODPRESTAMO, @NUMCUOTA, " & vbCrLf & _
                          "           @SALDOAMORTIZACION, @SALDOINTERES, @SALDOAMORTIZACION + @SALDOINTERES + @SALDOSEGURO, " & vbCrLf & _
                          "           @MORA, @SALDODESCUENTO, @SALDOSEGURO, @CODUSUARIO, @CODEMPRESA, 0, GETDATE(), @SALDOPUNITORIO) " & vbCrLf & _
                          "       END   --END " & vbCrLf & _
                          " FETCH NEXT FROM CURSOR_CUOTA INTO @NUMCUOTA, @SALDOAMORTIZACION, @SALDOINTERES, @SALDOCUOTA, @SALDOSEGURO , @PORMORATORIO, @DIASATRASO, @ATRASO, @MORACOBRADA, @PUNITORIOCOBRADO " & vbCrLf & _
                          " END " & vbCrLf & _
                          " CLOSE CURSOR_CUOTA " & vbCrLf & _
                          " DEALLOCATE CURSOR_CUOTA " & vbCrLf
                    ' The command text is replaced for each loan, while the parameters added so
                    ' far stay on cmd. This batch refers only to @P_FECHAMOV among them.
                    cmd.CommandText = sql
                    ' The value is in seconds. It stays on the shared command for every later
                    ' statement, the audit included.
                    cmd.CommandTimeout = 9999999
                    ' A loan's batch commits nothing by itself. If a later loan or sale fails, the
                    ' Catch also rolls back the balance changes of the loans already processed.
                    cmd.ExecuteNonQuery()

                Next
                ' Sale numbers are branch code + IP + number padded to 7 digits, e.g. "001" &
                ' "002" & "45" gives "0010020000045". PadLeft never shortens a longer number. This
                ' branch expects split mode, because numComprobante is set only when the companion
                ' header was written.
                numVenta = nroSucursal & ip & numVenta.PadLeft(7, "0"c)
                numComprobante = nroSucursal & ip & numComprobante.PadLeft(7, "0"c)
                ' Both sale numbers are bound as parameters. The companion sale always uses
                ' @P_NUMCOMPROBANTE, whichever type it has.
                cmd.Parameters.AddWithValue("@P_NUMVENTA", numVenta)
                cmd.Parameters.AddWithValue("@P_NUMCOMPROBANTE", numComprobante)
                i = 0
                ' The taxed base is the total of interest, insurance, late charge and penalty
                ' across all loans, with VAT taken as 1/11 of it. Example: 110000 gives IVA 10000
                ' and taxed 100000, rounded to canDecimales. Nothing is computed when the base is
                ' 0 or negative.
                montoGravado = (CDec(intereses) + CDec(seguros) + CDec(mora) + CDec(punitorio)).ToString.Replace(",", ".")
                ' The "0" defaults leave the taxed amount and VAT of the primary sale at 0 when
                ' the base is not positive.
                iva = "0"
                gravada = "0"
                If CDec(montoGravado) > 0 Then
                    ' Math.Round on a Decimal rounds half to even. With canDecimales 0, a base of
                    ' 49.5 gives 4.5, which rounds to 4, not 5, so gravada is 45.5.
                    iva = Math.Round(CDec(montoGravado) / 11, canDecimales).ToString.Replace(",", ".")
                    gravada = (CDec(montoGravado) - CDec(iva)).ToString.Replace(",", ".")
                End If
                ' Exempt total is amortization plus contributions, e.g. 300 + 100 = 400, and goes
                ' on the companion sale.
                totalExenta = CDec(amortizaciones) + CDec(descuento)
                sql = ""
                ' The primary sale has type codComprobante, is taxed only, and links to codigo
                ' through CODINGRESO.
                sql = " DECLARE @CODUSUARIO 	NUMERIC(9), " & vbCrLf & _
                      " @CODEMPRESA 		    NUMERIC(9), " & vbCrLf & _
                      " @CODVENTA              NUMERIC(18), " & vbCrLf & _
                      " @CODCLIENTE            NUMERIC(25) " & vbCrLf & _
                      " SET @CODUSUARIO = " & codUsuario & " " & vbCrLf & _
                      " SET @CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                      " SET @CODCLIENTE = " & ValorNumerico(codCliente) & vbCrLf & _
                      " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                      " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & _
                      " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf & _
                      " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf & _
                      " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf & _
                      " VALUES(@CODVENTA, " & codmoneda & ", " & codComprobante & ", @CODCLIENTE, " & vbCrLf & _
                      codSucursal & ", @CODUSUARIO, @CODEMPRESA, @P_NUMVENTA, @P_FECHAPROC, 0, " & vbCrLf & _
                      0 & ", " & gravada & ", " & iva & ", 0, " & ValorNumerico(cotizacion1) & ", " & ValorNumerico(cotizacion2) & ", " & vbCrLf & _
                      " 0, GETDATE(), 0, 1, @DIRENVIO /*23/11/2016 16:41 para imprimir las cuotas que afecto la factura*/ , " & codigo & ") " & vbCrLf & _
                      " SELECT @CODVENTA AS CODIGO"
                ' The primary sale's id is read back through the reader so that the per-loan lines
                ' can attach to it.
                cmd.CommandText = sql
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    codVenta = CInt(dr.Item("CODIGO"))
                    dr.Close()
                End If
                ' The companion sale takes the opposite type (6 gives 1, 1 gives 6), is exempt
                ' only, links to codCobro and uses numComprobante.
                If codComprobante = 6 Then
                    sql = ""
                    ' For a type-6 primary, the companion sale is type 1. It takes the client as a
                    ' literal rather than as a variable, and carries totalExenta with no taxed
                    ' amount or VAT.
                    sql = " DECLARE @CODVENTA NUMERIC(18) " & vbCrLf & _
                          " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA),0)+1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                          " INSERT INTO PRESTAMOVENTAS(CODVENTA,CODMONEDA,CODCOMPROBANTE,CODCLIENTE," & vbCrLf & _
                          " CODSUCURSAL,CODUSUARIO,CODEMPRESA,NUMVENTA,FECHAVENTA,PORCENTAJEDESCUENTO," & vbCrLf & _
                          " TOTALEXENTA,TOTALGRAVADA,TOTALIVA,TOTALDESCUENTO,COTIZACION1,COTIZACION2," & vbCrLf & _
                          " MODALIDADPAGO,FECGRA,ESTADO,TIPOVENTA,DIRENVIO,CODINGRESO) " & vbCrLf & _
                          " VALUES(@CODVENTA," & codmoneda & ",1," & ValorNumerico(codCliente) & "," & vbCrLf & _
                          codSucursal & "," & codUsuario & "," & codEmpresa & ",@P_NUMCOMPROBANTE,@P_FECHAPROC,0," & vbCrLf & _
                          totalExenta.ToString.Replace(",", ".") & ",0,0,0," & ValorNumerico(cotizacion1) & "," & ValorNumerico(cotizacion2) & "," & vbCrLf & _
                          "0,GETDATE(),0,1,@DIRENVIO," & codCobro & ") " & vbCrLf & _
                          " SELECT @CODVENTA"
                ElseIf codComprobante = 1 Then
                    sql = ""
                    ' For a type-1 primary, the mirror case: the companion sale is type 6, with
                    ' the same exempt-only amounts and the same link to codCobro.
                    sql = " DECLARE @CODVENTA NUMERIC(18) " & vbCrLf & _
                          " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA),0)+1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                          " INSERT INTO PRESTAMOVENTAS(CODVENTA,CODMONEDA,CODCOMPROBANTE,CODCLIENTE," & vbCrLf & _
                          " CODSUCURSAL,CODUSUARIO,CODEMPRESA,NUMVENTA,FECHAVENTA,PORCENTAJEDESCUENTO," & vbCrLf & _
                          " TOTALEXENTA,TOTALGRAVADA,TOTALIVA,TOTALDESCUENTO,COTIZACION1,COTIZACION2," & vbCrLf & _
                          " MODALIDADPAGO,FECGRA,ESTADO,TIPOVENTA,DIRENVIO,CODINGRESO) " & vbCrLf & _
                          " VALUES(@CODVENTA," & codmoneda & ",6," & ValorNumerico(codCliente) & "," & vbCrLf & _
                          codSucursal & "," & codUsuario & "," & codEmpresa & ",@P_NUMCOMPROBANTE,@P_FECHAPROC,0," & vbCrLf & _
                          totalExenta.ToString.Replace(",", ".") & ",0,0,0," & ValorNumerico(cotizacion1) & "," & ValorNumerico(cotizacion2) & "," & vbCrLf & _
                          "0,GETDATE(),0,1,@DIRENVIO," & codCobro & ") " & vbCrLf & _
                          " SELECT @CODVENTA"
                End If
                cmd.CommandText = sql
                ' ExecuteScalar reads the one value from SELECT @CODVENTA.
                codVentaCobro = CLng(cmd.ExecuteScalar())

                ' Per-loan sale lines. Capital goes on the companion sale codVentaCobro with IVA
                ' 0. Interest, insurance, late charge and penalty go on codVenta with IVA 10 and
                ' net = gross − round(gross / 10, 2), e.g. 11000 gives 9900. LINEA is odd for loan
                ' type NORMAL and even otherwise. Only positive amounts produce a line.
                For i = 0 To dtPrestamo.Rows.Count - 1
                    ' Same normalization as in the instalment loop. It is repeated because those
                    ' strings still hold the last loan's values.
                    amor = dtPrestamo.Rows(i)("AMORTIZACION")
                    amor = amor.Replace(".", "")
                    amor = amor.Replace(",", ".")
                    inte = dtPrestamo.Rows(i)("INTERES")
                    inte = inte.Replace(".", "")
                    inte = inte.Replace(",", ".")
                    seg = dtPrestamo.Rows(i)("SEGURO")
                    seg = seg.Replace(".", "")
                    seg = seg.Replace(",", ".")
                    more = dtPrestamo.Rows(i)("MORA")
                    more = more.Replace(".", "")
                    more = more.Replace(",", ".")
                    punit = dtPrestamo.Rows(i)("PUNITORIO")
                    punit = punit.Replace(".", "")
                    punit = punit.Replace(",", ".")
                    desc = dtPrestamo.Rows(i)("DESCUENTO")
                    desc = desc.Replace(".", "")
                    desc = desc.Replace(",", ".")
                    ' From here the amounts are per loan, replacing the totals used for the sale
                    ' headers.
                    amortizaciones = CStr(CDec(amor))
                    intereses = CStr(CDec(inte))
                    seguros = CStr(CDec(seg))
                    mora = CStr(CDec(more))
                    punitorio = CStr(CDec(punit))

                    ' Numprestamo "123", DESDECUOTA 3, HASTACUOTA 5, CUOTA 12 and type "NORMAL"
                    ' give an interest observation of "123 CUOTA 3 - 5/12 NORMAL Interes".
                    hastavcto2016 = dtPrestamo.Rows(i)("HASTACUOTA")
                    desdeCuota = dtPrestamo.Rows(i)("DESDECUOTA")
                    cuota = dtPrestamo.Rows(i)("CUOTA")
                    numvcto = dtPrestamo.Rows(i)("Numprestamo")
                    celular = dtPrestamo.Rows(i)("tipoprestamo")

                    ' A loan row needs at least one positive amount. Otherwise the command text
                    ' stays empty, and executing an empty command throws and rolls the receipt
                    ' back.
                    sql = ""
                    ' Capital goes on the companion sale with gross equal to net and IVA 0. Its
                    ' observation is the only one prefixed with the year.
                    If CDec(amortizaciones) > 0 Then
                        Me.sql += "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & vbCrLf & _
                        " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                        " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                        " VALUES(" & ValorNumerico(conceptoCapital) & ", " & _
                        " " & codVentaCobro & ", 1, " & amortizaciones & ", " & vbCrLf & _
                        amortizaciones & ", 0 , 0, 0, " & IIf(celular = "NORMAL", "1", "2") & ", @OBSCAPITAL" & i & ",(SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf
                        ' The observation text starts with the current year followed by loan
                        ' number and instalment range.
                        cmd.Parameters.AddWithValue("@OBSCAPITAL" & i, Now.Year & numvcto & " CUOTA " & desdeCuota & " - " & hastavcto2016 & "/" & cuota & " " & celular)
                    End If

                    If CDec(intereses) > 0 Then

                        ' Net is gross minus one tenth, rounded to two decimals half to even.
                        ' Gross 12.25 gives 1.225, which rounds to 1.22, so net is 11.03.
                        Me.sql += "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ " & vbCrLf & _
                        " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                        " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                        " VALUES(" & ValorNumerico(conceptoInteres) & ", " & _
                        codVenta & ", 1, " & intereses & ", " & vbCrLf & _
                        (CDec(intereses) - Math.Round(CDec(intereses) / 10, 2)).ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(celular = "NORMAL", "3", "4") & ", @OBSINTERES" & i & ", (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf
                        ' The loan index in the parameter name lets the lines of several loans sit
                        ' on the shared command at once. Unlike the capital observation, this text
                        ' has no year prefix.
                        cmd.Parameters.AddWithValue("@OBSINTERES" & i, numvcto & " CUOTA " & desdeCuota & " - " & hastavcto2016 & "/" & cuota & " " & celular & " Interes")
                    End If

                    '--- SEGURO
                    If CDec(seguros) > 0 Then

                        Me.sql += "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO SEGURO ***********/ " & vbCrLf & _
                        " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                        " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                        " VALUES(" & ValorNumerico(conceptoSeguro) & ", " & _
                        codVenta & ", 1, " & seguros & ", " & vbCrLf & _
                        (CDec(seguros) - Math.Round(CDec(seguros) / 10, 2)).ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(celular = "NORMAL", "5", "6") & ", @OBSSEGURO" & i & ", (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf
                        ' Insurance lines mirror the interest lines, with their own concept code
                        ' and LINEA 5 or 6.
                        cmd.Parameters.AddWithValue("@OBSSEGURO" & i, numvcto & " CUOTA " & desdeCuota & " - " & hastavcto2016 & "/" & cuota & " " & celular & " Seguro")
                    End If
                    '---MORA------
                    If CDec(mora) > 0 Then

                        Me.sql += "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO MORATORIO ***********/ " & vbCrLf & _
                       " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                       " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                       " VALUES(" & ValorNumerico(conceptoMoratorio) & ", " & _
                       codVenta & ", 1, " & mora & ", " & vbCrLf & _
                       (CDec(mora) - Math.Round(CDec(mora) / 10, 2)).ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(celular = "NORMAL", "7", "8") & ", @OBSMORA" & i & ", (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf
                        ' The late-charge observation shows only the CUOTA cell, without the
                        ' instalment range, e.g. "123 CUOTA 12 NORMAL Mora".
                        cmd.Parameters.AddWithValue("@OBSMORA" & i, numvcto & " CUOTA " & cuota & " " & celular & " Mora")
                    End If

                    '----- PUNITORIO----------
                    If CDec(punitorio) > 0 Then

                        Me.sql += "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO PUNITORIO ***********/ " & vbCrLf & _
                       " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                       " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                       " VALUES(" & ValorNumerico(conceptoPunitorio) & ", " & _
                       codVenta & ", 1, " & punitorio & ", " & vbCrLf & _
                       (CDec(punitorio) - Math.Round(CDec(punitorio) / 10, 2)).ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(celular = "NORMAL", "9", "10") & ", @OBSPUNITORIO" & i & ", (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf
                        ' Penalty lines use LINEA 9 or 10 and the same short observation form as
                        ' late charges.
                        cmd.Parameters.AddWithValue("@OBSPUNITORIO" & i, numvcto & " CUOTA " & cuota & " " & celular & " Punitorio")
                    End If
                    ' The text holds only this loan's lines, because sql was emptied at the start
                    ' of the pass.
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                Next
            Else
                ' Without loans, one sale of type codComprobante is written with exempt total
                ' CobroImporte, linked to codigo.
                numVenta = nroSucursal & ip & numVenta.PadLeft(7, "0"c)
                ' numComprobante is not used on this path; only the primary sale gets a number.
                cmd.Parameters.AddWithValue("@P_NUMVENTA", numVenta)
                sql = ""
                ' TOTALEXENTA is mesAporte, the caller's CobroImporte, whatever the payment forms
                ' add up to. A receipt with CobroImporte 0 gets a sale with exempt total 0.
                sql = " DECLARE @CODUSUARIO 	NUMERIC(9), " & vbCrLf & _
                      " @CODEMPRESA 		    NUMERIC(9), " & vbCrLf & _
                      " @CODVENTA              NUMERIC(18), " & vbCrLf & _
                      " @CODCLIENTE            NUMERIC(25) " & vbCrLf & _
                      " SET @CODUSUARIO = " & codUsuario & " " & vbCrLf & _
                      " SET @CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                      " SET @CODCLIENTE = " & ValorNumerico(codCliente) & vbCrLf & _
                      " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                      " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & _
                      " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf & _
                      " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf & _
                      " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf & _
                      " VALUES(@CODVENTA, " & codmoneda & ", " & codComprobante & ", @CODCLIENTE, " & vbCrLf & _
                      codSucursal & ", @CODUSUARIO, @CODEMPRESA, @P_NUMVENTA, @P_FECHAPROC, 0, " & vbCrLf & _
                      mesAporte & ", 0, 0, 0, " & ValorNumerico(cotizacion1) & ", " & ValorNumerico(cotizacion2) & ", " & vbCrLf & _
                      "0, GETDATE(), 0, 1, @DIRENVIO /*23/11/2016 16:41 para imprimir las cuotas que afecto la factura*/ , " & codigo & ") " & vbCrLf & _
                      " SELECT @CODVENTA AS CODIGO"
                cmd.CommandText = sql
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    ' No companion sale exists on this path, so codVentaCobro stays 0.
                    codVenta = CInt(dr.Item("CODIGO"))
                    dr.Close()
                End If

            End If
            ' One sale line per contribution detail line, each priced at CobroImporte. In split
            ' mode a type-1 primary uses codVenta and a type-6 primary uses codVentaCobro, which
            ' is the type-1 companion sale, so contributions always land on the type-1 sale.
            ' Without loans they go on codVenta.
            For ii = 0 To dtDetalle.Rows.Count - 1
                ' Uses the same Validar_Tabla test as the detail loop. Each detail line that
                ' raised TOTALAPORTE there gets one sale line here.
                If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(ii)("codconcepto")), CStr(codEmpresa)) = 2 Then
                    ' The price and net both equal CobroImporte and IVA is 0, so two contribution
                    ' lines add twice the amount to the sale.
                    If mesAporte > 0 Then

                        sql = ""

                        If aplicaPrestamomovimiento = True Then
                            If codComprobante = 1 Then
                                ' LINEA and LINEA2 both come from the highest LINEA on codVenta
                                ' plus one, evaluated when the insert runs. The observation is the
                                ' current year followed by APORTE.
                                Me.sql += "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & vbCrLf & _
                                " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                                " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                                " VALUES(2,  " & codVenta & ", 1, " & mesAporte & ", " & vbCrLf & _
                                mesAporte & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & "), '" & Now.Year & " APORTE', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf
                            ElseIf codComprobante = 6 Then
                                Me.sql += "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & vbCrLf & _
                                " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                                " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                                " VALUES(2,  " & codVentaCobro & ", 1, " & mesAporte & ", " & vbCrLf & _
                                mesAporte & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & "), '" & Now.Year & " APORTE', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf
                            End If
                        Else
                            Me.sql += "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & vbCrLf & _
                                " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                                " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                                " VALUES(2,  " & codVenta & ", 1, " & mesAporte & ", " & vbCrLf & _
                                mesAporte & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & "), '" & Now.Year & " APORTE', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf
                        End If

                    End If
                    ' Each contribution line runs as its own execute, so the LINEA subquery of a
                    ' later line sees the lines inserted before it.
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
            Next
            ' Drops the per-row parameters so the audit starts with an empty parameter set on the
            ' shared command.
            cmd.Parameters.Clear()
            ' tNoHacerNada for both connection and transaction makes the audit write through cmd
            ' inside this transaction, so it commits or rolls back with the receipt.
            auditoria.InsertarMovimiento("Ingresos", _
                                         funcion.Descripcion_Tabla( _
                                             "DESSUCURSAL", "SUCURSAL", _
                                             "CODSUCURSAL", codSucursal, codEmpresa), _
                                         funcion.Descripcion_Tabla( _
                                             "DESCOMPROBANTE", "TIPOCOMPROBANTE", _
                                             "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                         numero & " Cliente  = " & prestamoCliente, _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), _
                                         cotizacion1, _
                                         cotizacion2, _
                                         fechaMovimiento, _
                                         fechaProceso, _
                                         "", _
                                         ("Importe = " & importe & " Vuelto = " & vuelto), _
                                         "Detalle = " & dtDetalle.Rows.Count & _
                                         " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & _
                                         " Préstamos = " & dtPrestamo.Rows.Count & _
                                         " Cheques " & dtCheque.Rows.Count, _
                                         tipoAuditoria.tInsercion, _
                                         tipoConectar.tNoHacerNada, _
                                         tipoTransaccion.tNoHacerNada, _
                                         codUsuario, codEmpresa, cmd)
            ' Commits only after the audit row is written.
            myTrans.Commit()
            ' Set only after Commit returns. A failure inside Commit itself still goes to the
            ' Catch.
            resultado = True
        Catch ex As Exception
            ' If the rollback itself throws while the transaction still has a connection, the
            ' function returns False without a message. Finally still clears parameters and closes
            ' the connection.
            Try
                ' Rolling back undoes every batch run since BeginTransaction. That includes the
                ' DETPC ULTIMO updates, so the receipt numbers chosen in this call are free again.
                myTrans.Rollback("InsertarIngreso")
            Catch ex1 As Exception
                ' SqlTransaction.Connection is Nothing once the transaction has been completed. In
                ' that case the code falls through and shows the original error.
                If myTrans.Connection IsNot Nothing Then
                    resultado = False
                    Exit Function
                End If
            End Try
            ' The error is shown as a dialog and not rethrown; the caller sees only False.
            MsgBox(ex.ToString)
            resultado = False
        Finally
            ' Leaves the shared command without parameters for the next call.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return resultado
    End Function

    ''' <summary>
    ''' Turns a value into a SQL numeric literal with "." as decimal point, independent of the
    ''' machine's culture. The result is spliced straight into SQL text.
    ''' </summary>
    Private Shared Function ValorNumerico(ByVal valor As Object) As String
        ' CStr formats a non-string value with the current culture before parsing. A Decimal such
        ' as 12.5 therefore passes only where the culture writes "." as the decimal point, and
        ' fails where it writes ",".
        Dim texto As String = CStr(valor).Trim()
        ' "NULL" in any letter case passes through as the SQL keyword. This is how a zero client,
        ' association or member code becomes a NULL column.
        If String.Equals(texto, "NULL", StringComparison.OrdinalIgnoreCase) Then Return "NULL"
        ' Float allows surrounding spaces, a sign, a "." decimal point and an exponent, but no
        ' thousands separator. Examples: "1234.50" gives "1234.50", "1e3" gives "1000", and
        ' "1,234" throws FormatException. Nothing or an empty string becomes "" and throws too;
        ' DBNull fails in CStr with InvalidCastException.
        Return Decimal.Parse(texto, NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

End Class
