' Builds the data set for a loan cancellation invoice, using a report template loaded from an XML
' file. The Cabecera table is filled from the sale headers linked to the cancellation code. The
' Detalle table is filled from their detail lines, followed by a totals row, an optional discount
' row and padding rows. One connection is opened at the start and closed in the final Finally. The
' header step runs first because it sets the currency name used in the amount-in-words text, and
' errors are shown in a message box rather than raised.
Imports BD.ABD
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization.DateTimeFormatInfo
Imports Funcion.Funcion
Imports System.Text
Imports System.Xml.XPath
Imports VB = Microsoft.VisualBasic


Partial Public Class Informes

    ''' <summary>
    ''' Direccion is the path of the XML template, which must define the Cabecera and Detalle tables
    ''' with their Campo and Numero columns. codCancelacion is concatenated into both queries as a
    ''' number. candecimales sets the rounding digits for every discount and VAT figure and is also
    ''' copied into each header row.
    ''' </summary>
    Public Function impFacturaCancelacion(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codCancelacion As Long, ByVal candecimales As Integer) As DataSet
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim fecha As Date
        Dim i, cont As Integer
        Dim TIPOVENTA As Long
        Dim descrip As String
        Dim cotizacion, PORCENTAJEDESCUENTO As Decimal
        Dim TOTALEXENTA, totalgravada, vtotaliva As Decimal
        Dim Desconcepto, Desmoneda, textoDesc As String
        Dim objBD As New BD.ABD
        ' sqlc, sql, cmd and dr1 are not local variables. The connection opened here stays open
        ' until objBD.Cerrar runs in the last Finally.
        sqlc = objBD.Abrir()
        sql = ""
        'ENCABEZADO DE LA FACTURA
        sql = "SELECT V.CODVENTA AS CODVENTA, V.NUMVENTA AS NUMERO, " & vbCrLf _
             + "V.COTIZACION1 AS COTIZACION, V.CODMONEDA,V.PORCENTAJEDESCUENTO, " & vbCrLf _
             + "CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, V.MODALIDADPAGO AS MODALIDADPAGO, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf _
             + "RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf _
             + "RTRIM(CL.RUC) AS RUC, RTRIM(CL.DIRECCION) AS DIRECCION, " & vbCrLf _
             + "RTRIM(CL.TELEFONO) AS TELEFONO, " & vbCrLf _
             + "RTRIM(CI.DESCIUDAD) AS DESCIUDAD, " & vbCrLf _
             + "ISNULL(V.TOTALDESCUENTO,0) AS TOTALDESCUENTO " & vbCrLf _
             + "FROM PRESTAMOVENTAS V INNER JOIN PRESTAMOCLIENTE CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbCrLf _
             + "INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf _
             + "INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
             + "LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & vbCrLf _
             + "LEFT OUTER JOIN CIUDAD CI ON Z.CODCIUDAD = CI.CODCIUDAD " & vbCrLf _
             + "WHERE V.CODCANCELACION = " & codCancelacion

        Try
            ' The template must be loaded before any NewRow call. If it lacks Cabecera or Detalle,
            ' NewRow throws and the message box below catches it.
            ds.ReadXml(Direccion)
            cmd = New SqlCommand(sql, sqlc)
            dr1 = cmd.ExecuteReader
            ' Each sale sharing the cancellation code adds its own set of header rows, so two
            ' sales give six rows.
            While dr1.Read()
                Dim cy As Int16
                cy = 1
                ' Adds three identical header rows per sale that differ only in Campo10, which
                ' holds "GRUPO 1", "GRUPO 2" and "GRUPO 3".
                Do While cy <= 3
                    ' These variables are overwritten on every pass, so after the loop they hold
                    ' the last sale's values. Desmoneda is later reused in the amount-in-words
                    ' text.
                    fecha = dr1("FECHAVENTA")
                    cotizacion = dr1("COTIZACION")
                    PORCENTAJEDESCUENTO = dr1("PORCENTAJEDESCUENTO")
                    Desmoneda = dr1("DESMONEDA")

                    dr = ds.Tables("Cabecera").NewRow
                    dr("Campo4") = dr1("NUMCLIENTE")
                    ' Works as two check boxes: MODALIDADPAGO 0 puts the X in Campo2, and any
                    ' other value puts it in Campo3.
                    If dr1("MODALIDADPAGO") = 0 Then
                        dr("Campo2") = "X"
                        dr("Campo3") = ""
                    Else
                        dr("Campo2") = ""
                        dr("Campo3") = "X"
                    End If
                    dr("Campo5") = dr1("NUMERO")
                    ' Day 5 of month 3 gives "5 DE ", then textomes(3) in capitals, then " DE "
                    ' and the year.
                    dr("Campo1") = "" & fecha.Day & " DE " & textomes(fecha.Month).ToUpper & " DE " & fecha.Year
                    dr("Campo6") = dr1("CLIENTE")
                    dr("Campo7") = dr1("RUC")
                    dr("Campo8") = dr1("DIRECCION")
                    dr("Campo9") = dr1("TELEFONO")
                    dr("Campo10") = "GRUPO " & cy
                    dr("Numero2") = candecimales

                    ds.Tables("Cabecera").Rows.Add(dr)
                    cy = cy + 1
                Loop
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dr1.Close()
        End Try

        sql = ""
        ' The SQL column DESCUENTODETALLE is unrounded, and the loop recomputes the discount with
        ' rounding instead. The ORDER BY sets the printed order of the lines.
        sql = "SELECT VD.CODVENTA, VD.CANTIDADVENTA, " & vbCrLf _
             + "VD.PRECIOVENTABRUTO, VD.PRECIOVENTANETO, VD.IVA, VD.[DESC], VD.PORCENCOMI, " & vbCrLf _
             + "V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, V.TIPOVENTA, " & vbCrLf _
             + "V.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf _
             + "V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, " & vbCrLf _
             + "VD.CODCONCEPTO, RTRIM(CC.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(CC.DESCONCEPTO) AS DESCONCEPTO, " & vbCrLf _
             + "(VD.PRECIOVENTABRUTO * VD.[DESC]/100) AS DESCUENTODETALLE " & vbCrLf _
             + "FROM PRESTAMOVENTAS V INNER JOIN PRESTAMOVENTASDETALLE VD ON V.CODVENTA = VD.CODVENTA " & vbCrLf _
             + "INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf _
             + "INNER JOIN PRESTAMOCAJACONCEPTO CC ON CC.CODCONCEPTO = VD.CODCONCEPTO " & vbCrLf _
             + "WHERE V.CODCANCELACION = " & codCancelacion _
             & vbCrLf _
             & "ORDER BY CC.DESCONCEPTO, CC.NUMCONCEPTO "

        'DETALLE

        Dim dt_detalle As DataTable
        Dim da_detalle As SqlDataAdapter
        Dim preciobruto, subtotalpreciobruto, subtotalpreciobruto5, subtotalpreciobruto10, DESCUENTODETALLE As Decimal
        Dim descuento, descuento5, descuento10, descuentoaplicado As Decimal
        Dim subiva5, subiva10, iva5, iva10, sumapreciobruto As Decimal
        Try
            dt_detalle = New DataTable("DETALLE")
            Try
                da_detalle = New SqlDataAdapter(sql, sqlc)
                ' If Fill fails, dt_detalle stays empty, the loop is skipped and the totals row
                ' carries zeros.
                da_detalle.Fill(dt_detalle)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            Try
                ' The subtotalpreciobruto variables are not reset here, but as fresh Decimal
                ' locals they start at zero.
                descuento = 0
                descuento5 = 0
                descuento10 = 0
                preciobruto = 0
                subiva5 = 0
                subiva10 = 0
                sumapreciobruto = 0
                iva5 = 0
                iva10 = 0
                descuentoaplicado = 0
                DESCUENTODETALLE = 0

                For _
                i = 0 To dt_detalle.Rows.Count - 1

                    ' preciobruto sums quantity times gross price over every line, whatever its
                    ' VAT rate.
                    preciobruto = preciobruto + dt_detalle.Rows(i)("precioventabruto") * dt_detalle.Rows(i)("cantidadventa")
                    ' Sale totals are taken from the first row where TOTALEXENTA and TOTALGRAVADA
                    ' are not both zero. Rows of one sale repeat the same values. With several
                    ' sales, only the first such sale counts. Only vtotaliva and TIPOVENTA are
                    ' used afterwards.
                    If TOTALEXENTA = 0 And totalgravada = 0 Then
                        TOTALEXENTA = CDec(dt_detalle.Rows(i)("TOTALEXENTA"))
                        totalgravada = CDec(dt_detalle.Rows(i)("TOTALGRAVADA"))
                        vtotaliva = CDec(dt_detalle.Rows(i)("TOTALIVA"))
                        TIPOVENTA = CLng(dt_detalle.Rows(i)("TIPOVENTA"))
                    End If
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = dt_detalle.Rows(i)("NUMCONCEPTO")
                    dr("Campo2") = dt_detalle.Rows(i)("DESCONCEPTO")
                    dr("Numero1") = dt_detalle.Rows(i)("CANTIDADVENTA")
                    dr("Numero13") = dt_detalle.Rows(i)("DESC")

                    ' Lines fall into three VAT buckets: 0 goes to Numero3, 5 to Numero4 and 10 to
                    ' Numero6. Any other IVA value only sets Numero3 to 0 and adds to no subtotal
                    ' or discount, though it still counts in preciobruto.
                    If dt_detalle.Rows(i)("IVA") = 0 Then
                        ' The unit discount is rounded first, then multiplied by quantity and
                        ' rounded again. For price 1255, DESC 10, quantity 3 and 0 decimals, 125.5
                        ' rounds to 126, giving 378 instead of 376.5.
                        descuento = descuento + Math.Round(Math.Round(dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("DESC") / 100, candecimales) _
                        * dt_detalle.Rows(i)("CANTIDADVENTA"), candecimales)

                        DESCUENTODETALLE = Math.Round(Math.Round(dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("DESC") / 100, candecimales) _
                        * dt_detalle.Rows(i)("CANTIDADVENTA"), candecimales)

                        dr("Numero3") = dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("CANTIDADVENTA")
                        dr("Numero4") = 0
                        dr("Numero6") = 0
                        dr("Numero2") = dt_detalle.Rows(i)("PRECIOVENTABRUTO")

                        subtotalpreciobruto = subtotalpreciobruto + dt_detalle.Rows(i)("PRECIOVENTABRUTO") _
                        * dt_detalle.Rows(i)("CANTIDADVENTA")

                    Else

                        dr("Numero3") = 0
                        Select Case dt_detalle.Rows(i)("IVA")
                            Case 5
                                descuento5 = descuento5 + Math.Round(Math.Round(dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("DESC") / 100, candecimales) _
                                        * dt_detalle.Rows(i)("CANTIDADVENTA"), candecimales)
                                DESCUENTODETALLE = Math.Round(Math.Round(dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("DESC") / 100, candecimales) _
                                        * dt_detalle.Rows(i)("CANTIDADVENTA"), candecimales)

                                ' subiva5 holds gross minus discount for 5% lines, while
                                ' subtotalpreciobruto5 stays gross. The VAT figure below is taken
                                ' from subiva5.
                                subiva5 = subiva5 + dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("CANTIDADVENTA") - DESCUENTODETALLE
                                dr("Numero4") = dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("CANTIDADVENTA")

                                subtotalpreciobruto5 = subtotalpreciobruto5 + dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("CANTIDADVENTA")
                                dr("Numero2") = dt_detalle.Rows(i)("PRECIOVENTABRUTO")
                                ' Cleared after use so no 5% line discount is left in the variable
                                ' for the next row.
                                DESCUENTODETALLE = 0
                                dr("Numero6") = 0
                                dr("Campo7") = "5%"
                            Case 10
                                descuento10 = descuento10 + Math.Round(Math.Round(dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("DESC") / 100, candecimales) _
                                * dt_detalle.Rows(i)("CANTIDADVENTA"), candecimales)
                                DESCUENTODETALLE = Math.Round(Math.Round(dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("DESC") / 100, candecimales) _
                                * dt_detalle.Rows(i)("CANTIDADVENTA"), candecimales)

                                ' Same net accumulation as the 5% case, feeding the 10% VAT
                                ' figure.
                                subiva10 = subiva10 + dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("CANTIDADVENTA") - DESCUENTODETALLE
                                dr("Numero4") = 0
                                dr("Numero6") = dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("CANTIDADVENTA")
                                subtotalpreciobruto10 = subtotalpreciobruto10 + dt_detalle.Rows(i)("PRECIOVENTABRUTO") * dt_detalle.Rows(i)("CANTIDADVENTA")
                                dr("Numero2") = dt_detalle.Rows(i)("PRECIOVENTABRUTO")
                                DESCUENTODETALLE = 0
                                dr("Campo7") = "10%"

                        End Select
                    End If


                    If dt_detalle.Rows(i)("DESC") = 100 Then
                        descrip = "Bonif"
                    Else
                        If dt_detalle.Rows(i)("DESC") = 0 Then
                        Else
                            Desconcepto = Str(Math.Round(dt_detalle.Rows(i)("DESC"), 1))
                            descrip = Desconcepto & "%"
                        End If
                    End If

                    dr("Campo2") = dr("Campo2")
                    descrip = ""
                    Desconcepto = ""
                    textoDesc = dr("CAMPO2")

                    ds.Tables("Detalle").Rows.Add(dr)
                Next

                ' The total discount across the exempt, 5% and 10% buckets.
                descuentoaplicado = descuento10 + descuento5 + descuento

                ' For TIPOVENTA 0, the sale's TOTALIVA is added on top of the gross sum. With
                ' gross 300000, TOTALIVA 30000 and discount 5000, the total is 325000; any other
                ' sale type gives 295000.
                If TIPOVENTA = 0 Then
                    preciobruto = preciobruto + vtotaliva - descuentoaplicado
                Else
                    preciobruto = preciobruto - descuentoaplicado
                End If

                ' total de montos y subtotales
                dr = ds.Tables("Detalle").NewRow
                ' This totals row carries the gross subtotals and discounts per bucket. The
                ' discount and padding rows below copy most of these fields from it.
                dr("Numero5") = subtotalpreciobruto
                dr("Numero14") = subtotalpreciobruto5
                dr("Numero9") = subtotalpreciobruto10
                dr("Numero11") = descuento
                dr("Numero12") = descuento5
                dr("Numero18") = descuento10
                dr("Numero10") = descuentoaplicado
                ' The label is set only when there is a discount, so it stays empty when the
                ' discount is zero.
                If descuentoaplicado > 0 Then
                    dr("Campo10") = "Total Descuento:"
                End If

                dr("Numero15") = preciobruto
                ' Extracts the VAT contained in a 5% VAT-inclusive amount, which is amount / 1.05
                ' * 5 / 100, the same as amount / 21. For example, 105000 gives 5000. iva5 stays
                ' 0, so the subtraction changes nothing.
                dr("Numero16") = Math.Round(System.Convert.ToDouble(subiva5 - iva5) / 1.05 * 5 / 100, candecimales)
                ' Same extraction for 10%, so 110000 / 1.1 * 10 / 100 gives 10000.
                dr("Numero17") = Math.Round(CDbl(subiva10 - iva10) / 1.1 * 10 / 100, candecimales)
                ' The amount in words uses the total rounded to candecimales, preceded by the
                ' currency name from the last header row read.
                dr("Campo3") = "SON " & Desmoneda & " " & NumeroaLetras(Math.Round(preciobruto, candecimales)).Trim & " #-"

                ds.Tables("Detalle").Rows.Add(dr)

                ' After this, row i - 1 is the totals row just added.
                i = ds.Tables("Detalle").Rows.Count

                ' The discount row shows the total discount as a negative amount in Numero2 and
                ' Numero4. It copies Campo3 and the totals fields but not Numero10 or Campo10.
                If descuentoaplicado > 0 Then

                    dr = ds.Tables("Detalle").NewRow

                    dr("Campo2") = "(-)DESCUENTO DE INTERES POR CANCELACION ANTICIPADA"
                    dr("Campo3") = ds.Tables("Detalle").Rows(i - 1)("Campo3")
                    dr("Numero2") = -descuentoaplicado
                    dr("Numero4") = -descuentoaplicado
                    dr("Numero5") = ds.Tables("Detalle").Rows(i - 1)("Numero5")
                    dr("Numero9") = ds.Tables("Detalle").Rows(i - 1)("Numero9")
                    dr("Numero11") = ds.Tables("Detalle").Rows(i - 1)("Numero11")
                    dr("Numero12") = ds.Tables("Detalle").Rows(i - 1)("Numero12")
                    dr("Numero14") = ds.Tables("Detalle").Rows(i - 1)("Numero14")
                    dr("Numero15") = ds.Tables("Detalle").Rows(i - 1)("Numero15")
                    dr("Numero16") = ds.Tables("Detalle").Rows(i - 1)("Numero16")
                    dr("Numero17") = ds.Tables("Detalle").Rows(i - 1)("Numero17")
                    dr("Numero18") = ds.Tables("Detalle").Rows(i - 1)("Numero18")

                    ds.Tables("Detalle").Rows.Add(dr)

                End If


                ' Pads Detalle to ten rows. Every padding row copies row i - 1, which is the
                ' discount row when one was added and the totals row otherwise. For example, three
                ' lines, a totals row and a discount row make five rows, so cont runs from 6 to 10
                ' and adds five rows. With ten or more rows, nothing is added.
                i = ds.Tables("Detalle").Rows.Count
                For cont = i + 1 To 10
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo3") = ds.Tables("Detalle").Rows(i - 1)("Campo3")
                    dr("Numero5") = ds.Tables("Detalle").Rows(i - 1)("Numero5")
                    dr("Numero9") = ds.Tables("Detalle").Rows(i - 1)("Numero9")
                    dr("Numero11") = ds.Tables("Detalle").Rows(i - 1)("Numero11")
                    dr("Numero12") = ds.Tables("Detalle").Rows(i - 1)("Numero12")
                    dr("Numero14") = ds.Tables("Detalle").Rows(i - 1)("Numero14")
                    dr("Numero15") = ds.Tables("Detalle").Rows(i - 1)("Numero15")
                    dr("Numero16") = ds.Tables("Detalle").Rows(i - 1)("Numero16")
                    dr("Numero17") = ds.Tables("Detalle").Rows(i - 1)("Numero17")
                    dr("Numero18") = ds.Tables("Detalle").Rows(i - 1)("Numero18")


                    ds.Tables("Detalle").Rows.Add(dr)

                Next

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ' Runs whether or not the detail step failed. The header reader is closed a second
                ' time, then the connection is released through objBD.Cerrar.
                dt_detalle.Dispose()
                dr1.Close()
                objBD.Cerrar(sqlc)
            End Try

            ' The data set is returned even after an error has been shown, holding whatever rows
            ' were added before it.
            Return ds

        Finally
        End Try

    End Function

End Class
