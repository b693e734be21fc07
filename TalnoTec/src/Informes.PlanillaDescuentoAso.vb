Imports BD
Imports System.Data.SqlClient
Imports Funcion
Imports TxtMoneda
Partial Public Class Informes

#Region "INFORMES_HIPOTECARIO"

    Public Function infPlanillaDescuentoAso(ByVal desdeFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal desdecargo As String, ByVal hastacargo As String) As DataSet

        ds.Clear()

        Dim dt As New DataTable
        Dim sqlSocios As String, anio As String, mes As String, anioAnterior As String, mesAnterior As String, sqlDetalle As String = ""

        sqlSocios = ""

        anioAnterior = Date.Parse(desdeFecha).Year
        mes = Date.Parse(desdeFecha).Month
        anio = Date.Parse(desdeFecha).Year
        mesAnterior = CStr(CDbl(mes) - 1)

        If CDbl(mesAnterior) = 0 Then
            anioAnterior = CStr(CDbl(anio) - 1)
            mesAnterior = "12"
        End If

        '-------------------------- EN LA CONSULTA DE SOCIOS NO SE TIENEN EN CUENTA LAS FECHAS DE ANTIGUEDAD, YA QUE LAS DEUDAS QUE SURGEN EN EL MES EN CURSO ES NECESARIO QUE LA TENGAN ----------------------------------------------------
        sql = " SELECT" & vbCrLf & _
              " CODCLIENTE " & vbCrLf & _
              " FROM PRESTAMOCLIENTE " & vbCrLf & _
              " WHERE NUMCLIENTE BETWEEN CAST(@desdecliente AS NUMERIC) AND CAST(@hastacliente AS NUMERIC) " & vbCrLf & _
              " AND CAST(CODCARGO AS NUMERIC) BETWEEN @desdecargo AND @hastacargo " & vbCrLf & _
              " AND ACTIVO = 1 " & vbCrLf & _
              " ORDER BY NUMCLIENTE "

        Try
        ser.Abrir(sqlc)
        cmd.Connection = sqlc
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@desdecliente", desdecliente)
        cmd.Parameters.AddWithValue("@hastacliente", hastacliente)
        cmd.Parameters.AddWithValue("@desdecargo", desdecargo)
        cmd.Parameters.AddWithValue("@hastacargo", hastacargo)
        cmd.Parameters.AddWithValue("@desdeFecha", desdeFecha)
        dr = cmd.ExecuteReader()

        While dr.Read
            If dr.HasRows = False Then
                Exit While
            End If
            sqlSocios = sqlSocios & dr.Item("CODCLIENTE") & ", "
        End While
        dr.Close()

        If sqlSocios = "" Then sqlSocios = "NULL, "
        sqlSocios = sqlSocios.Substring(0, sqlSocios.Length - 2)

        sql = ""

        sqlDetalle = " SELECT " & vbCrLf & _
              " O.CODCLIENTE AS SOCIO, CAST(C.NUMCLIENTE AS NUMERIC) AS NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as CLIENTE, " & vbCrLf & _
              " 4 as CONCEPTO, 'ORDEN DE COMPRA' as DESCRIPCION, " & vbCrLf & _
              " CAST(SALDOCUOTA AS NUMERIC) AS IMPORTE, " & vbCrLf & _
              " ISNULL(O.NROORDEN, 0) AS NROORDEN, 0 AS SEGURO, '' AS OBSERVACION, CAST(0 AS VARCHAR) as CODEVENTO " & vbCrLf & _
              " FROM ORDENUTILIZADADET O " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = O.CODCLIENTE " & vbCrLf & _
              " INNER JOIN ORDENUTILIZADA OD ON O.NROORDEN = OD.NROORDEN " & vbCrLf & _
              " WHERE SALDOCUOTA > 0 AND C.ACTIVO = 1 and cast(CODCARGO as numeric) between @desdecargo and @hastacargo " & vbCrLf & _
              " AND O.CODCLIENTE IN (" & sqlSocios & ") AND OD.ELIMINADO = 0 " & vbCrLf & _
              " AND ((MONTH(O.FECHAVENCIMIENTO) = " & mes & " " & vbCrLf & _
              " AND YEAR(O.FECHAVENCIMIENTO) = " & anio & ") " & vbCrLf & _
              " OR (MONTH(O.FECHAVENCIMIENTO) = " & mesAnterior & " " & vbCrLf & _
              " AND YEAR(O.FECHAVENCIMIENTO) = " & anioAnterior & ")) " & vbCrLf & _
              " " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " " & vbCrLf & _
              " SELECT " & vbCrLf & _
              " C.CODCLIENTE AS SOCIO, CAST(C.NUMCLIENTE AS NUMERIC) AS NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as CLIENTE, " & vbCrLf & _
              " 6 as CONCEPTO, 'CUOTA SOCIAL' as DESCRIPCION, " & vbCrLf & _
              " CAST(C.CUOTASOCIAL AS NUMERIC) AS IMPORTE, " & vbCrLf & _
              " 0 AS NROORDEN, 0 AS SEGURO, '' AS OBSERVACION, CAST(0 AS VARCHAR) as CODEVENTO " & vbCrLf & _
              " FROM PRESTAMOCLIENTE C " & vbCrLf & _
              " WHERE C.ACTIVO = 1 and cast(CODCARGO as numeric) between @desdecargo and @hastacargo " & _
              " AND " & vbCrLf & _
              " C.CODCLIENTE IN (" & sqlSocios & ") " & vbCrLf & _
              " " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " " & vbCrLf & _
              " SELECT " & vbCrLf & _
              " S.CODCLIENTE as SOCIO, CAST(C.NUMCLIENTE AS NUMERIC) AS NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as CLIENTE, " & vbCrLf & _
              " 5 as CONCEPTO, 'SEGUROS' as DESCRIPCION, " & vbCrLf & _
              " CAST(S.MONCUO AS NUMERIC) AS IMPORTE, " & vbCrLf & _
              " 0 AS NROORDEN, SE.NUMSEGURO AS SEGURO, SE.DESSEGURO AS OBSERVACION, CAST(0 AS VARCHAR) as CODEVENTO " & vbCrLf & _
              " FROM SEGUROCOBRO S " & vbCrLf & _
              " INNER JOIN SEGURO SE ON SE.CODSEGURO = S.CODSEGURO " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = S.CODCLIENTE  " & vbCrLf & _
              " WHERE S.MONCUO > 0 AND C.ACTIVO = 1 and cast(CODCARGO as numeric) between @desdecargo and @hastacargo " & vbCrLf & _
              " AND S.CODCLIENTE IN (" & sqlSocios & ") " & vbCrLf & _
              " AND (CAST(@desdeFecha AS DATETIME) between FECENT and FECVEN) " & vbCrLf & _
              " " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " " & vbCrLf & _
              " SELECT " & vbCrLf & _
              " ES.CODCLIENTE as SOCIO, CAST(C.NUMCLIENTE AS NUMERIC) AS NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as CLIENTE, " & vbCrLf & _
              " 7 as CONCEPTO, 'EVENTO SOCIAL' as DESCRIPCION, " & vbCrLf & _
              " CAST(ES.SALDO AS NUMERIC) AS IMPORTE, " & vbCrLf & _
              " 0 AS NROORDEN, 0 AS SEGURO, SE.DESEVENTO AS OBSERVACION, SE.NUMEVENTO " & vbCrLf & _
              " FROM EVENTOSOCIALCOBRO ES " & vbCrLf & _
              " INNER JOIN EVENTOSOCIAL SE ON SE.CODEVENTO = ES.CODEVENTO " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = ES.CODCLIENTE  " & vbCrLf & _
              " WHERE ES.SALDO > 0 And C.ACTIVO = 1 and cast(CODCARGO as numeric) between @desdecargo and @hastacargo " & vbCrLf & _
              " AND ES.CODCLIENTE IN (" & sqlSocios & ") " & vbCrLf & _
              " AND MONTH(FECHAMOVIMIENTO) = " & mes & " " & vbCrLf & _
              " AND YEAR(FECHAMOVIMIENTO) = " & anio & " " & vbCrLf & _
              " " & vbCrLf & _
              " ORDER BY NUMCLIENTE, CONCEPTO "

        Dim campo6 As Integer

            ds.ReadXml(direccion)

            cmd.CommandText = sqlDetalle
            dr = cmd.ExecuteReader

            While dr.Read

                row = ds.Tables("Detalle").NewRow

                campo6 = dr.Item("CONCEPTO")

                row("Campo2") = dr.Item("NUMCLIENTE")
                row("Campo3") = dr.Item("CLIENTE")
                row("Campo5") = dr.Item("CONCEPTO")

                If dr.Item("CONCEPTO") = 6 Then
                    row("Numero1") = dr.Item("IMPORTE")
                End If

                If dr.Item("CONCEPTO") = 4 Then
                    row("Numero8") = dr.Item("IMPORTE")
                End If

                If dr.Item("CONCEPTO") = 5 Then
                    row("Numero10") = dr.Item("IMPORTE")
                End If

                If dr.Item("CONCEPTO") = 7 Then
                    row("Numero9") = dr.Item("IMPORTE")
                End If

                row("Numero12") = Math.Round(dr.Item("IMPORTE"))

                ds.Tables("Detalle").Rows.Add(row)

            End While


            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = empDescripcion
            row("Campo3") = desdeFecha
            row("Numero2") = titulo
            ds.Tables("Cabecera").Rows.Add(row)


        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function

    Public Function infAporteRetiro_rep(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal condicionCliente As String) As DataSet

        ds.Clear()

        sql = ""

        sql = " SELECT " & vbCrLf & _
              " RTRIM(AR.CODRETIRO) AS CODRETIRO, " & vbCrLf & _
              " TC.NUMTIPOCOMPRO, AR.CODCOMPROBANTE, AR.NUMCOMPROBANTE, " & vbCrLf & _
              " CONVERT(VARCHAR(10), (AR.FECHAMOVIMIENTO),103) AS FECHAMOVIMIENTO, " & vbCrLf & _
              " AR.IMPORTE, AR.OBSERVACION ,CL.TELEFONO, CL.DIRECCION, " & vbCrLf & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, CL.CODCLIENTE, " & vbCrLf & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE " & vbCrLf & _
              " FROM APORTERETIRO AR " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE TC ON AR.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE CL ON AR.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " WHERE " & condicionCliente & " " & vbCrLf & _
              " " & condiciones & vbCrLf & _
              " --ORDER BY NUMCLIENTE " & vbCrLf & _
              " ORDER BY CAST(NUMCLIENTE AS NUMERIC) "


        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo5") = dr.Item("NUMTIPOCOMPRO")
                row("Campo4") = dr.Item("OBSERVACION")
                row("Campo3") = dr.Item("FECHAMOVIMIENTO")
                row("Campo7") = dr.Item("NUMCOMPROBANTE")
                row("Campo8") = dr.Item("NUMCLIENTE")
                row("Campo9") = dr.Item("CLIENTE")
                row("Campo10") = dr.Item("TELEFONO")
                row("Campo11") = dr.Item("DIRECCION")
                row("Numero3") = dr.Item("IMPORTE")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = empDescripcion
            row("Campo4") = desdecliente
            row("Campo5") = hastacliente
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    Public Function infOrdenUtilizada(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal condicionCliente As String, ByVal detalle As Byte) As DataSet

        ds.Clear()

        sql = ""

        sql = " SELECT RTRIM(OED.NROORDEN) AS NROORDEN, OED.CODCLIENTE, " & vbCrLf & _
              " CONVERT(VARCHAR(10), (OE.FECHAUTILIZAR),103) AS FECHAUTILIZAR, " & vbCrLf & _
              " CONVERT(VARCHAR(10), (OED.FECHAVENCIMIENTO),103) AS FECHAVENCIMIENTO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), (OA.FECHAEMI),103) AS FECHAEMISION, " & vbCrLf & _
              " OED.CODPROVEEDOR, OE.IMPORTE, OE.IMPORTEUTILIZADO, " & vbCrLf & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, CL.DIRECCION, CL.TELEFONO, " & vbCrLf & _
              " RTRIM(PV.APELLIDO) AS NOMBREPROVEE, " & vbCrLf & _
              " PV.NUMPROVEEDOR, OED.CUOTA AS CUOTA, OED.SALDOCUOTA " & vbCrLf & _
              " FROM ORDENUTILIZADADET OED " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON OED.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " LEFT OUTER JOIN ORDENUTILIZADA OE ON OED.NROORDEN = OE.NROORDEN " & vbCrLf & _
              " LEFT OUTER JOIN ORDENEMITIDA OA ON OED.NROORDEN = OA.NROORDEN " & vbCrLf & _
              " LEFT OUTER JOIN PROVEEDOR PV ON OED.CODPROVEEDOR = PV.CODPROVEEDOR " & vbCrLf & _
              " WHERE OED.SALDOCUOTA > 0 AND OE.ELIMINADO = 0 " & vbCrLf & _
              " " & condicionCliente & vbCrLf & _
              " " & condiciones & vbCrLf & _
              " ORDER BY OED.NROORDEN, CUOTA "

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo2") = dr.Item("NROORDEN")
                row("Campo3") = dr.Item("FECHAUTILIZAR")
                row("Campo7") = dr.Item("FECHAEMISION")
                row("Campo8") = dr.Item("NUMCLIENTE")
                row("Campo9") = dr.Item("CLIENTE")
                row("Campo10") = dr.Item("TELEFONO")
                row("Campo11") = dr.Item("DIRECCION")
                row("Campo4") = dr.Item("NUMPROVEEDOR")
                row("Campo5") = dr.Item("NOMBREPROVEE")
                row("Campo6") = dr.Item("FECHAVENCIMIENTO")
                row("Numero3") = dr.Item("IMPORTEUTILIZADO")
                row("Numero2") = dr.Item("CUOTA")
                row("Numero4") = dr.Item("IMPORTE")
                row("Numero7") = dr.Item("SALDOCUOTA")

                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = empDescripcion
            row("Campo4") = desdecliente
            row("Campo5") = hastacliente
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            row("Numero1") = detalle
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    Public Function infDocumentosVencidos(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Int64, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal vence As Byte, ByVal detalle As Byte, ByVal orden As Byte) As DataSet

        ds.Clear()

        sql = ""

        sql = " DECLARE @DIASGRACIA NUMERIC(18,5) " & _
              " SET @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = " & empCodigo & ") " & _
              " SELECT CL.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
              " CONVERT(VARCHAR, PD.FECHAVCTO, 103) AS VENCIMIENTO, " & _
              " CONVERT(VARCHAR, P.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
              " DATEDIFF(DAY, PD.FECHAVCTO, CAST(@hastaFecha AS DATETIME)) AS ATRASO, " & _
              " RTRIM(S.NUMSOLICITUD) AS SOLICITUD, RTRIM(P.NUMPRESTAMO) AS PRESTAMO, " & _
              " PD.NUMCUOTA AS CUOTA, S.CUOTAS AS PLAZO, " & _
              " P.CODMONEDA, " & _
              " PD.SALDOAMORTI, (PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
              " PD.SALDOINTERES, (PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, " & _
              " RTRIM(CL.DIRECCION) AS DIRECCION, RTRIM(CL.TELEFONO) AS TELEFONO, RTRIM(CL.TELEFLABORAL) AS TELEFLABORAL,  " & _
              " ISNULL(RTRIM(EP.NUMESTADOPRESTAMO),'') AS NUMESTADOPRESTAMO, ISNULL(RTRIM(EP.DESESTADOPRESTAMO), '') AS DESESTADOPRESTAMO, " & _
              " REPLICATE('0',5-LEN(RTRIM(EP.NUMESTADOPRESTAMO)))+LTRIM(RTRIM(EP.NUMESTADOPRESTAMO)) AS NUMESTADOORDEN " & _
              " FROM PRESTAMOCLIENTE CL " & _
              " INNER JOIN PRESTAMOSOLICITUD S ON CL.CODCLIENTE = S.CODCLIENTE " & _
              " INNER JOIN PRESTAMOCABECERA P ON S.CODSOLICITUD = P.CODSOLICITUD " & _
              " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & _
              " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = S.CODTIPOPRESTAMO " & _
              " LEFT OUTER JOIN ESTADOPRESTAMO EP ON EP.CODESTADOPRESTAMO = P.CODESTADOPRESTAMO " & _
              " WHERE P.ELIMINADO = 0 " & _
              " AND PD.ELIMINADO = 0 " & _
              " AND CL.CODEMPRESA = " & empCodigo & " " & _
              " AND (PD.SALDOAMORTI > 0 " & _
              " OR PD.SALDOINTERES > 0) " & condiciones


        If orden = 1 Then
            sql = sql & " ORDER BY NUMESTADOORDEN, DATEDIFF(DAY, PD.FECHAVCTO, CAST(@hastaFecha AS DATETIME)) , CLIENTE, PRESTAMO, PD.FECHAVCTO, CUOTA "
        Else
            sql = sql & " ORDER BY NUMESTADOORDEN, CLIENTE, PRESTAMO, PD.FECHAVCTO, CUOTA "
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@hastaFecha", hastaFecha)
            dr = cmd.ExecuteReader

            While dr.Read

                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr.Item("CLIENTE")
                row("Campo2") = dr.Item("VENCIMIENTO")
                row("Campo3") = dr.Item("CUOTA") & " de " & dr.Item("PLAZO")
                row("Campo5") = dr.Item("TELEFONO")
                row("Campo6") = dr.Item("TELEFLABORAL")
                row("Campo7") = dr.Item("PRESTAMO")
                row("Campo8") = dr.Item("PLAZO")
                row("Campo9") = dr.Item("CUOTA")
                row("Campo10") = dr.Item("NUMESTADOPRESTAMO")
                row("Campo11") = dr.Item("DESESTADOPRESTAMO")
                row("Numero2") = dr.Item("ATRASO")

                If dr.Item("CODMONEDA") = codMoneda Then
                    row("Numero1") = dr.Item("SALDOAMORTI") + dr.Item("SALDOINTERES")
                Else

                    row("Numero1") = Math.Round(dr.Item("SALDOAMORTIINFORME") / cotizacion, canDecimales) + Math.Round(dr.Item("SALDOINTERESINFORME") / cotizacion, canDecimales)

                End If
                ds.Tables("Detalle").Rows.Add(row)

            End While

            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            Select Case vence
                Case 0
                    row("Campo4") = "Todas las cuotas vencidas"
                Case 1
                    row("Campo4") = "1 cuota vencida"
                Case 2
                    row("Campo4") = "2 cuotas vencidas"
                Case 3
                    row("Campo4") = "3 cuotas vencidas"
            End Select
            row("Campo5") = desMoneda
            row("Campo6") = detalle
            ds.Tables("Cabecera").Rows.Add(row)


        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function
#End Region

End Class
