Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data

Imports Funcion.Varios
Imports BD.Funciones

Partial Public Class Informes

#Region "Informes Caja"

    Public Function infDiarioCajaPorCajero(ByVal desdeCaja As String, ByVal hastaCaja As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal desdeHora As String, ByVal hastaHora As String, ByVal hora As Boolean, ByVal codMoneda As Long, ByVal moneda As String, ByVal cotizacion As String, ByVal canDecimales As Integer, ByVal tipo As Integer, ByVal condicionesIngreso As String, ByVal condicionesEgreso As String) As DataSet

        Dim fec As String
        ds.Clear()
        sql = ""
        sql = " SELECT * FROM ( /*INGRESOS*/ " & _
                " SELECT 1 AS MOVIMIENTO, 'Ingresos del día en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " & _
                " CONVERT(VARCHAR, MAX(PCIC.FECHAINGRESO), 103) AS FECHA, " & _
                " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " & _
                " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
                " MAX(PCIC.COTIZACION1) AS COTIZACION, " & _
                " MAX(RTRIM(PCC.DESCONCEPTO)) AS CONCEPTO, " & _
                " '' AS NUMFORCOBRO, '' AS DESFORCOBRO, " & _
                " '' AS DESBANCO, '' AS NUMCHEQUE, " & _
                " SUM(PCID.IMPORTE) AS IMPORTE, " & _
                " SUM(PCID.IMPORTE * PCIC.COTIZACION1) AS IMPORTEINFORME " & _
                " FROM PRESTAMOCAJAINGRESODET PCID INNER JOIN PRESTAMOCAJACONCEPTO PCC ON PCID.CODCONCEPTO = PCC.CODCONCEPTO " & _
                " INNER JOIN PRESTAMOCAJAINGRESOCAB PCIC ON PCID.CODINGRESO = PCIC.CODINGRESO " & _
                " INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " & _
                " INNER JOIN MONEDA M ON PCIC.CODMONEDA = M.CODMONEDA " & _
                " WHERE PCIC.ELIMINADO = 0 " & _
                " AND PCIC.CODEMPRESA = " & empCodigo & " " & condicionesIngreso & _
               " GROUP BY PCIC.FECHAINGRESO, PCIC.CODCAJA, PCIC.CODMONEDA, PCID.CODCONCEPTO " & _
                " /*INGRESOS*/ " & _
                " UNION ALL " & _
               " /*EGRESOS*/ " & _
               " SELECT 2 AS MOVIMIENTO, 'Egresos/Desembolsos en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " & _
                " CONVERT(VARCHAR, MAX(PCE.FECHAEGRESO), 103) AS FECHA, " & _
                " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " & _
                " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
                "  MAX(PCE.COTIZACION1) AS COTIZACION, " & _
                " MAX(RTRIM(PCC.DESCONCEPTO)) AS CONCEPTO, " & _
                " '' AS NUMFORCOBRO, '' AS DESFORCOBRO, " & _
                " '' AS DESBANCO, '' AS NUMCHEQUE, " & _
                " SUM(PCE.IMPORTE) AS IMPORTE, " & _
                " SUM(PCE.IMPORTE * PCE.COTIZACION1) AS IMPORTE " & _
                " FROM PRESTAMOCAJAEGRESO PCE INNER JOIN PRESTAMOCAJACONCEPTO PCC ON PCE.CODCONCEPTO = PCC.CODCONCEPTO " & _
                " INNER JOIN PRESTAMOCAJA PC ON PCE.CODCAJA = PC.CODCAJA " & _
                " INNER JOIN MONEDA M ON PCE.CODMONEDA = M.CODMONEDA " & _
                " WHERE PCE.ELIMINADO = 0 " & _
                " AND PCE.CODEMPRESA = " & empCodigo & " " & condicionesEgreso & _
                " GROUP BY PCE.FECHAEGRESO, PCE.CODCAJA, PCE.CODMONEDA, PCE.CODCONCEPTO " & _
                " /*EGRESOS*/ " & _
                " /* INGRESOS POR FORMA DE COBRO */ " & _
                " UNION ALL " & _
                " SELECT  3 AS MOVIMIENTO, 'Resumen de Ingresos en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " & _
                " CONVERT(VARCHAR, MAX(PCIC.FECHAINGRESO), 103) AS FECHA, " & _
                " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " & _
                " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
                " MAX(IFC.COTIZACION1) AS COTIZACION, " & _
                " MAX(FC.NUMFORCOBRO) AS CONCEPTO, " & _
                " MAX(RTRIM(FC.NUMFORCOBRO)) AS NUMFORCOBRO, " & _
                " MAX(RTRIM(FC.DESFORCOBRO)) AS DESFORCOBRO, " & _
                " CASE WHEN MAX(RTRIM(B.DESBANCO)) IS NULL THEN '' ELSE  'BANCO ' +  MAX(RTRIM(B.DESBANCO)) END AS DESBANCO, " & _
                " CASE WHEN MAX(RTRIM(CH.NUMCHEQUE)) IS NULL THEN '' ELSE 'Nº ' + MAX(RTRIM(CH.NUMCHEQUE)) END AS NUMCHEQUE, " & _
                " SUM(IFC.IMPORTE) AS IMPORTE , 0 AS IMPORTEINFORME " & _
                " FROM  PRESTAMOCAJAINGFORCOB IFC " & _
                " INNER JOIN PRESTAMOCAJAINGRESOCAB PCIC ON IFC.CODINGRESO = PCIC.CODINGRESO " & _
                " INNER JOIN TIPOFORMACOBRO FC ON IFC.CODFORCOBRO = FC.CODFORCOBRO " & _
                " INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " & _
                " INNER JOIN MONEDA M ON IFC.CODMONEDA = M.CODMONEDA " & _
                " LEFT OUTER JOIN PRESTAMOCAJAINGCHEQUE CH ON IFC.CODDETFORCOBRO = CH.CODDETFORCOB AND IFC.CODINGRESO = CH.CODINGRESO " & _
                " LEFT OUTER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " & _
                " WHERE PCIC.ELIMINADO = 0 AND PCIC.CODEMPRESA =  " & empCodigo & " " & condicionesIngreso & _
                " GROUP BY  PCIC.FECHAINGRESO, PCIC.CODCAJA, IFC.CODMONEDA, FC.NUMFORCOBRO, CH.NUMCHEQUE " & _
                " /* EGRESOS POR FORMA DE COBRO */ " & _
                " UNION ALL " & _
                " SELECT  4 AS MOVIMIENTO, 'Resumen de Egresos en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " & _
                " CONVERT(VARCHAR, MAX(PCE.FECHAEGRESO), 103) AS FECHA, " & _
                " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " & _
                " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
                " MAX(PCE.COTIZACION1) AS COTIZACION, " & _
                " MAX(FC.NUMFORCOBRO) AS CONCEPTO, " & _
                " MAX(RTRIM(FC.NUMFORCOBRO)) AS NUMFORCOBRO, " & _
                " MAX(RTRIM(FC.DESFORCOBRO)) AS DESFORCOBRO, " & _
                " CASE WHEN MAX(RTRIM(B.DESBANCO)) IS NULL THEN '' ELSE  'BANCO ' +  MAX(RTRIM(B.DESBANCO)) END AS DESBANCO, " & _
                " CASE WHEN MAX(RTRIM(CH.NUMCHEQUE)) IS NULL THEN '' ELSE 'Nº ' + MAX(RTRIM(CH.NUMCHEQUE)) END AS NUMCHEQUE, " & _
                " CASE WHEN MAX(RTRIM(FC.NUMFORCOBRO)) <> 'CHE' THEN " & _
                " SUM(PCE.IMPORTE) " & _
                " ELSE " & _
                " SUM(CH.IMPORTE) " & _
                " END AS IMPORTE, " & _
                " 0 AS IMPORTEINFORME " & _
                " FROM  PRESTAMOCAJAEGRESO PCE " & _
                " INNER JOIN TIPOFORMACOBRO FC ON PCE.CODFORCOBRO = FC.CODFORCOBRO " & _
                " INNER JOIN PRESTAMOCAJA PC ON PCE.CODCAJA = PC.CODCAJA " & _
                " INNER JOIN MONEDA M ON PCE.CODMONEDA = M.CODMONEDA " & _
                " INNER JOIN PRESTAMOCAJACONCEPTO C ON PCE.CODCONCEPTO = C.CODCONCEPTO " & _
                " LEFT OUTER JOIN PRESTAMOCAJAEGRESOCHEQUE PCEC ON PCE.CODEGRESO = PCEC.CODEGRESO " & _
                " LEFT OUTER JOIN PRESTAMOCAJAINGCHEQUE CH ON PCEC.CODCHEQUE = CH.CODCHEQUE " & _
                " LEFT OUTER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " & _
                " WHERE PCE.ELIMINADO = 0 AND PCE.CODEMPRESA =  " & empCodigo & " " & condicionesEgreso & _
                " GROUP BY  PCE.FECHAEGRESO, PCE.CODCAJA, PCE.CODMONEDA, FC.NUMFORCOBRO, CH.NUMCHEQUE " & _
                " /* EGRESOS POR FORMA DE COBRO */ " & _
                " UNION ALL " & _
                " /* SALDO FORMA DE COBRO */ " & _
                " SELECT  5 AS MOVIMIENTO, 'SALDO DE CAJA Nº ' + MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) + ' EN ' + MAX(RTRIM((M.DESMONEDA))) AS TITULO, " & _
                " CONVERT(VARCHAR, MAX(PCIC.FECHAINGRESO), 103) AS FECHA, " & _
                " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " & _
                " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
                " MAX(IFC.COTIZACION1) AS COTIZACION, " & _
                " MAX(FC.NUMFORCOBRO) AS CONCEPTO, " & _
                " MAX(RTRIM(FC.NUMFORCOBRO)) AS NUMFORCOBRO, " & _
                " MAX(RTRIM(FC.DESFORCOBRO)) AS DESFORCOBRO, " & _
                " '' AS DESBANCO, " & _
                " '' AS NUMCHEQUE, " & _
                " SUM(IFC.IMPORTE) - " & _
                "ISNULL(" & _
                "(SELECT SUM(E.IMPORTE) FROM PRESTAMOCAJAEGRESO E " & _
                " INNER JOIN TIPOFORMACOBRO FCC ON E.CODFORCOBRO = FCC.CODFORCOBRO " & _
                " INNER JOIN MONEDA MM ON E.CODMONEDA = MM.CODMONEDA " & _
                " INNER JOIN PRESTAMOCAJA PCC ON E.CODCAJA = PCC.CODCAJA " & _
                " WHERE E.CODEMPRESA =  " & empCodigo & " " & _
                " AND E.FECHAEGRESO >= MAX(PCIC.FECHAINGRESO) " & _
                " AND E.FECHAEGRESO <= MAX(PCIC.FECHAINGRESO) " & _
                " AND PCC.CODCAJA = MAX(PC.CODCAJA) " & _
                " AND MM.CODMONEDA = MAX(M.CODMONEDA) " & _
                " AND FCC.CODFORCOBRO = MAX(FC.CODFORCOBRO) " & _
                " AND E.ELIMINADO = 0 " & _
                " AND E.CODCONCEPTO IS NOT NULL ),0) + " & _
                " ISNULL((SELECT CS.SALDOCIERRE " & _
                " FROM PRESTAMOCAJASALDO CS " & _
                " INNER JOIN MONEDA MM ON CS.CODMONEDA = MM.CODMONEDA " & _
                " INNER JOIN TIPOFORMACOBRO FCC ON CS.CODFORCOBRO = FCC.CODFORCOBRO " & _
               " WHERE " & _
               " FCC.CODFORCOBRO = MAX(FC.CODFORCOBRO) " & _
               " AND MM.CODMONEDA = MAX(M.CODMONEDA) " & _
               " AND CS.NUMCIERRE = (SELECT MAX(CCI.NUMCIERRE) " & _
               " FROM PRESTAMOCAJACIERRE CCI " & _
               " INNER JOIN PRESTAMOCAJA PCC ON PCC.CODCAJA = CCI.CODCAJA" & _
               " WHERE PCC.CODCAJA = MAX(PC.CODCAJA) " & _
               " AND CCI.CODEMPRESA =  " & empCodigo & _
               "  AND CCI.FECCIERRE < MAX(PCIC.FECHAINGRESO))),0) AS IMPORTE, " & _
                " 0 AS IMPORTEINFORME " & _
                " FROM  PRESTAMOCAJAINGFORCOB IFC " & _
                " INNER JOIN PRESTAMOCAJAINGRESOCAB PCIC ON IFC.CODINGRESO = PCIC.CODINGRESO " & _
                " INNER JOIN TIPOFORMACOBRO FC ON IFC.CODFORCOBRO = FC.CODFORCOBRO " & _
                " INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " & _
                " INNER JOIN MONEDA M ON IFC.CODMONEDA = M.CODMONEDA " & _
                " WHERE PCIC.ELIMINADO = 0 AND PCIC.CODEMPRESA =   " & empCodigo & " " & condicionesIngreso & _
                " AND FC.NUMFORCOBRO <> 'CHE' " & _
                " GROUP BY  PCIC.FECHAINGRESO, PCIC.CODCAJA, IFC.CODMONEDA, FC.NUMFORCOBRO " & _
                " UNION ALL"

        sql = sql & " /* SALDO DE CHEQUE */" & _
        " SELECT  5 AS MOVIMIENTO, 'SALDO DE CAJA Nº ' + MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) + ' EN ' + MAX(RTRIM((M.DESMONEDA))) AS TITULO, " & _
               " CONVERT(VARCHAR, MAX(PCIC.FECHAINGRESO), 103) AS FECHA, " & _
               " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " & _
               " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
               " MAX(IFC.COTIZACION1) AS COTIZACION, " & _
               " MAX(FC.NUMFORCOBRO) AS CONCEPTO, " & _
               " MAX(RTRIM(FC.NUMFORCOBRO)) AS NUMFORCOBRO, " & _
               " MAX(RTRIM(FC.DESFORCOBRO)) AS DESFORCOBRO, " & _
               " CASE WHEN MAX(RTRIM(B.DESBANCO)) IS NULL THEN '' ELSE  'BANCO ' +  MAX(RTRIM(B.DESBANCO)) END AS DESBANCO, " & _
               " CASE WHEN MAX(RTRIM(CH.NUMCHEQUE)) IS NULL THEN '' ELSE 'Nº ' + MAX(RTRIM(CH.NUMCHEQUE)) END AS NUMCHEQUE, " & _
               " SUM(CH.IMPORTE) AS IMPORTE, 0 AS IMPORTEINFORME " & _
               " FROM  PRESTAMOCAJAINGFORCOB IFC " & _
               " INNER JOIN PRESTAMOCAJAINGRESOCAB PCIC ON IFC.CODINGRESO = PCIC.CODINGRESO " & _
               " INNER JOIN TIPOFORMACOBRO FC ON IFC.CODFORCOBRO = FC.CODFORCOBRO " & _
               " INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " & _
               " INNER JOIN MONEDA M ON IFC.CODMONEDA = M.CODMONEDA " & _
               " INNER JOIN PRESTAMOCAJAINGCHEQUE CH ON IFC.CODDETFORCOBRO = CH.CODDETFORCOB AND IFC.CODINGRESO = CH.CODINGRESO " & _
               " INNER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " & _
               " WHERE PCIC.ELIMINADO = 0 AND PCIC.CODEMPRESA =  " & empCodigo & " " & condicionesIngreso & _
               " AND (SELECT COUNT(ECH.CODCHEQUE) FROM PRESTAMOCAJAEGRESOCHEQUE ECH INNER JOIN PRESTAMOCAJAEGRESO E ON ECH.CODEGRESO = E.CODEGRESO " & _
               " WHERE ECH.CODCHEQUE = CH.CODCHEQUE AND E.ELIMINADO = 0 AND E.CODCONCEPTO IS NOT NULL) = 0 " & _
               " GROUP BY PCIC.FECHAINGRESO, PCIC.CODCAJA, IFC.CODMONEDA, FC.NUMFORCOBRO, CH.NUMCHEQUE " & _
               " /* SALDO FORMA DE COBRO */ " & _
               " UNION ALL"

        sql = sql & " /*SALDO ANTERIOR DE CHEQUE */" & _
                  " SELECT CASE WHEN  MAX(CS.SALDOCIERRE) > 0 THEN " & _
                  " 5 ELSE 6 END AS MOVIMIENTO, 'Saldo en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " & _
                   " CONVERT(VARCHAR, MAX(PCIC.FECHAINGRESO), 103) AS FECHA, " & _
                   " MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA)) AS CAJA, " & _
                   " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
                   " MAX(IFC.COTIZACION1) AS COTIZACION, " & _
                   " MAX(FC.NUMFORCOBRO) AS CONCEPTO, " & _
                   " MAX(RTRIM(FC.NUMFORCOBRO)) AS NUMFORCOBRO, " & _
                "MAX(RTRIM(FC.DESFORCOBRO)) AS DESFORCOBRO, " & _
                  " '' DESBANCO, " & _
                 " ''  AS NUMCHEQUE, " & _
                  " MAX(CS.SALDOCIERRE) AS IMPORTE, 0 AS IMPORTEINFORME " & _
                  " FROM  PRESTAMOCAJAINGFORCOB IFC  " & _
                  "INNER JOIN PRESTAMOCAJAINGRESOCAB PCIC ON IFC.CODINGRESO = PCIC.CODINGRESO  " & _
                  "INNER JOIN TIPOFORMACOBRO FC ON IFC.CODFORCOBRO = FC.CODFORCOBRO " & _
                  " INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " & _
                  " INNER JOIN MONEDA M ON IFC.CODMONEDA = M.CODMONEDA " & _
                  " INNER JOIN PRESTAMOCAJASALDO CS ON FC.CODFORCOBRO = CS.CODFORCOBRO AND CS.CODMONEDA = IFC.CODMONEDA " & _
                  " AND CS.NUMCIERRE = (SELECT MAX(CCI.NUMCIERRE) FROM PRESTAMOCAJACIERRE CCI WHERE CCI.CODCAJA = PCIC.CODCAJA AND CCI.CODEMPRESA = " & empCodigo & " AND CCI.FECCIERRE < PCIC.FECHAINGRESO) " & _
                " WHERE PCIC.ELIMINADO = 0 AND PCIC.CODEMPRESA =  " & empCodigo & " " & condicionesIngreso & _
                  " AND FC.NUMFORCOBRO = 'CHE' "


        sql = sql & " GROUP BY  PCIC.FECHAINGRESO, PCIC.CODCAJA, IFC.CODMONEDA, FC.NUMFORCOBRO " & _
                   " HAVING MAX(CS.NUMCIERRE) = (SELECT MAX(CCI.NUMCIERRE) " & _
                   " FROM PRESTAMOCAJACIERRE CCI " & _
                   " INNER JOIN PRESTAMOCAJA PCC ON PCC.CODCAJA = CCI.CODCAJA " & _
                   " WHERE  CCI.CODEMPRESA =  " & empCodigo & " AND PCC.CODCAJA = MAX(PC.CODCAJA)  AND CCI.FECCIERRE < MAX(PCIC.FECHAINGRESO)) " & _
                   " ) X ORDER BY CONVERT(DATETIME, FECHA, 103), CAJA, NUMMONEDA, MOVIMIENTO, CONCEPTO "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            While dr.Read

                If fec <> CStr(dr!FECHA) & "|" & CStr(dr!CODCAJA) Then
                    fec = CStr(dr!FECHA) & "|" & CStr(dr!CODCAJA)
                    sql = ""
                    sql = "SELECT RTRIM(FC.DESFORCOBRO) AS DESFORCOBRO, CS.SALDOINICIAL AS IMPORTE, " & _
                              "(CS.SALDOINICIAL * CS.COTIZACION1) AS IMPORTEINFORME, " & _
                              "CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                              "RTRIM(M.DESMONEDA) AS DESMONEDA, CS.COTIZACION1 AS COTIZACION " & _
                              " FROM PRESTAMOCAJACIERRE CCI INNER JOIN PRESTAMOCAJASALDO CS ON CCI.NUMCIERRE = CS.NUMCIERRE " & _
                              "INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA" & _
                              " INNER JOIN TIPOFORMACOBRO FC ON CS.CODFORCOBRO = FC.CODFORCOBRO" & _
                              " WHERE CCI.CODCAJA = " & dr!CODCAJA & _
                              " AND CCI.CODEMPRESA = " & empCodigo & _
                              " AND CCI.FECCIERRE = CAST('" & dr!FECHA & "' AS DATETIME)" & _
                              " AND CS.SALDOINICIAL > 0" & _
                              " ORDER BY NUMMONEDA, DESFORCOBRO"
                    Try
                        ser.Abrir(sqlc1)
                        cmd1.Connection = sqlc1
                        cmd1.CommandText = sql
                        dr1 = cmd1.ExecuteReader
                        If Not dr1.HasRows Then
                            dr1.Close()
                            sql = ""
                            sql = "SELECT RTRIM(FC.DESFORCOBRO) AS DESFORCOBRO, CS.SALDOCIERRE AS IMPORTE, " & _
                                     "(CS.SALDOCIERRE * CS.COTIZACION1) AS IMPORTEINFORME, " & _
                                     "CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                                     "RTRIM(M.DESMONEDA) AS DESMONEDA, CS.COTIZACION1 AS COTIZACION " & _
                                     "FROM PRESTAMOCAJASALDO CS INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA" & _
                                     " INNER JOIN TIPOFORMACOBRO FC ON CS.CODFORCOBRO = FC.CODFORCOBRO" & _
                                     " WHERE CS.NUMCIERRE = (SELECT MAX(CCI.NUMCIERRE)" & _
                                     " FROM PRESTAMOCAJACIERRE CCI" & _
                                     " WHERE CCI.CODCAJA = " & dr!CODCAJA & " AND CCI.CODEMPRESA = " & empCodigo & _
                                     " AND CCI.FECCIERRE < CAST('" & dr!FECHA & "' AS DATETIME))" & _
                                     " AND CS.SALDOCIERRE > 0" & _
                                      " ORDER BY NUMMONEDA, DESFORCOBRO"
                            cmd1.CommandText = sql
                            dr1 = cmd1.ExecuteReader
                        End If
                        While dr1.Read

                            row = ds.Tables("Detalle").NewRow
                            row("Campo1") = dr!FECHA
                            row("Campo2") = dr!CAJA
                            row("Campo3") = "1"
                            row("Campo4") = "SALDO INICIAL EN " & dr1!DESFORCOBRO
                            row("Campo5") = "Ingresos del día en " & CType(dr1!DESMONEDA, String).ToLower
                            row("Campo6") = dr1!NUMMONEDA
                            row("Campo7") = dr1!DESMONEDA
                            row("Numero5") = dr1!COTIZACION
                            row("Numero1") = dr1!IMPORTE
                            If codMoneda = dr1!CODMONEDA Then
                                row("Numero2") = dr1!IMPORTE
                            Else
                                row("Numero2") = Math.Round(dr1!IMPORTEINFORME / cotizacion, canDecimales)
                            End If
                            row("Numero6") = dr!MOVIMIENTO
                            ds.Tables("Detalle").Rows.Add(row)

                        End While
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    Finally
                        dr1.Close()
                    End Try
                    If tipo = 1 Then
                        sql = ""
                        sql = "SELECT CS.SALDOCIERRE AS IMPORTE, " & _
                                 "(CS.SALDOCIERRE * CS.COTIZACION1) AS IMPORTEINFORME, " & _
                                 "CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                                 "RTRIM(M.DESMONEDA) AS DESMONEDA, CS.COTIZACION1 AS COTIZACION " & _
                                 "FROM PRESTAMOCAJACIERRE CCI INNER JOIN PRESTAMOCAJASALDO CS ON CCI.NUMCIERRE = CS.NUMCIERRE " & _
                                 "INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA" & _
                                 " WHERE CCI.CODCAJA = " & dr!CODCAJA & " AND CCI.CODEMPRESA = " & empCodigo & _
                                 " AND CCI.FECCIERRE = CAST('" & dr!FECHA & "' AS DATETIME) ORDER BY NUMMONEDA"
                        Try
                            cmd1.CommandText = sql
                            dr1 = cmd1.ExecuteReader
                            While dr1.Read

                                row = ds.Tables("Detalle").NewRow
                                row("Campo1") = dr!FECHA
                                row("Campo2") = dr!CAJA
                                row("Campo3") = "1"
                                row("Campo4") = "SALDO REAL"
                                row("Campo5") = "Ingresos del día en " & CType(dr1!DESMONEDA, String).ToLower
                                row("Campo6") = dr1!NUMMONEDA
                                row("Campo7") = dr1!DESMONEDA
                                row("Numero5") = dr1!COTIZACION
                                row("Numero1") = dr1!IMPORTE
                                If codMoneda = dr1!CODMONEDA Then
                                    row("Numero2") = dr1!IMPORTE
                                Else
                                    row("Numero2") = Math.Round(dr1!IMPORTEINFORME / cotizacion, canDecimales)
                                End If
                                row("Numero6") = dr!MOVIMIENTO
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
                row("Campo1") = dr!FECHA
                row("Campo2") = dr!CAJA
                row("Campo3") = dr!MOVIMIENTO
                row("Campo4") = dr!CONCEPTO
                row("Campo5") = dr!TITULO
                row("Campo6") = dr!NUMMONEDA
                row("Campo7") = dr!DESMONEDA
                row("Numero5") = dr!COTIZACION

                If dr!MOVIMIENTO = 1 Then
                    row("Numero1") = dr!IMPORTE
                    If codMoneda = dr!CODMONEDA Then
                        row("Numero2") = dr!IMPORTE
                    Else
                        row("Numero2") = Math.Round(dr!IMPORTEINFORME / cotizacion, canDecimales)
                    End If
                ElseIf dr!MOVIMIENTO = 2 Then
                    row("Numero3") = dr!IMPORTE
                    If codMoneda = dr!CODMONEDA Then
                        row("Numero4") = dr!IMPORTE
                    Else
                        row("Numero4") = Math.Round(dr!IMPORTEINFORME / cotizacion, canDecimales)
                    End If
                ElseIf dr!MOVIMIENTO = 4 Then
                    row("Numero11") = dr!IMPORTE
                    row("Campo11") = dr!DESFORCOBRO
                    row("Campo9") = dr!NUMCHEQUE
                    row("Campo10") = dr!DESBANCO
                Else
                    row("Numero10") = dr!IMPORTE
                    row("Campo11") = dr!DESFORCOBRO
                    row("Campo9") = dr!NUMCHEQUE
                    row("Campo10") = dr!DESBANCO
                End If
                row("Numero6") = dr!MOVIMIENTO

                ds.Tables("Detalle").Rows.Add(row)

            End While

            ds.Tables("DETALLE").DefaultView.Sort = "CAMPO1 ASC, CAMPO2 ASC, CAMPO6 ASC, CAMPO3 ASC"

            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = empDescripcion
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            row("Campo4") = desdeCaja
            row("Campo5") = hastaCaja
            If hora = True Then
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

#End Region

End Class
