Imports System.Data.SqlClient
Imports System.Globalization
Imports Funcion
Imports BD


Partial Public Class Informes

    Public Function infSaldoTotalCajaMonedaFormaCobro(ByVal desdeCaja As String, ByVal hastaCaja As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal desdeHora As String, ByVal hastaHora As String, ByVal hora As Boolean, ByVal codMoneda As Long, ByVal moneda As String, ByVal cotizacion As String, ByVal canDecimales As Integer, ByVal condicionesIngreso As String, ByVal condicionesEgreso As String) As DataSet

    Dim codCaja As Long
    Dim newFecha As String
        Dim numMoneda As String
        Dim canImpresion As Integer = 1
    ds.Clear()

    sql = " " & _
      "/*INGRESOS*/ " & _
      " SELECT 1 AS MOVIMIENTO, 'Ingresos del día en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " & _
      " CONVERT(VARCHAR, MAX(PCIC.FECHAINGRESO), 103) AS FECHA, " & _
      " CAST(PCIC.FECHAINGRESO AS DATETIME) AS FECHAORDEN, " & _
      " MAX(E.CODEMPRESA) AS CODEMPRESA, MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA) + ' - ' + RTRIM(E.NOMFANTASIA)) AS CAJA, " & _
      " MAX(TF.CODFORCOBRO) AS CODFORCOBRO, MAX(RTRIM(TF.NUMFORCOBRO)) AS NUMFORCOBRO, MAX(RTRIM(TF.DESFORCOBRO)) AS DESFORCOBRO, " & _
      " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
      " MAX(PCIF.COTIZACION1) AS COTIZACION, " & _
      " SUM(PCIF.IMPORTE) AS IMPORTE, " & _
      " SUM(PCIF.IMPORTE * PCIF.COTIZACION1) AS IMPORTEINFORME, " & _
      " '' AS BANCO, '' AS CHEQUE, " & _
      " '' AS LIBRADOR, '' AS VENCIMIENTO " & _
      " FROM PRESTAMOCAJAINGRESODET PCID INNER JOIN PRESTAMOCAJAINGRESOCAB PCIC ON PCID.CODINGRESO = PCIC.CODINGRESO " & _
      " INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " & _
      " INNER JOIN PRESTAMOCAJAINGFORCOB PCIF ON PCIC.CODINGRESO = PCIF.CODINGRESO " & _
      " INNER JOIN TIPOFORMACOBRO TF ON PCIF.CODFORCOBRO = TF.CODFORCOBRO " & _
      " INNER JOIN MONEDA M ON PCIF.CODMONEDA = M.CODMONEDA " & _
      " INNER JOIN EMPRESA E ON PCIC.CODEMPRESA = E.CODEMPRESA " & _
      " WHERE PCIC.ELIMINADO = 0 " & condicionesIngreso & _
      " GROUP BY PCIC.FECHAINGRESO, E.CODEMPRESA, PCIC.CODCAJA, PCIF.CODMONEDA, PCIF.CODFORCOBRO " & _
      " " & _
      " /*INGRESOS*/ " & _
      " UNION ALL " & _
      " /*VUELTO*/ " & _
      " SELECT 1 AS MOVIMIENTO, 'Ingresos del día en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " & _
      " CONVERT(VARCHAR, MAX(PCIC.FECHAINGRESO), 103) AS FECHA, " & _
      " CAST(PCIC.FECHAINGRESO AS DATETIME) AS FECHAORDEN, " & _
      " MAX(E.CODEMPRESA) AS CODEMPRESA, MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA) + ' - ' + RTRIM(E.NOMFANTASIA)) AS CAJA, " & _
      " 0 AS CODFORCOBRO, 'EFE' AS NUMFORCOBRO, 'EFECTIVO' AS DESFORCOBRO, " & _
      " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
      " MAX(PCIC.COTIZACION1) AS COTIZACION, " & _
      " -1 * SUM(PCIC.VUELTOMI) AS IMPORTE, " & _
      " -1 * SUM(PCIC.VUELTOMI * PCIC.COTIZACION1) AS IMPORTEINFORME, " & _
      " '' AS BANCO, '' AS CHEQUE, " & _
      " '' AS LIBRADOR, '' AS VENCIMIENTO " & _
      " FROM PRESTAMOCAJAINGRESOCAB PCIC INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " & _
      " INNER JOIN MONEDA M ON PCIC.CODMONEDA = M.CODMONEDA " & _
      " INNER JOIN EMPRESA E ON PCIC.CODEMPRESA = E.CODEMPRESA " & _
      " WHERE PCIC.ELIMINADO = 0 " & condicionesIngreso & _
      " GROUP BY PCIC.FECHAINGRESO, E.CODEMPRESA, PCIC.CODCAJA, PCIC.CODMONEDA " & _
      " /*VUELTO*/ " & _
      " UNION ALL " & _
      " /*EGRESOS*/ " & _
      " SELECT 2 AS MOVIMIENTO, 'Egresos/Desembolsos en ' + MAX(RTRIM(LOWER(M.DESMONEDA))) AS TITULO, " & _
      " CONVERT(VARCHAR, MAX(PCE.FECHAEGRESO), 103) AS FECHA, " & _
      " CAST(MAX(PCE.FECHAEGRESO) AS DATETIME) AS FECHAORDEN, " & _
      " MAX(E.CODEMPRESA) AS CODEMPRESA, MAX(PC.CODCAJA) AS CODCAJA, MAX(RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA) + ' - ' + RTRIM(E.NOMFANTASIA)) AS CAJA, " & _
      " MAX(TF.CODFORCOBRO) AS CODFORCOBRO, MAX(RTRIM(TF.NUMFORCOBRO)) AS NUMFORCOBRO, MAX(RTRIM(TF.DESFORCOBRO)) AS DESFORCOBRO, " & _
      " MAX(M.CODMONEDA) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
      "  MAX(PCE.COTIZACION1) AS COTIZACION, " & _
      " SUM(PCE.IMPORTE) AS IMPORTE, " & _
      " SUM(PCE.IMPORTE * PCE.COTIZACION1) AS IMPORTEINFORME, " & _
      " '' AS BANCO, '' AS CHEQUE, " & _
      " '' AS LIBRADOR, '' AS VENCIMIENTO " & _
      " FROM PRESTAMOCAJAEGRESO PCE INNER JOIN PRESTAMOCAJA PC ON PCE.CODCAJA = PC.CODCAJA " & _
      " INNER JOIN MONEDA M ON PCE.CODMONEDA = M.CODMONEDA " & _
      " INNER JOIN TIPOFORMACOBRO TF ON TF.CODFORCOBRO = PCE.CODFORCOBRO " & _
      " INNER JOIN EMPRESA E ON PCE.CODEMPRESA = E.CODEMPRESA " & _
      " WHERE PCE.ELIMINADO = 0 " & condicionesEgreso & _
      " GROUP BY PCE.FECHAEGRESO, E.CODEMPRESA, PCE.CODCAJA, PCE.CODMONEDA, PCE.CODFORCOBRO " & _
      " /*EGRESOS*/ " & _
      " UNION ALL " & _
      " /*CHEQUES*/ " & _
      " SELECT 3 AS MOVIMIENTO, 'Cheques del día en ' + RTRIM(LOWER(M.DESMONEDA)) AS TITULO, " & _
      " CONVERT(VARCHAR, PCIC.FECHAINGRESO, 103) AS FECHA, " & _
      " CAST(PCIC.FECHAINGRESO AS DATETIME) AS FECHAORDEN, " & _
      " E.CODEMPRESA AS CODEMPRESA, PC.CODCAJA AS CODCAJA, RTRIM(PC.NUMCAJA) + ' - ' + RTRIM(PC.DESCAJA) + ' - ' + RTRIM(E.NOMFANTASIA) AS CAJA, " & _
      " TF.CODFORCOBRO AS CODFORCOBRO, RTRIM(TF.NUMFORCOBRO) AS NUMFORCOBRO, RTRIM(TF.DESFORCOBRO) AS DESFORCOBRO, " & _
      " M.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
      " PCICH.COTIZACION1 AS COTIZACION, " & _
      " PCICH.IMPORTE AS IMPORTE, " & _
      " PCICH.IMPORTE * PCICH.COTIZACION1 AS IMPORTEINFORME, " & _
      " RTRIM(B.DESBANCO) AS BANCO, RTRIM(PCICH.NUMCHEQUE) AS CHEQUE, " & _
      " RTRIM(PCICH.LIBRADOR) AS LIBRADOR, CONVERT(VARCHAR(10), PCICH.FECHAVENCIMIENTO, 103) AS VENCIMIENTO " & _
      " FROM PRESTAMOCAJAINGRESOCAB PCIC INNER JOIN PRESTAMOCAJA PC ON PCIC.CODCAJA = PC.CODCAJA " & _
      " INNER JOIN PRESTAMOCAJAINGFORCOB PCIF ON PCIC.CODINGRESO = PCIF.CODINGRESO " & _
      " INNER JOIN TIPOFORMACOBRO TF ON PCIF.CODFORCOBRO = TF.CODFORCOBRO " & _
      " INNER JOIN PRESTAMOCAJAINGCHEQUE PCICH ON PCIF.CODINGRESO = PCICH.CODINGRESO " & _
      " AND PCIF.CODDETFORCOBRO = PCICH.CODDETFORCOB " & _
      " INNER JOIN MONEDA M ON PCIF.CODMONEDA = M.CODMONEDA " & _
      " INNER JOIN EMPRESA E ON PCIC.CODEMPRESA = E.CODEMPRESA " & _
      " INNER JOIN BANCO B ON PCICH.CODBANCO = B.CODBANCO " & _
      " WHERE PCIC.ELIMINADO = 0 " & condicionesIngreso & _
      " AND PCICH.CODCHEQUE NOT IN (SELECT CODCHEQUE FROM PRESTAMOCAJAEGRESOCHEQUE WHERE ELIMINADO = 0) " & _
      " /*CHEQUES*/ " & _
      " ORDER BY FECHAORDEN, CAJA, NUMMONEDA, NUMFORCOBRO, MOVIMIENTO, BANCO, CHEQUE"

      Try
        ds.ReadXml(direccion)
        ser.Abrir(sqlc)
        cmd.Connection = sqlc
        cmd.CommandText = sql
        dr = cmd.ExecuteReader
        Do While dr.Read

          If numMoneda Is Nothing Then numMoneda = funcion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(codMoneda), empCodigo)
          codMoneda = funcion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", numMoneda, CLng(dr("CODEMPRESA")))

          If newFecha <> dr("FECHA") Or codCaja <> dr("CODCAJA") Then

            newFecha = dr("FECHA")
            codCaja = dr("CODCAJA")

            sql = ""

            sql = "SELECT CS.SALDOINICIAL AS IMPORTE, (CS.SALDOINICIAL * CS.COTIZACION1) AS IMPORTEINFORME, CS.CODFORCOBRO AS CODFORCOBRO, " & _
            "RTRIM(TF.NUMFORCOBRO) AS NUMFORCOBRO, RTRIM(TF.DESFORCOBRO) AS DESFORCOBRO, " & _
            "CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, CS.COTIZACION1 AS COTIZACION " & _
            " FROM PRESTAMOCAJACIERRE CCI INNER JOIN PRESTAMOCAJASALDO CS ON CCI.NUMCIERRE = CS.NUMCIERRE " & _
            "INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA INNER JOIN TIPOFORMACOBRO TF ON CS.CODFORCOBRO = TF.CODFORCOBRO " & _
            "WHERE CCI.CODCAJA = @CODCAJA AND CCI.CODEMPRESA = @CODEMPRESA AND CCI.FECCIERRE = CAST(@FECHA" & _
            " AS DATETIME) ORDER BY NUMMONEDA, NUMFORCOBRO"


            Try
              ser.Abrir(sqlc1)
              cmd1.Connection = sqlc1
              cmd1.CommandText = sql
              cmd1.Parameters.Clear()
              cmd1.Parameters.AddWithValue("@CODCAJA", dr("CODCAJA"))
              cmd1.Parameters.AddWithValue("@CODEMPRESA", dr("CODEMPRESA"))
              cmd1.Parameters.Add("@FECHA", SqlDbType.DateTime).Value = DateTime.ParseExact(CStr(dr("FECHA")), "dd/MM/yyyy", CultureInfo.InvariantCulture)
              dr1 = cmd1.ExecuteReader

              If Not dr1.HasRows Then
                dr1.Close()

                sql = ""

                sql = "SELECT CS.SALDOCIERRE AS IMPORTE, (CS.SALDOCIERRE * CS.COTIZACION1) AS IMPORTEINFORME, CS.CODFORCOBRO AS CODFORCOBRO, " & _
                "RTRIM(TF.NUMFORCOBRO) AS NUMFORCOBRO, RTRIM(TF.DESFORCOBRO) AS DESFORCOBRO, " & _
                "CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, CS.COTIZACION1 AS COTIZACION " & _
                "FROM PRESTAMOCAJASALDO CS INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA " & _
                "INNER JOIN TIPOFORMACOBRO TF ON CS.CODFORCOBRO = TF.CODFORCOBRO " & _
                "WHERE CS.NUMCIERRE = (SELECT MAX(CCI.NUMCIERRE) FROM PRESTAMOCAJACIERRE CCI " & _
                "WHERE CCI.CODCAJA = @CODCAJA AND CCI.CODEMPRESA = @CODEMPRESA AND CCI.FECCIERRE < CAST(@FECHA" & _
                " AS DATETIME)) ORDER BY NUMMONEDA, NUMFORCOBRO"

                cmd1.CommandText = sql
                dr1 = cmd1.ExecuteReader
              End If

              Do While dr1.Read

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
                row("Campo10") = ""
                row("Campo11") = ""
                row("Campo12") = ""
                row("Campo13") = ""
                row("Numero6") = 0
                ds.Tables("Detalle").Rows.Add(row)

              Loop

            Catch ex As Exception
              Throw
            Finally
              dr1.Close()
            End Try

            If canImpresion = 1 Then
              sql = ""
              sql = "SELECT CS.SALDOCIERRE AS IMPORTE, (CS.SALDOCIERRE * CS.COTIZACION1) AS IMPORTEINFORME, CS.CODFORCOBRO AS CODFORCOBRO, " & _
              "RTRIM(TF.NUMFORCOBRO) AS NUMFORCOBRO, RTRIM(TF.DESFORCOBRO) AS DESFORCOBRO, " & _
              "CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, CS.COTIZACION1 AS COTIZACION " & _
              "FROM PRESTAMOCAJACIERRE CCI INNER JOIN PRESTAMOCAJASALDO CS ON CCI.NUMCIERRE = CS.NUMCIERRE " & _
              "INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA " & _
              "INNER JOIN TIPOFORMACOBRO TF ON CS.CODFORCOBRO = TF.CODFORCOBRO " & _
              "WHERE CCI.CODCAJA = @CODCAJA AND CCI.CODEMPRESA = @CODEMPRESA AND CCI.FECCIERRE = CAST(@FECHA" & _
              " AS DATETIME) ORDER BY NUMMONEDA, NUMFORCOBRO"
              Try

                cmd1.CommandText = sql
                cmd1.Parameters.Clear()
                cmd1.Parameters.AddWithValue("@CODCAJA", dr("CODCAJA"))
                cmd1.Parameters.AddWithValue("@CODEMPRESA", dr("CODEMPRESA"))
                cmd1.Parameters.Add("@FECHA", SqlDbType.DateTime).Value = DateTime.ParseExact(CStr(dr("FECHA")), "dd/MM/yyyy", CultureInfo.InvariantCulture)
                dr1 = cmd1.ExecuteReader

                Do While dr1.Read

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

                  row("Campo10") = ""
                  row("Campo11") = ""
                  row("Campo12") = ""
                  row("Campo13") = ""
                  row("Numero6") = 0
                  ds.Tables("Detalle").Rows.Add(row)
                Loop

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
          row("Campo4") = ""
          row("Campo5") = dr("TITULO")
          row("Campo8") = dr("NUMFORCOBRO")
          row("Campo9") = dr("DESFORCOBRO")
          row("Campo6") = dr("NUMMONEDA")
          row("Campo7") = dr("DESMONEDA")
          row("Numero5") = dr("COTIZACION")

          If dr("MOVIMIENTO") <> 2 Then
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

          row("Campo10") = dr("BANCO")
          row("Campo11") = dr("CHEQUE")
          row("Campo12") = dr("LIBRADOR")
          row("Campo13") = dr("VENCIMIENTO")
          row("Numero6") = dr("IMPORTE")
          ds.Tables("Detalle").Rows.Add(row)


        Loop
        '------------------------------Actualizar dataset cabecera-----------------
        row = ds.Tables("Cabecera").NewRow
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
        ds.Clear()
        MsgBox(ex.ToString)
      Finally
        dr.Close()
        ser.Cerrar(sqlc)
        ser.Cerrar(sqlc1)
      End Try
      Return ds
    End Function

  
End Class
