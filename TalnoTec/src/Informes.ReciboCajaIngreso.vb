' Builds the data for a cash receipt report from a cash entry code. The DataSet's tables come from
' the XML file at Direccion. It gets one Cabecera row per row of the header query, one Detalle row
' per printable concept line, and then a totals row, with Detalle padded to at least ten rows.
' Both functions open a connection through BD.ABD into sqlc and reuse the sql, cmd and dr1 members
' declared outside them, so the header reader must be closed before the detail adapter uses that
' connection. The two functions differ only in the concept flag that filters the detail query.
Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Returns the receipt DataSet for concepts flagged CAJA; candecimales sets the rounding of
    ''' every amount written in words. Errors are shown in a message box instead of being thrown, so
    ''' the caller gets whatever was filled before the failure.
    ''' </summary>
    Function impRecibo(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codCajaIngreso As Long, ByVal candecimales As Integer) As DataSet
        Dim infStr As String = ""
        Dim Tabla As DataSet = New DataSet
        Dim Fila As DataRow
        Dim CodVenta As Long
        Dim FechaVenta As Date
        Dim CotDolar, Cotel, porcentajedescuento As Decimal

        Dim DesMoneda As String
        Dim porcentajeinteres As Integer
        Dim abd As BD.ABD = New BD.ABD
        ' The connection opened here stays open through both queries and is closed only by
        ' abd.Cerrar in the last Finally block.
        sqlc = abd.Abrir

        sql = ""
        ' Header query, one row per sale whose CODINGRESO is the given entry; FECHAVENTA comes
        ' back as dd/mm/yyyy text (style 103), and RUC falls back to NUMCEDULA in SQL when RUC is
        ' NULL.
        sql = " SELECT " & vbCrLf &
            " V.CODVENTA AS CODVENTA, V.NUMVENTA AS NUMERO, " & vbCrLf &
            " V.COTIZACION1 AS COTIZACION, V.CODMONEDA,V.PORCENTAJEDESCUENTO, " & vbCrLf &
            " CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, V.MODALIDADPAGO AS MODALIDADPAGO, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf &
            " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf &
            " RTRIM(ISNULL(CL.RUC,CL.NUMCEDULA)) AS RUC, RTRIM(CL.DIRECCION) AS DIRECCION, " & vbCrLf &
            " RTRIM(CL.TELEFONO) AS TELEFONO, " & vbCrLf &
            " RTRIM(CI.DESCIUDAD) AS DESCIUDAD, " & vbCrLf &
            " /*usuario1, 23/11/2016 16:44*/ RTRIM(V.DIRENVIO) AS _CUOTAS, " & vbCrLf &
            " ISNULL(V.TOTALDESCUENTO,0) AS TOTALDESCUENTO, " & vbCrLf &
            " CL.CODCLIENTE " &
            " FROM PRESTAMOVENTAS V " & vbCrLf &
            " INNER JOIN PRESTAMOCLIENTE CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbCrLf &
            " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf &
            " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf &
            " LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & vbCrLf &
            " LEFT OUTER JOIN CIUDAD CI ON Z.CODCIUDAD = CI.CODCIUDAD " & vbCrLf &
            " WHERE V.CODINGRESO = " & codCajaIngreso
        Try
            ' ReadXml has to run before any row is built, because it supplies the Cabecera and
            ' Detalle tables and the Campo/Numero columns that every assignment below names.
            Tabla.ReadXml(Direccion)
            cmd = New SqlCommand(sql, sqlc)
            dr1 = cmd.ExecuteReader

            While dr1.Read

                ' Of these values only DesMoneda is used later, in the amount-in-words text; with
                ' several sales the last one read wins.
                FechaVenta = dr1("FECHAVENTA")
                Cotel = dr1("COTIZACION")
                porcentajedescuento = dr1("PORCENTAJEDESCUENTO")
                DesMoneda = dr1("DESMONEDA")
                Fila = Tabla.Tables("Cabecera").NewRow
                Fila("Campo5") = dr1("NUMERO")
                Fila("Campo6") = dr1("CLIENTE")
                ' The SQL ISNULL already covers a NULL RUC; this branch catches an RUC that is
                ' blank, which RTRIM turns into an empty string, and looks the document number up
                ' by client code and company code instead.
                If dr1("RUC") = "" Then
                    Fila("Campo7") = funcion.Descripcion_Tabla("NUMCEDULA", "PRESTAMOCLIENTE", "CODCLIENTE", dr1("CODCLIENTE"), EmpCodigo)
                    'la cedula se usa cuando no hay ruc
                Else
                    Fila("Campo7") = dr1("RUC")
                End If
                ' Each header row carries the decimal count passed in, the same one used for
                ' rounding the amounts in words below.
                Fila("Numero2") = candecimales


                Tabla.Tables("Cabecera").Rows.Add(Fila)

            End While

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Closing the reader frees the shared connection for the detail adapter; an open
            ' reader on the same connection blocks other commands unless multiple active result
            ' sets are enabled.
            dr1.Close()
        End Try

        sql = ""
        ' Detail query: the lines of every sale of the entry, limited to concepts marked for the
        ' receipt and for the cash box, in line order; MES is the upper-case month name and FECHA
        ' the date as dd/mm/yyyy.
        sql = " SELECT " & vbCrLf &
              " VD.CODVENTA, VD.CANTIDADVENTA, " & vbCrLf &
              " VD.PRECIOVENTABRUTO, VD.PRECIOVENTANETO, VD.IVA, VD.[DESC], VD.PORCENCOMI, " & vbCrLf &
              " V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, V.TIPOVENTA, " & vbCrLf &
              " V.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf &
              " V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, " & vbCrLf &
              " VD.CODCONCEPTO, RTRIM(CC.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(VD.OBSERVACION) AS DESCONCEPTO, " & vbCrLf &
              " (VD.PRECIOVENTABRUTO * VD.[DESC]/100) AS DESCUENTODETALLE, UPPER(DATENAME(MONTH,V.FECHAVENTA)) AS MES, CONVERT(VARCHAR, V.FECHAVENTA,103) AS FECHA " & vbCrLf &
              " FROM PRESTAMOVENTAS V " & vbCrLf &
              " INNER JOIN PRESTAMOVENTASDETALLE VD ON V.CODVENTA = VD.CODVENTA " & vbCrLf &
              " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf &
              " INNER JOIN PRESTAMOCAJACONCEPTO CC ON CC.CODCONCEPTO = VD.CODCONCEPTO " & vbCrLf &
              " WHERE V.CODINGRESO = " & codCajaIngreso & " AND CC.IMPRECIBO = 1 AND CC.CAJA = 1 " & "/*EN EL RECIBO DE CAJA SOLO DEBE MOSTRAR APORTE Y CAPITAL PRESTAMO*/" & vbCrLf &
              " ORDER BY VD.LINEA , CC.DESCONCEPTO, CC.NUMCONCEPTO "

        Try
            Dim dt As New DataTable("DETALLE")
            Dim da As SqlDataAdapter
            Try
                da = New SqlDataAdapter(sql, sqlc)
                ' If the fill fails the table stays empty, the loop adds no lines, and only the
                ' totals row and its padding reach the report.
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            Try

                Dim Exenta, Gravado, Total, Grav5Int, RetIva, RetRenta As Decimal
                Dim TotalExenta, TotalGravada, TotalIvaVenta As Decimal

                RetRenta = 0
                RetIva = 0
                Grav5Int = 0
                Dim SubTotal As Decimal = 0
                Dim Gravado10 As Decimal = 0
                Dim Gravado5 As Decimal = 0
                Dim SubTotalInt As Decimal = 0
                Dim Iva10Int As Decimal = 0
                Dim Iva5Int As Decimal = 0

                Dim Descuento As Decimal = 0

                Dim Grav10Int As Decimal = 0

                Dim TotalIva As Decimal
                Dim codTipoVenta As Long
                ' Each line adds bruto times cantidad to both SubTotal and TotalIva; for lines of
                ' 100 x 2 and 50 x 1 both end at 250.
                For i As Integer = 0 To dt.Rows.Count - 1

                    SubTotal = SubTotal + (dt.Rows(i)("precioventabruto") * dt.Rows(i)("cantidadventa"))
                    ' Sale totals are taken from the first row whose TOTALEXENTA or TOTALGRAVADA
                    ' is nonzero; while both are still zero every row overwrites them, so with
                    ' several sales only one sale's TOTALIVA and TIPOVENTA are used.
                    If TotalExenta = 0 And TotalGravada = 0 Then
                        TotalExenta = dt.Rows(i)("TOTALEXENTA")
                        TotalGravada = dt.Rows(i)("TOTALGRAVADA")
                        TotalIvaVenta = dt.Rows(i)("TOTALIVA")
                        codTipoVenta = dt.Rows(i)("TIPOVENTA")
                    End If
                    Fila = Tabla.Tables("Detalle").NewRow
                    Fila("Campo1") = dt.Rows(i)("NUMCONCEPTO")
                    Fila("Campo2") = dt.Rows(i)("MES")
                    Fila("Campo4") = dt.Rows(i)("DESCONCEPTO")
                    Fila("Campo5") = dt.Rows(i)("FECHA")
                    Fila("Numero1") = dt.Rows(i)("CANTIDADVENTA")
                    Fila("Numero13") = dt.Rows(i)("DESC")
                    Fila("Numero6") = dt.Rows(i)("PRECIOVENTABRUTO") * dt.Rows(i)("CANTIDADVENTA") 'subtotal
                    TotalIva = TotalIva + (dt.Rows(i)("PRECIOVENTABRUTO") * dt.Rows(i)("CANTIDADVENTA"))
                    Tabla.Tables("Detalle").Rows.Add(Fila)

                Next

                ' Descuento is the sum of the three withholding amounts and is written to Numero10
                ' of the totals row.
                Descuento = Grav5Int + RetIva + RetRenta

                ' TIPOVENTA 0 adds the sale's TOTALIVA to the gross sum and any other type leaves
                ' it out; with the 250 above, TOTALIVA 25 and Descuento 0, type 0 gives 275 and
                ' other types 250.
                If codTipoVenta = 0 Then
                    SubTotal = SubTotal + TotalIvaVenta - Descuento
                Else
                    SubTotal = SubTotal - Descuento
                End If

                ' The totals row is appended after the concept lines, so it is the last real row
                ' and the padding loop copies from it.
                Fila = Tabla.Tables("Detalle").NewRow
                Fila("Numero5") = Exenta
                Fila("Numero14") = Total
                Fila("Numero9") = Gravado
                Fila("Numero11") = RetRenta
                Fila("Numero12") = RetIva
                Fila("Numero18") = Grav5Int
                Fila("Numero10") = Descuento
                ' The label is set only for a positive discount, leaving Campo10 empty otherwise.
                If Descuento > 0 Then
                    Fila("Campo10") = "Total Descuento:"
                End If
                Fila("Numero15") = SubTotal 'Neto
                Fila("Numero16") = Math.Round((Gravado10 - Iva10Int) / 21, candecimales)
                Fila("Numero17") = Math.Round((Gravado5 - Iva5Int) / 11, candecimales)
                ' Amount in words: the net SubTotal rounded to candecimales, prefixed by SON and
                ' the currency name and closed with #-; if no header row was read, DesMoneda is
                ' Nothing and concatenates as an empty string.
                Fila("Campo3") = "SON " & DesMoneda & " " & Global.Funcion.Funcion.NumeroaLetras(Math.Round(SubTotal, candecimales)).Trim & " #-"

                Tabla.Tables("Detalle").Rows.Add(Fila)

                ' cantConcepto counts concept lines plus the totals row, so it is at least 1 and
                ' cantConcepto - 1 indexes the totals row.
                Dim cantConcepto As Short = Tabla.Tables("Detalle").Rows.Count
                ' Pads Detalle to ten rows with copies of the totals row's amounts and words; with
                ' three concept lines cantConcepto is 4 and k runs 5 to 10, adding six rows, and
                ' at ten or more rows the loop does not run.
                For k As Integer = cantConcepto + 1 To 10
                    Fila = Tabla.Tables("Detalle").NewRow
                    Fila("Campo3") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Campo3")
                    Fila("Numero5") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero5")
                    Fila("Numero9") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero9")
                    Fila("Numero11") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero11")
                    Fila("Numero12") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero12")
                    Fila("Numero14") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero14")
                    Fila("Numero15") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero15")
                    Fila("Numero16") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero16")
                    Fila("Numero17") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero17")
                    Fila("Numero18") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero18")
                    Tabla.Tables("Detalle").Rows.Add(Fila)
                Next
                ' Only the first header row gets Campo9, the words for the summed gross line
                ' amounts held in TotalIva; with no header row it is skipped.
                If Tabla.Tables("Cabecera").Rows.Count > 0 Then
                    Tabla.Tables("Cabecera").Rows(0)("Campo9") = Global.Funcion.Funcion.NumeroaLetras(Math.Round(TotalIva, candecimales)).Trim & " #-"
                End If

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dt.Dispose()
                dr1.Close()
                ' Closes the connection opened at the start; this Finally runs even when building
                ' the detail rows throws.
                abd.Cerrar(sqlc)
            End Try
        Finally
        End Try

        ' The DataSet is returned even after a reported error, so it may hold only the tables read
        ' from the XML or part of the rows.
        Return Tabla
    End Function

    ''' <summary>
    ''' Same receipt as impRecibo, step for step, except that the detail query keeps concepts
    ''' flagged ASO instead of CAJA; a change to the layout or totals of one has to be repeated in
    ''' the other.
    ''' </summary>
    Function impReciboASO(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codCajaIngreso As Long, ByVal candecimales As Integer) As DataSet
        Dim infStr As String = ""
        Dim Tabla As DataSet = New DataSet
        Dim Fila As DataRow
        Dim CodVenta As Long
        Dim FechaVenta As Date
        Dim CotDolar, Cotel, porcentajedescuento As Decimal

        Dim DesMoneda As String
        Dim porcentajeinteres As Integer
        Dim abd As BD.ABD = New BD.ABD
        ' Opens the connection this receipt keeps for both queries; abd.Cerrar at the end closes
        ' it.
        sqlc = abd.Abrir

        sql = ""
        sql = " SELECT " & vbCrLf &
            " V.CODVENTA AS CODVENTA, V.NUMVENTA AS NUMERO, " & vbCrLf &
            " V.COTIZACION1 AS COTIZACION, V.CODMONEDA,V.PORCENTAJEDESCUENTO, " & vbCrLf &
            " CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, V.MODALIDADPAGO AS MODALIDADPAGO, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf &
            " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf &
            " RTRIM(ISNULL(CL.RUC,CL.NUMCEDULA)) AS RUC, RTRIM(CL.DIRECCION) AS DIRECCION, " & vbCrLf &
            " RTRIM(CL.TELEFONO) AS TELEFONO, " & vbCrLf &
            " RTRIM(CI.DESCIUDAD) AS DESCIUDAD, " & vbCrLf &
            " /*usuario1, 23/11/2016 16:44*/ RTRIM(V.DIRENVIO) AS _CUOTAS, " & vbCrLf &
            " ISNULL(V.TOTALDESCUENTO,0) AS TOTALDESCUENTO, " & vbCrLf &
            " CL.CODCLIENTE " &
            " FROM PRESTAMOVENTAS V " & vbCrLf &
            " INNER JOIN PRESTAMOCLIENTE CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbCrLf &
            " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf &
            " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf &
            " LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & vbCrLf &
            " LEFT OUTER JOIN CIUDAD CI ON Z.CODCIUDAD = CI.CODCIUDAD " & vbCrLf &
            " WHERE V.CODINGRESO = " & codCajaIngreso
        Try
            ' The XML at Direccion must define the Cabecera and Detalle tables with the same
            ' columns used in impRecibo.
            Tabla.ReadXml(Direccion)
            cmd = New SqlCommand(sql, sqlc)
            dr1 = cmd.ExecuteReader

            While dr1.Read

                FechaVenta = dr1("FECHAVENTA")
                Cotel = dr1("COTIZACION")
                porcentajedescuento = dr1("PORCENTAJEDESCUENTO")
                DesMoneda = dr1("DESMONEDA")
                Fila = Tabla.Tables("Cabecera").NewRow
                Fila("Campo5") = dr1("NUMERO")
                Fila("Campo6") = dr1("CLIENTE")
                ' A blank RUC after RTRIM triggers the lookup by client and company code; a NULL
                ' RUC was already replaced in SQL.
                If dr1("RUC") = "" Then
                    Fila("Campo7") = funcion.Descripcion_Tabla("NUMCEDULA", "PRESTAMOCLIENTE", "CODCLIENTE", dr1("CODCLIENTE"), EmpCodigo)
                    'la cedula se usa cuando no hay ruc
                Else
                    Fila("Campo7") = dr1("RUC")
                End If
                Fila("Numero2") = candecimales


                Tabla.Tables("Cabecera").Rows.Add(Fila)

            End While

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' The reader must be closed here so the adapter can run its query on the same
            ' connection.
            dr1.Close()
        End Try

        sql = ""
        ' Only the WHERE clause differs from the CAJA version: CC.ASO = 1 selects the concepts for
        ' this receipt.
        sql = " SELECT " & vbCrLf &
              " VD.CODVENTA, VD.CANTIDADVENTA, " & vbCrLf &
              " VD.PRECIOVENTABRUTO, VD.PRECIOVENTANETO, VD.IVA, VD.[DESC], VD.PORCENCOMI, " & vbCrLf &
              " V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, V.TIPOVENTA, " & vbCrLf &
              " V.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf &
              " V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, " & vbCrLf &
              " VD.CODCONCEPTO, RTRIM(CC.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(VD.OBSERVACION) AS DESCONCEPTO, " & vbCrLf &
              " (VD.PRECIOVENTABRUTO * VD.[DESC]/100) AS DESCUENTODETALLE," & "UPPER(DATENAME(MONTH,V.FECHAVENTA)) AS MES, CONVERT(VARCHAR, V.FECHAVENTA,103) AS FECHA " & vbCrLf &
              " FROM PRESTAMOVENTAS V " & vbCrLf &
              " INNER JOIN PRESTAMOVENTASDETALLE VD ON V.CODVENTA = VD.CODVENTA " & vbCrLf &
              " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & vbCrLf &
              " INNER JOIN PRESTAMOCAJACONCEPTO CC ON CC.CODCONCEPTO = VD.CODCONCEPTO " & vbCrLf &
              " WHERE V.CODINGRESO = " & codCajaIngreso & " AND CC.IMPRECIBO = 1 AND CC.ASO = 1 " & "/*EN EL RECIBO DE CAJA SOLO DEBE MOSTRAR APORTE Y CAPITAL PRESTAMO*/" & vbCrLf &
              " ORDER BY VD.LINEA , CC.DESCONCEPTO, CC.NUMCONCEPTO "

        Try
            Dim dt As New DataTable("DETALLE")
            Dim da As SqlDataAdapter
            Try
                da = New SqlDataAdapter(sql, sqlc)
                da.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            Try

                Dim Exenta, Gravado, Total, Grav5Int, RetIva, RetRenta As Decimal
                Dim TotalExenta, TotalGravada, TotalIvaVenta As Decimal

                RetRenta = 0
                RetIva = 0
                Grav5Int = 0
                Dim SubTotal As Decimal = 0
                Dim Gravado10 As Decimal = 0
                Dim Gravado5 As Decimal = 0
                Dim SubTotalInt As Decimal = 0
                Dim Iva10Int As Decimal = 0
                Dim Iva5Int As Decimal = 0

                Dim Descuento As Decimal = 0

                Dim Grav10Int As Decimal = 0

                Dim TotalIva As Decimal
                Dim codTipoVenta As Long
                For i As Integer = 0 To dt.Rows.Count - 1

                    SubTotal = SubTotal + (dt.Rows(i)("precioventabruto") * dt.Rows(i)("cantidadventa"))
                    ' Same capture as impRecibo: sale totals come from the first row with a
                    ' nonzero exenta or gravada total.
                    If TotalExenta = 0 And TotalGravada = 0 Then
                        TotalExenta = dt.Rows(i)("TOTALEXENTA")
                        TotalGravada = dt.Rows(i)("TOTALGRAVADA")
                        TotalIvaVenta = dt.Rows(i)("TOTALIVA")
                        codTipoVenta = dt.Rows(i)("TIPOVENTA")
                    End If
                    Fila = Tabla.Tables("Detalle").NewRow
                    Fila("Campo1") = dt.Rows(i)("NUMCONCEPTO")
                    Fila("Campo2") = dt.Rows(i)("MES")
                    Fila("Campo4") = dt.Rows(i)("DESCONCEPTO")
                    Fila("Campo5") = dt.Rows(i)("FECHA")
                    Fila("Numero1") = dt.Rows(i)("CANTIDADVENTA")
                    Fila("Numero13") = dt.Rows(i)("DESC")
                    Fila("Numero6") = dt.Rows(i)("PRECIOVENTABRUTO") * dt.Rows(i)("CANTIDADVENTA") 'subtotal
                    TotalIva = TotalIva + (dt.Rows(i)("PRECIOVENTABRUTO") * dt.Rows(i)("CANTIDADVENTA"))
                    Tabla.Tables("Detalle").Rows.Add(Fila)

                Next

                Descuento = Grav5Int + RetIva + RetRenta

                ' For a gross sum of 400, TOTALIVA 40 and Descuento 0, type 0 gives a net of 440
                ' and any other type 400.
                If codTipoVenta = 0 Then
                    SubTotal = SubTotal + TotalIvaVenta - Descuento
                Else
                    SubTotal = SubTotal - Descuento
                End If

                Fila = Tabla.Tables("Detalle").NewRow
                Fila("Numero5") = Exenta
                Fila("Numero14") = Total
                Fila("Numero9") = Gravado
                Fila("Numero11") = RetRenta
                Fila("Numero12") = RetIva
                Fila("Numero18") = Grav5Int
                Fila("Numero10") = Descuento
                If Descuento > 0 Then
                    Fila("Campo10") = "Total Descuento:"
                End If
                Fila("Numero15") = SubTotal 'Neto
                Fila("Numero16") = Math.Round((Gravado10 - Iva10Int) / 21, candecimales)
                Fila("Numero17") = Math.Round((Gravado5 - Iva5Int) / 11, candecimales)
                Fila("Campo3") = "SON " & DesMoneda & " " & Global.Funcion.Funcion.NumeroaLetras(Math.Round(SubTotal, candecimales)).Trim & " #-"

                Tabla.Tables("Detalle").Rows.Add(Fila)

                Dim cantConcepto As Short = Tabla.Tables("Detalle").Rows.Count
                ' Pads to ten rows from the totals row; with nine concept lines cantConcepto is 10
                ' and nothing is added.
                For k As Integer = cantConcepto + 1 To 10
                    Fila = Tabla.Tables("Detalle").NewRow
                    Fila("Campo3") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Campo3")
                    Fila("Numero5") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero5")
                    Fila("Numero9") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero9")
                    Fila("Numero11") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero11")
                    Fila("Numero12") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero12")
                    Fila("Numero14") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero14")
                    Fila("Numero15") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero15")
                    Fila("Numero16") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero16")
                    Fila("Numero17") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero17")
                    Fila("Numero18") = Tabla.Tables("Detalle").Rows(cantConcepto - 1)("Numero18")
                    Tabla.Tables("Detalle").Rows.Add(Fila)
                Next
                ' Campo9 of the first header row holds the gross line sum in words, rounded to
                ' candecimales.
                If Tabla.Tables("Cabecera").Rows.Count > 0 Then
                    Tabla.Tables("Cabecera").Rows(0)("Campo9") = Global.Funcion.Funcion.NumeroaLetras(Math.Round(TotalIva, candecimales)).Trim & " #-"
                End If

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dt.Dispose()
                dr1.Close()
                ' Closes the connection even when the detail step fails.
                abd.Cerrar(sqlc)
            End Try
        Finally
        End Try

        ' The DataSet is returned whatever errors were shown along the way.
        Return Tabla
    End Function

End Class
