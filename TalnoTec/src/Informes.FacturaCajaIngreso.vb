' Builds the data set for a printed invoice for one cash receipt. It loads a report layout from an
' XML file and fills it from the sales tied to that receipt. A first query adds one Cabecera row
' per sale. A second query walks the invoice-printable detail lines, writes one Detalle row each
' and sums them by tax rate. A totals row and filler rows copying it follow. The header pass must
' run first: it sets the currency name used in the amount in words, and it closes its reader
' before the detail query reuses the same connection.
Imports System.Data
Imports System.Data.DataTable
Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Direccion is the XML file read into the returned DataSet, which must hold Cabecera and
    ''' Detalle tables with the Campo and Numero columns written here. codCajaIngreso selects every
    ''' sale whose CODINGRESO matches. candecimales sets the rounding of discounts and taxes.
    ''' </summary>
    Public Function impFacturaCajaIngreso(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codCajaIngreso As Long, ByVal candecimales As Integer) As DataSet

        Dim grupo As Short
        Dim numeroFactura As String = ""
        Dim Cliente, Monedan, factura As String 'para la Ventas'
        Dim fecha As Date
        Dim cotizacion As Decimal
        Dim row As DataRow
        Dim dSet As New DataSet
        Dim moneda, Desc As String
        Dim porcentajedescuento As Decimal
        Dim Porcent As String
        Dim ObjConec As New BD.ABD
        Dim TipoVenta As Long
        Dim EXENTA As Decimal
        Dim GRAVADA As Decimal
        Dim GRAVADA10 As Decimal
        Dim Iva As Decimal
        Dim TotalExenta, TotalGravada, TotalIVA As Decimal
        ' This connection stays open across both queries and is closed on a failure or in the last
        ' Finally of the detail pass.
        Sqlc = ObjConec.Abrir
        sql = ""
        ' RUC falls back to the cédula number only when RUC is NULL. The city comes through outer
        ' joins from the branch's zone, so a branch without a zone still yields a row, with
        ' DESCIUDAD NULL.
        sql = " SELECT " & vbNewLine & _
              " V.CODVENTA AS CODVENTA, V.NUMVENTA AS NUMERO, " & vbNewLine & _
              " V.COTIZACION1 AS COTIZACION, V.CODMONEDA,V.PORCENTAJEDESCUENTO, " & vbNewLine & _
              " CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, V.MODALIDADPAGO AS MODALIDADPAGO, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbNewLine & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbNewLine & _
              " RTRIM(ISNULL(CL.RUC,CL.NUMCEDULA)) AS RUC, RTRIM(CL.DIRECCION) AS DIRECCION, " & vbNewLine & _
              " RTRIM(CL.TELEFONO) AS TELEFONO, " & vbNewLine & _
              " RTRIM(CI.DESCIUDAD) AS DESCIUDAD, " & vbNewLine & _
              " /*mGomez, 23/11/2016 16:44*/ RTRIM(V.DIRENVIO) AS _CUOTAS, " & vbNewLine & _
              " ISNULL(V.TOTALDESCUENTO,0) AS TOTALDESCUENTO, " & vbNewLine & _
              " CL.CODCLIENTE " & _
              " FROM PRESTAMOVENTAS V " & vbNewLine & _
              " INNER JOIN PRESTAMOCLIENTE CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbNewLine & _
              " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbNewLine & _
              " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbNewLine & _
              " LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & vbNewLine & _
              " LEFT OUTER JOIN CIUDAD CI ON Z.CODCIUDAD = CI.CODCIUDAD " & vbNewLine & _
              " WHERE V.CODINGRESO = " & CStr(codCajaIngreso)
        Try
            dSet.ReadXml(Direccion)
            cmd = New SqlCommand(sql, Sqlc)
            dr1 = cmd.ExecuteReader
            Do While dr1.Read()
                fecha = CDate(dr1.Item("FECHAVENTA"))
                cotizacion = CDec(dr1.Item("COTIZACION"))
                porcentajedescuento = CDec(dr1.Item("PORCENTAJEDESCUENTO"))
                Monedan = CStr(dr1.Item("DESMONEDA"))
                row = dSet.Tables("Cabecera").NewRow

                ' Campo4 ends up holding the payment modality, not the customer number: CONTADO
                ' when MODALIDADPAGO is 0, otherwise CREDITO. The customer number goes to Campo11.
                row("Campo4") = dr1.Item("NUMCLIENTE")
                If dr1("MODALIDADPAGO") = 0 Then
                    row("Campo4") = "CONTADO"
                Else
                    row("Campo4") = "CREDITO"
                End If

                row("Campo5") = dr1.Item("NUMERO")
                ' FECHAVENTA comes back as dd/mm/yyyy text (style 103) and becomes words, e.g. day
                ' 5 of month 3 gives "5 DE " plus textomes(3) in upper case plus " DE " and the
                ' year.
                row("Campo1") = "" & CStr(fecha.Day) & " DE " & textomes(CInt(fecha.Month)).ToUpper & " DE " & CStr(fecha.Year)
                row("Campo6") = dr1.Item("CLIENTE")
                row("Campo11") = dr1.Item("NUMCLIENTE")
                ' ISNULL in the query covers only NULL, so a RUC that is blank after RTRIM lands
                ' here and the cédula is read separately through funcion.Descripcion_Tabla.
                If dr1.Item("RUC") = "" Then
                    row("Campo7") = funcion.Descripcion_Tabla("NUMCEDULA", "PRESTAMOCLIENTE", "CODCLIENTE", CStr(dr1.Item("CODCLIENTE")), EmpCodigo)
                Else
                    row("Campo7") = dr1.Item("RUC")
                End If

                row("Campo8") = dr1.Item("DIRECCION")
                row("Campo9") = dr1.Item("TELEFONO")
                row("Campo10") = "GRUPO " & CStr(grupo)
                row("Numero2") = candecimales
                dSet.Tables("Cabecera").Rows.Add(row)

            Loop
        Catch ex As Exception
            ' The error is shown, the connection closed and the exception rethrown, so the caller
            ' gets no data set. The Finally still closes the reader.
            MsgBox(ex.ToString)
            ObjConec.Cerrar(Sqlc)
            Throw
        Finally
            ' Closing the reader frees the connection for the data adapter below, as a
            ' SqlConnection without MARS serves one open reader at a time.
            dr1.Close()
        End Try

        sql = ""
        ' Sale totals repeat on every detail line. Only concepts with IMPFACTURA = 1 and CAJA = 1
        ' come back, in line order.
        sql = " SELECT " & vbNewLine & _
              " VD.CODVENTA, VD.CANTIDADVENTA, " & vbNewLine & _
              " VD.PRECIOVENTABRUTO, VD.PRECIOVENTANETO, VD.IVA, VD.[DESC], VD.PORCENCOMI, " & vbNewLine & _
              " V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, V.TIPOVENTA, " & vbNewLine & _
              " V.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbNewLine & _
              " V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, " & vbNewLine & _
              " VD.CODCONCEPTO, RTRIM(CC.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(VD.OBSERVACION) AS DESCONCEPTO, " & vbNewLine & _
              " (VD.PRECIOVENTABRUTO * VD.[DESC]/100) AS DESCUENTODETALLE " & vbNewLine & _
              " FROM PRESTAMOVENTAS V " & vbNewLine & _
              " INNER JOIN PRESTAMOVENTASDETALLE VD ON V.CODVENTA = VD.CODVENTA " & vbNewLine & _
              " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbNewLine & _
              " INNER JOIN PRESTAMOCAJACONCEPTO CC ON CC.CODCONCEPTO = VD.CODCONCEPTO " & vbNewLine & _
              " WHERE V.CODINGRESO = " & CStr(codCajaIngreso) & _
              " AND CC.IMPFACTURA = 1 AND CC.CAJA = 1 /*CUANDO ES FACTURA DEBE IMPRIMIR LOS INTERESES Y SEGURO*/ " & vbNewLine & _
              " ORDER BY VD.LINEA , CC.DESCONCEPTO, CC.NUMCONCEPTO "

        Try
            ' If Fill fails, the connection is closed and the error is passed on to the caller.
            Dim dt As New DataTable("DETALLE")
            Dim adapter As SqlDataAdapter
            Try
                adapter = New SqlDataAdapter(sql, Sqlc)
                adapter.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.ToString)
                ObjConec.Cerrar(Sqlc)
                Throw
            End Try

            Try
                Dim precioventa As Decimal = 0
                Dim svtagrav10 As Decimal = 0
                Dim svtagrav5 As Decimal = 0
                Dim stotaldesc As Decimal = 0
                Dim totaliva5detalle As Decimal = 0
                Dim totaliva10detalle As Decimal = 0
                Dim subtotaldesc As Decimal = 0
                Dim descuentodetalle As Decimal = 0
                Dim precioventaneto As Decimal = 0
                Dim iva5detalle As Decimal = 0
                Dim iva10detalle As Decimal = 0
                Dim i As Integer
                ' precioventa sums gross price times quantity over every line, whatever its tax
                ' rate, before discounts.
                For i = 0 To dt.Rows.Count - 1

                    precioventa = precioventa + dt.Rows(i).Item("precioventabruto") * dt.Rows(i).Item("cantidadventa")

                    ' The sale totals and TipoVenta are re-read on each line until TOTALEXENTA or
                    ' TOTALGRAVADA is nonzero. After that they stay fixed, even when the receipt
                    ' spans several sales.
                    If TotalExenta = 0 And TotalGravada = 0 Then
                        TotalExenta = CDec(dt.Rows(i).Item("TOTALEXENTA"))
                        TotalGravada = CDec(dt.Rows(i).Item("TOTALGRAVADA"))
                        TotalIVA = CDec(dt.Rows(i).Item("TOTALIVA"))
                        TipoVenta = dt.Rows(i).Item("TIPOVENTA")
                    End If

                    Dim detalle As DataRow
                    detalle = dSet.Tables("Detalle").NewRow
                    detalle("Campo1") = dt.Rows(i).Item("NUMCONCEPTO")

                    detalle("Campo2") = dt.Rows(i).Item("DESCONCEPTO")
                    detalle("Numero1") = dt.Rows(i).Item("CANTIDADVENTA")
                    detalle("Numero13") = dt.Rows(i).Item("DESC")

                    ' The discount is rounded per unit, then multiplied by quantity and rounded
                    ' again. With gross 3333, DESC 10, quantity 3 and candecimales 0: 333.3
                    ' becomes 333, times 3 gives 999, where rounding once would give 1000.
                    If dt.Rows(i).Item("IVA") = 0 Then
                        stotaldesc = stotaldesc + Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC") / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                        subtotaldesc = CDec(Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC") / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales))
                        detalle("Numero3") = (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                        detalle("Numero4") = 0
                        detalle("Numero6") = 0
                        detalle("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                        exenta = exenta + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                    Else
                        detalle("Numero3") = 0
                        ' Lines at 5% fill Numero4 and the 5% sums, and lines at 10% fill Numero6
                        ' and the 10% sums. Any other IVA value leaves both unset and reaches no
                        ' tax sum, though its gross still counts in precioventa.
                        Select Case dt.Rows(i).Item("IVA")

                            Case 5
                                svtagrav5 = svtagrav5 + Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC") / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                subtotaldesc = CDec(Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC") / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales))
                                totaliva5detalle = totaliva5detalle + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")) - subtotaldesc
                                detalle("Numero4") = (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                                GRAVADA = GRAVADA + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                                detalle("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                                subtotaldesc = 0
                                detalle("Numero6") = 0
                                detalle("Campo7") = "5%"
                            Case 10
                                svtagrav10 = svtagrav10 + Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC") / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                subtotaldesc = CDec(Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC") / 100), candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales))
                                ' The taxable amount net of discount accumulates here. Gross
                                ' 10000, quantity 3, DESC 15 gives a 4500 discount and adds 25500.
                                totaliva10detalle = totaliva10detalle + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")) - subtotaldesc
                                detalle("Numero4") = 0
                                detalle("Numero6") = (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                                GRAVADA10 = GRAVADA10 + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                                detalle("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                                subtotaldesc = 0
                                detalle("Campo7") = "10%"
                        End Select
                    End If

                    If dt.Rows(i).Item("DESC") = 100 Then
                        desc = "Bonif"
                    ElseIf dt.Rows(i).Item("DESC") <> 0 Then
                        porcent = Str(Math.Round(dt.Rows(i)("DESC"), 1))
                        desc = porcent + "%"
                    End If
                    detalle("Campo2") = detalle("Campo2")
                    desc = ""
                    porcent = ""
                    Dim obs As String
                    obs = detalle("CAMPO2").ToString()

                    dSet.Tables("Detalle").Rows.Add(detalle)
                Next

                descuentodetalle = svtagrav10 + svtagrav5 + stotaldesc
                ' For TipoVenta 0 the sale's stored TOTALIVA is added to the gross sum. In both
                ' cases all rounded discounts are subtracted, e.g. 35000 gross, 4500 discount,
                ' TipoVenta 1 gives 30500.
                If TipoVenta = 0 Then
                    precioventa = precioventa + TotalIVA - descuentodetalle
                Else
                    precioventa = precioventa - descuentodetalle
                End If

                Dim Totales As DataRow
                Totales = dSet.Tables("Detalle").NewRow
                Totales("Numero5") = exenta
                Totales("Numero14") = gravada
                Totales("Numero9") = GRAVADA10

                Totales("Numero11") = stotaldesc
                Totales("Numero12") = svtagrav5
                Totales("Numero18") = svtagrav10
                Totales("Numero10") = descuentodetalle
                If descuentodetalle > 0 Then Totales("Campo10") = "Total Descuento:"
                Totales("Numero15") = precioventa
                ' Tax is taken out of tax-included amounts: price × 5/105 is price / 21 and price
                ' × 10/110 is price / 11. So 25500 at 10% with candecimales 0 gives 2318.18,
                ' rounded to 2318.
                Totales("Numero16") = Math.Round((totaliva5detalle - iva5detalle) / 21, candecimales)
                Totales("Numero17") = Math.Round((totaliva10detalle - iva10detalle) / 11, candecimales)
                ' Monedan holds the currency of the last header row read. The total is rounded to
                ' candecimales before conversion to words.
                Totales("Campo3") = "SON " & Monedan & " " & Funcion.NumeroaLetras(Math.Round(precioventa, candecimales)).Trim & " #-"
                dSet.Tables("Detalle").Rows.Add(Totales)

                ' l counts every row in Detalle, including the totals row and any loaded from the
                ' XML file, so the totals row sits at index l - 1.
                Dim l As Short = dSet.Tables("Detalle").Rows.Count
                Dim k As Integer
                ' Detalle is padded to ten rows. With 3 lines plus totals, l = 4 and k runs 5 to
                ' 10, adding six rows that repeat the totals except Numero10 and Campo10. With l
                ' at 10 or more nothing is added.
                For k = l + 1 To 10
                    Dim rowv2 As DataRow
                    rowv2 = dSet.Tables("Detalle").NewRow
                    rowv2("Campo3") = dSet.Tables("Detalle").Rows(l - 1)("Campo3")
                    rowv2("Numero5") = dSet.Tables("Detalle").Rows(l - 1)("Numero5")
                    rowv2("Numero9") = dSet.Tables("Detalle").Rows(l - 1)("Numero9")
                    rowv2("Numero11") = dSet.Tables("Detalle").Rows(l - 1)("Numero11")
                    rowv2("Numero12") = dSet.Tables("Detalle").Rows(l - 1)("Numero12")
                    rowv2("Numero14") = dSet.Tables("Detalle").Rows(l - 1)("Numero14")
                    rowv2("Numero15") = dSet.Tables("Detalle").Rows(l - 1)("Numero15")
                    rowv2("Numero16") = dSet.Tables("Detalle").Rows(l - 1)("Numero16")
                    rowv2("Numero17") = dSet.Tables("Detalle").Rows(l - 1)("Numero17")
                    rowv2("Numero18") = dSet.Tables("Detalle").Rows(l - 1)("Numero18")
                    dSet.Tables("Detalle").Rows.Add(rowv2)
                Next
            Catch ex As Exception
                ' This handler does not rethrow, so an error while building lines or totals is
                ' only shown and the partly filled data set is still returned.
                MsgBox(ex.ToString)
            Finally
                dt.Dispose()
                dr1.Close()
                ' On the normal path the connection is closed only here, after both passes.
                ObjConec.Cerrar(sqlc)
            End Try
        Finally

        End Try

        Return dSet

    End Function


End Class
