Public Class SentPlanilla
    Dim ser As New BD.ABD
    Dim sentFuncion As New Funcion.Funcion
    Dim cmd As New SqlClient.SqlCommand
    Dim sqlc As New SqlClient.SqlConnection
    Dim myTrans As SqlClient.SqlTransaction
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim sql As String
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtDetalle As New DataTable
    Dim dt As DataTable
    Dim cnn As SqlClient.SqlConnection

    Public Function Insertar(ByVal codusuario As Long, ByVal codempresa As Long,
    ByVal codmoneda As Long, ByVal codcomprobante As Long, ByVal codproveedor As Long,
    ByVal numplanilla As String, ByVal fechaplanilla As String,
    ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalfacturas As String,
    ByVal totalcomision As String, ByVal totalplanilla As String,
     ByVal codsucursal As Long, ByVal Ip As String, ByVal detalles As DataTable) As Long

        sqlc = ser.Abrir()
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Insertar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Dim comp As String
        comp = sentFuncion.Descripcion_Tabla("ISNULL(CODCOMPROBANTE,0)", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codempresa)
        Dim codigo As Long = 0
        Dim nuevo As Long = 0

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
            sql = ""
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(Ip, ""))
            cmd.Parameters.AddWithValue("@FECHAPLANILLA", If(fechaplanilla, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@TOTALFACTURAS", totalfacturas)
            cmd.Parameters.AddWithValue("@TOTALCOMISION", totalcomision)
            cmd.Parameters.AddWithValue("@TOTALPLANILLA", totalplanilla)
            sql = "DECLARE @EXISTE INTEGER, " & vbCrLf & _
                  "@CONDICION INTEGER, " & vbCrLf & _
                  "@NUMEROCOMPROBANTE NUMERIC(18,0), " & vbCrLf & _
                  "@NUMORDEN NUMERIC(18,0), " & vbCrLf & _
                  "@CODIGO AS NUMERIC(18) " & vbCrLf & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLA), 0) + 1 FROM PLANILLA) " & vbCrLf & _
                  "SET @CONDICION = 10 " & vbCrLf & _
                  "SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D " & vbCrLf & _
                  "WHERE D.CODEMPRESA = " & codempresa & " " & vbCrLf & _
                  "AND D.CODSUCURSAL = " & codsucursal & " " & vbCrLf & _
                  "AND D.IP = @IP " & vbCrLf & _
                  "AND D.CODCOMPROBANTE = " & codcomprobante & ") " & vbCrLf & _
                  "WHILE @CONDICION = 10 " & vbCrLf & _
                  vbTab & "BEGIN " & vbCrLf & _
                  vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODPLANILLA),0) FROM PLANILLA " & vbCrLf & _
                  "     WHERE NUMPLANILLA = @NUMORDEN AND CODCOMPROBANTE = " & codcomprobante & " AND CODSUCURSAL = " & codsucursal & " " & vbCrLf & _
                  vbTab & vbTab & "IF @EXISTE = 0 " & vbCrLf & _
                  vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                  vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & vbCrLf & _
                  vbTab & vbTab & vbTab & "END " & vbCrLf & _
                  vbTab & vbTab & "ELSE " & vbCrLf & _
                  vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                  vbTab & " " & vbTab & vbTab & "END " & vbCrLf & _
                  vbTab & vbTab & "END " & vbCrLf & _
                  "INSERT INTO PLANILLA(CODPLANILLA,CODCOMPROBANTE,CODPROVEEDOR,NUMPLANILLA,FECHAPLANILLA,CODMONEDA,CODSUCURSAL, " & vbCrLf & _
                  "COTIZACION1,COTIZACION2,TOTALFACTURAS,TOTALCOMISION,TOTALPLANILLA,CODUSUARIO,CODEMPRESA,FECGRA) " & vbCrLf & _
                  " VALUES (@CODIGO," & codcomprobante & "," & codproveedor & ",@NUMEROCOMPROBANTE,@FECHAPLANILLA, " & vbCrLf & _
                  " " & codmoneda & "," & codsucursal & "," & vbCrLf & _
                  "@COTIZACION1, @COTIZACION2," & vbCrLf & _
                  "@TOTALFACTURAS,@TOTALCOMISION,@TOTALPLANILLA," & vbCrLf & _
                  codusuario & ", " & codempresa & ", GETDATE()) " & vbCrLf & _
                  "UPDATE DETPC SET ULTIMO = @NUMEROCOMPROBANTE " & vbCrLf & _
                  "WHERE IP = @IP AND CODEMPRESA = " & codempresa & " " & vbCrLf & _
                  "AND CODSUCURSAL = " & codsucursal & " AND CODCOMPROBANTE = " & codcomprobante & " " & vbCrLf & _
                  "SELECT @CODIGO AS CODIGO  "

            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codigo = dr("CODIGO")
                dr.Close()
            End If

            Dim importecuota As String
            Dim comision As String
            sql = "DECLARE @CODIGO NUMERIC(18,0) " & vbCrLf &
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANILLADET),0) + 1 FROM PLANILLADETALLE) " & vbCrLf &
                  "INSERT INTO PLANILLADETALLE(CODPLANILLADET,CODPLANILLA,CODCOMPRA,NUMEROCUOTA,FECHAVENCIMIENTO,IMPORTE,importecomision,CODCLIENTE) " & vbCrLf &
                  "VALUES (@CODIGO, @CODPLANILLA, @CODCOMPRA, @NUMEROCUOTA, @FECHAVENCIMIENTO, " & vbCrLf &
                  "@IMPORTE, @IMPORTECOMISION, @CODCLIENTE) " & vbCrLf


            For i As Integer = 0 To detalles.Rows.Count - 1
                importecuota = detalles.Rows(i).Item("IMPORTECUOTA")
                importecuota = importecuota.Replace(".", "")
                importecuota = importecuota.Replace(",", ".")

                comision = detalles.Rows(i).Item("Totalcomision")
                comision = comision.Replace(".", "")
                comision = comision.Replace(",", ".")

                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODPLANILLA", codigo)
                cmd.Parameters.AddWithValue("@CODCOMPRA", detalles.Rows(i).Item("Codcompra"))
                cmd.Parameters.AddWithValue("@NUMEROCUOTA", detalles.Rows(i).Item("NroCuota"))
                cmd.Parameters.AddWithValue("@FECHAVENCIMIENTO", detalles.Rows(i).Item("Vencimiento") & "")
                cmd.Parameters.AddWithValue("@IMPORTE", importecuota)
                cmd.Parameters.AddWithValue("@IMPORTECOMISION", comision)
                cmd.Parameters.AddWithValue("@CODCLIENTE", detalles.Rows(i).Item("codcliente"))

                cmd.CommandText = sql 'insertamos el detalle
                cmd.ExecuteNonQuery()
            Next

            myTrans.Commit()
            Return codigo
        Catch ex As Exception
            Try
                myTrans.Rollback("Insertar")
            Catch ex2 As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            MsgBox(ex.ToString)
            Return 0
        Finally
            Call ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal Codigo As String) As Boolean
        sqlc = ser.Abrir()
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "Eliminar")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODPLANILLA", Codigo)

            sql = "DELETE FROM PLANILLADETALLE WHERE CODPLANILLA = @CODPLANILLA " & vbCrLf
            sql = sql & "DELETE FROM PLANILLA WHERE CODPLANILLA = @CODPLANILLA " & vbCrLf

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("Eliminar")
            Catch ex2 As SqlClient.SqlException
                MsgBox(ex2.ToString)
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            Call ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        sqlc = ser.Abrir()
        sql = ""
        sql = "SELECT CODPLANILLA " & _
                "FROM PLANILLA " & _
                "WHERE CODEMPRESA = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Call ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        sqlc = ser.Abrir()
        sql = ""
        sql = "SELECT P.CODSUCURSAL AS CODSUCURSAL,PV.NUMPROVEEDOR AS NUMPROVEEDOR,P.CODCOMPROBANTE AS CODCOMPROBANTE,P.CODPLANILLA AS CODPLANILLA, RTRIM(P.NUMPLANILLA) AS NUMPLANILLA,PV.CODPROVEEDOR,PV.APELLIDO AS PROVEEDOR, CONVERT(VARCHAR(10),P.FECHAPLANILLA,103) AS FECHAPLANILLA, P.TOTALFACTURAS AS TOTALFACTURAS, P.TOTALCOMISION AS TOTALCOMISION, P.TOTALPLANILLA AS TOTALPLANILLA, P.CODMONEDA AS CODMONEDA, P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " & _
                "RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
                " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA " & _
                "FROM PLANILLA P, " & _
                " SUCURSAL S, " & _
                "TIPOCOMPROBANTE TC, " & _
                "MONEDA M, " & _
                "PROVEEDOR PV " & _
                "WHERE P.CODSUCURSAL = S.CODSUCURSAL " & _
                "AND P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                "AND P.CODMONEDA = M.CODMONEDA " & _
                "AND P.CODPROVEEDOR=PV.CODPROVEEDOR " & _
                "AND P.CODPLANILLA =  " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Call ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function CargarDetalle(ByVal codigo As Long) As SqlClient.SqlDataReader
        sqlc = ser.Abrir()
        sql = ""
        sql = "SELECT PC.CODCLIENTE AS CODCLIENTE, RTRIM(NUMCLIENTE) AS NROSOCIO,LTRIM(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE)) AS  SOCIO," & vbCrLf &
              " RTRIM(C.NROORDENCOMPRA) AS NROORDEN, PD.NUMEROCUOTA," & vbCrLf &
              " CONVERT(VARCHAR(10), PD.FECHAVENCIMIENTO,103) AS VENCIMIENTO, " & vbCrLf &
              " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(P.APELLIDO)) AS PROVEEDOR,  CASE WHEN (OU.PORCENTAJECOMISION) <> 0  THEN OU.PORCENTAJECOMISION ELSE P.COMISION END AS COMISION," & vbCrLf &
              "PD.IMPORTE AS IMPORTECUOTA, (PD.IMPORTE) AS IMPORTECUOTAINFORME, " & vbCrLf &
              "(PD.IMPORTE) AS SALDOCUOTAINFORME ,PD.IMPORTECOMISION,PD.IMPORTECOMISION" & vbCrLf &
              "FROM PLANILLADETALLE PD " & vbCrLf &
              "INNER JOIN COMPRAS C ON C.CODCOMPRA=PD.CODCOMPRA" & vbCrLf &
              "INNER JOIN ORDENUTILIZADA OU ON C.NROORDENCOMPRA=OU.NROORDEN" & vbCrLf &
              "INNER JOIN PRESTAMOCLIENTE PC ON OU.CODCLIENTE=PC.CODCLIENTE" & vbCrLf &
              " INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf &
              "WHERE PD.CODPLANILLA = " & codigo & " AND OU.ELIMINADO = 0 " & vbCrLf &
              "ORDER BY  PD.FECHAVENCIMIENTO,NUMEROCUOTA "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
            MsgBox(ex.ToString)
            dr = Nothing
            Call ser.Cerrar(sqlc)
        Finally

        End Try
        Return dr
    End Function

    Public Function CargarDetalleTable(ByVal codigo As Long) As DataTable
        Dim dt As New DataTable("Planilla")
        dt.Rows.Clear()
        sqlc = ser.Abrir()
        sql = ""
        sql = "SELECT C.CODCOMPRA AS CODCOMPRA, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, " & _
              "PLA.NUMEROCUOTA AS CUOTA, PLA.IMPORTE AS IMPORTECUOTA, PLA.IMPORTERETENCION AS IMPORTERETENCION, " & _
              "PLA.SALDO AS SALDO, PLA.PORCENRETEN AS RETEN " & _
              "FROM COMPRAS C, PLANILLADETALLE PLA " & _
              "WHERE PLA.CODPLANILLA = " & codigo & " AND PLA.CODCOMPRA = C.CODCOMPRA "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Call ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    Public Function DtCargarDetalleComprobante(empcodigo As Long, condicion As String) As DataTable
        ser.Abrir(sqlc)
        dtDetalle.Rows.Clear()
        sql = ""
        sql = "SELECT " & vbCrLf &
          "/*RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, */" & vbCrLf &
          "/*CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHA, */" & vbCrLf &
          "/*M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, */" & vbCrLf &
          "/*RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, */" & vbCrLf &
          "PC.CODCLIENTE AS CODCLIENTE, " &
          "RTRIM(NUMCLIENTE) AS NROSOCIO," &
          "LTRIM(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE)) AS  SOCIO," & vbCrLf &
          " RTRIM(OU.NROORDEN) AS NROORDEN, FP.NUMEROCUOTA, OU.CANTCUOTA AS CANTCUOTA," & vbCrLf &
          " CONVERT(VARCHAR(10), FP.FECHAVCTO, 103) AS VENCIMIENTO, " & vbCrLf &
          " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(P.APELLIDO)) AS PROVEEDOR, " &
          " CASE WHEN (OU.PORCENTAJECOMISION) <> 0  THEN OU.PORCENTAJECOMISION ELSE P.COMISION END AS COMISION," & vbCrLf &
          "FP.IMPORTECUOTA AS IMPORTECUOTA, (FP.IMPORTECUOTA * C.COTIZACION1) AS IMPORTECUOTAINFORME, " & vbCrLf &
          " FP.SALDOCUOTA AS SALDOCUOTA, (FP.SALDOCUOTA * C.COTIZACION1) AS SALDOCUOTAINFORME ,C.CODCOMPRA" & vbCrLf &
          "FROM COMPRAS C " & vbCrLf &
          "INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf &
          "INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf &
          "INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf &
          "INNER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA " & vbCrLf &
          "INNER JOIN ORDENUTILIZADA OU ON C.NROORDENCOMPRA=OU.NROORDEN" & vbCrLf &
          "INNER JOIN PRESTAMOCLIENTE PC ON OU.CODCLIENTE=PC.CODCLIENTE" & vbCrLf &
          " INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf &
          "WHERE C.CODEMPRESA = " & empcodigo & " AND OU.ELIMINADO = 0 AND FP.SALDOCUOTA > 0 " & condicion &
          " /*AND FP.FECHAVCTO <= CAST('02/06/2017' AS DATETIME) AND FP.SALDOCUOTA > 0 */ " & vbCrLf &
          "ORDER BY  FP.FECHAVCTO,NUMEROCUOTA "


        Try

            cmd.CommandText = sql
            cmd.Connection = sqlc
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Call ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function


End Class
