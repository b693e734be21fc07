Option Strict Off
Imports System.Data.SqlClient

Partial Public Class Informes

    Public Function infPagos(ByVal codigo As String) As DataSet

        ds.Clear()
        sql = ""

        sql = " SELECT RTRIM(T.DESCOMPROBANTE) AS COMPROBANTE, I.NUMINGRESO AS INGRESO, " & _
            " PC.NUMCUOTA AS LIN, " & _
            " CONVERT(VARCHAR(10), I.FECHAINGRESO,103) AS FECHACOBRO, " & _
            " PC.AMORTIZACION AS AMORTIZACION, " & _
            " PC.INTERES AS INTERES, PC.SEGURO AS SEGURO, " & _
            " PC.CUOTA AS CUOTA, PC.MORA AS MORA, PC.PUNITORIO, P.DIRECCION, P.TELEFONO, " & _
            " P.CODCLIENTE AS CODCLIENTE, RTRIM(P.NUMCLIENTE) AS NUMCLIENTE, RTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)) AS CLIENTE " & _
            " FROM PRESTAMOCAJAINGRESOCAB I INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
            " INNER JOIN PRESTAMOCOBRO PC ON I.CODINGRESO = PC.CODINGRESO " & _
            " INNER JOIN PRESTAMOCLIENTE P ON I.CODCLIENTE = P.CODCLIENTE " & _
            " WHERE PC.CODPRESTAMO = @codigo " & _
            " AND PC.ELIMINADO = 0 " & _
            " UNION ALL " & _
            " SELECT RTRIM(T.DESCOMPROBANTE) + ' - CANCELACION ANTICIPADA' AS COMPROBANTE, RTRIM(CA.NUMEROCANCELACION) AS INGRESO, " & _
            " CAD.NUMCUOTA AS LIN, " & _
            " CONVERT(VARCHAR(10), CA.FECHACANCELACION,103) AS FECHACOBRO, " & _
            " CAD.AMORTIZACION AS AMORTIZACION, " & _
            " CAD.INTERES AS INTERES, CAD.SEGURO AS SEGURO, " & _
            " CAD.CUOTA AS CUOTA, 0 AS MORA, 0 AS PUNITORIO, P.DIRECCION, P.TELEFONO,  " & _
            " P.CODCLIENTE AS CODCLIENTE, RTRIM(P.NUMCLIENTE) AS NUMCLIENTE, RTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)) AS CLIENTE " & _
            " FROM PRESTAMOCANCELACION CA INNER JOIN TIPOCOMPROBANTE T ON CA.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
            " INNER JOIN PRESTAMOCANCELACIONDETALLE CAD ON CA.CODCANCELACION = CAD.CODCANCELACION " & _
            " INNER JOIN PRESTAMOCLIENTE P ON CA.CODCLIENTE = P.CODCLIENTE " & _
            " WHERE CA.CODPRESTAMOCANCELADO = @codigo " & _
            "  ORDER BY LIN, COMPROBANTE, INGRESO "
        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@codigo", codigo)

            dr = cmd.ExecuteReader

            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo7") = dr("TELEFONO")
                row.Item("Campo3") = dr("LIN")
                row.Item("Campo4") = dr("NUMCLIENTE")
                row.Item("Campo8") = dr("DIRECCION")
                row.Item("Campo6") = dr("CLIENTE")
                row.Item("Campo9") = dr("COMPROBANTE")
                row.Item("Campo10") = dr("INGRESO")
                row.Item("Campo11") = dr("FECHACOBRO")
                row.Item("Numero1") = dr("AMORTIZACION")
                row.Item("Numero2") = dr("INTERES")
                row.Item("Numero4") = dr("SEGURO")
                row.Item("Numero5") = dr("CUOTA")

                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return (ds)

    End Function

    Public Function infRangoFecha(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""

        sql = " SELECT CONVERT(VARCHAR, PC.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
              "CONVERT(VARCHAR, PC.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, " & _
              "RTRIM(TP.DESTIPOPRESTAMO) AS PRESTAMOS, " & _
              " RTRIM(SO.CUOTAS) AS PLAZO, CAST((SO.PORINTERES) AS DECIMAL (18,2)) AS PORINTERES, " & _
              " CAST((SO.PORSEGURO) AS DECIMAL (18,2)) AS PORSEGURO, CAST((SO.IMPORTE)AS DECIMAL( 18, 0)) AS CAPITAL, CAST((PC.SALDOINTERES)AS DECIMAL(18, 0)) AS SALDOINTERES, " & _
              " CAST((PC.SALDOSEGURO) AS DECIMAL(18,0)) AS SALDOSEGURO, RTRIM(CL.NUMCLIENTE) AS SOCIO, LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
              "P.NUMPRESTAMO FROM PRESTAMOCABECERA PC " & _
              "INNER JOIN PRESTAMOCLIENTE CL ON PC.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN PRESTAMOCABECERA P ON PC.CODPRESTAMO = P.CODPRESTAMO" & _
              " INNER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD" & _
              " INNER JOIN TIPOPRESTAMO  TP ON PC.CODTIPOPRESTAMO = TP.CODTIPOPRESTAMO " & _
              " WHERE PC.ELIMINADO = 0 " & _
              " " & condiciones & "ORDER BY cast(PC.FECHAENTREGA as datetime) "
        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql

            dr = cmd.ExecuteReader

            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo2") = dr("FECHAENTREGA")
                row.Item("Campo3") = dr("PRIMERVENCIMIENTO")
                row.Item("Campo6") = dr("CLIENTE")
                row.Item("Campo8") = dr("NUMPRESTAMO")
                row.Item("Campo4") = dr("SOCIO")
                row.Item("Campo7") = dr("PRESTAMOS")
                row.Item("Numero2") = CInt(dr("PLAZO"))
                row.Item("Numero3") = dr("PORINTERES")
                row.Item("Numero4") = dr("PORSEGURO")
                row.Item("Numero5") = dr("CAPITAL")
                row.Item("Numero6") = dr("SALDOINTERES")
                row.Item("Numero7") = dr("SALDOSEGURO")

                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeFecha
            row.Item("Campo3") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return (ds)

    End Function

    Public Function infSeguroMedico(ByVal DesdeSeguro As String, ByVal hastaSeguro As String, ByVal desdeSeguroDesc As String, ByVal hastaSeguroDesc As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""

        sql = " SELECT " & vbCrLf & _
              " S.CODCLIENTE, SE.NUMSEGURO, S.CODSEGURO, S.MONCUO, S.BONIFI, S.ACTIVO, " & vbCrLf & _
              " CONVERT(varchar(10),(S.FECENT), 103) AS FECENT, " & vbCrLf & _
              " CONVERT(varchar(10),(S.FECVEN), 103) AS FECVEN, " & vbCrLf & _
              " SE.DESSEGURO , " & vbCrLf & _
              " RTRIM(CL.NUMCLIENTE) AS SOCIO, " & vbCrLf & _
              " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE " & vbCrLf & _
              " FROM SEGUROCOBRO S " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE CL ON S.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " INNER JOIN SEGURO SE ON S.CODSEGURO = SE.CODSEGURO " & vbCrLf & _
              " WHERE S.CODSEGURO >= @desdeSeguro AND S.CODSEGURO <= @hastaSeguro " & vbCrLf & _
              " ORDER BY CODSEGURO, CODCLIENTE "
        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@desdeSeguro", DesdeSeguro)
            cmd.Parameters.AddWithValue("@hastaSeguro", hastaSeguro)

            dr = cmd.ExecuteReader

            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo2") = dr("FECENT")
                row.Item("Campo3") = dr("FECVEN")
                row.Item("Campo6") = dr("CLIENTE")
                row.Item("Campo4") = dr("DESSEGURO")
                row.Item("Campo9") = dr("NUMSEGURO")
                row.Item("Campo8") = dr("SOCIO")
                row.Item("Campo7") = dr("ACTIVO")
                row.Item("Numero3") = dr("MONCUO")
                row.Item("Numero4") = dr("BONIFI")

                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo2") = desdeSeguroDesc
            row.Item("Campo3") = hastaSeguroDesc
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return (ds)

    End Function

    Public Function infExtractoAporte(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal desdeCargo As String, ByVal hastaCargo As String, ByVal condicionCliente As String) As DataSet

        ds.Clear()
        sql = ""

        sql = " SELECT " & vbCrLf & _
              " A.CODAPORTE, A.NUMAPORTE, A.CODCLIENTE, A.IMPORTE, A.SALDO, A.MES, A.ANNO, " & vbCrLf & _
              " CONVERT(VARCHAR, A.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO," & vbCrLf & _
              " A.OBSERVACION, ISNULL(CONVERT(VARCHAR, A.FECHAPAGO, 103), 0) AS FECHAPAGO, A.CODCARGO, " & vbCrLf & _
              " RTRIM(CL.NUMCLIENTE) AS SOCIO, " & vbCrLf & _
              " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, CL.TELEFONO, CL.DIRECCION, CL.NUMCLIENTE " & vbCrLf & _
              " FROM APORTE A " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE CL ON A.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " WHERE " & condicionCliente & vbCrLf & _
              " AND CL.CODCARGO >= @desdeCargo AND CL.CODCARGO <= @hastaCargo " & vbCrLf & _
              " AND ACTIVO = 1 " & vbCrLf & _
              condiciones & vbCrLf & _
              " --ORDER BY A.CODCLIENTE, MES, ANNO " & vbCrLf & _
              " ORDER BY A.CODCLIENTE, CAST(NUMAPORTE AS NUMERIC), MES, ANNO "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@desdeCargo", If(desdeCargo, ""))
            cmd.Parameters.AddWithValue("@hastaCargo", If(hastaCargo, ""))

            dr = cmd.ExecuteReader

            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr("NUMCLIENTE")
                row.Item("Campo2") = dr("CLIENTE")
                row.Item("Campo4") = dr("NUMAPORTE")
                row.Item("Campo5") = dr("ANNO")
                row.Item("Campo6") = dr("FECHAMOVIMIENTO")
                row.Item("Campo7") = dr("MES")
                row.Item("Campo8") = dr("FECHAPAGO")
                row.Item("Campo10") = dr("TELEFONO")
                row.Item("Campo11") = dr("DIRECCION")
                row.Item("Campo12") = dr("OBSERVACION")
                row.Item("Campo13") = dr("SOCIO")
                row.Item("Numero1") = dr("IMPORTE")
                row.Item("Numero2") = dr("SALDO")

                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdecliente
            row.Item("Campo3") = hastacliente
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return (ds)

    End Function

    Public Function infExtractoSeguroMedico(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdeCliente As String, _
    ByVal hastaCliente As String, ByVal desdeDesCliente As String, ByVal hastaDesCliente As String, ByVal desdeSeguro As String, ByVal hastaSeguro As String, _
    ByVal desdeDesSeguro As String, ByVal hastaDesSeguro As String, ByVal condicionCliente As String) As DataSet

        ds.Clear()

        Dim seguroDesde, seguroHasta As String

        seguroDesde = descripcionSeguro(desdeSeguro)

        seguroHasta = descripcionSeguro(hastaSeguro)

        sql = ""

        sql = " SELECT " & vbCrLf & _
              " PV.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
              " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
              " PV.CODVENTA AS CODVENTA, PV.NUMVENTA AS NUMVENTA, " & vbCrLf & _
              " CONVERT(VARCHAR(10), PV.FECHAVENTA, 103) AS FECHAVENTA, " & vbCrLf & _
              " PVD.CANTIDADVENTA AS CANTIDADVENTA, PVD.OBSERVACION AS OBSERVACION, " & vbCrLf & _
              " PVD.PRECIOVENTABRUTO AS PRECIOVENTABRUTO, PVD.PRECIOVENTANETO AS PRECIOVENTANETO " & vbCrLf & _
              " FROM PRESTAMOVENTAS PV " & vbCrLf & _
              " INNER JOIN PRESTAMOVENTASDETALLE PVD ON PVD.CODVENTA = PV.CODVENTA " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE CL ON CL.CODCLIENTE = PV.CODCLIENTE " & vbCrLf & _
              " INNER JOIN PRESTAMOCAJACONCEPTO PCC ON PCC.CODCONCEPTO = PVD.CODCONCEPTO " & vbCrLf & _
              " WHERE PV.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
              " AND PVD.CODCONCEPTO = 5 /*CODIGO SEGURO*/ " & vbCrLf & _
              " " & condicionCliente & " " & vbCrLf & _
              " " & condiciones & " " & vbCrLf & _
              " AND ((@desdeSeguro = '' AND @hastaSeguro = '') OR EXISTS (SELECT 1 FROM SEGURO SG WHERE (@desdeSeguro = '' OR SG.NUMSEGURO >= @desdeSeguro) AND (@hastaSeguro = '' OR SG.NUMSEGURO <= @hastaSeguro) AND PVD.OBSERVACION LIKE '%' + RTRIM(LTRIM(SG.DESSEGURO)))) " & vbCrLf & _
              " ORDER BY NUMCLIENTE, PV.FECHAVENTA "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@desdeSeguro", If(desdeSeguro, ""))
            cmd.Parameters.AddWithValue("@hastaSeguro", If(hastaSeguro, ""))

            dr = cmd.ExecuteReader

            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo8") = dr("NUMCLIENTE")
                row.Item("Campo6") = dr("CLIENTE")
                row.Item("Numero3") = dr("PRECIOVENTABRUTO")
                row.Item("Campo2") = dr("OBSERVACION")
                row.Item("Campo3") = dr("FECHAVENTA")
                row.Item("Campo7") = dr("NUMVENTA")
                row.Item("Campo9") = desdeSeguro
                row.Item("Campo4") = seguroDesde

                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeDesSeguro
            row.Item("Campo3") = hastaDesSeguro
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            row.Item("Campo6") = desdeCliente & " - " & desdeDesCliente
            row.Item("Campo7") = hastaCliente & " - " & hastaDesCliente
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return (ds)

    End Function

    Private Function descripcionSeguro(ByVal numSeguro As String) As String
        Try
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = "SELECT RTRIM(LTRIM(DESSEGURO)) AS DESSEGURO " & vbCrLf & _
                              "FROM SEGURO " & vbCrLf & _
                              "WHERE NUMSEGURO = @numSeguro "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@numSeguro", If(numSeguro, ""))
            Dim valor As Object = cmd.ExecuteScalar
            If valor Is Nothing OrElse IsDBNull(valor) Then Return Nothing
            Return CStr(valor)
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function infDetalleAporte(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String, ByVal desdeIngreso As String, ByVal hastaIngreso As String, ByVal condicionCliente As String, ByVal todo As Integer, ByVal condicionAporte As String) As DataSet

        ds.Clear()
        sql = ""

        sql = " SELECT " & vbCrLf & _
              " P.CODCLIENTE, P.NUMCLIENTE,(P.APELLIDO + ' ' + P.NOMBRE) AS CLIENTE, " & vbCrLf & _
              " C.FECHAINGRESO, ISNULL(P.TOTALAPORTE,0) AS TOTALAPORTE, " & vbCrLf & _
              " C.NUMINGRESO, ISNULL(D.IMPORTE,0) AS IMPORTE, SUB.IMPORTE AS IMPAPORTE, " & vbCrLf & _
              " ((SELECT SUM(IMPORTE) " & vbCrLf & _
              "   FROM PRESTAMOCAJAINGRESODET " & vbCrLf & _
              "   WHERE CODINGRESO IN (SELECT CODINGRESO " & vbCrLf & _
              "                        FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
              "                        WHERE CODCLIENTE = P.CODCLIENTE AND FECHAINGRESO >= '28/07/2017') " & vbCrLf & _
              "                        AND CODCONCEPTO = 2) + SUB.IMPORTE) AS TOTALSUMADO, " & vbCrLf & _
              " (P.TOTALAPORTE - ((SELECT SUM(IMPORTE) " & vbCrLf & _
              "                    FROM PRESTAMOCAJAINGRESODET " & vbCrLf & _
              "                    WHERE CODINGRESO IN (SELECT CODINGRESO " & vbCrLf & _
              "                                         FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
              "                                         WHERE CODCLIENTE = P.CODCLIENTE AND FECHAINGRESO >= '28/07/2017') " & vbCrLf & _
              "                                         AND CODCONCEPTO = 2) + SUB.IMPORTE)) AS DIFERENCIA " & vbCrLf & _
              " FROM PRESTAMOCLIENTE P " & vbCrLf & _
              " INNER JOIN PRESTAMOCAJAINGRESOCAB C ON C.CODCLIENTE = P.CODCLIENTE  " & vbCrLf & _
              " INNER JOIN PRESTAMOCAJAINGRESODET D ON D.CODINGRESO = C.CODINGRESO " & vbCrLf & vbCrLf & _
              " --17/03/2021 - XY: se comenta. " & vbCrLf & _
              " /*INNER JOIN (SELECT " & vbCrLf & _
              "               ISNULL(IMPORTE,0) AS IMPORTE, CODCLIENTE " & vbCrLf & _
              "               FROM APORTE " & vbCrLf & _
              "               WHERE CAST(FECHAMOVIMIENTO AS DATE) = '28/07/2017') AS SUB ON SUB.CODCLIENTE = P.CODCLIENTE*/ " & vbCrLf & vbCrLf & _
              " --17/03/2021 - XY: se agrega. " & vbCrLf & _
              " INNER JOIN (SELECT " & vbCrLf & _
              "             ISNULL(SUM(IMPORTE),0) AS IMPORTE, CODCLIENTE " & vbCrLf & _
              "             FROM APORTE " & vbCrLf & _
              "             WHERE CAST(FECHAMOVIMIENTO AS DATE) >= '28/07/2017' " & vbCrLf & _
              "             GROUP BY CODCLIENTE) AS SUB ON SUB.CODCLIENTE = P.CODCLIENTE " & vbCrLf & vbCrLf & _
              " WHERE C.FECHAINGRESO >= '28/07/2017' " & vbCrLf & _
              " AND D.CODCONCEPTO = 2 "

        If todo = 0 Then

            sql &= " AND (P.TOTALAPORTE - ((SELECT SUM(IMPORTE) " & vbCrLf & _
                     "                        FROM PRESTAMOCAJAINGRESODET " & vbCrLf & _
                     "                        WHERE CODINGRESO IN (SELECT CODINGRESO " & vbCrLf & _
                     "                                             FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                     "                                             WHERE CODCLIENTE = P.CODCLIENTE AND FECHAINGRESO >= '28/07/2017') " & vbCrLf & _
                     "                                             AND CODCONCEPTO = 2) + SUB.IMPORTE)) <> 0 "

        End If

        sql &= " " & condicionCliente & " " & vbCrLf & _
              " " & condiciones & " " & vbCrLf & _
              " ORDER BY CLIENTE, FECHAINGRESO "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandTimeout = 900000000
            cmd.CommandText = sql

            dr = cmd.ExecuteReader

            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo10") = dr("NUMCLIENTE")
                row.Item("Campo9") = dr("CLIENTE")
                row.Item("Campo1") = dr("FECHAINGRESO")
                row.Item("Campo2") = dr("NUMINGRESO")
                row.Item("Numero2") = dr("TOTALAPORTE")
                row.Item("Numero3") = dr("IMPORTE")
                row.Item("Numero4") = dr("TOTALSUMADO")
                row.Item("Numero5") = dr("DIFERENCIA")

                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdecliente
            row.Item("Campo3") = hastacliente
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            row.Item("Campo12") = desdeIngreso
            row.Item("Campo16") = hastaIngreso
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return (ds)

    End Function

End Class
