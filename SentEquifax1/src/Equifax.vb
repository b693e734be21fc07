Imports System.Data.SqlClient
Imports System.Globalization

''' <summary>
''' The rows that the credit-bureau export screens send: Altas, the clients who entered in a date
''' range, and Actualizaciones, the loans delivered in the range with their balances. Dates come as
''' the screens type them, dd/MM/yyyy; each bound covers its whole day.
''' </summary>
Public Class Equifax
    Dim ser As New BD.ABD
    Dim sqlc As New SqlConnection

    Public Function Altas(ByVal desde As String, ByVal hasta As String) As DataTable
        Return Leer("SELECT RTRIM(NUMCLIENTE) AS DOCUMENTO, RTRIM(APELLIDO) AS APELLIDO, RTRIM(NOMBRE) AS NOMBRE, RTRIM(ISNULL(RUC, '')) AS RUC, " & _
                    "CONVERT(VARCHAR(10), FECHANACIMIENTO, 103) AS FECHANACIMIENTO, RTRIM(ISNULL(DIRECCION, '')) AS DIRECCION, " & _
                    "RTRIM(ISNULL(TELEFONO, '')) AS TELEFONO, CONVERT(VARCHAR(10), FECHAINGRESO, 103) AS FECHAINGRESO " & _
                    "FROM PRESTAMOCLIENTE WHERE ELIMINADO = 0 AND FECHAINGRESO >= @DESDE AND FECHAINGRESO < @HASTA ORDER BY FECHAINGRESO, NUMCLIENTE", _
                    desde, hasta)
    End Function

    Public Function Actualizaciones(ByVal desde As String, ByVal hasta As String) As DataTable
        Return Leer("SELECT RTRIM(C.NUMCLIENTE) AS DOCUMENTO, RTRIM(C.APELLIDO) AS APELLIDO, RTRIM(C.NOMBRE) AS NOMBRE, " & _
                    "RTRIM(P.NUMPRESTAMO) AS OPERACION, CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, P.PLAZO, " & _
                    "P.CAPITAL, P.SALDOCAPITAL, P.SALDOINTERES " & _
                    "FROM PRESTAMOCABECERA P INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = P.CODCLIENTE " & _
                    "WHERE P.ELIMINADO = 0 AND P.FECHAENTREGA >= @DESDE AND P.FECHAENTREGA < @HASTA ORDER BY P.FECHAENTREGA, P.NUMPRESTAMO", _
                    desde, hasta)
    End Function

    Private Function Leer(ByVal sql As String, ByVal desde As String, ByVal hasta As String) As DataTable
        Dim dt As New DataTable("Equifax")
        ser.Abrir(sqlc)
        Try
            Using cmd As New SqlCommand(sql, sqlc)
                cmd.Parameters.Add("@DESDE", SqlDbType.DateTime).Value = Dia(desde, New Date(1900, 1, 1))
                cmd.Parameters.Add("@HASTA", SqlDbType.DateTime).Value = Dia(hasta, Date.Today).AddDays(1)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ' A bound left blank (Movimientos opens with "Desde" empty) is the date the screens take for it:
    ' 01/01/1900, a date box's own, from; today, the one Movimientos puts back in "Hasta", to. An
    ' impossible date ("31/02/2031"), which the date box reads as blank, is taken as blank too.
    Private Shared Function Dia(ByVal fecha As String, ByVal vacia As Date) As Date
        Dim f As Date
        If Date.TryParseExact(fecha.Trim, New String() {"dd/MM/yyyy", "d/M/yyyy"}, CultureInfo.InvariantCulture, DateTimeStyles.None, f) Then Return f
        Return vacia
    End Function
End Class
