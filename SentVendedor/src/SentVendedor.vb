''' <summary>
''' Maintains seller rows in the VENDEDOR table: it inserts, updates and deletes them, lists the
''' seller keys of a company and reads one seller's details. Each write method opens the shared
''' connection through ser, starts a named transaction, runs its statement on the shared cmd and
''' then passes that same cmd to auditoria.InsertarTabla, so the audit row commits or rolls back
''' together with the change. Finally always closes the connection. The connection, command,
''' transaction and both DataTables are fields reused on every call, so one instance must not serve
''' overlapping calls. Each returned table is cleared and refilled by the next call to the same
''' method.
''' </summary>
Public Class SentVendedor

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As New SqlClient.SqlConnection
    Private cmd As New SqlClient.SqlCommand
    Private myTrans As SqlClient.SqlTransaction
    Private sql As String
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlClient.SqlDataReader
    Private da As SqlClient.SqlDataAdapter


    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal Usuario As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        ' A Usuario of "0" means no linked user. It is rewritten to "NULL" so that the later
        ' branch binds DBNull; for example, "0" stores NULL and "5" stores "5".
        If Usuario = "0" Then
            Usuario = "NULL"
        End If

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarVendedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is the current maximum plus one, computed inside the transaction.
            ' UPDLOCK and HOLDLOCK hold the lock until commit, so two concurrent inserts cannot
            ' read the same maximum. On an empty table ISNULL yields 0, so the first key is 1;
            ' with a maximum of 7 the new key is 8. The codigo argument fills NUMVENDEDOR, not
            ' this key.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
            "SET @CODIGO = (SELECT ISNULL(MAX(CODVENDEDOR), 0) + 1 FROM VENDEDOR WITH (UPDLOCK, HOLDLOCK)) " & _
            "INSERT INTO VENDEDOR(CODVENDEDOR, NUMVENDEDOR, DESVENDEDOR, USUARIO, CODUSUARIO, CODEMPRESA, FECGRA) " & _
            "VALUES(@CODIGO, @NUMVENDEDOR, @DESVENDEDOR, @USUARIO, " & codUsuario & ", " & codEmpresa & ", GETDATE())"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' If() turns a Nothing argument into an empty string, so the parameter always carries
            ' a value.
            cmd.Parameters.AddWithValue("@NUMVENDEDOR", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESVENDEDOR", If(descripcion, ""))
            If Usuario = "NULL" Then
                cmd.Parameters.AddWithValue("@USUARIO", DBNull.Value)
            Else
                cmd.Parameters.AddWithValue("@USUARIO", Usuario)
            End If
            cmd.ExecuteNonQuery()
            ' The parameters are cleared before the audit call, which reuses the same command
            ' inside this transaction.
            cmd.Parameters.Clear()
            ' The flags 1, 0, 0 mark an insert. Modificar passes 0, 1, 0 and Eliminar passes 0, 0,
            ' 1.
            auditoria.InsertarTabla("Vendedor", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' If the rollback itself throws, the method still returns False.
            Try
                myTrans.Rollback("InsertarVendedor")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            Me.ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal Usuario As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        If Usuario = "0" Then
            Usuario = "NULL"
        End If

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarVendedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Only the description, the user, the modifying user and the date change. NUMVENDEDOR
            ' and CODEMPRESA stay as they are, and the row is found by its internal key codigo,
            ' while numcodigo is used only for the audit.
            sql = "UPDATE VENDEDOR SET DESVENDEDOR = @DESVENDEDOR, CODUSUARIO = " & codUsuario & ", USUARIO = @USUARIO, FECGRA = GETDATE() WHERE CODVENDEDOR = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESVENDEDOR", If(descripcion, ""))
            If Usuario = "NULL" Then
                cmd.Parameters.AddWithValue("@USUARIO", DBNull.Value)
            Else
                cmd.Parameters.AddWithValue("@USUARIO", Usuario)
            End If
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Vendedor", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarVendedor")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Unlike Insertar and Eliminar, this method shows the full exception text before
            ' returning False.
            MsgBox(ex.ToString)
            Return False
        Finally
            Me.ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarVendedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM VENDEDOR WHERE CODVENDEDOR = " & codigo & " "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.ExecuteNonQuery()
            ' The audit takes numcodigo and descripcion from the caller, because the row has
            ' already been deleted.
            auditoria.InsertarTabla("Vendedor", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarVendedor")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            Me.ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        ' The rows are cleared so results do not pile up across calls; the same table instance is
        ' returned each time.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Here codigo is a company code, and the query returns every seller key of that company.
        sql = "SELECT CODVENDEDOR FROM VENDEDOR WHERE CODEMPRESA = " & codigo & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            da = New SqlClient.SqlDataAdapter(cmd)
            ' Any error is swallowed, and the caller then receives the cleared, empty table.
            da.Fill(dtCodigo)
        Catch ex As Exception

        Finally
            Me.ser.Cerrar(sqlc)
        End Try
        Return dtCodigo

    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""

        ' The left join keeps sellers that have no user. ISNULL then gives USUARIO 0 and
        ' DESUSUARIO empty, which matches the "0" convention for no user that Insertar and
        ' Modificar accept.
        sql = " SELECT RTRIM(V.NUMVENDEDOR)AS NUMVENDEDOR, RTRIM(V.DESVENDEDOR)AS DESVENDEDOR, " & _
                " ISNULL(U.CODUSUARIO,0) AS USUARIO, " & _
                " ISNULL(RTRIM(U.DESUSUARIO),'') AS DESUSUARIO " & _
                " FROM VENDEDOR V " & _
                " LEFT OUTER JOIN  USUARIO U ON  V.USUARIO = U.CODUSUARIO " & _
                " WHERE CODVENDEDOR = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' After the message the table is returned with whatever rows were filled, which on
            ' failure is none.
            MsgBox(ex.ToString)
        Finally
            Me.ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function

End Class
