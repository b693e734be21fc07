' Reads and writes loan-status rows in the ESTADOPRESTAMO table. Insertar, Modificar and Eliminar
' each open a connection through ser, start a named transaction, run one statement, write an audit
' entry through the same command and then commit or roll back, so the change and its audit entry
' succeed or fail together. The lookup methods fill DataTables that live on the instance and hand
' them back. All methods share one connection, command, transaction and SQL field, and every
' method closes the connection when it finishes.
Imports System.Data.SqlClient
Public Class EstadoPrestamo
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal predeterminado As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        ' The transaction name is passed to Rollback in the Catch, so both must stay equal.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarEstado")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is the highest CODESTADOPRESTAMO in the whole table plus one, regardless
            ' of company: an empty table gives 1, and a maximum of 7 gives 8. When predeterminado
            ' is 1, every other row of the same company gets PREDETERMINADO = 0, leaving the new
            ' row as that company's only default.
            sql = "DECLARE @CODIGO AS NUMERIC(18), @AUX INT " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODESTADOPRESTAMO), 0) + 1 FROM ESTADOPRESTAMO) " & _
                  "SET @AUX = " & predeterminado & " INSERT INTO ESTADOPRESTAMO(CODESTADOPRESTAMO, " & _
                  "NUMESTADOPRESTAMO, DESESTADOPRESTAMO, CODUSUARIO, CODEMPRESA, FECGRA, PREDETERMINADO) " & _
                  "VALUES(@CODIGO, @NUMESTADO, @DESESTADO, " & codUsuario & ", " & _
                  codEmpresa & ", GETDATE(), " & predeterminado & " ) " & _
                  " IF @AUX = 1 " & _
                  " BEGIN " & _
                  "   UPDATE ESTADOPRESTAMO SET PREDETERMINADO = 0 " & _
                  "   WHERE CODESTADOPRESTAMO <> @CODIGO AND CODEMPRESA = " & codEmpresa & " " & _
                  " END "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' If() turns a Nothing argument into an empty string, so the parameter always carries
            ' a value.
            cmd.Parameters.AddWithValue("@NUMESTADO", If(codigo, String.Empty))
            cmd.Parameters.AddWithValue("@DESESTADO", If(descripcion, String.Empty))
            cmd.ExecuteNonQuery()

            ' The audit call receives cmd, which still holds the open connection and transaction.
            ' The flags 1, 0, 0 mark an insert, while Modificar uses 0, 1, 0 and Eliminar uses 0,
            ' 0, 1.
            auditoria.InsertarTabla("Estado de Préstamo", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                ' Whether or not the rollback itself throws, the method returns False.
                myTrans.Rollback("InsertarEstado")
            Catch exc As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs on every path, including after the Return statements above.
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal predeterminado As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarEstado")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The row is matched by its key alone, and NUMESTADOPRESTAMO and CODEMPRESA stay
            ' unchanged. Clearing the other defaults is limited to codEmpresa.
            sql = " DECLARE @AUX INT SET @AUX = " & predeterminado & " " & _
                  "UPDATE ESTADOPRESTAMO SET DESESTADOPRESTAMO = @DESESTADO" & _
                  ", CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE(), PREDETERMINADO = " & predeterminado & " " & _
                  " WHERE CODESTADOPRESTAMO = " & codigo & " " & _
                  " IF @AUX = 1 " & _
                  " BEGIN " & _
                  "   UPDATE ESTADOPRESTAMO SET PREDETERMINADO = 0 " & _
                  "   WHERE CODESTADOPRESTAMO <> " & codigo & " AND CODEMPRESA = " & codEmpresa & " " & _
                  " END "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESESTADO", If(descripcion, String.Empty))
            cmd.ExecuteNonQuery()

            ' numcodigo is used only for the audit entry; the SQL identifies the row by codigo.
            auditoria.InsertarTabla("Estado de Préstamo", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarEstado")
            Catch exc As Exception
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
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarEstado")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Deletes by key alone, with no company filter.
            sql = "DELETE FROM ESTADOPRESTAMO WHERE CODESTADOPRESTAMO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Estado de Préstamo", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarEstado")
            Catch exc As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Unlike Insertar and Modificar, a failure here shows no message.
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Clearing the rows keeps repeated calls from appending. The same DataTable instance is
        ' returned every time, so a reference from an earlier call shows the new rows.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The argument is compared with CODEMPRESA, so the result lists every status key of one
        ' company.
        sql = "SELECT CODESTADOPRESTAMO FROM ESTADOPRESTAMO WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' An error is caught and ignored, which leaves the table empty for that call.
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
        ' RTRIM strips trailing padding, and a null PREDETERMINADO is reported as 0.
        sql = "SELECT RTRIM(NUMESTADOPRESTAMO) AS NUMESTADOPRESTAMO, RTRIM(DESESTADOPRESTAMO) AS DESESTADOPRESTAMO, " & _
                " ISNULL(PREDETERMINADO ,0) AS PREDETERMINADO " & _
                "FROM ESTADOPRESTAMO WHERE CODESTADOPRESTAMO = " & codigo & ""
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
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        ' Only numeric NUMESTADOPRESTAMO values count. For "003", "010" and "A1" the result is 10,
        ' and if no row is numeric the result is 0.
        sql = "SELECT ISNULL(MAX(CAST(NUMESTADOPRESTAMO AS NUMERIC(10))), 0) AS ULTIMO " & _
                "FROM ESTADOPRESTAMO WHERE ISNUMERIC(NUMESTADOPRESTAMO) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' MAX returns a single row, so the loop assigns once. If nothing is read, ultimo keeps
            ' its default of 0.
            While dr.Read()
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
            ' Unlike the lookups above, errors here reach the caller.
            Throw
        Finally
            ' Closes the reader before the connection is closed.
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        ' The Long converts implicitly to String.
        Return ultimo
    End Function

End Class
