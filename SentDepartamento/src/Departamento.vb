' Maintains the DEPARTAMENTO table, with insert, update and delete methods plus queries that fill
' tables for display. Every method opens the connection held in sqlc through ser.Abrir and closes
' it in Finally through ser.Cerrar. The one SqlCommand, connection, transaction and adapter fields
' are reused by every call, so calls on one instance must not overlap. Each write method hands the
' same command, still bound to its open transaction, to auditoria.InsertarTabla before Commit. The
' query methods clear, refill and return the same DataTable objects, so a later call also changes
' the table a caller got earlier.
Imports BD.ABD
Imports System.Data.SqlClient
Imports SentAuditoria.Auditoria

Public Class Departamento

    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    Dim sql As String
    ''' <summary>
    ''' These tables live as long as the instance; each query clears their rows before Fill, and the
    ''' columns from the first Fill stay in place.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtCargarPais As New DataTable("PAIS")
    Dim cmd As SqlCommand
    Dim sqlc As SqlConnection
    Dim myTrans As SqlTransaction
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter

    Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    Public Function Insertar(ByVal codigo As String, _
                                   ByVal descripcion As String, _
                                 ByVal codPais As Long, _
                               ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        ' The name given here is the one passed to Rollback below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarDepartamento")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is the table-wide maximum plus one, across all companies. For example, a
            ' maximum of 7 gives 8, and an empty table gives ISNULL(NULL, 0) + 1 = 1. The caller's
            ' codigo is stored as NUMDEPARTAMENTO, not as the key.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODDEPARTAMENTO), 0) + 1 " & _
                  "FROM DEPARTAMENTO) " & _
                  "INSERT INTO DEPARTAMENTO(CODDEPARTAMENTO, NUMDEPARTAMENTO, DESDEPARTAMENTO, CODPAIS, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                  "VALUES(@CODIGO, @NUMDEPARTAMENTO, @DESDEPARTAMENTO, " & codPais & ", " & codUsuario & ", " & codEmpresa & ", GETDATE() )"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' If() turns a Nothing argument into an empty string, so AddWithValue gets a value.
            cmd.Parameters.AddWithValue("@NUMDEPARTAMENTO", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESDEPARTAMENTO", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            ' The parameters are cleared before the shared command reaches the audit call, so
            ' these parameter names are not left on it.
            cmd.Parameters.Clear()
            ' The flags 1,0,0 mark an insert; Modificar passes 0,1,0 and Eliminar 0,0,1. The call
            ' gets the NUMDEPARTAMENTO text, not the generated key.
            Call auditoria.InsertarTabla("Departamento", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' If the rollback fails, both paths still return False, so the caller only learns that
            ' the insert did not happen.
            Try
                myTrans.Rollback("InsertarDepartamento")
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

    Public Function Modificar(ByVal codigo As Long, _
                                   ByVal numcodigo As String, _
                                   ByVal descripcion As String, _
                                   ByVal codPais As Long, _
                                   ByVal codUsuario As Long, _
                                   ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarDepartamento")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The row is found by its internal key. NUMDEPARTAMENTO and CODEMPRESA are left
            ' unchanged; numcodigo is used only for the audit call.
            sql = "UPDATE DEPARTAMENTO SET DESDEPARTAMENTO = @DESDEPARTAMENTO, CODPAIS = " & codPais & ", CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODDEPARTAMENTO = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESDEPARTAMENTO", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            Call auditoria.InsertarTabla("Departamento", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()

            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarDepartamento")
            Catch ex1 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Of the three write methods, only this one shows the exception text to the user
            ' before returning False.
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Long, _
                             ByVal numcodigo As String, _
                             ByVal descripcion As String, _
                             ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarDepartamento")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The row is deleted by internal key. numcodigo and descripcion are passed only to the
            ' audit call.
            sql = "DELETE FROM DEPARTAMENTO WHERE CODDEPARTAMENTO = " & codigo & " "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.ExecuteNonQuery()

            Call auditoria.InsertarTabla("Departamento", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarDepartamento")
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

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        ' Unlike the other queries, this one swallows errors. A failure returns the table with
        ' whatever rows Fill loaded, possibly none.
        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODDEPARTAMENTO FROM DEPARTAMENTO WHERE CODEMPRESA = " & codigo & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            da = New SqlClient.SqlDataAdapter(cmd)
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
        ' RTRIM removes the padding from the stored text. The PAIS column holds the country code,
        ' not its name.
        sql = "SELECT " & _
                "D.CODPAIS AS PAIS, " & _
                "RTRIM(D.NUMDEPARTAMENTO) AS NUMDEPARTAMENTO, " & _
                "RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO FROM DEPARTAMENTO D WHERE D.CODDEPARTAMENTO = " & codigo & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function Pais(ByVal codempresa As Long) As DataTable
        dtCargarPais.Rows.Clear()

        ser.Abrir(sqlc)
        sql = ""
        ' The result has CODIGO and DESCRIPCION columns sorted by name, for binding to a list.
        sql = "SELECT CODPAIS AS CODIGO, RTRIM(DESPAIS) AS DESCRIPCION FROM PAIS WHERE CODEMPRESA = " & codempresa & " ORDER BY DESCRIPCION"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCargarPais)
        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCargarPais
    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        ' Only numeric NUMDEPARTAMENTO values count. For example, "003", "12" and "A1" give 12,
        ' and a company with no numeric values gives 0.
        sql = "SELECT ISNULL(MAX(CAST(NUMDEPARTAMENTO AS NUMERIC(10))), 0) AS ULTIMO FROM DEPARTAMENTO WHERE ISNUMERIC(NUMDEPARTAMENTO) = 1 AND CODEMPRESA = " & codEmpresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            dr = cmd.ExecuteReader
            While dr.Read
                ' The aggregate yields exactly one row, so the loop body runs once.
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
            Throw
        Finally
            ' dr is checked because ExecuteReader may throw before a reader is assigned.
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        ' The Long is returned as text, for example 12 becomes "12".
        Return ultimo
    End Function

End Class
