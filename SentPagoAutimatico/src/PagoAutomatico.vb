' Marks a list of member charges as paid inside one SQL Server transaction, writing income, sales,
' PAGOASO and balance rows. Insertar walks the detail rows client by client. For each client it
' books the concept 6 amounts under comprobante 6, and the other concepts under comprobante 1 with
' the receipt series held in DETPC. Each booking runs one batch that reserves the next free
' document number and returns the new keys, then a batch of per-row statements built from those
' keys. CobroOrdenDeCompra and CobroEventoSocial read balances through the shared command and
' append UPDATEs to the shared sql text that Insertar then runs.
Imports SentAuditoria
Imports System.Data.SqlClient
Imports System.Globalization

''' <summary>
''' All methods share the connection, command, reader, sql text and scratch tables declared below.
''' Calls on one instance therefore run one after another, and the helpers Insertar calls work on
''' the command that carries its open transaction.
''' </summary>
Public Class PagoAutomatico

    ''' <summary>
    ''' Supplies the ExecuteScalar and Descripcion_Tabla lookups that Insertar makes before it runs
    ''' its own batches.
    ''' </summary>
    Private objFuncion As New Funcion.Funcion
    Private objAuditoria As New Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Shared by Insertar, UltimoNumero and the dsCobro_ methods. Insertar binds it to the
    ''' transaction, and when the dsCobro_ queries are issued from inside Insertar they reuse this
    ''' same object, still bound to that transaction.
    ''' </summary>
    Dim cmd As New SqlCommand
    Dim sqlc As New SqlConnection
    ''' <summary>
    ''' Begun in Insertar under the name InsertarPagoAutomatico. The same name is passed to Rollback
    ''' in the Catch, which undoes the whole transaction.
    ''' </summary>
    Dim myTrans As SqlTransaction
    '---- SENTENCIAS SQL --------
    Dim sql, sqlAux, sql2 As String
    Dim dtCodigo, dtCiudad, dtDescripcion, dtZona As DataTable
    ''' <summary>
    ''' Reused for every reader. It has to be closed before the next command runs on the connection,
    ''' and Insertar closes it right after reading the keys a batch returns.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim dtContacto As DataTable
    ''' <summary>
    ''' Filled by dsCobro_OrdenCompra and read by CobroOrdenDeCompra. SqlDataAdapter.Fill adds rows
    ''' to whatever is already in the table, so CobroOrdenDeCompra clears it before each refill.
    ''' </summary>
    Dim dtCobro_OrdenCom As New DataTable
    ''' <summary>
    ''' Filled by dsCobro_Evento and read by CobroEventoSocial. It is cleared before each refill for
    ''' the same reason as the order table.
    ''' </summary>
    Dim dtCobro_EventoSoc As New DataTable

    ''' <summary>
    ''' i is Insertar's row index and is also written into CODDETFORCOBRO as i + 1. a is the row
    ''' index used by the two Cobro methods.
    ''' </summary>
    Dim i, ii, iii, a, j As Integer
    Dim auxExento As Integer
    ''' <summary>
    ''' Books every row of dtDetalle and returns True after the commit, or False after the Catch.
    ''' Rows need CODCLIENTE, CONCEPTO, IMPORTE, NROORDEN, CODEVENTO, DESCRIPCION, OBSERVACION,
    ''' SEGURO and APELLIDO_Y_NOMBRE. Concept 4 rows also need CODPROVEEDOR, NROCUOTA and
    ''' NUMEROEVENTO, and concept 7 rows need NUMEROEVENTO. numVenta and numRecibo may be full
    ''' 13-character numbers or bare serials that get padded and prefixed with nroSucursal and ip.
    ''' </summary>
    Public Function Insertar(ByVal codSucursal As Long, ByVal codCaja As Long, ByVal codCajero As Long, ByVal ip As String, ByVal nroSucursal As String,
                                 ByVal primerNro As Integer, ByVal numVenta As String, ByVal fechamovimiento As String,
                                 ByVal dtDetalle As DataTable, ByVal importeTotal As Integer, ByVal desdesocio As String,
                                 ByVal hastasocio As String, ByVal codUsuario As Long, ByVal fechaproceso As String, ByVal codEmpresa As Long, ByVal numRecibo As String) As Boolean
        Dim codEvento As String
        Dim codClienteAux As String
        Dim codCliente As String
        Dim codClienteFila As String
        ' codCais, nroA and insercciones hold the CODINGRESO, CODVENTA and document number of the
        ' latest comprobante 6. codInteger, nrorecint and nrointAux hold the same three keys for
        ' the latest comprobante 1.
        Dim codCais As Integer
        Dim dtRow As DataRow
        Dim nroordenaux As String
        Dim importe2 As String
        Dim importeTexto As String
        Dim nroA As Integer
        Dim conceptoo As Integer
        ' Total of every amount in the current client's run of rows. When the client changes, a
        ' run whose total is not above zero is not booked.
        Dim montoctasocio As Decimal
        Dim insercciones, cantinsercciones, int1, int2 As Integer
        Dim codCaisInicial, nroAInicial As Integer
        Dim montoAux As Decimal
        Dim codAsociac As String
        Dim seguroAux As String
        Dim nrointAux As Integer
        Dim auxserie As String
        Dim auxserieRecibo As String
        Dim nrorecint As Integer
        Dim codInteger As Integer
        Dim configcomprobante As String
        ' TOTALLISTA2 is the current client's running concept 6 total, and importeCobra holds the
        ' total of its other concepts. Each one decides whether its comprobante is written.
        Dim IMPORTEcobrado, TOTALLISTA2 As Decimal
        Dim codcomprobante As String = objFuncion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")
        Dim detalleAux2 As String
        Dim conceptoField As String
        Dim auxconcateo As String
        Dim conceptopse As String
        Dim idIVapse As String
        Dim importeCobra As Decimal
        Dim codAsociacCobra As String
        Dim codClienteCobra As String
        Dim codCoCo As String
        Dim codEvCo As String
        Dim auxNroComprobante As String
        Dim auxNroRecibo As String
        Dim observacion As String
        Dim conceptoFila As Integer
        Dim cuotaFila As Integer
        Dim eventoFila As Integer
        ' Every batch this method runs goes through cmd, which is bound to this ReadCommitted
        ' transaction. Nothing written below is kept unless the Commit at the end is reached.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPagoAutomatico")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            ' These strings are pasted inside single-quoted SQL literals, so each quote is
            ' doubled. For example, a value a'b is written as 'a''b'.
            ip = Replace(ip, "'", "''")
            nroSucursal = Replace(nroSucursal, "'", "''")
            fechamovimiento = Replace(fechamovimiento, "'", "''")
            fechaproceso = Replace(fechaproceso, "'", "''")
            If numVenta IsNot Nothing Then numVenta = numVenta.Replace("'", "''")
            If numRecibo IsNot Nothing Then numRecibo = numRecibo.Replace("'", "''")

            ' The first row's client seeds the comparison, so row 0 always takes the same-client
            ' branch. An empty table makes Rows(0) throw, which ends in the Catch and a False
            ' result.
            codClienteAux = dtDetalle.Rows(0).Item("CODCLIENTE")
            montoAux = 0
            montoctasocio = 0
            auxNroComprobante = numVenta
            TOTALLISTA2 = 0
            importeCobra = 0
            auxNroRecibo = ""
            configcomprobante = ""

            ' Reads the receipt series configured in DETPC for comprobante 1 at this ip, empresa
            ' and sucursal. ISNULL around MAX turns the no-row case into an empty string.
            auxNroRecibo = objFuncion.ExecuteScalar("SELECT ISNULL(MAX(SERIECOMPROBANTE), '') FROM DETPC WHERE IP = '" & ip & "' AND CODEMPRESA = " & codEmpresa & " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = 1")

            auxNroRecibo = Trim(auxNroRecibo)

            ' No comprobante 1 can be numbered without a series. The method therefore stops before
            ' writing anything, and the Catch rolls back and returns False.
            If auxNroRecibo = "" Then

                Throw New Exception("No se configuró la SERIECOMPROBANTE para el RECIBO en DETPC.")
            End If

            ' Wrapped once as a quoted SQL literal, so every comprobante 1 statement can compare
            ' or insert SERIECOMPROBANTE directly. A series A becomes 'A'.
            configcomprobante = "'" & auxNroRecibo.Replace("'", "''") & "'"
            ' These four NUMCONCEPTO values become the CODCONCEPTO of the PRESTAMOVENTASDETALLE
            ' lines. conceptField is used for concept 4 rows, conceptopse for concept 7,
            ' auxconcateo for concept 6 and idIVapse for concept 5.
            conceptoField = objFuncion.Descripcion_Tabla("ISNULL(NUMCONCEPTO, 0)", "PRESTAMOCAJACONCEPTO",
                                                      "CODCONCEPTO", 4, codEmpresa)
            conceptopse = objFuncion.Descripcion_Tabla("ISNULL(NUMCONCEPTO, 0)", "PRESTAMOCAJACONCEPTO",
                                                  "CODCONCEPTO", 7, codEmpresa)
            auxconcateo = objFuncion.Descripcion_Tabla("ISNULL(NUMCONCEPTO, 0)", "PRESTAMOCAJACONCEPTO",
                                              "CODCONCEPTO", 6, codEmpresa)
            idIVapse = objFuncion.Descripcion_Tabla("ISNULL(NUMCONCEPTO, 0)", "PRESTAMOCAJACONCEPTO",
                                              "CODCONCEPTO", 5, codEmpresa)
            cantinsercciones = primerNro
            ' Starting values for the comprobante 6 keys. Each booking replaces them with the keys
            ' its header batch returns, before any detail statement uses them.
            codCais = objFuncion.ExecuteScalar("SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB")
            nroA = objFuncion.ExecuteScalar("SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS")
            codCaisInicial = codCais
            nroAInicial = nroA
            insercciones = primerNro

            ' Rows of one client are expected next to each other. Totals are summed over
            ' consecutive rows, and a change of CODCLIENTE books the previous client. That
            ' client's detail rows are then selected from the whole table by CODCLIENTE.
            For i = 0 To dtDetalle.Rows.Count - 1

                'ESTOS MONTOS SE COMPARAN PARA VER SI EL MONTO DE ASOCIACION CAMBIO A OTRO
                'SOCIO PARA PODER VOLVER A INGRESAR LA ASOCIACION COMO CONCEPTO DE CARGA

                importe2 = dtDetalle.Rows(i).Item("IMPORTE")
                importe2 = importe2.Replace(".", "")
                importe2 = importe2.Replace(",", ".")

                codClienteFila = dtDetalle.Rows(i).Item("CODCLIENTE")
                nroordenaux = dtDetalle.Rows(i).Item("NROORDEN")
                codEvento = dtDetalle.Rows(i).Item("CODEVENTO").ToString
                ' ToString turns a DBNull CODEVENTO into an empty string, and a blank value
                ' becomes 0, so LiteralNumerico always receives a number. After the loop, this
                ' holds the last row's event and becomes SEGEVE in the final comprobante 6.
                If codEvento Is Nothing OrElse codEvento.Trim = "" Then
                    codEvento = 0
                End If
                codEvento = LiteralNumerico(codEvento)

                ' Concept 4 rows carry a supplier, an installment and an event number, which are
                ' picked up here. Every other concept gets NULL and zeros.
                If dtDetalle.Rows(i).Item("CONCEPTO") = 4 Then
                    codCoCo = dtDetalle.Rows(i).Item("CODPROVEEDOR")
                    int1 = dtDetalle.Rows(i).Item("NROCUOTA")
                    int2 = dtDetalle.Rows(i).Item("NUMEROEVENTO")
                Else
                    codCoCo = "NULL"
                    int1 = 0
                    int2 = 0
                End If

                If dtDetalle.Rows(i).Item("CONCEPTO") = 7 Then
                    int2 = dtDetalle.Rows(i).Item("NUMEROEVENTO")
                End If

                codClienteCobra = dtDetalle.Rows(i).Item("CODCLIENTE")
                detalleAux2 = dtDetalle.Rows(i).Item("DESCRIPCION")
                codAsociacCobra = dtDetalle.Rows(i).Item("CONCEPTO")
                importeTexto = dtDetalle.Rows(i).Item("IMPORTE")
                nroordenaux = dtDetalle.Rows(i).Item("NROORDEN")
                seguroAux = dtDetalle.Rows(i).Item("SEGURO")
                codEvCo = dtDetalle.Rows(i).Item("CODEVENTO").ToString
                codAsociac = dtDetalle.Rows(i).Item("APELLIDO_Y_NOMBRE")

                ' EVALUAMOS SI ES UN MISMO CLIENTE...
                If dtDetalle.Rows(i).Item("CODCLIENTE") = codClienteAux Then
                    ' Same client as the previous row, so the amount only grows the running
                    ' totals. Nothing is written until the client changes or the rows run out.
                    montoctasocio = montoctasocio + dtDetalle.Rows(i).Item("IMPORTE")
                    codCliente = LiteralNumerico(dtDetalle.Rows(i).Item("CODCLIENTE"))
                    ' Concept 6 goes to TOTALLISTA2 and every other concept to importeCobra,
                    ' because the two are booked under different comprobantes, 6 and 1.
                    If (dtDetalle.Rows(i).Item("CONCEPTO")) = 6 Then
                        TOTALLISTA2 = TOTALLISTA2 + CDec(dtDetalle.Rows(i).Item("IMPORTE"))
                    Else
                        importeCobra = importeCobra + CDec(dtDetalle.Rows(i).Item("IMPORTE"))
                    End If

                Else
                    ' A value that is not 13 characters long is treated as a bare serial. For
                    ' example, with nroSucursal 001 and ip 003, a numVenta of 45 becomes 0000045
                    ' and then 0010030000045.
                    If Not (numVenta.Length = 13) Then
                        numVenta = numVenta.PadLeft(7, "0"c)
                        auxserie = numVenta
                        auxserie = auxserie.ToString()
                        numVenta = nroSucursal & ip & auxserie.PadLeft(7, "0"c)
                    Else
                        ' Already 13 characters, so its last 7 are the serial. For example,
                        ' 0010030000045 gives 0000045.
                        auxserie = numVenta.Substring(numVenta.Length - 7)
                    End If

                    ' The receipt number is built the same way from numRecibo, separately from
                    ' numVenta, so each document type keeps its own serial.
                    If numRecibo.Length <> 13 Then
                        numRecibo = numRecibo.PadLeft(7, "0"c)
                        auxserieRecibo = numRecibo
                        auxserieRecibo = auxserieRecibo.ToString()
                        numRecibo = nroSucursal & ip & auxserieRecibo.PadLeft(7, "0"c)
                    Else
                        auxserieRecibo = numRecibo.Substring(numRecibo.Length - 7)
                    End If

                    ' From here on codClienteAux is the new client. codCliente still holds the
                    ' previous client, which is the one the blocks below book.
                    codClienteAux = dtDetalle.Rows(i).Item("CODCLIENTE")
                    montoAux = montoctasocio
                    ' A previous client whose total is zero or negative gets no comprobante. Its
                    ' totals are then dropped when the new run is seeded below.
                    If montoctasocio > 0 Then
                        ' Comprobante 6 for the previous client's concept 6 total.
                        If TOTALLISTA2 > 0 Then
                            sql = ""

                            ' Starts from DETPC.ULTIMO + 1 and steps up while a live comprobante 6
                            ' with that NUMINGRESO exists for the empresa. @CONDICION 10 keeps the
                            ' search going and 20 ends it. For example, with ULTIMO 120 and 121
                            ' already used, 122 is taken. The batch then inserts the income header
                            ' and stores 122 back into ULTIMO.
                            sql = sql & " DECLARE @CODIGO AS NUMERIC(18), @CODIGOO AS NUMERIC(18), @NROOPE AS NUMERIC(25), " & vbCrLf &
                                    " @CONDICION INTEGER, " &
                                    " @NUMEROCOMPROBANTE INTEGER, " &
                                    " @CODVENTA NUMERIC(18), " &
                                    " @NUMORDEN INTEGER, " &
                                    " @EXISTE NUMERIC(18)" & vbCrLf &
                                    " SET @CODIGOO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESODET) " & vbCrLf &
                                    " SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf &
                                    " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf &
                                    " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf &
                                    " SET @CONDICION = 10 " & vbCrLf &
                                    " SET @NUMORDEN = (SELECT ISNULL(MAX(ULTIMO),0) + 1 FROM DETPC WHERE IP = '" & ip &
                                    "' AND CODEMPRESA = " & codEmpresa &
                                    "  AND CODSUCURSAL = " & codSucursal &
                                    " AND CODCOMPROBANTE = " & 6 & ") " & vbCrLf &
                                    " WHILE @CONDICION = 10 " & vbCrLf &
                                    vbTab & "BEGIN " & vbCrLf &
                                    vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB  " & vbCrLf &
                                    "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf &
                                    "       AND CODCOMPROBANTE = " & 6 & " " & vbCrLf &
                                    "       AND CODEMPRESA =  " & codEmpresa &
                                    " AND ELIMINADO = 0 " & vbCrLf &
                                    vbTab & vbTab & "IF @EXISTE = 0 " & vbCrLf &
                                    vbTab & vbTab & vbTab & "BEGIN " & vbCrLf &
                                    vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf &
                                    vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & vbCrLf &
                                    vbTab & vbTab & vbTab & "END " & vbCrLf &
                                    vbTab & vbTab & "ELSE " & vbCrLf &
                                    vbTab & vbTab & vbTab & "BEGIN " & vbCrLf &
                                    vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf &
                                    vbTab & vbTab & vbTab & "END " & vbCrLf &
                                    vbTab & vbTab & "END " & vbCrLf &
                                    " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf &
                                    " FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf &
                                    " CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf &
                                    " VALUES( @CODIGO, " & 6 & ", @NUMEROCOMPROBANTE, " & codCliente & ",  " & codSucursal &
                                    ", '" & fechamovimiento & "', '" & fechamovimiento & "', 1,  1, 1,  " & TOTALLISTA2.ToString(CultureInfo.InvariantCulture) &
                                    ", 0,  " & codCajero & ", " & codCaja & "," & codUsuario & ", " & codEmpresa &
                                    ", GETDATE(), 0,  NULL, NULL, @NROOPE)  UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE  WHERE IP = '" & ip &
                                    "' AND CODEMPRESA = " & codEmpresa &
                                    "  AND CODSUCURSAL = " & codSucursal &
                                    " AND CODCOMPROBANTE = " & 6 & " " & vbCrLf &
                                    " /*SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO*/"

                            sql = sql & " /*DECLARE @CODUSUARIO " & vbTab & "NUMERIC(9), " &
                                                vbCrLf & " @CODEMPRESA " & vbTab & vbTab & "    NUMERIC(9), " &
                                                vbCrLf & " @CODVENTA              NUMERIC(18), " &
                                                vbCrLf & " @CODCLIENTE            NUMERIC(25) " &
                                                vbCrLf & " SET @CODUSUARIO = " & codUsuario &
                                                " " & vbCrLf & " SET @CODEMPRESA = " & codEmpresa &
                                                " " & vbCrLf & " SET @CODCLIENTE =  " & dtDetalle.Rows(i).Item("CODCLIENTE") &
                                                " " & vbCrLf & " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) */" &
                                        vbCrLf & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " &
                                        vbCrLf & " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " &
                                        vbCrLf & " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " &
                                        vbCrLf & " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " &
                                        vbCrLf & " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " &
                                        vbCrLf & " VALUES(@CODVENTA, 1, " & 6 & ", " & codCliente & ",  " & codSucursal & ", " & codUsuario & ", " & codEmpresa & ", '" & numVenta & "', '" & fechaproceso &
                                        "' , 0,  " & TOTALLISTA2.ToString(CultureInfo.InvariantCulture) & ", 0 , 0 , 0, 1, 1,  0, GETDATE(), 0, 2, '', @CODIGO) " &
                                        vbCrLf & " SELECT @CODIGO AS CODIGO, @CODVENTA AS CODVENTA, @NUMEROCOMPROBANTE AS NUMERO "

                            ' One payment-form row carries the whole amount. Its CODDETFORCOBRO is
                            ' i + 1, the 1-based position of the row that revealed the client
                            ' change, so a change seen at index 3 gives 4.
                            sql = sql & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " &
                                              " CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, " &
                                              "FECGRA, ELIMINADO) " &
                                              "VALUES(@CODIGO, " & i + 1 & ", " &
                                              "1 ,  1, 1, 1, " & TOTALLISTA2.ToString(CultureInfo.InvariantCulture) & ", " &
                                              "GETDATE(), 0) " &
                                              vbCrLf

                            cmd.CommandText = sql
                            ' The reader's single row gives CODIGO, CODVENTA and NUMERO. They must
                            ' be read before the detail batch is built, because those statements
                            ' embed them as literals.
                            dr = cmd.ExecuteReader()
                            If dr.HasRows Then
                                dr.Read()
                                codCais = dr("CODIGO")
                                nroA = dr("CODVENTA")
                                insercciones = dr("NUMERO")
                                dr.Close()
                            End If

                            montoAux = TOTALLISTA2
                            TOTALLISTA2 = 0

                            sql = ""

                            conceptoo = 1
                            ' Every concept 6 row of this client anywhere in the table gets its
                            ' own set of detail statements, not only the consecutive ones.
                            For Each dtRow In dtDetalle.Select("CODCLIENTE = " & codCliente & " AND CONCEPTO = 6")

                                ' IMPORTE is turned from comma-decimal text into an invariant
                                ' literal. For example, 1.500,50 loses its dot and has its comma
                                ' swapped, giving 1500.50, which LiteralNumerico then requires to
                                ' be a plain number.
                                importe2 = dtRow("IMPORTE").ToString
                                importe2 = importe2.Replace(".", "")
                                importe2 = importe2.Replace(",", ".")
                                importe2 = LiteralNumerico(importe2)
                                observacion = dtRow("OBSERVACION").ToString.Replace("'", "''")
                                detalleAux2 = dtRow("DESCRIPCION").ToString.Replace("'", "''")
                                ' NROORDEN is stored as PAGOASO.NROOPE.
                                nroordenaux = LiteralNumerico(dtRow("NROORDEN"))
                                ' SEGEVE takes the row's own CODEVENTO, as in the other receipt.
                                seguroAux = EventoDeFila(dtRow)

                                ' Each row declares its own variable, suffixed with conceptoo (1,
                                ' 2, ...), because T-SQL rejects a second DECLARE of one name in a
                                ' batch. LINEA is the client's next PAGOASO line. For example, if
                                ' it reached 7, this row gets 8 and the next gets 9, since each
                                ' INSERT sees the one before it.
                                sql = sql & " DECLARE @CODIGOASOFACT" & conceptoo & " NUMERIC(18) " & vbCrLf &
                                                  " SET @CODIGOASOFACT" & conceptoo &
                                                  " = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO) " & vbCrLf &
                                                  " INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, " & vbCrLf &
                                                  " DESCRIPCION, CODCLIENTE, NROOPE, OBSERVACION, IMPORTE, SEGEVE, NROFACT, NROREC, CODUSUARIO, " & vbCrLf &
                                                  " CODEMPRESA, FECGRA, VUELTOMI, COTIZACION1, COTIZACION2, CUOTA, NUMEVENTO, CODPROVEEDOR, LINEA) " & vbCrLf &
                                                  " VALUES(@CODIGOASOFACT" & conceptoo & ", " & 6 & ", " & insercciones & ", '" & fechamovimiento & "',  6, '" & detalleAux2 &
                                                  "',  " & codCliente & ", " & nroordenaux & ",  '" & observacion & "', " & importe2 & ",  " &
                                                  seguroAux & ", 0, 0, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0,  1, 1, " &
                                                  "0, 0, NULL,  " &
                                                  "(SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PAGOASO WHERE CODCLIENTE = " & codCliente & "))" &
                                                  vbCrLf

                                ' The income line is tied to the header through codCais. Its own
                                ' key is MAX + 1 when the statement runs, so consecutive rows get
                                ' consecutive keys.
                                sql = sql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, " & vbCrLf &
                                                  " CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf &
                                                  " IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA, CODPROVEEDOR) " & vbCrLf &
                                                  " VALUES ((SELECT ISNULL(MAX(CODINGRESODET), 0) + 1 FROM PRESTAMOCAJAINGRESODET),  " & codCais &
                                                  ",  6, 0,  " & importe2 & ", '" & observacion & "', 0, GETDATE(), 0, NULL ) " &
                                                  vbCrLf

                                ' Sales line under nroA with concept auxconcateo. LINEA and LINEA2
                                ' are both taken from the same MAX before the row exists, so both
                                ' equal the sale's next line number, which is 1 for its first
                                ' line.
                                sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE CUOTA SOCIAL ***********/ " &
                                            vbCrLf & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " &
                                                vbCrLf & " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " &
                                                vbCrLf & " VALUES(" & auxconcateo & ", " & nroA & ", 1, " & importe2 &
                                                ",  " & importe2 & ", 0, 0, 0,  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nroA & "), " &
                                                " '" & observacion & "', " &
                                                " (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nroA & ")) " &
                                                vbCrLf

                                ' Adds each concept 6 amount to the client's TOTALCUOTASOCIAL.
                                sql = sql & " UPDATE PRESTAMOCLIENTE SET TOTALCUOTASOCIAL = TOTALCUOTASOCIAL + " &
                                                    importe2 & " WHERE CODCLIENTE = " & codCliente & " " & vbCrLf

                                conceptoo = conceptoo + 1
                            Next

                            cmd.CommandText = sql

                            ' All detail statements for this client run as one batch inside the
                            ' transaction.
                            cmd.ExecuteNonQuery()
                            numVenta = CInt(auxserie)
                            ' auxserie + 1 converts the serial to a number. For example, 0000045 +
                            ' 1 gives 46, and the next booking pads and prefixes that again.
                            numVenta = auxserie + 1
                        End If

                        ' Comprobante 1, the receipt, covers the previous client's other concepts
                        ' and is numbered inside the configured series.
                        If importeCobra > 0 Then
                            sql = ""

                            ' Uses the same free-number search as comprobante 6. Here, however,
                            ' the DETPC counter, the existence check, the header and the counter
                            ' update are all limited to the configured SERIECOMPROBANTE, so each
                            ' series counts on its own.
                            sql = sql & " DECLARE @CODIGO AS NUMERIC(18), @CODIGOO AS NUMERIC(18), @NROOPE AS NUMERIC(25), " & vbCrLf &
                                      " @CONDICION INTEGER, " &
                                      " @NUMEROCOMPROBANTE INTEGER, " &
                                      " @CODVENTA NUMERIC(18), " &
                                      " @NUMORDEN INTEGER, " &
                                      " @EXISTE NUMERIC(18)" & vbCrLf &
                                      " SET @CODIGOO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESODET) " & vbCrLf &
                                      " SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf &
                                      " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf &
                                      " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf &
                                      " SET @CONDICION = 10 " & vbCrLf &
                                      " SET @NUMORDEN = (SELECT ISNULL(MAX(ULTIMO),0) + 1 FROM DETPC WHERE IP = '" & ip &
                                      "' AND CODEMPRESA = " & codEmpresa &
                                      "  AND SERIECOMPROBANTE = " & configcomprobante &
                                      " " & vbCrLf & " AND CODSUCURSAL = " & codSucursal &
                                      " AND CODCOMPROBANTE = " & 1 & ") " & vbCrLf &
                                      " WHILE @CONDICION = 10 " & vbCrLf &
                                      vbTab & "BEGIN " & vbCrLf &
                                      vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB  " & vbCrLf &
                                      "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf &
                                      "       AND CODCOMPROBANTE = " & 1 & " " & vbCrLf &
                                      "       AND CODEMPRESA =  " & codEmpresa & " AND ELIMINADO = 0 " & vbCrLf &
                                      "       AND SERIECOMPROBANTE = " & configcomprobante &
                                      " " & vbCrLf &
                                      vbTab & vbTab & "IF @EXISTE = 0 " & vbCrLf &
                                      vbTab & vbTab & vbTab & "BEGIN " & vbCrLf &
                                      vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf &
                                      vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & vbCrLf &
                                      vbTab & vbTab & vbTab & "END " & vbCrLf &
                                      vbTab & vbTab & "ELSE " & vbCrLf &
                                      vbTab & vbTab & vbTab & "BEGIN " & vbCrLf &
                                      vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf &
                                      vbTab & vbTab & vbTab & "END " & vbCrLf &
                                      vbTab & vbTab & "END " & vbCrLf &
                                      " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf &
                                      " FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf &
                                      " CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE,SERIECOMPROBANTE) " & vbCrLf &
                                      " VALUES( @CODIGO, " & 1 & ", @NUMEROCOMPROBANTE, " & codCliente & ",  " & codSucursal &
                                      ", '" & fechamovimiento & "', '" & fechamovimiento & "', 1,  1, 1,  " & importeCobra.ToString(CultureInfo.InvariantCulture) &
                                      ", 0,  " & codCajero & ", " & codCaja & "," & codUsuario & ", " & codEmpresa &
                                      ", GETDATE(), 0,  NULL, NULL, @NROOPE, " & configcomprobante &
                                      ")  UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE  WHERE IP = '" & ip &
                                      "' AND CODEMPRESA = " & codEmpresa &
                                      "  AND CODSUCURSAL = " & codSucursal &
                                      " AND CODCOMPROBANTE = " & 1 & " AND SERIECOMPROBANTE = " & configcomprobante & " " & vbCrLf &
                                      " /*SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO*/"


                            ' Sales header of the receipt. NUMVENTA is numRecibo and the series is
                            ' stored with it.
                            sql = sql & " /*DECLARE @CODUSUARIO " & vbTab & "NUMERIC(9), " &
                                                  vbCrLf & " @CODEMPRESA " & vbTab & vbTab & "    NUMERIC(9), " &
                                                  vbCrLf & " @CODVENTA              NUMERIC(18), " &
                                                  vbCrLf & " @CODCLIENTE            NUMERIC(25) " &
                                                  vbCrLf & " SET @CODUSUARIO = " & codUsuario &
                                                  " " & vbCrLf & " SET @CODEMPRESA = " & codEmpresa &
                                                  " " & vbCrLf & " SET @CODCLIENTE =  " & dtDetalle.Rows(i).Item("CODCLIENTE") &
                                                  " " & vbCrLf & " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) */" &
                                                  vbCrLf & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " &
                                                  vbCrLf & " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " &
                                                  vbCrLf & " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " &
                                                  vbCrLf & " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " &
                                                  vbCrLf & " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO, SERIECOMPROBANTE) " &
                                                  vbCrLf & " VALUES(@CODVENTA, 1, " & 1 & ", " & codCliente & ",  " & codSucursal & ", " & codUsuario & ", " & codEmpresa & ", '" & numRecibo & "', '" & fechaproceso &
                                                  "' , 0,  " & importeCobra.ToString(CultureInfo.InvariantCulture) & ", 0 , 0 , 0, 1, 1,  0, GETDATE(), 0, 2, '', @CODIGO, " & configcomprobante & ") " &
                                                  vbCrLf & " SELECT @CODIGO AS CODIGO, @CODVENTA AS CODVENTA, @NUMEROCOMPROBANTE AS NUMERO "


                            sql = sql & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " &
                                                  " CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, " &
                                                  "FECGRA, ELIMINADO) " &
                                                  "VALUES(@CODIGO, " & i + 1 & ", " &
                                                  "1 ,  1, 1, 1, " & importeCobra.ToString(CultureInfo.InvariantCulture) & ", " &
                                                  "GETDATE(), 0) " &
                                                  vbCrLf

                            cmd.CommandText = sql
                            ' The receipt's keys go to codInteger, nrorecint and nrointAux, kept
                            ' apart from the comprobante 6 keys.
                            dr = cmd.ExecuteReader()
                            If dr.HasRows Then
                                dr.Read()
                                codInteger = dr("CODIGO")
                                nrorecint = dr("CODVENTA")
                                nrointAux = dr("NUMERO")
                                dr.Close()
                            End If

                            IMPORTEcobrado = importeCobra
                            importeCobra = 0

                            sql = ""


                            conceptoo = 1
                            ' Every row of this client whose concept is not 6.
                            For Each dtRow In dtDetalle.Select("CODCLIENTE = " & codCliente & " AND CONCEPTO <> 6")

                                conceptoFila = dtRow("CONCEPTO")
                                importe2 = dtRow("IMPORTE").ToString
                                importe2 = importe2.Replace(".", "")
                                importe2 = importe2.Replace(",", ".")
                                importe2 = LiteralNumerico(importe2)
                                observacion = dtRow("OBSERVACION").ToString.Replace("'", "''")
                                detalleAux2 = dtRow("DESCRIPCION").ToString.Replace("'", "''")
                                ' Per-row defaults are no supplier, installment 0 and event 0,
                                ' unless concept 4 or 7 sets them below.
                                codAsociac = "NULL"
                                cuotaFila = 0
                                eventoFila = 0
                                ' NROORDEN is stored both as PAGOASO.NROOPE and as
                                ' ORDENUTILIZADAPAGO.NROORDEN, and it is the order passed to
                                ' CobroOrdenDeCompra.
                                codCoCo = LiteralNumerico(dtRow("NROORDEN"))
                                ' SEGEVE, and the event code given to CobroEventoSocial, come from
                                ' this row's own CODEVENTO, or 0 when it is blank.
                                seguroAux = EventoDeFila(dtRow)

                                If conceptoFila = 4 Then
                                    codAsociac = LiteralNumerico(dtRow("CODPROVEEDOR"))
                                    cuotaFila = dtRow("NROCUOTA")
                                    eventoFila = dtRow("NUMEROEVENTO")
                                End If

                                If conceptoFila = 7 Then
                                    eventoFila = dtRow("NUMEROEVENTO")
                                End If


                                ' PAGOASO row under comprobante 1 with the receipt number
                                ' nrointAux. CODCONCEPTO is the row's own concept. CUOTA,
                                ' NUMEVENTO and CODPROVEEDOR carry the values picked above, with a
                                ' NULL supplier outside concept 4.
                                sql = sql & " DECLARE @CODIGOASO" & conceptoo & " NUMERIC(18) " & vbCrLf &
                                                   " SET @CODIGOASO" & conceptoo &
                                                   " = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO) " & vbCrLf &
                                                   " INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, " & vbCrLf &
                                                   " DESCRIPCION, CODCLIENTE, NROOPE, OBSERVACION, IMPORTE, SEGEVE, NROFACT, NROREC, CODUSUARIO, " & vbCrLf &
                                                   " CODEMPRESA, FECGRA, VUELTOMI, COTIZACION1, COTIZACION2, CUOTA, NUMEVENTO, CODPROVEEDOR, LINEA) " & vbCrLf &
                                                   " VALUES(@CODIGOASO" & conceptoo & ", " & 1 & ", " & nrointAux & ", " &
                                                   "'" & fechamovimiento & "',  " & conceptoFila & ", '" & detalleAux2 &
                                                   "',  " & codCliente & ", " & codCoCo & ",  '" & observacion & "', " & importe2 & ",  " &
                                                   seguroAux & ", 0, 0, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0,  1, 1, " &
                                                   cuotaFila & ", " & eventoFila & ", " & codAsociac &
                                                   ",  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PAGOASO WHERE CODCLIENTE = " & codCliente & "))" &
                                                   vbCrLf

                                ' Income line under codInteger, carrying the row's concept,
                                ' installment and supplier.
                                sql = sql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, " & vbCrLf &
                                                   " CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf &
                                                   " IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA, CODPROVEEDOR) " & vbCrLf &
                                                   " VALUES ((SELECT ISNULL(MAX(CODINGRESODET), 0) + 1 FROM PRESTAMOCAJAINGRESODET),  " & codInteger &
                                                   ",  " & conceptoFila & ", 0,  " & importe2 & ", '" & observacion & "', " &
                                                   "0, GETDATE(),  " & cuotaFila & ", " & codAsociac &
                                                   " ) " &
                                                   vbCrLf

                                If conceptoFila = 4 Then
                                    ' CobroOrdenDeCompra appends its installment UPDATEs to sql,
                                    ' the same field this loop is building, so they land at this
                                    ' point in the batch. Its balance query runs now, before the
                                    ' batch does. importe2 already passed through LiteralNumerico,
                                    ' so the invariant parse returns the amount.
                                    CobroOrdenDeCompra(codCliente, Decimal.Parse(importe2, CultureInfo.InvariantCulture), codCoCo, cuotaFila)
                                    sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE ORDEN DE COMPRA ***********/ " &
                                            vbCrLf & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " &
                                                vbCrLf & " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " &
                                                vbCrLf & " VALUES(" & conceptoField & ", " & nrorecint & ", 1, " & importe2 &
                                                ",  " & importe2 & ", 0, 0, 0,  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & "), " &
                                                " '" & observacion & "', " &
                                                " (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & ")) " &
                                                vbCrLf
                                    ' Records the installment as paid, with IMPORTECUOTA set to
                                    ' the amount and SALDOCUOTA to 0. NUMEROCOMPROBANTE holds
                                    ' codInteger, the CODINGRESO of the receipt header.
                                    sql = sql & "/*********** INSERTAMOS EN LA TABLA ORDENUTILIZADAPAGO ***********/ " &
                                                  vbCrLf & " INSERT INTO ORDENUTILIZADAPAGO (CODCOMPROBANTE, NUMEROCOMPROBANTE, CODCLIENTE, NROORDEN, " &
                                                  vbCrLf & " CODPROVEEDOR, IMPORTECUOTA, SALDOCUOTA, CUOTA, FECHAPAGO, CODUSUARIO, CODEMPRESA, FECGRA) " &
                                                  vbCrLf & " VALUES(" & 1 & ", " & codInteger & ", " & codCliente & ", " & codCoCo & ", " &
                                                  " " & codAsociac & ", " & importe2 & ", 0, " & cuotaFila & ", GETDATE(),  " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf

                                End If

                                ' Concept 5 rows get only a sales line, with concept idIVapse.
                                If conceptoFila = 5 Then
                                    sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE SEGURO MEDICO ***********/ " &
                                            vbCrLf & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " &
                                                vbCrLf & " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " &
                                                vbCrLf & " VALUES(" & idIVapse & ", " & nrorecint & ", 1, " & importe2 &
                                                ",  " & importe2 & ", 0, 0, 0,  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & "), " &
                                                " '" & observacion & "', " &
                                                " (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & ")) " &
                                                vbCrLf
                                End If

                                If conceptoFila = 7 Then
                                    ' Event balances are reduced through UPDATEs that are likewise
                                    ' appended to sql. The event is identified by the row's
                                    ' CODEVENTO and NUMEROEVENTO.
                                    CobroEventoSocial(codCliente, seguroAux, Decimal.Parse(importe2, CultureInfo.InvariantCulture), eventoFila)
                                    sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EVENTO SOCIAL ***********/ " &
                                            vbCrLf & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " &
                                                vbCrLf & " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " &
                                                vbCrLf & " VALUES(" & conceptopse & ", " & nrorecint & ", 1, " & importe2 &
                                                ",  " & importe2 & ", 0, 0, 0,  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & "), " &
                                                " '" & observacion & "', " &
                                                " (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & ")) " &
                                                vbCrLf
                                End If

                                conceptoo += 1
                            Next

                            cmd.CommandText = sql

                            ' Runs this client's receipt lines together with any balance UPDATEs
                            ' that the Cobro methods appended.
                            cmd.ExecuteNonQuery()

                            numRecibo = CInt(auxserieRecibo)
                            ' Advances the receipt serial the same way. For example, 0000012
                            ' becomes 13.
                            numRecibo = auxserieRecibo + 1
                        End If
                    End If

                    ' Seeds the new run from the current row: its client, the run total, and the
                    ' one total its concept belongs to.
                    codCliente = LiteralNumerico(dtDetalle.Rows(i).Item("CODCLIENTE"))
                    montoctasocio = dtDetalle.Rows(i).Item("IMPORTE")
                    codAsociac = dtDetalle.Rows(i).Item("APELLIDO_Y_NOMBRE")
                    TOTALLISTA2 = 0
                    importeCobra = 0

                    If (dtDetalle.Rows(i).Item("CONCEPTO")) = 6 Then
                        TOTALLISTA2 = dtDetalle.Rows(i).Item("IMPORTE")
                    Else
                        importeCobra = dtDetalle.Rows(i).Item("IMPORTE")
                    End If

                    ' Counts one more client run.
                    primerNro = primerNro + 1
                End If
            Next

            dtRow = dtDetalle.Rows(dtDetalle.Rows.Count - 1)

            '' ARMAMOS EL NUMERO DE COMPROBANTE
            If Not (numVenta.Length = 13) Then
                ' Builds the numbers for the last client with the same rule as in the loop. A
                ' 13-character value is left as it is.
                numVenta = numVenta.PadLeft(7, "0"c)
                auxserie = numVenta
                auxserie = auxserie.ToString()
                numVenta = nroSucursal & ip & auxserie.PadLeft(7, "0"c)
            End If

            If numRecibo.Length <> 13 Then
                numRecibo = numRecibo.PadLeft(7, "0"c)
                auxserieRecibo = numRecibo
                auxserieRecibo = auxserieRecibo.ToString()
                numRecibo = nroSucursal & ip & auxserieRecibo.PadLeft(7, "0"c)
            End If

            ' When desdesocio differs from hastasocio and there is more than one row, the keys of
            ' each final comprobante that is due are advanced by one. The final batches overwrite
            ' them with the keys they return.
            If Not (desdesocio = hastasocio) And dtDetalle.Rows.Count > 1 Then
                If TOTALLISTA2 > 0 Then
                    codCais = codCais + 1
                    nroA = nroA + 1
                    insercciones = insercciones + 1
                End If

                If importeCobra > 0 Then
                    codInteger = codInteger + 1
                    nrorecint = nrorecint + 1
                    nrointAux = nrointAux + 1
                End If
            End If

            'ASOCIACION/SEGURO MEDICO/ETC 
            If TOTALLISTA2 > 0 Then
                ' The last client is never booked inside the loop, because no later row signals a
                ' change, so its comprobante 6 is written here.
                sql = ""

                ' A single batch reserves the number, writes the income header, sales header,
                ' payment form and DETPC counter, and ends with the SELECT of the keys. Every
                ' write therefore runs before the reader's row.
                sql = sql & " DECLARE @CODIGO AS NUMERIC(18), @NROOPE AS NUMERIC(25), " & vbCrLf &
                     " @CODVENTA AS NUMERIC(18), @CONDICION INTEGER, " & vbCrLf &
                     " @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18) " & vbCrLf &
                     " SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf &
                     " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf &
                     " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf &
                     " SET @CONDICION = 10 " & vbCrLf &
                     " SET @NUMORDEN = (SELECT ISNULL(MAX(ULTIMO),0) + 1 FROM DETPC WHERE IP = '" & ip & "' " &
                              " AND CODEMPRESA = " & codEmpresa &
                              " AND CODSUCURSAL = " & codSucursal &
                              " AND CODCOMPROBANTE = 6) " & vbCrLf &
                     " WHILE @CONDICION = 10 " & vbCrLf &
                     " BEGIN " & vbCrLf &
                     "   SELECT @EXISTE = ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf &
                     "   WHERE NUMINGRESO = @NUMORDEN " & vbCrLf &
                     "   AND CODCOMPROBANTE = 6 " & vbCrLf &
                     "   AND CODEMPRESA = " & codEmpresa & " AND ELIMINADO = 0 " & vbCrLf &
                     "   IF @EXISTE = 0 " & vbCrLf &
                     "   BEGIN " & vbCrLf &
                     "       SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf &
                     "       SET @CONDICION = 20 " & vbCrLf &
                     "   END " & vbCrLf &
                     "   ELSE " & vbCrLf &
                     "   BEGIN " & vbCrLf &
                     "       SET @NUMORDEN = @NUMORDEN + 1 " & vbCrLf &
                     "   END " & vbCrLf &
                     " END " & vbCrLf &
                     " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf &
                     " FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf &
                     " CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf &
                     " VALUES(@CODIGO, 6, @NUMEROCOMPROBANTE, " & codCliente & ", " & codSucursal & ", '" & fechamovimiento & "', " &
                     "'" & fechamovimiento & "', 1,  1, 1, " & TOTALLISTA2.ToString(CultureInfo.InvariantCulture) & ", 0, " & codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, NULL, NULL, @NROOPE) " & vbCrLf &
                     " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf &
                     " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf &
                       " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf &
                     " VALUES(@CODVENTA, 1, 6, " & codCliente & ", " & codSucursal & ", " & codUsuario & ", " &
                     codEmpresa & ", '" & numVenta & "', '" & fechaproceso & "', 0, " & TOTALLISTA2.ToString(CultureInfo.InvariantCulture) & ", 0, 0, 0, 1, 1, 0, GETDATE(), 0, 2, '', @CODIGO) " & vbCrLf &
                     " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO) " & vbCrLf &
                     " VALUES(@CODIGO, 1, 1, 1, 1, 1, " & TOTALLISTA2.ToString(CultureInfo.InvariantCulture) & ", GETDATE(), 0) " & vbCrLf &
                     " UPDATE DETPC SET ULTIMO = @NUMEROCOMPROBANTE " & vbCrLf &
                     " WHERE IP = '" & ip & "' AND CODEMPRESA = " & codEmpresa &
                     " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = 6 " & vbCrLf &
                     " SELECT @CODIGO AS CODIGO, @CODVENTA AS CODVENTA, @NUMEROCOMPROBANTE AS NUMERO "

                cmd.CommandText = sql
                ' These keys replace any values advanced above and are embedded in the detail
                ' batch below.
                dr = cmd.ExecuteReader()
                If dr.HasRows Then
                    dr.Read()
                    codCais = dr("CODIGO")
                    nroA = dr("CODVENTA")
                    insercciones = dr("NUMERO")
                    dr.Close()
                End If

                sql = ""

                conceptoo = 1
                ' Same per-row statements as the in-loop comprobante 6, for every concept 6 row of
                ' the last client.
                For Each dtRow In dtDetalle.Select("CODCLIENTE = " & codCliente & " AND CONCEPTO = 6")

                    importe2 = dtRow("IMPORTE").ToString
                    importe2 = importe2.Replace(".", "")
                    importe2 = importe2.Replace(",", ".")
                    importe2 = LiteralNumerico(importe2)
                    observacion = dtRow("OBSERVACION").ToString.Replace("'", "''")
                    detalleAux2 = dtRow("DESCRIPCION").ToString.Replace("'", "''")
                    nroordenaux = LiteralNumerico(dtRow("NROORDEN"))

                    ' SEGEVE here is codEvento, taken from the last row the loop visited, rather
                    ' than from dtRow.
                    sql = sql & " DECLARE @CODIGOASOFACT" & conceptoo & " NUMERIC(18) " & vbCrLf &
                                  " SET @CODIGOASOFACT" & conceptoo &
                                  " = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO) " & vbCrLf &
                                  " INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, " & vbCrLf &
                                  " DESCRIPCION, CODCLIENTE, NROOPE, OBSERVACION, IMPORTE, SEGEVE, NROFACT, NROREC, CODUSUARIO, " & vbCrLf &
                                  " CODEMPRESA, FECGRA, VUELTOMI, COTIZACION1, COTIZACION2, CUOTA, NUMEVENTO, CODPROVEEDOR, LINEA) " & vbCrLf &
                                  " VALUES(@CODIGOASOFACT" & conceptoo & ", " & 6 & ", " & insercciones & ", '" & fechamovimiento & "',  6, '" & detalleAux2 &
                                  "',  " & codCliente & ", " & nroordenaux & ",  '" & observacion & "', " & importe2 & ",  " &
                                  codEvento & ", 0, 0, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0,  1, 1, " &
                                  "0, 0, NULL,  " &
                                  "(SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PAGOASO WHERE CODCLIENTE = " & codCliente & "))" &
                                  vbCrLf

                    sql = sql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, " & vbCrLf &
                                    " CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf &
                                    " IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA, CODPROVEEDOR) " & vbCrLf &
                                    " VALUES ((SELECT ISNULL(MAX(CODINGRESODET), 0) + 1 FROM PRESTAMOCAJAINGRESODET),  " & codCais &
                                    ",  6, 0,  " & importe2 & ", '" & observacion & "', 0, GETDATE(), 0, NULL ) " &
                                    vbCrLf

                    sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE CUOTA SOCIAL ***********/ " &
                              vbCrLf & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " &
                                  vbCrLf & " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " &
                                  vbCrLf & " VALUES(" & auxconcateo & ", " & nroA & ", 1, " & importe2 &
                                  ",  " & importe2 & ", 0, 0, 0,  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nroA & "), " &
                                  " '" & observacion & "', " &
                                  " (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nroA & ")) " &
                                  vbCrLf

                    sql = sql & " UPDATE PRESTAMOCLIENTE SET TOTALCUOTASOCIAL = TOTALCUOTASOCIAL + " &
                                      importe2 & " WHERE CODCLIENTE = " & codCliente & " " & vbCrLf

                    conceptoo = conceptoo + 1
                Next

                cmd.CommandText = sql
                ' Runs the last client's concept 6 lines in the transaction.
                cmd.ExecuteNonQuery()

            End If

            If importeCobra > 0 Then
                ' Receipt for the last client's other concepts. It uses the same series-limited
                ' number search as in the loop, done in a single batch.
                sql = ""


                sql = sql & " DECLARE @CODIGO AS NUMERIC(18), @NROOPE AS NUMERIC(25), " & vbCrLf &
                                    " @CODVENTA AS NUMERIC(18), @CONDICION INTEGER, " & vbCrLf &
                                    " @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18) " & vbCrLf &
                                    " SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf &
                                    " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf &
                                    " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf &
                                    " SET @CONDICION = 10 " & vbCrLf &
                                    " SET @NUMORDEN = (SELECT ISNULL(MAX(ULTIMO),0) + 1 FROM DETPC WHERE IP = '" & ip & "' " &
                                             " AND CODEMPRESA = " & codEmpresa &
                                             " AND CODSUCURSAL = " & codSucursal &
                                             " AND CODCOMPROBANTE = 1 " &
                                             " AND SERIECOMPROBANTE = " & configcomprobante & ") " & vbCrLf &
                                    " WHILE @CONDICION = 10 " & vbCrLf &
                                    " BEGIN " & vbCrLf &
                                    "   SELECT @EXISTE = ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf &
                                    "   WHERE NUMINGRESO = @NUMORDEN " & vbCrLf &
                                    "   AND CODCOMPROBANTE = 1 " & vbCrLf &
                                    "   AND SERIECOMPROBANTE = " & configcomprobante & " " & vbCrLf &
                                    "   AND CODEMPRESA = " & codEmpresa & " AND ELIMINADO = 0 " & vbCrLf &
                                    "   IF @EXISTE = 0 " & vbCrLf &
                                    "   BEGIN " & vbCrLf &
                                    "       SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf &
                                    "       SET @CONDICION = 20 " & vbCrLf &
                                    "   END " & vbCrLf &
                                    "   ELSE " & vbCrLf &
                                    "   BEGIN " & vbCrLf &
                                    "       SET @NUMORDEN = @NUMORDEN + 1 " & vbCrLf &
                                    "   END " & vbCrLf &
                                    " END " & vbCrLf &
                                    " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf &
                                    " FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf &
                                    " CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE, SERIECOMPROBANTE) " & vbCrLf &
                                    " VALUES(@CODIGO, 1, @NUMEROCOMPROBANTE, " & codCliente & ", " & codSucursal & ", '" & fechamovimiento & "', " &
                                    "'" & fechamovimiento & "', 1,  1, 1, " & importeCobra.ToString(CultureInfo.InvariantCulture) & ", 0, " & codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, NULL, NULL, @NROOPE, " & configcomprobante & ") " & vbCrLf &
                                    " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf &
                                    " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf &
                                      " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO, SERIECOMPROBANTE) " & vbCrLf &
                                    " VALUES(@CODVENTA, 1, 1, " & codCliente & ", " & codSucursal & ", " & codUsuario & ", " &
                                    codEmpresa & ", '" & numRecibo & "', '" & fechaproceso & "', 0, " & importeCobra.ToString(CultureInfo.InvariantCulture) & ", 0, 0, 0, 1, 1, 0, GETDATE(), 0, 2, '', @CODIGO, " & configcomprobante & ") " & vbCrLf &
                                    " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO) " & vbCrLf &
                                    " VALUES(@CODIGO, 1, 1, 1, 1, 1, " & importeCobra.ToString(CultureInfo.InvariantCulture) & ", GETDATE(), 0) " & vbCrLf &
                                    " UPDATE DETPC SET ULTIMO = @NUMEROCOMPROBANTE " & vbCrLf &
                                    " WHERE IP = '" & ip & "' AND CODEMPRESA = " & codEmpresa &
                                    " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = 1 " &
                                    " AND SERIECOMPROBANTE = " & configcomprobante & " " & vbCrLf &
                                    " SELECT @CODIGO AS CODIGO, @CODVENTA AS CODVENTA, @NUMEROCOMPROBANTE AS NUMERO "

                cmd.CommandText = sql
                ' The receipt keys are read before the detail batch, which embeds them.
                dr = cmd.ExecuteReader()
                If dr.HasRows Then
                    dr.Read()
                    codInteger = dr("CODIGO")
                    nrorecint = dr("CODVENTA")
                    nrointAux = dr("NUMERO")
                    dr.Close()
                End If


                sql = ""

                conceptoo = 1
                ' Same rows and tables as the in-loop receipt. SEGEVE comes from each row's own
                ' CODEVENTO, as in the loop.
                For Each dtRow In dtDetalle.Select("CODCLIENTE = " & codCliente & " AND CONCEPTO <> 6")

                    ' Same per-row handling as the in-loop receipt, so a change to one should be
                    ' mirrored in the other.
                    conceptoFila = dtRow("CONCEPTO")
                    importe2 = dtRow("IMPORTE").ToString
                    importe2 = importe2.Replace(".", "")
                    importe2 = importe2.Replace(",", ".")
                    importe2 = LiteralNumerico(importe2)
                    observacion = dtRow("OBSERVACION").ToString.Replace("'", "''")
                    detalleAux2 = dtRow("DESCRIPCION").ToString.Replace("'", "''")
                    codAsociac = "NULL"
                    cuotaFila = 0
                    eventoFila = 0
                    codCoCo = LiteralNumerico(dtRow("NROORDEN"))
                    seguroAux = EventoDeFila(dtRow)

                    If conceptoFila = 4 Then
                        codAsociac = LiteralNumerico(dtRow("CODPROVEEDOR"))
                        cuotaFila = dtRow("NROCUOTA")
                        eventoFila = dtRow("NUMEROEVENTO")
                    End If

                    If conceptoFila = 7 Then
                        eventoFila = dtRow("NUMEROEVENTO")
                    End If


                    ' This is a fresh batch, so the suffixed names only need to be unique within
                    ' it.
                    sql = sql & " DECLARE @CODIGOASOREC" & conceptoo & " NUMERIC(18) " & vbCrLf &
                                           " SET @CODIGOASOREC" & conceptoo &
                                           " = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO) " & vbCrLf &
                                           " INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, " & vbCrLf &
                                           " DESCRIPCION, CODCLIENTE, NROOPE, OBSERVACION, IMPORTE, SEGEVE, NROFACT, NROREC, CODUSUARIO, " & vbCrLf &
                                           " CODEMPRESA, FECGRA, VUELTOMI, COTIZACION1, COTIZACION2, CUOTA, NUMEVENTO, CODPROVEEDOR, LINEA) " & vbCrLf &
                                           " VALUES(@CODIGOASOREC" & conceptoo & ", " & 1 & ", " & nrointAux & ", " &
                                           "'" & fechamovimiento & "',  " & conceptoFila & ", '" & detalleAux2 &
                                           "',  " & codCliente & ", " & codCoCo & ",  '" & observacion & "', " & importe2 & ",  " &
                                           seguroAux & ", 0, 0, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0,  1, 1, " &
                                           cuotaFila & ", " & eventoFila & ", " & codAsociac &
                                           ",  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PAGOASO WHERE CODCLIENTE = " & codCliente & "))" &
                                           vbCrLf

                    sql = sql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, " & vbCrLf &
                                           " CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf &
                                           " IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA, CODPROVEEDOR) " & vbCrLf &
                                           " VALUES ((SELECT ISNULL(MAX(CODINGRESODET), 0) + 1 FROM PRESTAMOCAJAINGRESODET),  " & codInteger &
                                           ",  " & conceptoFila & ", 0,  " & importe2 & ", '" & observacion & "', " &
                                           "0, GETDATE(),  " & cuotaFila & ", " & codAsociac &
                                           " ) " &
                                           vbCrLf

                    If conceptoFila = 4 Then
                        ' As in the loop, the installment UPDATEs join this batch through the
                        ' shared sql text.
                        CobroOrdenDeCompra(codCliente, Decimal.Parse(importe2, CultureInfo.InvariantCulture), codCoCo, cuotaFila)
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE ORDEN DE COMPRA ***********/ " &
                                     vbCrLf & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " &
                                         vbCrLf & " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " &
                                         vbCrLf & " VALUES(" & conceptoField & ", " & nrorecint & ", 1, " & importe2 &
                                         ",  " & importe2 & ", 0, 0, 0,  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & "), " &
                                         " '" & observacion & "', " &
                                         " (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & ")) " &
                                         vbCrLf
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA ORDENUTILIZADAPAGO ***********/ " &
                                      vbCrLf & " INSERT INTO ORDENUTILIZADAPAGO (CODCOMPROBANTE, NUMEROCOMPROBANTE, CODCLIENTE, NROORDEN, " &
                                      vbCrLf & " CODPROVEEDOR, IMPORTECUOTA, SALDOCUOTA, CUOTA, FECHAPAGO, CODUSUARIO, CODEMPRESA, FECGRA) " &
                                      vbCrLf & " VALUES(" & 1 & ", " & codInteger & ", " & codCliente & ", " & codCoCo & ", " &
                                      " " & codAsociac & ", " & importe2 & ", 0, " & cuotaFila & ", GETDATE(),  " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf

                    End If

                    ' Concept 5 rows get only a sales line, with concept idIVapse.
                    If conceptoFila = 5 Then
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE SEGURO MEDICO ***********/ " &
                                      vbCrLf & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " &
                                          vbCrLf & " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " &
                                          vbCrLf & " VALUES(" & idIVapse & ", " & nrorecint & ", 1, " & importe2 &
                                          ",  " & importe2 & ", 0, 0, 0,  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & "), " &
                                          " '" & observacion & "', " &
                                          " (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & ")) " &
                                          vbCrLf
                    End If

                    If conceptoFila = 7 Then
                        ' The row's event code and event number select the balance rows whose
                        ' UPDATEs are appended to sql.
                        CobroEventoSocial(codCliente, seguroAux, Decimal.Parse(importe2, CultureInfo.InvariantCulture), eventoFila)
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EVENTO SOCIAL ***********/ " &
                                      vbCrLf & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " &
                                          vbCrLf & " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " &
                                          vbCrLf & " VALUES(" & conceptopse & ", " & nrorecint & ", 1, " & importe2 &
                                          ",  " & importe2 & ", 0, 0, 0,  (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & "), " &
                                          " '" & observacion & "', " &
                                          " (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & nrorecint & ")) " &
                                          vbCrLf
                    End If

                    conceptoo += 1
                Next

                cmd.CommandText = sql

                ' Runs the last client's receipt lines and the appended balance UPDATEs.
                cmd.ExecuteNonQuery()
            End If
            ' The commit is reached only after every batch has succeeded. Any exception before it,
            ' including one from the lookups or a missing column, goes to the Catch.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' The exception text is shown before the rollback is attempted.
            MsgBox(ex.ToString)
            Try
                ' Rolls back everything written since BeginTransaction, because the name given is
                ' the transaction's own.
                myTrans.Rollback("InsertarPagoAutomatico")
            Catch ex2 As Exception
                ' If the rollback itself fails while the transaction still has a connection, False
                ' is returned without the second message. Otherwise the exception is shown again
                ' below.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Runs on every exit, including both Returns, clearing parameters and handing the
            ' connection to ser.Cerrar.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Returns the highest ULTIMO among the DETPC rows for this sucursal, ip, comprobante and
    ''' empresa whose ULTIMO is still below RANGO2. Any exception is swallowed, so the result then
    ''' stays at its initial empty string.
    ''' </summary>
    Public Function UltimoNumero(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        UltimoNumero = ""
        ser.Abrir(sqlc)
        sql = ""


        ' Only ip is pasted as text, with its quotes doubled. The other values are numeric
        ' parameters.
        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO " &
                    "FROM DETPC WHERE CODSUCURSAL = " & sucursal &
                    " AND IP = '" & Replace(ip, "'", "''") & "' " &
                    "AND CODCOMPROBANTE = " & comprobante &
                    " AND CODEMPRESA = " & codEmpresa &
                    " AND ULTIMO < RANGO2"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' An aggregate with no GROUP BY yields a single row, so the value is assigned at most
            ' once.
            While dr.Read
                UltimoNumero = dr("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            dr.Close()
            ser.Cerrar(sqlc)
        End Try

        Return UltimoNumero
    End Function

    ''' <summary>
    ''' Runs the same DETPC query as UltimoNumero, only laid out over several lines, and returns the
    ''' same value under the same rules.
    ''' </summary>
    Public Function UltimoNumero2(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        UltimoNumero2 = ""
        ser.Abrir(sqlc)
        sql = ""

        sql = " SELECT " & vbCrLf &
                " ISNULL(MAX(ULTIMO), '') AS ULTIMO " & vbCrLf &
                " FROM DETPC " & vbCrLf &
                " WHERE CODSUCURSAL = " & sucursal & " " & vbCrLf &
                " AND IP = '" & Replace(ip, "'", "''") & "' " & vbCrLf &
                " AND CODCOMPROBANTE = " & comprobante & " " & vbCrLf &
                " AND CODEMPRESA = " & codEmpresa & " " & vbCrLf &
                " AND ULTIMO < RANGO2"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            While dr.Read
                UltimoNumero2 = dr("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            dr.Close()
            ser.Cerrar(sqlc)
        End Try

        Return UltimoNumero2
    End Function

    '///Funcion para cobrar orden de compra///
    Public Function CobroOrdenDeCompra(ByVal codcliente As Long, ByVal Importe As Decimal, ByVal NROORDEN As String, ByVal Nrocuota As String) As Decimal
        ' Spreads Importe over the open balance rows of one order installment. It appends one
        ' UPDATE per row to the shared sql field instead of running it, so the UPDATEs run with
        ' whatever batch the caller is building in sql.
        Dim saldo As Decimal
        Dim buscarsaldo As String
        Dim importecadena As String

        ' Fill adds to existing rows, so rows from a previous call are removed first.
        dtCobro_OrdenCom.Rows.Clear()

        dtCobro_OrdenCom = dsCobro_OrdenCompra(codcliente, NROORDEN, Nrocuota)

        ' Walks the open rows in CUOTA order and stops once the amount is used up.
        For a = 0 To dtCobro_OrdenCom.Rows.Count - 1

            buscarsaldo = dtCobro_OrdenCom.Rows(a).Item("SALDO")
            saldo = dtCobro_OrdenCom.Rows(a).Item("SALDO")

            ' The payment covers this balance, so it is set to 0 and dated. For example, a saldo
            ' of 300 against 500 clears it and leaves 200 for the next row.
            If saldo <= Importe Then
                sql = sql & " UPDATE ORDENUTILIZADADET " & vbCrLf &
                                " SET SALDOCUOTA = 0, FECHAPAGO = GETDATE() " & vbCrLf &
                                " WHERE CODCLIENTE = " & codcliente & " AND NROORDEN = " & LiteralNumerico(NROORDEN) & " AND CUOTA = " & LiteralNumerico(Nrocuota) &
                                " " & vbCrLf

            Else
                ' Str writes the amount with a period as decimal separator, which SQL expects.
                importecadena = Str(Importe)
                importecadena.Replace(",", ".")

                ' A partial payment subtracts the amount from the balance. For example, a saldo of
                ' 800 against 500 leaves 300.
                If saldo <> 0 Then
                    sql = sql & " UPDATE ORDENUTILIZADADET " & vbCrLf &
                                    " SET SALDOCUOTA = SALDOCUOTA - " & importecadena & ", FECHAPAGO = GETDATE() " & vbCrLf &
                                    " WHERE CODCLIENTE = " & codcliente & " AND NROORDEN = " & LiteralNumerico(NROORDEN) & " AND CUOTA = " & LiteralNumerico(Nrocuota) &
                                    " " & vbCrLf
                End If
            End If

            'CARRY OVER y COMO LE QUEDA EL SALDO ACTUAL
            Importe = Importe - saldo

            ' Importe minus saldo is what is left to apply. In the 800 against 500 example it
            ' becomes -300, which ends the loop.
            If Importe <= 0 Then
                Exit For
            End If


        Next

    End Function

    ''' <summary>
    ''' Same carry-over rule as CobroOrdenDeCompra, applied to EVENTOSOCIALCOBRO rows of one client,
    ''' event and event number. Its UPDATEs are appended to the shared sql field and run with the
    ''' caller's batch.
    ''' </summary>
    Public Function CobroEventoSocial(ByVal codcliente As Long, ByVal codevento As String, ByVal Importe As Decimal, ByVal NUMEROEVENTO As String) As Decimal
        Dim saldo As Decimal
        Dim buscarsaldo As String
        Dim importecadena As String

        ' The table is cleared before the refill so that earlier calls' rows are not walked again.
        dtCobro_EventoSoc.Rows.Clear()

        dtCobro_EventoSoc = dsCobro_Evento(codcliente, codevento, NUMEROEVENTO)

        For a = 0 To dtCobro_EventoSoc.Rows.Count - 1

            buscarsaldo = dtCobro_EventoSoc.Rows(a).Item("SALDO")
            saldo = dtCobro_EventoSoc.Rows(a).Item("SALDO")


            ' A balance covered by the payment is set to 0. For example, a SALDO of 200 against
            ' 350 clears it and carries 150 on.
            If saldo <= Importe Then
                sql = sql & " UPDATE EVENTOSOCIALCOBRO SET SALDO = 0 " &
                            "WHERE CODEVENTO = " & LiteralNumerico(codevento) & "  AND CODCLIENTE = " & codcliente &
                            " AND NUMERO = " & LiteralNumerico(NUMEROEVENTO) &
                            " " & vbCrLf

            Else
                ' Str gives a period-decimal literal for the amount subtracted below.
                importecadena = Str(Importe)
                importecadena.Replace(",", ".")
                If saldo <> 0 Then
                    sql = sql & " UPDATE EVENTOSOCIALCOBRO SET SALDO = SALDO - " & importecadena &
                        " WHERE CODEVENTO = " & LiteralNumerico(codevento) & "  AND CODCLIENTE = " & codcliente &
                        " AND NUMERO = " & LiteralNumerico(NUMEROEVENTO) &
                        "  " & vbCrLf
                End If

            End If


            'CARRY OVER y COMO LE QUEDA EL SALDO ACTUAL
            Importe = Importe - saldo

            ' Stops once the remaining amount is zero or negative.
            If Importe <= 0 Then
                Exit For
            End If


        Next

    End Function


    ''' <summary>
    ''' Loads the event balance rows for one client, event and event number into dtCobro_EventoSoc
    ''' and returns that same table. It uses sql2 rather than sql, so a batch being built in sql is
    ''' left intact.
    ''' </summary>
    Public Function dsCobro_Evento(ByVal codCliente As Long, ByVal codevento As String, ByVal NUMEROEVENTO As String)
        ser.Abrir(sqlc)

        Try
            ' Unlike the order query, this one has no SALDO filter, so settled rows come back too.
            ' CobroEventoSocial then writes SALDO = 0 for them, which changes nothing.
            sql2 = " SELECT CODCLIENTE, CODEVENTO, NUMERO, SALDO, FECHAMOVIMIENTO " &
                        " FROM EVENTOSOCIALCOBRO " &
                        " WHERE CODEVENTO = " & LiteralNumerico(codevento) &
                        " AND CODCLIENTE = " & codCliente &
                        " AND NUMERO = " & LiteralNumerico(NUMEROEVENTO) &
                        "  " & vbCrLf

            cmd.Connection = sqlc
            cmd.CommandText = sql2
            da = New SqlDataAdapter(cmd)
            ' Exceptions are swallowed. On failure the caller gets the table as it was, which is
            ' empty after the caller's Clear.
            da.Fill(dtCobro_EventoSoc)
        Catch ex As Exception

        Finally

        End Try
        ' The returned object is the field itself, so the caller's reference and the field are one
        ' table.
        Return dtCobro_EventoSoc
    End Function

    ''' <summary>
    ''' Loads the open installment rows for one client, order and installment into dtCobro_OrdenCom.
    ''' It builds its query in sql2 so that the batch being built in sql survives.
    ''' </summary>
    Public Function dsCobro_OrdenCompra(ByVal codCliente As Long, ByVal NroOrden As String, ByVal nrocuota As String)
        ser.Abrir(sqlc)

        Try
            ' Only rows with SALDOCUOTA above zero are returned, with it exposed as SALDO. Because
            ' CUOTA is also fixed by the filter, every returned row belongs to that one
            ' installment.
            sql2 = " SELECT " & vbCrLf &
                    " CUOTA, CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTECUOTA, SALDOCUOTA AS SALDO " & vbCrLf &
                    " FROM ORDENUTILIZADADET " & vbCrLf &
                    " WHERE NROORDEN = " & LiteralNumerico(NroOrden) &
                    " AND CODCLIENTE = " & codCliente &
                    " AND SALDOCUOTA > 0 AND CUOTA = " & LiteralNumerico(nrocuota) & " " & vbCrLf &
                    " ORDER BY CUOTA " & vbCrLf

            cmd.Connection = sqlc
            cmd.CommandText = sql2
            da = New SqlDataAdapter(cmd)
            ' Runs on the shared cmd. When called from Insertar, that command is still bound to
            ' the open transaction.
            da.Fill(dtCobro_OrdenCom)
        Catch ex As Exception

        Finally

        End Try
        Return dtCobro_OrdenCom
    End Function

    ''' <summary>
    ''' Produces the text of a plain decimal number for pasting into SQL, or throws if the value is
    ''' not one. For example, 1500.50 gives 1500.50 and -3 gives -3.
    ''' </summary>
    Private Shared Function LiteralNumerico(ByVal valor As Object) As String
        ' Only white space, a sign and a period are allowed. Thousands separators and exponents
        ' make the parse throw, so 1,500 fails while 1500.5 passes.
        Dim estilo As NumberStyles = NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or
                                     NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint
        Return Decimal.Parse(Convert.ToString(valor, CultureInfo.InvariantCulture), estilo,
                             CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The row's CODEVENTO as a SQL number; a DBNull or blank one is written as 0 so that
    ''' LiteralNumerico always receives a number.
    ''' </summary>
    Private Shared Function EventoDeFila(ByVal dtRow As DataRow) As String
        If IsDBNull(dtRow("CODEVENTO")) OrElse dtRow("CODEVENTO").ToString.Trim = "" Then Return "0"
        Return LiteralNumerico(dtRow("CODEVENTO"))
    End Function

End Class
