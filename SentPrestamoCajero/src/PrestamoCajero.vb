Imports System.Data
Imports System.Data.SqlClient

Public Class PrestamoCajero

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    Dim sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter


    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    Private Function ValorTexto(ByVal valor As String) As Object
        If valor Is Nothing Then
            Return ""
        End If
        Return valor
    End Function

    Private Function ValorCodigo(ByVal valor As String) As Object
        If valor = "NULL" Then
            Return DBNull.Value
        End If
        Return ValorTexto(valor)
    End Function

    'Insertar*****************************************************
    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, _
    ByVal usuarioCajero As String, ByVal desUsuarioCajero As String, _
    ByVal claveCajero As String, ByVal empresaCajero As String, _
    ByVal sucursalCajero As String, _
    ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        If usuarioCajero = "0" Then
            usuarioCajero = "NULL"
        End If

        If empresaCajero = "0" Then
            empresaCajero = "NULL"
        End If

        If sucursalCajero = "0" Then
            sucursalCajero = "NULL"
        End If

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCajero")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCAJERO), 0) + 1 FROM PRESTAMOCAJERO) " & _
                  "INSERT INTO PRESTAMOCAJERO(CODCAJERO, DNICAJERO, DESCAJERO, USUARIOCAJERO, CLAVECAJERO, EMPRESACAJERO, CODSUCURSAL, ESTADOCAJERO, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                  "VALUES(@CODIGO, @DNICAJERO, @DESCAJERO, @USUARIOCAJERO, @CLAVECAJERO, @EMPRESACAJERO" & _
                  ", @CODSUCURSAL, NULL, " & codUsuario & ", " & codEmpresa & ", GETDATE())"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DNICAJERO", ValorTexto(codigo))
            cmd.Parameters.AddWithValue("@DESCAJERO", ValorTexto(descripcion))
            cmd.Parameters.AddWithValue("@USUARIOCAJERO", ValorCodigo(usuarioCajero))
            cmd.Parameters.AddWithValue("@CLAVECAJERO", ValorTexto(claveCajero))
            cmd.Parameters.AddWithValue("@EMPRESACAJERO", ValorCodigo(empresaCajero))
            cmd.Parameters.AddWithValue("@CODSUCURSAL", ValorCodigo(sucursalCajero))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Cajero", codigo, descripcion & " Usuario = " & desUsuarioCajero, CByte(1), CByte(0), CByte(0), codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Dim mensaje As String = ex.ToString
            MsgBox(mensaje)
            Try
                myTrans.Rollback("InsertarCajero")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    'Modificar*****************************************************
    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, _
     ByVal descripcion As String, ByVal usuarioCajero As String, _
     ByVal desUsuarioCajero As String, ByVal claveCajero As String, ByVal SucursalCajero As String, ByVal empresaCajero As String, _
     ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)

        If usuarioCajero = "0" Then
            usuarioCajero = "NULL"
        End If

        If SucursalCajero = "0" Then
            SucursalCajero = "NULL"
        End If

        If empresaCajero = "0" Then
            empresaCajero = "NULL"
        End If

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarCajero")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "UPDATE PRESTAMOCAJERO SET DESCAJERO = @DESCAJERO, CLAVECAJERO = @CLAVECAJERO" & _
            ", USUARIOCAJERO = @USUARIOCAJERO, EMPRESACAJERO = @EMPRESACAJERO" & _
            ", CODSUCURSAL = @CODSUCURSAL, CODUSUARIO = " & codUsuario & _
            ", FECGRA = GETDATE() WHERE CODCAJERO = " & codigo & ""

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESCAJERO", ValorTexto(descripcion))
            cmd.Parameters.AddWithValue("@CLAVECAJERO", ValorTexto(claveCajero))
            cmd.Parameters.AddWithValue("@USUARIOCAJERO", ValorCodigo(usuarioCajero))
            cmd.Parameters.AddWithValue("@EMPRESACAJERO", ValorCodigo(empresaCajero))
            cmd.Parameters.AddWithValue("@CODSUCURSAL", ValorCodigo(SucursalCajero))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Cajero", numcodigo, descripcion & " Usuario = " & desUsuarioCajero, CByte(0), CByte(1), CByte(0), codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarCajero")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Dim mensaje As String = ex.ToString
            MsgBox(mensaje)
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    'Eliminar*****************************************************
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, _
                             ByVal descripcion As String, _
                             ByVal desUsuarioCajero As String, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCajero")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM PRESTAMOCAJERO WHERE CODCAJERO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Cajero", numcodigo, descripcion & " Usuario = " & desUsuarioCajero, CByte(0), CByte(0), CByte(1), codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarCajero")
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
    '*****************************************************
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODCAJERO FROM PRESTAMOCAJERO WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            Dim mensaje As String = ex.ToString
            MsgBox(mensaje)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo

    End Function
    '*****************************************************
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(C.DNICAJERO)AS DNICAJERO, RTRIM(C.DESCAJERO)AS DESCAJERO, RTRIM(CLAVECAJERO) AS CLAVECAJERO, " & _
              "ISNULL(U.CODUSUARIO,0) AS CODUSUARIOCAJERO, ISNULL(RTRIM(U.DESUSUARIO), '') AS DESUSUARIOCAJERO, ISNULL(U.CODEMPRESA,0) AS EMPRESACAJERO, " & _
              "ISNULL(S.CODSUCURSAL,0) AS CODSUCURSAL, ISNULL(RTRIM(S.NUMSUCURSAL),'') AS NUMSUCURSAL, ISNULL((RTRIM(S.DESSUCURSAL)), '') AS DESSUCURSAL " & _
              "FROM PRESTAMOCAJERO C " & _
              "LEFT OUTER JOIN USUARIO U ON C.USUARIOCAJERO = U.CODUSUARIO AND C.EMPRESACAJERO = U.CODEMPRESA " & _
              "LEFT OUTER JOIN  SUCURSAL S ON  C.CODSUCURSAL = S.CODSUCURSAL " & _
              "WHERE CODCAJERO = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            Dim mensaje As String = ex.ToString
            MsgBox(mensaje)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function


End Class
