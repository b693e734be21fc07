''' <summary>
''' Stores, edits and soft-deletes loan requests in ASOCIACIONSOLICITUDPRESTAMO and reads them back
''' with their contract and signature lines. Insertar, Modificar and Eliminar each open the shared
''' connection with ser.Abrir, start a named transaction, run their statements through the single
''' cmd field, and hand that same cmd to auditoria.InsertarMovimiento before committing, so the
''' audit row commits or rolls back with the change. The read methods fill DataTable fields that are
''' cleared and refilled on every call, so a caller keeping an earlier result sees it replaced.
''' Connection, command, reader, adapter and SQL text are all instance fields, so calls on one
''' instance must not overlap.
''' </summary>
Public Class SolicitudPrestamo

    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria

    Dim ser As New BD.ABD
    Dim sqlc As New SqlClient.SqlConnection
    Dim cmd As New SqlClient.SqlCommand
    Dim myTrans As System.Data.SqlClient.SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' Each table is cleared by its loader and returned as the same object every time; it is never
    ''' copied.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtContrato As New DataTable("CONTRATO")
    Dim dtFirmas As New DataTable("DETALLE")

    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter

    ''' <summary>
    ''' Returns True only after commit and False after any failure. The new CODSOLICITUD and the
    ''' stored NUMSOLICITUD are used only for the detail rows and the audit entry. dtdetalle must
    ''' have VERIFICADO, CODFIRMA and LIN columns.
    ''' </summary>
    Public Function Insertar(ByVal NUMSOLICITUD As Long, ByVal FECHASOLICITUD As String, ByVal CODASOCIACION As Long, ByVal CODSOCIO As Long, ByVal ORDENCOMPRANRO As String, ByVal MONTO As String, ByVal PLAZO As Long, ByVal SUCCODIGO As Long, ByVal USUCODIGO As Long, ByVal EMPCODIGO As Long, ByVal MONEDA As Long, ByVal COTIZACION1 As String, ByVal COTIZACION2 As String, ByVal CODCONTRATO As Long, ByVal usuAutorizado As String, ByVal empUsuAutorizado As String, ByVal fecAutorizado As String, ByVal observacion As String, ByVal importeOrdenCompra As String, ByVal dtdetalle As DataTable) As Boolean

        Dim CODSOLICITUD As Long

        ser.Abrir(sqlc)

        ' The MAX read below holds its lock until commit, so saves run one after another. The
        ' transaction name is reused by Rollback in the Catch block.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarAso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        ' "0" means no authorizer. Both values become the text "NULL", which later turns into
        ' DBNull and also skips the FECAUT update. A caller passing "NULL" directly gets the same
        ' result.
        If usuAutorizado = "0" Then
            usuAutorizado = "NULL"
            empUsuAutorizado = "NULL"
        End If

        Try
            sql = ""
            ' CODSOLICITUD is MAX+1 over the whole table, not per company. The loop then searches
            ' upward from the requested number until no row of this company has it. Deleted rows
            ' count because ELIMINADO is not filtered. Example: requested 15, with rows 15 and 16
            ' present for the company, stores 17. The row starts with ELIMINADO 0, FECGRA now, and
            ' FECELI and FECAUT NULL.
            sql = " DECLARE @CODIGO AS NUMERIC(25), " & _
                  "@CONDICION INTEGER, @NUMEROSOLICITUD INTEGER, " & _
                  "@NUMSOLICITUD INTEGER, @EXISTE NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODSOLICITUD), 0) + 1 FROM ASOCIACIONSOLICITUDPRESTAMO WITH (UPDLOCK, HOLDLOCK)) " & _
                  "SET  @CONDICION = 10 " & _
                  "SET @NUMSOLICITUD = " & CStr(NUMSOLICITUD) & _
                  " WHILE @CONDICION = 10 " & _
                  "	BEGIN " & _
                  "		SELECT @EXISTE=ISNULL(MAX(CODSOLICITUD),0) FROM ASOCIACIONSOLICITUDPRESTAMO " & _
                  "       WHERE NUMSOLICITUD = @NUMSOLICITUD AND CODEMPRESA = " & CStr(EMPCODIGO) & _
                  " 		IF @EXISTE = 0 " & _
                  "			BEGIN " & _
                  "				SET @NUMEROSOLICITUD = @NUMSOLICITUD " & _
                  "				SET @CONDICION=20 " & _
                  "			END " & _
                  "		ELSE " & _
                  "			BEGIN " & _
                  "				SET @NUMSOLICITUD=@NUMSOLICITUD + 1 " & _
                  "			END " & _
                  "		END " & _
                  "INSERT INTO ASOCIACIONSOLICITUDPRESTAMO" & _
                  "(CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODSOCIO, ORDENCOMPRANRO, " & _
                  "IMPORTE, CODMONEDA, PLAZO, CODASOCIACION, CODUSUARIO, CODEMPRESA, ELIMINADO, " & _
                  "FECGRA, FECELI, CODUSUARIOAUT, CODEMPRESAAUT, FECAUT, " & _
                  "COTIZACION1, COTIZACION2, CODCONTRATO, OBSERVACION, IMPORTEORDENCOMPRA) " & _
                  "VALUES(@CODIGO, @NUMEROSOLICITUD , " & _
                  "CAST(@FECHASOLICITUD AS DATETIME), " & CStr(CODSOCIO) & ", @ORDENCOMPRANRO, " & _
                  "@MONTO, " & CStr(MONEDA) & ", " & CStr(PLAZO) & ", " & CStr(CODASOCIACION) & ", " & CStr(USUCODIGO) & _
                  ", " & CStr(EMPCODIGO) & ", 0, GETDATE(), NULL, @USUAUTORIZADO, @EMPUSUAUTORIZADO, NULL, @COTIZACION1, @COTIZACION2" & _
                  ", " & CStr(CODCONTRATO) & ", @OBSERVACION, @IMPORTEORDENCOMPRA ) " & vbCrLf

            ' Nothing strings are sent as empty strings. The date text is cast to DATETIME on the
            ' server, so its format must match the server's date settings. An empty string casts
            ' to 1900-01-01 rather than failing.
            cmd.Parameters.AddWithValue("@FECHASOLICITUD", If(FECHASOLICITUD, ""))
            cmd.Parameters.AddWithValue("@ORDENCOMPRANRO", If(ORDENCOMPRANRO, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@MONTO", If(MONTO, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(COTIZACION1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(COTIZACION2, ""))
            cmd.Parameters.AddWithValue("@IMPORTEORDENCOMPRA", If(importeOrdenCompra, ""))
            ' CType to Object gives both branches of If a common type, so DBNull and the string
            ' can share one expression.
            cmd.Parameters.AddWithValue("@USUAUTORIZADO", If(usuAutorizado = "NULL", CType(DBNull.Value, Object), usuAutorizado))
            cmd.Parameters.AddWithValue("@EMPUSUAUTORIZADO", If(empUsuAutorizado = "NULL", CType(DBNull.Value, Object), empUsuAutorizado))

            ' The authorization date is written by a second statement in the same batch, keyed on
            ' the just-generated @CODIGO. Without an authorizer, FECAUT keeps the NULL from the
            ' INSERT.
            If usuAutorizado <> "NULL" Then
                sql = sql & "UPDATE ASOCIACIONSOLICITUDPRESTAMO SET FECAUT = @FECAUTORIZADO WHERE CODSOLICITUD = @CODIGO " & vbCrLf
                cmd.Parameters.AddWithValue("@FECAUTORIZADO", If(fecAutorizado, ""))
            End If

            ' This final SELECT is the batch's only result set, so ExecuteReader returns the
            ' generated code and the number actually used.
            sql = sql & "SELECT @CODIGO AS CODIGO, @NUMEROSOLICITUD AS NUMSOLICITUD"


            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                ' The reader must be closed before the next command runs on this connection,
                ' because a connection allows only one open reader unless multiple active result
                ' sets are enabled.
                dr.Read()
                CODSOLICITUD = dr.Item("CODIGO")
                ' The number is overwritten with the value actually stored, so the audit entry
                ' records the adjusted number rather than the requested one.
                NUMSOLICITUD = dr.Item("NUMSOLICITUD")
                dr.Close()
            End If
            ' Clears the header parameters so they are not sent again with the detail INSERT that
            ' reuses cmd.
            cmd.Parameters.Clear()

            Dim i As Integer
            For i = 0 To dtdetalle.Rows.Count() - 1

                sql = ""

                ' Only rows marked VERIFICADO = 1 become detail lines, and LIN is stored as LINEA.
                If dtdetalle.Rows(i).Item("VERIFICADO") = 1 Then

                    sql = "INSERT INTO ASOCIACIONSOLICITUDDET(CODSOLICITUD, CODFIRMA, LINEA) VALUES(@CODSOLICITUD, @CODFIRMA, @LINEA)"

                    cmd.CommandText = sql
                    cmd.Parameters.AddWithValue("@CODSOLICITUD", CODSOLICITUD)
                    cmd.Parameters.AddWithValue("@CODFIRMA", dtdetalle.Rows(i).Item("CODFIRMA"))
                    cmd.Parameters.AddWithValue("@LINEA", dtdetalle.Rows(i).Item("LIN"))
                    cmd.ExecuteNonQuery()
                    ' Clearing after each row is needed because AddWithValue would otherwise add a
                    ' second parameter with the same name on the next row.
                    cmd.Parameters.Clear()

                End If

            Next

            ' The trailing flags 0, 1, 0, 0 mark an insert, where Modificar passes 0, 0, 1, 0 and
            ' Eliminar 0, 0, 0, 1. Because cmd still carries the transaction, a failure in the
            ' audit call rolls back the whole request.
            auditoria.InsertarMovimiento("Solicitud de Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SUCCODIGO, EMPCODIGO), " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", CODASOCIACION, EMPCODIGO), NUMSOLICITUD, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", MONEDA, EMPCODIGO), "", "", FECHASOLICITUD, FECHASOLICITUD, "", MONTO, 0, 1, 0, 0, USUCODIGO, EMPCODIGO, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' Only Insertar shows the exception text to the user; Modificar and Eliminar fail
            ' silently.
            MsgBox(ex.ToString)
            ' A failing rollback is swallowed, and both of its branches end by returning False.
            Try
                myTrans.Rollback("InsertarAso")
            Catch exc As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the editable columns of request CODIGO. NUMSOLICITUD is not written and is used
    ''' only for the audit. Note the parameter order fecAutorizado, empUsuAutorizado, which differs
    ''' from Insertar. A Snapshot transaction needs snapshot isolation enabled on the database;
    ''' otherwise the first statement fails and the method returns False.
    ''' </summary>
    Public Function Modificar(ByVal CODIGO As Long, ByVal NUMSOLICITUD As Long, ByVal FECHASOLICITUD As String, ByVal CODASOCIACION As Long, ByVal CODSOCIO As Long, ByVal ORDENCOMPRANRO As String, ByVal MONTO As String, ByVal PLAZO As Long, ByVal SUCCODIGO As Long, ByVal USUCODIGO As Long, ByVal EMPCODIGO As Long, ByVal MONEDA As Long, ByVal COTIZACION1 As String, ByVal COTIZACION2 As String, ByVal CODCONTRATO As Long, ByVal usuAutorizado As String, ByVal fecAutorizado As String, ByVal empUsuAutorizado As String, ByVal observacion As String) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "ModificarAso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        If usuAutorizado = "0" Then
            usuAutorizado = "NULL"
            empUsuAutorizado = "NULL"
        End If

        Try
            sql = ""

            ' FECGRA is reset to the current time and CODUSUARIO to the editing user. ELIMINADO
            ' and IMPORTEORDENCOMPRA are left untouched, and the WHERE clause does not exclude
            ' deleted rows.
            sql = "UPDATE ASOCIACIONSOLICITUDPRESTAMO SET FECHASOLICITUD = CAST(@FECHASOLICITUD AS DATETIME), " & _
                        "CODASOCIACION = " & CODASOCIACION & ", CODSOCIO = " & CODSOCIO & ", ORDENCOMPRANRO = @ORDENCOMPRANRO, " & _
                        "IMPORTE = @MONTO, PLAZO = " & PLAZO & ", CODUSUARIO = " & USUCODIGO & ", CODEMPRESA = " & EMPCODIGO & ", CODMONEDA = " & MONEDA & ", " & _
                        "COTIZACION1 = @COTIZACION1, " & _
                        "COTIZACION2 = @COTIZACION2, " & _
                        "CODCONTRATO = " & CODCONTRATO & ", " & _
                        "FECGRA = GETDATE(),  CODUSUARIOAUT = @USUAUTORIZADO ,  CODEMPRESAAUT = @EMPUSUAUTORIZADO," & _
                        " OBSERVACION  =  @OBSERVACION " & _
                        "WHERE CODSOLICITUD = " & CODIGO & " " & vbCrLf

            cmd.Parameters.AddWithValue("@FECHASOLICITUD", If(FECHASOLICITUD, ""))
            cmd.Parameters.AddWithValue("@ORDENCOMPRANRO", If(ORDENCOMPRANRO, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@MONTO", If(MONTO, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(COTIZACION1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(COTIZACION2, ""))
            cmd.Parameters.AddWithValue("@USUAUTORIZADO", If(usuAutorizado = "NULL", CType(DBNull.Value, Object), usuAutorizado))
            cmd.Parameters.AddWithValue("@EMPUSUAUTORIZADO", If(empUsuAutorizado = "NULL", CType(DBNull.Value, Object), empUsuAutorizado))

            ' FECAUT takes the date when there is an authorizer. Clearing the authorizer sets
            ' CODUSUARIOAUT, CODEMPRESAAUT and FECAUT to NULL.
            If usuAutorizado <> "NULL" Then
                sql = sql & "UPDATE ASOCIACIONSOLICITUDPRESTAMO SET FECAUT = @FECAUTORIZADO WHERE CODSOLICITUD = " & CODIGO & " "
                cmd.Parameters.AddWithValue("@FECAUTORIZADO", If(fecAutorizado, ""))
            Else
                sql = sql & "UPDATE ASOCIACIONSOLICITUDPRESTAMO SET FECAUT = NULL WHERE CODSOLICITUD = " & CODIGO & " "
            End If

            cmd.CommandText = sql
            ' Both UPDATEs run in one call. An unknown CODIGO affects no rows and still reaches
            ' the commit and returns True.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarMovimiento("Solicitud de Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SUCCODIGO, EMPCODIGO), " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", CODASOCIACION, EMPCODIGO), NUMSOLICITUD, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", MONEDA, EMPCODIGO), "", "", FECHASOLICITUD, FECHASOLICITUD, "", MONTO, 0, 0, 1, 0, USUCODIGO, EMPCODIGO, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarAso")
            Catch exc As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Refuses to delete when a non-deleted ASOCIACIONPRESTAMOCAB row refers to this request.
    ''' Otherwise it physically removes the signature lines, flags the header ELIMINADO = 1 with
    ''' FECELI, and audits, all in one transaction.
    ''' </summary>
    Public Function Eliminar(ByVal CODIGO As Long, ByVal NUMSOLICITUD As Long, ByVal FECHASOLICITUD As String, ByVal CODASOCIACION As Long, ByVal CODSOCIO As Long, ByVal ORDENCOMPRANRO As String, ByVal MONTO As String, ByVal PLAZO As Long, ByVal SUCCODIGO As Long, ByVal USUCODIGO As Long, ByVal EMPCODIGO As Long, ByVal MONEDA As Long, ByVal COTIZACION1 As String, ByVal COTIZACION2 As String, ByVal CODCONTRATO As Long) As Boolean
        Dim CODSOLICITUD As Long

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "EliminarASO")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The MAX returns CODIGO itself when a live loan header references it, or 0 when none
            ' does, so the query always yields exactly one row.
            sql = "DECLARE @CODSOLICITUD NUMERIC(25) " & _
                  "SET @CODSOLICITUD = (SELECT ISNULL(MAX(CODSOLICITUD),0) FROM ASOCIACIONPRESTAMOCAB WHERE CODSOLICITUD = " & CStr(CODIGO) & " AND ELIMINADO = 0) " & _
                  "SELECT @CODSOLICITUD AS CODSOLICITUD "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read()
                CODSOLICITUD = dr.Item("CODSOLICITUD")
            End While
            dr.Close()

            ' A nonzero Long converts to True. The early return skips the commit, and the Finally
            ' closes the connection, which rolls back the still-open transaction.
            If CODSOLICITUD Then
                Return False
            End If

            sql = ""
            ' The detail rows are deleted before the header is flagged, so DsRecorrerFirmas
            ' returns nothing for a deleted request.
            sql = "DELETE ASOCIACIONSOLICITUDDET WHERE CODSOLICITUD = " & CStr(CODIGO) & " "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "UPDATE ASOCIACIONSOLICITUDPRESTAMO SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODSOLICITUD = " & CStr(CODIGO) & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Solicitud de Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SUCCODIGO, EMPCODIGO), " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", CODASOCIACION, EMPCODIGO), NUMSOLICITUD, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", MONEDA, EMPCODIGO), "", "", FECHASOLICITUD, FECHASOLICITUD, "", MONTO, 0, 0, 0, 1, USUCODIGO, EMPCODIGO, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarASO")
            Catch exc As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' codigo is matched against CODEMPRESA, so this lists the codes of a company's non-deleted
    ''' requests. With no ORDER BY, row order is not guaranteed. Errors are swallowed and leave the
    ''' table empty.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT CODSOLICITUD " & _
              "FROM ASOCIACIONSOLICITUDPRESTAMO " & _
              "WHERE CODEMPRESA = " & codigo & " AND ELIMINADO = 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Loads one non-deleted request by CODSOLICITUD, with dates formatted as dd/mm/yyyy (style
    ''' 103). The inner joins drop the request if its association, member or currency row is
    ''' missing. A missing authorizer comes back as 0 and empty strings.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT ASP.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), ASP.FECHASOLICITUD, 103) AS FECHASOLICITUD, " & _
              " A.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
              " S.CODSOCIO AS CODSOCIO, RTRIM(S.NUMSOCIO) AS NUMSOCIO, RTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)) AS SOCIO, " & _
              " RTRIM(ASP.ORDENCOMPRANRO) AS ORDENNRO, ASP.IMPORTE AS IMPORTE, ASP.PLAZO AS PLAZO, " & _
              " ASP.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " ASP.COTIZACION1 AS COTIZACION1, ASP.COTIZACION2 AS COTIZACION2, ASP.CODCONTRATO AS CODCONTRATO, " & _
              " ISNULL(ASP.CODUSUARIOAUT,0) AS CODUSUAUTORIZADO, ISNULL(RTRIM(U.NUMUSUAUTORIZADO),'') AS NUMUSUAUTORIZADO, ISNULL(RTRIM(U.DESUSUAUTORIZADO),'') AS DESUSUAUTORIZADO,  " & _
              " ISNULL(ASP.CODEMPRESAAUT,0)  AS  EMPUSUAUTORIZADO,  ISNULL(CONVERT(VARCHAR(10), ASP.FECAUT, 103),'') AS FECAUTORIZADO, ISNULL(ASP.OBSERVACION,'') AS OBSERVACION,  " & _
              " ISNULL(ASP.IMPORTEORDENCOMPRA, 0) AS IMPORTEORDENCOMPRA " & _
              " FROM ASOCIACIONSOLICITUDPRESTAMO ASP " & _
              " INNER JOIN ASOCIACION A ON ASP.CODASOCIACION = A.CODASOCIACION " & _
              " INNER JOIN ASOCIACIONSOCIOS S ON ASP.CODSOCIO = S.CODSOCIO " & _
              " INNER JOIN MONEDA M ON ASP.CODMONEDA = M.CODMONEDA " & _
              " LEFT OUTER JOIN USUARIOAUTORIZADO U ON ASP.CODUSUARIOAUT = U.CODUSUAUTORIZADO " & _
              " WHERE ASP.CODSOLICITUD = " & codigo & _
              " AND ASP.ELIMINADO = 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    ''' <summary>
    ''' Having no declared return type, this returns Object; the value is dtContrato.
    ''' </summary>
    Public Function dsContrato(ByVal CodContrato As Long, ByVal CODEMPRESA As Long)

        dtContrato.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT NUMCONTRATO AS NUMCONTRATO, CONVERT(VARCHAR(10), FECHACONTRATO, 103) AS FECHACONTRATO, " & _
              " CONVERT(VARCHAR(10), FECHAVENCIMIENTO, 103) AS FECHAVENCIMIENTO, LIMITECREDITOASO AS LIMITECREDITO, " & _
              " DATEDIFF(MONTH, GETDATE(), FECHAVENCIMIENTO) AS VENCIMIENTO, " & _
              " LIMITECREDITOSOCIO AS LIMITESOCIO, PLAZOMAXIMO AS PLAZO, INTERESPORCEN  " & _
              " FROM ASOCIACIONCONTRATO " & _
              " WHERE CODCONTRATO = " & CodContrato & " AND ELIMINADO = 0 AND CODEMPRESA = " & CODEMPRESA & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtContrato)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtContrato
    End Function

    ''' <summary>
    ''' Returns the highest numeric NUMSOLICITUD for the company as text. Deleted rows are included,
    ''' and non-numeric values are skipped by ISNUMERIC. The result is "0" when there are no rows or
    ''' when an error is swallowed.
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim NUMERO As Long

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT ISNULL(MAX(CAST(NUMSOLICITUD AS NUMERIC(10))), 0) AS ULTIMO FROM ASOCIACIONSOLICITUDPRESTAMO WHERE ISNUMERIC(NUMSOLICITUD) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                NUMERO = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
        Finally
            ' dr may still hold a reader from an earlier call; closing an already closed reader
            ' does nothing.
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return CStr(NUMERO)
    End Function

    ''' <summary>
    ''' Lists the signature lines saved for a request, matched to ASOCIACIONFIRMADETALLE on both
    ''' CODFIRMA and LINEA and then to the ASOCIACIONFIRMA header for its dates. Lines whose
    ''' signature rows are missing are dropped by the inner joins.
    ''' </summary>
    Public Function DsRecorrerFirmas(ByVal codigo As Long) As DataTable
        dtFirmas.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT D.CODFIRMA AS CODFIRMA, D.LINEA AS LINEA, " & _
              " FD.FIRMA AS FIRMA, RTRIM(FD.OBSERVACION) AS OBSERVACION, " & _
              " CONVERT(VARCHAR(10), A.FECHAINICIO, 103) AS FECHAINICIO, " & _
              " CONVERT(VARCHAR(10), A.FECHAVENCIMIENTO, 103) AS FECHAVENCIMIENTO, " & _
              " RTRIM(A.OBSERVACION) AS OBSERVACIONFIRMA " & _
              " FROM ASOCIACIONSOLICITUDDET D " & _
              " INNER JOIN ASOCIACIONFIRMADETALLE FD ON D.CODFIRMA = FD.CODFIRMA AND D.LINEA = FD.LINEA " & _
              " INNER JOIN ASOCIACIONFIRMA A ON FD.CODFIRMA = A.CODFIRMA " & _
              " WHERE D.CODSOLICITUD = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtFirmas)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtFirmas
    End Function
End Class
