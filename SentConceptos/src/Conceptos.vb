''' <summary>
''' Reads and writes rows of the CONCEPTO table for a company. Insertar, Modificar and Eliminar each
''' open the shared connection, start a named ReadCommitted transaction, run their statement and an
''' audit write on the same command, then commit or roll back. The lookup methods fill DataTables
''' kept as fields, and UltimoNumero reads the highest numeric NUMCONCEPTO. The connection, command,
''' transaction, SQL text, reader and adapter are all instance fields reused by every call, so one
''' instance should run only one call at a time. Each method closes the connection through
''' ser.Cerrar in its Finally block.
''' </summary>
Public Class Conceptos

    Private funcion As New Funcion.Funcion

    Private auditoria As New SentAuditoria.Auditoria

    Private ser As New BD.ABD
    Private sqlc As SqlClient.SqlConnection
    Private cmd As SqlClient.SqlCommand
    Private myTrans As SqlClient.SqlTransaction
    Private sql As String
    ''' <summary>
    ''' These tables are the objects returned by the lookup methods, so a table a caller holds is
    ''' emptied and refilled by the next call to the same method.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlClient.SqlDataReader
    Private da As SqlClient.SqlDataAdapter

    Public Sub New()
        cmd = New SqlClient.SqlCommand
        sqlc = New SqlClient.SqlConnection
    End Sub

    '///////////////////////////// INSERTAR /////////////////////////////
    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        ' The name given here must match the one passed to Rollback in the Catch block.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarConcepto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODCONCEPTO), 0) + 1 FROM CONCEPTO WITH (UPDLOCK, HOLDLOCK)) " & _
                  "INSERT INTO CONCEPTO(CODCONCEPTO, NUMCONCEPTO, DESCONCEPTO, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                  "VALUES(@CODIGO, @NUMCONCEPTO, @DESCONCEPTO, " & codUsuario & ", " & codEmpresa & ", " & _
                  "GETDATE())"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' A Nothing code or description is stored as an empty string.
            cmd.Parameters.AddWithValue("@NUMCONCEPTO", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESCONCEPTO", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            ' The audit row goes through the same command and so inside this transaction; its
            ' insert is undone along with the concept row. The three flags are 1,0,0 here, 0,1,0
            ' in Modificar and 0,0,1 in Eliminar.
            auditoria.InsertarTabla("Concepto", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarConcepto") '   Preforma un ROLLBACK en un rollback del trasaction
            Catch exRollback As Exception
                ' Whether or not the transaction still has a connection, the function returns
                ' False.
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    '///////////////////////////// MODIFICAR /////////////////////////////
    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarConcepto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Only the description, user and timestamp change. NUMCONCEPTO and CODEMPRESA stay as
            ' they are, and numcodigo is used only for the audit row.
            sql = "UPDATE CONCEPTO SET DESCONCEPTO = @DESCONCEPTO, " & _
                  "CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() " & _
                  "WHERE CODCONCEPTO = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESCONCEPTO", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            auditoria.InsertarTabla("Concepto", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarConcepto") '   Preforma un ROLLBACK en un rollback del trasaction
            Catch exRollback As Exception
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            ' Unlike Insertar, the error is shown after the rollback attempt.
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    '///////////////////////////// ELIMINAR /////////////////////////////
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarConcepto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "DELETE FROM CONCEPTO WHERE CODCONCEPTO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' This is the same command that ran the DELETE, so the audit row commits or rolls back
            ' with it.
            auditoria.InsertarTabla("Concepto", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarConcepto") '   Preforma un ROLLBACK en un rollback del trasaction
            Catch exRollback As Exception
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            ' Eliminar reports a failure only through its return value and shows no message.
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    'MÉTODO PARA MOSTRAR EL CÓDIGO SEGUN LA EMPRESA
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        ' Only the rows are cleared; the columns created by the first Fill remain.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT CODConcepto " & _
              "FROM CONCEPTO " & _
              "WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)

            Return dtCodigo
        Catch ex As Exception
            ' On error the table comes back empty or holding whatever rows Fill added before
            ' failing.
            Return dtCodigo
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    'MÉTODO PARA MOSTRAR LA DESCRIPCION SEGUN EL CÓDIGO Y LA EMPRESA
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' RTRIM removes trailing spaces from padded values before they reach the caller.
        sql = "SELECT RTRIM(NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(DESCONCEPTO) AS DESCONCEPTO " & _
              "FROM CONCEPTO " & _
              "WHERE CODCONCEPTO = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)

            Return dtDescripcion
        Catch ex As Exception
            Return dtDescripcion
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim dato As Long
        ser.Abrir(sqlc)
        sql = ""
        ' Only values that ISNUMERIC accepts and that hold digits alone are cast. For example, "7", "12" and "A3" give 12,
        ' and no numeric rows give 0.
        sql = "SELECT ISNULL(MAX(CASE WHEN ISNUMERIC(NUMCONCEPTO) = 1 AND LTRIM(RTRIM(NUMCONCEPTO)) NOT LIKE '%[^0-9]%' " & _
              "THEN CAST(NUMCONCEPTO AS NUMERIC(10)) END), 0) AS ULTIMO " & _
              "FROM CONCEPTO " & _
              "WHERE ISNUMERIC(NUMCONCEPTO) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            ' The aggregate yields one row, so the loop reads ULTIMO once.
            dr = cmd.ExecuteReader
            While dr.Read
                dato = dr("ULTIMO")
            End While

            ' The Long is converted to a String on return, so 12 becomes "12". If an error comes
            ' before the read, the result is "0".
            Return dato
        Catch ex As Exception
            Return dato
        Finally
            ' The reader is closed before the connection, because the command cannot run again
            ' while a reader is open on it.
            If Not dr Is Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function

End Class
