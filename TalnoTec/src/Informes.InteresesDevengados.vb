Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data


Imports Funcion
Imports TxtMoneda
Imports System.Windows.Forms

Partial Public Class Informes

#Region "INFORMES ASOCIACION"

#Region "PROCURADORIA TESORERIA"

    ''' <summary>
    ''' INFORME RESUMEN DE INTERESES DEVENGADOS
    ''' </summary>
    Public Function infResumenInteresesDevengados(desdeAsociacion As String, hastaAsociacion As String, desdeFecha As String, hastaFecha As String, codMoneda As Long, desMoneda As String, _
    cotizacion As Decimal, canDecimales As Integer, titulo As Byte, condiciones As String, tipo As Byte) As DataSet

        ' The Clear call empties the rows left in the dataset by an earlier report. Without it,
        ' ReadXml and the loop below would add new rows next to the old ones.
        ds.Clear()
        sql = ""

        ' ORDENASOCIACION left-pads the association number with zeros to ten characters, so
        ' sorting it as text follows numeric order: "7" becomes "0000000007" and sorts before
        ' "0000000012". BONIPORCEN takes the contract percentage of the loan's association from
        ' the contract with the latest FECHAVENCIMIENTO, using the highest CODCONTRATO among ties,
        ' and gives 0 when no contract exists. Only instalments with both a positive principal
        ' balance and a positive interest balance, on non-deleted loans of the current company,
        ' are read. The condiciones text is appended as is, after the company filter.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
        "S.NUMSOLICITUD AS NUMSOLICITUD, RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " & _
        "CONVERT(VARCHAR(10),PD.NUMCUOTA) + '/'+ " & _
        "CONVERT(VARCHAR(9),P.PLAZO) AS NROCUOTA, " & _
        "CONVERT(DATETIME,PD.FECHAVCTO) AS ORDENFECHAVCTO, " & _
        "CONVERT(VARCHAR(10),PD.FECHAVCTO,103) AS FECHAVCTO, P.CODMONEDA AS CODMONEDA, " & _
        "PD.SALDOAMORTI  AS SALDOAMORTI, " & _
        "PD.SALDOINTERES  AS SALDOINTERES, " & _
        "PD.SALDOCUOTA  AS SALDOCUOTA, " & _
        "(PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
        "(PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, " & _
        "(PD.SALDOCUOTA * P.COTIZACION1)  AS SALDOCUOTAINFORME, " & _
        "P.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & _
        "RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
        "ISNULL((SELECT CC.BONIPORCEN FROM ASOCIACIONCONTRATO CC " & _
        "WHERE CC.CODCONTRATO =  (SELECT MAX(AC.CODCONTRATO) FROM ASOCIACIONCONTRATO AC " & _
        "WHERE AC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = P.CODPRESTAMO) " & _
        "AND AC.FECHAVENCIMIENTO = (SELECT MAX(ACC.FECHAVENCIMIENTO) FROM ASOCIACIONCONTRATO ACC " & _
        "WHERE ACC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = P.CODPRESTAMO)))),0) AS BONIPORCEN " & _
        "FROM ASOCIACIONPRESTAMODET PD " & _
        "INNER JOIN ASOCIACIONPRESTAMOCAB P ON PD.CODPRESTAMO = P.CODPRESTAMO " & _
        "INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & _
        "INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & _
        "INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & _
        "INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & _
        "WHERE PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0 AND P.ELIMINADO = 0 " & _
        " AND P.CODEMPRESA = " & empCodigo & "  " & condiciones

        sql = sql + "  ORDER BY "
        ' When tipo is 1, rows are ordered by the padded number, which gives numeric order. Any
        ' other value orders by the trimmed text, where "12" comes before "7".
        If tipo = 1 Then
            sql = sql + " ORDENASOCIACION, P.NUMPRESTAMO "
        Else
            sql = sql + " NUMASOCIACION, P.NUMPRESTAMO "
        End If

        Try
            ' ReadXml must run before the loop, because the "Detalle" and "Cabecera" tables that
            ' rows are built from are taken from the dataset it loads.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                ' When the loan's currency equals codMoneda, the raw balances are used. Otherwise
                ' each balance is converted with the loan's COTIZACION1 and then divided by
                ' cotizacion. For example, SALDOAMORTI 100 with COTIZACION1 7 and cotizacion 3.5
                ' gives 700 / 3.5 = 200, rounded to canDecimales.
                If dr.Item("CODMONEDA") = codMoneda Then
                    row("Numero1") = Round(dr.Item("SALDOAMORTI"), canDecimales)
                    row("Numero2") = Round(dr.Item("SALDOINTERES"), canDecimales)
                    ' The total adds the two already-rounded parts, so it always equals the sum of
                    ' the figures shown in Numero1 and Numero2.
                    row("Numero4") = Round(dr.Item("SALDOAMORTI"), canDecimales) + Round(dr.Item("SALDOINTERES"), canDecimales)
                Else
                    row("Numero1") = Round(dr.Item("SALDOAMORTIINFORME") / cotizacion, canDecimales)
                    row("Numero2") = Round(dr.Item("SALDOINTERESINFORME") / cotizacion, canDecimales)
                    row("Numero4") = Round(dr.Item("SALDOAMORTIINFORME") / cotizacion, canDecimales) + Round(dr.Item("SALDOINTERESINFORME") / cotizacion, canDecimales)
                End If

                row("Numero3") = dr.Item("BONIPORCEN")
                row("Campo4") = dr.Item("NUMASOCIACION")
                row("Campo7") = dr.Item("DESASOCIACION")
                ' Every detail row records the number of decimals used in rounding.
                row("Numero12") = canDecimales

                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' A single header row holds the title, the company description and the filter texts.
            ' It is added only if the read loop finished without an exception.
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo3") = hastaAsociacion
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch e As Exception
            ' Any failure is reported in a message box, and the method still returns ds. The
            ' dataset may then hold only part of the detail rows and no header row.
            MsgBox(e.ToString)
        Finally
            ' Cerrar runs whether the query succeeds or fails.
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function


    ''' <summary>
    ''' This method builds the same dataset at instalment level. Unlike the summary, it has no
    ''' currency code: every balance is divided by cotizacion after conversion with the loan's
    ''' COTIZACION1.
    ''' </summary>
    Public Function infDetalleInteresesDevengados(desdeAsociacion As String, hastaAsociacion As String, desdeFecha As String, hastaFecha As String, _
    desMoneda As String, cotizacion As Decimal, canDecimales As Integer, titulo As Byte, condiciones As String, tipo As Byte) As DataSet

        ds.Clear()
        sql = ""

        ' Here the SALDO columns already include the COTIZACION1 multiplication under their plain
        ' names. NROCUOTA reads as "instalment/term", for example "3/12". FECHAVCTO is text in
        ' style 103 (dd/mm/yyyy), so ORDENFECHAVCTO keeps the datetime value for ordering.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
        "S.NUMSOLICITUD AS NUMSOLICITUD, RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " & _
        "CONVERT(VARCHAR(10),PD.NUMCUOTA) + '/'+ " & _
        "CONVERT(VARCHAR(9),P.PLAZO) AS NROCUOTA, " & _
        "CONVERT(DATETIME,PD.FECHAVCTO) AS ORDENFECHAVCTO, " & _
        "CONVERT(VARCHAR(10),PD.FECHAVCTO,103) AS FECHAVCTO, " & _
        "(PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTI, " & _
        "(PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERES, " & _
        "(PD.SALDOCUOTA * P.COTIZACION1)  AS SALDOCUOTA, " & _
        "P.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & _
        "RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
        "ISNULL((SELECT CC.BONIPORCEN FROM ASOCIACIONCONTRATO CC " & _
        "WHERE CC.CODCONTRATO =  (SELECT MAX(AC.CODCONTRATO) FROM ASOCIACIONCONTRATO AC " & _
        "WHERE AC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = P.CODPRESTAMO) " & _
        "AND AC.FECHAVENCIMIENTO = (SELECT MAX(ACC.FECHAVENCIMIENTO) FROM ASOCIACIONCONTRATO ACC " & _
        "WHERE ACC.CODASOCIACION = (SELECT CODASOCIACION FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = P.CODPRESTAMO)))),0) AS BONIPORCEN " & _
        "FROM ASOCIACIONPRESTAMODET PD " & _
        "INNER JOIN ASOCIACIONPRESTAMOCAB P ON PD.CODPRESTAMO = P.CODPRESTAMO " & _
        "INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & _
        "INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & _
        "INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & _
        "INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & _
        "WHERE PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0 AND " & _
        " P.ELIMINADO = 0 AND P.CODEMPRESA = " & empCodigo & "  " & condiciones
        sql = sql + "  ORDER BY "
        If tipo = 1 Then
            ' Within each association, rows are ordered by due date, then by instalment number,
            ' then by request number. The association key follows the same tipo rule as the
            ' summary.
            sql = sql + " ORDENASOCIACION, ORDENFECHAVCTO, PD.NUMCUOTA, NUMSOLICITUD "
        Else
            sql = sql + " NUMASOCIACION, ORDENFECHAVCTO, PD.NUMCUOTA, NUMSOLICITUD "
        End If
        Try
            ' As in the summary, the tables must be loaded from direccion before any NewRow call.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                ' The detail rows carry text fields for the due date, the association, the
                ' instalment and the purchase order, plus the request number in Numero8.
                row("Campo3") = dr.Item("FECHAVCTO")
                row("Campo4") = dr.Item("NUMASOCIACION")
                row("Campo5") = dr.Item("DESASOCIACION")
                row("Campo7") = dr.Item("NROCUOTA")
                row("Campo8") = dr.Item("ORDENCOMPRANRO")
                row("Numero8") = dr.Item("NUMSOLICITUD")

                ' Each row is divided by cotizacion regardless of the loan's currency, whereas the
                ' summary keeps same-currency balances unconverted.
                row("Numero1") = Round(dr.Item("SALDOAMORTI") / cotizacion, canDecimales)
                row("Numero2") = Round(dr.Item("SALDOINTERES") / cotizacion, canDecimales)
                row("Numero3") = dr.Item("BONIPORCEN")
                ' The total is again the sum of the two rounded parts, keeping it consistent with
                ' the printed columns.
                row("Numero4") = Round(dr.Item("SALDOAMORTI") / cotizacion, canDecimales) + Round(dr.Item("SALDOINTERES") / cotizacion, canDecimales)
                row("Numero12") = canDecimales
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' The header row is filled the same way as in the summary.
            row = ds.Tables("Cabecera").NewRow
            row("Numero2") = titulo

            row("Campo1") = empDescripcion
            row("Campo2") = desdeAsociacion
            row("Campo3") = hastaAsociacion
            row("Campo4") = desdeFecha
            row("Campo5") = hastaFecha
            row("Campo6") = desMoneda

            ds.Tables("Cabecera").Rows.Add(row)


        Catch e As Exception
            ' Errors are shown to the user, and the possibly incomplete dataset is still returned.
            MsgBox(e.ToString)
        Finally
            ' The connection is closed on both the success path and the failure path.
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function

#End Region


#End Region

End Class
