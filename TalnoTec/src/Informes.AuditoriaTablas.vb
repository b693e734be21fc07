Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Builds the audit-trail report sorted by date. It selects the company's AUDITORIATABLAS rows
    ''' joined to EMPRESA, copies each into the Detalle table of ds and adds one Cabecera row with
    ''' the title code and the range labels. The four range strings are only echoed into the header;
    ''' which rows come back is decided by empCodigo and condiciones alone.
    ''' </summary>
    Public Function infTablasActPorFecha(ByVal desdeUsuario As String, ByVal hastaUsuario As String, _
                                         ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String, _
                                         ByVal titulo As Byte) As DataSet
        ' ds is the class-level DataSet used by every report method here, so the rows left from
        ' the previous report are removed before anything is loaded.
        ds.Clear()
        sql = ""
        ' condiciones is pasted right after the company filter, so it must be empty or begin with
        ' AND, as in " AND A.USUARIO = 'X'". The CASE has no ELSE: the first flag equal to 1 wins,
        ' checked in the order insert, modify, delete, and a row with none set gets a NULL ABM.
        ' Style 103 renders FECHA as dd/mm/yyyy text and style 108 as hh:mi:ss.
        sql = " SELECT A.CODIGO AS NUMEROABM, E.NOMFANTASIA AS EMPRESA, A.TABLA AS ARCHIVO, " & _
              " A.NUMCODIGO AS CODIGO, A.DESCRIPCION AS DESCRIPCION, " & _
              " A.USUARIO, A.NIVEL, " & _
              " CASE " & _
              " WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
              " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
              " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
              " END AS ABM, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 103) AS FECHAABM, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM " & _
              " FROM AUDITORIATABLAS A INNER JOIN EMPRESA E ON A.EMPRESA = E.CODEMPRESA " & _
              " WHERE CODEMPRESA = " & empCodigo & " " & condiciones & _
              " ORDER BY A.FECHA, A.USUARIO, ARCHIVO "
        Try
            ' ReadXml loads the XML at direccion into ds, and that is what supplies the Detalle
            ' and Cabecera tables used below. If either table is absent, ds.Tables returns
            ' Nothing, the next line throws, and the Catch shows the error.
            ds.ReadXml(direccion)

            ' The connection is opened only after the query text is built and the XML is read.
            ' Whatever happens afterwards, the Finally block passes sqlc to ser.Cerrar.
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' Each reader row becomes one Detalle row, and the generic columns are filled by
            ' position. Campo1 holds the audited record's NUMCODIGO, Campo7 the table name and
            ' Campo8 the create/modify/delete text. Rows stay in the ORDER BY sequence of date,
            ' user and table.
            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row("Numero1") = dr("NUMEROABM")
                row("Campo1") = dr("CODIGO")
                row("Campo2") = dr("DESCRIPCION")
                row("Campo3") = dr("USUARIO")
                row("Campo4") = dr("NIVEL")
                row("Campo5") = dr("FECHAABM")
                row("Campo6") = dr("HORAABM")
                row("Campo7") = dr("ARCHIVO")
                row("Campo8") = dr("ABM")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' Exactly one Cabecera row is added, after all detail rows, and only when the query
            ' and loop finish without an exception. Numero1 carries the caller's titulo byte and
            ' Campo1 the company description held by the class.
            row = ds.Tables("Cabecera").NewRow
            row("Numero1") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdeUsuario
            row("Campo3") = hastaUsuario
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' Any failure is shown to the user with the full exception text and is not rethrown.
            ' The method therefore still returns ds, possibly with detail rows but no header.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        ' The caller receives the same ds instance the class keeps, so the next report call clears
        ' what this one returned.
        Return ds
    End Function

    ''' <summary>
    ''' Same report as infTablasActPorFecha, with the same query, row mapping and header, except
    ''' that rows are ordered by table name first, then date and user.
    ''' </summary>
    Public Function infTablasActPorTabla(ByVal desdeUsuario As String, ByVal hastaUsuario As String, _
                                     ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String, _
                                     ByVal titulo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT A.CODIGO AS NUMEROABM, E.NOMFANTASIA AS EMPRESA, A.TABLA AS ARCHIVO, " & _
              " A.NUMCODIGO AS CODIGO, A.DESCRIPCION AS DESCRIPCION, " & _
              " A.USUARIO, A.NIVEL, " & _
              " CASE " & _
              " WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
              " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
              " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
              " END AS ABM, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 103) AS FECHAABM, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM " & _
              " FROM AUDITORIATABLAS A INNER JOIN EMPRESA E ON A.EMPRESA = E.CODEMPRESA " & _
              " WHERE CODEMPRESA = " & empCodigo & " " & condiciones & _
              " ORDER BY ARCHIVO, A.FECHA, A.USUARIO "
        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row("Numero1") = dr("NUMEROABM")
                row("Campo1") = dr("CODIGO")
                row("Campo2") = dr("DESCRIPCION")
                row("Campo3") = dr("USUARIO")
                row("Campo4") = dr("NIVEL")
                row("Campo5") = dr("FECHAABM")
                row("Campo6") = dr("HORAABM")
                row("Campo7") = dr("ARCHIVO")
                row("Campo8") = dr("ABM")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            row = ds.Tables("Cabecera").NewRow
            row("Numero1") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdeUsuario
            row("Campo3") = hastaUsuario
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Same report again, ordered by user first, then date and table name. A change to the query or
    ''' the column mapping has to be repeated in all three audit methods to keep them consistent.
    ''' </summary>
    Public Function infTablasActPorUsuario(ByVal desdeUsuario As String, ByVal hastaUsuario As String, _
                                     ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String, _
                                     ByVal titulo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT A.CODIGO AS NUMEROABM, E.NOMFANTASIA AS EMPRESA, A.TABLA AS ARCHIVO, " & _
              " A.NUMCODIGO AS CODIGO, A.DESCRIPCION AS DESCRIPCION, " & _
              " A.USUARIO, A.NIVEL, " & _
              " CASE " & _
              " WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
              " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
              " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
              " END AS ABM, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 103) AS FECHAABM, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM " & _
              " FROM AUDITORIATABLAS A INNER JOIN EMPRESA E ON A.EMPRESA = E.CODEMPRESA " & _
              " WHERE CODEMPRESA = " & empCodigo & " " & condiciones & _
              " ORDER BY A.USUARIO, A.FECHA, ARCHIVO "
        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row("Numero1") = dr("NUMEROABM")
                row("Campo1") = dr("CODIGO")
                row("Campo2") = dr("DESCRIPCION")
                row("Campo3") = dr("USUARIO")
                row("Campo4") = dr("NIVEL")
                row("Campo5") = dr("FECHAABM")
                row("Campo6") = dr("HORAABM")
                row("Campo7") = dr("ARCHIVO")
                row("Campo8") = dr("ABM")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            row = ds.Tables("Cabecera").NewRow
            row("Numero1") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdeUsuario
            row("Campo3") = hastaUsuario
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Lists the company's sales settings. Every VENTASCONFIG row for empCodigo becomes one Detalle
    ''' row: flag codes are turned into text, line codes into LINEA descriptions, and the optional
    ''' client into its number and name. The Cabecera row holds only the company description.
    ''' </summary>
    Public Function infVentasConfig() As DataSet
        ds.Clear()
        sql = ""
        ' Codes outside the CASE branches, such as CONTROLLIMITE = 2, give NULL, and
        ' MODIFICAPRECIO 0 gives a single space. Each LINEA subquery must match at most one line,
        ' since a scalar subquery returning several rows raises an error that ends in the Catch;
        ' no match gives NULL. The LEFT JOIN keeps a setting without a client: the number becomes
        ' an empty string and the name ' ', while names 'X  ' and 'Y' would give 'X Y'.
        sql = " SELECT V.VENCIMIENTOFACTURA AS VENCIMIENTOFACTURA, " & _
                        " V.PORCIENTODESCUENTO AS PORCIENTODESCUENTO, " & _
                        " CASE " & _
                        " WHEN V.CONTROLLIMITE = 1 THEN 'Si' " & _
                        " WHEN V.CONTROLLIMITE = 0 THEN 'No' " & _
                        " END AS CONTROLLIMITE, " & _
                        " CASE " & _
                        " WHEN V.MODIFICAPRECIO = 1 THEN 'Solo Aumentar Precio' " & _
                        " WHEN V.MODIFICAPRECIO = 2 THEN 'Aumentar o disminuir precio' " & _
                        " WHEN V.MODIFICAPRECIO = 0 THEN ' ' " & _
                        " END AS MODIFICAPRECIO, " & _
                        " CASE " & _
                        " WHEN V.STOCKNEGATIVO = 1 THEN 'Si' " & _
                        " WHEN V.STOCKNEGATIVO = 0 THEN 'No' " & _
                        " END AS STOCKNEGATIVO, " & _
                        " (SELECT DESLINEA FROM LINEA L WHERE SIMCARD = L.CODLINEA) AS SIMCARD, " & _
                        " (SELECT DESLINEA FROM LINEA L WHERE TARJETAS = L.CODLINEA) AS TARJETAS, " & _
                        " (SELECT DESLINEA FROM LINEA L WHERE ESN = L.CODLINEA) AS ESN, " & _
                        " ISNULL(V.CLIENTE,0) AS CODCLIENTE, " & _
                        " RTRIM(ISNULL(C.NUMCLIENTE, '')) AS NUMCLIENTE, " & _
                        " RTRIM(ISNULL(C.NOMBRE, '')) + ' '+ RTRIM(ISNULL(C.APELLIDO,'')) AS DESCRIPCIONCLIENTE " & _
                        " FROM VENTASCONFIG V " & _
                        "  LEFT OUTER JOIN CLIENTES C ON V.CLIENTE = C.CODCLIENTE " & _
                        " WHERE V.CODEMPRESA = " & empCodigo & " "
        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' Numero1 and Numero2 take VENCIMIENTOFACTURA and PORCIENTODESCUENTO as numbers. The
            ' Campo columns receive the text values in the order they appear in the SELECT.
            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row("Numero1") = dr("VENCIMIENTOFACTURA")
                row("Numero2") = dr("PORCIENTODESCUENTO")
                row("Campo1") = dr("CONTROLLIMITE")
                row("Campo2") = dr("MODIFICAPRECIO")
                row("Campo3") = dr("STOCKNEGATIVO")
                row("Campo4") = dr("SIMCARD")
                row("Campo5") = dr("TARJETAS")
                row("Campo6") = dr("ESN")
                row("Campo7") = dr("NUMCLIENTE")
                row("Campo8") = dr("DESCRIPCIONCLIENTE")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = Me.empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return Me.ds
    End Function

    ''' <summary>
    ''' Lists the company's user accounts by name, with the account level as text, the FECGRA date
    ''' and the description of the user whose code is in USUGRA.
    ''' </summary>
    Public Function infUsuarios() As DataSet
        ds.Clear()
        sql = ""
        ' NIVELCUENTA maps 1, 2 and 3 to ADMINISTRADOR, SUPERVISOR and OPERADOR; any other value
        ' gives NULL. The correlated subquery reads USUARIO a second time, as U, to turn USUGRA
        ' into a description, and yields NULL when no user has that code.
        sql = " SELECT S.CODUSUARIO, RTRIM(S.DESUSUARIO) AS DESUSUARIO, " & _
            " CASE " & _
            " WHEN S.NIVELCUENTA = 1 THEN 'ADMINISTRADOR' " & _
            " WHEN S.NIVELCUENTA = 2 THEN 'SUPERVISOR' " & _
            " WHEN S.NIVELCUENTA = 3 THEN 'OPERADOR' " & _
            " END AS NIVELCUENTA, " & _
            " CONVERT(VARCHAR(10),S.FECGRA,103) AS FECHA , " & _
            " (SELECT DESUSUARIO FROM USUARIO U " & _
            " WHERE S.USUGRA = U.CODUSUARIO) AS USUARIOGRA " & _
            " FROM USUARIO S " & _
            " WHERE S.CODEMPRESA =  " & empCodigo & _
            "  ORDER BY  S.DESUSUARIO "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' Campo2 to Campo5 receive name, level, date and creator in that order. Rows keep the
            ' alphabetical order of DESUSUARIO.
            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row("Campo2") = dr("DESUSUARIO")
                row("Campo3") = dr("NIVELCUENTA")
                row("Campo4") = dr("FECHA")
                row("Campo5") = dr("USUARIOGRA")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = Me.empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return Me.ds
    End Function

    ''' <summary>
    ''' Lists modules together with the system each belongs to, sorted by system number and then
    ''' module code. desdesistema and hastasistema only label the header; the system range itself
    ''' has to arrive inside condiciones, which follows the company filter and so must be empty or
    ''' start with AND.
    ''' </summary>
    Public Function infRangoModulos(ByVal desdesistema As String, ByVal hastasistema As String, ByVal condiciones As String) As DataSet
        ds.Clear()
        sql = ""
        ' CODIGOORDEN left-pads NUMSISTEMAS with zeros to five characters so that text sorting
        ' follows numeric order: '2' becomes '00002' and '12' becomes '00012', putting 2 first,
        ' whereas the raw strings would put '12' first. A value longer than five characters makes
        ' the REPLICATE count negative, which yields NULL. The comma join plus the CODSISTEMAS
        ' condition acts as an inner join, so modules without a matching system are dropped.
        sql = " SELECT M.CODMODULO, RTRIM(M.DESMODULO) AS DESMODULOS, " & _
            " REPLICATE('0',5-LEN(RTRIM(S.NUMSISTEMAS)))+LTRIM(RTRIM(S.NUMSISTEMAS)) AS CODIGOORDEN, " & _
            " RTRIM(S.NUMSISTEMAS)  AS CODSISTEMAS, " & _
            " RTRIM(S.DESSISTEMAS) AS DESSISTEMAS" & _
            " FROM MODULOS M, SISTEMAS S " & _
            " WHERE  S.CODSISTEMAS = M.CODSISTEMAS" & _
            " AND M.CODEMPRESA = " & empCodigo & " " & condiciones & _
            "  ORDER BY " & _
            " CODIGOORDEN," & _
            " M.CODMODULO "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' Campo1 gets the trimmed system number rather than the padded sort key, so the report
            ' shows numbers as stored.
            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("CODSISTEMAS")
                row("Campo2") = dr("DESSISTEMAS")
                row("Campo3") = dr("DESMODULOS")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdesistema
            row("Campo3") = hastasistema
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Lists the company's systems ordered by the same zero-padded key as infRangoModulos, so
    ''' numbers of up to five characters sort numerically. Only the number and description reach the
    ''' Detalle table, and the header holds just the company description.
    ''' </summary>
    Public Function infSistemas() As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT REPLICATE('0',5-LEN(RTRIM(NUMSISTEMAS)))+LTRIM(RTRIM(NUMSISTEMAS)) AS CODIGOORDEN, " & _
              " RTRIM(NUMSISTEMAS)  AS CODIGO, " & _
              " RTRIM(DESSISTEMAS) AS DESCRIPCION" & _
              " FROM SISTEMAS  WHERE CODEMPRESA =  " & empCodigo & _
            "  ORDER BY " & _
            " CODIGOORDEN "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("CODIGO")
                row("Campo2") = dr("DESCRIPCION")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = Me.empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Lists per-user module permissions. Each MODULOUSUARIO row of the company is joined to its
    ''' user, module and system and becomes one Detalle row with nine Si/No columns, sorted by
    ''' system description and then module description. The system and user ranges and titulo only
    ''' fill the Cabecera row; filtering comes from condiciones.
    ''' </summary>
    Public Function infRangoPermisos(ByVal desdesistema As String, ByVal hastasistema As String, ByVal desdeUsuario As String, ByVal hastaUsuario As String, ByVal condiciones As String, ByVal titulo As Byte) As DataSet
        ds.Clear()
        sql = ""
        ' Every permission CASE tests only for 0, so any other value shows 'Si'. A NULL flag also
        ' shows 'Si', because NULL = 0 is not true. SELECT, INSERT, UPDATE, DELETE, PRINT and DESC
        ' are reserved words in SQL Server and need the brackets. The inner joins drop permission
        ' rows whose user, module or system row does not exist.
        sql = " SELECT MU.CODMODULO AS CODMODULO, " & _
            " REPLICATE('0',5-LEN(RTRIM(S.NUMSISTEMAS)))+LTRIM(RTRIM(S.NUMSISTEMAS)) AS CODIGOORDEN, " & _
           " CASE " & _
           " WHEN  MU.[SELECT] = 0 THEN 'No' ELSE 'Si' END AS SELECTS, " & _
           " CASE WHEN MU.[INSERT] = 0 THEN 'No' ELSE 'Si' " & _
           " END AS INSERTS, " & _
           " CASE WHEN  MU.[UPDATE] = 0 THEN 'No' ELSE 'Si' END AS UPDATES, " & _
           " CASE WHEN MU.[DELETE] = 0 THEN 'No' ELSE 'Si' END " & _
           " AS DELETES, " & _
           " CASE WHEN MU.[PRINT] = 0 THEN 'No' ELSE 'Si' " & _
           " END AS PRINTS, " & _
           " CASE WHEN MU.[LIMITECREDITO] = 0 THEN 'No' ELSE 'Si'" & _
           "END AS LIMITECREDITO, " & _
           " CASE WHEN MU.[DESC] = 0 THEN 'No'" & _
           "ELSE 'Si' END AS DESCUENTOS, " & _
           " CASE WHEN MU.VENCIDAS = 0 THEN 'No' ELSE 'Si' END AS VENCIDAS, " & _
           " CASE WHEN  MU.ANULAR = 0 THEN 'No' ELSE 'Si' END AS ANULAR, " & _
           " RTRIM(M.DESMODULO) AS DESMODULO, RTRIM(U.DESUSUARIO) AS DESUSUARIO, " & _
           " RTRIM(S.DESSISTEMAS) AS DESSISTEMA, RTRIM(S.NUMSISTEMAS) AS NUMSISTEMA " & _
           " FROM MODULOUSUARIO MU " & _
           " INNER JOIN USUARIO U ON MU.CODUSUARIO = U.CODUSUARIO " & _
           " INNER JOIN MODULOS M ON MU.CODMODULO = M.CODMODULO " & _
           " INNER JOIN SISTEMAS S ON M.CODSISTEMAS = S.CODSISTEMAS " & _
           " WHERE MU.CODEMPRESA  = " & empCodigo & "  " & condiciones & _
           "  ORDER BY" & _
            " DESSISTEMA, DESMODULO "
        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' The column order here differs from the SELECT list. Campo5 to Campo7 hold insert,
            ' update and delete, Campo8 select and Campo9 print. LIMITECREDITO, DESCUENTOS,
            ' VENCIDAS and ANULAR follow in Campo10 to Campo13.
            Do While dr.Read = True
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("NUMSISTEMA")
                row("Campo2") = dr("DESSISTEMA")
                row("Campo3") = dr("DESMODULO")
                row("Campo4") = dr("DESUSUARIO")
                row("Campo5") = dr("INSERTS")
                row("Campo6") = dr("UPDATES")
                row("Campo7") = dr("DELETES")
                row("Campo8") = dr("SELECTS")
                row("Campo9") = dr("PRINTS")
                row("Campo10") = dr("LIMITECREDITO")
                row("Campo11") = dr("DESCUENTOS")
                row("Campo12") = dr("VENCIDAS")
                row("Campo13") = dr("ANULAR")
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            ' The header places the system range in Campo2 and Campo3 and the user range in Campo4
            ' and Campo5, with titulo in Numero1 as in the audit reports.
            row = ds.Tables("Cabecera").NewRow
            row("Numero1") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdesistema
            row("Campo3") = hastasistema
            row("Campo4") = desdeUsuario
            row("Campo5") = hastaUsuario
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function

End Class
