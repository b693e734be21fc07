' Builds the in-memory table of cheque lines for a payment form, styles the grid that shows it,
' and runs the keyboard-driven entry of bank, cheque number, due date and beneficiary.
' MakeTablaCheque defines the detCheque columns, MakeDatasetCheque puts that table into the shared
' myDataSet once, and Agregarche installs the grid style and binds DgCheque to the table. Pressing
' Enter moves through TextBox7, TextBox11, TextBox13 and TextBox14 and back to TextBox7, while the
' asterisk key in TextBox7 opens a bank lookup. SaldoRecibo recalculates the pending balance from
' the detFormaPago rows, the panel buttons switch between payment and debit views, and
' MakeTableFacturas defines the detFactura columns.
Imports System.Data.SqlClient
Imports System.Math
Imports Funcion.Funcion

Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each call replaces detCheque with a new empty table, so earlier rows are dropped. The Add
    ''' calls below, not the Dim order, set the column order in the table; for example CodTipoFP
    ''' becomes the second column.
    ''' </summary>
    Private Sub MakeTablaCheque()
        detCheque = New DataTable("detCheque")
        Dim colLin As New DataColumn("Lin", GetType(System.Int64))
        Dim colNumBanco As New DataColumn("NumBanco", GetType(System.String))
        Dim colDesBanco As New DataColumn("DesBanco", GetType(System.String))
        Dim colCodBanco As New DataColumn("CodBanco", GetType(System.Int64))
        Dim colNumeroCheque As New DataColumn("NumeroCheque", GetType(System.String))
        Dim colNumerocuenta As New DataColumn("Numerocuenta", GetType(System.String))
        Dim colCodMoneda As New DataColumn("CodMoneda", GetType(System.Int64))
        Dim colMoneda As New DataColumn("Moneda", GetType(System.String))
        Dim colImporte As New DataColumn("Importe", GetType(System.Decimal))
        Dim colImpRecibo As New DataColumn("ImpRecibo", GetType(System.Decimal))
        Dim colCotizacion1 As New DataColumn("Cotizacion1", GetType(System.Decimal))
        Dim colCotizacion2 As New DataColumn("Cotizacion2", GetType(System.Decimal))
        Dim colCantidadDecimales As New DataColumn("CantidadDecimales", GetType(System.Int64))
        Dim colVencimiento As New DataColumn("Vencimiento", GetType(System.String))
        Dim colBeneficiario As New DataColumn("Beneficiario", GetType(System.String))
        Dim colLineaFP As New DataColumn("LineaFP", GetType(System.Int64))
        Dim colCodTipoFP As New DataColumn("CodTipoFP", GetType(System.Int64))
        detCheque.Columns.Add(colLin)
        detCheque.Columns.Add(colCodTipoFP)
        detCheque.Columns.Add(colNumBanco)
        detCheque.Columns.Add(colDesBanco)
        detCheque.Columns.Add(colNumeroCheque)
        detCheque.Columns.Add(colNumerocuenta)
        detCheque.Columns.Add(colCodBanco)
        detCheque.Columns.Add(colCodMoneda)
        detCheque.Columns.Add(colMoneda)
        detCheque.Columns.Add(colImporte)
        detCheque.Columns.Add(colImpRecibo)
        detCheque.Columns.Add(colCotizacion1)
        detCheque.Columns.Add(colCotizacion2)
        detCheque.Columns.Add(colCantidadDecimales)
        detCheque.Columns.Add(colVencimiento)
        detCheque.Columns.Add(colBeneficiario)
        detCheque.Columns.Add(colLineaFP)
    End Sub

    ''' <summary>
    ''' Only seven columns get a column style, so once this style is mapped the grid shows just
    ''' those and hides CodBanco, CodMoneda, the Cotizacion columns and the other code columns, even
    ''' though the table holds them.
    ''' </summary>
    Private Sub MakeStyleCheque()
        Dim myTableStyle As New DataGridTableStyle
        myTableStyle.MappingName = "detcheque"
        myTableStyle.AlternatingBackColor = Color.LightGray

        ' Agrega las columnas al objeto DataGridTableStyle. 
        Dim RowHdrColStyle As New DataGridTextBoxColumn
        RowHdrColStyle.MappingName = "Lin"
        RowHdrColStyle.Width = 20
        myTableStyle.GridColumnStyles.Add(RowHdrColStyle)

        Dim Column1 As New DataGridTextBoxColumn
        Column1.MappingName = "NumBanco"
        Column1.Width = 60
        myTableStyle.GridColumnStyles.Add(Column1)

        Dim Column2 As New DataGridTextBoxColumn
        Column2.MappingName = "DesBanco"
        Column2.Width = 90
        myTableStyle.GridColumnStyles.Add(Column2)

        Dim Column3 As New DataGridTextBoxColumn
        Column3.MappingName = "NumeroCheque"
        Column3.Width = 90
        myTableStyle.GridColumnStyles.Add(Column3)

        Dim Column5 As New DataGridTextBoxColumn
        Column5.MappingName = "Importe"
        Column5.Width = 90
        myTableStyle.GridColumnStyles.Add(Column5)

        Dim Column6 As New DataGridTextBoxColumn
        Column6.MappingName = "Vencimiento"
        Column6.Width = 60
        myTableStyle.GridColumnStyles.Add(Column6)

        Dim Column7 As New DataGridTextBoxColumn
        Column7.MappingName = "Beneficiario"
        Column7.Width = 200
        myTableStyle.GridColumnStyles.Add(Column7)

        myTableStyle.SelectionBackColor = Color.PaleGreen
        DgCheque.ReadOnly = True
        ' Añade el nuevo estilo DataGridTableStyle a la propiedad DataGrid debida a TableStyles.  
        DgCheque.TableStyles.Clear()
        DgCheque.TableStyles.Add(myTableStyle)
    End Sub
    Private Sub MakeDatasetCheque()
        ' The check is by table name, so repeated calls add detCheque to myDataSet only once
        ' instead of raising a duplicate-table error.
        If myDataSet.Tables.Contains("detCheque") = False Then
            myDataSet.Tables.Add(detCheque)
        End If
    End Sub
    ''' <summary>
    ''' Rebinds the cheque grid and then puts the cursor back on the bank field, ready for the next
    ''' cheque.
    ''' </summary>
    Private Sub AceptaChe()
        Agregarche()
        TextBox7.Focus()
    End Sub
    Public Sub Agregarche()
        MakeDatasetCheque()
        MakeStyleCheque()
        ' The style is installed before DataSource is set, so the grid uses the styled columns as
        ' soon as it binds.
        DgCheque.DataSource = myDataSet.tables("detCheque")

    End Sub
    Public Sub AgregarNuevaChe()
        limpiarChe()
        TextBox7.Focus()
    End Sub
    ''' <summary>
    ''' Clears the five cheque entry fields and makes them and their four labels visible.
    ''' TextBox7.Tag, which holds the bank code, is left as it was.
    ''' </summary>
    Private Sub limpiarChe()
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox11.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""

        TextBox7.Visible = True
        TextBox8.Visible = True
        TextBox11.Visible = True
        TextBox13.Visible = True
        TextBox14.Visible = True
        Label60.Visible = True
        Label61.Visible = True
        Label63.Visible = True
        Label64.Visible = True

        TextBox7.Focus()
    End Sub
    ''' <summary>
    ''' LineaChe is a 1-based line number, so LineaChe = 3 loads row index 2. Each column read here
    ''' must hold a value, because converting DBNull to the Text string fails. Afterwards EstadoChe
    ''' is set to 2.
    ''' </summary>
    Public Sub CargarLineaChe()
        TextBox7.Text = detCheque.Rows(LineaChe - 1).Item("NumBanco")
        TextBox7.Tag = detCheque.Rows(LineaChe - 1).Item("CodBanco")
        TextBox8.Text = detCheque.Rows(LineaChe - 1).Item("DesBanco")
        TextBox11.Text = detCheque.Rows(LineaChe - 1).Item("NumeroCheque")
        TextBox13.Text = detCheque.Rows(LineaChe - 1).Item("Vencimiento")
        TextBox14.Text = detCheque.Rows(LineaChe - 1).Item("Beneficiario")

        TextBox7.Focus()
        EstadoChe = 2
    End Sub
    ''' <summary>
    ''' The trimmed TextBox51 code picks the path: "CHE" or "2" opens cheque entry, and "EFE" or "1"
    ''' jump to cmdGrabar2. Any other code does nothing.
    ''' </summary>
    Private Sub verificaformapago()
        Dim strpago As String

        strpago = TextBox51.Text.Trim

        If strpago = "CHE" Then
            ' When EstadoFP is 2 the fields are only made visible, so their current contents stay;
            ' otherwise they are cleared and defaulted below.
            If EstadoFP = 2 Then
                TextBox7.Visible = True
                TextBox8.Visible = True
                TextBox11.Visible = True
                TextBox13.Visible = True
                TextBox14.Visible = True
                Label60.Visible = True
                Label61.Visible = True
                Label63.Visible = True
                Label64.Visible = True
                TextBox7.Focus()
            Else
                limpiarChe()
                TextBox7.Focus()
                ' The new cheque defaults to today's date in short format and to the name shown in
                ' Label10 as beneficiary.
                TextBox13.Text = Now.ToShortDateString
                TextBox14.Text = Label10.Text
            End If
        ElseIf strpago = "EFE" Then
            cmdGrabar2.Focus()

        ElseIf strpago = "2" Then
            If EstadoFP = 2 Then
                TextBox7.Visible = True
                TextBox8.Visible = True
                TextBox11.Visible = True
                TextBox13.Visible = True
                TextBox14.Visible = True
                Label60.Visible = True
                Label61.Visible = True
                Label63.Visible = True
                Label64.Visible = True
                TextBox7.Focus()
            Else
                limpiarChe()
                TextBox7.Focus()
                TextBox13.Text = Now.ToShortDateString
                TextBox14.Text = Label10.Text
            End If
        ElseIf strpago = "1" Then
            cmdGrabar2.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Enter (13) moves to the cheque number. The asterisk (42) opens the bank lookup. Key code 0
    ''' is swallowed.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim titulo_buscador As String

        Dim eventoKey As Short = Asc(e.KeyChar) ' se preciona cualquier tecla
        If eventoKey = 13 Then 'presiona enter 
            TextBox11.Focus()
        End If
        If eventoKey = 42 Then 'presiona la tecla asterisco
            Dim dsbuscador As New DataSet

            titulo_buscador = "Buscar Banco"
            ' After the lookup, the chosen key is read from Campo_clave_tablas.
            Buscar_Tabla("BANCO", "DESBANCO", "CODBANCO", "NUMBANCO", titulo_buscador, "", "", "", "", "", "", "", "", "", "", "", "")

            TextBox7.DataBindings.Clear()

            ' Uses a new DataSet for each lookup rather than reusing one across key presses.
            dsbuscador.Dispose()
            dsbuscador.Clear()
            ' Val turns the key text into a number; text that is not numeric gives 0, and "12abc"
            ' gives 12.
            dsbuscador = sentFuncion.DsRecorrerTabla("NUMBANCO", "BANCO", "CODBANCO", Val(Campo_clave_tablas), EmpCodigo)
            ' The binding copies NUMCODIGO from the first row of the result table "Table" into
            ' TextBox7.Text. The bindings are cleared just before because a control cannot carry
            ' two bindings on the same property.
            TextBox7.DataBindings.Add(New Binding("Text", dsbuscador, "Table.NUMCODIGO"))

            TextBox7.Text = TextBox7.Text.Trim

            ' Marking the key handled keeps the asterisk out of the bank number.
            e.Handled = True
        End If
        If eventoKey = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever focus leaves the bank field. It upper-cases the entry and clears the old
    ''' description first, so a failed lookup never leaves a stale bank name.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Dim codigo, Tabla As String
        Dim codNumerico As Long
        TextBox7.Text = TextBox7.Text.ToUpper
        TextBox8.Text = ""
        ' An empty bank number skips the lookup, so Tag keeps its previous value.
        If TextBox7.Text.Length > 0 Then
            codigo = "CODBANCO"
            Tabla = "BANCO"
            ' Validar_Tabla returns the numeric CODBANCO for the typed NUMBANCO within EmpCodigo,
            ' and 0 means no match. The result is kept in Tag, which CargarLineaChe also fills
            ' from CodBanco.
            codNumerico = sentFuncion.Validar_Tabla(codigo, Tabla, "NUMBANCO", Me.TextBox7.Text, CStr(EmpCodigo))
            TextBox7.Tag = codNumerico

            If codNumerico = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox7.Focus()
            Else
                Dim desc As String
                desc = sentFuncion.Descripcion_Tabla("DESBANCO", "BANCO", "NUMBANCO", TextBox7.Text, EmpCodigo)
                TextBox8.Text = desc
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from the cheque number to the due date, and key code 0 is swallowed.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim eventoKey As Short = Asc(e.KeyChar)
        ' se preciona cualquier tecla
        If eventoKey = 13 Then 'presiona enter 
            TextBox13.Focus()
        End If
        If eventoKey = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Enter moves from the due date to the beneficiary, and key code 0 is swallowed.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim eventoKey As Short = Asc(e.KeyChar)

        ' se preciona cualquier tecla
        If eventoKey = 13 Then 'presiona enter 
            TextBox14.Focus()
        End If
        If eventoKey = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' An empty date is accepted. Any other text must pass IsDate, which reads it under the current
    ''' culture; otherwise a message is shown and focus returns to the field.
    ''' </summary>
    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        If TextBox13.Text.Trim <> "" Then
            If Not IsDate(TextBox13.Text) Then
                Mensaje("No ha ingresado una fecha correcta")
                TextBox13.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Enter on the beneficiary wraps around to the bank field, so cheque entry keeps cycling
    ''' through the four fields.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim eventoKey As Short = Asc(e.KeyChar)
        ' se preciona cualquier tecla
        If eventoKey = 13 Then 'presiona enter 
            TextBox7.Focus()
        End If
        If eventoKey = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Handles every way focus leaves the beneficiary field, including the Enter handler above, and
    ''' sends focus to cmdGrabar2.
    ''' </summary>
    Private Sub TextBox14_Validated1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated

        cmdGrabar2.Focus()
    End Sub

    ''' <summary>
    ''' Each of the four cheque entry fields calls MoverLinea with True when it gets focus; the bank
    ''' description box TextBox8 does not.
    ''' </summary>
    Private Sub TextBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox11_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox13_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox14_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.GotFocus
        MoverLinea(sender, True)
    End Sub


    ''' <summary>
    ''' The balance is recalculated only while cmdGrabar is enabled.
    ''' </summary>
    Private Sub TxtMoneda5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.Validated
        If cmdGrabar.Enabled Then
            SaldoRecibo()
        End If
    End Sub

    ''' <summary>
    ''' Works only when TextBox50 has text. With EstadoFP 2 it just passes TxtMoneda5 and TxtMoneda6
    ''' back through TextoText. TxtMoneda25 and TxtMoneda5 must be non-zero, because Decimal
    ''' division by zero throws.
    ''' </summary>
    Private Sub SaldoRecibo()
        Dim saldoRec, saldoFac, saldoPag, TipoCambio As Decimal
        Dim Impcotizacion As Integer

        If TextBox50.Text.Length > 0 Then
            If EstadoFP <> 2 Then
                ' A blank amount is treated as 0 so the multiplication below does not fail.
                If TxtMoneda1.Text.Length = 0 Then TxtMoneda1.Text = 0
                saldoFac = 0

                ' Impcotizacion is the decimal count that DecimalMoneda returns for the currency
                ' held in TextBox50.Tag, and it rounds the TxtMoneda4 result.
                Impcotizacion = DecimalMoneda(TextBox50.Tag)
                ' Example: TxtMoneda1 100, TxtMoneda25 2 and cantdecimalRecibo 2 give saldoFac =
                ' 200.
                saldoFac = Round(TxtMoneda1.Text * TxtMoneda25.Text, cantdecimalRecibo)
                saldoPag = 0

                If detFormaPago.Rows.Count > 0 Then
                    For Fila As Integer = 0 To detFormaPago.Rows.Count - 1
                        ' saldoPag is reassigned for each row and is not accumulated; the running
                        ' total is kept by subtracting from saldoFac. Example: Importe 30 with
                        ' Cotizacion1 2 gives 60, which leaves saldoFac at 140.
                        saldoPag = detFormaPago.Rows(Fila).Item("Importe")
                        saldoPag = saldoPag * detFormaPago.Rows(Fila).Item("Cotizacion1")
                        saldoPag = Round(saldoPag, cantdecimalRecibo)
                        saldoFac = saldoFac - (saldoPag)
                    Next
                End If
                saldoRec = TxtMoneda1.Text
                ' Continuing the example, 140 / 2 gives TipoCambio = 70.
                TipoCambio = Round(saldoFac / TxtMoneda25.Text, cantdecimalRecibo)

                ' With TxtMoneda5 = 4 and Impcotizacion = 2, TxtMoneda4 becomes 140 / 4 = 35.
                TxtMoneda4.Text = Round(saldoFac / TxtMoneda5.Text, Impcotizacion)

                ' Because 100 is not 70, saldoRec becomes 100 - 35 = 65. That is not negative, so
                ' TxtMoneda4 keeps 35; a negative result would reset it to 0.
                If saldoRec <> TipoCambio Then saldoRec = TxtMoneda1.Text - TxtMoneda4.Text
                If saldoRec < 0 Then TxtMoneda4.Text = 0
                TxtMoneda4.TextoText(TxtMoneda4.Text)
            End If
            TxtMoneda5.TextoText(TxtMoneda5.Text)
            TxtMoneda6.TextoText(TxtMoneda6.Text)
        End If

    End Sub

    ''' <summary>
    ''' Shows the payment-method panel and hides the cheque and debit panels.
    ''' </summary>
    Private Sub cmdFormaPago_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormaPago.Click
        PanelFP.Visible = True
        Panelcheque.Visible = False
        PanelDebitos.Visible = False
    End Sub

    Private Sub cmdDebitos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDebitos.Click
        ' When TextBox12 is "0" while saving is enabled, the user gets a message, focus goes back
        ' to the payment code and the debit panel stays closed.
        If Me.TextBox12.Text = "0" And cmdGrabar.Enabled Then
            Mensaje("Usted esta Ingresando un Recibo Anticipado")
            TextBox51.Focus()
            Exit Sub
        End If
        ' TotalFacturas runs before the debit panel is shown and brought to the front.
        TotalFacturas()
        PanelFP.Visible = False
        Panelcheque.Visible = False
        PanelDebitos.Visible = True
        PanelDebitos.BringToFront()
        TextBox17.Focus()
    End Sub
    ''' <summary>
    ''' Each call replaces detFactura with a new empty table. Saldo is a string column, while the
    ''' other amounts are Decimal. Column order follows the Add calls, so SaldoCuota ends up last.
    ''' </summary>
    Private Sub MakeTableFacturas()
        detFactura = New DataTable("detFactura")
        Dim colLin As New DataColumn("Lin", GetType(System.Int64))
        Dim colTipoCompra As New DataColumn("TipoCompro", GetType(System.String))
        Dim colNumCompra As New DataColumn("NumCompra", GetType(System.String))
        Dim colSaldo As New DataColumn("Saldo", GetType(System.String))
        Dim colMoneda As New DataColumn("Moneda", GetType(System.String))
        Dim colCodMoneda As New DataColumn("CodMoneda", GetType(System.Int64))
        Dim colCodCompra As New DataColumn("CodCompra", GetType(System.Int64))
        Dim colImporte As New DataColumn("Importe", GetType(System.Decimal))
        Dim colImpRecibo As New DataColumn("ImpRecibo", GetType(System.Decimal))
        Dim colCotizacion As New DataColumn("CotizacionDebito", GetType(System.Decimal))
        Dim colCotizacion2 As New DataColumn("CotizacionDia", GetType(System.Decimal))
        Dim colCantidadDecimales As New DataColumn("CantidadDecimales", GetType(System.Int64))
        Dim colSaldoCuota As New DataColumn("SaldoCuota", GetType(System.Decimal))
        Dim colSaldoMonedaPrincipal As New DataColumn("SaldoMonedaPrincipal", GetType(System.Decimal))
        Dim colImpAfectarMonedaPrincipal As New DataColumn("ImpAfectarMonedaPrincipal", GetType(System.Decimal))
        Dim colCuota As New DataColumn("Cuota", GetType(System.Int64))
        Dim colFecVcto As New DataColumn("FecVcto", GetType(System.String))
        Dim colCodPagare As New DataColumn("CodPagare", GetType(System.String))
        detFactura.Columns.Add(colLin)
        detFactura.Columns.Add(colTipoCompra)
        detFactura.Columns.Add(colNumCompra)
        detFactura.Columns.Add(colSaldo)
        detFactura.Columns.Add(colMoneda)
        detFactura.Columns.Add(colCodMoneda)
        detFactura.Columns.Add(colCodCompra)
        detFactura.Columns.Add(colImporte)
        detFactura.Columns.Add(colImpRecibo)
        detFactura.Columns.Add(colCotizacion)
        detFactura.Columns.Add(colCotizacion2)
        detFactura.Columns.Add(colCantidadDecimales)
        detFactura.Columns.Add(colCuota)
        detFactura.Columns.Add(colFecVcto)
        detFactura.Columns.Add(colSaldoMonedaPrincipal)
        detFactura.Columns.Add(colImpAfectarMonedaPrincipal)
        detFactura.Columns.Add(colCodPagare)
        detFactura.Columns.Add(colSaldoCuota)
    End Sub
#Region " Windows Forms Designer generated code "

#End Region

End Class
End Namespace
