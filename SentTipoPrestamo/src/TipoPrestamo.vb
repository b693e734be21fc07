' Keeps loan types (TIPOPRESTAMO rows) for each company: insert, modify, delete, and read them
' back as tables or as the highest numeric number. Every method reuses one connection and one
' command held in fields, opening through ser.Abrir and closing through ser.Cerrar in Finally. The
' three write methods run their SQL batch and then the audit record on the same command inside one
' named transaction. Either both are committed or the transaction is rolled back and False is
' returned. A row saved as default clears the default flag on every other row of the same company.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System
Imports System.Data

Public Class TipoPrestamo

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    ''' <summary>
    ''' Shared by every method and rebound on each call, so calls on one instance must not overlap.
    ''' </summary>
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' Each read method clears and refills the same instance, so a table returned earlier is
    ''' emptied by the next call of that method.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal predeterminado As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarTipo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is MAX+1 over the whole table, not per company; an empty table gives
            ' ISNULL(NULL,0)+1 = 1, a maximum of 7 gives 8.
            sql = "DECLARE @CODIGO AS NUMERIC(18), @AUX INT " & _
            "SET @CODIGO = (SELECT ISNULL(MAX(CODTIPOPRESTAMO), 0) + 1 FROM TIPOPRESTAMO) " & _
            "SET @AUX = " & predeterminado & " " & _
            "INSERT INTO TIPOPRESTAMO(CODTIPOPRESTAMO, NUMTIPOPRESTAMO, DESTIPOPRESTAMO, CODUSUARIO, CODEMPRESA, FECGRA, PREDETERMINADO) " & _
            "VALUES(@CODIGO, @NUMTIPO, @DESTIPO, " & codUsuario & ", " & codEmpresa & ", GETDATE(), " & predeterminado & " ) " & _
            "IF @AUX = 1 " & _
            " BEGIN   " & _
            " UPDATE TIPOPRESTAMO SET PREDETERMINADO = 0   " & _
            " WHERE CODTIPOPRESTAMO <> @CODIGO AND CODEMPRESA = " & codEmpresa & _
            "  END "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' A Nothing code or description is stored as an empty string.
            cmd.Parameters.AddWithValue("@NUMTIPO", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESTIPO", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            ' Cleared before the audit call because that call reuses this command within the same
            ' transaction.
            cmd.Parameters.Clear()

            ' The 1, 0, 0 flags mark this audit record as an insert; Modificar passes 0, 1, 0 and
            ' Eliminar 0, 0, 1.
            auditoria.InsertarTabla("Tipo de Préstamo", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' If the rollback itself throws, False is still returned.
            Try
                myTrans.Rollback("InsertarTipo")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal predeterminado As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarTipo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Only the description, user, date and default flag change; NUMTIPOPRESTAMO stays as
            ' it was, and numcodigo is used only in the audit record.
            sql = " DECLARE @AUX INT " & _
            "SET @AUX = " & predeterminado & _
            " UPDATE TIPOPRESTAMO SET DESTIPOPRESTAMO = @DESTIPO, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE(), PREDETERMINADO = " & predeterminado & " WHERE CODTIPOPRESTAMO = " & codigo & _
            " IF @AUX = 1 " & _
            " BEGIN   " & _
            " UPDATE TIPOPRESTAMO SET PREDETERMINADO = 0   " & _
            " WHERE CODTIPOPRESTAMO <> " & codigo & " AND CODEMPRESA = " & codEmpresa & _
            "  END "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESTIPO", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Tipo de Préstamo", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarTipo")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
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
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarTipo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Unlike the other two write methods, a failure here shows no message box and only
            ' returns False.
            sql = "DELETE FROM TIPOPRESTAMO WHERE CODTIPOPRESTAMO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Tipo de Préstamo", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarTipo")
            Catch ex1 As Exception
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
    ''' The argument is matched against CODEMPRESA, so this returns every loan type key of one
    ''' company.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODTIPOPRESTAMO FROM TIPOPRESTAMO" & _
        " WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            ' Rethrown so callers see the error, after Finally has closed the connection.
            Throw

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo

    End Function

    ''' <summary>
    ''' Returns the trimmed number, description and default flag of one loan type by its key, with a
    ''' NULL flag read as 0.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(NUMTIPOPRESTAMO) AS NUMTIPOPRESTAMO, " & _
        "RTRIM(DESTIPOPRESTAMO) AS DESTIPOPRESTAMO, " & _
        " ISNULL(PREDETERMINADO, 0) AS PREDETERMINADO" & _
        " FROM TIPOPRESTAMO WHERE CODTIPOPRESTAMO = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            Throw

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String

        Dim codigo As Long

        ser.Abrir(sqlc)
        sql = ""
        ' Only rows that ISNUMERIC accepts are cast, so numbers compare as numbers: "3", "10" and
        ' "A1" give 10 rather than the string maximum "3".
        sql = "SELECT ISNULL(MAX(CAST(NUMTIPOPRESTAMO AS NUMERIC(10))), 0) AS ULTIMO " & _
        "FROM TIPOPRESTAMO WHERE ISNUMERIC(NUMTIPOPRESTAMO) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ' The aggregate yields exactly one row, so this loop assigns once.
                codigo = dr("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        ' Any error is swallowed above, so a failure returns "0", the same as a company with no
        ' numeric rows.
        Return codigo

    End Function

End Class
