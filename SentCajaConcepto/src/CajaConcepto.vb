' Maintains rows of PRESTAMOCAJACONCEPTO: Insertar, Modificar and Eliminar each open the shared
' connection, start a named transaction, run their statement and then an audit insert through the
' same command, and commit only after both succeed. DsRecorrerCodigo and DsRecorrerDescripcion
' read from the same table into DataTables kept as fields. The connection, command, transaction
' and SQL text are instance fields shared by every method, so calls on one instance must run one
' at a time. Every method closes the connection in its Finally block through ser.Cerrar.
Imports System.Data.Sql
Imports System.Data.SqlClient

Public Class CajaConcepto

    '***DECLARACION DE VARIABLES
    Private funcion As New Funcion.Funcion
    ''' <summary>
    ''' The audit object is handed the same command later, so its insert runs inside the caller's
    ''' open transaction.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' These tables are reused on every call and only their rows are cleared, so a table returned
    ''' earlier changes when the method is called again.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    ''' <summary>
    ''' One command and one connection are created here and reused by all methods; ser.Abrir and
    ''' ser.Cerrar open and close this same connection.
    ''' </summary>
    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    ''' <summary>
    ''' Turns Nothing or the text NULL in any letter case, with surrounding spaces allowed, into
    ''' DBNull so the column is stored as SQL NULL. For example " null " becomes DBNull and "0" is
    ''' passed through unchanged.
    ''' </summary>
    Private Function ValorSql(ByVal valor As String) As Object
        If valor Is Nothing OrElse String.Equals(valor.Trim(), "NULL", StringComparison.OrdinalIgnoreCase) Then
            Return DBNull.Value
        End If
        Return valor
    End Function
    Public Function Insertar(ByVal codigo As String, _
    ByVal descripcion As String, _
    ByVal pideNroPrestamo As String, _
    ByVal codPlanCuenta As String, _
    ByVal tipoConcepto As String, _
    ByVal empresa As String, _
    ByVal codUsuario As Long, _
    ByVal codEmpresa As Long, _
    ByVal caja As Long, _
    ByVal aso As Long) As Boolean

        ' A value of "0" for the account or company means none. It is rewritten to "NULL" so that
        ' ValorSql sends DBNull, for example codPlanCuenta "0" becomes "NULL" and then DBNull.
        If codPlanCuenta = "0" Then
            codPlanCuenta = "NULL"
        End If

        If empresa = "0" Then
            empresa = "NULL"
        End If

        ser.Abrir(sqlc)
        ' The transaction name is repeated in Rollback below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarConcepto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is MAX(CODCONCEPTO)+1, or 1 on an empty table. UPDLOCK with HOLDLOCK
            ' keeps the read range locked until commit, so two concurrent inserts cannot both get
            ' the same number. The codigo argument is stored in NUMCONCEPTO, not in the key.
            sql = " DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf & _
            " SET @CODIGO = (SELECT ISNULL(MAX(CODCONCEPTO), 0) + 1 FROM PRESTAMOCAJACONCEPTO WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf _
            & " INSERT INTO PRESTAMOCAJACONCEPTO(CODCONCEPTO, NUMCONCEPTO, DESCONCEPTO, " & vbCrLf _
            & "                                 PIDENROPRESTAMO, CODPLANCUENTA, TIPOCONCEPTO, EMPRESA, CODUSUARIO, CODEMPRESA, FECGRA, " & vbCrLf _
            & "                                 CAJA, ASO) " & vbCrLf _
            & " VALUES(@CODIGO, @NUMCONCEPTO, @DESCONCEPTO, @PIDENROPRESTAMO, " & vbCrLf _
            & "        @CODPLANCUENTA, @TIPOCONCEPTO, @EMPRESA, " & codUsuario & ", " & codEmpresa & ", GETDATE(), " & vbCrLf _
            & "        " & caja & ", " & aso & ") "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' A Nothing code or description is stored as an empty string rather than NULL.
            cmd.Parameters.AddWithValue("@NUMCONCEPTO", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESCONCEPTO", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@PIDENROPRESTAMO", ValorSql(pideNroPrestamo))
            cmd.Parameters.AddWithValue("@CODPLANCUENTA", ValorSql(codPlanCuenta))
            cmd.Parameters.AddWithValue("@TIPOCONCEPTO", ValorSql(tipoConcepto))
            cmd.Parameters.AddWithValue("@EMPRESA", ValorSql(empresa))
            cmd.ExecuteNonQuery()
            ' Parameters are cleared before the audit call reuses this command, so its statement
            ' does not carry these values.
            cmd.Parameters.Clear()

            'GUARDA SI TUBO EXITO 
            auditoria.InsertarTabla("Concepto de Caja", codigo, _
            descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' Committing after the audit insert keeps the concept row and its audit row together;
            ' any failure rolls back both.
            myTrans.Commit()
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Whether or not the rollback itself throws, the method ends by returning False.
            Try
                myTrans.Rollback("InsertarConcepto")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function
    ''' <summary>
    ''' The codigo argument selects the row by CODCONCEPTO, and numCodigo is only written to the
    ''' audit record. NUMCONCEPTO and CODEMPRESA are left unchanged.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numCodigo As String, _
    ByVal descripcion As String, _
    ByVal pideNroPrestamo As String, _
    ByVal codPlanCuenta As String, _
    ByVal tipoConcepto As String, _
    ByVal empresa As String, _
    ByVal codUsuario As Long, _
    ByVal codEmpresa As Long, _
    ByVal caja As Long, _
    ByVal aso As Long) As Boolean

        ser.Abrir(sqlc)
        ' The same "0" to NULL rule as in Insertar applies to the account and the company.
        If codPlanCuenta = "0" Then
            codPlanCuenta = "NULL"
        End If

        If empresa = "0" Then
            empresa = "NULL"
        End If


        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarConcepto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " UPDATE PRESTAMOCAJACONCEPTO " & vbCrLf _
            & " SET DESCONCEPTO = @DESCONCEPTO, PIDENROPRESTAMO = @PIDENROPRESTAMO, " & vbCrLf _
            & " CODPLANCUENTA = @CODPLANCUENTA, TIPOCONCEPTO = @TIPOCONCEPTO, " & vbCrLf _
            & " EMPRESA = @EMPRESA, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE(), " & vbCrLf _
            & " CAJA = " & caja & ", ASO = " & aso & " " & vbCrLf _
            & " WHERE CODCONCEPTO = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESCONCEPTO", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@PIDENROPRESTAMO", ValorSql(pideNroPrestamo))
            cmd.Parameters.AddWithValue("@CODPLANCUENTA", ValorSql(codPlanCuenta))
            cmd.Parameters.AddWithValue("@TIPOCONCEPTO", ValorSql(tipoConcepto))
            cmd.Parameters.AddWithValue("@EMPRESA", ValorSql(empresa))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            'GUARDA SI TUBO EXITO 
            auditoria.InsertarTabla("Concepto de Caja", numCodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarConcepto")
            Catch ex2 As Exception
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

    ''' <summary>
    ''' Deletes by key. The numcodigo and descripcion arguments only feed the audit record, whose
    ''' three numeric flags here are 0,0,1, against 1,0,0 in Insertar and 0,1,0 in Modificar.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, _
    ByVal descripcion As String, ByVal codUsuario As Long, _
    ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarConcepto")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "DELETE FROM PRESTAMOCAJACONCEPTO WHERE CODCONCEPTO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'GUARDA SI TUBO EXITO 
            auditoria.InsertarTabla("Concepto de Caja", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception

            Try
                myTrans.Rollback("EliminarConcepto")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Despite the parameter name, the rows are filtered by CODEMPRESA, giving every concept key of
    ''' one company. If an exception occurs it is not passed on, and the table comes back with
    ''' whatever rows were loaded.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODCONCEPTO FROM PRESTAMOCAJACONCEPTO WHERE CODEMPRESA = " & codigo & ""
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
    ''' Loads one concept by CODCONCEPTO. The left joins keep the concept even when it has no
    ''' account or company. ISNULL turns a missing account into CODPLANCUENTA 0 and a missing
    ''' company into '', so a concept saved with "0" reads back as 0.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf _
        & " RTRIM(C.NUMCONCEPTO)AS NUMCONCEPTO, RTRIM(C.DESCONCEPTO)AS DESCONCEPTO, " & vbCrLf _
        & " C.PIDENROPRESTAMO AS PIDENROPRESTAMO, C.TIPOCONCEPTO AS TIPOCONCEPTO, " & vbCrLf _
        & " ISNULL(P.CODPLANCUENTA,0) AS CODPLANCUENTA, ISNULL(RTRIM(P.NUMPLANCUENTA),'') AS NUMPLANCUENTA, " & vbCrLf _
        & " ISNULL((RTRIM(P.DESPLANCUENTA)), '') AS DESPLANCUENTA, " & vbCrLf _
        & " ISNULL(CONVERT(VARCHAR(18),C.EMPRESA),'') AS EMPRESA, ISNULL(RTRIM(E.NOMFANTASIA),'') AS NOMFANTASIA, " & vbCrLf _
        & " C.CAJA AS CAJA, C.ASO AS ASO " & vbCrLf _
        & " FROM PRESTAMOCAJACONCEPTO C " & vbCrLf _
        & " LEFT OUTER JOIN PLANCUENTAS P ON C.CODPLANCUENTA = P.CODPLANCUENTA " & vbCrLf _
        & " LEFT OUTER JOIN EMPRESA E ON C.EMPRESA = E.CODEMPRESA " & vbCrLf _
        & " WHERE CODCONCEPTO = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' Unlike DsRecorrerCodigo, errors reach the caller here, after Finally has closed the
            ' connection.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function
End Class
