' Creates, updates and deletes rows of PRESTAMOCAJACONCEPTO, and reads concept codes and concept
' details back into DataTables. Each write method opens the connection through ser, starts a named
' transaction on it, runs its SQL on the shared cmd, and passes that same cmd to
' auditoria.InsertarTabla before committing. Any failure rolls back and returns False. The
' connection, command, transaction, SQL text and result tables are instance fields, so every
' method overwrites what the previous call left in them.
Imports System.Data.SqlClient
Imports Funcion
Imports BD

Public Class CajaConcepto
    Private objFuncion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria

    Private ser As New BD.ABD
    Private sqlc As SqlConnection                           'Conexion a la BD
    Private cmd As New SqlCommand                           'Comando a ejecutar
    Private myTrans As SqlTransaction                       'Variable del tipo transaccion

    Private sql As String                                   'Variable de tipo cadena

    ''' <summary>
    ''' These two tables are created once and reused, so every call returns the same instance,
    ''' refilled in place.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader                             'Variable de tipo Reader
    Private da As SqlDataAdapter                            'Variable de tipo DataAdapter

    ''' <summary>
    ''' The connection starts with no settings of its own, and ser.Abrir is given it before every
    ''' query.
    ''' </summary>
    Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    Public Function Insertar(ByVal codigo As String, _
                             ByVal descripcion As String, _
                             ByVal pideNroPrestamo As String, _
                             ByVal codPlanCuenta As String, _
                             ByVal tipoConcepto As String, _
                             ByVal empresa As String, _
                             ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long, _
                             ByVal caja As Long, _
                             ByVal aso As Long, _
                             ByVal factura As Long, _
                             ByVal recibo As Long) As Boolean

        ' A "0" from the caller means no account or company: it becomes "NULL" here and is later
        ' sent as DBNull.Value.
        If codPlanCuenta = "0" Then codPlanCuenta = "NULL"

        If empresa = "0" Then empresa = "NULL"

        ser.Abrir(sqlc)

        ' The transaction name is passed again to Rollback in the handler below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarConcepto")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql &= " DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf
            ' The new key is the highest existing CODCONCEPTO plus one, for example 41 gives 42,
            ' and ISNULL makes an empty table start at 1. UPDLOCK and HOLDLOCK keep the range
            ' locked until commit, so a concurrent insert cannot read the same maximum.
            sql &= " SET @CODIGO = (SELECT ISNULL(MAX(CODCONCEPTO), 0) + 1 FROM PRESTAMOCAJACONCEPTO WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf
            sql &= " INSERT INTO PRESTAMOCAJACONCEPTO(CODCONCEPTO, NUMCONCEPTO, DESCONCEPTO, " & vbCrLf
            sql &= "                                 PIDENROPRESTAMO, CODPLANCUENTA, TIPOCONCEPTO, EMPRESA, CODUSUARIO, CODEMPRESA, FECGRA, " & vbCrLf
            sql &= "                                 CAJA, ASO, IMPFACTURA, IMPRECIBO) " & vbCrLf
            sql &= " VALUES(@CODIGO, @NUMCONCEPTO, @DESCONCEPTO, @PIDENROPRESTAMO, " & vbCrLf
            ' The Long arguments are concatenated into the text as numbers, while text columns go
            ' through the parameters below.
            sql &= "        @CODPLANCUENTA, @TIPOCONCEPTO, @EMPRESA, " & codUsuario & ", " & codEmpresa & ", GETDATE(), " & vbCrLf
            sql &= "        " & caja & ", " & aso & ", " & factura & ", " & recibo & ") "
            'Funcionalidad que Inserta el Movimiento
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMCONCEPTO", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESCONCEPTO", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@PIDENROPRESTAMO", pideNroPrestamo)
            ' Only the "NULL" sentinel from the top of the method maps to DBNull. Any other
            ' string, even an empty one, is stored as given.
            cmd.Parameters.AddWithValue("@CODPLANCUENTA", If(codPlanCuenta = "NULL", CObj(DBNull.Value), codPlanCuenta))
            cmd.Parameters.AddWithValue("@TIPOCONCEPTO", tipoConcepto)
            cmd.Parameters.AddWithValue("@EMPRESA", If(empresa = "NULL", CObj(DBNull.Value), empresa))
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Parameters are cleared before cmd is handed to the audit call, so that call starts
            ' with an empty collection.
            cmd.Parameters.Clear()

            'Auditoria. pasar nombre original
            auditoria.InsertarTabla("Concepto de Caja", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True

        Catch ex As Exception

            ' The error is shown before the rollback here, whereas Modificar shows it after and
            ' Eliminar shows nothing.
            MsgBox(ex.ToString)

            ' Attempt to roll back the transaction. 
            Try
                myTrans.Rollback("InsertarConcepto")
            Catch ex2 As System.Exception
                ' Both branches of this check return False, so a failed rollback gives the same
                ' result as a successful one.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try

            Return False

        Finally

            ' This runs on every exit path, including the Return statements above, so the
            ' connection is closed whether the method commits or rolls back.
            ser.Cerrar(sqlc)

        End Try

    End Function

    Public Function Modificar(ByVal codigo As Long, _
                              ByVal numCodigo As String, _
                              ByVal descripcion As String, _
                              ByVal pideNroPrestamo As String, _
                              ByVal codPlanCuenta As String, _
                              ByVal tipoConcepto As String, _
                              ByVal empresa As String, _
                              ByVal codUsuario As Long, _
                              ByVal codEmpresa As Long, _
                              ByVal caja As Long, _
                              ByVal aso As Long, _
                              ByVal factura As Long, _
                              ByVal recibo As Long) As Boolean

        ser.Abrir(sqlc)

        ' The connection is already open at this point. This sentinel conversion matches Insertar.
        If codPlanCuenta = "0" Then codPlanCuenta = "NULL"

        If empresa = "0" Then empresa = "NULL"

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarConcepto")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql &= " UPDATE PRESTAMOCAJACONCEPTO " & vbCrLf
            sql &= " SET DESCONCEPTO = @DESCONCEPTO, PIDENROPRESTAMO = @PIDENROPRESTAMO"
            sql &= ", " & vbCrLf
            sql &= " CODPLANCUENTA = @CODPLANCUENTA, TIPOCONCEPTO = @TIPOCONCEPTO"
            sql &= ", " & vbCrLf
            sql &= " EMPRESA = @EMPRESA, CODUSUARIO = " & codUsuario
            sql &= ", FECGRA = GETDATE(), " & vbCrLf
            sql &= " CAJA = " & caja & ", ASO = " & aso
            sql &= ", " & vbCrLf
            sql &= " IMPFACTURA = " & factura & ", IMPRECIBO = " & recibo
            sql &= " " & vbCrLf
            ' The row is located by the internal CODCONCEPTO key in codigo. numCodigo is used only
            ' for the audit entry.
            sql &= " WHERE CODCONCEPTO = " & codigo & ""
            'Funcionalidad que Modifica el Movimiento
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESCONCEPTO", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@PIDENROPRESTAMO", pideNroPrestamo)
            cmd.Parameters.AddWithValue("@CODPLANCUENTA", If(codPlanCuenta = "NULL", CObj(DBNull.Value), codPlanCuenta))
            cmd.Parameters.AddWithValue("@TIPOCONCEPTO", tipoConcepto)
            cmd.Parameters.AddWithValue("@EMPRESA", If(empresa = "NULL", CObj(DBNull.Value), empresa))
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'Auditoria. pasar nombre original
            auditoria.InsertarTabla("Concepto de Caja", numCodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True

        Catch ex As Exception

            ' Attempt to roll back the transaction. 
            Try
                myTrans.Rollback("ModificarConcepto")
            Catch ex2 As System.Exception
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

    Public Function Eliminar(ByVal codigo As Long, _
                             ByVal numcodigo As String, _
                             ByVal descripcion As String, _
                             ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarConcepto")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' No parameters are added, because the key is a Long built into the text.
            sql = "DELETE FROM PRESTAMOCAJACONCEPTO WHERE CODCONCEPTO = " & codigo & " "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' The audit row shares the delete's transaction, so a rollback after the delete and
            ' audit keeps the row.
            auditoria.InsertarTabla("Concepto de Caja", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True

        Catch ex As Exception
            ' Attempt to roll back the transaction. 
            Try
                myTrans.Rollback("EliminarConcepto")
            Catch ex2 As System.Exception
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

        ' Clearing rows keeps the columns from the previous Fill, so the returned table is reused
        ' rather than replaced.
        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        ' Despite its name, the argument filters on CODEMPRESA, so this returns every concept code
        ' for that company.
        sql = "SELECT CODCONCEPTO FROM PRESTAMOCAJACONCEPTO WHERE CODEMPRESA = " & codigo & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            ' Any error is swallowed. The caller then gets the empty table, just as if the company
            ' had no concepts.
            da.Fill(dtCodigo)

        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCodigo

    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        ' Callers holding the table from an earlier call see it emptied and refilled.
        dtDescripcion.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT " & vbCrLf
        sql &= " RTRIM(C.NUMCONCEPTO)AS NUMCONCEPTO, RTRIM(C.DESCONCEPTO)AS DESCONCEPTO, " & vbCrLf
        sql &= " C.PIDENROPRESTAMO AS PIDENROPRESTAMO, C.TIPOCONCEPTO AS TIPOCONCEPTO, " & vbCrLf
        ' The left joins keep a concept that has no account or company. Its account fields then
        ' come back as 0 or '' instead of NULL.
        sql &= " ISNULL(P.CODPLANCUENTA,0) AS CODPLANCUENTA, ISNULL(RTRIM(P.NUMPLANCUENTA),'') AS NUMPLANCUENTA, " & vbCrLf
        sql &= " ISNULL((RTRIM(P.DESPLANCUENTA)), '') AS DESPLANCUENTA, " & vbCrLf
        ' EMPRESA is returned as text, so a concept with no company gives '' rather than the "0"
        ' that the write methods accept.
        sql &= " ISNULL(CONVERT(VARCHAR(18),C.EMPRESA),'') AS EMPRESA, ISNULL(RTRIM(E.NOMFANTASIA),'') AS NOMFANTASIA, " & vbCrLf
        sql &= " C.CAJA AS CAJA, C.ASO AS ASO, ISNULL(C.IMPFACTURA, 0) AS IMPFACTURA, ISNULL(C.IMPRECIBO, 0) AS IMPRECIBO " & vbCrLf
        sql &= " FROM PRESTAMOCAJACONCEPTO C " & vbCrLf
        sql &= " LEFT OUTER JOIN PLANCUENTAS P ON C.CODPLANCUENTA = P.CODPLANCUENTA " & vbCrLf
        sql &= " LEFT OUTER JOIN EMPRESA E ON C.EMPRESA = E.CODEMPRESA " & vbCrLf
        ' CODCONCEPTO is unique because Insertar assigns it, so at most one row is returned.
        sql &= " WHERE CODCONCEPTO = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)

        Catch ex As Exception
            ' Unlike DsRecorrerCodigo, errors reach the caller, and Finally still closes the
            ' connection first.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion

    End Function

End Class
