' Inserts APORTE rows for PRESTAMOCLIENTE clients in a range of client numbers and cargo codes,
' counts how many rows such an insert would add, and reads the highest numeric NUMAPORTE. Each
' method opens the shared connection through the BD.ABD helper, runs its SQL on one class-level
' SqlCommand, and closes the connection in a Finally block. CantidadAportes uses the same filters
' as Insertar, so it can report the row count before Insertar runs. Insertar writes the rows and
' its audit entry inside one transaction.
Imports System.data
Imports System.data.SqlClient
Imports System.math
Imports BD.ABD
Imports SentAuditoria.Auditoria
Imports Funcion.Funcion


Public Class Aporte
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' All methods share this one command, so each method sets CommandText and Connection itself,
    ''' and calls on the same instance must not overlap.
    ''' </summary>
    Dim cmd As New SqlClient.SqlCommand
    Dim sqlc As New SqlClient.SqlConnection
    Dim myTrans As SqlClient.SqlTransaction
    Dim sql As String
    Dim dtCodigo, dtCiudad, dtDescripcion, dtZona As DataTable
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim dtContacto As DataTable
    Dim auxExento As Integer


    Public Function Insertar(ByVal desdenumcliente As String, ByVal hastanumcliente As String, ByVal mes As String, ByVal fechamovimiento As String, ByVal annoproceso As String, ByVal codaporte As String, ByVal desdecargo As String, ByVal hastacargo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim mFechaAuditoria As String = DateTime.Now.ToShortDateString
        ser.Abrir(sqclst:=sqlc)
        ' The transaction name must match the name passed to Rollback below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarAporte")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            With Me
                ' @CODIGO is computed once as MAX(CODAPORTE)+1, so every row in one call gets the
                ' same CODAPORTE: if the current maximum is 41, all inserted rows get 42. Both
                ' range bounds are inclusive. Only clients with ACTIVO = 1 and no APORTE row for
                ' the same MES and anno are taken, so running the same period again skips clients
                ' already done. NUMCLIENTE is cast to numeric, so a non-numeric value makes the
                ' statement fail.
                sql = "DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf &
                     "SET @CODIGO = (SELECT ISNULL(MAX(CODAPORTE), 0) + 1 FROM APORTE) " & vbCrLf &
                     "INSERT INTO APORTE(CODAPORTE, NUMAPORTE, CODCLIENTE, IMPORTE, SALDO, MES, ANNO, FECHAMOVIMIENTO, CODUSUARIO,  " & vbCrLf &
                     "CODEMPRESA, FECGRA, OBSERVACION, FECHAPAGO, CODCARGO) " & vbCrLf &
                     "(SELECT @CODIGO AS CODAPORTE, @apNumAporte AS NUMAPORTE, PC.CODCLIENTE, ISNULL(APORTE, 0) AS IMPORTE,   " & vbCrLf &
                       "ISNULL(APORTE, 0) AS SALDO, (@apMes) AS MES, year(@apAnno) AS ANNO, (@apFechaMovimiento" &
                       ") AS FECHAMOVIMIENTO, " & vbCrLf &
                     codUsuario & " AS CODUSUARIO, " & codEmpresa & " AS CODEMPRESA,   " & vbCrLf &
                     "GETDATE() AS FECGRA, @apObservacion AS OBSERVACION, /*GETDATE() AS FECHAPAGO*/ NULL, NULL " & vbCrLf &
                     "FROM PRESTAMOCLIENTE PC " & vbCrLf &
                     "WHERE CAST(PC.NUMCLIENTE AS numeric) >= @apDesdeCliente AND CAST(PC.NUMCLIENTE AS numeric) <= @apHastaCliente " & vbCrLf &
                     "AND PC.CODCLIENTE  NOT IN (SELECT CODCLIENTE FROM APORTE WHERE MES= (@apMes) and anno=(" &
                           "@apAnno)) " & vbCrLf &
                     "AND PC.CODCARGO >= @apDesdeCargo AND PC.CODCARGO <= @apHastaCargo  AND ACTIVO = 1/*DESCOMENTE EL 04122018 PORQUE GENERA TAMBIEN DE LOS ACTIVOS */)" & vbCrLf

                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@apNumAporte", codaporte)
                cmd.Parameters.AddWithValue("@apMes", mes)
                cmd.Parameters.AddWithValue("@apAnno", annoproceso)
                cmd.Parameters.AddWithValue("@apFechaMovimiento", fechamovimiento)
                ' Substring(3) drops the first three characters. For a dd/MM/yyyy string, the
                ' observation becomes "APORTE MM/yyyy". A string shorter than three characters
                ' throws here, inside the Try, so the transaction is rolled back.
                cmd.Parameters.AddWithValue("@apObservacion", "APORTE " & fechamovimiento.Substring(3))
                cmd.Parameters.AddWithValue("@apDesdeCliente", desdenumcliente)
                cmd.Parameters.AddWithValue("@apHastaCliente", hastanumcliente)
                cmd.Parameters.AddWithValue("@apDesdeCargo", desdecargo)
                cmd.Parameters.AddWithValue("@apHastaCargo", hastacargo)

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'Auditoria
                .auditoria.InsertarMovimiento("Generacion de Aportes", Me.funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", 1, codEmpresa),
                                               "", " Desde Cliente = " & desdenumcliente & " Hasta Cliente = " & hastanumcliente &
                                               " Desde cargo  = " & desdecargo & " Hasta cargo  = " & hastacargo,
                                               Me.funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", 0, codEmpresa),
                                               0, 0, fechamovimiento, mFechaAuditoria, "", "Año = " & annoproceso & " Mes = " & mes, "Numero Aporte = " & codaporte, 1, 0, 0,
                                               codUsuario, codEmpresa, cmd)
            End With
            ' The audit call receives cmd, which carries the open transaction. Commit runs only
            ' after that call, so if the audit throws, the inserted rows are rolled back with it.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarAporte")
            Catch
                ' If Rollback itself fails while the transaction still has a connection, the
                ' method returns False without showing the message.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' The full exception text is shown to the user before the method reports failure.
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Finally runs after every Return above, so the parameters are cleared and the
            ' connection is closed on both success and failure.
            cmd.Parameters.Clear()
            ser.Cerrar(sqclst:=sqlc)
        End Try
    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim nro As Long
        ser.Abrir(sqclst:=sqlc)
        sql = ""
        ' Only NUMAPORTE values that ISNUMERIC accepts are compared, after a cast to NUMERIC(10).
        ' ISNULL makes the result 0 when the company has no such rows.
        sql = "SELECT ISNULL(MAX(CAST(NUMAPORTE AS NUMERIC(10))), 0) AS ULTIMO FROM APORTE " &
              "WHERE ISNUMERIC(NUMAPORTE) = 1 AND CODEMPRESA = " & codEmpresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            ' The aggregate returns exactly one row, so nro takes its single value.
            While dr.Read
                nro = dr("ULTIMO")
            End While
        Catch ex As Exception
            Throw
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqclst:=sqlc)
        End Try
        ' A failed query propagates its exception; otherwise the number is returned as a String.
        Return nro
    End Function

    ''' <summary>
    ''' Applies the same client, cargo, period and ACTIVO filters as Insertar. The NOT IN is
    ''' replaced by a correlated COUNT that must equal 0. The Long count is returned as a String.
    ''' </summary>
    Public Function CantidadAportes(ByVal desdenumcliente As String, ByVal hastanumcliente As String, ByVal mes As String, ByVal fechamovimiento As String, ByVal annoproceso As String, ByVal codaporte As String, ByVal desdecargo As String, ByVal hastacargo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As String
        Dim cant As Long
        ser.Abrir(sqclst:=sqlc)
        sql = ""
        With Me
            .sql = " SELECT COUNT(PC.CODCLIENTE) CANTIDAD " & vbCrLf &
                  " FROM PRESTAMOCLIENTE PC " & vbCrLf &
                  " WHERE CAST(PC.NUMCLIENTE AS numeric) >= @apDesdeCliente AND CAST(PC.NUMCLIENTE AS numeric) <= @apHastaCliente" &
                   " " & vbCrLf & " AND (select COUNT(CODCLIENTE)from APORTE where CODCLIENTE = PC.CODCLIENTE AND " &
                         "MES = (@apMes) and anno = (@apAnno))= 0 " & vbCrLf &
                   " AND PC.CODCARGO >= @apDesdeCargo AND PC.CODCARGO <= @apHastaCargo AND ACTIVO = 1 " & vbCrLf
        End With
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@apDesdeCliente", desdenumcliente)
        cmd.Parameters.AddWithValue("@apHastaCliente", hastanumcliente)
        cmd.Parameters.AddWithValue("@apMes", mes)
        cmd.Parameters.AddWithValue("@apAnno", annoproceso)
        cmd.Parameters.AddWithValue("@apDesdeCargo", desdecargo)
        cmd.Parameters.AddWithValue("@apHastaCargo", hastacargo)
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ' COUNT always yields one row, so a range with no matching clients returns "0"
                ' rather than leaving cant unset.
                cant = dr("CANTIDAD")
            End While
        Catch ex As Exception
            Throw
        Finally
            ' dr is a class-level field, so it is closed here before the connection is released
            ' for the next method call.
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqclst:=sqlc)
        End Try
        Return cant
    End Function

End Class
