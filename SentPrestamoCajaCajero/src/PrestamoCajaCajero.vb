' Manages the pairing of cash registers with cashiers in PRESTAMOCAJACAJERO, filtered by company
' in most queries. Insertar and Eliminar each run in their own transaction and write an audit row
' through the same command before committing, while EliminarTodo deletes without auditing. The
' read methods fill reusable DataTables or get a True/False string from a CASE query. All methods
' share the connection, command, transaction, reader and tables held in fields, open the
' connection with ser.Abrir and close it with ser.Cerrar in Finally, so one instance serves one
' call at a time.
Imports System.Data.SqlClient
Public Class PrestamoCajaCajero
#Region "Atributos"
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' Each of dtCodigo, dtDescripcion and dt is the same instance on every call, so a later load
    ''' overwrites a table a caller still holds.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter 'adaptador
    Private ds As DataSet
    Private dt As New DataTable("RESULTADO")
#End Region
    Public Sub New()
        ' Only these two objects are created once; each method sets cmd.Connection again and the
        ' write methods set cmd.Transaction too.
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub
    Public Function Insertar(ByVal CodCaja As Long, ByVal CodCajero As Long, ByVal CodUsuario As Long, _
                            ByVal CodEmpresa As Long) As Boolean
        Dim nFilas As Int32
        ser.Abrir(sqlc)
        ' The name given here lets Rollback target this transaction by the same name.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCajaCajero")
        cmd.Connection = sqlc
        ' While the connection has an open transaction, the command must carry it, and passing cmd
        ' to the audit call puts the audit write in this same transaction.
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' FECGRA is filled by the server clock through GETDATE().
            sql = "INSERT INTO PRESTAMOCAJACAJERO(CODCAJA, CODCAJERO, CODUSUARIO, CODEMPRESA, FECGRA) VALUES (" _
             & CodCaja & ", " & CodCajero & ", " & CodUsuario & ", " & CodEmpresa & ", GETDATE ())"
            cmd.CommandText = sql
            nFilas = cmd.ExecuteNonQuery()
            ' Because the audit runs before Commit, a failure here also undoes the insert.
            ' Insertar passes 1, 0, 0 where Eliminar passes 0, 0, 1.
            auditoria.InsertarTabla("Asignar Caja", "Nº Caja = " & funcion.Descripcion_Tabla("NUMCAJA", _
                                    "PRESTAMOCAJA", "CODCAJA", CodCaja, CodEmpresa) _
                        , " Cajero = " & funcion.Descripcion_Tabla("DESCAJERO", "PRESTAMOCAJERO", "CODCAJERO", CodCajero, _
                                                                    CodEmpresa), 1, 0, 0, CodUsuario, CodEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Any failure in the Try lands here; a SqlException from Rollback itself is caught
                ' and the method still returns False, while other exception types from Rollback
                ' reach the caller.
                myTrans.Rollback("InsertarCajaCajero")
            Catch exRb As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Finally runs after every Return above, so the connection is closed on both success
            ' and failure.
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function Eliminar(ByVal CodCaja As Long, ByVal CodCajero As Long, ByVal CodUsuario As Long, ByVal CodEmpresa As Long) As Boolean
        Dim nFilas As Int32
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCajaCajero")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' One pairing is removed only when register, cashier and company all match; nFilas is
            ' not checked, so zero deleted rows still returns True.
            sql = "DELETE FROM PRESTAMOCAJACAJERO WHERE CODCAJA=" & CodCaja & " AND CODCAJERO =" & CodCajero _
                                & "  AND CODEMPRESA=" & CodEmpresa & ""
            cmd.CommandText = sql
            nFilas = cmd.ExecuteNonQuery()
            auditoria.InsertarTabla("Asignar Caja", "Nº Caja = " & funcion.Descripcion_Tabla("NUMCAJA", _
                                    "PRESTAMOCAJA", "CODCAJA", CodCaja, CodEmpresa) _
                        , " Cajero = " & funcion.Descripcion_Tabla("DESCAJERO", "PRESTAMOCAJERO", "CODCAJERO", CodCajero, _
                                                                    CodEmpresa), 0, 0, 1, CodUsuario, CodEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarCajaCajero")
            Catch exRb As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function EliminarTodo(ByVal CodCaja As Long, ByVal CodEmpresa As Long) As Boolean
        Dim nFilas As Int32
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTodosCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Removes every cashier from the register for that company and writes no audit row.
            sql = "DELETE FROM PRESTAMOCAJACAJERO WHERE CODCAJA=" & CodCaja & " AND CODEMPRESA=" & CodEmpresa & " "
            cmd.CommandText = sql
            nFilas = cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarTodosCaja")
            Catch exRb As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function DsRecorrerCodigo(ByVal CodEmpresa As Long) As DataTable
        ' Clearing the rows keeps only this query's result; columns made by an earlier Fill stay.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODCAJA FROM PRESTAMOCAJA WHERE CODEMPRESA = " & CodEmpresa & " "
        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            da = New SqlDataAdapter(cmd)

            ' On error the exception reaches the caller.
            da.Fill(dtCodigo)
            Return dtCodigo
        Catch ex As Exception
            ' Throw rethrows with the original stack trace after Finally closes the connection.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function
    Public Overloads Function DsRecorrerDescripcion(ByVal codigo As Long, ByVal codEmpresa As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' RTRIM removes trailing spaces from the stored values; no matching register gives an
        ' empty table.
        sql = "SELECT RTRIM(NUMCAJA) NUMCAJA, RTRIM(DESCAJA) AS DESCAJA FROM  PRESTAMOCAJA " _
            & "WHERE CODCAJA = " & codigo & " AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
            Return dtDescripcion
        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function
    Public Function ExisteCaja(ByVal Codigo As Long, ByVal CodEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        ' A SELECT with no FROM returns exactly one row. COUNT is never negative, so "<= 0" means
        ' zero rows. For example, with Codigo 5, CodEmpresa 2 and three matching rows, Existe is
        ' 'True'. CODCAJA is compared with the code written as a quoted string.
        sql = "SELECT CASE WHEN (SELECT COUNT(*) AS CANTIDAD FROM PRESTAMOCAJACAJERO " _
       & "WHERE CODEMPRESA = " & CodEmpresa & " AND CODCAJA = '" & Codigo & "') <= 0  THEN 'False' WHEN " _
       & "(SELECT COUNT(*) AS CANTIDAD FROM PRESTAMOCAJACAJERO WHERE CODEMPRESA = " & CodEmpresa _
       & " AND CODCAJA = '" & Codigo & "') > 0  THEN 'True' END AS Existe "
        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            dr = cmd.ExecuteReader()
            Try
                ' If reading fails, the exception reaches the caller.
                dr.Read()
                ' Existe is read as an object and compared with the string "True"; anything else
                ' gives False.
                If dr("Existe") = "True" Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw
            Finally
                ' The reader is closed here, before the outer Finally closes the connection.
                dr.Close()
            End Try
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function ExisteCajero(ByVal CodCaja As Long, ByVal CodCajero As Long, ByVal CodEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        ' Same single-row CASE as ExisteCaja, with the count also limited to the given CODCAJERO.
        sql = "SELECT CASE WHEN (SELECT COUNT(*) AS CANTIDAD FROM PRESTAMOCAJACAJERO " _
                & "WHERE CODEMPRESA = " & CodEmpresa & " AND CODCAJA = '" & CodCaja & "' AND CODCAJERO = " & CodCajero _
                & " ) <= 0  THEN 'False' WHEN (SELECT COUNT(*) AS CANTIDAD FROM PRESTAMOCAJACAJERO WHERE CODEMPRESA = " & CodEmpresa _
                & " AND CODCAJA = '" & CodCaja & "' AND CODCAJERO = " & CodCajero & " ) > 0  THEN 'True' END AS Existe "
        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            dr = cmd.ExecuteReader()
            Try
                dr.Read()
                If dr("Existe") = "True" Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw
            Finally
                dr.Close()
            End Try
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function CargarCajeros(ByVal codCaja As Long) As DataTable
        dt.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Only links whose cashier and register both exist in their tables come back, and the
        ' filter is by register alone, with no company condition.
        sql = " SELECT RTRIM(CC.DNICAJERO) AS NUMCAJERO,  RTRIM(CC.DESCAJERO) AS DESCAJERO " _
                & " FROM PRESTAMOCAJACAJERO PCC INNER JOIN PRESTAMOCAJERO CC " _
                & " ON PCC.CODCAJERO = CC.CODCAJERO " _
                & " INNER JOIN PRESTAMOCAJA C ON PCC.CODCAJA = C.CODCAJA " _
                & " WHERE PCC.CODCAJA =  " & codCaja & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function
End Class
