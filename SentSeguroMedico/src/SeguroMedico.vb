' Stores, changes, deletes and reads rows of the SEGUROCOBRO table, each row linking a client code
' to an insurance code with its fee, bonus, active flag and dates. Every call opens the connection
' through ser.Abrir and closes it through ser.Cerrar in its Finally. The three writing methods
' each run in their own named ReadCommitted transaction. All methods share one SqlCommand,
' connection, transaction, SQL string and result table held in fields, so each call overwrites
' what the last one left.
Imports System.Data.SqlClient
Imports System.Data.DataTable
Imports Funcion
Imports BD
Imports SentAuditoria

Public Class SeguroMedico
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private cmd As New SqlCommand
    Private sqlc As New SqlConnection
    ''' <summary>
    ''' Replaced by each writing call; the Catch blocks roll back whichever transaction the current
    ''' call began.
    ''' </summary>
    Private myTrans As SqlTransaction
    Private sql As String
    Private dtCodigo As New DataTable("CODIGO")
    Private dtCiudad As DataTable
    ''' <summary>
    ''' Reused by every DsRecorrerSeguro call, so a table returned earlier is cleared and refilled
    ''' by the next read.
    ''' </summary>
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtZona As DataTable
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private dtContacto As DataTable
    Private auxExento As Integer

    Public Function Insertar(ByVal numcliente As String, ByVal numSeguro As String, ByVal MontoCuota As String, ByVal Bonificacion As String,
                             ByVal activo As String, ByVal fechaentrada As String, ByVal fechaVencimiento As String, ByVal codUsuario As Long,
                             ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        ' The name given here is the one passed to Rollback in the Catch, so both strings must
        ' change together.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarAporte")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' The user and company codes are Long values written straight into the text; the other
            ' columns go in as parameters, and FECGRA takes the server's current time.
            sql = " INSERT INTO SEGUROCOBRO (CODCLIENTE, CODSEGURO, MONCUO, BONIFI, ACTIVO, FECENT, FECVEN, CODUSUARIO,   CODEMPRESA, FECGRA)   VALUES(" &
                    "@CODCLIENTE, @CODSEGURO, @MONCUO, @BONIFI,  @ACTIVO, @FECENT, @FECVEN, " & codUsuario & ", " & codEmpresa & ", GETDATE())"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCLIENTE", numcliente)
            cmd.Parameters.AddWithValue("@CODSEGURO", numSeguro)
            ' A Nothing argument becomes an empty string, so each of these parameters carries a
            ' value.
            cmd.Parameters.AddWithValue("@MONCUO", If(MontoCuota, ""))
            cmd.Parameters.AddWithValue("@BONIFI", If(Bonificacion, ""))
            cmd.Parameters.AddWithValue("@ACTIVO", If(activo, ""))
            cmd.Parameters.AddWithValue("@FECENT", If(fechaentrada, ""))
            cmd.Parameters.AddWithValue("@FECVEN", If(fechaVencimiento, ""))
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarAporte")
            Catch ex2 As Exception
                ' If the rollback itself fails while the transaction still has a connection, the
                ' method returns False without showing the message box below.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Clearing here leaves the shared command with no parameters for the next call,
            ' whether the insert succeeded or not.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal Cliente As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarSeguroCobro")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' The codigo argument is matched against CODSEGURO, while Cliente is matched against
            ' CODCLIENTE.
            sql = "DELETE FROM SEGUROCOBRO WHERE CODSEGURO = " & codigo & " AND CODCLIENTE = @CODCLIENTE"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCLIENTE", Cliente)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' The parameters are cleared before the audit call, which receives the command still
            ' bound to this connection and transaction. The audit call runs before the commit, so
            ' a failure there rolls back the delete.
            auditoria.InsertarTabla("SeguroMedicoCobro", numcodigo, Cliente, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarSeguroCobro")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Unlike Insertar and Modificar, a failure here returns False without showing the
            ' exception.
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function Modificar(ByVal codigo As Long, ByVal numcliente As String, ByVal numSeguro As String, ByVal MontoCuota As String, ByVal Bonificacion As String,
                              ByVal activo As String, ByVal fechaentrada As String, ByVal fechaVencimiento As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarCargo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' The row is found by codigo as CODCLIENTE plus the @SEGURO value, and CODCLIENTE is
            ' written back as that same codigo. For example, codigo 15 with numSeguro "3" updates
            ' the row with client 15 and insurance 3.
            sql = "UPDATE SEGUROCOBRO SET CODCLIENTE = '" & codigo & "', CODSEGURO = @CODSEGURO, MONCUO = @MONCUO" &
                ", BONIFI =  @BONIFI, ACTIVO = @ACTIVO, FECENT = @FECENT,  FECVEN = @FECVEN,  CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODCLIENTE = " & codigo & " AND CODSEGURO = @SEGURO "

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODSEGURO", If(numSeguro, ""))
            ' MontoCuota and activo are passed as given, without the empty-string replacement used
            ' for the other fields.
            cmd.Parameters.AddWithValue("@MONCUO", MontoCuota)
            cmd.Parameters.AddWithValue("@BONIFI", If(Bonificacion, ""))
            cmd.Parameters.AddWithValue("@ACTIVO", activo)
            cmd.Parameters.AddWithValue("@FECENT", If(fechaentrada, ""))
            cmd.Parameters.AddWithValue("@FECVEN", If(fechaVencimiento, ""))
            ' @SEGURO holds the same numSeguro as @CODSEGURO, so CODSEGURO keeps its value while
            ' the row's other columns change.
            cmd.Parameters.AddWithValue("@SEGURO", numSeguro)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("SeguroCobro", numSeguro, numcliente, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarCargo")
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

    Public Function DsRecorrerSeguro(ByVal socio As String, ByVal Seguro As String) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Null numeric columns come back as 0. Style 103 formats the dates as dd/mm/yyyy strings,
        ' for example 05/03/2024.
        sql = " SELECT CODCLIENTE, ISNULL(CODSEGURO, 0) AS CODSEGURO, ISNULL(MONCUO, 0) AS MONCUO, ISNULL(BONIFI, 0) AS BONIFI, ISNULL(ACTIVO, 0) AS ACTIVO, " &
                " CONVERT(varchar(10),(FECENT), 103) AS FECENT, " &
                " CONVERT(varchar(10),(FECVEN), 103) AS FECVEN  " &
                " FROM SEGUROCOBRO  WHERE CODCLIENTE = @CODCLIENTE And CODSEGURO = @CODSEGURO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCLIENTE", socio)
            cmd.Parameters.AddWithValue("@CODSEGURO", Seguro)
            da = New SqlClient.SqlDataAdapter(cmd)
            ' The rows are added to the cleared shared table, so any earlier result is replaced
            ' rather than added to.
            da.Fill(dtDescripcion)
            Return dtDescripcion

        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        ' Reached only when Fill throws. The error is swallowed after the connection closes, and
        ' the same shared table is returned.
        Return dtDescripcion
    End Function


End Class
