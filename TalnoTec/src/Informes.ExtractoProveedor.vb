Imports System.Data.SqlClient
Imports System.Math
Partial Public Class Informes

    Public Function InfExtractoCuentasProveedor(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal moneda_informe As String, ByVal moneda_descripcion As String, ByVal cotizacion As Decimal, ByVal clientes_desde As String, ByVal clientes_hasta As String, ByVal canDecimales As Integer, ByVal fecha_hasta As String, ByVal estado_cuenta As Long, ByVal titulo As Long, ByVal cheque As Long, Optional ByVal condiciones As String = "") As DataSet
        Dim ds As New DataSet
        Dim da As SqlDataAdapter
        Dim dt As New DataTable("FACTURA")
        Dim row As DataRow
        Dim i As Integer
        Dim s As String
        ds.ReadXml(Direccion)
        Try
            sql = ""
            sql = " SELECT " & vbCrLf & _
            " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(P.APELLIDO)) AS PROVEEDOR, " & vbCrLf & _
            " ISNULL(RTRIM(P.DIRECCION),'') AS DIRECCION, ISNULL(RTRIM(P.TELEFONO),'') AS TELEFONO, " & vbCrLf & _
            " CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHAEMISION, " & vbCrLf & _
            " CAST(C.FECHACOMPRA AS DATETIME) AS ORDENFECHAEMISION, " & vbCrLf & _
            " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, C.CODCOMPRA, RTRIM(C.NUMCOMPRA) AS NUMERO, " & vbCrLf & _
            " REPLICATE('0',30-LEN(C.NUMCOMPRA))+LTRIM(RTRIM(C.NUMCOMPRA)) AS ORDENNUMERO, " & vbCrLf & _
            " M.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, C.COTIZACION1 AS COTIZACION1, " & vbCrLf & _
            " FP.NUMEROCUOTA AS CUOTA, FP.IMPORTECUOTA AS IMPORTE, (FP.IMPORTECUOTA * C.COTIZACION1) AS IMPORTEINFORME, " & vbCrLf & _
            " FP.SALDOCUOTA AS SALDO, (FP.SALDOCUOTA * C.COTIZACION1) AS SALDOINFORME, " & vbCrLf & _
            " CONVERT(VARCHAR(10), FP.FECHAVCTO, 103) AS FECHAVTO, OP.NROORDEN AS ORDENPAGO, ISNULL(OPC.IMPORTE , -1) AS CHEQUE " & vbCrLf & _
            " FROM PROVEEDOR P " & vbCrLf & _
            " INNER JOIN COMPRAS C ON P.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf & _
            " INNER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA " & vbCrLf & _
            " INNER JOIN PLANILLADETALLE PD ON FP.CODCOMPRA= PD.CODCOMPRA AND FP.NUMEROCUOTA=PD.NUMEROCUOTA" & vbCrLf & _
            " INNER JOIN PLANILLA PLA ON PLA.CODPLANILLA=PD.CODPLANILLA" & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
            " INNER JOIN ORDENPAGO OP ON PLA.CODPLANILLA=OP.CODPLANILLA " & vbCrLf & _
            " LEFT OUTER JOIN ORDENPAGOCHEQUE OPC ON OP.NROORDEN = OPC.NROORDEN AND OP.CODEMPRESA = OPC.CODEMPRESA " & vbCrLf & _
            " WHERE P.CODEMPRESA = " & EmpCodigo & " " & vbCrLf & _
            " AND C.FECHACOMPRA <= CAST(@fecha_hasta AS DATETIME) " & condiciones
            If estado_cuenta = 0 Then
                sql = sql & " AND FP.SALDOCUOTA <> 0 "
            End If
            sql = sql & " ORDER BY NUMPROVEEDOR, ORDENFECHAEMISION, ORDENNUMERO"
            ser = New BD.ABD
            ser.Abrir(sqlc)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@fecha_hasta", IIf(fecha_hasta.Trim = "", Now, fecha_hasta))
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            For i = 0 To dt.Rows.Count - 1
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dt.Rows(i).Item("NUMPROVEEDOR")
                row("Campo2") = dt.Rows(i).Item("PROVEEDOR")
                row("Campo3") = dt.Rows(i).Item("DIRECCION")
                row("Campo15") = dt.Rows(i).Item("TELEFONO")
                row("Campo8") = dt.Rows(i).Item("FECHAEMISION")
                row("Campo9") = dt.Rows(i).Item("NUMCOMPROBANTE")
                row("Campo10") = dt.Rows(i).Item("ORDENPAGO")
                row("Campo11") = dt.Rows(i).Item("NUMERO")
                row("Campo12") = dt.Rows(i).Item("CUOTA")
                row("Numero1") = dt.Rows(i).Item("IMPORTE")
                row("Campo33") = dt.Rows(i).Item("CHEQUE")
                If dt.Rows(i).Item("CHEQUE") = -1 Then
                    row("Campo33") = ""
                Else
                    row("Campo33") = "CHE"
                End If
                If moneda_informe = dt.Rows(i).Item("CODMONEDA") Then
                    row("Numero2") = dt.Rows(i).Item("IMPORTE")
                    row("Numero3") = dt.Rows(i).Item("SALDO")
                Else
                    row("Numero2") = Math.Round(dt.Rows(i).Item("IMPORTEINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dt.Rows(i).Item("SALDOINFORME") / cotizacion, canDecimales)
                End If
                row("Campo13") = dt.Rows(i).Item("NUMMONEDA")
                row("Campo14") = dt.Rows(i).Item("FECHAVTO")
                row("Numero10") = 1
                ds.Tables("Detalle").Rows.Add(row)
                'DEBE RECORRER LOS PAGOS AFECTADOS
                sql = ""
                sql = " SELECT " & vbCrLf & _
                " CONVERT(VARCHAR(10), MAX(P.FECHAPAGO), 103) AS FECHAEMISION, " & vbCrLf & _
                " CAST(MAX(P.FECHAPAGO) AS DATETIME) AS FECHAORDEN, " & vbCrLf & _
                " MAX(RTRIM(TC.NUMTIPOCOMPRO)) AS NUMCOMPROBANTE, " & vbCrLf & _
                " MAX(RTRIM(P.NUMCOMPROBANTE)) AS NUMERO, " & vbCrLf & _
                " REPLICATE('0',30-LEN(MAX(RTRIM(P.NUMCOMPROBANTE))))+LTRIM(RTRIM(MAX(RTRIM(P.NUMCOMPROBANTE)))) AS ORDENNUMERO, " & vbCrLf & _
                " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS MONEDA, " & vbCrLf & _
                " SUM(FPA.IMPORTE) AS IMPORTE, SUM(FPA.IMPORTE * C.COTIZACION1) AS IMPORTEINFORME, " & vbCrLf & _
                " 0 AS SALDO, '' AS FECHAVTO " & vbCrLf & _
                " FROM PAGANZAS P " & vbCrLf & _
                " INNER JOIN FACTURAPAGOAFECTADA FPA ON P.CODPAGANZAS = FPA.CODPAGANZAS " & vbCrLf & _
                "                                       AND P.CODTIPOPAGO = FPA.CODTIPOPAGO AND P.MON_CODMONEDA = FPA.CODMONEDA " & vbCrLf & _
                " INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
                " INNER JOIN MONEDA M ON P.MON_CODMONEDA = M.CODMONEDA " & vbCrLf & _
                " INNER JOIN COMPRAS C ON C.CODCOMPRA = FPA.CODCOMPRA " & vbCrLf & _
                " WHERE FPA.CODCOMPRA = " & dt.Rows(i).Item("CODCOMPRA") & " " & vbCrLf & _
                " AND FPA.NUMEROCUOTA = " & dt.Rows(i).Item("CUOTA") & " " & vbCrLf & _
                " AND P.FECHAPAGO <= CAST(@fecha_hasta AS DATETIME) " & vbCrLf & _
                " GROUP BY P.CODPAGANZAS " & vbCrLf & _
                " ORDER BY FECHAORDEN, ORDENNUMERO "
                cmd.CommandText = sql
                dar = cmd.ExecuteReader
                While dar.Read
                    row = ds.Tables("Detalle").NewRow
                    row("Campo1") = dt.Rows(i).Item("NUMPROVEEDOR")
                    row("Campo2") = dt.Rows(i).Item("PROVEEDOR")
                    row("Campo3") = dt.Rows(i).Item("DIRECCION")
                    row("Campo15") = dt.Rows(i).Item("TELEFONO")
                    row("Campo8") = dar.Item("FECHAEMISION")
                    row("Campo17") = dar.Item("NUMCOMPROBANTE")
                    row("Campo19") = dar.Item("NUMERO")
                    row("Campo20") = dt.Rows(i).Item("CUOTA")
                    row("Numero6") = dar.Item("SALDO")
                    row("Numero4") = dar.Item("IMPORTE")
                    If moneda_informe = dar.Item("CODMONEDA") Then
                        row("Numero5") = dar.Item("IMPORTE")
                    Else
                        row("Numero5") = Math.Round(dar.Item("IMPORTEINFORME") / cotizacion, canDecimales)
                    End If

                    row("Campo13") = dar.Item("MONEDA")
                    row("Campo22") = dar.Item("FECHAVTO")
                    row("Numero10") = 1
                    ds.Tables("Detalle").Rows.Add(row)
                End While
                dar.Close()
            Next
            'TRAE TODOS LOS ANTICIPOS Y CREDITOS POR EMPRESA POR CLIENTE
            sql = ""
            sql = " SELECT " & vbCrLf & _
            " MAX(RTRIM(P.NUMPROVEEDOR)) AS NUMPROVEEDOR, MAX(LTRIM(RTRIM(P.APELLIDO))) AS PROVEEDOR, " & vbCrLf & _
            " ISNULL(MAX(RTRIM(P.DIRECCION)),'') AS DIRECCION, ISNULL(MAX(RTRIM(P.TELEFONO)),'') AS TELEFONO, " & vbCrLf & _
            " CONVERT(VARCHAR(10),MAX(C.FECHAPAGO),103) AS FECHAEMISION, " & vbCrLf & _
            " CAST(MAX(C.FECHAPAGO) AS DATETIME) AS FECHAORDEN, " & vbCrLf & _
            " MAX(RTRIM(T.NUMTIPOCOMPRO)) AS NUMCOMPROBANTE, " & vbCrLf & _
            " REPLICATE('0',30-LEN(MAX(RTRIM(C.NUMCOMPROBANTE))))+LTRIM(RTRIM(MAX(RTRIM(C.NUMCOMPROBANTE)))) AS ORDENNUMERO, " & vbCrLf & _
            " MAX(RTRIM(C.NUMCOMPROBANTE)) AS NUMERO, '' AS CUOTA, " & vbCrLf & _
            " MAX(RTRIM(M.CODMONEDA)) AS CODMONEDA, MAX(RTRIM (M.NUMMONEDA)) AS MONEDA, " & vbCrLf & _
            " MAX(C.IMPORTERECIBO) AS IMPORTE, MAX(C.IMPORTE * C.COTIZACION1MR) AS IMPORTEINFORME, " & vbCrLf & _
            " MAX(C.SALDORECIBO) AS SALDO, MAX(C.SALDORECIBO * C.COTIZACION1MR) AS SALDOINFORME, " & vbCrLf & _
            " '' AS FECHAVTO " & vbCrLf & _
            " FROM PROVEEDOR P " & vbCrLf & _
            " INNER JOIN PAGANZAS C ON P.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE T ON C.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbCrLf & _
            " WHERE C.CODEMPRESA =  " & EmpCodigo & " " & vbCrLf & _
            " AND C.SALDORECIBO > 0 " & vbCrLf & _
            " AND C.TIPPAGO = 0 " & condiciones & vbCrLf & _
            " AND C.FECHAPAGO <= CAST(@fecha_hasta AS DATETIME) " & vbCrLf & _
            " GROUP BY P.CODPROVEEDOR, C.CODPAGANZAS " & vbCrLf & _
            " ORDER BY NUMPROVEEDOR, FECHAORDEN, ORDENNUMERO "
            cmd.CommandText = sql
            dar = cmd.ExecuteReader
            While dar.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dar.Item("NUMPROVEEDOR")
                row("Campo2") = dar.Item("PROVEEDOR")
                row("Campo3") = dar.Item("DIRECCION")
                row("Campo15") = dar.Item("TELEFONO")
                row("Campo8") = dar.Item("FECHAEMISION")
                row("Campo17") = dar.Item("NUMCOMPROBANTE")
                row("Campo19") = dar.Item("NUMERO")
                row("Campo20") = dar.Item("CUOTA")
                row("Numero4") = dar.Item("SALDO")
                If moneda_informe = dar.Item("CODMONEDA") Then
                    row("Numero5") = dar.Item("SALDO")
                    row("Numero6") = dar.Item("SALDO")
                Else
                    row("Numero5") = Math.Round(dar.Item("SALDOINFORME") / cotizacion, canDecimales)
                    row("Numero6") = Math.Round(dar.Item("SALDOINFORME") / cotizacion, canDecimales)
                End If

                row("Campo13") = dar.Item("MONEDA")
                row("Campo22") = dar.Item("FECHAVTO")
                row("Numero10") = 1
                ds.Tables("Detalle").Rows.Add(row)
            End While
            dar.Close()
            'TRAE LOS CHEQUES A VENCER
            If cheque = 1 Then
                sql = ""
                sql = " SELECT " & vbCrLf & _
                " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(P.APELLIDO)) AS PROVEEDOR, " & vbCrLf & _
                " ISNULL(RTRIM(P.DIRECCION),'') AS DIRECCION, ISNULL(RTRIM(P.TELEFONO),'') AS TELEFONO, " & vbCrLf & _
                " CR.FECHAVCTO AS FECHAVTO, " & vbCrLf & _
                " ISNULL((SELECT RTRIM(T.NUMTIPOCOMPRO) FROM TIPOCOMPROBANTE T WHERE " & vbCrLf & _
                "         T.CODCOMPROBANTE = C.CODCOMPROBANTE),'')  AS NUMCOMPROBANTE, " & vbCrLf & _
                " ISNULL((SELECT RTRIM(T.DESCOMPROBANTE) FROM TIPOCOMPROBANTE T WHERE " & vbCrLf & _
                "         T.CODCOMPROBANTE = C.CODCOMPROBANTE),'') AS DESCOMPROBANTE, " & vbCrLf & _
                " ISNULL(RTRIM(C.NUMCOMPROBANTE),'') AS NUMERO, " & vbCrLf & _
                " CR.IMPORTE AS IMPORTE, " & vbCrLf & _
                " ((CR.IMPORTE*C.COTIZACION1)) AS IMPORTEINFORME, " & vbCrLf & _
                " RTRIM(CR.CODMONEDA) AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
                " RTRIM(B.NUMBANCO) AS NUMBANCO, " & vbCrLf & _
                " RTRIM(B.DESBANCO) AS BANCO, RTRIM(CR.NUMEROCHEQUE) AS NUMEROCHEQUE " & vbCrLf & _
                " FROM PROVEEDOR P " & vbCrLf & _
                " INNER JOIN PAGANZAS C ON P.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf & _
                " INNER JOIN CHEQUEEMITIDO CR ON CR.CODPAGANZAS = C.CODPAGANZAS " & vbCrLf & _
                "                                AND CR.CODTIPOPAGO = C.CODTIPOPAGO AND CR.CODMONEDA = C.CODMONEDA " & vbCrLf & _
                " INNER JOIN BANCO B ON CR.CODBANCO = B.CODBANCO " & vbCrLf & _
                " INNER JOIN MONEDA M ON CR.CODMONEDA = M.CODMONEDA " & vbCrLf & _
                " WHERE CR.CODEMPRESA =  " & EmpCodigo & " " & vbCrLf & _
                " AND C.CODTIPOPAGO = (SELECT CODTIPOPAGO FROM TIPOPAGO WHERE NUMTIPOPAGO = 'CHE' AND CODEMPRESA = " & EmpCodigo & ") " & vbCrLf & _
                " AND CR.FECHAVCTO > CAST(@fecha_hasta AS DATETIME) " & condiciones & vbCrLf & _
                " ORDER BY NUMPROVEEDOR, FECHAVTO "
                cmd.CommandText = sql
                dar = cmd.ExecuteReader
                While dar.Read
                    row = ds.Tables("Detalle").NewRow
                    row("Campo1") = dar.Item("NUMPROVEEDOR")
                    row("Campo2") = dar.Item("PROVEEDOR")
                    row("Campo3") = dar.Item("DIRECCION")
                    row("Campo15") = dar.Item("TELEFONO")
                    row("Campo23") = dar.Item("FECHAVTO")
                    row("Campo24") = dar.Item("NUMCOMPROBANTE")
                    row("Campo26") = dar.Item("NUMERO")
                    row("Numero7") = dar.Item("IMPORTE")
                    If moneda_informe = dar.Item("CODMONEDA") Then
                        row("Numero8") = dar.Item("IMPORTE")
                    Else
                        row("Numero8") = Math.Round(dar.Item("IMPORTEINFORME") / cotizacion, canDecimales)
                    End If
                    row("Campo27") = dar.Item("NUMBANCO")
                    row("Campo28") = dar.Item("BANCO")
                    row("Campo29") = dar.Item("NUMEROCHEQUE")
                    row("Campo32") = dar.Item("NUMMONEDA")
                    row("Numero10") = 2
                    ds.Tables("Detalle").Rows.Add(row)
                End While
                dar.Close()
            End If
            'TRAE LAS CABECERAS
            row = ds.Tables("Cabecera").NewRow
            row("Campo28") = funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", moneda_informe, EmpCodigo)
            If titulo = 1 Then
                row("Campo1") = EmpDescripcion
            Else
                row("Campo1") = ""
            End If
            row("Campo2") = clientes_desde
            If clientes_desde.Trim = "" Then
                row("Campo3") = "PRIMERO"
            Else
                row("Campo3") = clientes_desde
            End If
            row("Campo4") = clientes_hasta
            If clientes_hasta.Trim = "" Then
                row("Campo5") = "ULTIMO"
            Else
                row("Campo5") = clientes_hasta
            End If
            If fecha_hasta.Trim = "" Then
                row("Campo6") = Now.ToShortDateString
            Else
                row("Campo6") = fecha_hasta
            End If
            If estado_cuenta = 1 Then
                row("Campo7") = "TODOS"
            Else
                row("Campo7") = "PENDIENTES"
            End If
            If cheque = 1 Then
                row("Campo8") = "CON CHEQUE"
            Else
                row("Campo8") = "SIN CHEQUE"
            End If
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If dar IsNot Nothing Then dar.Close()
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

End Class
