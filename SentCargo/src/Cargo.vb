' Manages rows of the CARGO table: Insertar, Modificar and Eliminar each open the connection,
' start a named transaction, run their statement and an audit record through the same command,
' then commit or roll back. The lookup methods fill reused DataTables or read one aggregate value.
' Connection, command, transaction, SQL text, adapter and reader are instance fields shared by
' every method, so one instance carries this state from call to call. Each method closes the
' connection in its Finally block.
Imports System.Data.SqlClient


Public Class Cargo
    Private funcion As New Funcion.Funcion
    ''' <summary>
    ''' Receives cmd after the statement, while cmd still carries the open transaction.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' The lookup methods return these same DataTable instances on every call, so a table a caller
    ''' got earlier changes when the method runs again.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    'Metodo constructor de la clase Cargo, inicializa los objetos Command y Connection
    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    'Metodo que se encargara de insertar un nuevo Cargo
    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        ' The key read holds its locks until commit. Abrir and BeginTransaction run
        ' before the Try, so errors from them reach the caller instead of returning False.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCargo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' CODCARGO is the next internal key. An empty table gives ISNULL(NULL, 0) + 1 = 1, and
            ' a highest key of 7 gives 8. NUMCARGO is the number the caller supplies.
            sql = "DECLARE @CODIGO AS NUMERIC(18)" & _
                " SET @CODIGO = (SELECT ISNULL(MAX(CODCARGO), 0) + 1 FROM CARGO WITH (UPDLOCK, HOLDLOCK))" & _
                " INSERT INTO CARGO(CODCARGO, NUMCARGO, DESCARGO, CODUSUARIO, CODEMPRESA, FECGRA)" & _
                " VALUES(@CODIGO, @NUMCARGO, @DESCARGO, " & codUsuario & ", " & codEmpresa & ", GETDATE())"
            cmd.CommandText = sql
            ' cmd is shared by all methods, so parameters left from an earlier statement are
            ' removed before these are added.
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@NUMCARGO", SqlDbType.VarChar).Value = codigo & ""
            cmd.Parameters.Add("@DESCARGO", SqlDbType.VarChar).Value = descripcion & ""
            cmd.ExecuteNonQuery()
            ' Cleared again so the audit call gets a command with no parameters left over from the
            ' insert.
            cmd.Parameters.Clear()

            ' The three numeric flags differ by method: 1, 0, 0 here, 0, 1, 0 in Modificar and 0,
            ' 0, 1 in Eliminar.
            auditoria.InsertarTabla("Cargo", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString())
            Try
                ' Rolls back by the name given to BeginTransaction. If the rollback itself throws,
                ' the method still returns False.
                myTrans.Rollback("InsertarCargo")
            Catch exep As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs after the return value is settled, so the connection is closed on success and
            ' on failure alike.
            ser.Cerrar(sqlc)
        End Try
    End Function

    'Metodo que se encargara de modificar el Cargo
    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "ModificarCargo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Only the description, user and date change. NUMCARGO and CODEMPRESA stay as they
            ' are, and numcodigo only goes to the audit record.
            sql = "UPDATE CARGO SET DESCARGO = @DESCARGO, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODCARGO = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@DESCARGO", SqlDbType.VarChar).Value = descripcion & ""
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Cargo", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarCargo")
            Catch exep As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString())
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    'Metodo que elimina un Cargo
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, _
            ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "EliminarCargo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Deletes by the internal key. numcodigo and descripcion are passed only to the audit
            ' record.
            sql = "DELETE FROM CARGO WHERE CODCARGO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Cargo", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarCargo")
            Catch exep As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    'Metodo que Recorre los codigos con DataSet a traves de un DataAdapater
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Clearing first keeps Fill from appending to the previous call's rows. If the query
        ' fails, the table comes back empty.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODCARGO FROM CARGO WHERE CODEMPRESA = " & codigo & ""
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

    'Metodo que recorre las descripciones con un DataSet a traves de un DataAdapter
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' RTRIM strips trailing spaces, so callers get the values without padding.
        sql = "SELECT RTRIM(NUMCARGO) AS NUMCARGO, RTRIM(DESCARGO) AS DESCARGO FROM CARGO WHERE CODCARGO = " & codigo & ""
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

    'Funcion que muestra el ultimo numero de Cargo
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        ' Only numeric NUMCARGO values count. For '12', 'A3' and '7' the result is 12, and with no
        ' numeric rows it is 0.
        sql = "SELECT ISNULL(MAX(CAST(NUMCARGO AS NUMERIC(10))), 0) AS ULTIMO FROM CARGO WHERE ISNUMERIC(NUMCARGO) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' The aggregate returns exactly one row, so the loop reads once.
            While dr.Read()
                ultimo = dr.Item("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            ' Closes the reader before the connection. This also runs when the query failed, in
            ' which case dr may be Nothing or a reader from an earlier call.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            ser.Cerrar(sqlc)
        End Try
        ' The Long is returned as a String, for example 12 becomes "12". It is "0" when nothing
        ' numeric was found or the query failed.
        Return ultimo
    End Function

End Class
