' Handles the header part of a payment form: it checks the fields the user types (branch,
' supplier, voucher type and number, date, currency, amount), offers a lookup dialog on '*' and
' moves focus between fields on Enter and the arrow keys. Most checks and lookups run only while
' cmdGrabar is enabled, which the handlers treat as edit mode. Each looked-up field keeps the
' table's internal key in its Tag and the visible number in its Text, and a neighbouring label
' shows the description. TotalFP rebuilds the cheque grid from the payment-method rows and
' recomputes the totals shown in the amount boxes. Typing a voucher number that already exists
' loads that payment through EncontrarPago.
Namespace Prestamos
Partial Public Class Paganzas1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Rebuilds detCheque from the payment-method rows in detFormaPago, copying only those whose
    ''' TipoPago is "CHE" or "2", then binds the cheque grid and writes three totals. The two Case
    ''' branches are identical, so both codes are treated as cheques. MakeTablaCheque is called
    ''' first so the copy starts from the table it prepares.
    ''' </summary>
    Private Sub TotalFP()
        Dim TOTALFORMASPAGO, TOTALCHEQUE, TotalDiferencia, TOTALCHEQUEDIF As Decimal
        Dim c As Integer
        Dim indice As Int32
        Dim d As DataRow
        TOTALFORMASPAGO = 0
        TOTALCHEQUE = 0
        TOTALCHEQUEDIF = 0
        Me.MakeTablaCheque()
        ' Every ImpRecibo must hold a number: the late-bound addition is applied to each row,
        ' including rows that are not cheques.
        For c = 0 To (detFormaPago.Rows.Count - 1)
            TOTALFORMASPAGO = TOTALFORMASPAGO + detFormaPago.Rows(c)("ImpRecibo")
            Select Case detFormaPago.Rows(c)("TipoPago")
                Case "CHE"
                    ' Adds the table to the DataSet only when it is absent, because
                    ' DataTableCollection.Add throws if a table with the same name is already
                    ' there.
                    If Me.myDataSet.Tables.Contains("detCheque") = False Then
                        Me.myDataSet.Tables.Add(Me.detCheque)
                    End If
                    ' Lin is 1-based, so indice also serves as the row's position plus one: after
                    ' the add, Rows(indice - 1) is the row just created, assuming detCheque holds
                    ' no gaps or deleted rows.
                    indice = detCheque.Rows.Count + 1
                    d = detCheque.NewRow
                    d("Lin") = indice
                    Me.detCheque.Rows.Add(d)
                    Me.detCheque.Rows(indice - 1)("NumBanco") = detFormaPago.Rows(c)("NumBanco")
                    Me.detCheque.Rows(indice - 1)("CodBanco") = detFormaPago.Rows(c)("CodBanco")
                    Me.detCheque.Rows(indice - 1)("DesBanco") = detFormaPago.Rows(c)("DesBanco")
                    Me.detCheque.Rows(indice - 1)("NumeroCheque") = detFormaPago.Rows(c)("NumeroCheque")
                    Me.detCheque.Rows(indice - 1)("Moneda") = detFormaPago.Rows(c)("Moneda")
                    Me.detCheque.Rows(indice - 1)("CodMoneda") = detFormaPago.Rows(c)("CodMoneda")
                    Me.detCheque.Rows(indice - 1)("Cotizacion1") = detFormaPago.Rows(c)("Cotizacion1")
                    Me.detCheque.Rows(indice - 1)("Cotizacion2") = detFormaPago.Rows(c)("Cotizacion2")
                    Me.detCheque.Rows(indice - 1)("Importe") = detFormaPago.Rows(c)("Importe")
                    Me.detCheque.Rows(indice - 1)("ImpRecibo") = detFormaPago.Rows(c)("ImpRecibo") 'importe de la formapago
                    Me.detCheque.Rows(indice - 1)("Vencimiento") = detFormaPago.Rows(c)("Vencimiento")
                    Me.detCheque.Rows(indice - 1)("Beneficiario") = detFormaPago.Rows(c)("Beneficiario")
                    Me.detCheque.Rows(indice - 1)("CodTipoFP") = detFormaPago.Rows(c)("CodTipoPago")
                    ' Only the cheque rows add to TOTALCHEQUE, while TOTALFORMASPAGO collects
                    ' every row. For example, a 600 cheque plus a 400 cash row gives 1000 and 600.
                    TOTALCHEQUE = TOTALCHEQUE + detCheque.Rows(indice - 1)("ImpRecibo")
                Case "2"
                    If Me.myDataSet.Tables.Contains("detCheque") = False Then
                        Me.myDataSet.Tables.Add(Me.detCheque)
                    End If
                    indice = detCheque.Rows.Count + 1
                    d = detCheque.NewRow
                    d("Lin") = indice
                    Me.detCheque.Rows.Add(d)
                    Me.detCheque.Rows(indice - 1)("NumBanco") = detFormaPago.Rows(c)("NumBanco")
                    Me.detCheque.Rows(indice - 1)("CodBanco") = detFormaPago.Rows(c)("CodBanco")
                    Me.detCheque.Rows(indice - 1)("DesBanco") = detFormaPago.Rows(c)("DesBanco")
                    Me.detCheque.Rows(indice - 1)("NumeroCheque") = detFormaPago.Rows(c)("NumeroCheque")
                    Me.detCheque.Rows(indice - 1)("Moneda") = detFormaPago.Rows(c)("Moneda")
                    Me.detCheque.Rows(indice - 1)("CodMoneda") = detFormaPago.Rows(c)("CodMoneda")
                    Me.detCheque.Rows(indice - 1)("Cotizacion1") = detFormaPago.Rows(c)("Cotizacion1")
                    Me.detCheque.Rows(indice - 1)("Cotizacion2") = detFormaPago.Rows(c)("Cotizacion2")
                    Me.detCheque.Rows(indice - 1)("Importe") = detFormaPago.Rows(c)("Importe")
                    Me.detCheque.Rows(indice - 1)("ImpRecibo") = detFormaPago.Rows(c)("ImpRecibo")
                    Me.detCheque.Rows(indice - 1)("Vencimiento") = detFormaPago.Rows(c)("Vencimiento")
                    Me.detCheque.Rows(indice - 1)("Beneficiario") = detFormaPago.Rows(c)("Beneficiario")
                    Me.detCheque.Rows(indice - 1)("CodTipoFP") = detFormaPago.Rows(c)("CodTipoPago")
                    TOTALCHEQUE = TOTALCHEQUE + detCheque.Rows(indice - 1)("ImpRecibo")
                Case Else
            End Select
        Next
        ' With no cheque rows and detCheque never added to the DataSet, the name lookup on the
        ' next line returns Nothing and the grid is left with no data source.
        MakeStyleCheque()
        DgCheque.DataSource = myDataSet.tables("detCheque")
        Dim TOTALRECIBOS, TOTALRETENCIONES, TOTALFRECHAZADOS As Decimal
        ' CDec throws on text that is not numeric, so TxtMoneda1 must hold a number before TotalFP
        ' runs.
        TOTALFRECHAZADOS = CDec(TxtMoneda1.Text)

        ' The difference is whatever the payment methods add beyond the cheques. Adding it back to
        ' TOTALCHEQUE makes TOTALRECIBOS equal TOTALFORMASPAGO.
        TotalDiferencia = TOTALFORMASPAGO - TOTALCHEQUE
        TOTALRECIBOS = TOTALCHEQUE + TotalDiferencia
        TOTALRETENCIONES = TOTALCHEQUE - TOTALRECIBOS
        ' Retentions end up as 0 whatever the line above computed, so they add nothing to the
        ' result below.
        TOTALRETENCIONES = 0
        ' The value shown in TxtMoneda8 is the receipt total minus the amount in TxtMoneda1. With
        ' receipts of 1000 and 250 in TxtMoneda1 it shows 750.
        TOTALFRECHAZADOS = CDec((TOTALRECIBOS - CDbl(TxtMoneda1.Text) + TOTALRETENCIONES))
        TxtMoneda7.TextoText(TOTALRECIBOS)
        TxtMoneda8.TextoText(TOTALFRECHAZADOS)
        TxtMoneda10.TextoText(TOTALCHEQUE)
    End Sub
    ''' <summary>
    ''' A click on the payment-method grid turns the mouse position into a row, keeps that row's
    ''' first-column value in LineaFP, selects the row and loads it for editing.
    ''' </summary>
    Private Sub dgformas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgformas.MouseUp

        ' A click outside the data rows gives a hit-test row of -1, and reading that row throws.
        ' The empty Catch swallows the error, and any error from CargarLineaFP, so the click does
        ' nothing.
        Try
            Dim ht As DataGrid = CType(sender, DataGrid)

            Dim hti As DataGrid.HitTestInfo
            hti = ht.HitTest(e.X, e.Y)
            LineaFP = dgformas.Item(hti.Row, 0)
            dgformas.Select(hti.Row)
            CargarLineaFP()
        Catch
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Enter moves on to the supplier field. '*' (code 42) opens the branch lookup, but only in
    ''' edit mode.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            TextBox3.Focus()
        End If
        If keyascii = 42 And cmdGrabar.Enabled = True Then
            Buscar_Tabla("SUCURSAL", _
                         "DESSUCURSAL", _
                         "CODSUCURSAL", _
                         "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A key of 0 means the user closed the lookup without choosing, and the field is left
            ' as it was.
            If MdBuscador.Campo_clave_tablas = 0 Then

            Else
                TextBox2.Tag = MdBuscador.Campo_clave_tablas
                TextBox2.Text = MdBuscador.Campo_numero_tablas
                Label9.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", _
                                                        "SUCURSAL", _
                                                        "CODSUCURSAL", _
                                                        Val(MdBuscador.Campo_clave_tablas), _
                                                        EmpCodigo)
            End If
            ' Clearing keyascii marks the key as handled, so the '*' that opened the lookup is not
            ' typed into the box.
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Up and Down arrows give the same field order as Enter, one field back or forward.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox51.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' The shared validator checks the typed branch number against SUCURSAL and returns a text,
    ''' which Mensaje displays. Whether it updates the Tag and the label is decided inside that
    ''' validator.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, _
                                                                    Label9, "CODSUCURSAL", _
                                                                    "SUCURSAL", "DESSUCURSAL", _
                                                                    "NUMSUCURSAL", _
                                                                    EmpCodigo))
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            TextBox4.Focus()
        End If
        ' The supplier lookup also passes RUC with the caption "Ruc", which the lookup dialog
        ' receives as an extra column.
        If keyascii = 42 And cmdGrabar.Enabled = True Then
            Buscar_Tabla("PROVEEDOR", _
                         "RTRIM(APELLIDO)", _
                         "CODPROVEEDOR", _
                         "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If MdBuscador.Campo_clave_tablas = 0 Then

            Else
                TextBox3.Tag = MdBuscador.Campo_clave_tablas
                TextBox3.Text = MdBuscador.Campo_numero_tablas
                Label10.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)", _
                                                             "PROVEEDOR", _
                                                             "CODPROVEEDOR", _
                                                             Val(MdBuscador.Campo_clave_tablas), _
                                                             EmpCodigo)
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' After the shared check, edit mode also refuses a blank supplier and sends focus back so the
    ''' user cannot leave it empty.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox3, _
                                                                    Label10, "CODPROVEEDOR", _
                                                                    "PROVEEDOR", "RTRIM(APELLIDO)", _
                                                                    "NUMPROVEEDOR", _
                                                                    EmpCodigo))
        If cmdGrabar.Enabled = True Then
            If TextBox3.Text.Trim = "" Then
                Me.Mensaje("Ingrese un Proveedor")
                TextBox3.Focus()
            Else

            End If
        Else

        End If

    End Sub
    ''' <summary>
    ''' The date field accepts only digits, '/', Backspace (8), Enter (13) and '*' (42); every other
    ''' key is dropped. '*' fills in today's short date instead of typing the character.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim letrap
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        letrap = "0123456789/" & Chr(8) & Chr(13) & Chr(42)
        If InStr(letrap, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox16.Focus()
            End If
            If keyascii = 42 Then
                TextBox9.Text = Now.ToShortDateString
                Mensaje("Fecha de hoy cargada como fecha Hasta")
                e.Handled = True
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub


    ''' <summary>
    ''' The voucher number accepts only digits, Backspace, Enter and '*'. A '*' is let through here,
    ''' because no lookup is attached to it.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim letrap
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        letrap = "0123456789" & Chr(8) & Chr(13) & Chr(42)
        If InStr(letrap, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox9.Focus()
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox9.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' In edit mode, checks the voucher number and then looks for an existing payment with the same
    ''' supplier, voucher type and number.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If Me.cmdGrabar.Enabled = True Then
            Dim codcliente As Long
            If TextBox5.Text.Length = 0 Then
                Me.Mensaje("El Numero del Comprobante no puede quedar en blanco")
                TextBox5.Focus()
            Else
                ' The voucher type is needed first, because its Tag is part of the lookup
                ' condition below.
                If TextBox4.Text.Length = 0 Then
                    Me.Mensaje("Ingrese el Tipo de comprobante")
                    TextBox4.Focus()
                Else
                    ' The third argument is a condition that ends in the column name
                    ' NUMCOMPROBANTE, with the typed number passed on its own. Val turns an empty
                    ' Tag into 0, so a missing supplier or type searches with code 0.
                    codcliente = sentFuncion.Validar_Tabla("CODPAGANZAS", _
                                                           "PAGANZAS", _
                                                           "CODPROVEEDOR =  " & Val(TextBox3.Tag) & " AND CODCOMPROBANTE = " & Val(TextBox4.Tag) & " AND NUMCOMPROBANTE ", _
                                                           TextBox5.Text.Trim, _
                                                           EmpCodigo)
                    ' Tag keeps the found CODPAGANZAS, or 0 for a voucher that does not exist yet.
                    TextBox5.Tag = codcliente
                    If codcliente = 0 Then
                        Me.Mensaje("Codigo Nuevo!!!")
                    Else
                        ' Only while the button caption is "&Grabar" does an existing voucher get
                        ' loaded: its code is put in TextBox1 and EncontrarPago fills the form
                        ' from it.
                        If cmdGrabar.Text = "&Grabar" Then
                            TextBox1.Text = codcliente
                            If cmdGrabar.Enabled = True Then
                                Me.Mensaje("Comprobante ya Existe..!!!")
                            End If
                            EncontrarPago(TextBox1.Text)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' An empty date is accepted. Only text that IsDate rejects raises a message and sends focus
    ''' back.
    ''' </summary>
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        If TextBox9.Text.Trim = "" Then

        Else
            If IsDate(TextBox9.Text) = False Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                TextBox9.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter moves on to TxtMoneda25. '*' opens the currency lookup in edit mode, and the choice
    ''' fills Tag, Text and the label just as the other lookups do.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            TxtMoneda25.Focus()
        End If
        If keyascii = 42 And cmdGrabar.Enabled = True Then
            Buscar_Tabla("MONEDA", _
                         "DESMONEDA", _
                         "CODMONEDA", _
                         "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If MdBuscador.Campo_clave_tablas = 0 Then

            Else
                TextBox6.Tag = MdBuscador.Campo_clave_tablas
                TextBox6.Text = MdBuscador.Campo_numero_tablas
                Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", _
                                                             "MONEDA", _
                                                             "CODMONEDA", _
                                                             Val(MdBuscador.Campo_clave_tablas), _
                                                             EmpCodigo)
            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
            Case Keys.Down
                TxtMoneda25.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Checks the currency number and, when it exists, sets up everything that depends on it: the
    ''' description, the currency symbol used in four captions, the exchange rate and the number of
    ''' decimals.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If cmdGrabar.Enabled = True Then
            Dim codmoneda As Long
            ' The label is cleared first so an invalid code does not leave the previous currency's
            ' name showing.
            Label12.Text = ""
            codmoneda = sentFuncion.Validar_Tabla("CODMONEDA", _
                                                  "MONEDA", _
                                                  "NUMMONEDA", _
                                                  TextBox6.Text, _
                                                  EmpCodigo)
            ' The Tag is written even when the code is 0, so a failed check also clears the
            ' currency key the other methods read.
            TextBox6.Tag = codmoneda
            If codmoneda = 0 Then
                Me.Mensaje("Codigo no existe...Verifique!!!")
                TextBox6.Focus()
            Else
                Dim name As String
                ' The description and the symbol are looked up by the visible NUMMONEDA text,
                ' while DecimalMoneda below gets the internal key from the Tag.
                name = sentFuncion.Descripcion_Tabla("DESMONEDA", _
                                                     "MONEDA", _
                                                     "NUMMONEDA", _
                                                     TextBox6.Text, _
                                                     EmpCodigo)
                ' SimboloMonedaRecibo is set before the captions are built, since each of them
                ' appends it.
                SimboloMonedaRecibo = sentFuncion.Descripcion_Tabla("SIMBOLO", _
                                                                    "MONEDA", _
                                                                    "NUMMONEDA", _
                                                                    TextBox6.Text, _
                                                                    EmpCodigo)
                Label12.Text = name
                Label59.Text = "Cotización1 " & SimboloMonedaRecibo
                Label25.Text = "Importe  " & SimboloMonedaRecibo
                label30.Text = "Total  " & SimboloMonedaRecibo
                Label14.Text = "Diferencia  " & SimboloMonedaRecibo
                ' The exchange rate is set before the decimal count, and both come only after the
                ' Tag holds the new key.
                MonedaCotizacionRecibo()
                cantdecimalRecibo = DecimalMoneda(TextBox6.Tag)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter moves on to the voucher number. '*' opens the voucher-type lookup in edit mode.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            TextBox5.Focus()
        End If
        If keyascii = 42 And cmdGrabar.Enabled = True Then
            Buscar_Tabla("TIPOCOMPROBANTE", _
                         "DESCOMPROBANTE", _
                         "CODCOMPROBANTE", _
                         "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If MdBuscador.Campo_clave_tablas = 0 Then

            Else
                TextBox4.Tag = MdBuscador.Campo_clave_tablas
                TextBox4.Text = MdBuscador.Campo_numero_tablas
                Label11.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", _
                                                            "TIPOCOMPROBANTE", _
                                                            "CODCOMPROBANTE", _
                                                            Val(MdBuscador.Campo_clave_tablas), _
                                                            EmpCodigo)

            End If
            keyascii = 0
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' The same shared validator as the branch and supplier fields, here against TIPOCOMPROBANTE.
    ''' Its result is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, _
                                                                    Label11, "CODCOMPROBANTE", _
                                                                    "TIPOCOMPROBANTE", "DESCOMPROBANTE", _
                                                                    "NUMTIPOCOMPRO", _
                                                                    EmpCodigo))
    End Sub

    ''' <summary>
    ''' The amount boxes form an Enter chain: TxtMoneda25 to TxtMoneda26 to TxtMoneda1 to TextBox15.
    ''' The final check handles only a NUL key character, so every other key is typed normally.
    ''' </summary>
    Private Sub TxtMoneda25_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda25.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            TxtMoneda26.Focus()
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda26_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda26.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            TxtMoneda1.Focus()
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            TextBox15.Focus()
        End If
        If keyascii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Enter in TxtMoneda2 moves to the checklist. No other key is filtered.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
            CheckedListBox1.Focus()
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' In edit mode, checks the amount before verificaformapago runs.
    ''' </summary>
    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        If cmdGrabar.Enabled = True Then
            Dim valorImporte As Decimal
            ' An empty amount is the only case that leaves early. CDec below would throw on an
            ' empty text.
            If TxtMoneda4.Text.Length = 0 Then
                Me.Mensaje("Ingrese Importe")
                TxtMoneda4.Focus()
                Exit Sub
            End If
            valorImporte = CDec(TxtMoneda4.Text)
            ' A zero or negative amount shows a message and sends focus back. Because it does not
            ' leave, verificaformapago still runs with that value.
            If valorImporte <= 0 Then
                Me.Mensaje("Importe no puede ser menor a cero")
                TxtMoneda4.Focus()

            End If
            verificaformapago()
        End If

    End Sub

#End Region


End Class
End Namespace
