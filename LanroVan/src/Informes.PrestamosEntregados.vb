Imports System.Data.SqlClient

Partial Public Class Informes

#Region "Declaraciones"

#End Region

#Region "Prestamo"

    ''' <summary>
    ''' Builds the dataset for a report of cash egresses that paid out loans. One SQL query joins
    ''' each egress to its cash box, cashier, branch, currency, concept and its association or
    ''' personal loan. Each result row is copied into the "Detalle" table of a dataset whose layout
    ''' is read from `direccion`, with amounts converted to the requested currency. A single
    ''' "Cabecera" row then records the title, company and filter ranges. The shared fields ds, sql,
    ''' cmd, dr, row and sqlc are reused across calls, and the connection is opened through
    ''' ser.Abrir and released through ser.Cerrar.
    ''' </summary>
    Public Function infRangoPrestamosEntregadosCaja(ByVal desdeSucursal As String, ByVal hastaSucursal As String, _
                                                   ByVal desdeCaja As String, ByVal hastaCaja As String, _
                                                   ByVal desdeCajero As String, ByVal hastaCajero As String, _
                                                   ByVal desdeAso As String, ByVal hastaAso As String, _
                                                   ByVal desdeSocio As String, ByVal hastaSocio As String, _
                                                   ByVal desdeCliente As String, ByVal hastaCliente As String, _
                                                   ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                                   ByVal codMoneda As Long, ByVal desMoneda As String, _
                                                   ByVal cotizacion As Decimal, _
                                                   ByVal canDecimales As Integer, _
                                                   ByVal titulo As Byte, _
                                                   ByVal condiciones As String, _
                                                   ByVal tipo As Byte) As DataSet
        ' ds is a shared field, so clearing it removes rows left by an earlier call on the same
        ' instance; without this the returned dataset would mix two reports.
        ds.Clear()
        sql = String.Empty

        ' The ORDEN columns are zero-padded keys so that text sorting follows numeric order:
        ' NUMEGRESO '42' becomes eighteen zeros followed by 42 and sorts before '100'.
        ' ORDENFECHAEGRESO stays a DATETIME, so dates sort chronologically instead of as
        ' dd/mm/yyyy text. The outer joins let an egress point to either kind of loan, and ISNULL
        ' turns the missing side into '' or 0, which the loop below depends on. IMPORTEINFORME is
        ' IMPORTE times COTIZACION1. The text in condiciones is appended after the company filter
        ' as it stands, so a non-empty value has to begin with a connector such as AND.
        sql = " SELECT " & vbNewLine & _
                " REPLICATE('0',20-LEN(RTRIM(E.NUMEGRESO)))+ LTRIM(RTRIM(E.NUMEGRESO)) AS ORDENEGRESO, " & vbNewLine & _
                " RTRIM(E.NUMEGRESO) AS NUMEGRESO, " & vbNewLine & _
                " CONVERT(VARCHAR(10), E.FECHAEGRESO,103) AS FECHAEGRESO, " & vbNewLine & _
                " CAST(E.FECHAEGRESO AS DATETIME) AS ORDENFECHAEGRESO, " & vbNewLine & _
                " CONVERT(VARCHAR(10), E.FECHAPROCESO,103) AS FECHAPROCESO, " & vbNewLine & _
                " REPLICATE('0',5-LEN(RTRIM(C.NUMCAJA)))+ LTRIM(RTRIM(C.NUMCAJA)) AS ORDENCAJA, " & vbNewLine & _
                " RTRIM(C.NUMCAJA) AS NUMCAJA, " & vbNewLine & _
                " RTRIM(C.DESCAJA) AS DESCAJA, " & vbNewLine & _
                " REPLICATE('0',20-LEN(RTRIM(CJ.DNICAJERO)))+ LTRIM(RTRIM(CJ.DNICAJERO)) AS ORDENCAJERO, " & vbNewLine & _
                " RTRIM(CJ.DNICAJERO) AS NUMCAJERO, " & vbNewLine & _
                " RTRIM(CJ.DESCAJERO) AS DESCAJERO, " & vbNewLine & _
                " REPLICATE('0',5-LEN(RTRIM(SU.NUMSUCURSAL)))+ LTRIM(RTRIM(SU.NUMSUCURSAL)) AS ORDENSUCURSAL, " & vbNewLine & _
                " RTRIM(SU.NUMSUCURSAL) AS NUMSUCURSAL, " & vbNewLine & _
                " RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL, " & vbNewLine & _
                " E.CODMONEDA  AS CODMONEDA, " & vbNewLine & _
                " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & vbNewLine & _
                " RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbNewLine & _
                " E.COTIZACION1 AS COTIZACION1, E.COTIZACION2 AS COTIZACION2, " & vbNewLine & _
                " RTRIM(CO.NUMCONCEPTO) AS NUMCONCEPTO, " & vbNewLine & _
                " RTRIM(CO.DESCONCEPTO) AS DESCONCEPTO, " & vbNewLine & _
                " E.IMPORTE AS IMPORTE, E.IMPORTE * E.COTIZACION1 AS IMPORTEINFORME, " & vbNewLine & _
                " E.RETENCION AS RETENCION, " & vbNewLine & _
                " RTRIM(E.OBSERVACION) AS OBSERVACION, " & vbNewLine & _
                " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+ LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & vbNewLine & _
                " ISNULL(RTRIM(A.NUMASOCIACION),'') AS NUMASOCIACION, " & vbNewLine & _
                " ISNULL(RTRIM(A.DESCRIPCION),'') AS DESCRIPCIONASO, " & vbNewLine & _
                " ISNULL(RTRIM(SO.NUMSOCIO),'') AS NUMSOCIO, " & vbNewLine & _
                " ISNULL(RTRIM(SO.APELLIDO)+ ' ' + RTRIM(SO.NOMBRE),'') AS SOCIO, " & vbNewLine & _
                " ISNULL(RTRIM(PA.ORDENCOMPRANRO),'') AS ORDENCOMPRANRO, " & vbNewLine & _
                " ISNULL(E.CODPRESTAMOASO,0) AS CODPRESTAMOASO, " & vbNewLine & _
                " ISNULL(CONVERT(VARCHAR(25),PA.NUMPRESTAMO),'') AS NUMPRESTAMOASO, " & vbNewLine & _
                " ISNULL(CONVERT(VARCHAR(10),PA.FECHAENTREGA,103),'') AS FECHAPRESTAMOASO, " & vbNewLine & _
                " ISNULL(RTRIM(PC.NUMCLIENTE),'') AS NUMCLIENTE, " & vbNewLine & _
                " ISNULL(RTRIM(PC.APELLIDO)+ ' ' + RTRIM(PC.NOMBRE),'') AS CLIENTE, " & vbNewLine & _
                " ISNULL(E.CODPRESTAMOPER,0) AS CODPRESTAMOPER, " & vbNewLine & _
                " ISNULL(CONVERT(VARCHAR(25),PP.NUMPRESTAMO),'') AS NUMPRESTAMOPER, " & vbNewLine & _
                " ISNULL(CONVERT(VARCHAR(10),PP.FECHAENTREGA,103),'') AS FECHAPRESTAMOPER " & vbNewLine & _
                " FROM PRESTAMOCAJAEGRESO E " & vbNewLine & _
                " INNER JOIN PRESTAMOCAJA C ON E.CODCAJA =  C.CODCAJA " & vbNewLine & _
                " INNER JOIN PRESTAMOCAJERO CJ ON E.CODCAJERO = CJ.CODCAJERO " & vbNewLine & _
                " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " & vbNewLine & _
                " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine & _
                " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " & vbNewLine & _
                " LEFT OUTER JOIN  ASOCIACIONPRESTAMOCAB PA ON E.CODPRESTAMOASO = PA.CODPRESTAMO " & vbNewLine & _
                " LEFT OUTER JOIN ASOCIACION A ON PA.CODASOCIACION = A.CODASOCIACION " & vbNewLine & _
                " LEFT OUTER JOIN ASOCIACIONSOCIOS SO ON PA.CODSOCIO = SO.CODSOCIO " & vbNewLine & _
                " LEFT OUTER JOIN PRESTAMOCABECERA PP ON E.CODPRESTAMOPER = PP.CODPRESTAMO " & vbNewLine & _
                " LEFT OUTER JOIN PRESTAMOCLIENTE PC ON PP.CODCLIENTE = PC.CODCLIENTE " & vbNewLine & _
                " WHERE E.ELIMINADO = 0 AND (E.CODPRESTAMOASO IS NOT NULL OR E.CODPRESTAMOPER IS NOT NULL) " & vbNewLine & _
                " AND E.CODEMPRESA = " & empCodigo & " " & condiciones & " "

        ' With tipo 1, cashiers are ordered by the padded key. Any other value orders by the raw
        ' NUMCAJERO text, where '9' sorts after '10'.
        If tipo = 1 Then
            sql &= " ORDER BY ORDENFECHAEGRESO, ORDENSUCURSAL, ORDENCAJA, ORDENCAJERO, ORDENASOCIACION, ORDENEGRESO "
        Else
            sql &= " ORDER BY ORDENFECHAEGRESO, ORDENSUCURSAL, ORDENCAJA, NUMCAJERO, ORDENASOCIACION, ORDENEGRESO "
        End If

        ' ReadXml has to run before any NewRow call, because it supplies the "Detalle" and
        ' "Cabecera" tables that are addressed by name below.
        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read
                row = ds.Tables("Detalle").NewRow()

                row.Item("Campo4") = dr.Item("NUMSUCURSAL")
                row.Item("Campo7") = dr.Item("DESSUCURSAL")

                row.Item("Campo10") = dr.Item("NUMCAJA")
                row.Item("Campo11") = dr.Item("DESCAJA")

                row.Item("Campo12") = dr.Item("NUMCAJERO")
                row.Item("Campo13") = dr.Item("DESCAJERO")

                row.Item("Campo1") = dr.Item("NUMEGRESO")
                row.Item("Campo8") = dr.Item("FECHAEGRESO")

                row.Item("Campo2") = dr.Item("FECHAPROCESO")
                row.Item("Campo3") = dr.Item("DESCONCEPTO")
                row.Item("Campo5") = dr.Item("NUMMONEDA")

                row.Item("Campo2") = dr.Item("FECHAPROCESO")

                row.Item("Campo9") = dr.Item("OBSERVACION")
                row.Item("Campo14") = dr.Item("DESCRIPCIONASO")

                ' CODPRESTAMOASO comes back as 0 when there is no association loan. A non-zero
                ' value shows the member's name and purchase order number; otherwise the client's
                ' name and personal loan number are shown. An egress linked to both kinds shows
                ' the association data.
                If dr.Item("CODPRESTAMOASO") <> 0 Then
                    row.Item("Campo17") = dr.Item("SOCIO")
                    row.Item("Campo16") = dr.Item("ORDENCOMPRANRO")
                Else
                    row.Item("Campo17") = dr.Item("CLIENTE")
                    row.Item("Campo16") = dr.Item("NUMPRESTAMOPER")
                End If

                ' Numero1 always keeps the amount in the egress's own currency, rounded to
                ' canDecimales places.
                row.Item("Numero1") = Math.Round(dr.Item("IMPORTE"), canDecimales)

                ' When the egress currency matches codMoneda, amounts are copied unchanged.
                ' Otherwise IMPORTEINFORME is divided by cotizacion: an IMPORTE of 100 with
                ' COTIZACION1 20 and cotizacion 4 gives 100 × 20 / 4 = 500.00 at two decimals.
                ' RETENCION is divided by cotizacion as stored. If cotizacion is 0 and a row needs
                ' conversion, the division throws and control passes to the Catch, so no Cabecera
                ' row is added.
                If dr.Item("CODMONEDA") = codMoneda Then
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTE"), canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("RETENCION"), canDecimales)
                Else
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEINFORME") / cotizacion, canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("RETENCION") / cotizacion, canDecimales)
                End If

                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' Exactly one header row is added after the loop, even when the query returned no
            ' detail rows.
            row = ds.Tables("Cabecera").NewRow

            ' titulo goes into a numeric column. The range values are stored only as display text
            ' for the header; the rows were filtered by condiciones and empCodigo alone.
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeSucursal
            row.Item("Campo3") = hastaSucursal
            row.Item("Campo4") = desdeCaja
            row.Item("Campo5") = hastaCaja
            row.Item("Campo6") = desdeCajero
            row.Item("Campo7") = hastaCajero
            row.Item("Campo11") = desdeAso
            row.Item("Campo12") = hastaAso
            row.Item("Campo13") = desdeSocio
            row.Item("Campo14") = hastaSocio
            row.Item("Campo15") = desdeCliente
            row.Item("Campo16") = hastaCliente
            row.Item("Campo8") = desdeFecha
            row.Item("Campo9") = hastaFecha
            row.Item("Campo10") = desMoneda

            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' On any failure the full exception text is shown, and the method still returns ds
            ' with whatever rows were added before the error.
            MsgBox(ex.ToString)
        Finally
            ' Runs on both success and failure, so the connection opened by ser.Abrir is always
            ' passed back to ser.Cerrar.
            ser.Cerrar(sqlc)
        End Try

        ' The caller receives the shared ds field itself, so its contents are cleared by the next
        ' call to this method on the same instance.
        Return ds
    End Function

#End Region

End Class
