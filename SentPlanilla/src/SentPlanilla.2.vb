Imports BD.ABD
Imports Funcion.Funcion
Imports System.Data.SqlClient
Public Class SentPlanilla
    Private ser As New BD.ABD
    Private sentFuncion As New Funcion.Funcion
    Private cmd As New SqlCommand
    Private sqlc As New SqlConnection
    Private myTrans As SqlTransaction
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private sql As String
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtDetalle As New DataTable
    Private dt As DataTable

    'INSERT, UPDATE Y DELETE PLANILLA
    Private cnn As SqlConnection

    Public Function Insertar(ByVal codusuario As Long, ByVal codempresa As Long, ByVal codmoneda As Long, ByVal codcomprobante As Long, ByVal codproveedor As Long, ByVal numplanilla As String, _
    ByVal fechaplanilla As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalfacturas As String, ByVal totalcomision As String, ByVal totalplanilla As String, _
    ByVal codsucursal As Long, ByVal Ip As String, ByVal detalles As DataTable) As Long
        Dim i As Integer
        Dim costo As String
        Dim cant As String
        Dim compro As String
        Dim desde As String
        Dim hasta As String
        Dim desdeactual As Long
        sqlc = ser.Abrir()
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Insertar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Dim tabla As String = sentFuncion.Descripcion_Tabla("ISNULL(CODCOMPROBANTE,0)", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codempresa)
        Dim codigo As Long = 0
        Dim codtabla As Long = 0
        cotizacion1 = cotizacion1.Replace(".", "")
        cotizacion1 = cotizacion1.Replace(",", ".")
        cotizacion2 = cotizacion2.Replace(".", "")
        cotizacion2 = cotizacion2.Replace(",", ".")
        totalfacturas = totalfacturas.Replace(".", "")
        totalfacturas = totalfacturas.Replace(",", ".")
        totalcomision = totalcomision.Replace(".", "")
        totalcomision = totalcomision.Replace(",", ".")
        totalplanilla = totalplanilla.Replace(".", "")
        totalplanilla = totalplanilla.Replace(",", ".")
        Try
            'PLANILLA
            sql = ""
            sql = "DECLARE @EXISTE INTEGER, " & vbCrLf _
                & "@CONDICION INTEGER, " & vbCrLf _
                & "@NUMEROCOMPROBANTE NUMERIC(18,0), " & vbCrLf _
                & "@NUMORDEN NUMERIC(18,0), " & vbCrLf _
                & "@CODIGO AS NUMERIC(18) " & vbCrLf _
                & "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLA), 0) + 1 FROM PLANILLA) " & vbCrLf _
                & "SET @CONDICION = 10 " & vbCrLf _
                & "SET @NUMORDEN = ISNULL((SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D " & vbCrLf _
                & "WHERE D.CODEMPRESA = " & codempresa & " " & vbCrLf _
                & "AND D.CODSUCURSAL = " & codsucursal & " " & vbCrLf _
                & "AND D.IP = @IP " & vbCrLf _
                & "AND D.CODCOMPROBANTE = " & codcomprobante
            sql = sql & "), 1) " & vbCrLf _
            & "WHILE @CONDICION = 10 " & vbCrLf _
            & vbTab & "BEGIN " & vbCrLf _
            & vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODPLANILLA),0) FROM PLANILLA " & vbCrLf _
            & "     WHERE NUMPLANILLA = @NUMORDEN AND CODCOMPROBANTE = " & codcomprobante _
            & " AND CODSUCURSAL = " & codsucursal & " " & vbCrLf _
            & vbTab & vbTab & "IF @EXISTE = 0 " & vbCrLf _
            & vbTab & vbTab & vbTab & "BEGIN " & vbCrLf _
            & vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf _
            & vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & vbCrLf _
            & vbTab & vbTab & vbTab & "END " & vbCrLf _
            & vbTab & vbTab & "ELSE " & vbCrLf _
            & vbTab & vbTab & vbTab & "BEGIN " & vbCrLf _
            & vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf _
            & vbTab & " " & vbTab & vbTab & "END " & vbCrLf _
            & vbTab & vbTab & "END " & vbCrLf _
            & "INSERT INTO PLANILLA(CODPLANILLA,CODCOMPROBANTE,CODPROVEEDOR,NUMPLANILLA,FECHAPLANILLA,CODMONEDA,CODSUCURSAL, " & vbCrLf _
            & "COTIZACION1,COTIZACION2,TOTALFACTURAS,TOTALCOMISION,TOTALPLANILLA,CODUSUARIO,CODEMPRESA,FECGRA) " & vbCrLf _
            & " VALUES (@CODIGO," & codcomprobante & "," & codproveedor & ",@NUMEROCOMPROBANTE,@FECHAPLANILLA" _
            & ", " & vbCrLf _
            & " " & codmoneda & "," & codsucursal _
            & "," & vbCrLf _
            & "@COTIZACION1, @COTIZACION2" _
            & "," & vbCrLf _
            & "@TOTALFACTURAS,@TOTALCOMISION,@TOTALPLANILLA" _
            & "," & vbCrLf _
            & codusuario & ", " & codempresa _
            & ", GETDATE()) " & vbCrLf _
            & "UPDATE DETPC SET ULTIMO = @NUMEROCOMPROBANTE " & vbCrLf _
            & "WHERE IP = @IP AND CODEMPRESA = " & codempresa & " " & vbCrLf _
            & "AND CODSUCURSAL = " & codsucursal & " AND CODCOMPROBANTE = " & codcomprobante
            sql = sql & " " & vbCrLf _
            & "SELECT @CODIGO AS CODIGO  "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Ip, ""))
            cmd.Parameters.AddWithValue("@FECHAPLANILLA", If(fechaplanilla, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@TOTALFACTURAS", totalfacturas)
            cmd.Parameters.AddWithValue("@TOTALCOMISION", totalcomision)
            cmd.Parameters.AddWithValue("@TOTALPLANILLA", totalplanilla)
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                codigo = dr("CODIGO")
                dr.Close()
            End If
            'INSERTA DETALLE DE PLANILLA
            Dim totalimportecuota As String
            Dim totaltotalcomision As String
            For i = 0 To detalles.Rows.Count - 1
                totalimportecuota = detalles.Rows(i).Item("IMPORTECUOTA")
                totalimportecuota = totalimportecuota.Replace(".", "")
                totalimportecuota = totalimportecuota.Replace(",", ".")

                totaltotalcomision = detalles.Rows(i).Item("Totalcomision")
                totaltotalcomision = totaltotalcomision.Replace(".", "")
                totaltotalcomision = totaltotalcomision.Replace(",", ".")
                sql = "DECLARE @CODIGO NUMERIC(18,0) " _
                    & "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLADET),0) + 1 FROM PLANILLADETALLE) " & vbCrLf _
                    & "INSERT INTO PLANILLADETALLE(CODPLANILLADET,CODPLANILLA,CODCOMPRA,NUMEROCUOTA,FECHAVENCIMIENTO,IMPORTE,importecomision,CODCLIENTE) " & vbCrLf _
                    & "VALUES (@CODIGO," & codigo & ", @CODCOMPRA, @NROCUOTA, @VENCIMIENTO," & vbCrLf _
                    & "@IMPORTE , @IMPORTECOMISION ,@CODCLIENTE  ) " & vbCrLf
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODCOMPRA", detalles.Rows(i).Item("Codcompra"))
                cmd.Parameters.AddWithValue("@NROCUOTA", detalles.Rows(i).Item("NroCuota"))
                cmd.Parameters.AddWithValue("@VENCIMIENTO", detalles.Rows(i).Item("Vencimiento"))
                cmd.Parameters.AddWithValue("@IMPORTE", totalimportecuota)
                cmd.Parameters.AddWithValue("@IMPORTECOMISION", totaltotalcomision)
                cmd.Parameters.AddWithValue("@CODCLIENTE", detalles.Rows(i).Item("codcliente"))
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            Next
            myTrans.Commit()
            Return codigo
        Catch ex As Exception
            Try
                myTrans.Rollback("Insertar")
            Catch exr As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            MsgBox(ex.ToString)
            Return 0
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal Codigo As String) As Boolean
        sqlc = ser.Abrir()
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Eliminar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "DELETE FROM PLANILLADETALLE WHERE CODPLANILLA = @CODPLANILLA " & vbCrLf
            sql = sql & "DELETE FROM PLANILLA WHERE CODPLANILLA = @CODPLANILLA " & vbCrLf
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODPLANILLA", If(Codigo, ""))
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("Eliminar")
            Catch exr As SqlException
                MsgBox(exr.ToString)
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        sqlc = ser.Abrir()
        sql = ""
        sql = "SELECT CODPLANILLA FROM PLANILLA WHERE CODEMPRESA = " & codigo & " "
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
        sqlc = ser.Abrir()
        sql = ""
        sql = "SELECT P.CODSUCURSAL AS CODSUCURSAL,PV.NUMPROVEEDOR AS NUMPROVEEDOR,P.CODCOMPROBANTE AS CODCOMPROBANTE,P.CODPLANILLA AS CODPLANILLA, RTRIM(P.NUMPLANILLA) AS NUMPLANILLA," _
            & "PV.CODPROVEEDOR,PV.APELLIDO AS PROVEEDOR, " _
            & "CONVERT(VARCHAR(10),P.FECHAPLANILLA,103) AS FECHAPLANILLA, P.TOTALFACTURAS AS TOTALFACTURAS, P.TOTALCOMISION AS TOTALCOMISION, P.TOTALPLANILLA AS TOTALPLANILLA, P.CODMONEDA AS CODMONEDA, P.COTIZACION1 AS COTIZACION1, " _
            & "P.COTIZACION2 AS COTIZACION2, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE,  RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA " _
            & "FROM PLANILLA P,  SUCURSAL S, TIPOCOMPROBANTE TC, MONEDA M, PROVEEDOR PV " _
            & "WHERE P.CODSUCURSAL = S.CODSUCURSAL " _
            & "AND P.CODCOMPROBANTE = TC.CODCOMPROBANTE " _
            & "AND P.CODMONEDA = M.CODMONEDA " _
            & "AND P.CODPROVEEDOR=PV.CODPROVEEDOR " _
            & "AND P.CODPLANILLA =  " & codigo & " "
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

    Public Function CargarDetalle(ByVal codigo As Long) As SqlDataReader
        sqlc = ser.Abrir()
        sql = ""
        sql = "SELECT PC.CODCLIENTE AS CODCLIENTE, RTRIM(NUMCLIENTE) AS NROSOCIO,LTRIM(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE)) AS  SOCIO," & vbCrLf _
        & " RTRIM(C.NROORDENCOMPRA) AS NROORDEN, PD.NUMEROCUOTA," & vbCrLf _
        & " CONVERT(VARCHAR(10), PD.FECHAVENCIMIENTO,103) AS VENCIMIENTO, " & vbCrLf _
        & " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(P.APELLIDO)) AS PROVEEDOR, " _
        & " CASE WHEN (OU.PORCENTAJECOMISION) <> 0  THEN OU.PORCENTAJECOMISION ELSE P.COMISION END AS COMISION," & vbCrLf _
        & "PD.IMPORTE AS IMPORTECUOTA, (PD.IMPORTE) AS IMPORTECUOTAINFORME, " & vbCrLf _
        & "(PD.IMPORTE) AS SALDOCUOTAINFORME ,PD.IMPORTECOMISION,PD.IMPORTECOMISION" & vbCrLf _
        & "FROM PLANILLADETALLE PD " & vbCrLf _
        & "INNER JOIN COMPRAS C ON C.CODCOMPRA=PD.CODCOMPRA" & vbCrLf _
        & "INNER JOIN ORDENUTILIZADA OU ON C.NROORDENCOMPRA=OU.NROORDEN" & vbCrLf _
        & "INNER JOIN PRESTAMOCLIENTE PC ON OU.CODCLIENTE=PC.CODCLIENTE" & vbCrLf _
        & " INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf _
        & "WHERE PD.CODPLANILLA = " & codigo _
        & " AND OU.ELIMINADO = 0 " & vbCrLf _
        & "ORDER BY  PD.FECHAVENCIMIENTO,NUMEROCUOTA "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
            dr = Nothing
            MsgBox(ex.ToString)
            ser.Cerrar(sqlc)
        Finally

        End Try
        Return dr
    End Function

    Public Function CargarDetalleTable(ByVal codigo As Long) As DataTable
        Dim dt As New DataTable("Planilla")
        dt.Rows.Clear()
        sqlc = ser.Abrir()
        sql = ""
        sql = "SELECT C.CODCOMPRA AS CODCOMPRA, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, " _
            & "PLA.NUMEROCUOTA AS CUOTA, PLA.IMPORTE AS IMPORTECUOTA, PLA.IMPORTERETENCION AS IMPORTERETENCION, PLA.SALDO AS SALDO, PLA.PORCENRETEN AS RETEN " _
            & "FROM COMPRAS C, PLANILLADETALLE PLA " _
            & "WHERE PLA.CODPLANILLA = " & codigo _
            & " AND PLA.CODCOMPRA = C.CODCOMPRA "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function
    Public Function DtCargarDetalleComprobante(ByVal empcodigo As Long, ByVal condicion As String) As DataTable
        Dim fila As DataRow
        ser.Abrir(sqlc)
        dtDetalle.Rows.Clear()
        sql = ""
        sql = "SELECT " & vbCrLf _
        & "/*RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, */" & vbCrLf _
        & "/*CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHA, */" & vbCrLf _
        & "/*M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, */" & vbCrLf _
        & "/*RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, */" & vbCrLf _
        & "PC.CODCLIENTE AS CODCLIENTE, RTRIM(NUMCLIENTE) AS NROSOCIO,LTRIM(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE)) AS  SOCIO," & vbCrLf _
        & " RTRIM(OU.NROORDEN) AS NROORDEN, FP.NUMEROCUOTA, OU.CANTCUOTA AS CANTCUOTA," & vbCrLf _
        & " CONVERT(VARCHAR(10), FP.FECHAVCTO, 103) AS VENCIMIENTO, " & vbCrLf _
        & " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(P.APELLIDO)) AS PROVEEDOR, " _
        & " CASE WHEN (OU.PORCENTAJECOMISION) <> 0  THEN OU.PORCENTAJECOMISION ELSE P.COMISION END AS COMISION," & vbCrLf _
        & "FP.IMPORTECUOTA AS IMPORTECUOTA, (FP.IMPORTECUOTA * C.COTIZACION1) AS IMPORTECUOTAINFORME, " & vbCrLf _
        & " FP.SALDOCUOTA AS SALDOCUOTA, (FP.SALDOCUOTA * C.COTIZACION1) AS SALDOCUOTAINFORME ,C.CODCOMPRA" & vbCrLf _
        & "FROM COMPRAS C " & vbCrLf _
        & "INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
        & "INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf _
        & "INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf _
        & "INNER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA " & vbCrLf _
        & "INNER JOIN ORDENUTILIZADA OU ON C.NROORDENCOMPRA=OU.NROORDEN" & vbCrLf _
        & "INNER JOIN PRESTAMOCLIENTE PC ON OU.CODCLIENTE=PC.CODCLIENTE" & vbCrLf _
        & " INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf _
        & "WHERE C.CODEMPRESA = " & empcodigo _
        & " AND OU.ELIMINADO = 0 " _
        & "AND FP.SALDOCUOTA > 0 " _
        & condicion _
        & " /*AND FP.FECHAVCTO <= CAST('02/06/2017' AS DATETIME) AND FP.SALDOCUOTA > 0 */ " & vbCrLf _
        & "ORDER BY  FP.FECHAVCTO,NUMEROCUOTA "
        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function
End Class
