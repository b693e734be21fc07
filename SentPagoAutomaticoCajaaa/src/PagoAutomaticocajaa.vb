' Records an automatic cash payment run. Insertar walks a table of per-client rows and gives each
' client at most one receipt header, for capital and contribution amounts, and at most one invoice
' header, for interest and insurance. It then writes detail lines, loan installment and balance
' updates, contribution allocations and the new last numbers in DETPC, all through cmd while cmd
' is bound to a single transaction. The Cobro* methods spread a payment over pending balances in
' the order their loader returns them and append UPDATE statements to the shared sql field, which
' the caller empties before the call and reads after it. Their dsCobro_* loaders reuse cmd and
' sqlc and close the connection only when no transaction is live, so they can run in the middle of
' Insertar.
Imports System.data.SqlClient
Public Class PagoAutomaticocajaa
#Region "ATRIBUTOS PRIVADOS"
    ''' <summary>
    ''' Source of the scalar lookups and the configuration reads used by Insertar; its calls run
    ''' outside the cmd transaction, so they see the data as it stood before that call's batches
    ''' ran.
    ''' </summary>
    Private objFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Receives cmd at the end of Insertar, so the audit entry is written through the same command,
    ''' which is still bound to the open transaction.
    ''' </summary>
    Private objAuditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' Opens and closes sqlc for every method here; each method calls Abrir before it uses the
    ''' connection and Cerrar when it is done.
    ''' </summary>
    Private ser As BD.ABD
    ''' <summary>
    ''' One connection shared by every method of the instance; the loaders test myTrans before
    ''' closing it, so they do not cut off a transaction that Insertar still has open.
    ''' </summary>
    Private sqlc As SqlClient.SqlConnection
    ''' <summary>
    ''' One command reused everywhere. Its Connection, Transaction, CommandText and Parameters are
    ''' overwritten by whichever method ran last, so the calls on one instance must not overlap.
    ''' </summary>
    Private cmd As SqlCommand
    ''' <summary>
    ''' Set by Insertar and checked by the dsCobro_* loaders. After a commit or rollback its
    ''' Connection becomes Nothing, which the loaders read as "no live transaction".
    ''' </summary>
    Private myTrans As SqlClient.SqlTransaction
    ''' <summary>
    ''' Shared output buffer. CobroAporte, CobroOrdenDeCompra and CobroEventoSocial append UPDATE
    ''' text to it and never execute it, so the caller resets it and then runs the collected text.
    ''' </summary>
    Private sql As String
    Private sqlAux As String
    ''' <summary>
    ''' Holds the SELECT text built by the dsCobro_* loaders, kept apart from sql so that loading
    ''' does not overwrite the UPDATEs a Cobro* method is collecting.
    ''' </summary>
    Private sql2 As String
    ''' <summary>
    ''' Filled by dsCobro_Aporte and cleared by CobroAporte before each load. Fill appends rows, so
    ''' the clear keeps rows from an earlier client out of the next allocation.
    ''' </summary>
    Private dtCobro_Aporte As New DataTable
    Private dtCodigo, dtCiudad, dtDescripcion, dtZona As DataTable
    Private dr As SqlDataReader
    Private da As SqlClient.SqlDataAdapter
    Private dtContacto As DataTable
    ''' <summary>
    ''' Used the same way as dtCobro_Aporte, for purchase-order installments loaded by
    ''' dsCobro_OrdenCompra.
    ''' </summary>
    Private dtCobro_OrdenCom As New DataTable
    ''' <summary>
    ''' Used the same way as dtCobro_Aporte, for social-event balances loaded by dsCobro_Evento.
    ''' </summary>
    Private dtCobro_EventoSoc As New DataTable
    ''' <summary>
    ''' The Cobro* methods use a as their loop counter. Because a is a field and not a local, that
    ''' counter is part of the instance state.
    ''' </summary>
    Private i, ii, iii, a, j, auxExento As Integer
#End Region

#Region "METODOS PRIVADOS"
#End Region
#Region "METODOS PUBLICOS"

    ''' <summary>
    ''' Builds the helper, command and connection once; every later call reuses these same objects.
    ''' </summary>
    Public Sub New()
        ser = New BD.ABD
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub


    ''' <summary>
    ''' Returns True only after the transaction commits. It returns False when dtDetalle is empty or
    ''' when any error occurs after the transaction starts, and in both cases the work is rolled
    ''' back. Errors before the transaction starts propagate to the caller. Each dtDetalle row needs
    ''' CODCLIENTE and CONCEPTO. Concept 1 rows also need CAPITAL, CAPITAL1, INTERES, SEGURO, CUOTA,
    ''' CUOTA/PLAZO, TIPOPRES and CODPRESTAMO. Concept 2 rows need IMPORTE, OBSERVACION and a
    ''' numeric CODPRESTAMO.
    ''' </summary>
    Public Function Insertar(ByVal codSucursal As Long, ByVal codCaja As Long, ByVal codCajero As Long, _
                                    ByVal ip As String, ByVal nroSucursal As String, ByVal primerNro As Integer, _
                                    ByVal numVenta As String, ByVal fechamovimiento As String, _
                                    ByVal dtDetalle As DataTable, ByVal importeTotal As Integer, _
                                    ByVal desdesocio As String, ByVal hastasocio As String, _
                                    ByVal codUsuario As Long, ByVal fechaproceso As String, _
                                    ByVal codEmpresa As Long, ByVal numrecibo As String) As Boolean

        Dim auxCapital, auxInteres, auxSeguro As String
        ' Reads the company's concept codes for insurance, interest and capital. The string forms
        ' go into PRESTAMOVENTASDETALLE as CODCONCEPTO, and the integer forms below go into
        ' PRESTAMOCAJAINGRESODET.
        auxSeguro = objFuncion.Descripcion_Tabla("ISNULL(CONCEPTOSEGURO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", CStr(codEmpresa), codEmpresa)
        auxInteres = objFuncion.Descripcion_Tabla("ISNULL(CONCEPTOINTERES, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", CStr(codEmpresa), codEmpresa)
        auxCapital = objFuncion.Descripcion_Tabla("ISNULL(CONCEPTOCAPITAL, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", CStr(codEmpresa), codEmpresa)

        Dim auxCodComCobro, auxCodComVenta As Integer
        auxCodComCobro = 1 '1ER. COMPROBANTE: COBROS - RECIBOS
        auxCodComVenta = 6 '2DO. COMPROBANTE: VENTAS - FACTURAS
        Dim auxConceptoSeguro, auxConceptoInteres, auxConceptoCapital As Integer
        ' These implicit string-to-Integer conversions run before the Try, so a configuration
        ' value that is not numeric raises straight to the caller, before any connection or
        ' transaction is opened.
        auxConceptoSeguro = auxSeguro
        auxConceptoInteres = auxInteres
        auxConceptoCapital = auxCapital

        ' Takes the highest series configured for receipts on this terminal, company and branch.
        ' Only the receipt headers store it through @PSERIE; the invoice inserts have no
        ' SERIECOMPROBANTE column.
        Dim auxSerieCobro As String = objFuncion.ExecuteScalar( _
                "SELECT ISNULL(MAX(SERIECOMPROBANTE), '') " & _
                "FROM DETPC " & _
                "WHERE IP = '" & Replace(ip, "'", "''") & "' AND CODEMPRESA = " & codEmpresa & " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & auxCodComCobro)
        auxSerieCobro = Trim(auxSerieCobro)
        ' A blank series stops the run before the connection is opened, so nothing needs to be
        ' rolled back.
        If auxSerieCobro = "" Then
            Throw New Exception("No se configuró la SERIECOMPROBANTE para el RECIBO en DETPC.")
        End If

        ser.Abrir(sqlc)
        ' The savepoint name given here must match the one passed to every Rollback call below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPagoAutomaticoCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        ' These parameters are bound once and stay on cmd for every batch in the run; only
        ' @PNUMVENTA is reassigned, once per header, before that header's batch executes.
        cmd.Parameters.Clear()
        cmd.Parameters.Add(New SqlParameter("@PIP", ip & ""))
        cmd.Parameters.Add(New SqlParameter("@PFECHAMOVIMIENTO", fechamovimiento & ""))
        cmd.Parameters.Add(New SqlParameter("@PFECHAPROCESO", fechaproceso & ""))
        cmd.Parameters.Add(New SqlParameter("@PSERIE", auxSerieCobro))
        cmd.Parameters.Add(New SqlParameter("@PNUMVENTA", ""))

        Try
            ' Rolls back the transaction it has just opened; the Finally block below still clears
            ' the parameters and closes the connection.
            If dtDetalle.Rows.Count = 0 Then
                MsgBox("No existen datos para procesar.", MsgBoxStyle.Exclamation)
                myTrans.Rollback("InsertarPagoAutomaticoCaja")
                Return False
            End If

            Dim auxCodNum As Integer
            Dim auxNum As Integer
            Dim auxNroIngreso As Integer
            Dim auxNroVenta As Integer

            Dim auxSql As String = ""
            Dim auxCodClienteAux As String = ""
            Dim auxCodClienteCab As String
            Dim auxCodClienteI As Integer

            Dim listaClientes As New ArrayList
            Dim ht As New Hashtable
            Dim ht2 As New Hashtable
            Dim ht3 As New Hashtable
            Dim ht4 As New Hashtable

            Dim ultNumCobro As Integer = 0
            Dim ultNumVenta As Integer = 0

            Dim fila, filaCliente, filaDetalle As Integer

            'Recibo
            Dim insertarImporteR As Decimal
            Dim auxNroRecibo As Integer
            Dim auxNumIngreso, auxNumIngresoComp As String

            'Factura
            Dim HtenerImporteF As Decimal
            Dim auxNroFactura As Integer
            Dim auxNumFactura, auxNumFacturaComp As String

            Dim auxCodConcepto As Integer

            'Detalle
            Dim auxCodDetalleIngresoR As Integer
            Dim auxCaProCaId, auxCaVeId, auxCaProCaIdF, auxCaVeIdF As Integer
            Dim auxConceptoR, auxCodPresReci As Integer
            Dim auxCoutaImporte As Decimal
            Dim auxImporteR As Integer
            Dim auxCuota, auxInteres1, auxSeguro1, auxCapital1, auxCapital2 As Integer
            Dim auxTipoRangoNumR As String
            Dim auxTipoPres As String
            Dim auxNroPres As Integer
            Dim auxSaldoAmortiR, auxSaldoR As Integer


            ' Next free cash-entry code and sale code. They are read once and then increased
            ' locally, one step per header written, and never read again during the run.
            auxCodNum = objFuncion.ExecuteScalar( _
                        "SELECT ISNULL(MAX(CODINGRESO), 0) + 1 " & _
                        "FROM PRESTAMOCAJAINGRESOCAB")

            auxNum = objFuncion.ExecuteScalar( _
                        "SELECT ISNULL(MAX(CODVENTA), 0) + 1 " & _
                        "FROM PRESTAMOVENTAS")

            ' Starting sequence values for the invoice and receipt composite numbers. A value that
            ' is not numeric throws inside the Try and rolls the run back.
            auxNroVenta = CInt(numVenta)

            auxNroIngreso = CInt(numrecibo)


            ' First pass: builds the headers, one receipt and one invoice at most per client, and
            ' records their keys in the hashtables for the detail pass below.
            For fila = 0 To CInt(dtDetalle.Rows.Count) - 1
                auxCodClienteCab = dtDetalle.Rows(fila)("CODCLIENTE").ToString
                ' Implicit conversion of the client code to Integer; a non-numeric CODCLIENTE
                ' throws and rolls the whole run back.
                auxCodClienteI = auxCodClienteCab


                ' listaClientes makes the header work run only the first time a client appears, so
                ' the hashtable Adds below never meet a duplicate key.
                If Not listaClientes.Contains(auxCodClienteCab) Then
                    'EMPIEZA AQUI CAB RECIBO CAB FACTURA
                    'cabecera

                    listaClientes.Add(auxCodClienteCab)

                    insertarImporteR = 0
                    HtenerImporteF = 0

                    auxNroRecibo = 0
                    auxNroFactura = 0

                    'ACA BUSCA SI TIENE RECIBO Y FACTURA CUANDO ENCUENTRA INSERTA RECIBO/FACTURA
                    'para cada recibo y factura de cada cleinte
                    For filaCliente = 0 To dtDetalle.Rows.Count - 1
                        'ESTO ES PARA QUE SOLO TOME LOS CLIENTES DE AHORA, PARA EL SIGUIENT XFOR MAS ABAJO
                        If (dtDetalle.Rows(filaCliente)("CODCLIENTE").ToString = auxCodClienteCab) Then

                            ' Rows whose concept is neither 1 nor 2 add to neither total, and the
                            ' detail pass below writes nothing for them.
                            auxCodConcepto = CInt(dtDetalle.Rows(filaCliente)("CONCEPTO"))
                            ' Keeps the first non-blank NRORECIBO among the client's rows; later
                            ' rows cannot replace it because auxNroRecibo is no longer 0.
                            ' NROFACTURA below is handled the same way.
                            If Not IsDBNull(dtDetalle.Rows(filaCliente)("NRORECIBO")) Then
                                If dtDetalle.Rows(filaCliente)("NRORECIBO").ToString.Trim <> "" Then
                                    If auxNroRecibo = 0 Then
                                        auxNroRecibo = CInt(dtDetalle.Rows(filaCliente)("NRORECIBO"))
                                    End If
                                End If
                            End If
                            If Not IsDBNull(dtDetalle.Rows(filaCliente)("NROFACTURA")) Then
                                If dtDetalle.Rows(filaCliente)("NROFACTURA").ToString.Trim <> "" Then
                                    If auxNroFactura = 0 Then
                                        auxNroFactura = CInt(dtDetalle.Rows(filaCliente)("NROFACTURA"))
                                    End If
                                End If
                            End If

                            ' Example: a client with one concept 2 row of IMPORTE 100 and one
                            ' concept 1 row with CAPITAL 500, INTERES 80 and SEGURO 20 gets a
                            ' receipt total of 600 and an invoice total of 100.
                            If auxCodConcepto = 2 Then 'APORTE O ORDEN DE COMPRA, VA EN EL RECIBO SIN DIFERENCIAR
                                insertarImporteR = insertarImporteR + CDec(dtDetalle.Rows(filaCliente)("IMPORTE"))
                            ElseIf auxCodConcepto = 1 Then
                                'ACA AL SUMAR IMPORTE DEL RECIBO Y DE LA FACTURA SEPARADO
                                insertarImporteR = insertarImporteR + CDec(dtDetalle.Rows(filaCliente)("CAPITAL"))
                                HtenerImporteF = HtenerImporteF + CDec(dtDetalle.Rows(filaCliente)("INTERES")) + CDec(dtDetalle.Rows(filaCliente)("SEGURO"))
                            End If

                        End If
                    Next

                    ' A receipt header exists only when the capital plus contribution total is
                    ' positive. Concept 1 rows later demand this header, so a client whose CAPITAL
                    ' amounts sum to zero stops the run there.
                    If insertarImporteR > 0 Then

                        If auxNroRecibo = 0 Then
                            Throw New Exception("No se encontró NRORECIBO para el socio " & auxCodClienteCab)
                        End If

                        ' Builds the composite number from its parts. For example, a sucursal
                        ' number "001", an ip "02" and auxNroIngreso 45 give "00102" followed by
                        ' "0000045". NUMINGRESO, however, takes the row's NRORECIBO.
                        auxNumIngreso = auxNroIngreso.ToString.PadLeft(7, "0"c)
                        auxNumIngresoComp = nroSucursal & ip & auxNumIngreso

                        auxSql = ""

                        ' Each header goes in its own batch, so @NROOPE can be declared again for
                        ' every header without a duplicate-declaration error.
                        auxSql = auxSql & " DECLARE @NROOPE AS NUMERIC(25) " & vbCrLf
                        auxSql = auxSql & " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf
                        auxSql = auxSql & " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf
                        auxSql = auxSql & "                                    FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf
                        auxSql = auxSql & "                                    CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, " & vbCrLf
                        auxSql = auxSql & "                                    CODASOCIACION, CODSOCIO, NROOPE,SERIECOMPROBANTE) " & vbCrLf
                        ' FECHAINGRESO and FECHAPROCESO are both filled from @PFECHAMOVIMIENTO.
                        ' The fechaproceso argument reaches only FECHAVENTA in the sale header.
                        auxSql = auxSql & " VALUES(" & _
                                auxCodNum & ", " & _
                                auxCodComCobro & ", " & _
                                auxNroRecibo & ", " & _
                                auxCodClienteI & ", " & _
                                codSucursal & ", " & vbCrLf
                        auxSql = auxSql & "        @PFECHAMOVIMIENTO, @PFECHAMOVIMIENTO, 1, " & vbCrLf
                        ' Decimal.ToString follows the current culture; replacing "," with "."
                        ' keeps a culture that writes 1234,5 from splitting the value into two SQL
                        ' values.
                        auxSql = auxSql & "        1, 1, " & insertarImporteR.ToString.Replace(",", ".") & ", 0, " & vbCrLf
                        auxSql = auxSql & "        " & codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf
                        auxSql = auxSql & "        NULL, NULL, @NROOPE, @PSERIE) " & vbCrLf

                        ' The sale header mirrors the receipt and links back to it through
                        ' CODINGRESO = auxCodNum. The whole amount goes to TOTALEXENTA, with
                        ' gravada and IVA set to 0.
                        auxSql = auxSql & " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf
                        auxSql = auxSql & "                            CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf
                        auxSql = auxSql & "                            TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf
                        auxSql = auxSql & "                            MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO, SERIECOMPROBANTE) " & vbCrLf
                        auxSql = auxSql & " VALUES(" & _
                                  auxNum & ", 1, " & auxCodComCobro & ", " & auxCodClienteI & ", " & vbCrLf
                        auxSql = auxSql & "        " & codSucursal & ", " & codUsuario & ", " & codEmpresa & ", @PNUMVENTA, @PFECHAPROCESO, 0, " & vbCrLf
                        auxSql = auxSql & "        " & insertarImporteR.ToString.Replace(",", ".") & ", 0, 0, 0, 1, 1, " & vbCrLf
                        auxSql = auxSql & "        0, GETDATE(), 0, 2, '', " & auxCodNum & ", @PSERIE) " & vbCrLf

                        ' Records a single payment-form line for the full receipt amount.
                        auxSql = auxSql & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO) " & vbCrLf
                        auxSql = auxSql & " VALUES(" & auxCodNum & ", 1, 1, 1, 1, 1, " & insertarImporteR.ToString.Replace(",", ".") & ", GETDATE(), 0) " & vbCrLf

                        ' Sets this header's composite number into the still-bound parameter just
                        ' before the batch runs.
                        cmd.Parameters("@PNUMVENTA").Value = auxNumIngresoComp
                        cmd.CommandText = auxSql
                        cmd.ExecuteNonQuery()

                        ' ht and ht2 map the client code string to the receipt's cash-entry and
                        ' sale codes; the detail pass uses these maps to attach lines to the right
                        ' headers.
                        ht.Add(auxCodClienteCab, auxCodNum)
                        ht2.Add(auxCodClienteCab, auxNum)

                        ' Tracks the highest receipt number used in this run, which is later
                        ' written to DETPC as ULTIMO.
                        If auxNroRecibo > ultNumCobro Then
                            ultNumCobro = auxNroRecibo
                        End If

                        ' The receipt and invoice draw from the same two counters. Client A's
                        ' receipt gets code N and A's invoice N+1, then client B's receipt gets
                        ' N+2, and so on.
                        auxCodNum = auxCodNum + 1
                        auxNum = auxNum + 1
                        auxNroIngreso = auxNroIngreso + 1
                    End If

                    '*************FACTURA

                    If HtenerImporteF > 0 Then

                        ' An invoice total needs an NROFACTURA on at least one of the client's
                        ' rows; otherwise the exception rolls back every header already written in
                        ' this run.
                        If auxNroFactura = 0 Then
                            Throw New Exception("No se encontró NROFACTURA para el socio " & auxCodClienteCab)
                        End If

                        auxNumFactura = auxNroVenta.ToString.PadLeft(7, "0"c)
                        auxNumFacturaComp = nroSucursal & ip & auxNumFactura

                        auxSql = ""

                        auxSql = auxSql & " DECLARE @NROOPE AS NUMERIC(25) " & vbCrLf
                        auxSql = auxSql & " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf
                        ' Same shape as the receipt header but with voucher type 6 and without the
                        ' series column.
                        auxSql = auxSql & " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf
                        auxSql = auxSql & "                                    FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf
                        auxSql = auxSql & "                                    CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, " & vbCrLf
                        auxSql = auxSql & "                                    CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf
                        auxSql = auxSql & " VALUES(" & _
                                auxCodNum & ", " & auxCodComVenta & ", " & auxNroFactura & ", " & auxCodClienteI & ", " & _
                                codSucursal & ", " & vbCrLf
                        auxSql = auxSql & "        @PFECHAMOVIMIENTO, @PFECHAMOVIMIENTO, 1, " & vbCrLf
                        auxSql = auxSql & "        1, 1, " & HtenerImporteF.ToString.Replace(",", ".") & ", 0, " & vbCrLf
                        auxSql = auxSql & "        " & codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf
                        auxSql = auxSql & "        NULL, NULL, @NROOPE) " & vbCrLf

                        ' The invoice's sale header stores interest plus insurance as an exempt
                        ' total and links to the invoice cash entry through CODINGRESO.
                        auxSql = auxSql & " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf
                        auxSql = auxSql & "                            CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf
                        auxSql = auxSql & "                            TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf
                        auxSql = auxSql & "                            MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf
                        auxSql = auxSql & " VALUES(" & _
                                  auxNum & ", 1, " & auxCodComVenta & ", " & auxCodClienteI & ", " & vbCrLf
                        auxSql = auxSql & "        " & codSucursal & ", " & codUsuario & ", " & codEmpresa & ", @PNUMVENTA, @PFECHAPROCESO, 0, " & vbCrLf
                        auxSql = auxSql & "        " & HtenerImporteF.ToString.Replace(",", ".") & ", 0, 0, 0, 1, 1, " & vbCrLf
                        auxSql = auxSql & "        0, GETDATE(), 0, 2, '', " & auxCodNum & ") " & vbCrLf

                        auxSql = auxSql & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO) " & vbCrLf
                        auxSql = auxSql & " VALUES(" & auxCodNum & ", 1, 1, 1, 1, 1, " & HtenerImporteF.ToString.Replace(",", ".") & ", GETDATE(), 0) " & vbCrLf

                        cmd.Parameters("@PNUMVENTA").Value = auxNumFacturaComp
                        cmd.CommandText = auxSql
                        cmd.ExecuteNonQuery()

                        ' ht3 and ht4 map the client code to the invoice's cash-entry and sale
                        ' codes for the detail pass.
                        ht3.Add(auxCodClienteCab, auxCodNum)
                        ht4.Add(auxCodClienteCab, auxNum)


                        If auxNroFactura > ultNumVenta Then
                            ultNumVenta = auxNroFactura
                        End If

                        auxCodNum = auxCodNum + 1
                        auxNum = auxNum + 1
                        auxNroVenta = auxNroVenta + 1

                    End If

                    'HASTA ACA CAB RECIBO CAB FACTURA
                End If

            Next

            'ACTUALIZAR ULTIMOS DE DETPC
            If ultNumCobro > 0 Then ' Actualizamos detpc si hubo recibo
                ' Runs only when at least one receipt was issued. It stores the highest NRORECIBO
                ' seen, whatever the order of the rows, and matches the terminal through the
                ' still-bound @PIP.
                auxSql = ""

                auxSql = auxSql & " UPDATE DETPC " & vbCrLf
                auxSql = auxSql & " SET ULTIMO = " & ultNumCobro & " " & vbCrLf
                auxSql = auxSql & " WHERE IP = @PIP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf
                auxSql = auxSql & " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & auxCodComCobro & " "

                cmd.CommandText = auxSql
                cmd.ExecuteNonQuery()
            End If

            If ultNumVenta > 0 Then ' Actualizamos detpc si hubo factura
                ' Runs only when at least one invoice was issued and stores the highest NROFACTURA
                ' seen, for voucher type 6.
                auxSql = ""

                auxSql = auxSql & " UPDATE DETPC " & vbCrLf
                auxSql = auxSql & " SET ULTIMO = " & ultNumVenta & " " & vbCrLf
                auxSql = auxSql & " WHERE IP = @PIP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf
                auxSql = auxSql & " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & auxCodComVenta & " "

                cmd.CommandText = auxSql
                cmd.ExecuteNonQuery()
            End If


            'detalle recibo y detalle factura
            auxCodDetalleIngresoR = 0

            ' Second pass: visits every row, including repeated clients, and writes that row's
            ' detail lines and balance updates as one batch per row.
            For filaDetalle = 0 To dtDetalle.Rows.Count - 1
                auxCodClienteAux = dtDetalle.Rows(filaDetalle)("CODCLIENTE").ToString

                ' Reset for every row so that a client without a header keeps 0 here, which the
                ' checks below turn into an exception.
                auxCaProCaId = 0
                auxCaVeId = 0

                auxCaProCaIdF = 0
                auxCaVeIdF = 0

                If ht.ContainsKey(auxCodClienteAux) Then
                    auxCaProCaId = ht.Item(auxCodClienteAux)
                    auxCaVeId = ht2.Item(auxCodClienteAux)
                End If

                If ht3.ContainsKey(auxCodClienteAux) Then
                    auxCaProCaIdF = ht3.Item(auxCodClienteAux)
                    auxCaVeIdF = ht4.Item(auxCodClienteAux)
                End If

                auxConceptoR = CInt(dtDetalle.Rows(filaDetalle)("CONCEPTO"))
                ' CInt runs for every row, so CODPRESTAMO must hold a convertible value even on
                ' contribution rows, where the value is then unused.
                auxCodPresReci = CInt(dtDetalle.Rows(filaDetalle)("CODPRESTAMO"))
                auxSql = ""

                'SOLO SE INSERTA EL APORTE EN EL RECIBO
                If auxConceptoR = 2 Then
                    If auxCaProCaId = 0 Or auxCaVeId = 0 Then
                        Throw New Exception("No se encontró cabecera de RECIBO para el socio " & auxCodClienteAux)
                    End If

                    auxCoutaImporte = CDec(dtDetalle.Rows(filaDetalle)("IMPORTE"))
                    ' Convert.ToInt32 rounds halves to the even number, so 150.5 gives 150 and
                    ' 151.5 gives 152. An amount under 0.5 gives 0 and skips the sale detail line
                    ' below.
                    auxImporteR = System.Convert.ToInt32(auxCoutaImporte)

                    ' The counter runs across the whole run and is never reset per header, so
                    ' CODINGRESODET values stay unique among all the lines this call writes.
                    auxCodDetalleIngresoR = auxCodDetalleIngresoR + 1
                    auxSql = auxSql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf
                    auxSql = auxSql & "                                    IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA) " & vbCrLf
                    auxSql = auxSql & " VALUES (" & _
                            auxCodDetalleIngresoR & ", " & _
                            auxCaProCaId & ", " & _
                            auxConceptoR & ", 0, " & vbCrLf
                    auxSql = auxSql & "         " & auxCoutaImporte.ToString.Replace(",", ".") & ", '" & _
                            dtDetalle.Rows(filaDetalle)("OBSERVACION").ToString.Replace("'", "''") & _
                            "', 0, GETDATE(), 0) " & vbCrLf

                    'Add Cuenta Corriente
                    ' CobroAporte writes its UPDATEs into sql; they go into this batch.
                    sql = ""
                    ' CobroAporte loads through dsCobro_Aporte on the same cmd, which still
                    ' carries the transaction and the bound parameters; cmd.CommandText is
                    ' overwritten below before this row's batch runs.
                    CobroAporte(CLng(auxCodClienteAux), auxCoutaImporte, fechamovimiento)
                    auxSql = auxSql & sql

                    ' Adds the full decimal contribution to the client's running total,
                    ' independent of how CobroAporte spread it across months.
                    auxSql = auxSql & " UPDATE PRESTAMOCLIENTE " & vbCrLf
                    auxSql = auxSql & " SET TOTALAPORTE = TOTALAPORTE + " & auxCoutaImporte.ToString.Replace(",", ".") & " " & vbCrLf
                    auxSql = auxSql & " WHERE CODCLIENTE = " & CLng(auxCodClienteAux) & " " & vbCrLf

                    If auxImporteR > 0 Then
                        auxSql = auxSql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL APORTE - RECIBO ***********/ " & vbCrLf
                        auxSql = auxSql & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf
                        auxSql = auxSql & "                                   PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf
                        ' LINEA and LINEA2 both take MAX(LINEA) + 1 within this sale. Because the
                        ' statements of one batch run in order, a second contribution row for the
                        ' same client gets the next number.
                        auxSql = auxSql & " VALUES(2, " & auxCaVeId & ", 1, " & auxImporteR & ", " & vbCrLf
                        auxSql = auxSql & "        " & auxImporteR & ", 0, 0, 0, " & vbCrLf
                        auxSql = auxSql & "        (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & auxCaVeId & "), " & vbCrLf
                        auxSql = auxSql & "        '" & dtDetalle.Rows(filaDetalle)("OBSERVACION").ToString.Replace("'", "''") & "', " & vbCrLf
                        auxSql = auxSql & "        (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & auxCaVeId & ")) " & vbCrLf

                    End If


                    cmd.CommandText = auxSql
                    cmd.ExecuteNonQuery()
                End If


                If auxConceptoR = 1 Then
                    If auxCaProCaId = 0 Or auxCaVeId = 0 Then
                        Throw New Exception("No se encontró cabecera de RECIBO para el socio " & auxCodClienteAux)
                    End If


                    ' CInt rounds decimals to the nearest integer, with halves going to even, so
                    ' every installment amount written from here on is a whole number.
                    auxCuota = CInt(dtDetalle.Rows(filaDetalle)("CUOTA"))
                    auxInteres1 = CInt(dtDetalle.Rows(filaDetalle)("INTERES"))
                    auxSeguro1 = CInt(dtDetalle.Rows(filaDetalle)("SEGURO"))
                    auxCapital1 = CInt(dtDetalle.Rows(filaDetalle)("CAPITAL1"))

                    auxCapital2 = CInt(dtDetalle.Rows(filaDetalle)("CAPITAL"))
                    auxTipoRangoNumR = dtDetalle.Rows(filaDetalle)("CUOTA/PLAZO").ToString
                    auxTipoPres = dtDetalle.Rows(filaDetalle)("TIPOPRES").ToString

                    ' Replaces the type code with its description; the comparisons with "NORMAL"
                    ' below depend on this description text.
                    auxTipoPres = objFuncion.ExecuteScalar( _
                      "SELECT DESTIPOPRESTAMO FROM TIPOPRESTAMO WHERE CODTIPOPRESTAMO =  " & CLng(auxTipoPres) & " ")

                    auxNroPres = objFuncion.ExecuteScalar( _
                        "SELECT NUMPRESTAMO FROM PRESTAMOCABECERA WHERE CODPRESTAMO =  " & auxCodPresReci & " ")

                    ' Both reads run before this row's batch zeroes earlier installments, so they
                    ' capture the balance of an earlier installment still above 20 as it was
                    ' before this payment.
                    auxSaldoAmortiR = objFuncion.ExecuteScalar( _
                        "SELECT ISNULL(NUMCUOTA, 0) FROM PRESTAMODETALLE WHERE CODPRESTAMO = " & auxCodPresReci & " AND NUMCUOTA < " & auxCuota & " AND SALDOAMORTI > 20 ")

                    auxSaldoR = objFuncion.ExecuteScalar( _
                        "SELECT ISNULL(SALDOAMORTI, 0) FROM PRESTAMODETALLE WHERE CODPRESTAMO = " & auxCodPresReci & " AND NUMCUOTA < " & auxCuota & " AND SALDOAMORTI > 20 ")


                    ' The condition tests CAPITAL1, while the amount written to the detail line is
                    ' the CAPITAL column.
                    If auxCapital1 > 0 Then

                        auxCodDetalleIngresoR = auxCodDetalleIngresoR + 1
                        auxSql = auxSql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf
                        auxSql = auxSql & "                                    IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA) " & vbCrLf
                        auxSql = auxSql & " VALUES (" & _
                                auxCodDetalleIngresoR & ", " & _
                                auxCaProCaId & ", " & _
                                auxConceptoCapital & ", " & _
                                auxCodPresReci & ", " & vbCrLf
                        auxSql = auxSql & "         " & auxCapital2 & ", '" & dtDetalle.Rows(filaDetalle)("OBSERVACION").ToString.Replace("'", "''") & " CAPITAL', 0, GETDATE(), " & _
                                            auxCuota & ") " & vbCrLf

                    End If

                    If auxInteres1 > 0 Then

                        ' Interest and insurance lines attach to the invoice header, so that
                        ' header must exist once either amount is positive.
                        If auxCaProCaIdF = 0 Or auxCaVeIdF = 0 Then
                            Throw New Exception("No se encontró cabecera de FACTURA para el socio " & auxCodClienteAux)
                        End If

                        auxCodDetalleIngresoR = auxCodDetalleIngresoR + 1
                        auxSql = auxSql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf
                        auxSql = auxSql & "                                    IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA) " & vbCrLf
                        auxSql = auxSql & " VALUES (" & _
                                auxCodDetalleIngresoR & ", " & _
                                auxCaProCaIdF & ", " & _
                                auxConceptoInteres & ", " & _
                                auxCodPresReci & ", " & vbCrLf
                        auxSql = auxSql & "         " & auxInteres1 & ", '" & dtDetalle.Rows(filaDetalle)("OBSERVACION").ToString.Replace("'", "''") & " INTERES', 0, GETDATE(), " & _
                                            auxCuota & ") " & vbCrLf

                    End If

                    If auxSeguro1 > 0 Then

                        If auxCaProCaIdF = 0 Or auxCaVeIdF = 0 Then
                            Throw New Exception("No se encontró cabecera de FACTURA para el socio " & auxCodClienteAux)
                        End If

                        auxCodDetalleIngresoR = auxCodDetalleIngresoR + 1
                        auxSql = auxSql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf
                        auxSql = auxSql & "                                    IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA) " & vbCrLf
                        auxSql = auxSql & " VALUES (" & _
                                auxCodDetalleIngresoR & ", " & _
                                auxCaProCaIdF & ", " & _
                                auxConceptoSeguro & ", " & _
                                auxCodPresReci & ", " & vbCrLf
                        auxSql = auxSql & "         " & auxSeguro1 & ", '" & dtDetalle.Rows(filaDetalle)("OBSERVACION").ToString.Replace("'", "''") & " SEGURO', 0, GETDATE(), " & _
                                            auxCuota & ") " & vbCrLf

                    End If

                    'REPROGRAMADO 05/05/2016
                    auxSql = auxSql & " UPDATE PRESTAMODETALLE " & vbCrLf
                    ' The first UPDATE rewrites the installment's amounts from this row, and the
                    ' second then subtracts the payment. With CAPITAL1 500, SEGURO 20 and INTERES
                    ' 80, CUOTA becomes 600, SALDOCUOTA goes from 600 to 0, SALDOINTERES from 80
                    ' to 0, and SALDOAMORTI drops by 500. Swapping the two UPDATEs would subtract
                    ' from the old saldos instead.
                    auxSql = auxSql & " SET SALDOSEGURO = " & auxSeguro1 & ", SEGURO = " & auxSeguro1 & ", SALDOINTERES = " & auxInteres1 & ", " & vbCrLf
                    auxSql = auxSql & " INTERES = " & auxInteres1 & ", SALDOCUOTA = " & auxCapital1 & " + " & auxSeguro1 & " + " & auxInteres1 & ", " & vbCrLf
                    auxSql = auxSql & " CUOTA = " & auxCapital1 & " + " & auxSeguro1 & " + " & auxInteres1 & " " & vbCrLf
                    auxSql = auxSql & " WHERE CODPRESTAMO = " & auxCodPresReci & " AND NUMCUOTA = " & auxCuota & " AND ELIMINADO = 0 " & vbCrLf

                    auxSql = auxSql & " UPDATE PRESTAMODETALLE " & vbCrLf
                    auxSql = auxSql & " SET SALDOAMORTI = SALDOAMORTI - " & auxCapital1 & ", " & vbCrLf
                    auxSql = auxSql & " SALDOCUOTA = SALDOCUOTA - (" & auxCapital1 & " + " & auxSeguro1 & " + " & auxInteres1 & "), " & vbCrLf
                    auxSql = auxSql & " SALDOINTERES = SALDOINTERES - " & auxInteres1 & ", SALDOSEGURO = SALDOSEGURO - " & auxSeguro1 & " " & vbCrLf
                    auxSql = auxSql & " WHERE CODPRESTAMO = " & auxCodPresReci & " AND NUMCUOTA = " & auxCuota & " AND ELIMINADO = 0 " & vbCrLf

                    'actualiza las cuotas anteriores a los saldo amorti a cero
                    auxSql = auxSql & " UPDATE PRESTAMODETALLE " & vbCrLf
                    ' Closes every earlier installment of the loan that still has amortization
                    ' left, which is why the earlier balance was read beforehand for the extra
                    ' collection row below.
                    auxSql = auxSql & " SET SALDOAMORTI = 0, SALDOCUOTA = 0 " & vbCrLf
                    auxSql = auxSql & " WHERE CODPRESTAMO = " & auxCodPresReci & " " & vbCrLf
                    auxSql = auxSql & " AND NUMCUOTA < " & auxCuota & " " & vbCrLf
                    auxSql = auxSql & " AND ELIMINADO = 0 AND SALDOAMORTI > 0 " & vbCrLf


                    auxSql = auxSql & " UPDATE PRESTAMOCABECERA " & vbCrLf
                    ' Capital falls by the installment's CAPITAL1, while the loan-level interest
                    ' and insurance balances are set to 0 outright rather than reduced.
                    auxSql = auxSql & " SET SALDOCAPITAL = SALDOCAPITAL - " & auxCapital1 & ", ULTIMOPAGO = GETDATE(), " & vbCrLf
                    auxSql = auxSql & " SALDOINTERES = 0, " & vbCrLf
                    auxSql = auxSql & " SALDOSEGURO = 0 " & vbCrLf
                    auxSql = auxSql & " WHERE CODPRESTAMO = " & auxCodPresReci & " AND ELIMINADO = 0 " & vbCrLf

                    auxSql = auxSql & " DECLARE @CODCOBRO NUMERIC(9) " & vbCrLf
                    ' The collection row links to the receipt's cash entry, including its interest
                    ' and insurance. CODCOBRO is MAX + 1 computed inside the batch, and one
                    ' DECLARE per batch keeps the declaration legal.
                    auxSql = auxSql & " SET @CODCOBRO = (SELECT ISNULL(MAX(CODCOBRO), 0)+ 1 FROM PRESTAMOCOBRO) " & vbCrLf
                    auxSql = auxSql & " INSERT INTO PRESTAMOCOBRO(CODCOBRO, CODINGRESO, CODPRESTAMO, NUMCUOTA, " & vbCrLf
                    auxSql = auxSql & "                           AMORTIZACION, INTERES, CUOTA, " & vbCrLf
                    auxSql = auxSql & "                           MORA, DESCUENTO, SEGURO, CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA, PUNITORIO) " & vbCrLf
                    auxSql = auxSql & " VALUES(@CODCOBRO, " & auxCaProCaId & ", " & auxCodPresReci & ", " & auxCuota & ", " & vbCrLf
                    auxSql = auxSql & "        " & auxCapital1 & ", " & auxInteres1 & ", " & auxCapital1 & " + " & auxSeguro1 & " + " & auxInteres1 & ", " & vbCrLf
                    auxSql = auxSql & "        0, 0, " & auxSeguro1 & ", " & codUsuario & ", " & codEmpresa & ", 0, GETDATE(), 0) " & vbCrLf

                    ' When the earlier lookup found an installment still open, a second collection
                    ' row records that installment and its captured balance, with a separate
                    ' variable because @CODCOBRO is already declared in this batch.
                    If auxSaldoAmortiR > 0 Then
                        auxSql = auxSql & " DECLARE @CODCOBRO1 NUMERIC(9) " & vbCrLf
                        auxSql = auxSql & " SET @CODCOBRO1 = (SELECT ISNULL(MAX(CODCOBRO), 0)+ 1 FROM PRESTAMOCOBRO) " & vbCrLf
                        auxSql = auxSql & " INSERT INTO PRESTAMOCOBRO(CODCOBRO, CODINGRESO, CODPRESTAMO, NUMCUOTA, " & vbCrLf
                        auxSql = auxSql & "                           AMORTIZACION, INTERES, CUOTA, " & vbCrLf
                        auxSql = auxSql & "                           MORA, DESCUENTO, SEGURO, CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA, PUNITORIO) " & vbCrLf
                        auxSql = auxSql & " VALUES(@CODCOBRO1, " & auxCaProCaId & ", " & auxCodPresReci & ", " & auxSaldoAmortiR & ", " & vbCrLf
                        auxSql = auxSql & "        " & auxSaldoR & ", 0, " & auxSaldoR & " + " & auxSeguro1 & " + " & auxInteres1 & ", " & vbCrLf
                        auxSql = auxSql & "        0, 0, 0, " & codUsuario & ", " & codEmpresa & ", 0, GETDATE(), 0) " & vbCrLf
                    End If

                    If auxCapital1 > 0 Then

                        auxSql = auxSql & "/*********** CAPITAL - RECIBO ***********/ " & vbCrLf
                        auxSql = auxSql & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf
                        auxSql = auxSql & "                                   PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf
                        ' Capital goes to the receipt sale. LINEA is 1 for loans whose type
                        ' description is "NORMAL" and 2 for any other type; LINEA2 counts the
                        ' lines within that concept and LINEA.
                        auxSql = auxSql & " VALUES(" & auxCapital & ", " & auxCaVeId & ", 1, " & auxCapital2 & ", " & vbCrLf
                        auxSql = auxSql & "        " & auxCapital2 & ", 0, 0, 0, " & IIf(auxTipoPres = "NORMAL", "1", "2") & ", " & vbCrLf
                        auxSql = auxSql & "        '" & Now.Year & " " & auxNroPres & " Cuota " & Replace(auxTipoRangoNumR, "'", "''") & " " & Replace(auxTipoPres, "'", "''") & "', " & vbCrLf
                        auxSql = auxSql & "        (SELECT ISNULL(MAX(LINEA2), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & auxCaVeId & " AND CODCONCEPTO = " & auxCapital & "         AND LINEA = " & IIf(auxTipoPres = "NORMAL", "1", "2") & ")) " & vbCrLf
                    End If
                    If auxInteres1 > 0 Then

                        ' Checks only the sale half of the invoice header here, since the cash
                        ' half was already checked when the INTERES detail line was built.
                        If auxCaVeIdF = 0 Then
                            Throw New Exception("No se encontró cabecera de FACTURA para el socio " & auxCodClienteAux)
                        End If

                        auxSql = auxSql & "/*********** INTERES - FACTURA ***********/ " & vbCrLf
                        auxSql = auxSql & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf
                        auxSql = auxSql & "                                   PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf
                        auxSql = auxSql & " VALUES(" & auxInteres & ", " & auxCaVeIdF & ", 1, " & auxInteres1 & ", " & vbCrLf
                        ' The net price takes out a tenth of the amount, with IVA written as 10.
                        ' For example, interest of 1100 gives a net of 1100 - 110 = 990. LINEA is
                        ' 3 for "NORMAL" loans and 4 otherwise.
                        auxSql = auxSql & "        " & (auxInteres1 - Math.Round(auxInteres1 / 10D, 2)).ToString.Replace(",", ".") & ", 10, 0, 0, " & IIf(auxTipoPres = "NORMAL", "3", "4") & ", " & vbCrLf
                        auxSql = auxSql & "        '" & auxNroPres & " Cuota " & Replace(auxTipoRangoNumR, "'", "''") & " " & Replace(auxTipoPres, "'", "''") & " Interes', " & vbCrLf
                        auxSql = auxSql & "        (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & auxCaVeIdF & ")) " & vbCrLf

                    End If

                    If auxSeguro1 > 0 Then

                        If auxCaVeIdF = 0 Then
                            Throw New Exception("No se encontró cabecera de FACTURA para el socio " & auxCodClienteAux)
                        End If

                        auxSql = auxSql & "/*********** SEGURO - FACTURA ***********/ " & vbCrLf
                        auxSql = auxSql & " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf
                        auxSql = auxSql & "                                   PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf
                        auxSql = auxSql & " VALUES(" & auxSeguro & ", " & auxCaVeIdF & ", 1, " & auxSeguro1 & ", " & vbCrLf
                        ' Same net calculation as for interest. For example, insurance of 20 gives
                        ' 20 - 2 = 18. LINEA is 5 for "NORMAL" loans and 6 otherwise.
                        auxSql = auxSql & "        " & (auxSeguro1 - Math.Round(auxSeguro1 / 10D, 2)).ToString.Replace(",", ".") & ", 10, 0, 0, " & IIf(auxTipoPres = "NORMAL", "5", "6") & ", " & vbCrLf
                        auxSql = auxSql & "        '" & auxNroPres & " Cuota " & Replace(auxTipoRangoNumR, "'", "''") & " " & Replace(auxTipoPres, "'", "''") & " Seguro', " & vbCrLf
                        auxSql = auxSql & "        (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & auxCaVeIdF & ")) " & vbCrLf
                    End If

                    ' Every statement built for this row runs in one round trip, inside the
                    ' transaction.
                    cmd.CommandText = auxSql
                    cmd.ExecuteNonQuery()
                End If

            Next

            'auditoria
            cmd.Parameters.Clear()
            ' Parameters were just cleared, so the audit call works with a bare command that is
            ' still bound to the transaction and the connection; the row count and total go into
            ' the description texts.
            objAuditoria.InsertarMovimiento("Pago Automatico Caja", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), _
                                         "RECIBO/FACTURA", " Desde Fac = " & desdesocio & " Hasta Socio = " & hastasocio, _
                                         objFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(0), codEmpresa), _
                                         CStr(0), CStr(0), fechamovimiento, fechaproceso, "", _
                                         "Importe = " & importeTotal & _
                                         " Cajero = " & codCajero, "Detalle = " & dtDetalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' Only reached after every header, DETPC update, detail batch and audit write has
            ' succeeded.
            myTrans.Commit()
            Return True

        Catch ex As Exception
            ' The exception is shown to the user instead of being rethrown; the caller learns of
            ' the failure only through the False result.
            MsgBox(ex.ToString)
            Try
                ' If the rollback itself fails, both branches return False, so the test on the
                ' connection does not change the outcome.
                myTrans.Rollback("InsertarPagoAutomaticoCaja")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs on every path, including the empty-table return, so the parameters and the
            ' connection are always released.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

    End Function
    ''' <summary>
    ''' Returns the last number recorded for the terminal and voucher type, or "" when the query
    ''' fails. Only configurations whose ULTIMO is still below RANGO2 are considered, and when no
    ''' row qualifies the ISNULL fallback supplies the value.
    ''' </summary>
    Public Function UltimoNumero(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        Dim cad As String = ""
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO " & _
        "FROM DETPC " & _
        "WHERE CODSUCURSAL = " & sucursal & " AND IP = @PIP " & _
        "AND CODCOMPROBANTE = " & comprobante & _
        " AND CODEMPRESA = " & codEmpresa & _
        " AND ULTIMO < RANGO2"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.Add(New SqlParameter("@PIP", ip & ""))
            dr = cmd.ExecuteReader
            ' The aggregate yields one row, so the loop reads a single value.
            While dr.Read
                cad = dr("ULTIMO")
            End While

        Catch ex As Exception
        Finally


            dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return cad
    End Function
    ''' <summary>
    ''' Spreads Importe over the order's installments and appends UPDATEs to sql without executing
    ''' them. Its loader returns only the lowest-numbered installment with a positive balance, so at
    ''' most one installment is touched per call. For example, with a balance of 300, a payment of
    ''' 500 zeroes it and a payment of 200 reduces it by 200.
    ''' </summary>
    Public Function CobroOrdenDeCompra(ByVal codcliente As Long, ByVal Importe As Decimal, _
                                        ByVal NROORDEN As String) As Decimal
        ' The loader fills the same table, and Fill appends rows, so clearing first leaves only
        ' this call's rows.
        dtCobro_OrdenCom.Rows.Clear()

        dtCobro_OrdenCom = dsCobro_OrdenCompra(codcliente, NROORDEN)
        Dim auxSaldo As Decimal
        Dim auxImporteAux As Integer
        Dim strImporte As String
        Dim ImporteSaldo As Decimal
        Dim saldo As String
        For a = 0 To dtCobro_OrdenCom.Rows.Count - 1
            saldo = dtCobro_OrdenCom.Rows(a)("SALDO")
            auxSaldo = CDec(dtCobro_OrdenCom.Rows(a)("SALDO"))
            If auxSaldo <= Importe Then
                sql = sql & _
                        " UPDATE  ORDENUTILIZADADET " & _
                        "SET SALDOCUOTA = 0, FECHAPAGO = GETDATE() " & _
                        "WHERE CODCLIENTE = " & dtCobro_OrdenCom.Rows(a)("CODCLIENTE") & " AND NROORDEN = '" & Replace(NROORDEN & "", "'", "''") & "' AND CUOTA = " & dtCobro_OrdenCom.Rows(a)("CUOTA") & " " & vbCrLf
            Else
                ' Str always writes a period as the decimal separator and a leading space for
                ' positive numbers, so the text fits directly into the SQL expression.
                strImporte = Str(Importe)
                strImporte.Replace(",", ".")
                If auxSaldo <> 0 Then
                    sql = sql & _
                            " UPDATE  ORDENUTILIZADADET " & _
                            "SET SALDOCUOTA = SALDOCUOTA - " & strImporte & ", " & _
                            "FECHAPAGO = GETDATE() " & _
                            "WHERE CODCLIENTE = " & dtCobro_OrdenCom.Rows(a)("CODCLIENTE") & " AND NROORDEN = '" & Replace(NROORDEN & "", "'", "''") & "' " & _
                            "AND CUOTA = " & dtCobro_OrdenCom.Rows(a)("CUOTA") & " " & vbCrLf
                End If
            End If
            ' What is left of the payment moves to the next row; a zero or negative remainder ends
            ' the allocation.
            Importe = Importe - auxSaldo
            If Importe <= 0 Then
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Same allocation as CobroOrdenDeCompra, over the rows of EVENTOSOCIALCOBRO matching client,
    ''' event and number. Each UPDATE filters on those same three keys, and the text is collected in
    ''' sql for the caller to execute.
    ''' </summary>
    Public Function CobroEventoSocial(ByVal codcliente As Long, ByVal codevento As String, ByVal Importe As Decimal, ByVal NUMEROEVENTO As String) As Decimal
        dtCobro_EventoSoc.Rows.Clear()

        dtCobro_EventoSoc = dsCobro_Evento(codcliente, codevento, NUMEROEVENTO)
        Dim auxSaldo As Decimal
        Dim auxImporteAux As Integer
        Dim strImporte As String
        Dim ImporteSaldo As Decimal
        Dim saldo As String
        For a = 0 To dtCobro_EventoSoc.Rows.Count - 1
            saldo = dtCobro_EventoSoc.Rows(a)("SALDO")
            auxSaldo = CDec(dtCobro_EventoSoc.Rows(a)("SALDO"))
            If auxSaldo <= Importe Then
                sql = sql & _
                         " UPDATE EVENTOSOCIALCOBRO " & _
                        "SET SALDO = 0 " & _
                        "WHERE CODEVENTO = " & dtCobro_EventoSoc.Rows(a)("CODEVENTO") & _
                         "  AND CODCLIENTE = " & dtCobro_EventoSoc.Rows(a)("CODCLIENTE") & " AND NUMERO = '" & Replace(NUMEROEVENTO & "", "'", "''") & "' " & vbCrLf
            Else
                strImporte = Str(Importe)
                strImporte.Replace(",", ".")
                If auxSaldo <> 0 Then
                    sql = sql & _
                            " UPDATE EVENTOSOCIALCOBRO " & _
                            "SET SALDO = SALDO - " & strImporte & _
                            " WHERE CODEVENTO = " & dtCobro_EventoSoc.Rows(a)("CODEVENTO") & _
                            "  AND CODCLIENTE = " & dtCobro_EventoSoc.Rows(a)("CODCLIENTE") & " AND NUMERO = '" & Replace(NUMEROEVENTO & "", "'", "''") & "' " & " " & vbCrLf
                End If
            End If
            Importe = Importe - auxSaldo
            If Importe <= 0 Then
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Clears cmd.Parameters before binding its own, so any parameters a caller had set on cmd are
    ''' gone after this call. Rows are appended to dtCobro_EventoSoc, which is returned.
    ''' </summary>
    Public Function dsCobro_Evento(ByVal codCliente As Long, ByVal codevento As String, ByVal NUMEROEVENTO As String)
        ser.Abrir(sqlc)
        sql2 = " SELECT CODCLIENTE, CODEVENTO, NUMERO, SALDO, FECHAMOVIMIENTO  FROM EVENTOSOCIALCOBRO " & _
                " WHERE CODEVENTO = @PCODEVENTO AND CODCLIENTE = " & codCliente & " AND NUMERO = @PNUMERO" & "  " & vbCrLf
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2
            cmd.Parameters.Clear()
            cmd.Parameters.Add(New SqlParameter("@PCODEVENTO", codevento & ""))
            cmd.Parameters.Add(New SqlParameter("@PNUMERO", NUMEROEVENTO & ""))

            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCobro_EventoSoc)
        Catch ex As Exception
        Finally
            ' After Commit or Rollback, or before any transaction, myTrans.Connection is Nothing
            ' and the connection is closed; while a transaction is live the connection stays open
            ' for the caller.
            If myTrans Is Nothing OrElse myTrans.Connection Is Nothing Then ser.Cerrar(sqlc)
        End Try
        Return dtCobro_EventoSoc
    End Function
    ''' <summary>
    ''' Loads only the first installment by number that still has a balance, renaming SALDOCUOTA to
    ''' SALDO so that CobroOrdenDeCompra reads the column the same way as the other allocators.
    ''' </summary>
    Public Function dsCobro_OrdenCompra(ByVal codCliente As Long, ByVal NroOrden As String)
        ser.Abrir(sqlc)
        sql2 = " SELECT TOP 1 CUOTA, CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTECUOTA, SALDOCUOTA AS SALDO  FROM ORDENUTILIZADADET " & _
                " WHERE NROORDEN = @PNROORDEN AND CODCLIENTE = " & codCliente & " AND SALDOCUOTA > 0 ORDER BY CUOTA " & vbCrLf
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2
            cmd.Parameters.Clear()
            cmd.Parameters.Add(New SqlParameter("@PNROORDEN", NroOrden & ""))

            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCobro_OrdenCom)
        Catch ex As Exception
        Finally
            If myTrans Is Nothing OrElse myTrans.Connection Is Nothing Then ser.Cerrar(sqlc)
        End Try
        Return dtCobro_OrdenCom
    End Function

    ''' <summary>
    ''' Unlike the other loaders it leaves cmd.Parameters untouched, so when it runs inside Insertar
    ''' the bound parameters survive and are simply sent, unused, with this SELECT.
    ''' </summary>
    Public Function dsCobro_Aporte(ByVal codCliente As Long)
        ser.Abrir(sqlc)
        ' Only contributions already due that still have a balance are returned. They are ordered
        ' by ANNO, then MES, and the allocation uses them in that order.
        sql2 = " SELECT " & vbCrLf & " CODAPORTE, CODCLIENTE, SALDO, MES, ANNO " & vbCrLf & " FROM APORTE " & vbCrLf & " WHERE CODCLIENTE = " & codCliente & " AND FECHAMOVIMIENTO <= GETDATE() AND SALDO > 0 " & vbCrLf & " ORDER BY ANNO, MES" & vbCrLf
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2

            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCobro_Aporte)
        Catch ex As Exception
        Finally
            ' Inside Insertar the transaction is live, so the connection is not closed here and
            ' the remaining batches can still use it.
            If myTrans Is Nothing OrElse myTrans.Connection Is Nothing Then ser.Cerrar(sqlc)
        End Try
        Return dtCobro_Aporte
    End Function

    ''' <summary>
    ''' Allocates CobroImporte over the client's due contributions, oldest first, by appending
    ''' UPDATEs to sql. For example, with balances 50 and 80 and a payment of 100, the first is set
    ''' to 0, the remainder is 50, the second gets SALDO - 50, and the remainder of -30 ends the
    ''' loop.
    ''' </summary>
    Public Function CobroAporte(ByVal codcliente As Long, ByVal CobroImporte As Decimal, ByVal fechamovimiento As String) As Decimal
        dtCobro_Aporte.Rows.Clear()
        dtCobro_Aporte = dsCobro_Aporte(codcliente)
        Dim auxSaldo As Decimal
        Dim auxImporteAux As Integer
        Dim strImporte As String
        Dim ImporteSaldo As Decimal
        Dim saldo As String

        For a = 0 To dtCobro_Aporte.Rows.Count - 1
            saldo = dtCobro_Aporte.Rows(a)("SALDO")
            auxSaldo = CDec(dtCobro_Aporte.Rows(a)("SALDO"))
            ' A balance the remaining payment fully covers is set to 0 and stamped with the
            ' movement date; a larger balance is only reduced, and the loop then stops.
            If auxSaldo <= CobroImporte Then
                sql = sql & _
                        " UPDATE APORTE " & vbCrLf & _
                        " SET SALDO = 0, FECHAPAGO = '" & Replace(fechamovimiento & "", "'", "''") & "' " & vbCrLf & _
                        " WHERE CODCLIENTE = " & codcliente & " " & vbCrLf & _
                        " AND MES = " & dtCobro_Aporte.Rows(a)("MES") & " " & vbCrLf & _
                        " AND ANNO = " & dtCobro_Aporte.Rows(a)("anno") & vbCrLf
            Else
                strImporte = Str(CobroImporte)
                strImporte.Replace(",", ".")
                If auxSaldo <> 0 Then
                    sql = sql & _
                            " UPDATE APORTE " & vbCrLf & _
                            " SET SALDO = SALDO - " & strImporte & ", FECHAPAGO = '" & Replace(fechamovimiento & "", "'", "''") & "' " & vbCrLf & _
                            " WHERE CODCLIENTE = " & codcliente & " " & vbCrLf & _
                            " AND MES = " & dtCobro_Aporte.Rows(a)("MES") & " " & vbCrLf & _
                            " AND ANNO = " & dtCobro_Aporte.Rows(a)("anno") & vbCrLf
                End If
            End If
            ' The full balance is subtracted even on a partial payment, so the remainder goes to
            ' zero or below and the loop always ends after a partial allocation.
            CobroImporte = CobroImporte - auxSaldo
            If CobroImporte <= 0 Then
                Exit For
            End If
        Next
    End Function


#End Region
End Class

'<summary>
'Sentencia que permite insertar el pago automatico en caja
'Insertar(
'         codigo de la sucursal, 
'         codigo de la caja,
'         codigo del cajero,
'         ip de la computadora,
'         numero de la sucursal,
'         primer numero de la serie,
'         numero de la venta
'         fecha del movimiento,
'         detalle del datatable,
'         que contiene los campos 
'         CODCLIENTE, CONCEPTO, 
'             Si codConcepto = 1 - CAPITAL, INTERES, SEGURO, CODPRESTAMO para el prestamo
'             Si codConcepto = 2 - IMPORTE para el aporte
'         importe total,
'         desde socio,
'         hasta socio.
'         codusuario, fechaproceso, codempresa, numerorecibo)
'</summary>
