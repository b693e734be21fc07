Imports BD.ABD
Imports Funcion
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Partial Public Class Informes

    Public Function infZona(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(Z.NUMZONA)))+LTRIM(RTRIM(Z.NUMZONA)) AS NUMERO, " & vbCrLf & _
        "RTRIM(Z.NUMZONA) AS CODIGO, RTRIM(Z.DESZONA) AS DESCRIPCION, " & vbCrLf & _
        "REPLICATE('0',5-LEN(RTRIM(C.NUMCIUDAD)))+LTRIM(RTRIM(C.NUMCIUDAD)) AS CIUDAD, " & vbCrLf & _
        "RTRIM(C.NUMCIUDAD) AS CODIGOCIUDAD, " & vbCrLf & _
        "RTRIM(C.DESCIUDAD) AS DESCIUDAD FROM ZONA Z INNER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD " & vbCrLf & _
        "WHERE Z.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
        "ORDER BY "
        If tipo = 1 Then
            sql &= " CIUDAD, NUMERO"
        Else
            sql &= " CODIGOCIUDAD, CODIGO"
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO")
                row.Item("Campo3") = dr.Item("DESCIUDAD")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
    Public Function infNacionalidad(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMNACIONALIDAD)))+LTRIM(RTRIM(NUMNACIONALIDAD)) AS NUMERO, " & vbCrLf & _
        "RTRIM(NUMNACIONALIDAD) AS CODIGO, RTRIM(DESNACIONALIDAD) AS DESCRIPCION FROM NACIONALIDAD " & vbCrLf & _
        "WHERE CODEMPRESA = " & empCodigo & " " & vbCrLf & _
        "ORDER BY "
        If tipo = 1 Then
            sql &= " NUMERO"
        Else
            sql &= " CODIGO"
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
    Public Function infSeguro(ByVal tipo As Byte, Optional ByVal TITULO As String = "") As DataSet
        ds.Clear()
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMSEGURO)))+LTRIM(RTRIM(NUMSEGURO)) AS NUMERO, " & vbCrLf & _
        "RTRIM(NUMSEGURO) AS CODIGO, RTRIM(DESSEGURO) AS DESCRIPCION, ISNULL(MONTOSEGURO,0) AS MONTO FROM SEGURO " & vbCrLf & _
        "WHERE CODEMPRESA = " & empCodigo & " " & vbCrLf & _
        "ORDER BY "
        If tipo = 1 Then
            sql &= " NUMERO"
        Else
            sql &= " CODIGO"
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                row.Item("Numero1") = dr.Item("MONTO")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = TITULO
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
    Public Function infConceptos(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMCONCEPTO)))+LTRIM(RTRIM(NUMCONCEPTO)) AS NUMERO, " & vbCrLf & _
        "RTRIM(NUMCONCEPTO) AS CODIGO, RTRIM(DESCONCEPTO) AS DESCRIPCION FROM CONCEPTO " & vbCrLf & _
        "WHERE CODEMPRESA = " & empCodigo & " " & vbCrLf & _
        "ORDER BY "
        If tipo = 1 Then
            sql &= " NUMERO"
        Else
            sql &= " CODIGO"
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function


    ''' <summary>
    ''' Informes de sucursales
    ''' </summary>
    Public Function infSucursal(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(S.NUMSUCURSAL))+LTRIM(RTRIM(S.NUMSUCURSAL)) AS NUMERO," & vbCrLf & _
        "RTRIM(S.NUMSUCURSAL) AS CODIGO, RTRIM(S.DESSUCURSAL) AS DESCRIPCION, " & vbCrLf & _
        "RTRIM(S.TELEFONO) AS TELEFONO, RTRIM(S.DIRECCION) AS DIRECCION, " & vbCrLf & _
        "ISNULL(S.CODZONA,0) AS CODZONA, " & vbCrLf & _
        "ISNULL((RTRIM(Z.DESZONA)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(C.DESCIUDAD)),' ') AS DESZONA " & vbCrLf & _
        "FROM SUCURSAL S LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & vbCrLf & _
        "LEFT OUTER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD " & vbCrLf & _
        "LEFT OUTER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & vbCrLf & _
        "LEFT OUTER JOIN PAIS P ON D.CODPAIS = P.CODPAIS " & vbCrLf & _
        "WHERE S.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
        "ORDER BY "
        If tipo = 1 Then
            sql &= " NUMERO"
        Else
            sql &= " CODIGO"
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                row.Item("Campo3") = dr.Item("DIRECCION")
                row.Item("Campo4") = dr.Item("TELEFONO")
                row.Item("Campo5") = dr.Item("DESZONA")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Informes de Tipo de Comprobante
    ''' </summary>
    Public Function infTipoComprobante(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT REPLICATE('0',5-LEN(RTRIM(NUMTIPOCOMPRO)))+LTRIM(RTRIM(NUMTIPOCOMPRO)) AS NUMERO, " & vbCrLf & _
        "RTRIM(TC.NUMTIPOCOMPRO) AS CODIGO, RTRIM(TC.DESCOMPROBANTE) AS DESCRIPCION, " & vbCrLf & _
        " 'COMPRAS' = " & vbCrLf & _
        " CASE " & vbCrLf & _
        " WHEN TC.COMPRAS = 1 THEN 'X' " & vbCrLf & _
        " WHEN TC.COMPRAS = 0 THEN ' ' " & vbCrLf & _
        " END, " & vbCrLf & _
        " 'VENTAS' = " & vbCrLf & _
        " CASE " & vbCrLf & _
        " WHEN TC.VENTAS = 1 THEN 'X' " & vbCrLf & _
        " WHEN TC.VENTAS = 0 THEN ' ' " & vbCrLf & _
        " END, " & vbCrLf & _
        " 'COBROS' = " & vbCrLf & _
        " CASE " & vbCrLf & _
        " WHEN TC.COBROS = 1 THEN 'X' " & vbCrLf & _
        " WHEN TC.COBROS = 0 THEN ' ' " & vbCrLf & _
        " END, " & vbCrLf & _
        " 'PAGOS' = " & vbCrLf & _
        " CASE " & vbCrLf & _
        " WHEN TC.PAGOS = 1 THEN 'X' " & vbCrLf & _
        " WHEN TC.PAGOS = 0 THEN ' ' " & vbCrLf & _
        " END, " & vbCrLf & _
        " 'INVENTARIO' = " & vbCrLf & _
        " CASE " & vbCrLf & _
        " WHEN TC.INVENTARIO = 1 THEN 'X' " & vbCrLf & _
        " WHEN TC.INVENTARIO = 0 THEN ' ' " & vbCrLf & _
         " END, " & vbCrLf & _
        " 'NCREDITO' = " & vbCrLf & _
        " CASE " & vbCrLf & _
        " WHEN TC.NCREDITO = 1 THEN 'X' " & vbCrLf & _
        " WHEN TC.NCREDITO = 0 THEN ' ' " & vbCrLf & _
        " END, " & vbCrLf & _
        " 'NDEBITO' = " & vbCrLf & _
        " CASE " & vbCrLf & _
        " WHEN TC.NDEBITO = 1 THEN 'X' " & vbCrLf & _
        " WHEN TC.NDEBITO = 0 THEN ' ' " & vbCrLf & _
        " END, " & vbCrLf & _
        " 'OTROS' = " & vbCrLf & _
        " CASE " & vbCrLf & _
        " WHEN TC.OTROS = 1 THEN 'X' " & vbCrLf & _
        " WHEN TC.OTROS = 0 THEN ' ' " & vbCrLf & _
        " END, " & vbCrLf & _
        " ISNULL(RTRIM(PC.NUMPLANCUENTA),' ') AS CUENTA, " & vbCrLf & _
        " ISNULL(RTRIM(PC.DESPLANCUENTA), ' ') AS DESCUENTA " & vbCrLf & _
        " FROM TIPOCOMPROBANTE TC " & vbCrLf & _
        " LEFT OUTER JOIN PLANCUENTAS PC ON PC.CODPLANCUENTA = TC.CODPLANCUENTA " & vbCrLf & _
        " WHERE TC.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
        " ORDER BY "
        If tipo = 1 Then
            sql &= " NUMERO"
        Else
            sql &= " CODIGO"
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                row.Item("Campo3") = dr.Item("COMPRAS")
                row.Item("Campo6") = dr.Item("VENTAS")
                row.Item("Campo7") = dr.Item("COBROS")
                row.Item("Campo8") = dr.Item("PAGOS")
                row.Item("Campo9") = dr.Item("INVENTARIO")
                row.Item("Campo10") = dr.Item("NCREDITO")
                row.Item("Campo11") = dr.Item("NDEBITO")
                row.Item("Campo12") = dr.Item("OTROS")
                row.Item("Campo13") = dr.Item("CUENTA")
                row.Item("Campo14") = dr.Item("DESCUENTA")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
    Public Function infTipoVendedor(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMTIPOVENDEDOR)))+LTRIM(RTRIM(NUMTIPOVENDEDOR)) AS NUMERO, " & vbCrLf & _
        "RTRIM(NUMTIPOVENDEDOR) AS CODIGO, RTRIM(DESTIPOVENDEDOR) AS DESCRIPCION FROM TIPOVENDEDOR " & vbCrLf & _
        "WHERE CODEMPRESA = " & empCodigo & " " & vbCrLf & _
        "ORDER BY "
        If tipo = 1 Then
            sql &= " NUMERO"
        Else
            sql &= " CODIGO"
        End If
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                ds.Tables("Detalle").Rows.Add(row)
            End While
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
    Public Function infRangoComprobante(ByVal desdesucursal As String, ByVal hastasucursal As String, ByVal desdeip As String, ByVal hastaip As String, ByVal condiciones As String) As DataSet
        ' Informes de Rango de Comprobantes
        ds.Clear()
        sql = ""
        sql = " SELECT REPLICATE('0',5-LEN(RTRIM(S.NUMSUCURSAL)))+LTRIM(RTRIM(S.NUMSUCURSAL)) AS ORDENSUCURSAL, " & vbCrLf & _
        " REPLICATE('0',30-LEN(RTRIM(PC.IP)))+LTRIM(RTRIM(PC.IP)) AS ORDENIP, " & vbCrLf & _
        " RTRIM(PC.IP) AS IP, (RTRIM(PC.NOMBRE)+ ' - '+RTRIM(PC.DESCRIPCION)) AS NOMBREPC, " & vbCrLf & _
        " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & vbCrLf & _
        " ISNULL(D.CODCOMPROBANTE,0) AS CODCOMPROBANTE, RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbCrLf & _
        " RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, RTRIM(D.IMPRESORA) AS IMPRESORA, " & vbCrLf & _
        " D.RANGO1, D.RANGO2, D.ULTIMO, D.CODSUCURSAL, D.IP " & vbCrLf & _
        " FROM PC " & vbCrLf & _
        " INNER JOIN SUCURSAL S ON PC.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
        " INNER JOIN DETPC D ON PC.IP = D.IP AND PC.CODSUCURSAL = D.CODSUCURSAL AND PC.CODEMPRESA = D.CODEMPRESA " & vbCrLf & _
        " INNER JOIN TIPOCOMPROBANTE T ON D.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbCrLf & _
        " WHERE PC.CODEMPRESA = " & empCodigo & " " & condiciones & " " & vbCrLf & _
        " ORDER BY ORDENSUCURSAL, ORDENIP "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("IP")
                row.Item("Campo2") = dr.Item("NOMBREPC")
                row.Item("Campo3") = dr.Item("DESSUCURSAL")
                row.Item("Campo4") = dr.Item("DESCOMPROBANTE")
                row.Item("Campo5") = dr.Item("IMPRESORA")
                row.Item("Numero1") = dr.Item("RANGO1")
                row.Item("Numero2") = dr.Item("RANGO2")
                row.Item("Numero3") = dr.Item("ULTIMO")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdesucursal
            row.Item("Campo3") = hastasucursal
            row.Item("Campo4") = desdeip
            row.Item("Campo5") = hastaip
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
End Class
