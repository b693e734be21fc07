Imports BD.Funcion
Imports System.Data.SqlClient
Imports BD.Funcion.TxtMoneda

Partial Public Class Informes

#Region "Clientes"

    Public Function infRangoCliente(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeDepartamento As String, ByVal hastaDepartamento As String, ByVal desdeCiudad As String, ByVal hastaCiudad As String, _
    ByVal desdeZona As String, ByVal hastaZona As String, ByVal desdeIngreso As String, ByVal hastaIngreso As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal orden As String, ByVal detalle As Byte, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT " & vbCrLf & _
        " RTRIM(PC.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
        " REPLICATE('0',20-LEN(RTRIM(PC.NUMCLIENTE)))+LTRIM(RTRIM(PC.NUMCLIENTE)) AS ORDENCLIENTE, " & vbCrLf & _
        " CONVERT(DATETIME, PC.FECHAINGRESO) AS ORDENFECHAINGRESO, LTRIM(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE)) AS CLIENTE, " & vbCrLf & _
        " RTRIM(ISNULL(PC.DIRECCION, '')) AS DIRECCION, RTRIM(ISNULL(PC.TELEFONO, '')) AS TELEFONO, " & vbCrLf & _
        " ISNULL(CONVERT(VARCHAR(10), PC.FECHANACIMIENTO, 103), '') AS NACIMIENTO, " & vbCrLf & _
        " CONVERT(VARCHAR(10), PC.FECHAINGRESO, 103) AS INGRESO, " & vbCrLf & _
        " RTRIM(ISNULL(PC.RUC, '')) AS RUC, ISNULL(RTRIM(PC.TITULOPROFESIONAL), '') AS TITULO, RTRIM(PC.LUGARTRABAJO) AS LUGARTRABAJO, " & vbCrLf & _
        " RTRIM(PC.ANTERIORTRABAJO) AS ANTERIORTRABAJO, RTRIM(PC.DIRLABORAL) AS DIRECCIONLABORAL, " & vbCrLf & _
        " RTRIM(PC.TELEFLABORAL) AS TELEFONOLABORAL, RTRIM(PC.OTROSINGRESOS) AS OTROSINGRESOS, " & vbCrLf & _
        " RTRIM(PC.OBSERVACION) AS OBSERVACION, ISNULL(PC.LIMITECREDITO, 0) AS LIMITECREDITO, " & vbCrLf & _
        " CASE PC.ACTIVO WHEN 1 THEN 'Si' ELSE 'No' END AS ACTIVO, ISNULL(CA.CODCARGO, 0) AS CODCARGO, " & vbCrLf & _
        " ISNULL(RTRIM(CA.NUMCARGO), '') AS NUMCARGO, ISNULL(RTRIM(CA.DESCARGO), '') AS DESCARGO, " & vbCrLf & _
        " N.CODNACIONALIDAD, RTRIM(N.NUMNACIONALIDAD) AS NUMNACIONALIDAD, ISNULL(RTRIM(N.DESNACIONALIDAD), '') AS DESNACIONALIDAD, " & vbCrLf & _
        " E.CODCIVIL, RTRIM(E.NUMCIVIL) AS NUMCIVIL, RTRIM(E.DESCIVIL) AS DESCIVIL, RTRIM(PC.NOMBRECONYUGE) AS NOMBRECONYUGE, " & vbCrLf & _
        " RTRIM(PC.NROCIPCONYUGE) AS NROCIPCONYUGE, ISNULL(CONVERT(VARCHAR(10), PC.FECNACCONYUGE, 103), '') AS FECNACCONYUGE, " & vbCrLf & _
        " RTRIM(PC.LUGARTRABCONYUGE) AS LUGARTRABCONYUGE, RTRIM(PC.TELEFTRACONYUGE) AS TELEFTRACONYUGE, " & vbCrLf & _
        " ISNULL(P.CODPLANCUENTA, 0) AS CUENTA, ISNULL(RTRIM(P.NUMPLANCUENTA), '') AS NUMPLANCUENTA, " & vbCrLf & _
        " ISNULL(RTRIM(P.DESPLANCUENTA), '') AS DESPLANCUENTA " & vbCrLf & _
        " FROM PRESTAMOCLIENTE PC " & vbCrLf & _
        " LEFT OUTER JOIN NACIONALIDAD N ON PC.CODNACIONALIDAD = N.CODNACIONALIDAD  " & vbCrLf & _
        " LEFT OUTER JOIN ESTADOCIVIL E ON PC.CODCIVIL = E.CODCIVIL " & vbCrLf & _
        " LEFT OUTER JOIN PLANCUENTAS P ON PC.CODPLANCUENTA = P.CODPLANCUENTA  " & vbCrLf & _
        " LEFT OUTER JOIN CARGO CA ON PC.CODCARGO = CA.CODCARGO  " & vbCrLf & _
        " WHERE PC.ELIMINADO = 0 AND PC.CODEMPRESA = " & empCodigo & " " & condiciones & " " & vbCrLf & _
        " ORDER BY PC.FECHAINGRESO "

        Try
            ds.ReadXml(Me.direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("NUMCLIENTE")
                row("Campo2") = dr("CLIENTE")
                row("Campo3") = dr("RUC")
                row("Campo4") = dr("DIRECCION")
                row("Campo5") = dr("TELEFONO")
                row("Campo8") = dr("NACIMIENTO")
                row("Campo9") = dr("DESNACIONALIDAD")
                row("Numero1") = dr("LIMITECREDITO")
                row("Campo11") = dr("TITULO")
                row("Campo12") = dr("INGRESO")
                row("Campo15") = dr("ACTIVO")
                row("Campo14") = dr("LUGARTRABAJO")
                row("Campo19") = dr("DESCARGO")
                row("Campo17") = dr("DIRECCIONLABORAL")
                row("Campo18") = dr("TELEFONOLABORAL")

                row("Campo26") = dr("OBSERVACION")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo4") = desdeCliente
            row("Campo7") = hastaCliente
            row("Campo10") = desdeIngreso
            row("Campo11") = hastaIngreso
            row("Numero1") = detalle
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (ds)
    End Function

    Public Function infRangoSocioPorCargo(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeDepartamento As String, ByVal hastaDepartamento As String, ByVal desdeCiudad As String, _
    ByVal hastaCiudad As String, ByVal desdeZona As String, ByVal hastaZona As String, ByVal desdeIngreso As String, ByVal hastaIngreso As String, _
    ByVal desdeCargo As String, ByVal hastaCargo As String, ByVal desdeCargoDesc As String, ByVal hastaCargoDesc As String, ByVal titulo As Byte, _
    ByVal condiciones As String, ByVal orden As String, ByVal detalle As Byte, ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""
        sql = " SELECT " & vbCrLf & _
        " RTRIM(PC.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
        " REPLICATE('0',20-LEN(RTRIM(PC.NUMCLIENTE)))+LTRIM(RTRIM(PC.NUMCLIENTE)) AS ORDENCLIENTE, " & vbCrLf & _
        " CONVERT(DATETIME, PC.FECHAINGRESO) AS ORDENFECHAINGRESO, " & vbCrLf & _
        " LTRIM(RTRIM(PC.APELLIDO) + ' ' + RTRIM(PC.NOMBRE)) AS CLIENTE, " & vbCrLf & _
        " RTRIM(ISNULL(PC.DIRECCION, '')) AS DIRECCION, RTRIM(ISNULL(PC.TELEFONO, '')) AS TELEFONO, " & vbCrLf & _
        " ISNULL(CONVERT(VARCHAR(10), PC.FECHANACIMIENTO, 103), '') AS NACIMIENTO, " & vbCrLf & _
        " CONVERT(VARCHAR(10), PC.FECHAINGRESO, 103) AS INGRESO, " & vbCrLf & _
        " RTRIM(ISNULL(PC.RUC, '')) AS RUC, ISNULL(RTRIM(PC.TITULOPROFESIONAL), '') AS TITULO, " & vbCrLf & _
        " RTRIM(PC.LUGARTRABAJO) AS LUGARTRABAJO, " & vbCrLf & _
        " RTRIM(PC.ANTERIORTRABAJO) AS ANTERIORTRABAJO, RTRIM(PC.DIRLABORAL) AS DIRECCIONLABORAL, " & vbCrLf & _
        " RTRIM(PC.TELEFLABORAL) AS TELEFONOLABORAL, RTRIM(PC.OTROSINGRESOS) AS OTROSINGRESOS, " & vbCrLf & _
        " RTRIM(PC.OBSERVACION) AS OBSERVACION, ISNULL(PC.LIMITECREDITO, 0) AS LIMITECREDITO, " & vbCrLf & _
        " CASE PC.ACTIVO WHEN 1 THEN 'SI' ELSE 'NO' END AS ACTIVO, ISNULL(CA.CODCARGO, 0) AS CODCARGO, " & vbCrLf & _
        " ISNULL(RTRIM(CA.NUMCARGO), '') AS NUMCARGO, ISNULL(RTRIM(CA.DESCARGO), '') AS DESCARGO, " & vbCrLf & _
        " N.CODNACIONALIDAD, RTRIM(N.NUMNACIONALIDAD) AS NUMNACIONALIDAD, ISNULL(RTRIM(N.DESNACIONALIDAD), '') AS DESNACIONALIDAD, " & vbCrLf & _
        " E.CODCIVIL, RTRIM(E.NUMCIVIL) AS NUMCIVIL, RTRIM(E.DESCIVIL) AS DESCIVIL, " & vbCrLf & _
        " RTRIM(PC.NOMBRECONYUGE) AS NOMBRECONYUGE, " & vbCrLf & _
        " RTRIM(PC.NROCIPCONYUGE) AS NROCIPCONYUGE, ISNULL(CONVERT(VARCHAR(10), PC.FECNACCONYUGE, 103), '') AS FECNACCONYUGE, " & vbCrLf & _
        " RTRIM(PC.LUGARTRABCONYUGE) AS LUGARTRABCONYUGE, RTRIM(PC.TELEFTRACONYUGE) AS TELEFTRACONYUGE, " & vbCrLf & _
        " ISNULL(P.CODPLANCUENTA, 0) AS CUENTA, ISNULL(RTRIM(P.NUMPLANCUENTA), '') AS NUMPLANCUENTA, " & vbCrLf & _
        " ISNULL(RTRIM(P.DESPLANCUENTA), '') AS DESPLANCUENTA " & vbCrLf & _
        " FROM PRESTAMOCLIENTE PC " & vbCrLf & _
        " LEFT OUTER JOIN NACIONALIDAD N ON PC.CODNACIONALIDAD = N.CODNACIONALIDAD " & vbCrLf & _
        " LEFT OUTER JOIN ESTADOCIVIL E ON PC.CODCIVIL = E.CODCIVIL " & vbCrLf & _
        " LEFT OUTER JOIN PLANCUENTAS P ON PC.CODPLANCUENTA = P.CODPLANCUENTA " & vbCrLf & _
        " LEFT OUTER JOIN CARGO CA ON PC.CODCARGO = CA.CODCARGO " & vbCrLf & _
        " WHERE PC.ELIMINADO = 0 AND PC.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
        " " & condiciones & " " & vbCrLf & _
        " ORDER BY PC.FECHAINGRESO "
        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("NUMCLIENTE")
                row("Campo2") = dr("CLIENTE")
                row("Campo3") = dr("RUC")
                row("Campo4") = dr("DIRECCION")
                row("Campo5") = dr("TELEFONO")
                row("Campo8") = dr("NACIMIENTO")
                row("Campo9") = dr("DESNACIONALIDAD")
                row("Numero1") = dr("LIMITECREDITO")
                row("Campo11") = dr("TITULO")
                row("Campo12") = dr("INGRESO")
                row("Campo15") = dr("ACTIVO")
                row("Campo14") = dr("LUGARTRABAJO")
                row("Campo19") = dr("DESCARGO")
                row("Campo17") = dr("DIRECCIONLABORAL")
                row("Campo18") = dr("TELEFONOLABORAL")

                row("Campo26") = dr("OBSERVACION")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo4") = desdeCliente
            row("Campo7") = hastaCliente
            row("Campo10") = desdeIngreso
            row("Campo11") = hastaIngreso
            row("Campo2") = desdeCargo & " - " & desdeCargoDesc
            row("Campo3") = hastaCargo & " - " & hastaCargoDesc
            row("Numero1") = detalle
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (ds)
    End Function
#End Region

#Region "Contratos"
    Public Function infRangoContrato(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, ByVal desdeFecha As String, ByVal hastaFecha As String, _
    ByVal desdeVencimiento As String, ByVal hastaVencimiento As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT RTRIM(C.NUMCONTRATO) AS NUMCONTRATO, " & _
        " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
        " CONVERT(DATETIME,FECHACONTRATO) AS ORDENFECHACONTRATO, " & _
        " C.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
        " CONVERT(VARCHAR(10),FECHACONTRATO,103) AS FECHACONTRATO, " & _
        " CONVERT(VARCHAR(10),FECHAVENCIMIENTO,103) AS FECHAVENCIMIENTO, " & _
        " IMPORTEPORMILLON AS IMPORTEPORMILLON, " & _
        " C.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
        " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
        " INTERESPORCEN, BONIPORCEN, LIMITECREDITOASO, LIMITECREDITOSOCIO, " & _
        " PLAZOMAXIMO, RTRIM(C.OBSERVACION) AS OBSERVACION " & _
        " FROM ASOCIACIONCONTRATO C " & _
        " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " & _
        " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
        " WHERE C.ELIMINADO = 0 AND C.CODEMPRESA = " & Me.empCodigo & " " & condiciones & " " & _
        " ORDER BY "
        If tipo = 1 Then
            sql &= " ORDENASOCIACION, ORDENFECHACONTRATO "
        Else
            sql &= " NUMASOCIACION, ORDENFECHACONTRATO "
        End If

        Try
            ds.ReadXml(Me.direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Numero6") = dr("NUMCONTRATO")
                row("Campo2") = dr("FECHACONTRATO")
                row("Campo3") = dr("FECHAVENCIMIENTO")
                row("Campo4") = dr("DESMONEDA")

                row("Numero1") = dr("LIMITECREDITOASO")
                row("Numero2") = dr("LIMITECREDITOSOCIO")
                row("Numero3") = dr("IMPORTEPORMILLON")
                row("Numero4") = dr("INTERESPORCEN")
                row("Numero5") = dr("BONIPORCEN")
                row("Numero7") = dr("PLAZOMAXIMO")

                row("Campo6") = dr("OBSERVACION")
                row("Campo27") = dr("NUMASOCIACION")
                row("Campo28") = dr("DESASOCIACION")

                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo5") = hastaAsociacion
            row("Campo3") = desdeFecha
            row("Campo4") = hastaFecha
            row("Campo6") = desdeVencimiento
            row("Campo7") = hastaVencimiento
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (ds)
    End Function
#End Region

#Region "Pagare"
    Public Function infRangoPagare(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, ByVal desdeFecha As String, ByVal hastaFecha As String, _
    ByVal desdeSocio As String, ByVal hastaSocio As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT " & vbCrLf & _
        " CONVERT(VARCHAR(10), P.FECHAEMISION ,103) AS FECHAEMISION,  " & vbCrLf & _
        " CASE WHEN ISNULL(P.ANULADO, 0) = 1 THEN 'ANULADO' ELSE '' END AS ESTADO, " & vbCrLf & _
        " RTRIM(P.NUMPAGARE) AS NUMERO,  " & vbCrLf & _
        " RTRIM(S.NUMCLIENTE) AS NUMCLIENTE,  " & vbCrLf & _
        " RTRIM(S.NOMBRE) + ' ' + RTRIM(S.APELLIDO) AS CLIENTE,  " & vbCrLf & _
        " CAST(P.IMPORTE AS NUMERIC) AS IMPORTE, " & vbCrLf & _
        " CASE WHEN ISNULL(P.ENTREGADO, 0) = 1 THEN 'ENTREGADO' ELSE '' END AS ENTREGADO, " & vbCrLf & _
        " /*CASE WHEN P.FECHAENTREGA IS NULL THEN '' ELSE CONVERT(VARCHAR(10), P.FECHAENTREGA ,103) END AS FECHAENTREGA,*/ " & vbCrLf & _
        " CASE WHEN P.FECHAENTREGA IS NULL THEN '' ELSE CONVERT(VARCHAR(17), P.FECHAENTREGA ,113) END AS FECHAENTREGA, " & vbCrLf & _
        " ISNULL(RTRIM(P.PERSONAENTREGA), '') AS PERSONAENTREGA " & vbCrLf & _
        " " & vbCrLf & _
        " FROM PAGARE P   " & vbCrLf & _
        " INNER JOIN PRESTAMOCABECERA C ON C.CODPRESTAMO = P.CODPRESTAMO " & vbCrLf & _
        " INNER JOIN PRESTAMOCLIENTE S ON S.CODCLIENTE = C.CODCLIENTE  " & vbCrLf & _
        " " & vbCrLf & _
        " " & condiciones & " " & vbCrLf & _
        " " & vbCrLf & _
        " ORDER BY P.FECHAEMISION, ESTADO, NUMERO, CLIENTE "

        Try
            ds.ReadXml(Me.direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("NUMCLIENTE")
                row("Campo2") = dr("CLIENTE")
                row("Campo3") = dr("FECHAEMISION")
                row("Campo4") = dr("NUMERO")
                row("Campo5") = dr("ESTADO")
                row("Campo6") = dr("CLIENTE")
                row("Numero1") = dr("IMPORTE")
                row("Campo7") = dr("ENTREGADO")
                row("Campo8") = dr("FECHAENTREGA")
                row("Campo9") = dr("PERSONAENTREGA")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo3") = desdeFecha
            row("Campo4") = hastaFecha
            row("Campo6") = desdeSocio
            row("Campo7") = hastaSocio

            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (ds)
    End Function

#End Region

End Class
