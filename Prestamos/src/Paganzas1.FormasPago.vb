' Handles the entry of payment-method lines on a form. A frame of six line controls follows
' whichever input field has focus, and Enter moves focus through payment type, currency, two rates
' and amount to cmdGrabar2. The type and currency codes are checked against the TIPOPAGO and
' MONEDA tables, and each box's Tag keeps the internal code that later lookups read. A valid
' currency loads its rates for the date in TextBox9 and recomputes the balance. AceptaFP validates
' a line, binds the detFormaPago grid and clears the fields; CargarLineaFP copies a stored line
' back into them.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.OleDb

Namespace Prestamos
Partial Public Class Paganzas1
	Inherits System.Windows.Forms.Form

#Region " AREA FORMAS PAGO"
	''' <summary>
	''' Objeto is late-bound under Option Strict Off, so any control with Location, Width and Height
	''' works. The lines form an outline that runs from 25 px above the control to its bottom, with
	''' a notch at the top right. For a field at (100, 50) that is 80 wide, Linea1 spans y 25 to 70
	''' at x 98, and Linea2 lies along y 69 from x 98 for 84 px.
	''' </summary>
	Public Sub MoverLinea(ByVal Objeto As Object, ByVal Mostrar As Boolean)
		' Lines are brought to the front first so they draw over the field and its neighbours.
		Linea1.BringToFront()
		Linea2.BringToFront()
		Linea3.BringToFront()
		Linea4.BringToFront()
		Linea5.BringToFront()
		Linea6.BringToFront()
		Linea1.Visible = Mostrar
		Linea2.Visible = Mostrar
		Linea3.Visible = Mostrar
		Linea4.Visible = Mostrar
		Linea5.Visible = Mostrar
		Linea6.Visible = Mostrar
		Linea1.SetBounds(Objeto.Location.X - 2, Objeto.Location.Y - 25, 3, 45)
		Linea2.SetBounds(Objeto.Location.X - 2, Objeto.Location.Y + 19, Objeto.Width + 4, 3)
		Linea3.SetBounds(Objeto.Location.X + Objeto.Width - 1, Objeto.Location.Y - 2, 3, Objeto.Height + 2)
		Linea4.SetBounds(Objeto.Location.X + Objeto.Width - 16, Objeto.Location.Y - 2, 15, 3)
		Linea5.SetBounds(Objeto.Location.X + Objeto.Width - 18, Objeto.Location.Y - 25, 3, 25)
		Linea6.SetBounds(Objeto.Location.X - 2, Objeto.Location.Y - 25, Objeto.Width - 16, 3)
	End Sub

	Private Sub TextBox51_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox51.GotFocus
		MoverLinea(sender, True)
	End Sub

	Private Sub TextBox50_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox50.GotFocus
		MoverLinea(sender, True)
	End Sub

	Private Sub TxtMoneda5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.GotFocus
		MoverLinea(sender, True)
	End Sub

	Private Sub TxtMoneda6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda6.GotFocus
		MoverLinea(sender, True)
	End Sub

	Private Sub TxtMoneda4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.GotFocus
		MoverLinea(sender, True)
	End Sub

	Private Sub TextBox51_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox51.KeyPress
		Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

		' Enter advances to the currency code, the next field in the entry order.
		If KeyAscii = 13 Then TextBox50.Focus()
		' '*' opens the payment-type search, but only while saving is enabled. The box is then
		' rebound to the code of the key in Campo_clave_tablas, and that key is stored in Tag like
		' a typed, validated code.
		If KeyAscii = 42 And cmdGrabar.Enabled = True Then
			Dim myDataSet As New DataSet
			Buscar_Tabla("TIPOPAGO", "DESTIPOPAGO", "CODTIPOPAGO", "NUMTIPOPAGO", "Buscar Forma de Pago", "", "", "", "", "", "", "", "", "", "", "", "")
			' Existing bindings are cleared first, because WinForms refuses a second binding on
			' the same Text property.
			TextBox51.DataBindings.Clear()
			myDataSet.Dispose()
			myDataSet.Clear()
			myDataSet = sentFuncion.DsRecorrerTabla("NUMTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", Val(Campo_clave_tablas), EmpCodigo)
			TextBox51.DataBindings.Add(New Binding("Text", myDataSet, "Table.NUMCODIGO"))
			TextBox24.Text = sentFuncion.Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "CODTIPOPAGO", Val(Campo_clave_tablas), EmpCodigo)
			TextBox51.Tag = Campo_clave_tablas
			' Handled stops the '*' itself from being typed into the code box.
			e.Handled = True
		End If
		If KeyAscii = 0 Then e.Handled = True
	End Sub

	Private Sub TextBox51_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox51.Validated
		Dim Codigo As Long
		Dim Descripcion As String
		Dim CadenaMensaje As String

		' The receipt amount must be entered before any payment type is accepted; focus is sent
		' back to it.
		If TxtMoneda1.Text.Length = 0 Then
			CadenaMensaje = "Ingrese del Recibo"
			Mensaje(CadenaMensaje)
			TxtMoneda1.Focus()
			Exit Sub
		End If

		' An empty code passes here and is rejected later by AgregarFP. A typed code is
		' upper-cased before lookup, and Tag keeps the internal code, 0 when not found.
		If TextBox51.Text.Length > 0 Then
			TextBox51.Text = TextBox51.Text.ToUpper()
			TextBox24.Text = ""
			Codigo = sentFuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text, EmpCodigo)
			TextBox51.Tag = Codigo
			If Codigo = 0 Then
				CadenaMensaje = "Codigo no existe...Verifique!!!"
				Mensaje(CadenaMensaje)
				TextBox51.Focus()
				Exit Sub
			Else
				Descripcion = sentFuncion.Descripcion_Tabla("DESTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", TextBox51.Text, EmpCodigo)
				TextBox24.Text = Descripcion
			End If
		End If
	End Sub

	Private Sub TextBox50_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox50.KeyPress
		Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
		If KeyAscii = 13 Then TxtMoneda5.Focus()
	End Sub

	Private Sub TextBox50_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox50.Validated
		' Currency is validated only while saving is enabled.
		If cmdGrabar.Enabled = True Then
			Dim Codigo As Long
			Dim Descripcion As String
			Dim CadenaMensaje As String

			TextBox25.Text = ""
			If TextBox50.Text.Length > 0 Then
				Codigo = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox50.Text, EmpCodigo)
				' Tag must be set before MonedaCotizacion, which reads the currency key from it.
				TextBox50.Tag = Codigo
				If Codigo = 0 Then
					CadenaMensaje = "Codigo no existe...Verifique!!!"
					Mensaje(CadenaMensaje)
					TextBox50.Focus()
					Exit Sub
				Else
					Descripcion = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox50.Text, EmpCodigo)
					TextBox25.Text = Descripcion
					MonedaCotizacion()
					' AndAlso keeps CDbl from running on empty text when no rate was found, so the
					' balance is recomputed only for a positive first rate.
					If TxtMoneda5.Text.Length > 0 AndAlso CDbl(TxtMoneda5.Text) > 0 Then SaldoRecibo()
				End If
			End If
		End If
	End Sub

	Private Sub MonedaCotizacion()
		' The rates are emptied first, so an error while loading them, or a currency with no rate
		' for the date, keeps none of the previous currency's rates. An error is otherwise ignored;
		' the Finally block shows the message whenever either rate is empty.
		Try
			TxtMoneda5.Text = ""
			TxtMoneda6.Text = ""
			Dim myDataSet As New DataSet
			' The rates are looked up by company, currency key and the date text in TextBox9.
			myDataSet = sentFuncion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox50.Tag), TextBox9.Text)
			' Both boxes are unbound before rebinding to the new dataset, since adding a second
			' Text binding to a control throws.
			TxtMoneda5.DataBindings.Clear()
			TxtMoneda6.DataBindings.Clear()
			TxtMoneda5.DataBindings.Add(New Binding("Text", myDataSet, "Table.Cotizacion1Venta"))
			TxtMoneda6.DataBindings.Add(New Binding("Text", myDataSet, "Table.Cotizacion2Venta"))
			TxtMoneda5.TextoSQL(TxtMoneda5.Text)
			TxtMoneda6.TextoSQL(TxtMoneda6.Text)
		Catch
		Finally
			If TxtMoneda5.Text.Length = 0 Or TxtMoneda6.Text.Length = 0 Then
				Mensaje("No existe una cotización cargada para la fecha " & TextBox9.Text & " , por favor ingrese una")
			End If
		End Try
	End Sub

	''' <summary>
	''' Enter moves from the first rate to the second, then to the amount, then to cmdGrabar2.
	''' </summary>
	Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
		Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
		If KeyAscii = 13 Then TxtMoneda6.Focus()
		If KeyAscii = 0 Then e.Handled = True
	End Sub

	Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
		Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
		If KeyAscii = 13 Then TxtMoneda4.Focus()
		If KeyAscii = 0 Then e.Handled = True
	End Sub

	Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
		Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
		If KeyAscii = 13 Then cmdGrabar2.Focus()
		If KeyAscii = 0 Then e.Handled = True
	End Sub

	Private Function AceptaFP() As Boolean
		' The fields are cleared for the next line only when the line was taken.
		AceptaFP = AgregarFP()
		If AceptaFP Then AgregarNuevaFP()
	End Function

	''' <summary>
	''' Returns False, the default, at the first missing field and leaves focus there. The checks
	''' run in order: type, currency, amount, a positive amount, then the first rate. An amount of
	''' "0" passes the length check but is stopped by the positive check.
	''' </summary>
	Public Function AgregarFP() As Boolean
		Dim ImporteFP As Decimal = CDec(TxtMoneda4.Text)
		Dim Diferencia As Decimal = CDec(TxtMoneda5.Text)

		If TextBox51.Text.Length = 0 Then
			Mensaje("Ingrese Forma de Pago")
			TextBox51.Focus()
			Exit Function
		End If

		If TextBox50.Text.Length = 0 Then
			Mensaje("Ingrese la Moneda")
			TextBox50.Focus()
			Exit Function
		End If

		If TxtMoneda4.Text.Length = 0 Then
			Mensaje("Ingrese Importe de Forma de Pago")
			TxtMoneda4.Focus()
			Exit Function
		End If

		If ImporteFP <= 0 Then
			Mensaje("Ingrese Importe de Forma de Pago")
			TxtMoneda4.Focus()
			Exit Function
		End If

		If TxtMoneda5.Text.Length = 0 Then
			Mensaje("Ingrese Cotizacion")
			TxtMoneda5.Focus()
			Exit Function
		End If

		'Creo la tabla para almacenar el detalle
		MakeDatasetFormaPago()
		'Creo el estilo de las colunmnas del datagrid
		MakeStyleFormaPago()
		'Muestra en el datagrid
		dgformas.DataSource = myDataSet.tables("detFormaPago")
		' Reached only when every check passed; the table and column styles are prepared before
		' the grid is bound to detFormaPago.
		AgregarFP = True
	End Function

	Public Sub AgregarNuevaFP()
		limpiarFP()
		TextBox51.Focus()
	End Sub

	Private Sub limpiarFP()
		TextBox50.Text = ""
		TextBox51.Text = ""
		' The rate and amount boxes get 0, converted to "0", rather than empty text, so the CDec
		' calls at the start of AgregarFP have a number to read.
		TxtMoneda5.Text = 0
		TxtMoneda6.Text = 0
		TxtMoneda4.Text = 0
		TextBox24.Text = ""
		TextBox25.Text = ""

		' The captions are rebuilt with the receipt's currency symbol.
		Label22.Text = "Total " & SimboloMonedaRecibo
		lblDiferencia.Text = "Vuelto" & SimboloMonedaRecibo

		'Detalles del cheque
		TextBox7.Text = "" 'Numero de Banco
		TextBox8.Text = "" 'Descripcion Banco
		TextBox11.Text = "" 'Numero de cheque
		TextBox13.Text = "" 'Vencimiento
		TextBox14.Text = "" 'Beneficiario

		'Invisibles datos del cheque
		TextBox7.Visible = False
		' The cheque fields are hidden again after each line and stay hidden until something shows
		' them.
		TextBox8.Visible = False
		TextBox11.Visible = False
		TextBox13.Visible = False
		TextBox14.Visible = False

		'Etiquetas invisibles
		Label60.Visible = False
		Label61.Visible = False
		Label63.Visible = False
		Label64.Visible = False

	End Sub

	Public Sub CargarLineaFP()
		'Traer de la tabla de datasets
		TextBox51.Text = detFormaPago.Rows(LineaFP - 1).Item("TipoPago")
		TextBox50.Text = detFormaPago.Rows(LineaFP - 1).Item("Moneda")
		TxtMoneda5.Text = detFormaPago.Rows(LineaFP - 1).Item("Cotizacion1")
		TxtMoneda6.Text = detFormaPago.Rows(LineaFP - 1).Item("Cotizacion2")
		TxtMoneda4.Text = detFormaPago.Rows(LineaFP - 1).Item("Importe")
		EstadoFP = 2

		'Cheques
		TextBox7.Text = detFormaPago.Rows(LineaFP - 1).Item("NumBanco")
		' As with the type and currency boxes, Text holds the visible bank number and Tag holds
		' the internal bank code.
		TextBox7.Tag = detFormaPago.Rows(LineaFP - 1).Item("CodBanco")
		TextBox8.Text = detFormaPago.Rows(LineaFP - 1).Item("DesBanco")
		TextBox11.Text = detFormaPago.Rows(LineaFP - 1).Item("NumeroCheque")
		TextBox13.Text = detFormaPago.Rows(LineaFP - 1).Item("Vencimiento")
		TextBox14.Text = detFormaPago.Rows(LineaFP - 1).Item("Beneficiario")
		EstadoChe = 2
		' Focusing the type box also triggers its GotFocus handler, which moves the frame onto it.
		TextBox51.Focus()
	End Sub

#End Region
End Class
End Namespace
