' Handles payment ("paganza") records tied to a supplier's payment order, including their
' payment-method and cheque lines. EncontrarPago loads a saved payment into myDataSet, binds the
' header fields to its "Table", then reloads the payment-method lines and totals. For a new entry,
' TextBox16_Validated checks the typed order number step by step: it must exist, belong to the
' supplier in TextBox3.Tag, have a cheque, not already be used, and have a planilla. Only then
' does it fill TextBox15 and load the planilla's invoices and cheques. The in-memory detPlanilla
' and detCheque tables must be built by their Make* routines before rows are appended to them.
Imports BD.Funcion
Imports Fecha.FechaHora
Imports System.Data
Imports System.Data.SqlClient
Imports vb = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel
Imports Reportes.ReportesCrystal
Imports Reportes
Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LineaFP holds the selected payment-method line, counting from 1, so zero or less means
    ''' nothing is selected and nothing is deleted.
    ''' </summary>
    Private Sub CmdBorrar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar2.Click
        If LineaFP <= 0 Then
            Mensaje("No ha selecionado ningún detalle para eliminar")
        Else
            Dim msg As New frmMensaje
            msg.lblMensaje.Text = "Desea eliminar la Forma de Pago " & TextBox51.Text.Trim & "?"
            msg.ShowDialog()
            ' A result of 6 is DialogResult.Yes. Any other answer leaves detFormaPago untouched,
            ' and the dialog is still disposed below.
            If msg.DialogResult = 6 Then
                Dim LineaFP, i As Integer
                Dim dsFormas As New DataSet
                ' The local LineaFP hides the form field, and Me.LineaFP - 1 turns the selection
                ' into a zero-based row index: a selection of 3 deletes Rows(2).
                LineaFP = Me.LineaFP - 1
                detFormaPago.Rows(LineaFP).Delete()
                For i = 0 To detFormaPago.Rows.Count - 1
                    detFormaPago.Rows(i)("Lin") = i + 1
                Next
                ' Once no payment-method lines remain, the receipt currency and both exchange
                ' rates become editable again.
                If detFormaPago.Rows.Count = 0 Then
                    Me.TextBox6.Enabled = True
                    Me.TxtMoneda25.Enabled = True
                    Me.TxtMoneda26.Enabled = True
                End If
                ' Reapplies the grid style and rebinds the grid, clears the entry fields and
                ' resets EstadoFP to 0, then recomputes the payment-method total without the
                ' deleted line.
                MakeStyleFormaPago()
                dgformas.DataSource = myDataSet.tables("detFormaPago")
                limpiarFP()
                EstadoFP = 0
                TotalFP()

            End If
            msg.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Each of the four invoice-entry fields calls MoverLineaDeb with itself and True when it gains
    ''' focus.
    ''' </summary>
    Private Sub TextBox17_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.GotFocus
        MoverLineaDeb(sender, True)
    End Sub

    Private Sub TextBox19_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.GotFocus
        MoverLineaDeb(sender, True)
    End Sub

    Private Sub TxtMoneda9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda9.GotFocus
        MoverLineaDeb(sender, True)
    End Sub

    ''' <summary>
    ''' The line amount is TxtMoneda9 times TxtMoneda11 divided by the rate in TxtMoneda25, rounded
    ''' to the decimals of the currency whose code is in TextBox20.Tag. For example, 150 * 6900 /
    ''' 7000 = 147.857…, which becomes 147.86 with 2 decimals.
    ''' </summary>
    Private Sub CalcularImporteFactura()
        Dim Cantdecimales As Integer
        Cantdecimales = DecimalMoneda(CLng(TextBox20.Tag))
        TxtMoneda13.Text = Math.Round(CDbl(TxtMoneda9.Text) * CDbl(TxtMoneda11.Text) / CDbl(TxtMoneda25.Text), Cantdecimales)
        TxtMoneda13.TextoSQL(TxtMoneda13.Text) : TxtMoneda13.TextoText(TxtMoneda13.Text)
    End Sub

    Private Sub TextBox18_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.GotFocus
        MoverLineaDeb(sender, True)
    End Sub

    ''' <summary>
    ''' The arrow keys cycle through TextBox17, TextBox18, TextBox19 and TxtMoneda9. Up from
    ''' TextBox17 leaves the block for TextBox2.
    ''' </summary>
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up 'flecha arriba
                TextBox2.Focus()

            Case Keys.Down 'flecha abajo
                TextBox18.Focus()

        End Select

    End Sub

    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
            Case Keys.Down
                TextBox19.Focus()
        End Select
    End Sub

    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox19.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox18.Focus()
            Case Keys.Down
                TxtMoneda9.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Down from the last field wraps back to TextBox17.
    ''' </summary>
    Private Sub TxtMoneda9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox19.Focus()
            Case Keys.Down
                TextBox17.Focus()

        End Select
    End Sub


    ''' <summary>
    ''' Prepares a fresh invoice entry: LineaFactu -1 marks that no existing line is selected, and
    ''' EstadoFactura 0 resets the entry state before focus returns to the first field.
    ''' </summary>
    Private Sub CmdNuevo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        limpiarFactura()
        LineaFactu = -1
        EstadoFactura = 0
        TextBox17.Focus()
    End Sub

    ''' <summary>
    ''' Every binding is cleared before rebinding, because Windows Forms throws when the same
    ''' property of a control is bound twice. Without this, loading a second payment would fail.
    ''' </summary>
    Private Sub EncontrarPago(ByVal CodPaganzas As Long)
        TextBox1.DataBindings.Clear() : TextBox2.DataBindings.Clear() : TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear() : TextBox5.DataBindings.Clear() : TextBox6.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear() : TxtMoneda2.DataBindings.Clear() : TxtMoneda3.DataBindings.Clear()
        TextBox9.DataBindings.Clear() : TextBox12.DataBindings.Clear() : Label9.DataBindings.Clear()
        Label10.DataBindings.Clear() : Label11.DataBindings.Clear() : Label12.DataBindings.Clear()
        TxtMoneda25.DataBindings.Clear() : TxtMoneda26.DataBindings.Clear() 'botones clieente
        myDataSet.Dispose()
        myDataSet.Clear()

        ' All bindings below read the current row of the DataTable named "Table" in the dataset
        ' returned for this payment code and the current company.
        myDataSet = ZenriTro.DsRecorrerDescripcion(CLng(Val(CodPaganzas)), Principal.EmpCodigo)
        ' Several boxes carry the visible number in Text and the internal code in Tag. Other code
        ' reads the Tag: Val(TextBox3.Tag) for the supplier and TextBox6.Tag for the currency
        ' decimals.
        TextBox2.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMSUCURSAL"))
        TextBox2.DataBindings.Add(New Binding("tag", myDataSet, "Table.CODSUCURSAL"))
        Label9.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESSUCURSAL"))

        TextBox3.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMPROVEEDOR"))
        TextBox3.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODPROVEEDOR"))
        Label10.DataBindings.Add(New Binding("Text", myDataSet, "Table.NOMBREPROVEEDOR"))

        TextBox4.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMTIPOCOMPRO"))
        TextBox4.DataBindings.Add(New Binding("Tag", myDataSet, "Table.CODCOMPROBANTE"))
        Label11.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESCOMPROBANTE"))

        TextBox5.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMCOMPROBANTE"))

        TextBox6.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMMONEDARECIBO"))
        TextBox6.DataBindings.Add(New Binding("Tag", myDataSet, "Table.MONEDARECIBO"))
        TxtMoneda25.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION1MR"))
        TxtMoneda26.DataBindings.Add(New Binding("Text", myDataSet, "Table.COTIZACION2MR"))
        Label12.DataBindings.Add(New Binding("Text", myDataSet, "Table.DESMONEDARECIBO"))


        TxtMoneda1.DataBindings.Add(New Binding("Text", myDataSet, "Table.IMPORTERECIBONETO"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", myDataSet, "Table.TOTALDESCUENTO"))

        TextBox9.DataBindings.Add(New Binding("Text", myDataSet, "Table.FECHAPAGO"))
        TextBox12.DataBindings.Add(New Binding("Text", myDataSet, "Table.TIPPAGO"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", myDataSet, "Table.SALDOMONEDARECIBO"))

        ' The money fields are unbound right after being bound. Their Text keeps the value the
        ' binding just loaded, but later edits no longer reach myDataSet.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear() : TxtMoneda3.DataBindings.Clear() : TxtMoneda25.DataBindings.Clear() : TxtMoneda26.DataBindings.Clear()

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text) : TxtMoneda3.TextoSQL(TxtMoneda3.Text) 'botones cliente
        TxtMoneda25.TextoSQL(TxtMoneda25.Text) : TxtMoneda26.TextoSQL(TxtMoneda26.Text)
        ' Must follow the TextBox6 Tag binding, since the decimal count is looked up from the
        ' currency code that binding loaded.
        cantdecimalRecibo = DecimalMoneda(CLng(TextBox6.Tag))
        ''carga detalle FP
        CargarFormadePago()
        TotalFP()
        TotalFacturas()
        ' A TIPPAGO of "1" selects the first item of CheckedListBox1, and any other value selects
        ' the second.
        If TextBox12.Text = "1" Then
            CheckedListBox1.SelectedIndex = 0
        Else
            CheckedListBox1.SelectedIndex = 1
        End If


    End Sub
    ''' <summary> Cotizacion 1 de compra </summary>
    Private Sub cot1compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cot1compra.CheckedChanged
        ' Each of the four rate options copies its stored rate from its Tag into a rate field only
        ' while cmdGrabar is enabled. A loaded record's rates stay as read from the database.
        If cmdGrabar.Enabled = True Then
            TxtMoneda25.Text = cot1compra.Tag
            TxtMoneda25.TextoText(TxtMoneda25.Text)
        End If
    End Sub
    ''' <summary>Cotizacion 1 de venta </summary>
    Private Sub cot1venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cot1venta.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda25.Text = cot1venta.Tag
            TxtMoneda25.TextoText(TxtMoneda25.Text)
        End If
    End Sub
    ''' <summary> Cotizacion 2 de compra </summary>
    Private Sub cot2compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cot2compra.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda26.Text = cot2compra.Tag
            TxtMoneda26.TextoText(TxtMoneda26.Text)
        End If
    End Sub

    ''' <summary> Cotizacion 2 de venta </summary>
    Private Sub cot2venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cot2venta.CheckedChanged
        If cmdGrabar.Enabled = True Then
            TxtMoneda26.Text = cot2venta.Tag
            TxtMoneda26.TextoText(TxtMoneda26.Text)
        End If
    End Sub

    ''' <summary>
    ''' Enter (13) moves focus to TxtMoneda2. An asterisk (42) opens a planilla lookup, but only
    ''' while saving is enabled, limited to planillas whose detail lines belong to the supplier in
    ''' TextBox3.Tag.
    ''' </summary>
    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda2.Focus()
        End If
        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            MdBuscador.Buscar_Tabla("PLANILLADETALLE PD INNER JOIN PLANILLA PL ON PD.CODPLANILLA = PL.CODPLANILLA", "CONVERT(VARCHAR(10),MAX(PL.FECHAPLANILLA),103)", "MAX(PD.CODPLANILLA)", "MAX(PL.NUMPLANILLA)", "Buscar Planilla", "PD.CODPROVEEDOR = " & Val(TextBox3.Tag) & " AND PL.CODEMPRESA = ", "PD.CODPLANILLA", "", "", "", "", "", "", "", "", "", "")
            ' A nonzero key means a planilla was chosen. Its code goes to Tag and its number to
            ' Text, and cancelling leaves both unchanged.
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then
                TextBox15.Tag = MdBuscador.Campo_clave_tablas
                TextBox15.Text = MdBuscador.Campo_numero_tablas
            End If
            ' Zeroing KeyAscii marks the key as handled, so the asterisk is never typed into the
            ' box.
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox15_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.Validated
    End Sub

    Private Sub dgFacturas_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgFacturas.Navigate
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub TextBox15_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox15.TextChanged
    End Sub

    Private Sub TextBox17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged

    End Sub

    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click

    End Sub

    Private Sub TextBox16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox16.TextChanged

    End Sub

    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda1.Focus()
        End If
        ' An asterisk opens a lookup of the supplier's payment orders, with no dependence on
        ' cmdGrabar, unlike TextBox15.
        If KeyAscii = 42 Then
            MdBuscador.Buscar_Tabla("ORDENPAGO P INNER JOIN PROVEEDOR PV ON P.CODPROVEEDOR=PV.CODPROVEEDOR ", "(RTRIM(PV.APELLIDO)+'  ' +CONVERT(VARCHAR(10),P.FECORDEN,103))", "DISTINCT P.NROORDEN", "CONVERT(VARCHAR(18),P.NROORDEN)", "Buscar Orden de Pago", "P.CODPROVEEDOR = " & Val(TextBox3.Tag) & "   AND P.CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            If CDbl(MdBuscador.Campo_clave_tablas) <> 0 Then

                TextBox16.Text = MdBuscador.Campo_clave_tablas

                ' Replaces the key just placed in Text with the NROORDEN read back from ORDENPAGO
                ' for that key and company.
                TextBox16.Text = sentFuncion.Descripcion_Tabla("NROORDEN", "ORDENPAGO", "NROORDEN", MdBuscador.Campo_clave_tablas, Principal.EmpCodigo)
            Else
                ' A cancelled lookup clears the box, so Validated exits early on the blank text.
                TextBox16.Text = ""
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox16_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.Validated
        Dim factura As Integer
        ' Blank input is accepted without checks, so leaving the field empty never shows a
        ' message.
        If TextBox16.Text.Trim = "" Then Exit Sub
        ' prov is the supplier of the typed order, and 0 means no ORDENPAGO row matched for this
        ' company.
        prov = sentFuncion.Validar_Tabla("CODPROVEEDOR", "ORDENPAGO", "NROORDEN", Val(TextBox16.Text), Principal.EmpCodigo)
        If prov = 0 Then
            Mensaje("Este número de orden de pago no existe")
            TextBox16.Text = ""
            TextBox16.Focus()
        Else
            ' The order must belong to the supplier already chosen in TextBox3.Tag. Otherwise the
            ' box is cleared and refocused.
            If prov <> Val(TextBox3.Tag) Then
                Mensaje("Orden de Pago no corresponde al Proveedor ingresado")
                TextBox16.Text = ""
                TextBox16.Focus()
            Else
                If prov <> 0 Then
                    ' ISNULL(MAX(...),0) turns "no cheque rows" into 0, so an order with no
                    ' ORDENPAGOCHEQUE row is rejected here.
                    codcheque = Funcion.ExecuteScalar("SELECT ISNULL(MAX(CODDEBITO),0) AS maximo FROM ORDENPAGOCHEQUE where NROORDEN =" & Val(TextBox16.Text) & " ")
                    If codcheque = 0 Then
                        Mensaje("Orden de Pago no posee cheque. Verifique...")
                        TextBox16.Text = ""
                        TextBox16.Focus()
                        Exit Sub
                    Else
                        Dim montoplanilla As Decimal
                        Dim numplanilla As String

                        ' All four lookups run before any of their results is checked. When
                        ' CODPLANILLA is 0, the two PLANILLA queries also yield 0 through ISNULL.
                        Dim sql As String = "SELECT ISNULL(MAX(NROORDEN),0) AS MAXIMO FROM PAGANZAS where NROORDEN = " & Val(TextBox16.Text) & ""
                        factura = Funcion.ExecuteScalar(sql)
                        Dim sql2 As String = "SELECT ISNULL(MAX(CODPLANILLA),0) AS maximo FROM ORDENPAGO where NROORDEN =" & Val(TextBox16.Text) & " "
                        codplanilla = Funcion.ExecuteScalar(sql2)
                        Dim sql3 As String = "SELECT ISNULL(MAX(NUMPLANILLA),0) AS maximo FROM PLANILLA where CODPLANILLA =" & codplanilla & " "
                        numplanilla = Funcion.ExecuteScalar(sql3)
                        Dim sql4 As String = "SELECT ISNULL(MAX(TOTALPLANILLA),0) AS maximo FROM PLANILLA where CODPLANILLA =" & codplanilla & " "
                        montoplanilla = Funcion.ExecuteScalar(sql4)

                        ' A nonzero factura means PAGANZAS already has a receipt for this order,
                        ' so a second receipt from the same order is refused.
                        If factura <> 0 Then
                            men = "Ya se genero un recibo con esta orden de pago para este proveedor Favor Verifique...."
                            MsgBox(men, 16 + 0, "Paganzas")
                            TextBox16.Text = "" : TextBox16.Focus()
                        Else
                            ' Example: an order whose CODPLANILLA is 8 puts planilla 8's
                            ' NUMPLANILLA in TextBox15 and 8 in its Tag. It then loads that
                            ' planilla's invoices and cheques and sets TxtMoneda1 to its
                            ' TOTALPLANILLA before both totals are recomputed.
                            If codplanilla <> 0 Then
                                TextBox15.Text = numplanilla
                                TextBox15.Tag = codplanilla
                                CargarFacturaApagar()
                                CargarFormadePagocHE()
                                TxtMoneda1.Text = montoplanilla
                                TxtMoneda1.TextoText(TxtMoneda1.Text)
                                TotalFP()
                                TotalFacturas()
                                cmdGrabar.Focus()
                            Else
                                Mensaje("Orden de Pago no posee Planilla. Verifique...")
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

#Region "FACTURA"

    ''' <summary>
    ''' Creates a new, empty detPlanilla with five string columns, discarding any earlier rows. It
    ''' must run before MakeDataSetPla appends to it.
    ''' </summary>
    Private Sub MakeTablePlanilla()
        Dim ColumnNroOrden, ColumnNroCuota, ColumnImporteCuota, ColumnCodcompra As DataColumn
        detPlanilla = New DataTable("detPlanilla")
        detPlanilla.Clear()
        ColumnNroOrden = New DataColumn("NroOrden", GetType(String))
        ColumnNroCuota = New DataColumn("NroCuota", GetType(String))
        ColumnImporteCuota = New DataColumn("ImporteCuota", GetType(String))
        ColumnCodcompra = New DataColumn("Codcompra", GetType(String))

        detPlanilla.Columns.Add(ColumnNroOrden)
        detPlanilla.Columns.Add(ColumnNroCuota)
        detPlanilla.Columns.Add(ColumnImporteCuota)
        detPlanilla.Columns.Add(ColumnCodcompra)
        detPlanilla.Columns.Add(New DataColumn("COTIZACION1", GetType(String)))
    End Sub

    ''' <summary>
    ''' Appends one line from the invoice-entry fields. i is the count after the add, so Rows(i - 1)
    ''' is the new last row: with 2 existing rows, i is 3 and Rows(2) is filled.
    ''' </summary>
    Private Sub MakeDataSetPla()
        Dim i As Integer
        Dim newrow As DataRow
        i = detPlanilla.Rows.Count + 1
        newrow = detPlanilla.NewRow
        detPlanilla.Rows.Add(newrow)
        detPlanilla.Rows(i - 1)("NroOrden") = TextBox18.Text
        detPlanilla.Rows(i - 1)("NroCuota") = TextBox19.Text
        ' DataRow column lookup ignores case when the name is unambiguous, so "IMPORTECUOTA" and
        ' "CODCOMPRA" reach the ImporteCuota and Codcompra columns.
        detPlanilla.Rows(i - 1)("IMPORTECUOTA") = TxtMoneda13.Text
        detPlanilla.Rows(i - 1)("COTIZACION1") = TxtMoneda11.Text

        detPlanilla.Rows(i - 1)("CODCOMPRA") = TextBox18.Tag


    End Sub

    ''' <summary>
    ''' The style applies only while dgFacturas shows a table named "detPlanilla". It displays three
    ''' of the five columns, leaving Codcompra and COTIZACION1 in the data but not on screen.
    ''' </summary>
    Private Sub MakeDataStylePla()
        Dim StyleF As New DataGridTableStyle
        Dim NroOrden As DataGridTextBoxColumn
        StyleF.MappingName = "detPlanilla"
        StyleF.AlternatingBackColor = Color.LightGray
        NroOrden = New DataGridTextBoxColumn
        NroOrden = New DataGridTextBoxColumn
        With NroOrden
            .MappingName = "NroOrden"
            .HeaderText = "Orden Nro."
            .Width = 90
        End With
        StyleF.GridColumnStyles.Add(NroOrden)
        NroOrden = New DataGridTextBoxColumn
        With NroOrden
            .MappingName = "NroCuota"
            .HeaderText = "Nro.Cuota"
            .Width = 70
        End With

        StyleF.GridColumnStyles.Add(NroOrden)

        NroOrden = New DataGridTextBoxColumn
        With NroOrden
            .MappingName = "ImporteCuota"
            .HeaderText = "Importe Cuota"
            .Width = 110
        End With
        StyleF.GridColumnStyles.Add(NroOrden)
        StyleF.SelectionBackColor = Color.SteelBlue
        StyleF.HeaderFont = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        StyleF.SelectionBackColor = Color.PaleGreen
        dgFacturas.ReadOnly = True
        ' Clearing first keeps exactly one table style on the grid, even when this routine runs
        ' more than once.
        dgFacturas.TableStyles.Clear()
        dgFacturas.TableStyles.Add(StyleF)
    End Sub

#End Region
    ''' <summary>
    ''' Creates a new, empty detCheque with eight string columns for cheque lines. It must run
    ''' before makedatasetChe adds rows.
    ''' </summary>
    Private Sub MakeTableChe()
        Dim ColumnBoleta, ColumnEmision, ColumnImporte, ColumnVencimiento, ColumnMoneda, ColumnCoddebito, ColumnTipodebito, ColumnTipoCheque As DataColumn

        detCheque = New DataTable("detCheque")
        detCheque.Clear()

        ColumnBoleta = New DataColumn("NUMBOLETA", GetType(String))
        ColumnEmision = New DataColumn("EMISION", GetType(String))
        ColumnVencimiento = New DataColumn("VENCIMIENTO", GetType(String))
        ColumnTipoCheque = New DataColumn("TIPOCHEQUE", GetType(String))

        ColumnImporte = New DataColumn("IMPORTE", GetType(String))
        ColumnMoneda = New DataColumn("MONEDA", GetType(String))
        ColumnTipodebito = New DataColumn("TIPODEBITO", GetType(String))
        ColumnCoddebito = New DataColumn("CODDEBITO", GetType(String))

        detCheque.Columns.Add(ColumnBoleta)
        detCheque.Columns.Add(ColumnEmision)
        detCheque.Columns.Add(ColumnVencimiento)
        detCheque.Columns.Add(ColumnTipoCheque)
        detCheque.Columns.Add(ColumnImporte)
        detCheque.Columns.Add(ColumnMoneda)
        detCheque.Columns.Add(ColumnTipodebito)
        detCheque.Columns.Add(ColumnCoddebito)
    End Sub

    ''' <summary>
    ''' Appends one cheque line from the form-level fields Boleta, FechaEmision, FechaVencimiento,
    ''' TipoCheque, moneda, TipoDebito and Coddebito, which must already be set. The amount comes
    ''' from TxtMoneda2. It writes to the shared fields i and newRow1, overwriting their previous
    ''' values.
    ''' </summary>
    Private Sub makedatasetChe()
        i = detCheque.Rows.Count + 1
        newRow1 = detCheque.NewRow
        detCheque.Rows.Add(newRow1)
        detCheque.Rows(i - 1)("NUMBOLETA") = Boleta
        detCheque.Rows(i - 1)("EMISION") = FechaEmision
        detCheque.Rows(i - 1)("VENCIMIENTO") = FechaVencimiento
        detCheque.Rows(i - 1)("TIPOCHEQUE") = TipoCheque

        detCheque.Rows(i - 1)("IMPORTE") = TxtMoneda2.Text
        detCheque.Rows(i - 1)("MONEDA") = moneda
        detCheque.Rows(i - 1)("TIPODEBITO") = TipoDebito
        detCheque.Rows(i - 1)("CODDEBITO") = Coddebito

    End Sub

End Class
End Namespace
