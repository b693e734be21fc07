Imports System.Data.SqlClient

''' <summary>
''' The request screen of the ALLAVEX variant: the request also carries the administrative charge
''' and the insurance that are financed with it. IMPORTE keeps the whole amount financed (the sum
''' requested plus GASTOADMINISTRATIVO plus SEGURO), so the other screens read the same total;
''' MONTOSOLICITADO is what the client asked for.
''' </summary>
Partial Public Class SolicitudPrestamoCliente

    Public Function Insertar_ALLAVEX(ByVal numsolicitud As Double, ByVal fechasolicitud As String, ByVal codcliente As Object, ByVal monto As String, _
                                     ByVal porInteres As String, ByVal plazo As String, ByVal observacion As String, _
                                     ByVal succodigo As Long, ByVal usucodigo As Long, ByVal empcodigo As Long, ByVal moneda As Object, _
                                     ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                                     ByVal codTipoPrestamo As Double, ByVal cuotas As Double, ByVal tipoPlazo As Object, _
                                     ByVal gastosAdministrativos As String, ByVal seguro As String) As Boolean
        Return GrabarALLAVEX(0, numsolicitud, fechasolicitud, codcliente, monto, porInteres, plazo, observacion, succodigo, usucodigo, empcodigo, _
                             moneda, cotizacion1, cotizacion2, codeudor, codTipoPrestamo, cuotas, tipoPlazo, gastosAdministrativos, seguro)
    End Function

    Public Function Modificar_ALLAVEX(ByVal codigo As Double, ByVal numsolicitud As Double, ByVal fechasolicitud As String, ByVal codcliente As Object, _
                                      ByVal monto As String, ByVal porInteres As String, ByVal plazo As String, ByVal observacion As String, _
                                      ByVal succodigo As Long, ByVal usucodigo As Long, ByVal empcodigo As Long, ByVal moneda As Object, _
                                      ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                                      ByVal codTipoPrestamo As Double, ByVal cuotas As Double, ByVal tipoPlazo As Object, _
                                      ByVal gastosAdministrativos As String, ByVal seguro As String) As Boolean
        Return GrabarALLAVEX(CLng(codigo), numsolicitud, fechasolicitud, codcliente, monto, porInteres, plazo, observacion, succodigo, usucodigo, empcodigo, _
                             moneda, cotizacion1, cotizacion2, codeudor, codTipoPrestamo, cuotas, tipoPlazo, gastosAdministrativos, seguro)
    End Function

    ''' <summary>Deleting works as for any request (marked ELIMINADO unless a live loan was made from it).</summary>
    Public Function Eliminar_ALLAVEX(ByVal codigo As Long, ByVal numsolicitud As Double, ByVal fechasolicitud As String, ByVal codcliente As Object, _
                                     ByVal monto As Object, ByVal plazo As String, ByVal usucodigo As Long, ByVal empcodigo As Long, _
                                     ByVal succodigo As Long, ByVal moneda As Object, ByVal cotizacion1 As Object, ByVal cotizacion2 As Object) As Boolean
        Return Eliminar(codigo, CLng(numsolicitud), fechasolicitud, CLng(Val(codcliente)), Importe(monto), CLng(Val(plazo)), usucodigo, empcodigo, succodigo, _
                        CLng(Val(moneda)), Importe(cotizacion1), Importe(cotizacion2))
    End Function

    ''' <summary>The request as DsRecorrerDescripcion reads it, with MONTOSOLICITADO, GASTOADMINISTRATIVO and SEGURO.</summary>
    Public Function DsRecorrerDescripcion_ALLAVEX(ByVal codigo As Double) As DataTable
        Dim dt As DataTable = DsRecorrerDescripcion(CLng(codigo)).Copy()
        Dim partes As DataTable = PartesALLAVEX(CLng(codigo))
        For Each columna As String In New String() {"MONTOSOLICITADO", "GASTOADMINISTRATIVO", "SEGURO"}
            dt.Columns.Add(columna, GetType(Decimal))
            If dt.Rows.Count > 0 AndAlso partes.Rows.Count > 0 Then dt.Rows(0)(columna) = partes.Rows(0)(columna)
        Next
        Return dt
    End Function

    Friend Function PartesALLAVEX(ByVal codigo As Long) As DataTable
        Dim dt As New DataTable
        ser.Abrir(sqlc)
        Try
            Using comando As New SqlCommand("SELECT ISNULL(IMPORTE, 0) - ISNULL(GASTOADMINISTRATIVO, 0) - ISNULL(SEGURO, 0) AS MONTOSOLICITADO, " & _
                                            "ISNULL(GASTOADMINISTRATIVO, 0) AS GASTOADMINISTRATIVO, ISNULL(SEGURO, 0) AS SEGURO " & _
                                            "FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @CODIGO", sqlc)
                comando.Parameters.AddWithValue("@CODIGO", codigo)
                Using adaptador As New SqlDataAdapter(comando)
                    adaptador.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ' Amounts come as the amount boxes give them (TxtMonedaBase: "." before decimals).
    Private Shared Function Importe(ByVal valor As Object) As Decimal
        Dim cifra As Decimal
        Decimal.TryParse(Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Number, _
                         Globalization.CultureInfo.InvariantCulture, cifra)
        Return cifra
    End Function

    ' codigo 0 inserts (next CODSOLICITUD and, for the company, the next free NUMSOLICITUD);
    ' otherwise the request is updated and its co-debtors replaced. One transaction with its audit row;
    ' resto, when given, writes the rest of the request (code and command at hand) before the commit.
    Private Function GrabarALLAVEX(ByVal codigo As Long, ByVal numsolicitud As Double, ByVal fechasolicitud As String, ByVal codcliente As Object, ByVal monto As String, _
                                   ByVal porInteres As String, ByVal plazo As String, ByVal observacion As String, _
                                   ByVal succodigo As Long, ByVal usucodigo As Long, ByVal empcodigo As Long, ByVal moneda As Object, _
                                   ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                                   ByVal codTipoPrestamo As Double, ByVal cuotas As Double, ByVal tipoPlazo As Object, _
                                   ByVal gastosAdministrativos As String, ByVal seguro As String, _
                                   Optional ByVal resto As Action(Of SqlCommand, Long) = Nothing) As Boolean
        Dim transaccion As String = If(codigo = 0, "InsertarSolicitud", "ModificarSolicitud")
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, transaccion)
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODIGO", codigo)
            cmd.Parameters.AddWithValue("@FECHASOLICITUD", Date.ParseExact(fechasolicitud, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture))
            cmd.Parameters.AddWithValue("@CODCLIENTE", CLng(Val(codcliente)))
            cmd.Parameters.AddWithValue("@IMPORTE", Importe(monto) + Importe(gastosAdministrativos) + Importe(seguro))
            cmd.Parameters.AddWithValue("@GASTOADMINISTRATIVO", Importe(gastosAdministrativos))
            cmd.Parameters.AddWithValue("@SEGURO", Importe(seguro))
            cmd.Parameters.AddWithValue("@CODMONEDA", CLng(Val(moneda)))
            cmd.Parameters.AddWithValue("@PLAZO", CLng(Val(plazo)))
            cmd.Parameters.AddWithValue("@USUARIO", usucodigo)
            cmd.Parameters.AddWithValue("@EMPRESA", empcodigo)
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", Importe(cotizacion1))
            cmd.Parameters.AddWithValue("@COTIZACION2", Importe(cotizacion2))
            cmd.Parameters.AddWithValue("@CODTIPOPRESTAMO", CLng(codTipoPrestamo))
            cmd.Parameters.AddWithValue("@CUOTAS", CLng(cuotas))
            cmd.Parameters.AddWithValue("@TIPOPLAZO", Convert.ToString(tipoPlazo))
            cmd.Parameters.AddWithValue("@PORINTERES", Importe(porInteres))
            If codigo = 0 Then
                cmd.CommandText = "SELECT ISNULL(MAX(CODSOLICITUD), 0) + 1 FROM PRESTAMOSOLICITUD"
                codigo = CLng(cmd.ExecuteScalar())
                cmd.Parameters("@CODIGO").Value = codigo
                cmd.CommandText = "SELECT ISNULL(MAX(NUMSOLICITUD), 0) + 1 FROM PRESTAMOSOLICITUD WHERE CODEMPRESA = @EMPRESA"
                numsolicitud = CDbl(cmd.ExecuteScalar())
                cmd.Parameters.AddWithValue("@NUMSOLICITUD", CLng(numsolicitud))
                cmd.CommandText = "INSERT INTO PRESTAMOSOLICITUD(CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, GASTOADMINISTRATIVO, SEGURO, " & _
                    "CODMONEDA, PLAZO, CODUSUARIO, CODEMPRESA, ELIMINADO, OBSERVACION, FECGRA, COTIZACION1, COTIZACION2, AUTORIZADO, CODTIPOPRESTAMO, " & _
                    "CUOTAS, TIPOPLAZO, PORINTERES) VALUES(@CODIGO, @NUMSOLICITUD, @FECHASOLICITUD, @CODCLIENTE, @IMPORTE, @GASTOADMINISTRATIVO, @SEGURO, " & _
                    "@CODMONEDA, @PLAZO, @USUARIO, @EMPRESA, 0, @OBSERVACION, GETDATE(), @COTIZACION1, @COTIZACION2, 0, @CODTIPOPRESTAMO, @CUOTAS, @TIPOPLAZO, @PORINTERES)"
            Else
                cmd.CommandText = "UPDATE PRESTAMOSOLICITUD SET FECHASOLICITUD = @FECHASOLICITUD, CODCLIENTE = @CODCLIENTE, IMPORTE = @IMPORTE, " & _
                    "GASTOADMINISTRATIVO = @GASTOADMINISTRATIVO, SEGURO = @SEGURO, CODMONEDA = @CODMONEDA, PLAZO = @PLAZO, CODUSUARIO = @USUARIO, " & _
                    "OBSERVACION = @OBSERVACION, FECGRA = GETDATE(), COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, " & _
                    "CODTIPOPRESTAMO = @CODTIPOPRESTAMO, CUOTAS = @CUOTAS, TIPOPLAZO = @TIPOPLAZO, PORINTERES = @PORINTERES WHERE CODSOLICITUD = @CODIGO " & _
                    "DELETE FROM PRESTAMOSOLICITUDCODEUDOR WHERE CODSOLICITUD = @CODIGO"
            End If
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO PRESTAMOSOLICITUDCODEUDOR(CODCODEUDOR, CODSOLICITUD) VALUES(@CODEUDOR, @CODIGO)"
            cmd.Parameters.Add("@CODEUDOR", SqlDbType.Decimal)
            For Each fila As DataRow In codeudor.Rows
                cmd.Parameters("@CODEUDOR").Value = CLng(fila("CODCODEUDOR"))
                cmd.ExecuteNonQuery()
            Next
            cmd.Parameters.Clear()
            auditoria.InsertarMovimiento("Solicitud de Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", succodigo, empcodigo), "", _
                                         CStr(numsolicitud), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", moneda, empcodigo), cotizacion1, cotizacion2, _
                                         fechasolicitud, fechasolicitud, "", monto, "Gastos = " & gastosAdministrativos & " Seguro = " & seguro, _
                                         If(transaccion = "InsertarSolicitud", 1, 0), If(transaccion = "InsertarSolicitud", 0, 1), 0, usucodigo, empcodigo, cmd)
            If resto IsNot Nothing Then resto(cmd, codigo)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback(transaccion)
            Catch
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
End Class
