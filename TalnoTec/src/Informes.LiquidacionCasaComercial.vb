Imports System.Data.SqlClient
Imports Funcion.Funcion
Imports System
Imports BD


Partial Public Class Informes

#Region "Declaracion de Variables"

#End Region
    ''' <summary>
    ''' Builds report datasets for social-event charges and payments and for store settlements built
    ''' from installment orders. Each method follows the same path: it clears the shared ds, writes
    ''' a SQL string into sql, loads the report layout from the XML at direccion, and opens sqlc
    ''' through ser. It then copies each reader row into a new "Detalle" row under generic column
    ''' names and appends one "Cabecera" row holding titulo, empDescripcion and the period. The
    ''' connection is closed in Finally, and the same ds object is returned. Because ds, cmd, dr and
    ''' row are shared fields, two of these reports must not run at the same time on one instance.
    ''' </summary>
    Public Function InfEventoSocial_cuotas(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ' ds is reused by every report in this class, so rows left by the previous report are
        ' cleared before this one is loaded.
        Me.ds.Clear()
        Me.sql = ""
        ' Only charges that still owe money (SALDO > 0) are listed. condiciones is pasted right
        ' after that test, so it must be empty or start with AND. Style 103 turns the movement
        ' date into day/month/year text, and sorting is by NUMERO rather than by that text.
        Me.sql = " SELECT " & vbCrLf & _
                " RTRIM(CL.NUMCLIENTE) AS SOCIO, ES.DESEVENTO, " & vbCrLf & _
                " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE,  " & vbCrLf & _
                " E.CODCLIENTE, E.CODEVENTO, NUMERO, IMPORTE, SALDO, CONVERT(VARCHAR, E.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO   " & vbCrLf & _
                " FROM EVENTOSOCIALCOBRO E  " & vbCrLf & _
                " INNER JOIN PRESTAMOCLIENTE CL ON E.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
                " INNER JOIN EVENTOSOCIAL ES ON E.CODEVENTO = ES.CODEVENTO " & vbCrLf & _
                " WHERE SALDO > 0 " & condiciones & vbCrLf & _
                " ORDER BY NUMERO "

        Try
            ' The XML file must define the "Detalle" and "Cabecera" tables. Every row assignment
            ' below uses them and fails if they are missing.
            Me.ds.ReadXml(Me.direccion)
            ' The connection is opened here and closed in Finally. It is closed even when the
            ' query or the row copying throws.
            Me.ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = Me.cmd.ExecuteReader
            ' Each reader row becomes one Detalle row. The report reads fields by position name
            ' (Campo2 = member number, Campo3 = name, Campo6 = event, Campo4 = charge number), so
            ' changing a target column changes what the report prints.
            Do While Me.dr.Read()
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row("Campo2") = Me.dr("SOCIO")
                Me.row("Campo3") = Me.dr("CLIENTE")
                Me.row("Campo6") = Me.dr("DESEVENTO")
                Me.row("Campo4") = Me.dr("NUMERO")
                Me.row("Campo7") = Me.dr("FECHAMOVIMIENTO")
                Me.row("Numero2") = Me.dr("IMPORTE")
                Me.row("Numero3") = Me.dr("SALDO")

                Me.ds.Tables("Detalle").Rows.Add(Me.row)
            Loop

            ' Exactly one header row is added after the detail loop. It is added even when the
            ' query returned no rows, so the report still shows its title, company and date range.
            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row("Numero2") = titulo
            Me.row("Campo1") = Me.empDescripcion
            Me.row("Campo2") = desdeFecha
            Me.row("Campo3") = hastaFecha

            Me.ds.Tables("Cabecera").Rows.Add(Me.row)

        Catch ex As Exception
            ' Errors are only shown to the user. The partially filled ds is still returned below,
            ' possibly with some Detalle rows and no Cabecera row.
            MsgBox(ex.ToString)
        Finally
            Me.ser.Cerrar(Me.sqlc)
        End Try
        ' The caller receives the class's shared ds, not a copy, so the next report call on this
        ' instance clears it.
        Return Me.ds
    End Function
    ''' <summary>
    ''' Lists payments of concept code 7, each matched to the member's charge for the same event. It
    ''' uses the same load, copy and header steps as the charge report.
    ''' </summary>
    Public Function infEventoSocial_Pagos(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        Me.ds.Clear()
        Me.sql = ""
        ' EVENTOSOCIALCOBRO is joined on both event and client. A payment therefore appears once
        ' for each charge row the same member has for that event. All joins are INNER, so a
        ' payment without a matching charge, voucher type or event is left out. condiciones must
        ' begin with AND.
        Me.sql = " SELECT " & vbCrLf & _
                " RTRIM(CL.NUMCLIENTE) AS SOCIO, ISNULL(ES.DESEVENTO, '') AS DESEVENTO,  " & vbCrLf & _
                " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, CODPAGOASO, NUMCOMPROBANTE,  " & vbCrLf & _
                " P.CODCOMPROBANTE, ISNULL(TP.DESCOMPROBANTE, '') AS DESCOMPROBANTE, E.NUMERO ,  " & vbCrLf & _
                " CONVERT(VARCHAR, P.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO,  " & vbCrLf & _
                " CODCONCEPTO, DESCRIPCION, P.CODCLIENTE, P.OBSERVACION, P.IMPORTE, ISNULL(SEGEVE, 0) AS SEGEVE, P.NROOPE  " & vbCrLf & _
                " FROM PAGOASO P  " & vbCrLf & _
                " INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE  " & vbCrLf & _
                " INNER JOIN TIPOCOMPROBANTE TP ON P.CODCOMPROBANTE = TP.CODCOMPROBANTE  " & vbCrLf & _
                " INNER JOIN EVENTOSOCIAL ES ON P.SEGEVE = ES.CODEVENTO  " & vbCrLf & _
                " INNER JOIN EVENTOSOCIALCOBRO E ON P.SEGEVE = E.CODEVENTO AND E.CODCLIENTE = P.CODCLIENTE " & vbCrLf & _
                " WHERE CODCONCEPTO = 7 " & condiciones & vbCrLf & _
                " ORDER BY E.NUMERO "

        Try
            Me.ds.ReadXml(Me.direccion)
            Me.ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            ' cmd is a shared field, so this long timeout stays in effect for every later report
            ' run through the same command object.
            Me.cmd.CommandTimeout = 999999999
            Me.cmd.CommandText = Me.sql
            Me.dr = Me.cmd.ExecuteReader
            Do While Me.dr.Read()
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row("Campo2") = Me.dr("SOCIO")
                Me.row("Campo3") = Me.dr("CLIENTE")
                Me.row("Campo6") = Me.dr("DESEVENTO")
                Me.row("Campo4") = Me.dr("NUMERO")
                Me.row("Campo7") = Me.dr("FECHAMOVIMIENTO")
                Me.row("Numero2") = Me.dr("IMPORTE")
                ' Payment rows also carry the voucher type description (Campo5) and voucher number
                ' (Campo8), which the charge report does not fill.
                Me.row("Campo5") = Me.dr("DESCOMPROBANTE")
                Me.row("Campo8") = Me.dr("NUMCOMPROBANTE")

                Me.ds.Tables("Detalle").Rows.Add(Me.row)
            Loop

            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row("Numero2") = titulo
            Me.row("Campo1") = Me.empDescripcion
            Me.row("Campo2") = desdeFecha
            Me.row("Campo3") = hastaFecha

            Me.ds.Tables("Cabecera").Rows.Add(Me.row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Me.ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function
    ''' <summary>
    ''' Settlement for stores, listing each installment of non-deleted orders with provider and
    ''' member data. The two provider numbers are looked up only to print their names in the header.
    ''' </summary>
    Public Function infLiquidacionDeCasaComercial(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionProvee As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String) As DataSet
        Me.ds.Clear()
        Me.sql = ""
        ' SALDOCUOTA >= 0 includes fully paid installments, unlike the other settlement queries
        ' here, which require a positive balance. CUOTA is built as "installment/total", e.g.
        ' installment 3 of an order with CANTCUOTA 12 gives "3/12". condiciones and
        ' condicionProvee are appended on separate lines, so each must be empty or start with AND.
        Me.sql = " SELECT O.CODCLIENTE, O.NROORDEN, O.CODPROVEEDOR, CONVERT(VARCHAR, O.FECHAVENCIMIENTO, 103) AS FECHAMOVIMIENTO, " & vbCrLf & _
                " O.IMPORTECUOTA, O.SALDOCUOTA , /*O.CUOTA,*/ " & vbCrLf & _
                " RTRIM(CL.NUMCLIENTE) AS SOCIO, LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
                " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(P.APELLIDO)) AS PROVEEDOR, " & vbCrLf & _
                " LTRIM(RTRIM((O.CUOTA))+ '/' + RTRIM(OT.CANTCUOTA)) AS CUOTA " & vbCrLf & _
                " FROM ORDENUTILIZADADET O " & vbCrLf & _
                " INNER JOIN PRESTAMOCLIENTE CL ON O.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
                " INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
                " INNER JOIN ORDENUTILIZADA OT ON O.NROORDEN = OT.NROORDEN " & vbCrLf & _
                " WHERE /*SALDOCUOTA > 0*/ SALDOCUOTA >= 0 /*ZZ: se agrega >= */ " & vbCrLf & _
                " AND OT.ELIMINADO = 0 " & vbCrLf & _
                " " & condiciones & vbCrLf & _
                " " & condicionProvee & vbCrLf & _
                " ORDER BY NUMPROVEEDOR, O.FECHAVENCIMIENTO, NROORDEN "

        Dim proveedor As String
        Dim proveedorhasta As String

        Try
            Me.ds.ReadXml(Me.direccion)
            Me.ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            ' Quotes inside the provider number are doubled before being embedded. A value O'X is
            ' sent as 'O''X', so the lookup compares the literal text.
            proveedor = Funcion.ExecuteScalar("SELECT ISNULL(APELLIDO, '') AS APELLIDO FROM PROVEEDOR WHERE NUMPROVEEDOR = '" & Replace(desdecliente, "'", "''") & "' ")
            proveedorhasta = Funcion.ExecuteScalar("SELECT ISNULL(APELLIDO, '') AS APELLIDO FROM PROVEEDOR WHERE NUMPROVEEDOR = '" & Replace(hastacliente, "'", "''") & "' ")

            Me.dr = Me.cmd.ExecuteReader
            Do While Me.dr.Read()
                Me.row = Me.ds.Tables("Detalle").NewRow
                ' Sorting uses the real FECHAVENCIMIENTO column. The Campo2 text in day/month/year
                ' form would not sort chronologically.
                Me.row("Campo2") = Me.dr("FECHAMOVIMIENTO")
                Me.row("Campo3") = Me.dr("NROORDEN")
                Me.row("Campo7") = Me.dr("SOCIO")
                Me.row("Campo8") = Me.dr("NUMPROVEEDOR")
                Me.row("Campo9") = Me.dr("PROVEEDOR")
                Me.row("Campo4") = Me.dr("CLIENTE")
                Me.row("Campo5") = Me.dr("CUOTA")
                Me.row("Numero5") = Me.dr("IMPORTECUOTA")

                Me.ds.Tables("Detalle").Rows.Add(Me.row)
            Loop

            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row("Numero2") = titulo
            Me.row("Campo1") = Me.empDescripcion
            ' The header shows the looked-up names of the first and last provider in the range
            ' (Campo4, Campo5), not the numbers the user typed.
            Me.row("Campo4") = proveedor
            Me.row("Campo5") = proveedorhasta
            Me.row("Campo2") = desdeFecha
            Me.row("Campo3") = hastaFecha

            Me.ds.Tables("Cabecera").Rows.Add(Me.row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Me.ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function
    ''' <summary>
    ''' Settlement for a single store, identified by desdecliente as a provider number. Each
    ''' installment with an open balance carries that provider's commission percentage and amount.
    ''' </summary>
    Public Function infLiquidacionPORCasaComercial(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionProvee As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String) As DataSet
        Me.ds.Clear()
        Me.sql = ""
        ' IMPORTECOMISION uses the stored P.COMISION column, not the ISNULL alias, which the same
        ' SELECT cannot reference. For example, 1500 × 2.5 / 100 = 37.5. A provider with no
        ' commission on record shows 0 in COMISION but a null commission amount. Only the provider
        ' equal to desdecliente is kept, so condicionProvee plays no part here.
        Me.sql = " SELECT O.CODCLIENTE, O.NROORDEN, O.CODPROVEEDOR, CONVERT(VARCHAR, O.FECHAVENCIMIENTO, 103) AS FECHAMOVIMIENTO, " & vbCrLf & _
                " O.IMPORTECUOTA, O.SALDOCUOTA , /*O.CUOTA,*/ " & vbCrLf & _
                " RTRIM(CL.NUMCLIENTE) AS SOCIO, LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
                " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(P.APELLIDO)) AS PROVEEDOR, " & vbCrLf & _
                " LTRIM(RTRIM((O.CUOTA))+ '/' + RTRIM(OT.CANTCUOTA)) AS CUOTA, " & vbCrLf & _
                " ISNULL(P.COMISION, 0) AS COMISION, " & vbCrLf & _
                " (IMPORTECUOTA * COMISION / 100) AS IMPORTECOMISION  " & vbCrLf & _
                " FROM ORDENUTILIZADADET O " & vbCrLf & _
                " INNER JOIN PRESTAMOCLIENTE CL ON O.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
                " INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
                " INNER JOIN ORDENUTILIZADA OT ON O.NROORDEN = OT.NROORDEN " & vbCrLf & _
                " WHERE SALDOCUOTA > 0 AND OT.ELIMINADO = 0 " & condiciones & vbCrLf & _
                " AND P.NUMPROVEEDOR = '" & Replace(desdecliente, "'", "''") & "' " & vbCrLf & _
                " ORDER BY NUMPROVEEDOR, O.FECHAVENCIMIENTO, NROORDEN "

        Dim proveedor As String
        Dim proveedorhasta As String


        Try
            Me.ds.ReadXml(Me.direccion)
            Me.ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql

            ' hastacliente is used only for the header name. The detail rows are limited to
            ' desdecliente by the query above.
            proveedor = Funcion.ExecuteScalar("SELECT  ISNULL(APELLIDO, '') AS APELLIDO FROM PROVEEDOR " & _
                                       " WHERE NUMPROVEEDOR = '" & Replace(desdecliente, "'", "''") & "' ")

            proveedorhasta = Funcion.ExecuteScalar("SELECT  ISNULL(APELLIDO, '') AS APELLIDO FROM PROVEEDOR " & _
                                               " WHERE NUMPROVEEDOR = '" & Replace(hastacliente, "'", "''") & "' ")

            Me.dr = Me.cmd.ExecuteReader
            Do While Me.dr.Read()
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row("Campo2") = Me.dr("FECHAMOVIMIENTO")
                Me.row("Campo3") = Me.dr("NROORDEN")
                Me.row("Campo7") = Me.dr("SOCIO")
                Me.row("Campo8") = Me.dr("NUMPROVEEDOR")
                Me.row("Campo9") = Me.dr("PROVEEDOR")
                Me.row("Campo4") = Me.dr("CLIENTE")
                ' Numero4 holds the commission percentage and Numero8 the commission amount. In
                ' the per-member report, Numero8 holds the open balance instead.
                Me.row("Numero4") = Me.dr("COMISION")
                Me.row("Numero8") = Me.dr("IMPORTECOMISION")
                Me.row("Campo5") = Me.dr("CUOTA")
                Me.row("Numero5") = Me.dr("IMPORTECUOTA")

                Me.ds.Tables("Detalle").Rows.Add(Me.row)
            Loop

            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row("Numero2") = titulo
            Me.row("Campo1") = Me.empDescripcion
            Me.row("Campo4") = proveedor
            Me.row("Campo5") = proveedorhasta
            Me.row("Campo2") = desdeFecha
            Me.row("Campo3") = hastaFecha

            Me.ds.Tables("Cabecera").Rows.Add(Me.row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Me.ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function
    ''' <summary>
    ''' Open installments of a single member, with desdecliente taken as the member code
    ''' (O.CODCLIENTE) rather than a provider number. No name lookups are done, so the header shows
    ''' the codes as typed.
    ''' </summary>
    Public Function infLiquidaciondeCasaComercialporSocio(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionProvee As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String) As DataSet
        Me.ds.Clear()
        Me.sql = ""
        ' The selected commission columns are not copied into the dataset below. The filter on
        ' O.CODCLIENTE is the only per-member restriction, and condicionProvee is not applied.
        Me.sql = " SELECT O.CODCLIENTE, O.NROORDEN, O.CODPROVEEDOR, CONVERT(VARCHAR, O.FECHAVENCIMIENTO, 103) AS FECHAMOVIMIENTO, " & vbCrLf & _
                " O.IMPORTECUOTA, O.SALDOCUOTA , /*O.CUOTA,*/ " & vbCrLf & _
                " RTRIM(CL.NUMCLIENTE) AS SOCIO, LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
                " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, LTRIM(RTRIM(P.APELLIDO)) AS PROVEEDOR, " & vbCrLf & _
                " LTRIM(RTRIM((O.CUOTA))+ '/' + RTRIM(OT.CANTCUOTA)) AS CUOTA, " & vbCrLf & _
                " ISNULL(P.COMISION, 0) AS COMISION, " & vbCrLf & _
                " (IMPORTECUOTA * COMISION / 100) AS IMPORTECOMISION  " & vbCrLf & _
                " FROM ORDENUTILIZADADET O " & vbCrLf & _
                " INNER JOIN PRESTAMOCLIENTE CL ON O.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
                " INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
                " INNER JOIN ORDENUTILIZADA OT ON O.NROORDEN = OT.NROORDEN " & vbCrLf & _
                " WHERE SALDOCUOTA > 0 AND OT.ELIMINADO = 0 " & condiciones & vbCrLf & _
                " AND O.CODCLIENTE = '" & Replace(desdecliente, "'", "''") & "' " & vbCrLf & _
                " ORDER BY NUMPROVEEDOR, O.FECHAVENCIMIENTO, NROORDEN "

        Try
            Me.ds.ReadXml(Me.direccion)
            Me.ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            Me.dr = Me.cmd.ExecuteReader
            Do While Me.dr.Read()
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row("Campo2") = Me.dr("FECHAMOVIMIENTO")
                Me.row("Campo3") = Me.dr("NROORDEN")
                Me.row("Campo7") = Me.dr("SOCIO")
                Me.row("Campo8") = Me.dr("NUMPROVEEDOR")
                Me.row("Campo9") = Me.dr("PROVEEDOR")
                Me.row("Campo4") = Me.dr("CLIENTE")
                ' Numero8 carries the remaining balance of the installment, while Numero5 carries
                ' its full amount.
                Me.row("Numero8") = Me.dr("SALDOCUOTA")
                Me.row("Campo5") = Me.dr("CUOTA")
                Me.row("Numero5") = Me.dr("IMPORTECUOTA")

                Me.ds.Tables("Detalle").Rows.Add(Me.row)
            Loop

            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row("Numero2") = titulo
            Me.row("Campo1") = Me.empDescripcion
            ' The raw member codes go into the header, whereas the provider reports place
            ' looked-up names in the same columns.
            Me.row("Campo4") = desdecliente
            Me.row("Campo5") = hastacliente
            Me.row("Campo2") = desdeFecha
            Me.row("Campo3") = hastaFecha

            Me.ds.Tables("Cabecera").Rows.Add(Me.row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Me.ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function
    ''' <summary>
    ''' One row per provider, totaling installments with an open balance that fall due on or before
    ''' desdeFecha. hastaFecha only appears in the header.
    ''' </summary>
    Public Function infLiquidacionResumendeSaldo(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionProvee As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String) As DataSet
        Me.ds.Clear()
        Me.sql = ""
        ' The total adds the full IMPORTECUOTA, not the remaining SALDOCUOTA. For example,
        ' installments of 1000 and 500 with balances 200 and 500 total 1500. APELLIDO is wrapped
        ' in MAX because it is not in the GROUP BY. desdeFecha is cast to DATETIME on the server,
        ' so its text must match the server's date format. condiciones is not used here, but
        ' condicionProvee is, and must start with AND.
        Me.sql = " SELECT " & vbCrLf & _
                " O.CODPROVEEDOR, P.NUMPROVEEDOR, " & vbCrLf & _
                " SUM(O.IMPORTECUOTA) AS IMPORTECUOTA, " & vbCrLf & _
                " LTRIM(RTRIM(MAX(P.APELLIDO))) AS PROVEEDOR " & vbCrLf & _
                " FROM ORDENUTILIZADADET O " & vbCrLf & _
                " INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
                " INNER JOIN ORDENUTILIZADA OT ON O.NROORDEN = OT.NROORDEN " & vbCrLf & _
                " WHERE SALDOCUOTA > 0 AND OT.ELIMINADO = 0 " & vbCrLf & _
                " AND O.FECHAVENCIMIENTO <= CAST('" & Replace(desdeFecha, "'", "''") & "' AS DATETIME) " & vbCrLf & _
                " " & condicionProvee & vbCrLf & _
                " GROUP BY O.CODPROVEEDOR , NUMPROVEEDOR " & vbCrLf & _
                " ORDER BY NUMPROVEEDOR "

        Dim proveedor As String
        Dim proveedorhasta As String


        Try
            Me.ds.ReadXml(Me.direccion)
            Me.ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            ' The same provider-range name lookup as the other store reports. The names fill the
            ' header only.
            proveedor = Funcion.ExecuteScalar("SELECT ISNULL(APELLIDO,'') AS APELLIDO FROM PROVEEDOR" & _
                                              " WHERE NUMPROVEEDOR = '" & Replace(desdecliente, "'", "''") & "' ")
            proveedorhasta = Funcion.ExecuteScalar("SELECT ISNULL(APELLIDO,'') AS APELLIDO FROM PROVEEDOR" & _
                                              " WHERE NUMPROVEEDOR = '" & Replace(hastacliente, "'", "''") & "' ")

            Me.dr = Me.cmd.ExecuteReader
            Do While Me.dr.Read()
                Me.row = Me.ds.Tables("Detalle").NewRow
                ' The summary only fills provider number, name and total. The other Detalle
                ' columns stay empty.
                Me.row("Campo8") = Me.dr("NUMPROVEEDOR")
                Me.row("Campo9") = Me.dr("PROVEEDOR")
                Me.row("Numero5") = Me.dr("IMPORTECUOTA")

                Me.ds.Tables("Detalle").Rows.Add(Me.row)
            Loop

            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row("Numero2") = titulo
            Me.row("Campo1") = Me.empDescripcion
            Me.row("Campo4") = proveedor
            Me.row("Campo5") = proveedorhasta
            Me.row("Campo2") = desdeFecha
            Me.row("Campo3") = hastaFecha

            Me.ds.Tables("Cabecera").Rows.Add(Me.row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Me.ser.Cerrar(Me.sqlc)
        End Try
        Return Me.ds
    End Function
    ''' <summary>
    ''' One row per order instead of per installment, dated by the order's use date (FECHAUTILIZAR)
    ''' and sorted within each provider by the earliest open due date.
    ''' </summary>
    Public Function infLiquidacionporfechadeutilizacion(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionProvee As String, ByVal tipo As Byte, ByVal desdecliente As String, ByVal hastacliente As String) As DataSet
        Me.ds.Clear()
        Me.sql = ""
        ' Grouping by provider and order folds the installments together. Order-level values
        ' repeat on every installment row, so MAX returns them. SUM(SALDOCUOTA) only adds
        ' installments still owing money, because WHERE filters before grouping. For example, 4
        ' unpaid installments of 100 give 400. CUOTA here is the installment count, not the
        ' "n/total" text.
        Me.sql = "  SELECT MAX(O.CODCLIENTE) AS CODCLIENTE, O.NROORDEN, O.CODPROVEEDOR, " & vbCrLf & _
                " MAX(CONVERT(VARCHAR, OT.FECHAUTILIZAR, 103)) AS FECHAMOVIMIENTO,  MAX(OT.IMPORTE) AS IMPORTECUOTA, " & vbCrLf & _
                " SUM(O.SALDOCUOTA) AS SALDOCUOTA , MAX(OT.CANTCUOTA) AS CUOTA, " & vbCrLf & _
                " RTRIM(MAX(CL.NUMCLIENTE)) AS SOCIO, " & vbCrLf & _
                " LTRIM(RTRIM(MAX(CL.APELLIDO)) + ' ' + RTRIM(MAX(CL.NOMBRE))) AS CLIENTE, " & vbCrLf & _
                " RTRIM(MAX(P.NUMPROVEEDOR)) AS NUMPROVEEDOR, LTRIM(RTRIM(MAX(P.APELLIDO))) AS PROVEEDOR  " & vbCrLf & _
                " FROM ORDENUTILIZADADET O  " & vbCrLf & _
                " INNER JOIN PRESTAMOCLIENTE CL ON O.CODCLIENTE = CL.CODCLIENTE  " & vbCrLf & _
                " INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR  " & vbCrLf & _
                " INNER JOIN ORDENUTILIZADA OT ON O.NROORDEN = OT.NROORDEN  " & vbCrLf & _
                " WHERE SALDOCUOTA > 0 AND OT.ELIMINADO = 0 " & condiciones & vbCrLf & _
                " " & condicionProvee & vbCrLf & _
                " GROUP BY O.CODPROVEEDOR, O.NROORDEN " & vbCrLf & _
                " ORDER BY NUMPROVEEDOR, min(O.FECHAVENCIMIENTO), NROORDEN  "

        Dim proveedor As String
        Dim proveedorhasta As String


        Try
            Me.ds.ReadXml(Me.direccion)
            Me.ser.Abrir(Me.sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql

            ' Funcion and funcion name the same thing, since Visual Basic ignores case.
            proveedor = funcion.ExecuteScalar("SELECT  ISNULL(APELLIDO, '') AS APELLIDO FROM PROVEEDOR " & _
                                              " WHERE NUMPROVEEDOR = '" & Replace(desdecliente, "'", "''") & "' ")
            proveedorhasta = funcion.ExecuteScalar("SELECT  ISNULL(APELLIDO, '') AS APELLIDO FROM PROVEEDOR " & _
                                              " WHERE NUMPROVEEDOR = '" & Replace(hastacliente, "'", "''") & "' ")

            Me.dr = Me.cmd.ExecuteReader
            Do While Me.dr.Read()
                Me.row = Me.ds.Tables("Detalle").NewRow
                Me.row("Campo2") = Me.dr("FECHAMOVIMIENTO")
                Me.row("Campo3") = Me.dr("NROORDEN")
                Me.row("Campo7") = Me.dr("SOCIO")
                Me.row("Campo8") = Me.dr("NUMPROVEEDOR")
                Me.row("Campo9") = Me.dr("PROVEEDOR")
                Me.row("Campo4") = Me.dr("CLIENTE")
                Me.row("Campo5") = Me.dr("CUOTA")
                Me.row("Numero5") = Me.dr("IMPORTECUOTA")
                ' Numero4 holds the summed open balance of the order, while Numero5 holds the
                ' order's total amount.
                Me.row("Numero4") = Me.dr("SALDOCUOTA")

                Me.ds.Tables("Detalle").Rows.Add(Me.row)
            Loop

            Me.row = Me.ds.Tables("Cabecera").NewRow
            Me.row("Numero2") = titulo
            Me.row("Campo1") = Me.empDescripcion
            Me.row("Campo4") = proveedor
            Me.row("Campo5") = proveedorhasta
            Me.row("Campo2") = desdeFecha
            Me.row("Campo3") = hastaFecha

            Me.ds.Tables("Cabecera").Rows.Add(Me.row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Me.ser.Cerrar(Me.sqlc)
        End Try
        ' Like the other reports, it returns the shared ds even after an error was shown.
        Return Me.ds
    End Function

End Class
