' Builds report data for an invoice tied to one cash egress record and returns it as a DataSet. An
' XML file supplies the Cabecera and Detalle tables. The sales rows linked to the egress code then
' fill Cabecera with header data and Detalle with one row per sold concept, followed by a totals
' row and blank padding rows. The connection opened at the start is kept outside this method,
' together with the SQL text, command and reader, and it is closed only in the last Finally block.
' Errors are shown in a message box and do not stop the method, so a partly filled DataSet can
' still be returned.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class Informes

#Region "Factura"
    ''' <summary>
    ''' candecimales sets the rounding of every discount and tax figure and is also stored in each
    ''' header row; Direccion is the path of the XML file whose tables receive the rows.
    ''' </summary>
    Function impFacturaCajaEgreso(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codCajaEgreso As Long, ByVal candecimales As Integer) As DataSet
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim base As New BD.ABD
        Dim cotizacion As Decimal
        Dim descuento As Decimal
        Dim Bonificacion As String
        Dim PorcBonificacion As String
        Dim importegravado As Decimal
        Dim DesMoneda As String

        ' The header block does not close this connection, because the detail adapter further down
        ' runs on the same one.
        sqlc = base.Abrir

        '---------CABECERA-------------
        sql = ""
        ' The egress code is a Long, so only a number is concatenated into the WHERE clause;
        ' FECHAVENTA comes back as dd/mm/yyyy text (style 103) and is converted to a Date below.
        sql = "SELECT V.CODVENTA AS CODVENTA, " & _
                    "V.NUMVENTA AS NUMERO, " & _
                    "V.COTIZACION1 AS COTIZACION, " & _
                    "V.CODMONEDA," & _
                    "V.PORCENTAJEDESCUENTO, " & _
                    "CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, " & _
                    "V.MODALIDADPAGO AS MODALIDADPAGO, " & _
                    "RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                    "RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
                    "RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & _
                    "RTRIM(CL.RUC) AS RUC, " & _
                    "RTRIM(CL.DIRECCION) AS DIRECCION, " & _
                    "RTRIM(CL.TELEFONO) AS TELEFONO, " & _
                    "RTRIM(CI.DESCIUDAD) AS DESCIUDAD, " & _
                    "ISNULL(V.TOTALDESCUENTO,0) AS TOTALDESCUENTO " & _
                "FROM PRESTAMOVENTAS V " & _
                    "INNER JOIN PRESTAMOCLIENTE CL ON V.CODCLIENTE = CL.CODCLIENTE " & _
                    "INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & _
                    "INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & _
                    "LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & _
                    "LEFT OUTER JOIN CIUDAD CI ON Z.CODCIUDAD = CI.CODCIUDAD " & _
                                "WHERE V.CODEGRESO = " & codCajaEgreso

        Try
            ' ReadXml must run before any NewRow call, because the Cabecera and Detalle tables and
            ' their Campo and Numero columns come from this file; if it fails, the Catch skips the
            ' whole header block.
            ds.ReadXml(Direccion)
            cmd = New SqlCommand(sql, sqlc)
            dr1 = cmd.ExecuteReader

            While dr1.Read
                ' Each sale row becomes three Cabecera rows that are identical except for Campo10,
                ' which reads GRUPO 1, GRUPO 2 and GRUPO 3.
                For A As Int16 = 1 To 3
                    Dim Fecha As Date = dr1.Item("FECHAVENTA")
                    cotizacion = dr1.Item("COTIZACION")
                    descuento = dr1.Item("PORCENTAJEDESCUENTO")
                    ' DesMoneda keeps the value from the last sale row read and later names the
                    ' currency in the amount-in-words text; with no rows it stays Nothing and adds
                    ' nothing to that text.
                    DesMoneda = dr1.Item("DESMONEDA")

                    'cabecera
                    dr = ds.Tables("Cabecera").NewRow
                    dr.Item("Campo4") = dr1.Item("NUMCLIENTE")
                    ' Payment mode 0 marks Campo2 with X and any other value marks Campo3, so
                    ' exactly one of the two is set.
                    If dr1.Item("MODALIDADPAGO") = 0 Then
                        dr.Item("Campo2") = "X"
                        dr.Item("Campo3") = ""
                    Else
                        dr.Item("Campo2") = ""
                        dr.Item("Campo3") = "X"
                    End If
                    dr.Item("Campo5") = dr1.Item("NUMERO")
                    ' Campo1 spells the date as the day number, the upper-cased month text
                    ' returned by textomes and the year, joined by DE.
                    dr.Item("Campo1") = "" & Fecha.Day & " DE " & textomes(Fecha.Month).ToUpper & " DE " & Fecha.Year
                    dr.Item("Campo6") = dr1.Item("CLIENTE")
                    dr.Item("Campo7") = dr1.Item("RUC")
                    dr.Item("Campo8") = dr1.Item("DIRECCION")
                    dr.Item("Campo9") = dr1.Item("TELEFONO")
                    dr.Item("Campo10") = "GRUPO " & A
                    dr.Item("Numero2") = candecimales
                    ds.Tables("Cabecera").Rows.Add(dr)

                Next
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' The reader is closed even after an error, because by default a SqlConnection allows
            ' only one open reader and the adapter below uses the same connection.
            If dr1 IsNot Nothing Then dr1.Close()
        End Try

        '------------DETALLE---------------------
        sql = ""
        ' Rows are sorted by concept description and then number, which fixes the order of the
        ' Detalle lines; DESCUENTODETALLE is computed by the server, but the loop recomputes the
        ' discount itself.
        sql = "SELECT VD.CODVENTA, " & _
                     "VD.CANTIDADVENTA, " & _
                     "VD.PRECIOVENTABRUTO, " & _
                     "VD.PRECIOVENTANETO, " & _
                     "VD.IVA, " & _
                     "VD.[DESC], " & _
                     "VD.PORCENCOMI, " & _
                     "V.NUMVENTA, " & _
                     "V.CODCLIENTE, " & _
                     "V.FECHAVENTA, " & _
                     "V.TIPOVENTA, " & _
                     "V.CODMONEDA, " & _
                     "RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                     "RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                     "V.TOTALEXENTA, " & _
                     "V.TOTALGRAVADA, " & _
                     "V.TOTALDESCUENTO, " & _
                     "V.TOTALIVA, " & _
                     "VD.CODCONCEPTO, " & _
                     "RTRIM(CC.NUMCONCEPTO) AS NUMCONCEPTO, " & _
                     "RTRIM(CC.DESCONCEPTO) AS DESCONCEPTO, " & _
                     "(VD.PRECIOVENTABRUTO * VD.[DESC]/100) AS DESCUENTODETALLE " & _
                "FROM PRESTAMOVENTAS V " & _
                    "INNER JOIN PRESTAMOVENTASDETALLE VD ON V.CODVENTA = VD.CODVENTA " & _
                    "INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & _
                    "INNER JOIN PRESTAMOCAJACONCEPTO CC ON CC.CODCONCEPTO = VD.CODCONCEPTO " & _
              "WHERE V.CODEGRESO = " & codCajaEgreso & _
              "ORDER BY CC.DESCONCEPTO, CC.NUMCONCEPTO "

        With ds
            Dim dt As New DataTable("DETALLE")
            Dim da As SqlDataAdapter
            Try
                da = New SqlDataAdapter(sql, sqlc)
                ' If Fill fails, dt stays empty and the next block still runs, producing a totals
                ' row of zeros.
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try


            Try
                Dim ImporteGravado10 As Decimal = 0
                Dim ImporteGravado5 As Decimal = 0
                Dim ImporteExentos As Decimal = 0
                Dim SubTotales As Decimal = 0, SubTotales5 As Decimal = 0, Subtotales10 As Decimal = 0
                Dim Iva10 As Decimal = 0, Iva5 As Decimal = 0
                Dim i As Integer
                Dim TotalAPagarLetras As String
                Dim TotalAPagar As Decimal
                Dim tipoventa As Long
                Dim TotalExenta As Decimal
                Dim TotalGravada As Decimal
                Dim TotalIva As Decimal
                Dim TotalDescuento As Decimal
                Dim TotalGravada5 As Decimal
                Dim TotalGravada10 As Decimal
                Dim dt1 As DataRow

                ImporteGravado10 = 0
                ImporteGravado5 = 0
                ImporteExentos = 0
                Subtotales10 = 0
                SubTotales5 = 0
                SubTotales = 0
                TotalAPagar = 0
                Iva10 = 0
                Iva5 = 0
                TotalDescuento = 0


                ' Each detail row adds its gross amount, price times quantity before discount, to
                ' TotalAPagar; discounts are subtracted once after the loop.
                For i = 0 To dt.Rows.Count - 1
                    TotalAPagar += dt.Rows(i).Item("precioventabruto") * dt.Rows(i).Item("cantidadventa")
                    ' The sale totals and sale type are taken from the first row whose exempt or
                    ' taxed total is non-zero; while both remain zero, each row overwrites them
                    ' again.
                    If TotalExenta = 0 And TotalGravada = 0 Then
                        TotalExenta = dt.Rows(i).Item("TOTALEXENTA")
                        TotalGravada = dt.Rows(i).Item("TOTALGRAVADA")
                        TotalIva = dt.Rows(i).Item("TOTALIVA")
                        tipoventa = dt.Rows(i).Item("TIPOVENTA")
                    End If


                    dt1 = .Tables("Detalle").NewRow
                    dt1.Item("Campo1") = dt.Rows(i).Item("NUMCONCEPTO")
                    dt1.Item("Campo2") = dt.Rows(i).Item("DESCONCEPTO")
                    dt1.Item("Numero1") = dt.Rows(i).Item("CANTIDADVENTA")
                    dt1.Item("Numero13") = dt.Rows(i).Item("DESC")

                    ' The IVA rate chooses the column: 0 puts the gross amount in Numero3, 5 in
                    ' Numero4 and 10 in Numero6, leaving the other two at zero; any other rate
                    ' sets only Numero3 to zero and adds to no rate subtotal.
                    If dt.Rows(i).Item("IVA") = 0 Then
                        ' ImporteExentos, ImporteGravado5 and ImporteGravado10 accumulate
                        ' discounts. The unit discount is rounded first and then multiplied by the
                        ' quantity. For example, price 333, DESC 10, quantity 3 and candecimales 0
                        ' give Round(33.3) = 33, then 99 rather than 100.
                        ImporteExentos = ImporteExentos + Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                        importegravado = Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)


                        dt1.Item("Numero3") = dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")
                        dt1.Item("Numero4") = 0
                        dt1.Item("Numero6") = 0
                        dt1.Item("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                        ' SubTotales holds the gross exempt amount with no discount removed,
                        ' unlike the 5 and 10 percent subtotals.
                        SubTotales = SubTotales + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))

                    Else
                        dt1.Item("Numero3") = 0

                        Select Case dt.Rows(i).Item("IVA")

                            Case 5

                                ImporteGravado5 = ImporteGravado5 + Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                importegravado = Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                ' SubTotales5 is net of the line discount, while TotalGravada5 and
                                ' Numero4 keep the gross amount. For price 10000, DESC 15 and
                                ' quantity 3 the discount is 4500, so Numero4 gets 30000 and
                                ' SubTotales5 grows by 25500.
                                SubTotales5 = SubTotales5 + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")) - importegravado
                                dt1.Item("Numero4") = dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")
                                TotalGravada5 = TotalGravada5 + dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")
                                dt1.Item("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                                importegravado = 0
                                dt1.Item("Numero6") = 0
                                dt1.Item("Campo7") = "5%"

                            Case 10
                                ImporteGravado10 = ImporteGravado10 + Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                importegravado = Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                ' This is the same split as the 5 percent case: Subtotales10 is
                                ' net of discount, while TotalGravada10 and Numero6 are gross.
                                Subtotales10 = Subtotales10 + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")) - importegravado
                                dt1.Item("Numero4") = 0
                                dt1.Item("Numero6") = dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")
                                TotalGravada10 = TotalGravada10 + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                                dt1.Item("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                                importegravado = 0
                                dt1.Item("Campo7") = "10%"

                        End Select
                    End If
                    If dt.Rows(i).Item("DESC") = 100 Then
                        Bonificacion = "Bonif"
                    ElseIf dt.Rows(i).Item("DESC") <> 0 Then
                        PorcBonificacion = Str(Round(dt.Rows(i).Item("DESC"), 1))
                        Bonificacion = PorcBonificacion & "%"
                    End If

                    dt1.Item("Campo2") = dt1.Item("Campo2")
                    Bonificacion = ""
                    PorcBonificacion = ""

                    Dim Campo2 As String
                    Campo2 = dt1.Item("CAMPO2")

                    .Tables("Detalle").Rows.Add(dt1)
                Next
                ' TotalDescuento is the sum of the three discount accumulators, one per tax class.
                TotalDescuento = ImporteGravado10 + ImporteGravado5 + ImporteExentos
                ' Only for tipoventa 0 is the sale-level TotalIva, read in the loop, added on top
                ' of the gross sum; any other type leaves that tax out.
                If tipoventa = 0 Then
                    'si es contado se resta los descuentos del total a pagar 
                    TotalAPagar = TotalAPagar + TotalIva - TotalDescuento
                Else
                    'si es credito tambien se resta los descuentos del total a pagar 
                    TotalAPagar = TotalAPagar - TotalDescuento
                End If
                ' A single totals row follows the concept lines. It holds the gross subtotals per
                ' class in Numero5, Numero14 and Numero9, the discounts per class in Numero11,
                ' Numero12 and Numero18, the total discount in Numero10 and the amount due in
                ' Numero15.
                dt1 = .Tables("Detalle").NewRow
                dt1.Item("Numero5") = SubTotales
                dt1.Item("Numero14") = TotalGravada5
                dt1.Item("Numero9") = TotalGravada10
                dt1.Item("Numero11") = ImporteExentos                         'Total Exentas
                dt1.Item("Numero12") = ImporteGravado5
                dt1.Item("Numero18") = ImporteGravado10

                dt1.Item("Numero10") = TotalDescuento                         'Descuentos
                ' The Campo10 label is set only when there is a discount, so it stays empty
                ' otherwise.
                If TotalDescuento > 0 Then
                    dt1.Item("Campo10") = "Total Descuento:"
                End If
                dt1.Item("Numero15") = TotalAPagar                            'Total a Pagar
                ' Iva5 and Iva10 stay 0, so these lines extract the tax already included in the
                ' net subtotals. A net 5 percent subtotal of 105000 gives 105000 / 1.05 * 5 / 100
                ' = 5000, and a net 10 percent subtotal of 110000 gives 10000 in Numero17.
                dt1.Item("Numero16") = Math.Round((SubTotales5 - Iva5) / 1.05 * 5 / 100, candecimales)
                dt1.Item("Numero17") = Math.Round((Subtotales10 - Iva10) / 1.1 * 10 / 100, candecimales)
                ' The amount is rounded to candecimales before NumeroaLetras turns it into words,
                ' and the text is framed by SON, the currency name and a closing #- mark.
                TotalAPagarLetras = "SON " & DesMoneda & " " & Global.Funcion.Funcion.NumeroaLetras(Math.Round(TotalAPagar, candecimales)).Trim & " #-"
                dt1.Item("Campo3") = TotalAPagarLetras
                .Tables("Detalle").Rows.Add(dt1)

                'Rellena las filas en blanco hasta 10 registros
                Dim contFILAS As Int16
                Dim cont As Integer
                ' contFILAS counts every Detalle row: any rows already in the XML file, the
                ' concept lines and the totals row. With 10 or more rows the padding loop does not
                ' run; with 3 concept lines and the totals row it adds rows 5 to 10, six in all.
                contFILAS = .Tables("Detalle").Rows.Count
                For cont = contFILAS + 1 To 10
                    dt1 = .Tables("Detalle").NewRow
                    ' Each padding row copies the words text and the totals from row contFILAS -
                    ' 1, the totals row just added, but not Numero10 or Campo10, so the total
                    ' discount and its label stay blank in padding rows.
                    dt1.Item("Campo3") = .Tables("Detalle").Rows(contFILAS - 1).Item("Campo3")
                    dt1.Item("Numero5") = .Tables("Detalle").Rows(contFILAS - 1).Item("Numero5")
                    dt1.Item("Numero9") = .Tables("Detalle").Rows(contFILAS - 1).Item("Numero9")
                    dt1.Item("Numero11") = .Tables("Detalle").Rows(contFILAS - 1).Item("Numero11")
                    dt1.Item("Numero12") = .Tables("Detalle").Rows(contFILAS - 1).Item("Numero12")
                    dt1.Item("Numero14") = .Tables("Detalle").Rows(contFILAS - 1).Item("Numero14")
                    dt1.Item("Numero15") = .Tables("Detalle").Rows(contFILAS - 1).Item("Numero15")
                    dt1.Item("Numero16") = .Tables("Detalle").Rows(contFILAS - 1).Item("Numero16")
                    dt1.Item("Numero17") = .Tables("Detalle").Rows(contFILAS - 1).Item("Numero17")
                    dt1.Item("Numero18") = .Tables("Detalle").Rows(contFILAS - 1).Item("Numero18")

                    .Tables("Detalle").Rows.Add(dt1)
                Next

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dt.Dispose()
                If dr1 IsNot Nothing Then dr1.Close()
                ' This is the only place where the connection opened at the start is closed, and
                ' it runs even when an error was shown above.
                base.Cerrar(sqlc)

            End Try
        End With
        Return ds

    End Function
#End Region

End Class
