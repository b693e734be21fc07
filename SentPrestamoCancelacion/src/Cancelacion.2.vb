' Records and reverses loan cancellations in SQL Server and loads the rows a cancellation screen
' shows. Insertar runs three command batches in one transaction. The first numbers and stores the
' cancellation header, the second stores each paid installment and lowers the installment and loan
' balances, and the third creates a linked sale with capital and interest lines, then an audit
' entry is written before commit. Eliminar undoes those writes in its own transaction. Every
' method opens and closes the connection through the ABD helper and shares one command,
' transaction and reader, so calls on one instance must not overlap.
Imports System.Data.SqlClient
Imports Funcion
Imports SentAuditoria
Imports BD
Public Class Cancelacion

#Region "Atributos"

    ''' <summary>
    ''' Helper used only to look up descriptions (branch, client, currency) for the audit text.
    ''' </summary>
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' Opens and closes sqlc at the start and end of every public method.
    ''' </summary>
    Private ser As New BD.ABD
    ''' <summary>
    ''' Connection, command, transaction, reader and sql text are instance fields reused by every
    ''' method, so each method resets CommandText and, where it matters, the parameter list before
    ''' running.
    ''' </summary>
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' These tables are created once and reused; each query method clears their rows and refills
    ''' them, so callers get the same instance back every time.
    ''' </summary>
    Private dtCodigo, dtDescripcion, dtDatosPrestamo, dtDetalle As DataTable
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private i As Integer
    ''' <summary>
    ''' Scratch strings for the current detail row, rewritten on each loop pass in Insertar and
    ''' Eliminar.
    ''' </summary>
    Private amortizacion As String
    Private interes As String
    Private Cuota As String
    Private DescuentoCuota As String

#End Region

#Region "Constructores"

    ''' <summary>
    ''' Names the reused DataTables and creates the shared command and connection objects that later
    ''' calls attach to.
    ''' </summary>
    Public Sub New()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtDetalle = New DataTable("DETALLE")
        dtDatosPrestamo = New DataTable("PRESTAMO")
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Returns the new CODCANCELACION on success or 0 on any failure after rolling back. Detail
    ''' rows must carry LIN, AMORTIZACION, INTERES, CUOTA and DESCUENTOCUOTA as strings in
    ''' "1.234,56" form, while capitalCancelado and interesCancelado must use "." as the decimal
    ''' point because they are parsed with the invariant culture.
    ''' </summary>
    Public Function Insertar(ByVal codCliente As Long, ByVal cancelado As Long, ByVal codMoneda As Long, _
                             ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codComprobante As Long, _
                             ByVal numero As String, ByVal fechaCancelacion As String, ByVal fechaProceso As String, _
                             ByVal autorizado As String, ByVal observacion As String, _
                             ByVal capitalCancelado As String, ByVal interesCancelado As String, ByVal descuento As String, _
                             ByVal detalle As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                             ByVal codSucursal As Long, ByVal ip As String, _
                             ByVal numVenta As String, ByVal nroSucursal As String, ByVal conceptoCapital As String, _
                             ByVal conceptoInteres As String, ByVal comprobanteFactura As String, ByVal porcDescuento As String, ByVal canDecimales As Integer) As Long

        Dim codigo As Long
        Dim numeroVenta As String
        Dim Iva As String
        Dim gravada As String
        Dim intImporteIva As Decimal

        ' The transaction is given a name so the Catch block can roll back by that same name.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCancelacion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""

            ' Takes the next header key as MAX+1 under UPDLOCK and HOLDLOCK, so a second
            ' concurrent insert waits until this transaction ends. The loop starts at @NUMERO and
            ' steps up until no cancellation of this voucher type and company uses that number;
            ' for example, with 15 and 16 taken and @NUMERO = 15 it settles on 17. DETPC.ULTIMO
            ' for this IP is then set to the chosen number, and the key and number are returned.
            sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18)" & _
                  " SET @CODIGO = (SELECT ISNULL(MAX(CODCANCELACION), 0) + 1 FROM PRESTAMOCANCELACION WITH (UPDLOCK, HOLDLOCK))" & _
                  " SET @CONDICION = 10" & _
                  " SET @NUMORDEN = @NUMERO" & _
                  " WHILE @CONDICION = 10 " & _
                  vbTab & "BEGIN " & _
                  vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODCANCELACION),0) FROM PRESTAMOCANCELACION" & _
                  "        WHERE NUMEROCANCELACION = @NUMORDEN" & _
                  "        AND CODCOMPROBANTE = " & codComprobante & _
                  "        AND CODEMPRESA =  " & codEmpresa & _
                  " " & vbTab & vbTab & "IF @EXISTE = 0 " & _
                  vbTab & vbTab & vbTab & "BEGIN " & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
                  vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & _
                  vbTab & vbTab & vbTab & "END " & _
                  vbTab & vbTab & "ELSE " & _
                  vbTab & vbTab & vbTab & "BEGIN " & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & _
                  vbTab & vbTab & vbTab & "END " & _
                  vbTab & vbTab & "END " & _
                  "INSERT INTO PRESTAMOCANCELACION(CODCANCELACION, CODUSUARIO, CODEMPRESA, CODSUCURSAL, " & _
                  "CODCLIENTE, CODPRESTAMOCANCELADO, CODMONEDA, CODCOMPROBANTE, NUMEROCANCELACION, FECHACANCELACION, FECHAPROCESO, COTIZACION1, COTIZACION2, " & _
                  "CAPITALCANCELADO, INTERESCANCELADO, AUTORIZADO, OBSERVACION, FECGRA, DESCUENTO) " & _
                  "VALUES(@CODIGO, " & codUsuario & ", " & codEmpresa & ", " & codSucursal & ", " & codCliente & ", " & cancelado & ", " & codMoneda & ", " & codComprobante & _
                  ", @NUMEROCOMPROBANTE, @FECHACANCELACION, @FECHAPROCESO, @COTIZACION1, @COTIZACION2, " & _
                  "@CAPITALCANCELADO, @INTERESCANCELADO, @AUTORIZADO, @OBSERVACION, GETDATE(), @DESCUENTO) " & vbCrLf & _
                  "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                  "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' Null text inputs become empty strings so the parameter always has a value.
            cmd.Parameters.Add(New SqlParameter("@FECHACANCELACION", IIf(fechaCancelacion Is Nothing, "", fechaCancelacion)))
            cmd.Parameters.Add(New SqlParameter("@FECHAPROCESO", IIf(fechaProceso Is Nothing, "", fechaProceso)))
            cmd.Parameters.Add(New SqlParameter("@AUTORIZADO", IIf(autorizado Is Nothing, "", autorizado)))
            cmd.Parameters.Add(New SqlParameter("@OBSERVACION", IIf(observacion Is Nothing, "", observacion)))
            cmd.Parameters.Add(New SqlParameter("@IP", IIf(ip Is Nothing, "", ip)))
            cmd.Parameters.Add(New SqlParameter("@NUMERO", numero))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION1", cotizacion1))
            cmd.Parameters.Add(New SqlParameter("@COTIZACION2", cotizacion2))
            cmd.Parameters.Add(New SqlParameter("@CAPITALCANCELADO", capitalCancelado))
            cmd.Parameters.Add(New SqlParameter("@INTERESCANCELADO", interesCancelado))
            cmd.Parameters.Add(New SqlParameter("@DESCUENTO", descuento))

            ' The reader must be closed before the same connection can run the detail batch below.
            dr = cmd.ExecuteReader

            If dr.HasRows Then

                dr.Read()

                ' codigo feeds the detail inserts, the sale link and the return value; numeroVenta
                ' only goes into the audit text.
                codigo = dr("CODIGO")
                numeroVenta = dr("NUMERO")

                dr.Close()

            End If

            ' The parameters added above are deliberately not cleared: the later batches reuse
            ' @FECHACANCELACION, @COTIZACION1/2, @CAPITALCANCELADO, @INTERESCANCELADO, @DESCUENTO
            ' and @IP.
            sql = ""

            ' Builds one batch with three statements per detail row, each with its own parameters
            ' suffixed by the row index (@LIN0, @AMORTIZACION0 and so on). If detalle has no rows
            ' the batch text stays empty, ExecuteNonQuery raises, and the whole cancellation is
            ' rolled back.
            For i = 0 To detalle.Rows.Count - 1

                ' Converts a "1.234,56" display string to "1234.56": thousand dots are removed
                ' first, then the comma becomes the decimal point. Doing it in the other order
                ' would turn the new point into nothing.
                amortizacion = detalle.Rows(i).Item("AMORTIZACION")
                amortizacion = amortizacion.Replace(".", "")
                amortizacion = amortizacion.Replace(",", ".")

                interes = detalle.Rows(i).Item("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")

                Cuota = detalle.Rows(i).Item("CUOTA")
                Cuota = Cuota.Replace(".", "")
                Cuota = Cuota.Replace(",", ".")

                DescuentoCuota = detalle.Rows(i).Item("DESCUENTOCUOTA")
                DescuentoCuota = DescuentoCuota.Replace(".", "")
                DescuentoCuota = DescuentoCuota.Replace(",", ".")

                ' For each installment it records the paid amounts, subtracts them from that
                ' installment's pending balances while storing its discount, and subtracts them
                ' from the loan header while adding the discount to the header total.
                sql = sql & _
                        "INSERT INTO PRESTAMOCANCELACIONDETALLE(CODCANCELACION, CODPRESTAMO, NUMCUOTA, " & _
                        " AMORTIZACION, INTERES, CUOTA, DESCUENTOCUOTA) " & _
                        " VALUES(" & codigo & ", " & cancelado & ", @LIN" & i & ", " & _
                         " @AMORTIZACION" & i & ", " & _
                          "@INTERES" & i & ", @CUOTA" & i & ", @DESCUENTOCUOTA" & i & ")" & vbCrLf & _
                        " UPDATE PRESTAMODETALLE SET SALDOAMORTI = SALDOAMORTI - @AMORTIZACION" & i & ", " & _
                        " SALDOINTERES = SALDOINTERES - @INTERES" & i & ", SALDOCUOTA = SALDOCUOTA - @CUOTA" & i & ", " & _
                        " DESCUENTOCUOTA = @DESCUENTOCUOTA" & i & _
                        " WHERE CODPRESTAMO = " & cancelado & _
                        " AND NUMCUOTA = @LIN" & i & vbCrLf & _
                        " UPDATE PRESTAMOCABECERA SET SALDOCAPITAL = SALDOCAPITAL - @AMORTIZACION" & i & ", " & _
                        " SALDOINTERES = SALDOINTERES - @INTERES" & i & ", DESCUENTO = DESCUENTO + @DESCUENTOCUOTA" & i & _
                        " WHERE CODPRESTAMO = " & cancelado & vbCrLf

                cmd.Parameters.Add(New SqlParameter("@LIN" & i, detalle.Rows(i).Item("LIN")))
                cmd.Parameters.Add(New SqlParameter("@AMORTIZACION" & i, amortizacion))
                cmd.Parameters.Add(New SqlParameter("@INTERES" & i, interes))
                cmd.Parameters.Add(New SqlParameter("@CUOTA" & i, Cuota))
                cmd.Parameters.Add(New SqlParameter("@DESCUENTOCUOTA" & i, DescuentoCuota))

            Next

            ' Runs all detail statements at once inside the transaction; any failure rolls back
            ' the header insert as well.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Builds the sale number as branch number, then the ip value, then the sale counter
            ' padded to seven digits; for example "001", "002" and "45" give "0010020000045".
            numVenta = nroSucursal & ip & numVenta.PadLeft(7, "0")

            ' Iva is interest divided by 21 rounded to canDecimales, and gravada is interest minus
            ' that amount. For example, interest 210.00 gives Iva 10 and gravada 200. Both are
            ' turned into "." decimal text so they can be placed straight into the SQL.
            intImporteIva = Math.Round(Decimal.Parse(interesCancelado, System.Globalization.CultureInfo.InvariantCulture) / 21, canDecimales)
            Iva = intImporteIva.ToString.Replace(",", ".")

            intImporteIva = Decimal.Parse(interesCancelado, System.Globalization.CultureInfo.InvariantCulture) - intImporteIva
            gravada = intImporteIva.ToString.Replace(",", ".")

            ' The sale key is again MAX+1, read inside the open transaction. The sale stores the
            ' cancellation key in CODCANCELACION, which is the only link Eliminar uses to find and
            ' delete it.
            sql = "DECLARE @CODUSUARIO " & vbTab & "NUMERIC(9), " & vbCrLf & _
                  "@CODEMPRESA " & vbTab & vbTab & "    NUMERIC(9), " & vbCrLf & _
                  "@CODVENTA              NUMERIC(18), " & vbCrLf & _
                  "@CODCLIENTE            NUMERIC(25) " & vbCrLf & _
                  "SET @CODUSUARIO = " & codUsuario & " " & vbCrLf & _
                  "SET @CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  "SET @CODCLIENTE = " & codCliente & vbCrLf & _
                  "SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                  "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " & vbCrLf & _
                  "INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & _
                  "CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf & _
                  "TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf & _
                  "MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODCANCELACION) " & vbCrLf & _
                  "VALUES(@CODVENTA, " & codMoneda & ", " & _
                  "@COMPROBANTEFACTURA, @CODCLIENTE, " & vbCrLf & _
                  codSucursal & ", @CODUSUARIO, @CODEMPRESA, @NUMVENTA, @FECHACANCELACION, " & _
                  "@PORCDESCUENTO, " & vbCrLf & _
                  "@CAPITALCANCELADO, " & gravada & ", " & Iva & ", @DESCUENTO, " & _
                  "@COTIZACION1, @COTIZACION2, " & vbCrLf & _
                  "0, GETDATE(), 0, 1, '', " & codigo & ") " & vbCrLf

            ' Adds two sale lines under the new sale key: one for capital at the cancelled capital
            ' amount, and one for interest whose net price is interest minus interest/21 rounded
            ' to two decimals (210.00 gives 200.00), carrying the discount percentage.
            sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & vbCrLf & _
                  "INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                  "PRECIOVENTANETO, IVA, [DESC], PORCENCOMI) " & vbCrLf & _
                  "VALUES(@CONCEPTOCAPITAL,  @CODVENTA, 1, @CAPITALCANCELADO, " & vbCrLf & _
                   "@CAPITALCANCELADO, 0 , 0, 0) " & vbCrLf & _
                   "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ " & vbCrLf & _
                   "INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                   "PRECIOVENTANETO, IVA, [DESC], PORCENCOMI) " & vbCrLf & _
                   "VALUES(@CONCEPTOINTERES, @CODVENTA, 1, @INTERESCANCELADO, " & vbCrLf & _
                   (CDec(interesCancelado) - Math.Round(CDec(interesCancelado) / 21, 2)).ToString.Replace(",", ".") & ", 5 , @PORCDESCUENTO, 0) " & vbCrLf

            ' Advances the counter for the invoice voucher type by one for this IP and branch,
            ' separate from the cancellation counter set in the first batch.
            sql = sql & "/*********** ACTUALIZAMOS EL ULTIMO NUMERO EN DETPC ***********/ " & vbCrLf & _
                         "UPDATE DETPC SET " & vbCrLf & _
                         "ULTIMO = ULTIMO + 1 " & vbCrLf & _
                         "WHERE IP = @IP AND CODEMPRESA = @CODEMPRESA AND " & vbCrLf & _
                         "CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = @COMPROBANTEFACTURA" & vbCrLf

            ' Only the parameters new to this batch are added; the rest come from the first batch.
            cmd.CommandText = sql
            cmd.Parameters.Add(New SqlParameter("@NUMVENTA", numVenta))
            cmd.Parameters.Add(New SqlParameter("@COMPROBANTEFACTURA", comprobanteFactura))
            cmd.Parameters.Add(New SqlParameter("@PORCDESCUENTO", porcDescuento))
            cmd.Parameters.Add(New SqlParameter("@CONCEPTOCAPITAL", conceptoCapital))
            cmd.Parameters.Add(New SqlParameter("@CONCEPTOINTERES", conceptoInteres))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Receives cmd, which still carries the open transaction, so the audit entry commits
            ' or rolls back together with the cancellation. The total in the text is capital plus
            ' interest parsed with the invariant culture.
            auditoria.InsertarMovimiento("Cancelación de Préstamo - Cliente", _
                                         funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), _
                                         "", numeroVenta & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", CStr(codCliente), codEmpresa), _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(codMoneda), codEmpresa), _
                                         cotizacion1, cotizacion2, fechaCancelacion, fechaCancelacion, _
                                         "Autorizado por " & autorizado & " - " & observacion, _
                                         "Capital = " & capitalCancelado & " Interes = " & interesCancelado & " Tota Cancelado = " & (Decimal.Parse(capitalCancelado, System.Globalization.CultureInfo.InvariantCulture) + Decimal.Parse(interesCancelado, System.Globalization.CultureInfo.InvariantCulture)).ToString(System.Globalization.CultureInfo.InvariantCulture), _
                                         detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return codigo

        Catch ex As Exception

            ' If the rollback itself throws while the transaction still has a connection, the
            ' method returns 0 at once and shows no message; the Finally block still runs.
            Try

                myTrans.Rollback("InsertarCancelacion")

            Catch ex1 As Exception

                If Not myTrans.Connection Is Nothing Then

                    Return 0

                End If

            End Try

            ' Shows the full exception to the user, so this class expects to run inside a desktop
            ' UI.
            MsgBox(ex.ToString)

            Return 0

        Finally

            ' Clears parameters so the next method that uses the shared command starts with an
            ' empty list, then closes the connection.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)

        End Try

    End Function

    ''' <summary>
    ''' Reverses a cancellation created by Insertar and returns True on commit or False after
    ''' rollback. detalle must hold the same installment amounts that were paid, in the same
    ''' "1.234,56" format, because they are added back to the balances as given. numero is used only
    ''' in the audit text.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numero As Long, ByVal codCliente As Long, ByVal cancelado As Long, ByVal codMoneda As Long, _
                             ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codComprobante As Long, _
                             ByVal fechaCancelacion As String, _
                             ByVal autorizado As String, ByVal observacion As String, _
                             ByVal capitalCancelado As String, ByVal interesCancelado As String, _
                             ByVal detalle As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                             ByVal codSucursal As Long) As Boolean

        ' Opens its own named transaction; every delete and update below succeeds or fails as a
        ' whole.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCancelacion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            cmd.Parameters.Clear()
            ' For each installment it adds the paid amortization, interest and installment amount
            ' back to that installment and to the loan header, the inverse of the subtractions in
            ' Insertar.
            For i = 0 To detalle.Rows.Count - 1

                amortizacion = detalle.Rows(i).Item("AMORTIZACION")
                amortizacion = amortizacion.Replace(".", "")
                amortizacion = amortizacion.Replace(",", ".")

                interes = detalle.Rows(i).Item("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")

                Cuota = detalle.Rows(i).Item("CUOTA")
                Cuota = Cuota.Replace(".", "")
                Cuota = Cuota.Replace(",", ".")

                ' Each row uses its own index-suffixed parameters, so rows cannot overwrite each
                ' other's values.
                sql = sql & _
                         " UPDATE PRESTAMODETALLE SET SALDOAMORTI = SALDOAMORTI + @AMORTIZACION" & i & ", " & _
                         " SALDOINTERES = SALDOINTERES + @INTERES" & i & ", SALDOCUOTA = SALDOCUOTA + @CUOTA" & i & _
                         " WHERE CODPRESTAMO = " & cancelado & _
                         " AND NUMCUOTA = @LIN" & i & vbCrLf & _
                         " UPDATE PRESTAMOCABECERA SET SALDOCAPITAL = SALDOCAPITAL + @AMORTIZACION" & i & ", " & _
                         " SALDOINTERES = SALDOINTERES + @INTERES" & i & " WHERE CODPRESTAMO = " & cancelado & vbCrLf

                cmd.Parameters.Add(New SqlParameter("@LIN" & i, detalle.Rows(i).Item("LIN")))
                cmd.Parameters.Add(New SqlParameter("@AMORTIZACION" & i, amortizacion))
                cmd.Parameters.Add(New SqlParameter("@INTERES" & i, interes))
                cmd.Parameters.Add(New SqlParameter("@CUOTA" & i, Cuota))

            Next

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The sale lines are deleted before the sale, because they are found through the
            ' sale's CODCANCELACION link.
            sql = ""
            sql = "DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODCANCELACION = " & codigo & ")"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PRESTAMOVENTAS WHERE CODCANCELACION = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' The header discount is reduced by the sum of this cancellation's installment
            ' discounts before those detail rows are deleted in the same batch; in the other order
            ' the sum would read 0. For example, discounts of 20 and 30 take 50 off DESCUENTO.
            sql = "UPDATE PRESTAMOCABECERA SET DESCUENTO = DESCUENTO - (SELECT ISNULL(SUM(DESCUENTOCUOTA), 0) FROM PRESTAMOCANCELACIONDETALLE WHERE CODCANCELACION = " & codigo & ") WHERE CODPRESTAMO = " & cancelado & vbCrLf & _
                  "DELETE FROM PRESTAMOCANCELACIONDETALLE WHERE CODCANCELACION = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' The header row goes last, once nothing else refers to it.
            sql = "DELETE FROM PRESTAMOCANCELACION WHERE CODCANCELACION = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Same audit call as in Insertar, with the flag arguments in a different pattern,
            ' inside the same transaction.
            auditoria.InsertarMovimiento("Cancelación de Préstamo - Cliente", _
                                         funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), _
                                         "", numero & " Cliente = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", CStr(codCliente), codEmpresa), _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(codMoneda), codEmpresa), _
                                         cotizacion1, cotizacion2, fechaCancelacion, fechaCancelacion, _
                                         "Autorizado por " & autorizado & " - " & observacion, _
                                         "Capital = " & capitalCancelado & " Interes = " & interesCancelado & " Tota Cancelado = " & (Decimal.Parse(capitalCancelado, System.Globalization.CultureInfo.InvariantCulture) + Decimal.Parse(interesCancelado, System.Globalization.CultureInfo.InvariantCulture)).ToString(System.Globalization.CultureInfo.InvariantCulture), _
                                         detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)

            ' Only reached when every statement and the audit succeeded.
            myTrans.Commit()

            Return True

        Catch ex As Exception

            ' Same rollback handling as Insertar: a failed rollback with a live connection returns
            ' False without a message.
            Try

                myTrans.Rollback("EliminarCancelacion")

            Catch ex1 As Exception

                If Not myTrans.Connection Is Nothing Then

                    Return False

                End If

            End Try

            MsgBox(ex.ToString)

            Return False

        Finally

            ' Closes the connection; parameters were already cleared after the detail batch.
            ser.Cerrar(sqlc)

        End Try

    End Function

    ''' <summary>
    ''' The argument is matched against CODEMPRESA, so this returns every cancellation key of a
    ''' company. Errors are swallowed and an empty or partial table is returned.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT CODCANCELACION FROM PRESTAMOCANCELACION WHERE CODEMPRESA = " & codigo & " "

        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            ' Fill adds rows to the cleared shared table; no parameters are added here.
            da.Fill(dtCodigo)

        Catch ex As Exception

        Finally

            ser.Cerrar(sqlc)

        End Try

        Return dtCodigo

    End Function

    ''' <summary>
    ''' Returns zero or one row with the full cancellation header. Because every join is INNER, a
    ''' missing branch, voucher type, client, currency or loan row yields no row at all.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' Dates come back as dd/mm/yyyy text (style 103), and TOTALCANCELADO is capital plus
        ' interest minus discount; for example 1000 + 150 - 50 = 1100.
        sql = " SELECT S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              "T.CODCOMPROBANTE, RTRIM(T.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              "C.NUMEROCANCELACION, CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              "RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & _
              "CA.CODPRESTAMO AS CODPRESTAMOCANCELADO, CA.NUMPRESTAMO AS NUMPRESTAMOCANCELADO, " & _
              "CONVERT(VARCHAR(10), C.FECHACANCELACION, 103) AS FECHACANCELACION, " & _
              "CONVERT(VARCHAR(10), C.FECHAPROCESO, 103) AS FECHAPROCESO, C.CODMONEDA AS CODMONEDA, " & _
              "RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              "C.COTIZACION1 AS COTIZACION1, C.COTIZACION2 AS COTIZACION2, " & _
              "RTRIM(C.AUTORIZADO) AS AUTORIZADO, RTRIM(C.OBSERVACION) AS OBSERVACION, " & _
              "C.CAPITALCANCELADO, C.INTERESCANCELADO, C.DESCUENTO, (C.CAPITALCANCELADO + C.INTERESCANCELADO - C.DESCUENTO) AS TOTALCANCELADO " & _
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

            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally

            ser.Cerrar(sqlc)

        End Try

        Return dtDescripcion

    End Function

    ''' <summary>
    ''' Loads the installments saved for one cancellation, ordered by installment number;
    ''' VENCIMIENTO is always an empty string here.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable

        ' dtDetalle is shared with DsRecorrerCuotas. Clearing rows keeps the columns, so after
        ' both methods have run the table holds the union of their columns, and columns that one
        ' query does not return stay null.
        dtDetalle.Rows.Clear()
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

            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally

            ser.Cerrar(sqlc)

        End Try

        Return dtDetalle

    End Function

    ''' <summary>
    ''' Loads the open installments of a loan: not deleted and with a pending installment balance
    ''' above zero. The balances are returned under the same column names Insertar and Eliminar read
    ''' from detalle.
    ''' </summary>
    Public Function DsRecorrerCuotas(ByVal codigo As Long) As DataTable

        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' ATRASO is the number of days from the due date to now, so it is negative for
        ' installments not yet due; for example, due 10 days from now gives -10.
        sql = " SELECT PD.NUMCUOTA AS LIN, " & _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS VENCIMIENTO," & _
              " DATEDIFF(DAY, PD.FECHAVCTO, GETDATE()) AS ATRASO, " & _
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

            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally

            ser.Cerrar(sqlc)

        End Try

        Return dtDetalle

    End Function

    ''' <summary>
    ''' Verifica el numero generado automaticamente, si ya existe para la compañia, sucursal, usuario. Y si existe en el rango de la forma de numeración
    ''' </summary>
    ''' <param name="numero">Ultimo numero generado</param>
    Public Function ValidarNumero(ByVal numero As String, ByVal sucursal As Long, ByVal ip As String, _
                                  ByVal comprobante As Long, ByVal codEmpresa As Long) As Boolean

        ' The filter uses the IP column together with branch, voucher type and company, and also
        ' requires the number to fall between RANGO1 and RANGO2.
        ser.Abrir(sqlc)

        Dim existe As Boolean

        sql = ""
        ' Any matching row means True; the selected value itself is never read.
        sql = "SELECT ISNULL(@NUMERO, '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " & sucursal & _
              " AND IP = @IP AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & _
              codEmpresa & " AND @NUMERO >= RANGO1 AND @NUMERO <= RANGO2 "

        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.Add(New SqlParameter("@IP", IIf(ip Is Nothing, "", ip)))
            cmd.Parameters.Add(New SqlParameter("@NUMERO", numero))

            dr = cmd.ExecuteReader()

            ' Any exception leaves existe at its default False, so an error looks the same as a
            ' number outside the range.
            If dr.HasRows Then

                existe = True

            Else

                existe = False

            End If

        Catch ex As Exception

        Finally

            ' The reader field may still point to a reader from an earlier call, so it is checked
            ' for Nothing before Close; closing an already closed reader does nothing.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)

        End Try

        ' Returned after the Finally block has closed the connection.
        Return existe

    End Function

#End Region

End Class
