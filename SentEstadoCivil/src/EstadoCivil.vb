' Inserts, updates and deletes rows of ESTADOCIVIL, and reads them back into DataTables. Each
' write opens the connection through ser, starts a named transaction and runs its statement on the
' shared cmd. It then passes that same cmd to auditoria.InsertarTabla, so the audit row commits or
' rolls back with the change. Every method closes the connection in Finally. Because sqlc, cmd,
' myTrans, sql and da are fields, one instance should not run two calls at the same time.
Imports System.Data
Imports System.Data.SqlClient

Public Class EstadoCivil

#Region "Variables"
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    Dim sqlc As SqlConnection
    Dim cmd As SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' These tables are reused: each read method clears and refills the same instance, so a table
    ''' returned earlier is emptied by the next call.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The connection and command are created once here; every method sets cmd.Connection again
    ''' before it uses the command.
    ''' </summary>
    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub
#End Region

#Region "Funciones Públicas"
    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        ' BeginTransaction needs an open connection, so Abrir must run first. The name given here
        ' is the one passed to Rollback below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarEstadoCivil")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The next CODCIVIL is MAX+1, read under UPDLOCK and HOLDLOCK inside the transaction
            ' so that two inserts at once cannot get the same number. For example, a maximum of 7
            ' gives 8, and an empty table gives ISNULL(NULL,0)+1 = 1. The caller's codigo goes to
            ' NUMCIVIL, not CODCIVIL.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCIVIL), 0) + 1 FROM ESTADOCIVIL WITH (UPDLOCK, HOLDLOCK)) INSERT INTO ESTADOCIVIL(CODCIVIL, NUMCIVIL, DESCIVIL, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(@CODIGO, @NUMCIVIL, @DESCIVIL, " & codUsuario & ", " & codEmpresa & ", GETDATE())"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' Nothing becomes "" so each parameter always has a value.
            cmd.Parameters.AddWithValue("@NUMCIVIL", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESCIVIL", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            ' Clearing the parameters gives the audit call the transactional command without this
            ' statement's parameters.
            cmd.Parameters.Clear()
            ' The three flags are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
            auditoria.InsertarTabla("Estado Civíl", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()

            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarEstadoCivil")
            Catch rex As Exception
                ' If the rollback fails while the transaction still has a connection, the method
                ' returns False without showing the error.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ' This runs on every path, including the early Return inside the Catch.
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarEstadoCivil")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Only DESCIVIL, CODUSUARIO and FECGRA change; numcodigo is used only for the audit
            ' row.
            sql = "UPDATE ESTADOCIVIL SET DESCIVIL = @DESCIVIL, CODUSUARIO = " & codUsuario & ", " & _
            "FECGRA = GETDATE() WHERE CODCIVIL = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESCIVIL", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Estado Civíl", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()

            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarEstadoCivil")
            Catch rex As Exception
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
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarEstadoCivil")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM ESTADOCIVIL WHERE CODCIVIL = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarTabla("Estado Civíl", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()

            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarEstadoCivil")
            Catch rex As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Unlike Insertar and Modificar, a failure here shows no message and just returns
            ' False.
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The filter is on CODEMPRESA. Errors are swallowed, so on failure the caller gets the
        ' table as cleared above.
        sql = "SELECT CODCIVIL FROM ESTADOCIVIL WHERE CODEMPRESA = " & codigo & ""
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
        ' RTRIM removes trailing padding from both columns before they are returned.
        sql = "SELECT RTRIM(NUMCIVIL) AS NUMCIVIL, RTRIM(DESCIVIL) AS DESCIVIL FROM ESTADOCIVIL WHERE CODCIVIL = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' Unlike DsRecorrerCodigo, errors are rethrown after Finally closes the connection.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion
    End Function
#End Region

End Class
