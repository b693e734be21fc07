' Data access for association loan requests: inserting, modifying and soft-deleting a request,
' each in its own named transaction together with an audit entry, plus read queries that fill
' DataTables for the caller. Every method shares the single connection, command, transaction,
' reader and adapter held in the fields below, so one instance must not run two calls at once.
' Each method opens the connection through ser.Abrir and closes it through ser.Cerrar in its
' Finally block. The write methods pass the shared command, which still carries the open
' transaction, to auditoria.InsertarMovimiento before committing.
Imports System.Data.SqlClient
Imports Funcion.Funcion
Imports SentAuditoria.Auditoria
Imports BD.ABD

Public Class SolicitudPrestamo

#Region "Declaracion de Variables"

    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Connection, command and transaction are reused by every call; each method reassigns
    ''' cmd.Connection, and the write methods also reassign cmd.Transaction before running anything.
    ''' </summary>
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' Each query method clears and refills one of these tables and returns that same instance, so
    ''' a later call to the same method changes a table the caller received earlier.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtContrato As New DataTable("CONTRATO")
    Dim dtFirmas As New DataTable("DETALLE")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

#End Region

#Region "Procedimientos"

    ''' <summary>
    ''' Returns True after committing the header row, the verified signature lines and the audit
    ''' entry; returns False after rolling back if any step throws. dtdetalle must have the columns
    ''' VERIFICADO, CODFIRMA and LIN.
    ''' </summary>
    Public Function Insertar(ByVal NUMSOLICITUD As Long, ByVal FECHASOLICITUD As String, ByVal CODASOCIACION As Long, _
                             ByVal CODSOCIO As Long, ByVal ORDENCOMPRANRO As String, ByVal MONTO As String, _
                             ByVal PLAZO As Long, ByVal SUCCODIGO As Long, ByVal USUCODIGO As Long, _
                             ByVal EMPCODIGO As Long, ByVal MONEDA As Long, ByVal COTIZACION1 As String, _
                             ByVal COTIZACION2 As String, ByVal CODCONTRATO As Long, ByVal usuAutorizado As String, _
                             ByVal empUsuAutorizado As String, ByVal fecAutorizado As String, _
                             ByVal observacion As String, ByVal importeOrdenCompra As String, _
                             ByVal dtdetalle As DataTable) As Boolean

        Dim CODIGO As Long
        Dim i As Integer

        ser.Abrir(sqlc)
        ' The transaction is opened before the Try, so a failure while opening the connection or
        ' starting the transaction reaches the caller as an exception instead of a False result.
        ' The name "InsertarAso" is the one passed to Rollback below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarAso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        ' The value "0" means no authorized user. The "NULL" marker becomes DBNull in the
        ' parameters and also stops the FECAUT update from being added.
        If usuAutorizado = "0" Then
            usuAutorizado = "NULL"
            empUsuAutorizado = "NULL"
        End If

        Try

            sql = ""
            ' The next CODSOLICITUD is MAX + 1 read under UPDLOCK and HOLDLOCK, so concurrent
            ' inserts wait on this read until this transaction ends. The loop then starts at the
            ' requested number and steps past every number already used by this company, with
            ' deleted rows included. Example: if 15 is requested and rows numbered 15 and 16
            ' exist, the loop settles on 17.
            sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROSOLICITUD INTEGER, @NUMSOLICITUD INTEGER, @EXISTE NUMERIC(18) " & _
                    "SET @CODIGO = (SELECT ISNULL(MAX(CODSOLICITUD), 0) + 1 FROM ASOCIACIONSOLICITUDPRESTAMO WITH (UPDLOCK, HOLDLOCK)) " & _
                    "SET  @CONDICION = 10 " & _
                    "SET @NUMSOLICITUD = " & NUMSOLICITUD & " " & _
                    "WHILE @CONDICION = 10 " & _
                    "	BEGIN " & _
                    "		SELECT @EXISTE=ISNULL(MAX(CODSOLICITUD),0) FROM ASOCIACIONSOLICITUDPRESTAMO " & _
                    "       WHERE NUMSOLICITUD = @NUMSOLICITUD AND CODEMPRESA = " & EMPCODIGO & " " & _
                    "		IF @EXISTE = 0 " & _
                    "			BEGIN " & _
                    "				SET @NUMEROSOLICITUD = @NUMSOLICITUD " & _
                    "				SET @CONDICION=20 " & _
                    "			END " & _
                    "		ELSE " & _
                    "			BEGIN " & _
                    "				SET @NUMSOLICITUD=@NUMSOLICITUD + 1 " & _
                    "			END " & _
                    "		END"

            ' Numeric values are concatenated into the SQL, while text values go through
            ' parameters. The row starts with ELIMINADO 0, FECGRA set to the current time, and
            ' FECELI and FECAUT NULL. SQL Server casts FECHASOLICITUD from text, so the string
            ' must be in a form the server can convert.
            sql = sql & " INSERT INTO ASOCIACIONSOLICITUDPRESTAMO" & _
                    "(CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODSOCIO, ORDENCOMPRANRO, " & _
                    "IMPORTE, CODMONEDA, PLAZO, CODASOCIACION, " & _
                    "CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA, FECELI, CODUSUARIOAUT, " & _
                    "CODEMPRESAAUT, FECAUT, COTIZACION1, COTIZACION2, CODCONTRATO, " & _
                    "OBSERVACION, IMPORTEORDENCOMPRA) " & _
                    "VALUES(@CODIGO, @NUMEROSOLICITUD , CAST(" & _
                    "@FECHASOLICITUD AS DATETIME), " & CODSOCIO & ", " & _
                    "@ORDENCOMPRANRO, @MONTO, " & MONEDA & ", " & PLAZO & ", " & CODASOCIACION & ", " & _
                    USUCODIGO & ", " & EMPCODIGO & ", 0, " & _
                    "GETDATE(), NULL, @USUAUTORIZADO, @EMPUSUAUTORIZADO, NULL, @COTIZACION1, " & _
                    "@COTIZACION2, " & CODCONTRATO & ", @OBSERVACION, @IMPORTEORDENCOMPRA ) " & vbCrLf

            ' FECAUT is set only when an authorized user was given; otherwise it stays NULL from
            ' the INSERT.
            If usuAutorizado <> "NULL" Then
                sql = sql & "UPDATE ASOCIACIONSOLICITUDPRESTAMO SET FECAUT = @FECAUTORIZADO WHERE CODSOLICITUD = @CODIGO " & vbCrLf
            End If
            ' The final SELECT returns the generated code so the reader below can pick it up for
            ' the detail rows.
            sql = sql & "SELECT @CODIGO AS CODIGO"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' The If operator turns a Nothing argument into an empty string before it is bound.
            cmd.Parameters.AddWithValue("@FECHASOLICITUD", If(FECHASOLICITUD, ""))
            cmd.Parameters.AddWithValue("@ORDENCOMPRANRO", If(ORDENCOMPRANRO, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@FECAUTORIZADO", If(fecAutorizado, ""))
            cmd.Parameters.AddWithValue("@MONTO", MONTO)
            cmd.Parameters.AddWithValue("@COTIZACION1", COTIZACION1)
            cmd.Parameters.AddWithValue("@COTIZACION2", COTIZACION2)
            cmd.Parameters.AddWithValue("@IMPORTEORDENCOMPRA", importeOrdenCompra)
            cmd.Parameters.AddWithValue("@USUAUTORIZADO", If(usuAutorizado = "NULL", CObj(DBNull.Value), usuAutorizado))
            cmd.Parameters.AddWithValue("@EMPUSUAUTORIZADO", If(empUsuAutorizado = "NULL", CObj(DBNull.Value), empUsuAutorizado))
            ' The reader must be closed before the detail inserts, because the connection cannot
            ' run another command while it is open. If no row comes back, CODIGO stays 0.
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                CODIGO = dr.Item("CODIGO")
                dr.Close()
            End If
            cmd.Parameters.Clear()

            ' Only rows with VERIFICADO = 1 become detail lines, and LIN is stored as LINEA. An
            ' empty table adds no lines.
            For i = 0 To dtdetalle.Rows.Count - 1

                sql = ""
                If dtdetalle.Rows(i).Item("VERIFICADO") = 1 Then
                    sql = "INSERT INTO ASOCIACIONSOLICITUDDET(CODSOLICITUD, CODFIRMA, LINEA) " & _
                         "VALUES(" & CODIGO & ", " & dtdetalle.Rows(i).Item("CODFIRMA") & ", " & _
                         dtdetalle.Rows(i).Item("LIN") & ")"
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
            Next i

            ' The branch, association and currency descriptions are looked up by code. After MONTO
            ' and 0, the flag pattern 1,0,0 marks an insert, whereas Modificar passes 0,1,0 and
            ' Eliminar passes 0,0,1.
            auditoria.InsertarMovimiento("Solicitud de Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SUCCODIGO, EMPCODIGO), _
                                         " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", CODASOCIACION, EMPCODIGO), _
                                         NUMSOLICITUD, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", MONEDA, EMPCODIGO), "", "", FECHASOLICITUD, FECHASOLICITUD, "", _
                                         MONTO, 0, 1, 0, 0, USUCODIGO, EMPCODIGO, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception

            ' Only this method shows the exception in a message box before rolling back. The
            ' result is False whether or not the rollback succeeds.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarAso")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False

        Finally

            ' Runs on every exit, including the Return statements above, so the connection is
            ' always handed back to ser.Cerrar.
            ser.Cerrar(sqlc)

        End Try
    End Function

    ''' <summary>
    ''' Note that the parameter order differs from Insertar: fecAutorizado comes before
    ''' empUsuAutorizado here. The method rewrites the editable columns of row CODIGO and refreshes
    ''' FECGRA. It leaves NUMSOLICITUD, IMPORTEORDENCOMPRA and the signature lines unchanged.
    ''' </summary>
    Public Function Modificar(ByVal CODIGO As Long, ByVal NUMSOLICITUD As Long, ByVal FECHASOLICITUD As String, _
                                ByVal CODASOCIACION As Long, ByVal CODSOCIO As Long, ByVal ORDENCOMPRANRO As String, _
                                ByVal MONTO As String, ByVal PLAZO As Long, _
                                ByVal SUCCODIGO As Long, ByVal USUCODIGO As Long, ByVal EMPCODIGO As Long, _
                                ByVal MONEDA As Long, ByVal COTIZACION1 As String, ByVal COTIZACION2 As String, _
                                ByVal CODCONTRATO As Long, ByVal usuAutorizado As String, _
                                ByVal fecAutorizado As String, ByVal empUsuAutorizado As String, _
                                ByVal observacion As String) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarAso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        ' The same "0" → "NULL" marker as in Insertar. Here it also decides whether FECAUT is
        ' cleared.
        If usuAutorizado = "0" Then
            usuAutorizado = "NULL"
            empUsuAutorizado = "NULL"
        End If

        Try

            sql = ""
            sql = "UPDATE ASOCIACIONSOLICITUDPRESTAMO " & _
                    "SET FECHASOLICITUD = CAST(@FECHASOLICITUD" & _
                    " AS DATETIME), CODASOCIACION = " & CODASOCIACION & ", " & _
                    "CODSOCIO = " & CODSOCIO & ", ORDENCOMPRANRO = @ORDENCOMPRANRO" & _
                    ", IMPORTE = @MONTO, " & _
                    "PLAZO = " & PLAZO & ", CODUSUARIO = " & USUCODIGO & ", CODEMPRESA = " & _
                    EMPCODIGO & ", CODMONEDA = " & MONEDA & ", COTIZACION1 = @COTIZACION1" & _
                    ", COTIZACION2 = @COTIZACION2" & _
                    ", CODCONTRATO = " & CODCONTRATO & ", FECGRA = GETDATE(), " & _
                    " CODUSUARIOAUT = @USUAUTORIZADO , " & _
                    " CODEMPRESAAUT = @EMPUSUAUTORIZADO, " & _
                    " OBSERVACION  =  @OBSERVACION WHERE CODSOLICITUD = " & _
                    CODIGO & " " & vbCrLf

            ' When an authorized user is given, FECAUT takes the supplied date. Otherwise it is
            ' explicitly reset to NULL, so removing the authorization also removes its date.
            If usuAutorizado <> "NULL" Then
                sql = sql & "UPDATE ASOCIACIONSOLICITUDPRESTAMO SET FECAUT = " & _
                            "@FECAUTORIZADO WHERE CODSOLICITUD = " & CODIGO & " "
            Else
                sql = sql & "UPDATE ASOCIACIONSOLICITUDPRESTAMO SET FECAUT = NULL WHERE CODSOLICITUD = " & CODIGO & " "
            End If
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHASOLICITUD", If(FECHASOLICITUD, ""))
            cmd.Parameters.AddWithValue("@ORDENCOMPRANRO", If(ORDENCOMPRANRO, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@FECAUTORIZADO", If(fecAutorizado, ""))
            cmd.Parameters.AddWithValue("@MONTO", MONTO)
            cmd.Parameters.AddWithValue("@COTIZACION1", COTIZACION1)
            cmd.Parameters.AddWithValue("@COTIZACION2", COTIZACION2)
            cmd.Parameters.AddWithValue("@USUAUTORIZADO", If(usuAutorizado = "NULL", CObj(DBNull.Value), usuAutorizado))
            cmd.Parameters.AddWithValue("@EMPUSUAUTORIZADO", If(empUsuAutorizado = "NULL", CObj(DBNull.Value), empUsuAutorizado))
            ' The main UPDATE and the FECAUT UPDATE run as one batch inside the transaction.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarMovimiento("Solicitud de Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SUCCODIGO, EMPCODIGO), _
                                         " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", CODASOCIACION, EMPCODIGO), _
                                         NUMSOLICITUD, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", MONEDA, EMPCODIGO), "", "", FECHASOLICITUD, FECHASOLICITUD, "", _
                                         MONTO, 0, 0, 1, 0, USUCODIGO, EMPCODIGO, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception

            Try
                myTrans.Rollback("ModificarAso")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False

        Finally

            ser.Cerrar(sqlc)

        End Try
    End Function

    ''' <summary>
    ''' Returns False without changing anything when a non-deleted ASOCIACIONPRESTAMOCAB row refers
    ''' to this request. Otherwise it physically deletes the signature lines, marks the header
    ''' deleted with FECELI, writes the audit entry and commits.
    ''' </summary>
    Public Function Eliminar(ByVal CODIGO As Long, ByVal NUMSOLICITUD As Long, ByVal FECHASOLICITUD As String, _
                                       ByVal CODASOCIACION As Long, ByVal CODSOCIO As Long, ByVal ORDENCOMPRANRO As String, _
                                       ByVal MONTO As String, ByVal PLAZO As Long, ByVal SUCCODIGO As Long, _
                                       ByVal USUCODIGO As Long, ByVal EMPCODIGO As Long, ByVal MONEDA As Long, _
                                       ByVal COTIZACION1 As String, ByVal COTIZACION2 As String, ByVal CODCONTRATO As Long) As Boolean

        Dim codSolicitud As Long

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarASO")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' ISNULL(MAX(...),0) yields 0 when no matching loan exists and yields CODIGO itself
            ' when one does, so any nonzero value means the request is in use.
            sql = "DECLARE @CODSOLICITUD NUMERIC(25)" & _
                    " SET @CODSOLICITUD = (SELECT ISNULL(MAX(CODSOLICITUD),0) FROM ASOCIACIONPRESTAMOCAB WHERE CODSOLICITUD = " & CODIGO & " AND ELIMINADO = 0)" & _
                    " SELECT @CODSOLICITUD AS CODSOLICITUD "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                codSolicitud = dr.Item("CODSOLICITUD")
            End While
            dr.Close()

            ' This early return happens before any write, so nothing has been changed by the
            ' transaction yet.
            If Not codSolicitud = 0 Then
                Return False
            End If

            sql = ""
            ' Detail lines are removed outright, while the header below is only flagged through
            ' ELIMINADO = 1.
            sql = "DELETE ASOCIACIONSOLICITUDDET WHERE CODSOLICITUD = " & CODIGO & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "UPDATE ASOCIACIONSOLICITUDPRESTAMO SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODSOLICITUD = " & CODIGO & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Solicitud de Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SUCCODIGO, EMPCODIGO), _
                                         " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", CODASOCIACION, EMPCODIGO), _
                                         NUMSOLICITUD, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", MONEDA, EMPCODIGO), "", "", FECHASOLICITUD, FECHASOLICITUD, "", _
                                         MONTO, 0, 0, 0, 1, USUCODIGO, EMPCODIGO, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception

            Try
                myTrans.Rollback("EliminarASO")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False

        Finally

            ser.Cerrar(sqlc)

        End Try
    End Function

    ''' <summary>
    ''' The argument is matched against CODEMPRESA, so the result lists the codes of every
    ''' non-deleted request of one company. Errors are swallowed, and the table is returned empty or
    ''' partly filled.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODSOLICITUD FROM ASOCIACIONSOLICITUDPRESTAMO WHERE CODEMPRESA = " & codigo & " AND ELIMINADO = 0 "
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
    ''' The argument is matched against CODSOLICITUD. Because the association, member and currency
    ''' joins are inner joins, a request missing any of those rows returns no row. The
    ''' authorized-user columns default to 0 or an empty string through the left join and ISNULL.
    ''' Dates are returned as text in style 103 (dd/mm/yyyy).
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
                " ISNULL(ASP.CODUSUARIOAUT,0) AS CODUSUAUTORIZADO, ISNULL(RTRIM(U.NUMUSUAUTORIZADO),'') AS NUMUSUAUTORIZADO, " & _
                "ISNULL(RTRIM(U.DESUSUAUTORIZADO),'') AS DESUSUAUTORIZADO,  " & _
                " ISNULL(ASP.CODEMPRESAAUT,0)  AS  EMPUSUAUTORIZADO, " & _
                " ISNULL(CONVERT(VARCHAR(10), ASP.FECAUT, 103),'') AS FECAUTORIZADO, ISNULL(ASP.OBSERVACION,'') AS OBSERVACION, " & _
                "  ISNULL(ASP.IMPORTEORDENCOMPRA, 0) AS IMPORTEORDENCOMPRA " & _
                " FROM ASOCIACIONSOLICITUDPRESTAMO ASP " & _
                " INNER JOIN ASOCIACION A ON ASP.CODASOCIACION = A.CODASOCIACION " & _
                " INNER JOIN ASOCIACIONSOCIOS S ON ASP.CODSOCIO = S.CODSOCIO " & _
                " INNER JOIN MONEDA M ON ASP.CODMONEDA = M.CODMONEDA " & _
                " LEFT OUTER JOIN USUARIOAUTORIZADO U ON ASP.CODUSUARIOAUT = U.CODUSUAUTORIZADO " & _
                " WHERE ASP.CODSOLICITUD = " & codigo & " AND ASP.ELIMINADO = 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' Rethrows to the caller; the Finally block still closes the connection first.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function

    ''' <summary>
    ''' No return type is declared, so the function returns Object holding dtContrato. The filter
    ''' matches one contract of one company, with deleted contracts excluded.
    ''' </summary>
    Public Function dsContrato(ByVal CodContrato As Long, ByVal CODEMPRESA As Long)

        dtContrato.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' VENCIMIENTO counts month boundaries from today to the expiry date. For example, an
        ' expiry on 1 February checked on 30 January gives 1, and an expired contract gives a
        ' negative number.
        sql = " SELECT NUMCONTRATO AS NUMCONTRATO, CONVERT(VARCHAR(10), FECHACONTRATO, 103) AS FECHACONTRATO, " & _
                " CONVERT(VARCHAR(10), FECHAVENCIMIENTO, 103) AS FECHAVENCIMIENTO, LIMITECREDITOASO AS LIMITECREDITO, " & _
                " DATEDIFF(MONTH, GETDATE(), FECHAVENCIMIENTO) AS VENCIMIENTO, " & _
                " LIMITECREDITOSOCIO AS LIMITESOCIO, PLAZOMAXIMO AS PLAZO, INTERESPORCEN  " & _
                " FROM ASOCIACIONCONTRATO " & _
                " WHERE CODCONTRATO = " & CodContrato & " AND ELIMINADO = 0 AND CODEMPRESA = " & CODEMPRESA & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtContrato)

        Catch ex As Exception
            ' A failure is shown in a message box, and the cleared, possibly empty table is still
            ' returned.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtContrato

    End Function

    ''' <summary>
    ''' Returns the highest numeric NUMSOLICITUD of the company as text, with deleted rows included,
    ''' or "0" when there are none or the query fails. The Long is converted to String on return.
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String

        Dim codigo As Long

        ser.Abrir(sqlc)
        sql = ""
        ' ISNUMERIC keeps non-numeric request numbers out of the CAST, and the numeric cast makes
        ' "10" rank above "9", which a text MAX would not.
        sql = "SELECT ISNULL(MAX(CAST(NUMSOLICITUD AS NUMERIC(10))), 0) AS ULTIMO " & _
              "FROM ASOCIACIONSOLICITUDPRESTAMO WHERE ISNUMERIC(NUMSOLICITUD) = 1 " & _
             "AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                codigo = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
        Finally
            ' If ExecuteReader threw, dr may still reference an earlier reader; closing an already
            ' closed reader is harmless.
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return codigo

    End Function

    ''' <summary>
    ''' The argument is a CODSOLICITUD. Each stored line is joined to its signature detail by both
    ''' CODFIRMA and LINEA and to its signature header for the dates and observation. Lines whose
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
            da = New SqlDataAdapter(cmd)
            da.Fill(dtFirmas)
        Catch ex As Exception
            ' Rethrows after the Finally block closes the connection, as DsRecorrerDescripcion
            ' does.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtFirmas

    End Function

#End Region

End Class
