Imports System.Data.SqlClient
Imports Funcion.cFunciones
Imports TxtMoneda.cNumeroATexto

Partial Public Class Informes

    Function InfTipoFormaCobro() As DataSet

        ds.Clear()
        sql = ""
        sql = " SELECT T.CODFORCOBRO AS CODFORCOBRO,RTRIM(T.NUMFORCOBRO) AS NUMFORCOBRO,RTRIM(T.COBRANZAS) AS COBRANZAS,RTRIM(T.CAJA) AS CAJA,RTRIM(T.DESFORCOBRO) AS DESFORCOBRO,RTRIM(T.PRIORIDAD) AS PRIORIDAD,RTRIM(T.FECGRA) AS FECGRA," & _
              " RTRIM(U.DESUSUARIO) AS DESUSUARIO," & _
              " (SELECT CASE WHEN(SELECT (TS.PRIORIDAD) FROM TIPOFORMACOBRO TS WHERE T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 0 THEN 'NO'" & _
              " WHEN(SELECT (TS.PRIORIDAD) FROM TIPOFORMACOBRO TS WHERE T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 1 THEN 'SI' END AS PREDETERMINADO) AS PREDETERMINADO," & _
              " (SELECT CASE WHEN(SELECT (TS.COBRANZAS) FROM TIPOFORMACOBRO TS WHERE T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 0 THEN 'NO'" & _
              " WHEN(SELECT (TS.COBRANZAS) FROM TIPOFORMACOBRO TS WHERE T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 1 THEN 'SI' END AS COBRANZA) AS COBRANZA," & _
              " (SELECT CASE WHEN(SELECT (TS.CAJA) FROM TIPOFORMACOBRO TS WHERE T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 0 THEN 'NO'" & _
              " WHEN(SELECT (TS.CAJA) FROM TIPOFORMACOBRO TS WHERE T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 1 THEN 'SI' END AS CAJAS) AS CAJAS" & _
              " FROM TIPOFORMACOBRO T,USUARIO U WHERE T.CODEMPRESA = " & empCodigo & " AND T.CODUSUARIO = U.CODUSUARIO ORDER BY T.NUMFORCOBRO"

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("NUMFORCOBRO")
                row.Item("Campo2") = dr.Item("DESFORCOBRO")
                row.Item("Campo3") = dr.Item("FECGRA")
                row.Item("Campo4") = dr.Item("DESUSUARIO")
                row.Item("Campo5") = dr.Item("PREDETERMINADO")
                row.Item("Campo6") = dr.Item("COBRANZA")
                row.Item("Campo7") = dr.Item("CAJAS")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

    Function InfOrdenPago(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
ByVal SucCodigo As Long, ByVal SucDescripcion As String, Optional ByVal Condiciones As String = "", _
Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet

        ds.Clear()
        Dim Cant As Integer = 0
        sql = ""
        sql = "SELECT O.NROORDEN, RTRIM(M.CODMONEDA) AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
            " RTRIM(P.CODPROVEEDOR) AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.APELLIDO) AS PROVEEDOR, RTRIM(RUC) AS RUC, " & vbCrLf & _
            " RTRIM(S.CODSUCURSAL) AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & vbCrLf & _
            " CONVERT(VARCHAR(10), O.FECORDEN, 103)AS FECORDEN, RTRIM(O.CONCEPTO) AS CONCEPTO, ISNULL(O.IMPORTE,0) AS IMPORTE, " & vbCrLf & _
    " ((ISNULL((SELECT MAX(OPC.CODDEBITO) AS DEBITO FROM ORDENPAGOCHEQUE OPC, DEBITOS DC, CUENTABANCARIA CB, BANCO B WHERE  OPC.CODEMPRESA = O.CODEMPRESA AND OPC.NROORDEN = O.NROORDEN GROUP BY OPC.NROORDEN,OPC.CODEMPRESA), 0))) AS CODDEBITO, " & vbCrLf & _
    " ((ISNULL((SELECT RTRIM(MAX(B.DESBANCO))+'-' +RTRIM(MAX(DC.NUMCUENTA)) AS CTA FROM ORDENPAGOCHEQUE OPC, DEBITOS DC, CUENTABANCARIA CB, BANCO B WHERE  OPC.CODEMPRESA = O.CODEMPRESA AND OPC.NROORDEN = O.NROORDEN AND DC.CODDEBITO = OPC.CODDEBITO AND B.CODBANCO = DC.CODBANCO GROUP BY OPC.NROORDEN,OPC.CODEMPRESA), ''))) AS BANCONUMCUENTA, " & vbCrLf & _
    " ((ISNULL((SELECT CONVERT(VARCHAR(10),MAX(DC.FECHA),103) AS CTA FROM ORDENPAGOCHEQUE OPC, DEBITOS DC WHERE  OPC.CODEMPRESA = O.CODEMPRESA AND OPC.NROORDEN = O.NROORDEN AND DC.CODDEBITO = OPC.CODDEBITO GROUP BY OPC.NROORDEN,OPC.CODEMPRESA), ''))) AS FECHACHEQUE, " & vbCrLf & _
" ((ISNULL((SELECT RTRIM(MAX(DC.NUMBOLETA)) AS CTA FROM ORDENPAGOCHEQUE OPC, DEBITOS DC WHERE OPC.CODEMPRESA = O.CODEMPRESA AND OPC.NROORDEN = O.NROORDEN AND DC.CODDEBITO = OPC.CODDEBITO GROUP BY OPC.NROORDEN,OPC.CODEMPRESA), ''))) AS NUMCHEQUE, " & vbCrLf & _
" ISNULL(O.CODCOMPRA,0)  AS CODCOMPRA, ISNULL(O.NUMEROCUOTA,0) AS NUMEROCUOTA, ISNULL(O.COTIZACION1,0) AS COTIZACION1, " & vbCrLf & _
"ISNULL((SELECT RTRIM(T.DESCOMPROBANTE) FROM TIPOCOMPROBANTE T, PLANILLA PLA WHERE T.CODCOMPROBANTE = PLA.CODCOMPROBANTE AND PLA.CODPLANILLA = O.CODPLANILLA),'') AS DESCOMPROBANTE, " & vbCrLf & _
"ISNULL((SELECT RTRIM(C.NUMPLANILLA) FROM PLANILLA C WHERE C.CODPLANILLA = O.CODPLANILLA),'') AS NUMCOMPRA" & vbCrLf & _
" FROM ORDENPAGO O, MONEDA M, PROVEEDOR P, SUCURSAL S " & vbCrLf & _
" WHERE O.CODMONEDA = M.CODMONEDA AND O.CODPROVEEDOR = P.CODPROVEEDOR AND S.CODSUCURSAL = O.CODSUCURSAL " & vbCrLf & _
" AND O.CODEMPRESA = " & EmpCodigo & " "

        Try
            ds.ReadXml(Direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql & Condiciones
            Try

                dar = cmd.ExecuteReader
                Do While dar.Read
                    row = ds.Tables("Detalle").NewRow
                    row.Item("Campo1") = dar.Item("NROORDEN")
                    row.Item("Campo2") = dar.Item("DESSUCURSAL")
                    row.Item("Campo3") = dar.Item("PROVEEDOR")
                    row.Item("Campo4") = dar.Item("NUMMONEDA")
                    row.Item("Campo5") = dar.Item("FECORDEN")
                    row.Item("Campo6") = dar.Item("CONCEPTO")
                    row.Item("Numero1") = dar.Item("IMPORTE")
                    row.Item("Numero2") = dar.Item("COTIZACION1")
                    row.Item("Campo7") = dar.Item("NUMCOMPRA")
                    row.Item("Campo8") = dar.Item("DESCOMPROBANTE")
                    row.Item("Campo9") = dar.Item("RUC")
                    row.Item("Campo10") = dar.Item("BANCONUMCUENTA")
                    row.Item("Campo11") = dar.Item("NUMCHEQUE")
                    row.Item("Campo12") = dar.Item("FECHACHEQUE")
                    ds.Tables("Detalle").Rows.Add(row)
                    Cant = Cant + 1
                Loop
                row = ds.Tables("Cabecera").NewRow
                row.Item("Campo1") = EmpDescripcion
                row.Item("Numero1") = Cant
                ds.Tables("Cabecera").Rows.Add(row)
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ser.Cerrar(sqlc)
            End Try

        Finally

        End Try
        Return ds
    End Function

    Function Infplanilla2(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
    ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal FECHAPLANILLA As String, ByVal NUMPLANILLA As String, _
    ByVal PROVEEDOR As String, Optional ByVal Condiciones As String = "", Optional ByVal desdecodigo As String = "", _
    Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet
        ds.Clear()
        Dim Cant As Integer = 0
        sql = ""
        sql = "SELECT" & vbTab & vbTab & vbCrLf & _
               "P.CODSUCURSAL AS CODSUCURSAL," & vbCrLf & _
               "RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & vbCrLf & _
               "RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & vbCrLf & _
               "P.CODCOMPROBANTE AS CODCOMPROBANTE, RTRIM(P.NUMPLANILLA) AS NUMPLANILLA," & vbCrLf & _
               "CONVERT(VARCHAR(10),P.FECHAPLANILLA,103) AS FECHAPLANILLA," & vbCrLf & _
               "PV.NUMPROVEEDOR AS NUMPROVEEDOR,PV.CODPROVEEDOR,LTRIM(RTRIM(PV.NUMPROVEEDOR) + '  ' + RTRIM(PV.APELLIDO)) AS PROVEEDOR, " & vbCrLf & _
               "P.TOTALFACTURAS AS TOTALFACTURAS, P.TOTALCOMISION AS TOTALCOMISION, " & vbCrLf & _
               "P.TOTALPLANILLA AS TOTALPLANILLA, " & vbCrLf & _
               "P.CODMONEDA AS CODMONEDA, P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " & vbCrLf & _
               "RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA ," & vbCrLf & _
               "PC.CODCLIENTE AS CODCLIENTE, RTRIM(NUMCLIENTE) AS NROSOCIO,LTRIM(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE)) AS  SOCIO, " & vbCrLf & _
               "OU.NROORDEN AS NROORDEN, CONVERT(VARCHAR(10), PD.FECHAVENCIMIENTO,103) AS VENCIMIENTO, " & _
               " " & vbCrLf & _
               "OU.PORCENTAJECOMISION AS COMISION,LTRIM(RTRIM(PD.NUMEROCUOTA) + ' / ' + RTRIM(OU.CANTCUOTA)) AS CUOTA," & vbCrLf & _
               "PD.IMPORTE AS IMPORTECUOTA, (PD.IMPORTE) AS IMPORTECUOTAINFORME,PD.IMPORTECOMISION" & vbCrLf & _
               "FROM PLANILLA P " & vbCrLf & _
               "INNER JOIN PLANILLADETALLE PD  ON P.CODPLANILLA=PD.CODPLANILLA" & vbCrLf & _
               "INNER JOIN SUCURSAL S ON P.CODSUCURSAL=S.CODSUCURSAL" & vbCrLf & _
               "INNER JOIN PROVEEDOR PV ON PV.CODPROVEEDOR = P.CODPROVEEDOR" & vbCrLf & _
               "INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE" & vbCrLf & _
               "INNER JOIN MONEDA M ON M.CODMONEDA = P.CODMONEDA" & vbCrLf & _
               "INNER JOIN COMPRAS C ON C.CODCOMPRA=PD.CODCOMPRA " & vbCrLf & _
               "INNER JOIN ORDENUTILIZADA OU ON C.NROORDENCOMPRA=OU.NROORDEN " & vbCrLf & _
               "INNER JOIN PRESTAMOCLIENTE PC ON OU.CODCLIENTE=PC.CODCLIENTE " & vbCrLf & _
               "WHERE   " & Condiciones & " " & vbCrLf & _
               "ORDER BY  PD.FECHAVENCIMIENTO,NUMEROCUOTA "

        Try
            ds.ReadXml(Direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            Try
                dar = cmd.ExecuteReader
                Do While dar.Read
                    row = ds.Tables("Detalle").NewRow
                    row.Item("Campo1") = dar.Item("VENCIMIENTO")
                    row.Item("Campo2") = dar.Item("NROORDEN")
                    row.Item("Campo3") = dar.Item("NROSOCIO")
                    row.Item("Campo4") = dar.Item("SOCIO")
                    row.Item("Campo5") = dar.Item("CUOTA")
                    row.Item("Numero1") = dar.Item("IMPORTECUOTA")
                    row.Item("Numero2") = dar.Item("IMPORTECOMISION")
                    ds.Tables("Detalle").Rows.Add(row)
                    Cant = Cant + 1
                Loop
                row = ds.Tables("Cabecera").NewRow
                row.Item("Campo1") = EmpDescripcion
                row.Item("Campo2") = PROVEEDOR
                row.Item("Campo4") = NUMPLANILLA
                row.Item("Campo6") = FECHAPLANILLA
                row.Item("Numero1") = Cant
                ds.Tables("Cabecera").Rows.Add(row)
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ser.Cerrar(sqlc)
            End Try

        Finally

        End Try
        Return ds
    End Function

End Class
