Imports System.Data.SqlClient

''' <summary>
''' The request screens that finance the administrative charge (SolicitudPrestamoCliente2 and
''' SolicitudPrestamoNuevo). As in the ALLAVEX piece, IMPORTE keeps the whole amount financed and
''' GASTOADMINISTRATIVO the charge. The new screen also keeps its instalment plan
''' (PRESTAMOSOLICITUDDETALLE) and reads the rate of a loan type for a number of instalments
''' (TIPOPRESTAMOINTERES).
''' </summary>
Partial Public Class SolicitudPrestamoCliente

    Public Function Insertar(ByVal numsolicitud As Double, ByVal fechasolicitud As String, ByVal codcliente As Long, ByVal monto As String, _
                             ByVal porInteres As String, ByVal plazo As Long, ByVal observacion As String, _
                             ByVal succodigo As Long, ByVal usucodigo As Long, ByVal empcodigo As Long, ByVal moneda As Long, _
                             ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                             ByVal codTipoPrestamo As Double, ByVal cuotas As Double, ByVal tipoPlazo As Object, _
                             ByVal gastosAdministrativos As String) As Boolean
        Return GrabarALLAVEX(0, numsolicitud, fechasolicitud, codcliente, monto, porInteres, CStr(plazo), observacion, succodigo, usucodigo, empcodigo, _
                             moneda, cotizacion1, cotizacion2, codeudor, codTipoPrestamo, cuotas, tipoPlazo, gastosAdministrativos, "0")
    End Function

    Public Function Modificar(ByVal codigo As Double, ByVal numsolicitud As Double, ByVal fechasolicitud As String, ByVal codcliente As Long, _
                              ByVal monto As String, ByVal porInteres As String, ByVal plazo As Long, ByVal observacion As String, _
                              ByVal succodigo As Long, ByVal usucodigo As Long, ByVal empcodigo As Long, ByVal moneda As Long, _
                              ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                              ByVal codTipoPrestamo As Double, ByVal cuotas As Double, ByVal tipoPlazo As Object, _
                              ByVal gastosAdministrativos As String) As Boolean
        Return GrabarALLAVEX(CLng(codigo), numsolicitud, fechasolicitud, codcliente, monto, porInteres, CStr(plazo), observacion, succodigo, usucodigo, empcodigo, _
                             moneda, cotizacion1, cotizacion2, codeudor, codTipoPrestamo, cuotas, tipoPlazo, gastosAdministrativos, "0")
    End Function

    ''' <summary>
    ''' montoTotal is the amount financed (asked plus charge). resolucion 1 keeps the plan of the
    ''' new resolution (detalleNuevo), any other value the plan with the charge per instalment.
    ''' </summary>
    Public Function InsertarNuevo(ByVal numsolicitud As Double, ByVal fechasolicitud As String, ByVal codcliente As Object, ByVal montoTotal As Decimal, _
                                  ByVal monto As String, ByVal porInteres As String, ByVal plazo As String, ByVal observacion As String, _
                                  ByVal succodigo As Long, ByVal usucodigo As Long, ByVal empcodigo As Long, ByVal moneda As Object, _
                                  ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                                  ByVal codTipoPrestamo As Double, ByVal codTipoInteres As Long, ByVal cuotas As Double, ByVal tipoPlazo As Object, _
                                  ByVal gastosAdministrativos As String, ByVal detalle As DataTable, ByVal detalleNuevo As DataTable, _
                                  ByVal codMetodoAmortizacion As Double, ByVal codTipoCredito As Double, ByVal resolucion As Integer, ByVal iva As Double) As Boolean
        Return GrabarNuevo(0, numsolicitud, fechasolicitud, codcliente, montoTotal, porInteres, plazo, observacion, succodigo, usucodigo, empcodigo, _
                           moneda, cotizacion1, cotizacion2, codeudor, codTipoPrestamo, cuotas, tipoPlazo, _
                           CDec(Val(Replace(gastosAdministrativos, ".", ""))), If(resolucion = 1, detalleNuevo, detalle), codMetodoAmortizacion, codTipoCredito)
    End Function

    Public Function ModificarNuevo(ByVal codigo As Double, ByVal numsolicitud As Double, ByVal fechasolicitud As String, ByVal codcliente As Object, _
                                   ByVal montoTotal As Decimal, ByVal monto As String, ByVal porInteres As String, ByVal plazo As String, _
                                   ByVal observacion As String, ByVal succodigo As Long, ByVal usucodigo As Long, ByVal empcodigo As Long, _
                                   ByVal moneda As Object, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                                   ByVal codTipoPrestamo As Double, ByVal cuotas As Double, ByVal tipoPlazo As Object, ByVal gastosAdministrativos As Double, _
                                   ByVal detalle As DataTable, ByVal codMetodoAmortizacion As Object, ByVal codTipoCredito As Object) As Boolean
        Return GrabarNuevo(CLng(codigo), numsolicitud, fechasolicitud, codcliente, montoTotal, porInteres, plazo, observacion, succodigo, usucodigo, empcodigo, _
                           moneda, cotizacion1, cotizacion2, codeudor, codTipoPrestamo, cuotas, tipoPlazo, _
                           CDec(gastosAdministrativos), detalle, Val(codMetodoAmortizacion), Val(codTipoCredito))
    End Function

    ''' <summary>The request as DsRecorrerDescripcion_ALLAVEX reads it, with its amortisation method and credit type.</summary>
    Public Function DsRecorrerDescripcionNuevo(ByVal codigo As Double) As DataTable
        Dim dt As DataTable = DsRecorrerDescripcion_ALLAVEX(codigo)
        Dim partes As DataTable = Consultar("SELECT ISNULL(S.CODMETODOAMORTIZACION, 0) AS CODMETODOAMORTIZACION, ISNULL(RTRIM(MA.NUMMETODOAMORTIZACION), '') AS NUMMETODOAMORTIZACION, " & _
            "ISNULL(RTRIM(MA.DESMETODOAMORTIZACION), '') AS DESMETODOAMORTIZACION, ISNULL(S.CODTIPOCREDITO, 0) AS CODTIPOCREDITO, " & _
            "ISNULL(RTRIM(TC.NUMTIPOCREDITO), '') AS NUMTIPOCREDITO, ISNULL(RTRIM(TC.DESTIPOCREDITO), '') AS DESTIPOCREDITO FROM PRESTAMOSOLICITUD S " & _
            "LEFT OUTER JOIN METODOAMORTIZACION MA ON MA.CODMETODOAMORTIZACION = S.CODMETODOAMORTIZACION " & _
            "LEFT OUTER JOIN TIPOCREDITO TC ON TC.CODTIPOCREDITO = S.CODTIPOCREDITO WHERE S.CODSOLICITUD = @CODIGO", "@CODIGO", CLng(codigo))
        For Each columna As DataColumn In partes.Columns
            dt.Columns.Add(columna.ColumnName, columna.DataType)
            If dt.Rows.Count > 0 AndAlso partes.Rows.Count > 0 Then dt.Rows(0)(columna.ColumnName) = partes.Rows(0)(columna.ColumnName)
        Next
        Return dt
    End Function

    ''' <summary>The stored instalment plan of a request, in instalment order.</summary>
    Public Function DsRecorrerDetalleSolicitud(ByVal codigo As Double) As DataTable
        Return Consultar("SELECT NUMCUOTA AS LIN, CONVERT(VARCHAR(10), VENCIMIENTO, 103) AS VENCIMIENTO, CAPITAL, AMORTIZACION, INTERES, IVA, CUOTA " & _
                         "FROM PRESTAMOSOLICITUDDETALLE WHERE CODSOLICITUD = @CODIGO ORDER BY NUMCUOTA", "@CODIGO", CLng(codigo))
    End Function

    ''' <summary>The rate, the administrative charge (percentage or amount) and the interest type of a loan type for a number of instalments.</summary>
    Public Function DatosInteres(ByVal codTipoPrestamo As Object, ByVal cuotas As String, ByVal empcodigo As Long) As DataTable
        Return Consultar("SELECT INTERES, ISNULL(PORCENGASTOSADMIN, 0) AS PORCENGASTOSADMIN, ISNULL(MONTOGASTOSADMIN, 0) AS MONTOGASTOSADMIN, " & _
                         "ISNULL(CODTIPOINTERES, 0) AS CODTIPOINTERES FROM TIPOPRESTAMOINTERES " & _
                         "WHERE CODTIPOPRESTAMO = @TIPO AND CUOTAS = @CUOTAS AND CODEMPRESA = @EMPRESA", _
                         "@TIPO", CLng(Val(codTipoPrestamo)), "@CUOTAS", CLng(Val(cuotas)), "@EMPRESA", empcodigo)
    End Function

    Private Function Consultar(ByVal texto As String, ByVal ParamArray parametros() As Object) As DataTable
        Dim dt As New DataTable
        ser.Abrir(sqlc)
        Try
            Using comando As New SqlCommand(texto, sqlc)
                For p As Integer = 0 To parametros.Length - 2 Step 2
                    comando.Parameters.AddWithValue(CStr(parametros(p)), parametros(p + 1))
                Next
                Using adaptador As New SqlDataAdapter(comando)
                    adaptador.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ' Saves the request as GrabarALLAVEX does (no insurance) and, in the same transaction, its
    ' amortisation method, credit type and instalment plan (replaced on an update). Due dates come
    ' as the screen writes them: the short date of the current culture.
    Private Function GrabarNuevo(ByVal codigo As Long, ByVal numsolicitud As Double, ByVal fechasolicitud As String, ByVal codcliente As Object, _
                                 ByVal montoTotal As Decimal, ByVal porInteres As String, ByVal plazo As String, ByVal observacion As String, _
                                 ByVal succodigo As Long, ByVal usucodigo As Long, ByVal empcodigo As Long, ByVal moneda As Object, _
                                 ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                                 ByVal codTipoPrestamo As Double, ByVal cuotas As Double, ByVal tipoPlazo As Object, ByVal gastos As Decimal, _
                                 ByVal detalle As DataTable, ByVal codMetodoAmortizacion As Double, ByVal codTipoCredito As Double) As Boolean
        Dim montoPedido As String = (montoTotal - gastos).ToString(Globalization.CultureInfo.InvariantCulture)
        Return GrabarALLAVEX(codigo, numsolicitud, fechasolicitud, codcliente, montoPedido, porInteres, plazo, observacion, succodigo, usucodigo, empcodigo, _
                             moneda, cotizacion1, cotizacion2, codeudor, codTipoPrestamo, cuotas, tipoPlazo, _
                             gastos.ToString(Globalization.CultureInfo.InvariantCulture), "0", _
            Sub(comando As SqlCommand, codSolicitud As Long)
                comando.Parameters.Clear()
                comando.CommandText = "UPDATE PRESTAMOSOLICITUD SET CODMETODOAMORTIZACION = @METODO, CODTIPOCREDITO = @TIPOCREDITO WHERE CODSOLICITUD = @CODIGO " & _
                                      "DELETE FROM PRESTAMOSOLICITUDDETALLE WHERE CODSOLICITUD = @CODIGO"
                comando.Parameters.AddWithValue("@CODIGO", codSolicitud)
                comando.Parameters.AddWithValue("@METODO", CLng(codMetodoAmortizacion))
                comando.Parameters.AddWithValue("@TIPOCREDITO", CLng(codTipoCredito))
                comando.ExecuteNonQuery()
                If detalle Is Nothing Then Return
                comando.CommandText = "INSERT INTO PRESTAMOSOLICITUDDETALLE(CODSOLICITUD, NUMCUOTA, VENCIMIENTO, CAPITAL, AMORTIZACION, INTERES, IVA, CUOTA, GASTOADMINISTRATIVO) " & _
                                      "VALUES(@CODIGO, @NUMCUOTA, @VENCIMIENTO, @CAPITAL, @AMORTIZACION, @INTERES, @IVA, @CUOTA, @GASTO)"
                For Each fila As DataRow In detalle.Rows
                    comando.Parameters.Clear()
                    comando.Parameters.AddWithValue("@CODIGO", codSolicitud)
                    comando.Parameters.AddWithValue("@NUMCUOTA", CLng(fila("LIN")))
                    comando.Parameters.AddWithValue("@VENCIMIENTO", Date.Parse(CStr(fila("VENCIMIENTO")), Globalization.CultureInfo.CurrentCulture))
                    comando.Parameters.AddWithValue("@CAPITAL", Cifra(fila, "CAPITAL"))
                    comando.Parameters.AddWithValue("@AMORTIZACION", Cifra(fila, "AMORTIZACION"))
                    comando.Parameters.AddWithValue("@INTERES", Cifra(fila, "INTERES"))
                    comando.Parameters.AddWithValue("@IVA", Cifra(fila, "IVA"))
                    comando.Parameters.AddWithValue("@CUOTA", Cifra(fila, "CUOTA"))
                    comando.Parameters.AddWithValue("@GASTO", Cifra(fila, "GASTOS ADMINISTRATIVOS"))
                    comando.ExecuteNonQuery()
                Next
                comando.Parameters.Clear()
            End Sub)
    End Function

    Private Shared Function Cifra(ByVal fila As DataRow, ByVal columna As String) As Decimal
        If Not fila.Table.Columns.Contains(columna) OrElse IsDBNull(fila(columna)) Then Return 0D
        Return CDec(fila(columna))
    End Function

End Class
