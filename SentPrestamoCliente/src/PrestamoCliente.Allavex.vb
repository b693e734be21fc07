Imports System.Data.SqlClient

''' <summary>
''' The loan screen of the ALLAVEX variant. Its requests carry the administrative charge and the
''' insurance financed with them (PRESTAMOSOLICITUD.GASTOADMINISTRATIVO / SEGURO, IMPORTE the
''' whole amount financed); the loan itself is saved, modified and read as any client loan.
''' </summary>
Partial Public Class PrestamoCliente

    ''' <summary>
    ''' Saves the loan as Insertar does, taking the insurance and default-interest rates and the
    ''' loan type from its request. The charge and insurance of the screen (or, when empty, the
    ''' hidden ones loaded before) are the loan's. Returns the new loan's code, 0 on failure.
    ''' montoSolicitado and saldoTotal are the screen's own figures and are not stored.
    ''' </summary>
    Public Function Insertar_ALLAVEX(ByVal fechaEntrega As String, ByVal codCliente As Double, ByVal codSolicitud As Double, ByVal codMoneda As Double, _
                                     ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal plazo As String, ByVal capital As String, _
                                     ByVal porinteres As String, ByVal totalInteres As String, ByVal importeCuota As String, ByVal primerVencimiento As String, _
                                     ByVal codSucursal As Long, ByVal detalle As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                     ByVal constante As String, ByVal codEstadoPrestamo As Double, ByVal gastosAnteriores As String, ByVal nroPagare As Double, _
                                     ByVal gastosAdministrativos As String, ByVal montoSolicitado As String, ByVal saldoTotal As String, _
                                     ByVal seguroAnterior As String, ByVal seguro As String) As Long
        Dim solicitud As DataTable = DsRecorrerSolicitud(CLng(codSolicitud))
        If solicitud.Rows.Count = 0 Then Return 0
        Dim s As DataRow = solicitud.Rows(0)
        Dim gastos As String = If(Val(gastosAdministrativos) <> 0, gastosAdministrativos, If(gastosAnteriores, "0"))
        Dim totalSeguro As Long = CLng(Val(If(Val(seguro) <> 0, seguro, seguroAnterior)))
        Return Insertar(fechaEntrega, Numero(s("PORSEGURO")), CLng(codCliente), CLng(codSolicitud), CLng(codMoneda), cotizacion1, cotizacion2, plazo, capital, _
                        porinteres, totalInteres, importeCuota, primerVencimiento, totalSeguro, codSucursal, detalle, codUsuario, codEmpresa, constante, _
                        CLng(codEstadoPrestamo), If(gastos = "", "0", gastos), CStr(CLng(nroPagare)), CLng(Val(Numero(s("CODTIPOPRESTAMO")))), Numero(s("PORMORATORIO")))
    End Function

    ''' <summary>Modifies the loan as Modificar does (its state, with the audit row).</summary>
    Public Function Modificar_ALLAVEX(ByVal codPrestamo As Double, ByVal numPrestamo As String, ByVal fechaEntrega As String, ByVal codCliente As Double, _
                                      ByVal codSolicitud As Double, ByVal codMoneda As Double, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                                      ByVal plazo As String, ByVal capital As String, ByVal porinteres As String, ByVal totalInteres As String, _
                                      ByVal importeCuota As String, ByVal primerVencimiento As String, ByVal codSucursal As Long, ByVal detalle As DataTable, _
                                      ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal constante As String, ByVal codEstadoPrestamo As Double) As Boolean
        Return Modificar(CLng(codPrestamo), numPrestamo, fechaEntrega, "", CLng(codCliente), CLng(codSolicitud), CLng(codMoneda), cotizacion1, cotizacion2, plazo, _
                         capital, porinteres, totalInteres, importeCuota, primerVencimiento, 0, codSucursal, detalle, codUsuario, codEmpresa, constante, _
                         CLng(codEstadoPrestamo))
    End Function

    ''' <summary>The loan as DsRecorrerDescripcion reads it, with MONTOSOLICITADO and GASTOADMINISTRATIVO of its request.</summary>
    Public Function DsRecorrerDescripcion_ALLAVEX(ByVal codigo As Double) As DataTable
        Dim dt As DataTable = DsRecorrerDescripcion(CLng(codigo)).Copy()
        Dim partes As DataTable = PartesSolicitud("SELECT ISNULL(S.IMPORTE, 0) - ISNULL(S.GASTOADMINISTRATIVO, 0) - ISNULL(S.SEGURO, 0) AS MONTOSOLICITADO, " & _
                                                  "ISNULL(S.GASTOADMINISTRATIVO, 0) AS GASTOADMINISTRATIVO " & _
                                                  "FROM PRESTAMOCABECERA P INNER JOIN PRESTAMOSOLICITUD S ON S.CODSOLICITUD = P.CODSOLICITUD WHERE P.CODPRESTAMO = @CODIGO", CLng(codigo))
        For Each columna As DataColumn In partes.Columns
            dt.Columns.Add(columna.ColumnName, GetType(Decimal))
            If dt.Rows.Count > 0 AndAlso partes.Rows.Count > 0 Then dt.Rows(0)(columna.ColumnName) = partes.Rows(0)(columna)
        Next
        Return dt
    End Function

    Public Function DsRecorrerDetalle_ALLAVEX(ByVal codigo As Double) As DataTable
        Return DsRecorrerDetalle(CLng(codigo)).Copy()
    End Function

    ''' <summary>The request as DsRecorrerSolicitud reads it (IMPORTE the amount financed), with MONTOSOLICITADO, GASTOADMINISTRATIVO and SEGURO.</summary>
    Public Function DsRecorrerSolicitud_ALLAVEX(ByVal codigo As Long) As DataTable
        Dim dt As DataTable = DsRecorrerSolicitud(codigo).Copy()
        Dim partes As DataTable = PartesSolicitud("SELECT ISNULL(IMPORTE, 0) - ISNULL(GASTOADMINISTRATIVO, 0) - ISNULL(SEGURO, 0) AS MONTOSOLICITADO, " & _
                                                  "ISNULL(GASTOADMINISTRATIVO, 0) AS GASTOADMINISTRATIVO, ISNULL(SEGURO, 0) AS SEGURO " & _
                                                  "FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD = @CODIGO", codigo)
        For Each columna As DataColumn In partes.Columns
            dt.Columns.Add(columna.ColumnName, GetType(Decimal))
            If dt.Rows.Count > 0 AndAlso partes.Rows.Count > 0 Then dt.Rows(0)(columna.ColumnName) = partes.Rows(0)(columna)
        Next
        Return dt
    End Function

    Private Function PartesSolicitud(ByVal consulta As String, ByVal codigo As Long) As DataTable
        Dim dt As New DataTable
        Dim cn As SqlConnection = New BD.ABD().Abrir()
        Try
            Using comando As New SqlCommand(consulta, cn)
                comando.Parameters.AddWithValue("@CODIGO", codigo)
                Using adaptador As New SqlDataAdapter(comando)
                    adaptador.Fill(dt)
                End Using
            End Using
        Finally
            cn.Close()
        End Try
        Return dt
    End Function

    ' A stored number as Insertar pastes it into its SQL ("." before decimals; "0" for none).
    Private Shared Function Numero(ByVal valor As Object) As String
        If valor Is Nothing OrElse IsDBNull(valor) Then Return "0"
        Return Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
