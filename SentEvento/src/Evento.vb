' Charges a social event to a range of active loan clients in EVENTOSOCIALCOBRO, deletes such
' charges, and reports the highest numeric process number per company. Insertar and Eliminar each
' open the connection, start a named transaction, run one statement and then commit or roll back.
' Eliminar also writes an audit row inside that transaction. All methods share the connection,
' command and reader fields, so calls on one instance must not overlap.
Imports System.Data.SqlClient
Public Class Evento
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    Private dtCodigo, dtCiudad, dtDescripcion, dtZona As DataTable
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private dtContacto As DataTable
    Private auxExento As Integer

    ''' <summary>
    ''' Inserts one row for each active PRESTAMOCLIENTE whose NUMCLIENTE, cast to a number, lies
    ''' between desde and hasta inclusive. SALDO starts equal to IMPORTE. For example, desde "10"
    ''' and hasta "12" with active clients 10, 11 and 12 yields three rows, all with the same
    ''' process number and event.
    ''' </summary>
    Public Function Insertar(ByVal desdenumcliente As String, ByVal hastanumcliente As String, ByVal Nroproceso As String, ByVal evento As String, ByVal importe As String, ByVal fecha As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarAporte")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(NUMERO), 0) + 1 FROM EVENTOSOCIALCOBRO) " & _
                  " INSERT INTO EVENTOSOCIALCOBRO (CODCLIENTE, CODEVENTO, NUMERO, IMPORTE, SALDO, FECHAMOVIMIENTO, CODUSUARIO, " & _
                  " CODEMPRESA, FECGRA) (SELECT PC.CODCLIENTE, @EVENTO AS CODEVENTO, @NUMERO AS NUMERO, @IMPORTE AS IMPORTE, " & _
                  " @IMPORTE AS SALDO, @FECHA as FECHAMOVIMIENTO, " & codUsuario & " AS CODUSUARIO,   " & _
                  codEmpresa & " AS CODEMPRESA, GETDATE() AS FECGRA " & _
                  "  FROM PRESTAMOCLIENTE PC " & _
                  "  WHERE  CAST(PC.NUMCLIENTE AS NUMERIC) >= @DESDE AND " & _
                  " CAST(PC.NUMCLIENTE AS NUMERIC) <= @HASTA AND ACTIVO = 1)"

            cmd.Parameters.AddWithValue("@EVENTO", evento)
            cmd.Parameters.AddWithValue("@NUMERO", Nroproceso)
            cmd.Parameters.AddWithValue("@IMPORTE", importe)
            cmd.Parameters.AddWithValue("@FECHA", fecha)
            cmd.Parameters.AddWithValue("@DESDE", desdenumcliente)
            cmd.Parameters.AddWithValue("@HASTA", hastanumcliente)

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Commits only after the single INSERT, so either every client in the range is charged
            ' or none is.
            myTrans.Commit()
            Return True
        Catch er As Exception
            Try
                ' If the rollback itself throws while the transaction still has a connection,
                ' False is returned without showing the error.
                myTrans.Rollback("InsertarAporte")
            Catch
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            MsgBox(er.ToString)
            Return False
        Finally
            ' Clears the parameters because the shared command is reused, and leftover names would
            ' clash with the next call's AddWithValue.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Returns the largest NUMERO that ISNUMERIC accepts for the company, or 0 when there is none.
    ''' For example, "3", "7" and "A1" give "7". The Long result is converted to String on return.
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim aux As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(CAST(NUMERO AS NUMERIC(10))), 0) AS ULTIMO FROM EVENTOSOCIALCOBRO WHERE ISNUMERIC(NUMERO) = 1 AND CODEMPRESA = " & codEmpresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                aux = CLng(dr.Item("ULTIMO"))
            End While
        Catch ex As Exception
            ' Rethrows to the caller, unlike Insertar and Eliminar, which return False.
            Throw
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try

        Return aux
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal desdenumcliente As String, ByVal hastanumcliente As String, ByVal Nroproceso As String, ByVal evento As String, ByVal importe As String, ByVal fecha As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCargo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "DELETE FROM EVENTOSOCIALCOBRO WHERE NUMERO = @NUMERO AND CODEMPRESA = @CODEMPRESA AND CODCLIENTE >= @DESDE AND " & _
                  "CODCLIENTE <= @HASTA "
            cmd.Parameters.AddWithValue("@NUMERO", Nroproceso)
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            cmd.Parameters.AddWithValue("@DESDE", desdenumcliente)
            cmd.Parameters.AddWithValue("@HASTA", hastanumcliente)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Clears the parameters before the audit call, which reuses the same command and
            ' transaction, so the audit row and the delete commit or roll back together.
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("EventoSocialCobro", Nroproceso, importe, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch er As Exception
            Try
                myTrans.Rollback("EliminarCargo")
            Catch
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

End Class
