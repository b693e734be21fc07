Imports System.Data.SqlClient
Imports SentAuditoria

''' <summary>
''' Data access for the amortisation methods (METODOAMORTIZACION). Each write runs in its own
''' named transaction, and the audit row goes through the same command, so both commit or roll
''' back together. One method per company is the default (PRIORIDAD = 1): saving a method as the
''' default takes the mark from the others.
''' </summary>
Public Class MetodoAmortizacion
    Dim auditoria As New Auditoria
    Dim ser As New BD.ABD
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim da As SqlDataAdapter

    Public Function Insertar(ByVal numero As String, ByVal descripcion As String, ByVal prioridad As Double, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Return Grabar("InsertarMetodo", 0, numero, descripcion, prioridad, codUsuario, codEmpresa)
    End Function

    Public Function Modificar(ByVal codigo As Double, ByVal numero As String, ByVal descripcion As String, ByVal prioridad As Double, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Return Grabar("ModificarMetodo", CLng(codigo), numero, descripcion, prioridad, codUsuario, codEmpresa)
    End Function

    Public Function Eliminar(ByVal codigo As Double, ByVal numero As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarMetodo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            cmd.CommandText = "DELETE FROM METODOAMORTIZACION WHERE CODMETODOAMORTIZACION = @CODIGO"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODIGO", CLng(codigo))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Método de Amortización", numero, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarMetodo")
            Catch
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ' codigo 0 inserts a new method (next code MAX+1 of the table); any other code modifies it.
    Private Function Grabar(ByVal transaccion As String, ByVal codigo As Long, ByVal numero As String, ByVal descripcion As String, _
                            ByVal prioridad As Double, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, transaccion)
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODIGO", codigo)
            cmd.Parameters.AddWithValue("@NUMERO", If(numero, ""))
            cmd.Parameters.AddWithValue("@DESCRIPCION", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@PRIORIDAD", If(prioridad = 1, 1, 0))
            cmd.Parameters.AddWithValue("@EMPRESA", codEmpresa)
            If prioridad = 1 Then
                cmd.CommandText = "UPDATE METODOAMORTIZACION SET PRIORIDAD = 0 WHERE CODEMPRESA = @EMPRESA AND CODMETODOAMORTIZACION <> @CODIGO"
                cmd.ExecuteNonQuery()
            End If
            If codigo = 0 Then
                sql = "INSERT INTO METODOAMORTIZACION(CODMETODOAMORTIZACION, NUMMETODOAMORTIZACION, DESMETODOAMORTIZACION, PRIORIDAD, CODEMPRESA) " & _
                      "SELECT ISNULL(MAX(CODMETODOAMORTIZACION), 0) + 1, @NUMERO, @DESCRIPCION, @PRIORIDAD, @EMPRESA FROM METODOAMORTIZACION"
            Else
                sql = "UPDATE METODOAMORTIZACION SET NUMMETODOAMORTIZACION = @NUMERO, DESMETODOAMORTIZACION = @DESCRIPCION, PRIORIDAD = @PRIORIDAD " & _
                      "WHERE CODMETODOAMORTIZACION = @CODIGO"
            End If
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Método de Amortización", numero, descripcion, If(codigo = 0, 1, 0), If(codigo = 0, 0, 1), 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback(transaccion)
            Catch
            End Try
            MsgBox(ex.Message)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>The codes of the company's methods, in number order; the same table object on every call.</summary>
    Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataTable
        Return Llenar(dtCodigo, "SELECT CODMETODOAMORTIZACION FROM METODOAMORTIZACION WHERE CODEMPRESA = @CODIGO ORDER BY CODMETODOAMORTIZACION", codEmpresa)
    End Function

    ''' <summary>Number, description and PRIORIDAD (1/0) of one method.</summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Double) As DataTable
        Return Llenar(dtDescripcion, "SELECT RTRIM(NUMMETODOAMORTIZACION) AS NUMMETODOAMORTIZACION, RTRIM(DESMETODOAMORTIZACION) AS DESMETODOAMORTIZACION, " & _
                      "CASE WHEN PRIORIDAD = 1 THEN 1 ELSE 0 END AS PRIORIDAD FROM METODOAMORTIZACION WHERE CODMETODOAMORTIZACION = @CODIGO", CLng(codigo))
    End Function

    ''' <summary>The highest numeric method number of the company ("0" when none), as text.</summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim dt As New DataTable
        Llenar(dt, "SELECT ISNULL(MAX(CAST(NUMMETODOAMORTIZACION AS NUMERIC(10))), 0) AS ULTIMO FROM METODOAMORTIZACION " & _
                   "WHERE ISNUMERIC(NUMMETODOAMORTIZACION) = 1 AND CODEMPRESA = @CODIGO", codEmpresa)
        If dt.Rows.Count = 0 Then Return "0"
        Return CLng(dt.Rows(0)("ULTIMO")).ToString
    End Function

    Private Function Llenar(ByVal dt As DataTable, ByVal consulta As String, ByVal codigo As Long) As DataTable
        dt.Rows.Clear()
        ser.Abrir(sqlc)
        Try
            cmd.Connection = sqlc
            cmd.Transaction = Nothing
            cmd.CommandText = consulta
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODIGO", codigo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function
End Class
