Imports BD.AccesoBD
Imports Funcion.CadenaFecha
Imports Funcion.CadenaSQL
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Public Class Informes


    ''' <summary>
    ''' Builds a per-loan instalment report for the current company and returns it in the shared
    ''' DataSet ds. One SQL query groups instalment rows by loan, joining the loan to its member,
    ''' association and application, and keeps only loans that are not deleted. The caller's
    ''' fragments shape the query: condiciones adds filters, orden sets the sort, condicionSaldo is
    ''' the cut-off date for paid versus outstanding sums, and condicionesFecha picks the month's
    ''' instalments. Each result row becomes a Detalle row with amounts converted to the requested
    ''' currency. One Cabecera row then carries the titles and filter values, and the connection is
    ''' closed in every case.
    ''' </summary>
    Public Function infRangoPlanillaDescuento(ByVal numasociacion As String, ByVal Asociacion As String, ByVal desdeFechaVenc As String, ByVal hastaFechaVenc As String, ByVal codMoneda As Long, _
                                              ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal mes As String, ByVal año As String, _
                                              ByVal titulo As Byte, ByVal condiciones As String, ByVal condicionesFecha As String, ByVal condicionSaldo As String, ByVal orden As String, _
                                              Optional ByVal TituloEmpresa As String = "") As DataSet

        ' ds is a shared field, so it is cleared first to stop rows from an earlier call staying
        ' in the report.
        ds.Clear()
        sql = ""

        ' GROUP BY P.CODPRESTAMO yields one row per loan, so MAX() on loan-level columns only
        ' picks that loan's single value. SUM(PD.SALDOCUOTA) adds only the instalments that pass
        ' the WHERE, where both balances must be above zero. The ORDEN* columns are zero-padded to
        ' 10 or 20 characters so that text order follows numeric order; the loop never reads them.
        ' Every *INFORME column is the raw amount multiplied by the loan's COTIZACION1.
        ' condicionSaldo and condicionesFecha are spliced into the subqueries as raw SQL, so they
        ' must be valid date and condition fragments.
        sql = " SELECT REPLICATE('0',10-LEN(MAX(RTRIM(A.NUMASOCIACION))))+ LTRIM(MAX(RTRIM(A.NUMASOCIACION))) AS ORDENASOCIACION, " & _
              " REPLICATE('0',20-LEN(RTRIM(MAX(SO.NUMSOCIO))))+ LTRIM(RTRIM(MAX(SO.NUMSOCIO))) AS ORDENSOCIO, " & _
              " MAX(P.NUMPRESTAMO) AS NUMPRESTAMO, MAX(S.NUMSOLICITUD) AS NUMSOLICITUD, " & _
              " REPLICATE('0',20-LEN(MAX(RTRIM(P.ORDENCOMPRANRO))))+ LTRIM(MAX(RTRIM(P.ORDENCOMPRANRO))) AS ORDENCOMPRANRO, " & _
              " MAX(RTRIM(P.ORDENCOMPRANRO)) AS ORDENCOMPRA, " & _
              " MAX(P.PLAZO) AS CANTIDADCUOTA, " & _
              " CONVERT(VARCHAR(10),MAX(P.FECHAENTREGA),103) AS FECHAENTREGA, MAX(P.CODMONEDA) AS CODMONEDA, " & _
              " MAX(P.CAPITAL) AS CAPITAL, " & _
              " MAX(P.INTERES) AS INTERES, " & _
              " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " & _
              " (MAX(P.CAPITAL) * MAX(P.COTIZACION1)) AS CAPITALINFORME, " & _
              " (MAX(P.INTERES) * MAX(P.COTIZACION1)) AS INTERESINFORME, " & _
              " (MAX(P.IMPORTECUOTA) * MAX(P.COTIZACION1)) AS IMPORTECUOTAINFORME, " & _
              " MAX(P.CODASOCIACION) AS CODASOCIACION, " & _
              " RTRIM(MAX(A.NUMASOCIACION)) AS NUMASOCIACION, " & _
              " RTRIM(MAX(A.DESCRIPCION)) AS DESASOCIACION, " & _
              " MAX(P.CODSOCIO) AS CODSOCIO, RTRIM(MAX(SO.NUMSOCIO)) AS NUMSOCIO, " & _
              " RTRIM(MAX(SO.APELLIDO)) + ', ' + RTRIM(MAX(SO.NOMBRE))AS SOCIO, " & _
              " RTRIM(MAX(SO.CODIGO)) AS CODIGO, " & _
              " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.FECHAVCTO < " & condicionSaldo & "),0) AS PAGOAMORTI, " & _
              " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.FECHAVCTO < " & condicionSaldo & " ),0) AS PAGOINTERES, " & _
              " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOAMORTI > 0 AND D.FECHAVCTO  >= " & condicionSaldo & "),0) AS SALDOAMORTI, " & _
              " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOINTERES > 0 AND D.FECHAVCTO >= " & condicionSaldo & "),0) AS SALDOINTERES, " & _
              " ISNULL((SELECT SUM(D.AMORTIZACION) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.FECHAVCTO < " & condicionSaldo & "),0) * MAX(P.COTIZACION1) AS PAGOAMORTIINFORME, " & _
              " ISNULL((SELECT SUM(D.INTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  AND D.FECHAVCTO < " & condicionSaldo & "),0) * MAX(P.COTIZACION1) AS PAGOINTERESINFORME, " & _
              " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOAMORTI > 0  AND D.FECHAVCTO  >= " & condicionSaldo & "),0) * MAX(P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
              " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOINTERES > 0  AND D.FECHAVCTO  >= " & condicionSaldo & "),0) * MAX(P.COTIZACION1) AS SALDOINTERESINFORME, " & _
              " ISNULL((SELECT COUNT(D.NUMCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.SALDOCUOTA > 0  " & condicionesFecha & " ),0)  +  " & _
              " ISNULL((SELECT COUNT(D.NUMCUOTA) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO AND D.FECHAVCTO < " & condicionSaldo & " ),0) AS NROCUOTA, " & _
              " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  " & condicionesFecha & " ),0) AS PAGOAMORTIMES, " & _
              " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  " & condicionesFecha & " ),0) AS PAGOINTERESMES, " & _
              " ISNULL((SELECT SUM(D.SALDOAMORTI) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  " & condicionesFecha & " ),0) * MAX(P.COTIZACION1) AS PAGOAMORTIMESINFORME, " & _
              " ISNULL((SELECT SUM(D.SALDOINTERES) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO  " & condicionesFecha & _
              " ),0) * MAX(P.COTIZACION1) AS PAGOINTERESMESINFORME, " & _
              " (SELECT CONVERT(VARCHAR(10), MAX(D.FECHAVCTO), 103) FROM ASOCIACIONPRESTAMODET D WHERE D.CODPRESTAMO = P.CODPRESTAMO) AS FECHAVENCIMIENTO, " & _
              " ISNULL((SELECT CC.BONIPORCEN FROM ASOCIACIONCONTRATO CC  WHERE CC.CODCONTRATO = (SELECT SP.CODCONTRATO FROM ASOCIACIONSOLICITUDPRESTAMO SP WHERE SP.CODSOLICITUD = MAX(P.CODSOLICITUD))),0) AS BONIPORCEN, " & _
              " SUM(PD.SALDOCUOTA)  AS SALDOCUOTA, " & _
              " SUM(PD.SALDOCUOTA * P.COTIZACION1)  AS SALDOCUOTAINFORME " & _
              " FROM ASOCIACIONPRESTAMODET PD " & _
              " INNER JOIN ASOCIACIONPRESTAMOCAB P " & _
              " ON P.CODPRESTAMO = PD.CODPRESTAMO " & _
              " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " & _
              " INNER JOIN ASOCIACION AA ON SO.CODASOCIACION = AA.CODASOCIACION " & _
              " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " & _
              " INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON P.CODSOLICITUD = S.CODSOLICITUD " & _
              " WHERE  PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0 AND " & _
              " P.ELIMINADO = 0 AND P.CODEMPRESA =  " & empCodigo & " " & _
              condiciones & "" & _
              "  GROUP BY P.CODPRESTAMO " & _
              " " & _
              " ORDER BY " & orden

        Try
            ' The XML at direccion supplies the Detalle and Cabecera tables with the Campo and
            ' Numero columns filled below; without it the NewRow calls fail.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            With cmd
                .Connection = sqlc
                .CommandText = sql
                dr = cmd.ExecuteReader()
                Do While dr.Read()
                    row = ds.Tables("Detalle").NewRow()
                    row("Campo2") = dr("FECHAVENCIMIENTO") 'Fecha de Vencimiento
                    row("Campo4") = dr("SOCIO") 'Nombre del Socio
                    row("Campo5") = dr("CODIGO") 'Cedula del Socio
                    row("Campo7") = dr("NUMSOCIO") 'Numero del Socio
                    row("Campo8") = dr("NUMASOCIACION") 'Numero de la Asociacion
                    row("Campo9") = dr("DESASOCIACION") 'Nombre de la Asociacion
                    ' If the loan already uses the requested currency, its raw amounts are only
                    ' rounded. Otherwise the amounts, already multiplied by COTIZACION1 in SQL,
                    ' are divided by cotizacion. For example, capital 1000 at COTIZACION1 7.5
                    ' gives CAPITALINFORME 7500, and dividing by a cotizacion of 7.5 gives 1000
                    ' again.
                    If dr("CODMONEDA") = codMoneda Then
                        row("Numero1") = Math.Round(dr("CAPITAL"), canDecimales) + Math.Round(dr("INTERES"), canDecimales) 'Importe de la Cuota inicial (Capital + Interes)
                        row("Numero2") = Math.Round(dr("SALDOCUOTA"), canDecimales) 'Saldo de la Cuota 
                        ' Paid equals the amortisation and interest due before condicionSaldo plus
                        ' the month's outstanding amounts. For example, 500 + 100 paid earlier
                        ' plus 100 + 20 for the month gives 720.
                        row("Numero3") = Math.Round(dr("PAGOAMORTI"), canDecimales) + Math.Round(dr("PAGOINTERES"), canDecimales) + Math.Round(dr("PAGOAMORTIMES"), canDecimales) + Math.Round(dr("PAGOINTERESMES"), canDecimales) 'Pago
                        ' Balance is the outstanding amount from condicionSaldo onward minus the
                        ' month's amounts, so the month counts as paid. For example, 300 + 60 -
                        ' 100 - 20 gives 240.
                        row("Numero4") = Math.Round(dr("SALDOAMORTI"), canDecimales) + Math.Round(dr("SALDOINTERES"), canDecimales) - Math.Round(dr("PAGOAMORTIMES"), canDecimales) - Math.Round(dr("PAGOINTERESMES"), canDecimales) 'Saldo
                    Else
                        ' Each part is rounded on its own before adding, so a total can differ by
                        ' a rounding unit from rounding the sum.
                        row("Numero1") = Math.Round(dr("CAPITALINFORME") / cotizacion, canDecimales) + Math.Round(dr("INTERESINFORME") / cotizacion, canDecimales) 'Importe de la Cuota inicial (Capital + Interes)
                        row("Numero2") = Math.Round(dr("SALDOCUOTAINFORME") / cotizacion, canDecimales) 'Saldo de la Cuota 
                        row("Numero3") = Math.Round(dr("PAGOAMORTIINFORME") / cotizacion, canDecimales) + Math.Round(dr("PAGOINTERESINFORME") / cotizacion, canDecimales) + Math.Round(dr("PAGOAMORTIMESINFORME") / cotizacion, canDecimales) + Math.Round(dr("PAGOINTERESMESINFORME") / cotizacion, canDecimales) 'Pago
                        row("Numero4") = Math.Round(dr("SALDOAMORTIINFORME") / cotizacion, canDecimales) + Math.Round(dr("SALDOINTERESINFORME") / cotizacion, canDecimales) - Math.Round(dr("PAGOAMORTIMESINFORME") / cotizacion, canDecimales) - Math.Round(dr("PAGOINTERESMESINFORME") / cotizacion, canDecimales) 'Saldo
                    End If
                    ' BONIPORCEN is 0 when the loan's application has no matching contract,
                    ' because the ISNULL in the query supplies it.
                    row("Numero5") = dr("BONIPORCEN") 'Bonificacion del Socio en Porcentaje
                    row("Numero6") = dr("NUMSOLICITUD") 'Numero de Solicitud de Prestamo
                    row("Numero7") = dr("CANTIDADCUOTA") 'Cantidad de Cuotas
                    row("Campo12") = dr("ORDENCOMPRA") 'Numero de Orden de compra
                    ' NROCUOTA counts the month's instalments with a remaining balance plus every
                    ' instalment due before condicionSaldo.
                    row("Numero9") = dr("NROCUOTA") 'Numero de Cuotas Vencidas
                    row("Numero12") = canDecimales 'Cantidad de Decimales
                    ' The bonus is worked out from the instalment balance. For example, a Numero2
                    ' of 500 with a Numero5 of 4 gives 20.
                    row("Numero13") = (row("Numero2") * row("Numero5")) / 100 'Importe Bonificacion
                    ds.Tables("Detalle").Rows.Add(row)
                Loop
            End With

            Dim tituloAsociacion As Integer
            ' An empty Asociacion sets this flag to 1 and any other value sets it to 0, for the
            ' report heading to use.
            If Asociacion = "" Then
                tituloAsociacion = 1
            Else
                tituloAsociacion = 0
            End If

            'Cabecera del informe
            row = ds.Tables("Cabecera").NewRow()

            row("Numero2") = titulo

            row("Numero3") = tituloAsociacion


            ' An empty TituloEmpresa falls back to the company description held by the class.
            If TituloEmpresa = "" Then
                row("Campo1") = empDescripcion
            Else
                row("Campo1") = TituloEmpresa
            End If
            row("Campo2") = Asociacion
            row("Campo3") = numasociacion
            row("Campo4") = desdeFechaVenc
            row("Campo5") = hastaFechaVenc
            row("Campo6") = desMoneda
            ' The period label is mes and año joined by a space.
            row("Campo7") = mes & " " & año

            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' The error is only shown, so ds is still returned. It may hold some Detalle rows and
            ' no Cabecera row.
            MsgBox(ex.ToString)
        Finally
            ' Cerrar sits in Finally so it runs after success and after a caught error alike.
            ser.Cerrar(sqlc)
        End Try

        Return ds
    End Function
End Class
