' Builds the report DataSet for one early-cancellation payment of an association loan, identified
' by its payment code. A single aggregate query joins the payment header and detail with the loan,
' member and association rows. The one result row is copied into the "Detalle" table, with amounts
' rounded to the requested decimals. A "Cabecera" row carries the company description. The method
' works through class-level fields (ds, sql, cmd, dr, row, sqlc), so each call clears ds first and
' returns that same shared instance.
Imports System.Data.SqlClient

Partial Public Class Informes

#Region "Cancelacion Anticipada"
    Public Function impCancelacionAnticipadaAso(ByVal codigo As Long, ByVal canDecimales As Integer) As DataSet
        ' Clearing the shared DataSet keeps rows from an earlier report out of this one.
        ds.Clear()
        sql = ""

        ' With no GROUP BY, every MAX/MIN collapses the joined rows into one result row.
        ' CUOTASPAGADAS takes the lowest installment number in this payment minus one: if the
        ' payment starts at installment 4, three are counted as paid. The two subqueries always
        ' read installment 1 of the loan, whatever installments the payment covers.
        sql = " SELECT  CONVERT(VARCHAR(10), MAX(C.FECCOMPROBANTE), 103) AS FECCOMPROBANTE, " & vbCrLf _
            & " ISNULL(CONVERT(VARCHAR(10), MAX(C.FECHAPROCESO), 103),'') AS FECHAPROCESO, " & vbCrLf _
            & " MAX(C.CODASOCIACION) AS CODASOCIACION, " & vbCrLf _
            & " MAX(RTRIM(A.NUMASOCIACION)) AS NUMASOCIACION, " & vbCrLf _
            & " MAX(RTRIM(A.DESCRIPCION)) AS DESASOCIACION, " & vbCrLf _
            & " MAX(S.CODSOCIO) AS CODSOCIO, " & vbCrLf _
            & " MAX(RTRIM(S.NUMSOCIO)) AS NUMSOCIO, " & vbCrLf _
            & " MAX(RTRIM(S.APELLIDO)) + ', ' + MAX(RTRIM(S.NOMBRE))AS SOCIO, " & vbCrLf _
            & " MAX(RTRIM(P.NUMPRESTAMO)) AS NUMPRESTAMO, MAX(P.FECHAENTREGA) AS FECHAENTREGA, MAX(P.ORDENCOMPRANRO)  AS ORDENCOMPRANRO, " & vbCrLf _
            & " MAX(P.CAPITAL) + MAX(P.INTERES) AS IMPORTEOC, MAX(P.CAPITAL) AS IMPORTERECIBO, " & vbCrLf _
            & " MAX(P.PLAZO) AS PLAZO, MIN(D.NUMCUOTA) - 1 AS CUOTASPAGADAS, " & vbCrLf _
            & " MAX(C.TOTALIMPORTE) AS TOTALIMPORTE, " & vbCrLf _
            & " MAX(C.INTERESDEVUELTO) + MAX(C.GASTOS) AS TOTALGASTOS, " & vbCrLf _
            & " MAX(C.IMPORTENETO) AS IMPORTENETO, " & vbCrLf _
            & " MAX(C.CAPITAL) AS SALDOCAPITAL, MAX(C.INTERES) AS SALDOINTERES, (MAX(C.CAPITAL) + MAX(C.INTERES)) AS SALDOTOTAL, " & vbCrLf _
            & " MAX(C.DESCUENTO) AS DESCUENTO, MAX(ISNULL(C.MORA,0)) AS MORA, " & vbCrLf _
            & " MAX(C.GASTOS) AS GASTOS, MAX(C.INTERESDEVUELTO) AS INTERESDEVENGADO, " & vbCrLf _
            & " MAX(P.PORINTERES) AS INTERESMENSUAL, " & vbCrLf _
            & " CONVERT(VARCHAR(10),MAX(P.ULTIMOPAGO),103) AS FECHAULTIMOPAGO, " & vbCrLf _
            & " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, " & vbCrLf _
            & " (SELECT AMORTIZACION FROM ASOCIACIONPRESTAMODET WHERE NUMCUOTA = 1 AND CODPRESTAMO = MAX(D.CODPRESTAMO)) AS AMORTIZACION, " & vbCrLf _
            & " (SELECT INTERES FROM ASOCIACIONPRESTAMODET WHERE NUMCUOTA = 1 AND CODPRESTAMO = MAX(D.CODPRESTAMO)) AS INTERES " & vbCrLf _
            & " FROM ASOCIACIONCOBROCAB C " & vbCrLf _
            & " INNER JOIN ASOCIACIONCOBRODET D ON C.CODCOBRO = D.CODCOBRO " & vbCrLf _
            & " INNER JOIN ASOCIACIONPRESTAMOCAB P ON D.CODPRESTAMO = P.CODPRESTAMO " & vbCrLf _
            & " INNER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO " & vbCrLf _
            & " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " & vbCrLf _
            & " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf _
            & " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " & vbCrLf _
            & " INNER JOIN SUCURSAL SU ON C.CODSUCURSAL = SU.CODSUCURSAL " & vbCrLf _
            & " WHERE C.CODCOBRO = " & codigo & " "
        Try
            ' ReadXml must run before the tables are used, because the "Detalle" and "Cabecera"
            ' tables are read from the file at direccion after Clear.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)

            cmd.Connection = sqlc

            cmd.CommandText = sql
            dr = cmd.ExecuteReader


            ' The aggregate query yields a single row, so this loop adds one detail row per call.
            While (dr.Read())
                row = ds.Tables("Detalle").NewRow

                row("Campo7") = dr("FECCOMPROBANTE")
                row("Campo5") = dr("DESASOCIACION")
                row("Campo6") = dr("SOCIO")
                row("Campo1") = dr("ORDENCOMPRANRO")
                row("Campo2") = dr("FECHAENTREGA")
                ' Math.Round uses the default banker's rounding, so with 2 decimals 2.345 becomes
                ' 2.34.
                row("Numero1") = Math.Round(dr("IMPORTEOC"), canDecimales)
                row("Numero2") = Math.Round(dr("IMPORTERECIBO"), canDecimales)
                row("Numero3") = dr("PLAZO")
                row("Numero4") = Math.Round(dr("IMPORTECUOTA"), canDecimales)
                row("Numero5") = dr("CUOTASPAGADAS")
                row("Numero6") = Math.Round(dr("SALDOTOTAL"), canDecimales)
                row("Numero7") = Math.Round(dr("AMORTIZACION"), canDecimales)
                row("Numero8") = Math.Round(dr("INTERES"), canDecimales)
                ' Numero9 repeats the installment amount already placed in Numero4.
                row("Numero9") = Math.Round(dr("IMPORTECUOTA"), canDecimales)
                row("Campo3") = dr("FECHAPROCESO")

                row("Numero10") = Math.Round(dr("SALDOCAPITAL"), canDecimales)
                row("Numero11") = Math.Round(dr("SALDOINTERES"), canDecimales)
                row("Numero12") = Math.Round(dr("SALDOTOTAL"), canDecimales)
                row("Numero13") = Math.Round(dr("INTERESDEVENGADO"), canDecimales)
                row("Numero14") = Math.Round(dr("DESCUENTO"), canDecimales)
                row("Numero15") = Math.Round(dr("GASTOS"), canDecimales)
                row("Numero19") = Math.Round(dr("TOTALGASTOS"), canDecimales)
                row("Numero16") = Math.Round(dr("SALDOCAPITAL"), canDecimales)
                row("Numero17") = Math.Round(dr("TOTALGASTOS"), canDecimales)
                ' Numero18 adds the values after each is rounded. With 2 decimals, 100.004 and
                ' 5.004 give 105.00, not the 105.01 that rounding the raw sum 105.008 would give.
                row("Numero18") = Math.Round(dr("SALDOCAPITAL"), canDecimales) + Math.Round(dr("TOTALGASTOS"), canDecimales)

                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow

            row("Campo1") = empDescripcion

            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' Errors are only shown in a message box. Execution then reaches Return, so callers
            ' get whatever ds holds at that point.
            MsgBox(ex.ToString)
        Finally
            ' Cerrar runs on both success and failure, so sqlc is released even when the query or
            ' a field conversion throws.
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
#End Region

End Class
