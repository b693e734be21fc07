' Loads the accounting parameter row of one company from the CONPARAMETRO table and returns a data
' reader over it. Each call reuses the connection and command held as fields: the connection goes
' through ser.Abrir, then the query runs on the shared command.
Imports System.Data.SqlClient

Public Class ConParametros
    Dim funcion As New Funcion.Funcion
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Public Function BuscarParametro(ByVal Codigo_Empresa As Long) As SqlDataReader
        ser.Abrir(sqlc)
        sql = ""
        ' ISNULL turns missing account codes into 0 and missing names or tax ids into empty
        ' strings, and RTRIM drops trailing padding, so callers need no null checks on those
        ' columns.
        sql = " SELECT CODCONPARAMETRO, CUENTAIVADEBE, CUENTAIVAHABER, ISNULL(CUENTACOMPRA," & _
              "0) AS CUENTACOMPRA, ISNULL(CUENTAVENTA,0) AS CUENTAVENTA, CUENTARESULTADO, FIN," & _
              " PERIODOMES,  CUENTAREVALUO, CUENTADEPRECIACION, CUENTADEPREACUMULADA, ISNULL(" & _
              "CUENTATEMPORAL1,0) AS CUENTATEMPORAL1, ISNULL(CUENTATEMPORAL2,0) AS CUENTATEMPO" & _
              "RAL2, ISNULL(CUENTATEMPORAL3,0) AS CUENTATEMPORAL3,  ISNULL(CUENTATEMPORAL4,0) A" & _
              "S CUENTATEMPORAL4, FORMULARIONRO, NROORDEN2, CODUSUARIO, CODEMPRESA, CODSUCURSAL" & _
              ", CODMODELO, RTRIM(ISNULL(NOMEMPRESA,  '')) AS NOMEMPRESA, RTRIM(ISNULL(NOMCONTA" & _
              "DOR, '')) AS NOMCONTADOR, RTRIM(ISNULL(RUCREPRESENTANTE, '')) AS RUCREPRESENTANT" & _
              "E,  RTRIM(ISNULL(RUCCONTRIBUYENTE, '')) AS RUCCONTRIBUYENTE, RTRIM(ISNULL(RUCCONT" & _
              "ADOR, '')) AS RUCCONTADOR, INICIO, MES, FECGRA,  ULTIMOASIENTO FROM CONPARAMETRO WH" & _
              "ERE CODEMPRESA = @CODEMPRESA"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The command is a field reused across calls, so without clearing, a second call would
            ' add a duplicate @CODEMPRESA parameter.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODEMPRESA", Codigo_Empresa)
            ' The reader comes back unread; the caller reads and closes it.
            dr = cmd.ExecuteReader
            Return dr

        Catch
            Throw
        End Try
    End Function


End Class
