' Keeps the payment-method lines of a receipt in the shared `detFormaPago` table and shows them in
' the `dgformas` grid, and draws a frame of line controls around a given control.
' `MakeDatasetFormaPago` reads the entry controls and either overwrites the row picked by
' `LineaFP` or appends a new one. `EstadoFP` chooses between the two, and the method resets it
' after an edit. `MakeStyleFormaPago` only sets which columns the grid shows and how wide they
' are, matched by table name. `MoverLineaDeb` is independent of the data and only moves and shows
' or hides six line controls.
Imports Prestamos.ModPrincipal

Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form


    Private Sub MakeDatasetFormaPago()
        TextBox6.Enabled = False
        TxtMoneda25.Enabled = False
        TxtMoneda26.Enabled = False
        ' Empty amount or `TextBox6` text becomes "0", so the `CDbl` calls below don't fail on it.
        ' `TxtMoneda5` and `TxtMoneda25` get no default and must already hold numeric text.
        If TxtMoneda4.Text.Length = 0 Then TxtMoneda4.Text = 0
        If TextBox6.Text.Length = 0 Then TextBox6.Text = 0
        Dim cantdecimal As Long
        Dim ImporteMonedaPrincipal As Decimal
        Dim ImporteRecibo As Decimal

        ' Receipt amount is amount times the first rate, divided by `TxtMoneda25`. For example,
        ' 100 × 2 / 4 gives 50, rounded to `cantdecimalRecibo` places.
        ImporteRecibo = Math.Round((CDbl(TxtMoneda4.Text) * CDbl(TxtMoneda5.Text) / CDbl(TxtMoneda25.Text)), cantdecimalRecibo)
        cantdecimal = DecimalMoneda(TextBox50.Tag)
        ' Amount in the main currency is amount times the first rate, rounded to
        ' `candecimalMonedaPrincipal` places. For example, 100 × 2 gives 200.
        ImporteMonedaPrincipal = Math.Round((CDbl(TxtMoneda4.Text) * CDbl(TxtMoneda5.Text)), candecimalMonedaPrincipal)

        ' The table is added to `myDataSet` only on the first call, checked by name, because
        ' adding it a second time would throw.
        If myDataSet.Tables.Contains("detFormaPago") = False Then
            myDataSet.Tables.Add(detFormaPago)
        End If

        ' With `EstadoFP` at 2, the row at the 1-based `LineaFP` is overwritten in place. Its
        ' "Lin" value is left as it was.
        If EstadoFP = 2 Then
            detFormaPago.Rows(LineaFP - 1)("TipoPago") = TextBox51.Text
            detFormaPago.Rows(LineaFP - 1)("CodTipoPago") = TextBox51.Tag
            detFormaPago.Rows(LineaFP - 1)("DesPago") = TextBox24.Text
            detFormaPago.Rows(LineaFP - 1)("Moneda") = TextBox50.Text
            detFormaPago.Rows(LineaFP - 1)("DesMoneda") = TextBox25.Text
            detFormaPago.Rows(LineaFP - 1)("CodMoneda") = TextBox50.Tag
            detFormaPago.Rows(LineaFP - 1)("Cotizacion1") = TxtMoneda5.Text
            detFormaPago.Rows(LineaFP - 1)("Cotizacion2") = TxtMoneda6.Text
            detFormaPago.Rows(LineaFP - 1)("Importe") = TxtMoneda4.Text
            detFormaPago.Rows(LineaFP - 1)("ImpRecibo") = ImporteRecibo
            detFormaPago.Rows(LineaFP - 1)("CantidadDecimales") = cantdecimal
            detFormaPago.Rows(LineaFP - 1)("ImporteMonedaPrincipal") = ImporteMonedaPrincipal
            detFormaPago.Rows(LineaFP - 1)("DecimalMonedaPrincipal") = candecimalMonedaPrincipal
            detFormaPago.Rows(LineaFP - 1)("NumBanco") = TextBox7.Text
            detFormaPago.Rows(LineaFP - 1)("DesBanco") = TextBox8.Text
            detFormaPago.Rows(LineaFP - 1)("NumeroCheque") = TextBox11.Text
            detFormaPago.Rows(LineaFP - 1)("Numerocuenta") = numcuenta
            detFormaPago.Rows(LineaFP - 1)("CodBanco") = TextBox7.Tag
            detFormaPago.Rows(LineaFP - 1)("Vencimiento") = TextBox13.Text
            detFormaPago.Rows(LineaFP - 1)("Beneficiario") = TextBox14.Text
            ' Clearing both values makes the next call append instead of editing the same row
            ' again.
            LineaFP = 0
            EstadoFP = 0
        Else
            ' "Lin" is 1-based and the new row is added at the end, so its index is `LiniaId` − 1.
            ' With 3 existing rows, Lin is 4 and the index is 3.
            Dim LiniaId As Integer = detFormaPago.Rows.Count + 1
            Dim rowFP As DataRow
            rowFP = detFormaPago.NewRow
            rowFP("Lin") = LiniaId
            detFormaPago.Rows.Add(rowFP)
            detFormaPago.Rows(LiniaId - 1)("TipoPago") = TextBox51.Text
            detFormaPago.Rows(LiniaId - 1)("CodTipoPago") = TextBox51.Tag
            detFormaPago.Rows(LiniaId - 1)("DesPago") = TextBox24.Text
            detFormaPago.Rows(LiniaId - 1)("Moneda") = TextBox50.Text
            detFormaPago.Rows(LiniaId - 1)("DesMoneda") = TextBox25.Text
            detFormaPago.Rows(LiniaId - 1)("CodMoneda") = TextBox50.Tag
            detFormaPago.Rows(LiniaId - 1)("Cotizacion1") = TxtMoneda5.Text
            detFormaPago.Rows(LiniaId - 1)("Cotizacion2") = TxtMoneda6.Text
            detFormaPago.Rows(LiniaId - 1)("Importe") = TxtMoneda4.Text
            detFormaPago.Rows(LiniaId - 1)("ImpRecibo") = ImporteRecibo
            detFormaPago.Rows(LiniaId - 1)("CantidadDecimales") = cantdecimal
            detFormaPago.Rows(LiniaId - 1)("ImporteMonedaPrincipal") = ImporteMonedaPrincipal
            detFormaPago.Rows(LiniaId - 1)("DecimalMonedaPrincipal") = candecimalMonedaPrincipal
            detFormaPago.Rows(LiniaId - 1)("NumBanco") = TextBox7.Text
            detFormaPago.Rows(LiniaId - 1)("DesBanco") = TextBox8.Text
            detFormaPago.Rows(LiniaId - 1)("NumeroCheque") = TextBox11.Text
            detFormaPago.Rows(LiniaId - 1)("Numerocuenta") = numcuenta
            detFormaPago.Rows(LiniaId - 1)("CodBanco") = TextBox7.Tag
            detFormaPago.Rows(LiniaId - 1)("Vencimiento") = TextBox13.Text
            detFormaPago.Rows(LiniaId - 1)("Beneficiario") = TextBox14.Text
        End If
    End Sub

    ''' <summary>
    ''' Builds the only table style of `dgformas`. `MappingName` must equal the table name
    ''' "detFormaPago" or the grid ignores the style. Columns not listed, such as `CodMoneda`,
    ''' `ImpRecibo` or `ImporteMonedaPrincipal`, stay hidden.
    ''' </summary>
    Private Sub MakeStyleFormaPago()
        Dim ts2 As New DataGridTableStyle
        ts2.MappingName = "detFormaPago"
        ts2.AlternatingBackColor = Color.LightGray
        'Creamos el Estilo de la Tabla

        Dim cs As DataGridTextBoxColumn

        cs = New DataGridTextBoxColumn
        cs.MappingName = "Lin"
        cs.HeaderText = "Lin"
        cs.Width = 20
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "TipoPago"
        cs.HeaderText = "F.C."
        cs.Width = 60
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "DesPago"
        cs.HeaderText = "Forma de Pago"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "Moneda"
        cs.HeaderText = "Moneda"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "DesMoneda"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "Cotizacion1"
        cs.HeaderText = "Cotizacion 1"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "Cotizacion2"
        cs.HeaderText = "Cotizacion 2"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "Importe"
        cs.HeaderText = "Importe"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "NumBanco"
        cs.HeaderText = "Banco"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "DesBanco"
        cs.HeaderText = "Descripcion"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "NumeroCheque"
        cs.HeaderText = "Numero de Cheque"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "Vencimiento"
        cs.HeaderText = "Vencimiento"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        cs.MappingName = "Beneficiario"
        cs.HeaderText = "Beneficiario"
        cs.Width = 90
        ts2.GridColumnStyles.Add(cs)

        ts2.SelectionBackColor = Color.PaleGreen
        dgformas.ReadOnly = True
        ' Old styles are cleared first, so calling this again does not fail on a second style for
        ' the same table.
        dgformas.TableStyles.Clear()
        dgformas.TableStyles.Add(ts2)
    End Sub

    ''' <summary>
    ''' Draws a tab-shaped outline around `Objeto`, which is late-bound and must expose `Location`,
    ''' `Width` and `Height`. The outline reaches 25 px above the control's left part and is notched
    ''' at its top-right corner. `Mostrar` shows or hides all six lines together.
    ''' </summary>
    Public Sub MoverLineaDeb(ByVal Objeto As Object, ByVal Mostrar As Boolean)
        ' Bringing the lines to the front keeps them drawn over `Objeto` and its neighbours.
        linea11.BringToFront()
        Linea12.BringToFront()
        linea13.BringToFront()
        linea14.BringToFront()
        linea15.BringToFront()
        linea16.BringToFront()
        linea11.Visible = Mostrar
        Linea12.Visible = Mostrar
        linea13.Visible = Mostrar
        linea14.Visible = Mostrar
        linea15.Visible = Mostrar
        linea16.Visible = Mostrar
        ' Example for a control at (100,50), 80×20: the left edge is at x=98 from y=25 to 70, the
        ' bottom at y=69 spans x=98–182, the right edge at x=179 runs from y=48, and the short
        ' top-right piece spans x=164–179.
        linea11.SetBounds(CInt(Objeto.Location.X - 2), CInt(Objeto.Location.Y - 25), 3, 45)
        ' The bottom line is placed at a fixed Y+19, not at `Height`, so it only meets the frame
        ' for controls about 20 px tall.
        Linea12.SetBounds(CInt(Objeto.Location.X - 2), CInt(Objeto.Location.Y + 19), CInt(Objeto.Width + 4), 3)
        linea13.SetBounds(CInt(Objeto.Location.X + Objeto.Width - 1), CInt(Objeto.Location.Y - 2), 3, CInt(Objeto.Height + 2))
        linea14.SetBounds(CInt(Objeto.Location.X + Objeto.Width - 16), CInt(Objeto.Location.Y - 2), 15, 3)
        ' This vertical line and `linea16` (top, x=98–162 in the example) close the raised part of
        ' the tab above the control's left side.
        linea15.SetBounds(CInt(Objeto.Location.X + Objeto.Width - 18), CInt(Objeto.Location.Y - 25), 3, 25)
        linea16.SetBounds(CInt(Objeto.Location.X - 2), CInt(Objeto.Location.Y - 25), CInt(Objeto.Width - 16), 3)
    End Sub
End Class
End Namespace
