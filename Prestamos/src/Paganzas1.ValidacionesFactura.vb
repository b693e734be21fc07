Imports System.Data.SqlClient
Imports System.Data.DataRow
Imports System.Math
Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form

    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        Dim Comprobante As Long
        Dim Proveedor As Long
        Dim Existe As Long
        If TextBox18.Text.Length > 0 Then
            If cmdGrabar.Enabled Then
                If Me.EstadoFactura <> 2 Then
                    Comprobante = TextBox17.Tag
                    Proveedor = TextBox3.Tag

                    TextBox18.Tag = Me.sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox18.Text, EmpCodigo & " AND CODCOMPROBANTE = " & Comprobante & " AND CODPROVEEDOR = " & Proveedor & "  ")
                    Existe = sentFuncion.Validar_Tabla("CODCOMPRA", "FACTURAPAGAR", "CODCOMPRA", TextBox18.Tag, EmpCodigo)

                    If Existe > 0 Then 'Si existe Recuperamos el Saldo del Comprobante
                        Dim Ds As New DataSet

                        Ds.Dispose()
                        Ds.Clear()
                        'Desmontamos el databindingsource del grid 
                        TxtMoneda9.DataBindings.Clear()
                        TxtMoneda14.DataBindings.Clear()
                        TxtMoneda11.DataBindings.Clear()
                        TextBox17.DataBindings.Clear()
                        TextBox18.DataBindings.Clear()
                        TextBox23.DataBindings.Clear()
                        TextBox20.DataBindings.Clear()
                        TextBox21.DataBindings.Clear()
                        TextBox19.DataBindings.Clear()

                        Ds = Me.ZenriTro.Ventas_Debitos(TextBox18.Tag, EmpCodigo, "")
                        TextBox23.DataBindings.Add(New System.Windows.Forms.Binding("Tag", Ds, "Table.CODPROVEEDOR"))
                        TxtMoneda14.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.SALDO"))
                        TextBox20.DataBindings.Add(New System.Windows.Forms.Binding("Tag", Ds, "Table.CODMONEDA"))
                        TextBox20.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.NUMMONEDA"))
                        TextBox19.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.CUOTACONSALDO"))
                        TxtMoneda11.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.COTIZACION1"))
                        TxtMoneda9.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.SALDO"))

                        If TextBox3.Tag <> TextBox23.Tag Then
                            Mensaje("Comprobante no corresponde al Proveedor")
                            TextBox18.Text = ""
                            TextBox18.Tag = 0
                            TxtMoneda14.Text = ""
                            TextBox18.Focus()
                            Exit Sub
                        End If
                        If Val(TxtMoneda14.Text) = 0 Then
                            Mensaje("Comprobante no posee saldo pendiente")
                            TextBox18.Text = ""
                            TextBox18.Tag = 0
                            TextBox23.Tag = "" ' Proveedor
                            TxtMoneda14.Text = ""
                            TextBox18.Focus()
                            Exit Sub
                        End If

                        If TextBox20.Tag <> TextBox6.Tag Then
                            Mensaje("Comprobante Debe ser de la misma moneda al Comprobante de Cobro")
                            TextBox18.Text = ""
                            TextBox18.Tag = 0
                            TxtMoneda14.Text = ""
                            TextBox18.Focus()
                            Exit Sub
                        End If

                        Dim CotizacionCompuesta As Decimal
                        If TextBox12.Text.Length > 0 Then 'Hay afectacion de comprobante
                            CotizacionCompuesta = TxtMoneda11.Text 'Se toma las cotizaciones del comprobante
                        End If
                        TxtMoneda14.DataBindings.Clear()
                        TxtMoneda14.TextoSQL(TxtMoneda14.Text)
                        TxtMoneda11.DataBindings.Clear()
                        TxtMoneda11.TextoSQL(TxtMoneda11.Text)

                        TxtMoneda14.TextoText(TxtMoneda14.Text)
                        TxtMoneda11.TextoText(TxtMoneda11.Text)

                    Else

                        Mensaje("Comprobante no existe")
                        TextBox18.Focus()

                    End If
                End If
            End If
        End If


    End Sub

    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda9.Focus()
        End If

        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
        Dim Existe As Integer = 0
        If TextBox19.Text.Length > 0 Then
            If cmdGrabar.Enabled Then
                If Me.EstadoFactura <> 2 Then
                    If detFactura.Rows.Count > 0 Then
                        Dim I As Integer
                        For I = 0 To detFactura.Rows.Count - 1
                            If detFactura.Rows(I).Item("NumCompra") = TextBox18.Text Then
                                If detFactura.Rows(I).Item("Cuota") = TextBox19.Text Then
                                    Existe = 1
                                    Exit For
                                End If
                            End If
                        Next
                        If Me.EstadoFactura = 2 Then Existe = 0

                        If Existe > 0 Then
                            Mensaje("Esta cuota ya existe en el Detalle")
                            TextBox19.Focus()
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        If TextBox19.Text.Length > 0 Then
            If cmdGrabar.Enabled Then
                If Me.EstadoFactura <> 2 Then
                    Dim Comprobante As Long
                    Dim Proveedor As Long
                    Dim Existe2 As Long
                    Comprobante = TextBox17.Tag
                    Proveedor = TextBox3.Tag


                    TextBox18.Tag = Me.sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox18.Text, EmpCodigo & " AND CODCOMPROBANTE = " & Comprobante & " AND CODPROVEEDOR = " & Proveedor & " ")
                    Existe2 = sentFuncion.Validar_Tabla("CODCOMPRA", "FACTURAPAGAR", "CODCOMPRA", TextBox18.Tag, EmpCodigo)

                    If Existe2 > 0 Then 'Si existe Recuperamos el Saldo del Comprobante
                        Dim Ds As New DataSet

                        Ds.Dispose()
                        Ds.Clear()
                        'Desmontamos el databindingsource del grid 
                        TxtMoneda9.DataBindings.Clear()
                        TxtMoneda14.DataBindings.Clear()
                        TxtMoneda11.DataBindings.Clear()
                        TextBox17.DataBindings.Clear()
                        TextBox18.DataBindings.Clear()
                        TextBox23.DataBindings.Clear()
                        TextBox20.DataBindings.Clear()
                        TextBox21.DataBindings.Clear()
                        TextBox19.DataBindings.Clear()

                        Ds = Me.ZenriTro.Ventas_Debitos(TextBox18.Tag, EmpCodigo, "AND FC.NUMEROCUOTA = " & CLng(Val(TextBox19.Text)) & " ")
                        TextBox23.DataBindings.Add(New System.Windows.Forms.Binding("Tag", Ds, "Table.CODPROVEEDOR"))
                        TxtMoneda14.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.SALDO"))
                        TextBox20.DataBindings.Add(New System.Windows.Forms.Binding("Tag", Ds, "Table.CODMONEDA"))
                        TextBox20.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.NUMMONEDA"))
                        TextBox19.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.CUOTACONSALDO"))
                        TxtMoneda11.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.COTIZACION1"))
                        TxtMoneda9.DataBindings.Add(New System.Windows.Forms.Binding("Text", Ds, "Table.SALDO"))

                        If TextBox3.Tag <> TextBox23.Tag Then
                            Mensaje("Comprobante no corresponde al Proveedor")
                            TextBox18.Text = ""
                            TextBox18.Tag = 0
                            TxtMoneda14.Text = ""
                            TextBox18.Focus()
                            Exit Sub
                        End If
                        If Val(TxtMoneda14.Text) = 0 Then
                            Mensaje("Comprobante no posee saldo pendiente")
                            TextBox18.Text = ""
                            TextBox18.Tag = 0
                            TextBox23.Tag = "" ' Proveedor
                            TxtMoneda14.Text = ""
                            TextBox18.Focus()
                            Exit Sub
                        End If

                        Dim CotizacionCompuesta As Decimal
                        If TextBox12.Text.Length > 0 Then 'Hay afectacion de comprobante
                            CotizacionCompuesta = TxtMoneda11.Text 'Se toma las cotizaciones del comprobante
                        End If
                        TxtMoneda13.Tag = DecimalMoneda(TextBox20.Tag)
                        TxtMoneda9.DataBindings.Clear()
                        TxtMoneda13.Tag = 0
                        TxtMoneda13.Text = TxtMoneda9.Text
                        If TextBox20.Tag <> TextBox6.Tag Then
                            TxtMoneda9.Text = Round(CDbl(TxtMoneda9.Text) * CDbl(TxtMoneda11.Text) / CDbl(TxtMoneda25.Text), cantdecimalRecibo)
                        End If
                        TxtMoneda9.TextoText(TxtMoneda9.Text)
                        TxtMoneda13.TextoText(TxtMoneda13.Text)
                        TxtMoneda14.TextoText(TxtMoneda14.Text)
                    Else
                        Mensaje("Comprobante no Existe")
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub TxtMoneda9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda9.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim ImporteAplicado As Decimal
        Dim ImporteMaximoaAplicar As Decimal
        Dim SaldoImporte As Decimal
        If cmdGrabar.Enabled Then
            If KeyAscii = 13 Then
                If TxtMoneda9.Text.Trim = "" Then
                    Mensaje("Debe Ingresar un importe....")
                    TxtMoneda9.Focus()
                    Exit Sub
                End If
                If TxtMoneda15.TextLength = 0 Then
                    TxtMoneda15.Text = 0
                End If
                If TxtMoneda9.TextLength = 0 Then
                    TxtMoneda9.Text = 0
                End If

                ImporteAplicado = CDec(TxtMoneda15.Text) 'Importe Aplicado del Recibo
                ImporteMaximoaAplicar = CDec(TxtMoneda9.Text) 'Importe maximo Aplicado a la Cuota

                If TxtMoneda14.Text.Length = 0 Then
                    TxtMoneda14.Text = 0
                End If
                SaldoImporte = CDec(TxtMoneda14.Text)

                If TextBox20.Tag <> TextBox6.Tag Then
                    SaldoImporte = CDec(Round(CDbl(TxtMoneda14.Text) * CDbl(TxtMoneda11.Text) / CDbl(TxtMoneda25.Text), cantdecimalRecibo))
                End If

                If ImporteMaximoaAplicar > SaldoImporte Then
                    Mensaje("Importe Supera al Saldo de la Cuota")
                    TxtMoneda9.Focus()
                    Exit Sub
                End If

                If ImporteMaximoaAplicar > ImporteAplicado Then
                    Mensaje("Importe Supera al Total del Recibo")
                    TxtMoneda9.Focus()
                    Exit Sub
                End If

                CalcularImporteFactura()

                AgregarFactura()
                limpiarFactura()
                Call TotalFacturas() 'Llamamos a la funcion que totaliza los detalles
                TextBox17.Focus() 'NumAsiento en NumAsiento general
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub CmdGrabar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGrabar1.Click
        AgregarFactura()
        Call TotalFacturas() 'Llamamos a la funcion que totaliza los detalles
        limpiarFactura()
    End Sub

    Private Sub cmdGrabar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar2.Click

        Dim NumFP2 As Decimal
        Dim CadenaFP As String
        If TextBox51.Text.Length = 0 Then
            Mensaje("Ingrese Forma de Pago")
            TextBox51.Focus()
            Exit Sub
        End If
        If TextBox50.Text.Length = 0 Then
            Mensaje("Ingrese la Moneda")
            TextBox50.Focus()
            Exit Sub
        End If
        If TxtMoneda4.Text.Length = 0 Then
            Mensaje("Ingrese Importe de Forma de Pago")
            TxtMoneda4.Focus()
            Exit Sub
        End If
        NumFP2 = CDec(TxtMoneda4.Text)
        If NumFP2 = 0 Then
            Mensaje("Ingrese Importe de Forma de Pago")
            TxtMoneda4.Focus()
            Exit Sub
        End If
        If TxtMoneda5.Text.Length = 0 Then
            Mensaje("Ingrese Cotizacion")
            TxtMoneda5.Focus()
            Exit Sub
        End If
        CadenaFP = TextBox51.Text

        Select Case CadenaFP
            Case "CHE"
                If TextBox7.Text.Length = 0 Then
                    Mensaje("Ingrese el Banco")
                    TextBox7.Focus()
                    Exit Sub
                End If
            Case "2"
                If TextBox7.Text.Length = 0 Then
                    Mensaje("Ingrese el Banco")
                    TextBox7.Focus()
                    Exit Sub
                End If
        End Select

        If Not AceptaFP() Then Exit Sub
        Call TotalFP()
        limpiarFP()
        Call TotalFP()
        TextBox51.Focus()
    End Sub

    Private Sub CheckedListBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckedListBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then

            If CheckedListBox1.SelectedIndex = 0 Then
                TextBox12.Text = "1"
            Else
                TextBox12.Text = "0"
            End If

            If CheckedListBox1.SelectedItem = "Afecta Comprobantes" Then
                TextBox12.Text = "1"
            Else
                TextBox12.Text = "0"
            End If

            TextBox51.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim Seleccionado, I As Integer
        Seleccionado = CheckedListBox1.SelectedIndex
        For I = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(I, False)
        Next
        CheckedListBox1.SetItemChecked(Seleccionado, True)

        If CheckedListBox1.SelectedIndex = 0 Then
            TextBox12.Text = "1"
        Else
            TextBox12.Text = "0"
        End If

        If CheckedListBox1.SelectedItem = "Afecta Comprobantes" Then
            TextBox12.Text = "1"
        Else
            TextBox12.Text = "0"
        End If
    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged
        If Val(TextBox12.Text) = 1 Then
            CheckedListBox1.SelectedIndex = 0
        Else
            CheckedListBox1.SelectedIndex = 1
        End If
    End Sub

    Private Sub CheckedListBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBox1.Validated
        If CheckedListBox1.SelectedItem = "Afecta Comprobantes" Then
            TextBox12.Text = "1"
        Else
            TextBox12.Text = "0"
        End If
    End Sub

   
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox16.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda25_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda25.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
            Case Keys.Down
                TxtMoneda26.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda26_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda26.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda25.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda26.Focus()
            Case Keys.Down
                TxtMoneda2.Focus()
        End Select
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TxtMoneda2.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TextBox51.Focus()
        End Select
    End Sub

    Private Sub TextBox51_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox51.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()
            Case Keys.Down
                TextBox50.Focus()
        End Select
    End Sub

    Private Sub TextBox50_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox50.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox51.Focus()
            Case Keys.Down
                TxtMoneda5.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox50.Focus()
            Case Keys.Down
                TxtMoneda6.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda5.Focus()
            Case Keys.Down
                TxtMoneda4.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda6.Focus()
            Case Keys.Down
                TextBox51.Focus()
        End Select
    End Sub

    Private Sub TextBox24_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox24.GotFocus
        TextBox50.Focus()
    End Sub

    Private Sub TextBox25_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox25.GotFocus
        TxtMoneda5.Focus()
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()
            Case Keys.Down
                TextBox11.Focus()
        End Select
    End Sub

    Private Sub TextBox8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.GotFocus
        TextBox7.Focus()
    End Sub

    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox13.Focus()
        End Select
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox11.Focus()
            Case Keys.Down
                TextBox14.Focus()
        End Select
    End Sub

    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select
    End Sub

   
    Private Sub CmdNuevo2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNuevo2.Click
        limpiarFP()
        LineaFP = -1
        EstadoFP = 0
        TextBox51.Focus()
    End Sub


End Class
End Namespace
