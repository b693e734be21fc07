Imports System.Data.SqlClient
Partial Public Class Informes

    Public Function infLiquidacionPrestamoCliente(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT CL.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " _
            & " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " _
            & " RTRIM(CL.DIRECCION) AS DIRECCION, RTRIM(CL.TELEFONO) AS TELEFONO, " _
            & " RTRIM(S.NUMSOLICITUD) AS SOLICITUD, RTRIM(P.NUMPRESTAMO) AS PRESTAMO, " _
            & " S.CUOTAS AS PLAZO, CONVERT(VARCHAR, P.FECHAENTREGA, 103) AS FECHAENTREGA, " _
            & " P.CODMONEDA, " _
            & " P.CAPITAL, (P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " _
            & " P.INTERES, (P.INTERES * P.COTIZACION1) AS INTERESINFORME, " _
            & " /*P.IMPORTECUOTA*/ PD.CUOTA as IMPORTECUOTA, (PD.CUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME, " _
            & " PD.NUMCUOTA AS CUOTA, CONVERT(VARCHAR, ISNULL(I.FECHAINGRESO, ''), 103) AS ULTIMOPAGO, " _
            & " CONVERT(VARCHAR(10), ISNULL(PD.FECHAVCTO, ''), 103) AS VENCIMIENTO, " _
            & " ISNULL(RTRIM(T.NUMTIPOCOMPRO), '') AS COMPROBANTE, ISNULL(RTRIM(I.NUMINGRESO), '') AS INGRESO, " _
            & " PD.AMORTIZACION, (PD.AMORTIZACION * P.COTIZACION1) AS AMORTIZACIONINFORME, " _
            & " ISNULL(PC.AMORTIZACION, 0) AS PAGOAMORTIZACION, ISNULL((PC.AMORTIZACION * P.COTIZACION1), 0) AS PAGOAMORTIZACIONINFORME, " _
            & " PD.SALDOAMORTI, (PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " _
            & " PD.INTERES AS INTERESCUOTA, (PD.INTERES * P.COTIZACION1) AS INTERESCUOTAINFORME, " _
            & " ISNULL(PC.INTERES, 0) AS PAGOINTERES, ISNULL((PC.INTERES * P.COTIZACION1), 0) AS PAGOINTERESINFORME, " _
            & " PD.SALDOINTERES, (PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, ISNULL(PC.ELIMINADO, 1) AS ELIMINADO, " _
            & " P.GASTOSADMINISTRATIVOS, (P.GASTOSADMINISTRATIVOS * P.COTIZACION1) AS GASTOSADMINISTRATIVOSINFORME" _
            & " FROM PRESTAMOCLIENTE CL INNER JOIN PRESTAMOSOLICITUD S ON CL.CODCLIENTE = S.CODCLIENTE " _
            & " INNER JOIN PRESTAMOCABECERA P ON S.CODSOLICITUD = P.CODSOLICITUD " _
            & " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " _
            & " LEFT OUTER JOIN PRESTAMOCOBRO PC ON PD.CODPRESTAMO = PC.CODPRESTAMO AND PD.NUMCUOTA = PC.NUMCUOTA " _
            & " LEFT OUTER JOIN PRESTAMOCAJAINGRESOCAB I ON PC.CODINGRESO = I.CODINGRESO " _
            & " LEFT OUTER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " _
            & " WHERE P.ELIMINADO = 0 " _
            & " AND PD.ELIMINADO = 0 " _
            & " AND CL.CODEMPRESA = " & empCodigo & " " & condiciones _
            & " ORDER BY CLIENTE, SOLICITUD, PRESTAMO, CUOTA, COMPROBANTE, INGRESO "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo1") = dr("NUMCLIENTE")
                row("Campo2") = dr("CLIENTE")
                row("Campo3") = dr("DIRECCION")
                row("Campo4") = dr("TELEFONO")
                row("Campo5") = dr("SOLICITUD")
                row("Campo6") = dr("PRESTAMO")
                row("Campo7") = dr("PLAZO")
                row("Campo8") = dr("FECHAENTREGA")
                row("Campo9") = dr("CUOTA")
                If dr("ELIMINADO") = "0" Then
                    row("Campo10") = dr("COMPROBANTE")
                    row("Campo11") = dr("INGRESO")
                    row("Campo12") = dr("ULTIMOPAGO")
                Else
                    row("Campo10") = ""
                    row("Campo11") = ""
                    row("Campo12") = ""
                End If
                If codMoneda = dr("CODMONEDA") Then
                    row("Numero1") = dr("CAPITAL")
                    row("Numero2") = dr("INTERES")
                    row("Numero4") = dr("AMORTIZACION")
                    row("Numero5") = dr("SALDOAMORTI")
                    row("Numero6") = dr("INTERESCUOTA")
                    row("Numero7") = dr("SALDOINTERES")
                    If dr("ELIMINADO") = "0" Then
                        row("Numero8") = dr("PAGOAMORTIZACION")
                        row("Numero9") = dr("PAGOINTERES")
                    Else
                        row("Numero8") = 0
                        row("Numero9") = 0
                    End If
                    row("Numero10") = dr("GASTOSADMINISTRATIVOS")
                Else
                    row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Math.Round(dr("AMORTIZACIONINFORME") / cotizacion, canDecimales)
                    row("Numero5") = Math.Round(dr("SALDOAMORTIINFORME") / cotizacion, canDecimales)
                    row("Numero6") = Math.Round(dr("INTERESCUOTAINFORME") / cotizacion, canDecimales)
                    row("Numero7") = Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales)
                    If dr("ELIMINADO") = "0" Then
                        row("Numero8") = Math.Round(dr("PAGOAMORTIZACIONINFORME") / cotizacion, canDecimales)
                        row("Numero9") = Math.Round(dr("PAGOINTERESINFORME") / cotizacion, canDecimales)
                    Else
                        row("Numero8") = 0
                        row("Numero9") = 0
                    End If
                    row("Numero10") = Math.Round(dr("GASTOSADMINISTRATIVOSINFORME") / cotizacion, canDecimales)
                End If
                row("Numero11") = row("Numero1") - row("Numero10")
                If codMoneda = dr("CODMONEDA") Then
                    row("Numero3") = dr("IMPORTECUOTA")
                Else
                    row("Numero3") = Math.Round(dr("IMPORTECUOTAINFORME") / cotizacion, canDecimales)
                End If
                row("Campo13") = dr("VENCIMIENTO")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow()
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo3") = desdeCliente
            row("Campo7") = hastaCliente
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Campo6") = desMoneda

            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    Public Function infPagosPorFecha(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal condicionCliente As String, ByVal desdeCargo As String, ByVal hastaCargo As String) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT CL.NUMCLIENTE, CONVERT(VARCHAR, PCI.FECHAINGRESO, 103) AS FECHA, " _
            & " RTRIM(P.NUMPRESTAMO) AS PRESTAMO, PC.NUMCUOTA AS CUOTA, RTRIM(SO.CUOTAS) AS PLAZO, " _
            & " PCI.CODMONEDA, PC.AMORTIZACION, (PC.AMORTIZACION * PCI.COTIZACION1) AS AMORTIZACIONINFORME, " _
            & " PC.INTERES, PC.SEGURO, (PC.SEGURO * PCI.COTIZACION1) AS SEGUROINFORME, (PC.INTERES * PCI.COTIZACION1) AS INTERESINFORME, " _
            & " PC.MORA, (PC.MORA * PCI.COTIZACION1) AS MORAINFORME,  " _
            & " RTRIM(T.NUMTIPOCOMPRO) AS COMPROBANTE, RTRIM(PCI.NUMINGRESO) AS INGRESO, " _
            & " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE " _
            & " FROM PRESTAMOCAJAINGRESOCAB PCI INNER JOIN TIPOCOMPROBANTE T ON PCI.CODCOMPROBANTE = T.CODCOMPROBANTE " _
            & " INNER JOIN PRESTAMOCLIENTE CL ON PCI.CODCLIENTE = CL.CODCLIENTE " _
            & " INNER JOIN PRESTAMOCOBRO PC ON PCI.CODINGRESO = PC.CODINGRESO " _
            & " INNER JOIN PRESTAMOCABECERA P ON PC.CODPRESTAMO = P.CODPRESTAMO " _
            & " INNER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " _
            & " WHERE PCI.ELIMINADO = 0 " _
            & condicionCliente _
            & vbCrLf & " AND CL.CODCARGO >= @desdeCargo AND CL.CODCARGO <= @hastaCargo AND PCI.CODEMPRESA = " & empCodigo & " " & condiciones _
            & " ORDER BY PCI.FECHAINGRESO, PRESTAMO, NUMCUOTA "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@desdeCargo", If(desdeCargo, ""))
            cmd.Parameters.AddWithValue("@hastaCargo", If(hastaCargo, ""))
            dr = cmd.ExecuteReader
            cmd.Parameters.Clear()
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo1") = dr("FECHA")
                row("Campo2") = dr("PRESTAMO")
                row("Campo3") = dr("CUOTA") & "/" & dr("PLAZO")
                row("Campo4") = dr("COMPROBANTE")
                row("Campo5") = dr("INGRESO")
                row("Campo6") = dr("CLIENTE")
                row("Campo7") = dr("NUMCLIENTE")
                If dr("CODMONEDA") = codMoneda Then
                    row("Numero1") = dr("AMORTIZACION")
                    row("Numero2") = dr("INTERES")
                    row("Numero3") = dr("MORA")
                    row("Numero4") = dr("SEGURO")
                Else
                    row("Numero1") = Math.Round(dr("AMORTIZACIONINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("MORAINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Math.Round(dr("SEGUROINFORME") / cotizacion, canDecimales)
                End If

                ds.Tables("Detalle").Rows.Add(row)

            Loop
            row = ds.Tables("Cabecera").NewRow()

            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            row("Campo6") = desMoneda

            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    Public Function infCuotas(ByVal codigo As String) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT PD.NUMCUOTA AS LIN, " _
                & " CONVERT(VARCHAR(10), PD.FECHAVCTO,103) AS VENCIMIENTO, " _
                & " PD.AMORTIZACION  AS AMORTIZACION, " _
                & " PD.INTERES AS INTERES, " _
                & " C.CODCLIENTE AS CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS CLIENTE, " _
                & " PD.CUOTA AS CUOTA, C.DIRECCION, C.TELEFONO, " _
                & " PD.SEGURO AS SEGURO, " _
                & " PD.SALDOAMORTI, PD.SALDOINTERES, PD.SALDOSEGURO, PD.SALDOCUOTA, " _
                & " PD.MORA, PD.MORACOBRADA, PD.PUNITORIO, PD.PUNITORIOCOBRADO " _
                & " FROM PRESTAMODETALLE PD " _
                & " INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO " _
                & " INNER JOIN PRESTAMOCLIENTE C ON PC.CODCLIENTE = C.CODCLIENTE " _
                & " WHERE PD.CODPRESTAMO = @codigo" _
                & "  AND PD.ELIMINADO = 0 " _
                & " ORDER BY LIN"
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@codigo", If(codigo, ""))
            dr = cmd.ExecuteReader
            cmd.Parameters.Clear()
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo7") = dr("TELEFONO")
                row("Campo3") = dr("LIN")
                row("Campo4") = dr("NUMCLIENTE")
                row("Campo8") = dr("DIRECCION")
                row("Campo6") = dr("CLIENTE")
                row("Numero1") = dr("AMORTIZACION")
                row("Numero2") = dr("INTERES")
                row("Numero3") = dr("MORA")
                row("Numero4") = dr("SEGURO")
                row("Numero5") = dr("CUOTA")
                row("Numero6") = dr("SALDOCUOTA")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            row = ds.Tables("Cabecera").NewRow()

            row("Campo1") = empDescripcion

            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

End Class
