Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports BD.ABD

Partial Public Class Informes

    Public Function infRangoLimiteCredito(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, ByVal desdeSocio As String, ByVal HastaSocio As String, ByVal hastaFecha As String, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionesLimite As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT  REPLICATE('0',10-LEN(MAX(RTRIM(A.NUMASOCIACION))))+ LTRIM(MAX(RTRIM(A.NUMASOCIACION))) AS ORDENASOCIACION, " & vbNewLine & _
                " REPLICATE('0',20-LEN(RTRIM(MAX(S.NUMSOCIO))))+ LTRIM(RTRIM(MAX(S.NUMSOCIO))) AS ORDENSOCIO, " & vbNewLine & _
                " RTRIM(MAX(A.NUMASOCIACION))AS NUMASOCIACION, RTRIM(MAX(A.DESCRIPCION)) AS DESASOCIACION, " & vbNewLine & _
                " RTRIM(MAX(S.NUMSOCIO)) AS NUMSOCIO, RTRIM(MAX(S.APELLIDO)) + ' ' + RTRIM(MAX(S.NOMBRE)) AS SOCIO, " & vbNewLine & _
                " (SELECT LIMITECREDITOASO FROM ASOCIACIONCONTRATO  WHERE CODCONTRATO = (SELECT MAX(C.CODCONTRATO) FROM ASOCIACIONCONTRATO C WHERE C.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONSOCIOS WHERE CODSOCIO = P.CODSOCIO) AND C.FECHACONTRATO = (SELECT MAX(AC.FECHACONTRATO) FROM ASOCIACIONCONTRATO AC WHERE AC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONSOCIOS WHERE CODSOCIO = P.CODSOCIO) ))) AS LIMITECREDITOASO, " & vbNewLine & _
                " (SELECT LIMITECREDITOSOCIO FROM ASOCIACIONCONTRATO  WHERE CODCONTRATO = (SELECT MAX(C.CODCONTRATO) FROM ASOCIACIONCONTRATO C WHERE C.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONSOCIOS WHERE CODSOCIO = P.CODSOCIO) AND C.FECHACONTRATO = (SELECT MAX(AC.FECHACONTRATO) FROM ASOCIACIONCONTRATO AC WHERE AC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONSOCIOS WHERE CODSOCIO = P.CODSOCIO) ))) AS LIMITECREDITOSOCIO, " & vbNewLine & _
                " (SELECT LIMITECREDITOASO FROM ASOCIACIONCONTRATO  WHERE CODCONTRATO = (SELECT MAX(C.CODCONTRATO) FROM ASOCIACIONCONTRATO C WHERE C.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONSOCIOS WHERE CODSOCIO = P.CODSOCIO) AND C.FECHACONTRATO = (SELECT MAX(AC.FECHACONTRATO) FROM ASOCIACIONCONTRATO AC WHERE AC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONSOCIOS WHERE CODSOCIO = P.CODSOCIO) ))) * MAX(P.COTIZACION1) AS LIMITECREDITOASOINFORME, " & vbNewLine & _
                " (SELECT LIMITECREDITOSOCIO FROM ASOCIACIONCONTRATO  WHERE CODCONTRATO = (SELECT MAX(C.CODCONTRATO) FROM ASOCIACIONCONTRATO C WHERE C.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONSOCIOS WHERE CODSOCIO = P.CODSOCIO) AND C.FECHACONTRATO = (SELECT MAX(AC.FECHACONTRATO) FROM ASOCIACIONCONTRATO AC WHERE AC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONSOCIOS WHERE CODSOCIO = P.CODSOCIO) ))) * MAX(P.COTIZACION1)AS LIMITECREDITOSOCIOINFORME, " & vbNewLine & _
                " SUM(P.SALDOCAPITAL) AS SALDOCAPITAL, SUM(P.SALDOINTERES) AS SALDOINTERES, SUM(P.SALDOCAPITAL + P.SALDOINTERES) AS SALDOTOTAL, " & vbNewLine & _
                " SUM(P.SALDOCAPITAL * P.COTIZACION1) AS SALDOCAPITALINFORME, SUM(P.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, SUM((P.SALDOCAPITAL + P.SALDOINTERES) * P.COTIZACION1) AS SALDOTOTALINFORME " & vbNewLine & _
                " FROM ASOCIACIONPRESTAMOCAB P " & vbNewLine & _
                " INNER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO " & vbNewLine & _
                " INNER JOIN ASOCIACION A ON S.CODASOCIACION = A.CODASOCIACION " & vbNewLine & _
                " WHERE  P.CODEMPRESA = " & Me.empCodigo & " AND P.ELIMINADO = 0 " & condiciones & _
                " " & vbNewLine & _
                " GROUP BY P.CODSOCIO " & condicionesLimite & _
                " " & vbNewLine

        sql += " ORDER BY "
        If tipo = 1 Then
            sql += " ORDENASOCIACION, SOCIO "
        Else
            sql += " NUMASOCIACION, SOCIO "
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo4") = dr("NUMASOCIACION")
                row("Campo5") = dr("DESASOCIACION")
                row("Campo7") = dr("NUMSOCIO")
                row("Campo8") = dr("SOCIO")
                row("Numero1") = Math.Round((dr("SALDOCAPITALINFORME") / cotizacion), canDecimales)
                row("Numero2") = Math.Round((dr("SALDOINTERESINFORME") / cotizacion), canDecimales)
                row("Numero4") = Math.Round((dr("SALDOCAPITALINFORME") / cotizacion), canDecimales) + Math.Round((dr("SALDOINTERESINFORME") / cotizacion), canDecimales)
                If Not IsDBNull(dr("LIMITECREDITOASOINFORME")) Then row("Numero7") = Math.Round((dr("LIMITECREDITOASOINFORME") / cotizacion), canDecimales)
                If Not IsDBNull(dr("LIMITECREDITOSOCIOINFORME")) Then row("Numero8") = Math.Round((dr("LIMITECREDITOSOCIOINFORME") / cotizacion), canDecimales)

                ds.Tables("Detalle").Rows.Add(row)
            Loop

            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo3") = hastaAsociacion
            row("Campo4") = desdeSocio
            row("Campo5") = HastaSocio
            row("Campo6") = desMoneda
            row("Campo7") = hastaFecha

            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString)
            ds.Clear()
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds

    End Function

    Public Function infRangoFirmas(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal desdeVencimiento As String, ByVal hastaVencimiento As String, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & vbNewLine & _
                " REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & vbNewLine & _
                " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & vbNewLine & _
                " CONVERT(VARCHAR(10),F.FECHAINICIO,103) AS FECHAINICIO, " & vbNewLine & _
                " CAST(F.FECHAINICIO AS DATETIME) AS ORDENFECHAINICIO, " & vbNewLine & _
                " CONVERT(VARCHAR(10),F.FECHAVENCIMIENTO,103) AS FECHAVENCIMIENTO, " & vbNewLine & _
                " RTRIM(F.OBSERVACION) AS OBSERVACION, " & vbNewLine & _
                " FD.CODFIRMA AS CODFIRMA, FD.LINEA AS LINEA, FD.FIRMA AS FIRMA, RTRIM(FD.OBSERVACION) AS DESFIRMA " & vbNewLine & _
                " FROM ASOCIACIONFIRMA F " & vbNewLine & _
                " INNER JOIN ASOCIACIONFIRMADETALLE FD ON F.CODFIRMA = FD.CODFIRMA " & vbNewLine & _
                " INNER JOIN ASOCIACION A ON F.CODASOCIACION = A.CODASOCIACION " & vbNewLine & _
                " WHERE F.ELIMINADO = 0 AND F.CODEMPRESA = " & Me.empCodigo & " " & condiciones & _
                " " & vbNewLine

        sql += " ORDER BY "
        If tipo = 1 Then
            sql += " ORDENASOCIACION, ORDENFECHAINICIO "
        Else
            sql += " NUMASOCIACION, ORDENFECHAINICIO "
        End If
        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo7") = dr("NUMASOCIACION")
                row("Campo6") = dr("DESASOCIACION")
                row("Campo1") = dr("FECHAINICIO")
                row("Campo2") = dr("FECHAVENCIMIENTO")
                row("Campo4") = dr("OBSERVACION")
                row("Numero1") = dr("CODFIRMA")
                row("Campo8") = dr("DESFIRMA")
                row("Imagen1") = dr("FIRMA")

                ds.Tables("Detalle").Rows.Add(row)
            Loop

            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = Me.empDescripcion
            row("Campo8") = desdeAsociacion
            row("Campo9") = hastaAsociacion
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            row("Campo4") = desdeVencimiento
            row("Campo5") = hastaVencimiento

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
