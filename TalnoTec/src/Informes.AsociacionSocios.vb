Imports System.Data.SqlClient
Partial Public Class Informes

    ''' <summary>
    ''' Builds the rubro list report for the current company. The Detalle rows hold code and
    ''' description, and the single Cabecera row holds the company name. Like the other report
    ''' methods here, it fills and returns the shared ds field, so each call discards what the
    ''' previous report left in it.
    ''' </summary>
    Public Function infRubro(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        ' Left-pads NUMRUBRO with zeros to five characters so that text sorting follows numeric
        ' order. For example, '42' becomes '00042' and '7' becomes '00007', so 7 sorts before 42.
        ' Sorting on the raw CODIGO would put '42' before '7'. The statement ends in ORDER BY so
        ' the branch below can append the sort column.
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMRUBRO)))+LTRIM(RTRIM(NUMRUBRO)) AS NUMERO, " + _
            "RTRIM(NUMRUBRO) AS CODIGO, RTRIM(DESRUBRO) AS DESCRIPCION FROM RUBRO " + _
            "WHERE CODEMPRESA = " & empCodigo & " ORDER BY "
        ' When tipo is 1, the list is sorted by the zero-padded NUMERO. Any other value sorts by
        ' the trimmed text CODIGO.
        If tipo = 1 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ' Loads the XML at direccion into ds after the Clear above. The Detalle and Cabecera
            ' tables used below must exist once this has run. Otherwise ds.Tables(name) returns
            ' Nothing and the first NewRow call throws into the Catch.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The reader is walked forward once, and each record becomes one Detalle row in query
            ' order. The sort chosen above is therefore the order the rows keep in the returned
            ' DataSet.
            dr = cmd.ExecuteReader()

            Do While dr.Read()
                row = ds.Tables("Detalle").NewRow()
                row.Item("Campo1") = dr.Item("CODIGO")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' Exactly one Cabecera row is added, after all detail rows, carrying the company
            ' description for the report heading.
            row = ds.Tables("Cabecera").NewRow()
            row.Item("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' On any failure the message is shown and execution continues. The DataSet is still
            ' returned, holding whatever rows were added before the error.
            MsgBox(ex.ToString)
        Finally
            ' Runs on success and on failure alike, so the connection opened above is handed back
            ' to ser.Cerrar in every path.
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Builds the association report for the current company. Filtering comes only from
    ''' condiciones, which is spliced into the WHERE clause. The desde/hasta range arguments are
    ''' never used in the query and are only echoed into the Cabecera row for display. titulo and
    ''' detalle are passed through to the heading unchanged, and tipo picks how department, city and
    ''' zone are sorted.
    ''' </summary>
    Public Function infRangoAsociacion(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, _
    ByVal desdeDepartamento As String, ByVal hastaDepartamento As String, ByVal desdeCiudad As String, _
    ByVal hastaCiudad As String, ByVal desdeZona As String, ByVal hastaZona As String, _
    ByVal desdeIngreso As String, ByVal hastaIngreso As String, _
    ByVal desdeAniversario As String, ByVal hastaAniversario As String, _
    ByVal desdeCierre As String, ByVal hastaCierre As String, _
    ByVal titulo As Byte, ByVal condiciones As String, ByVal orden As String, ByVal detalle As Byte, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""
        ' Each lookup is a LEFT JOIN, so associations with no matching account, department, city,
        ' zone, collector, seller, currency or branch still appear. ISNULL turns the missing
        ' lookup values into '' or 0. The ORDEN* columns are zero-padded or DATETIME copies that
        ' exist only for sorting. The FECHA* columns use style 103, which yields dd/mm/yyyy text.
        ' condiciones is appended after the company filter, so it must be empty or begin with AND
        ' and use the aliases declared here.
        sql = " SELECT A.CODASOCIACION, " & _
        " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
        " REPLICATE('0',5-LEN(RTRIM(D.NUMDEPARTAMENTO)))+LTRIM(RTRIM(D.NUMDEPARTAMENTO)) AS ORDENDEPARTAMENTO, " & _
        " REPLICATE('0',5-LEN(RTRIM(CI.NUMCIUDAD)))+LTRIM(RTRIM(CI.NUMCIUDAD)) AS ORDENCIUDAD, " & _
        " REPLICATE('0',5-LEN(RTRIM(Z.NUMZONA)))+LTRIM(RTRIM(Z.NUMZONA)) AS ORDENZONA, " & _
        " CONVERT(DATETIME, A.FECHAINGRESO) AS ORDENFECHAINGRESO, " & _
        " CONVERT(DATETIME, A.FECHAANIVERSARIO) AS ORDENFECHAANIVERSARIO, " & _
        " CONVERT(DATETIME, A.FECHACIERRE) AS ORDENFECHACIERRE, " & _
        " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & _
        " RTRIM(A.DESCRIPCION) AS DESCRIPCION, " & _
        " RTRIM(A.RUC) AS RUC, RTRIM(A.FIRMASAUTORIZADAS) AS FIRMASAUTORIZADAS, " & _
        " RTRIM(A.DIRECCION) AS DIRECCION, " & _
        " ISNULL(A.CTACLIENTE, 0) AS CUENTACLIENTE, " & _
        " ISNULL(RTRIM(P1.NUMPLANCUENTA), '') AS NUMPLANCUENTACLIENTE, " & _
        " ISNULL(RTRIM(P1.DESPLANCUENTA), '') AS DESPLANCUENTACLIENTE, " & _
        " ISNULL(A.CTAINTERESAVENCER, 0) AS CUENTAINTAVENCER, " & _
        " ISNULL(RTRIM(P2.NUMPLANCUENTA), '') AS NUMPLANCUENTAINTVENCER, " & _
        " ISNULL(RTRIM(P2.DESPLANCUENTA), '') AS DESPLANCUENTAINTVENCER, " & _
        " ISNULL(A.CTAINTERESCOBRADO, 0) AS CUENTINTCOBRADO, " & _
        " ISNULL(RTRIM(P3.NUMPLANCUENTA), '') AS NUMPLANCUENTAINTCOBRADO, " & _
        " ISNULL(RTRIM(P3.DESPLANCUENTA), '') AS DESPLANCUENTAINTCOBRADO, " & _
        " ISNULL(A.CTAINTDOCADEVENGAR, 0) AS CUENTAINTDOCADEVENGAR, " & _
        " ISNULL(RTRIM(P4.NUMPLANCUENTA), '') AS NUMPLANCUENTADOCDEVENGAR, " & _
        " ISNULL(RTRIM(P4.DESPLANCUENTA), '') AS DESPLANCUENTADOCDEVENGAR, " & _
        " ISNULL(A.CTABONIFIPAGADA, 0) AS CUENTABONIFIPAGADA, " & _
        " ISNULL(RTRIM(P5.NUMPLANCUENTA), '') AS NUMPLANCUENTABONPAGADA, " & _
        " ISNULL(RTRIM(P5.DESPLANCUENTA), '') AS DESPLANCUENTABONPAGADA, " & _
        " ISNULL(A.CTADEUDORESVARIOS, 0) AS CUENTADEUDORESVARIOS, " & _
        " ISNULL(RTRIM(P6.NUMPLANCUENTA), '') AS NUMPLANCUENTADEUDORESVARIOS, " & _
        " ISNULL(RTRIM(P6.DESPLANCUENTA), '') AS DESPLANCUENTADEUDORESVARIOS, " & _
        " ISNULL(D.CODDEPARTAMENTO, 0) AS CODDEPARTAMENTO, " & _
        " ISNULL(RTRIM(D.NUMDEPARTAMENTO), '') AS NUMDEPARTAMENTO, " & _
        " ISNULL(RTRIM(D.DESDEPARTAMENTO), '') AS DESDEPARTAMENTO, " & _
        " ISNULL(CI.CODCIUDAD, 0) AS CODCIUDAD, " & _
        " ISNULL(RTRIM(CI.NUMCIUDAD), '') AS NUMCIUDAD, " & _
        " ISNULL(RTRIM(CI.DESCIUDAD), '') AS DESCIUDAD, " & _
        " ISNULL(A.CODZONA, 0) AS CODZONA, " & _
        " ISNULL(RTRIM(Z.NUMZONA), '') AS NUMZONA, " & _
        " ISNULL(RTRIM(Z.DESZONA), '') AS DESZONA, " & _
        " ISNULL(A.CODCOBRADOR, 0) AS CODCOBRADOR, " & _
        " ISNULL(RTRIM(CO.NUMCOBRADOR), '') AS NUMCOBRADOR, " & _
        " ISNULL(RTRIM(CO.DESCOBRADOR), '') AS DESCOBRADOR, " & _
        " ISNULL(A.CODVENDEDOR, 0) AS CODVENDEDOR, " & _
        " ISNULL(RTRIM(VE.NUMVENDEDOR), '') AS NUMVENDEDOR, " & _
        " ISNULL(RTRIM(VE.DESVENDEDOR), '') AS DESVENDEDOR, " & _
        " ISNULL(A.CODMONEDA, 0) AS CODMONEDA, " & _
        " ISNULL(RTRIM(M.NUMMONEDA), '') AS NUMMONEDA, " & _
        " ISNULL(RTRIM(M.DESMONEDA), '') AS DESMONEDA, " & _
        " ISNULL(A.CODSUCURSAL, 0) AS CODSUCURSAL, " & _
        " ISNULL(RTRIM(S.NUMSUCURSAL), '') AS NUMSUCURSAL, " & _
        " ISNULL(RTRIM(S.DESSUCURSAL), '') AS DESSUCURSAL, " & _
        " RTRIM(A.TELEFONO) AS TELEFONO, RTRIM(A.FAX) AS FAX, " & _
        " RTRIM(A.CORREOELECTRONICO) AS EMAIL, RTRIM(A.DIRECCIONWEB) AS WEB, " & _
        " A.LIMITECREDITO AS CREDITO, A.PORCENTAJEDCTO AS PORCENTAJEDES, BONIFICACION AS BONIFICACION, " & _
        " DIACOBROPLANILLA1 AS DIACOBROPLANILLA1, DIACOBROPLANILLA2 AS DIACOBROPLANILLA2, " & _
        " RTRIM(A.OBSERVACION) AS OBSERVACION, RTRIM(CONTACTO) AS CONTACTO, " & _
        " RTRIM(CONVERT(VARCHAR(10),A.FECHAINGRESO,103)) AS FECHAINGRESO, " & _
        " ISNULL(CONVERT(VARCHAR(10), A.FECHAANIVERSARIO, 103), '') AS FECHAANIVERSARIO, " & _
        " ISNULL(CONVERT(VARCHAR(10), A.FECHACIERRE, 103), '') AS FECHACIERRE " & _
        " FROM ASOCIACION A " & _
        " LEFT JOIN PLANCUENTAS P1 ON A.CTACLIENTE = P1.CODPLANCUENTA " & _
        " LEFT JOIN PLANCUENTAS P2 ON A.CTAINTERESAVENCER = P2.CODPLANCUENTA " & _
        " LEFT JOIN PLANCUENTAS P3 ON A.CTAINTERESCOBRADO = P3.CODPLANCUENTA " & _
        " LEFT JOIN PLANCUENTAS P4 ON A.CTAINTDOCADEVENGAR = P4.CODPLANCUENTA " & _
        " LEFT JOIN PLANCUENTAS P5 ON A.CTABONIFIPAGADA = P5.CODPLANCUENTA " & _
        " LEFT JOIN PLANCUENTAS P6 ON A.CTADEUDORESVARIOS = P6.CODPLANCUENTA " & _
        " LEFT OUTER JOIN DEPARTAMENTO D ON A.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
        " LEFT OUTER JOIN CIUDAD CI ON A.CODCIUDAD = CI.CODCIUDAD " & _
        " LEFT OUTER JOIN ZONA Z ON A.CODZONA = Z.CODZONA " & _
        " LEFT OUTER JOIN COBRADOR CO ON A.CODCOBRADOR = CO.CODCOBRADOR " & _
        " LEFT OUTER JOIN VENDEDOR VE ON A.CODVENDEDOR = VE.CODVENDEDOR " & _
        " LEFT OUTER JOIN MONEDA M ON A.CODMONEDA = M.CODMONEDA " & _
        " LEFT OUTER JOIN SUCURSAL S ON A.CODSUCURSAL = S.CODSUCURSAL " & _
        " WHERE  A.ELIMINADO = 0 AND A.CODEMPRESA = " & empCodigo & " " & condiciones & _
        "  ORDER BY  "

        ' The three fixed keys always come first, and orden is appended after them. A non-empty
        ' orden must therefore start with a comma, for example ", ORDENASOCIACION". With tipo 1
        ' the padded ORDEN* columns give numeric-like order. Any other tipo sorts the raw NUM*
        ' text, where '10' precedes '9'.
        If tipo = 1 Then
            sql = sql & " ORDENDEPARTAMENTO, ORDENCIUDAD, ORDENZONA " & orden & "  "
        Else
            sql = sql & " NUMDEPARTAMENTO, NUMCIUDAD, NUMZONA " & orden & " "
        End If

        Try
            ' The same pattern as infRubro applies here: the report schema is reloaded from
            ' direccion into the cleared ds before the query runs.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' Copies one association per Detalle row into generic Campo/Numero columns. The column
            ' numbers are not sequential, and the mapping is the only link between these query
            ' fields and whatever consumes Detalle. For example, Campo7 holds the zone description
            ' and Campo6 is left empty, so renumbering a column changes what appears where.
            Do While dr.Read()
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("NUMASOCIACION")
                row.Item("Campo2") = dr.Item("DESCRIPCION")
                row.Item("Campo3") = dr.Item("RUC")
                row.Item("Campo4") = dr.Item("DIRECCION")
                row.Item("Campo5") = dr.Item("TELEFONO")
                row.Item("Campo8") = dr.Item("FAX")
                row.Item("Campo9") = dr.Item("EMAIL")
                row.Item("Campo10") = dr.Item("WEB")
                row.Item("Campo11") = dr.Item("CONTACTO")
                row.Item("Campo12") = dr.Item("FECHAINGRESO")
                row.Item("Campo13") = dr.Item("FECHACIERRE")
                row.Item("Campo14") = dr.Item("DESMONEDA")
                row.Item("Campo15") = dr.Item("FECHAANIVERSARIO")
                ' The credit limit, discount percentage and bonus are the only values placed in
                ' the numeric columns. Every other field, including the collection days and dates,
                ' goes into text Campo columns.
                row.Item("Numero1") = dr.Item("CREDITO")
                row.Item("Numero2") = dr.Item("PORCENTAJEDES")
                row.Item("Numero3") = dr.Item("BONIFICACION")
                row.Item("Campo17") = dr.Item("FIRMASAUTORIZADAS")
                row.Item("Campo16") = dr.Item("DIACOBROPLANILLA1")
                row.Item("Campo19") = dr.Item("DIACOBROPLANILLA2")
                row.Item("Campo26") = dr.Item("OBSERVACION")
                row.Item("Campo21") = dr.Item("NUMZONA")
                row.Item("Campo7") = dr.Item("DESZONA")
                row.Item("Campo22") = dr.Item("NUMDEPARTAMENTO")
                row.Item("Campo23") = dr.Item("DESDEPARTAMENTO")
                row.Item("Campo24") = dr.Item("NUMCIUDAD")
                row.Item("Campo25") = dr.Item("DESCIUDAD")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' One heading row records the requested ranges as plain strings, in the pairs
            ' Campo2/Campo5, Campo3/Campo6, Campo4/Campo7, Campo8/Campo9, Campo10/Campo11,
            ' Campo12/Campo13 and Campo14/Campo15. Numero2 carries titulo and Numero1 carries
            ' detalle unchanged.
            row = ds.Tables("Cabecera").NewRow()
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeAsociacion
            row.Item("Campo5") = hastaAsociacion
            row.Item("Campo3") = desdeDepartamento
            row.Item("Campo6") = hastaDepartamento
            row.Item("Campo4") = desdeAniversario
            row.Item("Campo7") = hastaAniversario
            row.Item("Campo8") = desdeCiudad
            row.Item("Campo9") = hastaCiudad
            row.Item("Campo14") = desdeCierre
            row.Item("Campo15") = hastaCierre
            row.Item("Campo10") = desdeIngreso
            row.Item("Campo11") = hastaIngreso
            row.Item("Campo12") = desdeZona
            row.Item("Campo13") = hastaZona
            row.Item("Numero1") = detalle
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' As in the other reports, the error is shown and the partially filled DataSet is
            ' still returned after the connection is closed.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Builds the member (socio) report. Its structure matches infRangoAsociacion: only condiciones
    ''' filters the rows, the desde/hasta arguments only fill the heading, and tipo picks padded or
    ''' raw sorting, now with the association added as the first sort key.
    ''' </summary>
    Public Function infRangoSocio(ByVal desdeSocio As String, ByVal hastaSocio As String, _
    ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, ByVal desdeDepartamento As String, _
    ByVal hastaDepartamento As String, ByVal desdeCiudad As String, ByVal hastaCiudad As String, _
    ByVal desdeZona As String, ByVal hastaZona As String, _
    ByVal desdeIngreso As String, ByVal hastaIngreso As String, _
    ByVal titulo As Byte, ByVal condiciones As String, ByVal orden As String, ByVal detalle As Byte, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""
        ' NUMSOCIO is padded to twenty characters, wider than the other keys. Members are
        ' inner-joined to ASOCIACION, so a member whose CODASOCIACION has no association row is
        ' left out, while the other lookups stay optional. SOCIO joins APELLIDO and NOMBRE with a
        ' space; under SQL Server's default null concatenation it becomes NULL if either part is
        ' NULL. In the ACTIVO case, 0 gives 'No', and any other value, including NULL, falls to
        ' the ELSE and gives 'Si'.
        sql = " SELECT RTRIM(S.NUMSOCIO) AS NUMSOCIO, " & _
        " REPLICATE('0',20-LEN(RTRIM(S.NUMSOCIO)))+LTRIM(RTRIM(S.NUMSOCIO)) AS ORDENSOCIO, " & _
        " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
        " REPLICATE('0',5-LEN(RTRIM(D.NUMDEPARTAMENTO)))+LTRIM(RTRIM(D.NUMDEPARTAMENTO)) AS ORDENDEPARTAMENTO, " & _
        " REPLICATE('0',5-LEN(RTRIM(C.NUMCIUDAD)))+LTRIM(RTRIM(C.NUMCIUDAD)) AS ORDENCIUDAD, " & _
        " REPLICATE('0',5-LEN(RTRIM(Z.NUMZONA)))+LTRIM(RTRIM(Z.NUMZONA)) AS ORDENZONA, " & _
        " CONVERT(DATETIME, S.FECHAINGRESO) AS ORDENFECHAINGRESO, " & _
        " RTRIM(S.APELLIDO)+ ' ' + RTRIM(S.NOMBRE) AS SOCIO, " & _
        " RTRIM(S.DIRECCION) AS DIRECCION, RTRIM(S.TELEFONO) AS TELEFONO, " & _
        " ISNULL(S.CODDEPARTAMENTO, 0) AS CODDEPARTAMENTO, ISNULL(RTRIM(D.NUMDEPARTAMENTO),'') AS NUMDEPARTAMENTO, " & _
        " ISNULL(RTRIM(D.DESDEPARTAMENTO),'') AS DESDEPARTAMENTO, " & _
        " ISNULL(S.CODCIUDAD,0) AS CODCIUDAD, ISNULL(RTRIM(C.NUMCIUDAD),'') AS NUMCIUDAD," & _
        "ISNULL(RTRIM(C.DESCIUDAD),'') AS DESCIUDAD, " & _
        " ISNULL(S.CODZONA,0) AS CODZONA, ISNULL(RTRIM(Z.NUMZONA),'') AS NUMZONA, ISNULL(RTRIM(Z.DESZONA),'') AS DESZONA, " & _
        " CONVERT(VARCHAR(10),S.FECHANACIMIENTO,103) AS FECHANACIMIENTO, " & _
        " ISNULL(S.CODNACIONALIDAD,0) AS CODNACIONALIDAD, ISNULL(RTRIM(N.NUMNACIONALIDAD),'') AS NUMNACIONALIDAD, " & _
        "RTRIM(N.DESNACIONALIDAD) AS DESNACIONALIDAD, " & _
        " ISNULL(S.CODCIVIL,0) AS CODCIVIL, ISNULL(RTRIM(E.NUMCIVIL),'') AS NUMCIVIL, ISNULL(RTRIM(E.DESCIVIL),'') AS DESCIVIL, " & _
        " RTRIM(S.CODIGO) AS CODIGOASO, ISNULL(S.CODASOCIACION,0) AS CODASOCIACION, " & _
        " ISNULL(RTRIM(A.NUMASOCIACION),'') AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
        " ISNULL(RTRIM(S.LUGARTRABAJO),'') AS LUGARTRABAJO, " & _
        " ISNULL(S.CODCARGO,0) AS CODCARGO, ISNULL(RTRIM(CA.NUMCARGO),'') AS NUMCARGO, ISNULL(RTRIM(CA.DESCARGO),'') AS DESCARGO, " & _
        " ISNULL(RTRIM(S.DIRLABORAL),'') AS DIRLABORAL, ISNULL(RTRIM(TELEFLABORAL),'') AS TELEFLABORAL, " & _
        " ISNULL(RTRIM(S.ANTERIORTRABAJO),'') AS ANTERIORTRABAJO, " & _
        " ISNULL(RTRIM(S.TITULOPROFESIONAL),'') TITULOPROFESIONAL, " & _
        " ISNULL(RTRIM(S.OTROSINGRESOS),'') AS OTROSINGRESOS, CONVERT(VARCHAR(10), S.FECHAINGRESO,103) AS FECHAINGRESO, " & _
        " ISNULL(RTRIM(NOMBRECONYUGE),'') AS NOMBRECONYUGE, ISNULL(RTRIM(NROCIPCONYUGE),'') AS NROCIPCONYUGE, " & _
        " CONVERT(VARCHAR(10),FECNACCONYUGE,103) AS FECNACCONYUGE, " & _
        " ISNULL(RTRIM(LUGARTRABCONYUGE),'') AS LUGARTRABCONYUGE, ISNULL(RTRIM(TELEFTRACONYUGE),'') AS TELEFTRACONYUGE, " & _
        " ISNULL(RTRIM(S.OBSERVACION),'') AS  OBSERVACION, " & _
        "CASE ACTIVO WHEN 0 THEN 'No' ELSE 'Si' END AS ACTIVO " & _
        " FROM ASOCIACIONSOCIOS  S " & _
        " LEFT OUTER JOIN DEPARTAMENTO D ON S.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
        " LEFT OUTER JOIN CIUDAD C ON S.CODCIUDAD = C.CODCIUDAD " & _
        " LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & _
        " LEFT OUTER JOIN NACIONALIDAD N ON S.CODNACIONALIDAD = N.CODNACIONALIDAD " & _
        " LEFT OUTER JOIN ESTADOCIVIL E ON S.CODCIVIL = E.CODCIVIL " & _
        " INNER JOIN ASOCIACION A ON S.CODASOCIACION = A.CODASOCIACION " & _
        " LEFT OUTER JOIN CARGO CA ON S.CODCARGO = CA.CODCARGO " & _
        " WHERE S.ELIMINADO = 0 AND S.CODEMPRESA = " & empCodigo & " " & condiciones & _
        "  ORDER BY "

        ' Members are grouped by association before department, city and zone. As with the
        ' association report, a non-empty orden must begin with a comma to extend this list.
        If tipo = 1 Then
            sql = sql & " ORDENASOCIACION, ORDENDEPARTAMENTO, ORDENCIUDAD, ORDENZONA " & orden & "  "
        Else
            sql = sql & " NUMASOCIACION, NUMDEPARTAMENTO, NUMCIUDAD, NUMZONA " & orden & " "
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' Each member becomes one Detalle row using the same generic columns as the
            ' association report. Zone, department and city keep the same Campo21 to Campo25 and
            ' Campo7 slots there, and Campo27 and Campo28 add the association number and
            ' description.
            Do While dr.Read()
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("NUMSOCIO")
                row.Item("Campo2") = dr.Item("SOCIO")
                row.Item("Campo3") = dr.Item("CODIGOASO")
                row.Item("Campo4") = dr.Item("DIRECCION")
                row.Item("Campo5") = dr.Item("TELEFONO")
                row.Item("Campo8") = dr.Item("FECHANACIMIENTO")
                row.Item("Campo9") = dr.Item("DESNACIONALIDAD")
                row.Item("Campo10") = dr.Item("DESCIVIL")
                row.Item("Campo11") = dr.Item("TITULOPROFESIONAL")
                row.Item("Campo12") = dr.Item("FECHAINGRESO")
                ' This copies the 'Si'/'No' text produced by the CASE in the query, not the stored
                ' ACTIVO value.
                row.Item("Campo15") = dr.Item("ACTIVO")
                row.Item("Campo14") = dr.Item("LUGARTRABAJO")
                row.Item("Campo19") = dr.Item("DESCARGO")
                row.Item("Campo17") = dr.Item("DIRLABORAL")
                row.Item("Campo18") = dr.Item("TELEFLABORAL")
                row.Item("Campo26") = dr.Item("OBSERVACION")
                row.Item("Campo21") = dr.Item("NUMZONA")
                row.Item("Campo7") = dr.Item("DESZONA")
                row.Item("Campo22") = dr.Item("NUMDEPARTAMENTO")
                row.Item("Campo23") = dr.Item("DESDEPARTAMENTO")
                row.Item("Campo24") = dr.Item("NUMCIUDAD")
                row.Item("Campo25") = dr.Item("DESCIUDAD")
                row.Item("Campo27") = dr.Item("NUMASOCIACION")
                row.Item("Campo28") = dr.Item("DESASOCIACION")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' The heading row reuses the association report's layout. Campo4 and Campo7 carry the
            ' member range in place of the anniversary range, and there is no closing-date pair.
            row = ds.Tables("Cabecera").NewRow()
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeAsociacion
            row.Item("Campo5") = hastaAsociacion
            row.Item("Campo3") = desdeDepartamento
            row.Item("Campo6") = hastaDepartamento
            row.Item("Campo4") = desdeSocio
            row.Item("Campo7") = hastaSocio
            row.Item("Campo8") = desdeCiudad
            row.Item("Campo9") = hastaCiudad
            row.Item("Campo10") = desdeIngreso
            row.Item("Campo11") = hastaIngreso
            row.Item("Campo12") = desdeZona
            row.Item("Campo13") = hastaZona
            row.Item("Numero1") = detalle
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' On error the exception text is shown, the Finally still closes the connection, and
            ' the caller receives the partly filled ds.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

End Class
