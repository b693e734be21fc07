Imports System.Data.SqlClient

Partial Public Class PrestamoCliente

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria

#Region "Declaraciones Globales"
    Dim ser As BD.ABD

    Dim sqlc As SqlConnection
    Dim sqlc2 As SqlConnection
    Dim cmd As SqlCommand
    Dim cmd2 As SqlCommand
    Dim myTrans As SqlTransaction

    Dim sql As String
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim dtDatosPrestamo As DataTable
    Dim dtDetalle As DataTable
    Dim dtSolicitud As DataTable
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim i As Integer
    Dim X As Integer
    Dim dtPrestamo As New DataTable

#End Region

    Public Sub New()
        ser = New BD.ABD
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtDetalle = New DataTable("DETALLE")
        dtSolicitud = New DataTable("SOLICITUD")
        dtDatosPrestamo = New DataTable("PRESTAMO")
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    Public Function Insertar(ByVal fechaEntrega As String, ByVal porSeguro As String, ByVal codCliente As Long, ByVal codSolicitud As Long, ByVal codMoneda As Long, _
    ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal plazo As String, ByVal capital As String, ByVal porinteres As String, _
    ByVal totalInteres As String, ByVal importeCuota As String, ByVal primerVencimiento As String, ByVal totalseguro As Long, ByVal CodSucursal As Long, ByVal Detalle As DataTable, _
    ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal constante As String, ByVal codEstadoPrestamo As Long, _
    ByVal gastosAdministativos As String, ByVal NroPagare As String, ByVal CODTIPOPRESTAMO As Long, ByVal porMoratorio As String) As Long

        Dim amortizacion As String
        Dim interes As String
        Dim seguro As String
        Dim cuota As String
        Dim codigo As Long
        Dim numeroComprobante As String

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18), @PORMORATORIO NUMERIC(18, 5) " & _
            "SET @CODIGO = (SELECT ISNULL(MAX(CODPRESTAMO), 0) + 1 FROM PRESTAMOCABECERA WITH (UPDLOCK, HOLDLOCK)) " & _
            "SET @CONDICION = 10 " & _
            "SET @NUMORDEN = (SELECT ISNULL(MAX(NUMPRESTAMO) + 1,1) AS ULTIMO FROM PRESTAMOCABECERA) " & _
            "SET @PORMORATORIO = ISNULL((SELECT MAX(INTERESMORATORIO) FROM PRESTAMOCONFIGURACION), 0) " & _
            "WHILE @CONDICION = 10 " & _
            vbTab & "BEGIN " & _
            vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODPRESTAMO),0) FROM PRESTAMOCABECERA " & _
            "       WHERE NUMPRESTAMO = @NUMORDEN AND CODEMPRESA = " & codEmpresa & _
            " " & vbTab & vbTab & "IF @EXISTE = 0 " & _
            vbTab & vbTab & vbTab & "BEGIN " & _
            vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
            vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & _
            vbTab & vbTab & vbTab & "END " & _
            vbTab & vbTab & "ELSE " & _
            vbTab & vbTab & vbTab & "BEGIN " & _
            vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & _
            vbTab & vbTab & vbTab & "END " & _
            vbTab & vbTab & "END " & _
            "INSERT INTO PRESTAMOCABECERA(CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, " & _
            "COTIZACION1, COTIZACION2, PLAZO, TIPOFORMULA, CAPITAL, INTERES, SALDOCAPITAL, SALDOINTERES, " & _
            "PORINTERES, PORMORATORIO, TOTALMORA, MORACOBRADA, DESCUENTO, ULTIMOPAGO, PORSEGURO, " & _
            "IMPORTESEGURO, SALDOSEGURO, CODSOLICITUD, IMPORTECUOTA, PRIMERVENCIMIENTO, CODSUCURSAL, " & _
            "CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CONSTANTE, CODESTADOPRESTAMO, TOTALPUNITORIO, " & _
            "PUNITORIOCOBRADO, GASTOSADMINISTRATIVOS, CODTIPOPRESTAMO, SEGURO) " & _
            "VALUES(@CODIGO, @NUMEROCOMPROBANTE, @FECHAENTREGA, " & codCliente & _
            ", " & codMoneda & ", @COTIZACION1, @COTIZACION2, @PLAZO, " & _
            "0, @CAPITAL, @TOTALINTERES, @CAPITAL, @TOTALINTERES, " & _
            "@PORINTERES, @PORCMORATORIO, 0, 0, 0, NULL, @PORSEGURO, 0, " & totalseguro & ", " & _
            codSolicitud & ", @IMPORTECUOTA, @PRIMERVENCIMIENTO" & _
            ", " & CodSucursal & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, @CONSTANTE, " & codEstadoPrestamo & ", 0, 0, @GASTOSADMINISTRATIVOS, " & CODTIPOPRESTAMO & " , " & totalseguro & ") " & vbCrLf & _
            "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHAENTREGA", fechaEntrega)
            cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@PLAZO", plazo)
            cmd.Parameters.AddWithValue("@CAPITAL", capital)
            cmd.Parameters.AddWithValue("@TOTALINTERES", totalInteres)
            cmd.Parameters.AddWithValue("@PORINTERES", porinteres)
            cmd.Parameters.AddWithValue("@PORCMORATORIO", porMoratorio)
            cmd.Parameters.AddWithValue("@PORSEGURO", porSeguro)
            cmd.Parameters.AddWithValue("@IMPORTECUOTA", importeCuota)
            cmd.Parameters.AddWithValue("@PRIMERVENCIMIENTO", primerVencimiento)
            cmd.Parameters.AddWithValue("@CONSTANTE", constante)
            cmd.Parameters.AddWithValue("@GASTOSADMINISTRATIVOS", gastosAdministativos)
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                codigo = dr("CODIGO")
                numeroComprobante = dr("NUMERO")
                dr.Close()
            End If
            Dim capitalPagare As Long
            capitalPagare = Val(capital)

            sql = ""
            sql = " DECLARE @CODPAGARE AS NUMERIC(25) " & _
                  " SET @CODPAGARE = (SELECT ISNULL(MAX(CODPAGARE), 0) + 1 FROM PAGARE) " & _
                  " INSERT INTO PAGARE(CODPRESTAMO, CODPAGARE, NUMPAGARE, DESPAGARE, FECHAEMISION, IMPORTE, SALDOPAGARE, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, CODMONEDA, COTIZACION1, COTIZACION2) " & _
                  " VALUES(" & codigo & ", @CODPAGARE, @NROPAGARE, @NROPAGARE, @FECHAENTREGA, " & capitalPagare & ", " & capitalPagare & ", " & CodSucursal & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), " & codMoneda & ", @COTIZACION1, @COTIZACION2 )"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@NROPAGARE", NroPagare)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            sql = ""
            For i = 0 To Detalle.Rows.Count - 1
                amortizacion = Detalle.Rows(i)("AMORTIZACION")
                amortizacion = amortizacion.Replace(".", "")
                amortizacion = amortizacion.Replace(",", ".")
                interes = Detalle.Rows(i)("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                seguro = Detalle.Rows(i)("seguro")
                seguro = seguro.Replace(".", "")
                seguro = seguro.Replace(",", ".")
                cuota = Detalle.Rows(i)("CUOTA")
                cuota = cuota.Replace(".", "")
                cuota = cuota.Replace(",", ".")
                sql = sql & "INSERT INTO PRESTAMODETALLE(CODPRESTAMO, NUMCUOTA, FECHAVCTO, " & _
                " AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, MORA, " & _
                " MORACOBRADA, DESCUENTOCUOTA, SEGURO, SALDOSEGURO, FECGRA, ELIMINADO, PUNITORIO, PUNITORIOCOBRADO, SEGUROORIG, INTERESORIG) " & _
                " VALUES(" & codigo & ", " & i + 1 & ", '" & Detalle.Rows(i)("VENCIMIENTO") & "', " & amortizacion & ", " & interes & "," & amortizacion & "," & interes & ", " & cuota & ", " & cuota & _
                ", 0, 0, 0, " & seguro & ",  " & seguro & ", GETDATE(), 0, 0, 0, " & seguro & ",  " & interes & " )" & vbCrLf
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Préstamo - Cliente", funcion.Descripcion_Tabla("DESSUCURSAL", _
            "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
            "", numeroComprobante + " Cliente = " + funcion.Descripcion_Tabla _
            ("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, _
             codEmpresa), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, _
             codEmpresa), cotizacion1, cotizacion2, fechaEntrega, "Primer Vencimiento = " + primerVencimiento, _
            "", "Capital = " + capital + " Interes = " + totalInteres + "% Interés = " + porinteres + " Importe Cuota = " + importeCuota, _
                Detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Insertar = codigo
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarPrestamo")
            Catch ex2 As Exception
                If myTrans.Connection Is Nothing = False Then
                    Insertar = 0
                    Exit Function
                End If
            End Try
            MsgBox(ex.ToString)
            Insertar = 0
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Modificar(ByVal codPrestamo As Long, ByVal numPrestamo As String, ByVal fechaEntrega As String, ByVal porSeguro As String, ByVal codCliente As Long, ByVal codSolicitud As Long, ByVal codMoneda As Long, _
    ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal plazo As String, ByVal capital As String, ByVal porinteres As String, _
    ByVal totalInteres As String, ByVal importeCuota As String, ByVal primerVencimiento As String, ByVal totalseguro As Long, ByVal CodSucursal As Long, ByVal Detalle As DataTable, _
    ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal constante As String, ByVal codEstadoPrestamo As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " UPDATE PRESTAMOCABECERA SET CODESTADOPRESTAMO = " & codEstadoPrestamo & "  WHERE CODPRESTAMO = " & codPrestamo & " " & vbCrLf
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Préstamo - Cliente", funcion.Descripcion_Tabla("DESSUCURSAL", _
            "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
            "", numPrestamo + " Cliente = " + funcion.Descripcion_Tabla _
            ("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, _
             codEmpresa), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, _
             codEmpresa), cotizacion1, cotizacion2, fechaEntrega, "Primer Vencimiento = " + primerVencimiento, _
            "", "Capital = " + capital + " Interes = " + totalInteres + "% Interés = " + porinteres + " Importe Cuota = " + importeCuota, _
                Detalle.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Modificar = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarPrestamo")
            Catch ex2 As Exception
                If myTrans.Connection Is Nothing = False Then
                    Modificar = False
                    Exit Function
                End If
            End Try
            MsgBox(ex.ToString)
            Modificar = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numPrestamo As String, ByVal fechaEntrega As String, ByVal codCliente As Long, ByVal codSolicitud As Long, ByVal codMoneda As Long, _
    ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal plazo As String, _
    ByVal capital As String, ByVal saldoCapital As String, _
     ByVal porinteres As String, _
    ByVal totalInteres As String, ByVal importeCuota As String, ByVal primerVencimiento As String, ByVal totalseguro As String, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim codPrestamo As Long
        Dim cantCuotas As Integer

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " DECLARE @CODPRESTAMO NUMERIC(25) " & _
                  " SET @CODPRESTAMO = (SELECT ISNULL(MAX(CODPRESTAMO),0) FROM PRESTAMOCOBRO WHERE CODPRESTAMO = " & codigo & " AND ELIMINADO = 0) " & _
                  " SELECT @CODPRESTAMO AS CODPRESTAMO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                codPrestamo = dr("CODPRESTAMO")
            End While
            dr.Close()
            If codPrestamo <> 0 Then
                Eliminar = False
                Exit Function
            End If

            sql = ""
            sql = "DECLARE @CODPRESTAMO NUMERIC(25)" & _
                  " SET @CODPRESTAMO = (SELECT ISNULL(MAX(CODPRESTAMOPER),0) FROM PRESTAMOCAJAEGRESO WHERE CODPRESTAMOPER = " & codigo & " AND ELIMINADO = 0)" & _
                  " SELECT @CODPRESTAMO AS CODPRESTAMO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                codPrestamo = dr("CODPRESTAMO")
            End While
            dr.Close()
            If codPrestamo <> 0 Then
                Eliminar = False
                Exit Function
            End If

            cmd.CommandText = "SELECT COUNT(*) FROM PRESTAMODETALLE WHERE CODPRESTAMO = " & codigo & " AND ELIMINADO = 0"
            cantCuotas = CInt(cmd.ExecuteScalar())

            sql = ""
            sql = " UPDATE PRESTAMODETALLE SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODPRESTAMO = " & codigo & " " & vbCrLf
            sql = sql & "UPDATE PRESTAMOCABECERA SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODPRESTAMO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Préstamo - Clientes", funcion.Descripcion_Tabla("DESSUCURSAL", _
                "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                "", numPrestamo + " Cliente = " + funcion.Descripcion_Tabla _
                ("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, _
                 codEmpresa), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, _
                 codEmpresa), cotizacion1, cotizacion2, fechaEntrega, "Primer Vencimiento = " + primerVencimiento, _
                "", "Capital = " + capital + " Interes = " + totalInteres + "% Interés = " + porinteres + " Importe Cuota = " + importeCuota, _
                    cantCuotas, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Eliminar = True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarPrestamo")
            Catch ex2 As Exception
                If myTrans.Connection Is Nothing = False Then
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
        sql = " SELECT " & vbCrLf & _
              " CODPRESTAMO " & vbCrLf & _
              " FROM PRESTAMOCABECERA " & vbCrLf & _
              " WHERE ELIMINADO = 0 " & vbCrLf & _
              " AND YEAR(FECHAENTREGA) >= (YEAR(GETDATE()) - 5) " & vbCrLf & _
              " AND CODEMPRESA = " & codigo & " " & vbCrLf & _
              " ORDER BY CODPRESTAMO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & vbCrLf & _
              " P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " & vbCrLf & _
              " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf & _
              " ISNULL(P.CODMONEDA, 0) AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
              " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " & vbCrLf & _
              " SO.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " & vbCrLf & _
              " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, P.SEGURO AS SEGURO,(P.CAPITAL + P.INTERES + P.SEGURO) AS TOTAL, " & vbCrLf & _
              " P.SALDOCAPITAL, P.SALDOINTERES, (P.SALDOCAPITAL + P.SALDOINTERES + P.SALDOSEGURO) AS SALDO, " & vbCrLf & _
              " P.PORINTERES AS PORINTERES, P.PORSEGURO AS PORSEGURO , ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " & vbCrLf & _
              " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " & vbCrLf & _
              " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " & vbCrLf & _
              " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " & vbCrLf & _
              " ISNULL(SO.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, " & vbCrLf & _
              " ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO,  " & vbCrLf & _
              " ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, " & vbCrLf & _
              " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " & vbCrLf & _
              " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, ISNULL(P.CONSTANTE, 0) AS CONSTANTE, " & vbCrLf & _
              " SO.CODSOLICITUD, SO.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " & vbCrLf & _
              " P.IMPORTECUOTA AS IMPORTECUOTA, CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO, " & vbCrLf & _
              " SO.RELACIONIMPORTE AS RELACION, " & vbCrLf & _
              " ISNULL(EP.CODESTADOPRESTAMO, 0) AS CODESTADOPRESTAMO, ISNULL(RTRIM(EP.NUMESTADOPRESTAMO),'') AS NUMESTADOPRESTAMO, " & vbCrLf & _
              " ISNULL(RTRIM(EP.DESESTADOPRESTAMO),'') AS DESESTADOPRESTAMO, SO.CUOTAS, " & vbCrLf & _
              " ISNULL(SO.TIPOPLAZO, ' ') AS TIPOPLAZO, P.GASTOSADMINISTRATIVOS, " & vbCrLf & _
              " SO.PORINTERES AS PORINTERES, SO.PORSEGURO AS PORSEGURO, " & vbCrLf & _
              " CONVERT(VARCHAR(10),SO.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, ISNULL(PP.NUMPAGARE, 0) AS NUMPAGARE " & vbCrLf & _
              " FROM PRESTAMOCABECERA P " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & vbCrLf & _
              " LEFT OUTER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " LEFT OUTER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
              " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = SO.CODTIPOPRESTAMO " & vbCrLf & _
              " LEFT OUTER JOIN PAGARE PP ON P.CODPRESTAMO = PP.CODPRESTAMO " & vbCrLf & _
              " LEFT OUTER JOIN ESTADOPRESTAMO EP ON P.CODESTADOPRESTAMO = EP.CODESTADOPRESTAMO " & vbCrLf & _
              " WHERE P.ELIMINADO = 0 AND P.CODPRESTAMO = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion
    End Function

    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " PD.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO,103) AS VENCIMIENTO, " & vbCrLf & _
              " PD.AMORTIZACION  AS AMORTIZACION, " & vbCrLf & _
              " PD.INTERES AS INTERES, " & vbCrLf & _
              " PD.CUOTA AS CUOTA, " & vbCrLf & _
              " PD.SEGURO AS SEGURO, " & vbCrLf & _
              " PD.SALDOAMORTI, PD.SALDOINTERES, PD.SALDOSEGURO, PD.SALDOCUOTA, " & vbCrLf & _
              " ISNULL(PD.MORA, 0) AS MORA, ISNULL(PD.MORACOBRADA, 0) AS MORACOBRADA, " & vbCrLf & _
              " ISNULL(PD.PUNITORIO, 0) AS PUNITORIO, ISNULL(PD.PUNITORIOCOBRADO, 0) AS PUNITORIOCOBRADO " & vbCrLf & _
              " FROM PRESTAMODETALLE PD " & vbCrLf & _
              " WHERE PD.CODPRESTAMO = " & codigo & " " & vbCrLf & _
              " AND PD.ELIMINADO = 0 " & vbCrLf & _
              " ORDER BY LIN "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDetalle
    End Function

    Public Function DsRecorrerCobro(ByVal codigo As Long) As DataTable

        Dim dtCobro As New DataTable("DETALLE")
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT RTRIM(T.DESCOMPROBANTE) AS COMPROBANTE, I.NUMINGRESO AS INGRESO, " & vbCrLf & _
              " PC.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), I.FECHAINGRESO,103) AS FECHACOBRO, " & vbCrLf & _
              " PC.AMORTIZACION AS AMORTIZACION, " & vbCrLf & _
              " PC.INTERES AS INTERES, PC.SEGURO AS SEGURO, " & vbCrLf & _
              " PC.CUOTA AS CUOTA, PC.MORA AS MORA, PC.PUNITORIO " & vbCrLf & _
              " FROM PRESTAMOCAJAINGRESOCAB I " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbCrLf & _
              " INNER JOIN PRESTAMOCOBRO PC ON I.CODINGRESO = PC.CODINGRESO " & vbCrLf & _
              " WHERE PC.CODPRESTAMO = " & codigo & " " & vbCrLf & _
              " AND PC.ELIMINADO = 0 " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " SELECT RTRIM(T.DESCOMPROBANTE) + ' - CANCELACION ANTICIPADA' AS COMPROBANTE, RTRIM(CA.NUMEROCANCELACION) AS INGRESO, " & vbCrLf & _
              " CAD.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), CA.FECHACANCELACION,103) AS FECHACOBRO, " & vbCrLf & _
              " CAD.AMORTIZACION AS AMORTIZACION, " & vbCrLf & _
              " CAD.INTERES AS INTERES, CAD.SEGURO AS SEGURO, " & vbCrLf & _
              " CAD.CUOTA AS CUOTA, 0 AS MORA, 0 AS PUNITORIO " & vbCrLf & _
              " FROM PRESTAMOCANCELACION CA " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE T ON CA.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbCrLf & _
              " INNER JOIN PRESTAMOCANCELACIONDETALLE CAD ON CA.CODCANCELACION = CAD.CODCANCELACION " & vbCrLf & _
              " WHERE CA.CODPRESTAMOCANCELADO = " & codigo & "  " & vbCrLf & _
              " ORDER BY LIN, COMPROBANTE, INGRESO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCobro)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCobro
    End Function

    Public Function DsRecorrerSolicitud(ByVal codigo As Long) As DataTable
        dtSolicitud.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT S.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), S.FECHASOLICITUD, 103) AS FECHASOLICITUD, " & _
              " C.CODCLIENTE AS CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS CLIENTE, " & _
              " S.IMPORTE AS IMPORTE, S.RELACIONIMPORTE AS RELACION, S.PLAZO AS PLAZO, " & _
              " S.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DESMONEDA AS DESMONEDA, " & _
              " S.COTIZACION1 AS COTIZACION1, S.COTIZACION2 AS COTIZACION2, RTRIM(S.OBSERVACION) AS OBSERVACION, S.CUOTAS, RTRIM(S.TIPOPLAZO) AS TIPOPLAZO, " & _
              " S.PORINTERES AS PORINTERES, S.PORSEGURO AS PORSEGURO, ISNULL(S.PORMORATORIO,0) AS PORMORATORIO, CONVERT(VARCHAR(10),S.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, S.CODTIPOPRESTAMO" & _
              " FROM PRESTAMOSOLICITUD S " & _
              " INNER JOIN PRESTAMOCLIENTE C ON S.CODCLIENTE = C.CODCLIENTE " & _
              " INNER JOIN MONEDA M ON S.CODMONEDA = M.CODMONEDA " & _
              " WHERE S.CODSOLICITUD = " & codigo & " AND S.ELIMINADO = 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtSolicitud)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtSolicitud
    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT ISNULL(MAX(CAST(NUMPRESTAMO AS NUMERIC(10))), 0) AS ULTIMO FROM PRESTAMOCABECERA " & _
              " WHERE ISNUMERIC(NUMPRESTAMO) = 1 " & _
              " AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try

        UltimoNumero = ultimo
    End Function

    Public Function DsDatosPrestamo(ByVal codigo As Long) As DataTable
        dtDatosPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " & _
              " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
              " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & _
              " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " & _
              " P.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " & _
              " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, " & _
              " P.SALDOCAPITAL, P.SALDOINTERES, (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDO, " & _
              " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " & _
              " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " & _
              " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " & _
              " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " & _
              " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " & _
              " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " & _
              " SO.CODSOLICITUD, SO.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " & _
              " P.IMPORTECUOTA AS IMPORTECUOTA,CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO " & _
              " FROM PRESTAMOCABECERA P INNER JOIN CLIENTES CL ON P.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & _
              " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " & _
              " WHERE P.ELIMINADO = 0 AND P.CODPRESTAMO = @CODPRESTAMO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODPRESTAMO", codigo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosPrestamo)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

        Return dtDatosPrestamo
    End Function

    Public Function DsConsultarDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " PD.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO,103) AS VENCIMIENTO, " & vbCrLf & _
              " PD.AMORTIZACION  AS AMORTIZACION, " & vbCrLf & _
              " PD.INTERES AS INTERES, " & vbCrLf & _
              " PD.CUOTA AS CUOTA, " & vbCrLf & _
              " PD.SALDOAMORTI, PD.SALDOINTERES, PD.SALDOSEGURO, PD.SALDOCUOTA, " & vbCrLf & _
              " PD.MORA, PD.MORACOBRADA " & vbCrLf & _
              " FROM PRESTAMODETALLE PD " & vbCrLf & _
              " WHERE PD.CODPRESTAMO = " & codigo & " " & vbCrLf & _
              " AND PD.ELIMINADO = 0 " & vbCrLf & _
              " AND (PD.SALDOAMORTI > 0 " & vbCrLf & _
              " OR PD.SALDOINTERES > 0 " & vbCrLf & _
              " OR PD.SALDOSEGURO > 0) " & vbCrLf & _
              " ORDER BY LIN "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDetalle
    End Function

    Public Function DsConsultarDetalleEspecial(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " PD.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO,103) AS VENCIMIENTO, " & vbCrLf & _
              " PD.AMORTIZACION  AS AMORTIZACION, " & vbCrLf & _
              " PD.INTERES AS INTERES, " & vbCrLf & _
              " PD.CUOTA AS CUOTA, " & vbCrLf & _
              " PD.SALDOAMORTI, PD.SALDOINTERES, PD.SALDOSEGURO, PD.SALDOCUOTA, " & vbCrLf & _
              " PD.MORA, PD.MORACOBRADA " & vbCrLf & _
              " FROM PRESTAMODETALLE PD " & vbCrLf & _
              " WHERE PD.CODPRESTAMO = " & codigo & " " & vbCrLf & _
              " AND PD.ELIMINADO = 0 " & vbCrLf & _
              " AND (PD.SALDOAMORTI > 0 " & vbCrLf & _
              " OR PD.SALDOINTERES > 0 " & vbCrLf & _
              " OR PD.SALDOSEGURO > 0) " & vbCrLf & _
              " ORDER BY LIN "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDetalle
    End Function

    Public Function ActualizarVencimiento(ByVal codigo As Long, ByVal dtDetalle As DataTable) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ActualizarVencimiento")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            cmd.Parameters.Clear()
            For i = 0 To dtDetalle.Rows.Count - 1
                sql = sql & " UPDATE PRESTAMODETALLE " & vbCrLf & _
                            " SET FECHAVCTO = @VENCIMIENTO" & i & " " & vbCrLf & _
                            " WHERE CODPRESTAMO = " & codigo & " " & vbCrLf & _
                            " AND NUMCUOTA = " & dtDetalle.Rows(i)("LIN") & " "
                cmd.Parameters.AddWithValue("@VENCIMIENTO" & i, dtDetalle.Rows(i)("VENCIMIENTO"))
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            ActualizarVencimiento = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ActualizarVencimiento")
            Catch ex2 As Exception
                If myTrans.Connection Is Nothing = False Then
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

    Public Function ActualizarVencimientoEspecial(ByVal dtPrestamos As DataTable, ByVal fechaVencimiento As String) As Boolean
        Dim codigo As Integer
        Dim cant As Integer
        Dim cuota1 As Integer
        Dim fecha As String
        Dim hasta As String
        Dim da As SqlDataAdapter
        Dim dt As DataTable
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ActualizarVencimientoEspecial")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            For i = 0 To dtPrestamos.Rows.Count - 1
                codigo = dtPrestamos.Rows(i)("CODPRESTAMO")
                cuota1 = dtPrestamos.Rows(i)("CUOTA1")
                cant = dtPrestamos.Rows(i)("CANTCUOTA")
                fecha = fechaVencimiento
                hasta = dtPrestamos.Rows(i)("HASTAFECHA")
                sql = ""
                sql = " SELECT " & vbCrLf & _
                " CODPRESTAMO, NUMCUOTA, CONVERT(VARCHAR(10),FECHAVCTO,103)FECHAVCTO " & vbCrLf & _
                " FROM [FN_ACTUALIZARCUOTAS] (" & codigo & ", @FECHA, @HASTA, " & cant & ", " & cuota1 & ") "
                dt = New DataTable("DETALLE")
                cmd.Connection = sqlc
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@FECHA", fecha)
                cmd.Parameters.AddWithValue("@HASTA", hasta)
                da = New SqlDataAdapter(cmd)
                da.Fill(dt)
                For X = 0 To dt.Rows.Count - 1
                    sql = ""
                    sql = sql & " UPDATE PRESTAMODETALLE " & vbCrLf & _
                                " SET FECHAVCTO = '" & dt.Rows(X)("FECHAVCTO") & "' " & vbCrLf & _
                                " WHERE CODPRESTAMO = " & dt.Rows(X)("CODPRESTAMO") & " " & vbCrLf & _
                                " AND NUMCUOTA = " & dt.Rows(X)("NUMCUOTA") & " "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next
            Next

            myTrans.Commit()
            ActualizarVencimientoEspecial = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ActualizarVencimientoEspecial")
            Catch ex2 As Exception
                If myTrans.Connection Is Nothing = False Then
                    ActualizarVencimientoEspecial = False
                    Exit Function
                End If
            End Try
            MsgBox(ex.ToString)
            ActualizarVencimientoEspecial = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function UltimoNumeroPagare(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As String

        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT ISNULL(D.ULTIMO,0) AS ULTIMO, ISNULL(RTRIM(D.IMPRESORA),'') AS IMPRESORA " & _
              " FROM DETPC D WHERE D.CODEMPRESA = " & Codigo_empresa & " " & _
              " AND D.CODSUCURSAL = " & Codigo_Sucursal & " " & _
              " AND D.IP = @IP AND D.CODCOMPROBANTE = " & Codigo_comprobante & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", Codigo_Ip)
            dr = cmd.ExecuteReader()
            While dr.Read
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cmd.Parameters.Clear()
            dr.Close()
            ser.Cerrar(sqlc)
        End Try

        UltimoNumeroPagare = ultimo
    End Function

    Public Function AvanzarUltimoNumeroPagare(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long)

        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = " UPDATE DETPC SET ULTIMO = ULTIMO + 1 " & _
              " WHERE CODEMPRESA = " & Codigo_empresa & " " & _
              " AND CODSUCURSAL = " & Codigo_Sucursal & " " & _
              " AND IP = @IP AND CODCOMPROBANTE = " & Codigo_comprobante & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", Codigo_Ip)
            dr = cmd.ExecuteReader()
            While dr.Read
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cmd.Parameters.Clear()
            dr.Close()
            ser.Cerrar(sqlc)
        End Try

        Return Nothing
    End Function

    Function ModificarPAGARE(ByVal _codpagare As Long, ByVal _entregado As Integer, ByVal _anulado As Integer, ByVal _fechaentrega As String, ByVal _personaentrega As String, ByVal Codigo_Usuario As Long, ByVal Codigo_empresa As Long) As Boolean

        Dim ultimo As Long
        Dim valorFecha As Object = DBNull.Value
        Dim valorPersona As Object = DBNull.Value
        If _fechaentrega <> "" Then
            valorFecha = _fechaentrega
        End If
        If _personaentrega = "" Then
            _personaentrega = "NULL"
        Else
            valorPersona = _personaentrega
            _personaentrega = "'" & _personaentrega & "'"
        End If

        ser.Abrir(sqlc)
        sql = ""
        sql = " UPDATE PAGARE SET ENTREGADO = " & _entregado.ToString & ", ANULADO = " & _anulado.ToString & ", " & _
            " FECHAENTREGA = @FECHAENTREGA," & _
             " PERSONAENTREGA = @PERSONAENTREGA WHERE CODPAGARE = " & _codpagare.ToString
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHAENTREGA", valorFecha)
            cmd.Parameters.AddWithValue("@PERSONAENTREGA", valorPersona)
            dr = cmd.ExecuteReader()
            While dr.Read
                ultimo = dr("ULTIMO")
            End While
            dr.Close()
            cmd.Parameters.Clear()

            Dim Cadena As String = funcion.ExecuteScalar("select rtrim(numpagare) from pagare where codpagare = " & _codpagare.ToString)

            auditoria.InsertarTabla("PAGARE", Cadena, "anulado=" & _anulado.ToString & " ;" & "entregado=" & _entregado.ToString & " ;" & "persona=" & _personaentrega.Replace("'", ""), 0, 1, 0, Codigo_Usuario, Codigo_empresa, cmd)

            ModificarPAGARE = True
        Catch ex As Exception
            ModificarPAGARE = False
        Finally
            cmd.Parameters.Clear()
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
        sql = " SELECT CODPAGARE, RTRIM(NUMPAGARE) AS NUMPAGARE, CONVERT(VARCHAR(10), P.FECHAEMISION, 103) AS FECHAEMISION, CAST(IMPORTE AS NUMERIC) AS IMPORTE, P.CODPRESTAMO, RTRIM(S.NOMBRE) + ' ' + " & _
              " RTRIM(S.APELLIDO) AS NOMBRE, RTRIM(S.DIRECCION) AS DIRECCION, RTRIM(S.NUMSOCIO) AS CEDULA," & _
              " ISNULL(RTRIM(PERSONAENTREGA), '') AS PERSONAENTREGA, ISNULL(CONVERT(VARCHAR(10), P.FECHAENTREGA, 103), '') AS FECHAENTREGA," & _
              " ISNULL(ANULADO, 0) AS ANULADO, ISNULL(ENTREGADO, 0) AS ENTREGADO " & _
              " FROM PAGARE P " & _
              " JOIN ASOCIACIONPRESTAMOCAB C ON C.CODPRESTAMO = P.CODPRESTAMO " & _
              " JOIN ASOCIACIONSOCIOS S ON S.CODSOCIO = C.CODSOCIO " & _
              " WHERE P.CODPAGARE = " & codigo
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

    Public Function DsPrestamos(ByVal fechaVencimiento As String, ByVal fechaHasta As String) As DataTable
        dtPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " MAX(PC.CODPRESTAMO) AS CODPRESTAMO, " & vbCrLf & _
              " MAX(PC.NUMPRESTAMO) AS NUMPRESTAMO, " & vbCrLf & _
              " MAX(PCLI.NUMCLIENTE) AS NUMSOCIO, " & vbCrLf & _
              " MAX(PCLI.APELLIDO)+', '+MAX(PCLI.NOMBRE) AS SOCIO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), MIN(PD.FECHAVCTO),103) AS DESDEFECHA,CAST(MIN(PD.FECHAVCTO) AS DATE)FECHAVCTOORDEN, " & vbCrLf & _
              " " & vbCrLf & _
              " CONVERT(VARCHAR(10), (DATEADD(MONTH, (SELECT COUNT(PD2.NUMCUOTA) FROM PRESTAMOCABECERA PC2" & vbCrLf & _
              "   " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "INNER JOIN PRESTAMODETALLE PD2 ON PD2.CODPRESTAMO = PC2.CODPRESTAMO" & vbCrLf & _
              "                         WHERE PC2.ELIMINADO = 0 " & vbCrLf & _
              vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "    AND PD2.FECHAVCTO >= @FECHAVENCIMIENTO " & vbCrLf & _
              vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "    AND (PD2.SALDOCUOTA > 0 OR PD2.SALDOAMORTI > 0 OR PD2.SALDOINTERES > 0 OR PD2.SALDOSEGURO > 0)" & vbCrLf & _
              vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "    AND PD2.CODPRESTAMO = PC.CODPRESTAMO)+DATEDIFF(MONTH,@FECHAVENCIMIENTO,@FECHAHASTA), MIN(PD.FECHAVCTO))),103) HASTAFECHA, " & vbCrLf & _
              " " & vbCrLf & _
              " (SELECT COUNT(PD2.NUMCUOTA) FROM PRESTAMOCABECERA PC2 " & vbCrLf & _
              "                             INNER JOIN PRESTAMODETALLE PD2 ON PD2.CODPRESTAMO = PC2.CODPRESTAMO " & vbCrLf & _
              "                             WHERE PC2.ELIMINADO = 0 " & vbCrLf & _
              vbTab & "                            AND PD2.FECHAVCTO >= @FECHAVENCIMIENTO " & vbCrLf & _
              vbTab & "                            AND (PD2.SALDOCUOTA > 0 OR PD2.SALDOAMORTI > 0 OR PD2.SALDOINTERES > 0 OR PD2.SALDOSEGURO > 0) " & vbCrLf & _
              vbTab & "                            AND PD2.CODPRESTAMO = PC.CODPRESTAMO) AS CANTCUOTA, " & vbCrLf & _
              " " & vbCrLf & _
              " (SELECT MIN(PD2.NUMCUOTA) FROM PRESTAMOCABECERA PC2 " & vbCrLf & _
              " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  INNER JOIN PRESTAMODETALLE PD2 ON PD2.CODPRESTAMO = PC2.CODPRESTAMO " & vbCrLf & _
              "                           WHERE PC2.ELIMINADO = 0 " & vbCrLf & _
              vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "      AND PD2.FECHAVCTO >= @FECHAVENCIMIENTO " & vbCrLf & _
              vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "      AND (PD2.SALDOCUOTA > 0 OR PD2.SALDOAMORTI > 0 OR PD2.SALDOINTERES > 0 OR PD2.SALDOSEGURO > 0) " & vbCrLf & _
              vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "      AND PD2.CODPRESTAMO = PC.CODPRESTAMO) AS CUOTA1 " & vbCrLf & _
              " " & vbCrLf & _
              " FROM PRESTAMOCABECERA PC " & vbCrLf & _
              " INNER JOIN PRESTAMODETALLE PD ON PD.CODPRESTAMO = PC.CODPRESTAMO " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE PCLI ON PCLI.CODCLIENTE = PC.CODCLIENTE " & vbCrLf & _
              " WHERE PC.ELIMINADO = 0 " & vbCrLf & _
              " AND PD.FECHAVCTO >= @FECHAVENCIMIENTO " & vbCrLf & _
              " AND PD.FECHAVCTO < @FECHAHASTA " & vbCrLf & _
              " AND (PD.SALDOCUOTA > 1 OR PD.SALDOAMORTI > 1 OR PD.SALDOINTERES > 1 OR PD.SALDOSEGURO > 1) /*07/05/2020 - RM: suele sobrar 1*/" & vbCrLf & _
              " AND PCLI.ACTIVO = 1 " & vbCrLf & _
              " GROUP BY PC.CODPRESTAMO, PCLI.NUMCLIENTE " & vbCrLf & _
              " ORDER BY CAST(PCLI.NUMCLIENTE AS NUMERIC), NUMPRESTAMO --FECHAVCTOORDEN "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHAVENCIMIENTO", fechaVencimiento)
            cmd.Parameters.AddWithValue("@FECHAHASTA", fechaHasta)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtPrestamo)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtPrestamo
    End Function

End Class
