' Records an automatic collection run for a batch of detail rows inside one SQL transaction.
' Insertar makes two passes over the detail table. The first pass groups adjacent rows of the same
' client into one cash-receipt header, sale and payment-form record per client. The second pass
' writes each row's payment, receipt-detail and concept-specific rows under the same codes.
' Insertar, the Cobro functions and the ds lookups share the cmd, sqlc and sql fields, so helper
' calls append UPDATE text to sql and leave parameters on cmd that Insertar's next batch depends
' on. UltimoNumero and UltimoNumero2 read the last number used for a receipt type from DETPC.
Imports Funcion.Funcion
Imports BD.ABD
Imports System.Data
Imports System.Data.SqlClient
Imports SentAuditoria

''' <summary>
''' Per-call state lives in fields (command, connection, transaction, SQL text, loop counters), so
''' two overlapping calls on one instance would share the same command and SQL text.
''' </summary>
Public Class PagoAutomatico

    Private funcion As New Funcion.Funcion
    Private auditoria As New Auditoria
    Private ser As New BD.ABD
    ''' <summary>
    ''' One command is reused by every method. Its Parameters collection carries values between
    ''' Insertar and the lookup helpers, and its Transaction stays set to myTrans once Insertar
    ''' assigns it.
    ''' </summary>
    Private cmd As New SqlCommand
    Private sqlc As New SqlConnection
    ''' <summary>
    ''' Set by Insertar and committed after the second pass, or rolled back by name in its Catch
    ''' block.
    ''' </summary>
    Private myTrans As SqlTransaction
    ''' <summary>
    ''' Holds the SQL batch Insertar is building. CobroOrdenDeCompra and CobroEventoSocial append
    ''' UPDATE statements to this same field, so their output runs in the batch Insertar executes
    ''' next; the lookup query goes into sql2 so building it does not overwrite sql.
    ''' </summary>
    Private sql As String
    Private sqlAux As String
    Private sql2 As String
    Private dtCodigo As DataTable
    Private dtCiudad As DataTable
    Private dtDescripcion As DataTable
    Private dtZona As DataTable
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private dtContacto As DataTable
    ''' <summary>
    ''' Filled and returned by dsCobro_OrdenCompra, then walked by CobroOrdenDeCompra;
    ''' dtCobro_EventoSoc plays the same role for event charges.
    ''' </summary>
    Private dtCobro_OrdenCom As New DataTable
    Private dtCobro_EventoSoc As New DataTable

    ''' <summary>
    ''' Field loop counters. i drives Insertar's first pass, and once that loop ends it equals the
    ''' row count, which becomes the final client's payment-form line number; a drives the loops of
    ''' the two Cobro functions.
    ''' </summary>
    Private i, ii, iii, a, j, auxExento As Integer


    ''' <summary>
    ''' Returns True when both passes and the DETPC updates commit, and False after rolling back on
    ''' any exception. Rows must be ordered so that each client's rows are adjacent, because a
    ''' client change is detected only against the previous row's client. primerNro is the first
    ''' receipt number to try and numVenta is the unpadded sale counter.
    ''' </summary>
    Public Function Insertar(ByVal codSucursal As Long, ByVal codCaja As Long, ByVal codCajero As Long, ByVal ip As String, ByVal nroSucursal As String, _
                             ByVal primerNro As Integer, ByVal numVenta As String, ByVal fechamovimiento As String, ByVal dtDetalle As DataTable, _
                             ByVal importeTotal As Integer, ByVal desdesocio As String, ByVal hastasocio As String, ByVal codUsuario As Long, ByVal fechaproceso As String, ByVal codEmpresa As Long) As Boolean
        ' Client whose accumulated total in montoCuota0 has not yet been written; it is assigned
        ' from row 0 in the first iteration.
        Dim codcliente2Cuota0 As String
        ''codcomprobante: 6 INGRESO
        Dim codcomprobante As String = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")

        ser.Abrir(sqlc)
        ' Every statement below runs on sqlc under this transaction because cmd gets both; the
        ' same name is passed to Rollback in the Catch block.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarPagoAutomatico")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        cmd.Parameters.Clear()
        ' Each parameter the batches reference is declared once here with a placeholder, so later
        ' code only assigns .Value. Null input strings become "" for @IP and the dates, and
        ' @CODPROVEEDOR starts as DBNull so rows that are not purchase orders insert NULL.
        cmd.Parameters.AddWithValue("@IP", If(ip, ""))
        cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechamovimiento, ""))
        cmd.Parameters.AddWithValue("@FECHAPROCESO", If(fechaproceso, ""))
        cmd.Parameters.AddWithValue("@NUMVENTA", "")
        cmd.Parameters.AddWithValue("@DESCRIPCION", "")
        cmd.Parameters.AddWithValue("@OBSERVACION", "")
        cmd.Parameters.AddWithValue("@CODCLIENTE", "")
        cmd.Parameters.AddWithValue("@CONCEPTO", "")
        cmd.Parameters.AddWithValue("@NROORDEN", "")
        cmd.Parameters.AddWithValue("@MONTO", 0D)
        cmd.Parameters.AddWithValue("@CODEVENTO", "")
        cmd.Parameters.AddWithValue("@CODPROVEEDOR", DBNull.Value)

        Try
            Dim codevento, codProveedor, codcliente, monto, nrooperacion, numaux, numventaprestamo As String
            Dim codigo, descripcion, concepto, numero, seguro As String
            Dim codigoingreso, codventa, numingreso, numingresocab, numeroventacod, codigoventa As Integer
            Dim cuota2 As Integer
            Dim numero2 As Integer
            Dim coddetalleconceptoprestamocapital As String
            Dim coddetalleconceptoprestamoInteres As String
            Dim CODDETALLECONCEPTOPRESTAMOMORATORIO As String
            Dim CODDETALLECONCEPTOPRESTAMOMANTE As String

            ' Reading row 0 throws on an empty table; since this is inside Try, an empty dtDetalle
            ' ends in rollback and False.
            Dim cliente2 As String = dtDetalle.Rows(0)("CODCLIENTE")
            Dim montoaux As Decimal = 0
            Dim montoCuota0 As Decimal = 0
            ' Saved so the second pass can restart sale numbering from the same counter.
            numventaprestamo = numVenta
            ' Detail concept numbers used as CODCONCEPTO in PRESTAMOVENTASDETALLE, each filtered
            ' by company. The number read for CODCONCEPTO 4 goes with concept 4 rows, 7 with 7, 6
            ' with 6 and 5 with 5.
            coddetalleconceptoprestamoInteres = funcion.Descripcion_Tabla("ISNULL(NUMCONCEPTO, 0)", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", 4, codEmpresa)
            coddetalleconceptoprestamocapital = funcion.Descripcion_Tabla("ISNULL(NUMCONCEPTO, 0)", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", 7, codEmpresa)


            CODDETALLECONCEPTOPRESTAMOMORATORIO = funcion.Descripcion_Tabla("ISNULL(NUMCONCEPTO, 0)", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", 6, codEmpresa)
            CODDETALLECONCEPTOPRESTAMOMANTE = funcion.Descripcion_Tabla("ISNULL(NUMCONCEPTO, 0)", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", 5, codEmpresa)

            numingresocab = primerNro

            ' Starting codes for the first pass, copied into numeroventacod and codigoventa (and
            ' primerNro into numingresocab) so the second pass can replay the same sequence.
            codigoingreso = funcion.ExecuteScalar("SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB")
            codventa = funcion.ExecuteScalar("SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS")
            numeroventacod = codigoingreso
            codigoventa = codventa
            numingreso = primerNro
            ' First pass: sums IMPORTE over each run of equal CODCLIENTE. When the client changes,
            ' it writes the finished run's receipt header, sale and payment form; the last run is
            ' written after the loop.
            For i = 0 To dtDetalle.Rows.Count - 1

                monto = dtDetalle.Rows(i)("IMPORTE")
                ' Converts an amount written with dots for thousands and a comma for decimals into
                ' invariant form, e.g. "1.234,50" becomes "1234,50" and then "1234.50".
                monto = monto.Replace(".", "")
                monto = monto.Replace(",", ".")

                codcliente = dtDetalle.Rows(i)("CODCLIENTE")
                nrooperacion = dtDetalle.Rows(i)("NROORDEN")
                codevento = dtDetalle.Rows(i)("CODEVENTO")
                If codevento Is Nothing Then
                    codevento = 0
                End If

                '' Deberamos verificar cuales son los conceptos con Orden de compra
                If dtDetalle.Rows(i)("CONCEPTO") = 4 Then
                    codProveedor = dtDetalle.Rows(i)("CODPROVEEDOR")
                    cuota2 = dtDetalle.Rows(i)("NROCUOTA")
                    numero2 = dtDetalle.Rows(i)("NUMEROEVENTO")
                Else
                    codProveedor = "NULL"
                    cuota2 = 0
                    numero2 = 0
                End If

                If dtDetalle.Rows(i)("CONCEPTO") = 7 Then
                    numero2 = dtDetalle.Rows(i)("NUMEROEVENTO")
                End If

                codigo = dtDetalle.Rows(i)("CODCLIENTE")
                descripcion = dtDetalle.Rows(i)("DESCRIPCION")
                concepto = dtDetalle.Rows(i)("CONCEPTO")
                monto = dtDetalle.Rows(i)("IMPORTE")
                numero = dtDetalle.Rows(i)("NROORDEN")
                seguro = dtDetalle.Rows(i)("SEGURO")
                codevento = dtDetalle.Rows(i)("CODEVENTO")

                ' Same client as the run in progress, so the amount is added to its total. Row 0
                ' always lands here because cliente2 was taken from it.
                If dtDetalle.Rows(i)("CODCLIENTE") = cliente2 Then
                    montoCuota0 = montoCuota0 + dtDetalle.Rows(i)("IMPORTE")
                    codcliente2Cuota0 = dtDetalle.Rows(i)("CODCLIENTE")
                Else
                    ''Intertando cuota 0 del cliente
                    numVenta = numVenta.PadLeft(7, "0")
                    numaux = numVenta
                    numaux = numaux.ToString
                    ' Full sale number: nroSucursal, then ip, then the counter padded to seven
                    ' digits, e.g. counter "45" contributes "0000045".
                    numVenta = nroSucursal & ip & numaux.PadLeft(7, "0")
                    cliente2 = dtDetalle.Rows(i)("CODCLIENTE")
                    montoaux = montoCuota0
                    ' A run whose total is zero or negative gets no header, sale or payment form,
                    ' and dr is not re-read below.
                    If montoCuota0 > 0 Then
                        sql = ""
                        ' Batch for the finished run. It takes MAX+1 codes for the header, the
                        ' sale and NROOPE, then the WHILE loop starts at primerNro and steps up
                        ' until no undeleted header of this receipt type and company uses that
                        ' NUMINGRESO. For example, if 101 and 102 exist and primerNro is 101, the
                        ' receipt gets 103; the header is inserted with it and DETPC.ULTIMO is set
                        ' to it.
                        sql = sql & " DECLARE @CODIGO AS NUMERIC(18), @CODIGOO AS NUMERIC(18), @NROOPE AS NUMERIC(25), " & vbCrLf & _
                                    " @CONDICION INTEGER, " & _
                                    " @NUMEROCOMPROBANTE INTEGER, " & _
                                    " @CODVENTA NUMERIC(18), " & _
                                    " @NUMORDEN INTEGER, " & _
                                    " @EXISTE NUMERIC(18)" & vbCrLf & _
                                    " SET @CODIGOO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESODET) " & vbCrLf & _
                                    " SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                                    " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                                    " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                                    " SET @CONDICION = 10 " & vbCrLf & _
                                    " SET @NUMORDEN = " & primerNro & " " & vbCrLf & _
                                    " WHILE @CONDICION = 10 " & vbCrLf & _
                                    vbTab & "BEGIN " & vbCrLf & _
                                    vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB  " & vbCrLf & _
                                    "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                                    "       AND CODCOMPROBANTE = " & codcomprobante & " " & vbCrLf & _
                                    "       AND CODEMPRESA =  " & codEmpresa
                        sql = sql & " AND ELIMINADO = 0 " & vbCrLf & _
                                    vbTab & vbTab & "IF @EXISTE = 0 " & vbCrLf & _
                                    vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                                    vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                                    vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & vbCrLf & _
                                    vbTab & vbTab & vbTab & "END " & vbCrLf & _
                                    vbTab & vbTab & "ELSE " & vbCrLf & _
                                    vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                                    vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                                    vbTab & vbTab & vbTab & "END " & vbCrLf & _
                                    vbTab & vbTab & "END " & vbCrLf & _
                                    " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                                    " FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                                    " CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                                    " VALUES( @CODIGO, " & codcomprobante & ", @NUMEROCOMPROBANTE, @CODCLIENTE,  " & codSucursal & ", @FECHAMOVIMIENTO, @FECHAMOVIMIENTO, 1,  1, 1,  " & montoCuota0.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
                                    ", 0,  " & codCajero & ", " & codCaja & "," & codUsuario & ", " & codEmpresa & ", GETDATE(), 0,  NULL, NULL, @NROOPE) " & _
                                    " UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE  WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " " & _
                                    " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codcomprobante & " " & vbCrLf & _
                                    " /*SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO*/"

                        ' Inserts the sale with TOTALEXENTA equal to the run total and CODINGRESO
                        ' linking it to the header just created. It then SELECTs the new codes,
                        ' the batch's first result set, which the reader below reads.
                        sql = sql & " /*DECLARE @CODUSUARIO " & vbTab & "NUMERIC(9), " & vbCrLf & _
                                    " @CODEMPRESA " & vbTab & vbTab & "    NUMERIC(9), " & vbCrLf & _
                                    " @CODVENTA              NUMERIC(18), " & vbCrLf & _
                                    " @CODCLIENTE            NUMERIC(25) " & vbCrLf & _
                                    " SET @CODUSUARIO = " & codUsuario & " " & vbCrLf & _
                                    " SET @CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                                    " SET @CODCLIENTE =  @CODCLIENTE " & vbCrLf & _
                                    " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) */" & vbCrLf & _
                                    "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " & vbCrLf & _
                                    " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & _
                                    " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf & _
                                    " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf & _
                                    " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf & _
                                    " VALUES(@CODVENTA, 1, " & codcomprobante & ", @CODCLIENTE,  " & codSucursal & ", " & codUsuario & ", " & codEmpresa & _
                                    ", @NUMVENTA, @FECHAPROCESO , 0,  " & montoCuota0.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", 0 , 0 , 0, 1, 1,  0, GETDATE(), 0, 2, '', @CODIGO) " & vbCrLf & _
                                    " SELECT @CODIGO AS CODIGO, @CODVENTA AS CODVENTA, @NUMEROCOMPROBANTE AS NUMERO "


                        ' Payment-form row for the run's total, numbered with the index of the row
                        ' that started the next run plus one.
                        sql = sql & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO,  CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)" & _
                                           " VALUES(@CODIGO, " & CStr(i + 1) & ", " & "1" & " ,  " & "1" & ", 1, 1, " & montoCuota0.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", GETDATE(), 0) " & vbCrLf
                        ' The header and sale belong to the finished run's client, held in
                        ' codcliente2Cuota0, not to the current row's client.
                        cmd.Parameters("@NUMVENTA").Value = numVenta
                        cmd.Parameters("@CODCLIENTE").Value = codcliente2Cuota0
                        cmd.CommandText = sql
                        ' ExecuteReader is used so the codes from the batch's SELECT can be read;
                        ' the reader is closed below before cmd runs again.
                        dr = cmd.ExecuteReader()
                    End If
                    ' Starts the new run with the current row's client and amount.
                    codcliente2Cuota0 = dtDetalle.Rows(i)("CODCLIENTE")
                    montoCuota0 = dtDetalle.Rows(i)("IMPORTE")
                    ' Next receipt number to try for the next run; the WHILE loop in SQL still
                    ' skips numbers already taken.
                    primerNro = primerNro + 1
                    ' numaux holds the padded counter, e.g. "0000045"; the late-bound addition on
                    ' the next line turns it into 46, which is padded again when the next sale
                    ' number is built.
                    numVenta = CInt(numaux)
                    numVenta = numaux + 1

                    ' Only a batch that ran (run total above zero) leaves a reader holding the
                    ' codes just assigned; these are kept for the final run. AndAlso keeps dr
                    ' untouched when no batch ran.
                    If montoaux > 0 AndAlso dr.HasRows Then
                        dr.Read()
                        codigoingreso = dr("CODIGO")
                        codventa = dr("CODVENTA")
                        numingreso = dr("NUMERO")
                        dr.Close()
                    End If


                End If
            Next

            ' Builds the final run's sale number the same way as inside the loop.
            numVenta = numVenta.PadLeft(7, "0")
            numaux = numVenta
            numaux = numaux.ToString
            numVenta = nroSucursal & ip & numaux.PadLeft(7, "0")
            ' After the For loop, cliente2 differs from the first row's client only when a client
            ' change occurred, so the codes move past the receipts already written.
            If desdesocio <> hastasocio And cliente2 <> dtDetalle.Rows(0)("CODCLIENTE").ToString() Then
                ' For example, if the previous run received header code 120, the final run is
                ' written with 121; the sale code and receipt number advance the same way.
                codigoingreso = codigoingreso + 1
                codventa = codventa + 1
                numingreso = numingreso + 1
            End If
            ''Inertando cuota 0 del cliente
            sql = ""
            sql = sql & " DECLARE @NROOPE AS NUMERIC(25) SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                        " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                        " FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                        " CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                        " VALUES( " & codigoingreso & ", " & codcomprobante & ", " & numingreso & ", @CODCLIENTE,  " & codSucursal & ", @FECHAMOVIMIENTO, @FECHAMOVIMIENTO, 1,  1, 1,  " & montoCuota0.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
                        ", 0,  " & codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0,  NULL, NULL, @NROOPE) " & _
                        " /*UPDATE DETPC SET ULTIMO =  " & numingreso & _
                        "  WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & _
                        "  AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codcomprobante & " */"
            sql = sql & " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & _
                                       " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf & _
                                       " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf & _
                                       " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf & _
                                       " VALUES(" & codventa & ", 1, " & codcomprobante & ", @CODCLIENTE,  " & codSucursal & ", " & codUsuario & ", " & codEmpresa & ", @NUMVENTA, @FECHAPROCESO, 0,  " & _
                                       montoCuota0.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", 0 , 0 , 0, 1, 1,  0, GETDATE(), 0, 2, '',  " & codigoingreso & ") " & vbCrLf
            ' CODDETFORCOBRO here is the row count plus one, because i has moved past the last
            ' index when the For loop ends; with 5 rows it is 6.
            sql = sql & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO,  CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)" & _
                       " VALUES(" & codigoingreso & ", " & CStr(i + 1) & ", " & "1" & " ,  " & "1" & " , 1, 1, " & montoCuota0.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", GETDATE(), 0) " & vbCrLf
            ' Final run's client and sale number. The final run is written even when its total is
            ' zero, unlike runs inside the loop.
            cmd.Parameters("@NUMVENTA").Value = numVenta
            cmd.Parameters("@CODCLIENTE").Value = codcliente2Cuota0
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            sql = ""
            ' Records the final run's receipt number as the last one used for this IP, branch and
            ' receipt type.
            sql = " UPDATE DETPC SET ULTIMO =  " & _
             numingreso & "  WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " " & _
             " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codcomprobante & " "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Restores the starting codes and sale number so the second pass attaches each row to
            ' the header and sale the first pass created for its client.
            codigoingreso = numeroventacod
            codventa = codigoventa
            numingreso = numingresocab
            numVenta = numventaprestamo
            numVenta = numVenta.PadLeft(7, "0")
            numaux = numVenta
            numaux = numaux.ToString
            numVenta = nroSucursal & ip & numaux.PadLeft(7, "0")

            ii = 0
            cliente2 = dtDetalle.Rows(ii)("CODCLIENTE")
            ' Second pass: one batch per row, writing its PAGOASO, PRESTAMOCAJAINGRESODET and
            ' concept-specific rows.
            For ii = 0 To dtDetalle.Rows.Count - 1

                    codigo = dtDetalle.Rows(ii)("CODCLIENTE")
                    descripcion = dtDetalle.Rows(ii)("DESCRIPCION")
                    concepto = dtDetalle.Rows(ii)("CONCEPTO")
                    codcliente = dtDetalle.Rows(ii)("CODCLIENTE")
                    nrooperacion = dtDetalle.Rows(ii)("NROORDEN")
                    codevento = dtDetalle.Rows(ii)("CODEVENTO")
                    If codevento Is Nothing Then
                        codevento = 0
                    End If
                    '' Deberamos verificar cuales son los conceptos con Orden de compra
                    If dtDetalle.Rows(ii)("CONCEPTO") = 4 Then
                        codProveedor = dtDetalle.Rows(ii)("CODPROVEEDOR")
                        cuota2 = dtDetalle.Rows(ii)("NROCUOTA")
                        numero2 = dtDetalle.Rows(ii)("NUMEROEVENTO")
                        ' For concept 4 the provider goes into @CODPROVEEDOR. Otherwise it is
                        ' reset to DBNull, because the previous row's value would still be on cmd.
                        cmd.Parameters("@CODPROVEEDOR").Value = codProveedor
                    Else
                        codProveedor = "NULL"
                        cuota2 = 0
                        numero2 = 0
                        cmd.Parameters("@CODPROVEEDOR").Value = DBNull.Value
                    End If
                    If dtDetalle.Rows(ii)("CONCEPTO") = 7 Then
                        numero2 = dtDetalle.Rows(ii)("NUMEROEVENTO")
                    End If
                    monto = dtDetalle.Rows(ii)("IMPORTE")
                    monto = monto.Replace(".", "")
                    monto = monto.Replace(",", ".")

                    ' A different client advances sale number, header code, sale code and receipt
                    ' number by one each, e.g. header 120 and sale 45 for the first client become
                    ' 121 and 46 for the second.
                    If dtDetalle.Rows(ii)("CODCLIENTE") = cliente2 Then
                    Else
                        numVenta = CInt(numaux)
                        numVenta = numaux + 1
                        numVenta = numVenta.PadLeft(7, "0")
                        numaux = numVenta
                        numaux = numaux.ToString
                        numVenta = nroSucursal & ip & numaux.PadLeft(7, "0")
                        codigoingreso = codigoingreso + 1
                        codventa = codventa + 1
                        numingreso = numingreso + 1
                        cliente2 = dtDetalle.Rows(ii)("CODCLIENTE")
                    End If

                    sql = ""

                    ' PAGOASO row with code MAX+1 at run time. LINEA is one above the highest
                    ' LINEA among PAGOASO rows whose CODPAGOASO equals the receipt code, or 1 when
                    ' there is none. cuota2 and numero2 are written into the text as numbers; the
                    ' other row values go through parameters.
                    sql = sql & " DECLARE @CODIGOASO NUMERIC(18) SET @CODIGOASO = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO) " & vbCrLf & _
                                " INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, " & vbCrLf & _
                                " DESCRIPCION, CODCLIENTE, NROOPE, OBSERVACION, IMPORTE, SEGEVE, NROFACT, NROREC, CODUSUARIO, " & vbCrLf & _
                                " CODEMPRESA, FECGRA, VUELTOMI, COTIZACION1, COTIZACION2, CUOTA, NUMEVENTO, CODPROVEEDOR, LINEA) " & vbCrLf & _
                                " VALUES(@CODIGOASO, " & codcomprobante & ", " & numingreso & ", @FECHAMOVIMIENTO,  " & _
                                " @CONCEPTO, @DESCRIPCION ,  @CODCLIENTE, @NROORDEN, " _
                    & " @OBSERVACION, @MONTO ,  @CODEVENTO," _
                    & " 0, 0, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " _
                    & " 1, 1, " & cuota2 & "," & numero2 & ", @CODPROVEEDOR, " _
                    & " (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PAGOASO WHERE CODPAGOASO = " & codigoingreso & "))" & vbCrLf


                    ' Must run after sql is reset above and before CommandText is set below.
                    ' CobroOrdenDeCompra appends its UPDATE statements to sql and leaves
                    ' @ORDEN_NROORDEN and @ORDEN_CUOTA on cmd, so those updates execute in this
                    ' row's batch.
                    If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(ii)("CONCEPTO")), codEmpresa) = 4 Then
                        cuota2 = dtDetalle.Rows(ii)("NROCUOTA")
                        CobroOrdenDeCompra(codcliente, Decimal.Parse(monto, System.Globalization.CultureInfo.InvariantCulture), nrooperacion, cuota2)
                    End If
                    ' Same pattern for events: CobroEventoSocial appends updates that use
                    ' @EVENTO_CODEVENTO and @EVENTO_NUMERO left on cmd.
                    If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(ii)("CONCEPTO")), codEmpresa) = 7 Then
                        numero2 = dtDetalle.Rows(ii)("NUMEROEVENTO")
                        CobroEventoSocial(codcliente, codevento, Decimal.Parse(monto, System.Globalization.CultureInfo.InvariantCulture), numero2)
                    End If


                    ' CODINGRESODET is the row index within dtDetalle plus one, not the position
                    ' within the client's run, so the third row gets 3 even when it is its
                    ' client's first row. CODPRESTAMO is always 0.
                    sql = sql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, " & vbCrLf & _
                                        " CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf & _
                                        " IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA, CODPROVEEDOR) " & vbCrLf & _
                                        " VALUES (" & CStr(ii + 1) & ", " & codigoingreso & ", " & " @CONCEPTO, " _
                                        & "" & 0 & ", " & " @MONTO, @OBSERVACION" _
                                        & ", 0, GETDATE(), " & cuota2 & ", @CODPROVEEDOR ) " & vbCrLf


                    ' Concept 4 adds a sale-detail line with the number read for CODCONCEPTO 4,
                    ' and an ORDENUTILIZADAPAGO record with zero remaining balance whose
                    ' NUMEROCOMPROBANTE is the receipt code. LINEA and LINEA2 both take the next
                    ' line number within the sale.
                    If dtDetalle.Rows(ii)("CONCEPTO") = 4 Then
                        codProveedor = dtDetalle.Rows(ii)("CODPROVEEDOR")
                        cuota2 = dtDetalle.Rows(ii)("NROCUOTA")
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & vbCrLf & _
                                    " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                                    " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                                    " VALUES(" & coddetalleconceptoprestamoInteres & ", " & codventa & ", 1, @MONTO, " & vbCrLf & _
                                    " @MONTO, 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codventa & "), @OBSERVACION, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codventa & ")) " & vbCrLf
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA ORDENUTILIZADAPAGO EL MONTO CAPITAL ***********/ " & vbCrLf & _
                              " INSERT INTO ORDENUTILIZADAPAGO (CODCOMPROBANTE, NUMEROCOMPROBANTE, CODCLIENTE, NROORDEN, " & vbCrLf & _
                              " CODPROVEEDOR, IMPORTECUOTA,SALDOCUOTA, CUOTA, FECHAPAGO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & _
                              " VALUES(" & codcomprobante & ", " & codigoingreso & ", @CODCLIENTE, @NROORDEN,  " & _
                              "@CODPROVEEDOR, @MONTO, 0, " & cuota2 & ", GETDATE(), " & codUsuario & ", " & codEmpresa & ", GETDATE())"
                    End If
                    ' Concept 5 adds only a sale-detail line, using the number read for
                    ' CODCONCEPTO 5.
                    If dtDetalle.Rows(ii)("CONCEPTO") = 5 Then
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ " & vbCrLf & _
                                    " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                                    " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                                    " VALUES(" & CODDETALLECONCEPTOPRESTAMOMANTE & "," & codventa & ", 1, @MONTO,  " & _
                                    "@MONTO, 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codventa & "), @OBSERVACION, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codventa & ")) " & vbCrLf


                    End If
                    ' Concept 6 adds a sale-detail line and raises the client's TOTALCUOTASOCIAL
                    ' by the amount.
                    If dtDetalle.Rows(ii)("CONCEPTO") = 6 Then
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO MORATORIO ***********/ " & vbCrLf & _
                                    " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                                    " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                                    " VALUES(" & CODDETALLECONCEPTOPRESTAMOMORATORIO & "," & codventa & ", 1, @MONTO,  " & _
                                    "@MONTO, 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codventa & "), @OBSERVACION, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codventa & ")) " & vbCrLf

                        sql = sql & " UPDATE PRESTAMOCLIENTE SET TOTALCUOTASOCIAL = TOTALCUOTASOCIAL + @MONTO WHERE CODCLIENTE = @CODCLIENTE "
                    End If
                    ' Concept 7 adds a sale-detail line, using the number read for CODCONCEPTO 7.
                    If dtDetalle.Rows(ii)("CONCEPTO") = 7 Then
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ " & vbCrLf & _
                                    " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                                    " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                                    " VALUES(" & coddetalleconceptoprestamocapital & "," & codventa & ", 1, @MONTO,  " & _
                                    "@MONTO, 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codventa & "), @OBSERVACION, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codventa & ")) " & vbCrLf


                    End If


                    ' Values are assigned after the text is built and before execution; @MONTO
                    ' receives the invariant-converted amount, e.g. 1234.50 from "1.234,50".
                    cmd.Parameters("@DESCRIPCION").Value = dtDetalle.Rows(ii)("DESCRIPCION").ToString()
                    cmd.Parameters("@OBSERVACION").Value = dtDetalle.Rows(ii)("OBSERVACION").ToString()
                    cmd.Parameters("@CONCEPTO").Value = dtDetalle.Rows(ii)("CONCEPTO")
                    cmd.Parameters("@CODCLIENTE").Value = dtDetalle.Rows(ii)("CODCLIENTE")
                    cmd.Parameters("@NROORDEN").Value = dtDetalle.Rows(ii)("NROORDEN")
                    cmd.Parameters("@MONTO").Value = Decimal.Parse(monto, System.Globalization.CultureInfo.InvariantCulture)
                    cmd.Parameters("@CODEVENTO").Value = codevento
                    cmd.CommandText = sql
                    ' A failure in any row rolls back every earlier row together with all
                    ' first-pass headers, since nothing is committed until the loop ends.
                    cmd.ExecuteNonQuery()

            Next
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' The exception is shown before and after the rollback. If the rollback itself fails
            ' while the transaction still has a connection, False is returned without the second
            ' message.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarPagoAutomatico")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try

            MsgBox(ex.ToString)

            Return False
        Finally
            ' Runs on every exit: clears the parameters left by this call and the helpers, then
            ' closes the connection through ser.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Returns the highest ULTIMO in DETPC for the branch, IP, receipt type and company, counting
    ''' only rows where ULTIMO is still below RANGO2, so a series that has reached its limit is
    ''' ignored. The aggregate yields one row, so the loop assigns once; any error is swallowed and
    ''' leaves "".
    ''' </summary>
    Public Function UltimoNumero(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        Dim UltimoNum As String = ""
        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO FROM DETPC" & _
          " WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP" & _
          " AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & codEmpresa & " AND ULTIMO < RANGO2"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            dr = cmd.ExecuteReader()
            While dr.Read
                UltimoNum = dr("ULTIMO")
            End While

        Catch ex As Exception
        Finally
            ' Closes the reader and the connection whether or not the query succeeded.
            dr.Close()
            ser.Cerrar(sqlc)
        End Try


        Return UltimoNum
    End Function
    ''' <summary>
    ''' Same query and behavior as UltimoNumero, laid out over several lines.
    ''' </summary>
    Public Function UltimoNumero2(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        Dim UltimoNum As String = ""
        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT " & vbCrLf & _
              " ISNULL(MAX(ULTIMO), '') AS ULTIMO " & vbCrLf & _
              " FROM DETPC " & vbCrLf & _
              " WHERE CODSUCURSAL = " & sucursal & " " & vbCrLf & _
              " AND IP = @IP " & vbCrLf & _
              " AND CODCOMPROBANTE = " & comprobante & " " & vbCrLf & _
              " AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
              " AND ULTIMO < RANGO2"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            dr = cmd.ExecuteReader()
            While dr.Read
                UltimoNum = dr("ULTIMO")
            End While

        Catch ex As Exception
        Finally
            dr.Close()
            ser.Cerrar(sqlc)
        End Try


        Return UltimoNum
    End Function
    ''' <summary>
    ''' Applies Importe to the client's open installment of the given order by appending an UPDATE
    ''' per balance row to sql. A balance not above the remaining amount is zeroed, and a larger
    ''' balance is reduced by it. Nothing executes here; the updates run when Insertar executes sql.
    ''' Declared As Decimal with no Return, so it yields 0, which Insertar ignores.
    ''' </summary>
    Public Function CobroOrdenDeCompra(ByVal codcliente As Long, ByVal Importe As Decimal, ByVal NROORDEN As String, ByVal Nrocuota As String) As Decimal
        ' The helper fills this same field table and returns it, so clearing first keeps earlier
        ' rows out.
        dtCobro_OrdenCom.Rows.Clear()
        dtCobro_OrdenCom = dsCobro_OrdenCompra(codcliente, NROORDEN, Nrocuota)
        Dim saldo2, monto1 As String
        Dim saldo As Decimal

        For a = 0 To dtCobro_OrdenCom.Rows.Count - 1
            saldo2 = dtCobro_OrdenCom.Rows(a)("SALDO")
            saldo = dtCobro_OrdenCom.Rows(a)("SALDO")
            ' Example: balance 200 with Importe 500 zeroes the installment and carries 300 to the
            ' next row; balance 500 with Importe 200 subtracts 200, and the loop then stops
            ' because 200 - 500 is negative.
            If saldo <= Importe Then
                '' si el importe de la factura es o < al importe 
                '' cobramos el saldo total
                sql = sql & " UPDATE ORDENUTILIZADADET " & vbCrLf & _
                            " SET SALDOCUOTA = 0, FECHAPAGO = GETDATE() " & vbCrLf & _
                            " WHERE CODCLIENTE = " & codcliente & " AND NROORDEN = @ORDEN_NROORDEN AND CUOTA = @ORDEN_CUOTA " & vbCrLf
                ' Pagamos la cuota completamente
            Else
                ' Str writes a period as the decimal separator and a leading space for positives,
                ' e.g. 150.5 becomes " 150.5", which fits into the SQL text.
                monto1 = Str(Importe)
                monto1.Replace(",", ".")

                If saldo <> 0 Then
                    sql = sql & " UPDATE ORDENUTILIZADADET " & vbCrLf & _
                                " SET SALDOCUOTA = SALDOCUOTA - " & monto1 & _
                                ", FECHAPAGO = GETDATE() " & vbCrLf & _
                                " WHERE CODCLIENTE = " & codcliente & " AND NROORDEN = @ORDEN_NROORDEN AND CUOTA = @ORDEN_CUOTA " & vbCrLf
                End If

            End If
            ' Amount left after this row; the loop stops once the payment is used up.
            Importe = Importe - saldo
            If Importe <= 0 Then Exit For
        Next

    End Function
    ''' <summary>
    ''' Same procedure as CobroOrdenDeCompra, applied to SALDO in EVENTOSOCIALCOBRO rows matched by
    ''' event code, client and event number.
    ''' </summary>
    Public Function CobroEventoSocial(ByVal codcliente As Long, ByVal codevento As String, ByVal Importe As Decimal, ByVal NUMEROEVENTO As String) As Decimal
        dtCobro_EventoSoc.Rows.Clear()
        dtCobro_EventoSoc = dsCobro_Evento(codcliente, codevento, NUMEROEVENTO)
        Dim saldo2, monto1 As String
        Dim saldo As Decimal

        For a = 0 To dtCobro_EventoSoc.Rows.Count - 1
            saldo2 = dtCobro_EventoSoc.Rows(a)("SALDO")
            saldo = dtCobro_EventoSoc.Rows(a)("SALDO")
            If saldo <= Importe Then
                '' si el importe de la factura es o < al importe 
                '' cobramos el saldo total
                sql = sql & " UPDATE EVENTOSOCIALCOBRO SET SALDO = 0 WHERE CODEVENTO = @EVENTO_CODEVENTO " & _
                                " AND CODCLIENTE = " & codcliente & " AND NUMERO = @EVENTO_NUMERO " & vbCrLf
                ' Pagamos la cuota completamente
            Else
                monto1 = Str(Importe)
                monto1.Replace(",", ".")
                If saldo <> 0 Then
                    sql = sql & " UPDATE EVENTOSOCIALCOBRO SET SALDO = SALDO - " & monto1 & _
                    " WHERE CODEVENTO = @EVENTO_CODEVENTO" & _
                    "  AND CODCLIENTE = " & codcliente & _
                    " AND NUMERO = @EVENTO_NUMERO  " & vbCrLf
                End If

            End If
            Importe = Importe - saldo
            If Importe <= 0 Then Exit For
        Next
    End Function
    ''' <summary>
    ''' Loads the matching EVENTOSOCIALCOBRO rows into dtCobro_EventoSoc through cmd, so it runs on
    ''' sqlc under whatever Transaction cmd carries. Errors are swallowed and the table is returned
    ''' as filled so far; an empty table makes CobroEventoSocial append nothing. Declared without a
    ''' return type, so it returns Object.
    ''' </summary>
    Public Function dsCobro_Evento(ByVal codCliente As Long, ByVal codevento As String, ByVal NUMEROEVENTO As String)
        ser.Abrir(sqlc)

        sql2 = " SELECT CODCLIENTE, CODEVENTO, NUMERO, SALDO, FECHAMOVIMIENTO " & _
                " FROM EVENTOSOCIALCOBRO " & _
                " WHERE CODEVENTO = @EVENTO_CODEVENTO AND CODCLIENTE = " & codCliente & _
                " AND NUMERO = @EVENTO_NUMERO  " & vbCrLf

        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql2
            ' These parameters stay on cmd after the fill, and the UPDATE text CobroEventoSocial
            ' builds depends on them when Insertar executes its batch.
            AsignarParametro("@EVENTO_CODEVENTO", codevento)
            AsignarParametro("@EVENTO_NUMERO", NUMEROEVENTO)
            ' Fill appends to the existing table, which is why the caller clears its rows first.
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCobro_EventoSoc)

        Catch ex As Exception
        End Try

        Return dtCobro_EventoSoc
    End Function
    ''' <summary>
    ''' Loads the order's installments that still have a balance above zero, for the client and
    ''' installment number, ordered by CUOTA. Errors and the shared command are handled the same way
    ''' as in dsCobro_Evento.
    ''' </summary>
    Public Function dsCobro_OrdenCompra(ByVal codCliente As Long, ByVal NroOrden As String, ByVal nrocuota As String)
        ser.Abrir(sqlc)

        sql2 = " SELECT " & vbCrLf & _
                " CUOTA, CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTECUOTA, SALDOCUOTA AS SALDO " & vbCrLf & _
                " FROM ORDENUTILIZADADET " & vbCrLf & _
                " WHERE NROORDEN = @ORDEN_NROORDEN" & _
                " AND CODCLIENTE = " & codCliente & " AND SALDOCUOTA > 0 AND CUOTA = @ORDEN_CUOTA " & vbCrLf & _
                " ORDER BY CUOTA " & vbCrLf
        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql2
            AsignarParametro("@ORDEN_NROORDEN", NroOrden)
            AsignarParametro("@ORDEN_CUOTA", nrocuota)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCobro_OrdenCom)

        Catch ex As Exception
        End Try

        Return dtCobro_OrdenCom
    End Function
    ''' <summary>
    ''' Adds the parameter on first use and only updates its value afterwards, so rows processed in
    ''' turn by Insertar keep a single parameter of each name on cmd.
    ''' </summary>
    Private Sub AsignarParametro(ByVal nombre As String, ByVal valor As Object)
        If cmd.Parameters.Contains(nombre) Then
            cmd.Parameters(nombre).Value = valor
        Else
            cmd.Parameters.AddWithValue(nombre, valor)
        End If
    End Sub
End Class
