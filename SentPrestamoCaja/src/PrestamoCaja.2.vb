' Keeps the PRESTAMOCAJA table: it inserts, updates and deletes a record inside a named
' transaction, and it reads company codes or one record's details into DataTables. Each write
' opens the shared connection through ser.Abrir and begins a transaction on it. It binds that
' transaction to the shared command, runs its statement, then passes the same command to
' auditoria.InsertarTabla so the audit row commits or rolls back with the change. The connection
' is closed in Finally. Calls on one instance reuse the same connection, command, transaction and
' DataTable fields, so each call overwrites what the previous one left there.
Imports Funcion
Imports SentAuditoria
Imports System.Data
Imports System.Data.SqlClient
Imports BD

Public Class PrestamoCaja
    Private funcion As Funcion.Funcion = New Funcion.Funcion()
    Private auditoria As New SentAuditoria.Auditoria

    Private ser As BD.ABD = New BD.ABD
    ''' <summary>
    ''' Set up in the constructor and reused by every method; ser.Abrir and ser.Cerrar open and
    ''' close it around each call.
    ''' </summary>
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String

    ''' <summary>
    ''' Returned to callers as the same object on every call, cleared of rows first, so a caller
    ''' holding an earlier result sees it replaced.
    ''' </summary>
    Private dtCodigo As DataTable = New DataTable("CODIGO")
    Private dtDescripcion As DataTable = New DataTable("DESCRIPCION")

    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    Public Sub New()
        Me.cmd = New SqlCommand
        Me.sqlc = New SqlConnection
    End Sub

    ''' <summary>
    ''' A codSucursal of "0" means no branch and is stored as NULL. Returns True after commit and
    ''' False on any failure.
    ''' </summary>
    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codSucursal As String, ByVal desSucursal As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        If codSucursal = "0" Then
            codSucursal = "NULL"
        End If
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is the current maximum plus one, read under UPDLOCK and HOLDLOCK so two
            ' concurrent inserts cannot take the same value. For example, a maximum of 7 gives 8,
            ' and an empty table gives ISNULL(NULL, 0) + 1 = 1. NUMCAJA stores the caller's codigo
            ' text.
            Me.sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCAJA), 0) + 1 FROM PRESTAMOCAJA WITH (UPDLOCK, HOLDLOCK)) " & _
                     "INSERT INTO PRESTAMOCAJA(CODCAJA, NUMCAJA, DESCAJA, CODSUCURSAL, ESTADO, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                     "VALUES(@CODIGO, @NUMCAJA, @DESCAJA, @CODSUCURSAL, NULL, " & codUsuario & ", " & codEmpresa & ", GETDATE())"
            Me.cmd.CommandText = sql
            Me.cmd.Parameters.Clear()
            Me.cmd.Parameters.AddWithValue("@NUMCAJA", codigo)
            Me.cmd.Parameters.AddWithValue("@DESCAJA", descripcion)
            ' Turns the "NULL" marker set above into a database NULL rather than the literal text.
            Me.cmd.Parameters.AddWithValue("@CODSUCURSAL", If(codSucursal = "NULL", CObj(DBNull.Value), CObj(codSucursal)))
            Me.cmd.ExecuteNonQuery()
            ' Cleared before the command is handed to the audit call, so it does not carry this
            ' statement's parameters.
            Me.cmd.Parameters.Clear()

            ' The three numeric flags are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
            auditoria.InsertarTabla("Caja", codigo, descripcion & " Sucursal = " & desSucursal, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rolls back by the name given at BeginTransaction. The method returns False
                ' whether or not the rollback itself throws.
                myTrans.Rollback("InsertarCaja")
            Catch ex2 As Exception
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
    ''' codigo is the CODCAJA key. numcodigo and codEmpresa reach only the audit entry, so NUMCAJA
    ''' and CODEMPRESA keep their stored values.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codSucursal As String, ByVal desSucursal As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        If codSucursal = "0" Then
            codSucursal = "NULL"
        End If
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "UPDATE PRESTAMOCAJA " & _
                  "SET DESCAJA = @DESCAJA, CODSUCURSAL = @CODSUCURSAL, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() " & _
                  "WHERE CODCAJA = " & codigo & ""
            Me.cmd.CommandText = sql
            Me.cmd.Parameters.Clear()
            Me.cmd.Parameters.AddWithValue("@DESCAJA", descripcion)
            Me.cmd.Parameters.AddWithValue("@CODSUCURSAL", If(codSucursal = "NULL", CObj(DBNull.Value), CObj(codSucursal)))
            Me.cmd.ExecuteNonQuery()
            Me.cmd.Parameters.Clear()
            auditoria.InsertarTabla("Caja", numcodigo, descripcion & " Sucursal = " & desSucursal, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarCaja")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' Only this write method also shows the exception text in a message box before
            ' returning False.
            MsgBox(ex.ToString())
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal desSucursal As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Removes by CODCAJA alone, with no company condition.
            sql = "DELETE FROM PRESTAMOCAJA WHERE CODCAJA = " & codigo & " "
            Me.cmd.CommandText = sql
            Me.cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Caja", numcodigo, descripcion & " Sucursal = " & desSucursal, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarCaja")
            Catch ex2 As Exception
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
    ''' Here codigo is a company code, and every CODCAJA of that company is returned. Errors are
    ''' caught, so the table holds whatever rows were filled, possibly none.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODCAJA FROM PRESTAMOCAJA WHERE CODEMPRESA = " & codigo & ""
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

    ''' <summary>
    ''' Returns one record by CODCAJA. The left join keeps a record with no branch, giving
    ''' CODSUCURSAL 0 and empty texts. That 0 is the value Insertar and Modificar map back to NULL.
    ''' Errors are rethrown.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(C.NUMCAJA)AS NUMCAJA, RTRIM(C.DESCAJA)AS DESCAJA, " & _
            "ISNULL(S.CODSUCURSAL,0) AS CODSUCURSAL, ISNULL(S.NUMSUCURSAL,'') AS NUMSUCURSAL, " & _
            "ISNULL((RTRIM(S.DESSUCURSAL)), '') AS DESSUCURSAL " & _
            "FROM PRESTAMOCAJA C LEFT OUTER JOIN  SUCURSAL S ON  C.CODSUCURSAL = S.CODSUCURSAL " & _
            "WHERE CODCAJA = " & codigo & ""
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

End Class
