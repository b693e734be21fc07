Imports System
Imports Funcion
Imports System.IO.StreamReader
Imports System.Data.SqlClient
Imports System.String


Partial Public Class Informes

    Private funcion As New Funcion.Funcion
    Private sistema As New Funcion.Sistema
    Private ser As New BD.ABD
    ''' <summary>
    ''' Company key pasted into the WHERE clause of every query below. The caller must set it before
    ''' running any report, because a Long left unset is 0 and is used as is.
    ''' </summary>
    Public empCodigo As Long
    ''' <summary>
    ''' Every report copies this text into Cabecera.Campo1, the header row.
    ''' </summary>
    Public empDescripcion As String
    Private sql As String
    ''' <summary>
    ''' One DataSet is shared by every report method. Each call clears it, reloads the schema,
    ''' refills it and returns this same instance, so a DataSet returned by an earlier call is
    ''' emptied and refilled by the next one.
    ''' </summary>
    Private ds As DataSet
    Private da As SqlDataAdapter
    Private row As DataRow
    Private dr, dr1, drDias As SqlDataReader
    Private cmd As New SqlClient.SqlCommand
    Private myTrans As SqlClient.SqlTransaction
    Private sqlc As New SqlClient.SqlConnection
    Private sqlc1 As New SqlClient.SqlConnection
    Private cmd1 As New SqlClient.SqlCommand
    ''' <summary>
    ''' Full path of DsInforme.xsd. It is computed once in the constructor and then read by every
    ''' report before it adds rows.
    ''' </summary>
    Private direccion As String

    Sub New()
        ' The DataSet is created here, before the Try, so it exists even if working out the path
        ' below fails.
        Me.ds = New DataSet("INFORME")

        Try
            Me.direccion = sistema.AppPath(False)
            ' Substring throws ArgumentOutOfRangeException when the path is shorter than 3
            ' characters. The Finally is empty and does not catch it, so the constructor fails.
            Dim Caracteres As String = Me.direccion.Substring(Me.direccion.Length - 3, 3)

            If Caracteres = "bin" Then
                ' Drops four characters, the separator plus "bin". For example, "C:\App\bin"
                ' becomes "C:\App", and the schema path becomes "C:\App\DsInforme.xsd".
                Me.direccion = Me.direccion.Substring(0, Me.direccion.Length - 4)
            End If
            Me.direccion = Me.direccion & "\DsInforme.xsd"

        Finally

        End Try
    End Sub
	
#Region "MONEDA"
    ''' <summary>
    ''' tipo = 1 orders by the zero-padded number; any other value orders by the raw trimmed code.
    ''' The result has one Detalle row per currency and one Cabecera row.
    ''' </summary>
    Public Function infMoneda(ByVal tipo As Byte) As DataSet
        ' Clear removes the previous report's rows but keeps the tables. ReadXml then makes sure
        ' Detalle and Cabecera, with their Campo columns, exist before rows are added.
        Me.ds.Clear()
        Me.sql = ""

        ' REPLICATE left-pads the code to 5 characters, so "12" becomes "00012" and sorts after
        ' "9", not before it as plain text would. A code longer than 5 gives REPLICATE a negative
        ' count, which in SQL Server yields NULL for NUMERO. A DECIMALES or PRIORIDAD value other
        ' than 0 or 1 comes out as NULL.
        Me.sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMMONEDA)))+LTRIM(RTRIM(NUMMONEDA))" & _
        " AS NUMERO, RTRIM(NUMMONEDA) AS CODIGO, RTRIM(DESMONEDA) AS DESCRIPCION," & _
        " RTRIM(SIMBOLO) AS SIMBOLO," & _
        " CASE DECIMALES WHEN 0 THEN 'NO' WHEN 1 THEN 'SI' END AS DECIMALES," & _
        " CASE PRIORIDAD WHEN 0 THEN 'NO' WHEN 1 THEN 'SI' END AS PREDETERMINADO" & _
        " FROM MONEDA" & _
        " WHERE CODEMPRESA = " & Me.empCodigo & _
        " ORDER BY "
        ' Only the sort column changes between the two modes; the rows returned are the same.
        If tipo = 1 Then
            Me.sql = Me.sql + " NUMERO"
        Else
            Me.sql = Me.sql + " CODIGO"
        End If


        Try

            Me.ds.ReadXml(Me.direccion)
            ' Abrir is called on the shared connection before the command uses it. Cerrar on the
            ' same connection sits in Finally, so it runs whether the query succeeds or throws.
            ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = cmd.ExecuteReader

            ' Each result row becomes one Detalle row, with the query's columns mapped onto the
            ' generic Campo columns that the report layout reads.
            While dr.Read
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row.Item("Campo1") = dr("CODIGO")
                Me.row.Item("Campo2") = dr("DESCRIPCION")
                Me.row.Item("Campo3") = dr("SIMBOLO")
                Me.row.Item("Campo4") = dr("DECIMALES")
                Me.row.Item("Campo5") = dr("PREDETERMINADO")
                Me.ds.Tables("Detalle").Rows.Add(row)
            End While
            ' The header row is added only after all detail rows. If the read fails midway, no
            ' header is added, and the detail rows already added stay in the returned DataSet.
            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row.Item("Campo1") = Me.empDescripcion
            Me.ds.Tables("Cabecera").Rows.Add(row)
        Catch x As Exception
            ' Errors are shown in a message box instead of being rethrown, so the caller always
            ' gets the DataSet back and has to tolerate a partial or empty result.
            MsgBox(x.ToString)
        Finally
            ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function
    ''' <summary>
    ''' The four range arguments are only copied into the header for display. All filtering comes
    ''' from condicion, which the caller must build to match them.
    ''' </summary>
    Public Function InfRangoMonedaCotizacion(ByVal desdeMoneda As String, ByVal hastaMoneda As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condicion As String) As DataSet
        Me.ds.Clear()
        Me.sql = ""
        ' condicion is inserted right after the join's company test and directly before "ORDER BY"
        ' with no separator. It must therefore be a SQL fragment that continues the ON clause or
        ' starts a WHERE, and it should end in whitespace. Only currencies with at least one
        ' COTIZACION row appear.
        Me.sql = "SELECT RTRIM(M.NUMMONEDA)AS CODIGO, RTRIM(M.DESMONEDA) AS DESCRIPCION" & _
        ", C.FACTORCOBRO AS COMPRA, C.FACTORVENTA AS VENTA," & _
        " CONVERT(VARCHAR (10), C.FECHAMOVIMIENTO, 103) AS FECHA" & _
        " FROM MONEDA M" & _
        " INNER JOIN COTIZACION C ON C.CODMONEDA = M.CODMONEDA" & _
        " AND C.CODEMPRESA = " & empCodigo & " " & _
        condicion & "ORDER BY CODIGO, C.FECHAMOVIMIENTO"
        Try

            Me.ds.ReadXml(Me.direccion)
            ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = cmd.ExecuteReader

            While dr.Read
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row.Item("Campo1") = dr("CODIGO")
                Me.row.Item("Campo2") = dr("DESCRIPCION")
                ' FECHA is text produced by CONVERT style 103, that is dd/mm/yyyy. Ordering still
                ' uses the real FECHAMOVIMIENTO date, so rows come out chronologically within each
                ' currency code.
                Me.row.Item("Campo3") = dr("FECHA")
                Me.row.Item("Numero1") = dr("COMPRA")
                Me.row.Item("Numero2") = dr("VENTA")
                Me.ds.Tables("Detalle").Rows.Add(row)
            End While
            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row.Item("Campo1") = Me.empDescripcion
            Me.row.Item("Campo2") = desdeMoneda
            Me.row.Item("Campo3") = hastaMoneda
            Me.row.Item("Campo4") = desdeFecha
            Me.row.Item("Campo5") = hastaFecha
            Me.ds.Tables("Cabecera").Rows.Add(row)
        Catch x As Exception
            MsgBox(x.ToString)
        Finally
            ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function


#End Region

#Region "PRESTAMOS"
    ''' <summary>
    ''' Loan cash concepts, with the same tipo switch as infMoneda: 1 orders by the padded number,
    ''' anything else by the raw code.
    ''' </summary>
    Public Function infCajaConcepto(ByVal tipo As Byte) As DataSet
        Me.ds.Clear()
        Me.sql = ""

        ' PIDENROPRESTAMO maps 1 to 'Si' and anything else, NULL included, to 'No'. TIPOCONCEPTO
        ' maps 0 to 'Ingreso' and any other value to 'Egreso'. The LEFT JOIN keeps concepts
        ' without an account, and their account fields come back as empty strings.
        Me.sql = " SELECT REPLICATE('0',5-LEN(RTRIM(C.NUMCONCEPTO)))+LTRIM(RTRIM(C.NUMCONCEPTO))" & _
            " AS NUMERO,  RTRIM(C.NUMCONCEPTO)AS CODIGO, RTRIM(C.DESCONCEPTO)AS DESCRIPCION, " & _
            " CASE C.PIDENROPRESTAMO WHEN 1 THEN 'Si'  ELSE 'No' END  AS PIDENROPRESTAMO, " & _
            " CASE  C.TIPOCONCEPTO WHEN 0  THEN 'Ingreso'  ELSE 'Egreso' END AS TIPOCONCEPTO, " & _
            " ISNULL(P.CODPLANCUENTA,0) AS CODPLANCUENTA, ISNULL(RTRIM(P.NUMPLANCUENTA),'') AS NUMPLANCUENTA, " & _
            " ISNULL((RTRIM(P.DESPLANCUENTA)), '') AS DESPLANCUENTA" & _
            " FROM PRESTAMOCAJACONCEPTO C " & _
            " LEFT OUTER JOIN PLANCUENTAS P ON C.CODPLANCUENTA = P.CODPLANCUENTA " & _
            " WHERE C.CODEMPRESA = " & empCodigo & " " & _
            " ORDER BY "
        If tipo = 1 Then
            Me.sql = Me.sql + " NUMERO"
        Else
            Me.sql = Me.sql + " CODIGO"
        End If

        Try
            Me.ds.ReadXml(Me.direccion)
            ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = cmd.ExecuteReader
            While dr.Read
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row.Item("Campo1") = dr("CODIGO")
                Me.row.Item("Campo2") = dr("DESCRIPCION")
                ' Account number and description are joined with a space, so a concept with no
                ' account shows a single blank.
                Me.row.Item("Campo4") = dr("NUMPLANCUENTA") & " " & dr("DESPLANCUENTA")

                Me.row.Item("Campo3") = dr("PIDENROPRESTAMO")
                Me.row.Item("Campo5") = dr("TIPOCONCEPTO")
                Me.ds.Tables("Detalle").Rows.Add(row)
            End While
            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row.Item("Campo1") = Me.empDescripcion
            Me.ds.Tables("Cabecera").Rows.Add(row)
        Catch x As Exception
            MsgBox(x.ToString)
        Finally
            ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function
    ''' <summary>
    ''' Takes no sort argument; rows always come ordered by NUMCAJA. A cash box without a matching
    ''' branch still appears, with an empty branch name.
    ''' </summary>
    Public Function infPrestamoCaja() As DataSet
        Me.ds.Clear()
        Me.sql = ""

        Me.sql = " SELECT C.NUMCAJA AS CODIGO, RTRIM(C.DESCAJA) AS DESCRIPCION, " & _
            " ISNULL(RTRIM(S.DESSUCURSAL), '') AS DESSUCURSAL " & _
            " FROM PRESTAMOCAJA C " & _
            " LEFT OUTER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
            " WHERE C.CODEMPRESA = " & empCodigo & " " & _
            " ORDER BY NUMCAJA "
        Try
            Me.ds.ReadXml(Me.direccion)
            ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = cmd.ExecuteReader
            While dr.Read
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row.Item("Campo1") = dr("CODIGO")
                Me.row.Item("Campo2") = dr("DESCRIPCION")
                Me.row.Item("Campo3") = dr("DESSUCURSAL")
                Me.ds.Tables("Detalle").Rows.Add(row)
            End While
            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row.Item("Campo1") = Me.empDescripcion
            Me.ds.Tables("Cabecera").Rows.Add(row)
        Catch x As Exception
            MsgBox(x.ToString)
        Finally
            ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function
    ''' <summary>
    ''' tipo chooses between padded-number and raw-code ordering, as in the other catalogue reports.
    ''' </summary>
    Public Function infPrestamoCajero(ByVal tipo As Byte) As DataSet
        Me.ds.Clear()
        Me.sql = ""

        ' The user join matches on both user code and EMPRESACAJERO, so a user code is looked up
        ' within the cashier's own company. A cashier with no user or branch still appears, with
        ' empty names.
        Me.sql = " SELECT REPLICATE('0',5-LEN(RTRIM(C.DNICAJERO)))+LTRIM(RTRIM(DNICAJERO))" & _
            " AS NUMERO,  C.DNICAJERO AS CODIGO, RTRIM(C.DESCAJERO) AS DESCRIPCION, " & _
            " ISNULL(RTRIM(U.DESUSUARIO),'') AS DESUSUARIO, " & _
            " ISNULL(RTRIM(S.DESSUCURSAL), '') AS DESSUCURSAL " & _
            " FROM PRESTAMOCAJERO C " & _
            " LEFT OUTER JOIN USUARIO U ON U.CODUSUARIO = C.USUARIOCAJERO " & _
            " AND U.CODEMPRESA = C.EMPRESACAJERO " & _
            " LEFT OUTER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
            " WHERE C.CODEMPRESA = " & empCodigo & " " & _
            " ORDER BY "
        If tipo = 1 Then
            Me.sql = Me.sql + " NUMERO"
        Else
            Me.sql = Me.sql + " CODIGO"
        End If

        Try
            Me.ds.ReadXml(Me.direccion)
            ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = cmd.ExecuteReader
            While dr.Read
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row.Item("Campo1") = dr("CODIGO")
                Me.row.Item("Campo2") = dr("DESCRIPCION")
                Me.row.Item("Campo3") = dr("DESSUCURSAL")
                Me.row.Item("Campo4") = dr("DESUSUARIO")
                Me.ds.Tables("Detalle").Rows.Add(row)
            End While
            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row.Item("Campo1") = Me.empDescripcion
            Me.ds.Tables("Cabecera").Rows.Add(row)
        Catch x As Exception
            MsgBox(x.ToString)
        Finally
            ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function
#End Region

#Region "TIPO DE COMPROBANTE"

    ''' <summary>
    ''' Each flag column turns 1 into 'X' and 0 into a blank. Any other value, NULL included, yields
    ''' NULL. Document types without an account get a single space for both account fields.
    ''' </summary>
    Public Function infTipoComprobante(ByVal tipo As Byte) As DataSet
        Me.ds.Clear()
        Me.sql = ""

        Me.sql = " SELECT REPLICATE('0',5-LEN(RTRIM(NUMTIPOCOMPRO)))+LTRIM(RTRIM(NUMTIPOCOMPRO))" & _
            " AS NUMERO, RTRIM(TC.NUMTIPOCOMPRO) AS CODIGO, RTRIM(TC.DESCOMPROBANTE) AS DESCRIPCION, " & _
            " 'COMPRAS' = " & _
            " CASE " & _
            " WHEN TC.COMPRAS = 1 THEN 'X' " & _
            " WHEN TC.COMPRAS = 0 THEN ' ' " & _
            " END, " & _
            " 'VENTAS' = " & _
            " CASE " & _
            " WHEN TC.VENTAS = 1 THEN 'X' " & _
            " WHEN TC.VENTAS = 0 THEN ' ' " & _
            " END, " & _
            " 'COBROS' = " & _
            " CASE " & _
            " WHEN TC.COBROS = 1 THEN 'X' " & _
            " WHEN TC.COBROS = 0 THEN ' ' " & _
            " END, " & _
            " 'PAGOS' = " & _
            " CASE " & _
            " WHEN TC.PAGOS = 1 THEN 'X' " & _
            " WHEN TC.PAGOS = 0 THEN ' ' " & _
            " END, " & _
            " 'INVENTARIO' = " & _
            " CASE " & _
            " WHEN TC.INVENTARIO = 1 THEN 'X' " & _
            " WHEN TC.INVENTARIO = 0 THEN ' ' " & _
            " END, " & _
            " 'NCREDITO' = " & _
            " CASE " & _
            " WHEN TC.NCREDITO = 1 THEN 'X' " & _
            " WHEN TC.NCREDITO = 0 THEN ' ' " & _
            " END, " & _
            " 'NDEBITO' = " & _
            " CASE " & _
            " WHEN TC.NDEBITO = 1 THEN 'X' " & _
            " WHEN TC.NDEBITO = 0 THEN ' ' " & _
            " END, " & _
            " 'OTROS' = " & _
            " CASE " & _
            " WHEN TC.OTROS = 1 THEN 'X' " & _
            " WHEN TC.OTROS = 0 THEN ' ' " & _
            " END, " & _
            " ISNULL(RTRIM(PC.NUMPLANCUENTA),' ') AS CUENTA, " & _
            " ISNULL(RTRIM(PC.DESPLANCUENTA), ' ') AS DESCUENTA " & _
            " FROM TIPOCOMPROBANTE TC " & _
            " LEFT OUTER JOIN PLANCUENTAS PC ON PC.CODPLANCUENTA = TC.CODPLANCUENTA " & _
            " WHERE TC.CODEMPRESA = " & empCodigo & " " & _
            " ORDER BY "

        If tipo = 1 Then
            Me.sql = Me.sql + " NUMERO"
        Else
            Me.sql = Me.sql + " CODIGO"
        End If

        Try

            Me.ds.ReadXml(Me.direccion)
            ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = cmd.ExecuteReader

            While dr.Read
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row.Item("Campo1") = dr("CODIGO")
                Me.row.Item("Campo2") = dr("DESCRIPCION")
                ' The flags go to Campo3 and then Campo6 through Campo12, and the account goes to
                ' Campo13 and Campo14. Campo4 and Campo5 are not filled by this report.
                Me.row.Item("Campo3") = dr("COMPRAS")
                Me.row.Item("Campo6") = dr("VENTAS")
                Me.row.Item("Campo7") = dr("COBROS")
                Me.row.Item("Campo8") = dr("PAGOS")
                Me.row.Item("Campo9") = dr("INVENTARIO")
                Me.row.Item("Campo10") = dr("NCREDITO")
                Me.row.Item("Campo11") = dr("NDEBITO")
                Me.row.Item("Campo12") = dr("OTROS")
                Me.row.Item("Campo13") = dr("CUENTA")
                Me.row.Item("Campo14") = dr("DESCUENTA")
                Me.ds.Tables("Detalle").Rows.Add(row)
            End While
            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row.Item("Campo1") = Me.empDescripcion
            Me.ds.Tables("Cabecera").Rows.Add(row)
        Catch x As Exception
            MsgBox(x.ToString)
        Finally
            ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function

#End Region
	
#Region "PUNTO DE VENTA"
    ''' <summary>
    ''' The four range arguments only fill the header. Row filtering comes from condiciones, which
    ''' is appended after the company test with only a space between, so it must start with AND or
    ''' be empty.
    ''' </summary>
    Public Function infRangoComprobante( _
    ByVal desdesucursal As String, _
    ByVal hastasucursal As String, _
    ByVal desdeip As String, _
    ByVal hastaip As String, _
    ByVal condiciones As String) As DataSet
        Me.ds.Clear()
        Me.sql = ""

        Me.sql = " SELECT REPLICATE('0',5-LEN(RTRIM(S.NUMSUCURSAL)))+LTRIM(RTRIM(S.NUMSUCURSAL))" & _
            " AS ORDENSUCURSAL, " & _
            " REPLICATE('0',30-LEN(RTRIM(PC.IP)))+LTRIM(RTRIM(PC.IP))" & _
            " AS ORDENIP,  RTRIM(PC.IP) AS IP, (RTRIM(PC.NOMBRE)+ ' - '+RTRIM(PC.DESCRIPCION)) AS NOMBREPC, " & _
            " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
            " ISNULL(D.CODCOMPROBANTE,0) AS CODCOMPROBANTE, RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
            " RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, RTRIM(D.IMPRESORA) AS IMPRESORA, " & _
            " D.RANGO1, D.RANGO2, D.ULTIMO, D.CODSUCURSAL, D.IP " & _
            " FROM PC " & _
            " INNER JOIN SUCURSAL S ON PC.CODSUCURSAL = S.CODSUCURSAL " & _
            " INNER JOIN DETPC D ON PC.IP = D.IP AND PC.CODSUCURSAL = D.CODSUCURSAL AND PC.CODEMPRESA = D.CODEMPRESA " & _
            " INNER JOIN TIPOCOMPROBANTE T ON D.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
            " WHERE PC.CODEMPRESA = " & empCodigo & " " & condiciones & _
            "  ORDER BY ORDENSUCURSAL, ORDENIP "

        Try

            Me.ds.ReadXml(Me.direccion)
            ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = cmd.ExecuteReader

            While dr.Read
                Me.row = Me.ds.Tables("Detalle").NewRow
                ' The select list has two columns named IP, PC.IP and D.IP. The reader's lookup by
                ' name takes the first one, and the join condition makes both equal.
                Me.row.Item("Campo1") = dr("IP")
                Me.row.Item("Campo2") = dr("NOMBREPC")
                Me.row.Item("Campo3") = dr("DESSUCURSAL")
                Me.row.Item("Campo4") = dr("DESCOMPROBANTE")
                Me.row.Item("Campo5") = dr("IMPRESORA")
                ' RANGO1 and RANGO2 go to the numeric columns as the configured range bounds, and
                ' ULTIMO goes to Numero3.
                Me.row.Item("Numero1") = dr("RANGO1")
                Me.row.Item("Numero2") = dr("RANGO2")
                Me.row.Item("Numero3") = dr("ULTIMO")
                Me.ds.Tables("Detalle").Rows.Add(row)
            End While
            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row.Item("Campo1") = Me.empDescripcion
            Me.row.Item("Campo2") = desdesucursal
            Me.row.Item("Campo3") = hastasucursal
            Me.row.Item("Campo4") = desdeip
            Me.row.Item("Campo5") = hastaip
            Me.ds.Tables("Cabecera").Rows.Add(row)
        Catch x As Exception
            MsgBox(x.ToString)
        Finally
            ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function

#End Region

#Region "TIPO DE FORMA DE COBRO"

    ''' <summary>
    ''' Lists collection methods for the current company, ordered by NUMFORCOBRO, with one Detalle
    ''' row each and the usual company header.
    ''' </summary>
    Public Function InfTipoFormaCobro() As DataSet

        Me.ds.Clear()
        Me.sql = ""

        ' Each CASE runs two correlated subqueries that read back the same TIPOFORMACOBRO row by
        ' CODFORCOBRO, with the unqualified CODEMPRESA resolving to TS. They turn PRIORIDAD,
        ' COBRANZAS and CAJA from 0 or 1 into 'NO' or 'SI'; any other value gives NULL. Each
        ' subquery must return at most one row, or SQL Server raises an error.
        Me.sql = " SELECT T.CODFORCOBRO AS CODFORCOBRO,RTRIM(T.NUMFORCOBRO) AS NUMFORCOBRO," & _
                       "RTRIM(T.COBRANZAS) AS COBRANZAS,RTRIM(T.CAJA) AS CAJA,RTRIM(T.DESFORCOBRO) AS DESFORCOBRO," & _
                       "RTRIM(T.PRIORIDAD) AS PRIORIDAD,RTRIM(T.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO, " & _
                       "(SELECT CASE WHEN(SELECT (TS.PRIORIDAD) FROM TIPOFORMACOBRO TS WHERE " & _
                       "T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 0 THEN 'NO' " & _
                       "WHEN(SELECT (TS.PRIORIDAD) FROM TIPOFORMACOBRO TS WHERE " & _
                        "T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 1 THEN 'SI' " & _
                        "END AS PREDETERMINADO) AS PREDETERMINADO, " & _
                        "(SELECT CASE WHEN(SELECT (TS.COBRANZAS) FROM TIPOFORMACOBRO " & _
                        "TS WHERE T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 0 THEN 'NO' " & _
                        "WHEN(SELECT (TS.COBRANZAS) FROM TIPOFORMACOBRO TS WHERE " & _
                        "T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 1 THEN 'SI' " & _
                        "END AS COBRANZA) AS COBRANZA, " & _
                        "(SELECT CASE WHEN(SELECT (TS.CAJA) FROM TIPOFORMACOBRO TS WHERE " & _
                        "T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 0 THEN 'NO' " & _
                        "WHEN(SELECT (TS.CAJA) FROM TIPOFORMACOBRO TS WHERE " & _
                        "T.CODFORCOBRO = TS.CODFORCOBRO AND CODEMPRESA = " & empCodigo & ") = 1 THEN 'SI' " & _
                        "END AS CAJAS) AS CAJAS " & _
                        "FROM TIPOFORMACOBRO T,USUARIO U WHERE T.CODEMPRESA = " & empCodigo & " AND T.CODUSUARIO = U.CODUSUARIO " & _
                        "ORDER BY T.NUMFORCOBRO"

        Try

            Me.ds.ReadXml(Me.direccion)
            ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = cmd.ExecuteReader

            While dr.Read
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row.Item("Campo1") = dr("NUMFORCOBRO")
                Me.row.Item("Campo2") = dr("DESFORCOBRO")
                ' FECGRA reaches the report as text, because RTRIM converts the stored value to a
                ' string before it is read.
                Me.row.Item("Campo3") = dr("FECGRA")
                Me.row.Item("Campo4") = dr("DESUSUARIO")
                Me.row.Item("Campo5") = dr("PREDETERMINADO")
                Me.row.Item("Campo6") = dr("COBRANZA")
                Me.row.Item("Campo7") = dr("CAJAS")
                Me.ds.Tables("Detalle").Rows.Add(row)
            End While
            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row.Item("Campo1") = Me.empDescripcion
            Me.ds.Tables("Cabecera").Rows.Add(row)
        Catch x As Exception
            MsgBox(x.ToString)
        Finally
            ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function


#End Region

End Class
