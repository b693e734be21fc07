Imports System.Data.SqlClient
Imports BD

Partial Public Class Informes

#Region "Declaracion de Variables"

    '//********************************************//
    '//Los parametros publicos setean desde afuera//
    '//********************************************//

#End Region

#Region "Reportes de Caja"

    ''' <summary>
    ''' Procedimiento para obtener el informe de Saldo de préstamo por cliente 
    ''' </summary>
    ''' <param name="desdeCliente">Rango inferior del informe</param>
    ''' <param name="hastaCliente">Rango superior del informe</param>
    ''' <param name="desdeFecha">Rango inferior de Fecha</param>
    ''' <param name="hastaFecha">Rango superior de Fecha</param>
    ''' <param name="codMoneda">Codigo de moneda seleccionado</param>
    ''' <param name="desMoneda">Descripcion de moneda seleccionado</param>
    ''' <param name="cotizacion">Cotizacion de la moneda seleccionada</param>
    ''' <param name="canDecimales">Cantidad de decimales de la moneda seleccionada</param>
    ''' <param name="titulo">Titulo del informe, Hábil o inhabil</param>
    ''' <param name="condiciones">Condiciones del informe</param>
    ''' <param name="tipo">Tipo de reporte</param>
    ''' <returns>Dataset cargado con el informe</returns>
    ''' <remarks>Las tablas utilizados para generar el informe son PRESTAMOCABECERA, PRESTAMODETALLE, PRESTAMOCLIENTE, PRESTAMOSOLICITUD </remarks>
    Public Function infRangoSaldoPrestamosCliente(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, _
                                           ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ' Clears the rows left in the shared ds field by any earlier report call. Every method
        ' here refills and returns that same DataSet, so a caller still holding the result of an
        ' earlier report will see it emptied by the next call. The Detalle and Cabecera tables
        ' must exist after ds.ReadXml(direccion) below, because the loop indexes them by name.
        ds.Clear()

        sql = ""
        ' ORDENCLIENTE left-pads the client number with zeros to 10 characters so that sorting the
        ' text gives numeric order: '42' becomes '0000000042' and sorts before '0000000100', while
        ' the plain text '42' would sort after '100'. NROCUOTA shows the installment against the
        ' total, such as '3/12'. The *INFORME columns turn each amount into the reference value
        ' using the loan's own COTIZACION1. The two scalar subqueries return the code of an
        ' undeleted collection, or of a cancellation, dated on or before the installment's due
        ' date, or 0 if there is none. If either subquery matches more than one row, SQL Server
        ' raises an error, and that error ends in the Catch below.
        sql = " SELECT " & vbCrLf & _
            " REPLICATE('0',10-LEN(RTRIM(CL.NUMCLIENTE)))+LTRIM(RTRIM(CL.NUMCLIENTE)) AS ORDENCLIENTE, " & vbCrLf & _
            " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
            " (RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
            " P.NUMPRESTAMO, CONVERT(VARCHAR(10),PD.NUMCUOTA) + '/'+  CONVERT(VARCHAR(9),SO.CUOTAS) AS NROCUOTA, " & vbCrLf & _
            " CONVERT(DATETIME,PD.FECHAVCTO) AS ORDENFECHAVCTO, " & vbCrLf & _
            " CONVERT(VARCHAR(10),PD.FECHAVCTO,103) AS FECHAVCTO, " & vbCrLf & _
            " PD.AMORTIZACION  AS AMORTI, " & vbCrLf & _
            " PD.INTERES  AS INTERES, " & vbCrLf & _
            " PD.CUOTA AS CUOTA, " & vbCrLf & _
            " (PD.AMORTIZACION * P.COTIZACION1) AS AMORTIINFORME, " & vbCrLf & _
            " (PD.INTERES * P.COTIZACION1) AS INTERESINFORME, " & vbCrLf & _
            " (PD.CUOTA * P.COTIZACION1)  AS CUOTAINFORME, " & vbCrLf & _
            " PD.SALDOAMORTI  AS SALDOAMORTI, " & vbCrLf & _
            " PD.SALDOINTERES  AS SALDOINTERES, " & vbCrLf & _
            " PD.SALDOCUOTA  AS SALDOCUOTA, " & vbCrLf & _
            " (PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " & vbCrLf & _
            " (PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, " & vbCrLf & _
            " (PD.SALDOCUOTA * P.COTIZACION1)  AS SALDOCUOTAINFORME, " & vbCrLf & _
            " P.CODMONEDA AS CODMONEDA, " & vbCrLf & _
            " ISNULL((SELECT PC.CODINGRESO FROM PRESTAMOCAJAINGRESOCAB CI " & vbCrLf & _
            "         INNER JOIN PRESTAMOCOBRO PC ON CI.CODINGRESO = PC.CODINGRESO " & vbCrLf & _
            "         WHERE CI.FECHAINGRESO <= CAST(PD.FECHAVCTO AS DATETIME) AND PC.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
            "         AND PC.NUMCUOTA = PD.NUMCUOTA AND CI.ELIMINADO = 0),0) AS CODINGRESO, " & vbCrLf & _
            " ISNULL((SELECT PCD.CODCANCELACION FROM PRESTAMOCANCELACION PC " & vbCrLf & _
            "         INNER JOIN PRESTAMOCANCELACIONDETALLE PCD ON PC.CODCANCELACION = PCD.CODCANCELACION " & vbCrLf & _
            "         WHERE PC.FECHACANCELACION <= CAST(PD.FECHAVCTO AS DATETIME) AND PCD.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
            "         AND PCD.NUMCUOTA = PD.NUMCUOTA),0) AS CODCANCELACION " & vbCrLf & _
            " FROM PRESTAMOCABECERA P " & vbCrLf & _
            " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
            " INNER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
            " INNER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & vbCrLf & _
            " WHERE P.ELIMINADO = 0 " & vbCrLf & _
            " AND P.CODEMPRESA = " & Me.empCodigo & "  " & condiciones & " " & vbCrLf & _
            " ORDER BY "

        ' When tipo is 1, rows sort by the zero-padded number, which gives numeric order. Any
        ' other value sorts by the trimmed text NUMCLIENTE, where '100' comes before '42'.
        ' P.NUMPRESTAMO breaks ties inside each client in both cases. The condiciones text is
        ' pasted straight after the company filter, so it must be empty or start with AND and use
        ' only the aliases P, PD, CL and SO.
        If tipo = 1 Then
            sql = sql & " ORDENCLIENTE, P.NUMPRESTAMO "
        Else
            sql = sql & " NUMCLIENTE, P.NUMPRESTAMO "
        End If

        ' The layout file at direccion is read inside the Try. If it is missing or unreadable, the
        ' error goes to the same Catch as the query errors, and no rows are added.
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandTimeout = 900000000
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            ' Each installment row from the query becomes one Detalle row. The report's fields are
            ' mapped onto the generic Campo and Numero columns of the layout.
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo4") = dr("NUMCLIENTE")
                row("Campo7") = dr("CLIENTE")
                row("Campo1") = dr("NUMPRESTAMO")
                row("Campo2") = dr("FECHAVCTO")
                row("Campo5") = dr("NROCUOTA")
                'pregunto si es de la misma moneda que el informe sino divido por la cotizacion
                If codMoneda = dr("CODMONEDA") Then
                    ' An installment paid or cancelled on or before its due date still produces a
                    ' Detalle row, but with zero amounts. So its date and installment number still
                    ' appear in the report.
                    If (dr("CODINGRESO") <> 0) Or (dr("CODCANCELACION") <> 0) Then
                        'si el prestamo tiene una cobracion anterior esto no se debe mostrar
                        row("Numero1") = 0
                        row("Numero2") = 0
                        row("Numero4") = 0
                    Else
                        row("Numero1") = Math.Round(dr("AMORTI"), canDecimales)
                        row("Numero2") = Math.Round(dr("INTERES"), canDecimales)
                        ' Numero4 is the sum of the two values after each is rounded, not the
                        ' rounded sum. This keeps the total column equal to the parts shown.
                        ' Math.Round uses its default to-even rule at midpoints.
                        row("Numero4") = Math.Round(dr("AMORTI"), canDecimales) + Math.Round(dr("INTERES"), canDecimales)
                    End If

                Else
                    ' This is the same zeroing rule as in the same-currency branch. The paid or
                    ' cancelled test does not depend on the currency.
                    If (dr("CODINGRESO") <> 0) Or (dr("CODCANCELACION") <> 0) Then
                        'si el prestamo tiene una cobracion anterior esto no se debe mostrar
                        row("Numero1") = 0
                        row("Numero2") = 0
                        row("Numero4") = 0
                    Else
                        row("Numero1") = Math.Round(dr("AMORTIINFORME") / cotizacion, canDecimales)
                        row("Numero2") = Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                        ' The total is again built from the two converted values after each is
                        ' rounded, so it matches Numero1 plus Numero2 as printed.
                        row("Numero4") = Math.Round(dr("AMORTIINFORME") / cotizacion, canDecimales) + Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales)
                    End If

                End If
                ' The decimal count is stored on every Detalle row, so the report can format each
                ' row's amounts to the selected currency's precision.
                row("Numero12") = canDecimales
                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' The report gets a single Cabecera row. The client and date ranges passed in are only
            ' displayed here. The actual filtering of rows comes solely through condiciones and
            ' the company code.
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdeCliente
            row("Campo3") = hastaCliente
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' Any failure is shown to the user in a message box, and the method goes on to return
            ' ds. This includes a missing layout file, a bad condiciones fragment or a subquery
            ' returning several rows. In that case ds holds only the rows added before the
            ' failure, and may have no Cabecera row.
            MsgBox(ex.ToString)
        Finally
            ' The connection is closed whether the report succeeded or failed.
            ser.Cerrar(sqlc)
        End Try

        ' This is the same DataSet instance as the class field, not a copy.
        Return ds

    End Function

#End Region

#Region "Reportes de Clientes"
    ''' <summary>
    ''' Procedimiento para obtener el informe de Estado de prestamo
    ''' </summary>
    ''' <param name="tipo">Tipo de reporte</param>
    ''' <returns>Dataset cargado con el informe</returns>
    ''' <remarks>La tabla utilizada para generar el informe es ESTADOPRESTAMO</remarks>
    Public Function infEstadoPrestamo(ByVal tipo As Byte) As DataSet
        ' This follows the same clear, read layout, query, fill, header sequence as the loan
        ' balance report.
        ds.Clear()

        sql = ""
        ' NUMERO pads the code to 5 characters so that tipo 1 sorts numerically. For a trimmed
        ' code longer than 5 characters, SQL Server's REPLICATE with a negative count returns
        ' NULL. That makes NUMERO NULL, and such rows sort first.
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMESTADOPRESTAMO)))+LTRIM(RTRIM(NUMESTADOPRESTAMO)) AS NUMERO, " & vbCrLf & _
            "RTRIM(NUMESTADOPRESTAMO) AS CODIGO, RTRIM(DESESTADOPRESTAMO) AS DESCRIPCION FROM ESTADOPRESTAMO " & vbCrLf & _
            "WHERE CODEMPRESA = " & Me.empCodigo & " " & vbCrLf & _
            "ORDER BY "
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

            ' Only the trimmed code and the description reach Detalle. NUMERO is used only for
            ' ordering.
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("CODIGO")
                row("Campo2") = dr("DESCRIPCION")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            ' The header row carries just the company description. It is added even when the query
            ' returns no states.
            row = ds.Tables("Cabecera").NewRow

            row("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' Errors are shown to the user and ds is still returned, possibly without Detalle or
            ' Cabecera rows.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Procedimiento para obtener el informe de Tipo de prestamo
    ''' </summary>
    ''' <param name="tipo">Tipo de reporte</param>
    ''' <returns>Dataset cargado con el informe</returns>
    ''' <remarks>La tabla utilizada para generar el informe es TIPOPRESTAMO</remarks>
    Public Function infTipoPrestamo(ByVal tipo As Byte) As DataSet
        ds.Clear()

        sql = ""
        ' This mirrors the loan state query over TIPOPRESTAMO, including the 5-character padding.
        ' A code longer than 5 characters yields a NULL NUMERO, which sorts first.
        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMTIPOPRESTAMO)))+LTRIM(RTRIM(NUMTIPOPRESTAMO)) AS NUMERO, " & vbCrLf & _
          "RTRIM(NUMTIPOPRESTAMO) AS CODIGO, RTRIM(DESTIPOPRESTAMO) AS DESCRIPCION FROM TIPOPRESTAMO " & vbCrLf & _
          "WHERE CODEMPRESA = " & Me.empCodigo & " " & vbCrLf & _
          "ORDER BY "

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

            ' Each loan type becomes one Detalle row with its code in Campo1 and its description
            ' in Campo2.
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("CODIGO")
                row("Campo2") = dr("DESCRIPCION")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            ' A single Cabecera row with the company description is added even when there are no
            ' rows.
            row = ds.Tables("Cabecera").NewRow

            row("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Procedimiento para obtener los datos de un cliente
    ''' </summary>
    ''' <param name="codCliente">Codigo del cliente que se quiere ver la información</param>
    ''' <returns>Dataset cargado con el informe</returns>
    ''' <remarks>Las tablas utilizadas para generar el informe son PRESTAMOCLIENTE, DEPARTAMENTO, CIUDAD, ZONA, NACIONALIDAD, ESTADOCIVIL, CARGO, PLANCUENTAS</remarks>
    Public Function infCliente(ByVal codCliente As Long) As DataSet
        ds.Clear()

        sql = ""
        ' The LEFT OUTER JOINs keep the client even when a lookup code has no matching row. In
        ' that case the department, city, zone, nationality and civil status descriptions come
        ' back NULL. Only DESCARGO and DESPLANCUENTA are defaulted to '' by ISNULL. The date
        ' columns are formatted as dd/mm/yyyy (style 103). codCliente is a Long, so only a number
        ' is placed in the text. There is no company filter, so the client is looked up by code
        ' alone.
        sql = "SELECT CL.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
              "RTRIM(CL.APELLIDO) + ', ' + RTRIM(CL.NOMBRE) AS DESCLIENTE, " & vbCrLf & _
              "RTRIM(CL.DIRECCION) AS DIRECCION, RTRIM(CL.TELEFONO) AS TELEFONO, " & vbCrLf & _
              "CL.CODDEPARTAMENTO, RTRIM(DE.DESDEPARTAMENTO) AS DESDEPARTAMENTO, " & vbCrLf & _
              "CL.CODCIUDAD, RTRIM(CI.DESCIUDAD) AS DESCIUDAD, CL.CODZONA, RTRIM(ZO.DESZONA) AS DESZONA, " & vbCrLf & _
              "ISNULL(CONVERT(VARCHAR(10), CL.FECHANACIMIENTO, 103), '') AS FECHANACIMIENTO, " & vbCrLf & _
              "CL.CODNACIONALIDAD, RTRIM(NA.DESNACIONALIDAD) AS DESNACIONALIDAD, " & vbCrLf & _
              "CL.CODCIVIL, RTRIM(EC.DESCIVIL) AS DESCIVIL, RTRIM(CL.RUC) AS RUC, " & vbCrLf & _
              "RTRIM(CL.LUGARTRABAJO) AS LUGARTRABAJO, " & vbCrLf & _
              "ISNULL(CL.CODCARGO, 0) AS CODCARGO, ISNULL(CA.DESCARGO, '') AS DESCARGO, " & vbCrLf & _
              "RTRIM(CL.DIRLABORAL) AS DIRLABORAL, RTRIM(CL.TELEFLABORAL) AS TELEFLABORAL, " & vbCrLf & _
              "RTRIM(CL.ANTERIORTRABAJO) AS ANTERIORTRABAJO, RTRIM(CL.TITULOPROFESIONAL) AS TITULOPROFESIONAL, " & vbCrLf & _
              "CONVERT(VARCHAR(10), CL.FECHAINGRESO, 103) AS FECHAINGRESO, RTRIM(CL.NOMBRECONYUGE) AS NOMBRECONYUGE, " & vbCrLf & _
              "RTRIM(CL.NROCIPCONYUGE) AS NROCIPCONYUGE, " & vbCrLf & _
              "ISNULL(CONVERT(VARCHAR(10), CL.FECNACCONYUGE, 103), '') AS FECNACCONYUGE, " & vbCrLf & _
              "RTRIM(CL.LUGARTRABCONYUGE) AS LUGARTRABCONYUGE, RTRIM(CL.TELEFTRACONYUGE) AS TELEFTRACONYUGE, " & vbCrLf & _
              "RTRIM(CL.OBSERVACION) AS OBSERVACION, CL.LIMITECREDITO, ISNULL(CL.TOTALCUOTASOCIAL, 0) AS TOTALCUOTASOCIAL, " & vbCrLf & _
              "ISNULL(CL.CODPLANCUENTA, 0) AS CODPLANCUENTA, ISNULL(RTRIM(PC.DESPLANCUENTA), '') AS DESPLANCUENTA, " & vbCrLf & _
              "CASE CL.ACTIVO WHEN 1 THEN 'SI' ELSE 'NO' END AS ACTIVO, RTRIM(CL.OTROSINGRESOS) AS OTROSINGRESOS, ISNULL(CL.TOTALAPORTE, 0) AS TOTALAPORTE " & vbCrLf & _
              "FROM PRESTAMOCLIENTE CL " & vbCrLf & _
              "LEFT OUTER JOIN DEPARTAMENTO DE ON DE.CODDEPARTAMENTO = CL.CODDEPARTAMENTO " & vbCrLf & _
              "LEFT OUTER JOIN CIUDAD CI ON CI.CODCIUDAD = CL.CODCIUDAD " & vbCrLf & _
              "LEFT OUTER JOIN ZONA ZO ON ZO.CODZONA = CL.CODZONA " & vbCrLf & _
              "LEFT OUTER JOIN NACIONALIDAD NA ON NA.CODNACIONALIDAD = CL.CODNACIONALIDAD " & vbCrLf & _
              "LEFT OUTER JOIN ESTADOCIVIL EC ON EC.CODCIVIL = CL.CODCIVIL " & vbCrLf & _
              "LEFT OUTER JOIN CARGO CA ON CA.CODCARGO = CL.CODCARGO " & vbCrLf & _
              "LEFT OUTER JOIN PLANCUENTAS PC ON PC.CODPLANCUENTA = CL.CODPLANCUENTA " & vbCrLf & _
              "WHERE CL.CODCLIENTE = " & codCliente


        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            ' The query is by client code, so the loop normally runs once, or not at all if the
            ' code does not exist.
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("NUMCLIENTE")
                row("Campo2") = dr("DESCLIENTE")
                row("Campo3") = dr("DIRECCION")
                row("Campo4") = dr("TELEFONO")
                row("Campo5") = dr("DESDEPARTAMENTO")
                row("Campo6") = dr("DESCIUDAD")
                row("Campo7") = dr("DESZONA")
                row("Campo8") = dr("FECHANACIMIENTO")
                row("Campo9") = dr("DESNACIONALIDAD")
                row("Campo10") = dr("DESCIVIL")
                row("Campo11") = dr("LUGARTRABAJO")
                row("Campo12") = dr("DESCARGO")
                row("Campo13") = dr("DIRLABORAL")
                row("Campo14") = dr("TELEFLABORAL")
                row("Campo15") = dr("ANTERIORTRABAJO")
                row("Campo16") = dr("TITULOPROFESIONAL")
                row("Campo17") = dr("FECHAINGRESO")
                row("Campo18") = dr("NOMBRECONYUGE")
                row("Campo19") = dr("FECNACCONYUGE")
                row("Campo20") = dr("LUGARTRABCONYUGE")
                row("Campo21") = dr("TELEFTRACONYUGE")
                row("Campo22") = dr("OBSERVACION")
                row("Campo23") = dr("DESPLANCUENTA")
                row("Campo24") = dr("ACTIVO")
                row("Campo25") = dr("RUC")
                row("Campo26") = dr("NROCIPCONYUGE")
                row("Campo27") = dr("OTROSINGRESOS")
                ' LIMITECREDITO is passed through without ISNULL, so it can be NULL. TOTALAPORTE
                ' and TOTALCUOTASOCIAL default to 0 in the query.
                row("Numero1") = dr("LIMITECREDITO")
                row("Numero2") = dr("TOTALAPORTE")
                row("Numero3") = dr("TOTALCUOTASOCIAL")
                ds.Tables("Detalle").Rows.Add(row)
            End While

            ' The header row is added even when no client matched, so a missing client gives a
            ' report with a header and an empty Detalle table.
            row = ds.Tables("Cabecera").NewRow

            row("Campo1") = Me.empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' A failure is shown to the user, and the partly filled ds is still returned to the
            ' caller.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function
#End Region
End Class
