' Builds the DataSet behind a printed invoice for one cash-income entry. It loads a print layout
' from XML, then fills its Cabecera table with one header row per linked sale and its Detalle
' table with one row per invoiced concept line. A totals row follows, and padding rows bring
' Detalle up to ten rows. One connection is opened at the start and used by both queries, and it
' is closed only in the final Finally block. The header pass has to run first: it sets
' DescripcionMoneda, which the totals row uses for the amount in words, and it closes the shared
' reader before the detail adapter runs on the same connection.
Imports System.Data.SqlClient
Imports Funcion
Imports BD

Partial Public Class Informes

    ''' <summary>
    ''' Returns the layout DataSet filled with rows for every sale whose CODINGRESO equals
    ''' codCajaIngreso. Direccion is the path of the XML layout, and candecimales is the rounding
    ''' precision for every money amount. Errors are shown in a message box rather than raised, so
    ''' the caller can get back a DataSet that is only partly filled.
    ''' </summary>
    Public Function impFacturaCajaIngresoASO(ByVal Direccion As String, _
                                             ByVal EmpCodigo As Long, _
                                             ByVal EmpDescripcion As String, _
                                             ByVal SucCodigo As Long, _
                                             ByVal SucDescripcion As String, _
                                             ByVal codCajaIngreso As Long, _
                                             ByVal candecimales As Integer) As DataSet
        Dim nombrearchivo As String = ""
        Dim xnum1 As String
        Dim SimboloDescuento As String
        Dim Cotizacion As Decimal
        Dim Descripcion As String
        Dim row As DataRow
        Dim varfecha As Date
        Dim ds As DataSet = New DataSet
        Dim DescripcionMoneda As String
        Dim CodigoVenta As Long
        Dim vartipoventa As Long
        Dim varporcentajedescuento As Decimal
        Dim numGrupo As Short
        Dim vartotalexenta, vartotalgravada, vartotaliva, vartotaldescuentov As Decimal
        Dim ABD As BD.ABD = New BD.ABD
        ' sqlc, sql, cmd and dr1 are declared outside this method, so they keep their values after
        ' it returns.
        sqlc = ABD.Abrir

        '=======================================================================
        '   MARCO DE VENTA DEL DETALLE 
        '=======================================================================
        sql = ""
        ' ISNULL(CL.RUC, CL.NUMCEDULA) only covers a NULL RUC. A RUC that is blank after RTRIM
        ' comes back as an empty string and is handled further down.
        sql = " SELECT " & vbCrLf & _
              " V.CODVENTA AS CODVENTA, V.NUMVENTA AS NUMERO, " & vbCrLf & _
              " V.COTIZACION1 AS COTIZACION, V.CODMONEDA,V.PORCENTAJEDESCUENTO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, V.MODALIDADPAGO AS MODALIDADPAGO, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf & _
              " RTRIM(ISNULL(CL.RUC,CL.NUMCEDULA)) AS RUC, RTRIM(CL.DIRECCION) AS DIRECCION, " & vbCrLf & _
              " RTRIM(CL.TELEFONO) AS TELEFONO, " & vbCrLf & _
              " RTRIM(CI.DESCIUDAD) AS DESCIUDAD, " & vbCrLf & _
              " /*pSosa, 23/11/2016 16:44*/ RTRIM(V.DIRENVIO) AS _CUOTAS, " & vbCrLf & _
              " ISNULL(V.TOTALDESCUENTO,0) AS TOTALDESCUENTO, " & vbCrLf & _
              " CL.CODCLIENTE " & _
              " FROM PRESTAMOVENTAS V " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
              " LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & vbCrLf & _
              " LEFT OUTER JOIN CIUDAD CI ON Z.CODCIUDAD = CI.CODCIUDAD " & vbCrLf & _
              " WHERE V.CODINGRESO = " & codCajaIngreso

        Try
            'DATA READ XML
            '---------------------------
            ds.ReadXml(Direccion)        'recupera el formato de imprecion

            cmd = New SqlCommand(sql, sqlc)
            dr1 = cmd.ExecuteReader
            Dim cuota As String

            ' Each matching sale adds one Cabecera row. varfecha, Cotizacion,
            ' varporcentajedescuento and DescripcionMoneda end up holding the last sale's values,
            ' and the totals row uses that last currency description.
            While dr1.Read
                varfecha = dr1!FECHAVENTA
                Cotizacion = dr1!COTIZACION
                varporcentajedescuento = dr1!PORCENTAJEDESCUENTO
                DescripcionMoneda = dr1!DESMONEDA

                row = ds.Tables("Cabecera").NewRow
                row.Item("Campo4") = dr1!NUMCLIENTE
                ' Campo4 is assigned twice, so the value that stays is the payment-mode label:
                ' MODALIDADPAGO 0 gives CONTADO, and any other value gives CREDITO.
                If (dr1!MODALIDADPAGO = 0) Then
                    row.Item("Campo4") = "CONTADO"
                Else
                    row.Item("Campo4") = "CREDITO"
                End If

                row.Item("Campo5") = dr1!NUMERO
                ' Writes the date as day, " DE ", the uppercased month name from textomes, " DE "
                ' and the year.
                row.Item("Campo1") = "" & varfecha.Day & " DE " & Me.textomes(varfecha.Month).ToUpper & " DE " & varfecha.Year
                row.Item("Campo6") = dr1!CLIENTE
                row.Item("Campo11") = dr1!NUMCLIENTE
                ' A blank RUC falls back to a second lookup of NUMCEDULA through
                ' Descripcion_Tabla, keyed by CODCLIENTE and EmpCodigo.
                If dr1!RUC = "" Then
                    row.Item("Campo7") = funcion.Descripcion_Tabla("NUMCEDULA", "PRESTAMOCLIENTE", "CODCLIENTE", dr1!CODCLIENTE, EmpCodigo)
                Else
                    row.Item("Campo7") = dr1!RUC
                End If
                row.Item("Campo8") = dr1!DIRECCION
                row.Item("Campo9") = dr1!TELEFONO

                row.Item("Campo10") = "GRUPO " & numGrupo

                ' Puts the decimal count into the header so the layout can format amounts to the
                ' same precision used in the sums.
                row.Item("Numero2") = candecimales
                ds.Tables("Cabecera").Rows.Add(row)
            End While
        Catch exc As Exception
            MsgBox(exc.ToString())
        Finally
            ' The reader has to be closed here because the SqlDataAdapter below runs on the same
            ' connection, and a connection cannot have a second open reader at the same time.
            If dr1 IsNot Nothing Then
                dr1.Close()
            End If
        End Try

        '===============================================================================
        '        MARCO DE VENTA DETALLES
        '===============================================================================
        sql = ""
        ' Keeps only detail lines whose concept is flagged both IMPFACTURA = 1 and ASO = 1, in
        ' line order. Sale-level totals repeat on every row.
        sql = " SELECT " & vbCrLf & _
              " VD.CODVENTA, VD.CANTIDADVENTA, " & vbCrLf & _
              " VD.PRECIOVENTABRUTO, VD.PRECIOVENTANETO, VD.IVA, VD.[DESC], VD.PORCENCOMI, " & vbCrLf & _
              " V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, V.TIPOVENTA, " & vbCrLf & _
              " V.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
              " V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, " & vbCrLf & _
              " VD.CODCONCEPTO, RTRIM(CC.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(VD.OBSERVACION) AS DESCONCEPTO, " & vbCrLf & _
              " (VD.PRECIOVENTABRUTO * VD.[DESC]/100) AS DESCUENTODETALLE " & vbCrLf & _
              " FROM PRESTAMOVENTAS V " & vbCrLf & _
              " INNER JOIN PRESTAMOVENTASDETALLE VD ON V.CODVENTA = VD.CODVENTA " & vbCrLf & _
              " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " INNER JOIN PRESTAMOCAJACONCEPTO CC ON CC.CODCONCEPTO = VD.CODCONCEPTO " & vbCrLf & _
              " WHERE V.CODINGRESO = " & codCajaIngreso & " AND CC.IMPFACTURA = 1 AND CC.ASO = 1/*CUANDO ES FACTURA DEBE IMPRIMIR LOS INTERESES Y SEGURO*/ " & vbCrLf & _
              " ORDER BY VD.LINEA , CC.DESCONCEPTO, CC.NUMCONCEPTO "

        Try
            Dim dt As DataTable
            Dim da As SqlDataAdapter
            dt = New DataTable("DETALLE")
            Try
                ' If Fill fails, dt stays empty. The loop is then skipped and a totals row of
                ' zeros is still added.
                da = New SqlDataAdapter(sql, sqlc)
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            Dim Linea As Integer

            Dim varsumaventanetagravadoiva10, varsumaventanetagravadoiva5 As Decimal
            Dim varsumaiva10, varsumaiva5 As Decimal
            Dim varsumadescuento As Decimal

            Dim varsumaexenta As Decimal
            Dim i, x As Integer
            Dim varsumatotal As Decimal
            Dim orgIva As String
            Dim numCover As Short
            Dim varsumatotalgravada10, varsumatotalgravada5 As Decimal

            Dim SumvarPrecioVentaBruto As Decimal
            Dim nombre As String
            Dim objePrecioventabruto As Object
            Dim Oidecimal, Oidecimal10, Oidecimal5 As Decimal
            Dim sumadetotaldescuento As Decimal
            Try
                varsumaexenta = 0
                varsumaiva5 = 0
                varsumaiva10 = 0
                varsumatotal = 0
                varsumatotalgravada5 = 0
                varsumatotalgravada10 = 0
                varsumadescuento = 0
                varsumaventanetagravadoiva5 = 0
                varsumaventanetagravadoiva10 = 0
                sumadetotaldescuento = 0
                vartotaldescuentov = 0
                ' In each pass, a line's discount is round(round(price × DESC / 100) × quantity),
                ' using candecimales at both steps. Example with candecimales 0: price 10000, DESC
                ' 10 and quantity 3 give round(1000) × 3 = 3000.
                For i = 0 To dt.Rows.Count - 1

                    'CALCULO DE LAS VARIABLES PARA LOS DESCUENTOS
                    varsumatotal = varsumatotal + dt.Rows(i).Item("precioventabruto") * dt.Rows(i).Item("cantidadventa")

                    ' Sale totals are copied from the first row whose TOTALEXENTA or TOTALGRAVADA
                    ' is nonzero. Later rows cannot overwrite them once either is set, so when
                    ' several sales share the entry, only one sale's figures are used.
                    If (vartotalexenta = 0 And vartotalgravada = 0) Then
                        vartotalexenta = dt.Rows(i).Item("TOTALEXENTA")
                        vartotalgravada = dt.Rows(i).Item("TOTALGRAVADA")
                        vartotaliva = dt.Rows(i).Item("TOTALIVA")
                        vartipoventa = dt.Rows(i).Item("TIPOVENTA")
                    End If
                    row = ds.Tables("Detalle").NewRow()
                    'calculos para los importes que son exentas

                    row.Item("Campo1") = dt.Rows(i).Item("NUMCONCEPTO")
                    row.Item("Campo2") = dt.Rows(i).Item("DESCONCEPTO")
                    row.Item("Numero1") = dt.Rows(i).Item("CANTIDADVENTA")
                    row.Item("Numero13") = dt.Rows(i).Item("DESC")
                    ' IVA 0 marks an exempt line. Numero3, Numero4 and Numero6 are the exempt, 5%
                    ' and 10% amount columns, and only the column for the line's rate gets price ×
                    ' quantity.
                    If (dt.Rows(i).Item("IVA") = 0) Then

                        ' Despite its name, varsumaexenta collects the discount on exempt lines;
                        ' it does not collect their amounts.
                        varsumaexenta = varsumaexenta + Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                        vartotaldescuentov = Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)

                        row.Item("Numero3") = dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")
                        row.Item("Numero4") = 0
                        row.Item("Numero6") = 0
                        row.Item("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                        'OBTENEMOS LOS TOTALES
                        SumvarPrecioVentaBruto = SumvarPrecioVentaBruto + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))

                    Else
                        row.Item("Numero3") = 0

                        objePrecioventabruto = dt.Rows(i).Item("IVA")
                        ' Only IVA values of 5 and 10 are matched. A line with any other nonzero
                        ' rate keeps Numero3 = 0 and leaves Numero2, Numero4 and Numero6 unset.
                        Select Case objePrecioventabruto
                            Case 5
                                'sumatoria de monto iva 5
                                varsumaiva5 = varsumaiva5 + Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                vartotaldescuentov = Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)

                                'SUMAMOS EL DISCRIMINADO DE FACTURA
                                varsumatotalgravada5 = varsumatotalgravada5 + dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA") - vartotaldescuentov
                                row.Item("Numero4") = dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")

                                Oidecimal5 = Oidecimal5 + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                                row.Item("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                                vartotaldescuentov = 0
                                row.Item("Numero6") = 0
                                row.Item("Campo7") = "5%"

                            Case 10
                                'sumatoria de monto iva 10
                                varsumaiva10 = varsumaiva10 + Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)
                                vartotaldescuentov = Math.Round(Math.Round((dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("DESC")) / 100, candecimales) * dt.Rows(i).Item("CANTIDADVENTA"), candecimales)

                                ' Same as the 5% case, for the 10% total. Example: price 11000,
                                ' quantity 2 and DESC 50 add 22000 − 11000 = 11000.
                                varsumatotalgravada10 = varsumatotalgravada10 + dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA") - vartotaldescuentov
                                row.Item("Numero4") = 0
                                row.Item("Numero6") = dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA")

                                Oidecimal10 = Oidecimal10 + (dt.Rows(i).Item("PRECIOVENTABRUTO") * dt.Rows(i).Item("CANTIDADVENTA"))
                                row.Item("Numero2") = dt.Rows(i).Item("PRECIOVENTABRUTO")
                                vartotaldescuentov = 0
                                row.Item("Campo7") = "10%"
                        End Select
                    End If

                    If dt.Rows(i).Item("DESC") = 100 Then
                        SimboloDescuento = "Bonif"
                    ElseIf dt.Rows(i).Item("DESC") <> 0 Then
                        xnum1 = Str(Math.Round(dt.Rows(i).Item("DESC"), 1))
                        SimboloDescuento = xnum1 & "%"
                    End If
                    row.Item("Campo2") = row.Item("Campo2")
                    SimboloDescuento = ""
                    xnum1 = ""
                    nombre = row.Item("CAMPO2")
                    ds.Tables("Detalle").Rows.Add(row)
                Next
                '====================================================================
                'INSERTAMOS EN EL TOTALES EN EL DETALLE SOLAMENTE EN EL ULTIMO REGISTRO
                '====================================================================
                sumadetotaldescuento = varsumaiva10 + varsumaiva5 + varsumaexenta
                ' When TIPOVENTA is 0, the sale's stored TOTALIVA is added to the gross sum before
                ' discounts come off; otherwise the total is gross minus discounts. Example: gross
                ' 30000, TOTALIVA 3000 and discounts 3000 give 30000 for type 0, and 27000 for any
                ' other type.
                If (vartipoventa = 0) Then
                    varsumatotal = varsumatotal + vartotaliva - sumadetotaldescuento
                Else
                    varsumatotal = varsumatotal - sumadetotaldescuento
                End If
                ' The totals row is added after every detail line. Numero5, Numero14 and Numero9
                ' hold exempt, 5% and 10% gross; Numero11, Numero12 and Numero18 hold the matching
                ' discounts; Numero15 holds the invoice total.
                row = ds.Tables("Detalle").NewRow()
                row.Item("Numero5") = SumvarPrecioVentaBruto
                row.Item("Numero14") = Oidecimal5
                row.Item("Numero9") = Oidecimal10
                row.Item("Numero11") = varsumaexenta
                row.Item("Numero12") = varsumaiva5
                row.Item("Numero18") = varsumaiva10
                row.Item("Numero10") = sumadetotaldescuento
                ' The discount caption is set only when there is a discount, so the layout shows
                ' nothing for invoices without one.
                If sumadetotaldescuento > 0 Then
                    row.Item("Campo10") = "Total Descuento:"
                End If
                row.Item("Numero15") = varsumatotal
                ' Tax included in a price is price × 5/105, which is price/21, at 5%, and price ×
                ' 10/110, which is price/11, at 10%. Example: 21000 gives 1000, and 11000 gives
                ' 1000. The net accumulators subtracted here are never increased, so they stay 0.
                row.Item("Numero16") = Math.Round(((varsumatotalgravada5) - (varsumaventanetagravadoiva5)) / 21, candecimales)
                row.Item("Numero17") = Math.Round(((varsumatotalgravada10) - (varsumaventanetagravadoiva10)) / 11, candecimales)
                ' Amount in words uses the total rounded to candecimales, with the trailing " #-"
                ' appended to the text.
                row.Item("Campo3") = "SON " & DescripcionMoneda & " " & Funcion.NumeroaLetras(Math.Round(varsumatotal, candecimales)).Trim() & " #-" 'ultimo registro del detalle
                ds.Tables("Detalle").Rows.Add(row)
                ' numCover counts detail rows plus the totals row. Padding rows numCover+1 to 10
                ' repeat the totals (but not Numero10 or Campo10) so the layout has ten rows.
                ' Example: 3 lines plus totals gives 4 rows, so 6 rows are added; at 10 or more
                ' rows none are added.
                numCover = ds.Tables("Detalle").Rows.Count
                For x = numCover + 1 To 10
                    row = ds.Tables("Detalle").NewRow()
                    row.Item("Campo3") = ds.Tables("Detalle").Rows(numCover - 1).Item("Campo3")
                    row.Item("Numero5") = ds.Tables("Detalle").Rows(numCover - 1).Item("Numero5")
                    row.Item("Numero9") = ds.Tables("Detalle").Rows(numCover - 1).Item("Numero9")
                    row.Item("Numero11") = ds.Tables("Detalle").Rows(numCover - 1).Item("Numero11")
                    row.Item("Numero12") = ds.Tables("Detalle").Rows(numCover - 1).Item("Numero12")
                    row.Item("Numero14") = ds.Tables("Detalle").Rows(numCover - 1).Item("Numero14")
                    row.Item("Numero15") = ds.Tables("Detalle").Rows(numCover - 1).Item("Numero15")
                    row.Item("Numero16") = ds.Tables("Detalle").Rows(numCover - 1).Item("Numero16")
                    row.Item("Numero17") = ds.Tables("Detalle").Rows(numCover - 1).Item("Numero17")
                    row.Item("Numero18") = ds.Tables("Detalle").Rows(numCover - 1).Item("Numero18")
                    ds.Tables("Detalle").Rows.Add(row)
                Next
            Catch exc As Exception
                MsgBox(exc.ToString())
            Finally
                ' This Finally is the only place the connection opened at the start is closed, and
                ' it runs whether or not the detail work failed.
                dt.Dispose()
                If dr1 IsNot Nothing Then
                    dr1.Close()
                End If
                ABD.Cerrar(sqlc)
            End Try

        Finally

        End Try

        ' The DataSet is returned even after a caught error, holding whatever layout and rows had
        ' been added by then.
        Return ds 'Retornamos el DataSet donde se almacenaron los datos
    End Function
End Class
