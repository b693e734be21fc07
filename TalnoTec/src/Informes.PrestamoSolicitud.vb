Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports BD.ABD
Imports TxtMoneda.Cantidad_Letra

Partial Public Class Informes


#Region "Prestamos"

#Region "Solicitud"

    ''' <summary>
    ''' Builds the loan-request report by querying requests of the current company, filling the
    ''' "Detalle" table with one row per request and the "Cabecera" table with one heading row that
    ''' echoes the filter ranges. The range arguments are only printed in the heading; the actual
    ''' filtering comes from condiciones, which is appended as raw SQL text after the fixed WHERE
    ''' clauses.
    ''' </summary>
    Public Function infPrestamoSolicitud(ByVal desdeNumero As String, ByVal hastaNumero As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeTipo As String, ByVal hastaTipo As String, ByVal condiciones As String, ByVal titulo As Byte, ByVal tipo As Byte) As DataSet
        ' ds, sql, cmd, dr, row and sqlc are class members shared by every report method here, so
        ' the DataSet is cleared first to drop any rows left by the previous report before the new
        ' ones are added.
        ds.Clear()
        sql = ""
        ' The date is converted with style 103, giving day/month/year text, so it reaches the
        ' report already formatted. The inner join to PRESTAMOCABECERA keeps only requests whose
        ' code matches a loan header, while the left join to TIPOPRESTAMO keeps them even without
        ' a loan type, leaving NUMTIPOPRESTAMO and DESTIPOPRESTAMO as NULL. Because condiciones
        ' follows "AND PS.ELIMINADO = 0", it must be empty or start with a connective such as AND.
        sql = " SELECT PS.NUMSOLICITUD AS NUMERO, CONVERT(VARCHAR(10), PS.FECHASOLICITUD, 103) AS FECHA, " & _
                " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
                " RTRIM(M.NUMMONEDA) AS MONEDA, PS.COTIZACION1 AS COTIZACION, PS.IMPORTE, " & _
                " PS.CUOTAS AS PLAZO, ISNULL(RTRIM(PS.OBSERVACION), '') AS OBSERVACION,  " & _
                " RTRIM(TP.NUMTIPOPRESTAMO) AS NUMTIPOPRESTAMO, RTRIM(TP.DESTIPOPRESTAMO) AS DESTIPOPRESTAMO " & _
                " FROM PRESTAMOSOLICITUD PS INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE " & _
                " INNER JOIN MONEDA M ON PS.CODMONEDA = M.CODMONEDA " & _
                " INNER JOIN PRESTAMOCABECERA PCC ON PS.CODSOLICITUD = PCC.CODPRESTAMO " & _
                " LEFT OUTER JOIN TIPOPRESTAMO TP ON PCC.CODTIPOPRESTAMO = TP.CODTIPOPRESTAMO " & _
                " WHERE PS.CODEMPRESA = " & empCodigo & " AND PS.ELIMINADO = " & 0 & " " & condiciones
        ' tipo 1 puts the loan type right after the request number in the sort; any other value
        ' sorts by number, request date and client name only.
        If tipo = 1 Then
            sql = sql & " ORDER BY NUMERO, NUMTIPOPRESTAMO, PS.FECHASOLICITUD, CLIENTE"
        Else
            sql = sql & " ORDER BY NUMERO, PS.FECHASOLICITUD, CLIENTE"
        End If

        Try
            ' Loading the XML at direccion is expected to provide the "Detalle" and "Cabecera"
            ' tables used below; it runs inside the Try, so a missing or unreadable file is
            ' reported through the Catch like a query error.
            ds.ReadXml(direccion)
            ' The connection is opened through ser and closed in the Finally, so it is released
            ' whether the query succeeds or throws.
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            ' Each reader row becomes one detail row; the generic Campo and Numero columns carry
            ' meaning only through the report layout that reads them.
            While (dr.Read)
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr("NUMERO")
                row.Item("Campo2") = dr("FECHA")
                row.Item("Campo3") = dr("CLIENTE")
                row.Item("Campo4") = dr("MONEDA")
                row.Item("Numero1") = dr("COTIZACION")
                row.Item("Numero2") = dr("IMPORTE")
                row.Item("Campo5") = dr("PLAZO")
                ' With tipo 1 the observation text is carried in Campo6; the other layout does not
                ' receive it.
                If tipo = 1 Then
                    row.Item("Campo6") = dr("OBSERVACION")
                Else
                    row.Item("Campo7") = dr("DESTIPOPRESTAMO")
                End If
                row.Item("Campo7") = dr("NUMTIPOPRESTAMO")
                row.Item("Campo8") = dr("DESTIPOPRESTAMO")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            ' The heading row is added only after the loop finishes, so a failure while reading
            ' leaves the DataSet without a heading row.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeNumero
            row.Item("Campo3") = hastaNumero
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            row.Item("Campo6") = desdeCliente
            row.Item("Campo7") = hastaCliente
            row.Item("Campo8") = desdeTipo
            row.Item("Campo9") = hastaTipo
            row.Item("Numero3") = tipo
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' Errors are shown to the user instead of being rethrown, so callers always receive
            ' ds, possibly with only part of its rows.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        ' The returned object is the shared ds field itself, so the next report call clears and
        ' refills the same instance the caller holds.
        Return ds

    End Function

    ''' <summary>
    ''' Lists association loan requests grouped by association, with the same detail and heading
    ''' layout as the client request report; the association range goes into Campo8 and Campo9 of
    ''' the heading.
    ''' </summary>
    Public Function infPrestamoSolicitudAsociacion(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, ByVal desdeNumero As String, ByVal hastaNumero As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal desdeSocio As String, ByVal hastaSocio As String, ByVal condiciones As String, ByVal titulo As Byte) As DataSet
        ds.Clear()
        sql = ""
        ' ORDENASOCIACION left-pads the association number with zeros to ten characters so text
        ' sorting follows numeric order, for example '45' becomes '0000000045' and sorts before
        ' '0000000123'. If a trimmed number is longer than ten characters, REPLICATE gets a
        ' negative count and returns NULL, which makes the whole padded value NULL. As above,
        ' condiciones is appended after the fixed filters and before ORDER BY, so it must be empty
        ' or begin with AND.
        sql = " SELECT " & _
                " REPLICATE('0',10-LEN((RTRIM(A.NUMASOCIACION))))+ LTRIM((RTRIM(A.NUMASOCIACION))) AS ORDENASOCIACION, " & _
                " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS ASOCIACION, " & _
                " AP.NUMSOLICITUD AS NUMERO, CONVERT(VARCHAR(10), AP.FECHASOLICITUD, 103) AS FECHA, " & _
                " LTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)) AS SOCIO, " & _
                " RTRIM(M.NUMMONEDA) AS MONEDA, AP.COTIZACION1 AS COTIZACION, AP.IMPORTE, " & _
                " AP.PLAZO, RTRIM(AP.ORDENCOMPRANRO) AS ORDENCOMPRANRO " & _
                " FROM ASOCIACIONSOLICITUDPRESTAMO AP INNER JOIN ASOCIACIONSOCIOS S ON AP.CODSOCIO = S.CODSOCIO " & _
                " INNER JOIN ASOCIACION A ON AP.CODASOCIACION = A.CODASOCIACION " & _
                " INNER JOIN MONEDA M ON AP.CODMONEDA = M.CODMONEDA " & _
                " WHERE AP.CODEMPRESA = " & empCodigo & " AND AP.ELIMINADO = " & 0 & " " & condiciones & _
                " ORDER BY  ORDENASOCIACION, ASOCIACION, NUMERO, AP.FECHASOLICITUD, SOCIO "
        ' Loading the layout, opening the connection and running the query follow the same order
        ' as in the client request report, and errors are handled the same way.
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While (dr.Read)
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr("NUMERO")
                row.Item("Campo2") = dr("FECHA")
                row.Item("Campo3") = dr("SOCIO")
                row.Item("Campo4") = dr("MONEDA")
                row.Item("Numero1") = dr("COTIZACION")
                row.Item("Numero2") = dr("IMPORTE")
                row.Item("Campo5") = dr("PLAZO")
                ' Campo7 and Campo6 carry the association number and name, which the report can
                ' use to group detail rows under each association.
                row.Item("Campo7") = dr("NUMASOCIACION")
                row.Item("Campo6") = dr("ASOCIACION")
                row.Item("Campo8") = dr("ORDENCOMPRANRO")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            ' The heading repeats the request, date, member and association ranges as given by the
            ' caller, exactly as typed.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeNumero
            row.Item("Campo3") = hastaNumero
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            row.Item("Campo6") = desdeSocio
            row.Item("Campo7") = hastaSocio
            row.Item("Campo8") = desdeAsociacion
            row.Item("Campo9") = hastaAsociacion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

#End Region

#Region "Codeudor"
    ''' <summary>
    ''' Produces the co-debtor listing filtered by the ranges encoded in condiciones. The detalle
    ''' flag is not used in the query and is only passed to the heading in Numero1 for the report to
    ''' read. orden is appended after the fixed sort columns, so it must be empty or start with a
    ''' comma, and it can refer to the ORDENCODEUDOR and ORDENFECHAINGRESO aliases.
    ''' </summary>
    Public Function infRangoCodeudor(ByVal desdeCodeudor As String, ByVal hastaCodeudor As String, ByVal desdeDepartamento As String, ByVal hastaDepartamento As String, ByVal desdeCiudad As String, ByVal hastaCiudad As String, ByVal desdeZona As String, ByVal hastaZona As String, ByVal desdeIngreso As String, ByVal hastaIngreso As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal orden As String, ByVal detalle As Byte, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        ' The inner joins drop any co-debtor missing a department, city, zone, nationality or
        ' civil status match, while the left join on CARGO keeps co-debtors without a position and
        ' replaces the missing values with 0 and empty text. The padded ORDEN columns zero-fill
        ' codes, for example department '7' becomes '00007', so text sorting matches numeric
        ' order.
        sql = " SELECT RTRIM(PC.NUMCODEUDOR) AS NUMCODEUDOR, " & _
                " REPLICATE('0',20-LEN(RTRIM(PC.NUMCODEUDOR)))+LTRIM(RTRIM(PC.NUMCODEUDOR)) AS ORDENCODEUDOR, " & _
                " REPLICATE('0',5-LEN(RTRIM(D.NUMDEPARTAMENTO)))+LTRIM(RTRIM(D.NUMDEPARTAMENTO)) AS ORDENDEPARTAMENTO, " & _
                " REPLICATE('0',5-LEN(RTRIM(C.NUMCIUDAD)))+LTRIM(RTRIM(C.NUMCIUDAD)) AS ORDENCIUDAD, " & _
                " REPLICATE('0',5-LEN(RTRIM(Z.NUMZONA)))+LTRIM(RTRIM(Z.NUMZONA)) AS ORDENZONA, " & _
                " CONVERT(DATETIME, PC.FECHAINGRESO) AS ORDENFECHAINGRESO, " & _
                " LTRIM(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE)) AS CODEUDOR, " & _
                " RTRIM(PC.DIRECCION) AS DIRECCION, RTRIM(PC.TELEFONO) AS TELEFONO, " & _
                " CONVERT(VARCHAR(10), PC.FECHANACIMIENTO, 103) AS NACIMIENTO, " & _
                " CONVERT(VARCHAR(10), PC.FECHAINGRESO, 103) AS INGRESO, " & _
                " RTRIM(PC.RUC) AS RUC, " & _
                " RTRIM(PC.TITULOPROFESIONAL) AS TITULO, " & _
                " RTRIM(PC.LUGARTRABAJO) AS LUGARTRABAJO, " & _
                " RTRIM(PC.ANTERIORTRABAJO) AS ANTERIORTRABAJO, " & _
                " RTRIM(PC.DIRLABORAL) AS DIRECCIONLABORAL, RTRIM(PC.TELEFLABORAL) AS TELEFONOLABORAL, " & _
                " RTRIM(PC.OTROSINGRESOS) AS OTROSINGRESOS, " & _
                " RTRIM(PC.OBSERVACION) AS OBSERVACION, " & _
                " PC.LIMITECREDITO, CASE PC.ACTIVO WHEN 1 THEN 'Si' ELSE 'No' END AS ACTIVO, " & _
                " ISNULL(CA.CODCARGO, 0) AS CODCARGO, ISNULL(RTRIM(CA.NUMCARGO), '') AS NUMCARGO, ISNULL(RTRIM(CA.DESCARGO), '') AS DESCARGO, " & _
                " D.CODDEPARTAMENTO, RTRIM(D.NUMDEPARTAMENTO) AS NUMDEPARTAMENTO, RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, " & _
                " C.CODCIUDAD, RTRIM(C.NUMCIUDAD) AS NUMCIUDAD, RTRIM(C.DESCIUDAD) AS DESCIUDAD, " & _
                " Z.CODZONA, RTRIM(Z.NUMZONA) AS NUMZONA, RTRIM(Z.DESZONA) AS DESZONA, " & _
                " N.CODNACIONALIDAD, RTRIM(N.NUMNACIONALIDAD) AS NUMNACIONALIDAD, RTRIM(N.DESNACIONALIDAD) AS DESNACIONALIDAD, " & _
                " E.CODCIVIL, RTRIM(E.NUMCIVIL) AS NUMCIVIL, RTRIM(E.DESCIVIL) AS DESCIVIL, " & _
                " RTRIM(PC.NOMBRECONYUGE) AS NOMBRECONYUGE, RTRIM(PC.NROCIPCONYUGE) AS NROCIPCONYUGE, " & _
                " ISNULL(CONVERT(VARCHAR(10), PC.FECNACCONYUGE, 103), '') AS FECNACCONYUGE, " & _
                " RTRIM(PC.LUGARTRABCONYUGE) AS LUGARTRABCONYUGE, RTRIM(PC.TELEFTRACONYUGE) AS TELEFTRACONYUGE " & _
                " FROM PRESTAMOCODEUDOR PC INNER JOIN DEPARTAMENTO D ON PC.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
                " INNER JOIN CIUDAD C ON PC.CODCIUDAD = C.CODCIUDAD " & _
                " INNER JOIN ZONA Z ON PC.CODZONA = Z.CODZONA " & _
                " INNER JOIN NACIONALIDAD N ON PC.CODNACIONALIDAD = N.CODNACIONALIDAD " & _
                " INNER JOIN ESTADOCIVIL E ON PC.CODCIVIL = E.CODCIVIL " & _
                " LEFT OUTER JOIN CARGO CA ON PC.CODCARGO = CA.CODCARGO " & _
                " WHERE PC.ELIMINADO = 0 AND PC.CODEMPRESA = " & empCodigo & " " & condiciones & _
                "  ORDER BY "
        ' tipo 1 sorts by the zero-padded department, city and zone codes.
        If tipo = 1 Then
            sql = sql & " ORDENDEPARTAMENTO, ORDENCIUDAD, ORDENZONA " & orden & "  "
        Else
            ' Other values sort by the raw trimmed codes, which compare as text, so code '10'
            ' sorts before '9'.
            sql = sql & " NUMDEPARTAMENTO, NUMCIUDAD, NUMZONA " & orden & " "
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            ' Only part of the selected columns are copied; spouse, nationality code, position
            ' code and other-income fields are read by the query but not placed in the detail row.
            While (dr.Read)
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr("NUMCODEUDOR")
                row.Item("Campo2") = dr("CODEUDOR")
                row.Item("Campo3") = dr("RUC")
                row.Item("Campo4") = dr("DIRECCION")
                row.Item("Campo5") = dr("TELEFONO")
                row.Item("Campo8") = dr("NACIMIENTO")
                row.Item("Campo9") = dr("DESNACIONALIDAD")
                row.Item("Numero1") = dr("LIMITECREDITO")
                row.Item("Campo11") = dr("TITULO")
                row.Item("Campo12") = dr("INGRESO")
                row.Item("Campo15") = dr("ACTIVO")
                row.Item("Campo14") = dr("LUGARTRABAJO")
                row.Item("Campo19") = dr("DESCARGO")
                row.Item("Campo17") = dr("DIRECCIONLABORAL")
                row.Item("Campo18") = dr("TELEFONOLABORAL")
                row.Item("Campo21") = dr("NUMZONA")
                row.Item("Campo7") = dr("DESZONA")
                row.Item("Campo22") = dr("NUMDEPARTAMENTO")
                row.Item("Campo23") = dr("DESDEPARTAMENTO")
                row.Item("Campo24") = dr("NUMCIUDAD")
                row.Item("Campo25") = dr("DESCIUDAD")
                row.Item("Campo26") = dr("OBSERVACION")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            ' The heading places each range in a fixed Campo slot, for example the co-debtor range
            ' in Campo4 and Campo7, which the report layout must match.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo4") = desdeCodeudor
            row.Item("Campo7") = hastaCodeudor
            row.Item("Campo3") = desdeDepartamento
            row.Item("Campo6") = hastaDepartamento
            row.Item("Campo8") = desdeCiudad
            row.Item("Campo9") = hastaCiudad
            row.Item("Campo10") = desdeIngreso
            row.Item("Campo11") = hastaIngreso
            row.Item("Campo12") = desdeZona
            row.Item("Campo13") = hastaZona
            ' Numero1 of the heading carries the detalle flag unchanged for the report to decide
            ' how much of each row to show.
            row.Item("Numero1") = detalle
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function
#End Region

#Region "Configuracion de Prestamo"
    ''' <summary>
    ''' Prints the loan configuration of the current company: interest rate, grace days, and the
    ''' accounting accounts and cancellation concept it points to, each shown as code followed by
    ''' description.
    ''' </summary>
    Public Function infConfiguracionPrestamo() As DataSet
        ds.Clear()
        sql = ""
        ' Every account and the concept use left joins with ISNULL defaults, so a configuration
        ' with unset or unmatched references still returns a row, with 0 for the code and empty
        ' text for number and description.
        sql = " SELECT " & _
            " C.INTERESMORATORIO AS INTERESMORATORIO, " & _
            " C.DIASDEGRACIA AS DIASDEGRACIA, " & _
            " ISNULL(C.CTAINTERESAVENCER,0) AS CODCTAINTERESAVENCER, " & _
            " ISNULL(RTRIM(P1.NUMPLANCUENTA),'') AS NUMCTAINTERESAVENCER, " & _
            " ISNULL(RTRIM(P1.DESPLANCUENTA),'') AS DESCTAINTERESAVENCER, " & _
            " ISNULL(C.CTAINTERESCOBRADO,0) AS CODCTAINTERESCOBRADO, " & _
            " ISNULL(RTRIM(P2.NUMPLANCUENTA),'') AS NUMCTAINTERESCOBRADO, " & _
            " ISNULL(RTRIM(P2.DESPLANCUENTA),'') AS DESCTAINTERESCOBRADO, " & _
            " ISNULL(C.CTAINTERESNOCOBRADO,0) AS CODCTAINTERESNOCOBRADO, " & _
            " ISNULL(RTRIM(P3.NUMPLANCUENTA),'') AS NUMCTAINTERESNOCOBRADO, " & _
            " ISNULL(RTRIM(P3.DESPLANCUENTA),'') AS DESCTAINTERESNOCOBRADO, " & _
            " ISNULL(C.CTACREDITOAUTILIZAR,0) AS CODCTACREDITOAUTILIZAR, " & _
            " ISNULL(RTRIM(P4.NUMPLANCUENTA),'') AS NUMCTACREDITOAUTILIZAR, " & _
            " ISNULL(RTRIM(P4.DESPLANCUENTA),'') AS DESCTACREDITOAUTILIZAR, " & _
            " ISNULL(C.CTAINTERESADEVENGAR,0) AS CODCTAINTERESADEVENGAR, " & _
            " ISNULL(RTRIM(P5.NUMPLANCUENTA),'') AS NUMCTAINTERESADEVENGAR, " & _
            " ISNULL(RTRIM(P5.DESPLANCUENTA),'') AS DESCTAINTERESADEVENGAR, " & _
            " ISNULL(C.CTARETENCION,0) AS CODCTARETENCION, " & _
            " ISNULL(RTRIM(P6.NUMPLANCUENTA),'') AS NUMCTARETENCION, " & _
            " ISNULL(RTRIM(P6.DESPLANCUENTA),'') AS DESCTARETENCION, " & _
            " ISNULL(C.CTAINTERESMORATORIO,0) AS CODCTAINTERESMORATORIO, " & _
            " ISNULL(RTRIM(P7.NUMPLANCUENTA),'') AS NUMCTAINTERESMORATORIO, " & _
            " ISNULL(RTRIM(P7.DESPLANCUENTA),'') AS DESCTAINTERESMORATORIO, " & _
            " ISNULL(C.CONCEPTOCANCELACION,0) AS CONCEPTOCANCELACION, " & _
            " ISNULL(RTRIM(PC.NUMCONCEPTO),'') AS NUMCONCEPTOCANCELACION, " & _
            " ISNULL(RTRIM(PC.DESCONCEPTO),'') AS DESCONCEPTOCANCELACION, " & _
            " ISNULL(C.CTACAJA,0) AS CODCTACAJA, " & _
            " ISNULL(RTRIM(P8.NUMPLANCUENTA),'') AS NUMCTACAJA, " & _
            " ISNULL(RTRIM(P8.DESPLANCUENTA),'') AS DESCTACAJA " & _
            " FROM PRESTAMOCONFIGURACION C " & _
        " LEFT OUTER JOIN PLANCUENTAS P1 ON C.CTAINTERESAVENCER = P1.CODPLANCUENTA " & _
        " LEFT OUTER JOIN PLANCUENTAS P2 ON C.CTAINTERESCOBRADO = P2.CODPLANCUENTA " & _
        " LEFT OUTER JOIN PLANCUENTAS P3 ON C.CTAINTERESNOCOBRADO = P3.CODPLANCUENTA " & _
        " LEFT OUTER JOIN PLANCUENTAS P4 ON C.CTACREDITOAUTILIZAR = P4.CODPLANCUENTA " & _
        " LEFT OUTER JOIN PLANCUENTAS P5 ON C.CTAINTERESADEVENGAR = P5.CODPLANCUENTA " & _
        " LEFT OUTER JOIN PLANCUENTAS P6 ON C.CTARETENCION = P6.CODPLANCUENTA " & _
        " LEFT OUTER JOIN PLANCUENTAS P7 ON C.CTAINTERESMORATORIO = P7.CODPLANCUENTA " & _
        " LEFT OUTER JOIN PLANCUENTAS P8 ON C.CTACAJA = P8.CODPLANCUENTA " & _
        " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC ON C.CONCEPTOCANCELACION = PC.CODCONCEPTO " & _
                " WHERE C.CODEMPRESA =  " & empCodigo & " "

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            ' Each PRESTAMOCONFIGURACION row of the company yields one detail row; with no
            ' configuration row the report has only its heading.
            While (dr.Read)
                row = ds.Tables("Detalle").NewRow
                row.Item("Numero1") = dr("INTERESMORATORIO")
                row.Item("Numero2") = dr("DIASDEGRACIA")
                ' The ISNULL defaults in the query keep these values from being DBNull, so the
                ' string concatenation does not fail. An account numbered '1.1.01' named 'Caja'
                ' becomes "1.1.01  Caja", while an unset account yields just the two spaces.
                row.Item("Campo2") = dr("NUMCONCEPTOCANCELACION") + "  " + dr("DESCONCEPTOCANCELACION")
                row.Item("Campo3") = dr("NUMCTAINTERESADEVENGAR") + "  " + dr("DESCTAINTERESADEVENGAR")
                row.Item("Campo4") = dr("NUMCTAINTERESAVENCER") + "  " + dr("DESCTAINTERESAVENCER")
                row.Item("Campo5") = dr("NUMCTAINTERESCOBRADO") + "  " + dr("DESCTAINTERESCOBRADO")
                row.Item("Campo6") = dr("NUMCTAINTERESNOCOBRADO") + "  " + dr("DESCTAINTERESNOCOBRADO")
                row.Item("Campo7") = dr("NUMCTACREDITOAUTILIZAR") + "  " + dr("DESCTACREDITOAUTILIZAR")
                row.Item("Campo8") = dr("NUMCTARETENCION") + "  " + dr("DESCTARETENCION")
                row.Item("Campo9") = dr("NUMCTACAJA") + "  " + dr("DESCTACAJA")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            ' The heading of this report carries only the company description, since the report
            ' takes no filter ranges.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' As in the other reports, the connection is closed here whether or not reading
            ' succeeded, and ds is returned even after an error was shown.
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function
#End Region

#End Region


End Class
