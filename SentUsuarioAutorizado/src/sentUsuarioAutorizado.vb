' Keeps the USUARIOAUTORIZADO table of authorized users for each company, with insert, update and
' delete operations plus two lookups that fill DataTables. Every write opens the shared
' connection, starts a RepeatableRead transaction and runs its statement. It then passes the same
' command to auditoria.InsertarTabla, so the audit row commits or rolls back with the change. All
' methods share one command, connection and SQL string, so each call resets the connection, text
' and parameters before running. Write methods return False on any failure, and the connection is
' closed in every Finally block.
Imports Funcion
Imports SentAuditoria
Imports BD
Imports System.Data.SqlClient

Public Class sentUsuarioAutorizado

    Dim objFuncion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New ABD

    ''' <summary>
    ''' These tables are reused across calls: each lookup clears the rows and returns this same
    ''' instance, so callers holding an earlier result see it refilled.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")

    Dim cmd As New SqlCommand
    Dim sqlc As New SqlConnection
    Dim myTrans As SqlTransaction
    Dim sql As String

    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal usuario As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ' The value "0" means no linked user; the "NULL" marker later becomes DBNull.Value for the
        ' @USUARIO parameter.
        If usuario = "0" Then
            usuario = "NULL"
        End If
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.RepeatableRead, "InsertarUsuAutorizado")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is computed inside the transaction under UPDLOCK and HOLDLOCK, so two
            ' inserts cannot read the same maximum. For example, a maximum of 7 gives 8, and an
            ' empty table gives ISNULL(NULL, 0) + 1 = 1.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
            "SET @CODIGO = (SELECT ISNULL(MAX(CODUSUAUTORIZADO), 0) + 1 FROM USUARIOAUTORIZADO WITH (UPDLOCK, HOLDLOCK)) " & _
            "INSERT INTO USUARIOAUTORIZADO(CODUSUAUTORIZADO, NUMUSUAUTORIZADO, DESUSUAUTORIZADO, USUARIO, CODUSUARIO, CODEMPRESA, FECGRA) " & _
            "VALUES(@CODIGO, @NUMUSUAUTORIZADO, @DESUSUAUTORIZADO, @USUARIO, " & codUsuario & ", " & codEmpresa & ", GETDATE())"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMUSUAUTORIZADO", If(codigo, String.Empty))
            cmd.Parameters.AddWithValue("@DESUSUAUTORIZADO", If(descripcion, String.Empty))
            cmd.Parameters.AddWithValue("@USUARIO", If(usuario = "NULL", CObj(DBNull.Value), usuario))
            cmd.ExecuteNonQuery()
            ' Parameters are cleared before the command is handed to the audit call, which reuses
            ' the same command and therefore the same transaction.
            cmd.Parameters.Clear()
            ' The three numeric flags are 1, 0, 0 here, against 0, 1, 0 in Modificar and 0, 0, 1
            ' in Eliminar, which marks which operation produced the audit row.
            auditoria.InsertarTabla("Usuario Autorizado", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rolling back by the name given to BeginTransaction undoes both the insert and
                ' the audit row.
                myTrans.Rollback("InsertarUsuAutorizado")
            Catch ex1 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal usuario As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        If usuario = "0" Then
            usuario = "NULL"
        End If
        myTrans = sqlc.BeginTransaction(IsolationLevel.RepeatableRead, "ModificarUsuAutorizado")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Only the description, user and timestamp change, matched by the internal key codigo.
            ' The numcodigo and codEmpresa values only reach the audit entry.
            sql = "UPDATE USUARIOAUTORIZADO SET DESUSUAUTORIZADO = @DESUSUAUTORIZADO, CODUSUARIO = " & codUsuario & ", " & _
            "USUARIO = @USUARIO, FECGRA = GETDATE() WHERE CODUSUAUTORIZADO = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESUSUAUTORIZADO", If(descripcion, String.Empty))
            cmd.Parameters.AddWithValue("@USUARIO", If(usuario = "NULL", CObj(DBNull.Value), usuario))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Usuario Autorizado", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarUsuAutorizado")
            Catch ex1 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Unlike Insertar and Eliminar, a failure here also shows the full exception to the
            ' user before returning False.
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.RepeatableRead, "EliminarUsuAutorizado")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The row is deleted by its internal key, while the audit entry records the caller's
            ' numcodigo and descripcion, since the row itself is gone.
            sql = "DELETE FROM USUARIOAUTORIZADO WHERE CODUSUAUTORIZADO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarTabla("Usuario Autorizado", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarUsuAutorizado")
            Catch ex1 As Exception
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
    ''' Returns the keys of all authorized users of the company whose code is passed in codigo.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODUSUAUTORIZADO FROM USUARIOAUTORIZADO WHERE CODEMPRESA = " & codigo & ""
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

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(US.NUMUSUAUTORIZADO)AS NUMUSUAUTORIZADO, RTRIM(US.DESUSUAUTORIZADO)AS DESUSUAUTORIZADO, " & _
        "ISNULL(U.CODUSUARIO,0) AS USUARIO, ISNULL((RTRIM(U.DESUSUARIO)), '') AS DESUSUARIO FROM USUARIOAUTORIZADO US " & _
        "LEFT OUTER JOIN  USUARIO U ON  US.USUARIO = U.CODUSUARIO " & _
        "WHERE CODUSUAUTORIZADO = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' Unlike DsRecorrerCodigo, failures are rethrown to the caller after the connection is
            ' closed in Finally.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

End Class
