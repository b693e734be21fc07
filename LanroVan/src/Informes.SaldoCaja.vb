Imports BD
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class Informes


    Public Function infSaldoCajaMonedaFormaCobro(ByVal desdeCaja As String, ByVal hastaCaja As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal desdeHora As String, ByVal hastaHora As String, ByVal hora As Boolean, ByVal codMoneda As Long, ByVal moneda As String, ByVal cotizacion As String, ByVal canDecimales As Integer, ByVal tipo As Integer, ByVal condicionesIngreso As String, ByVal condicionesEgreso As String) As DataSet
        Dim d As String
        ds.Clear()
        sql = ""
        'SALDO INGRESOS DE DIA
        sql = _
        " /*INGRESOS*/ " + _
        " SELECT 1 AS MOVIMIENTO, 'Ingresos del día en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " + _
        " CONVERT(VARCHAR, MAX(PCIC.FECHAINGRESO), 103) AS FECHA, " + _
        " CAST(MAX(PCIC.FECHAINGRESO) AS DATETIME) AS FECHAORDEN, " + _
        " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " + _
        " MAX(TF.CODFORCOBRO) AS CODFORCOBRO, MAX(RTRIM(TF.NUMFORCOBRO)) AS NUMFORCOBRO, MAX(RTRIM(TF.DESFORCOBRO)) AS DESFORCOBRO, " + _
        " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " + _
        " MAX(PCIF.COTIZACION1) AS COTIZACION, " + _
        " SUM(PCIF.IMPORTE) AS IMPORTE, " + _
        " SUM(PCIF.IMPORTE * PCIF.COTIZACION1) AS IMPORTEINFORME " + _
        " FROM PRESTAMOCAJAINGRESODET PCID INNER JOIN PRESTAMOCAJAINGRESOCAB PCIC ON PCID.CODINGRESO = PCIC.CODINGRESO " + _
        " INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " + _
        " INNER JOIN PRESTAMOCAJAINGFORCOB PCIF ON PCIC.CODINGRESO = PCIF.CODINGRESO " + _
        " INNER JOIN TIPOFORMACOBRO TF ON PCIF.CODFORCOBRO = TF.CODFORCOBRO " + _
        " INNER JOIN MONEDA M ON PCIF.CODMONEDA = M.CODMONEDA " + _
        " WHERE PCIC.ELIMINADO = 0 " + _
        " AND PCIC.CODEMPRESA = " & empCodigo & _
        " " & condicionesIngreso & _
        " GROUP BY PCIC.FECHAINGRESO, PCIC.CODCAJA, PCIF.CODMONEDA, PCIF.CODFORCOBRO " + _
        " /*INGRESOS*/ " + _
        " UNION ALL " + _
        " /*VUELTO*/ " + _
        " SELECT 1 AS MOVIMIENTO, 'Ingresos del día en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " + _
        " CONVERT(VARCHAR, MAX(PCIC.FECHAINGRESO), 103) AS FECHA, " + _
        " CAST(MAX(PCIC.FECHAINGRESO) AS DATETIME) AS FECHAORDEN, " + _
        " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " + _
        " 0 AS CODFORCOBRO, 'EFE' AS NUMFORCOBRO, 'EFECTIVO' AS DESFORCOBRO, " + _
        " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " + _
        " MAX(PCIC.COTIZACION1) AS COTIZACION, " + _
        " -1 * SUM(PCIC.VUELTOMI) AS IMPORTE, " + _
        " -1 * SUM(PCIC.VUELTOMI * PCIC.COTIZACION1) AS IMPORTEINFORME " + _
        " FROM PRESTAMOCAJAINGRESOCAB PCIC INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " + _
        " INNER JOIN MONEDA M ON PCIC.CODMONEDA = M.CODMONEDA " + _
        " WHERE PCIC.ELIMINADO = 0 " + _
        " AND PCIC.CODEMPRESA = " + CStr(empCodigo) + " " + condicionesIngreso + _
        " GROUP BY PCIC.FECHAINGRESO, PCIC.CODCAJA, PCIC.CODMONEDA " + _
        " /*VUELTO*/ " + _
        " UNION ALL " + _
        " /*EGRESOS*/ " + _
        " SELECT 2 AS MOVIMIENTO, 'Egresos/Desembolsos en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " + _
        " CONVERT(VARCHAR, MAX(PCE.FECHAEGRESO), 103) AS FECHA, " + _
        " CAST(MAX(PCE.FECHAEGRESO) AS DATETIME) AS FECHAORDEN, " + _
        " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " + _
        " MAX(TF.CODFORCOBRO) AS CODFORCOBRO, MAX(RTRIM(TF.NUMFORCOBRO)) AS NUMFORCOBRO, MAX(RTRIM(TF.DESFORCOBRO)) AS DESFORCOBRO, " + _
        " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " + _
        "  MAX(PCE.COTIZACION1) AS COTIZACION, " + _
        " SUM(PCE.IMPORTE) AS IMPORTE, " + _
        " SUM(PCE.IMPORTE * PCE.COTIZACION1) AS IMPORTE " + _
        " FROM PRESTAMOCAJAEGRESO PCE INNER JOIN PRESTAMOCAJA PC ON PCE.CODCAJA = PC.CODCAJA " + _
        " INNER JOIN MONEDA M ON PCE.CODMONEDA = M.CODMONEDA " + _
        " INNER JOIN TIPOFORMACOBRO TF ON TF.CODFORCOBRO = PCE.CODFORCOBRO " + _
        " WHERE PCE.ELIMINADO = 0 " + _
        " AND PCE.CODEMPRESA = " + CStr(empCodigo) + " " + condicionesEgreso + _
        " GROUP BY PCE.FECHAEGRESO, PCE.CODCAJA, PCE.CODMONEDA, PCE.CODFORCOBRO " + _
        " /*EGRESOS*/ " + _
        " ORDER BY FECHAORDEN, CAJA, NUMMONEDA, NUMFORCOBRO, MOVIMIENTO"
        'SALDO FIN INGRESOS DE DIA
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                If d <> CStr(dr("FECHA")) & "|" & CStr(dr("CODCAJA")) Then
                    d = CStr(dr("FECHA")) & "|" & CStr(dr("CODCAJA"))
                    sql = ""
                    sql = "SELECT CS.SALDOINICIAL AS IMPORTE, (CS.SALDOINICIAL * CS.COTIZACION1) AS IMPORTEINFORME, CS.CODFORCOBRO AS CODFORCOBRO, RTRIM(TF.NUMFORCOBRO) AS NUMFORCOBRO, " + _
                    "RTRIM(TF.DESFORCOBRO) AS DESFORCOBRO, CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " + _
                    "CS.COTIZACION1 AS COTIZACION " + _
                    " FROM PRESTAMOCAJACIERRE CCI INNER JOIN PRESTAMOCAJASALDO CS ON CCI.NUMCIERRE = CS.NUMCIERRE " + _
                    "INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA " + _
                    "INNER JOIN TIPOFORMACOBRO TF ON CS.CODFORCOBRO = TF.CODFORCOBRO " + _
                    "WHERE CCI.CODCAJA = " & dr("CODCAJA") & _
                    " AND CCI.CODEMPRESA = " & empCodigo & _
                    " AND CCI.FECCIERRE = CONVERT(DATETIME, '" & dr("FECHA") & "', 103) " + _
                    "ORDER BY NUMMONEDA, NUMFORCOBRO"
                    Try
                        ser.Abrir(sqlc1)
                        cmd1.Connection = sqlc1
                        cmd1.CommandText = sql
                        dr1 = cmd1.ExecuteReader
                        If Not dr1.HasRows Then
                            dr1.Close()
                            sql = ""
                            ' saldo recuperado buscando el ultimo cierre
                            sql = "SELECT CS.SALDOCIERRE AS IMPORTE, (CS.SALDOCIERRE * CS.COTIZACION1) AS IMPORTEINFORME, CS.CODFORCOBRO AS CODFORCOBRO, RTRIM(TF.NUMFORCOBRO) AS NUMFORCOBRO, " + _
                            "RTRIM(TF.DESFORCOBRO) AS DESFORCOBRO, CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " + _
                            "CS.COTIZACION1 AS COTIZACION FROM PRESTAMOCAJASALDO CS INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA " + _
                            "INNER JOIN TIPOFORMACOBRO TF ON CS.CODFORCOBRO = TF.CODFORCOBRO WHERE CS.NUMCIERRE = " + _
                            "(SELECT MAX(CCI.NUMCIERRE) FROM PRESTAMOCAJACIERRE CCI WHERE CCI.CODCAJA = " & dr("CODCAJA") & _
                            " AND CCI.CODEMPRESA = " & empCodigo & _
                            " AND CCI.FECCIERRE < CONVERT(DATETIME, '" & dr("FECHA") & "', 103)) ORDER BY NUMMONEDA, NUMFORCOBRO"
                            cmd1.CommandText = sql
                            dr1 = cmd1.ExecuteReader
                        End If
                        While dr1.Read
                            row = ds.Tables("Detalle").NewRow
                            row("Campo1") = dr("FECHA")
                            row("Campo2") = dr("CAJA")
                            row("Campo3") = "1"
                            row("Campo4") = "SALDO INICIAL"
                            row("Campo5") = "Ingresos del día en " & CStr(dr1("DESMONEDA")).ToLower
                            row("Campo8") = dr1("NUMFORCOBRO")
                            row("Campo9") = dr1("DESFORCOBRO")
                            row("Campo6") = dr1("NUMMONEDA")
                            row("Campo7") = dr1("DESMONEDA")
                            row("Numero5") = dr1("COTIZACION")
                            row("Numero1") = dr1("IMPORTE")
                            If codMoneda = dr1("CODMONEDA") Then
                                row("Numero2") = dr1("IMPORTE")
                            Else
                                row("Numero2") = Math.Round(dr1("IMPORTEINFORME") / cotizacion, canDecimales)
                            End If
                            ds.Tables("Detalle").Rows.Add(row)
                        End While
                    Catch ex As Exception
                        Throw
                    Finally
                        dr1.Close()
                    End Try
                    If tipo = 1 Then
                        sql = ""
                        sql = "SELECT CS.SALDOCIERRE AS IMPORTE, (CS.SALDOCIERRE * CS.COTIZACION1) AS IMPORTEINFORME, CS.CODFORCOBRO AS CODFORCOBRO, RTRIM(TF.NUMFORCOBRO) AS NUMFORCOBRO, " + _
                        "RTRIM(TF.DESFORCOBRO) AS DESFORCOBRO, CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " + _
                        "CS.COTIZACION1 AS COTIZACION " + _
                        "FROM PRESTAMOCAJACIERRE CCI INNER JOIN PRESTAMOCAJASALDO CS ON CCI.NUMCIERRE = CS.NUMCIERRE " + _
                        "INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA " + _
                        "INNER JOIN TIPOFORMACOBRO TF ON CS.CODFORCOBRO = TF.CODFORCOBRO " + _
                        "WHERE CCI.CODCAJA = " & dr("CODCAJA") & _
                        " AND CCI.CODEMPRESA = " & empCodigo & _
                        " AND CCI.FECCIERRE = CONVERT(DATETIME, '" & dr("FECHA") & "', 103) " + _
                        "ORDER BY NUMMONEDA, NUMFORCOBRO"
                        Try
                            cmd1.CommandText = sql
                            dr1 = cmd1.ExecuteReader
                            While dr1.Read
                                row = ds.Tables("Detalle").NewRow
                                row("Campo1") = dr("FECHA")
                                row("Campo2") = dr("CAJA")
                                row("Campo3") = "1"
                                row("Campo4") = "SALDO REAL"
                                row("Campo5") = "Ingresos del día en " & CStr(dr1("DESMONEDA")).ToLower
                                row("Campo8") = dr1("NUMFORCOBRO")
                                row("Campo9") = dr1("DESFORCOBRO")
                                row("Campo6") = dr1("NUMMONEDA")
                                row("Campo7") = dr1("DESMONEDA")
                                row("Numero5") = dr1("COTIZACION")
                                row("Numero1") = dr1("IMPORTE")
                                If codMoneda = dr1("CODMONEDA") Then
                                    row("Numero2") = dr1("IMPORTE")
                                Else
                                    row("Numero2") = Math.Round(dr1("IMPORTEINFORME") / cotizacion, canDecimales)
                                End If
                                ds.Tables("Detalle").Rows.Add(row)
                            End While
                        Catch ex As Exception
                            MsgBox(ex.ToString)
                        Finally
                            dr1.Close()
                        End Try
                    End If
                End If
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("FECHA")
                row("Campo2") = dr("CAJA")
                row("Campo3") = dr("MOVIMIENTO")
                row("Campo4") = "INGRESO"
                row("Campo5") = dr("TITULO")
                row("Campo8") = dr("NUMFORCOBRO")
                row("Campo9") = dr("DESFORCOBRO")
                row("Campo6") = dr("NUMMONEDA")
                row("Campo7") = dr("DESMONEDA")
                row("Numero5") = dr("COTIZACION")
                If Not dr("MOVIMIENTO") = 2 Then
                    row("Numero1") = dr("IMPORTE")
                    If codMoneda = dr("CODMONEDA") Then
                        row("Numero2") = dr("IMPORTE")
                    Else
                        row("Numero2") = Math.Round(dr("IMPORTEINFORME") / cotizacion, canDecimales)
                    End If
                Else
                    row("Numero3") = dr("IMPORTE")
                    If codMoneda = dr("CODMONEDA") Then
                        row("Numero4") = dr("IMPORTE")
                    Else
                        row("Numero4") = Math.Round(dr("IMPORTEINFORME") / cotizacion, canDecimales)
                    End If
                End If
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = empDescripcion
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            row("Campo4") = desdeCaja
            row("Campo5") = hastaCaja
            If hora Then
                row("Campo7") = desdeHora
                row("Campo8") = hastaHora
            End If
            row("Campo6") = moneda
            row("Numero2") = cotizacion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dr.Close()
            ser.Cerrar(sqlc)
            ser.Cerrar(sqlc1)
        End Try
        Return ds
    End Function

End Class
