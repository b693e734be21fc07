' Stores and reads rows of the SEGURO table. Insertar, Modificar and Eliminar each open a
' connection from ser.Abrir, run one command, hand that command to auditoria.InsertarTabla to
' record the change, and close the connection in Finally. The two DsRecorrer functions reuse the
' shared cmd and sqlc objects and refill the shared dtcodigo and dtdescripcion tables. Fields such
' as sql, cmd and cnn are overwritten by every call, so one instance serves one call at a time.
Imports System.Data.SqlClient

Public Class Seguro

    Dim ser As New BD.ABD
    Dim sentFuncion As New Funcion.Funcion

    Dim auditoria As New SentAuditoria.Auditoria
    Dim max As New Funcion.Funcion

    Dim sql As String
    Dim cmd As SqlCommand
    Dim ds As DataSet
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Dim dtdescripcion As DataTable
    Dim dtcodigo As DataTable

    Dim cnn As SqlConnection
    Dim sqlc As SqlConnection
    Dim mytrans As SqlTransaction
    Dim strFecha As String
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha As Date

    Dim b As DateTime

    ''' <summary>
    ''' Creates the two named tables, plus the command and connection that both DsRecorrer functions
    ''' reuse on every call.
    ''' </summary>
    Sub New()
        ser = New BD.ABD
        dtcodigo = New DataTable("CODIGO")
        dtdescripcion = New DataTable("DESCRIPCION")
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    Public Function Insertar(ByVal numseguro As String, ByVal descripcion As String, ByVal MontoSeguro As String, _
                       ByVal codusuario As Integer, ByVal codempresa As Integer) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir

        Try

            sql = ""
            ' The new CODSEGURO is computed in the same batch as the current maximum plus one. On
            ' an empty table, ISNULL turns the NULL maximum into 0, so the first code is 1. Text
            ' values go in as parameters, with Nothing sent as an empty string. The user and
            ' company codes are joined into the SQL text.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODSEGURO), 0) + 1 FROM SEGURO)" & _
                  " INSERT INTO SEGURO (CODSEGURO,NUMSEGURO,DESSEGURO, MONTOSEGURO , CODUSUARIO, CODEMPRESA, FECGRA) " & _
                  " VALUES (@CODIGO, @NUMSEGURO, @DESSEGURO, @MONTOSEGURO, " & codusuario & "," & _
                  codempresa & ", GETDATE())"
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@NUMSEGURO", If(numseguro, ""))
            cmd.Parameters.AddWithValue("@DESSEGURO", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@MONTOSEGURO", If(MontoSeguro, ""))
            cmd.ExecuteNonQuery()

            Try
                ' Flags 1,0,0 mark an insert. The audit step gets the executed command while its
                ' connection is still open.
                auditoria.InsertarTabla("Seguro", "Codigo = " & numseguro, descripcion, 1, 0, 0, codusuario, codempresa, cmd)
            Catch errAuditoria As Exception
                ' The row is already stored, so the insert still counts as done.
                MsgBox(errAuditoria.ToString)
            End Try

        Catch err As Exception
            MsgBox(err.ToString)
            ' Only a failure before the audit step returns False. An audit failure alone still
            ' ends in True.
            Return False

        Finally
            cnn.Close()
        End Try

        Return True

    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir

        Try

            sql = ""

            ' Deletes by the numeric key. numcodigo and descripcion only feed the audit record,
            ' where flags 0,0,1 mark a delete.
            sql = "DELETE FROM SEGURO WHERE CODSEGURO = " & codigo & " "
            cmd = New SqlCommand(sql, cnn)
            cmd.ExecuteNonQuery()
            auditoria.InsertarTabla("Seguro", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            Return True

        Catch err As Exception
            Try
            Catch error2 As Exception
            End Try
            ' An error in the delete or in its audit both return False, with no message. The row
            ' may already be gone when only the audit threw.
            Return False
        Finally
            cnn.Close()
        End Try

    End Function

    Public Function Modificar(ByVal codseguro As Integer, ByVal numseguro As String, ByVal descripcion As String, _
                              ByVal montoseguro As String, ByVal codusuario As Integer, ByVal codempresa As Integer) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir

        Try

            sql = ""
            ' NUMSEGURO is never written here. The numseguro argument appears only in the audit
            ' text.
            sql = "UPDATE SEGURO SET  " & _
                  "CODUSUARIO = " & codusuario & ", DESSEGURO=@DESSEGURO, CODEMPRESA=" & codempresa & ", " & _
                  "MONTOSEGURO = @MONTOSEGURO, FECGRA = GETDATE() WHERE CODSEGURO= " & codseguro & ""

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DESSEGURO", If(descripcion, ""))
            cmd.Parameters.AddWithValue("@MONTOSEGURO", If(montoseguro, ""))
            cmd.ExecuteNonQuery()
            ' Flags 0,1,0 mark an update. If this audit call throws, the function returns False
            ' even though the UPDATE already ran.
            auditoria.InsertarTabla("Seguro", "Codigo = " & numseguro, descripcion, 0, 1, 0, codusuario, codempresa, cmd)

        Catch err As Exception
            Return False

        Finally
            cnn.Close()
        End Try

        Return True

    End Function

    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataTable
        ' Clearing only the rows keeps the columns from the first fill. The same DataTable object
        ' is returned on every call, so a caller holding an earlier result sees it replaced.
        dtcodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODSEGURO " & _
            "FROM SEGURO WHERE CODEMPRESA = " & codigo_empresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtcodigo)

        Catch ex As Exception
            ' Rethrows to the caller once Finally has closed sqlc.
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtcodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long) As DataTable
        dtdescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' RTRIM strips trailing padding from the text columns, and a NULL amount comes back as 0.
        sql = "SELECT RTRIM(NUMSEGURO) AS NUMSEGURO, RTRIM(DESSEGURO) AS DESSEGURO, ISNULL(MONTOSEGURO,0)  AS MONTOSEGURO " & _
              "FROM SEGURO WHERE CODSEGURO = " & codigo_de_busqueda & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtdescripcion)

        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtdescripcion
    End Function

End Class
