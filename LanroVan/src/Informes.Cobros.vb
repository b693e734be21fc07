Imports System.Data
Imports System.Data.SqlClient
Imports BD

Partial Public Class Informes

    Function infIngresoFormaCobro(ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                  ByVal desdeCaja As String, ByVal hastaCaja As String, _
                                  ByVal desdeCobro As String, ByVal hastaCobro As String, _
                                  ByVal desdeMoneda As String, ByVal hastamoneda As String, _
                                  ByVal codMoneda As Long, ByVal moneda As String, _
                                  ByVal cotizacion As String, ByVal canDecimales As Integer, _
                                  ByVal condiciones As String, ByVal condicionesVuelto As String) As DataSet
        ds.Clear()
        sql = ""

        'Filtro para los cobros
        sql = " SELECT CONVERT(VARCHAR, PCI.FECHAINGRESO, 103) AS FECHA," & _
              " CAST(PCI.FECHAINGRESO AS DATETIME) AS FECHAORDEN," & _
              " (RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " & _
              " F.CODFORCOBRO, RTRIM(F.DESFORCOBRO) AS FORMACOBRO, " & _
              " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS MONEDA, " & _
              " I.IMPORTE, (I.IMPORTE * I.COTIZACION1) AS IMPORTEINFORME, " & _
              " ISNULL(B.CODBANCO, '0') AS CODBANCO, ISNULL(RTRIM(B.DESBANCO), '') AS BANCO, " & _
              " ISNULL(RTRIM(CH.NUMCHEQUE), '') AS CHEQUE, " & _
              " ISNULL(CL.CODCLIENTE, '0') AS CODCLIENTE, ISNULL(LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)), '') AS CLIENTE, " & _
              " ISNULL(RTRIM(LIBRADOR), '') AS LIBRADOR, ISNULL(CONVERT(VARCHAR, CH.FECHAVENCIMIENTO, 103), '') AS VENCIMIENTO " & _
              " FROM PRESTAMOCAJAINGRESOCAB PCI INNER JOIN PRESTAMOCAJA PC ON PCI.CODCAJA = PC.CODCAJA " & _
              " INNER JOIN PRESTAMOCAJAINGFORCOB I ON PCI.CODINGRESO = I.CODINGRESO " & _
              " INNER JOIN TIPOFORMACOBRO F ON I.CODFORCOBRO = F.CODFORCOBRO " & _
              " INNER JOIN MONEDA M ON I.CODMONEDA = M.CODMONEDA " & _
              " LEFT OUTER JOIN PRESTAMOCAJAINGCHEQUE CH ON I.CODINGRESO = CH.CODINGRESO AND I.CODDETFORCOBRO = CH.CODDETFORCOB " & _
              " LEFT OUTER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON CH.CODCLIENTE = CL.CODCLIENTE " & _
              " WHERE I.ELIMINADO = 0 AND PCI.CODEMPRESA = " & empCodigo & " " & condiciones

        '  Union para traer el vuelto
        sql = sql & " UNION ALL " & _
              " SELECT CONVERT(VARCHAR, PCI.FECHAINGRESO, 103) AS FECHA," & _
              " CAST(PCI.FECHAINGRESO AS DATETIME) AS FECHAORDEN," & _
              " (RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " & _
              " 0 AS CODFORCOBRO, 'Vuelto' AS FORMACOBRO, " & _
              " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS MONEDA, " & _
              " -1 * PCI.VUELTOMI AS IMPORTE, -1 * (PCI.VUELTOMI * PCI.COTIZACION1) AS IMPORTEINFORME, " & _
              " '0' AS CODBANCO, '' AS BANCO, " & _
              " '' AS CHEQUE, " & _
              " '0' AS CODCLIENTE, '' AS CLIENTE, " & _
              " '' AS LIBRADOR, '' AS VENCIMIENTO " & _
              " FROM PRESTAMOCAJAINGRESOCAB PCI INNER JOIN MONEDA M ON PCI.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN PRESTAMOCAJA PC ON PCI.CODCAJA = PC.CODCAJA " & _
              " WHERE PCI.ELIMINADO = 0 AND PCI.VUELTOMI > 0 AND PCI.CODEMPRESA = " & empCodigo & " " & condicionesVuelto

        sql = sql & " ORDER BY FECHAORDEN, CAJA, FORMACOBRO, MONEDA "

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("FECHA")
                row.Item("Campo2") = dr.Item("CAJA")
                row.Item("Campo3") = dr.Item("CODFORCOBRO")
                row.Item("Campo4") = dr.Item("FORMACOBRO").ToString.Substring(0, 1).ToUpper & dr.Item("FORMACOBRO").ToString.Substring(1).ToLower

                row.Item("Campo5") = dr.Item("CODMONEDA")
                row.Item("Campo6") = dr.Item("MONEDA").ToString.Substring(0, 1).ToUpper & dr.Item("MONEDA").ToString.Substring(1).ToLower

                row.Item("Campo7") = dr.Item("CODBANCO")
                row.Item("Campo8") = dr.Item("BANCO")
                row.Item("Campo9") = dr.Item("CHEQUE")
                row.Item("Campo10") = dr.Item("LIBRADOR")

                row.Item("Numero1") = dr.Item("IMPORTE")

                If dr.Item("CODMONEDA") = codMoneda Then
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTE"), canDecimales)
                Else
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEINFORME") / cotizacion, canDecimales)
                End If

                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeFecha
            row.Item("Campo3") = hastaFecha
            row.Item("Campo4") = desdeCaja
            row.Item("Campo5") = hastaCaja
            row.Item("Campo6") = desdeCobro
            row.Item("Campo7") = hastaCobro
            row.Item("Campo8") = desdeMoneda
            row.Item("Campo9") = hastamoneda
            row.Item("Campo10") = moneda
            row.Item("Campo11") = funcion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", codMoneda, empCodigo)
            row.Item("Numero1") = cotizacion
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ds.Clear()
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

    Function infChequesCobrados(ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                ByVal desdeCaja As String, ByVal hastaCaja As String, _
                                ByVal desdeMoneda As String, ByVal hastamoneda As String, _
                                ByVal codMoneda As Long, ByVal moneda As String, _
                                ByVal cotizacion As String, ByVal canDecimales As Integer, _
                                ByVal condiciones As String) As DataSet
        ds.Clear()
        sql = ""

    sql = " SELECT RTRIM(C.NUMCAJA) AS CAJA, " & _
          " CONVERT(VARCHAR(10), CH.FECHAINGRESO, 103) AS FECHA, " & _
          " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
          " RTRIM(B.DESBANCO) AS BANCO, RTRIM(CH.NUMCHEQUE) AS CHEQUE, " & _
          " RTRIM(CH.LIBRADOR) AS LIBRADOR, " & _
          " CONVERT(VARCHAR(10), CH.FECHAVENCIMIENTO, 103) AS VENCIMIENTO, " & _
          " CH.IMPORTE, CH.IMPORTE * CH.COTIZACION1 AS IMPORTEINFORME, " & _
          " (CASE ISNULL(PE.CODCHEQUE, 0) WHEN 0 THEN 'No' ELSE 'Si' END) AS EGRESO " & _
          " FROM PRESTAMOCAJAINGCHEQUE CH INNER JOIN PRESTAMOCAJAINGRESOCAB I ON I.CODINGRESO = CH.CODINGRESO " & _
          " INNER JOIN PRESTAMOCAJA C ON C.CODCAJA = I.CODCAJA " & _
          " INNER JOIN MONEDA M ON M.CODMONEDA = CH.CODMONEDA " & _
          " INNER JOIN BANCO B ON B.CODBANCO = CH.CODBANCO " & _
          " LEFT OUTER JOIN PRESTAMOCAJAEGRESOCHEQUE PE ON PE.CODCHEQUE = CH.CODCHEQUE " & _
          " WHERE I.CODEMPRESA = " & empCodigo & " " & condiciones & " AND CH.ELIMINADO = 0 " & _
          " ORDER BY CH.FECHAINGRESO, FECHA, NUMMONEDA, BANCO, CHEQUE"

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CAJA")
                row.Item("Campo2") = dr.Item("NUMMONEDA")
                row.Item("Campo7") = dr.Item("FECHA")
                row.Item("Campo3") = dr.Item("BANCO")
                row.Item("Campo4") = dr.Item("CHEQUE")
                row.Item("Campo6") = dr.Item("EGRESO")
                row.Item("Campo5") = dr.Item("LIBRADOR")
                row.Item("Campo8") = dr.Item("VENCIMIENTO")
                row.Item("Numero1") = dr.Item("IMPORTE")

                If dr.Item("CODMONEDA") = codMoneda Then
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTE"), canDecimales)
                Else
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEINFORME") / cotizacion, canDecimales)
                End If

                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeFecha
            row.Item("Campo3") = hastaFecha
            row.Item("Campo4") = desdeCaja
            row.Item("Campo5") = hastaCaja
            row.Item("Campo8") = desdeMoneda
            row.Item("Campo9") = hastamoneda
            row.Item("Campo10") = moneda
            row.Item("Campo11") = funcion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", codMoneda, empCodigo)
            row.Item("Numero1") = cotizacion
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ds.Clear()
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function


    Function infRangoRetencionAsociacion(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, _
                        ByVal desdeFecha As String, ByVal hastaFecha As String, _
                        ByVal codMoneda As Long, ByVal desMoneda As String, _
                        ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, _
                        ByVal condiciones As String, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""

        sql = " SELECT  " & _
        " REPLICATE('0',20-LEN(RTRIM(E.NUMEGRESO)))+ LTRIM(RTRIM(E.NUMEGRESO)) AS ORDENEGRESO, " & _
        " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+ LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
        " RTRIM(E.NUMEGRESO) AS NUMEGRESO, " & _
        " CONVERT(VARCHAR(10), E.FECHAEGRESO,103) AS FECHAEGRESO, " & _
        " CAST(E.FECHAEGRESO AS DATETIME) AS ORDENFECHAEGRESO, " & _
        " CONVERT(VARCHAR(10), E.FECHAPROCESO,103) AS FECHAPROCESO, " & _
        " E.CODMONEDA  AS CODMONEDA, " & _
        " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
        " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
        " E.COTIZACION1 AS COTIZACION1, E.COTIZACION2 AS COTIZACION2, " & _
        " RTRIM(CO.NUMCONCEPTO) AS NUMCONCEPTO, " & _
        " RTRIM(CO.DESCONCEPTO) AS DESCONCEPTO, " & _
        " E.IMPORTE AS IMPORTEEGRESO, E.IMPORTE * E.COTIZACION1 AS IMPORTEEGRESOINFORME, " & _
        " E.RETENCION AS RETENCION, E.RETENCION * E.COTIZACION1 AS RETENCIONINFORME, " & _
        " RTRIM(E.OBSERVACION) AS OBSERVACION, " & _
        " ISNULL(RTRIM(A.NUMASOCIACION),'') AS NUMASOCIACION, " & _
        " ISNULL(RTRIM(A.DESCRIPCION),'') AS DESCRIPCIONASO, " & _
        " ISNULL(E.CODPRESTAMOASO,0) AS CODPRESTAMOASO, " & _
        " ISNULL(CONVERT(VARCHAR(25),PA.NUMPRESTAMO),'') AS NUMPRESTAMOASO, " & _
        " ISNULL(CONVERT(VARCHAR(10),PA.FECHAENTREGA,103),'') AS FECHAPRESTAMOASO " & _
        " FROM PRESTAMOCAJAEGRESO E " & _
        " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " & _
        " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " & _
        " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " & _
        " INNER JOIN ASOCIACIONPRESTAMOCAB PA ON E.CODPRESTAMOASO = PA.CODPRESTAMO " & _
        " INNER JOIN ASOCIACION A ON PA.CODASOCIACION = A.CODASOCIACION " & _
        " WHERE E.ELIMINADO = 0 AND E.RETENCION > 0 AND E.CODEMPRESA = " & _
        empCodigo & " " & condiciones & " "


        If tipo = 1 Then

            sql = sql & " ORDER BY ORDENASOCIACION, ORDENFECHAEGRESO"

        Else

            sql = sql & " ORDER BY ORDENASOCIACION, ORDENFECHAEGRESO"

        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow

                row.Item("Campo4") = dr.Item("NUMASOCIACION")
                row.Item("Campo7") = dr.Item("DESCRIPCIONASO")
                row.Item("Campo1") = dr.Item("NUMEGRESO")
                row.Item("Campo8") = dr.Item("FECHAEGRESO")
                row.Item("Campo2") = dr.Item("FECHAPROCESO")

                row.Item("Campo3") = dr.Item("DESCONCEPTO")

                row.Item("Campo5") = dr.Item("NUMMONEDA")
                row.Item("Campo2") = dr.Item("FECHAPROCESO")
                row.Item("Campo9") = dr.Item("OBSERVACION")
                row.Item("Numero1") = Math.Round(dr.Item("IMPORTEEGRESO"), canDecimales)
                row.Item("Numero3") = Math.Round(dr.Item("RETENCION"), canDecimales)

                If dr.Item("CODMONEDA") = codMoneda Then
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEEGRESO"), canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("RETENCION"), canDecimales)
                Else
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEEGRESOINFORME") / cotizacion, canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("RETENCIONINFORME") / cotizacion, canDecimales)
                End If

                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeAsociacion
            row.Item("Campo3") = hastaAsociacion
            row.Item("Campo8") = desdeFecha
            row.Item("Campo9") = hastaFecha
            row.Item("Campo10") = desMoneda

            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ds.Clear()
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

End Class
