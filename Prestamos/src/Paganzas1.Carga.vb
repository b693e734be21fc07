' Loads a saved payment into the form and rebuilds its two grids from the database.
' AsignarDataBindsBuscar binds the header boxes to a dataset fetched for the payment code, copies
' the amounts out as plain text, then fills the payment-method grid and the invoice grid,
' recalculates totals and looks up the planilla. Every grid loader uses the entry boxes as a
' staging row: it fills them from one reader row, calls the matching Make routine, then clears
' them for the next row. The shared fields myDataSet, myDataSet2, codplanilla and
' cantdecimalRecibo must be set before the loaders that read them run.
Imports System.Data.SqlClient

Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Binds the receipt header for the payment CodPaganzas. Every binding is cleared first, so a
    ''' second call never adds a duplicate binding to the same property, which would throw.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal CodPaganzas As Long)

        Me.TextBox1.DataBindings.Clear()

        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()

        Me.TextBox4.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TextBox15.DataBindings.Clear()
        Me.TextBox16.DataBindings.Clear()

        Me.TextBox9.DataBindings.Clear()
        Me.TextBox12.DataBindings.Clear()
        Me.Label9.DataBindings.Clear()
        Me.Label10.DataBindings.Clear()
        Me.Label11.DataBindings.Clear()
        Me.Label12.DataBindings.Clear()
        Me.TxtMoneda25.DataBindings.Clear() 'moneda recibo
        Me.TxtMoneda26.DataBindings.Clear() 'moneda recibo

        ' With no receipt number in TextBox1 the method stops here, leaving the boxes unbound and
        ' the grids untouched.
        If Me.TextBox1.Text.Length = 0 Then Exit Sub

        myDataSet.Dispose()
        myDataSet.Clear()

        ' A Binding keeps the dataset object it was created with. These header boxes therefore
        ' stay on this dataset even after CargarFormadePago later assigns a new DataSet to
        ' myDataSet.
        myDataSet = ZenriTro.DsRecorrerDescripcion(CodPaganzas, EmpCodigo)

        'sucursal
        Me.TextBox2.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMSUCURSAL"))
        ' Each lookup box shows the visible number in Text and keeps the internal code in Tag.
        ' Later logic reads the Tag values, for example TextBox6.Tag as the receipt currency.
        Me.TextBox2.DataBindings.Add(New Binding("tag", myDataSet, "Table.CODSUCURSAL"))
        Me.Label9.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESSUCURSAL"))


        'Proveedor
        Me.TextBox3.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMPROVEEDOR"))
        Me.TextBox3.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODPROVEEDOR"))
        Me.Label10.DataBindings.Add(New Binding("Text", myDataSet, "Table.NOMBREPROVEEDOR"))

        'tipo recibo

        Me.TextBox4.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMTIPOCOMPRO"))
        Me.TextBox4.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODCOMPROBANTE"))
        Me.Label11.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESCOMPROBANTE"))

        'num recibo
        Me.TextBox5.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMCOMPROBANTE"))

        'moneda recibo 
        Me.TextBox6.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMMONEDARECIBO"))
        Me.TextBox6.DataBindings.Add(New Binding("Tag", myDataSet, "Table.MONEDARECIBO"))

        Me.TxtMoneda25.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION1MR"))
        Me.TxtMoneda26.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION2MR"))

        Me.Label12.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESMONEDARECIBO"))

        'Total
        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", myDataSet, "Table.IMPORTERECIBONETO"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", myDataSet, "Table.TOTALDESCUENTO"))

        'fecha Da corte
        Me.TextBox9.DataBindings.Add(New Binding("Text", myDataSet, "Table.FECHAPAGO"))


        'tipo Pago 
        Me.TextBox12.DataBindings.Add(New Binding("Text", myDataSet, "Table.TIPPAGO"))

        '******************************************************************************************
        'saldo
        Me.TxtMoneda3.DataBindings.Add(New Binding("Text", myDataSet, "Table.SALDOMONEDARECIBO"))

        'Planilla
        Me.TextBox16.DataBindings.Add(New Binding("Text", myDataSet, "Table.NROORDEN"))
        '*****************************************************************
        Me.TxtMoneda1.DataBindings.Clear()
        ' The currency boxes are unbound again after receiving their values. Their text then stays
        ' as plain text that the TextoSQL calls below work on, with no link back to the dataset.
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TxtMoneda3.DataBindings.Clear()
        Me.TxtMoneda25.DataBindings.Clear() 'moneda recibo
        Me.TxtMoneda26.DataBindings.Clear() 'moneda recibo


        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
        Me.TxtMoneda3.TextoSQL(Me.TxtMoneda3.Text)
        Me.TxtMoneda25.TextoSQL(Me.TxtMoneda25.Text)
        Me.TxtMoneda26.TextoSQL(Me.TxtMoneda26.Text)

        ' The receipt currency's decimal count has to be known before the invoice loader runs,
        ' because it sets the rounding of converted amounts.
        cantdecimalRecibo = DecimalMoneda(TextBox6.Tag)
        ' The grids are built before the totals are computed, and TotalFP and TotalFacturas run on
        ' what these loaders left behind.
        Call CargarFormadePago()
        Call CargarFacturaAfectada()
        Call TotalFP()
        Call TotalFacturas()

        ' A TIPPAGO of "1" selects the first entry of CheckedListBox1; any other value, including
        ' empty, selects the second.
        If TextBox12.Text = "1" Then
            CheckedListBox1.SelectedIndex = 0
        Else
            CheckedListBox1.SelectedIndex = 1
        End If

        ' Val reads the leading number of the order box, so "12abc" gives 12 and an empty box
        ' gives 0. ISNULL(MAX(...),0) makes both lookups return 0 instead of NULL when no row
        ' matches, so numplanilla is also 0 when no order is found.
        codplanilla = Funcion.ExecuteScalar("SELECT ISNULL(MAX(CODPLANILLA),0) AS maximo FROM ORDENPAGO where NROORDEN =" & CLng(Val(TextBox16.Text)) & " ")
        numplanilla = Funcion.ExecuteScalar("SELECT ISNULL(MAX(NUMPLANILLA),0) AS maximo FROM PLANILLA where CODPLANILLA =" & codplanilla & " ")

        TextBox15.Text = numplanilla
        TextBox15.Tag = codplanilla
    End Sub

    ''' <summary>
    ''' Rebuilds the payment-method grid from the rows stored for the receipt number in TextBox1.
    ''' Each reader row passes through the entry boxes into detFormaPago, and TotalFP runs after
    ''' every row.
    ''' </summary>
    Private Sub CargarFormadePago()
        ' This assigns a new dataset to myDataSet, separate from the header's, so the
        ' payment-method table does not mix with the header table.
        myDataSet = New DataSet

        Dim rs As SqlDataReader = ZenriTro.Paganzas_FormaPago(Me.TextBox1.Text, EmpCodigo)
        crearTablaFormaPago()
        limpiarFP()
        Try
            Do While rs.Read
                Me.TextBox51.Text = rs("NUMTIPOPAGO")
                Me.TextBox51.Tag = rs("CODTIPOPAGO")
                Me.TextBox24.Text = rs("DESTIPOPAGO")
                Me.TextBox50.Text = rs("NUMMONEDA")
                Me.TextBox50.Tag = rs("CODMONEDA")
                Me.TextBox25.Text = rs("DESMONEDA")
                Me.TxtMoneda5.Text = rs("COTIZACION1")
                Me.TxtMoneda6.Text = rs("COTIZACION2")
                Me.TxtMoneda4.Text = rs("IMPORTE")
                Me.TxtMoneda5.TextoText(Me.TxtMoneda5.Text)
                Me.TxtMoneda6.TextoText(Me.TxtMoneda6.Text)
                Me.TxtMoneda4.TextoText(Me.TxtMoneda4.Text)

                MakeDatasetFormaPago()
                limpiarFP()
                TotalFP()
            Loop
        Catch ex As Exception
            ' A failing row only shows a message box. Rows already added stay, and the Finally
            ' block still binds the grid.
            MsgBox(ex.Message)
        Finally
            rs.Close()
            MakeStyleFormaPago()
            dgformas.DataSource = myDataSet.tables("detFormaPago")
        End Try

    End Sub
    ''' <summary>
    ''' Loads the cheque identified by codcheque as payment lines with the fixed type CHE (code 2).
    ''' It also fills the bank, slip, due date and beneficiary boxes and copies the account into
    ''' numcuenta for each row. It then appends the commission lines through CargarFormadePagoFac.
    ''' </summary>
    Private Sub CargarFormadePagocHE()
        myDataSet = New DataSet
        Dim rs2 As SqlDataReader
        rs2 = ZenriTro.DsCheques(CStr(codcheque), EmpCodigo)

        crearTablaFormaPago()
        limpiarFP()
        Try

            Do While rs2.Read
                Me.TextBox51.Text = "CHE"
                Me.TextBox51.Tag = 2
                Me.TextBox24.Text = "CHEQUE"
                Me.TextBox50.Text = rs2("NUMMONEDA")
                Me.TextBox50.Tag = rs2("CODMONEDA")
                Me.TextBox25.Text = rs2("DESMONEDA")
                Me.TxtMoneda5.Text = rs2("COTIZACION1")
                ' Both quote boxes receive the COTIZACION1 column of the cheque row.
                Me.TxtMoneda6.Text = rs2("COTIZACION1")
                Me.TxtMoneda4.Text = rs2("IMPORTE")
                Me.TxtMoneda5.TextoText(Me.TxtMoneda5.Text)
                Me.TxtMoneda6.TextoText(Me.TxtMoneda6.Text)
                Me.TxtMoneda4.TextoText(Me.TxtMoneda4.Text)

                Me.TextBox7.Text = rs2("NumBanco")
                Me.TextBox7.Tag = rs2("CODBanco")
                Me.TextBox8.Text = rs2("DesBanco")
                Me.TextBox11.Text = rs2("NUMBOLETA")
                Me.TextBox13.Text = rs2("VENCIMIENTO")
                Me.TextBox14.Text = rs2("NOMBREBENE")

                numcuenta = rs2("numcuenta")

                MakeDatasetFormaPago()
                limpiarFP()

            Loop
            rs2.Close()
            ' The commission lines are added to the detFormaPago table created above, so the grid
            ' shows cheque and commission lines together.
            Call CargarFormadePagoFac()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            rs2.Close()
            MakeStyleFormaPago()
            dgformas.DataSource = myDataSet.tables("detFormaPago")
        End Try
    End Sub

    ''' <summary>
    ''' Appends one commission line per row that FP2 returns for codplanilla, with the fixed type
    ''' COMI (code 13) and TOTALCOMISION as the amount. It creates no table or dataset of its own,
    ''' so a caller must have run crearTablaFormaPago and set codplanilla first.
    ''' </summary>
    Private Sub CargarFormadePagoFac()
        Dim rs2 As SqlDataReader
        Try
            rs2 = ZenriTro.FP2(codplanilla)

            Do While rs2.Read

                Me.TextBox51.Text = "COMI"
                Me.TextBox51.Tag = 13
                Me.TextBox24.Text = "COMISION CASA COMERCIAL"
                Me.TextBox50.Text = rs2("NUMMONEDA")
                Me.TextBox50.Tag = rs2("CODMONEDA")
                Me.TextBox25.Text = rs2("DESMONEDA")
                Me.TxtMoneda5.Text = rs2("COTIZACION1")
                Me.TxtMoneda6.Text = rs2("COTIZACION1")
                Me.TxtMoneda4.Text = rs2("TOTALCOMISION")
                Me.TxtMoneda5.TextoText(Me.TxtMoneda5.Text)
                Me.TxtMoneda6.TextoText(Me.TxtMoneda6.Text)
                Me.TxtMoneda4.TextoText(Me.TxtMoneda4.Text)
                MakeDatasetFormaPago()
                limpiarFP()

            Loop

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            rs2.Close()
            MakeStyleFacturas()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the invoice grid from the instalments of the planilla codplanilla. Each row is
    ''' labelled ORDEN DE COMPRA and shows the order number, with the purchase code kept in the tag.
    ''' </summary>
    Private Sub CargarFacturaApagar()

        Dim cod As String = "O_COMPRA"
        Dim Des As String = "ORDEN DE COMPRA"

        myDataSet2 = New DataSet
        MakeTableFacturas()
        Dim rs As SqlDataReader = ZenriTro.CargarDetallePlanilla(codplanilla)
        limpiarFactura()

        'cotizar facturas a pagar
        Try
            While rs.Read

                TextBox23.Text = Des
                TextBox18.Text = rs("NROORDEN")
                TextBox18.Tag = rs("CODCOMPRA")
                TextBox20.Text = rs("NUMMONEDA")
                TextBox20.Tag = rs("CODMONEDA")
                TextBox19.Text = rs("NUMEROCUOTA")
                TextBox19.Tag = 0
                TxtMoneda13.Text = rs("IMPORTECUOTA")
                TxtMoneda11.Text = rs("COTIZACION1")
                TxtMoneda9.Text = rs("IMPORTECUOTA")
                ' These three totals are overwritten on every row, so after the loop they hold the
                ' values of the last row read; with no rows they keep their earlier values.
                totalfactura = rs("TOTALFACTURAS")
                totalcomision = rs("TOTALCOMISION")
                totalplanilla = rs("TOTALPLANILLA")

                ' The instalment is taken to the receipt currency at the receipt's quote (TxtMoneda25).
                If Me.TextBox20.Tag <> Me.TextBox6.Tag Then
                    ' Example: an instalment of 100 at quote 7.5 with 1 in TxtMoneda25 becomes
                    ' 750. The result is rounded to cantdecimalRecibo decimals, and a value of 0
                    ' in TxtMoneda25 would make the division fail.
                    TxtMoneda9.Text = Math.Round((CDbl(TxtMoneda13.Text) * CDbl(TxtMoneda11.Text)) / CDbl(TxtMoneda25.Text), cantdecimalRecibo)
                End If

                ' TxtMoneda14 keeps the instalment in its own currency, while TxtMoneda9 holds the
                ' amount in the receipt currency.
                TxtMoneda14.Text = rs("IMPORTECUOTA")
                Me.TxtMoneda11.TextoSQL(Me.TxtMoneda11.Text)
                Me.TxtMoneda13.TextoSQL(Me.TxtMoneda13.Text)

                Me.TxtMoneda9.TextoSQL(Me.TxtMoneda9.Text)
                Me.TxtMoneda14.TextoSQL(Me.TxtMoneda14.Text)
                MakeDatasetFacturas()
                limpiarFactura()
            End While
        Finally
            ' There is no Catch here, so a read or conversion error reaches the caller; the
            ' Finally block still closes the reader.
            rs.Close()
        End Try

        MakeStyleFacturas()
        dgFacturas.DataSource = myDataSet2.tables("detFactura")

    End Sub
    ''' <summary>
    ''' Rebuilds the invoice grid from the invoices affected by the receipt in TextBox1. It uses the
    ''' same staging boxes and the same currency conversion as CargarFacturaApagar, so the grid
    ''' looks the same.
    ''' </summary>
    Private Sub CargarFacturaAfectada()

        myDataSet2 = New DataSet
        MakeTableFacturas()
        Dim rs As SqlDataReader = ZenriTro.Paganzas_FacturaAfectada(Me.TextBox1.Text, EmpCodigo)

        limpiarFactura()

        'cotizar facturas a pagar
        Try
            While rs.Read
                TextBox17.Text = rs("NUMTIPOCOMPRO")
                TextBox23.Text = rs("DESCOMPROBANTE")
                TextBox18.Text = rs("NUMCOMPRA")
                TextBox18.Tag = rs("CODCOMPRA")
                TextBox20.Text = rs("NUMMONEDADEB")
                TextBox20.Tag = rs("CODMONEDADEBITO")
                TextBox19.Text = rs("NUMEROCUOTA")
                TextBox19.Tag = 0
                TxtMoneda13.Text = rs("IMPORTEDEBITO")
                TxtMoneda11.Text = rs("COTIZACION1DEBITO")
                TxtMoneda9.Text = rs("IMPORTEDEBITO")
                If Me.TextBox20.Tag <> Me.TextBox6.Tag Then
                    ' Unlike the instalment loader, the divisor here is the receipt quote stored
                    ' with each row (COTIZACIONRECIBO), not the box value. Saved receipts are
                    ' therefore converted at the quote they were recorded with.
                    TxtMoneda9.Text = Math.Round((CDbl(TxtMoneda13.Text) * CDbl(TxtMoneda11.Text)) / rs("COTIZACIONRECIBO"), cantdecimalRecibo)
                End If
                TxtMoneda14.Text = rs("IMPORTEDEBITO")
                Me.TxtMoneda11.TextoSQL(Me.TxtMoneda11.Text)
                Me.TxtMoneda13.TextoSQL(Me.TxtMoneda13.Text)
                Me.TxtMoneda9.TextoSQL(Me.TxtMoneda9.Text)
                Me.TxtMoneda14.TextoSQL(Me.TxtMoneda14.Text)
                MakeDatasetFacturas()
                limpiarFactura()
            End While
        Finally
            rs.Close()
        End Try

        MakeStyleFacturas()
        dgFacturas.DataSource = myDataSet2.tables("detFactura")

    End Sub

    ''' <summary>
    ''' Creates an empty detFormaPago table with 21 columns and replaces any previous one. The Add
    ''' calls set the column order, which differs from the variable numbering: CodTipoPago comes
    ''' before DesPago and CodBanco after Numerocuenta. That order is the one a grid shows by
    ''' default and the one positional indexes see, so reordering the Add calls changes both.
    ''' Amounts and quotes are stored as strings, while codes and the decimal count are Long.
    ''' </summary>
    Private Sub crearTablaFormaPago()
        detFormaPago = New DataTable("detFormaPago")
        Dim col1 As New DataColumn("Lin", GetType(Long))
        Dim col2 As New DataColumn("TipoPago", GetType(String))
        Dim col3 As New DataColumn("DesPago", GetType(String))
        Dim col4 As New DataColumn("CodTipoPago", GetType(Long))
        Dim col5 As New DataColumn("Moneda", GetType(String))
        Dim col6 As New DataColumn("DesMoneda", GetType(String))
        Dim col7 As New DataColumn("CodMoneda", GetType(Long))
        Dim col8 As New DataColumn("Importe", GetType(String))
        Dim col9 As New DataColumn("ImpRecibo", GetType(String))
        Dim col10 As New DataColumn("Cotizacion1", GetType(String))
        Dim col11 As New DataColumn("Cotizacion2", GetType(String))
        Dim col12 As New DataColumn("CantidadDecimales", GetType(Long))

        Dim col13 As New DataColumn("ImporteMonedaPrincipal", GetType(String))
        Dim col14 As New DataColumn("DecimalMonedaPrincipal", GetType(String))

        Dim col15 As New DataColumn("NumBanco", GetType(String))
        Dim col16 As New DataColumn("DesBanco", GetType(String))
        Dim col17 As New DataColumn("CodBanco", GetType(Long))
        Dim col18 As New DataColumn("NumeroCheque", GetType(String))
        Dim col19 As New DataColumn("Numerocuenta", GetType(String))
        Dim col20 As New DataColumn("Vencimiento", GetType(String))
        Dim col21 As New DataColumn("Beneficiario", GetType(String))
        detFormaPago.Columns.Add(col1)
        detFormaPago.Columns.Add(col2)
        detFormaPago.Columns.Add(col4)
        detFormaPago.Columns.Add(col3)
        detFormaPago.Columns.Add(col5)
        detFormaPago.Columns.Add(col6)
        detFormaPago.Columns.Add(col7)
        detFormaPago.Columns.Add(col8)
        detFormaPago.Columns.Add(col9)
        detFormaPago.Columns.Add(col10)
        detFormaPago.Columns.Add(col11)
        detFormaPago.Columns.Add(col12)
        detFormaPago.Columns.Add(col13)
        detFormaPago.Columns.Add(col14)
        detFormaPago.Columns.Add(col15)
        detFormaPago.Columns.Add(col16)
        detFormaPago.Columns.Add(col18)
        detFormaPago.Columns.Add(col19)
        detFormaPago.Columns.Add(col17)
        detFormaPago.Columns.Add(col20)
        detFormaPago.Columns.Add(col21)
    End Sub
End Class
End Namespace
