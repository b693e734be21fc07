Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Builds the customer account statement report. It adds one Detalle row for each loan
    ''' installment and matching payment of the current company, plus one Cabecera row with the
    ''' report's filter values, and returns the dataset.
    ''' </summary>
    Public Function infRangoExtractoCuentaCliente(ByVal desdeCliente As String, ByVal hastaCliente As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet

        ' Clearing ds first keeps rows from any earlier use of the same dataset out of this
        ' report.
        ds.Clear()

        sql = ""
        ' condiciones is appended right after the company filter, so it must be empty or begin
        ' with AND. Each amount is selected twice: in the loan's own currency, and multiplied by
        ' the loan's COTIZACION1. The left joins keep installments that have no payment; ISNULL
        ' then gives zero payments, empty receipt numbers and ELIMINADO 1, so those installments
        ' read as unpaid. An installment with several payment rows appears once per payment,
        ' ordered by comprobante and ingreso.
        sql = " SELECT CL.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
                " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & _
                " RTRIM(CL.DIRECCION) AS DIRECCION, RTRIM(CL.TELEFONO) AS TELEFONO, " & _
                " RTRIM(S.NUMSOLICITUD) AS SOLICITUD, RTRIM(P.NUMPRESTAMO) AS PRESTAMO, " & _
                " S.CUOTAS AS PLAZO, CONVERT(VARCHAR, P.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
                " P.CODMONEDA, " & _
                " P.CAPITAL, (P.CAPITAL * P.COTIZACION1) AS CAPITALINFORME, " & _
                " P.INTERES, (P.INTERES * P.COTIZACION1) AS INTERESINFORME, " & _
                " P.IMPORTECUOTA, (P.IMPORTECUOTA * P.COTIZACION1) AS IMPORTECUOTAINFORME, " & _
                " PD.NUMCUOTA AS CUOTA, " & _
                " ISNULL(RTRIM(T.NUMTIPOCOMPRO), '') AS COMPROBANTE, ISNULL(RTRIM(I.NUMINGRESO), '') AS INGRESO, " & _
                " PD.AMORTIZACION, (PD.AMORTIZACION * P.COTIZACION1) AS AMORTIZACIONINFORME, " & _
                " ISNULL(PC.AMORTIZACION, 0) AS PAGOAMORTIZACION, ISNULL((PC.AMORTIZACION * P.COTIZACION1), 0) AS PAGOAMORTIZACIONINFORME, " & _
                " PD.SALDOAMORTI, (PD.SALDOAMORTI * P.COTIZACION1) AS SALDOAMORTIINFORME, " & _
                " PD.INTERES AS INTERESCUOTA, (PD.INTERES * P.COTIZACION1) AS INTERESCUOTAINFORME, " & _
                " ISNULL(PC.INTERES, 0) AS PAGOINTERES, ISNULL((PC.INTERES * P.COTIZACION1), 0) AS PAGOINTERESINFORME, " & _
                " PD.SALDOINTERES, (PD.SALDOINTERES * P.COTIZACION1) AS SALDOINTERESINFORME, ISNULL(PC.ELIMINADO, 1) AS ELIMINADO " & _
                " FROM PRESTAMOCLIENTE CL INNER JOIN PRESTAMOSOLICITUD S ON CL.CODCLIENTE = S.CODCLIENTE " & _
                " INNER JOIN PRESTAMOCABECERA P ON S.CODSOLICITUD = P.CODSOLICITUD " & _
                " INNER JOIN PRESTAMODETALLE PD ON P.CODPRESTAMO = PD.CODPRESTAMO " & _
                " LEFT OUTER JOIN PRESTAMOCOBRO PC ON PD.CODPRESTAMO = PC.CODPRESTAMO AND PD.NUMCUOTA = PC.NUMCUOTA " & _
                " LEFT OUTER JOIN PRESTAMOCAJAINGRESOCAB I ON PC.CODINGRESO = I.CODINGRESO " & _
                " LEFT OUTER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
                " WHERE P.ELIMINADO = 0 " & _
                " AND PD.ELIMINADO = 0 " & _
                " AND CL.CODEMPRESA = " & empCodigo & " " & _
                "" & condiciones & " " & _
                "ORDER BY CLIENTE, SOLICITUD, PRESTAMO, CUOTA, COMPROBANTE, INGRESO "

        Try

            ' Loads the report layout from the XML file at direccion. It must define the Detalle
            ' and Cabecera tables with the Campo and Numero columns filled below.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql

            dr = cmd.ExecuteReader

            Do While dr.Read

                row = ds.Tables("Detalle").NewRow

                row.Item("Campo1") = dr.Item("NUMCLIENTE")
                row.Item("Campo2") = dr.Item("CLIENTE")
                row.Item("Campo3") = dr.Item("DIRECCION")
                row.Item("Campo4") = dr.Item("TELEFONO")
                row.Item("Campo5") = dr.Item("SOLICITUD")
                row.Item("Campo6") = dr.Item("PRESTAMO")
                row.Item("Campo7") = dr.Item("PLAZO")
                row.Item("Campo8") = dr.Item("FECHAENTREGA")
                row.Item("Campo9") = dr.Item("CUOTA")

                ' Receipt numbers are shown only for a payment not marked deleted; a deleted or
                ' missing payment leaves both fields blank.
                If dr.Item("ELIMINADO") = "0" Then
                    row.Item("Campo10") = dr.Item("COMPROBANTE")
                    row.Item("Campo11") = dr.Item("INGRESO")
                Else
                    row.Item("Campo10") = ""
                    row.Item("Campo11") = ""
                End If

                ' When the requested currency is the loan's own, amounts are copied unchanged.
                ' Otherwise each converted amount is divided by cotizacion and rounded to
                ' canDecimales places. Example: CAPITAL 1000 with COTIZACION1 40 gives
                ' CAPITALINFORME 40000; with cotizacion 20 and canDecimales 2, Numero1 becomes
                ' 2000.00.
                If codMoneda = dr.Item("CODMONEDA") Then

                    row.Item("Numero1") = dr.Item("CAPITAL")
                    row.Item("Numero2") = dr.Item("INTERES")
                    row.Item("Numero3") = dr.Item("IMPORTECUOTA")
                    row.Item("Numero4") = dr.Item("AMORTIZACION")
                    row.Item("Numero5") = dr.Item("SALDOAMORTI")
                    row.Item("Numero6") = dr.Item("INTERESCUOTA")
                    row.Item("Numero7") = dr.Item("SALDOINTERES")

                    If dr.Item("ELIMINADO") = "0" Then
                        row.Item("Numero8") = dr.Item("PAGOAMORTIZACION")
                        row.Item("Numero9") = dr.Item("PAGOINTERES")
                    Else
                        ' A deleted or absent payment counts as nothing paid, so both paid columns
                        ' are zero while the scheduled amounts and balances still show.
                        row.Item("Numero8") = 0
                        row.Item("Numero9") = 0
                    End If
                Else
                    row.Item("Numero1") = Math.Round(dr.Item("CAPITALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero2") = Math.Round(dr.Item("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero3") = Math.Round(dr.Item("IMPORTECUOTAINFORME") / cotizacion, canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("AMORTIZACIONINFORME") / cotizacion, canDecimales)
                    row.Item("Numero5") = Math.Round(dr.Item("SALDOAMORTIINFORME") / cotizacion, canDecimales)
                    row.Item("Numero6") = Math.Round(dr.Item("INTERESCUOTAINFORME") / cotizacion, canDecimales)
                    row.Item("Numero7") = Math.Round(dr.Item("SALDOINTERESINFORME") / cotizacion, canDecimales)

                    If dr.Item("ELIMINADO") = "0" Then
                        ' Payments use the same loan rate and report rate as the scheduled
                        ' amounts, so paid and due figures stay comparable in the chosen currency.
                        row.Item("Numero8") = Math.Round(dr.Item("PAGOAMORTIZACIONINFORME") / cotizacion, canDecimales)
                        row.Item("Numero9") = Math.Round(dr.Item("PAGOINTERESINFORME") / cotizacion, canDecimales)
                    Else
                        row.Item("Numero8") = 0
                        row.Item("Numero9") = 0
                    End If
                End If

                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' The single header row carries the title code, the company description and the
            ' caller's range and currency texts. They are for display only; the query itself is
            ' filtered by condiciones.
            row = ds.Tables("Cabecera").NewRow

            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo3") = desdeCliente
            row.Item("Campo7") = hastaCliente
            row.Item("Campo4") = desdeFecha
            row.Item("Campo5") = hastaFecha
            row.Item("Campo6") = desMoneda

            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' Any exception, whether in loading the XML, opening the connection or reading rows,
            ' is shown in a message box. The method still returns ds with whatever rows were added
            ' before the failure.
            MsgBox(ex.ToString)
        Finally
            ' Runs whether or not an exception occurred, handing sqlc to ser.Cerrar.
            ser.Cerrar(sqlc)
        End Try

        Return ds

    End Function

End Class
