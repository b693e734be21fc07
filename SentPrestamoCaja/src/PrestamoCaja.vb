' Inserts, updates and deletes rows of PRESTAMOCAJA and reads them back into DataTables. Each
' write method opens the shared connection through ser, starts a named transaction, runs its
' statement on the shared cmd, and passes that same cmd to auditoria so the audit call gets the
' transaction. It then commits. On any exception it rolls back and returns False, and Finally
' always closes the connection. The connection, command, transaction and sql fields are reused by
' every call, so one instance should not run two methods at once.
Imports System.Data.SqlClient

Public Class PrestamoCaja

    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    '=============================================================
    'INSERTAR
    '=============================================================
    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection()
    End Sub

    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codSucursal As String, ByVal desSucursal As String, _
        ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        'Abrir conexion
        If codSucursal = "0" Then
            codSucursal = "NULL"
        End If
        ser.Abrir(sqlc)
        'Generar la transaccion
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The new key is MAX(CODCAJA)+1, so a maximum of 7 gives 8, and an empty table gives
            ' ISNULL(NULL,0)+1 = 1. UPDLOCK and HOLDLOCK keep the read range locked until commit,
            ' so two concurrent inserts cannot compute the same key even under ReadUncommitted.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODCAJA), 0) + 1 FROM PRESTAMOCAJA WITH (UPDLOCK, HOLDLOCK)) " & _
                  "INSERT INTO PRESTAMOCAJA(CODCAJA, NUMCAJA, DESCAJA, CODSUCURSAL, ESTADO, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                  "VALUES(@CODIGO, @NUMCAJA, @DESCAJA, @CODSUCURSAL, NULL, " & codUsuario & ", " & codEmpresa & ", GETDATE())"

            cmd.CommandText = sql
            ' cmd is shared across methods, so parameters left from an earlier call would collide
            ' with the ones added here.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMCAJA", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESCAJA", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@CODSUCURSAL", If(codSucursal = "NULL", CObj(DBNull.Value), CObj(codSucursal)))
            cmd.ExecuteNonQuery()
            ' The parameters are cleared so the audit call receives cmd, still bound to myTrans,
            ' without this insert's parameters.
            cmd.Parameters.Clear()
            'NUMTABLA,CODCUR,OBSERVACION, TIPMOV,TIPOPE,ELIMINADO, CODUSUARIO, CODEMPRESA, cmd As SqlCommand) 
            auditoria.InsertarTabla("Caja", codigo, descripcion & " Sucursal = " & desSucursal, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True

            'Notificar al programa que ocurrio una excepcion
        Catch ex As Exception
            'Generara una excepcion en caso de se produzca un error en el commit ó rollback
            Try
                ' If the rollback itself throws, both branches still end in False, and neither
                ' exception reaches the caller.
                myTrans.Rollback("InsertarCaja")
                'Notificar al programa que ocurrio una excepcion
            Catch exRollback As Exception
                'Manejo de la excepcion en caso falle el Rollback
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' This runs after the Return statements too, so the connection is closed on success
            ' and on failure.
            ser.Cerrar(sqlc)
        End Try
    End Function
    '=============================================================
    'MODIFICAR
    '=============================================================

    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codSucursal As String, _
        ByVal desSucursal As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        If codSucursal = "0" Then
            codSucursal = "NULL"
        End If
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' Only DESCAJA, CODSUCURSAL, CODUSUARIO and FECGRA change. The row is found by the
            ' numeric key codigo, and numcodigo is used only for the audit text.
            sql = "UPDATE PRESTAMOCAJA " & _
                   "SET DESCAJA = @DESCAJA, CODSUCURSAL = @CODSUCURSAL, CODUSUARIO = " & codUsuario & ", " & _
                   "FECGRA = GETDATE() WHERE CODCAJA = " & codigo & ""

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESCAJA", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@CODSUCURSAL", If(codSucursal = "NULL", CObj(DBNull.Value), CObj(codSucursal)))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            'NUMTABLA,CODCUR,OBSERVACION, TIPMOV,TIPOPE,ELIMINADO, CODUSUARIO, CODEMPRESA, cmd  As SqlCommand) 
            auditoria.InsertarTabla("Caja", numcodigo, descripcion & " Sucursal = " & desSucursal, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()

            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarCaja")
            Catch exRollback As Exception
                'Manejo de la excepcion en caso falle el Rollback
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            ' Unlike Insertar and Eliminar, Modificar shows the full exception text to the user
            ' after rolling back.
            MsgBox(ex.ToString)
            Return False

        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    '=============================================================
    'ELIMINAR
    '=============================================================
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal desSucursal As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' The row is located by its numeric key, and this statement adds no parameters of its
            ' own.
            sql = "DELETE FROM PRESTAMOCAJA WHERE CODCAJA = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'NUMTABLA,CODCUR,OBSERVACION, TIPMOV,TIPOPE,ELIMINADO, CODUSUARIO, CODEMPRESA, cmd  As SqlCommand) 
            auditoria.InsertarTabla("Caja", numcodigo, descripcion & " Sucursal = " & desSucursal, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarCaja")

            Catch exRollback As Exception
                'Manejo de la excepcion en caso falle el Rollback
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return False
        Finally

            ser.Cerrar(sqlc)
        End Try
    End Function
    '=============================================================
    'RECORRER CODIGO
    '=============================================================
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Rows are cleared because the same DataTable instance is returned on every call, so
        ' without clearing, repeated calls would pile up rows.
        Me.dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The argument is compared against CODEMPRESA, so this returns every box key of one
        ' company.
        sql = "SELECT CODCAJA FROM PRESTAMOCAJA WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' Errors here are swallowed, so on failure the caller gets the table empty from the
            ' earlier Clear.
            da.Fill(Me.dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return Me.dtCodigo
    End Function
    '=============================================================
    'RECORRER DESCRIPCION
    '=============================================================
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        Me.dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The LEFT OUTER JOIN keeps boxes that have no branch. For such a box CODSUCURSAL comes
        ' back as 0 and the branch texts as '', which matches the "0" convention used by Insertar
        ' and Modificar.
        sql = "SELECT RTRIM(C.NUMCAJA)AS NUMCAJA, RTRIM(C.DESCAJA)AS DESCAJA, ISNULL(S.CODSUCURSAL,0) AS CODSUCURSAL, ISNULL(S.NUMSUCURSAL,'') AS NUMSUCURSAL, ISNULL((RTRIM(S.DESSUCURSAL)), '') AS DESSUCURSAL FROM PRESTAMOCAJA C LEFT OUTER JOIN  SUCURSAL S ON  C.CODSUCURSAL = S.CODSUCURSAL WHERE CODCAJA = " & codigo & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(Me.dtDescripcion)
        Catch ex As Exception
            ' Unlike DsRecorrerCodigo, this method rethrows, after Finally has closed the
            ' connection.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return Me.dtDescripcion
    End Function
End Class
