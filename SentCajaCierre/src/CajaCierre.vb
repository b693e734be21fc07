' Checks cash-register closings in PRESTAMOCAJACIERRE for one register and company, either by
' comparing a date with the latest closing date or by looking for a closing on an exact date. Both
' methods share the class-level connection, command and reader. Each opens the connection through
' ser, runs a query with a @FECHA parameter, and closes the reader and connection in Finally.
Imports System.Data.SqlClient

Public Class CajaCierre
    Private funcion As Funcion.Funcion = New Funcion.Funcion
    Private auditoria As SentAuditoria.Auditoria = New SentAuditoria.Auditoria
    Private ser As BD.ABD = New BD.ABD
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private cmd As New SqlCommand
    Private sqlc As New SqlConnection
    Private myTrans As SqlTransaction
    Private sql As String
    Private dt, dtCajas As DataTable
    Private dr As SqlDataReader
    Private da As SqlDataAdapter


    Public Function VerificarCierre(ByVal codCaja As Long, ByVal codEmpresa As Long, _
                                    ByVal fechaCierre As String, ByVal forma As String) As Boolean
        ' Only these six comparison operators are accepted, because forma is pasted into the SQL
        ' text. Nothing or any other value returns False before connecting.
        Dim operadores() As String = {"=", "<", ">", "<=", ">=", "<>"}
        If forma Is Nothing OrElse Array.IndexOf(operadores, forma.Trim()) < 0 Then
            Return False
        End If
        ser.Abrir(sqlc)
        sql = ""
        ' With forma "<", rows come back when @FECHA is earlier than this register's newest
        ' FECCIERRE. With no closings, MAX is NULL, the comparison matches nothing, and the result
        ' is False.
        sql = "SELECT C.NUMCIERRE FROM PRESTAMOCAJACIERRE C WHERE C.CODCAJA = " & codCaja & " AND C.CODEMPRESA = " & codEmpresa & " AND ( CAST(@FECHA AS DATETIME) " & forma.Trim() & " (SELECT MAX(CC.FECCIERRE) FROM PRESTAMOCAJACIERRE CC  WHERE CC.CODCAJA = " & codCaja & " AND CC.CODEMPRESA = " & codEmpresa & " )) "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHA", If(fechaCierre, ""))

            dr = cmd.ExecuteReader()
            If dr.HasRows = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

            ' Any failure, such as a date SQL cannot cast, is reported as True.
            Return True
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function


    Public Function ExisteCierre(ByVal CodCaja As Long, ByVal codEmpresa As Long, ByVal fechaMovimiento As String, ByVal nivel As Integer) As Boolean
        ' Level 1 skips the lookup and always reports no closing.
        If nivel = 1 Then
            Return False
        End If
        ser.Abrir(sqlc)
        sql = ""

        ' Equality is against the full DATETIME, so any time part of FECCIERRE must match too.
        sql = "SELECT CC.NUMCIERRE FROM PRESTAMOCAJACIERRE CC WHERE CC.FECCIERRE = CAST(@FECHA AS DATETIME) AND CC.CODCAJA = " & CodCaja & " AND CC.CODEMPRESA = " & codEmpresa & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHA", If(fechaMovimiento, ""))

            dr = cmd.ExecuteReader()
            If dr.HasRows = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' As in VerificarCierre, errors are reported as an existing closing.
            Return True
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function

End Class
