#Region "Librerias"

Imports System.Data.SqlClient
Imports BD.ABD

#End Region

Partial Public Class Informes

#Region "Declaración de variables"
    'Representa la clase BD a utilizar en la conexión
    'Representa la conexión
    'Representa un comando a ejecutar en una conexión
    'Representa una sentecia SQL
    'Representa un Conjunto de Datos
    'Representa un lector de datos (solo lectura,sólo hacia delante)
    'Representa una fila de un table DataTable
    'Representa la direccion del archivo a utilizar en el rpt.
    'Variables Publicas
#End Region

#Region "Informes"

#Region "Cajas y Cajeros por Codigo"

    Public Function infRangoCajaCajero(ByVal desdeCaja As String, ByVal hastaCaja As String, ByVal desdeCajero As String, _
                                    ByVal hastaCajero As String, ByVal condicion As String, ByVal tipo As Byte, _
                                    ByVal titulo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT REPLICATE('0',5-LEN(RTRIM(C.NUMCAJA)))+LTRIM(RTRIM(C.NUMCAJA)) AS NUMEROCAJA, " _
            & " REPLICATE('0',5-LEN(RTRIM(CC.DNICAJERO)))+LTRIM(RTRIM(CC.DNICAJERO)) AS NUMEROCAJERO, " _
            & " RTRIM(C.NUMCAJA) AS NUMCAJA, RTRIM(C.DESCAJA) AS DESCAJA, " _
            & " RTRIM(CC.DNICAJERO) AS DNICAJERO, RTRIM(CC.DESCAJERO) AS DESCAJERO, " _
            & " ISNULL(RTRIM(U.DESUSUARIO),'') AS DESUSUARIO " _
            & " FROM PRESTAMOCAJACAJERO CAC " _
            & " INNER JOIN PRESTAMOCAJA C ON CAC.CODCAJA = C.CODCAJA " _
            & " INNER JOIN PRESTAMOCAJERO CC ON CAC.CODCAJERO = CC.CODCAJERO " _
            & " LEFT OUTER JOIN USUARIO U ON CC.USUARIOCAJERO = U.CODUSUARIO AND CC.EMPRESACAJERO = U.CODEMPRESA " _
            & " WHERE CAC.CODEMPRESA = " & empCodigo & "  " & condicion & " " _
            & " ORDER BY "
        If tipo = 1 Then
            sql &= " NUMEROCAJA, NUMEROCAJERO"
        Else
            sql &= " NUMEROCAJA, DNICAJERO"
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo2") = dr("DNICAJERO")
                row.Item("Campo3") = dr("DESCAJERO")
                row.Item("Campo4") = dr("DESUSUARIO")
                row.Item("Campo7") = dr("NUMCAJA")
                row.Item("Campo8") = dr("DESCAJA")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Numero2") = titulo
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

#End Region

#Region "Banco"

    Public Function InfBanco() As DataSet
        ds.Clear()
        sql = ""
        sql = "SELECT RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS DESBANCO, " _
            & "RTRIM(B.DIRECCION) AS DIRECCION, RTRIM(B.TELEFONO) AS TELEFONO, " _
            & "RTRIM(B.WEB) AS WEB, RTRIM(B.EMAIL) AS EMAIL, " _
            & "CONVERT(VARCHAR(10), B.FECGRA, 103) AS FECGRA, " _
            & "RTRIM(U.DESUSUARIO) AS DESUSUARIO " _
            & "FROM BANCO B, USUARIO U WHERE B.CODEMPRESA = " & empCodigo _
            & " AND B.CODUSUARIO = U.CODUSUARIO "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr("NUMBANCO")
                row.Item("Campo2") = dr("DESBANCO")
                row.Item("Campo3") = dr("DIRECCION")
                row.Item("Campo4") = dr("TELEFONO")
                row.Item("Campo5") = dr("WEB")
                row.Item("Campo6") = dr("EMAIL")
                row.Item("Campo7") = dr("FECGRA")
                row.Item("Campo8") = dr("DESUSUARIO")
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

#End Region

#Region "Control de Carga de Egresos"

    Public Function infRangoControlCargaEgreso(ByVal desdeSucursal As String, ByVal hastaSucursal As String, _
                                               ByVal desdeCaja As String, ByVal hastaCaja As String, _
                                               ByVal desdeCajero As String, ByVal hastaCajero As String, _
                                               ByVal desdeConcepto As String, ByVal hastaConcepto As String, _
                                               ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                               ByVal codMoneda As Long, ByVal desMoneda As String, _
                                               ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                                               ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT " _
            & " REPLICATE('0',20-LEN(RTRIM(E.NUMEGRESO)))+ LTRIM(RTRIM(E.NUMEGRESO)) AS ORDENEGRESO, " _
            & " RTRIM(E.NUMEGRESO) AS NUMEGRESO, " _
            & " CONVERT(VARCHAR(10), E.FECHAEGRESO,103) AS FECHAEGRESO, " _
            & " CAST(E.FECHAEGRESO AS DATETIME) AS ORDENFECHAEGRESO, " _
            & " CONVERT(VARCHAR(10), E.FECHAPROCESO,103) AS FECHAPROCESO, " _
            & " REPLICATE('0',5-LEN(RTRIM(C.NUMCAJA)))+ LTRIM(RTRIM(C.NUMCAJA)) AS ORDENCAJA, " _
            & " RTRIM(C.NUMCAJA) AS NUMCAJA, " _
            & " RTRIM(C.DESCAJA) AS DESCAJA, " _
            & " REPLICATE('0',20-LEN(RTRIM(CJ.DNICAJERO)))+ LTRIM(RTRIM(CJ.DNICAJERO)) AS ORDENCAJERO, " _
            & " RTRIM(CJ.DNICAJERO) AS NUMCAJERO, " _
            & " RTRIM(CJ.DESCAJERO) AS DESCAJERO, " _
            & " REPLICATE('0',5-LEN(RTRIM(SU.NUMSUCURSAL)))+ LTRIM(RTRIM(SU.NUMSUCURSAL)) AS ORDENSUCURSAL, " _
            & " RTRIM(SU.NUMSUCURSAL) AS NUMSUCURSAL, " _
            & " RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL, " _
            & " E.CODMONEDA  AS CODMONEDA, " _
            & " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " _
            & " RTRIM(M.DESMONEDA) AS DESMONEDA, " _
            & " E.COTIZACION1 AS COTIZACION1, E.COTIZACION2 AS COTIZACION2, " _
            & " REPLICATE('0',5-LEN(RTRIM(CO.NUMCONCEPTO)))+ LTRIM(RTRIM(CO.NUMCONCEPTO)) AS ORDENCONCEPTO, " _
            & " RTRIM(CO.NUMCONCEPTO) AS NUMCONCEPTO, " _
            & " RTRIM(CO.DESCONCEPTO) AS DESCONCEPTO, " _
            & " E.IMPORTE AS IMPORTE, E.IMPORTE * E.COTIZACION1 AS IMPORTEINFORME, " _
            & " E.RETENCION AS RETENCION, " _
            & " RTRIM(E.OBSERVACION) AS OBSERVACION, " _
            & " ISNULL(RTRIM(A.NUMASOCIACION),'') AS NUMASOCIACION, " _
            & " ISNULL(RTRIM(A.DESCRIPCION),'') AS DESCRIPCIONASO, " _
            & " ISNULL(RTRIM(SO.NUMSOCIO),'') AS NUMSOCIO, " _
            & " ISNULL(RTRIM(SO.APELLIDO)+ ' ' + RTRIM(SO.NOMBRE),'') AS SOCIO, " _
            & " ISNULL(RTRIM(PA.ORDENCOMPRANRO),'') AS ORDENCOMPRANRO, " _
            & " ISNULL(E.CODPRESTAMOASO,0) AS CODPRESTAMOASO, " _
            & " ISNULL(CONVERT(VARCHAR(25),PA.NUMPRESTAMO),'') AS NUMPRESTAMOASO, " _
            & " ISNULL(CONVERT(VARCHAR(10),PA.FECHAENTREGA,103),'') AS FECHAPRESTAMOASO, " _
            & " ISNULL(RTRIM(PC.NUMCLIENTE),'') AS NUMCLIENTE, " _
            & " ISNULL(RTRIM(PC.APELLIDO)+ ' ' + RTRIM(PC.NOMBRE),'') AS CLIENTE, " _
            & " ISNULL(E.CODPRESTAMOPER,0) AS CODPRESTAMOPER, " _
            & " ISNULL(CONVERT(VARCHAR(25),PP.NUMPRESTAMO),'') AS NUMPRESTAMOPER, " _
            & " ISNULL(CONVERT(VARCHAR(10),PP.FECHAENTREGA,103),'') AS FECHAPRESTAMOPER " _
            & " FROM PRESTAMOCAJAEGRESO E " _
            & " INNER JOIN PRESTAMOCAJA C ON E.CODCAJA =  C.CODCAJA " _
            & " INNER JOIN PRESTAMOCAJERO CJ ON E.CODCAJERO = CJ.CODCAJERO " _
            & " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " _
            & " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " _
            & " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " _
            & " LEFT OUTER JOIN ASOCIACIONPRESTAMOCAB PA ON E.CODPRESTAMOASO = PA.CODPRESTAMO " _
            & " LEFT OUTER JOIN ASOCIACION A ON PA.CODASOCIACION = A.CODASOCIACION " _
            & " LEFT OUTER JOIN ASOCIACIONSOCIOS SO ON PA.CODSOCIO = SO.CODSOCIO " _
            & " LEFT OUTER JOIN PRESTAMOCABECERA PP ON E.CODPRESTAMOPER = PP.CODPRESTAMO " _
            & " LEFT OUTER JOIN PRESTAMOCLIENTE PC ON PP.CODCLIENTE = PC.CODCLIENTE " _
            & " WHERE E.ELIMINADO = 0" _
            & " AND E.CODPRESTAMOASO IS NULL AND E.CODPRESTAMOPER IS NULL " _
            & " AND E.CODEMPRESA = " & empCodigo & " " & condiciones & " "
        If tipo = 1 Then
            sql &= " ORDER BY ORDENFECHAEGRESO, ORDENSUCURSAL, ORDENCAJA, ORDENCAJERO, ORDENCONCEPTO "
        Else
            sql &= " ORDER BY ORDENFECHAEGRESO, ORDENSUCURSAL, ORDENCAJA, NUMCAJERO, NUMCONCEPTO "
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo4") = dr("NUMSUCURSAL")
                row.Item("Campo7") = dr("DESSUCURSAL")
                row.Item("Campo10") = dr("NUMCAJA")
                row.Item("Campo11") = dr("DESCAJA")
                row.Item("Campo12") = dr("NUMCAJERO")
                row.Item("Campo13") = dr("DESCAJERO")
                row.Item("Campo1") = dr("NUMEGRESO")
                row.Item("Campo8") = dr("FECHAEGRESO")
                row.Item("Campo2") = dr("FECHAPROCESO")
                row.Item("Campo3") = dr("DESCONCEPTO")
                row.Item("Campo5") = dr("NUMMONEDA")
                row.Item("Campo17") = dr("DESMONEDA")
                row.Item("Campo2") = dr("FECHAPROCESO")
                row.Item("Campo9") = dr("OBSERVACION")
                row.Item("Campo14") = dr("NUMCONCEPTO")
                row.Item("Campo15") = dr("DESCONCEPTO")
                row.Item("Numero4") = dr("RETENCION")
                row.Item("Numero1") = dr("IMPORTE")
                If dr("CODMONEDA") = codMoneda Then
                    row.Item("Numero2") = Math.Round(dr("IMPORTE"), canDecimales)
                Else
                    row.Item("Numero2") = Math.Round(dr("IMPORTEINFORME") / cotizacion, canDecimales)
                End If
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeSucursal
            row.Item("Campo3") = hastaSucursal
            row.Item("Campo4") = desdeCaja
            row.Item("Campo5") = hastaCaja
            row.Item("Campo6") = desdeCajero
            row.Item("Campo7") = hastaCajero
            row.Item("Campo8") = desdeFecha
            row.Item("Campo9") = hastaFecha
            row.Item("Campo10") = desdeConcepto
            row.Item("Campo11") = hastaConcepto
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function


#End Region

#Region "Control de Carga de Ingresos"

    Public Function infRangoControlCargaIngreso(ByVal desdeSucursal As String, ByVal hastaSucursal As String, _
                                               ByVal desdeCaja As String, ByVal hastaCaja As String, _
                                               ByVal desdeCajero As String, ByVal hastaCajero As String, _
                                               ByVal desdeFecha As String, ByVal hastaFecha As String, _
                                               ByVal desdeConcepto As String, ByVal hastaConcepto As String, _
                                               ByVal codMoneda As Long, ByVal desMoneda As String, _
                                               ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                                               ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT " _
            & " REPLICATE('0',20-LEN(RTRIM(I.NUMINGRESO)))+ LTRIM(RTRIM(I.NUMINGRESO)) AS ORDENINGRESO, " _
            & " RTRIM(I.NUMINGRESO) AS NUMINGRESO, " _
            & " CONVERT(VARCHAR(10), I.FECHAINGRESO,103) AS FECHAINGRESO, " _
            & " CAST(I.FECHAINGRESO AS DATETIME) AS ORDENFECHAINGRESO, " _
            & " CONVERT(VARCHAR(10), I.FECHAPROCESO,103) AS FECHAPROCESO, " _
            & " REPLICATE('0',5-LEN(RTRIM(C.NUMCAJA)))+ LTRIM(RTRIM(C.NUMCAJA)) AS ORDENCAJA, " _
            & " RTRIM(C.NUMCAJA) AS NUMCAJA, " _
            & " RTRIM(C.DESCAJA) AS DESCAJA, " _
            & " REPLICATE('0',20-LEN(RTRIM(CJ.DNICAJERO)))+ LTRIM(RTRIM(CJ.DNICAJERO)) AS ORDENCAJERO, " _
            & " RTRIM(CJ.DNICAJERO) AS NUMCAJERO, " _
            & " RTRIM(CJ.DESCAJERO) AS DESCAJERO, " _
            & " REPLICATE('0',5-LEN(RTRIM(SU.NUMSUCURSAL)))+ LTRIM(RTRIM(SU.NUMSUCURSAL)) AS ORDENSUCURSAL, " _
            & " RTRIM(SU.NUMSUCURSAL) AS NUMSUCURSAL, " _
            & " RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL, " _
            & " I.CODMONEDA  AS CODMONEDA, " _
            & " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " _
            & " RTRIM(M.DESMONEDA) AS DESMONEDA, " _
            & " I.CODCOMPROBANTE AS CODCOMPROBANTE, " _
            & " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " _
            & " RTRIM(TC.DESCOMPROBANTE)  AS DESCOMPROBANTE, " _
            & " I.COTIZACION1 AS COTIZACION1, I.COTIZACION2 AS COTIZACION2, " _
            & " I.IMPORTE AS IMPORTE, I.IMPORTE * I.COTIZACION1 AS IMPORTEINFORME, " _
            & " ISNULL(RTRIM(PC.APELLIDO),'') + ' ' + ISNULL(RTRIM(PC.NOMBRE),'') AS CLIENTE, " _
            & " ISNULL(RTRIM(A.DESCRIPCION),'') AS ASOCIACION, " _
            & " ISNULL(RTRIM(SO.APELLIDO),'') + ' ' + ISNULL(RTRIM(SO.NOMBRE),'') AS SOCIO, " _
            & " REPLICATE('0',5-LEN(RTRIM(PCO.NUMCONCEPTO)))+ LTRIM(RTRIM(PCO.NUMCONCEPTO)) AS ORDENCONCEPTO, " _
            & " RTRIM(PCO.NUMCONCEPTO) AS NUMCONCEPTO, " _
            & " RTRIM(PCO.DESCONCEPTO) AS DESCONCEPTO, " _
            & " RTRIM(IND.OBSERVACION) AS OBSERVACION, " _
            & " ISNULL(RTRIM(PCA.NUMPRESTAMO),'') AS NUMPRESTAMO, " _
            & " IND.IMPORTE AS IMPORTECONCEPTO, IND.IMPORTE * I.COTIZACION1 AS IMPORTECONCEPTOINFORME " _
            & " FROM PRESTAMOCAJAINGRESOCAB I " _
            & " INNER JOIN PRESTAMOCAJA C ON I.CODCAJA =  C.CODCAJA " _
            & " INNER JOIN PRESTAMOCAJERO CJ ON I.CODCAJERO = CJ.CODCAJERO " _
            & " INNER JOIN MONEDA M ON I.CODMONEDA =  M.CODMONEDA " _
            & " INNER JOIN TIPOCOMPROBANTE TC ON I.CODCOMPROBANTE = TC.CODCOMPROBANTE " _
            & " INNER JOIN SUCURSAL SU ON I.CODSUCURSAL = SU.CODSUCURSAL " _
            & " INNER JOIN PRESTAMOCAJAINGRESODET IND ON I.CODINGRESO = IND.CODINGRESO " _
            & " INNER JOIN PRESTAMOCAJACONCEPTO PCO ON IND.CODCONCEPTO = PCO.CODCONCEPTO " _
            & " LEFT  OUTER JOIN PRESTAMOCLIENTE PC ON PC.CODCLIENTE = I.CODCLIENTE " _
            & " LEFT  OUTER JOIN ASOCIACION A ON A.CODASOCIACION = I.CODASOCIACION " _
            & " LEFT  OUTER JOIN ASOCIACIONSOCIOS SO ON SO.CODSOCIO = I.CODSOCIO " _
            & " LEFT OUTER JOIN PRESTAMOCABECERA PCA ON IND.CODPRESTAMO = PCA.CODPRESTAMO " _
            & " WHERE I.ELIMINADO = 0 " _
            & " AND IND.CODPRESTAMO IS NULL  " _
            & " AND I.CODEMPRESA = " & empCodigo & " " & condiciones & " "
        If desdeConcepto <> "" And hastaConcepto <> "" Then
            If tipo = 1 Then
                sql &= " ORDER BY ORDENFECHAINGRESO, ORDENSUCURSAL, ORDENCAJA, ORDENCAJERO, NUMMONEDA, ORDENCONCEPTO, ORDENINGRESO"
            Else
                sql &= " ORDER BY ORDENFECHAINGRESO, ORDENSUCURSAL, ORDENCAJA, NUMCAJERO, NUMMONEDA, NUMCONCEPTO, ORDENINGRESO"
            End If
        Else
            If tipo = 1 Then
                sql &= " ORDER BY ORDENFECHAINGRESO, ORDENSUCURSAL, ORDENCAJA, ORDENCAJERO, NUMMONEDA, ORDENINGRESO"
            Else
                sql &= " ORDER BY ORDENFECHAINGRESO, ORDENSUCURSAL, ORDENCAJA, NUMCAJERO, NUMMONEDA, ORDENINGRESO"
            End If
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo4") = dr("NUMSUCURSAL")
                row.Item("Campo7") = dr("DESSUCURSAL")
                row.Item("Campo10") = dr("NUMCAJA")
                row.Item("Campo11") = dr("DESCAJA")
                row.Item("Campo12") = dr("NUMCAJERO")
                row.Item("Campo13") = dr("DESCAJERO")
                row.Item("Campo1") = dr("NUMINGRESO")
                row.Item("Campo8") = dr("FECHAINGRESO")
                row.Item("Campo3") = dr("NUMCOMPROBANTE")
                row.Item("Campo5") = dr("NUMMONEDA")
                row.Item("Campo19") = dr("DESMONEDA")
                row.Item("Campo2") = dr("FECHAPROCESO")
                row.Item("Campo16") = dr("CLIENTE")
                row.Item("Campo17") = dr("ASOCIACION")
                row.Item("Campo18") = dr("SOCIO")
                row.Item("Numero1") = Math.Round(dr("IMPORTE"), canDecimales)
                row.Item("Numero2") = dr("IMPORTECONCEPTO")
                row.Item("Campo14") = dr("OBSERVACION")
                row.Item("Campo15") = dr("DESCONCEPTO")
                row.Item("Campo20") = dr("NUMCONCEPTO")
                row.Item("Campo21") = dr("DESCONCEPTO")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeSucursal
            row.Item("Campo3") = hastaSucursal
            row.Item("Campo4") = desdeCaja
            row.Item("Campo5") = hastaCaja
            row.Item("Campo6") = desdeCajero
            row.Item("Campo7") = hastaCajero
            row.Item("Campo8") = desdeFecha
            row.Item("Campo9") = hastaFecha
            row.Item("Campo12") = desdeConcepto
            row.Item("Campo13") = hastaConcepto
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
#End Region

#End Region

End Class
