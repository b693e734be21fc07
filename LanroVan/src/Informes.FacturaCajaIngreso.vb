' Builds the dataset for printing an invoice tied to one cash-receipt entry. It loads the report
' tables from an XML file, then queries the sales linked to the receipt and adds three "Cabecera"
' rows per sale. Next it reads the sale line items and writes one "Detalle" row per item,
' splitting amounts into exempt, 5% and 10% columns. After the items come an installment-text row
' and a totals row, and the table is padded to seven rows. The class-level sqlc, sql, cmd and dr1
' variables carry the connection, query text and reader across both phases, and the connection is
' closed only at the end.
Imports BD
Imports System.Data.SqlClient
Imports Funcion.Funcion

Partial Public Class Informes


    ''' <summary>
    ''' Direccion is the path of the XML file read into the result. codCajaIngreso is concatenated
    ''' into every query, and candecimales sets the rounding of discounts and taxes and is also
    ''' stored in the header rows.
    ''' </summary>
    Function impFacturaCajaIngreso(ByVal Direccion As String, _
                            ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                            ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                            ByVal codCajaIngreso As Long, ByVal candecimales As Integer) As DataSet

        Dim detalle As String = ""
        Dim cuota As String = ""
        Dim guion As String
        Dim porcentaje As String
        Dim cotizac As Decimal
        Dim Moneda As String
        Dim r As DataRow
        Dim ds As New DataSet

        Dim fechavent As Date
        Dim Cont As Short
        Dim strcliente As String
        Dim formapago As String
        Dim codventa As Long
        Dim canDec As Integer

        Dim totexentas, totgravada As Decimal
        Dim tipoventa As Long

        Dim diferencia As Decimal
        Dim porcdescuento As Decimal

        ' The connection opened here into the shared sqlc stays open through both queries and is
        ' released only in the detail section's Finally through abd.Cerrar.
        Dim abd As New ABD
        sqlc = abd.Abrir
        sql = ""

        ' The _CUOTAS column takes V.DIRENVIO and later becomes the left side of the "n/ max"
        ' installment text. The left joins keep a sale even when its branch has no zone or city.
        sql = " SELECT V.CODVENTA AS CODVENTA, V.NUMVENTA AS NUMERO, " & vbCrLf & _
            " V.COTIZACION1 AS COTIZACION, V.CODMONEDA,V.PORCENTAJEDESCUENTO, " & vbCrLf & _
            " CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, V.MODALIDADPAGO AS MODALIDADPAGO, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
            " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf & _
            " RTRIM(CL.RUC) AS RUC, RTRIM(CL.DIRECCION) AS DIRECCION, " & vbCrLf & _
            " RTRIM(CL.TELEFONO) AS TELEFONO, " & vbCrLf & _
            " RTRIM(CI.DESCIUDAD) AS DESCIUDAD, " & vbCrLf & _
            " /*mGarcia, 23/11/2016 16:44*/ RTRIM(V.DIRENVIO) AS _CUOTAS, " & vbCrLf & _
            " ISNULL(V.TOTALDESCUENTO,0) AS TOTALDESCUENTO " & vbCrLf & _
            " FROM PRESTAMOVENTAS V " & vbCrLf & _
            " INNER JOIN PRESTAMOCLIENTE CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
            " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf & _
            " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
            " LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & vbCrLf & _
            " LEFT OUTER JOIN CIUDAD CI ON Z.CODCIUDAD = CI.CODCIUDAD " & vbCrLf & _
            " WHERE V.CODINGRESO = " & codCajaIngreso

        Try
            ' ds must end up with "Cabecera" and "Detalle" tables holding the Campo/Numero columns
            ' written below. If ReadXml fails, the exception is shown and the header phase is
            ' skipped.
            ds.ReadXml(Direccion)

            cmd = New SqlCommand(sql, sqlc)
            dr1 = cmd.ExecuteReader
            While dr1.Read
                ' Each sale yields three header rows that differ only in Campo10, which is "GRUPO
                ' 1", "GRUPO 2" and "GRUPO 3".
                Cont = 1
                Do While Cont <= 3
                    fechavent = dr1.Item("FECHAVENTA")
                    cotizac = dr1.Item("COTIZACION")

                    porcdescuento = dr1.Item("PORCENTAJEDESCUENTO")

                    Moneda = dr1.Item("DESMONEDA")
                    cuota = dr1.Item("_CUOTAS")
                    ' This gives the highest installment number of the first loan listed for this
                    ' receipt, or 0 when there is none. If _CUOTAS is "3", cuota becomes "3/ 12".
                    ' Only the value from the last sale read survives for the detail section.
                    detalle = funcion.ExecuteScalar("SELECT ISNULL(MAX(NUMCUOTA), 0) FROM PRESTAMODETALLE WHERE CODPRESTAMO IN (SELECT TOP 1 CODPRESTAMO FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO = " & codCajaIngreso & " )")
                    cuota = cuota & "/ " & detalle
                    r = ds.Tables("Cabecera").NewRow
                    r.Item("Campo4") = (dr1.Item("NUMCLIENTE"))

                    ' A MODALIDADPAGO of 0 marks Campo2 with "X". Any other value marks Campo3, so
                    ' exactly one of the two is ever marked.
                    If dr1.Item("MODALIDADPAGO") = 0 Then
                        r.Item("Campo2") = "X"
                        r.Item("Campo3") = ""
                    Else
                        r.Item("Campo2") = ""
                        r.Item("Campo3") = "X"
                    End If
                    r.Item("Campo5") = (dr1.Item("NUMERO"))
                    ' Campo1 spells out the date as the day, " DE ", the upper-cased text that
                    ' textomes returns for the month, " DE ", and the year.
                    r.Item("Campo1") = "" & fechavent.Day & " DE " & Me.textomes(fechavent.Month).ToUpper & " DE " & fechavent.Year
                    r.Item("Campo6") = (dr1.Item("CLIENTE"))
                    r.Item("Campo7") = (dr1.Item("RUC"))
                    r.Item("Campo8") = (dr1.Item("DIRECCION"))
                    r.Item("Campo9") = (dr1.Item("TELEFONO"))
                    r.Item("Campo10") = "GRUPO " & Cont
                    r.Item("Numero2") = candecimales
                    ds.Tables("Cabecera").Rows.Add(r)

                    Cont = Cont + 1
                Loop
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' The reader is closed here whether or not the loop finished.
            dr1.Close()
        End Try
        '-------------------------------------------------detalle------------------------------------

        sql = ""
        ' Rows come back ordered by concept description and then concept number, which sets the
        ' print order of the item rows.
        sql = "SELECT VD.CODVENTA, VD.CANTIDADVENTA, " & vbCrLf _
            & "VD.PRECIOVENTABRUTO, VD.PRECIOVENTANETO, VD.IVA, VD.[DESC], VD.PORCENCOMI, " & vbCrLf _
            & "V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, V.TIPOVENTA, " & vbCrLf _
            & "V.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf _
            & "V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, " & vbCrLf _
            & "VD.CODCONCEPTO, RTRIM(CC.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(CC.DESCONCEPTO) AS DESCONCEPTO, " & vbCrLf _
            & "(VD.PRECIOVENTABRUTO * VD.[DESC]/100) AS DESCUENTODETALLE " & vbCrLf _
            & "FROM PRESTAMOVENTAS V " & vbCrLf _
            & "INNER JOIN PRESTAMOVENTASDETALLE VD ON V.CODVENTA = VD.CODVENTA " & vbCrLf _
            & "INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf _
            & "INNER JOIN PRESTAMOCAJACONCEPTO CC ON CC.CODCONCEPTO = VD.CODCONCEPTO " & vbCrLf _
            & "WHERE V.CODINGRESO = " & codCajaIngreso & " " & vbCrLf _
            & "ORDER BY CC.DESCONCEPTO, CC.NUMCONCEPTO "
        Try
            Dim dt As New DataTable("DETALLE")
            Dim da As SqlDataAdapter

            ' If Fill fails, the error is shown and dt stays empty. The Detalle table then gets
            ' only the installment row, a zero totals row and the padding rows.
            Try
                da = New SqlDataAdapter(sql, sqlc)
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            Try

                Dim Imp0, imp5, imp10 As Decimal
                Dim total, cantidades, irs As Decimal
                Dim i As Integer
                Dim ImpTotal As Decimal
                Dim NroFilas As Short
                Dim NrofilasAgregadas As Short
                Dim porcenDescuento As Decimal
                Dim Description As String
                total = 0
                cantidades = 0
                imp0 = 0
                imp5 = 0
                imp10 = 0
                irs = 0
                Dim desc5 As Decimal = 0
                Dim desc10 As Decimal = 0
                Dim subtotImp10 As Decimal = 0
                Dim subtotImp5 As Decimal = 0
                Dim suma5 As Decimal
                Dim suma10 As Decimal

                Dim DescuentoDetalle As Decimal = 0

                For i = 0 To dt.Rows.Count - 1
                    ' cantidades sums the gross price times quantity for every item, whatever its
                    ' tax rate.
                    cantidades = cantidades + (dt.Rows(i).Item("precioventabruto") * dt.Rows(i).Item("cantidadventa"))
                    ' Sale-level totals are copied from the first row. The check then blocks
                    ' further copies unless both totals were zero.
                    If totexentas = 0 And totgravada = 0 Then
                        totexentas = dt.Rows(i).Item("TOTALEXENTA")
                        totgravada = dt.Rows(i).Item("TOTALGRAVADA")
                        diferencia = dt.Rows(i).Item("TOTALIVA")
                        tipoventa = dt.Rows(i).Item("TIPOVENTA")
                    End If

                    r = ds.Tables("Detalle").NewRow
                    r.Item("Campo1") = dt.Rows(i).Item("NUMCONCEPTO")
                    r.Item("Campo2") = dt.Rows(i).Item("DESCONCEPTO")
                    r.Item("Numero1") = dt.Rows(i).Item("CANTIDADVENTA")
                    r.Item("Numero13") = dt.Rows(i).Item("DESC")
                    ' For exempt items (IVA 0), the per-unit discount is rounded first and then
                    ' multiplied. For example, a price of 10000 with DESC 15 and quantity 2 gives
                    ' 1500 × 2 = 3000 added to Imp0, and Numero3 = 20000.
                    If dt.Rows(i).Item("IVA") = 0 Then
                        Imp0 = Imp0 + Math.Round(((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA")
                        DescuentoDetalle = Math.Round(((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA")
                        r.Item("Numero3") = (dt.Rows(i).Item("PRECIOVENTABRUTO")) * dt.Rows(i).Item("CANTIDADVENTA")
                        r.Item("Numero4") = 0
                        r.Item("Numero6") = 0
                        r.Item("Numero2") = (dt.Rows(i).Item("PRECIOVENTABRUTO"))
                        ImpTotal = ImpTotal + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                    Else
                        r.Item("Numero3") = (0)
                        ' Only IVA values of 5 and 10 fill the taxed columns. Any other non-zero
                        ' rate leaves Numero2, Numero4 and Numero6 unset and adds only to
                        ' cantidades.
                        Select Case dt.Rows(i).Item("IVA")
                            Case 5
                                imp5 = imp5 + Math.Round(((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA")
                                DescuentoDetalle = Math.Round(((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA")
                                ' subtotImp5 and subtotImp10 hold gross amounts minus the rounded
                                ' discount. The taxes in Numero16 and Numero17 are extracted from
                                ' these subtotals.
                                subtotImp5 = subtotImp5 + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")) - DescuentoDetalle
                                r.Item("Numero4") = (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                                suma5 = suma5 + ((dt.Rows(i).Item("PRECIOVENTABRUTO")) * dt.Rows(i).Item("CANTIDADVENTA"))

                                r.Item("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                                DescuentoDetalle = 0
                                r.Item("Numero6") = 0
                                r.Item("Campo7") = "5%"
                            Case 10
                                imp10 = imp10 + Math.Round(((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA")
                                DescuentoDetalle = Math.Round(((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA")
                                subtotImp10 = subtotImp10 + ((dt.Rows(i).Item("PRECIOVENTABRUTO")) * dt.Rows(i).Item("CANTIDADVENTA")) - DescuentoDetalle
                                r.Item("Numero4") = 0
                                r.Item("Numero6") = (dt.Rows(i).Item("PRECIOVENTABRUTO")) * dt.Rows(i).Item("CANTIDADVENTA")
                                suma10 = suma10 + ((dt.Rows(i).Item("PRECIOVENTABRUTO")) * dt.Rows(i).Item("CANTIDADVENTA"))

                                r.Item("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                                DescuentoDetalle = 0
                                r.Item("Campo7") = "10%"
                        End Select
                    End If
                    If dt.Rows(i).Item("DESC") = 100 Then
                        porcentaje = "Bonif"
                    ElseIf dt.Rows(i).Item("DESC") <> 0 Then
                        guion = Str(Math.Round(dt.Rows(i).Item("DESC"), 1))
                        porcentaje = guion & "%"
                    End If
                    r.Item("Campo2") = r.Item("Campo2")
                    porcentaje = ""
                    guion = ""
                    Description = r.Item("CAMPO2")

                    ds.Tables("Detalle").Rows.Add(r)
                Next
                ' This row carries only the installment text, such as "3/ 12", under the item
                ' rows.
                r = ds.Tables("Detalle").NewRow
                r.Item("Campo2") = cuota
                ds.Tables("Detalle").Rows.Add(r)

                'sumatoria 5%, sumatoria 10%, sumatoria total, 10%, 5%,
                total = imp10 + imp5 + Imp0
                ' Example: gross 20000 and discounts 3000 give 17000 when tipoventa is non-zero.
                ' When tipoventa is 0 and TOTALIVA is 1000, the result is 18000 instead.
                If tipoventa <> 0 Then
                    cantidades = cantidades - (total)
                Else
                    cantidades = cantidades + diferencia - (total)
                End If
                r = ds.Tables("Detalle").NewRow
                r.Item("Numero5") = ImpTotal
                r.Item("Numero14") = suma5
                r.Item("Numero9") = suma10
                r.Item("Numero11") = Imp0
                r.Item("Numero12") = imp5
                r.Item("Numero18") = imp10
                r.Item("Numero10") = total
                ' The "Total Descuento:" label appears only when some item had a discount.
                ' Numero10 is set in both cases.
                If total > 0 Then
                    ''descuento total
                    r.Item("Campo10") = "Total Descuento:"
                End If

                r.Item("Numero15") = cantidades
                ' The tax is taken out of a price that already includes it. For example,
                ' subtotImp10 = 11000 gives 11000 / 1.1 = 10000, and 10% of that is 1000. The 5%
                ' column uses 1.05 and 5 in the same way.
                r.Item("Numero16") = Math.Round(((subtotImp5 - desc5) / 1.05) * 5 / 100, candecimales)
                r.Item("Numero17") = Math.Round(((subtotImp10 - desc10) / 1.1) * 10 / 100, candecimales)
                ' The amount in words is built from cantidades rounded to candecimales. It is
                ' wrapped as "SON ", then the currency name from the last header row read, then
                ' the words, then " #-".
                r.Item("Campo3") = ("SON " + Moneda + " " + (NumeroaLetras(Math.Round(cantidades, candecimales))).Trim + " " + "#-")
                ds.Tables("Detalle").Rows.Add(r)

                ' The table is padded to seven rows by copying the totals row. For example, two
                ' items plus the installment row and the totals row make 4 rows, so rows 5 to 7
                ' are added. When 7 or more rows already exist, the loop does not run. Campo10 and
                ' Numero10 are not copied.
                NrofilasAgregadas = ds.Tables("Detalle").Rows.Count
                For i = NrofilasAgregadas + 1 To 7
                    r = ds.Tables("Detalle").NewRow
                    r.Item("Campo3") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Campo3")
                    r.Item("Numero5") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Numero5")
                    r.Item("Numero9") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Numero9")
                    r.Item("Numero11") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Numero11")
                    r.Item("Numero12") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Numero12")
                    r.Item("Numero14") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Numero14")
                    r.Item("Numero15") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Numero15")
                    r.Item("Numero16") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Numero16")
                    r.Item("Numero17") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Numero17")
                    r.Item("Numero18") = ds.Tables("Detalle").Rows(NrofilasAgregadas - 1).Item("Numero18")
                    ds.Tables("Detalle").Rows.Add(r)
                Next
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ' dt is released here, the shared reader is closed again and the connection opened
                ' at the start is handed back to abd.Cerrar.
                dt.Dispose()
                dr1.Close()
                abd.Cerrar(sqlc)
            End Try
        Finally


        End Try
        ' The dataset is returned even after errors were shown in message boxes, holding whatever
        ' rows had been added before the failure.
        Return ds
    End Function

End Class
