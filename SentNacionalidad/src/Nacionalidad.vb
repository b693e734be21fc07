' Keeps a nationality table in SQL Server, with insert, update and delete operations and lookups
' by company or code. Each write opens the connection, starts a named snapshot transaction and
' runs its statement. It then passes the same command, still bound to that transaction, to the
' audit call, and commits only after both succeed. Every method shares one connection, one command
' and one transaction field, so each call sets the command's connection, text and parameters again
' before use.
Imports System.Data.SqlClient
Public Class Nacionalidad
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' Each call refills and returns this same table, so a table returned earlier also shows the
    ''' rows of the latest call.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub
    'Metodos
    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ' Any failure in the statement or the audit call rolls back both, and the method returns
        ' False.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "InsertarNacionalidad")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The internal code is the table's highest code plus one across all companies. With a
            ' highest code of 7 the new row gets 8, and an empty table gives 1 because ISNULL
            ' turns the missing maximum into 0.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODNACIONALIDAD), 0) + 1 FROM NACIONALIDAD) INSERT INTO NACIONALIDAD(CODNACIONALIDAD, NUMNACIONALIDAD, DESNACIONALIDAD, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(@CODIGO, @NUMNACIONALIDAD, @DESNACIONALIDAD, " & codUsuario & ", " & codEmpresa & ", GETDATE())"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' A Nothing code or description is stored as an empty string.
            cmd.Parameters.AddWithValue("@NUMNACIONALIDAD", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESNACIONALIDAD", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The three numeric flags differ between Insertar, Modificar and Eliminar, with a 1 in
            ' a different position for each operation.
            auditoria.InsertarTabla("Nacionalidad", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As System.Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarNacionalidad")
            Catch
                ' The result is False whether or not the rollback itself throws.
                If (myTrans.Connection Is Nothing) = False Then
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
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "ModificarNacionalidad")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Only the description, user and timestamp change. The visible number and the company
            ' stay as stored, and numcodigo is used only for the audit entry.
            sql = "UPDATE NACIONALIDAD SET DESNACIONALIDAD = @DESNACIONALIDAD" & _
                ", CODUSUARIO = " & codUsuario & _
                ", FECGRA = GETDATE() WHERE CODNACIONALIDAD = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESNACIONALIDAD", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Nacionalidad", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch em As System.Exception
            Try
                myTrans.Rollback("ModificarNacionalidad")
            Catch
                If (myTrans.Connection Is Nothing) = False Then
                    Return False
                End If
            End Try
            MsgBox(em.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        ' Unlike Insertar and Modificar, this method shows no message on failure and only returns
        ' False.
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "EliminarNacionalidad")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM NACIONALIDAD WHERE CODNACIONALIDAD = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Nacionalidad", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As System.Exception
            Try
                myTrans.Rollback("EliminarNacionalidad")
            Catch
                If (myTrans.Connection Is Nothing) = False Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Clearing first stops repeated calls from piling up rows in the shared table.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODNACIONALIDAD FROM NACIONALIDAD WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As System.Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(NUMNACIONALIDAD) AS NUMNACIONALIDAD, RTRIM(DESNACIONALIDAD) AS DESNACIONALIDAD FROM NACIONALIDAD WHERE CODNACIONALIDAD = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As System.Exception
            ' Unlike DsRecorrerCodigo, errors here reach the caller.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        ' Only values that ISNUMERIC accepts are compared as numbers, and only within one company.
        ' For "003", "12" and "A1" the result is "12". With no numeric values the result is "0".
        sql = "SELECT ISNULL(MAX(CAST(NUMNACIONALIDAD AS NUMERIC(10))), 0) AS ULTIMO FROM NACIONALIDAD WHERE ISNUMERIC(NUMNACIONALIDAD) = 1" & _
        " AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ultimo = CLng(dr.Item("ULTIMO"))
            End While
        Catch ex As System.Exception

        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return CStr(ultimo)
    End Function
    'Fin Metodos
End Class
