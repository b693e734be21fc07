Imports System.Data.SqlClient

''' <summary>
''' Data access for loan applications: every public method opens sqlc through ser, runs one SQL
''' batch or query on the shared cmd, and passes sqlc to ser.Cerrar in Finally. The connection,
''' command, transaction, reader, adapter, SQL text, loop counter and result tables are all instance
''' fields, so calls on one instance must not overlap. Each method rebinds cmd.Connection before
''' using it.
''' </summary>
Public Class SolicitudPrestamoCliente
    ''' <summary>
    ''' funcion supplies the branch and currency descriptions that each audit call passes.
    ''' auditoria.InsertarMovimiento is handed cmd while cmd still carries the method's open
    ''' transaction.
    ''' </summary>
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' sqlc and cmd are created once and reused by every method. ser.Abrir and ser.Cerrar bracket
    ''' each use, and BeginTransaction in the writing methods needs sqlc to be open at that point.
    ''' </summary>
    Dim sqlc As New SqlClient.SqlConnection
    Dim cmd As New SqlClient.SqlCommand
    ''' <summary>
    ''' Each writing method reassigns myTrans. The name it gives to BeginTransaction is the one
    ''' passed to Rollback in the matching Catch, so the whole transaction is undone.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction
    Dim sql As String

    ''' <summary>
    ''' Each table is filled by one query method and returned as the same instance every time. The
    ''' next call clears its rows first, so a caller still holding an earlier result sees it emptied
    ''' and refilled.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtCodeudor As New DataTable("CODEUDOR")
    Dim dtDetalle As New DataTable("DETALLE")
    ''' <summary>
    ''' Although it has the same table name as dtDetalle, this is a separate object, filled only by
    ''' DsRecorrerPrestamosVigentes.
    ''' </summary>
    Dim dtPrestamosVigentes As New DataTable("DETALLE")

    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter

    ''' <summary>
    ''' i is the loop counter for the co-debtor and authorisation loops, and is shared as a field
    ''' like the rest.
    ''' </summary>
    Dim i As Integer

    ''' <summary>
    ''' Inserts a new loan application and its co-debtor links in one batch, writes an audit record,
    ''' and commits. It returns True on commit, or False after any failure once a rollback has been
    ''' attempted. The stored application number is computed in SQL, so numsolicitud only reaches
    ''' the audit record. codeudor must have a CODCODEUDOR column, as the table from
    ''' DsRecorrerCodeudor does.
    ''' </summary>
    Public Function Insertar(ByVal numsolicitud As Long, ByVal fechasolicitud As String, ByVal codcliente As Long, _
                              ByVal monto As String, ByVal relacion As String, ByVal plazo As Long, _
                              ByVal observacion As String, ByVal succodigo As Long, _
                              ByVal usucodigo As Long, ByVal empcodigo As Long, _
                              ByVal moneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                              ByVal codeudor As DataTable, _
                              ByVal codTipoPrestamo As Long, _
                              ByVal porInteres As Decimal, ByVal porSeguro As Decimal, _
                              ByVal cuotas As Long, ByVal primerVencimiento As String, ByVal TipoPlazo As String, _
                              ByVal porMoratorio As Decimal _
                              ) As Boolean

        Call ser.Abrir(sqlc)
        ' ReadCommitted isolation with a named transaction. Everything up to Commit, the audit
        ' write included, is undone together on failure.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarSolicitud")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' Both keys are computed on the server. @CODIGO is the table-wide maximum CODSOLICITUD
            ' plus one. The loop starts at the table-wide maximum NUMSOLICITUD plus one and steps
            ' up while that number already exists for this empresa; ISNULL on MAX makes @EXISTE 0
            ' for a free number, which ends the loop. Example: on an empty table, @CODIGO and
            ' @NUMORDEN are both 1, @EXISTE is 0, and 1 is stored. The percentages become
            ' literals: a comma-decimal culture renders 12,5, dots are dropped and the comma
            ' swapped, giving 12.5 for SQL.
            sql = " DECLARE @CODIGO AS NUMERIC(25), " & _
                        " @CONDICION INTEGER, " & _
                        " @NUMEROCOMPROBANTE INTEGER, " & _
                        " @NUMORDEN INTEGER, " & _
                        " @EXISTE NUMERIC(18) " & vbNewLine & vbNewLine & _
                        " SET @CODIGO = (SELECT ISNULL(MAX(CODSOLICITUD), 0) + 1 FROM PRESTAMOSOLICITUD) " & vbNewLine & _
                        " SET @CONDICION = 10 " & vbNewLine & _
                        " SET @NUMORDEN = (SELECT ISNULL(MAX(NUMSOLICITUD) + 1,1) AS ULTIMO FROM PRESTAMOSOLICITUD) " & vbNewLine & _
                        " WHILE @CONDICION = 10 " & vbNewLine & _
                        "	BEGIN " & vbNewLine & _
                        "		SELECT @EXISTE = ISNULL(MAX(CODSOLICITUD),0) FROM PRESTAMOSOLICITUD " & vbNewLine & _
                        "                             WHERE NUMSOLICITUD = @NUMORDEN  AND CODEMPRESA = " & empcodigo & " " & vbNewLine & _
                        "		IF @EXISTE = 0 " & vbNewLine & _
                        "			BEGIN " & vbNewLine & _
                        "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbNewLine & _
                        "				SET @CONDICION = 20 " & vbNewLine & _
                        "			END " & vbNewLine & _
                        "		ELSE " & vbNewLine & _
                        "			BEGIN " & vbNewLine & _
                        "				SET @NUMORDEN = @NUMORDEN + 1 " & vbNewLine & _
                        "			END " & vbNewLine & _
                        "		END " & vbNewLine & vbNewLine & _
                        " INSERT INTO PRESTAMOSOLICITUD(CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, " & vbNewLine & _
                        "                               IMPORTE, RELACIONIMPORTE, CODMONEDA, PLAZO, CODUSUARIO, CODEMPRESA, ELIMINADO, " & vbNewLine & _
                        "                               OBSERVACION, FECGRA, FECELI, CODUSUARIOAUT, CODEMPRESAAUT, FECAUT, " & vbNewLine & _
                        "                               COTIZACION1, COTIZACION2, AUTORIZADO, CODTIPOPRESTAMO, " & vbNewLine & _
                        "                               CUOTAS, TIPOPLAZO, " & vbNewLine & _
                        "                               PORINTERES, PORSEGURO, " & vbNewLine & _
                        "                               PRIMERVENCIMIENTO, PORMORATORIO) " & vbNewLine & _
                        " VALUES(@CODIGO, @NUMEROCOMPROBANTE, CAST(@PFECHASOLICITUD AS DATETIME), " & codcliente & ", " & vbNewLine & _
                        "        @PMONTO, @PRELACION, " & moneda & ", " & plazo & ", " & usucodigo & ", " & empcodigo & ", 0, " & vbNewLine & _
                        "        @POBSERVACION, GETDATE(), NULL, NULL, NULL, NULL, " & vbNewLine & _
                        "        @PCOTIZACION1, @PCOTIZACION2, 0, " & codTipoPrestamo & ", " & vbNewLine & _
                        "        " & cuotas & ", @PTIPOPLAZO, " & vbNewLine & _
                        "        " & porInteres.ToString.Replace(".", "").Replace(",", ".") & ", " & porSeguro.ToString.Replace(".", "").Replace(",", ".") & ", " & vbNewLine & _
                        "        CAST(@PPRIMERVENCIMIENTO AS DATETIME), " & porMoratorio.ToString.Replace(".", "").Replace(",", ".") & " ) " & vbNewLine

            ' One INSERT per co-debtor row is appended to the same batch, each using @CODIGO so
            ' the link points at the header row just inserted. An empty table adds none.
            For i = 0 To codeudor.Rows.Count - 1
                sql = sql & " INSERT INTO PRESTAMOSOLICITUDCODEUDOR(CODCODEUDOR, CODSOLICITUD) " & vbNewLine & _
                            " VALUES(" & codeudor.Rows(i).Item("CODCODEUDOR") & ", @CODIGO) " & vbNewLine
            Next

            ' Cleared first because cmd is shared and may still hold another call's parameters.
            ' Text values go as parameters, with Nothing replaced by an empty string. In SQL
            ' Server, CAST of an empty string to DATETIME gives 1900-01-01 rather than NULL.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@PFECHASOLICITUD", If(fechasolicitud, ""))
            cmd.Parameters.AddWithValue("@PMONTO", If(monto, ""))
            cmd.Parameters.AddWithValue("@PRELACION", If(relacion, ""))
            cmd.Parameters.AddWithValue("@POBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@PCOTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@PCOTIZACION2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@PTIPOPLAZO", If(TipoPlazo, ""))
            cmd.Parameters.AddWithValue("@PPRIMERVENCIMIENTO", If(primerVencimiento, ""))

            cmd.CommandText = sql
            ' The key search, header insert and co-debtor inserts all run in one round trip inside
            ' myTrans.
            cmd.ExecuteNonQuery()
            ' Cleared before the audit call so the @P values are not attached to cmd when
            ' auditoria receives it.
            cmd.Parameters.Clear()

            'INSERTAMOS EN AUDITORIA
            auditoria.InsertarMovimiento("Solicitud de Préstamo", _
                                         funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", succodigo, empcodigo), _
                                         "", numsolicitud, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", moneda, empcodigo), _
                                         "", "", fechasolicitud, fechasolicitud, "", monto, 0, 1, 0, 0, usucodigo, empcodigo, cmd)


            ' The audit write comes before Commit, so a failure there also rolls back the
            ' application. The flag arguments here are 0,1,0,0, against 0,0,1,0 in Modificar and
            ' 0,0,0,1 in Eliminar.
            myTrans.Commit()
            Return True

        Catch ex As Exception
            ' The exception text is shown before the rollback. If Rollback itself fails, its text
            ' is shown too, and the result is False either way.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarSolicitud")
            Catch ex2 As Exception
                MsgBox(ex2.ToString)
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs on every exit, including the Return inside Try, so cmd is left without
            ' parameters and sqlc always goes back through ser.Cerrar.
            cmd.Parameters.Clear()
            Call ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Rewrites the application identified by codigo and replaces its whole co-debtor set. The
    ''' UPDATE, a DELETE of all current links and one INSERT per codeudor row run as one batch in a
    ''' transaction, followed by the audit write and Commit. numsolicitud is not written, so
    ''' NUMSOLICITUD keeps its stored value.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numsolicitud As Long, ByVal fechasolicitud As String, ByVal codcliente As Long, _
                              ByVal monto As String, ByVal relacion As String, ByVal plazo As Long, _
                              ByVal observacion As String, ByVal succodigo As Long, _
                              ByVal usucodigo As Long, ByVal empcodigo As Long, _
                              ByVal moneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                              ByVal codeudor As DataTable, _
                              ByVal codTipoPrestamo As Long, _
                              ByVal porInteres As Decimal, ByVal porSeguro As Decimal, _
                              ByVal cuotas As Long, ByVal primerVencimiento As String, ByVal TipoPlazo As String, _
                              ByVal porMoratorio As Decimal _
                              ) As Boolean

        Call ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarSolicitud")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' FECHASOLICITUD and PRIMERVENCIMIENTO receive the string parameters without an
            ' explicit CAST, leaving the conversion to SQL Server. FECGRA is reset to the server's
            ' current time. The percentages use the same comma-to-dot conversion as Insertar.
            sql = " UPDATE PRESTAMOSOLICITUD " & vbNewLine & _
                  " SET FECHASOLICITUD = @PFECHASOLICITUD, " & vbNewLine & _
                        " CODCLIENTE = " & codcliente & ", IMPORTE = @PMONTO, RELACIONIMPORTE = @PRELACION, CODMONEDA = " & _
                        moneda & ", " & vbNewLine & _
                        " PLAZO = " & plazo & ", CODUSUARIO = " & usucodigo & ", CODEMPRESA = " & empcodigo & ", " & vbNewLine & _
                        " OBSERVACION = @POBSERVACION ,FECGRA = GETDATE(), COTIZACION1 = @PCOTIZACION1, " & vbNewLine & _
                        " COTIZACION2 = @PCOTIZACION2, CODTIPOPRESTAMO = " & codTipoPrestamo & ", " & vbNewLine & _
                        " CUOTAS = " & cuotas & ", TIPOPLAZO = @PTIPOPLAZO, " & vbNewLine & _
                        " PORINTERES = " & porInteres.ToString.Replace(".", "").Replace(",", ".") & ", " & vbNewLine & _
                        " PORSEGURO = " & porSeguro.ToString.Replace(".", "").Replace(",", ".") & ", " & vbNewLine & _
                        " PRIMERVENCIMIENTO = @PPRIMERVENCIMIENTO, " & vbNewLine & _
                        " PORMORATORIO = " & porMoratorio.ToString.Replace(".", "").Replace(",", ".") & " " & vbNewLine & _
                  " WHERE CODSOLICITUD = " & codigo & " " & vbNewLine

            ' Deleting every link before reinserting makes the stored set exactly the rows of
            ' codeudor. A co-debtor missing from the table disappears, an empty table leaves none,
            ' and duplicated rows are inserted as given.
            sql = sql & " DELETE FROM PRESTAMOSOLICITUDCODEUDOR " & vbNewLine & _
                         " WHERE CODSOLICITUD = " & codigo & " " & vbNewLine

            For i = 0 To codeudor.Rows.Count - 1
                sql = sql & " INSERT INTO PRESTAMOSOLICITUDCODEUDOR(CODCODEUDOR, CODSOLICITUD) " & vbNewLine & _
                            " VALUES(" & codeudor.Rows(i).Item("CODCODEUDOR") & ", " & codigo & ") " & vbNewLine
            Next

            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@PFECHASOLICITUD", If(fechasolicitud, ""))
            cmd.Parameters.AddWithValue("@PMONTO", If(monto, ""))
            cmd.Parameters.AddWithValue("@PRELACION", If(relacion, ""))
            cmd.Parameters.AddWithValue("@POBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@PCOTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@PCOTIZACION2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@PTIPOPLAZO", If(TipoPlazo, ""))
            cmd.Parameters.AddWithValue("@PPRIMERVENCIMIENTO", If(primerVencimiento, ""))

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'INSERTAMOS EN AUDITORIA
            auditoria.InsertarMovimiento("Solicitud de Préstamo", _
                                         funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", succodigo, empcodigo), _
                                         "", numsolicitud, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", moneda, empcodigo), _
                                         "", "", fechasolicitud, fechasolicitud, "", monto, 0, 0, 1, 0, usucodigo, empcodigo, cmd)


            myTrans.Commit()
            Return True

        Catch ex As Exception
            ' If Rollback throws while myTrans still reports a connection, False is returned
            ' without showing ex. Otherwise ex is shown after the rollback attempt and False is
            ' returned.
            Try
                myTrans.Rollback("ModificarSolicitud")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            cmd.Parameters.Clear()
            Call ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Marks an application as deleted unless a non-deleted loan in PRESTAMOCABECERA already
    ''' references it. It returns False both when such a loan exists and when anything fails, and
    ''' True only after Commit.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, _
                             ByVal numsolicitud As Long, ByVal fechasolicitud As String, _
                             ByVal codcliente As Long, ByVal monto As Decimal, _
                             ByVal plazo As Long, _
                             ByVal usucodigo As Long, ByVal empcodigo As Long, ByVal succodigo As Long, _
                             ByVal moneda As Long, ByVal cotizacion1 As Decimal, ByVal cotizacion2 As Decimal) As Boolean

        Call ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarSolicitud")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            Dim codRefSol As Long

            sql = ""
            ' ISNULL over MAX reduces the lookup to one row: 0 when no non-deleted
            ' PRESTAMOCABECERA row has this CODSOLICITUD, otherwise the code itself.
            sql = " DECLARE @CODSOLICITUD NUMERIC(25) " & vbNewLine & vbNewLine & _
                  " SET @CODSOLICITUD = (SELECT " & vbNewLine & _
                  "                      ISNULL(MAX(CODSOLICITUD),0) " & vbNewLine & _
                  "                      FROM PRESTAMOCABECERA " & vbNewLine & _
                  "                      WHERE CODSOLICITUD = " & codigo & " AND ELIMINADO = 0) " & vbNewLine & vbNewLine & _
                  " SELECT @CODSOLICITUD AS CODSOLICITUD "

            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' codRefSol starts at 0, the Long default, and takes the single value the batch
            ' selects.
            While dr.Read()
                codRefSol = dr("codsolicitud")
            End While
            ' The reader is closed before cmd is reused, because SqlClient runs no other command
            ' on the connection while a reader is open.
            dr.Close()

            ' A referenced application is left untouched: the method returns before any write, and
            ' Finally still runs ser.Cerrar.
            If codRefSol <> 0 Then
                Return False
            End If

            ' This is a soft delete: the row stays, with ELIMINADO = 1 and FECELI stamped.
            ' DsRecorrerCodigo, DsRecorrerDescripcion and DsRecorrerDatosSolicitud filter on
            ' ELIMINADO = 0, so the row drops out of them. UltimoNumero still counts its number.
            sql = ""
            'ACTUALIZAMOS EL TABLA DE SOLICITUD DEL PRÉSTAMO
            sql = " UPDATE PRESTAMOSOLICITUD " & vbNewLine & _
                  " SET ELIMINADO = 1, FECELI = GETDATE() " & vbNewLine & _
                  " WHERE CODSOLICITUD = " & codigo & " "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'INSERTAMOS EN AUDITORIA
            auditoria.InsertarMovimiento("Solicitud de préstamo - Clientes", _
                                         funcion.Descripcion_Tabla("dessucursal", "sucursal", "codsucursal", succodigo, empcodigo), _
                                         "", numsolicitud, funcion.Descripcion_Tabla("desmoneda", "moneda", "codmoneda", moneda, empcodigo), _
                                         "", "", fechasolicitud, fechasolicitud, "", monto, 0, 0, 0, 1, usucodigo, empcodigo, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            ' No message is shown on this path; the caller only receives False.
            Try
                myTrans.Rollback("EliminarSolicitud")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            Call ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Returns the CODSOLICITUD values, in ascending order, of the non-deleted applications of the
    ''' empresa passed as codigo. Only the current calendar year and the five before it are kept:
    ''' with a current year of N, rows from year N-5 onward. Any exception is swallowed, so a failed
    ''' query returns the cleared, possibly empty table.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        dtCodigo.Rows.Clear()

        Call ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT " & vbNewLine & _
              " CODSOLICITUD " & vbNewLine & _
              " FROM PRESTAMOSOLICITUD WHERE CODEMPRESA = " & codigo & "  AND ELIMINADO = 0 AND YEAR(FECHASOLICITUD) >= (YEAR(GETDATE()) - 5) " & vbNewLine & _
              " ORDER BY CODSOLICITUD "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' sqlc is already open, so Fill leaves it open, and ser.Cerrar in Finally deals with
            ' it.
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            Call ser.Cerrar(sqlc)
        End Try

        Return (dtCodigo)

    End Function

    ''' <summary>
    ''' Returns the application codigo with its display columns, or an empty table if it is deleted
    ''' or unknown. Left joins keep the row even when the client, currency or loan type is missing;
    ''' those columns come back NULL, except the loan-type fields, which ISNULL turns into 0 or ''.
    ''' Dates come back as dd/mm/yyyy text (style 103), and RELACIONIMPORTE is renamed RELACION.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()

        Call ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT " & vbNewLine & _
            " S.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), S.FECHASOLICITUD, 103) AS FECHASOLICITUD, " & vbNewLine & _
            " C.CODCLIENTE AS CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS CLIENTE, " & vbNewLine & _
            " S.IMPORTE AS IMPORTE, S.RELACIONIMPORTE AS RELACION, S.PLAZO AS PLAZO, " & vbNewLine & _
            " S.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DESMONEDA AS DESMONEDA, " & vbNewLine & _
            " S.COTIZACION1 AS COTIZACION1, S.COTIZACION2 AS COTIZACION2, RTRIM(S.OBSERVACION) AS OBSERVACION, " & vbNewLine & _
            " ISNULL(S.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO, " & vbNewLine & _
            " ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, S.CUOTAS, S.TIPOPLAZO, " & vbNewLine & _
            " S.PORINTERES AS PORINTERES, S.PORSEGURO AS PORSEGURO, S.PORMORATORIO AS PORMORATORIO, " & vbNewLine & _
            " CONVERT(VARCHAR(10),S.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO" & vbNewLine & _
            " FROM PRESTAMOSOLICITUD S " & vbNewLine & _
            " LEFT OUTER JOIN PRESTAMOCLIENTE C ON S.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
            " LEFT OUTER JOIN MONEDA M ON S.CODMONEDA = M.CODMONEDA " & vbNewLine & _
            " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = S.CODTIPOPRESTAMO " & vbNewLine & _
            " WHERE S.CODSOLICITUD = " & codigo & " AND S.ELIMINADO = 0 "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            Call ser.Cerrar(sqlc)
        End Try

        Return (dtDescripcion)

    End Function

    ''' <summary>
    ''' Lists the co-debtors linked to application codigo, without checking whether the application
    ''' is deleted. The inner join drops links whose CODCODEUDOR has no PRESTAMOCODEUDOR row. LTRIM
    ''' removes the leading space when APELLIDO is blank: '' and 'X' become ' X', then 'X'. The
    ''' CODCODEUDOR column lets the result be passed back as the codeudor argument of Insertar or
    ''' Modificar.
    ''' </summary>
    Public Function DsRecorrerCodeudor(ByVal codigo As Long) As DataTable

        dtCodeudor.Rows.Clear()

        Call ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT " & vbNewLine & _
              " C.CODCODEUDOR, RTRIM(C.NUMCODEUDOR) AS NUMCODEUDOR, " & vbNewLine & _
              " LTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS CODEUDOR " & vbNewLine & _
              " FROM PRESTAMOCODEUDOR C " & vbNewLine & _
              " INNER JOIN PRESTAMOSOLICITUDCODEUDOR PC ON C.CODCODEUDOR = PC.CODCODEUDOR " & vbNewLine & _
              " WHERE CODSOLICITUD = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodeudor)
        Catch ex As Exception
        Finally
            Call ser.Cerrar(sqlc)
        End Try

        Return (dtCodeudor)

    End Function

    ''' <summary>
    ''' Returns, as text, the highest numeric NUMSOLICITUD of the empresa, deleted applications
    ''' included, or "0" when there is none. ISNUMERIC removes non-numeric values before the cast,
    ''' so stored values 7, 12 and 'A3' give "12". The Long num is converted to String on return.
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String

        Dim num As Long
        Call ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT " & vbNewLine & _
              " ISNULL(MAX(CAST(NUMSOLICITUD AS NUMERIC(10))), 0) AS ULTIMO " & vbNewLine & _
              " FROM PRESTAMOSOLICITUD " & vbNewLine & _
              " WHERE ISNUMERIC(NUMSOLICITUD) = 1 " & vbNewLine & _
              " AND CODEMPRESA = " & codEmpresa & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read()
                num = dr("ULTIMO")
            End While
        Catch ex As Exception
        Finally
            ' The reader is closed in Finally so it is released on the normal path before
            ' ser.Cerrar.
            dr.Close()
            Call ser.Cerrar(sqlc)
        End Try

        Return num

    End Function

    ''' <summary>
    ''' Returns the non-deleted, not yet authorised applications of codEmpresa, with ISNULL counting
    ''' a NULL AUTORIZADO as 0. LIN and AUTORIZADO are constant 0 columns; AUTORIZADO and
    ''' CODSOLICITUD are what AutorizarSolicitud reads back. condiciones is appended verbatim after
    ''' the WHERE, so it must be empty or an SQL fragment that continues it, such as one starting
    ''' with AND or ORDER BY. The inner joins leave out applications whose client or currency row is
    ''' missing.
    ''' </summary>
    Public Function DsRecorrerDatosSolicitud(ByVal condiciones As String, ByVal codEmpresa As Long) As DataTable

        dtDetalle.Rows.Clear()

        Call ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT " & vbNewLine & _
              " 0 AS LIN, S.CODSOLICITUD AS CODSOLICITUD, S.NUMSOLICITUD AS NUMSOLICITUD, " & vbNewLine & _
              " CONVERT(VARCHAR(10), S.FECHASOLICITUD, 103) AS FECHASOLICITUD, " & vbNewLine & _
              " C.CODCLIENTE AS CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS DESCLIENTE, " & vbNewLine & _
              " S.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DECIMALES AS DECIMALES,  " & vbNewLine & _
              " ISNULL(RTRIM(S.OBSERVACION), '') AS OBSERVACION, " & vbNewLine & _
              " S.IMPORTE AS MONTOSOLICITADO, ISNULL(S.RELACIONIMPORTE,0) AS INTERES, S.PLAZO AS PLAZO, 0 AS AUTORIZADO, S.CUOTAS, S.TIPOPLAZO, " & vbNewLine & _
              " S.PORINTERES AS PORINTERES, S.PORSEGURO AS PORSEGURO,  CONVERT(VARCHAR(10) ,S.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO" & vbNewLine & _
              " FROM PRESTAMOSOLICITUD S " & vbNewLine & _
              " INNER JOIN PRESTAMOCLIENTE C ON S.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
              " INNER JOIN MONEDA M ON S.CODMONEDA = M.CODMONEDA " & vbNewLine & _
              " WHERE S.CODEMPRESA = " & codEmpresa & " AND S.ELIMINADO = 0 AND ISNULL(S.AUTORIZADO,0) = 0 " & vbNewLine & _
              " " & condiciones & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
        Finally
            Call ser.Cerrar(sqlc)
        End Try

        Return dtDetalle

    End Function

    ''' <summary>
    ''' Marks as authorised each row of dtDetalle whose AUTORIZADO is True, recording user, empresa
    ''' and server time, in one batch and one transaction. This parameter hides the dtDetalle field.
    ''' If no row is selected, sql stays empty and ExecuteNonQuery throws on the empty CommandText,
    ''' so the result is False after a rollback and a message. No audit record is written here.
    ''' </summary>
    Public Function AutorizarSolicitud(ByVal dtDetalle As DataTable, ByVal usuCodigo As Long, ByVal empCodigo As Long) As Boolean

        Call ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ActualizarSolicitud")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' Each selected row adds its own UPDATE to the batch, so N selected rows give N
            ' statements run together, and a failure in any of them rolls back all.
            For i = 0 To dtDetalle.Rows.Count - 1
                If dtDetalle.Rows(i).Item("AUTORIZADO") = True Then

                    sql = sql & " UPDATE PRESTAMOSOLICITUD " & vbNewLine & _
                                " SET AUTORIZADO = 1, CODUSUARIOAUT = " & usuCodigo & ", " & vbNewLine & _
                                " CODEMPRESAAUT = " & empCodigo & ", FECAUT = GETDATE() " & vbNewLine & _
                                " WHERE CODSOLICITUD = " & dtDetalle.Rows(i).Item("CODSOLICITUD") & " " & vbNewLine & vbNewLine
                End If
            Next

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()

            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("ActualizarSolicitud")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            Call ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerPrestamosVigentes(ByVal codigo As String) As DataTable

        dtPrestamosVigentes.Rows.Clear()

        Call ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT " & vbNewLine & _
              " PC.CODPRESTAMO AS CODPRESTAMO, PC.NUMPRESTAMO AS NUMPRESTAMO, CONVERT(VARCHAR(10),PC.FECHAENTREGA,103) AS FECHAENTREGA, " & vbNewLine & _
              " ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0) AS SALDO, RTRIM(E.NOMFANTASIA) AS EMPRESA " & vbNewLine & _
              " FROM PRESTAMOCABECERA PC " & vbNewLine & _
              " INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & vbNewLine & _
              " INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & vbNewLine & _
              " WHERE PC.ELIMINADO = 0 AND PC.SALDOCAPITAL > 0 AND PC.SALDOINTERES > 0 " & vbNewLine & _
              " AND C.NUMCLIENTE = @PNUMERO " & vbNewLine & vbNewLine & _
              " UNION ALL " & vbNewLine & vbNewLine & _
              " SELECT " & vbNewLine & _
              " PS.CODPRESTAMO AS CODPRESTAMO, RTRIM(PS.NUMPRESTAMO) AS NUMPRESTAMO, CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS FECHAENTREGA, " & vbNewLine & _
              " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS SALDO, RTRIM(E.NOMFANTASIA) AS EMPRESA " & vbNewLine & _
              " FROM ASOCIACIONPRESTAMOCAB PS " & vbNewLine & _
              " INNER JOIN ASOCIACIONSOCIOS S ON PS.CODSOCIO = S.CODSOCIO " & vbNewLine & _
              " INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA " & vbNewLine & _
              " WHERE PS.ELIMINADO = 0 AND PS.SALDOCAPITAL > 0 AND PS.SALDOINTERES > 0 " & vbNewLine & _
              " AND S.NUMSOCIO = @PNUMERO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' codigo is sent as a parameter, with Nothing replaced by an empty string. Finally
            ' clears it again so later calls start with an empty collection.
            cmd.Parameters.AddWithValue("@PNUMERO", If(codigo, ""))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtPrestamosVigentes)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            Call ser.Cerrar(sqlc)
        End Try

        Return (dtPrestamosVigentes)

    End Function

    ''' <summary>
    ''' Withdraws the authorisation of one application: AUTORIZADO goes back to 0 and the
    ''' authorising user, empresa and date are cleared. An audit record is then written with the
    ''' text "Solicitud: n, Socio: code - name" and today's date from the client machine, and both
    ''' changes commit together. codSolicitud is a string compared against CODSOLICITUD, leaving the
    ''' conversion to SQL Server.
    ''' </summary>
    Public Function ModificarSolicitudPrestamo( _
                                            ByVal codSolicitud As String, _
                                            ByVal numSolicitud As String, _
                                            ByVal codPrestamo As String, _
                                            ByVal codSocio As String, _
                                            ByVal desSocio As String, _
                                            ByVal fechaSolicitud As String, _
                                            ByVal codMoneda As Long, _
                                            ByVal importeCapital As String, _
                                            ByVal codEmpresa As Long, _
                                            ByVal codSucursal As Long, _
                                            ByVal codUsuario As Long) As Boolean

        Call ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarEstadoSolicitudPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            'MODIFICAR ESTADO DE AUTORIZACION EN PRESTAMOSOLICITUD
            sql = ""
            sql = " UPDATE PRESTAMOSOLICITUD " & vbNewLine & _
                " SET AUTORIZADO = 0, CODUSUARIOAUT = NULL, " & vbNewLine & _
                " CODEMPRESAAUT = NULL, FECAUT = NULL " & vbNewLine & _
                " WHERE CODSOLICITUD = @PCODSOLICITUD "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@PCODSOLICITUD", If(codSolicitud, ""))
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Cleared before auditoria receives cmd, as in Insertar.
            cmd.Parameters.Clear()

            'INSERTAMOS EN AUDITORIA
            auditoria.InsertarMovimiento("Solicitud de Préstamo - DesAutorización", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                         "", numSolicitud, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                         "", "", fechaSolicitud, DateAndTime.Now.ToShortDateString, "Solicitud: " & numSolicitud & ", Socio: " & codSocio & " - " & desSocio & " ", importeCapital, 1, 0, 1, 0, codUsuario, codEmpresa, cmd)

            ' Committing after the audit call keeps the state change and its audit record in one
            ' unit. The flag arguments here are 1,0,1,0.
            myTrans.Commit()

            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                ' Only a SqlException from Rollback is handled below. Any other exception thrown
                ' by Rollback leaves the method without returning False, after Finally has run.
                myTrans.Rollback("ModificarEstadoSolicitudPrestamo")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cmd.Parameters.Clear()
            Call ser.Cerrar(sqlc)
        End Try

    End Function

End Class
