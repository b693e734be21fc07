Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' The settlement of the ALLAVEX loan screen (report InfLiquidacionPrestamoClienteNuevo2):
    ''' the same rows and header as infLiquidacionPrestamoCliente, for the loans its conditions pick.
    ''' </summary>
    Public Function infLiquidacionPrestamoCliente2(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                                   ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                                                   ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        Return infLiquidacionPrestamoCliente(desdeCliente, hastaCliente, desdeFecha, hastaFecha, codMoneda, desMoneda, cotizacion, canDecimales, titulo, condiciones, tipo)
    End Function

    ''' <summary>
    ''' Personal loans delivered in the range (condicion: a WHERE fragment on FECHAENTREGA, or
    ''' empty) with what was lent, what has been collected and what is still owed, by delivery date.
    ''' titulo 1 asks for the title on every page.
    ''' </summary>
    Public Function infPrestamosEstado(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condicion As String) As DataSet
        ds.Clear()
        sql = " SELECT RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, RTRIM(P.NUMPRESTAMO) AS PRESTAMO, " & _
              " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHA, RTRIM(M.NUMMONEDA) AS MONEDA, P.CAPITAL, P.INTERES, " & _
              " (P.CAPITAL - P.SALDOCAPITAL) + (P.INTERES - P.SALDOINTERES) AS COBRADO, P.SALDOCAPITAL + P.SALDOINTERES AS SALDO " & _
              " FROM PRESTAMOCABECERA P INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
              " WHERE P.ELIMINADO = 0 AND P.CODEMPRESA = " & empCodigo & If(If(condicion, "").Trim = "", "", " AND " & condicion) & _
              " ORDER BY P.FECHAENTREGA, P.NUMPRESTAMO "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow()
                row("Campo1") = dr("NUMCLIENTE")
                row("Campo2") = dr("CLIENTE")
                row("Campo3") = dr("PRESTAMO")
                row("Campo4") = dr("FECHA")
                row("Campo5") = dr("MONEDA")
                row("Numero1") = dr("CAPITAL")
                row("Numero2") = dr("INTERES")
                row("Numero3") = dr("COBRADO")
                row("Numero4") = dr("SALDO")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow()
            row("Campo1") = empDescripcion
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Numero2") = titulo
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' A member's account statement, one row per loan: the personal loans (client number, with
    ''' condicionPP on CL/P) and the association loans (member number, with condicionPA), in the
    ''' report currency. condiciones filters both by loan (alias P); tipo is not used.
    ''' </summary>
    Public Function infRangoExtractoCuentaSocio(ByVal desdeSocio As String, ByVal hastaSocio As String, ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                                ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                                                ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal condicionPP As String, ByVal condicionPA As String) As DataSet
        Return ExtractoSocio(False, desdeSocio, hastaSocio, desdeFecha, hastaFecha, codMoneda, desMoneda, cotizacion, canDecimales, titulo, condiciones, condicionPP, condicionPA)
    End Function

    ''' <summary>The same statement with one row per instalment of each loan (PD its instalment).</summary>
    Public Function infRangoExtractoCuentaSocioDetallado(ByVal desdeSocio As String, ByVal hastaSocio As String, ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                                         ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                                                         ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal condicionPP As String, ByVal condicionPA As String) As DataSet
        Return ExtractoSocio(True, desdeSocio, hastaSocio, desdeFecha, hastaFecha, codMoneda, desMoneda, cotizacion, canDecimales, titulo, condiciones, condicionPP, condicionPA)
    End Function

    ''' <summary>The detailed statement of the instalments already due and not fully paid (the screen adds its due-date window in condicionPP/PA).</summary>
    Public Function infRangoExtractoCuentaSocioDetalladoAtrasado(ByVal desdeSocio As String, ByVal hastaSocio As String, ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                                                 ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                                                                 ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte, ByVal condicionPP As String, ByVal condicionPA As String) As DataSet
        Return ExtractoSocio(True, desdeSocio, hastaSocio, desdeFecha, hastaFecha, codMoneda, desMoneda, cotizacion, canDecimales, titulo, _
                             condiciones & " AND PD.FECHAVCTO < GETDATE() AND (PD.SALDOAMORTI > 0 OR PD.SALDOINTERES > 0)", condicionPP, condicionPA)
    End Function

    Private Function ExtractoSocio(ByVal porCuota As Boolean, ByVal desdeSocio As String, ByVal hastaSocio As String, ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                   ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                                   ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionPP As String, ByVal condicionPA As String) As DataSet
        ds.Clear()
        Dim columnas As String = " RTRIM(P.NUMPRESTAMO) AS PRESTAMO, P.PLAZO, CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
              " CAST(P.FECHAENTREGA AS DATETIME) AS ORDENFECHA, P.CODMONEDA, ISNULL(P.COTIZACION1, 1) AS COTIZACION1, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
              " P.CAPITAL, P.INTERES, P.IMPORTECUOTA, P.SALDOCAPITAL, P.SALDOINTERES, " & _
              If(porCuota, " PD.NUMCUOTA AS CUOTA, CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS FECHAVCTO, PD.AMORTIZACION, PD.SALDOAMORTI, PD.INTERES AS INTERESCUOTA, PD.SALDOINTERES AS SALDOINTERESCUOTA ", _
                           " 0 AS CUOTA, '' AS FECHAVCTO, 0 AS AMORTIZACION, 0 AS SALDOAMORTI, 0 AS INTERESCUOTA, 0 AS SALDOINTERESCUOTA ")
        sql = " SELECT 'Personal' AS ORIGEN, RTRIM(CL.NUMCLIENTE) AS NUMSOCIO, LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS SOCIO, " & columnas & _
              " FROM PRESTAMOCABECERA P INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
              If(porCuota, " INNER JOIN PRESTAMODETALLE PD ON PD.CODPRESTAMO = P.CODPRESTAMO AND PD.ELIMINADO = 0 ", "") & _
              " WHERE P.ELIMINADO = 0 AND CL.CODEMPRESA = " & empCodigo & " " & condiciones & " " & condicionPP & _
              " UNION ALL " & _
              " SELECT 'Asociación' AS ORIGEN, RTRIM(CL.NUMSOCIO) AS NUMSOCIO, LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS SOCIO, " & columnas & _
              " FROM ASOCIACIONPRESTAMOCAB P INNER JOIN ASOCIACIONSOCIOS CL ON P.CODSOCIO = CL.CODSOCIO INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
              If(porCuota, " INNER JOIN ASOCIACIONPRESTAMODET PD ON PD.CODPRESTAMO = P.CODPRESTAMO AND ISNULL(PD.ELIMINADO, 0) = 0 ", "") & _
              " WHERE P.ELIMINADO = 0 AND P.CODEMPRESA = " & empCodigo & " " & condiciones & " " & condicionPA & _
              " ORDER BY NUMSOCIO, ORDENFECHA, PRESTAMO, CUOTA "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                ' Amounts of a loan in another currency go through its rate and the report's.
                Dim factor As Decimal = If(codMoneda = CLng(dr("CODMONEDA")) OrElse cotizacion = 0, 1D, CDec(dr("COTIZACION1")) / cotizacion)
                row = ds.Tables("Detalle").NewRow()
                row("Campo1") = dr("NUMSOCIO")
                row("Campo2") = dr("SOCIO")
                row("Campo3") = dr("ORIGEN")
                row("Campo6") = dr("PRESTAMO")
                row("Campo7") = dr("PLAZO")
                row("Campo8") = dr("FECHAENTREGA")
                row("Campo9") = If(porCuota, CStr(dr("CUOTA")), "")
                row("Campo11") = dr("FECHAVCTO")
                row("Campo13") = dr("NUMMONEDA")
                row("Numero1") = Math.Round(CDec(dr("CAPITAL")) * factor, canDecimales)
                row("Numero2") = Math.Round(CDec(dr("INTERES")) * factor, canDecimales)
                row("Numero3") = Math.Round(CDec(dr("IMPORTECUOTA")) * factor, canDecimales)
                row("Numero4") = Math.Round(CDec(dr("AMORTIZACION")) * factor, canDecimales)
                row("Numero5") = Math.Round(CDec(dr("SALDOAMORTI")) * factor, canDecimales)
                row("Numero6") = Math.Round(CDec(dr("INTERESCUOTA")) * factor, canDecimales)
                row("Numero7") = Math.Round(CDec(dr("SALDOINTERESCUOTA")) * factor, canDecimales)
                row("Numero13") = Math.Round(CDec(dr("SALDOCAPITAL")) * factor, canDecimales)
                row("Numero14") = Math.Round(CDec(dr("SALDOINTERES")) * factor, canDecimales)
                row("Numero15") = Math.Round((CDec(dr("SALDOCAPITAL")) + CDec(dr("SALDOINTERES"))) * factor, canDecimales)
                row("Numero16") = Math.Round((CDec(dr("SALDOAMORTI")) + CDec(dr("SALDOINTERESCUOTA"))) * factor, canDecimales)
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow()
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo3") = desdeSocio
            row("Campo7") = hastaSocio
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
End Class
