' Maintains the EVENTOSOCIAL table. Each write method opens the connection, runs one statement
' inside a named transaction, records an audit entry through the same command, then commits, or
' rolls back and returns False, closing the connection in Finally. The read methods reuse the same
' connection and command without a transaction. Every method shares the single command,
' connection, transaction and SQL-text fields, so calls on one instance must not overlap. Option
' Strict Off permits the implicit conversions used below, such as reading ULTIMO into a Long and
' returning it as a String.
Option Strict Off
Imports System.Data
Imports System.Data.SqlClient

Public Class EventoSocial
    '//Capa de Funciones
    Private funcion As New Funcion.Funcion
    '//auditoria
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    ''' <summary>
    ''' Replaced by each write call and used by its Catch block to roll back.
    ''' </summary>
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' The DsRecorrer methods return these tables and clear them at the start of the next call, so
    ''' a table a caller still holds is emptied when the method runs again.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        ' Naming the transaction lets the Catch block roll back by that same name.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarEventoSocial")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            '//Insertar
            sql = ""
            ' CODEVENTO is computed in the same batch as one more than the current maximum: a
            ' maximum of 7 gives 8, and an empty table gives 0 + 1 = 1. The codigo argument goes
            ' into NUMEVENTO, not CODEVENTO.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODEVENTO), 0) + 1 FROM EVENTOSOCIAL) " & _
                  "INSERT INTO EVENTOSOCIAL(CODEVENTO, NUMEVENTO, DESEVENTO, " & _
                  "CODUSUARIO, CODEMPRESA, FECGRA) VALUES(@CODIGO, @NUMEVENTO, @DESEVENTO, " & _
                  codUsuario & ", " & _
                  codEmpresa & ", GETDATE())"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' Appending an empty string turns Nothing into an empty string, so the parameter
            ' always carries a value.
            cmd.Parameters.Add(New SqlParameter("@NUMEVENTO", codigo & ""))
            cmd.Parameters.Add(New SqlParameter("@DESEVENTO", descripcion & ""))
            cmd.ExecuteNonQuery()
            ' Clearing leaves the shared command with no parameters before it is passed to the
            ' audit call.
            cmd.Parameters.Clear()

            '//Insertar Auditoria
            auditoria.InsertarTabla("Evento Social", codigo, descripcion, CByte(1), CByte(0), CByte(0), codUsuario, codEmpresa, cmd)
            ' The commit comes only after the audit call returns, so an exception there rolls back
            ' the insert as well.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' A failed rollback is swallowed and the method still returns False.
            Try
                myTrans.Rollback("InsertarEventoSocial")
            Catch e As Exception
                If (Not myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' codigo selects the row by CODEVENTO, while numcodigo is passed only to the audit record.
    ''' NUMEVENTO and CODEMPRESA are left unchanged.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarEventoSocial")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            '//Modificar
            sql = ""
            sql = "UPDATE EVENTOSOCIAL SET DESEVENTO = @DESEVENTO, " & _
                  "CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODEVENTO = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.Add(New SqlParameter("@DESEVENTO", descripcion & ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            '//Insertar Auditoria
            auditoria.InsertarTabla("Evento Social", numcodigo, descripcion, CByte(0), CByte(1), CByte(0), codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarEventoSocial")
            Catch e As Exception
                If (Not myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            ' Unlike Insertar, the message appears only after the rollback attempt. It is skipped
            ' when the rollback fails while the transaction still has a connection.
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Deletes by CODEVENTO and audits with flags 0,0,1, where Insertar passes 1,0,0 and Modificar
    ''' 0,1,0. Failures show no message and are reported only by the False result.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarEventoSocial")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            '//Eliminar
            sql = ""
            sql = "DELETE FROM EVENTOSOCIAL WHERE CODEVENTO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '//Insertar Auditoria
            auditoria.InsertarTabla("Evento social", numcodigo, descripcion, CByte(0), CByte(0), CByte(1), codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarEventoSocial")
            Catch e As Exception
                If (Not myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Despite its name, codigo is compared with CODEMPRESA, so this lists every CODEVENTO of one
    ''' company. Query errors are swallowed and return the cleared or partly filled table, but an
    ''' error while opening the connection happens before Try and propagates.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODEVENTO FROM EVENTOSOCIAL WHERE CODEMPRESA = " & codigo & ""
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
        ' RTRIM strips trailing spaces from both columns. An unknown CODEVENTO yields an empty
        ' table.
        sql = "SELECT RTRIM(NUMEVENTO) AS NUMEVENTO, RTRIM(DESEVENTO) AS DESEVENTO FROM EVENTOSOCIAL WHERE CODEVENTO = " & codigo & ""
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
        ' Only rows whose NUMEVENTO is numeric count: values 12, 7 and A3 give 12, and a company
        ' with no numeric rows gives 0.
        sql = "SELECT ISNULL(MAX(CAST(NUMEVENTO AS NUMERIC(10))), 0) AS ULTIMO FROM EVENTOSOCIAL WHERE ISNUMERIC(NUMEVENTO) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While (dr.Read())
                ultimo = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
            ' Unlike the DsRecorrer methods, errors reach the caller, after Finally has closed the
            ' reader and then the connection.
            Throw
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return ultimo
    End Function
End Class
