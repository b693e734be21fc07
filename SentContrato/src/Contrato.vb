''' <summary>
''' Stores and reads association contracts in ASOCIACIONCONTRATO: it inserts, updates and
''' soft-deletes rows, lists a company's active contract codes, loads one contract with its
''' association and currency, and reports a company's highest contract number. Each write opens the
''' connection through ser, starts a named ReadCommitted transaction and runs its SQL on the shared
''' cmd. It then passes that same cmd, still bound to the open transaction, to the audit object, and
''' commits only after that call returns. The connection, command, reader, adapter and both
''' DataTables are instance fields that every method reuses, so calls on one instance must not
''' overlap. Every method closes the connection in its Finally block.
''' </summary>
Public Class Contrato
    Dim objFuncion As New Funcion.Funcion
    Dim objAuditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    Private sqlc As New SqlClient.SqlConnection
    Private cmd As New SqlClient.SqlCommand
    ''' <summary>
    ''' Holds only the transaction of the most recent write call; each write overwrites it before
    ''' its Try block and rolls back by the name it gave it.
    ''' </summary>
    Private myTrans As SqlClient.SqlTransaction
    Private sql As String
    Private dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' Returned by DsRecorrerDescripcion and refilled on each call, like dtCodigo, so earlier
    ''' results change too.
    ''' </summary>
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlClient.SqlDataReader
    Private da As SqlClient.SqlDataAdapter

    Public Function Insertar(ByVal numContrato As String, ByVal codAsociacion As String, ByVal fechaContrato As String, _
                             ByVal fechaVencimiento As String, ByVal codMoneda As String, ByVal limiteCreditoAso As String, _
                             ByVal limiteCreditoSocio As String, ByVal plazoMaximo As String, ByVal porcentajeInteres As String, _
                             ByVal importePorMillon As String, ByVal bonificacion As String, ByVal observacion As String, _
                             ByVal codSucursal As Long, ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarContrato")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new code is computed in the same batch as the insert. UPDLOCK with HOLDLOCK
            ' keeps the read range locked until commit, so a second inserting transaction waits
            ' instead of reading the same maximum. For example, a highest code of 41 gives 42, and
            ' an empty table gives ISNULL 0, so 1. ELIMINADO 0 marks the row as active.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODCONTRATO), 0) + 1 FROM ASOCIACIONCONTRATO WITH (UPDLOCK, HOLDLOCK)) " & _
                  "INSERT INTO ASOCIACIONCONTRATO(CODCONTRATO, " & _
                  "NUMCONTRATO, CODASOCIACION, FECHACONTRATO, FECHAVENCIMIENTO, CODMONEDA, LIMITECREDITOASO, " & _
                  "LIMITECREDITOSOCIO, PLAZOMAXIMO, INTERESPORCEN, IMPORTEPORMILLON, BONIPORCEN, OBSERVACION, CODUSUARIO, " & _
                  "CODEMPRESA, FECGRA, ELIMINADO) " & _
                  "VALUES(@CODIGO, @NUMCONTRATO, @CODASOCIACION, " & _
                  " @FECHACONTRATO, @FECHAVENCIMIENTO, @CODMONEDA, " & _
                  " @LIMITECREDITOASO, @LIMITECREDITOSOCIO, @PLAZOMAXIMO, " & _
                  " @INTERESPORCEN, @IMPORTEPORMILLON, @BONIPORCEN, " & _
                  " @OBSERVACION, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0)"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' The two-argument If turns a Nothing string into an empty string, so every parameter
            ' gets a value; SQL Server converts the inferred string type to each column's type.
            cmd.Parameters.AddWithValue("@NUMCONTRATO", If(numContrato, ""))
            cmd.Parameters.AddWithValue("@CODASOCIACION", If(codAsociacion, ""))
            cmd.Parameters.AddWithValue("@FECHACONTRATO", If(fechaContrato, ""))
            cmd.Parameters.AddWithValue("@FECHAVENCIMIENTO", If(fechaVencimiento, ""))
            cmd.Parameters.AddWithValue("@CODMONEDA", If(codMoneda, ""))
            cmd.Parameters.AddWithValue("@LIMITECREDITOASO", If(limiteCreditoAso, ""))
            cmd.Parameters.AddWithValue("@LIMITECREDITOSOCIO", If(limiteCreditoSocio, ""))
            cmd.Parameters.AddWithValue("@PLAZOMAXIMO", If(plazoMaximo, ""))
            cmd.Parameters.AddWithValue("@INTERESPORCEN", If(porcentajeInteres, ""))
            cmd.Parameters.AddWithValue("@IMPORTEPORMILLON", If(importePorMillon, ""))
            cmd.Parameters.AddWithValue("@BONIPORCEN", If(bonificacion, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.ExecuteNonQuery()
            ' Clearing the parameters here means the audit call receives the command without this
            ' insert's values attached.
            cmd.Parameters.Clear()
            ' The four 0/1 flags differ by method: the second is 1 here, the third in Modificar
            ' and the fourth in Eliminar. The text pieces are built from the caller's arguments,
            ' not read back from the row.
            objAuditoria.InsertarMovimiento("Contrato", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), "Asociación = " & objFuncion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), numContrato, objFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), "", "", "Fecha Contrato = " & fechaContrato, " Fecha de Venc. = " & fechaVencimiento, observacion, "Imp. por Millón = " & importePorMillon & " Lim. Créd. Aso = " & limiteCreditoAso & " Lim. Créd. Socio = " & limiteCreditoSocio, 0, 1, 0, 0, codUsuario, codEmpresa, cmd)
            ' The commit comes after the audit call, so a failure in either one rolls back both
            ' the contract row and the audit entry.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Both outcomes return False: if Rollback itself throws, the inner branch and the
            ' fall-through to the next Return give the same result.
            Try
                myTrans.Rollback("InsertarContrato")
            Catch rE As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' This runs even after a Return inside Try, so the connection is closed on success, on
            ' failure and on early exit.
            ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal numContrato As String, ByVal codAsociacion As String, ByVal fechaContrato As String, _
                              ByVal fechaVencimiento As String, ByVal codMoneda As String, ByVal limiteCreditoAso As String, _
                              ByVal limiteCreditoSocio As String, ByVal plazoMaximo As String, ByVal porcentajeInteres As String, _
                              ByVal importePorMillon As String, ByVal bonificacion As String, ByVal observacion As String, _
                              ByVal codSucursal As Long, ByVal codUsuario As Long, _
                              ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarContrato")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Only these six columns, the user and the timestamp change. The number, association,
            ' contract date, currency, interest and importe por millón are not written, yet the
            ' audit text still reports them from the arguments. The row is chosen by codigo alone,
            ' with no company or ELIMINADO filter.
            sql = "UPDATE ASOCIACIONCONTRATO SET LIMITECREDITOASO = @LIMITECREDITOASO, " & _
                  "LIMITECREDITOSOCIO = @LIMITECREDITOSOCIO, PLAZOMAXIMO = @PLAZOMAXIMO, " & _
                  "BONIPORCEN = @BONIPORCEN, OBSERVACION = @OBSERVACION, " & _
                  "FECHAVENCIMIENTO = @FECHAVENCIMIENTO, CODUSUARIO = " & codUsuario & ", " & _
                  "FECGRA = GETDATE() WHERE CODCONTRATO = " & codigo & ""

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@LIMITECREDITOASO", If(limiteCreditoAso, ""))
            cmd.Parameters.AddWithValue("@LIMITECREDITOSOCIO", If(limiteCreditoSocio, ""))
            cmd.Parameters.AddWithValue("@PLAZOMAXIMO", If(plazoMaximo, ""))
            cmd.Parameters.AddWithValue("@BONIPORCEN", If(bonificacion, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@FECHAVENCIMIENTO", If(fechaVencimiento, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            objAuditoria.InsertarMovimiento("Contrato", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), " Asociación = " & objFuncion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), numContrato, objFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), "", "", "Fecha Contrato = " & fechaContrato, " Fecha de Vencimiento = " & fechaVencimiento, observacion, "Importe por Millón = " & importePorMillon & " Limite de Crédito Aso = " & limiteCreditoAso & " Limite Crédito Socio = " & limiteCreditoSocio, 0, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' Unlike Insertar and Eliminar, this rolls back before showing the exception text.
            Try
                myTrans.Rollback("ModificarContrato")
            Catch rE As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numContrato As String, ByVal codAsociacion As String, ByVal fechaContrato As String, _
                             ByVal fechaVencimiento As String, ByVal codMoneda As String, ByVal limiteCreditoAso As String, _
                             ByVal limiteCreditoSocio As String, ByVal plazoMaximo As String, ByVal porcentajeInteres As String, _
                             ByVal importePorMillon As String, ByVal bonificacion As String, ByVal observacion As String, _
                             ByVal codSucursal As Long, ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean
        Dim ret As Long
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarContrato")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' This looks for active loan requests in ASOCIACIONSOLICITUDPRESTAMO that use this
            ' contract in this company. MAX returns codigo when at least one exists and ISNULL
            ' gives 0 when none do. For example, contract 7 with one active request yields 7, so
            ' the delete is refused.
            sql = "DECLARE @CODCONTRATO NUMERIC(18,5) " & _
                  "SET @CODCONTRATO = (SELECT ISNULL(MAX(CODCONTRATO),0) FROM ASOCIACIONSOLICITUDPRESTAMO " & _
                  "WHERE CODCONTRATO = " & codigo & " AND ELIMINADO = 0 AND CODEMPRESA = " & codEmpresa & ") SELECT @CODCONTRATO AS CODCONTRATO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            ' The batch returns exactly one row, so the loop reads a single value.
            While dr.Read
                ret = dr.Item("CODCONTRATO")
            End While
            dr.Close()
            ' Nothing has been written yet when this returns; the transaction is never committed,
            ' and Finally closes the connection.
            If ret <> 0 Then
                Return False
            End If
            sql = ""
            ' This is a soft delete: the row stays in the table with ELIMINADO = 1 and a deletion
            ' date. DsRecorrerCodigo then skips it.
            sql = " UPDATE ASOCIACIONCONTRATO SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODCONTRATO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            objAuditoria.InsertarMovimiento("Contrato", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), "Asociación = " & objFuncion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), numContrato, objFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), "", "", "Fecha Contrato = " & fechaContrato, " Fecha de Venc. = " & fechaVencimiento, observacion, "Imp. por Millón = " & importePorMillon & " Lim. Créd. Aso = " & limiteCreditoAso & " Lim. Créd. Socio = " & limiteCreditoSocio, 0, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("EliminarContrato")
            Catch rE As Exception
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
    ''' Here codigo is a company code. The same table object is cleared and refilled on every call,
    ''' so a previously returned table changes too. On error a message is shown and it comes back empty.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Only rows not marked deleted for the given company are listed.
        sql = "SELECT CODCONTRATO FROM ASOCIACIONCONTRATO WHERE ELIMINADO = 0 AND CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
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
    ''' Here codigo is a contract code. The inner joins drop the contract if its association or
    ''' currency row is missing, so the table can come back empty. There is no ELIMINADO filter, so
    ''' soft-deleted contracts still load. Style 103 formats both dates as dd/mm/yyyy.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        ' Clearing only the rows keeps the columns that the first Fill created; Fill then appends
        ' this call's rows.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT RTRIM(C.NUMCONTRATO) AS NUMCONTRATO, " & _
              " C.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
              "CONVERT(VARCHAR(10),FECHACONTRATO,103) AS FECHACONTRATO, " & _
              " CONVERT(VARCHAR(10),FECHAVENCIMIENTO,103) AS FECHAVENCIMIENTO, " & _
              " IMPORTEPORMILLON AS IMPORTEPORMILLON, " & _
              " C.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
              " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " INTERESPORCEN, BONIPORCEN, LIMITECREDITOASO, LIMITECREDITOSOCIO, " & _
              " PLAZOMAXIMO, RTRIM(C.OBSERVACION) AS OBSERVACION " & _
              " FROM ASOCIACIONCONTRATO C " & _
              " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " & _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
              " WHERE C.CODCONTRATO = " & codigo & " "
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

        Return dtDescripcion
    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String

        Dim ret As Long
        ser.Abrir(sqlc)
        sql = ""
        ' The maximum covers every row of the company, deleted ones included; with no rows, ISNULL
        ' yields 0.
        sql = "SELECT ISNULL(MAX(NUMCONTRATO), 0) AS ULTIMO FROM ASOCIACIONCONTRATO WHERE CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ' Assigning the column to a Long relies on implicit conversion, which throws if
                ' the value cannot be read as a number.
                ret = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
            ' Unlike the other methods, errors are rethrown to the caller rather than shown, after
            ' Finally closes the reader and connection.
            Throw
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            ser.Cerrar(sqlc)
        End Try

        ' The Long is converted implicitly to the String return type, so 15 comes back as "15" and
        ' an empty company as "0".
        Return ret
    End Function


End Class
