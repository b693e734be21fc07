' Maintains RUBRO rows for a company: insert, update and delete, reading a company's internal
' codes or one row's number and description, and finding the highest numeric number in use. Each
' write opens the shared connection through ser, starts a named transaction, runs its statement
' through the shared cmd, then passes that cmd to auditoria.InsertarTabla before Commit, so the
' audit row joins the same transaction. Connection, command, tables and reader are instance fields
' reused by every call, and each method closes the connection in Finally.
Imports System.Data.SqlClient
Imports Funcion
Imports SentAuditoria
Imports BD

Public Class Rubro
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New Auditoria
    Dim ser As New BD.ABD
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' The same two tables are cleared and refilled on each call and returned, so a result held
    ''' from an earlier call changes with the next one.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRubro")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new CODRUBRO is the current maximum plus one, or 1 on an empty table; with a
            ' maximum of 41 the row gets 42. UPDLOCK with HOLDLOCK keeps that read locked until
            ' the transaction ends, so concurrent inserts wait instead of computing the same key.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                    "SET @CODIGO = (SELECT ISNULL(MAX(CODRUBRO), 0) + 1 FROM RUBRO WITH (UPDLOCK, HOLDLOCK)) " & _
                    "INSERT INTO RUBRO(CODRUBRO, NUMRUBRO, DESRUBRO, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(@CODIGO, @NUMRUBRO, @DESRUBRO, " & codUsuario & ", " & codEmpresa & ", GETDATE())"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' A Nothing codigo or descripcion is stored as an empty string.
            cmd.Parameters.AddWithValue("@NUMRUBRO", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESRUBRO", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            ' The audit call receives this same command, still bound to myTrans, so its write
            ' commits or rolls back with the insert; the parameters are cleared first so none
            ' carry over.
            cmd.Parameters.Clear()
            ' The three flags are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar, one per
            ' kind of change.
            auditoria.InsertarTabla("rubro", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                ' Rolls back by the name given to BeginTransaction; if the rollback itself throws,
                ' the method still returns False.
                myTrans.Rollback("InsertarRubro")
            Catch
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarRubro")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Only DESRUBRO, CODUSUARIO and FECGRA change; codEmpresa and numcodigo reach only the
            ' audit row.
            sql = "UPDATE RUBRO SET DESRUBRO = @DESRUBRO" & ", CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODRUBRO = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESRUBRO", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("RUBRO", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception

            Try
                myTrans.Rollback("ModificarRubro")
            Catch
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

    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarRubro")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Deletes by internal key; no message is shown on failure, only the False result.
            sql = "DELETE FROM RUBRO WHERE CODRUBRO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarTabla("RUBRO", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarRubro")
            Catch
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The argument is matched against CODEMPRESA, so this lists every internal code of one
        ' company.
        sql = "SELECT CODRUBRO FROM RUBRO WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' Query errors are swallowed, so the caller gets an empty table instead of an
            ' exception.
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
        ' Looks up by internal key and strips trailing spaces; errors leave the table empty as
        ' above.
        sql = "SELECT RTRIM(NUMRUBRO) AS NUMRUBRO, RTRIM(DESRUBRO) AS DESRUBRO FROM RUBRO WHERE CODRUBRO = " & codigo & ""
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

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim codigo As Long
        ser.Abrir(sqlc)
        sql = ""
        ' Only numeric NUMRUBRO values count: numbers 7, A3 and 12 give 12, and none numeric gives
        ' 0.
        sql = "SELECT ISNULL(MAX(CAST(NUMRUBRO AS NUMERIC(10))), 0) AS ULTIMO FROM RUBRO WHERE ISNUMERIC(NUMRUBRO) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                codigo = dr("ULTIMO")
            End While
        Catch ex As Exception
            ' Unlike the table readers, errors here reach the caller.
            Throw
        Finally
            dr.Close()
            ser.Cerrar(sqlc)
        End Try

        ' The Long is returned as text, 12 becoming "12".
        Return codigo
    End Function
End Class
