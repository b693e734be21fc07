Partial Public Class Informes

#Region "Informes por rangos"
    Public Function infRangoPrestamosCobradosCaja(ByVal desdeSucursal As String, ByVal hastaSucursal As String, ByVal desdeCaja As String, ByVal hastaCaja As String, ByVal desdeCajero As String, ByVal hastaCajero As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        Dim importe, total As Decimal
        sql = ""
        sql = " SELECT  " & vbCrLf & _
        " REPLICATE('0',20-LEN(RTRIM(I.NUMINGRESO)))+ LTRIM(RTRIM(I.NUMINGRESO)) AS ORDENINGRESO, " & vbCrLf & _
        " RTRIM(I.NUMINGRESO) AS NUMINGRESO, " & vbCrLf & _
        " CONVERT(VARCHAR(10), I.FECHAINGRESO,103) AS FECHAINGRESO, " & vbCrLf & _
        " CAST(I.FECHAINGRESO AS DATETIME) AS ORDENFECHAINGRESO, " & vbCrLf & _
        " CONVERT(VARCHAR(10), I.FECHAPROCESO,103) AS FECHAPROCESO, " & vbCrLf & _
        " REPLICATE('0',5-LEN(RTRIM(C.NUMCAJA)))+ LTRIM(RTRIM(C.NUMCAJA)) AS ORDENCAJA, " & vbCrLf & _
        " RTRIM(C.NUMCAJA) AS NUMCAJA, " & vbCrLf & _
        " RTRIM(C.DESCAJA) AS DESCAJA, " & vbCrLf & _
        " REPLICATE('0',20-LEN(RTRIM(CJ.DNICAJERO)))+ LTRIM(RTRIM(CJ.DNICAJERO)) AS ORDENCAJERO, " & vbCrLf & _
        " RTRIM(CJ.DNICAJERO) AS NUMCAJERO, " & vbCrLf & _
        " RTRIM(CJ.DESCAJERO) AS DESCAJERO, " & vbCrLf & _
        " REPLICATE('0',5-LEN(RTRIM(SU.NUMSUCURSAL)))+ LTRIM(RTRIM(SU.NUMSUCURSAL)) AS ORDENSUCURSAL, " & vbCrLf & _
        " RTRIM(SU.NUMSUCURSAL) AS NUMSUCURSAL, " & vbCrLf & _
        " RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL, " & vbCrLf & _
        " I.CODMONEDA  AS CODMONEDA, " & vbCrLf & _
        " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & vbCrLf & _
        " RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
        " I.CODCOMPROBANTE AS CODCOMPROBANTE, " & vbCrLf & _
        " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " & vbCrLf & _
        " RTRIM(TC.DESCOMPROBANTE)  AS DESCOMPROBANTE, " & vbCrLf & _
        " I.COTIZACION1 AS COTIZACION1, I.COTIZACION2 AS COTIZACION2, " & vbCrLf & _
        " I.IMPORTE AS IMPORTE, I.IMPORTE * I.COTIZACION1 AS IMPORTEINFORME, " & vbCrLf & _
        " RTRIM(PC.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
        " ISNULL(RTRIM(PC.APELLIDO),'') + ' ' + ISNULL(RTRIM(PC.NOMBRE),'') AS CLIENTE, " & vbCrLf & _
        " RTRIM(PCO.DESCONCEPTO) AS DESCONCEPTO, " & vbCrLf & _
        " ISNULL(RTRIM(PCA.NUMPRESTAMO),'') AS NUMPRESTAMO, " & vbCrLf & _
        " PCOB.NUMCUOTA AS CUOTA, " & vbCrLf & _
        " PCOB.AMORTIZACION, (PCOB.AMORTIZACION * I.COTIZACION1) AS AMORTIZACIONINFORME, " & vbCrLf & _
        " PCOB.INTERES AS INTERES, " & vbCrLf & _
        " (PCOB.INTERES * I.COTIZACION1) AS INTERESINFORME, " & vbCrLf & _
        " PCOB.MORA, (PCOB.MORA * I.COTIZACION1) AS MORAINFORME, " & vbCrLf & _
        " IND.IMPORTE AS IMPORTECONCEPTO, IND.IMPORTE * I.COTIZACION1 AS IMPORTECONCEPTOINFORME " & vbCrLf & _
        " /* jPerez 20/04/2017 09:34 */ ,  ISNULL(PCOB.PUNITORIO, 0) AS PUNITORIO, ISNULL(PVD.PRECIOVENTABRUTO, 0) AS REDONDEO,  " & vbCrLf & _
        " ISNULL(((SELECT AMORTIZACION FROM PRESTAMODETALLE WHERE CODPRESTAMO = PCOB.CODPRESTAMO AND NUMCUOTA = PCOB.NUMCUOTA) + " & vbCrLf & _
        " (SELECT INTERES FROM PRESTAMODETALLE WHERE CODPRESTAMO = PCOB.CODPRESTAMO AND NUMCUOTA = PCOB.NUMCUOTA)),0) AS REDONDEO1, " & vbCrLf & _
        " ISNULL((SELECT CUOTA FROM PRESTAMODETALLE WHERE CODPRESTAMO = PCOB.CODPRESTAMO AND NUMCUOTA = PCOB.NUMCUOTA),0) AS REDONDEO2 " & vbCrLf & _
        " FROM PRESTAMOCAJAINGRESOCAB I " & vbCrLf & _
        " INNER JOIN PRESTAMOCAJA C ON I.CODCAJA =  C.CODCAJA " & vbCrLf & _
        " INNER JOIN PRESTAMOCAJERO CJ ON I.CODCAJERO = CJ.CODCAJERO " & vbCrLf & _
        " INNER JOIN MONEDA M ON I.CODMONEDA =  M.CODMONEDA " & vbCrLf & _
        " INNER JOIN TIPOCOMPROBANTE TC ON I.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
        " INNER JOIN SUCURSAL SU ON I.CODSUCURSAL = SU.CODSUCURSAL " & vbCrLf & _
        " INNER JOIN PRESTAMOCLIENTE PC ON PC.CODCLIENTE = I.CODCLIENTE " & vbCrLf & _
        " INNER JOIN PRESTAMOCAJAINGRESODET IND ON I.CODINGRESO = IND.CODINGRESO " & vbCrLf & _
        " INNER JOIN PRESTAMOCAJACONCEPTO PCO ON IND.CODCONCEPTO = PCO.CODCONCEPTO " & vbCrLf & _
        " INNER JOIN PRESTAMOCABECERA PCA ON IND.CODPRESTAMO = PCA.CODPRESTAMO " & vbCrLf & _
        " INNER JOIN PRESTAMOCOBRO PCOB ON I.CODINGRESO = PCOB.CODINGRESO AND IND.CODPRESTAMO = PCOB.CODPRESTAMO " & vbCrLf & _
        " AND IND.CODINGRESODET = (SELECT MIN(D.CODINGRESODET) FROM PRESTAMOCAJAINGRESODET D WHERE D.CODINGRESO = IND.CODINGRESO AND D.CODPRESTAMO = IND.CODPRESTAMO) " & vbCrLf & _
        " LEFT OUTER JOIN PRESTAMOVENTAS PV ON I.CODINGRESO = PV.CODINGRESO " & vbCrLf & _
        " LEFT OUTER JOIN PRESTAMOVENTASDETALLE PVD ON PV.CODVENTA = PVD.CODVENTA AND PVD.CODCONCEPTO = 160 " & vbCrLf & _
        " WHERE I.ELIMINADO = 0 AND I.CODEMPRESA = " & empCodigo & " " & condiciones & " "

        If tipo = 1 Then
            Me.sql &= " ORDER BY ORDENFECHAINGRESO, ORDENSUCURSAL, ORDENCAJA, ORDENCAJERO, ORDENINGRESO "
        Else
            Me.sql &= " ORDER BY ORDENFECHAINGRESO, ORDENSUCURSAL, ORDENCAJA, NUMCAJERO, ORDENINGRESO "
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = Me.sql
            dr = cmd.ExecuteReader()

            While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo1") = dr("FECHAPROCESO")
                row("Campo2") = dr("NUMSUCURSAL")
                row("Campo8") = dr("DESSUCURSAL")
                row("Campo3") = dr("NUMCAJA")
                row("Campo9") = dr("DESCAJA")
                row("Campo4") = dr("NUMCAJERO")
                row("Campo12") = dr("DESCAJERO")
                row("Campo5") = dr("NUMINGRESO")
                row("Campo6") = dr("NUMCOMPROBANTE")
                row("Campo13") = dr("NUMCLIENTE")
                row("Campo14") = dr("CLIENTE")

                row("Campo10") = dr("NUMPRESTAMO")
                row("Campo11") = dr("CUOTA")

                total = CDec(dr("REDONDEO2") - dr("REDONDEO1"))
                total = total

                If dr("CODMONEDA") = codMoneda Then
                    row("Numero1") = Math.Round(dr("AMORTIZACION"), canDecimales)
                    row("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                    row("Numero3") = Math.Round(dr("MORA"), canDecimales)
                    row("Numero4") = Math.Round(dr("PUNITORIO"), canDecimales)
                    If dr("REDONDEO") > 0 Then
                        row("Numero5") = Math.Round(dr("AMORTIZACION"), canDecimales) + Math.Round(dr("INTERES"), canDecimales) + Math.Round(dr("MORA"), canDecimales) + Math.Round(dr("PUNITORIO"), canDecimales) + Math.Round(total, canDecimales)
                        row("Numero6") = Math.Round(total, canDecimales)
                    Else
                        row("Numero5") = Math.Round(dr("AMORTIZACION"), canDecimales) + Math.Round(dr("INTERES"), canDecimales) + Math.Round(dr("MORA"), canDecimales) + Math.Round(dr("PUNITORIO"), canDecimales) + Math.Round(dr("REDONDEO"), canDecimales)
                        row("Numero6") = Math.Round(dr("REDONDEO"), canDecimales)
                    End If

                    importe = Math.Round(dr("AMORTIZACION"), canDecimales) + Math.Round(dr("INTERES"), canDecimales) + Math.Round(dr("MORA"), canDecimales) + Math.Round(dr("PUNITORIO"), canDecimales) + Math.Round(total, canDecimales)
                Else
                    row("Numero1") = Math.Round(dr("AMORTIZACIONINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    row("Numero3") = Math.Round(dr("MORAINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Math.Round(dr("PUNITORIO") * dr("COTIZACION1") / cotizacion, canDecimales)
                    If dr("REDONDEO") > 0 Then
                        row("Numero6") = Math.Round(total * dr("COTIZACION1") / cotizacion, canDecimales)
                    Else
                        row("Numero6") = Math.Round(dr("REDONDEO") * dr("COTIZACION1") / cotizacion, canDecimales)
                    End If
                    row("Numero5") = Math.Round(dr("AMORTIZACIONINFORME") / cotizacion, canDecimales) _
                                    + Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales) _
                                    + Math.Round(dr("MORAINFORME") / cotizacion, canDecimales) _
                                    + Math.Round(dr("PUNITORIO") * dr("COTIZACION1") / cotizacion, canDecimales) _
                                    + CDec(row("Numero6"))
                End If
                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdeSucursal
            row("Campo3") = hastaSucursal
            row("Campo4") = desdeCaja
            row("Campo5") = hastaCaja
            row("Campo6") = desdeCajero
            row("Campo7") = hastaCajero
            row("Campo8") = desdeCliente
            row("Campo9") = hastaCliente
            row("Campo10") = desdeFecha
            row("Campo11") = hastaFecha
            row("Campo12") = desMoneda

            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Me.ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

#End Region

End Class
