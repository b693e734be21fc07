Imports System.Data.SqlClient
Imports Text = System.Text
Imports System.Data.OleDb

Partial Public Class Informes

    Private funcion As New Funcion.Funcion
    Private sistema As New Funcion.Sistema
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    Private sqlc1 As New SqlConnection
    Private cmd As New SqlCommand
    Private cmd1 As New SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    Private UltimaFecha As String
    Private ds As New DataSet("INFORME")
    Private dr, dar, dr1, drDias As SqlDataReader
    Private da As SqlDataAdapter
    Private row As DataRow
    Private direccion As String
    Public empCodigo As Long
    Public empDescripcion As String

    Public Sub New()

        Try
            direccion = sistema.AppPath(False)
            Dim str As String = direccion.Substring(direccion.Length - 3, 3)
            If str = "bin" Then
                direccion = direccion.Substring(0, direccion.Length - 4)
            End If

            direccion = direccion & "\DsInforme.xsd"

        Finally

        End Try

    End Sub

    Public Function infMoneda(ByVal tipo As Byte) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMMONEDA)))+LTRIM(RTRIM(NUMMONEDA)) AS NUMERO, " & vbCrLf & _
            "RTRIM(NUMMONEDA) AS CODIGO, RTRIM(DESMONEDA) AS DESCRIPCION, RTRIM(SIMBOLO) AS SIMBOLO, " & vbCrLf & _
            "CASE DECIMALES WHEN 0 THEN 'NO' WHEN 1 THEN 'SI' END AS DECIMALES, " & vbCrLf & _
            "CASE PRIORIDAD WHEN 0 THEN 'NO' WHEN 1 THEN 'SI' END AS PREDETERMINADO FROM MONEDA " & vbCrLf & _
            "WHERE CODEMPRESA = " & empCodigo & " " & vbCrLf & _
            "ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Numero de moneda
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Descripcion de moneda
                row.Item("Campo3") = dr.Item("SIMBOLO") 'Simbolo de moneda
                row.Item("Campo4") = dr.Item("DECIMALES") 'Decimales
                row.Item("Campo5") = dr.Item("PREDETERMINADO") 'Moneda
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    Public Function InfRangoMonedaCotizacion(ByVal desdeMoneda As String, ByVal hastaMoneda As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condicion As String) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(M.NUMMONEDA)))+LTRIM(RTRIM(M.NUMMONEDA)) AS NUMERO, " & vbCrLf & _
        "RTRIM(M.NUMMONEDA)AS CODIGO, RTRIM(M.DESMONEDA) AS DESCRIPCION, " & vbCrLf & _
        "C.FACTORCOBRO AS COMPRA, C.FACTORVENTA AS VENTA, CONVERT(VARCHAR (10), C.FECHAMOVIMIENTO, 103) AS FECHA " & vbCrLf & _
        "FROM MONEDA M INNER JOIN COTIZACION C ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
        "AND C.CODEMPRESA = " & empCodigo & " " & condicion & vbCrLf & _
        "ORDER BY NUMERO, C.FECHAMOVIMIENTO"

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Numero de moneda
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Descripcion de moneda
                row.Item("Campo3") = dr.Item("FECHA") 'Fecha
                row.Item("Numero1") = dr.Item("COMPRA") 'Factor de compra
                row.Item("Numero2") = dr.Item("VENTA") 'Factor de venta
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            row.Item("Campo2") = desdeMoneda
            row.Item("Campo3") = hastaMoneda
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    Public Function infVendedor(ByVal tipo As Byte, ByVal nombre_listado As String) As DataSet
        ds.Clear()

        'Datos de la busqueda
        sql = ""
        sql = " SELECT REPLICATE('0',5-LEN(RTRIM(V.NUMVENDEDOR)))+LTRIM(RTRIM(V.NUMVENDEDOR)) AS NUMERO, " & vbCrLf & _
            " RTRIM(V.NUMVENDEDOR) AS CODIGO, RTRIM(V.DESVENDEDOR) AS DESCRIPCION, " & vbCrLf & _
            " ISNULL(RTRIM(U.DESUSUARIO),'') AS DESUSUARIO " & vbCrLf & _
            " FROM VENDEDOR V " & vbCrLf & _
            " LEFT OUTER JOIN  USUARIO U ON  V.USUARIO = U.CODUSUARIO " & vbCrLf & _
            " WHERE V.CODEMPRESA =  " & empCodigo & " " & vbCrLf & _
            " ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Codigo del vendedor
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Descripcion del Vendedor
                row.Item("Campo6") = dr.Item("DESUSUARIO") 'Usuario
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    Public Function infCobrador(ByVal tipo As Byte) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = " SELECT REPLICATE('0',5-LEN(RTRIM(C.NUMCOBRADOR)))+LTRIM(RTRIM(NUMCOBRADOR)) AS NUMERO, " & vbCrLf & _
            " RTRIM(C.NUMCOBRADOR) AS CODIGO, RTRIM(C.DESCOBRADOR) AS DESCRIPCION, " & vbCrLf & _
            " ISNULL(RTRIM(U.DESUSUARIO), '') AS DESUSUARIO  FROM COBRADOR C " & vbCrLf & _
            " LEFT OUTER JOIN USUARIO U ON  C.USUARIO = U.CODUSUARIO " & vbCrLf & _
            " WHERE C.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
            " ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Codigo del Cobrador
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Descripcion del Cobrador
                row.Item("Campo3") = dr.Item("DESUSUARIO") 'Usuario
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
    Public Function infUsuarioAutorizado(ByVal tipo As Byte) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = " SELECT REPLICATE('0',5-LEN(RTRIM(US.NUMUSUAUTORIZADO)))+LTRIM(RTRIM(US.NUMUSUAUTORIZADO)) AS NUMERO, " & vbCrLf & _
            " RTRIM(US.NUMUSUAUTORIZADO) AS CODIGO, RTRIM(US.DESUSUAUTORIZADO) AS DESCRIPCION, " & vbCrLf & _
            " ISNULL(RTRIM(U.DESUSUARIO), '') AS DESUSUARIO  FROM USUARIOAUTORIZADO US " & vbCrLf & _
            " LEFT OUTER JOIN USUARIO U ON  US.USUARIO = U.CODUSUARIO " & vbCrLf & _
            " WHERE US.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
            " ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                row.Item("Campo3") = dr.Item("DESUSUARIO")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    Public Function infTipoCliente(ByVal tipo As Byte) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMTIPOCLIENTE)))+LTRIM(RTRIM(NUMTIPOCLIENTE)) AS NUMERO, " & vbCrLf & _
            "RTRIM(NUMTIPOCLIENTE) AS CODIGO, RTRIM(DESTIPOCLIENTE) AS DESCRIPCION FROM TIPOCLIENTE " & vbCrLf & _
            "WHERE CODEMPRESA = " & empCodigo & " " & vbCrLf & _
            "ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Cod. del Tipo de Cliente
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Desc. del Tipo de CLiente
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    Public Function infEjecutivoCta(ByVal tipo As Byte) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(NUMEJECUTIVO))+LTRIM(RTRIM(NUMEJECUTIVO)) AS NUMERO," & vbCrLf & _
                "RTRIM(NUMEJECUTIVO) AS CODIGO, RTRIM(DESEJECUTIVO) AS DESCRIPCION FROM EJECUTIVOCTA " & vbCrLf & _
                "WHERE CODEMPRESA = " & empCodigo & " " & vbCrLf & _
                "ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Numero del Ejecutivo
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Nombre del Ejecutivo
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    Public Function infIVA(ByVal tipo As Byte) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(I.NUMIVA)))+LTRIM(RTRIM(I.NUMIVA)) AS NUMERO, " & vbCrLf & _
                "RTRIM(I.NUMIVA) AS CODIGO, RTRIM(I.DESIVA) AS DESCRIPCION, " & vbCrLf & _
                "'PRIORIDAD' = CASE " & vbCrLf & _
                "WHEN I.PRIORIDAD = 1 THEN 'SI' " & vbCrLf & _
                "WHEN I.PRIORIDAD = 0 THEN 'NO' " & vbCrLf & _
                "END, " & vbCrLf & _
                "I.PORCENTAJEIVA AS PORCENTAJEIVA, I.COHEFICIENTE AS COHEFICIENTE, " & vbCrLf & _
                "ISNULL(RTRIM(PD.NUMPLANCUENTA), ' ') AS NUMCUENTADEBE, " & vbCrLf & _
                "ISNULL(RTRIM(PD.DESPLANCUENTA), ' ') AS DESCUENTADEBE, " & vbCrLf & _
                "ISNULL(RTRIM(PH.NUMPLANCUENTA), ' ') AS NUMCUENTAHABER, " & vbCrLf & _
                "ISNULL(RTRIM(PH.DESPLANCUENTA),' ') AS DESCUENTAHABER " & vbCrLf & _
                "FROM IVA I LEFT OUTER JOIN PLANCUENTAS PD ON I.CUENTADEBE = PD.CODPLANCUENTA " & vbCrLf & _
                "LEFT OUTER JOIN PLANCUENTAS PH ON I.CUENTAHABER = PH.CODPLANCUENTA " & vbCrLf & _
                "WHERE I.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
                "ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Numero del IVA
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Descripcion del IVA
                row.Item("Numero1") = dr.Item("PORCENTAJEIVA") 'Porcentaje del IVA
                row.Item("Numero2") = dr.Item("COHEFICIENTE") 'Coheficiente del IVA
                row.Item("Campo3") = dr.Item("PRIORIDAD") 'Prioridad
                row.Item("Campo4") = dr.Item("NUMCUENTADEBE") 'Num de cuenta a debitar
                row.Item("Campo5") = dr.Item("DESCUENTADEBE") 'Desc de la cuenta a debitar
                row.Item("Campo6") = dr.Item("NUMCUENTAHABER") 'Num de cuenta a acreditar
                row.Item("Campo7") = dr.Item("DESCUENTAHABER") 'Desc de la cuenta a acreditar
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    Public Function infPais(ByVal tipo As Byte) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMPAIS)))+LTRIM(RTRIM(NUMPAIS)) AS NUMERO, " & vbCrLf & _
                "RTRIM(NUMPAIS) AS CODIGO, RTRIM(DESPAIS) AS DESCRIPCION FROM PAIS " & vbCrLf & _
                "WHERE CODEMPRESA = " & empCodigo & " " & vbCrLf & _
                "ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Numero del Pais
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Nombre del Pais
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    Public Function infDepartamento(ByVal tipo As Byte) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(D.NUMDEPARTAMENTO)))+LTRIM(RTRIM(D.NUMDEPARTAMENTO)) AS NUMERO, " & vbCrLf & _
                "RTRIM(D.NUMDEPARTAMENTO) AS CODIGO, RTRIM(D.DESDEPARTAMENTO) AS DESCRIPCION, " & vbCrLf & _
                "REPLICATE('0',5-LEN(RTRIM(P.NUMPAIS)))+LTRIM(RTRIM(P.NUMPAIS)) AS PAIS, RTRIM(P.NUMPAIS) AS CODIGOPAIS, " & vbCrLf & _
                "RTRIM(P.DESPAIS) AS DESPAIS FROM DEPARTAMENTO D INNER JOIN PAIS P ON D.CODPAIS = P.CODPAIS " & vbCrLf & _
                "WHERE D.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
                "ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " PAIS, NUMERO"
        Else
            sql = sql & " CODIGOPAIS, CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Numero del Departamento
                row.Item("Campo3") = dr.Item("DESPAIS") 'Descripcion del Pais
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Nombre del Departamento
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function


    Public Function infCiudad(ByVal tipo As Byte) As DataSet
        ds.Clear()
        'Datos de la busqueda
        sql = ""
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(C.NUMCIUDAD)))+LTRIM(RTRIM(C.NUMCIUDAD)) AS NUMERO, " & vbCrLf & _
                "RTRIM(C.NUMCIUDAD) AS CODIGO, RTRIM(C.DESCIUDAD) AS DESCRIPCION, " & vbCrLf & _
                "REPLICATE('0',5-LEN(RTRIM(D.NUMDEPARTAMENTO)))+LTRIM(RTRIM(D.NUMDEPARTAMENTO)) AS DEPARTAMENTO, " & vbCrLf & _
                "RTRIM(D.NUMDEPARTAMENTO) AS CODIGODEPARTAMENTO, " & vbCrLf & _
                "RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO FROM CIUDAD C INNER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & vbCrLf & _
                "WHERE D.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
                "ORDER BY "
        'Criterio de ordenamiento
        If tipo = 1 Then
            sql = sql & " DEPARTAMENTO, NUMERO"
        Else
            sql = sql & " CODIGODEPARTAMENTO, CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While (dr.Read())
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("CODIGO") 'Numero de Ciudad
                row.Item("Campo3") = dr.Item("DESDEPARTAMENTO") 'Descripcion del Departamento
                row.Item("Campo2") = dr.Item("DESCRIPCION") 'Nombre de la ciudad
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            'Datos para la cabecera del reporte
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion 'Empresa
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

End Class
