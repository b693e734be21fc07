''' <summary>
''' Creates APORTE rows for eligible loan clients in PRESTAMOCLIENTE. It also answers two lookups:
''' the highest numeric charge number for a company, and how many clients still lack a charge for a
''' month. All three methods share one connection, one command, one reader and one SQL string held
''' in fields. Each method opens the connection through the ABD helper and closes it in Finally, so
''' calls on the same instance must not overlap. Insertar writes its insert and its audit entry
''' under one transaction.
''' </summary>
Public Class Aporte
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    Dim sqlc As New SqlClient.SqlConnection
    Dim cmd As New SqlClient.SqlCommand
    ''' <summary>
    ''' Set anew by each Insertar call and covers both the insert and the audit write.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction
    Dim sql As String
    Dim dtCodigo, dtCiudad, dtDescripcion, dtZona, dtContacto As DataTable
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim auxExento As Integer

    Public Function Insertar(ByVal desdenumcliente As String, ByVal hastanumcliente As String, _
                             ByVal mes As String, ByVal fechamovimiento As String, ByVal annoproceso As String, _
                             ByVal codaporte As String, ByVal desdecargo As String, ByVal hastacargo As String, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim fechaGrabacion As String
        fechaGrabacion = Date.Now.ToShortDateString
        ser.Abrir(sqlc)
        ' RepeatableRead holds locks on rows read by the MAX and NOT IN subqueries until Commit or
        ' Rollback. The name given here is the one passed to Rollback below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.RepeatableRead, "InsertarAporte")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' @CODIGO is computed once before the INSERT, so every row this statement inserts
            ' carries the same CODAPORTE. A client is chosen when its NUMCLIENTE, cast to numeric,
            ' falls in the range, its CODCARGO is in range and ACTIVO = 1. It is skipped if it
            ' already has a row with the same MES and ANNO. IMPORTE and SALDO both start at the
            ' client's APORTE, or 0 when that is null. Example: for clients 100 to 105, where 101
            ' and 103 are already charged this month, four rows are inserted.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODAPORTE), 0) + 1 FROM APORTE) " & vbCrLf & _
                  "INSERT INTO APORTE(CODAPORTE, NUMAPORTE, CODCLIENTE, IMPORTE, SALDO, MES, ANNO, FECHAMOVIMIENTO, CODUSUARIO,  " & vbCrLf & _
                  "CODEMPRESA, FECGRA, OBSERVACION, FECHAPAGO, CODCARGO) " & vbCrLf & _
                  "(SELECT @CODIGO AS CODAPORTE, @NUMAPORTE AS NUMAPORTE, PC.CODCLIENTE, ISNULL(APORTE, 0) AS IMPORTE,   " & vbCrLf & _
                  "ISNULL(APORTE, 0) AS SALDO, (@MES) AS MES, year(@ANNOPROCESO) AS ANNO, (" & _
                  "@FECHAMOVIMIENTO) AS FECHAMOVIMIENTO, " & vbCrLf & codUsuario & " AS CODUSUARIO, " & codEmpresa & " AS CODEMPRESA,   " & vbCrLf & _
                  "GETDATE() AS FECGRA, @OBSERVACION AS OBSERVACION, " & _
                  "/*GETDATE() AS FECHAPAGO*/ NULL, NULL " & vbCrLf & "FROM PRESTAMOCLIENTE PC " & vbCrLf & _
                  "WHERE CAST(PC.NUMCLIENTE AS numeric) >= @DESDENUMCLIENTE AND CAST(PC.NUMCLIENTE AS numeric) <= @HASTANUMCLIENTE " & vbCrLf & _
                  "AND PC.CODCLIENTE  NOT IN (SELECT CODCLIENTE FROM APORTE WHERE MES= (@MES) and anno=(@ANNOPROCESO)) " & vbCrLf & _
                  "AND PC.CODCARGO >= @DESDECARGO AND PC.CODCARGO <= @HASTACARGO " & _
                  " AND ACTIVO = 1/*DESCOMENTE EL 04122018 PORQUE GENERA TAMBIEN DE LOS ACTIVOS */)" & vbCrLf
            ' Clearing first drops any parameters left on the shared command by another method.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMAPORTE", codaporte)
            cmd.Parameters.AddWithValue("@MES", mes)
            cmd.Parameters.AddWithValue("@ANNOPROCESO", annoproceso)
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", fechamovimiento)
            ' Substring(3) drops the first three characters of the movement date. A string shorter
            ' than three characters throws here, and the transaction is rolled back.
            cmd.Parameters.AddWithValue("@OBSERVACION", "APORTE " & fechamovimiento.Substring(3))
            cmd.Parameters.AddWithValue("@DESDENUMCLIENTE", desdenumcliente)
            cmd.Parameters.AddWithValue("@HASTANUMCLIENTE", hastanumcliente)
            cmd.Parameters.AddWithValue("@DESDECARGO", desdecargo)
            cmd.Parameters.AddWithValue("@HASTACARGO", hastacargo)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' The audit entry is written through the same command, so it belongs to the
            ' transaction and undoes the insert if it fails.
            auditoria.InsertarMovimiento("Generacion de Aportes", funcion.Descripcion_Tabla("DESSUCURSAL", _
                            "SUCURSAL", "CODSUCURSAL", 1, codEmpresa), "", " Desde Cliente = " + desdenumcliente + _
                            " Hasta Cliente = " + hastanumcliente + " Desde cargo  = " + desdecargo + _
                            " Hasta cargo  = " + hastacargo + "", _
                            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", 0, codEmpresa), 0, 0, fechamovimiento, _
                             fechaGrabacion, "", "Año = " + annoproceso + " Mes = " + mes + "", "Numero Aporte = " + codaporte + "", 1, 0, 0, _
                             codUsuario, codEmpresa, cmd)
            ' Reached only after both the insert and the audit succeed.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' If Rollback itself fails while the transaction still has a connection, the method
            ' returns False without showing the error.
            Try
                myTrans.Rollback("InsertarAporte")
            Catch
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Finally runs on every path, including the Returns above, so the shared command is
            ' emptied and the connection closed each time.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Only NUMAPORTE values that SQL Server's ISNUMERIC accepts are cast and compared, within one
    ''' company. The Long result is handed back as text, e.g. 57 becomes "57".
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(CAST(NUMAPORTE AS NUMERIC(10))), 0) AS ULTIMO FROM APORTE WHERE ISNUMERIC(NUMAPORTE) = 1 AND CODEMPRESA = " & codEmpresa & ""
        ' Any error is passed on to the caller, so 0 is returned only when no charges exist.
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' The aggregate query yields exactly one row, so the loop assigns once.
            While dr.Read()
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
            Throw
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return ultimo
    End Function

    ''' <summary>
    ''' Applies the same client range, cargo range, ACTIVO and already-charged filters as Insertar's
    ''' SELECT. It uses a correlated COUNT = 0 in place of NOT IN, so calling it first with the same
    ''' arguments gives the number of rows Insertar is about to add. The count is returned as text.
    ''' </summary>
    Public Function CantidadAportes(ByVal desdenumcliente As String, ByVal hastanumcliente As String, _
                             ByVal mes As String, ByVal fechamovimiento As String, ByVal annoproceso As String, _
                             ByVal codaporte As String, ByVal desdecargo As String, ByVal hastacargo As String, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long) As String
        Dim cantidad As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT COUNT(PC.CODCLIENTE) CANTIDAD " & vbCrLf & _
              " FROM PRESTAMOCLIENTE PC " & vbCrLf & _
              " WHERE CAST(PC.NUMCLIENTE AS numeric) >= @DESDENUMCLIENTE AND CAST(PC.NUMCLIENTE AS numeric) <= @HASTANUMCLIENTE " & vbCrLf & _
              " AND (select COUNT(CODCLIENTE)from APORTE where CODCLIENTE = PC.CODCLIENTE AND MES = (@MES) and anno = (@ANNOPROCESO))= 0 " & vbCrLf & _
              " AND PC.CODCARGO >= @DESDECARGO AND PC.CODCARGO <= @HASTACARGO" & _
              " AND ACTIVO = 1 " & vbCrLf
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@DESDENUMCLIENTE", desdenumcliente)
        cmd.Parameters.AddWithValue("@HASTANUMCLIENTE", hastanumcliente)
        cmd.Parameters.AddWithValue("@MES", mes)
        cmd.Parameters.AddWithValue("@ANNOPROCESO", annoproceso)
        cmd.Parameters.AddWithValue("@DESDECARGO", desdecargo)
        cmd.Parameters.AddWithValue("@HASTACARGO", hastacargo)

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read()
                cantidad = dr("CANTIDAD")
            End While
        Catch ex As Exception
            Throw
        Finally
            ' Closing the reader before Cerrar is needed because the connection cannot be reused
            ' while a reader is open on it.
            If dr IsNot Nothing Then dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return cantidad
    End Function
End Class
