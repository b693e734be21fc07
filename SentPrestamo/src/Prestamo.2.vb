Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Class Prestamo
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Private myTrans As SqlTransaction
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
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private i As Integer

    Public Function Insertar(ByVal numPrestamo As String, ByVal fechaEntrega As String, ByVal codsocio As Long, _
    ByVal codAsociacion As String, ByVal codSolicitud As Long, _
    ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
    ByVal plazo As String, ByVal capital As String, ByVal saldoCapital As String, _
    ByVal porinteres As String, ByVal totalInteres As String, ByVal ordenCompraNro As String, _
    ByVal importeCuota As String, ByVal primerVencimiento As String, _
    ByVal constante As String, ByVal CodSucursal As Long, ByVal Detalle As DataTable, _
    ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal NroPagare As String) As Long

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim codPrestamo As String
        Dim amortizacion, intereses, cuotas As String
        Dim ultcodigo As Long
        Try
            sql = ""
            sql = "DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @CONDICION2 INTEGER, @NUMEROPRESTAMO INTEGER, " _
            & "@NUMPRESTAMO INTEGER, @EXISTE NUMERIC(18), @CODSOLICITUD NUMERIC(25) " _
            & "SET @CODIGO = (SELECT ISNULL(MAX(CODPRESTAMO), 0) + 1 FROM ASOCIACIONPRESTAMOCAB WITH (UPDLOCK, HOLDLOCK)) " _
            & "SET @CONDICION = 10 SET @NUMPRESTAMO = @PNUMPRESTAMO SET @CODSOLICITUD = " & codSolicitud & " SET @CONDICION2 = 10 " _
            & "WHILE @CONDICION2 = 10 " _
            & "	BEGIN " _
            & "		SELECT @EXISTE=ISNULL(MAX(CODPRESTAMO),0) FROM ASOCIACIONPRESTAMOCAB " _
            & "       WHERE CODSOLICITUD = @CODSOLICITUD AND ELIMINADO = 0 AND CODEMPRESA = " & codEmpresa & " " _
            & "		IF @EXISTE = 0 " _
            & "			BEGIN " _
            & "				SET @CONDICION2 = 20 " _
            & "			END " _
            & "		ELSE " _
            & "			BEGIN " _
            & "				SET @CODSOLICITUD = 0                SET @CONDICION2 = 20 " _
            & "			END " _
            & "		END " _
            & "WHILE @CONDICION = 10 " _
            & "	BEGIN " _
            & "		SELECT @EXISTE=ISNULL(MAX(CODPRESTAMO),0) FROM ASOCIACIONPRESTAMOCAB " _
            & "       WHERE NUMPRESTAMO = @NUMPRESTAMO AND CODEMPRESA = " & codEmpresa & " " _
            & "		IF @EXISTE = 0 " _
            & "			BEGIN " _
            & "				SET @NUMEROPRESTAMO = @NUMPRESTAMO " _
            & "				SET @CONDICION=20 " _
            & "			END " _
            & "		ELSE " _
            & "			BEGIN " _
            & "				SET @NUMPRESTAMO=@NUMPRESTAMO + 1 " _
            & "			END " _
            & "		END " _
            & "INSERT INTO ASOCIACIONPRESTAMOCAB(CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, " _
            & "CODSOCIO, CODASOCIACION,CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, TIPOFORMULA, CAPITAL, " _
            & "INTERES, SALDOCAPITAL, SALDOINTERES, PORINTERES, PORMORATORIO, TOTALMORA, MORACOBRADA, " _
            & "DESCUENTO, ULTIMOPAGO, PORSEGURO, IMPORTESEGURO, SALDOSEGURO, CODSOLICITUD, ORDENCOMPRANRO, " _
            & "IMPORTECUOTA, PRIMERVENCIMIENTO, CONSTANTE, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO) " _
            & "VALUES(@CODIGO, @NUMEROPRESTAMO, @FECHAENTREGA, " & codsocio & ", " _
            & " @CODASOCIACION, " & codMoneda & ", @COTIZACION1, @COTIZACION2, " _
            & "@PLAZO,  NULL, @CAPITAL, @TOTALINTERES, @CAPITAL, @TOTALINTERES, @PORINTERES, 0, 0, 0,0,  NULL, 0, 0, 0, @CODSOLICITUD" _
            & ", @ORDENCOMPRANRO, @IMPORTECUOTA, @PRIMERVENCIMIENTO, @CONSTANTE, " & CodSucursal & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0) " & vbCrLf _
            & "SELECT @CODIGO AS CODIGO"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@PNUMPRESTAMO", If(numPrestamo, ""))
            cmd.Parameters.AddWithValue("@FECHAENTREGA", If(fechaEntrega, ""))
            cmd.Parameters.AddWithValue("@CODASOCIACION", If(codAsociacion, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@PLAZO", If(plazo, ""))
            cmd.Parameters.AddWithValue("@CAPITAL", If(capital, ""))
            cmd.Parameters.AddWithValue("@TOTALINTERES", If(totalInteres, ""))
            cmd.Parameters.AddWithValue("@PORINTERES", If(porinteres, ""))
            cmd.Parameters.AddWithValue("@IMPORTECUOTA", If(importeCuota, ""))
            cmd.Parameters.AddWithValue("@PRIMERVENCIMIENTO", If(primerVencimiento, ""))
            cmd.Parameters.AddWithValue("@CONSTANTE", If(constante, ""))
            cmd.Parameters.AddWithValue("@ORDENCOMPRANRO", If(ordenCompraNro, ""))
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codPrestamo = dr("CODIGO")
                dr.Close()
            End If

            sql = ""
            sql = "DECLARE @CODPAGARE AS NUMERIC(25) " _
            & "SET @CODPAGARE = (SELECT ISNULL(MAX(CODPAGARE), 0) + 1 FROM PAGARE WITH (UPDLOCK, HOLDLOCK)) " _
            & "INSERT INTO PAGARE(CODPRESTAMO, CODPAGARE, NUMPAGARE, DESPAGARE, FECHAEMISION, IMPORTE, SALDOPAGARE, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, CODMONEDA, COTIZACION1, COTIZACION2) " _
            & "VALUES(" & codPrestamo & ", @CODPAGARE, @NROPAGARE, @NROPAGARE, @FECHAENTREGA, " _
            & "@SALDOCAPITAL, @SALDOCAPITAL, " & CodSucursal & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), " _
            & "" & codMoneda & ", @COTIZACION1, @COTIZACION2 )"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NROPAGARE", If(NroPagare, ""))
            cmd.Parameters.AddWithValue("@FECHAENTREGA", If(fechaEntrega, ""))
            cmd.Parameters.AddWithValue("@SALDOCAPITAL", If(saldoCapital, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            sql = ""
            For i = 0 To Detalle.Rows.Count - 1
                amortizacion = Detalle.Rows(i)("AMORTIZACION")
                amortizacion = amortizacion.Replace(".", "")
                amortizacion = amortizacion.Replace(",", ".")
                intereses = Detalle.Rows(i)("INTERES")
                intereses = intereses.Replace(".", "")
                intereses = intereses.Replace(",", ".")
                cuotas = Detalle.Rows(i)("CUOTA")
                cuotas = cuotas.Replace(".", "")
                cuotas = cuotas.Replace(",", ".")
                sql = sql & "INSERT INTO ASOCIACIONPRESTAMODET(CODPRESTAMO, NUMCUOTA, FECHAVCTO, " _
                & " AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, MORA, " _
                & " MORACOBRADA, DESCUENTOCUOTA, SEGURO, SALDOSEGURO, FECGRA, ELIMINADO) " _
                & " VALUES(" & codPrestamo & ", " & i + 1 & ", @VENC" & i & ", @AMORT" & i & ", @INT" & i & ",@AMORT" & i & ",@INT" & i & ", @CUOTA" & i & ", @CUOTA" & i & ", 0, " _
                & " 0, 0, 0, 0, GETDATE(), 0)" & vbCrLf
                cmd.Parameters.AddWithValue("@VENC" & i, Convert.ToString(Detalle.Rows(i)("VENCIMIENTO")))
                cmd.Parameters.AddWithValue("@AMORT" & i, amortizacion)
                cmd.Parameters.AddWithValue("@INT" & i, intereses)
                cmd.Parameters.AddWithValue("@CUOTA" & i, cuotas)
            Next

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            'auditoria
            auditoria.InsertarMovimiento("Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), "Solicitud = " & funcion.Descripcion_Tabla("NUMSOLICITUD", "ASOCIACIONSOLICITUDPRESTAMO", "CODSOLICITUD", codSolicitud, codEmpresa), numPrestamo & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) & " Socio = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ASOCIACIONSOCIOS", "CODSOCIO", codsocio, codEmpresa), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), cotizacion1, cotizacion2, fechaEntrega, "Primer Vencimiento = " & primerVencimiento, "", "Capital = " & capital & " Interés = " & totalInteres & "% Interés = " & porinteres & " Importe Cuota = " & importeCuota, Detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Insertar = codPrestamo
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarPrestamo")
            Catch
                If Not (myTrans.Connection Is Nothing) Then
                    Insertar = 0
                End If
            End Try
            Insertar = 0
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numPrestamo As String, ByVal codAsociacion As String, _
    ByVal fechaEntrega As String, ByVal codsocio As Long, ByVal codSolicitud As Long, _
    ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
    ByVal plazo As String, ByVal capital As String, ByVal saldoCapital As String, _
    ByVal porinteres As String, ByVal totalInteres As String, _
    ByVal importeCuota As String, ByVal primerVencimiento As String, ByVal codSucursal As Long, _
    ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim ultcodigo As Long
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DECLARE @CODPRESTAMO NUMERIC(25) " _
            & "SET @CODPRESTAMO = (SELECT ISNULL(MAX(CODPRESTAMO),0) FROM ASOCIACIONCOBRODET WHERE " _
            & "CODPRESTAMO = " & codigo & " AND ELIMINADO = 0) " _
            & "SELECT @CODPRESTAMO AS CODPRESTAMO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ultcodigo = dr("CODPRESTAMO")
            End While
            dr.Close()
            If Not (ultcodigo = 0) Then
                Return False
            End If
            sql = ""
            sql = "DECLARE @CODPRESTAMO NUMERIC(25) " _
            & "SET @CODPRESTAMO = (SELECT ISNULL(MAX(CODPRESTAMOASO),0) FROM PRESTAMOCAJAEGRESO WHERE " _
            & "CODPRESTAMOASO = " & codigo & " AND ELIMINADO = 0) " _
            & "SELECT @CODPRESTAMO AS CODPRESTAMO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ultcodigo = dr("CODPRESTAMO")
            End While
            dr.Close()
            If Not (ultcodigo = 0) Then
                Return False
            End If
            sql = ""
            sql = " UPDATE ASOCIACIONPRESTAMOCAB SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODPRESTAMO = " & codigo & " " _
            & vbCrLf & "UPDATE ASOCIACIONPRESTAMODET SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODPRESTAMO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'auditoria
            auditoria.InsertarMovimiento("Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), "Solicitud = " & funcion.Descripcion_Tabla("NUMSOLICITUD", "ASOCIACIONSOLICITUDPRESTAMO", "CODSOLICITUD", codSolicitud, codEmpresa), numPrestamo & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) & " Socio = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ASOCIACIONSOCIOS", "CODSOCIO", codsocio, codEmpresa), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), cotizacion1, cotizacion2, fechaEntrega, "Primer Vencimiento = " & primerVencimiento, "", "Capital = " & capital & " Interés = " & totalInteres & "% Interés = " & porinteres & " Importe Cuota = " & importeCuota, dtDetalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Eliminar = True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarPrestamo")
            Catch
                If Not (myTrans.Connection Is Nothing) Then
                    Eliminar = False
                End If
            End Try
            MsgBox(ex.ToString())
            Eliminar = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODPRESTAMO FROM ASOCIACIONPRESTAMOCAB WHERE " _
        & "ELIMINADO = 0 AND CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT P.NUMPRESTAMO AS NUMPRESTAMO, " _
        & " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " _
        & " P.CODSOCIO AS CODSOCIO, S.NUMSOCIO AS NUMSOCIO, " _
        & " RTRIM(S.APELLIDO) + ' ' + RTRIM(NOMBRE) AS DESSOCIO, " _
        & " P.CODASOCIACION AS CODASOCIACION, " _
        & " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " _
        & " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " _
        & " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " _
        & " RTRIM(M.DESMONEDA) AS DESMONEDA, " _
        & " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " _
        & " P.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " _
        & " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, " _
        & " (P.CAPITAL + P.INTERES) AS TOTALPRESTAMO, " _
        & " (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDO, " _
        & " P.SALDOCAPITAL AS SALDOCAPITAL, P.SALDOINTERES AS SALDOINTERES, " _
        & " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " _
        & " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " _
        & " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " _
        & " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " _
        & " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " _
        & " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " _
        & " P.CODSOLICITUD AS CODSOLICITUD,   SO.NUMSOLICITUD AS NUMSOLICITUD, " _
        & " CONVERT(VARCHAR(10),SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " _
        & " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " _
        & " P.IMPORTECUOTA AS IMPORTECUOTA, " _
        & " CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO, " _
        & " ISNULL(P.CONSTANTE,0) AS CONSTANTE " _
        & " FROM ASOCIACIONPRESTAMOCAB P " _
        & " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO SO ON P.CODSOLICITUD = SO.CODSOLICITUD " _
        & " INNER JOIN ASOCIACION A ON A.CODASOCIACION = P.CODASOCIACION " _
        & " INNER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO " _
        & " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " _
        & " WHERE P.CODPRESTAMO =  " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT DP.NUMCUOTA AS LIN, " _
        & " CONVERT(VARCHAR(10),DP.FECHAVCTO,103) AS VENCIMIENTO, " _
        & " DP.AMORTIZACION  AS AMORTIZACION, " _
        & " DP.INTERES AS INTERES, " _
        & " DP.CUOTA AS CUOTA " _
        & " FROM ASOCIACIONPRESTAMODET DP " _
        & " WHERE DP.CODPRESTAMO = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    Public Function DsRecorrerSolicitud(ByVal codigo As Long) As DataTable
        dtDatosSolicitud.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT ASP.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), ASP.FECHASOLICITUD, 103) AS FECHASOLICITUD, " _
        & " A.CODASOCIACION AS CODASOCIACION, A.NUMASOCIACION AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " _
        & " S.CODSOCIO, RTRIM(S.NUMSOCIO) AS NUMSOCIO, RTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)) AS SOCIO, " _
        & " RTRIM(ASP.ORDENCOMPRANRO) AS ORDENNRO, ASP.IMPORTE AS IMPORTE, ASP.PLAZO AS PLAZO, " _
        & " ASP.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " _
        & " ASP.COTIZACION1 AS COTIZACION1, ASP.COTIZACION2 AS COTIZACION2 " _
        & " FROM ASOCIACIONSOLICITUDPRESTAMO ASP " _
        & " INNER JOIN ASOCIACION A ON ASP.CODASOCIACION = A.CODASOCIACION " _
        & " INNER JOIN ASOCIACIONSOCIOS S ON ASP.CODSOCIO = S.CODSOCIO " _
        & " INNER JOIN MONEDA M ON ASP.CODMONEDA = M.CODMONEDA " _
        & " WHERE ASP.CODSOLICITUD = " & codigo & " AND ASP.ELIMINADO = 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosSolicitud)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosSolicitud
    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(NUMPRESTAMO), 0) AS ULTIMO FROM ASOCIACIONPRESTAMOCAB WHERE CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return (ultimo)
    End Function

    Public Function UltimoNumeroPagare(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As String
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(D.ULTIMO,0) AS ULTIMO, " _
        & "ISNULL(RTRIM(D.IMPRESORA),'') AS IMPRESORA " _
        & "FROM DETPC D WHERE D.CODEMPRESA = " & Codigo_empresa _
        & " AND D.CODSUCURSAL = " & Codigo_Sucursal _
        & " AND D.IP = @IP" _
        & " AND D.CODCOMPROBANTE = " & Codigo_comprobante & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader
            While dr.Read
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return (ultimo)
    End Function

    Public Function AvanzarUltimoNumeroPagare(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long)
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = "UPDATE DETPC SET ULTIMO = ULTIMO + 1 " _
        & "WHERE CODEMPRESA = " & Codigo_empresa _
        & " AND CODSUCURSAL = " & Codigo_Sucursal _
        & " AND IP = @IP" _
        & " AND CODCOMPROBANTE = " & Codigo_comprobante & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Codigo_Ip, ""))
            dr = cmd.ExecuteReader
            While dr.Read
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            dr.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function ModificarPAGARE(ByVal _codpagare As Long, ByVal _entregado As Integer, ByVal _anulado As Integer, ByVal _fechaentrega As String, ByVal _personaentrega As String, ByVal Codigo_Usuario As Long, ByVal Codigo_empresa As Long) As Boolean
        Dim ultimo As Long
        Dim numero As String
        Dim fechaEntregaValor As String = _fechaentrega
        Dim personaEntregaValor As String = _personaentrega
        If _fechaentrega = "" Then _fechaentrega = "NULL" Else _fechaentrega = "@FECHAENTREGA"
        If _personaentrega = "" Then _personaentrega = "NULL" Else _personaentrega = "@PERSONAENTREGA"
        ser.Abrir(sqlc)
        sql = ""
        sql = " UPDATE PAGARE SET ENTREGADO = " & _entregado.ToString() _
        & ", ANULADO = " & _anulado.ToString() _
        & ",  FECHAENTREGA = " & _fechaentrega _
        & ", PERSONAENTREGA = " & _personaentrega _
        & " WHERE CODPAGARE = " & _codpagare.ToString()
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            If fechaEntregaValor <> "" Then cmd.Parameters.AddWithValue("@FECHAENTREGA", fechaEntregaValor)
            If personaEntregaValor <> "" Then cmd.Parameters.AddWithValue("@PERSONAENTREGA", personaEntregaValor)
            dr = cmd.ExecuteReader
            While dr.Read
                ultimo = dr("ULTIMO")
            End While

            dr.Close()
            cmd.Parameters.Clear()
            numero = funcion.ExecuteScalar("select rtrim(numpagare) from pagare where codpagare = " & _codpagare.ToString())
            auditoria.InsertarTabla("PAGARE", numero, "anulado=" & _anulado.ToString() & " ;entregado=" & _entregado.ToString() & " ;persona=" & If(personaEntregaValor = "", "NULL", personaEntregaValor.Replace("'", "")), 0, 1, 0, Codigo_Usuario, Codigo_empresa, cmd)
            Return True
        Catch ex As Exception
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function EliminarPAGARE(ByVal _codpagare As Long, ByVal Codigo_Usuario As Long, ByVal Codigo_empresa As Long) As Boolean
        Dim numero As String

        numero = funcion.ExecuteScalar("select rtrim(numpagare) from pagare where codpagare = " & _codpagare.ToString())
        ser.Abrir(sqlc)
        sql = ""
        sql = " DELETE FROM PAGARE  WHERE CODPAGARE = " & _codpagare.ToString()
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("PAGARE", numero, "", 0, 0, 1, Codigo_Usuario, Codigo_empresa, cmd)
            Return True
        Catch ex As Exception
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigoPAGARE(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODPAGARE FROM PAGARE WHERE " _
        & "CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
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
        sql = " SELECT CODPAGARE, RTRIM(NUMPAGARE) AS NUMPAGARE, CONVERT(VARCHAR(10), P.FECHAEMISION, 103) AS " _
        & "FECHAEMISION, CAST(IMPORTE AS NUMERIC) AS IMPORTE, P.CODPRESTAMO, " _
        & "RTRIM(S.NOMBRE) + ' ' +  RTRIM(S.APELLIDO) AS NOMBRE, RTRIM(S.DIRECCION) AS DIRECCION, " _
        & "RTRIM(S.NUMCLIENTE) AS CEDULA, ISNULL(RTRIM(PERSONAENTREGA), '') AS PERSONAENTREGA, ISNULL(CONVERT(VARCHAR(10), P.FECHAENTREGA, 103), '') AS FECHAENTREGA, ISNULL(ANULADO, 0) AS ANULADO, ISNULL(ENTREGADO, 0) AS ENTREGADO  " _
        & "FROM PAGARE P " _
        & " JOIN PRESTAMOCABECERA C ON C.CODPRESTAMO = P.CODPRESTAMO " _
        & " JOIN PRESTAMOCLIENTE S ON S.CODCLIENTE = C.CODCLIENTE " _
        & " WHERE P.CODPAGARE = " & codigo
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function DsDatosPrestamo(ByVal codigo As String, ByVal codAsociacion As Long, ByVal codEmpresa As Long) As DataTable
        dtDatosPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " _
        & " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " _
        & " P.CODSOCIO AS CODSOCIO, S.NUMSOCIO AS NUMSOCIO, " _
        & " RTRIM(S.APELLIDO) + ' ' + RTRIM(NOMBRE) AS DESSOCIO, " _
        & " RTRIM(P.CODASOCIACION) AS CODASOCIACION, " _
        & " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " _
        & " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " _
        & " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " _
        & " RTRIM(M.DESMONEDA) AS DESMONEDA, " _
        & " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " _
        & " P.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " _
        & " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, " _
        & " (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDO, " _
        & " P.SALDOCAPITAL AS SALDOCAPITAL, P.SALDOINTERES AS SALDOINTERES, " _
        & " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " _
        & " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " _
        & " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " _
        & " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " _
        & " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " _
        & " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " _
        & " P.CODSOLICITUD AS CODSOLICITUD,   SO.NUMSOLICITUD AS NUMSOLICITUD, " _
        & " CONVERT(VARCHAR(10),SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " _
        & " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " _
        & " P.IMPORTECUOTA AS IMPORTECUOTA, " _
        & " CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO " _
        & " FROM ASOCIACIONPRESTAMOCAB P " _
        & " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO SO ON P.CODSOLICITUD = SO.CODSOLICITUD " _
        & " INNER JOIN ASOCIACION A ON A.CODASOCIACION = P.CODASOCIACION " _
        & " INNER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO " _
        & " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " _
        & " WHERE P.ELIMINADO = 0 " _
        & " AND  P.ORDENCOMPRANRO = @ORDENCOMPRANRO " _
        & " AND P.CODASOCIACION = " & codAsociacion & " AND P.CODEMPRESA = " & codEmpresa & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@ORDENCOMPRANRO", If(codigo, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosPrestamo)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosPrestamo
    End Function

    Public Function DsDatosPrestamoSocio(ByVal codigo As Long, ByVal fecha As String) As DataTable
        dtDatosPrestamoSocio.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        cmd.Parameters.Clear()
        If fecha = "" Then
            sql = " SELECT P.IMPORTECUOTA AS IMPORTECUOTA, " _
             & " P.PORINTERES AS INTERESMENSUAL, " _
             & " P.SALDOCAPITAL AS SALDOCAPITAL, " _
             & " P.SALDOINTERES AS SALDOINTERES, " _
             & " P.SALDOCAPITAL + P.SALDOINTERES AS SALDOTOTAL, " _
             & " ISNULL(CONVERT(VARCHAR(10), P.FECHAENTREGA,103),'') AS FECHAENTREGA, " _
             & " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS ULTIMOPAGO, " _
             & " ISNULL(CONVERT(VARCHAR(10),(SELECT MAX(FECHAVCTO) FROM ASOCIACIONPRESTAMODET WHERE " _
             & " SALDOCUOTA = 0 AND CODPRESTAMO = P.CODPRESTAMO),103),'') AS ULTIMOPAGOCUOTA, " _
             & " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " _
             & " RTRIM(M.DESMONEDA)AS DESMONEDA, " _
             & " P.PLAZO AS PLAZO " _
             & " FROM ASOCIACIONPRESTAMOCAB P " _
             & " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " _
             & " WHERE P.CODPRESTAMO = " & codigo & " "
        Else
            sql = " SELECT MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " _
             & " MAX(P.PORINTERES) AS INTERESMENSUAL, " _
             & " SUM(PD.SALDOAMORTI) AS SALDOCAPITAL, " _
             & " SUM(PD.SALDOINTERES)  AS SALDOINTERES, " _
             & " SUM(PD.SALDOAMORTI) + SUM(PD.SALDOINTERES) AS SALDOTOTAL, " _
             & " ISNULL(CONVERT(VARCHAR(10), MAX(P.FECHAENTREGA),103),'') AS FECHAENTREGA, " _
             & " CONVERT(VARCHAR(10),MAX(P.ULTIMOPAGO),103) AS ULTIMOPAGO, " _
             & " ISNULL(CONVERT(VARCHAR(10),(SELECT MAX(FECHAVCTO) FROM ASOCIACIONPRESTAMODET WHERE " _
             & " SALDOCUOTA = 0 AND CODPRESTAMO = PD.CODPRESTAMO),103),'') AS ULTIMOPAGOCUOTA, " _
             & " MAX(P.CODMONEDA) AS CODMONEDA, RTRIM(MAX(M.NUMMONEDA)) AS NUMMONEDA, " _
             & " RTRIM(MAX(M.DESMONEDA))AS DESMONEDA, " _
             & " MAX(P.PLAZO) AS PLAZO " _
             & " FROM ASOCIACIONPRESTAMODET PD " _
             & " INNER JOIN ASOCIACIONPRESTAMOCAB P ON PD.CODPRESTAMO = P.CODPRESTAMO " _
             & " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " _
             & " WHERE FECHAVCTO > CAST(@FECHA AS DATETIME) " _
             & " AND PD.CODPRESTAMO = " & codigo _
             & "  GROUP BY PD.CODPRESTAMO "
            cmd.Parameters.AddWithValue("@FECHA", fecha)
        End If
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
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
        sql = " SELECT P.CODPRESTAMO AS CODPRESTAMO, " _
        & " P.NUMPRESTAMO AS NUMPRESTAMO, " _
        & " PD.NUMCUOTA AS NUMCUOTA, " _
        & " PD.SALDOAMORTI AS AMORTIZACION, " _
        & " PD.SALDOINTERES AS INTERES, " _
        & " PD.SALDOCUOTA  AS CUOTA, " _
        & " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS VENCIMIENTO, " _
        & " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " _
        & " RTRIM(SO.NUMSOCIO) AS NUMSOCIO, " _
        & " RTRIM(SO.APELLIDO) + ', ' + RTRIM(SO.NOMBRE)AS SOCIO " _
        & " FROM ASOCIACIONPRESTAMODET PD " _
        & " INNER JOIN ASOCIACIONPRESTAMOCAB P " _
        & " ON P.CODPRESTAMO = PD.CODPRESTAMO " _
        & " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " _
        & " AND PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0 AND PD.SALDOCUOTA > 0 " _
        & " AND P.CODPRESTAMO = " & codigo & " " & condiciones
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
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
        sql = " SELECT DP.NUMCUOTA AS LIN, " _
        & " CONVERT(VARCHAR(10),DP.FECHAVCTO,103) AS VENCIMIENTO, " _
        & " DP.AMORTIZACION  AS AMORTIZACION, " _
        & " DP.INTERES AS INTERES, " _
        & " DP.CUOTA AS CUOTA, " _
        & " DP.SALDOAMORTI AS SALDOAMORTIZACION, " _
        & " DP.SALDOINTERES AS SALDOINTERES, " _
        & " DP.SALDOCUOTA AS SALDOCUOTA " _
        & " FROM ASOCIACIONPRESTAMODET DP " _
        & " WHERE DP.CODPRESTAMO = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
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
        sql = " SELECT  RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " _
        & " CO.NUMCOMPROBANTE AS NUMCOBRO, " _
        & " CONVERT(VARCHAR(10), CO.FECCOMPROBANTE, 103) AS FECHACOBRO, " _
        & " CAST(CO.FECCOMPROBANTE AS DATETIME) AS FECHACOBROORDEN, " _
        & " RTRIM(DC.NUMCUOTA) AS NUMCUOTA,  " _
        & " DC.AMORTI AS AMORTIZACION, DC.INTERES AS INTERES, " _
        & " DC.CUOTA AS CUOTA, ISNULL(DC.DESCUENTO,0) AS DESCUENTO " _
        & " FROM ASOCIACIONCOBRODET DC " _
        & " INNER JOIN ASOCIACIONCOBROCAB CO ON DC.CODCOBRO = CO.CODCOBRO " _
        & " INNER JOIN TIPOCOMPROBANTE TC ON CO.CODCOMPROBANTE = TC.CODCOMPROBANTE " _
        & " WHERE DC.CODPRESTAMO = " & codigo _
        & "  AND CO.ELIMINADO = 0 " _
        & " ORDER BY CONVERT(NUMERIC, NUMCUOTA)"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetallePago)
        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetallePago
    End Function

    Public Function ActualizarVencimiento(ByVal codigo As Long, ByVal socio As String, ByVal ordenCompra As String, _
    ByVal dtDetalle As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ActualizarVencimiento")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            cmd.Parameters.Clear()
            For i = 0 To dtDetalle.Rows.Count - 1
                sql = sql & "UPDATE ASOCIACIONPRESTAMODET SET FECHAVCTO = @VENC" & i & " " _
                & " WHERE CODPRESTAMO = " & codigo & " " _
                & " AND NUMCUOTA = @LIN" & i & " "
                cmd.Parameters.AddWithValue("@VENC" & i, Convert.ToString(dtDetalle.Rows(i)("VENCIMIENTO")))
                cmd.Parameters.AddWithValue("@LIN" & i, Convert.ToString(dtDetalle.Rows(i)("LIN")))
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Cambio de Vencimiento", "Socio = " & socio, "Orden Compra = " & ordenCompra, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            ActualizarVencimiento = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ActualizarVencimiento")
            Catch
                If Not (myTrans.Connection Is Nothing) Then
                    ActualizarVencimiento = False
                End If
            End Try
            MsgBox(ex.ToString())
            ActualizarVencimiento = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
End Class
