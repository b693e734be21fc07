Imports System.Data.SqlClient

''' <summary>
''' Reads for the screen that revokes the authorisation of a loan request: the detail lines of a
''' sale (PRESTAMOVENTASDETALLE) and the instalments of the loan made from a request.
''' </summary>
Public Class Ventas
    Dim ser As New BD.ABD
    Dim sqlc As New SqlConnection

    ''' <summary>The lines of the sale codVenta, in line order; linea 0 gives every line, another number only that line.</summary>
    Public Function DsRecorrerDetalle(ByVal codVenta As Double, ByVal linea As Integer) As DataTable
        Return Leer("SELECT D.LINEA, D.CODCONCEPTO, RTRIM(C.DESCONCEPTO) AS DESCONCEPTO, D.CANTIDADVENTA, D.PRECIOVENTABRUTO, D.PRECIOVENTANETO, " & _
                    "D.IVA, RTRIM(ISNULL(D.OBSERVACION, '')) AS OBSERVACION FROM PRESTAMOVENTASDETALLE D " & _
                    "LEFT JOIN PRESTAMOCAJACONCEPTO C ON C.CODCONCEPTO = D.CODCONCEPTO " & _
                    "WHERE D.CODVENTA = @CODIGO AND (@LINEA = 0 OR D.LINEA = @LINEA) ORDER BY D.LINEA", "DETALLE", CLng(codVenta), linea)
    End Function

    ''' <summary>The instalments of the loan made from the request codSolicitud, by number.</summary>
    Public Function DsRecorrerCuotas(ByVal codSolicitud As Double) As DataTable
        Return Leer("SELECT D.NUMCUOTA, CONVERT(VARCHAR(10), D.FECHAVCTO, 103) AS FECHAVCTO, D.AMORTIZACION, D.INTERES, D.CUOTA, D.SALDOCUOTA " & _
                    "FROM PRESTAMODETALLE D INNER JOIN PRESTAMOCABECERA P ON P.CODPRESTAMO = D.CODPRESTAMO " & _
                    "WHERE P.CODSOLICITUD = @CODIGO ORDER BY D.NUMCUOTA", "COBRANZA", CLng(codSolicitud), 0)
    End Function

    Private Function Leer(ByVal sql As String, ByVal nombre As String, ByVal codigo As Long, ByVal linea As Integer) As DataTable
        Dim dt As New DataTable(nombre)
        ser.Abrir(sqlc)
        Try
            Using cmd As New SqlCommand(sql, sqlc)
                cmd.Parameters.AddWithValue("@CODIGO", codigo)
                cmd.Parameters.AddWithValue("@LINEA", linea)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function
End Class
