' Edits, deletes and reads loan cash receipts on SQL Server, using connection, command,
' transaction, adapter and DataTable members shared across the class. Modificar and Eliminar open
' the connection with ser.Abrir and run their statements in one named snapshot transaction on the
' shared cmd. They hand that cmd to the audit call, then commit or roll back and close with
' ser.Cerrar. The reader methods each clear a class-level table, fill it from one query and return
' that same table, so the next call refills what a caller already holds. Eliminar reads the shared
' detail and payment-form tables rather than parameters, so DsRecorrerDetalle and
' DsRecorrerFormaCobro need to have been run for the same receipt first.
Imports System.Data.SqlClient
Partial Public Class CajaIngreso

#Region "Declaraciones"

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Only the association, member and record-stamp columns of the receipt header are written.
    ''' Most other arguments only feed the audit text, where codes become descriptions and the four
    ''' tables contribute just their row counts. Returns True after commit and False after any
    ''' failure, which is also shown in a message box.
    ''' </summary>
    Public Function Modificar(ByVal codIngreso As Long, ByVal codSucursal As Long, ByVal codCaja As Long, _
                              ByVal codCajero As Long, ByVal codComprobante As Long, ByVal codCliente As String, _
                              ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaProceso As String, _
                              ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                              ByVal importe As String, ByVal vuelto As String, ByVal canDecimales As Integer, _
                              ByVal dtDetalle As DataTable, ByVal dtFormaCobro As DataTable, _
                              ByVal dtPrestamo As DataTable, ByVal dtCheque As DataTable, _
                              ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                              ByVal ip As String, _
                              ByVal codAsociacion As String, ByVal codSocio As String) As Boolean

        'para los clientes que son null
        If codCliente = 0 Then codCliente = "NULL"
        ' A code of 0 becomes the unquoted SQL literal NULL in the UPDATE below, so the column is
        ' cleared; any other value is concatenated as given.
        If codAsociacion = 0 Then codAsociacion = "NULL"
        If codSocio = 0 Then codSocio = "NULL"
        '----------------------------------------------------------------------------------------
        ser.Abrir(sqlc)
        ' The name passed here is the one Rollback uses below; snapshot isolation works only if
        ' the database allows it.
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "ModificarIngreso")
        cmd.Connection = sqlc
        ' The audit call later receives this same cmd, already bound to the transaction.
        cmd.Transaction = myTrans
        Try

            '--------------------------------------modificamos la cabecera-------------------------
            'actualizando los datos de la cabecera
            sql = ""
            ' The ELIMINADO = 0 filter leaves a soft-deleted receipt untouched: the update then
            ' affects zero rows and the method still commits and returns True.
            sql = " UPDATE PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                  " SET CODASOCIACION = " & codAsociacion & ", " & vbCrLf & _
                  " CODSOCIO = " & codSocio & ", FECGRA = GETDATE() " & vbCrLf & _
                  " WHERE CODINGRESO = " & codIngreso & " " & vbCrLf & _
                  " AND ELIMINADO = 0 "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'auditoria
            auditoria.InsertarMovimiento("Ingresos", _
                                         funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                         funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                         numero & " Cliente  = " & _
                                         funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa), _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), _
                                         cotizacion1, cotizacion2, fechaMovimiento, fechaProceso, "", _
                                         "Importe = " & importe & " Vuelto = " & vuelto, _
                                         "Detalle = " & dtDetalle.Rows.Count & " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & _
                                         " Préstamos = " & dtPrestamo.Rows.Count & " Cheques " & dtCheque.Rows.Count, _
                                         0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' If Rollback itself fails, both branches end by returning False; the inner check only
            ' decides whether that happens inside the handler or just after it.
            Try
                myTrans.Rollback("ModificarIngreso")
            Catch e2 As Exception
                If Not myTrans.Connection Is Nothing Then Return False
            End Try
            Return False
        Finally
            ' Clearing parameters here keeps the shared cmd free of leftovers for the next method
            ' that reuses it.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Reverses a receipt in four steps: puts each loan payment back onto the loan balances,
    ''' physically deletes the receipt with its cheques, payment forms, detail lines, payments and
    ''' linked sales, reopens contribution instalments, and audits. All steps share one snapshot
    ''' transaction, so a failure at any step rolls back the earlier ones.
    ''' </summary>
    Public Function Eliminar(ByVal codIngreso As Long, ByVal numIngreso As String, _
                             ByVal fechaIngreso As String, _
                             ByVal fechaProceso As String, ByVal codCaja As Long, _
                             ByVal codCajero As Long, ByVal codComprobante As Long, _
                             ByVal codCliente As Long, ByVal codMoneda As Long, _
                             ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                             ByVal importe As String, ByVal vuelto As String, _
                             ByVal CodSucursal As Long, ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean
        Dim filas As Integer

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "EliminarIngreso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        ' The client name is looked up before any statement of the transaction runs, so the audit
        ' text can name the client after the deletions.
        Dim cliente As String = _
            funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa)

        Try

            'eliminando las amortizaciones la mora con su cobro
            sql = ""
            ' The cursor walks the receipt's non-deleted PRESTAMOCOBRO rows by loan and
            ' instalment. It adds capital, interest, instalment and insurance amounts back to the
            ' balances and takes collected late fees and discounts off. In each pass the header
            ' update reads the instalment's MORA before the detail update sets it to 0, so
            ' swapping the two would subtract zero from TOTALMORA. Example: an instalment with
            ' MORA 50 and collected mora 50 lowers the loan's TOTALMORA and MORACOBRADA by 50
            ' each, then zeroes the instalment's MORA.
            sql = " DECLARE " & vbCrLf & _
                  " @CODINGRESO " & vbTab & vbTab & "NUMERIC(9), " & vbCrLf & _
                  " @CODPRESTAMO " & vbTab & vbTab & "NUMERIC(9), " & vbCrLf & _
                  " @NUMCUOTA " & vbTab & vbTab & "NUMERIC(9), " & vbCrLf & _
                  " @AMORTIZACION" & vbTab & vbTab & "NUMERIC(18, 5), " & vbCrLf & _
                  " @INTERES   " & vbTab & vbTab & "NUMERIC(18, 5), " & vbCrLf & _
                  " @IMPORTECUOTA" & vbTab & vbTab & "NUMERIC(18, 5), " & vbCrLf & _
                  " @MORA " & vbTab & vbTab & vbTab & "NUMERIC(18, 5), " & vbCrLf & _
                  " @DESCUENTO " & vbTab & vbTab & "NUMERIC(18, 5), " & vbCrLf & _
                  " @SEGURO " & vbTab & "    " & vbTab & "NUMERIC(18, 5) " & vbCrLf & _
                  " SET" & vbTab & "            @CODINGRESO = " & codIngreso & " " & vbCrLf & _
                  " DECLARE CURSOR_COBRO CURSOR FOR " & vbCrLf & _
                  " SELECT CODPRESTAMO, NUMCUOTA, AMORTIZACION, INTERES, " & vbCrLf & _
                  " CUOTA, MORA, DESCUENTO, SEGURO " & vbCrLf & _
                  " FROM PRESTAMOCOBRO " & vbCrLf & _
                  " WHERE CODINGRESO = @CODINGRESO " & vbCrLf & _
                  " AND ELIMINADO = 0 " & vbCrLf & _
                  " ORDER BY CODPRESTAMO, NUMCUOTA " & vbCrLf & _
                  " OPEN CURSOR_COBRO " & vbCrLf & _
                  " FETCH NEXT FROM CURSOR_COBRO INTO @CODPRESTAMO, @NUMCUOTA, @AMORTIZACION, @INTERES, " & vbCrLf & _
                  "                                   @IMPORTECUOTA, @MORA, @DESCUENTO, @SEGURO " & vbCrLf & _
                  " WHILE @@FETCH_STATUS = 0 " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  " UPDATE PRESTAMOCABECERA " & vbCrLf & _
                  " SET SALDOCAPITAL = SALDOCAPITAL + @AMORTIZACION, " & vbCrLf & _
                  " SALDOINTERES = SALDOINTERES + @INTERES, " & vbCrLf & _
                  " TOTALMORA = TOTALMORA - (SELECT MORA FROM PRESTAMODETALLE WHERE CODPRESTAMO = @CODPRESTAMO AND NUMCUOTA = @NUMCUOTA AND ELIMINADO = 0), " & vbCrLf & _
                  " MORACOBRADA = MORACOBRADA - @MORA, " & vbCrLf & _
                  " DESCUENTO = DESCUENTO - @DESCUENTO " & vbCrLf & _
                  " WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                  " AND ELIMINADO = 0 " & vbCrLf & _
                  " UPDATE PRESTAMODETALLE " & vbCrLf & _
                  " SET SALDOAMORTI = SALDOAMORTI + @AMORTIZACION, " & vbCrLf & _
                  " SALDOINTERES = SALDOINTERES + @INTERES, " & vbCrLf & _
                  " SALDOCUOTA = SALDOCUOTA + @IMPORTECUOTA, " & vbCrLf & _
                  " SALDOSEGURO = SALDOSEGURO + @SEGURO," & vbCrLf & _
                  " MORA = 0, " & vbCrLf & _
                  " MORACOBRADA = MORACOBRADA - @MORA, " & vbCrLf & _
                  " DESCUENTOCUOTA = DESCUENTOCUOTA - @DESCUENTO " & vbCrLf & _
                  " WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                  " AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                  " AND ELIMINADO = 0 " & vbCrLf & _
                  " FETCH NEXT FROM CURSOR_COBRO INTO @CODPRESTAMO, @NUMCUOTA, @AMORTIZACION, @INTERES, " & vbCrLf & _
                  "                                   @IMPORTECUOTA, @MORA, @DESCUENTO, @SEGURO " & vbCrLf & _
                  " End " & vbCrLf & _
                  " CLOSE CURSOR_COBRO  " & vbCrLf & _
                  " DEALLOCATE CURSOR_COBRO "

            ' This batch must run before the deletes below, because it reads the PRESTAMOCOBRO
            ' rows they remove.
            cmd.CommandText = sql
            cmd.CommandTimeout = 999999999
            cmd.ExecuteNonQuery()
            sql = ""
            'eliminando los detalle

            sql = " DELETE PRESTAMOCAJAINGCHEQUE WHERE CODINGRESO = " & codIngreso & " AND TESORERIA = 0 " & vbCrLf & _
                    " DELETE PRESTAMOCAJAINGCHEQUE WHERE CODINGRESO = " & codIngreso & " AND TESORERIA = 1 " & vbCrLf & _
                    " DELETE PRESTAMOCAJAINGFORCOB WHERE CODINGRESO = " & codIngreso & " " & vbCrLf & _
                    " DELETE PRESTAMOCAJAINGRESODET WHERE CODINGRESO IN (SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                    "                               WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & ") " & vbCrLf & _
                    " DELETE PRESTAMOCOBRO WHERE CODINGRESO = " & codIngreso & " " & vbCrLf & _
                    " DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS  " & vbCrLf & _
                    "                                   WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & ")  " & vbCrLf & _
                    " DELETE FROM PRESTAMOVENTAS WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & " " & vbCrLf & _
                    " DELETE PRESTAMOCAJAINGRESOCAB WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & " "

            ' Children go before the header: cheques of both TESORERIA values, payment forms,
            ' detail lines, payments, sales detail before sales, and the receipt header last.
            ' Detail, sales and header rows are removed only when they carry the given
            ' codComprobante. With a mismatched code those stay, while cheques, payment forms and
            ' payments are still deleted.
            cmd.CommandText = sql
            cmd.CommandTimeout = 999999999
            cmd.ExecuteNonQuery()

            ' dtDetalle here is the class table last filled by DsRecorrerDetalle; when it is
            ' empty, no contribution is reopened.
            If dtDetalle.Rows.Count > 0 Then

                For i = 0 To dtDetalle.Rows.Count - 1

                    ' Math.Round yields a whole number, so 1234.6 becomes the text 1235 and the
                    ' Replace calls find no separator to change. The variable is overwritten on
                    ' every row, so the audit line shows the last row's rounded amount instead of
                    ' the importe passed in.
                    importe = Math.Round(dtDetalle.Rows(i)("IMPORTE"))
                    importe = importe.Replace(".", "")
                    importe = importe.Replace(",", ".")
                    ' *****************restar el aporte a la cuota de aporte********************
                    If (funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", CStr(Val(dtDetalle.Rows(i)("codconcepto"))), codEmpresa)) = 2 Then
                        ' Reached only when funcion.Validar_Tabla returns 2 for the row's concept
                        ' code, which Val normalizes first, so a value like 02 is looked up as 2.
                        sql = ""
                        ' Contributions are matched by client and payment day only, not by
                        ' receipt, so every contribution of this client paid that day is reopened.
                        ' Each gets back its own month's amount as SALDO.
                        sql = " UPDATE APORTE " & vbCrLf & _
                               " SET SALDO = IMPORTE, FECHAPAGO = NULL " & vbCrLf & _
                               " WHERE CODCLIENTE = " & codCliente & " AND CAST(FECHAPAGO AS DATE) = @FECHAINGRESO " & vbCrLf

                        ' TOTALAPORTE drops by the rounded detail amount rather than by the
                        ' reopened SALDO values: a row of 1235 lowers it by exactly 1235.
                        sql = sql & " UPDATE PRESTAMOCLIENTE " & vbCrLf & _
                            " SET TOTALAPORTE = TOTALAPORTE - " & importe & " " & vbCrLf & _
                            " WHERE CODCLIENTE = " & codCliente & "  " & vbCrLf

                        cmd.CommandText = sql
                        ' A leftover @FECHAINGRESO would make AddWithValue add a duplicate name,
                        ' so it is dropped first. It is removed again after execution so that
                        ' later passes and the audit call on this cmd do not carry it.
                        If cmd.Parameters.Contains("@FECHAINGRESO") Then cmd.Parameters.RemoveAt("@FECHAINGRESO")
                        ' The date goes in as text, so SQL Server must convert it to compare with
                        ' the DATE cast; its format has to suit the server's date settings.
                        cmd.Parameters.AddWithValue("@FECHAINGRESO", fechaIngreso)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.RemoveAt("@FECHAINGRESO")
                        '-------------------fin del aporte-----------------------------------
                    End If

                Next
            End If

            'auditoria
            auditoria.InsertarMovimiento("Ingresos", _
                                         funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                         funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                         numIngreso & " Cliente  = " & _
                                         cliente, _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                         cotizacion1, cotizacion2, fechaIngreso, fechaProceso, "", _
                                         "Importe = " & importe & " Vuelto = " & vuelto, _
                                         "Detalle = " & dtDetalle.Rows.Count & " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & _
                                         " Préstamos = " & dtPrestamo.Rows.Count & " Cheques " & dtCheque.Rows.Count, _
                                         0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True
        Catch ex As Exception

            ' Here the rollback runs before the message box, so the transaction ends before the
            ' user dismisses the dialog.
            Try
                myTrans.Rollback("EliminarIngreso")
            Catch e2 As Exception
                If Not myTrans.Connection Is Nothing Then Return False
            End Try

            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsImporte_Cuota(ByVal codCliente As Long)


        ' After a shown error the cleared, empty table is still returned. Only positive
        ' balances with a movement date up to now are listed.
        dtImporte_cuota.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Saldo > 0 already drops null balances, so ISNULL never yields a 0 row; the result is a
        ' single column of balances with no period attached.
        sql = " select (ISNULL(saldo, 0)) as Saldo from APORTE" & _
              " where CODCLIENTE = " & codCliente & " and fechamovimiento <= GETDATE() AND Saldo > 0 "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' Fill appends to dtImporte_cuota, which is why the table is emptied at the start of
            ' each call.
            da = New SqlDataAdapter(cmd)
            da.Fill(dtImporte_cuota)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtImporte_cuota

    End Function

    ''' <summary>
    ''' Lists the client's open contribution instalments, oldest first by ANNO then MES. Errors are
    ''' rethrown to the caller instead of shown, and the returned table is the shared
    ''' dtCobro_Aporte.
    ''' </summary>
    Public Function dsCobro_Aporte(ByVal codCliente As Long)


        dtCobro_Aporte.Rows.Clear()
        ser.Abrir(sqlc)

        sql2 = "SELECT CODAPORTE,CODCLIENTE, SALDO, MES, ANNO " & _
               " FROM APORTE WHERE CODCLIENTE = " & codCliente & " AND FECHAMOVIMIENTO <= GETDATE() AND SALDO > 0 ORDER BY ANNO, MES" & vbCrLf

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCobro_Aporte)
        Catch ex As Exception
            Throw
        Finally

        End Try

        Return dtCobro_Aporte

    End Function

    ''' <summary>
    ''' With usuNivel 1, the receipts of every cashier of the caja are listed; any other level adds
    ''' CODCAJERO to the filter. Both branches keep non-deleted receipts that have a detail line of
    ''' concept 1 or 2 and fall in the current calendar year or the five before it, so in year Y
    ''' anything from Y-5 onward qualifies. DISTINCT merges a receipt's several detail rows into one
    ''' ascending code.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal caja As Long, ByVal cajero As Long, ByVal usuNivel As Long, ByVal CodEmpresa As Long) As DataTable

        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        If usuNivel = 1 Then
            sql = "SELECT DISTINCT PC.CODINGRESO " & _
                  "FROM PRESTAMOCAJAINGRESOCAB PC " & _
                  "INNER JOIN PRESTAMOCAJAINGRESODET PD ON PC.CODINGRESO = PD.CODINGRESO " & _
                  "WHERE  PD.CODCONCEPTO IN (1, 2) AND PC.ELIMINADO = 0 AND CODCAJA = " & caja & " AND CODEMPRESA = " & CodEmpresa & _
                 " AND YEAR(PC.FECHAINGRESO) >= (YEAR(GETDATE()) - 5)" & _
                  " ORDER BY PC.CODINGRESO "

        Else
            sql = "SELECT DISTINCT PC.CODINGRESO " & _
                  "FROM PRESTAMOCAJAINGRESOCAB PC " & _
                  "INNER JOIN PRESTAMOCAJAINGRESODET PD ON PC.CODINGRESO = PD.CODINGRESO " & _
                  "WHERE  PD.CODCONCEPTO IN (1, 2) AND PC.ELIMINADO = 0 AND CODCAJA = " & caja & " AND CODCAJERO = " & cajero & _
                  " AND CODEMPRESA = " & CodEmpresa & " AND YEAR(PC.FECHAINGRESO) >= (YEAR(GETDATE()) - 5)" & _
                  " ORDER BY PC.CODINGRESO "
        End If

        ' Errors are swallowed, so a failure returns dtCodigo with no notice.
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCodigo
    End Function

    ''' <summary>
    ''' Yields one copy of the header per detail line, because of the inner join to
    ''' PRESTAMOCAJAINGRESODET. A receipt with no detail lines, or one marked ELIMINADO, yields no
    ''' row. Client, association and member are outer joins that fall back to 0 and empty text. Both
    ''' dates come back as dd/mm/yyyy text (style 103).
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT ISNULL(T.CODCOMPROBANTE, 0) AS CODCOMPROBANTE, " & _
              " ISNULL(RTRIM(T.NUMTIPOCOMPRO), '') AS NUMCOMPROBANTE, ISNULL(RTRIM(T.DESCOMPROBANTE), '') AS DESCOMPROBANTE, " & _
              " I.NUMINGRESO, ISNULL(CL.CODCLIENTE, 0) AS CODCLIENTE, " & _
              " ISNULL(RTRIM(CL.NUMCLIENTE), '') AS NUMCLIENTE, " & _
              " ISNULL(LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)), '') AS CLIENTE, " & _
              " ISNULL(A.CODASOCIACION, 0) AS CODASOCIACION, " & _
              " ISNULL(RTRIM(A.NUMASOCIACION), '') AS NUMASOCIACION, " & _
              " ISNULL(RTRIM(A.DESCRIPCION), '') AS DESASOCIACION, " & _
              " ISNULL(S.CODSOCIO, 0) AS CODSOCIO, " & _
              " ISNULL(RTRIM(S.NUMSOCIO), '') AS NUMSOCIO, " & _
              " ISNULL(LTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)), '') AS DESSOCIO, " & _
              " CONVERT(VARCHAR, I.FECHAINGRESO, 103) AS FECHAINGRESO, " & _
              " CONVERT(VARCHAR, I.FECHAPROCESO, 103) AS FECHAPROCESO, " & _
              " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " I.COTIZACION1, I.COTIZACION2, I.IMPORTE, I.VUELTOMI " & _
              " FROM PRESTAMOCAJAINGRESOCAB I INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
              " INNER JOIN PRESTAMOCAJAINGRESODET PD ON I.CODINGRESO = PD.CODINGRESO " & _
              " INNER JOIN MONEDA M ON I.CODMONEDA = M.CODMONEDA " & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON I.CODCLIENTE = CL.CODCLIENTE " & _
              " LEFT OUTER JOIN ASOCIACION A ON I.CODASOCIACION = A.CODASOCIACION " & _
              " LEFT OUTER JOIN ASOCIACIONSOCIOS S ON I.CODSOCIO = S.CODSOCIO " & _
              " WHERE I.CODINGRESO = " & codigo & " " & _
              " AND I.ELIMINADO = 0 " & _
              " --AND PD.CODCONCEPTO IN (1, 2)"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion

    End Function

    ''' <summary>
    ''' Each row pairs a detail line with its concept, giving the codconcepto and IMPORTE columns
    ''' that Eliminar's contribution reversal reads by name.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codIngreso As Long)

        'DETALLE PRESTAMO===============================================================================================================

        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT C.CODCONCEPTO, RTRIM(C.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(C.DESCONCEPTO) AS DESCONCEPTO, " & _
              " D.CODPRESTAMO, D.IMPORTE, RTRIM(D.OBSERVACION) AS OBSERVACION " & _
              " FROM PRESTAMOCAJAINGRESODET D INNER JOIN PRESTAMOCAJACONCEPTO C ON D.CODCONCEPTO = C.CODCONCEPTO " & _
              " WHERE CODINGRESO = " & codIngreso & " " & _
              " AND D.ELIMINADO = 0 "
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
    ''' Fills the shared dtFormaCobro with each payment form of the receipt, its currency, rates and
    ''' amount; Eliminar uses only its row count, for the audit text.
    ''' </summary>
    Public Function DsRecorrerFormaCobro(ByVal codIngreso As Long)

        'DETALLE FORMA COBRO=======================================================================================

        dtFormaCobro.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT F.CODFORCOBRO, RTRIM(F.NUMFORCOBRO) AS NUMFORCOBRO, RTRIM(F.DESFORCOBRO) AS DESFORCOBRO, " & _
                " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                " C.COTIZACION1, C.COTIZACION2, C.IMPORTE " & _
                " FROM PRESTAMOCAJAINGFORCOB C INNER JOIN TIPOFORMACOBRO F ON C.CODFORCOBRO = F.CODFORCOBRO " & _
                " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
                " WHERE CODINGRESO = " & codIngreso & " AND ELIMINADO = 0"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtFormaCobro)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtFormaCobro

    End Function

#End Region

End Class
