' Keeps the list of debit instalments being paid on this form in the detFactura table, which is
' bound to dgFacturas. The entry fields are filled by hand or through the '*' lookups.
' AgregarFactura validates them, MakeDatasetFacturas appends a row or overwrites the row chosen
' earlier, MakeStyleFacturas restyles the grid and TotalFacturas refreshes the totals. A click on
' the grid loads a row back through CargarLineaFactura, which sets EstadoFactura to 2 and
' LineaFactu to that row's Lin, and EliminarFactura uses the same LineaFactu to delete a row. Lin
' is kept equal to row position plus one, because the editing, loading and deleting code index
' rows as LineaFactu - 1.
Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the entry fields into one detFactura row, converting between currencies when needed,
    ''' and ends by recomputing the totals; it relies on AgregarFactura having checked the required
    ''' fields first.
    ''' </summary>
    Private Sub MakeDatasetFacturas()
        Dim CantidadDecimales, FilaNueva As Integer
        Dim Saldo, SaldoCuota, ImpAfectarReal, ImpReal, SaldoOriginal, ImpAfectar, Total, TotComision As Decimal
        ' Once a line exists, the provider is locked, so all lines belong to the provider that the
        ' lookups filter on; EliminarFactura unlocks it when the list becomes empty.
        TextBox3.Enabled = False
        ' Empty numeric boxes are set to 0 so the CDec calls below receive a number rather than an
        ' empty string, which CDec cannot convert.
        If TxtMoneda9.Text.Length = 0 Then
            TxtMoneda9.Text = 0
        End If
        If TxtMoneda11.Text.Length = 0 Then
            TxtMoneda11.Text = 0
        End If
        If TextBox9.Text.Length = 0 Then
            TextBox9.Text = 0
        End If

        If TxtMoneda14.Text.Length = 0 Then
            TxtMoneda14.Text = 0
        End If
        SaldoCuota = CDec(TxtMoneda14.Text)
        Total = CDec(TxtMoneda11.Text)
        TotComision = CDec(TxtMoneda25.Text)
        ' The rounding precision for the instalment-currency amount comes from the currency code
        ' held in TextBox20.Tag.
        CantidadDecimales = DecimalMoneda(CLng(TextBox20.Tag))
        ImpReal = Nothing
        ImpReal = System.Math.Round(ImpReal, CantidadDecimales)
        ' Instalment balance in the principal currency, stored as saldoMonedaPrincipal; a balance
        ' of 40 at a debit rate of 5 gives 200.
        Saldo = System.Math.Round(SaldoCuota * Total, candecimalMonedaPrincipal)
        ' With equal currency codes the applied amount is simply the amount typed in TxtMoneda9;
        ' only the branch below converts it.
        ImpReal = CDec(TxtMoneda9.Text)
        ImpAfectar = CDec(TxtMoneda9.Text)

        If TextBox6.Tag <> TextBox20.Tag Then
            ' When the two currency codes differ, the entered amount is converted as ImpAfectar *
            ' day rate / debit rate. For example, 100 at rates 5 and 2 gives 250, rounded to the
            ' installment currency's decimals. AgregarFactura requires a debit rate in this case,
            ' so the zero default above does not reach this Decimal division.
            ImpReal = System.Math.Round(ImpAfectar * TotComision / Total, CantidadDecimales)

        End If

        ' Entered amount in the principal currency at the day rate, stored as
        ' ImpAfectarMonedaPrincipal; 100 at a day rate of 5 gives 500.
        ImpAfectarReal = System.Math.Round(ImpAfectar * TxtMoneda25.Text, candecimalMonedaPrincipal)
        ' Instalment balance expressed in the receipt currency, used below to recognise a full
        ' payment; a balance of 40 with a debit rate of 2 and a day rate of 5 gives 16.
        ' TxtMoneda25 must hold a nonzero number here even when the currencies match.
        SaldoOriginal = System.Math.Round(SaldoCuota * TxtMoneda11.Text / TxtMoneda25.Text, cantdecimalRecibo)

        ' The applied amount never exceeds the instalment balance: a converted 45 against a
        ' balance of 40 stores Importe 40, while ImpRecibo still keeps what was typed.
        If ImpReal > SaldoCuota Then
                ImpReal = SaldoCuota
        Else
            If ImpReal < SaldoCuota Then
                ' An entry exactly equal to the converted balance settles the instalment, so
                ' Importe is set to the balance itself; this stops rounding in the conversion from
                ' leaving a small remainder such as 39.99.
                If CDec(ImpAfectar) = CDec(SaldoOriginal) Then
                    ImpReal = SaldoCuota
                End If
            End If

        End If

        ' The table is attached to myDataSet2 once, so that binding the grid by the name
        ' "detFactura" finds it.
        If myDataSet2.Tables.Contains("detFactura") = False Then
            myDataSet2.Tables.Add(detFactura)
        End If


        ' Edit mode set by CargarLineaFactura; the loaded row is overwritten in place, and both
        ' markers are reset afterwards so the next entry appends.
        If EstadoFactura = 2 Then
            detFactura.Rows(LineaFactu - 1)("TipoCompro") = TextBox17.Text
            detFactura.Rows(LineaFactu - 1)("NumCompra") = TextBox18.Text
            detFactura.Rows(LineaFactu - 1)("Cuota") = TextBox19.Text
            detFactura.Rows(LineaFactu - 1)("Saldo") = SaldoCuota
            detFactura.Rows(LineaFactu - 1)("Moneda") = TextBox20.Text
            detFactura.Rows(LineaFactu - 1)("CodMoneda") = TextBox20.Tag
            detFactura.Rows(LineaFactu - 1)("CodCompra") = TextBox18.Tag
            detFactura.Rows(LineaFactu - 1)("Importe") = ImpReal
            detFactura.Rows(LineaFactu - 1)("CotizacionDebito") = TxtMoneda11.Text
            detFactura.Rows(LineaFactu - 1)("CotizacionDia") = TxtMoneda25.Text
            detFactura.Rows(LineaFactu - 1)("ImpRecibo") = ImpAfectar
            detFactura.Rows(LineaFactu - 1)("CantidadDecimales") = CantidadDecimales
            detFactura.Rows(LineaFactu - 1)("FecVcto") = TextBox21.Text
            detFactura.Rows(LineaFactu - 1)("saldoMonedaPrincipal") = Saldo
            detFactura.Rows(LineaFactu - 1)("CodPagare") = TextBox19.Tag
            detFactura.Rows(LineaFactu - 1)("SaldoCuota") = TxtMoneda14.Text
            detFactura.Rows(LineaFactu - 1)("ImpAfectarMonedaPrincipal") = ImpAfectarReal
            LineaFactu = 0
            EstadoFactura = 0
        Else
            ' New rows get Lin = count + 1, and the row just added with Rows.Add is addressed as
            ' FilaNueva - 1.
            FilaNueva = detFactura.Rows.Count + 1
            Dim MyRow As DataRow
            MyRow = detFactura.NewRow
            MyRow("Lin") = FilaNueva
            detFactura.Rows.Add(MyRow)
            detFactura.Rows(FilaNueva - 1).Item("TipoCompro") = TextBox17.Text
            detFactura.Rows(FilaNueva - 1).Item("NumCompra") = TextBox18.Text
            detFactura.Rows(FilaNueva - 1).Item("Cuota") = TextBox19.Text
            detFactura.Rows(FilaNueva - 1).Item("Saldo") = SaldoCuota
            detFactura.Rows(FilaNueva - 1).Item("Moneda") = TextBox20.Text
            detFactura.Rows(FilaNueva - 1).Item("CodMoneda") = TextBox20.Tag
            detFactura.Rows(FilaNueva - 1).Item("CodCompra") = TextBox18.Tag
            detFactura.Rows(FilaNueva - 1).Item("Importe") = ImpReal
            detFactura.Rows(FilaNueva - 1).Item("CotizacionDebito") = TxtMoneda11.Text
            detFactura.Rows(FilaNueva - 1).Item("CotizacionDia") = TxtMoneda25.Text
            detFactura.Rows(FilaNueva - 1).Item("ImpRecibo") = ImpAfectar
            detFactura.Rows(FilaNueva - 1).Item("CantidadDecimales") = CantidadDecimales

            detFactura.Rows(FilaNueva - 1).Item("FecVcto") = TextBox21.Text
            detFactura.Rows(FilaNueva - 1).Item("saldoMonedaPrincipal") = Saldo
            detFactura.Rows(FilaNueva - 1).Item("ImpAfectarMonedaPrincipal") = ImpAfectarReal

            detFactura.Rows(FilaNueva - 1).Item("CodPagare") = TextBox19.Tag
            detFactura.Rows(FilaNueva - 1).Item("SaldoCuota") = TxtMoneda14.Text
        End If
        TotalFacturas()
    End Sub
    ''' <summary>
    ''' Builds the grid layout for the detFactura table; MappingName must match the table name, and
    ''' only the listed columns are displayed, so codes such as CodMoneda stay hidden.
    ''' </summary>
    Private Sub MakeStyleFacturas()
        Dim aStyle As New DataGridTableStyle
        Dim fColumn As DataGridTextBoxColumn

        aStyle.MappingName = "detFactura"
        aStyle.AlternatingBackColor = Color.LightGray

        ' Lin is the first column on purpose, because dgFacturas_MouseUp reads column 0 of the
        ' clicked row as the line number.
        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "Lin"
        fColumn.HeaderText = "Lin"
        fColumn.Width = 20
        aStyle.GridColumnStyles.Add(fColumn)

        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "TipoCompro"
        fColumn.HeaderText = "Comprobte"
        fColumn.Width = 70
        aStyle.GridColumnStyles.Add(fColumn)

        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "NumCompra"
        fColumn.HeaderText = "Numero"
        fColumn.Width = 90
        aStyle.GridColumnStyles.Add(fColumn)

        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "Cuota"
        fColumn.HeaderText = "Nro.Cuota"
        fColumn.Width = 90
        aStyle.GridColumnStyles.Add(fColumn)

        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "ImpRecibo"
        fColumn.HeaderText = "Importe a Pagar"
        fColumn.Width = 130
        aStyle.GridColumnStyles.Add(fColumn)

        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "Moneda"
        fColumn.HeaderText = "Moneda"
        fColumn.Width = 60
        aStyle.GridColumnStyles.Add(fColumn)

        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "CotizacionDebito"
        fColumn.HeaderText = "Cotizacion"
        fColumn.Width = 90
        aStyle.GridColumnStyles.Add(fColumn)

        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "Importe"
        fColumn.HeaderText = "Importe Afectar"
        fColumn.Width = 100
        aStyle.GridColumnStyles.Add(fColumn)

        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "FecVcto"
        fColumn.HeaderText = "Vencimiento"
        fColumn.Width = 90
        aStyle.GridColumnStyles.Add(fColumn)

        fColumn = New DataGridTextBoxColumn
        fColumn.MappingName = "SaldoCuota"
        fColumn.HeaderText = "Saldo Cuota Debito"
        fColumn.Width = 90
        aStyle.GridColumnStyles.Add(fColumn)

        aStyle.SelectionBackColor = Color.PaleGreen
        dgFacturas.ReadOnly = True
        ' Clearing first is required because this runs after every add and delete, and the style
        ' collection does not accept two styles with the same mapping name.
        dgFacturas.TableStyles.Clear()
        dgFacturas.TableStyles.Add(aStyle)

    End Sub
    ''' <summary>
    ''' Resets edit mode so that the next AgregarFactura appends a new row instead of overwriting
    ''' the row that was loaded.
    ''' </summary>
    Public Sub AgregarNuevaFactura()
        EstadoFactura = 0
        Me.limpiarFactura()
        Me.TextBox17.Focus()
    End Sub
    ''' <summary>
    ''' Copies row LineaFactu back into the entry fields and switches to edit mode. The day rate in
    ''' TxtMoneda25 and the type code in TextBox17.Tag are not restored, so an update uses their
    ''' current values.
    ''' </summary>
    Public Sub CargarLineaFactura()
        TextBox17.Text = detFactura.Rows(LineaFactu - 1)("TipoCompro")
        TextBox18.Text = detFactura.Rows(LineaFactu - 1)("NumCompra")
        TextBox19.Text = detFactura.Rows(LineaFactu - 1)("Cuota")
        ' The stored ImpRecibo, the amount as typed, is reloaded rather than Importe, so saving
        ' recomputes the conversion and the cap from the original entry.
        TxtMoneda9.Text = detFactura.Rows(LineaFactu - 1)("ImpRecibo")
        TextBox20.Text = detFactura.Rows(LineaFactu - 1)("Moneda")
        TxtMoneda11.Text = detFactura.Rows(LineaFactu - 1)("CotizacionDebito")
        TxtMoneda14.Text = detFactura.Rows(LineaFactu - 1)("SaldoCuota")
        TextBox21.Text = detFactura.Rows(LineaFactu - 1)("FecVcto")
        TextBox20.Tag = detFactura.Rows(LineaFactu - 1)("CodMoneda")
        TextBox18.Tag = detFactura.Rows(LineaFactu - 1)("CodCompra")
        TextBox19.Tag = detFactura.Rows(LineaFactu - 1)("CodPagare")
        TextBox17.Focus()
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        TxtMoneda14.TextoSQL(TxtMoneda14.Text)
        EstadoFactura = 2
        TotalFacturas()
    End Sub
    ''' <summary>
    ''' Checks the required fields in order, showing a message and focusing the first missing one
    ''' without changing the list, then builds the row, restyles the grid and rebinds it in that
    ''' order.
    ''' </summary>
    Public Sub AgregarFactura()
        If TextBox17.Text.Length = 0 Then
            Mensaje("Ingrese Tipo de Comprobante")
            TextBox17.Focus()
            Exit Sub
        End If
        If TextBox18.Text.Length = 0 Then
            Mensaje("Ingrese Número de Comprobante")
            TextBox18.Focus()
            Exit Sub
        End If
        If TextBox19.Text.Length = 0 Then
            Mensaje("Ingrese el Número de Cuota")
            TextBox19.Focus()
            Exit Sub
        End If
        If TxtMoneda9.Text.Length = 0 Then
            Mensaje("Ingrese Monto a Cobrar")
            TxtMoneda9.Focus()
            Exit Sub
        End If
        ' A debit rate is needed only when the currency codes in TextBox6.Tag and TextBox20.Tag
        ' differ.
        If TextBox6.Tag <> TextBox20.Tag Then
            If TxtMoneda11.Text.Length = 0 Then
                Mensaje("Ingrese la Cotizacion")
                TxtMoneda11.Focus()
                Exit Sub
            End If
        End If

        Call MakeDatasetFacturas()
        Call MakeStyleFacturas()
        dgFacturas.DataSource = myDataSet2.tables("detFactura")
    End Sub
    ''' <summary>
    ''' Resets the entry fields to an empty line; the code tags go back to 0. TextBox17.Tag and the
    ''' day rate in TxtMoneda25 are left as they are.
    ''' </summary>
    Private Sub limpiarFactura()

        TextBox17.Text = ""
        TextBox23.Text = ""
        TextBox18.Text = ""
        TextBox19.Text = ""
        TextBox19.Tag = 0
        TextBox20.Text = ""
        TextBox20.Tag = 0
        TxtMoneda13.Text = ""
        TxtMoneda13.Tag = 0
        TxtMoneda14.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda11.Text = ""
        TextBox21.Text = ""
        TextBox17.Focus()
    End Sub
    ''' <summary>
    ''' LineaFactu of 0 means no row is selected, so nothing happens; otherwise the user must
    ''' confirm in frmMensaje before the row is removed.
    ''' </summary>
    Private Sub EliminarFactura()
        If LineaFactu = 0 Then
            Exit Sub
        End If
        Dim fMensaje As New frmMensaje
        fMensaje.lblMensaje.Text = "Desea eliminar el comprobante"
        fMensaje.ShowDialog()
        If fMensaje.DialogResult = System.Windows.Forms.DialogResult.Yes Then
            Dim myDataSet As New DataSet, i As Integer

            i = LineaFactu - 1
            detFactura.Rows(i).Delete()
            For i = 0 To detFactura.Rows.Count - 1
                detFactura.Rows(i).Item("Lin") = i + 1
            Next
            MakeStyleFacturas()

            dgFacturas.DataSource = myDataSet2.tables("detFactura")

            limpiarFactura()
            LineaFactu = 0
            EstadoFactura = 0
            If detFactura.Rows.Count = 0 Then
                TextBox3.Enabled = True
            End If
        End If
        ' The dialog is disposed whether or not the user confirmed.
        fMensaje.Dispose()
    End Sub
    ''' <summary>
    ''' Sums ImpRecibo over all lines and shows the remainder against TxtMoneda1. For example, a
    ''' total of 1000 with lines of 300 and 200 shows 500. While a line is loaded for editing
    ''' (EstadoFactura = 2), TxtMoneda14 keeps that line's instalment balance.
    ''' </summary>
    Private Sub TotalFacturas()

        Dim LinFactura As Integer
        Dim TCompra, TImporte As Decimal

        TCompra = 0
        TImporte = 0

        For LinFactura = 1 To detFactura.Rows.Count
            ' The sum uses ImpRecibo, the amount as typed in receipt terms, not the capped
            ' Importe.
            TCompra = TCompra + detFactura.Rows(LinFactura - 1).Item("ImpRecibo")
        Next

        TImporte = CDec(TxtMoneda1.Text) - TCompra

        ' Outside edit mode the same box shows the sum of all lines instead.
        If EstadoFactura <> 2 Then TxtMoneda14.TextoText(TCompra)

        TxtMoneda12.TextoText(totalcomision)
        TxtMoneda15.TextoText(TImporte)
    End Sub

    ''' <summary>
    ''' Enter moves to the purchase number; '*' (character code 42) opens a lookup of this
    ''' provider's instalments whose balance is not zero.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)

        If tecla = Keys.Enter Then
            TextBox18.Focus()
        End If
        If tecla = 42 Then

            ' Reset to 0 so that a nonzero value after Buscar_Tabla means the user picked an
            ' entry.
            Campo_clave_tablas = 0
            CodigoBus = "F.CODCOMPRA"
            DescripcionBus = "CAST(C.NUMCOMPRA AS VARCHAR) + ' ' + RTRIM(T.NUMTIPOCOMPRO) + ' - CUOTA ' + CAST(F.NUMEROCUOTA AS VARCHAR) + ' - VENCE EL ' + CONVERT(VARCHAR(10), F.FECHAVCTO, 103)"
            NumCodigoBus = "LTRIM(STR(SALDOCUOTA,20,  2))"
            NombretablaBus = "FACTURAPAGAR F INNER JOIN COMPRAS C ON C.CODCOMPRA = F.CODCOMPRA INNER JOIN TIPOCOMPROBANTE T ON C.CODCOMPROBANTE = T.CODCOMPROBANTE"
            ' The filter string ends with an open comparison on F.CODEMPRESA that the string
            ' itself does not complete; the provider code is inserted as plain integer text
            ' through CodigoNumerico.
            Buscar_Tabla(Principal.NombretablaBus, Principal.DescripcionBus, Principal.CodigoBus, Principal.NumCodigoBus, "Buscar Débito", "F.SALDOCUOTA <> 0 AND C.CODPROVEEDOR = " & CodigoNumerico(TextBox3.Tag) & " AND F.CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                ' The picked key is a purchase code, so the voucher type is looked up through
                ' COMPRAS first and then its code and description through TIPOCOMPROBANTE.
                TextBox17.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, EmpCodigo)
                TextBox17.Text = sentFuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", TextBox17.Tag, EmpCodigo)
                TextBox23.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", TextBox17.Tag, EmpCodigo)
                TextBox18.Text = sentFuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, Principal.EmpCodigo)
                TextBox18.Focus()
            End If
            ' Setting tecla to 0 marks the '*' as handled so it is not typed into the box; Enter
            ' is not suppressed.
            tecla = 0
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub dgFacturas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgFacturas.MouseUp
        Dim frmGrilla As DataGrid
        Dim myHitTestInfo As DataGrid.HitTestInfo

        Try
            frmGrilla = CType(sender, DataGrid)
            myHitTestInfo = frmGrilla.HitTest(e.X, e.Y)
            ' HitTest returns a row of -1 off the data rows, so reading the cell fails, the empty
            ' Catch swallows the error and no line is loaded.
            LineaFactu = dgFacturas.Item(myHitTestInfo.Row, 0)
            dgFacturas.Select(myHitTestInfo.Row)
            CargarLineaFactura()
        Catch
        Finally
        End Try

    End Sub

    Private Sub CmdBorrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar1.Click
        Call EliminarFactura()
        Call TotalFacturas()
    End Sub

    ''' <summary>
    ''' Runs only while cmdGrabar is enabled and needs a provider first. A code of 0 from
    ''' Validar_Tabla is treated as an unknown voucher type, and a description of "0" is shown as
    ''' blank.
    ''' </summary>
    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox3.Text.Length = 0 Then
                Mensaje("Ingrese Codigo del Proveedor")
                TextBox3.Focus()
                Exit Sub
            End If
            If TextBox17.Text.Trim.Length > 0 Then
                TextBox17.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox17.Text, EmpCodigo)
                If TextBox17.Tag = 0 Then
                    Mensaje("Tipo de comprobante no esta definido")
                    TextBox17.Focus()
                    Exit Sub
                Else
                    TextBox23.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox17.Text, EmpCodigo)
                    If TextBox23.Text = "0" Then
                        TextBox23.Text = ""
                    End If
                End If
            Else
                TextBox23.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' '*' looks up this provider's purchases of the chosen voucher type that still have an unpaid
    ''' instalment. The inner join with ORDENPAGO lists only purchases with a payment order, and
    ''' DISTINCT collapses the one row per instalment into one per purchase.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)

        If tecla = Keys.Enter Then
            TextBox19.Focus()
        End If
        If tecla = 42 Then

            Campo_clave_tablas = 0
            CodigoBus = " DISTINCT F.CODCOMPRA"
            DescripcionBus = "RTRIM(C.NUMCOMPRA)+ ' ' + RTRIM(T.NUMTIPOCOMPRO)+ ' ' + CONVERT(VARCHAR(10), FECHACOMPRA, 103) "
            NumCodigoBus = "CONVERT(VARCHAR(20),OP.NROORDEN) + ' OP'"
            NombretablaBus = "FACTURAPAGAR F INNER JOIN COMPRAS C ON C.CODCOMPRA = F.CODCOMPRA INNER JOIN TIPOCOMPROBANTE T ON C.CODCOMPROBANTE = T.CODCOMPROBANTE INNER JOIN ORDENPAGO OP ON OP.CODCOMPRA = C.CODCOMPRA"
            Buscar_Tabla(Principal.NombretablaBus, Principal.DescripcionBus, Principal.CodigoBus, Principal.NumCodigoBus, "Buscar Compra", "F.SALDOCUOTA <> 0 AND C.CODPROVEEDOR = " & CodigoNumerico(TextBox3.Tag) & "  AND C.CODCOMPROBANTE = " & CodigoNumerico(TextBox17.Tag) & " AND F.CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox18.Tag = Val(Campo_clave_tablas)
                TextBox18.Text = sentFuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, Principal.EmpCodigo)
                TextBox19.Focus()
            End If
            tecla = 0
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Val reads the leading number of the text and CLng rounds it to an integer, so a tag of
    ''' "12abc" gives "12"; invariant culture keeps the digits free of any locale formatting.
    ''' </summary>
    Private Function CodigoNumerico(ByVal valor As Object) As String
        Return CLng(Val(valor)).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
End Namespace
