' Manages the links between loan cash boxes and cashiers in PRESTAMOCAJACAJERO and reads box and
' cashier data for them, building each SQL statement by concatenating the numeric arguments. Every
' public method opens the shared connection through ser, runs its statement on the shared command
' and closes the connection in Finally. The write methods wrap their work in a named transaction
' and report failure as False rather than throwing. The single-row links are audited, but clearing
' a whole box is not. The reader methods return tables held in fields, which the next call to the
' same method clears and refills.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Public Class PrestamoCajaCajero

    ''' <summary>
    ''' Helper objects created once per instance; funcion resolves descriptions for the audit text
    ''' and ser opens and closes sqlc.
    ''' </summary>
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Declaracion de Variables para Datos de SQL
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    ''' <summary>
    ''' Working state shared by all methods; each call overwrites sql, cmd's text, connection and
    ''' transaction, and da or dr before using them.
    ''' </summary>
    Dim sql As String
    Dim cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim sqlc As SqlConnection
    Dim myTrans As SqlTransaction
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Declaracion de Variables para Datos de DS y DR

    Dim ds As DataSet
    Dim dt As New DataTable("RESULTADO")
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Declaracion del Constructor
    Public Sub New()

        ' The command and connection are built once here, and every method depends on them not
        ' being Nothing.
        cmd = New SqlCommand
        sqlc = New SqlConnection

    End Sub


#Region "Procedimientos Insertar y Eliminar"

    ''' <summary>
    ''' Adds one box and cashier link stamped with the server time, then writes an audit row, and
    ''' returns True only if both succeed and commit. For example, 5, 12, 3, 1 gives VALUES (5, 12,
    ''' 3, 1, GETDATE ()).
    ''' </summary>
    Public Function Insertar(ByVal CodCaja As Long, ByVal CodCajero As Long, ByVal CodUsuario As Long, ByVal CodEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        ' The transaction is started before the Try, so a failure to open or begin escapes as an
        ' exception instead of returning False.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarCajaCajero")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "INSERT INTO PRESTAMOCAJACAJERO(CODCAJA, CODCAJERO, CODUSUARIO, CODEMPRESA, " & _
                  "FECGRA) VALUES (" & CStr(CodCaja) & ", " & CStr(CodCajero) & ", " & CStr(CodUsuario) & ", " & _
                  CStr(CodEmpresa) & ", " & "GETDATE ())"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' The audit call is passed cmd, which still carries myTrans, and Commit runs only
            ' after it returns. An exception here therefore rolls back the insert.
            auditoria.InsertarTabla("Asignar Caja", "Nº Caja = " & funcion.Descripcion_Tabla("NUMCAJA", "PRESTAMOCAJA", "CODCAJA", CStr(CodCaja), CodEmpresa), _
                                     " Cajero = " & funcion.Descripcion_Tabla("DESCAJERO", "PRESTAMOCAJERO", "CODCAJERO", CStr(CodCajero), CodEmpresa), _
                                     1, 0, 0, CodUsuario, CodEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' If the rollback itself raises a SqlException, the result is still False; both
            ' branches end the same way.
            Try
                myTrans.Rollback("InsertarCajaCajero")
            Catch exc As SqlException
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
    ''' Removes the single link matching box, cashier and company, then audits it with a different
    ''' flag pattern than Insertar. Deleting zero rows still commits and returns True.
    ''' </summary>
    Public Function Eliminar(ByVal CodCaja As Long, ByVal CodCajero As Long, ByVal CodUsuario As Long, ByVal CodEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarCajaCajero")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM PRESTAMOCAJACAJERO " & _
                  "WHERE CODCAJA=" & CStr(CodCaja) & _
                  " AND CODCAJERO =" & CStr(CodCajero) & "" & _
                  "  AND CODEMPRESA=" & CStr(CodEmpresa) & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarTabla("Asignar Caja", "Nº Caja = " & funcion.Descripcion_Tabla("NUMCAJA", "PRESTAMOCAJA", "CODCAJA", CStr(CodCaja), CodEmpresa), _
                                      " Cajero = " & funcion.Descripcion_Tabla("DESCAJERO", "PRESTAMOCAJERO", "CODCAJERO", CStr(CodCajero), CodEmpresa), _
                                      0, 0, 1, CodUsuario, CodEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarCajaCajero")
            Catch exc As SqlException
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
    ''' Clears every cashier link of a box within one company in one statement, without an audit
    ''' row. It returns True even when nothing matched.
    ''' </summary>
    Public Function EliminarTodo(ByVal CodCaja As Long, ByVal CodEmpresa As Long) As Boolean
        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarTodosCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM PRESTAMOCAJACAJERO " & _
                  "WHERE CODCAJA=" & CStr(CodCaja) & _
                  " AND CODEMPRESA=" & CStr(CodEmpresa) & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarTodosCaja")
            Catch exc As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

#End Region

#Region "Procedimientos Llenar"

    ''' <summary>
    ''' Lists the box codes of a company. Any error is swallowed, so the caller gets whatever rows
    ''' were filled before the failure, possibly none.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal CodEmpresa As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODCAJA " & _
              "FROM PRESTAMOCAJA WHERE CODEMPRESA = " & CStr(CodEmpresa) & " "
        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Fetches the trimmed number and description of one box for one company. Unlike
    ''' DsRecorrerCodigo, errors are rethrown after the connection is closed.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long, ByVal codEmpresa As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(NUMCAJA) NUMCAJA, RTRIM(DESCAJA) AS DESCAJA" & _
              " FROM  PRESTAMOCAJA WHERE CODCAJA = " & CStr(codigo) & _
              " AND CODEMPRESA = " & CStr(codEmpresa) & ""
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
#End Region

#Region "Procedimientos Consultar"

    ''' <summary>
    ''' Reports whether the box has any cashier linked in the company. The CASE turns the count into
    ''' the text 'True' or 'False', and that text is compared here.
    ''' </summary>
    Public Function ExisteCaja(ByVal Codigo As Long, ByVal CodEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CASE WHEN (SELECT COUNT(*) AS CANTIDAD " & _
                      "FROM PRESTAMOCAJACAJERO " & _
                      "WHERE CODEMPRESA = " & CStr(CodEmpresa) & " AND CODCAJA = '" & CStr(Codigo) & "') <= 0  THEN 'False' " & _
                      "WHEN (SELECT COUNT(*) AS CANTIDAD  " & _
                      "FROM PRESTAMOCAJACAJERO " & _
                      "WHERE CODEMPRESA = " & CStr(CodEmpresa) & " AND CODCAJA = '" & CStr(Codigo) & "') > 0  THEN 'True' END AS Existe "

        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            dr = cmd.ExecuteReader
            Try
                ' An exception while reading is caught with no return, so control falls out of the
                ' function and it yields the default False.
                dr.Read()
                If (dr("Existe") = "True") Then
                    Return True
                Else
                    Return False
                End If
            Catch
            Finally
                dr.Close()
            End Try
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Same count-to-text pattern as ExisteCaja, narrowed to one cashier, answering whether that
    ''' exact box and cashier pair is already linked.
    ''' </summary>
    Public Function ExisteCajero(ByVal CodCaja As Long, ByVal CodCajero As Long, ByVal CodEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CASE WHEN (SELECT COUNT(*) AS CANTIDAD " & _
                      "FROM PRESTAMOCAJACAJERO " & _
                      "WHERE CODEMPRESA = " & CStr(CodEmpresa) & " AND CODCAJA = '" & CStr(CodCaja) & "' AND CODCAJERO = " & CStr(CodCajero) & " ) <= 0  THEN 'False' " & _
                      "WHEN (SELECT COUNT(*) AS CANTIDAD  " & _
                      "FROM PRESTAMOCAJACAJERO " & _
                      "WHERE CODEMPRESA = " & CStr(CodEmpresa) & " AND CODCAJA = '" & CStr(CodCaja) & "' AND CODCAJERO = " & CStr(CodCajero) & " ) > 0  THEN 'True' END AS Existe "

        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                ' A count of 0 gives 'False' and any positive count gives 'True'. A read error
                ' again ends in the default False after dr and the connection are closed.
                If (dr("Existe") = "True") Then
                    Return True
                Else
                    Return False
                End If
            Catch
            Finally
                dr.Close()
            End Try
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Lists the DNI and name of each cashier linked to a box. It filters on the box code alone,
    ''' with no company condition. The inner join to PRESTAMOCAJA drops links whose box row is
    ''' absent.
    ''' </summary>
    Public Function CargarCajeros(ByVal codCaja As Long) As DataTable
        dt.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT RTRIM(CC.DNICAJERO) AS NUMCAJERO, " & _
              " RTRIM(CC.DESCAJERO) AS DESCAJERO " & _
              " FROM PRESTAMOCAJACAJERO PCC INNER JOIN PRESTAMOCAJERO CC " & _
              " ON PCC.CODCAJERO = CC.CODCAJERO " & _
              " INNER JOIN PRESTAMOCAJA C ON PCC.CODCAJA = C.CODCAJA " & _
              " WHERE PCC.CODCAJA =  " & CStr(codCaja) & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' dt was cleared first, so it holds only this box's cashiers. Errors are rethrown
            ' after the Finally closes the connection.
            da.Fill(dt)
        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

#End Region

End Class
