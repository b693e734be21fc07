Imports System.Data
Imports System.Data.SqlClient

''' <summary>Direct SQL for the data-layer tests: rows a test sets up, and what the code under test left.</summary>
Friend Module DataLayerSql
    Friend Sub Ejecutar(ByVal sql As String, ParamArray parametros() As Object)
        Using cn As SqlConnection = New BD.ABD().Abrir(), cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To parametros.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(parametros(i)), parametros(i + 1))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Friend Function Filas(ByVal sql As String, ParamArray parametros() As Object) As DataTable
        Dim dt As New DataTable
        Using cn As SqlConnection = New BD.ABD().Abrir(), cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To parametros.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(parametros(i)), parametros(i + 1))
            Next
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Friend Function Contar(ByVal sql As String, ParamArray parametros() As Object) As Integer
        Return CInt(Filas(sql, parametros).Rows(0)(0))
    End Function
End Module
