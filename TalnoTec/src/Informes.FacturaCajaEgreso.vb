' Builds the data for printing the invoices tied to one cash egress. It loads a report dataset
' from an XML file, then fills its Cabecera table with header rows and its Detalle table with
' line, totals and padding rows. The header query runs first through a data reader and writes
' three copies of each sale's header, labelled GRUPO 1 to 3. The detail query then fills a
' temporary table whose lines are split by VAT rate into exempt, 5% and 10% columns. Totals,
' discounts and the amount in words go into one extra row, which is copied until Detalle holds ten
' rows.
Imports System.Data.SqlClient
Imports BD

Partial Public Class Informes

#Region "Impresiones"
    ''' <summary>
    ''' Direccion must point to an XML file defining Cabecera and Detalle tables with the Campo and
    ''' Numero columns written below. codCajaEgreso selects the sales, and candecimales sets the
    ''' decimals for every rounding and is also stored in each header row.
    ''' </summary>
    Public Function impFacturaCajaEgreso(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codCajaEgreso As Long, ByVal candecimales As Integer) As DataSet
        Dim desmoneda1 As String
        ' total3, total5 and total10 accumulate gross line amounts (unit price times quantity) for
        ' exempt, 5% and 10% lines respectively.
        Dim total3 As Decimal
        Dim total10 As Decimal
        Dim total5 As Decimal
        Dim tipoventa As Long
        ' exenta, iva5 and iva10 receive the sale-level TOTALEXENTA, TOTALGRAVADA and TOTALIVA
        ' values from the detail rows; only iva10 and tipoventa change the printed total.
        Dim exenta As Decimal
        Dim iva5 As Decimal
        Dim iva10 As Decimal
        Dim bonif As String
        Dim desc As String
        Dim tipocambio As Decimal
        Dim row1 As DataRow
        Dim fecha As Date
        Dim grupo As Short
        Dim descuento As Decimal
        Dim dataset1 As New DataSet
        Dim objABD As New ABD
        ' sqlc, sql, cmd and dr1 are not declared in this method, so they are state shared outside
        ' it; the connection opened here serves both queries and is closed in the detail stage's
        ' Finally.
        sqlc = objABD.Abrir
        '############IMPRESIONES DE DOCUMENTOS##################
        '############IMPRESION DE FACTURA DE CAJA##################
        sql = ""
        ' Inner joins drop any sale without a matching client, currency or branch, while the left
        ' joins keep a sale whose zone or city is missing. CONVERT style 103 returns the sale date
        ' as dd/mm/yyyy text.
        sql = "SELECT V.CODVENTA AS CODVENTA, V.NUMVENTA AS NUMERO, " & vbNewLine _
        & "V.COTIZACION1 AS COTIZACION, V.CODMONEDA,V.PORCENTAJEDESCUENTO, " & vbNewLine _
        & "CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, V.MODALIDADPAGO AS MODALIDADPAGO, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbNewLine _
        & "RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbNewLine _
        & "RTRIM(CL.RUC) AS RUC, RTRIM(CL.DIRECCION) AS DIRECCION, " & vbNewLine _
        & "RTRIM(CL.TELEFONO) AS TELEFONO, " & vbNewLine _
        & "RTRIM(CI.DESCIUDAD) AS DESCIUDAD, " & vbNewLine _
        & "ISNULL(V.TOTALDESCUENTO,0) AS TOTALDESCUENTO " & vbNewLine _
        & "FROM PRESTAMOVENTAS V INNER JOIN PRESTAMOCLIENTE CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbNewLine _
        & "INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbNewLine _
        & "INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbNewLine _
        & "LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & vbNewLine _
        & "LEFT OUTER JOIN CIUDAD CI ON Z.CODCIUDAD = CI.CODCIUDAD " & vbNewLine _
        & "WHERE V.CODEGRESO = @codegreso"

        Try
            ' ReadXml loads the table definitions and any rows already in the file; the rows built
            ' below are appended after them.
            dataset1.ReadXml(Direccion)
            cmd = New SqlCommand(sql, sqlc)
            cmd.Parameters.AddWithValue("@codegreso", codCajaEgreso)
            dr1 = cmd.ExecuteReader
            Do While dr1.Read
                ' Each sale yields three identical header rows that differ only in Campo10 ("GRUPO
                ' 1" to "GRUPO 3"). desmoneda1 keeps the currency name of the last sale read and
                ' is later used for the amount in words.
                For grupo = 1 To 3
                    ' The dd/mm/yyyy text is parsed by CDate using the current culture's date
                    ' rules.
                    fecha = CDate(dr1.Item("FECHAVENTA"))
                    tipocambio = CDec(dr1.Item("COTIZACION"))
                    descuento = CDec(dr1.Item("PORCENTAJEDESCUENTO"))
                    desmoneda1 = CStr(dr1.Item("DESMONEDA"))
                    row1 = dataset1.Tables("Cabecera").NewRow
                    row1.Item("Campo4") = dr1.Item("NUMCLIENTE")

                    ' A payment mode of 0 marks Campo2 with "X"; any other value marks Campo3
                    ' instead.
                    If dr1.Item("MODALIDADPAGO") = 0 Then
                        row1.Item("Campo2") = "X"
                        row1.Item("Campo3") = ""
                    Else
                        row1.Item("Campo2") = ""
                        row1.Item("Campo3") = "X"
                    End If
                    row1.Item("Campo5") = dr1.Item("NUMERO")
                    ' Day 5 of month 3 gives "5 DE ", then textomes(3) in capitals, then " DE "
                    ' and the year.
                    row1.Item("Campo1") = "" & fecha.Day & " DE " & Me.textomes(fecha.Month).ToUpper & " DE " & fecha.Year
                    row1.Item("Campo6") = dr1.Item("CLIENTE")
                    row1.Item("Campo7") = dr1.Item("RUC")
                    row1.Item("Campo8") = dr1.Item("DIRECCION")
                    row1.Item("Campo9") = dr1.Item("TELEFONO")
                    row1.Item("Campo10") = "GRUPO " & grupo
                    row1.Item("Numero2") = candecimales
                    dataset1.Tables("Cabecera").Rows.Add(row1)
                Next
            Loop
        Catch ex As Exception
            ' Errors are only shown in a message box, and execution goes on to the detail stage,
            ' so the returned dataset may be partly filled.
            MsgBox(ex.ToString)
        Finally
            dr1.Close()
        End Try

        'DETALLE
        sql = ""
        ' Lines come back sorted by concept description and then concept number, which is the
        ' order they are added to Detalle.
        sql = "SELECT VD.CODVENTA, VD.CANTIDADVENTA, " & vbNewLine _
        & "VD.PRECIOVENTABRUTO, VD.PRECIOVENTANETO, VD.IVA, VD.[DESC], VD.PORCENCOMI, " & vbNewLine _
        & "V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, V.TIPOVENTA, " & vbNewLine _
        & "V.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbNewLine _
        & "V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, " & vbNewLine _
        & "VD.CODCONCEPTO, RTRIM(CC.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(CC.DESCONCEPTO) AS DESCONCEPTO, " & vbNewLine _
        & "(VD.PRECIOVENTABRUTO * VD.[DESC]/100) AS DESCUENTODETALLE " & vbNewLine _
        & "FROM PRESTAMOVENTAS V INNER JOIN PRESTAMOVENTASDETALLE VD ON V.CODVENTA = VD.CODVENTA " & vbNewLine _
        & "INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbNewLine _
        & "INNER JOIN PRESTAMOCAJACONCEPTO CC ON CC.CODCONCEPTO = VD.CODCONCEPTO " & vbNewLine _
        & "WHERE V.CODEGRESO = @codegreso" _
        & vbNewLine _
        & "ORDER BY CC.DESCONCEPTO, CC.NUMCONCEPTO "

        Try
            Dim detfactcajaegreso As New DataTable("DETALLE")
            Try
                Dim adapter1 As New SqlDataAdapter(sql, sqlc)
                adapter1.SelectCommand.Parameters.AddWithValue("@codegreso", codCajaEgreso)
                ' If Fill fails, the message is shown and the table stays empty; only the totals
                ' row and its padding copies are then produced.
                adapter1.Fill(detfactcajaegreso)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            Try
                Dim descuento3 As Decimal = 0
                Dim descuento5 As Decimal = 0
                Dim descuento10 As Decimal = 0
                Dim descuentoglobal As Decimal = 0
                Dim baseImp5 As Decimal = 0
                Dim baseImp10 As Decimal = 0
                Dim iva05 As Decimal = 0
                Dim iva010 As Decimal = 0
                Dim total_descuento As Decimal = 0
                Dim descuento1 As Decimal = 0
                Dim i As Integer
                Dim cadena As String
                For i = 0 To detfactcajaegreso.Rows.Count - 1
                    ' descuentoglobal starts as the sum of gross amounts of every line, whatever
                    ' its rate, and becomes the payable total after the loop.
                    descuentoglobal = descuentoglobal + (detfactcajaegreso.Rows(i).Item("precioventabruto") * detfactcajaegreso.Rows(i).Item("cantidadventa"))
                    ' The sale totals repeat on each detail line. They are read from the first
                    ' line and read again on later lines only while both exenta and iva5 are still
                    ' zero.
                    If exenta = 0 And iva5 = 0 Then
                        exenta = CDec(detfactcajaegreso.Rows(i).Item("TOTALEXENTA"))
                        iva5 = CDec(detfactcajaegreso.Rows(i).Item("TOTALGRAVADA"))
                        iva10 = CDec(detfactcajaegreso.Rows(i).Item("TOTALIVA"))
                        tipoventa = CLng(detfactcajaegreso.Rows(i).Item("TIPOVENTA"))
                    End If
                    row1 = dataset1.Tables("Detalle").NewRow
                    row1.Item("Campo1") = detfactcajaegreso.Rows(i).Item("NUMCONCEPTO")
                    row1.Item("Campo2") = detfactcajaegreso.Rows(i).Item("DESCONCEPTO")
                    row1.Item("Numero1") = detfactcajaegreso.Rows(i).Item("CANTIDADVENTA")
                    row1.Item("Numero13") = detfactcajaegreso.Rows(i).Item("DESC")
                    ' The line discount is rounded twice. With price 10000, DESC 15, quantity 3
                    ' and 0 decimals, 10000*15/100 = 1500, then 1500*3 = 4500, added to
                    ' descuento3.
                    If detfactcajaegreso.Rows(i).Item("IVA") = 0 Then
                        descuento3 = descuento3 + Math.Round(Math.Round(((detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("DESC")) / 100), candecimales) * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA"), candecimales)
                        descuento1 = Math.Round(Math.Round(((detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("DESC")) / 100), candecimales) * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA"), candecimales)
                        row1.Item("Numero3") = detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA")
                        row1.Item("Numero4") = 0
                        row1.Item("Numero6") = 0
                        row1.Item("Numero2") = detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO")
                        total3 = total3 + (detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA"))
                    Else
                        row1.Item("Numero3") = 0
                        ' Only rates 5 and 10 are handled; a line with any other non-zero rate
                        ' gets Numero3 = 0, leaves Numero4 and Numero6 unset, and adds to no rate
                        ' subtotal, though its gross amount is still in descuentoglobal.
                        Select Case detfactcajaegreso.Rows(i).Item("IVA")
                            Case 5
                                descuento5 = descuento5 + Math.Round(Math.Round(((detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("DESC")) / 100), candecimales) * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                descuento1 = Math.Round(Math.Round(((detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("DESC")) / 100), candecimales) * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                ' The 5% base is the gross amount minus the line discount, so it
                                ' still includes the VAT that Numero16 later extracts.
                                baseImp5 = baseImp5 + (detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA")) - descuento1
                                row1.Item("Numero4") = detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA")
                                total5 = total5 + (detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA"))
                                row1.Item("Numero2") = detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO")
                                ' descuento1 is reset so each line's discount is worked out
                                ' afresh.
                                descuento1 = 0
                                row1.Item("Numero6") = 0
                                row1.Item("Campo7") = "5%"
                            Case 10
                                descuento10 = descuento10 + Math.Round(Math.Round(((detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("DESC")) / 100), candecimales) * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                descuento1 = Math.Round(Math.Round(((detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("DESC")) / 100), candecimales) * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                ' Works like the 5% case, feeding the 10% base used for Numero17.
                                baseImp10 = baseImp10 + (detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA")) - descuento1
                                row1.Item("Numero4") = 0
                                row1.Item("Numero6") = detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA")
                                total10 = total10 + (detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO") * detfactcajaegreso.Rows(i).Item("CANTIDADVENTA"))
                                row1.Item("Numero2") = detfactcajaegreso.Rows(i).Item("PRECIOVENTABRUTO")
                                descuento1 = 0
                                row1.Item("Campo7") = "10%"
                        End Select
                    End If
                    If detfactcajaegreso.Rows(i).Item("DESC") = 100 Then
                        bonif = "Bonif"
                    ElseIf detfactcajaegreso.Rows(i).Item("DESC") <> 0 Then
                        desc = Str(Math.Round(detfactcajaegreso.Rows(i).Item("DESC"), 1))
                        bonif = desc & "%"
                    End If
                    row1.Item("Campo2") = row1.Item("Campo2")
                    bonif = ""
                    desc = ""
                    cadena = CStr(row1.Item("CAMPO2"))
                    dataset1.Tables("Detalle").Rows.Add(row1)
                Next
                'Totales del Detalle
                total_descuento = descuento10 + descuento5 + descuento3
                ' With TIPOVENTA 0, the sale's TOTALIVA is added to the gross sum before discounts
                ' are taken off; otherwise only the discounts are subtracted.
                If tipoventa = 0 Then
                    descuentoglobal = descuentoglobal + iva10 - total_descuento
                Else
                    descuentoglobal = descuentoglobal - total_descuento
                End If
                ' This totals row carries the rate subtotals, the discounts by rate, their sum,
                ' and the payable total.
                row1 = dataset1.Tables("Detalle").NewRow
                row1.Item("Numero5") = total3
                row1.Item("Numero14") = total5
                row1.Item("Numero9") = total10
                row1.Item("Numero11") = descuento3
                row1.Item("Numero12") = descuento5
                row1.Item("Numero18") = descuento10
                row1.Item("Numero10") = total_descuento
                If total_descuento > 0 Then
                    row1.Item("Campo10") = "Total Descuento:"
                End If
                row1.Item("Numero15") = descuentoglobal
                ' iva05 and iva010 stay 0, so this extracts the VAT contained in the base. A 5%
                ' base of 10500 gives 10500/1.05 = 10000, then 10000*5/100 = 500. A 10% base of
                ' 11000 gives 11000/1.1 = 10000, then 1000 for Numero17.
                row1.Item("Numero16") = Math.Round((((baseImp5 - iva05) / 1.05) * 5) / 100, candecimales)
                row1.Item("Numero17") = Math.Round((((baseImp10 - iva010) / 1.1) * 10) / 100, candecimales)

                ' The payable total is rounded to candecimales before conversion to words and is
                ' wrapped as "SON <currency> <words> #-".
                row1.Item("Campo3") = "SON " & desmoneda1 & " " & Global.Funcion.Funcion.NumeroaLetras(Math.Round(descuentoglobal, candecimales)).Trim & " #-"
                dataset1.Tables("Detalle").Rows.Add(row1)

                Dim j As Short
                ' j counts every Detalle row, including the totals row just added. The loop then
                ' adds copies until the table holds ten rows. For example, 3 lines plus the total
                ' gives j = 4, so 6 copies are added; with j of 10 or more, nothing is added.
                j = dataset1.Tables("Detalle").Rows.Count
                Dim k As Integer
                For k = j + 1 To 10
                    row1 = dataset1.Tables("Detalle").NewRow
                    ' The copies repeat the totals row's figures and amount in words, but not
                    ' Numero10 or Campo10.
                    row1.Item("Campo3") = dataset1.Tables("Detalle").Rows(j - 1).Item("Campo3")
                    row1.Item("Numero5") = dataset1.Tables("Detalle").Rows(j - 1).Item("Numero5")
                    row1.Item("Numero9") = dataset1.Tables("Detalle").Rows(j - 1).Item("Numero9")
                    row1.Item("Numero11") = dataset1.Tables("Detalle").Rows(j - 1).Item("Numero11")
                    row1.Item("Numero12") = dataset1.Tables("Detalle").Rows(j - 1).Item("Numero12")
                    row1.Item("Numero14") = dataset1.Tables("Detalle").Rows(j - 1).Item("Numero14")
                    row1.Item("Numero15") = dataset1.Tables("Detalle").Rows(j - 1).Item("Numero15")
                    row1.Item("Numero16") = dataset1.Tables("Detalle").Rows(j - 1).Item("Numero16")
                    row1.Item("Numero17") = dataset1.Tables("Detalle").Rows(j - 1).Item("Numero17")
                    row1.Item("Numero18") = dataset1.Tables("Detalle").Rows(j - 1).Item("Numero18")
                    dataset1.Tables("Detalle").Rows.Add(row1)
                Next
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ' The temporary table is disposed, the reader is closed again, and the connection
                ' opened at the start is released here whether or not the detail stage failed.
                detfactcajaegreso.Dispose()
                dr1.Close()
                objABD.Cerrar(sqlc)
            End Try
        Finally
        End Try
        ' The dataset is returned even when errors were only reported, so callers get whatever
        ' rows were built.
        Return dataset1
    End Function
#End Region
End Class
