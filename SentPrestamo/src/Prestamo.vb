Imports Funcion
Imports SentAuditoria

Partial Public Class Prestamo
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As New SqlClient.SqlConnection
    Private cmd As New SqlClient.SqlCommand
    Private myTrans As SqlClient.SqlTransaction
    Private sql As String
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtDatosPrestamo As New DataTable("PRESTAMO")
    Private dtDetalle As New DataTable("DETALLE")
    Private dtDetallePre As New DataTable("DETALLE")
    Private dtDetallePago As New DataTable("DETALLE")
    Private dtDatosSolicitud As New DataTable("SOLICITUD")
    Private dtDatosPrestamoSocio As New DataTable("DATOSPRESTAMO")
    Private dtDatosDetPrestamoSocio As New DataTable("DETALLE")

    Private dr As SqlClient.SqlDataReader
    Private da As SqlClient.SqlDataAdapter

    Private i As Integer

    Public Function Insertar(ByVal numPrestamo As String,
                             ByVal fechaEntrega As String,
                             ByVal codsocio As Long,
                             ByVal codAsociacion As String,
                             ByVal codSolicitud As Long,
                             ByVal codMoneda As Long,
                             ByVal cotizacion1 As String,
                             ByVal cotizacion2 As String,
                             ByVal plazo As String,
                             ByVal capital As String,
                             ByVal saldoCapital As String,
                             ByVal porinteres As String,
                             ByVal totalInteres As String,
                             ByVal ordenCompraNro As String,
                             ByVal importeCuota As String,
                             ByVal primerVencimiento As String,
                             ByVal constante As String,
                             ByVal CodSucursal As Long,
                             ByVal Detalle As DataTable,
                             ByVal codUsuario As Long,
                             ByVal codEmpresa As Long,
                             ByVal NroPagare As String) As Long
        ser.Abrir(sqlc)
        ' Read committed, so the locked MAX reads below see the last committed codes.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@PNUMPRESTAMO", If(numPrestamo, ""))
            cmd.Parameters.AddWithValue("@PFECHAENTREGA", If(fechaEntrega, ""))
            cmd.Parameters.AddWithValue("@PCODASOCIACION", If(codAsociacion, ""))
            cmd.Parameters.AddWithValue("@PCOTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@PCOTIZACION2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@PPLAZO", If(plazo, ""))
            cmd.Parameters.AddWithValue("@PCAPITAL", If(capital, ""))
            cmd.Parameters.AddWithValue("@PTOTALINTERES", If(totalInteres, ""))
            cmd.Parameters.AddWithValue("@PPORINTERES", If(porinteres, ""))
            cmd.Parameters.AddWithValue("@PORDENCOMPRANRO", If(ordenCompraNro, ""))
            cmd.Parameters.AddWithValue("@PIMPORTECUOTA", If(importeCuota, ""))
            cmd.Parameters.AddWithValue("@PPRIMERVENCIMIENTO", If(primerVencimiento, ""))
            cmd.Parameters.AddWithValue("@PCONSTANTE", If(constante, ""))
            sql = "DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @CONDICION2 INTEGER, @NUMEROPRESTAMO INTEGER, @NUMPRESTAMO INTEGER, @EXISTE NUMERIC(18), @CODSOLICITUD NUMERIC(25) " &
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODPRESTAMO), 0) + 1 FROM ASOCIACIONPRESTAMOCAB WITH (UPDLOCK, HOLDLOCK)) " &
                  "SET @CONDICION = 10 " &
                  "SET @NUMPRESTAMO = @PNUMPRESTAMO" &
                  " SET @CODSOLICITUD = " & codSolicitud &
                  " SET @CONDICION2 = 10 " &
                   "WHILE @CONDICION2 = 10 " &
                  "BEGIN " &
                  "SELECT @EXISTE=ISNULL(MAX(CODPRESTAMO),0) FROM ASOCIACIONPRESTAMOCAB " &
                  "WHERE CODSOLICITUD = @CODSOLICITUD AND ELIMINADO = 0 AND CODEMPRESA = " & codEmpresa & " " &
                  "IF @EXISTE = 0 " &
                  "BEGIN " &
                  "SET @CONDICION2 = 20 " &
                  "END " &
                  "ELSE " &
                  "BEGIN " &
                  "SET @CODSOLICITUD = 0                SET @CONDICION2 = 20 " &
                  "END " &
                  "END " &
                  "WHILE @CONDICION = 10 " &
                  "BEGIN " &
                  "SELECT @EXISTE=ISNULL(MAX(CODPRESTAMO),0) FROM ASOCIACIONPRESTAMOCAB " &
                  "WHERE NUMPRESTAMO = @NUMPRESTAMO AND CODEMPRESA = " & codEmpresa & " " &
                  "IF @EXISTE = 0 " &
                  "BEGIN " &
                  "SET @NUMEROPRESTAMO = @NUMPRESTAMO " &
                  "SET @CONDICION=20 " &
                  "END " &
                  "ELSE " &
                  "BEGIN " &
                  "SET @NUMPRESTAMO=@NUMPRESTAMO + 1 " &
                  "END " &
                  "END " &
                  "INSERT INTO ASOCIACIONPRESTAMOCAB(CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODSOCIO, CODASOCIACION,CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, TIPOFORMULA, CAPITAL, INTERES, SALDOCAPITAL, SALDOINTERES, PORINTERES, PORMORATORIO, TOTALMORA, MORACOBRADA, DESCUENTO, ULTIMOPAGO, PORSEGURO, IMPORTESEGURO, SALDOSEGURO, CODSOLICITUD, ORDENCOMPRANRO, IMPORTECUOTA, PRIMERVENCIMIENTO, CONSTANTE, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO) " &
       "VALUES(@CODIGO, @NUMEROPRESTAMO, @PFECHAENTREGA" &
       ", " & codsocio &
       ",  @PCODASOCIACION" &
       ", " & codMoneda &
       ", @PCOTIZACION1" &
       ", @PCOTIZACION2" &
       ", @PPLAZO" &
       ",  " &
       "NULL, @PCAPITAL" &
       ", @PTOTALINTERES" &
       ", @PCAPITAL" &
       ", @PTOTALINTERES" &
       ", @PPORINTERES" &
       ", 0, 0, 0,0,  " &
       "NULL, 0, 0, 0, @CODSOLICITUD, @PORDENCOMPRANRO" &
       ", @PIMPORTECUOTA" &
       ", @PPRIMERVENCIMIENTO" &
       ", @PCONSTANTE, " & CodSucursal & ", " & codUsuario & ", " & codEmpresa &
       ", GETDATE(), 0) " &
       vbCrLf &
       "" &
       "SELECT @CODIGO AS CODIGO"
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                Insertar = dr.Item("CODIGO")
                dr.Close()
            End If

            sql = ""
            cmd.Parameters.AddWithValue("@PNROPAGARE", If(NroPagare, ""))
            cmd.Parameters.AddWithValue("@PSALDOCAPITAL", If(saldoCapital, ""))
            sql = "DECLARE @CODPAGARE AS NUMERIC(25) " &
                  "SET @CODPAGARE = (SELECT ISNULL(MAX(CODPAGARE), 0) + 1 FROM PAGARE WITH (UPDLOCK, HOLDLOCK)) " &
                  "INSERT INTO PAGARE(CODPRESTAMO, CODPAGARE, NUMPAGARE, DESPAGARE, FECHAEMISION, IMPORTE, SALDOPAGARE, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, CODMONEDA, COTIZACION1, COTIZACION2) " &
                  "VALUES(" & Insertar &
                  ", @CODPAGARE" &
                  ", @PNROPAGARE" &
                  ", @PNROPAGARE" &
                  ", @PFECHAENTREGA" &
                  ", @PSALDOCAPITAL" &
                  ", @PSALDOCAPITAL" &
                  ", " & CodSucursal &
                  ", " & codUsuario &
                  ", " & codEmpresa &
                  ", GETDATE(), " & codMoneda &
                  ", @PCOTIZACION1" &
                  ", @PCOTIZACION2" &
                  " )"

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            For i = 0 To Detalle.Rows.Count - 1
                Dim amortiz As String = Detalle.Rows(i).Item("AMORTIZACION")
                amortiz = amortiz.Replace(".", "")
                amortiz = amortiz.Replace(",", ".")
                Dim interes As String = Detalle.Rows(i).Item("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                Dim cuota As String = Detalle.Rows(i).Item("CUOTA")
                cuota = cuota.Replace(".", "")
                cuota = cuota.Replace(",", ".")

                cmd.Parameters.AddWithValue("@PVENCIMIENTO" & i, Detalle.Rows(i).Item("VENCIMIENTO"))
                cmd.Parameters.AddWithValue("@PAMORTIZACION" & i, amortiz)
                cmd.Parameters.AddWithValue("@PINTERES" & i, interes)
                cmd.Parameters.AddWithValue("@PCUOTA" & i, cuota)

                sql = sql & "INSERT INTO ASOCIACIONPRESTAMODET(CODPRESTAMO, NUMCUOTA, FECHAVCTO, " &
                    " AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, MORA, " &
                    " MORACOBRADA, DESCUENTOCUOTA, SEGURO, SALDOSEGURO, FECGRA, ELIMINADO) " &
                    " VALUES(" & Insertar & ", " & (i + 1) & ", @PVENCIMIENTO" & i & ", @PAMORTIZACION" & i & ", @PINTERES" & i &
                    ",@PAMORTIZACION" & i & ",@PINTERES" & i & ", @PCUOTA" & i & ", @PCUOTA" & i & ", 0, " &
                    " 0, 0, 0, 0, GETDATE(), 0)" & vbCrLf

            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarMovimiento("Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa),
                                         "Solicitud = " & funcion.Descripcion_Tabla("NUMSOLICITUD", "ASOCIACIONSOLICITUDPRESTAMO", "CODSOLICITUD", codSolicitud, codEmpresa),
                                         numPrestamo & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) _
                                           & " Socio = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ASOCIACIONSOCIOS", "CODSOCIO", codsocio, codEmpresa),
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa),
                                         cotizacion1, cotizacion2, fechaEntrega, "Primer Vencimiento = " & primerVencimiento, "",
                                         "Capital = " & capital & " Interés = " & totalInteres & "% Interés = " & porinteres & " Importe Cuota = " & importeCuota, Detalle.Rows.Count, 1, 0, 0,
                                         codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Insertar = Insertar
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarPrestamo")
            Catch
                If Not (myTrans.Connection Is Nothing) Then
                    Insertar = 0
                    Exit Function
                End If

            End Try
            Insertar = 0
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try


    End Function
    Public Function Eliminar(codigo As Long, numPrestamo As String, codAsociacion As String, fechaEntrega As String,
                             codsocio As Long, codSolicitud As Long, codMoneda As Long, cotizacion1 As String,
                             cotizacion2 As String, plazo As String, capital As String, saldoCapital As String,
                             porinteres As String, totalInteres As String,
                             importeCuota As String, primerVencimiento As String,
                             codSucursal As Long, codUsuario As Long, codEmpresa As Long) As Boolean

        Dim cod As Long
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "EliminarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DECLARE @CODPRESTAMO NUMERIC(25) " &
                "SET @CODPRESTAMO = (SELECT ISNULL(MAX(CODPRESTAMO),0) FROM ASOCIACIONCOBRODET " &
                 "WHERE CODPRESTAMO = " & codigo & " AND ELIMINADO = 0) SELECT @CODPRESTAMO AS CODPRESTAMO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read()
                cod = dr.Item("CODPRESTAMO")
            End While
            dr.Close()
            If cod <> 0 Then
                Eliminar = False
                Exit Function
            End If

            sql = ""
            sql = "DECLARE @CODPRESTAMO NUMERIC(25) " &
                "SET @CODPRESTAMO = (SELECT ISNULL(MAX(CODPRESTAMOASO),0) FROM PRESTAMOCAJAEGRESO " &
                 "WHERE CODPRESTAMOASO = " & codigo & " AND ELIMINADO = 0) SELECT @CODPRESTAMO AS CODPRESTAMO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read()
                cod = dr.Item("CODPRESTAMO")
            End While
            dr.Close()
            If cod <> 0 Then
                Eliminar = False
                Exit Function
            End If

            sql = ""
            sql = " UPDATE ASOCIACIONPRESTAMOCAB SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODPRESTAMO = " & codigo & " " & vbCrLf
            sql = sql & "UPDATE ASOCIACIONPRESTAMODET SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODPRESTAMO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa),
                                         "Solicitud = " & funcion.Descripcion_Tabla("NUMSOLICITUD", "ASOCIACIONSOLICITUDPRESTAMO", "CODSOLICITUD", codSolicitud, codEmpresa),
                                         numPrestamo & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) _
                                           & " Socio = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ASOCIACIONSOCIOS", "CODSOCIO", codsocio, codEmpresa),
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa),
                                         cotizacion1, cotizacion2, fechaEntrega, "Primer Vencimiento = " & primerVencimiento, "",
                                         "Capital = " & capital & " Interés = " & totalInteres & "% Interés = " & porinteres & " Importe Cuota = " & importeCuota, dtDetalle.Rows.Count, 0, 0, 1,
                                         codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Eliminar = True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarPrestamo")
            Catch
                If Not (myTrans.Connection Is Nothing) Then
                    Eliminar = False
                    Exit Function
                End If

            End Try
            MsgBox(ex.ToString)
            Eliminar = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODPRESTAMO FROM ASOCIACIONPRESTAMOCAB WHERE ELIMINADO = 0 AND CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT P.NUMPRESTAMO AS NUMPRESTAMO, " &
            " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " &
            " P.CODSOCIO AS CODSOCIO, S.NUMSOCIO AS NUMSOCIO, " &
            " RTRIM(S.APELLIDO) + ' ' + RTRIM(NOMBRE) AS DESSOCIO, " &
            " P.CODASOCIACION AS CODASOCIACION, " &
            " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " &
            " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " &
            " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " &
            " RTRIM(M.DESMONEDA) AS DESMONEDA, " &
            " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " &
            " P.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " &
            " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, " &
            " (P.CAPITAL + P.INTERES) AS TOTALPRESTAMO, " &
            " (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDO, " &
            " P.SALDOCAPITAL AS SALDOCAPITAL, P.SALDOINTERES AS SALDOINTERES, " &
            " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " &
            " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " &
            " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " &
            " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " &
            " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " &
            " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " &
            " P.CODSOLICITUD AS CODSOLICITUD,  " &
            " SO.NUMSOLICITUD AS NUMSOLICITUD, " &
            " CONVERT(VARCHAR(10),SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " &
            " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " &
            " P.IMPORTECUOTA AS IMPORTECUOTA, " &
            " CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO, " &
            " ISNULL(P.CONSTANTE,0) AS CONSTANTE " &
            " FROM ASOCIACIONPRESTAMOCAB P " &
            " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO SO ON P.CODSOLICITUD = SO.CODSOLICITUD" &
            " INNER JOIN ASOCIACION A ON A.CODASOCIACION = P.CODASOCIACION " &
            " INNER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO " &
            " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " &
            " WHERE P.CODPRESTAMO =  " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT DP.NUMCUOTA AS LIN, " &
            " CONVERT(VARCHAR(10),DP.FECHAVCTO,103) AS VENCIMIENTO, " &
            " DP.AMORTIZACION  AS AMORTIZACION, " &
            " DP.INTERES AS INTERES, " &
            " DP.CUOTA AS CUOTA " &
            " FROM ASOCIACIONPRESTAMODET DP " &
            " WHERE DP.CODPRESTAMO = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    Public Function DsRecorrerSolicitud(ByVal codigo As Long) As DataTable
        dtDatosSolicitud.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT ASP.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), ASP.FECHASOLICITUD, 103) AS FECHASOLICITUD, " &
        " A.CODASOCIACION AS CODASOCIACION, A.NUMASOCIACION AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " &
        " S.CODSOCIO, RTRIM(S.NUMSOCIO) AS NUMSOCIO, RTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)) AS SOCIO, " &
        " RTRIM(ASP.ORDENCOMPRANRO) AS ORDENNRO, ASP.IMPORTE AS IMPORTE, ASP.PLAZO AS PLAZO, " &
        " ASP.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " &
        " ASP.COTIZACION1 AS COTIZACION1, ASP.COTIZACION2 AS COTIZACION2 " &
        " FROM ASOCIACIONSOLICITUDPRESTAMO ASP " &
        " INNER JOIN ASOCIACION A ON ASP.CODASOCIACION = A.CODASOCIACION " &
        " INNER JOIN ASOCIACIONSOCIOS S ON ASP.CODSOCIO = S.CODSOCIO " &
        " INNER JOIN MONEDA M ON ASP.CODMONEDA = M.CODMONEDA " &
        " WHERE ASP.CODSOLICITUD = " & codigo & " AND ASP.ELIMINADO = 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosSolicitud)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosSolicitud
    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim cod As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(NUMPRESTAMO), 0) AS ULTIMO FROM ASOCIACIONPRESTAMOCAB WHERE CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                cod = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return cod
    End Function

    Public Function UltimoNumeroPagare(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As String
        Dim cod As Long
        ser.Abrir(sqlc)
        sql = ""
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
        sql = "SELECT ISNULL(D.ULTIMO,0) AS ULTIMO, ISNULL(RTRIM(D.IMPRESORA),'') AS IMPRESORA FROM DETPC D " &
                    "WHERE D.CODEMPRESA = " & Codigo_empresa & " AND D.CODSUCURSAL = " & Codigo_Sucursal & " " &
                    "AND D.IP = @IP AND D.CODCOMPROBANTE = " & Codigo_comprobante & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                cod = dr.Item("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            cmd.Parameters.Clear()
            dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return cod
    End Function
    Public Function AvanzarUltimoNumeroPagare(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long)
        Dim cod As Long
        ser.Abrir(sqlc)
        sql = ""
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
        sql = "UPDATE DETPC SET ULTIMO = ULTIMO + 1 WHERE CODEMPRESA = " & Codigo_empresa & " AND CODSUCURSAL = " & Codigo_Sucursal & " " &
            "AND IP = @IP AND CODCOMPROBANTE = " & Codigo_comprobante & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                cod = dr.Item("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            cmd.Parameters.Clear()
            dr.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function ModificarPAGARE(ByVal _codpagare As Long, ByVal _entregado As Integer, ByVal _anulado As Integer, ByVal _fechaentrega As String, ByVal _personaentrega As String, ByVal Codigo_Usuario As Long, ByVal Codigo_empresa As Long) As Boolean
        cmd.Parameters.Clear()
        If _fechaentrega = "" Then
            cmd.Parameters.AddWithValue("@FECHAENTREGA", DBNull.Value)
        Else
            cmd.Parameters.AddWithValue("@FECHAENTREGA", _fechaentrega)
        End If
        If _personaentrega = "" Then
            cmd.Parameters.AddWithValue("@PERSONAENTREGA", DBNull.Value)
            _personaentrega = "NULL"
        Else
            cmd.Parameters.AddWithValue("@PERSONAENTREGA", _personaentrega)
            _personaentrega = "'" & _personaentrega & "'"
        End If

        ser.Abrir(sqlc)
        sql = ""
        sql = " UPDATE PAGARE SET ENTREGADO = " & _entregado.ToString & ", ANULADO = " & _anulado.ToString & ",  FECHAENTREGA = @FECHAENTREGA, PERSONAENTREGA = @PERSONAENTREGA WHERE CODPAGARE = " & _codpagare.ToString
        Try
            Dim numero As String
            Dim ultimo As Long
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ultimo = dr.Item("ULTIMO")
            End While
            dr.Close()
            cmd.Parameters.Clear()
            numero = funcion.ExecuteScalar("select rtrim(numpagare) from pagare where codpagare = " & _codpagare.ToString)
            auditoria.InsertarTabla("PAGARE", _
                                    numero, _
                                    "anulado=" & _anulado.ToString & " ;entregado=" & _entregado.ToString & " ;persona=" & _personaentrega.Replace("'", ""), _
                                     0, 1, 0, Codigo_Usuario, Codigo_empresa, cmd)
            ModificarPAGARE = True
        Catch ex As Exception
            ModificarPAGARE = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function EliminarPAGARE(ByVal _codpagare As Long, ByVal Codigo_Usuario As Long, ByVal Codigo_empresa As Long) As Boolean
        Dim numero As String
        numero = funcion.ExecuteScalar("select rtrim(numpagare) from pagare where codpagare = " & _codpagare.ToString)
        ser.Abrir(sqlc)
        sql = ""
        sql = " DELETE FROM PAGARE  WHERE CODPAGARE = " & _codpagare.ToString
        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarTabla("PAGARE", _
                                    numero, _
                                    "", _
                                     0, 0, 1, Codigo_Usuario, Codigo_empresa, cmd)
            EliminarPAGARE = True
        Catch ex As Exception
            EliminarPAGARE = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function DsRecorrerCodigoPAGARE(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODPAGARE FROM PAGARE WHERE CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function
    Public Function DsRecorrerDescripcionPAGARE(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT CODPAGARE, " & _
            "RTRIM(NUMPAGARE) AS NUMPAGARE, " & _
            "CONVERT(VARCHAR(10), P.FECHAEMISION, 103) AS FECHAEMISION, " & _
            "CAST(IMPORTE AS NUMERIC) AS IMPORTE, " & _
            "P.CODPRESTAMO, " & _
            "RTRIM(S.NOMBRE) + ' ' + " & _
            " RTRIM(S.APELLIDO) AS NOMBRE, " & _
            "RTRIM(S.DIRECCION) AS DIRECCION, " & _
            "RTRIM(S.NUMCLIENTE) AS CEDULA, " & _
            "ISNULL(RTRIM(PERSONAENTREGA), '') AS PERSONAENTREGA, " & _
            "ISNULL(CONVERT(VARCHAR(10), P.FECHAENTREGA, 103), '') AS FECHAENTREGA, " & _
            "ISNULL(ANULADO, 0) AS ANULADO, " & _
            "ISNULL(ENTREGADO, 0) AS ENTREGADO " & _
            " FROM PAGARE P " & _
            " JOIN PRESTAMOCABECERA C ON C.CODPRESTAMO = P.CODPRESTAMO " & _
            " JOIN PRESTAMOCLIENTE S ON S.CODCLIENTE = C.CODCLIENTE" & _
            " WHERE P.CODPAGARE = " & codigo
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function


    Public Function DsDatosPrestamo(codigo As String, codAsociacion As Long, codEmpresa As Long) As DataTable
        dtDatosPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@ORDENCOMPRANRO", If(codigo, ""))
        sql = " SELECT P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " &
            " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " &
            " P.CODSOCIO AS CODSOCIO, S.NUMSOCIO AS NUMSOCIO, " &
            " RTRIM(S.APELLIDO) + ' ' + RTRIM(NOMBRE) AS DESSOCIO, " &
            " RTRIM(P.CODASOCIACION) AS CODASOCIACION, " &
            " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " &
            " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " &
            " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " &
            " RTRIM(M.DESMONEDA) AS DESMONEDA, " &
            " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " &
            " P.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " &
            " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, " &
            " (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDO, " &
            " P.SALDOCAPITAL AS SALDOCAPITAL, P.SALDOINTERES AS SALDOINTERES, " &
            " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " &
            " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " &
            " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " &
            " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " &
            " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " &
            " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " &
            " P.CODSOLICITUD AS CODSOLICITUD,  " &
            " SO.NUMSOLICITUD AS NUMSOLICITUD, " &
            " CONVERT(VARCHAR(10),SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " &
            " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " &
            " P.IMPORTECUOTA AS IMPORTECUOTA, " &
            " CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO " &
            " FROM ASOCIACIONPRESTAMOCAB P " &
            " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO SO ON P.CODSOLICITUD = SO.CODSOLICITUD" &
            " INNER JOIN ASOCIACION A ON A.CODASOCIACION = P.CODASOCIACION " &
            " INNER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO " &
            " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " &
            " WHERE P.ELIMINADO = 0 " &
            " AND  P.ORDENCOMPRANRO = @ORDENCOMPRANRO " &
            " AND P.CODASOCIACION = " & codAsociacion & " AND P.CODEMPRESA = " & codEmpresa & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosPrestamo)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosPrestamo
    End Function
    Public Function DsDatosPrestamoSocio(ByVal codigo As Long, fecha As String) As DataTable
        dtDatosPrestamoSocio.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        cmd.Parameters.Clear()
        If fecha = "" Then
            sql = " SELECT P.IMPORTECUOTA AS IMPORTECUOTA, " &
            " P.PORINTERES AS INTERESMENSUAL, " &
            " P.SALDOCAPITAL AS SALDOCAPITAL, " &
            " P.SALDOINTERES AS SALDOINTERES, " &
            " P.SALDOCAPITAL + P.SALDOINTERES AS SALDOTOTAL, " &
            " ISNULL(CONVERT(VARCHAR(10), P.FECHAENTREGA,103),'') AS FECHAENTREGA, " &
            " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS ULTIMOPAGO, " &
            " ISNULL(CONVERT(VARCHAR(10),(SELECT MAX(FECHAVCTO) FROM ASOCIACIONPRESTAMODET WHERE  SALDOCUOTA = 0 AND CODPRESTAMO = P.CODPRESTAMO),103),'') AS ULTIMOPAGOCUOTA, " &
            " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " &
            " RTRIM(M.DESMONEDA)AS DESMONEDA, " &
            " P.PLAZO AS PLAZO " &
            " FROM ASOCIACIONPRESTAMOCAB P " &
            " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " &
            " WHERE P.CODPRESTAMO = " & codigo & " "
        Else
            cmd.Parameters.AddWithValue("@FECHA", fecha)
            sql = " SELECT MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " &
            " MAX(P.PORINTERES) AS INTERESMENSUAL, " &
            " SUM(PD.SALDOAMORTI) AS SALDOCAPITAL, " &
            " SUM(PD.SALDOINTERES)  AS SALDOINTERES, " &
            " SUM(PD.SALDOAMORTI) + SUM(PD.SALDOINTERES) AS SALDOTOTAL, " &
            " ISNULL(CONVERT(VARCHAR(10), MAX(P.FECHAENTREGA),103),'') AS FECHAENTREGA, " &
            " CONVERT(VARCHAR(10),MAX(P.ULTIMOPAGO),103) AS ULTIMOPAGO, " &
            " ISNULL(CONVERT(VARCHAR(10),(SELECT MAX(FECHAVCTO) FROM ASOCIACIONPRESTAMODET WHERE  SALDOCUOTA = 0 AND CODPRESTAMO = PD.CODPRESTAMO),103),'') AS ULTIMOPAGOCUOTA, " &
            " MAX(P.CODMONEDA) AS CODMONEDA, RTRIM(MAX(M.NUMMONEDA)) AS NUMMONEDA, " &
            " RTRIM(MAX(M.DESMONEDA))AS DESMONEDA, " &
            " MAX(P.PLAZO) AS PLAZO " &
            " FROM ASOCIACIONPRESTAMODET PD " &
            " INNER JOIN ASOCIACIONPRESTAMOCAB P ON PD.CODPRESTAMO = P.CODPRESTAMO " &
            " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " &
            " WHERE FECHAVCTO > CAST(@FECHA AS DATETIME) " &
            " AND PD.CODPRESTAMO = " & codigo & " " &
            " GROUP BY PD.CODPRESTAMO "
        End If

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosPrestamoSocio)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosPrestamoSocio
    End Function
    Public Function DsDatosDetPrestamoSocio(ByVal codigo As Long, ByVal condiciones As String) As DataTable
        dtDatosDetPrestamoSocio.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT P.CODPRESTAMO AS CODPRESTAMO, " &
            " P.NUMPRESTAMO AS NUMPRESTAMO, " &
            " PD.NUMCUOTA AS NUMCUOTA, " &
            " PD.SALDOAMORTI AS AMORTIZACION, " &
            " PD.SALDOINTERES AS INTERES, " &
            " PD.SALDOCUOTA  AS CUOTA, " &
            " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS VENCIMIENTO, " &
            " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " &
            " RTRIM(SO.NUMSOCIO) AS NUMSOCIO, " &
            " RTRIM(SO.APELLIDO) + ', ' + RTRIM(SO.NOMBRE)AS SOCIO " &
            " FROM ASOCIACIONPRESTAMODET PD " &
            " INNER JOIN ASOCIACIONPRESTAMOCAB P " &
            " ON P.CODPRESTAMO = PD.CODPRESTAMO " &
            " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " &
            " AND PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0 AND PD.SALDOCUOTA > 0 " &
            " AND P.CODPRESTAMO = " & codigo & " " & condiciones

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosDetPrestamoSocio)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosDetPrestamoSocio
    End Function

    Public Function DsRecorrerDetallePres(ByVal codigo As Long) As DataTable
        dtDetallePre.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT DP.NUMCUOTA AS LIN, " &
            " CONVERT(VARCHAR(10),DP.FECHAVCTO,103) AS VENCIMIENTO, " &
            " DP.AMORTIZACION  AS AMORTIZACION, " &
            " DP.INTERES AS INTERES, " &
            " DP.CUOTA AS CUOTA, " &
            " DP.SALDOAMORTI AS SALDOAMORTIZACION, " &
            " DP.SALDOINTERES AS SALDOINTERES, " &
            " DP.SALDOCUOTA AS SALDOCUOTA " &
            " FROM ASOCIACIONPRESTAMODET DP " &
            " WHERE DP.CODPRESTAMO = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDetallePre)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetallePre
    End Function

    Public Function DsRecorrerDetallePago(ByVal codigo As Long) As DataTable
        dtDetallePago.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT  RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
            " CO.NUMCOMPROBANTE AS NUMCOBRO, " & _
            " CONVERT(VARCHAR(10), CO.FECCOMPROBANTE, 103) AS FECHACOBRO, " & _
            " CAST(CO.FECCOMPROBANTE AS DATETIME) AS FECHACOBROORDEN, " & _
            " RTRIM(DC.NUMCUOTA) AS NUMCUOTA,  " & _
            " DC.AMORTI AS AMORTIZACION, DC.INTERES AS INTERES, " & _
            " DC.CUOTA AS CUOTA, ISNULL(DC.DESCUENTO,0) AS DESCUENTO " & _
            " FROM ASOCIACIONCOBRODET DC " & _
            " INNER JOIN ASOCIACIONCOBROCAB CO ON DC.CODCOBRO = CO.CODCOBRO " & _
            " INNER JOIN TIPOCOMPROBANTE TC ON CO.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
            " WHERE DC.CODPRESTAMO = " & codigo & _
            " AND CO.ELIMINADO = 0 " & _
            " ORDER BY CONVERT(NUMERIC, NUMCUOTA)"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDetallePago)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetallePago
    End Function

    Public Function ActualizarVencimiento(codigo As Long, _
                                          socio As String, _
                                          ordenCompra As String, _
                                          dtDetalle As DataTable, _
                                          codUsuario As Long, _
                                          codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "ActualizarVencimiento")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            cmd.Parameters.Clear()
            For i = 0 To dtDetalle.Rows.Count - 1
                cmd.Parameters.AddWithValue("@VENCIMIENTO" & i, dtDetalle.Rows(i).Item("VENCIMIENTO"))
                cmd.Parameters.AddWithValue("@LIN" & i, dtDetalle.Rows(i).Item("LIN"))
                sql = sql & "UPDATE ASOCIACIONPRESTAMODET SET FECHAVCTO = @VENCIMIENTO" & i & " " & _
                    " WHERE CODPRESTAMO = " & codigo & " " & _
                    " AND NUMCUOTA = @LIN" & i & " "
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Cambio de Vencimiento",
                                    "Socio = " & socio,
                                    "Orden Compra = " & ordenCompra,
                                    1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            ActualizarVencimiento = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ActualizarVencimiento")
            Catch
                If Not (myTrans.Connection Is Nothing) Then
                    ActualizarVencimiento = False
                    Exit Function
                End If

            End Try
            MsgBox(ex.ToString)
            ActualizarVencimiento = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
End Class
