Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Globalization
Imports Funcion
Imports BD
Imports SentAuditoria


Partial Public Class SolicitudPrestamoCliente
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD

    Dim sqlc As New SqlClient.SqlConnection
    Dim cmd As New SqlClient.SqlCommand
    Dim myTrans As SqlClient.SqlTransaction

    Dim sql As String
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtCodeudor As New DataTable("CODEUDOR")

    Dim dtDetalle As New DataTable("DETALLE")
    Dim dtPrestamosVigentes As New DataTable("DETALLE")

    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Dim i As Integer

#Region "Métodos de Actualización"

    Public Function Insertar(ByVal numsolicitud As Long, ByVal fechasolicitud As String, _
                        ByVal codcliente As Long, ByVal monto As String, _
                        ByVal relacion As String, ByVal plazo As Long, _
                        ByVal observacion As String, ByVal succodigo As Long, _
                        ByVal usucodigo As Long, ByVal empcodigo As Long, _
                        ByVal moneda As Long, ByVal cotizacion1 As String, _
                        ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                        ByVal codTipoPrestamo As Long, ByVal porInteres As Decimal, ByVal porSeguro As Decimal, _
                        ByVal cuotas As Long, ByVal primerVencimiento As String, ByVal TipoPlazo As String, _
                        ByVal porMoratorio As Decimal) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarSolicitud")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
                  " @CONDICION INTEGER, " & vbCrLf & _
                  " @NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                  " @NUMORDEN INTEGER, " & vbCrLf & _
                  " @EXISTE NUMERIC(18) " & vbCrLf & _
                  "" & vbCrLf & _
                  " SET @CODIGO = (SELECT ISNULL(MAX(CODSOLICITUD), 0) + 1 FROM PRESTAMOSOLICITUD) " & vbCrLf & _
                  " SET @CONDICION = 10 " & vbCrLf & _
                  " SET @NUMORDEN = (SELECT ISNULL(MAX(NUMSOLICITUD) + 1,1) AS ULTIMO FROM PRESTAMOSOLICITUD) " & vbCrLf & _
                  " WHILE @CONDICION = 10 " & vbCrLf & _
                  vbTab & "BEGIN " & vbCrLf & _
                  vbTab & vbTab & "SELECT @EXISTE = ISNULL(MAX(CODSOLICITUD),0) FROM PRESTAMOSOLICITUD " & vbCrLf & _
                  "                             WHERE NUMSOLICITUD = @NUMORDEN " & _
                  " AND CODEMPRESA = " & empcodigo & " " & vbCrLf & _
                  vbTab & vbTab & "IF @EXISTE = 0 " & vbCrLf & _
                  vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                  vbTab & vbTab & vbTab & vbTab & "SET @CONDICION = 20 " & vbCrLf & _
                  vbTab & vbTab & vbTab & "END " & vbCrLf & _
                  vbTab & vbTab & "ELSE " & vbCrLf & _
                  vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN = @NUMORDEN + 1 " & vbCrLf & _
                  vbTab & vbTab & vbTab & "END " & vbCrLf & _
                  vbTab & vbTab & "END " & vbCrLf & _
                  "" & vbCrLf & _
                  " INSERT INTO PRESTAMOSOLICITUD(CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, " & vbCrLf & _
                  "                               IMPORTE, RELACIONIMPORTE, CODMONEDA, PLAZO, CODUSUARIO, CODEMPRESA, ELIMINADO, " & vbCrLf & _
                  "                               OBSERVACION, FECGRA, FECELI, CODUSUARIOAUT, CODEMPRESAAUT, FECAUT, " & vbCrLf & _
                  "                               COTIZACION1, COTIZACION2, AUTORIZADO, CODTIPOPRESTAMO, " & vbCrLf & _
                  "                               CUOTAS, TIPOPLAZO, " & vbCrLf & _
                  "                               PORINTERES, PORSEGURO, " & vbCrLf & _
                  "                               PRIMERVENCIMIENTO, PORMORATORIO) " & vbCrLf & _
                  " VALUES(@CODIGO, @NUMEROCOMPROBANTE, CAST(@FECHASOLICITUD AS DATETIME), " & codcliente & ", " & vbCrLf & _
                  "        @MONTO, @RELACION, " & moneda & ", " & plazo & ", " & usucodigo & ", " & empcodigo & ", 0, " & vbCrLf & _
                  "        @OBSERVACION, GETDATE(), NULL, NULL, NULL, NULL, " & vbCrLf & _
                  "        @COTIZACION1, @COTIZACION2, 0, " & codTipoPrestamo & ", " & vbCrLf & _
                  "        " & cuotas & ", @TIPOPLAZO, " & vbCrLf & _
                  "        " & porInteres.ToString(CultureInfo.InvariantCulture) & ", " & porSeguro.ToString(CultureInfo.InvariantCulture) & ", " & vbCrLf & _
                  "        CAST(@PRIMERVENCIMIENTO AS DATETIME), " & porMoratorio.ToString(CultureInfo.InvariantCulture) & " ) " & vbCrLf


            For i = 0 To codeudor.Rows.Count - 1
                sql &= " INSERT INTO PRESTAMOSOLICITUDCODEUDOR(CODCODEUDOR, CODSOLICITUD) " & vbCrLf &
                       " VALUES(" & codeudor.Rows(i)("CODCODEUDOR") & ", @CODIGO) " & vbCrLf


            Next

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHASOLICITUD", If(fechasolicitud, ""))
            cmd.Parameters.AddWithValue("@MONTO", If(monto, ""))
            cmd.Parameters.AddWithValue("@RELACION", If(relacion, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@TIPOPLAZO", If(TipoPlazo, ""))
            cmd.Parameters.AddWithValue("@PRIMERVENCIMIENTO", If(primerVencimiento, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'Auditoria de Solicitud
            auditoria.InsertarMovimiento("Solicitud de Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", succodigo, empcodigo), "",
                                         numsolicitud, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", moneda, empcodigo), "", "",
                                         fechasolicitud, fechasolicitud, "", monto, 0, 1, 0, 0, usucodigo, empcodigo, cmd)

            myTrans.Commit()
            Insertar = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarSolicitud")
            Catch ex2 As Exception
                MsgBox(ex2.ToString)
                If myTrans.Connection IsNot Nothing Then
                    Insertar = False
                    Exit Function
                End If
            End Try
            Insertar = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal numsolicitud As Long, ByVal fechasolicitud As String, _
                        ByVal codcliente As Long, ByVal monto As String, _
                        ByVal relacion As String, ByVal plazo As Long, _
                        ByVal observacion As String, ByVal succodigo As Long, _
                        ByVal usucodigo As Long, ByVal empcodigo As Long, _
                        ByVal moneda As Long, ByVal cotizacion1 As String, _
                        ByVal cotizacion2 As String, ByVal codeudor As DataTable, _
                        ByVal codTipoPrestamo As Long, ByVal porInteres As Decimal, ByVal porSeguro As Decimal, _
                        ByVal cuotas As Long, ByVal primerVencimiento As String, ByVal TipoPlazo As String, _
                        ByVal porMoratorio As Decimal) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarSolicitud")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = " UPDATE PRESTAMOSOLICITUD " & vbCrLf & _
                  " SET FECHASOLICITUD = @FECHASOLICITUD, " & vbCrLf & _
                  " CODCLIENTE = " & codcliente & ", IMPORTE = @MONTO, RELACIONIMPORTE = @RELACION, CODMONEDA = " & moneda & ", " & vbCrLf & _
                  " PLAZO = " & plazo & ", CODUSUARIO = " & usucodigo & ", CODEMPRESA = " & empcodigo & ", " & vbCrLf & _
                  " OBSERVACION = @OBSERVACION ,FECGRA = GETDATE(), COTIZACION1 = @COTIZACION1, " & vbCrLf & _
                  " COTIZACION2 = @COTIZACION2, CODTIPOPRESTAMO = " & codTipoPrestamo & ", " & vbCrLf & _
                  " CUOTAS = " & cuotas & ", TIPOPLAZO = @TIPOPLAZO, " & vbCrLf & _
                  " PORINTERES = " & porInteres.ToString(CultureInfo.InvariantCulture) & ", " & vbCrLf & _
                  " PORSEGURO = " & porSeguro.ToString(CultureInfo.InvariantCulture) & ", " & vbCrLf & _
                  " PRIMERVENCIMIENTO = @PRIMERVENCIMIENTO, " & vbCrLf & _
                  " PORMORATORIO = " & porMoratorio.ToString(CultureInfo.InvariantCulture) & " " & vbCrLf & _
                  " WHERE CODSOLICITUD = " & codigo & " " & vbCrLf

            sql &= " DELETE FROM PRESTAMOSOLICITUDCODEUDOR " & vbCrLf & _
                   " WHERE CODSOLICITUD = " & codigo & " " & vbCrLf

            For i = 0 To codeudor.Rows.Count - 1
                sql &= " INSERT INTO PRESTAMOSOLICITUDCODEUDOR(CODCODEUDOR, CODSOLICITUD) " & vbCrLf &
                       " VALUES(" & codeudor.Rows(i)("CODCODEUDOR") & ", " & codigo & ") " & vbCrLf
            Next
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHASOLICITUD", If(fechasolicitud, ""))
            cmd.Parameters.AddWithValue("@MONTO", If(monto, ""))
            cmd.Parameters.AddWithValue("@RELACION", If(relacion, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@TIPOPLAZO", If(TipoPlazo, ""))
            cmd.Parameters.AddWithValue("@PRIMERVENCIMIENTO", If(primerVencimiento, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'Auditoria de Solicitud
            auditoria.InsertarMovimiento("Solicitud de Préstamo", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", succodigo, empcodigo), "",
                                         numsolicitud, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", moneda, empcodigo), "", "",
                                         fechasolicitud, fechasolicitud, "", monto, 0, 0, 1, 0, usucodigo, empcodigo, cmd)

            myTrans.Commit()
            Modificar = True

        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarSolicitud")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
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

    Public Function Eliminar(ByVal codigo As Long, ByVal numsolicitud As Long, ByVal fechasolicitud As String, _
                             ByVal codcliente As Long, ByVal monto As Decimal, ByVal plazo As Long, _
                             ByVal usucodigo As Long, ByVal empcodigo As Long, ByVal succodigo As Long, _
                             ByVal moneda As Long, ByVal cotizacion1 As Decimal, ByVal cotizacion2 As Decimal) As Boolean
        Dim codSolicitud As Long
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarSolicitud")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql = " DECLARE @CODSOLICITUD NUMERIC(25) " & vbCrLf & _
                  "" & vbCrLf & _
                  " SET @CODSOLICITUD = (SELECT " & vbCrLf & _
                    "                      ISNULL(MAX(CODSOLICITUD),0) " & vbCrLf & _
                    "                      FROM PRESTAMOCABECERA " & vbCrLf & _
                    "                      WHERE CODSOLICITUD = " & codigo & " AND ELIMINADO = 0) " & vbCrLf & _
                    "" & vbCrLf & _
                  " SELECT @CODSOLICITUD AS CODSOLICITUD "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                codSolicitud = dr("codsolicitud")
            End While
            dr.Close()

            If codSolicitud <> 0 Then
                Eliminar = False
            Else
                sql = ""
                sql = " UPDATE PRESTAMOSOLICITUD " & vbCrLf & _
                      " SET ELIMINADO = 1, FECELI = GETDATE() " & vbCrLf & _
                      " WHERE CODSOLICITUD = " & codigo & " "

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                'Auditoria de Solicitud
                auditoria.InsertarMovimiento("Solicitud de préstamo - Clientes", funcion.Descripcion_Tabla("dessucursal", "sucursal", "codsucursal", succodigo, empcodigo), "",
                                             numsolicitud, funcion.Descripcion_Tabla("desmoneda", "moneda", "codmoneda", moneda, empcodigo), "", "",
                                             fechasolicitud, fechasolicitud, "", monto, 0, 0, 0, 1, usucodigo, empcodigo, cmd)

                myTrans.Commit()
                Eliminar = True
            End If

        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarSolicitud")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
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

#End Region

#Region "Methos de Recorrelo de DataSet"

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " CODSOLICITUD " & vbCrLf & _
              " FROM PRESTAMOSOLICITUD WHERE CODEMPRESA = " & codigo & "  AND ELIMINADO = 0 AND YEAR(FECHASOLICITUD) >= (YEAR(GETDATE()) - 5) " & vbCrLf & _
              " ORDER BY CODSOLICITUD "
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
        sql = " SELECT " & vbCrLf & _
              " S.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), S.FECHASOLICITUD, 103) AS FECHASOLICITUD, " & vbCrLf & _
              " C.CODCLIENTE AS CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS CLIENTE, " & vbCrLf & _
              " S.IMPORTE AS IMPORTE, S.RELACIONIMPORTE AS RELACION, S.PLAZO AS PLAZO, " & vbCrLf & _
              " S.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DESMONEDA AS DESMONEDA, " & vbCrLf & _
              " S.COTIZACION1 AS COTIZACION1, S.COTIZACION2 AS COTIZACION2, RTRIM(S.OBSERVACION) AS OBSERVACION, " & vbCrLf & _
              " ISNULL(S.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO, " & vbCrLf & _
              " ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, S.CUOTAS, S.TIPOPLAZO, " & vbCrLf & _
              " S.PORINTERES AS PORINTERES, S.PORSEGURO AS PORSEGURO, S.PORMORATORIO AS PORMORATORIO, " & vbCrLf & _
              " CONVERT(VARCHAR(10),S.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO" & vbCrLf & _
              " FROM PRESTAMOSOLICITUD S " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE C ON S.CODCLIENTE = C.CODCLIENTE " & vbCrLf & _
              " LEFT OUTER JOIN MONEDA M ON S.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = S.CODTIPOPRESTAMO " & vbCrLf & _
              " WHERE S.CODSOLICITUD = " & codigo & " AND S.ELIMINADO = 0 "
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

    Public Function DsRecorrerCodeudor(ByVal codigo As Long) As DataTable
        dtCodeudor.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " C.CODCODEUDOR, RTRIM(C.NUMCODEUDOR) AS NUMCODEUDOR, " & vbCrLf & _
              " LTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS CODEUDOR " & vbCrLf & _
              " FROM PRESTAMOCODEUDOR C " & vbCrLf & _
              " INNER JOIN PRESTAMOSOLICITUDCODEUDOR PC ON C.CODCODEUDOR = PC.CODCODEUDOR " & vbCrLf & _
              " WHERE CODSOLICITUD = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodeudor)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodeudor
    End Function

#End Region

#Region "Métodos de Busqueda y Posición"

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " ISNULL(MAX(CAST(NUMSOLICITUD AS NUMERIC(10))), 0) AS ULTIMO " & vbCrLf & _
              " FROM PRESTAMOSOLICITUD " & vbCrLf & _
              " WHERE ISNUMERIC(NUMSOLICITUD) = 1 " & vbCrLf & _
              " AND CODEMPRESA = " & codEmpresa & " "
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
        Return CStr(ultimo)
    End Function

    Public Function DsRecorrerDatosSolicitud(ByVal condiciones As String, ByVal codEmpresa As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " 0 AS LIN, S.CODSOLICITUD AS CODSOLICITUD, S.NUMSOLICITUD AS NUMSOLICITUD, " & vbCrLf & _
              " CONVERT(VARCHAR(10), S.FECHASOLICITUD, 103) AS FECHASOLICITUD, " & vbCrLf & _
              " C.CODCLIENTE AS CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS DESCLIENTE, " & vbCrLf & _
              " S.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DECIMALES AS DECIMALES,  " & vbCrLf & _
              " ISNULL(RTRIM(S.OBSERVACION), '') AS OBSERVACION, " & vbCrLf & _
              " S.IMPORTE AS MONTOSOLICITADO, ISNULL(S.RELACIONIMPORTE,0) AS INTERES, S.PLAZO AS PLAZO, 0 AS AUTORIZADO, S.CUOTAS, S.TIPOPLAZO, " & vbCrLf & _
              " S.PORINTERES AS PORINTERES, S.PORSEGURO AS PORSEGURO,  CONVERT(VARCHAR(10) ,S.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO" & vbCrLf & _
              " FROM PRESTAMOSOLICITUD S " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE C ON S.CODCLIENTE = C.CODCLIENTE " & vbCrLf & _
              " INNER JOIN MONEDA M ON S.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " WHERE S.CODEMPRESA = " & codEmpresa & " AND S.ELIMINADO = 0 AND ISNULL(S.AUTORIZADO,0) = 0 " & vbCrLf & _
              " " & condiciones & " "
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

    Public Function AutorizarSolicitud(ByVal dtDetalle As DataTable, ByVal usuCodigo As Long, ByVal empCodigo As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ActualizarSolicitud")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            For i = 0 To dtDetalle.Rows.Count - 1
                If dtDetalle.Rows(i)("AUTORIZADO") = True Then
                    sql &= " UPDATE PRESTAMOSOLICITUD " & vbCrLf & _
                           " SET AUTORIZADO = 1, CODUSUARIOAUT = " & usuCodigo & ", " & vbCrLf & _
                           " CODEMPRESAAUT = " & empCodigo & ", FECAUT = GETDATE() " & vbCrLf & _
                           " WHERE CODSOLICITUD = " & dtDetalle.Rows(i)("CODSOLICITUD") & " " & vbCrLf & _
                           "" & vbCrLf
                End If
            Next i

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            AutorizarSolicitud = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ActualizarSolicitud")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    AutorizarSolicitud = False
                    Exit Function
                End If
            End Try
            MsgBox(ex.ToString)
            AutorizarSolicitud = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerPrestamosVigentes(ByVal codigo As String) As DataTable
        dtPrestamosVigentes.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " PC.CODPRESTAMO AS CODPRESTAMO, PC.NUMPRESTAMO AS NUMPRESTAMO, CONVERT(VARCHAR(10),PC.FECHAENTREGA,103) AS FECHAENTREGA, " & vbCrLf & _
              " ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,0) AS SALDO, RTRIM(E.NOMFANTASIA) AS EMPRESA " & vbCrLf & _
              " FROM PRESTAMOCABECERA PC " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " & vbCrLf & _
              " INNER JOIN EMPRESA E ON PC.CODEMPRESA = E.CODEMPRESA " & vbCrLf & _
              " WHERE PC.ELIMINADO = 0 AND (PC.SALDOCAPITAL > 0 OR PC.SALDOINTERES > 0) " & vbCrLf & _
              " AND C.NUMCLIENTE = @CODIGO " & vbCrLf & _
              "" & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              "" & vbCrLf & _
              " SELECT " & vbCrLf & _
              " PS.CODPRESTAMO AS CODPRESTAMO, RTRIM(PS.NUMPRESTAMO) AS NUMPRESTAMO, CONVERT(VARCHAR(10),PS.FECHAENTREGA,103) AS FECHAENTREGA, " & vbCrLf & _
              " ROUND(PS.SALDOCAPITAL + PS.SALDOINTERES,0) AS SALDO, RTRIM(E.NOMFANTASIA) AS EMPRESA " & vbCrLf & _
              " FROM ASOCIACIONPRESTAMOCAB PS " & vbCrLf & _
              " INNER JOIN ASOCIACIONSOCIOS S ON PS.CODSOCIO = S.CODSOCIO " & vbCrLf & _
              " INNER JOIN EMPRESA E ON PS.CODEMPRESA = E.CODEMPRESA " & vbCrLf & _
              " WHERE PS.ELIMINADO = 0 AND (PS.SALDOCAPITAL > 0 OR PS.SALDOINTERES > 0) " & vbCrLf & _
              " AND S.NUMSOCIO = @CODIGO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODIGO", If(codigo, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtPrestamosVigentes)
            cmd.Parameters.Clear()
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtPrestamosVigentes
    End Function

    Public Function ModificarSolicitudPrestamo(ByVal codSolicitud As String, ByVal numSolicitud As String, ByVal codPrestamo As String, _
                              ByVal codSocio As String, ByVal desSocio As String, _
                              ByVal fechaSolicitud As String, ByVal codMoneda As Long, _
                              ByVal importeCapital As String, _
                              ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal codUsuario As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarEstadoSolicitudPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = " UPDATE PRESTAMOSOLICITUD " & vbCrLf & _
                  " SET AUTORIZADO = 0, CODUSUARIOAUT = NULL, " & vbCrLf & _
                  " CODEMPRESAAUT = NULL, FECAUT = NULL " & vbCrLf & _
                  " WHERE CODSOLICITUD = @CODSOLICITUD "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODSOLICITUD", If(codSolicitud, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarMovimiento("Solicitud de Préstamo - DesAutorización",
                                         funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), "",
                                         numSolicitud, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), "", "",
                                         fechaSolicitud, Now.ToShortDateString, "Solicitud: " & numSolicitud & ", Socio: " & codSocio & " - " & desSocio & " ",
                                         importeCapital, 1, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            ModificarSolicitudPrestamo = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarEstadoSolicitudPrestamo")
            Catch ex2 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    ModificarSolicitudPrestamo = False
                    Exit Function
                End If
            End Try
            ModificarSolicitudPrestamo = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

#End Region

End Class
