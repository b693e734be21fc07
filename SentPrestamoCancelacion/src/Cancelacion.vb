Imports SentAuditoria
''' <summary>
''' Records and reverses loan cancellations, each inside one transaction per call, and reads
''' cancellations, their instalment detail and a loan's open instalments into DataTables. The
''' connection, command, transaction, SQL text and loop scratch values are instance fields shared by
''' every method, so one instance runs one method at a time. Every public method opens the
''' connection with ser.Abrir and closes it with ser.Cerrar in its Finally block.
''' </summary>
Public Class Cancelacion

    Private funciones As New Funcion.Funcion
    Private registroAuditoria As New Auditoria
    Private ser As New BD.ABD

    ''' <summary>
    ''' Connection, command and transaction reused by all methods; the command is rebound to the
    ''' connection (and, in the writing methods, to the transaction) at the start of each call.
    ''' </summary>
    Private sqlc As SqlClient.SqlConnection
    Private cmd As SqlClient.SqlCommand
    Private myTrans As SqlClient.SqlTransaction
    Private sql As String
    ''' <summary>
    ''' Each read method clears only the rows of its table, refills it and returns the same object,
    ''' so a table a caller got earlier is overwritten by the next call. DsRecorrerDetalle and
    ''' DsRecorrerCuotas both use dtDetalle.
    ''' </summary>
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private dtDatosPrestamo As DataTable
    Private dtDetalle As DataTable
    Private dr As SqlClient.SqlDataReader
    Private da As SqlClient.SqlDataAdapter
    Private i As Integer
    ''' <summary>
    ''' Scratch text for one detail row's amounts, rewritten on every loop pass in Insertar and
    ''' Eliminar.
    ''' </summary>
    Private amortizacion As String
    Private interes As String
    Private Cuota As String
    Private DescuentoCuota As String


    ''' <summary>
    ''' Builds the empty named tables and an unconnected command and connection; the connection is
    ''' handed to ser.Abrir before any query runs.
    ''' </summary>
    Public Sub New()
        Me.dtCodigo = New DataTable("CODIGO")
        Me.dtDescripcion = New DataTable("DESCRIPCION")
        Me.dtDetalle = New DataTable("DETALLE")
        Me.dtDatosPrestamo = New DataTable("PRESTAMO")
        Me.cmd = New SqlClient.SqlCommand
        Me.sqlc = New SqlClient.SqlConnection
    End Sub

    ''' <summary>
    ''' Writes a cancellation header with its number, one detail row per instalment in detalle,
    ''' lowers the instalment and loan balances, creates the linked sale with a capital line and an
    ''' interest line, writes an audit entry, then commits. Returns the new cancellation code, or 0
    ''' when any step fails and the transaction is rolled back. capitalCancelado and
    ''' interesCancelado are parsed with the invariant culture, so they must use '.' as decimal
    ''' separator, while detalle amounts are expected as text with '.' for thousands and ',' for
    ''' decimals.
    ''' </summary>
    Public Function Insertar(ByVal codCliente As Long, _
                                ByVal cancelado As Long, _
                                ByVal codMoneda As Long, _
                                ByVal cotizacion1 As String, _
                                ByVal cotizacion2 As String, _
                                ByVal codComprobante As Long, _
                                ByVal numero As String, _
                                ByVal fechaCancelacion As String, _
                                ByVal fechaProceso As String, _
                                ByVal autorizado As String, _
                                ByVal observacion As String, _
                                ByVal capitalCancelado As String, _
                                ByVal interesCancelado As String, _
                                ByVal descuento As String, _
                                ByVal detalle As DataTable, _
                                ByVal codUsuario As Long, _
                                ByVal codEmpresa As Long, _
                                ByVal codSucursal As Long, _
                                ByVal ip As String, _
                                ByVal numVenta As String, _
                                ByVal nroSucursal As String, _
                                ByVal conceptoCapital As String, _
                                ByVal conceptoInteres As String, _
                                ByVal comprobanteFactura As String, _
                                ByVal porcDescuento As String, _
                                ByVal canDecimales As Integer) As Long
        ' The connection must be open before BeginTransaction can be called on it.
        ser.Abrir(sqlc)

        Dim codigo As Long
        Dim numCancelacion As String
        ' The transaction name is passed again to Rollback in the Catch block.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCancelacion")

        ' SqlClient refuses to run a command on a connection with a pending local transaction
        ' unless the command is enlisted in it.
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim nd As String
        Dim nd2 As String


        Try
            sql = ""

            ' One batch picks the code and the number and inserts the header. The code is MAX+1
            ' read under UPDLOCK, HOLDLOCK, so concurrent calls wait on the table until this
            ' transaction ends. The number starts at @NUMERO and rises until no cancellation of
            ' the same comprobante and company uses it; @EXISTE is a MAX of codes, which start at
            ' 1, so 0 means free. Example: @NUMERO 100 with 100 and 101 taken gives 102.
            ' DETPC.ULTIMO is then set to that number and the code and number are selected back.
            sql = " DECLARE @CODIGO AS NUMERIC(25), " & _
                  "@CONDICION INTEGER, " & _
                  "@NUMEROCOMPROBANTE INTEGER, " & _
                  "@NUMORDEN INTEGER, " & _
                  "@EXISTE NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODCANCELACION), 0) + 1 " & _
                  "FROM PRESTAMOCANCELACION WITH (UPDLOCK, HOLDLOCK)) " & _
                  "SET @CONDICION = 10 " & _
                  "SET @NUMORDEN = @NUMERO" & _
                  " WHILE @CONDICION = 10 " & _
                  vbTab & "BEGIN " & _
                  vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODCANCELACION),0) FROM PRESTAMOCANCELACION " & _
                  "       WHERE NUMEROCANCELACION = @NUMORDEN " & _
                  "       AND CODCOMPROBANTE = " + codComprobante.ToString() & _
                  "        AND CODEMPRESA =  " + codEmpresa.ToString() & _
                  " " & _
                  vbTab & vbTab & "IF @EXISTE = 0 " & _
                  vbTab & vbTab & vbTab & "BEGIN " & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
                  vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & _
                  vbTab & vbTab & vbTab & "END " & _
                  vbTab & vbTab & "ELSE " & _
                  vbTab & vbTab & vbTab & "BEGIN " & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & _
                  vbTab & vbTab & vbTab & "END " & _
                  vbTab & vbTab & "END " & _
                  "INSERT INTO PRESTAMOCANCELACION(CODCANCELACION, CODUSUARIO, CODEMPRESA, CODSUCURSAL, CODCLIENTE, CODPRESTAMOCANCELADO, CODMONEDA, CODCOMPROBANTE, NUMEROCANCELACION, FECHACANCELACION, FECHAPROCESO, COTIZACION1, COTIZACION2, " & _
                  "CAPITALCANCELADO, INTERESCANCELADO, AUTORIZADO, OBSERVACION, FECGRA, DESCUENTO) " & _
                  "VALUES(@CODIGO, " + codUsuario.ToString + ", " + codEmpresa.ToString + ", " + codSucursal.ToString + ", " + codCliente.ToString + ", " + cancelado.ToString + ", " + codMoneda.ToString + ", " + codComprobante.ToString + ", @NUMEROCOMPROBANTE, @FECHACANCELACION, @FECHAPROCESO, @COTIZACION1, " + _
          "@COTIZACION2, @CAPITALCANCELADO, @INTERESCANCELADO, @AUTORIZADO, @OBSERVACION, GETDATE(), @DESCUENTO) " & _
                ControlChars.NewLine & "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE WHERE IP = @IP AND CODEMPRESA = " + codEmpresa.ToString() + _
                    " AND CODSUCURSAL = " + codSucursal.ToString() + " AND CODCOMPROBANTE = " + codComprobante.ToString() + " " & _
                ControlChars.NewLine & "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"

            ' The command is shared, so old parameters are cleared first. Appending "" turns a
            ' Nothing string into an empty one before it becomes a parameter value.
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@NUMERO", numero)
            cmd.Parameters.Add("@FECHACANCELACION", fechaCancelacion & "")
            cmd.Parameters.Add("@FECHAPROCESO", fechaProceso & "")
            cmd.Parameters.Add("@AUTORIZADO", autorizado & "")
            cmd.Parameters.Add("@OBSERVACION", observacion & "")
            cmd.Parameters.Add("@IP", ip & "")
            cmd.Parameters.Add("@COTIZACION1", cotizacion1)
            cmd.Parameters.Add("@COTIZACION2", cotizacion2)
            cmd.Parameters.Add("@CAPITALCANCELADO", capitalCancelado)
            cmd.Parameters.Add("@INTERESCANCELADO", interesCancelado)
            cmd.Parameters.Add("@DESCUENTO", descuento)

            cmd.CommandText = sql
            ' The single result row gives the code used by the detail rows, the sale and the
            ' return value. The reader must be closed before the command runs again on this
            ' connection.
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codigo = dr!CODIGO
                numCancelacion = dr!NUMERO
                dr.Close()
            End If


            sql = ""

            ' Each row's amounts become SQL number literals by dropping '.' and turning ',' into
            ' '.': "1.234,56" becomes "1234,56", then "1234.56". Per row three statements are
            ' appended: the detail insert, the instalment update that lowers its balances and sets
            ' its discount, and the loan header update that lowers its balances and adds the
            ' discount to its running total.
            For i = 0 To detalle.Rows.Count - 1
                amortizacion = detalle.Rows(i)!AMORTIZACION
                amortizacion = amortizacion.Replace(".", "")
                amortizacion = amortizacion.Replace(",", ".")
                interes = detalle.Rows(i)!INTERES
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                Cuota = detalle.Rows(i)!CUOTA
                Cuota = Cuota.Replace(".", "")
                Cuota = Cuota.Replace(",", ".")
                DescuentoCuota = detalle.Rows(i)!DESCUENTOCUOTA
                DescuentoCuota = DescuentoCuota.Replace(".", "")
                DescuentoCuota = DescuentoCuota.Replace(",", ".")

                sql = sql & "INSERT INTO PRESTAMOCANCELACIONDETALLE(CODCANCELACION, CODPRESTAMO, NUMCUOTA,  AMORTIZACION, INTERES, CUOTA, DESCUENTOCUOTA) " & _
                      " VALUES(" + codigo.ToString() + ", " + cancelado.ToString() + ", " & detalle.Rows(i)!LIN & ",  " + amortizacion + ", " + interes + ", " + Cuota + ", " + DescuentoCuota + ")" & ControlChars.NewLine & _
                      " UPDATE PRESTAMODETALLE SET SALDOAMORTI = SALDOAMORTI - " + amortizacion + ",  SALDOINTERES = SALDOINTERES - " + interes + ", SALDOCUOTA = SALDOCUOTA - " + Cuota + ",  DESCUENTOCUOTA = " + DescuentoCuota + " WHERE CODPRESTAMO = " + cancelado.ToString() + " AND NUMCUOTA = " & detalle.Rows(i)!LIN & ControlChars.NewLine & _
                      " UPDATE PRESTAMOCABECERA SET SALDOCAPITAL = SALDOCAPITAL - " + amortizacion + ",  SALDOINTERES = SALDOINTERES - " + interes + ", DESCUENTO = DESCUENTO + " + DescuentoCuota + " WHERE CODPRESTAMO = " + cancelado.ToString() & ControlChars.NewLine
            Next

            ' All rows run as one batch. With an empty detalle the command text is empty, which
            ' SqlCommand rejects, so the whole call rolls back.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'VenderCancelacion de Cancelacion
            numVenta = nroSucursal + ip + numVenta.PadLeft(7, "0"c)
            ' numVenta, built just above, is branch number + ip + sale number padded to seven
            ' digits. IVA is interest / 21 rounded to canDecimales and the net part is the rest:
            ' interest 210 with 2 decimals gives IVA 10.00 and net 200.00. ToString follows the
            ' current culture, so a decimal comma is turned into '.' before the values go into the
            ' SQL text.
            Dim totalIva As Decimal = Math.Round(Decimal.Parse(interesCancelado, System.Globalization.CultureInfo.InvariantCulture) / CDec(21), canDecimales)
            nd = totalIva.ToString.Replace(",", ".")
            Dim totalVentaNeto As Decimal = Decimal.Parse(interesCancelado, System.Globalization.CultureInfo.InvariantCulture) - totalIva
            nd2 = totalVentaNeto.ToString.Replace(",", ".")

            ' The sale code is MAX(CODVENTA)+1. The sale stores the cancellation code in
            ' CODCANCELACION, which is how Eliminar finds it. Capital goes to TOTALEXENTA, net
            ' interest to TOTALGRAVADA and the computed IVA to TOTALIVA. @FECHACANCELACION,
            ' @CAPITALCANCELADO, @DESCUENTO and the exchange-rate parameters still hold the values
            ' added for the first batch.
            sql = "DECLARE @CODUSUARIO " & vbTab & "NUMERIC(9), " & ControlChars.NewLine & _
                  "@CODEMPRESA " & vbTab & vbTab & "    NUMERIC(9), " & ControlChars.NewLine & _
                  "@CODVENTA              NUMERIC(18), " & ControlChars.NewLine & _
                  "@CODCLIENTE            NUMERIC(25) " & ControlChars.NewLine & _
                  "SET @CODUSUARIO = " + codUsuario.ToString() & " " & ControlChars.NewLine & _
                  "SET @CODEMPRESA = " + codEmpresa.ToString() & " " & ControlChars.NewLine & _
                  "SET @CODCLIENTE = " + codCliente.ToString() & _
                  ControlChars.NewLine & "SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & ControlChars.NewLine & _
                  "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " & ControlChars.NewLine & _
                  "INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & ControlChars.NewLine & _
                  "CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & ControlChars.NewLine & _
                  "TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & ControlChars.NewLine & _
                  "MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODCANCELACION) " & ControlChars.NewLine & _
                  "VALUES(@CODVENTA, " + codMoneda.ToString() + ", @COMPFACTURA, @CODCLIENTE, " & ControlChars.NewLine & _
                  codSucursal.ToString() & ", @CODUSUARIO, @CODEMPRESA, @NUMVENTA, @FECHACANCELACION, @PORCDESCUENTO, " & ControlChars.NewLine & _
                  "@CAPITALCANCELADO, " + nd2 + ", " + nd + ", " & _
                 "@DESCUENTO, @COTIZACION1, @COTIZACION2, " & ControlChars.NewLine & _
                  "0, GETDATE(), 0, 1, '', " + codigo.ToString() + ") " & ControlChars.NewLine

            ' The capital line has gross and net both equal to the cancelled capital, with zero in
            ' the IVA column.
            sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & ControlChars.NewLine & _
                  "INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & ControlChars.NewLine & _
                  "PRECIOVENTANETO, IVA, [DESC], PORCENCOMI) " & ControlChars.NewLine & _
                  "VALUES(@CONCEPTOCAPITAL,  @CODVENTA, 1, @CAPITALCANCELADO, " & ControlChars.NewLine & _
                  "@CAPITALCANCELADO, 0 , 0, 0) " & ControlChars.NewLine

            ' The interest line has the full interest as gross and the net part (nd2) as net;
            ' @PORCDESCUENTO goes into [DESC].
            sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ " & ControlChars.NewLine & _
                  "INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & ControlChars.NewLine & _
                  "PRECIOVENTANETO, IVA, [DESC], PORCENCOMI) " & ControlChars.NewLine & _
                  "VALUES(@CONCEPTOINTERES, @CODVENTA, 1, @INTERESCANCELADO, " & ControlChars.NewLine & _
                  nd2 & _
                  ", 5 , @PORCDESCUENTO, 0) " & ControlChars.NewLine

            ' This raises ULTIMO by one for the invoice comprobante (@COMPFACTURA). It is a
            ' separate DETPC row from the one the first batch set for codComprobante, unless both
            ' codes are equal.
            sql = sql & "/*********** ACTUALIZAMOS EL ULTIMO NUMERO EN DETPC ***********/ " & ControlChars.NewLine & _
                  "UPDATE DETPC SET " & ControlChars.NewLine & _
                  "ULTIMO = ULTIMO + 1 " & ControlChars.NewLine & _
                  "WHERE IP = @IP AND CODEMPRESA = @CODEMPRESA AND " & ControlChars.NewLine & _
                  "CODSUCURSAL = " & codSucursal.ToString & " AND CODCOMPROBANTE = @COMPFACTURA" & ControlChars.NewLine

            ' These are added to the parameters already on the command; @NUMERO and @IP from the
            ' first batch stay attached and @IP is used again here.
            cmd.Parameters.Add("@NUMVENTA", numVenta)
            cmd.Parameters.Add("@COMPFACTURA", comprobanteFactura)
            cmd.Parameters.Add("@PORCDESCUENTO", porcDescuento)
            cmd.Parameters.Add("@CONCEPTOCAPITAL", conceptoCapital)
            cmd.Parameters.Add("@CONCEPTOINTERES", conceptoInteres)

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Parameters are cleared so the command handed to the audit call, still enlisted in
            ' the open transaction, starts with an empty collection.
            cmd.Parameters.Clear()

            ' The audit text adds capital and interest parsed with the invariant culture:
            ' "1000.50" and "200" give "1200.50". It passes the row count and then the flags 1, 0,
            ' 0, where Eliminar passes 0, 0, 1.
            registroAuditoria.InsertarMovimiento("Cancelación de Préstamo - Cliente", funciones.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal.ToString, codEmpresa), "", numCancelacion + " Cliente = " + funciones.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente.ToString, codEmpresa), funciones.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda.ToString, codEmpresa), cotizacion1, cotizacion2, fechaCancelacion, fechaCancelacion, "Autorizado por " & autorizado & " - " & observacion, "Capital = " + capitalCancelado + " Interes = " + interesCancelado + " Tota Cancelado = " + (Decimal.Parse(capitalCancelado, System.Globalization.CultureInfo.InvariantCulture) + Decimal.Parse(interesCancelado, System.Globalization.CultureInfo.InvariantCulture)).ToString(System.Globalization.CultureInfo.InvariantCulture), detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)
            ' The commit comes only after every write, including the audit, has run.
            myTrans.Commit()
            Insertar = codigo
        Catch ex As Exception
            ' If Rollback itself throws while the transaction still has a connection, the method
            ' returns 0 with no message. Otherwise the exception is shown and 0 is returned;
            ' Finally still runs on both paths.
            Try
                myTrans.Rollback("InsertarCancelacion")
            Catch
                If Not myTrans.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            MsgBox(ex.ToString)
            Insertar = 0
        Finally
            ' Runs on success, failure and the early Return, so the shared command is left without
            ' parameters and the connection is closed.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Undoes a cancellation: the amounts in detalle go back into the instalment and loan balances,
    ''' the stored discounts are taken off again, then the sale lines, sale, cancellation detail and
    ''' header are deleted and an audit entry is written, all in one transaction. Returns True after
    ''' commit, False after rollback. detalle amounts use the same text format as in Insertar.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, _
                             ByVal numero As Long, _
                             ByVal codCliente As Long, _
                             ByVal cancelado As Long, _
                             ByVal codMoneda As Long, _
                             ByVal cotizacion1 As String, _
                             ByVal cotizacion2 As String, _
                             ByVal codComprobante As Long, _
                             ByVal fechaCancelacion As String, _
                             ByVal autorizado As String, _
                             ByVal observacion As String, _
                             ByVal capitalCancelado As String, _
                             ByVal interesCancelado As String, _
                             ByVal detalle As DataTable, _
                             ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long, _
                             ByVal codSucursal As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCancelacion")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""

            ' The same text-to-literal conversion as in Insertar, but the amounts are added back.
            ' Discounts are not read from detalle; they are undone from the stored detail below.
            For i = 0 To detalle.Rows.Count - 1
                amortizacion = detalle.Rows(i)!AMORTIZACION
                amortizacion = amortizacion.Replace(".", "")
                amortizacion = amortizacion.Replace(",", ".")
                interes = detalle.Rows(i)!INTERES
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                Cuota = detalle.Rows(i)!CUOTA
                Cuota = Cuota.Replace(".", "")
                Cuota = Cuota.Replace(",", ".")

                sql = sql & " UPDATE PRESTAMODETALLE SET SALDOAMORTI = SALDOAMORTI + " + amortizacion + ",  SALDOINTERES = SALDOINTERES + " + interes + ", SALDOCUOTA = SALDOCUOTA + " + Cuota + " WHERE CODPRESTAMO = " & cancelado.ToString() & " AND NUMCUOTA = " & detalle.Rows(i)!LIN & ControlChars.NewLine & _
                      " UPDATE PRESTAMOCABECERA SET SALDOCAPITAL = SALDOCAPITAL + " + amortizacion + ",  SALDOINTERES = SALDOINTERES + " + interes + " WHERE CODPRESTAMO = " + cancelado.ToString() + ControlChars.NewLine

            Next


            ' With an empty detalle the command text is empty and the call fails and rolls back.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()


            ' The discounts the cancellation gave its instalments and the loan go back too.
            cmd.CommandText = "UPDATE PRESTAMODETALLE SET DESCUENTOCUOTA = DESCUENTOCUOTA - ISNULL((SELECT CD.DESCUENTOCUOTA FROM PRESTAMOCANCELACIONDETALLE CD " & _
                "WHERE CD.CODCANCELACION = @CODIGO AND CD.NUMCUOTA = PRESTAMODETALLE.NUMCUOTA), 0) WHERE CODPRESTAMO = @PRESTAMO " & _
                "UPDATE PRESTAMOCABECERA SET DESCUENTO = DESCUENTO - (SELECT ISNULL(SUM(DESCUENTOCUOTA), 0) FROM PRESTAMOCANCELACIONDETALLE WHERE CODCANCELACION = @CODIGO) WHERE CODPRESTAMO = @PRESTAMO"
            ' This step reads PRESTAMOCANCELACIONDETALLE, so it must run before those rows are
            ' deleted further down. Each instalment loses the discount stored for it (ISNULL gives
            ' 0 for instalments this cancellation did not touch), and the loan header loses their
            ' sum.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODIGO", codigo)
            cmd.Parameters.AddWithValue("@PRESTAMO", cancelado)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            sql = ""
            ' Sale lines are found through PRESTAMOVENTAS, so they are deleted before the sale
            ' rows they hang from.
            sql = "DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODCANCELACION = " & codigo & ")"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()


            sql = ""
            sql = "DELETE FROM PRESTAMOVENTAS WHERE CODCANCELACION = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Detail rows go before the header row they belong to.
            sql = ""
            sql = "DELETE FROM PRESTAMOCANCELACIONDETALLE WHERE CODCANCELACION = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PRESTAMOCANCELACION WHERE CODCANCELACION = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Same audit text as Insertar, with flags 0, 0, 1 after the row count.
            registroAuditoria.InsertarMovimiento("Cancelación de Préstamo - Cliente", funciones.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal.ToString, codEmpresa), "", numero & " Cliente = " + funciones.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente.ToString, codEmpresa), funciones.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda.ToString, codEmpresa), cotizacion1, cotizacion2, fechaCancelacion, fechaCancelacion, "Autorizado por " & autorizado & " - " & observacion, "Capital = " + capitalCancelado + " Interes = " + interesCancelado + " Tota Cancelado = " + (Decimal.Parse(capitalCancelado, System.Globalization.CultureInfo.InvariantCulture) + Decimal.Parse(interesCancelado, System.Globalization.CultureInfo.InvariantCulture)).ToString(System.Globalization.CultureInfo.InvariantCulture), detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)


            ' Nothing is kept unless every step above succeeded.
            myTrans.Commit()
            Eliminar = True
        Catch ex As Exception
            Try
                ' Same rollback handling as Insertar: a failing rollback on a still-attached
                ' transaction returns False silently; otherwise the error is shown.
                myTrans.Rollback("EliminarCancelacion")
            Catch
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Eliminar = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Despite its name, the argument filters on CODEMPRESA: the result is every cancellation code
    ''' of that company, in no set order. On an error the message is shown and the emptied table is
    ''' returned.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        Me.dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODCANCELACION " & _
              "FROM PRESTAMOCANCELACION " & _
              "WHERE CODEMPRESA = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' A new adapter over the shared command fills the table whose rows were just cleared.
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Returns the header of one cancellation with its branch, comprobante, client, currency and
    ''' loan. The inner joins mean a missing related row yields no rows. Dates come back as text in
    ''' style 103 (dd/mm/yyyy). TOTALCANCELADO is capital + interest - discount: 1000 + 200 - 50
    ''' gives 1150.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        Me.dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""

        sql = " SELECT " & _
              "S.CODSUCURSAL, " & _
              "RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
              "RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              "T.CODCOMPROBANTE, " & _
              "RTRIM(T.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " & _
              "RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              "C.NUMEROCANCELACION, " & _
              "CL.CODCLIENTE AS CODCLIENTE, " & _
              "RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              "RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & _
              "CA.CODPRESTAMO AS CODPRESTAMOCANCELADO, " & _
              "CA.NUMPRESTAMO AS NUMPRESTAMOCANCELADO, " & _
              "CONVERT(VARCHAR(10), C.FECHACANCELACION, 103) AS FECHACANCELACION, " & _
              "CONVERT(VARCHAR(10), C.FECHAPROCESO, 103) AS FECHAPROCESO, " & _
              "C.CODMONEDA AS CODMONEDA, " & _
              "RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              "C.COTIZACION1 AS COTIZACION1, " & _
              "C.COTIZACION2 AS COTIZACION2, " & _
              "RTRIM(C.AUTORIZADO) AS AUTORIZADO, " & _
              "RTRIM(C.OBSERVACION) AS OBSERVACION, " & _
              "C.CAPITALCANCELADO, " & _
              "C.INTERESCANCELADO, " & _
              "C.DESCUENTO, " & _
              "(C.CAPITALCANCELADO + C.INTERESCANCELADO - C.DESCUENTO) AS TOTALCANCELADO " & _
              "FROM PRESTAMOCANCELACION C " & _
              "INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
              "INNER JOIN TIPOCOMPROBANTE T ON C.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
              "INNER JOIN PRESTAMOCLIENTE CL ON C.CODCLIENTE = CL.CODCLIENTE " & _
              "INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
              "INNER JOIN PRESTAMOCABECERA CA ON C.CODPRESTAMOCANCELADO = CA.CODPRESTAMO " & _
              "WHERE CODCANCELACION = " & codigo


        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return Me.dtDescripcion
    End Function

    ''' <summary>
    ''' Returns the stored instalment lines of one cancellation, ordered by instalment, with the
    ''' LIN, AMORTIZACION, INTERES and CUOTA columns that Eliminar reads. VENCIMIENTO is empty,
    ''' matching the column set of DsRecorrerCuotas. Only rows are cleared, so columns from an
    ''' earlier DsRecorrerCuotas fill, such as ATRASO, stay in the table and are empty for these
    ''' rows.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        Me.dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""

        sql = " SELECT CD.NUMCUOTA AS LIN, " & _
              " '' AS VENCIMIENTO, " & _
              " CD.AMORTIZACION  AS AMORTIZACION, " & _
              " CD.INTERES AS INTERES, " & _
              " CD.CUOTA AS CUOTA, CD.DESCUENTOCUOTA " & _
              " FROM PRESTAMOCANCELACIONDETALLE CD " & _
              " WHERE CD.CODCANCELACION = " & codigo & " " & _
              " ORDER BY LIN"


        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(Me.dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return Me.dtDetalle
    End Function

    ''' <summary>
    ''' Returns a loan's instalments that are not deleted and still owe something (SALDOCUOTA &gt;
    ''' 0), with current balances under the names Insertar reads. ATRASO is the number of days since
    ''' the due date, negative when not yet due: due ten days from today gives -10. Columns left
    ''' from a DsRecorrerDetalle fill, such as DESCUENTOCUOTA, stay in the table and are empty for
    ''' these rows.
    ''' </summary>
    Public Function DsRecorrerCuotas(ByVal codigo As Long) As DataTable

        Me.dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""

        sql = " SELECT PD.NUMCUOTA AS LIN, " & _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS VENCIMIENTO, " & _
              "DATEDIFF(DAY, PD.FECHAVCTO, GETDATE()) AS ATRASO, " & _
              " PD.SALDOAMORTI  AS AMORTIZACION, " & _
              " PD.SALDOINTERES AS INTERES, " & _
              " PD.SALDOCUOTA AS CUOTA " & _
              " FROM PRESTAMODETALLE PD " & _
              " WHERE PD.CODPRESTAMO = " & codigo & " " & _
              " AND PD.ELIMINADO = 0 " & _
              " AND PD.SALDOCUOTA > 0 " & _
              " ORDER BY LIN"


        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(Me.dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return Me.dtDetalle
    End Function

    ''' <summary>
    ''' True when the DETPC row for this branch, ip, comprobante and company has a RANGO1..RANGO2
    ''' range containing numero. Only whether a row comes back matters; the selected value is never
    ''' read. On an error the message is shown and the function returns its default, False.
    ''' </summary>
    Public Function ValidarNumero(ByVal numero As String, _
                                  ByVal sucursal As Long, _
                                  ByVal ip As String, _
                                  ByVal comprobante As Long, _
                                  ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(@NUMERO, '') AS ULTIMO " & _
              "FROM DETPC " & _
              "WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & codEmpresa & " " & _
              "AND @NUMERO >= RANGO1 AND @NUMERO <= RANGO2 "

        cmd.Parameters.Clear()
        cmd.Parameters.Add("@NUMERO", numero)
        cmd.Parameters.Add("@IP", ip & "")

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            If dr.HasRows Then
                ValidarNumero = True
            Else
                ValidarNumero = False
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' The reader may still be Nothing if ExecuteReader failed, hence the check before
            ' closing it in Finally.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function


End Class
