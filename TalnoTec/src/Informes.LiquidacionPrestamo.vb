Imports System.Data.SqlClient

Partial Public Class Informes

    Function infLiquidacionPrestamo(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, _
                    ByVal desdeSocio As String, ByVal hastaSocio As String, _
                    ByVal desdeFechaVenc As String, ByVal hastaFechaVenc As String, _
                    ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, _
                    ByVal canDecimales As Integer, ByVal titulo As Byte, _
                    ByVal condiciones As String, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""
        ' Detalle
        sql = " SELECT" _
            & " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+ LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " _
            & " REPLICATE('0',20-LEN(RTRIM(SO.NUMSOCIO)))+ LTRIM(RTRIM(SO.NUMSOCIO)) AS ORDENSOCIO, " _
            & " CONVERT(DATETIME, P.FECHAENTREGA) AS ORDENFECHA, " _
            & " P.NUMPRESTAMO AS NUMPRESTAMO, S.NUMSOLICITUD AS NUMSOLICITUD, " _
            & " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " _
            & " P.PLAZO AS PLAZO, P.CODMONEDA AS CODMONEDA, " _
            & " CONVERT(VARCHAR(10),P.FECHAENTREGA,103) AS FECHAENTREGA, " _
            & " CONVERT(VARCHAR(9),PD.NUMCUOTA)+ '/' + CONVERT(VARCHAR(9),P.PLAZO) AS NUMCUOTA, " _
            & " PD.AMORTIZACION AS AMORTIZACION, " _
            & " PD.INTERES AS INTERES, " _
            & " PD.CUOTA AS CUOTA, " _
            & " (PD.CUOTA - PD.SALDOCUOTA) AS IMPORTEPAGO, " _
            & " (PD.AMORTIZACION * P.COTIZACION1) AS AMORTIZACIONINFORME, " _
            & " (PD.INTERES * P.COTIZACION1) AS INTERESINFORME, " _
            & " (PD.CUOTA * P.COTIZACION1) AS CUOTAINFORME, " _
            & " (PD.CUOTA - PD.SALDOCUOTA) * P.COTIZACION1 AS IMPORTEPAGOINFORME, " _
            & " (P.CODASOCIACION) AS CODASOCIACION, " _
            & " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " _
            & " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " _
            & " P.CODSOCIO AS CODSOCIO, RTRIM(SO.NUMSOCIO) AS NUMSOCIO, " _
            & " RTRIM(SO.APELLIDO) + ', ' + RTRIM(SO.NOMBRE)AS SOCIO, " _
            & " RTRIM(SO.DIRECCION) AS DIRECCION, RTRIM(SO.TELEFONO) AS TELEFONO, " _
            & " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS FECHAVENCIMIENTO, " _
            & " ISNULL(( SELECT TOP 1 CONVERT(VARCHAR(10), FECCOMPROBANTE, 103) FROM ASOCIACIONCOBROCAB CC " _
            & " INNER JOIN ASOCIACIONCOBRODET CDET ON CC.CODCOBRO = CDET.CODCOBRO " _
            & " WHERE CC.ELIMINADO = 0 AND CDET.CODPRESTAMO = PD.CODPRESTAMO AND CDET.NUMCUOTA = PD.NUMCUOTA ORDER BY CC.FECCOMPROBANTE DESC, CC.CODCOBRO DESC),'') AS FECHAPAGO, " _
            & " ISNULL(( SELECT TOP 1 RTRIM(NUMCOMPROBANTE) FROM ASOCIACIONCOBROCAB CC " _
            & " INNER JOIN ASOCIACIONCOBRODET CDET ON CC.CODCOBRO = CDET.CODCOBRO " _
            & " WHERE CC.ELIMINADO = 0 AND CDET.CODPRESTAMO = PD.CODPRESTAMO AND CDET.NUMCUOTA = PD.NUMCUOTA ORDER BY CC.FECCOMPROBANTE DESC, CC.CODCOBRO DESC),'') AS NUMCOMPROBANTE, " _
            & " ISNULL(( SELECT TOP 1 RTRIM(DESCOMPROBANTE) FROM TIPOCOMPROBANTE " _
            & " T INNER JOIN  ASOCIACIONCOBROCAB CC  ON T.CODCOMPROBANTE = CC.CODCOMPROBANTE" _
            & " INNER JOIN ASOCIACIONCOBRODET CDET ON CC.CODCOBRO = CDET.CODCOBRO " _
            & " WHERE CC.ELIMINADO = 0 AND CDET.CODPRESTAMO = PD.CODPRESTAMO AND CDET.NUMCUOTA = PD.NUMCUOTA ORDER BY CC.FECCOMPROBANTE DESC, CC.CODCOBRO DESC),'') AS DESCOMPROBANTE " _
            & " FROM ASOCIACIONPRESTAMODET PD " _
            & " INNER JOIN ASOCIACIONPRESTAMOCAB P ON PD.CODPRESTAMO = P.CODPRESTAMO " _
            & " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " _
            & " INNER JOIN ASOCIACION A ON SO.CODASOCIACION = A.CODASOCIACION " _
            & " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " _
            & " WHERE P.ELIMINADO = 0 AND P.CODEMPRESA = " & empCodigo & " " & condiciones & " "
        If tipo = 1 Then
            sql = sql & " ORDER BY ORDENASOCIACION, ORDENSOCIO, ORDENFECHA "
        Else
            sql = sql & " ORDER BY NUMASOCIACION, NUMSOCIO, ORDENFECHA "
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            Do While dr.Read()
                row = ds.Tables("Detalle").NewRow
                row("Campo4") = dr("NUMASOCIACION")
                row("Campo7") = dr("DESASOCIACION")
                row("Campo8") = dr("NUMSOCIO")
                row("Campo9") = dr("SOCIO")
                row("Campo10") = dr("DIRECCION")
                row("Campo10") = dr("TELEFONO")
                row("Numero5") = dr("NUMPRESTAMO")
                row("Numero6") = dr("NUMSOLICITUD")
                row("Campo14") = dr("ORDENCOMPRANRO")
                row("Numero8") = dr("PLAZO")
                row("Campo12") = dr("FECHAENTREGA")
                row("Campo1") = dr("NUMCUOTA")
                row("Campo2") = dr("FECHAVENCIMIENTO")
                row("Campo5") = dr("FECHAPAGO")
                row("Campo6") = dr("DESCOMPROBANTE")
                row("Campo13") = dr("NUMCOMPROBANTE")

                If dr("CODMONEDA") = codMoneda Then
                    row("Numero1") = Math.Round(dr("AMORTIZACION"), canDecimales)
                    row("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                    row("Numero3") = Math.Round(dr("CUOTA"), canDecimales)
                    row("Numero4") = Math.Round(dr("IMPORTEPAGO"), canDecimales)
                Else
                    row("Numero1") = Math.Round(dr("AMORTIZACIONINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("CUOTAINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Math.Round(dr("IMPORTEPAGOINFORME") / cotizacion, canDecimales)
                End If

                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' Cabecera
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo3") = hastaAsociacion
            row("Campo4") = desdeFechaVenc
            row("Campo5") = hastaFechaVenc
            row("Campo7") = desdeSocio
            row("Campo8") = hastaSocio
            row("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    '********************** INFORME DE PRESTAMOS DE CLIENTES **************************
    Function infPrestamoCliente(ByVal desdeCliente As String, ByVal hastaCliente As String, _
                                ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                ByVal desdeTipo As String, ByVal hastaTipo As String, _
                                ByVal desdeEstado As String, ByVal hastaEstado As String, _
                                ByVal codMoneda As Long, ByVal desMoneda As String, _
                                ByVal cotizacion As Decimal, _
                                ByVal canDecimales As Integer, ByVal titulo As Byte, _
                                ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        ' Detalle
        sql = " SELECT " & vbCrLf & _
              " REPLICATE('0',10-LEN(RTRIM(CL.NUMCLIENTE)))+LTRIM(RTRIM(CL.NUMCLIENTE)) AS ORDENCLIENTE, " & vbCrLf & _
              " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
              " LTRIM(RTRIM(CL.APELLIDO)+ ' ' +RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
              " CONVERT(DATETIME,P.FECHAENTREGA) AS ORDENFECHAENTREGA, " & vbCrLf & _
              " CONVERT(VARCHAR(10),P.FECHAENTREGA,103) AS FECHAENTREGA, P.NUMPRESTAMO, " & vbCrLf & _
              " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
              " CONVERT(VARCHAR(10), P.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, PS.CUOTAS AS PLAZO, " & vbCrLf & _
              " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, " & vbCrLf & _
              " P.SALDOCAPITAL AS SALDOCAPITAL, P.SALDOINTERES, P.IMPORTECUOTA AS IMPORTECUOTA, " & vbCrLf & _
              " (P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " & vbCrLf & _
              " (P.INTERES * P.COTIZACION1) AS INTERESINFORME, " & vbCrLf & _
              " (P.SALDOCAPITAL * P.COTIZACION1)  AS SALDOCAPITALINFORME, " & vbCrLf & _
              " (isnull((P.SALDOINTERES * P.COTIZACION1), 0))  AS SALDOINTERESINFORME, " & vbCrLf & _
              " (P.IMPORTECUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME, " & vbCrLf & _
              " PD.NUMCUOTA, PD.CUOTA, " & vbCrLf & _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS VENCIMIENTO, CAST(P.PRIMERVENCIMIENTO AS DATETIME) AS ORDENVENCIMIENTO " & vbCrLf & _
              " FROM PRESTAMOCABECERA P " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
              " INNER JOIN PRESTAMOSOLICITUD PS ON P.CODSOLICITUD = PS.CODSOLICITUD  " & vbCrLf & _
              " LEFT OUTER JOIN TIPOPRESTAMO TP ON P.CODTIPOPRESTAMO = TP.CODTIPOPRESTAMO " & vbCrLf & _
              " LEFT OUTER JOIN ESTADOPRESTAMO EP ON P.CODESTADOPRESTAMO = EP.CODESTADOPRESTAMO " & vbCrLf & _
              " WHERE P.ELIMINADO = 0 AND (CL.ACTIVO = 1 OR CL.ACTIVO = 1) " & vbCrLf & _
              " AND P.CODEMPRESA = " & empCodigo & " " & condiciones & " " & vbCrLf & _
              " ORDER BY "
        If tipo = 1 Then
            sql = sql & "ORDENVENCIMIENTO, NUMPRESTAMO "
        Else
            sql = sql & "ORDENVENCIMIENTO, NUMPRESTAMO "
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            Do While dr.Read()
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("CLIENTE")
                row("Campo2") = dr("NUMPRESTAMO")
                row("Campo3") = dr("FECHAENTREGA")
                row("Campo4") = dr("PRIMERVENCIMIENTO")
                row("Numero4") = dr("PLAZO")
                row("Numero6") = dr("NUMCUOTA")
                row("Numero7") = dr("CUOTA")
                row("Campo5") = dr("VENCIMIENTO")
                If dr("CODMONEDA") = codMoneda Then
                    row("Numero1") = Math.Round(dr("CAPITAL"), canDecimales)
                    row("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                    row("Numero3") = dr("CAPITAL") + dr("INTERES")
                    row("Numero5") = dr("IMPORTECUOTA")
                    row("Numero5") = dr("IMPORTECUOTA")
                Else
                    row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + _
                        Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero5") = Math.Round(dr("IMPORTECUOTAINFORME") / cotizacion, canDecimales)
                End If
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            ' Cabecera
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdeCliente
            row("Campo3") = hastaCliente
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Campo6") = desMoneda
            row("Campo7") = desdeTipo
            row("Campo8") = hastaTipo
            row("Campo9") = desdeEstado
            row("Campo10") = hastaEstado
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

End Class
