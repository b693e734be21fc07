Imports System.Data.SqlClient

Partial Public Class Informes

#Region "ADMINISTRACION"

#Region "Auditoria"

    Public Function infMovimientosActPorFecha(ByVal desdeUsuario As String, ByVal hastaUsuario As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String, ByVal titulo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = " SELECT A.CODIGO AS NUMEROABM, E.NOMFANTASIA AS EMPRESA, A.MOVIMIENTO AS MOVIMIENTO, " & _
              " A.SUCURSAL AS SUCURSAL, A.COMPROBANTE AS COMPROBANTE, " & _
              " A.IMPORTE, " & _
              " A.NUMERO AS NUMERO, A.MONEDA AS MONEDA, A.COTIZACION1, A.COTIZACION2, " & _
              " A.FECHAMOVIMIENTO, A.FECHAPROCESO,A.DETALLE AS LINEASDETALLE, " & _
              " A.USUARIO, A.NIVEL, " & _
              " CASE " & _
              " WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
              " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
              " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
              " END AS ABM, " & _
              " CONVERT(DATETIME, A.FECHA) AS ORDENFECHA, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 103) AS FECHAABM, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM " & _
              " FROM AUDITORIAMOVIMIENTOS A INNER JOIN EMPRESA E ON A.EMPRESA = E.CODEMPRESA " & _
              " WHERE E.CODEMPRESA = " & Me.empCodigo & " " & condiciones & " ORDER BY ORDENFECHA, A.USUARIO, MOVIMIENTO "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Numero1") = dr("NUMEROABM")

                row("Campo1") = dr("SUCURSAL")
                row("Campo2") = dr("COMPROBANTE")
                row("Campo3") = dr("USUARIO")
                row("Campo4") = dr("NIVEL")
                row("Campo5") = dr("FECHAABM")
                row("Campo6") = dr("HORAABM")
                row("Campo7") = dr("MOVIMIENTO")
                row("Campo8") = dr("ABM")
                row("Campo9") = dr("MONEDA")
                row("Campo10") = dr("FECHAMOVIMIENTO")
                row("Campo11") = dr("FECHAPROCESO")
                row("Campo12") = dr("LINEASDETALLE")
                row("Campo13") = dr("NUMERO")
                row("Campo14") = dr("IMPORTE")
                row("Campo15") = dr("COTIZACION1")
                row("Campo16") = dr("COTIZACION2")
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
        Return Me.ds
    End Function

    Public Function infMovimientosActPorMov(ByVal desdeUsuario As String, ByVal hastaUsuario As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String, ByVal titulo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = " SELECT A.CODIGO AS NUMEROABM, E.NOMFANTASIA AS EMPRESA, A.MOVIMIENTO AS MOVIMIENTO, " & _
              " A.SUCURSAL AS SUCURSAL, A.COMPROBANTE AS COMPROBANTE, " & _
              " A.IMPORTE, " & _
              " A.NUMERO AS NUMERO, A.MONEDA AS MONEDA, A.COTIZACION1, A.COTIZACION2, " & _
              " A.FECHAMOVIMIENTO, A.FECHAPROCESO,A.DETALLE AS LINEASDETALLE, " & _
              " A.USUARIO, A.NIVEL, " & _
              " CASE " & _
              " WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
              " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
              " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
              " END AS ABM, " & _
              " CONVERT(DATETIME, A.FECHA) AS ORDENFECHA, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 103) AS FECHAABM, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM " & _
              " FROM AUDITORIAMOVIMIENTOS A INNER JOIN EMPRESA E ON A.EMPRESA = E.CODEMPRESA " & _
              " WHERE E.CODEMPRESA = " & Me.empCodigo & " " & condiciones & " ORDER BY MOVIMIENTO, ORDENFECHA, A.USUARIO "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Numero1") = dr("NUMEROABM")

                row("Campo1") = dr("SUCURSAL")
                row("Campo2") = dr("COMPROBANTE")
                row("Campo3") = dr("USUARIO")
                row("Campo4") = dr("NIVEL")
                row("Campo5") = dr("FECHAABM")
                row("Campo6") = dr("HORAABM")
                row("Campo7") = dr("MOVIMIENTO")
                row("Campo8") = dr("ABM")
                row("Campo9") = dr("MONEDA")
                row("Campo10") = dr("FECHAMOVIMIENTO")
                row("Campo11") = dr("FECHAPROCESO")
                row("Campo12") = dr("LINEASDETALLE")
                row("Campo13") = dr("NUMERO")
                row("Campo14") = dr("IMPORTE")
                row("Campo15") = dr("COTIZACION1")
                row("Campo16") = dr("COTIZACION2")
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
        Return Me.ds
    End Function

    Public Function infMovimientosActPorUsuario(ByVal desdeUsuario As String, ByVal hastaUsuario As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String, ByVal titulo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = " SELECT A.CODIGO AS NUMEROABM, E.NOMFANTASIA AS EMPRESA, A.MOVIMIENTO AS MOVIMIENTO, " & _
              " A.SUCURSAL AS SUCURSAL, A.COMPROBANTE AS COMPROBANTE, " & _
              " A.IMPORTE, " & _
              " A.NUMERO AS NUMERO, A.MONEDA AS MONEDA, A.COTIZACION1, A.COTIZACION2, " & _
              " A.FECHAMOVIMIENTO, A.FECHAPROCESO,A.DETALLE AS LINEASDETALLE, " & _
              " A.USUARIO, A.NIVEL, " & _
              " CASE " & _
              " WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
              " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
              " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
              " END AS ABM, " & _
              " CONVERT(DATETIME, A.FECHA) AS ORDENFECHA, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 103) AS FECHAABM, " & _
              " CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM " & _
              " FROM AUDITORIAMOVIMIENTOS A INNER JOIN EMPRESA E ON A.EMPRESA = E.CODEMPRESA " & _
              " WHERE E.CODEMPRESA = " & Me.empCodigo & " " & condiciones & " ORDER BY  A.USUARIO, ORDENFECHA, MOVIMIENTO "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Numero1") = dr("NUMEROABM")

                row("Campo1") = dr("SUCURSAL")
                row("Campo2") = dr("COMPROBANTE")
                row("Campo3") = dr("USUARIO")
                row("Campo4") = dr("NIVEL")
                row("Campo5") = dr("FECHAABM")
                row("Campo6") = dr("HORAABM")
                row("Campo7") = dr("MOVIMIENTO")
                row("Campo8") = dr("ABM")
                row("Campo9") = dr("MONEDA")
                row("Campo10") = dr("FECHAMOVIMIENTO")
                row("Campo11") = dr("FECHAPROCESO")
                row("Campo12") = dr("LINEASDETALLE")
                row("Campo13") = dr("NUMERO")
                row("Campo14") = dr("IMPORTE")
                row("Campo15") = dr("COTIZACION1")
                row("Campo16") = dr("COTIZACION2")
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
        Return Me.ds
    End Function

#End Region

#End Region

#Region "CAJAS DE AHORRO"
    Public Function infEstadoCivil(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMCIVIL)))+LTRIM(RTRIM(NUMCIVIL)) AS NUMERO, RTRIM(NUMCIVIL) AS CODIGO, RTRIM(DESCIVIL) AS DESCRIPCION FROM ESTADOCIVIL WHERE CODEMPRESA = " & Me.empCodigo
        sql += " ORDER BY "

        If tipo = 1 Then
            'Ordena por numero
            sql += " NUMERO"
        Else
            'Ordena por codigo
            sql += " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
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
        Return Me.ds
    End Function

#End Region

#Region "PRESTAMOS"
    Public Function infCargo(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMCARGO)))+LTRIM(RTRIM(NUMCARGO)) AS NUMERO, RTRIM(NUMCARGO) AS CODIGO, RTRIM(DESCARGO) AS DESCRIPCION FROM CARGO WHERE CODEMPRESA = " & Me.empCodigo
        sql += " ORDER BY "

        If tipo = 1 Then
            'Ordena por numero
            sql += " NUMERO"
        Else
            'Ordena por codigo
            sql += " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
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
        Return Me.ds
    End Function

    Public Function infOrdenEmitida(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = " SELECT RTRIM(OE.NROORDEN) AS NROORDEN, OE.CODCLIENTE, " & _
              " CONVERT(VARCHAR(10), (OE.FECHAEMI),103) AS FECHAEMISION, " & _
              " CONVERT(VARCHAR(10), (OE.FECHAVALIDA),103) AS VALIDEZ, OE.CODPROVEEDOR, OE.IMPORTE , RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, RTRIM(PV.APELLIDO) + ' ' + RTRIM(PV.NOMBRE) AS NOMBREPROVEE, PV.NUMPROVEEDOR FROM ORDENEMITIDA OE" & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON OE.CODCLIENTE = CL.CODCLIENTE" & _
              " LEFT OUTER JOIN PROVEEDOR PV ON OE.CODPROVEEDOR = PV.CODPROVEEDOR" & _
              " ORDER BY NROORDEN"

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("NROORDEN")
                row("Campo2") = dr("CLIENTE")
                row("Campo3") = dr("FECHAEMISION")
                row("Campo4") = dr("NOMBREPROVEE")
                row("Campo5") = dr("VALIDEZ")
                row("Campo6") = dr("NUMPROVEEDOR")
                row("Campo7") = dr("NUMCLIENTE")
                row("Numero1") = dr("IMPORTE")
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

    Public Function infAporteRetiro(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = " SELECT RTRIM(AR.CODRETIRO) AS CODRETIRO, TC.NUMTIPOCOMPRO, " & _
              " AR.CODCOMPROBANTE, AR.NUMCOMPROBANTE, " & _
              " CONVERT(VARCHAR(10), (AR.FECHAMOVIMIENTO),103) AS FECHAMOVIMIENTO, " & _
              " AR.IMPORTE, AR.OBSERVACION, " & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " CL.CODCLIENTE, " & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE " & _
              " FROM APORTERETIRO AR  " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON AR.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN PRESTAMOCLIENTE CL ON AR.CODCLIENTE = CL.CODCLIENTE " & _
              " ORDER BY NUMCOMPROBANTE "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("NUMCOMPROBANTE")
                row("Campo2") = dr("CLIENTE")
                row("Campo3") = dr("FECHAMOVIMIENTO")
                row("Campo4") = dr("OBSERVACION")
                row("Campo6") = dr("NUMTIPOCOMPRO")
                row("Campo7") = dr("NUMCLIENTE")
                row("Numero1") = dr("IMPORTE")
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

    Public Function infOrdenUtilizadas(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = " SELECT RTRIM(OE.NROORDEN) AS NROORDEN, OE.CODCLIENTE, " & _
              " CONVERT(VARCHAR(10), (OE.FECHAUTILIZAR),103) AS FECHAUTILIZAR, " & _
              " CONVERT(VARCHAR(10), (OE.FECHAVENCIMIENTO),103) AS FECHAVENCIMIENTO, OE.CODPROVEEDOR, OE.IMPORTE, OE.IMPORTEUTILIZADO , RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, RTRIM(PV.APELLIDO) + ' ' + RTRIM(PV.NOMBRE) AS NOMBREPROVEE, PV.NUMPROVEEDOR, OE.CANTCUOTA AS CANTIDADCUOTA FROM ORDENUTILIZADA OE" & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON OE.CODCLIENTE = CL.CODCLIENTE" & _
              " LEFT OUTER JOIN PROVEEDOR PV ON OE.CODPROVEEDOR = PV.CODPROVEEDOR" & _
              " ORDER BY NROORDEN"

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("NROORDEN")
                row("Campo2") = dr("CLIENTE")
                row("Campo3") = dr("FECHAUTILIZAR")
                row("Campo4") = dr("NOMBREPROVEE")
                row("Campo5") = dr("FECHAVENCIMIENTO")
                row("Campo6") = dr("NUMPROVEEDOR")
                row("Campo7") = dr("NUMCLIENTE")
                row("Numero1") = dr("IMPORTE")
                row("Numero2") = dr("IMPORTEUTILIZADO")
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

#End Region

#Region "ATENCION AL CLIENTE"
    Public Function infEventoSociales(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""

        sql = "SELECT REPLICATE('0',5-LEN(RTRIM(NUMEVENTO)))+LTRIM(RTRIM(NUMEVENTO)) AS NUMERO, RTRIM(NUMEVENTO) AS CODIGO, RTRIM(DESEVENTO) AS DESCRIPCION FROM EVENTOSOCIAL WHERE CODEMPRESA = " & Me.empCodigo
        sql += " ORDER BY "

        If tipo = 1 Then
            'Ordena por numero
            sql += " NUMERO"
        Else
            'Ordena por codigo
            sql += " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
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
        Return Me.ds
    End Function
#End Region

End Class
